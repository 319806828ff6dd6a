// Stand-in for the TWAIN scanning library, which can't be had here: its source "scans" the image
// files of a folder (ScannerFeed; SCANPRO_SCANNER_FOLDER names it; the ISIS stand-in's choice is
// its own), raising ImageReady with a handle for each page and then ScanComplete. A handle turns
// back into its bitmap, once, through GetBitmapFromHandle on any Twain instance.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using ScannerStandIn;

namespace TwainLib
{
	public delegate void ImageReadyEventHandler(IntPtr hbitmap);
	public delegate void ScanCompleteEventHandler();

	public class Twain : IDisposable
	{
		/// <summary>Any value but UIDisabled asks the source to show its own settings.</summary>
		public enum ScannerUIOption { UIDisabled = 0, UIEnabled = 1 }

		public event ImageReadyEventHandler ImageReady;
		public event ScanCompleteEventHandler ScanComplete;

		public IntPtr Handle { get; set; }

		/// <summary>The stand-in has one source, the folder.</summary>
		public void Select() { }

		public void SCAN(ScannerUIOption ui)
		{
			foreach (Bitmap page in ScannerFeed.Pages(ScannerFeed.ConfiguredFolder))
				if (ImageReady != null) ImageReady(GCHandle.ToIntPtr(GCHandle.Alloc(page)));
			if (ScanComplete != null) ScanComplete();
		}

		public Bitmap GetBitmapFromHandle(IntPtr hbitmap)
		{
			GCHandle handle = GCHandle.FromIntPtr(hbitmap);
			Bitmap page = (Bitmap)handle.Target;
			handle.Free();
			return page;
		}

		public void CloseDSM() { }

		public void Dispose() { }
	}
}
