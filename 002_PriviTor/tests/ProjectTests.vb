Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports Microsoft.Win32
Imports PriviTor

' Runs the tree, crawling and file jobs through frmMain's own code against a small local site.
' frmMain is disposed, never closed: its Closed handler ends the process.
Public Class ProjectTests

    ' One site for the whole run: a closed HttpListener can keep Mono's next one from answering.
    Private Shared ReadOnly Site As New HttpListener()
    ''' <summary>
    ''' A random port from 30000 to 39999 keeps the run from depending on one fixed port. The
    ''' trailing slash matters: Root is the listener prefix, and every page address is built as Root
    ''' followed by a path such as "dir/index.htm".
    ''' </summary>
    Private Shared ReadOnly Root As String = "http://127.0.0.1:" & New Random().Next(30000, 40000) & "/"
    ''' <summary>
    ''' Maps each request path to its content type and body. The shared constructor fills it before
    ''' the listener starts. After that the Serve thread only reads it, and the tests read it for
    ''' the expected bytes.
    ''' </summary>
    Private Shared ReadOnly Pages As New Dictionary(Of String, Tuple(Of String, Byte()))

    ''' <summary>
    ''' Runs once, before the class is first used, so every test shares this one site. Pages is
    ''' filled before Site.Start and before the worker starts, so no request can find the dictionary
    ''' half built.
    ''' </summary>
    Shared Sub New()
        ' Eight link markers in several forms: absolute, relative, parent-relative, root-relative,
        ' single-quoted, unquoted with another attribute after it, an img src, and a second
        ' rel.htm. The crawl test expects seven children, so the repeat must be dropped.
        Pages("/dir/index.htm") = Tuple.Create("text/html", Encoding.ASCII.GetBytes(
            "<html><body><a href=""" & Root & "abs.htm"">abs</a> <a href=""rel.htm"">rel</a> <a href=""../up.htm"">up</a> " &
            "<a href=""/top.htm"">top</a> <a href='single.htm'>single</a> <a href=unquoted.htm title=u>unquoted</a> " &
            "<img src=""pic.png""> <a href=""rel.htm"">again</a></body></html>"))
        ' A real 4x4 PNG encoded in memory, so this image body is readable. The bad.png body below
        ' is plain text sent as image/png.
        Using image As New Bitmap(4, 4), png As New MemoryStream()
            image.Save(png, Imaging.ImageFormat.Png)
            Pages("/dir/pic.png") = Tuple.Create("image/png", png.ToArray())
        End Using
        Pages("/dir/bad.png") = Tuple.Create("image/png", Encoding.ASCII.GetBytes("not a picture"))
        ' "href=" sits at offset 0, and the last "href=" is followed only by spaces up to the end
        ' of the body.
        Pages("/dir/edge.htm") = Tuple.Create("text/html", Encoding.ASCII.GetBytes("href=first.htm <a href=   "))
        Site.Prefixes.Add(Root)
        Site.Start()
        ' A background thread, so the endless Serve loop cannot keep the test process alive once
        ' the run ends.
        Dim worker As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test, so these options are written afresh before every
    ''' test. DisplayGraphics False makes image nodes show a text notice instead of a picture.
    ''' </summary>
    Public Sub New()
        Using options As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\BramezoSystems\PriviTor\Options")
            options.SetValue("StripLinks", "True")
            options.SetValue("AllowAutoRedirect", "True")
            options.SetValue("Timeout", 10000)
            options.SetValue("DisplayGraphics", "False")
        End Using
        ' Points the program at the FileTypes.xml that sits beside the test assembly.
        Using data As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\CydeRex\PriviTor\Data")
            data.SetValue("FileTypes", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FileTypes.xml"))
        End Using
    End Sub

    ''' <summary>
    ''' Answers one request at a time, and GetContext blocks until the next one arrives. The loop
    ''' never exits. A path missing from Pages gets a 404 with an empty body, and the crawl test
    ''' expects that to surface as the "(404) Not Found" message.
    ''' </summary>
    Private Shared Sub Serve()
        Do
            Dim context As HttpListenerContext = Site.GetContext()
            Dim page As Tuple(Of String, Byte()) = Nothing
            If Pages.TryGetValue(context.Request.Url.AbsolutePath, page) Then
                context.Response.ContentType = page.Item1
                context.Response.OutputStream.Write(page.Item2, 0, page.Item2.Length)
            Else
                context.Response.StatusCode = 404
            End If
            ' Closing the response sends it. Without it, the client would wait until its timeout.
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' Builds a node whose Tag is a URLItem typed text/html with ProxyType Inherit. When data is
    ''' Nothing, passed or defaulted, the Data becomes a one-byte array, so no node built here has
    ''' Nothing as its Data.
    ''' </summary>
    Private Shared Function Node(ByVal name As String, ByVal url As String, Optional ByVal data As Byte() = Nothing) As TreeNode
        Return New TreeNode(name) With {.Tag = New mdlMain.URLItem With {.URL = url, .Data = If(data, {CByte(1)}), .ContentType = "text/html", .ProxyType = mdlMain.ProxyType.Inherit}}
    End Function

    Private Shared Function Url(ByVal n As TreeNode) As String
        Return CType(n.Tag, mdlMain.URLItem).URL
    End Function

    ''' <summary>
    ''' Renders a tree level as text, recursing into children. For example, A holding C and B,
    ''' followed by D, renders as "A(C,B),D".
    ''' </summary>
    Private Shared Function Names(ByVal nodes As TreeNodeCollection) As String
        Return String.Join(",", nodes.Cast(Of TreeNode).Select(Function(n) n.Text & If(n.Nodes.Count > 0, "(" & Names(n.Nodes) & ")", "")))
    End Function

    ''' <summary>
    ''' The index node gets no Data, so CrawlPage must fetch it. It is added to the tree before
    ''' crawling, and the crawl must report success.
    ''' </summary>
    Private Function Crawled(ByVal main As frmMain) As TreeNode
        Dim page As New TreeNode("index") With {.Tag = New mdlMain.URLItem With {.URL = Root & "dir/index.htm", .ProxyType = mdlMain.ProxyType.Inherit}}
        main.tvwList.Nodes.Add(page)
        Assert.True(main.CrawlPage(page))
        Return page
    End Function

    <Fact>
    Public Sub CrawlingShowsThePageAndAddsEachLinkOnceResolved()
        Using main As New frmMain()
            main.Show()
            Dim page As TreeNode = Crawled(main)
            ' After the crawl, the fetched HTML is what txtData shows.
            Assert.StartsWith("<html><body><a href=", main.txtData.Text)
            Dim links As String() = page.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "=" & Url(n)).ToArray()
            ' Relative links are joined to the page's folder without collapsing "..", for example
            ' "dir/../up.htm". The root-relative link is joined to Root. Node text is the link as
            ' written, except that "/top.htm" loses its slash. The repeated rel.htm is absent.
            Assert.Equal({Root & "abs.htm=" & Root & "abs.htm",
                          "rel.htm=" & Root & "dir/rel.htm",
                          "../up.htm=" & Root & "dir/../up.htm",
                          "top.htm=" & Root & "top.htm",
                          "single.htm=" & Root & "dir/single.htm",
                          "unquoted.htm=" & Root & "dir/unquoted.htm",
                          "pic.png=" & Root & "dir/pic.png"}, links)

            ' Index 6 is the last child, the pic.png link.
            Dim picture As TreeNode = page.Nodes(6)
            main.tvwList.SelectedNode = picture
            ' DisplayGraphics is False from the constructor, so selecting an image shows its
            ' content type and a notice, not the picture.
            Assert.Equal("image/png" & vbCrLf & "To view images, change your options in the options menu.", main.txtData.Text)

            Using answer As New AutoAnswer(DialogResult.OK)
                ' rel.htm is not in Pages, so the server answers 404. CrawlPage then returns False
                ' and shows the error once. The progress bar must be hidden again afterwards.
                Assert.False(main.CrawlPage(page.Nodes(1)))
                Assert.Equal({"The remote server returned an error: (404) Not Found."}, answer.Seen)
                Assert.False(main.sstMain.ProgressBarVisible)
            End Using

            ' A marker at the first character is a link too, and one followed only by spaces ends the page.
            Dim edge As TreeNode = Node("edge", Root & "dir/edge.htm", Nothing)
            main.tvwList.Nodes.Add(edge)
            Assert.True(main.CrawlPage(edge))
            ' Of the two markers in edge.htm, only the one at offset 0 produces a child.
            Assert.Equal({"first.htm"}, edge.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())

            ' With images shown, a body that is no image is reported, not thrown.
            Registry.CurrentUser.CreateSubKey("SOFTWARE\BramezoSystems\PriviTor\Options").SetValue("DisplayGraphics", "True")
            Dim bad As TreeNode = Node("bad", Root & "dir/bad.png", Nothing)
            main.tvwList.Nodes.Add(bad)
            Using answer As New AutoAnswer(DialogResult.OK)
                ' The fetch itself succeeds, because the server returns 200. The unreadable body
                ' only matters once the node is displayed.
                Assert.True(main.CrawlPage(bad))
                main.tvwList.SelectedNode = bad
                ' Two dialogs in total across the crawl and the selection, and no exception
                ' reaches the test.
                Assert.Equal(2, answer.Seen.Count)
            End Using
        End Using
        ' Reset after the form is disposed. The next test's constructor writes False as well.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\BramezoSystems\PriviTor\Options").SetValue("DisplayGraphics", "False")
    End Sub

    <Fact>
    Public Sub SaveThenOpenGivesTheSameTreeAndData()
        ' A GUID in the name keeps runs from sharing a project file.
        Dim file As String = Path.Combine(Path.GetTempPath(), "project" & Guid.NewGuid().ToString("N") & ".xcl")
        ' A minimal project: one Node element with Name and URL attributes and no stored data.
        IO.File.WriteAllText(file, "<Node Name=""index"" URL=""" & Root & "dir/index.htm""></Node>")
        Dim saved As String
        Using main As New frmMain()
            main.Show()
            main.OpenFile(file)
            Assert.True(main.CrawlPage(main.tvwList.Nodes(0)))
            ' Crawls the picture link too, so the saved file holds image bytes as well as the
            ' page.
            Assert.True(main.CrawlPage(main.tvwList.Nodes(0).Nodes(6)))
            ' A second top-level entry, as Project > Add makes with nothing selected.
            main.tvwList.Nodes.Add(Node("second", Root & "dir/index.htm"))
            ' Save writes back to the file that was opened; the second form below reads it from
            ' there.
            main.mnuFileSave.PerformClick()
            ' Captured before disposal, so the reopened tree can be compared with it.
            saved = Names(main.tvwList.Nodes)
        End Using
        Using main As New frmMain()
            main.Show()
            main.OpenFile(file)
            Assert.Equal(saved, Names(main.tvwList.Nodes))
            Assert.Equal(2, main.tvwList.Nodes.Count)
            Dim page As TreeNode = main.tvwList.Nodes(0)
            ' Data and content type survive the round trip byte for byte.
            Assert.Equal(Pages("/dir/index.htm").Item2, CType(page.Tag, mdlMain.URLItem).Data)
            Assert.Equal("text/html", CType(page.Tag, mdlMain.URLItem).ContentType)
            Assert.Equal(Root & "dir/rel.htm", Url(page.Nodes(1)))
            ' rel.htm was never crawled, so it is reloaded with its URL but with Data Nothing.
            Assert.Null(CType(page.Nodes(1).Tag, mdlMain.URLItem).Data)
            ' The picture shows as a picture again, as it did before saving.
            main.tvwList.SelectedNode = page.Nodes(6)
            Assert.Equal("image/png" & vbCrLf & "To view images, change your options in the options menu.", main.txtData.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Flattens a control tree depth-first, each control followed by all of its descendants. The
    ''' dialog drivers below use it to find controls by type.
    ''' </summary>
    Private Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    <Fact>
    Public Sub ExportWritesTheSelectedPagesBytes()
        Dim file As String = Path.Combine(Path.GetTempPath(), "export" & Guid.NewGuid().ToString("N") & ".htm")
        Using main As New frmMain()
            main.Show()
            Dim page As TreeNode = Crawled(main)
            ' Export acts on the selected node.
            main.tvwList.SelectedNode = page
            ' The file name is typed into the save dialog and its Save button clicked.
            Using answer As New AutoAnswer(DialogResult.None, Sub(dialog As Form)
                                                                  Controls(dialog).OfType(Of ComboBox).First(Function(c) c.Text = "index.htm").Text = file
                                                                  ' The "&" is stripped because the button caption may
                                                                  ' carry a mnemonic marker.
                                                                  Controls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                                                              End Sub)
                main.mnuFileExport.PerformClick()
                Assert.Single(answer.Seen)
            End Using
            Assert.Equal(file & " saved!", main.sstMain.Text)
        End Using
        ' The file is read after the form is gone. Its bytes must equal the served body exactly.
        Assert.Equal(Pages("/dir/index.htm").Item2, IO.File.ReadAllBytes(file))
    End Sub

    <Fact>
    Public Sub AddTakesTheUrlDialogsValuesAndRefusesAMalformedUrl()
        Using main As New frmMain()
            main.Show()
            ' Project > Add adds at the top level, also while another entry is selected.
            For Each entry As String() In {New String() {"Example", "http://www.example.com/"}, New String() {"Broken", "http//nowhere"}, New String() {"Second", "http://www.example.com/"}}
                Using answer As New AutoAnswer(DialogResult.OK, Sub(dialog As Form)
                                                                    If dialog.Name <> "frmURL" Then Return
                                                                    dialog.Controls.Find("txtDisplayName", True)(0).Text = entry(0)
                                                                    dialog.Controls.Find("txtURL", True)(0).Text = entry(1)
                                                                    CType(dialog.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                                                End Sub)
                    ' Second is added while the first entry is selected, to show that Add still
                    ' puts it at the top level.
                    main.tvwList.SelectedNode = If(entry(0) = "Second", main.tvwList.Nodes(0), Nothing)
                    main.mnuProjectAdd.PerformClick()
                    ' Selecting Example crawls it first, and the stub server answers that with a 404 message.
                    Dim first As Integer = If(entry(0) = "Second", 1, 0)
                    ' Example expects one dialog, Broken expects frmURL plus the URI error, and
                    ' Second expects the crawl message plus frmURL. The wait lasts at most 3000.
                    AutoAnswer.Pump(Function() answer.Seen.Count = If(entry(0) = "Broken", 2, 1 + first), 3000)
                    Assert.Equal("frmURL", answer.Seen(first))
                    If entry(0) = "Broken" Then Assert.Equal("Invalid URI: The format of the URI could not be determined.", answer.Seen(1))
                End Using
            Next
            ' Broken was refused, so only two entries exist, in the order added.
            Assert.Equal("Example,Second", Names(main.tvwList.Nodes))
            Dim added As mdlMain.URLItem = CType(main.tvwList.Nodes(0).Tag, mdlMain.URLItem)
            Assert.Equal("http://www.example.com/", added.URL)
            ' A new entry gets a default browser ID.
            Assert.StartsWith("PriviTor  v1.0.", added.BrowserID)
        End Using
    End Sub

    <Fact>
    Public Sub EditChangesTheNodeAndDeleteRemovesItOnlyAfterYes()
        Using main As New frmMain()
            main.Show()
            Dim a As TreeNode = Node("A", "http://a.example/")
            main.tvwList.Nodes.Add(a)
            main.tvwList.SelectedNode = a
            Using answer As New AutoAnswer(DialogResult.OK, Sub(dialog As Form)
                                                                If dialog.Name <> "frmURL" Then Return
                                                                ' The edit dialog opens filled with the node's
                                                                ' current URL.
                                                                Assert.Equal("http://a.example/", dialog.Controls.Find("txtURL", True)(0).Text)
                                                                dialog.Controls.Find("txtDisplayName", True)(0).Text = "Renamed"
                                                                dialog.Controls.Find("txtURL", True)(0).Text = "http://b.example/page.htm"
                                                                CType(dialog.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                                            End Sub)
                main.tsbEdit.PerformClick()
            End Using
            Assert.Equal("Renamed", a.Text)
            Assert.Equal("http://b.example/page.htm", Url(a))
            ' A malformed address is refused with a message, and the entry keeps its old values.
            Using answer As New AutoAnswer(DialogResult.OK, Sub(dialog As Form)
                                                                If dialog.Name <> "frmURL" Then Return
                                                                dialog.Controls.Find("txtDisplayName", True)(0).Text = "Broken"
                                                                dialog.Controls.Find("txtURL", True)(0).Text = "http//nowhere"
                                                                CType(dialog.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                                            End Sub)
                main.tsbEdit.PerformClick()
                ' The URI error appears after frmURL closes, so the test waits until both have
                ' been seen.
                AutoAnswer.Pump(Function() answer.Seen.Count = 2, 3000)
                Assert.Equal({"frmURL", "Invalid URI: The format of the URI could not be determined."}, answer.Seen)
            End Using
            Assert.Equal("Renamed", a.Text)
            Assert.Equal("http://b.example/page.htm", Url(a))

            Using answer As New AutoAnswer(DialogResult.No)
                main.tsbDelete.PerformClick()
                ' Answering No leaves the node in place. The confirmation quotes the node's URL.
                Assert.Equal({"Are you certain you want to delete the URL, 'http://b.example/page.htm?'"}, answer.Seen)
            End Using
            Assert.Equal(1, main.tvwList.Nodes.Count)
            Using answer As New AutoAnswer(DialogResult.Yes)
                main.tsbDelete.PerformClick()
            End Using
            Assert.Equal(0, main.tvwList.Nodes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FindSelectsEachMatchThenSaysThereAreNoMore()
        Using main As New frmMain()
            main.Show()
            ' Offsets: "Two" at 0, "Two" at 4, "two" at 8, "Twofold" at 13. With match case and
            ' whole word on, only 0 and 4 qualify. "two" fails on case and "Twofold" fails on
            ' whole word.
            Dim page As TreeNode = Node("page", "http://a.example/", Encoding.ASCII.GetBytes("Two Two two, Twofold"))
            main.tvwList.Nodes.Add(page)
            main.tvwList.SelectedNode = page
            main.mnuEditFind.PerformClick()
            ' PerformClick has returned while frmFind stays open, so the form is found among the
            ' open forms.
            Dim find As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.Name = "frmFind")
            find.Controls.Find("txtFind", True)(0).Text = "Two"
            CType(find.Controls.Find("chkMatchCase", True)(0), CheckBox).Checked = True
            CType(find.Controls.Find("chkMatchWholeWword", True)(0), CheckBox).Checked = True
            Dim searchUp As CheckBox = CType(find.Controls.Find("chkSearchUp", True)(0), CheckBox)
            searchUp.Checked = False
            Dim findNext As Button = CType(find.Controls.Find("btnFind", True)(0), Button)
            findNext.PerformClick()
            Assert.Equal({0, 3}, {main.txtData.SelectionStart, main.txtData.SelectionLength})
            findNext.PerformClick()
            Assert.Equal({4, 3}, {main.txtData.SelectionStart, main.txtData.SelectionLength})
            Using answer As New AutoAnswer(DialogResult.OK)
                ' There is no qualifying match after offset 4, so the next search only reports
                ' that.
                findNext.PerformClick()
                Assert.Equal({"There are no more results that meet this criteria."}, answer.Seen)
            End Using

            ' Search Up from the end finds the match before the selection, then each one before it, down to the first character.
            main.txtData.Select(main.txtData.Text.Length, 0)
            CType(find.Controls.Find("chkMatchWholeWword", True)(0), CheckBox).Checked = False
            searchUp.Checked = True
            Using answer As New AutoAnswer(DialogResult.OK)
                findNext.PerformClick()
                Assert.Equal({13, 3}, {main.txtData.SelectionStart, main.txtData.SelectionLength})
                findNext.PerformClick()
                Assert.Equal({4, 3}, {main.txtData.SelectionStart, main.txtData.SelectionLength})
                findNext.PerformClick()
                Assert.Equal({0, 3}, {main.txtData.SelectionStart, main.txtData.SelectionLength})
                Assert.Empty(answer.Seen)
            End Using
            find.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CutAndPasteMoveTheSelectedPageText()
        ' Calls MenuItem's protected OnPopup through reflection, so the Edit menu's Popup handlers
        ' run as when the menu opens. Those handlers set whether Paste is enabled.
        Dim openEdit As Action(Of frmMain) = Sub(main) GetType(MenuItem).GetMethod("OnPopup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.mnuEdit, {EventArgs.Empty})
        Using main As New frmMain()
            main.Show()
            Dim page As TreeNode = Node("page", "http://a.example/", Encoding.ASCII.GetBytes("alpha beta"))
            main.tvwList.Nodes.Add(page)
            main.tvwList.SelectedNode = page
            ' The Edit menu opens with an empty clipboard, as at every start, with nothing to paste.
            Clipboard.Clear()
            openEdit(main)
            Assert.False(main.mnuEditPaste.Enabled)
            main.mnuEditSelectAll.PerformClick()
            ' "alpha beta" is 10 characters, so Select All covers the whole text.
            Assert.Equal(10, main.txtData.SelectionLength)
            main.mnuEditCut.PerformClick()
            Assert.Equal("", main.txtData.Text)
            openEdit(main)
            ' After the cut, the clipboard holds text, so reopening the menu enables Paste.
            Assert.True(main.mnuEditPaste.Enabled)
            main.mnuEditPaste.PerformClick()
            main.mnuEditPaste.PerformClick()
            ' The two pastes put the cut text in twice. The check is StartsWith, so anything after
            ' the pasted text is not checked.
            Assert.StartsWith("alpha betaalpha beta", main.txtData.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ViewTogglesAreSavedOnClosingAndRestoredOnTheNextStart()
        ' Form's protected OnClosing is invoked directly, so the closing code that saves the view
        ' settings runs without Close ending the process.
        Dim closing As MethodInfo = GetType(Form).GetMethod("OnClosing", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim toggled As Boolean
        Using main As New frmMain()
            main.Show()
            ' The expected toolbar state after one toggle. pnlURL's visibility must follow it.
            toggled = Not main.mnuViewToolbar.Checked
            main.mnuViewToolbar.PerformClick()
            main.mnuViewWordWrap.PerformClick()
            Assert.Equal(toggled, main.pnlURL.Visible)
            closing.Invoke(main, {New ComponentModel.CancelEventArgs()})
            ' toggled now records the word-wrap state that was just saved.
            toggled = main.mnuViewWordWrap.Checked
        End Using
        Using main As New frmMain()
            main.Show()
            ' A new form must restore that saved word-wrap state to both the menu check and the
            ' text box.
            Assert.Equal(toggled, main.mnuViewWordWrap.Checked)
            Assert.Equal(toggled, main.txtData.WordWrap)
            ' Toggling both back and saving again returns the settings to where this test found
            ' them.
            main.mnuViewToolbar.PerformClick()
            main.mnuViewWordWrap.PerformClick()
            closing.Invoke(main, {New ComponentModel.CancelEventArgs()})
        End Using
    End Sub

    <Fact>
    Public Sub PrintSendsEveryPageOfTheTextToThePrinter()
        ' The printer is the cups-pdf queue that stubs/run.sh sets up: each job becomes a PDF in ~/PDF.
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")
        ' A snapshot of existing files, so the job's PDF is the one file that is new.
        Dim before As String() = If(Directory.Exists(folder), Directory.GetFiles(folder), {})
        ' 150 lines, enough text to need more than one printed page.
        Dim content As String = String.Join(vbCrLf, Enumerable.Range(1, 150).Select(Function(i) "Line " & i & " of the page data"))
        Using main As New frmMain()
            main.Show()
            Dim page As TreeNode = Node("page", "http://a.example/", Encoding.ASCII.GetBytes(content))
            main.tvwList.Nodes.Add(page)
            main.tvwList.SelectedNode = page
            ' The print dialog is answered by clicking its OK button.
            Using answer As New AutoAnswer(DialogResult.None, Sub(dialog As Form) Controls(dialog).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
                main.mnuFilePrint.PerformClick()
            End Using
            Assert.Equal(content, main.txtData.Text)
            ' Mono's preview leaves its own controller on the document, so it comes after printing.
            Using answer As New AutoAnswer(DialogResult.Cancel)
                ' The preview is cancelled. It must be the only dialog, and printing must leave
                ' the text unchanged.
                main.mnuFilePrintPreview.PerformClick()
                Assert.Single(answer.Seen)
            End Using
            Assert.Equal(content, main.txtData.Text)
        End Using
        Dim printed As String = Nothing
        ' Waits up to 30000 for a new, non-empty file to appear in the folder.
        Assert.True(AutoAnswer.Pump(Function()
                                        printed = If(Directory.Exists(folder), Directory.GetFiles(folder).Except(before).FirstOrDefault(), Nothing)
                                        Return printed IsNot Nothing AndAlso New FileInfo(printed).Length > 0
                                    End Function, 30000))
        ' A non-empty file may still be growing, so the test waits a moment before reading it
        ' whole.
        Threading.Thread.Sleep(1000)
        ' Counts page objects. "[^s]" keeps "/Pages" from being counted.
        Dim pages As Integer = System.Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(printed, Encoding.ASCII), "/Type\s*/Page[^s]").Count
        Assert.True(pages >= 2, pages & " pages")
    End Sub

    <Fact>
    Public Sub DraggingANodeOntoAnotherMakesItItsChild()
        ' The drag is replayed as the system delivers it: enter, over the target node, drop.
        Dim raise As Action(Of Control, String, DragEventArgs) = Sub(tree, name, e) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {e})
        Using main As New frmMain()
            main.Show()
            Dim a As TreeNode = Node("A", "http://a/"), b As TreeNode = Node("B", "http://b/")
            main.tvwList.Nodes.AddRange({a, b})
            ' Lets the tree lay out the new rows before their Bounds are read.
            Application.DoEvents()
            Dim over As Func(Of TreeNode, DragEventArgs) = Function(target)
                                                             ' A point 2 pixels inside the target row, converted
                                                             ' to screen coordinates because DragEventArgs
                                                             ' carries screen X and Y.
                                                             Dim at As Point = main.tvwList.PointToScreen(New Point(target.Bounds.Left + 2, target.Bounds.Top + 2))
                                                             ' The dragged data is node b itself. Move is
                                                             ' allowed, and Effect starts at None.
                                                             Return New DragEventArgs(New DataObject(b), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.None)
                                                         End Function
            raise(main.tvwList, "OnDragEnter", over(a))
            ' Fresh arguments, so the Effect checked next is the one DragOver sets.
            Dim onA As DragEventArgs = over(a)
            raise(main.tvwList, "OnDragOver", onA)
            Assert.Equal(DragDropEffects.Move, onA.Effect)
            raise(main.tvwList, "OnDragDrop", onA)
            Assert.Equal("A(B)", Names(main.tvwList.Nodes))
            ' B is now A's child and stays selected.
            Assert.Same(b, main.tvwList.SelectedNode)

            ' The selected node over its own row is refused; dropped there (Mono drops after DragEnter
            ' alone when the pointer stops as the drag begins), the tree stays as it was.
            Dim onItself As DragEventArgs = over(b)
            raise(main.tvwList, "OnDragEnter", onItself)
            raise(main.tvwList, "OnDragOver", onItself)
            Assert.Equal(DragDropEffects.None, onItself.Effect)
            ' Fresh arguments whose Effect is None, dropped straight onto b's own row.
            raise(main.tvwList, "OnDragDrop", over(b))
            Assert.Equal("A(B)", Names(main.tvwList.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub PromoteDemoteAndTheMovesRearrangeTheTree()
        Using main As New frmMain()
            main.Show()
            Dim a As TreeNode = Node("A", "http://a/"), b As TreeNode = Node("B", "http://b/"), c As TreeNode = Node("C", "http://c/"), d As TreeNode = Node("D", "http://d/")
            a.Nodes.AddRange({b, c})
            main.tvwList.Nodes.AddRange({a, d})

            ' Start: A(B,C),D with B selected.
            main.tvwList.SelectedNode = b
            ' Promote puts B at the end of its former parent's level, after D, not directly after
            ' A.
            main.tsbPromote.PerformClick()
            Assert.Equal("A(C),D,B", Names(main.tvwList.Nodes))
            ' MoveUp swaps B with its previous sibling, D.
            main.tsbMoveUp.PerformClick()
            Assert.Equal("A(C),B,D", Names(main.tvwList.Nodes))
            ' Demote makes B the last child of its previous sibling, A, and B stays selected.
            main.tsbDemote.PerformClick()
            Assert.Equal("A(C,B),D", Names(main.tvwList.Nodes))
            Assert.Same(b, main.tvwList.SelectedNode)
            main.tsbMoveUp.PerformClick()
            Assert.Equal("A(B,C),D", Names(main.tvwList.Nodes))
            ' B is already first under A, so a second MoveUp changes nothing.
            main.tsbMoveUp.PerformClick()
            Assert.Equal("A(B,C),D", Names(main.tvwList.Nodes))
            main.tsbMoveDown.PerformClick()
            ' The first MoveDown gives A(C,B). The second finds B already last and changes
            ' nothing.
            main.tsbMoveDown.PerformClick()
            Assert.Equal("A(C,B),D", Names(main.tvwList.Nodes))
            main.tvwList.SelectedNode = a
            ' A has no previous sibling to move under, and it is already at the top level, so
            ' Demote and Promote both leave the tree as it is.
            main.tsbDemote.PerformClick()
            Assert.Equal("A(C,B),D", Names(main.tvwList.Nodes))
            main.tsbPromote.PerformClick()
            Assert.Equal("A(C,B),D", Names(main.tvwList.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub AdDataCountsWordsAndArraySorterOrdersByCount()
        Using main As New frmMain()
            ' AdData is private, so it is reached through reflection.
            Dim adData As MethodInfo = GetType(frmMain).GetMethod("AdData", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim words As String(,) = CType(adData.Invoke(main, {"<p>The cat, the dog; a THE=cat" & vbCrLf & "dog dog</p>"}), String(,))
            ' The result has two rows, words and counts, and 11 columns, so the highest index of
            ' dimension 2 is 10.
            Assert.Equal(10, UBound(words, 2))
            ' Case is folded: "The", "the" and the "THE" in "THE=cat" count as one word.
            Assert.Equal({"the", "3"}, {words(0, 0), words(1, 0)})
            Assert.Equal({"dog", "3"}, {words(0, 1), words(1, 1)})
            Assert.Equal({"1", "1"}, {words(1, 2), words(1, 3)})
            ' "cat" and "cat," are separate entries with a count of 1 each, in no fixed order, so
            ' they are sorted before comparing.
            Assert.Equal({"cat", "cat,"}, {words(0, 2), words(0, 3)}.OrderBy(Function(w) w))
            ' Column 4 is Nothing, so only the first four columns are filled.
            Assert.Null(words(0, 4))

            ' Counts are strings. A plain string order would put "7" before "2" and "2" before
            ' "10".
            Dim counts As String(,) = {{"a", "b", "c", "d"}, {"2", "10", "2", "7"}}
            main.ArraySorter(counts)
            ' The sort is by numeric count, highest first: 10, 7, 2, 2. The names move with their
            ' counts, and c comes before a between the two entries of 2.
            Assert.Equal({"b", "d", "c", "a"}, {counts(0, 0), counts(0, 1), counts(0, 2), counts(0, 3)})
            Assert.Equal({"10", "7", "2", "2"}, {counts(1, 0), counts(1, 1), counts(1, 2), counts(1, 3)})
        End Using
    End Sub

End Class
