/*
 * Represents one user session row. Session id, create time and last access time are stored as
 * strings in the inherited indexer under the UserSessionItemAttributes member names, and the
 * session's data sources are listed as AxUserSessionDataSource elements inside DataSources.
 */
using System;
using System.Collections;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRoot("QueryItem", Namespace="http://www.docserver.example/ax")]
	public class AxUserSessionResultItem : AxQueryResultItem
	{
		#region Data member
		public enum UserSessionItemAttributes { SessionId, CreateTime, LastAccessTime }

		[XmlIgnore]
		public string SessionID
		{
			get { return GetAttribute(UserSessionItemAttributes.SessionId); }
			set { SetAttribute(UserSessionItemAttributes.SessionId, value); }
		}

		[XmlIgnore]
		public string CreateTime
		{
			get { return GetAttribute(UserSessionItemAttributes.CreateTime); }
			// Calls ToString on the incoming string, so assigning null throws
			// NullReferenceException, whereas the other two setters pass null straight to the
			// indexer.
			set { SetAttribute(UserSessionItemAttributes.CreateTime, value.ToString()); }
		}

		[XmlIgnore]
		public string LastAccessTime
		{
			get { return GetAttribute(UserSessionItemAttributes.LastAccessTime); }
			set { SetAttribute(UserSessionItemAttributes.LastAccessTime, value); }
		}

		[XmlArray("DataSources")]
		[XmlArrayItem("DataSource", typeof(AxUserSessionDataSource))]
		public ArrayList DataSources = new ArrayList();
		#endregion

		#region Constructor
		public AxUserSessionResultItem()
		{
		}
		#endregion

		#region Public methods
		public void SetAttribute(UserSessionItemAttributes attribute, string val)
		{
			this[attribute.ToString()] = val;
		}

		public string GetAttribute(UserSessionItemAttributes attribute)
		{
			return this[attribute.ToString()];
		}
		#endregion
	}
}
