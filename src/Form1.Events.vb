' Handles the main form's events for a two-folder compare and sync tool: background workers that
' gather selected files onto the clipboard or delete them, file list menu actions, saving the
' folder text boxes, folder monitoring, search progress display, closing to the tray, and
' switching or deleting profiles. The copy and delete workers share one set of form-level
' counters, an error string and a path list. Each DoWork resets them first, and each
' RunWorkerCompleted reads them afterwards to build the status, log and message box, so running
' both workers at once would mix their results. File system watcher events start a new comparison
' only while no search or copy worker is busy. Profile changes follow a fixed order: clear
' bolFormIsLoaded so change handlers stop writing to the config, stop monitoring and clear sync
' state, reload settings and profiles, then set the flag again.
Imports System.Collections.Concurrent
Imports System.IO

Partial Public Class Form1
    Inherits Form

#Region "Background Worker Events"
    'copy selected
    Private Sub bgwCopySelectedFiles_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwCopySelectedFiles.DoWork
        ' The shared fields are reset before anything else because they still hold the last copy
        ' or delete run, and RunWorkerCompleted reports straight from them.
        lngSelectedFileCount = 0
        strSelectedFilePath = ""
        strSelectedErrors = ""
        intSelectedFilesGood = 0
        intSelectedFilesNotGood = 0
        strSelectedClipboard.Clear()

        If bgwCopySelectedFiles.CancellationPending Then Exit Sub

        ' Entries whose Text is empty are skipped and not counted. Each path is the working folder
        ' concatenated with the item text, with no separator added, so "C:\A\" and "x.txt" give
        ' "C:\A\x.txt".
        For n As Integer = 0 To UBound(tmpSelectedFileIDs)
            If bgwCopySelectedFiles.CancellationPending Then Exit For
            If tmpSelectedFileIDs(n).Text <> "" Then
                lngSelectedFileCount += 1
                strSelectedFilePath = strCopyWorkingFolder & tmpSelectedFileIDs(n).Text
                Try
                    ' No file is copied here: existing paths are only collected for the clipboard.
                    ' A missing file is logged with a reason, while an exception logs the bare
                    ' path.
                    If File.Exists(strSelectedFilePath) Then
                        strSelectedClipboard.Add(strSelectedFilePath)
                        intSelectedFilesGood += 1
                    Else
                        ' Every entry after the first starts on a new line, so the error text ends
                        ' up with one path per line.
                        If strSelectedErrors <> "" Then strSelectedErrors &= vbNewLine
                        strSelectedErrors &= strSelectedFilePath & " (does not exist)"
                        intSelectedFilesNotGood += 1
                    End If
                Catch ex As Exception
                    If strSelectedErrors <> "" Then strSelectedErrors &= vbNewLine
                    strSelectedErrors &= strSelectedFilePath
                    intSelectedFilesNotGood += 1
                End Try
            End If
            ' Progress is raised whenever the count is a multiple of 200, e.g. at 200 and 400 but
            ' not at 201. Blank entries leave the count unchanged, so they repeat the last report,
            ' and leading blanks report at 0. The percentage argument is unused because the
            ' handler reads the shared counter itself.
            If lngSelectedFileCount Mod 200 = 0 Then bgwCopySelectedFiles.ReportProgress(0)
        Next
    End Sub

    Private Sub bgwCopySelectedFiles_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwCopySelectedFiles.ProgressChanged
        ' Runs on the UI thread while the worker may still be incrementing the counter, so the
        ' number is a snapshot. "##,##0" shows 1200 as "1,200".
        SetStatus("Copying files... " & Format(lngSelectedFileCount, "##,##0"), False, False, False)
    End Sub

    Private Sub bgwCopySelectedFiles_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwCopySelectedFiles.RunWorkerCompleted
        ' The clipboard is replaced only when at least one file existed; otherwise its previous
        ' contents stay. Clipboard calls need the UI thread, which is why the list is built in
        ' DoWork but set here.
        If intSelectedFilesGood > 0 Then
            Clipboard.Clear()
            Clipboard.SetFileDropList(strSelectedClipboard)
        End If

        ' Success is judged by whether any error text was collected, so with no valid entries this
        ' still reports "0 files copied". After a cancel this also runs and shows the partial
        ' counts, because DoWork exits without setting e.Cancel.
        If strSelectedErrors = "" Then
            SetStatus(intSelectedFilesGood & " files copied to clipboard.", False, False, False)
            LogText("Copied " & intSelectedFilesGood & " files.")
        Else
            SetStatus(intSelectedFilesGood & " files copied to clipboard. " & intSelectedFilesNotGood & " files were not copied.", False, False, False)
            LogText("Copied " & intSelectedFilesGood & " files. " & intSelectedFilesNotGood & " files couldn't be copied.")
            MsgBox(intSelectedFilesGood & " files copied to clipboard. " & intSelectedFilesNotGood & " files were not copied: " & vbNewLine & Common.trimCharacters(strSelectedErrors, 500), MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same shared fields as the copy worker. The loop does not check CancellationPending,
    ''' so only the check before the loop can stop a delete run.
    ''' </summary>
    Private Sub bgwDeleteSelectedFiles_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwDeleteSelectedFiles.DoWork
        lngSelectedFileCount = 0
        strSelectedFilePath = ""
        strSelectedErrors = ""
        intSelectedFilesGood = 0
        intSelectedFilesNotGood = 0
        strSelectedClipboard.Clear()

        If bgwDeleteSelectedFiles.CancellationPending Then Exit Sub

        For n As Integer = 0 To UBound(tmpSelectedFileIDs)
            If tmpSelectedFileIDs(n).Text <> "" Then
                lngSelectedFileCount += 1
                ' Paths are built from strDeleteWorkingFolder, which is separate from the copy
                ' folder.
                strSelectedFilePath = strDeleteWorkingFolder & tmpSelectedFileIDs(n).Text
                Try
                    ' The file could vanish between the existence check and the delete. An
                    ' exception thrown by DeleteFile goes to the Catch and counts as not deleted,
                    ' with no reason attached.
                    If File.Exists(strSelectedFilePath) Then
                        DeleteFile(strSelectedFilePath)
                        intSelectedFilesGood += 1
                    Else
                        If strSelectedErrors <> "" Then strSelectedErrors &= vbNewLine
                        strSelectedErrors &= strSelectedFilePath & " (does not exist)"
                        intSelectedFilesNotGood += 1
                    End If
                Catch ex As Exception
                    If strSelectedErrors <> "" Then strSelectedErrors &= vbNewLine
                    strSelectedErrors &= strSelectedFilePath
                    intSelectedFilesNotGood += 1
                End Try
            End If
            If lngSelectedFileCount Mod 200 = 0 Then bgwDeleteSelectedFiles.ReportProgress(0)
        Next
    End Sub

    Private Sub bgwDeleteSelectedFiles_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwDeleteSelectedFiles.ProgressChanged
        SetStatus("Deleting files... " & Format(lngSelectedFileCount, "##,##0"), False, False, False)
    End Sub

    Private Sub bgwDeleteSelectedFiles_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwDeleteSelectedFiles.RunWorkerCompleted
        ' Unlike the copy handler, this shows a message box even when every delete succeeded.
        If strSelectedErrors = "" Then
            SetStatus(intSelectedFilesGood & " files were deleted successfully.", False, False, False)
            LogText("Deleted " & intSelectedFilesGood & " files.")
            MsgBox(intSelectedFilesGood & " files were deleted successfully.", MsgBoxStyle.Information)
        Else
            SetStatus(intSelectedFilesGood & " files were deleted successfully." & " " & intSelectedFilesNotGood & " files were not deleted.", False, False, False)
            LogText("Deleted " & intSelectedFilesGood & " files. " & intSelectedFilesNotGood & " files couldn't be deleted.")
            MsgBox(intSelectedFilesGood & " files were deleted successfully. " & intSelectedFilesNotGood & " files were not deleted: " & vbNewLine & Common.trimCharacters(strSelectedErrors, 500), MsgBoxStyle.Exclamation)
        End If
    End Sub
#End Region

#Region "Shortcut buttons (file list context menu)"
    Private Sub mnuFolder1Delete_Click(sender As Object, e As EventArgs) Handles mnuFolder1Delete.Click
        DeleteFiles(lstFolder1)
    End Sub

    ''' <summary>
    ''' Handles both a double-click and the Open menu item, and acts only on the first selected
    ''' item. UseShellExecute = True lets the shell open the file with its associated program rather
    ''' than trying to run it as an executable.
    ''' </summary>
    Private Sub mnuFolder2Open_Click(sender As Object, e As EventArgs) Handles lstFolder2.DoubleClick, mnuFolder2Open.Click
        Try
            If lstFolder2.SelectedItems.Count = 0 Then Exit Sub

            Dim directoryAndFile = syncer.Folder2 & lstFolder2.SelectedItems(0).Text
            Process.Start(New ProcessStartInfo(directoryAndFile) With {.UseShellExecute = True})
        Catch ex As Exception
            ' Inside a Catch block, Err.Description holds the message of the caught exception.
            MsgBox("Error opening file: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mnuFolder2Browse_Click(sender As Object, e As System.EventArgs) Handles mnuFolder2Browse.Click
        Try
            If lstFolder2.SelectedItems.Count = 0 Then Exit Sub

            Dim directoryAndFile As String = syncer.Folder2 & lstFolder2.SelectedItems(0).Text
            Dim directoryOnly As String = Path.GetDirectoryName(directoryAndFile) 'returns the directory without the filename

            ' If the file exists, explorer's /select switch opens its folder with the file
            ' highlighted. Otherwise, for example when it was removed after the compare, only the
            ' parent folder opens. The quotes keep paths with spaces intact, e.g. /select,"C:\My
            ' Data\a.txt".
            If File.Exists(directoryAndFile) Then
                Process.Start("explorer", "/select,""" & directoryAndFile & """")
            Else
                Process.Start("explorer", """" & directoryOnly & """")
            End If
        Catch ex As Exception
            MsgBox("Error browsing to file path: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mnuFolder2Copy_Click(sender As Object, e As System.EventArgs) Handles mnuFolder2Copy.Click
        CopyFiles(lstFolder2)
    End Sub

    Private Sub mnuFolder2Delete_Click(sender As Object, e As System.EventArgs) Handles mnuFolder2Delete.Click
        DeleteFiles(lstFolder2)
    End Sub
#End Region

#Region "Textbox events"
    ''' <summary>
    ''' The bolFormIsLoaded guard skips saving while settings are being loaded into the box. The
    ''' serial check must come before Folder1 is stored; otherwise the text would always match the
    ''' stored value and the serial would never be refreshed. Because the event fires on every
    ''' keystroke, the serial is re-read for each edit.
    ''' </summary>
    Private Sub txtFolder1_TextChanged(sender As Object, e As EventArgs) Handles txtFolder1.TextChanged
        If bolFormIsLoaded Then
            'save to config
            If txtFolder1.Text <> Config.GetOption("Folder1", "") Then
                Config.SetOption("Folder1Serial", GetDriveSerialNumber(txtFolder1.Text))
            End If

            Config.SetOption("Folder1", txtFolder1.Text)
            Config.Store()

            'Updating the profile list
            lstProfiles.Items(intLastSelectedProfileIndex).SubItems.Item(lstProfilesColumns.lstFolder1).Text = txtFolder1.Text
            'colours
            If bolProfileColourGrade Then lstProfiles.Items(intLastSelectedProfileIndex).SubItems.Item(lstProfilesColumns.lstFolder1).ForeColor = DynamicLetterColour2(txtFolder1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the Folder 1 handler for Folder 2, including the order of the serial check and the
    ''' save.
    ''' </summary>
    Private Sub txtFolder2_TextChanged(sender As Object, e As EventArgs) Handles txtFolder2.TextChanged
        If bolFormIsLoaded Then
            'save to config
            If txtFolder2.Text <> Config.GetOption("Folder2", "") Then
                Config.SetOption("Folder2Serial", GetDriveSerialNumber(txtFolder2.Text))
            End If

            Config.SetOption("Folder2", txtFolder2.Text)
            Config.Store()

            'Updating the profile list
            lstProfiles.Items(intLastSelectedProfileIndex).SubItems.Item(lstProfilesColumns.lstFolder2).Text = txtFolder2.Text
            'colours
            If bolProfileColourGrade Then lstProfiles.Items(intLastSelectedProfileIndex).SubItems.Item(lstProfilesColumns.lstFolder2).ForeColor = DynamicLetterColour2(txtFolder2.Text)
        End If
    End Sub

#End Region

    'Logs
    Private Sub butLog_Click(sender As Object, e As EventArgs) Handles mnuSyncViewLog.Click
        Call theLog.OpenLog()
    End Sub

    'help
    Private Sub butHelp_Click(sender As Object, e As EventArgs) Handles mnuMainHelp.Click
        frmHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each text box gets the panel width minus both buttons and the horizontal margins of all
    ''' three controls. For example, a 500 panel with two 30 buttons and three 6 margins leaves 500
    ''' - (30+30+6+6+6) = 422.
    ''' </summary>
    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        'Resizing the text boxes automatically
        txtFolder1.Width = pnlFolder1Location.Width - (butFolder1Browse.Width + butF1FolderBrowse.Width + txtFolder1.Margin.Horizontal + butFolder1Browse.Margin.Horizontal + butF1FolderBrowse.Margin.Horizontal)
        txtFolder2.Width = pnlFolder2Location.Width - (butFolder2Browse.Width + butF2FolderBrowse.Width + txtFolder2.Margin.Horizontal + butFolder2Browse.Margin.Horizontal + butF2FolderBrowse.Margin.Horizontal)

        SetExclusionsBoxSize()

        'minimize to tray
        If WindowState = FormWindowState.Minimized Then Me.Hide()
    End Sub

    ''' <summary>
    ''' Sync is disabled because the existing comparison was made under the old delete setting. The
    ''' profile icon goes to 0 for two-way; one-way uses 1, or 3 with delete; reversed uses 2, or 4
    ''' with delete.
    ''' </summary>
    Private Sub chkDelete_CheckedChanged(sender As Object, e As EventArgs) Handles chkDelete.CheckedChanged
        If bolFormIsLoaded Then
            bolDeleteFiles = chkDelete.Checked
            'remember the setting
            Config.SetOption("SyncDelete", chkDelete.Checked)
            Config.Store()

            mnuSyncSync.Enabled = False 'the user has reconfigured comparison options, so disabling the syncage until they've sync'ed again.

            'update the icon for the profile (if applicable)
            Select Case cboSyncType.SelectedIndex
                Case SyncType.syncTwoWay
                    lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 0
                Case SyncType.syncOneWay
                    If chkDelete.Checked Then lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 3 Else lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 1

                Case SyncType.syncOneWayReversed
                    If chkDelete.Checked Then lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 4 Else lstProfiles.Items(intLastSelectedProfileIndex).ImageIndex = 2
            End Select
        End If
    End Sub

    ''' <summary>
    ''' ProgressPercentage serves as a mode code rather than a percentage: 0 scanning, 1 comparing,
    ''' 2 done, 3 status text, 4 error. UserState picks which folder's label to update.
    ''' </summary>
    Private Sub bgwFileSearch_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwFileSearch.ProgressChanged
        'progress bar
        If e.ProgressPercentage = 0 Then '0 = scanning both folders
            SetStatus("Getting file list...", False, False, False)

            Select Case e.UserState
                Case Sync.FolderType.folder1
                    lblFolder1.Text = "Found " & Format(filCount1, "N0") & " files..."
                    Exit Sub
                Case Sync.FolderType.folder2
                    lblFolder2.Text = "Found " & Format(filCount2, "N0") & " files..."
                    Exit Sub
            End Select
        ElseIf e.ProgressPercentage = 1 Then '1 = comparing
            SetStatus("Comparing...", False, False, False)

            Select Case e.UserState
                Case Sync.FolderType.folder1
                    Dim lngTotal As Long
                    lngTotal = firstNotSecond.Count
                    ' The percentage is filCount over the list size, rounded: 250 of 1000 gives
                    ' "25%". The division is done in Double, so a total of 0 raises no exception.
                    Dim strPercent As String = CStr(Math.Round(CDbl(filCount) / CDbl(lngTotal) * 100, 0)) & "%" 'xx%
                    lblFolder1.Text = "Comparing " & Format(filCount, "N0") & " of " & Format(lngTotal, "N0") & " files. (" & strPercent & ")..."
                Case Sync.FolderType.folder2
                    Dim lngTotal As Long
                    lngTotal = secondNotFirst.Count
                    Dim strPercent As String = CStr(Math.Round(CDbl(filCount) / CDbl(lngTotal) * 100, 0)) & "%" 'xx%
                    lblFolder2.Text = "Comparing " & Format(filCount, "N0") & " of " & Format(lngTotal, "N0") & " files. (" & strPercent & ")..."
            End Select
        ElseIf e.ProgressPercentage = 2 Then '2 = operation done
            lblFolder1.Text = "Compare complete."
            lblFolder2.Text = "Compare complete."
        ElseIf e.ProgressPercentage = 3 Then '3 = status update
            ' Appends to the current status text rather than replacing it, so successive updates
            ' pile up until SetStatus resets the label.
            lblStatus.Text &= " " & e.UserState
        ElseIf e.ProgressPercentage = 4 Then '4 = error
            Call LogText("Error - " & e.UserState)
        End If
    End Sub

#Region "FSW events"
    'For folder monitoring

    'monitor folder2
    Private Sub Folder2Changed(sender As Object, e As FileSystemEventArgs) Handles fsw2.Changed, fsw2.Created, fsw2.Deleted, fsw2.Renamed
        ' Events that arrive while a search or copy is running are dropped, not queued.
        ' bolAutoSyncChanges is set here only when Sync Changes is checked and is never cleared by
        ' this handler.
        If bgwFileSearch.IsBusy = False And bgwFileCopy.IsBusy = False Then
            If mnuSyncSyncChanges.Checked Then bolAutoSyncChanges = True 'automatically sync the changes also. Used for the filesystemchanged events.
            RunCompare()
        End If
    End Sub


    'monitor folder 1
    Private Sub Folder1Changed(sender As Object, e As FileSystemEventArgs) Handles fsw1.Changed, fsw1.Created, fsw1.Deleted, fsw1.Renamed
        ' Same gate as the Folder 2 watcher, so a change in either folder starts the same
        ' comparison.
        If bgwFileSearch.IsBusy = False And bgwFileCopy.IsBusy = False Then
            If mnuSyncSyncChanges.Checked Then bolAutoSyncChanges = True 'automatically sync the changes also. Used for the filesystemchanged events.
            RunCompare()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Both folders must exist before either watcher starts. Unchecking the Monitor item raises its
    ''' CheckedChanged handler, which also stops the watchers and saves Monitor as off. The message
    ''' box is skipped in command-line run-and-exit mode so an unattended run does not block.
    ''' </summary>
    Private Sub BeginMonitor()
        'setting up the file monitor
        If Directory.Exists(txtFolder1.Text) = False Then
            mnuSyncMonitor.Checked = False
            LogText("Error - Cannot monitor Folder 1 (" & txtFolder1.Text & ") As it could Not be found.")

            If bolCommandLineRunAndExit = False Then MsgBox("Cannot monitor Folder 1 (" & txtFolder1.Text & ") As it could Not be found.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If Directory.Exists(txtFolder2.Text) = False Then
            mnuSyncMonitor.Checked = False
            LogText("Error - Cannot monitor Folder 2 (" & txtFolder2.Text & ") As it could Not be found.")

            If bolCommandLineRunAndExit = False Then MsgBox("Cannot monitor Folder 2 (" & txtFolder2.Text & ") As it could Not be found.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' SynchronizingObject = Me delivers watcher events on the UI thread, so the change
        ' handlers can read worker state and call RunCompare directly.
        fsw1.Path = txtFolder1.Text
        fsw1.EnableRaisingEvents = True
        fsw1.SynchronizingObject = Me
        fsw1.IncludeSubdirectories = True

        fsw2.Path = txtFolder2.Text
        fsw2.EnableRaisingEvents = True
        fsw2.SynchronizingObject = Me
        fsw2.IncludeSubdirectories = True
    End Sub

    Private Sub StopMonitor()
        fsw1.EnableRaisingEvents = False
        fsw2.EnableRaisingEvents = False
    End Sub

    ''' <summary>
    ''' Sync Changes is usable only while monitoring. Unchecking it here raises its own handler,
    ''' which saves MonitorSync as off as well. These options are stored in My.Settings, not in the
    ''' profile config.
    ''' </summary>
    Private Sub chkMonitor_CheckedChanged(sender As Object, e As EventArgs) Handles mnuSyncMonitor.CheckedChanged
        If bolFormIsLoaded Then
            If mnuSyncMonitor.Checked Then 'monitoring
                mnuSyncSyncChanges.Enabled = True
                BeginMonitor()
            Else 'not monitoring
                mnuSyncSyncChanges.Checked = False
                mnuSyncSyncChanges.Enabled = False
                StopMonitor()
            End If
            My.Settings.Monitor = mnuSyncMonitor.Checked
            My.Settings.Save()
        End If
    End Sub

    Private Sub chkSyncChanges_CheckedChanged(sender As Object, e As EventArgs) Handles mnuSyncSyncChanges.CheckedChanged
        If bolFormIsLoaded Then
            My.Settings.MonitorSync = mnuSyncSyncChanges.Checked
            ' bolAutoSyncChanges is taken from the saved setting so the flag and the setting stay
            ' in step.
            bolAutoSyncChanges = My.Settings.MonitorSync
            My.Settings.Save()
        End If
    End Sub

    Private Sub cboSyncType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSyncType.SelectedIndexChanged
        Call SaveSyncType()
    End Sub


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close with close-to-tray on and no forced close is turned into a hide. Other
        ' reasons, such as a Windows shutdown, close the program for real.
        If e.CloseReason = CloseReason.UserClosing And (My.Settings.CloseToTray = True And bolForceClose = False) Then
            'if close to tray has been selected then
            e.Cancel = True
            Me.Hide()
        Else
            ' The program really closes: its tray icon goes now, not in a finalizer at exit.
            NotifyIcon1.Dispose()
        End If

        ' Window settings and the config are saved in both cases. The close log entry and
        ' ShadowCopyDispose run only when the form really closes.
        FormWindowSettings.SaveSettings(True)
        If Not e.Cancel Then
            LogText("Program closed.")
            Call ShadowCopyDispose(False)
        End If

        Config.Store()
    End Sub

    Private Sub butProfileNew_Click(sender As Object, e As EventArgs) Handles mnuMainProfileNew.Click
        Dim sfdProfile As New SaveFileDialog
        ' The current profile's config is stored before the dialog, so its options are written out
        ' before another profile is loaded.
        Config.Store()

        With sfdProfile
            .Title = "Select the profile To use"
            .Filter = "Configuration Files *.cfg|*.cfg"
            .InitialDirectory = My.Settings.ProfilesPath
            .FileName = Path.GetFileNameWithoutExtension(My.Settings.Profile)
            'Only want a filename so used sfd instead of ofd, which would've
            'allowed the user to actually select something (even with a filter).

            If .ShowDialog() = DialogResult.OK Then
                ' A name typed without the extension gets it added, so "Work" becomes "Work.cfg".
                If Path.GetExtension(.FileName) <> ".cfg" Then
                    My.Settings.Profile = .FileName & ".cfg"
                Else
                    My.Settings.Profile = .FileName
                End If

                My.Settings.Save()
                ' The Monitor item is unchecked while bolFormIsLoaded is still true, so its
                ' handler runs and saves Monitor as off. The flag is then cleared so that loading
                ' the new profile into the controls does not write back into the config.
                mnuSyncSyncChanges.Checked = False
                mnuSyncMonitor.Checked = False
                bolFormIsLoaded = False
                mnuSyncSync.Enabled = False
                StopMonitor()
                syncer.files1.Clear()
                syncer.files2.Clear()
                ' Pending sync jobs from the old profile are discarded by replacing the bag with
                ' an empty one.
                syncer.lstSyncJob = New ConcurrentBag(Of Sync.SyncJob)
                lstFolder1.Items.Clear()
                lstFolder2.Items.Clear()
                lblFolder1.Text = "-"
                lblFolder2.Text = "-"
                SetStatus("-", False, False, False)

                OpenSettings()
                LoadSettings()
                LoadProfiles(False)

                SelectCorrectProfileRow()
                bolFormIsLoaded = True
            End If
        End With
    End Sub

    Private Sub butProfileDelete_Click(sender As Object, e As System.EventArgs) Handles mnuMainProfileDelete.Click
        Dim filArray() = Directory.GetFiles(strProfileFolder, "*.cfg")

        ' UBound is 0 for one file and -1 for none, so deletion needs at least two .cfg files and
        ' more than one listed profile. With two files, UBound is 1 and deletion is allowed.
        If lstProfiles.Items.Count <= 1 Or UBound(filArray) <= 0 Then
            MsgBox("You may Not delete the last remaining profile. Please create a New one before deleting this.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim strCurentProfileLocation = My.Settings.Profile

        ' Any answer other than No proceeds, which for a Yes/No box means Yes. DefaultButton2
        ' makes No the default choice.
        If MsgBox("Are you sure you want To delete the profile '" & Path.GetFileNameWithoutExtension(strCurentProfileLocation) & "'?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Are you sure?") <> MsgBoxResult.No Then
            Kill(strCurentProfileLocation)

            filArray = Directory.GetFiles(strProfileFolder, "*.cfg")
            ' The first remaining .cfg returned becomes the active profile. Directory.GetFiles
            ' does not guarantee any order.
            My.Settings.Profile = filArray(0)
            My.Settings.Save()

            ' The flag is cleared here before the menu items are unchecked, so their handlers skip
            ' the saving and StopMonitor is called explicitly instead.
            bolFormIsLoaded = False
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
            SetStatus("-", False, False, False)

            OpenSettings()
            LoadSettings()
            LoadProfiles(False)

            SelectCorrectProfileRow()
            bolFormIsLoaded = True
        End If
    End Sub
End Class
