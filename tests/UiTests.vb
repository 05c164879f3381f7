''' <summary>
''' The jobs done in the main window and its dialogs.
''' </summary>
Public Class UiTests

    <Fact>
    Public Sub CompareListsWhatDiffers()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "same.txt", "same", "new1.txt", "new in 1", "edit.txt", "older")
        Dim strFolder2 As String = run.Folder("F2", "same.txt", "same", "edit.txt", "newer")
        File.SetLastWriteTime(Path.Combine(strFolder1, "same.txt"), #1/1/2026#)
        File.SetLastWriteTime(Path.Combine(strFolder2, "same.txt"), #1/1/2026#)
        File.SetLastWriteTime(Path.Combine(strFolder1, "edit.txt"), #1/1/2026#)
        Ui.Act(Sub()
                   Main.cboSyncType.SelectedIndex = 0
                   Main.txtFolder1.Text = strFolder1
                   Main.txtFolder2.Text = strFolder2
                   Main.mnuSyncCompare.PerformClick()
               End Sub)
        Ui.WaitIdle()

        Assert.Equal({"edit.txt", "new1.txt"}, Ui.Run(Function() Main.lstFolder1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()))
        Assert.Equal({"edit.txt", ""}, Ui.Run(Function() Main.lstFolder2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()))
        Assert.StartsWith("3 files total", Ui.Run(Function() Main.lblFolder1.Text))
        Assert.StartsWith("2 files require syncing.", Ui.Run(Function() Main.lblStatus.Text))
    End Sub

End Class
