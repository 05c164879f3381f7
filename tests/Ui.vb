Imports System.Threading

''' <summary>
''' The program's main window for the tests that use it: Form1's default instance, opened as the
''' program opens it, on a UI thread of its own. Tests act through its controls on that thread and
''' answer the program's dialogs by clicking their buttons.
''' </summary>
Friend Module Ui

    Private ReadOnly uiStarted As New ManualResetEvent(False)
    Private uiControl As Control
    Private uiMain As SwiftSync.Form1

    Public ReadOnly Property Main As SwiftSync.Form1
        Get
            Start()
            Return uiMain
        End Get
    End Property

    Private Sub Start()
        SyncLock uiStarted
            If uiControl IsNot Nothing Then Return
            Dim uiThread As New Thread(Sub()
                                           uiControl = New Control()
                                           uiControl.CreateControl()
                                           uiMain = SwiftSync.My.MyProject.Forms.Form1
                                           uiMain.Show()
                                           uiStarted.Set()
                                           Application.Run()
                                       End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            ' The window reads the host's command line, where the test assembly's path would be
            ' taken for a profile to load: it is out of the way while the window starts.
            Dim strTests As String = GetType(Ui).Assembly.Location
            File.Move(strTests, strTests & ".running")
            Try
                uiThread.Start()
                uiStarted.WaitOne()
            Finally
                File.Move(strTests & ".running", strTests)
            End Try
        End SyncLock
        Assert.True(ProgramRun.WaitFor(Function() Run(Function() uiMain.lstProfiles.Items.Count > 0)))
    End Sub

    Public Function Run(Of T)(fn As Func(Of T)) As T
        Start()
        Return CType(uiControl.Invoke(fn), T)
    End Function

    Public Sub Act(action As Action)
        Start()
        uiControl.Invoke(action)
    End Sub

    ''' <summary>
    ''' Starts an action that opens a dialog, without waiting for it.
    ''' </summary>
    Public Sub ActThenAnswer(action As Action, ParamArray answers() As String)
        Start()
        uiControl.BeginInvoke(action)
        For Each strAnswer As String In answers
            Answer(strAnswer)
        Next
    End Sub

    ''' <summary>
    ''' Waits for an open dialog with a button of that text, types into its text box if asked, and
    ''' clicks the button; returns the dialog's message (or title).
    ''' </summary>
    Public Function Answer(strButton As String, Optional strTyped As String = Nothing) As String
        Dim strDialogText As String = Nothing
        Assert.True(ProgramRun.WaitFor(Function() Run(Function()
                                                          For Each frmDialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                              Dim butAnswer As Button = AllControls(frmDialog).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = strButton)
                                                              If frmDialog.Visible AndAlso frmDialog.Modal AndAlso butAnswer IsNot Nothing Then
                                                                  ' Mono's message box draws its text; it is kept in a field.
                                                                  Dim fldMessage = frmDialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                                  strDialogText = If(fldMessage Is Nothing, frmDialog.Text, CStr(fldMessage.GetValue(frmDialog)))
                                                                  If strTyped IsNot Nothing Then AllControls(frmDialog).First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = strTyped
                                                                  butAnswer.PerformClick()
                                                                  Return True
                                                              End If
                                                          Next
                                                          Return False
                                                      End Function)), "No dialog with a " & strButton & " button")
        Return strDialogText
    End Function

    Public Function AllControls(ctlParent As Control) As IEnumerable(Of Control)
        Return ctlParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Waits until none of the main window's workers is busy.
    ''' </summary>
    Public Sub WaitIdle()
        Assert.True(ProgramRun.WaitFor(Function() Run(Function() Not {uiMain.bgwFileSearch, uiMain.bgwFileCopy, uiMain.bgwSyncAll, uiMain.bgwCopySelectedFiles, uiMain.bgwDeleteSelectedFiles, uiMain.bgwCopyFileList, uiMain.bgwExcludeFiles, uiMain.bgwExcludeFilesTemp}.Any(Function(b) b.IsBusy))))
        Act(Sub() Application.DoEvents())
    End Sub

    Public Sub Close()
        If uiControl Is Nothing Then Return
        Act(Sub()
                For Each frmOpen As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    frmOpen.Dispose()
                Next
                uiMain.Dispose()
                uiControl.Dispose()
                Application.ExitThread()
            End Sub)
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Public ReadOnly Property Log As String
        Get
            Return Run(Function()
                           SwiftSync.theLog.CloseLogFile()
                           SwiftSync.theLog.OpenForWriting()
                           Return File.ReadAllText(SwiftSync.LogFilePath.Replace("\", "/") & SwiftSync.LogFile)
                       End Function)
        End Get
    End Property

End Module

''' <summary>
''' The tests that use the main window share it; when they are done its windows are disposed while
''' the display is still there, so no control is left for finalizers at the runner's exit.
''' </summary>
<CollectionDefinition("Main window")>
Public Class MainWindowCollection
    Implements ICollectionFixture(Of MainWindowCollection), IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Close()
    End Sub

End Class
