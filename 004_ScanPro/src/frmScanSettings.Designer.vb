Partial Class frmScanSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpScanner As System.Windows.Forms.TabPage
    Friend WithEvents tpSeparator As System.Windows.Forms.TabPage
    Friend WithEvents tpViewer As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim AppReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpScanner = New System.Windows.Forms.TabPage
        Me.tpViewer = New System.Windows.Forms.TabPage
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.tpSeparator = New System.Windows.Forms.TabPage
        Me.TabControl1.SuspendLayout()
        Me.tpScanner.SuspendLayout()
        Me.tpViewer.SuspendLayout()
        Me.tpSeparator.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(24, 80)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 48)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Scanner Settings"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(24, 16)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 48)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Select Scanner"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = CType(AppReader.GetValue("IgnoreSeparatorPages", GetType(System.Boolean)), Boolean)
        Me.CheckBox1.Location = New System.Drawing.Point(32, 72)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(96, 32)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "Auto-Delete"
        '
        'ComboBox1
        '
        Me.ComboBox1.ItemHeight = 13
        Me.ComboBox1.Items.AddRange(New Object() {"None", "Blank", "2of5", "3of9", "Code128"})
        Me.ComboBox1.Location = New System.Drawing.Point(120, 16)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 3
        Me.ComboBox1.Text = CType(AppReader.GetValue("SeparatorType", GetType(System.String)), String)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Separator Type:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpScanner)
        Me.TabControl1.Controls.Add(Me.tpViewer)
        Me.TabControl1.Controls.Add(Me.tpSeparator)
        Me.TabControl1.Location = New System.Drawing.Point(24, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(288, 200)
        Me.TabControl1.TabIndex = 6
        '
        'tpScanner
        '
        Me.tpScanner.Controls.Add(Me.Button2)
        Me.tpScanner.Controls.Add(Me.Button1)
        Me.tpScanner.Location = New System.Drawing.Point(4, 22)
        Me.tpScanner.Name = "tpScanner"
        Me.tpScanner.Size = New System.Drawing.Size(280, 174)
        Me.tpScanner.TabIndex = 0
        Me.tpScanner.Text = "Scanner"
        '
        'tpViewer
        '
        Me.tpViewer.Controls.Add(Me.CheckBox2)
        Me.tpViewer.Location = New System.Drawing.Point(4, 22)
        Me.tpViewer.Name = "tpViewer"
        Me.tpViewer.Size = New System.Drawing.Size(280, 174)
        Me.tpViewer.TabIndex = 2
        Me.tpViewer.Text = "Viewer"
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = CType(AppReader.GetValue("ViewGreyscaleWhileScanning", GetType(System.Boolean)), Boolean)
        Me.CheckBox2.Location = New System.Drawing.Point(32, 24)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(256, 32)
        Me.CheckBox2.TabIndex = 0
        Me.CheckBox2.Text = "View Greyscale While Scanning"
        '
        'tpSeparator
        '
        Me.tpSeparator.Controls.Add(Me.CheckBox1)
        Me.tpSeparator.Controls.Add(Me.ComboBox1)
        Me.tpSeparator.Controls.Add(Me.Label1)
        Me.tpSeparator.Location = New System.Drawing.Point(4, 22)
        Me.tpSeparator.Name = "tpSeparator"
        Me.tpSeparator.Size = New System.Drawing.Size(280, 174)
        Me.tpSeparator.TabIndex = 1
        Me.tpSeparator.Text = "Document Separators"
        '
        'frmScanSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(496, 374)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmScanSettings"
        Me.Text = "frmScanSettings"
        Me.TabControl1.ResumeLayout(False)
        Me.tpScanner.ResumeLayout(False)
        Me.tpViewer.ResumeLayout(False)
        Me.tpSeparator.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
