/*
 * Exposes the settings of one index card field as typed properties over string entries stored in
 * the inherited AxAttributeCollection, keyed by the names of a private enum. Each property reads
 * or writes this[key]: strings pass through unchanged, booleans are written as their ToString()
 * text and read back through the inherited GetBooleanValue, the maximum length is parsed as a
 * short and the type is parsed into AXTypes.FieldType. Every such property is marked XmlIgnore, so
 * they add nothing to the XML themselves; their values travel with whatever the base class
 * serializes, next to the ListItems array.
 */
using System;
using System.Collections;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// This class holds the information concerning a field in an index card.
	/// </summary>
	[
		Serializable,
		XmlRoot("IndexField", Namespace

="http://schemas.example/ax")
	]	
	public class AxIndexField : AxAttributeCollection
	{
		public AxIndexField()
		{
		}

		
		#region generic access enuration
		/// <summary>
		/// Only the member names matter here: each property turns its member into a key with
		/// ToString(), so AttributeIDs.MAXLENGTH reads and writes the entry "MAXLENGTH". Renaming a
		/// member changes the key and loses access to values already stored under the old name.
		/// </summary>
		private enum AttributeIDs
		{
			VALUE,
			ID,
			NAME,
			DESCRIPTION,
			MAXLENGTH,
			REQUIRED,
			READONLY,
			SEARCHABLE,
			DLS,
			AUTOINDEX,
			REFKEY,
			REFDATA,
			DUALDATA,
			HIDDEN,
  		  TYPE,
		  DEFAULTVALUE,
		  ISODMA,
		  QUERYREGEXVALIDATOR,
		  DATAENTRYREGEXVALIDATOR,
		  VALIDATIONMESSAGE,
		  TAG
  };		
		#endregion


        #region index field attributes


        [XmlIgnore]
        public string Value
        {
            get { return this[AttributeIDs.VALUE.ToString()]; }
            set
            {
                this[AttributeIDs.VALUE.ToString()] = value;
            }
        }
        

		/// <summary>
		/// Gets/sets the identification string.
		/// </summary>
        [XmlIgnore]
		public string ID
		{
			get{return this[AttributeIDs.ID.ToString()];}
			set{this[AttributeIDs.ID.ToString()] = value;}
		}
		
		/// <summary>
		/// Gets/sets the field name.
		/// </summary>
        [XmlIgnore]
		public string Name
		{
            get { return this[AttributeIDs.NAME.ToString()]; }
			set{this[AttributeIDs.NAME.ToString()] = value;}
		}
		
		/// <summary>
		/// Gets/sets the field description.
		/// </summary>
        [XmlIgnore]
		public string Description
		{
            get { return this[AttributeIDs.DESCRIPTION.ToString()]; }
			set{this[AttributeIDs.DESCRIPTION.ToString()] = value;}
		}
		
		/// <summary>
		/// Gets/sets the max length allowed of values in this field.
		/// </summary>
        [XmlIgnore]
		public short MaxLength
		{
			get
			{
                string strLength = this[AttributeIDs.MAXLENGTH.ToString()];
				// An empty stored string means no limit was set and yields -1; any other text goes
				// to short.Parse, which throws FormatException for non-numeric text and
				// OverflowException beyond 32767, while "40" gives 40.
				if (strLength.Length > 0)
				{
					return short.Parse(strLength);
				}
				else
				{
					return -1;
				}
			}
            // Stored back as decimal text, so setting -1 writes "-1", which the getter parses back
            // to -1 rather than taking the empty-string branch.
            set { this[AttributeIDs.MAXLENGTH.ToString()] = value.ToString(); }
		}
		
		/// <summary>
		/// Gets/sets a boolean value indicating whether this field is a required field.
		/// </summary>
        [XmlIgnore]
        public bool IsRequired
		{
            // The boolean setters store "True" or "False" from bool.ToString(); reads go through
            // the inherited GetBooleanValue with the key and false.
            get { return GetBooleanValue(AttributeIDs.REQUIRED.ToString(), false); }
			set{this[AttributeIDs.REQUIRED.ToString()] = value.ToString();}
		}
		
		/// <summary>
		/// Gets/sets a boolean value indicating whether this field is read only.
		/// </summary>
        [XmlIgnore]
		public bool IsReadonly
		{
            get { return GetBooleanValue(AttributeIDs.READONLY.ToString(), false); }
			set{this[AttributeIDs.READONLY.ToString()] = value.ToString();}
		}
		
		/// <summary>
		/// Gets/sets a boolean value indicating whether this field is searchable.
		/// </summary>
        [XmlIgnore]
		public bool IsSearchable
		{
            get { return GetBooleanValue(AttributeIDs.SEARCHABLE.ToString(), false); }
			set{this[AttributeIDs.SEARCHABLE.ToString()] = value.ToString();}
		}
		
		/// <summary>
		/// Gets/sets the document security level.
		/// </summary>
        [XmlIgnore]
		public bool IsDocLevelSecured
		{
            get { return GetBooleanValue(AttributeIDs.DLS.ToString(), false); }
			set{this[AttributeIDs.DLS.ToString()] = value.ToString();}
		}
		
        [XmlIgnore]
		public bool IsAutoIndex
		{
            get { return GetBooleanValue(AttributeIDs.AUTOINDEX.ToString(), false); }
			set{this[AttributeIDs.AUTOINDEX.ToString()] = value.ToString();}
		}
		
        [XmlIgnore]
		public bool IsReferenceKey
		{
            get { return GetBooleanValue(AttributeIDs.REFKEY.ToString(), false); }
			set{this[AttributeIDs.REFKEY.ToString()] = value.ToString();}
		}
		
        [XmlIgnore]
		public bool IsReferenceData
		{
            get { return GetBooleanValue(AttributeIDs.REFDATA.ToString(), false); }
			set{this[AttributeIDs.REFDATA.ToString()] = value.ToString();}
		}
		
        [XmlIgnore]
		public bool IsDualDataEntry
		{
            get { return GetBooleanValue(AttributeIDs.DUALDATA.ToString(), false); }
			set{this[AttributeIDs.DUALDATA.ToString()] = value.ToString();}
		}
		
        [XmlIgnore]
        public bool IsHidden
		{
            get { return GetBooleanValue(AttributeIDs.HIDDEN.ToString(), false); }
			set{this[AttributeIDs.HIDDEN.ToString()] = value.ToString();}
		}
		
        [XmlIgnore]
        public bool IsODMA
		{
            get { return GetBooleanValue(AttributeIDs.ISODMA.ToString(), false); }
			set{this[AttributeIDs.ISODMA.ToString()] = value.ToString();}
		}

        [XmlIgnore]
        public AXTypes.FieldType Type
        {
            get 
            {
                // Text is the result when no type has been stored.
                AXTypes.FieldType fieldType = AXTypes.FieldType.Text;
                string strType = this[AttributeIDs.TYPE.ToString()];
                if (strType.Length > 0)
                {
                    // Parsing ignores case, so "text" and "TEXT" both give FieldType.Text; text
                    // matching no member makes Enum.Parse throw ArgumentException.
                    fieldType = (AXTypes.FieldType)Enum.Parse(typeof(AXTypes.FieldType), strType, true);
                }

                return fieldType;
            }
            // Stored as the member name, which the getter parses back.
            set{this[AttributeIDs.TYPE.ToString()] = value.ToString();}
        }


        [XmlIgnore]
        public string QueryRegExValidator
        {
            get { return this[AttributeIDs.QUERYREGEXVALIDATOR.ToString()]; }
            set { this[AttributeIDs.QUERYREGEXVALIDATOR.ToString()] = value; }
        }

        [XmlIgnore]
        public string DataEntryRegExValidator
        {
            get { return this[AttributeIDs.DATAENTRYREGEXVALIDATOR.ToString()]; }
            set { this[AttributeIDs.DATAENTRYREGEXVALIDATOR.ToString()] = value; }
        }

        [XmlIgnore]
        public string ValidationErrorMessage
        {
            get { return this[AttributeIDs.VALIDATIONMESSAGE.ToString()]; }
            set { this[AttributeIDs.VALIDATIONMESSAGE.ToString()] = value; }
        }

        [XmlIgnore]
        public string Tag
        {
            get { return this[AttributeIDs.TAG.ToString()]; }
            set { this[AttributeIDs.TAG.ToString()] = value; }
        }

        [XmlIgnore]
        public string DefaultValue
        {
            get { return this[AttributeIDs.DEFAULTVALUE.ToString()]; }
            set { this[AttributeIDs.DEFAULTVALUE.ToString()] = value; }
        }

        /// <summary>
        /// Unlike the properties above, this list is serialized itself: XmlArray names the wrapper
        /// element "Item" and only string entries are declared for it.
        /// </summary>
        [XmlArray("Item"), XmlArrayItem(typeof(string))]
        public ArrayList ListItems
        {
            get { return this._listItems; }
            set { this._listItems = value; }
        }

        #endregion

        #region Private Helper Objects
        /// <summary>
        /// Starts as an empty list so ListItems is non-null on a new object; the setter can still
        /// replace it with null.
        /// </summary>
        private ArrayList _listItems = new ArrayList();
        #endregion
	}
}
