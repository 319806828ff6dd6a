using System;
using System.Xml.Serialization;
using System.ComponentModel;
using System.Web.Services.Protocols;

#pragma warning disable 1591

namespace TelroRen.Services.TransferObjects
{	
	/// <summary>
	/// Represents an Xtender document.
	/// </summary>	
	/// <remarks>
	/// <para>Required Privilege: 
	///			<list type="bullet">
	///				<item><see cref="AxUserPrivilegeLevel.ReadOrExport"/> or <see cref="AxUserPrivilegeLevel.Admin"/> on<see cref="AxSystemResource.DlcFolderTree"/> resource : If not enough privileges, will throw <see cref="AxPrivilegeException"/></item>
	///				<item><see cref="AxAppPrivilegeLevel.Read"/> or <see cref="AxAppPrivilegeLevel.InsertOrUpdate"/> or <see cref="AxAppPrivilegeLevel.DeleteOrExport"/>
	///					or <see cref="AxAppPrivilegeLevel.Admin"/>
	///					on application resource : If not enough privileges, will throw <see cref="AxPrivilegeException"/></item>							
	///			</list>
	///			</para>
	/// </remarks>
	[Serializable]
	[XmlRoot("AxDoc", Namespace="http://www.vendor.example/ax")]
	public class AxDocument : XmlSerializable
	{
		[Category("AxDocument")]
		[Description("Document identifier.")]
		[AxDisplayName("ID")]
		[XmlAttribute("id")]				
		public UInt32 ID
		{
			get {return _docId;}
			set {_docId = value;}
		}

		[Category("AxDocument")]
		[Description("Object reference string identifying this document.")]
		[AxDisplayName("ObjRef")]
		[XmlAttribute("objref")]		
		public String ObjRef
		{
			get {return _objRef;}
			set {_objRef = value;}
		}	
	
		[Category("AxDocument")]
		[Description("Data Source Name.")]
		[AxDisplayName("DataSourceName")]
		[XmlAttribute("dsn")]		
		public String DataSourceName 
		{
			get {return _dataSource;}
			set {_dataSource = value;}
		}

		[Category("AxDocument")]
		[Description("Application identifier.")]
		[AxDisplayName("AppID")]
		[XmlAttribute("appid")]		
		public Int16 AppID
		{
			get {return _appId;}
			set {_appId = value;}
		}

		[Category("AxDocument")]
		[Description("Type of the document.")]
		[AxDisplayName("Type")]
		[XmlAttribute("type")]		
		public AXTypes.DocumentType Type
		{
			get { return _docType;}
			set { _docType = value;}
		}

		[Category("AxDocument")]
		[Description("Number of pages.")]
		[AxDisplayName("Pages")]
		[XmlAttribute("pages")]		
		public Int32 Pages 
		{
			get { return _pages;}
			set { _pages = value;}
		}

        /// <summary>
        /// Defaults to true, so a document built with the parameterless constructor is read-only
        /// until told otherwise.
        /// </summary>
        private Boolean _readonly = true;

		[Category("AxDocument")]
		[AxDisplayName("IsReadonly")]
		[Description("Is the document read-only?")]
		[XmlAttribute("read_only")]		
        public Boolean IsReadonly
		{
			get { return _readonly;}
			set { _readonly = value;}
		}

		[Category("AxDocument")]
		[Description("Is the document being locked for modification?")]
		[AxDisplayName("IsLocked")]
		[XmlAttribute("locked")]		
		public Boolean IsLocked 
		{
			get {return _locked;}
			set {_locked = value;}
		}

		[Category("AxDocument")]
		[Description("Has the document been checked out?")]
		[AxDisplayName("IsCheckedOut")]
		[XmlAttribute("chk_out")]		
		public Boolean IsCheckedOut 
		{
			get {return _checkedOut;}
			set {_checkedOut = value;}
		}

		[Category("AxDocument")]
		[Description("Is the document on retention?")]
		[AxDisplayName("IsOnRetention")]
		[XmlAttribute("on_retention")]		
		public bool IsOnRetention
		{
			get {return _isOnRetention;}
			set {_isOnRetention = value;}
		}

		[Category("AxDocument")]
		[Description("Is the document on retention hold?")]
		[AxDisplayName("IsOnRetentionHold")]
		[XmlAttribute("on_ret_hold")]		
		public bool IsOnRetentionHold
		{
			get {return _isOnRetentionHold;}
			set {_isOnRetentionHold = value;}
		}

		[Category("AxDocument")]
		[Description("Document hold label.")]
		[AxDisplayName("HoldLabel")]
		[XmlAttribute("hold_label")]		
		public String HoldLabel
		{
			get {return _docHoldLabel;}
			set {_docHoldLabel = value;}
		}

		/// <summary>
		/// Kept as text, with no date parsing.
		/// </summary>
		[Category("AxDocument")]
		[Description("Date document is off of retention.")]
		[AxDisplayName("EndRetentionDate")]
		[XmlAttribute("end_ret_date")]		
		public String EndingRetentionDate
		{
			get {return _endRetentionDate;}
			set {_endRetentionDate = value;}
		}

		private AXTypes.DocumentType 	_docType;
		private string					_dataSource;
		private uint					_docId;
		private string					_objRef;
		private short					_appId;
		private int						_pages;
		private bool					_locked;
		private bool					_checkedOut;
		private bool					_isOnRetention;
		private bool					_isOnRetentionHold;
		private string					_docHoldLabel;
		private string					_endRetentionDate;
		
		/// <summary>
		/// AxDocument initialization.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocument()
		{
		}

		/// <summary>
		/// AxDocument constructor.
		/// </summary>
		/// <param name="type"><see cref="AXTypes.DocumentType"/> of the document.</param>
		/// <param name="dsn">Data source.</param>
		/// <param name="id">Application ID.</param>
		/// <param name="pages">Number of pages.</param>
		/// <param name="readOnly">Is the document read only?</param>
		/// <param name="locked">Is the document locked?</param>
		/// <param name="checkedOut">Is the document checked out?</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocument(AXTypes.DocumentType type, string dsn, uint id, int pages, bool readOnly, bool locked,
		                  bool checkedOut)
		{
			// Nothing sets ObjRef or AppID here, so they keep their default values.
			Type = type;
			// The dsn argument goes straight into the field; the DataSourceName setter is not
			// called.
			_dataSource = dsn;
			ID = id;
			Pages = pages;
			IsReadonly = readOnly;
			IsLocked = locked;
			IsCheckedOut = checkedOut;
			// Retention state is reset to false and null no matter what the other arguments are.
			_isOnRetention = false;
			_isOnRetentionHold = false;
			_docHoldLabel = null;
			_endRetentionDate = null;
		}

	}
}

#pragma warning restore 1591
