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
	public partial class AxQueryResultItem : AxAttributeCollection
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

		AxFieldValueCollection _fields = new AxFieldValueCollection();
	}
}
