Imports SwiftSync

''' <summary>
''' The rules the jobs rest on: the shared helpers of Common and General, file matching, row
''' sorting and the profile store.
''' </summary>
<Collection("Main window")>
Public Class RuleTests

    <Fact>
    Public Sub PathHelpersSplitWindowsAndMonoPaths()
        ' ProperPath adds one trailing backslash and never a second one.
        Assert.Equal("C:\a\", Common.ProperPath("C:\a"))
        Assert.Equal("C:\a\", Common.ProperPath("C:\a\"))
        ' With True, ProperPath2 strips the trailing backslash, but a drive root keeps it.
        Assert.Equal({"C:\a", "C:\a", "C:\"}, {Common.ProperPath2("C:\a\", True), Common.ProperPath2("C:\a", True), Common.ProperPath2("C:\", True)})
        ' The extension comes back without its dot, and as an empty string when the name has none.
        Assert.Equal("txt", Common.getExtension("C:\a\b.txt"))
        Assert.Equal("", Common.getExtension("C:\a\b"))
        Assert.Equal("C:\a", Common.getFolderFromFullFilePath("C:\a\b.txt"))
        ' With False, the folder keeps its trailing separator.
        Assert.Equal("C:\a\", Common.getFolderFromFullFilePath("C:\a\b.txt", False))
        ' With mixed separators, the cut is at the last one of either kind, and that separator is
        ' kept.
        Assert.Equal("/data\sub/", Common.getFolderFromFullFilePath("/data\sub/b.txt"))
        Assert.Equal("b.txt", Common.getFileNameFromFullFilePath("C:\a\b.txt"))
        ' The Folder2 prefix and the following slash are removed, leaving the path relative to
        ' Folder 2.
        Assert.Equal("sub/a.txt", New Sync With {.Folder2 = "/data"}.StripFolderPath(Sync.FolderType.folder2, "/data/sub/a.txt"))
    End Sub

    <Fact>
    Public Sub SizesDurationsAndTextAreShownAsDocumented()
        ' 1024 stays in bytes, while 1572864 = 1.5 × 1048576 shows as MB.
        Assert.Equal("1024 B", Common.ConvertBytes("1024"))
        Assert.Equal("1.5 MB", Common.ConvertBytes("1572864"))
        ' Two gigabytes plus one byte still shows as "2 GB", since the extra byte is lost in the
        ' rounding.
        Assert.Equal("2 GB", Common.ConvertBytes(CStr(2L * 1073741824 + 1)))
        Assert.Equal("abc", Common.ConvertBytes("abc"))
        ' Text longer than the limit keeps its first five characters and gets "..." added. Shorter
        ' text is returned unchanged.
        Assert.Equal("Synch...", Common.trimCharacters("Synchronise", 5))
        Assert.Equal("Sync", Common.trimCharacters("Sync", 5))
        ' nZ returns the value itself unless it is an empty string or DBNull, in which case it
        ' returns the default.
        Assert.Equal({5, #1/1/2026#, "none", "none"}, {Common.nZ(5), Common.nZ(#1/1/2026#), Common.nZ("", "none"), Common.nZ(DBNull.Value, "none")})
        ' 3725 s = 1 h + 2 min + 5 s, and the seconds are dropped. 90061 s = 1 day + 1 h + 1 min +
        ' 1 s. These run on the UI thread because Main is the window.
        Assert.Equal({"1 hr, 2 mins", "1 day, 1 hr, 1 min", "850ms", "2 secs"}, Ui.Run(Function() {Main.secondsToWhatever(3725), Main.secondsToWhatever(90061), Main.ConvertMiliSeconds(850), Main.ConvertMiliSeconds(2500)}))
    End Sub

    <Fact>
    Public Sub TheUpdateCheckComparesVersionsAsNumbers()
        ' A fetch that returns error text never counts as an update.
        Assert.False(IsUpdateAvailable("Error: the host is unreachable"))
        Assert.Equal("Unable to check for updates.", GetVersionInfoText("Error: the host is unreachable"))
        Assert.True(IsUpdateAvailable("999.0.0"))
        Assert.Equal("A program update is available (999.0.0).", GetVersionInfoText("999.0.0"))
        ' The program's own version counts as the latest, and a lower one counts as older.
        Assert.Equal("You are running the latest version.", GetVersionInfoText(Common.ProgVersion))
        Assert.Equal("You are running a newer version than is currently available (0.1.0.0).", GetVersionInfoText("0.1.0.0"))
        Assert.True(IsUpdateAvailable("9.1.0"))
        Assert.Equal("A program update is available (9.1.0).", GetVersionInfoText("9.1.0"))
        ' On this host the website fetch is expected to return error text rather than throw.
        Assert.StartsWith("Error: ", GetWebsiteVersion())
    End Sub

    <Fact>
    Public Sub FilesMatchByPathAndTwoSecondSlotAndBySizeUnlessIgnored()
        ' This file's time is 100 ms into the slot that starts at 10:00:00.
        Dim fileA As New Sync.SyncFileInfo With {.FilePath = "Sub\A.txt", .FileModDate = #1/1/2026 10:00:00 AM#.AddMilliseconds(100), .FileSize = 5}
        ' The path differs only in case and the time falls in the same two-second slot, so the
        ' files must be equal and hash alike.
        Dim fileSameSlot As New Sync.SyncFileInfo With {.FilePath = "sub\a.TXT", .FileModDate = #1/1/2026 10:00:01 AM#, .FileSize = 5}
        ' This time is two seconds later, in the next slot, so the files do not match.
        Dim fileNextSlot As New Sync.SyncFileInfo With {.FilePath = "Sub\A.txt", .FileModDate = #1/1/2026 10:00:02 AM#.AddMilliseconds(100), .FileSize = 5}
        Dim fileOtherSize As New Sync.SyncFileInfo With {.FilePath = "Sub\A.txt", .FileModDate = fileA.FileModDate, .FileSize = 6}
        Assert.True(fileA.Equals(fileSameSlot))
        Assert.Equal(fileA.GetHashCode(), fileSameSlot.GetHashCode())
        Assert.False(fileA.Equals(fileNextSlot))
        Assert.False(fileA.Equals(fileOtherSize))
        ' The setting is changed on the UI thread. Hashing must ignore size as well as Equals, or
        ' Distinct and dictionaries would keep both files.
        Ui.Act(Sub() SwiftSync.My.Settings.IgnoreFileSize = True)
        Try
            Assert.True(fileA.Equals(fileOtherSize))
            Assert.Equal(fileA.GetHashCode(), fileOtherSize.GetHashCode())
        Finally
            ' The setting is reset so the other tests sharing the window see the default.
            Ui.Act(Sub() SwiftSync.My.Settings.IgnoreFileSize = False)
        End Try
    End Sub

    <Fact>
    Public Sub JobsForOnePathAreOneRow()
        Dim job1to2 As New Sync.SyncJob With {.Path = "Sub\A.txt", .Source = "/one/Sub\A.txt", .Destination = "/two/Sub\A.txt"}
        Dim job2to1 As New Sync.SyncJob With {.Path = "sub\a.txt", .Source = "/two/sub\a.txt", .Destination = "/one/sub\a.txt"}
        ' The jobs run in opposite directions, and the third has only Path set, yet all merge into
        ' one, so equality rests on Path alone, ignoring case.
        Assert.Single({job1to2, job2to1, New Sync.SyncJob With {.Path = "Sub\A.txt"}}.Distinct())
    End Sub

    <Fact>
    Public Sub RowsSortAsNumbersDatesOrTextInEitherDirection()
        Dim rows() As ListViewItem = {New ListViewItem({"x", "10"}), New ListViewItem({"y", "9"}), New ListViewItem({"z", "1/2/2026"}), New ListViewItem({"w"})}
        ' Compared as numbers, 9 sorts before 10, although as text "9" would sort after "10".
        Assert.True(New ListViewItemComparer(1, SortOrder.Ascending).Compare(rows(1), rows(0)) < 0)
        Assert.True(New ListViewItemComparer(1, SortOrder.Descending).Compare(rows(1), rows(0)) > 0)
        ' The date from the earlier year sorts first, even though its text would sort after the
        ' other date.
        Assert.True(New ListViewItemComparer(1, SortOrder.Ascending).Compare(New ListViewItem({"", "12/31/2025"}), rows(2)) < 0)
        ' A row without the column sorts before the others.
        Assert.True(New ListViewItemComparer(1, SortOrder.Ascending).Compare(rows(3), rows(0)) < 0)
        ' Descending order reverses the text comparison, so "x" comes after "z".
        Assert.True(New ListViewItemComparer(0, SortOrder.Descending).Compare(rows(0), rows(2)) > 0)
    End Sub

    <Fact>
    Public Sub TheProfileStoreKeepsEachOptionAsANameAndValuePairInOrder()
        ' The profile file sits in a fresh temporary home.
        Dim strProfile As String = Path.Combine(New ProgramRun().Home, "Store.cfg")
        ' The main window's current profile is saved so the Finally block can reopen it for the
        ' tests that share the window.
        Dim strOpen As String = Ui.Run(Function() SwiftSync.My.Settings.Profile)
        Ui.Act(Sub()
                   CustomConfig.Config.Initialize(strProfile)
                   CustomConfig.Config.SetOption("Folder1", "/a")
                   CustomConfig.Config.SetOption("SyncDelete", True)
                   ' Setting Folder1 again replaces its value and keeps its place rather than
                   ' adding a second entry.
                   CustomConfig.Config.SetOption("Folder1", "/b")
                   CustomConfig.Config.Store()
                   ' Reloading from disk makes the reads below show what Store wrote.
                   CustomConfig.Config.Initialize(strProfile)
               End Sub)
        Try
            ' The values read back as text, and a missing option returns its default.
            Assert.Equal({"/b", "True", "7"}, Ui.Run(Function() {CustomConfig.Config.GetOption("Folder1", ""), CustomConfig.Config.GetOption("SyncDelete", False), CustomConfig.Config.GetOption("Missing", 7)}))
            Dim xmlStored As XDocument = XDocument.Load(strProfile)
            Assert.Equal({"Folder1", "SyncDelete"}, xmlStored.Descendants("OptionName").Select(Function(x) x.Value))
            Assert.Equal({"/b", "True"}, xmlStored.Descendants("OptionValue").Select(Function(x) x.Value))
        Finally
            ' The profile the window had open is reloaded whether or not the asserts passed.
            Ui.Act(Sub() CustomConfig.Config.Initialize(strOpen))
        End Try
    End Sub

End Class
