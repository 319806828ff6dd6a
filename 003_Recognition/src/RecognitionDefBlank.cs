using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
namespace Recognition
{
	
	/// <summary>
	/// Treats a page as blank when its compressed size falls under BlankPageThreshold bytes.
	/// </summary>
	[Serializable]
	public class RecognitionDefBlank : IRecognitionDefBase
	{
		
		public RecognitionDefBlank()
		{
		}
		
		public bool Evaluate(ref Bitmap bMap)
		{
			bool result = default(bool);
			MemoryStream memoryStream = new MemoryStream();
			// Bilevel images are sized as Group 4 TIFF, others as JPEG, so one threshold gives
			// different byte limits per pixel format.
			if (bMap.PixelFormat == PixelFormat.Format1bppIndexed)
			{
				bMap.Save(memoryStream, this.TiffEncoder, this.Group4Encoder);
			}
			else
			{
				bMap.Save(memoryStream, ImageFormat.Jpeg);
			}
			// With a threshold of zero no page can be blank, since a stream length is never
			// negative.
			if (memoryStream.Length < (long)this.iBlankPageThreshold)
			{
				result = true;
			}
			else
			{
				memoryStream = null;
			}
			return result;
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
					EncoderParameters encoderParameters = new EncoderParameters(1);
					// Compression value 4 is the Group 4 fax entry of the GDI+ EncoderValue
					// enumeration.
					EncoderParameter value = new EncoderParameter(Encoder.Compression, 4L);
					encoderParameters.Param[0] = value;
					this.encCCITGroup4 = encoderParameters;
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
					// Only the extension of this path is used, to find the TIFF codec; no file is
					// touched.
					ImageCodecInfo codecInfo = this.GetCodecInfo("C:\\temp\\temp.tif");
					this.encTiffEncoder = codecInfo;
				}
				return this.encTiffEncoder;
			}
		}
		
		private ImageCodecInfo GetCodecInfo(string filename)
		{
			string text = Path.GetExtension(filename);
			// Matches against the codec's extension list, for example "*.TIF" within
			// "*.TIF;*.TIFF".
			text = "*" + text.ToUpper();
			ImageCodecInfo[] imageEncoders = ImageCodecInfo.GetImageEncoders();
			checked
			{
				for (int i = 0; i < imageEncoders.Length; i++)
				{
					ImageCodecInfo imageCodecInfo = imageEncoders[i];
					if (imageCodecInfo.FilenameExtension.IndexOf(text) >= 0)
					{
						ImageCodecInfo result = imageCodecInfo;
						return result;
					}
				}
				// Null when no installed encoder lists the extension.
				return null;
			}
		}
		
		private EncoderParameters MultiPageParams;
		
		private EncoderParameters AddPagesParams;
		
		private EncoderParameters MultiPageUncompParams;
		
		private EncoderParameters encCCITGroup4;

		private ImageCodecInfo encTiffEncoder;

		private int iBlankPageThreshold;
	}
}
