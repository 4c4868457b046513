<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pctTitle As System.Windows.Forms.PictureBox
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cmdDefault As System.Windows.Forms.Button
    Friend WithEvents pctXeno As System.Windows.Forms.PictureBox
    Friend WithEvents frmFrameSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblUpdateDays As System.Windows.Forms.Label
    Friend WithEvents txtUpdate As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkToolTip As System.Windows.Forms.CheckBox
    Friend WithEvents chkSplash As System.Windows.Forms.CheckBox
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mnuFileHelp As System.Windows.Forms.MenuItem
    Friend WithEvents cmdHelp As System.Windows.Forms.PictureBox
    Friend WithEvents chkShowHelp As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.pctTitle = New System.Windows.Forms.PictureBox
        Me.pnlOptions = New System.Windows.Forms.Panel
        Me.frmFrameSettings = New System.Windows.Forms.GroupBox
        Me.chkShowHelp = New System.Windows.Forms.CheckBox
        Me.lblUpdateDays = New System.Windows.Forms.Label
        Me.txtUpdate = New System.Windows.Forms.TextBox
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox
        Me.chkSplash = New System.Windows.Forms.CheckBox
        Me.chkToolTip = New System.Windows.Forms.CheckBox
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pctXeno = New System.Windows.Forms.PictureBox
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileHelp = New System.Windows.Forms.MenuItem
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOptions.SuspendLayout()
        Me.frmFrameSettings.SuspendLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctXeno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pctTitle
        '
        Me.pctTitle.Image = My.Resources.Resources.spiderBanner
        Me.pctTitle.Location = New System.Drawing.Point(0, 0)
        Me.pctTitle.Name = "pctTitle"
        Me.pctTitle.Size = New System.Drawing.Size(290, 40)
        Me.pctTitle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctTitle.TabIndex = 20
        Me.pctTitle.TabStop = False
        '
        'pnlOptions
        '
        Me.pnlOptions.BackColor = System.Drawing.Color.White
        Me.pnlOptions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOptions.Controls.Add(Me.frmFrameSettings)
        Me.pnlOptions.Controls.Add(Me.cmdDefault)
        Me.pnlOptions.Controls.Add(Me.cmdCancel)
        Me.pnlOptions.Controls.Add(Me.cmdOk)
        Me.pnlOptions.Controls.Add(Me.cmdHelp)
        Me.pnlOptions.Location = New System.Drawing.Point(4, 46)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(352, 141)
        Me.pnlOptions.TabIndex = 22
        '
        'frmFrameSettings
        '
        Me.frmFrameSettings.Controls.Add(Me.chkShowHelp)
        Me.frmFrameSettings.Controls.Add(Me.lblUpdateDays)
        Me.frmFrameSettings.Controls.Add(Me.txtUpdate)
        Me.frmFrameSettings.Controls.Add(Me.chkAutoUpdate)
        Me.frmFrameSettings.Controls.Add(Me.chkSplash)
        Me.frmFrameSettings.Controls.Add(Me.chkToolTip)
        Me.frmFrameSettings.Location = New System.Drawing.Point(8, 8)
        Me.frmFrameSettings.Name = "frmFrameSettings"
        Me.frmFrameSettings.Size = New System.Drawing.Size(328, 88)
        Me.frmFrameSettings.TabIndex = 13
        Me.frmFrameSettings.TabStop = False
        Me.frmFrameSettings.Text = "Application Settings:"
        '
        'chkShowHelp
        '
        Me.chkShowHelp.Location = New System.Drawing.Point(8, 64)
        Me.chkShowHelp.Name = "chkShowHelp"
        Me.chkShowHelp.Size = New System.Drawing.Size(152, 16)
        Me.chkShowHelp.TabIndex = 5
        Me.chkShowHelp.Text = "Show Dynamic Help Icon"
        '
        'lblUpdateDays
        '
        Me.lblUpdateDays.Location = New System.Drawing.Point(280, 16)
        Me.lblUpdateDays.Name = "lblUpdateDays"
        Me.lblUpdateDays.Size = New System.Drawing.Size(40, 16)
        Me.lblUpdateDays.TabIndex = 30
        Me.lblUpdateDays.Text = "day(s)"
        '
        'txtUpdate
        '
        Me.txtUpdate.Location = New System.Drawing.Point(248, 16)
        Me.txtUpdate.Name = "txtUpdate"
        Me.txtUpdate.Size = New System.Drawing.Size(24, 20)
        Me.txtUpdate.TabIndex = 2
        Me.txtUpdate.Text = "30"
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.Location = New System.Drawing.Point(8, 16)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(240, 16)
        Me.chkAutoUpdate.TabIndex = 0
        Me.chkAutoUpdate.Text = "Automatically check for new updates every"
        '
        'chkSplash
        '
        Me.chkSplash.Location = New System.Drawing.Point(8, 32)
        Me.chkSplash.Name = "chkSplash"
        Me.chkSplash.Size = New System.Drawing.Size(128, 16)
        Me.chkSplash.TabIndex = 3
        Me.chkSplash.Text = "Show splash screen"
        '
        'chkToolTip
        '
        Me.chkToolTip.Location = New System.Drawing.Point(8, 48)
        Me.chkToolTip.Name = "chkToolTip"
        Me.chkToolTip.Size = New System.Drawing.Size(144, 16)
        Me.chkToolTip.TabIndex = 4
        Me.chkToolTip.Text = "Show Tooltip"
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.Color.Silver
        Me.cmdDefault.Location = New System.Drawing.Point(8, 102)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.Size = New System.Drawing.Size(75, 23)
        Me.cmdDefault.TabIndex = 6
        Me.cmdDefault.Text = "Default"
        Me.ToolTip1.SetToolTip(Me.cmdDefault, "Restore defaults")
        Me.cmdDefault.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Silver
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(262, 102)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Cancel and close")
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.Color.Silver
        Me.cmdOk.Location = New System.Drawing.Point(181, 102)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 7
        Me.cmdOk.Text = "Ok"
        Me.ToolTip1.SetToolTip(Me.cmdOk, "Save and close")
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Transparent
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdHelp.ForeColor = System.Drawing.Color.Black
        Me.cmdHelp.Image = My.Resources.Resources.Yellow_Nav_Search
        Me.cmdHelp.Location = New System.Drawing.Point(89, 102)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(18, 15)
        Me.cmdHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.cmdHelp.TabIndex = 40
        Me.cmdHelp.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help with Settings")
        '
        'pctXeno
        '
        Me.pctXeno.Image = My.Resources.Resources.PriviTor
        Me.pctXeno.Location = New System.Drawing.Point(301, 0)
        Me.pctXeno.Name = "pctXeno"
        Me.pctXeno.Size = New System.Drawing.Size(64, 20)
        Me.pctXeno.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctXeno.TabIndex = 23
        Me.pctXeno.TabStop = False
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileHelp})
        Me.mnuFile.Text = "&File"
        Me.mnuFile.Visible = False
        '
        'mnuFileHelp
        '
        Me.mnuFileHelp.Index = 0
        Me.mnuFileHelp.Shortcut = System.Windows.Forms.Shortcut.CtrlF1
        Me.mnuFileHelp.Text = "&Help"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(368, 196)
        Me.Controls.Add(Me.pctXeno)
        Me.Controls.Add(Me.pnlOptions)
        Me.Controls.Add(Me.pctTitle)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.frmFrameSettings.ResumeLayout(False)
        Me.frmFrameSettings.PerformLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctXeno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
End Class
