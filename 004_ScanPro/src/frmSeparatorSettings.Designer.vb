<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeparatorSettings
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
        Me.chkSeparate = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.lblPagesPerDocument = New System.Windows.Forms.Label
        Me.txtPagesPerDocument = New System.Windows.Forms.TextBox
        Me.lblKB = New System.Windows.Forms.Label
        Me.lblBlankPageThreshold = New System.Windows.Forms.Label
        Me.txtBlankPageThreshold = New System.Windows.Forms.TextBox
        Me.cboSeparatorTypes = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkDeleteSeparators = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSeparate
        '
        Me.chkSeparate.AutoSize = True
        Me.chkSeparate.Location = New System.Drawing.Point(13, 23)
        Me.chkSeparate.Name = "chkSeparate"
        Me.chkSeparate.Size = New System.Drawing.Size(191, 17)
        Me.chkSeparate.TabIndex = 0
        Me.chkSeparate.Text = "Automatically Separate Documents"
        Me.chkSeparate.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkDeleteSeparators)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblPagesPerDocument)
        Me.Panel1.Controls.Add(Me.txtPagesPerDocument)
        Me.Panel1.Controls.Add(Me.lblKB)
        Me.Panel1.Controls.Add(Me.lblBlankPageThreshold)
        Me.Panel1.Controls.Add(Me.txtBlankPageThreshold)
        Me.Panel1.Controls.Add(Me.cboSeparatorTypes)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(12, 58)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(232, 152)
        Me.Panel1.TabIndex = 9
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(134, 231)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(77, 30)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(40, 231)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(78, 30)
        Me.cmdSave.TabIndex = 15
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblPagesPerDocument
        '
        Me.lblPagesPerDocument.AutoSize = True
        Me.lblPagesPerDocument.Location = New System.Drawing.Point(18, 76)
        Me.lblPagesPerDocument.Name = "lblPagesPerDocument"
        Me.lblPagesPerDocument.Size = New System.Drawing.Size(111, 13)
        Me.lblPagesPerDocument.TabIndex = 14
        Me.lblPagesPerDocument.Text = "Pages Per Document:"
        Me.lblPagesPerDocument.Visible = False
        '
        'txtPagesPerDocument
        '
        Me.txtPagesPerDocument.Location = New System.Drawing.Point(136, 73)
        Me.txtPagesPerDocument.Name = "txtPagesPerDocument"
        Me.txtPagesPerDocument.Size = New System.Drawing.Size(56, 20)
        Me.txtPagesPerDocument.TabIndex = 13
        Me.txtPagesPerDocument.Visible = False
        '
        'lblKB
        '
        Me.lblKB.AutoSize = True
        Me.lblKB.Location = New System.Drawing.Point(198, 76)
        Me.lblKB.Name = "lblKB"
        Me.lblKB.Size = New System.Drawing.Size(27, 13)
        Me.lblKB.TabIndex = 12
        Me.lblKB.Text = "(KB)"
        Me.lblKB.Visible = False
        '
        'lblBlankPageThreshold
        '
        Me.lblBlankPageThreshold.AutoSize = True
        Me.lblBlankPageThreshold.Location = New System.Drawing.Point(18, 76)
        Me.lblBlankPageThreshold.Name = "lblBlankPageThreshold"
        Me.lblBlankPageThreshold.Size = New System.Drawing.Size(115, 13)
        Me.lblBlankPageThreshold.TabIndex = 11
        Me.lblBlankPageThreshold.Text = "Blank Page Threshold:"
        Me.lblBlankPageThreshold.Visible = False
        '
        'txtBlankPageThreshold
        '
        Me.txtBlankPageThreshold.Location = New System.Drawing.Point(136, 73)
        Me.txtBlankPageThreshold.Name = "txtBlankPageThreshold"
        Me.txtBlankPageThreshold.Size = New System.Drawing.Size(56, 20)
        Me.txtBlankPageThreshold.TabIndex = 10
        Me.txtBlankPageThreshold.Visible = False
        '
        'cboSeparatorTypes
        '
        ' A list only: Mono's editable combo drops its choice as a key reaches it, and Save then finds no type.
        Me.cboSeparatorTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeparatorTypes.FormattingEnabled = True
        Me.cboSeparatorTypes.Items.AddRange(New Object() {"Barcode", "Blank Page", "Fixed Number of Pages"})
        Me.cboSeparatorTypes.Location = New System.Drawing.Point(21, 32)
        Me.cboSeparatorTypes.Name = "cboSeparatorTypes"
        Me.cboSeparatorTypes.Size = New System.Drawing.Size(171, 21)
        Me.cboSeparatorTypes.TabIndex = 9
        Me.cboSeparatorTypes.Text = "Barcode"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Separation Type:"
        '
        'chkDeleteSeparators
        '
        Me.chkDeleteSeparators.AutoSize = True
        Me.chkDeleteSeparators.Location = New System.Drawing.Point(21, 115)
        Me.chkDeleteSeparators.Name = "chkDeleteSeparators"
        Me.chkDeleteSeparators.Size = New System.Drawing.Size(139, 17)
        Me.chkDeleteSeparators.TabIndex = 16
        Me.chkDeleteSeparators.Text = "Delete Separator Pages"
        Me.chkDeleteSeparators.UseVisualStyleBackColor = True
        '
        'frmSeparatorSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(257, 273)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkSeparate)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeparatorSettings"
        Me.Text = "Auto-Separation"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkSeparate As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPagesPerDocument As System.Windows.Forms.Label
    Friend WithEvents txtPagesPerDocument As System.Windows.Forms.TextBox
    Friend WithEvents lblKB As System.Windows.Forms.Label
    Friend WithEvents lblBlankPageThreshold As System.Windows.Forms.Label
    Friend WithEvents txtBlankPageThreshold As System.Windows.Forms.TextBox
    Friend WithEvents cboSeparatorTypes As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents chkDeleteSeparators As System.Windows.Forms.CheckBox
End Class
