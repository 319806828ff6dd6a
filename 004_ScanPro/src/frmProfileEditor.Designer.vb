<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProfileEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProfileEditor))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkListValues = New System.Windows.Forms.CheckBox()
        Me.chkAutoDuplicate = New System.Windows.Forms.CheckBox()
        Me.chkAutoIncrement = New System.Windows.Forms.CheckBox()
        Me.chkReadOnly = New System.Windows.Forms.CheckBox()
        Me.chkFutureDates = New System.Windows.Forms.CheckBox()
        Me.chkRequired = New System.Windows.Forms.CheckBox()
        Me.cboDataType = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtOrdinal = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDefault = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMask = New System.Windows.Forms.TextBox()
        Me.txtOptions = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFieldName = New System.Windows.Forms.TextBox()
        Me.dgvListItems = New System.Windows.Forms.DataGridView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtAppID = New System.Windows.Forms.TextBox()
        Me.txtProfileName = New System.Windows.Forms.TextBox()
        Me.cmdDeleteField = New System.Windows.Forms.Button()
        Me.cmdAddField = New System.Windows.Forms.Button()
        Me.ListFields = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupDirectExport = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckMultipage = New System.Windows.Forms.CheckBox()
        Me.chkIncludeData = New System.Windows.Forms.CheckBox()
        Me.rdoXML = New System.Windows.Forms.RadioButton()
        Me.rdoTXT = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFileNameExpression = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.rdoTIF = New System.Windows.Forms.RadioButton()
        Me.rdoPDF = New System.Windows.Forms.RadioButton()
        Me.CheckGenTree = New System.Windows.Forms.CheckBox()
        Me.GroupExport = New System.Windows.Forms.GroupBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.txtWebService = New System.Windows.Forms.TextBox()
        Me.OptionDirectExport = New System.Windows.Forms.RadioButton()
        Me.OptionWebService = New System.Windows.Forms.RadioButton()
        Me.Save = New System.Windows.Forms.Button()
        Me.cboProfiles = New System.Windows.Forms.ComboBox()
        Me.AddProfile = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtProfileDescription = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvListItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupDirectExport.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupExport.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Enabled = False
        Me.TabControl1.Location = New System.Drawing.Point(17, 152)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(707, 479)
        Me.TabControl1.TabIndex = 31
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtAppID)
        Me.TabPage1.Controls.Add(Me.txtProfileName)
        Me.TabPage1.Controls.Add(Me.cmdDeleteField)
        Me.TabPage1.Controls.Add(Me.cmdAddField)
        Me.TabPage1.Controls.Add(Me.ListFields)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(699, 453)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Document Type Definition"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkListValues)
        Me.GroupBox2.Controls.Add(Me.chkAutoDuplicate)
        Me.GroupBox2.Controls.Add(Me.chkAutoIncrement)
        Me.GroupBox2.Controls.Add(Me.chkReadOnly)
        Me.GroupBox2.Controls.Add(Me.chkFutureDates)
        Me.GroupBox2.Controls.Add(Me.chkRequired)
        Me.GroupBox2.Controls.Add(Me.cboDataType)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtOrdinal)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtDefault)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtMask)
        Me.GroupBox2.Controls.Add(Me.txtOptions)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtLength)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtDescription)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtFieldName)
        Me.GroupBox2.Controls.Add(Me.dgvListItems)
        Me.GroupBox2.Location = New System.Drawing.Point(180, 67)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(513, 322)
        Me.GroupBox2.TabIndex = 69
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Field Settings"
        '
        'chkListValues
        '
        Me.chkListValues.AutoSize = True
        Me.chkListValues.Enabled = False
        Me.chkListValues.Location = New System.Drawing.Point(246, 19)
        Me.chkListValues.Name = "chkListValues"
        Me.chkListValues.Size = New System.Drawing.Size(88, 17)
        Me.chkListValues.TabIndex = 109
        Me.chkListValues.Text = "List of values"
        Me.chkListValues.UseVisualStyleBackColor = True
        '
        'chkAutoDuplicate
        '
        Me.chkAutoDuplicate.AutoSize = True
        Me.chkAutoDuplicate.Location = New System.Drawing.Point(9, 287)
        Me.chkAutoDuplicate.Name = "chkAutoDuplicate"
        Me.chkAutoDuplicate.Size = New System.Drawing.Size(96, 17)
        Me.chkAutoDuplicate.TabIndex = 101
        Me.chkAutoDuplicate.Text = "Auto Duplicate"
        Me.chkAutoDuplicate.UseVisualStyleBackColor = True
        '
        'chkAutoIncrement
        '
        Me.chkAutoIncrement.AutoSize = True
        Me.chkAutoIncrement.Location = New System.Drawing.Point(123, 262)
        Me.chkAutoIncrement.Name = "chkAutoIncrement"
        Me.chkAutoIncrement.Size = New System.Drawing.Size(98, 17)
        Me.chkAutoIncrement.TabIndex = 104
        Me.chkAutoIncrement.Text = "Auto Increment"
        Me.chkAutoIncrement.UseVisualStyleBackColor = True
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.Location = New System.Drawing.Point(9, 262)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(76, 17)
        Me.chkReadOnly.TabIndex = 100
        Me.chkReadOnly.Text = "Read Only"
        Me.chkReadOnly.UseVisualStyleBackColor = True
        '
        'chkFutureDates
        '
        Me.chkFutureDates.AutoSize = True
        Me.chkFutureDates.Location = New System.Drawing.Point(123, 239)
        Me.chkFutureDates.Name = "chkFutureDates"
        Me.chkFutureDates.Size = New System.Drawing.Size(125, 17)
        Me.chkFutureDates.TabIndex = 102
        Me.chkFutureDates.Text = "Allow only past dates"
        Me.chkFutureDates.UseVisualStyleBackColor = True
        '
        'chkRequired
        '
        Me.chkRequired.AutoSize = True
        Me.chkRequired.Location = New System.Drawing.Point(9, 239)
        Me.chkRequired.Name = "chkRequired"
        Me.chkRequired.Size = New System.Drawing.Size(69, 17)
        Me.chkRequired.TabIndex = 98
        Me.chkRequired.Text = "Required"
        Me.chkRequired.UseVisualStyleBackColor = True
        '
        'cboDataType
        '
        ' A list only: Mono's editable combo drops its choice as a key is typed into it and then writes no type to the field.
        Me.cboDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataType.FormattingEnabled = True
        Me.cboDataType.Location = New System.Drawing.Point(104, 67)
        Me.cboDataType.Name = "cboDataType"
        Me.cboDataType.Size = New System.Drawing.Size(103, 21)
        Me.cboDataType.TabIndex = 91
        Me.cboDataType.Text = "String"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 172)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 13)
        Me.Label10.TabIndex = 108
        Me.Label10.Text = "Ordinal"
        '
        'txtOrdinal
        '
        Me.txtOrdinal.Enabled = False
        Me.txtOrdinal.Location = New System.Drawing.Point(104, 172)
        Me.txtOrdinal.Name = "txtOrdinal"
        Me.txtOrdinal.Size = New System.Drawing.Size(100, 20)
        Me.txtOrdinal.TabIndex = 96
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 146)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 107
        Me.Label9.Text = "Default Value:"
        '
        'txtDefault
        '
        Me.txtDefault.Location = New System.Drawing.Point(104, 146)
        Me.txtDefault.Name = "txtDefault"
        Me.txtDefault.Size = New System.Drawing.Size(100, 20)
        Me.txtDefault.TabIndex = 95
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 106
        Me.Label8.Text = "Mask:"
        '
        'txtMask
        '
        Me.txtMask.Location = New System.Drawing.Point(104, 120)
        Me.txtMask.Name = "txtMask"
        Me.txtMask.Size = New System.Drawing.Size(100, 20)
        Me.txtMask.TabIndex = 94
        '
        'txtOptions
        '
        Me.txtOptions.Enabled = False
        Me.txtOptions.Location = New System.Drawing.Point(123, 287)
        Me.txtOptions.Name = "txtOptions"
        Me.txtOptions.Size = New System.Drawing.Size(31, 20)
        Me.txtOptions.TabIndex = 99
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 105
        Me.Label6.Text = "Length"
        '
        'txtLength
        '
        Me.txtLength.Location = New System.Drawing.Point(104, 94)
        Me.txtLength.Name = "txtLength"
        Me.txtLength.Size = New System.Drawing.Size(100, 20)
        Me.txtLength.TabIndex = 92
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "Data Type:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 97
        Me.Label4.Text = "Description:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(104, 42)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(100, 20)
        Me.txtDescription.TabIndex = 90
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 93
        Me.Label3.Text = "Field Name:"
        '
        'txtFieldName
        '
        Me.txtFieldName.Location = New System.Drawing.Point(104, 16)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.Size = New System.Drawing.Size(100, 20)
        Me.txtFieldName.TabIndex = 89
        '
        'dgvListItems
        '
        Me.dgvListItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvListItems.Enabled = False
        Me.dgvListItems.Location = New System.Drawing.Point(246, 42)
        Me.dgvListItems.Name = "dgvListItems"
        Me.dgvListItems.Size = New System.Drawing.Size(249, 178)
        Me.dgvListItems.TabIndex = 88
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 13)
        Me.Label7.TabIndex = 64
        Me.Label7.Text = "Profile Name:"
        '
        'txtAppID
        '
        Me.txtAppID.Enabled = False
        Me.txtAppID.Location = New System.Drawing.Point(146, 35)
        Me.txtAppID.Name = "txtAppID"
        Me.txtAppID.Size = New System.Drawing.Size(28, 20)
        Me.txtAppID.TabIndex = 63
        '
        'txtProfileName
        '
        Me.txtProfileName.Location = New System.Drawing.Point(20, 35)
        Me.txtProfileName.Name = "txtProfileName"
        Me.txtProfileName.Size = New System.Drawing.Size(120, 20)
        Me.txtProfileName.TabIndex = 62
        '
        'cmdDeleteField
        '
        Me.cmdDeleteField.Location = New System.Drawing.Point(19, 337)
        Me.cmdDeleteField.Name = "cmdDeleteField"
        Me.cmdDeleteField.Size = New System.Drawing.Size(121, 23)
        Me.cmdDeleteField.TabIndex = 54
        Me.cmdDeleteField.Text = "Delete Field"
        Me.cmdDeleteField.UseVisualStyleBackColor = True
        '
        'cmdAddField
        '
        Me.cmdAddField.Location = New System.Drawing.Point(19, 308)
        Me.cmdAddField.Name = "cmdAddField"
        Me.cmdAddField.Size = New System.Drawing.Size(121, 23)
        Me.cmdAddField.TabIndex = 53
        Me.cmdAddField.Text = "Add New Field"
        Me.cmdAddField.UseVisualStyleBackColor = True
        '
        'ListFields
        '
        Me.ListFields.FormattingEnabled = True
        Me.ListFields.Location = New System.Drawing.Point(19, 83)
        Me.ListFields.Name = "ListFields"
        Me.ListFields.Size = New System.Drawing.Size(120, 212)
        Me.ListFields.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Index Fields:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupDirectExport)
        Me.TabPage2.Controls.Add(Me.GroupExport)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(699, 453)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Export Definition"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupDirectExport
        '
        Me.GroupDirectExport.Controls.Add(Me.GroupBox3)
        Me.GroupDirectExport.Controls.Add(Me.Label13)
        Me.GroupDirectExport.Controls.Add(Me.txtFileNameExpression)
        Me.GroupDirectExport.Controls.Add(Me.Label11)
        Me.GroupDirectExport.Controls.Add(Me.rdoTIF)
        Me.GroupDirectExport.Controls.Add(Me.rdoPDF)
        Me.GroupDirectExport.Controls.Add(Me.CheckGenTree)
        Me.GroupDirectExport.Location = New System.Drawing.Point(22, 177)
        Me.GroupDirectExport.Name = "GroupDirectExport"
        Me.GroupDirectExport.Size = New System.Drawing.Size(658, 252)
        Me.GroupDirectExport.TabIndex = 16
        Me.GroupDirectExport.TabStop = False
        Me.GroupDirectExport.Text = "Direct Export Options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckMultipage)
        Me.GroupBox3.Controls.Add(Me.chkIncludeData)
        Me.GroupBox3.Controls.Add(Me.rdoXML)
        Me.GroupBox3.Controls.Add(Me.rdoTXT)
        Me.GroupBox3.Location = New System.Drawing.Point(35, 58)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(239, 67)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        '
        'CheckMultipage
        '
        Me.CheckMultipage.Checked = True
        Me.CheckMultipage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckMultipage.Location = New System.Drawing.Point(4, 34)
        Me.CheckMultipage.Name = "CheckMultipage"
        Me.CheckMultipage.Size = New System.Drawing.Size(186, 24)
        Me.CheckMultipage.TabIndex = 23
        Me.CheckMultipage.Text = "Join pages into Multipage files"
        '
        'chkIncludeData
        '
        Me.chkIncludeData.Checked = True
        Me.chkIncludeData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeData.Location = New System.Drawing.Point(4, 11)
        Me.chkIncludeData.Name = "chkIncludeData"
        Me.chkIncludeData.Size = New System.Drawing.Size(119, 24)
        Me.chkIncludeData.TabIndex = 22
        Me.chkIncludeData.Text = "Include Data File"
        '
        'rdoXML
        '
        Me.rdoXML.AutoSize = True
        Me.rdoXML.Location = New System.Drawing.Point(181, 14)
        Me.rdoXML.Name = "rdoXML"
        Me.rdoXML.Size = New System.Drawing.Size(47, 17)
        Me.rdoXML.TabIndex = 21
        Me.rdoXML.Text = "XML"
        Me.rdoXML.UseVisualStyleBackColor = True
        '
        'rdoTXT
        '
        Me.rdoTXT.AutoSize = True
        Me.rdoTXT.Checked = True
        Me.rdoTXT.Location = New System.Drawing.Point(129, 14)
        Me.rdoTXT.Name = "rdoTXT"
        Me.rdoTXT.Size = New System.Drawing.Size(46, 17)
        Me.rdoTXT.TabIndex = 20
        Me.rdoTXT.TabStop = True
        Me.rdoTXT.Text = "TXT"
        Me.rdoTXT.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(33, 134)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(111, 13)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "File Name Expression:"
        '
        'txtFileNameExpression
        '
        Me.txtFileNameExpression.Location = New System.Drawing.Point(150, 131)
        Me.txtFileNameExpression.Name = "txtFileNameExpression"
        Me.txtFileNameExpression.Size = New System.Drawing.Size(424, 20)
        Me.txtFileNameExpression.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.txtFileNameExpression, "Valid Expression parameters: Today, Now, Counter, BatchID.")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(91, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Export Images as:"
        '
        'rdoTIF
        '
        Me.rdoTIF.AutoSize = True
        Me.rdoTIF.Checked = True
        Me.rdoTIF.Location = New System.Drawing.Point(105, 34)
        Me.rdoTIF.Name = "rdoTIF"
        Me.rdoTIF.Size = New System.Drawing.Size(41, 17)
        Me.rdoTIF.TabIndex = 13
        Me.rdoTIF.TabStop = True
        Me.rdoTIF.Tag = "1"
        Me.rdoTIF.Text = "TIF"
        Me.rdoTIF.UseVisualStyleBackColor = True
        '
        'rdoPDF
        '
        Me.rdoPDF.AutoSize = True
        Me.rdoPDF.Location = New System.Drawing.Point(150, 34)
        Me.rdoPDF.Name = "rdoPDF"
        Me.rdoPDF.Size = New System.Drawing.Size(46, 17)
        Me.rdoPDF.TabIndex = 12
        Me.rdoPDF.Tag = "2"
        Me.rdoPDF.Text = "PDF"
        Me.rdoPDF.UseVisualStyleBackColor = True
        '
        'CheckGenTree
        '
        Me.CheckGenTree.Location = New System.Drawing.Point(58, 211)
        Me.CheckGenTree.Name = "CheckGenTree"
        Me.CheckGenTree.Size = New System.Drawing.Size(216, 24)
        Me.CheckGenTree.TabIndex = 11
        Me.CheckGenTree.Text = "Generate Path Tree."
        Me.CheckGenTree.Visible = False
        '
        'GroupExport
        '
        Me.GroupExport.Controls.Add(Me.cmdBrowse)
        Me.GroupExport.Controls.Add(Me.lblPath)
        Me.GroupExport.Controls.Add(Me.txtWebService)
        Me.GroupExport.Controls.Add(Me.OptionDirectExport)
        Me.GroupExport.Controls.Add(Me.OptionWebService)
        Me.GroupExport.Location = New System.Drawing.Point(22, 24)
        Me.GroupExport.Name = "GroupExport"
        Me.GroupExport.Size = New System.Drawing.Size(658, 128)
        Me.GroupExport.TabIndex = 15
        Me.GroupExport.TabStop = False
        Me.GroupExport.Text = "Export Type:"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(356, 78)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowse.TabIndex = 14
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(8, 60)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(285, 15)
        Me.lblPath.TabIndex = 1
        Me.lblPath.Text = "Export Path:"
        '
        'txtWebService
        '
        Me.txtWebService.Location = New System.Drawing.Point(11, 78)
        Me.txtWebService.Name = "txtWebService"
        Me.txtWebService.Size = New System.Drawing.Size(329, 20)
        Me.txtWebService.TabIndex = 0
        '
        'OptionDirectExport
        '
        Me.OptionDirectExport.Checked = True
        Me.OptionDirectExport.Location = New System.Drawing.Point(121, 19)
        Me.OptionDirectExport.Name = "OptionDirectExport"
        Me.OptionDirectExport.Size = New System.Drawing.Size(104, 24)
        Me.OptionDirectExport.TabIndex = 13
        Me.OptionDirectExport.TabStop = True
        Me.OptionDirectExport.Text = "Direct Export"
        '
        'OptionWebService
        '
        Me.OptionWebService.Enabled = False
        Me.OptionWebService.Location = New System.Drawing.Point(11, 19)
        Me.OptionWebService.Name = "OptionWebService"
        Me.OptionWebService.Size = New System.Drawing.Size(104, 24)
        Me.OptionWebService.TabIndex = 12
        Me.OptionWebService.Text = "Web Service"
        '
        'Save
        '
        Me.Save.FlatAppearance.BorderSize = 0
        Me.Save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Save.Image = My.Resources.Resources.glyphicons_389_exitBlue
        Me.Save.Location = New System.Drawing.Point(642, 58)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(55, 40)
        Me.Save.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.Save, "Save and Exit")
        Me.Save.UseVisualStyleBackColor = True
        '
        'cboProfiles
        '
        Me.cboProfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfiles.Enabled = False
        Me.cboProfiles.FormattingEnabled = True
        Me.cboProfiles.Location = New System.Drawing.Point(95, 21)
        Me.cboProfiles.Name = "cboProfiles"
        Me.cboProfiles.Size = New System.Drawing.Size(245, 21)
        Me.cboProfiles.TabIndex = 35
        '
        'AddProfile
        '
        Me.AddProfile.FlatAppearance.BorderSize = 0
        Me.AddProfile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddProfile.Image = My.Resources.Resources.glyphicons_433_plusBlue
        Me.AddProfile.Location = New System.Drawing.Point(520, 58)
        Me.AddProfile.Name = "AddProfile"
        Me.AddProfile.Size = New System.Drawing.Size(55, 40)
        Me.AddProfile.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.AddProfile, "Add New Profile")
        Me.AddProfile.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(17, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 13)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Select Profile:"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatAppearance.BorderSize = 0
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDelete.Image = My.Resources.Resources.glyphicons_17_binBlue
        Me.cmdDelete.Location = New System.Drawing.Point(581, 58)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(55, 40)
        Me.cmdDelete.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.cmdDelete, "Delete Profile")
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboProfiles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtProfileDescription)
        Me.GroupBox1.Controls.Add(Me.cmdDelete)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.AddProfile)
        Me.GroupBox1.Controls.Add(Me.Save)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(707, 118)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "Description:"
        '
        'txtProfileDescription
        '
        Me.txtProfileDescription.Enabled = False
        Me.txtProfileDescription.Location = New System.Drawing.Point(96, 58)
        Me.txtProfileDescription.Multiline = True
        Me.txtProfileDescription.Name = "txtProfileDescription"
        Me.txtProfileDescription.Size = New System.Drawing.Size(244, 43)
        Me.txtProfileDescription.TabIndex = 66
        '
        'frmProfileEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 643)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProfileEditor"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Profile Editor"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgvListItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupDirectExport.ResumeLayout(False)
        Me.GroupDirectExport.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupExport.ResumeLayout(False)
        Me.GroupExport.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmdDeleteField As System.Windows.Forms.Button
    Friend WithEvents cmdAddField As System.Windows.Forms.Button
    Friend WithEvents ListFields As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupExport As System.Windows.Forms.GroupBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtWebService As System.Windows.Forms.TextBox
    Friend WithEvents OptionDirectExport As System.Windows.Forms.RadioButton
    Friend WithEvents OptionWebService As System.Windows.Forms.RadioButton
    Friend WithEvents GroupDirectExport As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents rdoTIF As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPDF As System.Windows.Forms.RadioButton
    Friend WithEvents CheckGenTree As System.Windows.Forms.CheckBox
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents cboProfiles As System.Windows.Forms.ComboBox
    Friend WithEvents AddProfile As System.Windows.Forms.Button
    Friend WithEvents txtProfileName As System.Windows.Forms.TextBox
    Friend WithEvents txtAppID As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProfileDescription As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkListValues As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoDuplicate As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoIncrement As System.Windows.Forms.CheckBox
    Friend WithEvents chkReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkFutureDates As System.Windows.Forms.CheckBox
    Friend WithEvents chkRequired As System.Windows.Forms.CheckBox
    Friend WithEvents cboDataType As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtOrdinal As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDefault As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMask As System.Windows.Forms.TextBox
    Friend WithEvents txtOptions As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLength As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFieldName As System.Windows.Forms.TextBox
    Friend WithEvents dgvListItems As System.Windows.Forms.DataGridView
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtFileNameExpression As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoXML As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTXT As System.Windows.Forms.RadioButton
    Friend WithEvents CheckMultipage As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeData As System.Windows.Forms.CheckBox


End Class
