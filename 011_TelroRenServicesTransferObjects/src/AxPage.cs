/*
 * Describes one document page: its id, owning document id, reference string and version count as
 * attributes, plus its version reference strings as a versions child element. VersionReferences is
 * a non-serialized array view over Versions. Reading it copies the strings out, and writing it
 * clears and refills the list. NumVersions is stored separately and is not kept in step with the
 * number of references.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents a page within a document. 
    /// </summary>
    [Serializable, XmlRoot("AxPage", Namespace="http://www.vendor.example/ax")] 
    public class AxPage : XmlSerializable
    {
        /// <summary>
        /// A page built with the parameterless constructor reports -1 until an id is assigned.
        /// </summary>
        private int _pageId = -1;
        private uint _docId;
        private string _pageRef;
        private short _numVersions;
        /// <summary>
        /// Initialized at declaration, so Versions is non-null on every constructor path unless a
        /// caller replaces it.
        /// </summary>
        [XmlElement("versions")]
        public AxStringArray Versions = new AxStringArray();

        public AxPage()
        {
        }

        /// <summary>
        /// Assigns through the properties and leaves Versions empty, so version references must be
        /// added afterwards.
        /// </summary>
        public AxPage(int id, uint docId, string pageRef, short versions)
        {
            ID = id;
            DocID = docId;
            PageReference = pageRef;
            NumVersions = versions;
        }

        [XmlAttribute("id")]
        [AxDisplayName("ID")]
        [Description("1-based integer uniquely identifying this page within a document.")]
        [Category("AxPage")]
        public int ID
        {
            get
            {
                return (_pageId);
            }
            set
            {
                _pageId = value;
            }
        }

        [XmlAttribute("docid")]
        [AxDisplayName("DocID")]
        [Description("Document ID.")]
        [Category("AxPage")]
        public uint DocID
        {
            get
            {
                return (_docId);
            }
            set
            {
                _docId = value;
            }
        }

        [XmlAttribute("pageref")]
        [AxDisplayName("PageReference")]
        [Description("Object reference string identifying a document page.")]
        [Category("AxPage")]
        public string PageReference
        {
            get
            {
                return (_pageRef);
            }
            set
            {
                _pageRef = value;
            }
        }

        [XmlAttribute("numvers")]
        [AxDisplayName("NumVersions")]
        [Description("Number of versions under this page.")]
        [Category("AxPage")]
        public short NumVersions
        {
            get
            {
                return (_numVersions);
            }
            set
            {
                _numVersions = value;
            }
        }

        [XmlIgnore]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [AxDisplayName("VersionReferences")]
        [Description("Array of object reference strings for all versions under this page.")]
        [Category("AxPage")]
        public string[] VersionReferences
        {
            get
            {
                // Returns null, not an empty array, when Versions is null or holds no entries, so
                // callers must check for null.
                string[] vRefs=null;
                // create return array
                if (Versions!=null && Versions.Items.Count > 0)
                {
                    vRefs = new string[(Versions.Items.Count)];
                    for (int i=0; i<Versions.Items.Count; i++)
                    {
                        // Casts each entry to string, so a non-string item in the list throws
                        // InvalidCastException.
                        vRefs[i] = (string)Versions.Items[i];
                    }
                }

                return (vRefs);
            }
            // Clears first, so the list ends up matching the given array exactly; for example,
            // setting {a, b} on a list holding {x} leaves {a, b}. Assigning null leaves the list
            // empty.
            set
            {
                // empty
                Versions.Items.Clear();

                // add
                if (value!=null)
                {
                    for (int i=0; i<value.Length; i++)
                    {
                        Versions.Items.Add(value[i]);
                    }
                }
            }
        }
    }
}
