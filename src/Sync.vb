' Holds the two folders being synchronized, the file listings gathered from each, and a
' thread-safe collection of sync jobs. SyncFileInfo gives listings value equality: paths match
' ignoring case, modification times match within a two-second window, and sizes must also match
' unless the IgnoreFileSize setting is on. SyncJob equality rests on the path alone.
Imports System.Collections.Concurrent
Imports System.Runtime.InteropServices

Public Class Sync

    Public files1 As New List(Of SyncFileInfo)
    Public files2 As New List(Of SyncFileInfo)
    Public strFolderPath1 As String
    Public strFolderPath2 As String
    ''' <summary>
    ''' ConcurrentBag lets several threads add jobs without locking. It keeps no order and does not
    ''' consult SyncJob.Equals, so duplicate jobs stay in it.
    ''' </summary>
    Public lstSyncJob As New ConcurrentBag(Of SyncJob)
    Private filCount As Integer = 0
    Public Property Folder1() As String
        Get
            Return strFolderPath1
        End Get
        Set(value As String)
            ' If ProperPath throws, the previous folder stays in place and the raw value is still
            ' logged, because execution falls through to the next statement.
            On Error Resume Next
            strFolderPath1 = ProperPath(value)
            LogText("Folder 1 Set As " & value)
        End Set
    End Property

    Public Property Folder2() As String
        Get
            Return strFolderPath2
        End Get
        Set(value As String)
            On Error Resume Next
            strFolderPath2 = ProperPath(value)
            LogText("Folder 2 Set As " & value)
        End Set
    End Property

    Public Enum FolderType
        folder1
        folder2
    End Enum

    Public Enum SyncOperation
        syncNew
        syncUpdated
        syncDeleted
        syncUnknown
    End Enum

    Public Class SyncJob
        Public Source As String
        Public Destination As String
        Public Path As String
        Public FolderFrom As Integer
        Public FolderTo As Integer
        Public FileOperation As SyncOperation
        Public FileModDate As Date
        Public FileCreateDate As Date
        Public FileSize As Long
        Public Skipped As Boolean = False
        Public Excluded As Boolean = False
        Public Deleted As Boolean = False
        Public PathFolder As String
        Public FileOrigModDate As Date
        Public FileOrigSize As Long
        Public Extension As String

        ''' <summary>
        ''' Matches on Path only, ignoring case under the current culture. Dates, sizes and
        ''' operation play no part, so two jobs for one path count as equal.
        ''' </summary>
        Public Overrides Function Equals(other As Object) As Boolean
            Return String.Equals(Me.Path, other.Path, StringComparison.CurrentCultureIgnoreCase)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Hashed on Path alone, as Equals compares, so equal jobs hash alike.
            Return Me.Path.ToLower.GetHashCode()
        End Function
    End Class

    ''' <summary>
    ''' Cuts off as many leading characters as the chosen root has, so strFullPath must begin with
    ''' that root. For example, a 5-character root turns C:\A\b.txt into b.txt. Any FolderType
    ''' outside the two cases returns the path unchanged.
    ''' </summary>
    Public Function StripFolderPath(FolderNo As FolderType, strFullPath As String) As String

        StripFolderPath = strFullPath

        Select Case FolderNo
            Case FolderType.folder1
                StripFolderPath = strFullPath.Substring(strFolderPath1.Length)
            Case FolderType.folder2
                StripFolderPath = strFullPath.Substring(strFolderPath2.Length)
        End Select

    End Function


    Public Class SyncFileInfo
        Public FilePath As String
        Public FileModDate As Date
        Public FileCreateDate As Date
        Public FileSize As Long

        ''' <summary>
        ''' Int32 shares the low four bytes of Int64 on little-endian hardware, so reading Int32
        ''' after writing Int64 keeps only the low 32 bits. Multiplying in Long avoids VB's overflow
        ''' exception.
        ''' </summary>
        <StructLayout(LayoutKind.Explicit)> 'allow our fields to overlap
        Private Structure HashCodeNoOverflow
            <FieldOffset(0)> Public Int64 As Long
            <FieldOffset(0)> Public Int32 As Integer
        End Structure

        'tolerance for file compare (2 seconds)
        Private Const twoSeconds As Long = 20000000

        'Fixes the issue with SMB (Windows Server) and Mac hard drives by rounding up dates
        Private Function roundUpDate(theDateTime As Date) As Date
            ' Moves the time up to the next two-second tick boundary so close timestamps coincide.
            ' For example, 2.5 s (25,000,000 ticks) has remainder 5,000,000 and becomes 40,000,000
            ' ticks, and 3.9 s becomes the same.
            Dim theTicks As Long = theDateTime.Ticks
            Dim remainder As Long = theTicks Mod twoSeconds ' Use modulo
            Return New DateTime(theTicks + (twoSeconds - remainder))
        End Function

        ''' <summary>
        ''' Reads My.Settings.IgnoreFileSize on every call, and GetHashCode branches on the same
        ''' setting. The setting must not change while instances sit in a hashed collection, or
        ''' lookups will miss.
        ''' </summary>
        Public Overrides Function Equals(other As Object) As Boolean
            If My.Settings.IgnoreFileSize Then
                Return (FilePath.ToLower = other.FilePath.ToLower AndAlso roundUpDate(FileModDate) = roundUpDate(other.FileModDate))
            Else
                Return (FilePath.ToLower = other.FilePath.ToLower AndAlso roundUpDate(FileModDate) = roundUpDate(other.FileModDate) AndAlso FileSize = other.FileSize)
            End If
        End Function

        ' Algorithm based on reference type hash code recommendations
        Public Overrides Function GetHashCode() As Integer
            If My.Settings.IgnoreFileSize Then
                Dim hash As New HashCodeNoOverflow
                hash.Int64 = 17
                ' Each step folds the previous 32-bit value times 23 plus the next field's hash.
                ' Starting from 17, the first step gives 391 plus the lower-cased path hash.
                hash.Int64 = hash.Int32 * 23L + FilePath.ToLower.GetHashCode
                hash.Int64 = hash.Int32 * 23L + roundUpDate(FileModDate).GetHashCode
                Return hash.Int32
            Else
                Dim hash As New HashCodeNoOverflow
                hash.Int64 = 17
                hash.Int64 = hash.Int32 * 23L + FilePath.ToLower.GetHashCode
                hash.Int64 = hash.Int32 * 23L + roundUpDate(FileModDate).GetHashCode
                hash.Int64 = hash.Int32 * 23L + FileSize.GetHashCode
                Return hash.Int32
            End If
        End Function
    End Class

End Class
