''' <summary>
''' Raises its own Scroll event after the base list view has handled any of four scroll-related
''' window messages, with double buffering on to reduce flicker. Exceptions from message handling
''' are logged rather than rethrown.
''' </summary>
Public Class SyncListView : Inherits ListView

    Const SBM_SETSCROLLINFO = 233
    Const WM_HSCROLL = 277
    Const WM_VSCROLL = 276
    Const WM_MOUSEWHEEL = 522

    Public Shadows Event Scroll(ByVal sender As Object, ByVal e As EventArgs)

    Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
    End Sub
    Protected Sub OnScroll()
        RaiseEvent Scroll(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)

        Try
            MyBase.WndProc(m)
            If (m.Msg = WM_HSCROLL) Or (m.Msg = WM_VSCROLL) Or (m.Msg = SBM_SETSCROLLINFO) Or (m.Msg = WM_MOUSEWHEEL) Then
                OnScroll()
            End If
        Catch ex As Exception
            LogText("Error - Listview OnScroll: " & ex.Message)
        End Try

    End Sub

End Class
