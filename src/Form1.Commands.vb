' Turns command-line arguments, menu commands and list-view actions on the main form into settings
' changes and background work. ParseCommandLine applies switches, folder paths and a profile file
' in argument order, and writes most of them straight into Config or My.Settings. RunCompare
' checks both folders and starts bgwFileSearch, and RunSync starts bgwFileCopy. Each of those two
' uses its menu caption to record whether its worker is running, so a second call cancels instead
' of starting. SaveSyncType and LoadSettings keep the sync-type combo, delete checkbox and icons
' in step with Config, and the five selection commands share one busy check and one array of
' selected items before starting their workers.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the arguments left to right, so later arguments win: '-syncall -sync' leaves both
    ''' run-and-exit flags True, while '-sync -syncall' leaves only the sync-all flag set. An
    ''' argument that matches no switch and names no existing folder or file is ignored without a
    ''' log entry.
    ''' </summary>
    Private Sub ParseCommandLine()
        ' Counts the arguments that are existing directories, so the first becomes Folder 1 and
        ' the second Folder 2. With C:\A D:\B E:\C the third reaches count 3, matches no Case and
        ' is dropped.
        Dim intFolderCounter As Integer = 0
        strStartupArguments = System.Environment.GetCommandLineArgs()
        ' Starts at 1 because element 0 of GetCommandLineArgs is the program itself; switches are
        ' matched by exact string comparison.
        For intCounter As Integer = 1 To UBound(strStartupArguments)
            If strStartupArguments(intCounter) = "-sync" Then
                'Run and exit
                LogText("Command-line: Run and exit mode...")
                bolCommandLineRunAndExit = True
            ElseIf strStartupArguments(intCounter) = "-syncall" Then
                'Sync all and exit
                LogText("Command-line: Sync all and exit mode...")
                bolCommandLineSyncAllAndExit = True
                ' Sync-all mode clears run-and-exit, so the CloseProgram calls in RunCompare and
                ' RunSync, which test only run-and-exit, are not triggered by a single profile's
                ' result.
                bolCommandLineRunAndExit = False
            ElseIf strStartupArguments(intCounter) = "-type0" Then
                'Changes the sync type to "Two Way Sync" and store
                LogText("Command-line: 2 way sync")
                ' Each -typeN switch sets the combo and also stores the option, so the change
                ' persists in Config rather than applying to this run only.
                cboSyncType.SelectedIndex = SyncType.syncTwoWay
                Config.SetOption("SyncType", SyncType.syncTwoWay)
                Config.Store()
            ElseIf strStartupArguments(intCounter) = "-type1" Then
                'Changes the sync type to "One Way Sync (F1-F2)" and store
                LogText("Command-line: 1 way sync (F1-F2)")
                cboSyncType.SelectedIndex = SyncType.syncOneWay
                Config.SetOption("SyncType", SyncType.syncOneWay)
                Config.Store()
            ElseIf strStartupArguments(intCounter) = "-type2" Then
                'Changes the sync type to "One Way Sync (F2-F1)" and store
                LogText("Command-line: 1 way sync (F2-F1)")
                cboSyncType.SelectedIndex = SyncType.syncOneWayReversed
                Config.SetOption("SyncType", SyncType.syncOneWayReversed)
                Config.Store()
            ElseIf strStartupArguments(intCounter) = "-delete" Then
                'Changes Delete behaviour to true and store
                LogText("Command-line: Delete files not existing in source")
                chkDelete.Checked = True
                ' Sets bolDeleteFiles alongside the checkbox, as LoadSettings does, so the field
                ' and the control agree without waiting for a checkbox event.
                bolDeleteFiles = True
                Config.SetOption("SyncDelete", True)
                Config.Store()
            ElseIf strStartupArguments(intCounter) = "-nosubfolders" Then
                'Changes so it does not include subfolders and store
                LogText("Command-line: Don't include subfolders")
                ' Only the checkbox changes here; RunCompare and RunSync copy chkIncludeSubFolders
                ' into bolIncludeSubFolders each time they run.
                chkIncludeSubFolders.Checked = False
                Config.SetOption("IncludeSubFolders", False)
                Config.Store()
            ElseIf strStartupArguments(intCounter) = "-shadowcopy" Then
                'Changes so it uses shadow copy and store
                LogText("Command-line: Use ShadowCopy")
                ' bolUseShadowCopy is not set here; RunCompare and RunSync refresh it from this
                ' checkbox.
                chkShadowCopy.Checked = True
                Config.SetOption("ShadowCopy", True)
                Config.Store()
            ElseIf strStartupArguments(intCounter) = "-monitor" Then
                'Enable monitor and store
                LogText("Command-line: Monitor")
                mnuSyncMonitor.Checked = True
                ' Monitor options are kept in My.Settings rather than Config, and BeginMonitor
                ' starts watching immediately rather than waiting for LoadSettings.
                My.Settings.Monitor = True
                My.Settings.Save()
                BeginMonitor()
            ElseIf strStartupArguments(intCounter) = "-monitorsync" Then
                'Enable monitor sync and store
                LogText("Command-line: Monitor Sync")
                mnuSyncMonitor.Checked = True
                mnuSyncSyncChanges.Checked = True
                ' Also turns on automatic syncing of changes; RunCompare clears bolAutoSyncChanges
                ' again if a monitored sync has recorded errors.
                bolAutoSyncChanges = True
                My.Settings.Monitor = True
                My.Settings.MonitorSync = True
                My.Settings.Save()
                BeginMonitor()
            ElseIf strStartupArguments(intCounter) = "-min" Then
                'Set window to minimised
                LogText("Command-line: Minimize")
                Me.WindowState = FormWindowState.Minimized
            ElseIf strStartupArguments(intCounter) = "-max" Then
                'Set window to maximised
                LogText("Command-line: Maximize")
                Me.WindowState = FormWindowState.Maximized
            ElseIf strStartupArguments(intCounter) = "-shutdown" Then
                'Shutdown on completion
                LogText("Command-line: Shutdown on completion")
                ' These completion flags only record the request; nothing in this method acts on
                ' them.
                bolShutdown = True
            ElseIf strStartupArguments(intCounter) = "-restart" Then
                'Restart on completion
                LogText("Command-line: Restart on completion")
                bolRestart = True
            ElseIf strStartupArguments(intCounter) = "-logoff" Then
                'LogOff on completion
                LogText("Command-line: LogOff on completion")
                bolLogOff = True
            Else
                ' Directories are tested before files, so a path that exists as a folder is always
                ' treated as a sync folder and never as a profile.
                If IO.Directory.Exists(strStartupArguments(intCounter)) Then
                    intFolderCounter += 1
                    Select Case intFolderCounter
                        Case 1
                            '------------------------------------------------------------
                            'First folder
                            LogText("Command-line: Folder 1 = " & strStartupArguments(intCounter))
                            Config.SetOption("Folder1", strStartupArguments(intCounter))
                            ' The drive serial is stored with the path so IsFolderSerialCorrect in
                            ' RunCompare can later detect that the drive letter now points at a
                            ' different drive.
                            Config.SetOption("Folder1Serial", GetDriveSerialNumber(strStartupArguments(intCounter)))
                            Config.Store()
                            txtFolder1.Text = strStartupArguments(intCounter)
                        Case 2
                            '------------------------------------------------------------
                            'Second folder
                            LogText("Command-line: Folder 2 = " & strStartupArguments(intCounter))
                            Config.SetOption("Folder2", strStartupArguments(intCounter))
                            Config.SetOption("Folder2Serial", GetDriveSerialNumber(strStartupArguments(intCounter)))
                            Config.Store()
                            txtFolder2.Text = strStartupArguments(intCounter)
                    End Select
                ElseIf File.Exists(strStartupArguments(intCounter)) Then
                    '------------------------------------------------------------
                    'Try the specified profile
                    LogText("Command-line: Load profile = " & strStartupArguments(intCounter))
                    ' A file argument is taken as a profile: its full path becomes the current
                    ' profile and its directory, passed through ProperPath, becomes the profiles
                    ' path, and both are saved before OpenSettings runs.
                    My.Settings.Profile = strStartupArguments(intCounter)
                    My.Settings.ProfilesPath = ProperPath(Path.GetDirectoryName(strStartupArguments(intCounter)))
                    My.Settings.Save()
                    ' LoadSettings resets the folder boxes, sync type, delete, shadow copy and
                    ' subfolder controls from Config, so switches or folders given before the
                    ' profile path can be overwritten; list the profile first.
                    OpenSettings()
                    LoadSettings()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Starts shadow-copy initialisation in the background only when shadow copy is on and not yet
    ''' ready; the IsBusy test avoids the exception RunWorkerAsync throws on a worker that is still
    ''' running.
    ''' </summary>
    Private Sub ShadowCopyPrep()
        If bolUseShadowCopy Then
            If Not bolShadowCopyReady Then
                If Not bgwShadowCopyInit.IsBusy Then
                    bgwShadowCopyInit.RunWorkerAsync()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The caption of mnuSyncCompare acts as the state: 'Compare' means idle and starts a search,
    ''' while any other caption sends a cancel request to the running search.
    ''' </summary>
    Private Sub RunCompare()
        If mnuSyncCompare.Text = "Compare" Then
            If Not bgwFileSearch.IsBusy Then
                ' Both paths are pushed into syncer first because every check below reads them
                ' back from it.
                syncer.Folder1 = txtFolder1.Text
                syncer.Folder2 = txtFolder2.Text

                ' The serial checks run first and end with Exit Sub. Each failure logs, shows a
                ' dialog only for interactive runs (not during Sync All or either command-line
                ' mode, where a modal box would block), marks the result as errors, clears
                ' bolSyncAll and closes the program in run-and-exit mode.
                If IsFolderSerialCorrect(syncer.strFolderPath1, Sync.FolderType.folder1) = False Then
                    LogText("Error - Folder 1's drive serial number (" & Path.GetPathRoot(syncer.strFolderPath1) & ") does not match.")
                    If Not bgwSyncAll.IsBusy And Not bolCommandLineRunAndExit And Not bolCommandLineSyncAllAndExit Then MsgBox("Folder 1's drive serial number (" & Path.GetPathRoot(syncer.strFolderPath1) & ") does not match the one stored upon creation of this sync task." & vbCrLf & vbCrLf & "Possible drive letter change. Check to ensure your folder paths are correct!", vbExclamation)
                    bolSyncAll = False
                    SetSyncResult(SyncResult.resultErrors, False)
                    SetProfileInfo("Last compare cancelled due to drive 1 serial mismatch.")
                    If bolCommandLineRunAndExit Then CloseProgram()
                    Exit Sub
                End If

                If IsFolderSerialCorrect(syncer.strFolderPath2, Sync.FolderType.folder2) = False Then
                    LogText("Error - Folder 2's drive serial number (" & Path.GetPathRoot(syncer.strFolderPath2) & ") does not match.")
                    If Not bgwSyncAll.IsBusy And Not bolCommandLineRunAndExit And Not bolCommandLineSyncAllAndExit Then MsgBox("Folder 2's drive serial number (" & Path.GetPathRoot(syncer.strFolderPath2) & ") does not match the one stored upon creation of this sync task." & vbCrLf & vbCrLf & "Possible drive letter change. Check to ensure your folder paths are correct!", vbExclamation)
                    bolSyncAll = False
                    SetSyncResult(SyncResult.resultErrors, False)
                    SetProfileInfo("Last compare cancelled due to drive 2 serial mismatch.")
                    If bolCommandLineRunAndExit Then CloseProgram()
                    Exit Sub
                End If

                ' The remaining checks form one ElseIf chain, so only the first problem is
                ' reported, and empty paths are checked before missing directories. For example,
                ' Folder 1 set but absent with Folder 2 empty reports only that Folder 2 is not
                ' set.
                If syncer.strFolderPath1 = "" Then
                    ' Folder 1 is not set
                    LogText("Error - Folder 1 not set")
                    If Not bgwSyncAll.IsBusy And Not bolCommandLineRunAndExit And Not bolCommandLineSyncAllAndExit Then MsgBox("Folder 1 is not set.", vbExclamation)
                    bolSyncAll = False
                    SetSyncResult(SyncResult.resultErrors, False)
                    SetProfileInfo("Last compare cancelled due folder 1 not being set.")
                    If bolCommandLineRunAndExit Then CloseProgram()
                ElseIf syncer.strFolderPath2 = "" Then
                    ' Folder 2 is not set
                    LogText("Error - Folder 2 not set")
                    If Not bgwSyncAll.IsBusy And Not bolCommandLineRunAndExit And Not bolCommandLineSyncAllAndExit Then MsgBox("Folder 2 is not set.", vbExclamation)
                    bolSyncAll = False
                    SetSyncResult(SyncResult.resultErrors, False)
                    SetProfileInfo("Last compare cancelled due folder 2 not being set.")
                    If bolCommandLineRunAndExit Then CloseProgram()
                ElseIf Not Directory.Exists(syncer.strFolderPath1) Then
                    ' Folder 1 does not exist
                    LogText("Error - Folder 1 (" & syncer.strFolderPath1 & ") not found")
                    If Not bgwSyncAll.IsBusy And Not bolCommandLineRunAndExit And Not bolCommandLineSyncAllAndExit Then MsgBox("Folder 1 (" & syncer.strFolderPath1 & ") could not be found.", vbExclamation)
                    bolSyncAll = False
                    SetSyncResult(SyncResult.resultErrors, False)
                    SetProfileInfo("Last compare cancelled due folder 1 not being found.")
                    If bolCommandLineRunAndExit Then CloseProgram()
                ElseIf Not Directory.Exists(syncer.strFolderPath2) Then
                    ' Folder 2 does not exist
                    LogText("Error - Folder 2 (" & syncer.strFolderPath2 & ") not found")
                    If Not bgwSyncAll.IsBusy And Not bolCommandLineRunAndExit And Not bolCommandLineSyncAllAndExit Then MsgBox("Folder 2 (" & syncer.strFolderPath2 & ") could not be found.", vbExclamation)
                    bolSyncAll = False
                    SetSyncResult(SyncResult.resultErrors, False)
                    SetProfileInfo("Last compare cancelled due folder 2 not being found.")
                    If bolCommandLineRunAndExit Then CloseProgram()
                Else
                    ' When auto-sync of changes is on and earlier syncs left errors, auto-sync is
                    ' switched off, the error count reset and the compare skipped, so errors end
                    ' the automatic cycle instead of repeating it.
                    If mnuSyncSyncChanges.Checked And intSyncErrors > 0 Then
                        bolAutoSyncChanges = False
                        intSyncErrors = 0
                        'End it here, so turn off monitoring.
                        Exit Sub
                    End If
                    DisableControls(buttonDisableType.disableSync)
                    ' Checkbox values are copied into fields just before bgwFileSearch starts,
                    ' fixing them for this run.
                    bolIncludeSubFolders = chkIncludeSubFolders.Checked
                    bolUseShadowCopy = chkShadowCopy.Checked
                    ' The caption switches to 'Cancel' so the next call takes the cancel branch.
                    mnuSyncCompare.Text = "Cancel"
                    NotifyIcon1.Icon = My.Resources.TrayIcon02_02
                    ' Exclusions and progress are prepared on the UI thread before the
                    ' asynchronous search begins.
                    BuildExclusionList()
                    UpdateProgress(0, True)
                    SetStatus("Getting file list...", False, False, False)
                    bgwFileSearch.RunWorkerAsync()
                End If
            End If
        Else
            'Cancel compare
            mnuSyncCompare.Text = "Cancelling..."
            ' CancelAsync only sets CancellationPending; bgwFileSearch has to observe it to stop,
            ' so the search may run on briefly.
            bgwFileSearch.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' Like RunCompare, the mnuSyncSync caption decides between starting bgwFileCopy and cancelling
    ''' it. The last-run time is recorded before that decision, so it is updated even when no files
    ''' need syncing or when the call only cancels.
    ''' </summary>
    Private Sub RunSync()
        'Force refresh of variables to ensure correct run of sync
        bolUseShadowCopy = chkShadowCopy.Checked
        bolIncludeSubFolders = chkIncludeSubFolders.Checked
        Dim dteLastRun = Now
        'Store last run
        Config.SetOption("LastRun", dteLastRun)
        Config.Store()
        ' Updates the Last Run column of the profile row at intLastSelectedProfileIndex so the
        ' list shows the stored value without a reload.
        lstProfiles.Items(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstLastRun).Text = dteLastRun
        If mnuSyncSync.Text = "Sync" Then
            ' A count of zero is treated as nothing to sync and gives a neutral result; the status
            ' text covers the case where no compare has been run.
            If filCountActual = 0 Then
                'No sync needed
                SetSyncResult(SyncResult.resultNeutral, False)
                ' Run-and-exit mode closes here, before the status and profile text below are set.
                If bolCommandLineRunAndExit Then CloseProgram()

                bolSyncAll = False

                SetStatus("No files require syncing. If you have not ran a 'Compare' then do so before attempting a sync.", False, False, False)
                SetProfileInfo("Last sync not required. Folder sizes: " & ConvertBytes(lngFolder1Size) & " / " & ConvertBytes(lngFolder2Size))
            Else
                NotifyIcon1.Icon = My.Resources.TrayIcon02_02
                mnuSyncSync.Text = "Cancel"
                DisableControls(buttonDisableType.disableCompare)
                LogText("Sync starting...")
                ' The status tells the user that copying may first wait for shadow copy to
                ' initialise.
                If bolUseShadowCopy Then SetStatus("Initialising/waiting for ShadowCopy...", False, False, False)
                bgwFileCopy.RunWorkerAsync()
            End If
        Else
            'Cancel sync
            mnuSyncSync.Text = "Cancelling..."
            bgwFileCopy.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' Writes the chosen sync type to Config and updates the delete checkbox, type picture and the
    ''' current profile's list icon to match. It does nothing until bolFormIsLoaded is set, so
    ''' control changes made while the form loads are not written back.
    ''' </summary>
    Private Sub SaveSyncType()
        If bolFormIsLoaded Then
            ' Sync is disabled on every type change, so a sync cannot start straight after
            ' switching type.
            mnuSyncSync.Enabled = False
            Select Case cboSyncType.SelectedIndex
                Case SyncType.syncTwoWay
                    'Two Way Sync
                    Config.SetOption("SyncType", SyncType.syncTwoWay)
                    ' Two-way sync forces delete off and disables the checkbox.
                    chkDelete.Checked = False
                    chkDelete.Enabled = False
                    chkDelete.Text = "Delete files not existing in source"
                    ' Icon indexes: 0 two-way, 1 F1 to F2, 2 F2 to F1, and 3 or 4 for those
                    ' one-way types with delete on. The profile list uses all five, picSyncType
                    ' only the first three.
                    picSyncType.Image = imlSyncType.Images(0)
                    lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 0
                Case SyncType.syncOneWay
                    'One way sync F1 - F2
                    Config.SetOption("SyncType", SyncType.syncOneWay)
                    chkDelete.Enabled = True
                    chkDelete.Text = "Delete files from F2 that aren't in F1"
                    picSyncType.Image = imlSyncType.Images(1)
                    If chkDelete.Checked = True Then
                        lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 3 'Delete
                    Else
                        lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 1 'No Delete
                    End If
                Case SyncType.syncOneWayReversed
                    'One way sync F2 - F1
                    Config.SetOption("SyncType", SyncType.syncOneWayReversed)
                    chkDelete.Enabled = True
                    chkDelete.Text = "Delete files from F1 that aren't in F2"
                    picSyncType.Image = imlSyncType.Images(2)
                    If chkDelete.Checked = True Then
                        lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 4
                    Else
                        lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 2
                    End If
            End Select
            ' Config is stored once after the Select for all cases; an index matching no case
            ' changes no option, though Store still runs.
            SetExclusionsBoxSize()
            Config.Store()
        End If
    End Sub
    ''' <summary>
    ''' Fills the form from Config, with defaults for missing keys, and from My.Settings for window,
    ''' splitter, monitor, thread and view options. It then starts monitoring if enabled and adds
    ''' drive serials that are missing.
    ''' </summary>
    Private Sub LoadSettings()
        FormWindowSettings.LoadSettings(True)
        'Splitter Distance
        SplitContainerEx1.SplitterDistance = My.Settings.SplitterDistance
        'Folder 1
        txtFolder1.Text = Config.GetOption("Folder1", "")
        'Folder 2
        txtFolder2.Text = Config.GetOption("Folder2", "")
        'Exclusions
        strExclusionsText = Config.GetOption("Excludes", "")
        'Populate Exclusions Dropdown
        LoadExclusionsCombo()
        'Sync All includes profile
        chkSyncAllInclude.Checked = CBool(Config.GetOption("SyncAllInclude", True))
        'Shadow Copy  setting
        chkShadowCopy.Checked = CBool(Config.GetOption("ShadowCopy", False))
        'Include Subfolders
        chkIncludeSubFolders.Checked = CBool(Config.GetOption("IncludeSubFolders", True))
        bolProfileColourGrade = My.Settings.ProfileColourGrade
        'SyncType
        Select Case Config.GetOption("SyncType", SyncType.syncTwoWay)
            Case SyncType.syncTwoWay
                cboSyncType.SelectedIndex = SyncType.syncTwoWay
                chkDelete.Enabled = False
                chkDelete.Text = "Delete files not existing in source"
                picSyncType.Image = imlSyncType.Images(0)
            Case SyncType.syncOneWay
                cboSyncType.SelectedIndex = SyncType.syncOneWay
                chkDelete.Enabled = True
                chkDelete.Text = "Delete files from F2 that aren't in F1"
                picSyncType.Image = imlSyncType.Images(1)
            Case SyncType.syncOneWayReversed
                cboSyncType.SelectedIndex = SyncType.syncOneWayReversed
                chkDelete.Enabled = True
                chkDelete.Text = "Delete files from F1 that aren't in F2"
                picSyncType.Image = imlSyncType.Images(2)
        End Select
        SetExclusionsBoxSize()
        'Deletion option
        chkDelete.Checked = CBool(Config.GetOption("SyncDelete", False))
        bolDeleteFiles = chkDelete.Checked
        'Monitoring
        mnuSyncMonitor.Checked = My.Settings.Monitor
        mnuSyncSyncChanges.Checked = My.Settings.MonitorSync
        bolAutoSyncChanges = My.Settings.MonitorSync
        'Number of threads
        maxParallelThreadsBuild = My.Settings.MaxThreadsFileBuild
        maxParallelThreadsCompare = My.Settings.MaxThreadsCompare
        'Folder Search Async
        bolFolderSearchAsync = My.Settings.AsyncFolderSearch
        'View Result Options
        bolShowSkipped = My.Settings.ShowSkipped
        chkShowSkipped.Checked = bolShowSkipped
        bolShowNew = My.Settings.ShowNew
        chkShowNew.Checked = bolShowNew
        bolShowUpdated = My.Settings.ShowUpdated
        chkShowUpdated.Checked = bolShowUpdated
        bolShowDeleted = My.Settings.ShowDeleted
        chkShowDeleted.Checked = bolShowDeleted

        ' Sync-changes depends on monitoring: with monitoring off its menu item is unchecked and
        ' disabled, and with it on BeginMonitor starts watching straight away.
        If mnuSyncMonitor.Checked = False Then
            mnuSyncSyncChanges.Checked = False
            mnuSyncSyncChanges.Enabled = False
        Else
            mnuSyncSyncChanges.Enabled = True
            BeginMonitor()
        End If

        'v3.0.0.0
        'Populate serial on profiles that lacked it at the point of upgrade.
        If Config.GetOption("Folder1Serial", "") = "" And Not Config.GetOption("Folder1", "") = "" Then
            Config.SetOption("Folder1Serial", GetDriveSerialNumber(Config.GetOption("Folder1", "")))
            Config.Store()
        End If
        If Config.GetOption("Folder2Serial", "") = "" And Not Config.GetOption("Folder2", "") = "" Then
            Config.SetOption("Folder2Serial", GetDriveSerialNumber(Config.GetOption("Folder2", "")))
            Config.Store()
        End If

        SetupColumnIcon()
        SetupProfileColumnIcon()

    End Sub
    ''' <summary>
    ''' Asks for confirmation, defaulting to No, then hands the selected items of the given list to
    ''' bgwDeleteSelectedFiles. The working folder is chosen by control name: lstFolder1 means
    ''' Folder 1, and any other list means Folder 2.
    ''' </summary>
    Private Sub DeleteFiles(ByVal theListView As SyncListView)
        If theListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' All five selection workers are checked because every selection command refills
        ' tmpSelectedFileIDs and a working-folder field before starting its worker, and would
        ' overwrite them while another worker is running.
        If Not bgwExcludeFilesTemp.IsBusy And Not bgwExcludeFiles.IsBusy And Not bgwCopySelectedFiles.IsBusy And Not bgwDeleteSelectedFiles.IsBusy And Not bgwCopyFileList.IsBusy Then
            If theListView.SelectedItems.Count > 0 Then
                If MsgBox("Are you sure you wish to delete these " & theListView.SelectedItems.Count & " files?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Are you sure?") = MsgBoxResult.No Then
                    Exit Sub
                End If

                If theListView.Name = "lstFolder1" Then
                    ' Delete records its folder in strDeleteWorkingFolder; the other selection
                    ' commands share strCopyWorkingFolder.
                    strDeleteWorkingFolder = syncer.Folder1
                Else
                    strDeleteWorkingFolder = syncer.Folder2
                End If
                SetStatus("Deleting files...", False, False, False)

                ' The selection is captured into tmpSelectedFileIDs on the UI thread just before
                ' the worker starts.
                CopySelectedItemsToTempArray(theListView)

                bgwDeleteSelectedFiles.RunWorkerAsync()
            End If
        Else
            MsgBox("An operation is already in progress. Please wait until it is finished.", vbExclamation)
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as DeleteFiles but with no confirmation, and starts
    ''' bgwExcludeFilesTemp.
    ''' </summary>
    Private Sub ExcludeFilesTemp(ByVal theListView As SyncListView)
        If theListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If Not bgwExcludeFilesTemp.IsBusy And Not bgwExcludeFiles.IsBusy And Not bgwCopySelectedFiles.IsBusy And Not bgwDeleteSelectedFiles.IsBusy And Not bgwCopyFileList.IsBusy Then
            If theListView.SelectedItems.Count > 0 Then
                If theListView.Name = "lstFolder1" Then
                    strCopyWorkingFolder = syncer.Folder1
                Else
                    strCopyWorkingFolder = syncer.Folder2
                End If
                SetStatus("Excluding selected files...", False, False, False)

                CopySelectedItemsToTempArray(theListView)

                bgwExcludeFilesTemp.RunWorkerAsync()
            End If
        Else
            MsgBox("An operation is already in progress. Please wait until it is finished.", vbExclamation)
        End If
    End Sub
    ''' <summary>
    ''' Matches ExcludeFilesTemp except that it starts bgwExcludeFiles.
    ''' </summary>
    Private Sub ExcludeFiles(ByVal theListView As SyncListView)
        If theListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If Not bgwExcludeFilesTemp.IsBusy And Not bgwExcludeFiles.IsBusy And Not bgwCopySelectedFiles.IsBusy And Not bgwDeleteSelectedFiles.IsBusy And Not bgwCopyFileList.IsBusy Then
            If theListView.SelectedItems.Count > 0 Then
                If theListView.Name = "lstFolder1" Then
                    strCopyWorkingFolder = syncer.Folder1
                Else
                    strCopyWorkingFolder = syncer.Folder2
                End If
                SetStatus("Excluding selected files...", False, False, False)

                CopySelectedItemsToTempArray(theListView)

                bgwExcludeFiles.RunWorkerAsync()
            End If
        Else
            MsgBox("An operation is already in progress. Please wait until it is finished.", vbExclamation)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same busy check, folder choice and selection capture, and starts bgwCopyFileList to
    ''' copy the file list as text.
    ''' </summary>
    Private Sub CopyFilesStringList(ByVal theListView As SyncListView)
        If theListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If Not bgwExcludeFilesTemp.IsBusy And Not bgwExcludeFiles.IsBusy And Not bgwCopySelectedFiles.IsBusy And Not bgwDeleteSelectedFiles.IsBusy And Not bgwCopyFileList.IsBusy Then
            If theListView.SelectedItems.Count > 0 Then
                If theListView.Name = "lstFolder1" Then
                    strCopyWorkingFolder = syncer.Folder1
                Else
                    strCopyWorkingFolder = syncer.Folder2
                End If
                SetStatus("Copying file list as text...", False, False, False)

                CopySelectedItemsToTempArray(theListView)

                bgwCopyFileList.RunWorkerAsync()
            End If
        Else
            MsgBox("An operation is already in progress. Please wait until it is finished.", vbExclamation)
        End If
    End Sub
    ''' <summary>
    ''' Starts bgwCopySelectedFiles for the selected items, recording the side they were selected
    ''' from as the working folder.
    ''' </summary>
    Private Sub CopyFiles(ByVal theListView As SyncListView)
        If theListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If Not bgwExcludeFilesTemp.IsBusy And Not bgwExcludeFiles.IsBusy And Not bgwCopySelectedFiles.IsBusy And Not bgwDeleteSelectedFiles.IsBusy And Not bgwCopyFileList.IsBusy Then
            If theListView.SelectedItems.Count > 0 Then
                If theListView.Name = "lstFolder1" Then
                    strCopyWorkingFolder = syncer.Folder1
                Else
                    strCopyWorkingFolder = syncer.Folder2
                End If
                SetStatus("Copying files...", False, False, False)

                CopySelectedItemsToTempArray(theListView)

                bgwCopySelectedFiles.RunWorkerAsync()
            End If
        Else
            MsgBox("An operation is already in progress. Please wait until it is finished.", vbExclamation)
        End If

    End Sub
    ''' <summary>
    ''' Resizes tmpSelectedFileIDs to exactly the number of selected items, because ReDim takes the
    ''' upper bound (3 selected gives indexes 0 to 2), then copies the selected items into it from
    ''' index 0. Callers reach it only with at least one item selected.
    ''' </summary>
    Private Sub CopySelectedItemsToTempArray(ByRef theListView As SyncListView)
        ReDim tmpSelectedFileIDs(theListView.SelectedItems.Count - 1)
        theListView.SelectedItems.CopyTo(tmpSelectedFileIDs, 0)
    End Sub

End Class
