Imports System.IO
Imports System.Xml

''' <summary>
''' Configuration XML de la Suite Entreprise (CONFIG_SE.xml à côté du programme) : le numéro de série.
''' </summary>
Public Class CONFIG_SE

    Private Shared instance As CONFIG_SE

    Public NUM_SERIE As String = ""

    Private Sub New()
    End Sub

    Public Shared Function getInstance() As CONFIG_SE
        If IsNothing(instance) Then
            instance = New CONFIG_SE
        End If
        Return instance
    End Function

    ''' <summary>
    ''' Lit le fichier (Nothing : CONFIG_SE.xml à côté du programme) dans l'instance.
    ''' </summary>
    ''' <param name="blnSansErreur">Vrai : un fichier absent ou illisible laisse les valeurs vides et est noté dans le journal au lieu de lever une erreur.</param>
    Public Sub Deserialize(ByVal strFichier As String, ByVal blnSansErreur As Boolean)
        NUM_SERIE = ""
        Try
            Dim Document As New XmlDocument
            Document.Load(If(strFichier, Path.Combine(Application.StartupPath, "CONFIG_SE.xml")))
            Dim Noeud As XmlNode = Document.SelectSingleNode("/CONFIG_SE/NUM_SERIE")
            If Noeud IsNot Nothing Then NUM_SERIE = Noeud.InnerText
        Catch ex As Exception When blnSansErreur
            Ecrit_Log("Lecture de la configuration de la Suite Entreprise impossible : " & ex.Message)
        End Try
    End Sub

End Class
