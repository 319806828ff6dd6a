''' <summary>
''' An application (document type) and the fields a query is built from.
''' </summary>
Public Class AppDef
    Public AppID As String
    Public cAppFieldCollection As New List(Of AppField)
End Class

Public Class AppField
    Public FieldName As String
    Public Description As String
    Public FieldType As Type
End Class
