Imports System.ComponentModel
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Taskbar

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Background Worker - Copy Files"

    ''' <summary>
    ''' Runs on the worker thread and walks the sync job list once, copying, deleting or skipping
    ''' each job. Outcomes are counted in intSynced, intSkipped, intDeleted and intSyncErrors, which the
    ''' completion handler reports.
    ''' </summary>
    Private Sub bgwFileCopy_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwFileCopy.DoWork
        'triggers when background worker starts - copy files

        'start stopwatch
        StopWatchStart(stopwatchType.FileCopy)

        'variables		
        Dim totalFiles As Long = syncer.lstSyncJob.Distinct.Count
        Dim counter As Long = 0
        Dim lastDirectory As String = ""
        Dim bolDirDeletePending As Boolean = False
        Dim bolCopyFallback As Boolean = False

        Dim srcAttributes As IO.FileAttributes
        Dim bolAttributesSet As Boolean

        'reset counters
        intSyncErrors = 0
        intSynced = 0
        intDeleted = 0
        intSkipped = 0

        'start shadow copy service
        If bolUseShadowCopy = True Then
            ShadowCopyPrep()
            'prevent copying while init is occurring
            If bgwShadowCopyInit.IsBusy Then
                ' Polls every 500 ms on this worker thread, so no copy starts while shadow copy
                ' init is still running.
                Do While bgwShadowCopyInit.IsBusy = True
                    System.Threading.Thread.Sleep(500)
                Loop
            End If
        End If

        'get options
        Dim logSkipped As Boolean = My.Settings.LogSkipped
        Dim logExcluded As Boolean = My.Settings.LogExcluded
        Dim logNew As Boolean = My.Settings.LogNew
        Dim logUpdated As Boolean = My.Settings.LogUpdated

        'populate datagridview
        For Each SyncJob In syncer.lstSyncJob.OrderByDescending(Function(x) x.PathFolder).Distinct()

            'check cancellation before each run
            If bgwFileCopy.CancellationPending Then
                LogText("Sync manually cancelled.")
                e.Cancel = True
                Exit Sub
            End If

            'catch any error while processing job item
            Try
                bolAttributesSet = False

                'check if folder has changed
                If getFolderFromFullFilePath(SyncJob.Source, True) <> lastDirectory And bolDirDeletePending = True Then

                    'delete folder if changed
                    If Directory.GetFiles(lastDirectory).Count = 0 AndAlso Directory.GetDirectories(lastDirectory).Count = 0 Then
                        ' The delete is not recursive and runs only when both the file and
                        ' subfolder counts are zero, so a folder that still holds anything is
                        ' never removed. A folder that cannot be deleted is logged as an error, and
                        ' this job still runs.
                        Try
                            Call Directory.Delete(lastDirectory, False)
                            LogText("Empty folder deleted: " & lastDirectory)
                        Catch ex As Exception
                            intSyncErrors += 1
                            LogText("Error deleting folder " & lastDirectory & " - " & ex.Message)
                        End Try
                    End If
                End If

                'action for excluded
                If SyncJob.Excluded Then

                    'skipped
                    bolDirDeletePending = False
                    intSkipped += 1
                    If logExcluded Then
                        LogText("Skipped F" & SyncJob.FolderFrom + 1 & "-F" & SyncJob.FolderTo + 1 & " (excluded) " & SyncJob.Path)
                    End If

                Else

                    If SyncJob.FileOperation = Sync.SyncOperation.syncUnknown Then
                        'unknown, so skip

                        'skipped
                        bolDirDeletePending = False
                        intSkipped += 1
                        LogText("Skipped (unknown) " & SyncJob.Path)

                    Else

                        'action for copy, skip, or delete
                        If CustomConfig.Config.GetOption("SyncType", "") = SyncType.syncTwoWay Or (CustomConfig.Config.GetOption("SyncType", "") = SyncType.syncOneWay And SyncJob.FolderFrom = Sync.FolderType.folder1) Or (CustomConfig.Config.GetOption("SyncType", "") = SyncType.syncOneWayReversed And SyncJob.FolderFrom = Sync.FolderType.folder2) Then
                            'copy / update file

                            'report progress to file copy datagridview
                            bgwFileCopy.ReportProgress((counter / totalFiles) * 100, SyncJob.Path & "...")

                            'create directory where needed
                            Directory.CreateDirectory(Path.GetDirectoryName(SyncJob.Destination))

                            'perform copy
                            bolCopyFallback = False

                            'set read-only attrubute off if set for source
                            srcAttributes = File.GetAttributes(SyncJob.Source)
                            ' A read-only destination would make the overwrite fail. So the flag
                            ' is cleared on the source and, for updates, on the existing
                            ' destination, then set again on both after the copy.
                            If (srcAttributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                                bolAttributesSet = True
                                srcAttributes = RemoveAttribute(srcAttributes, IO.FileAttributes.ReadOnly)
                                File.SetAttributes(SyncJob.Source, srcAttributes)
                                If SyncJob.FileOperation = Sync.SyncOperation.syncUpdated Then
                                    File.SetAttributes(SyncJob.Destination, srcAttributes)
                                End If
                            Else
                                bolAttributesSet = False
                            End If

                            'sync file
                            If bolUseShadowCopy = True And ShadowCopy.bolShadowCopyNotSupported = False And ShadowCopy.bolShadowCopyReady = True Then
                                If ShadowCopy.ShadowCopyCopy(SyncJob.Source, SyncJob.Destination) = False Then
                                    ' Turns a failed shadow copy into an exception so it is
                                    ' counted and logged by the per-item Catch.
                                    Throw New FileNotFoundException
                                End If
                            Else
                                If bolUseShadowCopy = False Then
                                    FileIO.FileSystem.CopyFile(SyncJob.Source, SyncJob.Destination, True)
                                Else
                                    bolCopyFallback = True
                                    FileIO.FileSystem.CopyFile(SyncJob.Source, SyncJob.Destination, True)
                                End If
                            End If

                            'restore created and modified date
                            File.SetCreationTime(SyncJob.Destination, SyncJob.FileCreateDate)
                            File.SetLastWriteTime(SyncJob.Destination, SyncJob.FileModDate)

                            'reset read-only attrubute on
                            If bolAttributesSet = True Then
                                File.SetAttributes(SyncJob.Source, (File.GetAttributes(SyncJob.Source) Or FileAttributes.ReadOnly))
                                File.SetAttributes(SyncJob.Destination, (File.GetAttributes(SyncJob.Destination) Or FileAttributes.ReadOnly))
                            End If

                            Dim strCopyFallback As String
                            If bolCopyFallback = True Then
                                strCopyFallback = "Fallback copy - "
                            Else
                                strCopyFallback = ""
                            End If

                            'write status to log depending on file sync operation (new, updated etc.)
                            Select Case SyncJob.FileOperation
                                Case Sync.SyncOperation.syncNew
                                    'version new
                                    If logNew Then
                                        LogText(strCopyFallback & "F" & SyncJob.FolderFrom + 1 & "-F" & SyncJob.FolderTo + 1 & " (new) " & SyncJob.Path)
                                    End If
                                Case Sync.SyncOperation.syncUpdated
                                    'version updated
                                    If logUpdated Then
                                        LogText(strCopyFallback & "F" & SyncJob.FolderFrom + 1 & "-F" & SyncJob.FolderTo + 1 & " (updated) " & SyncJob.Path)
                                    End If
                                Case Sync.SyncOperation.syncUnknown
                                    'version unknown
                                    LogText(strCopyFallback & "? (unknown - not synced) " & SyncJob.Path)
                            End Select

                            bolDirDeletePending = False
                            intSynced += 1

                        Else
                            'any other sync direction, so ovewrite or just skip all files

                            'check if it's due to be deleted based on SyncGetAction value		
                            If SyncJob.Deleted Then
                                'delete

                                If CBool(CustomConfig.Config.GetOption("SyncDelete", "")) Then
                                    DeleteFile(SyncJob.Source)
                                    LogText("F" & SyncJob.FolderFrom + 1 & " (deleted) " & SyncJob.Path)
                                    ' Marks this job's folder as a removal candidate once the loop
                                    ' leaves it.
                                    bolDirDeletePending = True
                                    intDeleted += 1
                                Else
                                    'Skipped
                                    bolDirDeletePending = False
                                    intSkipped += 1
                                    'only log if requested
                                    If logSkipped = True Then
                                        LogText("Skipped F" & SyncJob.FolderFrom + 1 & "-F" & SyncJob.FolderTo + 1 & " (new) " & SyncJob.Path)
                                    End If
                                End If

                            Else
                                If SyncJob.FileOperation = Sync.SyncOperation.syncUpdated Then
                                    'updated file

                                    'Skipped
                                    bolDirDeletePending = False
                                    intSkipped += 1
                                    'only log if requested
                                    If logSkipped = True Then
                                        LogText("Skipped F" & SyncJob.FolderFrom + 1 & "-F" & SyncJob.FolderTo + 1 & " (updated) " & SyncJob.Path)
                                    End If
                                End If

                            End If

                        End If

                    End If

                End If

            Catch ex As Exception
                'catch and log problem with single item, and move on
                bolDirDeletePending = False
                'give the source back its read-only attribute
                If bolAttributesSet = True Then File.SetAttributes(SyncJob.Source, (File.GetAttributes(SyncJob.Source) Or FileAttributes.ReadOnly))
                intSyncErrors += 1
                LogText("Error syncing " & SyncJob.Path & " - " & ex.Message)
            End Try

            Try
                'get directory of current file
                lastDirectory = getFolderFromFullFilePath(SyncJob.Source, True)

            Catch ex As Exception
                lastDirectory = ""

            End Try
            'increment counter and update progress
            counter += 1

        Next

        'check to see if last folder change requires deleting previous folder
        If bolDirDeletePending = True AndAlso Directory.GetFiles(lastDirectory).Count = 0 AndAlso Directory.GetDirectories(lastDirectory).Count = 0 Then
            Try
                Call Directory.Delete(lastDirectory, False)
                LogText("Empty folder deleted: " & lastDirectory)
            Catch ex As Exception
                intSyncErrors += 1
                LogText("Error deleting folder " & lastDirectory & " - " & ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' value is a percentage from 0 to 100. marquee shows indeterminate progress in both the window
    ''' and the taskbar and ignores value.
    ''' </summary>
    Private Sub UpdateProgress(value As Integer, marquee As Boolean)
        'updates progress bar in window, and taskbar progress bar

        'update progressbar in windows control
        Try
            'set progressbar in windows control
            If marquee Then
                pgrBarFileCopy.Style = ProgressBarStyle.Marquee
            Else
                pgrBarFileCopy.Style = ProgressBarStyle.Blocks
                ' An out-of-range value throws and is logged below rather than stopping the
                ' caller.
                pgrBarFileCopy.Value = value
            End If
        Catch ex As Exception
            LogText("Error - Progressbar: " & ex.Message)
        End Try

        'update progress bar in taskbar
        If Visible Then
            Try
                If TaskbarManager.IsPlatformSupported Then
                    If marquee Then
                        'marquee
                        TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.Indeterminate)
                    Else
                        ' Both 0 and 100 clear the taskbar bar, so a finished run leaves no full
                        ' bar on the taskbar icon.
                        If value = 0 Or value = 100 Then
                            TaskbarManager.Instance.SetProgressValue(0, 100)
                            TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.NoProgress)
                        Else
                            'running
                            TaskbarManager.Instance.SetProgressState(TaskbarProgressBarState.Normal)
                            TaskbarManager.Instance.SetProgressValue(value, 100)
                        End If
                    End If
                End If

            Catch ex As Exception
                LogText("Error - Taskbar progressbar: " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub bgwFileCopy_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwFileCopy.RunWorkerCompleted
        'triggers function when process is completed - update status

        'stop stopwatch
        StopWatchReport(stopwatchType.FileCopy)

        'dispose shadow copy service
        ShadowCopy.ShadowCopyDispose(False)

        'change icon in taskbar
        NotifyIcon1.Icon = My.Resources.TrayIcon02_01
        mnuSyncSync.Text = "Sync"
        ' Sync stays disabled until the next successful compare enables it again.
        mnuSyncSync.Enabled = False

        'reset progressbar
        UpdateProgress(0, False)

        'add results (also delayed to prevent early update to status bar as a result of log function)
        If intSyncErrors > 0 Or e.Cancelled Then
            'there were errors, or the sync was cancelled
            SetSyncResult(SyncResult.resultErrors, False)
            ' Elapsed time sums the file build, compare and copy stopwatches, so it includes the
            ' build and compare times recorded by the last compare.
            SetStatus("Sync complete. " & Format(intSynced, "N0") & " synced, " & Format(intSkipped, "N0") & " skipped, " & Format(intDeleted, "N0") & " deleted, " & Format(intSyncErrors, "N0") & " errors. " & ConvertMiliSeconds(stpWatchFileBuild.ElapsedMilliseconds + stpWatchCompare.ElapsedMilliseconds + stpWatchCopy.ElapsedMilliseconds) & " elapsed.", True, False, False)
            SetProfileInfo("Last sync details: " & Format(intSynced, "N0") & " synced, " & Format(intSkipped, "N0") & " skipped, " & Format(intDeleted, "N0") & " deleted, " & Format(intSyncErrors, "N0") & " errors. " & ConvertMiliSeconds(stpWatchFileBuild.ElapsedMilliseconds + stpWatchCompare.ElapsedMilliseconds + stpWatchCopy.ElapsedMilliseconds) & " elapsed. Folder sizes: " & ConvertBytes(lngFolder1Size) & " / " & ConvertBytes(lngFolder2Size))
        Else
            'success
            SetSyncResult(SyncResult.resultSuccess, False)
            SetStatus("Sync complete. " & Format(intSynced, "N0") & " synced, " & Format(intSkipped, "N0") & " skipped, " & Format(intDeleted, "N0") & " deleted, " & Format(intSyncErrors, "N0") & " errors. " & ConvertMiliSeconds(stpWatchFileBuild.ElapsedMilliseconds + stpWatchCompare.ElapsedMilliseconds + stpWatchCopy.ElapsedMilliseconds) & " elapsed.", False, True, False)
            SetProfileInfo("Last sync details: " & Format(intSynced, "N0") & " synced, " & Format(intSkipped, "N0") & " skipped, " & Format(intDeleted, "N0") & " deleted, " & Format(intSyncErrors, "N0") & " errors. " & ConvertMiliSeconds(stpWatchFileBuild.ElapsedMilliseconds + stpWatchCompare.ElapsedMilliseconds + stpWatchCopy.ElapsedMilliseconds) & " elapsed. Folder sizes: " & ConvertBytes(lngFolder1Size) & " / " & ConvertBytes(lngFolder2Size))
        End If

        LogText("Sync complete. " & Format(intSynced, "N0") & " synced, " & Format(intSkipped, "N0") & " skipped, " & Format(intDeleted, "N0") & " deleted, " & Format(intSyncErrors, "N0") & " errors.")

        'close program on completion if commandline sent during launch
        If bolCommandLineRunAndExit = True Then
            CloseProgram()
        End If

        'auto sync changes
        If bolAutoSyncChanges Then
            RunCompare()
        End If

        'switch form find and form copy controls back on
        EnableControls(buttonDisableType.disableNone)
        ' Sync-all applies to one compare-and-sync cycle only.
        bolSyncAll = False

    End Sub

    Private Sub bgwFileCopy_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwFileCopy.ProgressChanged
        'triggers when background worker process reports new progress - update progress bar
        UpdateProgress(e.ProgressPercentage, False)
        SetStatus(e.UserState, False, False, False)
    End Sub

#End Region '#BackgroundWorker - CopyFiles

#Region "Form Events"

    Private Sub lstFolder1_Scroll(sender As Object, e As EventArgs) Handles lstFolder1.Scroll
        'folder 1 scrolled - update folder 2's scroll position
        If lstFolder1.Items.Count > 0 Then
            ' Rows are shown side by side, so the same index is used as the top item in the other
            ' list.
            lstFolder2.TopItem = lstFolder2.Items(lstFolder1.TopItem.Index)
        End If
    End Sub

    Private Sub lstFolder2_Scroll(sender As Object, e As EventArgs) Handles lstFolder2.Scroll
        'folder 2 scrolled - update folder 1's scroll position
        If lstFolder2.Items.Count > 0 Then
            lstFolder1.TopItem = lstFolder1.Items(lstFolder2.TopItem.Index)
        End If
    End Sub

    Private Sub lstFolder1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFolder1.SelectedIndexChanged
        'folder 1 selection changed - update folder 2's selected items
        If bolLstViewSelectionChanging = False Then
            bolLstViewSelectionChanging = True
            'carry out action
            If lstFolder1.SelectedItems.Count > 0 AndAlso lstFolder1.SelectedIndices(0) < lstFolder2.Items.Count Then
                lstFolder2.SelectedItems.Clear()
                For Each intIndex In lstFolder1.SelectedIndices
                    lstFolder2.Items(intIndex).Selected = True
                Next
            End If
            bolLstViewSelectionChanging = False
        End If
    End Sub

    Private Sub lstFolder2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFolder2.SelectedIndexChanged
        'folder 2 selection changed - update folder 1's selected items
        If bolLstViewSelectionChanging = False Then
            bolLstViewSelectionChanging = True
            'carry out action
            If lstFolder2.SelectedItems.Count > 0 AndAlso lstFolder2.SelectedIndices(0) < lstFolder1.Items.Count Then
                lstFolder1.SelectedItems.Clear()
                For Each intIndex In lstFolder2.SelectedIndices
                    lstFolder1.Items(intIndex).Selected = True
                Next
            End If
            bolLstViewSelectionChanging = False
        End If
    End Sub

#End Region '#Form Events

#Region "Background Worker - PerformSearch"

    ''' <summary>
    ''' Builds both file lists, then compares them, timing each stage separately.
    ''' </summary>
    Private Sub bgwFileSearch_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwFileSearch.DoWork
        'triggers function when process starts (async method)

        'start stopwatch
        StopWatchStart(stopwatchType.FileBuild)
        ' Reset before each compare; any nonzero count at completion blocks the automatic sync.
        cmpErrors = 0
        PerformSearch(bolFolderSearchAsync)
        StopWatchReport(stopwatchType.FileBuild)
        ' A cancelled search skips the compare, so the compare stopwatch and results are not
        ' updated.
        If bgwFileSearch.CancellationPending = False Then
            StopWatchStart(stopwatchType.FileCompare)
            CompareFiles()
            StopWatchReport(stopwatchType.FileCompare)
        End If

    End Sub

    Private Sub bgwFileSearch_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwFileSearch.RunWorkerCompleted
        'triggers function when process is completed (async method)

        'report results
        If mnuSyncCompare.Text = "Cancel" Then
            'scan wasn't cancelled

            'display file totals
            Try
                'change icon in taskbar
                NotifyIcon1.Icon = My.Resources.TrayIcon02_01

                lblFolder1.Text = Format(syncer.files1.Count, "N0") & " files total (" & ConvertBytes(lngFolder1Size) & ")."
                lblFolder2.Text = Format(syncer.files2.Count, "N0") & " files total (" & ConvertBytes(lngFolder2Size) & ")."
                SetStatus("Loading file lists into view...", False, False, False)
                lblFolder1.Refresh()
                lblFolder2.Refresh()

                LoadListViewFolders(False)

                ' Any search or compare error blocks the automatic sync, and a command-line run
                ' then closes without syncing.
                If cmpErrors = 0 Then
                    'set statuses
                    Dim strStatus As String = Format(syncer.lstSyncJob.Distinct.Count, "N0") & " files require syncing. " & Format(filCountActual, "N0") & " will be synced (" & ConvertBytes(lngFolderSyncSize) & ")."
                    LogText("Difference lists: F1 = " & Format(firstNotSecond.Count, "N0") & ", F2 = " & Format(secondNotFirst.Count, "N0"))
                    LogText(strStatus)
                    SetStatus(strStatus, False, False, False)

                    UpdateProgress(0, False)
                    mnuSyncCompare.Text = "Compare"
                    mnuSyncSync.Enabled = True

                    ' A command-line run always proceeds to sync, even when nothing differs.
                    ' Otherwise sync starts only for auto sync with files to copy, or for
                    ' sync-all.
                    If bolCommandLineRunAndExit = True Then
                        'run sync
                        RunSync()
                    Else
                        If bolAutoSyncChanges And filCountActual > 0 Then
                            'run sync
                            RunSync()
                        ElseIf bolSyncAll = True Then
                            'run sync
                            RunSync()
                        End If
                    End If

                    'switch form find and form sync controls back on
                    EnableControls(buttonDisableType.disableNone)
                Else
                    LogText("Error - " & Format(cmpErrors, "N0") & " problem(s) occurred during file search/compare.")
                    SetStatus(Format(cmpErrors, "N0") & " error(s) occurred during file search/compare.", True, False, False)
                    SetSyncResult(SyncResult.resultErrors, False)

                    'enable copy button and reset progress bar
                    UpdateProgress(0, False)
                    mnuSyncCompare.Text = "Compare"
                    mnuSyncSync.Enabled = True

                    'close program on completion if commandline sent during launch
                    If bolCommandLineRunAndExit = True Then
                        CloseProgram()
                    End If

                    'switch form find and form sync controls back on
                    EnableControls(buttonDisableType.disableNone)
                    bolSyncAll = False
                End If

            Catch ex As Exception
                'other error occurred
                LogText("Error loading file lists - " & ex.Message)
                SetStatus("Error loading file lists - " & ex.Message, True, False, False)
                SetProfileInfo("Last compare failed to load file lists.")
                SetSyncResult(SyncResult.resultErrors, False)
                mnuSyncCompare.Text = "Compare"
                If bolCommandLineRunAndExit = True Then CloseProgram()
                EnableControls(buttonDisableType.disableSync)
                bolSyncAll = False
            End Try
        Else
            'scan was cancelled

            'change icon in taskbar
            NotifyIcon1.Icon = My.Resources.TrayIcon02_01
            UpdateProgress(0, False)
            lblFolder1.Text = "-"
            lblFolder2.Text = "-"
            SetStatus("Compare cancelled.", False, False, False)
            LogText("Compare cancelled.")
            mnuSyncCompare.Text = "Compare"
            ' After a cancelled compare the job list is incomplete, so sync stays disabled.
            EnableControls(buttonDisableType.disableSync)
            bolSyncAll = False
        End If
    End Sub

#End Region '#BackgroundWorker - PerformSearch

#Region "Browse Buttons"

    Private Sub butFolder1Browse_Click(sender As Object, e As EventArgs) Handles butFolder1Browse.Click
        'find button for folder1 pressed - show browse dialog and update text box if ok
        With dlgFolderBrowse
            .Description = "Select Folder 1 (left side)"
            If txtFolder1.Text <> "" Then .SelectedPath = txtFolder1.Text
            If .ShowDialog(Me) = DialogResult.OK Then txtFolder1.Text = .SelectedPath
        End With
    End Sub

    Private Sub butFolder2Browse_Click(sender As Object, e As EventArgs) Handles butFolder2Browse.Click
        'find button for folder2 pressed - show browse dialog and update text box if ok
        With dlgFolderBrowse
            .Description = "Select Folder 2 (right side)"
            If txtFolder2.Text <> "" Then .SelectedPath = txtFolder2.Text
            Dim result As DialogResult = .ShowDialog()
            If result = DialogResult.OK Then txtFolder2.Text = dlgFolderBrowse.SelectedPath
        End With
    End Sub

#End Region '#Browse Buttons

#Region "Listview Context Menu"

    Private Sub mnuFolder1Open_Click(sender As Object, e As EventArgs) Handles lstFolder1.DoubleClick, mnuFolder1Open.Click
        'open selected file (folder1)
        Try
            If lstFolder1.SelectedItems.Count = 0 Then
                Exit Sub
            Else
                ' The item text is appended to Folder1 by plain concatenation, so together they
                ' must form the full file path.
                Process.Start(New ProcessStartInfo(syncer.Folder1 & lstFolder1.SelectedItems(0).Text) With {.UseShellExecute = True})
            End If
        Catch ex As Exception
            MsgBox("Error opening file: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mnuFolder1Browse_Click(sender As Object, e As EventArgs) Handles mnuFolder1Browse.Click
        'select selected file in windows explorer (folder1)
        Try
            If lstFolder1.SelectedItems.Count = 0 Then
                Exit Sub
            Else
                Dim strPath As String = syncer.Folder1 & lstFolder1.SelectedItems(0).Text
                Dim strDir As String = Path.GetDirectoryName(strPath)
                ' Explorer's /select highlights the file. When the file does not exist, its folder
                ' is opened instead.
                If File.Exists(strPath) Then
                    Diagnostics.Process.Start("explorer", "/select,""" & strPath & """")
                Else
                    Diagnostics.Process.Start("explorer", """" & strDir & """")
                End If
            End If
        Catch ex As Exception
            MsgBox("Error browsing to file path: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mnuFolder1Copy_Click(sender As Object, e As EventArgs) Handles mnuFolder1Copy.Click
        'copy a file (folder 1)
        CopyFiles(lstFolder1)
    End Sub

#End Region '#Listview Context Menu

End Class
