Imports System.Diagnostics
Imports System.IO
Imports Microsoft.Win32
Imports PriviTor

' The program runs as test.sh starts it, through stubs/run.sh: the stub server behind http_proxy,
' the native stand-ins on LD_LIBRARY_PATH and an X display.
Public Class StartTests

    ''' <summary>
    ''' The built executable beside the test assembly, which Start runs under mono.
    ''' </summary>
    Private Shared ReadOnly Program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PriviTor.exe")

    ''' <summary>
    ''' CreateSubKey opens the Settings key, creating it on a first run.
    ''' </summary>
    Private Shared Sub Settings(ByVal name As String, ByVal value As Object)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\CydeRex\PriviTor\Settings")
            key.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>
    ''' Every start first turns off the splash and records the last update as now, so each run
    ''' begins from the same settings. The program path is quoted so that spaces in it survive.
    ''' </summary>
    Private Shared Function Start(ByVal arguments As String) As Process
        Settings("ShowSplash", "False")
        Settings("AutoUpdateLast", CStr(Now()))
        Return Process.Start(New ProcessStartInfo("mono", """" & Program & """ " & arguments) With {.UseShellExecute = False})
    End Function

    ''' <summary>
    ''' xwininfo prints every window of the root with its title and absolute +x+y position. The
    ''' tests parse that text.
    ''' </summary>
    Private Shared Function WindowNames() As String
        Dim info As New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using xwininfo As Process = Process.Start(info)
            Return xwininfo.StandardOutput.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Waits for xdotool to finish, so each move and click is done before the next step.
    ''' </summary>
    Private Shared Sub XDoTool(ByVal arguments As String)
        Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False}).WaitForExit()
    End Sub

    ''' <summary>
    ''' A unique temporary project holding one root node with one child, in the format OpenFile
    ''' reads.
    ''' </summary>
    Private Shared Function SavedProject() As String
        Dim file As String = Path.Combine(Path.GetTempPath(), "Start" & Guid.NewGuid().ToString("N") & ".xcl")
        IO.File.WriteAllText(file, "<Node Name=""Example"" URL=""http://www.example.com/"">3C68746D6C3E<Node Name=""About"" URL=""http://www.example.com/about.htm"" /></Node>")
        Return file
    End Function

    <Fact>
    Public Sub MinusMEndsAtOnce()
        Using priviTor As Process = Start("-M")
            ' -M is expected to end the process with exit code 0 within 20 seconds.
            Assert.True(priviTor.WaitForExit(20000))
            Assert.Equal(0, priviTor.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub AFileArgumentOpensItsNodesInTheMainWindow()
        Dim file As String = SavedProject()
        Using priviTor As Process = Start(file)
            Dim shown As Text.RegularExpressions.Match = Nothing
            ' Polls up to 60 times, 500 ms apart, about 30 s in all. It stops early if the process
            ' exits or the main window appears.
            For i As Integer = 1 To 60
                Threading.Thread.Sleep(500)
                If priviTor.HasExited Then Exit For
                ' Captures the window's absolute x and y from the +x+y that follows its size in
                ' the tree listing.
                shown = Text.RegularExpressions.Regex.Match(WindowNames(), """PriviTor"": \(\)\s+\S+\s+\+(\d+)\+(\d+)")
                If shown.Success Then Exit For
            Next
            Dim saved As String = ""
            If shown.Success Then
                ' File > Save writes the tree back to the file it was opened from.
                Threading.Thread.Sleep(1000)
                Dim x As Integer = CInt(shown.Groups(1).Value), y As Integer = CInt(shown.Groups(2).Value)
                ' Clicks are offsets from the window's origin. For a window at +100+50, the first
                ' click lands at 113,60 on the menu bar and the second at 148,131 on the menu
                ' item.
                XDoTool("mousemove " & x + 13 & " " & y + 10 & " click 1")
                Threading.Thread.Sleep(700)
                XDoTool("mousemove " & x + 48 & " " & y + 81 & " click 1")
                For i As Integer = 1 To 20
                    Threading.Thread.Sleep(500)
                    saved = IO.File.ReadAllText(file)
                    ' The saved file is taken as rewritten once it gains an XML declaration, which
                    ' the file written by SavedProject lacks.
                    If saved.Contains("<?xml") Then Exit For
                Next
            End If
            ' Read before Kill, and Kill comes before any assert, so a failing assert never leaves
            ' the program running.
            Dim running As Boolean = Not priviTor.HasExited
            If running Then priviTor.Kill()
            Assert.True(running)
            Assert.True(shown.Success)
            Assert.Contains("<?xml", saved)
            Assert.Contains("Name=""Example""", saved)
            Assert.Contains("Name=""About""", saved)
        End Using
    End Sub

    <Fact>
    Public Sub OpenFileFillsTheTreeFromASavedProject()
        Using main As New frmMain()
            main.Show()
            ' Lets the shown form process its pending messages before OpenFile fills the tree.
            Application.DoEvents()
            main.OpenFile(SavedProject())
            Assert.Equal(1, main.tvwList.Nodes.Count)
            Dim root As TreeNode = main.tvwList.Nodes(0)
            Assert.Equal("Example", root.Text)
            Assert.Equal("http://www.example.com/", CType(root.Tag, mdlMain.URLItem).URL)
            Assert.Equal("About", root.Nodes(0).Text)
            Assert.Equal("http://www.example.com/about.htm", CType(root.Nodes(0).Tag, mdlMain.URLItem).URL)
        End Using
    End Sub

End Class
