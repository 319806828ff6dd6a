/*
 * Describes one chunk of a streamed file as XML: file type, subpage count, total size, the chunk's
 * start offset, its byte count, a continue flag, the bytes themselves and a nested
 * AxImageStreamData object.
 */
using System;

using System.Xml.Serialization;
using TelroRen.Services; 


namespace TelroRen.Services.TransferObjects
{
	[Serializable, XmlRoot("AxStreamResult", Namespace="http://schemas.example/ax")]
	public class AxImageStreamResult : XmlSerializable
	{

        [XmlAttribute("filetype")]
		public AXTypes.FileType FileType;

		[XmlAttribute("subpages")]
		public int SubpageCount;

		[XmlAttribute("fullsize")]
		public long Size;

		[XmlAttribute("startbyte")]
		public long StartByte;

		[XmlAttribute("byteAmount")]
		public int ByteAmount;

		[XmlAttribute("iscontinue")]
		public bool IsContinue;

		[XmlAttribute("extension")]
		public string Extension = "";

		/// <summary>
		/// XmlSerializer writes a byte array element as base64 text.
		/// </summary>
		[XmlElement("ImageBytes")]
		public byte[] ImageBytes;

		[XmlElement("NextStreamRequest")]
		public AxImageStreamData NextStreamDataRequest;

        public AxImageStreamResult()
        {

        }
	}
}
