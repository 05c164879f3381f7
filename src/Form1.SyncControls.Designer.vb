<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuMainHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSync As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuSyncCompare As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSyncSync As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSyncViewLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents mnuSyncMonitor As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSyncSyncChanges As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tblLayoutFilters As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkShowDeleted As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowUpdated As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowNew As System.Windows.Forms.CheckBox
    Friend WithEvents mnuFolder1CopyPathString As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolder2CopyPathString As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bgwCopyFileList As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFolder2Exclude As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFolder1Exclude As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bgwExcludeFiles As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwExcludeFilesTemp As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuFolder2ExcludeTemp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolder1ExcludeTemp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboExclusions As System.Windows.Forms.ComboBox
    Friend WithEvents butExcludesAdd As System.Windows.Forms.Button
    Friend WithEvents butExcludesDelete As System.Windows.Forms.Button
    Friend WithEvents butExclusionsClear As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkIncludeSubFolders As System.Windows.Forms.CheckBox
    Friend WithEvents imlSyncType As System.Windows.Forms.ImageList
End Class
