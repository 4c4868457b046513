Imports System.Net

''' <summary>
''' Asks for the user name, password and domain that a URL is fetched with.
''' </summary>
Public Class frmCredentials
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtUser As New TextBox
    Friend WithEvents txtPassword As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents txtDomain As New TextBox
    Friend WithEvents btnSave As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel"}

    Public Sub New()
        Me.Text = "Credentials"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(300, 120)
        ' Rows are 26 pixels apart and each label sits 3 pixels below its box's top; the third row
        ' has its label at y 63 and its box at y 60.
        Dim sLabels As String() = {"User name:", "Password:", "Domain:"}
        Dim boxes As TextBox() = {txtUser, txtPassword, txtDomain}
        For i As Integer = 0 To 2
            Me.Controls.Add(New Label With {.Text = sLabels(i), .Bounds = New Rectangle(8, 11 + i * 26, 80, 20)})
            boxes(i).Bounds = New Rectangle(92, 8 + i * 26, 200, 20)
            Me.Controls.Add(boxes(i))
        Next
        btnSave.Bounds = New Rectangle(136, 88, 75, 24)
        btnCancel.Bounds = New Rectangle(217, 88, 75, 24)
        ' The buttons' DialogResult closes the modal dialog with that result without a Click
        ' handler, and AcceptButton and CancelButton tie them to Enter and Esc.
        btnSave.DialogResult = DialogResult.OK
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {btnSave, btnCancel})
        Me.AcceptButton = btnSave
        Me.CancelButton = btnCancel
    End Sub

    Private Sub frmCredentials_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        CurrentHelp = HelpEnum.CredForm
    End Sub

    ''' <summary>
    ''' Shows the credential in the boxes; on OK it is replaced by what was typed, or by Nothing
    ''' when no user name was given.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal owner As Form, ByRef Credential As NetworkCredential) As DialogResult
        ' A Nothing credential clears the boxes, so a form shown again does not keep earlier text.
        If Credential Is Nothing Then
            txtUser.Text = ""
            txtPassword.Text = ""
            txtDomain.Text = ""
        Else
            txtUser.Text = Credential.UserName
            txtPassword.Text = Credential.Password
            txtDomain.Text = Credential.Domain
        End If
        ' Only OK changes Credential; Cancel or closing the window leaves the caller's value as it
        ' was passed.
        If MyBase.ShowDialog(owner) = DialogResult.OK Then
            ' An empty user name drops the whole credential, even when a password or domain was
            ' typed.
            If txtUser.Text = "" Then
                Credential = Nothing
            Else
                Credential = New NetworkCredential(txtUser.Text, txtPassword.Text, txtDomain.Text)
            End If
        End If
        ' The form's DialogResult is the same value that ShowDialog returned above.
        Return Me.DialogResult
    End Function

End Class
