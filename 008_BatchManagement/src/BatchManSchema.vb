''' <summary>
''' The batch list: one row per batch, keyed by its GUID (column 0), with the dates that place it
''' in a stage.
''' </summary>
Public Class BatchManSchema
    Inherits DataSet

    Public Sub New()
        Dim t As DataTable = Tables.Add("batch")
        t.Columns.Add("GUID", GetType(String))
        t.Columns.Add("Description", GetType(String))
        For Each name As String In {"createdate", "ScanDate", "transferdate", "exportdate", "purgedate"}
            t.Columns.Add(name, GetType(Date))
        Next
        t.Columns.Add("workstation", GetType(String))
    End Sub

    Public ReadOnly Property batch() As DataTable
        Get
            Return Tables("batch")
        End Get
    End Property
End Class
