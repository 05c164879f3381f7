''' <summary>
''' Shows help and changelog text read from the program folder, shows the current version, and
''' checks for a newer release in the background. On load, the background worker starts before the
''' files are read, so the version check runs while the text loads. DoWork stores its results in the
''' two fields. RunWorkerCompleted then reads those fields on the UI thread to set the update label
''' and decide whether the download link is shown.
''' </summary>
Public Class frmHelp
    Private WebsiteVersion As String
    Private WebsiteUpgradeAvailable As Boolean

    Private Sub LoadText()
        Dim HelpFile As String = ProgramPath & "Readme.txt"
        Dim ChangeFile As String = ProgramPath & "ChangeLog.txt"

        ' Each file is checked on its own, so a missing file gets a placeholder message while the
        ' other still loads.
        If IO.File.Exists(HelpFile) And IO.File.Exists(ChangeFile) Then
            txtHelp.Text = IO.File.ReadAllText(HelpFile)
            txtChangeLog.Text = IO.File.ReadAllText(ChangeFile)
        ElseIf IO.File.Exists(HelpFile) Then
            txtHelp.Text = IO.File.ReadAllText(HelpFile)
            txtChangeLog.Text = "Could not find the changelog file."
        ElseIf IO.File.Exists(ChangeFile) Then
            txtChangeLog.Text = IO.File.ReadAllText(ChangeFile)
            txtHelp.Text = "Could not find the help file."
        Else
            txtHelp.Text = "Could not find the help file."
            txtChangeLog.Text = "Could not find the changelog file."
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub frmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bgwVersionCheck.RunWorkerAsync()
        Label2.Text = "v" & ProgVersion(False)
        LoadText()
    End Sub

    Private Sub lblUpdate02_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblUpdate02.LinkClicked
        ' UseShellExecute lets the system open the address with its default handler.
        Process.Start(New ProcessStartInfo("https://www.solmedex.com/files/SwiftSyncSetup.zip") With {.UseShellExecute = True})
    End Sub

    Private Sub bgwVersionCheck_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwVersionCheck.DoWork
        ' Runs on a worker thread, so it only stores results in fields instead of touching
        ' controls.
        WebsiteVersion = GetWebsiteVersion()
        WebsiteUpgradeAvailable = IsUpdateAvailable(WebsiteVersion)
    End Sub

    Private Sub bgwVersionCheck_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwVersionCheck.RunWorkerCompleted
        lblUpdate01.Text = GetVersionInfoText(WebsiteVersion)
        ' A version string starting with "Error:" marks a failed lookup, so the link stays hidden
        ' whatever the upgrade flag holds.
        If WebsiteVersion.StartsWith("Error:") Then
            lblUpdate02.Visible = False
        Else
            If WebsiteUpgradeAvailable = True Then
                lblUpdate02.Visible = True
            Else
                lblUpdate02.Visible = False
            End If
        End If
    End Sub


End Class
