/*
 * Parses a boolean_masks XML block into a table from flag name to bit number, then turns those
 * numbers into masks. FromXmlString is the only shown way to build an instance. It finds the first
 * boolean_masks element and keeps its node_type attribute. It then records the code attribute of
 * every later element under that element's name. IntMask, LongMask and StrMask look up a name's
 * bit number and shift 1 by it; StrMask prints eight hex digits when the mask fits an int and
 * sixteen otherwise.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.Collections;

namespace TelroRen.Services.TransferObjects
{
    [Serializable()]
    public class AxPermissionsDefinition
    {
        /// <summary>
        /// Maps a flag name to its bit number as a boxed int; an element without a code attribute
        /// is stored with -1.
        /// </summary>
        private Hashtable m_codes;
        private string m_NodeType = "";

        internal AxPermissionsDefinition(string nodeType, Hashtable codes)
        {
            m_NodeType = nodeType;
            m_codes   = codes;
        }


        public int IntMask(string name)
        {
            int m = 0;
            // A name that is not in the table returns null, and unboxing that null throws
            // NullReferenceException.
            int code = (int)m_codes[name];
            // An int holds bits 0 to 31; a shift by 32 would be taken mod 32 and give code 0's mask.
            if(code < 32)
            {
                m = 1 << code;
            }
            else
            {
                throw new ArgumentException("Boolean schema node has more than 32 bits", name);
            }
            return m;
        } 

        public long LongMask(string name)
        {
            int code = (int)m_codes[name];
            return( 1L << code ); 
        } 

		public string StrMask(string name)
		{
			string ret;
			long m = LongMask(name);
  			// Code 3 gives 8, printed as 00000008; code 31 gives 2147483648, just above
  			// Int32.MaxValue, printed as 0000000080000000.
  			if( m <= Int32.MaxValue)
				ret = ((int)m).ToString("X8");
			else
                ret = m.ToString("X16");
			return(ret);
		}


        public static AxPermissionsDefinition FromXmlString(string xmlText)
        {
            AxPermissionsDefinition apd = null;     // Result

            try
            {
                XmlTextReader xmlReader = new  XmlTextReader(xmlText, XmlNodeType.Element, null);

                bool go = false;
                string nodeType = "";

                // Nodes before boolean_masks are skipped, and only the first such element counts
                // because go then ends the loop.
                while(!go  && xmlReader.Read())
                {
                    if( xmlReader.NodeType == XmlNodeType.Element && xmlReader.Name == "boolean_masks")
                    {
                        if(xmlReader.MoveToAttribute("node_type"))
                        {
                            nodeType = xmlReader.Value;
                        }
                        go = true;
                    }
               }

                if(go)
                {
                    Hashtable codes = new Hashtable();
                    // This loop does not stop at the end of boolean_masks, so every later element
                    // in the text becomes a mask entry; a repeated name makes Hashtable.Add throw
                    // ArgumentException.
                    while(xmlReader.Read())
                    {
                        if (xmlReader.NodeType == XmlNodeType.Element) 
                        {
                            string mask = xmlReader.Name;
                            int code = -1;
                            
                            if(xmlReader.MoveToAttribute("code"))
                            {
                                // A non-numeric code throws FormatException, which is not wrapped
                                // the way XmlException is below.
                                code = Int32.Parse(xmlReader.Value);
                            }
                            if(mask.Length >0)  // ignore empty masks
                                codes.Add(mask, code);
                        }
                    }
                    
                    // A missing node_type or an empty mask list leaves apd null, which is reported
                    // below as an ArgumentException.
                    if(nodeType.Length > 0 && codes.Count > 0)
                        apd = new AxPermissionsDefinition(nodeType, codes);

                }
            }

            catch(XmlException e)
            {
            throw new ArgumentException("Invalid Boolean Masks XML data", e);
            }

             if(apd == null)
                throw new ArgumentException("Invalid Boolean Masks XML data");
           
            return(apd);
        }

        public string[] FlagNames
        {
            get
            {
                // Names come out in Hashtable enumeration order, not in document order.
                string[] flags = new string[m_codes.Count];
                m_codes.Keys.CopyTo(flags, 0);
                return flags;
            }
        }
    }
}
