Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tvwList As System.Windows.Forms.TreeView
    Friend WithEvents spltC As System.Windows.Forms.SplitContainer
    Friend WithEvents txtData As BraleRia.RichTextBox
    Friend WithEvents pnlData As System.Windows.Forms.Panel
    Friend WithEvents pnlAdd As System.Windows.Forms.Panel
    Friend WithEvents wbrAdd As System.Windows.Forms.WebBrowser
End Class
