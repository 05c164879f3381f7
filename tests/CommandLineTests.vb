Imports System.Diagnostics

''' <summary>
''' The jobs as a scheduled or command-line user runs them: the program started with arguments,
''' left to compare, sync and close by itself.
''' </summary>
Public Class CommandLineTests

    ''' <summary>
    ''' The version is read from the built assembly, so the expected window title and log line
    ''' follow whatever version was built.
    ''' </summary>
    Private Shared ReadOnly Version As String = GetType(SwiftSync.Form1).Assembly.GetName().Version.ToString()

    <Fact>
    Public Sub StartOpensTheMainWindowWithANewDefaultProfile()
        ' With no arguments, the program starts in a fresh home with nothing saved. The test uses
        ' Start rather than Run because the window stays open until the test kills it.
        Dim run As New ProgramRun
        Using proc As Process = run.Start()
            Try
                Dim strExpected As String = "SwiftSync v" & Version & " - Default Profile"
                ' The window appears some time after the process starts, so the test polls for up
                ' to 30 seconds. On failure, the message lists the titles that were actually
                ' found.
                Assert.True(ProgramRun.WaitFor(Function() WindowTitles(proc.Id).Contains(strExpected)), String.Join(", ", WindowTitles(proc.Id)))
                ' Found searches the whole home, so the profile may land in any subfolder. On
                ' failure, the message lists every entry so a misplaced file shows up.
                Assert.True(run.Found("Default Profile.cfg") IsNot Nothing, String.Join(", ", Directory.GetFileSystemEntries(run.Home, "*", SearchOption.AllDirectories)))
                Assert.Contains("Program started. v" & Version, run.Log)
            Finally
                ' Without a job the program never closes itself, so it is killed here whether or
                ' not the asserts passed.
                proc.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheChosenProfileAndSettingsAreKeptForTheNextStart()
        Dim run As New ProgramRun
        ' Kept is a one-way profile with no folders. The first run loads it by path with -sync and
        ' -monitor, so those choices are saved before the second start.
        run.WriteProfile("Kept", "SyncType", "0")
        run.Run(Path.Combine(run.ProfileFolder, "Kept.cfg"), "-sync", "-monitor")

        ' This start has no arguments, so the title can only show Kept if the last profile was
        ' remembered.
        Using proc As Process = run.Start()
            Try
                Assert.True(ProgramRun.WaitFor(Function() WindowTitles(proc.Id).Contains("SwiftSync v" & Version & " - Kept")), String.Join(", ", WindowTitles(proc.Id)))
                ' Kept has no Folder1, so having monitoring on leads to this error line instead of
                ' a watch.
                Assert.True(ProgramRun.WaitFor(Function() run.Log.Contains("Error - Cannot monitor Folder 1")), run.Log)
            Finally
                proc.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The titles of the process's windows on the display.
    ''' </summary>
    Private Shared Function WindowTitles(intProcess As Integer) As String()
        ' The pattern "." matches any window whose name has at least one character. getwindowname
        ' %@ prints one name per line for each match.
        Using xdotool As Process = Process.Start(New ProcessStartInfo("xdotool", "search --pid " & intProcess & " --name ""."" getwindowname %@") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim strTitles As String = xdotool.StandardOutput.ReadToEnd()
            xdotool.WaitForExit()
            ' Empty entries are dropped, so a process with no named window gives an empty array.
            ' WaitFor then calls this again on each poll.
            Return strTitles.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    <Fact>
    Public Sub SyncTwoWayCopiesNewFilesEachWayAndTheNewerEditOverTheOlder()
        Dim run As New ProgramRun
        ' Folder takes name and text pairs. A name with a slash also creates its subfolder, here
        ' "sub".
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "only in 1", "edit.txt", "old", "sub/s.txt", "in a subfolder")
        Dim strFolder2 As String = run.Folder("F2", "b.txt", "only in 2", "edit.txt", "newer edit")
        ' F1's edit.txt is given an older write time, so F2's copy, written just now, is the newer
        ' edit and must win in both folders.
        File.SetLastWriteTime(Path.Combine(strFolder1, "edit.txt"), #1/1/2026 10:00:00 AM#)
        ' b.txt gets a fixed write time so the check below can see that the copy in F1 carries the
        ' source's time over.
        File.SetLastWriteTime(Path.Combine(strFolder2, "b.txt"), #3/1/2026 9:30:00 AM#)

        run.Run(strFolder1, strFolder2, "-type0", "-sync")

        Assert.Equal("newer edit", File.ReadAllText(Path.Combine(strFolder1, "edit.txt")))
        Assert.Equal("newer edit", File.ReadAllText(Path.Combine(strFolder2, "edit.txt")))
        Assert.Equal("only in 1", File.ReadAllText(Path.Combine(strFolder2, "a.txt")))
        Assert.Equal("in a subfolder", File.ReadAllText(Path.Combine(strFolder2, "sub", "s.txt")))
        Assert.Equal("only in 2", File.ReadAllText(Path.Combine(strFolder1, "b.txt")))
        Assert.Equal(#3/1/2026 9:30:00 AM#, File.GetLastWriteTime(Path.Combine(strFolder1, "b.txt")))
        ' Each log line names the direction as source-target, then (new) or (updated), then the
        ' path relative to the folder.
        Assert.Contains("F1-F2 (new) a.txt", run.Log)
        Assert.Contains("F2-F1 (new) b.txt", run.Log)
        Assert.Contains("F2-F1 (updated) edit.txt", run.Log)
        ' Four files are synced: a.txt, sub/s.txt and b.txt as new files, plus edit.txt as
        ' updated.
        Assert.Contains("Sync complete. 4 synced, 0 skipped, 0 deleted, 0 errors.", run.Log)
        ' The run was given folders rather than a profile, so its settings go to Default Profile.
        Dim strProfile As String = File.ReadAllText(run.Found("Default Profile.cfg"))
        Assert.Contains("<OptionName>LastRun</OptionName>", strProfile)
        ' Line endings are normalised first. The match relies on the value element following on
        ' the next line with a four-space indent.
        Assert.Contains("<OptionName>LastRunSuccess</OptionName>" & vbLf & "    <OptionValue>1</OptionValue>", strProfile.Replace(vbCrLf, vbLf))
    End Sub

    <Fact>
    Public Sub SyncOneWayWithDeleteMakesTheTargetMatchTheSource()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "source", "edit.txt", "source edit")
        Dim strFolder2 As String = run.Folder("F2", "edit.txt", "old", "extra.txt", "only in target", "gone/x.txt", "only in target")
        ' The target's edit.txt is made older, so the source's version replaces it.
        File.SetLastWriteTime(Path.Combine(strFolder2, "edit.txt"), #1/1/2026 10:00:00 AM#)

        run.Run(strFolder1, strFolder2, "-type1", "-delete", "-sync")

        ' Entry order from the file system is not fixed, so the names are sorted before comparing.
        ' Only the source's two files may remain: extra.txt is deleted, and gone/ loses its file
        ' and then the folder itself.
        Assert.Equal({"a.txt", "edit.txt"}, Directory.GetFileSystemEntries(strFolder2).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("source edit", File.ReadAllText(Path.Combine(strFolder2, "edit.txt")))
        ' Syncing one way must leave the source with its two files.
        Assert.Equal(2, Directory.GetFiles(strFolder1).Length)
        Assert.Contains("F2 (deleted) extra.txt", run.Log)
        Assert.Contains("Empty folder deleted", run.Log)
    End Sub

    <Fact>
    Public Sub SyncOneWayReversedWithoutDeleteKeepsTheTargetsOwnFiles()
        Dim run As New ProgramRun
        ' ro.txt is a folder in F1 but a read-only file in F2, so copying it from F2 to F1 cannot
        ' succeed.
        Dim strFolder1 As String = run.Folder("F1", "mine.txt", "only in 1", "edit.txt", "newer in 1", "ro.txt/in a folder.txt", "where F2 has a file")
        Dim strFolder2 As String = run.Folder("F2", "theirs.txt", "only in 2", "edit.txt", "older in 2", "ro.txt", "read-only")
        File.SetLastWriteTime(Path.Combine(strFolder2, "edit.txt"), #1/1/2026 10:00:00 AM#)
        File.SetAttributes(Path.Combine(strFolder2, "ro.txt"), FileAttributes.ReadOnly)

        ' Type 2 copies from F2 to F1 only, and there is no -delete.
        run.Run(strFolder1, strFolder2, "-type2", "-sync")

        Assert.Equal("only in 2", File.ReadAllText(Path.Combine(strFolder1, "theirs.txt")))
        Assert.True(File.Exists(Path.Combine(strFolder1, "mine.txt")))
        Assert.False(File.Exists(Path.Combine(strFolder2, "mine.txt")))
        ' F2 keeps its older edit.txt, and F1's newer one is not overwritten by it.
        Assert.Equal("older in 2", File.ReadAllText(Path.Combine(strFolder2, "edit.txt")))
        Assert.Equal("newer in 1", File.ReadAllText(Path.Combine(strFolder1, "edit.txt")))
        ' The copy onto a folder of the same name fails; the source stays read-only.
        Assert.Contains("Error syncing ro.txt", run.Log)
        Assert.True(File.GetAttributes(Path.Combine(strFolder2, "ro.txt")).HasFlag(FileAttributes.ReadOnly))
    End Sub

    <Fact>
    Public Sub ShadowCopyFallsBackToAPlainCopyOnThisHost()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "copied")
        Dim strFolder2 As String = run.Folder("F2")

        ' The log is expected to say that shadow copy is not used and to mark the copy as a
        ' fallback.
        run.Run(strFolder1, strFolder2, "-type1", "-shadowcopy", "-sync")

        Assert.Equal("copied", File.ReadAllText(Path.Combine(strFolder2, "a.txt")))
        Assert.Contains("ShadowCopy will not be used.", run.Log)
        Assert.Contains("Fallback copy - F1-F2 (new) a.txt", run.Log)
    End Sub

    <Fact>
    Public Sub AChangedDriveSerialStopsTheRunBeforeAnythingIsCopied()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "not copied")
        Dim strFolder2 As String = run.Folder("F2")
        ' Folder1Serial holds a value that the test expects not to match the serial of Folder 1's
        ' volume.
        run.WriteProfile("Moved", "SyncType", "0", "Folder1", strFolder1, "Folder1Serial", "1234ABCD", "Folder2", strFolder2, "Folder2Serial", "")

        run.Run(Path.Combine(run.ProfileFolder, "Moved.cfg"), "-sync")

        ' The mismatch must stop the run before any file is copied.
        Assert.False(File.Exists(Path.Combine(strFolder2, "a.txt")))
        Assert.Contains("Warning - Drive serial mismatch. Stored = 1234ABCD", run.Log)
        Assert.Contains("Folder 1's drive serial number", run.Log)
    End Sub

    <Fact>
    Public Sub SyncAllRunsEachIncludedProfileAndSkipsTheOthers()
        Dim run As New ProgramRun
        Dim strIn1 As String = run.Folder("In1", "a.txt", "included")
        Dim strIn2 As String = run.Folder("In2")
        Dim strOut1 As String = run.Folder("Out1", "b.txt", "left out")
        Dim strOut2 As String = run.Folder("Out2")
        ' SyncAllInclude is left unset here, so Included takes part in sync all.
        run.WriteProfile("Included", "SyncType", "1", "Folder1", strIn1, "Folder2", strIn2)
        run.WriteProfile("Left out", "SyncType", "1", "Folder1", strOut1, "Folder2", strOut2, "SyncAllInclude", "False")

        ' Loading a profile by path makes its folder the profile folder, so -syncall sees both
        ' profiles.
        run.Run(Path.Combine(run.ProfileFolder, "Included.cfg"), "-syncall")

        Assert.True(File.Exists(Path.Combine(strIn2, "a.txt")))
        Assert.False(File.Exists(Path.Combine(strOut2, "b.txt")))
        Assert.Contains("Profile skipped.", run.Log)
        Assert.Contains("Sync all completed.", run.Log)
    End Sub

    <Fact>
    Public Sub MonitorSyncCopiesAChangeAsItHappens()
        Dim run As New ProgramRun
        Dim strFolder1 As String = run.Folder("F1")
        Dim strFolder2 As String = run.Folder("F2")
        run.WriteProfile("Watched", "SyncType", "0", "Folder1", strFolder1, "Folder2", strFolder2)
        ' Start is used because monitoring keeps the program running until it is killed.
        Using proc As Process = run.Start(Path.Combine(run.ProfileFolder, "Watched.cfg"), "-monitorsync")
            Try
                Assert.True(ProgramRun.WaitFor(Function() run.Log.Contains("Command-line: Monitor Sync")))
                ' After the log line, the watcher gets two seconds before the file is written.
                Threading.Thread.Sleep(2000)
                File.WriteAllText(Path.Combine(strFolder1, "new.txt"), "watched")
                Assert.True(ProgramRun.WaitFor(Function() File.Exists(Path.Combine(strFolder2, "new.txt"))), run.Log)
            Finally
                proc.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ShutdownAfterASyncIsHandedToTheShutdownCommand()
        Dim run As New ProgramRun
        ' The shutdown command found first on PATH writes its arguments to shutdown.log under the
        ' home.
        run.Run(run.Folder("F1", "a.txt", "a"), run.Folder("F2"), "-sync", "-shutdown")

        Assert.Contains("Shutting down computer...", run.Log)
        ' -s asks for a shutdown and -t 00 for a time-out of zero seconds.
        Assert.Equal("-s -t 00", File.ReadAllText(Path.Combine(run.Home, ".swiftsync-stubs", "shutdown.log")).Trim())

        ' Windows' shutdown refuses a time-out with log off.
        Dim logOff As New ProgramRun
        ' A second run with its own home, so that its shutdown.log is separate from the first one.
        logOff.Run(logOff.Folder("F1", "a.txt", "a"), logOff.Folder("F2"), "-sync", "-logoff")
        Assert.Equal("-l", File.ReadAllText(Path.Combine(logOff.Home, ".swiftsync-stubs", "shutdown.log")).Trim())
    End Sub

    <Fact>
    Public Sub AProfilesFolderBesideTheProgramIsUsedAsTheProfileFolder()
        Dim run As New ProgramRun
        ' The program's build output is copied into a folder of its own, so a Profiles folder can
        ' sit beside this copy only.
        Dim strProgramFolder As String = Directory.CreateDirectory(Path.Combine(run.Home, "Portable")).FullName
        For Each strFile As String In Directory.GetFiles(Path.GetDirectoryName(GetType(SwiftSync.Form1).Assembly.Location))
            File.Copy(strFile, Path.Combine(strProgramFolder, Path.GetFileName(strFile)))
        Next
        Dim strFolder1 As String = run.Folder("F1", "a.txt", "portable")
        Dim strFolder2 As String = run.Folder("F2")
        Directory.CreateDirectory(Path.Combine(strProgramFolder, "Profiles"))
        ' This is written by hand in the same Options/Option/OptionName/OptionValue shape that
        ' WriteProfile produces.
        File.WriteAllText(Path.Combine(strProgramFolder, "Profiles", "Travel.cfg"), "<Options><Option><OptionName>SyncType</OptionName><OptionValue>1</OptionValue></Option>" &
                          "<Option><OptionName>Folder1</OptionName><OptionValue>" & strFolder1 & "</OptionValue></Option><Option><OptionName>Folder2</OptionName><OptionValue>" & strFolder2 & "</OptionValue></Option></Options>")
        ' Start runs mono on Program, so this run uses the copy.
        run.Program = Path.Combine(strProgramFolder, "SwiftSync.exe")

        ' -syncall is given without a profile path, so the profile folder can only come from
        ' beside the program.
        run.Run("-syncall")

        ' The expected path joins the program folder and Profiles with a backslash, as the program
        ' composes it.
        Assert.Contains("Profile loaded: '" & strProgramFolder & "\Profiles\Travel.cfg'", run.Log)
        ' Default Profile is also created in that folder and loaded during sync all.
        Assert.Contains("Profile loaded: '" & strProgramFolder & "\Profiles\Default Profile.cfg'", run.Log)
        Assert.Equal("portable", File.ReadAllText(Path.Combine(strFolder2, "a.txt")))
    End Sub

End Class
