Imports System.IO
Imports RoboHelp
Imports RoboHelp.RoboHelpAPI
Imports RoboHelp.RoboEngine

' The help server is the RoboEngine stand-in of stubs/StubServer (data/robohelp.xml), reached
' through http_proxy; the browser, WinHelp and HtmlHelp stand-ins log to $STUB_LOGS.
Public Class HelpTests

    Private Shared ReadOnly Logs As String = Environment.GetEnvironmentVariable("STUB_LOGS")
    ''' <summary>
    ''' Each test instance gets its own temp folder, so help files written by one test do not affect
    ''' another.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "help" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Private Function HelpFile(ByVal name As String) As String
        Dim file As String = Path.Combine(Folder, name)
        ' The content is irrelevant; the file only has to exist so the local path resolves.
        IO.File.WriteAllText(file, "help")
        Return file
    End Function

    Private Shared Function LastLine(ByVal log As String) As String
        Dim lines As String() = IO.File.ReadAllLines(Path.Combine(Logs, log))
        Return lines(lines.Length - 1)
    End Function

    <Fact>
    Public Sub TheTesterKeepsItsUrlsAndFallsBackToTheSampleAddress()
        ' The first tester clears the primary URL and closes. The second then shows the sample
        ' address, so an empty saved URL falls back to it. The third reads back the values saved
        ' by the Close button.
        Using tester As New CFormMain()
            tester.Show()
            tester.m_cPrimaryURL.Text = ""
            tester.Close()
        End Using
        Using tester As New CFormMain()
            tester.Show()
            Assert.Equal("http://www.help-server.example/roboapi.asp?project=ActionEdit", tester.m_cPrimaryURL.Text)
            tester.m_cPrimaryURL.Text = "http://help.example/roboapi.asp?project=ActionEdit>main"
            tester.m_cBackupURL.Text = "C:\help\ActionEdit.chm"
            tester.m_cContextID.Text = "12"
            tester.m_cClose.PerformClick()
        End Using
        Using tester As New CFormMain()
            tester.Show()
            Assert.Equal("http://help.example/roboapi.asp?project=ActionEdit>main", tester.m_cPrimaryURL.Text)
            Assert.Equal("C:\help\ActionEdit.chm", tester.m_cBackupURL.Text)
            Assert.Equal("12", tester.m_cContextID.Text)
            tester.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WebHelpOpensTheTopicUrlForEachCommand()
        Dim page As String = HelpFile("index.htm")
        Dim api As New CRoboHelpAPI()
        ' A ">main" suffix names the window. A context call logs "#<id=42>>wnd=main", while TOC,
        ' index and search log "cmd=toc", "cmd=idx" and "cmd=fts" with no window. The context id
        ' appears only for the context command, and command 9 is rejected with False.
        Assert.True(api.RH_ShowHelp(0, page & ">main", CRoboHelpAPI.CSH_DISPLAY_CONTEXT, 42))
        Assert.Equal(page & "#<id=42>>wnd=main", LastLine("shdocvw.log"))
        Assert.True(api.RH_ShowHelp(0, page, CRoboHelpAPI.CSH_DISPLAY_TOC, 42))
        Assert.Equal(page & "#<cmd=toc", LastLine("shdocvw.log"))
        Assert.True(api.RH_ShowHelp(0, page, CRoboHelpAPI.CSH_DISPLAY_INDEX, 0))
        Assert.Equal(page & "#<cmd=idx", LastLine("shdocvw.log"))
        Assert.True(api.RH_ShowHelp(0, page, CRoboHelpAPI.CSH_DISPLAY_SEARCH, 0))
        Assert.Equal(page & "#<cmd=fts", LastLine("shdocvw.log"))
        Assert.False(api.RH_ShowHelp(0, page, 9, 0))
    End Sub

    <Fact>
    Public Sub WebHelpOnASiteIsOpenedOnlyWhenThePageIsThere()
        ' The port is picked at random from 20000 to 29999. The thread answers 200 only for
        ' /help/index.htm and 404 for anything else. Its loop ends when GetContext throws after
        ' the listener is disposed, and it is a background thread so it cannot keep the test
        ' process alive.
        Dim port As Integer = New Random().Next(20000, 30000)
        Using site As New Net.HttpListener()
            site.Prefixes.Add("http://127.0.0.1:" & port & "/")
            site.Start()
            Dim serve As New Threading.Thread(Sub()
                                                  Try
                                                      Do
                                                          Dim context As Net.HttpListenerContext = site.GetContext()
                                                          context.Response.StatusCode = If(context.Request.Url.AbsolutePath = "/help/index.htm", 200, 404)
                                                          context.Response.Close()
                                                      Loop
                                                  Catch ex As Exception
                                                  End Try
                                              End Sub)
            serve.IsBackground = True
            serve.Start()
            Dim api As New CRoboHelpAPI()
            Dim found As String = "http://127.0.0.1:" & port & "/help/index.htm"
            Assert.True(api.RH_ShowHelp(0, found & ">main", CRoboHelpAPI.CSH_DISPLAY_INDEX, 0))
            Assert.Equal(found & "#<cmd=idx>>wnd=main", LastLine("shdocvw.log"))
            ' A page the site answers with 404 gives False, and the log's last line is unchanged,
            ' so no browser was opened.
            Assert.False(api.RH_ShowHelp(0, "http://127.0.0.1:" & port & "/help/missing.htm", CRoboHelpAPI.CSH_DISPLAY_INDEX, 0))
            Assert.Equal(found & "#<cmd=idx>>wnd=main", LastLine("shdocvw.log"))
        End Using
    End Sub

    <Fact>
    Public Sub TheBackupPrefersAnExactMatchThenCarriesTheCallersWindow()
        ' The primary file does not exist. Two offline associations are made: primary ">alt" to
        ' plain.chm with window alt, and primary ">main" to exact.chm.
        Dim primary As String = Path.Combine(Folder, "missing.chm")
        Dim plain As String = HelpFile("plain.chm")
        Dim exact As String = HelpFile("exact.chm")
        Dim api As New CRoboHelpAPI()
        api.RH_AssociateOfflineHelp(primary & ">alt", plain & ">alt")
        api.RH_AssociateOfflineHelp(primary & ">main", exact)

        ' Window main has an exact association, so exact.chm opens without a window suffix.
        Assert.True(api.RH_ShowHelp(0, primary & ">main", CRoboHelpAPI.CSH_DISPLAY_TOC, 0))
        Assert.Equal("HtmlHelp " & exact & " 1", LastLine("help.log"))
        ' Window side has no association of its own, so plain.chm is used and the caller's ">side"
        ' window is carried onto it.
        Assert.True(api.RH_ShowHelp(0, primary & ">side", CRoboHelpAPI.CSH_DISPLAY_CONTEXT, 7))
        Assert.Equal("HtmlHelp " & plain & ">side 15", LastLine("help.log"))
        Assert.True(api.RH_ShowHelp(0, primary, CRoboHelpAPI.CSH_DISPLAY_SEARCH, 0))
        Assert.Equal("HtmlHelp " & plain & " 3", LastLine("help.log"))

        Dim winHelp As String = HelpFile("old.hlp")
        ' A .hlp file goes to WinHelp rather than HtmlHelp; the context id 5 passed in does not
        ' appear in the logged line.
        Assert.True(api.RH_ShowHelp(0, winHelp, CRoboHelpAPI.CSH_DISPLAY_INDEX, 5))
        Assert.Equal("WinHelp " & winHelp & " 3 0", LastLine("help.log"))
        ' A fresh CRoboHelpAPI has no associations, so the same missing primary fails;
        ' associations belong to the instance that made them.
        Assert.False(New CRoboHelpAPI().RH_ShowHelp(0, primary, CRoboHelpAPI.CSH_DISPLAY_TOC, 0))
    End Sub

    <Fact>
    Public Sub EnterpriseHelpWritesTheLauncherPageWithTheServersWindow()
        Dim api As New CRoboHelpAPI()
        ' For a roboapi.asp address a launcher page named showhelp.htm is written and opened. The
        ' browser log line is its path, with backslashes turned into slashes before it is read.
        Assert.True(api.RH_ShowHelp(0, "http://help.example/roboapi.asp?project=ActionEdit>main", CRoboHelpAPI.CSH_DISPLAY_CONTEXT, 12))
        Dim launcher As String = LastLine("shdocvw.log")
        Assert.EndsWith("showhelp.htm", launcher)
        Dim html As String = IO.File.ReadAllText(launcher.Replace("\", "/"))
        Assert.Contains("var nLeft=100;var nTop=50;var nWidth=640;var nHeight=480;var bLeftPercent=0;", html)
        Assert.Contains("var bUseProp=1;var bToolbar=1;var bLocation=0;", html)
        Assert.Contains("var strWindowName='main';", html)
        Assert.Contains("var strURL='http://help.example/Robo/Bin/robo.dll?mgr=agm\u0026project=ActionEdit\u0026topic=12" &
                        "\u0026project=ActionEdit\u003Emain\u0026defagt=toc\u0026refer=VB Web Service';", html)
    End Sub

    <Fact>
    Public Sub AServerThatAnswersNoWindowIsSkippedAfterwards()
        Dim api As New CRoboHelpAPI()
        ' Counting server.log lines first means only requests made by this test are checked.
        Dim before As Integer = IO.File.ReadAllLines(Path.Combine(Logs, "server.log")).Length
        Assert.False(api.RH_ShowHelp(0, "http://nowindow.example/roboapi.asp?project=NoSuchProject", CRoboHelpAPI.CSH_DISPLAY_CONTEXT, 1))
        Assert.False(api.RH_ShowHelp(0, "http://nowindow.example/roboapi.asp?project=ActionEdit", CRoboHelpAPI.CSH_DISPLAY_CONTEXT, 1))
        Dim asked As String() = IO.File.ReadAllLines(Path.Combine(Logs, "server.log")).Skip(before).Where(Function(l) l.Contains("nowindow.example")).ToArray()
        ' Across both calls the nowindow.example server is asked exactly twice, first the version
        ' check and then RoboEngine.dll, and both calls return False.
        Assert.Equal(2, asked.Length)
        Assert.Contains("robo.dll?mgr=sys&cmd=ver", asked(0))
        Assert.Contains("RoboEngine.dll", asked(1))
    End Sub

    <Fact>
    Public Sub TheEngineReadsTheServersWindowAndSearchResults()
        Dim engine As New CRoboEngine()
        ' The last argument is "project|window"; the returned window takes "side" from it and
        ' builds the help URL with topic 15, width 30 as a percentage.
        Dim window As CRoboEngineWindow = engine.RoboWindow("help.example", "context", "15", "ActionEdit|side")
        Assert.Equal("side", window.m_strWindowName)
        Assert.Equal("http://help.example/Robo/Bin/robo.dll?mgr=agm&project=ActionEdit&topic=15", window.m_strHelpURL)
        Assert.False(window.m_bUseProp)
        Assert.True(window.m_bScrollbars)
        Assert.False(window.m_bToolbar)
        Assert.Equal(30, window.m_nWidth)
        Assert.True(window.m_bWidthPercent)

        Dim results As CRoboEngineResultEnum = engine.Search("help.example", "ActionEdit", "run a script")
        ' NextItem walks the results in order and returns Nothing once they run out.
        Dim first As CRoboEngineResult = results.NextItem()
        Assert.Equal("Running a script", first.m_strTitle)
        Assert.Equal("robo.dll?mgr=agm&project=ActionEdit&topic=15", first.m_strURL)
        Assert.Equal("Saving a script", results.NextItem().m_strTitle)
        Assert.True(first.m_nRank > 0)
        Assert.Null(results.NextItem())

        Dim fromXml As New CRoboEngineResultEnum()
        ' SetData parses XML directly; Rank is read as the integer 7.
        fromXml.SetData("<R><S><SearchResults><Rank>7</Rank><Image>i</Image><Type>t</Type><Frame>f</Frame><URL>u</URL><Summary>s</Summary><Title>T</Title></SearchResults></S></R>")
        Assert.Equal(7, fromXml.NextItem().m_nRank)
        ' A window given XML with an unexpected root element throws NullReferenceException.
        Assert.Throws(Of NullReferenceException)(Function() New CRoboEngineWindow().SetData("<Other/>"))

        ' Each check gives its connection back, so later checks of the same server are answered too.
        Assert.Equal({True, True, True}, Enumerable.Range(1, 3).Select(Function(i) engine.IsServerOnline("help.example")).ToArray())
    End Sub

    <Fact>
    Public Sub ShowHelpReportsFailureWhenNothingAnswers()
        Using tester As New CFormMain(), answer As New AutoAnswer(DialogResult.OK)
            tester.Show()
            ' No file exists at the primary path, there is no backup, and the context id "x1" is
            ' not a number. The click shows exactly one failure message box, which AutoAnswer
            ' closes with OK.
            tester.m_cPrimaryURL.Text = Path.Combine(Folder, "none.htm")
            tester.m_cBackupURL.Text = ""
            tester.m_cContextID.Text = "x1"
            tester.m_cShowHelp.PerformClick()
            Assert.Equal({"Show Help Failed!"}, answer.Seen)
        End Using
    End Sub

End Class
