/*
 * Drives the recognition definitions over synthetic pages from Pages and checks what each Evaluate
 * call returns, page by page. Barcode tests build a definition with one zone around the painted
 * barcode, pass the bitmap by ref to Evaluate, then read the zone's RecognizedValue and
 * BarcodeType. Several tests reuse one definition across calls, because uniqueness and page counts
 * carry state from one Evaluate to the next. The remaining tests cover telling blank pages from
 * written ones, dropping blank backs and breaking on a fixed page count.
 */
using System.Drawing;
using System.Linq;
using Recognition;
using Xunit;
using ZXing.OneD;

public class RecognitionTests
{
    static RecognitionDefBarcode ZoneAroundBarcode(string barcodeType)
    {
        RecognitionDefBarcode def = new RecognitionDefBarcode();
        // The four fractions are chosen so the zone encloses the barcode that Pages.WithBarcode
        // paints at (100, 200); the outside-zone test uses 0.5 and 0.7 instead, so that its zone
        // misses it.
        def.AddZone(barcodeType, 0.15m, 0.05m, 0.3m, 0.95m);
        return def;
    }

    /// <summary>
    /// Reads the entry at index 1 of RecognitionZones, which these tests take as the zone AddZone
    /// added; the cast throws if that entry is not a barcode zone.
    /// </summary>
    static RecognitionZoneBarcode Zone(RecognitionDefBarcode def) => (RecognitionZoneBarcode)def.RecognitionZones[1];

    [Fact]
    public void Code39ZoneReadsItsBarcodeAsZXingWritesItAndAtWideRatiosUpTo3()
    {
        // (3, 0) paints every module 3 pixels wide, as the writer's pattern stands; (2, 5) and (3,
        // 9) paint narrow and wide runs at ratios of 2.5 and 3.
        foreach (var (narrow, wide) in new[] { (3, 0), (2, 5), (3, 9) })
        {
            RecognitionDefBarcode def = ZoneAroundBarcode("3of9");
            // The text mixes letters, digits, space and the symbols - $ / + % and . so that the
            // whole character set is exercised.
            Bitmap page = Pages.WithBarcode(new Code39Writer(), "AB-12 $/+%.", narrow, wide);
            Assert.True(def.Evaluate(ref page), "wide " + wide);
            Assert.Equal("AB-12 $/+%.", Zone(def).RecognizedValue);
        }
    }

    [Fact]
    public void ZoneOfUnknownTypeFindsCode128AfterABlankPageAndKeepsTheType()
    {
        // An empty type leaves the symbology open; the test expects the zone to adopt the type it
        // detects, here Code128.
        RecognitionDefBarcode def = ZoneAroundBarcode("");
        Zone(def).Unique = true;
        Bitmap blank = Pages.Blank();
        // A failed read on the blank page must not stop the unique zone from accepting the next
        // page's barcode.
        Assert.False(def.Evaluate(ref blank));
        Bitmap page = Pages.WithBarcode(new Code128Writer(), "Inv 20261215-x", 3);
        Assert.True(def.Evaluate(ref page));
        Assert.Equal("Inv 20261215-x", Zone(def).RecognizedValue);
        Assert.Equal("Code128", Zone(def).BarcodeType);
    }

    [Fact]
    public void Interleaved2of5ZoneReadsItsDigitsAsZXingWritesThemAndAtNarrowerRatios()
    {
        // With narrow 4, wide 0 paints 4 pixels per module, while 8 and 10 give narrow-to-wide
        // ratios of 2 and 2.5.
        foreach (int wide in new[] { 0, 8, 10 })
        {
            RecognitionDefBarcode def = ZoneAroundBarcode("2of5");
            Bitmap page = Pages.WithBarcode(new ITFWriter(), "0123456789", 4, wide);
            Assert.True(def.Evaluate(ref page), "wide " + wide);
            Assert.Equal("0123456789", Zone(def).RecognizedValue);
        }
    }

    [Fact]
    public void ZoneWithoutABarcodeOrOutsideItReadsNothing()
    {
        Bitmap written = Pages.Written();
        // The written page has strokes but no barcode, so nothing may be read from it.
        Assert.False(ZoneAroundBarcode("3of9").Evaluate(ref written));
        RecognitionDefBarcode def = new RecognitionDefBarcode();
        def.AddZone("3of9", 0.5m, 0.05m, 0.7m, 0.95m);
        Bitmap page = Pages.WithBarcode(new Code39Writer(), "AB12", 3);
        Assert.False(def.Evaluate(ref page));
        // After a failed read the value reads as an empty string, not null.
        Assert.Equal("", Zone(def).RecognizedValue);
    }

    [Fact]
    public void MaskAndLengthLimitsRejectValuesThatDoNotFit()
    {
        Bitmap page = Pages.WithBarcode(new Code39Writer(), "INV-0042", 3);
        // Traced for the 8-character value INV-0042: no mask and 0 limits accept it; the INV
        // pattern with length exactly 8 accepts it; a digits-only mask rejects it; a minimum of 9
        // and a maximum of 7 reject it. A limit of 0 applies no bound.
        foreach (var (mask, min, max, expected) in new[] { ("", 0, 0, "INV-0042"), (@"^INV-\d+$", 8, 8, "INV-0042"), (@"^\d+$", 0, 0, ""), ("", 9, 0, ""), ("", 0, 7, "") })
        {
            RecognitionDefBarcode def = ZoneAroundBarcode("3of9");
            Zone(def).MaskExpression = mask;
            Zone(def).MinLength = min;
            Zone(def).MaxLength = max;
            // A fresh definition is built for each case on the same page, and Evaluate must return
            // true exactly when a value survives the checks.
            Assert.Equal(expected != "", def.Evaluate(ref page));
            Assert.Equal(expected, Zone(def).RecognizedValue);
        }
    }

    [Fact]
    public void UniqueZoneBreaksOnceForARepeatedBarcode()
    {
        RecognitionDefBarcode def = ZoneAroundBarcode("3of9");
        Zone(def).Unique = true;
        Bitmap first = Pages.WithBarcode(new Code39Writer(), "DOC1", 3);
        Bitmap second = Pages.WithBarcode(new Code39Writer(), "DOC2", 3);
        // The first DOC1 page breaks, the repeated DOC1 page does not, and DOC2 breaks again.
        Assert.Equal(new[] { true, false, true }, new[] { first, first, second }.Select(p => def.Evaluate(ref p)));
    }

    [Fact]
    public void BlankPageIsToldFromAWrittenOne()
    {
        RecognitionDefBlank blank = new RecognitionDefBlank { BlankPageThreshold = 30000 };
        Bitmap empty = Pages.Blank(), written = Pages.Written();
        Assert.True(blank.Evaluate(ref empty));
        Assert.False(blank.Evaluate(ref written));
        // With a threshold of 0 even the white page no longer counts as blank.
        blank.BlankPageThreshold = 0;
        Assert.False(blank.Evaluate(ref empty));
    }

    [Fact]
    public void PreProcessorDropsOnlyBlankBacks()
    {
        PreProcessor backs = new PreProcessor { Threshold = 30000 };
        Bitmap empty = Pages.Blank(), written = Pages.Written();
        Bitmap[] scanned = { empty, empty, written, written, written, empty };
        // The expected values fit treating every second page as a back: the empty page at index 0
        // is a front and kept, the empty backs at 1 and 5 are dropped, and the written back at 3
        // is kept.
        Assert.Equal(new[] { false, true, false, false, false, true }, scanned.Select(p => backs.Evaluate(ref p)));
    }

    [Fact]
    public void FixedPageCountStartsADocumentEveryNPages()
    {
        RecognitionDefFixedPages fixedPages = new RecognitionDefFixedPages { PagesPerDocument = 3 };
        Bitmap page = Pages.Blank();
        // Across seven calls with 3 pages per document, the 4th and 7th calls return true; the
        // first page never does.
        Assert.Equal(new[] { false, false, false, true, false, false, true }, Enumerable.Range(0, 7).Select(i => fixedPages.Evaluate(ref page)));
    }

    [Fact]
    public void BarcodeDefinitionBreaksOnThePageCountOrABarcode()
    {
        RecognitionDefBarcode def = ZoneAroundBarcode("3of9");
        def.PagesPerDocument = 2;
        Bitmap plain = Pages.Blank(), coded = Pages.WithBarcode(new Code39Writer(), "SEP", 3);
        Bitmap[] pages = { plain, coded, plain, plain, plain };
        // Traced: index 1 breaks on its barcode, and indexes 2 and 4 break on the count of 2,
        // matching what a fixed count of 2 alone would give there.
        Assert.Equal(new[] { false, true, true, false, true }, pages.Select(p => def.Evaluate(ref p)));
    }
}
