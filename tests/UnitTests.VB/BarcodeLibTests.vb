Imports BarcodeLib

Public Class BarcodeLibTests
    <Fact>
    Public Sub CompilerVotesEachCharacterAcrossRows()
        Dim c As New RecognitionCompiler
        ' The positions vote 2, 7, 2 giving "2" and 4, 4, 9 giving "4". The lone "~" does not
        ' reset the vote, so all three five-character readings count.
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
        ' A new length discards the earlier readings. With one reading no position is decided;
        ' after "1934", the positions where both readings agree win and "2" against "9" stays "~".
        c.AddResult("1234")
        Assert.Equal("~~~~", c.CurrentReading)
        c.AddResult("1934")
        Assert.Equal("1~34", c.CurrentReading)
    End Sub

    <Fact>
    Public Sub VoterOfStrengthOneVotesTheFirstKnownReading()
        Dim voter As New CharacterVoter With {.RequiredStrength = 1}
        voter.AddItem("~")
        voter.AddItem("7")
        Assert.Equal("7", voter.VotedValue)
    End Sub

    <Fact>
    Public Sub MaskedValueIsThePartTheMaskMatches()
        Dim reader As New BarcodeReaderBase
        Assert.Equal("INV-0042", reader.GetMaskedValue("INV-0042"))
        reader.MaskExpression = "\d+"
        Assert.Equal("0042", reader.GetMaskedValue("INV-0042"))
        Assert.Equal("", reader.GetMaskedValue("INV-"))
        Assert.False(reader.CheckMask("INV-"))
    End Sub
End Class
