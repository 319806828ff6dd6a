/*
 * Declares the serializable transfer objects this service layer exchanges: document properties,
 * revision history, e-mail settings, field values, file and image descriptors, form overlay
 * definitions, full-text hits, jobs, queues and query settings. Most classes derive from
 * XmlSerializable and use XmlRoot, XmlAttribute, XmlElement and XmlArray, so XmlSerializer writes
 * scalar members as attributes and ArrayList members as child elements of a declared item type.
 * The array wrapper classes create their ArrayList in every constructor, so a new instance starts
 * with an empty, non-null list. AxServicesExceptionDelegate wraps a SoapException and parses its
 * Detail node once, in its constructor, into the values its read-only properties return.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Collections;

using TelroRen.Services;


namespace TelroRen.Services.TransferObjects
{
#region AxDocumentProperty
	
	/// <summary>
	/// Document metadata as one AxDocProp element, with every property written as an attribute. The
	/// Description and Category attributes come from System.ComponentModel and group the properties
	/// in designer-style property views. Creation and modification times are carried as plain
	/// strings, so no date parsing or formatting happens in this class.
	/// </summary>
	[Serializable]
		[XmlRoot("AxDocProp", Namespace="http://schemas.example/ax")]
        public class AxDocumentProperty : XmlSerializable
	{
	//------------------------------------------------------------------------
	// Properties
		private string _appName;
		private string _revision;
		private string _createdBy;
		private string _createdOn;
		private string _modifiedBy;
		private string _modifiedOn;
		private string _checkoutComment;
		private string _author;
		private string _comments;
		private string _keywords;
		private string _subject;
		private string _title;
		/// <summary>
		/// The five flags default to false, and the twelve-argument constructor does not set them,
		/// so they stay false until assigned.
		/// </summary>
		private bool _checkedOut;
		private bool _checkedOutByMe;
		private bool _inRetentionMode;
		private bool _previousRevision;
        private bool finalized;


		/// <summary>
		/// Application name.
		/// </summary>
		[XmlAttribute("appName"), 
		AxDisplayName("AppName"),
		Description("Application name."),
		Category("AxDocumentProperty")] 
		public string AppName { 	get { return _appName;} set { _appName = value;} }

		/// <summary>
		/// Revision string.
		/// </summary>
		[XmlAttribute("revision"), 
		AxDisplayName("Revision"),
		Description("Revision string."),
		Category("AxDocumentProperty")] 
		public string Revision { 	get { return _revision;} set { _revision = value;} }
		
		/// <summary>
		/// User name who created the document.
		/// </summary>
		[XmlAttribute("createdBy"), 
		AxDisplayName("CreatedBy"),
		Description("User name who created the document."),
		Category("AxDocumentProperty")] 
		public string CreatedBy { 	get { return _createdBy;} set { _createdBy = value;} }
	
		/// <summary>
		/// Data time when the document has been created.
		/// </summary>
		[XmlAttribute("createdOn"), 
		AxDisplayName("CreatedOn"),
		Description("Data time when the document has been created."),
		Category("AxDocumentProperty")] 
		public string CreatedOn { 	get { return _createdOn;} set { _createdOn = value;} }
		
		/// <summary>
		/// User name who has modified the document.
		/// </summary>
		[XmlAttribute("modifiedBy"), 
		AxDisplayName("ModifiedBy"),
		Description("User name who has modified the document."),
		Category("AxDocumentProperty")] 
		public string ModifiedBy { 	get { return _modifiedBy;} set { _modifiedBy = value;} }
		
		/// <summary>
		/// Data time when last time this document has been modified.
		/// </summary>
		[XmlAttribute("modifiedOn"), 
		AxDisplayName("ModifiedOn"),
		Description("Data time when last time this document has been modified."),
		Category("AxDocumentProperty")] 
		public string ModifiedOn { 	get { return _modifiedOn;} set { _modifiedOn = value;} }
		
		/// <summary>
		/// Check out comment.
		/// </summary>
		[XmlAttribute("chkOutComment"), 
		AxDisplayName("CheckOutComment"),
		Description("Check out comment."),
		Category("AxDocumentProperty")] 
		public string CheckOutComment { get { return _checkoutComment;} set { _checkoutComment = value;} }
		
		/// <summary>
		/// Name of the author.
		/// </summary>
		[XmlAttribute("author"), 
		AxDisplayName("Author"),
		Description("Name of the author."),
		Category("AxDocumentProperty")] 
		public string Author { 	get {return _author; } set {_author = value; } }
		
		/// <summary>
		/// Comments.
		/// </summary>
		[XmlAttribute("comments"), 
		AxDisplayName("Comments"),
		Description("Comments."),
		Category("AxDocumentProperty")] 
		public string Comments { 	get {return _comments; } set {_comments = value; } }
		
		/// <summary>
		/// Keywords.
		/// </summary>
		[XmlAttribute("keywords"), 
		AxDisplayName("Keywords"),
		Description("Keywords."),
		Category("AxDocumentProperty")] 
		public string Keywords { 	get {return _keywords; } set {_keywords= value; } }
		
		/// <summary>
		/// Subject of the document.
		/// </summary>
		[XmlAttribute("subject"), 
		AxDisplayName("Subject"),
		Description("Subject of the document."),
		Category("AxDocumentProperty")] 
		public string Subject { 	get {return _subject; } set {_subject = value; } }
		
		/// <summary>
		/// Title of the document.
		/// </summary>
		[XmlAttribute("title"), 
		AxDisplayName("Title"),
		Description("Title of the document."),
		Category("AxDocumentProperty")] 
		public string Title { 	get {return _title; } set {_title = value; } }
		
		/// <summary>
		/// Document is checked out flag.
		/// </summary>
		[XmlAttribute("chkOut"), 
		AxDisplayName("IsCheckedOut"),
		Description("Document is checked out flag."),
		Category("AxDocumentProperty")] 
		public bool IsCheckedOut { 	get {return _checkedOut; } set {_checkedOut = value; } }

		/// <summary>
		/// CheckedOut by current user flag.
		/// </summary>
		[XmlAttribute("chkOutByMe"), 
		AxDisplayName("IsCheckedOutByMe"),
		Description("CheckedOut by current user flag."),
		Category("AxDocumentProperty")] 
		public bool IsCheckedOutByMe { 	get {return _checkedOutByMe; } set {_checkedOutByMe = value; } }

		/// <summary>
		/// Document is in retention mode flag.
		/// </summary>
		[XmlAttribute("retention"), 
		AxDisplayName("IsInRetentionMode"),
		Description("Document is in retention mode flag."),
		Category("AxDocumentProperty")] 
		public bool IsInRetentionMode { 	get {return _inRetentionMode; } set {_inRetentionMode = value; } }

		/// <summary>
		/// Previous documenent revision (not the latest one)flag.
		/// </summary>
		[XmlAttribute("prevRevision"), 
		AxDisplayName("IsPreviousRevision"),
		Description("Previous documenent revision (not the latest one)flag."),
		Category("AxDocumentProperty")] 
		public bool IsPreviousRevision { 	get {return _previousRevision; } set {_previousRevision = value; } }
		
		/// <summary>
		/// Document has been finalized. Finalized documents are readonly.
		/// </summary>
		[XmlAttribute("finalized"), 
		AxDisplayName("IsFinalized"),
		Description("Document has been finalized. Finalized documents are readonly."),
		Category("AxDocumentProperty")] 
		public bool IsFinalized { 	get {return finalized; } set {finalized = value; } }

	//------------------------------------------------------------------------
	// Constructors/destructors

		public AxDocumentProperty()
		{
		}
	
		/// <summary>
		/// Assigns the twelve string values through their properties in parameter order, so the
		/// order of arguments must match. Any null argument leaves that property null, and
		/// XmlSerializer then omits its attribute.
		/// </summary>
		public AxDocumentProperty(	string appName,	
									string rev,
									string createdBy,
									string createdOn,
									string modifiedBy,
									string modifiedOn,
									string checkoutComment,
									string author,
									string comments,
									string keywords,
									string subject,
									string title
									)
		{
			AppName = appName;
			Revision = rev;
			CreatedBy = createdBy;
			CreatedOn = createdOn;
			ModifiedBy = modifiedBy;
			ModifiedOn = modifiedOn;
			CheckOutComment = checkoutComment;
			Author = author;
			Comments = comments;
			Keywords = keywords;
			Subject = subject;
			Title = title;
		}
	}
#endregion

#region AxRevisionHistory
	
	/// <summary>
	/// One revision entry of a document, written as an AxDocRev element whose public fields all
	/// become attributes.
	/// </summary>
	[Serializable]
		[XmlRoot("AxDocRev", Namespace="http://schemas.example/ax")]
        public class AxRevisionHistory : XmlSerializable
	{
		[XmlAttribute("docid")]
		public uint DocId;							// Document ID

		[XmlAttribute("origDocId")]
		public uint OriginalDocId;					// Original Document ID
		
		[XmlAttribute("revNum")]
		public int	RevisionNumber;					// DB Revision tracking counter
		
		[XmlAttribute("revision")]
		public string	Revision;					// Client Revison string

		[XmlAttribute("chkInBy")]
		public string	CheckInBy;					// Check-in user name

		[XmlAttribute("chkInDate")]
		public string CheckInDate;					// Check-in timestamp

		[XmlAttribute("chkComment")]
		public string CheckInComment;				// Check-in comment

		[XmlAttribute("keywords")]
		public string Keywords;						// Document keywords

		[XmlAttribute("objref")]
		public string ObjRef;						// Filing location (reference)


		public AxRevisionHistory()
		{
		}
	
		/// <summary>
		/// Sets seven of the nine fields; Keywords and ObjRef stay null, so their attributes are
		/// left out of the XML until they are assigned.
		/// </summary>
		public AxRevisionHistory(
								 uint   docId,
								 uint   orgDocId,
								 int	revNumber,
								 string	revision,
								 string	checkinBy,
								 string	checkinDate,
								 string	checkinComment
							    )
		{
			DocId			= docId;
			OriginalDocId	= orgDocId;
			RevisionNumber	= revNumber;
			Revision		= revision;
			CheckInBy		= checkinBy;
			CheckInDate		= checkinDate;
			CheckInComment	= checkinComment;
		}
	}
#endregion

#region AxEmailAddress
	
	/// <summary>
	/// A display name and address pair. Both fields start as empty strings, so an instance built
	/// with the parameterless constructor still writes both attributes.
	/// </summary>
	[Serializable]
		[XmlRoot("AxEmailAddress", Namespace="http://schemas.example/ax")]
        public class AxEmailAddress : XmlSerializable
	{
		[XmlAttribute("name")]
		public string	displayName		= "";

		[XmlAttribute("address")]
		public string	emailAddress	= "";
		
		public AxEmailAddress()
		{
		}
	
		/// <summary>
		/// Passing null for either argument replaces the empty-string default, and that attribute
		/// is then omitted when serialized.
		/// </summary>
		public AxEmailAddress(string displayName,
							  string emailAddress
							  )
		{

			this.displayName	= displayName;
			this.emailAddress	= emailAddress;
	
		}
	}
#endregion

#region AxEmailInfo
	
	/// <summary>
	/// Mail server and administrator settings plus a list of recipients; unlike its neighbours,
	/// this class does not derive from XmlSerializable.
	/// </summary>
	[Serializable]
		[XmlRoot("AxEmailInfo", Namespace="http://schemas.example/ax")]
		public class AxEmailInfo
	{
		[XmlAttribute("mailServer")]
		public string	mailServer;
	
		[XmlAttribute("adminDisplayName")]
		public string	adminDisplayName;
	
		[XmlAttribute("adminEmailAddress")]
		public string	adminEmailAddress;
	
		/// <summary>
		/// Stored exactly as given; nothing here keeps it equal to Items.Count.
		/// </summary>
		[XmlAttribute("total")]
		public int total;
	
		/// <summary>
		/// Each element of Items is written as a direct AxEmailAddress child element with no
		/// wrapping element, and deserialization reads those children back as AxEmailAddress
		/// objects.
		/// </summary>
		[XmlElement(typeof(AxEmailAddress), ElementName="AxEmailAddress")]	
		public ArrayList Items;

		public AxEmailInfo()
		{
			Items = new ArrayList();
		}

		/// <summary>
		/// arr must not be null, because ArrayList.AddRange throws ArgumentNullException on null.
		/// The references in arr are copied into a new list, so adding to or removing from arr
		/// later does not change Items, though the address objects themselves are shared.
		/// </summary>
		public AxEmailInfo(
							string		mailServer,
							string		adminDisplayName,
							string		adminEmailAddress,
							int			total,
							ArrayList	arr
						)
		{
			this.mailServer			= mailServer; 
			this.adminDisplayName	= adminDisplayName;
			this.adminEmailAddress	= adminEmailAddress;
			this.total				= total;

			Items = new ArrayList();
			Items.AddRange(arr);
		}
	}
#endregion

#region SOAP exceptions and error handling

    /// <summary>
    /// Module name and numeric code of an error, written as the group and code attributes of an
    /// error element.
    /// </summary>
    [Serializable]
        [XmlRoot("error", Namespace="http://schemas.example/ax")]
        public class ErrorDetails : XmlSerializable
    {
        [XmlAttribute("group")]
        public string ModuleName	= "";
		
        [XmlAttribute("code")]
        public int Code;

        /// <summary>
        /// Serializes this instance with SerializerHelper.ToXml, passes that text through
        /// SerializerHelper.RemoveHeader and returns the result.
        /// </summary>
        public string ToXml()
        {
            return SerializerHelper.RemoveHeader(SerializerHelper.ToXml(this));
        }

        public ErrorDetails()
        {
        }

        public ErrorDetails(string moduleName, int code)
        {
            ModuleName = moduleName;
            Code	   = code;
        }
    }
	
#region AxServicesExceptionHandler
    /// <summary>
    /// Wraps a SoapException and exposes the error details carried in its Detail node. The tag
    /// constants name the Detail child elements and attributes that Parse reads.
    /// </summary>
    [Serializable]
        public class AxServicesExceptionDelegate : System.Exception
    {
        /// <summary>
        /// A Detail child named ax_error carries the module and code attributes.
        /// </summary>
        public static readonly string	AxErrorTag		= "ax_error";
        public static readonly string	AxCodeTag		= "code";
        public static readonly string   AxModuleTag     = "module";

        /// <summary>
        /// A Detail child named inner_exception carries the stack_trace and text attributes.
        /// </summary>
        public static readonly string   InnerExcTag     = "inner_exception";
        public static readonly string   StackTraceTag   = "stack_trace";
        public static readonly string   InnerExcTextTag = "text";

        /// <summary>
        /// These defaults, 0 and empty strings, are what the properties return when Detail is
        /// missing or an attribute is absent.
        /// </summary>
        private uint _Code = 0;
        private string _AxModule = "";
        private System.Web.Services.Protocols.SoapException _axSoapException;

        private string _StackTrace		= "";
        private string _InnerExcText	= "";

        /// <summary>
        /// Parses immediately, so every property is fixed once construction returns. A null
        /// argument makes Parse throw NullReferenceException, and a malformed code makes uint.Parse
        /// throw out of this constructor.
        /// </summary>
        public AxServicesExceptionDelegate(System.Web.Services.Protocols.SoapException axSoapException)
        {
            _axSoapException = axSoapException;
            Parse();
        }

        /// <summary>
        /// Returns the SOAP message up to the first occurrence of two spaces followed by at. For
        /// "Invalid id  at X.Y()" the match is at index 10, so the result is "Invalid id". With no
        /// match, the whole message is returned.
        /// </summary>
        public string ErrorMessage
        {
            get
            {
                int pos = _axSoapException.Message.IndexOf("  at");

                int len = (pos >= 0) ? pos : _axSoapException.Message.Length; 
                return _axSoapException.Message.Substring(0, len);
            }
        }

        /// <summary>
        /// The unshortened message, including any trailing text that ErrorMessage cuts off.
        /// </summary>
        public string FullErrorMessage
        {
            get
            {
                return _axSoapException.Message; 
            }
        }

        public System.Web.Services.Protocols.SoapException SourceSoapException
        {
            get
            {
                return _axSoapException; 
            }
        }


        /// <summary>
        /// True only when the fault code equals SoapException.ServerFaultCode; client faults and
        /// any other code give false.
        /// </summary>
        public bool IsServerError
        {
            get
            {
                return _axSoapException.Code == System.Web.Services.Protocols.SoapException.ServerFaultCode;
            }
        }

        /// <summary>
        /// Filled by Parse from the code attribute of ax_error; 0 when that element or attribute is
        /// missing.
        /// </summary>
        public uint AxErrorCode
        {
            get
            {
                return _Code;
            }
        }

        public string Module
        {
            get
            {
                return _AxModule;
            }
        }

        public string AxStackTrace
        {
            get
            {
                return _StackTrace;
            }
        }

        public string AxInnerExceptionText
        {
            get
            {
                return _InnerExcText;
            }
        }
    

        /// <summary>
        /// Walks only the direct children of Detail, so matching elements nested deeper are
        /// ignored. Node names are compared exactly, case-sensitively and including any prefix.
        /// When several children match, the last one's attributes win.
        /// </summary>
        private void Parse()
        {
            if (_axSoapException.Detail == null)
            {
                return;
            }

            foreach(System.Xml.XmlNode node in _axSoapException.Detail.ChildNodes)
            {

                // The two checks are independent ifs, so each child is tested against both tags.
                if (node.Name == AxErrorTag)
                {
                    System.Xml.XmlAttribute attribute;
                    attribute = node.Attributes[AxModuleTag];	
                    if (attribute != null)
                    {
                        _AxModule = attribute.Value;
                    }
					
                    attribute = node.Attributes[AxCodeTag];
                    if (attribute != null)
                    {
                        // uint.Parse throws FormatException for non-numeric text and
                        // OverflowException for negative values or values above uint.MaxValue. For
                        // example, "42" gives 42, while "-1" throws.
                        _Code = uint.Parse(attribute.Value);
                    }
                }

                if(node.Name == InnerExcTag)
                {
                    System.Xml.XmlAttribute attribute;
                    attribute = node.Attributes[StackTraceTag];	
                    if (attribute != null)
                    {
                        _StackTrace = attribute.Value;
                    }
					
                    attribute = node.Attributes[InnerExcTextTag];
                    if (attribute != null)
                    {
                        _InnerExcText = attribute.Value;
                    }

                }
            }
        }
    }

#endregion
#endregion
	
#region AxFieldValueCollection

	/// <summary>
	/// Typed wrapper over CollectionBase. Every member forwards to the untyped List and casts to or
	/// from AxFieldValue. CollectionBase validation rejects null items.
	/// </summary>
	[Serializable]
		public class AxFieldValueCollection : System.Collections.CollectionBase
	{
		public AxFieldValueCollection()
		{
		}

		/// <summary>
		/// Delegates to AddRange, so a null or empty array gives an empty collection.
		/// </summary>
		public AxFieldValueCollection(AxFieldValue[] value)
		{
			this.AddRange(value);
		}
	
		/// <summary>
		/// Copies the list in order and skips null entries. An element of any other type makes the
		/// cast throw InvalidCastException, and the entries copied before it stay in the
		/// collection.
		/// </summary>
		public AxFieldValueCollection(ArrayList value)
		{
			if (value != null)
			{
				for (int i = 0; i < value.Count; i++)
				{
					AxFieldValue item = (AxFieldValue)value[i];
					if (item != null)
						this.Add(item);
				}
			}
		}
	
		/// <summary>
		/// The getter casts the stored object back to AxFieldValue. An index outside 0 to Count-1
		/// throws ArgumentOutOfRangeException from the underlying list.
		/// </summary>
		public AxFieldValue this[int index]
		{
			get
			{
				return (AxFieldValue)List[index];
			}
			set
			{
				List[index] = value;
			}
		}
	
		/// <summary>
		/// Returns the zero-based position of the new item, which is the Count before the call.
		/// </summary>
		public int Add(AxFieldValue value)
		{
			return List.Add(value);
		}

		/// <summary>
		/// Adds the items one at a time in array order; a null or empty array adds nothing.
		/// </summary>
		public void AddRange(AxFieldValue[] value)
		{
			try
			{
				if (value != null && value.Length > 0)
				{
					for (int i = 0; i < value.Length; i++)
					{
						Add(value[i]);
					}
				}
			}
			catch
			{
			}
		}

		public bool Contains(AxFieldValue value)
		{
			return List.Contains(value);
		}
	
		public int IndexOf(AxFieldValue value)
		{
			return List.IndexOf(value);
		}
	
		public void Insert(int index, AxFieldValue value)
		{
			List.Insert(index, value);
		}
	
		public void Remove(AxFieldValue value)
		{
			List.Remove(value);
		}
	}
#endregion	
	
#region AxFieldValue
	
	/// <summary>
	/// One field id and value pair. Value holds text and IsNull separately marks an unset field, so
	/// an empty string and an unset value can be told apart after serialization.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFieldVal", Namespace="http://schemas.example/ax")]
		public class AxFieldValue : XmlSerializable
	{
		private short _fldId;
		private string _fldVal = "";
		private bool _nullField;
	
		/// <summary>
		/// 1-based field identifier.
		/// </summary>
		[XmlAttribute("id"), 
		AxDisplayName("ID"),
		Description("1-based field identifier."),
		Category("AxFieldValue")] 
		public short ID { 	get { return _fldId;} set { _fldId = value;} }

		/// <summary>
		/// Field value.
		/// </summary>
		[XmlAttribute("value"), 
		AxDisplayName("Value"),
		Description("Field value."),
		Category("AxFieldValue")] 
		public string Value { 	get { return _fldVal;} set { _fldVal = value;} }
		
		/// <summary>
		/// This flag indicates whether the value has been set. A value of True indicates that this field is empty.
		/// </summary>
		[XmlAttribute("isNull"), 
		AxDisplayName("IsNull"),
		Description("This flag indicates whether the value has been set. A value of True indicates that this field is empty."),
		Category("AxFieldValue")] 
		public bool IsNull { get { return _nullField;} set { _nullField = value;} }
		
		public AxFieldValue()
		{
		}
		
		/// <summary>
		/// null becomes Value "" with IsNull true, while "" stays "" with IsNull false. Calls with
		/// a string argument, or with a null literal, pick this overload over the object one.
		/// </summary>
		public AxFieldValue(short id, string val)
		{
			ID = id;
			if(val == null)
			{
				Value = "";
				IsNull = true;
			}
			else
			{
				Value = val;
				IsNull = false;
			}
			
		}
		
		/// <summary>
		/// Treats both null and DBNull.Value as unset. Any other value is converted with ToString,
		/// so 42 becomes "42" and a double or DateTime is formatted in the current culture.
		/// </summary>
		public AxFieldValue(short id, object val)
		{
			ID = id;
			if(val == null || val == System.DBNull.Value)
			{
				Value = "";
				IsNull = true;
			}
			else
			{
				Value = val.ToString();
				IsNull = false;
			}
			
		}
	}
	#endregion
	
#region AxFileInfo

	/// <summary>
	/// Describes one stored file: its type, subtype, size, subpage count and content flags.
	/// XmlSerializer writes the enum fields by member name, so renaming an AXTypes member changes
	/// the XML. FormName and OriginalFileName start empty, so their attributes are always written
	/// unless set to null.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFileInfo", Namespace="http://schemas.example/ax")]
		public class AxFileInfo : XmlSerializable
	{
		[XmlAttribute("objref")]
		public string ObjRef;
	
		[XmlAttribute("filetype")]
		public AXTypes.FileType	FileType;
	
		[XmlAttribute("subtype")]
		public AXTypes.ImageTypes SubType;

		[XmlAttribute("size")]
		public long FileSize;
	
		[XmlAttribute("subpages")]
		public int	SubpageCount;
	
		[XmlAttribute("hastext")]
		public bool HasText;
	
		[XmlAttribute("hasanno")]
		public bool HasAnnotation;

		[XmlAttribute("ismice")]
		public bool IsMinoltaICEPage;

		[XmlAttribute("ismcold")]
		public bool IsMinoltaCOLDPage;

		[XmlAttribute("formname")]
		public string FormName = "";
	
		[XmlAttribute("orgname")]
		public string OriginalFileName = "";

		public AxFileInfo()
		{}
	}
	#endregion
	
#region AxFormOverlayPointer

	/// <summary>
	/// Refers to an overlay form by name and type. Name defaults to null, which leaves the name
	/// attribute out, and Type defaults to FormTypes.None.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFormOverlayPointer", Namespace="http://schemas.example/ax")]
        public class AxFormOverlayPointer : XmlSerializable
	{
	//------------------------------------------------------------------------
	// Public Properties

		/// <summary>
		/// Form name.
		/// </summary>
		[XmlAttribute("name"), 
		AxDisplayName("Name"),
		Description("Form name."),
		Category("AxFormOverlayPointer")] 
		public string Name { 	get { return _name;} set { _name = value;} }

		/// <summary>
		/// Form type.
		/// </summary>
		[XmlAttribute("type"), 
		AxDisplayName("Type"),
		Description("Form type."),
		Category("AxFormOverlayPointer")] 
		public AxFormOverlayItem.FormTypes Type { 	get { return _type;} set {_type = value;} }


		private string _name = null;
		private AxFormOverlayItem.FormTypes _type = AxFormOverlayItem.FormTypes.None;


		public AxFormOverlayPointer()
		{
		}
	}
	
#endregion
	
#region AxFormOverlayItem

    /// <summary>
    /// Full definition of one overlay form: its position, unit, orientation, line and character
    /// pitch, and scale ratios.
    /// </summary>
    [Serializable]
		[XmlRoot("AxOverlayForm", Namespace="http://schemas.example/ax")]
        public class AxFormOverlayItem : XmlSerializable
    {
        /// <summary>
        /// XmlSerializer writes these enums as member names such as Text or Image rather than their
        /// numbers, so renaming a member changes the XML and breaks reading older data.
        /// </summary>
        public enum FormTypes : short
        {
            Text	= 0,
            Image	= 1,
            None	= 2
        };

        public enum FormUnits : short
        {
            IN		= 0,
            MM		= 1,
            LINE	= 2,
        };

        public enum FormOrientations
        {
            Portrait = 0,
            Landscape = 1,
        };

        /// <summary>
        /// Neither constructor sets FormID, so it stays 0 until assigned.
        /// </summary>
        [XmlAttribute("id")] 
            public int		FormID;		
        [XmlAttribute("name")] 
            public string	Name;
        [XmlAttribute("type")] 
            public FormTypes Type;
        [XmlAttribute("unit")] 
            public FormUnits Unit;
        [XmlAttribute("orient")] 
            public FormOrientations Orient;
        [XmlAttribute("left")] 
            public float	Left;
        [XmlAttribute("top")] 
            public float	Top;
        [XmlAttribute("lpi")] 
            public float	LPI;
        [XmlAttribute("cpi")] 
            public float	CPI;
        [XmlAttribute("ratiox")] 
            public float	RatioX;
        [XmlAttribute("ratioy")] 
            public float	RatioY;

        /// <summary>
        /// Sets the same values a new instance would get anyway, except Type, which starts as None
        /// instead of Text.
        /// </summary>
        public AxFormOverlayItem()
        {
            Name	= null;
            Type	= FormTypes.None;
            Unit	= FormUnits.IN;
            Orient  = FormOrientations.Portrait;
            Left	= 0;
            Top		= 0;
            LPI		= 0;
            CPI		= 0;
            RatioX	= 0;
            RatioY	= 0;
        }

        /// <summary>
        /// Copies all ten arguments into the matching fields without any range checks; FormID is
        /// not a parameter.
        /// </summary>
        public AxFormOverlayItem(   string  name,			FormTypes   type,		FormUnits	unit,	FormOrientations		orient,
            float	left,			float	top,			float		lpi,
            float	cpi,			float	ratioX,			float		ratioY
            )
        {
            Name	= name;
            Type	= type;
            Unit	= unit;
            Orient  = orient;
            Left	= left;
            Top		= top;
            LPI		= lpi;
            CPI		= cpi;
            RatioX  = ratioX;
            RatioY  = ratioY;
        }
    }
	
	/// <summary>
	/// Holds a list of AxFormOverlayItem objects, each written as a direct AxOverlayForm child
	/// element.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFormOverlayItemArray", Namespace="http://schemas.example/ax")]
		public class AxFormOverlayItemArray : XmlSerializable
	{
		[XmlElement(typeof(AxFormOverlayItem), ElementName="AxOverlayForm")]	
		public ArrayList Items;

		public AxFormOverlayItemArray()
		{
			Items = new ArrayList();
		}

		/// <summary>
		/// arr must be non-null; its references are copied into a new list.
		/// </summary>
		public AxFormOverlayItemArray( ArrayList  arr )
		{
			Items = new ArrayList();
			Items.AddRange(arr);
		}
	}
	#endregion
	
#region AxFullTextHit

	/// <summary>
	/// One word of a full-text hit, written as a Word element with its instance number and text.
	/// </summary>
	[Serializable]
		[XmlRoot("Word", Namespace="http://schemas.example/ax")]
		public class AxFTWordInstance : XmlSerializable
	{
		[XmlAttribute("id")]
		public int Instance;

		[XmlAttribute("text")]
		public string Text;

		public AxFTWordInstance()
		{ }
	}
	
	/// <summary>
	/// Position of one full-text hit on a page. WordList uses XmlArray, so its words are nested
	/// inside a single Words element, unlike the Items lists that write their children directly.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFullTextHit", Namespace="http://schemas.example/ax")]
		public class AxFullTextHit : XmlSerializable
	{
		[XmlAttribute("id")]
		public int ID;
	
		[XmlAttribute("page")]
		public int PageID;
	
		[XmlAttribute("offset")]
		public int Offset;

		[XmlAttribute("len")]
		public int Length;

		[XmlArray("Words")]
		[XmlArrayItem("Word", typeof(AxFTWordInstance))]
		public ArrayList WordList;

		public AxFullTextHit()
		{
			WordList = new ArrayList();
		}
	}
	
#endregion
	
#region AxFullTextJob

	
	/// <summary>
	/// One full-text job: its document count, priority, owner, status and timestamps, with the
	/// timestamps kept as strings.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFTJob", Namespace="http://schemas.example/ax")]
		public class AxFullTextJob : XmlSerializable
	{
	//------------------------------------------------------------------------
	// Public Definitions

	public enum JobStatus : short
	{
		Waiting		= 0,
		Processing	= 1,
		Failed		= 2,
		Finished	= 3,
		/// <summary>
		/// The only negative value, marking a deleted job, set apart from the 0 to 3 sequence of
		/// active states.
		/// </summary>
		Deleted		= -1,
	}

	//------------------------------------------------------------------------
	// Properties
	[XmlAttribute("id")]
		public int ID;
	
		[XmlAttribute("numDocs")]
		public int NumDocs;

		[XmlAttribute("desc")]
		public string Description;

		[XmlAttribute("priority")]
		public int Priority;

		[XmlAttribute("usrid")]
		public int UserID;

		[XmlAttribute("status")]
		public JobStatus Status;

		[XmlAttribute("statusDesc")]
		public string StatusDescription;

		[XmlAttribute("dtStart")]
		public string Started;

		[XmlAttribute("dtSubmit")]
		public string Submitted;

		[XmlAttribute("dtFinish")]
		public string Finished;

		public AxFullTextJob()
		{
		}
	}
	
	/// <summary>
	/// Holds AxFullTextJob objects, each written as a direct AxFTJob child of the root element
	/// declared below.
	/// </summary>
	[Serializable]
		[XmlRoot("AxApplicationArray", Namespace="http://schemas.example/ax")]
		public class AxFullTextJobArray : XmlSerializable
	{
		[XmlElement(typeof(AxFullTextJob), ElementName="AxFTJob")]	
		public ArrayList Items;

		public AxFullTextJobArray()
		{
			Items = new ArrayList();
		}

		/// <summary>
		/// arr must be non-null; its elements are referenced, not cloned.
		/// </summary>
		public AxFullTextJobArray( ArrayList  arr )
		{
			Items = new ArrayList();
			Items.AddRange(arr);
		}
	}
#endregion
	
#region AxFTJobQueue

	/// <summary>
	/// A named full-text queue with a status and its jobs, which are nested in a Jobs element as
	/// Job children.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFTJobQueue", Namespace="http://schemas.example/ax")]
		public class AxFullTextJobQueue : XmlSerializable
	{
	//------------------------------------------------------------------------
	// Public Definitions

		public enum QueueStatus : short
		{
			Unlocked = 0,
			Locked	 = 1,
			Paused	 = 2,
			Deleted  = -1
		}

	//------------------------------------------------------------------------
	// Properties
		[XmlAttribute("id")]
		public int ID;

		[XmlAttribute("name")]
		public string Name;

		[XmlAttribute("desc")]
		public string Description;
	
		[XmlAttribute("status")]
		public QueueStatus Status;

		[XmlArray("Jobs")]
		[XmlArrayItem("Job", typeof(AxFullTextJob))]
		public ArrayList Jobs;

	//------------------------------------------------------------------------
	// Constructors/destructors

		public AxFullTextJobQueue()
		{
			ID 		= 0;
			Name 	= null; 
			Description = null;
			// The literal 0 converts implicitly to the enum and means QueueStatus.Unlocked.
			Status 	= 0;
			Jobs = new ArrayList();
		}

		/// <summary>
		/// Always starts with an empty job list; jobs are not taken as a parameter.
		/// </summary>
		public AxFullTextJobQueue(int id, string name, string desc, QueueStatus status)
		{
			ID = id;
			Name = name;
			Description = desc;
			Status = status;
			Jobs = new ArrayList();
		}
	}
	
	/// <summary>
	/// Holds AxFullTextJobQueue objects, each written as a direct AxFTJobQueue child element.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFullTextJobQueueArray", Namespace="http://schemas.example/ax")]
		public class AxFullTextJobQueueArray : XmlSerializable
	{
		[XmlElement(typeof(AxFullTextJobQueue), ElementName="AxFTJobQueue")]	
		public ArrayList Items;

		public AxFullTextJobQueueArray()
		{
			Items = new ArrayList();
		}

		/// <summary>
		/// arr must be non-null; its references are copied into a new list.
		/// </summary>
		public AxFullTextJobQueueArray( ArrayList  arr )
		{
			Items = new ArrayList();
			Items.AddRange(arr);
		}
	}
#endregion
	
#region AxFullTextQueryData

	/// <summary>
	/// Settings for one full-text query: the expression type, the operator, the criteria text and
	/// the thesaurus flag. Both enums default to their 0 members, AllWords and AND, and the
	/// criteria defaults to an empty string.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFTQueryData", Namespace="http://schemas.example/ax")]
		public class AxFullTextQueryData : XmlSerializable
	{
		private ExpressionTypes _ftSearchType;
		private OperationTypes _ftSearchOperation;
		private string _ftSearchCriteria = "";
		private bool _useThesaurus;

	//------------------------------------------------------------------------
	// Definitions

		public enum	ExpressionTypes : short
		{
			AllWords	= 0,
			AnyWord		= 1,
			Exact		= 2,
			Expression	= 3
		}

		public enum	OperationTypes : short
		{
			AND			= 0,
			OR			= 1
		};

		/// <summary>
		/// Expression type.
		/// </summary>
		[XmlAttribute("exptype"), 
		AxDisplayName("FTSearchType"),
		Description("Expression type."),
		Category("AxFullTextQueryData")] 
		public ExpressionTypes FTSearchType { 	get { return _ftSearchType;} set {_ftSearchType = value;} }
		
		/// <summary>
		/// Operation type.
		/// </summary>
		[XmlAttribute("queryop"), 
		AxDisplayName("FTSearchOperation"),
		Description("Operation type."),
		Category("AxFullTextQueryData")] 
		public OperationTypes FTSearchOperation { 	get { return _ftSearchOperation;} set {_ftSearchOperation = value;} }

		/// <summary>
		/// Search criteria.
		/// </summary>
		[XmlAttribute("criteria"), 
		AxDisplayName("FTSearchCriteria"),
		Description("Search criteria."),
		Category("AxFullTextQueryData")] 
		public string FTSearchCriteria { 	get { return _ftSearchCriteria;} set {_ftSearchCriteria = value;} }
		
		/// <summary>
		/// Use thesaurus on Verity database
		/// </summary>
		[XmlAttribute("useThesaurus"), 
		AxDisplayName("UseThesaurus"),
		Description("Use thesaurus on Verity database"),
		Category("AxFullTextQueryData")] 
		public bool UseThesaurus { 	get { return _useThesaurus;} set {_useThesaurus = value;} }
		
	//------------------------------------------------------------------------
	// Constructors/destructors

		public AxFullTextQueryData()
		{
		}
	}
	#endregion
	
#region AxImageFileData
	
	/// <summary>
	/// Request for one kind of page data: the data type, the page version reference, the subpage
	/// index and optional audit data. AuditData is written as an auditData child element and is
	/// omitted while it is null.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFileData", Namespace="http://schemas.example/ax")]
		public class AxImageFileData : XmlSerializable
	{
		private int _subpg; 
		private DataTypes _dataType;
		private string _verRef = "";
	
		[XmlElement("auditData")] 
		public AxAuditData AuditData;	

	//------------------------------------------------------------------------
	// Definitions

		public enum DataTypes : short
		{
			/// <summary>
			/// The default value 0 selects PageVersion when DataType is never set.
			/// </summary>
			PageVersion				= 0,
			PageVersionRaw			= 1, 
			PageVersionText			= 2, 
			PageVersionCompressedText= 3, 
			Annotation				= 4,
		}
	
		/// <summary>
		/// Data type.
		/// </summary>
		[XmlAttribute("datatype"), 
		AxDisplayName("DataType"),
		Description("Data type."),
		Category("AxImageFileData")] 
		public DataTypes DataType { 	get { return _dataType;} set {_dataType = value;} }

		/// <summary>
		/// Object reference string identifying a page version.
		/// </summary>
		[XmlAttribute("objref"), 
		AxDisplayName("VersionReference"),
		Description("Object reference string identifying a page version."),
		Category("AxImageFileData")] 
		public string VersionReference { 	get { return _verRef;} set {_verRef = value;} }
		
		/// <summary>
		/// Sub-page index.
		/// </summary>
		[XmlAttribute("subpg"), 
		AxDisplayName("SubPage"),
		Description("Sub-page index."),
		Category("AxImageFileData")] 
		public int SubPage { 	get { return _subpg;} set {_subpg = value;} }

		public AxImageFileData()
		{
		}
	}
	#endregion
	
#region AxImageStreamData

	/// <summary>
	/// Parameters for reading an image as a stream. StartByte is a long so offsets beyond int range
	/// fit, while MaxByte is an int that defaults to 1048576, which is 1024 times 1024 bytes.
	/// </summary>
	[Serializable]
		[XmlRoot("AxImageStreamData", Namespace="http://schemas.example/ax")]
		public class AxImageStreamData : XmlSerializable
	{
		[XmlAttribute("startbyte")]
		public long StartByte;
	
		[XmlAttribute("encryption")]
		public bool Encryption;
	
		[XmlAttribute("maxbytes")]
		public int MaxByte = 1048576;

		public AxImageStreamData()
		{}
	}
	#endregion
	
#region AxImageFileResult
	
	/// <summary>
	/// Describes a returned image file by its type, subpage count and file path.
	/// </summary>
	[Serializable]
		[XmlRoot("AxFileResult", Namespace="http://schemas.example/ax")]
		public class AxImageFileResult : XmlSerializable
	{
		[XmlAttribute("filetype")]
			public AXTypes.FileType FileType;
	
		[XmlAttribute("subpages")]
			public int	SubpageCount;
	
		[XmlAttribute("filepath")]
			public string FilePath;

		public AxImageFileResult()
		{}
	}
	#endregion
}
