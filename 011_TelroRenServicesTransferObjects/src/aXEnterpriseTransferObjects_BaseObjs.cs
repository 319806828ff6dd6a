/*
 * Defines data-transfer objects that the XmlSerializer writes to and reads from XML elements in
 * one shared namespace: application fields, permissions, queries, batch documents, certificates,
 * check-in and audit data, and the CAQ configuration. Most classes are public fields or properties
 * mapped to XML attributes, with constructors that fill defaults so a newly built object
 * serializes predictably. Lists come in two forms: wrapper classes holding an ArrayList whose
 * items are written as repeated typed elements, and CollectionBase subclasses that refuse null
 * entries and sit inside CAQ objects as XML arrays. AxAttributeCollection adds a name/value store
 * searched without regard to case, from which derived classes can read typed values. The objects
 * share no state and need no call order beyond construction.
 */
using System;
using System.Xml.Serialization;
using System.Collections;



namespace TelroRen.Services.TransferObjects
{

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxField", Namespace = "http://schemas.example/ax")]
	public class AxApplicationField : XmlSerializable
	{
		/// <summary>
		/// Bit values meant to be combined in the short Flags field; REFFIELD is not a single bit
		/// but REFKEY and REFDATA together, 0x0040 | 0x0080 = 0x00C0, so (Flags &amp; REFFIELD) !=
		/// 0 is true when either bit is set, while equality with REFFIELD needs both.
		/// </summary>
		[Flags]
		public enum FieldFlags : short
		{
			SEARCHFIELD		= 0x0001,
			DLSENABLED		= 0x0002,
			AUTOIDX			= 0x0004,
			UNIQUEKEY		= 0x0008,
			REQUIRED		= 0x0010,
			READONLY		= 0x0020,
			REFKEY			= 0x0040,
			REFDATA			= 0x0080,
			REFFIELD		= 0x00C0,
			DUALDATAENTRY	= 0x0100,
			VALMASK			= 0x0200,
			LEADINGZEROES	= 0x0400,
			INDEXEDBY		= 0x0800,
			TIMESTAMP		= 0x1000	
		}
		[XmlAttribute("id")]
		public short Id;

		[XmlAttribute("desc")]
		public string Description;

		/// <summary>
		/// Kept as its own attribute beside the REQUIRED bit in Flags; the constructors store each
		/// as given and never derive one from the other, and the same holds for IsReadonly and
		/// READONLY.
		/// </summary>
		[XmlAttribute("required")]
		public bool IsRequired;

		[XmlAttribute("readonly")]
		public bool IsReadonly;

		[XmlAttribute("isodma")]
		public bool IsODMA;

		/// <summary>
		/// Stored as a raw short rather than FieldFlags, so it serializes as a number; test a bit
		/// by casting, for example (Flags &amp; (short)FieldFlags.REQUIRED) != 0.
		/// </summary>
		[XmlAttribute("flags")]
		public short Flags;

		[XmlAttribute("fldtype")]
		public AXTypes.FieldType FieldType;

		[XmlAttribute("subtype")]
		public short FieldSubtype;

		[XmlAttribute("list")]
		public bool IsList;

		[XmlAttribute("defval")]
		public string DefaultValue;

		[XmlAttribute("maxlength")]
		public int MaxLength;

		[XmlAttribute("qryreg")]
		public string QueryRegularExpression;

		[XmlAttribute("datareg")]
		public string DataRegularExpression;

		[XmlAttribute("sample")]
		public string SampleFormat;

		[XmlAttribute("template")]
		public string Template;

		[XmlAttribute("customFormat")]
		public short CustomFormatId;

		[XmlAttribute("valueSize")]
		public short ValueSize;

		/// <summary>
		/// Has no attribute mapping, so it is written as a child element; both constructors create
		/// it, so it is not null on a newly built field.
		/// </summary>
		public AxStringArray ItemList;
		//--------------------------------------------------------------
		public AxApplicationField()
		{
			// Only ItemList is set here; the strings stay null and their attributes are left out
			// of the XML, while numbers and flags stay zero.
			ItemList			= new AxStringArray();
		}



		//--------------------------------------------------------------
		public AxApplicationField(short id, string desc, bool isList, 
			bool isRequired, bool isReadOnly, short flags, 
			AXTypes.FieldType fldType, short subType, string defVal)
		{
			Id					= id;
			Description			= desc;
			IsList				= isList;
			IsRequired			= isRequired;
			IsReadonly			= isReadOnly;
			Flags				= flags;
			FieldType			= fldType;
			FieldSubtype		= subType;
			DefaultValue		= defVal;
			// Unlike the parameterless constructor, SampleFormat and Template start empty rather
			// than null, so they are written as empty attributes; MaxLength, CustomFormatId and
			// both regular expressions keep their zero or null defaults.
			SampleFormat		= string.Empty;
			Template			= string.Empty;
			ValueSize			= 0;
			ItemList			= new AxStringArray();
		}
	}

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxApplicationFieldArray", Namespace = "http://schemas.example/ax")]
	public class AxApplicationFieldArray : XmlSerializable
	{
		/// <summary>
		/// Each item becomes an AxField element placed directly under the root with no wrapper
		/// element; an item of any other type makes serialization fail.
		/// </summary>
		[XmlElement(typeof(AxApplicationField), ElementName = "AxField")]
		public ArrayList	Items;
		public AxApplicationFieldArray()
		{
			Items = new ArrayList();
		}
		/// <summary>
		/// Copies the references held in arr into a new list, so later adds to arr do not show
		/// here; a null arr makes AddRange throw ArgumentNullException.
		/// </summary>
		public AxApplicationFieldArray(ArrayList arr)
		{
			Items = new ArrayList();
			Items.AddRange((ICollection)arr);
		}
	}
	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("permissions", Namespace="http://schemas.example/ax")]
	public class AxApplicationPermissions : XmlSerializable
	{
		/// <summary>
		/// Every permission defaults to false, and an attribute absent from incoming XML leaves it
		/// false, so only granted rights need to appear.
		/// </summary>
		[XmlAttribute("view")]
		public bool Perm_View;

		[XmlAttribute("print")]
		public bool Perm_Print;

		[XmlAttribute("config")]
		public bool Perm_Config;

		[XmlAttribute("edit_redact")]
		public bool Perm_EditRedact;

		[XmlAttribute("edit_anno")]
		public bool Perm_EditAnno;

		[XmlAttribute("global_anno")]
		public bool Perm_GlobalAnno;

		[XmlAttribute("create_anno")]
		public bool Perm_CreateAnno;

		[XmlAttribute("create_redact")]
		public bool Perm_CreateRedact;

		[XmlAttribute("add_page")]
		public bool Perm_AddPage;

		[XmlAttribute("delete_page")]
		public bool Perm_DeletePage;

		[XmlAttribute("delete_doc")]
		public bool Perm_DeleteDoc;

		[XmlAttribute("scan_online")]
		public bool Perm_ScanOnline;

		[XmlAttribute("scan_batch")]
		public bool Perm_ScanBatch;

		[XmlAttribute("index_batch")]
		public bool Perm_IndexBatch;

		[XmlAttribute("modify_index")]
		public bool Perm_ModifyIndex;
        
		[XmlAttribute("ae_admin")]
		public bool Perm_AEAdmin;

		[XmlAttribute("retention_user")]
		public bool Retention_User;
        
		[XmlAttribute("retention_admin")]
		public bool Retention_Admin;

	}	

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxAppQuery", Namespace="http://schemas.example/ax")]
	public class AxApplicationQuery : XmlSerializable
	{
		[XmlAttribute("id")]
		public int ID;

		[XmlAttribute("name")]
		public string Name;

		[XmlAttribute("public")]
		public bool IsPublic;

		[XmlAttribute("creator")]
		public int CreatorID;

		[XmlAttribute("appid")]
		public short AppID;

		[XmlAttribute("type")]
		public AXTypes.QueryType Type;

		[XmlAttribute("flags")]
		public int Flags;

		[XmlElement("AxQueryData")]
		public AxQueryData QueryData;
		//--------------------------------------------------------------
		public AxApplicationQuery()
		{
			QueryData				= new AxQueryData();
		}

		//--------------------------------------------------------------
		public AxApplicationQuery(
			int queryid, 
			string name, 
			int creatorid, 
			int flags, 
			short appid, 
			bool isPublic, 
			AXTypes.QueryType type)
		{
			// QueryData receives normalized values while the outer fields keep the raw arguments:
			// with queryid -1 and name null, ID is -1 and Name is null (left out of the XML), but
			// QueryData.Queryid is 0 and QueryData.Name is an empty string.
			QueryData				= new AxQueryData();
			QueryData.Appid			= appid;
			QueryData.Queryid		= queryid > 0 ? queryid : 0;
			QueryData.Name			= name != null && name.Length > 0 ? name : "";
			QueryData.QueryType		= type;

			ID						= queryid;
			Name					= name;
			CreatorID				= creatorid;
			Flags					= flags;
			AppID					= appid;
			IsPublic				= isPublic;
			Type					= type;
		}
	}


	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxApplicationQueryArray", Namespace="http://schemas.example/ax")]
	public class AxApplicationQueryArray : XmlSerializable
	{
		/// <summary>
		/// Serialized as repeated AxAppQuery elements directly under the root, following the same
		/// pattern and copy rules as AxApplicationFieldArray.
		/// </summary>
		[XmlElement(typeof(AxApplicationQuery), ElementName = "AxAppQuery")]
		public ArrayList Items;
		//--------------------------------------------------------------
		public AxApplicationQueryArray()
		{
			Items = new ArrayList();
		}
		//--------------------------------------------------------------
		public AxApplicationQueryArray(ArrayList arr)
		{
			Items = new ArrayList();
			Items.AddRange((ICollection)arr);
		}






	}

	//------------------------------------------------------------------------
	[Serializable,XmlRoot("AttributeCollection", Namespace="http://schemas.example/ax")]
	public class AxAttributeCollection : XmlSerializable
	{
		protected bool      _preserveCase = false;

		/// <summary>
		/// Written as an Attributes element holding one Item element per entry, each carrying the
		/// id and value attributes defined by AxAttribute.
		/// </summary>
		[XmlArray("Attributes"), 
		 XmlArrayItem("Item", typeof(AxAttribute))]
		public ArrayList   Attributes = new ArrayList();

		public AxAttributeCollection()
		{}

		/// <summary>
		/// Names are matched by upper-casing both sides, so "Mode" and "MODE" are the same entry;
		/// if names repeat, the first match in list order wins for both get and set.
		/// </summary>
		public string this[string attributeName]
		{
			get
			{
				// A missing attribute and one whose value is empty both yield an empty string, so
				// callers cannot tell them apart; GetBooleanValue and GetUintValue depend on this
				// to fall back to their defaults.
				string value		= "";
				for(int ix = 0; ix < Attributes.Count; ix++)
				{
					AxAttribute attrib	= 
						(AxAttribute)Attributes[ix];

					if(attrib.Name.ToUpper() == attributeName.ToUpper())
					{
						value	= attrib.Value;
						break;
					}
				}
				return value;
			}
			set
			{
				// Overwrites the first matching entry and keeps its stored spelling, otherwise
				// appends a new one; with "Mode" present, this["MODE"] = "x" changes Mode and adds
				// no second entry.
				bool found		= false;
				for(int ix = 0; ix < Attributes.Count; ix++)
				{
					AxAttribute attrib	= 
						(AxAttribute)Attributes[ix];

					if(attrib.Name.ToUpper() == attributeName.ToUpper())
					{
						// A null value is stored as-is on an existing entry, whereas a new entry
						// turns it into an empty string through the AxAttribute constructor.
						attrib.Value	= value;
						found			= true;
						break;
					}
				}

				// Add attribute if it's not defined yet
				if(!found )
				{
					// A null or empty name that reaches this point makes the AxAttribute
					// constructor throw ArgumentNullException, so nothing is added.
					AxAttribute newAttrib	= 
						new AxAttribute(attributeName, value);

					Attributes.Add(newAttrib);
				}
			}
		}

		/// <summary>
		/// Uses an ignore-case comparison like the indexer and removes only the first match; an
		/// unknown name is a silent no-op.
		/// </summary>
		public void Delete(string attributeName)
		{
			for(int ix = 0; ix < Attributes.Count; ix++)
			{
				if(string.Compare(((AxAttribute)Attributes[ix]).Name, 
					attributeName, true) == 0)
				{
					Attributes.RemoveAt(ix);
					break;
				}
			}
		}

		public void Clear()
		{
			Attributes.Clear();
		}

		[XmlIgnore]
		public int AttributeCount
		{
			get{return Attributes.Count;}
		}

		/// <summary>
		/// Empty or missing values fall back to defaultValue; otherwise bool.Parse accepts only
		/// "true" or "false" in any letter case, with surrounding whitespace, and throws
		/// FormatException for text such as "1" or "yes".
		/// </summary>
		protected bool GetBooleanValue(string attributeName, bool defaultValue)
		{
			string value = this[attributeName];
			if(value.Length > 0)
				return bool.Parse(value);
			else
				return defaultValue;
		}
		/// <summary>
		/// uint.Parse throws FormatException for non-numeric text and OverflowException outside 0
		/// to 4294967295, so a stored "-1" throws rather than returning the default.
		/// </summary>
		protected uint GetUintValue(string attributeName, uint defaultValue)
		{
			string value = this[attributeName];
			if(value.Length > 0)
				return uint.Parse(value);
			else
				return defaultValue;
		}
	}
	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("Item", Namespace="http://schemas.example/ax")]
	public class AxAttribute : XmlSerializable
	{
		/// <summary>
		/// The name is written under the id attribute, and the collection indexer matches against
		/// it.
		/// </summary>
		[XmlAttribute("id")]
		public string Name;

		[XmlAttribute("value")]
		public string Value;

		public AxAttribute()
		{}

		public AxAttribute(string attributeName, string attributeValue)
		{
			// An empty name is rejected with ArgumentNullException just as a null one is.
			if(attributeName == null || attributeName.Length == 0)
				throw new ArgumentNullException("attributeName", 
					"The attribute name must be a valid string");

			Name	= attributeName;
			// Turning null into an empty string keeps the value attribute present in the XML and
			// lines up with what the indexer returns for absent names.
			Value	= attributeValue == null ? "" : attributeValue;
		}
	}



	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxAuditData", Namespace="http://schemas.example/ax")]
	public class AxAuditData : XmlSerializable
	{
		/// <summary>
		/// Distinct bit values to be OR'd into Actions: DISPLAY with PRINT gives 0x0001 | 0x0004 =
		/// 0x0005; since Actions is a plain short, a combination must be cast when stored.
		/// </summary>
		public enum ActionFlags : short
		{
			DISPLAY		= 0x0001,
			TEXTVIEW	= 0x0002,
			PRINT		= 0x0004,
			EXPORT		= 0x0008,
			EMAIL		= 0x0010
		}

		[XmlAttribute("actions")]
		public short Actions;

		/// <summary>
		/// Starts empty so the reason attribute is written even when no reason was given.
		/// </summary>
		[XmlAttribute("reason")]
		public string ReasonComment = string.Empty;
	}

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxBatchDoc", Namespace="http://schemas.example/ax")]
	public class AxBatchDocument : XmlSerializable
	{
		[XmlAttribute("objref")]
		public string ObjRef;

		[XmlAttribute("id")]
		public int ID;

		[XmlAttribute("name")]
		public string Name;

		/// <summary>
		/// Written by the serializer as the enum member name, such as Indexing, not as its number.
		/// </summary>
		[XmlAttribute("mode")]
		public AxBatchDocument.Modes CurrentMode;

		[XmlAttribute("pages")]
		public int Pages;

		[XmlAttribute("timestamp")]
		public string Tstamp;

		[XmlAttribute("user")]
		public string UserName;

		public AxBatchDocument()
		{
			// Idle is also the zero default of Modes; the other constructors take the mode from
			// their argument instead.
			CurrentMode		= AxBatchDocument.Modes.Idle;
		}

		public AxBatchDocument(int id, string name, AxBatchDocument.Modes mode, 
			int pages)
		{
			// ObjRef and Tstamp stay null with both parameterized constructors, and UserName with
			// this one, so those attributes are omitted until set.
			ID				= id;
			Name			= name;
			CurrentMode		= mode;
			Pages			= pages;
		}
		public AxBatchDocument(int id, string name, AxBatchDocument.Modes mode, 
			int pages, string userName)
		{
			ID				= id;
			Name			= name;
			CurrentMode		= mode;
			Pages			= pages;
			UserName		= userName;
		}
		//zero-based
		public enum Modes : short
		{
			Idle			= 0,
			Scanning		= 1,
			Indexing		= 2
		}
	}

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxBatchDocumentArray", Namespace="http://schemas.example/ax")]
	public class AxBatchDocumentArray : XmlSerializable
	{
		/// <summary>
		/// Serialized as repeated AxBatchDoc elements under the root, with the same copy rules as
		/// the other array wrappers.
		/// </summary>
		[XmlElement(typeof(AxBatchDocument), ElementName = "AxBatchDoc")]
		public ArrayList Items;
		//--------------------------------------------
		public AxBatchDocumentArray()
		{
			Items = new ArrayList();
		}
		//--------------------------------------------
		public AxBatchDocumentArray(ArrayList arr)
		{
			Items = new ArrayList();
			Items.AddRange((ICollection)arr);
		}
	}


	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxCAQConfigField", Namespace="http://schemas.example/ax")]
	public class AxCAQConfigField : XmlSerializable
	{
		/// <summary>
		/// SEARCHABLE is 0, so a field built with the parameterless constructor, or read from XML
		/// without the attribute attribute, counts as searchable.
		/// </summary>
		public enum CAQFieldAttribute : short
		{
			SEARCHABLE = 0,
			DISPLAYABLE = 1,
			HIDDEN = 2
		}

		private string _name = "";

		[AxDisplayName("Name")]
		[System.ComponentModel.Description("Field name.")]
		[System.ComponentModel.Category("AxCAQConfigField")]
		[XmlAttribute("name")]
		public string Name
		{
			get
			{
				return _name;
			}
			// A null assignment is ignored, so Name is never null and starts as an empty string.
			set
			{
				if(value != null)
				{
					this._name = value;
				}
			}
		}

		private CAQFieldAttribute _attribute;

		[AxDisplayName("Attribute")]
		[System.ComponentModel.Description("Field attribute.")]
		[System.ComponentModel.Category("AxCAQConfigField")]
		[XmlAttribute("attribute")]
		public CAQFieldAttribute	Attribute
		{
			get
			{
				return _attribute;
			}
			set
			{
				this._attribute = value;
			}
		}

		private AxCAQFieldAppCollection _fieldApps;

		/// <summary>
		/// Being a CollectionBase type with a typed Add and indexer lets the serializer handle it
		/// as a CAQConfigFieldApps element holding CAQConfigFieldApp items.
		/// </summary>
		[AxDisplayName("AxCAQFieldAppCollection")]
		[System.ComponentModel.Description("Application inforsmation for a field in a CAQ.")]
		[System.ComponentModel.Category("AxCAQConfigField")]
		[XmlArray("CAQConfigFieldApps"), 
		 XmlArrayItem("CAQConfigFieldApp")]
		public AxCAQFieldAppCollection	FieldApps
		{
			// Created on first read, so callers always get a collection; assigning null only makes
			// the next read start a new empty one.
			get
			{
				if(_fieldApps == null)
				{
					_fieldApps = new AxCAQFieldAppCollection();
				}

				return _fieldApps;
			}
			set
			{
				this._fieldApps = value;
			}
		}

	
		public AxCAQConfigField()
		{
		}
		public AxCAQConfigField(string name,
			AxCAQConfigField.CAQFieldAttribute attribute)
		{
			this.Name = name;
			this.Attribute = attribute;
		}

	}

	//------------------------------------------------------------------------
	[Serializable]
	public class AxCAQConfigFieldCollection : System.Collections.CollectionBase
	{
		/// <summary>
		/// A typed list over CollectionBase, which rejects null items with ArgumentNullException on
		/// Add, Insert and indexer set; the constructors and AddRange skip nulls before adding so
		/// mixed input does not throw for them.
		/// </summary>
		public AxCAQConfigFieldCollection()
        {
        }
        
        public AxCAQConfigFieldCollection(AxCAQConfigField[] value)
        {
            this.AddRange(value);
        }
        
        /// <summary>
        /// Each element is cast to AxCAQConfigField, so an element of another type throws
        /// InvalidCastException and stops construction.
        /// </summary>
        public AxCAQConfigFieldCollection(System.Collections.ArrayList value)
        {
            if((value != null))
            {
                for (int i = 0; (i < value.Count); i = (i + 1))
                {
					AxCAQConfigField field = (AxCAQConfigField)value[i];
                    if((field != null))
                    {
                        this.Add(field);
                    }
                }
            }
        }
        
        /// <summary>
        /// Copies item references, not the items, so both collections share the same field objects.
        /// </summary>
        public AxCAQConfigFieldCollection(AxCAQConfigFieldCollection collection)
        {
            if((collection != null))
            {
                foreach (AxCAQConfigField item in collection)
                {
                    if((item != null))
                    {
                        this.Add(item);
                    }
                }
            }
        }
        
        public AxCAQConfigField this[int index]
        {
            get
            {
                return ((AxCAQConfigField)(this.List[index]));
            }
            set
            {
                this.List[index] = value;
            }
        }
        
        public int Add(AxCAQConfigField value)
        {
            return this.List.Add(value);
        }
        
        /// <summary>
        /// A null entry, which the collection refuses, is passed over. Any other exception raised
        /// while adding is swallowed, so items added before it stay and the rest are dropped.
        /// </summary>
        public void AddRange(AxCAQConfigField[] value)
        {
			try
            {
				if(value != null && value.Length > 0)
				{
					foreach (AxCAQConfigField item in value)
					{
						if (item != null)
							this.Add(item);
					}
				}
            }
			catch{}
        }
        
        public bool Contains(AxCAQConfigField value)
        {
            return this.List.Contains(value);
        }
        
        public int IndexOf(AxCAQConfigField value)
        {
            return this.List.IndexOf(value);
        }
        
        /// <summary>
        /// index may range from 0 to Count inclusive; any other value throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public void Insert(int index, AxCAQConfigField value)
        {
            this.List.Insert(index, value);
        }
        
        /// <summary>
        /// Throws ArgumentException when value is not in the collection.
        /// </summary>
        public void Remove(AxCAQConfigField value)
        {
            this.List.Remove(value);
        }
	}

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxCAQConfiguration", Namespace="http://schemas.example/ax")]
	public class AxCAQConfiguration : XmlSerializable
	{

		private int _queryId = 0;

		[XmlAttribute("QueryId")]
		[AxDisplayName("QueryID")]
		[System.ComponentModel.Description("Query ID.")]
		[System.ComponentModel.Category("AxCAQConfiguration")]
		public int QueryID
		{
			get
			{
				return _queryId;
			}
			set
			{
				this._queryId = value;
			}
		}

		/// <summary>
		/// Starts true, so an object built with the parameterless constructor, or read from XML
		/// lacking the PrivateQuery attribute, is private; QueryID likewise starts at 0.
		/// </summary>
		private bool _privateQuery = true;

		[XmlAttribute("PrivateQuery")]
		[AxDisplayName("PrivateQuery")]
		[System.ComponentModel.Description("Indicates that the query is private")]
		[System.ComponentModel.Category("AxCAQConfiguration")]
		public bool PrivateQuery
		{
			get
			{
				return _privateQuery;
			}
			set
			{
				this._privateQuery = value;
			}
		}

		/// <summary>
		/// Created with the object, and the setter ignores null, so Fields can be enumerated
		/// without a null check.
		/// </summary>
		private AxCAQConfigFieldCollection _fields = new AxCAQConfigFieldCollection();

		/// <summary>
		/// ExpandableObjectConverter lets a property grid expand the collection in place; the
		/// XmlArray mapping writes it as CAQConfigFields with CAQConfigField items.
		/// </summary>
		[System.ComponentModel.TypeConverterAttribute(typeof(System.ComponentModel.ExpandableObjectConverter))]	
			[AxDisplayName("CAQConfigFields")]
			[System.ComponentModel.Description("A collection of AxCAQConfigField objects that contain the Cross Application Query configuration.")]
			[System.ComponentModel.Category("AxQueryData")]
			[XmlArray("CAQConfigFields"), 
		 XmlArrayItem("CAQConfigField")]
			public AxCAQConfigFieldCollection	Fields
		{
			get
			{
				
				return _fields;
			}
			set
			{
				if(value != null)
				{
					// The given collection is kept by reference, so later changes the caller makes
					// to it show here.
					this._fields = value;
				}
			}
		}
		
		public AxCAQConfiguration()
		{
		}
		public AxCAQConfiguration(int queryId, 
			bool privateQuery)
		{
			this.QueryID = queryId;
			this.PrivateQuery = privateQuery;
		}
		public AxCAQConfiguration(int queryId, 
			bool privateQuery,
			AxCAQConfigFieldCollection fields)
		{
			this.QueryID = queryId;
			this.PrivateQuery = privateQuery;
			// A null fields argument leaves the initial empty collection in place.
			this.Fields = fields;
		}
	}

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxCAQField", Namespace="http://schemas.example/ax")]
	public class AxCAQField : XmlSerializable
	{
		/// <summary>
		/// Starts empty and, like Name in AxCAQConfigField, the Value setter ignores null, so Value
		/// is never null.
		/// </summary>
		private	string						_fldVal = "";

		[AxDisplayName("Value")]
		[System.ComponentModel.Description("Field value.")]
		[System.ComponentModel.Category("AxCAQField")]
		[XmlAttribute("value")]
		public string Value
		{
			get
			{
				return _fldVal;
			}
			set
			{
				if(value != null)
				{
					this._fldVal = value;
				}
			}
		}

		private AxCAQFieldAppCollection		_fieldApps;

		[AxDisplayName("AxCAQFieldAppCollection")]
		[System.ComponentModel.Description("Application information for a field in a CAQ.")]
		[System.ComponentModel.Category("AxCAQField")]
		[XmlArray("Applications"), 
		 XmlArrayItem("Application")]
			public AxCAQFieldAppCollection		Applications
		{
			// Created on first read like FieldApps in AxCAQConfigField, so a null assignment is
			// replaced by a new empty collection on the next read.
			get
			{
				if(_fieldApps == null)
				{
					_fieldApps = new AxCAQFieldAppCollection();
				}

				return _fieldApps;
			}
			set
			{
				_fieldApps = value;
			}
		}
		
		public AxCAQField()
		{}
		public AxCAQField(string val)
		{
			this.Value = val;
		}
		public AxCAQField(string val, 
			AxCAQFieldAppCollection applications)
		{
			if(val == null)
				this.Value = "";
			else
				this.Value = val;
			
			// The collection is shared by reference; if it is null, the next read of Applications
			// creates an empty one.
			this.Applications = applications;
			
		}
		public AxCAQField(string val, 
			AxCAQFieldApp application)
		{
			if(val == null)
				this.Value = "";
			else
				this.Value = val;
			
			// This read creates the collection, so after the optional add it holds zero or one
			// application.
			this.Applications.Clear();

			if(application != null)
			{
				this.Applications.Add(application);
			}
		}
	}

	//------------------------------------------------------------------------
	[Serializable]
	public class AxCAQFieldAppCollection : System.Collections.CollectionBase
	{
		/// <summary>
		/// Same null-skipping CollectionBase pattern as AxCAQConfigFieldCollection, typed for
		/// AxCAQFieldApp, with the same exceptions for a bad index, a missing item on Remove or an
		/// element of another type in the ArrayList constructor.
		/// </summary>
		public AxCAQFieldAppCollection()
        {
        }
        
        public AxCAQFieldAppCollection(AxCAQFieldApp[] value)
        {
            this.AddRange(value);
        }
        
        public AxCAQFieldAppCollection(System.Collections.ArrayList value)
        {
            if((value != null))
            {
                for (int i = 0; (i < value.Count); i = (i + 1))
                {
					AxCAQFieldApp field = (AxCAQFieldApp)value[i];
                    if((field != null))
                    {
                        this.Add(field);
                    }
                }
            }
        }
        
        public AxCAQFieldApp this[int index]
        {
            get
            {
                return ((AxCAQFieldApp)(this.List[index]));
            }
            set
            {
                this.List[index] = value;
            }
        }
        
        public int Add(AxCAQFieldApp value)
        {
            return this.List.Add(value);
        }
        
        /// <summary>
        /// A null entry, which the collection refuses, is passed over. Any other exception raised
        /// while adding is swallowed, so items added before it stay and the rest are dropped.
        /// </summary>
        public void AddRange(AxCAQFieldApp[] value)
        {
			try
            {
				if(value != null && value.Length > 0)
				{
					foreach (AxCAQFieldApp item in value)
					{
						if (item != null)
							this.Add(item);
					}
				}
            }
			catch{}
        }
        
        public bool Contains(AxCAQFieldApp value)
        {
            return this.List.Contains(value);
        }
        
        public int IndexOf(AxCAQFieldApp value)
        {
            return this.List.IndexOf(value);
        }
        
        public void Insert(int index, AxCAQFieldApp value)
        {
            this.List.Insert(index, value);
        }
        
        public void Remove(AxCAQFieldApp value)
        {
            this.List.Remove(value);
        }
	}
	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxCAQFieldApp", Namespace="http://schemas.example/ax")]
	public class AxCAQFieldApp : XmlSerializable
	{
		/// <summary>
		/// An application id paired with a field id; both start at 0 and are shorts, limited to
		/// -32768 through 32767.
		/// </summary>
		private short _appId = 0;

		[AxDisplayName("AppId")]
		[System.ComponentModel.Description("Application ID")]
		[System.ComponentModel.Category("AxCAQFieldApp")]
		[XmlAttribute("appid")]
		public short AppID
		{
			get
			{
				return _appId;
			}
			set
			{
				this._appId = value;
			}
		}

		private short _fieldId = 0;

		[AxDisplayName("FieldId")]
		[System.ComponentModel.Description("Field ID")]
		[System.ComponentModel.Category("AxCAQFieldApp")]
		[XmlAttribute("fieldid")]
		public short FieldID
		{
			get
			{
				return _fieldId;
			}
			set
			{
				this._fieldId = value;
			}
		}

		public AxCAQFieldApp()
		{
		}
			
		public AxCAQFieldApp(short appid, short fieldid)
		{
			// Sets the backing fields directly; the properties add no checks, so the result is the
			// same as assigning through them.
			this._appId = appid;
			this._fieldId = fieldid;
		}
	}
	//------------------------------------------------------------------------
	[Serializable]
	public class AxCAQFieldCollection : System.Collections.CollectionBase
	{
		/// <summary>
		/// Same CollectionBase pattern again, typed for AxCAQField, with nulls skipped in every
		/// constructor and in AddRange.
		/// </summary>
		public AxCAQFieldCollection()
        {
        }
        
        public AxCAQFieldCollection(AxCAQField[] value)
        {
            this.AddRange(value);
        }
        
        public AxCAQFieldCollection(System.Collections.ArrayList value)
        {
            if((value != null))
            {
                for (int i = 0; (i < value.Count); i = (i + 1))
                {
					AxCAQField field = (AxCAQField)value[i];
                    if((field != null))
                    {
                        this.Add(field);
                    }
                }
            }
        }
        
        public AxCAQFieldCollection(AxCAQFieldCollection collection)
        {
            if((collection != null))
            {
                foreach (AxCAQField item in collection)
                {
                    if((item != null))
                    {
                        this.Add(item);
                    }
                }
            }
        }
        
        public AxCAQField this[int index]
        {
            get
            {
                return ((AxCAQField)(this.List[index]));
            }
            set
            {
                this.List[index] = value;
            }
        }
        
        public int Add(AxCAQField value)
        {
            return this.List.Add(value);
        }
        
        /// <summary>
        /// A null entry, which the collection refuses, is passed over. Any other exception raised
        /// while adding is swallowed, so items added before it stay and the rest are dropped.
        /// </summary>
        public void AddRange(AxCAQField[] value)
        {
			try
            {
				if(value != null && value.Length > 0)
				{
					foreach (AxCAQField item in value)
					{
						if (item != null)
							this.Add(item);
					}
				}
            }
			catch{}
        }
        
        public bool Contains(AxCAQField value)
        {
            return this.List.Contains(value);
        }
        
        public int IndexOf(AxCAQField value)
        {
            return this.List.IndexOf(value);
        }
        
        public void Insert(int index, AxCAQField value)
        {
            this.List.Insert(index, value);
        }
        
        public void Remove(AxCAQField value)
        {
            this.List.Remove(value);
        }
	}

	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("Certificate", Namespace="http://schemas.example/ax")]
	public class AxCertificate : XmlSerializable
	{
		/// <summary>
		/// Unlike the other classes here, these members are written as child elements rather than
		/// attributes.
		/// </summary>
		[XmlElement("Owner")]
		public string Owner;

		[XmlElement("Issuer")]
		public string Issuer;

		/// <summary>
		/// Kept as text; nothing here parses or checks the date.
		/// </summary>
		[XmlElement("ExpirationDate")]
		public string ExpirationDate;

		[XmlElement("Valid")]
		public bool Valid;

		[XmlElement("ValidityStatus")]
		public string ValidityStatus;

		[XmlElement("IssuerEncoding")]
		public string IssuerEncoding;

		[XmlElement("SerialNumberEncoding")]
		public string SerialNumberEncoding;

		//------------------------------------
		public AxCertificate()
		{
			// Empty strings rather than null make the serializer write every element, even when no
			// data was set.
			Owner					= string.Empty;
			Issuer					= string.Empty;
			ExpirationDate			= string.Empty;
			ValidityStatus			= string.Empty;
			IssuerEncoding			= string.Empty;
			SerialNumberEncoding	= string.Empty;
			Valid					= false;
		}
	}
	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("Certificates", Namespace="http://schemas.example/ax")]
	public class AxCertificateArray : XmlSerializable
	{
		/// <summary>
		/// Serialized as a Certificates root holding one Certificate element per item, with the
		/// same copy rules as the other array wrappers.
		/// </summary>
		[XmlElement(typeof(AxCertificate), ElementName = "Certificate")]
		public ArrayList Items;
		//-------------------------------------
		public AxCertificateArray()
		{
			Items = new ArrayList();
		}
		//-------------------------------------
		public AxCertificateArray(ArrayList arr)
		{
			Items = new ArrayList();
			Items.AddRange((ICollection)arr);
		}
	}


	//------------------------------------------------------------------------
	[Serializable, 
	 XmlRoot("AxCheckinData", Namespace="http://schemas.example/ax")]
	public class AxCheckInData : XmlSerializable
	{
		/// <summary>
		/// Numbering starts at 1, so 0 names no action; the initializer below picks
		/// NewMajorRevision so a new object does not start at 0.
		/// </summary>
		public enum CheckInActions : short
		{
			NewMajorRevision = 1,
			NewMinorRevision = 2,
			ReplaceCurrent = 3
		}

		private string _comments = "";

		[XmlAttribute("comments")]
		[AxDisplayName("Comments")]
		[System.ComponentModel.Description("Check in comment.")]
		[System.ComponentModel.Category("AxCheckInData")]
		public string Comments
		{
			get
			{
				return _comments;
			}
			set
			{
				// Null is accepted here, unlike the CAQ setters, and a null comment leaves the
				// comments attribute out of the XML.
				_comments = value;
			}
		}

		private AxCheckInData.CheckInActions _act = CheckInActions.NewMajorRevision;

		[XmlAttribute("act")]
		[AxDisplayName("Action")]
		[System.ComponentModel.Description("Check in action.")]
		[System.ComponentModel.Category("AxCheckInData")]
		public AxCheckInData.CheckInActions Action
		{
			get
			{
				return _act;
			}
			set
			{
				_act = value;
			}
		}

		/// <summary>
		/// Starts false, so absent XML or an untouched object does not ask for a final revision.
		/// </summary>
		private bool _final = false;

		[AxDisplayName("FinalRevision")]
		[System.ComponentModel.Description("Indicate whether to make a final revision.")]
		[System.ComponentModel.Category("AxCheckInData")]
		[XmlAttribute("final")]
		public bool FinalRevision
		{
			get
			{
				return _final;
			}
			set
			{
				_final = value;
			}
		}
	}
}
