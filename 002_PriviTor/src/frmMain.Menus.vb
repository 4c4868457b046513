' Handles the main form's menu, toolbar and tree context-menu commands. They reorder entries in
' the link tree, save the tree to XML and load it back, export the selected entry's downloaded
' data to a file, print the text view, and map URI schemes to icons and protocol kinds. Saving
' walks the tree recursively through CreateElement, and opening clears the tree and hands the path
' to OpenFile, with CreateNode rebuilding tree nodes from XML elements. Each tree node's Tag holds
' a URLItem, and its URL, ContentType and Data carry through saving, loading, exporting and
' printing. The context-menu and Project-menu items pass their work to the toolbar handlers, and
' their Popup handlers enable items based on where the selected node sits.
Imports System.IO
Imports WelviLin.mdlData, PriviTor.mdlMain
Imports System.Xml

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Tree Move Buttons "

    ''' <summary>
    ''' Moves the selected node one place earlier among its siblings. With no selection, or when the
    ''' node is already first, nothing happens.
    ''' </summary>
    Private Sub tsbMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveUp.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub

        Dim tNodeToBeMoved As TreeNode = tvwList.SelectedNode

        If tNodeToBeMoved.PrevNode Is Nothing Then Exit Sub

        ' The index is taken before removal. The previous sibling sits before the node, so
        ' removing the node leaves that index unchanged, and inserting there puts the node just
        ' ahead of it. For example, a node at index 2 is removed and reinserted at 1.
        Dim onewpos As Integer = tNodeToBeMoved.PrevNode.Index

        ' Selection is cleared before the node leaves its collection and set again afterwards, so
        ' the moved node ends up selected.
        tvwList.SelectedNode = Nothing

        ' Top-level nodes live in tvwList.Nodes and children live in their parent's Nodes, so the
        ' remove and insert must use whichever collection holds the node.
        If tNodeToBeMoved.Parent Is Nothing Then
            tvwList.Nodes.Remove(tNodeToBeMoved)
            tvwList.Nodes.Insert(onewpos, tNodeToBeMoved)
        Else
            Dim pNode As TreeNode = tNodeToBeMoved.Parent

            pNode.Nodes.Remove(tNodeToBeMoved)
            pNode.Nodes.Insert(onewpos, tNodeToBeMoved)
        End If

        tvwList.SelectedNode = tNodeToBeMoved
    End Sub

    ''' <summary>
    ''' The selected node is crawled straight away when it has no children. When it has children,
    ''' crawling replaces them, so the user must confirm, and both No and Cancel leave the tree
    ''' alone.
    ''' </summary>
    Private Sub tsbRecrawl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRecrawl.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub
        Dim iYesNo As MsgBoxResult = MsgBoxResult.Yes
        If tvwList.SelectedNode.Nodes.Count > 0 Then
            iYesNo = MsgBox("Are you certain you want to crawl URL, '" & tvwList.SelectedNode.Text _
                          & "?' Doing so will refresh all of the sub links. You will loose any changes you may have made.", _
                            MsgBoxStyle.YesNoCancel, "Crawl URL?")
        End If

        If iYesNo = MsgBoxResult.Yes Then
            Call CrawlPage(tvwList.SelectedNode)
        End If
    End Sub

#End Region

#Region " Tree Context Menu "

    ''' <summary>
    ''' The context menu passes False to AddNewNode, where the Project menu passes True.
    ''' </summary>
    Private Sub cmnTreeAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreeAdd.Click
        Call AddNewNode(False)
    End Sub

    Private Sub cmnTreeEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreeEdit.Click
        Call tsbEdit_Click(sender, e)
    End Sub

    Private Sub cmnTreeCrawl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreeCrawl.Click
        Call tsbRecrawl_Click(sender, e)
    End Sub

    Private Sub cmnTreeDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreeDelete.Click
        Call tsbDelete_Click(sender, e)
    End Sub

    Private Sub cmnTreePromote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreePromote.Click
        Call tsbPromote_Click(sender, e)
    End Sub

    Private Sub cmnTreeDemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreeDemote.Click
        Call tsbDemote_Click(sender, e)
    End Sub

    Private Sub cmnTreeMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreeMoveUp.Click
        Call tsbMoveUp_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Mirrors tsbMoveUp_Click, but moves the node one place later. With no selection, or when the
    ''' node is already last, nothing happens.
    ''' </summary>
    Private Sub tsbMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveDown.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub

        Dim tNodeToBeMoved As TreeNode = tvwList.SelectedNode

        If tNodeToBeMoved.NextNode Is Nothing Then Exit Sub

        ' Removing the node shifts its next sibling down by one, so inserting at the sibling's
        ' former index puts the node right after it. For example, with the node at 1 and its next
        ' sibling at 2, the sibling moves to 1 and the node is reinserted at 2.
        Dim onewpos As Integer = tNodeToBeMoved.NextNode.Index

        tvwList.SelectedNode = Nothing

        If tNodeToBeMoved.Parent Is Nothing Then
            tvwList.Nodes.Remove(tNodeToBeMoved)
            tvwList.Nodes.Insert(onewpos, tNodeToBeMoved)
        Else
            Dim pNode As TreeNode = tNodeToBeMoved.Parent

            pNode.Nodes.Remove(tNodeToBeMoved)
            pNode.Nodes.Insert(onewpos, tNodeToBeMoved)
        End If

        tvwList.SelectedNode = tNodeToBeMoved
    End Sub

    Private Sub cmnTreeMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnTreeMoveDown.Click
        Call tsbMoveDown_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Delete, Edit and Crawl need only a selection, and Promote needs a parent. Move Up and Demote
    ''' both need a previous sibling, and Move Down needs a next sibling. The Project menu's Popup
    ''' handler applies the same rules, so the two must be kept in step.
    ''' </summary>
    Private Sub cmsTree_Opening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsTree.Popup
        If tvwList.SelectedNode Is Nothing Then
            cmnTreeDelete.Enabled = False
            cmnTreePromote.Enabled = False
            cmnTreeMoveUp.Enabled = False
            cmnTreeDemote.Enabled = False
            cmnTreeMoveDown.Enabled = False
            cmnTreeEdit.Enabled = False
            cmnTreeCrawl.Enabled = False
        Else
            cmnTreeDelete.Enabled = True
            cmnTreeEdit.Enabled = True
            cmnTreeCrawl.Enabled = True

            If tvwList.SelectedNode.Parent Is Nothing Then
                cmnTreePromote.Enabled = False
            Else
                cmnTreePromote.Enabled = True
            End If

            If tvwList.SelectedNode.PrevNode Is Nothing Then
                cmnTreeMoveUp.Enabled = False
                cmnTreeDemote.Enabled = False
            Else
                cmnTreeMoveUp.Enabled = True
                cmnTreeDemote.Enabled = True
            End If

            If tvwList.SelectedNode.NextNode Is Nothing Then
                cmnTreeMoveDown.Enabled = False
            Else
                cmnTreeMoveDown.Enabled = True
            End If

        End If

    End Sub

#End Region

#Region " Menu File @ "

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        frmAbout.ShowDialog(Me)
    End Sub

    Private Sub mnuToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click
        frmOptions.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' With no document path yet, Save As runs instead; it sets sFile and then calls back into this
    ''' handler.
    ''' </summary>
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        If sFile = "" Then
            Call mnuFileSaveAs_Click(sender, e)
        Else
            Me.Cursor = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            ' Any existing file at the path is deleted before the new XML is written.
            If System.IO.File.Exists(sFile) Then System.IO.File.Delete(sFile)

            Dim xD As New XmlDocument
            xD.PreserveWhitespace = True

            Dim xDE As XmlDeclaration
            ' The declaration states UTF-8 and standalone="yes", which matches the encoding the
            ' writer uses below.
            xDE = xD.CreateXmlDeclaration("1.0", "UTF-8", "yes")
            xD.AppendChild(xDE)

            ' A single root entry is the document element, with its subtree nested inside. XML takes
            ' one root element only, so several root entries are held in a Nodes element.
            Dim xRoot As XmlNode = xD
            If tvwList.Nodes.Count > 1 Then xRoot = xD.AppendChild(xD.CreateElement("Nodes"))
            For Each tNode As TreeNode In tvwList.Nodes
                xRoot.AppendChild(CreateElement(xD, tNode))
            Next

            ' The output is indented with each attribute on its own line. CloseOutput lets
            ' xW.Close release the file the writer opened.
            Dim xWS As New XmlWriterSettings
            xWS.CloseOutput = True
            xWS.Indent = True
            xWS.Encoding = System.Text.Encoding.UTF8
            xWS.NewLineOnAttributes = True

            Dim xW As XmlWriter
            xW = XmlWriter.Create(sFile, xWS)

            xD.Save(xW)

            xW.Close()

            Me.Cursor = Cursors.Default
            sstMain.Text = "Document saved"
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' The path is stored in sFile and saved only when the user confirms with a non-empty name.
    ''' Cancelling keeps the previous path unchanged.
    ''' </summary>
    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        Dim cdFileDialog As New System.Windows.Forms.SaveFileDialog

        cdFileDialog.Title = "Save As"
        cdFileDialog.Filter = "PriviTor File (*.xcl)|*.xcl|All types (*)|*"
        cdFileDialog.CheckPathExists = True
        cdFileDialog.CheckFileExists = False
        cdFileDialog.OverwritePrompt = True
        cdFileDialog.DefaultExt = ".xcl"

        'get the filename
        If cdFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If cdFileDialog.FileName.Length > 0 Then
                sFile = cdFileDialog.FileName
                Call mnuFileSave_Click(sender, e)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one Node element per tree entry. Name holds the tree text, URL holds the address,
    ''' ContentType the page's type, the inner text holds the downloaded data as hex, and each child
    ''' is a nested Node element.
    ''' </summary>
    Public Function CreateElement(ByVal xD As XmlDocument, ByVal tNode As TreeNode) As XmlElement
        ' DoEvents lets the status text repaint while a large tree is written.
        sstMain.Text = "Writting to file: '" & tNode.Text & "'..."
        System.Windows.Forms.Application.DoEvents()

        Dim xE As XmlElement
        Dim xA As XmlAttribute

        xE = xD.CreateElement("Node")

        ' The Tag must hold a URLItem, because its fields are read below without a type check.
        Dim ui As URLItem = tNode.Tag
        ' A link not crawled yet has no data, and is saved with none.
        If ui.Data IsNot Nothing Then xE.InnerText = WelviLin.mdlData.BinaryToHex(ui.Data)

        xA = xD.CreateAttribute("Name")
        xA.Value = tNode.Text
        xE.Attributes.Append(xA)

        xA = xD.CreateAttribute("URL")
        ' Appending an empty string turns a Nothing URL into an empty attribute value.
        xA.Value = ui.URL & ""
        xE.Attributes.Append(xA)

        xA = xD.CreateAttribute("ContentType")
        xA.Value = ui.ContentType & ""
        xE.Attributes.Append(xA)

        ' Children are written recursively in tree order, so loading them back restores both
        ' nesting and sibling order.
        For Each tn As TreeNode In tNode.Nodes
            xE.AppendChild(CreateElement(xD, tn))
        Next

        Return xE
    End Function

    ''' <summary>
    ''' When the tree has entries, only a Yes answer goes on to the file dialog.
    ''' </summary>
    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        If tvwList.Nodes.Count > 0 Then
            Dim iYN As MsgBoxResult = MsgBox("Are you certain you want to open a file? You will loose any changes you may have made.", _
                                             MsgBoxStyle.YesNoCancel, "Open File?")

            If iYN <> MsgBoxResult.Yes Then Exit Sub
        End If

        Dim ofdOpen As New OpenFileDialog

        ofdOpen.Title = "Open File"
        ofdOpen.Filter = "PriviTor File (*.xcl)|*.xcl|All types (*)|*"
        ofdOpen.CheckPathExists = True
        ofdOpen.CheckFileExists = True
        ofdOpen.DefaultExt = ".xcl"

        If ofdOpen.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If ofdOpen.FileName.Length > 0 Then
                ' The tree and text view are cleared only after a file has been chosen, so
                ' cancelling the dialog keeps the current work.
                tvwList.Nodes.Clear()
                txtData.Text = ""
                Call OpenFile(ofdOpen.FileName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns an XML Node element and its descendants back into tree nodes, reversing CreateElement.
    ''' Text and whitespace children have no attribute collection, so they return Nothing and the
    ''' loop below skips them. Name and URL are read without a null check and so must be present,
    ''' while a missing ContentType is allowed.
    ''' </summary>
    Public Function CreateNode(ByVal xD As XmlDocument, ByVal xE As XmlNode) As TreeNode
        If xE Is Nothing Then Return Nothing
        If xE.Attributes Is Nothing Then Return Nothing
        If xE.Attributes.Count > 0 Then
            If xE.Attributes("Name").Value Is Nothing Then
                sstMain.Text = "Reading file..."
            Else
                sstMain.Text = "Reading file: '" & xE.Attributes("Name").Value & "'..."
            End If
        End If

        ' DoEvents lets the status text repaint while a large file is read.
        System.Windows.Forms.Application.DoEvents()

        Dim tNode As TreeNode
        tNode = New TreeNode(xE.Attributes("Name").Value)

        Dim uiItem As New URLItem
        uiItem.URL = xE.Attributes("URL").Value
        ' Files saved before ContentType was kept have none, and read as empty.
        uiItem.ContentType = xE.Attributes("ContentType")?.Value & ""
        ' Only the node's own text holds its hex data; InnerText would add that of its children.
        Dim sData As String = xE.SelectSingleNode("text()")?.Value & ""
        ' Reverses the hex encoding done in CreateElement; a node saved without data stays
        ' uncrawled.
        If sData <> "" Then uiItem.Data = WelviLin.mdlData.HexToBinary(sData)
        ' The Tag holds a URLItem, as CreateElement and the export and print code expect.
        tNode.Tag = uiItem

        Dim t As TreeNode
        ' Each child element is rebuilt recursively in document order and attached under this
        ' node.
        For Each xn As XmlNode In xE.ChildNodes
            t = CreateNode(xD, xn)
            If Not t Is Nothing Then
                tNode.Nodes.Add(t)
            End If
        Next

        Return tNode
    End Function

    ''' <summary>
    ''' Builds the Export dialog's filter from the sExt table, in which row 0 holds extensions and
    ''' row 1 holds type names. Extensions that share a type name are grouped under it. The group
    ''' holding the selected URL's extension is preselected, and the selected entry's raw Data is
    ''' then written to the chosen file.
    ''' </summary>
    Private Sub mnuFileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExport.Click

        ' Configure save file dialog box
        Dim cdFileDialog As New System.Windows.Forms.SaveFileDialog
        cdFileDialog.Title = "Save Data As"
        Dim sFilter As String = ""

        ' sExt is filled by GetFileTypes when it has at most one column.
        If UBound(sExt, 2) <= 0 Then Call GetFileTypes()

        Dim sDesiredExt As String = GetFileExt()
        ' The suggested file name is the last path segment of the selected URL.
        cdFileDialog.FileName = GetFileName()

        ' This is hard coded for now!
        Dim bFound As Boolean = False
        ' This loop gathers distinct type names, compared without regard to case, keeping the
        ' first spelling seen. For example, columns (htm, HTML), (html, html) and (txt, Text) give
        ' {HTML, Text}.
        Dim sFileTypes() As String = New String() {}
        For i As Integer = 0 To UBound(sExt, 2)
            If sFileTypes.Length > 0 Then
                Dim bInFilter As Boolean = False
                For [iF] As Integer = 0 To UBound(sFileTypes)
                    If LCase(sFileTypes([iF])) = LCase(sExt(1, i)) Then
                        bInFilter = True
                        Exit For
                    End If
                Next
                If bInFilter = False Then
                    Dim iNewSize As Integer = UBound(sFileTypes) + 1
                    ReDim Preserve sFileTypes(iNewSize)
                    sFileTypes(iNewSize) = sExt(1, i)
                End If
            Else
                ReDim sFileTypes(0)
                sFileTypes(0) = sExt(1, i)
            End If
        Next

        ' After sorting, each type name becomes one filter pair listing all its extensions, such
        ' as "HTML files (*.htm;*.html)|*.htm;*.html".
        Array.Sort(sFileTypes)
        sFilter = ""
        For ift As Integer = 0 To UBound(sFileTypes)
            Dim sNewLine As String = ""
            For ie As Integer = 0 To UBound(sExt, 2)
                If LCase(sFileTypes(ift)) = LCase(sExt(1, ie)) Then
                    If sNewLine = "" Then
                        sNewLine = "*." & sExt(0, ie)
                    Else
                        sNewLine = sNewLine & ";*." & sExt(0, ie)
                    End If
                    ' FilterIndex is 1-based, so when the URL's extension falls in the group at
                    ' position ift, that group is index ift + 1.
                    If LCase("." & sExt(0, ie)) = LCase(sDesiredExt) Then
                        cdFileDialog.FilterIndex = ift + 1
                        bFound = True
                    End If
                End If
            Next
            If sFilter = "" Then
                sFilter = sFileTypes(ift) & " files (" & sNewLine & ")|" & sNewLine
            Else
                sFilter = sFilter & "|" & sFileTypes(ift) & " files (" & sNewLine & ")|" & sNewLine
            End If
        Next

        cdFileDialog.Filter = sFilter & "|All types (*)|*"
        ' When no group matched, the index ends as the group count plus one, which is the All
        ' types entry appended last. With three groups, that is index 4.
        If bFound = False Then cdFileDialog.FilterIndex = UBound(sFileTypes) + 1
        If bFound = False Then cdFileDialog.FilterIndex = UBound(sFileTypes) + 2
        cdFileDialog.CheckPathExists = True
        cdFileDialog.CheckFileExists = False
        cdFileDialog.OverwritePrompt = True

        ' Execute dialog box
        If cdFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Someone wants to save a file
            ' Done hard coded for now!
            If cdFileDialog.FileName.Length > 0 Then
                Dim sNewFile As String = cdFileDialog.FileName
                sstMain.ProgressBarBar1EndValue = 0
                sstMain.ProgressBarVisible = True
                Me.Cursor = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()
                If File.Exists(sNewFile) Then

                    File.Delete(sNewFile)
                End If

                ' The selected node's Data is copied into the new file in chunks of up to 256
                ' bytes.
                Dim mFile As FileStream = New FileStream(sNewFile, FileMode.Create)
                Dim ui As URLItem = CType(tvwList.SelectedNode.Tag, URLItem)
                Dim mData As MemoryStream = New MemoryStream(ui.Data)

                Dim lDataSize As Long = mData.Length
                Dim bRead As Byte() = New Byte(256) {}
                Dim iRead As Integer = mData.Read(bRead, 0, 256)
                Dim lTotal As Long = 0
                While iRead > 0
                    mFile.Write(bRead, 0, iRead)
                    iRead = mData.Read(bRead, 0, 256)
                    lTotal += iRead
                    If (lDataSize > lTotal) Then
                        ' The percentage is halved, so the bar runs from 0 to 50. For example, 512
                        ' of 1024 bytes gives 50%, shown as 25.
                        sstMain.ProgressBarBar1EndValue = CInt(CInt(lTotal / lDataSize * 100) / 2)
                    End If
                End While
                mFile.Close()
                mData.Close()

                sstMain.Text = sNewFile & " saved!"
                Me.Cursor = Cursors.Default
                sstMain.ProgressBarVisible = False
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the selected URL's extension, with a leading dot and spelled as in sExt, but only
    ''' when sExt lists that extension (compared without regard to case); otherwise it returns "".
    ''' For example, a URL ending in page.HTM gives ".htm" when the table holds htm.
    ''' </summary>
    Public Function GetFileExt() As String
        If tvwList.SelectedNode Is Nothing Then Return ""
        Dim ui As URLItem = CType(tvwList.SelectedNode.Tag, URLItem)
        Dim sUrlExt As String
        If ui.URL.IndexOf(".") > 0 Then
            'its a file
            sUrlExt = Strings.Right(ui.URL, ui.URL.Length - ui.URL.LastIndexOf("."))
            sUrlExt = sUrlExt.TrimStart(".")
            For i As Integer = 0 To UBound(sExt, 2)
                If LCase(sExt(0, i)) = LCase(sUrlExt) Then
                    Return "." & sExt(0, i)
                End If
            Next
            Return ""
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The local sFile here is separate from the form's document path, which it hides inside this
    ''' function.
    ''' </summary>
    Public Function GetFileName() As String
        If tvwList.SelectedNode Is Nothing Then Return ""
        Dim ui As URLItem = CType(tvwList.SelectedNode.Tag, URLItem)
        Dim sFile As String
        ' Trailing slashes are trimmed first, so a URL ending in docs/report.pdf/ still gives
        ' "report.pdf". A URL with no slash after position 0 gives "".
        sFile = ui.URL.TrimEnd("/")
        If sFile.IndexOf("/") > 0 Then
            'its a file
            sFile = Strings.Right(sFile, sFile.Length - sFile.LastIndexOf("/"))
            sFile = sFile.TrimStart("/")
            Return sFile
        End If
        Return ""
    End Function

#End Region

    ''' <summary>
    ''' Save and Save As need tree entries. Export and the print items also need text showing in the
    ''' data view.
    ''' </summary>
    Private Sub mnuFile_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.Popup
        If tvwList.Nodes.Count > 0 Then
            mnuFileSaveAs.Enabled = True
            mnuFileSave.Enabled = True
            If txtData.Text.Length > 0 Then
                mnuFileExport.Enabled = True
                mnuFilePrint.Enabled = True
                mnuFilePrintPreview.Enabled = True
                mnuFilePageSetup.Enabled = True
            Else
                mnuFileExport.Enabled = False
                mnuFilePrint.Enabled = False
                mnuFilePrintPreview.Enabled = False
                mnuFilePageSetup.Enabled = False
            End If
        Else
            mnuFileSaveAs.Enabled = False
            mnuFileSave.Enabled = False
            mnuFileExport.Enabled = False
            mnuFilePrint.Enabled = False
            mnuFilePrintPreview.Enabled = False
            mnuFilePageSetup.Enabled = False
        End If
    End Sub

#Region " Printing "

    ''' <summary>
    ''' The stored page settings are applied before preview. Confirming the preview opens the normal
    ''' print dialog.
    ''' </summary>
    Private Sub mnuFilePrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrintPreview.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub
        Dim PreviewDialog As PrintPreviewDialog = New PrintPreviewDialog()
        PrintDocument.DefaultPageSettings = PrintPageSettings
        PreviewDialog.Name = "Print Preview"
        PreviewDialog.Document = PrintDocument
        PreviewDialog.UseAntiAlias = True
        If PreviewDialog.ShowDialog() = DialogResult.OK Then
            mnuFilePrint_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Prints the data view's text by using it up page by page. Each page draws as many characters
    ''' as fit, then removes them from txtData. After the last page, the text is rebuilt from the
    ''' selected node's Data, so the view shows partial text while printing or previewing runs.
    ''' </summary>
    Private Sub PrintDocument_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
    Handles PrintDocument.PrintPage

        If tvwList.SelectedNode Is Nothing Then Exit Sub
        PrintDocument.DocumentName = tvwList.SelectedNode.Text

        Dim ui As New URLItem

        ui = CType(tvwList.SelectedNode.Tag, URLItem)

        Dim sf As New StringFormat
        Dim rectPlace As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, _
                                        e.MarginBounds.Width, e.MarginBounds.Height)
        ' One line's height, measured with a sample of tall and descending letters, is kept free
        ' below the block of text.
        Dim BlockSize As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - _
                                   e.Graphics.MeasureString("AWygjq", txtData.Font).Height)

        Dim chars_fit As Integer, lines_fit As Integer
        sf.Trimming = StringTrimming.Word

        ' Tab stops are set every 50 units across 101 entries, so tabbed text lines up in fixed
        ' columns.
        Dim tabs(100) As Single
        Dim i As Integer
        For i = 0 To 100
            ReDim Preserve tabs(i)
            tabs(i) = 50
        Next i
        sf.SetTabStops(50, tabs)

        ' MeasureString reports in chars_fit how many characters of the remaining text fit in the
        ' block, trimmed at a word boundary. Only that count is used.
        e.Graphics.MeasureString(txtData.Text, txtData.Font, BlockSize, sf, _
                                 chars_fit, lines_fit)

        Dim sPageText As String = txtData.Text.Substring(0, chars_fit)

        e.Graphics.DrawString(sPageText, txtData.Font, Brushes.Black, rectPlace, sf)

        ' Any characters left over cause another PrintPage call, which starts from the shortened
        ' text.
        If chars_fit < txtData.Text.Length Then
            txtData.Text = txtData.Text.Substring(chars_fit)
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            txtData.Text = BinaryToText(ui.Data)
        End If
    End Sub

    ''' <summary>
    ''' The shared PrintPageSettings is replaced only when the dialog is confirmed.
    ''' </summary>
    Private Sub mnuFilePageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePageSetup.Click
        Dim psdDialog As PageSetupDialog = New PageSetupDialog()
        psdDialog.Document = PrintDocument
        psdDialog.PageSettings = PrintPageSettings
        If psdDialog.ShowDialog(Me) = DialogResult.OK Then
            PrintPageSettings = psdDialog.PageSettings
        End If
    End Sub

    Private Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrint.Click
        Dim PrintDialog As PrintDialog = New PrintDialog()
        ' The page settings chosen in Page Setup are applied before printing.
        PrintDocument.DefaultPageSettings = PrintPageSettings
        PrintDialog.Document = PrintDocument
        If PrintDialog.ShowDialog(Me) = DialogResult.OK Then
            ' Print raises PrintPage once per page until HasMorePages is False.
            PrintDocument.Print()
        End If
    End Sub

#End Region

#Region " Menu View @ "

    ''' <summary>
    ''' Each View item flips its check mark, and the new state sets the matching control's
    ''' visibility or word wrapping.
    ''' </summary>
    Private Sub mnuViewStatusbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewStatusbar.Click
        mnuViewStatusbar.Checked = Not mnuViewStatusbar.Checked
        sstMain.Visible = mnuViewStatusbar.Checked
    End Sub

    Private Sub mnuViewWordWrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewWordWrap.Click
        mnuViewWordWrap.Checked = Not mnuViewWordWrap.Checked
        txtData.WordWrap = mnuViewWordWrap.Checked
    End Sub

    Private Sub mnuViewToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbar.Click
        mnuViewToolbar.Checked = Not mnuViewToolbar.Checked
        pnlURL.Visible = mnuViewToolbar.Checked
    End Sub

#End Region

#Region " Menu Project @ "

    Private Sub mnuProjectDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectDelete.Click
        Call tsbDelete_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The Project menu passes True to AddNewNode, where the context menu passes False.
    ''' </summary>
    Private Sub mnuProjectAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectAdd.Click
        Call AddNewNode(True)
    End Sub

    Private Sub mnuProjectEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectEdit.Click
        Call tsbEdit_Click(sender, e)
    End Sub

    Private Sub mnuProjectCrawl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectCrawl.Click
        Call tsbRecrawl_Click(sender, e)
    End Sub

    Private Sub mnuProjectPromote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectPromote.Click
        Call tsbPromote_Click(sender, e)
    End Sub

    Private Sub mnuProjectDemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectDemote.Click
        Call tsbDemote_Click(sender, e)
    End Sub

    Private Sub mnuProjectMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectMoveUp.Click
        Call tsbMoveUp_Click(sender, e)
    End Sub

    Private Sub mnuProjectMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectMoveDown.Click
        Call tsbMoveDown_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The enable rules match the tree context menu's Popup handler, so the two must be kept in
    ''' step.
    ''' </summary>
    Private Sub mnuProject_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProject.Popup
        If tvwList.SelectedNode Is Nothing Then
            mnuProjectDelete.Enabled = False
            mnuProjectPromote.Enabled = False
            mnuProjectMoveUp.Enabled = False
            mnuProjectDemote.Enabled = False
            mnuProjectMoveDown.Enabled = False
            mnuProjectEdit.Enabled = False
            mnuProjectCrawl.Enabled = False
        Else
            mnuProjectDelete.Enabled = True
            mnuProjectEdit.Enabled = True
            mnuProjectCrawl.Enabled = True

            If tvwList.SelectedNode.Parent Is Nothing Then
                mnuProjectPromote.Enabled = False
            Else
                mnuProjectPromote.Enabled = True
            End If

            If tvwList.SelectedNode.PrevNode Is Nothing Then
                mnuProjectMoveUp.Enabled = False
                mnuProjectDemote.Enabled = False
            Else
                mnuProjectMoveUp.Enabled = True
                mnuProjectDemote.Enabled = True
            End If

            If tvwList.SelectedNode.NextNode Is Nothing Then
                mnuProjectMoveDown.Enabled = False
            Else
                mnuProjectMoveDown.Enabled = True
            End If

        End If
    End Sub

#End Region

#Region " Menu Edit @ "

    ''' <summary>
    ''' Find opens only when a node is selected and the data view holds text.
    ''' </summary>
    Private Sub mnuEditFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFind.Click
        If tvwList.SelectedNode Is Nothing Then Exit Sub
        If txtData.Text.Length <= 0 Then Exit Sub
        frmFind.ShowDialog(Me)
    End Sub

#End Region
    ''' <summary>
    ''' Returns the tree icon index and protocol kind for a URI's scheme through ByRef arguments. A
    ''' scheme with no matching case leaves both arguments as the caller passed them. The FTP case
    ''' shows an error box but still sets both values.
    ''' </summary>
    Public Sub URIInfo(ByVal uURI As Uri, ByRef iImageIndex As Integer, ByRef pProtocolType As ProtocolType)
        'ImageIndex = the index of the picture (used for the treeview)
        '0 - File
        '1 - FTP
        '2 - Gopher
        '3 - HTTP
        '4 - HTTPS
        '5 = no icon
        '6 - Mail
        '7 - Pipe
        '8 - Socket
        '9 - News
        '10 - nntp
        '11 - no icon
        Select Case uURI.Scheme
            Case System.Uri.UriSchemeFile
                iImageIndex = 0
                pProtocolType = ProtocolType.File
            Case System.Uri.UriSchemeFtp
                MsgBox("FTP protocol is currently not supported!", MsgBoxStyle.Critical, "Error!")
                iImageIndex = 1
                pProtocolType = ProtocolType.FTP
            Case System.Uri.UriSchemeGopher
                iImageIndex = 2
                pProtocolType = ProtocolType.Gopher
            Case System.Uri.UriSchemeHttp
                iImageIndex = 3
                pProtocolType = ProtocolType.HTTP
            Case System.Uri.UriSchemeHttps
                iImageIndex = 4
                pProtocolType = ProtocolType.HTTPS
            Case System.Uri.UriSchemeMailto
                iImageIndex = 6
                pProtocolType = ProtocolType.Mailto
            Case System.Uri.UriSchemeNetPipe
                iImageIndex = 7
                pProtocolType = ProtocolType.Pipe
            Case System.Uri.UriSchemeNetTcp
                iImageIndex = 8
                pProtocolType = ProtocolType.TCP
            Case System.Uri.UriSchemeNews
                iImageIndex = 9
                pProtocolType = ProtocolType.News
            Case System.Uri.UriSchemeNntp
                iImageIndex = 10
                pProtocolType = ProtocolType.NNTP
        End Select
    End Sub

End Class
