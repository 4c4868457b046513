Option Strict On
Option Explicit On 

Imports System.IO
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Designer Generated Code"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ContextMenuText = New System.Windows.Forms.ContextMenu
        Me.cmnEditCut = New System.Windows.Forms.MenuItem
        Me.cmnEditCopy = New System.Windows.Forms.MenuItem
        Me.cmnEditPaste = New System.Windows.Forms.MenuItem
        Me.cmnEditSep00 = New System.Windows.Forms.MenuItem
        Me.cmnEditSelectAll = New System.Windows.Forms.MenuItem
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileNew = New System.Windows.Forms.MenuItem
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem
        Me.mnuFileSep00 = New System.Windows.Forms.MenuItem
        Me.mnuFileSave = New System.Windows.Forms.MenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.MenuItem
        Me.mnuFileSep01 = New System.Windows.Forms.MenuItem
        Me.mnuFileExport = New System.Windows.Forms.MenuItem
        Me.mnuFileSep02 = New System.Windows.Forms.MenuItem
        Me.mnuFilePageSetup = New System.Windows.Forms.MenuItem
        Me.mnuFilePrint = New System.Windows.Forms.MenuItem
        Me.mnuFilePrintPreview = New System.Windows.Forms.MenuItem
        Me.mnuFileSep03 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuProject = New System.Windows.Forms.MenuItem
        Me.mnuProjectAdd = New System.Windows.Forms.MenuItem
        Me.mnuProjectEdit = New System.Windows.Forms.MenuItem
        Me.mnuProjectCrawl = New System.Windows.Forms.MenuItem
        Me.mnuProjectDelete = New System.Windows.Forms.MenuItem
        Me.mnuProjectSep00 = New System.Windows.Forms.MenuItem
        Me.mnuProjectPromote = New System.Windows.Forms.MenuItem
        Me.mnuProjectDemote = New System.Windows.Forms.MenuItem
        Me.mnuProjectMoveUp = New System.Windows.Forms.MenuItem
        Me.mnuProjectMoveDown = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEditCut = New System.Windows.Forms.MenuItem
        Me.mnuEditCopy = New System.Windows.Forms.MenuItem
        Me.mnuEditPaste = New System.Windows.Forms.MenuItem
        Me.mnuEditSep00 = New System.Windows.Forms.MenuItem
        Me.mnuEditSelectAll = New System.Windows.Forms.MenuItem
        Me.mnuEditSep01 = New System.Windows.Forms.MenuItem
        Me.mnuEditFind = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuToolsOptions = New System.Windows.Forms.MenuItem
        Me.mnuToolsSettings = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuViewToolbar = New System.Windows.Forms.MenuItem
        Me.mnuViewStatusbar = New System.Windows.Forms.MenuItem
        Me.mnuViewSep00 = New System.Windows.Forms.MenuItem
        Me.mnuViewWordWrap = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpDynamic = New System.Windows.Forms.MenuItem
        Me.mnuHelpSep00 = New System.Windows.Forms.MenuItem
        Me.mnuHelpContent = New System.Windows.Forms.MenuItem
        Me.mnuHelpIndex = New System.Windows.Forms.MenuItem
        Me.mnuHelpSearch = New System.Windows.Forms.MenuItem
        Me.mnuHelpSep01 = New System.Windows.Forms.MenuItem
        Me.mnuHelpUpdates = New System.Windows.Forms.MenuItem
        Me.mnuHelpXCOnline = New System.Windows.Forms.MenuItem
        Me.mnuHelpTechSupport = New System.Windows.Forms.MenuItem
        Me.mnuHelpSep02 = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.mnuExtra = New System.Windows.Forms.MenuItem
        Me.pnlURL = New System.Windows.Forms.Panel
        Me.tspMain = New System.Windows.Forms.ToolStrip
        Me.tsbAdd = New System.Windows.Forms.ToolStripButton
        Me.tsbEdit = New System.Windows.Forms.ToolStripButton
        Me.tsbRecrawl = New System.Windows.Forms.ToolStripButton
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton
        Me.tsbSep00 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPromote = New System.Windows.Forms.ToolStripButton
        Me.tsbDemote = New System.Windows.Forms.ToolStripButton
        Me.tsbMoveUp = New System.Windows.Forms.ToolStripButton
        Me.tsbMoveDown = New System.Windows.Forms.ToolStripButton
        Me.pnlTree = New System.Windows.Forms.Panel
        Me.tvwList = New System.Windows.Forms.TreeView
        Me.cmsTree = New System.Windows.Forms.ContextMenu
        Me.cmnTreeAdd = New System.Windows.Forms.MenuItem
        Me.cmnTreeEdit = New System.Windows.Forms.MenuItem
        Me.cmnTreeCrawl = New System.Windows.Forms.MenuItem
        Me.cmnTreeDelete = New System.Windows.Forms.MenuItem
        Me.cmnTreeSep00 = New System.Windows.Forms.MenuItem
        Me.cmnTreePromote = New System.Windows.Forms.MenuItem
        Me.cmnTreeDemote = New System.Windows.Forms.MenuItem
        Me.cmnTreeMoveUp = New System.Windows.Forms.MenuItem
        Me.cmnTreeMoveDown = New System.Windows.Forms.MenuItem
        Me.imlTree = New System.Windows.Forms.ImageList(Me.components)
        Me.spltC = New System.Windows.Forms.SplitContainer
        Me.pnlData = New System.Windows.Forms.Panel
        Me.txtData = New BraleRia.RichTextBox
        Me.pnlAdd = New System.Windows.Forms.Panel
        Me.wbrAdd = New System.Windows.Forms.WebBrowser
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.pctHelp = New System.Windows.Forms.PictureBox
        Me.pctBramezo = New System.Windows.Forms.PictureBox
        Me.pctTitle = New System.Windows.Forms.PictureBox
        Me.imlMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.sstMain = New BraleRia.ProgressStatusBar
        Me.MenuProvider = New ValviVo.MenuProvider(Me.components)
        Me.pnlURL.SuspendLayout()
        Me.tspMain.SuspendLayout()
        Me.pnlTree.SuspendLayout()
        Me.spltC.Panel1.SuspendLayout()
        Me.spltC.Panel2.SuspendLayout()
        Me.spltC.SuspendLayout()
        Me.pnlData.SuspendLayout()
        Me.pnlAdd.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        CType(Me.pctHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuText
        '
        Me.ContextMenuText.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnEditCut, Me.cmnEditCopy, Me.cmnEditPaste, Me.cmnEditSep00, Me.cmnEditSelectAll})
        '
        'cmnEditCut
        '
        Me.MenuProvider.SetImageIndex(Me.cmnEditCut, 1)
        Me.cmnEditCut.Index = 0
        Me.cmnEditCut.OwnerDraw = True
        Me.cmnEditCut.Text = "Cu&t"
        '
        'cmnEditCopy
        '
        Me.MenuProvider.SetImageIndex(Me.cmnEditCopy, 0)
        Me.cmnEditCopy.Index = 1
        Me.cmnEditCopy.OwnerDraw = True
        Me.cmnEditCopy.Text = "&Copy"
        '
        'cmnEditPaste
        '
        Me.MenuProvider.SetImageIndex(Me.cmnEditPaste, 2)
        Me.cmnEditPaste.Index = 2
        Me.cmnEditPaste.OwnerDraw = True
        Me.cmnEditPaste.Text = "&Paste"
        '
        'cmnEditSep00
        '
        Me.MenuProvider.SetImageIndex(Me.cmnEditSep00, -1)
        Me.cmnEditSep00.Index = 3
        Me.cmnEditSep00.OwnerDraw = True
        Me.cmnEditSep00.Text = "-"
        '
        'cmnEditSelectAll
        '
        Me.MenuProvider.SetImageIndex(Me.cmnEditSelectAll, -1)
        Me.cmnEditSelectAll.Index = 4
        Me.cmnEditSelectAll.OwnerDraw = True
        Me.cmnEditSelectAll.Text = "Select &All"
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuProject, Me.mnuEdit, Me.mnuTools, Me.mnuView, Me.mnuHelp, Me.mnuExtra})
        '
        'mnuFile
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSep00, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSep01, Me.mnuFileExport, Me.mnuFileSep02, Me.mnuFilePageSetup, Me.mnuFilePrint, Me.mnuFilePrintPreview, Me.mnuFileSep03, Me.mnuFileExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileNew, 20)
        Me.mnuFileNew.Index = 0
        Me.mnuFileNew.OwnerDraw = True
        Me.mnuFileNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuFileNew.Text = "&New"
        '
        'mnuFileOpen
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileOpen, 21)
        Me.mnuFileOpen.Index = 1
        Me.mnuFileOpen.OwnerDraw = True
        Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuFileSep00
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileSep00, -1)
        Me.mnuFileSep00.Index = 2
        Me.mnuFileSep00.OwnerDraw = True
        Me.mnuFileSep00.Text = "-"
        '
        'mnuFileSave
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileSave, 19)
        Me.mnuFileSave.Index = 3
        Me.mnuFileSave.OwnerDraw = True
        Me.mnuFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileSaveAs, -1)
        Me.mnuFileSaveAs.Index = 4
        Me.mnuFileSaveAs.OwnerDraw = True
        Me.mnuFileSaveAs.Text = "Save &As"
        '
        'mnuFileSep01
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileSep01, -1)
        Me.mnuFileSep01.Index = 5
        Me.mnuFileSep01.OwnerDraw = True
        Me.mnuFileSep01.Text = "-"
        '
        'mnuFileExport
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileExport, -1)
        Me.mnuFileExport.Index = 6
        Me.mnuFileExport.OwnerDraw = True
        Me.mnuFileExport.Text = "Save &Data As"
        '
        'mnuFileSep02
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileSep02, -1)
        Me.mnuFileSep02.Index = 7
        Me.mnuFileSep02.OwnerDraw = True
        Me.mnuFileSep02.Text = "-"
        '
        'mnuFilePageSetup
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFilePageSetup, 24)
        Me.mnuFilePageSetup.Index = 8
        Me.mnuFilePageSetup.OwnerDraw = True
        Me.mnuFilePageSetup.Text = "Page Setup..."
        '
        'mnuFilePrint
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFilePrint, 22)
        Me.mnuFilePrint.Index = 9
        Me.mnuFilePrint.OwnerDraw = True
        Me.mnuFilePrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuFilePrint.Text = "&Print"
        '
        'mnuFilePrintPreview
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFilePrintPreview, 23)
        Me.mnuFilePrintPreview.Index = 10
        Me.mnuFilePrintPreview.OwnerDraw = True
        Me.mnuFilePrintPreview.Text = "Print Pre&view"
        '
        'mnuFileSep03
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileSep03, -1)
        Me.mnuFileSep03.Index = 11
        Me.mnuFileSep03.OwnerDraw = True
        Me.mnuFileSep03.Text = "-"
        '
        'mnuFileExit
        '
        Me.MenuProvider.SetImageIndex(Me.mnuFileExit, -1)
        Me.mnuFileExit.Index = 12
        Me.mnuFileExit.OwnerDraw = True
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuProject
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProject, -1)
        Me.mnuProject.Index = 1
        Me.mnuProject.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuProjectAdd, Me.mnuProjectEdit, Me.mnuProjectCrawl, Me.mnuProjectDelete, Me.mnuProjectSep00, Me.mnuProjectPromote, Me.mnuProjectDemote, Me.mnuProjectMoveUp, Me.mnuProjectMoveDown})
        Me.mnuProject.OwnerDraw = True
        Me.mnuProject.Text = "&Project"
        '
        'mnuProjectAdd
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectAdd, 3)
        Me.mnuProjectAdd.Index = 0
        Me.mnuProjectAdd.OwnerDraw = True
        Me.mnuProjectAdd.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftA
        Me.mnuProjectAdd.Text = "&Add New"
        '
        'mnuProjectEdit
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectEdit, 4)
        Me.mnuProjectEdit.Index = 1
        Me.mnuProjectEdit.OwnerDraw = True
        Me.mnuProjectEdit.Text = "&Edit"
        '
        'mnuProjectCrawl
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectCrawl, 6)
        Me.mnuProjectCrawl.Index = 2
        Me.mnuProjectCrawl.OwnerDraw = True
        Me.mnuProjectCrawl.Text = "&Crawl"
        '
        'mnuProjectDelete
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectDelete, 5)
        Me.mnuProjectDelete.Index = 3
        Me.mnuProjectDelete.OwnerDraw = True
        Me.mnuProjectDelete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.mnuProjectDelete.Text = "&Delete"
        '
        'mnuProjectSep00
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectSep00, -1)
        Me.mnuProjectSep00.Index = 4
        Me.mnuProjectSep00.OwnerDraw = True
        Me.mnuProjectSep00.Text = "-"
        '
        'mnuProjectPromote
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectPromote, 9)
        Me.mnuProjectPromote.Index = 5
        Me.mnuProjectPromote.OwnerDraw = True
        Me.mnuProjectPromote.Text = "&Promote"
        '
        'mnuProjectDemote
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectDemote, 10)
        Me.mnuProjectDemote.Index = 6
        Me.mnuProjectDemote.OwnerDraw = True
        Me.mnuProjectDemote.Text = "De&mote"
        '
        'mnuProjectMoveUp
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectMoveUp, 7)
        Me.mnuProjectMoveUp.Index = 7
        Me.mnuProjectMoveUp.OwnerDraw = True
        Me.mnuProjectMoveUp.Text = "Move &Up"
        '
        'mnuProjectMoveDown
        '
        Me.MenuProvider.SetImageIndex(Me.mnuProjectMoveDown, 8)
        Me.mnuProjectMoveDown.Index = 8
        Me.mnuProjectMoveDown.OwnerDraw = True
        Me.mnuProjectMoveDown.Text = "Move &Down"
        '
        'mnuEdit
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEdit, -1)
        Me.mnuEdit.Index = 2
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.mnuEditSep00, Me.mnuEditSelectAll, Me.mnuEditSep01, Me.mnuEditFind})
        Me.mnuEdit.OwnerDraw = True
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditCut
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEditCut, 1)
        Me.mnuEditCut.Index = 0
        Me.mnuEditCut.OwnerDraw = True
        Me.mnuEditCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuEditCut.Text = "Cu&t"
        '
        'mnuEditCopy
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEditCopy, 0)
        Me.mnuEditCopy.Index = 1
        Me.mnuEditCopy.OwnerDraw = True
        Me.mnuEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuEditCopy.Text = "&Copy"
        '
        'mnuEditPaste
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEditPaste, 2)
        Me.mnuEditPaste.Index = 2
        Me.mnuEditPaste.OwnerDraw = True
        Me.mnuEditPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuEditPaste.Text = "&Paste"
        '
        'mnuEditSep00
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEditSep00, -1)
        Me.mnuEditSep00.Index = 3
        Me.mnuEditSep00.OwnerDraw = True
        Me.mnuEditSep00.Text = "-"
        '
        'mnuEditSelectAll
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEditSelectAll, -1)
        Me.mnuEditSelectAll.Index = 4
        Me.mnuEditSelectAll.OwnerDraw = True
        Me.mnuEditSelectAll.Text = "Select &All"
        '
        'mnuEditSep01
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEditSep01, -1)
        Me.mnuEditSep01.Index = 5
        Me.mnuEditSep01.OwnerDraw = True
        Me.mnuEditSep01.Text = "-"
        '
        'mnuEditFind
        '
        Me.MenuProvider.SetImageIndex(Me.mnuEditFind, 11)
        Me.mnuEditFind.Index = 6
        Me.mnuEditFind.OwnerDraw = True
        Me.mnuEditFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuEditFind.Text = "&Find"
        '
        'mnuTools
        '
        Me.MenuProvider.SetImageIndex(Me.mnuTools, -1)
        Me.mnuTools.Index = 3
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsOptions, Me.mnuToolsSettings})
        Me.mnuTools.OwnerDraw = True
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsOptions
        '
        Me.MenuProvider.SetImageIndex(Me.mnuToolsOptions, 13)
        Me.mnuToolsOptions.Index = 0
        Me.mnuToolsOptions.OwnerDraw = True
        Me.mnuToolsOptions.Text = "&Options"
        '
        'mnuToolsSettings
        '
        Me.MenuProvider.SetImageIndex(Me.mnuToolsSettings, 12)
        Me.mnuToolsSettings.Index = 1
        Me.mnuToolsSettings.OwnerDraw = True
        Me.mnuToolsSettings.Text = "&Settings"
        '
        'mnuView
        '
        Me.MenuProvider.SetImageIndex(Me.mnuView, -1)
        Me.mnuView.Index = 4
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewToolbar, Me.mnuViewStatusbar, Me.mnuViewSep00, Me.mnuViewWordWrap})
        Me.mnuView.OwnerDraw = True
        Me.mnuView.Text = "&View"
        '
        'mnuViewToolbar
        '
        Me.mnuViewToolbar.Checked = True
        Me.MenuProvider.SetImageIndex(Me.mnuViewToolbar, -1)
        Me.mnuViewToolbar.Index = 0
        Me.mnuViewToolbar.OwnerDraw = True
        Me.mnuViewToolbar.Text = "&Toolbar"
        '
        'mnuViewStatusbar
        '
        Me.mnuViewStatusbar.Checked = True
        Me.MenuProvider.SetImageIndex(Me.mnuViewStatusbar, -1)
        Me.mnuViewStatusbar.Index = 1
        Me.mnuViewStatusbar.OwnerDraw = True
        Me.mnuViewStatusbar.Text = "&Status bar"
        '
        'mnuViewSep00
        '
        Me.MenuProvider.SetImageIndex(Me.mnuViewSep00, -1)
        Me.mnuViewSep00.Index = 2
        Me.mnuViewSep00.OwnerDraw = True
        Me.mnuViewSep00.Text = "-"
        '
        'mnuViewWordWrap
        '
        Me.MenuProvider.SetImageIndex(Me.mnuViewWordWrap, -1)
        Me.mnuViewWordWrap.Index = 3
        Me.mnuViewWordWrap.OwnerDraw = True
        Me.mnuViewWordWrap.Text = "&Word Wrap"
        '
        'mnuHelp
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelp, -1)
        Me.mnuHelp.Index = 5
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpDynamic, Me.mnuHelpSep00, Me.mnuHelpContent, Me.mnuHelpIndex, Me.mnuHelpSearch, Me.mnuHelpSep01, Me.mnuHelpUpdates, Me.mnuHelpXCOnline, Me.mnuHelpTechSupport, Me.mnuHelpSep02, Me.mnuHelpAbout})
        Me.mnuHelp.OwnerDraw = True
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpDynamic
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpDynamic, 18)
        Me.mnuHelpDynamic.Index = 0
        Me.mnuHelpDynamic.OwnerDraw = True
        Me.mnuHelpDynamic.Shortcut = System.Windows.Forms.Shortcut.CtrlF1
        Me.mnuHelpDynamic.Text = "Dynamic &Help"
        '
        'mnuHelpSep00
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpSep00, -1)
        Me.mnuHelpSep00.Index = 1
        Me.mnuHelpSep00.OwnerDraw = True
        Me.mnuHelpSep00.Text = "-"
        '
        'mnuHelpContent
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpContent, 15)
        Me.mnuHelpContent.Index = 2
        Me.mnuHelpContent.OwnerDraw = True
        Me.mnuHelpContent.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftF1
        Me.mnuHelpContent.Text = "&Contents"
        '
        'mnuHelpIndex
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpIndex, 17)
        Me.mnuHelpIndex.Index = 3
        Me.mnuHelpIndex.OwnerDraw = True
        Me.mnuHelpIndex.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftF2
        Me.mnuHelpIndex.Text = "&Index"
        '
        'mnuHelpSearch
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpSearch, 16)
        Me.mnuHelpSearch.Index = 4
        Me.mnuHelpSearch.OwnerDraw = True
        Me.mnuHelpSearch.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftF3
        Me.mnuHelpSearch.Text = "&Search"
        '
        'mnuHelpSep01
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpSep01, -1)
        Me.mnuHelpSep01.Index = 5
        Me.mnuHelpSep01.OwnerDraw = True
        Me.mnuHelpSep01.Text = "-"
        '
        'mnuHelpUpdates
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpUpdates, -1)
        Me.mnuHelpUpdates.Index = 6
        Me.mnuHelpUpdates.OwnerDraw = True
        Me.mnuHelpUpdates.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftU
        Me.mnuHelpUpdates.Text = "Check for &Updates"
        '
        'mnuHelpXCOnline
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpXCOnline, -1)
        Me.mnuHelpXCOnline.Index = 7
        Me.mnuHelpXCOnline.OwnerDraw = True
        Me.mnuHelpXCOnline.Text = "&PriviTor Online..."
        '
        'mnuHelpTechSupport
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpTechSupport, -1)
        Me.mnuHelpTechSupport.Index = 8
        Me.mnuHelpTechSupport.OwnerDraw = True
        Me.mnuHelpTechSupport.Text = "&Tech Support..."
        '
        'mnuHelpSep02
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpSep02, -1)
        Me.mnuHelpSep02.Index = 9
        Me.mnuHelpSep02.OwnerDraw = True
        Me.mnuHelpSep02.Text = "-"
        '
        'mnuHelpAbout
        '
        Me.MenuProvider.SetImageIndex(Me.mnuHelpAbout, -1)
        Me.mnuHelpAbout.Index = 10
        Me.mnuHelpAbout.OwnerDraw = True
        Me.mnuHelpAbout.Text = "&About PriviTor..."
        '
        'mnuExtra
        '
        Me.mnuExtra.Enabled = False
        Me.MenuProvider.SetImageIndex(Me.mnuExtra, -1)
        Me.mnuExtra.Index = 6
        Me.mnuExtra.OwnerDraw = True
        Me.mnuExtra.Text = "extra"
        '
        'pnlURL
        '
        Me.pnlURL.Controls.Add(Me.tspMain)
        Me.pnlURL.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlURL.Location = New System.Drawing.Point(0, 0)
        Me.pnlURL.Name = "pnlURL"
        Me.pnlURL.Size = New System.Drawing.Size(196, 24)
        Me.pnlURL.TabIndex = 12
        '
        'tspMain
        '
        Me.tspMain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tspMain.CanOverflow = False
        Me.tspMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAdd, Me.tsbEdit, Me.tsbRecrawl, Me.tsbDelete, Me.tsbSep00, Me.tsbPromote, Me.tsbDemote, Me.tsbMoveUp, Me.tsbMoveDown})
        Me.tspMain.Location = New System.Drawing.Point(0, 0)
        Me.tspMain.Name = "tspMain"
        Me.tspMain.Size = New System.Drawing.Size(196, 25)
        Me.tspMain.TabIndex = 0
        '
        'tsbAdd
        '
        Me.tsbAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAdd.Image = My.Resources.Resources.AddLink
        Me.tsbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAdd.Name = "tsbAdd"
        Me.tsbAdd.Size = New System.Drawing.Size(23, 22)
        Me.tsbAdd.Text = "Add New"
        '
        'tsbEdit
        '
        Me.tsbEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEdit.Image = My.Resources.Resources.EditLink
        Me.tsbEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEdit.Name = "tsbEdit"
        Me.tsbEdit.Size = New System.Drawing.Size(23, 22)
        Me.tsbEdit.Text = "Edit"
        '
        'tsbRecrawl
        '
        Me.tsbRecrawl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRecrawl.Image = My.Resources.Resources.CrawlLink
        Me.tsbRecrawl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRecrawl.Name = "tsbRecrawl"
        Me.tsbRecrawl.Size = New System.Drawing.Size(23, 22)
        Me.tsbRecrawl.Text = "Crawl"
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = My.Resources.Resources.delete
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(23, 22)
        Me.tsbDelete.Text = "Delete"
        '
        'tsbSep00
        '
        Me.tsbSep00.Name = "tsbSep00"
        Me.tsbSep00.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPromote
        '
        Me.tsbPromote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPromote.Image = CType(resources.GetObject("tsbPromote.Image"), System.Drawing.Image)
        Me.tsbPromote.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPromote.Name = "tsbPromote"
        Me.tsbPromote.Size = New System.Drawing.Size(23, 22)
        Me.tsbPromote.Text = "Promote"
        '
        'tsbDemote
        '
        Me.tsbDemote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDemote.Image = CType(resources.GetObject("tsbDemote.Image"), System.Drawing.Image)
        Me.tsbDemote.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDemote.Name = "tsbDemote"
        Me.tsbDemote.Size = New System.Drawing.Size(23, 22)
        Me.tsbDemote.Text = "Demote"
        '
        'tsbMoveUp
        '
        Me.tsbMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMoveUp.Image = CType(resources.GetObject("tsbMoveUp.Image"), System.Drawing.Image)
        Me.tsbMoveUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMoveUp.Name = "tsbMoveUp"
        Me.tsbMoveUp.Size = New System.Drawing.Size(23, 22)
        Me.tsbMoveUp.Text = "Move Up"
        '
        'tsbMoveDown
        '
        Me.tsbMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMoveDown.Image = CType(resources.GetObject("tsbMoveDown.Image"), System.Drawing.Image)
        Me.tsbMoveDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMoveDown.Name = "tsbMoveDown"
        Me.tsbMoveDown.Size = New System.Drawing.Size(23, 22)
        Me.tsbMoveDown.Text = "Move Down"
        '
        'pnlTree
        '
        Me.pnlTree.Controls.Add(Me.tvwList)
        Me.pnlTree.Controls.Add(Me.pnlURL)
        Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTree.Location = New System.Drawing.Point(0, 0)
        Me.pnlTree.Name = "pnlTree"
        Me.pnlTree.Size = New System.Drawing.Size(196, 178)
        Me.pnlTree.TabIndex = 13
        '
        'tvwList
        '
        Me.tvwList.AllowDrop = True
        Me.tvwList.BackColor = System.Drawing.Color.White
        Me.tvwList.ContextMenu = Me.cmsTree
        Me.tvwList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwList.ForeColor = System.Drawing.Color.Black
        Me.tvwList.ImageIndex = 0
        Me.tvwList.ImageList = Me.imlTree
        Me.tvwList.Location = New System.Drawing.Point(0, 24)
        Me.tvwList.Name = "tvwList"
        Me.tvwList.SelectedImageIndex = 0
        Me.tvwList.Size = New System.Drawing.Size(196, 154)
        Me.tvwList.TabIndex = 13
        '
        'cmsTree
        '
        Me.cmsTree.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnTreeAdd, Me.cmnTreeEdit, Me.cmnTreeCrawl, Me.cmnTreeDelete, Me.cmnTreeSep00, Me.cmnTreePromote, Me.cmnTreeDemote, Me.cmnTreeMoveUp, Me.cmnTreeMoveDown})
        '
        'cmnTreeAdd
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeAdd, 3)
        Me.cmnTreeAdd.Index = 0
        Me.cmnTreeAdd.OwnerDraw = True
        Me.cmnTreeAdd.Text = "&Add"
        '
        'cmnTreeEdit
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeEdit, 4)
        Me.cmnTreeEdit.Index = 1
        Me.cmnTreeEdit.OwnerDraw = True
        Me.cmnTreeEdit.Text = "&Edit"
        '
        'cmnTreeCrawl
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeCrawl, 6)
        Me.cmnTreeCrawl.Index = 2
        Me.cmnTreeCrawl.OwnerDraw = True
        Me.cmnTreeCrawl.Text = "&Crawl"
        '
        'cmnTreeDelete
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeDelete, 5)
        Me.cmnTreeDelete.Index = 3
        Me.cmnTreeDelete.OwnerDraw = True
        Me.cmnTreeDelete.Text = "&Delete"
        '
        'cmnTreeSep00
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeSep00, -1)
        Me.cmnTreeSep00.Index = 4
        Me.cmnTreeSep00.OwnerDraw = True
        Me.cmnTreeSep00.Text = "-"
        '
        'cmnTreePromote
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreePromote, 9)
        Me.cmnTreePromote.Index = 5
        Me.cmnTreePromote.OwnerDraw = True
        Me.cmnTreePromote.Text = "&Promote"
        '
        'cmnTreeDemote
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeDemote, 10)
        Me.cmnTreeDemote.Index = 6
        Me.cmnTreeDemote.OwnerDraw = True
        Me.cmnTreeDemote.Text = "De&mote"
        '
        'cmnTreeMoveUp
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeMoveUp, 7)
        Me.cmnTreeMoveUp.Index = 7
        Me.cmnTreeMoveUp.OwnerDraw = True
        Me.cmnTreeMoveUp.Text = "Move &Up"
        '
        'cmnTreeMoveDown
        '
        Me.MenuProvider.SetImageIndex(Me.cmnTreeMoveDown, 8)
        Me.cmnTreeMoveDown.Index = 8
        Me.cmnTreeMoveDown.OwnerDraw = True
        Me.cmnTreeMoveDown.Text = "Move D&own"
        '
        'imlTree
        '
        Me.imlTree.ImageStream = CType(resources.GetObject("imlTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlTree.TransparentColor = System.Drawing.Color.Transparent
        Me.imlTree.Images.SetKeyName(0, "File.ico")
        Me.imlTree.Images.SetKeyName(1, "FTP.ico")
        Me.imlTree.Images.SetKeyName(2, "Gopher.ico")
        Me.imlTree.Images.SetKeyName(3, "HTTP.ico")
        Me.imlTree.Images.SetKeyName(4, "HTTPS.ico")
        Me.imlTree.Images.SetKeyName(5, "LADP.ico")
        Me.imlTree.Images.SetKeyName(6, "Mailto.ico")
        Me.imlTree.Images.SetKeyName(7, "Pipe.ico")
        Me.imlTree.Images.SetKeyName(8, "TCP.ico")
        Me.imlTree.Images.SetKeyName(9, "News.ico")
        Me.imlTree.Images.SetKeyName(10, "News.ico")
        Me.imlTree.Images.SetKeyName(11, "TCP.ico")
        '
        'spltC
        '
        Me.spltC.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.spltC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltC.Location = New System.Drawing.Point(0, 48)
        Me.spltC.Name = "spltC"
        '
        'spltC.Panel1
        '
        Me.spltC.Panel1.Controls.Add(Me.pnlTree)
        Me.spltC.Panel1MinSize = 100
        '
        'spltC.Panel2
        '
        Me.spltC.Panel2.Controls.Add(Me.pnlData)
        Me.spltC.Panel2.Controls.Add(Me.pnlAdd)
        Me.spltC.Panel2MinSize = 100
        Me.spltC.Size = New System.Drawing.Size(708, 178)
        Me.spltC.SplitterDistance = 196
        Me.spltC.TabIndex = 14
        '
        'pnlData
        '
        Me.pnlData.Controls.Add(Me.txtData)
        Me.pnlData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlData.Location = New System.Drawing.Point(0, 60)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Size = New System.Drawing.Size(508, 118)
        Me.pnlData.TabIndex = 4
        '
        'txtData
        '
        Me.txtData.AcceptsTab = True
        Me.txtData.BackColor = System.Drawing.Color.White
        Me.txtData.ContextMenu = Me.ContextMenuText
        Me.txtData.DetectUrls = False
        Me.txtData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtData.ForeColor = System.Drawing.Color.Black
        Me.txtData.HiglightColor = System.Drawing.Color.White
        Me.txtData.Location = New System.Drawing.Point(0, 0)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(508, 118)
        Me.txtData.TabIndex = 0
        Me.txtData.Text = ""
        Me.txtData.TextColor = System.Drawing.Color.Black
        Me.txtData.WordWrap = False
        '
        'pnlAdd
        '
        Me.pnlAdd.Controls.Add(Me.wbrAdd)
        Me.pnlAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAdd.Location = New System.Drawing.Point(0, 0)
        Me.pnlAdd.Name = "pnlAdd"
        Me.pnlAdd.Size = New System.Drawing.Size(508, 60)
        Me.pnlAdd.TabIndex = 3
        '
        'wbrAdd
        '
        Me.wbrAdd.AllowNavigation = False
        Me.wbrAdd.AllowWebBrowserDrop = False
        Me.wbrAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbrAdd.IsWebBrowserContextMenuEnabled = False
        Me.wbrAdd.Location = New System.Drawing.Point(0, 0)
        Me.wbrAdd.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbrAdd.Name = "wbrAdd"
        Me.wbrAdd.ScriptErrorsSuppressed = True
        Me.wbrAdd.ScrollBarsEnabled = False
        Me.wbrAdd.Size = New System.Drawing.Size(508, 60)
        Me.wbrAdd.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.wbrAdd, "Support our sponsors")
        Me.wbrAdd.WebBrowserShortcutsEnabled = False
        '
        'PrintDocument
        '
        Me.PrintDocument.DocumentName = "Document"
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.pnlTitle.Controls.Add(Me.pctHelp)
        Me.pnlTitle.Controls.Add(Me.pctBramezo)
        Me.pnlTitle.Controls.Add(Me.pctTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.ForeColor = System.Drawing.Color.Black
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(708, 48)
        Me.pnlTitle.TabIndex = 16
        '
        'pctHelp
        '
        Me.pctHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctHelp.Image = My.Resources.Resources.Yellow_Nav_Search
        Me.pctHelp.Location = New System.Drawing.Point(687, 30)
        Me.pctHelp.Name = "pctHelp"
        Me.pctHelp.Size = New System.Drawing.Size(18, 15)
        Me.pctHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctHelp.TabIndex = 17
        Me.pctHelp.TabStop = False
        '
        'pctBramezo
        '
        Me.pctBramezo.Image = My.Resources.Resources.PriviTor
        Me.pctBramezo.Location = New System.Drawing.Point(641, 3)
        Me.pctBramezo.Name = "pctBramezo"
        Me.pctBramezo.Size = New System.Drawing.Size(64, 20)
        Me.pctBramezo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctBramezo.TabIndex = 16
        Me.pctBramezo.TabStop = False
        '
        'pctTitle
        '
        Me.pctTitle.Image = My.Resources.Resources.spiderBanner
        Me.pctTitle.Location = New System.Drawing.Point(3, 3)
        Me.pctTitle.Name = "pctTitle"
        Me.pctTitle.Size = New System.Drawing.Size(290, 40)
        Me.pctTitle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctTitle.TabIndex = 15
        Me.pctTitle.TabStop = False
        '
        'imlMenu
        '
        Me.imlMenu.ImageStream = CType(resources.GetObject("imlMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlMenu.TransparentColor = System.Drawing.Color.Transparent
        Me.imlMenu.Images.SetKeyName(0, "copy.ico")
        Me.imlMenu.Images.SetKeyName(1, "cut.ico")
        Me.imlMenu.Images.SetKeyName(2, "paste.ico")
        Me.imlMenu.Images.SetKeyName(3, "AddLink.ico")
        Me.imlMenu.Images.SetKeyName(4, "EditLink.ico")
        Me.imlMenu.Images.SetKeyName(5, "delete.ico")
        Me.imlMenu.Images.SetKeyName(6, "CrawlLink.ico")
        Me.imlMenu.Images.SetKeyName(7, "FillUpHS.png")
        Me.imlMenu.Images.SetKeyName(8, "FillDownHS.png")
        Me.imlMenu.Images.SetKeyName(9, "FillLeftHS.png")
        Me.imlMenu.Images.SetKeyName(10, "FillRightHS.png")
        Me.imlMenu.Images.SetKeyName(11, "FindHS.png")
        Me.imlMenu.Images.SetKeyName(12, "Spider.ico")
        Me.imlMenu.Images.SetKeyName(13, "Opt.ico")
        Me.imlMenu.Images.SetKeyName(14, "SmallRegister.ico")
        Me.imlMenu.Images.SetKeyName(15, "Purple_Book_Closed.gif")
        Me.imlMenu.Images.SetKeyName(16, "Purple_Book_Open.gif")
        Me.imlMenu.Images.SetKeyName(17, "Purple_Page.gif")
        Me.imlMenu.Images.SetKeyName(18, "q_blue_sm.gif")
        Me.imlMenu.Images.SetKeyName(19, "Update.gif")
        Me.imlMenu.Images.SetKeyName(20, "File.ico")
        Me.imlMenu.Images.SetKeyName(21, "openHS.png")
        Me.imlMenu.Images.SetKeyName(22, "PrintHS.png")
        Me.imlMenu.Images.SetKeyName(23, "PrintPreviewHS.png")
        Me.imlMenu.Images.SetKeyName(24, "PrintSetupHS.png")
        '
        'sstMain
        '
        Me.sstMain.BackColor2 = System.Drawing.Color.Silver
        Me.sstMain.BorderColor = System.Drawing.Color.Silver
        Me.sstMain.Location = New System.Drawing.Point(0, 226)
        Me.sstMain.Name = "sstMain"
        Me.sstMain.PanelBorderColor = System.Drawing.Color.Silver
        Me.sstMain.ProgressBarBackColor1 = System.Drawing.Color.White
        Me.sstMain.ProgressBarBackColor2 = System.Drawing.Color.WhiteSmoke
        Me.sstMain.ProgressBarBar1BorderColor = System.Drawing.Color.Black
        Me.sstMain.ProgressBarBar1Color1 = System.Drawing.Color.NavajoWhite
        Me.sstMain.ProgressBarBar1Color2 = System.Drawing.Color.Orange
        Me.sstMain.ProgressBarBar1EndValue = 0
        Me.sstMain.ProgressBarBar2BorderColor = System.Drawing.Color.Black
        Me.sstMain.ProgressBarBar2Color1 = System.Drawing.Color.LightYellow
        Me.sstMain.ProgressBarBar2Color2 = System.Drawing.Color.Yellow
        Me.sstMain.ProgressBarBar2EndValue = 0
        Me.sstMain.ProgressBarBorderColor = System.Drawing.Color.Black
        Me.sstMain.ProgressBarBorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sstMain.ProgressBarMaxValue = 100
        Me.sstMain.ProgressBarVisible = False
        Me.sstMain.ShowPanels = True
        Me.sstMain.ShowProgressBarPanelBorder = True
        Me.sstMain.ShowTextPanelBorder = True
        Me.sstMain.Size = New System.Drawing.Size(708, 22)
        Me.sstMain.SizingGrip = False
        Me.sstMain.TabIndex = 11
        '
        'MenuProvider
        '
        Me.MenuProvider.FontColor_Disabled = System.Drawing.Color.Gray
        Me.MenuProvider.FontColor_Enabled = System.Drawing.Color.Black
        Me.MenuProvider.FontColor_Highlight = System.Drawing.Color.White
        Me.MenuProvider.IconColorEnd = CType(0.0!, Single)
        Me.MenuProvider.IconColorPoint1 = CType(0.8!, Single)
        Me.MenuProvider.IconColorPoint2 = CType(0.8!, Single)
        Me.MenuProvider.IconColorStart = CType(1.0!, Single)
        Me.MenuProvider.ImageList = Me.imlMenu
        Me.MenuProvider.MenuBorderColor = System.Drawing.Color.Silver
        Me.MenuProvider.MenuBottomColor = System.Drawing.Color.Silver
        Me.MenuProvider.MenuColor = System.Drawing.Color.WhiteSmoke
        Me.MenuProvider.MenuFont = New System.Drawing.Font("Tahoma", 8.25!)
        Me.MenuProvider.MenuHighlightBorderColor = System.Drawing.Color.Black
        Me.MenuProvider.MenuHighlightBottumColor = System.Drawing.Color.NavajoWhite
        Me.MenuProvider.MenuHighlightTopColor = System.Drawing.Color.Orange
        Me.MenuProvider.MenuIconColor = System.Drawing.Color.Gainsboro
        Me.MenuProvider.SepLeftColor = System.Drawing.Color.Gainsboro
        Me.MenuProvider.SepRightColor = System.Drawing.Color.WhiteSmoke
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(708, 248)
        Me.Controls.Add(Me.spltC)
        Me.Controls.Add(Me.sstMain)
        Me.Controls.Add(Me.pnlTitle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "PriviTor"
        Me.pnlURL.ResumeLayout(False)
        Me.pnlURL.PerformLayout()
        Me.tspMain.ResumeLayout(False)
        Me.tspMain.PerformLayout()
        Me.pnlTree.ResumeLayout(False)
        Me.spltC.Panel1.ResumeLayout(False)
        Me.spltC.Panel2.ResumeLayout(False)
        Me.spltC.ResumeLayout(False)
        Me.pnlData.ResumeLayout(False)
        Me.pnlAdd.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.pctHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctBramezo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
