''' <summary>
''' Code 128: six module widths a symbol (values 0 to 106), a start symbol that picks code set A, B
''' or C, a check symbol and the seven-element stop.
''' </summary>
Public Class BarcodeReaderCode128
    Inherits BarcodeReaderBase

    Private Const StopPattern As String = "2331112"

    Public Sub New()
        Dim patterns() As String = {
            "212222", "222122", "222221", "121223", "121322", "131222", "122213", "122312", "132212", "221213",
            "221312", "231212", "112232", "122132", "122231", "113222", "123122", "123221", "223211", "221132",
            "221231", "213212", "223112", "312131", "311222", "321122", "321221", "312212", "322112", "322211",
            "212123", "212321", "232121", "111323", "131123", "131321", "112313", "132113", "132311", "211313",
            "231113", "231311", "112133", "112331", "132131", "113123", "113321", "133121", "313121", "211331",
            "231131", "213113", "213311", "213131", "311123", "311321", "331121", "312113", "312311", "332111",
            "314111", "221411", "431111", "111224", "111422", "121124", "121421", "141122", "141221", "112214",
            "112412", "122114", "122411", "142112", "142211", "241211", "221114", "413111", "241112", "134111",
            "111242", "121142", "121241", "114212", "124112", "124211", "411212", "421112", "421211", "212141",
            "214121", "412121", "111143", "111341", "131141", "114113", "114311", "411113", "411311", "113141",
            "114131", "311141", "411131", "211412", "211214", "211232"}
        For value As Integer = 0 To patterns.Length - 1
            Symbols(patterns(value)) = value.ToString
        Next
        PaddingBlack = True
    End Sub

    Protected Overrides Function NewRowReader() As BarcodeRowBase
        Return New BarcodeRowUnit
    End Function

    Protected Overrides Function Decode(ByVal pattern As String) As String
        If pattern.Length < 25 OrElse (pattern.Length - 7) Mod 6 <> 0 OrElse Not pattern.EndsWith(StopPattern) Then Return ""
        Dim values As New List(Of Integer)
        For i As Integer = 0 To pattern.Length - 8 Step 6
            Dim symbol As String = GetHashValue(pattern.Substring(i, 6))
            If symbol = "~" Then Return ""
            values.Add(CInt(symbol))
        Next
        ' The check symbol is the start value plus each data value times its position, modulo 103.
        Dim sum As Integer = values(0)
        For i As Integer = 1 To values.Count - 2
            sum += i * values(i)
        Next
        If values(0) < 103 OrElse sum Mod 103 <> values(values.Count - 1) Then Return ""

        Dim codeSet As Integer = values(0) - 103
        Dim text As String = ""
        For i As Integer = 1 To values.Count - 2
            Dim v As Integer = values(i)
            If codeSet = 2 And v < 100 Then
                text &= v.ToString("00")
            ElseIf v < 96 And codeSet <> 2 Then
                text &= ChrW(If(codeSet = 0 And v >= 64, v - 64, v + 32))
            ElseIf v >= 99 And v <= 101 Then
                ' 99 switches to set C, 100 to set B and 101 to set A (in their own set, FNC4).
                codeSet = 101 - v
            End If
        Next
        Return text
    End Function
End Class
