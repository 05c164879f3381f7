' Builds the form's two paired file lists from the sync jobs held by syncer, and connects two menu
' items to the compare and sync runs. LoadListViewFolders sorts the distinct jobs by the column
' and direction in sortedColumn and sortedAsc. It drops the kinds turned off by the bolShow flags
' and writes each remaining job as one row in both list views at the same index, so the lists line
' up row for row. The side a job came from shows its current details, and the other side shows the
' original details or blanks.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Functions"
    ''' <summary>
    ''' Rebuilds both lists from scratch on each call. With bolDisplayFinishStatus set, the time
    ''' taken is reported in the status bar at the end; otherwise the loading message is left there.
    ''' </summary>
    Private Sub LoadListViewFolders(Optional bolDisplayFinishStatus As Boolean = False)
        Dim stpWatchLoad As Stopwatch = New Stopwatch()

        stpWatchLoad.Start()
        Call SetStatus("Loading file lists into view...", False, False, False)

        ' Forces the status strip to repaint now, because the list building that follows runs on
        ' the UI thread and would otherwise hold back the loading message until it ends.
        Call StatusStrip1.Refresh()

        ' Redraw of both lists is held until the matching EndUpdate calls at the end, so every add
        ' and style change paints once.
        lstFolder1.BeginUpdate()
        lstFolder2.BeginUpdate()

        lstFolder1.Items.Clear()
        lstFolder2.Items.Clear()

        ' intRowCount is the shared slot index for both arrays and advances only for shown jobs.
        ' intHiddenCount is used to trim the arrays after the loop.
        Dim intRowCount As Integer = 0
        Dim intHiddenCount As Integer = 0

        ' Both fonts are built once from the first list's font and shared by every item of both
        ' lists. The style is OR-ed in, so any existing style on that font is kept.
        Dim objFontUnderline As Font = New Font(lstFolder1.Font, lstFolder1.Font.Style Or FontStyle.Underline)
        Dim objFontBold As Font = New Font(lstFolder1.Font, lstFolder1.Font.Style Or FontStyle.Bold)

        ' Duplicates, as judged by SyncJob equality, are counted once, matching the Distinct
        ' applied to each sorted sequence below.
        Dim intJobCount As Integer = syncer.lstSyncJob.Distinct().Count()

        ' Both arrays are sized for every distinct job and indexed by the same counter,
        ' intRowCount, so row N of one list always pairs with row N of the other. Hidden jobs
        ' leave unused slots at the end, which are trimmed below.
        Dim fileitem1(intJobCount - 1) As ListViewItem
        Dim fileitem2(intJobCount - 1) As ListViewItem

        Dim bolRowAdd As Boolean = True

        Dim lstSort As List(Of Sync.SyncJob) = New List(Of Sync.SyncJob)

        Select Case sortedColumn
            Case 0
                If sortedAsc Then
                    ' Distinct keeps first-occurrence order, so the sort survives. It must stay in
                    ' step with the Distinct used for intJobCount, or the arrays would be sized
                    ' wrongly. Columns 0 to 3 sort by path, modified date, size and extension, in
                    ' the order of the list columns.
                    lstSort.AddRange(syncer.lstSyncJob.OrderBy(Function(x) x.Path).Distinct())
                Else
                    lstSort.AddRange(syncer.lstSyncJob.OrderByDescending(Function(x) x.Path).Distinct())
                End If
            Case 1
                If sortedAsc Then
                    lstSort.AddRange(syncer.lstSyncJob.OrderBy(Function(x) x.FileModDate).Distinct())
                Else
                    lstSort.AddRange(syncer.lstSyncJob.OrderByDescending(Function(x) x.FileModDate).Distinct())
                End If
            Case 2
                If sortedAsc Then
                    lstSort.AddRange(syncer.lstSyncJob.OrderBy(Function(x) x.FileSize).Distinct())
                Else
                    lstSort.AddRange(syncer.lstSyncJob.OrderByDescending(Function(x) x.FileSize).Distinct())
                End If
            Case 3
                If sortedAsc Then
                    lstSort.AddRange(syncer.lstSyncJob.OrderBy(Function(x) x.Extension).Distinct())
                Else
                    lstSort.AddRange(syncer.lstSyncJob.OrderByDescending(Function(x) x.Extension).Distinct())
                End If
        End Select


        ' Each job yields at most one row in each list. The filters below can only clear
        ' bolRowAdd, so a single match hides the job.
        For Each objSyncJob As Sync.SyncJob In lstSort
            bolRowAdd = True

            ' This flag hides deleted jobs only when they are new and not skipped, so a deleted
            ' job that is updated or unknown stays visible here.
            If Not bolShowDeleted And objSyncJob.Deleted And objSyncJob.FileOperation = Sync.SyncOperation.syncNew And Not objSyncJob.Skipped Then bolRowAdd = False

            ' Skipped jobs are hidden whatever their operation or deleted state.
            If Not bolShowSkipped And objSyncJob.Skipped Then bolRowAdd = False

            ' Only plain new jobs fall under this flag. New jobs that are also skipped or deleted
            ' are governed by the two flags above instead. Jobs with syncUnknown pass all four
            ' filters.
            If Not bolShowNew And objSyncJob.FileOperation = Sync.SyncOperation.syncNew And Not objSyncJob.Skipped And Not objSyncJob.Deleted Then bolRowAdd = False

            ' The same rule applies to updated jobs. For example, an updated, deleted job is not
            ' hidden by turning off updated, and not by turning off deleted either, because that
            ' test requires syncNew.
            If Not bolShowUpdated And objSyncJob.FileOperation = Sync.SyncOperation.syncUpdated And Not objSyncJob.Skipped And Not objSyncJob.Deleted Then bolRowAdd = False

            If bolRowAdd Then

                ' The source side shows the job's current path, date, size and extension. The
                ' opposite side, built after it, shows the original date and size or blanks.
                If objSyncJob.FolderFrom = Sync.FolderType.folder1 Then
                    fileitem1(intRowCount) = New ListViewItem()

                    With fileitem1(intRowCount)
                        .UseItemStyleForSubItems = False
                        .Text = objSyncJob.Path
                        .SubItems.Add(objSyncJob.FileModDate)
                        .SubItems.Add(ConvertBytes(objSyncJob.FileSize.ToString))
                        .SubItems.Add(objSyncJob.Extension)

                        ' New, deleted jobs take image 8 whatever their folder. Any other
                        ' operation value leaves the image index unset.
                        Select Case objSyncJob.FileOperation
                            Case Sync.SyncOperation.syncNew
                                If objSyncJob.Deleted Then
                                    .ImageIndex = 8
                                Else
                                    .ImageIndex = 1
                                End If
                            Case Sync.SyncOperation.syncUpdated
                                .ImageIndex = 0
                            Case Sync.SyncOperation.syncUnknown
                                .ImageIndex = 4
                        End Select

                        ' Unknown operations skip the folder, deleted and skipped colours below.
                        ' Sub-item 0 is the item's own text, so setting its ForeColor after
                        ' ForeColor overrides it and the whole row shows in orange.
                        If objSyncJob.FileOperation = Sync.SyncOperation.syncUnknown Then
                            .ForeColor = gblColourGreen
                            .SubItems(0).ForeColor = gblColourOrange
                            .SubItems(1).ForeColor = gblColourOrange
                            .SubItems(2).ForeColor = gblColourOrange
                            .SubItems(3).ForeColor = gblColourOrange
                        Else

                            ' The folder colour is applied first so that the deleted or skipped
                            ' colour below can override it. Inside this branch only the folder1
                            ' case can match.
                            Select Case objSyncJob.FolderFrom
                                Case Sync.FolderType.folder1
                                    .ForeColor = gblColourGreen
                                    .SubItems(0).ForeColor = gblColourGreen
                                    .SubItems(1).ForeColor = gblColourGreen
                                    .SubItems(2).ForeColor = gblColourGreen
                                    .SubItems(3).ForeColor = gblColourGreen
                                Case Sync.FolderType.folder2
                                    .ForeColor = gblColourBlue
                                    .SubItems(0).ForeColor = gblColourBlue
                                    .SubItems(1).ForeColor = gblColourBlue
                                    .SubItems(2).ForeColor = gblColourBlue
                                    .SubItems(3).ForeColor = gblColourBlue
                            End Select

                            ' Deleted wins over skipped. A deleted job that is also excluded keeps
                            ' its folder or grey colour and the normal font.
                            If objSyncJob.Deleted And Not objSyncJob.Excluded Then
                                .ForeColor = gblColourRed
                                .Font = objFontBold
                                .SubItems(0).ForeColor = gblColourRed
                                .SubItems(1).ForeColor = gblColourRed
                                .SubItems(2).ForeColor = gblColourRed
                                .SubItems(3).ForeColor = gblColourRed
                            ElseIf objSyncJob.Skipped Then
                                .ForeColor = gblColourGrey
                                .SubItems(0).ForeColor = gblColourGrey
                                .SubItems(1).ForeColor = gblColourGrey
                                .SubItems(2).ForeColor = gblColourGrey
                                .SubItems(3).ForeColor = gblColourGrey
                            End If

                        End If
                    End With


                    ' A zero size on either side leaves both size cells plain. Otherwise the
                    ' larger size gets objFontUnderline, which adds an underline: with FileSize 2048
                    ' and FileOrigSize 1024 this left cell is underlined and the right one is not.
                    If objSyncJob.FileSize <> 0 And objSyncJob.FileOrigSize <> 0 Then

                        If objSyncJob.FileSize > objSyncJob.FileOrigSize Then
                            fileitem1(intRowCount).SubItems(2).Font = objFontUnderline
                        End If

                    End If

                    ' The opposite-side row is created at the same index as the source row, so
                    ' both arrays stay filled up to intRowCount.
                    fileitem2(intRowCount) = New ListViewItem()

                    With fileitem2(intRowCount)
                        .UseItemStyleForSubItems = False
                        Select Case objSyncJob.FileOperation
                            Case Sync.SyncOperation.syncNew
                                .Text = ""
                                If objSyncJob.Deleted Then
                                    .ImageIndex = 8
                                Else
                                    .ImageIndex = 1
                                End If
                                ' The three blank sub-items keep columns 1 to 3 present, which the
                                ' colour code below indexes as SubItems(1) to SubItems(3). A new
                                ' file has no counterpart on this side, so nothing else is shown.
                                .SubItems.Add("")
                                .SubItems.Add("")
                                .SubItems.Add("")
                            ' An updated file shows its original date and size on this side in
                            ' bold, so the changed pair stands out against the source row.
                            Case Sync.SyncOperation.syncUpdated
                                .Text = objSyncJob.Path
                                .SubItems.Add(objSyncJob.FileOrigModDate)
                                .SubItems.Add(ConvertBytes(objSyncJob.FileOrigSize.ToString))
                                .ImageIndex = 0
                                .Font = objFontBold
                                .SubItems.Add(objSyncJob.Extension)
                            Case Sync.SyncOperation.syncUnknown
                                .Text = objSyncJob.Path
                                .SubItems.Add(objSyncJob.FileOrigModDate)
                                .SubItems.Add(ConvertBytes(objSyncJob.FileOrigSize.ToString))
                                .ImageIndex = 4
                                .SubItems.Add(objSyncJob.Extension)
                        End Select

                        ' This applies the same colouring rules as the source row, so both rows of
                        ' a pair share one colour scheme.
                        If objSyncJob.FileOperation = Sync.SyncOperation.syncUnknown Then
                            .ForeColor = gblColourGreen
                            .SubItems(0).ForeColor = gblColourOrange
                            .SubItems(1).ForeColor = gblColourOrange
                            .SubItems(2).ForeColor = gblColourOrange
                            .SubItems(3).ForeColor = gblColourOrange
                        Else

                            Select Case objSyncJob.FolderFrom
                                Case Sync.FolderType.folder1
                                    .ForeColor = gblColourGreen
                                    .SubItems(0).ForeColor = gblColourGreen
                                    .SubItems(1).ForeColor = gblColourGreen
                                    .SubItems(2).ForeColor = gblColourGreen
                                    .SubItems(3).ForeColor = gblColourGreen
                                Case Sync.FolderType.folder2
                                    .ForeColor = gblColourBlue
                                    .SubItems(0).ForeColor = gblColourBlue
                                    .SubItems(1).ForeColor = gblColourBlue
                                    .SubItems(2).ForeColor = gblColourBlue
                                    .SubItems(3).ForeColor = gblColourBlue
                            End Select

                            If objSyncJob.Deleted And objSyncJob.Excluded = False Then
                                .ForeColor = gblColourRed
                                .Font = objFontBold
                                .SubItems(0).ForeColor = gblColourRed
                                .SubItems(1).ForeColor = gblColourRed
                                .SubItems(2).ForeColor = gblColourRed
                                .SubItems(3).ForeColor = gblColourRed
                            ElseIf objSyncJob.Skipped Then
                                .ForeColor = gblColourGrey
                                .SubItems(0).ForeColor = gblColourGrey
                                .SubItems(1).ForeColor = gblColourGrey
                                .SubItems(2).ForeColor = gblColourGrey
                                .SubItems(3).ForeColor = gblColourGrey
                            End If

                        End If
                    End With

                    ' This mirrors the test above: this right-hand cell holds FileOrigSize, so it
                    ' is underlined when the original is larger. With FileSize 1024 and
                    ' FileOrigSize 2048, only this cell gets the underline.
                    If objSyncJob.FileSize <> 0 And objSyncJob.FileOrigSize <> 0 Then

                        If objSyncJob.FileSize < objSyncJob.FileOrigSize Then
                            fileitem2(intRowCount).SubItems(2).Font = objFontUnderline
                        End If

                    End If

                Else

                    ' Jobs from folder2, or with any FolderFrom value other than folder1, land
                    ' here. The right list takes the current details and the left list takes the
                    ' counterpart row.
                    fileitem2(intRowCount) = New ListViewItem()

                    With fileitem2(intRowCount)
                        .UseItemStyleForSubItems = False
                        .Text = objSyncJob.Path
                        .SubItems.Add(objSyncJob.FileModDate)
                        .SubItems.Add(ConvertBytes(objSyncJob.FileSize.ToString))
                        .SubItems.Add(objSyncJob.Extension)

                        ' This side uses image 3 for new files and 2 for updated ones, where
                        ' folder1 jobs use 1 and 0.
                        Select Case objSyncJob.FileOperation
                            Case Sync.SyncOperation.syncNew
                                If objSyncJob.Deleted Then
                                    .ImageIndex = 8
                                Else
                                    .ImageIndex = 3
                                End If
                            Case Sync.SyncOperation.syncUpdated
                                .ImageIndex = 2
                            Case Sync.SyncOperation.syncUnknown
                                .ImageIndex = 4
                        End Select

                        ' Unlike the folder1 branch, unknown operations are not given the orange
                        ' scheme here. Colours go by folder first, then by deleted or skipped, for
                        ' every operation.
                        Select Case objSyncJob.FolderFrom
                            Case Sync.FolderType.folder1
                                .ForeColor = gblColourGreen
                                .SubItems(0).ForeColor = gblColourGreen
                                .SubItems(1).ForeColor = gblColourGreen
                                .SubItems(2).ForeColor = gblColourGreen
                                .SubItems(3).ForeColor = gblColourGreen
                            Case Sync.FolderType.folder2
                                .ForeColor = gblColourBlue
                                .SubItems(0).ForeColor = gblColourBlue
                                .SubItems(1).ForeColor = gblColourBlue
                                .SubItems(2).ForeColor = gblColourBlue
                                .SubItems(3).ForeColor = gblColourBlue
                        End Select

                        If objSyncJob.Deleted And objSyncJob.Excluded = False Then
                            .ForeColor = gblColourRed
                            .Font = objFontBold
                            .SubItems(0).ForeColor = gblColourRed
                            .SubItems(1).ForeColor = gblColourRed
                            .SubItems(2).ForeColor = gblColourRed
                            .SubItems(3).ForeColor = gblColourRed
                        ElseIf objSyncJob.Skipped Then
                            .ForeColor = gblColourGrey
                            .SubItems(0).ForeColor = gblColourGrey
                            .SubItems(1).ForeColor = gblColourGrey
                            .SubItems(2).ForeColor = gblColourGrey
                            .SubItems(3).ForeColor = gblColourGrey
                        End If

                    End With

                    ' Here the current size sits in the right list, so the right cell is
                    ' underlined when the current size is the larger one.
                    If objSyncJob.FileSize <> 0 And objSyncJob.FileOrigSize <> 0 Then

                        If objSyncJob.FileSize > objSyncJob.FileOrigSize Then
                            fileitem2(intRowCount).SubItems(2).Font = objFontUnderline
                        End If

                    End If

                    ' The left list receives the counterpart row at the same intRowCount index,
                    ' which keeps the pair aligned.
                    fileitem1(intRowCount) = New ListViewItem()

                    With fileitem1(intRowCount)
                        .UseItemStyleForSubItems = False
                        ' This follows the same layout as the right-hand counterpart above: blanks
                        ' for new files, and the original date and size for updated or unknown
                        ' ones, with this side's images.
                        Select Case objSyncJob.FileOperation
                            Case Sync.SyncOperation.syncNew
                                .Text = ""
                                If objSyncJob.Deleted Then
                                    .ImageIndex = 8
                                Else
                                    .ImageIndex = 3
                                End If
                                .SubItems.Add("")
                                .SubItems.Add("")
                                .SubItems.Add("")
                            Case Sync.SyncOperation.syncUpdated
                                .Text = objSyncJob.Path
                                .SubItems.Add(objSyncJob.FileOrigModDate)
                                .SubItems.Add(ConvertBytes(objSyncJob.FileOrigSize.ToString))
                                .ImageIndex = 2
                                .Font = objFontBold
                                .SubItems.Add(objSyncJob.Extension)
                            Case Sync.SyncOperation.syncUnknown
                                .Text = objSyncJob.Path
                                .SubItems.Add(objSyncJob.FileOrigModDate)
                                .SubItems.Add(ConvertBytes(objSyncJob.FileOrigSize.ToString))
                                .ImageIndex = 4
                                .SubItems.Add(objSyncJob.Extension)
                        End Select

                        Select Case objSyncJob.FolderFrom
                            Case Sync.FolderType.folder1
                                .ForeColor = gblColourGreen
                                .SubItems(0).ForeColor = gblColourGreen
                                .SubItems(1).ForeColor = gblColourGreen
                                .SubItems(2).ForeColor = gblColourGreen
                                .SubItems(3).ForeColor = gblColourGreen
                            Case Sync.FolderType.folder2
                                .ForeColor = gblColourBlue
                                .SubItems(0).ForeColor = gblColourBlue
                                .SubItems(1).ForeColor = gblColourBlue
                                .SubItems(2).ForeColor = gblColourBlue
                                .SubItems(3).ForeColor = gblColourBlue
                        End Select

                        If objSyncJob.Deleted And objSyncJob.Excluded = False Then
                            .ForeColor = gblColourRed
                            .Font = objFontBold
                            .SubItems(0).ForeColor = gblColourRed
                            .SubItems(1).ForeColor = gblColourRed
                            .SubItems(2).ForeColor = gblColourRed
                            .SubItems(3).ForeColor = gblColourRed
                        ElseIf objSyncJob.Skipped Then
                            .ForeColor = gblColourGrey
                            .SubItems(0).ForeColor = gblColourGrey
                            .SubItems(1).ForeColor = gblColourGrey
                            .SubItems(2).ForeColor = gblColourGrey
                            .SubItems(3).ForeColor = gblColourGrey
                        End If
                    End With

                    ' The left cell holds FileOrigSize, so it is underlined when the original is
                    ' larger, for example with FileSize 500 and FileOrigSize 900.
                    If objSyncJob.FileSize <> 0 And objSyncJob.FileOrigSize <> 0 Then

                        If objSyncJob.FileSize < objSyncJob.FileOrigSize Then
                            fileitem1(intRowCount).SubItems(2).Font = objFontUnderline
                        End If

                    End If

                End If

                ' The index advances once per shown job, after both arrays have been filled at
                ' that slot.
                intRowCount = intRowCount + 1
            Else
                ' Hidden jobs are counted so the arrays can be trimmed to the shown rows after the
                ' loop.
                intHiddenCount = intHiddenCount + 1
            End If
        Next

        If Not bolShowSkipped Or Not bolShowNew Or Not bolShowUpdated Or Not bolShowDeleted Then
            ' intHiddenCount counts hidden jobs, so the arrays shrink to the shown rows only. With
            ' 10 jobs and 3 hidden, the upper bound becomes 6, leaving 7 items. The trim runs only
            ' when a filter is off, because with every kind shown no job is hidden.
            ReDim Preserve fileitem1(intJobCount - 1 - intHiddenCount)
            ReDim Preserve fileitem2(intJobCount - 1 - intHiddenCount)
        End If

        ' Items are added in lstSort order, so the rows keep the chosen sort and row N of each
        ' list holds the same job.
        lstFolder1.Items.AddRange(fileitem1)
        lstFolder2.Items.AddRange(fileitem2)
        ' Sizing to content first gives columns 1 to 3 widths that fit their values, and the width
        ' calculation below uses those widths.
        lstFolder1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        lstFolder2.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        lstFolder1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.None)
        lstFolder2.AutoResizeColumns(ColumnHeaderAutoResizeStyle.None)

        ' Column 0 takes the remaining width less a 25-pixel margin. A list 800 wide whose other
        ' columns are 120, 80 and 60 gets a path column of 800 - (260 + 25) = 515.
        lstFolder1.Columns(0).Width = lstFolder1.Width - (lstFolder1.Columns(1).Width + lstFolder1.Columns(2).Width + lstFolder1.Columns(3).Width + 25)
        lstFolder2.Columns(0).Width = lstFolder2.Width - (lstFolder2.Columns(1).Width + lstFolder2.Columns(2).Width + lstFolder2.Columns(3).Width + 25)

        ' These close the update pairs opened before clearing, so both lists repaint once here.
        lstFolder1.EndUpdate()
        lstFolder2.EndUpdate()

        stpWatchLoad.Stop()

        ' ElapsedMilliseconds is a Long and is narrowed by CInt before it is passed to
        ' ConvertMiliSeconds.
        If bolDisplayFinishStatus Then
            Call SetStatus("File lists refreshed in " & ConvertMiliSeconds(CInt(stpWatchLoad.ElapsedMilliseconds)) & ".", False, False, False)
            Call StatusStrip1.Refresh()
        End If
    End Sub


#End Region

#Region "Events"

    ''' <summary>
    ''' This handler is bound to the compare menu item's Click, despite its name, and all of the
    ''' work is done in RunCompare.
    ''' </summary>
    Private Sub butCompare_Click(sender As Object, e As EventArgs) Handles mnuSyncCompare.Click
        RunCompare()
    End Sub

    ''' <summary>
    ''' This handler is bound to the sync menu item's Click, despite its name, and all of the work
    ''' is done in RunSync.
    ''' </summary>
    Private Sub butSync_Click(sender As Object, e As EventArgs) Handles mnuSyncSync.Click
        RunSync()
    End Sub


#End Region


End Class
