''' <summary>
''' Combines whole readings by voting on each character position, with one CharacterVoter per
''' position. A reading whose length differs from the voter count discards all earlier votes, and
''' "~" readings are ignored. CurrentReading joins each position's vote, so "123", "128" and "123"
''' give "123", and an undecided position shows "~".
''' </summary>
Public Class RecognitionCompiler
    Dim Voters As New Collection
    Dim Readings As New Collection

    Public Sub AddResult(ByVal Reading As String)
        If Reading = "~" Then Exit Sub

        Readings.Add(Reading)
        Dim i As Integer
        Dim tmp As CharacterVoter

        If Not (Reading.Length = Voters.Count) Then
            Voters = New Collection
            For i = 1 To Reading.Length
                tmp = New CharacterVoter()
                Voters.Add(tmp)
            Next
        End If

        For i = 1 To Reading.Length
            Voters(i).additem(Mid(Reading, i, 1))
        Next

    End Sub
    Public ReadOnly Property CurrentReading() As String
        Get
            Dim i As Integer
            Dim tmp As String = ""
            For i = 1 To Voters.Count
                tmp = tmp & Voters(i).votedvalue
            Next
            Return tmp
        End Get
    End Property
End Class
