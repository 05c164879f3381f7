Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Private Functions"

    Private Sub CompareFileFromFolder2(currFile As Sync.SyncFileInfo, tmpSyncType As Integer, dteCompareSlack As Integer)

        If bgwFileSearch.CancellationPending Then Exit Sub

        ' Our file wasn't present in folder1, so at the very lease we need to copy the file to folder1.
        ' Figure out if the file exists in folder1? Presumably, it'd been renamed.
        Dim currFirstCopy = (From f1 In firstNotSecond Where f1.FilePath.ToLower = currFile.FilePath.ToLower Select f1)
        Select Case currFirstCopy.Count
            Case 0
                ' A match for our file wasn't found in folder1, so we need to copy the file from folder2 to folder1. 
                Dim job2to1New As New Sync.SyncJob
                With job2to1New
                    .Source = syncer.strFolderPath2 & currFile.FilePath
                    .Destination = syncer.strFolderPath1 & currFile.FilePath
                    .Path = currFile.FilePath
                    ' FolderFrom and FolderTo use 0 for folder1 and 1 for folder2, matching Source
                    ' and Destination here.
                    .FolderFrom = Sync.FolderType.folder2
                    .FolderTo = Sync.FolderType.folder1
                    .FileOperation = Sync.SyncOperation.syncNew
                    .FileModDate = currFile.FileModDate
                    .FileCreateDate = currFile.FileCreateDate
                    .FileSize = currFile.FileSize
                    .PathFolder = getFolderFromFullFilePath(.Destination, True)
                    .FileOrigSize = 0
                    .Extension = getExtension(.Source)
                    ' When AddToSyncCount returns False the job is still added but marked Skipped,
                    ' so it stays visible in the list without being copied.
                    If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, False) = False Then .Skipped = True
                End With
                syncer.lstSyncJob.Add(job2to1New)
            Case 1
                ' Positive means the folder2 copy is newer. With a slack of 2 seconds, +3 s makes
                ' a 2-to-1 update, -3 s makes a 1-to-2 update, and anything from -2 to +2 s counts
                ' as the same time.
                Dim dteDiff = currFile.FileModDate - currFirstCopy(0).FileModDate
                If dteDiff.TotalSeconds > dteCompareSlack Then
                    ' File has been modified since the last sync. Copy the folder2 file to folder1.
                    Dim job2to1updated As New Sync.SyncJob
                    With job2to1updated
                        .Source = syncer.strFolderPath2 & currFile.FilePath
                        .Destination = syncer.strFolderPath1 & currFile.FilePath
                        .Path = currFile.FilePath
                        .FolderFrom = Sync.FolderType.folder2
                        .FolderTo = Sync.FolderType.folder1
                        .FileOperation = Sync.SyncOperation.syncUpdated
                        .FileModDate = currFile.FileModDate
                        .FileCreateDate = currFile.FileCreateDate
                        .FileSize = currFile.FileSize
                        .PathFolder = getFolderFromFullFilePath(.Destination, True)
                        .FileOrigSize = currFirstCopy(0).FileSize
                        .FileOrigModDate = currFirstCopy(0).FileModDate
                        .Extension = getExtension(.Source)
                        If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, True) = False Then .Skipped = True
                    End With
                    syncer.lstSyncJob.Add(job2to1updated)
                ElseIf dteDiff.TotalSeconds < (-dteCompareSlack) Then
                    ' Folder 1 file is newer than folder2. Copy the folder1 file up to folder2.
                    Dim job1to2updated As New Sync.SyncJob
                    With job1to2updated
                        .Source = syncer.strFolderPath1 & currFile.FilePath
                        .Destination = syncer.strFolderPath2 & currFile.FilePath
                        .Path = currFile.FilePath
                        .FolderFrom = Sync.FolderType.folder1
                        .FolderTo = Sync.FolderType.folder2
                        .FileOperation = Sync.SyncOperation.syncUpdated
                        .FileModDate = currFirstCopy(0).FileModDate
                        .FileCreateDate = currFirstCopy(0).FileCreateDate  ' To fix a bug where the file ownership was changed because the file created date was set to now v1.0.13
                        .FileSize = currFirstCopy(0).FileSize
                        .PathFolder = getFolderFromFullFilePath(.Destination, True)
                        .FileOrigSize = currFile.FileSize
                        .FileOrigModDate = currFile.FileModDate
                        .Extension = getExtension(.Source)
                        If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, True) = False Then .Skipped = True
                    End With
                    syncer.lstSyncJob.Add(job1to2updated)
                ' If the files are same date and same size, is it necessary to check the Checksum?
                ElseIf currFile.FileSize <> currFirstCopy(0).FileSize Then
                    'For information only
                    Dim job1to2updated As New Sync.SyncJob
                    With job1to2updated
                        .Source = currFile.FilePath
                        .Destination = currFile.FilePath
                        .Path = currFile.FilePath
                        .FolderFrom = Sync.FolderType.folder1
                        .FolderTo = Sync.FolderType.folder1
                        .FileOperation = Sync.SyncOperation.syncUnknown
                        .FileModDate = currFile.FileModDate
                        .FileCreateDate = currFile.FileCreateDate
                        .FileSize = currFile.FileSize
                        .FileOrigSize = currFirstCopy(0).FileSize
                        .FileOrigModDate = currFirstCopy(0).FileModDate
                        .Extension = getExtension(.Source)
                        If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, True) = False Then .Skipped = True
                    End With
                    syncer.lstSyncJob.Add(job1to2updated)
                End If
            Case Else
                'Error - we should only ever have one match.
                LogText("Error - More than 1 match for " & currFile.FilePath)
        End Select

        ' Increase file count to display
        Interlocked.Increment(filCount)
        ' This throws DivideByZeroException if intProgressProgressUpdate is 0, so that setting
        ' must be at least 1.
        If filCount Mod intProgressProgressUpdate = 0 Then
            ' In ReportProgress, the percentage 1 marks compare progress and the user state tells
            ' which folder's pass is running.
            bgwFileSearch.ReportProgress(1, Sync.FolderType.folder2)
        End If

    End Sub

    Private Sub CompareFileFromFolder1(currFile As Sync.SyncFileInfo, tmpSyncType As Integer, dteCompareSlack As Integer)

        If bgwFileSearch.CancellationPending Then Exit Sub

        ' Our file wasn't present in folder2, so at the very lease we need to copy the file to folder2.
        ' Figure out if the file exists in folder2? Presumably, it'd been renamed.
        Dim currSecondCopy = (From f2 In secondNotFirst Where f2.FilePath.ToLower = currFile.FilePath.ToLower Select f2)
        Select Case currSecondCopy.Count
            Case 0
                ' A match for our file wasn't found in folder2, so we need to copy the file from folder1 to folder2. 
                Dim job1to2New As New Sync.SyncJob
                With job1to2New
                    .Source = syncer.strFolderPath1 & currFile.FilePath
                    .Destination = syncer.strFolderPath2 & currFile.FilePath
                    .Path = currFile.FilePath
                    .FolderFrom = Sync.FolderType.folder1
                    .FolderTo = Sync.FolderType.folder2
                    .FileOperation = Sync.SyncOperation.syncNew
                    .FileModDate = currFile.FileModDate
                    .FileCreateDate = currFile.FileCreateDate
                    .FileSize = currFile.FileSize
                    .PathFolder = getFolderFromFullFilePath(.Destination, True)
                    .FileOrigSize = 0
                    .Extension = getExtension(.Source)
                    If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, False) = False Then .Skipped = True
                End With
                syncer.lstSyncJob.Add(job1to2New)
            Case 1
                ' Positive means the folder1 copy is newer; the slack works the same way as in
                ' CompareFileFromFolder2.
                Dim dteDiff = currFile.FileModDate - currSecondCopy(0).FileModDate
                If dteDiff.TotalSeconds > dteCompareSlack Then
                    ' File has been modified since the last sync. Copy the folder1 file to folder2.
                    Dim job1to2updated As New Sync.SyncJob
                    With job1to2updated
                        .Source = syncer.strFolderPath1 & currFile.FilePath
                        .Destination = syncer.strFolderPath2 & currFile.FilePath
                        .Path = currFile.FilePath
                        .FolderFrom = Sync.FolderType.folder1
                        .FolderTo = Sync.FolderType.folder2
                        .FileOperation = Sync.SyncOperation.syncUpdated
                        .FileModDate = currFile.FileModDate
                        .FileCreateDate = currFile.FileCreateDate
                        .FileSize = currFile.FileSize
                        .PathFolder = getFolderFromFullFilePath(.Destination, True)
                        .FileOrigSize = currSecondCopy(0).FileSize
                        .FileOrigModDate = currSecondCopy(0).FileModDate
                        .Extension = getExtension(.Source)
                        If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, False) = False Then .Skipped = True
                    End With
                    syncer.lstSyncJob.Add(job1to2updated)
                ElseIf dteDiff.TotalSeconds < (-dteCompareSlack) Then
                    ' Folder 2 file is newer than folder1. Copy the folder2 file up to folder1.
                    Dim job2to1updated As New Sync.SyncJob
                    With job2to1updated
                        .Source = syncer.strFolderPath2 & currFile.FilePath
                        .Destination = syncer.strFolderPath1 & currFile.FilePath
                        .Path = currFile.FilePath
                        .FolderFrom = Sync.FolderType.folder2
                        .FolderTo = Sync.FolderType.folder1
                        .FileOperation = Sync.SyncOperation.syncUpdated
                        .FileModDate = currSecondCopy(0).FileModDate
                        .FileCreateDate = currSecondCopy(0).FileCreateDate  ' To fix a bug where the file ownership was changed because the file created date was set to now v1.0.13
                        .FileSize = currSecondCopy(0).FileSize
                        .PathFolder = getFolderFromFullFilePath(.Destination, True)
                        .FileOrigSize = currFile.FileSize
                        .FileOrigModDate = currFile.FileModDate
                        .Extension = getExtension(.Source)
                        If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, False) = False Then .Skipped = True
                    End With
                    syncer.lstSyncJob.Add(job2to1updated)
                    ' If the files are same date and same size, is it necessary to check the Checksum?
                ElseIf currFile.FileSize <> currSecondCopy(0).FileSize Then
                    'For information only
                    Dim job2to1updated As New Sync.SyncJob
                    With job2to1updated
                        .Source = currFile.FilePath
                        .Destination = currFile.FilePath
                        .Path = currFile.FilePath
                        .FolderFrom = Sync.FolderType.folder1
                        .FolderTo = Sync.FolderType.folder1
                        .FileOperation = Sync.SyncOperation.syncUnknown
                        .FileModDate = currFile.FileModDate
                        .FileCreateDate = currFile.FileCreateDate
                        .FileSize = currFile.FileSize
                        .FileOrigSize = currSecondCopy(0).FileSize
                        .FileOrigModDate = currSecondCopy(0).FileModDate
                        .Extension = getExtension(.Source)
                        If AddToSyncCount(.FolderFrom, tmpSyncType, .FileSize, .FileOperation, currFile.FilePath, .Excluded, .Deleted, True) = False Then .Skipped = True
                    End With
                    syncer.lstSyncJob.Add(job2to1updated)
                End If
            Case Else
                'Error - we should only ever have one match.
                LogText("Error - More than 1 match for " & currFile.FilePath)
        End Select

        ' Increase file count to display
        Interlocked.Increment(filCount)
        If filCount Mod intProgressProgressUpdate = 0 Then
            bgwFileSearch.ReportProgress(1, Sync.FolderType.folder1)
        End If

    End Sub

#End Region

#Region "Private Routines"

    Public Sub CompareFiles()
        'Someone please tell me I don't have to do the comparison by brute force – 06/08/2012

        Try
            ' A ConcurrentBag is used because both Parallel.ForEach passes add jobs from several
            ' threads at once. Jobs come out in no set order.
            syncer.lstSyncJob = New ConcurrentBag(Of Sync.SyncJob)

            filCountActual = 0

            'FILESYNCHRONISATION
            'Search for files to be moved from Folder1 to Folder2 (new files in Folder1 and files that have been updated since the last sync)

            Dim dteCompareSlack As Integer = My.Settings.DateSlack

            ' Except drops every file that also occurs in the other folder, by SyncFileInfo's own
            ' equality, and returns distinct items, so duplicates within one folder collapse to
            ' one entry. What is left in each list is all the comparison has to look at.
            firstNotSecond = syncer.files1.Except(syncer.files2).ToList()
            secondNotFirst = syncer.files2.Except(syncer.files1).ToList()

            ' An empty or non-numeric SyncType makes CInt throw. The Catch below then reports it
            ' as a comparison error.
            Dim tmpSyncType As Integer = CInt(CustomConfig.Config.GetOption("SyncType", ""))

            Dim options = New ParallelOptions()
            options.MaxDegreeOfParallelism = maxParallelThreadsCompare

            ' Resetting filCount before each pass makes progress count from zero per folder.
            filCount = 0

            ' An exception thrown inside a worker reaches the Catch below wrapped in an
            ' AggregateException.
            Parallel.ForEach(firstNotSecond, options, Sub(currFile) CompareFileFromFolder1(currFile, tmpSyncType, dteCompareSlack))

            bgwFileSearch.ReportProgress(2, Sync.FolderType.folder1) 'Progress bar update

            ' If the search is cancelled here, only the folder1 jobs are in lstSyncJob.
            If bgwFileSearch.CancellationPending Then Exit Sub

            'For files in folder 2 not in folder1
            filCount = 0

            Parallel.ForEach(secondNotFirst, options, Sub(currFile) CompareFileFromFolder2(currFile, tmpSyncType, dteCompareSlack))

            bgwFileSearch.ReportProgress(2, Sync.FolderType.folder2)

        Catch expErr As Exception
            LogText("Error comparing files - " & expErr.Message)
            SetProfileInfo("Error while comparing files.")
            SetSyncResult(SyncResult.resultErrors, True)
            cmpErrors += 1
        End Try
    End Sub

    Public Sub PerformSearch(bolAsynFolderSearch As Boolean)
        ' The lists and size totals are cleared first so a repeat search doesn't add to the last
        ' run's numbers.
        syncer.files1.Clear()
        syncer.files2.Clear()
        lngFolder1Size = 0
        lngFolder2Size = 0
        lngFolderSyncSize = 0

        Try
            ' See if we're doing an asynchronous file search - speed changes depending on network traffic.
            If bolAsynFolderSearch Then

                Dim di1 As New DirectoryInfo(syncer.strFolderPath1)

                ' In the asynchronous mode both folders are walked at the same time. Each
                ' CollectFiles call writes its own list, files1 or files2.
                Dim task1 As New Task(Sub() CollectFiles(di1, "*", Sync.FolderType.folder1))

                task1.Start()

                ' Check if the worker thread has been cancelled.
                If bgwFileSearch.CancellationPending Then
                    Exit Sub
                End If

                Dim di2 As New DirectoryInfo(syncer.strFolderPath2)

                Dim task2 As New Task(Sub() CollectFiles(di2, "*", Sync.FolderType.folder2))

                task2.Start()

                ' Check if the worker thread has been cancelled.
                If bgwFileSearch.CancellationPending Then
                    Exit Sub
                End If

                ' CollectFiles catches its own exceptions, so this wait returns normally even when
                ' a folder fails. The failure is only seen through cmpErrors and the log.
                Task.WaitAll(New Task() {task1, task2})

                LogText(Format(syncer.files1.Count, "N0") & " files in Folder 1 (" & ConvertBytes(lngFolder1Size) & ")")
                LogText(Format(syncer.files2.Count, "N0") & " files in Folder 2 (" & ConvertBytes(lngFolder2Size) & ")")
            Else
                ' Synchronous file search.
                Dim diTop1 As New DirectoryInfo(syncer.strFolderPath1)
                CollectFiles(diTop1, "*", Sync.FolderType.folder1)

                ' Check if the worker thread has been cancelled - v1.0.13
                If bgwFileSearch.CancellationPending Then
                    Exit Sub
                End If

                Dim diTop2 As New DirectoryInfo(syncer.strFolderPath2)
                CollectFiles(diTop2, "*", Sync.FolderType.folder2)

                If bgwFileSearch.CancellationPending Then
                    Exit Sub
                End If

                LogText(Format(syncer.files1.Count, "N0") & " files in Folder 1 (" & ConvertBytes(lngFolder1Size) & ")")
                LogText(Format(syncer.files2.Count, "N0") & " files in Folder 2 (" & ConvertBytes(lngFolder2Size) & ")")

            End If

        Catch expErr As Exception
            LogText("Error performing file search - " & expErr.Message)
            SetProfileInfo("Last compare failed while performing file search.")
            SetSyncResult(SyncResult.resultErrors, True)
            cmpErrors += 1
        End Try

    End Sub

    Public Function CollectFiles(directory As DirectoryInfo, pattern As String, FolderNo As Sync.FolderType) As List(Of Sync.SyncFileInfo)

        filCount = 0

        If FolderNo = Sync.FolderType.folder1 Then filCount1 = 0
        If FolderNo = Sync.FolderType.folder2 Then filCount2 = 0

        Try

            ' Build a Concurrent Queue to store all the files in for this folder.
            Dim files = New ConcurrentQueue(Of Sync.SyncFileInfo)

            ' This call returns only after the whole folder tree has been queued, because every
            ' level waits for its subfolders.
            InternalCollectFiles(directory, pattern, files, FolderNo)

            Select Case FolderNo
                Case Sync.FolderType.folder1
                    ' The queue is copied to a list only after the walk has finished, so the list
                    ' holds every file found.
                    syncer.files1 = files.AsEnumerable().ToList()
                Case Sync.FolderType.folder2
                    syncer.files2 = files.AsEnumerable().ToList()
            End Select

            ' The result is always passed back through syncer.files1 or files2, and the return
            ' value is always Nothing.
            Return Nothing
        Catch expErr As Exception
            LogText("Error finding files - " & expErr.Message)
            SetProfileInfo("Last compare failed while finding files.")
            SetSyncResult(SyncResult.resultErrors, True)
            cmpErrors += 1
            Return Nothing
        End Try

    End Function

    Private Function ExcludeFile(strFileName As String) As Boolean

        ' Assume we've already stripped out the top end of the path - excluded file names to be checked against the bit added to the end of folder 1 & 2.

        Dim bolOut As Boolean = False

        For Each pattern In strExclude
            ' Compare to lowercase because we want to ignore case when excluding files
            bolOut = LCase(strFileName) Like pattern
            If bolOut Then
                Return True
            End If
        Next

        Return bolOut

    End Function

    Private Sub InternalCollectFiles(directory As DirectoryInfo, pattern As String, queue As ConcurrentQueue(Of Sync.SyncFileInfo), FolderNo As Sync.FolderType)

        Try
            Dim token As CancellationToken
            Dim cancellationTokenSource = New CancellationTokenSource()
            token = cancellationTokenSource.Token

            Dim throttler = New SemaphoreSlim(maxParallelThreadsBuild)

            For Each file In directory.GetFiles(pattern)

                Dim ssiFile = New Sync.SyncFileInfo()

                ' FilePath holds the path relative to the folder root, so the same file gets the
                ' same path in both folders. The compare step relies on this when it prefixes
                ' strFolderPath1 or strFolderPath2.
                ssiFile.FilePath = syncer.StripFolderPath(FolderNo, file.FullName)
                ssiFile.FileModDate = file.LastWriteTime
                ssiFile.FileCreateDate = file.CreationTime
                ssiFile.FileSize = file.Length
                queue.Enqueue(ssiFile)

                Select Case FolderNo
                    Case Sync.FolderType.folder1
                        ' Sizes and counts use Interlocked because sibling subfolders are walked
                        ' on separate tasks that share these fields.
                        Interlocked.Add(lngFolder1Size, file.Length)
                        Interlocked.Increment(filCount1)
                    Case Sync.FolderType.folder2
                        Interlocked.Add(lngFolder2Size, file.Length)
                        Interlocked.Increment(filCount2)
                End Select

                ' Check if the worker thread has been cancelled - v1.0.13
                If bgwFileSearch.CancellationPending Then
                    cancellationTokenSource.Cancel()
                    Exit Sub
                End If

                Select Case FolderNo
                    Case Sync.FolderType.folder1
                        If (filCount1 Mod intProgressProgressUpdate) = 0 Then
                            bgwFileSearch.ReportProgress(0, FolderNo)
                        End If
                    Case Sync.FolderType.folder2
                        If (filCount2 Mod intProgressProgressUpdate) = 0 Then
                            bgwFileSearch.ReportProgress(0, FolderNo)
                        End If
                End Select

            Next

            ' This final report makes the displayed count include the files after the last full
            ' interval.
            bgwFileSearch.ReportProgress(0, FolderNo)

            throttler.WaitAsync()

            If bolIncludeSubFolders Then
                ' Each subfolder is walked on its own task, and this level blocks until all of
                ' them finish.
                Task.WaitAll(directory.GetDirectories().Select(Function(dir) Task.Run(Sub() InternalCollectFiles(dir, pattern, queue, FolderNo), token)).ToArray())
            End If
        Catch expErr As UnauthorizedAccessException
            ' Permission denied on a folder, so skip it.
            Exit Sub
        Catch expErr As Exception
            ' Any other failure is counted and passed to the UI as progress code 4 with the folder
            ' name.
            Interlocked.Increment(cmpErrors)
            bgwFileSearch.ReportProgress(4, "Could not process '" & directory.FullName.ToString & "': " & expErr.Message)
        End Try

    End Sub

    ' Upon form load, we'll check to see if we need to run the "old" GO program - compatability with Task Scheduler which only lets the user run a program and pass in a single parameter.
    Private Sub RunAndExit()

        If bolCommandLineRunAndExit Then
            Thread.Sleep(500)  ' Give time for checksum to calculate?
            RunCompare()
        End If

    End Sub

    ''' <summary>
    ''' This runs only when the sync-all command line option was given.
    ''' </summary>
    Private Sub SyncAllAndExit()
        If bolCommandLineSyncAllAndExit = True Then
            SyncAll()
        End If
    End Sub

#End Region

End Class
