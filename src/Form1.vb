' Declares the main window's shared state and the enums that name its sync results, sync
' directions, profile list columns, timed stages and button-disable modes. The state covers the
' Sync engine, one stopwatch per timed stage, result counters, display filters and options,
' selection and clipboard buffers, command-line exit flags and two file system watchers. The
' constructor only builds the designer controls, and Dispose releases the designer components
' container before the base form cleans up.
Imports System.Collections.Specialized
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private syncer As New Sync

    ''' <summary>
    ''' Four stopwatches, one for each of the four stopwatchType members.
    ''' </summary>
    Private stpWatchFileBuild As New Stopwatch
    Private stpWatchCompare As New Stopwatch
    Private stpWatchCopy As New Stopwatch
    Private stpWatchSyncAll As New Stopwatch

    Private bolForceClose As Boolean = False
    Private bolIncludeSubFolders As Boolean = True
    Private sortedColumn As Integer = 0 'sort by name
    Private sortedAsc As Boolean = True 'sort direction
    Private sortedProfileAsc As Boolean = True
    ''' <summary>
    ''' These counters are Public, so code outside this class can read and reset them between runs.
    ''' </summary>
    Public intSyncErrors As Integer = 0
    Public intSynced As Integer = 0
    Public intDeleted As Integer = 0
    Public intSkipped As Integer = 0
    Public cmpErrors As Integer = 0
    Private intLastSelectedProfileIndex As Integer = 0
    Public bolUseShadowCopy As Boolean = False
    Private bolDeleteFiles As Boolean = False
    Private bolShowSkipped As Boolean = True
    Private bolShowNew As Boolean = True
    Private bolShowDeleted As Boolean = True
    Private bolShowUpdated As Boolean = True
    Private intProgressProgressUpdate As Integer = 500
    Public maxParallelThreadsBuild As Integer = 1
    Public maxParallelThreadsCompare As Integer = 4
    Public bolFolderSearchAsync As Boolean = False
    Public bolProfileColourGrade As Boolean = False
    Dim strExclude As New List(Of String)
    Private bolSilentProfileLoad As Boolean = False
    ''' <summary>
    ''' No separator is added before "Profiles", so the path returned by
    ''' General.GetUserConfigPath(True) must already end with one for this to name a subfolder.
    ''' </summary>
    Public strProfileFolder As String = General.GetUserConfigPath(True) & "Profiles"
    Dim lngFolder1Size As Long = 0
    Dim lngFolder2Size As Long = 0
    Dim lngFolderSyncSize As Long = 0

    Dim bolFormIsLoaded As Boolean = False
    Dim strSelectedFilePath As String = ""
    Dim strSelectedErrors As String = ""
    Dim intSelectedFilesGood As Integer = 0
    Dim intSelectedFilesNotGood As Integer = 0
    Dim strSelectedClipboard As New StringCollection
    Dim strCopyWorkingFolder As String = ""
    Dim strDeleteWorkingFolder As String = ""
    Private bolCommandLineRunAndExit As Boolean = False
    Private bolCommandLineSyncAllAndExit As Boolean = False
    Private bolShutdown As Boolean = False
    Private bolRestart As Boolean = False
    Private bolLogOff As Boolean = False
    ''' <summary>
    ''' Field initializers run before the body of New, so PersistForm receives this form before
    ''' InitializeComponent has created its controls.
    ''' </summary>
    Dim FormWindowSettings As New PersistForm(Me)

    Dim filCount1 As Integer = 0
    Dim filCount2 As Integer = 0
    Dim filCount As Integer = 0
    Dim filCountActual As Integer = 0

    Dim bolSyncAll As Boolean = False

    Public strExclusionsText As String = ""

    Dim bolLstViewSelectionChanging As Boolean = False
    ''' <summary>
    ''' WithEvents lets handler methods attach to these watchers through Handles clauses, and both
    ''' instances exist as soon as the form is constructed.
    ''' </summary>
    WithEvents fsw1 As New FileSystemWatcher
    WithEvents fsw2 As New FileSystemWatcher
    Dim bolAutoSyncChanges As Boolean = False

    Dim sortedProfileColumn As ColumnHeader 'Stores the currently sorted column

    Dim tmpSelectedFileIDs() As ListViewItem 'Temporary store of selected file IDs in the listview

    Dim lngSelectedFileCount As Long 'Number of files selected in the listview

    Dim strStartupArguments() As String 'Holds any arguments passed to SWIFTSYNC at startup from the command line

    Dim lstViewCopy() As ListViewItem


    ''' <summary>
    ''' Both lists are declared without New, so they stay Nothing until a comparison assigns them.
    ''' </summary>
    Dim firstNotSecond As List(Of Sync.SyncFileInfo)   'F1 only
    Dim secondNotFirst As List(Of Sync.SyncFileInfo)   'F2 only

#Region "Enums & Classes"

    Public Enum SyncResult
        resultNeutral
        resultSuccess
        resultErrors
    End Enum

    ''' <summary>
    ''' The values are the SyncType option stored in each profile and the cboSyncType index.
    ''' </summary>
    Public Enum SyncType
        ''' <summary>
        ''' The members take the implicit values 0, 1 and 2 in this order. Reordering them or
        ''' inserting a new one ahead would change the meaning of values already saved in profiles
        ''' and their mapping to combo items.
        ''' </summary>
        syncTwoWay
        syncOneWay
        syncOneWayReversed
    End Enum

    ''' <summary>
    ''' The explicit values are column indexes in the profile list, so they must follow the order in
    ''' which its columns were added.
    ''' </summary>
    Private Enum lstProfilesColumns As Integer
        lstName = 0
        lstLastRun = 1
        lstSyncAll = 2
        lstExclusions = 3
        lstShadowCopy = 4
        lstFolder1 = 5
        lstFolder2 = 6
    End Enum

    Private Enum stopwatchType As Integer
        FileBuild
        FileCompare
        FileCopy
        FileSyncAll
    End Enum

    Private Enum buttonDisableType
        disableNone
        disableCompare
        disableSync
    End Enum

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components container
        ' throws.
        Try
            ' Managed components are released only when disposing is True. When it is False, the
            ' call comes from finalization and other managed objects must not be touched.
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
