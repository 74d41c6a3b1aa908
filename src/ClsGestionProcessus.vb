Imports System.IO

''' <summary>
''' Une seule instance à la fois : un verrou sur un fichier du dossier temporaire nommé d'après le nom donné,
''' tenu jusqu'à Dispose. Un named Mutex ne passe pas d'un processus à l'autre sous Mono, ce verrou si.
''' </summary>
Public Class ClsGestionProcessus
    Implements IDisposable

    Private FichierVerrou As FileStream
    Private blnVerrouTenu As Boolean = False

    Public Sub New(ByVal strNom As String)
        FichierVerrou = New FileStream(Path.Combine(Path.GetTempPath(), strNom & ".lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
        Try
            FichierVerrou.Lock(0, 1)
            blnVerrouTenu = True
        Catch ex As IOException
            ' Un autre processus vivant tient le verrou
        End Try
    End Sub

    ''' <summary>
    ''' Vrai tant qu'un autre processus vivant tient le même nom.
    ''' </summary>
    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return Not blnVerrouTenu
        End Get
    End Property

    ''' <summary>
    ''' Libère le nom : fermer le fichier lève le verrou.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FichierVerrou.Close()
    End Sub

End Class
