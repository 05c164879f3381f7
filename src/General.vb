' Gathers shared helpers and global state: the log file names and folder, the themed colour set,
' an online version check, registry reads, file deletion and a drive serial lookup.
' GetWebsiteVersion fetches a version string, and IsUpdateAvailable and GetVersionInfoText
' recognise its "Error:" prefix as a failed fetch. SystemIsDarkMode stores its result in
' bolSystemIsDarkMode, which SetGlobalColours reads, so the theme check must run before the
' colours are set. LogText writes through theLog, which has to be assigned before anything is
' logged.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports Microsoft.Win32

Module General
    Public ProgramPath As String = ProgPath
    Public LogFile As String = "SyncLog.txt"
    Public LogFileTemp As String = "SyncLogTemp.txt"
    ''' <summary>
    ''' Set when the module loads, from the version-specific settings folder.
    ''' </summary>
    Public LogFilePath As String = GetUserConfigPath(False)
    Public theLog As Logger
    Public bolSystemIsDarkMode As Boolean = False
    Public gblColourGreen As System.Drawing.Color
    Public gblColourBlue As System.Drawing.Color
    Public gblColourOrange As System.Drawing.Color
    Public gblColourRed As System.Drawing.Color
    Public gblColourGrey As System.Drawing.Color
    Public gblColourBlack As System.Drawing.Color
    Public Function GetWebsiteVersion() As String
        Dim versionString As String
        Try
            Dim Url As String = "https://downloads.example/files/swiftsync.txt"
            Using httpClient As New WebClient()
                Using htmlReader As StreamReader = New StreamReader(httpClient.OpenRead(Url))
                    ' Only the first line of the response is used, with surrounding spaces
                    ' trimmed.
                    versionString = Trim(htmlReader.ReadLine)
                End Using
            End Using
        Catch ex As Exception
            ' Failures come back as text, not exceptions; callers recognise the "Error:" prefix.
            versionString = "Error: " & ex.Message
        End Try
        Return versionString
    End Function
    ''' <summary>
    ''' Checks if the latest program version online (versionToCompareTo) is newer than this installed version.
    ''' </summary>
    ''' <param name="versionToCompareTo"></param>
    ''' <returns></returns>
    Public Function IsUpdateAvailable(ByVal versionToCompareTo As String) As Boolean
        Dim updateAvailable As Boolean

        Try
            If versionToCompareTo.StartsWith("Error:") Then
                Return False
            End If
            ' Version compares part by part as numbers, so "2.10" is newer than "2.9". A malformed
            ' string throws, and the Catch turns that into False.
            Dim progVersion As New Version(Common.ProgVersion)
            Dim updateVersion As New Version(versionToCompareTo)
            If updateVersion > progVersion Then
                updateAvailable = True
            Else
                updateAvailable = False
            End If
        Catch ex As Exception
            updateAvailable = False
        End Try

        Return updateAvailable
    End Function
    ''' <summary>
    ''' Checks if the latest program version online (versionToCompareTo) is newer than this installed version. Returns a message string for the user's benefit.
    ''' </summary>
    ''' <param name="versionToCompareTo"></param>
    ''' <returns></returns>
    Public Function GetVersionInfoText(ByVal versionToCompareTo As String) As String
        Dim infoText As String

        Try
            If versionToCompareTo.StartsWith("Error:") Then
                Return "Unable to check for updates."
            End If
            ' Same parsing as IsUpdateAvailable; any parse failure falls through to the generic
            ' message.
            Dim progVersion As New Version(Common.ProgVersion)
            Dim updateVersion As New Version(versionToCompareTo)
            If updateVersion > progVersion Then
                infoText = "A program update is available (" & versionToCompareTo & ")."
            ElseIf updateVersion = progVersion Then
                infoText = "You are running the latest version."
            Else
                infoText = "You are running a newer version than is currently available (" & versionToCompareTo & ")."
            End If
        Catch ex As Exception
            infoText = "Unable to check for updates."
        End Try

        Return infoText
    End Function

    Public Sub SetGlobalColours()
        ' Dark mode gets lighter tints so the text stays readable on a dark background.
        If bolSystemIsDarkMode = True Then
            gblColourGreen = System.Drawing.Color.LightGreen
            gblColourBlue = System.Drawing.Color.LightBlue
            gblColourOrange = System.Drawing.Color.Yellow
            gblColourRed = System.Drawing.Color.LightPink
            gblColourGrey = System.Drawing.Color.DarkGray
            gblColourBlack = System.Drawing.Color.White
        Else
            gblColourGreen = System.Drawing.Color.DarkGreen
            gblColourBlue = System.Drawing.Color.DarkBlue
            gblColourOrange = System.Drawing.Color.Orange
            gblColourRed = System.Drawing.Color.DarkRed
            gblColourGrey = System.Drawing.Color.Gray
            gblColourBlack = System.Drawing.Color.Black
        End If
    End Sub

    Public Function RegistryValueExists(ByVal baseKey As RegistryKey, ByVal subKeyPath As String, ByVal valueName As String) As Boolean
        ' The Using block disposes the opened key on both return paths.
        Using key As RegistryKey = baseKey.OpenSubKey(subKeyPath)
            If key IsNot Nothing Then
                Return key.GetValue(valueName) IsNot Nothing
            End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Returns True when the subkey or the value is absent, so a missing theme key or value reads as
    ''' light mode.
    ''' </summary>
    Public Function RegistryValueGet(ByVal baseKey As RegistryKey, ByVal subKeyPath As String, ByVal valueName As String) As Boolean
        Using key As RegistryKey = baseKey.OpenSubKey(subKeyPath)
            If key IsNot Nothing Then
                ' A missing value defaults to True. A stored DWORD of 0 converts to False and any
                ' nonzero value to True.
                Return CBool(key.GetValue(valueName, True))
            End If
            Return True
        End Using
    End Function

    Public Function SystemIsDarkMode() As Boolean
        Try
            Dim strSubKeyPath As String = "Software\Microsoft\Windows\CurrentVersion\Themes\Personalize"
            Dim strValueName As String = "AppsUseLightTheme"
            ' CInt(False) is 0 and CInt(True) is -1, so only a stored 0 (apps use the dark theme)
            ' makes intValue 0.
            Dim intValue As Integer = CInt(RegistryValueGet(Registry.CurrentUser, strSubKeyPath, strValueName))
            If intValue = 0 Then
                bolSystemIsDarkMode = True
            Else
                bolSystemIsDarkMode = False
            End If
        Catch ex As Exception
            bolSystemIsDarkMode = False
        End Try
        Return bolSystemIsDarkMode
    End Function

    Public Function GetUserConfigPath(Optional ByVal bolReturnWithoutVersion As Boolean = False) As String
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Dim path As String
        If bolReturnWithoutVersion = True Then
            path = config.FilePath
            ' The folder above the version folder; Mono's paths are separated by "/".
            Dim index As Integer = InStrRev(path, System.IO.Path.DirectorySeparatorChar)
            ' Searching back from position 10 finds the separator at 7. Substring(0, 7) gives
            ' "C:\a\b\", so the result keeps its trailing separator.
            path = path.Substring(0, InStrRev(path, System.IO.Path.DirectorySeparatorChar, index - 1))
        Else
            path = ProperPath(System.IO.Path.GetDirectoryName(config.FilePath))
        End If
        Return path
    End Function

    Public Function RemoveAttribute(ByVal attributes As FileAttributes, ByVal attributesToRemove As FileAttributes) As FileAttributes
        ' Masks out the given flags: ReadOnly Or Hidden with Hidden removed leaves ReadOnly.
        Return attributes And Not attributesToRemove
    End Function

    Public Sub LogText(ByVal strText As String)
        ' Any logging error, including theLog not being set yet, is ignored so it never interrupts
        ' the caller.
        On Error Resume Next
        ' Line breaks are stripped so each message takes one line, prefixed with the time and a
        ' tab.
        theLog.Log(Now() & vbTab & Replace(strText, vbCrLf, ""))
    End Sub

    Public Sub DeleteFile(ByVal strPath As String)
        ' Throws if the path does not exist, before any attributes change.
        Dim attributes As FileAttributes = File.GetAttributes(strPath)
        '' Remove Hidden attribute if present.
        If (attributes And FileAttributes.Hidden) <> 0 Then
            attributes = attributes And Not FileAttributes.Hidden
        End If
        '' Remove ReadOnly attribute if present.
        If (attributes And FileAttributes.ReadOnly) <> 0 Then
            attributes = attributes And Not FileAttributes.ReadOnly
        End If

        ' File.Delete refuses read-only files, so the attributes are cleared first.
        File.SetAttributes(strPath, attributes)
        File.Delete(strPath)
    End Sub

    Public Function GetDriveSerialNumber(ByVal strDrive As String) As String
        Try
            Dim serial As Integer
            ' A late-bound COM object; GetDriveName reduces the path to its drive part.
            Dim objFSO = CreateObject("Scripting.FileSystemObject")
            Dim objDrive = objFSO.GetDrive(objFSO.GetDriveName(strDrive))
            If objDrive.IsReady Then
                serial = objDrive.SerialNumber
            Else
                ' A drive that isn't ready, such as an empty removable drive, yields an empty
                ' string, the same as any failure.
                Return ""
            End If
            objDrive = Nothing
            ' Formats as uppercase hex. A negative serial prints as its full 32-bit
            ' two's-complement form.
            Return serial.ToString("X2")
        Catch
            Return ""
        End Try
    End Function


End Module
