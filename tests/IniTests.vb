''' <summary>
''' Checks the bpeuro.ini helpers against a file that each test rewrites with EcrireBpeuro, after
''' the constructor points IniFile at bpeuro.ini in the startup folder. MAJNBEssais raises
''' NBEssaisMAJ by one on each call, and an argument of 0 sets it back to 0. MAJFaireInstallation
''' adds InstallationMAJ as the last line of the GENERAL section and leaves every other line in
''' place and in order. LireFichierINI returns the given default when a key is missing.
''' </summary>
Public Class IniTests

    Public Sub New()
        IniFile = Application.StartupPath & "\bpeuro.ini"
    End Sub

    <Fact>
    Public Sub MAJNBEssaisCompteLesEssaisPuisRemetAZero()
        EcrireBpeuro("[GENERAL]", "NumVersion=4")
        MAJNBEssais()
        Assert.Equal("1", LireFichierINI(IniFile, "GENERAL", "NBEssaisMAJ"))
        MAJNBEssais()
        Assert.Equal("2", LireFichierINI(IniFile, "GENERAL", "NBEssaisMAJ"))
        MAJNBEssais(0)
        Assert.Equal("0", LireFichierINI(IniFile, "GENERAL", "NBEssaisMAJ"))
    End Sub

    <Fact>
    Public Sub MAJFaireInstallationEcritDansLeFichierDIniFileEtGardeLesAutresLignes()
        EcrireBpeuro("[GENERAL]", "DernMiseAJour=12/15/2026", "[INTERNET]", "TIMEOUT=5000")
        Assert.True(MAJFaireInstallation(1))
        Assert.Equal({"[GENERAL]", "DernMiseAJour=12/15/2026", "InstallationMAJ=1", "[INTERNET]", "TIMEOUT=5000"}, File.ReadAllLines(Fichier("bpeuro.ini")))
    End Sub

    <Fact>
    Public Sub LireFichierINIRendLeDefautDUneCleAbsente()
        EcrireBpeuro("[GENERAL]", "NumVersion=4")
        Assert.Equal("4", LireFichierINI(IniFile, "GENERAL", "NumVersion", "defaut"))
        Assert.Equal("defaut", LireFichierINI(IniFile, "GENERAL", "Absente", "defaut"))
    End Sub

End Class
