' Stand-in for Xceed Zip for .NET (Xceed.Zip), which no registry serves: a zip archive read and written with
' System.IO.Compression, with only the members that ZipClass calls. Passwords, the compression settings and
' spanning are held only: every entry is deflated at the optimal level, without encryption.
Imports System.IO
Imports System.IO.Compression
Imports Xceed.FileSystem

Namespace Xceed.Zip

    Public NotInheritable Class Licenser
        Private Sub New()
        End Sub

        Public Shared Property LicenseKey As String
    End Class

    Public Class ByteProgression
        Public Property Total As Long
        Public Property Processed As Long
    End Class

    Public Class ByteProgressionEventArgs
        Inherits EventArgs

        Public ReadOnly Property AllFilesBytes As New ByteProgression
    End Class

    Public Class ZipEvents
        Inherits FileSystemEvents

        Public Event BuildingZipByteProgression(ByVal sender As Object, ByVal e As ByteProgressionEventArgs)

        Friend Sub SignalerOctets(ByVal total As Long, ByVal traites As Long)
            Dim e As New ByteProgressionEventArgs
            e.AllFilesBytes.Total = total
            e.AllFilesBytes.Processed = traites
            RaiseEvent BuildingZipByteProgression(Me, e)
        End Sub
    End Class

    Public Class ZipArchive
        Inherits AbstractFolder

        Private ReadOnly Fichier As DiskFile
        ' The archive opened by BeginUpdate, written back by EndUpdate.
        Private Ouverte As IO.Compression.ZipArchive

        Public Property DefaultEncryptionPassword As String
        Public Property DefaultDecryptionPassword As String
        Public Property DefaultCompressionLevel As Xceed.Compression.CompressionLevel
        Public Property DefaultCompressionMethod As Xceed.Compression.CompressionMethod
        Public Property AllowSpanning As Boolean

        Public Sub New(ByVal zipFile As DiskFile)
            Fichier = zipFile
        End Sub

        Public ReadOnly Property Exists As Boolean
            Get
                Return File.Exists(Fichier.Chemin)
            End Get
        End Property

        Public Sub BeginUpdate(ByVal events As FileSystemEvents, ByVal userData As Object)
            If Ouverte Is Nothing Then Ouverte = ZipFile.Open(Fichier.Chemin, ZipArchiveMode.Update)
        End Sub

        Public Sub EndUpdate(ByVal events As FileSystemEvents, ByVal userData As Object)
            If Ouverte IsNot Nothing Then Ouverte.Dispose()
            Ouverte = Nothing
        End Sub

        ' The archive's files in their order; recursive takes those in its folders too.
        Public Function GetFiles(ByVal events As FileSystemEvents, ByVal userData As Object, ByVal recursive As Boolean) As AbstractFile()
            Dim fichiers As New List(Of AbstractFile)
            Utiliser(False, Sub(zip)
                                For Each entree As ZipArchiveEntry In zip.Entries
                                    If entree.Name <> "" AndAlso (recursive OrElse entree.Name = entree.FullName) Then fichiers.Add(New ZippedFile(Me, entree.FullName))
                                Next
                            End Sub)
            Return fichiers.ToArray()
        End Function

        ' Runs the action on the archive opened by BeginUpdate, else opens it for this action alone.
        Friend Sub Utiliser(ByVal ecriture As Boolean, ByVal action As Action(Of IO.Compression.ZipArchive))
            If Ouverte IsNot Nothing Then
                action(Ouverte)
            Else
                Using zip As IO.Compression.ZipArchive = ZipFile.Open(Fichier.Chemin, If(ecriture, ZipArchiveMode.Update, ZipArchiveMode.Read))
                    action(zip)
                End Using
            End If
        End Sub

        Friend Overrides Sub Ecrire(ByVal events As FileSystemEvents, ByVal nom As String, ByVal contenu As Byte(), ByVal remplacer As Boolean)
            Dim suivi As ZipEvents = TryCast(events, ZipEvents)
            Utiliser(True, Sub(zip)
                               Dim existante As ZipArchiveEntry = zip.GetEntry(nom)
                               If existante IsNot Nothing Then
                                   If Not remplacer Then Refuser(nom)
                                   existante.Delete()
                               End If
                               Using flux As Stream = zip.CreateEntry(nom, IO.Compression.CompressionLevel.Optimal).Open()
                                   For position As Integer = 0 To contenu.Length - 1 Step 65536
                                       Dim taille As Integer = Math.Min(65536, contenu.Length - position)
                                       flux.Write(contenu, position, taille)
                                       ' Progress is reported after each chunk of 65536 bytes. The
                                       ' total passed is only this file's length, so unlike
                                       ' Xceed's AllFilesBytes it does not cover every file of the
                                       ' operation.
                                       If suivi IsNot Nothing Then suivi.SignalerOctets(contenu.Length, position + taille)
                                   Next
                               End Using
                           End Sub)
        End Sub
    End Class

    ' A file inside a zip archive.
    Friend Class ZippedFile
        Inherits AbstractFile

        Private ReadOnly Archive As ZipArchive
        Private ReadOnly NomComplet As String

        Friend Sub New(ByVal archiveParente As ZipArchive, ByVal nomDansArchive As String)
            Archive = archiveParente
            NomComplet = nomDansArchive
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return NomComplet.Substring(NomComplet.LastIndexOf("/"c) + 1)
            End Get
        End Property

        Friend Overrides Function Lire() As Byte()
            Dim contenu As Byte() = Nothing
            Archive.Utiliser(False, Sub(zip)
                                        Using flux As Stream = zip.GetEntry(NomComplet).Open(), copie As New MemoryStream
                                            flux.CopyTo(copie)
                                            contenu = copie.ToArray()
                                        End Using
                                    End Sub)
            Return contenu
        End Function

        Friend Overrides Sub Supprimer()
            Archive.Utiliser(True, Sub(zip) zip.GetEntry(NomComplet).Delete())
        End Sub
    End Class

End Namespace
