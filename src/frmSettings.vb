''' <summary>
''' A settings dialog that copies stored application settings into its controls on load and writes
''' them back when OK is pressed, through SaveSettings, which also updates fields on Form1. On load,
''' two BackgroundWorkers start. One checks for a newer version and the other asks whether three
''' scheduled tasks exist; their completion handlers then update labels and task controls on the UI
''' thread. The date-slack combo and numeric box mirror each other: loading picks a combo entry from
''' the stored seconds, and choosing an entry sets the seconds. Each task button chooses between
''' creating and removing by reading its own caption, then re-runs the task query.
''' </summary>
Public Class frmSettings

    '==============================================================================================================================================================
    '== VARIABLES =================================================================================================================================================
    '==============================================================================================================================================================

    Private WebsiteVersion As String
    ''' <summary>
    ''' Together with WebsiteVersion, this is written by bgwVersionCheck on its worker thread and
    ''' read only in that worker's completion handler, which runs after DoWork has finished.
    ''' </summary>
    Private WebsiteUpgradeAvailable As Boolean

    ''' <summary>
    ''' Stays False until frmSettings_Load ends, so SetDateSlack ignores the SelectedIndexChanged
    ''' events raised while LoadDateSlackCombo selects an entry from the stored value.
    ''' </summary>
    Private bolFormIsLoaded As Boolean = False
    ''' <summary>
    ''' These three flags are filled by bgwTaskQuery_DoWork off the UI thread and copied into
    ''' controls only in its completion handler.
    ''' </summary>
    Private bolRunAtStartup As Boolean = False
    Private bolRepeatedTask As Boolean = False
    Private bolDailyTask As Boolean = False

    '==============================================================================================================================================================
    '== METHODS ===================================================================================================================================================
    '==============================================================================================================================================================

    Private Sub LoadSettings()

        ' Runs while bolFormIsLoaded is still False, so selecting the combo entry here does not
        ' trigger SetDateSlack's value changes.
        LoadDateSlackCombo()

        numThreadsBuild.Value = My.Settings.MaxThreadsFileBuild
        numThreadsCompare.Value = My.Settings.MaxThreadsCompare
        chkFolderSearchAsync.Checked = My.Settings.AsyncFolderSearch
        chkProfileColourGrade.Checked = My.Settings.ProfileColourGrade

        ' The frequency unit is not stored in settings and starts on hours each time; the enum
        ' value is used as a combo index, so the combo items must follow the enum's order.
        cboTaskFrequency.SelectedIndex = TaskSchedFrequencyType.Hours

        chkLogSkipped.Checked = My.Settings.LogSkipped
        chkLogExcluded.Checked = My.Settings.LogExcluded
        chkLogNew.Checked = My.Settings.LogNew
        chkLogUpdated.Checked = My.Settings.LogUpdated

        chkCloseToTray.Checked = My.Settings.CloseToTray

        txtProfilesPath.Text = My.Settings.ProfilesPath
        chkLogViewInternalViewer.Checked = My.Settings.LogViewInternalViewer
        chkIgnoreFileSize.Checked = My.Settings.IgnoreFileSize

    End Sub

    ''' <summary>
    ''' Called only from butOK_Click, so closing through butClose leaves My.Settings and Form1
    ''' untouched by the edits made here.
    ''' </summary>
    Private Sub SaveSettings()

        SaveDateSlackCombo()

        My.Settings.MaxThreadsFileBuild = numThreadsBuild.Value
        My.Settings.MaxThreadsCompare = numThreadsCompare.Value
        My.Settings.AsyncFolderSearch = chkFolderSearchAsync.Checked
        My.Settings.ProfileColourGrade = chkProfileColourGrade.Checked

        My.Settings.LogExcluded = chkLogExcluded.Checked
        My.Settings.LogSkipped = chkLogSkipped.Checked
        My.Settings.LogNew = chkLogNew.Checked
        My.Settings.LogUpdated = chkLogUpdated.Checked

        My.Settings.CloseToTray = chkCloseToTray.Checked

        My.Settings.ProfilesPath = txtProfilesPath.Text

        ' Form1 keeps its own copies of these four values, so they are set here as well as in
        ' My.Settings.
        Form1.maxParallelThreadsBuild = numThreadsBuild.Value
        Form1.maxParallelThreadsCompare = numThreadsCompare.Value
        Form1.bolFolderSearchAsync = chkFolderSearchAsync.Checked
        Form1.bolProfileColourGrade = chkProfileColourGrade.Checked

        My.Settings.LogViewInternalViewer = chkLogViewInternalViewer.Checked

        My.Settings.IgnoreFileSize = chkIgnoreFileSize.Checked

        ' Save writes the values to disk; until then the assignments above exist only in memory.
        My.Settings.Save()

        ' Called last, after every setting and Form1 field above has been updated.
        Form1.LoadProfiles(False)

    End Sub

    Private Sub GetLogFileSize()

        ' Any result of -1 or less counts as unknown; the size is fetched twice, once for the test
        ' and once to format with ConvertBytes.
        If theLog.GetLogFileSize > -1 Then
            lblLogFileSize.Text = "Current log file size: " & ConvertBytes(theLog.GetLogFileSize)
        Else
            lblLogFileSize.Text = "Current log file size unknown"
        End If

    End Sub

    ''' <summary>
    ''' The order of these items matters, because SetDateSlack and LoadDateSlackCombo both map
    ''' indexes 0 to 3 onto these entries.
    ''' </summary>
    Private Sub InitialiseDateSlackCombo()
        cboDateSlack.Items.Clear()
        cboDateSlack.Items.Add("2 seconds (recommended)")
        cboDateSlack.Items.Add("1 hour, 2 seconds")
        cboDateSlack.Items.Add("None")
        cboDateSlack.Items.Add("Custom...")
    End Sub

    Private Sub SetDateSlack()

        If Not bolFormIsLoaded Then
            Exit Sub
        End If

        ' Indexes 0 to 2 set a fixed number of seconds and hide the numeric box. Custom only shows
        ' the box and keeps its current value. For example, choosing the second entry sets 3602,
        ' which is 3600 for the hour plus 2.
        Select Case cboDateSlack.SelectedIndex
            Case 0    '2 seconds (recommended)
                numDateSlack.Value = 2
                numDateSlack.Visible = False
                lblDateSlackSeconds.Visible = False

            Case 1    '1 hour 2 seconds
                numDateSlack.Value = 3602
                numDateSlack.Visible = False
                lblDateSlackSeconds.Visible = False

            Case 2    'None
                numDateSlack.Value = 0
                numDateSlack.Visible = False
                lblDateSlackSeconds.Visible = False

            Case 3    'Custom
                numDateSlack.Visible = True
                lblDateSlackSeconds.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' The numeric box, not the combo, holds the saved value; SetDateSlack keeps it in step with
    ''' the preset choices.
    ''' </summary>
    Private Sub SaveDateSlackCombo()

        My.Settings.DateSlack = numDateSlack.Value

    End Sub

    Private Sub LoadDateSlackCombo()

        Const c2Seconds As Integer = 2
        Const c3602Seconds As Integer = 3602
        Const c0Seconds As Integer = 0

        ' Assigning Value throws ArgumentOutOfRangeException if the stored number lies outside the
        ' control's Minimum to Maximum range.
        numDateSlack.Value = My.Settings.DateSlack

        ' Stored values of 2, 3602 and 0 select entries 0, 1 and 2. Any other value, say 60,
        ' selects Custom and shows the box holding 60.
        Select Case numDateSlack.Value

            Case c2Seconds
                cboDateSlack.SelectedIndex = 0
                numDateSlack.Visible = False
                lblDateSlackSeconds.Visible = False

            Case c3602Seconds
                cboDateSlack.SelectedIndex = 1
                numDateSlack.Visible = False
                lblDateSlackSeconds.Visible = False

            Case c0Seconds
                cboDateSlack.SelectedIndex = 2
                numDateSlack.Visible = False
                lblDateSlackSeconds.Visible = False

            Case Else
                cboDateSlack.SelectedIndex = 3
                numDateSlack.Visible = True
                lblDateSlackSeconds.Visible = True

        End Select

    End Sub

    '==============================================================================================================================================================
    '== EVENTS ====================================================================================================================================================
    '==============================================================================================================================================================

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The combo items must exist before LoadSettings selects one by index.
        InitialiseDateSlackCombo()
        ' Both workers start before the settings load, and their completion handlers run later on
        ' the UI thread.
        bgwVersionCheck.RunWorkerAsync()
        bgwTaskQuery.RunWorkerAsync()
        LoadSettings()
        GetLogFileSize()
        ' Set last, so that only user choices made after loading change numDateSlack.
        bolFormIsLoaded = True
    End Sub

    Private Sub butClose_Click(sender As Object, e As EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub butOK_Click(sender As Object, e As EventArgs) Handles butOK.Click
        SaveSettings()
        Me.Close()
    End Sub

    Private Sub butOpenTaskShed_Click(sender As Object, e As EventArgs) Handles butOpenTaskShed.Click
        TaskSchedOpen()
    End Sub

    Private Sub bgwTaskQuery_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwTaskQuery.DoWork
        ' Runs on a worker thread, so results go into fields rather than controls.
        bolRunAtStartup = TaskSchedDoesTaskExist(strTaskSchedRunAtStartupName)
        bolRepeatedTask = TaskSchedDoesTaskExist(strTaskSchedRepeatedName)
        bolDailyTask = TaskSchedDoesTaskExist(strTaskSchedDailyName)
    End Sub

    Private Sub bgwTaskQuery_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwTaskQuery.RunWorkerCompleted
        ' Setting Checked raises chkRunAtStart_CheckedChanged when the value differs from the
        ' current state, and that handler calls the create or delete routine.
        chkRunAtStart.Checked = bolRunAtStartup
        chkRunAtStart.Enabled = True
        butTaskCreate.Enabled = True
        butTaskCreateDaily.Enabled = True

        ' These captions are what the click handlers later compare against to decide between
        ' creating and deleting a task.
        If bolRepeatedTask Then
            butTaskCreate.Text = "Remove Existing Task"
        Else
            butTaskCreate.Text = "Create Task"
        End If

        If bolDailyTask Then
            butTaskCreateDaily.Text = "Remove Existing Task"
        Else
            butTaskCreateDaily.Text = "Create Task"
        End If

    End Sub

    Private Sub chkRunAtStart_CheckedChanged(sender As Object, e As EventArgs) Handles chkRunAtStart.CheckedChanged
        ' Takes effect at once, independent of OK or SaveSettings.
        If chkRunAtStart.Checked Then
            TaskSchedCreateStartupTask()
        Else
            TaskSchedDeleteTask(strTaskSchedRunAtStartupName)
        End If
    End Sub

    Private Sub butTaskCreate_Click(sender As Object, e As EventArgs) Handles butTaskCreate.Click

        ' The caption decides the action. While it reads "Working...", neither branch runs.
        If butTaskCreate.Text = "Create Task" Then
            ' The combo index is passed as the frequency type and numTaskFrequency as the count,
            ' with a space put before the command-line text.
            TaskSchedCreateRepeatedTask(numTaskFrequency.Value, cboTaskFrequency.SelectedIndex, " " & txtTaskCommandLine.Text)
        ElseIf butTaskCreate.Text = "Remove Existing Task" Then
            TaskSchedDeleteTask(strTaskSchedRepeatedName)
        End If

        ' The query re-runs to show whether the create or delete took effect. Both task buttons
        ' wait for it; its completion enables them again.
        butTaskCreate.Text = "Working..."
        butTaskCreate.Enabled = False
        butTaskCreateDaily.Enabled = False
        bgwTaskQuery.RunWorkerAsync()

    End Sub

    Private Sub butTaskCreateDaily_Click(sender As Object, e As EventArgs) Handles butTaskCreateDaily.Click

        If butTaskCreateDaily.Text = "Create Task" Then
            ' Only the hour and minute of the picker are passed on.
            TaskSchedCreateDailyTask(dteTime.Value.Hour, dteTime.Value.Minute, " " & txtTaskCommandLine.Text)
        ElseIf butTaskCreateDaily.Text = "Remove Existing Task" Then
            TaskSchedDeleteTask(strTaskSchedDailyName)
        End If

        ' Mirrors butTaskCreate_Click: both buttons stay disabled until the re-run query
        ' completes.
        butTaskCreateDaily.Text = "Working..."
        butTaskCreate.Enabled = False
        butTaskCreateDaily.Enabled = False
        bgwTaskQuery.RunWorkerAsync()

    End Sub

    Private Sub butBrowseProfiles_Click(sender As Object, e As EventArgs) Handles butBrowseProfiles.Click

        Try

            Dim objFBD As New FolderBrowserDialog
            objFBD.SelectedPath = txtProfilesPath.Text
            Dim result As DialogResult = objFBD.ShowDialog()

            ' Yes is accepted alongside OK as a confirmed choice.
            If result = DialogResult.OK Or result = DialogResult.Yes Then
                txtProfilesPath.Text = objFBD.SelectedPath
                ' The default profile file name is joined directly to ProperPath's result for the
                ' chosen folder.
                My.Settings.Profile = ProperPath(objFBD.SelectedPath) & "Default Profile.cfg"

                ' A default profile is written only when none exists there, so an existing file is
                ' kept.
                If Not IO.File.Exists(My.Settings.Profile) Then ExportSettings(My.Settings.Profile, True)
            End If

        Catch ex As Exception
            MsgBox("Error setting profiles path: " & Err.Description, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub butBrowseSettings_Click(sender As Object, e As EventArgs) Handles butBrowseSettings.Click

        Try
            ' The path is wrapped in double quotes so explorer receives it as one argument even
            ' when it contains spaces.
            Process.Start("explorer", """" & GetUserConfigPath(True) & """")
        Catch ex As Exception
            MsgBox("Error browsing to settings path: " & Err.Description, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub bgwVersionCheck_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwVersionCheck.DoWork

        WebsiteVersion = GetWebsiteVersion()
        WebsiteUpgradeAvailable = IsUpdateAvailable(WebsiteVersion)

    End Sub

    Private Sub bgwVersionCheck_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwVersionCheck.RunWorkerCompleted

        ' The label is set from GetVersionInfoText whether or not the check failed.
        lblUpdate01.Text = GetVersionInfoText(WebsiteVersion)

        ' A version string starting with "Error:" marks a failed check, and the upgrade link stays
        ' hidden whatever WebsiteUpgradeAvailable holds.
        If WebsiteVersion.StartsWith("Error:") Then
            lblUpdate02.Visible = False

        ElseIf WebsiteUpgradeAvailable Then
            lblUpdate02.Visible = True

        Else
            lblUpdate02.Visible = False

        End If

    End Sub

    Private Sub lblUpdate02_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblUpdate02.LinkClicked
        ' UseShellExecute lets the shell open the address with its default handler.
        Process.Start(New ProcessStartInfo("https://downloads.example/files/SwiftSyncSetup.zip") With {.UseShellExecute = True})
    End Sub

    Private Sub butClearLogFile_Click(sender As Object, e As EventArgs) Handles butClearLogFile.Click
        theLog.ClearLogFile()
        ' Refreshes the size label straight after clearing, so it reflects the emptied file.
        GetLogFileSize()
    End Sub

    Private Sub cboDateSlack_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDateSlack.SelectedIndexChanged
        ' Fires both for user choices and for the selection made in LoadDateSlackCombo;
        ' SetDateSlack ignores the latter through bolFormIsLoaded.
        SetDateSlack()
    End Sub

End Class
