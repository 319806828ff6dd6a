/*
 * Serializes the object by its runtime type into an in-memory XmlDocument through a navigator's
 * writer, then answers the document's markup.
 */
using System.Xml;
using System.Xml.Serialization;
using System.Xml.XPath;

namespace TelroRen.Services.TransferObjects
{
	public partial class XmlSerializable
	{
		public string ToXml()
		{
			XmlSerializer serializer = new XmlSerializer(this.GetType());
			XmlDocument doc = new XmlDocument();
			XmlWriter memWriter = doc.CreateNavigator().AppendChild();
			serializer.Serialize(memWriter, this);
			// The writer's nodes are committed to the document when it closes, so Close must come
			// before reading OuterXml.
			memWriter.Close();
			return doc.OuterXml;
		}
	}
}
