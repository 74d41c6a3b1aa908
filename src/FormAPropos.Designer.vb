Option Strict Off
Option Explicit On
Partial Public Class FormAPropos

    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblGammeEnt As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Panel1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnAnnuler As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblUtil As System.Windows.Forms.Label
    Friend WithEvents lblUtil2 As System.Windows.Forms.Label
    Friend WithEvents lblCopy As System.Windows.Forms.Label
    Friend WithEvents lblUtilisateur As System.Windows.Forms.Label
    Friend WithEvents Lblnum_serie As System.Windows.Forms.Label
    Friend WithEvents lbURLGroupe As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pbGroupe As System.Windows.Forms.PictureBox
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAPropos))
        Me.lblGammeEnt = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl()
        Me.lblUtilisateur = New System.Windows.Forms.Label()
        Me.Lblnum_serie = New System.Windows.Forms.Label()
        Me.lblUtil2 = New System.Windows.Forms.Label()
        Me.lblUtil = New System.Windows.Forms.Label()
        Me.Panel1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.BtnAnnuler = New DevExpress.XtraEditors.SimpleButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCopy = New System.Windows.Forms.Label()
        Me.lbURLGroupe = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New DevExpress.XtraEditors.PanelControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        Me.pbGroupe = New System.Windows.Forms.PictureBox()
        Me.lblCopyright = New System.Windows.Forms.Label()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGroupe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblGammeEnt
        '
        Me.lblGammeEnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGammeEnt.Location = New System.Drawing.Point(152, 78)
        Me.lblGammeEnt.Name = "lblGammeEnt"
        Me.lblGammeEnt.Size = New System.Drawing.Size(328, 17)
        Me.lblGammeEnt.TabIndex = 0
        Me.lblGammeEnt.Text = "TURBO Update v2"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(208, 146)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(160, 18)
        Me.lblVersion.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.GroupBox1.Appearance.Options.UseBorderColor = True
        Me.GroupBox1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.GroupBox1.Controls.Add(Me.lblUtilisateur)
        Me.GroupBox1.Controls.Add(Me.Lblnum_serie)
        Me.GroupBox1.Controls.Add(Me.lblUtil2)
        Me.GroupBox1.Controls.Add(Me.lblUtil)
        Me.GroupBox1.Location = New System.Drawing.Point(152, 181)
        Me.GroupBox1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.GroupBox1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 103)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.Text = "Licence d'utilisation accordée à"
        '
        'lblUtilisateur
        '
        Me.lblUtilisateur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtilisateur.Location = New System.Drawing.Point(8, 69)
        Me.lblUtilisateur.Name = "lblUtilisateur"
        Me.lblUtilisateur.Size = New System.Drawing.Size(104, 17)
        Me.lblUtilisateur.TabIndex = 10
        Me.lblUtilisateur.Text = "Numéro de série :"
        '
        'Lblnum_serie
        '
        Me.Lblnum_serie.Location = New System.Drawing.Point(120, 69)
        Me.Lblnum_serie.Name = "Lblnum_serie"
        Me.Lblnum_serie.Size = New System.Drawing.Size(200, 17)
        Me.Lblnum_serie.TabIndex = 9
        '
        'lblUtil2
        '
        Me.lblUtil2.Location = New System.Drawing.Point(120, 34)
        Me.lblUtil2.Name = "lblUtil2"
        Me.lblUtil2.Size = New System.Drawing.Size(200, 18)
        Me.lblUtil2.TabIndex = 4
        '
        'lblUtil
        '
        Me.lblUtil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtil.Location = New System.Drawing.Point(8, 34)
        Me.lblUtil.Name = "lblUtil"
        Me.lblUtil.Size = New System.Drawing.Size(104, 18)
        Me.lblUtil.TabIndex = 6
        Me.lblUtil.Text = "Utilisateur :"
        '
        'Panel1
        '
        Me.Panel1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Appearance.Options.UseBackColor = True
        Me.Panel1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel1.Controls.Add(Me.LabelControl4)
        Me.Panel1.Controls.Add(Me.BtnAnnuler)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 399)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(494, 34)
        Me.Panel1.TabIndex = 45
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl4.Appearance.Options.UseBackColor = True
        Me.LabelControl4.Appearance.Options.UseFont = True
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl4.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl4.LineVisible = True
        Me.LabelControl4.Location = New System.Drawing.Point(0, 0)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(494, 3)
        Me.LabelControl4.TabIndex = 1001
        '
        'BtnAnnuler
        '
        Me.BtnAnnuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAnnuler.Location = New System.Drawing.Point(217, 6)
        Me.BtnAnnuler.Name = "BtnAnnuler"
        Me.BtnAnnuler.Size = New System.Drawing.Size(64, 26)
        Me.BtnAnnuler.TabIndex = 6
        Me.BtnAnnuler.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(152, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 18)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Version :"
        '
        'lblCopy
        '
        Me.lblCopy.Location = New System.Drawing.Point(152, 103)
        Me.lblCopy.Name = "lblCopy"
        Me.lblCopy.Size = New System.Drawing.Size(288, 25)
        Me.lblCopy.TabIndex = 48
        Me.lblCopy.Text = "Copyright © 1995-2009 Contoso SA. Tous droits réservés."
        '
        'lbURLGroupe
        '
        Me.lbURLGroupe.Location = New System.Drawing.Point(152, 379)
        Me.lbURLGroupe.Name = "lbURLGroupe"
        Me.lbURLGroupe.Size = New System.Drawing.Size(328, 17)
        Me.lbURLGroupe.TabIndex = 49
        Me.lbURLGroupe.TabStop = True
        Me.lbURLGroupe.Text = "http://www.garbero.example"
        Me.lbURLGroupe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Appearance.BackColor2 = System.Drawing.Color.White
        Me.Panel2.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Panel2.Appearance.Options.UseBackColor = True
        Me.Panel2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.pbLogo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(128, 399)
        Me.Panel2.TabIndex = 70
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 364)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 35)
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
        'pbGroupe
        '
        Me.pbGroupe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbGroupe.Image = CType(resources.GetObject("pbGroupe.Image"), System.Drawing.Image)
        Me.pbGroupe.Location = New System.Drawing.Point(248, 0)
        Me.pbGroupe.Name = "pbGroupe"
        Me.pbGroupe.Size = New System.Drawing.Size(248, 52)
        Me.pbGroupe.TabIndex = 71
        Me.pbGroupe.TabStop = False
        '
        'lblCopyright
        '
        Me.lblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(152, 287)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(328, 92)
        Me.lblCopyright.TabIndex = 72
        Me.lblCopyright.Text = resources.GetString("lblCopyright.Text")
        '
        'FormAPropos
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(494, 433)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.pbGroupe)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lbURLGroupe)
        Me.Controls.Add(Me.lblCopy)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblGammeEnt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAPropos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "A propos de ..."
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGroupe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
