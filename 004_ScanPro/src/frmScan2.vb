' Runs the batch scanning window. A tree of documents and their pages (tvDocuments) sits beside an
' image panel (Panel1) that shows the selected page, and an index panel holds data-bound fields
' built from the batch's field definitions. A scan is posted to the scanner form with BeginInvoke.
' Its ImageReady and bitmapReady events come in off the UI thread and are marshalled back, and
' each image is shown, inserted into the tree and, when it carries a tag, saved; ScanComplete then
' re-enables the form. All index fields share one CurrencyManager, whose Position follows the
' selected document in SelectedDocChanging, and EndIndexEdit, ReadIndexValues and
' CompleteIndexBinding make Mono's data binding behave like .NET's. Closing commits the edits,
' asks whether the batch is ready to export, saves the batch and writes the toolbar choices back
' to the profile.
Imports ExportLib
Imports DMCore
Imports TwainLib
Imports System.ComponentModel
Imports System.IO


Public Class frmScan2
    ''' <summary>
    ''' Scanner form that performs the scans, taken from Globals.gScannerForm in the constructor.
    ''' WithEvents lets ScanComplete, GetImage and GetImagefromBitmap handle its events, and the
    ''' Finally of the closing handler removes the two image handlers.
    ''' </summary>
    Private WithEvents ScanForm1 As frmScanner
    ''' <summary>
    ''' Used only to turn a bitmap handle into a Bitmap in GetImage.
    ''' </summary>
    Private WithEvents tw As New TwainLib.Twain
    ''' <summary>
    ''' Manager over Tables(1).DefaultView, the view every index control is bound to. Its Position
    ''' is the document row being edited. It is assigned at the end of BuildIndexFormFromDataset, so
    ''' it is Nothing until Form1_Load has run.
    ''' </summary>
    Private bmIndexBinder As System.Windows.Forms.CurrencyManager
    ''' <summary>
    ''' Lets GetImage post itself, with its handle argument, to the UI thread through BeginInvoke.
    ''' </summary>
    Private Delegate Sub GetImageDelegate(hbitmap As IntPtr)
    ''' <summary>
    ''' Same role as GetImageDelegate, for the bitmap event handled by GetImagefromBitmap.
    ''' </summary>
    Private Delegate Sub GetImagefromBitmapDelegate(img As System.Drawing.Bitmap)

    ''' <summary>
    ''' Batch folder with a trailing backslash, so a page's relative "filename" from its Tag row can
    ''' be appended directly.
    ''' </summary>
    Private sPath As String
    Private AXTransferMan As BatchManagement.TransferManagerAXWeb
    ''' <summary>
    ''' Number of scanned images posted to the UI thread but not yet finished. It is raised on the
    ''' scanning thread, lowered on the UI thread after each image, and decides whether the preview
    ''' is drawn in greyscale.
    ''' </summary>
    Private ImageQueueCount As Integer = 0
    ''' <summary>
    ''' Created in Form1_Load before the index form is built, because BuildIndexFormFromDataset
    ''' registers each field control with it. It also serves F5, F9 to F11 and the script editor
    ''' button.
    ''' </summary>
    Private oScriptEngine As ScriptEngine

    ''' <summary>
    ''' Keeps the transfer manager for key-reference lookups and titles the window with the profile
    ''' name when one is stored. It then gives the tree the batch data and folder, and switches to
    ''' view-only when the batch row already has a transferdate.
    ''' </summary>
    Public Sub New(ByVal oBatchData As DMCore.BatchData, ByRef AXTranMan As BatchManagement.TransferManagerAXWeb)
        MyBase.New()

        AXTransferMan = AXTranMan
        'Required by the Windows Form Designer
        InitializeComponent()

        If oBatchData.BatchDataset.ExtendedProperties.Contains("ProfileName") Then
            Text = "Batch Scanner - " & oBatchData.BatchDataset.ExtendedProperties("ProfileName").ToString
        End If

        ' set to sort by ordinal field.
        oBatchData.dsBatchDataset.Tables(1).DefaultView.Sort = "ordinal asc"
        ' The index binder's Position is later set from a document node's Index, so the ordinal
        ' sort set just above decides which row of the view a position edits.
        tvDocuments.oBatchData = oBatchData
        sPath = oBatchData.Path
        ' A Path of Batches\12 becomes Batches\12\ here, while one already ending in a backslash
        ' is left as is.
        If Not sPath.EndsWith("\") Then
            sPath &= "\"
        End If
        tvDocuments.FilePath = sPath

        ' Add any initialization after the InitializeComponent() call.

        If Not tvDocuments.BatchData.dsBatchDataset.Tables("Batch").Rows(0).IsNull("transferdate") Then
            'batch previously exported. set controls to view-only
            MessageBox.Show("Warning: This batch has already been exported.  Opening in 'view-only' mode.")
            ' View-only disables new scans, drag-and-drop onto the tree and the index panel, while
            ' other toolbar actions stay available.
            cmdNewDoc.Enabled = False
            tvDocuments.AllowDrop = False
            Me.IndexPanel.Enabled = False
        End If
        ' Assigning the WithEvents field connects the Handles clauses for ScanComplete, ImageReady
        ' and bitmapReady.
        ScanForm1 = Globals.gScannerForm
    End Sub

    ''' <summary>
    ''' The order of steps matters here. The script engine comes before BuildIndexFormFromDataset,
    ''' which adds every field control to it, and the profile is loaded before the toolbar buttons
    ''' read their state from it. Any exception shows one message and skips the remaining steps.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            oScriptEngine = New ScriptEngine(Globals.gSettings.BatchPath, tvDocuments)
            ' Fit-to-height is the default view; it is switched to fit-to-width below when the
            ' profile says so.
            btnFitToHeight.Pushed = True
            ' The ProfileID extended property is parsed as a Guid; if it is missing or malformed,
            ' this throws into the catch below and the rest of the load is skipped.
            tvDocuments.Profile = New ProfileGroup(Guid.Parse(tvDocuments.oBatchData.dsBatchDataset.ExtendedProperties("ProfileID")))
            If TypeOf (ScanForm1) Is frmScannerISIS Then DirectCast(Me.ScanForm1, frmScannerISIS).Profile = tvDocuments.Profile

            ' The word "lockdown" anywhere on the command line disables defining barcode zones.
            If System.Environment.CommandLine.Contains("lockdown") Then
                Me.btnBarcode.Enabled = False
            End If

            ' The index form and its binder must exist before the first node is selected, because
            ' selecting raises BeforeSelect, which sets the binder's Position.
            BuildIndexFormFromDataset()
            tvDocuments.RefreshTreeview()
            UpdateDocPageCounter()

            btnIgnoreBlankBacks.Pushed = tvDocuments.Profile.DocProcOptions.IgnoreBlankBacks

            btnThumbnails.Pushed = tvDocuments.Profile.ScanningOptions.ShowThumbs
            ' toggleThumbnails shifts the layout by 200 pixels in the direction of the button
            ' state, so it is called here only when the saved option turns thumbnails on.
            If btnThumbnails.Pushed Then toggleThumbnails()

            If tvDocuments.Profile.ScanningOptions.ViewOption = ImagePanel.AutoFitStyle.FitToWidth Then
                btnFitToWidth.Pushed = True
                btnFitToHeight.Pushed = False
                Panel1.AutoFit = ImagePanel.AutoFitStyle.FitToWidth
            End If
            ' With no document selected yet, SelectedDocChanging positions the binder on this
            ' first document without validating.
            If tvDocuments.Nodes.Count > 0 Then
                'select 1st node
                tvDocuments.SelectedNode = tvDocuments.Nodes(0)
            End If
        Catch ex As Exception
            MessageBox.Show("error form.load -->" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one label and one field control to IndexPanel for each ApplicationDefinition row,
    ''' stacked down the panel. Each label sits at intPosition, its field 16 pixels lower, and the
    ''' next label 24 pixels below that field. For example, the first label is at y=5 and its field
    ''' at 21, and the second label is at 45 and its field at 61. Every field is bound to the same
    ''' column "F" &amp; FieldID of the Tables(1) view.
    ''' </summary>
    Private Sub BuildIndexFormFromDataset()
        Dim intPosition As Integer = 5
        Dim drv As DataRowView
        Dim ctrlnew As System.Windows.Forms.Control
        Dim intOptions As Integer
        ' With automatic validation off, moving focus does not validate; fields are validated only
        ' through ValidateChildren in ValidateAndUpdateTitle.
        AutoValidate = Windows.Forms.AutoValidate.Disable

        tvDocuments.BatchData.BatchDataset.Tables("ApplicationDefinition").DefaultView.Sort = "Ordinal"


        ' The fields appear top to bottom in the order of this view.
        For Each drv In tvDocuments.BatchData.dsBatchDataset.Tables("ApplicationDefinition").DefaultView

            'create the label
            Dim xLabel As Label = New Label
            xLabel.Text = drv.Item("Fieldname")
            xLabel.Location = New System.Drawing.Point(1, intPosition)
            xLabel.Size = New System.Drawing.Size(160, 15)
            xLabel.TabIndex = 0
            IndexPanel.Controls.Add(xLabel)
            intPosition += 16
            'create the control

            Dim col As System.Data.DataColumn = tvDocuments.BatchData.BatchDataset.Tables(1).Columns("F" & drv.Item("FieldID"))


            ' A null options value counts as 0, meaning no option bits are set; bit 64 is tested
            ' below for key-reference lookup.
            If drv("options") Is System.DBNull.Value Then
                intOptions = 0
            Else
                intOptions = CType(drv("options"), Integer)
            End If

            ' if list values are defined then use a ComboBox with dropdown list
            If tvDocuments.BatchData.dsBatchDataset.Tables.Contains("ListDefinition") Then
                ' Once a ListDefinition table exists, the control is chosen from the field itself.
                ' A field with list rows gets a combo box bound on SelectedItem, a DateTime column
                ' gets a DatePicker bound on Value, and anything else gets an IndexTextBox bound
                ' on Text.
                Dim drvListDef() As DataRow = drv.Row.GetChildRows("ApplicationDefinition_ListDefinition")
                If drvListDef.Length > 0 Then
                    ' Formatting is enabled, the row is written only when the control validates
                    ' (OnValidation), and a null value shows as an empty string; since validation
                    ' is rare here, EndIndexEdit writes the values explicitly.
                    Dim bind1 As New Binding("SelectedItem", tvDocuments.oBatchData.dsBatchDataset.Tables(1).DefaultView, col.ColumnName, True, DataSourceUpdateMode.OnValidation, String.Empty)
                    ctrlnew = New CustomComboBox(bind1, drv.Item("options"), drvListDef)
                ElseIf col.DataType Is GetType(System.DateTime) Then
                    Dim bind1 As New Binding("Value", tvDocuments.oBatchData.dsBatchDataset.Tables(1).DefaultView, col.ColumnName, True, DataSourceUpdateMode.OnValidation, String.Empty)
                    ctrlnew = New DatePicker(bind1, intOptions)
                Else
                    Dim bind1 As New Binding("Text", tvDocuments.oBatchData.dsBatchDataset.Tables(1).DefaultView, col.ColumnName, True, DataSourceUpdateMode.OnValidation, String.Empty)
                    Dim idx As New IndexTextBox(bind1, intOptions)
                    ' The column's type is given to the text box so that its input can be
                    ' validated against that type.
                    idx.ValidatingType = col.DataType ' set the type for validating input
                    If Not drv.Item("Mask") Is DBNull.Value Then
                        idx.Mask = drv.Item("Mask")
                    End If
                    ' Option bit 64 makes the text box raise KeyReferenceLookup, which is handled
                    ' by LookupKeyReference.
                    If (idx.Options And 64) <> 0 Then
                        AddHandler idx.KeyReferenceLookup, AddressOf LookupKeyReference
                    End If

                    ctrlnew = idx
                End If
            Else
                ' Without a ListDefinition table, every field becomes a plain IndexTextBox, with
                ' no date picker, type or mask.
                Dim bind1 As New Binding("Text", tvDocuments.oBatchData.dsBatchDataset.Tables(1).DefaultView, col.ColumnName, True, DataSourceUpdateMode.OnValidation, String.Empty)
                ctrlnew = New IndexTextBox(bind1, intOptions)
            End If

            ctrlnew.Location = New System.Drawing.Point(1, intPosition)
            ctrlnew.Size = New System.Drawing.Size(150, 16)
            ctrlnew.TabIndex = 0
            ctrlnew.Text = ""
            ' Fields start disabled and empty. The BindingComplete control-update enables them,
            ' which on Mono is delivered by CompleteIndexBinding.
            ctrlnew.Enabled = False
            ' The control's name equals its column name, which is also the form used for barcode
            ' zone names in BoxDrawn.
            ctrlnew.Name = "F" & drv.Item("FieldID")
            oScriptEngine.AddObject(ctrlnew, True)
            IndexPanel.Controls.Add(ctrlnew)
            ' Mono raises Validating on every focus change although AutoValidate is Disable; a box
            ' may hold the focus only while ValidateAndUpdateTitle validates the children.
            AddHandler ctrlnew.Validating, Sub(box, ev) If Not validatingIndex Then ev.Cancel = False
            ' Advances past this field to where the next label goes.
            intPosition += 24
        Next
        ' Taken from the form's BindingContext for the same view object all bindings use, so this
        ' is the manager that moves every field together.
        bmIndexBinder = CType(Me.BindingContext(tvDocuments.oBatchData.dsBatchDataset.Tables(1).DefaultView), System.Windows.Forms.CurrencyManager)


    End Sub

    Private Sub frmScan_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Mono validates every child on close and cancels it when one fails; this form validates
        ' only through ValidateChildren (AutoValidate is Disable), so closing goes on.
        e.Cancel = False
        Try
            Dim fieldsIndexedSuccessfully As Boolean = True
            Dim NoReqFieldMissing As Boolean = True

            ' Committing first puts the current document's typed values into its row before the
            ' required-field and date checks and the save.
            EndIndexEdit()

            If tvDocuments.oBatchData.dsBatchDataset.Tables(1).Rows.Count > 0 Then
                ' A batch with a transferdate keeps its ScanDate untouched; only untransferred
                ' batches with at least one document are asked about.
                If tvDocuments.oBatchData.dsBatchDataset.Tables(0).Rows(0).IsNull("transferdate") Then

                    If MsgBox("Is this batch ready to be exported?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        'Check that no required fields are missing and all entered
                        NoReqFieldMissing = tvDocuments.verifyRequiredFields()

                        'Verify all dates entered are not irregular (i.e. greater than current date).
                        fieldsIndexedSuccessfully = tvDocuments.VerifyNoFutureDates()

                        ' Both checks have already run, so both failure messages can appear one
                        ' after the other; ScanDate is set only when both pass.
                        If NoReqFieldMissing And fieldsIndexedSuccessfully Then
                            ' all fields indexed successfully and no required fields missing, mark batch as ready to transfer.
                            tvDocuments.oBatchData.dsBatchDataset.Tables(0).Rows(0)("ScanDate") = Now()
                        Else

                            If Not NoReqFieldMissing Then
                                MsgBox("Unable to mark ready to transfer: At least one document has not been indexed.  This batch will not be transferred until all documents are indexed.")
                            End If
                            If Not fieldsIndexedSuccessfully Then
                                MsgBox("Unable to mark ready to transfer: At least one document is indexed with a future date.  This batch will not be transferred until all documents are properly indexed.")
                            End If
                            tvDocuments.oBatchData.dsBatchDataset.Tables(0).Rows(0)("ScanDate") = DBNull.Value
                        End If
                    Else
                        tvDocuments.oBatchData.dsBatchDataset.Tables(0).Rows(0)("ScanDate") = DBNull.Value
                    End If
                End If
            End If

            ' The save happens on every path, including a No answer, a transferred batch, or a
            ' batch with no documents.
            tvDocuments.oBatchData.Save()

            ' The toolbar's current state goes back into the profile before the settings and the
            ' profile options are saved.
            tvDocuments.Profile.DocProcOptions.IgnoreBlankBacks = Me.btnIgnoreBlankBacks.Pushed
            tvDocuments.Profile.ScanningOptions.ShowThumbs = btnThumbnails.Pushed
            Me.tvDocuments.Profile.ScanningOptions.ViewOption = Me.Panel1.AutoFit

            Globals.gSettings.SaveSettings()
            Me.tvDocuments.Profile.SaveScanFormOptions()
            Me.tvDocuments.Profile.SaveDocProcessOptions()
        Catch ex As Exception
            MessageBox.Show("error: formscan.closing -->" & ex.Message)
        Finally
            ' Runs even when saving failed, so the shared scanner form stops delivering images to
            ' this form once it closes.
            RemoveHandler Me.ScanForm1.ImageReady, AddressOf Me.GetImage
            RemoveHandler Me.ScanForm1.bitmapReady, AddressOf GetImagefromBitmap
        End Try

    End Sub

    ''' <summary>
    ''' The radio buttons pick the scan mode; when neither New Document nor Insert is checked, pages
    ''' are appended.
    ''' </summary>
    Private Sub cmdNewDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewDoc.Click
        If Me.optNewDoc.Checked Then
            ScanNewDocument()
        ElseIf Me.optInsert.Checked Then
            ScanInsert()
        Else
            ScanAppend()
        End If
    End Sub

    ''' <summary>
    ''' With barcode or blank-page separation, no empty document is added up front. Otherwise a
    ''' document is added with AddDocument(0), and the scan then appends to it.
    ''' </summary>
    Private Sub ScanNewDocument()
        If Not (tvDocuments.Profile.DocProcOptions.SeparatorType = ExportLib.DocProcessOptions.SeparatorTypes.Barcode Or _
                tvDocuments.Profile.DocProcOptions.SeparatorType = ExportLib.DocProcessOptions.SeparatorTypes.BlankPage) Then
            tvDocuments.AddDocument(0)
        End If
        Me.ScanAppend()
    End Sub
    Private Sub ScanInsert()
        ' When a document is selected, the selection moves to its first page, so insert mode
        ' starts from a page node.
        If TypeOf (Me.tvDocuments.SelectedNode) Is BatchViewDoc Then
            If Me.tvDocuments.SelectedNode.Nodes.Count > 0 Then Me.tvDocuments.SelectedNode = Me.tvDocuments.SelectedNode.Nodes(0)
        End If
        Me.tvDocuments.AddMethod = BatchView2.AddMode.Insert
        ' The form stays disabled until ScanComplete runs; while it is disabled, AfterSelect does
        ' not load images.
        Me.Enabled = False
        StartScanThread(tvDocuments.Profile.ScanningOptions.ScanUIOption)
    End Sub
    Private Sub ScanAppend()
        Me.tvDocuments.AddMethod = BatchView2.AddMode.Append
        Me.Enabled = False
        StartScanThread(tvDocuments.Profile.ScanningOptions.ScanUIOption)
    End Sub
    Private Sub Tabs_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect; any other data keeps no effect, so it cannot be
    ''' dropped.
    ''' </summary>
    Private Sub filedrag(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvDocuments.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub filedrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvDocuments.DragDrop
        Dim filepaths As System.Array
        ' A file drop gives a string array of full paths, which is passed on only when present.
        filepaths = e.Data.GetData(DataFormats.FileDrop)
        If Not filepaths Is Nothing Then ImportFiles(filepaths)
    End Sub

    ''' <summary>
    ''' Appends every file as pages. A TIFF is decoded and split into one image per page, and any
    ''' other file goes through InsertFile. The form is disabled while this runs and re-enabled at
    ''' the end or on an error. The tree and the counter are refreshed even for an empty list.
    ''' </summary>
    Private Sub ImportFiles(ByVal aFiles As System.Array)
        Dim fileName As String
        Try
            tvDocuments.AddMethod = BatchView2.AddMode.Append
            If aFiles.Length > 0 Then
                Me.Enabled = False
                ' Resets the separator before inserting, as StartScanThread does before a scan.
                tvDocuments.InitSeparator()

                For Each fileName In aFiles
                    ' The extension test uses the lowercased name, so .TIF and .Tiff also take the
                    ' TIFF path.
                    If fileName.ToLower.EndsWith(".tif") Or fileName.ToLower.EndsWith(".tiff") Then
                        ' split the page into single tiff if it is multipage
                        Dim oFstreams As New IO.FileStream(fileName, IO.FileMode.Open)
                        ' The length is converted to Integer, so a file larger than
                        ' Integer.MaxValue bytes throws OverflowException here, and the catch
                        ' below shows it.
                        Dim outBinaryDatas(CType(oFstreams.Length, Integer)) As Byte
                        oFstreams.Read(outBinaryDatas, 0, oFstreams.Length)
                        ' The image is decoded from an in-memory copy of the bytes, so it does not
                        ' depend on the file stream closed below.
                        Dim img As System.Drawing.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(outBinaryDatas))
                        ' A multipage TIFF is split into single-page images. Each one is inserted
                        ' into the tree and then saved by Panel1, the same pairing GetImage uses
                        ' for scanned pages.
                        If img.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page) > 1 Then
                            Dim tiffProcessor As New TiffLib.TiffProcessor
                            Dim col As Collection = tiffProcessor.SplitMultiToSingle(img)

                            For Each img In col
                                tvDocuments.insert(img)
                                Panel1.SaveImage(img)
                            Next
                        Else
                            tvDocuments.insert(img)
                            Panel1.SaveImage(img)
                        End If
                        ' The stream is closed only after every page has been inserted and saved.
                        oFstreams.Close()
                        oFstreams = Nothing
                        img = Nothing

                    Else
                        ' Files that are not TIFF are handed to the tree as they are.
                        tvDocuments.InsertFile(fileName)
                    End If
                Next
                Me.Enabled = True
            End If
            tvDocuments.RefreshTreeview()
            UpdateDocPageCounter()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected page's file to a path the user chooses. For a page file 0001.tif, the
    ''' filter is ".tif|.tif", DefaultExt is ".tif" and the suggested name is 0001.tif. Selecting a
    ''' document instead of a page only shows a prompt.
    ''' </summary>
    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mncSaveAs.Click
        Try

            If TypeOf (Me.tvDocuments.SelectedNode) Is BatchViewPage Then
                Dim Path As String = Me.sPath & tvDocuments.SelectedNode.Tag.item("filename").ToString

                With SaveFileDialog1
                    .CheckPathExists = True

                    .Filter = IO.Path.GetExtension(tvDocuments.SelectedNode.Tag.item("filename")) & "|" & IO.Path.GetExtension(tvDocuments.SelectedNode.Tag.item("filename"))
                    .DefaultExt = IO.Path.GetExtension(tvDocuments.SelectedNode.Tag.item("filename"))
                    .OverwritePrompt = True
                    .FileName = IO.Path.GetFileName(tvDocuments.SelectedNode.Tag.item("filename"))
                    If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        ' File.Copy without overwrite throws if the target exists, so the old file
                        ' is deleted first. The dialog already asked the user to confirm. The page's
                        ' own file is kept: the copy onto it fails.
                        If File.Exists(SaveFileDialog1.FileName) AndAlso String.Compare(IO.Path.GetFullPath(SaveFileDialog1.FileName), IO.Path.GetFullPath(Path.Replace("\", IO.Path.DirectorySeparatorChar)), True) <> 0 Then
                            File.Delete(SaveFileDialog1.FileName)
                        End If
                        ' Copying onto an existing file throws, and the catch below shows the
                        ' message.
                        IO.File.Copy(Path, SaveFileDialog1.FileName)
                    End If
                End With
            Else
                MsgBox("Please select a page")
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Dispatches on the button's Name. Toggle buttons have already changed their Pushed state when
    ''' this runs, so each case reads the new state, and any exception is shown in a message box.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Try
            Select Case e.Button.Name
                Case "btnFitToHeight"
                    ' The two fit buttons exclude each other; releasing the one that is pushed
                    ' turns auto-fit off.
                    If btnFitToHeight.Pushed Then
                        btnFitToWidth.Pushed = False
                        Panel1.AutoFit = ImagePanel.AutoFitStyle.FitToHeight
                    Else
                        Panel1.AutoFit = ImagePanel.AutoFitStyle.None
                    End If

                Case "btnFitToWidth"
                    If btnFitToWidth.Pushed Then
                        btnFitToHeight.Pushed = False
                        Panel1.AutoFit = ImagePanel.AutoFitStyle.FitToWidth
                    Else
                        Panel1.AutoFit = ImagePanel.AutoFitStyle.None
                    End If

                Case "btnZoomIn"
                    ' Zoom in multiplies by 1.25 and zoom out by 0.75, so one of each leaves 1.25
                    ' × 0.75 = 0.9375 of the start ratio. Zooming releases both fit buttons.
                    Panel1.ZoomRatio = Panel1.ZoomRatio * 1.25
                    btnFitToWidth.Pushed = False
                    btnFitToHeight.Pushed = False

                Case "btnZoomOut"
                    Panel1.ZoomRatio = Panel1.ZoomRatio * 0.75
                    btnFitToWidth.Pushed = False
                    btnFitToHeight.Pushed = False

                Case "btnBarcode"
                    ' Barcode mode needs an image on screen. It switches separation to Barcode
                    ' with a new, empty separator and disables every top-level control except the
                    ' toolbar and Panel1. It then lets the user draw boxes, which BoxDrawn
                    ' handles. Releasing the button re-enables every top-level control and clears
                    ' the drawn rectangles.
                    If btnBarcode.Pushed Then
                        If Panel1.Image Is Nothing Then
                            btnBarcode.Pushed = False
                            MessageBox.Show("An image must be displayed in order to define the barcode zone.  Please select an image and try again.")
                            btnBarcode.Pushed = False
                            Exit Sub
                        End If
                        tvDocuments.Profile.DocProcOptions.SeparatorType = ExportLib.DocProcessOptions.SeparatorTypes.Barcode
                        ' A new separator replaces any zones defined before.
                        tvDocuments.Separator = New PixBarcodeRef.RecognitionDefPixBarcode2
                        For Each ctl As System.Windows.Forms.Control In Me.Controls
                            ctl.Enabled = False
                        Next
                        ToolBar1.Enabled = True
                        Panel1.Enabled = True
                        Panel1.EnableDraw = True
                        MessageBox.Show("Use the mouse to click and draw a box around the barcode on the image.")
                    Else

                        For Each ctl As System.Windows.Forms.Control In Me.Controls
                            ctl.Enabled = True
                        Next
                        Panel1.EnableDraw = False
                        Panel1.ClearAllRectangles()
                    End If
                Case "btnRotate"
                    Dim f As New frmRotationDialog

                    ' With checkboxes shown, each checked page is selected and its image rotated.
                    ' Every page's thumbnail is refreshed, and the checkboxes are hidden
                    ' afterwards.
                    If Me.tvDocuments.CheckBoxes Then
                        If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            For Each docNode As BatchViewDoc In tvDocuments.Nodes
                                For Each pageNode As BatchViewPage In docNode.Nodes
                                    If pageNode.Checked Then
                                        ' Selecting the page raises AfterSelect, which loads it
                                        ' into Panel1, so the rotation that follows acts on that
                                        ' page.
                                        tvDocuments.SelectedNode = pageNode
                                        Panel1.RotateClockwise(f.SelectedRotationValue)
                                    End If
                                    pageNode.ShowThumbnail(True)
                                Next
                            Next
                            tvDocuments.CheckBoxes = False
                        End If
                    Else
                        ' Rotates the image in the panel and refreshes the thumbnail of the
                        ' selected page, or of the first page when a document is selected.
                        Panel1.RotateClockwise(f.SelectedRotationValue)
                        If TypeOf (Me.tvDocuments.SelectedNode) Is BatchViewPage Then
                            CType(Me.tvDocuments.SelectedNode, BatchViewPage).ShowThumbnail(True)
                        Else
                            CType(CType(tvDocuments.SelectedNode, BatchViewDoc).Nodes(0), BatchViewPage).ShowThumbnail(True)
                        End If
                    End If

                Case "btnImportFile"
                    Try
                        With OpenFileDialog1
                            .DefaultExt = "tif"
                            .CheckFileExists = True
                            .Multiselect = True
                            ' All chosen files go through the same ImportFiles path used for
                            ' drag-and-drop.
                            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then Me.ImportFiles(.FileNames)
                        End With
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        ' Re-enables the form in case the import failed partway.
                        Me.Enabled = True
                    End Try
                Case "btnSaveImageAs"
                    Me.mnuSaveAs_Click(Nothing, Nothing)
                Case "btnSelectScanner"
                    ' Invoke runs SelectScanner on the scanner form's thread and waits for it to
                    ' finish.
                    Dim invoker As New Windows.Forms.MethodInvoker(AddressOf ScanForm1.SelectScanner)
                    Me.ScanForm1.Invoke(invoker)
                Case "btnScannerSettings"

                    Try
                        Me.tvDocuments.AddMethod = BatchView2.AddMode.Append
                        ' The same scan path with the scanner's own UI shown; pages are appended.
                        StartScanThread(TwainLib.Twain.ScannerUIOption.UIEnabled)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try

                Case "btnScriptEditor"
                    ' The engine is created here if it is Nothing.
                    If oScriptEngine Is Nothing Then
                        oScriptEngine = New ScriptEngine(Globals.gSettings.BatchPath, tvDocuments)
                    End If
                    oScriptEngine.LaunchEditor()

                Case "btnSeparatorSettings"
                    Dim fSeparatorSettings As New frmSeparatorSettings
                    ' The dialog is given the profile's DocProcOptions to edit.
                    fSeparatorSettings.Options = Me.tvDocuments.Profile.DocProcOptions
                    fSeparatorSettings.ShowDialog()
                Case "btnClose"
                    Me.Close()
                Case "btnThumbnails"
                    toggleThumbnails()
                Case "btnIgnoreBlankBacks"
                    ' Takes effect at once for the next scan, and is saved to the profile on
                    ' close.
                    tvDocuments.Profile.DocProcOptions.IgnoreBlankBacks = btnIgnoreBlankBacks.Pushed

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Moves 200 pixels between the tree and the image panel. With a tree width of 250, a panel at
    ''' left 260 and a width of 600, turning thumbnails on gives a tree of 450 and a panel at left
    ''' 460 with a width of 400, so the panel's right edge stays at 860. Each call shifts once, so
    ''' it must run exactly once per state change.
    ''' </summary>
    Private Sub toggleThumbnails()
        If btnThumbnails.Pushed Then
            tvDocuments.Width += 200
            Panel1.Width -= 200
            Panel1.Left += 200
        Else
            tvDocuments.Width -= 200
            Panel1.Width += 200
            Panel1.Left -= 200
        End If
        tvDocuments.Thumbnails = btnThumbnails.Pushed
        tvDocuments.RefreshTreeview()
    End Sub
    Private Sub ImageContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageContextMenu.Popup

    End Sub
    ''' <summary>
    ''' Sets blank-page separation from the selected page's file size. The proposed threshold is
    ''' 110% of the size, so a 20000-byte page suggests 22000. Any non-empty answer is stored as the
    ''' threshold and switches separation to BlankPage, while an empty answer or Cancel changes
    ''' nothing.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Try

            If TypeOf (Me.tvDocuments.SelectedNode) Is BatchViewPage Then
                Dim Path As String = Me.sPath & tvDocuments.SelectedNode.Tag.item("filename").ToString
                Dim fi As New System.IO.FileInfo(Path)
                Dim BPThreshold As String

                BPThreshold = InputBox("Current image is " & fi.Length & " bytes.  Blank page threshold will be set to:", "Confirm", fi.Length * 1.1)

                If BPThreshold <> "" Then
                    tvDocuments.Profile.DocProcOptions.BlankPageThreshold = BPThreshold
                    tvDocuments.Profile.DocProcOptions.SeparatorType = ExportLib.DocProcessOptions.SeparatorTypes.BlankPage
                End If

            Else
                MsgBox("Please select a page")
            End If

        Catch ex As Exception
            ' Any exception, whatever its cause, shows the same text as a missing page selection.
            MessageBox.Show("Please select a page")
        End Try
    End Sub


    ''' <summary>
    ''' With checkboxes shown, the document is split at every checked page. Documents and pages are
    ''' walked from last to first, so a split only moves nodes that have already been visited. For
    ''' example, a document with pages 0 to 4, checked at 1 and 3, first splits off pages 3 and 4,
    ''' then pages 1 and 2, and that second new document lands right after the original. Without
    ''' checkboxes, it splits at the selected page and then saves.
    ''' </summary>
    Private Sub DocumentBreakMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentBreakMenuItem.Click
        Try
            If Me.tvDocuments.CheckBoxes Then
                If MessageBox.Show("Are you sure you want to split documents at the selected pages?", "ScanPro", MessageBoxButtons.YesNoCancel) = DialogResult.Yes Then
                    Dim i As Integer
                    For i = tvDocuments.Nodes.Count - 1 To 0 Step -1
                        Dim docNode As BatchViewDoc = CType(tvDocuments.Nodes(i), BatchViewDoc)
                        Dim j As Integer
                        For j = docNode.Nodes.Count - 1 To 0 Step -1
                            Dim pageNode As BatchViewPage = CType(docNode.Nodes(j), BatchViewPage)
                            If pageNode.Checked Then
                                SplitDocumentAtNode(pageNode)
                            End If
                        Next
                    Next
                    tvDocuments.CheckBoxes = False
                End If
            Else
                ' A selected document fails this cast, and the catch reports that no page is
                ' selected.
                SplitDocumentAtNode(CType(Me.tvDocuments.SelectedNode, BatchViewPage))
                tvDocuments.oBatchData.Save()
                UpdateDocPageCounter()
                tvDocuments.SelectedNode.Expand()
            End If
        Catch ex As Exception
            MsgBox("no page selected")
        End Try

    End Sub
    ''' <summary>
    ''' Moves the given page and every page after it into a new document placed after the current
    ''' one. The pass count is fixed when the loop starts: with 5 pages and the page at index 2,
    ''' three passes run. Each pass takes the node at sourceIndex, which is the next page once the
    ''' previous one has left curDocNode.
    ''' </summary>
    Private Sub SplitDocumentAtNode(ByRef SelectedPageNode As BatchViewPage)
        Dim i As Integer
        Dim curDocNode As BatchViewDoc = SelectedPageNode.Parent
        Dim tv As BatchView2 = CType(curDocNode.TreeView, BatchView2)
        Dim docNode As BatchViewDoc
        ' When the current document is the last node, AddDocument gets 0, the same argument
        ' ScanNewDocument uses; otherwise it gets the position right after the current document.
        If tvDocuments.Nodes.Count = SelectedPageNode.Parent.Index + 1 Then
            docNode = tv.AddDocument(0)
        Else
            docNode = tv.AddDocument(SelectedPageNode.Parent.Index + 1)
        End If

        Dim sourceIndex As Integer = SelectedPageNode.Index
        Dim pageNode As BatchViewPage
        For i = sourceIndex To curDocNode.Nodes.Count - 1
            pageNode = CType(curDocNode.Nodes(sourceIndex), BatchViewPage)
            docNode.Drop(pageNode, False)
        Next
        docNode.RefreshPages()
    End Sub
    Private Sub MenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' A right-click shows a menu only on the node that is already selected. A document gets the
    ''' document menu and a page gets the page menu, while clicks elsewhere or on other nodes do
    ''' nothing.
    ''' </summary>
    Private Sub tvDocuments_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvDocuments.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' if the user didnt click in node area(item/text) then keep selected node
            Dim tn As TreeNode = tvDocuments.GetNodeAt(e.X, e.Y)

            If Not tn Is Nothing Then
                If tn.IsSelected Then
                    If TypeOf (tn) Is BatchViewDoc Then
                        ' The first item stays enabled only when a previous document exists, since
                        ' mnuMergeDocument_Click moves the pages into the document before this
                        ' one.
                        Me.TreeviewDocumentMenu.MenuItems(0).Enabled = (Me.tvDocuments.SelectedDocumentNode.Index > 0)
                        Me.TreeviewDocumentMenu.Show(tvDocuments, New System.Drawing.Point(e.X, e.Y))
                    ElseIf TypeOf (tn) Is BatchViewPage Then
                        Me.TreeviewPageMenu.Show(tvDocuments, New System.Drawing.Point(e.X, e.Y))
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows the selected page, or a document's first page, in Panel1, and clears the panel for an
    ''' empty document. Nothing is loaded while the form is disabled for a scan or import.
    ''' </summary>
    Private Sub tvDocuments_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDocuments.AfterSelect
        Try
            'prevent two events firing after a selectedNode have been programatically updated
            ' e.Node cannot be nothing.  only nodes can be selected.
            If Me.Enabled Then
                If TypeOf (e.Node) Is BatchViewDoc Then

                    If e.Node.Nodes.Count > 0 Then
                        ShowImage(Me.sPath & e.Node.Nodes(0).Tag.item("filename").ToString)
                    Else
                        Panel1.ClearImage()
                    End If

                Else
                    ShowImage(Me.sPath & e.Node.Tag.item("filename").ToString)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("error: tvdocuments.afterselect ->" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a drawn box into a barcode recognition zone. Only boxes more than 20 pixels tall and
    ''' more than 100 wide count; any other box is cleared. The zone is then tested on the image,
    ''' linked to an index field the user picks, and added to the tree's barcode separator.
    ''' </summary>
    Private Sub BoxDrawn(ByVal ptMouseDown As System.Drawing.Point, ByVal ptMouseUp As System.Drawing.Point) Handles Panel1.BoxDrawn
        Try
            If ptMouseUp.Y - ptMouseDown.Y > 20 And ptMouseUp.X - ptMouseDown.X > 100 Then
                If ptMouseUp.Y - ptMouseDown.Y > 20 And ptMouseUp.X - ptMouseDown.X > 100 Then
                    Dim zone As New PixBarcodeRef.RecognitionZonePixBarcode2
                    ' The edges are stored as fractions of the picture box size. A box from
                    ' (50,100) to (350,160) on a 1000×800 box gives top 0.125, left 0.05, bottom
                    ' 0.2 and right 0.35.
                    zone.Top = (ptMouseDown.Y / Me.Panel1.picturebox1.Height).ToString
                    zone.Left = (ptMouseDown.X / Me.Panel1.picturebox1.Width).ToString
                    zone.Bottom = (ptMouseUp.Y / Me.Panel1.picturebox1.Height).ToString
                    zone.Right = (ptMouseUp.X / Me.Panel1.picturebox1.Width).ToString

                    ' The result is only reported; when nothing is found, the rectangle is
                    ' cleared, but the zone is still configured and added below.
                    If zone.Evaluate(Me.Panel1.Image) Then
                        MessageBox.Show("Barcode type " & zone.BarcodeType.ToString & " Found: " & zone.RecognizedValue & ".")
                    Else
                        MessageBox.Show("Barcode Not Found.")
                        Panel1.ClearLastRectangle()
                    End If

                    ' The dialog chooses the target field. With no field picked, the zone gets an
                    ' empty name; otherwise it is named "F" & fieldID, matching the index columns.
                    ' "Auto" switches the zone to automatic type detection.
                    Dim f As New frmSelectField(tvDocuments.oBatchData.dsBatchDataset.Tables("ApplicationDefinition"), zone.BarcodeType.ToString())
                    f.ShowDialog()
                    If f.lstFields.SelectedItem Is Nothing Then
                        zone.Name = ""
                    Else
                        zone.Name = "F" & f.lstFields.SelectedItem.item("fieldID").ToString
                        zone.Unique = f.chkUnique.Checked
                    End If
                    If f.cboBarcodeType.SelectedItem = "Auto" Then
                        zone.BarcodeType = ZaldeRix.PixBarcodeType.AUTO
                    End If
                    zone.MaskExpression = f.txtMask.Text
                    Dim separator As PixBarcodeRef.RecognitionDefPixBarcode2 = _
                    CType(tvDocuments.Separator, PixBarcodeRef.RecognitionDefPixBarcode2)
                    ' When the tree has no separator, a new one is created so the zone has
                    ' somewhere to go.
                    If separator Is Nothing Then separator = New PixBarcodeRef.RecognitionDefPixBarcode2
                    ' Text that is not a number throws here and lands in the outer catch before
                    ' the zone is added.
                    separator.PagesPerDocument = CType(f.txtPagesPerDocument.Text, Integer)

                    Try

                        ' When the selected document's row has the zone's column, the recognized
                        ' value is written into it and the node text is refreshed. The zone's
                        ' field also becomes the display field shared by all document nodes. An
                        ' ArgumentException in these steps skips adding the zone.
                        If Me.tvDocuments.SelectedDocumentNode.Tag.table.columns.Contains(zone.Name) Then
                            'if the defined field exists then update data
                            Me.tvDocuments.SelectedDocumentNode.Tag.item(zone.Name) = zone.RecognizedValue
                            Me.tvDocuments.SelectedDocumentNode.RefreshText()
                            BatchViewDoc.sDisplayField = zone.Name
                        End If
                        separator.RecognitionZones.Add(zone)
                        Me.tvDocuments.Separator = separator
                    Catch ex As ArgumentException
                        MsgBox("barcode error: " & ex.Message)
                    End Try
                End If
            Else
                Panel1.ClearLastRectangle()
            End If
        Catch ex As Exception
            MsgBox("frmScan: " & ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Enter moves on to the next document with auto-entry turned on for every field, or validates
    ''' the current one when no next node follows. Focus then goes to IndexPanel.Controls(1), the
    ''' first field, because labels and fields alternate with a label at index 0. The image shown is
    ''' the document's first page.
    ''' </summary>
    Private Sub frmScan_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Dim aCi As IDataEntryBox
                Dim ctlCancel As System.Windows.Forms.TreeViewCancelEventArgs
                If Not tvDocuments.SelectedNode Is Nothing Then
                    If tvDocuments.Nodes.Count > (tvDocuments.SelectedNode.Index + 1) Then
                        For Each aCtl As System.Windows.Forms.Control In IndexPanel.Controls
                            If TypeOf (aCtl) Is IDataEntryBox Then
                                aCi = CType(aCtl, IDataEntryBox)
                                aCi.AutoEntryEnabled = True
                            End If
                        Next
                        tvDocuments.SelectNextDocument()
                    Else
                        ctlCancel = New TreeViewCancelEventArgs(tvDocuments.SelectedNode, False, TreeViewAction.ByKeyboard)
                        Me.ValidateAndUpdateTitle(ctlCancel)
                    End If
                    IndexPanel.Controls(1).Focus()
                    If tvDocuments.SelectedDocumentNode.Nodes.Count > 0 Then
                        Me.ShowImage(Me.sPath & tvDocuments.SelectedDocumentNode.Nodes(0).Tag.item("filename").ToString)
                    Else
                        Me.Panel1.ClearImage()
                    End If
                End If
                e.Handled = True
            Case Keys.F12
                Dim aCi As IDataEntryBox
                Dim ctlCancel As System.Windows.Forms.TreeViewCancelEventArgs
                If Not tvDocuments.SelectedNode Is Nothing Then

                    ' F12 repeats the Enter step through every remaining document until the last
                    ' one is selected, then validates that last one.
                    If MessageBox.Show("are you sure you want to auto-index?", "ScanPro", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        ' The loop stops at the last document, also when a page is selected. If
                        ' SelectNextDocument fails, the handler returns before the final validation.
                        Do Until tvDocuments.Nodes.Count = tvDocuments.SelectedDocumentNode.Index + 1

                            If tvDocuments.Nodes.Count > (tvDocuments.SelectedDocumentNode.Index + 1) Then
                                For Each aCtl As System.Windows.Forms.Control In IndexPanel.Controls
                                    If TypeOf (aCtl) Is IDataEntryBox Then
                                        aCi = CType(aCtl, IDataEntryBox)
                                        aCi.AutoEntryEnabled = True
                                    End If
                                Next
                                If Not tvDocuments.SelectNextDocument() Then Exit Sub
                            End If
                            IndexPanel.Controls(1).Focus()
                            If tvDocuments.SelectedDocumentNode.Nodes.Count > 0 Then
                                Me.ShowImage(Me.sPath & tvDocuments.SelectedDocumentNode.Nodes(0).Tag.item("filename").ToString)
                            Else
                                Me.Panel1.ClearImage()
                            End If
                        Loop

                        ctlCancel = New TreeViewCancelEventArgs(tvDocuments.SelectedNode, False, TreeViewAction.ByKeyboard)
                        Me.ValidateAndUpdateTitle(ctlCancel)
                    End If
                End If
                e.Handled = True

            Case Keys.F9
                ' F9 to F11 are passed to the script engine; F5 reloads the script and is not
                ' marked handled.
                oScriptEngine.KeyF9()
                e.Handled = True

            Case Keys.F10
                oScriptEngine.KeyF10()
                e.Handled = True

            Case Keys.F11

                oScriptEngine.KeyF11()
                e.Handled = True

            Case Keys.F5
                oScriptEngine.LoadScript()

            Case Keys.S
                ' Ctrl+S starts a scan exactly as the New Document button would.
                If e.Control = True Then
                    Me.cmdNewDoc_Click(Nothing, Nothing)
                End If
                e.Handled = True

            Case Keys.E
                ' Ctrl+E closes the form, which runs the closing handler with its export prompt
                ' and save.
                If e.Control = True Then
                    Me.Close()
                    e.Handled = True
                End If
            ' F6 to F8 and every other key do nothing here.
            Case Keys.F6
            Case Keys.F7
            Case Keys.F8
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' The tree reports a missing image, and the panel is cleared so no stale page stays on screen.
    ''' </summary>
    Private Sub HandeNoImage() Handles tvDocuments.NoImage
        Panel1.ClearImage()
    End Sub
    Private Sub SelectedDocChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvDocuments.BeforeSelect
        ' Validation only runs when the selection moves to a different document; the first one
        ' selected (on opening, after an import) is bound without it. Moving between pages of the
        ' current document, or back to its own node, skips validation and keeps the binder position.
        Dim current As BatchViewDoc = tvDocuments.SelectedDocumentNode
        ' The binder moves to the new document's row, or to the row of the page's parent.
        ' CompleteIndexBinding then refreshes the fields on Mono.
        If current Is Nothing OrElse (Not e.Node.Parent Is current And Not e.Node Is current) Then
            ' ValidateAndUpdateTitle leaves e.Cancel as it found it, so a failed validation marks
            ' the document being left red and the selection still moves on.
            If current IsNot Nothing Then ValidateAndUpdateTitle(e)
            If e.Cancel = False Then
                If TypeOf (e.Node) Is BatchViewDoc Then
                    Me.bmIndexBinder.Position = e.Node.Index
                Else
                    Me.bmIndexBinder.Position = e.Node.Parent.Index
                End If
                CompleteIndexBinding()
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only while ValidateChildren runs, so the fields' Validating handlers can tell a
    ''' deliberate validation from a focus change.
    ''' </summary>
    Private validatingIndex As Boolean

    ''' <summary>
    ''' Validates every field with the flag set. On failure, the selected node turns red, and Focus
    ''' is called on each input control of the listed types in order, leaving the last such one
    ''' focused. On success, the node turns black and the document's title text is refreshed from
    ''' its row.
    ''' </summary>
    Private Sub ValidateAndUpdateTitle(ByRef e As System.Windows.Forms.TreeViewCancelEventArgs)
        validatingIndex = True
        Dim valid As Boolean = ValidateChildren()
        validatingIndex = False
        If valid = False Then
            If Not tvDocuments.SelectedNode Is Nothing Then
                tvDocuments.SelectedNode.ForeColor = Color.Red
            End If

            For Each aCtl As Windows.Forms.Control In Me.IndexPanel.Controls
                If TypeOf (aCtl) Is Windows.Forms.MaskedTextBox Or TypeOf (aCtl) Is Windows.Forms.ComboBox Or TypeOf (aCtl) Is Windows.Forms.ListBox Or TypeOf (aCtl) Is Windows.Forms.DateTimePicker Or TypeOf (aCtl) Is Windows.Forms.TextBox Then
                    aCtl.Focus()
                End If
            Next
        Else

            If Not tvDocuments.SelectedNode Is Nothing Then
                tvDocuments.SelectedNode.ForeColor = Color.Black
            End If
            'Updates the Title text on the current folder and 1st child doc
            If Not tvDocuments.SelectedDocumentNode Is Nothing Then
                tvDocuments.SelectedDocumentNode.RefreshText()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Shows an image that is already loaded; any error is reported in a message box instead of
    ''' being thrown.
    ''' </summary>
    Protected Sub ShowImage(ByRef bmp As System.Drawing.Bitmap)
        Try

            Panel1.ShowImage(bmp)

        Catch ex As Exception
            MsgBox("ShowImage(bitmap): " & ex.Message.ToString())
        End Try
    End Sub
    Protected Sub ShowImage(ByVal FilePath As String)
        Try
            If System.IO.File.Exists(FilePath) Then
                ' The extension test is case-sensitive: a name ending in .TIF, for example, goes
                ' to Panel1.ShowFile instead.
                If FilePath.EndsWith(".tif") Or FilePath.EndsWith(".tiff") Or FilePath.EndsWith(".jpg") Then
                    ' GDI+ reads the image from its stream while the bitmap lives: the stream holds
                    ' the file's bytes, and the file stays free to be rewritten (rotate).
                    Dim fstreamPage As New IO.MemoryStream(IO.File.ReadAllBytes(FilePath))
                    Dim bmp As System.Drawing.Bitmap = System.Drawing.Image.FromStream(fstreamPage)
                    ' The bitmap carries its source path in Tag.
                    bmp.Tag = FilePath
                    ShowImage(bmp)
                Else
                    Panel1.ShowFile(FilePath)
                End If

            Else
                ' A missing file clears the panel without showing a message.
                Panel1.ClearImage()
            End If
        Catch ex As OutOfMemoryException
            ' GDI+ reports invalid image data as OutOfMemoryException, so the panel is emptied and
            ' the file is reported as possibly corrupt.
            MessageBox.Show("Error loading image.  Possible file corruption.")
            Me.Panel1.ShowImage(Nothing)
        Catch ex As System.IO.FileNotFoundException
            MessageBox.Show("File not found: " & ex.Message.ToString())
        Catch ex As ArgumentOutOfRangeException
        Catch ex As Exception
            MsgBox("ShowImage(string): " & ex.Message.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Resets the separator and sets whether the scanner UI is shown. It then posts Scan to the
    ''' scanner form's thread with BeginInvoke and returns at once; the form stays disabled until
    ''' ScanComplete runs.
    ''' </summary>
    Protected Sub StartScanThread(ByVal bShowSettings As  _
    TwainLib.Twain.ScannerUIOption)
        tvDocuments.InitSeparator()
        ScanForm1.ShowUI = bShowSettings
        Dim invoker As New Windows.Forms.MethodInvoker(AddressOf ScanForm1.Scan)
        ScanForm1.BeginInvoke(invoker)
        Me.Enabled = False
    End Sub
    ''' <summary>
    ''' May be raised on the scanning thread, so it re-enters itself on the UI thread through
    ''' Invoke. It then re-enables and activates the form and turns the greyscale preview back on if
    ''' a backlog switched it off. Last, it updates the counter.
    ''' </summary>
    Private Sub ScanComplete() Handles ScanForm1.ScanComplete
        If Me.InvokeRequired Then
            Dim invoker As New Windows.Forms.MethodInvoker(AddressOf ScanComplete)
            Me.Invoke(invoker)
        Else
            Me.Enabled = True
            Me.Activate()
            If Not Panel1.picturebox1.ScaleToGrey Then
                Panel1.picturebox1.ScaleToGrey = True
                Me.Refresh()
            End If
            UpdateDocPageCounter()
        End If
    End Sub
    ''' <summary>
    ''' Counts rows in Tables(1) as documents and rows in Tables(2) as pages, giving text such as
    ''' "Docs: 3  Pages: 12".
    ''' </summary>
    Private Sub UpdateDocPageCounter()
        lblCounter.Text = "Docs: " & tvDocuments.oBatchData.dsBatchDataset.Tables(1).Rows.Count & "  Pages: " & tvDocuments.oBatchData.dsBatchDataset.Tables(2).Rows.Count
    End Sub
    ''' <summary>
    ''' On the scanning thread, it counts the image as pending and posts itself to the UI thread. On
    ''' the UI thread, it shows the page, inserts it into the tree, rereads the index fields, and
    ''' saves the page when it has a Tag, refreshing its thumbnail if thumbnails are on. Then it
    ''' counts the image as done.
    ''' </summary>
    Private Sub GetImage(ByVal hbitmap As IntPtr) Handles ScanForm1.ImageReady
        If Me.InvokeRequired Then
            ImageQueueCount = System.Threading.Interlocked.Increment(ImageQueueCount)
            Dim da As New GetImageDelegate(AddressOf GetImage)
            Me.BeginInvoke(da, hbitmap)
        Else
            ' The count still includes this image. At 1, only this page is waiting, so greyscale
            ' is used if the profile asks for it; at 2 or more, scanning is ahead of the display
            ' and greyscale is turned off.
            If ImageQueueCount < 2 And tvDocuments.Profile.ScanningOptions.ViewGreyscaleWhileScanning Then
                Panel1.picturebox1.ScaleToGrey = True
            Else
                Panel1.picturebox1.ScaleToGrey = False
            End If

            Dim img As Bitmap = tw.GetBitmapFromHandle(hbitmap)
            ShowImage(img)

            Refresh()
            tvDocuments.insert(img)
            ReadIndexValues() ' a barcode zone may have filled a field

            If Not img.Tag Is Nothing Then
                Panel1.SaveImage()
                If btnThumbnails.Pushed Then tvDocuments.GetLatestPageNode.ShowThumbnail(False)
            End If

            ImageQueueCount = System.Threading.Interlocked.Decrement(ImageQueueCount)
        End If
    End Sub
    ''' <summary>
    ''' Does the same work as GetImage for scanners that deliver a Bitmap instead of a handle.
    ''' </summary>
    Private Sub GetImagefromBitmap(ByVal img As System.Drawing.Bitmap) Handles ScanForm1.bitmapReady
        If Me.InvokeRequired Then
            ImageQueueCount = System.Threading.Interlocked.Increment(ImageQueueCount)
            Dim da As New GetImagefromBitmapDelegate(AddressOf GetImagefromBitmap)
            Me.BeginInvoke(da, img)
        Else
            If ImageQueueCount < 2 And tvDocuments.Profile.ScanningOptions.ViewGreyscaleWhileScanning Then
                Panel1.picturebox1.ScaleToGrey = True
            Else
                Panel1.picturebox1.ScaleToGrey = False
            End If
            ShowImage(img)

            Refresh()
            tvDocuments.insert(img)
            ReadIndexValues() ' a barcode zone may have filled a field

            If Not img.Tag Is Nothing Then
                Panel1.SaveImage()
                If btnThumbnails.Pushed Then tvDocuments.GetLatestPageNode.ShowThumbnail(False)
            End If

            ImageQueueCount = System.Threading.Interlocked.Decrement(ImageQueueCount)
        End If
    End Sub

    ''' <summary>
    ''' Moves every page of the selected document to the end of the previous document and deletes
    ''' the emptied document. The menu item is enabled only when a previous document exists. The
    ''' pages are gathered and detached from the tree first, then handed to PutPageNode one by one.
    ''' </summary>
    Private Sub mnuMergeDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMergeDocument.Click
        Dim PreviousDocNode As BatchViewDoc
        PreviousDocNode = CType(tvDocuments.Nodes(tvDocuments.SelectedDocumentNode.Index - 1), BatchViewDoc)
        Dim pageCollection As New Microsoft.VisualBasic.Collection

        Do Until tvDocuments.SelectedNode.Nodes.Count = 0
            pageCollection.Add(tvDocuments.SelectedNode.Nodes(0))
            tvDocuments.SelectedNode.Nodes.RemoveAt(0)
        Loop

        For Each pageNode As BatchViewPage In pageCollection
            PreviousDocNode.PutPageNode(-1, pageNode)
        Next
        CType(Me.tvDocuments.SelectedNode, BatchViewDoc).Delete()
    End Sub

    ''' <summary>
    ''' Commits the index controls' edits to the current row. .NET's EndCurrentEdit reads the bound
    ''' controls first; Mono's does not, so each binding writes its value before it.
    ''' </summary>
    Private Sub EndIndexEdit()
        ' Called before closing and before a key-reference lookup, so the values typed into the
        ' fields reach the row.
        For Each fieldBinding As Binding In bmIndexBinder.Bindings
            fieldBinding.WriteValue()
        Next
        bmIndexBinder.EndCurrentEdit()
    End Sub

    ''' <summary>
    ''' Mono never raises Binding.BindingComplete: once the index controls show another row, each
    ''' gets the control-update completion .NET sends (it enables the control and applies auto-entry).
    ''' </summary>
    Private Sub CompleteIndexBinding()
        ' On .NET the Mono.Runtime type does not exist, and the framework raises BindingComplete
        ' itself.
        If Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        ' The fields are reloaded from the new row first, so the completion sees the values they
        ' now show.
        ReadIndexValues()
        For Each box As IDataEntryBox In IndexPanel.Controls.OfType(Of IDataEntryBox)()
            ' The first binding of each data-entry box is used to build the completion event.
            Dim fieldBinding As Binding = CType(box, Control).DataBindings(0)
            box.BindingComplete(fieldBinding, New BindingCompleteEventArgs(fieldBinding, BindingCompleteState.Success, BindingCompleteContext.ControlUpdate))
        Next
    End Sub

    ''' <summary>
    ''' The index controls show the current row again: Mono's bound controls don't follow values the
    ''' program writes into it (a new document, a barcode zone, a key-reference lookup), and would
    ''' write their stale text back.
    ''' </summary>
    Private Sub ReadIndexValues()
        ' Pushes each bound column's current value into its control.
        For Each fieldBinding As Binding In bmIndexBinder.Bindings
            fieldBinding.ReadValue()
        Next
    End Sub

    ''' <summary>
    ''' Handles KeyReferenceLookup from fields with option bit 64. It commits the typed key, passes
    ''' the selected document's row from DocumentsSorted and the application ID to the transfer
    ''' manager, then rereads the fields so that any values written into the row appear.
    ''' </summary>
    Private Sub LookupKeyReference()
        EndIndexEdit()
        AXTransferMan.KeyRefLookup(tvDocuments.oBatchData.DocumentsSorted(Me.tvDocuments.SelectedDocumentNode.Index), tvDocuments.oBatchData.ApplicationID)
        ReadIndexValues()

    End Sub

    Private Sub TreeviewPageMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeviewPageMenu.Popup

    End Sub
End Class
