using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// This class holds a list of <see cref="AxIndexField"/>'s.
	/// </summary>
	[
	Serializable, 
	XmlRoot("IndexFields", Namespace="http://schemas.example/ax")
	]
	public class AxIndexFields : XmlSerializable
	{
		public AxIndexFields()
		{
		}

		/// <summary>
		/// Constructor that populates this class with an array of <see cref="AxIndexField"/>'s
		/// </summary>
		/// <param name="indexFields"></param>
		public AxIndexFields(AxIndexField[] indexFields)
		{
			// Stores the caller's array reference, not a copy, so later changes to that array show
			// here.
			this.IndexFields = indexFields;
		}

		/// <summary>
		/// Null after the default constructor until it is assigned.
		/// </summary>
		public AxIndexField[] IndexFields;
	}
}
