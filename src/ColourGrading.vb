''' <summary>
''' Colours for the profile list's folder columns, graded by the letters of each path, so folders
''' on the same drive (or under the same first folder) share a colour family.
''' </summary>
Module ColourGrading

    Private colourScale(25) As Color

    ''' <summary>
    ''' Fills the scale once at start-up: one hue for each letter, A to Z, round the colour wheel.
    ''' Dark mode gets the brighter set so the text stays readable.
    ''' </summary>
    Public Sub colourScalePrepColours()
        Dim dblBrightness As Double = If(bolSystemIsDarkMode, 1.0, 0.6)
        For intLetter As Integer = 0 To 25
            colourScale(intLetter) = HueColour(intLetter * 360 / 26, dblBrightness)
        Next
    End Sub

    ''' <summary>
    ''' The first letter of the path picks its colour and the second letter moves it part of the way
    ''' towards the next letter's colour. A path without letters gets the plain text colour.
    ''' </summary>
    Public Function DynamicLetterColour2(strText As String) As Color
        Dim intLetters() As Integer = (From chrLetter In UCase(strText) Where chrLetter >= "A"c And chrLetter <= "Z"c Select AscW(chrLetter) - AscW("A"c)).Take(2).ToArray()
        If intLetters.Length = 0 Then Return gblColourBlack
        Dim colFrom As Color = colourScale(intLetters(0))
        Dim colTo As Color = colourScale((intLetters(0) + 1) Mod 26)
        Dim dblShare As Double = If(intLetters.Length > 1, intLetters(1) / 26, 0)
        Return Color.FromArgb(CInt(colFrom.R + (CInt(colTo.R) - colFrom.R) * dblShare), CInt(colFrom.G + (CInt(colTo.G) - colFrom.G) * dblShare), CInt(colFrom.B + (CInt(colTo.B) - colFrom.B) * dblShare))
    End Function

    ''' <summary>
    ''' A fully saturated colour of the given hue (0 to 360 degrees) and brightness (0 to 1).
    ''' </summary>
    Private Function HueColour(dblHue As Double, dblBrightness As Double) As Color
        Dim dblRamp As Double = dblHue / 60 - Math.Floor(dblHue / 60)
        Dim intFull As Integer = CInt(255 * dblBrightness)
        Dim intRising As Integer = CInt(255 * dblBrightness * dblRamp)
        Dim intFalling As Integer = CInt(255 * dblBrightness * (1 - dblRamp))
        Select Case CInt(Math.Floor(dblHue / 60)) Mod 6
            Case 0 : Return Color.FromArgb(intFull, intRising, 0)
            Case 1 : Return Color.FromArgb(intFalling, intFull, 0)
            Case 2 : Return Color.FromArgb(0, intFull, intRising)
            Case 3 : Return Color.FromArgb(0, intFalling, intFull)
            Case 4 : Return Color.FromArgb(intRising, 0, intFull)
            Case Else : Return Color.FromArgb(intFull, 0, intFalling)
        End Select
    End Function

End Module
