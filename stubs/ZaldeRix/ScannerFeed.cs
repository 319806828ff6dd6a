// Part of the scanner stand-ins (ZaldeRix ISIS and TwainLib TWAIN): the "paper" a stand-in scanner
// feeds is the image files of a folder, in file-name order, a multi-page TIFF page by page.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace ScannerStandIn
{
	static class ScannerFeed
	{
		static readonly string[] Extensions = { ".tif", ".tiff", ".jpg", ".jpeg", ".png", ".bmp", ".gif" };

		/// <summary>The folder last named in the select-scanner dialog, as a driver keeps its choice.</summary>
		public static string ChosenFolder;

		/// <summary>The chosen folder, else the configured one.</summary>
		public static string DefaultFolder { get { return ChosenFolder ?? ConfiguredFolder; } }

		/// <summary>The folder SCANPRO_SCANNER_FOLDER names, else ScanPro/ScannerFeed in the home folder.</summary>
		public static string ConfiguredFolder
		{
			get
			{
				return Environment.GetEnvironmentVariable("SCANPRO_SCANNER_FOLDER")
					?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "ScanPro", "ScannerFeed");
			}
		}

		public static IEnumerable<Bitmap> Pages(string folder)
		{
			if (!Directory.Exists(folder)) yield break;
			foreach (string file in Directory.GetFiles(folder).Where(f => Extensions.Contains(Path.GetExtension(f).ToLowerInvariant())).OrderBy(f => f, StringComparer.Ordinal))
			{
				using (Bitmap image = new Bitmap(new MemoryStream(File.ReadAllBytes(file))))
				{
					int frames = image.GetFrameCount(FrameDimension.Page);
					for (int i = 0; i < frames; i++)
					{
						image.SelectActiveFrame(FrameDimension.Page, i);
						Bitmap page = new Bitmap(image.Width, image.Height, PixelFormat.Format24bppRgb);
						// A file without a resolution reads as 0 dpi, which GDI+ refuses: such a page comes at 200 dpi.
						page.SetResolution(image.HorizontalResolution > 0 ? image.HorizontalResolution : 200, image.VerticalResolution > 0 ? image.VerticalResolution : 200);
						using (Graphics g = Graphics.FromImage(page))
							g.DrawImage(image, new Rectangle(0, 0, image.Width, image.Height));
						yield return page;
					}
				}
			}
		}
	}
}
