Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents bgwFileCopy As ComponentModel.BackgroundWorker
    Friend WithEvents txtFolder1 As TextBox
    Friend WithEvents txtFolder2 As TextBox
    Friend WithEvents butFolder1Browse As Button
    Friend WithEvents butFolder2Browse As Button
    Friend WithEvents imlIcons As ImageList
    Friend WithEvents lstFolder1 As SyncListView
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents ColumnHeader8 As ColumnHeader
    Friend WithEvents ColumnHeader9 As ColumnHeader
    Friend WithEvents lstFolder2 As SyncListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents bgwFileSearch As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblFolder1 As System.Windows.Forms.Label
    Friend WithEvents lblFolder2 As System.Windows.Forms.Label
    Friend WithEvents tblLayoutFolders As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlFolder2Location As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlFolder1Location As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents dlgFolderBrowse As FolderBrowserDialog
    Friend WithEvents mnuFolder1 As ContextMenuStrip
    Friend WithEvents mnuFolder1Open As ToolStripMenuItem
    Friend WithEvents mnuFolder1Browse As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuFolder1Copy As ToolStripMenuItem
    Friend WithEvents mnuFolder1Delete As ToolStripMenuItem
    Friend WithEvents bgwCopySelectedFiles As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwDeleteSelectedFiles As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuFolder2 As ContextMenuStrip
    Friend WithEvents mnuFolder2Open As ToolStripMenuItem
    Friend WithEvents mnuFolder2Browse As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuFolder2Copy As ToolStripMenuItem
    Friend WithEvents mnuFolder2Delete As ToolStripMenuItem
    Friend WithEvents pnlSyncOptions As FlowLayoutPanel
    Friend WithEvents chkDelete As CheckBox
    Friend WithEvents lblFolder2Title As Label
    Friend WithEvents cboSyncType As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents bgwSyncAll As System.ComponentModel.BackgroundWorker
    Friend WithEvents butF1FolderBrowse As Button
    Friend WithEvents butF2FolderBrowse As Button
End Class
