/*
 * Wraps one check-out record from a query result as a set of typed properties over string values
 * kept in the inherited attribute store. Each property converts in both directions: the setter
 * turns the value into text with ToString and stores it under the name of a
 * CheckoutDocumentItemAttributes member, and the getter reads that text back and parses it where
 * the property is numeric. The properties are marked XmlIgnore, so they add no XML nodes of their
 * own. SetAttribute and GetAttribute are the only paths the properties use to reach the store.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Represents a check-out document from a query result.
	/// </summary>	
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	/// <seealso cref="AxQueryService.GetCheckoutDocuments(string, AxAppIndexFilter)"/>	
	[Serializable]
	[XmlRoot("CheckoutDoc", Namespace="http://www.vendor.example/ax")]
	public class AxCheckoutDocumentResultItem : AxQueryResultItem
	{
		/// <summary>
		/// Member names double as storage keys through ToString, so renaming a member changes the
		/// key a value is written to and read from.
		/// </summary>
		public enum CheckoutDocumentItemAttributes
		{
			AppId, AppName,	DocId,
			OriginalDocId, RevisionDocId, RevisionNumber, Revision,
			UserId, WorkstationName, CheckOutBy, CheckOutDate,
			CheckOutComment
		};
		[XmlIgnore]
		public Int16 AppId
		{
			// Int16.Parse throws on a missing or empty value and on text outside -32768 to 32767;
			// unlike AxDocumentIndex.DocID, there is no fallback to zero here.
			get {return Int16.Parse(this.GetAttribute(CheckoutDocumentItemAttributes.AppId));}
			set {this.SetAttribute(CheckoutDocumentItemAttributes.AppId, value.ToString());}
		}	
		[XmlIgnore]
		public String AppName
		{
			get {return this.GetAttribute(CheckoutDocumentItemAttributes.AppName);} 
			set {this.SetAttribute(CheckoutDocumentItemAttributes.AppName, value);}
		}
		[XmlIgnore]
		public UInt32 DocId
		{
			// UInt32.Parse rejects negative text, so a stored "-1" raises OverflowException rather
			// than returning a value.
			get {return UInt32.Parse(this.GetAttribute(CheckoutDocumentItemAttributes.DocId));}
			set {this.SetAttribute(CheckoutDocumentItemAttributes.DocId, value.ToString());}
		}	
		[XmlIgnore]
		public UInt32 OriginalDocId
		{
			get 
			{
				return UInt32.Parse(this.GetAttribute(CheckoutDocumentItemAttributes.OriginalDocId));
			}
			set 
			{
				this.SetAttribute(CheckoutDocumentItemAttributes.OriginalDocId, value.ToString());
			}
		}
		[XmlIgnore]
		public UInt32 RevisionDocId
		{
			get {return UInt32.Parse(this.GetAttribute(CheckoutDocumentItemAttributes.RevisionDocId));}
			set {this.SetAttribute(CheckoutDocumentItemAttributes.RevisionDocId, value.ToString());}
		}	
		[XmlIgnore]
		public Int32 RevisionNumber
		{
			get {return Int32.Parse(this.GetAttribute(CheckoutDocumentItemAttributes.RevisionNumber));}
			set {this.SetAttribute(CheckoutDocumentItemAttributes.RevisionNumber, value.ToString());}
		}	
		[XmlIgnore]
		public String Revision
		{
			get {return this.GetAttribute(CheckoutDocumentItemAttributes.Revision);} 
			set {this.SetAttribute(CheckoutDocumentItemAttributes.Revision, value);}
		}
		[XmlIgnore]
		public Int32 UserId
		{
			get {return Int32.Parse(this.GetAttribute(CheckoutDocumentItemAttributes.UserId));}
			set {this.SetAttribute(CheckoutDocumentItemAttributes.UserId, value.ToString());}
		}	
		[XmlIgnore]
		public String WorkstationName
		{
			get {return this.GetAttribute(CheckoutDocumentItemAttributes.WorkstationName);} 
			set {this.SetAttribute(CheckoutDocumentItemAttributes.WorkstationName, value);}
		}
		[XmlIgnore]
		public String CheckOutBy
		{
			get {return this.GetAttribute(CheckoutDocumentItemAttributes.CheckOutBy);} 
			set {this.SetAttribute(CheckoutDocumentItemAttributes.CheckOutBy, value);}
		}
		[XmlIgnore]
		public String CheckOutDate
		{
			get {return this.GetAttribute(CheckoutDocumentItemAttributes.CheckOutDate);} 
			set {this.SetAttribute(CheckoutDocumentItemAttributes.CheckOutDate, value);}
		}
		[XmlIgnore]
		public String CheckOutComment
		{
			get {return this.GetAttribute(CheckoutDocumentItemAttributes.CheckOutComment);} 
			set {this.SetAttribute(CheckoutDocumentItemAttributes.CheckOutComment, value);}
		}
  
		/// <summary>
		/// Constructs an empty check-out document.
		/// </summary>
		///  <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxCheckoutDocumentResultItem()
		{
		}

		/// <summary>
		/// Sets the attribute of the specified field.
		/// </summary>
		/// <param name="attribute">Field attribute.</param>
		/// <param name="val">Value of the attribute.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public void SetAttribute(CheckoutDocumentItemAttributes attribute, String val) 
		{
			// The key is the member name itself, so AppId is stored under "AppId".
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
		public String GetAttribute(CheckoutDocumentItemAttributes attribute) 
		{
			// A null entry comes back as null, while an entry holding a non-string object makes
			// the cast throw InvalidCastException.
			return (String)this[attribute.ToString()];
		}

	}
}
