' Times four kinds of file work (build, compare, copy and sync all) with separate stopwatches,
' turns elapsed milliseconds into readable text, and closes the form. StopWatchStart resets and
' starts the stopwatch picked by stopwatchType. StopWatchReport later stops that same stopwatch,
' formats its time through ConvertMiliSeconds, logs the text and returns it. Each report therefore
' needs a matching earlier start.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Function GetDPI() As Decimal
        Using g As Graphics = CreateGraphics()
            ' Gives the scale against 96 DPI; for example, 144 DPI returns 1.5.
            Return g.DpiX / 96
        End Using
    End Function

    Private Sub StopWatchStart(theStopWatch As stopwatchType)
        Select Case theStopWatch
            Case stopwatchType.FileBuild
                With stpWatchFileBuild
                    ' Reset before Start so the reading covers only this run, not time left over
                    ' from earlier runs.
                    .Reset()
                    .Start()
                End With
            Case stopwatchType.FileCompare
                With stpWatchCompare
                    .Reset()
                    .Start()
                End With
            Case stopwatchType.FileCopy
                With stpWatchCopy
                    .Reset()
                    .Start()
                End With
            Case stopwatchType.FileSyncAll
                With stpWatchSyncAll
                    .Reset()
                    .Start()
                End With
        End Select
    End Sub

    Private Function StopWatchReport(theStopWatch As stopwatchType) As String
        Dim strText As String = ""
        Select Case theStopWatch
            Case stopwatchType.FileBuild
                With stpWatchFileBuild
                    .Stop()
                    strText = "Elapsed (file build): " & ConvertMiliSeconds(CInt(.ElapsedMilliseconds))
                End With
            Case stopwatchType.FileCompare
                With stpWatchCompare
                    .Stop()
                    strText = "Elapsed (file compare): " & ConvertMiliSeconds(CInt(.ElapsedMilliseconds))
                End With
            Case stopwatchType.FileCopy
                With stpWatchCopy
                    .Stop()
                    strText = "Elapsed (file copy): " & ConvertMiliSeconds(CInt(.ElapsedMilliseconds))
                End With
            Case stopwatchType.FileSyncAll
                With stpWatchSyncAll
                    .Stop()
                    strText = "Elapsed (sync all): " & ConvertMiliSeconds(CInt(.ElapsedMilliseconds))
                End With
        End Select
        ' If no case matches, strText stays empty and an empty line is logged.
        LogText(strText)
        Return strText
    End Function

    Public Function secondsToWhatever(intNoOfSeconds As Integer) As String
        On Error Resume Next
        Dim time As Long = intNoOfSeconds
        Dim days As Long
        Dim hours As Long
        Dim minutes As Long
        Dim seconds As Long

        Dim strFinal As String = ""
        ' Example: 90061 seconds gives 1 day and leaves 3661, then 1 hr and 61, then 1 min and 1
        ' sec, so the result is "1 day, 1 hr, 1 min".
        days = time \ (24 * 3600)
        time = time Mod (24 * 3600)
        hours = time \ 3600
        time = time Mod 3600
        minutes = time \ 60
        seconds = time Mod 60

        If days > 0 Then
            If strFinal <> "" Then strFinal &= ", "
            strFinal &= (days) & " day"
            If days > 1 Then strFinal &= "s"
        End If

        If hours > 0 Then
            If strFinal <> "" Then strFinal &= ", "
            strFinal &= (hours) & " hr"
            If hours > 1 Then strFinal &= "s"
        End If
        If minutes > 0 Then
            If strFinal <> "" Then strFinal &= ", "
            strFinal &= (minutes) & " min"
            If minutes > 1 Then strFinal &= "s"
        End If

        ' Seconds appear only when the total is under an hour; zero input returns an empty string.
        If seconds > 0 And days = 0 And hours < 1 Then
            If strFinal <> "" Then strFinal &= ", "
            strFinal &= (seconds) & " sec"
            If seconds > 1 Then strFinal &= "s"
        End If
        Return strFinal
    End Function

    Public Function ConvertMiliSeconds(intMilSec As Integer) As String
        If intMilSec >= 1000 Then
            ' Rounds to whole seconds, and CInt rounds halves to even: 1500 ms gives "2 secs", but
            ' 2500 ms also gives "2 secs".
            Return secondsToWhatever(CInt(Math.Round(intMilSec / 1000, 1)))
        Else
            Return intMilSec & "ms"
        End If
    End Function

    Public Sub CloseProgram()
        CheckForShutdown()
        ' Set before Close so it is already true while the form closes.
        bolForceClose = True
        Close()
    End Sub
End Class
