' Creates, deletes, queries and opens Windows scheduled tasks by running schtasks.exe as a hidden
' process with arguments built as strings. Each create first deletes any task of the same fixed
' name and waits for that delete, so re-creating replaces the old schedule. Creates start schtasks
' without waiting for it or reading its exit code, while the existence check polls until schtasks
' exits and then reads that code. A failure to start a process is shown in a message box, except
' in the existence check, which returns False.
Imports System.Threading

Module TaskScheduler

    Public Enum TaskSchedFrequencyType
        Minutes
        Hours
    End Enum

    Private strTaskExec As String = "schtasks.exe"
    Public strTaskSchedRunAtStartupName As String = "SwiftSync - Run at startup"
    Public strTaskSchedRepeatedName As String = "SwiftSync - Repeated task"
    Public strTaskSchedDailyName As String = "SwiftSync - Daily"

    ''' <summary>
    ''' Pads single digits for the HH:mm form that /st takes: 7 gives 07, while 12 stays 12.
    ''' </summary>
    Private Function addLeadingZero(intNumber As Integer) As String
        If intNumber < 10 Then
            Return "0" & intNumber
        Else
            Return "" & intNumber
        End If
    End Function

    Public Sub TaskSchedCreateDailyTask(startTimeHour As Integer, startTimeMinute As Integer, strCommandLine As String)
        Try
            TaskSchedDeleteTask(strTaskSchedDailyName)

            ' The /tr value puts the executable path in single quotes inside the double-quoted
            ' argument and appends strCommandLine directly after it, so that text must begin with
            ' a space. For example, " -min" yields the quoted path followed by -min. /rl HIGHEST
            ' asks for the highest run level.
            Dim strArguments As String = "/create /sc daily /mo 1 /st " & addLeadingZero(startTimeHour) & ":" & addLeadingZero(startTimeMinute) & " /rl HIGHEST /tn """ & strTaskSchedDailyName & """ /tr """ & "'" & Application.ExecutablePath & "'" & strCommandLine & """"
            Dim p As New ProcessStartInfo With {
         .UseShellExecute = False,
         .CreateNoWindow = True,
         .FileName = strTaskExec,
         .Arguments = strArguments
         }

            ' Dispose releases the process handle only; the creation is not awaited.
            Process.Start(p).Dispose()

        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Public Sub TaskSchedCreateRepeatedTask(intFrequency As Integer, intFrequencyType As TaskSchedFrequencyType, strCommandLine As String)
        Try
            TaskSchedDeleteTask(strTaskSchedRepeatedName)

            Dim strMinutehourly = "MINUTE"

            ' Any value other than Hours keeps MINUTE. For example, 30 with Minutes gives /sc
            ' MINUTE /mo 30, while 2 with Hours gives /sc HOURLY /mo 2.
            Select Case intFrequencyType
                Case TaskSchedFrequencyType.Minutes
                    strMinutehourly = "MINUTE"
                Case TaskSchedFrequencyType.Hours
                    strMinutehourly = "HOURLY"
            End Select

            Dim strArguments As String = "/create /sc " & strMinutehourly & " /mo " & intFrequency & " /rl HIGHEST /tn """ & strTaskSchedRepeatedName & """ /tr """ & "'" & Application.ExecutablePath & "'" & strCommandLine & """"

            Dim p As New ProcessStartInfo With {
         .UseShellExecute = False,
         .CreateNoWindow = True,
         .FileName = strTaskExec,
         .Arguments = strArguments
         }

            Process.Start(p).Dispose()

        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    Public Sub TaskSchedOpen()
        Try
            ' A .msc file is not an executable, so it opens through the shell file association
            ' that Process.Start(String) uses.
            Process.Start("taskschd.msc")
        Catch ex As Exception
            MsgBox("Error opening Task Scheduler: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub TaskSchedCreateStartupTask()
        Try
            TaskSchedDeleteTask(strTaskSchedRunAtStartupName)

            ' Starts the program with -min at each user logon.
            Dim strArguments As String = "/create /sc ONLOGON /rl HIGHEST /tn """ & strTaskSchedRunAtStartupName & """ /tr """ & "'" & Application.ExecutablePath & "' -min" & """"

            Dim p As New ProcessStartInfo With {
         .UseShellExecute = False,
         .CreateNoWindow = True,
         .FileName = strTaskExec,
         .Arguments = strArguments
         }

            Process.Start(p).Dispose()

        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub TaskSchedDeleteTask(strName As String)
        Try
            ' /f skips the confirmation prompt. A missing task makes schtasks fail quietly, with
            ' no message box. The delete is awaited, so a create that follows it cannot race it.
            Dim strArguments As String = "/delete /tn """ & strName & """ /f"

            Dim p As New ProcessStartInfo With {
         .UseShellExecute = False,
         .CreateNoWindow = True,
         .FileName = strTaskExec,
         .Arguments = strArguments
         }

            Using proc As Process = Process.Start(p)
                proc.WaitForExit()
            End Using

        Catch ex As Exception
            MsgBox("Error removing task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    Public Function TaskSchedDoesTaskExist(strName As String) As Boolean
        Try
            Dim strArguments As String = "/Query /TN """ & strName & """"

            Dim p As New ProcessStartInfo With {
            .UseShellExecute = False,
            .CreateNoWindow = True,
            .FileName = strTaskExec,
            .Arguments = strArguments
            }

            Using proc As Process = Process.Start(p)

                ' Each round refreshes, sleeps half a second, then waits up to two seconds for
                ' exit, repeating until schtasks ends.
                Do
                    proc.Refresh()
                    Thread.Sleep(500)
                Loop Until proc.WaitForExit(2000)

                ' schtasks returns 0 when the named task is found. Any other code, and any
                ' exception, yields False.
                If proc.ExitCode = 0 Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
        End Try

        Return False

    End Function

End Module
