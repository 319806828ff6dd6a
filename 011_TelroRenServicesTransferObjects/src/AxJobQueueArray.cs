/*
 * Wraps AxJobQueue objects for XML, each written as an AxJobQueue element directly under the root.
 * The list constructor copies items into a fresh ArrayList, so the source list can change
 * afterwards without effect.
 */
using System;
using System.Xml.Serialization;
using System.Collections; 
using TelroRen.Services; 

namespace TelroRen.Services.TransferObjects 
{
	/// <summary>
	/// Summary description for AxQueueArray.
	/// </summary>
	[
	Serializable, 
	XmlRoot("AxJobQueueArray", Namespace="http://schemas.example/ax")
	]
	public class AxJobQueueArray : XmlSerializable
    {
		[XmlElement(typeof(AxJobQueue), ElementName = "AxJobQueue")]
		public ArrayList Items;
		
        #region public methods
		public AxJobQueueArray()
		{
			this.Items = new ArrayList();
		}

		public AxJobQueueArray(ArrayList arr)
		{
			this.Items = new ArrayList();
			this.Items.AddRange(arr);
		}
		#endregion
	}
}
