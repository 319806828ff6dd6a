''' <summary>
''' Contract for writing a batch document's data out, given its export image path.
''' </summary>
Public Interface IDataWriter
    Sub WriteDataOut(ByVal documenttoexport As DMCore.BatchDocument, ByVal ExportImagePath As String)
End Interface
