using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// <see cref="AxQueryResults"/> of documents.
	/// </summary>
	/// <seealso cref="AxDocumentIndex"/>	
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	[Serializable]
	[XmlRoot("QueryResults", Namespace="http://www.vendor.example/ax")]
	public class AxDocumentIndexResults : AxQueryResults
	{
		/// <summary>
		/// Only sets the XML root; the content comes from AxQueryResults.
		/// </summary>
		public AxDocumentIndexResults()
		{
		}
	}
}
