Imports System.IO
Imports DMCore

''' <summary>
''' Writes a document's index values to a text file beside its image, a line "FieldName=Value"
''' a field in the profile's order.
''' </summary>
Public Class TextDataWriter
    Implements IDataWriter

    Public Sub WriteDataOut(ByVal documenttoexport As BatchDocument, ByVal ExportImagePath As String) Implements IDataWriter.WriteDataOut
        File.WriteAllLines(Path.ChangeExtension(ExportImagePath, ".txt"), From field In IndexValues(documenttoexport) Select field.Key & "=" & field.Value)
    End Sub

    ''' <summary>The fields' names and values, in the order of their Ordinal.</summary>
    Friend Shared Function IndexValues(ByVal doc As BatchDocument) As List(Of KeyValuePair(Of String, String))
        Dim fields As DataTable = doc.DocumentLevelData.Table.DataSet.Tables("ApplicationDefinition")
        Return (From field In fields.Select("", "Ordinal")
                Select New KeyValuePair(Of String, String)(field("FieldName").ToString, doc.DocumentLevelData("F" & field("FieldID")).ToString)).ToList
    End Function
End Class

''' <summary>
''' Writes a document's index values to an XML file beside its image.
''' </summary>
Public Class XmlDataWriter
    Implements IDataWriter

    Public Sub WriteDataOut(ByVal documenttoexport As BatchDocument, ByVal ExportImagePath As String) Implements IDataWriter.WriteDataOut
        Dim document = <Document batch=<%= documenttoexport.BatchGUID %> ordinal=<%= documenttoexport.Ordinal %>>
                           <%= From field In TextDataWriter.IndexValues(documenttoexport) Select <Field name=<%= field.Key %>><%= field.Value %></Field> %>
                       </Document>
        Using stream As FileStream = File.Create(Path.ChangeExtension(ExportImagePath, ".xml"))
            document.Save(stream)
        End Using
    End Sub
End Class
