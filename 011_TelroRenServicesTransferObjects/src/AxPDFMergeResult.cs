using System;
using System.Xml;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects 
{
    /// <summary>
    /// Represents results returned from the MergeDocumentToPDF method of the IAxObject service.
    /// </summary>
    [Serializable, XmlRoot("AxPDFMergeResult", Namespace="http://www.vendor.example/ax")]
	public class AxPDFMergeResult : XmlSerializable
	{
		public AxPDFMergeResult()
		{
			// FilePath starts as null, so the filepath attribute is left out until a merge sets
			// it.
			FilePath = null;
			NumPages = 0;
			// NumPagesMerged can be lower than NumPages when some pages were not merged.
			NumPagesMerged = 0;
		}

		[XmlAttribute("filepath")]
			public string FilePath;
		[XmlAttribute("numpages")]
			public int NumPages;
		[XmlAttribute("mergedpages")]
			public int NumPagesMerged;
	}
}
