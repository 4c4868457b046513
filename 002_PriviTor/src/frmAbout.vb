Option Explicit On
Option Strict On

Public Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim obj As New PictureBox
        Dim Graph As Graphics = obj.CreateGraphics
        GetAssemblyInfo.GetData()
        Dim intTitleBar As Integer

        ' ClientSize.Width minus Width is the negative border width, so subtracting it adds the
        ' border back. With a 16-pixel frame and a 300-pixel panel, Width becomes 332 and the
        ' client area 316, leaving an 8-pixel margin on each side.
        intTitleBar = Me.ClientSize.Width - Me.Width
        Me.Width = (Me.pnlAbout.Width + 16) - intTitleBar

        Me.lblVersion.Text = "Version: Beta " & _
            System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString & "." & _
            System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString

        Me.lblVersion.SetBounds(8, 8, Me.ClientSize.Width - 16, Me.lblVersion.Height)
        Me.lblBuild.Text = "Build: " & _
            System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build.ToString
        Me.lblBuild.SetBounds(Me.lblVersion.Left, Me.lblVersion.Top + Me.lblVersion.Height, Me.lblVersion.Width, Me.lblVersion.Height)

        Me.pctTitle.SetBounds(8, 8, Me.pctTitle.Image.Width, Me.pctTitle.Image.Height)

        ' The height of 25 is provisional; the real height is set once the buttons are placed at
        ' the bottom.
        Me.pnlAbout.SetBounds(8, (Me.pctTitle.Top + Me.pctTitle.Height) + 4, Me.lblLegal.Width + 16, 25)
        Me.lblCopyright.Text = GetAssemblyInfo.AppData.copyrtAttr.Copyright
        Me.lblCopyright.SetBounds(8, 8, Me.pnlAbout.Width - 16, Me.lblCopyright.Height)
        ' Reparenting makes the bounds from the line above relative to the panel, and the
        ' transparent back colour lets the panel show through.
        Me.lblCopyright.Parent = Me.pnlAbout
        Me.lblCopyright.BackColor = Color.Transparent
        Me.lblCopyright.ForeColor = Color.Black
        ' Centres the link horizontally in the panel: for a 316-wide panel and a 101-wide label,
        ' (316 - 101) / 2 = 107.5, which CInt rounds to 108.
        Me.lblSelneTix.SetBounds(CInt((Me.pnlAbout.Width - Me.lblSelneTix.Width) / 2), (Me.lblCopyright.Top + Me.lblCopyright.Height), Me.lblSelneTix.Width, Me.lblSelneTix.Height)
        Me.lblEULA.SetBounds(8, (Me.lblSelneTix.Top + Me.lblSelneTix.Height) + 4, (Me.lblLegal.Width), Me.lblEULA.Height)
        Me.lblLegal.SetBounds(8, (Me.lblEULA.Top + Me.lblEULA.Height) + 4, Me.pnlAbout.Width - 16, Me.lblLegal.Height)
        Me.pctBramezo.SetBounds((Me.pnlAbout.Width - (Me.pctBramezo.Image.Width + 8)), (Me.lblLegal.Top + Me.lblLegal.Height) + 4, Me.pctBramezo.Image.Width, Me.pctBramezo.Image.Height)
        ' Puts the button's bottom edge level with the bottom of the picture to its right.
        Me.cmdOk.SetBounds(8, (Me.pctBramezo.Top + Me.pctBramezo.Height) - Me.cmdOk.Height, Me.cmdOk.Width, Me.cmdOk.Height)
        Me.cmdSystem.SetBounds(Me.cmdOk.Width + Me.cmdOk.Left + 4, Me.cmdOk.Top, Me.cmdOk.Width, Me.cmdOk.Height)
        Me.pnlAbout.Height = (Me.cmdOk.Top + Me.cmdOk.Height) + 8

        Dim intTitleBarHeight As Integer
        intTitleBarHeight = Me.ClientSize.Height - Me.Height
        ' Uses the same border correction as the width so the client area ends 8 pixels below the
        ' panel.
        Me.Height = (Me.pnlAbout.Top + Me.pnlAbout.Height) + 8 - intTitleBarHeight
        Graph.Dispose()
        obj.Dispose()
    End Sub
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub
    Private Sub lblPriviTorWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.vendor.example/PriviTor")
    End Sub
    Private Sub cmdSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSystem.Click
        System.Diagnostics.Process.Start("http://www.vendor.example/Support")
    End Sub
    Public Sub StartSysInfo()
        ' A missing registry key or an empty Path value raises an exception, and the handler below
        ' turns every failure into an error message box instead of letting it propagate.
        Try
            Dim rk As Microsoft.Win32.RegistryKey
            Dim WinPath As String
            rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Shared Tools\MSInfo")
            If rk Is Nothing Then
                Throw New Exception("Registry key not found")
            End If
            WinPath = rk.GetValue("Path", "").ToString
            rk.Close()
            If WinPath = "" Then
                Throw New Exception("Registry Path value not found")
            End If
            Dim oProcess As Process
            oProcess = Process.Start(WinPath)
            ' Blocks the calling thread until the launched tool exits.
            oProcess.WaitForExit()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub lblSelneTix_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSelneTix.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

    Private Sub lblEULA_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblEULA.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub
End Class
