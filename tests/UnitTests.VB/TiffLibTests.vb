Imports System.IO

Public Class TiffLibTests
    ''' <summary>
    ''' Writes an uncompressed 8-bit grey TIFF with one page per grey value, as a scanner would.
    ''' </summary>
    Public Shared Sub WriteGreyTiff(path As String, width As Integer, height As Integer, ParamArray greys() As Byte)
        ' The header is followed by offset 8 for the first directory, which is where the stream
        ' stands after those 8 bytes; each page is one directory followed straight by its pixels.
        Using w As New BinaryWriter(File.Create(path))
            w.Write(New Byte() {73, 73, 42, 0})
            w.Write(8)
            For p As Integer = 0 To greys.Length - 1
                Dim ifd As Long = w.BaseStream.Position
                ' Pixels start past the 2-byte entry count, nine 12-byte entries and the 4-byte
                ' next-directory offset, so for the first page data is 8+2+108+4 = 122, and a
                ' 40×30 page ends at 1322.
                Dim data As Long = ifd + 2 + 9 * 12 + 4
                w.Write(CShort(9))
                For Each e As Integer() In {New Integer() {256, 4, width}, New Integer() {257, 4, height}, New Integer() {258, 3, 8}, New Integer() {259, 3, 1},
                                            New Integer() {262, 3, 1}, New Integer() {273, 4, CInt(data)}, New Integer() {277, 3, 1}, New Integer() {278, 4, height}, New Integer() {279, 4, width * height}}
                    ' Every entry has count 1 and a 4-byte value field; for the short-typed (3)
                    ' entries, the little-endian Integer write puts the value in the field's first
                    ' two bytes, with zeros after.
                    w.Write(CShort(e(0))) : w.Write(CShort(e(1))) : w.Write(1) : w.Write(e(2))
                Next
                ' Zero ends the chain at the last page; otherwise the next directory starts right
                ' after this page's pixels, at data + width*height.
                w.Write(If(p = greys.Length - 1, 0, CInt(data + width * height)))
                For i As Integer = 1 To width * height
                    w.Write(greys(p))
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub MultiPageTiffIsSplitIntoSinglePages()
        Dim src As String = Path.GetTempFileName()
        WriteGreyTiff(src, 40, 30, 20, 200, 120)
        Dim shades As New List(Of Integer)
        Using multi As New Bitmap(src)
            For Each page As Bitmap In New TiffLib.TiffProcessor().SplitMultiToSingle(multi)
                Assert.Equal(1, page.GetFrameCount(Imaging.FrameDimension.Page))
                Assert.Equal(New Size(40, 30), page.Size)
                ' Every page is one flat grey, so the red channel at any pixel is that page's grey
                ' value.
                shades.Add(page.GetPixel(5, 5).R)
            Next
        End Using
        ' The shades must come back in page order: 20, 200, 120.
        Assert.Equal({20, 200, 120}, shades)
        File.Delete(src)
    End Sub

    <Fact>
    Public Sub AStampChangesOnlyThePixelsItCovers()
        Dim target As New Bitmap(64, 2, PixelFormat.Format1bppIndexed)
        Dim stamp As New Bitmap(20, 2, PixelFormat.Format1bppIndexed)
        ' A white target (bits of 1); the stamp's bits stay 0, so it turns what it covers black.
        Dim bits As BitmapData = target.LockBits(New Rectangle(0, 0, 64, 2), ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)
        ' A 64-pixel 1bpp row fills 8 bytes, so Stride*2 bytes cover both rows and set every pixel
        ' white.
        For i As Integer = 0 To bits.Stride * 2 - 1
            Runtime.InteropServices.Marshal.WriteByte(bits.Scan0, i, &HFF)
        Next
        target.UnlockBits(bits)
        Dim stamper As New TiffLib.TiffProcessor
        stamper.StampImage(target, stamp, Point.Empty, False)
        ' Row 1 must read 20 black pixels where the 20-wide stamp lies at the origin, then 44
        ' untouched white ones.
        Assert.Equal(New String("0"c, 20) & New String("1"c, 44), String.Concat(Enumerable.Range(0, 64).Select(Function(x) If(target.GetPixel(x, 1).R > 128, "1", "0"))))
    End Sub
End Class
