Imports System.IO
Imports System.Xml
Imports Microsoft.Win32
Imports PriviTor

' Options, Settings, Help and the updates, run through frmMain's menus as a user would, against
' the stub server behind http_proxy. frmMain is disposed, never closed (its Closed handler ends
' the process).
Public Class SettingsTests

    Private Shared Function Value(ByVal key As String, ByVal name As String) As Object
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(key)
            Return If(k Is Nothing, Nothing, k.GetValue(name))
        End Using
    End Function

    Private Shared Function Find(Of T As Control)(ByVal dialog As Form, ByVal name As String) As T
        Return CType(dialog.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub OptionsSaveTheirValuesAndRefuseAMissingFileTypesFile()
        ' The application's own FileTypes.xml beside the test binaries; this path exists, so the
        ' second Save can accept it.
        Dim types As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FileTypes.xml")
        Using main As New frmMain()
            main.Show()
            ' Set inside the callback after the refused Save but before Cancel, so it captures
            ' what the registry held while the dialog was still open.
            Dim refused As String = Nothing
            Using answer As New AutoAnswer(DialogResult.OK, Sub(dialog As Form)
                                                                If dialog.Name <> "frmOptions" Then Return
                                                                ' The path does not exist, so Save is expected to
                                                                ' raise the "cannot be found" message, which becomes
                                                                ' the second entry of Seen.
                                                                Find(Of TextBox)(dialog, "txtFileType").Text = "/nowhere/FileTypes.xml"
                                                                Find(Of TextBox)(dialog, "txtTimeout").Text = "4321"
                                                                Find(Of Button)(dialog, "btnSave").PerformClick()
                                                                ' The ?. allows for a first run where Timeout was
                                                                ' never written: refused then stays Nothing, and the
                                                                ' NotEqual below still holds.
                                                                refused = Value("SOFTWARE\BramezoSystems\PriviTor\Options", "Timeout")?.ToString()
                                                                Find(Of Button)(dialog, "btnCancel").PerformClick()
                                                            End Sub)
                main.mnuToolsOptions.PerformClick()
                ' Seen is expected to list the dialog's name first, then the text of the message
                ' box it raised.
                Assert.Equal({"frmOptions", "The file, '/nowhere/FileTypes.xml,' cannot be found! Please check the file and try again."}, answer.Seen)
            End Using
            Assert.NotEqual("4321", refused)

            Using answer As New AutoAnswer(DialogResult.OK, Sub(dialog As Form)
                                                                If dialog.Name <> "frmOptions" Then Return
                                                                Find(Of TextBox)(dialog, "txtFileType").Text = types
                                                                ' Both values are out of range. The asserts below
                                                                ' expect Timeout stored as -1 and redirections as 1,
                                                                ' so Save is expected to clamp them rather than
                                                                ' refuse them.
                                                                Find(Of TextBox)(dialog, "txtTimeout").Text = "-20"
                                                                Find(Of TextBox)(dialog, "txtMaximumAutomaticRedirections").Text = "0"
                                                                ' Moving focus through each box in turn lets any
                                                                ' Leave or validation handlers on them run before
                                                                ' Save, as a user tabbing through the fields would.
                                                                dialog.Controls.Find("txtTimeout", True)(0).Focus()
                                                                Find(Of TextBox)(dialog, "txtMaximumAutomaticRedirections").Focus()
                                                                Find(Of TextBox)(dialog, "txtFileType").Focus()
                                                                Find(Of CheckBox)(dialog, "chkStripLinks").Checked = False
                                                                Find(Of Button)(dialog, "btnSave").PerformClick()
                                                            End Sub)
                main.mnuToolsOptions.PerformClick()
            End Using
            ' ToString compares the values the same way whether the registry holds them as strings
            ' or as numbers.
            Assert.Equal("-1", Value("SOFTWARE\BramezoSystems\PriviTor\Options", "Timeout").ToString())
            Assert.Equal("1", Value("SOFTWARE\BramezoSystems\PriviTor\Options", "MaximumAutomaticRedirections").ToString())
            ' The file-types path is checked under a separate Data key, not beside the other
            ' options.
            Assert.Equal(types, Value("SOFTWARE\CydeRex\PriviTor\Data", "FileTypes"))
            Assert.False(CBool(Value("SOFTWARE\BramezoSystems\PriviTor\Options", "StripLinks")))

            ' Starts as True, so the assert below also fails if the callback never sees
            ' frmOptions.
            Dim shown As Boolean = True
            ' Cancel makes this pass read the dialog without saving anything.
            Using answer As New AutoAnswer(DialogResult.Cancel, Sub(dialog As Form)
                                                                    If dialog.Name = "frmOptions" Then shown = Find(Of CheckBox)(dialog, "chkStripLinks").Checked
                                                                End Sub)
                main.mnuToolsOptions.PerformClick()
            End Using
            Assert.False(shown)

            ' The proxy dialog takes an address without a scheme as http; Cancel keeps the saved one.
            For Each entry As Object() In {New Object() {DialogResult.OK, "127.0.0.1:8080"}, New Object() {DialogResult.Cancel, "no proxy here"}}
                ' One callback handles both dialogs. For frmOptions it clicks btnProxy, and for
                ' the frmProxy that opens it selects the proxy and types the address. The entry's
                ' DialogResult is the answer that frmProxy then gets.
                Using answer As New AutoAnswer(CType(entry(0), DialogResult), Sub(dialog As Form)
                                                                                  If dialog.Name = "frmOptions" Then Find(Of Button)(dialog, "btnProxy").PerformClick()
                                                                                  If dialog.Name <> "frmProxy" Then Return
                                                                                  Find(Of RadioButton)(dialog, "optUseProxy").Checked = True
                                                                                  Find(Of TextBox)(dialog, "txtAddress").Text = CStr(entry(1))
                                                                              End Sub)
                    main.mnuToolsOptions.PerformClick()
                    ' Each pass is expected to see exactly these two dialogs, with no message box.
                    Assert.Equal({"frmOptions", "frmProxy"}, answer.Seen)
                End Using
                Assert.Equal("http://127.0.0.1:8080/", Value("SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxyAddress"))
            Next
        End Using
        ' This runs after frmMain is disposed. It removes the proxy choice made above and puts
        ' back StripLinks, which this test turned off, so later tests start from those settings.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\BramezoSystems\PriviTor\Settings").DeleteValue("ProxySetting")
        Registry.CurrentUser.CreateSubKey("SOFTWARE\BramezoSystems\PriviTor\Options").SetValue("StripLinks", "True")
    End Sub

    <Fact>
    Public Sub SettingsRefuseDaysThatAreNotANumber()
        ' Seeds a known value, so the final assert shows that 14 was written by this run and is
        ' not a leftover.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\CydeRex\PriviTor\Settings").SetValue("AutoUpdateDays", "30")
        Using main As New frmMain()
            main.Show()
            Using answer As New AutoAnswer(DialogResult.OK, Sub(dialog As Form)
                                                                If dialog.Name <> "frmSettings" Then Return
                                                                ' The first OK, with text that is not a number, must
                                                                ' be refused with a message while the dialog stays
                                                                ' open. The second OK, with 14, is accepted. Only
                                                                ' one message is expected in Seen.
                                                                Find(Of TextBox)(dialog, "txtUpdate").Text = "soon"
                                                                Find(Of Button)(dialog, "cmdOk").PerformClick()
                                                                Find(Of TextBox)(dialog, "txtUpdate").Text = "14"
                                                                Find(Of Button)(dialog, "cmdOk").PerformClick()
                                                            End Sub)
                main.mnuToolsSettings.PerformClick()
                Assert.Equal({"frmSettings", "The value entered in the number of days is not a number! Please re-enter a value."}, answer.Seen)
            End Using
        End Using
        Assert.Equal("14", Value("SOFTWARE\CydeRex\PriviTor\Settings", "AutoUpdateDays"))
    End Sub

    <Fact>
    Public Sub CheckForUpdatesAddsTheServersNewFileTypes()
        ' A unique temporary copy, so the merge writes there and not into the FileTypes.xml beside
        ' the binaries.
        Dim types As String = Path.Combine(Path.GetTempPath(), "types" & Guid.NewGuid().ToString("N") & ".xml")
        ' A comment among the types is skipped, by the update and by the table that Export and links read.
        File.WriteAllText(types, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FileTypes.xml")).Replace("<FileVersion>", "<!-- types --><FileVersion>"))
        ' Points the application at the copy through the Data key before frmMain is created.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\CydeRex\PriviTor\Data").SetValue("FileTypes", types)
        Using main As New frmMain()
            main.Show()
            ' GetFileTypes must still load the copy with the comment inserted.
            Assert.True(main.GetFileTypes())
            ' No callback is given. An empty Seen afterwards means the update ran without showing
            ' any dialog or message.
            Using answer As New AutoAnswer(DialogResult.OK)
                main.mnuHelpUpdates.PerformClick()
                Assert.Empty(answer.Seen)
            End Using
        End Using
        Dim merged As New XmlDocument()
        merged.Load(types)
        ' After the merge the version is 2, a jsp entry exists with its Type, and htm appears
        ' once, so entries already present are not duplicated.
        Assert.Equal("2", merged.SelectSingleNode("/FileTypes/FileVersion").InnerText)
        Assert.Equal("Java server page", merged.SelectSingleNode("/FileTypes/Ext[.='jsp']/@Type").Value)
        Assert.Equal(1, merged.SelectNodes("/FileTypes/Ext[.='htm']").Count)
    End Sub

    <Fact>
    Public Sub DynamicHelpShowsTheTopicOfTheCurrentForm()
        Using main As New frmMain()
            main.Show()
            ' The help topic is set directly. PerformSelect raises the Help menu's Select event,
            ' as opening the menu would, before Dynamic is clicked.
            mdlMain.CurrentHelp = mdlMain.HelpEnum.FindForm
            main.mnuHelp.PerformSelect()
            main.mnuHelpDynamic.PerformClick()
        End Using
        ' The last line of the log in the STUB_LOGS directory is taken as the path of the file the
        ' help launch wrote. Backslashes become slashes so that a Windows-style path opens on this
        ' file system.
        Dim log As String() = File.ReadAllLines(Path.Combine(Environment.GetEnvironmentVariable("STUB_LOGS"), "shdocvw.log"))
        Dim launcher As String = File.ReadAllText(log(log.Length - 1).Replace("\", "/"))
        Assert.Contains("robo.dll?mgr=agm\u0026project=PriviTor\u0026topic=4\u0026app=PriviTor", launcher)
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblysVersionBuildAndCopyright()
        Dim texts As String() = Nothing
        Using main As New frmMain()
            main.Show()
            Using answer As New AutoAnswer(DialogResult.OK, Sub(dialog As Form)
                                                                ' This callback does not check the dialog's name, so
                                                                ' it reads these labels from whichever dialog the
                                                                ' About item shows.
                                                                texts = {"lblVersion", "lblBuild", "lblCopyright"}.Select(Function(n) dialog.Controls.Find(n, True)(0).Text).ToArray()
                                                            End Sub)
                main.mnuHelpAbout.PerformClick()
            End Using
        End Using
        Assert.Equal({"Version: Beta 1.0", "Build: 0", "Copyright © CydeRex"}, texts)
    End Sub

    <Fact>
    Public Sub AnExceptionInAUiHandlerOpensTheErrorForm()
        Using main As New frmMain()
            main.Show()
            Using failing As New Form()
                ' Load throws as soon as the form is shown. The test expects the application's
                ' handling of UI exceptions to open frmError instead of ending the process.
                AddHandler failing.Load, Sub() Throw New InvalidOperationException("Handler failed")
                failing.Show()
            End Using
            Dim errorForm As Form = Nothing
            ' The error form can appear only after messages are processed. The check therefore
            ' goes through AutoAnswer.Pump, whose result says whether the condition came true.
            Assert.True(AutoAnswer.Pump(Function()
                                            errorForm = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = "frmError" AndAlso f.Visible)
                                            Return errorForm IsNot Nothing
                                        End Function))
            Assert.Equal("Handler failed", errorForm.Controls.Find("lblErrorMessage", True)(0).Text)
            ' Closed explicitly, so the error form does not outlive this test.
            errorForm.Close()
        End Using
    End Sub

End Class
