' FastColoredTextBox.vb
' A small stand-in written for this program, replacing the FastColoredTextBox control that
' frmLogView uses, with only the members this program calls. It is built on RichTextBox: the
' control keeps which styles each character has, and shows a character's style as its text
' colour (a character without a style shows in ForeColor).

Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace Global.FastColoredTextBoxNS

    ' A position in the text: the character within a line, and the line index.
    Public Structure Place
        Public iChar As Integer
        Public iLine As Integer

        Public Sub New(iChar As Integer, iLine As Integer)
            Me.iChar = iChar
            Me.iLine = iLine
        End Sub
    End Structure

    ' One line of the text, as given by the control's indexer.
    Public Class Line
        ' Number of characters in the line, without its line end.
        Public ReadOnly Property Count As Integer

        Friend Sub New(count As Integer)
            Me.Count = count
        End Sub
    End Class

    ' Colours the service areas in the original; here it is only assigned.
    Public Class ServiceColors
    End Class

    ' Base of all styles.
    Public MustInherit Class Style
        ' Text colour for a character with this style.
        Friend Overridable Function GetTextColor(defaultColor As Color) As Color
            Return defaultColor
        End Function
    End Class

    ' A style that shows its characters in the colour of its fore brush.
    Public Class TextStyle
        Inherits Style

        Public ForeBrush As Brush
        Public BackgroundBrush As Brush
        Public FontStyle As FontStyle

        Public Sub New(foreBrush As Brush, backgroundBrush As Brush, fontStyle As FontStyle)
            Me.ForeBrush = foreBrush
            Me.BackgroundBrush = backgroundBrush
            Me.FontStyle = fontStyle
        End Sub

        Friend Overrides Function GetTextColor(defaultColor As Color) As Color
            If TypeOf ForeBrush Is SolidBrush Then
                Return CType(ForeBrush, SolidBrush).Color
            End If
            Return defaultColor
        End Function
    End Class

    ' Passed with the control's TextChanged event.
    Public Class TextChangedEventArgs
        Inherits EventArgs

        Public ReadOnly Property ChangedRange As Range

        Public Sub New(changedRange As Range)
            Me.ChangedRange = changedRange
        End Sub
    End Class

    ' A stretch of the control's text, from Start to End (End may come before Start).
    Public Class Range
        Private ReadOnly tb As FastColoredTextBox

        Public Property Start As Place
        Public Property [End] As Place

        Friend Sub New(tb As FastColoredTextBox, start As Place, [end] As Place)
            Me.tb = tb
            Me.Start = start
            Me.End = [end]
        End Sub

        Public Function Clone() As Range
            Return New Range(tb, Start, [End])
        End Function

        ' Swaps Start and End.
        Public Sub Inverse()
            Dim p As Place = Start
            Start = [End]
            [End] = p
        End Sub

        ' Every match of the pattern inside the range, each as a range.
        Public Function GetRanges(pattern As String) As IEnumerable(Of Range)
            Dim list As New List(Of Range)
            Dim first As Integer = FirstIndex()
            For Each m As Match In Regex.Matches(RangeText(), pattern)
                list.Add(New Range(tb, tb.IndexToPlace(first + m.Index), tb.IndexToPlace(first + m.Index + m.Length)))
            Next
            Return list
        End Function

        ' Gives the style to every match of the pattern inside the range.
        Public Sub SetStyle(style As Style, pattern As String)
            Dim first As Integer = FirstIndex()
            For Each m As Match In Regex.Matches(RangeText(), pattern)
                tb.MarkStyle(style, first + m.Index, m.Length, True)
            Next
            tb.ShowStyles()
        End Sub

        ' Takes this style, and no other, off the range's text.
        Public Sub ClearStyle(style As Style)
            Dim first As Integer = FirstIndex()
            tb.MarkStyle(style, first, LastIndex() - first, False)
            tb.ShowStyles()
        End Sub

        ' Character indexes of the range's ends, in text order.
        Private Function FirstIndex() As Integer
            Return Math.Min(tb.PlaceToIndex(Start), tb.PlaceToIndex([End]))
        End Function

        Private Function LastIndex() As Integer
            Return Math.Max(tb.PlaceToIndex(Start), tb.PlaceToIndex([End]))
        End Function

        Private Function RangeText() As String
            Dim first As Integer = FirstIndex()
            Return tb.HeldText.Substring(first, LastIndex() - first)
        End Function
    End Class

    ' The text box: a RichTextBox that keeps a style list for each character.
    Public Class FastColoredTextBox
        Inherits RichTextBox
        Implements ISupportInitialize

        ' Raised after Text is set (or the text is edited), with the whole text as ChangedRange.
        Public Shadows Event TextChanged(sender As Object, e As TextChangedEventArgs)

        Private mReady As Boolean = False         ' False while the base constructor runs
        Private mText As String = ""              ' the text the control holds, lines ending in vbLf
        Private mLineStarts As New List(Of Integer) From {0}
        Private mStyles As New List(Of Style)     ' styles in use; a style's bit is its index here
        Private mMasks As Integer() = {}          ' per character: bits of the styles it has
        Private mShown As Integer() = {}          ' per character: style index shown, -1 none, -2 unknown
        Private mSettingText As Boolean = False
        Private mColouring As Boolean = False
        Private mDeferShow As Boolean = False
        Private mSelectionColor As Color = Color.FromArgb(60, 0, 0, 255)
        Private Const TabLength As Integer = 4

        Public Sub New()
            MyBase.New()
            ' Keep the found text marked while the find box has the focus.
            HideSelection = False
            mReady = True
        End Sub

        ' Properties the designer sets; they are only kept.
        Public Property AutoCompleteBracketsList As Char()
        Public Property AutoIndentCharsPatterns As String
        Public Property AutoScrollMinSize As Size
        Public Property BackBrush As Brush
        Public Property CaretColor As Color
        Public Property CharHeight As Integer
        Public Property CharWidth As Integer
        Public Property DisabledColor As Color
        Public Property Hotkeys As String
        Public Property IsReplaceMode As Boolean
        Public Property Paddings As Padding
        Public Property ServiceColors As ServiceColors
        Public Property ShowLineNumbers As Boolean
        Public Property TextAreaBorderColor As Color
        Public Property WordWrapIndent As Integer
        Public Property Zoom As Integer = 100

        ' The selection highlight colour in the original; it does not colour text.
        Public Shadows Property SelectionColor As Color
            Get
                Return mSelectionColor
            End Get
            Set(value As Color)
                mSelectionColor = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' Setting the text clears all styles and raises TextChanged for the whole text. Line ends
        ' become vbLf and tabs become spaces, so the text held may differ from the text set.
        Public Overrides Property Text As String
            Get
                If Not mReady Then Return MyBase.Text
                Return mText
            End Get
            Set(value As String)
                If Not mReady Then
                    MyBase.Text = value
                    Return
                End If
                ' One line end, vbLf, so character indexes match the control's own.
                TextWasReplaced(ExpandTabs(If(value, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)), True)
            End Set
        End Property

        ' Tabs become spaces up to the next tab stop: Mono's RichTextBox draws the text after a
        ' colour change too far right on a line holding a tab.
        Private Shared Function ExpandTabs(s As String) As String
            If s.IndexOf(vbTab) < 0 Then Return s
            Dim sb As New System.Text.StringBuilder(s.Length + 64)
            Dim column As Integer = 0
            For Each c As Char In s
                If c = vbTab Then
                    Do
                        sb.Append(" "c)
                        column += 1
                    Loop While column Mod TabLength <> 0
                Else
                    sb.Append(c)
                    column = If(c = vbLf, 0, column + 1)
                End If
            Next
            Return sb.ToString()
        End Function

        ' A Range covering all the text.
        Public ReadOnly Property Range As Range
            Get
                Dim last As Integer = mLineStarts.Count - 1
                Return New Range(Me, New Place(0, 0), New Place(LineLength(last), last))
            End Get
        End Property

        ' The selected text as a Range; setting it selects that text.
        Public Property Selection As Range
            Get
                Return New Range(Me, IndexToPlace(SelectionStart), IndexToPlace(SelectionStart + SelectionLength))
            End Get
            Set(value As Range)
                Dim a As Integer = PlaceToIndex(value.Start)
                Dim b As Integer = PlaceToIndex(value.End)
                MyBase.Select(Math.Min(a, b), Math.Abs(b - a))
            End Set
        End Property

        Public ReadOnly Property LinesCount As Integer
            Get
                Return mLineStarts.Count
            End Get
        End Property

        ' Line iLine of the text.
        Default Public ReadOnly Property Item(iLine As Integer) As Line
            Get
                Return New Line(LineLength(iLine))
            End Get
        End Property

        ' Scrolls so the selection shows.
        Public Sub DoSelectionVisible()
            ScrollToCaret()
        End Sub

        ' Text edited some other way (e.g. typing): take it as new text.
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If mReady AndAlso Not mSettingText AndAlso Not mColouring AndAlso Not mDeferShow Then
                TextWasReplaced(MyBase.Text, False)
            End If
        End Sub

        ' Mono drops colours set before the control had a handle: show them again.
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Not mReady OrElse mStyles.Count = 0 Then Return
            MarkShown(-1)
            ShowStyles()
        End Sub

        ' Takes s as the whole new text: rebuilds the line table, drops all styles and raises
        ' TextChanged; then puts the text in the control (if asked) and shows its colours.
        Private Sub TextWasReplaced(s As String, putInControl As Boolean)
            mText = s
            mLineStarts = New List(Of Integer) From {0}
            For i As Integer = 0 To mText.Length - 1
                If mText(i) = vbLf Then mLineStarts.Add(i + 1)
            Next
            mStyles.Clear()
            mMasks = New Integer(mText.Length - 1) {}
            mShown = New Integer(mText.Length - 1) {}
            ' Colour once, after the handlers have set their styles.
            mDeferShow = True
            Try
                RaiseEvent TextChanged(Me, New TextChangedEventArgs(Range))
            Finally
                mDeferShow = False
            End Try
            If putInControl Then
                ' Text and colours in one go as RTF: far faster in Mono than colouring run by run.
                mSettingText = True
                Try
                    MyBase.Rtf = BuildRtf()
                    If MyBase.Text = mText Then
                        For i As Integer = 0 To mShown.Length - 1
                            mShown(i) = ShownStyle(mMasks(i))
                        Next
                    Else
                        ' The RTF did not give back the same text: plain text, coloured below.
                        MyBase.Text = mText
                        MarkShown(-2)
                    End If
                Finally
                    mSettingText = False
                End Try
            Else
                MarkShown(-2)
            End If
            ShowStyles()
        End Sub

        ' The text as RTF, each character in the colour of the style it shows.
        Private Function BuildRtf() As String
            Dim sb As New System.Text.StringBuilder(mText.Length * 2 + 200)
            ' Colour 1 is ForeColor (no style); colour k + 2 is style k.
            sb.Append("{\rtf1\ansi\deff0{\colortbl ;")
            AppendRtfColor(sb, ForeColor)
            For Each st As Style In mStyles
                AppendRtfColor(sb, st.GetTextColor(ForeColor))
            Next
            sb.Append("}")
            Dim current As Integer = -2
            For i As Integer = 0 To mText.Length - 1
                Dim c As Char = mText(i)
                If c = vbLf Then
                    sb.Append("\par").Append(vbLf)
                    Continue For
                End If
                Dim want As Integer = ShownStyle(mMasks(i))
                If want <> current Then
                    sb.Append("\cf").Append(want + 2).Append(" ")
                    current = want
                End If
                Dim code As Integer = AscW(c)
                If c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                    sb.Append("\"c).Append(c)
                ElseIf code < 32 OrElse code > 126 Then
                    ' \uN takes a signed 16-bit number; "?" is the stand-in character it skips.
                    sb.Append("\u").Append(If(code > 32767, code - 65536, code)).Append("?")
                Else
                    sb.Append(c)
                End If
            Next
            sb.Append("}")
            Return sb.ToString()
        End Function

        Private Shared Sub AppendRtfColor(sb As System.Text.StringBuilder, c As Color)
            sb.Append("\red").Append(c.R).Append("\green").Append(c.G).Append("\blue").Append(c.B).Append(";")
        End Sub

        ' Sets what every character is taken to show: -1 ForeColor, -2 unknown.
        Private Sub MarkShown(value As Integer)
            For i As Integer = 0 To mShown.Length - 1
                mShown(i) = value
            Next
        End Sub

        Friend ReadOnly Property HeldText As String
            Get
                Return mText
            End Get
        End Property

        Private Function LineLength(iLine As Integer) As Integer
            If iLine < mLineStarts.Count - 1 Then
                Return mLineStarts(iLine + 1) - 1 - mLineStarts(iLine)
            End If
            Return mText.Length - mLineStarts(iLine)
        End Function

        ' Place to character index; out-of-range places are clamped to the text.
        Friend Function PlaceToIndex(p As Place) As Integer
            Dim iLine As Integer = Math.Max(0, Math.Min(p.iLine, mLineStarts.Count - 1))
            Dim iChar As Integer = Math.Max(0, Math.Min(p.iChar, LineLength(iLine)))
            Return mLineStarts(iLine) + iChar
        End Function

        Friend Function IndexToPlace(index As Integer) As Place
            index = Math.Max(0, Math.Min(index, mText.Length))
            Dim iLine As Integer = mLineStarts.BinarySearch(index)
            If iLine < 0 Then iLine = (Not iLine) - 1
            Return New Place(index - mLineStarts(iLine), iLine)
        End Function

        ' Adds (or removes) a style on length characters from index.
        Friend Sub MarkStyle(style As Style, index As Integer, length As Integer, add As Boolean)
            Dim bit As Integer = mStyles.IndexOf(style)
            If bit < 0 Then
                If Not add Then Return
                If mStyles.Count = 31 Then Throw New InvalidOperationException("Too many styles in one text.")
                mStyles.Add(style)
                bit = mStyles.Count - 1
            End If
            Dim mask As Integer = 1 << bit
            For i As Integer = index To Math.Min(index + length, mMasks.Length) - 1
                If add Then
                    mMasks(i) = mMasks(i) Or mask
                Else
                    mMasks(i) = mMasks(i) And Not mask
                End If
            Next
        End Sub

        ' Style index a character shows: the first style set on this text wins; -1 for none.
        Private Function ShownStyle(mask As Integer) As Integer
            If mask = 0 Then Return -1
            Dim bit As Integer = 0
            While (mask And (1 << bit)) = 0
                bit += 1
            End While
            Return bit
        End Function

        ' Recolours the characters whose shown style is out of date, a run at a time.
        Friend Sub ShowStyles()
            If mDeferShow Then Return
            Dim selStart As Integer = SelectionStart
            Dim selLength As Integer = SelectionLength
            Dim changed As Boolean = False
            mColouring = True
            Try
                Dim i As Integer = 0
                While i < mMasks.Length
                    Dim want As Integer = ShownStyle(mMasks(i))
                    If mShown(i) = want OrElse mText(i) = vbLf Then
                        ' Line ends are not coloured: Mono lays out a line badly after a
                        ' colour change that spans a line end.
                        mShown(i) = want
                        i += 1
                        Continue While
                    End If
                    Dim j As Integer = i + 1
                    While j < mMasks.Length AndAlso mText(j) <> vbLf AndAlso ShownStyle(mMasks(j)) = want
                        j += 1
                    End While
                    MyBase.Select(i, j - i)
                    MyBase.SelectionColor = If(want < 0, ForeColor, mStyles(want).GetTextColor(ForeColor))
                    For k As Integer = i To j - 1
                        mShown(k) = want
                    Next
                    changed = True
                    i = j
                End While
                If changed Then MyBase.Select(selStart, selLength)
            Finally
                mColouring = False
            End Try
        End Sub
    End Class

End Namespace
