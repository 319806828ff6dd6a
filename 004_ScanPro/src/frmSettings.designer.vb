<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtWebService As System.Windows.Forms.TextBox
    Friend WithEvents cmdDefaults As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents OptionWebService As System.Windows.Forms.RadioButton
    Friend WithEvents OptionDirectExport As System.Windows.Forms.RadioButton
    Friend WithEvents lblPath As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtWebService = New System.Windows.Forms.TextBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdDefaults = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.OptionWebService = New System.Windows.Forms.RadioButton
        Me.OptionDirectExport = New System.Windows.Forms.RadioButton
        Me.GroupExport = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.checkIndexingRequired = New System.Windows.Forms.CheckBox
        Me.GroupExport.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtWebService
        '
        Me.txtWebService.Location = New System.Drawing.Point(16, 96)
        Me.txtWebService.Name = "txtWebService"
        Me.txtWebService.Size = New System.Drawing.Size(329, 20)
        Me.txtWebService.TabIndex = 0
        Me.txtWebService.Text = """"""
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(8, 72)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(285, 15)
        Me.lblPath.TabIndex = 1
        Me.lblPath.Text = "Web Service Address / Export Path:"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(173, 244)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(80, 38)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Save"
        '
        'cmdDefaults
        '
        Me.cmdDefaults.Location = New System.Drawing.Point(61, 244)
        Me.cmdDefaults.Name = "cmdDefaults"
        Me.cmdDefaults.Size = New System.Drawing.Size(95, 38)
        Me.cmdDefaults.TabIndex = 3
        Me.cmdDefaults.Text = "Use Defaults"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(277, 244)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 38)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        '
        'OptionWebService
        '
        Me.OptionWebService.Location = New System.Drawing.Point(8, 16)
        Me.OptionWebService.Name = "OptionWebService"
        Me.OptionWebService.Size = New System.Drawing.Size(104, 24)
        Me.OptionWebService.TabIndex = 12
        Me.OptionWebService.Text = "Web Service"
        '
        'OptionDirectExport
        '
        Me.OptionDirectExport.Location = New System.Drawing.Point(8, 40)
        Me.OptionDirectExport.Name = "OptionDirectExport"
        Me.OptionDirectExport.Size = New System.Drawing.Size(104, 24)
        Me.OptionDirectExport.TabIndex = 13
        Me.OptionDirectExport.Text = "Direct Export"
        '
        'GroupExport
        '
        Me.GroupExport.Controls.Add(Me.lblPath)
        Me.GroupExport.Controls.Add(Me.txtWebService)
        Me.GroupExport.Controls.Add(Me.OptionDirectExport)
        Me.GroupExport.Controls.Add(Me.OptionWebService)
        Me.GroupExport.Location = New System.Drawing.Point(12, 101)
        Me.GroupExport.Name = "GroupExport"
        Me.GroupExport.Size = New System.Drawing.Size(376, 128)
        Me.GroupExport.TabIndex = 14
        Me.GroupExport.TabStop = False
        Me.GroupExport.Text = "Export Type:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.checkIndexingRequired)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 82)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Indexing"
        '
        'checkIndexingRequired
        '
        Me.checkIndexingRequired.AutoSize = True
        Me.checkIndexingRequired.Location = New System.Drawing.Point(16, 32)
        Me.checkIndexingRequired.Name = "checkIndexingRequired"
        Me.checkIndexingRequired.Size = New System.Drawing.Size(112, 17)
        Me.checkIndexingRequired.TabIndex = 0
        Me.checkIndexingRequired.Text = "Indexing Required"
        Me.checkIndexingRequired.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 305)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupExport)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDefaults)
        Me.Controls.Add(Me.cmdSave)
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        Me.GroupExport.ResumeLayout(False)
        Me.GroupExport.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupExport As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents checkIndexingRequired As System.Windows.Forms.CheckBox
End Class
