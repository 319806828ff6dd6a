using System;
using System.Xml;
using System.Xml.Serialization;
using System.Collections;
using System.ComponentModel;


namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// This struct is designed to store a Rubber Stamp property
	/// </summary>
	[Serializable]
	[XmlRoot("AxRStamp", Namespace="http://www.vendor.example/ax")]
	public class AxRubberStamp : XmlSerializable
	{
		#region Private declarations
		/// <summary>
		/// String properties start as empty strings rather than null, so a default-constructed
		/// stamp serializes every string attribute.
		/// </summary>
		private string _name = "";
		private string _appName = "";
		private string _userName = "";
		private string _desc = "";
		private string _domainName = "";
		private uint _docId;     
		private int _objId;      
		private short _pathId;    
		private short _subpg;
		#endregion

		#region Public properties
        /// <summary>Name of the rubber stamp.</summary>
        [XmlAttribute("name")]
        [Category("AxRubberStamp"), AxDisplayName("Name")]
        [Description("Name of the rubber stamp.")]
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        /// <summary>Application name.</summary>
        [XmlAttribute("appname")]
        [Category("AxRubberStamp"), AxDisplayName("AppName")]
        [Description("Application name.")]
        public string AppName
        {
            get { return _appName; }
            set { _appName = value; }
        }

        /// <summary>User name.</summary>
        [XmlAttribute("usrname")]
        [Category("AxRubberStamp"), AxDisplayName("UserName")]
        [Description("User name.")]
        public string UserName
        {
            get { return _userName; }
            set { _userName = value; }
        }

        /// <summary>Short description on this rubber stamp.</summary>
        [XmlAttribute("desc")]
        [Category("AxRubberStamp"), AxDisplayName("Desc")]
        [Description("Short description on this rubber stamp.")]
        public string Desc
        {
            get { return _desc; }
            set { _desc = value; }
        }

        /// <summary>Name of the domain.</summary>
        [XmlAttribute("domain")]
        [Category("AxRubberStamp"), AxDisplayName("Domain")]
        [Description("Name of the domain.")]
        public string Domain
        {
            get { return _domainName; }
            set { _domainName = value; }
        }

        /// <summary>Identifier of this rubber stamp.</summary>
        [XmlAttribute("docid")]
        [Category("AxRubberStamp"), AxDisplayName("DocId")]
        [Description("Identifier of this rubber stamp.")]
        public uint DocId
        {
            get { return _docId; }
            set { _docId = value; }
        }

        /// <summary>Object ID for the image file of this rubber stamp.</summary>
        [XmlAttribute("objid")]
        [Category("AxRubberStamp"), AxDisplayName("ObjectId")]
        [Description("Object ID for the image file of this rubber stamp.")]
        public int ObjectId
        {
            get { return _objId; }
            set { _objId = value; }
        }

        /// <summary>Path ID for the image file of this rubber stamp.</summary>
        [XmlAttribute("pathid")]
        [Category("AxRubberStamp"), AxDisplayName("PathId")]
        [Description("Path ID for the image file of this rubber stamp.")]
        public short PathId
        {
            get { return _pathId; }
            set { _pathId = value; }
        }

        /// <summary>Subpage number of the image file of this rubber stamp.</summary>
        [XmlAttribute("subpage")]
        [Category("AxRubberStamp"), AxDisplayName("Subpage")]
        [Description("Subpage number of the image file of this rubber stamp.")]
        public short Subpage
        {
            get { return _subpg; }
            set { _subpg = value; }
        }
		#endregion
		#region Public constructors
        /// <summary>Default public constructor.</summary>
        public AxRubberStamp()
        {
        }

        /// <summary>
        /// Constructor that initialize the data members with arguments given.
        /// </summary>
        /// <param name="name">Name of the rubber stamp.</param>
        /// <param name="appName">Application name.</param>
        /// <param name="userName">User name.</param>
        /// <param name="desc">Short description on this rubber stamp.</param>
        /// <param name="domain">Name of the domain.</param>
        /// <param name="docId">Identifier of this rubber stamp.</param>
        /// <param name="objId">Object ID for the image file of this rubber stamp.</param>
        /// <param name="pathId">Path ID for the image file of this rubber stamp.</param>
        /// <param name="subpg">Subpage number of the image file of this rubber stamp.</param>
        public AxRubberStamp(string name, string appName, string userName, 
                                string desc, string domain, uint docId, 
                                int objId, short pathId, short subpg)
        {
            // Goes through the property setters rather than the fields, so any logic added to a
            // setter will also apply when constructing.
            this.Name = name;
            this.AppName = appName;
            this.UserName = userName;
            this.Desc = desc;
            this.Domain = domain;
            this.DocId = docId;
            this.ObjectId = objId;
            this.PathId = pathId;
            this.Subpage = subpg;
        }
		#endregion
	}

	///<summary>
	/// Array of rubber stamps.
	///</summary>
	[Serializable]
	[XmlRoot("AxRubberStampArray", Namespace="http://www.vendor.example/ax")]
	public class AxRubberStampArray : XmlSerializable
	{
		///<summary>AxRubberStampArray</summary>
		[XmlElement(typeof(AxRubberStamp), ElementName="AxRStamp")]
		public ArrayList Items;

		///<summary>Default constructor.</summary>
		public AxRubberStampArray()
		{
			Items = new ArrayList();
		}

		///<summary>Constructor taking a collection parameter.</summary>
		public AxRubberStampArray(ArrayList arr)
		{
			// The items are copied into a new list, so later changes to arr do not affect Items; a
			// null arr throws ArgumentNullException from AddRange.
			Items = new ArrayList();
			Items.AddRange(arr);
		}
	}
}
