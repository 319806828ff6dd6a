// Stand-in for the DSBarCode barcode control, which can't be had here. It draws its Code 39
// barcode with ZXing.Net (header, footer, margins, height, weight, alignment). There is no printer
// here: Print writes the page it would print as a PNG file into the folder SCANPRO_PRINT_FOLDER
// names (else ScanPro/Printed in the home folder).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using ZXing;
using ZXing.OneD;

namespace DSBarCode
{
	public class BarCodeCtrl : Control
	{
		public enum AlignType { Top, Center, Bottom }
		/// <summary>The width of a narrow bar, in pixels.</summary>
		public enum BarCodeWeight { Light = 1, Default = 2, Heavy = 3 }

		public string BarCode { get; set; } = "";
		public string PrintBarCode { get; set; } = "";
		public int BarCodeHeight { get; set; } = 50;
		public Font HeaderFont { get; set; } = SystemFonts.DefaultFont;
		public Font FooterFont { get; set; } = SystemFonts.DefaultFont;
		public string HeaderText { get; set; } = "";
		public bool ShowHeader { get; set; }
		public bool ShowFooter { get; set; }
		public int LeftMargin { get; set; }
		public int TopMargin { get; set; }
		public AlignType VertAlign { get; set; }
		public BarCodeWeight Weight { get; set; } = BarCodeWeight.Default;

		public static string PrintFolder
		{
			get
			{
				return Environment.GetEnvironmentVariable("SCANPRO_PRINT_FOLDER")
					?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "ScanPro", "Printed");
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Draw(e.Graphics, ClientRectangle);
		}

		/// <summary>Writes the page a printer would get, named after the barcode, and answers its path.</summary>
		public string Print()
		{
			Directory.CreateDirectory(PrintFolder);
			string file = Path.Combine(PrintFolder, string.Join("_", (BarCode == "" ? "blank" : BarCode).Split(Path.GetInvalidFileNameChars())) + ".png");
			using (Bitmap page = new Bitmap(850, 1100))
			{
				page.SetResolution(100, 100);
				using (Graphics g = Graphics.FromImage(page))
				{
					g.Clear(Color.White);
					Draw(g, new Rectangle(0, 0, page.Width, page.Height));
				}
				page.Save(file, ImageFormat.Png);
			}
			return file;
		}

		void Draw(Graphics g, Rectangle area)
		{
			int y = area.Top + TopMargin;
			if (ShowHeader && HeaderText != "")
			{
				g.DrawString(HeaderText, HeaderFont, Brushes.Black, area.Left + LeftMargin, y);
				y += (int)HeaderFont.GetHeight(g) + 4;
			}
			if (BarCode != "")
			{
				bool[] modules = new Code39Writer().encode(BarCode.ToUpperInvariant());
				int height = BarCodeHeight;
				int footer = ShowFooter ? (int)FooterFont.GetHeight(g) + 4 : 0;
				if (VertAlign == AlignType.Center) y = Math.Max(y, area.Top + (area.Height - height - footer) / 2);
				else if (VertAlign == AlignType.Bottom) y = Math.Max(y, area.Bottom - height - footer - TopMargin);
				int x = area.Left + LeftMargin;
				foreach (bool bar in modules)
				{
					if (bar) g.FillRectangle(Brushes.Black, x, y, (int)Weight, height);
					x += (int)Weight;
				}
				if (ShowFooter)
					g.DrawString(BarCode, FooterFont, Brushes.Black, area.Left + LeftMargin, y + height + 4);
			}
		}
	}
}
