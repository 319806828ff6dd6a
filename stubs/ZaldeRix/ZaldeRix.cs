// Stand-in for the ZaldeRix ISIS scanner SDK (PixCore, PixScan, PixSimpleScan, PixIp, Dialogs),
// which can't be had here. Its one driver "scans" the image files of a folder (ScannerFeed): the
// driver's configuration string names the folder and the colour mode ("folder=...;mode=color|gray|bw"),
// and the select-scanner dialog can name the folder too. The batch ends with PixFeederEmptyException.
// Barcode detection hands on to ZXing.Net over the region asked for; patch-code detection, which no
// served package does, finds none.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Windows.Forms;
using ScannerStandIn;
using ZXing;

namespace ZaldeRix
{
	/// <summary>
	/// Pages of a scan come from PipeProcess: Construct opens ScannerFeed.Pages on the driver's
	/// folder, and each Run imports the next bitmap into a PixImage, throwing
	/// PixFeederEmptyException once they run out. ScanDriver keeps its folder and colour mode in
	/// its configuration string. That string is set by ScanDriversManager (which knows only the
	/// folder scanner's name), by the select-scanner dialog and by the settings dialog. The mode
	/// gives the driver's photometric, samples per pixel and bits per sample. PixImage.GetBitmap
	/// turns a page into 8-bit grey or 1-bit, weighting red, green and blue 30/59/11 and setting a
	/// bit wherever that grey is 128 or more. PixIpFilterProcessor runs each filter of its list on
	/// one image and keys each result by its filter, with barcodes under "BarcodeList".
	/// </summary>
	public enum PixBarcodeType
	{
		None, AUTO, Delphion, Patch, PatchT3, PatchT4, PatchT6, PatchT3R90, PatchT4R90, PatchT6R90,
		Code39, Code93, Code128, Interleaved2of5, Codabar, Ean8, Ean13, UpcA, UpcE
	}

	public class Barcode
	{
		public PixBarcodeType Type;
		public string Text;
	}

	public enum DialogType { Modal, Modeless }

	/// <summary>The stand-in's small dialogs: the fields given, then OK and Cancel.</summary>
	static class StandInDialog
	{
		internal static DialogResult Show(string title, params Control[] fields)
		{
			using (Form dialog = new Form { Text = title, Width = 420, Height = 160 })
			{
				Button ok = new Button { Text = "OK", Left = 230, Top = 80, DialogResult = DialogResult.OK };
				Button cancel = new Button { Text = "Cancel", Left = 315, Top = 80, DialogResult = DialogResult.Cancel };
				dialog.Controls.AddRange(fields);
				dialog.Controls.AddRange(new Control[] { ok, cancel });
				dialog.AcceptButton = ok;
				dialog.CancelButton = cancel;
				return dialog.ShowDialog();
			}
		}
	}

	public class ConfigurationDialogParameter
	{
		public ConfigurationDialogParameter(IntPtr owner, DialogType type) { }
	}

	/// <summary>A page image; GetBitmap hands it over in the colour format asked for.</summary>
	public class PixImage
	{
		Bitmap bitmap;

		public void Import(Bitmap source)
		{
			bitmap = new Bitmap(source);
		}

		internal Bitmap Bitmap { get { return bitmap; } }

		public Bitmap GetBitmap(PixCore.ColorFormat format)
		{
			if (format.SamplesPerPixel >= 3)
				return new Bitmap(bitmap);
			bool bitonal = format.BitsPerSample == 1;
			Bitmap result = new Bitmap(bitmap.Width, bitmap.Height, bitonal ? PixelFormat.Format1bppIndexed : PixelFormat.Format8bppIndexed);
			result.SetResolution(bitmap.HorizontalResolution, bitmap.VerticalResolution);
			if (!bitonal)
			{
				ColorPalette palette = result.Palette;
				for (int i = 0; i < 256; i++) palette.Entries[i] = Color.FromArgb(i, i, i);
				result.Palette = palette;
			}
			BitmapData data = result.LockBits(new Rectangle(0, 0, result.Width, result.Height), ImageLockMode.WriteOnly, result.PixelFormat);
			byte[] bytes = new byte[data.Stride * result.Height];
			for (int y = 0; y < result.Height; y++)
				for (int x = 0; x < result.Width; x++)
				{
					Color c = bitmap.GetPixel(x, y);
					int grey = (c.R * 30 + c.G * 59 + c.B * 11) / 100;
					if (!bitonal) bytes[y * data.Stride + x] = (byte)grey;
					else if (grey >= 128) bytes[y * data.Stride + x / 8] |= (byte)(0x80 >> (x % 8));
				}
			Marshal.Copy(bytes, 0, data.Scan0, bytes.Length);
			result.UnlockBits(data);
			return result;
		}
	}
}

namespace ZaldeRix.PixCore
{
	[Serializable]
	public class PixException : Exception
	{
		public PixException() { }
		public PixException(string message) : base(message) { }
		public PixException(string message, Exception innerException) : base(message, innerException) { }
		protected PixException(SerializationInfo info, StreamingContext context) : base(info, context) { }
	}

	/// <summary>The normal end of a batch: the feeder holds no more pages.</summary>
	[Serializable]
	public class PixFeederEmptyException : PixException
	{
		public PixFeederEmptyException() : base("The feeder is empty.") { }
	}

	public enum PixPhotometric { WhiteIsZero = 0, BlackIsZero = 1, RGB = 2 }

	public enum TagId { }

	public class PixTag
	{
		public TagId Id;
		public object Value;
	}

	public class ColorFormat
	{
		public ColorFormat(int samplesPerPixel, int bitsPerSample, PixPhotometric photometric)
		{
			SamplesPerPixel = samplesPerPixel;
			BitsPerSample = bitsPerSample;
			Photometric = photometric;
		}
		public int SamplesPerPixel { get; private set; }
		public int BitsPerSample { get; private set; }
		public PixPhotometric Photometric { get; private set; }
	}
}

namespace ZaldeRix.PixScan
{
	using ZaldeRix.PixCore;

	public enum SideSource { Front = 0, Back = 1, Flatbed = 2 }

	public class ScanAheadSettings
	{
		public bool Support { get { return false; } }
		public bool Enable { get; set; }
		public int MaxPageCount { get; set; }
	}

	public class DriverConfiguration
	{
		/// <summary>"folder=...;mode=color|gray|bw".</summary>
		public string StateString { get; set; }

		internal string Get(string key, string otherwise)
		{
			foreach (string part in (StateString ?? "").Split(';'))
				if (part.StartsWith(key + "=")) return part.Substring(key.Length + 1).Trim();
			return otherwise;
		}
	}

	/// <summary>The folder scanner: pages come from the configured folder's image files.</summary>
	public class ScanDriver
	{
		public const string FolderScannerName = "ZaldeRix Folder Scanner";
		readonly Dictionary<TagId, PixTag> tags = new Dictionary<TagId, PixTag>();

		public ScanDriver(string folder)
		{
			Configuration.StateString = "folder=" + folder + ";mode=color";
		}

		public string DriverName { get { return FolderScannerName; } }
		public ScanAheadSettings ScanAhead { get; } = new ScanAheadSettings();
		public DriverConfiguration Configuration { get; } = new DriverConfiguration();
		internal string Folder { get { return Configuration.Get("folder", ScannerFeed.DefaultFolder); } }
		string Mode { get { return Configuration.Get("mode", "color"); } }

		public PixPhotometric Photometric { get { return Mode == "color" ? PixPhotometric.RGB : Mode == "gray" ? PixPhotometric.BlackIsZero : PixPhotometric.WhiteIsZero; } }
		public int SamplesPerPixel { get { return Mode == "color" ? 3 : 1; } }
		public int BitsPerSample { get { return Mode == "bw" ? 1 : 8; } }

		public PixTag GetTag(TagId id)
		{
			PixTag tag;
			return tags.TryGetValue(id, out tag) ? tag : new PixTag { Id = id };
		}

		public void SetTag(PixTag tag)
		{
			tags[tag.Id] = tag;
		}

		/// <summary>Edits the folder and colour mode.</summary>
		public DialogResult ShowConfigurationDialog(ConfigurationDialogParameter parameter)
		{
			TextBox folder = new TextBox { Text = Folder, Left = 10, Top = 10, Width = 380 };
			ComboBox mode = new ComboBox { Left = 10, Top = 40, Width = 120, DropDownStyle = ComboBoxStyle.DropDownList };
			mode.Items.AddRange(new object[] { "color", "gray", "bw" });
			mode.SelectedItem = Mode;
			DialogResult result = StandInDialog.Show("Scanner settings", folder, mode);
			if (result == DialogResult.OK)
				Configuration.StateString = "folder=" + folder.Text + ";mode=" + mode.SelectedItem;
			return result;
		}
	}

	public static class ScanDriversManager
	{
		public static ScanDriver GetDriver(string name)
		{
			return name == ScanDriver.FolderScannerName ? new ScanDriver(ScannerFeed.DefaultFolder) : null;
		}
	}

	public class ToPixImageDriver { }

	public class PageSide
	{
		public PixImage PrimaryStream;
		public SideSource SideSource;
	}

	/// <summary>Runs the scan: each Run feeds the next page until the feeder is empty.</summary>
	public class PipeProcess : IDisposable
	{
		IEnumerator<Bitmap> pages;

		public void Construct(ScanDriver driver, ToPixImageDriver output)
		{
			pages = ScannerFeed.Pages(driver.Folder).GetEnumerator();
		}

		public PageSide Run()
		{
			if (!pages.MoveNext())
				throw new PixFeederEmptyException();
			PixImage image = new PixImage();
			image.Import(pages.Current);
			return new PageSide { PrimaryStream = image, SideSource = SideSource.Front };
		}

		public void Dispose()
		{
			if (pages != null) pages.Dispose();
		}
	}

	public class BarcodeList : List<Barcode> { }
}

namespace ZaldeRix.PixSimpleScan
{
	public class SimpleScanner { }
}

namespace ZaldeRix.PixIp
{
	using ZaldeRix.PixScan;

	public class PixIpRegion
	{
		public PixIpRegion(Rectangle rectangle) { Rectangle = rectangle; }
		public Rectangle Rectangle { get; private set; }
	}

	public abstract class PixIpFilter
	{
		internal abstract PixIpResult Run(PixImage image);
	}

	/// <summary>Reads the barcodes of the types asked for (all when none) inside Region, with ZXing.Net.</summary>
	public class BarcodeDetection : PixIpFilter
	{
		static readonly Dictionary<BarcodeFormat, PixBarcodeType> Formats = new Dictionary<BarcodeFormat, PixBarcodeType>
		{
			{ BarcodeFormat.CODE_39, PixBarcodeType.Code39 }, { BarcodeFormat.CODE_93, PixBarcodeType.Code93 },
			{ BarcodeFormat.CODE_128, PixBarcodeType.Code128 }, { BarcodeFormat.ITF, PixBarcodeType.Interleaved2of5 },
			{ BarcodeFormat.CODABAR, PixBarcodeType.Codabar }, { BarcodeFormat.EAN_8, PixBarcodeType.Ean8 },
			{ BarcodeFormat.EAN_13, PixBarcodeType.Ean13 }, { BarcodeFormat.UPC_A, PixBarcodeType.UpcA }, { BarcodeFormat.UPC_E, PixBarcodeType.UpcE }
		};

		public PixIpRegion Region { get; set; }
		public List<PixBarcodeType> Types { get; } = new List<PixBarcodeType>();

		internal override PixIpResult Run(PixImage image)
		{
			Rectangle area = Region == null ? new Rectangle(Point.Empty, image.Bitmap.Size) : Region.Rectangle;
			area.Intersect(new Rectangle(Point.Empty, image.Bitmap.Size));
			BarcodeList found = new BarcodeList();
			if (area.Width > 0 && area.Height > 0)
			{
				BarcodeReader reader = new BarcodeReader();
				reader.Options.TryHarder = true;
				reader.Options.PossibleFormats = Formats.Where(f => Types.Count == 0 || Types.Contains(f.Value)).Select(f => f.Key).ToList();
				using (Bitmap zone = image.Bitmap.Clone(area, PixelFormat.Format24bppRgb))
					foreach (Result result in reader.DecodeMultiple(zone) ?? new Result[0])
						found.Add(new Barcode { Type = Formats[result.BarcodeFormat], Text = result.Text });
			}
			PixIpResult answer = new PixIpResult();
			answer["BarcodeList"] = found;
			return answer;
		}
	}

	/// <summary>No served package reads patch codes: this detection finds none.</summary>
	public class BinaryPatchcodeDetection : PixIpFilter
	{
		internal override PixIpResult Run(PixImage image)
		{
			return new PixIpResult();
		}
	}

	public class PixIpResult : Hashtable { }

	public class PixIpImageResult : Dictionary<PixIpFilter, PixIpResult> { }

	public class PixIpFilterProcessor
	{
		public List<PixIpFilter> FilterList { get; } = new List<PixIpFilter>();

		public PixIpImageResult Run(PixImage image)
		{
			PixIpImageResult results = new PixIpImageResult();
			foreach (PixIpFilter filter in FilterList)
				results[filter] = filter.Run(image);
			return results;
		}
	}
}

namespace ZaldeRix.Dialogs
{
	using ZaldeRix.PixScan;

	/// <summary>Offers the folder scanner and lets the user name the folder it scans.</summary>
	public class PixSelectScannerDialog
	{
		public bool ShowOnlyConnectedScanners { get; set; }
		public ScanDriver ScanDriver { get; private set; }

		public DialogResult ShowDialog()
		{
			ComboBox drivers = new ComboBox { Left = 10, Top = 10, Width = 380, DropDownStyle = ComboBoxStyle.DropDownList };
			drivers.Items.Add(ScanDriver.FolderScannerName);
			drivers.SelectedIndex = 0;
			TextBox folder = new TextBox { Text = ScannerFeed.DefaultFolder, Left = 10, Top = 40, Width = 380 };
			DialogResult result = StandInDialog.Show("Select scanner", drivers, folder);
			if (result == DialogResult.OK)
			{
				ScannerFeed.ChosenFolder = folder.Text;
				ScanDriver = new ScanDriver(folder.Text);
			}
			return result;
		}
	}
}
