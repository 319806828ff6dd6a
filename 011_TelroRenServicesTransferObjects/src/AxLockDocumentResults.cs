using System;
using System.Web;
using System.Web.Services;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Represents the results returned for a Lock query.
	/// </summary>
	[Serializable, XmlRoot("QueryResults", Namespace="http://www.vendor.example/ax")] 
	public class AxLockDocumentResults : AxQueryResults
	{
		/// <summary>
		/// This class only fixes the XML root name for lock results; all of its behaviour comes
		/// from AxQueryResults.
		/// </summary>
		public AxLockDocumentResults()
		{
		}
	}
}
