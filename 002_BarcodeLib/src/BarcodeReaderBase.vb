Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

''' <summary>
''' Reads a zone of BitMapImage row by row with a BarcodeRowBase, decodes each row's pattern into
''' text through GetHashValue, and votes the rows through a RecognitionCompiler. Length limits of 0
''' and an empty mask mean no limit; a zone with no barcode gives "".
''' </summary>
Public Class BarcodeReaderBase
    Implements IBarcodeReaderBase

    ''' <summary>Pattern key to character, filled by each symbology's reader.</summary>
    Protected Symbols As New Hashtable
    ''' <summary>
    ''' Leaves the stride's padding bits black, so a white quiet zone that runs to the zone's edge
    ''' is closed and stored as a run (BarcodeRowUnit ends a band only on a run that does not fit).
    ''' </summary>
    Protected PaddingBlack As Boolean

    Private bmpImage As Bitmap
    Private iMinimumLength As Integer
    Private iMaximumLength As Integer
    Private sMaskExpression As String = ""

    Protected Overridable Function NewRowReader() As BarcodeRowBase
        Return New BarcodeRowNW
    End Function

    ''' <summary>
    ''' Turns one row's pattern into text: "" when the row holds no barcode of this symbology, and
    ''' "~" in place of a character that GetHashValue does not know.
    ''' </summary>
    Protected Overridable Function Decode(ByVal pattern As String) As String
        Return ""
    End Function

    Public Function SearchZone(ByVal upperLeft As Point, ByVal lowerRight As Point, ByVal stepPixels As Integer, ByVal offsetPixels As Integer) As String Implements IBarcodeReaderBase.SearchZone
        Dim zone As Rectangle = Rectangle.FromLTRB(upperLeft.X, upperLeft.Y, lowerRight.X + 1, lowerRight.Y + 1)
        zone.Intersect(New Rectangle(Point.Empty, BitMapImage.Size))
        If zone.Width < 1 Or zone.Height < 1 Then Return ""

        Dim row As BarcodeRowBase = NewRowReader()
        Dim bits As Byte() = Nothing
        row.bmd = ToBitonal(zone, bits)
        Dim handle As GCHandle = GCHandle.Alloc(bits, GCHandleType.Pinned)
        Dim compiler As New RecognitionCompiler
        Try
            row.bmd.Scan0 = handle.AddrOfPinnedObject()
            For y As Integer = offsetPixels To zone.Height - 1 Step Math.Max(stepPixels, 1)
                Dim value As String = Decode(row.ReadBarCode(y, zone.Width, 0))
                If value <> "" AndAlso CheckLength(value) AndAlso CheckMask(value) Then compiler.AddResult(value)
            Next
        Finally
            handle.Free()
        End Try
        Dim reading As String = compiler.CurrentReading
        If reading.Contains("~") Then Return ""
        Return reading
    End Function

    ''' <summary>
    ''' The zone as 1 bit per pixel, leftmost pixel in the high bit, 1 for light and 0 for dark.
    ''' </summary>
    Private Function ToBitonal(ByVal zone As Rectangle, ByRef bits As Byte()) As BitmapData
        Dim data As New BitmapData With {.Width = zone.Width, .Height = zone.Height, .PixelFormat = PixelFormat.Format1bppIndexed,
                                         .Stride = (zone.Width \ 32 + 1) * 4}
        Dim argb(zone.Width * zone.Height - 1) As Integer
        Using copy As New Bitmap(zone.Width, zone.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(copy)
                g.DrawImage(BitMapImage, New Rectangle(Point.Empty, zone.Size), zone, GraphicsUnit.Pixel)
            End Using
            Dim locked As BitmapData = copy.LockBits(New Rectangle(Point.Empty, zone.Size), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            For y As Integer = 0 To zone.Height - 1
                Marshal.Copy(locked.Scan0 + y * locked.Stride, argb, y * zone.Width, zone.Width)
            Next
            copy.UnlockBits(locked)
        End Using
        ReDim bits(data.Stride * zone.Height - 1)
        For y As Integer = 0 To zone.Height - 1
            For x As Integer = 0 To data.Stride * 8 - 1
                Dim light As Boolean = Not PaddingBlack
                If x < zone.Width Then
                    Dim c As Color = Color.FromArgb(argb(y * zone.Width + x))
                    light = CInt(c.R) + c.G + c.B > 384
                End If
                If light Then bits(y * data.Stride + x \ 8) = bits(y * data.Stride + x \ 8) Or CByte(&H80 >> (x Mod 8))
            Next
        Next
        Return data
    End Function

    Public Function GetHashValue(ByRef sKey As String) As String Implements IBarcodeReaderBase.GetHashValue
        If Symbols.ContainsKey(sKey) Then Return Symbols(sKey)
        Return "~"
    End Function

    Private Function CheckLength(ByVal sValue As String) As Boolean
        Return (MinimumLength = 0 Or sValue.Length >= MinimumLength) And (MaximumLength = 0 Or sValue.Length <= MaximumLength)
    End Function

    Public Function CheckMask(ByVal sValue As String) As Boolean Implements IBarcodeReaderBase.CheckMask
        Return MaskExpression = "" OrElse Regex.IsMatch(sValue, MaskExpression)
    End Function

    ''' <summary>
    ''' The part of sValue that the mask (a regular expression) matches; all of it when there is
    ''' no mask, and "" when the mask does not match.
    ''' </summary>
    Public Function GetMaskedValue(ByVal sValue As String) As String
        If MaskExpression = "" Then Return sValue
        Return Regex.Match(sValue, MaskExpression).Value
    End Function

    Public Property BitMapImage() As Bitmap Implements IBarcodeReaderBase.BitMapImage
        Get
            Return bmpImage
        End Get
        Set(ByVal value As Bitmap)
            bmpImage = value
        End Set
    End Property

    Public Property MinimumLength() As Integer Implements IBarcodeReaderBase.MinimumLength
        Get
            Return iMinimumLength
        End Get
        Set(ByVal value As Integer)
            iMinimumLength = value
        End Set
    End Property

    Public Property MaximumLength() As Integer Implements IBarcodeReaderBase.MaximumLength
        Get
            Return iMaximumLength
        End Get
        Set(ByVal value As Integer)
            iMaximumLength = value
        End Set
    End Property

    Public Property MaskExpression() As String Implements IBarcodeReaderBase.MaskExpression
        Get
            Return sMaskExpression
        End Get
        Set(ByVal value As String)
            sMaskExpression = If(value, "")
        End Set
    End Property
End Class
