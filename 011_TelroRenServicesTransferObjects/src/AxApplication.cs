/*
 * Describes one application for XML transfer: id, name, description, flag word, timestamp,
 * full-text provider id, workflow switch, and nested permission and auto-index settings.
 * AxApplicationArray wraps a list of these under repeated AxApp elements. Both classes get their
 * XML saving and loading from XmlSerializable.
 */
using System;
using System.Collections;
using System.Xml.Serialization;
using System.Xml;
using System.Xml.Schema;
using TelroRen.Services.TransferObjects;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// A transfer object for applications
    /// </summary>
    [Serializable]
    [XmlRoot("AxApp", Namespace = "http://www.docvendor.example/ax")]
    public partial class AxApplication : XmlSerializable
    {
        [XmlAttribute("id")]
        public Int16 Id;

        [XmlAttribute("name")]
        public string Name;

        [XmlAttribute("desc")]
        public string Desc;

        [XmlAttribute("flagsEx")]
        public int FlagsEx;

        [Obsolete("Replaced by FlagsEx")]
        [XmlAttribute("flags")]
        public Int16 Flags
        {
            // Keeps only the low 15 bits of FlagsEx, so the result always fits a non-negative
            // short. For example, FlagsEx 0x00010010 gives Flags 0x0010, which is 16.
            get { return (short)((FlagsEx) & 0x7fff); }
            // Assigning Flags changes nothing, including during deserialization. Only FlagsEx
            // holds the stored value.
            set { }
        }

        [XmlAttribute("timestamp")]
        public string Tstamp;

        [XmlAttribute("ftProviderId")]
        public Int32 FTProviderId;

        [XmlAttribute("workflow")]
        public bool WorkflowEnabled;

        [XmlElement("permissions")]
        public AxApplicationPermissions Permissions;

        [XmlElement("autoIndexFeatures")]
        public AxAutoIndexFeatures AutoIndex;

        /// <summary>
        /// Permissions and AutoIndex stay null here, so XmlSerializer leaves those elements out
        /// until they are set.
        /// </summary>
        public AxApplication()
        {
            Id = 0;
            Name = null;
            Desc = null;
            Tstamp = null;
            FTProviderId = 0;
            FlagsEx = 0;
        }
        public AxApplication(Int16 id, string name, string desc, Int32 flags, string timestamp)
        {
            Id = id;
            Name = name;
            Desc = desc;
            Tstamp = timestamp;
			FTProviderId = 0;
            // The flags argument goes straight into FlagsEx, with all 32 bits kept.
            FlagsEx = flags;
        }
    }

    [Serializable]
    [XmlRoot("AxApplicationArray", Namespace = "http://www.docvendor.example/ax")]
    public class AxApplicationArray : XmlSerializable
    {
        /// <summary>
        /// Every item must be an AxApplication for the serializer to write it as an AxApp element.
        /// </summary>
        [XmlElement(typeof(AxApplication), ElementName = "AxApp")]
        public ArrayList Items;

        public AxApplicationArray()
        {
            Items = new ArrayList();
        }

        public AxApplicationArray(ArrayList arr)
        {
            // Copies the references into a new list, so later adds or removes on arr do not change
            // Items.
            Items = new ArrayList();
            Items.AddRange(arr);
        }
    }
}
