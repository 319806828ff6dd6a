/*
 * Wraps AxJobElement objects for XML, each written as an AxJobElement element directly under the
 * root with no wrapper. The list constructor copies into a new ArrayList; a null argument makes
 * AddRange throw.
 */
using System;
using System.Xml.Serialization;
using System.Collections; 
using TelroRen.Services; 

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Summary description for AxJobElementArray.
	/// </summary>
	[
	Serializable, 
	XmlRoot("AxJobElementArray", Namespace="http://schemas.example/ax")
	]
	public class AxJobElementArray : XmlSerializable
	{
		[XmlElement(typeof(AxJobElement), ElementName = "AxJobElement")]
		public ArrayList Items;
		
        #region public methods
		public AxJobElementArray()
		{
			this.Items = new ArrayList();
		}

		public AxJobElementArray(ArrayList arr)
		{
			this.Items = new ArrayList();
			this.Items.AddRange(arr);
		}
		#endregion
	}
}
