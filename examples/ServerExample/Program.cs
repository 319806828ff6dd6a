// A caller's part against the running server stand-ins (bash stubs/DocServer/start.sh): logs on to
// the document server (its address the second argument, the stand-in's by default) through 001's
// classes (the annotation client's address the third argument), then sends a batch of two documents through TransferManager2 to the DocumentServices
// address given as the first argument, verifies it and reads the server's copy back.
using System;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using BatchManagement;
using DMCore;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient;

static class Program
{
	static void Main(string[] args)
	{
		// Sessions: two data sources in one session, then a secured login with the server's key.
		AxWebServicesClient client = AxWebServicesClient.Instance;
		client.Url = args.Length > 1 ? args[1] : "http://127.0.0.1:8089/AxServicesInterface.asmx";
		AxServicesUser user = new AxServicesUser();
		user["ARCHIVE"] = new AxLoginData { DataSourceName = "ARCHIVE", Name = "clerk", Password = "scan2026" };
		user.Login(new AxLoginData { DataSourceName = "DOCS", Name = "clerk", Password = "scan2026" }, true);
		client.CurrentUser = user;
		Console.WriteLine("logged on to {0}", string.Join(", ", client.GetUserLoggedOnDataSourceList()));
		user.Logout();
		user = new AxServicesUser { IsSecuredLogin = true, IsKeyRequest = true, IsEncryption = true };
		user.Login(new AxLoginData { DataSourceName = "DOCS", Name = "clerk", Password = "scan2026" }, false);
		client.CurrentUser = user;
		Console.WriteLine("secured login: logged on to {0}", string.Join(", ", client.GetUserLoggedOnDataSourceList()));
		// Applications: ODMA and report fields, stored queries, business processes.
		AxApplications.LoadList("DOCS");
		AxApplications apps = client.GetDataSourceApplications("DOCS");
		Console.WriteLine("ODMA fields: {0}", string.Join(", ", apps.LoadFields(1, AxApplications.FieldsType.ODMA_FIELDS).Select(f => f.Description)));
		Console.WriteLine("report fields: {0}", string.Join(", ", apps.LoadFields(1, AxApplications.FieldsType.REPORT_FIELDS).Select(f => f.Description)));
		Console.WriteLine("queries: {0}", string.Join(", ", apps.LoadQueries(1).Select(q => q.Name)));
		Console.WriteLine("business processes: {0}", string.Join(", ", apps.LoadBusinessProcesses(1)));

		// Documents: a contract of two pages, checked out and in, locked and released, a page moved,
		// one deleted, one made into a batch, the document deleted.
		AxServicesDocument doc = new AxServicesDocument(new AxDocumentPointer("DOCS", 2));
		AxDocumentIndex index = new AxDocumentIndex();
		index.Fields.Add(new AxFieldValue(1, "C-1"));
		doc.Create(index, client.UploadStream("", new AxStreamData { ImageBytes = System.Text.Encoding.UTF8.GetBytes("an example page") }), true, false);
		doc.UploadPage(new AxPageUploadData { FilePath = client.UploadStream(doc.DocReference, new AxStreamData { ImageBytes = new byte[] { 2 } }), Action = AXTypes.PageUploadAction.InsertAfter, Position = 1 });
		Console.WriteLine("document {0}: {1} pages", doc.DocReference, doc.GetPages(1, 0).Length);
		Console.WriteLine("checked out, read only: {0}; checked in, read only: {1}", doc.CheckOut("example").IsReadonly, doc.CheckIn(new AxCheckInData()).IsReadonly);
		doc.Lock();
		AxLockDocumentResults locked = client.QueryLockedDocuments("DOCS", 0, 0, 0);
		Console.WriteLine("locked documents: {0}", locked.Results.Count);
		client.ReleaseLockedDocument("DOCS", locked);
		// Pages: a page's file, its stream, its file info, the document's display address.
		AxPage first = doc.GetPages(1, 1)[0];
		AxImageFileData file = new AxImageFileData { VersionReference = first.PageReference };
		AxServicesPage firstPage = new AxServicesPage(first);
		Console.WriteLine("page file {0}, stream of {1} bytes", firstPage.GetPageImageFile(file).FilePath, firstPage.GetPageImageStream(file, new AxImageStreamData()).Size);
		Console.WriteLine("file info: {0}", client.GetPageInfo(first.PageReference, 1));
		Console.WriteLine("display address: {0}", doc.GetDisplayUrl());
		// Annotations, through the annotation client pointed at the third argument (the stand-in's by default).
		AxWebServicesAnnotationClient annotations = AxWebServicesAnnotationClient.Instance;
		annotations.Url = args.Length > 2 ? args[2] : "http://127.0.0.1:8089/AxServicesAnnotation.asmx";
		annotations.AnnotationModify(user.SessionTicket, first.PageReference, "<Annotation id='A1' text='checked' />", false);
		Console.WriteLine("annotations: {0}; found on {1}", annotations.AnnotationGet(user.SessionTicket, first.PageReference),
			string.Join(", ", ((AxStringArray)SerializerHelper.FromXml(annotations.AnnotationFind(user.SessionTicket, doc.DocReference, "A1", true), typeof(AxStringArray))).Items.Cast<string>()));
		annotations.AnnotationDelete(user.SessionTicket, first.PageReference, "A1");
		Console.WriteLine("annotation groups: {0}", client.GetAnnoGroupPermXML("DOCS"));

		// Form overlays and rubber stamps: their lists and files, downloaded in chunks.
		AxFormOverlayItemArray forms = (AxFormOverlayItemArray)SerializerHelper.FromXml(client.GetFormOverlaysByName("DOCS", "INVOICE"), typeof(AxFormOverlayItemArray));
		Console.WriteLine("form overlays INVOICE: {0}; text overlay written to {1}", forms.Items.Count, new AxServicesFormOverlay(firstPage, "DOCS", forms).GenerateTextFormOverlayXml());
		AxRubberStamp[] stamps = (AxRubberStamp[])SerializerHelper.FromXml(client.GetRubberStampList("DOCS", 1), typeof(AxRubberStamp[]));
		AxImageStreamResult stamp = (AxImageStreamResult)SerializerHelper.FromXml(client.GetRubberStampItem("DOCS", SerializerHelper.ToXml(stamps[0]), SerializerHelper.ToXml(new AxImageStreamData())), typeof(AxImageStreamResult));
		Console.WriteLine("rubber stamps: {0}; {1} is {2} bytes", string.Join(", ", stamps.Select(r => r.Name)), stamps[0].Name, stamp.Size);

		// Users: permissions, the open sessions, the IRM groups and the document's IRM policy templates.
		client.GetUserPermissions("DOCS");
		Console.WriteLine("permission flags: {0}; all access: {1}", string.Join(", ", client.PermissionsDefinition.FlagNames), client.CurentUserPermissions.AllAccess);
		Console.WriteLine("open sessions: {0}", client.GetUserSessions(true, 0, 0, 0).Total);
		Console.WriteLine("IRM groups: {0}; policy templates: {1}", string.Join(", ", client.GetIrmMembers("DOCS").Cast<AxIrmGroup>().Select(g => g.GroupName)),
			string.Join(", ", doc.GetIrmPolicyTemplates(0).Cast<AxIrmPolicyInfo>().Select(p => p.PolicyName)));

		// Queries and indexes: the document found by its index values, its index read, a key-reference row.
		AxDocumentIndexQueryData byValue = new AxDocumentIndexQueryData();
		byValue.Fields.Add(new AxFieldValue(1, "C-1"));
		Console.WriteLine("contracts C-1: {0}", new AxServicesIndexes("DOCS", byValue) { AppId = 2 }.Query(true, 0, 0, 0, false, false).Total);
		AxQueryData query = new AxQueryData { Appid = 2, Name = "Contract C-1" };
		query.Fields.Add(new AxFieldValue(1, "C-1"));
		Console.WriteLine("documents found (the query saved): {0}", new AxServicesQuery("DOCS", query).QueryDocuments(0, 0, 0, true, false).Total);
		Console.WriteLine("the document's index: {0}", string.Join(", ", doc.GetIndexes(true, 0, 0, 0)[0].Fields.Cast<AxFieldValue>().Select(f => f.Value)));
		AxDocumentIndexQueryData key = new AxDocumentIndexQueryData();
		key.Fields.Add(new AxFieldValue(1, "INV-1001"));
		Console.WriteLine("key reference INV-1001: {0}", string.Join(", ", new AxServicesDocIndex().QueryAutoIndex("DOCS", 1, key, false, 0, 0, 0).Results.Cast<AxDocumentIndex>().Single().Fields.Cast<AxFieldValue>().Select(f => f.Value)));

		// Export of pages and its results.
		doc.ExportPages(new AxDocumentExportData { PageRange = "1-2" });
		Console.WriteLine("exported: {0}", string.Join(", ", doc.GetExportResults(true).Items.Cast<string>()));

		// Job queues: a full-text job for the document, listed with its elements, resubmitted, deleted.
		doc.SubmitFullTextJob("FULLTEXT");
		AxJobQueues queues = new AxJobQueues("DOCS");
		Console.WriteLine("job queues: {0}", string.Join(", ", AxJobQueues.LoadList("DOCS").Items.Cast<AxJobQueue>().Select(q => q.Name)));
		AxJob job = queues.LoadJobs("FULLTEXT").Items.Cast<AxJob>().Last();
		Console.WriteLine("job {0} ({1}): {2} elements", job.ID, job.Status, queues.LoadJobElements("FULLTEXT", job.ID).Items.Count);
		AxQueryData fullText = new AxQueryData { Appid = 2, FTQuery = new AxFullTextQueryData { FTSearchCriteria = "example" } };
		Console.WriteLine("full-text documents: {0}; hits in this one: {1}", new AxServicesQuery("DOCS", fullText).QueryDocuments(0, 0, 0, false, false).Total, doc.GetFullTextHitCount());
		queues.ResubmitJobs("FULLTEXT", new[] { job.ID });
		queues.DeleteJobs("FULLTEXT", new[] { job.ID });
		doc.MovePage(2, 1);
		Console.WriteLine("pages after the move: {0}", string.Join(", ", doc.GetPages(1, 0).Select(p => p.PageReference)));
		doc.CreateBatchFromDocumentPages(1, false, false, "1", "example-" + Guid.NewGuid().ToString("N"));
		doc.DeletePage(doc.GetPages(1, 1)[0].PageReference);
		doc.Close(false, null);
		Console.WriteLine("deleted {0}", doc.DeleteDocument());


		TransferManager2 manager = new TransferManager2();
		manager.WebServiceURL = args.Length > 0 ? args[0] : "http://127.0.0.1:8089/FileManager/DocumentServices.asmx";
		manager.SetCredentials("clerk", "scan2026");
		foreach (DataRow app in manager.GetApplications().Tables["Application"].Rows)
			Console.WriteLine("application {0}: {1}", app["ApplicationID"], app["name"]);

		string folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "scanpro-example-" + Guid.NewGuid().ToString("N"))).FullName + "/";
		DataSet blank = manager.NewBatchDataSet("1");
		BatchData batch = new BatchData(ref blank, folder);
		for (int i = 1; i <= 2; i++)
		{
			BatchDocument document = batch.CreateNewDocument();
			document["Invoice Number"] = "INV-" + i;
			string page = folder + "page" + i + ".png";
			using (Bitmap bitmap = new Bitmap(60, 40))
				bitmap.Save(page, ImageFormat.Png);
			document.AddPageFile(page);
		}
		batch.Save();
		manager.TransferBatch(ref batch);
		Console.WriteLine("batch {0} sent; verified: {1}", batch.GUID, manager.VerifyBatch(ref batch));

		BatchData copy = new BatchData(folder, batch.GUID);
		manager.GetUpdatedBatch(ref copy);
		Console.WriteLine("the server's copy: {0} documents, transferred {1}", copy.dsBatchDataset.Tables["Document"].Rows.Count, copy.dsBatchDataset.Tables[0].Rows[0]["transferdate"]);
	}
}
