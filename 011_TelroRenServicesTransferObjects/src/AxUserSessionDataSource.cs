/*
 * Names one data source of a user session by user id, data source name and user name, serialized
 * as the XML attributes id, dsn and name.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRootAttribute("UserSessionDataSource", Namespace="http://www.docserver.example/ax")]
	public class AxUserSessionDataSource : XmlSerializable
	{
		#region Public data members
		[XmlAttribute("id")]
		public int UserId;

		[XmlAttribute("dsn")]
		public string DataSourceName = "";

		[XmlAttribute("name")]
		public string UserName = "";
		#endregion
	}
}
