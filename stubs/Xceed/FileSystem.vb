' Stand-in for Xceed Zip for .NET (Xceed.FileSystem and Xceed.Compression), which no registry serves: files and
' folders on disk and in a zip archive, with only the members that ZipClass calls.
Imports System.IO

Namespace Xceed.FileSystem

    Public NotInheritable Class Licenser
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Any key, or none, is accepted here and nothing ever checks it, unlike Xceed's licenser,
        ''' which rejects an invalid key and leaves the library unusable without a valid one.
        ''' </summary>
        Public Shared Property LicenseKey As String
    End Class

    Public Class ItemProgressionEventArgs
        Inherits EventArgs

        Public ReadOnly Property CurrentItem As AbstractFile

        Friend Sub New(ByVal element As AbstractFile)
            CurrentItem = element
        End Sub
    End Class

    Public Class FileSystemEvents
        Public Event ItemProgression(ByVal sender As Object, ByVal e As ItemProgressionEventArgs)

        Friend Sub SignalerElement(ByVal element As AbstractFile)
            RaiseEvent ItemProgression(Me, New ItemProgressionEventArgs(element))
        End Sub
    End Class

    Public MustInherit Class AbstractFile
        Public MustOverride ReadOnly Property Name As String

        Friend MustOverride Function Lire() As Byte()

        Friend MustOverride Sub Supprimer()

        ' Copies this file into the destination folder or archive.
        Public Sub CopyTo(ByVal events As FileSystemEvents, ByVal userData As Object, ByVal destination As AbstractFolder, ByVal replaceExistingFiles As Boolean)
            If events IsNot Nothing Then events.SignalerElement(Me)
            destination.Ecrire(events, Name, Lire(), replaceExistingFiles)
        End Sub

        ' Copies this file into the destination folder, then takes it out of where it was.
        Public Sub MoveTo(ByVal events As FileSystemEvents, ByVal userData As Object, ByVal destination As AbstractFolder, ByVal replaceExistingFiles As Boolean)
            CopyTo(events, userData, destination, replaceExistingFiles)
            Supprimer()
        End Sub
    End Class

    Public MustInherit Class AbstractFolder
        Friend MustOverride Sub Ecrire(ByVal events As FileSystemEvents, ByVal nom As String, ByVal contenu As Byte(), ByVal remplacer As Boolean)

        Friend Shared Sub Refuser(ByVal nom As String)
            Throw New IOException("Le fichier " & nom & " existe déjà.")
        End Sub
    End Class

    Public Class DiskFile
        Inherits AbstractFile

        Friend ReadOnly Chemin As String

        Public Sub New(ByVal fullName As String)
            Chemin = fullName
        End Sub

        ' The name after the last separator, Windows' or this system's.
        Public Overrides ReadOnly Property Name As String
            Get
                Return Chemin.Substring(Chemin.LastIndexOfAny({"\"c, "/"c}) + 1)
            End Get
        End Property

        Friend Overrides Function Lire() As Byte()
            Return File.ReadAllBytes(Chemin)
        End Function

        Friend Overrides Sub Supprimer()
            File.Delete(Chemin)
        End Sub
    End Class

    Public Class DiskFolder
        Inherits AbstractFolder

        Private ReadOnly Chemin As String

        Public Sub New(ByVal fullName As String)
            Chemin = fullName
        End Sub

        Friend Overrides Sub Ecrire(ByVal events As FileSystemEvents, ByVal nom As String, ByVal contenu As Byte(), ByVal remplacer As Boolean)
            Directory.CreateDirectory(Chemin)
            Dim cible As String = Path.Combine(Chemin, nom)
            If File.Exists(cible) AndAlso Not remplacer Then Refuser(nom)
            File.WriteAllBytes(cible, contenu)
        End Sub
    End Class

End Namespace

Namespace Xceed.Compression

    Public NotInheritable Class Licenser
        Private Sub New()
        End Sub

        ''' <summary>
        ''' As in the file system licenser above, any key is accepted and none is checked.
        ''' </summary>
        Public Shared Property LicenseKey As String
    End Class

    Public Enum CompressionLevel
        Normal
    End Enum

    Public Enum CompressionMethod
        Deflated
    End Enum

End Namespace
