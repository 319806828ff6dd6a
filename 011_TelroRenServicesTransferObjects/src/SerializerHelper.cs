using System;
using System.IO;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Writes transfer objects to the XML strings the services exchange and reads them back.
	/// </summary>
	public static class SerializerHelper
	{
		public static string ToXml(object obj)
		{
			using (StringWriter sw = new StringWriter())
			{
				new XmlSerializer(obj.GetType()).Serialize(sw, obj);
				return sw.ToString();
			}
		}

		public static object FromXml(string xml, Type type)
		{
			using (StringReader sr = new StringReader(xml))
				return new XmlSerializer(type).Deserialize(sr);
		}

		/// <summary>
		/// Drops the XML declaration, so the result can stand inside another document.
		/// </summary>
		public static string RemoveHeader(string xml)
		{
			if (!xml.StartsWith("<?xml"))
				return xml;
			return xml.Substring(xml.IndexOf("?>") + 2).TrimStart();
		}
	}
}
