Imports System.IO
Imports System.Windows.Forms
Imports BatchManagement
Imports DMCore
Imports TelroRen.Services.TransferObjects
Imports TelroRen.Web.AxServicesClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs that reach the document server, against its stand-in (stubs/DocServer), which
''' run-tests.sh starts on the address below.
''' </summary>
Public Class DocServerTests
    ''' <summary>
    ''' Shared with MainWindowTests, which stores it as the main window's transfer target so that
    ''' the program's transfers reach the same server these tests read back from.
    ''' </summary>
    Public Const ServerUrl As String = "http://127.0.0.1:8089/AxServicesInterface.asmx"

    ''' <summary>
    ''' Resolved once, when the class is first used. Each stored document of application 1 is one
    ''' subfolder here, and the tests find a new document's folder by its running count.
    ''' </summary>
    Public Shared ReadOnly Documents As String = Path.Combine(RepositoryRoot(), "stubs", "DocServer", "documents", "DOCS", "1")

    ''' <summary>How many documents of application 1 the stand-in holds.</summary>
    Public Shared Function StoredDocuments() As Integer
        ' A missing folder counts as zero, so a count taken before anything was stored still
        ' works. Tests compare counts taken before and after a transfer, never absolute numbers.
        Return If(Directory.Exists(Documents), Directory.GetDirectories(Documents).Length, 0)
    End Function

    ''' <summary>
    ''' Walks up from the test binaries' folder until a parent holds a stubs folder, so the tests
    ''' find the server's files wherever the build output lies.
    ''' </summary>
    Private Shared Function RepositoryRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dir, "stubs"))
            ' The trailing "/" is trimmed first: GetDirectoryName of a path ending in a separator
            ' returns that same folder, and the loop would not climb.
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    ''' <summary>
    ''' Logs in through TransferManagerAXWeb's own dialog, answering it as a user would.
    ''' </summary>
    Public Shared Function LogIn(ByVal password As String) As TransferManagerAXWeb
        ' The answer must be watching before AuthenticateUser shows the login dialog. Set up after
        ' that call, it would never meet the dialog.
        Dim manager As TransferManagerAXWeb = TransferManFactory.GetTransferManager(ServerUrl)
        AnswerLogin(password)
        manager.AuthenticateUser()
        Return manager
    End Function

    ''' <summary>Answers the next login dialog with the stand-in's user and data source.</summary>
    Public Shared Sub AnswerLogin(ByVal password As String, Optional ByVal everyOne As Boolean = False)
        ' With everyOne, every later login dialog gets the same answer until StopAnswering is
        ' called.
        Answer(Of LoginFormAX)(Sub(dialog)
                                   dialog.cboDataSource.Text = "DOCS"
                                   dialog.txtUserName.Text = "clerk"
                                   dialog.txtPassword.Text = password
                                   dialog.cmdOK.PerformClick()
                                   ' A dialog that still reports no authenticated user after OK is
                                   ' cancelled. This way a wrong password closes the dialog
                                   ' instead of leaving it open for another try.
                                   If Not dialog.UserHasAuthenticated Then dialog.cmdCancel.PerformClick()
                               End Sub, everyOne:=everyOne)
    End Sub

    ''' <summary>
    ''' A batch built from the server's own definition of application 1, in a fresh folder. Its
    ''' fields are the ones NewBatchDefinitionHoldsTheServersApplicationFields checks.
    ''' </summary>
    Private Shared Function InvoiceBatch(ByVal manager As TransferManagerAXWeb) As BatchData
        Return New BatchData(manager.NewBatchDataSet("1"), NewFolder())
    End Function

    <Fact>
    Public Sub WrongPasswordIsRefusedAndTransfersNothing()
        AnswerLogin("wrong", everyOne:=True) ' each use of the server asks again
        Dim manager As TransferManagerAXWeb = TransferManFactory.GetTransferManager(ServerUrl)
        manager.AuthenticateUser()
        ' Without a login, Initialize reports False and no user is logged in to any data source.
        Assert.False(manager.Initialize())
        Assert.False(AxWebServicesClient.Instance.CurrentUser.IsLoggedInAny())

        ' With no login, no server definition can be fetched, so the batch's definition is built
        ' locally by BlankBatch.
        Dim batch As New BatchData(BlankBatch("1", "Invoice Number"), NewFolder())
        batch.CreateNewDocument().AddPageFile(PageFile(40))
        Dim before As Integer = StoredDocuments()
        ' The failed transfer must leave no trace: TransferDate stays null and the server's
        ' document count is unchanged.
        Assert.Throws(Of Exception)(Sub() manager.TransferBatch(batch))
        Assert.True(batch.BatchLevelDataRow.IsNull("TransferDate"))
        Assert.Equal(before, StoredDocuments())

        ' The repeating wrong-password answer is stopped first. Otherwise it would also fill the
        ' dialog that LogIn opens.
        StopAnswering()
        Assert.True(LogIn("scan2026").Initialize())
        Assert.Equal("DOCS", AxWebServicesClient.Instance.CurrentDataSource)
    End Sub

    <Fact>
    Public Sub NewBatchDefinitionHoldsTheServersApplicationFields()
        Dim manager As TransferManagerAXWeb = LogIn("scan2026")
        Dim apps As DataTable = manager.GetApplications().Tables("Application")
        ' Rows are sorted before comparing, so the order in which the server lists its
        ' applications does not matter.
        Assert.Equal({"1 INVOICES", "2 CONTRACTS"}, apps.Rows.Cast(Of DataRow).Select(Function(r) r("ApplicationID") & " " & r("name")).OrderBy(Function(s) s))

        Dim definition As BatchBase = manager.NewBatchDataSet("1")
        Assert.Equal("INVOICES", definition.ExtendedProperties("ProfileName"))
        Dim fields = definition.ApplicationDefinition.Rows.Cast(Of BatchBase.ApplicationDefinitionRow)
        Assert.Equal({"Invoice Number", "Supplier", "Invoice Date", "Department"}, fields.Select(Function(f) f.FieldName))
        Assert.Equal({"String", "String", "DateTime", "String"}, fields.Select(Function(f) f.DataType))
        ' Options are compared as sums of flag values; for example, 65 = 1 + 64 for Invoice
        ' Number. The last two fields carry none.
        Assert.Equal({1 + 64, 2 + 128, 0, 0}, fields.Select(Function(f) f.Options))
        ' Only the last field, Department, has list values, and they come back in the server's
        ' order.
        Assert.Equal({"Sales", "Billing"}, fields.Last.GetChildRows("ApplicationDefinition_ListDefinition").Select(Function(r) r("Value").ToString))
        ' Document columns are named F plus the field's position. F3 is the date field, typed as
        ' Date, and F1 (Invoice Number) carries a length limit of 20.
        Assert.Equal(GetType(Date), definition.Document.Columns("F3").DataType)
        Assert.Equal(20, definition.Document.Columns("F1").MaxLength)
    End Sub

    <Fact>
    Public Sub TransferSendsEveryDocumentWithItsIndexAndPages()
        Dim manager As TransferManagerAXWeb = LogIn("scan2026")
        Dim batch As BatchData = InvoiceBatch(manager)
        Dim first As BatchDocument = batch.CreateNewDocument()
        first("Invoice Number") = "INV-7"
        first("Department") = "Sales"
        Dim pages() As String = {PageFile(10), PageFile(120, ".jpg"), PageFile(230)}
        For Each page As String In pages
            first.AddPageFile(page)
        Next
        Dim second As BatchDocument = batch.CreateNewDocument()
        second("Invoice Number") = "INV-8"
        second.AddPageFile(PageFile(70))
        Dim before As Integer = StoredDocuments()
        Dim progress As New List(Of Decimal)
        AddHandler manager.ProgressMade, Sub(p) progress.Add(p)

        manager.TransferBatch(batch)

        ' Two documents of three pages and one page give four pages in all. Progress is therefore
        ' reported once per page, in steps of 1/4.
        Assert.Equal({0.25D, 0.5D, 0.75D, 1D}, progress)
        Assert.False(batch.BatchLevelDataRow.IsNull("TransferDate"))
        Assert.All(batch.Documents(0).Pages.Cast(Of DocumentPage), Sub(p) Assert.IsType(Of Date)(p.TransferDate))
        ' Folders are named by the running count, so this batch's first document is stored as
        ' before + 1.
        Dim stored As String = Path.Combine(Documents, (before + 1).ToString)
        Dim index As AxDocumentIndex = SerializerHelper.FromXml(File.ReadAllText(Path.Combine(stored, "index.xml")), GetType(AxDocumentIndex))
        ' The index holds one value per application field, in definition order. Fields never set
        ' come back as empty strings.
        Assert.Equal({"INV-7", "", "", "Sales"}, index.Fields.Cast(Of AxFieldValue).Select(Function(v) v.Value))
        ' pages.txt lists the stored page files in order. Each must match the file sent byte for
        ' byte, the JPEG page included.
        Dim storedPages = File.ReadAllLines(Path.Combine(stored, "pages.txt")).Select(Function(p) File.ReadAllBytes(Path.Combine(stored, p)))
        Assert.Equal(pages.Select(Function(p) File.ReadAllBytes(p)), storedPages)
        ' The second document arrives as before + 2 with its single page.
        Assert.Single(File.ReadAllLines(Path.Combine(Documents, (before + 2).ToString, "pages.txt")))
    End Sub

    <Fact>
    Public Sub KeyReferenceLookupFillsTheDataFields()
        Dim manager As TransferManagerAXWeb = LogIn("scan2026")
        Dim doc As BatchDocument = InvoiceBatch(manager).CreateNewDocument()
        doc("Invoice Number") = "INV-1002"
        ' The lookup fills Supplier from the server for a known invoice number.
        manager.KeyRefLookup(doc, "1")
        Assert.Equal("Globex Ltd", doc("Supplier"))
        doc("Invoice Number") = "INV-0000"
        manager.KeyRefLookup(doc, "1")
        ' For an unknown number, Supplier is emptied rather than keeping the value of the previous
        ' lookup on the same document.
        Assert.Equal("", doc("Supplier").ToString)
    End Sub
End Class
