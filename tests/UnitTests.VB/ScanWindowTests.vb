Imports System.IO
Imports System.Windows.Forms
Imports BatchManagement
Imports DMCore
Imports DMCore.Definitions
Imports ScanPro

''' <summary>
''' The scan window's jobs, run in the window the main window's Open batch command opens, with the
''' scanner stand-ins feeding pages the tests draw.
''' </summary>
Partial Public Class MainWindowTests

    ''' <summary>
    ''' A scanner feed folder holding the pages, in their order, as BMP files, which give no
    ''' resolution (0 dpi under Mono).
    ''' </summary>
    Private Shared Function Feed(ParamArray pages() As Bitmap) As String
        ' Page files are named page0.bmp, page1.bmp and so on by array index, joined to the folder
        ' by plain concatenation, so NewFolder's result must already end with a separator.
        Dim folder As String = NewFolder()
        For i As Integer = 0 To pages.Length - 1
            pages(i).Save(folder & "page" & i & ".bmp", ImageFormat.Bmp)
        Next
        Return folder
    End Function

    Private Shared Function Blank() As Bitmap
        ' A white page of 425 by 550 pixels; the barcode zone test divides the shown picture's
        ' width by 425 to map page pixels to screen pixels, so that width has to stay in step with
        ' this one.
        Dim page As New Bitmap(425, 550)
        Graphics.FromImage(page).Clear(Color.White)
        Return page
    End Function

    ''' <summary>A page with lines of writing.</summary>
    Private Shared Function Written() As Bitmap
        Dim page As Bitmap = Blank()
        ' A fixed seed makes every Written page draw the same strokes on every call and every run,
        ' so the scans that read these pages are repeatable.
        Dim random As New Random(7)
        Using g As Graphics = Graphics.FromImage(page)
            ' Twenty rows of strokes spaced 24 pixels apart, one stroke every 12 pixels from x 40
            ' to 380; each stroke is 3 to 9 pixels wide and rises or falls to between 10 pixels
            ' above and 3 below its start. For row 2 a stroke starts at y 108 and ends between y
            ' 98 and 111, and row 19 starts at y 516, still inside the 550-pixel page.
            For line As Integer = 0 To 19
                For x As Integer = 40 To 380 Step 12
                    g.DrawLine(Pens.Black, x, 60 + line * 24, x + random.Next(3, 10), 50 + line * 24 + random.Next(0, 14))
                Next
            Next
        End Using
        Return page
    End Function

    ''' <summary>A page with a barcode (Code 128 unless told) of the text in its top left quarter, at (40, 40).</summary>
    Private Shared Function WithBarcode(ByVal text As String, Optional ByVal format As ZXing.BarcodeFormat = ZXing.BarcodeFormat.CODE_128) As Bitmap
        Dim page As Bitmap = Blank()
        ' The barcode is drawn 160 by 60 pixels with PureBarcode set, so there is no printed text
        ' under the bars; placed at (40, 40) it covers x 40 to 200 and y 40 to 100, inside the
        ' page's top-left quarter of 212 by 275.
        Dim writer As New ZXing.BarcodeWriter With {.Format = format, .Options = New ZXing.Common.EncodingOptions With {.Height = 60, .Width = 160, .PureBarcode = True}}
        Graphics.FromImage(page).DrawImage(writer.Write(text), 40, 40)
        Return page
    End Function

    ''' <summary>
    ''' Opens the stored batch's scan window with the scanner driver given feeding from the folder,
    ''' runs the action in it and closes it, answering No to the ready question.
    ''' </summary>
    Private Sub InScanWindow(ByVal batch As BatchData, ByVal action As Action(Of frmScan2), Optional ByVal feedFolder As String = Nothing, Optional ByVal driver As String = "ISIS", Optional ByVal ready As String = "No")
        ' The profile's default scanner and its settings string are saved before the main window
        ' opens, so the scan window that Open batch creates reads this scanner and this feed
        ' folder.
        Dim profile As New ProfileGroup(Guid.Parse(batch.ProfileID))
        profile.ScanningOptions.DefaultScanner = "ZaldeRix Folder Scanner"
        profile.SaveScanFormOptions()
        profile("ZaldeRix Folder Scanner") = "folder=" & feedFolder & ";mode=color"
        ' The feed folder also goes into this variable; tests that scan a second feed in the same
        ' window change only this variable between scans.
        Environment.SetEnvironmentVariable("SCANPRO_SCANNER_FOLDER", feedFolder)
        Dim window As frmMain2 = OpenMainWindow(driver:=driver)
        ' Batch list items are keyed by the batch GUID; the selected item is the batch that the
        ' Open batch command opens.
        window.lvBatches.Items(batch.GUID).Selected = True
        ' The action runs inside the handler that Answer installs, so an exception there is kept
        ' here and thrown only after both windows have been closed, leaving no window behind for
        ' the next test.
        Dim failure As Exception = Nothing
        ' Answer has to be registered before Command opens the scan window, since the window
        ' appears during that call.
        Answer(Of frmScan2)(Sub(scan)
                                ' Taller than the screen, and placed lower for each window opened before: at the top its scan buttons can be clicked.
                                scan.Location = Point.Empty
                                Try
                                    action(scan)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                ' Closing the scan window asks whether the batch is ready, so that
                                ' answer is registered before Close; tests pass "Yes" when they
                                ' check what is saved as ready.
                                AnswerMessage(ready)
                                scan.Close()
                            End Sub)
        Command(window, "Open batch")
        window.Close()
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>Raises a control's event (as On... raises it) as the user's mouse or keys would.</summary>
    Private Shared Sub Raise(ByVal target As Control, ByVal raiser As String, ByVal args As EventArgs)
        ' Looks up a non-public instance method of Control by the name given, such as OnDragDrop
        ' or OnKeyDown, and calls it on the target with the args, so the control's handlers run
        ' without a real mouse or keyboard; an unknown name leaves GetMethod returning Nothing and
        ' the Invoke call failing.
        GetType(Control).GetMethod(raiser, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {args})
    End Sub

    ''' <summary>Clicks an item of the scan window's context menus.</summary>
    Private Shared Sub ClickMenu(ByVal scan As frmScan2, ByVal item As String)
        ' The menu item is read as a non-public instance property of frmScan2 with the name given,
        ' and PerformClick raises its Click as a user's choice would.
        CType(GetType(frmScan2).GetProperty(item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(scan), MenuItem).PerformClick()
    End Sub

    ''' <summary>Clicks a toolbar button of the scan window.</summary>
    Private Shared Sub Click(ByVal scan As frmScan2, ByVal button As String)
        ' Finds the scan window's toolbar by type and its button by Name; First throws when no
        ' button has that name.
        Dim bar As ToolBar = Named(Of ToolBar)(scan)
        Dim b As ToolBarButton = bar.Buttons.Cast(Of ToolBarButton).First(Function(x) x.Name = button)
        ' A real click on a toggle button flips Pushed before ButtonClick is raised, so it is
        ' flipped here first; handlers that read Pushed then see the new state, and calling this
        ' twice turns the mode off again.
        If b.Style = ToolBarButtonStyle.ToggleButton Then b.Pushed = Not b.Pushed
        ' OnButtonClick is raised through reflection with no mouse involved, unlike ClickButton,
        ' which clicks at the button's position.
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(b)})
    End Sub

    ''' <summary>Clicks a toolbar button of the scan window with the mouse.</summary>
    Private Shared Sub ClickButton(ByVal scan As frmScan2, ByVal button As String)
        Dim bar As ToolBar = Named(Of ToolBar)(scan)
        ' Clicks the centre of the button's rectangle: a button at (24, 0) that is 23 by 22 pixels
        ' is clicked at (35, 11).
        Dim bounds As Rectangle = bar.Buttons.Cast(Of ToolBarButton).First(Function(x) x.Name = button).Rectangle
        ClickOn(bar, New Point(bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2))
    End Sub

    ''' <summary>
    ''' Starts a scan with the Scan button and waits for the scanner to finish. The scan ends
    ''' without a question when the feeder is empty: a scanner's question whether to go on is
    ''' told No and fails the test.
    ''' </summary>
    Private Shared Sub ScanWith(ByVal window As frmScan2, ByVal mode As String)
        ' scanning limits the No answer below to the time of this scan; asked records whether any
        ' message box appeared during it.
        Dim scanning As Boolean = True, asked As Boolean = False
        ' Every message box shown while scanning is True gets No, so an unexpected question ends
        ' the scan instead of blocking it, and asked makes the assertion below fail.
        AnswerMessage("No", Sub() asked = True, whileTrue:=Function() scanning)
        ' The mode radio button (optNewDoc, optInsert or optAppend) is checked before cmdNewDoc is
        ' clicked, so the scan uses that mode.
        Named(Of RadioButton)(window, mode).Checked = True
        Named(Of Button)(window, "cmdNewDoc").PerformClick()
        ' Events are pumped until the window is enabled again, which is how the scan's end is
        ' detected, or until 60 seconds have passed, after which the test carries on and the
        ' assertions decide.
        Dim giveUp As Date = Now.AddSeconds(60)
        Do
            Application.DoEvents()
        Loop Until window.Enabled Or Now > giveUp
        ' Turned off before the assertion so the No answers stop once this scan is over.
        scanning = False
        Assert.False(asked, "the scanner asked whether to go on")
    End Sub

    ''' <summary>The pages of each document in the window's tree, as their file names.</summary>
    Private Shared Function Tree(ByVal scan As frmScan2) As String()()
        ' Top-level nodes are documents and their children are pages, each tagged with its page
        ' DataRow; the result holds one array of "filename" values per document, in tree order.
        Return Named(Of TreeView)(scan, "tvDocuments").Nodes.Cast(Of TreeNode).Select(Function(d) d.Nodes.Cast(Of TreeNode).Select(Function(p) CType(p.Tag, DataRow)("filename").ToString).ToArray).ToArray
    End Function

    <Fact>
    Public Sub ScanNewDocumentAddsTheFeedsPagesAsJpegFiles()
        Dim batch As BatchData = StoredBatch()
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                ScanWith(scan, "optNewDoc")
                                pages = Tree(scan)
                            End Sub, Feed(Written(), Written()))
        ' The two fed pages form one new document after the existing one, stored as JPEG files
        ' that continue the batch's numbering.
        Assert.Equal(2, pages.Length)
        Assert.Equal({"00000002.jpg", "00000003.jpg"}, pages(1))
        ' The batch path may end in a backslash, so it is trimmed before "/" joins the file name;
        ' the same pattern is used by every check on batch files below.
        Assert.True(File.Exists(batch.Path.TrimEnd("\"c) & "/00000003.jpg"))
    End Sub

    <Fact>
    Public Sub DroppedFilesAreImportedAMultiPageTiffPageByPage()
        Dim batch As BatchData = StoredBatch()
        ' GetTempFileName creates its own file, so ".tif" is added to get a name that does not
        ' exist yet.
        Dim tiff As String = Path.GetTempFileName() & ".tif"
        TiffLibTests.WriteGreyTiff(tiff, 40, 30, 20, 200)
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                ' A file drop of the multi-page TIFF followed by a single JPEG
                                ' page, in that order.
                                Dim dropped As New DataObject(DataFormats.FileDrop, New String() {tiff, PageFile(90, ".jpg")})
                                ' The drop is raised on the tree directly with Copy allowed and
                                ' chosen, so no drag operation with the mouse is needed.
                                Raise(Named(Of TreeView)(scan, "tvDocuments"), "OnDragDrop", New DragEventArgs(dropped, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                                pages = Tree(scan)
                            End Sub)
        ' The TIFF's pages fill the first document as three JPEG files and the dropped JPEG
        ' becomes a document of its own, so the folder holds four JPEG files.
        Assert.Equal({"00000001.jpg", "00000002.jpg", "00000003.jpg"}, pages(0))
        Assert.Equal({"00000004.jpg"}, pages(1))
        Assert.Equal(4, Directory.GetFiles(batch.Path.TrimEnd("\"c), "*.jpg").Length)
    End Sub

    <Fact>
    Public Sub TwainScanInsertsBeforeTheSelectedPageAndAppends()
        Dim batch As BatchData = StoredBatch()
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                ' Insert puts the scanned page before the page selected when the
                                ' window opened, and the later append adds its page at the end;
                                ' both scans read the same feed folder.
                                ScanWith(scan, "optInsert")
                                ScanWith(scan, "optAppend")
                                pages = Tree(scan)
                            End Sub, Feed(Written()), "TWAIN")
        Assert.Equal({"00000002.jpg", "00000001.jpg", "00000003.jpg"}, pages.Single)
    End Sub

    ''' <summary>Clicks a node of the window's tree with the mouse, as a user selects it.</summary>
    Private Shared Sub ClickNode(ByVal scan As frmScan2, ByVal node As TreeNode)
        ' Clicks 8 pixels inside the left edge of the node's Bounds and halfway down, which is on
        ' the node's label and not on its expand glyph.
        ClickOn(Named(Of TreeView)(scan, "tvDocuments"), New Point(node.Bounds.X + 8, node.Bounds.Y + node.Bounds.Height \ 2))
    End Sub

    ''' <summary>The documents of the window's tree as their ordinals and labels.</summary>
    Private Shared Function Numbering(ByVal scan As frmScan2) As String()
        ' Each document is shown as its DataRow's "Ordinal" followed by the node text, for example
        ' "1 document 1".
        Return Named(Of TreeView)(scan, "tvDocuments").Nodes.Cast(Of TreeNode).Select(Function(d) CType(d.Tag, DataRow)("Ordinal").ToString & " " & d.Text).ToArray
    End Function

    <Fact>
    Public Sub DocumentsAreSplitMergedAndDeletedAndStayNumbered()
        Dim batch As BatchData = StoredBatch(pages:=3)
        Dim split, merged, deleted, scanned, reopened As String()()
        Dim numbers As New List(Of String())
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                ' The tree is expanded before each page click because a collapsed
                                ' node's children have no bounds that ClickNode could hit.
                                tv.ExpandAll()
                                ' Breaking at the second page of the only document leaves its
                                ' first page there and moves the rest into a new second document;
                                ' the second break, at that document's second page, gives the
                                ' three one-page documents in split.
                                ClickNode(scan, tv.Nodes(0).Nodes(1))
                                ClickMenu(scan, "DocumentBreakMenuItem")
                                tv.ExpandAll()
                                ClickNode(scan, tv.Nodes(1).Nodes(1))
                                ClickMenu(scan, "DocumentBreakMenuItem")
                                split = Tree(scan)
                                tv.ExpandAll()
                                ' Merging from the second document joins it to the first, which
                                ' gives two pages in document 1 and one in document 2.
                                ClickNode(scan, tv.Nodes(1))
                                ClickMenu(scan, "mnuMergeDocument")
                                merged = Tree(scan)
                                numbers.Add(Numbering(scan))
                                tv.ExpandAll()
                                ClickNode(scan, tv.Nodes(0).Nodes(0))
                                ' The delete confirmation is answered Yes; the answer is
                                ' registered before the key press that shows it.
                                AnswerMessage("Yes")
                                PressKeys("Delete")
                                deleted = Tree(scan)
                                ClickNode(scan, tv.Nodes(0))
                                AnswerMessage("Yes")
                                ' Without a window manager the window does not get the keyboard back
                                ' once a message box has closed: the key goes to the tree directly.
                                Raise(tv, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                ' Both snapshots, after the page was deleted and after the
                                ' document was deleted, go into one jagged array so a single
                                ' assertion checks them.
                                deleted = deleted.Concat(Tree(scan)).ToArray
                                numbers.Add(Numbering(scan))
                                ' A new scanned document after the deletions must be numbered 2
                                ' again, which numbers checks.
                                ScanWith(scan, "optNewDoc")
                                scanned = Tree(scan)
                                numbers.Add(Numbering(scan))
                            End Sub, Feed(Written()), "TWAIN")
        ' A second window on the same batch shows whether the tree and numbering were saved, not
        ' just shown.
        InScanWindow(batch, Sub(scan)
                                reopened = Tree(scan)
                                numbers.Add(Numbering(scan))
                            End Sub)
        Assert.Equal({({"00000001.jpg"}), ({"00000002.jpg"}), ({"00000003.jpg"})}, split)
        Assert.Equal({({"00000001.jpg", "00000002.jpg"}), ({"00000003.jpg"})}, merged)
        Assert.Equal({({"00000002.jpg"}), ({"00000003.jpg"}), ({"00000003.jpg"})}, deleted)
        Assert.Equal({({"00000003.jpg"}), ({"00000004.jpg"})}, scanned)
        Assert.Equal(scanned, reopened)
        Assert.Equal({({"1 R-1", "2 document 2"}), ({"1 document 1"}), ({"1 document 1", "2 document 2"}), ({"1 document 1", "2 document 2"})}, numbers)
        ' Deleting the page removed its file from the batch folder as well as from the tree.
        Assert.False(File.Exists(batch.Path.TrimEnd("\"c) & "/00000001.jpg"))
    End Sub

    Private Shared Function PageSize(ByVal batch As BatchData, ByVal file As String) As Size
        ' The bytes are read first, so the file is closed again before the image is measured and
        ' the window can still rewrite it.
        Return Image.FromStream(New MemoryStream(IO.File.ReadAllBytes(batch.Path.TrimEnd("\"c) & "/" & file))).Size
    End Function

    <Fact>
    Public Sub PagesAreRotatedZoomedFittedAndShownAsThumbnails()
        Dim batch As BatchData = StoredBatch(pages:=2)
        Dim widths As New List(Of Integer)
        Dim thumbnails As String() = Nothing
        Dim turned As Size
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                Dim shown As PictureBox = Named(Of ImagePanel)(scan).picturebox1
                                tv.ExpandAll()
                                ClickNode(scan, tv.Nodes(0).Nodes(0))
                                ' Rotating the selected first page turns the shown image and the
                                ' stored file from 60 by 40 into 40 by 60, which the first three
                                ' assertions check.
                                ClickButton(scan, "btnRotate")
                                turned = shown.Image.Size
                                widths.Add(shown.Width)
                                ' Zooming in must widen the picture by a factor of 1.25, give or
                                ' take a pixel: a width of 400 must become 499 to 501.
                                Click(scan, "btnZoomIn")
                                widths.Add(shown.Width)
                                Click(scan, "btnFitToWidth")
                                ' Fit to width leaves the picture exactly 10 pixels narrower than
                                ' the image panel, so this entry has to be 0.
                                widths.Add(Named(Of ImagePanel)(scan).Width - 10 - shown.Width)
                                ' With check boxes on and only page 2 checked, the next rotation
                                ' turns the checked page through 270 degrees; page 1 keeps 40 by
                                ' 60, so only checked pages turn.
                                tv.CheckBoxes = True
                                tv.Nodes(0).Nodes(1).Checked = True
                                ' The rotation dialog's answer is registered before the click that
                                ' opens it.
                                Answer(Of frmRotationDialog)(Sub(dialog)
                                                                 Named(Of RadioButton)(dialog, "RadioButton270").Checked = True
                                                                 Named(Of Button)(dialog, "OK_Button").PerformClick()
                                                             End Sub)
                                ClickButton(scan, "btnRotate")
                                Click(scan, "btnThumbnails")
                                ' Thumbnails are made while events are pumped, so this waits up to
                                ' 30 seconds for three images: the receipt thumbnail and one for
                                ' each page, keyed by its file name.
                                Dim giveUp As Date = Now.AddSeconds(30)
                                Do
                                    Application.DoEvents()
                                Loop Until tv.ImageList.Images.Count = 3 Or Now > giveUp
                                thumbnails = tv.ImageList.Images.Keys.Cast(Of String).ToArray
                            End Sub)
        Assert.Equal(New Size(40, 60), turned)
        Assert.Equal(New Size(40, 60), PageSize(batch, "00000001.jpg"))
        Assert.Equal(New Size(40, 60), PageSize(batch, "00000002.jpg"))
        Assert.InRange(widths(1), widths(0) * 1.25 - 1, widths(0) * 1.25 + 1)
        Assert.Equal(0, widths(2))
        Assert.Equal({"ReceiptThumbnail", "00000001.jpg", "00000002.jpg"}, thumbnails)
        ' Thumbnails are also written to the batch folder, named after the page with "-tn" added.
        Assert.True(File.Exists(batch.Path.TrimEnd("\"c) & "/00000002-tn.jpg"))
    End Sub

    <Fact>
    Public Sub APageWhoseFileIsMissingShowsNothingToRotate()
        Dim batch As BatchData = StoredBatch(pages:=2)
        ' The second page's file is removed before the window opens, so its node has no image
        ' behind it.
        File.Delete(batch.Path.TrimEnd("\"c) & "/00000002.jpg")
        Dim complained As Boolean
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                tv.ExpandAll()
                                ClickNode(scan, tv.Nodes(0).Nodes(1))
                                ' Any message box at all sets complained; Settle lets late events
                                ' run so a box shown after the click is still caught before the
                                ' window closes.
                                AnswerMessage("OK", Sub() complained = True)
                                ClickButton(scan, "btnRotate")
                                Settle()
                            End Sub)
        Assert.False(complained)
        ' The other page is left at 60 by 40, so nothing was rotated.
        Assert.Equal(New Size(60, 40), PageSize(batch, "00000001.jpg"))
    End Sub

    <Fact>
    Public Sub AutoIndexFromAPageOfTheLastDocumentEndsThere()
        Dim batch As BatchData = StoredBatch(pages:=3)
        Dim page As TreeNode = Nothing, selected As TreeNode = Nothing
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                tv.ExpandAll()
                                page = tv.Nodes(0).Nodes(2)
                                ' The last page of the only, and so last, document is selected
                                ' before F12 is pressed, and the question shown is answered Yes.
                                ClickNode(scan, page)
                                AnswerMessage("Yes")
                                PressKeys("F12")
                                selected = tv.SelectedNode
                            End Sub)
        ' Same checks node identity: auto-index must end with this very page node selected.
        Assert.Same(page, selected)
    End Sub

    <Fact>
    Public Sub SeparatorSettingsAreSavedOnlyWhenTheirBoxesHoldNumbers()
        Dim batch As BatchData = StoredBatch()
        Dim before As String = Nothing, kept As String = Nothing, saved As String = Nothing
        InScanWindow(batch, Sub(scan)
                                ' The options are read from the profile that the scan window's
                                ' BatchView2 holds, so shown reports what the dialog saved into
                                ' it.
                                Dim options As ExportLib.DocProcessOptions = Named(Of BatchView2)(scan).Profile.DocProcOptions
                                ' Formats the separator type and page count, e.g. "Fixed 3" once
                                ' fixed counts of three pages are saved.
                                Dim shown = Function() options.SeparatorType.ToString & " " & options.FixedPages
                                before = shown()
                                Answer(Of frmSeparatorSettings)(Sub(dialog)
                                                                    ClickOn(Named(Of CheckBox)(dialog, "chkSeparate"))
                                                                    ' The type is chosen in the list with the keyboard: Barcode, Blank Page, Fixed Number of Pages.
                                                                    Dim types As ComboBox = Named(Of ComboBox)(dialog, "cboSeparatorTypes")
                                                                    ' Clicking near the right edge of the combo box
                                                                    ' opens its list; two Down presses and Return then
                                                                    ' pick the third type, Fixed Number of Pages.
                                                                    ClickOn(types, New Point(types.Width - 8, types.Height \ 2))
                                                                    PressKeys("Down Down Return")
                                                                    ' A page count that is not a number makes Save show
                                                                    ' a message, answered OK, and leaves the options as
                                                                    ' they were, which kept checks against before.
                                                                    TypeInto(Named(Of TextBox)(dialog, "txtPagesPerDocument"), "three")
                                                                    AnswerMessage("OK")
                                                                    ClickOn(Named(Of Button)(dialog, "cmdSave"))
                                                                    kept = shown()
                                                                    ' The same dialog stays open after the failed save,
                                                                    ' so entering "3" and saving again is what saved
                                                                    ' shows.
                                                                    Named(Of TextBox)(dialog, "txtPagesPerDocument").Text = "3"
                                                                    Named(Of Button)(dialog, "cmdSave").PerformClick()
                                                                End Sub)
                                ClickButton(scan, "btnSeparatorSettings")
                                saved = shown()
                            End Sub)
        Assert.Equal(before, kept)
        Assert.Equal("Fixed 3", saved)
    End Sub

    ''' <summary>Answers the separator settings dialog with the type, blank-page threshold and pages per document given.</summary>
    Private Shared Sub SetSeparator(ByVal scan As frmScan2, ByVal type As String, ByVal threshold As String, ByVal pages As String, ByVal dropSeparators As Boolean)
        Answer(Of frmSeparatorSettings)(Sub(dialog)
                                            ' Sets the dialog's controls directly, with the
                                            ' threshold and page count as the text the boxes would
                                            ' hold, then saves; the dialog opens with the button
                                            ' click below, after the answer is registered.
                                            Named(Of CheckBox)(dialog, "chkSeparate").Checked = True
                                            Named(Of ComboBox)(dialog, "cboSeparatorTypes").SelectedItem = type
                                            Named(Of TextBox)(dialog, "txtBlankPageThreshold").Text = threshold
                                            Named(Of TextBox)(dialog, "txtPagesPerDocument").Text = pages
                                            Named(Of CheckBox)(dialog, "chkDeleteSeparators").Checked = dropSeparators
                                            Named(Of Button)(dialog, "cmdSave").PerformClick()
                                        End Sub)
        Click(scan, "btnSeparatorSettings")
    End Sub

    <Fact>
    Public Sub ScansAreSeparatedAtBlankPagesAndFixedCountsWithBlankBacksDropped()
        Dim batch As BatchData = StoredBatch()
        Dim atBlanks, atCounts As String()()
        InScanWindow(batch, Sub(scan)
                                ' Blank-page separation with separator pages dropped and no fixed
                                ' count.
                                SetSeparator(scan, "Blank Page", "10000", "0", True)
                                ScanWith(scan, "optAppend")
                                atBlanks = Tree(scan)
                                ' The second feed is given through the variable only, which the
                                ' scanner reads at the next scan.
                                Environment.SetEnvironmentVariable("SCANPRO_SCANNER_FOLDER", Feed(Written(), Blank(), Written(), Blank()))
                                SetSeparator(scan, "Fixed Number of Pages", "10000", "1", False)
                                ' Click flips this toggle, so blank backs are ignored from here
                                ' on.
                                Click(scan, "btnIgnoreBlankBacks")
                                ScanWith(scan, "optNewDoc")
                                atCounts = Tree(scan)
                            End Sub, Feed(Written(), Blank(), Written()), "TWAIN")
        Assert.Equal({({"00000001.jpg", "00000002.jpg"}), ({"00000003.jpg"})}, atBlanks)
        Assert.Equal({({"00000001.jpg", "00000002.jpg"}), ({"00000003.jpg"}), ({"00000004.jpg"}), ({"00000005.jpg"})}, atCounts)
    End Sub

    <Fact>
    Public Sub ABarcodeZoneDrawnOnAPageFillsItsFieldAndSeparatesLaterScans()
        Dim batch As BatchData = StoredBatch()
        Dim pages As String()() = Nothing
        Dim values As String() = Nothing
        InScanWindow(batch, Sub(scan)
                                ' The first scan reads the page with the INV-1 barcode.
                                ScanWith(scan, "optAppend")
                                AnswerMessage("OK")
                                ' The first toggle of btnBarcode shows a message, answered OK
                                ' above, and starts zone drawing.
                                Click(scan, "btnBarcode")
                                Dim shown As PictureBox = Named(Of ImagePanel)(scan).picturebox1
                                ' The scale maps page pixels to picture-box pixels: with a shown
                                ' width of 340 it is 0.8, so the drag runs from (16, 16) to (176,
                                ' 96), which is page (20, 20) to (220, 120) and encloses the
                                ' barcode at (40, 40) to (200, 100).
                                Dim scale As Double = shown.Width / 425
                                ' After the drag a message is answered OK and the field dialog is
                                ' answered with its first field, which the assertions show is F1.
                                AnswerMessage("OK")
                                Answer(Of frmSelectField)(Sub(dialog)
                                                              Named(Of ListBox)(dialog, "lstFields").SelectedIndex = 0
                                                              Named(Of Button)(dialog, "cmdSelect").PerformClick()
                                                          End Sub)
                                ' The drag is raised as mouse down, move and up on the picture
                                ' box, with one click for down and up and none for the move.
                                Raise(shown, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(20 * scale), CInt(20 * scale), 0))
                                Raise(shown, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, CInt(220 * scale), CInt(120 * scale), 0))
                                Raise(shown, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, CInt(220 * scale), CInt(120 * scale), 0))
                                ' The second toggle ends zone drawing before the next feed is
                                ' scanned.
                                Click(scan, "btnBarcode")
                                Environment.SetEnvironmentVariable("SCANPRO_SCANNER_FOLDER", Feed(WithBarcode("INV-2"), Written(), WithBarcode("INV-3")))
                                ScanWith(scan, "optAppend")
                                pages = Tree(scan)
                                values = Named(Of TreeView)(scan, "tvDocuments").Nodes.Cast(Of TreeNode).Select(Function(d) CType(d.Tag, DataRow)("F1").ToString).ToArray
                            End Sub, Feed(WithBarcode("INV-1")), "TWAIN")
        ' Each barcode page starts a new document and fills its F1 with the value read, so the
        ' written page stays with INV-2's document.
        Assert.Equal({({"00000001.jpg", "00000002.jpg"}), ({"00000003.jpg", "00000004.jpg"}), ({"00000005.jpg"})}, pages)
        Assert.Equal({"INV-1", "INV-2", "INV-3"}, values)
        ' Opened again, a scan of three barcode sheets as new documents: every value is saved as read.
        InScanWindow(batch, Sub(scan)
                                ' The radio button is clicked with the mouse before the scan
                                ' checks it again.
                                ClickOn(Named(Of Control)(scan, "optNewDoc"))
                                ScanWith(scan, "optNewDoc")
                            End Sub, Feed(WithBarcode("INV-4"), WithBarcode("INV-5"), WithBarcode("INV-6")))
        Dim saved As New DataSet
        ' All six barcode values must be in the saved batch data in order, and the drawn zone must
        ' be saved in the profile's recognition definition as zone 1, named F1.
        saved.ReadXml(batch.Path.TrimEnd("\"c) & "/batchdata.xml")
        Assert.Equal({"INV-1", "INV-2", "INV-3", "INV-4", "INV-5", "INV-6"}, saved.Tables("Document").Rows.Cast(Of DataRow).Select(Function(r) r("F1").ToString))
        Assert.Equal("F1", CType(New ProfileGroup(Guid.Parse(batch.ProfileID)).RecognitionDefinition, Recognition.IRecognitionDefZonal).RecognitionZones(1).Name)
    End Sub

    <Fact>
    Public Sub AZoneSetToAnyTypeReadsEachPagesBarcodeWhateverItsType()
        ' Zone edges are fractions of the page: top 0 to bottom 0.5 and left 0 to right 1, the
        ' whole top half, which holds the barcode of each WithBarcode page.
        Dim zone As New PixBarcodeRef.RecognitionZonePixBarcode2 With {.Top = 0, .Left = 0, .Bottom = 0.5D, .Right = 1, .BarcodeType = ZaldeRix.PixBarcodeType.AUTO}
        Dim first As Bitmap = WithBarcode("INV-7"), second As Bitmap = WithBarcode("INV-8", ZXing.BarcodeFormat.CODE_39)
        Assert.True(zone.Evaluate(first))
        Assert.True(zone.Evaluate(second))
        ' The Code 39 barcode is read by the zone set to AUTO as well, and RecognizedValue holds
        ' the value of the last page evaluated.
        Assert.Equal("INV-8", zone.RecognizedValue)
    End Sub

    <Fact>
    Public Sub ServerFieldsLookUpKeyReferencesAndKeepAnUnindexedBatchBack()
        ' The feed is set before the main window opens, since this test opens it itself rather
        ' than through InScanWindow.
        Environment.SetEnvironmentVariable("SCANPRO_SCANNER_FOLDER", Feed(Written()))
        Dim window As frmMain2 = OpenMainWindow(DocServerTests.ServerUrl, "TWAIN")
        Dim supplier As String = Nothing, unknown As String = Nothing, departments As Object() = Nothing, locked As Boolean
        Dim colours As Color() = Nothing
        ' The login and document type answers are registered before New batch starts the sequence
        ' that shows them.
        DocServerTests.AnswerLogin("scan2026", everyOne:=True)
        AnswerChooser(Of frmSelectDoctype)("1")
        Answer(Of frmScan2)(Sub(scan)
                                ScanWith(scan, "optNewDoc")
                                ScanWith(scan, "optNewDoc")
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                ClickNode(scan, tv.Nodes(0))
                                ' A key not in the server's table leaves the data field empty (the
                                ' lookup runs as the focus leaves the key box).
                                Dim supplierBox As MaskedTextBox = Named(Of MaskedTextBox)(scan, "F2")
                                ' The lookup runs when focus leaves F1, so clicking F2 triggers
                                ' it; a key unknown to the server leaves F2 empty.
                                TypeInto(Named(Of MaskedTextBox)(scan, "F1"), "INV-9999")
                                ClickOn(supplierBox)
                                unknown = supplierBox.Text
                                TypeInto(Named(Of MaskedTextBox)(scan, "F1"), "INV-1001")
                                ClickOn(supplierBox)
                                supplier = supplierBox.Text
                                ' A field filled from the lookup is read-only, and the F4 list
                                ' begins with an empty DBNull entry before the server's two
                                ' values.
                                locked = Named(Of MaskedTextBox)(scan, "F2").ReadOnly
                                departments = Named(Of ComboBox)(scan, "F4").Items.Cast(Of Object).ToArray
                                ' Closing shows a question answered Yes and a message answered OK,
                                ' both registered before Close.
                                AnswerMessage("Yes")
                                AnswerMessage("OK")
                                scan.Close()
                                ' The tree is read after Close: the first document is black and
                                ' the second, never indexed, is red, and the batch's list item
                                ' shows the Warning image.
                                colours = tv.Nodes.Cast(Of TreeNode).Select(Function(d) d.ForeColor).ToArray
                            End Sub)
        Command(window, "New batch")
        Assert.Equal("", unknown)
        Assert.Equal("Acme Corp", supplier)
        Dim saved As New DataSet
        saved.ReadXml(batchPath & window.lvBatches.Items(0).Name & "/batchdata.xml")
        Assert.Equal("Acme Corp", saved.Tables("Document").Rows(0)("F2"))
        Assert.True(locked)
        Assert.Equal({DBNull.Value, "Sales", "Billing"}, departments)
        Assert.Equal({Color.Black, Color.Red}, colours)
        Assert.Equal("Warning", window.lvBatches.Items(0).ImageKey)
        window.Close()
    End Sub

    ''' <summary>Answers the next file dialog with that button with the file name given.</summary>
    Private Shared Sub AnswerFileDialog(ByVal fileName As String, ByVal button As String)
        Answer(Of Form)(Sub(dialog)
                            ' Only combo boxes of exactly the ComboBox type are taken, ordered
                            ' from the top down, and the topmost one receives the file name.
                            Dim boxes As ComboBox() = dialog.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType Is GetType(ComboBox)).OrderBy(Function(c) c.Top).ToArray
                            boxes(0).Text = fileName
                            Named(Of Button)(dialog, button).PerformClick()
                        End Sub, Nothing, "DialogForm", fits:=Function(dialog) dialog.Controls.OfType(Of Button).Any(Function(b) b.Text = button))
    End Sub

    <Fact>
    Public Sub PagesAreImportedAndSavedAsThroughTheFileDialogs()
        Dim batch As BatchData = StoredBatch()
        ' In a folder of its own: Mono's file dialog lists the folder of the name typed, slowly when it is as full as a temp folder can be.
        Dim imported As String = NewFolder() & "page.jpg"
        ' PageFile's page is moved into its own folder, and the copy is saved to another.
        File.Move(PageFile(30, ".jpg"), imported)
        Dim savedAs As String = NewFolder() & "copy.jpg"
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                AnswerFileDialog(imported, "Open")
                                ClickButton(scan, "btnImportFile")
                                Dim giveUp As Date = Now.AddSeconds(20)
                                ' Waits up to 20 seconds, settling every 100 milliseconds, until
                                ' the Open dialog has gone before the next dialog is answered.
                                Do While Application.OpenForms.OfType(Of Form).Any(Function(f) f.Visible AndAlso f.GetType.Name = "DialogForm") And Now < giveUp
                                    Settle(100)
                                Loop
                                ' A cancelled import must add nothing: pages still shows the
                                ' imported page as the second document only.
                                AnswerFileDialog("", "Cancel")
                                ClickButton(scan, "btnImportFile")
                                pages = Tree(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                ' Selects the imported page so Save image as writes its file.
                                tv.SelectedNode = tv.Nodes(1).Nodes(0)
                                AnswerFileDialog(savedAs, "Save")
                                Click(scan, "btnSaveImageAs")
                                ' Saved as its own file: the dialog's question whether to replace it and the report of the failed copy are answered OK, and the page stays.
                                AnswerMessage("OK", everyOne:=True)
                                ' Saving the page over its own file in the batch folder must leave
                                ' it byte for byte equal to the imported file.
                                AnswerFileDialog(batch.Path.TrimEnd("\"c) & "/00000002.jpg", "Save")
                                Click(scan, "btnSaveImageAs")
                            End Sub)
        Assert.Equal({({"00000001.jpg"}), ({"00000002.jpg"})}, pages)
        Assert.Equal(File.ReadAllBytes(imported), File.ReadAllBytes(savedAs))
        Assert.Equal(File.ReadAllBytes(imported), File.ReadAllBytes(batch.Path.TrimEnd("\"c) & "/00000002.jpg"))
    End Sub

    <Fact>
    Public Sub TheDemoLicenceStopsABatchAtTwentyImages()
        Dim batch As BatchData = StoredBatch()
        Dim pages As String()() = Nothing
        InScanWindow(batch, Sub(scan)
                                ' The message shown at the scan is answered OK, and the twenty
                                ' blank pages must all end up in one document.
                                AnswerMessage("OK")
                                ScanWith(scan, "optAppend")
                                pages = Tree(scan)
                            End Sub, Feed(Enumerable.Range(1, 20).Select(Function(i) Blank()).ToArray), "TWAIN")
        Assert.Equal(20, pages.Single.Length)
    End Sub

    <Fact>
    Public Sub TheScriptEditorOpensTheProfilesNewScriptWhoseHooksTheKeysCall()
        Dim root As String = NewFolder()
        ' The program's default path uses Windows separators, so batchPath is given them here too.
        batchPath = root & "Batches\" ' the Windows separators of the program's own default
        Dim batch As BatchData = StoredBatch()
        Dim stubs As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test's base directory until a folder holding stubs/notepad is found.
        Do Until Directory.Exists(Path.Combine(stubs, "stubs", "notepad"))
            stubs = Path.GetDirectoryName(stubs.TrimEnd("/"c))
        Loop
        ' That folder goes first on PATH, joined with ":" as on Unix systems.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(stubs, "stubs", "notepad") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim given As String = NewFolder() & "given"
        Dim editor As String = NewFolder() & "editor"
        ' The editor is a shell script that writes its arguments into the given file, which is how
        ' the test learns which file the window opened.
        File.WriteAllText(editor, "#!/bin/sh" & vbLf & "echo ""$*"" > " & given & vbLf)
        ' The editor needs the execute bit before VISUAL names it.
        Process.Start("chmod", "+x " & editor).WaitForExit()
        Environment.SetEnvironmentVariable("VISUAL", editor)
        Dim script As String = root & "Scripts/" & batch.ProfileID & ".vbs"
        Dim template As String = Nothing
        Dim missingHook As Boolean
        InScanWindow(batch, Sub(scan)
                                Click(scan, "btnScriptEditor")
                                Dim giveUp As Date = Now.AddSeconds(20)
                                ' The editor is started by the window, so the test waits up to 20
                                ' seconds for its output file.
                                Do Until File.Exists(given) Or Now > giveUp
                                    Threading.Thread.Sleep(100)
                                Loop
                                ' The given file holds the script's path, and that file holds the
                                ' new profile script's template.
                                template = File.ReadAllText(File.ReadAllText(given).Trim)
                                ' The script is overwritten with only a KeyF9 Sub, so F9 has a
                                ' hook to call and F11 does not.
                                File.WriteAllText(script, "Sub KeyF9()" & vbLf & "End Sub")
                                Raise(scan, "OnKeyDown", New KeyEventArgs(Keys.F5))
                                Raise(scan, "OnKeyDown", New KeyEventArgs(Keys.F9))
                                ' Registered after F5 and F9 have run and before F11, whose Sub
                                ' the written script does not define.
                                Answer(Of Form)(Sub(box)
                                                    missingHook = True
                                                    Named(Of Button)(box, "OK").PerformClick()
                                                End Sub, Nothing, "MessageBoxForm")
                                Raise(scan, "OnKeyDown", New KeyEventArgs(Keys.F11))
                            End Sub)
        ' The editor was given the profile's script path, root/Scripts/<ProfileID>.vbs.
        Assert.Equal(script, File.ReadAllText(given).Trim)
        Assert.StartsWith("' ScanPro profile script.", template)
        Assert.True(missingHook)
    End Sub

    ''' <summary>
    ''' A stored batch of two documents, a page each, of a profile whose fields have the names, types,
    ''' options and masks given.
    ''' </summary>
    Private Function TwoDocumentBatch(ByVal names As String(), ByVal types As Type(), ByVal options As IndexOptionsEnum(), Optional ByVal masks As String() = Nothing) As BatchData
        Dim def As BatchBase = NewDefinition("0", names)
        For i As Integer = 0 To names.Length - 1
            ' types, options and masks, when given, are read by the same index as names, so each
            ' must hold at least as many entries as names.
            Dim field As BatchBase.ApplicationDefinitionRow = def.ApplicationDefinition.Rows(i)
            field.DataType = types(i).Name
            field.Options = options(i)
            If masks IsNot Nothing Then field("Mask") = masks(i)
            ' The document column for each field is typed to match, so the DataRow holds values of
            ' that type.
            def.Document.Columns("F" & field.FieldID).DataType = types(i)
        Next
        ' Profiles are saved under the doctype definitions folder from the settings.
        ExportLib.Profile.basepath = New Settings().DoctypeDefinitionsFolder
        Dim profile As New ProfileGroup With {.AppDef = def, .ProfileName = "Indexed"}
        profile.SaveAppDef()
        Dim manager As New BatchManager(batchPath, 5)
        manager.Load()
        Dim batch As New BatchData(profile.GetBatchBase(), batchPath)
        For d As Integer = 1 To 2
            ' Two documents of one page each.
            batch.CreateNewDocument().AddPageFile(PageFile(80, ".jpg"))
        Next
        batch.Save()
        ' The batch is saved and checked in so the main window lists it.
        manager.CheckIN(batch)
        Return batch
    End Function

    <Fact>
    Public Sub EnterRepeatsAndIncrementsFieldsAndAFutureDateKeepsTheBatchBack()
        Dim batch As BatchData = TwoDocumentBatch({"Count", "Clerk", "Date"}, {GetType(Int32), GetType(String), GetType(DateTime)}, {IndexOptionsEnum.AutoIncrement, IndexOptionsEnum.AutoDuplicate, IndexOptionsEnum.NoFutureDates})
        Dim repeated As String() = Nothing
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                tv.SelectedNode = tv.Nodes(0)
                                Named(Of MaskedTextBox)(scan, "F1").Text = "7"
                                Named(Of MaskedTextBox)(scan, "F2").Text = "ann"
                                ' Enter moves to the next document: F1, an auto-increment field,
                                ' goes from 7 to 8, and F2, an auto-duplicate field, repeats
                                ' "ann".
                                Raise(scan, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                repeated = {Named(Of MaskedTextBox)(scan, "F1").Text, Named(Of MaskedTextBox)(scan, "F2").Text}
                                ' A date one day ahead goes into the first document's F3, which
                                ' disallows future dates; the message it causes is answered OK.
                                CType(tv.Nodes(0).Tag, DataRow)("F3") = Today.AddDays(1)
                                AnswerMessage("OK")
                            End Sub, ready:="Yes")
        Assert.Equal({"8", "ann"}, repeated)
        Dim saved As New DataSet
        saved.ReadXml(batch.Path.TrimEnd("\"c) & "/batchdata.xml")
        ' Even though the ready question is answered Yes, ScanDate is absent or empty, so the
        ' batch was kept back.
        Assert.True(Not saved.Tables(0).Columns.Contains("ScanDate") OrElse saved.Tables(0).Rows(0).IsNull("ScanDate"))
    End Sub

    ''' <summary>Each document's field values (F1..F4), NULL for DBNull.</summary>
    Private Shared Function Values(ByVal documents As DataTable) As String()
        ' One string per document, for example "7,ann,AB-123,NULL".
        Return documents.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", {"F1", "F2", "F3", "F4"}.Select(Function(c) If(r.IsNull(c), "NULL", r(c).ToString)))).ToArray
    End Function

    <Fact>
    Public Sub IndexValuesAreTypedIntoEveryDocumentAndEmptyFieldsStayEmpty()
        Dim batch As BatchData = TwoDocumentBatch({"Count", "Clerk", "Code", "Date"}, {GetType(Int32), GetType(String), GetType(String), GetType(DateTime)}, {IndexOptionsEnum.AutoIncrement, IndexOptionsEnum.AutoDuplicate, IndexOptionsEnum.Required Or IndexOptionsEnum.AutoDuplicate, 0}, {Nothing, Nothing, "LL-000", Nothing})
        Dim repeated As String() = Nothing, shown As String() = Nothing
        Dim moved As Boolean
        InScanWindow(batch, Sub(scan)
                                Dim tv As TreeView = Named(Of TreeView)(scan, "tvDocuments")
                                Dim box = Function(name As String) Named(Of Control)(scan, name)
                                ' The document selected on opening takes typing.
                                TypeInto(box("F2"), "ann")
                                TypeInto(box("F1"), "7")
                                ' The mask "LL-000" turns "AB123" into "AB-123".
                                TypeInto(box("F3"), "AB123")
                                PressKeys("Return")
                                Settle()
                                repeated = {box("F1").Text, box("F2").Text, box("F3").Text}
                                ' A required field left empty does not hold the user.
                                ClickOn(box("F3"))
                                ' End, then shift+Home, then BackSpace selects all of F3's text
                                ' and erases it.
                                PressKeys("End shift+Home BackSpace")
                                ClickNode(scan, tv.Nodes(0))
                                Settle()
                                ' Leaving the required field empty does not stop the move to the
                                ' first document.
                                moved = tv.SelectedNode Is tv.Nodes(0)
                                ScanWith(scan, "optNewDoc")
                                shown = {box("F1").Text, box("F2").Text}
                                ' The new document's fields start empty, and the message after the
                                ' scan is answered OK.
                                AnswerMessage("OK")
                            End Sub, Feed(Written()), ready:="Yes")
        Assert.Equal({"8", "ann", "AB-123"}, repeated)
        Assert.True(moved)
        Assert.Equal({"", ""}, shown)
        Dim saved As New DataSet
        saved.ReadXml(batch.Path.TrimEnd("\"c) & "/batchdata.xml")
        ' The second document keeps 8 and ann, its erased code is saved as NULL, and the scanned
        ' document has no values at all.
        Assert.Equal({"7,ann,AB-123,NULL", "8,ann,NULL,NULL", "NULL,NULL,NULL,NULL"}, Values(saved.Tables("Document")))
        ' The first document's ScanDate stays empty: the required Code left empty in the second
        ' document keeps the batch back.
        Assert.True(saved.Tables(0).Rows(0).IsNull("ScanDate"))
    End Sub
End Class
