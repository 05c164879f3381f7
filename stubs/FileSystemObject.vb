Imports System.IO
Imports System.Runtime.InteropServices

' Replacement for Windows' Scripting.FileSystemObject, which General.GetDriveSerialNumber makes
' with CreateObject, with the drive members it calls. It reads this host's mount table: a path's
' drive is the mount point that holds it, and the drive's serial number is that volume's device
' number, so it stays the same between runs while the volume stays mounted.
Namespace Global.Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        ''' <summary>
        ''' The mount point that holds the path: the longest one that it lies under, such as "/".
        ''' </summary>
        Public Function GetDriveName(strPath As String) As String
            Dim strFullPath As String = Path.GetFullPath(strPath.Replace("\", "/"))
            Return ReadMounts().Keys.Where(Function(strMount) strFullPath = strMount OrElse strFullPath.StartsWith(strMount.TrimEnd("/"c) & "/")).OrderByDescending(Function(strMount) strMount.Length).First()
        End Function

        Public Function GetDrive(strDriveName As String) As Drive
            Dim dicMounts As Dictionary(Of String, Integer) = ReadMounts()
            If Not dicMounts.ContainsKey(strDriveName) Then Throw New DriveNotFoundException("Drive not found: " & strDriveName)
            Return New Drive With {.SerialNumber = dicMounts(strDriveName)}
        End Function

        ''' <summary>
        ''' Each line of /proc/self/mountinfo gives the volume's device as "major:minor" (third
        ''' field) and its mount point (fifth field, with spaces written as \040).
        ''' </summary>
        Private Shared Function ReadMounts() As Dictionary(Of String, Integer)
            Dim dicMounts As New Dictionary(Of String, Integer)
            For Each strLine As String In File.ReadAllLines("/proc/self/mountinfo")
                Dim strFields() As String = strLine.Split(" "c)
                Dim strDevice() As String = strFields(2).Split(":"c)
                dicMounts(strFields(4).Replace("\040", " ")) = (CInt(strDevice(0)) << 20) Or CInt(strDevice(1))
            Next
            Return dicMounts
        End Function

    End Class

    Public Class Drive
        Public ReadOnly Property IsReady As Boolean = True
        Public Property SerialNumber As Integer
    End Class

End Namespace
