Partial Class frmScan2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            tw = Nothing
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScan2))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ImageContextMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.btnImportFile = New System.Windows.Forms.ToolBarButton
        Me.btnSaveImageAs = New System.Windows.Forms.ToolBarButton
        Me.btnSelectScanner = New System.Windows.Forms.ToolBarButton
        Me.btnScannerSettings = New System.Windows.Forms.ToolBarButton
        Me.btnIgnoreBlankBacks = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.btnFitToHeight = New System.Windows.Forms.ToolBarButton
        Me.btnFitToWidth = New System.Windows.Forms.ToolBarButton
        Me.btnZoomIn = New System.Windows.Forms.ToolBarButton
        Me.btnZoomOut = New System.Windows.Forms.ToolBarButton
        Me.btnRotate = New System.Windows.Forms.ToolBarButton
        Me.btnBarcode = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.btnSeparatorSettings = New System.Windows.Forms.ToolBarButton
        Me.btnScriptEditor = New System.Windows.Forms.ToolBarButton
        Me.btnThumbnails = New System.Windows.Forms.ToolBarButton
        Me.btnClose = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblCounter = New System.Windows.Forms.Label
        Me.TreeviewPageMenu = New System.Windows.Forms.ContextMenu
        Me.DocumentBreakMenuItem = New System.Windows.Forms.MenuItem
        Me.mncSaveAs = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdNewDoc = New System.Windows.Forms.Button
        Me.optAppend = New System.Windows.Forms.RadioButton
        Me.optInsert = New System.Windows.Forms.RadioButton
        Me.optNewDoc = New System.Windows.Forms.RadioButton
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.IndexPanel = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TreeviewDocumentMenu = New System.Windows.Forms.ContextMenu
        Me.mnuMergeDocument = New System.Windows.Forms.MenuItem
        Me.tvDocuments = New ScanPro.BatchView2
        Me.Panel1 = New ScanPro.ImagePanel
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageContextMenu
        '
        Me.ImageContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Set Blank Page Threshold"
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btnImportFile, Me.btnSaveImageAs, Me.btnSelectScanner, Me.btnScannerSettings, Me.btnIgnoreBlankBacks, Me.ToolBarButton1, Me.btnFitToHeight, Me.btnFitToWidth, Me.btnZoomIn, Me.btnZoomOut, Me.btnRotate, Me.btnBarcode, Me.ToolBarButton2, Me.btnSeparatorSettings, Me.btnScriptEditor, Me.btnThumbnails, Me.btnClose})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(22, 22)
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(8, 2)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(425, 32)
        Me.ToolBar1.TabIndex = 14
        Me.ToolBar1.Wrappable = False
        '
        'btnImportFile
        '
        Me.btnImportFile.ImageIndex = 7
        Me.btnImportFile.Name = "btnImportFile"
        Me.btnImportFile.ToolTipText = "Import Image Files..."
        '
        'btnSaveImageAs
        '
        Me.btnSaveImageAs.ImageIndex = 9
        Me.btnSaveImageAs.Name = "btnSaveImageAs"
        Me.btnSaveImageAs.ToolTipText = "Save Current Image As..."
        '
        'btnSelectScanner
        '
        Me.btnSelectScanner.ImageIndex = 15
        Me.btnSelectScanner.Name = "btnSelectScanner"
        Me.btnSelectScanner.ToolTipText = "Select Scanner"
        '
        'btnScannerSettings
        '
        Me.btnScannerSettings.ImageIndex = 10
        Me.btnScannerSettings.Name = "btnScannerSettings"
        Me.btnScannerSettings.ToolTipText = "Scanner Settings"
        '
        'btnIgnoreBlankBacks
        '
        Me.btnIgnoreBlankBacks.ImageIndex = 11
        Me.btnIgnoreBlankBacks.Name = "btnIgnoreBlankBacks"
        Me.btnIgnoreBlankBacks.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.btnIgnoreBlankBacks.ToolTipText = "Delete Blank Backside(ADF)"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnFitToHeight
        '
        Me.btnFitToHeight.ImageIndex = 0
        Me.btnFitToHeight.Name = "btnFitToHeight"
        Me.btnFitToHeight.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.btnFitToHeight.Tag = "H"
        Me.btnFitToHeight.ToolTipText = "Fit To Height"
        '
        'btnFitToWidth
        '
        Me.btnFitToWidth.ImageIndex = 1
        Me.btnFitToWidth.Name = "btnFitToWidth"
        Me.btnFitToWidth.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.btnFitToWidth.Tag = "W"
        Me.btnFitToWidth.ToolTipText = "Fit To Width"
        '
        'btnZoomIn
        '
        Me.btnZoomIn.ImageIndex = 3
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Tag = "IN"
        Me.btnZoomIn.ToolTipText = "Zoom IN"
        '
        'btnZoomOut
        '
        Me.btnZoomOut.ImageIndex = 4
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Tag = "OUT"
        Me.btnZoomOut.ToolTipText = "Zoom OUT"
        '
        'btnRotate
        '
        Me.btnRotate.ImageIndex = 6
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Tag = "ROTATE"
        Me.btnRotate.ToolTipText = "Rotate Image(s)"
        '
        'btnBarcode
        '
        Me.btnBarcode.ImageIndex = 5
        Me.btnBarcode.Name = "btnBarcode"
        Me.btnBarcode.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.btnBarcode.Tag = "BARCODE"
        Me.btnBarcode.ToolTipText = "Define Barcode Zone"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Name = "ToolBarButton2"
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnSeparatorSettings
        '
        Me.btnSeparatorSettings.ImageIndex = 14
        Me.btnSeparatorSettings.Name = "btnSeparatorSettings"
        Me.btnSeparatorSettings.ToolTipText = "Document Separation Settings"
        '
        'btnScriptEditor
        '
        Me.btnScriptEditor.ImageIndex = 13
        Me.btnScriptEditor.Name = "btnScriptEditor"
        Me.btnScriptEditor.ToolTipText = "Script"
        '
        'btnThumbnails
        '
        Me.btnThumbnails.ImageIndex = 16
        Me.btnThumbnails.Name = "btnThumbnails"
        Me.btnThumbnails.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.btnThumbnails.ToolTipText = "Show Thumbnails"
        '
        'btnClose
        '
        Me.btnClose.ImageIndex = 8
        Me.btnClose.Name = "btnClose"
        Me.btnClose.ToolTipText = "Save and Exit"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "glyphicons-404-sorting1.png")
        Me.ImageList1.Images.SetKeyName(1, "glyphicons-404-sorting.png")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "glyphicons-237-zoom-in1.png")
        Me.ImageList1.Images.SetKeyName(4, "glyphicons-238-zoom-out1.png")
        Me.ImageList1.Images.SetKeyName(5, "glyphicons-260-barcode1.png")
        Me.ImageList1.Images.SetKeyName(6, "glyphicons-736-rotate-right1.png")
        Me.ImageList1.Images.SetKeyName(7, "glyphicons-145-folder-open1.png")
        Me.ImageList1.Images.SetKeyName(8, "glyphicons-389-exit1.png")
        Me.ImageList1.Images.SetKeyName(9, "glyphicons-444-floppy-disk1.png")
        Me.ImageList1.Images.SetKeyName(10, "glyphicons-137-cogwheel.png")
        Me.ImageList1.Images.SetKeyName(11, "glyphicons-152-new-window.png")
        Me.ImageList1.Images.SetKeyName(12, "glyphicons-155-more-windows.png")
        Me.ImageList1.Images.SetKeyName(13, "glyphicons-270-keyboard-wireless.png")
        Me.ImageList1.Images.SetKeyName(14, "glyphicons-511-duplicate.png")
        Me.ImageList1.Images.SetKeyName(15, "glyphicons-762-multifunction-printer.png")
        Me.ImageList1.Images.SetKeyName(16, "glyphicons-157-show-thumbnailsb.png")
        '
        'lblCounter
        '
        Me.lblCounter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCounter.ForeColor = System.Drawing.Color.White
        Me.lblCounter.Location = New System.Drawing.Point(8, 1394)
        Me.lblCounter.Name = "lblCounter"
        Me.lblCounter.Size = New System.Drawing.Size(161, 16)
        Me.lblCounter.TabIndex = 21
        Me.lblCounter.Text = "Documents: 0"
        Me.lblCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TreeviewPageMenu
        '
        Me.TreeviewPageMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.DocumentBreakMenuItem, Me.mncSaveAs})
        '
        'DocumentBreakMenuItem
        '
        Me.DocumentBreakMenuItem.Index = 0
        Me.DocumentBreakMenuItem.Text = "Insert Document Break"
        '
        'mncSaveAs
        '
        Me.mncSaveAs.Index = 1
        Me.mncSaveAs.Text = "Save As..."
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'cmdNewDoc
        '
        Me.cmdNewDoc.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdNewDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewDoc.Image = CType(resources.GetObject("cmdNewDoc.Image"), System.Drawing.Image)
        Me.cmdNewDoc.Location = New System.Drawing.Point(6, 12)
        Me.cmdNewDoc.Name = "cmdNewDoc"
        Me.cmdNewDoc.Size = New System.Drawing.Size(152, 67)
        Me.cmdNewDoc.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.cmdNewDoc, "Scan")
        Me.cmdNewDoc.UseVisualStyleBackColor = False
        '
        'optAppend
        '
        Me.optAppend.Appearance = System.Windows.Forms.Appearance.Button
        Me.optAppend.AutoSize = True
        Me.optAppend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optAppend.ForeColor = System.Drawing.Color.Black
        Me.optAppend.Location = New System.Drawing.Point(102, 98)
        Me.optAppend.Name = "optAppend"
        Me.optAppend.Size = New System.Drawing.Size(56, 25)
        Me.optAppend.TabIndex = 32
        Me.optAppend.Text = "Append"
        Me.ToolTip1.SetToolTip(Me.optAppend, "Append Pages")
        Me.optAppend.UseVisualStyleBackColor = True
        '
        'optInsert
        '
        Me.optInsert.Appearance = System.Windows.Forms.Appearance.Button
        Me.optInsert.AutoSize = True
        Me.optInsert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optInsert.ForeColor = System.Drawing.Color.Black
        Me.optInsert.Location = New System.Drawing.Point(51, 98)
        Me.optInsert.Name = "optInsert"
        Me.optInsert.Size = New System.Drawing.Size(45, 25)
        Me.optInsert.TabIndex = 31
        Me.optInsert.Text = "Insert"
        Me.ToolTip1.SetToolTip(Me.optInsert, "Insert Pages")
        Me.optInsert.UseVisualStyleBackColor = True
        '
        'optNewDoc
        '
        Me.optNewDoc.Appearance = System.Windows.Forms.Appearance.Button
        Me.optNewDoc.AutoSize = True
        Me.optNewDoc.Checked = True
        Me.optNewDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optNewDoc.ForeColor = System.Drawing.Color.Black
        Me.optNewDoc.Location = New System.Drawing.Point(6, 98)
        Me.optNewDoc.Name = "optNewDoc"
        Me.optNewDoc.Size = New System.Drawing.Size(41, 25)
        Me.optNewDoc.TabIndex = 30
        Me.optNewDoc.TabStop = True
        Me.optNewDoc.Text = "New"
        Me.ToolTip1.SetToolTip(Me.optNewDoc, "Scan New Document")
        Me.optNewDoc.UseVisualStyleBackColor = True
        '
        'IndexPanel
        '
        Me.IndexPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IndexPanel.Location = New System.Drawing.Point(611, 40)
        Me.IndexPanel.Name = "IndexPanel"
        Me.IndexPanel.Size = New System.Drawing.Size(161, 955)
        Me.IndexPanel.TabIndex = 29
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.optAppend)
        Me.Panel2.Controls.Add(Me.optInsert)
        Me.Panel2.Controls.Add(Me.optNewDoc)
        Me.Panel2.Controls.Add(Me.cmdNewDoc)
        Me.Panel2.Location = New System.Drawing.Point(4, 858)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(166, 137)
        Me.Panel2.TabIndex = 30
        '
        'TreeviewDocumentMenu
        '
        Me.TreeviewDocumentMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMergeDocument})
        '
        'mnuMergeDocument
        '
        Me.mnuMergeDocument.Index = 0
        Me.mnuMergeDocument.Text = "Merge with Previous Document"
        '
        'tvDocuments
        '
        Me.tvDocuments.AddMethod = ScanPro.BatchView2.AddMode.Insert
        Me.tvDocuments.AllowDrop = True
        Me.tvDocuments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tvDocuments.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.tvDocuments.BatchData = Nothing
        Me.tvDocuments.FilePath = Nothing
        Me.tvDocuments.ForeColor = System.Drawing.Color.Black
        Me.tvDocuments.FullRowSelect = True
        Me.tvDocuments.HideSelection = False
        Me.tvDocuments.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tvDocuments.Location = New System.Drawing.Point(8, 40)
        Me.tvDocuments.Name = "tvDocuments"
        Me.tvDocuments.Profile = Nothing
        Me.tvDocuments.Size = New System.Drawing.Size(161, 812)
        Me.tvDocuments.TabIndex = 15
        Me.tvDocuments.TabStop = False
        Me.tvDocuments.Thumbnails = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoFit = ScanPro.ImagePanel.AutoFitStyle.None
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.ContextMenu = Me.ImageContextMenu
        Me.Panel1.EnableDraw = False
        Me.Panel1.Location = New System.Drawing.Point(176, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(428, 955)
        Me.Panel1.TabIndex = 9
        Me.Panel1.ZoomRatio = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'frmScan2
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(784, 1001)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.IndexPanel)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.tvDocuments)
        Me.Controls.Add(Me.lblCounter)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "frmScan2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ScanPro"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnRotate As System.Windows.Forms.ToolBarButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mncSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents IndexPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optAppend As System.Windows.Forms.RadioButton
    Friend WithEvents optInsert As System.Windows.Forms.RadioButton
    Friend WithEvents optNewDoc As System.Windows.Forms.RadioButton
    Friend WithEvents cmdNewDoc As System.Windows.Forms.Button
    Friend WithEvents btnImportFile As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSaveImageAs As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSelectScanner As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnScannerSettings As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSeparatorSettings As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnScriptEditor As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnClose As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnIgnoreBlankBacks As System.Windows.Forms.ToolBarButton
    Friend WithEvents TreeviewDocumentMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuMergeDocument As System.Windows.Forms.MenuItem
    Friend WithEvents btnThumbnails As System.Windows.Forms.ToolBarButton
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As ScanPro.ImagePanel
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents btnFitToWidth As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnFitToHeight As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnZoomIn As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnZoomOut As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tvDocuments As ScanPro.BatchView2
    Friend WithEvents ImageContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents lblCounter As System.Windows.Forms.Label
    Friend WithEvents TreeviewPageMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents DocumentBreakMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents btnBarcode As System.Windows.Forms.ToolBarButton
End Class
