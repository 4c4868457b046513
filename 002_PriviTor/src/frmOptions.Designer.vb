<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.chkAllowAutoRedirect = New System.Windows.Forms.CheckBox
        Me.gbxRedirect = New System.Windows.Forms.GroupBox
        Me.txtMaximumAutomaticRedirections = New System.Windows.Forms.TextBox
        Me.lblMaximumAutomaticRedirections = New System.Windows.Forms.Label
        Me.lblTimeout = New System.Windows.Forms.Label
        Me.txtTimeout = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnProxy = New System.Windows.Forms.Button
        Me.btnDefault = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.PictureBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.pnlOptions = New System.Windows.Forms.Panel
        Me.lblFileType = New System.Windows.Forms.Label
        Me.txtFileType = New System.Windows.Forms.TextBox
        Me.chkStripLinks = New System.Windows.Forms.CheckBox
        Me.pctTitle = New System.Windows.Forms.PictureBox
        Me.pctBramezo = New System.Windows.Forms.PictureBox
        Me.chkDisplayImages = New System.Windows.Forms.CheckBox
        Me.gbxRedirect.SuspendLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOptions.SuspendLayout()
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAllowAutoRedirect
        '
        Me.chkAllowAutoRedirect.AutoSize = True
        Me.chkAllowAutoRedirect.Location = New System.Drawing.Point(5, 0)
        Me.chkAllowAutoRedirect.Name = "chkAllowAutoRedirect"
        Me.chkAllowAutoRedirect.Size = New System.Drawing.Size(119, 17)
        Me.chkAllowAutoRedirect.TabIndex = 1
        Me.chkAllowAutoRedirect.Text = "Allow Auto Redirect"
        Me.ToolTip.SetToolTip(Me.chkAllowAutoRedirect, "Check to have the crawler accept auto redirect requests")
        Me.chkAllowAutoRedirect.UseVisualStyleBackColor = True
        '
        'gbxRedirect
        '
        Me.gbxRedirect.Controls.Add(Me.txtMaximumAutomaticRedirections)
        Me.gbxRedirect.Controls.Add(Me.lblMaximumAutomaticRedirections)
        Me.gbxRedirect.Controls.Add(Me.chkAllowAutoRedirect)
        Me.gbxRedirect.Location = New System.Drawing.Point(8, 85)
        Me.gbxRedirect.Name = "gbxRedirect"
        Me.gbxRedirect.Size = New System.Drawing.Size(366, 49)
        Me.gbxRedirect.TabIndex = 2
        Me.gbxRedirect.TabStop = False
        '
        'txtMaximumAutomaticRedirections
        '
        Me.txtMaximumAutomaticRedirections.Location = New System.Drawing.Point(178, 19)
        Me.txtMaximumAutomaticRedirections.Name = "txtMaximumAutomaticRedirections"
        Me.txtMaximumAutomaticRedirections.Size = New System.Drawing.Size(54, 20)
        Me.txtMaximumAutomaticRedirections.TabIndex = 3
        Me.txtMaximumAutomaticRedirections.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip.SetToolTip(Me.txtMaximumAutomaticRedirections, "Enter the number of automatic redirections that the crawler will accept before st" & _
                "opping")
        '
        'lblMaximumAutomaticRedirections
        '
        Me.lblMaximumAutomaticRedirections.AutoSize = True
        Me.lblMaximumAutomaticRedirections.Location = New System.Drawing.Point(6, 20)
        Me.lblMaximumAutomaticRedirections.Name = "lblMaximumAutomaticRedirections"
        Me.lblMaximumAutomaticRedirections.Size = New System.Drawing.Size(166, 13)
        Me.lblMaximumAutomaticRedirections.TabIndex = 1
        Me.lblMaximumAutomaticRedirections.Text = "Maximum Automatic Redirections:"
        Me.lblMaximumAutomaticRedirections.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTimeout
        '
        Me.lblTimeout.AutoSize = True
        Me.lblTimeout.Location = New System.Drawing.Point(10, 140)
        Me.lblTimeout.Name = "lblTimeout"
        Me.lblTimeout.Size = New System.Drawing.Size(48, 13)
        Me.lblTimeout.TabIndex = 2
        Me.lblTimeout.Text = "Timeout:"
        Me.lblTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTimeout
        '
        Me.txtTimeout.Location = New System.Drawing.Point(64, 140)
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(53, 20)
        Me.txtTimeout.TabIndex = 4
        Me.txtTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip.SetToolTip(Me.txtTimeout, "Enter the amount of time before the crawler timesout")
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Silver
        Me.btnSave.Location = New System.Drawing.Point(218, 169)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        Me.ToolTip.SetToolTip(Me.btnSave, "Save options and close")
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Silver
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(299, 169)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.ToolTip.SetToolTip(Me.btnCancel, "Do not save options and close")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnProxy
        '
        Me.btnProxy.BackColor = System.Drawing.Color.Silver
        Me.btnProxy.Location = New System.Drawing.Point(227, 140)
        Me.btnProxy.Name = "btnProxy"
        Me.btnProxy.Size = New System.Drawing.Size(147, 23)
        Me.btnProxy.TabIndex = 5
        Me.btnProxy.Text = "Default Proxy Settings"
        Me.ToolTip.SetToolTip(Me.btnProxy, "Edit the default proxy settings")
        Me.btnProxy.UseVisualStyleBackColor = False
        '
        'btnDefault
        '
        Me.btnDefault.BackColor = System.Drawing.Color.Silver
        Me.btnDefault.Location = New System.Drawing.Point(13, 169)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(75, 23)
        Me.btnDefault.TabIndex = 6
        Me.btnDefault.Text = "Default"
        Me.ToolTip.SetToolTip(Me.btnDefault, "Reset options to the default options")
        Me.btnDefault.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Transparent
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdHelp.ForeColor = System.Drawing.Color.Black
        Me.cmdHelp.Image = My.Resources.Resources.Yellow_Nav_Search
        Me.cmdHelp.Location = New System.Drawing.Point(99, 169)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(18, 15)
        Me.cmdHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.cmdHelp.TabIndex = 41
        Me.cmdHelp.TabStop = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.Color.Silver
        Me.cmdBrowse.Location = New System.Drawing.Point(299, 53)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowse.TabIndex = 44
        Me.cmdBrowse.Text = "Browse"
        Me.ToolTip.SetToolTip(Me.cmdBrowse, "Do not save options and close")
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'pnlOptions
        '
        Me.pnlOptions.BackColor = System.Drawing.Color.White
        Me.pnlOptions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOptions.Controls.Add(Me.chkDisplayImages)
        Me.pnlOptions.Controls.Add(Me.cmdBrowse)
        Me.pnlOptions.Controls.Add(Me.lblFileType)
        Me.pnlOptions.Controls.Add(Me.txtFileType)
        Me.pnlOptions.Controls.Add(Me.chkStripLinks)
        Me.pnlOptions.Controls.Add(Me.gbxRedirect)
        Me.pnlOptions.Controls.Add(Me.cmdHelp)
        Me.pnlOptions.Controls.Add(Me.lblTimeout)
        Me.pnlOptions.Controls.Add(Me.btnDefault)
        Me.pnlOptions.Controls.Add(Me.txtTimeout)
        Me.pnlOptions.Controls.Add(Me.btnProxy)
        Me.pnlOptions.Controls.Add(Me.btnSave)
        Me.pnlOptions.Controls.Add(Me.btnCancel)
        Me.pnlOptions.ForeColor = System.Drawing.Color.Black
        Me.pnlOptions.Location = New System.Drawing.Point(12, 73)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(376, 200)
        Me.pnlOptions.TabIndex = 42
        '
        'lblFileType
        '
        Me.lblFileType.Location = New System.Drawing.Point(10, 56)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(59, 23)
        Me.lblFileType.TabIndex = 43
        Me.lblFileType.Text = "File Types:"
        Me.lblFileType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFileType
        '
        Me.txtFileType.BackColor = System.Drawing.Color.White
        Me.txtFileType.ForeColor = System.Drawing.Color.Black
        Me.txtFileType.Location = New System.Drawing.Point(75, 56)
        Me.txtFileType.Name = "txtFileType"
        Me.txtFileType.Size = New System.Drawing.Size(218, 20)
        Me.txtFileType.TabIndex = 42
        '
        'chkStripLinks
        '
        Me.chkStripLinks.AutoSize = True
        Me.chkStripLinks.Location = New System.Drawing.Point(13, 36)
        Me.chkStripLinks.Name = "chkStripLinks"
        Me.chkStripLinks.Size = New System.Drawing.Size(195, 17)
        Me.chkStripLinks.TabIndex = 0
        Me.chkStripLinks.Text = "Automatically Attempt To Strip Links"
        Me.chkStripLinks.UseVisualStyleBackColor = True
        '
        'pctTitle
        '
        Me.pctTitle.Image = My.Resources.Resources.spiderBanner
        Me.pctTitle.Location = New System.Drawing.Point(12, 12)
        Me.pctTitle.Name = "pctTitle"
        Me.pctTitle.Size = New System.Drawing.Size(290, 40)
        Me.pctTitle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctTitle.TabIndex = 43
        Me.pctTitle.TabStop = False
        '
        'pctBramezo
        '
        Me.pctBramezo.Image = My.Resources.Resources.PriviTor
        Me.pctBramezo.Location = New System.Drawing.Point(324, 12)
        Me.pctBramezo.Name = "pctBramezo"
        Me.pctBramezo.Size = New System.Drawing.Size(64, 20)
        Me.pctBramezo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctBramezo.TabIndex = 44
        Me.pctBramezo.TabStop = False
        '
        'chkDisplayImages
        '
        Me.chkDisplayImages.AutoSize = True
        Me.chkDisplayImages.Location = New System.Drawing.Point(13, 13)
        Me.chkDisplayImages.Name = "chkDisplayImages"
        Me.chkDisplayImages.Size = New System.Drawing.Size(97, 17)
        Me.chkDisplayImages.TabIndex = 45
        Me.chkDisplayImages.Text = "Display Images"
        Me.chkDisplayImages.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(400, 285)
        Me.Controls.Add(Me.pctBramezo)
        Me.Controls.Add(Me.pctTitle)
        Me.Controls.Add(Me.pnlOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.gbxRedirect.ResumeLayout(False)
        Me.gbxRedirect.PerformLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkAllowAutoRedirect As System.Windows.Forms.CheckBox
    Friend WithEvents gbxRedirect As System.Windows.Forms.GroupBox
    Friend WithEvents lblMaximumAutomaticRedirections As System.Windows.Forms.Label
    Friend WithEvents txtMaximumAutomaticRedirections As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeout As System.Windows.Forms.Label
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnProxy As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents pctTitle As System.Windows.Forms.PictureBox
    Friend WithEvents pctBramezo As System.Windows.Forms.PictureBox
    Friend WithEvents chkStripLinks As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents txtFileType As System.Windows.Forms.TextBox
    Friend WithEvents chkDisplayImages As System.Windows.Forms.CheckBox
End Class
