Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports DMCore
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

''' <summary>
''' Exports a batch to a folder as a profile's ExportOptions say, then marks its pages and the
''' batch transferred as a transfer to the server does.
''' </summary>
Public Class DirectExport
    ''' <summary>
    ''' Documents are handled one at a time in this order: images first, then the optional data
    ''' file, then the pages' TransferDate. The batch date is stamped and the batch saved only after
    ''' every document. If a write throws, the later documents and the save are skipped.
    ''' </summary>
    Public Shared Sub ExportBatch(ByVal batch As BatchData, ByVal options As ExportOptions)
        Dim names As New PathBuilderComposite(options.NameFilesUsing)
        ' Only "1" selects PDF; any other value, including an empty string, writes TIF.
        Dim pdf As Boolean = options.ExportFileType = "1"
        Dim extension As String = If(pdf, ".pdf", ".tif")
        ' Any ExportFile value other than "txt" or "xml" leaves the writer Nothing, so no data
        ' file is written.
        Dim writer As IDataWriter = Nothing
        If options.ExportFile = "txt" Then writer = New TextDataWriter
        If options.ExportFile = "xml" Then writer = New XmlDataWriter

        For Each doc As BatchDocument In batch.Documents
            Dim pages As IPagesCollection = doc.Pages
            ' A document with no pages gets no image or data file. Its pages are not stamped
            ' because it has none.
            If pages.Count = 0 Then Continue For
            Dim imagePath As String = Nothing
            If options.Multipage Then
                ' The destination is concatenated, not combined, so it must end with a separator.
                ' For example, "C:\out\" & "Smith_1" & ".pdf" gives "C:\out\Smith_1.pdf".
                imagePath = options.ImageDestinationPath & names.GetValue(doc) & extension
                Dim sources As New List(Of String)
                For Each page As DocumentPage In pages
                    sources.Add(batch.Path & page.FileName)
                Next
                WriteImages(sources, imagePath, pdf)
            Else
                For Each page As DocumentPage In pages
                    ' ChangeExtension replaces the page's own extension. For example, page
                    ' "00000002.jpg" becomes destination & "00000002.tif", or destination plus
                    ' FullPath when GenTreePath is set.
                    Dim target As String = Path.ChangeExtension(options.ImageDestinationPath & If(options.GenTreePath, page.FullPath, page.FileName), extension)
                    WriteImages({batch.Path & page.FileName}, target, pdf)
                    ' The data file is named after the first page's image, so with one file per
                    ' page it sits beside the first page.
                    If imagePath Is Nothing Then imagePath = target
                Next
            End If
            If writer IsNot Nothing Then writer.WriteDataOut(doc, imagePath)
            For Each page As DocumentPage In pages
                page.TransferDate = Now
            Next
        Next
        batch.BatchLevelDataRow("TransferDate") = Now
        batch.Save()
    End Sub

    ''' <summary>
    ''' Files are opened through streams, which keep the backslash paths working under Mono.
    ''' </summary>
    Private Shared Sub WriteImages(ByVal sources As IEnumerable(Of String), ByVal target As String, ByVal pdf As Boolean)
        ' The folder up to the last slash is created first. A target with no slash gives an index
        ' of -1, and Substring throws.
        Directory.CreateDirectory(target.Substring(0, target.LastIndexOfAny({"\"c, "/"c})))
        If pdf Then
            Dim document As New PdfDocument
            For Each source As String In sources
                ' Each source is decoded by System.Drawing and re-encoded as PNG in memory. XImage
                ' then reads that PNG, and the page is sized in points to the image so that
                ' drawing it at 0,0 fills the page.
                Using png As New MemoryStream
                    Using stream As FileStream = File.OpenRead(source), bitmap As New Bitmap(stream)
                        bitmap.Save(png, ImageFormat.Png)
                    End Using
                    Using image As XImage = XImage.FromStream(png)
                        Dim page As PdfPage = document.AddPage()
                        page.Width = XUnit.FromPoint(image.PointWidth)
                        page.Height = XUnit.FromPoint(image.PointHeight)
                        Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                            gfx.DrawImage(image, 0, 0)
                        End Using
                    End Using
                End Using
            Next
            ' The PDF is written only after all of its pages have been added.
            Using stream As FileStream = File.Create(target)
                document.Save(stream)
            End Using
        ElseIf sources.Count > 1 Then
            ' SaveMultiPage takes a VB Collection of paths, so the sources are copied into one.
            Dim paths As New Collection
            For Each source As String In sources
                paths.Add(source)
            Next
            Call New TiffLib.TiffProcessor().SaveMultiPage(paths, target)
        Else
            ' A single source is always re-encoded as TIFF through a Bitmap, even if it already is
            ' one.
            Using stream As FileStream = File.OpenRead(sources.First), bitmap As New Bitmap(stream), output As FileStream = File.Create(target)
                bitmap.Save(output, ImageFormat.Tiff)
            End Using
        End If
    End Sub
End Class
