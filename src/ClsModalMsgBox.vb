' Stores a message, caption, button set and icon for a message box; the class only holds these
' values and has no method that displays them.
Option Explicit On
Imports DevExpress.XtraEditors
Public Class ClsModalMsgBox
    Public MyDevExpressMsgbox As XtraMessageBox = Nothing
    Public strCaptionMsgbox As String
    Public StrContenuMsgBox As String
    Public MsgBoxButtons As MessageBoxButtons = MessageBoxButtons.OK
    Public IconMsgBox As MessageBoxIcon = MessageBoxIcon.None

    ''' <summary>
    ''' When Buttons or icons are omitted they fall back to OK and None, the same values the fields
    ''' start with.
    ''' </summary>
    Public Sub New(ByVal Message As String, ByVal Titre As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal icons As MessageBoxIcon = MessageBoxIcon.None)
        MyBase.New()
        strCaptionMsgbox = Titre
        StrContenuMsgBox = Message
        MsgBoxButtons = Buttons
        IconMsgBox = icons
    End Sub


End Class
