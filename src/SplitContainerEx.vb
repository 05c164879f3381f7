' Draws the splitter as an embossed grip: three dots at the splitter's centre, with a two-tone
' line running from 20 pixels on each side of the centre out to the control's edges. The
' constructor turns on full repainting on resize and double buffering, so the grip, which depends
' on SplitterRectangle and the control's size, is redrawn whenever either changes.
Imports System.ComponentModel

Public Class SplitContainerEx : Inherits SplitContainer

    Public Sub New()

        ' Force move on splitter resize
        Me.ResizeRedraw = True

        ' Force double buffering
        Me.DoubleBuffered = True

    End Sub

    ''' <summary>
    ''' Shadows the base property only to set a minimum width in the setter.
    ''' </summary>
    <DefaultValue(GetType(Integer), "5")>
    <Description("Determines the thickness of the splitter.")>
    Public Overridable Shadows Property SplitterWidth As Integer
        Get
            Return MyBase.SplitterWidth
        End Get
        Set(ByVal value As Integer)
            ' Zero, negative or small values are raised, so setting 2 gives a 5-pixel splitter.
            If value < 5 Then
                value = 5
            End If

            MyBase.SplitterWidth = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        ' The base paints first and the grip goes on top; the centre is moved up and left so the
        ' 3-pixel dots sit centred, e.g. Left 100 and Width 6 give X = 100 - 1 + 3 = 102.
        MyBase.OnPaint(e)
        ' Local variables
        Dim ptCenter As New Point(SplitterRectangle.Left - 1 + (SplitterRectangle.Width / 2), SplitterRectangle.Top - 2 + (SplitterRectangle.Height / 2))

        ' Draw main central ellipsis
        e.Graphics.FillEllipse(SystemBrushes.ControlLightLight, ptCenter.X + 1, ptCenter.Y + 1, 3, 3)
        ' A light dot one pixel down and right under a dark dot gives each dot its raised look.
        e.Graphics.FillEllipse(SystemBrushes.ControlDark, ptCenter.X, ptCenter.Y, 3, 3)

        ' A horizontal splitter spreads its dots 10 pixels left and right and runs its lines along
        ' X.
        If Me.Orientation = Orientation.Horizontal Then
            ' Draw additional ellipses
            e.Graphics.FillEllipse(SystemBrushes.ControlLightLight, ptCenter.X - 9, ptCenter.Y + 1, 3, 3)
            e.Graphics.FillEllipse(SystemBrushes.ControlLightLight, ptCenter.X + 11, ptCenter.Y + 1, 3, 3)
            e.Graphics.FillEllipse(SystemBrushes.ControlDark, ptCenter.X - 10, ptCenter.Y, 3, 3)
            e.Graphics.FillEllipse(SystemBrushes.ControlDark, ptCenter.X + 10, ptCenter.Y, 3, 3)

            ' Draw the separator lines
            e.Graphics.DrawLine(SystemPens.ControlLight, ptCenter.X - 20, ptCenter.Y + 1, 0, ptCenter.Y + 1)
            ' The lines end at X 0 and at Me.Width, so they reach both edges.
            e.Graphics.DrawLine(SystemPens.ControlDark, ptCenter.X - 20, ptCenter.Y + 2, 0, ptCenter.Y + 2)
            e.Graphics.DrawLine(SystemPens.ControlLight, ptCenter.X + 20, ptCenter.Y + 1, Me.Width, ptCenter.Y + 1)
            e.Graphics.DrawLine(SystemPens.ControlDark, ptCenter.X + 20, ptCenter.Y + 2, Me.Width, ptCenter.Y + 2)
        Else
            ' Draw additional ellipses
            e.Graphics.FillEllipse(SystemBrushes.ControlLightLight, ptCenter.X + 1, ptCenter.Y - 9, 3, 3)
            e.Graphics.FillEllipse(SystemBrushes.ControlLightLight, ptCenter.X + 1, ptCenter.Y + 11, 3, 3)
            e.Graphics.FillEllipse(SystemBrushes.ControlDark, ptCenter.X, ptCenter.Y - 10, 3, 3)
            e.Graphics.FillEllipse(SystemBrushes.ControlDark, ptCenter.X, ptCenter.Y + 10, 3, 3)

            ' Draw the separator lines
            e.Graphics.DrawLine(SystemPens.ControlLight, ptCenter.X + 1, ptCenter.Y - 20, ptCenter.X + 1, 0)
            ' The same layout turned 90 degrees, with the lines running to Y 0 and to Me.Height.
            e.Graphics.DrawLine(SystemPens.ControlDark, ptCenter.X + 2, ptCenter.Y - 20, ptCenter.X + 2, 0)
            e.Graphics.DrawLine(SystemPens.ControlLight, ptCenter.X + 1, ptCenter.Y + 20, ptCenter.X + 1, Me.Height)
            e.Graphics.DrawLine(SystemPens.ControlDark, ptCenter.X + 2, ptCenter.Y + 20, ptCenter.X + 2, Me.Height)
        End If

    End Sub

End Class
