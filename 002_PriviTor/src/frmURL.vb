' Runs a modal dialog for editing one URL entry: its address, display name, browser ID,
' authentication and impersonation levels, proxy and network credential. The overloaded ShowDialog
' copies the passed URLItem into private fields and controls, shows the form, then writes every
' value back through its ByRef parameters whatever button was pressed, so callers must check the
' returned DialogResult. Proxy and credential edits go through their own dialogs and replace the
' stored values only when those return OK. Load lays out the controls from measured text widths,
' and the expanded state of the settings group is kept in the current user's registry.
Imports Microsoft
Imports Microsoft.Win32

Public Class frmURL
#Region "Variables"
    ''' <summary>
    ''' Replaced in Load by the registry value "URLExpand" before ExpandOptions first runs.
    ''' </summary>
    Private IsExpanded As Boolean = True
    ''' <summary>
    ''' Decides on return whether NetworkCredential is written back to the item or cleared.
    ''' </summary>
    Private HasCred As Boolean = False
    Private Proxy As System.Net.WebProxy
    Private NetworkCredential As System.Net.NetworkCredential
    ''' <summary>
    ''' Starts from the saved "ProxySetting" value, but ShowDialog overwrites it with the item's own
    ''' proxy type before the form is shown.
    ''' </summary>
    Private ProxyType As mdlMain.ProxyType = CInt(BramezoRegKey.RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxySetting", Str(1), True))
    ''' <summary>
    ''' While True, the Closing handler cancels the close, so only btnOk and btnCancel, which set it
    ''' False, can dismiss the form; ShowDialog resets it to True before each show.
    ''' </summary>
    Private Cancel As Boolean = True
#End Region 'Variables

#Region "Form Event Procedures"

    Private Sub frmURL_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        CurrentHelp = mdlMain.HelpEnum.URLForm
    End Sub

    Private Sub frmURL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim g As Graphics
        Dim HeightDiff As Integer
        Dim LabelWidth As Integer
        Dim pb As New PictureBox
        ' A temporary PictureBox supplies a Graphics object for MeasureString; both are disposed
        ' at the end of Load.
        g = pb.CreateGraphics

        lblDirections.SetBounds(8, 8, ClientSize.Width - 16, txtDisplayName.Height * 2)

        lblDisplayName.SetBounds(8, lblDirections.Top + lblDirections.Height + 4, CInt(g.MeasureString(lblDisplayName.Text, lblDisplayName.Font).Width + 4), txtDisplayName.Height)
        txtDisplayName.SetBounds(lblDisplayName.Left + lblDisplayName.Width + 4, lblDisplayName.Top, ClientSize.Width - (lblDisplayName.Left + lblDisplayName.Width + 12), txtDisplayName.Height)

        lblURL.SetBounds(lblDisplayName.Left, txtDisplayName.Top + txtDisplayName.Height + 4, lblDisplayName.Width, txtDisplayName.Height)
        txtURL.SetBounds(txtDisplayName.Left, lblURL.Top, txtDisplayName.Width, txtDisplayName.Height)

        gbbSettings.SetBounds(lblDisplayName.Left, txtURL.Top + txtDisplayName.Height + 4, ClientSize.Width - 16, 24)
        btnOptionsExpand.Top = 0
        btnOptionsExpand.Left = 0

        ' Takes the widest of the three settings labels so all three input controls start at one
        ' column; for widths 90, 120 and 60 LabelWidth ends as 120.
        LabelWidth = CInt(g.MeasureString(lblAuthenticationLevel.Text, lblAuthenticationLevel.Font).Width)
        If LabelWidth < g.MeasureString(lblImpersonationLevel.Text, lblImpersonationLevel.Font).Width Then
            LabelWidth = CInt(g.MeasureString(lblImpersonationLevel.Text, lblImpersonationLevel.Font).Width)
        End If
        If LabelWidth < g.MeasureString(lblBrowser.Text, lblBrowser.Font).Width Then
            LabelWidth = CInt(g.MeasureString(lblBrowser.Text, lblBrowser.Font).Width)
        End If

        ' These bounds are inside gbbSettings; starting at txtURL.Height leaves room for the
        ' expand button placed at 0,0.
        lblBrowser.SetBounds(8, txtURL.Height, LabelWidth + 4, txtURL.Height)
        txtBrowserID.SetBounds(lblBrowser.Left + lblBrowser.Width + 4, lblBrowser.Top, gbbSettings.Width - (lblBrowser.Left + lblBrowser.Width + 12), txtURL.Height)
        lblAuthenticationLevel.SetBounds(lblBrowser.Left, txtBrowserID.Top + txtBrowserID.Height + 4, lblBrowser.Width, txtURL.Height)
        cmbAuthenticationLevel.SetBounds(txtBrowserID.Left, lblAuthenticationLevel.Top, txtBrowserID.Width, txtURL.Height)
        lblImpersonationLevel.SetBounds(lblAuthenticationLevel.Left, cmbAuthenticationLevel.Top + cmbAuthenticationLevel.Height + 4, lblAuthenticationLevel.Width, txtURL.Height)
        cmbImpersonationLevel.SetBounds(cmbAuthenticationLevel.Left, lblImpersonationLevel.Top, cmbAuthenticationLevel.Width, txtURL.Height)

        btnProxy.SetBounds(lblAuthenticationLevel.Left, cmbImpersonationLevel.Top + cmbImpersonationLevel.Height + 4, btnProxy.Width, btnCancel.Height)
        btnCredentials.SetBounds(btnProxy.Left + btnProxy.Width + 4, btnProxy.Top, btnProxy.Width, btnProxy.Height)

        ' ExpandOptions recomputes this same height when the group is expanded.
        gbbSettings.Height = btnProxy.Top + btnProxy.Height + 8

        btnCancel.SetBounds(ClientSize.Width - (btnCancel.Width + 8), gbbSettings.Top + gbbSettings.Height + 4, btnCancel.Width, btnCancel.Height)
        btnOk.SetBounds(btnCancel.Left - (btnCancel.Width + 4), btnCancel.Top, btnCancel.Width, btnCancel.Height)

        ' HeightDiff is negative (client area minus frame and caption), so subtracting it adds the
        ' frame back; with window 300 and client 270 it is -30, and a Cancel bottom of 200 gives
        ' Height = 208 + 30 = 238.
        HeightDiff = ClientSize.Height - Me.Height
        Me.Height = (btnCancel.Top + btnCancel.Height + 8) - HeightDiff

        cmdHelp.SetBounds(8, ClientSize.Height - (cmdHelp.Height + 8), cmdHelp.Width, cmdHelp.Height)

        ' Str(True) supplies a default that CBool can parse when no value is saved.
        IsExpanded = CBool(BramezoRegKey.RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "URLExpand", Str(True), True))
        ExpandOptions()
        g.Dispose()
        pb.Dispose()
    End Sub

    Overloads Function ShowDialog(ByVal sTitle As String, ByVal ParentForm As Form, ByRef sURL As mdlMain.URLItem, ByRef sName As String) As DialogResult
        Dim Auth As String
        Dim impersonate As String

        Me.Text = sTitle

        ' An empty URL is prefilled with the scheme so the user only types the rest.
        If sURL.URL = "" Then
            sURL.URL = "http://"
        End If
        txtURL.Text = sURL.URL

        txtDisplayName.Text = sName

        Proxy = sURL.Proxy
        ProxyType = sURL.ProxyType
        NetworkCredential = sURL.NetworkCredential
        HasCred = sURL.UseCredentials
        txtBrowserID.Text = sURL.BrowserID
        'I think we need to fill these boxes dynamically so they match the enumarated security values
        Dim tempint As Integer
        ' Each name is added with its numeric enum value (Format "d") as the item ID, so
        ' SelectedItemID maps directly to and from the stored level.
        cmbAuthenticationLevel.Items.Clear()
        For Each Auth In System.Enum.GetNames(GetType(AuthLevel))
            tempint = CInt((System.Enum.Format(GetType(AuthLevel), System.Enum.Parse(GetType(AuthLevel), Auth), "d")))
            cmbAuthenticationLevel.Items.Add(Auth, tempint)
        Next
        cmbImpersonationLevel.Items.Clear()
        For Each impersonate In System.Enum.GetNames(GetType(System.Security.Principal.TokenImpersonationLevel))
            tempint = CInt(System.Enum.Format(GetType(System.Security.Principal.TokenImpersonationLevel), System.Enum.Parse(GetType(System.Security.Principal.TokenImpersonationLevel), impersonate), "d"))
            cmbImpersonationLevel.Items.Add(impersonate, tempint)
        Next
        ' Selection is set only after both lists are filled so the IDs exist.
        cmbAuthenticationLevel.SelectedItemID = sURL.AuthenticationLevel
        cmbImpersonationLevel.SelectedItemID = sURL.ImpersonationLevel
        Cancel = True
        ' Blocks until the form closes; the buttons set Me.DialogResult, which is returned below.
        MyBase.ShowDialog(ParentForm)
        If HasCred = True Then
            sURL.NetworkCredential = NetworkCredential
            sURL.UseCredentials = True
        Else
            sURL.NetworkCredential = Nothing
            sURL.UseCredentials = False
        End If
        sURL.ProxyType = ProxyType
        ' The proxy object is kept only for the New type; any other type stores Nothing.
        If ProxyType = mdlMain.ProxyType.[New] Then
            sURL.Proxy = Proxy
        Else
            sURL.Proxy = Nothing
        End If
        sURL.URL = txtURL.Text
        sURL.BrowserID = txtBrowserID.Text
        sName = txtDisplayName.Text
        sURL.AuthenticationLevel = CInt(cmbAuthenticationLevel.SelectedItemID)
        sURL.ImpersonationLevel = CInt(cmbImpersonationLevel.SelectedItemID)
        Return Me.DialogResult
    End Function

#End Region 'Form Event Procedures

#Region "Control Event Procedures"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The URL is checked before the display name; on failure the sub exits with Cancel still
        ' True, so the form stays open and the empty box gets focus.
        If txtURL.Text = "" Then
            MsgBox("You must enter a URL!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error")
            txtURL.Focus()
            Exit Sub
        ElseIf txtDisplayName.Text = "" Then
            MsgBox("You must enter a display name!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error")
            txtDisplayName.Focus()
            Exit Sub
        End If
        Cancel = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cancel = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Friend Structure cItem
        Friend Value As Integer
        Friend Text As String
    End Structure

#End Region 'Control Event Procedures

#Region "Control Event Procedures"
    ''' <summary>
    ''' Toggles the group between full height and just the expand button's height, then moves OK and
    ''' Cancel under it and resizes the form with the same frame arithmetic as Load, keeping the
    ''' help button at the bottom.
    ''' </summary>
    Sub ExpandOptions()
        If IsExpanded Then
            gbbSettings.Height = btnProxy.Top + btnProxy.Height + 8
            btnOptionsExpand.Image = My.Resources.Minus
        Else
            gbbSettings.Height = btnOptionsExpand.Height
            btnOptionsExpand.Image = My.Resources.Plus
        End If

        btnCancel.Top = gbbSettings.Top + gbbSettings.Height + 4
        btnOk.Top = btnCancel.Top
        Dim HeightDiff As Integer = ClientSize.Height - Me.Height
        Me.Height = (btnCancel.Top + btnCancel.Height + 8) - HeightDiff
        cmdHelp.Top = ClientSize.Height - (cmdHelp.Height + 8)
    End Sub

    Private Sub btnOptionsExpand_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnOptionsExpand.Click
        IsExpanded = Not (IsExpanded)
        ExpandOptions()
    End Sub

    Private Sub frmURL_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The registry save below runs even when the close is cancelled.
        If Cancel = True Then e.Cancel = True
        ' save expanded state of options tab
        BramezoRegKey.RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "URLExpand", Str(IsExpanded), True)
    End Sub

    Private Sub btnProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProxy.Click
        Dim NewProxy As System.Net.WebProxy
        ' Locals are handed to frmProxy so the stored type and proxy change only when it returns
        ' OK.
        Dim NewProxyType As mdlMain.ProxyType = ProxyType
        NewProxy = Proxy
        If frmProxy.ShowDialog(Me, NewProxyType, NewProxy) = Windows.Forms.DialogResult.OK Then
            ProxyType = NewProxyType
            Proxy = NewProxy
        End If
    End Sub

    Private Sub btnCredentials_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCredentials.Click
        Dim NewCredential As System.Net.NetworkCredential = NetworkCredential
        If frmCredentials.ShowDialog(Me, NewCredential) = Windows.Forms.DialogResult.OK Then
            NetworkCredential = NewCredential
            ' An OK result carrying Nothing switches credentials off for this item.
            If NewCredential Is Nothing Then
                HasCred = False
            Else
                HasCred = True
            End If
        End If
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' Sets the help topic before calling the main form's dynamic help handler with the URL
        ' form's key.
        mdlMain.CurrentHelp = mdlMain.HelpEnum.URLForm
        frmMain.mnuHelpDynamic_Click("URLForm", e)
    End Sub

#End Region 'Control Event Procedures


End Class
