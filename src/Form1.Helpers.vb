' Main-form helpers for a tool that compares and synchronises two folders per profile. They store
' options through Config and turn the profile .cfg XML files into rows of the profile list. They
' also rebuild the exclusion list, recolour the status bar, lock and unlock controls, start or
' cancel a sync of every profile, and decide which files count toward a sync's totals. The helpers
' share form fields such as intLastSelectedProfileIndex, strExclusionsText and strExclude. The
' Sync All menu caption also acts as the run state that SyncAll toggles.
Imports System.IO
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raises the thread pool maximums to at least the pool's current minimums. Each requested
    ''' value is used only if it is larger than the matching minimum. For example, a worker minimum
    ''' of 4 and a request of 100 sets a worker maximum of 100, while a request of 2 sets it to 4.
    ''' </summary>
    Private Sub SetMaxThreads(intWorker As Integer, intCompletion As Integer)

        ' Store the existing worker and completion thread values
        Dim intExistingWorker, intExistingcompletion As Integer

        ' Get minimum thread pool values
        ThreadPool.GetMinThreads(intExistingWorker, intExistingcompletion)

        ' Overwrite the options if the existing value is higher
        If intWorker > intExistingWorker Then intExistingWorker = intWorker
        ' The two values are compared independently, so one can come from the request while the
        ' other keeps the pool minimum.
        If intCompletion > intExistingcompletion Then intExistingcompletion = intCompletion

        ' Now set the threads
        ThreadPool.SetMaxThreads(intExistingWorker, intExistingcompletion)

    End Sub

    ''' <summary>
    ''' Marks the saved sort column in both folder lists with a header icon: image 6 when ascending,
    ''' 7 otherwise.
    ''' </summary>
    Private Sub SetupColumnIcon()

        Dim intColumn As Integer

        ' With On Error Resume Next, a bad stored option or a SortColumn index past the last
        ' column skips the failing statement instead of throwing, so the headers may be left
        ' without any icon.
        On Error Resume Next

        sortedColumn = CInt(Config.GetOption("SortColumn", 0))
        sortedAsc = CBool(Config.GetOption("SortAsc", True))

        ' Set the new column..
        For intColumn = 0 To lstFolder1.Columns.Count - 1
            ' Every header is reset first so that only the sorted column keeps an icon after a
            ' column change.
            lstFolder1.Columns(intColumn).ImageIndex = -1
            lstFolder1.Columns(intColumn).TextAlign = HorizontalAlignment.Left
        Next
        For intColumn = 0 To lstFolder2.Columns.Count - 1
            lstFolder2.Columns(intColumn).ImageIndex = -1
            lstFolder2.Columns(intColumn).TextAlign = HorizontalAlignment.Left
        Next

        If sortedAsc = True Then
            lstFolder1.Columns(sortedColumn).ImageIndex = 6
            lstFolder2.Columns(sortedColumn).ImageIndex = 6
        Else
            lstFolder1.Columns(sortedColumn).ImageIndex = 7
            lstFolder2.Columns(sortedColumn).ImageIndex = 7
        End If

    End Sub
    ''' <summary>
    ''' Does for the profile list what SetupColumnIcon does for the folder lists, but keeps the
    ''' ColumnHeader object itself in sortedProfileColumn rather than its index.
    ''' </summary>
    Private Sub SetupProfileColumnIcon()

        Dim intColumn As Integer

        On Error Resume Next

        ' My.Settings!Name is a late-bound lookup by setting name; any failure here is skipped by
        ' On Error Resume Next.
        sortedProfileColumn = lstProfiles.Columns(My.Settings!SortProfileColumn)
        sortedProfileAsc = My.Settings!SortProfileAsc

        ' Set the new column..
        For intColumn = 0 To lstProfiles.Columns.Count - 1
            lstProfiles.Columns(intColumn).ImageIndex = -1
            lstProfiles.Columns(intColumn).TextAlign = HorizontalAlignment.Left
        Next

        If sortedProfileAsc = True Then
            sortedProfileColumn.ImageIndex = 6
        Else
            sortedProfileColumn.ImageIndex = 7
        End If

    End Sub
    ''' <summary>
    ''' Persists the text immediately, because Store is called straight after SetOption.
    ''' </summary>
    Private Sub SetProfileInfo(strText As String)

        ' Set and save the new option value
        Config.SetOption("ProfileInfo", strText)
        Config.Store()

    End Sub
    ''' <summary>
    ''' Checks the three flags in turn, so more than one action can be attempted if more than one
    ''' flag is set.
    ''' </summary>
    Private Sub CheckForShutdown()

        ' Checks for shutdown after respective operations
        If bolShutdown = True Then
            ShutdownComputer()
        End If
        If bolRestart = True Then
            RestartComputer()
        End If
        If bolLogOff = True Then
            LogOffComputer()
        End If

    End Sub
    Private Sub ShutdownComputer()

        ' Function for Shutdown
        Try
            General.LogText("Shutting down computer...")
            ' Uses the Windows shutdown command: -s shuts down and -t 00 sets a zero-second delay.
            Process.Start("shutdown", "-s -t 00")
            ' The flag is set before Close so it is already true while the form is closing.
            bolForceClose = True
            Close()
        Catch ex As Exception
            General.LogText("Error shutting down computer: " & ex.Message)
        End Try

    End Sub
    Private Sub RestartComputer()

        ' Function for Restart
        Try
            General.LogText("Restarting computer...")
            ' -r restarts the machine instead of shutting it down, also with no delay.
            Process.Start("shutdown", "-r -t 00")
            bolForceClose = True
            Close()
        Catch ex As Exception
            General.LogText("Error restarting computer: " & ex.Message)
        End Try

    End Sub
    Private Sub LogOffComputer()

        ' Function for Log Off
        Try
            General.LogText("Logging off...")
            ' -l logs the current user off.
            Process.Start("shutdown", "-l")
            bolForceClose = True
            Close()
        Catch ex As Exception
            General.LogText("Error logging off: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Always saves the result as its integer value in LastRunSuccess, even when the UI is left
    ''' alone. Otherwise it colours the Last Run cell of the row at intLastSelectedProfileIndex:
    ''' black for neutral, green for success and red for errors.
    ''' </summary>
    Public Sub SetSyncResult(intResult As SyncResult, Optional bolDontUpdateUI As Boolean = False)

        ' Save the last sync result
        Config.SetOption("LastRunSuccess", CStr(CInt(intResult)))
        Config.Store()

        ' Return if we are not updating the UI now
        If bolDontUpdateUI = True Then
            Exit Sub
        End If

        ' Main form indicator
        Select Case intResult

            Case SyncResult.resultNeutral
                ' Default black 
                lstProfiles.Items(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstLastRun).ForeColor = General.gblColourBlack

            Case SyncResult.resultSuccess
                ' Success green
                lstProfiles.Items(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstLastRun).ForeColor = General.gblColourGreen

            Case SyncResult.resultErrors
                ' Fail Red
                lstProfiles.Items(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstLastRun).ForeColor = General.gblColourRed

        End Select

    End Sub
    ''' <summary>
    ''' Fills the exclusions combo from the pipe-separated strExclusionsText and shows its first
    ''' entry. It then rebuilds strExclude and disables Sync until a new Compare is done.
    ''' </summary>
    Public Sub LoadExclusionsCombo()

        ' Build our exclusions combo list from the exclusion text
        Dim strExclusions() As String = Split(strExclusionsText, "|")

        cboExclusions.Items.Clear()
        ' VB's Split returns one empty element for an empty string, so this guard keeps a blank
        ' entry out of the combo. The first element, which is empty here, still becomes the combo
        ' text.
        If strExclusionsText <> "" Then
            cboExclusions.Items.AddRange(strExclusions)
        End If

        If strExclusions.Count >= 1 Then
            cboExclusions.Text = strExclusions(0)
        Else
            cboExclusions.Text = ""
        End If

        BuildExclusionList()

        ' The current selected profile had its exclusions changed, so make the user click "Compare" first before a full sync
        mnuSyncSync.Enabled = False

    End Sub
    ''' <summary>
    ''' Joins the combo items back into strExclusionsText with "|". For example, items "*.tmp" and
    ''' "thumbs.db" give "*.tmp|thumbs.db". Nothing happens before bolFormIsLoaded is set, so
    ''' filling the controls during start-up does not overwrite the saved option.
    ''' </summary>
    Public Sub SaveExclusionsCombo()

        ' Saves the contents of the exclusions combo into the text 
        Dim strTemp As String
        ' Form initialisation?
        If bolFormIsLoaded = True Then

            strTemp = ""
            For Each objExclude As Object In cboExclusions.Items
                ' Add a seperator if needed
                If strTemp <> "" Then
                    strTemp = strTemp & "|"
                End If
                ' Add exclusion
                strTemp = strTemp & objExclude.ToString
            Next

            strExclusionsText = strTemp
            Config.SetOption("Excludes", strExclusionsText)
            Config.Store()

            ' Reload the exclusion list
            BuildExclusionList()

            ' The current selected profile had its exclusions changed, so make the user click "Compare" first before a full sync
            mnuSyncSync.Enabled = False
            ' Keeps the selected profile's Exclusions cell in step with the saved text, so the
            ' list need not be reloaded.
            lstProfiles.Items(intLastSelectedProfileIndex).SubItems(lstProfilesColumns.lstExclusions).Text = strExclusionsText

        End If

    End Sub
    ''' <summary>
    ''' Colour flags take precedence in the order red, green, orange. Passing none restores the
    ''' system colours.
    ''' </summary>
    Private Sub SetStatus(strText As String, Optional redText As Boolean = False, Optional greenText As Boolean = False, Optional orangeText As Boolean = False)

        ' Update the text
        lblStatus.Text = strText

        If redText = True Then
            ' Changing to red
            StatusStrip1.BackColor = System.Drawing.Color.DarkRed
            lblStatus.ForeColor = System.Drawing.Color.White
        Else
            If greenText = True Then
                ' Changing to green
                StatusStrip1.BackColor = System.Drawing.Color.DarkGreen
                lblStatus.ForeColor = System.Drawing.Color.White
            Else
                If orangeText = True Then
                    ' Changing to orange
                    StatusStrip1.BackColor = System.Drawing.Color.DarkOrange
                    lblStatus.ForeColor = System.Drawing.Color.White
                Else
                    ' Changing to default
                    If Not StatusStrip1.BackColor = System.Drawing.SystemColors.Control Then
                        StatusStrip1.BackColor = System.Drawing.SystemColors.Control
                        lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Compares the drive serial found for the folder now with the one saved for that folder slot.
    ''' Any type other than folder1 or folder2 leaves the stored value empty, so it matches only an
    ''' empty current serial.
    ''' </summary>
    Private Function IsFolderSerialCorrect(strFolder As String, intFolderType As Integer) As Boolean

        ' Compare the stored drive serial number with the current number. Returns true/false
        Dim strDriveSerialActual As String = General.GetDriveSerialNumber(strFolder)
        Dim strDriveSerialStored As String = ""

        ' Retrieve the stored serial
        Select Case intFolderType
            Case Sync.FolderType.folder1
                strDriveSerialStored = Config.GetOption("Folder1Serial", "")
            Case Sync.FolderType.folder2
                strDriveSerialStored = Config.GetOption("Folder2Serial", "")
        End Select

        ' Compare
        If strDriveSerialActual = strDriveSerialStored Then
            Return True
        Else
            General.LogText("Warning - Drive serial mismatch. Stored = " & strDriveSerialStored & ", Current = " & strDriveSerialActual)
            Return False
        End If

    End Function
    ''' <summary>
    ''' Does nothing at all while bgwSyncAll is running, so a sync-all run keeps the form locked no
    ''' matter who calls this. Compare and Sync are set explicitly, either enabled or kept disabled
    ''' when named in disableStuff.
    ''' </summary>
    Private Sub EnableControls(Optional disableStuff As buttonDisableType = buttonDisableType.disableNone)

        ' Enables all controls on the form with some optional exceptions
        If Not bgwSyncAll.IsBusy Then

            If disableStuff <> buttonDisableType.disableCompare Then
                mnuSyncCompare.Enabled = True
            Else
                mnuSyncCompare.Enabled = False
            End If
            If disableStuff <> buttonDisableType.disableSync Then
                mnuSyncSync.Enabled = True
            Else
                mnuSyncSync.Enabled = False
            End If
            cboSyncType.Enabled = True
            ' In two-way mode chkDelete is not touched here, so it stays disabled.
            If cboSyncType.SelectedIndex <> SyncType.syncTwoWay Then
                chkDelete.Enabled = True
            End If
            chkShadowCopy.Enabled = True
            chkIncludeSubFolders.Enabled = True
            chkSyncAllInclude.Enabled = True
            cboExclusions.Enabled = True
            butExcludesAdd.Enabled = True
            butExcludesDelete.Enabled = True
            butExclusionsClear.Enabled = True
            txtFolder1.Enabled = True
            txtFolder2.Enabled = True
            butFolder1Browse.Enabled = True
            butFolder2Browse.Enabled = True
            chkShowSkipped.Enabled = True
            chkShowDeleted.Enabled = True
            chkShowNew.Enabled = True
            chkShowUpdated.Enabled = True
            mnuMainProfileNew.Enabled = True
            mnuMainProfileRename.Enabled = True
            mnuMainProfileDelete.Enabled = True
            mnuMainSettings.Enabled = True
            mnuMainProfileRefresh.Enabled = True
            lstProfiles.Enabled = True
            mnuMainSyncAll.Enabled = True
            mnuTraySyncAll.Enabled = True
            lstFolder1.Enabled = True
            lstFolder2.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' The sync-all menus are left alone while the sync-all worker runs, because they then serve as
    ''' its Cancel command.
    ''' </summary>
    Private Sub DisableControls(Optional disableStuff As buttonDisableType = buttonDisableType.disableNone)

        ' Disables all the form's controls selectively
        If Not bgwSyncAll.IsBusy Then
            mnuMainSyncAll.Enabled = False
            mnuTraySyncAll.Enabled = False
        End If

        ' Optionally disable Compare and Sync buttons
        Select Case disableStuff
            Case buttonDisableType.disableCompare
                mnuSyncCompare.Enabled = False
            Case buttonDisableType.disableSync
                mnuSyncSync.Enabled = False
        End Select

        cboSyncType.Enabled = False
        chkDelete.Enabled = False
        chkShadowCopy.Enabled = False
        chkSyncAllInclude.Enabled = False
        chkIncludeSubFolders.Enabled = False
        cboExclusions.Enabled = False
        butExcludesAdd.Enabled = False
        butExcludesDelete.Enabled = False
        butExclusionsClear.Enabled = False
        txtFolder1.Enabled = False
        txtFolder2.Enabled = False
        butFolder1Browse.Enabled = False
        butFolder2Browse.Enabled = False
        chkShowSkipped.Enabled = False
        chkShowDeleted.Enabled = False
        chkShowNew.Enabled = False
        chkShowUpdated.Enabled = False
        mnuMainProfileNew.Enabled = False
        mnuMainProfileRename.Enabled = False
        mnuMainProfileDelete.Enabled = False
        mnuMainSettings.Enabled = False
        mnuMainProfileRefresh.Enabled = False
        lstProfiles.Enabled = False
        lstFolder1.Enabled = False
        lstFolder2.Enabled = False

    End Sub
    ''' <summary>
    ''' Gives the combo the panel width left over after the label, the three buttons, all their
    ''' horizontal margins and 4 more pixels. For example, a 600 panel, a 70 label, three 30 buttons
    ''' and 6-pixel margins give 600 - (6 + 76 + 108) - 4 = 406.
    ''' </summary>
    Private Sub SetExclusionsBoxSize()
        ' Set the width of the exclusions combo
        cboExclusions.Width = pnlSyncOptions.Width - (cboExclusions.Margin.Horizontal + Label5.Width + Label5.Margin.Horizontal + butExclusionsClear.Width + butExclusionsClear.Margin.Horizontal + butExcludesDelete.Width + butExcludesDelete.Margin.Horizontal + butExcludesAdd.Width + butExcludesAdd.Margin.Horizontal) - 4
    End Sub
    ''' <summary>
    ''' The menu caption doubles as the state. "Sync All" starts a run, and any other caption
    ''' cancels the current one.
    ''' </summary>
    Public Sub SyncAll()

        'Perform a sync all
        If mnuMainSyncAll.Text = "Sync All" Then

            'Starting!
            General.LogText("Sync all commencing...")
            mnuMainSyncAll.Text = "Cancel"
            mnuTraySyncAll.Text = "Cancel"

            'Turn off all active synchronisation/monitoring 
            mnuSyncSyncChanges.Checked = False
            mnuSyncMonitor.Checked = False
            ' Monitoring is switched off before the worker starts, so it does not run alongside
            ' the sync of every profile.
            StopMonitor()

            'Start the overall stopwatch for the main screen
            StopWatchStart(stopwatchType.FileSyncAll)

            'Copy the current list to memory
            ReDim lstViewCopy(lstProfiles.Items.Count - 1)
            ' Copies the profile rows into lstViewCopy before the worker starts. With no profiles,
            ' ReDim to -1 gives an empty array.
            lstProfiles.Items.CopyTo(lstViewCopy, 0)

            ' Start the main sync thread
            bgwSyncAll.RunWorkerAsync()

        Else

            'Stop progress
            General.LogText("Cancelling sync all...")
            mnuMainSyncAll.Text = "Cancelling..."
            mnuTraySyncAll.Text = "Cancelling..."
            ' CancelAsync only requests cancellation; the captions stay "Cancelling..." until the
            ' worker code resets them.
            bgwSyncAll.CancelAsync()

            ' Stop any background search/file copy. A running compare's completion reads the
            ' "Cancelling..." caption as cancelled, so no sync of this profile follows.
            If bgwFileSearch.IsBusy Then mnuSyncCompare.Text = "Cancelling..."
            bgwFileSearch.CancelAsync()
            bgwFileCopy.CancelAsync()

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds strExclude from strExclusionsText in lower case, one entry per pipe-separated part.
    ''' An empty text leaves a single empty string in the list.
    ''' </summary>
    Private Sub BuildExclusionList()

        ' Convert our exclusion text to lowercase and re-split on |
        Dim strExcludeArray() As String = Split(LCase(strExclusionsText), "|")

        ' Populate the exclude string (after being rebuilt) into our List(of string) list
        strExclude.Clear()
        strExclude.AddRange(strExcludeArray.ToList())

    End Sub
    ''' <summary>
    ''' Pairs OptionName and OptionValue elements by their position in document order. When the
    ''' first matching name is the nth OptionName, the nth OptionValue is returned. "Unknown" is
    ''' returned when no name matches.
    ''' </summary>
    Private Function FindProfileValue(xmlDoc As XDocument, strValue As String) As String

        Dim intValueIndex As Integer = 0
        Dim intCountValueIndex As Integer = 0
        FindProfileValue = "Unknown"

        For Each xmlAttribute As XElement In xmlDoc.Descendants("OptionName")
            If CStr(xmlAttribute) = strValue Then
                For Each xmlValue As XElement In xmlDoc.Descendants("OptionValue")
                    If intValueIndex = intCountValueIndex Then
                        ' For example, if "SyncType" is the third OptionName, the loop counts up
                        ' to the third OptionValue and returns its text.
                        Return CStr(xmlValue)
                    End If
                    intCountValueIndex += 1
                Next
            End If
            intValueIndex += 1
        Next

    End Function
    ''' <summary>
    ''' Rebuilds the profile list from every .cfg file in the profile folder. Each file is read as
    ''' XML for its options, and the row is coloured from them. The list is then sorted by the saved
    ''' column and the previously selected index is reselected. bolSilentProfileLoad is true only
    ''' for the length of a silent load.
    ''' </summary>
    Public Sub LoadProfiles(Optional bolSilent As Boolean = False)

        ' Enumerates our profiles according to our profile path
        Dim strLastRun As String
        Dim strlastOpen1 As String = ""
        Dim strlastOpen2 As String = ""
        Dim strSyncType As String
        Dim strIncluded As String
        Dim strDeleteEnabled As String
        Dim strExclusions As String
        Dim strshadowCopy As String
        Dim strlastRunResult As String = 0

        ' Store which profile was selected before (it will be deselected now so save here)
        Dim intSelectedProfile As Integer = intLastSelectedProfileIndex

        If bolSilent = True Then
            ' Silent load..
            bolSilentProfileLoad = True
        End If

        'Reset the profile list
        lstProfiles.BeginUpdate()
        lstProfiles.Items.Clear()

        'Set our profile path if not already specified in the settings
        If My.Settings.ProfilesPath = "" Then
            ' The first run stores the built-in folder in the settings, and later runs take the
            ' folder from the settings.
            My.Settings.ProfilesPath = strProfileFolder
            My.Settings.Save()
        Else
            'Add exisiting path..
            strProfileFolder = My.Settings.ProfilesPath
        End If

        ' Add the contents of our profile directory
        Dim Files As String() = Directory.GetFiles(strProfileFolder, "*.cfg")
        Dim intFile As Integer

        Dim xmlDoc As XDocument
        ' One slot per file, so an empty folder gives an empty array. Slots for unreadable files
        ' stay Nothing and are filtered out before the rows are added.
        Dim items(UBound(Files)) As ListViewItem

        ' Add the icons and items in the list
        For intFile = 0 To Files.Length - 1

            ' Load XML properties; a profile that cannot be read is left out of the list
            Try
                xmlDoc = XDocument.Load(Files(intFile))
            Catch ex As Exception
                General.LogText("Error - Profile could not be read: " & Files(intFile) & " - " & ex.Message)
                Continue For
            End Try

            ' Find the details in the XML
            strLastRun = FindProfileValue(xmlDoc, "LastRun")
            strSyncType = FindProfileValue(xmlDoc, "SyncType")
            strlastOpen1 = FindProfileValue(xmlDoc, "Folder1")
            strlastOpen2 = FindProfileValue(xmlDoc, "Folder2")
            strIncluded = FindProfileValue(xmlDoc, "SyncAllInclude")
            strDeleteEnabled = FindProfileValue(xmlDoc, "SyncDelete")
            strExclusions = FindProfileValue(xmlDoc, "Excludes")
            strshadowCopy = FindProfileValue(xmlDoc, "ShadowCopy")
            strlastRunResult = FindProfileValue(xmlDoc, "LastRunSuccess")

            'Show Included and Excluded text
            If strIncluded = "True" Or strIncluded = "Unknown" Then
                strIncluded = "Included"
            ElseIf strIncluded = "False" Then
                strIncluded = "Excluded"
            End If

            ' Show Disabled and Enabled text
            If strshadowCopy = "False" Or strshadowCopy = "Unknown" Then
                strshadowCopy = "Disabled"
            ElseIf strshadowCopy = "True" Then
                strshadowCopy = "Enabled"
            End If

            'Build the profile listview entry
            items(intFile) = New ListViewItem
            With items(intFile)

                ' Needed so that the per-cell ForeColor values set below take effect instead of
                ' the row's style.
                .UseItemStyleForSubItems = False

                'Sync name
                .Text = Path.GetFileNameWithoutExtension(Files(intFile))

                'Sync type
                Select Case strSyncType
                    Case SyncType.syncTwoWay
                        .ImageIndex = 0
                    Case SyncType.syncOneWay
                        ' In one-way modes the image depends on whether deletion is enabled: 3 or
                        ' 1 for one-way, 4 or 2 for reversed.
                        If strDeleteEnabled = "True" Then
                            .ImageIndex = 3
                        Else
                            .ImageIndex = 1
                        End If
                    Case SyncType.syncOneWayReversed
                        If strDeleteEnabled = "True" Then
                            .ImageIndex = 4
                        Else
                            .ImageIndex = 2
                        End If
                End Select

                'Last run date
                .SubItems.Add(strLastRun)

                'Last run result
                Select Case strlastRunResult
                    ' A profile that has never stored a result is shown in black, like a neutral
                    ' result.
                    Case "Unknown"
                        ' Black
                        .SubItems(lstProfilesColumns.lstLastRun).ForeColor = General.gblColourBlack
                    Case SyncResult.resultNeutral
                        ' Black
                        .SubItems(lstProfilesColumns.lstLastRun).ForeColor = General.gblColourBlack
                    Case SyncResult.resultSuccess
                        ' Success = Green
                        .SubItems(lstProfilesColumns.lstLastRun).ForeColor = General.gblColourGreen
                    Case SyncResult.resultErrors
                        ' Error = red
                        .SubItems(lstProfilesColumns.lstLastRun).ForeColor = General.gblColourRed
                End Select

                ' Synchronise all folders
                .SubItems.Add(strIncluded)

                ' Exlusions
                .SubItems.Add(strExclusions)

                ' Shadow copy
                .SubItems.Add(strshadowCopy)

                ' Folder 1 and 2
                .SubItems.Add(strlastOpen1)
                .SubItems.Add(strlastOpen2)

                ' Setup the text colours 
                If strIncluded = "Included" Then
                    .SubItems(lstProfilesColumns.lstSyncAll).ForeColor = General.gblColourGreen
                Else
                    .SubItems(lstProfilesColumns.lstSyncAll).ForeColor = General.gblColourRed
                End If

                If strshadowCopy = "Enabled" Then
                    .SubItems(lstProfilesColumns.lstShadowCopy).ForeColor = General.gblColourBlack
                Else
                    .SubItems(lstProfilesColumns.lstShadowCopy).ForeColor = General.gblColourGrey
                End If

                ' Setup the folder text colours
                If bolProfileColourGrade Then
                    ' Folder text is colour-graded only when bolProfileColourGrade is set;
                    ' otherwise the default colour is kept.
                    .SubItems(lstProfilesColumns.lstFolder1).ForeColor = ColourGrading.DynamicLetterColour2(strlastOpen1)
                    .SubItems(lstProfilesColumns.lstFolder2).ForeColor = ColourGrading.DynamicLetterColour2(strlastOpen2)
                End If

            End With

        Next

        lstProfiles.Items.AddRange(items.Where(Function(i) i IsNot Nothing).ToArray())

        ' Restore profile selected
        If lstProfiles.Items.Count > 0 And intSelectedProfile < lstProfiles.Items.Count Then

            lstProfiles.Items(intSelectedProfile).Selected = True
            lstProfiles.Items(intSelectedProfile).Focused = True
            lstProfiles.Items(intSelectedProfile).EnsureVisible()

        End If

        ' Resize the profile columns
        Try

            Dim lstWidth As Integer = lstProfiles.Width
            Dim colsWidth As Integer = 3
            Dim vsWidth As Integer = SystemInformation.VerticalScrollBarWidth + 5
            Dim colWidth As Integer = lstWidth
            ' Sizes columns to their content first. The four fixed columns keep that width, and
            ' the remaining width is split three ways between Exclusions, Folder 1 and Folder 2.
            lstProfiles.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            lstProfiles.AutoResizeColumns(ColumnHeaderAutoResizeStyle.None)
            colWidth = lstProfiles.Columns(lstProfilesColumns.lstName).Width + lstProfiles.Columns(lstProfilesColumns.lstLastRun).Width + lstProfiles.Columns(lstProfilesColumns.lstSyncAll).Width + lstProfiles.Columns(lstProfilesColumns.lstShadowCopy).Width
            ' For example, a 900 wide list with 420 used by the fixed columns leaves 480, so each
            ' share is 160. Exclusions then gives up the scrollbar width plus 5, for instance 160
            ' - 22 = 138.
            lstProfiles.Columns(lstProfilesColumns.lstExclusions).Width = (((lstWidth - colWidth) / colsWidth) - vsWidth)
            lstProfiles.Columns(lstProfilesColumns.lstFolder1).Width = (lstWidth - colWidth) / colsWidth
            lstProfiles.Columns(lstProfilesColumns.lstFolder2).Width = (lstWidth - colWidth) / colsWidth

        Catch ex As Exception
            General.LogText("Error - Resising profile columns failed: " & ex.Message)
        End Try

        ' Setup column sort
        sortedProfileColumn = lstProfiles.Columns(My.Settings.SortProfileColumn)
        sortedProfileAsc = My.Settings.SortProfileAsc

        If sortedProfileAsc = True Then
            ' Sorting by the saved column and direction happens after all rows are added and
            ' before EndUpdate, so the list repaints once.
            lstProfiles.ListViewItemSorter = New ListViewItemComparer(sortedProfileColumn.Index, SortOrder.Ascending)
        Else
            lstProfiles.ListViewItemSorter = New ListViewItemComparer(sortedProfileColumn.Index, SortOrder.Descending)
        End If

        lstProfiles.Sort()
        lstProfiles.EndUpdate()

        ' Default back to normal mode
        bolSilentProfileLoad = False

    End Sub
    ''' <summary>
    ''' Decides whether a file takes part in the sync and, unless dontIncreaseCounters is set, adds
    ''' its size and a count to the shared totals. IsExcluded and IsDeleted are only ever set to
    ''' True, so the caller must start them at False. Interlocked keeps the totals consistent when
    ''' this runs on several threads at once.
    ''' </summary>
    Private Function AddToSyncCount(ByVal sourceFolder As Integer, ByVal intSyncType As Integer, ByVal filSize As Long, ByVal fileOp As Sync.SyncOperation, ByVal strFileName As String, ByRef IsExcluded As Boolean, ByRef IsDeleted As Boolean, Optional ByVal dontIncreaseCounters As Boolean = False) As Boolean

        ' Adds to the counters if files is not excluded
        AddToSyncCount = False
        ' An excluded file is never counted and returns False. In one-way modes it is still
        ' flagged as deleted when it exists only on the destination side and deletion is on, so
        ' the GUI can strike it through.
        If ExcludeFile(strFileName) = True Then
            IsExcluded = True
            ' If a delete is required then set the deleted property to true (so the GUI can add a strikethrough)
            Select Case intSyncType
                Case SyncType.syncOneWay
                    If (sourceFolder = Sync.FolderType.folder2 AndAlso (bolDeleteFiles = True And fileOp = Sync.SyncOperation.syncNew)) Then
                        IsDeleted = True
                    End If
                Case SyncType.syncOneWayReversed
                    If (sourceFolder = Sync.FolderType.folder1 AndAlso (bolDeleteFiles = True And fileOp = Sync.SyncOperation.syncNew)) Then
                        IsDeleted = True
                    End If
            End Select
        Else
            Select Case intSyncType
                ' Two-way sync counts every non-excluded file from either side.
                Case SyncType.syncTwoWay
                    If dontIncreaseCounters = False Then
                        Interlocked.Add(lngFolderSyncSize, filSize)
                        Interlocked.Increment(filCountActual)
                    End If
                    AddToSyncCount = True
                Case SyncType.syncOneWay
                    ' One-way copies from Folder 1. A Folder 2 file counts only when it is new
                    ' there and deletion is on, because it will be removed. For example, a new
                    ' Folder 2 file with deletion off returns False and adds nothing.
                    If sourceFolder = Sync.FolderType.folder1 Then
                        If dontIncreaseCounters = False Then
                            Interlocked.Add(lngFolderSyncSize, filSize)
                            Interlocked.Increment(filCountActual)
                        End If
                        AddToSyncCount = True
                    Else
                        If (bolDeleteFiles = True And fileOp = Sync.SyncOperation.syncNew) Then
                            IsDeleted = True
                            If dontIncreaseCounters = False Then
                                Interlocked.Add(lngFolderSyncSize, filSize)
                                Interlocked.Increment(filCountActual)
                            End If
                            AddToSyncCount = True
                        Else
                            AddToSyncCount = False
                        End If
                    End If
                Case SyncType.syncOneWayReversed
                    ' This mirrors the one-way case with the roles reversed: Folder 2 is the
                    ' source, and new Folder 1 files count only when deletion is on.
                    If sourceFolder = Sync.FolderType.folder2 Then
                        If dontIncreaseCounters = False Then
                            Interlocked.Add(lngFolderSyncSize, filSize)
                            Interlocked.Increment(filCountActual)
                        End If
                        AddToSyncCount = True
                    Else
                        If (bolDeleteFiles = True And fileOp = Sync.SyncOperation.syncNew) Then
                            IsDeleted = True
                            If dontIncreaseCounters = False Then
                                Interlocked.Add(lngFolderSyncSize, filSize)
                                Interlocked.Increment(filCountActual)
                            End If
                            AddToSyncCount = True
                        Else
                            AddToSyncCount = False
                        End If
                    End If
            End Select
        End If

    End Function
End Class
