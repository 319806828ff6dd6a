' Offers a table's Fieldname values and a barcode type, either the given one (selected first) or
' "Auto". Choices stay in the controls for the caller after Select closes the form.
Imports System.Windows.Forms
Imports System

Public Class frmSelectField

    Public Sub New(ByVal dt As DataTable, ByVal barcodeType As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lstFields.DataSource = dt
        lstFields.DisplayMember = "Fieldname"
        lstFields.SelectedIndex = -1
        cboBarcodeType.Items.Clear()
        cboBarcodeType.Items.Add(barcodeType)
        cboBarcodeType.Items.Add("Auto")
        cboBarcodeType.SelectedItem = cboBarcodeType.Items.Item(0)
    End Sub


    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not CheckBox1.Checked Then
            ' Unchecking resets the page count to 0 and disables the box, so a count is kept only
            ' while the option is on.
            txtPagesPerDocument.Text = 0
        End If
        txtPagesPerDocument.Enabled = CheckBox1.Checked

    End Sub
End Class
