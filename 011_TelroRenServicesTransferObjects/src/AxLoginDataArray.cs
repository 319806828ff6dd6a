/*
 * Wraps a list of login entries written as AxLoginData elements under an AxLoginDataArray root.
 * The field initializer creates the list, so Items is non-null unless a caller assigns null.
 */
using System;
using System.Collections;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents an array of login entries for login requests.
    /// </summary>
    [Serializable, XmlRoot("AxLoginDataArray", Namespace="http://www.vendor.example/ax")] 
    public class AxLoginDataArray : XmlSerializable
    {
        private ArrayList _items = new ArrayList();

        [XmlElement(typeof(AxLoginData), ElementName="AxLoginData")]
            public ArrayList Items
            {
                 get { return _items; }
                 set { _items = value; }

            }

        public AxLoginDataArray()
        {
        }

        /// <summary>
        /// Copies the elements of arr into the existing list, so later changes to arr do not affect
        /// Items. A null arr makes AddRange throw ArgumentNullException.
        /// </summary>
        public AxLoginDataArray(ArrayList arr)
        {
            Items.AddRange(arr);
        }

    }
}
