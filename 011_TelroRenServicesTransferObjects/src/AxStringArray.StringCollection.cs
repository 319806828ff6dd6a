using System;
using System.Collections;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Serializable String Array.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	public partial class AxStringArray
	{
		/// <summary>
		/// An ArrayList of string values.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlArray("StringCollection"),
		 XmlArrayItem("Item", typeof(String))]
		public ArrayList item = new ArrayList();


		/// <summary>
		/// Adds a string (can be null) to the list of strings.
		/// </summary>
		/// <param name="str">The string to be added to the list of strings.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
        public void Add(string str)
		{
			// Null is accepted and kept as an entry.
			item.Add(str);
		}

	}
}
