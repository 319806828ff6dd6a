/*
 * Carries one chunk of an image read piece by piece. It holds the image's width, height and dpi,
 * the full size and file name, the chunk's start byte and byte amount, the bytes themselves, an
 * iscontinue flag and a follow-up stream request. All members are public fields and serialize as
 * attributes, except the byte array and the next request, which become child elements.
 */
using System;
using System.Xml;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents reulsts of chunkwise reading of an image for the Axialis System. 
    /// </summary>
    [Serializable, XmlRoot("AxImgRenderStreamResult", Namespace="http://www.vendor.example/ax")] 
    public class AxImageRenderStreamResult : XmlSerializable
    {
        public AxImageRenderStreamResult()
        {
            ImageWidth = 0;
            ImageHeight = 0;
            ImageDpi = 0;
        }

        [XmlAttribute("width")]
            public int ImageWidth;

        [XmlAttribute("height")]
            public int ImageHeight;

        [XmlAttribute("dpi")]
            public int ImageDpi;

        [XmlAttribute("fullsize")]
            public long Size;

        [XmlAttribute("filename")]
            public string FileName = "";

        [XmlAttribute("startbyte")]
            public long StartByte;

        [XmlAttribute("byteAmount")]
            public int ByteAmount;

        [XmlAttribute("iscontinue")]
            public bool IsContinue;

        /// <summary>
        /// XmlSerializer writes a byte array element as base64 text. A null array is omitted.
        /// </summary>
        [XmlElement("ImageBytes")]
            public byte[] ImageBytes;

        [XmlElement(typeof(AxImageStreamData), ElementName="NextStreamRequest")]
            public AxImageStreamData NextStreamDataRequest;

    }
}
