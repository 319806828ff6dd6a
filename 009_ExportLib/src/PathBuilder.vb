''' <summary>
''' Builds a string, such as an export path, from a template whose brace-delimited parts are
''' resolved against a batch document. PathBuilderComposite splits the template into
''' PathBuilderComponent pieces and joins their GetValue results in order. Each component resolves
''' its text as a keyword (NOW, TODAY, COUNTER or BATCHID), as a document-level data column, or else
''' as literal text.
''' </summary>
Public Class PathBuilderComponent
    Inherits PathBuilderBase

    Private iCounter As Integer = 0
    Sub New(ByVal sExpression As String)
        MyBase.New(sExpression)
    End Sub
    Overrides Function GetValue(ByRef DocObject As DMCore.BatchDocument) As String
        Select Case Expression.ToUpper
            Case "NOW"
                Return Now.ToString("MMddyyyyHHmmss")
            Case "TODAY"
                Return Now.ToString("yyyyMMdd")
            Case "COUNTER"
                ' The counter belongs to this component instance and persists across calls, so a
                ' composite reused for successive documents yields 1, 2, 3; two COUNTER tokens in
                ' one template count separately.
                iCounter += 1
                Return iCounter
            Case "BATCHID"
                Return DocObject.BatchGUID
            Case Else
                ' Anything that is not a keyword is looked up as a column of the document's row: a
                ' DBNull field gives an empty string, and an unknown name is returned unchanged as
                ' literal text.
                If DocObject.DocumentLevelData.Table.Columns.Contains(Expression) Then
                    If DocObject.DocumentLevelData(Expression) Is DBNull.Value Then
                        Return ""
                    Else
                        Return DocObject.DocumentLevelData(Expression)
                    End If

                Else
                    Return Expression
                End If
        End Select
    End Function
End Class

Public Class PathBuilderComposite
    Inherits PathBuilderBase
    Private Components As New Collection

    Sub New(ByVal sExpression As String)
        MyBase.New(sExpression)

        Dim sChar As String = ""
        Dim sToken As String = ""

        ' Either brace just ends the current token, so "C:\Out\{BATCHID}.tif" yields the
        ' components "C:\Out\", "BATCHID" and ".tif"; text outside braces is resolved the same way
        ' as text inside them.
        For iCount As Integer = 1 To sExpression.Length
            sChar = Mid(sExpression, iCount, 1)
            If sChar = "{" Or sChar = "}" Then
                'close token
                If sToken <> "" Then
                    Components.Add(New PathBuilderComponent(sToken))
                    sToken = ""
                End If
                'start new token

            Else
                'add char to token
                sToken += sChar
            End If
        Next
        If sToken <> "" Then
            Components.Add(New PathBuilderComponent(sToken))
        End If

    End Sub
    Overrides Function GetValue(ByRef DocObject As DMCore.BatchDocument) As String
        Dim retstring As String = ""
        For Each pathcomponent As PathBuilderComponent In Components
            retstring += pathcomponent.GetValue(DocObject)
        Next
        Return retstring
    End Function
End Class
