''' <summary>
''' Where and how a profile's batches are exported to a folder (see DirectExport).
''' </summary>
<Serializable()>
Public Class ExportOptions
    Public ImageDestinationPath As String = ""
    Public GenTreePath As Boolean
    Public Multipage As Boolean
    ''' <summary>A PathBuilderComposite expression, such as "{F1}_{COUNTER}".</summary>
    Public NameFilesUsing As String = ""
    ''' <summary>"0" TIF, "1" PDF.</summary>
    Public ExportFileType As String = "0"
    ''' <summary>"txt" or "xml" for a data file beside each document's images, "" for none.</summary>
    Public ExportFile As String = ""
End Class
