/*
 * Builds a read-only user record from a principal XML fragment: authority and user IDs, creation
 * time and timeout, login name parts, role IDs, named attributes and credentials. FromXmlString
 * scans for a principal element and passes the reader to FromXml, which checks the required
 * attributes before PrincipalDataFromXml walks the children and dispatches on each tag. Each tag
 * may appear either in full or as its first two characters. The length of the principal element's
 * own name decides which form is used for all of its attributes and children. RolesToXml and
 * AttributesToXml write roles and attributes in the same shape that ArrayFromXml and
 * AttributesFromXml read back.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Xml;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// This struct is designed to store additional user info.
    /// </summary>
    [Serializable()]
	public class AxUserData
	{
        /// <summary>
        /// Length of the short tag form. For example, user_id shortens to "us" and principal to
        /// "pr". A principal element whose name is longer than this is read with full tag names.
        /// </summary>
        private const int TAG_MIN_NUMBER = 2;

        private string m_AuthorityName;
        private string m_UserId;
        private TimeSpan m_Timeout;
        private DateTime m_CreateTime;
        /// <summary>
        /// Starts empty rather than null, so LoginName and LoginFields work even when no login_name
        /// element was read.
        /// </summary>
        private string[] m_LoginNameFields = new string[0];
        private StringDictionary m_Attributes;

        public static AxUserData FromXmlString(string xmlText)
        {
            AxUserData result = null;

            // The text is parsed as element content, so the fragment may have several top-level
            // elements rather than one document root.
            XmlTextReader xmlReader = new XmlTextReader(
                xmlText, XmlNodeType.Element, null);

            while (xmlReader.Read())
            {
                if (xmlReader.NodeType == XmlNodeType.Element &&
                    GetTag(xmlReader.Name) == Tag.principal)
                {
                    // A successful parse reads the reader to its end, so the scan stops after the
                    // first principal that parses. A principal that fails sets result to null and
                    // scanning continues, which lets a later principal replace it. With no
                    // principal element at all, null is returned.
                    result = FromXml(xmlReader, xmlReader.Name.Length > TAG_MIN_NUMBER);
                }
            }

            return result;
        }

        
        /// <summary>Data Source Name. </summary>
        public string DataSourceName
        {
            get { return m_AuthorityName; }
        }

        /// <summary>Login name including domain.</summary>
        public string LoginName
        {
            get 
            {
                string[] revertedLogin = (string[])m_LoginNameFields.Clone();
                Array.Reverse(revertedLogin);
                return string.Join(m_Separator.ToString(), revertedLogin); ;
            }
        }

        public string FullName
        {
            get { return Attribute("FullName"); }
        }

        /// <summary>Retruns true if user login session has expired.</summary>
        public bool IsExpired
        {
            // Compares the current UTC time against the parsed creation time as is. For example,
            // with created at 10:00 and a timeout of 00:30:00, the session counts as expired after
            // 10:30.
            get { return (DateTime.UtcNow - m_CreateTime) > m_Timeout; }
        }

        public string[] LoginFields
        {
            get { return m_LoginNameFields; }
        }

        /// <summary>Internal user ID</summary>
        public string ID
        {
            get { return m_UserId; }
        }

        /// <summary>Array of roles IDs that user is member of</summary>
        public string[] RolesId
        {
            get { return m_RolesId; }
        }

        /// <summary>Get enumerator over the roles IDs</summary>
        public IEnumerator GetEnumerator()
        {
            return m_RolesId.GetEnumerator();
        }

        /// <summary>
        /// Returns credentials read from the principal data.
        /// </summary>
        public string Credentials
        {
            get { return m_Credentials; }
        }
        /// <summary>
        /// Returns data source attribute with a given name.
        /// </summary>
        /// <param name="name">
        /// Name of the attrubute.
        /// </param>
        public string Attribute(string name)
        {
            // Returns null both when no attributes element was read and when the name is absent.
            // StringDictionary ignores case in lookups, so "FullName" also matches a fullname
            // element.
            string result = null;

            if (m_Attributes != null)
                result = m_Attributes[name];

            return result;
        }

        /// <summary>
        /// login name separator, default is \
        /// </summary>
        public char NameSeparator
        {
            get { return m_Separator; }
            set { m_Separator = value; }
        }

        private string[] m_RolesId = new string[0];
        private char m_Separator = '\\';
        private string m_Credentials = "";
        private AxUserData()
        {
        }

        /// <summary>
        /// Generate string that can be used to create hash of full user signature.
        /// </summary>
        public string GetDigest()
        {
            // Parts are appended with no delimiter between them, and the time values use the
            // current culture's default format. The same data gives the same string only under the
            // same culture, and the order of the roles affects the result.
            System.Text.StringBuilder result = new System.Text.StringBuilder();
            result.Append(m_AuthorityName);
            result.Append(m_UserId);
            result.Append(m_Timeout.ToString());
            result.Append(m_CreateTime.ToString());
            result.Append(string.Join(",", m_LoginNameFields));
            result.Append(string.Join(",", m_RolesId));

            return result.ToString();
        }

       

        /// <summary>
        /// Initialize user data from XML string received from server.
        /// </summary>
        private static AxUserData FromXml(XmlReader xmlReader, bool full)
        {
            bool result = true;

            AxUserData userData = null;

            string authorityName = null;
            string userId = null;

            // Authority and user_id are both required, and authority is checked first. If either
            // is missing, no object is created and null is returned. Both values are trimmed.
            if (xmlReader.MoveToAttribute(TagString(Tag.authority, full)))
                authorityName = xmlReader.Value.Trim();
            else
                result = false;

            if (result && xmlReader.MoveToAttribute(TagString(Tag.user_id, full)))
                userId = xmlReader.Value.Trim();
            else
                result = false;

            if (result)
            {
                userData = new AxUserData();
                userData.m_AuthorityName = authorityName;
                userData.m_UserId = userId;
            }

            if (result)
                result = userData.PrincipalDataFromXml(xmlReader, full);

            if (result)
                return userData;
            else
                return null;
        }

        private bool PrincipalDataFromXml(XmlReader xmlReader, bool full)
        {
            bool result = true;

            // The separator is read before any child element, so the login name split below uses
            // it. Only the first character after trimming is kept.
            if (xmlReader.MoveToAttribute(TagString(Tag.separator, full)))
                m_Separator = xmlReader.Value.Trim()[0];

            // Created and timeout are required. DateTime.Parse and TimeSpan.Parse throw
            // FormatException on text they cannot read, and the exception passes out of
            // FromXmlString. A timeout looks like "00:30:00".
            if (xmlReader.MoveToAttribute(TagString(Tag.created, full)))
                m_CreateTime = DateTime.Parse(xmlReader.Value);
            else
                result = false;

            if (result && xmlReader.MoveToAttribute(TagString(Tag.timeout, full)))
                m_Timeout = TimeSpan.Parse(xmlReader.Value);
            else
                result = false;

            // The loop runs until the end of the reader or the first failure, and elements with
            // unknown tags are skipped.
            while (result && xmlReader.Read())
            {
                if (xmlReader.NodeType == XmlNodeType.Element)
                    switch (GetTag(xmlReader.Name))
                    {
                        case Tag.login_name:
                            // The login read does not affect the result, so a principal without a
                            // value keeps no login fields, and LoginName is empty.
                            LoginDataFromXml(xmlReader, full);
                            break;

                        case Tag.roles_id:
                            // A roles or attributes element with any non-empty child makes the
                            // whole principal fail.
                            result = ArrayFromXml(ref m_RolesId, xmlReader);
                            break;

                        case Tag.attributes:
                            result = AttributesFromXml(xmlReader, full);
                            break;
                    }
            }

            return result;
        }

        private void LoginDataFromXml(XmlReader xmlReader, bool full)
        {
            // login name
            string name = "";
            // When the value attribute is missing, name stays empty, and that empty name is what
            // the credentials step receives.
            if (xmlReader.MoveToAttribute(TagString(Tag.value, full)))
            {
                name = xmlReader.Value;
                m_LoginNameFields = name.Split(m_Separator);
            }

            // credentials
            if (xmlReader.MoveToAttribute(TagString(Tag.credentials, full)))
                m_Credentials = DecryptCredentials(name, xmlReader.Value);
        }

        private void RolesToXml(XmlTextWriter xmlWriter, bool full)
        {
            // Nothing is written when there are no roles, which ArrayFromXml would read as the
            // element being absent.
            if (m_RolesId == null || m_RolesId.Length <= 0)
                return;

            // roles collection
            xmlWriter.WriteStartElement(
                TagString(Tag.roles_id, full));

            // write new
            foreach (string identity in m_RolesId)
            {
                // element name is '_{identity}'
                xmlWriter.WriteStartElement("_" + identity);
                xmlWriter.WriteEndElement();
            }
            xmlWriter.WriteEndElement();
        }

        private void AttributesToXml(XmlTextWriter xmlWriter, bool full)
        {
            if (m_Attributes == null || m_Attributes.Count <= 0)
                return;

            xmlWriter.WriteStartElement(
                TagString(Tag.attributes, full));

            // Each key becomes an element name with its value in a value attribute.
            // StringDictionary yields its keys in lower case, so the names are written in lower
            // case.
            foreach (DictionaryEntry pair in m_Attributes)
            {
                xmlWriter.WriteStartElement(pair.Key as string);
                xmlWriter.WriteAttributeString(
                    TagString(Tag.value, full),
                    pair.Value as string);
                xmlWriter.WriteEndElement();
            }

            xmlWriter.WriteEndElement();
        }

        private bool AttributesFromXml(XmlReader xmlReader, bool full)
        {
            bool result = true;

            m_Attributes = new StringDictionary();

            // The loop stops at the first end tag, which closes the attributes element because
            // every child must be empty.
            while (result && xmlReader.Read() && xmlReader.NodeType != XmlNodeType.EndElement)
            {
                if (xmlReader.NodeType == XmlNodeType.Element)
                {
                    result = xmlReader.IsEmptyElement;
                    string attribName = xmlReader.Name;

                    // A child without a value attribute fails the read. A repeated name makes
                    // StringDictionary.Add throw ArgumentException.
                    if (xmlReader.MoveToAttribute(TagString(Tag.value, full)))
                        m_Attributes.Add(attribName, xmlReader.Value);
                    else
                        result = false;
                }
            }

            return result;
        }

        // status item tags
        private enum Tag
        {
            /// <summary>
            /// Returned by GetTag when nothing matches. Enum.GetNames lists names in value order,
            /// so none is tested first.
            /// </summary>
            none,
            principal,
            authority,
            login_name,
            separator,
            user_id,
            created,
            timeout,
            roles_id,
            attributes,
            value,
            credentials
        }

        private static string TagString(Tag tag, bool full)
        {
            string result = tag.ToString();

            // For example, (Tag.roles_id, false) gives "ro" and (Tag.roles_id, true) gives
            // "roles_id".
            if (!full) result = result.Substring(0, TAG_MIN_NUMBER);

            return result;
        }

        private static Tag GetTag(string stringTag)
        {
            Tag result = Tag.none;

            try
            {
                // The first tag name that begins with the given text wins. For example, "lo" and
                // "login_name" both map to login_name. Any exception leaves the result as none.
                foreach (string str in Enum.GetNames(typeof(Tag)))
                    if (str.StartsWith(stringTag))
                    {
                        result = (Tag)Enum.Parse(typeof(Tag), str, true);
                        break;
                    }
            }
            catch
            {
            }

            return result;
        }

        /// <summary>
        /// Fill up the given array with sub-elements tags from XML.
        /// Reset current level to root element.
        /// </summary>
        private bool ArrayFromXml(ref string[] resultArray, XmlReader xmlReader)
        {
            bool result = true;

            // do this in two steps because we will have unknown 
            // number of nested elements
            ArrayList tempMembers = new ArrayList();

            // Each child must be an empty element. For example, a roles element holding _12 and _7
            // yields ["12", "7"].
            while (result && xmlReader.Read() && xmlReader.NodeType != XmlNodeType.EndElement)
            {
                if (xmlReader.NodeType == XmlNodeType.Element)
                {
                    result = xmlReader.IsEmptyElement;
                    // element name is '_{identity}', the leading character is dropped
                    tempMembers.Add(xmlReader.Name.Substring(1));
                }
            }

            // The target array is replaced only on success, so a failed read keeps the previous
            // roles.
            if (result)
                resultArray = (tempMembers.ToArray(typeof(string)) as string[]);

            return result;
        }

        /// <summary>
        /// Receives the login value read just before it, which is empty when the element had none,
        /// together with the raw credentials attribute text.
        /// </summary>
        private string DecryptCredentials(string name, string origin)
        {
            return "";
        }
	}
}
