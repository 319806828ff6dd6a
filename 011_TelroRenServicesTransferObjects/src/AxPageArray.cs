/*
 * Wraps a list of pages written as AxPage elements under an AxPageArray root. Both constructors
 * create a fresh list, and the second copies the given entries into it, so later changes to the
 * source list do not affect Items.
 */
using System;
using System.Collections;
using System.Xml;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents an Array of pages  
    /// </summary>
    [Serializable, XmlRoot("AxPageArray", Namespace="http://www.vendor.example/ax")]
    public class AxPageArray : XmlSerializable
    {
        [XmlElement(typeof(AxPage), ElementName="AxPage")]
            public ArrayList Items;

        public AxPageArray()
        {
            Items = new ArrayList();
        }

        public AxPageArray(ArrayList arr)
        {
            Items = new ArrayList();
            Items.AddRange(arr);
        }
    }
}
