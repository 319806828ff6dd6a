using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Encapsulates document creation data.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: 
	///				<list type="bullet">
	///			  <item><see cref="AxUserPrivilegeLevel.Admin"/> on <see cref="AxSystemResource.DLSResource"/> : If checking DLS 
	///						 and not enough privileges, will throw <see cref="AxPrivilegeException"/></item> 
	///				<item><see cref="AxUserPrivilegeLevel.Admin"/> on <see cref="AxSystemResource.CheckoutResources"/> 
	///						or <see cref="AxUserPrivilegeLevel.Admin"/> on <see cref="AxSystemResource.ApplicationAdmin"/> :
	///						When setting indexes if not enough privileges, will throw <see cref="AxPrivilegeException"/></item>					 					
	///			</list>
	///</para>
	/// </remarks>
	[Serializable]
	[XmlRoot("AxDocCrtData", Namespace="http://www.vendor.example/ax")]
	public class AxDocumentCreationData : XmlSerializable
	{
		/// <summary>
		/// Defaults to true, so images are split unless a client sends false.
		/// </summary>
		bool		_splitImg = true;

        /// <summary>
		/// Data source name.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentCreationData")]
		[Description("Data source name.")]
		[XmlAttribute("dsn")]
		[AxDisplayName("DataSourceName")]
		public String DataSourceName
		{
			get {return this._dataSource;}
			set {this._dataSource = value;}
		}

		/// <summary>
		/// Application ID.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>

		[Category("AxDocumentCreationData")]
		[Description("Application ID.")]
		[XmlAttribute("appid")]
		[AxDisplayName("AppID")]
		public Int16 AppID
		{
			// The appid attribute is written as an Int16, so values above 32767 cannot be sent.
			get {return this._appId;}
			set {this._appId = value;}
		}

		/// <summary>
		/// Application name.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
        [Category("AxDocumentCreationData")]
		[Description("Application name.")]
		[XmlAttribute("app_name")]
		[AxDisplayName("AppName")]
		public String AppName
		{
			get {return this._appName;}
			set {this._appName = value;}
		}

		/// <summary>
		/// Full filepath of an image file from which you want create a document.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentCreationData")]
		[Description("Full filepath of an image file from which you want create a document.")]
		[XmlAttribute("filepath")]
		[AxDisplayName("FilePath")]
		public String FilePath
		{
			get {return this._filePath;}
			set {this._filePath = value;}
		}

		/// <summary>
		/// Ignore duplicated indexes while saving index values.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentCreationData")]
		[Description("Ignore duplicated indexes while saving index values.")]
		[XmlAttribute("ignore_dup_index")]
		[AxDisplayName("IgnoreDupIndex")]
		public bool IgnoreDupIndex
		{
			get {return this._ignoreDupIndex;}
			set {this._ignoreDupIndex = value;}
		}

		/// <summary>
		/// Ignore document level security while saving index values.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentCreationData")]
		[Description("Ignore DLS checking while saving index values.")]
		[XmlAttribute("ignore_dls")]
		[AxDisplayName("IgnoreDLS")]
		public bool IgnoreDLS
		{
			get {return this._ignoreDLS;}
			set {this._ignoreDLS = value;}
		}

		/// <summary>
		/// Split image into multiple pages.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentCreationData")]
		[Description("Split image into multiple pages.")]
		[XmlAttribute("splitimg")]
		[AxDisplayName("SplitImagePages")]
		public bool SplitImagePages
		{
			get {return this._splitImg;}
			set {this._splitImg = value;}
		}

		/// <summary>
		/// Number of sub-pages in the image file (if any).
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentCreationData")]
		[Description("Number of sub-pages in the image file (if any).")]
		[XmlAttribute("subpages")]
		[AxDisplayName("SubpgCount")]
		public int SubpgCount
		{
			// Zero unless it is set.
			get {return this._subpgCount;}
			set {this._subpgCount = value;}
		}
		/// <summary>
		/// File type of the image.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[Category("AxDocumentCreationData")]
		[Description("File type of the image.")]
		[XmlAttribute("filetype")]
		[AxDisplayName("FileType")]
		public AXTypes.FileType FileType
		{
			get {return this._fileType;}
			set {this._fileType = value;}
		}
		
        /// <summary>
        /// These fields default to null, 0 or false, and the XML attributes are written from those
        /// values.
        /// </summary>
        string _dataSource;
		short _appId;
		string _appName;
		string _filePath;
		bool _ignoreDupIndex;
		bool _ignoreDLS;		
		int _subpgCount;
		AXTypes.FileType _fileType;
		
		/// <summary>
		/// AxDocumentCreationData constructor.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocumentCreationData()
		{			
		}
	}
}
