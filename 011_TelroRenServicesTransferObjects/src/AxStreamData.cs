/*
 * Describes one block of file bytes: a key, the original file name, the block's starting byte
 * offset, an Encryption flag and the raw bytes, all serialized as XML.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRootAttribute("AxStreamData", Namespace="http://www.docserver.example/ax")]
	public class AxStreamData : XmlSerializable
	{
		#region Public data members
		[XmlAttribute("key")]
		public string Key = string.Empty;

		[XmlAttribute("origFile")]
		public string OrigFileName = string.Empty;

		[XmlAttribute("startbyte")]
		public long StartByte;

		[XmlAttribute("encryption")]
		public bool Encryption;

		[XmlElement("ImageBytes")]
		public byte[] ImageBytes;
		#endregion
	}
}
