''' <summary>
''' Patch codes: four bars, each wide or narrow, name the patch sheet.
''' </summary>
Public Class BarcodeReaderPatch
    Inherits BarcodeReaderBase

    Public Sub New()
        Symbols("wnnw") = "Patch1"
        Symbols("wnwn") = "Patch2"
        Symbols("wwnn") = "Patch3"
        Symbols("nwnw") = "Patch4"
        Symbols("nnww") = "Patch6"
        Symbols("nwwn") = "PatchT"
    End Sub

    Protected Overrides Function Decode(ByVal pattern As String) As String
        If pattern.Length <> 7 Then Return ""
        Return GetHashValue(pattern(0) & pattern(2) & pattern(4) & pattern(6))
    End Function
End Class
