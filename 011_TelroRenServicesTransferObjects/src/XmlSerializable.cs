/*
 * Gives transfer objects two shared abilities. AxPropertyGridHelper exposes them to property-grid
 * editors through ICustomTypeDescriptor, and XmlSerializable writes and reads them as XML with
 * XmlSerializer. The helper keeps a per-instance MethodParameterCollection that GetProperty and
 * SetProperty use by name. It also wraps each reflected property in an AxPropertyDescriptor whose
 * enabled and hidden state come from the static DynamicAttrs table. XmlSerializable builds a
 * serializer for the runtime type on each save or load, so subclasses need no serialization code.
 * GetXPathDocument round-trips through SaveXML(Stream) to give an XPath view.
 */
using System;
using System.Text;
using System.IO;
using System.Web.Services;
using System.ComponentModel;
using System.Reflection;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Serialization;


namespace TelroRen.Services.TransferObjects
{
    #region class AxPropertyGridHelper
    [Serializable]
    public class AxPropertyGridHelper : ICustomTypeDescriptor
	{
        /// <summary>
        /// Static, so the bits kept for a type and property name apply to every instance of that
        /// type. Browsable(false) keeps the field out of the grid.
        /// </summary>
        [Browsable(false)]
        public static AxDynamicAttributes DynamicAttrs = new AxDynamicAttributes();

		MethodParameterCollection	_params = new MethodParameterCollection();

		#region public MethodParameterCollection MethodParameters()
		public MethodParameterCollection MethodParameters()
		{
			return _params;
		}
		#endregion

		#region 7: Property Get / Set
		#region public object GetProperty(string propName)
		/// <summary>
		/// Returns the stored value when there is one. If the parameter exists with no value,
		/// Int32, UInt32, Int64 and Int16 get a zero stored and returned, while string and bool
		/// return "" and false without storing them. A null lookup or any other type gives null.
		/// </summary>
		public object GetProperty(string propName)
		{
			MethodParameter mp = _params[propName];
			if (mp != null && mp.Value != null)
			{
				return mp.Value;
			}
			if (mp != null && mp.Value == null)
			{
				// We need to set it :)
				if ((mp.Type == typeof(System.Int32)) ||
					(mp.Type == typeof(System.UInt32)) ||
					(mp.Type == typeof(System.Int64)) ||
					(mp.Type == typeof(System.Int16)))
				{
					// ChangeType turns the int literal 0 into the parameter's own type, for
					// example a boxed long for Int64, so later unboxing to that type succeeds.
					mp.Value = Convert.ChangeType(0, mp.Type);
					return mp.Value;
				}
				else if (mp.Type == typeof(System.String))
				{
					return "";
				}
				else if (mp.Type == typeof(System.Boolean))
				{
					return false;
				}
				else
				{
					return null;
				}
			}
			return null;
		}
		#endregion

		#region public void SetProperty(string propName, object val)
		/// <summary>
		/// Names with no matching parameter are ignored, so their values are neither stored nor
		/// reported.
		/// </summary>
		public void SetProperty(string propName, object val)
		{
			MethodParameter mp = _params[propName];
			if (mp == null)
			{
				// Possibly a descendant has some variables not added as MethodParameters
			}
			else
			{
				mp.Value = val;
			}
		}
		#endregion

        public virtual bool PropertyChanging(string Property, object newValue, object oldValue)
        {
            return true;
        }
		#endregion

		#region Implementation of ICustomTypeDescriptor
		#region public TypeConverter GetConverter()
		public TypeConverter GetConverter()
		{
			return TypeDescriptor.GetConverter(this, true);
		}
		#endregion
		#region public EventDescriptorCollection GetEvents(Attribute[] attributes)
		public EventDescriptorCollection GetEvents(Attribute[] attributes)
		{
			return TypeDescriptor.GetEvents(this, attributes, true);
		}
		#endregion
		#region EventDescriptorCollection ICustomTypeDescriptor.GetEvents()
		EventDescriptorCollection ICustomTypeDescriptor.GetEvents()
		{
			return TypeDescriptor.GetEvents(this, true);
		}
		#endregion
		#region public string GetComponentName()
		public string GetComponentName()
		{
			return TypeDescriptor.GetComponentName(this, true);
		}
		#endregion
		#region public AttributeCollection GetAttributes()
		public AttributeCollection GetAttributes()
		{
			return TypeDescriptor.GetAttributes(this, true);
		}
		#endregion
		#region public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
		public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
		{
			// The final true argument skips this custom descriptor, which avoids recursing back
			// into this method.
			PropertyDescriptorCollection originalCollection = TypeDescriptor.GetProperties(this, attributes, true);
			PropertyDescriptorCollection uptodateCollection = new PropertyDescriptorCollection(null);
			AxPropertyDescriptor prop;
			foreach (PropertyDescriptor p in originalCollection)
			{
				prop = new AxPropertyDescriptor(p);
				int attrs = DynamicAttrs.GetAttributes(prop.ComponentType, prop.Name);
				// DynamicAttrs returns a bit mask. A set Disabled bit clears Enabled and a set
				// Hidden bit sets IsHidden, while a mask of 0 leaves the property enabled and
				// visible.
				prop.Enabled = (attrs & ((int)AxDynamicAttributes.DynAttribute.Disabled)) == 0;
				prop.IsHidden = (attrs & ((int)AxDynamicAttributes.DynAttribute.Hidden)) != 0;
				uptodateCollection.Add(prop);
			}
			return uptodateCollection;
		}
		#endregion
		#region PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties()
		/// <summary>
		/// Applies the same wrapping as the filtered overload, without an attribute filter. A
		/// change to one overload has to be copied to the other.
		/// </summary>
		PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties()
		{
			PropertyDescriptorCollection originalCollection = TypeDescriptor.GetProperties(this, true);
			PropertyDescriptorCollection uptodateCollection = new PropertyDescriptorCollection(null);
			AxPropertyDescriptor prop;
			foreach (PropertyDescriptor p in originalCollection)
			{
				prop = new AxPropertyDescriptor(p);
				int attrs = DynamicAttrs.GetAttributes(prop.ComponentType, prop.Name);
				prop.Enabled = (attrs & ((int)AxDynamicAttributes.DynAttribute.Disabled)) == 0;
				prop.IsHidden = (attrs & ((int)AxDynamicAttributes.DynAttribute.Hidden)) != 0;
				uptodateCollection.Add(prop);
			}
			return uptodateCollection;
		}
		#endregion
		#region public object GetEditor(Type editorBaseType)
		public object GetEditor(Type editorBaseType)
		{
			return TypeDescriptor.GetEditor(this, editorBaseType, true);
		}
		#endregion
		#region public PropertyDescriptor GetDefaultProperty()
		public PropertyDescriptor GetDefaultProperty()
		{
			return TypeDescriptor.GetDefaultProperty(this, true);
		}
		#endregion
		#region public EventDescriptor GetDefaultEvent()
		public EventDescriptor GetDefaultEvent()
		{
			return TypeDescriptor.GetDefaultEvent(this, true);
		}
		#endregion
		#region public string GetClassName()
		public string GetClassName()
		{
			return TypeDescriptor.GetClassName(this, true);
		}
		#endregion
		#region public object GetPropertyOwner(PropertyDescriptor pd)
		public object GetPropertyOwner(PropertyDescriptor pd)
		{
			// Every descriptor belongs to this object, so grid edits apply to this instance.
			return this;
		}
		#endregion
		#endregion
	}
    #endregion

    #region class XmlSerializable
    /// <summary>
	/// Abstract (not enforced) class handling object's possibility to serialize itself. Serializes itself in XML format.
	/// </summary>
	[Serializable]
    [XmlRoot("AX", Namespace="http://www.vendor.example/ax")]
	public partial class XmlSerializable : AxPropertyGridHelper
	{
        /// <summary>
        /// Holds the prefix declarations that XmlSerializer writes on the root element.
        /// NonSerialized keeps the field out of binary serialization.
        /// </summary>
        [XmlNamespaceDeclarations]
        [NonSerialized]
        public XmlSerializerNamespaces xmlns = null;

        public const string DefaultNamespace = "http://www.vendor.example/ax";

        public XmlSerializable()
        {
            // Binds the prefix ax to DefaultNamespace for all serialized output.
            xmlns = new XmlSerializerNamespaces(new XmlQualifiedName[]{new XmlQualifiedName("ax", XmlSerializable.DefaultNamespace)});
        }

        #region public virtual string SaveXML()
        public virtual string SaveXML()
        {
            StringBuilder sb = new StringBuilder();
            // Because the output goes through a StringWriter, the XML declaration names utf-16.
            using(StringWriter sw = new StringWriter(sb))
            {
                XmlSerializer xs = new XmlSerializer(GetType());
                xs.Serialize(sw, this);
            }
            return sb.ToString();
        }
        #endregion

        public virtual void SaveXML(Stream stream, Encoding encoding)
        {
            // A null encoding falls back to the StreamWriter overload. The writer is not closed,
            // so the caller still owns the open stream.
            if(encoding == null)
            {
                SaveXML(stream);
                return;
            }
            XmlTextWriter xmlTextWriter = new XmlTextWriter(stream, encoding);
            XmlSerializer xs = new XmlSerializer(GetType());
            xs.Serialize(xmlTextWriter, this);
        }
        
        public virtual void SaveXML(Stream stream)
        {
            // StreamWriter uses its default UTF-8 encoding, and the stream is left open for the
            // caller.
            StreamWriter sw = new StreamWriter(stream);
            XmlSerializer xs = new XmlSerializer(GetType());
            xs.Serialize(sw, this);
        }

        /// <summary>
        /// Returns the cast result directly and does not call OnPostLoadInit, unlike the string
        /// overload.
        /// </summary>
        public static XmlSerializable LoadXML(Stream stream, Type type)
        {
            XmlSerializer xs = new XmlSerializer(type);
            return (XmlSerializable)xs.Deserialize(stream);
        }

        public static XmlSerializable LoadXML(string xmlData, Type type)
        {
            TextReader sr = new StringReader(xmlData);
            XmlSerializer xs = new XmlSerializer(type);
            XmlSerializable xsr = xs.Deserialize(sr) as XmlSerializable;
            // Runs after every field has been read, so an override sees the fully loaded object.
            xsr.OnPostLoadInit();
            return xsr;
        }

        protected virtual void OnPostLoadInit()
        {
        }

        public XPathDocument GetXPathDocument()
        {
            XPathDocument xpd = null;
            MemoryStream ms = new MemoryStream();
            try
            {
                SaveXML(ms);
                // Rewinding is required because SaveXML leaves the position at the end.
                // XPathDocument loads everything in its constructor, so closing the stream in
                // finally does not affect the returned document.
                ms.Position = 0;
                xpd = new XPathDocument(ms);
            }
            finally
            {
                ms.Close();
            }
            return xpd;
        }
    }
    #endregion
}
