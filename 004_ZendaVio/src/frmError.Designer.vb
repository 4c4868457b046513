Option Strict Off
Option Explicit On

Partial Class frmError
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents optError As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Friend WithEvents lblErrorTitle As System.Windows.Forms.Label
    Friend WithEvents lblErrorMessage As System.Windows.Forms.Label
    Friend WithEvents lblErrorSorry As System.Windows.Forms.Label
    Friend WithEvents lblErrorDirections As System.Windows.Forms.Label
    Public WithEvents txtErrorLog As System.Windows.Forms.TextBox
    Friend WithEvents _optError_0 As System.Windows.Forms.RadioButton
    Friend WithEvents _optError_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _optError_2 As System.Windows.Forms.RadioButton
    Friend WithEvents lblErrorCritical As System.Windows.Forms.Label
    Friend WithEvents cmdSubmit As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdDetails As System.Windows.Forms.Button
    Friend WithEvents frmUpdate As SelneTix.WebStatus
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmError))
        Me.lblErrorTitle = New System.Windows.Forms.Label
        Me.lblErrorMessage = New System.Windows.Forms.Label
        Me.lblErrorSorry = New System.Windows.Forms.Label
        Me.lblErrorDirections = New System.Windows.Forms.Label
        Me.cmdSubmit = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtErrorLog = New System.Windows.Forms.TextBox
        Me._optError_0 = New System.Windows.Forms.RadioButton
        Me._optError_1 = New System.Windows.Forms.RadioButton
        Me._optError_2 = New System.Windows.Forms.RadioButton
        Me.frmUpdate = New SelneTix.WebStatus
        Me.lblErrorCritical = New System.Windows.Forms.Label
        Me.optError = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.cmdDetails = New System.Windows.Forms.Button
        CType(Me.optError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblErrorTitle
        '
        Me.lblErrorTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblErrorTitle.Name = "lblErrorTitle"
        Me.lblErrorTitle.Size = New System.Drawing.Size(280, 16)
        Me.lblErrorTitle.TabIndex = 0
        Me.lblErrorTitle.Text = "The application experienced an unhandled error!"
        Me.lblErrorTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblErrorMessage
        '
        Me.lblErrorMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorMessage.Location = New System.Drawing.Point(8, 24)
        Me.lblErrorMessage.Name = "lblErrorMessage"
        Me.lblErrorMessage.Size = New System.Drawing.Size(280, 16)
        Me.lblErrorMessage.TabIndex = 1
        Me.lblErrorMessage.Text = "Error Message"
        Me.lblErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblErrorSorry
        '
        Me.lblErrorSorry.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorSorry.Location = New System.Drawing.Point(8, 40)
        Me.lblErrorSorry.Name = "lblErrorSorry"
        Me.lblErrorSorry.Size = New System.Drawing.Size(280, 80)
        Me.lblErrorSorry.TabIndex = 2
        Me.lblErrorSorry.Text = "We apologize for any inconveniences this may have caused. You can assist Bramezo Sys" & _
            "tems in resolving errors in the future by sending error information to our serve" & _
            "rs. This data contains information such as the error message, where in the code " & _
            "it occurred, and non-personally identifiable information about your system."
        Me.lblErrorSorry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblErrorDirections
        '
        Me.lblErrorDirections.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorDirections.Location = New System.Drawing.Point(8, 144)
        Me.lblErrorDirections.Name = "lblErrorDirections"
        Me.lblErrorDirections.Size = New System.Drawing.Size(280, 56)
        Me.lblErrorDirections.TabIndex = 3
        Me.lblErrorDirections.Text = "It may also help Bramezo Systems if you explain exactly what you were trying to do w" & _
            "hen the error occurred (optional). Please type in the logical steps that were p" & _
            "erformed before the error message."
        Me.lblErrorDirections.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmdSubmit
        '
        Me.cmdSubmit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSubmit.Location = New System.Drawing.Point(8, 120)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(88, 24)
        Me.cmdSubmit.TabIndex = 4
        Me.cmdSubmit.Text = "Submit Error"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(200, 120)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(88, 24)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        '
        'txtErrorLog
        '
        Me.txtErrorLog.AccessibleName = "Error Description"
        Me.txtErrorLog.Location = New System.Drawing.Point(8, 200)
        Me.txtErrorLog.Multiline = True
        Me.txtErrorLog.Name = "txtErrorLog"
        Me.txtErrorLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorLog.Size = New System.Drawing.Size(280, 64)
        Me.txtErrorLog.TabIndex = 6
        Me.txtErrorLog.Text = ""
        '
        '_optError_0
        '
        Me._optError_0.BackColor = System.Drawing.Color.Transparent
        Me.optError.SetIndex(Me._optError_0, CType(0, Short))
        Me._optError_0.Location = New System.Drawing.Point(144, 272)
        Me._optError_0.Name = "_optError_0"
        Me._optError_0.Size = New System.Drawing.Size(48, 16)
        Me._optError_0.TabIndex = 7
        Me._optError_0.Text = "High"
        '
        '_optError_1
        '
        Me._optError_1.BackColor = System.Drawing.Color.Transparent
        Me._optError_1.Checked = True
        Me.optError.SetIndex(Me._optError_1, CType(1, Short))
        Me._optError_1.Location = New System.Drawing.Point(192, 272)
        Me._optError_1.Name = "_optError_1"
        Me._optError_1.Size = New System.Drawing.Size(48, 16)
        Me._optError_1.TabIndex = 8
        Me._optError_1.TabStop = True
        Me._optError_1.Text = "Medium"
        '
        '_optError_2
        '
        Me._optError_2.BackColor = System.Drawing.Color.Transparent
        Me.optError.SetIndex(Me._optError_2, CType(2, Short))
        Me._optError_2.Location = New System.Drawing.Point(240, 272)
        Me._optError_2.Name = "_optError_2"
        Me._optError_2.Size = New System.Drawing.Size(48, 16)
        Me._optError_2.TabIndex = 9
        Me._optError_2.Text = "Low"
        '
        'lblErrorCritical
        '
        Me.lblErrorCritical.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorCritical.Location = New System.Drawing.Point(8, 272)
        Me.lblErrorCritical.Name = "lblErrorCritical"
        Me.lblErrorCritical.Size = New System.Drawing.Size(120, 24)
        Me.lblErrorCritical.TabIndex = 10
        Me.lblErrorCritical.Text = "Criticality of error:"
        '
        'cmdDetails
        '
        Me.cmdDetails.Enabled = False
        Me.cmdDetails.Location = New System.Drawing.Point(104, 120)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.Size = New System.Drawing.Size(88, 24)
        Me.cmdDetails.TabIndex = 11
        Me.cmdDetails.Text = "Details..."
        '
        'frmError
        '
        Me.AcceptButton = Me.cmdSubmit
        Me.AccessibleDescription = "Send error information to Bramezo Systems"
        Me.AccessibleName = "Error Form"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(292, 301)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.lblErrorCritical)
        Me.Controls.Add(Me._optError_2)
        Me.Controls.Add(Me._optError_1)
        Me.Controls.Add(Me._optError_0)
        Me.Controls.Add(Me.txtErrorLog)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSubmit)
        Me.Controls.Add(Me.lblErrorDirections)
        Me.Controls.Add(Me.lblErrorSorry)
        Me.Controls.Add(Me.lblErrorMessage)
        Me.Controls.Add(Me.lblErrorTitle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmError"
        Me.Text = "Error!"
        CType(Me.optError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
