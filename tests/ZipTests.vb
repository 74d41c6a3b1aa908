''' <summary>
''' Exercises ZipClass on real files. The first test builds an archive in its own temporary folder
''' by adding two files one at a time with a ProgressBar attached, lists the entries in the order
''' they were added, then extracts them with a new ZipClass on the same path. The bar ends with
''' Maximum and Value both at 6, the byte length of "second", so it follows the last file added
''' rather than a total for both. The second test deletes logZIP.txt first and expects each failed
''' call on missing files to return False and add one line to it.
''' </summary>
Public Class ZipTests

    <Fact>
    Public Sub AjouterListerPuisDecompresser()
        Dim travail As String = Path.Combine(Path.GetTempPath(), "ZipTests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(travail)
        Try
            File.WriteAllText(Path.Combine(travail, "un.txt"), "premier")
            File.WriteAllText(Path.Combine(travail, "deux.txt"), "second")
            Dim archive As String = Path.Combine(travail, "archive.zip")
            Dim barre As New ProgressBar
            Dim zip As New ZipClass(archive, "", Nothing, barre)
            Assert.True(zip.ZipAjouterFichier(Path.Combine(travail, "un.txt")))
            Assert.True(zip.ZipAjouterFichier(Path.Combine(travail, "deux.txt")))
            Assert.Equal({6, 6}, {barre.Maximum, barre.Value})
            Assert.Equal({"un.txt", "deux.txt"}, zip.ListeFichierDansZIP())

            Dim sortie As String = Path.Combine(travail, "sortie")
            Assert.True(New ZipClass(archive).ZipDecompresserFichier(sortie))
            Assert.Equal("premier", File.ReadAllText(Path.Combine(sortie, "un.txt")))
            Assert.Equal("second", File.ReadAllText(Path.Combine(sortie, "deux.txt")))
        Finally
            Directory.Delete(travail, True)
        End Try
    End Sub

    <Fact>
    Public Sub UnEchecRendFauxEtSEcritDansLogZip()
        File.Delete(Fichier("logZIP.txt"))
        Dim zip As New ZipClass(Fichier("absente.zip"))
        Assert.False(zip.ZipAjouterFichier(Fichier("absent.txt")))
        Assert.False(zip.ZipDecompresserFichier(Dossier))
        Assert.Equal(2, File.ReadAllLines(Fichier("logZIP.txt")).Length)
    End Sub

End Class
