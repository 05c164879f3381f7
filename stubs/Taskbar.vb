' Stand-in for the Windows taskbar, reached through the Windows API Code Pack
' (Microsoft.WindowsAPICodePack.Taskbar) that Form1.UpdateProgress calls to show progress on the
' program's taskbar button. This host has no Windows taskbar, so IsPlatformSupported is False and
' progress shows in the window's own progress bar only.
Namespace Global.Microsoft.WindowsAPICodePack.Taskbar

    Public Enum TaskbarProgressBarState
        NoProgress
        Indeterminate
        Normal
    End Enum

    Public Class TaskbarManager

        Public Shared ReadOnly Property IsPlatformSupported As Boolean = False

        Public Shared ReadOnly Property Instance As New TaskbarManager()

        Public Sub SetProgressState(state As TaskbarProgressBarState)
        End Sub

        Public Sub SetProgressValue(intCurrentValue As Integer, intMaximumValue As Integer)
        End Sub

    End Class

End Namespace
