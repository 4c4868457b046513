<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmURL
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
        Me.lblDisplayName = New System.Windows.Forms.Label
        Me.lblURL = New System.Windows.Forms.Label
        Me.txtDisplayName = New System.Windows.Forms.TextBox
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.lblDirections = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnProxy = New System.Windows.Forms.Button
        Me.btnCredentials = New System.Windows.Forms.Button
        Me.lblAuthenticationLevel = New System.Windows.Forms.Label
        Me.lblImpersonationLevel = New System.Windows.Forms.Label
        Me.cmbAuthenticationLevel = New BraleRia.CompletionCombo
        Me.cmbImpersonationLevel = New BraleRia.CompletionCombo
        Me.gbbSettings = New System.Windows.Forms.GroupBox
        Me.txtBrowserID = New System.Windows.Forms.TextBox
        Me.lblBrowser = New System.Windows.Forms.Label
        Me.btnOptionsExpand = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.PictureBox
        Me.gbbSettings.SuspendLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDisplayName
        '
        Me.lblDisplayName.Location = New System.Drawing.Point(6, 50)
        Me.lblDisplayName.Name = "lblDisplayName"
        Me.lblDisplayName.Size = New System.Drawing.Size(75, 13)
        Me.lblDisplayName.TabIndex = 2
        Me.lblDisplayName.Text = "Display Name:"
        Me.lblDisplayName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblURL
        '
        Me.lblURL.Location = New System.Drawing.Point(6, 77)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(51, 13)
        Me.lblURL.TabIndex = 3
        Me.lblURL.Text = "Full URL:"
        Me.lblURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDisplayName
        '
        Me.txtDisplayName.Location = New System.Drawing.Point(82, 43)
        Me.txtDisplayName.Name = "txtDisplayName"
        Me.txtDisplayName.Size = New System.Drawing.Size(276, 20)
        Me.txtDisplayName.TabIndex = 0
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(82, 69)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(276, 20)
        Me.txtURL.TabIndex = 1
        '
        'lblDirections
        '
        Me.lblDirections.Location = New System.Drawing.Point(6, 9)
        Me.lblDirections.Name = "lblDirections"
        Me.lblDirections.Size = New System.Drawing.Size(352, 31)
        Me.lblDirections.TabIndex = 6
        Me.lblDirections.Text = "Please enter the URL display name and full address below (including http, ftp, h" & _
            "ttps…etc.):"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(283, 247)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(202, 247)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnProxy
        '
        Me.btnProxy.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnProxy.Location = New System.Drawing.Point(9, 107)
        Me.btnProxy.Name = "btnProxy"
        Me.btnProxy.Size = New System.Drawing.Size(75, 23)
        Me.btnProxy.TabIndex = 6
        Me.btnProxy.Text = "Proxy"
        Me.btnProxy.UseVisualStyleBackColor = True
        '
        'btnCredentials
        '
        Me.btnCredentials.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCredentials.Location = New System.Drawing.Point(90, 107)
        Me.btnCredentials.Name = "btnCredentials"
        Me.btnCredentials.Size = New System.Drawing.Size(75, 23)
        Me.btnCredentials.TabIndex = 7
        Me.btnCredentials.Text = "Credentials"
        Me.btnCredentials.UseVisualStyleBackColor = True
        '
        'lblAuthenticationLevel
        '
        Me.lblAuthenticationLevel.Location = New System.Drawing.Point(6, 53)
        Me.lblAuthenticationLevel.Name = "lblAuthenticationLevel"
        Me.lblAuthenticationLevel.Size = New System.Drawing.Size(107, 13)
        Me.lblAuthenticationLevel.TabIndex = 11
        Me.lblAuthenticationLevel.Text = "Authentication Level:"
        Me.lblAuthenticationLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImpersonationLevel
        '
        Me.lblImpersonationLevel.Location = New System.Drawing.Point(6, 80)
        Me.lblImpersonationLevel.Name = "lblImpersonationLevel"
        Me.lblImpersonationLevel.Size = New System.Drawing.Size(105, 13)
        Me.lblImpersonationLevel.TabIndex = 12
        Me.lblImpersonationLevel.Text = "Impersonation Level:"
        Me.lblImpersonationLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbAuthenticationLevel
        '
        Me.cmbAuthenticationLevel.ForceMatch = True
        Me.cmbAuthenticationLevel.FormattingEnabled = True
        Me.cmbAuthenticationLevel.Location = New System.Drawing.Point(119, 53)
        Me.cmbAuthenticationLevel.Name = "cmbAuthenticationLevel"
        Me.cmbAuthenticationLevel.SelectedItemID = Nothing
        Me.cmbAuthenticationLevel.SelectedItemText = Nothing
        Me.cmbAuthenticationLevel.Size = New System.Drawing.Size(224, 21)
        Me.cmbAuthenticationLevel.Sorted = True
        Me.cmbAuthenticationLevel.TabIndex = 4
        '
        'cmbImpersonationLevel
        '
        Me.cmbImpersonationLevel.ForceMatch = True
        Me.cmbImpersonationLevel.FormattingEnabled = True
        Me.cmbImpersonationLevel.Location = New System.Drawing.Point(119, 80)
        Me.cmbImpersonationLevel.Name = "cmbImpersonationLevel"
        Me.cmbImpersonationLevel.SelectedItemID = Nothing
        Me.cmbImpersonationLevel.SelectedItemText = Nothing
        Me.cmbImpersonationLevel.Size = New System.Drawing.Size(224, 21)
        Me.cmbImpersonationLevel.Sorted = True
        Me.cmbImpersonationLevel.TabIndex = 5
        '
        'gbbSettings
        '
        Me.gbbSettings.Controls.Add(Me.txtBrowserID)
        Me.gbbSettings.Controls.Add(Me.lblBrowser)
        Me.gbbSettings.Controls.Add(Me.btnOptionsExpand)
        Me.gbbSettings.Controls.Add(Me.lblAuthenticationLevel)
        Me.gbbSettings.Controls.Add(Me.btnCredentials)
        Me.gbbSettings.Controls.Add(Me.cmbImpersonationLevel)
        Me.gbbSettings.Controls.Add(Me.btnProxy)
        Me.gbbSettings.Controls.Add(Me.cmbAuthenticationLevel)
        Me.gbbSettings.Controls.Add(Me.lblImpersonationLevel)
        Me.gbbSettings.Location = New System.Drawing.Point(9, 95)
        Me.gbbSettings.Name = "gbbSettings"
        Me.gbbSettings.Size = New System.Drawing.Size(349, 146)
        Me.gbbSettings.TabIndex = 15
        Me.gbbSettings.TabStop = False
        Me.gbbSettings.Text = "  Settings"
        '
        'txtBrowserID
        '
        Me.txtBrowserID.Location = New System.Drawing.Point(119, 20)
        Me.txtBrowserID.Name = "txtBrowserID"
        Me.txtBrowserID.Size = New System.Drawing.Size(224, 20)
        Me.txtBrowserID.TabIndex = 3
        '
        'lblBrowser
        '
        Me.lblBrowser.Location = New System.Drawing.Point(9, 26)
        Me.lblBrowser.Name = "lblBrowser"
        Me.lblBrowser.Size = New System.Drawing.Size(79, 14)
        Me.lblBrowser.TabIndex = 17
        Me.lblBrowser.Text = "User Agent:"
        '
        'btnOptionsExpand
        '
        Me.btnOptionsExpand.Image = My.Resources.Resources.Minus
        Me.btnOptionsExpand.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnOptionsExpand.Location = New System.Drawing.Point(0, 0)
        Me.btnOptionsExpand.Name = "btnOptionsExpand"
        Me.btnOptionsExpand.Size = New System.Drawing.Size(14, 14)
        Me.btnOptionsExpand.TabIndex = 2
        Me.btnOptionsExpand.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Transparent
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdHelp.ForeColor = System.Drawing.Color.Black
        Me.cmdHelp.Image = My.Resources.Resources.Yellow_Nav_Search
        Me.cmdHelp.Location = New System.Drawing.Point(12, 255)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(18, 15)
        Me.cmdHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.cmdHelp.TabIndex = 41
        Me.cmdHelp.TabStop = False
        '
        'frmURL
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(370, 282)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.gbbSettings)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblDirections)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.txtDisplayName)
        Me.Controls.Add(Me.lblURL)
        Me.Controls.Add(Me.lblDisplayName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmURL"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "URL"
        Me.gbbSettings.ResumeLayout(False)
        Me.gbbSettings.PerformLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDisplayName As System.Windows.Forms.Label
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents txtDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents lblDirections As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnProxy As System.Windows.Forms.Button
    Friend WithEvents btnCredentials As System.Windows.Forms.Button
    Friend WithEvents lblAuthenticationLevel As System.Windows.Forms.Label
    Friend WithEvents lblImpersonationLevel As System.Windows.Forms.Label
    Friend WithEvents cmbAuthenticationLevel As BraleRia.CompletionCombo
    Friend WithEvents cmbImpersonationLevel As BraleRia.CompletionCombo
    Friend WithEvents gbbSettings As System.Windows.Forms.GroupBox
    Friend WithEvents btnOptionsExpand As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.PictureBox
    Friend WithEvents lblBrowser As System.Windows.Forms.Label
    Friend WithEvents txtBrowserID As System.Windows.Forms.TextBox
End Class
