''' <summary>
''' Interleaved 2 of 5: start "nnnn", then ten elements a digit pair (the bars give the first digit,
''' the spaces the second, two of each five wide), then stop "wnn".
''' </summary>
Public Class BarcodeReader2of5
    Inherits BarcodeReaderBase

    Public Sub New()
        Dim patterns() As String = {"nnwwn", "wnnnw", "nwnnw", "wwnnn", "nnwnw", "wnwnn", "nwwnn", "nnnww", "wnnwn", "nwnwn"}
        For digit As Integer = 0 To 9
            Symbols(patterns(digit)) = digit.ToString
        Next
    End Sub

    Protected Overrides Function Decode(ByVal pattern As String) As String
        If pattern.Length < 17 OrElse (pattern.Length - 7) Mod 10 <> 0 OrElse Not pattern.StartsWith("nnnn") OrElse Not pattern.EndsWith("wnn") Then Return ""
        Dim text As String = ""
        For i As Integer = 4 To pattern.Length - 4 Step 10
            Dim bars As String = "", spaces As String = ""
            For j As Integer = 0 To 8 Step 2
                bars &= pattern(i + j)
                spaces &= pattern(i + j + 1)
            Next
            text &= GetHashValue(bars) & GetHashValue(spaces)
        Next
        Return text
    End Function
End Class
