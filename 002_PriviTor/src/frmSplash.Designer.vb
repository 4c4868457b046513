<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.pctSplash = New System.Windows.Forms.PictureBox()
        Me.tmrFadeIn = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFadeOut = New System.Windows.Forms.Timer(Me.components)
        Me.pctBramezo = New System.Windows.Forms.PictureBox()
        CType(Me.pctSplash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.Black
        Me.lblVersion.Location = New System.Drawing.Point(12, -1)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(96, 16)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "1.1.1"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pctSplash
        '
        Me.pctSplash.Image = CType(resources.GetObject("pctSplash.Image"), System.Drawing.Image)
        Me.pctSplash.Location = New System.Drawing.Point(0, 12)
        Me.pctSplash.Name = "pctSplash"
        Me.pctSplash.Size = New System.Drawing.Size(124, 124)
        Me.pctSplash.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctSplash.TabIndex = 3
        Me.pctSplash.TabStop = False
        '
        'tmrFadeIn
        '
        Me.tmrFadeIn.Interval = 15
        '
        'tmrFadeOut
        '
        Me.tmrFadeOut.Interval = 15
        '
        'pctBramezo
        '
        Me.pctBramezo.Image = CType(resources.GetObject("pctBramezo.Image"), System.Drawing.Image)
        Me.pctBramezo.Location = New System.Drawing.Point(31, 142)
        Me.pctBramezo.Name = "pctBramezo"
        Me.pctBramezo.Size = New System.Drawing.Size(64, 20)
        Me.pctBramezo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctBramezo.TabIndex = 4
        Me.pctBramezo.TabStop = False
        '
        'frmSplash
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(129, 165)
        Me.ControlBox = False
        Me.Controls.Add(Me.pctBramezo)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.pctSplash)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.pctSplash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents pctSplash As System.Windows.Forms.PictureBox
    Friend WithEvents tmrFadeIn As System.Windows.Forms.Timer
    Friend WithEvents tmrFadeOut As System.Windows.Forms.Timer
    Friend WithEvents pctBramezo As System.Windows.Forms.PictureBox
End Class
