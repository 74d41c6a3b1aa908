Imports DevExpress.LookAndFeel

''' <summary>
''' Fenêtre créée puis libérée aussitôt : sa création fixe l'apparence de toutes les fenêtres.
''' </summary>
Public Class FormSkin
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        GDefautLookAndFeel = New DefaultLookAndFeel
        GDefautLookAndFeel.LookAndFeel.SkinName = "Office 2007 Blue"
    End Sub

End Class
