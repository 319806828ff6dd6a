Imports System.IO
Imports DMCore
Imports ExportLib
Imports PdfSharp.Pdf.IO

Public Class ExportTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test exports into its own empty folder,
    ''' and Written sees only that test's files.
    ''' </summary>
    Private ReadOnly target As String = NewFolder()

    ''' <summary>Two documents: "Smith" with two pages, "Jones" with one.</summary>
    Private Function ScannedBatch() As BatchData
        ' Three pages over two documents. PageFile's first argument shows in the page's pixels, as
        ' the first test checks for 90 on the third page. Jones has no Account.
        Dim batch As New BatchData(BlankBatch("5", "Name", "Account"), NewFolder())
        Dim smith As BatchDocument = batch.CreateNewDocument()
        smith("Name") = "Smith"
        smith("Account") = "A-1"
        smith.AddPageFile(PageFile(30, ".jpg"))
        smith.AddPageFile(PageFile(60))
        Dim jones As BatchDocument = batch.CreateNewDocument()
        jones("Name") = "Jones"
        jones.AddPageFile(PageFile(90, ".jpg"))
        batch.Save()
        Return batch
    End Function

    Private Function Export(options As ExportOptions) As BatchData
        ' Every export goes to the test's folder, whatever else the options say.
        options.ImageDestinationPath = target
        Dim batch As BatchData = ScannedBatch()
        DirectExport.ExportBatch(batch, options)
        Return batch
    End Function

    Private Function Written() As String()
        ' Paths are made relative to target and sorted, so the comparisons ignore the order of the
        ' directory listing. The file-name concatenations below rely on target ending in a
        ' separator.
        Return Directory.GetFiles(target, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(target.Length)).OrderBy(Function(f) f).ToArray()
    End Function

    <Fact>
    Public Sub SinglePagesAreWrittenFlatAsTiffAndTheBatchIsMarkedTransferred()
        Dim batch As BatchData = Export(New ExportOptions)
        ' Without Multipage, each page gets its own file, numbered with eight digits across the
        ' whole batch.
        Assert.Equal({"00000001.tif", "00000002.tif", "00000003.tif"}, Written())
        Using page As Image = Image.FromFile(target & "00000003.tif")
            Assert.Equal(ImageFormat.Tiff.Guid, page.RawFormat.Guid)
            ' The third page comes from Jones's JPEG of value 90. Its red channel is still that
            ' value after conversion to TIFF.
            Assert.Equal(90, CType(page, Bitmap).GetPixel(5, 5).R, 3)
        End Using
        ' The batch is reopened from disk, from the parent of its folder and its GUID. The
        ' transfer marks are thus checked as saved, not only in memory.
        Dim back As New BatchData(Path.GetDirectoryName(batch.Path.TrimEnd("\"c)), batch.GUID)
        back.Load()
        Assert.False(back.BatchLevelDataRow.IsNull("TransferDate"))
        Assert.All(back.Documents(0).Pages.Cast(Of DocumentPage), Sub(p) Assert.IsType(Of Date)(p.TransferDate))
    End Sub

    <Fact>
    Public Sub TreePathPutsEachPageUnderItsNumber()
        Export(New ExportOptions With {.GenTreePath = True})
        ' GenTreePath builds folders from the page number in two-digit parts, so page 00000001
        ' lands in 00/00/00.
        Assert.Equal({"00/00/00/00000001.tif", "00/00/00/00000002.tif", "00/00/00/00000003.tif"}, Written())
    End Sub

    <Fact>
    Public Sub MultipagePdfJoinsEachDocumentUnderItsNameExpression()
        ' {F1} is the first field (Name) and {COUNTER} the document's position, so Smith is 1 and
        ' Jones is 2. With ExportFileType "1", the files come out as PDFs, one per document.
        Export(New ExportOptions With {.Multipage = True, .ExportFileType = "1", .NameFilesUsing = "{F1}_{COUNTER}"})
        Assert.Equal({"Jones_2.pdf", "Smith_1.pdf"}, Written())
        Assert.Equal(2, PdfReader.Open(target & "Smith_1.pdf", PdfDocumentOpenMode.Import).PageCount)
        Assert.Equal(1, PdfReader.Open(target & "Jones_2.pdf", PdfDocumentOpenMode.Import).PageCount)
    End Sub

    <Fact>
    Public Sub TextDataFileHoldsTheIndexValuesBesideTheImages()
        Export(New ExportOptions With {.Multipage = True, .ExportFileType = "1", .NameFilesUsing = "DOC{F2}", .ExportFile = "txt"})
        ' Jones has no Account, so {F2} is empty and his files are named plain DOC.
        Assert.Equal({"DOC.pdf", "DOC.txt", "DOCA-1.pdf", "DOCA-1.txt"}, Written())
        Assert.Equal({"Name=Smith", "Account=A-1"}, File.ReadAllLines(target & "DOCA-1.txt"))
        ' An empty field is still written, as "Account=" with nothing after the sign.
        Assert.Equal({"Name=Jones", "Account="}, File.ReadAllLines(target & "DOC.txt"))
    End Sub

    <Fact>
    Public Sub XmlDataFileStandsBesideTheFirstPage()
        Dim batch As BatchData = Export(New ExportOptions With {.ExportFile = "xml"})
        ' Without Multipage, the data file stands only beside each document's first page: pages 1
        ' and 3.
        Assert.Equal({"00000001.tif", "00000001.xml", "00000002.tif", "00000003.tif", "00000003.xml"}, Written())
        Dim xml As XElement = XElement.Load(target & "00000001.xml")
        ' The XML names its batch by GUID and holds one Field element per index field, with the
        ' field's name in an attribute.
        Assert.Equal(batch.GUID, xml.@batch)
        Assert.Equal({"Smith", "A-1"}, xml.<Field>.Select(Function(f) f.Value))
        Assert.Equal({"Name", "Account"}, xml.<Field>.Select(Function(f) f.@name))
    End Sub

    <Fact>
    Public Sub ProfileKeepsItsExportAndSeparatorOptions()
        ' Profiles are stored under basepath. Pointing it at a fresh folder keeps this save and
        ' reload apart from other tests' profiles.
        Profile.basepath = NewFolder()
        Dim saved As New Profile
        saved.ExportDef = New ExportOptions With {.ImageDestinationPath = "D:\out\", .Multipage = True, .ExportFile = "xml"}
        saved.SaveExportOptions()
        saved.DocProcOptions.SeparatorType = DocProcessOptions.SeparatorTypes.BlankPage
        saved.DocProcOptions.BlankPageThreshold = 2400
        saved.SaveDocProcessOptions()

        Dim loaded As New Profile(saved.ProfileID)
        Assert.Equal("D:\out\", loaded.ExportDef.ImageDestinationPath)
        Assert.True(loaded.ExportDef.Multipage)
        Assert.Equal("xml", loaded.ExportDef.ExportFile)
        ' Saved as BlankPage but compared with Blank, so the assertion holds only if both names
        ' carry the same value.
        Assert.Equal(DocProcessOptions.SeparatorTypes.Blank, loaded.DocProcOptions.SeparatorType)
        Assert.Equal(2400, loaded.DocProcOptions.BlankPageThreshold)
    End Sub
End Class
