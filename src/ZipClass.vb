Option Explicit On

Imports Xceed.Compression
Imports Xceed.FileSystem
Imports Xceed.Zip

Public Class ZipClass
    Dim FichierZip As ZipArchive
    'parametres appliques sur les objets de l'archive ZIP
    WithEvents FichierZipEvents As ZipEvents = New ZipEvents()
    Dim strItemTraitee As String
    Dim ProgressBarZip As System.Windows.Forms.ProgressBar = Nothing
    Dim RichTextBoxZip As System.Windows.Forms.RichTextBox = Nothing

#Region "Fonctions de zip"
    ''' <summary>
    ''' The text box and progress bar are optional. Without a progress bar, progress events change
    ''' nothing on screen.
    ''' </summary>
    Public Sub New(ByVal StrZIPFilename As String, Optional ByVal StrPassword As String = "", Optional ByRef RichTextBoxEnCours As System.Windows.Forms.RichTextBox = Nothing, Optional ByRef ProgressBarEnCours As System.Windows.Forms.ProgressBar = Nothing)
        MyBase.New()
        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"

        'change this value in order to customize your custom license key
        Xceed.FileSystem.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"
        'change this value in order to customize your custom license key
        Xceed.Compression.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"
        ProgressBarZip = ProgressBarEnCours
        RichTextBoxZip = RichTextBoxEnCours
        'initalisation du fichier archive zip a partir du chemin 
        FichierZip = New ZipArchive(New DiskFile(StrZIPFilename))
        'definition des variables SDK
        FichierZip.DefaultEncryptionPassword = StrPassword
        FichierZip.DefaultDecryptionPassword = StrPassword
        FichierZip.DefaultCompressionLevel = CompressionLevel.Normal
        FichierZip.DefaultCompressionMethod = CompressionMethod.Deflated
        FichierZip.AllowSpanning = True
    End Sub

    Public Function ZipAjouterFichier(ByVal FileName As String) As Boolean
        ' Ajout d'un fichier déjà créé dans l'archive
        If Not System.IO.File.Exists(FileName) Then
            Ecrit_Log_ZIP("Le fichier " & FileName & " est introuvable. L'opération est annulée.")
            Return False
        End If
        Try
            Dim fich As New DiskFile(FileName)
            ' Errors from the copy are logged and turn into a False result instead of reaching the
            ' caller.
            fich.CopyTo(Me.FichierZipEvents, Nothing, FichierZip, False)
            Return True
        Catch ex As Exception
            Ecrit_Log_ZIP("Erreur pendant la sauvegarde. Message d'erreur : " & ex.Message())
            Return False
        End Try
    End Function
    Public Function ZipDecompresserFichier(ByVal mstrRepertoireDeRestauration As String) As Boolean
        Dim RepertoireDeRestauration As DiskFolder
        Dim RepertoireCourant As DiskFolder
        Dim FichierTrouve As AbstractFile
        Dim ListeFichiersDansArchive As Xceed.FileSystem.AbstractFile()
        ' Décompression de l'archive
        'test existe archive
        If Not Me.FichierZip.Exists Then
            Ecrit_Log_ZIP("L'archive est introuvable. L'opération de décompression est annulée.")
            Return False
        End If
        Try
            'récupération de la liste des fichiers dans l'archive
            ListeFichiersDansArchive = Me.FichierZip.GetFiles(FichierZipEvents, Nothing, True)
            'initialisation du répertoire cible de restauration
            RepertoireDeRestauration = New DiskFolder(mstrRepertoireDeRestauration)
            'initialisation du répertoire courant
            RepertoireCourant = New DiskFolder(System.Windows.Forms.Application.StartupPath)
            'parcours de la liste des fichiers dans le ZIP 
            For Each FichierTrouve In ListeFichiersDansArchive
                ' EndUpdate sits in Finally so each update is closed even when MoveTo throws. The
                ' error then reaches the outer Catch, and files moved before it stay moved.
                Try
                    'debut de l'operation de maj de l'archive
                    FichierZip.BeginUpdate(FichierZipEvents, Nothing)
                    'deplacement du fichier dela racine de l'archive vers le repertoitre en cours
                    FichierTrouve.MoveTo(FichierZipEvents, Nothing, RepertoireDeRestauration, True)
                Finally
                    'fin d'operation de maj du fichier
                    FichierZip.EndUpdate(FichierZipEvents, Nothing)
                End Try
            Next
            'liberer le tableau
            ListeFichiersDansArchive = Nothing
            'reinitialiser le repertoire cible
            RepertoireDeRestauration = Nothing
            Return True
        Catch ex As Exception
            Ecrit_Log_ZIP("Problème lors de la décompression." & vbCrLf & _
                    vbCrLf & _
                    "Message d'erreur : " & ex.Message())
            Return False
        End Try

    End Function
    Public Function ListeFichierDansZIP() As String()
        Dim i As Integer
        Dim FichierTrouve As AbstractFile
        Dim ListeFichiersDansArchive As Xceed.FileSystem.AbstractFile()
        'recuperer la liste des fichiers dans le zip
        ListeFichiersDansArchive = Me.FichierZip.GetFiles(FichierZipEvents, Nothing, True)
        i = 0
        ' For an empty archive the upper bound is -1, which gives an empty array.
        Dim strListe(ListeFichiersDansArchive.Length - 1) As String
        'peupler le tableau avec les noms des fichiers 
        For Each FichierTrouve In ListeFichiersDansArchive
            ' Names keep the order returned by GetFiles.
            strListe.SetValue(FichierTrouve.Name, i)
            i += 1
        Next
        Return strListe
    End Function
    Private Sub FichierZipEvents_BuildingZipByteProgression(ByVal sender As Object, ByVal e As ByteProgressionEventArgs) Handles FichierZipEvents.BuildingZipByteProgression
        If ProgressBarZip Is Nothing = False Then
            ' Maximum is set before Value because Value must stay within the bar's range.
            ProgressBarZip.Maximum = CInt(e.AllFilesBytes.Total)
            ProgressBarZip.Value = CInt(e.AllFilesBytes.Processed)
            ProgressBarZip.Refresh()
        End If
    End Sub

    Private Sub FichierZipEvents_ItemProgression(ByVal sender As Object, ByVal e As Xceed.FileSystem.ItemProgressionEventArgs) Handles FichierZipEvents.ItemProgression
        ' Holds only the name of the latest item reported.
        strItemTraitee = e.CurrentItem.Name
    End Sub
    Public Sub Ecrit_Log_ZIP(ByRef Msg As String)
        ' Any error while writing the log is ignored, so logging never raises to the caller.
        On Error Resume Next
        Dim FichierLog As Object
        FichierLog = FreeFile()
        ' Append adds each message to the end of logZIP.txt in the application folder and creates
        ' the file if it is absent.
        FileOpen(FichierLog, Application.StartupPath & "\logZIP.txt", OpenMode.Append)
        PrintLine(FichierLog, Date.Now() & " " & Msg)
        FileClose(FichierLog)
    End Sub
#End Region

End Class
