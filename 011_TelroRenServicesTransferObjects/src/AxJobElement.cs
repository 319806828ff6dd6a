/*
 * Describes one entry of a job: its element number, the application, document, page number and
 * page version it refers to, a pending or done status and a description, each exposed as an XML
 * attribute with display name, description and category metadata. Apart from Description, which
 * turns null into "", the properties store and return their fields unchanged.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Summary description for AxJobElement.
	/// </summary>
    [Serializable]
    public class AxJobElement
    {
        private int _elementNum;
        /// <summary>
        /// AppId and PageVersion are short, so values beyond 32767 cannot be stored.
        /// </summary>
        private short _appId;
        /// <summary>
        /// The document id is unsigned, covering 0 to 4294967295, so the docId attribute must hold
        /// a non-negative number on deserialization.
        /// </summary>
        private uint _docId;
        private int _pageNum;
        private short _pageVer;
        /// <summary>
        /// Not initialized, so a new element starts at PENDING, the enum's zero value.
        /// </summary>
        private AxJobElementStatus _status;
        private string _description;

        #region public methods
        public AxJobElement()
        {
        }

        /// <summary>
        /// Sets each value through its property; passing a null description stores null until
        /// Description is first read.
        /// </summary>
        public AxJobElement(int elementNum, short appId, uint docId, int pageNumber, short pageVersion, AxJobElementStatus status, string description)
        {
            ElementNumber = elementNum;
            AppId = appId;
            // The constructor takes docId as uint too, so callers holding a signed id must convert
            // before calling.
            DocId = docId;
            PageNumber = pageNumber;
            PageVersion = pageVersion;
            Status = status;
            Description = description;
        }
        #endregion

        #region public properties

        /// <summary>
        /// Current Element Number.
        /// </summary>
        [XmlAttribute("elementNum"), AxDisplayName("ElementNumber"), Description("Job Element Identifier."), Category("AxJobElement")]
        public int ElementNumber
        {
            get
            {
                return this._elementNum;
            }
            set
            {
                this._elementNum = value;
            }
        }

        /// <summary>
        /// Application Identifier.
        /// </summary>
        [XmlAttribute("appId"), AxDisplayName("AppID"), Description("Application Identifier."), Category("AxJobElement")]
        public short AppId
        {
            get
            {
                return this._appId;
            }
            set
            {
                this._appId = value;
            }
        }

        /// <summary>
        /// Document Identifier.
        /// </summary>
        [XmlAttribute("docId"), AxDisplayName("DocID"), Description("Document Identifier."), Category("AxJobElement")]
        public uint DocId
        {
            get
            {
                return this._docId;
            }
            set
            {
                this._docId = value;
            }
        }

        /// <summary>
        /// Page number
        /// </summary>
        [XmlAttribute("pageNum"), AxDisplayName("PageNum"), Description("Page Number."), Category("AxJobElement")]
        public int PageNumber
        {
            get
            {
                return this._pageNum;
            }
            set
            {
                this._pageNum = value;
            }
        }

        /// <summary>
        /// Page version.
        /// </summary>
        [XmlAttribute("pageVer"), AxDisplayName("PageVer"), Description("Page Version."), Category("AxJobElement")]
        public short PageVersion
        {
            get
            {
                return this._pageVer;
            }
            set
            {
                this._pageVer = value;
            }
        }

        /// <summary>
        /// Current element status.
        /// </summary>
        [XmlAttribute("status"), AxDisplayName("Status"), Description("Job Element Status."), Category("AxJobElement")]
        public AxJobElementStatus Status
        {
            get
            {
                return this._status;
            }
            set
            {
                this._status = value;
            }
        }
		
		[XmlAttribute("description"), AxDisplayName("Description"), Description("Job Element Description."), Category("AxJobElement")]
		public string Description
		{
			get
			{
				// Replaces null with "" and keeps it, so the description attribute is written as
				// an empty string rather than omitted.
				if(this._description == null)
					this._description = "";

				return this._description;
			}
			set
			{
				this._description = value;
			}
		}

        #endregion

        /// <summary>
        /// DONE has no explicit value and becomes 1; XmlSerializer writes the names "PENDING" and
        /// "DONE" into the status attribute.
        /// </summary>
        public enum AxJobElementStatus { PENDING = 0, DONE };
    }
}
