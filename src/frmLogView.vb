' Loads a log file on a background worker, shows it in a FastColoredTextBox, colours lines by
' pattern, and lets the user step through matches of the current profile, of "Error", or of typed
' text. Each step routine builds the list of matches over the whole text, moves and clamps a
' stored index into that list, then selects the match at that index and scrolls to it. The indexes
' intSearch, intFound and intError keep their values between calls, so previous and next move from
' the last position. A value of -1 means no position yet, so a previous step lands on -2, which
' wraps to the last match. RunWorkerCompleted puts the text in the box, which triggers the
' styling, and then shows the last profile match.
Imports System.Text.RegularExpressions
Imports FastColoredTextBoxNS

Public Class frmLogView
    ''' <summary>
    ''' Load calls LoadSettings on this object and FormClosing calls SaveSettings, both passing
    ''' True.
    ''' </summary>
    Dim FormWindowSettings As New PersistForm(Me)
    Dim strSearchText As String = ""
    ''' <summary>
    ''' Position in the find-box matches, set back to -1 whenever the search text changes.
    ''' </summary>
    Dim intSearch As Integer = -1
    Dim intFound As Integer = -1
    ''' <summary>
    ''' Position in the matches of strErrorText, which is searched for as literal text.
    ''' </summary>
    Dim intError As Integer = -1
    Dim strErrorText As String = "Error"
    ''' <summary>
    ''' Written by the worker thread in DoWork and read on the UI thread in RunWorkerCompleted.
    ''' </summary>
    Dim strLogContents As String = ""
    ''' <summary>
    ''' Set at the end of Load so that word-wrap clicks are ignored until Load has finished.
    ''' </summary>
    Dim bolFormIsLoaded As Boolean = False

    ''' <summary>
    ''' Starting colours, which SetColourProfile replaces before the log text arrives.
    ''' </summary>
    Dim greenStyle As New TextStyle(Brushes.Green, Nothing, Nothing)
    Dim blueStyle As New TextStyle(Brushes.Blue, Nothing, Nothing)
    Dim redStyle As New TextStyle(Brushes.Red, Nothing, Nothing)
    Dim grayStyle As New TextStyle(Brushes.Gray, Nothing, Nothing)
    Dim darkCyanStyle As New TextStyle(Brushes.DarkCyan, Nothing, Nothing)
    Dim darkOrangeStyle As New TextStyle(Brushes.DarkOrange, Nothing, Nothing)

    ''' <summary>
    ''' Picks lighter brushes in dark mode and the default brushes otherwise; these styles must be
    ''' set before the text arrives, because TextChanged applies them.
    ''' </summary>
    Private Sub SetColourProfile()
        If General.bolSystemIsDarkMode Then
            'darker-friendly
            greenStyle = New TextStyle(Brushes.LightGreen, Nothing, Nothing)
            blueStyle = New TextStyle(Brushes.LightBlue, Nothing, Nothing)
            redStyle = New TextStyle(Brushes.LightPink, Nothing, Nothing)
            grayStyle = New TextStyle(Brushes.DarkGray, Nothing, Nothing)
            darkCyanStyle = New TextStyle(Brushes.Cyan, Nothing, Nothing)
            darkOrangeStyle = New TextStyle(Brushes.Yellow, Nothing, Nothing)
        Else
            'light-friendly
            greenStyle = New TextStyle(Brushes.Green, Nothing, Nothing)
            blueStyle = New TextStyle(Brushes.Blue, Nothing, Nothing)
            redStyle = New TextStyle(Brushes.Red, Nothing, Nothing)
            grayStyle = New TextStyle(Brushes.Gray, Nothing, Nothing)
            darkCyanStyle = New TextStyle(Brushes.DarkCyan, Nothing, Nothing)
            darkOrangeStyle = New TextStyle(Brushes.DarkOrange, Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Steps back one error match; at the first match the index clamps to 0, so it stays there. For
    ''' example, with 3 matches, intError -1 becomes -2 and wraps to 2, the third match.
    ''' </summary>
    Private Sub FindLastErrorLog()
        Dim intCount As Integer = 0

        intError -= 1

        Dim range = txtLog.Range.Clone()
        ' Sets the range end to the character count of the last line, so the search covers the
        ' whole text.
        range.End = New Place(txtLog(txtLog.LinesCount - 1).Count, txtLog.LinesCount - 1)
        ' Find all occurrences
        Dim pattern = Regex.Escape(strErrorText)
        If intError = -2 Then
            ' With no matches, Count - 1 gives -1, which the clamp below turns into 0; the loop
            ' then finds nothing and the selection is left as it was.
            intError = range.GetRanges(pattern).Count - 1
        End If
        If intError < 0 Then
            intError = 0
        End If

        ' Calls GetRanges again and counts matches until it reaches the stored index, so the list
        ' reflects the current text.
        For Each r In range.GetRanges(pattern)
            If intCount = intError Then
                ' Swaps the match's start and end before it becomes the selection.
                r.Inverse()
                txtLog.Selection = r
                txtLog.DoSelectionVisible()
                Exit For
            Else
                intCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Steps forward one error match; past the end the index clamps to the last match. For example,
    ''' with 3 matches, intError 2 becomes 3 and is clamped back to 2.
    ''' </summary>
    Private Sub FindNextErrorLog()
        Dim intCount As Integer = 0

        intError += 1

        Dim range = txtLog.Range.Clone()
        range.End = New Place(txtLog(txtLog.LinesCount - 1).Count, txtLog.LinesCount - 1)
        ' Find all occurrences
        Dim pattern = Regex.Escape(strErrorText)
        If intError >= range.GetRanges(pattern).Count Then
            intError = range.GetRanges(pattern).Count - 1
        End If
        If intError < 0 Then
            intError = 0
        End If

        For Each r In range.GetRanges(pattern)
            If intCount = intError Then
                r.Inverse()
                txtLog.Selection = r
                txtLog.DoSelectionVisible()
                Exit For
            Else
                intCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' With bolDontChange the match is selected but intFound goes back to -1, so the next Previous
    ''' wraps to the last match and the next Next goes to the first. Load uses this to show the last
    ''' profile entry.
    ''' </summary>
    Private Sub FindLastProfileLog(Optional bolDontChange As Boolean = False)
        Dim intCount As Integer = 0
        Dim bolFoundResults As Boolean = False

        intFound -= 1

        Dim range = txtLog.Range.Clone()
        range.End = New Place(txtLog(txtLog.LinesCount - 1).Count, txtLog.LinesCount - 1)
        ' Find all occurrences
        Dim pattern = Regex.Escape(My.Settings.Profile)
        If intFound = -2 Then
            intFound = range.GetRanges(pattern).Count - 1
        End If
        If intFound < 0 Then
            intFound = 0
        End If

        For Each r In range.GetRanges(pattern)
            If intCount = intFound Then
                r.Inverse()
                txtLog.Selection = r
                txtLog.DoSelectionVisible()
                bolFoundResults = True
                If bolDontChange Then
                    intFound = -1
                End If
                Exit For
            Else
                intCount += 1
            End If
        Next
        ' Also resets the position when nothing matched, so no stale index is kept.
        If bolDontChange Then
            If Not bolFoundResults Then
                intFound = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like FindNextErrorLog, but searches for the profile value and uses intFound.
    ''' </summary>
    Private Sub FindNextProfileLog()
        Dim intCount As Integer = 0

        intFound += 1

        Dim range = txtLog.Range.Clone()
        range.End = New Place(txtLog(txtLog.LinesCount - 1).Count, txtLog.LinesCount - 1)
        ' Find all occurrences
        Dim pattern = Regex.Escape(My.Settings.Profile)
        If intFound >= range.GetRanges(pattern).Count Then
            intFound = range.GetRanges(pattern).Count - 1
        End If
        If intFound < 0 Then
            intFound = 0
        End If

        For Each r In range.GetRanges(pattern)
            If intCount = intFound Then
                r.Inverse()
                txtLog.Selection = r
                txtLog.DoSelectionVisible()
                Exit For
            Else
                intCount += 1
            End If
        Next
    End Sub

    Private Sub LogView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormWindowSettings.LoadSettings(True)
        txtLog.Text = "Loading..."
        SetColourProfile()
        Me.Text = "Loading log..."
        ' Index 0 makes Enter search forward and any other index makes it search backward, so the
        ' search starts out backward.
        mnuMainFindDirection.SelectedIndex = 1
        txtLog.Refresh()
        Me.Refresh()

        ' Returns at once; the text is shown later, in RunWorkerCompleted.
        bgwLoadText.RunWorkerAsync()

        ' update form
        mnuMainWordWrap.Checked = My.Settings.LogViewWordWrap
        txtLog.WordWrap = mnuMainWordWrap.Checked

        bolFormIsLoaded = True
    End Sub

    Private Sub frmLogView_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FormWindowSettings.SaveSettings(True)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. FileShare.ReadWrite lets the file be read while another handle
    ''' still has it open for writing. If the read fails, strLogContents keeps its earlier value,
    ''' which is empty on the first load.
    ''' </summary>
    Private Sub bgwLoadText_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwLoadText.DoWork
        Try
            Dim objLogFile As New IO.FileStream(LogFilePath & LogFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Dim objStreamReader As New IO.StreamReader(objLogFile)

            strLogContents = ""

            strLogContents = objStreamReader.ReadToEnd()
            objStreamReader.Close()
            objLogFile.Close()
        Catch ex As Exception
            MsgBox("Error loading log: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub bgwLoadText_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwLoadText.RunWorkerCompleted
        ' Setting Text raises TextChanged, which colours the new content before the profile search
        ' runs.
        txtLog.Text = strLogContents
        FindLastProfileLog(True)
        ' Puts the size in the title only when GetLogFileSize returns a value above -1.
        If theLog.GetLogFileSize() > -1 Then
            Me.Text = LogFile & " (" & ConvertBytes(CStr(theLog.GetLogFileSize())) & ") > " & IO.Path.GetFileNameWithoutExtension(My.Settings.Profile)
        Else
            Me.Text = LogFile & " > " & IO.Path.GetFileNameWithoutExtension(My.Settings.Profile)
        End If
    End Sub

    ''' <summary>
    ''' Clears and reapplies each style over the changed range only. Most patterns need a space or
    ''' tab before the keyword, so a keyword at the very start of a line is not coloured.
    ''' </summary>
    Private Sub txtLog_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtLog.TextChanged
        e.ChangedRange.ClearStyle(blueStyle)
        e.ChangedRange.SetStyle(blueStyle, "([ \t]Profile loaded:.+|[ \t]Program started.+|[ \t]Program closed.+|[ \t]Command-line:.+)")
        '
        e.ChangedRange.ClearStyle(redStyle)
        ' The error count must start with a digit 1-9, so "0 errors" is not shown in red.
        e.ChangedRange.SetStyle(redStyle, "([ \t]Error.+|[ \t]Compare cancelled.+|[ \t]Sync all manually cancelled.+|[ \t]Sync manually cancelled.+|[ \t]Sync cancelled.+|[ \t]Warning.+| ([1-9][0-9]*)\serrors.+)")
        '
        e.ChangedRange.ClearStyle(greenStyle)
        e.ChangedRange.SetStyle(greenStyle, "(\s([0-9]+)\sfiles require syncing.+|[ \t]Sync starting.+|[ \t]Sync complete.+|[ \t]Sync all completed.+|[ \t]Sync all commencing.+)")
        '
        e.ChangedRange.ClearStyle(grayStyle)
        e.ChangedRange.SetStyle(grayStyle, "(\(excluded\)|[ \t]Skipped .+)")
        '
        e.ChangedRange.ClearStyle(darkCyanStyle)
        e.ChangedRange.SetStyle(darkCyanStyle, "([ \t]Elapsed .+)")
        '
        e.ChangedRange.ClearStyle(darkOrangeStyle)
        ' Matches "F" followed by one or more 1s or 2s, then " (deleted)" and more text, for
        ' example "F1 (deleted) a.txt", with no leading space needed.
        e.ChangedRange.SetStyle(darkOrangeStyle, "F([1-2]+) \(deleted\).+")
    End Sub

    Private Sub mnuMainWordWrap_Click(sender As Object, e As EventArgs) Handles mnuMainWordWrap.Click
        If bolFormIsLoaded = False Then Exit Sub
        ' The check state is toggled here in code, and the new value is saved to My.Settings.
        mnuMainWordWrap.Checked = Not mnuMainWordWrap.Checked
        If mnuMainWordWrap.Checked Then
            txtLog.WordWrap = True
            My.Settings.LogViewWordWrap = True
        Else
            txtLog.WordWrap = False
            My.Settings.LogViewWordWrap = False
        End If
    End Sub

    Private Sub mnuMainPreviousProfile_Click(sender As Object, e As EventArgs) Handles mnuMainPreviousProfile.Click
        FindLastProfileLog(False)
    End Sub

    Private Sub mnuMainNextProfile_Click(sender As Object, e As EventArgs) Handles mnuMainNextProfile.Click
        FindNextProfileLog()
    End Sub

    Private Sub mnuMainPreviousError_Click(sender As Object, e As EventArgs) Handles mnuMainPreviousError.Click
        FindLastErrorLog()
    End Sub

    Private Sub mnuNextError_Click(sender As Object, e As EventArgs) Handles mnuNextError.Click
        FindNextErrorLog()
    End Sub

    ''' <summary>
    ''' When Enter is pressed, this steps through matches of the find-box text in the chosen
    ''' direction. For example, with 5 matches and a new search text going backward, -1 becomes -2
    ''' and wraps to 4, the last match; going forward it becomes 0, the first match.
    ''' </summary>
    Private Sub mnuMainFind_KeyUp(sender As Object, e As KeyEventArgs) Handles mnuMainFind.KeyUp
        If e.KeyCode = Keys.Enter Then

            ' Stops the Enter key from being handled any further.
            e.SuppressKeyPress = True

            ' New text restarts the position from -1.
            If mnuMainFind.Text <> strSearchText Then
                strSearchText = mnuMainFind.Text
                intSearch = -1
            End If

            Dim intCount As Integer = 0

            If mnuMainFindDirection.SelectedIndex = 0 Then
                intSearch += 1
            Else
                intSearch -= 1
            End If

            Dim range = txtLog.Range.Clone()
            range.End = New Place(txtLog(txtLog.LinesCount - 1).Count, txtLog.LinesCount - 1)
            ' Find all occurrences
            Dim pattern = Regex.Escape(strSearchText)
            If intSearch = -2 Then
                intSearch = range.GetRanges(pattern).Count - 1
            End If
            ' Going forward past the last match clamps to the last match.
            If intSearch >= range.GetRanges(pattern).Count Then
                intSearch = range.GetRanges(pattern).Count - 1
            End If
            If intSearch < 0 Then
                intSearch = 0
            End If

            ' Shows the total number of matches each time Enter is pressed, even when the total is
            ' 0.
            mnuMainFound.Text = range.GetRanges(pattern).Count & " occurrences"

            For Each r In range.GetRanges(pattern)
                If intCount = intSearch Then
                    r.Inverse()
                    txtLog.Selection = r
                    txtLog.DoSelectionVisible()
                    Exit For
                Else
                    intCount += 1
                End If
            Next
        End If
    End Sub

    Private Sub mnuMainFind_Click(sender As Object, e As EventArgs) Handles mnuMainFind.Click

    End Sub
End Class
