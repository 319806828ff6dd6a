/*
 * Holds five boolean auto-index switches written as attributes on an autoIndexFeatures element.
 * Each one defaults to false and is always written out.
 */
using System;
using System.Xml.Serialization;
using System.Xml;
using System.Xml.Schema;
using TelroRen.Services.TransferObjects;

namespace TelroRen.Services.TransferObjects
{
    [Serializable]
    [XmlRoot("autoIndexFeatures", Namespace = "http://www.docvendor.example/ax")]
    public class AxAutoIndexFeatures : XmlSerializable
    {
        [XmlAttribute("readOnly")]
        public bool ReadOnly;

        [XmlAttribute("hideDelete")]
        public bool HideDelete;

        [XmlAttribute("hideDeleteAll")]
        public bool HideDeleteAll;

        [XmlAttribute("hideSelect")]
        public bool HideSelect;

        [XmlAttribute("leave")]
        public bool Leave;
    }
}
