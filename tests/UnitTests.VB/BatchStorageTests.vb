Imports System.IO
Imports BatchManagement
Imports DMCore

Public Class BatchStorageTests
    <Fact>
    Public Sub BatchIsMadeFromAProfileFilledSavedAndLoadedBack()
        Dim dir As String = NewFolder()
        ' Profile "12" has the fields Name and Account, which become Document columns F1 and F2.
        Dim batch As New BatchData(BlankBatch("12", "Name", "Account"), dir)
        Dim doc As BatchDocument = batch.CreateNewDocument()
        doc("Name") = "Smith"
        doc("Account") = "A-1"
        doc.AddPageFile(PageFile(10))
        ' The second page is a JPEG. Stored pages are renamed by ordinal in eight digits but keep
        ' their own extension.
        doc.AddPageFile(PageFile(200, ".jpg"))
        ' The second document has an index value but no pages, and it must survive the round trip
        ' with zero pages.
        batch.CreateNewDocument()("Name") = "Jones"
        batch.Save()

        Dim back As New BatchData(dir, batch.GUID)
        Assert.True(back.Load())
        Assert.Equal("12", back.ApplicationID)
        Assert.Equal(2, back.Documents.Count)
        Assert.Equal("Smith", back.Documents(0)("Name"))
        Assert.Equal("A-1", back.Documents(0)("Account"))
        Assert.Equal("Jones", back.Documents(1)("Name"))
        Assert.Equal(0, back.Documents(1).Pages.Count)
        Dim pages As IPagesCollection = back.Documents(0).Pages
        Assert.Equal({"00000001.png", "00000002.jpg"}, pages.Cast(Of DocumentPage).Select(Function(p) p.FileName))
        Assert.Equal({1, 2}, pages.Cast(Of DocumentPage).Select(Function(p) p.Ordinal))
        Assert.True(File.Exists(back.Path & "00000002.jpg"))
        ' Indexing a document by a field name the profile lacks throws.
        Assert.Throws(Of Exception)(Function() back.Documents(0)("Missing"))
    End Sub

    <Fact>
    Public Sub PurgeDeletesABatchWhoseDataIsMissingOrUnreadableOnceAsked()
        Dim dir As String = NewFolder()
        Dim missing As New BatchData(BlankBatch("12", "Name"), dir)
        ' With batchdata.xml gone, Purge deletes the folder without any answer being set up.
        File.Delete(missing.Path & "batchdata.xml")
        Assert.True(New BatchData(dir, missing.GUID).Purge())
        Assert.False(Directory.Exists(missing.Path))
        Dim corrupt As New BatchData(BlankBatch("12", "Name"), dir)
        File.WriteAllText(corrupt.Path & "batchdata.xml", "<batch")
        ' The unreadable "<batch" file is deleted only once the "Yes" answer has been set up
        ' beforehand.
        AnswerMessage("Yes")
        Assert.True(New BatchData(dir, corrupt.GUID).Purge())
        Assert.False(Directory.Exists(corrupt.Path))
    End Sub

    <Fact>
    Public Sub ProfileDefinitionReadsBackIntoTheTypedDataSet()
        Dim file As String = Path.GetTempFileName()
        Dim def As BatchBase = NewDefinition("3", "Name", "Date")
        Dim list As BatchBase.ListDefinitionRow = def.ListDefinition.NewRow
        list.FieldID = 2
        list.Value = "Monday"
        def.ListDefinition.Rows.Add(list)
        ' The schema is written so that column types, the typed tables and ExtendedProperties come
        ' back on ReadSchema.
        def.WriteXml(file, XmlWriteMode.WriteSchema)

        Dim back As New BatchBase
        back.ReadXml(file, XmlReadMode.ReadSchema)
        Assert.Equal("Profile 3", back.ExtendedProperties("ProfileName"))
        ' Rows(1) is "Date" with FieldID 2, the parent of the list row whose FieldID is 2.
        Dim fieldRow As BatchBase.ApplicationDefinitionRow = back.ApplicationDefinition.Rows(1)
        Assert.Equal("Date", fieldRow.FieldName)
        Assert.Equal("Monday", CType(fieldRow.GetChildRows("ApplicationDefinition_ListDefinition")(0), BatchBase.ListDefinitionRow).Value)
        Dim added As BatchBase.ApplicationDefinitionRow = back.ApplicationDefinition.NewRow
        ' AutoIncrement continues after the loaded IDs 1 and 2, so the next field is 3.
        Assert.Equal(3, added.FieldID)
    End Sub
End Class
