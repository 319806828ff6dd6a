/*
 * Holds the image settings for an export, choosing one output encoding per class of image plus
 * JPEG quality and a multi-page switch.
 */
using System;
using System.Xml.Serialization;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Object encapsulating data required with export formats.
	/// </summary>
	/// <remarks>
	/// <para>Required Privilege: None</para>
	/// </remarks>
	[Serializable]
	[XmlRoot("AxImageExportFormatData", Namespace="http://www.vendor.example/ax")]
	public class AxImageExportFormatData : XmlSerializable
    {
		/// <summary>
		/// No explicit values, so the members number from TIFF = 0 up to GIF = 5, and
		/// BlackWhiteImages, having no initializer, defaults to TIFF.
		/// </summary>
		public enum ImageExportFormats
		{
			TIFF, TIFF_Compressed,
			BMP, BMP_Compressed,
			JPEG, GIF
		};

		[XmlAttribute("BlackWhiteImages")]
		public ImageExportFormats BlackWhiteImages;
		[XmlAttribute("ExportTextAsImage")]
		public bool ExportTextAsImage;
		[XmlAttribute("ArchiveFormat")]
		public bool ArchiveFormat;
		[XmlAttribute("ColorImages4or8Bit")]
		public ImageExportFormats ColorImages4or8Bit = ImageExportFormats.GIF;
		[XmlAttribute("TrueColorImages")]
		public ImageExportFormats TrueColorImages = ImageExportFormats.JPEG;
		/// <summary>
		/// Defaults to 94; nothing here limits the range of values a caller may set.
		/// </summary>
		[XmlAttribute("JpegCompression")]
		public Int32 JpegCompression = 94;
		[XmlAttribute("MultiPage")]
		public Boolean MultiPage = true;

        /// <summary>
        /// AxImageExportFormatData constructor.
        /// </summary>
        /// <remarks>
        /// <para>Required Privilege: None</para>
        /// </remarks>
        public AxImageExportFormatData()
		{			
		}
	}
}
