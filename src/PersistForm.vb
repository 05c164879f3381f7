''' <summary>
''' Saves and restores a form's size, position and window state in application settings, keyed by
''' the form's Name plus a suffix such as "_Width", "_Left" or "_WindowState". LoadSettings must run
''' before SaveSettings will write anything. A stored -1 marks a key that was never saved, so the
''' form keeps its size or is centred on the primary screen. Each private helper reports its own
''' errors by message box.
''' </summary>
Public Class PersistForm
    Private _frmForm As Form
    ''' <summary>
    ''' Checked by SaveSettings so that a form closed before LoadSettings ran cannot overwrite the
    ''' stored values with its unrestored bounds.
    ''' </summary>
    Private _bolIsLoaded As Boolean = False

    Public Sub New(ByVal theForm As Form)
        _frmForm = theForm
    End Sub

    Public Property Form As Form
        Set(value As Form)
            _frmForm = value
        End Set
        Get
            Return _frmForm
        End Get
    End Property

    Public Sub LoadStateSetting()
        On Error Resume Next
        _formStateLoad(_frmForm)
    End Sub

    ''' <summary>
    ''' Size loads before position because the default position centres the form using its size.
    ''' State is skipped by default so it can be restored later through LoadStateSetting.
    ''' </summary>
    Public Sub LoadSettings(Optional skipStateLoad As Boolean = True)
        On Error Resume Next
        _formSizeLoad(_frmForm)
        _formPositionLoad(_frmForm)
        If Not skipStateLoad Then _formStateLoad(_frmForm)
        _bolIsLoaded = True
    End Sub

    ''' <summary>
    ''' Size and position are written only in the Normal state, so a maximised form keeps its last
    ''' normal bounds. Without SaveSettingsToDisk the values stay in memory.
    ''' </summary>
    Public Sub SaveSettings(Optional SaveSettingsToDisk As Boolean = False)
        On Error Resume Next
        If _bolIsLoaded Then
            _formPositionSave(_frmForm)
            _formSizeSave(_frmForm)
            _formStateSave(_frmForm)
            If SaveSettingsToDisk Then My.Settings.Save()
        End If
    End Sub

    Private Sub _formSizeSave(theForm As Form)
        Try
            If theForm.WindowState = FormWindowState.Normal Then
                My.Settings.Item(theForm.Name & "_Width") = theForm.Width
                My.Settings.Item(theForm.Name & "_Height") = theForm.Height
            End If
        Catch ex As Exception
            MsgBox("Error saving form size for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' A state restored as minimised also hides the form. The stored value goes straight into
    ''' WindowState, so a missing or non-numeric setting ends in the message box.
    ''' </summary>
    Private Sub _formStateLoad(theForm As Form, Optional ByVal alwaysMinimise As Boolean = False)
        Try

            Dim iVal As Integer

            If alwaysMinimise Then
                iVal = FormWindowState.Minimized
                theForm.WindowState = iVal

            Else
                iVal = CType(My.Settings.Item(theForm.Name & "_WindowState"), Integer)
                theForm.WindowState = iVal
            End If


            If iVal = FormWindowState.Minimized Then theForm.Hide()

        Catch ex As Exception
            theForm.ResumeLayout()
            MsgBox("Error loading form state for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub _formStateSave(theForm As Form)
        Try
            My.Settings.Item(theForm.Name & "_WindowState") = theForm.WindowState

        Catch ex As Exception
            theForm.ResumeLayout()
            MsgBox("Error saving form state for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Each dimension takes the stored value unless it is -1. It then falls back to the default
    ''' argument, and to the form's current size when that default is also -1.
    ''' </summary>
    Private Sub _formSizeLoad(theForm As Form, Optional ByVal theDefaultHeight As Long = -1, Optional ByVal theDefaultWidth As Long = -1)

        Try

            Dim sWidth As String
            Dim sHeight As String

            If theDefaultHeight = -1 Then
                sHeight = theForm.Height
            Else
                sHeight = theDefaultHeight
            End If

            If theDefaultWidth = -1 Then
                sWidth = theForm.Width
            Else
                sWidth = theDefaultWidth
            End If

            If My.Settings.Item(theForm.Name & "_Height") = -1 Then
                theForm.Height = CInt(sHeight)
            Else
                theForm.Height = CType(My.Settings.Item(theForm.Name & "_Height"), Integer)
            End If

            If My.Settings.Item(theForm.Name & "_Width") = -1 Then
                theForm.Width = CInt(sWidth)
            Else
                theForm.Width = CType(My.Settings.Item(theForm.Name & "_Width"), Integer)
            End If

            ' Clamps the current location to the primary screen. With a 1920-pixel screen, Left
            ' 1500 and Width 800 give a right edge of 2300, so Left becomes 1120. A form wider
            ' than the screen ends with a negative Left because the right-edge check runs last.
            If theForm.Left < 0 Then theForm.Left = 0
            If theForm.Left + theForm.Width > Screen.PrimaryScreen.Bounds.Width Then theForm.Left = CInt(Screen.PrimaryScreen.Bounds.Width - theForm.Width)
            If theForm.Top < 0 Then theForm.Top = 0
            If theForm.Top + theForm.Height > Screen.PrimaryScreen.Bounds.Height Then theForm.Top = CInt(Screen.PrimaryScreen.Bounds.Height - theForm.Height)



        Catch ex As Exception
            theForm.ResumeLayout()
            MsgBox("Error loading form size for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub _formPositionSave(theForm As Form)
        Try
            If theForm.WindowState = FormWindowState.Normal Then
                My.Settings.Item(theForm.Name & "_Left") = theForm.Left
                My.Settings.Item(theForm.Name & "_Top") = theForm.Top
            End If

        Catch ex As Exception
            MsgBox("Error saving form position for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The fallback centres the form. A 1080-pixel-high screen and a 600-pixel form give Top = 540
    ''' - 300 = 240. Any stored value other than -1 is used as it is.
    ''' </summary>
    Private Sub _formPositionLoad(theForm As Form, Optional ByVal defaultLeft As Long = -1, Optional ByVal defaultTop As Long = -1,
                                  Optional overrideAutoFix As Boolean = False)

        Try

            Dim lLeft As Long
            Dim lTop As Long

            If defaultLeft = -1 Then
                lLeft = CLng(Screen.PrimaryScreen.Bounds.Width / 2 - theForm.Width / 2)
            Else
                lLeft = defaultLeft
            End If

            If defaultTop = -1 Then
                lTop = CLng(Screen.PrimaryScreen.Bounds.Height / 2 - theForm.Height / 2)
            Else
                lTop = defaultTop
            End If

            If My.Settings.Item(theForm.Name & "_Top") = -1 Then
                theForm.Top = CInt(lTop)
            Else
                theForm.Top = CType(My.Settings.Item(theForm.Name & "_Top"), Integer)
            End If

            If My.Settings.Item(theForm.Name & "_Left") = -1 Then
                theForm.Left = CInt(lLeft)
            Else
                theForm.Left = CType(My.Settings.Item(theForm.Name & "_Left"), Integer)
            End If

            ' The stored position may lie off the primary screen, so it is clamped again unless
            ' overrideAutoFix keeps it as stored.
            If Not overrideAutoFix Then


                If theForm.Left < 0 Then theForm.Left = 0
                If theForm.Left + theForm.Width > Screen.PrimaryScreen.Bounds.Width Then theForm.Left = CInt(Screen.PrimaryScreen.Bounds.Width - theForm.Width)
                If theForm.Top < 0 Then theForm.Top = 0
                If theForm.Top + theForm.Height > Screen.PrimaryScreen.Bounds.Height Then theForm.Top = CInt(Screen.PrimaryScreen.Bounds.Height - theForm.Height)

            End If



        Catch ex As Exception
            MsgBox("Error loading form position for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
