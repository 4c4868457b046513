' Implements a find dialog that searches the owner form's txtData text box and selects each match
' it finds. On load it sizes the form around the measured label text and reads the option check
' boxes and expand state from the current user's registry settings. On closing it writes the same
' values back. ExpandOptions uses the shared IsExpanded flag to show or collapse the option group,
' then recomputes the form height. Load must run it after restoring the flag so the first layout
' matches the saved state.
Imports BramezoRegKey

Public Class frmFind
    Private IsExpanded As Boolean = True

    Private Sub frmFind_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        CurrentHelp = HelpEnum.FindForm
    End Sub

    Private Sub frmFind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Determine the width of the Find What label
        Dim pic As New PictureBox, g As System.Drawing.Graphics = pic.CreateGraphics
        ' The label is as wide as its measured text plus 4 pixels of padding, and as tall as the
        ' text box so the two line up in a row.
        lblFind.SetBounds(8, 8, CInt(g.MeasureString(lblFind.Text, lblFind.Font).Width + 4), txtFind.Height)
        txtFind.SetBounds(lblFind.Left + lblFind.Width + 4, lblFind.Top, txtFind.Width, txtFind.Height)
        ' Adjust for window borders
        Dim nBorder As Integer = Me.ClientSize.Width - Me.Width
        Me.Width = txtFind.Left + txtFind.Width + 8 - nBorder

        ' Now set up the options
        gbbFind.SetBounds(lblFind.Left, txtFind.Top + txtFind.Height, Me.ClientSize.Width - 16, 8)
        btnOptionsExpand.Top = 0
        btnOptionsExpand.Left = 0
        ' The check boxes start one text-box height down and stack directly under one another at
        ' the same size.
        chkMatchCase.SetBounds(8, txtFind.Height, gbbFind.Width - 16, txtFind.Height)
        chkMatchWholeWword.SetBounds(chkMatchCase.Left, chkMatchCase.Top + chkMatchCase.Height, chkMatchCase.Width, chkMatchCase.Height)
        chkSearchUp.SetBounds(chkMatchCase.Left, chkMatchWholeWword.Top + chkMatchWholeWword.Height, chkMatchCase.Width, chkMatchCase.Height)
        ' This is the same expanded height that ExpandOptions sets, so the form height stays
        ' consistent when the group is toggled.
        gbbFind.Height = chkSearchUp.Top + chkSearchUp.Height + 8

        ' Now set up the button
        btnFind.SetBounds(ClientSize.Width - (btnFind.Width + 8), gbbFind.Top + gbbFind.Height + 4, btnFind.Width, btnFind.Height)
        nBorder = Me.ClientSize.Height - Me.Height
        ' Uses the same negative-border arithmetic as the width, so the client area ends 8 pixels
        ' below the Find button.
        Me.Height = btnFind.Top + btnFind.Height + 8 - nBorder

        'Help
        cmdHelp.SetBounds(8, ClientSize.Height - (cmdHelp.Height + 8), cmdHelp.Width, cmdHelp.Height)

        ' Now look for any expanded
        IsExpanded = RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindExpand", Str(True), True)
        chkMatchCase.Checked = RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindMatchCase", Str(False), True)
        chkMatchWholeWword.Checked = RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindWholeWord", Str(False), True)
        chkSearchUp.Checked = RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindSearchUp", Str(False), True)
        ' Runs after IsExpanded is loaded, so a group saved as collapsed is shrunk before the form
        ' first shows.
        ExpandOptions()

        ' Set the tooltip
        ToolTip.Active = RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ToolTip", CStr(True), True)
        cmdHelp.Visible = RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowHelp", CStr(True), True)
        g.Dispose()
        pic.Dispose()
    End Sub

    Private Sub frmFind_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindExpand", Str(IsExpanded), True)
        RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindMatchCase", Str(chkMatchCase.Checked), True)
        RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindWholeWord", Str(chkMatchWholeWword.Checked), True)
        RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "FindSearchUp", Str(chkSearchUp.Checked), True)
    End Sub

    Public Sub ExpandOptions()
        ' Set the height
        If IsExpanded Then
            gbbFind.Height = chkSearchUp.Top + chkSearchUp.Height + 8
            btnOptionsExpand.Image = My.Resources.Minus
        Else
            ' When collapsed, the group is only as tall as the toggle button, which hides the
            ' check boxes below it.
            gbbFind.Height = btnOptionsExpand.Height
            btnOptionsExpand.Image = My.Resources.Plus
        End If
        ' Moving the Find button and resizing the form follow every height change, so the help
        ' button stays pinned 8 pixels above the bottom edge.
        btnFind.Top = gbbFind.Top + gbbFind.Height + 4
        Dim nBorder As Integer = Me.ClientSize.Height - Me.Height
        Me.Height = btnFind.Top + btnFind.Height + 8 - nBorder
        cmdHelp.Top = ClientSize.Height - (cmdHelp.Height + 8)
    End Sub

    Private Sub btnOptionsExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptionsExpand.Click
        ' The new state is written back to the registry on closing, so it persists to the next
        ' session.
        IsExpanded = Not IsExpanded
        ExpandOptions()
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        ' Disable the find not if you haven't entered any text
        If txtFind.Text.Length > 0 Then
            btnFind.Enabled = True
        Else
            btnFind.Enabled = False
        End If
    End Sub

    Overloads Function ShowDialog(ByVal owner As Form) As DialogResult
        ' Owner is set before showing because btnFind_Click casts Owner to frmMain to reach the
        ' text being searched.
        Me.Owner = owner
        ' Show is non-modal, so the user can keep editing the main form while the dialog stays
        ' open.
        Me.Show()
    End Function

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        If Me.txtFind.Text.Length <= 0 Then
            MsgBox("You must enter a string to search!", MsgBoxStyle.Critical, "Error!")
        End If
        ' The owner must be a frmMain, as set through ShowDialog.
        With CType(Me.Owner, frmMain)
            ' What text to start at?
            Dim nStart As Integer, nResult As Integer = 0
            ' Starts at the caret, or one character past a selection, so a forward Find Next moves
            ' past the match already selected.
            nStart = .txtData.SelectionStart + If(.txtData.SelectionLength > 0, 1, 0)
            ' Guard to keep from searching past the end of the string
            If .txtData.Text.Length <= nStart Then
                ' Clamps the start to the text length; for example, an 8-character text with the
                ' caret at 8 keeps nStart at 8 rather than 9.
                nStart = .txtData.Text.Length
            End If
            ' What type of search do we do?
            Dim searchtype As RichTextBoxFinds = RichTextBoxFinds.None
            ' The first assignment replaces None, and the following lines OR their flags onto it.
            If chkMatchCase.Checked Then : searchtype = RichTextBoxFinds.MatchCase : End If
            If chkMatchWholeWword.Checked Then : searchtype = searchtype Or RichTextBoxFinds.WholeWord : End If
            If chkSearchUp.Checked Then : searchtype = searchtype Or RichTextBoxFinds.Reverse : End If

            ' Search!
            ' Searching up looks for the last match that ends before the selection.
            If chkSearchUp.Checked Then
                ' The range 0 to SelectionStart limits the search to text before the current
                ' selection; with a selection starting at 10, only characters 0 to 9 are searched.
                nResult = .txtData.Find(txtFind.Text, 0, .txtData.SelectionStart, searchtype)
            Else
                ' For example, with a selection at 10 and a length of 5, nStart is 11, so the
                ' match already selected at 10 is skipped.
                nResult = .txtData.Find(txtFind.Text, nStart, searchtype)
            End If
            ' Did we find it?
            If nResult >= 0 Then
                ' Select, and set the focus to the find location
                .txtData.Select(nResult, Me.txtFind.Text.Length)
                ' Focus moves to the editor so the new selection is visible and the user can
                ' continue from it.
                .txtData.Focus()
            Else
                ' Notify the user if the text was not found.
                MsgBox("There are no more results that meet this criteria.", MsgBoxStyle.OkOnly, "No more results")
            End If
        End With
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        CurrentHelp = HelpEnum.FindForm
        ' Help is shown through the main form's dynamic help handler, using the FindForm topic
        ' key.
        frmMain.mnuHelpDynamic_Click("FindForm", e)
    End Sub
End Class
