<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblBuild = New System.Windows.Forms.Label
        Me.pnlAbout = New System.Windows.Forms.Panel
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblSelneTix = New System.Windows.Forms.LinkLabel
        Me.lblEULA = New System.Windows.Forms.LinkLabel
        Me.lblLegal = New System.Windows.Forms.Label
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdSystem = New System.Windows.Forms.Button
        Me.pctBramezo = New System.Windows.Forms.PictureBox
        Me.pctTitle = New System.Windows.Forms.PictureBox
        Me.frmU = New SelneTix.WebStatus(Me.components)
        Me.pnlAbout.SuspendLayout()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.Color.White
        Me.lblVersion.Location = New System.Drawing.Point(336, 8)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(71, 16)
        Me.lblVersion.TabIndex = 3
        Me.lblVersion.Text = "Version 1.1.1"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBuild
        '
        Me.lblBuild.BackColor = System.Drawing.Color.Transparent
        Me.lblBuild.ForeColor = System.Drawing.Color.White
        Me.lblBuild.Location = New System.Drawing.Point(336, 24)
        Me.lblBuild.Name = "lblBuild"
        Me.lblBuild.Size = New System.Drawing.Size(72, 16)
        Me.lblBuild.TabIndex = 17
        Me.lblBuild.Text = "build:"
        Me.lblBuild.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAbout
        '
        Me.pnlAbout.BackColor = System.Drawing.Color.White
        Me.pnlAbout.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlAbout.Controls.Add(Me.lblCopyright)
        Me.pnlAbout.Controls.Add(Me.lblSelneTix)
        Me.pnlAbout.Controls.Add(Me.lblEULA)
        Me.pnlAbout.Controls.Add(Me.lblLegal)
        Me.pnlAbout.Controls.Add(Me.cmdOk)
        Me.pnlAbout.Controls.Add(Me.cmdSystem)
        Me.pnlAbout.Controls.Add(Me.pctBramezo)
        Me.pnlAbout.Location = New System.Drawing.Point(12, 46)
        Me.pnlAbout.Name = "pnlAbout"
        Me.pnlAbout.Size = New System.Drawing.Size(408, 171)
        Me.pnlAbout.TabIndex = 19
        '
        'lblCopyright
        '
        Me.lblCopyright.ForeColor = System.Drawing.Color.Black
        Me.lblCopyright.Location = New System.Drawing.Point(8, 8)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(400, 16)
        Me.lblCopyright.TabIndex = 18
        Me.lblCopyright.Text = "Copyright:"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSelneTix
        '
        Me.lblSelneTix.AutoSize = True
        Me.lblSelneTix.BackColor = System.Drawing.Color.Transparent
        Me.lblSelneTix.Location = New System.Drawing.Point(152, 24)
        Me.lblSelneTix.Name = "lblSelneTix"
        Me.lblSelneTix.Size = New System.Drawing.Size(121, 13)
        Me.lblSelneTix.TabIndex = 24
        Me.lblSelneTix.TabStop = True
        Me.lblSelneTix.Text = "www.vendor.example"
        Me.lblSelneTix.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEULA
        '
        Me.lblEULA.BackColor = System.Drawing.Color.Transparent
        Me.lblEULA.Location = New System.Drawing.Point(3, 37)
        Me.lblEULA.Name = "lblEULA"
        Me.lblEULA.Size = New System.Drawing.Size(400, 16)
        Me.lblEULA.TabIndex = 23
        Me.lblEULA.TabStop = True
        Me.lblEULA.Text = "View the End-User License Agreement"
        Me.lblEULA.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLegal
        '
        Me.lblLegal.BackColor = System.Drawing.Color.Transparent
        Me.lblLegal.ForeColor = System.Drawing.Color.Black
        Me.lblLegal.Location = New System.Drawing.Point(8, 53)
        Me.lblLegal.Name = "lblLegal"
        Me.lblLegal.Size = New System.Drawing.Size(392, 56)
        Me.lblLegal.TabIndex = 22
        Me.lblLegal.Text = resources.GetString("lblLegal.Text")
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.Color.Silver
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOk.Location = New System.Drawing.Point(6, 138)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(88, 24)
        Me.cmdOk.TabIndex = 17
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'cmdSystem
        '
        Me.cmdSystem.BackColor = System.Drawing.Color.Silver
        Me.cmdSystem.Location = New System.Drawing.Point(97, 138)
        Me.cmdSystem.Name = "cmdSystem"
        Me.cmdSystem.Size = New System.Drawing.Size(88, 24)
        Me.cmdSystem.TabIndex = 21
        Me.cmdSystem.Text = "&Tech Support"
        Me.cmdSystem.UseVisualStyleBackColor = False
        '
        'pctBramezo
        '
        Me.pctBramezo.BackColor = System.Drawing.Color.Transparent
        Me.pctBramezo.ErrorImage = Nothing
        Me.pctBramezo.Image = CType(resources.GetObject("pctBramezo.Image"), System.Drawing.Image)
        Me.pctBramezo.Location = New System.Drawing.Point(241, 112)
        Me.pctBramezo.Name = "pctBramezo"
        Me.pctBramezo.Size = New System.Drawing.Size(159, 50)
        Me.pctBramezo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctBramezo.TabIndex = 19
        Me.pctBramezo.TabStop = False
        '
        'pctTitle
        '
        Me.pctTitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pctTitle.Image = My.Resources.Resources.spiderBanner
        Me.pctTitle.Location = New System.Drawing.Point(12, 8)
        Me.pctTitle.Name = "pctTitle"
        Me.pctTitle.Size = New System.Drawing.Size(292, 45)
        Me.pctTitle.TabIndex = 20
        Me.pctTitle.TabStop = False
        '
        'frmU
        '
        Me.frmU.Header = ""
        Me.frmU.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.frmU.HeaderTextColor = System.Drawing.Color.Black
        Me.frmU.Message = ""
        Me.frmU.MessageFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.frmU.MessageTextColor = System.Drawing.Color.Black
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(426, 225)
        Me.Controls.Add(Me.pctTitle)
        Me.Controls.Add(Me.pnlAbout)
        Me.Controls.Add(Me.lblBuild)
        Me.Controls.Add(Me.lblVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About PriviTor"
        Me.pnlAbout.ResumeLayout(False)
        Me.pnlAbout.PerformLayout()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblBuild As System.Windows.Forms.Label
    Friend WithEvents pnlAbout As System.Windows.Forms.Panel
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblSelneTix As System.Windows.Forms.LinkLabel
    Friend WithEvents lblEULA As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLegal As System.Windows.Forms.Label
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdSystem As System.Windows.Forms.Button
    Friend WithEvents pctBramezo As System.Windows.Forms.PictureBox
    Friend WithEvents pctTitle As System.Windows.Forms.PictureBox
    Friend WithEvents frmU As SelneTix.WebStatus
End Class
