using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// <see cref="AxQueryResults"/> of check-out document items.
	/// </summary>
	/// <seealso cref="AxCheckoutDocumentResultItem"/>
	/// <seealso cref="AxQueryService.GetCheckoutDocuments(string, AxAppIndexFilter)"/>		
	[Serializable]
	[XmlRoot("QueryResults", Namespace="http://www.vendor.example/ax")]
	public class AxCheckoutDocumentResults : AxQueryResults
	{
		/// <summary>
		/// Only adds its own XML root, "QueryResults" in the service namespace; all content comes
		/// from AxQueryResults.
		/// </summary>
		public AxCheckoutDocumentResults(){}
	}
}
