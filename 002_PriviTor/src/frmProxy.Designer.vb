<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProxy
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
        Me.optNoProxy = New System.Windows.Forms.RadioButton
        Me.optDefaultProxy = New System.Windows.Forms.RadioButton
        Me.gbbProxy = New System.Windows.Forms.GroupBox
        Me.gbbExceptions = New System.Windows.Forms.GroupBox
        Me.lblExcSemiSir = New System.Windows.Forms.Label
        Me.txtExceptions = New System.Windows.Forms.TextBox
        Me.lblExpDir = New System.Windows.Forms.Label
        Me.chkBypassProxy = New System.Windows.Forms.CheckBox
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.optUseProxy = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.PictureBox
        Me.gbbProxy.SuspendLayout()
        Me.gbbExceptions.SuspendLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optNoProxy
        '
        Me.optNoProxy.AutoSize = True
        Me.optNoProxy.Location = New System.Drawing.Point(12, 12)
        Me.optNoProxy.Name = "optNoProxy"
        Me.optNoProxy.Size = New System.Drawing.Size(142, 17)
        Me.optNoProxy.TabIndex = 0
        Me.optNoProxy.Text = "No proxy should be used"
        Me.optNoProxy.UseVisualStyleBackColor = True
        '
        'optDefaultProxy
        '
        Me.optDefaultProxy.AutoSize = True
        Me.optDefaultProxy.Checked = True
        Me.optDefaultProxy.Location = New System.Drawing.Point(12, 28)
        Me.optDefaultProxy.Name = "optDefaultProxy"
        Me.optDefaultProxy.Size = New System.Drawing.Size(262, 17)
        Me.optDefaultProxy.TabIndex = 1
        Me.optDefaultProxy.TabStop = True
        Me.optDefaultProxy.Text = "Inherit from Internet Explorer on the local computer"
        Me.optDefaultProxy.UseVisualStyleBackColor = True
        '
        'gbbProxy
        '
        Me.gbbProxy.Controls.Add(Me.gbbExceptions)
        Me.gbbProxy.Controls.Add(Me.chkBypassProxy)
        Me.gbbProxy.Controls.Add(Me.txtAddress)
        Me.gbbProxy.Controls.Add(Me.lblAddress)
        Me.gbbProxy.Location = New System.Drawing.Point(12, 58)
        Me.gbbProxy.Name = "gbbProxy"
        Me.gbbProxy.Size = New System.Drawing.Size(336, 180)
        Me.gbbProxy.TabIndex = 3
        Me.gbbProxy.TabStop = False
        '
        'gbbExceptions
        '
        Me.gbbExceptions.Controls.Add(Me.lblExcSemiSir)
        Me.gbbExceptions.Controls.Add(Me.txtExceptions)
        Me.gbbExceptions.Controls.Add(Me.lblExpDir)
        Me.gbbExceptions.Location = New System.Drawing.Point(9, 69)
        Me.gbbExceptions.Name = "gbbExceptions"
        Me.gbbExceptions.Size = New System.Drawing.Size(321, 100)
        Me.gbbExceptions.TabIndex = 7
        Me.gbbExceptions.TabStop = False
        Me.gbbExceptions.Text = "Exceptions"
        '
        'lblExcSemiSir
        '
        Me.lblExcSemiSir.AutoSize = True
        Me.lblExcSemiSir.Location = New System.Drawing.Point(6, 78)
        Me.lblExcSemiSir.Name = "lblExcSemiSir"
        Me.lblExcSemiSir.Size = New System.Drawing.Size(192, 13)
        Me.lblExcSemiSir.TabIndex = 2
        Me.lblExcSemiSir.Text = "Use semicolons ( ; ) to separate entries."
        '
        'txtExceptions
        '
        Me.txtExceptions.Location = New System.Drawing.Point(6, 32)
        Me.txtExceptions.Multiline = True
        Me.txtExceptions.Name = "txtExceptions"
        Me.txtExceptions.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtExceptions.Size = New System.Drawing.Size(304, 43)
        Me.txtExceptions.TabIndex = 5
        '
        'lblExpDir
        '
        Me.lblExpDir.AutoSize = True
        Me.lblExpDir.Location = New System.Drawing.Point(6, 16)
        Me.lblExpDir.Name = "lblExpDir"
        Me.lblExpDir.Size = New System.Drawing.Size(253, 13)
        Me.lblExpDir.TabIndex = 0
        Me.lblExpDir.Text = "Do not use proxy server for addresses begining with:"
        '
        'chkBypassProxy
        '
        Me.chkBypassProxy.AutoSize = True
        Me.chkBypassProxy.Location = New System.Drawing.Point(20, 46)
        Me.chkBypassProxy.Name = "chkBypassProxy"
        Me.chkBypassProxy.Size = New System.Drawing.Size(214, 17)
        Me.chkBypassProxy.TabIndex = 4
        Me.chkBypassProxy.Text = "Bypass proxy server for local addresses "
        Me.chkBypassProxy.UseVisualStyleBackColor = True
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(53, 20)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(209, 20)
        Me.txtAddress.TabIndex = 3
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(6, 23)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(48, 13)
        Me.lblAddress.TabIndex = 4
        Me.lblAddress.Text = "Address:"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optUseProxy
        '
        Me.optUseProxy.AutoSize = True
        Me.optUseProxy.Location = New System.Drawing.Point(12, 45)
        Me.optUseProxy.Name = "optUseProxy"
        Me.optUseProxy.Size = New System.Drawing.Size(137, 17)
        Me.optUseProxy.TabIndex = 2
        Me.optUseProxy.Text = "Use the following proxy:"
        Me.optUseProxy.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(273, 244)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(192, 244)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Transparent
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdHelp.ForeColor = System.Drawing.Color.Black
        Me.cmdHelp.Image = My.Resources.Resources.Yellow_Nav_Search
        Me.cmdHelp.Location = New System.Drawing.Point(12, 252)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(18, 15)
        Me.cmdHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.cmdHelp.TabIndex = 41
        Me.cmdHelp.TabStop = False
        '
        'frmProxy
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 275)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.optUseProxy)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.gbbProxy)
        Me.Controls.Add(Me.optDefaultProxy)
        Me.Controls.Add(Me.optNoProxy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProxy"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Proxy"
        Me.gbbProxy.ResumeLayout(False)
        Me.gbbProxy.PerformLayout()
        Me.gbbExceptions.ResumeLayout(False)
        Me.gbbExceptions.PerformLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optNoProxy As System.Windows.Forms.RadioButton
    Friend WithEvents optDefaultProxy As System.Windows.Forms.RadioButton
    Friend WithEvents gbbProxy As System.Windows.Forms.GroupBox
    Friend WithEvents optUseProxy As System.Windows.Forms.RadioButton
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents gbbExceptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkBypassProxy As System.Windows.Forms.CheckBox
    Friend WithEvents lblExcSemiSir As System.Windows.Forms.Label
    Friend WithEvents txtExceptions As System.Windows.Forms.TextBox
    Friend WithEvents lblExpDir As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.PictureBox
End Class
