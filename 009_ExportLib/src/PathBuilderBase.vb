''' <summary>
''' Builds a part of an export file name for a document from an expression.
''' </summary>
Public MustInherit Class PathBuilderBase
    Private sExpression As String

    Public Sub New(ByVal sExpression As String)
        Me.sExpression = sExpression
    End Sub

    Public ReadOnly Property Expression() As String
        Get
            Return sExpression
        End Get
    End Property

    Public MustOverride Function GetValue(ByRef DocObject As DMCore.BatchDocument) As String
End Class
