' Reads source files from a Volume Shadow Copy snapshot instead of the live volume.
' ShadowCopyInitialise must run first: it sets up a full VSS backup, snapshots the source volume
' and, when different, the destination volume, then sets bolShadowCopyReady. ShadowCopyCopy
' rewrites each source path onto the snapshot device and copies it with CopyFileEx.
' ShadowCopyDispose completes the backup and deletes the snapshot set. The backup components,
' snapshot ids and volume roots are module-level state shared by these calls.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.IO
Imports Alphaleonis.Win32.Vss

Module ShadowCopy

    ''' <summary>
    ''' bolShadowCopyReady is True only between a successful initialise and the next dispose.
    ''' </summary>
    Public bolShadowCopyReady As Boolean = False
    ''' <summary>
    ''' Set when neither volume could be added to the snapshot set.
    ''' </summary>
    Public bolShadowCopyNotSupported As Boolean = False

    Private m_oCPR As CopyProgressRoutine_Delegate

    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
Private Function CopyFileEx(<MarshalAsAttribute(UnmanagedType.VBByRefStr)> _
                    ByRef lpExistingFileName As String, _
                    <MarshalAsAttribute(UnmanagedType.VBByRefStr)> _
                    ByRef lpNewFileName As String, _
                    ByVal lpProgressRoutine As CopyProgressRoutine_Delegate, ByVal lpData As Integer, _
                    ByVal lpBool As Integer, ByVal dwCopyFlags As Integer) As Integer
    End Function

    Private oVSSImpl As IVssImplementation
    Private oVSS As IVssBackupComponents
    Private oProps As VssSnapshotProperties
    Private gSnapshot As Guid
    Private gSnapshotSet As Guid
    Private gSnapshot2 As Guid

    Private sVolume As String
    Private sVolume2 As String

    ''' <summary>
    ''' The source volume root is replaced by the snapshot device path, so with sVolume "C:\",
    ''' "C:\Data\a.txt" becomes the device object followed by "\Data\a.txt". Only gSnapshot is used
    ''' here. A zero result from CopyFileEx means failure, and SetLastError on the declaration makes
    ''' GetLastWin32Error hold its code.
    ''' </summary>
    Public Function ShadowCopyCopy(ByVal strSourceFileName As String, ByVal strDestinationFileName As String) As Boolean

        oProps = oVSS.GetSnapshotProperties(gSnapshot)

        Dim sSourceFileName As String = _
            strSourceFileName.Replace(sVolume, oProps.SnapshotDeviceObject + "\")

        Dim iRes As Integer = CopyFileEx(sSourceFileName, strDestinationFileName, m_oCPR, 0, 0, 0)

        If iRes = 0 Then
            Dim oEx As New Win32Exception(Runtime.InteropServices.Marshal.GetLastWin32Error())
            Dim iErr As Integer = oEx.NativeErrorCode
            Dim sErr As String = oEx.Message
            LogText("Error - " & iErr & " - " & sErr)
            LogText("Information: It is possible this file was not synced because it is excluded from VSS " & _
                    "backups. You can view the exclusions here: 'HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\" & _
                    "Control\BackupRestore\FilesNotToSnapshot'")
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Without bolForce the call does nothing unless a snapshot is ready. The forced form cleans up
    ''' a half-built set. On Error Resume Next lets each later step run even if an earlier one
    ''' fails.
    ''' </summary>
    Public Sub ShadowCopyDispose(Optional ByVal bolForce As Boolean = False)

        If bolShadowCopyReady = False And bolForce = False Then Exit Sub

        On Error Resume Next

        bolShadowCopyReady = False

        ' The snapshot set is not made again here; the backup's completion is awaited before the
        ' set is deleted.
        Using oAsync As IVssAsync = oVSS.BackupComplete()
            oAsync.Wait()
        End Using

        oVSS.DeleteSnapshotSet(gSnapshotSet, True)

        If Not oVSS Is Nothing Then oVSS.Dispose()

        LogText("ShadowCopy Disposed.")

    End Sub

    ''' <summary>
    ''' Returns True both when the snapshot is ready and when no volume could be added, so callers
    ''' check bolShadowCopyNotSupported to tell these apart. False means an unexpected failure after
    ''' which the components are disposed. A call made while ready reuses the existing snapshot.
    ''' </summary>
    Public Function ShadowCopyInitialise(ByVal strSourceFolder As String, Optional ByVal strDestinationFolder As String = "") As Boolean

        If bolShadowCopyReady = True Then Return True

        bolShadowCopyNotSupported = False

        Dim FiSrc As FileInfo = New FileInfo(strSourceFolder)
        Dim FiDes As FileInfo

        If strDestinationFolder <> "" Then FiDes = New FileInfo(strDestinationFolder)

        Try

            LogText("ShadowCopy Initialising...")

            oVSSImpl = VssUtils.LoadImplementation()
            oVSS = oVSSImpl.CreateVssBackupComponents()

            oVSS.InitializeForBackup(Nothing)
            oVSS.SetBackupState(False, True, VssBackupType.Full, False)

            Using oAsync As IVssAsync = oVSS.GatherWriterMetadata()
                oAsync.Wait()
            End Using

            gSnapshotSet = oVSS.StartSnapshotSet()

            Dim bolVolumeAdded As Boolean = False
            Dim bolVolume2Added As Boolean = False

            ' Root.Name gives the volume root, such as "C:\", which is also the prefix
            ' ShadowCopyCopy replaces.
            sVolume = FiSrc.Directory.Root.Name

            Try
                gSnapshot = oVSS.AddToSnapshotSet(sVolume, Guid.Empty)
                bolVolumeAdded = True
            Catch ex As Exception
                LogText("Error - ShadowCopy could not snapshot " & sVolume)
            End Try

            If strDestinationFolder <> "" Then

                sVolume2 = FiDes.Directory.Root.Name

                ' A destination on the same volume is already covered, so that volume is added
                ' only once.
                If sVolume <> sVolume2 Then

                    Try
                        gSnapshot2 = oVSS.AddToSnapshotSet(sVolume2, Guid.Empty)
                        bolVolume2Added = True
                    Catch ex As Exception
                        LogText("Error - ShadowCopy could not snapshot " & sVolume2)
                    End Try

                End If

            End If

            If bolVolumeAdded = False And bolVolume2Added = False Then
                bolShadowCopyReady = False
                bolShadowCopyNotSupported = True
                ShadowCopyDispose(True)
                LogText("ShadowCopy will not be used.")
                Return True
            End If

            ' Each asynchronous step is awaited before the next, so the snapshot exists by the
            ' time the ready flag is set.
            Using oAsync As IVssAsync = oVSS.PrepareForBackup()
                oAsync.Wait()
            End Using

            Using oAsync As IVssAsync = oVSS.DoSnapshotSet()
                oAsync.Wait()
            End Using

            LogText("ShadowCopy Initialised.")
            bolShadowCopyReady = True
            Return True

        Catch ex As Exception

            bolShadowCopyReady = False
            ShadowCopyDispose(True)
            LogText("ShadowCopy Initialisation Failed - " & ex.Message)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Opens the file for reading while allowing others to read. Any exception, such as another
    ''' process holding the file open for writing, gives False.
    ''' </summary>
    Private Function CanOpenFileNormaly(ByVal sFileName As String) As Boolean
        Try
            Dim fs As FileStream = New FileStream(sFileName, _
                FileMode.Open, FileAccess.Read, FileShare.Read)
            fs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Progress callback signature for CopyFileEx, whose Long parameters carry 64-bit sizes and
    ''' byte counts.
    ''' </summary>
    Private Delegate Function CopyProgressRoutine_Delegate(ByVal totalFileSize As Long, ByVal totalBytesTransferred As Long, _
                    ByVal streamSize As Long, ByVal streamBytesTransferred As Long, ByVal dwStreamNumber As Integer, _
                    ByVal dwCallbackReason As Integer, ByVal hSourceFile As Integer, ByVal hDestinationFile As Integer, _
                    ByVal lpData As Integer) As Long

End Module
