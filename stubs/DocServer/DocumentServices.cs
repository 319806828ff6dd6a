// Stand-in for the DocumentServices web service that TransferManager2 and LoginForm1 send batches
// through, which can't be had here. Served by Program (start.sh) on 127.0.0.1 beside the document
// server, at any address ending in DocumentServices.asmx. The credentials header is checked against
// data.xml's users; the applications are those of data.xml's first data source; the files a batch
// sends are kept under documents/batches/<batch GUID>/, those sent to a document under
// documents/files/<document id>/.
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Web.Services.Protocols;
using System.Xml.Linq;
using DMCore;

namespace DocServer
{
	public class DocumentServices
	{
		public const string Ns = "http://tempuri.org/";
		readonly XElement credentials;

		public DocumentServices(XElement header)
		{
			credentials = header?.Element((XNamespace)Ns + "CredentialsHeader");
		}

		public string AuthenticateUser()
		{
			return LoggedIn() ? "OK" : "Wrong user name or password.";
		}

		public DataSet GetAppDefinitions()
		{
			CheckCredentials();
			DataSet definitions = new DataSet();
			DataTable apps = definitions.Tables.Add("Application");
			apps.Columns.Add("name");
			apps.Columns.Add("ApplicationID");
			foreach (XElement app in Applications())
				apps.Rows.Add((string)app.Attribute("name"), (string)app.Attribute("id"));
			return definitions;
		}

		/// <summary>An empty batch of the application: its fields as definitions and document columns.</summary>
		public DataSet GetBlankBatchData(string sAppID)
		{
			CheckCredentials();
			XElement app = Applications().FirstOrDefault(a => (string)a.Attribute("id") == sAppID);
			if (app == null)
				throw new SoapException("No application " + sAppID, SoapException.ClientFaultCode);
			BatchBase batch = new BatchBase { DataSetName = sAppID };
			batch.ExtendedProperties.Add("ProfileID", int.Parse(sAppID).ToString("00000000-0000-0000-0000-000000000000"));
			batch.ExtendedProperties.Add("ProfileName", (string)app.Attribute("name"));
			foreach (XElement field in app.Elements("Field"))
			{
				bool date = (string)field.Attribute("type") == "Date";
				DataRow definition = batch.ApplicationDefinition.Rows.Add(null, int.Parse(sAppID), (string)field.Attribute("desc"), null, date ? "DateTime" : "String",
					(int?)field.Attribute("maxlength") ?? 0, ((bool?)field.Attribute("required") == true ? 1 : 0) + ((bool?)field.Attribute("readonly") == true ? 2 : 0)
					+ (((int?)field.Attribute("flags") ?? 0) & (64 | 128)), null, null, batch.ApplicationDefinition.Rows.Count + 1);
				DataColumn column = batch.Document.Columns.Add("F" + definition["FieldID"], date ? typeof(DateTime) : typeof(string));
				if (date)
					column.DateTimeMode = DataSetDateTime.Unspecified;
				else
					column.MaxLength = (int?)field.Attribute("maxlength") ?? -1;
				int ordinal = 0;
				foreach (XElement item in field.Elements("Item"))
					batch.ListDefinition.Rows.Add(definition["FieldID"], ++ordinal, item.Value);
			}
			batch.AcceptChanges();
			return batch;
		}

		/// <summary>Keeps a file of a batch (a page or its batchdata.xml); carries no credentials header.</summary>
		public string TransferFile(string batchGUID, byte[] fs, string FlName)
		{
			Keep(Folder("batches", batchGUID), Path.GetFileName(FlName), fs);
			return "OK";
		}

		public string TransferFileToDocument(string DocID, byte[] fs, string FlName, long Page)
		{
			CheckCredentials();
			Keep(Folder("files", DocID), "page" + Page + Path.GetExtension(FlName), fs);
			return "OK";
		}

		/// <summary>
		/// The date the transfer was verified (also written into the kept batch data) when every page
		/// its batchdata.xml lists has come, else the names of the files that have not.
		/// </summary>
		public string[] VerifyTransfer(string sGUID)
		{
			string folder = Folder("batches", sGUID);
			DataSet batch = Batch(folder);
			if (batch == null)
				return new[] { "batchdata.xml" };
			string[] missing = batch.Tables["Page"].Rows.Cast<DataRow>().Select(page => page["FileName"].ToString())
				.Where(file => !File.Exists(Path.Combine(folder, file))).ToArray();
			if (missing.Length > 0)
				return missing;
			DateTime verified = DateTime.Now;
			batch.Tables[0].Rows[0]["transferdate"] = verified;
			batch.WriteXml(Path.Combine(folder, "batchdata.xml"), XmlWriteMode.WriteSchema);
			return new[] { verified.ToString("yyyy-MM-dd HH:mm:ss") };
		}

		/// <summary>The batch data as the server keeps it, or none for a batch it has not been sent.</summary>
		public DataSet GetUpdatedBatchData(string GUID)
		{
			CheckCredentials();
			return Batch(Folder("batches", GUID));
		}

		bool LoggedIn()
		{
			XNamespace ns = Ns;
			return credentials != null && AxServicesInterface.KnownUser((string)credentials.Element(ns + "Username"), (string)credentials.Element(ns + "Password"));
		}

		void CheckCredentials()
		{
			if (!LoggedIn())
				throw new SoapException("Wrong user name or password.", SoapException.ClientFaultCode);
		}

		static XElement[] Applications()
		{
			return AxServicesInterface.Data.Elements("DataSource").First().Elements("Application").ToArray();
		}

		static string Folder(string kind, string name)
		{
			return Path.Combine(AxServicesInterface.Root, "documents", kind, Path.GetFileName(name));
		}

		static void Keep(string folder, string file, byte[] content)
		{
			Directory.CreateDirectory(folder);
			File.WriteAllBytes(Path.Combine(folder, file), content);
		}

		static DataSet Batch(string folder)
		{
			string file = Path.Combine(folder, "batchdata.xml");
			if (!File.Exists(file))
				return null;
			DataSet batch = new DataSet();
			batch.ReadXml(file, XmlReadMode.ReadSchema);
			return batch;
		}
	}
}
