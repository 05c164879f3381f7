Imports System.Diagnostics
Imports System.Threading

''' <summary>
''' Runs the built program the way its user does: mono on SwiftSync.exe, with the stand-ins of
''' stubs/bin first on PATH, in a home of its own (its settings, profiles and log land there).
''' </summary>
Friend Class ProgramRun

    Public ReadOnly Home As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "swiftsync-" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>
    ''' Where the tests write profiles: a profile given on the command line makes its folder the
    ''' profile folder.
    ''' </summary>
    Public ReadOnly Property ProfileFolder As String = Path.Combine(Home, "Profiles")
    Public Property Program As String = GetType(SwiftSync.Form1).Assembly.Location

    ''' <summary>
    ''' Starts the program; it runs until it closes itself or the test stops it.
    ''' </summary>
    Public Function Start(ParamArray args() As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Program & """ " & String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .WorkingDirectory = Home}
        info.EnvironmentVariables("HOME") = Home
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Runs the program to its end, as a scheduled run (-sync, -syncall) does.
    ''' </summary>
    Public Sub Run(ParamArray args() As String)
        Using proc As Process = Start(args)
            If Not proc.WaitForExit(90000) Then
                proc.Kill()
                Throw New TimeoutException("SwiftSync did not close: " & Log)
            End If
        End Using
    End Sub

    Public ReadOnly Property Log As String
        Get
            Dim strFile As String = Found("SyncLog.txt")
            Return If(strFile Is Nothing, "", File.ReadAllText(strFile))
        End Get
    End Property

    ''' <summary>
    ''' The path of a file the program wrote somewhere under its home, or Nothing.
    ''' </summary>
    Public Function Found(strFileName As String) As String
        Return Directory.GetFiles(Home, strFileName, SearchOption.AllDirectories).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Waits up to 30 seconds for the condition.
    ''' </summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        For intTry As Integer = 1 To 300
            If condition() Then Return True
            Thread.Sleep(100)
        Next
        Return condition()
    End Function

    ''' <summary>
    ''' Writes a profile the way the program stores one.
    ''' </summary>
    Public Sub WriteProfile(strName As String, ParamArray options() As String)
        Directory.CreateDirectory(ProfileFolder)
        Dim xmlOptions As New XElement("Options")
        For intOption As Integer = 0 To options.Length - 1 Step 2
            xmlOptions.Add(New XElement("Option", New XElement("OptionName", options(intOption)), New XElement("OptionValue", options(intOption + 1))))
        Next
        xmlOptions.Save(Path.Combine(ProfileFolder, strName & ".cfg"))
    End Sub

    ''' <summary>
    ''' A new folder with the given files (relative path, text) under the run's home.
    ''' </summary>
    Public Function Folder(strName As String, ParamArray files() As String) As String
        Dim strFolder As String = Directory.CreateDirectory(Path.Combine(Home, strName)).FullName
        For intFile As Integer = 0 To files.Length - 1 Step 2
            Dim strFile As String = Path.Combine(strFolder, files(intFile))
            Directory.CreateDirectory(Path.GetDirectoryName(strFile))
            File.WriteAllText(strFile, files(intFile + 1))
        Next
        Return strFolder
    End Function

End Class
