' Stand-in for proxyv2.dll, the maker's proxy detection library, which can't be had: it gives the proxy that
' the system's settings name for an address, prompts nobody and sends nothing.
Imports System.Net
Imports System.Windows.Forms

Namespace Proxy

    Public Class ClassProxy

        Public Sub New(ByVal FormEnCours As Form)
        End Sub

        ' The system's proxy for the address, or Nothing when the system sends it direct.
        Public Function Detection(ByVal TestProxy As Boolean, ByVal Adresse As String) As IWebProxy
            Dim cible As New Uri(Adresse)
            Dim mandataire As Uri = WebRequest.GetSystemWebProxy().GetProxy(cible)
            If mandataire Is Nothing OrElse mandataire = cible Then Return Nothing
            Return New WebProxy(mandataire)
        End Function

    End Class

End Namespace
