<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Me.lblFind = New System.Windows.Forms.Label
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.gbbFind = New System.Windows.Forms.GroupBox
        Me.chkSearchUp = New System.Windows.Forms.CheckBox
        Me.btnOptionsExpand = New System.Windows.Forms.Button
        Me.chkMatchWholeWword = New System.Windows.Forms.CheckBox
        Me.chkMatchCase = New System.Windows.Forms.CheckBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.PictureBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbbFind.SuspendLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Location = New System.Drawing.Point(12, 9)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(56, 13)
        Me.lblFind.TabIndex = 0
        Me.lblFind.Text = "Find what:"
        Me.lblFind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(74, 9)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(206, 20)
        Me.txtFind.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtFind, "Enter the text to search")
        '
        'gbbFind
        '
        Me.gbbFind.Controls.Add(Me.chkSearchUp)
        Me.gbbFind.Controls.Add(Me.btnOptionsExpand)
        Me.gbbFind.Controls.Add(Me.chkMatchWholeWword)
        Me.gbbFind.Controls.Add(Me.chkMatchCase)
        Me.gbbFind.Location = New System.Drawing.Point(12, 35)
        Me.gbbFind.Name = "gbbFind"
        Me.gbbFind.Size = New System.Drawing.Size(267, 85)
        Me.gbbFind.TabIndex = 2
        Me.gbbFind.TabStop = False
        Me.gbbFind.Text = "  Find options"
        '
        'chkSearchUp
        '
        Me.chkSearchUp.AutoSize = True
        Me.chkSearchUp.Location = New System.Drawing.Point(15, 62)
        Me.chkSearchUp.Name = "chkSearchUp"
        Me.chkSearchUp.Size = New System.Drawing.Size(77, 17)
        Me.chkSearchUp.TabIndex = 4
        Me.chkSearchUp.Text = "Search Up"
        Me.ToolTip.SetToolTip(Me.chkSearchUp, "Look for text preceding the current location")
        Me.chkSearchUp.UseVisualStyleBackColor = True
        '
        'btnOptionsExpand
        '
        Me.btnOptionsExpand.Image = Global.PriviTor.My.Resources.Resources.Minus
        Me.btnOptionsExpand.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnOptionsExpand.Location = New System.Drawing.Point(0, 0)
        Me.btnOptionsExpand.Name = "btnOptionsExpand"
        Me.btnOptionsExpand.Size = New System.Drawing.Size(14, 14)
        Me.btnOptionsExpand.TabIndex = 1
        Me.btnOptionsExpand.UseVisualStyleBackColor = True
        '
        'chkMatchWholeWword
        '
        Me.chkMatchWholeWword.AutoSize = True
        Me.chkMatchWholeWword.Location = New System.Drawing.Point(15, 42)
        Me.chkMatchWholeWword.Name = "chkMatchWholeWword"
        Me.chkMatchWholeWword.Size = New System.Drawing.Size(113, 17)
        Me.chkMatchWholeWword.TabIndex = 3
        Me.chkMatchWholeWword.Text = "Match whole word"
        Me.ToolTip.SetToolTip(Me.chkMatchWholeWword, "Only find text that matches the whole word")
        Me.chkMatchWholeWword.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(15, 19)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(82, 17)
        Me.chkMatchCase.TabIndex = 2
        Me.chkMatchCase.Text = "Match case"
        Me.ToolTip.SetToolTip(Me.chkMatchCase, "Only find text that matches in case")
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'btnFind
        '
        Me.btnFind.Enabled = False
        Me.btnFind.Location = New System.Drawing.Point(205, 126)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(75, 28)
        Me.btnFind.TabIndex = 5
        Me.btnFind.Text = "Find Next"
        Me.ToolTip.SetToolTip(Me.btnFind, "Search the text")
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Transparent
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdHelp.ForeColor = System.Drawing.Color.Black
        Me.cmdHelp.Image = Global.PriviTor.My.Resources.Resources.Yellow_Nav_Search
        Me.cmdHelp.Location = New System.Drawing.Point(8, 139)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(18, 15)
        Me.cmdHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.cmdHelp.TabIndex = 41
        Me.cmdHelp.TabStop = False
        '
        'frmFind
        '
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 161)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.gbbFind)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.lblFind)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find"
        Me.gbbFind.ResumeLayout(False)
        Me.gbbFind.PerformLayout()
        CType(Me.cmdHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents gbbFind As System.Windows.Forms.GroupBox
    Friend WithEvents chkMatchWholeWword As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnOptionsExpand As System.Windows.Forms.Button
    Friend WithEvents chkSearchUp As System.Windows.Forms.CheckBox
    Friend WithEvents cmdHelp As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
