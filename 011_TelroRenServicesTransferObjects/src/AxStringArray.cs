/*
 * Wraps a list of strings together with one optional attribute text, for XML serialization.
 */
using System;
using System.Collections;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRootAttribute("AxStringArray", Namespace="http://www.docserver.example/ax")]
	public partial class AxStringArray : XmlSerializable
	{
		#region Data members
		private string _attribute;
		private ArrayList _list = new ArrayList();
		#endregion

		#region Public properties
		[XmlAttribute("attribute")]
		public string ArrayAttribute
		{
			get { return _attribute; }
			set { _attribute = value; }
		}

		/// <summary>
		/// Each entry is written directly as a String element, with no wrapping list element.
		/// </summary>
		[XmlElement(typeof(string),ElementName="String")]
		public ArrayList Items
		{
			get { return _list; }
			set { _list = value; }
		}
		#endregion

		#region Constructors
		public AxStringArray()
		{
		}

		public AxStringArray(string[] array)
		{
			// Replaces the initial list; a null array makes the ArrayList constructor throw
			// ArgumentNullException.
			Items = new ArrayList(array);
		}

		public AxStringArray(ArrayList arr)
		{
			// Appends to the field-initialized empty list; a null argument makes AddRange throw.
			Items.AddRange(arr);
		}
		#endregion
	}
}
