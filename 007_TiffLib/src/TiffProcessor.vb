' Reads, splits, stamps, binarizes and writes TIFF images through System.Drawing. Multipage
' bitmaps are split frame by frame into in-memory bitmaps or into single-page temporary .tif
' files. PDFs are first run through an external converter found under Program Files, and its TIFF
' output is then split the same way. Writing uses CCITT Group 4 compression for images whose
' palette has two entries and LZW otherwise, with encoder parameters and the TIFF codec built
' lazily in fields. Multipage output needs a fixed order: the first page is saved with the
' MultiFrame flag, each later page is appended with SaveAdd, and a final Flush SaveAdd closes the
' file.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing
Imports System.Runtime.InteropServices
Public Class TiffProcessor
    ''' <summary>
    ''' Rebuilt on every read of MultiPageParameters and AddPagesParameters, so these two fields
    ''' only hold the last set handed out.
    ''' </summary>
    Private _MultiPageParams As EncoderParameters
    Private _AddPagesParams As EncoderParameters
    Private _MultiPageUncompParams As EncoderParameters
    ''' <summary>
    ''' Group 4, LZW and TIFF codec fields are filled on first use and reused for every later save
    ''' by this instance.
    ''' </summary>
    Private encCCITGroup4 As EncoderParameters
    Private encTiffEncoder As ImageCodecInfo
    Private encLZW As EncoderParameters
    ''' <summary>
    ''' Flips one bit in a locked 1bpp buffer. The byte is the row start (y * Stride) plus x \ 8,
    ''' and bits count from the most significant one, so x = 10 gives byte 1 with mask &amp;H80
    ''' &gt;&gt; 2 = &amp;H20. True sets the bit and False clears it. The caller must hold a 1bpp
    ''' lock that covers (x, y).
    ''' </summary>
    Private Sub SetIndexedPixel(ByVal x As Integer, ByVal y As Integer, ByVal bmd As BitmapData, ByVal pixel As Boolean)
        Dim pixelindex As Integer = y * bmd.Stride + (x >> 3)
        Dim b As Byte = Marshal.ReadByte(bmd.Scan0, pixelindex)
        Dim mask As Byte = CByte(&H80 >> (x And &H7))
        If pixel Then
            b = b Or mask
        Else
            b = b And (Not mask)
        End If
        Marshal.WriteByte(bmd.Scan0, pixelindex, b)
    End Sub
    ''' <summary>
    ''' Each page is selected by its zero-based index, cloned at full size and format, saved as TIFF
    ''' into a memory stream and read back as a new Bitmap, so each item holds a single frame. The
    ''' streams stay open because a Bitmap read from a stream needs that stream for its lifetime.
    ''' </summary>
    Public Function SplitMultiToSingle(ByRef MultipageBitmap As System.Drawing.Bitmap) As Collection
        Dim ctr As Integer
        Dim b As Bitmap
        Dim ReturnedBitmaps As New Collection

        With MultipageBitmap
            For ctr = 1 To .GetFrameCount(FrameDimension.Page)
                Dim fMemStream As New MemoryStream
                ' A copy of the active frame is saved (Mono saves every frame of the bitmap itself), so
                ' each pass yields one page.
                MultipageBitmap.SelectActiveFrame(FrameDimension.Page, ctr - 1)
                MultipageBitmap.Clone(New Rectangle(Point.Empty, MultipageBitmap.Size), MultipageBitmap.PixelFormat).Save(fMemStream, ImageFormat.Tiff)
                b = New Bitmap(fMemStream)
                ReturnedBitmaps.Add(b)

            Next
        End With
        ' With a frame count of zero the caller's own bitmap comes back as the only item, so that
        ' item is not a copy.
        If ReturnedBitmaps.Count = 0 Then ReturnedBitmaps.Add(MultipageBitmap)
        ' Puts the source back on its first page so the caller sees page 1 again.
        MultipageBitmap.SelectActiveFrame(FrameDimension.Page, 0)
        Return ReturnedBitmaps
    End Function
    ''' <summary>
    ''' Writes each page to its own temporary .tif file through SaveSinglePage, so each page gets
    ''' Group 4 or LZW depending on its palette. Returns the paths in a TempFileCollection.
    ''' </summary>
    Public Function SplitMultiToSingleTemp(ByRef MultipageBitmap As System.Drawing.Bitmap) As TempFileCollection
        Dim ctr As Integer
        Dim ReturnedPaths As New TempFileCollection

        With MultipageBitmap
            For ctr = 1 To .GetFrameCount(FrameDimension.Page)
                Dim fMemStream As New MemoryStream
                MultipageBitmap.SelectActiveFrame(FrameDimension.Page, ctr - 1)
                Dim DestinationPath As String
                ' GetTempFileName creates an empty file. It is deleted, and only the renamed .tif
                ' path is written, so each page gets a unique path that nothing else is using.
                DestinationPath = System.IO.Path.GetTempFileName
                If File.Exists(DestinationPath) Then
                    File.Delete(DestinationPath)
                End If
                ' The whole path is lowercased before the swap, so a ".TMP" suffix is also
                ' matched.
                DestinationPath = DestinationPath.ToLower.Replace(".tmp", ".tif")
                Me.SaveSinglePage(MultipageBitmap, DestinationPath)
                ' Each file is registered with the collection's own KeepFiles value, so whether
                ' the pages outlive the collection follows that setting.
                ReturnedPaths.AddFile(DestinationPath, ReturnedPaths.KeepFiles)
            Next
        End With
        MultipageBitmap.SelectActiveFrame(FrameDimension.Page, 0)
        Return ReturnedPaths
    End Function
    ''' <summary>
    ''' Chooses the split by file extension, ignoring case. .tif and .tiff files are split directly.
    ''' A .pdf file is converted only when the converter executable exists. Any other input, or a
    ''' PDF without the converter, returns an empty collection.
    ''' </summary>
    Public Function ConvertFileToSinglePageTiffs(ByVal sourcefile As String) As TempFileCollection
        Dim TiffFiles As New TempFileCollection
        Dim pdftotiffexe As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\pdftotiff\pdftotif.exe"
        If sourcefile.ToLower.EndsWith(".tif") Or sourcefile.ToLower.EndsWith(".tiff") Then
            ' a TIFF file
            Dim bmptemp As Bitmap = Image.FromFile(sourcefile)
            TiffFiles = SplitMultiToSingleTemp(bmptemp)
            ' Disposing the bitmap releases the lock that Image.FromFile keeps on the source file.
            bmptemp.Dispose()
            bmptemp = Nothing
        ElseIf sourcefile.ToLower.EndsWith(".pdf") And System.IO.File.Exists(pdftotiffexe) Then
            'a PDf file, call pdftotiff.exe -b 1 -c 3 -r 300 -m -i "d:\temp\params.pdf"
            TiffFiles = SplitPDF(sourcefile)
        End If
        Return TiffFiles
    End Function
    ''' <summary>
    ''' Copies the PDF to a temporary path and runs the converter on that copy. The TIFF the
    ''' converter writes beside it, with ".pdf" replaced by ".tif", is split through
    ''' ConvertFileToSinglePageTiffs, which takes its TIFF branch. Both intermediate files are then
    ''' deleted. When the executable is missing, an empty collection is returned.
    ''' </summary>
    Public Function SplitPDF(ByVal sPath As String) As TempFileCollection
        Dim pdftotiffexe As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\pdftotiff\pdftotif.exe"
        Dim PageBitmaps As New TempFileCollection
        If File.Exists(pdftotiffexe) Then

            Dim tmpFile As String

            tmpFile = System.IO.Path.GetTempFileName()
            If IO.File.Exists(tmpFile) Then IO.File.Delete(tmpFile)
            ' Gives the copy the source's extension, so a temporary name ending in ".tmp" ends in
            ' ".pdf" instead. The later ".pdf" to ".tif" replacements depend on this.
            tmpFile = tmpFile.Replace(".tmp", IO.Path.GetExtension(sPath)).ToLower
            IO.File.Copy(sPath, tmpFile)
            Dim psi As New System.Diagnostics.ProcessStartInfo(pdftotiffexe)
            ' Output is redirected and shell execute is off, which Process requires for
            ' redirection; the window is hidden.
            psi.RedirectStandardOutput = True
            psi.WindowStyle = ProcessWindowStyle.Hidden
            psi.UseShellExecute = False
            psi.Arguments = " -b 1 -c 3 -r 300 -m -i """ & tmpFile & """"
            Dim proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            ' The output is read as it comes, so a full pipe does not stall the converter, and a
            ' converter that stalls all the same is given ten minutes.
            proc.BeginOutputReadLine()
            proc.WaitForExit(600000)
            ' On timeout the process is killed and the code still goes on to split whatever TIFF
            ' exists. A missing output file makes the load in ConvertFileToSinglePageTiffs throw.
            If proc.HasExited = False Then
                Console.WriteLine("Error: timeout processing " & sPath)
                proc.Kill()
            End If
            ' The page files produced here are separate copies, so the converter's TIFF can be
            ' deleted right after.
            PageBitmaps = Me.ConvertFileToSinglePageTiffs(tmpFile.ToLower.Replace(".pdf", ".tif"))
            System.IO.File.Delete(tmpFile)
            System.IO.File.Delete(tmpFile.ToLower.Replace(".pdf", ".tif"))
            ' A converter run that yields no pages is raised as an exception rather than returned
            ' as an empty collection.
            If PageBitmaps.Count = 0 Then Throw New Exception("error splitting pdf: " & sPath)
        End If
        Return PageBitmaps
    End Function
    ''' <summary>
    ''' Merges a 1bpp stamp into the matching area of a 1bpp target in place, eight pixels per byte.
    ''' Whiteout picks between a bitwise OR and a bitwise agreement (XNOR) of the two images.
    ''' </summary>
    Public Sub StampImage(ByRef Target As Bitmap, ByRef Stamp As Bitmap, ByVal UpperLeft As Point, ByVal Whiteout As Boolean)
        Try
            ' Only the right and bottom edges are checked against the target size.
            If UpperLeft.X + Stamp.Width > Target.Width Or UpperLeft.Y + Stamp.Height > Target.Height Then Throw New Exception("Stamp will not fit on image")
            If Stamp.PixelFormat <> Imaging.PixelFormat.Format1bppIndexed Or Target.PixelFormat <> Imaging.PixelFormat.Format1bppIndexed Then
                Throw New Exception("Stamp and target image must be bitonal (1bbp)")
            End If

            ' Only the stamp-sized area of the target is locked, so byte 0 of each buffer is the
            ' top-left of the area. Row offsets therefore use the same yrow and xcol, with each
            ' buffer's own stride.
            Dim bmdtarget As BitmapData = Target.LockBits(New Rectangle(UpperLeft.X, UpperLeft.Y, Stamp.Width, Stamp.Height), ImageLockMode.ReadWrite, Target.PixelFormat)
            Dim bmdStamp As BitmapData = Stamp.LockBits(New Rectangle(0, 0, Stamp.Width, Stamp.Height), ImageLockMode.ReadOnly, Stamp.PixelFormat)
            Dim byteStamp As Byte
            Dim byteTarget As Byte
            Dim xcol As Integer
            Dim yrow As Integer
            Dim stampindex As Integer
            Dim targetindex As Integer

            ' The target's bits past the stamp's width in its last byte are kept.
            Dim lastByte As Integer = (Stamp.Width - 1) \ 8
            ' Example: width 10 gives lastByte = 1 and a shift of (9 Mod 8) + 1 = 2, so keepMask =
            ' &H3F and the low six target bits of byte 1 survive. Width 16 gives a shift of 8, so
            ' keepMask = 0 and nothing is kept.
            Dim keepMask As Byte = CByte(&HFF >> (((Stamp.Width - 1) Mod 8) + 1))
            For yrow = 0 To Stamp.Height - 1
                ' Runs over the bytes that hold the stamp row, eight pixels per byte, and not over
                ' the stride's padding bytes.
                For xcol = 0 To lastByte

                    stampindex = (yrow * bmdStamp.Stride) + xcol
                    targetindex = (yrow * bmdtarget.Stride) + xcol

                    byteStamp = Marshal.ReadByte(bmdStamp.Scan0, stampindex)
                    byteTarget = Marshal.ReadByte(bmdtarget.Scan0, targetindex)
                    ' The three inversions reduce to stamp OR target: target &HCC with stamp &HF0
                    ' gives &HFC, so a bit is set wherever either image has it set.
                    If Whiteout Then
                        byteTarget = byteTarget Xor &HFF
                        byteStamp = byteStamp Xor &HFF
                        byteStamp = byteStamp And byteTarget
                        byteStamp = byteStamp Xor &HFF
                    Else
                        byteTarget = byteTarget Xor &HFF
                        byteStamp = byteStamp Xor byteTarget
                    End If

                    ' Reads the target byte again because byteTarget has been inverted by this
                    ' point; the kept bits must come from the untouched value.
                    If xcol = lastByte Then byteStamp = (byteStamp And Not keepMask) Or (Marshal.ReadByte(bmdtarget.Scan0, targetindex) And keepMask)
                    Marshal.WriteByte(bmdtarget.Scan0, targetindex, byteStamp)

                Next
            Next
            Stamp.UnlockBits(bmdStamp)
            Target.UnlockBits(bmdtarget)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns a new 1bpp bitmap and leaves the original unchanged. Each pixel's bit is set when R
    ''' + G + B is above 500 out of 765, so (200, 180, 150) with a sum of 530 is set and a sum of
    ''' exactly 500 is not. The alpha byte is ignored.
    ''' </summary>
    Public Shared Function ConvertToBitonal(ByVal original As Bitmap) As Bitmap

        Dim source As Bitmap = Nothing

        ' If original bitmap is not already in 32 BPP, ARGB format, then convert
        If original.PixelFormat <> System.Drawing.Imaging.PixelFormat.Format32bppArgb Then
            ' Drawing onto a 32bpp ARGB copy lets the loop assume four bytes per pixel. Matching
            ' the resolution keeps DrawImageUnscaled from resizing the drawing by DPI, so pixels
            ' line up one to one.
            source = New Bitmap(original.Width, original.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            source.SetResolution(original.HorizontalResolution, original.VerticalResolution)
            Using g As Graphics = Graphics.FromImage(source)
                g.DrawImageUnscaled(original, 0, 0)
            End Using
        Else
            source = original
        End If

        ' Lock source bitmap in memory
        Dim sourceData As BitmapData = source.LockBits(New Rectangle(0, 0, source.Width, source.Height), ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' Copy image data to binary array
        Dim imageSize As Integer = sourceData.Stride * sourceData.Height
        ' The copy includes each row's stride padding, which is why rows are addressed through
        ' Stride and not Width * 4.
        Dim sourceBuffer As Byte() = New Byte(imageSize - 1) {}
        Marshal.Copy(sourceData.Scan0, sourceBuffer, 0, imageSize)

        ' Unlock source bitmap
        source.UnlockBits(sourceData)

        ' Create destination bitmap
        Const PixelFormat As System.Drawing.Imaging.PixelFormat = System.Drawing.Imaging.PixelFormat.Format1bppIndexed
        Dim destination As New Bitmap(source.Width, source.Height, PixelFormat)
        destination.SetResolution(original.HorizontalResolution, original.VerticalResolution)

        ' Lock destination bitmap in memory
        Dim destinationData As BitmapData = destination.LockBits(New Rectangle(0, 0, destination.Width, destination.Height), ImageLockMode.WriteOnly, PixelFormat)

        ' Create destination buffer
        imageSize = destinationData.Stride * destinationData.Height
        ' A new byte array starts at zero, so unset pixels and row padding stay 0.
        Dim destinationBuffer As Byte() = New Byte(imageSize - 1) {}

        Dim sourceIndex As Integer = 0
        Dim destinationIndex As Integer = 0
        Dim pixelTotal As Integer = 0
        Dim destinationValue As Byte = 0
        ' pixelValue walks the bit masks from &H80 down to 1, so the leftmost pixel of each group
        ' of eight goes to the most significant bit.
        Dim pixelValue As Integer = 128
        Dim [height] As Integer = source.Height
        Dim width As Integer = source.Width
        Dim threshold As Integer = 500

        ' Iterate lines
        For y As Integer = 0 To [height] - 1
            sourceIndex = y * sourceData.Stride
            destinationIndex = y * destinationData.Stride
            destinationValue = 0
            pixelValue = 128

            ' Iterate pixels
            For x As Integer = 0 To width - 1
                ' Compute pixel brightness (i.e. total of Red, Green, and Blue values)
                pixelTotal = CInt(sourceBuffer(sourceIndex)) + sourceBuffer(sourceIndex + 1) + sourceBuffer(sourceIndex + 2)
                If pixelTotal > threshold Then
                    destinationValue += CByte(pixelValue)
                End If
                ' After the eighth pixel (mask 1) the byte is stored and the next byte starts
                ' fresh at &H80.
                If pixelValue = 1 Then
                    destinationBuffer(destinationIndex) = destinationValue
                    destinationIndex += 1
                    destinationValue = 0
                    pixelValue = 128
                Else
                    pixelValue >>= 1

                End If
                ' Moves to the next 4-byte pixel; summing the first three bytes gives the same
                ' total whatever their colour order.
                sourceIndex += 4
            Next
            ' Stores a row's partial last byte. For width 10, pixels 8 and 9 sit in bits &H80 and
            ' &H40 of byte 1 and the lower six bits stay 0.
            If pixelValue <> 128 Then
                destinationBuffer(destinationIndex) = destinationValue
            End If
        Next

        ' Copy binary image data to destination bitmap
        Marshal.Copy(destinationBuffer, 0, destinationData.Scan0, imageSize)

        ' Unlock destination bitmap
        destination.UnlockBits(destinationData)

        ' Dispose of source if not originally supplied bitmap
        If source IsNot original Then
            ' Only the temporary 32bpp copy is disposed; the original belongs to the caller.
            source.Dispose()
        End If

        ' Return
        Return destination

    End Function
    ''' <summary>
    ''' The converted copy always has a two-entry palette, so SaveSinglePage writes it with Group 4.
    ''' The copy is disposed here and bMap is left as it was.
    ''' </summary>
    Public Sub SaveBitonal(ByRef bMap As Bitmap, ByVal DestinationFilePath As String)
        Dim b As Bitmap = ConvertToBitonal(bMap)
        SaveSinglePage(b, DestinationFilePath)
        b.Dispose()
    End Sub

    Public Sub SaveSinglePage(ByRef bMap As Bitmap, ByVal DestinationFilePath As String)
        ' A two-entry palette is the test for a bitonal image, which gets Group 4; any other image
        ' gets LZW.
        If bMap.Palette.Entries.Length = 2 Then
            bMap.Save(DestinationFilePath, Me.TiffEncoder, Me.Group4Encoder)
        Else
            bMap.Save(DestinationFilePath, Me.TiffEncoder, Me.LZWEncoder)
        End If
        Dim faTemp As FileAttributes
        faTemp = FileAttributes.Normal
        ' Resets the written file's attributes, such as a read-only flag, to Normal.
        File.SetAttributes(DestinationFilePath, faTemp)
    End Sub
    ''' <summary>
    ''' Joins the single-page files in colPaths, in collection order, into one TIFF. The destination
    ''' folder is created before the first save.
    ''' </summary>
    Public Sub SaveMultiPage(ByRef colPaths As Collection, ByVal DestinationFilePath As String)
        Dim sTiffPath As String
        Dim bmpPage1 As Bitmap = Nothing
        Dim bmpOtherPages As Bitmap = Nothing
        Dim TempPath As String
        Try
            For Each sTiffPath In colPaths
                If bmpPage1 Is Nothing Then
                    IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(DestinationFilePath))
                    ' The first page stays open until the Finally block because every SaveAdd and
                    ' the closing Flush go through it.
                    bmpPage1 = New Bitmap(sTiffPath)
                    If bmpPage1.Palette.Entries.Length = 2 Then
                        ' a bitonal
                        bmpPage1.Save(DestinationFilePath, Me.TiffEncoder, Me.MultiPageParameters(EncoderValue.CompressionCCITT4))

                    Else
                        ' not bitonal
                        bmpPage1.Save(DestinationFilePath, Me.TiffEncoder, Me.MultiPageParameters(EncoderValue.CompressionLZW))
                    End If

                Else
                    ' the additional pages
                    bmpOtherPages = New Bitmap(sTiffPath)
                    If bmpOtherPages.Palette.Entries.Length = 2 Then
                        ' a bitonal
                        bmpPage1.SaveAdd(bmpOtherPages, Me.AddPagesParameters(EncoderValue.CompressionCCITT4))
                    Else
                        ' not bitonal
                        bmpPage1.SaveAdd(bmpOtherPages, Me.AddPagesParameters(EncoderValue.CompressionLZW))
                    End If
                    ' Each appended page is released as soon as it has been written.
                    bmpOtherPages.Dispose()
                    bmpOtherPages = Nothing
                End If
            Next
            ' The Flush SaveAdd ends the multiframe sequence; without it the file is left
            ' incomplete.
            Dim encParams As New EncoderParameters(1)
            encParams.Param(0) = New EncoderParameter(Encoder.SaveFlag, EncoderValue.Flush)
            bmpPage1.SaveAdd(encParams)

        Catch ex As Exception
            Throw ex
        Finally
            If bmpPage1 IsNot Nothing Then
                bmpPage1.Dispose()
                bmpPage1 = Nothing

            End If
            If bmpOtherPages IsNot Nothing Then
                bmpOtherPages.Dispose()
                bmpOtherPages = Nothing
            End If
            If IO.File.Exists(TempPath) Then IO.File.Delete(TempPath)
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as SaveMultiPage, but it takes bitmaps already in memory, such as the
    ''' collection from SplitMultiToSingle. It disposes every bitmap it is given, including the
    ''' first in Finally, so the caller must not use them afterwards.
    ''' </summary>
    Public Sub SaveBitmapsAsMultiPage(ByRef colBitmaps As Collection, ByVal DestinationFilePath As String)
        Dim bmpFile As Bitmap
        Dim bmpPage1 As Bitmap = Nothing
        Dim bmpOtherPages As Bitmap = Nothing
        Dim TempPath As String
        Try
            For Each bmpFile In colBitmaps
                If bmpPage1 Is Nothing Then
                    IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(DestinationFilePath))
                    bmpPage1 = bmpFile
                    If bmpPage1.Palette.Entries.Length = 2 Then
                        ' a bitonal
                        bmpPage1.Save(DestinationFilePath, Me.TiffEncoder, Me.MultiPageParameters(EncoderValue.CompressionCCITT4))

                    Else
                        ' not bitonal
                        bmpPage1.Save(DestinationFilePath, Me.TiffEncoder, Me.MultiPageParameters(EncoderValue.CompressionLZW))
                    End If

                Else
                    ' the additional pages
                    bmpOtherPages = bmpFile
                    If bmpOtherPages.Palette.Entries.Length = 2 Then
                        ' a bitonal
                        bmpPage1.SaveAdd(bmpOtherPages, Me.AddPagesParameters(EncoderValue.CompressionCCITT4))
                    Else
                        ' not bitonal
                        bmpPage1.SaveAdd(bmpOtherPages, Me.AddPagesParameters(EncoderValue.CompressionLZW))
                    End If
                    bmpOtherPages.Dispose()
                    bmpOtherPages = Nothing
                End If
            Next
            Dim encParams As New EncoderParameters(1)
            encParams.Param(0) = New EncoderParameter(Encoder.SaveFlag, EncoderValue.Flush)
            bmpPage1.SaveAdd(encParams)

        Catch ex As Exception
            Throw ex
        Finally
            If bmpPage1 IsNot Nothing Then
                bmpPage1.Dispose()
                bmpPage1 = Nothing

            End If
            If bmpOtherPages IsNot Nothing Then
                bmpOtherPages.Dispose()
                bmpOtherPages = Nothing
            End If
            If IO.File.Exists(TempPath) Then IO.File.Delete(TempPath)
        End Try

    End Sub
    ''' <summary>
    ''' Scans every installed encoder and keeps the last one whose MIME type matches exactly, or
    ''' returns Nothing when none matches.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mimeType As String) As ImageCodecInfo
        Dim j As Integer
        Dim encoders() As ImageCodecInfo
        Dim enc As ImageCodecInfo = Nothing
        encoders = ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = mimeType Then
                enc = encoders(j)
            End If
        Next j
        Return enc
    End Function
    ''' <summary>
    ''' Builds a new two-parameter set on each read: the requested compression plus SaveFlag
    ''' MultiFrame, for the Save that starts a multipage file.
    ''' </summary>
    Private ReadOnly Property MultiPageParameters(ByVal CompressionParam As EncoderValue) As EncoderParameters
        Get
            _MultiPageParams = New EncoderParameters(2)
            Dim encCompress As Encoder = Encoder.Compression
            Dim encSaveFlag As Encoder = Encoder.SaveFlag
            Dim mpParam As EncoderParameter = New EncoderParameter(encCompress, CompressionParam)
            Dim saveParam As EncoderParameter = New EncoderParameter(encSaveFlag, EncoderValue.MultiFrame)
            _MultiPageParams.Param(0) = mpParam
            _MultiPageParams.Param(1) = saveParam
            Return _MultiPageParams
        End Get
    End Property

    ''' <summary>
    ''' Builds a new set on each read: the requested compression plus SaveFlag FrameDimensionPage,
    ''' which SaveAdd uses to append a page.
    ''' </summary>
    Private ReadOnly Property AddPagesParameters(ByVal CompressionValue As EncoderValue) As EncoderParameters
        Get
            _AddPagesParams = New EncoderParameters(2)
            Dim encCompress As Encoder = Encoder.Compression
            Dim encSaveFlag As Encoder = Encoder.SaveFlag
            Dim encParamFlagSave As New EncoderParameter(encSaveFlag, EncoderValue.FrameDimensionPage)
            Dim encParamCompress As New EncoderParameter(encCompress, CompressionValue)
            _AddPagesParams.Param(0) = encParamCompress
            _AddPagesParams.Param(1) = encParamFlagSave
            Return _AddPagesParams
        End Get
    End Property
    ''' <summary>
    ''' Built once and then shared by every single-page bitonal save.
    ''' </summary>
    Private ReadOnly Property Group4Encoder() As EncoderParameters
        Get
            If encCCITGroup4 Is Nothing Then
                Dim myParam As New EncoderParameters(1)
                Dim encCompress As Encoder
                Dim encParamCompress As EncoderParameter
                encCompress = Encoder.Compression
                encParamCompress = New EncoderParameter(encCompress, EncoderValue.CompressionCCITT4)
                myParam.Param(0) = encParamCompress
                encCCITGroup4 = myParam
            End If
            Return encCCITGroup4
        End Get
    End Property
    Private ReadOnly Property LZWEncoder() As EncoderParameters
        Get
            If encLZW Is Nothing Then
                Dim myParam As New EncoderParameters(1)
                Dim encCompress As Encoder
                Dim encParamCompress As EncoderParameter
                encCompress = Encoder.Compression
                encParamCompress = New EncoderParameter(encCompress, EncoderValue.CompressionLZW)
                myParam.Param(0) = encParamCompress
                encLZW = myParam
            End If
            Return encLZW
        End Get
    End Property


    Private ReadOnly Property TiffEncoder() As ImageCodecInfo
        Get
            If encTiffEncoder Is Nothing Then
                ' Only the extension of this path is used, so the codec found is the first encoder
                ' whose extension list contains "*.TIF".
                encTiffEncoder = Me.GetCodecInfo("C:\temp\temp.tif")
            End If
            Return encTiffEncoder
        End Get
    End Property

    ''' <summary>
    ''' Turns the file's extension into an uppercase "*.EXT" pattern and returns the first encoder
    ''' whose FilenameExtension list contains it, or Nothing. This is a substring match, so "*.TIF"
    ''' also matches inside "*.TIFF".
    ''' </summary>
    Private Function GetCodecInfo(ByVal filename As String) As ImageCodecInfo
        Dim Ext As String = System.IO.Path.GetExtension(filename)
        Ext = "*" & Ext.ToUpper
        Dim Codec As ImageCodecInfo
        For Each Codec In Imaging.ImageCodecInfo.GetImageEncoders()
            If Codec.FilenameExtension.IndexOf(Ext) >= 0 Then
                Return Codec
            End If
        Next
        Return Nothing
    End Function

End Class
