' Handles the main form's exclusion features: temporarily excluding the selected files of a folder
' list on a background worker, and editing the list of exclusion entries in a combo box. The
' worker fills shared counters (file count, good and failed totals, last path, error text), which
' its progress and completion handlers read on the UI thread. The folder context menus pass their
' list to ExcludeFilesTemp. Every change to the combo's items is followed by SaveExclusionsCombo.
' The form also sorts the profiles list by the clicked column and keeps that choice in settings,
' rebuilds list backgrounds after a resize, and stores the include-subfolders option.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Workers Temp File Functions"

    ''' <summary>
    ''' Runs off the UI thread over tmpSelectedFileIDs. The shared counters are reset first, so the
    ''' completion message covers only this run. Items with empty Text are skipped and not counted.
    ''' On cancellation the loop stops and the counters keep their partial totals.
    ''' </summary>
    Private Sub bgwExcludeFilesTemp_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwExcludeFilesTemp.DoWork
        lngSelectedFileCount = 0
        strSelectedFilePath = ""
        strSelectedErrors = ""
        intSelectedFilesGood = 0
        intSelectedFilesNotGood = 0
        strSelectedClipboard.Clear()

        If bgwExcludeFilesTemp.CancellationPending Then Exit Sub
        For i As Integer = 0 To UBound(tmpSelectedFileIDs)
            If bgwExcludeFilesTemp.CancellationPending Then Exit For
            If tmpSelectedFileIDs(i).Text <> "" Then
                lngSelectedFileCount += 1
                strSelectedFilePath = tmpSelectedFileIDs(i).Text

                ' A failing file is counted and its path noted. The loop continues with the next
                ' item, so one bad file does not stop the batch.
                Try
                    ExcludeFileTemporarily(strSelectedFilePath)
                    intSelectedFilesGood += 1
                Catch ex As Exception
                    If strSelectedErrors <> "" Then strSelectedErrors &= vbNewLine
                    strSelectedErrors &= strSelectedFilePath
                    intSelectedFilesNotGood += 1
                End Try
            End If
            ' Progress is reported every 200 counted files, for example at 200 and 400 but not at
            ' 201 to 399. A skipped empty item leaves the count unchanged, so a count that is
            ' already a multiple of 200, including 0, reports again. The percentage passed is
            ' unused, because the handler reads lngSelectedFileCount directly.
            If lngSelectedFileCount Mod 200 = 0 Then
                bgwExcludeFilesTemp.ReportProgress(0)
            End If
        Next
    End Sub

    Private Sub bgwExcludeFilesTemp_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwExcludeFilesTemp.ProgressChanged
        ' The format groups thousands, so a count of 12345 shows as "12,345".
        SetStatus("Excluding files... " & Format(lngSelectedFileCount, "##,##0"), False, False, False)
    End Sub

    Private Sub bgwExcludeFilesTemp_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwExcludeFilesTemp.RunWorkerCompleted
        ' Reloads the folder lists so they reflect the exclusions. The status then shows only the
        ' success count.
        LoadListViewFolders(False)
        SetStatus(intSelectedFilesGood & " files marked as temporarily excluded.", False, False, False)
    End Sub

#End Region

#Region "Context Menu Clicks Handles"

    Private Sub mnuFolder1ExcludeTemp_Click(sender As Object, e As EventArgs) Handles mnuFolder1ExcludeTemp.Click
        ExcludeFilesTemp(lstFolder1)
    End Sub

    Private Sub mnuFolder2ExcludeTemp_Click(sender As Object, e As EventArgs) Handles mnuFolder2ExcludeTemp.Click
        ExcludeFilesTemp(lstFolder2)
    End Sub

#End Region

#Region "Control Clicks"

    Private Sub butExcludesAdd_Click(sender As Object, e As EventArgs) Handles butExcludesAdd.Click
        ' Runs only when the typed text is not already an item. Pipe-separated text becomes
        ' several entries, and empty or already present pieces are dropped: "*.tmp||*.bak" adds
        ' "*.tmp" and "*.bak".
        If Not cboExclusions.Items.Contains(cboExclusions.Text) Then
            If cboExclusions.Text.Contains("|") Then
                For Each tmpExclude As String In Split(cboExclusions.Text, "|")
                    If Not cboExclusions.Items.Contains(tmpExclude) And tmpExclude <> "" Then
                        cboExclusions.Items.Add(tmpExclude)
                    End If
                Next
            Else
                cboExclusions.Items.Add(cboExclusions.Text)
            End If
            SaveExclusionsCombo()
        End If
    End Sub

    Private Sub butExcludesDelete_Click(sender As Object, e As EventArgs) Handles butExcludesDelete.Click
        ' Removing text that is not an item changes nothing. The text box then falls back to the
        ' first remaining item, or to empty.
        cboExclusions.Items.Remove(cboExclusions.Text)
        If cboExclusions.Items.Count >= 1 Then
            cboExclusions.Text = cboExclusions.Items(0)
        Else
            cboExclusions.Text = ""
        End If
        SaveExclusionsCombo()
    End Sub

    Private Sub butExclusionsClear_Click(sender As Object, e As EventArgs) Handles butExclusionsClear.Click
        cboExclusions.Items.Clear()
        cboExclusions.Text = ""
        SaveExclusionsCombo()
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Dim tmpText As String
        ' Clipboard text goes through the same split-and-add rules as the Add button.
        tmpText = Clipboard.GetText
        If Not cboExclusions.Items.Contains(tmpText) Then
            If tmpText.Contains("|") Then
                For Each tmpExclude As String In Split(tmpText, "|")
                    If Not cboExclusions.Items.Contains(tmpExclude) And tmpExclude <> "" Then
                        cboExclusions.Items.Add(tmpExclude)
                    End If
                Next
            Else
                cboExclusions.Items.Add(tmpText)
            End If
            SaveExclusionsCombo()
        End If

    End Sub

    Private Sub lstProfiles_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstProfiles.ColumnClick
        Dim newSortedColumn As System.Windows.Forms.ColumnHeader
        newSortedColumn = lstProfiles.Columns(e.Column)

        ' Figure out the new sorting order.
        Dim newSortOrder As System.Windows.Forms.SortOrder

        ' There is no previous column on the first click, so the sort starts ascending. Clicking
        ' the same column again flips the direction. Clicking another column starts ascending and
        ' resets the old header's icon. Clicking column 2 twice gives ascending then descending,
        ' and clicking column 3 next gives ascending.
        If sortedProfileColumn Is Nothing Then
            ' New column. Sort ascending.
            sortedProfileAsc = True
            newSortOrder = System.Windows.Forms.SortOrder.Ascending
        Else
            ' See if this is the same column.
            If newSortedColumn.Equals(sortedProfileColumn) Then
                ' Same column. Switch the sort order.
                If sortedProfileAsc Then
                    newSortOrder = System.Windows.Forms.SortOrder.Descending
                    sortedProfileAsc = False
                Else
                    newSortOrder = System.Windows.Forms.SortOrder.Ascending
                    sortedProfileAsc = True
                End If
            Else
                ' New column. Sort ascending.
                sortedProfileAsc = True
                newSortOrder = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            sortedProfileColumn.ImageIndex = 5
        End If

        ' Display the new sort order.
        sortedProfileColumn = newSortedColumn

        ' Set the appropriate ImageIndex for the status
        If newSortOrder = System.Windows.Forms.SortOrder.Ascending Then
            ' Indexes 6 and 7 pick the header's ascending or descending icon.
            sortedProfileColumn.ImageIndex = 6 'ascending
        Else
            sortedProfileColumn.ImageIndex = 7 'descending
        End If
        ' The column index and direction are saved immediately, so the sort choice persists across
        ' runs.
        My.Settings.SortProfileColumn = sortedProfileColumn.Index
        My.Settings.SortProfileAsc = sortedProfileAsc
        My.Settings.Save()

        ' Create a comparer.
        Me.lstProfiles.ListViewItemSorter = New ListViewItemComparer(e.Column, newSortOrder)
        ' Sort.

        Me.lstProfiles.Sort()
    End Sub

    Private Sub cboExclusions_KeyUp(sender As Object, e As KeyEventArgs) Handles cboExclusions.KeyUp
        ' Pressing Enter in the combo applies the same add rules as the Add button.
        If e.KeyCode = Keys.Return Then
            If Not cboExclusions.Items.Contains(cboExclusions.Text) Then
                If cboExclusions.Text.Contains("|") Then
                    For Each tmpExclude As String In Split(cboExclusions.Text, "|")
                        If Not cboExclusions.Items.Contains(tmpExclude) And tmpExclude <> "" Then
                            cboExclusions.Items.Add(tmpExclude)
                        End If
                    Next
                Else
                    cboExclusions.Items.Add(cboExclusions.Text)
                End If
                SaveExclusionsCombo()
            End If
        End If
    End Sub

    Private Sub Form1_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' The background bitmaps match each list's client size, so they are rebuilt after every
        ' resize.
        CreateListViewBGImage()
        ' Window settings are saved only after loading finishes, so layout changes made during
        ' startup are not written.
        If bolFormIsLoaded Then FormWindowSettings.SaveSettings(True)
    End Sub

    Private Sub chkIncludeSubFolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSubFolders.CheckedChanged
        If bolFormIsLoaded Then
            ' CStr on a Boolean stores "True" or "False". Changes are ignored until the form has
            ' loaded, so setting the checkbox during load does not rewrite the config.
            CustomConfig.Config.SetOption("IncludeSubFolders", CStr(chkIncludeSubFolders.Checked))
            CustomConfig.Config.Store()
        End If
    End Sub

    ''' <summary>
    ''' Gives each of the three list views a solid bitmap in its own back color, sized to its client
    ''' area. The Bitmap constructor throws on a zero width or height.
    ''' </summary>
    Private Sub CreateListViewBGImage()

        Dim bmpProfileBG As New Bitmap(lstProfiles.ClientSize.Width, lstProfiles.ClientSize.Height)
        Using g As Graphics = Graphics.FromImage(bmpProfileBG)
            g.Clear(lstProfiles.BackColor)
        End Using
        ' The previous background is disposed before it is replaced, so repeated resizes do not
        ' keep old bitmaps alive.
        If lstProfiles.BackgroundImage IsNot Nothing Then lstProfiles.BackgroundImage.Dispose()
        lstProfiles.BackgroundImage = bmpProfileBG
        ' Tiling repeats the bitmap if the client area grows before the next rebuild.
        lstProfiles.BackgroundImageTiled = True

        Dim bmpFolder1BG As New Bitmap(lstFolder1.ClientSize.Width, lstFolder1.ClientSize.Height)
        Using g As Graphics = Graphics.FromImage(bmpFolder1BG)
            g.Clear(lstFolder1.BackColor)
        End Using
        If lstFolder1.BackgroundImage IsNot Nothing Then lstFolder1.BackgroundImage.Dispose()
        lstFolder1.BackgroundImage = bmpFolder1BG
        lstFolder1.BackgroundImageTiled = True

        Dim bmpFolder2BG As New Bitmap(lstFolder2.ClientSize.Width, lstFolder2.ClientSize.Height)
        Using g As Graphics = Graphics.FromImage(bmpFolder2BG)
            g.Clear(lstFolder2.BackColor)
        End Using
        If lstFolder2.BackgroundImage IsNot Nothing Then lstFolder2.BackgroundImage.Dispose()
        lstFolder2.BackgroundImage = bmpFolder2BG
        lstFolder2.BackgroundImageTiled = True

    End Sub

#End Region

End Class
