Imports System.Net
Imports System.Reflection
Imports System.Threading.Tasks

' The stand-in update server, started for these tests on a free port over the release folder beside them.
Public Class ServeurDeTest
    Implements IDisposable

    ''' <summary>
    ''' Adresse ends in a slash so callers append paths such as version.php or telechargement/
    ''' directly.
    ''' </summary>
    Public ReadOnly Adresse As String
    Private ReadOnly Processus As Process

    Public Sub New()
        Dim port As Integer = PortLibre()
        Adresse = "http://127.0.0.1:" & port & "/"
        ' The server runs under mono from Dossier, given the port and the release folder; its
        ' output is redirected and drained asynchronously by BeginOutputReadLine so that a full
        ' pipe cannot block it.
        Processus = Process.Start(New ProcessStartInfo("mono", "ServeurTurboUpdate.exe " & port & " release") With {.WorkingDirectory = Dossier, .UseShellExecute = False, .RedirectStandardOutput = True})
        Processus.BeginOutputReadLine()
        ' Attendre polls version.php until it answers with text; a WebException while the server
        ' is still starting counts as not ready rather than failing the fixture.
        Attendre(Function()
                     Try
                         Return New WebClient().DownloadString(Adresse & "version.php") <> ""
                     Catch ex As WebException
                         Return False
                     End Try
                 End Function)
    End Sub

    ''' <summary>
    ''' As an xUnit class fixture, one server serves every test in MiseAJourTests and is killed once
    ''' they are done.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Processus.Kill()
    End Sub
End Class

''' <summary>
''' xUnit builds a new MiseAJourTests for each test, so the constructor below resets the shared
''' globals, the published files and the cache before every test while the fixture's server keeps
''' running.
''' </summary>
Public Class MiseAJourTests
    Implements IClassFixture(Of ServeurDeTest)

    Private Shared ReadOnly Publies As String() = {"Exemple.txt", "Modèles.ACCDB", "Notes.txt"}
    Private ReadOnly Serveur As ServeurDeTest

    ' bpeuro.ini points at the stand-in server; the published files and the cache are gone.
    Public Sub New(ByVal serveurDeTest As ServeurDeTest)
        Serveur = serveurDeTest
        EcrireBpeuro("[INTERNET]", "ServeurTurboUpdate=" & Serveur.Adresse)
        ' These module globals are set directly because most tests call the update functions
        ' without going through Main.
        IniFile = Application.StartupPath & "\bpeuro.ini"
        ServeurWeb = Serveur.Adresse
        Numero_Serie = "SE2-TEST-0042"
        Interruption_Utilisateur = False
        ' Lancer builds the update window on the window thread, and Result waits until it exists
        ' before FormMiseAjour is used.
        FormMiseAjour = FilDesFenetres.Lancer(Function() New FrmMiseAJour).Result
        For Each nom As String In Publies
            File.Delete(Fichier(nom))
        Next
        ' With the TurboUpdate cache gone, no earlier download can count as already cached.
        If Directory.Exists(Fichier("TurboUpdate")) Then Directory.Delete(Fichier("TurboUpdate"), True)
    End Sub

    <Fact>
    Public Sub LaFenetreDeMiseAJourFinitSurLeRefusDeLAbonnement()
        ' The run stops at the subscription refusal, yet by then today's date is stored in
        ' DernMiseAJour and the cache folder for the global version, here 5, exists.
        Assert.Equal("Vous n'êtes pas habilité à utiliser le module de mise à jour.", LanceMain())
        ' The expected date is month, day and year joined by slashes, with no zero padding of
        ' month or day.
        Assert.Equal(Now.Month & "/" & Now.Day & "/" & Now.Year, LireFichierINI(IniFile, "GENERAL", "DernMiseAJour"))
        Assert.True(Directory.Exists(Path.Combine(Dossier, "TurboUpdate", "5")))
    End Sub

    <Fact>
    Public Sub SansServeurLaFenetreDeMiseAJourLeDit()
        ' A fresh free port has no server behind it, so fetching the global version number is the
        ' step that fails.
        EcrireBpeuro("[INTERNET]", "ServeurTurboUpdate=http://127.0.0.1:" & PortLibre() & "/")
        Assert.Equal("Erreur lors de la récupération du numéro de version globale. Vérifiez votre connexion Internet", LanceMain())
    End Sub

    <Theory>
    <InlineData("/SILENT")>
    <InlineData("/INSTALL_DONNEES")>
    Public Sub EnArrierePlanLeProgrammeFinitSeulSurLeRefus(ByVal mode As String)
        File.Delete(Fichier("logTurboUpdate.txt"))
        Assert.True(FinitSeul(LanceProgramme(mode)))
        Assert.Contains("Vous n'êtes pas habilité à utiliser le module de mise à jour.", File.ReadAllText(Fichier("logTurboUpdate.txt")))
    End Sub

    ' The steps of Lancement_Mise_A_Jour that the subscription check stands before, in its order.
    Private Sub PreparerTelechargement()
        Assert.True(Get_NumeroVersionGlobale())
        Directory.CreateDirectory(Application.StartupPath & "\TurboUpdate\" & gVersion_Globale)
        Assert.True(Get_ServeurTelechargement(""))
        Assert.True(Get_Liste_Version_Fichier())
    End Sub

    <Fact>
    Public Sub DerriereLeControleLaMiseAJourInstalleLesFichiersPublies()
        File.WriteAllText(Fichier("Exemple.txt"), "ancienne copie")
        ' The old copy is dated long before any publication, so MiseAJourNecessaire sees it as out
        ' of date; after installation it is kept as Exemple.txt.old in the cache.
        File.SetLastWriteTime(Fichier("Exemple.txt"), New Date(2000, 1, 1))
        PreparerTelechargement()
        Assert.True(MiseAJourNecessaire())
        byteTotal = RecupTailleFichiersATelecharger()
        ' A positive total means at least one file remains to fetch.
        Assert.True(byteTotal > 0)
        Assert.True(FormMiseAjour.Telechargement_Mise_A_Jour())
        Assert.True(Installation_Mise_A_Jour())

        For Each nom As String In Publies
            ' A published file may sit in a subfolder of the version's release folder, so the
            ' search covers all directories and takes the first match.
            Dim publie As String = Directory.GetFiles(Path.Combine(Dossier, "release", gVersion_Globale), nom, SearchOption.AllDirectories)(0)
            Assert.Equal(File.ReadAllText(publie), File.ReadAllText(Fichier(nom)))
        Next
        Assert.Equal("ancienne copie", File.ReadAllText(Path.Combine(Dossier, "TurboUpdate", gVersion_Globale, "Exemple.txt.old")))
        ' Once installed, the files match the list again, and a second pass finds nothing to
        ' update.
        Assert.True(Get_Liste_Version_Fichier())
        Assert.False(MiseAJourNecessaire())
    End Sub

    ' Tests.exe is version 9.0.0 (Tests.vbproj): 10.0.0 is newer. A cached file from last December is older than a
    ' file published in January.
    <Fact>
    Public Sub LesVersionsSeComparentEnNombresEtLesDatesAvecLeurAnnee()
        ' As text "10" sorts before "9", so only a numeric comparison makes 10.0.0 newer; an equal
        ' version is not an update.
        Assert.True(ControleMAJ("Tests.exe", "10.0.0", Now))
        Assert.False(ControleMAJ("Tests.exe", "9.0.0", Now))
        ' TestDejaEnCache looks in TurboUpdate under gVersion_Globale, so the cached Notes.txt is
        ' written in folder 7.
        gVersion_Globale = "7"
        Dim cache As String = Path.Combine(Dossier, "TurboUpdate", "7", "Notes.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(cache))
        File.WriteAllText(cache, "en cache")
        File.SetLastWriteTime(cache, New Date(2025, 12, 20))
        ' A publication later than the cached file means download again, while one eight hours
        ' later on the cached file's own day still counts as cached.
        Assert.False(TestDejaEnCache("Notes.txt", "", New Date(2026, 1, 10)))
        Assert.True(TestDejaEnCache("Notes.txt", "", New Date(2025, 12, 20, 8, 0, 0)))
    End Sub

    ' regsvr32 can't be had here: the Regsvr file is put in place, then the files listed after it.
    <Fact>
    Public Sub LInstallationContinueApresUnFichierRegsvr()
        gVersion_Globale = "7"
        Dim cache As String = Path.Combine(Dossier, "TurboUpdate", "7")
        Directory.CreateDirectory(cache)
        File.WriteAllText(Path.Combine(cache, "Composant.ocx"), "composant")
        File.WriteAllText(Path.Combine(cache, "Notes.txt"), "suite")
        ' Both files are already in the cache folder for version 7, so installation takes them
        ' from there without any download.
        gListe_Fichier_A_Installer = New List(Of Cls_Fichier_A_Mettre_A_Jour) From {New Cls_Fichier_A_Mettre_A_Jour("Composant.ocx", "Regsvr"), New Cls_Fichier_A_Mettre_A_Jour("Notes.txt", "Gamme_Entreprise")}
        Assert.True(Installation_Mise_A_Jour())
        Assert.Equal("composant", File.ReadAllText(Fichier("Composant.ocx")))
        Assert.Equal("suite", File.ReadAllText(Fichier("Notes.txt")))
    End Sub

    ' A download that the user stops leaves its file closed.
    <Fact>
    Public Sub UnTelechargementInterrompuFermeSonFichier()
        Dim zip As String = Fichier("interrompu.zip")
        ' With the interruption flag set before the call, DownloadUrl stops and returns False.
        Interruption_Utilisateur = True
        Assert.False(DownloadUrl(Serveur.Adresse & "telechargement/Notes.txt.zip", zip))
        ' Opening with FileShare.None throws while any handle on the file is still open, so
        ' getting through it shows the download closed the file.
        File.Open(zip, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        File.Delete(zip)
    End Sub

    <Fact>
    Public Sub LeTelechargementDesDonneesNePrendQueLeFichierAccdb()
        PreparerTelechargement()
        ' blTelech_donnees is shared state, reset in Finally so later tests don't run in data-only
        ' mode.
        blTelech_donnees = True
        Try
            Assert.True(FormMiseAjour.Telechargement_Mise_A_Jour())
        Finally
            blTelech_donnees = False
        End Try
        Assert.Equal({"Modèles.ACCDB"}, gListe_Fichier_A_Installer.Select(Function(f) f.Nom_Fichier))
        ' Archives ending in .zip are ignored; apart from them, the cache holds only the ACCDB
        ' file.
        Assert.Equal({"Modèles.ACCDB"}, Directory.GetFiles(Path.Combine(Dossier, "TurboUpdate", gVersion_Globale)).Select(Function(f) Path.GetFileName(f)).Where(Function(f) Not f.EndsWith(".zip")))
    End Sub

    <Fact>
    Public Sub LaFileDAttenteLaisseTelechargerLePremierArrive()
        ' Etat_file_Attente is private, so it is reached by reflection; Numero_Serie is set first
        ' because the queue tells serial numbers apart.
        Dim etat As Func(Of String, Cls_Etat_File_Attente) =
            Function(serie)
                Numero_Serie = serie
                Return CType(GetType(FrmMiseAJour).GetMethod("Etat_file_Attente", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(FormMiseAjour, Nothing), Cls_Etat_File_Attente)
            End Function
        ' FILE-1 arrives first and may download; FILE-2 waits at position 2 until FILE-1 reports
        ' termine=true.
        Assert.Equal("OK", etat("FILE-1").strTextEtat)
        Dim second As Cls_Etat_File_Attente = etat("FILE-2")
        Assert.Equal("ATTENTE", second.strTextEtat)
        Assert.Equal("Position dans la file d'attente : 2", second.strTextTooltip)
        OpenUrl(ServeurWeb & "file_attente.php?&numero_serie=FILE-1&termine=true")
        Assert.True(etat("FILE-2").blnOK)
        ' Once FILE-2 is let through, ServeurWebTelechargement points at telechargement/ on the
        ' same server.
        Assert.Equal(Serveur.Adresse & "telechargement/", ServeurWebTelechargement)
        ' Releasing FILE-2 empties the queue again, since the server is shared with the other
        ' tests.
        OpenUrl(ServeurWeb & "file_attente.php?&numero_serie=FILE-2&termine=true")
    End Sub

    <Fact>
    Public Sub UploadFileEnvoieLeFichierEtRendLaReponse()
        Dim port As Integer = PortLibre()
        Dim recu As String = Nothing
        ' HttpListener answers a single request on another task and keeps the raw request body as
        ' text in recu.
        Using ecoute As New HttpListener
            ecoute.Prefixes.Add("http://127.0.0.1:" & port & "/")
            ecoute.Start()
            Dim reception As Task = Task.Run(Sub()
                                                 Dim contexte As HttpListenerContext = ecoute.GetContext()
                                                 ' StreamReader reads as UTF-8 by default, so the
                                                 ' accented text matches only if UploadFile sent it
                                                 ' in that encoding.
                                                 recu = New StreamReader(contexte.Request.InputStream).ReadToEnd()
                                                 Dim reponse As Byte() = Text.Encoding.ASCII.GetBytes("RECU")
                                                 contexte.Response.OutputStream.Write(reponse, 0, reponse.Length)
                                                 contexte.Response.Close()
                                             End Sub)
            File.WriteAllText(Fichier("envoi.txt"), "Élève à l'école")
            ' On a fault, UploadFile's Catch opens a message box that waits for a click: it runs beside the test.
            Dim envoi As Task(Of String) = Task.Run(Function() UploadFile("http://127.0.0.1:" & port & "/envoi.php", Fichier("envoi.txt")))
            ' The wait is capped at 60 seconds so a failed upload ends the test instead of hanging
            ' it.
            Assert.True(reception.Wait(60000))
            Assert.Contains("filename=""envoi.txt""", recu)
            ' The file's content follows the blank line that ends the part headers, and the
            ' closing boundary ends with two dashes.
            Assert.Contains(vbCrLf & vbCrLf & "Élève à l'école" & vbCrLf & "-----------------------------0123456789012--" & vbCrLf, recu)
            ' UploadFile returns the response body, here RECU.
            Assert.Equal("RECU", envoi.Result)
        End Using
    End Sub

    ' The self-update: the embedded helper is written beside the program, then, started as Lancement_Mise_A_Jour
    ' starts it, moves the new module over the old one.
    <Fact>
    Public Sub LaMiseAJourDuModuleEcritLeProgrammeEmbarque()
        gVersion_Globale = "7"
        Dim nouveau As String = Path.Combine(Dossier, "TurboUpdate", "7", "Outil.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(nouveau))
        File.WriteAllText(nouveau, "nouveau module")
        File.WriteAllText(Fichier("Outil.txt"), "ancien module")
        File.WriteAllText(Fichier("Liste_MAJ.XML"), "<Liste_MAJ><Fichier><Nom>Outil.txt</Nom><MAJ>Module_MiseAjour2</MAJ></Fichier></Liste_MAJ>")
        gListe_Fichier_A_Installer = New List(Of Cls_Fichier_A_Mettre_A_Jour) From {New Cls_Fichier_A_Mettre_A_Jour("Outil.txt", "Module_MiseAjour2")}
        FlagMAJonQuit = False
        ' For a Module_MiseAjour2 entry, installation sets FlagMAJonQuit and writes the helper
        ' instead of replacing Outil.txt; the flag is cleared afterwards so it doesn't carry into
        ' other tests.
        Assert.True(Installation_Mise_A_Jour())
        Assert.True(FlagMAJonQuit)
        FlagMAJonQuit = False
        ' The helper on disk must match, byte for byte, the MAJTurboMAJ2009.exe resource embedded
        ' in the update assembly.
        Using embarque As Stream = GetType(FrmMiseAJour).Assembly.GetManifestResourceStream("MiseAJour.MAJTurboMAJ2009.exe"), copie As New MemoryStream
            embarque.CopyTo(copie)
            Assert.Equal(copie.ToArray(), File.ReadAllBytes(Fichier("MAJTurboMAJ2009.exe")))
        End Using
        ' Shell with Wait set to False returns at once; the helper gets the global version as its
        ' argument, and the disappearance of the cached new file marks the move as done.
        Shell(Application.StartupPath & "\MAJTurboMAJ2009.exe " & gVersion_Globale, AppWinStyle.NormalFocus, False, -1)
        Attendre(Function() Not File.Exists(nouveau))
        Assert.Equal("nouveau module", File.ReadAllText(Fichier("Outil.txt")))
    End Sub

End Class
