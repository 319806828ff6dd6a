''' <summary>
''' Code 39: nine elements a character (three of them wide) and a narrow gap, framed by "*".
''' </summary>
Public Class BarcodeReader3of9
    Inherits BarcodeReaderBase

    ''' <summary>
    ''' Each pattern is stored under its index's character, so patterns and characters must stay the
    ''' same length and order; "*", the last of the 44, is the start and stop character.
    ''' </summary>
    Public Sub New()
        Dim patterns() As String = {
            "nnnwwnwnn", "wnnwnnnnw", "nnwwnnnnw", "wnwwnnnnn", "nnnwwnnnw", "wnnwwnnnn", "nnwwwnnnn", "nnnwnnwnw", "wnnwnnwnn", "nnwwnnwnn",
            "wnnnnwnnw", "nnwnnwnnw", "wnwnnwnnn", "nnnnwwnnw", "wnnnwwnnn", "nnwnwwnnn", "nnnnnwwnw", "wnnnnwwnn", "nnwnnwwnn", "nnnnwwwnn",
            "wnnnnnnww", "nnwnnnnww", "wnwnnnnwn", "nnnnwnnww", "wnnnwnnwn", "nnwnwnnwn", "nnnnnnwww", "wnnnnnwwn", "nnwnnnwwn", "nnnnwnwwn",
            "wwnnnnnnw", "nwwnnnnnw", "wwwnnnnnn", "nwnnwnnnw", "wwnnwnnnn", "nwwnwnnnn", "nwnnnnwnw", "wwnnnnwnn", "nwwnnnwnn", "nwnwnwnnn",
            "nwnwnnnwn", "nwnnnwnwn", "nnnwnwnwn", "nwnnwnwnn"}
        Dim characters As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
        For i As Integer = 0 To patterns.Length - 1
            Symbols(patterns(i)) = characters(i).ToString
        Next
    End Sub

    Protected Overrides Function Decode(ByVal pattern As String) As String
        ' A row of n characters has 9n elements and n-1 narrow gaps, so the length plus one is a
        ' multiple of ten; for example "*A*" has 27+2=29 elements, and 30 Mod 10 is 0.
        If (pattern.Length + 1) Mod 10 <> 0 Then Return ""
        Dim text As String = ""
        ' Stepping by ten skips each character's gap, and an unknown pattern becomes "~".
        For i As Integer = 0 To pattern.Length - 1 Step 10
            text &= GetHashValue(pattern.Substring(i, 9))
        Next
        ' At least a start, one character and a stop are needed; the stars are then dropped.
        If text.Length < 3 OrElse text(0) <> "*"c OrElse text(text.Length - 1) <> "*"c Then Return ""
        Return text.Substring(1, text.Length - 2)
    End Function
End Class
