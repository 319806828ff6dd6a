// Stand-in for the document server's web services, which can't be had here. Served by Program
// (start.sh) on 127.0.0.1, it answers every operation of the client (001) from its own data.xml
// (users, permissions, data sources, applications, fields, key-reference tables, queries, IRM,
// form overlays, rubber stamps, annotation groups, job queues) and what it keeps under documents/:
// every document it is sent (index, pages, annotations, lock and check-out state, full-text text)
// under documents/<data source>/<application>/<id>/, saved queries, job queues as they change,
// batches made from pages and exports.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Web.Services.Protocols;
using System.Xml;
using System.Xml.Linq;
using TelroRen.Services.TransferObjects;

namespace DocServer
{
	public class AxServicesInterface
	{
		public const string Ns = "urn:scanpro:axservices/";
		/// <summary>Each session's ticket and the data sources it is logged on to.</summary>
		static readonly Dictionary<string, HashSet<string>> Sessions = new Dictionary<string, HashSet<string>>();
		/// <summary>The user each session was opened by.</summary>
		static readonly Dictionary<string, string> Users = new Dictionary<string, string>();
		/// <summary>When each session began.</summary>
		static readonly Dictionary<string, DateTime> Started = new Dictionary<string, DateTime>();
		/// <summary>Each session's last query results, by the kind of query, for browsing.</summary>
		static readonly Dictionary<string, ArrayList> LastResults = new Dictionary<string, ArrayList>();
		/// <summary>The words of each session's last full-text query.</summary>
		static readonly Dictionary<string, string[]> FullTextWords = new Dictionary<string, string[]>();
		/// <summary>The RSA keys handed out for secured logins, by key id.</summary>
		static readonly Dictionary<string, RSACryptoServiceProvider> Keys = new Dictionary<string, RSACryptoServiceProvider>();
		static readonly object Store = new object();

		/// <summary>This folder: the program runs from its bin/.</summary>
		public static readonly string Root = Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\'));
		internal static XElement Data { get { return XElement.Load(Path.Combine(Root, "data.xml")); } }
		static string Uploads { get { return Directory.CreateDirectory(Path.Combine(Root, "documents", "uploads")).FullName; } }

		public string GetDataSourceNameList()
		{
			return SerializerHelper.ToXml(new AxStringArray(Data.Elements("DataSource").Select(d => (string)d.Attribute("name")).ToArray()));
		}

		/// <summary>Logs on to one more data source: in the session given when it is open, else a new one.</summary>
		public string Login(string sessionTicket, string dataSourceName, string name, string password, int features)
		{
			if (DataSource(dataSourceName) == null || !KnownUser(name, password))
				throw Fault("Login", 1001, "Wrong user name or password.");
			lock (Sessions)
			{
				string ticket = sessionTicket != null && Sessions.ContainsKey(sessionTicket) ? sessionTicket : Guid.NewGuid().ToString("N");
				if (!Sessions.ContainsKey(ticket))
				{
					Sessions[ticket] = new HashSet<string>();
					Started[ticket] = DateTime.Now;
					Users[ticket] = name;
				}
				Sessions[ticket].Add(dataSourceName.ToUpper());
				return ticket;
			}
		}

		/// <summary>Whether data.xml has a user of that name and password.</summary>
		internal static bool KnownUser(string name, string password)
		{
			return Data.Elements("User").Any(u => (string)u.Attribute("name") == name && (string)u.Attribute("password") == password);
		}

		public string LoginSet(string sessionTicket, string loginSetXml, int features)
		{
			foreach (AxLoginData login in (AxLoginData[])SerializerHelper.FromXml(loginSetXml, typeof(AxLoginData[])))
				sessionTicket = Login(sessionTicket, login.DataSourceName, login.Name, login.Password, features);
			return sessionTicket;
		}

		/// <summary>A new RSA key for a secured login: its id, and its public part as XML.</summary>
		public string GetEncryptionKey(string clientId, out string encryptionKey)
		{
			RSACryptoServiceProvider key = new RSACryptoServiceProvider();
			string id = Guid.NewGuid().ToString("B");
			lock (Keys) Keys[id] = key;
			encryptionKey = key.ToXmlString(false);
			return id;
		}

		/// <summary>The password comes encrypted with a key of GetEncryptionKey, or else as plain UTF-16.</summary>
		public string SecuredLogin(string sessionTicket, string dataSourceName, string name, string currentKey, byte[] encryptedPassword, int features)
		{
			RSACryptoServiceProvider key;
			lock (Keys) Keys.TryGetValue(currentKey ?? "", out key);
			byte[] password = key == null ? encryptedPassword : key.Decrypt(encryptedPassword, false);
			return Login(sessionTicket, dataSourceName, name, Encoding.Unicode.GetString(password), features);
		}

		public void Logout(string sessionTicket)
		{
			lock (Sessions) Sessions.Remove(sessionTicket ?? "");
		}

		public string GetLoggedOnDataSourceNameList(string sessionTicket)
		{
			HashSet<string> loggedOn;
			lock (Sessions) Sessions.TryGetValue(sessionTicket ?? "", out loggedOn);
			return SerializerHelper.ToXml(new AxStringArray(loggedOn == null ? new string[0] : loggedOn.OrderBy(d => d).ToArray()));
		}

		public string GetApplicationList(string sessionTicket, string dataSource)
		{
			ArrayList apps = new ArrayList();
			foreach (XElement app in Session(sessionTicket, dataSource).Elements("Application"))
				apps.Add(new AxApplication((short)(int)app.Attribute("id"), (string)app.Attribute("name"), (string)app.Attribute("desc"), 0, ""));
			return SerializerHelper.ToXml(new AxApplicationArray(apps));
		}

		public string GetApplicationFields(string sessionTicket, string dataSource, short appId)
		{
			return Fields(sessionTicket, dataSource, appId, null);
		}

		/// <summary>The fields data.xml marks odma="true".</summary>
		public string GetODMAFields(string sessionTicket, string dataSource, short appId)
		{
			return Fields(sessionTicket, dataSource, appId, "odma");
		}

		/// <summary>The fields data.xml marks report="true".</summary>
		public string GetReportFields(string sessionTicket, string dataSource, short appId)
		{
			return Fields(sessionTicket, dataSource, appId, "report");
		}

		public string GetApplicationQueries(string sessionTicket, string dataSource, short appId)
		{
			ArrayList queries = new ArrayList();
			XElement[] saved;
			lock (Store)
				saved = SavedQueries(dataSource).Root.Elements().Where(q => (int)q.Attribute("app") == appId || (int)q.Attribute("app") == 0).ToArray();
			// Cross-application queries (saved with application 0) are listed for every application.
			foreach (XElement q in Application(Session(sessionTicket, dataSource), appId).Elements("Query").Concat(saved))
				queries.Add(new AxApplicationQuery((int)q.Attribute("id"), (string)q.Attribute("name"), 0, 0, appId, (bool?)q.Attribute("public") ?? true, (int?)q.Attribute("app") == 0 ? AXTypes.QueryType.CAQ : AXTypes.QueryType.Normal));
			return SerializerHelper.ToXml(new AxApplicationQueryArray(queries));
		}

		public string GetApplicationBusinessProcessList(string sessionTicket, string dataSource, short appId)
		{
			return SerializerHelper.ToXml(new AxStringArray(Application(Session(sessionTicket, dataSource), appId).Elements("BusinessProcess").Select(b => b.Value).ToArray()));
		}

		/// <summary>The application's fields, or those data.xml marks with the attribute named.</summary>
		static string Fields(string sessionTicket, string dataSource, short appId, string kind)
		{
			ArrayList fields = new ArrayList();
			foreach (XElement f in Application(Session(sessionTicket, dataSource), appId).Elements("Field").Where(f => kind == null || (bool?)f.Attribute(kind) == true))
			{
				AxApplicationField field = new AxApplicationField((short)(int)f.Attribute("id"), (string)f.Attribute("desc"), (bool?)f.Attribute("list") ?? false,
					(bool?)f.Attribute("required") ?? false, (bool?)f.Attribute("readonly") ?? false, (short)((int?)f.Attribute("flags") ?? 0),
					(AXTypes.FieldType)Enum.Parse(typeof(AXTypes.FieldType), (string)f.Attribute("type")), 0, (string)f.Attribute("default") ?? "");
				field.MaxLength = (int?)f.Attribute("maxlength") ?? 0;
				foreach (XElement item in f.Elements("Item"))
					field.ItemList.Items.Add(item.Value);
				fields.Add(field);
			}
			return SerializerHelper.ToXml(new AxApplicationFieldArray(fields));
		}

		/// <summary>Keeps an uploaded page until a document is made from it; answers its name.</summary>
		public string UploadImageStream(string sessionTicket, string docReference, string streamXML)
		{
			Session(sessionTicket, null);
			string name = Guid.NewGuid().ToString("N");
			File.WriteAllBytes(Path.Combine(Uploads, name), Stream(streamXML));
			return name;
		}

		public string CreateNewDocument(string sessionTicket, string strDocData, string strDocIndex)
		{
			AxDocumentCreationData data = (AxDocumentCreationData)SerializerHelper.FromXml(strDocData, typeof(AxDocumentCreationData));
			Application(Session(sessionTicket, data.DataSourceName), data.AppID);
			string upload = Path.Combine(Uploads, Path.GetFileName(data.FilePath));
			if (!File.Exists(upload))
				throw Fault("CreateNewDocument", 1002, "No uploaded page " + data.FilePath);
			lock (Store)
			{
				string apps = Directory.CreateDirectory(Path.Combine(Root, "documents", data.DataSourceName.ToUpper(), data.AppID.ToString())).FullName;
				uint id = Directory.GetDirectories(apps).Select(d => uint.Parse(Path.GetFileName(d))).DefaultIfEmpty(0u).Max() + 1;
				string folder = Directory.CreateDirectory(Path.Combine(apps, id.ToString())).FullName;
				File.WriteAllText(Path.Combine(folder, "index.xml"), strDocIndex);
				File.Move(upload, Path.Combine(folder, "page1"));
				File.WriteAllLines(Path.Combine(folder, "pages.txt"), new[] { "page1" });
				AxDocumentCreationResult result = new AxDocumentCreationResult();
				result.Document = Describe(data.DataSourceName.ToUpper(), data.AppID, id);
				return SerializerHelper.ToXml(result);
			}
		}

		public string UploadDocumentPageStreamByRef(string sessionTicket, string docReference, string strAction, string strStreamData)
		{
			return AddPage(sessionTicket, docReference, strAction, Stream(strStreamData));
		}

		/// <summary>Adds a page uploaded before (UploadImageStream), named by the action's file path.</summary>
		public string UploadDocumentPageByRef(string sessionTicket, string docReference, string strAction)
		{
			AxPageUploadData action = (AxPageUploadData)SerializerHelper.FromXml(strAction, typeof(AxPageUploadData));
			string upload = Path.Combine(Uploads, Path.GetFileName(action.FilePath));
			if (!File.Exists(upload))
				throw Fault("UploadDocumentPage", 1002, "No uploaded page " + action.FilePath);
			string document = AddPage(sessionTicket, docReference, strAction, File.ReadAllBytes(upload));
			File.Delete(upload);
			return document;
		}

		public string UploadDocumentPage(string sessionTicket, string strDoc, string strAction)
		{
			return UploadDocumentPageByRef(sessionTicket, Reference(strDoc), strAction);
		}

		static string AddPage(string sessionTicket, string docReference, string strAction, byte[] page)
		{
			string folder = Document(sessionTicket, docReference);
			AxPageUploadData action = (AxPageUploadData)SerializerHelper.FromXml(strAction, typeof(AxPageUploadData));
			lock (Store)
			{
				List<string> pages = Pages(folder);
				string name = "page" + (Directory.GetFiles(folder, "page*").Count(p => Path.GetExtension(p) == "") + 1);
				File.WriteAllBytes(Path.Combine(folder, name), page);
				int at = Math.Max(0, Math.Min(pages.Count, action.Action == AXTypes.PageUploadAction.InsertAfter ? action.Position : action.Position - 1));
				if (action.Action == AXTypes.PageUploadAction.Replace)
					pages[at] = name;
				else
					pages.Insert(at, name);
				File.WriteAllLines(Path.Combine(folder, "pages.txt"), pages);
			}
			return DocumentXml(docReference);
		}

		public string OpenDocumentByRef(string sessionTicket, string docReference, bool openReadonly, bool checkOut, string checkoutComments)
		{
			return checkOut ? CheckOutDocumentByRef(sessionTicket, docReference, checkoutComments) : DocumentXml(Document(sessionTicket, docReference), docReference);
		}

		public string OpenDocument(string sessionTicket, string strDoc, bool openReadonly, bool checkOut, string checkoutComments)
		{
			return OpenDocumentByRef(sessionTicket, Reference(strDoc), openReadonly, checkOut, checkoutComments);
		}

		/// <summary>Checks the document out to the session (its file "checkout" holds the comment); one checked out elsewhere is refused.</summary>
		public string CheckOutDocumentByRef(string sessionTicket, string docReference, string comment)
		{
			string folder = Held(sessionTicket, docReference);
			File.WriteAllLines(Path.Combine(folder, "checkout"), new[] { sessionTicket, comment ?? "" });
			return DocumentXml(folder, docReference);
		}

		public string CheckOutDocument(string sessionTicket, string strDoc, string comment)
		{
			return CheckOutDocumentByRef(sessionTicket, Reference(strDoc), comment);
		}

		public string CheckInDocumentByRef(string sessionTicket, string docReference, string strCheckInData)
		{
			string folder = Held(sessionTicket, docReference);
			File.Delete(Path.Combine(folder, "checkout"));
			return DocumentXml(folder, docReference);
		}

		public string CheckInDocument(string sessionTicket, string strDoc, string strCheckInData)
		{
			return CheckInDocumentByRef(sessionTicket, Reference(strDoc), strCheckInData);
		}

		/// <summary>Locks the document for the session (its file "lock" holds the session); one locked elsewhere is refused.</summary>
		public string LockDocumentByRef(string sessionTicket, string docReference)
		{
			string folder = Held(sessionTicket, docReference);
			File.WriteAllText(Path.Combine(folder, "lock"), sessionTicket);
			return DocumentXml(folder, docReference);
		}

		public string LockDocument(string sessionTicket, string strDoc)
		{
			return LockDocumentByRef(sessionTicket, Reference(strDoc));
		}

		public string UnlockDocumentByRef(string sessionTicket, string docReference)
		{
			string folder = Held(sessionTicket, docReference);
			File.Delete(Path.Combine(folder, "lock"));
			return DocumentXml(folder, docReference);
		}

		public string UnlockDocument(string sessionTicket, string strDoc)
		{
			return UnlockDocumentByRef(sessionTicket, Reference(strDoc));
		}

		public void CloseDocumentByRef(string sessionTicket, string docReference, bool checkIn, string strCheckInData)
		{
			if (checkIn)
				CheckInDocumentByRef(sessionTicket, docReference, strCheckInData);
			else
				Document(sessionTicket, docReference);
		}

		public void CloseDocument(string sessionTicket, string strDoc, bool checkIn, string strCheckInData)
		{
			CloseDocumentByRef(sessionTicket, Reference(strDoc), checkIn, strCheckInData);
		}

		/// <summary>The locked documents of the data source, a row each (application, document, time).</summary>
		public string QueryLockedDocuments(string sessionTicket, string dataSource, int startPosition, int pageSize, int maxHits)
		{
			Session(sessionTicket, dataSource);
			ArrayList rows = new ArrayList();
			foreach (string lockFile in Directory.GetFiles(Path.Combine(Root, "documents", dataSource.ToUpper()), "lock", SearchOption.AllDirectories).OrderBy(f => f))
			{
				string folder = Path.GetDirectoryName(lockFile);
				AxLockResultItem row = new AxLockResultItem();
				row.AppId = int.Parse(Path.GetFileName(Path.GetDirectoryName(folder)));
				row.ObjId = int.Parse(Path.GetFileName(folder));
				row.TimeStamp = File.GetLastWriteTime(lockFile).ToString("s");
				rows.Add(row);
			}
			return Results(new AxLockDocumentResults { DataSource = dataSource }, sessionTicket, "locks", rows, startPosition, pageSize, maxHits);
		}

		public void ReleaseDocumentsLock(string sessionTicket, string dataSource, string lockedDocuments)
		{
			Session(sessionTicket, dataSource);
			foreach (AxLockResultItem row in ((AxLockDocumentResults)SerializerHelper.FromXml(lockedDocuments, typeof(AxLockDocumentResults))).Results)
				File.Delete(Path.Combine(Root, "documents", dataSource.ToUpper(), row.AppId.ToString(), row.ObjId.ToString(), "lock"));
		}

		public string DeleteDocumentByRef(string sessionTicket, string docReference)
		{
			Directory.Delete(Held(sessionTicket, docReference), true);
			return docReference;
		}

		public string DeleteDocument(string sessionTicket, string strDocPtr)
		{
			return DeleteDocumentByRef(sessionTicket, Reference(strDocPtr));
		}

		/// <summary>Deletes the documents an AxStringArray of references names; answers those deleted.</summary>
		public string DeleteDocumentsByRef(string sessionTicket, string xml)
		{
			string[] references = ((AxStringArray)SerializerHelper.FromXml(xml, typeof(AxStringArray))).Items.Cast<string>().ToArray();
			return SerializerHelper.ToXml(new AxStringArray(references.Select(r => DeleteDocumentByRef(sessionTicket, r)).ToArray()));
		}

		/// <summary>The document's pages from the 1-based start page (all of them for an amount of 0 or less).</summary>
		public string GetDocumentPageListByRef(string sessionTicket, string docReference, int startPage, int pagAmount)
		{
			string folder = Document(sessionTicket, docReference);
			List<string> pages = Pages(folder);
			ArrayList items = new ArrayList();
			for (int i = Math.Max(1, startPage); i <= pages.Count && (pagAmount <= 0 || i < Math.Max(1, startPage) + pagAmount); i++)
				items.Add(new AxPage(i, uint.Parse(Path.GetFileName(folder)), PageReference(docReference, pages[i - 1]), 1));
			AxPageArray array = new AxPageArray();
			array.Items = items;
			return SerializerHelper.ToXml(array);
		}

		public string GetDocumentPageList(string sessionTicket, string strDoc, int startPage, int pagAmount)
		{
			return GetDocumentPageListByRef(sessionTicket, Reference(strDoc), startPage, pagAmount);
		}

		/// <summary>Takes a page (its reference: the document's and the page's name) out of its document.</summary>
		public string DeleteDocumentPageByRef(string sessionTicket, string pageRef)
		{
			string docReference = pageRef.Substring(0, pageRef.LastIndexOf('/'));
			string folder = Document(sessionTicket, docReference);
			lock (Store)
				File.WriteAllLines(Path.Combine(folder, "pages.txt"), Pages(folder).Where(p => p != pageRef.Substring(pageRef.LastIndexOf('/') + 1)));
			return DocumentXml(folder, docReference);
		}

		public string DeleteDocumentPage(string sessionTicket, string dataSource, short appId, string strPage)
		{
			return DeleteDocumentPageByRef(sessionTicket, ((AxPage)SerializerHelper.FromXml(strPage, typeof(AxPage))).PageReference);
		}

		public void MoveDocumentPage(string sessionTicket, string docReference, int pageNum, int newPageNum)
		{
			string folder = Document(sessionTicket, docReference);
			lock (Store)
			{
				List<string> pages = Pages(folder);
				string page = pages[pageNum - 1];
				pages.RemoveAt(pageNum - 1);
				pages.Insert(Math.Min(pages.Count, newPageNum - 1), page);
				File.WriteAllLines(Path.Combine(folder, "pages.txt"), pages);
			}
		}

		/// <summary>
		/// Copies (or, with bMove, moves) the pages a comma list of page numbers names into a new
		/// batch under documents/&lt;data source&gt;/batches/&lt;batch name&gt;/ for the destination
		/// application; answers the batch's name.
		/// </summary>
		public string CreateBatchFromDocumentPages(string sessionTicket, string docReference, short destAppId, bool bMove, bool bIncludePageVersions, string pageList, string batchName)
		{
			string folder = Document(sessionTicket, docReference);
			Application(Session(sessionTicket, docReference.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries)[0]), destAppId);
			lock (Store)
			{
				List<string> pages = Pages(folder);
				string[] chosen = pageList.Split(',').Select(n => pages[int.Parse(n.Trim()) - 1]).ToArray();
				string batch = Directory.CreateDirectory(Path.Combine(folder, "..", "..", "batches", batchName)).FullName;
				File.WriteAllText(Path.Combine(batch, "application"), destAppId.ToString());
				foreach (string page in chosen)
					File.Copy(Path.Combine(folder, page), Path.Combine(batch, Path.GetFileName(folder) + "-" + page));
				if (bMove)
					File.WriteAllLines(Path.Combine(folder, "pages.txt"), pages.Except(chosen));
				return batchName;
			}
		}

		/// <summary>The stored file of a page the file data's version reference names (the page's reference).</summary>
		public string GetImageFile(string sessionTicket, string imageFileDataXml)
		{
			AxImageFileResult result = new AxImageFileResult();
			result.FilePath = PageFile(sessionTicket, ((AxImageFileData)SerializerHelper.FromXml(imageFileDataXml, typeof(AxImageFileData))).VersionReference);
			result.FileType = AXTypes.FileType.FT_IMAGE;
			result.SubpageCount = 1;
			return SerializerHelper.ToXml(result);
		}

		/// <summary>The page's bytes, in chunks (see Chunk).</summary>
		public string GetImageStream(string sessionTicket, string imageFileDataXml, string imageStreamDataXml)
		{
			return Chunk(File.ReadAllBytes(PageFile(sessionTicket, ((AxImageFileData)SerializerHelper.FromXml(imageFileDataXml, typeof(AxImageFileData))).VersionReference)), imageStreamDataXml);
		}

		/// <summary>The bytes of a file from the start byte asked for, at most its maximum; the rest is asked for next.</summary>
		static string Chunk(byte[] page, string imageStreamDataXml)
		{
			AxImageStreamData asked = (AxImageStreamData)SerializerHelper.FromXml(imageStreamDataXml, typeof(AxImageStreamData));
			AxImageStreamResult result = new AxImageStreamResult();
			result.FileType = AXTypes.FileType.FT_IMAGE;
			result.SubpageCount = 1;
			result.Size = page.Length;
			result.StartByte = asked.StartByte;
			result.ImageBytes = page.Skip((int)asked.StartByte).Take(asked.MaxByte).ToArray();
			result.ByteAmount = result.ImageBytes.Length;
			result.IsContinue = asked.StartByte + result.ByteAmount < page.Length;
			if (result.IsContinue)
				result.NextStreamDataRequest = new AxImageStreamData { StartByte = asked.StartByte + result.ByteAmount, MaxByte = asked.MaxByte };
			return SerializerHelper.ToXml(result);
		}

		public string GetFileInfo(string sessionTicket, string pageRef, short version)
		{
			AxFileInfo info = new AxFileInfo();
			info.ObjRef = pageRef;
			info.FileType = AXTypes.FileType.FT_IMAGE;
			info.FileSize = new FileInfo(PageFile(sessionTicket, pageRef)).Length;
			info.SubpageCount = 1;
			return SerializerHelper.ToXml(info);
		}

		/// <summary>The stand-in's address that lists the document's page references (Program answers it).</summary>
		public string GetDocumentDisplayUrlByRef(string sessionTicket, string docReference)
		{
			Document(sessionTicket, docReference);
			return BaseUrl + "AxServicesInterface.asmx?docref=" + Uri.EscapeDataString(docReference);
		}

		public string GetDocumentDisplayUrl(string sessionTicket, string strDocPtr)
		{
			return GetDocumentDisplayUrlByRef(sessionTicket, Reference(strDocPtr));
		}

		/// <summary>The page references of a document, for its display address.</summary>
		public static string Display(string docReference)
		{
			return string.Join("\n", Pages(Folder(docReference)).Select(p => PageReference(docReference, p)));
		}

		/// <summary>This stand-in's address as the request reached it, set by Program.</summary>
		[ThreadStatic]
		public static string BaseUrl;

		/// <summary>The stored file of a page reference (the document's reference and the page's name).</summary>
		static string PageFile(string ticket, string pageRef)
		{
			string folder = Document(ticket, pageRef.Substring(0, pageRef.LastIndexOf('/')));
			string page = pageRef.Substring(pageRef.LastIndexOf('/') + 1);
			if (!Pages(folder).Contains(page))
				throw Fault("Page", 1007, "No page " + pageRef);
			return Path.Combine(folder, page);
		}

		public string GetJobQueueList(string sessionTicket, string dataSource)
		{
			Session(sessionTicket, dataSource);
			lock (Store)
				return SerializerHelper.ToXml(new AxJobQueueArray(new ArrayList(JobQueues(dataSource).Root.Elements("JobQueue").Select(q => new AxJobQueue((int)q.Attribute("id"),
					(AxJobQueue.AxJobQueueType)Enum.Parse(typeof(AxJobQueue.AxJobQueueType), (string)q.Attribute("type")), (string)q.Attribute("name"), (string)q.Attribute("desc"), AxJobQueue.QueueStatus.Unlocked)).ToArray())));
		}

		public string GetJobList(string sessionTicket, string dataSource, string queueName)
		{
			Session(sessionTicket, dataSource);
			lock (Store)
				return SerializerHelper.ToXml(new AxJobArray(new ArrayList(Queue(JobQueues(dataSource), queueName).Elements("Job").Select(j => new AxJob((int)j.Attribute("id"), j.Elements("Element").Count(),
					(string)j.Attribute("desc"), 0, 0, (AxJob.JobStatus)Enum.Parse(typeof(AxJob.JobStatus), (string)j.Attribute("status")), (string)j.Attribute("status"), "", (string)j.Attribute("submitted"), "")).ToArray())));
		}

		public string GetJobElementList(string sessionTicket, string dataSource, string queueName, int jobId)
		{
			Session(sessionTicket, dataSource);
			lock (Store)
				return SerializerHelper.ToXml(new AxJobElementArray(new ArrayList(Job(JobQueues(dataSource), queueName, jobId).Elements("Element").Select(e => new AxJobElement((int)e.Attribute("num"), (short)(int)e.Attribute("app"),
					(uint)e.Attribute("doc"), (int)e.Attribute("page"), 1, (string)e.Attribute("status") == "DONE" ? AxJobElement.AxJobElementStatus.DONE : AxJobElement.AxJobElementStatus.PENDING, (string)e.Attribute("desc"))).ToArray())));
		}

		/// <summary>The jobs are waiting again, their elements pending.</summary>
		public void ResubmitJobs(string sessionTicket, string dataSource, string queueName, int[] jobIds)
		{
			Session(sessionTicket, dataSource);
			lock (Store)
			{
				XDocument queues = JobQueues(dataSource);
				foreach (int id in jobIds)
				{
					XElement job = Job(queues, queueName, id);
					job.SetAttributeValue("status", AxJob.JobStatus.Waiting);
					job.Elements("Element").ToList().ForEach(e => e.SetAttributeValue("status", "PENDING"));
				}
				queues.Save(JobQueuesFile(dataSource));
			}
		}

		public void DeleteJobs(string sessionTicket, string dataSource, string queueName, int[] jobIds)
		{
			Session(sessionTicket, dataSource);
			lock (Store)
			{
				XDocument queues = JobQueues(dataSource);
				foreach (int id in jobIds)
					Job(queues, queueName, id).Remove();
				queues.Save(JobQueuesFile(dataSource));
			}
		}

		/// <summary>Adds a waiting job to the queue with an element for each of the document's pages.</summary>
		public void SubmitFullTextJobByRef(string sessionTicket, string queueName, string docReference)
		{
			string folder = Document(sessionTicket, docReference);
			string[] parts = docReference.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
			lock (Store)
			{
				XDocument queues = JobQueues(parts[0]);
				XElement queue = Queue(queues, queueName);
				int id = queue.Elements("Job").Select(j => (int)j.Attribute("id")).DefaultIfEmpty(0).Max() + 1;
				queue.Add(new XElement("Job", new XAttribute("id", id), new XAttribute("desc", docReference), new XAttribute("status", AxJob.JobStatus.Waiting), new XAttribute("submitted", DateTime.Now.ToString("s")),
					Pages(folder).Select((page, i) => new XElement("Element", new XAttribute("num", i + 1), new XAttribute("app", parts[2]), new XAttribute("doc", parts[3]), new XAttribute("page", i + 1), new XAttribute("status", "PENDING"), new XAttribute("desc", page)))));
				queues.Save(JobQueuesFile(parts[0]));
				// The text full-text searches look in: each page's bytes read as UTF-8 text, a line a page (no OCR).
				File.WriteAllLines(Path.Combine(folder, "fulltext.txt"), Pages(folder).Select(page => Encoding.UTF8.GetString(File.ReadAllBytes(Path.Combine(folder, page))).Replace('\n', ' ')));
			}
		}

		public void SubmitFullTextJob(string sessionTicket, string queueName, string strDocPtr)
		{
			SubmitFullTextJobByRef(sessionTicket, queueName, Reference(strDocPtr));
		}

		static string JobQueuesFile(string dataSource)
		{
			return Path.Combine(Directory.CreateDirectory(Path.Combine(Root, "documents", dataSource.ToUpper())).FullName, "jobqueues.xml");
		}

		/// <summary>The data source's job queues as the stand-in keeps them: at first those of data.xml.</summary>
		static XDocument JobQueues(string dataSource)
		{
			string file = JobQueuesFile(dataSource);
			return File.Exists(file) ? XDocument.Load(file) : new XDocument(new XElement("JobQueues", DataSource(dataSource).Elements("JobQueue")));
		}

		static XElement Queue(XDocument queues, string queueName)
		{
			XElement queue = queues.Root.Elements("JobQueue").FirstOrDefault(q => (string)q.Attribute("name") == queueName);
			if (queue == null)
				throw Fault("JobQueue", 1008, "No job queue " + queueName);
			return queue;
		}

		static XElement Job(XDocument queues, string queueName, int jobId)
		{
			XElement job = Queue(queues, queueName).Elements("Job").FirstOrDefault(j => (int)j.Attribute("id") == jobId);
			if (job == null)
				throw Fault("JobQueue", 1009, "No job " + jobId + " in " + queueName);
			return job;
		}

		/// <summary>The page's annotations: an Annotations element of elements with an id (none at first).</summary>
		public string GetDocumentPageAnnotationsByRef(string sessionTicket, string pageRef)
		{
			return Annotations(sessionTicket, pageRef).ToString();
		}

		/// <summary>
		/// Adds the annotations given (one element, or an Annotations element of them) and replaces those of
		/// the same id; with updateOnly it only replaces.
		/// </summary>
		public void ModifyDocumentPageAnnotationByRef(string sessionTicket, string pageRef, string xmlAnno, bool updateOnly)
		{
			XElement annotations = Annotations(sessionTicket, pageRef);
			XElement given = XElement.Parse(xmlAnno);
			foreach (XElement annotation in given.Name == "Annotations" ? given.Elements().ToArray() : new[] { given })
			{
				XElement old = annotations.Elements().FirstOrDefault(a => (string)a.Attribute("id") == (string)annotation.Attribute("id"));
				if (old != null)
					old.ReplaceWith(annotation);
				else if (!updateOnly)
					annotations.Add(annotation);
			}
			annotations.Save(PageFile(sessionTicket, pageRef) + ".annotations.xml");
		}

		public void DeleteDocumentPageAnnotationByIdStringByRef(string sessionTicket, string pageRef, string idString)
		{
			XElement annotations = Annotations(sessionTicket, pageRef);
			annotations.Elements().Where(a => (string)a.Attribute("id") == idString).Remove();
			annotations.Save(PageFile(sessionTicket, pageRef) + ".annotations.xml");
		}

		/// <summary>The references of the document's pages that hold an annotation of that id (an AxStringArray).</summary>
		public string FindDocumentPageFromIdStringByRef(string sessionTicket, string docRef, string idString, bool bAllVersions)
		{
			return SerializerHelper.ToXml(new AxStringArray(Pages(Document(sessionTicket, docRef)).Select(p => PageReference(docRef, p))
				.Where(page => Annotations(sessionTicket, page).Elements().Any(a => (string)a.Attribute("id") == idString)).ToArray()));
		}

		/// <summary>The page's annotations become those the stream holds (their XML); answers them.</summary>
		public string UpdateAnnotationFromStream(string sessionTicket, string pageRef, short version, string streamXML)
		{
			XElement annotations = XElement.Parse(Encoding.UTF8.GetString(Stream(streamXML)));
			annotations.Save(PageFile(sessionTicket, pageRef) + ".annotations.xml");
			return annotations.ToString();
		}

		/// <summary>The data source's annotation groups from data.xml.</summary>
		public string GetAnnGroupSecurityMgr(string sessionTicket, string dataSource)
		{
			return new XElement("AnnotationGroups", Session(sessionTicket, dataSource).Elements("AnnotationGroup")).ToString();
		}

		static XElement Annotations(string ticket, string pageRef)
		{
			string file = PageFile(ticket, pageRef) + ".annotations.xml";
			return File.Exists(file) ? XElement.Load(file) : new XElement("Annotations");
		}

		/// <summary>The form overlays of that name in the data source (the store), from data.xml.</summary>
		public string GetFormOverlaysByName(string sessionTicket, string storeName, string formName)
		{
			ArrayList forms = new ArrayList();
			foreach (XElement f in Session(sessionTicket, storeName).Elements("FormOverlay").Where(f => (string)f.Attribute("name") == formName))
				forms.Add(new AxFormOverlayItem { FormID = (int)f.Attribute("id"), Name = formName, Type = (AxFormOverlayItem.FormTypes)Enum.Parse(typeof(AxFormOverlayItem.FormTypes), (string)f.Attribute("type")),
					Left = (float)f.Attribute("left"), Top = (float)f.Attribute("top") });
			return SerializerHelper.ToXml(new AxFormOverlayItemArray(forms));
		}

		/// <summary>The file reference of the form overlay a pointer names, for DownloadImageStream.</summary>
		public string GetFormOverlayFileByName(string sessionTicket, string storeName, string formPointer)
		{
			AxFormOverlayPointer form = (AxFormOverlayPointer)SerializerHelper.FromXml(formPointer, typeof(AxFormOverlayPointer));
			return "FormOverlay/" + form.Name + "/" + form.Type;
		}

		/// <summary>The rubber stamps of the application, from data.xml.</summary>
		public string GetRubberStampListByAppId(string sessionTicket, string dataSource, short appId)
		{
			XElement app = Application(Session(sessionTicket, dataSource), appId);
			return SerializerHelper.ToXml(DataSource(dataSource).Elements("RubberStamp").Where(r => (int)r.Attribute("app") == appId)
				.Select(r => new AxRubberStamp { Name = (string)r.Attribute("name"), Desc = (string)r.Attribute("desc"), AppName = (string)app.Attribute("name") }).ToArray());
		}

		public string GetRubberStampFile(string sessionTicket, string dataSource, string rubberStampXml)
		{
			Session(sessionTicket, dataSource);
			return "RubberStamp/" + ((AxRubberStamp)SerializerHelper.FromXml(rubberStampXml, typeof(AxRubberStamp))).Name;
		}

		/// <summary>
		/// A form overlay's or a rubber stamp's file (its text in data.xml), in chunks; the reference
		/// is the element's name, its name and, for a form, its type.
		/// </summary>
		public string DownloadImageStream(string sessionTicket, string dataSource, string rubberStamp, string xmlStreamData)
		{
			string[] parts = rubberStamp.Split('/');
			XElement file = Session(sessionTicket, dataSource).Elements(parts[0]).FirstOrDefault(e => (string)e.Attribute("name") == parts[1] && (parts.Length < 3 || (string)e.Attribute("type") == parts[2]));
			if (file == null)
				throw Fault("Download", 1010, "No file " + rubberStamp);
			return Chunk(Encoding.UTF8.GetBytes(file.Value), xmlStreamData);
		}

		/// <summary>The permission flags of data.xml (a boolean mask each).</summary>
		public string GetPermissionsDefinition(string sessionTicket)
		{
			Session(sessionTicket, null);
			XElement permissions = Data.Element("Permissions");
			return new XElement("boolean_masks", new XAttribute("node_type", (string)permissions.Attribute("node_type")),
				permissions.Elements("Flag").Select(f => new XElement((string)f.Attribute("name"), new XAttribute("code", (int)f.Attribute("code"))))).ToString();
		}

		/// <summary>
		/// The session's user's access to the data source's applications (the resources, in their
		/// order): all of them, or those of the bits of the hexadecimal mask data.xml gives the user.
		/// </summary>
		public string GetUserPermissions(string sessionTicket, string dataSource)
		{
			XElement[] apps = Session(sessionTicket, dataSource).Elements("Application").ToArray();
			string name;
			lock (Sessions)
				name = Users[sessionTicket];
			string access = (string)Data.Elements("User").First(u => (string)u.Attribute("name") == name).Attribute("access") ?? "all";
			return new XElement("permissions", new XAttribute("domain", dataSource.ToUpper()), new XAttribute("separator", "/"),
				new XElement("rs_set", access == "all" ? new XAttribute("all", "true") : new XAttribute("raccess", access),
					apps.Select((app, i) => new XElement("r" + i, new XAttribute("path", dataSource.ToUpper() + "/" + (string)app.Attribute("name")))))).ToString();
		}

		/// <summary>The open sessions, a row each (its ticket, start, data sources).</summary>
		public string QueryUserSessions(string sessionTicket, int startPosition, int pageSize, int maxHits)
		{
			Session(sessionTicket, null);
			ArrayList rows = new ArrayList();
			lock (Sessions)
				foreach (KeyValuePair<string, HashSet<string>> session in Sessions.OrderBy(x => Started[x.Key]))
				{
					AxUserSessionResultItem row = new AxUserSessionResultItem();
					row.SessionID = session.Key;
					row.CreateTime = row.LastAccessTime = Started[session.Key].ToString("s");
					row.DataSources.AddRange(session.Value.Select(d => new AxUserSessionDataSource { DataSourceName = d }).ToArray());
					rows.Add(row);
				}
			return Results(new AxUserSessionResults(), sessionTicket, "sessions", rows, startPosition, pageSize, maxHits);
		}

		public string BrowseUserSessionResults(string sessionTicket, int startPosition, int pageSize)
		{
			return Results(new AxUserSessionResults(), sessionTicket, "sessions", null, startPosition, pageSize, 0);
		}

		/// <summary>Ends the sessions an AxStringArray of tickets names.</summary>
		public void KillUserSessions(string sessionTicket, string sessionIdsList)
		{
			Session(sessionTicket, null);
			foreach (string ticket in ((AxStringArray)SerializerHelper.FromXml(sessionIdsList, typeof(AxStringArray))).Items)
				Logout(ticket);
		}

		/// <summary>The data source's IRM groups and their members, from data.xml.</summary>
		public string GetIrmMembers(string sessionTicket, string dataSource)
		{
			AxIrmGroupCollection groups = new AxIrmGroupCollection();
			foreach (XElement g in Session(sessionTicket, dataSource).Elements("IrmGroup"))
			{
				AxIrmGroup group = new AxIrmGroup((string)g.Attribute("name"), (AxIrmGroup.AxIrmGroupType)Enum.Parse(typeof(AxIrmGroup.AxIrmGroupType), (string)g.Attribute("type")));
				foreach (XElement member in g.Elements("Member"))
					group.GroupMembers.Add(new AxIrmIdentity(member.Value, AxIrmIdentity.AxIrmIdentityType.IRMSharedSecretUser));
				groups.Add(group);
			}
			return SerializerHelper.ToXml(groups);
		}

		/// <summary>The IRM policy templates of the document's application, from data.xml.</summary>
		public string GetIrmPolicyTemplates(string sessionTicket, string docReference, int rsID)
		{
			Document(sessionTicket, docReference);
			string[] parts = docReference.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
			AxIrmPolicyInfoCollection policies = new AxIrmPolicyInfoCollection();
			foreach (XElement p in Application(DataSource(parts[0]), short.Parse(parts[2])).Elements("IrmPolicy"))
			{
				AxIrmPolicyInfo policy = new AxIrmPolicyInfo((string)p.Attribute("name"), AxIrmPolicyInfo.AxIrmPolicyType.GlobalTemplate, null);
				foreach (XElement member in p.Elements("Member"))
					policy.AllowedIdentities.Add(new AxIrmIdentity(member.Value, AxIrmIdentity.AxIrmIdentityType.IRMGroup));
				policies.Add(policy);
			}
			return SerializerHelper.ToXml(policies);
		}

		/// <summary>The indexes of the application's stored documents that hold the query's values (see Matching).</summary>
		public string QueryApplicationIndexesByAppId(string sessionTicket, string dataSource, short appId, bool outerJoin, bool ingnoreTimestamp, string xml, int startPosition, int pageSize, int maxSize)
		{
			Application(Session(sessionTicket, dataSource), appId);
			ArrayList rows = Matching(dataSource, appId, ((AxDocumentIndexQueryData)SerializerHelper.FromXml(xml, typeof(AxDocumentIndexQueryData))).Fields);
			return Results(new AxDocumentIndexResults { DataSource = dataSource, AppId = appId }, sessionTicket, "indexes " + appId, rows, startPosition, pageSize, maxSize);
		}

		public string QueryApplicationIndexesByAppName(string sessionTicket, string dataSource, string appName, bool outerJoin, bool ingnoreTimestamp, string xml, int startPosition, int pageSize, int maxSize)
		{
			return QueryApplicationIndexesByAppId(sessionTicket, dataSource, AppId(sessionTicket, dataSource, appName), outerJoin, ingnoreTimestamp, xml, startPosition, pageSize, maxSize);
		}

		public string BrowseApplicationIndexResultsByAppId(string sessionTicket, string dataSource, short appId, int startPosition, int pageSize)
		{
			return Results(new AxDocumentIndexResults { DataSource = dataSource, AppId = appId }, sessionTicket, "indexes " + appId, null, startPosition, pageSize, 0);
		}

		public string BrowseApplicationIndexResultsByAppName(string sessionTicket, string dataSource, string appName, int startPosition, int pageSize)
		{
			return BrowseApplicationIndexResultsByAppId(sessionTicket, dataSource, AppId(sessionTicket, dataSource, appName), startPosition, pageSize);
		}

		/// <summary>The stored documents of the query's application that hold its values, a row each; the query is saved when asked.</summary>
		public string QueryDocuments(string sessionTicket, string dataSource, string queryDataXml, int startPosition, int pageSize, int maxSize, bool saveQuery, bool saveQueryPrivate)
		{
			AxQueryData query = (AxQueryData)SerializerHelper.FromXml(queryDataXml, typeof(AxQueryData));
			XElement app = Application(Session(sessionTicket, dataSource), query.Appid);
			ArrayList rows = new ArrayList();
			string[] words = query.FTQuery == null ? new string[0] : query.FTQuery.FTSearchCriteria.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
			lock (LastResults)
				FullTextWords[sessionTicket] = words;
			foreach (AxDocumentIndex index in Matching(dataSource, query.Appid, query.Fields).Cast<AxDocumentIndex>().Where(i => words.Length == 0 || Hits(sessionTicket, Path.Combine(Root, "documents", dataSource.ToUpper(), query.Appid.ToString(), i.ID.ToString())).Any()))
			{
				AxSearchResultItem row = new AxSearchResultItem();
				row.ID = index.ID;
				row.DocId = (uint)index.ID;
				row.AppId = query.Appid;
				row.AppName = (string)app.Attribute("name");
				row.Fields = index.Fields;
				rows.Add(row);
			}
			if (saveQuery)
				SaveQuery(sessionTicket, dataSource, queryDataXml, saveQueryPrivate);
			return Results(new AxSearchResults { DataSource = dataSource, AppId = query.Appid }, sessionTicket, "documents " + query.Appid, rows, startPosition, pageSize, maxSize);
		}

		public string BrowseDocumentResults(string sessionTicket, string dataSource, short appid, int startPosition, int pageSize)
		{
			return Results(new AxSearchResults { DataSource = dataSource, AppId = appid }, sessionTicket, "documents " + appid, null, startPosition, pageSize, 0);
		}

		/// <summary>Keeps the query (documents/&lt;data source&gt;/queries.xml) among the application's stored queries.</summary>
		public void SaveQuery(string sessionTicket, string dataSource, string queryDataXml, bool saveQueryPrivate)
		{
			AxQueryData query = (AxQueryData)SerializerHelper.FromXml(queryDataXml, typeof(AxQueryData));
			Application(Session(sessionTicket, dataSource), query.Appid);
			AddSavedQuery(dataSource, query.Appid, query.Name ?? "", !saveQueryPrivate, null);
		}

		/// <summary>Keeps a cross-application query's configuration as a saved query of that name; its id goes into the configuration.</summary>
		public void SaveCAQConfiguration(string sessionTicket, string datasource, string queryName, string caqConfigurationXml)
		{
			Session(sessionTicket, datasource);
			AxCAQConfiguration configuration = (AxCAQConfiguration)SerializerHelper.FromXml(caqConfigurationXml, typeof(AxCAQConfiguration));
			AddSavedQuery(datasource, 0, queryName, true, configuration);
		}

		public string GetCAQConfiguration(string sessionTicket, string datasource, int queryId)
		{
			Session(sessionTicket, datasource);
			lock (Store)
			{
				XElement query = SavedQueries(datasource).Root.Elements().FirstOrDefault(q => (int)q.Attribute("id") == queryId && (int)q.Attribute("app") == 0);
				if (query == null)
					throw Fault("Query", 1014, "No cross-application query " + queryId);
				return query.Value;
			}
		}

		/// <summary>Refused: Windows authentication is not to be had here.</summary>
		public string WindowsLogin(string sessionTicket, string dataSourceName, int features)
		{
			throw Fault("WindowsLogin", 1015, "Windows authentication is not available at this server.");
		}

		/// <summary>A licence stand-in: the viewer licence is always refused.</summary>
		public string GetAxViewerLicense(string sessionTicket, out string appXtenderUrl, out byte[] verifyData)
		{
			throw Fault("License", 1016, "No viewer licence.");
		}

		/// <summary>The index of one document, as a result set to browse.</summary>
		public string QueryDocumentIndexesByRef(string sessionTicket, string docReference, int startPos, int pageSize, int maxHits)
		{
			string[] parts = docReference.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
			return Results(new AxDocumentIndexResults { DataSource = parts[0], AppId = short.Parse(parts[2]) }, sessionTicket, "document " + docReference,
				new ArrayList { Index(Document(sessionTicket, docReference)) }, startPos, pageSize, maxHits);
		}

		public string QueryDocumentIndexes(string sessionTicket, string strDocPtr, int startPos, int pageSize, int maxHits)
		{
			return QueryDocumentIndexesByRef(sessionTicket, Reference(strDocPtr), startPos, pageSize, maxHits);
		}

		public string BrowseDocumentIndexResultsByRef(string sessionTicket, string docReference, int startPos, int pageSize)
		{
			Document(sessionTicket, docReference);
			return Results(new AxDocumentIndexResults(), sessionTicket, "document " + docReference, null, startPos, pageSize, 0);
		}

		public string BrowseDocumentIndexResults(string sessionTicket, string strDocPtr, int startPos, int pageSize)
		{
			return BrowseDocumentIndexResultsByRef(sessionTicket, Reference(strDocPtr), startPos, pageSize);
		}

		public string GetDocumentIndexForEdit(string sessionTicket, string docReference, int rsID)
		{
			return SerializerHelper.ToXml(Index(Document(sessionTicket, docReference)));
		}

		/// <summary>The key-reference rows of the application that hold the query's values, each as a whole index.</summary>
		public string QueryAutoIndexesByAppId(string sessionTicket, string dataSource, short appId, string xmlIndex, bool ignoreTS, int startPos, int pageSize, int maxHits)
		{
			XElement app = Application(Session(sessionTicket, dataSource), appId);
			AxFieldValue[] wanted = ((AxDocumentIndexQueryData)SerializerHelper.FromXml(xmlIndex, typeof(AxDocumentIndexQueryData))).Fields.Cast<AxFieldValue>().Where(f => !string.IsNullOrEmpty(f.Value)).ToArray();
			ArrayList rows = new ArrayList();
			foreach (XElement row in app.Elements("Reference").Elements("Row").Where(r => wanted.All(w => r.Elements("Value").Any(v => (int)v.Attribute("field") == w.ID && v.Value == w.Value))))
			{
				AxDocumentIndex index = new AxDocumentIndex();
				index.ID = rows.Count + 1;
				foreach (XElement field in app.Elements("Field"))
					index.Fields.Add(new AxFieldValue((short)(int)field.Attribute("id"), row.Elements("Value").Where(v => (int)v.Attribute("field") == (int)field.Attribute("id")).Select(v => v.Value).FirstOrDefault() ?? ""));
				rows.Add(index);
			}
			return Results(new AxDocumentIndexResults { DataSource = dataSource, AppId = appId }, sessionTicket, "auto " + appId, rows, startPos, pageSize, maxHits);
		}

		public string BrowseAutoIndexResultsByAppId(string sessionTicket, string dataSource, short appId, int startPos, int pageSize)
		{
			return Results(new AxDocumentIndexResults { DataSource = dataSource, AppId = appId }, sessionTicket, "auto " + appId, null, startPos, pageSize, 0);
		}

		/// <summary>How often the words of the session's last full-text query stand in the document's kept text.</summary>
		public int GetFullTextHitCountByRef(string sessionTicket, string docReference)
		{
			return Hits(sessionTicket, Document(sessionTicket, docReference)).Count();
		}

		public int GetFullTextHitCount(string sessionTicket, string strDocPtr)
		{
			return GetFullTextHitCountByRef(sessionTicket, Reference(strDocPtr));
		}

		/// <summary>Where a hit stands: its page, offset and word.</summary>
		public string GetFullTextHitInfoByRef(string sessionTicket, string docReference, int hitIndex)
		{
			AxFullTextHit hit = Hits(sessionTicket, Document(sessionTicket, docReference)).ElementAtOrDefault(hitIndex);
			if (hit == null)
				throw Fault("FullText", 1012, "No hit " + hitIndex);
			hit.ID = hitIndex;
			return SerializerHelper.ToXml(hit);
		}

		public string GetFullTextHitInfo(string sessionTicket, string strDocPtr, int hitIndex)
		{
			return GetFullTextHitInfoByRef(sessionTicket, Reference(strDocPtr), hitIndex);
		}

		/// <summary>Each place a word of the session's last full-text query stands in the document's kept text (none before its full-text job).</summary>
		static IEnumerable<AxFullTextHit> Hits(string ticket, string folder)
		{
			string[] words;
			lock (LastResults)
				FullTextWords.TryGetValue(ticket, out words);
			string file = Path.Combine(folder, "fulltext.txt");
			string[] text = File.Exists(file) ? File.ReadAllLines(file) : new string[0];
			for (int page = 0; page < text.Length; page++)
				foreach (string word in words ?? new string[0])
					for (int at = text[page].IndexOf(word, StringComparison.OrdinalIgnoreCase); at >= 0; at = text[page].IndexOf(word, at + word.Length, StringComparison.OrdinalIgnoreCase))
						yield return new AxFullTextHit { PageID = page + 1, Offset = at, Length = word.Length, WordList = new ArrayList { new AxFTWordInstance { Instance = 1, Text = text[page].Substring(at, word.Length) } } };
		}

		/// <summary>
		/// Copies the pages of the range asked for ("1-2,4"; all when empty) as they are stored (no
		/// rendering) to documents/exports/&lt;job key&gt;/; answers the job key.
		/// </summary>
		public string ExportDocumentPagesByRef(string sessionTicket, string docReference, string strExportData)
		{
			string folder = Document(sessionTicket, docReference);
			List<string> pages = Pages(folder);
			string range = ((AxDocumentExportData)SerializerHelper.FromXml(strExportData, typeof(AxDocumentExportData))).PageRange;
			IEnumerable<int> chosen = string.IsNullOrEmpty(range) ? Enumerable.Range(1, pages.Count) : range.Split(',').SelectMany(part =>
				{
					string[] ends = part.Split('-');
					return Enumerable.Range(int.Parse(ends[0]), int.Parse(ends[ends.Length - 1]) - int.Parse(ends[0]) + 1);
				});
			string key = Guid.NewGuid().ToString("N");
			string exports = Directory.CreateDirectory(Path.Combine(Root, "documents", "exports", key)).FullName;
			string[] names = chosen.Select(page => pages[page - 1]).ToArray();
			foreach (string name in names)
				File.Copy(Path.Combine(folder, name), Path.Combine(exports, name));
			File.WriteAllLines(Path.Combine(exports, "exported.txt"), new[] { docReference }.Concat(names));
			return key;
		}

		public string ExportDocumentPages(string sessionTicket, string strDocPtr, string strExportData)
		{
			return ExportDocumentPagesByRef(sessionTicket, Reference(strDocPtr), strExportData);
		}

		/// <summary>The files an export wrote, or, without files, the references of the pages it exported.</summary>
		public string GetExportDocumentPagesResult(string sessionTicket, string currentDataSource, string currentJobKey, bool files)
		{
			Session(sessionTicket, null);
			string exports = Path.Combine(Root, "documents", "exports", Path.GetFileName(currentJobKey));
			if (!Directory.Exists(exports))
				throw Fault("Export", 1013, "No export " + currentJobKey);
			string[] exported = File.ReadAllLines(Path.Combine(exports, "exported.txt"));
			return SerializerHelper.ToXml(new AxStringArray(exported.Skip(1).Select(name => files ? Path.Combine(exports, name) : PageReference(exported[0], name)).ToArray()));
		}

		/// <summary>The stored documents of the application whose index holds every value the query fields give (by field id).</summary>
		static ArrayList Matching(string dataSource, short appId, ArrayList queryFields)
		{
			AxFieldValue[] wanted = queryFields.Cast<AxFieldValue>().Where(f => !string.IsNullOrEmpty(f.Value)).ToArray();
			string apps = Path.Combine(Root, "documents", dataSource.ToUpper(), appId.ToString());
			return new ArrayList((Directory.Exists(apps) ? Directory.GetDirectories(apps) : new string[0]).OrderBy(d => int.Parse(Path.GetFileName(d))).Select(Index)
				.Where(index => wanted.All(w => index.Fields.Cast<AxFieldValue>().Any(v => v.ID == w.ID && v.Value == w.Value))).ToArray());
		}

		/// <summary>A stored document's index, its id the document's.</summary>
		static AxDocumentIndex Index(string folder)
		{
			AxDocumentIndex index = (AxDocumentIndex)SerializerHelper.FromXml(File.ReadAllText(Path.Combine(folder, "index.xml")), typeof(AxDocumentIndex));
			index.ID = int.Parse(Path.GetFileName(folder));
			index.DocID = (uint)index.ID;
			return index;
		}

		static short AppId(string sessionTicket, string dataSource, string appName)
		{
			XElement app = Session(sessionTicket, dataSource).Elements("Application").FirstOrDefault(a => (string)a.Attribute("name") == appName);
			if (app == null)
				throw Fault("Application", 1004, "No application " + appName);
			return (short)(int)app.Attribute("id");
		}

		static string SavedQueriesFile(string dataSource)
		{
			return Path.Combine(Directory.CreateDirectory(Path.Combine(Root, "documents", dataSource.ToUpper())).FullName, "queries.xml");
		}

		static XDocument SavedQueries(string dataSource)
		{
			string file = SavedQueriesFile(dataSource);
			return File.Exists(file) ? XDocument.Load(file) : new XDocument(new XElement("Queries"));
		}

		/// <summary>
		/// Saves a query of the application (0: a cross-application query, whose configuration is kept
		/// with it and given the query's id) under the next id after data.xml's and the saved ones.
		/// </summary>
		static void AddSavedQuery(string dataSource, short appId, string name, bool isPublic, AxCAQConfiguration configuration)
		{
			lock (Store)
			{
				XDocument saved = SavedQueries(dataSource);
				int id = DataSource(dataSource).Descendants("Query").Concat(saved.Root.Elements()).Select(q => (int)q.Attribute("id")).DefaultIfEmpty(0).Max() + 1;
				if (configuration != null)
					configuration.QueryID = id;
				saved.Root.Add(new XElement("Query", new XAttribute("id", id), new XAttribute("app", appId), new XAttribute("name", name), new XAttribute("public", isPublic),
					configuration == null ? null : SerializerHelper.ToXml(configuration)));
				saved.Save(SavedQueriesFile(dataSource));
			}
		}

		/// <summary>
		/// A page of query results from the 0-based start position (all for a page size of 0 or less),
		/// of the rows given (at most maxHits of them, when more than 0), which are kept for browsing
		/// under the kind of query, or, with none given, of those kept.
		/// </summary>
		static string Results(AxQueryResults results, string ticket, string kind, ArrayList rows, int startPosition, int pageSize, int maxHits)
		{
			lock (LastResults)
			{
				if (rows != null)
					LastResults[ticket + " " + kind] = new ArrayList(rows.Cast<object>().Take(maxHits > 0 ? maxHits : rows.Count).ToArray());
				else if (!LastResults.TryGetValue(ticket + " " + kind, out rows))
					throw Fault("Browse", 1011, "No query to browse");
				rows = LastResults[ticket + " " + kind];
			}
			results.Results = new ArrayList(rows.Cast<object>().Skip(Math.Max(0, startPosition)).Take(pageSize > 0 ? pageSize : rows.Count).ToArray());
			results.Count = results.Results.Count;
			results.Total = results.TotalInRepository = rows.Count;
			results.StartPosition = startPosition;
			return SerializerHelper.ToXml(results);
		}

		/// <summary>
		/// Finds the reference row whose key fields hold the index's values and answers an index with
		/// every field of the application, the data fields taken from that row; with no such row (or no
		/// key given) the data fields are left empty, as the client expects of its server.
		/// </summary>
		public string LookupKeyReferenceByAppId(string sessionTicket, string dataSource, short appId, string xmlIndex)
		{
			XElement app = Application(Session(sessionTicket, dataSource), appId);
			AxDocumentIndex index = (AxDocumentIndex)SerializerHelper.FromXml(xmlIndex, typeof(AxDocumentIndex));
			Dictionary<int, string> keys = index.Fields.Cast<AxFieldValue>().ToDictionary(v => (int)v.ID, v => v.Value);
			XElement row = app.Elements("Reference").Elements("Row").FirstOrDefault(r => keys.All(k => r.Elements("Value").Any(v => (int)v.Attribute("field") == k.Key && v.Value == k.Value)));
			AxDocumentIndex result = new AxDocumentIndex();
			foreach (XElement field in app.Elements("Field"))
			{
				int id = (int)field.Attribute("id");
				string value = row?.Elements("Value").Where(v => (int)v.Attribute("field") == id).Select(v => v.Value).FirstOrDefault();
				result.Fields.Add(new AxFieldValue((short)id, value ?? (keys.ContainsKey(id) ? keys[id] : "")));
			}
			return SerializerHelper.ToXml(result);
		}

		static XElement DataSource(string name)
		{
			return Data.Elements("DataSource").FirstOrDefault(d => string.Equals((string)d.Attribute("name"), name, StringComparison.OrdinalIgnoreCase));
		}

		/// <summary>The data source named, which the session must be logged on to; with none named, its first.</summary>
		static XElement Session(string ticket, string dataSource)
		{
			HashSet<string> loggedIn;
			lock (Sessions)
				if (ticket == null || !Sessions.TryGetValue(ticket, out loggedIn) || (dataSource != null && !loggedIn.Contains(dataSource.ToUpper())))
					throw Fault("Session", 1000, "Not logged in.");
			return DataSource(dataSource ?? loggedIn.First());
		}

		static XElement Application(XElement dataSource, short appId)
		{
			XElement app = dataSource.Elements("Application").FirstOrDefault(a => (int)a.Attribute("id") == appId);
			if (app == null)
				throw Fault("Application", 1004, "No application " + appId);
			return app;
		}

		/// <summary>The folder of the document a reference "//DSN/DOC/app/id" names.</summary>
		static string Folder(string docReference)
		{
			string[] parts = docReference.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
			return Path.Combine(Root, "documents", parts[0].ToUpper(), parts[2], parts[3]);
		}

		/// <summary>The reference of a document's page: the document's reference and the page's name.</summary>
		static string PageReference(string docReference, string page)
		{
			return docReference.TrimEnd('/') + "/" + page;
		}

		/// <summary>The folder of the document, which the session must be logged on to the data source of.</summary>
		static string Document(string ticket, string docReference)
		{
			Session(ticket, docReference.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries)[0]);
			string folder = Folder(docReference);
			if (!Directory.Exists(folder))
				throw Fault("Document", 1005, "No document " + docReference);
			return folder;
		}

		/// <summary>The document's folder, when no other session has it locked or checked out.</summary>
		static string Held(string ticket, string docReference)
		{
			string folder = Document(ticket, docReference);
			if (new[] { "lock", "checkout" }.Select(f => Path.Combine(folder, f)).Any(f => File.Exists(f) && File.ReadAllLines(f)[0] != ticket))
				throw Fault("Document", 1006, "The document is held by another session: " + docReference);
			return folder;
		}

		static List<string> Pages(string folder)
		{
			return File.ReadAllLines(Path.Combine(folder, "pages.txt")).ToList();
		}

		/// <summary>The reference of a document a serialized pointer names.</summary>
		static string Reference(string strDoc)
		{
			return ((AxDocumentPointer)SerializerHelper.FromXml(strDoc, typeof(AxDocumentPointer))).GetDocRef();
		}

		/// <summary>The document, marked read only while it is checked out or locked.</summary>
		static string DocumentXml(string folder, string docReference)
		{
			AxDocument doc = Describe(docReference);
			doc.IsReadonly = File.Exists(Path.Combine(folder, "checkout")) || File.Exists(Path.Combine(folder, "lock"));
			return SerializerHelper.ToXml(doc);
		}

		static string DocumentXml(string docReference)
		{
			return SerializerHelper.ToXml(Describe(docReference));
		}

		static AxDocument Describe(string docReference)
		{
			string[] parts = docReference.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
			return Describe(parts[0].ToUpper(), short.Parse(parts[2]), uint.Parse(parts[3]));
		}

		static AxDocument Describe(string dataSource, short appId, uint id)
		{
			AxDocument doc = new AxDocument();
			doc.DataSourceName = dataSource;
			doc.AppID = appId;
			doc.ID = id;
			doc.Type = AXTypes.DocumentType.Document;
			doc.ObjRef = new AxDocumentPointer(dataSource, AXTypes.DocumentType.Document, appId, id).GetDocRef();
			doc.Pages = File.ReadAllLines(Path.Combine(Root, "documents", dataSource, appId.ToString(), id.ToString(), "pages.txt")).Length;
			return doc;
		}

		static byte[] Stream(string streamXml)
		{
			return ((AxStreamData)SerializerHelper.FromXml(streamXml, typeof(AxStreamData))).ImageBytes;
		}

		/// <summary>A fault whose detail AxServicesExceptionDelegate reads (module and code).</summary>
		static SoapException Fault(string module, int code, string message)
		{
			XmlDocument doc = new XmlDocument();
			XmlElement detail = doc.CreateElement(SoapException.DetailElementName.Name, SoapException.DetailElementName.Namespace);
			XmlElement error = doc.CreateElement("ax_error");
			error.SetAttribute("module", module);
			error.SetAttribute("code", code.ToString());
			detail.AppendChild(error);
			return new SoapException(message, SoapException.ClientFaultCode, "", detail);
		}
	}
}
