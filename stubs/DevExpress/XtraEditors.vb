' Stand-in for DevExpress WinForms (DevExpress.XtraEditors), which no registry serves: plain Windows Forms
' controls with only the members that TurboUpdate's windows use. Colours, fonts, texts and the progress value
' go to the Windows Forms control; the rest only holds its value. There is no skin engine.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

    Public Enum LabelAutoSizeMode
        None
        Vertical
    End Enum

    Public Class XtraForm
        Inherits Form

        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Protected Overrides Sub OnCreateControl()
            Appearance.Appliquer(Me)
            MyBase.OnCreateControl()
        End Sub
    End Class

    ''' <summary>
    ''' A plain Windows Forms button: DevExpress's SimpleButton paints itself with the current skin,
    ''' and this one does not.
    ''' </summary>
    Public Class SimpleButton
        Inherits Button
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public ReadOnly Property Appearance As New AppearanceObject

        Public Shadows Property BorderStyle As Global.DevExpress.XtraEditors.Controls.BorderStyles
            Get
                Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None, Global.DevExpress.XtraEditors.Controls.BorderStyles.NoBorder, Global.DevExpress.XtraEditors.Controls.BorderStyles.Simple)
            End Get
            Set(ByVal value As Global.DevExpress.XtraEditors.Controls.BorderStyles)
                MyBase.BorderStyle = If(value = Global.DevExpress.XtraEditors.Controls.BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            Appearance.Appliquer(Me)
            MyBase.OnCreateControl()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LabelControl
        Inherits Label

        Public ReadOnly Property Appearance As New AppearanceObject
        ''' <summary>
        ''' Only held here: in DevExpress, Vertical makes the label wrap its text and grow in
        ''' height, and LineVisible draws a horizontal line beside the text, but neither happens in
        ''' this stub.
        ''' </summary>
        Public Property AutoSizeMode As LabelAutoSizeMode
        Public Property LineVisible As Boolean

        Protected Overrides Sub OnCreateControl()
            Appearance.Appliquer(Me)
            MyBase.OnCreateControl()
        End Sub
    End Class

    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize

        Public ReadOnly Property Appearance As New AppearanceObject
        Public Property BorderStyle As Global.DevExpress.XtraEditors.Controls.BorderStyles
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ProgressBarControl
        Inherits ProgressBar

        Public ReadOnly Property Properties As New ProgressBarProperties

        ' The position, kept between 0 and 100.
        Public Property EditValue As Object
            Get
                Return Value
            End Get
            Set(ByVal valeur As Object)
                Value = Math.Max(Minimum, Math.Min(Maximum, CInt(valeur)))
            End Set
        End Property
    End Class

    Public Class ProgressBarProperties
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Shows a real message box and returns the button clicked.
    Public NotInheritable Class XtraMessageBox
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Shows the standard system message box, where DevExpress shows its own skinned dialog.
        ''' </summary>
        Public Shared Function Show(ByVal text As String, Optional ByVal caption As String = "", Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        NoBorder
        Simple
    End Enum

End Namespace
