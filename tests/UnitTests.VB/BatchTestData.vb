Imports System.IO
Imports DMCore

''' <summary>
''' Profile definitions, folders and page files that the batch tests start from.
''' </summary>
Public Module BatchTestData
    Public Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "scanpro-" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' A profile's definition with String fields, as the profile editor builds it: a row per field
    ''' and a column "F" &amp; FieldID on Document.
    ''' </summary>
    Public Function NewDefinition(appId As String, ParamArray fieldNames() As String) As BatchBase
        Dim def As New BatchBase
        def.DataSetName = appId
        def.ExtendedProperties.Add("ProfileName", "Profile " & appId)
        For Each name As String In fieldNames
            Dim row As BatchBase.ApplicationDefinitionRow = def.ApplicationDefinition.NewRow
            row.FieldName = name
            row.DataType = "String"
            row.Ordinal = def.ApplicationDefinition.Rows.Count + 1
            def.ApplicationDefinition.Rows.Add(row)
            def.Document.Columns.Add("F" & row.FieldID, GetType(String))
        Next
        Return def
    End Function

    ''' <summary>
    ''' The definition as Profile.GetBatchBase hands it to a new batch: written with its schema and
    ''' read into a plain DataSet.
    ''' </summary>
    Public Function BlankBatch(appId As String, ParamArray fieldNames() As String) As DataSet
        Dim file As String = Path.GetTempFileName()
        NewDefinition(appId, fieldNames).WriteXml(file, XmlWriteMode.WriteSchema)
        Dim ds As New DataSet
        ds.ReadXml(file, XmlReadMode.ReadSchema)
        Return ds
    End Function

    Public Function PageFile(shade As Integer, Optional extension As String = ".png") As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & extension)
        Using b As New Bitmap(60, 40)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.FromArgb(shade, shade, shade))
            End Using
            b.Save(file, If(extension = ".jpg", Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
        End Using
        Return file
    End Function
End Module
