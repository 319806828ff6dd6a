/*
 * Decides whether a resource request is granted or denied by walking trees of access descriptors
 * parsed from XML. PermissionData holds one denied tree and one granted tree and asks them in an
 * order set by its least-permission flag. Each tree is built by AccessDescriptor.FromXmlString,
 * whose Create picks a ResourceDescriptor, BooleanFeatureDescriptor or SetPermission from an
 * element's type attribute. ResourceDescriptor.Check walks the request array one element per
 * level; SetPermission ends the walk with the permission its parent assigned;
 * BooleanFeatureDescriptor tests the current element as a bit mask. XmlTag maps names, full or cut
 * to two characters, onto each class's Tag enum.
 */
using System;
using System.Xml;
using System.Collections;
using System.Text;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Permission data:
    /// granted and denied access descriptors read from a resource schema,
    /// checked with the least or the most permission taking precedence.
    /// </summary>
    [Serializable]
    internal class PermissionData
    {
        /// <summary>
        /// NotPresent means neither tree matched; AxUserPermissions.IsGranted then falls through to
        /// its next PermissionData and throws when all of them answer NotPresent.
        /// </summary>
        public enum Access
        {
            NotPresent, Granted, Denied
        }

        /// <summary>
        /// Either tree stays null when the XML had no matching child, and a null tree never
        /// matches.
        /// </summary>
        private AccessDescriptor m_deniedAccess;
        private AccessDescriptor m_grantedAccess;
        /// <summary>
        /// When true, denied is checked first, so a resource matched by both trees is Denied; when
        /// false, the granted tree wins instead.
        /// </summary>
        private bool m_leastPermission = true;      // Default value, assigned during serialization/deserialization process

        private enum Tag
        {
            none,
            denied,
            granted
        }


        public PermissionData()
        {
            m_grantedAccess = null;
            m_deniedAccess = null;
        }

        public PermissionData(AccessDescriptor grantedAccess, AccessDescriptor deniedAccess)
        {
            m_grantedAccess = grantedAccess;
            m_deniedAccess = deniedAccess;
        }

        public bool IsLeastPermission
        {
            get { return m_leastPermission; }
            set { m_leastPermission = value; }
        }

        public Access CheckAccess(object[] fullResourceName)
        {
            Access access = Access.NotPresent;

            // The two strategies differ only in which tree is asked first; both return NotPresent
            // when neither tree matches.
            if (m_leastPermission)
            {
                access = CheckLeastAccess(fullResourceName);
            }
            else
            {
                access = CheckMostAccess(fullResourceName);
            }

            return access;
        }
        
        /// <summary>
        /// A null or non-matching denied tree leaves match false, so the granted tree is consulted
        /// next.
        /// </summary>
        private Access CheckLeastAccess(object[] fullResourceName)
        {
            bool match = false;
            Access access = Access.NotPresent;

            if (m_deniedAccess != null)
            {
                match = m_deniedAccess.Check(fullResourceName);
            }


            if (match)
            {
                access = Access.Denied;
            }
            else
            {
                if (m_grantedAccess != null)
                {
                    match = m_grantedAccess.Check(fullResourceName);
                }

                if (match)
                {
                    access = Access.Granted;
                }
            }

            return access;
        }

        /// <summary>
        /// Mirror of CheckLeastAccess: a granted match is returned even when the denied tree would
        /// also match.
        /// </summary>
        private Access CheckMostAccess(object[] fullResourceName)
        {
            bool match = false;
            Access access = Access.NotPresent;

            if (m_grantedAccess != null)
            {
                match = m_grantedAccess.Check(fullResourceName);
            }

            if (match)
            {
                access = Access.Granted;
            }
            else
            {
                if (m_deniedAccess != null)
                {
                    match = m_deniedAccess.Check(fullResourceName);
                }

                if (match)
                {
                    access = Access.Denied;
                }
            }

            return access;
        }

        /// <summary>
        /// Reads at most one denied and one granted child.
        /// </summary>
        public static PermissionData FromXml(System.Xml.XmlReader xmlReader, bool full)
        {
            PermissionData pd = new PermissionData();

            XmlTag xt = new XmlTag(typeof(Tag), Tag.none);

            bool deniedEmpty = true;
            bool grantedEmpty = true;
            // ReadInnerXml has already moved onto the next node, which is then not read past.
            bool skipRead = false;
            // The loop stops at the first end tag it meets or once both trees are read, so denied
            // and granted must be direct children that appear before that tag; a second denied or
            // granted child is ignored.
            while ((skipRead || xmlReader.Read()) && 
                xmlReader.NodeType != XmlNodeType.EndElement &&
                (deniedEmpty || grantedEmpty))
            {
                skipRead = false;
                // Names match by prefix through XmlTag, so the short forms de and gr select the
                // same tags as denied and granted.
                if (deniedEmpty && xmlReader.NodeType == XmlNodeType.Element &&
                    (Tag)xt.GetTag(xmlReader.Name) == Tag.denied)
                {
                    deniedEmpty = false;
                    // The element's children are handed over as text and parsed by a separate
                    // reader in AccessDescriptor.FromXmlString.
                    pd.m_deniedAccess = AccessDescriptor.FromXmlString(xmlReader.ReadInnerXml(), full);
                    skipRead = true;
                }

                // This test runs in the same pass as the denied test, because after ReadInnerXml
                // the reader may already sit on a granted sibling.
                if (grantedEmpty && xmlReader.NodeType == XmlNodeType.Element &&
                    (Tag)xt.GetTag(xmlReader.Name) == Tag.granted)
                {
                    grantedEmpty = false;
                    pd.m_grantedAccess = AccessDescriptor.FromXmlString(xmlReader.ReadInnerXml(), full);
                    skipRead = true;
                }
            }

            return pd;
        }

        /// <summary>
        /// Both trees must be present, since a null one throws NullReferenceException here; the
        /// denied digest comes first.
        /// </summary>
        public string GetDigest()
        {
            return m_deniedAccess.GetDigest() + m_grantedAccess.GetDigest();
        }
    }


    /// <summary>
    /// Base of the descriptor tree. m_SchemaName is the element name recorded by Create.
    /// m_Permission is the value set by a parent ResourceDescriptor. Subclasses supply the parsing
    /// and the recursive Check.
    /// </summary>
    [Serializable]
    internal abstract class AccessDescriptor
    {

        protected enum Tag
        {
            none,
            permission,
            set,
            type,
            resource,
            value,
            name,
            boolean
        }
        /// <summary>
        /// Shared by every descriptor, both to map names to tags and to build attribute names in
        /// full or short form.
        /// </summary>
        protected static XmlTag s_XmlTag = new XmlTag(typeof(Tag), Tag.none);

        protected string m_SchemaName;
        protected bool m_Permission;

        // Reads the descriptor content from the current element.
        internal abstract void FromXml(System.Xml.XmlReader xmlReader, bool full);

        // Index specifies a current step within recursive search 
        // of resource definition, given by an access request object array.
        internal abstract bool Check(object[] accessRequest, int idx);

        /// <summary>
        /// Starts the walk at the first request element; a ResourceDescriptor at the root uses one
        /// element per level.
        /// </summary>
        public bool Check(object[] accessRequest)
        {
            return Check(accessRequest, 0);
        }

        public static AccessDescriptor FromXmlString(string xmlText, bool full)
        {
            AccessDescriptor ad = null;     // result;

            // The text is read as element content, so several sibling top-level elements are
            // accepted.
            System.Xml.XmlTextReader xmlReader = new System.Xml.XmlTextReader(xmlText, System.Xml.XmlNodeType.Element, null);

            // The result is reassigned for every element this loop reaches, so the descriptor
            // returned is the one built from the last such element. A ResourceDescriptor reads on
            // through its own children, so this loop does not revisit them.
            while (xmlReader.Read())
            {
                if (xmlReader.NodeType == System.Xml.XmlNodeType.Element)
                {
                    ad = Create(xmlReader, full);
                    // Create returns null for unknown types, which are passed over.
                    if (ad != null)
                        ad.FromXml(xmlReader, full);
                }
            }

            return ad;
        }

        /// <summary>
        /// ResourceDescriptor reads this on the child matching the last request element instead of
        /// calling that child's Check.
        /// </summary>
        internal virtual bool Permission
        {
            get { return m_Permission; }
            set { m_Permission = value; }
        }

        /// <summary>
        /// The base digest is empty, so SetPermission adds nothing. Only BooleanFeatureDescriptor
        /// produces text, and ResourceDescriptor concatenates what its children produce.
        /// </summary>
        internal virtual string GetDigest() 
        {
            return "";
        }

        internal static AccessDescriptor Create(System.Xml.XmlReader xmlReader, bool full)
        {
            AccessDescriptor access = null;

            string schemaName = xmlReader.Name;
            xmlReader.MoveToAttribute
                (s_XmlTag.TagString(Tag.type, full));

            // Types match by prefix, so re, bo and pe in short form select resource, boolean and
            // permission; any value mapping to another tag gives null.
            switch ((Tag)s_XmlTag.GetTag(xmlReader.Value))
            {
                case Tag.resource:
                {
                    access = new ResourceDescriptor();
                    break;
                }
                case Tag.boolean:
                {
                    // A boolean node without a value attribute gives null and is passed over by
                    // the callers.
                    if (xmlReader.MoveToAttribute
                        (s_XmlTag.TagString(Tag.value, full)))
                    {
                        access = new BooleanFeatureDescriptor(xmlReader.Value);
                    }
                    break;
                }
                case Tag.permission:
                {
                    // One per node, as each keeps the permission its parent gives it.
                    access = new SetPermission();
                    break;
                }
            }
            
            if (access != null)
            {
                // The schema name is the element's own name, read before the reader moved onto its
                // attributes.
                access.m_SchemaName = schemaName;
            }

            return access;
        }

    
        /// <summary>
        /// Returns the schema name, or node when there is none, cut to two characters in short
        /// form; with full false, a name under two characters throws ArgumentOutOfRangeException
        /// from Substring.
        /// </summary>
        protected string GetSchemaNameTag(bool full)
        {
            string tag;
            
            if (m_SchemaName != null &&
                m_SchemaName.Length > 0)
            {
                tag = m_SchemaName;
            }
            else
            {
                tag = "node";
            }
            
            if (!full)
            {
                tag = tag.Substring(0, 2);
            }

            return tag;
        }
        
        protected AccessDescriptor()
        {
        }
    }

    internal class XmlTag
    {
        // Maps XML names to values of a tag enumeration.
        // Full tags are the enumeration names, short tags
        // are their first two characters.

        private System.Type m_EnumType;
        /// <summary>
        /// Returned by GetTag whenever no enum name begins with the string it was given.
        /// </summary>
        private object m_None;

        public XmlTag(System.Type enumType, object noneValue)
        {
            m_EnumType = enumType;
            m_None = noneValue;
        }

        /// <summary>
        /// Example: Tag.domain gives domain in full form and do in short form; each tag name needs
        /// at least two characters.
        /// </summary>
        public string TagString(System.Enum tag, bool full)
        {
            string s = tag.ToString();
            
            if( !full )
            {
                s = s.Substring(0, 2);
            }

            return s;
        }

        /// <summary>
        /// Names are tried in declaration order and the first one starting with stringTag wins. In
        /// AxUserPermissions.Tag, for example, ro selects roles_access and ra selects raccess. Any
        /// exception, such as one from a null stringTag, is swallowed and leaves the none value.
        /// </summary>
        public object GetTag(string stringTag)
        {
            System.Object tag = m_None;
            try
            {
                string[] names = System.Enum.GetNames(m_EnumType);
                foreach (string s in names)
                {
                    if (s.StartsWith(stringTag))
                    {
                        tag = System.Enum.Parse(m_EnumType, s, true);
                        break;
                    }
                }
            }
            catch
            {}

            return tag;
        }
    }

    /// <summary>
    /// Leaf descriptor: Check ignores the rest of the request and answers with the permission its
    /// parent ResourceDescriptor assigned, so a request longer than the tree's path still resolves
    /// here.
    /// </summary>
    [Serializable]
    internal class SetPermission : AccessDescriptor
    {
        /// <summary>
        /// A permission leaf has no content of its own to read.
        /// </summary>
        internal override void FromXml(System.Xml.XmlReader xmlReader, bool full)
        {
        }

        internal override bool Check(object[] accessRequest, int idx)
        {
            return m_Permission;
        }

        internal override bool Permission
        {
            get { return m_Permission; }
            set { m_Permission = value; }
        }

        internal SetPermission()
        {
        }
    }

    /// <summary>
    /// One level of the resource path. Each child is keyed by the name attribute of the entry
    /// element that holds it. m_anyNameNode answers for any name when no keyed child gives true.
    /// </summary>
    [Serializable]
    internal class ResourceDescriptor : AccessDescriptor
    {
        private Hashtable m_nodes;
        private AccessDescriptor m_anyNameNode;

        public ResourceDescriptor()
        {
            // A resource node starts ungranted; when it is nested, its parent overwrites
            // Permission before parsing it.
            m_Permission = false;
            m_nodes = new Hashtable();
            m_anyNameNode = null;
        }

        internal override bool Check(object[] accessRequest, int idx)
        {
            bool result = false;

            // Before the last element the walk descends. For {app, menu, save}, idx 0 looks up app
            // and calls its Check with idx 1, and that node looks up menu and calls with idx 2.
            // The any-name child is tried only when the named path gives false.
            if (idx < accessRequest.Length - 1)
            {
                // Elements walked here must be strings, since any other type becomes a null key,
                // which Hashtable's indexer rejects with ArgumentNullException.
                string name = accessRequest[idx] as string;
                AccessDescriptor access = m_nodes[name] as AccessDescriptor;
                if (access != null)
                {
                    result = access.Check(accessRequest, idx + 1);
                }

                if (!result && m_anyNameNode != null)
                {
                    result = m_anyNameNode.Check(accessRequest, idx + 1);
                }
            }
            else
            {
                // At the last element the child's Permission is returned rather than its Check, so
                // a boolean node reached here answers with its assigned permission, not with a
                // mask test; an empty request throws IndexOutOfRangeException here.
                string name = accessRequest[idx] as string;
                AccessDescriptor access = m_nodes[name] as AccessDescriptor;
                if (access != null)
                {
                    result = access.Permission;
                }

                if (!result && m_anyNameNode != null)
                {
                    result = m_anyNameNode.Permission;
                }
            }

            return result;
        }

        /// <summary>
        /// Each pass takes the name and permission attributes of the element the reader is on, the
        /// first time the resource element itself, and files each known child element under that
        /// name.
        /// </summary>
        internal override void FromXml(System.Xml.XmlReader xmlReader, bool full)
        {
            bool cond = true;
            while (cond)
            {
                string name = "";
                bool permission = false;

                if (xmlReader.MoveToAttribute
                    (s_XmlTag.TagString(Tag.name, full)))
                {
                    name = xmlReader.Value;
                }

                // Permission is set only when the attribute value is exactly set, or se in short
                // form; any other value leaves it false.
                if (xmlReader.MoveToAttribute
                    (s_XmlTag.TagString(Tag.permission, full)) && 
                    xmlReader.Value == 
                    s_XmlTag.TagString(Tag.set, full))
                {
                    permission = true;
                }

                // True when the entry has a name; an empty or missing name makes its children the
                // any-name node.
                bool absenceOfAnyName = (name.Length > 0);

                // Reads children up to the first end tag. Each child gets this entry's permission
                // before it parses its own content. A later child with the same name, or a later
                // any-name child, replaces the earlier one.
                while(xmlReader.Read() && xmlReader.NodeType != XmlNodeType.EndElement)
                {
                    if (xmlReader.NodeType == XmlNodeType.Element)
                    {
                        AccessDescriptor access = AccessDescriptor.Create(xmlReader, full);

					  	if( access != null)
					  	{
							access.Permission = permission;

							if( absenceOfAnyName)
							{
								m_nodes[name] = access;
							}
							else
							{
								m_anyNameNode = access;
							}

							access.FromXml(xmlReader, full);
						}
					}
				}

                // Skips ahead to the next non-empty element to start another entry; when the input
                // runs out, Read returns false, and that also ends the outer loop.
                while (cond = xmlReader.Read())
                {
                    if(xmlReader.NodeType == XmlNodeType.Element &&
                        !xmlReader.IsEmptyElement)
                    {
                        break;
                    }
                }
            }
        }


        internal override bool Permission
        {
            get { return m_Permission; }
            set { m_Permission = value; }
        }


        /// <summary>
        /// Concatenates the child digests in Hashtable enumeration order, then the any-name node's
        /// digest; the node's own permission is not part of it.
        /// </summary>
        internal override string GetDigest()
        {
            StringBuilder digest = new StringBuilder();

            foreach (DictionaryEntry de in m_nodes)
            {
                AccessDescriptor access = de.Value as AccessDescriptor;
                if (access != null)
                {
                    digest.Append(access.GetDigest());
                }
            }

            if (m_anyNameNode != null)
            {
                digest.Append(m_anyNameNode.GetDigest());
            }
            
            return digest.ToString();
        }
    }

    /// <summary>
    /// Leaf holding a 32-bit or 64-bit feature mask parsed from the value attribute; a request
    /// element is granted when every bit set in it is also set here.
    /// </summary>
    [Serializable]
    internal class BooleanFeatureDescriptor : AccessDescriptor
    {
        private BitArray m_bits;

        public BooleanFeatureDescriptor(string bitsValue)
        {
            // Hack hex value width length depends upon bits length,
            // which in turn  depends upon total rights count in a schema.

            if (bitsValue.Length <= 8)
            {
                m_bits = new BitArray(32, false);
            }
            else
            {
                m_bits = new BitArray(64, false);
            }

            // CreateBitArray chooses its parse width from m_bits.Count, so the placeholder above
            // must exist first. A value of up to eight hex digits, say 1C, is parsed as one int; a
            // longer one is parsed as a long split into two ints.
            m_bits = CreateBitArray(bitsValue);
        }

        internal override bool Check(object[] accessRequest, int idx)
        {
            bool cond = true;       // Result

            // Mask of requested resource permissions is bitmasked
            // with mask of resource permissions for this resource:
            // result has 1s in bit positions of resource permissions
            // which have not been requested, and 0s - of which have been.
            // Finally check whether we have any of 1s.
            
            try
            {
                object masterObject = accessRequest[idx];
                BitArray slaveBits = CreateBitArray(masterObject);
                BitArray resultBits = new BitArray(m_bits);

                // With a held mask of C (1100) and a request of 4 (0100), And gives 0100, Xor
                // gives 0000 and Not gives all ones, so the check is true. A request of 6 (0110)
                // leaves bit 1 at 0 after Not, so it is false. Both arrays have the same length
                // because the request is sized from m_bits.
                resultBits.And(slaveBits);
                resultBits.Xor(slaveBits);
                resultBits.Not();

				foreach (bool bit in resultBits)
                {
                    cond &= bit;
                    if (!cond) break;
                }
            }
            catch (System.FormatException e)
            {
                // Malformed hex and unsupported element types both arrive here; an
                // OverflowException from a hex string too wide for the mask is not caught and
                // passes through unchanged.
                throw new AuthorizationAgentException("Wrong format of Boolean access request element: " +
                        accessRequest[idx], e);
            }

            return cond;
        }

        internal override void FromXml(System.Xml.XmlReader xmlReader, bool full)
        {
        }

        internal override string GetDigest()
        {
            int[] bitNum;
            if(m_bits.Count <= 32)
            {       // short permissions (fit in four bytes)
                bitNum = new int[1];
            }
            else
            {           // long permissions (fit in 8 bytes)
                bitNum = new int[2];
            }

            // BitArray.CopyTo packs the bits into ints low bit first, so bitNum[0] holds bits 0 to
            // 31.
            m_bits.CopyTo((System.Array) bitNum, 0);

            string s = "";
            if(m_bits.Count <= 32)
            { 
                s = bitNum[0].ToString("X8");
            }
            else
            {
                // The high word comes first, so a 64-bit digest reads as sixteen hex digits of one
                // long value.
                s = bitNum[1].ToString("X8") + bitNum[0].ToString("X8");
            }

            return s;
        }

        private BitArray CreateBitArray(object reqObj)
        {
            int[] value;

            // Strings are hex without a prefix, and the parse width follows m_bits, not the length
            // of the string.
            if (reqObj is string)
            {
                if (m_bits.Count <= 32) // short permissions (fit in four bytes)
                {
                    int m = Int32.Parse(reqObj as string, System.Globalization.NumberStyles.AllowHexSpecifier);
                    value = new int[1] { m };
                }
                else    // long permissions (fit in 8 bytes)
                {
                    long m = Int64.Parse(reqObj as string, System.Globalization.NumberStyles.AllowHexSpecifier);
                    value = new int[2] { (int)m, (int)(m >> 32) };
                }
            }
            else if (reqObj is Int32)
            {
                int m = (int)reqObj;
                if (m_bits.Count <= 32) // short permissions (fit in four bytes)
                {
                    value = new int[1] { m };
                }
                else    // long permissions (fit in 8 bytes)
                {
                    // An Int32 request on a 64-bit mask fills only the low word; the high word is
                    // zero.
                    value = new int[] { m, 0 };
                }
            }
            else if (reqObj is Int64)
            {
                long m = (long)reqObj;
                if (m_bits.Count <= 32) // short permissions (fit in four bytes)
                {
                    // On a 32-bit mask only the low 32 bits of a long survive, so 0x100000004
                    // becomes 4.
                    value = new int[1] { (int)m };
                }
                else    // long permissions (fit in 8 bytes, so - round up to two int), padding with zero bits
                {
                    value = new int[2] { (int)m, (int)(m >> 32) };
                }
            }
            else
            {
                // Any other element type, including null, lands here, and Check turns it into an
                // AuthorizationAgentException.
                throw new System.FormatException();
            }

            BitArray bits = new BitArray(value);

            return bits;
        }
    }
}
