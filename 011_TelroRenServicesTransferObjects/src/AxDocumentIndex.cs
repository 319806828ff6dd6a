using System;
using System.Collections;
using System.ComponentModel;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects 
{	
	/// <summary>
	/// Represents an access record for a certain document from the result set.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	/// <seealso cref="AxDocumentIndexResults"/>
	[Serializable]
	[XmlRoot("QueryItem", Namespace="http://www.vendor.example/ax")]
	public class AxDocumentIndex : AxQueryResultItem 
	{		
		/// <summary>
		/// Index type of the document.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlIgnore]
		[Category("AxDocumentIndex")]
		[Description("Index type.")]
		[AxDisplayName("Type")]
		public IndexTypes Type
		{
			get 
			{
				// Stored as the decimal text of the enum number, for example "2" for Document.
				string type = this.GetAttribute(DocumentIndexAttributes.IndexType);
				// A missing or empty value reads as None, not an error; non-numeric text still
				// throws.
				return (type == null || type.Length == 0) ? IndexTypes.None : 
					(IndexTypes) Int32.Parse(type);
			}
			set 
			{ 
				this.SetAttribute(DocumentIndexAttributes.IndexType, ((int) value).ToString()); 
			}
		}
		/// <summary>
		/// Document Id.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlIgnore]
		[Category("AxDocumentIndex")]
		[Description("Document ID.")]
		[AxDisplayName("DocID")]
		public UInt32 DocID
		{
			get 
			{				
				string id = this.GetAttribute(DocumentIndexAttributes.DocId);
				// A missing or empty value reads as 0, so 0 cannot be told apart from unset.
				return (id == null || id.Length == 0) ? 0 : UInt32.Parse(id);
			}
			set { this.SetAttribute(DocumentIndexAttributes.DocId, value.ToString()); }
		}
		/// <summary>
		/// Row number of the document.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlIgnore]
		[Category("AxDocumentIndex")]
		[Description("An integer identifying a row from the result set.")]
		[AxDisplayName("RowID")]
		public Int32 RowID
		{
			// Just another name for the inherited ID, which is the serialized "rid" attribute.
			get {return this.ID;}
			set {this.ID = value;}
		}

		/// <summary>
		/// Member names double as storage keys, so renaming one orphans stored values.
		/// </summary>
		public enum DocumentIndexAttributes 
		{DocId, IndexType}

		/// <summary>
		/// The numbers are stored as text, so changing them changes how existing data is read.
		/// </summary>
		public enum IndexTypes 
		{None = 0, Application = 1, Document = 2, AutoIndex = 3, KeyReference = 4}

		/// <summary>
		/// Sets the attribute of the specified field.
		/// </summary>
		/// <param name="attribute">Field attribute.</param>
		/// <param name="val">Value of the attribute.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public void SetAttribute(DocumentIndexAttributes attribute, String val) 
		{
			this[attribute.ToString()] = val;
		}

		/// <summary>
		/// Retrieves the value of the specified field attribute.
		/// </summary>
		/// <param name="attribute">Field attribute.</param>
		/// <returns>Value of the attribute.</returns>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public String GetAttribute(DocumentIndexAttributes attribute) 
		{
			return (String)this[attribute.ToString()];
		}
	
		/// <summary>
		/// Constructs an empty document index.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxDocumentIndex()
		{
			// Replaces the list that field initializers already made, so a new index always starts
			// with -1 and no fields.
			this.ID = -1;
			this.Fields = new ArrayList();
		}

	}
}
