<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarcodeGenerator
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
        Me.txtValues = New System.Windows.Forms.TextBox()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.BarCodeCtrl1 = New DSBarCode.BarCodeCtrl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtValues
        '
        Me.txtValues.Location = New System.Drawing.Point(13, 39)
        Me.txtValues.Multiline = True
        Me.txtValues.Name = "txtValues"
        Me.txtValues.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtValues.Size = New System.Drawing.Size(232, 149)
        Me.txtValues.TabIndex = 1
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(34, 212)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(76, 51)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.Text = "Print Barcode Sheets"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(142, 212)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(76, 51)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'BarCodeCtrl1
        '
        Me.BarCodeCtrl1.BarCode = "1234567890"
        Me.BarCodeCtrl1.BarCodeHeight = 50
        Me.BarCodeCtrl1.FooterFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.BarCodeCtrl1.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.BarCodeCtrl1.HeaderText = ""
        Me.BarCodeCtrl1.LeftMargin = 10
        Me.BarCodeCtrl1.Location = New System.Drawing.Point(317, 25)
        Me.BarCodeCtrl1.Name = "BarCodeCtrl1"
        Me.BarCodeCtrl1.PrintBarCode = "1234567890"
        Me.BarCodeCtrl1.ShowFooter = False
        Me.BarCodeCtrl1.ShowHeader = False
        Me.BarCodeCtrl1.Size = New System.Drawing.Size(424, 88)
        Me.BarCodeCtrl1.TabIndex = 4
        Me.BarCodeCtrl1.TopMargin = 10
        Me.BarCodeCtrl1.VertAlign = DSBarCode.BarCodeCtrl.AlignType.Center
        Me.BarCodeCtrl1.Weight = DSBarCode.BarCodeCtrl.BarCodeWeight.Default
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 14)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Enter barcode values here:"
        '
        'frmBarcodeGenerator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(249, 286)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BarCodeCtrl1)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.txtValues)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(265, 464)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(265, 313)
        Me.Name = "frmBarcodeGenerator"
        Me.Text = "Barcode Generator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtValues As System.Windows.Forms.TextBox
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents BarCodeCtrl1 As DSBarCode.BarCodeCtrl
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
