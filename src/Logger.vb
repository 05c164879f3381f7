Imports System.Collections.Concurrent
Imports System.IO

''' <summary>
''' Writes log lines on a background task so callers do not wait for disk writes.
''' </summary>
Public Class Logger
    ''' <summary>
    ''' List of messages to add to the log.
    ''' </summary>

    Public Property Messages As New ConcurrentQueue(Of String)

    Private _WorkerTask As Task
    Private Event WorkerTaskCompleted()
    Private _Writer As StreamWriter

    Private intLogFileNumber As Integer = 0
    ''' <summary>
    ''' 10485760 bytes is 10 MiB (10 × 1024 × 1024). The size is checked only when the file is
    ''' opened, so the log can grow past this during a run.
    ''' </summary>
    Private logFileMaxSizeBeforeClear As Long = 10485760

    Public Function GetLogFileSize() As Long
        Try
            Dim myFile As New FileInfo(LogFilePath & LogFile)
            Return myFile.Length
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Sub ClearLogFile()
        ' The writer is closed first so the file is not held open when it is deleted.
        CloseLogFile()
        DeleteFile(LogFilePath & LogFile)
        OpenForWriting()
    End Sub
    Private Sub CheckLogSizeAndClear()
        Try
            Dim myFile As New FileInfo(LogFilePath & LogFile)
            Dim fileSize As Long = myFile.Length
            If fileSize > logFileMaxSizeBeforeClear Then
                DeleteFile(LogFilePath & LogFile)
            End If
        Catch ex As Exception
            'file perhaps does not exist
        End Try
    End Sub

    Public Sub CloseLogFile()
        _Writer?.Close()
    End Sub
    Public Sub OpenForWriting()
        Try
            ' Runs before the StreamWriter opens, so an oversized log is deleted and a fresh one
            ' is started.
            CheckLogSizeAndClear()
            ' On Windows the settings save has made this folder already; under Mono the settings
            ' are kept elsewhere, so it may not exist yet.
            Directory.CreateDirectory(LogFilePath)
            'Use "true" parameter to append, not overwrite, existing file.
            _Writer = New StreamWriter(LogFilePath & LogFile, True)
        Catch ex As IOException
            'Log file may be locked by another instance of the program (or not yet released by the OS after program closure).
            'Check if log file is locked and change filename if it is (up to a limit of 10 tries).
            If intLogFileNumber > 9 Then
                'No luck, give up!
                Exit Sub
            End If
            ' LogFile is the shared module field, so after a rename GetLogFileSize, ClearLogFile
            ' and OpenLog all use the new name. The tries run from SyncLog1.txt to SyncLog10.txt.
            ' If all of them fail, no new writer is assigned.
            intLogFileNumber += 1
            LogFile = "SyncLog" & intLogFileNumber & ".txt"
            OpenForWriting()
        End Try
    End Sub
    Public Sub New()
        OpenForWriting()
    End Sub

    Public Sub OpenLog()
        Try
            If My.Settings.LogViewInternalViewer = True Then
                'View log in a new window.
                If frmLogView Is Nothing Then
                    frmLogView.Show()
                Else
                    'Close and reopen new form to refresh contents.
                    frmLogView.Close()
                    frmLogView.Show()
                End If
            Else
                'Open log in the user's default text editor.
                System.Diagnostics.Process.Start(LogFilePath & LogFile)
            End If
        Catch ex As Exception
            MsgBox("Error opening log: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Log(ByVal Message As String)
        Try
            Messages.Enqueue(Message)
            ' Only one worker runs at a time. It drains the queue and flushes, then, under the same
            ' lock as this check, it drains again if a message came meanwhile, or raises the
            ' completion event, which clears _WorkerTask so the next Log call starts another. A
            ' failed write ends the worker the same way.
            SyncLock Messages
                If _WorkerTask Is Nothing Then
                    _WorkerTask = New Task(
                        Sub()
                            Dim writeMe As String
                            Dim bolDone As Boolean
                            Do
                                Try
                                    While Messages.Any
                                        writeMe = ""
                                        If Messages.TryDequeue(writeMe) Then
                                            _Writer.WriteLine(writeMe)
                                        Else
                                            Exit While
                                        End If
                                    End While
                                    _Writer.Flush()
                                Catch ex As Exception
                                    bolDone = True
                                End Try
                                SyncLock Messages
                                    bolDone = bolDone OrElse Messages.IsEmpty
                                    If bolDone Then RaiseEvent WorkerTaskCompleted()
                                End SyncLock
                            Loop Until bolDone
                        End Sub
                    )
                    _WorkerTask.Start()
                End If
            End SyncLock
        Catch ex As Exception
            ' The error text is only queued, so it appears in the log only when a later worker
            ' drains the queue.
            Messages.Enqueue("Error writing to log: " & ex.Message)
        End Try
    End Sub

    Private Sub Logger_WorkerTaskCompleted() Handles Me.WorkerTaskCompleted
        _WorkerTask = Nothing
    End Sub

    Private Sub Dispose()
        _Writer.Close()
        _Writer.Dispose()
    End Sub

End Class
