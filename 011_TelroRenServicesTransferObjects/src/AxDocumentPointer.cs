using System;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Text;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Wrapper for document information.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	/// <seealso cref="AxDocument"/>
	[Serializable]
	[XmlRoot("AxDocPtr", Namespace="http://www.vendor.example/ax")]
	public class  AxDocumentPointer : XmlSerializable 
	{
		/// <summary>
		/// Constructs an empty document pointer.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocumentPointer() 
		{			
		}

		/// <summary>
		/// Constructs a document pointer out of the specified information.
		/// </summary>
		/// <param name="dataSourceName">Data source name.</param>
		/// <param name="docType">Document type.</param>
		/// <param name="appId">Application ID.</param>
		/// <param name="objId">Document ID.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocumentPointer(String dataSourceName, AXTypes.DocumentType docType, Int16 appId, UInt32 objId) 
		{
			// This is the only constructor that sets DocType; the other constructors leave the
			// enum at its default value.
			this.DataSourceName = dataSourceName;
			this.DocType = docType;
			this.AppId = appId;
			this.ObjId = objId;
		}

		/// <summary>
		/// Constructs a document pointer out of the specified information.
		/// </summary>
		/// <param name="dataSourceName">Data source name.</param>
		/// <param name="appId">Application ID.</param>
		/// <param name="objId">Document ID.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocumentPointer(String dataSourceName, Int16 appId, UInt32 objId) 
		{
			this.DataSourceName = dataSourceName;
			this.AppId = appId;
			this.ObjId = objId;
		}

		/// <summary>
		/// Constructs a document pointer out of the specified information.
		/// </summary>
		/// <param name="dataSourceName">Data source name.</param>
		/// <param name="appId">Application ID.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocumentPointer(String dataSourceName, Int16 appId) 
		{
			this.DataSourceName = dataSourceName;
			this.AppId = appId;
		}

		/// <summary>
		/// Page and version at 0 mean not given, and GetDocRef then leaves those parts out.
		/// </summary>
		AXTypes.DocumentType _docType;
		string _dataSource;
		Int16 _appId = 0;
		UInt32 _objId = 0;
		int _page = 0;
		Int16 _ver = 0;

		/// <summary>
		/// Document type.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
        [Category("AxDocumentPointer")]
		[Description("Document type.")]
		[XmlAttribute("type")]
		[AxDisplayName("DocType")]
		public AXTypes.DocumentType DocType
		{
			get { return _docType;}
			set { _docType = value;}
		}

		/// <summary>
		/// Application ID.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		
        [Category("AxDocumentPointer")]
		[Description("Application ID.")]
		[XmlAttribute("app")]
		[AxDisplayName("AppId")]
		public Int16 AppId
		{
			get { return _appId;}
			set { _appId = value;}
		}

		/// <summary>
		/// Data Source Name.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentPointer")]
		[Description("Data source name.")]
		[XmlAttribute("dsn")]
		[AxDisplayName("DataSourceName")]
		public String DataSourceName 
		{
			get {return _dataSource;}
			set {_dataSource = value;}
		}

		/// <summary>
		/// Document ID.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
        [Category("AxDocumentPointer")]
		[Description("Document identifier.")]
		[XmlAttribute("id")]
		[AxDisplayName("ObjId")]
		public UInt32 ObjId 
		{
			get { return _objId;}
			set { _objId = value;}
		}

		/// <summary>
		/// 1-based page identifier.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>

        [Category("AxDocumentPointer")]
		[Description("1-based page identifier.")]
		[XmlAttribute("page")]
		[AxDisplayName("Page")]
		public int Page 
		{
			get {return _page;}
			set {_page = value;}
		}

		/// <summary>
		/// 1-based version identifier.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
        [Category("AxDocumentPointer")]
		[Description("1-based version identifier.")]
		[XmlAttribute("ver")]
		[AxDisplayName("Version")]
        public Int16 Version
		{
			get {return _ver;}
			set {_ver = value;}
		}

		/// <summary>
		/// Returns a document reference string that can be used as a URI to locate
		/// an object (i.e. document)
		/// </summary>
        public String GetDocRef()
		{
			// Builds "//dsn[/DOC|/CXREPORT]/app/id[/page][/ver]"; for example dsn "X", Document,
			// app 3, id 42, page 2 gives "//X/DOC/3/42/2".
			StringBuilder docRef = new StringBuilder();
			docRef.AppendFormat("//{0}", _dataSource);

			switch (_docType)
			{
				case AXTypes.DocumentType.Document:
					docRef.Append("/DOC");
					break;
				case AXTypes.DocumentType.Report:
					docRef.Append("/CXREPORT");
					break;
				// Other document types get no type segment at all.
				default:
					break;
			}
			docRef.AppendFormat("/{0}/{1}", _appId, _objId);
			// When the page is 0 but the version is positive, the version lands where the page
			// would be, so the two cannot be told apart in the string.
			if (_page > 0)
				docRef.AppendFormat("/{0}", _page);
			if (_ver > 0)
				docRef.AppendFormat("/{0}", _ver);
			return docRef.ToString();
		}
	}
}
