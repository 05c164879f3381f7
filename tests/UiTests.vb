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

    Private Shared Function Rows(lstFolder As ListView) As String()
        Return Ui.Run(Function() lstFolder.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
    End Function

    <Fact>
    Public Sub CompareListsWhatDiffers()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "same.txt", "same", "new1.txt", "new in 1", "edit.txt", "older")
        Dim strFolder2 As String = run.Folder("F2", "same.txt", "same", "edit.txt", "newer")
        File.SetLastWriteTime(Path.Combine(strFolder1, "same.txt"), #1/1/2026#)
        File.SetLastWriteTime(Path.Combine(strFolder2, "same.txt"), #1/1/2026#)
        File.SetLastWriteTime(Path.Combine(strFolder1, "edit.txt"), #1/1/2026#)

        Compare(strFolder1, strFolder2)

        ' Each row pairs the two sides: the edit on both, the new file against a blank.
        Assert.Equal({"edit.txt edit.txt 2", "new1.txt  1"}, Ui.Run(Function() Enumerable.Range(0, Main.lstFolder1.Items.Count).Select(Function(i) Main.lstFolder1.Items(i).Text & " " & Main.lstFolder2.Items(i).Text & " " & Main.lstFolder1.Items(i).ImageIndex).OrderBy(Function(r) r).ToArray()))
        Assert.StartsWith("3 files total", Ui.Run(Function() Main.lblFolder1.Text))
        Assert.StartsWith("2 files require syncing.", Ui.Run(Function() Main.lblStatus.Text))
    End Sub

    <Fact>
    Public Sub CompareRefusesAMissingFolder()
        Dim run As New ProgramRun
        Dim strMissing As String = Path.Combine(run.Home, "missing")

        Ui.ActThenAnswer(Sub() Compare(run.Folder("F1"), strMissing))
        Assert.Equal("Folder 2 (" & strMissing & "\) could not be found.", Ui.Answer("OK"))
        Ui.WaitIdle()
        Assert.Equal("Compare", Ui.Run(Function() Main.mnuSyncCompare.Text))
    End Sub

    <Fact>
    Public Sub ExclusionsAreAddedSavedAndLeftOutOfTheSync()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "keep.txt", "k", "skip.tmp", "t", "old.bak", "b")
        Dim strFolder2 As String = run.Folder("F2")
        Ui.Act(Sub()
                   Main.cboExclusions.Text = "*.tmp|*.bak"
                   Main.butExcludesAdd.PerformClick()
               End Sub)
        Assert.Equal({"*.tmp", "*.bak"}, Ui.Run(Function() Main.cboExclusions.Items.Cast(Of String).ToArray()))
        Assert.Equal("*.tmp|*.bak", Ui.Run(Function() Config.GetOption("Excludes", "")))

        Compare(strFolder1, strFolder2, 1)
        Assert.Equal(Color.Gray, Ui.Run(Function() Main.lstFolder1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "skip.tmp").ForeColor))
        Ui.Act(Sub() Main.mnuSyncSync.PerformClick())
        Ui.WaitIdle()
        Assert.Equal({"keep.txt"}, Directory.GetFiles(strFolder2).Select(Function(f) Path.GetFileName(f)))

        Ui.Act(Sub()
                   Main.cboExclusions.Text = "*.bak"
                   Main.butExcludesDelete.PerformClick()
               End Sub)
        Assert.Equal("*.tmp", Ui.Run(Function() Config.GetOption("Excludes", "")))
        Ui.Act(Sub() Main.butExclusionsClear.PerformClick())
        Assert.Equal("", Ui.Run(Function() Config.GetOption("Excludes", "")))
    End Sub

    <Fact>
    Public Sub SelectedRowsAreExcludedForGoodOrForThisCompareOnly()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "a", "b.txt", "b", "c.txt", "c")
        Dim strFolder2 As String = run.Folder("F2")
        Compare(strFolder1, strFolder2, 1)

        Ui.Act(Sub()
                   Main.lstFolder1.Items(0).Selected = True
                   Main.mnuFolder1Exclude.PerformClick()
               End Sub)
        Ui.WaitIdle()
        Assert.Equal("a.txt", Ui.Run(Function() Config.GetOption("Excludes", "")))

        Compare(strFolder1, strFolder2, 1)
        Ui.Act(Sub()
                   Main.lstFolder1.SelectedItems.Clear()
                   Main.lstFolder1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "b.txt").Selected = True
                   Main.mnuFolder1ExcludeTemp.PerformClick()
               End Sub)
        Ui.WaitIdle()
        Ui.Act(Sub() Main.mnuSyncSync.PerformClick())
        Ui.WaitIdle()
        Assert.Equal({"c.txt"}, Directory.GetFiles(strFolder2).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal("a.txt", Ui.Run(Function() Config.GetOption("Excludes", "")))
        Ui.Act(Sub() Main.butExclusionsClear.PerformClick())
    End Sub

    <Fact>
    Public Sub FileListActionsWorkOnTheSelectedRows()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "a", "b.txt", "b")
        Dim strFolder2 As String = run.Folder("F2", "c.txt", "c")
        Compare(strFolder1, strFolder2)

        Dim intRow As Integer = Ui.Run(Function() Main.lstFolder2.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "c.txt").Index)
        Ui.Act(Sub() Main.lstFolder2.Items(intRow).Selected = True)
        Assert.Equal({intRow}, Ui.Run(Function() Main.lstFolder1.SelectedIndices.Cast(Of Integer).ToArray()))
        Ui.Act(Sub() Main.mnuFolder2CopyPathString.PerformClick())
        Ui.WaitIdle()
        Assert.Equal(strFolder2 & "\c.txt", Ui.Run(Function() Clipboard.GetText()))
        Ui.Act(Sub() Main.mnuFolder2Browse.PerformClick())
        Assert.True(ProgramRun.WaitFor(Function() File.Exists(StubRecord("explorer.log"))))
        Assert.Contains("/select," & strFolder2 & "\c.txt", File.ReadAllText(StubRecord("explorer.log")))

        Ui.ActThenAnswer(Sub() Main.mnuFolder2Delete.PerformClick(), "Yes")
        Assert.Equal("1 files were deleted successfully.", Ui.Answer("OK"))
        Assert.False(File.Exists(Path.Combine(strFolder2, "c.txt")))
    End Sub

    <Fact>
    Public Sub ShowFiltersAndColumnSortChangeTheLists()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "small.txt", "s", "big.txt", "bigger file")
        Dim strFolder2 As String = run.Folder("F2", "extra.txt", "ee")
        Compare(strFolder1, strFolder2, 1)
        Assert.Equal({"", "big.txt", "small.txt"}, Rows(Main.lstFolder1).OrderBy(Function(r) r))

        Ui.Act(Sub() Main.chkShowSkipped.Checked = False)
        Assert.Equal({"big.txt", "small.txt"}, Rows(Main.lstFolder1).OrderBy(Function(r) r))
        Ui.Act(Sub() Main.chkShowNew.Checked = False)
        Assert.Empty(Rows(Main.lstFolder1))
        Ui.Act(Sub()
                   Main.chkShowNew.Checked = True
                   Main.chkShowSkipped.Checked = True
               End Sub)

        Dim onColumnClick As Reflection.MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Ui.Act(Sub() If Ui.Run(Function() Config.GetOption("SortColumn", "0")) = "2" Then onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(0)}))
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(2)}))
        Assert.Equal({"small.txt", "", "big.txt"}, Rows(Main.lstFolder1))
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(2)}))
        Assert.Equal({"big.txt", "", "small.txt"}, Rows(Main.lstFolder1))
        Assert.Equal({"2", "False"}, Ui.Run(Function() {Config.GetOption("SortColumn", ""), Config.GetOption("SortAsc", "")}))
        Ui.Act(Sub() onColumnClick.Invoke(Main.lstFolder1, {New ColumnClickEventArgs(0)}))
    End Sub

    ''' <summary>
    ''' A file where a stand-in of stubs/bin records what it was asked.
    ''' </summary>
    Private Shared Function StubRecord(strName As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".swiftsync-stubs", strName)
    End Function

End Class
