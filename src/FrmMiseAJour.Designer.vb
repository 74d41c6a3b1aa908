<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmMiseAJour
    Inherits DevExpress.XtraEditors.XtraForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMiseAJour))
        Me.pbGroupe = New System.Windows.Forms.PictureBox
        Me.ProgressBar1 = New DevExpress.XtraEditors.ProgressBarControl
        Me.Panel1 = New DevExpress.XtraEditors.PanelControl
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.BtnAnnuler = New DevExpress.XtraEditors.SimpleButton
        Me.LblFinMessage = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.LblMessage = New System.Windows.Forms.Label
        Me.LblTailleFichier = New System.Windows.Forms.Label
        Me.Panel2 = New DevExpress.XtraEditors.PanelControl
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pbLogo = New System.Windows.Forms.PictureBox
        Me.TurboUpdateSilent = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuTurboUpdateSilent = New System.Windows.Forms.ContextMenu
        Me.AnnulerTelechargement = New System.Windows.Forms.MenuItem
        Me.EnSavoirPlus = New System.Windows.Forms.MenuItem
        Me.BgwReception = New System.ComponentModel.BackgroundWorker
        CType(Me.pbGroupe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBar1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbGroupe
        '
        Me.pbGroupe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbGroupe.Image = CType(resources.GetObject("pbGroupe.Image"), System.Drawing.Image)
        Me.pbGroupe.Location = New System.Drawing.Point(315, 0)
        Me.pbGroupe.Name = "pbGroupe"
        Me.pbGroupe.Size = New System.Drawing.Size(248, 52)
        Me.pbGroupe.TabIndex = 3
        Me.pbGroupe.TabStop = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(128, 326)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(435, 9)
        Me.ProgressBar1.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Appearance.BackColor = System.Drawing.Color.FromArgb(227, 239, 255)
        Me.Panel1.Appearance.Options.UseBackColor = True
        Me.Panel1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel1.Controls.Add(Me.LabelControl4)
        Me.Panel1.Controls.Add(Me.BtnAnnuler)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 336)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(563, 43)
        Me.Panel1.TabIndex = 40
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl4.Appearance.Options.UseBackColor = True
        Me.LabelControl4.Appearance.Options.UseFont = True
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl4.LineVisible = True
        Me.LabelControl4.Location = New System.Drawing.Point(0, 0)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(563, 3)
        Me.LabelControl4.TabIndex = 1001
        '
        'BtnAnnuler
        '
        Me.BtnAnnuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAnnuler.Location = New System.Drawing.Point(485, 11)
        Me.BtnAnnuler.Name = "BtnAnnuler"
        Me.BtnAnnuler.Size = New System.Drawing.Size(64, 25)
        Me.BtnAnnuler.TabIndex = 6
        Me.BtnAnnuler.Text = "Annuler"
        '
        'LblFinMessage
        '
        Me.LblFinMessage.Location = New System.Drawing.Point(162, 187)
        Me.LblFinMessage.Name = "LblFinMessage"
        Me.LblFinMessage.Size = New System.Drawing.Size(392, 48)
        Me.LblFinMessage.TabIndex = 45
        Me.LblFinMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(227, 82)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(257, 47)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 46
        Me.PictureBox3.TabStop = False
        '
        'LblMessage
        '
        Me.LblMessage.Location = New System.Drawing.Point(162, 138)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(392, 43)
        Me.LblMessage.TabIndex = 47
        Me.LblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTailleFichier
        '
        Me.LblTailleFichier.Location = New System.Drawing.Point(154, 244)
        Me.LblTailleFichier.Name = "LblTailleFichier"
        Me.LblTailleFichier.Size = New System.Drawing.Size(400, 43)
        Me.LblTailleFichier.TabIndex = 48
        Me.LblTailleFichier.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Appearance.BackColor = System.Drawing.Color.FromArgb(227, 239, 255)
        Me.Panel2.Appearance.BackColor2 = System.Drawing.Color.White
        Me.Panel2.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Panel2.Appearance.Options.UseBackColor = True
        Me.Panel2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.pbLogo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(128, 336)
        Me.Panel2.TabIndex = 71
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 302)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 34)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'pbLogo
        '
        Me.pbLogo.BackColor = System.Drawing.Color.Transparent
        Me.pbLogo.Image = CType(resources.GetObject("pbLogo.Image"), System.Drawing.Image)
        Me.pbLogo.Location = New System.Drawing.Point(16, 17)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(104, 112)
        Me.pbLogo.TabIndex = 4
        Me.pbLogo.TabStop = False
        '
        'TurboUpdateSilent
        '
        Me.TurboUpdateSilent.ContextMenu = Me.MenuTurboUpdateSilent
        Me.TurboUpdateSilent.Icon = CType(resources.GetObject("TurboUpdateSilent.Icon"), System.Drawing.Icon)
        '
        'MenuTurboUpdateSilent
        '
        Me.MenuTurboUpdateSilent.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AnnulerTelechargement, Me.EnSavoirPlus})
        '
        'AnnulerTelechargement
        '
        Me.AnnulerTelechargement.Index = 0
        Me.AnnulerTelechargement.Text = "Annuler le téléchargement"
        '
        'EnSavoirPlus
        '
        Me.EnSavoirPlus.Index = 1
        Me.EnSavoirPlus.Text = "A propos"
        '
        'BgwReception
        '
        Me.BgwReception.WorkerReportsProgress = True
        '
        'FrmMiseAJour
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(563, 379)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.LblTailleFichier)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.LblFinMessage)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.pbGroupe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2007 Blue"
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMiseAJour"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Turbo Update v2"
        CType(Me.pbGroupe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBar1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pbGroupe As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents Panel1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnAnnuler As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LblFinMessage As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents LblTailleFichier As System.Windows.Forms.Label
    Friend WithEvents Panel2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TurboUpdateSilent As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuTurboUpdateSilent As System.Windows.Forms.ContextMenu
    Friend WithEvents AnnulerTelechargement As System.Windows.Forms.MenuItem
    Friend WithEvents BgwReception As System.ComponentModel.BackgroundWorker
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EnSavoirPlus As System.Windows.Forms.MenuItem
End Class
