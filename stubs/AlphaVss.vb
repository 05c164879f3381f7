' Stand-in for the Volume Shadow Copy service, reached through the AlphaVSS library
' (Alphaleonis.Win32.Vss) that ShadowCopy.vb calls. This host has no such service: the backup
' components start and answer, but no volume can join a snapshot set, so ShadowCopy.vb takes its
' own "not supported" path and the sync falls back to a plain copy.
Namespace Global.Alphaleonis.Win32.Vss

    Public Enum VssBackupType
        Full
    End Enum

    Public Interface IVssImplementation
        Function CreateVssBackupComponents() As IVssBackupComponents
    End Interface

    Public Interface IVssAsync
        Inherits IDisposable
        Sub Wait()
    End Interface

    Public Interface IVssBackupComponents
        Inherits IDisposable
        Sub InitializeForBackup(strBackupDocument As String)
        Sub SetBackupState(bolSelectComponents As Boolean, bolBackupBootableSystemState As Boolean, backupType As VssBackupType, bolPartialFileSupport As Boolean)
        Function GatherWriterMetadata() As IVssAsync
        Function StartSnapshotSet() As Guid
        Function AddToSnapshotSet(strVolumeName As String, gProvider As Guid) As Guid
        Function PrepareForBackup() As IVssAsync
        Function DoSnapshotSet() As IVssAsync
        Function BackupComplete() As IVssAsync
        Sub DeleteSnapshotSet(gSnapshotSet As Guid, bolForceDelete As Boolean)
        Function GetSnapshotProperties(gSnapshot As Guid) As VssSnapshotProperties
    End Interface

    Public Class VssSnapshotProperties
        Public Property SnapshotDeviceObject As String
    End Class

    Public Class VssUtils
        Public Shared Function LoadImplementation() As IVssImplementation
            Return New NoShadowCopyService()
        End Function
    End Class

    ''' <summary>
    ''' The service of a host without shadow copies: every step succeeds at once except adding a
    ''' volume to a snapshot set, which is refused.
    ''' </summary>
    Friend Class NoShadowCopyService
        Implements IVssImplementation, IVssBackupComponents, IVssAsync

        Public Function CreateVssBackupComponents() As IVssBackupComponents Implements IVssImplementation.CreateVssBackupComponents
            Return Me
        End Function

        Public Function AddToSnapshotSet(strVolumeName As String, gProvider As Guid) As Guid Implements IVssBackupComponents.AddToSnapshotSet
            Throw New NotSupportedException("This host has no Volume Shadow Copy service; " & strVolumeName & " cannot be added to a snapshot set.")
        End Function

        Public Function GetSnapshotProperties(gSnapshot As Guid) As VssSnapshotProperties Implements IVssBackupComponents.GetSnapshotProperties
            Throw New NotSupportedException("This host has no Volume Shadow Copy service.")
        End Function

        Public Function StartSnapshotSet() As Guid Implements IVssBackupComponents.StartSnapshotSet
            Return Guid.NewGuid()
        End Function

        Public Function GatherWriterMetadata() As IVssAsync Implements IVssBackupComponents.GatherWriterMetadata
            Return Me
        End Function

        Public Function PrepareForBackup() As IVssAsync Implements IVssBackupComponents.PrepareForBackup
            Return Me
        End Function

        Public Function DoSnapshotSet() As IVssAsync Implements IVssBackupComponents.DoSnapshotSet
            Return Me
        End Function

        Public Sub InitializeForBackup(strBackupDocument As String) Implements IVssBackupComponents.InitializeForBackup
        End Sub

        Public Sub SetBackupState(bolSelectComponents As Boolean, bolBackupBootableSystemState As Boolean, backupType As VssBackupType, bolPartialFileSupport As Boolean) Implements IVssBackupComponents.SetBackupState
        End Sub

        Public Function BackupComplete() As IVssAsync Implements IVssBackupComponents.BackupComplete
            Return Me
        End Function

        Public Sub DeleteSnapshotSet(gSnapshotSet As Guid, bolForceDelete As Boolean) Implements IVssBackupComponents.DeleteSnapshotSet
        End Sub

        Public Sub Wait() Implements IVssAsync.Wait
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
