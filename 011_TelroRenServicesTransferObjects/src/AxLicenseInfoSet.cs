/*
 * Wraps a list of license usage entries for XML, each written as an AxLicenseInfo element and read
 * back as AxLicenseUsageInfo. The constructor makes the list empty rather than null. The
 * XmlElement attribute names a single type, so other item types in this untyped list cannot be
 * serialized.
 */
using System;
using System.Collections;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents a set of license usage entries.
    /// </summary>
    [Serializable, XmlRoot("AxLicenseInfoSet", Namespace="http://www.vendor.example/ax")]
    public class AxLicenseInfoSet : XmlSerializable
    {
        [XmlElement(typeof(AxLicenseUsageInfo), ElementName="AxLicenseInfo")]
        public ArrayList Items;

        public AxLicenseInfoSet()
        {
            Items = new ArrayList();
        }

    }
}
