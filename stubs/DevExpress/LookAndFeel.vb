' Stand-in for DevExpress WinForms (DevExpress.LookAndFeel, DevExpress.Skins, DevExpress.Utils), which no registry
' serves: the look-and-feel settings only hold their values; there is no skin engine.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace DevExpress.LookAndFeel

    Public Enum LookAndFeelStyle
        Flat
    End Enum

    Public Class UserLookAndFeel
        Public Property SkinName As String
        Public Property Style As LookAndFeelStyle
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class

    Public Class DefaultLookAndFeel
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
    End Class

End Namespace

Namespace DevExpress.Skins

    Public NotInheritable Class SkinManager
        Private Sub New()
        End Sub

        ' Without a skin engine there is nothing to switch on.
        Public Shared Sub EnableFormSkins()
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils

    Public Class AppearanceObject
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property GradientMode As LinearGradientMode
        Public Property BorderColor As Color
        Public Property Font As Font
        Public ReadOnly Property Options As New AppearanceOptions

        ' Gives the control the colour and font that the options select.
        Friend Sub Appliquer(ByVal controle As Control)
            If Options.UseBackColor Then controle.BackColor = BackColor
            If Options.UseFont Then controle.Font = Font
        End Sub
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseBorderColor As Boolean
    End Class

End Namespace
