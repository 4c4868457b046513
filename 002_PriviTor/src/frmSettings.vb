' A settings dialog that lays out its controls in code, restores its window geometry and option
' values from the Settings registry key under the current user, and writes them back. Load sizes
' controls from measured text, reads the stored geometry, then calls LoadData and the Resize
' handler so the minimum size and right-anchored controls are applied. OK validates the day count,
' saves the five options and closes through the Cancel handler. Closing saves the geometry unless
' the form is minimized. The Show Help check box controls both the help button and the main form's
' help picture.
Imports BramezoRegKey.RegKey
Imports Microsoft.Win32
Public Class frmSettings

    'Load Form
    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A throwaway PictureBox supplies a Graphics object used only for MeasureString, so
        ' control sizes follow the text in the current fonts; both are disposed at the end of
        ' Load.
        Dim nullControl As New PictureBox
        Dim g As Graphics = nullControl.CreateGraphics 'initialize a bogus graphics object
        ' Tooltips on this form follow the main form's tooltip on/off state.
        ToolTip1.Active = frmMain.ToolTip.Active

        'set up initial form positions
        pctTitle.SetBounds(4, 4, pctTitle.Image.Width, pctTitle.Image.Height)
        pctXeno.SetBounds(Me.ClientSize.Width - (pctXeno.Image.Width + 4), 4, pctXeno.Image.Width, pctXeno.Image.Height)
        pnlOptions.SetBounds(0, pctTitle.Height + 8, Me.ClientSize.Width, Me.ClientSize.Height - (pctTitle.Height + 8))
        frmFrameSettings.SetBounds(8, 8, pnlOptions.Width - 16, pnlOptions.Height - (cmdOk.Height + 12))

        ' The width is the text width plus 32 for the box glyph and padding; measuring "Wy" covers
        ' both ascender and descender height.
        chkAutoUpdate.SetBounds(8, 16, g.MeasureString(chkAutoUpdate.Text, chkAutoUpdate.Font).Width + 32, g.MeasureString("Wy", chkAutoUpdate.Font).Height + 4)
        ' The text box starts 20 pixels inside the check box's right edge, so it overlaps the
        ' unused padding.
        txtUpdate.SetBounds(chkAutoUpdate.Left + chkAutoUpdate.Width - 20, chkAutoUpdate.Top, g.MeasureString("000", txtUpdate.Font).Width, chkAutoUpdate.Height) '"000" forces display of three characters
        lblUpdateDays.SetBounds(txtUpdate.Left + txtUpdate.Width + 4, chkAutoUpdate.Top, g.MeasureString(lblUpdateDays.Text & "W", lblUpdateDays.Font).Width, chkAutoUpdate.Height)
        ' Each following check box is 4 pixels below the previous one and the same size as
        ' chkAutoUpdate.
        chkSplash.SetBounds(chkAutoUpdate.Left, chkAutoUpdate.Top + chkAutoUpdate.Height + 4, chkAutoUpdate.Width, chkAutoUpdate.Height)
        chkToolTip.SetBounds(chkAutoUpdate.Left, chkSplash.Top + chkSplash.Height + 4, chkAutoUpdate.Width, chkAutoUpdate.Height)
        chkShowHelp.SetBounds(chkAutoUpdate.Left, chkToolTip.Top + chkToolTip.Height + 4, chkAutoUpdate.Width, chkAutoUpdate.Height)
        ' The frame shrinks to end 8 pixels below the last check box, and the buttons are then
        ' placed beneath it.
        frmFrameSettings.Height = chkShowHelp.Top + chkShowHelp.Height + 8
        ' Cancel is right-aligned 8 pixels from the panel edge, OK sits 4 pixels to its left, and
        ' Default and Help start at the left.
        cmdCancel.SetBounds(pnlOptions.Width - (cmdOk.Width + 8), frmFrameSettings.Top + frmFrameSettings.Height + 4, cmdOk.Width, cmdOk.Height)
        cmdOk.SetBounds(cmdCancel.Left - (cmdOk.Width + 4), cmdCancel.Top, cmdOk.Width, cmdOk.Height)
        cmdDefault.SetBounds(8, cmdOk.Top, cmdOk.Width, cmdOk.Height)
        cmdHelp.SetBounds(cmdDefault.Left + cmdDefault.Width + 4, cmdDefault.Top, cmdHelp.Width, cmdHelp.Width)

        'get screen setup
        Me.Top = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsTop", Str(Me.Top), True)
        Me.Left = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsLeft", Str(Me.Left), True)
        Me.Height = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsHeight", Str(Me.Height), True)
        Me.Width = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsWidth", Str(Me.Width), True)
        ' The window state is set after the bounds, so a maximized form keeps the stored bounds as
        ' its restore size.
        Me.WindowState = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsWindowState", Str(Me.WindowState), True)

        LoadData()

        ' Calling the Resize handler directly applies the minimum-size clamp and the
        ' right-anchored positions to the restored size.
        Call frmSettings_Resize(sender, e)
        Application.DoEvents()
        g.Dispose()
        nullControl.Dispose()
    End Sub

    Private Sub frmSettings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim nullControl As New PictureBox
        Dim g As Graphics = nullControl.CreateGraphics 'initialize a bogus graphics object
        ' A minimized form's client area would fall below the minimums and trigger the clamp.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        'ensure form width and height are >= to minimum values
        'minimum width = pctTitle.width + pctXeno.width + 12
        'minimum height = pnlOptions.top + cmdOk.top + cmdOk.height + 8
        Dim borderWidth As Integer = Me.ClientSize.Width - Me.Width
        If Me.ClientSize.Width < (pctTitle.Width + pctXeno.Width + 12) Then
            Me.Width = pctTitle.Width + pctXeno.Width + 12 - borderWidth
        End If
        Dim borderHeight As Integer = Me.ClientSize.Height - Me.Height
        If Me.ClientSize.Height < (pnlOptions.Top + cmdOk.Top + cmdOk.Height + 8) Then
            Me.Height = pnlOptions.Top + cmdOk.Top + cmdOk.Height + 8 - borderHeight
        End If

        ' Only the right-anchored parts move here; the left-side controls keep their Load
        ' positions.
        pctXeno.Left = Me.ClientSize.Width - (pctXeno.Width + 8)
        pnlOptions.Width = Me.ClientSize.Width
        pnlOptions.Height = Me.ClientSize.Height - pnlOptions.Top
        frmFrameSettings.Width = pnlOptions.Width - 16
        cmdCancel.Left = pnlOptions.Width - (cmdCancel.Width + 8)
        cmdOk.Left = cmdCancel.Left - (cmdOk.Width + 4)
        g.Dispose()
        nullControl.Dispose()
    End Sub

    ''' <summary>
    ''' When the form is maximized only the state is written, so the registry keeps the last normal
    ''' bounds for the next restore.
    ''' </summary>
    Private Sub frmSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not Me.WindowState = FormWindowState.Minimized Then
            SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsWindowState", CStr(Me.WindowState), True)
            If Not Me.WindowState = FormWindowState.Maximized Then
                SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsTop", CStr(Me.Top), True)
                SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsLeft", CStr(Me.Left), True)
                SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsHeight", CStr(Me.Height), True)
                SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "SettingsWidth", CStr(Me.Width), True)
            End If
        End If
    End Sub


    Function SaveData() As Boolean
        ' A non-numeric day count shows an error, returns focus to the box and saves nothing.
        If Not IsNumeric(txtUpdate.Text) Then
            MsgBox("The value entered in the number of days is not a number! Please re-enter a value.", MsgBoxStyle.Critical, "Error!")
            txtUpdate.Focus()
        Else
            SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowHelp", Me.chkShowHelp.Checked, True)
            SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ToolTip", Me.chkToolTip.Checked, True)
            SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowSplash", Me.chkSplash.Checked, True)
            SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "AutoUpdate", Me.chkAutoUpdate.Checked, True)
            SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "AutoUpdateDays", Me.txtUpdate.Text, True)
            ' The Cancel handler is reused just to close the form; a string is passed as the
            ' sender.
            cmdCancel_Click("SaveData", New System.EventArgs)
        End If

    End Function

    Sub LoadData()
        ' The handler is called explicitly because assigning an unchanged Checked value raises no
        ' CheckedChanged event, and the help button and the main form's picture must still match.
        Me.chkShowHelp.Checked = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowHelp", True, True)
        chkShowHelp_CheckedChanged("LoadData", New System.EventArgs)

        Me.chkToolTip.Checked = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ToolTip", True, True)
        Me.chkSplash.Checked = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowSplash", True, True)
        Me.chkAutoUpdate.Checked = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "AutoUpdate", True, True)
        ' The stored day count is converted with CInt, falling back to 30.
        Me.txtUpdate.Text = CInt(GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "AutoUpdateDays", 30, True))
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If SaveData() = True Then Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The defaults match LoadData's fallbacks; nothing is stored until OK saves.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        chkShowHelp.Checked = True
        chkToolTip.Checked = True
        chkSplash.Checked = True
        chkAutoUpdate.Checked = True
        txtUpdate.Text = 30
    End Sub


    Private Sub txtUpdate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUpdate.LostFocus
        ' Val keeps the leading numeric part, so "12abc" becomes 12 and "abc" becomes 0, leaving
        ' numeric text once the box loses focus.
        txtUpdate.Text = Val(txtUpdate.Text)
    End Sub

    ''' <summary>
    ''' Both focus and activation mark this form as the current help topic.
    ''' </summary>
    Private Sub frmSettings_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        CurrentHelp = HelpEnum.SettingsForm
    End Sub

    Private Sub mnuFileHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileHelp.Click
        ' Help is shown by the main form's dynamic help handler, with a string as the sender.
        frmMain.mnuHelpDynamic_Click("SettingsForm", e)
    End Sub


    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        CurrentHelp = HelpEnum.SettingsForm
        ' The topic is set before delegating, so the help shown is this form's.
        mnuFileHelp_Click("cmdHelp", e)
    End Sub

    Private Sub chkShowHelp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowHelp.CheckedChanged
        ' One check box drives the help button here and the help picture on the main form.
        cmdHelp.Visible = chkShowHelp.Checked
        frmMain.pctHelp.Visible = chkShowHelp.Checked
    End Sub

    Private Sub frmSettings_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CurrentHelp = HelpEnum.SettingsForm
    End Sub
End Class
