Public Class Common
#Region "Common functions"

    ''' <summary>
    ''' Function to get the full program path
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ProgPath() As String
        Get
            ' ProperPath ensures a single trailing backslash so file names can be appended
            ' directly.
            Return ProperPath(My.Application.Info.DirectoryPath)
        End Get
    End Property

    ''' <summary>
    ''' Function to get the Program Version
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ProgVersion(Optional ByVal bolShortVersion As Boolean = False) As String            ' 13/11/13 MOD Add bolShortVersion
        Get
            If bolShortVersion Then
                ' The short form is "Major.Minor" only, such as "3.2".
                Return My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString
            Else
                Return My.Application.Info.Version.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Function to return the build number
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ProgBuild() As Integer
        Get
            Return My.Application.Info.Version.Build
        End Get
    End Property

    ''' <summary>
    ''' Function to return the Build Date
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ProgBuildDate() As Date
        Get
            Dim strTheRevision As String = My.Application.Info.Version.Revision.ToString
            Dim strYearCode As String = Left(strTheRevision, 2) ' first 2 numbers of version Rev Code
            ' The revision number is read as text: its first two digits are a two-digit year and
            ' the rest is the day of that year. For example, revision 24032 gives year code "24"
            ' and day "032", so the date is 1 January of that year plus 31 days, which is 1
            ' February.
            Dim strBuildDayNum As String = Mid(strTheRevision, 3, Len(strTheRevision) - 2) ' 3rd number onwards of version Rev Code
            ' "01/01" reads the same in either day/month order, so only the two-digit year depends
            ' on how CDate interprets it.
            Dim dteYearStart As Date = CDate("01/01/" & strYearCode)
            Dim dteBuildDate As Date = dteYearStart.AddDays(strBuildDayNum - 1) 'minus 1 so if built on 1st Jan then Rev code = 01001
            Return dteBuildDate
        End Get
    End Property

    ''' <summary>
    ''' Function to return a medium date
    ''' </summary>
    ''' <param name="theDate"></param>
    ''' <param name="dateSeperator"></param> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MediumDate(ByVal theDate As DateTime, Optional ByVal dateSeperator As String = "-") As String
        Try
            Dim mediumDateformat As String = "dd" & dateSeperator & "MMM" & dateSeperator & "yyyy" 'medium formats seperator defaults as dash
            Return Format(theDate, mediumDateformat)
        Catch ex As Exception
            ' Callers get the literal text "Error" instead of an exception.
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Function to return a US Date
    ''' </summary>
    ''' <param name="theDate"></param>
    ''' <param name="dateSeperator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function usDate(ByVal theDate As DateTime, Optional ByVal dateSeperator As String = "/") As String
        Try
            Dim usFormat As String = "MM" & dateSeperator & "dd" & dateSeperator & "yyyy"
            Return Format(theDate, usFormat)
        Catch ex As Exception
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Function to return a UK date
    ''' </summary>
    ''' <param name="theDate"></param>
    ''' <param name="dateSeperator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ukDate(ByVal theDate As DateTime, Optional ByVal dateSeperator As String = "/") As String
        Try
            Dim ukFormat As String = "dd" & dateSeperator & "MM" & dateSeperator & "yyyy"
            Return Format(theDate, ukFormat)
        Catch ex As Exception
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Function to check for any upgrade needs and if needed call it upon program start up
    ''' </summary>
    ''' <remarks>This helps preserve user settings over upgrades</remarks>
    Public Shared Sub progSettingsUpgrade()
        ' Any failure moves on to the next line, so the flag is still cleared and the log line
        ' written even if Upgrade fails.
        On Error Resume Next
        If My.Settings.CallUpgrade Then
            My.Settings.Upgrade()
            ' The flag is cleared after Upgrade because Upgrade copies in the previous version's
            ' values, which would otherwise overwrite it. Clearing it stops the upgrade from
            ' running again on later starts.
            My.Settings.CallUpgrade = False
            General.LogText("Settings upgraded to v" & Common.ProgVersion)
        End If
    End Sub

    ''' <summary>
    ''' Function to get just the extension of a file path
    ''' </summary>
    ''' <param name="strFullFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getExtension(ByVal strFullFilePath As String) As String
        Try
            ' InStrRev returns 0 when there is no dot, giving "". The extension is returned
            ' without its dot, so "C:\a\b.txt" gives "txt".
            Dim intDot As Integer = InStrRev(strFullFilePath, ".")
            If intDot < 1 Then Return ""
            Return Mid(strFullFilePath, intDot + 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Function to get just the path for a full file into the immediate parent folder
    ''' </summary>
    ''' <param name="strFullFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getPath(ByVal strFullFilePath As String) As String
        Try
            ' The trailing backslash is kept, so "C:\a\b.txt" gives "C:\a\". With no backslash the
            ' length is 0 and the result is "".
            Return Mid(strFullFilePath, 1, InStrRev(strFullFilePath, "\"))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Function to get just the lowest level sub folder of a path for a full file path
    ''' </summary>
    ''' <param name="strFullFilePath">Must end in a file name (no trailing slash) otherwise last folder shown will be the second lowest folder level and not the immediate parent folder (if that makes sense)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSubFolder(ByVal strFullFilePath As String) As String
        Try
            'find the path for the file
            Dim strPath As String = getPath(strFullFilePath)
            'Find the start and end of the path
            Dim intStart As Integer = InStrRev(strPath, "\", Len(strPath) - 1) + 1
            Dim intEnd As Integer = InStr(intStart, strPath, "\") - intStart
            'extract the subfolder
            Dim strSubFolder As String = Mid(strPath, intStart, intEnd)
            'give it back!
            Return strSubFolder
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Function to get just the file name from a full file path
    ''' </summary>
    ''' <param name="strFullFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getFileNameFromFullFilePath(ByVal strFullFilePath As String) As String
        Try
            ' With no backslash InStrRev gives 0, so the whole string is returned as the file
            ' name.
            Return Mid(strFullFilePath, InStrRev(strFullFilePath, "\") + 1, Len(strFullFilePath))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Function to return the folder path to a file from a full file path
    ''' </summary>
    ''' <param name="strFullFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getFolderFromFullFilePath(ByVal strFullFilePath As String, Optional ByVal noTrailingSLash As Boolean = True) As String
        Try
            ' Mono gives the part of a path below a folder root with "/" separators, so the last
            ' of either separator ends the folder.
            Dim strPath As String = Mid(strFullFilePath, 1, Math.Max(InStrRev(strFullFilePath, "\"), InStrRev(strFullFilePath, "/")))
            If noTrailingSLash Then
                If strPath.EndsWith("\") Then
                    Return strPath.Substring(0, strPath.Length - 1)
                Else
                    Return strPath
                End If
            Else
                If strPath.EndsWith("\") Then
                    Return strPath
                Else
                    Return strPath + "\"
                End If
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Function to create a txt icon
    ''' </summary>
    ''' <param name="Text"></param>
    ''' <param name="Font"></param>
    ''' <param name="Colour"></param>
    ''' <param name="BackgroundIcon"></param>
    ''' <param name="IconWidth"></param>
    ''' <param name="IconHeight"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateTextIcon(ByVal Text As String, ByVal Font As Font, ByVal Colour As Color, Optional ByVal BackgroundIcon As Icon = Nothing, Optional ByVal IconWidth As Integer = 16, Optional ByVal IconHeight As Integer = 16) As Icon
        Dim TextBrush As Brush = New SolidBrush(Colour)
        Dim TextBitmap As Bitmap = New Bitmap(IconWidth, IconHeight)
        Dim TextGraphics As Graphics = Graphics.FromImage(TextBitmap)
        If Not IsNothing(BackgroundIcon) Then
            TextGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            ' The background is scaled to the icon size and the text is drawn over it. Without a
            ' background the text sits on a transparent bitmap.
            TextGraphics.DrawImage(BackgroundIcon.ToBitmap, 0, 0, IconWidth, IconHeight)
        Else
            TextGraphics.Dispose()
            TextGraphics = Graphics.FromImage(TextBitmap)
        End If
        TextGraphics.DrawString(Text, Font, TextBrush, 0, 0)

        ' The Icon returned does not release the handle made by GetHicon when it is disposed.
        ' Whoever keeps the icon owns that handle.
        Dim TextIcon As Icon = Icon.FromHandle(TextBitmap.GetHicon)

        TextGraphics.Dispose()
        TextBitmap.Dispose()
        TextBrush.Dispose()
        TextBitmap = Nothing
        TextBrush = Nothing
        Return TextIcon
    End Function

    ''' <summary>
    ''' Function to trim a string to a required number of characters and add ...
    ''' </summary>
    ''' <param name="theString"></param>
    ''' <param name="noOfCharacters"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function trimCharacters(ByVal theString, ByVal noOfCharacters) As Object
        ' The result can be up to three characters longer than noOfCharacters because of the added
        ' ellipsis. For example, "Synchronise" with 5 gives "Synch...". A string of exactly that
        ' length comes back unchanged.
        If Len(theString) > noOfCharacters Then
            trimCharacters = Left(theString, noOfCharacters) & "..."
        Else
            trimCharacters = theString
        End If
    End Function


    ''' <summary>
    ''' Function to append to the log
    ''' </summary>
    ''' <param name="strText"></param>
    ''' <remarks></remarks>
    Public Shared Sub addToLog(ByVal strText As String, ByVal strFileName As String, Optional ByVal strHeader As String = "")
        On Error Resume Next 'if it errors then only one file saved to 1400 characters will be lost
        Dim bolNewFile As Boolean = False
        If strHeader <> "" Then
            ' The file check has to come before FileOpen, because Append mode creates the file.
            ' The header goes in only when one is given and the file did not exist yet.
            If Not IO.File.Exists(strFileName) Then
                bolNewFile = True
            End If
        End If
        Dim fileNo As Short
        fileNo = FreeFile()
        FileOpen(fileNo, strFileName, OpenMode.Append)
        If bolNewFile Then
            PrintLine(fileNo, strHeader)
        End If
        ' Each entry is the current time in the current culture's format, a tab, then the text.
        PrintLine(fileNo, Now & vbTab & strText)
        FileClose(fileNo)
    End Sub

    ''' <summary>
    ''' Function to convert bytes into the highest denomination of datas capacity
    ''' </summary>
    ''' <param name="theBytes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertBytes(ByVal theBytes As String) As String
        Try
            ' The units are 1024-based and each test is strictly greater, so exactly 1024 stays
            ' "1024 B". For example, 1572864 gives "1.5 MB". Text that is not a number makes CDbl
            ' throw, and the input is returned unchanged.
            If CDbl(theBytes) > 1099511627776 Then                                      'Terabytes
                Return Math.Round(CDbl(theBytes) / 1099511627776, 2) & " TB"
            ElseIf CDbl(theBytes) > 1073741824 Then                                     'Gigabytes
                Return Math.Round(CDbl(theBytes) / 1073741824, 2) & " GB"
            ElseIf CDbl(theBytes) > 1048576 Then                                        'Megabytes
                Return Math.Round(CDbl(theBytes) / 1048576, 2) & " MB"
            ElseIf CDbl(theBytes) > 1024 Then                                           'Kilobytes
                Return Math.Round(CDbl(theBytes) / 1024, 2) & " KB"
            Else                                                                        'Bytes
                ' The byte count is returned as the text it came in, not reformatted.
                Return theBytes & " B"
            End If
        Catch ex As Exception
            Return theBytes
        End Try
    End Function

    ''' <summary>
    ''' Function to return the value of a variable but if the value is database null or nothing or "" then return the alternate value 
    ''' </summary>
    ''' <param name="valueToCheck">Value to check</param>
    ''' <param name="valueToReturnIfNull">Value to use if value to check is null, nothing or ""</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function nZ(ByVal valueToCheck As Object, Optional ByVal valueToReturnIfNull As Object = 0) As Object
        On Error Resume Next
        ' OrElse stops at the first test that holds, and the text test reads the value as text, so
        ' a number or a date is compared without an error. The late-bound comparison with Nothing
        ' also treats 0, False and "" as empty, so these return the default too.
        If IsDBNull(valueToCheck) OrElse valueToCheck = Nothing OrElse valueToCheck.ToString() = "" Then
            Return valueToReturnIfNull
        Else
            Return valueToCheck
        End If
    End Function

    ''' <summary>
    ''' Function to return a file path with just one trailing \
    ''' </summary>
    ''' <param name="thePath"></param>
    ''' <returns>Returns path with just one tailing slash and at least one leading char</returns>
    ''' <remarks></remarks>
    Public Shared Function ProperPath(ByVal thePath As String) As String
        If Mid(thePath, Len(thePath)) = "\" Then
            Return thePath
        Else
            Return thePath & "\"
        End If
    End Function

    Public Shared Function ProperPath2(ByVal thePath As String, Optional stripLastSlash As Boolean = False) As String
        If Not stripLastSlash Then
            If Mid(thePath, Len(thePath)) = "\" Then
                Return thePath
            Else
                Return thePath & "\"
            End If
        Else
            ' Paths of three characters or fewer, such as a drive root like C:\, are returned
            ' unchanged so the root keeps its slash.
            If thePath.Length > 3 Then
                If Mid(thePath, Len(thePath)) = "\" Then
                    Return thePath.Substring(0, Len(thePath) - 1)
                Else
                    Return thePath
                End If
            Else
                Return thePath
            End If
        End If
    End Function


#End Region

End Class
