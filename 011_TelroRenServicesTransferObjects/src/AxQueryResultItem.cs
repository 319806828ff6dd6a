using System;
using System.Xml;
using System.Collections;
using System.ComponentModel;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Represents a particular record from a <see cref="AxQueryResults"/> set.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	/// <seealso cref="AxQueryResults"/>
	/// <seealso cref="AxDocumentIndex"/>
	/// <seealso cref="AxCheckoutDocumentResultItem"/>	
	[Serializable]
	[XmlRoot("QueryItem", Namespace="http://www.vendor.example/ax")]
	public class AxQueryResultItem : XmlSerializable
	{
		/// <summary>
		/// Row number of the record item.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlAttribute("rid")]
		[Description("A numeric value identifying a row from the result set.")]
		[AxDisplayName("RowID")]
		public int ID = -1;

		/// <summary>
		/// Collection of <see cref="AxFieldValue"/> objects representing the public index
		/// values associated with a document.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlIgnore()]
		[AxDisplayName("FieldValues")]
		[Description("A collection of AxFieldValue objects containing name-value pairs for each field of the item.")]
		[TypeConverter(typeof(ExpandableObjectConverter))]
        public AxFieldValueCollection FieldValues
		{
			// Rebuilds the same cached collection on every read and skips null entries, so earlier
			// references to the returned object change with each call.
			get
			{
				// Clearing first keeps entries from a previous read from piling up.
				_fields.Clear();
				for (int idx = 0; idx < this.Fields.Count; ++idx)
				{
					AxFieldValue val = (AxFieldValue)Fields[idx];
					if (val != null)
						_fields.Add(val);
				}
				return _fields;
			}
			// Fields is the serialized store; this setter copies into it, and a null value throws.
			set
			{		
				this.Fields.Clear();
				foreach (AxFieldValue val in value)
					this.Fields.Add(val);
			}
		}
        
		/// <summary>
		/// Arraylist of <see cref="AxFieldValue"/> objects representing the public index
		/// values associated with a document.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlArray("Fields")]
		[XmlArrayItem("Field", typeof(AxFieldValue))]
		public ArrayList Fields = new ArrayList();

		/// <summary>
		/// Retrieves an array of only the distinct field values for those fields that form the unique document index.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		/// <seealso cref="GetFieldValue(String)"/>
		public AxFieldValue[] GetDocKeys()
		{
			// Hashtable.Add throws on a duplicate key, so two entries that compare equal and are
			// both doc index fields make this fail.
			Hashtable ht = new Hashtable();
			foreach (AxFieldValue val in Fields)
				if (val.Index.IsDocIndex)
					ht.Add(val, null);

			// Hashtable key order is unspecified, so the result need not follow the order of
			// Fields.
			AxFieldValue[] fieldValues = new AxFieldValue[ht.Keys.Count];
			ht.Keys.CopyTo(fieldValues, 0);
			return fieldValues;
		}

		AxFieldValueCollection _fields = new AxFieldValueCollection();

		/// <summary>
		/// Retrieves the <see cref="AxFieldValue"/> object associated with
		/// the specified fieldName. Returns null if there is no corresponding
		/// field in the item.
		/// </summary>
		/// <param name="fieldName"> </param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		/// <returns>The <see cref="AxFieldValue"/> object associated with the fieldName. null if not found.</returns>
		public AxFieldValue GetFieldValue(String fieldName)
		{
			// The lookup ignores case, and the first match wins when names repeat; a null entry
			// throws here.
			for (int idx = 0; idx < Fields.Count; ++idx)
			{
				AxFieldValue val = (AxFieldValue) Fields[idx];
				if (String.Compare(val.FieldName, fieldName, true) == 0)
					return (val);
			}
			return null;
		}

	}
}
