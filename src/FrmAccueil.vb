''' <summary>
''' Welcome dialog: Next and Cancel close it with OK or Cancel for the caller, on load it shows the
''' last update date read from the INI file, and another button opens the About box modally.
''' </summary>
Public Class FrmAccueil
    Inherits DevExpress.XtraEditors.XtraForm
    '' Constructeur
    Public Sub New()
        '===============================
        ' Appel au constructeur par defaut du designer
        '===============================
        '
        InitializeComponent()
        '
        Me.Icon = Logo.IconeSuiteEntreprise
        pbLogo.Image = Logo.LogoSuiteEntreprise
        pbGroupe.Image = Logo.LogoBandeau

    End Sub

    Private Sub BtnAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnnuler.Click

        ' Setting DialogResult closes the modal form and returns Cancel to ShowDialog.
        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub BtnSuivant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSuivant.Click
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub FrmAccueil_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim DateDernMiseAJour As Date 'Date Attendu
            Dim PartiesDate() As String = Split(LireFichierINI(IniFile, "GENERAL", "DernMiseAJour", ""), "/")
            ' Parts are taken as month/day/year; a missing key yields one part, so indexing throws
            ' and the catch leaves the label unchanged.
            DateDernMiseAJour = New Date(CInt(PartiesDate(2)), CInt(PartiesDate(0)), CInt(PartiesDate(1)))
            LblDateDernierMAJ.Text = "Dernière Mise à jour effectuée le : " & CStr(DateDernMiseAJour)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As New FormAPropos
        frm.ShowDialog()
        ' ShowDialog does not dispose the form on close, so it is released here.
        frm.Dispose()
    End Sub

End Class
