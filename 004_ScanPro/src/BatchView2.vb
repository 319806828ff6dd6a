' Shows a scan batch as a two-level tree: each top-level node is a document tied to a row of the
' dataset's Tables(1), and its children are pages tied to rows of Tables(2). Scanned bitmaps enter
' through insert, which drops blank backs, lets the separator decide whether a sheet starts a new
' document, adds the page row, names its image file and saves. InsertFile does the same for a file
' already on disk. Drag-and-drop and the Delete key edit the tree and save the batch, and F5
' rebuilds it. BatchData, FilePath and Profile must be set before RefreshTreeview, insert or
' Separator are used, since each reads them without checks.
Option Explicit On

Imports DMCore
Imports ExportLib
Imports Recognition

Public Class BatchView2
    Inherits System.Windows.Forms.TreeView


    ''' <summary>
    ''' Insert is 0 and Append is 1; the mode is stored as a plain Integer and compared with these
    ''' literals.
    ''' </summary>
    Public Enum AddMode
        Insert
        Append
    End Enum

    ''' <summary>
    ''' Folder prefix for page images; file names are appended to it directly, so it must end with a
    ''' path separator.
    ''' </summary>
    Private sPath As String
    ''' <summary>
    ''' Decides in insert whether a sheet starts a new document; Nothing means pages go to the
    ''' selected document. The Separator getter fills it on first read.
    ''' </summary>
    Private oSeparator As IRecognitionDefBase
    ''' <summary>
    ''' Holds an AddMode value; insert and InsertFile switch it to Append, and nothing in this class
    ''' switches it back.
    ''' </summary>
    Private iAddmode As Integer
    ''' <summary>
    ''' Raised when the Delete key targets the selected node, before the user is asked to confirm.
    ''' </summary>
    Event NoImage()
    ''' <summary>
    ''' Evaluated on each bitmap before the separator; a True result discards the sheet.
    ''' InitSeparator replaces it and sets its threshold.
    ''' </summary>
    Private oBlankBackProcessor As New Recognition.PreProcessor
    Public oBatchData As BatchData
    ''' <summary>
    ''' Built by drawcursor from the dragged node's text and shown by GiveFeedback during a move.
    ''' </summary>
    Private textcursor As System.Windows.Forms.Cursor
    ''' <summary>
    ''' Cache for RequiredFields; built once and never cleared in this class.
    ''' </summary>
    Private colrequiredFields As Collection
    Private m_Profile As ProfileGroup
    ''' <summary>
    ''' Set by insert to the page it added, or Nothing when the sheet was skipped; read through
    ''' GetLatestPageNode.
    ''' </summary>
    Private LatestAddedPage As BatchViewPage
    ''' <summary>
    ''' When True, RefreshTreeview keeps an 85 by 110 image list and starts the thumbnail worker.
    ''' </summary>
    Property Thumbnails As Boolean

    Sub New()
        MyBase.New()

        ' Required by the Windows Form Designer
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Property Profile() As ProfileGroup
        Get
            Return m_Profile
        End Get
        Set(ByVal Value As ProfileGroup)
            m_Profile = Value
        End Set
    End Property


    ''' <summary>
    ''' Moves the selection to the document after the one holding the current selection, returning
    ''' True only after a real move. On the last document it reselects that document node, so a
    ''' selected page is replaced by its document, and returns False.
    ''' </summary>
    Public Function SelectNextDocument() As Boolean
        If SelectedDocumentNode Is Nothing Then Return False
        If Me.Nodes.Count > SelectedDocumentNode.Index + 1 Then
            Dim lLast As Long = SelectedDocumentNode.Index
            SelectedNode = Me.Nodes(SelectedDocumentNode.Index + 1)
            If SelectedNode.Index > lLast Then
                Return True
            End If
        Else
            SelectedNode = Me.Nodes(SelectedDocumentNode.Index)
        End If
        Return False
    End Function

    Private Sub nodeclicked(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles MyBase.NodeMouseClick
        ' The comparisons test for exact equality, so only Shift alone or Ctrl alone toggles
        ' check-box mode; Shift+Ctrl does nothing. Entering the mode also checks the clicked node,
        ' and leaving it hides every box.
        If (Control.ModifierKeys = Keys.Shift Or _
            Control.ModifierKeys = Keys.Control) And _
            (e.Button = Windows.Forms.MouseButtons.Left) Then

            If CheckBoxes Then
                CheckBoxes = False
            Else
                CheckBoxes = True
                e.Node.Checked = True
            End If
        End If

    End Sub


    Private Sub NodeChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyBase.AfterCheck
        ' Checks set from code arrive with Action Unknown and are skipped, so the child checks set
        ' below do not re-enter this branch. Checking a document checks all its pages; unchecking
        ' leaves them as they are.
        If e.Action <> TreeViewAction.Unknown Then
            If Me.CheckBoxes Then
                If TypeOf e.Node Is BatchViewDoc Then
                    If e.Node.Checked Then
                        For Each tnode As TreeNode In e.Node.Nodes
                            tnode.Checked = True
                        Next
                    End If

                End If
            End If
        End If

    End Sub

    Private Sub BatchView2_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragOver
        Dim targetPoint As Point
        Dim targetNode As TreeNode
        targetPoint = Me.PointToClient(New Point(e.X, e.Y))
        targetNode = Me.GetNodeAt(targetPoint)
        ' Selecting the node under the pointer highlights the drop target; over empty space it
        ' clears the selection.
        Me.SelectedNode = targetNode


    End Sub

    Private Sub tvDocuments_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles MyBase.ItemDrag

        Try

            'Draw the drag cursor and initiate the DragDrop
            drawcursor(e.Item.Text, Me.Font)
            ' DoDragDrop blocks until the drop ends; the node itself is the data, so DragDrop
            ' finds it under its type's full name.
            Me.DoDragDrop(e.Item, DragDropEffects.Move)
        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub tvDocuments_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter

        Try
            ' Every drag entering the tree is accepted as a move; DragDrop then ignores data that
            ' is not a page node.
            e.Effect = DragDropEffects.Move


        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try


    End Sub

    Private Sub GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs) Handles MyBase.GiveFeedback
        ' The default cursor is replaced by the text cursor only during a move; other effects keep
        ' the system cursors.
        If e.Effect = DragDropEffects.Move Then
            e.UseDefaultCursors = False
            Cursor.Current = textcursor
        End If
    End Sub

    ''' <summary>
    ''' Measures the text on a throwaway 1 by 1 bitmap, then draws it in black on a gray bitmap of
    ''' the measured size and turns that into a cursor. A measurement of 42.6 by 13.8 gives a 43 by
    ''' 14 bitmap, since CInt rounds.
    ''' </summary>
    Public Sub drawcursor(ByVal text As String, ByVal fnt As Font)
        Dim bmp1 As New Bitmap(1, 1)
        Dim someSize As SizeF
        someSize = Graphics.FromImage(bmp1).MeasureString(text, fnt)
        bmp1 = New Bitmap(CInt(someSize.Width), CInt(someSize.Height))
        Dim curG As Graphics = Graphics.FromImage(bmp1)
        curG.Clear(System.Drawing.Color.Gainsboro)
        curG.DrawString(text, fnt, Brushes.Black, 0.0F, 0.0F)
        curG.Dispose()
        ' GetHicon makes an icon handle apart from the bitmap, so the bitmap can be disposed right
        ' after the cursor is built.
        Me.textcursor = New System.Windows.Forms.Cursor(bmp1.GetHicon)
        bmp1.Dispose()
    End Sub

    Private Sub tvDocuments_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop

        Try
            ' With autoConvert False only a dragged BatchViewPage matches; a dragged document
            ' falls through and nothing happens.
            If e.Data.GetDataPresent("ScanPro.BatchViewPage", False) Then
                Dim targetPoint As Point
                Dim targetNode As TreeNode
                Dim draggedNode As TreeNode
                targetPoint = CType(sender, System.Windows.Forms.TreeView).PointToClient(New Point(e.X, e.Y))
                targetNode = CType(sender, System.Windows.Forms.TreeView).GetNodeAt(targetPoint)


                draggedNode = CType(e.Data.GetData("ScanPro.BatchViewPage"), System.Windows.Forms.TreeNode)

                If Not targetNode Is Nothing Then
                    Dim oDragPageNode As BatchViewPage = draggedNode
                    If TypeOf targetNode Is BatchViewDoc Then
                        Dim oNodeTarget As BatchViewDoc = targetNode

                        ' Several pages move only in check-box mode, when at least one page is
                        ' checked and the dragged page is itself checked; otherwise just the
                        ' dragged page moves. The checked list includes every page of a checked
                        ' document.
                        If CheckBoxes And GetCheckedPageNodes.Count > 0 And oDragPageNode.Checked Then

                            For Each pagenode As BatchViewPage In GetCheckedPageNodes()
                                ' Dropping on a document calls Drop with True as its second
                                ' argument; dropping on a page uses the one-argument form.
                                oNodeTarget.Drop(pagenode, True)
                            Next

                        Else
                            oNodeTarget.Drop(oDragPageNode, True)
                        End If
                        Me.CheckBoxes = False
                    Else
                        Dim oNodeTarget As BatchViewPage = targetNode
                        If CheckBoxes And GetCheckedPageNodes.Count > 0 And oDragPageNode.Checked Then

                            For Each pagenode As BatchViewPage In GetCheckedPageNodes()
                                oNodeTarget.Drop(pagenode)
                            Next

                        Else
                            oNodeTarget.Drop(oDragPageNode)
                        End If
                        Me.CheckBoxes = False

                    End If

                    ' Saved once after every page has moved, then the dragged page is selected
                    ' again.
                    Me.oBatchData.Save()

                    Me.SelectedNode = oDragPageNode

                End If

            End If
        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try


    End Sub


    Private Sub tvDocuments_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Select Case e.KeyCode

                Case Keys.Delete
                    If Me.CheckBoxes Then
                        ' Only Yes deletes; No and Cancel both leave the tree untouched.
                        If MessageBox.Show("Are you sure you want to delete all the checked documents / pages?", "ScanPro", MessageBoxButtons.YesNoCancel) = DialogResult.Yes Then


                            ' Pages go first, including every page of a checked document, then the
                            ' checked documents themselves; the batch is saved once at the end.
                            For Each pageNode As BatchViewPage In GetCheckedPageNodes()
                                pageNode.Delete()
                            Next

                            For Each docNode As BatchViewDoc In GetCheckedDocumentNodes()
                                docNode.Delete()
                            Next
                            Me.oBatchData.Save()

                            Me.CheckBoxes = False
                        End If

                    Else

                        If Not Me.SelectedNode Is Nothing Then
                            ' NoImage is raised before the question, so it fires even when the
                            ' user answers No.
                            RaiseEvent NoImage()
                            If TypeOf Me.SelectedNode Is BatchViewDoc Then
                                Dim oBatchDoc As BatchViewDoc = Me.SelectedNode
                                ' Index + 1 turns the zero-based node position into the number
                                ' shown, so the third document reads "Document 3".
                                If MessageBox.Show("Are you sure you want to delete Document " & _
                                                oBatchDoc.Index + 1 & " and all it's pages?", "Question", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                                    oBatchDoc.Delete()
                                End If


                            ElseIf TypeOf Me.SelectedNode Is BatchViewPage Then
                                Dim oBatchPage As BatchViewPage = Me.SelectedNode
                                If MessageBox.Show("Are you sure you want to delete page " & _
                                    oBatchPage.Index + 1 & "?", "Question", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                                    oBatchPage.Delete()
                                End If
                            End If
                            ' Save runs whatever the user answered.
                            Me.oBatchData.Save()

                        End If

                    End If

                Case Keys.F5
                    Me.RefreshTreeview()

            End Select

        Catch ex As Exception
            ' Any exception in this handler, including one from the F5 branch, shows this delete
            ' message.
            MessageBox.Show("Error during delete.  Please re-select and try again.")
        End Try
    End Sub

    ''' <summary>
    ''' Walks every document and its pages; a page is returned when it or its document is checked.
    ''' Returns a one-based VB Collection, empty when nothing is checked. Each top-level node is
    ''' cast to BatchViewDoc and each child to BatchViewPage.
    ''' </summary>
    Private Function GetCheckedPageNodes() As Collection
        Dim oPageNodesToReturn As New Collection
        For Each tNode As BatchViewDoc In Me.nodes
            For Each pageNode As BatchViewPage In tNode.Nodes
                If pageNode.Checked Or tNode.Checked Then
                    oPageNodesToReturn.Add(pageNode)
                End If
            Next

        Next

        Return oPageNodesToReturn

    End Function
    ''' <summary>
    ''' Top-level documents whose own box is checked, in tree order.
    ''' </summary>
    Private Function GetCheckedDocumentNodes() As Collection
        Dim oNodesToReturn As New Collection
        For Each tNode As BatchViewDoc In Me.nodes
            If tNode.Checked Then
                oNodesToReturn.Add(tNode)
            End If
        Next
        Return oNodesToReturn
    End Function


    Public Sub tvDocuments_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles MyBase.BeforeSelect

    End Sub

    ''' <summary>
    ''' Accordion behaviour: selecting a collapsed document collapses every other document and
    ''' expands it, matching nodes by Index. Selecting a page, or a document already expanded,
    ''' changes nothing.
    ''' </summary>
    Private Sub tvDocuments_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyBase.AfterSelect
        If Not e Is Nothing Then
            If TypeOf e.Node Is BatchViewDoc Then
                If Not e.Node.IsExpanded Then
                    For Each tNode As TreeNode In Me.Nodes
                        If tNode.Index <> e.Node.Index Then
                            tNode.Collapse()
                        Else
                            tNode.Expand()
                        End If

                    Next

                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds every document node from the document table's DefaultView, so their order follows
    ''' that view's sort, then reselects the earlier document by position. Only the document is
    ''' remembered: a selected page comes back as its parent document, expanded.
    ''' </summary>
    Public Sub RefreshTreeview()
        Dim iNodeIndex As Integer = -1
        Dim dr As DataRowView
        Try
            If Not Me.SelectedNode Is Nothing Then
                iNodeIndex = Me.SelectedDocumentNode.Index
            End If
            Me.Nodes.Clear()
            Dim sSeparatorName As String = ""

            If Thumbnails Then
                If Me.ImageList Is Nothing Then
                    Dim oImageList As New ImageList
                    ' Thumbnails are 85 by 110 pixels at 32-bit depth with the ReceiptThumbnail
                    ' image under that key; an existing image list is kept as it is.
                    oImageList.ImageSize = New System.Drawing.Size(85, 110)
                    oImageList.ColorDepth = ColorDepth.Depth32Bit
                    oImageList.Images.Add("ReceiptThumbnail", My.Resources.ReceiptThumb)
                    Me.ImageList = oImageList
                End If
            Else
                Me.ImageList = Nothing
                ' Without images the indent is capped at 19; smaller values are kept.
                If Me.Indent > 19 Then
                    Me.Indent = 19
                End If
            End If

            ' Reading Separator here may run InitSeparator. A zonal separator names documents
            ' after its zone at index 1; otherwise the name is "F" and the FieldID of the first
            ' ApplicationDefinition row, so FieldID 5 gives "F5". With neither, the name stays
            ' empty.
            If TypeOf (Me.Separator) Is IRecognitionDefZonal Then
                Dim oRecogDef As IRecognitionDefZonal = oSeparator
                If oRecogDef.RecognitionZones.Count > 0 Then
                    sSeparatorName = oRecogDef.RecognitionZones(1).Name
                End If

            Else
                If oBatchData.dsBatchDataset.Tables("ApplicationDefinition").Rows.Count > 0 Then
                    sSeparatorName = "F" & oBatchData.dsBatchDataset.Tables("ApplicationDefinition").Rows(0).Item("FieldID")

                End If

            End If


            For Each dr In Me.oBatchData.dsBatchDataset.Tables(1).DefaultView
                Dim newNode As New ScanPro.BatchViewDoc(dr.Row, sPath, sSeparatorName)
                Me.Nodes.Add(newNode)
            Next
            If iNodeIndex > -1 Then
                Me.SelectedNode = Me.Nodes(iNodeIndex)
                Me.Nodes(iNodeIndex).Expand()
            End If

            ' A rebuild always ends check-box mode, then recolours documents by their required
            ' fields and, with thumbnails on, starts the thumbnail worker.
            Me.CheckBoxes = False
            verifyRequiredFields()
            If Me.Thumbnails Then Me.BackgroundWorker1.RunWorkerAsync()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one scanned sheet in this order: demo limit, blank-back check, separator check (which
    ''' may open a new document and may drop the sheet), choice of target document, page row, file
    ''' name, save. LatestAddedPage is cleared first so GetLatestPageNode shows whether a page was
    ''' added.
    ''' </summary>
    Public Sub insert(ByRef bmap As System.Drawing.Bitmap)
        Dim oTempPage As BatchViewPage
        Dim oTempdoc As BatchViewDoc
        Dim iPlace As Integer
        LatestAddedPage = Nothing
        If Not gLicense.Validated Then
            ' GetNodeCount(True) counts documents and pages together, so 2 documents holding 19
            ' pages give 21 and the sheet is refused.
            If Me.GetNodeCount(True) > 20 Then
                MessageBox.Show("demo license limited to 20 images.")
                Exit Sub
            End If
        End If

        If oBlankBackProcessor.Evaluate(bmap) Then
            Exit Sub
        End If

        If oSeparator Is Nothing Then
            oTempdoc = Me.SelectedDocumentNode

        Else
            ' When the separator fires, a new document is appended and selected. For a zonal
            ' separator each non-empty recognized value goes into the document row's column named
            ' after the zone, if it exists; only the zone at position 1 sets the node text, so an
            ' empty first zone leaves the text unchanged even when later zones have values.
            If oSeparator.Evaluate(bmap) Then
                oTempdoc = AddDocument(0)
                If TypeOf oSeparator Is IRecognitionDefZonal Then
                    Dim oDef As IRecognitionDefZonal = oSeparator
                    Dim iIndex As Integer = 1
                    For Each assignValue As IRecognitionZone In oDef.RecognitionZones
                        If assignValue.RecognizedValue <> "" Then
                            Dim dr As DataRow = oTempdoc.Tag
                            Try
                                If dr.Table.Columns.Contains(assignValue.Name) Then
                                    dr.Item(assignValue.Name) = assignValue.RecognizedValue
                                    If iIndex = 1 Then
                                        oTempdoc.Text = assignValue.RecognizedValue
                                    End If

                                End If

                            Catch myex As ArgumentException
                                MsgBox("barcode error: " & myex.Message)
                            End Try

                        End If
                        iIndex += 1
                    Next
                End If
                ' After a separator, pages append to the new document instead of going before the
                ' selected page.
                Me.iAddmode = 1
                ' With IgnoreSeparatorPages set the separator sheet itself is not kept; the new
                ' document stays empty until the next sheet.
                If m_Profile.DocProcOptions.IgnoreSeparatorPages Then

                    Exit Sub

                End If
            Else
                oTempdoc = Me.SelectedDocumentNode
            End If
        End If

        ' For an empty tree or no selection, a document is created or the last one selected, and
        ' the page goes there.
        If Me.Nodes.Count = 0 Then oTempdoc = AddDocument(0)
        If Me.SelectedDocumentNode Is Nothing Then
            SelectLastDocument()
            oTempdoc = SelectedNode
        End If
        oTempPage = New BatchViewPage(oBatchData.dsBatchDataset.Tables(2), sPath)
        iPlace = -1
        ' In Insert mode with a page selected, the new page goes at that page's zero-based
        ' position: a selected page with Ordinal 3 gives iPlace 2. Otherwise -1 is passed.
        If TypeOf SelectedNode Is BatchViewPage And iAddmode = 0 Then
            iPlace = (SelectedNode.Tag.item("Ordinal") - 1)
        End If
        oTempdoc.PutPageNode(iPlace, oTempPage)

        ' Bitmaps with a two-entry palette or the grayscale palette flag get a .tif name, others
        ' .jpg; the name is the page id padded to eight digits, so page id 42 gives 00000042.tif.
        If bmap.Palette.Entries.Length = 2 Or bmap.Palette.Flags = Drawing.Imaging.PaletteFlags.GrayScale Then
            'is bitonal
            oTempPage.Tag.item("filename") = Format(oTempPage.Tag.item("pageid"), "00000000") & ".tif"
        Else
            'is color
            oTempPage.Tag.item("filename") = Format(oTempPage.Tag.item("pageid"), "00000000") & ".jpg"
        End If

        ' The full target path goes into the bitmap's Tag; the bitmap is not written to disk here.
        bmap.Tag = sPath & oTempPage.Tag.item("filename")
        LatestAddedPage = oTempPage

        oBatchData.Save()

    End Sub


    ''' <summary>
    ''' Adds an existing image file as a new one-page document, copied into the batch folder under
    ''' the page id with its own extension: page id 7 and scan.pdf give 00000007.pdf. Skips the
    ''' blank-back and separator checks and leaves LatestAddedPage unchanged. With no Try here, a
    ''' failing copy, such as one whose target already exists, reaches the caller.
    ''' </summary>
    Public Sub InsertFile(ByVal sFilePath As String)

        If Not gLicense.Validated Then
            If Me.GetNodeCount(True) > 20 Then
                MessageBox.Show("demo license limited to 20 images.")
                Exit Sub
            End If
        End If

        Dim oTempdoc As BatchViewDoc
        oTempdoc = AddDocument(0)

        ' Switches later insert calls to Append. AddDocument has already selected the new
        ' document, so the check below normally finds it.
        iAddmode = 1
        If SelectedDocumentNode Is Nothing Then
            SelectLastDocument()
            oTempdoc = SelectedNode
        End If
        Dim oTempPage As BatchViewPage
        oTempPage = New BatchViewPage(oBatchData.dsBatchDataset.Tables(2), sPath)
        oTempdoc.PutPageNode(-1, oTempPage)


        Dim sNewFileName As String = Format(oTempPage.Tag.item("pageid"), "00000000") & IO.Path.GetExtension(sFilePath)
        System.IO.File.Copy(sFilePath, sPath & sNewFileName)
        oTempPage.Tag.item("filename") = sNewFileName
        oBatchData.Save()
    End Sub

    Public Sub SelectLastDocument()
        If Me.Nodes.Count > 0 Then
            Me.SelectedNode = Me.Nodes(Me.Nodes.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Any nonzero Position inserts the row and node at that position, sets Ordinal to Position and
    ''' renumbers every document through RefreshOrdinal. Each new row is attached to the first row
    ''' of Tables(0), which must exist. The new node is selected before returning, which runs the
    ''' accordion logic in AfterSelect.
    ''' </summary>
    Public Function AddDocument(ByVal Position As Long) As BatchViewDoc
        Dim DR As DataRow = oBatchData.dsBatchDataset.Tables(1).NewRow
        ' Position 0 means append, not insert at the top. The ordinal is read before the node is
        ' added, so with 3 documents the new one gets 4. It is set before the row is added, so the
        ' row joins the index binder's ordinal-sorted view at its end and the current row stays.
        If Position = 0 Then
            DR.Item("Ordinal") = Me.Nodes.Count + 1
            oBatchData.dsBatchDataset.Tables(1).Rows.Add(DR)

        Else
            oBatchData.dsBatchDataset.Tables(1).Rows.InsertAt(DR, Position)
            DR.Item("Ordinal") = Position

        End If
        DR.SetParentRow(oBatchData.dsBatchDataset.Tables(0).Rows(0))
        Dim sSeparatorName As String = ""
        ' Same naming rule as RefreshTreeview, but the field is read directly, so an unset
        ' separator is not built here.
        If TypeOf Me.oSeparator Is IRecognitionDefZonal Then
            Dim oRecogDef As IRecognitionDefZonal = Me.oSeparator
            If oRecogDef.RecognitionZones.Count > 0 Then
                sSeparatorName = oRecogDef.RecognitionZones(1).Name
            End If
        Else
            If oBatchData.dsBatchDataset.Tables("ApplicationDefinition").Rows.Count > 0 Then

                sSeparatorName = "F" & Me.oBatchData.dsBatchDataset.Tables("ApplicationDefinition").Rows(0).Item("FieldID")
            End If

        End If


        Dim oNewDoc As New ScanPro.BatchViewDoc(DR, sPath, sSeparatorName)

        If Position = 0 Then
            Me.Nodes.Add(oNewDoc)
        Else
            Me.Nodes.Insert(Position, oNewDoc)

            Dim oTempDoc As BatchViewDoc
            For Each oTempDoc In Me.Nodes
                oTempDoc.RefreshOrdinal()

            Next

        End If
        SelectedNode = oNewDoc
        Return oNewDoc


    End Function


    ''' <summary>
    ''' Rebuilds the separator and blank-back processor from the profile's DocProcOptions, so
    ''' Profile must be set first. Without DocProcOptions it stops with no separator and a processor
    ''' on its default threshold. A separator type other than Blank, Barcode or FixedPages also
    ''' leaves the separator Nothing, and insert then adds every sheet to the selected document.
    ''' </summary>
    Public Sub InitSeparator()
        Me.oSeparator = Nothing
        Me.oBlankBackProcessor = New Recognition.PreProcessor
        If Me.m_Profile.DocProcOptions Is Nothing Then Exit Sub
        If Me.m_Profile.DocProcOptions.SeparatorType = DocProcessOptions.SeparatorTypes.Blank Then
            Dim oSep As New Recognition.RecognitionDefBlank
            oSep.BlankPageThreshold = Me.m_Profile.DocProcOptions.BlankPageThreshold
            oSeparator = oSep
        ElseIf Me.m_Profile.DocProcOptions.SeparatorType = DocProcessOptions.SeparatorTypes.Barcode Then
            oSeparator = m_Profile.RecognitionDefinition
        ElseIf Me.m_Profile.DocProcOptions.SeparatorType = DocProcessOptions.SeparatorTypes.FixedPages Then
            Dim oSep As New Recognition.RecognitionDefFixedPages
            oSep.PagesPerDocument = m_Profile.DocProcOptions.FixedPages
            oSeparator = oSep

        End If

        ' The blank-back processor reuses BlankPageThreshold; with IgnoreBlankBacks off its
        ' threshold is 0.
        If Me.m_Profile.DocProcOptions.IgnoreBlankBacks Then
            oBlankBackProcessor.Threshold = Me.m_Profile.DocProcOptions.BlankPageThreshold
        Else
            oBlankBackProcessor.Threshold = 0
        End If

    End Sub

    ''' <summary>
    ''' Exposes iAddmode; insert reads it to choose between placing a page at the selected page's
    ''' position and appending.
    ''' </summary>
    Property AddMethod() As AddMode
        Get
            Return iAddmode
        End Get
        Set(ByVal Value As AddMode)
            Me.iAddmode = Value
        End Set
    End Property

    Public Property BatchData() As BatchData
        Get
            Return oBatchData
        End Get
        Set(ByVal Value As BatchData)
            Me.oBatchData = Value
        End Set
    End Property

    Public Sub SeparateDocuments()

    End Sub

    ''' <summary>
    ''' Checks every document without stopping at the first failure, so each node gets its colour;
    ''' returns False if any document lacks a required field.
    ''' </summary>
    Function verifyRequiredFields() As Boolean

        Dim colFieldsWithValues As New Collection

        Dim bToreturn As Boolean = True

        For Each oNode As System.Windows.Forms.TreeNode In Me.Nodes
            If verifyRequiredFields(oNode) = False Then
                bToreturn = False
            End If

        Next

        Return bToreturn

    End Function

    ''' <summary>
    ''' A field counts as missing only when its value is DBNull, so empty strings pass. tNode.Tag
    ''' must be a DataRow with every required column. Red marks a failing document, black a complete
    ''' one.
    ''' </summary>
    Function verifyRequiredFields(ByVal tNode As TreeNode) As Boolean

        Dim bToreturn As Boolean = True


        For Each sValue As String In Me.RequiredFields
            If tNode.Tag.Item(sValue) Is System.DBNull.Value Then
                bToreturn = False
            End If
        Next

        If bToreturn Then
            tNode.ForeColor = Color.Black
        Else
            tNode.ForeColor = Color.Red
        End If


        Return bToreturn


    End Function

    ''' <summary>
    ''' Fields whose options value has bit 8 set are dates. Returns False at the first document row
    ''' holding one later than today; null values are skipped and a date equal to today passes.
    ''' </summary>
    Function VerifyNoFutureDates() As Boolean
        'Check for future dates
        Dim colOptionFields As New Collection
        For Each odr As DataRow In Me.BatchData.dsBatchDataset.Tables("ApplicationDefinition").Rows
            If Not odr.Item("options") Is DBNull.Value Then
                ' And 8 yields 8 or 0, read as True or False; options 9 marks a field both
                ' required and a date.
                If odr.Item("options") And 8 Then 'dates
                    colOptionFields.Add("F" & odr.Item(0))

                End If

            End If
        Next


        For Each odr As DataRow In Me.oBatchData.dsBatchDataset.Tables(1).Rows
            For Each sField As String In colOptionFields

                If Not odr.Item(sField) Is DBNull.Value Then
                    If odr.Item(sField) > Today.Date Then
                        Return False

                    End If

                End If
            Next

        Next
        Return True

    End Function

    ''' <summary>
    ''' Resolves the selection to its document: the node itself if it is one, otherwise its parent.
    ''' Nothing when the tree is empty or nothing is selected.
    ''' </summary>
    Public ReadOnly Property SelectedDocumentNode() As BatchViewDoc

        Get
            If Me.Nodes.Count = 0 Or SelectedNode Is Nothing Then
                Return Nothing
            Else
                If TypeOf SelectedNode Is BatchViewDoc Then
                    Return SelectedNode

                Else
                    Return SelectedNode.Parent

                End If

            End If

        End Get

    End Property

    Property FilePath() As String
        Get
            Return sPath
        End Get
        Set(ByVal Value As String)
            sPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization, so the form designer does not write it into generated
    ''' code. The getter builds it from the profile on first read; the setter stores it and, for
    ''' zonal definitions, writes it into the profile and saves it there. Setting Nothing makes the
    ''' next read rebuild it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Property Separator() As IRecognitionDefBase

        Get

            If oSeparator Is Nothing Then
                InitSeparator()

            End If

            Return oSeparator

        End Get

        Set(ByVal Value As IRecognitionDefBase)
            Me.oSeparator = Value
            If Not oSeparator Is Nothing Then
                If TypeOf oSeparator Is IRecognitionDefZonal Then
                    Me.m_Profile.RecognitionDefinition = oSeparator
                    m_Profile.SaveRecognitionDefinition()
                End If
            End If

        End Set

    End Property

    ''' <summary>
    ''' Built on first read: empty unless gSettings.RequireIndexes is on, else "F" plus the first
    ''' column of each ApplicationDefinition row whose options has bit 1 set, so id 12 with options
    ''' 9 gives "F12". Later changes to settings or definitions are not picked up.
    ''' </summary>
    Private ReadOnly Property RequiredFields() As Collection
        Get


            If colrequiredFields Is Nothing Then
                colrequiredFields = New Collection
                If gSettings.RequireIndexes Then
                    For Each odr As DataRow In Me.BatchData.dsBatchDataset.Tables("ApplicationDefinition").Rows
                        If Not odr.Item("options") Is DBNull.Value Then
                            If odr.Item("options") And 1 Then 'required
                                colrequiredFields.Add("F" & odr.Item(0))

                            End If

                        End If
                    Next

                End If
            End If

            Return colrequiredFields

        End Get


    End Property

    ''' <summary>
    ''' Page added by the latest insert call, or Nothing when that call added none.
    ''' </summary>
    Public ReadOnly Property GetLatestPageNode() As BatchViewPage
        Get
            Return LatestAddedPage

        End Get

    End Property

    ''' <summary>
    ''' Runs on the UI thread and asks every page of every document for its thumbnail, passing
    ''' False.
    ''' </summary>
    Private Sub ShowThumbnails()
        For Each tNode As BatchViewDoc In Me.Nodes
            For Each pageNode As BatchViewPage In tNode.Nodes
                pageNode.ShowThumbnail(False)
            Next
        Next
    End Sub

    Public WithEvents BackgroundWorker1 As New System.ComponentModel.BackgroundWorker

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' The tree's nodes belong to the UI thread, where F5 may clear them: they are walked there.
        Me.Invoke(New MethodInvoker(AddressOf ShowThumbnails))
    End Sub
End Class
