Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form1))
        bgwFileCopy = New System.ComponentModel.BackgroundWorker()
        imlIcons = New ImageList(components)
        bgwFileSearch = New System.ComponentModel.BackgroundWorker()
        mnuFolder2 = New ContextMenuStrip(components)
        mnuFolder2Open = New ToolStripMenuItem()
        mnuFolder2Browse = New ToolStripMenuItem()
        ToolStripSeparator11 = New ToolStripSeparator()
        mnuFolder2CopyPathString = New ToolStripMenuItem()
        mnuFolder2Exclude = New ToolStripMenuItem()
        mnuFolder2ExcludeTemp = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        mnuFolder2Copy = New ToolStripMenuItem()
        mnuFolder2Delete = New ToolStripMenuItem()
        mnuFolder1 = New ContextMenuStrip(components)
        mnuFolder1Open = New ToolStripMenuItem()
        mnuFolder1Browse = New ToolStripMenuItem()
        ToolStripSeparator10 = New ToolStripSeparator()
        mnuFolder1CopyPathString = New ToolStripMenuItem()
        mnuFolder1Exclude = New ToolStripMenuItem()
        mnuFolder1ExcludeTemp = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        mnuFolder1Copy = New ToolStripMenuItem()
        mnuFolder1Delete = New ToolStripMenuItem()
        inlProfiles = New ImageList(components)
        dlgFolderBrowse = New FolderBrowserDialog()
        bgwCopySelectedFiles = New System.ComponentModel.BackgroundWorker()
        bgwDeleteSelectedFiles = New System.ComponentModel.BackgroundWorker()
        bgwSyncAll = New System.ComponentModel.BackgroundWorker()
        NotifyIcon1 = New NotifyIcon(components)
        mnuTray = New ContextMenuStrip(components)
        mnuTrayOpen = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        mnuTraySyncAll = New ToolStripMenuItem()
        ToolStripSeparator5 = New ToolStripSeparator()
        mnuTrayExit = New ToolStripMenuItem()
        tipInfo = New ToolTip(components)
        chkShadowCopy = New CheckBox()
        chkIncludeSubFolders = New CheckBox()
        chkSyncAllInclude = New CheckBox()
        butExcludesAdd = New Button()
        butExcludesDelete = New Button()
        butExclusionsClear = New Button()
        picSyncType = New PictureBox()
        butF2FolderBrowse = New Button()
        butFolder2Browse = New Button()
        butF1FolderBrowse = New Button()
        butFolder1Browse = New Button()
        chkShowUpdated = New CheckBox()
        chkShowNew = New CheckBox()
        chkShowSkipped = New CheckBox()
        chkShowDeleted = New CheckBox()
        StatusStrip1 = New StatusStrip()
        lblStatus = New ToolStripStatusLabel()
        pgrBarFileCopy = New ToolStripProgressBar()
        pnlMain = New Panel()
        SplitContainerEx1 = New SplitContainerEx()
        tblLayoutProfiles = New TableLayoutPanel()
        lstProfiles = New SyncListView()
        ColumnHeader13 = New ColumnHeader()
        ColumnHeader15 = New ColumnHeader()
        ColumnHeader16 = New ColumnHeader()
        ColumnHeader4 = New ColumnHeader()
        ColumnHeader14 = New ColumnHeader()
        ColumnHeader17 = New ColumnHeader()
        ColumnHeader18 = New ColumnHeader()
        mnuProfiles = New ContextMenuStrip(components)
        ToolStripMenuItem4 = New ToolStripMenuItem()
        ToolStripMenuItem5 = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        ToolStripMenuItem1 = New ToolStripMenuItem()
        ToolStripMenuItem2 = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripMenuItem()
        ToolStripSeparator12 = New ToolStripSeparator()
        ToolStripMenuItem6 = New ToolStripMenuItem()
        mnuMain = New ToolStrip()
        mnuMainProfileNew = New ToolStripButton()
        mnuMainProfileRename = New ToolStripButton()
        mnuMainProfileDelete = New ToolStripButton()
        mnuMainProfileRefresh = New ToolStripButton()
        mnuMainProfileBrowse = New ToolStripButton()
        ToolStripSeparator6 = New ToolStripSeparator()
        mnuMainSyncAll = New ToolStripButton()
        ToolStripSeparator9 = New ToolStripSeparator()
        mnuMainHelp = New ToolStripButton()
        mnuMainSettings = New ToolStripButton()
        tblLayoutFolders = New TableLayoutPanel()
        lblFolder2 = New Label()
        lblFolder1 = New Label()
        lstFolder2 = New SyncListView()
        ColumnHeader1 = New ColumnHeader()
        ColumnHeader2 = New ColumnHeader()
        ColumnHeader3 = New ColumnHeader()
        ColumnHeader6 = New ColumnHeader()
        lstFolder1 = New SyncListView()
        ColumnHeader7 = New ColumnHeader()
        ColumnHeader8 = New ColumnHeader()
        ColumnHeader9 = New ColumnHeader()
        ColumnHeader5 = New ColumnHeader()
        pnlSyncOptions = New FlowLayoutPanel()
        Label3 = New Label()
        cboSyncType = New ComboBox()
        chkDelete = New CheckBox()
        Label5 = New Label()
        cboExclusions = New ComboBox()
        mnuSync = New ToolStrip()
        mnuSyncCompare = New ToolStripButton()
        mnuSyncSync = New ToolStripButton()
        ToolStripSeparator7 = New ToolStripSeparator()
        mnuSyncViewLog = New ToolStripButton()
        ToolStripSeparator8 = New ToolStripSeparator()
        mnuSyncSyncChanges = New ToolStripButton()
        mnuSyncMonitor = New ToolStripButton()
        ToolStripLabel1 = New ToolStripLabel()
        TableLayoutPanel2 = New TableLayoutPanel()
        lblFolder1Title = New Label()
        lblFolder2Title = New Label()
        tblLayoutFolderHeader = New TableLayoutPanel()
        pnlFolder2Location = New FlowLayoutPanel()
        txtFolder2 = New TextBox()
        pnlFolder1Location = New FlowLayoutPanel()
        txtFolder1 = New TextBox()
        tblLayoutFilters = New TableLayoutPanel()
        bgwShadowCopyInit = New System.ComponentModel.BackgroundWorker()
        bgwCopyFileList = New System.ComponentModel.BackgroundWorker()
        bgwExcludeFiles = New System.ComponentModel.BackgroundWorker()
        bgwExcludeFilesTemp = New System.ComponentModel.BackgroundWorker()
        imlSyncType = New ImageList(components)
        mnuFolder2.SuspendLayout()
        mnuFolder1.SuspendLayout()
        mnuTray.SuspendLayout()
        CType(picSyncType, ComponentModel.ISupportInitialize).BeginInit()
        StatusStrip1.SuspendLayout()
        pnlMain.SuspendLayout()
        CType(SplitContainerEx1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainerEx1.Panel1.SuspendLayout()
        SplitContainerEx1.Panel2.SuspendLayout()
        SplitContainerEx1.SuspendLayout()
        tblLayoutProfiles.SuspendLayout()
        mnuProfiles.SuspendLayout()
        mnuMain.SuspendLayout()
        tblLayoutFolders.SuspendLayout()
        pnlSyncOptions.SuspendLayout()
        mnuSync.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        tblLayoutFolderHeader.SuspendLayout()
        pnlFolder2Location.SuspendLayout()
        pnlFolder1Location.SuspendLayout()
        tblLayoutFilters.SuspendLayout()
        SuspendLayout()
        ' bgwFileCopy
        bgwFileCopy.WorkerReportsProgress = True
        bgwFileCopy.WorkerSupportsCancellation = True
        ' imlIcons
        imlIcons.ColorDepth = ColorDepth.Depth16Bit
        imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), ImageListStreamer)
        imlIcons.TransparentColor = Color.Transparent
        imlIcons.Images.SetKeyName(0, "arrow_right.png")
        imlIcons.Images.SetKeyName(1, "arrow_right_new.png")
        imlIcons.Images.SetKeyName(2, "arrow_left.png")
        imlIcons.Images.SetKeyName(3, "arrow_left_new.png")
        imlIcons.Images.SetKeyName(4, "unknown.png")
        imlIcons.Images.SetKeyName(5, "blank.png")
        imlIcons.Images.SetKeyName(6, "arrow_up.png")
        imlIcons.Images.SetKeyName(7, "arrow_down.png")
        imlIcons.Images.SetKeyName(8, "arrow_del.png")
        ' bgwFileSearch
        bgwFileSearch.WorkerReportsProgress = True
        bgwFileSearch.WorkerSupportsCancellation = True
        ' mnuFolder2
        mnuFolder2.Items.AddRange(New ToolStripItem() {mnuFolder2Open, mnuFolder2Browse, ToolStripSeparator11, mnuFolder2CopyPathString, mnuFolder2Exclude, mnuFolder2ExcludeTemp, ToolStripSeparator2, mnuFolder2Copy, mnuFolder2Delete})
        mnuFolder2.Name = "mnuFolder1"
        mnuFolder2.Size = New Size(423, 268)
        ' mnuFolder2Open
        mnuFolder2Open.Image = CType(resources.GetObject("mnuFolder2Open.Image"), Image)
        mnuFolder2Open.Name = "mnuFolder2Open"
        mnuFolder2Open.Size = New Size(422, 36)
        mnuFolder2Open.Text = "Open"
        ' mnuFolder2Browse
        mnuFolder2Browse.Image = CType(resources.GetObject("mnuFolder2Browse.Image"), Image)
        mnuFolder2Browse.Name = "mnuFolder2Browse"
        mnuFolder2Browse.Size = New Size(422, 36)
        mnuFolder2Browse.Text = "Browse to folder"
        ' ToolStripSeparator11
        ToolStripSeparator11.Name = "ToolStripSeparator11"
        ToolStripSeparator11.Size = New Size(419, 6)
        ' mnuFolder2CopyPathString
        mnuFolder2CopyPathString.Image = CType(resources.GetObject("mnuFolder2CopyPathString.Image"), Image)
        mnuFolder2CopyPathString.Name = "mnuFolder2CopyPathString"
        mnuFolder2CopyPathString.Size = New Size(422, 36)
        mnuFolder2CopyPathString.Text = "Copy selected file paths as a text list"
        ' mnuFolder2Exclude
        mnuFolder2Exclude.Image = CType(resources.GetObject("mnuFolder2Exclude.Image"), Image)
        mnuFolder2Exclude.Name = "mnuFolder2Exclude"
        mnuFolder2Exclude.Size = New Size(422, 36)
        mnuFolder2Exclude.Text = "Exclude selected files"
        ' mnuFolder2ExcludeTemp
        mnuFolder2ExcludeTemp.Image = CType(resources.GetObject("mnuFolder2ExcludeTemp.Image"), Image)
        mnuFolder2ExcludeTemp.Name = "mnuFolder2ExcludeTemp"
        mnuFolder2ExcludeTemp.Size = New Size(422, 36)
        mnuFolder2ExcludeTemp.Text = "Temporarily exclude selected files"
        ' ToolStripSeparator2
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(419, 6)
        ' mnuFolder2Copy
        mnuFolder2Copy.Image = CType(resources.GetObject("mnuFolder2Copy.Image"), Image)
        mnuFolder2Copy.Name = "mnuFolder2Copy"
        mnuFolder2Copy.Size = New Size(422, 36)
        mnuFolder2Copy.Text = "Copy selected files"
        ' mnuFolder2Delete
        mnuFolder2Delete.Image = CType(resources.GetObject("mnuFolder2Delete.Image"), Image)
        mnuFolder2Delete.Name = "mnuFolder2Delete"
        mnuFolder2Delete.Size = New Size(422, 36)
        mnuFolder2Delete.Text = "Delete selected files"
        ' mnuFolder1
        mnuFolder1.Items.AddRange(New ToolStripItem() {mnuFolder1Open, mnuFolder1Browse, ToolStripSeparator10, mnuFolder1CopyPathString, mnuFolder1Exclude, mnuFolder1ExcludeTemp, ToolStripSeparator1, mnuFolder1Copy, mnuFolder1Delete})
        mnuFolder1.Name = "mnuFolder1"
        mnuFolder1.Size = New Size(423, 268)
        ' mnuFolder1Open
        mnuFolder1Open.Image = CType(resources.GetObject("mnuFolder1Open.Image"), Image)
        mnuFolder1Open.Name = "mnuFolder1Open"
        mnuFolder1Open.Size = New Size(422, 36)
        mnuFolder1Open.Text = "Open"
        ' mnuFolder1Browse
        mnuFolder1Browse.Image = CType(resources.GetObject("mnuFolder1Browse.Image"), Image)
        mnuFolder1Browse.Name = "mnuFolder1Browse"
        mnuFolder1Browse.Size = New Size(422, 36)
        mnuFolder1Browse.Text = "Browse to folder"
        ' ToolStripSeparator10
        ToolStripSeparator10.Name = "ToolStripSeparator10"
        ToolStripSeparator10.Size = New Size(419, 6)
        ' mnuFolder1CopyPathString
        mnuFolder1CopyPathString.Image = CType(resources.GetObject("mnuFolder1CopyPathString.Image"), Image)
        mnuFolder1CopyPathString.Name = "mnuFolder1CopyPathString"
        mnuFolder1CopyPathString.Size = New Size(422, 36)
        mnuFolder1CopyPathString.Text = "Copy selected file paths as a text list"
        ' mnuFolder1Exclude
        mnuFolder1Exclude.Image = CType(resources.GetObject("mnuFolder1Exclude.Image"), Image)
        mnuFolder1Exclude.Name = "mnuFolder1Exclude"
        mnuFolder1Exclude.Size = New Size(422, 36)
        mnuFolder1Exclude.Text = "Exclude selected files"
        ' mnuFolder1ExcludeTemp
        mnuFolder1ExcludeTemp.Image = CType(resources.GetObject("mnuFolder1ExcludeTemp.Image"), Image)
        mnuFolder1ExcludeTemp.Name = "mnuFolder1ExcludeTemp"
        mnuFolder1ExcludeTemp.Size = New Size(422, 36)
        mnuFolder1ExcludeTemp.Text = "Temporarily exclude selected files"
        ' ToolStripSeparator1
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(419, 6)
        ' mnuFolder1Copy
        mnuFolder1Copy.Image = CType(resources.GetObject("mnuFolder1Copy.Image"), Image)
        mnuFolder1Copy.Name = "mnuFolder1Copy"
        mnuFolder1Copy.Size = New Size(422, 36)
        mnuFolder1Copy.Text = "Copy selected files"
        ' mnuFolder1Delete
        mnuFolder1Delete.Image = CType(resources.GetObject("mnuFolder1Delete.Image"), Image)
        mnuFolder1Delete.Name = "mnuFolder1Delete"
        mnuFolder1Delete.Size = New Size(422, 36)
        mnuFolder1Delete.Text = "Delete selected files"
        ' inlProfiles
        inlProfiles.ColorDepth = ColorDepth.Depth16Bit
        inlProfiles.ImageStream = CType(resources.GetObject("inlProfiles.ImageStream"), ImageListStreamer)
        inlProfiles.TransparentColor = Color.Transparent
        inlProfiles.Images.SetKeyName(0, "arrow_both.png")
        inlProfiles.Images.SetKeyName(1, "arrow_right.png")
        inlProfiles.Images.SetKeyName(2, "arrow_left.png")
        inlProfiles.Images.SetKeyName(3, "arrow_right_del.png")
        inlProfiles.Images.SetKeyName(4, "arrow_left_del.png")
        inlProfiles.Images.SetKeyName(5, "blank.png")
        inlProfiles.Images.SetKeyName(6, "arrow_up.png")
        inlProfiles.Images.SetKeyName(7, "arrow_down.png")
        ' bgwCopySelectedFiles
        bgwCopySelectedFiles.WorkerReportsProgress = True
        bgwCopySelectedFiles.WorkerSupportsCancellation = True
        ' bgwDeleteSelectedFiles
        bgwDeleteSelectedFiles.WorkerReportsProgress = True
        bgwDeleteSelectedFiles.WorkerSupportsCancellation = True
        ' bgwSyncAll
        bgwSyncAll.WorkerReportsProgress = True
        bgwSyncAll.WorkerSupportsCancellation = True
        ' NotifyIcon1
        NotifyIcon1.ContextMenuStrip = mnuTray
        NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), Icon)
        NotifyIcon1.Text = "SwiftSync"
        NotifyIcon1.Visible = True
        ' mnuTray
        mnuTray.Items.AddRange(New ToolStripItem() {mnuTrayOpen, ToolStripSeparator4, mnuTraySyncAll, ToolStripSeparator5, mnuTrayExit})
        mnuTray.Name = "mnuTray"
        mnuTray.Size = New Size(159, 124)
        ' mnuTrayOpen
        mnuTrayOpen.Image = CType(resources.GetObject("mnuTrayOpen.Image"), Image)
        mnuTrayOpen.Name = "mnuTrayOpen"
        mnuTrayOpen.Size = New Size(158, 36)
        mnuTrayOpen.Text = "Open"
        ' ToolStripSeparator4
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(155, 6)
        ' mnuTraySyncAll
        mnuTraySyncAll.Image = CType(resources.GetObject("mnuTraySyncAll.Image"), Image)
        mnuTraySyncAll.Name = "mnuTraySyncAll"
        mnuTraySyncAll.Size = New Size(158, 36)
        mnuTraySyncAll.Text = "Sync All"
        ' ToolStripSeparator5
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(155, 6)
        ' mnuTrayExit
        mnuTrayExit.Name = "mnuTrayExit"
        mnuTrayExit.Size = New Size(158, 36)
        mnuTrayExit.Text = "Exit"
        ' tipInfo
        tipInfo.ToolTipIcon = ToolTipIcon.Info
        tipInfo.ToolTipTitle = "Information"
        ' chkShadowCopy
        chkShadowCopy.AutoSize = True
        pnlSyncOptions.SetFlowBreak(chkShadowCopy, True)
        chkShadowCopy.Location = New Point(1301, 10)
        chkShadowCopy.Margin = New Padding(7, 10, 7, 8)
        chkShadowCopy.Name = "chkShadowCopy"
        chkShadowCopy.Size = New Size(199, 34)
        chkShadowCopy.TabIndex = 4
        chkShadowCopy.Text = "Use ShadowCopy"
        tipInfo.SetToolTip(chkShadowCopy, "Uses ShadowCopy to copy files in use. Requires time to initialise so slows down the sync." & vbCrLf & "Only recommended if you are sure locked files are a problem. Experimental.")
        chkShadowCopy.UseVisualStyleBackColor = True
        ' chkIncludeSubFolders
        chkIncludeSubFolders.AutoSize = True
        chkIncludeSubFolders.Location = New Point(823, 10)
        chkIncludeSubFolders.Margin = New Padding(7, 10, 7, 8)
        chkIncludeSubFolders.Name = "chkIncludeSubFolders"
        chkIncludeSubFolders.Size = New Size(209, 34)
        chkIncludeSubFolders.TabIndex = 19
        chkIncludeSubFolders.Text = "Include subfolders"
        tipInfo.SetToolTip(chkIncludeSubFolders, "If unticked, only files in the root of the selected folder will be synced.")
        chkIncludeSubFolders.UseVisualStyleBackColor = True
        ' chkSyncAllInclude
        chkSyncAllInclude.AutoSize = True
        chkSyncAllInclude.Location = New Point(1051, 10)
        chkSyncAllInclude.Margin = New Padding(12, 10, 7, 8)
        chkSyncAllInclude.Name = "chkSyncAllInclude"
        chkSyncAllInclude.Size = New Size(236, 34)
        chkSyncAllInclude.TabIndex = 3
        chkSyncAllInclude.Text = "Include with 'sync all'"
        tipInfo.SetToolTip(chkSyncAllInclude, "If unticked, this profile will not be run when a ""Sync All"" is performed.")
        chkSyncAllInclude.UseVisualStyleBackColor = True
        ' butExcludesAdd
        butExcludesAdd.FlatStyle = FlatStyle.Flat
        butExcludesAdd.Image = CType(resources.GetObject("butExcludesAdd.Image"), Image)
        butExcludesAdd.Location = New Point(1428, 54)
        butExcludesAdd.Margin = New Padding(0)
        butExcludesAdd.Name = "butExcludesAdd"
        butExcludesAdd.Size = New Size(63, 40)
        butExcludesAdd.TabIndex = 8
        tipInfo.SetToolTip(butExcludesAdd, "Add exclusion")
        butExcludesAdd.UseVisualStyleBackColor = True
        ' butExcludesDelete
        butExcludesDelete.FlatStyle = FlatStyle.Flat
        butExcludesDelete.Image = CType(resources.GetObject("butExcludesDelete.Image"), Image)
        butExcludesDelete.Location = New Point(1491, 54)
        butExcludesDelete.Margin = New Padding(0)
        butExcludesDelete.Name = "butExcludesDelete"
        butExcludesDelete.Size = New Size(63, 40)
        butExcludesDelete.TabIndex = 9
        tipInfo.SetToolTip(butExcludesDelete, "Delete selected exclusion")
        butExcludesDelete.UseVisualStyleBackColor = True
        ' butExclusionsClear
        butExclusionsClear.FlatStyle = FlatStyle.Flat
        butExclusionsClear.Image = CType(resources.GetObject("butExclusionsClear.Image"), Image)
        butExclusionsClear.Location = New Point(1554, 54)
        butExclusionsClear.Margin = New Padding(0)
        butExclusionsClear.Name = "butExclusionsClear"
        butExclusionsClear.Size = New Size(63, 40)
        butExclusionsClear.TabIndex = 10
        tipInfo.SetToolTip(butExclusionsClear, "Clear all exclusions")
        butExclusionsClear.UseVisualStyleBackColor = True
        ' picSyncType
        picSyncType.Dock = DockStyle.Fill
        picSyncType.Location = New Point(855, 0)
        picSyncType.Margin = New Padding(0)
        picSyncType.Name = "picSyncType"
        picSyncType.Size = New Size(53, 40)
        picSyncType.TabIndex = 22
        picSyncType.TabStop = False
        tipInfo.SetToolTip(picSyncType, "Sync Type. Click to cycle between them.")
        ' butF2FolderBrowse
        butF2FolderBrowse.FlatStyle = FlatStyle.Flat
        butF2FolderBrowse.Image = CType(resources.GetObject("butF2FolderBrowse.Image"), Image)
        butF2FolderBrowse.Location = New Point(7, 3)
        butF2FolderBrowse.Margin = New Padding(7, 3, 0, 0)
        butF2FolderBrowse.Name = "butF2FolderBrowse"
        butF2FolderBrowse.Size = New Size(50, 38)
        butF2FolderBrowse.TabIndex = 0
        butF2FolderBrowse.TextAlign = ContentAlignment.MiddleRight
        tipInfo.SetToolTip(butF2FolderBrowse, "Browse to this folder.")
        butF2FolderBrowse.UseVisualStyleBackColor = True
        ' butFolder2Browse
        butFolder2Browse.FlatStyle = FlatStyle.Flat
        butFolder2Browse.Location = New Point(629, 3)
        butFolder2Browse.Margin = New Padding(2, 3, 7, 8)
        butFolder2Browse.Name = "butFolder2Browse"
        butFolder2Browse.Size = New Size(70, 38)
        butFolder2Browse.TabIndex = 2
        butFolder2Browse.Text = "..."
        tipInfo.SetToolTip(butFolder2Browse, "Change this folder.")
        butFolder2Browse.UseVisualStyleBackColor = True
        ' butF1FolderBrowse
        butF1FolderBrowse.FlatStyle = FlatStyle.Flat
        butF1FolderBrowse.Image = CType(resources.GetObject("butF1FolderBrowse.Image"), Image)
        butF1FolderBrowse.Location = New Point(7, 3)
        butF1FolderBrowse.Margin = New Padding(7, 3, 0, 0)
        butF1FolderBrowse.Name = "butF1FolderBrowse"
        butF1FolderBrowse.Size = New Size(50, 38)
        butF1FolderBrowse.TabIndex = 0
        butF1FolderBrowse.TextAlign = ContentAlignment.MiddleRight
        tipInfo.SetToolTip(butF1FolderBrowse, "Browse to this folder.")
        butF1FolderBrowse.UseVisualStyleBackColor = True
        ' butFolder1Browse
        butFolder1Browse.FlatStyle = FlatStyle.Flat
        butFolder1Browse.Location = New Point(637, 3)
        butFolder1Browse.Margin = New Padding(2, 3, 7, 8)
        butFolder1Browse.Name = "butFolder1Browse"
        butFolder1Browse.Size = New Size(70, 38)
        butFolder1Browse.TabIndex = 2
        butFolder1Browse.Text = "..."
        tipInfo.SetToolTip(butFolder1Browse, "Change this folder.")
        butFolder1Browse.UseVisualStyleBackColor = True
        ' chkShowUpdated
        chkShowUpdated.Appearance = Appearance.Button
        chkShowUpdated.AutoSize = True
        chkShowUpdated.Dock = DockStyle.Fill
        chkShowUpdated.FlatStyle = FlatStyle.Flat
        chkShowUpdated.Image = CType(resources.GetObject("chkShowUpdated.Image"), Image)
        chkShowUpdated.Location = New Point(84, 2)
        chkShowUpdated.Margin = New Padding(2)
        chkShowUpdated.Name = "chkShowUpdated"
        chkShowUpdated.Size = New Size(69, 40)
        chkShowUpdated.TabIndex = 1
        chkShowUpdated.TextAlign = ContentAlignment.MiddleCenter
        tipInfo.SetToolTip(chkShowUpdated, "Show/hide updated files.")
        chkShowUpdated.UseVisualStyleBackColor = True
        ' chkShowNew
        chkShowNew.Appearance = Appearance.Button
        chkShowNew.AutoSize = True
        chkShowNew.Dock = DockStyle.Fill
        chkShowNew.FlatStyle = FlatStyle.Flat
        chkShowNew.Image = CType(resources.GetObject("chkShowNew.Image"), Image)
        chkShowNew.Location = New Point(11, 2)
        chkShowNew.Margin = New Padding(2)
        chkShowNew.Name = "chkShowNew"
        chkShowNew.Size = New Size(69, 40)
        chkShowNew.TabIndex = 0
        chkShowNew.TextAlign = ContentAlignment.MiddleCenter
        tipInfo.SetToolTip(chkShowNew, "Show/hide new files.")
        chkShowNew.UseVisualStyleBackColor = True
        ' chkShowSkipped
        chkShowSkipped.Appearance = Appearance.Button
        chkShowSkipped.AutoSize = True
        chkShowSkipped.Dock = DockStyle.Fill
        chkShowSkipped.FlatStyle = FlatStyle.Flat
        chkShowSkipped.Image = CType(resources.GetObject("chkShowSkipped.Image"), Image)
        chkShowSkipped.Location = New Point(157, 2)
        chkShowSkipped.Margin = New Padding(2)
        chkShowSkipped.Name = "chkShowSkipped"
        chkShowSkipped.Size = New Size(69, 40)
        chkShowSkipped.TabIndex = 2
        chkShowSkipped.TextAlign = ContentAlignment.MiddleCenter
        tipInfo.SetToolTip(chkShowSkipped, "Show/hide skipped files.")
        chkShowSkipped.UseVisualStyleBackColor = True
        ' chkShowDeleted
        chkShowDeleted.Appearance = Appearance.Button
        chkShowDeleted.AutoSize = True
        chkShowDeleted.Dock = DockStyle.Fill
        chkShowDeleted.FlatStyle = FlatStyle.Flat
        chkShowDeleted.Image = CType(resources.GetObject("chkShowDeleted.Image"), Image)
        chkShowDeleted.Location = New Point(230, 2)
        chkShowDeleted.Margin = New Padding(2)
        chkShowDeleted.Name = "chkShowDeleted"
        chkShowDeleted.Size = New Size(69, 40)
        chkShowDeleted.TabIndex = 3
        chkShowDeleted.TextAlign = ContentAlignment.MiddleCenter
        tipInfo.SetToolTip(chkShowDeleted, "Show/hide files to be deleted.")
        chkShowDeleted.UseVisualStyleBackColor = True
        ' StatusStrip1
        StatusStrip1.BackColor = SystemColors.ActiveCaption
        StatusStrip1.Items.AddRange(New ToolStripItem() {lblStatus, pgrBarFileCopy})
        StatusStrip1.Location = New Point(0, 1044)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Padding = New Padding(2, 0, 27, 0)
        StatusStrip1.Size = New Size(1764, 40)
        StatusStrip1.TabIndex = 17
        StatusStrip1.Text = "StatusStrip1"
        ' lblStatus
        lblStatus.BackColor = Color.Transparent
        lblStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStatus.Name = "lblStatus"
        lblStatus.Size = New Size(1377, 31)
        lblStatus.Spring = True
        lblStatus.Text = "SwiftSync loaded."
        lblStatus.TextAlign = ContentAlignment.MiddleLeft
        ' pgrBarFileCopy
        pgrBarFileCopy.Name = "pgrBarFileCopy"
        pgrBarFileCopy.Size = New Size(300, 30)
        ' pnlMain
        pnlMain.Controls.Add(SplitContainerEx1)
        pnlMain.Dock = DockStyle.Fill
        pnlMain.Location = New Point(0, 0)
        pnlMain.Margin = New Padding(7, 8, 7, 8)
        pnlMain.Name = "pnlMain"
        pnlMain.Size = New Size(1764, 1044)
        pnlMain.TabIndex = 18
        ' SplitContainerEx1
        SplitContainerEx1.Dock = DockStyle.Fill
        SplitContainerEx1.Location = New Point(0, 0)
        SplitContainerEx1.Margin = New Padding(7, 8, 7, 8)
        SplitContainerEx1.Name = "SplitContainerEx1"
        SplitContainerEx1.Orientation = Orientation.Horizontal
        ' SplitContainerEx1.Panel1
        SplitContainerEx1.Panel1.Controls.Add(tblLayoutProfiles)
        ' SplitContainerEx1.Panel2
        SplitContainerEx1.Panel2.Controls.Add(tblLayoutFolders)
        SplitContainerEx1.Size = New Size(1764, 1044)
        SplitContainerEx1.SplitterDistance = 227
        SplitContainerEx1.SplitterWidth = 12
        SplitContainerEx1.TabIndex = 16
        ' tblLayoutProfiles
        tblLayoutProfiles.ColumnCount = 1
        tblLayoutProfiles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tblLayoutProfiles.Controls.Add(lstProfiles, 0, 1)
        tblLayoutProfiles.Controls.Add(mnuMain, 0, 0)
        tblLayoutProfiles.Dock = DockStyle.Fill
        tblLayoutProfiles.Location = New Point(0, 0)
        tblLayoutProfiles.Margin = New Padding(7, 8, 7, 8)
        tblLayoutProfiles.Name = "tblLayoutProfiles"
        tblLayoutProfiles.RowCount = 2
        tblLayoutProfiles.RowStyles.Add(New RowStyle())
        tblLayoutProfiles.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tblLayoutProfiles.Size = New Size(1764, 227)
        tblLayoutProfiles.TabIndex = 16
        ' lstProfiles
        lstProfiles.BorderStyle = BorderStyle.FixedSingle
        lstProfiles.Columns.AddRange(New ColumnHeader() {ColumnHeader13, ColumnHeader15, ColumnHeader16, ColumnHeader4, ColumnHeader14, ColumnHeader17, ColumnHeader18})
        lstProfiles.ContextMenuStrip = mnuProfiles
        lstProfiles.Dock = DockStyle.Fill
        lstProfiles.FullRowSelect = True
        lstProfiles.Location = New Point(0, 40)
        lstProfiles.Margin = New Padding(0)
        lstProfiles.MultiSelect = False
        lstProfiles.Name = "lstProfiles"
        lstProfiles.ShowItemToolTips = True
        lstProfiles.Size = New Size(1764, 187)
        lstProfiles.SmallImageList = inlProfiles
        lstProfiles.TabIndex = 1
        lstProfiles.UseCompatibleStateImageBehavior = False
        lstProfiles.View = View.Details
        ' ColumnHeader13
        ColumnHeader13.Text = "Name"
        ColumnHeader13.Width = 100
        ' ColumnHeader15
        ColumnHeader15.Text = "Last Run"
        ColumnHeader15.Width = 240
        ' ColumnHeader16
        ColumnHeader16.Text = "Sync All"
        ColumnHeader16.Width = 110
        ' ColumnHeader4
        ColumnHeader4.Text = "Exclusions"
        ColumnHeader4.Width = 120
        ' ColumnHeader14
        ColumnHeader14.Text = "ShadowCopy"
        ColumnHeader14.Width = 140
        ' ColumnHeader17
        ColumnHeader17.Text = "Folder 1"
        ColumnHeader17.Width = 200
        ' ColumnHeader18
        ColumnHeader18.Text = "Folder 2"
        ColumnHeader18.Width = 200
        ' mnuProfiles
        mnuProfiles.Items.AddRange(New ToolStripItem() {ToolStripMenuItem4, ToolStripMenuItem5, ToolStripSeparator3, ToolStripMenuItem1, ToolStripMenuItem2, ToolStripMenuItem3, ToolStripSeparator12, ToolStripMenuItem6})
        mnuProfiles.Name = "mnuProfiles"
        mnuProfiles.Size = New Size(261, 232)
        ' ToolStripMenuItem4
        ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), Image)
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New Size(260, 36)
        ToolStripMenuItem4.Text = "Browse to Folder 1"
        ' ToolStripMenuItem5
        ToolStripMenuItem5.Image = CType(resources.GetObject("ToolStripMenuItem5.Image"), Image)
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New Size(260, 36)
        ToolStripMenuItem5.Text = "Browse to Folder 2"
        ' ToolStripSeparator3
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(257, 6)
        ' ToolStripMenuItem1
        ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), Image)
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(260, 36)
        ToolStripMenuItem1.Text = "Copy Folder 1 Path"
        ' ToolStripMenuItem2
        ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), Image)
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(260, 36)
        ToolStripMenuItem2.Text = "Copy Folder 2 Path"
        ' ToolStripMenuItem3
        ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), Image)
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(260, 36)
        ToolStripMenuItem3.Text = "Copy Exclusions"
        ' ToolStripSeparator12
        ToolStripSeparator12.Name = "ToolStripSeparator12"
        ToolStripSeparator12.Size = New Size(257, 6)
        ' ToolStripMenuItem6
        ToolStripMenuItem6.Image = CType(resources.GetObject("ToolStripMenuItem6.Image"), Image)
        ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        ToolStripMenuItem6.Size = New Size(260, 36)
        ToolStripMenuItem6.Text = "Paste Exclusions"
        ' mnuMain
        mnuMain.Dock = DockStyle.Fill
        mnuMain.GripStyle = ToolStripGripStyle.Hidden
        mnuMain.Items.AddRange(New ToolStripItem() {mnuMainProfileNew, mnuMainProfileRename, mnuMainProfileDelete, mnuMainProfileRefresh, mnuMainProfileBrowse, ToolStripSeparator6, mnuMainSyncAll, ToolStripSeparator9, mnuMainHelp, mnuMainSettings})
        mnuMain.Location = New Point(0, 0)
        mnuMain.Name = "mnuMain"
        mnuMain.Padding = New Padding(0, 0, 3, 0)
        mnuMain.Size = New Size(1764, 40)
        mnuMain.Stretch = True
        mnuMain.TabIndex = 0
        mnuMain.Text = "ToolStrip1"
        ' mnuMainProfileNew
        mnuMainProfileNew.AutoToolTip = False
        mnuMainProfileNew.Image = CType(resources.GetObject("mnuMainProfileNew.Image"), Image)
        mnuMainProfileNew.ImageTransparentColor = Color.Magenta
        mnuMainProfileNew.Margin = New Padding(4, 1, 0, 2)
        mnuMainProfileNew.Name = "mnuMainProfileNew"
        mnuMainProfileNew.Size = New Size(87, 37)
        mnuMainProfileNew.Text = "New"
        ' mnuMainProfileRename
        mnuMainProfileRename.AutoToolTip = False
        mnuMainProfileRename.Image = CType(resources.GetObject("mnuMainProfileRename.Image"), Image)
        mnuMainProfileRename.ImageTransparentColor = Color.Magenta
        mnuMainProfileRename.Name = "mnuMainProfileRename"
        mnuMainProfileRename.Size = New Size(120, 34)
        mnuMainProfileRename.Text = "Rename"
        ' mnuMainProfileDelete
        mnuMainProfileDelete.AutoToolTip = False
        mnuMainProfileDelete.Image = CType(resources.GetObject("mnuMainProfileDelete.Image"), Image)
        mnuMainProfileDelete.ImageTransparentColor = Color.Magenta
        mnuMainProfileDelete.Name = "mnuMainProfileDelete"
        mnuMainProfileDelete.Size = New Size(105, 34)
        mnuMainProfileDelete.Text = "Delete"
        ' mnuMainProfileRefresh
        mnuMainProfileRefresh.AutoToolTip = False
        mnuMainProfileRefresh.Image = CType(resources.GetObject("mnuMainProfileRefresh.Image"), Image)
        mnuMainProfileRefresh.ImageTransparentColor = Color.Magenta
        mnuMainProfileRefresh.Name = "mnuMainProfileRefresh"
        mnuMainProfileRefresh.Size = New Size(114, 34)
        mnuMainProfileRefresh.Text = "Refresh"
        ' mnuMainProfileBrowse
        mnuMainProfileBrowse.AutoToolTip = False
        mnuMainProfileBrowse.Image = CType(resources.GetObject("mnuMainProfileBrowse.Image"), Image)
        mnuMainProfileBrowse.ImageTransparentColor = Color.Magenta
        mnuMainProfileBrowse.Name = "mnuMainProfileBrowse"
        mnuMainProfileBrowse.Size = New Size(111, 34)
        mnuMainProfileBrowse.Text = "Browse"
        ' ToolStripSeparator6
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(6, 40)
        ' mnuMainSyncAll
        mnuMainSyncAll.AutoToolTip = False
        mnuMainSyncAll.Image = CType(resources.GetObject("mnuMainSyncAll.Image"), Image)
        mnuMainSyncAll.ImageTransparentColor = Color.Magenta
        mnuMainSyncAll.Name = "mnuMainSyncAll"
        mnuMainSyncAll.Size = New Size(117, 34)
        mnuMainSyncAll.Text = "Sync All"
        ' ToolStripSeparator9
        ToolStripSeparator9.Name = "ToolStripSeparator9"
        ToolStripSeparator9.Size = New Size(6, 40)
        ' mnuMainHelp
        mnuMainHelp.Alignment = ToolStripItemAlignment.Right
        mnuMainHelp.AutoToolTip = False
        mnuMainHelp.Image = CType(resources.GetObject("mnuMainHelp.Image"), Image)
        mnuMainHelp.ImageTransparentColor = Color.Magenta
        mnuMainHelp.Margin = New Padding(0, 1, 8, 2)
        mnuMainHelp.Name = "mnuMainHelp"
        mnuMainHelp.Size = New Size(88, 37)
        mnuMainHelp.Text = "Help"
        ' mnuMainSettings
        mnuMainSettings.Alignment = ToolStripItemAlignment.Right
        mnuMainSettings.AutoToolTip = False
        mnuMainSettings.Image = CType(resources.GetObject("mnuMainSettings.Image"), Image)
        mnuMainSettings.ImageTransparentColor = Color.Magenta
        mnuMainSettings.Name = "mnuMainSettings"
        mnuMainSettings.Size = New Size(119, 34)
        mnuMainSettings.Text = "Settings"
        ' tblLayoutFolders
        tblLayoutFolders.ColumnCount = 2
        tblLayoutFolders.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tblLayoutFolders.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tblLayoutFolders.Controls.Add(lblFolder2, 1, 5)
        tblLayoutFolders.Controls.Add(lblFolder1, 0, 5)
        tblLayoutFolders.Controls.Add(lstFolder2, 1, 4)
        tblLayoutFolders.Controls.Add(lstFolder1, 0, 4)
        tblLayoutFolders.Controls.Add(pnlSyncOptions, 0, 1)
        tblLayoutFolders.Controls.Add(mnuSync, 0, 0)
        tblLayoutFolders.Controls.Add(TableLayoutPanel2, 0, 2)
        tblLayoutFolders.Controls.Add(tblLayoutFolderHeader, 0, 3)
        tblLayoutFolders.Dock = DockStyle.Fill
        tblLayoutFolders.Location = New Point(0, 0)
        tblLayoutFolders.Margin = New Padding(7, 8, 7, 8)
        tblLayoutFolders.Name = "tblLayoutFolders"
        tblLayoutFolders.RowCount = 6
        tblLayoutFolders.RowStyles.Add(New RowStyle())
        tblLayoutFolders.RowStyles.Add(New RowStyle(SizeType.Absolute, 105F))
        tblLayoutFolders.RowStyles.Add(New RowStyle(SizeType.Absolute, 40F))
        tblLayoutFolders.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        tblLayoutFolders.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tblLayoutFolders.RowStyles.Add(New RowStyle(SizeType.Absolute, 32F))
        tblLayoutFolders.Size = New Size(1764, 805)
        tblLayoutFolders.TabIndex = 14
        ' lblFolder2
        lblFolder2.AutoSize = True
        lblFolder2.Dock = DockStyle.Top
        lblFolder2.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblFolder2.Location = New Point(889, 773)
        lblFolder2.Margin = New Padding(7, 0, 7, 0)
        lblFolder2.Name = "lblFolder2"
        lblFolder2.Size = New Size(868, 25)
        lblFolder2.TabIndex = 13
        lblFolder2.Text = "-"
        ' lblFolder1
        lblFolder1.AutoSize = True
        lblFolder1.Dock = DockStyle.Fill
        lblFolder1.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblFolder1.Location = New Point(7, 773)
        lblFolder1.Margin = New Padding(7, 0, 7, 0)
        lblFolder1.Name = "lblFolder1"
        lblFolder1.Size = New Size(868, 32)
        lblFolder1.TabIndex = 12
        lblFolder1.Text = "-"
        ' lstFolder2
        lstFolder2.Columns.AddRange(New ColumnHeader() {ColumnHeader1, ColumnHeader2, ColumnHeader3, ColumnHeader6})
        lstFolder2.ContextMenuStrip = mnuFolder2
        lstFolder2.Dock = DockStyle.Fill
        lstFolder2.FullRowSelect = True
        lstFolder2.Location = New Point(889, 238)
        lstFolder2.Margin = New Padding(7, 8, 7, 8)
        lstFolder2.Name = "lstFolder2"
        lstFolder2.ShowItemToolTips = True
        lstFolder2.Size = New Size(868, 527)
        lstFolder2.SmallImageList = imlIcons
        lstFolder2.TabIndex = 4
        lstFolder2.UseCompatibleStateImageBehavior = False
        lstFolder2.View = View.Details
        ' ColumnHeader1
        ColumnHeader1.Text = "Name"
        ColumnHeader1.Width = 150
        ' ColumnHeader2
        ColumnHeader2.Text = "Modified"
        ColumnHeader2.Width = 190
        ' ColumnHeader3
        ColumnHeader3.Text = "Size"
        ColumnHeader3.Width = 90
        ' ColumnHeader6
        ColumnHeader6.Text = "Ext"
        ColumnHeader6.Width = 40
        ' lstFolder1
        lstFolder1.Columns.AddRange(New ColumnHeader() {ColumnHeader7, ColumnHeader8, ColumnHeader9, ColumnHeader5})
        lstFolder1.ContextMenuStrip = mnuFolder1
        lstFolder1.Dock = DockStyle.Fill
        lstFolder1.FullRowSelect = True
        lstFolder1.Location = New Point(7, 238)
        lstFolder1.Margin = New Padding(7, 8, 7, 8)
        lstFolder1.Name = "lstFolder1"
        lstFolder1.ShowItemToolTips = True
        lstFolder1.Size = New Size(868, 527)
        lstFolder1.SmallImageList = imlIcons
        lstFolder1.TabIndex = 3
        lstFolder1.UseCompatibleStateImageBehavior = False
        lstFolder1.View = View.Details
        ' ColumnHeader7
        ColumnHeader7.Text = "Name"
        ColumnHeader7.Width = 150
        ' ColumnHeader8
        ColumnHeader8.Text = "Modified"
        ColumnHeader8.Width = 190
        ' ColumnHeader9
        ColumnHeader9.Text = "Size"
        ColumnHeader9.Width = 90
        ' ColumnHeader5
        ColumnHeader5.Text = "Ext"
        ColumnHeader5.Width = 40
        ' pnlSyncOptions
        pnlSyncOptions.BackColor = SystemColors.Control
        tblLayoutFolders.SetColumnSpan(pnlSyncOptions, 2)
        pnlSyncOptions.Controls.Add(Label3)
        pnlSyncOptions.Controls.Add(cboSyncType)
        pnlSyncOptions.Controls.Add(chkDelete)
        pnlSyncOptions.Controls.Add(chkIncludeSubFolders)
        pnlSyncOptions.Controls.Add(chkSyncAllInclude)
        pnlSyncOptions.Controls.Add(chkShadowCopy)
        pnlSyncOptions.Controls.Add(Label5)
        pnlSyncOptions.Controls.Add(cboExclusions)
        pnlSyncOptions.Controls.Add(butExcludesAdd)
        pnlSyncOptions.Controls.Add(butExcludesDelete)
        pnlSyncOptions.Controls.Add(butExclusionsClear)
        pnlSyncOptions.Dock = DockStyle.Fill
        pnlSyncOptions.Location = New Point(0, 41)
        pnlSyncOptions.Margin = New Padding(0)
        pnlSyncOptions.Name = "pnlSyncOptions"
        pnlSyncOptions.Size = New Size(1764, 105)
        pnlSyncOptions.TabIndex = 1
        ' Label3
        Label3.AutoSize = True
        Label3.Font = New Font("Segoe UI", 8.142858F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label3.Location = New Point(7, 10)
        Label3.Margin = New Padding(7, 10, 7, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(102, 28)
        Label3.TabIndex = 0
        Label3.Text = "Sync Type:"
        ' cboSyncType
        cboSyncType.DropDownStyle = ComboBoxStyle.DropDownList
        cboSyncType.FlatStyle = FlatStyle.Flat
        cboSyncType.FormattingEnabled = True
        cboSyncType.Items.AddRange(New Object() {"2-way (Folder 1 <> Folder 2)", "1-way (Folder 1 > Folder 2)", "1-way (Folder 2 > Folder 1)"})
        cboSyncType.Location = New Point(123, 8)
        cboSyncType.Margin = New Padding(7, 8, 7, 8)
        cboSyncType.Name = "cboSyncType"
        cboSyncType.Size = New Size(326, 38)
        cboSyncType.TabIndex = 1
        ' chkDelete
        chkDelete.AutoSize = True
        chkDelete.Enabled = False
        chkDelete.Location = New Point(463, 10)
        chkDelete.Margin = New Padding(7, 10, 7, 8)
        chkDelete.Name = "chkDelete"
        chkDelete.Size = New Size(346, 34)
        chkDelete.TabIndex = 2
        chkDelete.Text = "Delete files not existing in source"
        chkDelete.UseVisualStyleBackColor = True
        ' Label5
        Label5.AutoSize = True
        Label5.Font = New Font("Segoe UI", 8.142858F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label5.Location = New Point(7, 62)
        Label5.Margin = New Padding(7, 8, 7, 0)
        Label5.Name = "Label5"
        Label5.Size = New Size(82, 28)
        Label5.TabIndex = 5
        Label5.Text = "Exclude:"
        ' cboExclusions
        cboExclusions.FormattingEnabled = True
        cboExclusions.Location = New Point(99, 56)
        cboExclusions.Margin = New Padding(3, 2, 3, 4)
        cboExclusions.Name = "cboExclusions"
        cboExclusions.Size = New Size(1326, 38)
        cboExclusions.TabIndex = 7
        ' mnuSync
        tblLayoutFolders.SetColumnSpan(mnuSync, 2)
        mnuSync.Dock = DockStyle.Fill
        mnuSync.GripStyle = ToolStripGripStyle.Hidden
        mnuSync.Items.AddRange(New ToolStripItem() {mnuSyncCompare, mnuSyncSync, ToolStripSeparator7, mnuSyncViewLog, ToolStripSeparator8, mnuSyncSyncChanges, mnuSyncMonitor, ToolStripLabel1})
        mnuSync.Location = New Point(0, 0)
        mnuSync.Name = "mnuSync"
        mnuSync.Padding = New Padding(0, 0, 3, 0)
        mnuSync.Size = New Size(1764, 41)
        mnuSync.Stretch = True
        mnuSync.TabIndex = 0
        mnuSync.Text = "ToolStrip1"
        ' mnuSyncCompare
        mnuSyncCompare.AutoToolTip = False
        mnuSyncCompare.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        mnuSyncCompare.Image = CType(resources.GetObject("mnuSyncCompare.Image"), Image)
        mnuSyncCompare.ImageTransparentColor = Color.Magenta
        mnuSyncCompare.Margin = New Padding(4, 1, 0, 2)
        mnuSyncCompare.Name = "mnuSyncCompare"
        mnuSyncCompare.Size = New Size(142, 38)
        mnuSyncCompare.Text = "Compare"
        ' mnuSyncSync
        mnuSyncSync.AutoToolTip = False
        mnuSyncSync.Enabled = False
        mnuSyncSync.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        mnuSyncSync.Image = CType(resources.GetObject("mnuSyncSync.Image"), Image)
        mnuSyncSync.ImageTransparentColor = Color.Magenta
        mnuSyncSync.Name = "mnuSyncSync"
        mnuSyncSync.Size = New Size(95, 35)
        mnuSyncSync.Text = "Sync"
        ' ToolStripSeparator7
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New Size(6, 41)
        ' mnuSyncViewLog
        mnuSyncViewLog.AutoToolTip = False
        mnuSyncViewLog.Image = CType(resources.GetObject("mnuSyncViewLog.Image"), Image)
        mnuSyncViewLog.ImageTransparentColor = Color.Magenta
        mnuSyncViewLog.Name = "mnuSyncViewLog"
        mnuSyncViewLog.Size = New Size(129, 35)
        mnuSyncViewLog.Text = "View Log"
        ' ToolStripSeparator8
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New Size(6, 41)
        ' mnuSyncSyncChanges
        mnuSyncSyncChanges.Alignment = ToolStripItemAlignment.Right
        mnuSyncSyncChanges.AutoToolTip = False
        mnuSyncSyncChanges.CheckOnClick = True
        mnuSyncSyncChanges.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuSyncSyncChanges.Enabled = False
        mnuSyncSyncChanges.Image = CType(resources.GetObject("mnuSyncSyncChanges.Image"), Image)
        mnuSyncSyncChanges.ImageTransparentColor = Color.Magenta
        mnuSyncSyncChanges.Margin = New Padding(0, 1, 8, 2)
        mnuSyncSyncChanges.Name = "mnuSyncSyncChanges"
        mnuSyncSyncChanges.Size = New Size(142, 38)
        mnuSyncSyncChanges.Text = "Sync changes"
        ' mnuSyncMonitor
        mnuSyncMonitor.Alignment = ToolStripItemAlignment.Right
        mnuSyncMonitor.AutoToolTip = False
        mnuSyncMonitor.CheckOnClick = True
        mnuSyncMonitor.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuSyncMonitor.Image = CType(resources.GetObject("mnuSyncMonitor.Image"), Image)
        mnuSyncMonitor.ImageTransparentColor = Color.Magenta
        mnuSyncMonitor.Name = "mnuSyncMonitor"
        mnuSyncMonitor.Size = New Size(174, 35)
        mnuSyncMonitor.Text = "Monitor changes"
        ' ToolStripLabel1
        ToolStripLabel1.Alignment = ToolStripItemAlignment.Right
        ToolStripLabel1.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(132, 35)
        ToolStripLabel1.Text = "Monitoring:"
        ' TableLayoutPanel2
        TableLayoutPanel2.ColumnCount = 3
        tblLayoutFolders.SetColumnSpan(TableLayoutPanel2, 2)
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 53F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.Controls.Add(lblFolder1Title, 0, 0)
        TableLayoutPanel2.Controls.Add(lblFolder2Title, 2, 0)
        TableLayoutPanel2.Controls.Add(picSyncType, 1, 0)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(0, 146)
        TableLayoutPanel2.Margin = New Padding(0)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 1
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel2.Size = New Size(1764, 40)
        TableLayoutPanel2.TabIndex = 2
        ' lblFolder1Title
        lblFolder1Title.Anchor = AnchorStyles.Top
        lblFolder1Title.AutoSize = True
        lblFolder1Title.Font = New Font("Segoe UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblFolder1Title.ForeColor = Color.DarkGreen
        lblFolder1Title.Location = New Point(365, 0)
        lblFolder1Title.Margin = New Padding(7, 0, 7, 0)
        lblFolder1Title.Name = "lblFolder1Title"
        lblFolder1Title.Size = New Size(124, 38)
        lblFolder1Title.TabIndex = 0
        lblFolder1Title.Text = "Folder 1"
        ' lblFolder2Title
        lblFolder2Title.Anchor = AnchorStyles.Top
        lblFolder2Title.AutoSize = True
        lblFolder2Title.Font = New Font("Segoe UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblFolder2Title.ForeColor = Color.DarkBlue
        lblFolder2Title.Location = New Point(1274, 0)
        lblFolder2Title.Margin = New Padding(7, 0, 7, 0)
        lblFolder2Title.Name = "lblFolder2Title"
        lblFolder2Title.Size = New Size(124, 38)
        lblFolder2Title.TabIndex = 1
        lblFolder2Title.Text = "Folder 2"
        ' tblLayoutFolderHeader
        tblLayoutFolderHeader.ColumnCount = 3
        tblLayoutFolders.SetColumnSpan(tblLayoutFolderHeader, 2)
        tblLayoutFolderHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tblLayoutFolderHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 321F))
        tblLayoutFolderHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tblLayoutFolderHeader.Controls.Add(pnlFolder2Location, 2, 0)
        tblLayoutFolderHeader.Controls.Add(pnlFolder1Location, 0, 0)
        tblLayoutFolderHeader.Controls.Add(tblLayoutFilters, 1, 0)
        tblLayoutFolderHeader.Dock = DockStyle.Fill
        tblLayoutFolderHeader.Location = New Point(0, 186)
        tblLayoutFolderHeader.Margin = New Padding(0)
        tblLayoutFolderHeader.Name = "tblLayoutFolderHeader"
        tblLayoutFolderHeader.RowCount = 1
        tblLayoutFolderHeader.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tblLayoutFolderHeader.Size = New Size(1764, 44)
        tblLayoutFolderHeader.TabIndex = 25
        ' pnlFolder2Location
        pnlFolder2Location.BackColor = SystemColors.Control
        pnlFolder2Location.Controls.Add(butF2FolderBrowse)
        pnlFolder2Location.Controls.Add(txtFolder2)
        pnlFolder2Location.Controls.Add(butFolder2Browse)
        pnlFolder2Location.Dock = DockStyle.Fill
        pnlFolder2Location.Location = New Point(1042, 0)
        pnlFolder2Location.Margin = New Padding(0)
        pnlFolder2Location.Name = "pnlFolder2Location"
        pnlFolder2Location.Size = New Size(722, 44)
        pnlFolder2Location.TabIndex = 2
        ' txtFolder2
        txtFolder2.BorderStyle = BorderStyle.FixedSingle
        txtFolder2.Location = New Point(59, 4)
        txtFolder2.Margin = New Padding(2, 4, 0, 8)
        txtFolder2.Name = "txtFolder2"
        txtFolder2.Size = New Size(568, 35)
        txtFolder2.TabIndex = 1
        ' pnlFolder1Location
        pnlFolder1Location.Controls.Add(butF1FolderBrowse)
        pnlFolder1Location.Controls.Add(txtFolder1)
        pnlFolder1Location.Controls.Add(butFolder1Browse)
        pnlFolder1Location.Dock = DockStyle.Fill
        pnlFolder1Location.Location = New Point(0, 0)
        pnlFolder1Location.Margin = New Padding(0)
        pnlFolder1Location.Name = "pnlFolder1Location"
        pnlFolder1Location.Size = New Size(721, 44)
        pnlFolder1Location.TabIndex = 0
        ' txtFolder1
        txtFolder1.BorderStyle = BorderStyle.FixedSingle
        txtFolder1.Location = New Point(59, 4)
        txtFolder1.Margin = New Padding(2, 4, 0, 8)
        txtFolder1.Name = "txtFolder1"
        txtFolder1.Size = New Size(576, 35)
        txtFolder1.TabIndex = 1
        ' tblLayoutFilters
        tblLayoutFilters.BackColor = SystemColors.ControlLight
        tblLayoutFilters.ColumnCount = 6
        tblLayoutFilters.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 9F))
        tblLayoutFilters.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        tblLayoutFilters.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        tblLayoutFilters.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        tblLayoutFilters.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        tblLayoutFilters.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 17F))
        tblLayoutFilters.Controls.Add(chkShowUpdated, 2, 0)
        tblLayoutFilters.Controls.Add(chkShowNew, 1, 0)
        tblLayoutFilters.Controls.Add(chkShowSkipped, 3, 0)
        tblLayoutFilters.Controls.Add(chkShowDeleted, 4, 0)
        tblLayoutFilters.Dock = DockStyle.Fill
        tblLayoutFilters.Location = New Point(721, 0)
        tblLayoutFilters.Margin = New Padding(0)
        tblLayoutFilters.Name = "tblLayoutFilters"
        tblLayoutFilters.RowCount = 1
        tblLayoutFilters.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tblLayoutFilters.Size = New Size(321, 44)
        tblLayoutFilters.TabIndex = 16
        ' bgwShadowCopyInit
        bgwShadowCopyInit.WorkerReportsProgress = True
        bgwShadowCopyInit.WorkerSupportsCancellation = True
        ' bgwCopyFileList
        bgwCopyFileList.WorkerReportsProgress = True
        bgwCopyFileList.WorkerSupportsCancellation = True
        ' bgwExcludeFiles
        bgwExcludeFiles.WorkerReportsProgress = True
        bgwExcludeFiles.WorkerSupportsCancellation = True
        ' bgwExcludeFilesTemp
        bgwExcludeFilesTemp.WorkerReportsProgress = True
        bgwExcludeFilesTemp.WorkerSupportsCancellation = True
        ' imlSyncType
        imlSyncType.ColorDepth = ColorDepth.Depth32Bit
        imlSyncType.ImageStream = CType(resources.GetObject("imlSyncType.ImageStream"), ImageListStreamer)
        imlSyncType.TransparentColor = Color.Transparent
        imlSyncType.Images.SetKeyName(0, "arrow_both2.png")
        imlSyncType.Images.SetKeyName(1, "arrow_right2.png")
        imlSyncType.Images.SetKeyName(2, "arrow_left2.png")
        ' Form1
        AutoScaleDimensions = New SizeF(12F, 30F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1764, 1084)
        Controls.Add(pnlMain)
        Controls.Add(StatusStrip1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Margin = New Padding(7, 8, 7, 8)
        Name = "Form1"
        StartPosition = FormStartPosition.CenterScreen
        Text = "SwiftSync"
        mnuFolder2.ResumeLayout(False)
        mnuFolder1.ResumeLayout(False)
        mnuTray.ResumeLayout(False)
        CType(picSyncType, ComponentModel.ISupportInitialize).EndInit()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        pnlMain.ResumeLayout(False)
        SplitContainerEx1.Panel1.ResumeLayout(False)
        SplitContainerEx1.Panel2.ResumeLayout(False)
        CType(SplitContainerEx1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainerEx1.ResumeLayout(False)
        tblLayoutProfiles.ResumeLayout(False)
        tblLayoutProfiles.PerformLayout()
        mnuProfiles.ResumeLayout(False)
        mnuMain.ResumeLayout(False)
        mnuMain.PerformLayout()
        tblLayoutFolders.ResumeLayout(False)
        tblLayoutFolders.PerformLayout()
        pnlSyncOptions.ResumeLayout(False)
        pnlSyncOptions.PerformLayout()
        mnuSync.ResumeLayout(False)
        mnuSync.PerformLayout()
        TableLayoutPanel2.ResumeLayout(False)
        TableLayoutPanel2.PerformLayout()
        tblLayoutFolderHeader.ResumeLayout(False)
        pnlFolder2Location.ResumeLayout(False)
        pnlFolder2Location.PerformLayout()
        pnlFolder1Location.ResumeLayout(False)
        pnlFolder1Location.PerformLayout()
        tblLayoutFilters.ResumeLayout(False)
        tblLayoutFilters.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
