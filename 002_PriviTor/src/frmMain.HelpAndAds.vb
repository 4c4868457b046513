' Loads saved tree entries from an XML file into tvwList, double-buffers the form's painting,
' routes the Help menu and help picture to the help API, and drives the advertisement browser
' panel. CurrentHelp is the shared state for help: focus and click handlers set it, SetHelp turns
' it into the dynamic menu caption when the Help menu opens, and mnuHelpDynamic_Click turns it
' into a help topic. For ads, each text change in txtData is reduced by AdData and ArraySorter to
' its most frequent words, which GenerateAd encodes into the ad page query. HasCompleted ties
' GenerateAd to wbrAdd_Navigating, so only the first load after each GenerateAd goes through
' unchecked.
Imports System.Xml, System.IO
Imports WelviLin
Imports PriviTor.mdlMain
Imports RoboHelp.RoboHelpAPI

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "   Open File"

    Public Sub OpenFile(ByVal sFileName As String)
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Me.sFile = sFileName
        Dim xrsSettings As New XmlReaderSettings
        With xrsSettings
            .IgnoreComments = True
            .IgnoreWhitespace = False
        End With
        If File.Exists(Me.sFile) Then
            Dim xmdXML As New XmlDocument
            Dim tndNode As TreeNode
            xmdXML.Load(Me.sFile)
            ' Several root entries are saved inside a Nodes element.
            Dim xRoot As XmlNode = xmdXML
            ' A file whose root element is Nodes has each child of that element read as one root
            ' entry. Otherwise the document's own children are passed to CreateNode, and any it
            ' returns Nothing for are skipped. Loaded nodes are added after whatever tvwList
            ' already holds, because the tree is not cleared first.
            If xmdXML.DocumentElement.Name = "Nodes" Then xRoot = xmdXML.DocumentElement
            For Each xndNode As XmlNode In xRoot.ChildNodes
                tndNode = CreateNode(xmdXML, xndNode)
                If tndNode IsNot Nothing Then _
                    tvwList.Nodes.Add(tndNode)
            Next
        Else
            MsgBox("Cannot locate file, '" & Me.sFile & "!' Please locate " & _
                   "or replace the file in the options form.", MsgBoxStyle.Critical, "Error!")
        End If
        Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

#End Region

#Region "   Painting"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The buffer is sized to the client area when it is first needed. OnSizeChanged drops it,
        ' so the next paint rebuilds it at the new size.
        If Me._backBuffer Is Nothing Then
            'We only create the backbuffer once for better performance
            Me._backBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
        End If
        Dim g As Graphics = Graphics.FromImage(Me._backBuffer)
        ' Base painting is sent to the bitmap's Graphics with the original clip, and the finished
        ' bitmap is then drawn in one step, which avoids flicker from drawing straight to the
        ' screen.
        MyBase.OnPaint(New PaintEventArgs(g, e.ClipRectangle))
        g.Dispose()
        'Now we simply draw the back buffer image and not the actual control!
        e.Graphics.DrawImageUnscaled(Me._backBuffer, 0, 0)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        'This stops the default painting, we don't want it anyway, the OnPaint event is better
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        If Me._backBuffer IsNot Nothing Then
            'Release the backbuffer to avoid memory leaks
            Me._backBuffer.Dispose()
            ' Setting the field to Nothing is what makes OnPaint rebuild the buffer. Disposing
            ' alone would leave a dead bitmap for the next paint.
            Me._backBuffer = Nothing
        End If
        MyBase.OnSizeChanged(e)
    End Sub

#End Region

#Region "   Menu Handles"

    Private Sub mnuToolsSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSettings.Click
        frmSettings.ShowDialog(Me)
    End Sub

#End Region

#Region "   Help and Resources Menu"

    ''' <summary>
    ''' CurrentHelp picks the topic passed as the context ID. The same online address and
    ''' local chm are passed each time, so one call covers both online and offline help.
    ''' </summary>
    Public Sub mnuHelpDynamic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpDynamic.Click
        'Key code.. to access help..
        Dim RoboHelp As New RoboHelp.RoboHelpAPI.CRoboHelpAPI
        Dim iCommand As Integer = CRoboHelpAPI.CSH_DISPLAY_CONTEXT
        Dim iContextID As Integer = 1
        Dim sHelpURL As String = "http://www.softwarehouse.example/Redirect.asp?app=PriviTor&site=Help&id=1"
        Dim sPath As String = QualifyPath(Application.StartupPath) & "PriviTor_Help.chm"
        ' Default is the one case that switches the command to the table of contents. Each other
        ' listed value keeps the context command and picks IDs 2 to 10. A value not listed falls
        ' through with the context command and ID 1.
        Select Case CurrentHelp
            Case HelpEnum.Default
                iContextID = 1 'Shows full index (not just through keyword anymore!)
                iCommand = CRoboHelpAPI.CSH_DISPLAY_TOC
            Case HelpEnum.CredForm
                iContextID = 2
            Case HelpEnum.DataBox
                iContextID = 3
            Case HelpEnum.FindForm
                iContextID = 4
            Case HelpEnum.MainForm
                iContextID = 5
            Case HelpEnum.OptionsForm
                iContextID = 6
            Case HelpEnum.ProjectTree
                iContextID = 7
            Case HelpEnum.ProxyForm
                iContextID = 8
            Case HelpEnum.SettingsForm
                iContextID = 9
            Case HelpEnum.URLForm
                iContextID = 10
        End Select
        RoboHelp.RH_AssociateOfflineHelp(sHelpURL, sPath)
        RoboHelp.RH_ShowHelp(0, sHelpURL, iCommand, iContextID)
    End Sub

    Private Sub pctHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctHelp.Click
        ' CurrentHelp is set first so the call below always opens the main form topic, context ID
        ' 5. The string passed as sender is not read by the handler.
        CurrentHelp = HelpEnum.MainForm
        Call mnuHelpDynamic_Click("cmdHelp", e)
    End Sub

    Private Sub mnuHelpContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContent.Click
        Dim RoboHelp As New RoboHelp.RoboHelpAPI.CRoboHelpAPI
        ' Contents, Index and Search use the same address and local file as the dynamic item. They
        ' differ only in the fixed command and ignore CurrentHelp.
        Dim iCommand As Integer = CRoboHelpAPI.CSH_DISPLAY_TOC
        Dim iContextID As Integer = 1
        Dim sHelpURL As String = "http://www.softwarehouse.example/Redirect.asp?app=PriviTor&site=Help&id=1"
        Dim sPath As String = QualifyPath(Application.StartupPath) & "PriviTor_Help.chm"
        RoboHelp.RH_AssociateOfflineHelp(sHelpURL, sPath)
        RoboHelp.RH_ShowHelp(0, sHelpURL, iCommand, iContextID)
    End Sub

    Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
        Dim RoboHelp As New RoboHelp.RoboHelpAPI.CRoboHelpAPI
        Dim iCommand As Integer = CRoboHelpAPI.CSH_DISPLAY_INDEX
        Dim iContextID As Integer = 1
        Dim sHelpURL As String = "http://www.softwarehouse.example/Redirect.asp?app=PriviTor&site=Help&id=1"
        Dim sPath As String = QualifyPath(Application.StartupPath) & "PriviTor_Help.chm"
        RoboHelp.RH_AssociateOfflineHelp(sHelpURL, sPath)
        RoboHelp.RH_ShowHelp(0, sHelpURL, iCommand, iContextID)
    End Sub

    Private Sub mnuHelpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpSearch.Click
        Dim RoboHelp As New RoboHelp.RoboHelpAPI.CRoboHelpAPI
        Dim iCommand As Integer = CRoboHelpAPI.CSH_DISPLAY_SEARCH
        Dim iContextID As Integer = 1
        Dim sHelpURL As String = "http://www.softwarehouse.example/Redirect.asp?app=PriviTor&site=Help&id=1"
        Dim sPath As String = QualifyPath(Application.StartupPath) & "PriviTor_Help.chm"
        RoboHelp.RH_AssociateOfflineHelp(sHelpURL, sPath)
        RoboHelp.RH_ShowHelp(0, sHelpURL, iCommand, iContextID)
    End Sub
    Private Sub mnuHelpUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpUpdates.Click
        CheckForUpdates(False)
    End Sub
    Private Sub mnuHelpXCOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpXCOnline.Click
        Process.Start("http://www.softwarehouse.example/PriviTor")
    End Sub

    Private Sub mnuHelpTechSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTechSupport.Click
        Process.Start("http://www.softwarehouse.example/PriviTor/Help")
    End Sub

    Private Sub SetHelp()
        ' Runs each time the Help menu opens, so the caption matches whatever CurrentHelp was set
        ' to last. A value not listed leaves the previous caption.
        Select Case CurrentHelp
            Case HelpEnum.CredForm
                mnuHelpDynamic.Text = "&Help Credentials"
            Case HelpEnum.DataBox
                mnuHelpDynamic.Text = "&Help Data Box"
            Case HelpEnum.Default
                mnuHelpDynamic.Text = "Dynamic &Help"
            Case HelpEnum.FindForm
                mnuHelpDynamic.Text = "&Help Find"
            Case HelpEnum.MainForm
                mnuHelpDynamic.Text = "&Help Main Form"
            Case HelpEnum.OptionsForm
                mnuHelpDynamic.Text = "&Help Options"
            Case HelpEnum.ProjectTree
                mnuHelpDynamic.Text = "&Help Project Tree"
            Case HelpEnum.ProxyForm
                mnuHelpDynamic.Text = "&Help Proxy"
            Case HelpEnum.SettingsForm
                mnuHelpDynamic.Text = "&Help Settings"
            Case HelpEnum.URLForm
                mnuHelpDynamic.Text = "&Help URL"
        End Select
    End Sub
    Private Sub txtData_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.LostFocus
        ' When either main control loses focus, the context falls back to the main form topic.
        CurrentHelp = HelpEnum.MainForm
    End Sub

    Private Sub tvwList_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvwList.LostFocus
        CurrentHelp = HelpEnum.MainForm
    End Sub

    Private Sub mnuHelp_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Popup
        SetHelp()
    End Sub

    Private Sub tvwList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwList.MouseDown
        ' A right click first moves the selection to the node under the pointer, so actions taken
        ' from there apply to that node. On empty space GetNodeAt returns Nothing, which clears
        ' the selection.
        If e.Button = Windows.Forms.MouseButtons.Right Then tvwList.SelectedNode = tvwList.GetNodeAt(e.X, e.Y)
    End Sub

#End Region

#Region "   Advertisement"

    Public Sub GenerateAd(Optional ByVal sData(,) As String = Nothing)
        Dim sURL As String = ""
        Dim sDLink As String = ""
        Dim i As Integer
        ' Builds "word|count" pairs joined by commas. AdData always returns an array of 11
        ' entries, so unused entries still add "|". For example ("an","2"), ("cat","1") and nine
        ' empty entries give "an|2,cat|1,|,|,|,|,|,|,|,|,|". Only a call with no argument uses the
        ' plain ad page.
        If sData IsNot Nothing Then
            For i = 0 To UBound(sData, 2)
                If sURL = "" Then
                    sURL = sData(0, i) & "|" & sData(1, i)
                Else
                    sURL = sURL & "," & sData(0, i) & "|" & sData(1, i)
                End If
            Next
            ' The joined text goes through TextToBinary and then BinaryToHex, and the result is
            ' sent as the d query value of the ad page.
            Dim bWords() As Byte = TextToBinary(sURL)
            sDLink = BinaryToHex(bWords)
            Application.DoEvents()
            sURL = "http://www.softwarehouse.example/PriviTor/Ad.aspx?d=" & sDLink
        Else
            sURL = BramezoAdd
        End If
        Try
            ' HasCompleted is cleared before Navigate so wbrAdd_Navigating lets this one load
            ' through. DocumentCompleted sets it again once the page is in. If navigation throws,
            ' the panel is hidden instead of showing a broken page.
            HasCompleted = False
            wbrAdd.AllowNavigation = True
            wbrAdd.Stop()
            wbrAdd.Navigate(sURL)
            Application.DoEvents()
            pnlAdd.Visible = True
        Catch ex As Exception
            pnlAdd.Visible = False
        End Try
    End Sub

    Private Sub txtData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.TextChanged
        GenerateAd(AdData(CType(txtData, RichTextBox).Text))
    End Sub

    Private Function AdData(ByVal sData As String) As String(,)
        ' Line breaks, tabs and the listed markup and punctuation characters become spaces. Commas
        ' and periods are kept, so "cat," and "cat" are counted as different words.
        sData = sData.Replace(vbCr, Space(1))
        sData = sData.Replace(vbCrLf, Space(1))
        sData = sData.Replace(vbLf, Space(1))
        sData = sData.Replace(vbNewLine, Space(1))
        sData = sData.Replace(vbTab, Space(1))
        sData = sData.Replace("<", Space(1))
        sData = sData.Replace(">", Space(1))
        sData = sData.Replace(Chr(34), Space(1))
        sData = sData.Replace("'", Space(1))
        sData = sData.Replace("=", Space(1))
        sData = sData.Replace(";", Space(1))
        sData = sData.Replace("/", Space(1))
        sData = sData.Replace(":", Space(1))
        'One last time, because often you will have space(2) after you have
        'deleted the control characters, so it will end up coming out looking
        'like space(2)
        While sData.IndexOf(Space(2)) >= 0
            sData = sData.Replace(Space(2), Space(1))
        End While
        ' The collapse loop leaves at most one space at each end, so dropping a single character
        ' trims fully.
        If sData.StartsWith(Space(1)) Then sData = Strings.Right(sData, sData.Length - 1)
        If sData.EndsWith(Space(1)) Then sData = Strings.Left(sData, sData.Length - 1)
        Dim sData2() As String = Split(LCase(sData), Space(1))
        Dim sRData(,) As String
        ' Row 0 holds the word and row 1 its count as text, one column per distinct word. The
        ' first word goes into column 0, and each new word after that extends the array by one
        ' column.
        ReDim sRData(1, 0)
        Dim i, j As Integer
        Dim s As Boolean
        Dim k As Integer
        For i = 0 To UBound(sData2)
            s = False : k = 0
            For j = 0 To UBound(sRData, 2)
                If sRData(0, j) = sData2(i) Then
                    s = True : k = j
                    Exit For
                End If
            Next
            If s = False Then
                ' One-character words are never counted. For "a an an", "a" is skipped and "an"
                ' ends with count 2.
                If sData2(i).Length > 1 Then
                    If sRData(0, 0) = Nothing Then
                        sRData(0, 0) = sData2(i) 'Word
                        sRData(1, 0) = 1 'Count
                    Else
                        ReDim Preserve sRData(1, UBound(sRData, 2) + 1)
                        sRData(0, UBound(sRData, 2)) = sData2(i)
                        sRData(1, UBound(sRData, 2)) = 1
                    End If
                End If
            Else
                sRData(1, k) = CInt(sRData(1, k)) + 1
            End If
        Next
        'Sort the numbers
        ArraySorter(sRData)
        Dim sData3(1, 10) As String
        Dim l As Integer = 0
        ' Copies the top 11 sorted columns, or fewer when the text has fewer distinct words.
        ' Missing entries stay Nothing. Empty text leaves column 0 empty as well.
        For l = 0 To 10
            If UBound(sRData, 2) >= l AndAlso sData3(0, l) & "" = "" Then
                sData3(0, l) = sRData(0, l)
                sData3(1, l) = sRData(1, l)
            End If
        Next
        Return sData3
    End Function

    ''' <summary>
    ''' Selection sort on row 1, largest count first, comparing with Val. Counts 2,5,3: on the first
    ''' pass 5 at column 1 is the maximum and swaps with column 0, giving 5,2,3. On the second pass
    ''' 3 swaps with 2, giving 5,3,2. Equal counts never trigger a swap because the test is strictly
    ''' greater.
    ''' </summary>
    Public Sub ArraySorter(ByRef arrArray(,) As String)
        Dim i, j As Integer
        Dim vData(1), vBefore(1) As Object
        Dim lMaxIndex As Integer
        For i = 0 To UBound(arrArray, 2) - 1
            vData(1) = arrArray(1, i)
            vData(0) = arrArray(0, i)
            ' vData keeps the original column i while vBefore tracks the best one found so far.
            ' The swap writes each into the other's place, keeping word and count together.
            vBefore(1) = arrArray(1, i)
            vBefore(0) = arrArray(0, i)
            lMaxIndex = i
            For j = i + 1 To UBound(arrArray, 2)
                If Val(arrArray(1, j)) > Val(vBefore(1)) Then
                    lMaxIndex = j
                    vBefore(1) = arrArray(1, j)
                    vBefore(0) = arrArray(0, j)
                End If
            Next
            If lMaxIndex <> i Then
                arrArray(1, lMaxIndex) = vData(1)
                arrArray(0, lMaxIndex) = vData(0)
                arrArray(1, i) = vBefore(1)
                arrArray(0, i) = vBefore(0)
            End If
        Next
    End Sub

    Private Sub wbrAdd_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbrAdd.DocumentCompleted
        ' Marks the page as loaded. From then on, every navigation in the panel goes through the
        ' checks in wbrAdd_Navigating.
        HasCompleted = True
    End Sub

    ''' <summary>
    ''' Only the first navigation after GenerateAd goes through unchecked. Once a page has finished
    ''' loading, any link that does not start with BramezoAdd is cancelled. An http or https link
    ''' opens in the external browser, and any other scheme is dropped.
    ''' </summary>
    Private Sub wbrAdd_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbrAdd.Navigating
        If HasCompleted Then
            Dim sAbsoluteURL As String = e.Url.AbsoluteUri
            ' The check is a case-insensitive prefix match. Strings.Left returns the whole URL
            ' when it is shorter than the prefix, so such a URL never matches and is cancelled.
            If LCase(Strings.Left(sAbsoluteURL, BramezoAdd.Length)) <> LCase(BramezoAdd) Then
                e.Cancel = True
                If e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps Then
                    System.Diagnostics.Process.Start(sAbsoluteURL)
                End If
            End If
        Else
            'Allow this one to go through
        End If
    End Sub

    ''' <summary>
    ''' Used both as the page shown when GenerateAd gets no data and as the only prefix allowed to
    ''' load inside the panel after the first page.
    ''' </summary>
    Private Const BramezoAdd As String = _
        "http://www.softwarehouse.example/PriviTor/Ad.aspx"

#End Region

End Class
