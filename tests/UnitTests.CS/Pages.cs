using System;
using System.Drawing;
using ZXing.OneD;

/// <summary>
/// Pages the recognition tests read: barcodes encoded by ZXing and painted at a known place,
/// blank pages and pages with writing.
/// </summary>
static class Pages
{
    public const int Width = 850, Height = 1100;

    public static Bitmap Blank()
    {
        Bitmap page = new Bitmap(Width, Height);
        using (Graphics g = Graphics.FromImage(page))
            g.Clear(Color.White);
        return page;
    }

    /// <summary>
    /// Paints the modules at (100, 200), 80 pixels high; a run of one module is narrow pixels
    /// wide, a longer run wide pixels (for narrow/wide codes) or that many modules (otherwise).
    /// </summary>
    public static Bitmap WithBarcode(OneDimensionalCodeWriter writer, string text, int narrow, int wide = 0)
    {
        bool[] modules = writer.encode(text);
        Bitmap page = Blank();
        using (Graphics g = Graphics.FromImage(page))
        {
            int x = 100;
            for (int i = 0; i < modules.Length; )
            {
                int run = 1;
                while (i + run < modules.Length && modules[i + run] == modules[i]) run++;
                int pixels = wide > 0 ? (run == 1 ? narrow : wide) : run * narrow;
                if (modules[i]) g.FillRectangle(Brushes.Black, x, 200, pixels, 80);
                x += pixels;
                i += run;
            }
        }
        return page;
    }

    public static Bitmap Written()
    {
        Bitmap page = Blank();
        Random random = new Random(7);
        using (Graphics g = Graphics.FromImage(page))
            for (int line = 0; line < 40; line++)
                for (int x = 80; x < Width - 80; x += random.Next(8, 30))
                    g.DrawLine(Pens.Black, x, 100 + line * 24, x + random.Next(3, 12), 90 + line * 24 + random.Next(0, 14));
        return page;
    }
}
