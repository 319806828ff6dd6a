Imports System.IO
Imports System.Windows.Forms
Imports DMCore
Imports ScanPro

''' <summary>
''' The scan window's jobs, run in the window the main window's Open batch command opens, with the
''' scanner stand-ins feeding pages the tests draw.
''' </summary>
Partial Public Class MainWindowTests

    ''' <summary>A scanner feed folder holding pages of the shades given (0 black, 255 white).</summary>
    Private Shared Function Feed(ParamArray shades() As Integer) As String
        Dim folder As String = NewFolder()
        For i As Integer = 0 To shades.Length - 1
            File.Copy(PageFile(shades(i)), folder & "page" & i & ".png")
        Next
        Return folder
    End Function

    ''' <summary>
    ''' Opens the stored batch's scan window with the scanner driver given feeding from the folder,
    ''' runs the action in it and closes it, answering No to the ready question.
    ''' </summary>
    Private Sub InScanWindow(ByVal batch As BatchData, ByVal action As Action(Of frmScan2), Optional ByVal feedFolder As String = Nothing, Optional ByVal driver As String = "ISIS")
        Dim profile As New ProfileGroup(Guid.Parse(batch.ProfileID))
        profile.ScanningOptions.DefaultScanner = "ZaldeRix Folder Scanner"
        profile.SaveScanFormOptions()
        profile("ZaldeRix Folder Scanner") = "folder=" & feedFolder & ";mode=color"
        Environment.SetEnvironmentVariable("SCANPRO_SCANNER_FOLDER", feedFolder)
        StoreSettings(batchPath, "C:\export\", driver)
        Dim window As New frmMain2
        windows.Add(window)
        window.Show()
        window.lvBatches.Items(batch.GUID).Selected = True
        Dim failure As Exception = Nothing
        Answer(Of frmScan2)(Sub(scan)
                                Try
                                    action(scan)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                AnswerMessage("No")
                                scan.Close()
                            End Sub)
        Command(window, "Open batch")
        window.Close()
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>Raises a control's event (as On... raises it) as the user's mouse or keys would.</summary>
    Private Shared Sub Raise(ByVal target As Control, ByVal raiser As String, ByVal args As EventArgs)
        GetType(Control).GetMethod(raiser, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {args})
    End Sub

    ''' <summary>Clicks an item of the scan window's context menus.</summary>
    Private Shared Sub ClickMenu(ByVal scan As frmScan2, ByVal item As String)
        CType(GetType(frmScan2).GetProperty(item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(scan), MenuItem).PerformClick()
    End Sub

    ''' <summary>Clicks a toolbar button of the scan window.</summary>
    Private Shared Sub Click(ByVal scan As frmScan2, ByVal button As String)
        Dim bar As ToolBar = Named(Of ToolBar)(scan)
        Dim b As ToolBarButton = bar.Buttons.Cast(Of ToolBarButton).First(Function(x) x.Name = button)
        If b.Style = ToolBarButtonStyle.ToggleButton Then b.Pushed = Not b.Pushed
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(b)})
    End Sub

    ''' <summary>
    ''' Starts a scan with the Scan button and waits for the scanner to finish; the ISIS scanner
    ''' asks whether to go on when its feeder is empty, and is told No.
    ''' </summary>
    Private Shared Sub ScanWith(ByVal window As frmScan2, ByVal mode As String, Optional ByVal isis As Boolean = True)
        If isis Then AnswerMessage("No")
        Named(Of RadioButton)(window, mode).Checked = True
        Named(Of Button)(window, "cmdNewDoc").PerformClick()
        Dim giveUp As Date = Now.AddSeconds(60)
        Do
            Application.DoEvents()
        Loop Until window.Enabled Or Now > giveUp
    End Sub

    ''' <summary>The pages of each document in the window's tree, as their file names.</summary>
    Private Shared Function Tree(ByVal scan As frmScan2) As String()()
        Return Named(Of TreeView)(scan, "tvDocuments").Nodes.Cast(Of TreeNode).Select(Function(d) d.Nodes.Cast(Of TreeNode).Select(Function(p) CType(p.Tag, DataRow)("filename").ToString).ToArray).ToArray
    End Function

    <Fact>
    Public Sub ScanNewDocumentAddsTheFeedsPagesAsJpegFiles()
        Dim batch As BatchData = StoredBatch()
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                ScanWith(scan, "optNewDoc")
                                pages = Tree(scan)
                            End Sub, Feed(200, 100))
        Assert.Equal(2, pages.Length)
        Assert.Equal({"00000002.jpg", "00000003.jpg"}, pages(1))
        Assert.True(File.Exists(batch.Path.TrimEnd("\"c) & "/00000003.jpg"))
    End Sub

    <Fact>
    Public Sub DroppedFilesAreImportedAMultiPageTiffPageByPage()
        Dim batch As BatchData = StoredBatch()
        Dim tiff As String = Path.GetTempFileName() & ".tif"
        TiffLibTests.WriteGreyTiff(tiff, 40, 30, 20, 200)
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                Dim dropped As New DataObject(DataFormats.FileDrop, New String() {tiff, PageFile(90, ".jpg")})
                                Raise(Named(Of TreeView)(scan, "tvDocuments"), "OnDragDrop", New DragEventArgs(dropped, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                                pages = Tree(scan)
                            End Sub)
        Assert.Equal({"00000001.jpg", "00000002.jpg", "00000003.jpg"}, pages(0))
        Assert.Equal({"00000004.jpg"}, pages(1))
        Assert.Equal(4, Directory.GetFiles(batch.Path.TrimEnd("\"c), "*.jpg").Length)
    End Sub

    <Fact>
    Public Sub TwainScanInsertsBeforeTheSelectedPageAndAppends()
        Dim batch As BatchData = StoredBatch()
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                ScanWith(scan, "optInsert", isis:=False)
                                ScanWith(scan, "optAppend", isis:=False)
                                pages = Tree(scan)
                            End Sub, Feed(150), "TWAIN")
        Assert.Equal({"00000002.jpg", "00000001.jpg", "00000003.jpg"}, pages.Single)
    End Sub

    <Fact>
    Public Sub DocumentsAreSplitAtAPageMergedAndTheirPagesDeleted()
        Dim batch As BatchData = StoredBatch(pages:=3)
        Dim split, merged, deleted As String()()
        Dim ordinals As IEnumerable(Of Integer) = Nothing
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                tv.SelectedNode = tv.Nodes(0).Nodes(1)
                                ClickMenu(scan, "DocumentBreakMenuItem")
                                split = Tree(scan)
                                tv.SelectedNode = tv.Nodes(1)
                                ClickMenu(scan, "mnuMergeDocument")
                                merged = Tree(scan)
                                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                                AnswerMessage("Yes")
                                Raise(tv, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                deleted = Tree(scan)
                                ordinals = tv.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(p) CInt(CType(p.Tag, DataRow)("Ordinal"))).ToList
                            End Sub)
        Assert.Equal({({"00000001.jpg"}), ({"00000002.jpg", "00000003.jpg"})}, split)
        Assert.Equal({({"00000001.jpg", "00000002.jpg", "00000003.jpg"})}, merged)
        Assert.Equal({({"00000002.jpg", "00000003.jpg"})}, deleted)
        Assert.Equal({1, 2}, ordinals)
        Assert.False(File.Exists(batch.Path.TrimEnd("\"c) & "/00000001.jpg"))
    End Sub

    Private Shared Function PageSize(ByVal batch As BatchData, ByVal file As String) As Size
        Return Image.FromStream(New MemoryStream(IO.File.ReadAllBytes(batch.Path.TrimEnd("\"c) & "/" & file))).Size
    End Function

    <Fact>
    Public Sub PagesAreRotatedZoomedFittedAndShownAsThumbnails()
        Dim batch As BatchData = StoredBatch(pages:=2)
        Dim widths As New List(Of Integer)
        Dim thumbnails As String() = Nothing
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                Dim shown As PictureBox = Named(Of ImagePanel)(scan).picturebox1
                                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                                Click(scan, "btnRotate")
                                widths.Add(shown.Width)
                                Click(scan, "btnZoomIn")
                                widths.Add(shown.Width)
                                Click(scan, "btnFitToWidth")
                                widths.Add(Named(Of ImagePanel)(scan).Width - 10 - shown.Width)
                                tv.CheckBoxes = True
                                tv.Nodes(0).Nodes(1).Checked = True
                                Answer(Of frmRotationDialog)(Sub(dialog)
                                                                 Named(Of RadioButton)(dialog, "RadioButton270").Checked = True
                                                                 Named(Of Button)(dialog, "OK_Button").PerformClick()
                                                             End Sub)
                                Click(scan, "btnRotate")
                                Click(scan, "btnThumbnails")
                                Dim giveUp As Date = Now.AddSeconds(30)
                                Do
                                    Application.DoEvents()
                                Loop Until tv.ImageList.Images.Count = 3 Or Now > giveUp
                                thumbnails = tv.ImageList.Images.Keys.Cast(Of String).ToArray
                            End Sub)
        Assert.Equal(New Size(40, 60), PageSize(batch, "00000001.jpg"))
        Assert.Equal(New Size(40, 60), PageSize(batch, "00000002.jpg"))
        Assert.InRange(widths(1), widths(0) * 1.25 - 1, widths(0) * 1.25 + 1)
        Assert.Equal(0, widths(2))
        Assert.Equal({"ReceiptThumbnail", "00000001.jpg", "00000002.jpg"}, thumbnails)
        Assert.True(File.Exists(batch.Path.TrimEnd("\"c) & "/00000002-tn.jpg"))
    End Sub
End Class
