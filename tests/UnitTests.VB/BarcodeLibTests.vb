Imports BarcodeLib

Public Class BarcodeLibTests
    <Fact>
    Public Sub CompilerVotesEachCharacterAcrossRows()
        Dim c As New RecognitionCompiler
        c.AddResult("12345")
        c.AddResult("17345")
        c.AddResult("~")
        c.AddResult("12395")
        Assert.Equal("12345", c.CurrentReading)
    End Sub

    <Fact>
    Public Sub CompilerStartsAgainOnANewLengthAndMarksUndecidedPositions()
        Dim c As New RecognitionCompiler
        c.AddResult("123")
        c.AddResult("123")
        c.AddResult("1234")
        Assert.Equal("~~~~", c.CurrentReading)
        c.AddResult("1934")
        Assert.Equal("1~34", c.CurrentReading)
    End Sub
End Class
