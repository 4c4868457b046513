' Restores and saves the main window's layout and view options under the current user's registry
' hive, and builds a tree of links found in downloaded pages. Load reads the stored bounds and
' view flags, lays out the title pictures and then calls Resize, which enforces a minimum client
' size and keeps the right-aligned pictures in place; Closing writes the same settings back.
' StripLinks scans a page node's data for each marker in LinkList, cuts each link it finds out of
' the text and passes the link to SaveLink. SaveLink resolves the link against the parent URL and
' adds a child node that inherits the parent's connection settings. GetFileTypes fills sExt from
' an XML file whose path can be overridden in the registry.
Imports System.Collections
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Windows
Imports System.Xml
Imports Microsoft.Win32
Imports BramezoRegKey
Imports ZendaVio.mdlMain
Imports WelviLin.mdlData

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Points the help context at the main form whenever it gains focus.
        CurrentHelp = HelpEnum.MainForm
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pnlURL.Height = tspMain.Height
        tspMain.Renderer = New ValviVo.ToolStripRenderer()
        AddHandler Application.ThreadException, AddressOf ZendaVio.mdlMain.UnhandledExceptionHandler
        MenuProvider.Hook(Me)
        Application.DoEvents()
        GenerateAd(Nothing)
        ' For each stored bound and state, the form's current designer value is passed as the
        ' default argument.
        Top = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainTop", Str(Top), True)
        Left = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainLeft", Str(Left), True)
        Height = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainHeight", Str(Height), True)
        Width = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainWidth", Str(Width), True)
        WindowState = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainWindowState", Str(WindowState), True)
        ' The title picture sits at a 4-pixel margin in the top-left corner, and the other picture
        ' is right-aligned with the same margin. The panel height is the title height plus 8,
        ' giving 4 pixels above and below.
        pctTitle.SetBounds(4, 4, pctTitle.Image.Width, pctTitle.Image.Height)
        pctBramezo.SetBounds(pnlTitle.Width - (pctBramezo.Image.Width + 4), 4, pctBramezo.Image.Width, pctBramezo.Image.Height)
        pnlTitle.Height = pctTitle.Height + 8
        ' Puts the help picture in the panel's bottom-right corner, 4 pixels in from each edge.
        pctHelp.SetBounds(pnlTitle.Width - (pctHelp.Width + 4), pnlTitle.Height - (pctHelp.Height + 4), pctHelp.Image.Width, pctHelp.Image.Height)
        spltC.SplitterDistance = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainSplitWidth", Str(spltC.SplitterDistance), True)
        mnuViewToolbar.Checked = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewToolbar", Str(True), True)
        pnlURL.Visible = mnuViewToolbar.Checked
        mnuViewStatusbar.Checked = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewStatusbar", Str(True), True)
        sstMain.Visible = mnuViewStatusbar.Checked
        mnuViewWordWrap.Checked = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewWordWrap", Str(False), True)
        txtData.WordWrap = mnuViewWordWrap.Checked
        ToolTip.Active = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ToolTip", True, True)
        pctHelp.Visible = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ShowHelp", True, True)
        ' Each saved flag is stored negated before its Click handler is called, so the handler
        ' starts from the same state it would have on a user click.
        mnuViewStatusbar.Checked = Not RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewStatusbar", True, True)
        mnuViewStatusbar_Click("frmMain_Load", New System.EventArgs)
        mnuViewToolbar.Checked = Not RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewToolbar", True, True)
        mnuViewToolbar_Click("frmMain_Load", New System.EventArgs)
        mnuViewWordWrap.Checked = Not RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewWordWrap", False, True)
        mnuViewWordWrap_Click("frmMain_Load", New System.EventArgs)
        ' Set only after the view handlers above have run; Closing clears it again.
        frmMainLoaded = True
        sstMain.Panels(0).Text = CInt(RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Data", "OpenCntr", 0, True))
        ' Runs the resize logic once so the minimum size and right-aligned pictures apply to the
        ' restored bounds.
        frmMain_Resize(sender, e)
    End Sub

    Private Sub frmMain_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseCaptureChanged

    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If WindowState = FormWindowState.Minimized Then Exit Sub
        ' d is the client width minus the outer width, so it is negative by the border size. With
        ' an outer width of 300, a client width of 284 and a 400-pixel minimum, d is -16 and Width
        ' becomes 416, which leaves a client width of exactly 400.
        Dim d As Integer = ClientSize.Width - Width
        If ClientSize.Width < (pctTitle.Width + pctBramezo.Width + 16) Then Width = (pctTitle.Width + pctBramezo.Width + 16) - d
        d = ClientSize.Height - Height
        ' The client height is kept at no less than 100 pixels, with the same border correction.
        If ClientSize.Height < 100 Then Height = 100 - d

        ' The right-aligned pictures are re-anchored on every resize because their Left values are
        ' absolute.
        pctBramezo.Left = pnlTitle.Width - (pctBramezo.Width + 4)
        pctHelp.Left = pnlTitle.Width - (pctHelp.Width + 4)
    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewToolbar", Str(mnuViewToolbar.Checked), True)
        RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewStatusbar", Str(mnuViewStatusbar.Checked), True)
        RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "ViewWordWrap", Str(mnuViewWordWrap.Checked), True)

        ' The view flags are always saved. Window state is skipped while minimized, and bounds are
        ' written only in the normal state, so the restored size is not overwritten by maximized
        ' bounds.
        If WindowState <> FormWindowState.Minimized Then
            RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainWindowState", CStr(WindowState), True)
            If Not WindowState = FormWindowState.Maximized Then
                RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainTop", CStr(Top), True)
                RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainLeft", CStr(Left), True)
                RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainHeight", CStr(Height), True)
                RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainWidth", CStr(Width), True)
                RegKey.SaveRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Settings", "MainSplitWidth", Str(spltC.SplitterDistance), True)
            End If
        End If

        MenuProvider.Unhook()
        frmMainLoaded = False
    End Sub

    ''' <summary>
    ''' Rebuilds nPage's children from its page data. Each link found is removed from the working
    ''' text, so the next IndexOf finds the following link.
    ''' </summary>
    Public Sub StripLinks(ByVal nPage As TreeNode)
        Dim Item As URLItem = CType(nPage.Tag, URLItem)
        Dim sHTML, sLink, sCloseQuote As String
        Dim iEndText, iStartLink, i, bFirstCheck, iStartCntr As Integer
        With Item
            nPage.Nodes.Clear()
            ' Lowercasing makes the marker search case-blind for lowercase markers, and it also
            ' means every link passed to SaveLink is lowercase.
            sHTML = LCase(BinaryToText(.Data))
            If bStop Then Exit Sub
            bFirstCheck = 0
            iEndText = 0
            For i = 0 To UBound(LinkList)
                ' Repeats while the current marker still occurs, because each found span is
                ' deleted from sHTML below.
                While sHTML.IndexOf(LinkList(i)) >= 0
                    iStartLink = sHTML.IndexOf(LinkList(i))
                    iEndText = sHTML.IndexOf(LinkList(i)) + LinkList(i).Length
                    ' Skips spaces between the marker and its value; iEndText ends as the 0-based
                    ' index of the first non-space character.
                    While iEndText < sHTML.Length AndAlso Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iEndText + 1), 1) = " "
                        iEndText = iEndText + 1
                    End While

                    'Progress on links count
                    If iEndText < sHTML.Length Then sstMain.ProgressBarBar1EndValue = 50 + CInt(CInt(iEndText / sHTML.Length * 100) / 2)

                    ' Converts to a 1-based position for Left and Right, so the next test reads
                    ' the character just after the marker.
                    iEndText = iEndText + 1
                    ' A quote after the marker selects mode 2 or mode 3 and moves iEndText past it
                    ' to the first link character. Any other character selects mode 4, which
                    ' treats that character as the start of an unquoted link.
                    If Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iEndText), "'".Length) = "'" Then
                        iEndText = iEndText + 1
                        bFirstCheck = 2
                    ElseIf Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iEndText), """".Length) = """" Then
                        iEndText = iEndText + 1
                        bFirstCheck = 3
                    Else
                        bFirstCheck = 4
                    End If
                    sLink = ""
                    sCloseQuote = ""
                    ' For example, sHTML is href="a.htm" and the marker is href=. iEndText becomes
                    ' 7 and the closing quote is found at 12. sCloseQuote is then the 5 characters
                    ' a.htm, and sLink is the whole 12-character span from the marker through the
                    ' closing quote.
                    For iStartCntr = iEndText To sHTML.Length
                        If bFirstCheck = 2 Then
                            If Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr), "'".Length) = "'" Then
                                sCloseQuote = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr - 1), iStartCntr - iEndText)
                                sLink = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr), iStartCntr - iStartLink)
                                Exit For
                            End If
                        ElseIf bFirstCheck = 3 Then
                            If Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr), """".Length) = """" Then
                                sCloseQuote = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr - 1), iStartCntr - iEndText)
                                sLink = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr), iStartCntr - iStartLink)
                                Exit For
                            End If
                        ElseIf bFirstCheck = 4 Then
                            If Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr), " ".Length) = " " Or Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr), ")".Length) = ")" Then
                                sCloseQuote = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr - 1), iStartCntr - iEndText)
                                ' An unquoted link ends at the first space or closing parenthesis,
                                ' and the span removed stops before that terminator.
                                sLink = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(sHTML, iStartCntr - 1), iStartCntr - iStartLink)
                                Exit For
                            End If
                        End If
                    Next
                    If Not sLink = "" Then
                        SaveLink(nPage, sCloseQuote)
                        ' Replace deletes every identical span, so a link repeated in the page is
                        ' saved only once.
                        sHTML = sHTML.Replace(sLink, "")
                    Else
                        ' If no terminator is found, this marker is abandoned and any later
                        ' occurrences of it are not examined.
                        Exit While
                    End If
                End While
            Next i
        End With
    End Sub

    Public Sub SaveLink(ByVal nParentNode As TreeNode, ByVal sLink As String)
        Dim sLinkCnt As String
        Dim iLinkCnt As Integer
        If bStop Then Exit Sub
        ' Reads the running count from status text of the form Links...(n). For any other text Val
        ' yields its leading number or 0, so the count starts again from there.
        sLinkCnt = sstMain.Text.Replace("Links...(", "")
        sLinkCnt = sLinkCnt.Replace(")", "")
        iLinkCnt = Val(sLinkCnt)
        iLinkCnt = iLinkCnt + 1
        sstMain.Text = "Links...(" & iLinkCnt & ")"
        Application.DoEvents()

        Dim nNode As TreeNode
        Dim tItemPar As URLItem = CType(nParentNode.Tag, URLItem)
        Dim sParentURL As String = tItemPar.URL
        Dim tItem As URLItem
        Dim sURL As String = ""
        If sLink.StartsWith("/") Then
            sLink = sLink.TrimStart("/"c)
            sURL = New Uri(sParentURL).GetLeftPart(UriPartial.Authority) & "/" & sLink
        ElseIf sLink.StartsWith("../") Then
            sURL = CombineLinks(sParentURL, sLink, "/"c)
        ElseIf sLink.StartsWith("~/") Then
            sURL = CombineLinks(sParentURL, sLink, "/"c)
        ElseIf LCase(sLink).StartsWith("mailto") Then
            sURL = sLink
        ElseIf Not LCase(sLink).StartsWith("http") AndAlso Not LCase(sLink).StartsWith("ftp") AndAlso Not LCase(sLink).StartsWith("file") AndAlso Not LCase(sLink).StartsWith("\\") Then
            Dim uTemp As New Uri(sParentURL)
            ' Relative links take a backslash separator under an ftp parent and a forward slash
            ' otherwise.
            If uTemp.Scheme = Uri.UriSchemeFtp Then
                sURL = CombineLinks(sParentURL, sLink, "\"c)
            Else
                sURL = CombineLinks(sParentURL, sLink, "/"c)
            End If
        End If
        ' Absolute http, ftp, file and UNC links fall through with no resolved URL and are used
        ' unchanged.
        If sURL = "" Then sURL = sLink

        sURL = sURL.TrimEnd("\"c)
        sURL = sURL.TrimEnd("/"c)

        Try
            ' The node shows the link text, which for a root-relative link no longer has its
            ' leading slash.
            nNode = New TreeNode(sLink)
            tItem = New URLItem
            With tItem
                .URL = sURL
                ' The child copies the parent's authentication, proxy, credential and browser
                ' settings, so following it uses the same connection setup.
                .AuthenticationLevel = tItemPar.AuthenticationLevel
                .ImpersonationLevel = tItemPar.ImpersonationLevel
                .ProtocolType = tItemPar.ProtocolType
                .Proxy = tItemPar.Proxy
                .ProxyType = tItemPar.ProxyType
                .UseCredentials = tItemPar.UseCredentials
                .NetworkCredential = tItemPar.NetworkCredential
                .BrowserID = tItemPar.BrowserID
                URIInfo(New Uri(.URL), nNode.ImageIndex, .ProtocolType)
            End With
            nNode.Tag = tItem
            nParentNode.Nodes.Add(nNode)
        Catch ex As Exception
            ' If building the node fails, for example because the resolved URL is not a valid Uri,
            ' the node is not added and the error is shown instead.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error adding link!")
        End Try
    End Sub

    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Mono closes its message boxes without disposing them, so they stay owned by frmSplash, the
        ' hidden main form. Disposing it before End keeps their finalizers from laying out the splash
        ' after its pictures are freed.
        frmSplash.Dispose()
        ' The dialogs shown with this form as owner keep it, and own the message boxes they show;
        ' disposing them lets go of both before this form's fonts are freed.
        frmURL.Dispose()
        frmOptions.Dispose()
        End
    End Sub

    Public Function GetFileTypes() As Boolean
        ' Starts sExt with zero columns. Row 0 holds an extension's text and row 1 its Type
        ' attribute.
        ReDim sExt(1, -1)
        Dim xmlSettings As New XmlReaderSettings()
        xmlSettings.IgnoreComments = True
        xmlSettings.IgnoreWhitespace = True
        Dim sDataDir As String = IO.Path.Combine(Application.StartupPath, "FileTypes.xml")
        ' The default path is next to the executable, but a path stored in the registry takes
        ' precedence.
        sDataDir = RegKey.GetRegistry(RegistryHive.CurrentUser, "SOFTWARE\CydeRex\PriviTor\Data", "FileTypes", sDataDir, True)
        If IO.File.Exists(sDataDir) Then
            Dim xml As New XmlDocument()
            ' With no resolver, the document cannot pull in external resources while loading.
            xml.XmlResolver = Nothing
            Using xmlReader As XmlReader = XmlReader.Create(sDataDir, xmlSettings)
                xml.Load(xmlReader)
            End Using
            Dim xmlElement As XmlElement
            For Each xmlElement In CType(xml.DocumentElement.ChildNodes(), IEnumerable)
                With xmlElement
                    If .Name = "Ext" Then
                        ' Grows sExt by one column per Ext element. The index is on the second
                        ' dimension because ReDim Preserve can only resize the last one.
                        Dim iCnt As Integer = UBound(sExt, 2) + 1
                        ReDim Preserve sExt(1, iCnt)
                        sExt(0, iCnt) = xmlElement.InnerText
                        sExt(1, iCnt) = xmlElement.Attributes("Type").InnerText
                    End If
                End With
            Next
            ' Length counts both rows, so it is 0 only when no Ext element was read.
            If sExt.Length > 0 _
            Then
                Return True
            Else
                Return False
            End If
        Else
            ' A missing file is reported here and the function falls through to return False.
            MsgBox("Cannot locate file type document, '" & sDataDir & "!' Please locate or replace the file in the options form.", MsgBoxStyle.Critical, "Error!")
        End If
        Return False
    End Function


End Class
