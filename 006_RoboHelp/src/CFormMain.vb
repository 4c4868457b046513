' Keeps a primary URL, backup URL and context ID in the current user's registry between runs, and
' shows help through CRoboHelpAPI on request. Load fills the text boxes from the registry, and
' Closing writes whatever they hold back to the same key. The Show Help button passes the checked
' display option, the typed ID and both URLs to the API.
Imports RoboHelp.RoboHelpAPI

Partial Public Class CFormMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub CFormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim regRead As Microsoft.Win32.RegistryKey
        ' OpenSubKey returns Nothing when the key does not exist yet, as on the first run, so the
        ' reads are skipped and the boxes stay as designed.
        regRead = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\syneRa\\Samples\\" & System.Windows.Forms.Application.ProductName)
        If Not IsNothing(regRead) Then
            m_cPrimaryURL.Text = regRead.GetValue("PrimaryURL").ToString
            m_cBackupURL.Text = regRead.GetValue("BackupURL").ToString
            m_cContextID.Text = regRead.GetValue("ContextID").ToString
            regRead.Close()
        End If

        ' Supplies a default primary URL when the registry gave none or held an empty one.
        If m_cPrimaryURL.Text = "" Then
            m_cPrimaryURL.Text = "http://www.help-server.example/roboapi.asp?project=ActionEdit"
        End If

    End Sub

    Private Sub CFormMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim regWrite As Microsoft.Win32.RegistryKey
        ' CreateSubKey opens the key or creates it, so Load finds values on the next run.
        regWrite = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\\syneRa\\Samples\\" & System.Windows.Forms.Application.ProductName)

        If Not IsNothing(regWrite) Then
            regWrite.SetValue("PrimaryURL", m_cPrimaryURL.Text)
            regWrite.SetValue("BackupURL", m_cBackupURL.Text)
            regWrite.SetValue("ContextID", m_cContextID.Text)
            regWrite.Close()
        End If
    End Sub

    Private Sub m_cClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the command for the first checked option, in the order context, index, TOC, search;
    ''' with none checked it falls back to context.
    ''' </summary>
    Private Function GetCommand() As Integer
        If m_cContext.Checked Then
            Return CRoboHelpAPI.CSH_DISPLAY_CONTEXT
        ElseIf m_cIndex.Checked Then
            Return CRoboHelpAPI.CSH_DISPLAY_INDEX
        ElseIf m_cTOC.Checked Then
            Return CRoboHelpAPI.CSH_DISPLAY_TOC
        ElseIf m_cSearch.Checked Then
            Return CRoboHelpAPI.CSH_DISPLAY_SEARCH
        End If

        Return CRoboHelpAPI.CSH_DISPLAY_CONTEXT
    End Function

    Private Sub m_cShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_cShowHelp.Click
        Dim nCommand As Integer
        nCommand = GetCommand()

        Dim helpApi As New CRoboHelpAPI
        Dim nID As Integer = 0

        Try
            ' This is an implicit string-to-Integer conversion: "42" gives 42, while empty or
            ' non-numeric text such as "abc" throws, and the catch turns it into 0.
            nID = Me.m_cContextID.Text
        Catch
            nID = 0
        End Try

        helpApi.RH_AssociateOfflineHelp(m_cPrimaryURL.Text, m_cBackupURL.Text)

        ' The first argument is passed as 0; a False result only shows a message and changes
        ' nothing else.
        If Not helpApi.RH_ShowHelp(0, m_cPrimaryURL.Text, nCommand, nID) Then
            MessageBox.Show("Show Help Failed!")
        End If
    End Sub
End Class
