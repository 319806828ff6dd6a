''' <summary>
''' Collects repeated readings of one character and picks a value read at least RequiredStrength
''' times (default 2). AddItem grows the array by one for each reading. VotedValue sorts the array
''' in place and counts adjacent equal entries, returning the first value in sort order to reach the
''' threshold rather than the most frequent one. With the default, readings 8,5,3,5 sort to 3,5,5,8,
''' and the second 5 makes 5 the vote. When nothing reaches the threshold or no items were added,
''' the result is "~".
''' </summary>
Public Class CharacterVoter
    Private ary() As String
    Private iRequiredstrength As Integer = 2

    Public Sub AddItem(ByVal newCharacter As String)
        Dim counter As Integer

        If ary Is Nothing Then
            counter = 0
        Else
            counter = ary.Length
        End If

        ReDim Preserve ary(counter)
        ary(counter) = newCharacter
    End Sub
    Public ReadOnly Property VotedValue() As String
        Get
            Dim FirstVote As String = "~"

            If ary Is Nothing = False Then
                ' Sorting puts equal readings next to each other, so adjacent matches count
                ' all copies. A "~" entry resets the count and is never voted.
                System.Array.Sort(ary)
                Dim lastValue As String = ""
                Dim currentValue As String = ""
                Dim strengthCounter As Integer = 0
                For i As Integer = 1 To ary.Length
                    currentValue = ary(i - 1)
                    If lastValue = "~" Or currentValue = "~" Then
                        strengthCounter = 0
                    ElseIf lastValue = currentValue Then
                        strengthCounter = strengthCounter + 1
                    Else
                        strengthCounter = 0
                    End If

                    If strengthCounter = iRequiredstrength - 1 AndAlso currentValue <> "~" Then
                        FirstVote = currentValue
                        Exit For
                    End If

                    lastValue = currentValue
                Next
            End If

            Return FirstVote
        End Get
    End Property
    Public Property RequiredStrength() As Integer
        Get
            Return iRequiredstrength
        End Get
        Set(ByVal Value As Integer)
            iRequiredstrength = Value
        End Set
    End Property

End Class
