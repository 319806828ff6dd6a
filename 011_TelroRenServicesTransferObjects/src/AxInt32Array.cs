using System;
using System.Collections;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Serializable Int32 Array.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	[Serializable]
	public class AxInt32Array
	{
        /// <summary>
        /// An ArrayList of Int32 values.
        /// </summary>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
		[XmlArray("Int32Collection"),
		 XmlArrayItem("Item", typeof(Int32))]
		public ArrayList item;

        /// <summary>
        /// AxInt32Array constructor.
        /// </summary>
        /// <remarks>
        /// <para>Required Privilege: None</para>
        /// </remarks>
        public AxInt32Array()
		{
			// Made here so Add works at once, and so the field holds a list when the XML omits the
			// array.
			item = new ArrayList();
		}

		/// <summary>
		/// Adds an Int32 value to the list of integers.
		/// </summary>
		/// <param name="val">The Int32 value to be added to the list of integers.</param>
		/// <remarks>
		/// <para>Required Privilege: None</para>
		/// </remarks>
        public void Add(Int32 val)
		{
			// Values are boxed; this writes the same "Int32Collection" element shape as
			// AxInt32Arr.
			item.Add(val);
		}

	}
}
