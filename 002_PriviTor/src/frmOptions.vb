' Options dialog that lays out its controls in code at load, fills them from per-user registry
' values, and writes them back on Save. Load sizes the form around its banner images, stacks the
' controls top to bottom and then reads each stored setting; Save checks the file-types path
' before writing anything. The Leave handlers keep the numeric boxes in range, and the proxy
' button round-trips its own settings through a separate dialog, saving them immediately rather
' than on Save.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Public Class frmOptions

#Region "Form Code"

    ''' <summary>
    ''' Sets currnt help file to the options form
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub frmOptions_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

        ' Switching the help context on focus means the help button and any other help call shows
        ' the options topic while this form is active.
        CurrentHelp = HelpEnum.OptionsForm
        
    End Sub

    ''' <summary>
    ''' Sets up box sizes
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The throwaway picture box exists only to get a Graphics for MeasureString; both are
        ' disposed at the end of Load.
        Dim tmpControl As New PictureBox, G As Graphics = tmpControl.CreateGraphics
        Dim WidthDiff As Integer

        '--Banner and Logo
        pctTitle.SetBounds(4, 4, pctTitle.Image.Width, pctTitle.Image.Height)
        pctBramezo.SetBounds(pctTitle.Left + pctTitle.Width + 4, 4, pctBramezo.Image.Width, pctBramezo.Height)
        ' ClientSize minus Width is minus the border width, e.g. 284 - 300 = -16, so subtracting
        ' it below makes the client area exactly fit both images plus 8 pixels of margin.
        WidthDiff = Me.ClientSize.Width - Me.Width

        Me.Width = pctTitle.Width + pctBramezo.Width + 8 - WidthDiff

        pnlOptions.SetBounds(0, pctTitle.Top + pctTitle.Height + 4, Me.ClientSize.Width, 24)

        'Strip Links
        Me.chkDisplayImages.SetBounds(8, 8, pnlOptions.Width - 16, 8)
        ' Each control's top is the previous control's bottom plus 4, so reordering rows means
        ' updating these chained references.
        Me.chkStripLinks.SetBounds(chkDisplayImages.Left, Me.chkDisplayImages.Top + Me.chkDisplayImages.Height + 4, pnlOptions.Width - 16, 8)

        Me.lblFileType.SetBounds(chkStripLinks.Left, chkStripLinks.Top + chkStripLinks.Height + 4, G.MeasureString(Me.lblFileType.Text, Me.lblFileType.Font).Width + 4, Me.txtFileType.Height)
        ' The text box takes whatever width remains. With a 400 wide panel, an 80 wide label and a
        ' 30 wide browse button, it gets 400 - (8 + 80 + 30 + 12) = 270, leaving a 4 pixel gap
        ' before the button and 8 at the right edge.
        Me.txtFileType.SetBounds(lblFileType.Left + lblFileType.Width, lblFileType.Top, pnlOptions.Width - (lblFileType.Left + lblFileType.Width + cmdBrowse.Width + 12), txtFileType.Height)
        Me.cmdBrowse.SetBounds(txtFileType.Left + txtFileType.Width + 4, txtFileType.Top, cmdBrowse.Width, cmdBrowse.Height)

        'Redirect Setup
        Me.gbxRedirect.SetBounds(8, txtFileType.Top + txtFileType.Height + 4, pnlOptions.Width - 16, 8)
        Me.chkAllowAutoRedirect.SetBounds(8, 0, G.MeasureString(Me.chkAllowAutoRedirect.Text, Me.chkAllowAutoRedirect.Font).Width + 24, Me.txtMaximumAutomaticRedirections.Height)
        Me.lblMaximumAutomaticRedirections.SetBounds(16, chkAllowAutoRedirect.Top + chkAllowAutoRedirect.Height, G.MeasureString(Me.lblMaximumAutomaticRedirections.Text, Me.lblMaximumAutomaticRedirections.Font).Width + 4, txtMaximumAutomaticRedirections.Height)
        ' Width is measured from six zero digits so the box fits a six-digit count in the current
        ' font.
        Me.txtMaximumAutomaticRedirections.SetBounds(lblMaximumAutomaticRedirections.Left + lblMaximumAutomaticRedirections.Width + 4, lblMaximumAutomaticRedirections.Top, G.MeasureString("000000", Me.txtMaximumAutomaticRedirections.Font).Width, txtMaximumAutomaticRedirections.Height)

        ' The group box grows to 8 pixels below its last child, and the timeout row below is
        ' positioned from this height.
        Me.gbxRedirect.Height = txtMaximumAutomaticRedirections.Top + txtMaximumAutomaticRedirections.Height + 8

        'Timeout
        Me.lblTimeout.SetBounds(8, gbxRedirect.Top + gbxRedirect.Height + 4, G.MeasureString(Me.lblTimeout.Text, Me.lblTimeout.Font).Width + 4, txtMaximumAutomaticRedirections.Height)
        ' The timeout box reuses the redirect box's size so the two numeric fields line up.
        Me.txtTimeout.SetBounds(lblTimeout.Left + lblTimeout.Width + 4, lblTimeout.Top, txtMaximumAutomaticRedirections.Width, txtMaximumAutomaticRedirections.Height)

        'Proxy
        Me.btnProxy.SetBounds(pnlOptions.Width - (btnProxy.Width + 8), txtTimeout.Top, Me.btnProxy.Width, Me.btnCancel.Height)

        'Cancel & Save
        Me.btnCancel.SetBounds(Me.ClientSize.Width - (btnCancel.Width + 8), btnProxy.Top + btnProxy.Height + 4, btnCancel.Width, btnCancel.Height)
        ' Save sits immediately left of Cancel with a 4 pixel gap; both share Cancel's size.
        Me.btnSave.SetBounds(btnCancel.Left - (btnCancel.Width + 4), btnCancel.Top, btnCancel.Width, btnCancel.Height)

        'Defaults
        Me.btnDefault.SetBounds(8, btnCancel.Top, btnCancel.Width, btnCancel.Height)

        'Panel
        Me.pnlOptions.Height = btnCancel.Top + btnCancel.Height + 8

        'Help
        Me.cmdHelp.SetBounds(btnDefault.Left + btnDefault.Width + 4, pnlOptions.Height - (cmdHelp.Height + 8), cmdHelp.Width, cmdHelp.Height)

        WidthDiff = Me.ClientSize.Height - Me.Height
        ' Same border correction as for width, this time making the form's client height end at
        ' the bottom of the options panel.
        Me.Height = pnlOptions.Top + pnlOptions.Height - WidthDiff

        ' Stored values come back as strings such as "True" and are converted implicitly; the
        ' defaults passed here apply when no value is stored.
        chkStripLinks.Checked = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "StripLinks", CStr(True))

        Dim tmpString As String = System.IO.Path.Combine(Application.StartupPath, "FileTypes.xml")
        ' The file-types path is kept under a different key from the other options, and Save
        ' writes it back to that same key.
        txtFileType.Text = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Data", "FileTypes", tmpString)

        chkAllowAutoRedirect.Checked = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "AllowAutoRedirect", CStr(True))
        ' CheckedChanged only fires when the value actually changes, so calling the handler
        ' directly makes the redirect fields' enabled state match the loaded value in every case.
        chkAllowAutoRedirect_CheckedChanged("frmOptions_Load", New System.EventArgs)
        txtMaximumAutomaticRedirections.Text = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "MaximumAutomaticRedirections", CStr(20))
        txtTimeout.Text = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "Timeout", CStr(-1))

        ' If this turns the box on, the images warning from chkDisplayImages_CheckedChanged also
        ' appears during load.
        chkDisplayImages.Checked = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "DisplayGraphics", CStr(False))

        ToolTip.Active = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ToolTip", CStr(True))
        Me.cmdHelp.Visible = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowHelp", CStr(True))
        G.Dispose()
        tmpControl.Dispose()
    End Sub

#End Region

#Region "Redirect"

    ''' <summary>
    ''' Enables or disables textboxes depending on whther or not the control allows redirects
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub chkAllowAutoRedirect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowAutoRedirect.CheckedChanged

        ' The label and box follow the check box, so a disabled count is still shown and saved but
        ' cannot be edited.
        lblMaximumAutomaticRedirections.Enabled = chkAllowAutoRedirect.Checked
        txtMaximumAutomaticRedirections.Enabled = chkAllowAutoRedirect.Checked

    End Sub

    ''' <summary>
    ''' Saves all settings
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' A missing file blocks the whole save: nothing is written and the form stays open.
        If System.IO.File.Exists(Me.txtFileType.Text) = False Then
            MsgBox("The file, '" & Me.txtFileType.Text & ",' cannot be found! Please check the file and try again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End If

        BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "AllowAutoRedirect", chkAllowAutoRedirect.Checked)

        ' Val takes the leading number from the text, so "7abc" is saved as 7.
        BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "MaximumAutomaticRedirections", Val(txtMaximumAutomaticRedirections.Text))

        BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "Timeout", Val(txtTimeout.Text))

        BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "StripLinks", Val(chkStripLinks.Checked))

        ' Written to the same separate key that Load reads the path from.
        BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Data", "FileTypes", Me.txtFileType.Text)

        BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "DisplayGraphics", chkDisplayImages.Checked)

        ' Closing sets no DialogResult; callers see the new values only by reading the registry.
        Me.Close()

    End Sub

    ''' <summary>
    ''' THe event code for the autmatic redirect option 
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub txtMaximumAutomaticRedirections_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaximumAutomaticRedirections.Leave

        ' Val gives 0 for text with no leading number, so empty or non-numeric input becomes 1;
        ' "2.7" converts to 3.
        Dim Num As Integer = Val(txtMaximumAutomaticRedirections.Text)

        If Num < 1 Then Num = 1

        txtMaximumAutomaticRedirections.Text = CStr(Num)

    End Sub

    ''' <summary>
    ''' Verifies input for the time-out option
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub txtTimeout_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeout.Leave

        Dim Num As Integer = Val(txtTimeout.Text)

        ' Every negative value collapses to -1, the same as the default in Load; "-5" becomes -1,
        ' while "-0.3" converts to 0 and is kept.
        If Num < 0 Then Num = -1

        txtTimeout.Text = CStr(Num)

    End Sub

#End Region

    ''' <summary>
    ''' UNdoes all changes
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Nothing has been written yet, so closing without saving leaves the stored values
        ' untouched; proxy changes already saved through btnProxy stay.
        Me.Close()

    End Sub


    ''' <summary>
    ''' Launches the proxy dialgo
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub btnProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProxy.Click

        'Stores the proxy type
        Dim PT As ProxyType = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxySetting", Str(ProxyType.Inherit))
        'Stores the actual proxy
        Dim WP As System.Net.WebProxy = Nothing
        ' An empty stored address means no proxy object is built and Nothing is passed to the
        ' dialog.
        Dim ProxySetting As String = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxyAddress", "")
        Dim TempString As String = ""
        Dim Addr As String

        If ProxySetting.Length > 0 Then

            WP = New System.Net.WebProxy
            ' A stored address that is not a valid URI makes the Uri constructor throw here.
            WP.Address = New Uri(ProxySetting)
            WP.BypassProxyOnLocal = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxyLocal", Str(True))

            ' The exclusion list is stored as one semicolon-separated string, split here and
            ' joined back the same way below, so "a;b" round-trips unchanged.
            WP.BypassList = CStr(BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxtExcList", "")).Split(";")

        End If

        ' The values saved afterwards are read back from PT and WP after the dialog returns, so
        ' the dialog's changes must reach these variables for anything new to be stored.
        If frmProxy.ShowDialog(Me, PT, WP) = DialogResult.OK Then

            ' Address, local bypass and exclusion list are only written when a proxy object
            ' exists; the proxy type is written on any OK.
            If Not WP Is Nothing Then

                'Sets the proxy settings
                BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxyAddress", WP.Address.ToString)
                BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxyLocal", Str(WP.BypassProxyOnLocal))

                For Each Addr In WP.BypassList

                    ' Joining by hand keeps the list free of a leading separator; an empty list
                    ' stays an empty string.
                    If TempString = "" Then
                        TempString = Addr
                    Else
                        TempString &= ";" & Addr
                    End If
                Next


                BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxtExcList", TempString)

            End If

            BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxySetting", Str(PT))

        End If

    End Sub

    ''' <summary>
    ''' Sets all the default propoerties
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub btnDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefault.Click

        chkStripLinks.Checked = True
        txtFileType.Text = System.IO.Path.Combine(Application.StartupPath, "FileTypes.xml")
        chkAllowAutoRedirect.Checked = True
        ' Called directly for the same reason as in Load, since setting Checked to a value it
        ' already had raises no event.
        chkAllowAutoRedirect_CheckedChanged("frmOptions_Load", New System.EventArgs)

        ' Integers assigned to Text are converted to "20" and "-1", matching the defaults Load
        ' uses.
        txtMaximumAutomaticRedirections.Text = 20
        txtTimeout.Text = -1


    End Sub

    ''' <summary>
    ''' This loads the help file
    ''' </summary>
    ''' <param name="sender">Generic sender object</param>
    ''' <param name="e">Generic event arguments</param>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click

        'Calls up the help file
        CurrentHelp = HelpEnum.OptionsForm
        ' The string passed as sender only identifies the caller; CurrentHelp is set first so the
        ' main form's help handler sees the options context.
        frmMain.mnuHelpDynamic_Click("OptionsForm", e)

    End Sub

    Private Sub txtFileType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileType.Leave

        ' Only an empty path is caught here; whether the file exists is checked at Save.
        If Me.txtFileType.Text = "" Then
            MsgBox("You must have a file entered!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
            ' Refocusing keeps the user in the box after the message.
            txtFileType.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        ' Create and setup dialog box
        Dim objFBD As New OpenFileDialog
        With objFBD
            ' The dialog itself rejects names of files that do not exist, so a chosen path has
            ' existed at least at selection time.
            .CheckFileExists = True
            .CheckPathExists = True
            ' The filter pairs a display name with a pattern, offering XML first and everything
            ' else second.
            .Filter = "XML Files (*.xml)|*.xml|All Files (*)|*"
            .Multiselect = False
            .Title = "Browse for file types"
        End With

        ' Display dialog box
        If objFBD.ShowDialog(Me) = DialogResult.OK Then
            ' Only a non-empty selection replaces the current path, so a blank name never
            ' overwrites it.
            If objFBD.FileName.Length > 0 Then
                Me.txtFileType.Text = objFBD.FileName
            End If
        End If

    End Sub

    Private Sub chkDisplayImages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplayImages.CheckedChanged

        ' The warning appears on any change to checked, whether from the user or from code setting
        ' the value.
        If chkDisplayImages.Checked = True Then
            MsgBox("Warning: You may not want to use this option with untrusted sites.", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "Warning")
        End If

    End Sub
End Class
