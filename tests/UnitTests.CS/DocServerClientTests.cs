/*
 * Drives the document-server client through each group of its calls against the SOAP server at
 * ServerUrl. Each fact logs the clerk on with AxServicesUser, installs that user as CurrentUser of
 * the shared AxWebServicesClient.Instance, and then checks one area: sessions, applications,
 * documents and pages, job queues, annotations, overlays and stamps, users and permissions,
 * queries, indexes, export and full text. Because the client is one shared object, every call runs
 * as the user last assigned to CurrentUser, so facts that switch sessions save each user and put
 * it back before going on. NewContract makes fresh documents in application 2, and GUID-based tags
 * keep one run's values from matching documents made earlier. Names such as "Invoice Number",
 * "FULLTEXT" or "PAID" are never created here, so they must already be in the server's data.
 */
using System.Linq;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient;
using Xunit;

/// <summary>
/// The document-server client's calls (001), group by group, against the stand-in
/// (stubs/DocServer), which run-tests.sh starts on the address below.
/// </summary>
public class DocServerClientTests
{
    /// <summary>
    /// Program listens on port 8089 when it is started without arguments, and it hands every path
    /// that does not end in DocumentServices.asmx to AxServicesInterface, so this path reaches that
    /// service.
    /// </summary>
    const string ServerUrl = "http://127.0.0.1:8089/AxServicesInterface.asmx";

    static AxLoginData Clerk(string dataSource, string password = "scan2026")
    {
        return new AxLoginData { DataSourceName = dataSource, Name = "clerk", Password = password };
    }

    [Fact]
    public void SessionsLogOnToSeveralDataSourcesSecurelyAndLogOut()
    {
        // Instance is one object shared by every fact, so each fact sets Url again instead of
        // relying on an earlier fact.
        AxWebServicesClient client = AxWebServicesClient.Instance;
        client.Url = ServerUrl;
        AxServicesUser user = new AxServicesUser();
        // ARCHIVE is entered through the indexer without a Login call, and DOCS through Login; the
        // assertion below expects both in the session's list, ARCHIVE first.
        user["ARCHIVE"] = Clerk("ARCHIVE");
        user.Login(Clerk("DOCS"), true);
        client.CurrentUser = user;
        Assert.Equal(new[] { "ARCHIVE", "DOCS" }, client.GetUserLoggedOnDataSourceList());
        // After Logout the session holds no data source at all, including the ARCHIVE entry that
        // was set by indexer.
        user.Logout();
        Assert.Empty(client.GetUserLoggedOnDataSourceList());

        // All three secure flags are set before Login, and the key must be obtained during that
        // Login call.
        AxServicesUser secured = new AxServicesUser { IsSecuredLogin = true, IsKeyRequest = true, IsEncryption = true };
        secured.Login(Clerk("DOCS"), false);
        Assert.True(secured.IsKeyObtained);
        client.CurrentUser = secured;
        Assert.Equal(new[] { "DOCS" }, client.GetUserLoggedOnDataSourceList());
        AxServicesUser mixedCase = new AxServicesUser();
        // The server accepts "Docs" for DOCS, and the user keeps the entry under the name as it
        // was given, so the lookup uses "Docs".
        mixedCase.Login(Clerk("Docs"), false);
        Assert.Equal("clerk", mixedCase["Docs"].Name);
        AxServicesUser refused = new AxServicesUser { IsSecuredLogin = true, IsKeyRequest = true, IsEncryption = true };
        Assert.Throws<AxServicesExceptionDelegate>(() => refused.Login(Clerk("DOCS", "wrong"), false));
        // A refused secure login leaves the user logged on to no data source.
        Assert.False(refused.IsLoggedInAny());
        Assert.Throws<AxServicesExceptionDelegate>(() => new AxServicesUser().WindowsLogin(Clerk("DOCS")));
        Assert.Throws<AxServicesExceptionDelegate>(() => client.GetAxViewerLicense());
    }

    /// <summary>Logs the clerk on to DOCS as the client's current user.</summary>
    static AxWebServicesClient LogOn()
    {
        AxWebServicesClient client = AxWebServicesClient.Instance;
        client.Url = ServerUrl;
        AxServicesUser user = new AxServicesUser();
        user.Login(Clerk("DOCS"), false);
        client.CurrentUser = user;
        return client;
    }

    [Fact]
    public void ApplicationsGiveTheirOdmaAndReportFieldsQueriesAndBusinessProcesses()
    {
        LogOn();
        AxApplications.LoadList("DOCS");
        AxApplications apps = AxWebServicesClient.Instance.GetDataSourceApplications("DOCS");
        Assert.Equal(new[] { "Invoice Number", "Supplier" }, apps.LoadFields(1, AxApplications.FieldsType.ODMA_FIELDS).Select(f => f.Description));
        Assert.Equal(new[] { "Invoice Number", "Invoice Date" }, apps.LoadFields(1, AxApplications.FieldsType.REPORT_FIELDS).Select(f => f.Description));
        // Only Normal queries are compared, so queries of other types in the list do not change
        // the result.
        Assert.Equal(new[] { "Open invoices" }, apps.LoadQueries(1).Where(q => q.Type == AXTypes.QueryType.Normal).Select(q => q.Name));
        Assert.Equal(new[] { "Approval", "Payment" }, apps.LoadBusinessProcesses(1));
        // Application 9 is not defined for DOCS, so asking for its queries fails.
        Assert.Throws<AxServicesExceptionDelegate>(() => apps.LoadQueries(9));
    }

    /// <summary>A page stream as 001 uploads it: bytes standing for the page's file.</summary>
    static AxStreamData Page(string content)
    {
        return new AxStreamData { ImageBytes = System.Text.Encoding.ASCII.GetBytes(content) };
    }

    /// <summary>
    /// A new contract (application 2: the Visual Basic tests count application 1's documents)
    /// with one page a name, made and filled through 001's own calls.
    /// </summary>
    static AxServicesDocument NewContract(AxWebServicesClient client, params string[] pages)
    {
        // The pointer has no document ID, so Create makes a new document in application 2.
        AxServicesDocument doc = new AxServicesDocument(new AxDocumentPointer("DOCS", 2));
        AxDocumentIndex index = new AxDocumentIndex();
        index.Fields.Add(new AxFieldValue(1, "C-" + pages[0]));
        // The first page is uploaded with an empty document reference because the document does
        // not exist yet; Create takes the path that upload returns.
        doc.Create(index, client.UploadStream("", Page(pages[0])), true, false);
        for (int i = 1; i < pages.Length; i++)
            doc.UploadPage(new AxPageUploadData { FilePath = client.UploadStream(doc.DocReference, Page(pages[i])), Action = AXTypes.PageUploadAction.InsertAfter, Position = i });
        return doc;
    }

    static string[] PageNames(AxServicesDocument doc)
    {
        return doc.GetPages(1, 0).Select(p => p.PageReference.Substring(p.PageReference.LastIndexOf('/') + 1)).ToArray();
    }

    [Fact]
    public void DocumentsAreOpenedCheckedOutLockedAndTheirPagesMovedDeletedAndBatched()
    {
        AxWebServicesClient client = LogOn();
        AxServicesDocument doc = NewContract(client, "a", "b", "c");
        Assert.Equal(new[] { "page1", "page2", "page3" }, PageNames(doc));

        // By pointer: a second client object for the same document.
        AxServicesDocument byPointer = new AxServicesDocument(new AxDocumentPointer("DOCS", 2, doc.AxDocument.ID));
        Assert.True(byPointer.Open(false, true, "editing").IsReadonly);
        Assert.False(byPointer.CheckIn(new AxCheckInData()).IsReadonly);
        Assert.True(doc.Lock().IsReadonly);
        AxLockDocumentResults locked = client.QueryLockedDocuments("DOCS", 0, 0, 0);
        Assert.Contains(locked.Results.Cast<AxLockResultItem>(), row => row.AppId == 2 && row.ObjId == doc.AxDocument.ID);

        // Another session: refused while the lock holds, then it releases the lock and checks out.
        AxServicesUser first = client.CurrentUser;
        LogOn();
        AxServicesUser second = client.CurrentUser;
        Assert.Throws<AxServicesExceptionDelegate>(() => new AxServicesDocument(doc.DocReference).CheckOut("mine"));
        // The second session releases a lock that the first session set, and afterwards the
        // document is no longer listed as locked.
        client.ReleaseLockedDocument("DOCS", locked);
        Assert.DoesNotContain(client.QueryLockedDocuments("DOCS", 0, 0, 0).Results.Cast<AxLockResultItem>(), row => row.ObjId == doc.AxDocument.ID);
        AxServicesDocument secondCopy = new AxServicesDocument(doc.DocReference);
        Assert.True(secondCopy.CheckOut("mine").IsReadonly);
        client.CurrentUser = first;
        // Once the second session has checked the document out, the first session can no longer
        // lock it.
        Assert.Throws<AxServicesExceptionDelegate>(() => doc.Lock());
        client.CurrentUser = second;
        secondCopy.Close(true, new AxCheckInData());
        // Unlock runs as the second session, after that session has closed and checked the
        // document in.
        Assert.False(doc.Unlock().IsReadonly);

        // Moving page 3 to position 1 turns page1, page2, page3 into page3, page1, page2. Page
        // names do not change when a page moves, so the names show the new order.
        doc.MovePage(3, 1);
        Assert.Equal(new[] { "page3", "page1", "page2" }, PageNames(doc));
        // GetPages(2, 1) takes the one page now at position 2, which is page1, so deleting it
        // leaves page3 and page2.
        doc.DeletePage(doc.GetPages(2, 1)[0].PageReference);
        Assert.Equal(new[] { "page3", "page2" }, PageNames(doc));
        // The document's first page, page3, goes into a batch whose name is new on each run, and
        // only page2 stays in the document.
        doc.CreateBatchFromDocumentPages(1, true, false, "1", "moved-" + System.Guid.NewGuid().ToString("N"));
        Assert.Equal(new[] { "page2" }, PageNames(doc));
        Assert.Equal(doc.DocReference, doc.DeleteDocument());
        // DeleteDocument returns the deleted document's reference; opening that reference
        // afterwards fails.
        Assert.Throws<AxServicesExceptionDelegate>(() => new AxServicesDocument(doc.DocReference).Open(true, false, ""));
    }

    [Fact]
    public void PagesGiveTheirFileTheirStreamInChunksTheirInfoAndTheDocumentsDisplayAddress()
    {
        AxWebServicesClient client = LogOn();
        AxServicesDocument doc = NewContract(client, "first page", "second page, longer");
        AxPage second = doc.GetPages(2, 1).Single();
        AxServicesPage page = new AxServicesPage(second);
        AxImageFileData file = new AxImageFileData { VersionReference = second.PageReference };
        // The downloaded file holds exactly the bytes uploaded for the second page.
        Assert.Equal("second page, longer", System.IO.File.ReadAllText(page.GetPageImageFile(file).FilePath));

        // The stream comes in chunks of at most the size asked for, each asking for the next.
        var bytes = new System.Collections.Generic.List<byte>();
        // The page text is 19 bytes, so with chunks of at most 8 bytes the loop needs at least
        // three calls to read it all.
        AxImageStreamData ask = new AxImageStreamData { MaxByte = 8 };
        AxImageStreamResult chunk;
        do
        {
            chunk = page.GetPageImageStream(file, ask);
            Assert.True(chunk.ByteAmount <= 8);
            bytes.AddRange(chunk.ImageBytes);
            // Each next request comes from the previous chunk, so reading goes on from where the
            // previous chunk ended rather than starting again.
            ask = chunk.NextStreamDataRequest;
        } while (chunk.IsContinue);
        Assert.Equal("second page, longer", System.Text.Encoding.ASCII.GetString(bytes.ToArray()));

        AxFileInfo info = (AxFileInfo)SerializerHelper.FromXml(client.GetPageInfo(second.PageReference, 1), typeof(AxFileInfo));
        // 19 is the byte length of "second page, longer".
        Assert.Equal(19, info.FileSize);
        // Program answers a GET that carries docref with plain text, here the document's page
        // references separated by newlines, in page order.
        string listed = new System.Net.WebClient().DownloadString(doc.GetDisplayUrl());
        Assert.Equal(doc.GetPages(1, 0).Select(p => p.PageReference), listed.Split('\n'));
        Assert.Throws<AxServicesExceptionDelegate>(() => page.GetPageImageFile(new AxImageFileData { VersionReference = doc.DocReference + "/page9" }));
    }

    [Fact]
    public void JobQueuesListTheirJobsAndElementsAndTakeFullTextJobsResubmitsAndDeletions()
    {
        AxWebServicesClient client = LogOn();
        AxServicesDocument doc = NewContract(client, "one", "two");
        doc.SubmitFullTextJob("FULLTEXT");
        Assert.Contains("FULLTEXT", AxJobQueues.LoadList("DOCS").Items.Cast<AxJobQueue>().Select(q => q.Name));
        AxJobQueues queues = new AxJobQueues("DOCS");
        // The job just submitted is taken to be the last one in the FULLTEXT list.
        AxJob submitted = queues.LoadJobs("FULLTEXT").Items.Cast<AxJob>().Last();
        Assert.Equal(AxJob.JobStatus.Waiting, submitted.Status);
        // The job has two elements, as many as the document has pages, and both carry this
        // document's ID.
        Assert.Equal(new uint[] { doc.AxDocument.ID, doc.AxDocument.ID }, queues.LoadJobElements("FULLTEXT", submitted.ID).Items.Cast<AxJobElement>().Select(e => e.DocId));

        // Job 1 is not created in this fact; resubmitting it sets it back to Waiting and all of
        // its elements to PENDING.
        queues.ResubmitJobs("FULLTEXT", new[] { 1 });
        Assert.Equal(AxJob.JobStatus.Waiting, queues.LoadJobs("FULLTEXT").Items.Cast<AxJob>().Single(j => j.ID == 1).Status);
        Assert.All(queues.LoadJobElements("FULLTEXT", 1).Items.Cast<AxJobElement>(), e => Assert.Equal(AxJobElement.AxJobElementStatus.PENDING, e.Status));
        queues.DeleteJobs("FULLTEXT", new[] { submitted.ID });
        Assert.DoesNotContain(submitted.ID, queues.LoadJobs("FULLTEXT").Items.Cast<AxJob>().Select(j => j.ID));
        // PRINT is not a queue of DOCS, so listing its jobs fails.
        Assert.Throws<AxServicesExceptionDelegate>(() => queues.LoadJobs("PRINT"));
    }

    static string[] Found(AxWebServicesAnnotationClient annotations, string ticket, AxServicesDocument doc, string id)
    {
        // AnnotationFind returns an XML AxStringArray of the document's page references that hold
        // the annotation id.
        return ((AxStringArray)SerializerHelper.FromXml(annotations.AnnotationFind(ticket, doc.DocReference, id, true), typeof(AxStringArray))).Items.Cast<string>().ToArray();
    }

    [Fact]
    public void AnnotationsAreAddedFoundChangedUploadedAndDeletedPerPage()
    {
        AxWebServicesClient client = LogOn();
        AxWebServicesAnnotationClient annotations = AxWebServicesAnnotationClient.Instance;
        // Program sends every path that does not end in DocumentServices.asmx to the same service,
        // so annotation calls to this path reach that server too.
        annotations.Url = "http://127.0.0.1:8089/AxServicesAnnotation.asmx"; // its address from the test's setting
        AxServicesDocument doc = NewContract(client, "one", "two");
        // The annotation client takes the session ticket on each call instead of reading
        // CurrentUser.
        string ticket = client.CurrentUser.SessionTicket;
        string first = doc.GetPages(1, 1)[0].PageReference, second = doc.GetPages(2, 1)[0].PageReference;

        annotations.AnnotationModify(ticket, second, "<Annotation id='A1' text='check' />", false);
        annotations.AnnotationModify(ticket, second, "<Annotation id='A2' text='other' />", true);
        annotations.AnnotationModify(ticket, second, "<Annotation id='A1' text='checked' />", true);
        // After the three changes, the second page holds only A1, with the text from the last
        // change.
        Assert.Equal(new[] { "A1 checked" }, System.Xml.Linq.XElement.Parse(annotations.AnnotationGet(ticket, second)).Elements().Select(a => a.Attribute("id").Value + " " + a.Attribute("text").Value));
        Assert.Equal(new[] { second }, Found(annotations, ticket, doc, "A1"));
        // Page 1 gets its annotations as a whole XML stream, and the find below then reports B1 on
        // that page only.
        client.UploadAnnotationStream(first, 1, new AxStreamData { ImageBytes = System.Text.Encoding.UTF8.GetBytes("<Annotations><Annotation id='B1' /></Annotations>") });
        Assert.Equal(new[] { first }, Found(annotations, ticket, doc, "B1"));
        annotations.AnnotationDelete(ticket, second, "A1");
        // After the delete, no page holds A1.
        Assert.Empty(Found(annotations, ticket, doc, "A1"));
        Assert.Contains("Reviewers", client.GetAnnoGroupPermXML("DOCS"));
    }

    [Fact]
    public void FormOverlaysAndRubberStampsAreListedAndTheirFilesDownloadedInChunks()
    {
        AxWebServicesClient client = LogOn();
        AxFormOverlayItemArray forms = (AxFormOverlayItemArray)SerializerHelper.FromXml(client.GetFormOverlaysByName("DOCS", "INVOICE"), typeof(AxFormOverlayItemArray));
        // INVOICE has two overlay items, an image and then a text one; the text one feeds the
        // overlay file read below.
        Assert.Equal(new[] { "Image", "Text" }, forms.Items.Cast<AxFormOverlayItem>().Select(f => f.Type.ToString()));
        AxServicesDocument doc = NewContract(client, "page");
        AxServicesFormOverlay overlay = new AxServicesFormOverlay(new AxServicesPage(doc.GetPages(1, 1)[0]), "DOCS", forms);
        TextFormOverlay text;
        using (System.IO.Stream file = System.IO.File.OpenRead(overlay.GenerateTextFormOverlayXml()))
            text = (TextFormOverlay)new System.Xml.Serialization.XmlSerializer(typeof(TextFormOverlay)).Deserialize(file);
        // The text overlay carries its text as UTF-8 bytes in FormOverlayFile.
        Assert.Equal("INVOICE  No. ________  Date ________", System.Text.Encoding.UTF8.GetString(text.FormOverlayFile));
        Assert.Equal(2, text.Top);

        AxRubberStamp[] stamps = (AxRubberStamp[])SerializerHelper.FromXml(client.GetRubberStampList("DOCS", 1), typeof(AxRubberStamp[]));
        Assert.Equal(new[] { "PAID", "CHECKED" }, stamps.Select(r => r.Name));
        // The request for stamp 1 (CHECKED) asks for 4 bytes, so only the first 4 bytes of its
        // file come back.
        AxImageStreamResult chunk = (AxImageStreamResult)SerializerHelper.FromXml(client.GetRubberStampItem("DOCS", SerializerHelper.ToXml(stamps[1]), SerializerHelper.ToXml(new AxImageStreamData { MaxByte = 4 })), typeof(AxImageStreamResult));
        Assert.Equal("CHEC", System.Text.Encoding.UTF8.GetString(chunk.ImageBytes));
        Assert.True(chunk.IsContinue);
        // The next request starts at byte 4, just after the 4 bytes already returned, and
        // IsContinue shows that more bytes remain.
        Assert.Equal(4, chunk.NextStreamDataRequest.StartByte);
        // Application 2 has no rubber stamps.
        Assert.Empty((AxRubberStamp[])SerializerHelper.FromXml(client.GetRubberStampList("DOCS", 2), typeof(AxRubberStamp[])));
    }

    [Fact]
    public void UsersPermissionsSessionsAndIrmGroupsAndPolicyTemplatesAreReadAndSessionsKilled()
    {
        AxWebServicesClient client = LogOn();
        AxServicesUser first = client.CurrentUser;
        LogOn();
        AxServicesUser second = client.CurrentUser;
        AxUserSessionResults sessions = client.GetUserSessions(true, 0, 0, 0);
        Assert.Contains(first.SessionTicket, sessions.Results.Cast<AxUserSessionResultItem>().Select(r => r.SessionID));
        // Asking for one row from position 1 returns exactly the second entry of the full session
        // list.
        Assert.Equal(sessions.Results.Cast<AxUserSessionResultItem>().Skip(1).First().SessionID, client.GetUserSessions(false, 1, 1, 0).Results.Cast<AxUserSessionResultItem>().Single().SessionID);
        client.KillUserSessions(new System.Collections.ArrayList { first.SessionTicket });
        client.CurrentUser = first;
        Assert.Empty(client.GetUserLoggedOnDataSourceList());
        client.CurrentUser = second;
        Assert.DoesNotContain(first.SessionTicket, client.GetUserSessions(true, 0, 0, 0).Results.Cast<AxUserSessionResultItem>().Select(r => r.SessionID));

        client.GetUserPermissions("DOCS");
        Assert.True(client.CurentUserPermissions.AllAccess);
        // The permission named "edit" has the bit mask 4.
        Assert.Equal(4, client.PermissionsDefinition.IntMask("edit"));
        AxServicesUser auditor = new AxServicesUser();
        auditor.Login(new AxLoginData { DataSourceName = "DOCS", Name = "auditor", Password = "audit2026" }, false);
        client.CurrentUser = auditor;
        client.GetUserPermissions("DOCS");
        // The auditor is granted permission 0 but not permission 1, unlike the clerk, who has all
        // access.
        Assert.Equal(new[] { true, false }, new[] { client.CurentUserPermissions.IsGranted(0), client.CurentUserPermissions.IsGranted(1) });
        client.CurrentUser = second;

        AxIrmGroup group = client.GetIrmMembers("DOCS")[0];
        Assert.Equal("Accounts clerk auditor", group.GroupName + " " + string.Join(" ", group.GroupMembers.Cast<AxIrmIdentity>().Select(m => m.Name)));
        AxIrmPolicyInfo policy = NewContract(client, "page").GetIrmPolicyTemplates(0)[0];
        // The first policy template is Confidential and allows only the Accounts group.
        Assert.Equal("Confidential Accounts", policy.PolicyName + " " + policy.AllowedIdentities.Cast<AxIrmIdentity>().Single().Name);
    }

    [Fact]
    public void QueriesFindDocumentsIndexesAndKeyReferencesByTheirValuesBrowseThemAndSaveTheQuery()
    {
        AxWebServicesClient client = LogOn();
        string tag = System.Guid.NewGuid().ToString("N");
        AxServicesDocument first = NewContract(client, tag), second = NewContract(client, tag);
        // The third contract's value is the tag plus "x"; the total of 2 below shows that the
        // query matches the whole value, not a prefix of it.
        NewContract(client, tag + "x");
        AxDocumentIndexQueryData byValue = new AxDocumentIndexQueryData();
        byValue.Fields.Add(new AxFieldValue(1, "C-" + tag));
        AxServicesIndexes indexes = new AxServicesIndexes("DOCS", byValue) { AppId = 2 };
        AxDocumentIndexResults found = indexes.Query(true, 0, 1, 0, false, false);
        Assert.Equal(2, found.Total);
        Assert.Equal(first.AxDocument.ID, found.Results.Cast<AxDocumentIndex>().Single().DocID);
        Assert.Equal(second.AxDocument.ID, indexes.Browse(true, 1, 1).Results.Cast<AxDocumentIndex>().Single().DocID);
        indexes.AppName = "CONTRACTS";
        // With AppName set as well, the query still finds the same two documents.
        Assert.Equal(2, indexes.Query(false, 0, 0, 0, false, false).Total);

        AxApplications.LoadList("DOCS");
        AxQueryData query = new AxQueryData { Appid = 2, Name = "Contracts " + tag };
        query.Fields.Add(new AxFieldValue(1, "C-" + tag));
        AxSearchResults documents = new AxServicesQuery("DOCS", query).QueryDocuments(0, 0, 0, true, false);
        Assert.Equal(new[] { first.AxDocument.ID, second.AxDocument.ID }, documents.Results.Cast<AxSearchResultItem>().Select(r => r.DocId));
        Assert.Contains("Contracts " + tag, client.GetDataSourceApplications("DOCS").LoadQueries(2).Select(q => q.Name));
        AxServicesQuery.SaveCAQConfiguration("DOCS", "All " + tag, new AxCAQConfiguration());
        // The saved CAQ configuration shows up as a CAQ query of application 2, and its ID reads
        // the configuration back with the same QueryID.
        int caq = client.GetDataSourceApplications("DOCS").LoadQueries(2).Single(q => q.Name == "All " + tag && q.Type == AXTypes.QueryType.CAQ).ID;
        Assert.Equal(caq, AxServicesQuery.GetCAQConfiguration("DOCS", caq).QueryID);

        AxDocumentIndexQueryData key = new AxDocumentIndexQueryData();
        key.Fields.Add(new AxFieldValue(1, "INV-1002"));
        AxServicesDocIndex references = new AxServicesDocIndex();
        // Looking up the key value INV-1002 in application 1 gives one row, whose second field is
        // "Globex Ltd".
        Assert.Equal("Globex Ltd", references.QueryAutoIndex("DOCS", 1, key, false, 0, 0, 0).Results.Cast<AxDocumentIndex>().Single().Fields.Cast<AxFieldValue>().ElementAt(1).Value);
        // An empty key gives exactly two rows.
        Assert.Single(references.QueryAutoIndex("DOCS", 1, new AxDocumentIndexQueryData(), false, 0, 0, 0).Results.Cast<AxDocumentIndex>().Skip(1));
        // Browsing one row from position 1 gives the row with INV-1002.
        Assert.Equal("INV-1002", references.BrowseQueryAutoIndexResults("DOCS", 1, 1, 1).Results.Cast<AxDocumentIndex>().Single().Fields.Cast<AxFieldValue>().First().Value);
    }

    [Fact]
    public void DocumentIndexesAreReadAndGivenForEditing()
    {
        AxWebServicesClient client = LogOn();
        AxServicesDocument doc = NewContract(client, "indexed");
        Assert.Equal("C-indexed", doc.GetIndexes(true, 0, 0, 0).Single().Fields.Cast<AxFieldValue>().Single().Value);
        Assert.Equal(doc.AxDocument.ID, doc.GetIndexes(false, 0, 1, 0).Single().DocID);
        Assert.Equal("C-indexed", doc.GetIndexForEdit(0).Fields.Cast<AxFieldValue>().Single().Value);
        // Swapping "/2/" for "/1/" and appending "0" gives a reference that does not name an
        // existing document, so reading its indexes fails.
        Assert.Throws<AxServicesExceptionDelegate>(() => new AxServicesDocument(doc.DocReference.Replace("/2/", "/1/") + "0").GetIndexes(true, 0, 0, 0));
    }

    [Fact]
    public void PagesAreExportedByRangeAndFullTextQueriesFindTheirHitsInTheKeptText()
    {
        AxWebServicesClient client = LogOn();
        string word = "w" + System.Guid.NewGuid().ToString("N").Substring(0, 8);
        AxServicesDocument doc = NewContract(client, "no match here", "first " + word + " then " + word, "last " + word);
        doc.ExportPages(new AxDocumentExportData { PageRange = "2-3" });
        string[] files = doc.GetExportResults(true).Items.Cast<string>().ToArray();
        // The range "2-3" exports pages 2 and 3; with true, the results are file paths, and each
        // file holds its page's text.
        Assert.Equal(new[] { "first " + word + " then " + word, "last " + word }, files.Select(System.IO.File.ReadAllText));
        Assert.Equal(doc.GetPages(2, 2).Select(p => p.PageReference), doc.GetExportResults(false).Items.Cast<string>());

        AxApplications.LoadList("DOCS");
        AxQueryData query = new AxQueryData { Appid = 2, FTQuery = new AxFullTextQueryData { FTSearchCriteria = word } };
        // Before the full-text job runs, no document matches the word.
        Assert.Equal(0, new AxServicesQuery("DOCS", query).QueryDocuments(0, 0, 0, false, false).Total);
        doc.SubmitFullTextJob("FULLTEXT");
        Assert.Equal(new[] { doc.AxDocument.ID }, new AxServicesQuery("DOCS", query).QueryDocuments(0, 0, 0, false, false).Results.Cast<AxSearchResultItem>().Select(r => r.DocId));
        Assert.Equal(3, doc.GetFullTextHitCount());
        AxFullTextHit hit = doc.GetFullTextHitInfo(1);
        // Hit numbers start at 0: hit 0 is the word at offset 6 on page 2, so hit 1 is its second
        // use there, at offset 6 + 9 + 6 = 21.
        Assert.Equal(new[] { 2, ("first " + word + " then ").Length }, new[] { hit.PageID, hit.Offset });
        // With three hits, 3 is past the last hit number.
        Assert.Throws<AxServicesExceptionDelegate>(() => doc.GetFullTextHitInfo(3));
    }
}
