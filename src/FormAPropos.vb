' An about dialog that shows branding images, a web address, the serial number from loaded
' configuration, the product version and the machine name, and returns OK when closed.
Option Strict Off
Option Explicit On
Imports DevExpress.XtraEditors
Partial Public Class FormAPropos

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' These run after InitializeComponent, so they replace whatever the designer set.
        Me.Icon = Logo.IconeSuiteEntreprise
        'Add any initialization after the InitializeComponent() call
        pbLogo.Image = Logo.LogoSuiteEntreprise
        pbGroupe.Image = Logo.LogoBandeau
        lbURLGroupe.Text = Logo.gstrAdresseWeb
    End Sub

    Private Sub FormAPropos_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ' Marking the request handled keeps it from being passed on to the parent control.
        hlpevent.Handled = True
    End Sub

    Private Sub FormAPropos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Lblnum_serie.Text = DiversTurboUpdate.GConfigXMLSe.NUM_SERIE

        Me.lblVersion.Text = System.Windows.Forms.Application.ProductVersion

        lblUtil2.Text = System.Windows.Forms.SystemInformation.ComputerName

    End Sub

    Private Sub BtnAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnnuler.Click

        ' Setting DialogResult closes a modal form, and this button returns OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub lbURLGroupe_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbURLGroupe.LinkClicked

        Try
            ' The link text set in the constructor is handed to the shell, and any failure to open
            ' it is ignored.
            System.Diagnostics.Process.Start(lbURLGroupe.Text)
        Catch ex As Exception
        End Try

    End Sub

End Class
