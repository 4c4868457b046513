<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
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
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pctLapTop As System.Windows.Forms.PictureBox
    Friend WithEvents pctServer As System.Windows.Forms.PictureBox
    Friend WithEvents pctDot1 As System.Windows.Forms.PictureBox
    Friend WithEvents pctDot2 As System.Windows.Forms.PictureBox
    Friend WithEvents pctDot3 As System.Windows.Forms.PictureBox
    Friend WithEvents pctDot4 As System.Windows.Forms.PictureBox
    Friend WithEvents pctDot5 As System.Windows.Forms.PictureBox
    Friend WithEvents iglAnimate As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdate))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pctLapTop = New System.Windows.Forms.PictureBox
        Me.pctServer = New System.Windows.Forms.PictureBox
        Me.pctDot1 = New System.Windows.Forms.PictureBox
        Me.pctDot2 = New System.Windows.Forms.PictureBox
        Me.pctDot3 = New System.Windows.Forms.PictureBox
        Me.pctDot4 = New System.Windows.Forms.PictureBox
        Me.pctDot5 = New System.Windows.Forms.PictureBox
        Me.iglAnimate = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblHeader = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        CType(Me.pctLapTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDot1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDot2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDot3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDot4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDot5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Silver
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(107, 120)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'pctLapTop
        '
        Me.pctLapTop.BackColor = System.Drawing.Color.Transparent
        Me.pctLapTop.Image = CType(resources.GetObject("pctLapTop.Image"), System.Drawing.Image)
        Me.pctLapTop.Location = New System.Drawing.Point(4, 52)
        Me.pctLapTop.Name = "pctLapTop"
        Me.pctLapTop.Size = New System.Drawing.Size(92, 92)
        Me.pctLapTop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctLapTop.TabIndex = 1
        Me.pctLapTop.TabStop = False
        '
        'pctServer
        '
        Me.pctServer.BackColor = System.Drawing.Color.Transparent
        Me.pctServer.Image = CType(resources.GetObject("pctServer.Image"), System.Drawing.Image)
        Me.pctServer.Location = New System.Drawing.Point(195, 52)
        Me.pctServer.Name = "pctServer"
        Me.pctServer.Size = New System.Drawing.Size(66, 92)
        Me.pctServer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctServer.TabIndex = 2
        Me.pctServer.TabStop = False
        '
        'pctDot1
        '
        Me.pctDot1.Image = CType(resources.GetObject("pctDot1.Image"), System.Drawing.Image)
        Me.pctDot1.Location = New System.Drawing.Point(80, 63)
        Me.pctDot1.Name = "pctDot1"
        Me.pctDot1.Size = New System.Drawing.Size(16, 16)
        Me.pctDot1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctDot1.TabIndex = 3
        Me.pctDot1.TabStop = False
        '
        'pctDot2
        '
        Me.pctDot2.Image = CType(resources.GetObject("pctDot2.Image"), System.Drawing.Image)
        Me.pctDot2.Location = New System.Drawing.Point(107, 63)
        Me.pctDot2.Name = "pctDot2"
        Me.pctDot2.Size = New System.Drawing.Size(16, 16)
        Me.pctDot2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctDot2.TabIndex = 4
        Me.pctDot2.TabStop = False
        '
        'pctDot3
        '
        Me.pctDot3.Image = CType(resources.GetObject("pctDot3.Image"), System.Drawing.Image)
        Me.pctDot3.Location = New System.Drawing.Point(129, 63)
        Me.pctDot3.Name = "pctDot3"
        Me.pctDot3.Size = New System.Drawing.Size(16, 16)
        Me.pctDot3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctDot3.TabIndex = 5
        Me.pctDot3.TabStop = False
        '
        'pctDot4
        '
        Me.pctDot4.Image = CType(resources.GetObject("pctDot4.Image"), System.Drawing.Image)
        Me.pctDot4.Location = New System.Drawing.Point(151, 63)
        Me.pctDot4.Name = "pctDot4"
        Me.pctDot4.Size = New System.Drawing.Size(16, 16)
        Me.pctDot4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctDot4.TabIndex = 6
        Me.pctDot4.TabStop = False
        '
        'pctDot5
        '
        Me.pctDot5.Image = CType(resources.GetObject("pctDot5.Image"), System.Drawing.Image)
        Me.pctDot5.Location = New System.Drawing.Point(173, 63)
        Me.pctDot5.Name = "pctDot5"
        Me.pctDot5.Size = New System.Drawing.Size(16, 16)
        Me.pctDot5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctDot5.TabIndex = 7
        Me.pctDot5.TabStop = False
        '
        'iglAnimate
        '
        Me.iglAnimate.ImageStream = CType(resources.GetObject("iglAnimate.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iglAnimate.TransparentColor = System.Drawing.Color.Transparent
        Me.iglAnimate.Images.SetKeyName(0, "Dot_1.gif")
        Me.iglAnimate.Images.SetKeyName(1, "Dot_2.gif")
        Me.iglAnimate.Images.SetKeyName(2, "Dot_3.gif")
        Me.iglAnimate.Images.SetKeyName(3, "Dot_4.gif")
        Me.iglAnimate.Images.SetKeyName(4, "Dot_5.gif")
        '
        'Timer1
        '
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(4, 3)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(257, 26)
        Me.lblHeader.TabIndex = 8
        Me.lblHeader.Text = "Web Status"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(4, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(257, 23)
        Me.lblMessage.TabIndex = 9
        Me.lblMessage.Text = "Connecting..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(254, 133)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.pctDot5)
        Me.Controls.Add(Me.pctDot4)
        Me.Controls.Add(Me.pctDot3)
        Me.Controls.Add(Me.pctDot2)
        Me.Controls.Add(Me.pctDot1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.pctServer)
        Me.Controls.Add(Me.pctLapTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmUpdate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        CType(Me.pctLapTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDot1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDot2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDot3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDot4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDot5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
