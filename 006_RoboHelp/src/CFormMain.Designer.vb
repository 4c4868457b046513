Partial Public Class CFormMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents m_cClose As System.Windows.Forms.Button
    Friend WithEvents m_cContextID As System.Windows.Forms.TextBox
    Friend WithEvents m_cPrimaryURL As System.Windows.Forms.TextBox
    Friend WithEvents lblMisc As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents m_cShowHelp As System.Windows.Forms.Button
    Friend WithEvents m_cOptions As System.Windows.Forms.GroupBox
    Friend WithEvents m_cIndex As System.Windows.Forms.RadioButton
    Friend WithEvents m_cTOC As System.Windows.Forms.RadioButton
    Friend WithEvents m_cSearch As System.Windows.Forms.RadioButton
    Friend WithEvents m_cContext As System.Windows.Forms.RadioButton
    Friend WithEvents lblMapID As System.Windows.Forms.Label
    Friend WithEvents m_cBackupURL As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.m_cClose = New System.Windows.Forms.Button
        Me.m_cContextID = New System.Windows.Forms.TextBox
        Me.m_cPrimaryURL = New System.Windows.Forms.TextBox
        Me.lblMisc = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.m_cShowHelp = New System.Windows.Forms.Button
        Me.m_cOptions = New System.Windows.Forms.GroupBox
        Me.m_cIndex = New System.Windows.Forms.RadioButton
        Me.m_cTOC = New System.Windows.Forms.RadioButton
        Me.m_cSearch = New System.Windows.Forms.RadioButton
        Me.m_cContext = New System.Windows.Forms.RadioButton
        Me.lblMapID = New System.Windows.Forms.Label
        Me.m_cBackupURL = New System.Windows.Forms.TextBox
        Me.m_cOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_cClose
        '
        Me.m_cClose.Location = New System.Drawing.Point(398, 57)
        Me.m_cClose.Name = "m_cClose"
        Me.m_cClose.TabIndex = 27
        Me.m_cClose.Text = "Close"
        '
        'm_cContextID
        '
        Me.m_cContextID.Location = New System.Drawing.Point(342, 121)
        Me.m_cContextID.MaxLength = 4
        Me.m_cContextID.Name = "m_cContextID"
        Me.m_cContextID.Size = New System.Drawing.Size(48, 20)
        Me.m_cContextID.TabIndex = 23
        Me.m_cContextID.Text = "1"
        '
        'm_cPrimaryURL
        '
        Me.m_cPrimaryURL.Location = New System.Drawing.Point(6, 25)
        Me.m_cPrimaryURL.Name = "m_cPrimaryURL"
        Me.m_cPrimaryURL.Size = New System.Drawing.Size(384, 20)
        Me.m_cPrimaryURL.TabIndex = 20
        Me.m_cPrimaryURL.Text = ""
        '
        'lblMisc
        '
        Me.lblMisc.Location = New System.Drawing.Point(6, 57)
        Me.lblMisc.Name = "lblMisc"
        Me.lblMisc.Size = New System.Drawing.Size(168, 16)
        Me.lblMisc.TabIndex = 19
        Me.lblMisc.Text = "Secondary (local) Help Source:"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(6, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(168, 16)
        Me.label1.TabIndex = 24
        Me.label1.Text = "Primary (Remote) Help Source:"
        '
        'm_cShowHelp
        '
        Me.m_cShowHelp.Location = New System.Drawing.Point(398, 25)
        Me.m_cShowHelp.Name = "m_cShowHelp"
        Me.m_cShowHelp.TabIndex = 26
        Me.m_cShowHelp.Text = "Show Help"
        '
        'm_cOptions
        '
        Me.m_cOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.m_cIndex, Me.m_cTOC, Me.m_cSearch, Me.m_cContext})
        Me.m_cOptions.Location = New System.Drawing.Point(6, 113)
        Me.m_cOptions.Name = "m_cOptions"
        Me.m_cOptions.Size = New System.Drawing.Size(258, 55)
        Me.m_cOptions.TabIndex = 22
        Me.m_cOptions.TabStop = False
        Me.m_cOptions.Text = "Command Options:"
        '
        'm_cIndex
        '
        Me.m_cIndex.Location = New System.Drawing.Point(128, 24)
        Me.m_cIndex.Name = "m_cIndex"
        Me.m_cIndex.Size = New System.Drawing.Size(56, 24)
        Me.m_cIndex.TabIndex = 8
        Me.m_cIndex.Text = "Index"
        '
        'm_cTOC
        '
        Me.m_cTOC.Location = New System.Drawing.Point(80, 24)
        Me.m_cTOC.Name = "m_cTOC"
        Me.m_cTOC.Size = New System.Drawing.Size(48, 24)
        Me.m_cTOC.TabIndex = 7
        Me.m_cTOC.Text = "TOC"
        '
        'm_cSearch
        '
        Me.m_cSearch.Location = New System.Drawing.Point(184, 24)
        Me.m_cSearch.Name = "m_cSearch"
        Me.m_cSearch.Size = New System.Drawing.Size(64, 24)
        Me.m_cSearch.TabIndex = 6
        Me.m_cSearch.Text = "Search"
        '
        'm_cContext
        '
        Me.m_cContext.Checked = True
        Me.m_cContext.Location = New System.Drawing.Point(16, 24)
        Me.m_cContext.Name = "m_cContext"
        Me.m_cContext.Size = New System.Drawing.Size(64, 24)
        Me.m_cContext.TabIndex = 2
        Me.m_cContext.TabStop = True
        Me.m_cContext.Text = "Context"
        '
        'lblMapID
        '
        Me.lblMapID.Location = New System.Drawing.Point(342, 105)
        Me.lblMapID.Name = "lblMapID"
        Me.lblMapID.Size = New System.Drawing.Size(48, 16)
        Me.lblMapID.TabIndex = 25
        Me.lblMapID.Text = "Map ID:"
        '
        'm_cBackupURL
        '
        Me.m_cBackupURL.Location = New System.Drawing.Point(6, 73)
        Me.m_cBackupURL.Name = "m_cBackupURL"
        Me.m_cBackupURL.Size = New System.Drawing.Size(384, 20)
        Me.m_cBackupURL.TabIndex = 21
        Me.m_cBackupURL.Text = ""
        '
        'CFormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(478, 180)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.m_cClose, Me.m_cContextID, Me.m_cPrimaryURL, Me.lblMisc, Me.label1, Me.m_cShowHelp, Me.m_cOptions, Me.lblMapID, Me.m_cBackupURL})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "CFormMain"
        Me.Text = "RoboHelp CSH.NET Tester"
        Me.m_cOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
