using System;
using System.Xml;
using System.Xml.Serialization;
using System.Collections;
using System.Text;
using System.Security;
using System.Security.Principal;
using System.Security.Cryptography;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// User permissions deserialized from XML.
	/// 'Resources' are access restricted elements of application, referenced
	/// by the hierarchical path to them. Resource path is divided by the separator into the elements.
	/// Access is checked against the user, roles and default PermissionData in turn.
	/// </summary>
	[Serializable()]
	public sealed class AxUserPermissions 
	{
        // Tags used when deserializing this object
        enum Tag
        {
            none,
            permissions,
            domain,
            principal,
            resource_path,
            user_access,
            roles_access,
            dfault_access,
            separator,
            all,
            rs_set,
            raccess,
            path,
            least
        }


        #region Static members supporting serialized permission definition

        /// <summary>
        /// Parses the last permissions element found, whether it is written with full or two-letter
        /// tags. Throws when none is found or when the XML is malformed.
        /// </summary>
        public static AxUserPermissions FromXmlString(string xmlText)
        {
            AxUserPermissions dtp = null;     // Result

            try
            {
                XmlTag tags = new XmlTag(typeof(Tag), Tag.none);
                XmlTextReader xmlReader = new  XmlTextReader(xmlText, XmlNodeType.Element, null);
                while(xmlReader.Read())
                {
                    // GetTag matches by prefix, so the name "pe" and any prefix of "permissions"
                    // both select this branch.
                    if( xmlReader.NodeType == XmlNodeType.Element && 
                        (Tag)tags.GetTag(xmlReader.Name) ==
                        Tag.permissions )
                    {
                        // Names longer than two characters mean full tag names; a two-character
                        // name means short tags throughout.
                        dtp = AxUserPermissions.FromXml(xmlReader, 
                            xmlReader.Name.Length > 2);
                    }
                }
            }

            catch(XmlException e)
            {
                throw new AuthorizationAgentException("Invalid ApplicationPermission XML data", e);
            }

            if ( dtp == null )
                throw new AuthorizationAgentException("Invalid ApplicationPermission XML data");

            return(dtp);
        }

        #endregion  // Static member methods

        #region Instance member fields and methods

        // Members

        private string m_PrincipalXml = "";

        /// <summary>
        /// Set from the "all" attribute of rs_set; no access check reads it.
        /// </summary>
        bool m_AllResourceAccess = false;

        string m_authorizationDomain;
        AxUserData m_Principal = null;
        PermissionData m_userAccess;
        PermissionData m_rolesAccess;
        PermissionData m_defaultAccess;
        /// <summary>
        /// Prepended to every checked resource; stays empty when no resource_path is given.
        /// </summary>
        string[] m_resourcePath = new string[0];   
        ArrayList m_resources = new ArrayList(); // Array with resource paths for the resources presented in m_resourcesAccess
        /// <summary>
        /// Bit i grants resource ordinal i; it is empty until rs_set supplies the raccess value.
        /// </summary>
        BitArray m_resourcesAccess = new BitArray(0);

        #region Properties

        public bool IsExpired
        {
            // Throws NullReferenceException when no principal element was read.
            get { return m_Principal.IsExpired; }
        }

        public string PrincipalXml
        {
            get { return m_PrincipalXml; }
        }
        
        public string AuthorizationDomain
        {
            get { return m_authorizationDomain; }
        }

        public AxUserData UserData
        {
            get { return m_Principal; }
        }


        public string[] ResourcePath
        {
            get { return m_resourcePath; }
        }
        

        
        private char m_ResourceSeparator = ',';
        
        public char Separator
        {
            get { return m_ResourceSeparator; }
            set { m_ResourceSeparator = value; }
        }

        public bool AllAccess
        {
            get { return m_AllResourceAccess; }
        }
        #endregion
        #region Methods

        #region Construction / destruction / serialization / deserialization
        private AxUserPermissions()
        {}
        #endregion

        #region Resource access check methods

        /// <summary>
        /// When set, SplitName trims blanks around each path element, so "a , b" splits the same as
        /// "a,b".
        /// </summary>
        private bool m_Trim = true;     // We will trim blanks when splitting access check resource names

        /// <summary>
        /// Demand permission for a particular resource
        /// </summary>
        /// <param name="resource"> Resource path: a list of strings divided by separator
        ///  </param>
        public void Demand(string resource)
        {
            // Throws SecurityException on denial; a resource with no rule throws
            // AuthorizationAgentException from IsGranted.
            if (!IsGranted(resource))
            {
                throw new SecurityException();
            }
        }


        /// <summary>
        /// Check permission for a particular resource
        /// </summary>
        /// <param name="resource"> Resource path:
        ///  a list of hierarchical resource names, appended to the resource path
        ///  of these permissions. </param>
        /// <returns> access granted or denied</returns>
        public bool IsGranted(params object[] resource)
        {
            // Checks in order: user rules, then role rules, then defaults. The first that finds a
            // rule, whether grant or deny, decides, so a user deny overrides a role grant.
            bool granted = false;       // Result
            object[] fullResource = FullResource(resource);
            PermissionData.Access ac = PermissionData.Access.NotPresent;

            if (m_userAccess != null)
            {
                ac = m_userAccess.CheckAccess(fullResource);
            }

            if (ac == PermissionData.Access.NotPresent && 
                m_rolesAccess != null)
            {
                ac = m_rolesAccess.CheckAccess(fullResource);
            }

            if (ac == PermissionData.Access.NotPresent && 
                m_defaultAccess != null)
            {
                ac = m_defaultAccess.CheckAccess(fullResource);
            }

            // A resource that no rule set mentions is an error, not a denial.
            if (ac == PermissionData.Access.NotPresent)
                throw new AuthorizationAgentException("Resource permission is not set");

            granted = (ac == PermissionData.Access.Granted);

            return granted;
        }



        /// <summary>
        /// Check permission for a particular resource
        /// </summary>
        /// <param name="resource"> Resource path:
        ///  a list of resource names divided by separator </param>
        /// <returns> access granted or denied </returns>
        public bool IsGranted(string resource)
        {
            return IsGranted(SplitName(resource));
        }

        /// <summary>
        /// Check permission for a particular resource, by resource ordinal,
        /// if it's setted during initialization.
        /// Otherwise we use checking via strings.
        /// </summary>
        /// <param name="resourceOrdinal"></param>
        /// <returns> access granted or denied </returns>
        public bool IsGranted(int resourceOrdinal)
        {
            bool granted = false;       // Result

            // Ordinals at or beyond the resource count are denied rather than thrown.
            if( resourceOrdinal < m_resources.Count )
            {
                // Ordinals beyond the raccess mask (all of them without one) are checked through
                // their resource path.
                if(resourceOrdinal < m_resourcesAccess.Count )
                    granted = m_resourcesAccess[resourceOrdinal];
                else
                    granted = IsGranted(m_resources[resourceOrdinal] as string[]);
            }

            return granted;
        }

        /// <summary>
        /// Check permissions for a set of resources. Each resource corresponds
        /// to a bit position of the request.
        /// </summary>
        /// <param name="bitRequest"> are requested resources within a single application:
        ///             each resource corresponds to a sequential bit position and checked
        ///             if requested (bit set to 1).
        /// </param>
        /// <returns> true - if access to each requested resource is granted </returns>
        public bool IsGranted(BitArray bitRequest)
        {
            bool isGranted = true;

            // Per bit, (A and R) xor R is 1 exactly where requested but not granted; Not turns
            // that into 1 for bits that pass. Example: A=0101, R=0110 gives 0100, then 1011, so
            // bit 2 fails.
            BitArray bitResult = new BitArray(m_resourcesAccess);
            // Truncates or zero-pads the grant mask to the length of the request.
            bitResult.Length = bitRequest.Length;
            bitResult.And(bitRequest);
            bitResult.Xor(bitRequest);
            bitResult.Not();

			for (int i = 0; i < bitRequest.Count; i++)
            {
                isGranted &= bitResult[i];
            }

            return isGranted;
        }
        #endregion

        /// <summary>
        /// Concatenates the domain, the path, the principal and each rule set with no separators
        /// between parts; a missing principal throws.
        /// </summary>
        public string GetDigest()
        {
            StringBuilder digest = new StringBuilder();

            digest.Append(m_authorizationDomain);
            digest.Append(String.Join(",", m_resourcePath));

            digest.Append(m_Principal.GetDigest());

            if (m_userAccess != null)
            {
                digest.Append(m_userAccess.GetDigest());
            }
            if (m_rolesAccess != null)
            {
                digest.Append(m_rolesAccess.GetDigest());
            }
            if (m_defaultAccess != null)
            {
                digest.Append(m_defaultAccess.GetDigest());
            }

            return digest.ToString();
        }

        #region Private methods
        private bool GetDefault(object[] resource)
        {
            return false;
        }

        #region Deserialization - construction from serialized XML definition data
        /// <summary>
        /// Fills an instance from the current permissions element. Returns null when the domain
        /// attribute is missing or a principal or resource set fails to read.
        /// </summary>
        private static AxUserPermissions
            FromXml(System.Xml.XmlReader xmlReader, bool full)
        {
            AxUserPermissions tResult = new AxUserPermissions();
            bool okayXml = true;
            XmlTag xt1 = new XmlTag(typeof(Tag), Tag.none);
            if(xmlReader.MoveToAttribute
                (xt1.TagString(Tag.domain, full)))
            {
                tResult.m_authorizationDomain = xmlReader.Value.Trim();
            }
            else
            {
                okayXml = false;
            }

            if(xmlReader.MoveToAttribute
                (xt1.TagString(Tag.separator, full)))
            {
                // Takes only the first character of the trimmed attribute value; an empty value
                // throws IndexOutOfRangeException.
                tResult.m_ResourceSeparator = xmlReader.Value.Trim()[0];
            }

            bool skipRead = false;
            // Branches that have already moved the reader onto the next node set skipRead, so that
            // node is not skipped by another Read.
            while (okayXml && (skipRead || xmlReader.Read()))
            {
                skipRead = false;
                if (xmlReader.NodeType == XmlNodeType.Element)
                {
                    Tag tag = (Tag)xt1.GetTag(xmlReader.Name);
                    switch(tag)
                    {
                        case Tag.principal:
                        {
                            okayXml = tResult.PrincipalFromXml(xmlReader);
                            skipRead = true;
                            break;
                        }
                        case Tag.user_access:
                        {
                            tResult.m_userAccess = PermissionData.FromXml(xmlReader, full);
                            skipRead = true;
                            break;
                        }
                        case Tag.roles_access:
                        {
                            bool g = true;
                            // The least attribute marks roles with most-permission precedence
                            // (grant wins); its value is not read.
                            if(xmlReader.MoveToAttribute
                                (xt1.TagString(Tag.least, full)))
                            {
                                g = false;
                            }

                            tResult.m_rolesAccess = PermissionData.FromXml(xmlReader, full);
                            // A roles section without the attribute keeps least-permission (deny
                            // wins).
                            tResult.m_rolesAccess.IsLeastPermission = g;
                            skipRead = true;
                            break;
                        }
                        case Tag.dfault_access:
                        {
                            tResult.m_defaultAccess = PermissionData.FromXml(xmlReader, full);
                            skipRead = true;
                            break;
                        }
                        case Tag.resource_path:
                        {
                            if(xmlReader.MoveToAttribute
                                (xt1.TagString(Tag.path, full)))
                            {
                                // Uses the separator parsed above, so the separator attribute must
                                // come with this element's document, not after it.
                                tResult.m_resourcePath = 
                                    tResult.SplitName(xmlReader.Value.Trim());
                            }
                            break;
                        }
                        case Tag.rs_set:
                        {
                            okayXml = tResult.ResourcesFromXml(xmlReader, xt1, full);
                            break;
                        }
                        default:
                        {
                            // Unknown elements are skipped together with their subtrees.
                            xmlReader.Skip();
                            skipRead = true;
                            break;
                        }
                    }
                }
            }

            if(okayXml)
                return tResult;
            else
                return null;
        }


        
        private bool  
            ResourcesFromXml(System.Xml.XmlReader xmlReader, XmlTag xt1, bool full)
        {
            bool okayXml = true;
            if(xmlReader.MoveToAttribute(xt1.TagString(Tag.all, full)))
            { // resource_set element
                m_AllResourceAccess = true;
            }

            if(xmlReader.MoveToAttribute(xt1.TagString(Tag.raccess, full)))
            { // resource_set element

                    int[] value;
                    // Hex without 0x, for example "8000000000000005" sets bits 0, 2 and 63; the
                    // low word goes to bits 0 to 31.
                    long m = Int64.Parse(xmlReader.Value, System.Globalization.NumberStyles.AllowHexSpecifier);
                    value = new int[2] { (int)m, (int)(m>>32) };
                    m_resourcesAccess = new BitArray(value);
            }

            if(okayXml)
            {
                // sort resource paths according to resource name ordinal
                SortedList srSorter = new SortedList();
                // Reads child elements until the first end tag.
                while(okayXml && xmlReader.Read() &&  xmlReader.NodeType != XmlNodeType.EndElement)
                {
                    if(xmlReader.NodeType == XmlNodeType.Element)
                    {
                        // A child with content makes the whole set invalid.
                        okayXml = xmlReader.IsEmptyElement; // Resources are empty elements

                        // body is a resource path, element name is an ordinal number of that path
                        // (where the first character of element name is non-numeric)
                        string name = xmlReader.Name.Substring(1);  // eleliminate prefix 'r' letter

                        if(xmlReader.MoveToAttribute(xt1.TagString(Tag.path, full)))
                        {
                            // Keyed by the ordinal's number, so r10 sorts after r9. A repeated
                            // ordinal throws ArgumentException.
                            srSorter.Add(Int32.Parse(name), SplitName(xmlReader.Value));
                        }
                    }

                    if(okayXml)
                    {
                        // Rebuilt after each node so the list stays ordered by key.
                        m_resources = new ArrayList(srSorter.Values);
                    }
                }
            }
            return okayXml;
        }   // ResourcesFromXml


        private bool PrincipalFromXml(System.Xml.XmlReader xmlReader)
        {
            bool rc = true;     // Trespassing method, expecting the next element
            // ReadOuterXml moves the reader past the element, which is why the caller sets
            // skipRead.
            string principalXml = xmlReader.ReadOuterXml();

            m_Principal = AxUserData.FromXmlString(principalXml);
            if( m_Principal == null)
                rc = false;
            return rc;
        }
        #endregion  // Deserialization


        #region Splitting resource path into containers

        // Splits resource path into a string array of container paths
        private string[] SplitName(string name)
        {
            // A path without separators gives one element; an empty path gives one empty string.
            string[] resourceContainers = name.Split(m_ResourceSeparator);

            if (m_Trim)
            {
                for (int i = 0; i < resourceContainers.Length; i++)
                {
                    resourceContainers[i] = resourceContainers[i].Trim();
                }
            }

            return resourceContainers;
        }
        #endregion  // Splitting
        #endregion  // Private methods

        private object[] FullResource(object[] resource)
        {
            // Example: path {"app"} plus {"docs","edit"} gives {"app","docs","edit"}.
            object[] fr = new object[m_resourcePath.Length + resource.Length];
            m_resourcePath.CopyTo(fr, 0);
            resource.CopyTo(fr, m_resourcePath.Length);
            return fr;
        }
        #endregion  // Methods
        #endregion  // Instance member fields and methods
    }
}
