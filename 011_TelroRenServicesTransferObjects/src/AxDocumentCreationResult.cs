using System;
using System.Xml;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// A result set returned from a document creation.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	/// <seealso cref="AxDocument"/>	
	[Serializable]
	[XmlRoot("AxDocCrtRslt", Namespace="http://www.vendor.example/ax")]
	public class AxDocumentCreationResult : XmlSerializable 
	{
		/// <summary>
		/// Message returned from document creation.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlAttribute("msg")]
		public String Message;
		/// <summary>
		/// <see cref="AxDocument"/> object containing the new document information.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlElement("Doc")]
		public AxDocument Document;

        /// <summary>
        /// AxDocumentCreationResult constructor.
        /// </summary>
        /// <remarks>
        /// <para>Required Privilege: None</para>
        /// </remarks>
        public AxDocumentCreationResult() 
		{ 
			// Both start as null, so the caller has to check Document before using it.
			Document = null; 
			Message = null;
		}
	}
}
