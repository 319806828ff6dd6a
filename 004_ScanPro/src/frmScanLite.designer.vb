<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScanLite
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.AppendPage = New System.Windows.Forms.ComboBox()
        Me.OptionInsert = New System.Windows.Forms.RadioButton()
        Me.OptionAppend = New System.Windows.Forms.RadioButton()
        Me.btnSelectScanner = New System.Windows.Forms.Button()
        Me.btnScanSettings = New System.Windows.Forms.Button()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusUser = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusDocid = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.AppendPage)
        Me.GroupBox1.Controls.Add(Me.OptionInsert)
        Me.GroupBox1.Controls.Add(Me.OptionAppend)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 113)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(202, 85)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        '
        'AppendPage
        '
        Me.AppendPage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AppendPage.Enabled = False
        Me.AppendPage.FormattingEnabled = True
        Me.AppendPage.Items.AddRange(New Object() {"1", "2", "3"})
        Me.AppendPage.Location = New System.Drawing.Point(116, 52)
        Me.AppendPage.Name = "AppendPage"
        Me.AppendPage.Size = New System.Drawing.Size(49, 21)
        Me.AppendPage.TabIndex = 8
        '
        'OptionInsert
        '
        Me.OptionInsert.AutoSize = True
        Me.OptionInsert.Location = New System.Drawing.Point(15, 52)
        Me.OptionInsert.Name = "OptionInsert"
        Me.OptionInsert.Size = New System.Drawing.Size(95, 17)
        Me.OptionInsert.TabIndex = 7
        Me.OptionInsert.Text = "Insert as page:"
        Me.OptionInsert.UseVisualStyleBackColor = True
        '
        'OptionAppend
        '
        Me.OptionAppend.AutoSize = True
        Me.OptionAppend.Checked = True
        Me.OptionAppend.Location = New System.Drawing.Point(15, 19)
        Me.OptionAppend.Name = "OptionAppend"
        Me.OptionAppend.Size = New System.Drawing.Size(95, 17)
        Me.OptionAppend.TabIndex = 6
        Me.OptionAppend.TabStop = True
        Me.OptionAppend.Text = "Append Pages"
        Me.OptionAppend.UseVisualStyleBackColor = True
        '
        'btnSelectScanner
        '
        Me.btnSelectScanner.BackColor = System.Drawing.Color.SteelBlue
        Me.btnSelectScanner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectScanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectScanner.ForeColor = System.Drawing.Color.White
        Me.btnSelectScanner.Location = New System.Drawing.Point(119, 16)
        Me.btnSelectScanner.Name = "btnSelectScanner"
        Me.btnSelectScanner.Size = New System.Drawing.Size(98, 45)
        Me.btnSelectScanner.TabIndex = 9
        Me.btnSelectScanner.Text = "Select Scanner"
        Me.btnSelectScanner.UseVisualStyleBackColor = False
        '
        'btnScanSettings
        '
        Me.btnScanSettings.BackColor = System.Drawing.Color.SteelBlue
        Me.btnScanSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScanSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScanSettings.ForeColor = System.Drawing.Color.White
        Me.btnScanSettings.Location = New System.Drawing.Point(119, 67)
        Me.btnScanSettings.Name = "btnScanSettings"
        Me.btnScanSettings.Size = New System.Drawing.Size(98, 40)
        Me.btnScanSettings.TabIndex = 8
        Me.btnScanSettings.Text = "Scan Settings"
        Me.btnScanSettings.UseVisualStyleBackColor = False
        '
        'btnScan
        '
        Me.btnScan.BackColor = System.Drawing.Color.SteelBlue
        Me.btnScan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScan.ForeColor = System.Drawing.Color.White
        Me.btnScan.Location = New System.Drawing.Point(12, 16)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(101, 91)
        Me.btnScan.TabIndex = 7
        Me.btnScan.Text = "Scan"
        Me.btnScan.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusUser, Me.StatusDocid})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 212)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(229, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusUser
        '
        Me.StatusUser.Name = "StatusUser"
        Me.StatusUser.Size = New System.Drawing.Size(0, 17)
        '
        'StatusDocid
        '
        Me.StatusDocid.Name = "StatusDocid"
        Me.StatusDocid.Size = New System.Drawing.Size(37, 17)
        Me.StatusDocid.Text = "docid"
        '
        'frmScanLite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(229, 234)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSelectScanner)
        Me.Controls.Add(Me.btnScanSettings)
        Me.Controls.Add(Me.btnScan)
        Me.MaximumSize = New System.Drawing.Size(245, 272)
        Me.MinimumSize = New System.Drawing.Size(245, 272)
        Me.Name = "frmScanLite"
        Me.Text = "ScanPro lite"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents AppendPage As System.Windows.Forms.ComboBox
    Friend WithEvents OptionInsert As System.Windows.Forms.RadioButton
    Friend WithEvents OptionAppend As System.Windows.Forms.RadioButton
    Friend WithEvents btnSelectScanner As System.Windows.Forms.Button
    Friend WithEvents btnScanSettings As System.Windows.Forms.Button
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusUser As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusDocid As System.Windows.Forms.ToolStripStatusLabel
End Class
