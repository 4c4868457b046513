' Manages the form's URL tree: it downloads a node's URL over HTTP, shows the result as text or as
' an image in the rich text box, keeps the edit menus' enabled states current, and moves, adds,
' edits, deletes, promotes and demotes tree nodes. Each node's Tag holds a URLItem that carries
' the address, its request settings, the downloaded bytes in Data and the ContentType. Selecting a
' node runs CrawlPage when Data is Nothing and otherwise redraws the cached bytes. The drag
' handlers set the shared IsMoving flag so AfterSelect ignores the selection changes made while a
' node is being dragged. Options are read from the current-user registry each time they are used.
Imports SelneTix
Imports System.IO
Imports System.Net
Imports WelviLin
Imports System.Net.Security
Imports System.Security.Principal
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports BraleRia
Imports BramezoRegKey
Imports Microsoft.Win32


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    '''  Crawl the current URL and place the data in the editor box
    ''' </summary>
    ''' <param name="sURL"></param>
    ''' <returns>True for success, False if error encountered</returns>
    ''' <remarks></remarks>
    Public Function CrawlPage(ByRef sURL As TreeNode) As Boolean
        ' The item stored in the node's Tag; the crawl writes Data, ContentType and a redirected
        ' URL into it, and it is assigned back to Tag once the download succeeds.
        Dim URL As URLItem = sURL.Tag
        Dim bStrip As Boolean
        Dim bImage As Boolean
        Dim bCrawled As Boolean

        With URL

            sstMain.Text = "Crawling " & .URL & "..."
            sstMain.ProgressBarBar1EndValue = 0
            sstMain.ProgressBarVisible = True

            ' bStop is shared form state and is cleared at the start of every crawl.
            bStop = False
            Me.Cursor = Cursors.WaitCursor
            txtData.Text = ""
            .Data = Nothing
            ' DoEvents lets the status text, wait cursor and cleared box repaint before the
            ' request blocks the UI thread.
            Application.DoEvents()
            ' The default result is True; only the exception path returns False, so the
            ' unsupported file, FTP and mailto cases still report success.
            CrawlPage = True


            Try
                ' A malformed address throws here, and the catch below shows the message and
                ' returns False.
                Dim u As New System.Uri(.URL)

                Select Case u.Scheme
                    Case Uri.UriSchemeFile
                        MsgBox("File protocol is currently not supported!", MsgBoxStyle.Critical, "Error!")
                    Case Uri.UriSchemeFtp
                        MsgBox("FTP protocol is currently not supported!", MsgBoxStyle.Critical, "Error!")
                    Case Uri.UriSchemeMailto

                    Case Else

                        ' All other schemes are treated as HTTP; if WebRequest.Create rejects the
                        ' scheme or does not return an HttpWebRequest, the exception is caught
                        ' below.
                        Dim myHttpWebRequest As HttpWebRequest = CType(WebRequest.Create(.URL), HttpWebRequest)
                        Dim myHttpWebResponse As HttpWebResponse

                        If .UseCredentials Then
                            myHttpWebRequest.Credentials = CType(.NetworkCredential, ICredentials)
                        End If

                        ' With Inherit the request keeps its default proxy; any other type uses
                        ' the item's own proxy.
                        If .ProxyType <> ProxyType.Inherit Then
                            myHttpWebRequest.Proxy = CType(.Proxy, IWebProxy)
                        End If

                        myHttpWebRequest.AuthenticationLevel = .AuthenticationLevel
                        myHttpWebRequest.ImpersonationLevel = .ImpersonationLevel

                        ' The defaults allow redirects, up to 20 of them, and a timeout of -1,
                        ' which HttpWebRequest treats as infinite.
                        myHttpWebRequest.AllowAutoRedirect = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "AllowAutoRedirect", True, True)
                        myHttpWebRequest.UserAgent = .BrowserID
                        myHttpWebRequest.MaximumAutomaticRedirections = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "MaximumAutomaticRedirections", 20, True)
                        myHttpWebRequest.Timeout = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "Timeout", -1, True)
                        ' GetResponse throws a WebException for error status codes and timeouts,
                        ' which ends the crawl in the catch block.
                        myHttpWebResponse = CType(myHttpWebRequest.GetResponse(), HttpWebResponse)
                        ' After an automatic redirect the response URI is the final address; the
                        ' item takes it so later crawls and link joining start from there.
                        If myHttpWebResponse.ResponseUri.AbsoluteUri <> .URL Then
                            .URL = myHttpWebResponse.ResponseUri.AbsoluteUri
                        End If
                        .ContentType = myHttpWebResponse.ContentType

                        Dim mystream As Stream = myHttpWebResponse.GetResponseStream()

                        ' ContentLength is -1 when the server sends no length; the check below is
                        ' then never true and the progress bar stays at 0.
                        Dim length As Long = myHttpWebResponse.ContentLength
                        Dim count As Integer
                        ' The array has 257 elements (0 to 256), and each Read fills at most 256
                        ' of them.
                        Dim buffer(256) As [Byte]
                        Dim mStream As New MemoryStream

                        count = mystream.Read(buffer, 0, 256)
                        Dim l As Long = 0
                        ' Read returns 0 only at the end of the stream, which ends the loop.
                        Do While (count > 0)
                            mStream.Write(buffer, 0, count)
                            count = mystream.Read(buffer, 0, 256)
                            l += count

                            If length > l Then
                                ' Only half the bar is used for the download. For example, 300 of
                                ' 1200 bytes gives 25 percent, and CInt(25 / 2) rounds 12.5 to the
                                ' even number 12.
                                sstMain.ProgressBarBar1EndValue = CInt(CInt((l / length) * 100) / 2)
                            End If
                        Loop
                        ' ToArray copies the buffered bytes out before the streams and response
                        ' are closed.
                        .Data = mStream.ToArray
                        mStream.Close()
                        mystream.Close()
                        myHttpWebResponse.Close()

                        ' An empty body with redirects turned off is replaced by a note, so the
                        ' box explains the result instead of staying blank. With redirects on, the
                        ' empty array is kept, and because it is not Nothing, selecting the node
                        ' again does not crawl it again.
                        If .Data.Length = 0 Then
                            If myHttpWebRequest.AllowAutoRedirect = False Then
                                .Data = TextToBinary("NOTE: Nothing was returned. There might be a redirect. Try turning on the 'Allow Auto Redirect' option in the Options form in the Tools menu.")
                            End If
                        End If

                        bCrawled = True

                End Select
            Catch ex As Exception
                ' The error path restores the status text, cursor and progress bar itself, because
                ' Return skips the link stripping and display steps below.
                sstMain.Text = ""
                Me.Cursor = Cursors.Default
                sstMain.ProgressBarVisible = False
                Application.DoEvents()

                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error!")
                Return False
            End Try

            If bCrawled Then
                sstMain.Text = "Links...(0)"

                sURL.Tag = URL
                ' The tree is repainted before StripLinks runs; link stripping is on by default.
                tvwList.Refresh()
                Application.DoEvents()
                bStrip = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "StripLinks", True, True)
                If bStrip Then StripLinks(sURL)
            End If
        End With

        sstMain.Text = ""
        Me.Cursor = Cursors.Default
        sstMain.ProgressBarVisible = False
        ' The content type must be longer than "image" itself. For example, "image/png" takes the
        ' image path, while a bare "image" is shown as text.
        ' A page that was not crawled (mailto, file, FTP) has no content type and no data to show.
        If Len(URL.ContentType) > "image".Length Then
            ' LCase makes the prefix test case-insensitive, so "Image/GIF" also counts as an
            ' image.
            If LCase(Strings.Left(URL.ContentType, "image".Length)) = "image" Then
                ' Graphics are off by default; the box then shows the content type and a hint
                ' instead of the picture.
                bImage = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "DisplayGraphics", False, True)

                If bImage = True Then
                    ' The stream is left open, as GDI+ needs it for the lifetime of a bitmap made
                    ' with FromStream. Bytes that are not a valid image raise an
                    ' ArgumentException, whose message is shown.
                    Dim stm As New MemoryStream(URL.Data)
                    Try
                        Dim bm As Bitmap = System.Drawing.Image.FromStream(stm)

                        txtData.Text = ""
                        txtData.InsertImage(bm)
                    Catch ex As ArgumentException
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Error!")
                    End Try
                Else
                    txtData.Text = URL.ContentType & vbCrLf & "To view images, change your options in the options menu."
                End If
            Else
                ' Non-image content types are converted from bytes to text for the box.
                txtData.Text = BinaryToText(URL.Data)
            End If
        ElseIf URL.Data IsNot Nothing Then
            txtData.Text = BinaryToText(URL.Data)
        End If

        Application.DoEvents()
    End Function

    Private Sub spltC_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles spltC.SplitterMoved
        ' Moving the splitter runs the form's resize handler so the panes are laid out again.
        frmMain_Resize(sender, e)
    End Sub

    Private Sub tvwList_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwList.AfterSelect
        ' While a node is dragged, DragOver changes the selection as the pointer moves, and each
        ' change raises this event; leaving here keeps hovered nodes from being crawled.
        If IsMoving Then Exit Sub
        EnableToolStripButtons()

        If Not tvwList.SelectedNode Is Nothing Then
            Dim URL As URLItem = tvwList.SelectedNode.Tag
            Dim bImage As Boolean


            ' Data is Nothing until a crawl succeeds, so the first selection downloads the page
            ' and later selections show the cached bytes without using the network.
            If URL.Data Is Nothing Then
                Call CrawlPage(tvwList.SelectedNode)
            Else
                ' Cached items use the same text, image and hint rules as the final step of
                ' CrawlPage.
                If URL.ContentType.Length > "image".Length Then
                    If LCase(Strings.Left(URL.ContentType, "image".Length)) = "image" Then
                        bImage = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Options", "DisplayGraphics", False, True)

                        If bImage = True Then
                            Dim stm As New MemoryStream(URL.Data)
                            Try
                                Dim bm As Bitmap = System.Drawing.Image.FromStream(stm)

                                txtData.Text = ""
                                txtData.InsertImage(bm)
                            Catch ex As ArgumentException
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error!")
                            End Try
                        Else
                            txtData.Text = URL.ContentType & vbCrLf & "To view images, change your options in the options menu."
                        End If
                    Else
                        txtData.Text = BinaryToText(URL.Data)
                    End If
                Else
                    txtData.Text = BinaryToText(URL.Data)
                End If
            End If

        End If
    End Sub

    Public Function CombineLinks(ByVal hLink As String, ByVal sLink As String, ByVal sSlash As Char) As String
        'Lets check out the extension
        If hLink.IndexOf("?") > 0 Then
            hLink = Strings.Left(hLink, hLink.IndexOf("?"))
        End If
        ' The extension table is loaded the first time it is needed; row 0 of the two-dimensional
        ' array holds the extensions that are compared.
        If sExt.Length <= 0 Then
            GetFileTypes()
        End If

        For i As Integer = 0 To UBound(sExt, 2)
            If hLink.EndsWith(sExt(0, i)) Then
                ' The loop stops at the first extension that matches. The link is cut only when a
                ' separator appears after index 0; otherwise it is kept whole.
                If hLink.IndexOf(sSlash) > 0 Then
                    hLink = Strings.Left(hLink, hLink.LastIndexOf(sSlash))
                    Exit For
                Else
                    Exit For
                End If
            End If
        Next


        If hLink.EndsWith(sSlash) Then
            hLink = hLink.TrimEnd(CChar(sSlash))
        End If
        Return hLink & sSlash & sLink
    End Function



    Private Sub mnuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click
        txtData.Cut()
    End Sub

    Private Sub mnuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPaste.Click
        txtData.Paste()
    End Sub

    Private Sub ContextMenuText_Opening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuText.Popup
        ' The test compares exact types, so a control derived from RichTextBox does not update
        ' these items.
        If Not ContextMenuText.SourceControl.GetType Is GetType(System.Windows.Forms.RichTextBox) Then Exit Sub

        Dim txtRich As System.Windows.Forms.RichTextBox = CType(ContextMenuText.SourceControl, System.Windows.Forms.RichTextBox)
        Dim formats() As String

        ' Copy and Cut need a selection.
        cmnEditCopy.Enabled = txtRich.SelectedText.Length > 0
        cmnEditCut.Enabled = txtRich.SelectedText.Length > 0
        cmnEditPaste.Enabled = False

        ' Paste is enabled if any clipboard format can be pasted, but a read-only box always
        ' disables it afterwards.
        ' An empty clipboard gives no data object, and nothing to paste.
        formats = If(Clipboard.GetDataObject?.GetFormats(True), New String() {})
        For i As Integer = 0 To formats.Length - 1
            ' GetFormat turns each clipboard format name into a Format that CanPaste can check,
            ' and the first format the box accepts enables Paste.
            If txtRich.CanPaste(DataFormats.GetFormat(formats(i))) Then
                cmnEditPaste.Enabled = True
                Exit For
            End If
        Next

        If txtRich.ReadOnly Then
            cmnEditPaste.Enabled = False
        End If

    End Sub

    Private Sub cmnEditCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnEditCopy.Click
        ' The context menu items call the Edit menu handlers, which always act on txtData rather
        ' than on the menu's source control.
        Call mnuEditCopy_Click(sender, e)
    End Sub

    Private Sub cmnEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnEditCut.Click
        mnuEditCut_Click(sender, e)
    End Sub

    Private Sub mnuEditCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click
        txtData.Copy()
    End Sub

    Private Sub mnuEditSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditSelectAll.Click
        txtData.SelectionStart = 0
        ' Selecting from 0 over the full text length selects everything.
        txtData.SelectionLength = txtData.Text.Length
    End Sub

    Private Sub cmnEditPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnEditPaste.Click
        mnuEditPaste_Click(sender, e)
    End Sub

    Private Sub cmnEditSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnEditSelectAll.Click
        mnuEditSelectAll_Click(sender, e)
    End Sub

    Private Sub mnuEdit_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        Dim txtRich As System.Windows.Forms.RichTextBox = txtData
        Dim formats() As String

        mnuEditCopy.Enabled = txtRich.SelectedText.Length > 0
        mnuEditCut.Enabled = txtRich.SelectedText.Length > 0
        ' Find is only offered when the box has text to search.
        mnuEditFind.Enabled = txtRich.Text.Length > 0
        mnuEditPaste.Enabled = False

        ' An empty clipboard gives no data object, and nothing to paste.
        formats = If(Clipboard.GetDataObject?.GetFormats(True), New String() {})
        For i As Integer = 0 To formats.Length - 1
            If txtRich.CanPaste(DataFormats.GetFormat(formats(i))) Then
                mnuEditPaste.Enabled = True
                Exit For
            End If
        Next

        If txtRich.ReadOnly Then
            mnuEditPaste.Enabled = False
        End If
    End Sub



    Private Sub txtData_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtData.Enter
        ' ActiveTextBox is shared state that names the focused text box; Leave clears it.
        ActiveTextBox = "txtData"
    End Sub

    Private Sub txtData_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtData.GotFocus
        ' CurrentHelp chooses the help topic for whichever control has focus.
        CurrentHelp = HelpEnum.DataBox
    End Sub

    Private Sub txtData_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtData.Leave
        ActiveTextBox = ""
    End Sub



    Private Sub tvwList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwList.DragDrop

        ' Only dragged tree nodes are accepted, with automatic conversion allowed; any other drop
        ' is ignored.
        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then Return

        Dim NewNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)


        ' The node under the pointer; over empty space GetNodeAt returns Nothing, so the node is
        ' added at root level.
        Dim DestNode As TreeNode = tvwList.GetNodeAt(tvwList.PointToClient(New Point(e.X, e.Y)))

        ' A node dropped onto itself or inside its own subtree stays where it is. DragOver refuses
        ' such a drop, but Mono raises DragDrop without it when the pointer stops as the drag begins.
        If IsWithinNode(DestNode, NewNode) Then IsMoving = False : Return

        ' Remove the drop node from its current location
        NewNode.Remove()

        If DestNode Is Nothing Then
            tvwList.Nodes.Add(NewNode)
        Else
            DestNode.Nodes.Add(NewNode)
        End If

        ' EnsureVisible expands the new parents so the moved node can be seen. IsMoving is cleared
        ' before the selection is set, so the AfterSelect this raises runs normally and shows or
        ' crawls the moved node.
        NewNode.EnsureVisible()
        IsMoving = False
        tvwList.SelectedNode = NewNode
    End Sub

    Private Sub tvwList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwList.DragEnter
        ' The flag stays set for the whole drag, and tree nodes are the only data offered a Move
        ' effect.
        IsMoving = True

        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub tvwList_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwList.DragLeave
        ' Leaving the tree ends the drag's effect on selection, so AfterSelect works again.
        IsMoving = False
    End Sub

    Private Sub tvwList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwList.DragOver
        IsMoving = True

        ' For other data the effect set by DragEnter (None) stays in place.
        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then Return

        ' Select the node at the current mouse pointer location
        Dim pt As Point = tvwList.PointToClient(New Point(e.X, e.Y))
        Dim DestNode As TreeNode = tvwList.GetNodeAt(pt)


        ' Hovering over the selected node does not set the selection again. Over empty space the
        ' selection stays: Mono's TreeView fails on its next mouse move after a drag has set it
        ' to Nothing.
        If DestNode IsNot Nothing AndAlso tvwList.SelectedNode IsNot DestNode Then tvwList.SelectedNode = DestNode

        Dim NewNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

        ' Prevent target node from being within the source tree
        If IsWithinNode(DestNode, NewNode) Then
            ' A None effect refuses the drop on the node itself and on any of its descendants.
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        ' Allow drop (don't allow it to be dropped on itself)
        e.Effect = DragDropEffects.Move

    End Sub

    ''' <summary>
    ''' True when DestNode is NewNode itself or lies inside its subtree, where NewNode cannot go.
    ''' </summary>
    Private Function IsWithinNode(ByVal DestNode As TreeNode, ByVal NewNode As TreeNode) As Boolean
        ' Walks from DestNode up through its parents to the root. A Nothing DestNode (empty space)
        ' returns False, so a drop at root level is always allowed. For example, if B is a child
        ' of A and A is dragged over B, the walk reaches A and returns True.
        Do Until DestNode Is Nothing
            If DestNode Is NewNode Then Return True
            DestNode = DestNode.Parent
        Loop
        Return False
    End Function

    Private Sub tvwList_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwList.Enter
        EnableToolStripButtons()
    End Sub

    ''' <summary>
    ''' Sets which tree buttons apply: Promote needs a parent, Move Up and Demote need a previous
    ''' sibling for the node to go before or into, and Move Down needs a next sibling.
    ''' </summary>
    Public Sub EnableToolStripButtons()
        If tvwList.SelectedNode Is Nothing Then
            tsbDelete.Enabled = False
            tsbPromote.Enabled = False
            tsbMoveUp.Enabled = False
            tsbDemote.Enabled = False
            tsbMoveDown.Enabled = False
            tsbEdit.Enabled = False
            tsbRecrawl.Enabled = False
        Else
            tsbDelete.Enabled = True
            tsbEdit.Enabled = True
            tsbRecrawl.Enabled = True

            If tvwList.SelectedNode.Parent Is Nothing Then
                tsbPromote.Enabled = False
            Else
                tsbPromote.Enabled = True
            End If

            If tvwList.SelectedNode.PrevNode Is Nothing Then
                tsbMoveUp.Enabled = False
                tsbDemote.Enabled = False
            Else
                tsbMoveUp.Enabled = True
                tsbDemote.Enabled = True
            End If

            If tvwList.SelectedNode.NextNode Is Nothing Then
                tsbMoveDown.Enabled = False
            Else
                tsbMoveDown.Enabled = True
            End If
        End If
    End Sub
    Private Sub tvwList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwList.GotFocus
        CurrentHelp = HelpEnum.ProjectTree
    End Sub


    Private Sub tvwList_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvwList.ItemDrag
        ' The dragged node itself is the drag data that the DragEnter, DragOver and DragDrop
        ' handlers look for.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub tvwList_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwList.Leave
        EnableToolStripButtons()
    End Sub

    Private Sub mnuFileNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        If tvwList.Nodes.Count > 0 Then
            ' Only Yes continues; No and Cancel both keep the list.
            Dim x As MsgBoxResult = MsgBox("Are you certain you want to clear the URL list? You may loose any changes you have made?", MsgBoxStyle.YesNoCancel, "Clear list?")
            If x <> MsgBoxResult.Yes Then Exit Sub
        End If

        tvwList.Nodes.Clear()
        txtData.Text = ""
        Call EnableToolStripButtons()
        ' After clearing, the add handler runs at once so the new list starts with a first URL.
        mnuProjectAdd_Click("mnuFileNew_Click", New EventArgs)
    End Sub

    Private Sub tsbAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        ' The toolbar Add button adds the new URL as a child of the selected node, or at root
        ' level when nothing is selected.
        AddNewNode(False)
    End Sub

    Private Sub AddNewNode(ByVal bRoot As Boolean)
        Dim sName As String
        Dim URL As New URLItem
        Dim pNew As URLItem

        ' A child copies the selected node's authentication, impersonation, credentials, proxy
        ' type and browser ID; the proxy object is copied only when the type is not Inherit.
        If tvwList.SelectedNode IsNot Nothing And bRoot = False Then
            pNew = tvwList.SelectedNode.Tag
            URL.AuthenticationLevel = pNew.AuthenticationLevel
            URL.ImpersonationLevel = pNew.ImpersonationLevel
            URL.NetworkCredential = pNew.NetworkCredential
            URL.ProxyType = pNew.ProxyType
            URL.BrowserID = pNew.BrowserID
            If URL.ProxyType <> ProxyType.Inherit Then
                URL.Proxy = pNew.Proxy
            End If

        Else
            URL.AuthenticationLevel = AuthenticationLevel.None
            URL.ImpersonationLevel = TokenImpersonationLevel.None
            URL.NetworkCredential = Nothing

            GetAssemblyInfo.GetData()
            URL.BrowserID = "PriviTor  v" & GetAssemblyInfo.AppData.Version.Major & "." & GetAssemblyInfo.AppData.Version.Minor & "." & GetAssemblyInfo.AppData.Version.Revision & "." & GetAssemblyInfo.AppData.Version.Build

            ' The proxy type is stored as text; the default Str(1) is the value 1 as text.
            URL.ProxyType = CType(GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxySetting", Str(1), True), ProxyType)
            If URL.ProxyType <> ProxyType.Inherit Then
                Dim p As WebProxy = Nothing

                Dim s As String

                s = GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxyAddress", "", True)
                ' An empty stored address leaves Proxy as Nothing even when the type is not
                ' Inherit. The bypass list is split on semicolons, so "localhost;*.lan" gives two
                ' entries.
                If s.Length > 0 Then
                    p = New WebProxy
                    p.Address = New Uri(s)
                    p.BypassProxyOnLocal = CBool(GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxyLocal", Str(True), True))
                    p.BypassList = CStr(GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\BramezoSystems\PriviTor\Settings", "ProxtExcList", "", True)).Split(";"c)
                End If
                URL.Proxy = p
            End If
        End If
        sName = ""
        ' The dialog fills in the URL item and, through its last argument, the display name; an
        ' empty URL or name discards the new entry.
        If frmURL.ShowDialog("Add new URL", Me, URL, sName) = Windows.Forms.DialogResult.OK Then
            If URL.URL = "" Then Exit Sub
            If sName = "" Then Exit Sub

            Try
                Dim nNew As New TreeNode(sName)
                ' A malformed URL throws before the node is added, so the catch shows the message
                ' and the tree is left as it was.
                URIInfo(New Uri(URL.URL), nNew.ImageIndex, URL.ProtocolType)
                nNew.Tag = URL

                ' Nothing selected, or a root request, puts the node at the top level.
                If tvwList.SelectedNode Is Nothing Or bRoot Then
                    tvwList.Nodes.Add(nNew)
                Else
                    tvwList.SelectedNode.Nodes.Add(nNew)
                End If

                ' Selecting the new node raises AfterSelect, which crawls it at once because its
                ' Data is Nothing.
                tvwList.SelectedNode = nNew
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            End Try
        End If
    End Sub

    Private Sub tsbEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub

        Dim URL As URLItem = tvwList.SelectedNode.Tag
        Dim sName As String = tvwList.SelectedNode.Text

        If frmURL.ShowDialog("Edit URL", Me, URL, sName) = Windows.Forms.DialogResult.OK Then
            If URL.URL = "" Then Exit Sub
            If sName = "" Then Exit Sub

            Try
                ' A malformed edited URL leaves the node's Tag and text unchanged.
                URIInfo(New Uri(URL.URL), tvwList.SelectedNode.ImageIndex, URL.ProtocolType)
            Catch ex As UriFormatException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                Exit Sub
            End Try
            tvwList.SelectedNode.Tag = URL
            tvwList.SelectedNode.Text = sName

            ' The AfterSelect handler is called directly to redisplay the node; it crawls only if
            ' the item's Data is Nothing.
            tvwList_AfterSelect("tsbEdit_Click", New System.Windows.Forms.TreeViewEventArgs(tvwList.SelectedNode))
        End If


    End Sub

    Private Sub tsbDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub

        Dim URL As URLItem = tvwList.SelectedNode.Tag
        ' The confirmation shows the node's URL rather than its display name.
        Dim sName As String = URL.URL

        Dim x As MsgBoxResult = MsgBox("Are you certain you want to delete the URL, '" & sName & "?'", MsgBoxStyle.YesNoCancel, "Delete URL?")
        If x = MsgBoxResult.Yes Then
            txtData.Text = ""
            ' Remove also takes the node's whole subtree out of the tree.
            tvwList.SelectedNode.Remove()
        End If
    End Sub

    Private Sub tsbPromote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPromote.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub
        Dim mNew As TreeNode = tvwList.SelectedNode

        If tvwList.SelectedNode.Parent IsNot Nothing Then
            Dim mOldPar As TreeNode = tvwList.SelectedNode.Parent

            ' The selection is cleared during the move and set again afterwards, which raises
            ' AfterSelect for the moved node. The node is added at the end of its grandparent's
            ' children, or at the end of the root list when its parent was at root level.
            tvwList.SelectedNode = Nothing
            mOldPar.Nodes.Remove(mNew)
            If mOldPar.Parent Is Nothing Then
                tvwList.Nodes.Add(mNew)
            Else
                mOldPar.Parent.Nodes.Add(mNew)
            End If

            tvwList.SelectedNode = mNew
        End If
    End Sub

    Private Sub tsbDemote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDemote.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub
        Dim mNew As TreeNode = tvwList.SelectedNode

        ' Demoting makes the node the last child of its previous sibling, and its own subtree
        ' moves with it.
        If tvwList.SelectedNode.PrevNode IsNot Nothing Then
            Dim mOldNext As TreeNode = tvwList.SelectedNode.PrevNode
            tvwList.SelectedNode = Nothing
            If mNew.Parent Is Nothing Then
                tvwList.Nodes.Remove(mNew)
            Else
                mNew.Parent.Nodes.Remove(mNew)
            End If

            mOldNext.Nodes.Add(mNew)

            tvwList.SelectedNode = mNew
        End If
    End Sub

End Class
