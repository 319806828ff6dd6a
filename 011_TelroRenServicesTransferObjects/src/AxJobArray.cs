/*
 * Wraps AxJob objects for XML, each written as an AxJob element directly under the root. The list
 * constructor copies items into a new ArrayList; null makes AddRange throw ArgumentNullException.
 */
using System;
using System.Xml.Serialization;
using System.Collections; 
using TelroRen.Services;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Summary description for AxJobArray.
	/// </summary>
	[
	Serializable, 
	XmlRoot("AxJobArray", Namespace="http://schemas.example/ax")
	]
	public class AxJobArray : XmlSerializable
	{
		[XmlElement(typeof(AxJob), ElementName = "AxJob")]
		public ArrayList Items;
		
        #region public methods
		public AxJobArray()
		{
			this.Items = new ArrayList();
		}

		public AxJobArray(ArrayList arr)
		{
			this.Items = new ArrayList();
			this.Items.AddRange(arr);
		}
		#endregion
	}
}
