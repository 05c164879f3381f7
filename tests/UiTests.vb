Imports SwiftSync.CustomConfig

''' <summary>
''' The jobs done in the main window and its dialogs, through their own controls.
''' </summary>
<Collection("Main window")>
Public Class UiTests

    ''' <summary>
    ''' Sets the window's folders and sync type, clicks Compare and waits for it.
    ''' </summary>
    Private Shared Sub Compare(strFolder1 As String, strFolder2 As String, Optional intSyncType As Integer = 0)
        Ui.Act(Sub()
                   Main.cboSyncType.SelectedIndex = intSyncType
                   Main.txtFolder1.Text = strFolder1
                   Main.txtFolder2.Text = strFolder2
                   Main.mnuSyncCompare.PerformClick()
               End Sub)
        Ui.WaitIdle()
    End Sub

    ''' <summary>
    ''' Raises a list's ColumnClick as a click on a column header does.
    ''' </summary>
    Private Shared ReadOnly onColumnClick As Reflection.MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>
    ''' Returns each row's first-column text in the list's current display order, so a blank string
    ''' stands for a row with no file on that side; callers that test sorting compare it as is, the
    ''' others order it first.
    ''' </summary>
    Private Shared Function Rows(lstFolder As ListView) As String()
        Return Ui.Run(Function() lstFolder.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
    End Function

    ''' <summary>
    ''' Fixture: F1 holds same.txt, new1.txt and edit.txt, F2 holds same.txt and edit.txt, so
    ''' exactly two names differ between the sides.
    ''' </summary>
    <Fact>
    Public Sub CompareListsWhatDiffers()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "same.txt", "same", "new1.txt", "new in 1", "edit.txt", "older")
        Dim strFolder2 As String = run.Folder("F2", "same.txt", "same", "edit.txt", "newer")
        ' same.txt gets one write time on both sides, so it matches in date as well as content and
        ' drops out of the list.
        File.SetLastWriteTime(Path.Combine(strFolder1, "same.txt"), #1/1/2026#)
        File.SetLastWriteTime(Path.Combine(strFolder2, "same.txt"), #1/1/2026#)
        ' edit.txt in F1 gets a fixed write time, unlike F2's freshly written copy, so the two
        ' differ in date as well as content.
        File.SetLastWriteTime(Path.Combine(strFolder1, "edit.txt"), #1/1/2026#)

        ' Uses the default sync type 0.
        Compare(strFolder1, strFolder2)

        ' Each row pairs the two sides: the edit on both, the new file against a blank.
        Assert.Equal({"edit.txt edit.txt 2", "new1.txt  1"}, Ui.Run(Function() Enumerable.Range(0, Main.lstFolder1.Items.Count).Select(Function(i) Main.lstFolder1.Items(i).Text & " " & Main.lstFolder2.Items(i).Text & " " & Main.lstFolder1.Items(i).ImageIndex).OrderBy(Function(r) r).ToArray()))
        ' F1's three files are counted, but only edit.txt and new1.txt need syncing, because
        ' same.txt matches.
        Assert.StartsWith("3 files total", Ui.Run(Function() Main.lblFolder1.Text))
        Assert.StartsWith("2 files require syncing.", Ui.Run(Function() Main.lblStatus.Text))
    End Sub

    <Fact>
    Public Sub CompareRefusesAMissingFolder()
        Dim run As New ProgramRun
        ' The missing folder is never created, so the compare has to stop at the folder check.
        Dim strMissing As String = Path.Combine(run.Home, "missing")

        Ui.ActThenAnswer(Sub() Compare(run.Folder("F1"), strMissing))
        ' The message shows folder 2 as typed, with a backslash added after it.
        Assert.Equal("Folder 2 (" & strMissing & "\) could not be found.", Ui.Answer("OK"))
        Ui.WaitIdle()
        ' The caption is read after the answer to show that the refused compare left the Compare
        ' item as it was.
        Assert.Equal("Compare", Ui.Run(Function() Main.mnuSyncCompare.Text))
    End Sub

    <Fact>
    Public Sub ExclusionsAreAddedSavedAndLeftOutOfTheSync()
        Dim run As New ProgramRun
        ' F1 holds one file to keep and one file for each of the two patterns added below, and F2
        ' starts empty.
        Dim strFolder1 As String = run.Folder("F1", "keep.txt", "k", "skip.tmp", "t", "old.bak", "b")
        Dim strFolder2 As String = run.Folder("F2")
        Ui.Act(Sub()
                   ' Two patterns typed at once with a bar between them become separate list
                   ' entries, as the next assert shows, but are stored joined in the single
                   ' Excludes option.
                   Main.cboExclusions.Text = "*.tmp|*.bak"
                   Main.butExcludesAdd.PerformClick()
               End Sub)
        Assert.Equal({"*.tmp", "*.bak"}, Ui.Run(Function() Main.cboExclusions.Items.Cast(Of String).ToArray()))
        Assert.Equal("*.tmp|*.bak", Ui.Run(Function() Config.GetOption("Excludes", "")))

        ' With sync type 1, excluded files still appear in the list but are greyed.
        Compare(strFolder1, strFolder2, 1)
        Assert.Equal(Color.Gray, Ui.Run(Function() Main.lstFolder1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "skip.tmp").ForeColor))
        Ui.Act(Sub() Main.mnuSyncSync.PerformClick())
        Ui.WaitIdle()
        ' Only keep.txt reaches F2. Both files matched by a pattern stay behind.
        Assert.Equal({"keep.txt"}, Directory.GetFiles(strFolder2).Select(Function(f) Path.GetFileName(f)))

        ' Delete takes the pattern in the box text and removes only that one, leaving *.tmp saved.
        Ui.Act(Sub()
                   Main.cboExclusions.Text = "*.bak"
                   Main.butExcludesDelete.PerformClick()
               End Sub)
        Assert.Equal("*.tmp", Ui.Run(Function() Config.GetOption("Excludes", "")))
        ' Clear resets the stored Excludes option to an empty string, as the following assert
        ' confirms.
        Ui.Act(Sub() Main.butExclusionsClear.PerformClick())
        Assert.Equal("", Ui.Run(Function() Config.GetOption("Excludes", "")))
    End Sub

    <Fact>
    Public Sub SelectedRowsAreExcludedForGoodOrForThisCompareOnly()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "a", "b.txt", "b", "c.txt", "c")
        Dim strFolder2 As String = run.Folder("F2")
        ' Starts from an empty F2 with no saved exclusions, so all three files are listed.
        Compare(strFolder1, strFolder2, 1)

        ' Row 0 is used as is. The next assert expects a.txt to be saved in Excludes as a lasting
        ' exclusion.
        Ui.Act(Sub()
                   Main.lstFolder1.Items(0).Selected = True
                   Main.mnuFolder1Exclude.PerformClick()
               End Sub)
        Ui.WaitIdle()
        Assert.Equal("a.txt", Ui.Run(Function() Config.GetOption("Excludes", "")))

        ' Comparing again rebuilds the lists with a.txt excluded. Only then is b.txt excluded for
        ' this compare alone.
        Compare(strFolder1, strFolder2, 1)
        Ui.Act(Sub()
                   ' The earlier selection is cleared so that only b.txt is picked for the
                   ' temporary exclusion.
                   Main.lstFolder1.SelectedItems.Clear()
                   Main.lstFolder1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "b.txt").Selected = True
                   Main.mnuFolder1ExcludeTemp.PerformClick()
               End Sub)
        Ui.WaitIdle()
        Ui.Act(Sub() Main.mnuSyncSync.PerformClick())
        Ui.WaitIdle()
        ' F2 gets only c.txt: the saved pattern leaves out a.txt, and the temporary exclusion
        ' leaves out b.txt.
        Assert.Equal({"c.txt"}, Directory.GetFiles(strFolder2).Select(Function(f) Path.GetFileName(f)))
        ' The temporary exclusion was never written to Excludes, which still holds only a.txt.
        Assert.Equal("a.txt", Ui.Run(Function() Config.GetOption("Excludes", "")))
        ' Clearing removes the saved a.txt pattern again.
        Ui.Act(Sub() Main.butExclusionsClear.PerformClick())
    End Sub

    <Fact>
    Public Sub FileListActionsWorkOnTheSelectedRows()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "a", "b.txt", "b")
        Dim strFolder2 As String = run.Folder("F2", "c.txt", "c")
        Compare(strFolder1, strFolder2)

        ' c.txt exists only in F2, so its row index is looked up rather than assumed.
        Dim intRow As Integer = Ui.Run(Function() Main.lstFolder2.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "c.txt").Index)
        Ui.Act(Sub() Main.lstFolder2.Items(intRow).Selected = True)
        ' Selecting a row in list 2 selects the same index in list 1, keeping the paired sides in
        ' step.
        Assert.Equal({intRow}, Ui.Run(Function() Main.lstFolder1.SelectedIndices.Cast(Of Integer).ToArray()))
        Ui.Act(Sub() Main.mnuFolder2CopyPathString.PerformClick())
        Ui.WaitIdle()
        ' The copied path is folder 2 joined to the file name with a backslash.
        Assert.Equal(strFolder2 & "\c.txt", Ui.Run(Function() Clipboard.GetText()))
        Ui.Act(Sub() Main.mnuFolder2Browse.PerformClick())
        ' Browse should start explorer with /select, and the full path. The record under
        ' StubRecord captures this, and it is retried through WaitFor because the process runs
        ' outside the test.
        Assert.True(ProgramRun.WaitFor(Function() File.Exists(StubRecord("explorer.log")) AndAlso File.ReadAllText(StubRecord("explorer.log")).Contains("/select," & strFolder2 & "\c.txt")))

        ' Yes answers the delete confirmation. The message that follows reports how many files
        ' were deleted.
        Ui.ActThenAnswer(Sub() Main.mnuFolder2Delete.PerformClick(), "Yes")
        Assert.Equal("1 files were deleted successfully.", Ui.Answer("OK"))
        Assert.False(File.Exists(Path.Combine(strFolder2, "c.txt")))
    End Sub

    <Fact>
    Public Sub ShowFiltersAndColumnSortChangeTheLists()
        Dim run As New ProgramRun
        ' big.txt has longer content than small.txt, which is reflected in the order produced by
        ' the sort on column 2 below.
        Dim strFolder1 As String = run.Folder("F1", "small.txt", "s", "big.txt", "bigger file")
        ' extra.txt exists only in F2, which gives list 1 a blank row paired with it.
        Dim strFolder2 As String = run.Folder("F2", "extra.txt", "ee")
        Compare(strFolder1, strFolder2, 1)
        ' The blank entry is the row paired with extra.txt.
        Assert.Equal({"", "big.txt", "small.txt"}, Rows(Main.lstFolder1).OrderBy(Function(r) r))

        ' Hiding skipped rows drops that blank row and leaves only F1's files.
        Ui.Act(Sub() Main.chkShowSkipped.Checked = False)
        Assert.Equal({"big.txt", "small.txt"}, Rows(Main.lstFolder1).OrderBy(Function(r) r))
        ' With new rows hidden as well, list 1 is empty, because both of its files are missing
        ' from F2.
        Ui.Act(Sub() Main.chkShowNew.Checked = False)
        Assert.Empty(Rows(Main.lstFolder1))
        ' Both filters are switched back on so the sort checks below see all three rows.
        Ui.Act(Sub()
                   Main.chkShowNew.Checked = True
                   Main.chkShowSkipped.Checked = True
               End Sub)

        ' If column 2 is already the saved sort, clicking column 0 first moves the sort away. That
        ' way, the next click on column 2 always starts with the same direction.
        Ui.Act(Sub() If Ui.Run(Function() Config.GetOption("SortColumn", "0")) = "2" Then onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(0)}))
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(2)}))
        ' After the first click on column 2, the order is small.txt, the blank row, then big.txt.
        Assert.Equal({"small.txt", "", "big.txt"}, Rows(Main.lstFolder1))
        ' A second click on the same column reverses the order and stores SortColumn as 2 and
        ' SortAsc as False.
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(2)}))
        Assert.Equal({"big.txt", "", "small.txt"}, Rows(Main.lstFolder1))
        Assert.Equal({"2", "False"}, Ui.Run(Function() {Config.GetOption("SortColumn", ""), Config.GetOption("SortAsc", "")}))
        ' The last click puts the saved sort back on column 0.
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(0)}))
    End Sub

    ''' <summary>
    ''' A file where a stand-in of stubs/bin records what it was asked.
    ''' </summary>
    Private Shared Function StubRecord(strName As String) As String
        ' Joins HOME, .swiftsync-stubs and the name. Nothing here checks that the file exists, so
        ' callers wait for it themselves.
        Return Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".swiftsync-stubs", strName)
    End Function

    <Fact>
    Public Sub ProfilesAreCreatedRenamedSelectedAndDeleted()
        Dim run As New ProgramRun
        Dim strFolderA As String = run.Folder("A")
        ' Profiles are .cfg files in this folder named after the profile, as the file checks below
        ' show.
        Dim strProfileFolder As String = Ui.Run(Function() Main.strProfileFolder)
        ' strFirst is the profile active at the start. Its file name without the extension is its
        ' name in the list.
        Dim strFirst As String = Ui.Run(Function() SwiftSync.My.Settings.Profile)
        ' Folder 1 is set while the first profile is active, and the same path is expected back
        ' when that profile is reselected later.
        Ui.Act(Sub() Main.txtFolder1.Text = strFolderA)

        ' Creating a profile asks for a file name in a save dialog. The name chosen becomes the
        ' suffix of the window title.
        Ui.ActThenAnswer(Sub() Main.mnuMainProfileNew.PerformClick())
        Ui.Answer("Save", Path.Combine(strProfileFolder, "Second"))
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() Main.Text.EndsWith(" - Second"))))
        ' Changing options while Second is active writes them into Second.cfg, which is read back
        ' below with no separate save step.
        Ui.Act(Sub()
                   Main.cboSyncType.SelectedIndex = 2
                   Main.chkDelete.Checked = True
                   Main.chkShadowCopy.Checked = True
               End Sub)
        Dim strSecond As String = File.ReadAllText(Path.Combine(strProfileFolder, "Second.cfg"))
        ' Line endings are normalised so the check holds for CRLF or LF files. Each value sits on
        ' the line after its name, indented four spaces.
        Assert.Contains("<OptionName>SyncType</OptionName>" & vbLf & "    <OptionValue>2</OptionValue>", strSecond.Replace(vbCrLf, vbLf))
        Assert.Contains("<OptionName>SyncDelete</OptionName>" & vbLf & "    <OptionValue>True</OptionValue>", strSecond.Replace(vbCrLf, vbLf))

        Ui.ActThenAnswer(Sub() Main.mnuMainProfileRename.PerformClick())
        Ui.Answer("OK", "Renamed")
        Assert.True(ProgramRun.WaitFor(Function() File.Exists(Path.Combine(strProfileFolder, "Renamed.cfg"))))
        Assert.False(File.Exists(Path.Combine(strProfileFolder, "Second.cfg")))
        Assert.EndsWith(" - Renamed", Ui.Run(Function() Main.Text))
        ' Sub-items 4 and 2 of the Renamed row are joined and split again so that both can be
        ' compared in one assert.
        Assert.Equal({"Enabled", "Included"}, Ui.Run(Function() Main.lstProfiles.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = "Renamed").Select(Function(i) i.SubItems(4).Text & "," & i.SubItems(2).Text).Single().Split(","c)))
        ' Sorted down by name, a name that begins the first profile's comes after it and keeps its own row.
        Dim strShort As String = Path.GetFileNameWithoutExtension(strFirst).Remove(3)
        ' Sorting the profile list by name sets up the case described above before the rename.
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstProfiles, {New ColumnClickEventArgs(0)}))
        Ui.ActThenAnswer(Sub() Main.mnuMainProfileRename.PerformClick())
        ' strShort is the first three letters of the first profile's name. The rename must leave
        ' exactly one selected row carrying that name, not the first profile's row.
        Ui.Answer("OK", strShort)
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() Main.lstProfiles.SelectedItems.Count = 1 AndAlso Main.lstProfiles.SelectedItems(0).Text = strShort)))
        ' Renaming back to Renamed restores the state that the later steps use.
        Ui.ActThenAnswer(Sub() Main.mnuMainProfileRename.PerformClick())
        Ui.Answer("OK", "Renamed")
        Assert.True(ProgramRun.WaitFor(Function() File.Exists(Path.Combine(strProfileFolder, "Renamed.cfg"))))
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstProfiles, {New ColumnClickEventArgs(0)}))

        ' The extra check on My.Settings.Profile makes First throw if the first profile is still
        ' active, so it also asserts that another profile is current before the first is selected.
        Ui.Act(Sub() Main.lstProfiles.Items.Cast(Of ListViewItem).First(Function(i) SwiftSync.My.Settings.Profile <> strFirst AndAlso i.Text = Path.GetFileNameWithoutExtension(strFirst)).Selected = True)
        ' Selecting the first profile loads its own folder and sync type 0 into the window, not
        ' Renamed's values.
        Assert.Equal(strFolderA, Ui.Run(Function() Main.txtFolder1.Text))
        Assert.Equal(0, Ui.Run(Function() Main.cboSyncType.SelectedIndex))

        ' Reselecting Renamed brings back its sync type 2 and its delete flag.
        Ui.Act(Sub() Main.lstProfiles.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Renamed").Selected = True)
        Assert.Equal({2, True}, Ui.Run(Function() New Object() {Main.cboSyncType.SelectedIndex, Main.chkDelete.Checked}))
        Ui.ActThenAnswer(Sub() Main.mnuMainProfileDelete.PerformClick(), "Yes")
        Assert.True(ProgramRun.WaitFor(Function() Not File.Exists(Path.Combine(strProfileFolder, "Renamed.cfg"))))
        Ui.WaitIdle()
        ' With one profile left, deleting is refused, and a single .cfg file remains in the
        ' folder.
        Ui.ActThenAnswer(Sub() Main.mnuMainProfileDelete.PerformClick())
        Assert.StartsWith("You may Not delete the last remaining profile.", Ui.Answer("OK"))
        Assert.Equal(1, Directory.GetFiles(strProfileFolder, "*.cfg").Length)
    End Sub

    <Fact>
    Public Sub TheProfileListsMenuCopiesAndShowsTheProfilesFoldersAndItsSortIsKept()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("One")
        Ui.Act(Sub()
                   Main.txtFolder1.Text = strFolder1
                   ' Selecting the first profile row gives the menu items a profile to act on.
                   ' ToolStripMenuItem1 copies its folder 1 path, as the clipboard check shows.
                   Main.lstProfiles.Items(0).Selected = True
                   Main.ToolStripMenuItem1.PerformClick()
               End Sub)
        Assert.Equal(strFolder1, Ui.Run(Function() Clipboard.GetText()))
        ' ToolStripMenuItem4 opens that folder through explorer, which shows up in the record
        ' file.
        Ui.Act(Sub() Main.ToolStripMenuItem4.PerformClick())
        Assert.True(ProgramRun.WaitFor(Function() File.Exists(StubRecord("explorer.log")) AndAlso File.ReadAllText(StubRecord("explorer.log")).Contains(strFolder1)))

        ' A click on column 5 is saved at once in SortProfileColumn.
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstProfiles, {New ColumnClickEventArgs(5)}))
        Assert.Equal(5, Ui.Run(Function() SwiftSync.My.Settings.SortProfileColumn))
        ' Returning to column 0 ends with column 0 and an ascending sort saved.
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstProfiles, {New ColumnClickEventArgs(0)}))
        Assert.Equal({0, True}, Ui.Run(Function() New Object() {SwiftSync.My.Settings.SortProfileColumn, SwiftSync.My.Settings.SortProfileAsc}))
    End Sub

    <Fact>
    Public Sub TheSettingsDialogLoadsAndSavesEveryOption()
        Dim frmOptions As SwiftSync.frmSettings = OpenSettingsDialog()
        ' Before any change, the dialog shows 1 build thread, 4 compare threads and the first date
        ' slack entry.
        Assert.Equal({1D, 4D, 0D}, Ui.Run(Function() {frmOptions.numThreadsBuild.Value, frmOptions.numThreadsCompare.Value, CDec(frmOptions.cboDateSlack.SelectedIndex)}))
        Assert.StartsWith("Current log file size: ", Ui.Run(Function() frmOptions.lblLogFileSize.Text))
        Ui.Act(Sub()
                   frmOptions.numThreadsBuild.Value = 3
                   frmOptions.chkFolderSearchAsync.Checked = True
                   frmOptions.chkLogSkipped.Checked = True
                   frmOptions.chkIgnoreFileSize.Checked = True
                   ' Date slack entry 1 is stored as the DateSlack value 3602, as the next assert
                   ' expects.
                   frmOptions.cboDateSlack.SelectedIndex = 1
                   frmOptions.butOK.PerformClick()
               End Sub)
        Assert.Equal({3, True, True, True, 3602}, Ui.Run(Function() New Object() {SwiftSync.My.Settings.MaxThreadsFileBuild, SwiftSync.My.Settings.AsyncFolderSearch, SwiftSync.My.Settings.LogSkipped, SwiftSync.My.Settings.IgnoreFileSize, SwiftSync.My.Settings.DateSlack}))
        ' OK also copies the build thread count and the async search flag into Main's own fields,
        ' not only into My.Settings.
        Assert.Equal({3, True}, Ui.Run(Function() New Object() {Main.maxParallelThreadsBuild, Main.bolFolderSearchAsync}))

        ' Reopening shows entry 1 and 3 threads, so the dialog loads what OK stored.
        frmOptions = OpenSettingsDialog()
        Assert.Equal({1, 3}, Ui.Run(Function() {frmOptions.cboDateSlack.SelectedIndex, CInt(frmOptions.numThreadsBuild.Value)}))
        Ui.Act(Sub()
                   ' With entry 3 chosen, numDateSlack is visible when the dialog is next opened.
                   frmOptions.cboDateSlack.SelectedIndex = 3
                   frmOptions.numDateSlack.Value = 5
                   frmOptions.numThreadsBuild.Value = 1
                   frmOptions.chkFolderSearchAsync.Checked = False
                   frmOptions.chkLogSkipped.Checked = False
                   frmOptions.chkIgnoreFileSize.Checked = False
                   frmOptions.butOK.PerformClick()
               End Sub)
        frmOptions = OpenSettingsDialog()
        Assert.Equal({3, True}, Ui.Run(Function() New Object() {frmOptions.cboDateSlack.SelectedIndex, frmOptions.numDateSlack.Visible}))
        Ui.Act(Sub()
                   frmOptions.cboDateSlack.SelectedIndex = 0
                   ' The log page is shown before the log file is cleared. After the clear, the
                   ' log text is empty.
                   frmOptions.tabPage.SelectedTab = frmOptions.TabPage2
                   frmOptions.butClearLogFile.PerformClick()
               End Sub)
        Assert.Equal("", Ui.Log)
        Ui.Act(Sub() frmOptions.butOK.PerformClick())
        ' Entry 0 is stored as a DateSlack value of 2.
        Assert.Equal(2, Ui.Run(Function() SwiftSync.My.Settings.DateSlack))
    End Sub

    ''' <summary>
    ''' Opens the settings dialog from the toolbar and waits for its task and update checks.
    ''' </summary>
    Private Shared Function OpenSettingsDialog() As SwiftSync.frmSettings
        Ui.Act(Sub() Main.mnuMainSettings.PerformClick())
        ' My.Forms hands back the default instance, so each open returns the same form object
        ' until it is disposed.
        Dim frmOptions As SwiftSync.frmSettings = Ui.Run(Function() SwiftSync.My.MyProject.Forms.frmSettings)
        ' Waiting until neither worker is busy keeps their finishing work from changing the
        ' dialog's buttons while the test clicks them.
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() Not frmOptions.bgwTaskQuery.IsBusy AndAlso Not frmOptions.bgwVersionCheck.IsBusy)))
        Return frmOptions
    End Function

    <Fact>
    Public Sub ScheduledTasksAreCreatedAndRemovedThroughSchtasks()
        Dim frmOptions As SwiftSync.frmSettings = OpenSettingsDialog()
        ' Each created task appears as a file named after the task in this record folder and
        ' disappears when the task is removed.
        Dim strTasks As String = StubRecord("schtasks")
        ' The expected command puts the program path in single quotes and adds -min -syncall.
        Dim strCommand As String = "'" & Application.ExecutablePath & "' -min -syncall"
        Assert.Equal({"Create Task", "Create Task"}, Ui.Run(Function() {frmOptions.butTaskCreate.Text, frmOptions.butTaskCreateDaily.Text}))
        Ui.Act(Sub() frmOptions.tabPage.SelectedTab = frmOptions.TabPage3)

        Ui.Act(Sub()
                   frmOptions.butTaskCreate.PerformClick()
                   ' The other button waits for the query that this click started.
                   frmOptions.butTaskCreateDaily.PerformClick()
               End Sub)
        ' The daily button is clicked again below and only then reads Remove Existing Task, so its
        ' first click, made while the query ran, did not create the daily task.
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() frmOptions.butTaskCreate.Text = "Remove Existing Task")))
        Assert.Contains("/sc HOURLY /mo 1 ", File.ReadAllText(Path.Combine(strTasks, "SwiftSync - Repeated task")))
        Assert.Contains(strCommand, File.ReadAllText(Path.Combine(strTasks, "SwiftSync - Repeated task")))
        Ui.Act(Sub() frmOptions.butTaskCreateDaily.PerformClick())
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() frmOptions.butTaskCreateDaily.Text = "Remove Existing Task")))
        Assert.Contains(strCommand, File.ReadAllText(Path.Combine(strTasks, "SwiftSync - Daily")))
        ' Ticking run at start creates its own task, whose command includes -min.
        Ui.Act(Sub() frmOptions.chkRunAtStart.Checked = True)
        Assert.True(ProgramRun.WaitFor(Function() File.Exists(Path.Combine(strTasks, "SwiftSync - Run at startup"))))
        Assert.Contains("-min", File.ReadAllText(Path.Combine(strTasks, "SwiftSync - Run at startup")))

        ' Clicking each button again removes its task and restores the Create Task caption.
        Ui.Act(Sub() frmOptions.butTaskCreate.PerformClick())
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() frmOptions.butTaskCreate.Text = "Create Task")))
        Ui.Act(Sub() frmOptions.butTaskCreateDaily.PerformClick())
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() frmOptions.butTaskCreateDaily.Text = "Create Task")))
        Ui.Act(Sub() frmOptions.chkRunAtStart.Checked = False)
        ' Once all three tasks are removed, the record folder holds no files.
        Assert.True(ProgramRun.WaitFor(Function() Directory.GetFiles(strTasks).Length = 0))

        ' The Task Scheduler button leaves its record in opened.log.
        Ui.Act(Sub() frmOptions.butOpenTaskShed.PerformClick())
        Assert.True(ProgramRun.WaitFor(Function() File.Exists(StubRecord("opened.log"))))
        Ui.Act(Sub() frmOptions.butClose.PerformClick())
    End Sub

    <Fact>
    Public Sub TheLogViewerColoursAndFindsItsWay()
        ' A line logged while the log file is closed stops no later line.
        Ui.Act(Sub()
                   ' The log file is cleared and then closed, so the next line is written while it
                   ' is closed.
                   SwiftSync.theLog.ClearLogFile()
                   SwiftSync.theLog.CloseLogFile()
                   SwiftSync.LogText("Logged while closed")
               End Sub)
        Threading.Thread.Sleep(1000)
        Ui.Act(Sub()
                   ' Two error lines around a summary line give the viewer's error navigation two
                   ' stops.
                   SwiftSync.theLog.OpenForWriting()
                   SwiftSync.LogText("Error - first problem")
                   SwiftSync.LogText("Sync complete. 1 synced, 0 skipped, 0 deleted, 0 errors.")
                   SwiftSync.LogText("Error - second problem")
               End Sub)
        ' The log text is passed as the assert message, so a failure shows what was written.
        Assert.True(ProgramRun.WaitFor(Function() Ui.Log.Contains("second problem")), Ui.Log)
        Ui.Act(Sub()
                   ' With the internal viewer setting on, View Log opens frmLogView, which is
                   ' fetched below as its default instance.
                   SwiftSync.My.Settings.LogViewInternalViewer = True
                   Main.mnuSyncViewLog.PerformClick()
               End Sub)
        Dim frmLog As SwiftSync.frmLogView = Ui.Run(Function() SwiftSync.My.MyProject.Forms.frmLogView)
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function() frmLog.txtLog.Text.Contains("second problem"))))
        Dim strText As String = Ui.Run(Function() frmLog.txtLog.Text)

        ' Next error selects the word Error on the first error line: five characters from the
        ' start of that line.
        Ui.Act(Sub() frmLog.mnuNextError.PerformClick())
        Assert.Equal({strText.IndexOf("Error - first"), 5}, Ui.Run(Function() {frmLog.txtLog.SelectionStart, frmLog.txtLog.SelectionLength}))
        Ui.Act(Sub() frmLog.mnuNextError.PerformClick())
        Assert.Equal(strText.LastIndexOf("Error - second"), Ui.Run(Function() frmLog.txtLog.SelectionStart))
        ' Previous error steps back from the second error line to the first.
        Ui.Act(Sub() frmLog.mnuMainPreviousError.PerformClick())
        Assert.Equal(strText.IndexOf("Error - first"), Ui.Run(Function() frmLog.txtLog.SelectionStart))
        ' A one-character selection on the first error line exposes its colour, which is red.
        Ui.Act(Sub()
                   frmLog.txtLog.SelectionStart = strText.IndexOf("Error - first")
                   frmLog.txtLog.SelectionLength = 1
               End Sub)
        ' txtLog is cast to RichTextBox to read SelectionColor.
        Assert.Equal(Color.Red.ToArgb(), Ui.Run(Function() DirectCast(frmLog.txtLog, RichTextBox).SelectionColor.ToArgb()))

        Ui.Act(Sub()
                   ' OnKeyUp is protected, so it is invoked through reflection with Enter on the
                   ' find box's TextBox, as pressing Enter there would do.
                   frmLog.mnuMainFind.Text = "problem"
                   frmLog.mnuMainFindDirection.SelectedIndex = 0
                   GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmLog.mnuMainFind.TextBox, {New KeyEventArgs(Keys.Enter)})
               End Sub)
        ' Both error lines contain the word problem, giving 2 occurrences, and the selection lands
        ' on the first one.
        Assert.Equal("2 occurrences", Ui.Run(Function() frmLog.mnuMainFound.Text))
        Assert.Equal(strText.IndexOf("problem"), Ui.Run(Function() frmLog.txtLog.SelectionStart))

        ' The current setting is read first so that the toggle is checked from whatever state
        ' earlier runs left.
        Dim bolWrap As Boolean = Ui.Run(Function() SwiftSync.My.Settings.LogViewWordWrap)
        Ui.Act(Sub() frmLog.mnuMainWordWrap.PerformClick())
        Assert.Equal({Not bolWrap, Not bolWrap}, Ui.Run(Function() {SwiftSync.My.Settings.LogViewWordWrap, frmLog.txtLog.WordWrap}))
        Ui.Act(Sub() frmLog.Close())
    End Sub

    <Fact>
    Public Sub TheHelpWindowShowsTheHelpTextChangeLogVersionAndUpdateCheck()
        ' Inside the test runner the program's folder is the runner's: point it at the program's.
        SwiftSync.ProgramPath = Path.GetDirectoryName(GetType(SwiftSync.Form1).Assembly.Location) & "/"
        Ui.ActThenAnswer(Sub() Main.mnuMainHelp.PerformClick())
        Dim frmAbout As SwiftSync.frmHelp = Nothing
        ' The form is found through Application.OpenForms. The wait ends once it exists and its
        ' version check worker is idle.
        Assert.True(ProgramRun.WaitFor(Function() Ui.Run(Function()
                                                               frmAbout = Application.OpenForms.OfType(Of SwiftSync.frmHelp)().FirstOrDefault()
                                                               Return frmAbout IsNot Nothing AndAlso Not frmAbout.bgwVersionCheck.IsBusy
                                                           End Function)))
        Assert.StartsWith("SwiftSync - folder synchronisation", Ui.Run(Function() frmAbout.txtHelp.Text))
        Assert.StartsWith("SwiftSync change log", Ui.Run(Function() frmAbout.txtChangeLog.Text))
        Assert.Equal("v" & SwiftSync.Common.ProgVersion, Ui.Run(Function() frmAbout.Label2.Text))
        ' Here the update check ends with the message Unable to check for updates, and the second
        ' label is hidden.
        Assert.Equal({"Unable to check for updates.", "False"}, Ui.Run(Function() {frmAbout.lblUpdate01.Text, frmAbout.lblUpdate02.Visible.ToString()}))
        Ui.Answer("OK")
    End Sub

    <Fact>
    Public Sub CloseToTrayHidesTheWindowAndTheTrayMenuBringsItBack()
        ' With CloseToTray on, Close hides the window without disposing it.
        Ui.Act(Sub()
                   SwiftSync.My.Settings.CloseToTray = True
                   Main.Close()
               End Sub)
        Assert.False(Ui.Run(Function() Main.Visible OrElse Main.IsDisposed))
        ' The tray's Open item shows the window again, and the setting is turned back off in the
        ' same action.
        Ui.Act(Sub()
                   Main.mnuTrayOpen.PerformClick()
                   SwiftSync.My.Settings.CloseToTray = False
               End Sub)
        ' The window is back and in its normal state, not minimised.
        Assert.Equal({True, FormWindowState.Normal}, Ui.Run(Function() New Object() {Main.Visible, Main.WindowState}))
    End Sub

    <Fact>
    Public Sub ColourGradingColoursTheProfileFoldersByTheirLetters()
        Dim run As New ProgramRun
        Dim frmOptions As SwiftSync.frmSettings = OpenSettingsDialog()
        ' Two folders starting with letters far apart in the alphabet are set so that grading
        ' gives them different colours.
        Ui.Act(Sub()
                   Main.txtFolder1.Text = "/alpha"
                   Main.txtFolder2.Text = "/zulu"
                   frmOptions.chkProfileColourGrade.Checked = True
                   frmOptions.butOK.PerformClick()
               End Sub)
        Dim colFolders() As Color = Ui.Run(Function() {Main.lstProfiles.Items(0).SubItems(5).ForeColor, Main.lstProfiles.Items(0).SubItems(6).ForeColor})
        Assert.NotEqual(colFolders(0), colFolders(1))
        ' Neither colour is gblColourBlack, so grading coloured both folder columns.
        Assert.DoesNotContain(SwiftSync.gblColourBlack, colFolders)

        ' Grading is switched off again through the dialog.
        frmOptions = OpenSettingsDialog()
        Ui.Act(Sub()
                   frmOptions.chkProfileColourGrade.Checked = False
                   frmOptions.butOK.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportSettingsReadsAProfileIntoTheWindow()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("Imported1")
        ' The profile sets IncludeSubFolders to False, so the import visibly changes that checkbox
        ' along with the other four options.
        run.WriteProfile("ToImport", "Folder1", strFolder1, "SyncType", "1", "SyncDelete", "True", "Excludes", "*.log", "IncludeSubFolders", "False")
        ' The import asks for a file to open, then for a Yes confirmation, then reports success.
        Ui.ActThenAnswer(Sub() SwiftSync.ImportSettings())
        Ui.Answer("Open", Path.Combine(run.ProfileFolder, "ToImport.cfg"))
        Ui.Answer("Yes")
        Assert.Equal("Settings imported.", Ui.Answer("OK"))
        ' Each imported option is read from its control and compared as a string in one array.
        Assert.Equal({strFolder1, "1", "True", "*.log", "False"}, Ui.Run(Function() {Main.txtFolder1.Text, CStr(Main.cboSyncType.SelectedIndex), CStr(Main.chkDelete.Checked), Main.strExclusionsText, CStr(Main.chkIncludeSubFolders.Checked)}))
        ' Subfolders are switched back on after the import turned them off.
        Ui.Act(Sub() Main.chkIncludeSubFolders.Checked = True)
    End Sub

End Class
