using System;
using System.Collections;
using System.ComponentModel;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Object encapsulating data required with query on indexes associated with a document.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	[Serializable]
	[XmlRoot("AxIndexQueryData", Namespace="http://www.vendor.example/ax")]
	public class AxDocumentIndexQueryData : XmlSerializable
	{
		/// <summary>
		/// Arraylist of <see cref="AxFieldValue"/> objects representing the  name-value pairs of all the index
		/// fields used for querying indexes associated with a document.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlArray("Fields")]
		[XmlArrayItem("Field", typeof(AxFieldValue))]
		public ArrayList Fields = new ArrayList();		

		/// <summary>
		/// A cache handed out by the FieldValues getter; it is rebuilt on every read.
		/// </summary>
		AxFieldValueCollection _fields = new AxFieldValueCollection();
		
		/// <summary>
		/// Collection of <see cref="AxFieldValue"/> objects representing the  name-value pairs of all the index
		/// fields used for querying indexes associated with a document.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlIgnore()]
		[AxDisplayName("FieldValues")]
		[Description("A collection of AxFieldValue objects containing name-value pairs for each field for querying indexes associated with a document.")]
		[TypeConverter(typeof(ExpandableObjectConverter))]


        [Category("AxDocumentIndexQueryData")]
		public AxFieldValueCollection FieldValues
		{
			get
			{
				// Same rebuild-and-skip-nulls rule as AxQueryResultItem.FieldValues.
				_fields.Clear();
				for (int idx = 0; idx < this.Fields.Count; ++idx)
				{
					AxFieldValue val = (AxFieldValue)Fields[idx];
					if (val != null)
						_fields.Add(val);
				}
				return _fields;
			}
			set
			{		
				// Copies into the serialized Fields list; passing null throws.
				this.Fields.Clear();
				foreach (AxFieldValue val in value)
					this.Fields.Add(val);
			}
		}

	}
}
