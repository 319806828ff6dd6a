/*
 * Returns one block of a streamed file: the full size, the extension, this block's start offset
 * and byte count, the bytes themselves and a server cache file name. It also carries a
 * continuation flag and an AxImageStreamData serialized as NextStreamRequest.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	[Serializable]
	[XmlRootAttribute("AxStreamResult", Namespace="http://www.docserver.example/ax")]
	public class AxStreamResult : XmlSerializable
	{
		#region Public data members
		[XmlAttribute("fullsize")]
		public long Size;

		[XmlAttribute("extension")]
		public string Extension = string.Empty;

		[XmlAttribute("startbyte")]
		public long StartByte;

		[XmlAttribute("byteAmount")]
		public int ByteAmount;

		[XmlAttribute("iscontinue")]
		public bool IsContinue;

		[XmlAttribute("cacheFileName")]
		public string ServerCacheFileName = string.Empty;

		[XmlElement("ImageBytes")]
		public byte[] ImageBytes;

		[XmlElement(typeof(AxImageStreamData),ElementName="NextStreamRequest")]
		public AxImageStreamData NextStreamDataRequest;
		#endregion
	}
}
