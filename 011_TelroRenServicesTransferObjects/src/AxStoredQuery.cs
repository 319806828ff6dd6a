/*
 * Describes a saved query by id, name and public flag, all kept as strings in the inherited
 * attribute collection under the AttributeIDs member names.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRootAttribute("StoredQuery", Namespace="http://www.docserver.example/ax")]
	public class AxStoredQuery : AxAttributeCollection
	{
		#region Private enumerators
		private enum AttributeIDs { ID, NAME, PUBLIC }
		#endregion

		#region Constructors
		public AxStoredQuery()
		{
		}
		
		public AxStoredQuery(string id, string name, bool isPublic)
		{
			this.ID = id;
			this.IsPublic = isPublic;
			this.Name = name;
		}
		#endregion

		#region Dynamic properties
		public string ID
		{
			get { return this[AttributeIDs.ID.ToString()]; }
			set { this[AttributeIDs.ID.ToString()] = value; }
		}

		/// <summary>
		/// Stored as "True" or "False". Reading goes through GetBooleanValue with false as the
		/// fallback default.
		/// </summary>
		public bool IsPublic
		{
			get { return this.GetBooleanValue(AttributeIDs.PUBLIC.ToString(), false); }
			set { this[AttributeIDs.PUBLIC.ToString()] = value.ToString(); }
		}
		
		public string Name
		{
			get { return this[AttributeIDs.NAME.ToString()]; }
			set { this[AttributeIDs.NAME.ToString()] = value; }
		}
		#endregion
	}
}
