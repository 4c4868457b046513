' A modal Windows Forms dialog for choosing no proxy, the inherited default proxy, or a custom web
' proxy with an address, a bypass list and a local-bypass flag. The ShowDialog overload fills the
' controls from the caller's proxy type and WebProxy, shows the form, and only on OK writes the
' choice back through its ByRef arguments. Save and Cancel just set DialogResult and close the
' form. The Load handler positions every control in code from the client width, then resizes the
' form to fit the buttons.
Imports System.Net
Public Class frmProxy

    ''' <summary>
    ''' Records which help topic applies while this dialog has focus.
    ''' </summary>
    Private Sub frmProxy_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        CurrentHelp = HelpEnum.ProxyForm
    End Sub

    Private Sub frmProxy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The PictureBox exists only to supply a Graphics for measuring label text; both objects
        ' are disposed at the end of Load.
        Dim pic As New PictureBox, gr As Graphics = pic.CreateGraphics

        optNoProxy.SetBounds(8, 8, ClientSize.Width - 16, txtAddress.Height)
        optDefaultProxy.SetBounds(optNoProxy.Left, optNoProxy.Top + optNoProxy.Height + 4, ClientSize.Width - 16, txtAddress.Height)
        gbbProxy.SetBounds(optNoProxy.Left, optDefaultProxy.Top + optDefaultProxy.Height + 4, ClientSize.Width - 16, 24)
        ' The option button is placed at the group box's own top edge, so it sits over the box's
        ' caption band.
        optUseProxy.SetBounds(optNoProxy.Left, gbbProxy.Top, gbbProxy.Width - 16, txtAddress.Height)
        ' The width is the measured label text plus 4 pixels, so the address box takes whatever
        ' width remains.
        lblAddress.SetBounds(8, txtAddress.Height, CInt(gr.MeasureString(lblAddress.Text, lblAddress.Font).Width + 4), txtAddress.Height)
        txtAddress.SetBounds(lblAddress.Left + lblAddress.Width + 4, lblAddress.Top, gbbProxy.Width - (lblAddress.Left + lblAddress.Width + 12), txtAddress.Height)
        chkBypassProxy.SetBounds(lblAddress.Left, txtAddress.Top + txtAddress.Height + 4, gbbProxy.Width - 16, txtAddress.Height)

        gbbExceptions.SetBounds(lblAddress.Left, chkBypassProxy.Top + chkBypassProxy.Height + 4, gbbProxy.Width - 16, 24)
        lblExpDir.SetBounds(8, txtAddress.Height, gbbProxy.Width - 16, txtAddress.Height)
        txtExceptions.SetBounds(lblExpDir.Left, lblExpDir.Top + lblExpDir.Height + 4, gbbExceptions.Width - 16, txtAddress.Height * 3)
        lblExcSemiSir.SetBounds(lblExpDir.Left, txtExceptions.Top + txtExceptions.Height + 4, gbbProxy.Width - 16, txtAddress.Height)
        ' Group heights are set after their contents are placed, and gbbProxy's height depends on
        ' gbbExceptions', so these steps must stay in this order.
        gbbExceptions.Height = lblExcSemiSir.Top + lblExcSemiSir.Height + 8

        gbbProxy.Height = gbbExceptions.Top + gbbExceptions.Height + 8

        btnCancel.SetBounds(ClientSize.Width - (btnCancel.Width + 8), gbbProxy.Top + gbbProxy.Height + 4, btnCancel.Width, btnCancel.Height)
        btnSave.SetBounds(btnCancel.Left - (btnCancel.Width + 4), btnCancel.Top, btnCancel.Width, btnCancel.Height)

        Dim iOffset As Integer

        ' The offset is client height minus outer height, a negative number. For example, outer
        ' 300 and client 270 give -30. If the buttons end at 250, the height becomes 250+8+30=288.
        iOffset = Me.ClientSize.Height - Me.Height

        Me.Height = btnCancel.Top + btnCancel.Height + 8 - iOffset

        ' This is placed after the resize because it is measured from the new client bottom.
        cmdHelp.SetBounds(8, ClientSize.Height - (cmdHelp.Height + 8), cmdHelp.Width, cmdHelp.Height)
        gr.Dispose()
        pic.Dispose()
    End Sub

    Private Sub optUseProxy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optUseProxy.CheckedChanged

        gbbProxy.Enabled = optUseProxy.Checked

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = DialogResult.Cancel
        Close()

    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click

        DialogResult = DialogResult.OK
        Close()

    End Sub

    Public Overloads Function ShowDialog(ByVal owner As Form, ByRef iProxyType As ProxyType, ByRef Proxy As WebProxy) As DialogResult

        If iProxyType = ProxyType.NoProxy Then optNoProxy.Checked = True
        If iProxyType = ProxyType.Inherit Then optDefaultProxy.Checked = True
        If iProxyType = ProxyType.New Then optUseProxy.Checked = True

        ' Setting Checked to its current value does not raise CheckedChanged, so the handler is
        ' called directly to sync the group's enabled state.
        optUseProxy_CheckedChanged("ShowDialog", New System.EventArgs)

        If Not Proxy Is Nothing Then
            If Proxy.Address Is Nothing Then
                txtAddress.Text = ""
            Else
                txtAddress.Text = Proxy.Address.ToString & ""
            End If

            Dim sExceptions As String = "", sBypass As String
            ' Entries are joined with the same semicolon that Save splits on.
            For Each sBypass In Proxy.BypassList
                If sExceptions = "" Then
                    sExceptions = sBypass
                Else
                    sExceptions += ";" & sBypass
                End If
            Next

            txtExceptions.Text = sExceptions

            chkBypassProxy.Checked = Proxy.BypassProxyOnLocal

        Else

            txtAddress.Text = ""
            txtExceptions.Text = ""

            ' With no existing proxy, local bypass defaults to on.
            chkBypassProxy.Checked = True

        End If

        ' A cancelled dialog leaves the caller's proxy type and proxy as they were.
        If MyBase.ShowDialog(owner) <> DialogResult.OK Then Return DialogResult

        If optNoProxy.Checked Then iProxyType = ProxyType.NoProxy
        If optDefaultProxy.Checked Then iProxyType = ProxyType.Inherit
        If optUseProxy.Checked Then iProxyType = ProxyType.New

        If optUseProxy.Checked Then

            ' A new WebProxy replaces the caller's object instead of editing it; any other choice
            ' returns Nothing.
            Proxy = New WebProxy

            ' An address typed without a scheme, such as "127.0.0.1:8080", is taken as http. Other
            ' text that Uri cannot parse throws UriFormatException here, after the form has closed.
            If Not txtAddress.Text = "" Then Proxy.Address = New Uri(If(txtAddress.Text.Contains("://"), "", "http://") & txtAddress.Text)

            ' Split keeps empty entries, so "a;;b" yields three items, one of them empty.
            If Not txtExceptions.Text = "" Then Proxy.BypassList = txtExceptions.Text.Split(";"c)

            Proxy.BypassProxyOnLocal = chkBypassProxy.Checked

        Else

            Proxy = Nothing

        End If

        Return DialogResult

    End Function

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        CurrentHelp = HelpEnum.ProxyForm
        ' Help is routed to the main form's dynamic help handler, with "ProxyForm" passed as the
        ' sender.
        frmMain.mnuHelpDynamic_Click("ProxyForm", e)
    End Sub

End Class
