/*
 * Holds the outcome of an image render: the output file path, a key string, and the image width,
 * height and dpi, each written as an attribute of the AxImgRenderResult root. The constructor sets
 * both strings to empty rather than null, so both attributes appear in serialized output even when
 * unset.
 */
using System;
using System.Xml;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
    /// <summary>
    /// Represents reulsts of image rendering for the Axialis System. 
    /// </summary>
    [Serializable, XmlRoot("AxImgRenderResult", Namespace="http://www.vendor.example/ax")] 
    public class AxImageRenderResult : XmlSerializable
    {
        public AxImageRenderResult()
        {
            FilePath = "";
            Key = "";
            ImageWidth = 0;
            ImageHeight = 0;
            ImageDpi = 0;
        }

        [XmlAttribute("filepath")] 
        public string FilePath;

        [XmlAttribute("key")] 
        public string Key;

        [XmlAttribute("width")]
        public int ImageWidth;
        
        [XmlAttribute("height")] 
        public int ImageHeight;

        [XmlAttribute("dpi")] 
        public int ImageDpi;
    }
}
