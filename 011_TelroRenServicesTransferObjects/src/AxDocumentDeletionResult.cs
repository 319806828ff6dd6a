using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// A result set returned from a document deletion.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	/// <seealso cref="AxStringArray"/>
	[Serializable]
	[XmlRoot("AxDocDltRslt", Namespace="http://www.vendor.example/ax")]
	public class AxDocumentDeletionResult : XmlSerializable
	{
		/// <summary>
		/// Message returned from document deletion.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlAttribute("msg")]
		public String Message;
		/// <summary>
		/// Collection of failed document deletion strings.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public AxStringArray FailureItems;

        /// <summary>
        /// AxDocumentDeletionResult constructor.
        /// </summary>
        /// <remarks>
        /// <para>Required Privilege: None</para>
        /// </remarks>
        public AxDocumentDeletionResult() 
		{
			// Starts empty instead of null, so callers can add failures with no null check.
			FailureItems = new AxStringArray();
		}
	}
}
