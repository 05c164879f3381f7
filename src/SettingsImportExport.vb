' Keeps the application's settings in step with profile files (*.cfg) that are read and written
' through CustomConfig.Config. At startup OpenSettings finds or creates the active profile,
' writing the current settings to a new file when none exists. It then points CustomConfig at that
' file and shows the profile name in Form1's title. ExportSettings copies every My.Settings
' property into a file, and ImportSettings reads a chosen file back into Form1's controls.
Imports System.IO
Imports System.Configuration

Module SettingsImportExport

    ''' <summary>
    ''' Adopts a Profiles folder beside the program as the profile location. This happens only when
    ''' no path is set yet and that folder already holds at least one .cfg file. A missing folder
    ''' makes GetFiles throw, which is logged and leaves the settings unchanged.
    ''' </summary>
    Public Sub CheckForPortable()

        Try
            If My.Settings.ProfilesPath = vbNullString Then
                Dim strProfilePath As String = ProgPath & "Profiles"
                If Directory.GetFiles(strProfilePath, "*.cfg").Count >= 1 Then
                    My.Settings.ProfilesPath = strProfilePath
                    Form1.strProfileFolder = strProfilePath
                    My.Settings.Save()
                End If
            End If
        Catch ex As Exception
            LogText("Error checking for portable profiles: " & ex.Message)
        End Try
    End Sub


    Public Sub OpenSettings()

        Try

            CheckForPortable()

            ' Used only when no profile has been chosen yet. The folder is created first so that
            ' the export below has somewhere to write.
            Dim strProfileFile As String = Form1.strProfileFolder & "\" & "Default Profile.cfg"

            If Directory.Exists(Form1.strProfileFolder) = False Then MkDir(Form1.strProfileFolder)

            ' When only a profile file is stored, the profile folder is taken from that file's
            ' directory.
            If My.Settings.ProfilesPath = vbNullString And Not My.Settings.Profile = vbNullString Then
                My.Settings.ProfilesPath = Common.ProperPath(IO.Path.GetDirectoryName(My.Settings.Profile))
                My.Settings.Save()
            End If

            If My.Settings.Profile = vbNullString Then

                ExportSettings(strProfileFile, True)
                My.Settings.Profile = strProfileFile
                My.Settings.Save()

            End If

            ' A chosen profile whose file no longer exists is recreated from the current in-memory
            ' settings, without a message.
            If Not IO.File.Exists(My.Settings.Profile) Then
                ExportSettings(My.Settings.Profile, True)

            End If

            CustomConfig.Config.Initialize(My.Settings.Profile)

            My.Settings.Save()

            Form1.Text = "SwiftSync v" & ProgVersion & " - " & IO.Path.GetFileNameWithoutExtension(My.Settings.Profile)
            LogText("Profile loaded: '" & My.Settings.Profile & "'")


        Catch ex As Exception
            MsgBox("Error opening profile '" & My.Settings.Profile & "': " & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' With no file name, the user picks one in a save dialog. Any existing file is deleted first,
    ''' so the file holds only the current settings, each stored under its property name as its
    ''' ToString text.
    ''' </summary>
    Public Sub ExportSettings(Optional strFileName As String = "", Optional bolDontShowMessage As Boolean = False)

        Try

            If strFileName = vbNullString Then

                Using theFile As New SaveFileDialog

                    theFile.DefaultExt = ".cfg"
                    theFile.Filter = "Application Settings (*.cfg)|*.cfg"
                    theFile.Title = "Select where to export to"

                    If theFile.ShowDialog = DialogResult.OK Then

                        If IO.File.Exists(theFile.FileName) Then Kill(theFile.FileName)
                        CustomConfig.Config.Initialize(theFile.FileName)

                        For Each itemSetting As SettingsPropertyValue In My.Settings.PropertyValues
                            CustomConfig.Config.SetOption(itemSetting.Name, itemSetting.PropertyValue.ToString)
                        Next

                        CustomConfig.Config.Store()

                    End If
                End Using

            Else

                If IO.File.Exists(strFileName) Then Kill(strFileName)
                CustomConfig.Config.Initialize(strFileName)

                For Each itemSetting As SettingsPropertyValue In My.Settings.PropertyValues
                    CustomConfig.Config.SetOption(itemSetting.Name, itemSetting.PropertyValue.ToString)
                Next

                CustomConfig.Config.Store()

            End If

            If Not bolDontShowMessage = True Then MsgBox("Settings exported successfully.", MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox("Error exporting settings: " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Only eight options are read, each with a default for when the file lacks it. They go into
    ''' Form1's controls rather than straight into My.Settings. Inside the On Error Resume Next
    ''' block, a bad value, such as a SyncType outside the combo's range, skips only that control
    ''' and the rest still load.
    ''' </summary>
    Public Sub ImportSettings()

        On Error GoTo ErrorHandler

        Dim objFile As New OpenFileDialog

        objFile.Filter = "Application Settings (*.cfg)|*.cfg"

        If objFile.ShowDialog = DialogResult.OK Then

            Dim objResult As MsgBoxResult = MsgBox("Are you sure you want to import this settings file. It will overwrite all current settings and is not reversible!", MsgBoxStyle.DefaultButton2 + _
                                                   MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Are you sure?")

            If objResult = MsgBoxResult.No Then GoTo ExitSub

            CustomConfig.Config.Initialize(objFile.FileName)

            On Error Resume Next
            With Form1
                .txtFolder1.Text = CustomConfig.Config.GetOption("Folder1", "")
                .txtFolder2.Text = CustomConfig.Config.GetOption("Folder2", "")
                .cboSyncType.SelectedIndex = CInt(CustomConfig.Config.GetOption("SyncType", 0))
                .chkDelete.Checked = CBool(CustomConfig.Config.GetOption("SyncDelete", False))
                .strExclusionsText = CustomConfig.Config.GetOption("Excludes", "")
                .chkSyncAllInclude.Checked = CBool(CustomConfig.Config.GetOption("SyncAllInclude", True))
                .chkShadowCopy.Checked = CBool(CustomConfig.Config.GetOption("ShadowCopy", False))
                .chkIncludeSubFolders.Checked = CBool(CustomConfig.Config.GetOption("IncludeSubFolders", True))
            End With
            On Error GoTo ErrorHandler

            My.Settings.Save()
            MsgBox("Settings imported.", MsgBoxStyle.Information)

        End If

' The normal path, the "No" answer and the error handler all end here, so the dialog is disposed
' on each of them.
ExitSub:
        objFile?.Dispose()
        Exit Sub

ErrorHandler:

        MsgBox("Error importing settings: " & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
        GoTo ExitSub

    End Sub

End Module
