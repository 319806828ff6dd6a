<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectField
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstFields = New System.Windows.Forms.ListBox()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.txtMask = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkUnique = New System.Windows.Forms.CheckBox()
        Me.txtPagesPerDocument = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.cboBarcodeType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstFields
        '
        Me.lstFields.FormattingEnabled = True
        Me.lstFields.Location = New System.Drawing.Point(12, 21)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(160, 173)
        Me.lstFields.TabIndex = 0
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(40, 389)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(88, 37)
        Me.cmdSelect.TabIndex = 1
        Me.cmdSelect.Text = "OK"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'txtMask
        '
        Me.txtMask.Location = New System.Drawing.Point(10, 287)
        Me.txtMask.Name = "txtMask"
        Me.txtMask.Size = New System.Drawing.Size(159, 20)
        Me.txtMask.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(14, 271)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Filter Expression:"
        '
        'chkUnique
        '
        Me.chkUnique.AutoSize = True
        Me.chkUnique.Location = New System.Drawing.Point(10, 344)
        Me.chkUnique.Name = "chkUnique"
        Me.chkUnique.Size = New System.Drawing.Size(95, 17)
        Me.chkUnique.TabIndex = 4
        Me.chkUnique.Text = "Unique Values"
        Me.chkUnique.UseVisualStyleBackColor = True
        '
        'txtPagesPerDocument
        '
        Me.txtPagesPerDocument.Enabled = False
        Me.txtPagesPerDocument.Location = New System.Drawing.Point(141, 319)
        Me.txtPagesPerDocument.Name = "txtPagesPerDocument"
        Me.txtPagesPerDocument.Size = New System.Drawing.Size(20, 20)
        Me.txtPagesPerDocument.TabIndex = 5
        Me.txtPagesPerDocument.Text = "0"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(10, 321)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(125, 17)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Fixed Pages per Doc"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'cboBarcodeType
        '
        Me.cboBarcodeType.FormattingEnabled = True
        Me.cboBarcodeType.Location = New System.Drawing.Point(12, 232)
        Me.cboBarcodeType.Name = "cboBarcodeType"
        Me.cboBarcodeType.Size = New System.Drawing.Size(157, 21)
        Me.cboBarcodeType.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(14, 216)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Barcode Type:"
        '
        'frmSelectField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(184, 438)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboBarcodeType)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.txtPagesPerDocument)
        Me.Controls.Add(Me.chkUnique)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMask)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.lstFields)
        Me.Name = "frmSelectField"
        Me.Text = "Select Field"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstFields As System.Windows.Forms.ListBox
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents txtMask As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkUnique As System.Windows.Forms.CheckBox
    Friend WithEvents txtPagesPerDocument As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents cboBarcodeType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
