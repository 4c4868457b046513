' Holds the main form's private state fields and the designer-managed controls: a MainMenu with
' its items, tree and text context menus, a ToolStrip, image lists, panels, a PrintDocument, a
' MenuProvider from ValviVo and a status bar from BraleRia. The constructor must call
' InitializeComponent before any control field is used. Dispose releases the components container
' and then defers to the base form.
Option Strict On
Option Explicit On

Imports ZendaVio

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared with bounds (1, -1), so the first dimension has two slots and the second has none:
    ''' the array exists but holds zero elements and GetUpperBound(1) returns -1. ReDim Preserve may
    ''' only grow the last dimension, which matches this layout.
    ''' </summary>
    Dim sExt(1, -1) As String
    ''' <summary>
    ''' Starts False for each new form instance.
    ''' </summary>
    Dim bStop As Boolean = False
    ''' <summary>
    ''' Holds a String, not a TextBox reference, so code that reads it must match it against
    ''' controls itself.
    ''' </summary>
    Dim ActiveTextBox As String = ""
    Dim IsMoving As Boolean = False
    Dim sFile As String = ""
    ''' <summary>
    ''' Created as a field initializer, so it already exists when InitializeComponent runs. A new
    ''' PageSettings takes its defaults from the default printer.
    ''' </summary>
    Dim PrintPageSettings As New Printing.PageSettings
    ''' <summary>
    ''' Stays Nothing until code assigns a Bitmap, so readers must check for Nothing first.
    ''' </summary>
    Dim _backBuffer As Bitmap
    Dim HasCompleted As Boolean = False
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' VB runs field initializers after MyBase.New and before the next statement. Until
    ''' InitializeComponent returns, every WithEvents control field is still Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True for an explicit Dispose call and False from the finalizer. Only the True
    ''' path touches components, because other managed objects may already be finalized. The base
    ''' call comes last so the form's own cleanup runs after its components are released.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Nothing until InitializeComponent assigns it, which is why Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these fields, and assigning a new object to a
    ''' field moves those handlers onto it.
    ''' </summary>
    Friend WithEvents mnuExtra As System.Windows.Forms.MenuItem
    Friend WithEvents imlMenu As System.Windows.Forms.ImageList
    Friend WithEvents pctHelp As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Comes from the ValviVo library, so its events and members are defined there, not in
    ''' System.Windows.Forms.
    ''' </summary>
    Friend WithEvents MenuProvider As ValviVo.MenuProvider
    Friend WithEvents imlTree As System.Windows.Forms.ImageList
    Friend WithEvents mnuHelpDynamic As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSep01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpUpdates As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpXCOnline As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpTechSupport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSep02 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsSettings As System.Windows.Forms.MenuItem
    Friend WithEvents pctTitle As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents pctBramezo As System.Windows.Forms.PictureBox
    Friend WithEvents mnuFilePageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditSep01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditFind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewStatusbar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSep00 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewWordWrap As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectCrawl As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectSep00 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectPromote As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectDemote As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectMoveUp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectMoveDown As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The form keeps its own separate PrintPageSettings field next to this document.
    ''' </summary>
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents tsbRecrawl As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Despite its name, this is a classic ContextMenu built from MenuItems, not a
    ''' ContextMenuStrip.
    ''' </summary>
    Friend WithEvents cmsTree As System.Windows.Forms.ContextMenu
    Friend WithEvents cmnTreeAdd As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreeEdit As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreeCrawl As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreeDelete As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreeSep00 As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreePromote As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreeDemote As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreeMoveUp As System.Windows.Forms.MenuItem
    Friend WithEvents cmnTreeMoveDown As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The toolbar is a ToolStrip, while the menus use the older MainMenu and MenuItem types, so
    ''' both control families live on this form.
    ''' </summary>
    Friend WithEvents tspMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSep00 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbPromote As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDemote As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuText As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSep00 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSep01 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSep03 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditSep00 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents cmnEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents cmnEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents cmnEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents cmnEditSep00 As System.Windows.Forms.MenuItem
    Friend WithEvents cmnEditSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpContent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpIndex As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSep00 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSep02 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Typed from BraleRia, not System.Windows.Forms, so its members come from that library.
    ''' </summary>
    Friend WithEvents sstMain As BraleRia.ProgressStatusBar
    ''' <summary>
    ''' Two panels that other controls can be placed into.
    ''' </summary>
    Friend WithEvents pnlURL As System.Windows.Forms.Panel
    Friend WithEvents pnlTree As System.Windows.Forms.Panel

#End Region
    
End Class
