<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkFolderSearchAsync = New System.Windows.Forms.CheckBox()
        Me.numThreadsCompare = New System.Windows.Forms.NumericUpDown()
        Me.numThreadsBuild = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butOK = New System.Windows.Forms.Button()
        Me.butClose = New System.Windows.Forms.Button()
        Me.chkProfileColourGrade = New System.Windows.Forms.CheckBox()
        Me.tabPage = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblLogFileSize = New System.Windows.Forms.Label()
        Me.butClearLogFile = New System.Windows.Forms.Button()
        Me.chkLogViewInternalViewer = New System.Windows.Forms.CheckBox()
        Me.chkLogNew = New System.Windows.Forms.CheckBox()
        Me.chkLogUpdated = New System.Windows.Forms.CheckBox()
        Me.chkLogExcluded = New System.Windows.Forms.CheckBox()
        Me.chkLogSkipped = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkIgnoreFileSize = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblDateSlackSeconds = New System.Windows.Forms.Label()
        Me.numDateSlack = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboDateSlack = New System.Windows.Forms.ComboBox()
        Me.lblUpdate02 = New System.Windows.Forms.LinkLabel()
        Me.lblUpdate01 = New System.Windows.Forms.Label()
        Me.butBrowseSettings = New System.Windows.Forms.Button()
        Me.butBrowseProfiles = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtProfilesPath = New System.Windows.Forms.TextBox()
        Me.chkCloseToTray = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.butOpenTaskShed = New System.Windows.Forms.Button()
        Me.grpTaskCreate = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dteTime = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.butTaskCreateDaily = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numTaskFrequency = New System.Windows.Forms.NumericUpDown()
        Me.cboTaskFrequency = New System.Windows.Forms.ComboBox()
        Me.butTaskCreate = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTaskCommandLine = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkRunAtStart = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.bgwTaskQuery = New System.ComponentModel.BackgroundWorker()
        Me.bgwVersionCheck = New System.ComponentModel.BackgroundWorker()
        CType(Me.numThreadsCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numThreadsBuild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPage.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numDateSlack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpTaskCreate.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numTaskFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.Label5.Location = New System.Drawing.Point(31, 180)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(616, 34)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "On machines with access to more cores, increasing this value could increase compa" & _
    "rison speed. Decreasing could help throttle CPU usage."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.Label4.Location = New System.Drawing.Point(31, 98)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(616, 32)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Enabling this will cause both Folder 1 and 2 to get file lists simulataniously. I" & _
    "t could potentially increase speed if the two folders are on different drives."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.Label3.Location = New System.Drawing.Point(31, 46)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(413, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Increasing this value could cause little impact on speed due to 'disk thrashing'." & _
    ""
        '
        'chkFolderSearchAsync
        '
        Me.chkFolderSearchAsync.AutoSize = True
        Me.chkFolderSearchAsync.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolderSearchAsync.Location = New System.Drawing.Point(13, 75)
        Me.chkFolderSearchAsync.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkFolderSearchAsync.Name = "chkFolderSearchAsync"
        Me.chkFolderSearchAsync.Size = New System.Drawing.Size(277, 17)
        Me.chkFolderSearchAsync.TabIndex = 8
        Me.chkFolderSearchAsync.Text = "Search Folder 1 and Folder 2 simultaneously"
        Me.chkFolderSearchAsync.UseVisualStyleBackColor = True
        '
        'numThreadsCompare
        '
        Me.numThreadsCompare.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.numThreadsCompare.Location = New System.Drawing.Point(262, 151)
        Me.numThreadsCompare.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.numThreadsCompare.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numThreadsCompare.Name = "numThreadsCompare"
        Me.numThreadsCompare.Size = New System.Drawing.Size(71, 22)
        Me.numThreadsCompare.TabIndex = 7
        Me.numThreadsCompare.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'numThreadsBuild
        '
        Me.numThreadsBuild.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.numThreadsBuild.Location = New System.Drawing.Point(262, 18)
        Me.numThreadsBuild.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.numThreadsBuild.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numThreadsBuild.Name = "numThreadsBuild"
        Me.numThreadsBuild.Size = New System.Drawing.Size(71, 22)
        Me.numThreadsBuild.TabIndex = 6
        Me.numThreadsBuild.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(9, 154)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(195, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Max. Threads when comparing files:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(9, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Max. Threads when building file list:"
        '
        'butOK
        '
        Me.butOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butOK.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.butOK.Location = New System.Drawing.Point(184, 472)
        Me.butOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(138, 46)
        Me.butOK.TabIndex = 5
        Me.butOK.Text = "Save and Close"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'butClose
        '
        Me.butClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butClose.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.butClose.Location = New System.Drawing.Point(371, 472)
        Me.butClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(138, 46)
        Me.butClose.TabIndex = 6
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'chkProfileColourGrade
        '
        Me.chkProfileColourGrade.AutoSize = True
        Me.chkProfileColourGrade.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkProfileColourGrade.Location = New System.Drawing.Point(14, 53)
        Me.chkProfileColourGrade.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkProfileColourGrade.Name = "chkProfileColourGrade"
        Me.chkProfileColourGrade.Size = New System.Drawing.Size(246, 17)
        Me.chkProfileColourGrade.TabIndex = 0
        Me.chkProfileColourGrade.Text = "Colour grade folders in profile list by drive"
        Me.chkProfileColourGrade.UseVisualStyleBackColor = True
        '
        'tabPage
        '
        Me.tabPage.Controls.Add(Me.TabPage2)
        Me.tabPage.Controls.Add(Me.TabPage1)
        Me.tabPage.Controls.Add(Me.TabPage3)
        Me.tabPage.Location = New System.Drawing.Point(14, 14)
        Me.tabPage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tabPage.Name = "tabPage"
        Me.tabPage.SelectedIndex = 0
        Me.tabPage.Size = New System.Drawing.Size(666, 451)
        Me.tabPage.TabIndex = 9
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.chkIgnoreFileSize)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.lblDateSlackSeconds)
        Me.TabPage2.Controls.Add(Me.numDateSlack)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.cboDateSlack)
        Me.TabPage2.Controls.Add(Me.lblUpdate02)
        Me.TabPage2.Controls.Add(Me.lblUpdate01)
        Me.TabPage2.Controls.Add(Me.butBrowseSettings)
        Me.TabPage2.Controls.Add(Me.butBrowseProfiles)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.txtProfilesPath)
        Me.TabPage2.Controls.Add(Me.chkCloseToTray)
        Me.TabPage2.Controls.Add(Me.chkProfileColourGrade)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Size = New System.Drawing.Size(658, 423)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Program"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblLogFileSize)
        Me.GroupBox3.Controls.Add(Me.butClearLogFile)
        Me.GroupBox3.Controls.Add(Me.chkLogViewInternalViewer)
        Me.GroupBox3.Controls.Add(Me.chkLogNew)
        Me.GroupBox3.Controls.Add(Me.chkLogUpdated)
        Me.GroupBox3.Controls.Add(Me.chkLogExcluded)
        Me.GroupBox3.Controls.Add(Me.chkLogSkipped)
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 9.857143!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(14, 219)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(636, 160)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Logging"
        '
        'lblLogFileSize
        '
        Me.lblLogFileSize.AutoSize = True
        Me.lblLogFileSize.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogFileSize.Location = New System.Drawing.Point(136, 128)
        Me.lblLogFileSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLogFileSize.Name = "lblLogFileSize"
        Me.lblLogFileSize.Size = New System.Drawing.Size(118, 13)
        Me.lblLogFileSize.TabIndex = 11
        Me.lblLogFileSize.Text = "Current log file size: ?"
        '
        'butClearLogFile
        '
        Me.butClearLogFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butClearLogFile.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butClearLogFile.Location = New System.Drawing.Point(7, 122)
        Me.butClearLogFile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butClearLogFile.Name = "butClearLogFile"
        Me.butClearLogFile.Size = New System.Drawing.Size(122, 26)
        Me.butClearLogFile.TabIndex = 12
        Me.butClearLogFile.Text = "Clear log file"
        Me.butClearLogFile.UseVisualStyleBackColor = True
        '
        'chkLogViewInternalViewer
        '
        Me.chkLogViewInternalViewer.AutoSize = True
        Me.chkLogViewInternalViewer.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkLogViewInternalViewer.Location = New System.Drawing.Point(13, 96)
        Me.chkLogViewInternalViewer.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkLogViewInternalViewer.Name = "chkLogViewInternalViewer"
        Me.chkLogViewInternalViewer.Size = New System.Drawing.Size(214, 17)
        Me.chkLogViewInternalViewer.TabIndex = 11
        Me.chkLogViewInternalViewer.Text = "Use internal log viewer to open logs"
        Me.chkLogViewInternalViewer.UseVisualStyleBackColor = True
        '
        'chkLogNew
        '
        Me.chkLogNew.AutoSize = True
        Me.chkLogNew.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkLogNew.Location = New System.Drawing.Point(223, 62)
        Me.chkLogNew.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkLogNew.Name = "chkLogNew"
        Me.chkLogNew.Size = New System.Drawing.Size(95, 17)
        Me.chkLogNew.TabIndex = 4
        Me.chkLogNew.Text = "Log new files"
        Me.chkLogNew.UseVisualStyleBackColor = True
        '
        'chkLogUpdated
        '
        Me.chkLogUpdated.AutoSize = True
        Me.chkLogUpdated.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkLogUpdated.Location = New System.Drawing.Point(223, 29)
        Me.chkLogUpdated.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkLogUpdated.Name = "chkLogUpdated"
        Me.chkLogUpdated.Size = New System.Drawing.Size(117, 17)
        Me.chkLogUpdated.TabIndex = 3
        Me.chkLogUpdated.Text = "Log updated files"
        Me.chkLogUpdated.UseVisualStyleBackColor = True
        '
        'chkLogExcluded
        '
        Me.chkLogExcluded.AutoSize = True
        Me.chkLogExcluded.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkLogExcluded.Location = New System.Drawing.Point(13, 62)
        Me.chkLogExcluded.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkLogExcluded.Name = "chkLogExcluded"
        Me.chkLogExcluded.Size = New System.Drawing.Size(120, 17)
        Me.chkLogExcluded.TabIndex = 2
        Me.chkLogExcluded.Text = "Log excluded files"
        Me.chkLogExcluded.UseVisualStyleBackColor = True
        '
        'chkLogSkipped
        '
        Me.chkLogSkipped.AutoSize = True
        Me.chkLogSkipped.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkLogSkipped.Location = New System.Drawing.Point(13, 29)
        Me.chkLogSkipped.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkLogSkipped.Name = "chkLogSkipped"
        Me.chkLogSkipped.Size = New System.Drawing.Size(114, 17)
        Me.chkLogSkipped.TabIndex = 1
        Me.chkLogSkipped.Text = "Log skipped files"
        Me.chkLogSkipped.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(10, 192)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(635, 28)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Useful for syncing between SharePoint folders due to Microsoft altering file size" & _
    "s."
        '
        'chkIgnoreFileSize
        '
        Me.chkIgnoreFileSize.AutoSize = True
        Me.chkIgnoreFileSize.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkIgnoreFileSize.Location = New System.Drawing.Point(14, 168)
        Me.chkIgnoreFileSize.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkIgnoreFileSize.Name = "chkIgnoreFileSize"
        Me.chkIgnoreFileSize.Size = New System.Drawing.Size(216, 17)
        Me.chkIgnoreFileSize.TabIndex = 16
        Me.chkIgnoreFileSize.Text = "Ignore file size when comparing files"
        Me.chkIgnoreFileSize.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(10, 141)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(635, 28)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "When comparing file dates and times, a file will be deemed as not requiring a syn" & _
    "c if the two are within this range."
        '
        'lblDateSlackSeconds
        '
        Me.lblDateSlackSeconds.AutoSize = True
        Me.lblDateSlackSeconds.Location = New System.Drawing.Point(481, 116)
        Me.lblDateSlackSeconds.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDateSlackSeconds.Name = "lblDateSlackSeconds"
        Me.lblDateSlackSeconds.Size = New System.Drawing.Size(50, 15)
        Me.lblDateSlackSeconds.TabIndex = 14
        Me.lblDateSlackSeconds.Text = "seconds"
        Me.lblDateSlackSeconds.Visible = False
        '
        'numDateSlack
        '
        Me.numDateSlack.Location = New System.Drawing.Point(399, 113)
        Me.numDateSlack.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.numDateSlack.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numDateSlack.Name = "numDateSlack"
        Me.numDateSlack.Size = New System.Drawing.Size(78, 23)
        Me.numDateSlack.TabIndex = 13
        Me.numDateSlack.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(10, 116)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(130, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "File compare time slack:"
        '
        'cboDateSlack
        '
        Me.cboDateSlack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateSlack.FormattingEnabled = True
        Me.cboDateSlack.Location = New System.Drawing.Point(188, 113)
        Me.cboDateSlack.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cboDateSlack.Name = "cboDateSlack"
        Me.cboDateSlack.Size = New System.Drawing.Size(193, 23)
        Me.cboDateSlack.TabIndex = 11
        '
        'lblUpdate02
        '
        Me.lblUpdate02.AutoSize = True
        Me.lblUpdate02.Location = New System.Drawing.Point(10, 398)
        Me.lblUpdate02.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUpdate02.Name = "lblUpdate02"
        Me.lblUpdate02.Size = New System.Drawing.Size(201, 15)
        Me.lblUpdate02.TabIndex = 10
        Me.lblUpdate02.TabStop = True
        Me.lblUpdate02.Text = "Click here to download latest version"
        Me.lblUpdate02.Visible = False
        '
        'lblUpdate01
        '
        Me.lblUpdate01.AutoSize = True
        Me.lblUpdate01.Location = New System.Drawing.Point(10, 383)
        Me.lblUpdate01.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUpdate01.Name = "lblUpdate01"
        Me.lblUpdate01.Size = New System.Drawing.Size(129, 15)
        Me.lblUpdate01.TabIndex = 9
        Me.lblUpdate01.Text = "Checking for updates..."
        '
        'butBrowseSettings
        '
        Me.butBrowseSettings.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butBrowseSettings.Location = New System.Drawing.Point(484, 386)
        Me.butBrowseSettings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butBrowseSettings.Name = "butBrowseSettings"
        Me.butBrowseSettings.Size = New System.Drawing.Size(161, 26)
        Me.butBrowseSettings.TabIndex = 8
        Me.butBrowseSettings.Text = "Browse settings folder"
        Me.butBrowseSettings.UseVisualStyleBackColor = True
        '
        'butBrowseProfiles
        '
        Me.butBrowseProfiles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butBrowseProfiles.Location = New System.Drawing.Point(620, 15)
        Me.butBrowseProfiles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butBrowseProfiles.Name = "butBrowseProfiles"
        Me.butBrowseProfiles.Size = New System.Drawing.Size(30, 23)
        Me.butBrowseProfiles.TabIndex = 7
        Me.butBrowseProfiles.Text = "..."
        Me.butBrowseProfiles.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(10, 20)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Profiles Path:"
        '
        'txtProfilesPath
        '
        Me.txtProfilesPath.Enabled = False
        Me.txtProfilesPath.Location = New System.Drawing.Point(114, 16)
        Me.txtProfilesPath.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtProfilesPath.Name = "txtProfilesPath"
        Me.txtProfilesPath.Size = New System.Drawing.Size(497, 23)
        Me.txtProfilesPath.TabIndex = 5
        '
        'chkCloseToTray
        '
        Me.chkCloseToTray.AutoSize = True
        Me.chkCloseToTray.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.chkCloseToTray.Location = New System.Drawing.Point(14, 86)
        Me.chkCloseToTray.Margin = New System.Windows.Forms.Padding(10, 10, 4, 4)
        Me.chkCloseToTray.Name = "chkCloseToTray"
        Me.chkCloseToTray.Size = New System.Drawing.Size(91, 17)
        Me.chkCloseToTray.TabIndex = 4
        Me.chkCloseToTray.Text = "Close to tray"
        Me.chkCloseToTray.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.numThreadsBuild)
        Me.TabPage1.Controls.Add(Me.chkFolderSearchAsync)
        Me.TabPage1.Controls.Add(Me.numThreadsCompare)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(658, 423)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Thread Limits"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.butOpenTaskShed)
        Me.TabPage3.Controls.Add(Me.grpTaskCreate)
        Me.TabPage3.Controls.Add(Me.chkRunAtStart)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage3.Size = New System.Drawing.Size(658, 423)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Startup / Task Scheduler"
        '
        'butOpenTaskShed
        '
        Me.butOpenTaskShed.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butOpenTaskShed.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.butOpenTaskShed.Location = New System.Drawing.Point(496, 72)
        Me.butOpenTaskShed.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butOpenTaskShed.Name = "butOpenTaskShed"
        Me.butOpenTaskShed.Size = New System.Drawing.Size(147, 34)
        Me.butOpenTaskShed.TabIndex = 0
        Me.butOpenTaskShed.Text = "Open Task Scheduler"
        Me.butOpenTaskShed.UseVisualStyleBackColor = True
        '
        'grpTaskCreate
        '
        Me.grpTaskCreate.Controls.Add(Me.GroupBox2)
        Me.grpTaskCreate.Controls.Add(Me.GroupBox1)
        Me.grpTaskCreate.Controls.Add(Me.Label9)
        Me.grpTaskCreate.Controls.Add(Me.txtTaskCommandLine)
        Me.grpTaskCreate.Controls.Add(Me.Label7)
        Me.grpTaskCreate.Font = New System.Drawing.Font("Segoe UI", 9.857143!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTaskCreate.Location = New System.Drawing.Point(7, 138)
        Me.grpTaskCreate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpTaskCreate.Name = "grpTaskCreate"
        Me.grpTaskCreate.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpTaskCreate.Size = New System.Drawing.Size(643, 200)
        Me.grpTaskCreate.TabIndex = 6
        Me.grpTaskCreate.TabStop = False
        Me.grpTaskCreate.Text = "Create a basic repeated task"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dteTime)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.butTaskCreateDaily)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.GroupBox2.Location = New System.Drawing.Point(346, 94)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(241, 83)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Daily"
        '
        'dteTime
        '
        Me.dteTime.CustomFormat = "hh:mm tt"
        Me.dteTime.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.dteTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteTime.Location = New System.Drawing.Point(114, 21)
        Me.dteTime.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dteTime.Name = "dteTime"
        Me.dteTime.ShowUpDown = True
        Me.dteTime.Size = New System.Drawing.Size(115, 22)
        Me.dteTime.TabIndex = 7
        Me.dteTime.Value = New Date(2020, 3, 3, 23, 0, 0, 0)
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(7, 24)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Every day, at:"
        '
        'butTaskCreateDaily
        '
        Me.butTaskCreateDaily.Enabled = False
        Me.butTaskCreateDaily.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butTaskCreateDaily.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.butTaskCreateDaily.Location = New System.Drawing.Point(10, 51)
        Me.butTaskCreateDaily.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butTaskCreateDaily.Name = "butTaskCreateDaily"
        Me.butTaskCreateDaily.Size = New System.Drawing.Size(219, 24)
        Me.butTaskCreateDaily.TabIndex = 11
        Me.butTaskCreateDaily.Text = "Checking..."
        Me.butTaskCreateDaily.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.numTaskFrequency)
        Me.GroupBox1.Controls.Add(Me.cboTaskFrequency)
        Me.GroupBox1.Controls.Add(Me.butTaskCreate)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(54, 94)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(241, 83)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hourly / Every X minutes"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(7, 24)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Every:"
        '
        'numTaskFrequency
        '
        Me.numTaskFrequency.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.numTaskFrequency.Location = New System.Drawing.Point(64, 21)
        Me.numTaskFrequency.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.numTaskFrequency.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.numTaskFrequency.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numTaskFrequency.Name = "numTaskFrequency"
        Me.numTaskFrequency.Size = New System.Drawing.Size(51, 22)
        Me.numTaskFrequency.TabIndex = 3
        Me.numTaskFrequency.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboTaskFrequency
        '
        Me.cboTaskFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaskFrequency.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTaskFrequency.FormattingEnabled = True
        Me.cboTaskFrequency.Items.AddRange(New Object() {"Minute(s)", "Hour(s)"})
        Me.cboTaskFrequency.Location = New System.Drawing.Point(122, 21)
        Me.cboTaskFrequency.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cboTaskFrequency.Name = "cboTaskFrequency"
        Me.cboTaskFrequency.Size = New System.Drawing.Size(107, 21)
        Me.cboTaskFrequency.TabIndex = 4
        '
        'butTaskCreate
        '
        Me.butTaskCreate.Enabled = False
        Me.butTaskCreate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butTaskCreate.Font = New System.Drawing.Font("Segoe UI", 8.142858!)
        Me.butTaskCreate.Location = New System.Drawing.Point(10, 51)
        Me.butTaskCreate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.butTaskCreate.Name = "butTaskCreate"
        Me.butTaskCreate.Size = New System.Drawing.Size(219, 24)
        Me.butTaskCreate.TabIndex = 5
        Me.butTaskCreate.Text = "Checking..."
        Me.butTaskCreate.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(7, 28)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(618, 20)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Please note that the values shown below do not represent the actual task (if it a" & _
    "lready exists)."
        '
        'txtTaskCommandLine
        '
        Me.txtTaskCommandLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaskCommandLine.Location = New System.Drawing.Point(205, 52)
        Me.txtTaskCommandLine.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtTaskCommandLine.Name = "txtTaskCommandLine"
        Me.txtTaskCommandLine.Size = New System.Drawing.Size(430, 20)
        Me.txtTaskCommandLine.TabIndex = 1
        Me.txtTaskCommandLine.Text = "-min -syncall"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(7, 56)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(155, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Run with the command-line:"
        '
        'chkRunAtStart
        '
        Me.chkRunAtStart.AutoSize = True
        Me.chkRunAtStart.Enabled = False
        Me.chkRunAtStart.Font = New System.Drawing.Font("Segoe UI", 8.142858!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunAtStart.Location = New System.Drawing.Point(13, 96)
        Me.chkRunAtStart.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkRunAtStart.Name = "chkRunAtStart"
        Me.chkRunAtStart.Size = New System.Drawing.Size(218, 17)
        Me.chkRunAtStart.TabIndex = 5
        Me.chkRunAtStart.Text = "Run SwiftSync (minimised) at startup"
        Me.chkRunAtStart.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(7, 14)
        Me.Label6.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(643, 68)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'bgwVersionCheck
        '
        Me.bgwVersionCheck.WorkerReportsProgress = True
        Me.bgwVersionCheck.WorkerSupportsCancellation = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 533)
        Me.Controls.Add(Me.tabPage)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.butOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SwiftSync Settings"
        CType(Me.numThreadsCompare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numThreadsBuild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPage.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.numDateSlack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.grpTaskCreate.ResumeLayout(False)
        Me.grpTaskCreate.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numTaskFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents numThreadsCompare As System.Windows.Forms.NumericUpDown
    Friend WithEvents numThreadsBuild As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkFolderSearchAsync As System.Windows.Forms.CheckBox
    Friend WithEvents chkProfileColourGrade As System.Windows.Forms.CheckBox
    Friend WithEvents tabPage As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents butOpenTaskShed As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents bgwTaskQuery As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkRunAtStart As System.Windows.Forms.CheckBox
    Friend WithEvents grpTaskCreate As System.Windows.Forms.GroupBox
    Friend WithEvents butTaskCreate As System.Windows.Forms.Button
    Friend WithEvents cboTaskFrequency As System.Windows.Forms.ComboBox
    Friend WithEvents numTaskFrequency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtTaskCommandLine As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents butTaskCreateDaily As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dteTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkLogExcluded As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogSkipped As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLogNew As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogUpdated As System.Windows.Forms.CheckBox
    Friend WithEvents chkCloseToTray As System.Windows.Forms.CheckBox
    Friend WithEvents butBrowseProfiles As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtProfilesPath As System.Windows.Forms.TextBox
    Friend WithEvents butBrowseSettings As System.Windows.Forms.Button
    Friend WithEvents bgwVersionCheck As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblUpdate02 As LinkLabel
    Friend WithEvents lblUpdate01 As Label
    Friend WithEvents chkLogViewInternalViewer As CheckBox
    Friend WithEvents butClearLogFile As Button
    Friend WithEvents lblLogFileSize As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents cboDateSlack As ComboBox
    Friend WithEvents numDateSlack As NumericUpDown
    Friend WithEvents lblDateSlackSeconds As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents chkIgnoreFileSize As CheckBox
    Friend WithEvents Label14 As Label
End Class
