/*
 * Empty subclass that gives session query results their own type under the QueryResults XML root.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRoot("QueryResults", Namespace="http://www.docserver.example/ax")]
	public class AxUserSessionResults : AxQueryResults
	{
		public AxUserSessionResults()
		{
		}
	}
}
