Imports System.Collections.Concurrent
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.IO

Partial Public Class Form1
    Inherits Form

#Region "Toolbar/profile clicks"

    ''' <summary>
    ''' Renames the current profile's .cfg file, then reloads the profile list and the profile from
    ''' its new path. A typed name of "Work" becomes "Work.cfg" in strProfileFolder.
    ''' </summary>
    Private Sub butProfileRename_Click(sender As Object, e As EventArgs) Handles mnuMainProfileRename.Click
        Dim strNewName As String

        ' The default answer is the current profile name without folder or extension, so accepting
        ' it unchanged hits the "already exists" check.
        strNewName = InputBox("Enter the new profile name: ", "Profile rename", Path.GetFileNameWithoutExtension(My.Settings.Profile))

        ' InputBox returns an empty string on Cancel, so Cancel and a blank entry both leave
        ' everything as it was.
        If strNewName = "" Then Exit Sub
        If strNewName.EndsWith(".cfg") = False Then strNewName = strNewName & ".cfg"
        If File.Exists(strProfileFolder & "\" & strNewName) Then
            MsgBox("A profile with this name already exists.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' If the rename throws, the method exits before My.Settings.Profile changes, so the
        ' setting still names the file that remains on disk.
        Try
            FileSystem.Rename(My.Settings.Profile, strProfileFolder & "\" & strNewName)
        Catch ex As Exception
            MsgBox("Error renaming profile: " & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        My.Settings.Profile = strProfileFolder & "\" & strNewName
        My.Settings.Save()

        ' Kept False during the reload so handlers fired by LoadSettings and
        ' SelectCorrectProfileRow only update controls. They do not store the loaded values back
        ' into the config.
        bolFormIsLoaded = False
        mnuSyncSync.Enabled = False
        mnuSyncSyncChanges.Checked = False
        mnuSyncMonitor.Checked = False
        ' Stopping the monitor and discarding both file lists and every queued job keeps a later
        ' sync from acting on results from before the rename. mnuSyncSync stays disabled here.
        StopMonitor()
        syncer.files1.Clear()
        syncer.files2.Clear()
        syncer.lstSyncJob = New ConcurrentBag(Of Sync.SyncJob)
        lstFolder1.Items.Clear()
        lstFolder2.Items.Clear()
        lblFolder1.Text = "-"
        lblFolder2.Text = "-"
        SetStatus("-", False, False, False)
        ' OpenSettings runs before LoadSettings so the controls are filled from the renamed file.
        ' LoadProfiles then rebuilds the list so the row shows the new name.
        OpenSettings()
        LoadSettings()
        LoadProfiles(False)
        SelectCorrectProfileRow()
        bolFormIsLoaded = True

    End Sub

    ''' <summary>
    ''' The tray menu's Sync All item calls the same SyncAll routine.
    ''' </summary>
    Private Sub butSyncAll_Click(sender As Object, e As EventArgs) Handles mnuMainSyncAll.Click
        SyncAll()
    End Sub

#End Region

#Region "Sync all"

    ''' <summary>
    ''' Runs on the worker thread. The position in lstViewCopy is sent as the row index into
    ''' lstProfiles, so both must hold the profiles in the same order. Each profile is handled in
    ''' two UI stages, then the loop waits for that profile to finish.
    ''' </summary>
    Private Sub bgwSyncAll_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwSyncAll.DoWork
        Dim intCounter As Integer

        intCounter = 0

        ' Stays False for the whole run so row selection and checkbox changes made by stage 0 do
        ' not trigger their own loads or config writes. RunWorkerCompleted sets it back to True.
        bolFormIsLoaded = False

        For Each itm As ListViewItem In lstViewCopy
            ' Cancellation is only checked before a profile starts. A profile already being waited
            ' on must finish, and clear bolSyncAll, before the cancel takes effect.
            If bgwSyncAll.CancellationPending = True Then
                LogText("Sync all manually cancelled.")
                Exit Sub
            End If

            ' Set before the two reports so the wait loop below holds the worker until the UI side
            ' clears it.
            bolSyncAll = True

            'Profile and select
            bgwSyncAll.ReportProgress(0, intCounter)

            'Included?
            bgwSyncAll.ReportProgress(1, intCounter)

            ' ReportProgress posts to the UI thread, so stage 0 (load) and stage 1 (compare or
            ' skip) run there in order while this thread polls every 25 ms. Stage 1 clears the
            ' flag at once for an excluded profile. Otherwise the loop waits until the flag is
            ' False again.
            While bolSyncAll = True
                Threading.Thread.Sleep(25)
            End While

            intCounter += 1
        Next

    End Sub

    ''' <summary>
    ''' ProgressPercentage is used as a stage code, not a percentage, and UserState carries the
    ''' lstProfiles row index.
    ''' </summary>
    Private Sub bgwSyncAll_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwSyncAll.ProgressChanged
        Select Case e.ProgressPercentage
            Case 0
                ' Selecting the row runs lstProfiles_SelectedIndexChanged, which records
                ' intLastSelectedProfileIndex. Because bolFormIsLoaded is False, that handler does
                ' nothing more, and the load below then reads the row chosen here.
                lstProfiles.Items.Item(e.UserState).Selected = True
                lstProfiles.Items.Item(e.UserState).Focused = True
                lstProfiles.Items(e.UserState).EnsureVisible()
                mnuSyncSync.Enabled = False
                StopMonitor()
                syncer.files1.Clear()
                syncer.files2.Clear()
                syncer.lstSyncJob = New ConcurrentBag(Of Sync.SyncJob)
                lstFolder1.Items.Clear()
                lstFolder2.Items.Clear()
                lblFolder1.Text = "-"
                lblFolder2.Text = "-"
                SetStatus("-", False, False, False)
                ' Builds the profile path from the row text. Row "Work" gives strProfileFolder &
                ' "\Work.cfg".
                My.Settings.Profile = strProfileFolder & "\" & lstProfiles.Items.Item(intLastSelectedProfileIndex).Text & ".cfg"
                OpenSettings()
                LoadSettings()
            Case 1
                ' Stage 1 runs after stage 0 has called LoadSettings, so the checkbox reflects the
                ' profile just loaded.
                If chkSyncAllInclude.Checked = True Then
                    ' bolSyncAll stays True here, so the worker keeps waiting while the compare
                    ' and sync for this profile run.
                    RunCompare()
                Else
                    LogText("Profile skipped.")
                    bolSyncAll = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once DoWork returns, whether the loop finished or was cancelled, and
    ''' turns the form's handlers and controls back on.
    ''' </summary>
    Private Sub bgwSyncAll_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwSyncAll.RunWorkerCompleted
        Dim strReturn As String

        bolFormIsLoaded = True
        EnableControls(buttonDisableType.disableNone)

        'Update UI, stop timer, close program if schedule mode
        mnuMainSyncAll.Text = "Sync All"
        mnuTraySyncAll.Text = "Sync All"

        LogText("Sync all completed.")

        ' StopWatchReport returns text that is added to the completion status.
        strReturn = StopWatchReport(stopwatchType.FileSyncAll)
        SetStatus("Sync all completed. " & strReturn, False, False, False)

        ' When started by the command-line sync-all option, the program closes once the run ends.
        If bolCommandLineSyncAllAndExit = True Then CloseProgram()

    End Sub

#End Region

#Region "Folder browse"

    ''' <summary>
    ''' Opens Explorer only for a non-empty path that exists. The path is wrapped in quotes so
    ''' spaces reach Explorer as one argument.
    ''' </summary>
    Private Sub butF1FolderBrowse_Click(sender As Object, e As EventArgs) Handles butF1FolderBrowse.Click
        Try
            If txtFolder1.Text <> "" Then
                If Directory.Exists(txtFolder1.Text) Then
                    Process.Start("explorer", """" & txtFolder1.Text & """")
                End If
            End If
        Catch ex As Exception
            MsgBox("Error browsing to path: " & Err.Description, vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the Folder 1 button, using the Folder 2 path.
    ''' </summary>
    Private Sub butF2FolderBrowse_Click(sender As Object, e As EventArgs) Handles butF2FolderBrowse.Click
        Try
            If txtFolder2.Text <> "" Then
                If Directory.Exists(txtFolder2.Text) Then
                    Process.Start("explorer", """" & txtFolder2.Text & """")
                End If
            End If
        Catch ex As Exception
            MsgBox("Error browsing to path: " & Err.Description, vbCritical)
        End Try
    End Sub
#End Region

#Region "Column sort"

    ''' <summary>
    ''' Both folder lists share one sort state. Clicking a new column sorts it ascending, and
    ''' clicking the same column again flips the direction. For example, column 2 ascending, click 2
    ''' gives descending, then click 3 gives column 3 ascending.
    ''' </summary>
    Private Sub lstFolder1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstFolder1.ColumnClick, lstFolder2.ColumnClick
        ' Check if its a different column
        If e.Column <> sortedColumn Then
            ' Set the sort column to the new column.
            sortedAsc = True
            sortedColumn = e.Column
        Else
            'Flip sort
            sortedAsc = Not sortedAsc
            sortedColumn = e.Column
        End If

        ' The column and direction are stored right away, so the order holds after a restart.
        CustomConfig.Config.SetOption("SortColumn", sortedColumn)
        CustomConfig.Config.SetOption("SortAsc", sortedAsc)
        CustomConfig.Config.Store()

        ' Reset ALL the headers to not show the sort icon
        For i As Integer = 0 To lstFolder1.Columns.Count - 1
            lstFolder1.Columns.Item(i).ImageIndex = -1
            lstFolder1.Columns.Item(i).TextAlign = HorizontalAlignment.Left
        Next

        For i As Integer = 0 To lstFolder2.Columns.Count - 1
            lstFolder2.Columns.Item(i).ImageIndex = -1
            lstFolder2.Columns.Item(i).TextAlign = HorizontalAlignment.Left
        Next

        'Show sort indicator
        If sortedAsc = True Then
            ' Header image 6 marks ascending and 7 marks descending, and the same index goes on
            ' both lists.
            lstFolder1.Columns.Item(sortedColumn).ImageIndex = 6
            lstFolder2.Columns.Item(sortedColumn).ImageIndex = 6
        Else
            lstFolder1.Columns.Item(sortedColumn).ImageIndex = 7
            lstFolder2.Columns.Item(sortedColumn).ImageIndex = 7
        End If

        ' The lists are rebuilt so the rows appear in the new order.
        LoadListViewFolders(True)

    End Sub

#End Region

#Region "form settings"

    ''' <summary>
    ''' Show comes before restoring the window state because Form1_Shown hides the form when it
    ''' starts minimised.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' When the form starts minimised it is hidden, leaving only the tray icon. The bolFormIsLoaded
    ''' check makes the setup block run once, on the first show.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Check if minimized to tray
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
        End If

        If bolFormIsLoaded = False Then
            'First time this sub has been run
            CreateListViewBGImage()

            LoadProfiles(False)
            SelectCorrectProfileRow()
            ' The status line shows the profile name and its ProfileInfo, but only when the
            ' restored selection is not the first row.
            If intLastSelectedProfileIndex <> 0 Then SetStatus(lstProfiles.Items.Item(intLastSelectedProfileIndex).Text & " >> " & CustomConfig.Config.GetOption("ProfileInfo", ""), False, False, False)

            ' Set before RunAndExit and SyncAllAndExit so the profile loads those trigger run with
            ' the handlers active.
            bolFormIsLoaded = True

            'Possibly called by setup.exe
            RunAndExit()
            SyncAllAndExit()
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Clicking the picture cycles two-way, one-way, reversed, back to two-way. This relies on the
    ''' SyncType values matching the combo box indexes.
    ''' </summary>
    Private Sub picSyncType_Click(sender As Object, e As EventArgs) Handles picSyncType.Click
        Select Case cboSyncType.SelectedIndex
            Case SyncType.syncTwoWay
                cboSyncType.SelectedIndex = SyncType.syncOneWay
            Case SyncType.syncOneWay
                cboSyncType.SelectedIndex = SyncType.syncOneWayReversed
            Case SyncType.syncOneWayReversed
                cboSyncType.SelectedIndex = SyncType.syncTwoWay
        End Select
    End Sub

    ''' <summary>
    ''' Stores the include flag for the current profile and mirrors it in that row's Sync All column
    ''' as green "Included" or red "Excluded".
    ''' </summary>
    Private Sub chkSyncAllInclude_CheckedChanged(sender As Object, e As EventArgs) Handles chkSyncAllInclude.CheckedChanged
        If bolFormIsLoaded = True Then
            CustomConfig.Config.SetOption("SyncAllInclude", chkSyncAllInclude.Checked)
            CustomConfig.Config.Store()
            If chkSyncAllInclude.Checked = True Then
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstSyncAll).Text = "Included"
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstSyncAll).ForeColor = gblColourGreen
            Else
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstSyncAll).Text = "Excluded"
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstSyncAll).ForeColor = gblColourRed
            End If
        End If

    End Sub

    Private Sub butSettings_Click(sender As Object, e As EventArgs) Handles mnuMainSettings.Click
        frmSettings.Show()
    End Sub

    ''' <summary>
    ''' The Show filters are kept in My.Settings, so they apply to every profile. Profile options go
    ''' to CustomConfig instead.
    ''' </summary>
    Private Sub chkShowSkipped_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowSkipped.CheckedChanged
        If bolFormIsLoaded = True Then
            bolShowSkipped = chkShowSkipped.Checked
            My.Settings.ShowSkipped = chkShowSkipped.Checked
            My.Settings.Save()
            LoadListViewFolders(True)
        End If
    End Sub

    ''' <summary>
    ''' The row index is recorded on every change, even while bolFormIsLoaded is False. Sync All and
    ''' the rename reload depend on this.
    ''' </summary>
    Private Sub lstProfiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstProfiles.SelectedIndexChanged
        If lstProfiles.SelectedItems.Count > 0 Then intLastSelectedProfileIndex = lstProfiles.SelectedItems.Item(0).Index
        If bolFormIsLoaded = True Then
            If bolSilentProfileLoad = False Then
                If lstProfiles.SelectedItems.Count = 1 Then
                    ' Switching profiles is refused while a sync all, file search or file copy
                    ' worker is running.
                    If bgwSyncAll.IsBusy Or bgwFileSearch.IsBusy Or bgwFileCopy.IsBusy Then
                        MsgBox("You cannot change the profile while operations are in progress.", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    mnuSyncSync.Enabled = False
                    mnuSyncSyncChanges.Checked = False
                    mnuSyncMonitor.Checked = False
                    StopMonitor()
                    syncer.files1.Clear()
                    syncer.files2.Clear()
                    syncer.lstSyncJob = New ConcurrentBag(Of Sync.SyncJob)
                    lstFolder1.Items.Clear()
                    lstFolder2.Items.Clear()
                    lblFolder1.Text = "-"
                    lblFolder2.Text = "-"

                    ' The same reset as the rename path, followed by OpenSettings and LoadSettings
                    ' for the chosen row's .cfg file.
                    My.Settings.Profile = strProfileFolder & "\" & lstProfiles.Items.Item(intLastSelectedProfileIndex).Text & ".cfg"
                    OpenSettings()
                    LoadSettings()
                    SetStatus(lstProfiles.Items.Item(intLastSelectedProfileIndex).Text & " >> " & CustomConfig.Config.GetOption("ProfileInfo", ""), False, False, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only saved after load, so restoring the splitter position at startup does not write the
    ''' value back.
    ''' </summary>
    Private Sub SplitContainerEx1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainerEx1.SplitterMoved
        If bolFormIsLoaded = True Then
            My.Settings.SplitterDistance = SplitContainerEx1.SplitterDistance
            My.Settings.Save()
        End If
    End Sub

#Region "Copy to clipboard"
    ''' <summary>
    ''' Copies the Folder 1 path of the selected profile row.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        If lstProfiles.SelectedItems.Count = 0 Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetText(lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstFolder1).Text)
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        If lstProfiles.SelectedItems.Count = 0 Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetText(lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstFolder2).Text)
    End Sub

    ''' <summary>
    ''' The clipboard is cleared either way, but text is only set when the exclusions are non-empty,
    ''' because Clipboard.SetText rejects an empty string.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Dim strExclusions As String

        If lstProfiles.SelectedItems.Count = 0 Then Exit Sub

        strExclusions = lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstExclusions).Text

        Clipboard.Clear()
        If strExclusions <> "" Then Clipboard.SetText(strExclusions)

    End Sub
#End Region

    ''' <summary>
    ''' Opens the folder that holds the profile .cfg files.
    ''' </summary>
    Private Sub butProfilesBrowse_Click(sender As Object, e As EventArgs) Handles mnuMainProfileBrowse.Click
        Try
            Process.Start("explorer", """" & strProfileFolder & """")
        Catch ex As Exception
            MsgBox("Error browsing to profile path: " & Err.Description, vbCritical)
        End Try

    End Sub

    Private Sub butRefreshProfiles_Click(sender As Object, e As EventArgs) Handles mnuMainProfileRefresh.Click
        LoadProfiles(False)
    End Sub

    ''' <summary>
    ''' Opens Explorer on the selected profile's Folder 1 path without checking that it exists, so a
    ''' bad path surfaces through the catch.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Try
            If lstProfiles.SelectedItems.Count = 0 Then Exit Sub
            Process.Start("explorer", """" & lstProfiles.Items(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstFolder1).Text & """")

        Catch ex As Exception
            MsgBox("Error browsing to path: " & Err.Description, vbCritical)
        End Try
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        Try
            If lstProfiles.SelectedItems.Count = 0 Then Exit Sub
            Process.Start("explorer", """" & lstProfiles.Items(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstFolder2).Text & """")

        Catch ex As Exception
            MsgBox("Error browsing to path: " & Err.Description, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the shadow copy option for the current profile and mirrors it in that row as black
    ''' "Enabled" or grey "Disabled".
    ''' </summary>
    Private Sub chkShadowCopy_CheckedChanged(sender As Object, e As EventArgs) Handles chkShadowCopy.CheckedChanged
        If bolFormIsLoaded = True Then
            CustomConfig.Config.SetOption("ShadowCopy", chkShadowCopy.Checked)
            CustomConfig.Config.Store()
            If chkShadowCopy.Checked = True Then
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstShadowCopy).Text = "Enabled"
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstShadowCopy).ForeColor = gblColourBlack
            Else
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstShadowCopy).Text = "Disabled"
                lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstShadowCopy).ForeColor = gblColourGrey
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and picks the folders to snapshot from the stored SyncType, held as
    ''' the enum value in string form. Two-way passes both folders, one-way only Folder1, and
    ''' reversed only Folder2, with an empty second argument. An empty or unknown type initialises
    ''' nothing, and a failure is only logged.
    ''' </summary>
    Private Sub bgwShadowCopyInit_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwShadowCopyInit.DoWork
        Dim strType As String

        strType = CustomConfig.Config.GetOption("SyncType", "")

        If strType = CStr(SyncType.syncTwoWay) Then
            If ShadowCopyInitialise(syncer.Folder1, syncer.Folder2) = False Then
                LogText("Error - failed to initialise ShadowCopy.")
                Exit Sub
            End If
        ElseIf strType = CStr(SyncType.syncOneWay) Then
            If ShadowCopyInitialise(syncer.Folder1, "") = False Then
                LogText("Error - failed to initialise ShadowCopy.")
                Exit Sub
            End If
        ElseIf strType = CStr(SyncType.syncOneWayReversed) Then
            If ShadowCopyInitialise(syncer.Folder2, "") = False Then
                LogText("Error - failed to initialise ShadowCopy.")
                Exit Sub
            End If
        End If

    End Sub

    Private Sub bgwShadowCopyInit_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwShadowCopyInit.RunWorkerCompleted

    End Sub

    ''' <summary>
    ''' Same as the tray double-click: show, restore and bring to front.
    ''' </summary>
    Private Sub mnuTrayOpen_Click(sender As Object, e As EventArgs) Handles mnuTrayOpen.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
    End Sub

    Private Sub mnuTraySyncAll_Click(sender As Object, e As EventArgs) Handles mnuTraySyncAll.Click
        SyncAll()
    End Sub

    Private Sub mnuTrayExit_Click(sender As Object, e As EventArgs) Handles mnuTrayExit.Click
        CloseProgram()
    End Sub

    ''' <summary>
    ''' Each Show filter checkbox updates its global flag, saves it to My.Settings, and reloads the
    ''' folder lists with the new filter.
    ''' </summary>
    Private Sub chkShowDeleted_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowDeleted.CheckedChanged
        If bolFormIsLoaded = True Then
            bolShowDeleted = chkShowDeleted.Checked
            My.Settings.ShowDeleted = chkShowDeleted.Checked
            My.Settings.Save()
            LoadListViewFolders(True)
        End If
    End Sub

    Private Sub chkShowNew_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowNew.CheckedChanged
        If bolFormIsLoaded = True Then
            bolShowNew = chkShowNew.Checked
            My.Settings.ShowNew = chkShowNew.Checked
            My.Settings.Save()
            LoadListViewFolders(True)
        End If
    End Sub

    Private Sub chkShowUpdated_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowUpdated.CheckedChanged
        If bolFormIsLoaded = True Then
            bolShowUpdated = chkShowUpdated.Checked
            My.Settings.ShowUpdated = chkShowUpdated.Checked
            My.Settings.Save()
            LoadListViewFolders(True)
        End If
    End Sub

#Region "Copy file list"
    ''' <summary>
    ''' Builds full paths by joining strCopyWorkingFolder directly to each selected item's text.
    ''' Items with empty text are skipped and not counted. The results stay in strSelectedClipboard
    ''' for the completed handler.
    ''' </summary>
    Private Sub bgwCopyFileList_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwCopyFileList.DoWork
        lngSelectedFileCount = 0
        strSelectedFilePath = ""
        strSelectedErrors = ""
        intSelectedFilesGood = 0
        intSelectedFilesNotGood = 0
        strSelectedClipboard.Clear()

        If bgwCopyFileList.CancellationPending = True Then Exit Sub

        For i = 0 To UBound(tmpSelectedFileIDs)
            If bgwCopyFileList.CancellationPending = True Then Exit Sub
            If tmpSelectedFileIDs(i).Text <> "" Then
                lngSelectedFileCount += 1
                strSelectedFilePath = strCopyWorkingFolder & tmpSelectedFileIDs(i).Text
                Try
                    strSelectedClipboard.Add(strSelectedFilePath)
                    intSelectedFilesGood += 1
                Catch ex As Exception
                    If strSelectedErrors <> "" Then strSelectedErrors &= vbCrLf
                    strSelectedErrors &= strSelectedFilePath
                    intSelectedFilesNotGood += 1
                End Try
            End If
            ' Reports every 200 counted paths, for example at 200 and 400. Because the count only
            ' grows on non-empty items, a count of 0 or a run of skipped items after a multiple of
            ' 200 reports again.
            If lngSelectedFileCount Mod 200 = 0 Then bgwCopyFileList.ReportProgress(0)
        Next i
    End Sub

    ''' <summary>
    ''' Reads the count the worker keeps updating, so the number shown may already be ahead of the
    ''' report. The format shows 12345 as "12,345".
    ''' </summary>
    Private Sub bgwCopyFileList_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwCopyFileList.ProgressChanged
        SetStatus("Copying file list as text... " & Format(lngSelectedFileCount, "##,##0"), False, False, False)
    End Sub

    ''' <summary>
    ''' Joins the collected paths with CRLF. The clipboard is only set when at least one path
    ''' exists, and the status reports the count of paths added.
    ''' </summary>
    Private Sub bgwCopyFileList_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwCopyFileList.RunWorkerCompleted
        Dim strFiles As String

        'Copy to clipboard
        Clipboard.Clear()
        strFiles = ""

        Dim stringEnumerator As StringEnumerator
        stringEnumerator = strSelectedClipboard.GetEnumerator
        Do While (stringEnumerator.MoveNext)
            If strFiles <> "" Then strFiles = strFiles & vbCrLf
            strFiles = strFiles & stringEnumerator.Current
        Loop

        If strFiles <> "" Then Clipboard.SetText(strFiles)
        SetStatus(CStr(intSelectedFilesGood) & " files copied to clipboard as text.", False, False, False)
    End Sub

    Private Sub mnuFolder1CopyPathString_Click(sender As Object, e As EventArgs) Handles mnuFolder1CopyPathString.Click
        CopyFilesStringList(lstFolder1)
    End Sub

    Private Sub mnuFolder2CopyPathString_Click(sender As Object, e As EventArgs) Handles mnuFolder2CopyPathString.Click
        CopyFilesStringList(lstFolder2)
    End Sub
#End Region

#Region "Exclude files"
    ''' <summary>
    ''' Same pattern as the copy-file-list worker, but keeps the bare item text with no folder
    ''' prefix. Only paths whose lower-case form is not already in strExclude are added, so
    ''' strExclude entries must be lower case for that check to match.
    ''' </summary>
    Private Sub bgwExcludeFiles_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwExcludeFiles.DoWork
        lngSelectedFileCount = 0
        strSelectedFilePath = ""
        strSelectedErrors = ""
        intSelectedFilesGood = 0
        intSelectedFilesNotGood = 0
        strSelectedClipboard.Clear()

        If bgwExcludeFiles.CancellationPending = True Then Exit Sub

        For i = 0 To UBound(tmpSelectedFileIDs)
            If bgwExcludeFiles.CancellationPending = True Then Exit Sub
            If tmpSelectedFileIDs(i).Text <> "" Then
                lngSelectedFileCount += 1
                strSelectedFilePath = tmpSelectedFileIDs(i).Text   'Note no folder as these should be path agnostic
                Try
                    If strExclude.Contains(strSelectedFilePath.ToLower) = False Then
                        strSelectedClipboard.Add(strSelectedFilePath)
                        intSelectedFilesGood += 1
                    End If
                Catch ex As Exception
                    If strSelectedErrors <> "" Then strSelectedErrors &= vbCrLf
                    strSelectedErrors &= strSelectedFilePath
                    intSelectedFilesNotGood += 1
                End Try
            End If
            If lngSelectedFileCount Mod 200 = 0 Then bgwExcludeFiles.ReportProgress(0)
        Next i
    End Sub

    Private Sub bgwExcludeFiles_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwExcludeFiles.ProgressChanged
        SetStatus("Excluding files... " & Format(lngSelectedFileCount, "##,##0"), False, False, False)
    End Sub

    ''' <summary>
    ''' Joins the new exclusions with "|" and appends them. A "|" goes first unless the existing
    ''' text is empty or already ends in one. For example, "a.txt" plus b.txt and c.txt gives
    ''' "a.txt|b.txt|c.txt".
    ''' </summary>
    Private Sub bgwExcludeFiles_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwExcludeFiles.RunWorkerCompleted
        Dim strAdd As String

        'Copy to exclusions
        strAdd = ""
        Dim stringEnumerator As StringEnumerator
        stringEnumerator = strSelectedClipboard.GetEnumerator
        Do While (stringEnumerator.MoveNext)
            If strAdd <> "" Then strAdd = strAdd & "|"
            strAdd = strAdd & stringEnumerator.Current
        Loop

        If strAdd <> "" Then
            If strExclusionsText <> "" AndAlso Not strExclusionsText.EndsWith("|") Then strAdd = "|" & strAdd
            strExclusionsText &= strAdd
        End If

        'Update persistent setting
        CustomConfig.Config.SetOption("Excludes", strExclusionsText)
        CustomConfig.Config.Store()

        LoadExclusionsCombo()
        lstProfiles.Items.Item(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstExclusions).Text = strExclusionsText

        SetStatus(CStr(intSelectedFilesGood) & " files added to the exclusion list. Run another 'Compare' to see the results.", False, False, False)
    End Sub

    Private Sub mnuFolder1Exclude_Click(sender As Object, e As EventArgs) Handles mnuFolder1Exclude.Click
        ExcludeFiles(lstFolder1)
    End Sub

    Private Sub mnuFolder2Exclude_Click(sender As Object, e As EventArgs) Handles mnuFolder2Exclude.Click
        ExcludeFiles(lstFolder2)
    End Sub

#End Region

    ''' <summary>
    ''' Marks the first queued job whose Path equals the name exactly as skipped and excluded. It
    ''' only affects the current job bag, writes nothing to the stored exclusions, and has no effect
    ''' if no job matches.
    ''' </summary>
    Private Sub ExcludeFileTemporarily(strFileName As String)
        For Each job In syncer.lstSyncJob
            If job.Path = strFileName Then
                job.Skipped = True
                job.Excluded = True
                Exit For
            End If
        Next
    End Sub

End Class
