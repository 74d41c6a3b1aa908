Imports System.Resources

Public Class DemarrageTests

    ''' <summary>
    ''' Points the INTERNET section at loopback port 1, where these tests start no server, so each
    ''' startup here runs with the update server unreachable.
    ''' </summary>
    Private Const ServeurAbsent As String = "ServeurTurboUpdate=http://127.0.0.1:1/"

    <Fact>
    Public Sub LAccueilMontreLaDateDeLaDerniereMiseAJour()
        Dim libelle As String = Nothing
        ' DernMiseAJour is written month/day/year and the expected text goes through CStr, so the
        ' label is compared in the current culture's date format, whatever that format is.
        EcrireBpeuro("[GENERAL]", "DernMiseAJour=12/15/2026", "[INTERNET]", ServeurAbsent)
        LanceMain(Sub(accueil) libelle = Sur(accueil, Function() accueil.LblDateDernierMAJ.Text))
        Assert.Equal("Dernière Mise à jour effectuée le : " & CStr(New Date(2026, 12, 15)), libelle)

        ' Without a GENERAL section there is no DernMiseAJour key, and the label must stay empty
        ' rather than show a default date.
        EcrireBpeuro("[INTERNET]", ServeurAbsent)
        LanceMain(Sub(accueil) libelle = Sur(accueil, Function() accueil.LblDateDernierMAJ.Text))
        Assert.Equal("", libelle)
    End Sub

    ' The about window, opened by the welcome window's button, then by the update window's tray menu.
    <Fact>
    Public Sub LaFenetreAProposMontreLeNumeroDeSerieEtLAdresseWeb()
        EcrireBpeuro("[INTERNET]", ServeurAbsent)
        ' NUM_SERIE inside CONFIG_SE.xml is the serial number the about window must show.
        File.WriteAllText(Fichier("CONFIG_SE.xml"), "<CONFIG_SE><NUM_SERIE>SE2-TEST-0042</NUM_SERIE></CONFIG_SE>")
        Dim lu As String() = Nothing
        LanceMain(Sub(accueil) lu = LireAPropos(accueil, AddressOf accueil.Button1.PerformClick))
        Assert.Equal({"SE2-TEST-0042", "http://www.client-portal.example"}, lu)

        ' With CONFIG_SE.xml gone the serial label is empty, while the web address label keeps its
        ' value.
        File.Delete(Fichier("CONFIG_SE.xml"))
        ' The named argument surMiseAJour hands the callback the update window instead of the
        ' welcome window.
        LanceMain(surMiseAJour:=Sub(maj) lu = LireAPropos(maj, AddressOf maj.EnSavoirPlus.PerformClick))
        Assert.Equal({"", "http://www.client-portal.example"}, lu)
    End Sub

    ''' <summary>
    ''' BeginInvoke queues the click on the parent's thread without waiting for its handler to
    ''' return, so this thread stays free to fetch the about window with Fenetre and read both
    ''' labels; Invoke then closes that window on its own thread before the strings are returned.
    ''' </summary>
    Private Function LireAPropos(ByVal parent As Form, ByVal clic As Action) As String()
        parent.BeginInvoke(clic)
        Dim apropos As FormAPropos = Fenetre(Of FormAPropos)()
        LireAPropos = Sur(apropos, Function() {apropos.Lblnum_serie.Text, apropos.lbURLGroupe.Text})
        apropos.Invoke(New Action(AddressOf apropos.Close))
    End Function

    ' A second TurboUpdate sees the first one; in the background it ends without a word.
    <Fact>
    Public Sub UneSecondeInstanceVoitLaPremiere()
        EcrireBpeuro("[INTERNET]", ServeurAbsent)
        ' Removing the folder and the log first makes the wait and the log check below see only
        ' what these two runs write.
        If Directory.Exists(Fichier("TurboUpdate")) Then Directory.Delete(Fichier("TurboUpdate"), True)
        File.Delete(Fichier("logTurboUpdate.txt"))
        Dim premiere As Process = LanceProgramme()
        Try
            ' Main makes this folder once it holds the name.
            Attendre(Function() Directory.Exists(Fichier("TurboUpdate")))
            Using gProc As New ClsGestionProcessus("{TurboUpdate - Northwind}")
                Assert.True(gProc.IsRunning)
            End Using
            ' The second instance, run with /SILENT, must end by itself, and the absence of
            ' version.php in the log shows it stopped before asking the server for a version.
            Assert.True(FinitSeul(LanceProgramme("/SILENT")))
            Assert.DoesNotContain("version.php", File.ReadAllText(Fichier("logTurboUpdate.txt")))
        Finally
            ' Killing in Finally keeps the first instance from outliving a failed assertion, and
            ' WaitForExit lets the check below see the name released.
            premiere.Kill()
            premiere.WaitForExit()
        End Try
        Using gProc As New ClsGestionProcessus("{TurboUpdate - Northwind}")
            Assert.False(gProc.IsRunning)
        End Using
    End Sub

    <Fact>
    Public Sub GestionLogoPrendLesImagesDuPaquetDeLogoIni()
        File.WriteAllLines(Fichier("logo.ini"), {"[LOGO]", "Logo=3"})
        ' Disposing the ResourceWriter is what writes images.resources, so the Using block must
        ' end before gestionLogo reads the file.
        Using ecriture As New ResourceWriter(Fichier("images.resources"))
            ecriture.AddResource("Icone0332", SystemIcons.Application)
            ' The three bitmaps have widths 2, 3 and 4, so the widths tell which resource ended up
            ' in LogoSuiteEntreprise, LogoLancement and LogoBandeau.
            ecriture.AddResource("accueil_logo_03", New Bitmap(2, 2))
            ecriture.AddResource("_accueil_logo_03", New Bitmap(3, 3))
            ecriture.AddResource("bandeau_03", New Bitmap(4, 4))
        End Using
        Try
            Logo.gestionLogo()
            Assert.NotNull(IconeSuiteEntreprise)
            Assert.Equal({2, 3, 4}, {LogoSuiteEntreprise.Width, LogoLancement.Width, LogoBandeau.Width})
            Using accueil As FrmAccueil = FilDesFenetres.Lancer(Function() New FrmAccueil).Result
                ' Assert.Same checks that the welcome window shows the very objects gestionLogo
                ' loaded, not equal copies.
                Assert.Same(LogoSuiteEntreprise, accueil.pbLogo.Image)
                Assert.Same(LogoBandeau, accueil.pbGroupe.Image)
            End Using
        Finally
            File.Delete(Fichier("logo.ini"))
            File.Delete(Fichier("images.resources"))
        End Try
        ' With both files deleted, gestionLogo runs again and gstrAdresseWeb must still hold the
        ' expected web address.
        Logo.gestionLogo()
        Assert.Equal("http://www.client-portal.example", gstrAdresseWeb)
    End Sub

End Class
