/*
 * Treats a page as blank when its compressed size stays below a byte threshold. One-bit images are
 * encoded into memory as CCITT Group 4 TIFF and all other formats as JPEG. The stream length is
 * then compared with BlankPageThreshold. The TIFF encoder and its compression parameters are
 * looked up on first use and cached in fields for later pages.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
namespace Recognition
{
	
	[Serializable]
	public class RecognitionDefBlank : IRecognitionDefBase
	{
		
		public RecognitionDefBlank()
		{
		}
		
		public bool Evaluate(ref Bitmap bMap)
		{
			MemoryStream memoryStream = new MemoryStream();
			if (bMap.PixelFormat == PixelFormat.Format1bppIndexed)
			{
				bMap.Save(memoryStream, this.TiffEncoder, this.Group4Encoder);
			}
			else
			{
				bMap.Save(memoryStream, ImageFormat.Jpeg);
			}
			// With the default threshold of 0 no length is below it, so every page counts as not
			// blank.
			return memoryStream.Length < this.iBlankPageThreshold;
		}

		public int BlankPageThreshold
		{
			get
			{
				return this.iBlankPageThreshold;
			}
			set
			{
				this.iBlankPageThreshold = value;
			}
		}

		private EncoderParameters Group4Encoder
		{
			get
			{
				if (this.encCCITGroup4 == null)
				{
					this.encCCITGroup4 = new EncoderParameters(1);
					this.encCCITGroup4.Param[0] = new EncoderParameter(Encoder.Compression, (long)EncoderValue.CompressionCCITT4);
				}
				return this.encCCITGroup4;
			}
		}

		private ImageCodecInfo TiffEncoder
		{
			get
			{
				if (this.encTiffEncoder == null)
				{
					// Only the extension of this path matters; it selects the TIFF encoder.
					this.encTiffEncoder = this.GetCodecInfo("C:\\temp\\temp.tif");
				}
				return this.encTiffEncoder;
			}
		}
		
		private ImageCodecInfo GetCodecInfo(string filename)
		{
			// For example ".tif" becomes "*.TIF", which is matched as a substring of each
			// encoder's extension list; null is returned when no encoder matches.
			string extension = "*" + Path.GetExtension(filename).ToUpper();
			foreach (ImageCodecInfo codec in ImageCodecInfo.GetImageEncoders())
			{
				if (codec.FilenameExtension.IndexOf(extension) >= 0)
				{
					return codec;
				}
			}
			return null;
		}
		
		private EncoderParameters MultiPageParams;
		
		private EncoderParameters AddPagesParams;
		
		private EncoderParameters MultiPageUncompParams;
		
		private EncoderParameters encCCITGroup4;

		private ImageCodecInfo encTiffEncoder;

		private int iBlankPageThreshold;
	}
}
