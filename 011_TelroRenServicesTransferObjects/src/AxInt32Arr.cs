using System;
using System.Collections;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects {
	/// <summary>
	/// Serializable Array of Int32.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	[Serializable]
	public class AxInt32Arr {
        /// <summary>
        /// AxInt32Arr constructor.
        /// </summary>
        /// <remarks>
        /// <para>Required Privilege: None</para>
        /// </remarks>
        public AxInt32Arr() {
			// Made here so Add works at once, and so the field holds a list when the XML omits the
			// array.
			collection = new ArrayList();
		}

		/// <summary>
		/// Adds an Int32 value to the list of integers.
		/// </summary>
		/// <param name="val">The Int32 value to be added to the list of integers.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		public void Add(int val) {
			// The value is boxed into an untyped ArrayList, and the XmlArrayItem type lets it
			// serialize as int.
			collection.Add(val);
		}

		/// <summary>
		/// An array list of Int32 values.
		/// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlArray("Int32Collection"),
		XmlArrayItem("Item", typeof(int))]
		public ArrayList collection;
	}
}
