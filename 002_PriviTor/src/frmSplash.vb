Option Strict On
Option Explicit On
Public Class frmSplash

    Dim FadeCntr As Integer

    Private Sub frmSplash_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        On Error Resume Next
        'Erase our temp files
        Dim i As Integer
        For i = 0 To 9
            ' Only Add_0 to Add_9 are removed; On Error Resume Next skips any that cannot be
            ' deleted.
            Dim fTemp As New System.IO.FileInfo(System.IO.Path.GetTempPath & "\PriviTor\Add_" & i & ".html")
            If fTemp.Exists Then fTemp.Delete()
        Next
    End Sub

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim gr As System.Drawing.Graphics
        Dim EmptyPic As New PictureBox
        gr = EmptyPic.CreateGraphics
        'set our visual stiles on
        Application.EnableVisualStyles()
        Application.DoEvents()
        'set the parent and size of the lblVersion
        lblVersion.Parent = Me
        lblVersion.Top = 2
        lblVersion.Left = 2
        lblVersion.Width = pctSplash.Width + 16 - 4
        'set the background transparent
        lblVersion.BackColor = Color.Transparent
        'get the assembly info
        GetAssemblyInfo.GetData()
        'put version on the lables text
        lblVersion.Text = "Version: " & GetAssemblyInfo.AppData.Version.Major & "." _
            & GetAssemblyInfo.AppData.Version.Minor & "." & GetAssemblyInfo.AppData.Version.Build
        ' Sizing the label to its measured text lets pctSplash sit directly below it.
        lblVersion.Height = CInt(gr.MeasureString(lblVersion.Text, lblVersion.Font).Height)
        pctSplash.Top = lblVersion.Top + lblVersion.Height
        pctSplash.Left = 8
        ' Centres pctBramezo across the image width plus 16 pixels of margin.
        pctBramezo.Left = CInt((pctSplash.Image.Width + 16 - pctBramezo.Width) / 2)
        pctBramezo.Top = pctSplash.Top + pctSplash.Height + 4
        Dim nBorder As Integer
        ' nBorder is client size minus outer size, minus the border, so subtracting it adds the
        ' border back. Example: client 129, outer 135 gives nBorder -6.
        nBorder = Me.ClientSize.Width - Me.Width
        Me.Width = pctSplash.Image.Width + 16 - nBorder
        nBorder = Me.ClientSize.Height - Me.Height
        Me.Height = pctBramezo.Top + pctBramezo.Height + 8 - nBorder
        Application.DoEvents()
        gr.Dispose()
        EmptyPic.Dispose()
    End Sub

    Private Sub frmSplash_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The form is put on screen only after Load returns, so the fades run from here.
        StartUp()
        Application.DoEvents()
    End Sub

    Private Sub tmrFadeIn_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFadeIn.Tick
        ' Opacity runs from 0 to 1 in steps of 0.01.
        Me.Opacity = FadeCntr / 100
        If FadeCntr < 100 Then
            FadeCntr = FadeCntr + 1
        Else
            tmrFadeIn.Enabled = False
        End If
    End Sub

    Private Sub tmrFadeOut_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFadeOut.Tick
        Me.Opacity = FadeCntr / 100
        If FadeCntr > 0 Then
            FadeCntr = FadeCntr - 1
        Else
            tmrFadeOut.Enabled = False
        End If
    End Sub

    Private Sub StartUp()
        Dim Cmd As String
        Dim ShowSplash As Boolean

        'check our command string
        Cmd = mdlMain.CheckStartCommand
        'check if we are to show the splash screen
        ShowSplash = CBool(BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowSplash", CStr(True), True))
        Application.DoEvents()
        'check if we're re-mapping
        If Cmd = "-M" Then
            'End the application
            End
        End If
        'only show the splash if save we're fading
        If ShowSplash = True Then
            Me.Show()
            Me.tmrFadeIn.Enabled = True
            ' Pumping messages lets tmrFadeIn tick while this waits; 100 steps at 15 ms take at
            ' least about 1.5 s.
            While FadeCntr < 100
                Application.DoEvents()
            End While
        End If

        'let's run it baby
        IsDebuggerPresent()
        Application.DoEvents()
        MainStartUp()
        Application.DoEvents()
        'fade out if we were showing the splash
        If ShowSplash = True Then
            'fade out the form
            Me.tmrFadeOut.Enabled = True
            ' Counts FadeCntr back from 100, where the fade-in left it, to 0 before the next form
            ' appears.
            While FadeCntr > 0
                Application.DoEvents()
            End While
        End If
        'show the form depending on the Cmd
        If Cmd = "-O" Then
            ' With -O only the options dialog opens, owned by frmMain.
            frmOptions.ShowDialog(frmMain)
            ' Disposed while its owner can still lay itself out, then the program ends as with -M.
            frmOptions.Dispose()
            End
        Else
            frmMain.Show()
            If StartFile.Length > 0 Then
                frmMain.OpenFile(StartFile)
            End If
        End If
    End Sub

End Class
