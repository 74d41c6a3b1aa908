' Stand-in for the TurboUpdate update server (its PHP pages), which can't be had: a small HTTP server on
' 127.0.0.1 that serves a release folder laid out as <release folder>\<version>\<MAJ mode>\<file>.
' Usage: ServeurTurboUpdate <port> <release folder> [downloads at a time, 1 by default]
Imports System.Collections.Specialized
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Xml.Linq

Module ServeurTurboUpdate

    Private Releases As String
    Private Places As Integer = 1
    Private AdresseTelechargement As String
    ' The serials that asked for the download queue, in their order; the first Places of them download.
    Private ReadOnly FileAttente As New List(Of String)

    Sub Main(ByVal args() As String)
        Releases = Path.GetFullPath(args(1))
        If args.Length > 2 Then Places = CInt(args(2))
        Dim adresse As String = "http://127.0.0.1:" & args(0) & "/"
        AdresseTelechargement = adresse & "telechargement/"
        Dim ecoute As New HttpListener
        ecoute.Prefixes.Add(adresse)
        ecoute.Start()
        Console.WriteLine("ServeurTurboUpdate: " & adresse & " sert " & Releases)
        Do
            Dim contexte As HttpListenerContext = ecoute.GetContext()
            Try
                Repondre(contexte)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                contexte.Response.StatusCode = 500
            End Try
            contexte.Response.Close()
        Loop
    End Sub

    Private Sub Repondre(ByVal contexte As HttpListenerContext)
        Dim page As String = Uri.UnescapeDataString(contexte.Request.Url.AbsolutePath)
        Dim requete As NameValueCollection = contexte.Request.QueryString
        Console.WriteLine(contexte.Request.Url.PathAndQuery)
        Select Case page
            Case "/version.php"
                Envoyer(contexte, Encoding.ASCII.GetBytes(VersionGlobale()))
            Case "/liste_maj.php"
                ' In Windows-1252, the code page that TurboUpdate reads every answer in (OpenUrl's Chr).
                Envoyer(contexte, Encoding.GetEncoding(1252).GetBytes(ListeMAJ()))
            Case "/file_attente.php"
                Envoyer(contexte, Encoding.ASCII.GetBytes(Attente(requete)))
            Case "/habilitation.php"
                ' A licence server's stand-in: every subscription check is refused.
                Envoyer(contexte, Encoding.ASCII.GetBytes("NOK"))
            Case Else
                Dim fichier As String = Nothing
                If page.StartsWith("/telechargement/") AndAlso page.EndsWith(".zip") Then fichier = Chercher(page.Substring(16, page.Length - 20))
                If fichier Is Nothing Then
                    contexte.Response.StatusCode = 404
                Else
                    Envoyer(contexte, Zipper(fichier))
                End If
        End Select
    End Sub

    Private Sub Envoyer(ByVal contexte As HttpListenerContext, ByVal contenu As Byte())
        contexte.Response.ContentLength64 = contenu.Length
        contexte.Response.OutputStream.Write(contenu, 0, contenu.Length)
    End Sub

    ' The highest numeric sub-folder name of the release folder.
    Private Function VersionGlobale() As String
        Return Directory.GetDirectories(Releases).Select(Function(d) Path.GetFileName(d)) _
            .Where(Function(n) n <> "" AndAlso n.All(AddressOf Char.IsDigit)).OrderBy(Function(n) CLng(n)).Last()
    End Function

    ' The files of the version, each under its MAJ mode folder.
    Private Function Fichiers() As IEnumerable(Of String)
        Return Directory.GetDirectories(Path.Combine(Releases, VersionGlobale())).OrderBy(Function(d) d) _
            .SelectMany(Function(d) Directory.GetFiles(d).OrderBy(Function(f) f))
    End Function

    Private Function ListeMAJ() As String
        Return New XElement("Liste_MAJ", Fichiers().Select(Function(f) New XElement("Fichier",
            New XElement("Nom", Path.GetFileName(f)),
            New XElement("Version", If(FileVersionInfo.GetVersionInfo(f).ProductVersion, "")),
            New XElement("Date_Modification", File.GetLastWriteTime(f).ToString("s")),
            New XElement("MAJ", Path.GetFileName(Path.GetDirectoryName(f)))))).ToString()
    End Function

    Private Function Chercher(ByVal nom As String) As String
        Return Fichiers().FirstOrDefault(Function(f) Path.GetFileName(f) = nom)
    End Function

    ' A zip archive that holds the one file.
    Private Function Zipper(ByVal fichier As String) As Byte()
        Using memoire As New MemoryStream
            Using zip As New ZipArchive(memoire, ZipArchiveMode.Create)
                zip.CreateEntryFromFile(fichier, Path.GetFileName(fichier))
            End Using
            Return memoire.ToArray()
        End Using
    End Function

    ' modemanuel=true: the download address. version_arret=OK: the queue, OK::<address> for the first Places
    ' serials, else NOK::<wait in ms>::<position>. termine=true: the serial leaves the queue.
    Private Function Attente(ByVal requete As NameValueCollection) As String
        Dim serie As String = requete("numero_serie")
        If requete("termine") = "true" Then
            FileAttente.Remove(serie)
            Return "OK"
        End If
        If requete("version_arret") = "OK" Then
            If Not FileAttente.Contains(serie) Then FileAttente.Add(serie)
            Dim rang As Integer = FileAttente.IndexOf(serie)
            If rang >= Places Then Return "NOK::" & (10000 * (rang - Places + 1)) & "::" & (rang + 1)
        End If
        Return "OK::" & AdresseTelechargement
    End Function

End Module
