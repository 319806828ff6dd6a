' Lets the user choose how pages are split into documents by editing a DocProcessOptions object
' the caller passes in through Options. Load copies its fields into the controls, and the chosen
' separator decides which number inputs are shown. Save checks both number boxes, writes every
' field back into that same object and closes, while Cancel closes without writing.
Imports ExportLib

Public Class frmSeparatorSettings

    Private Sub chkSeparate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSeparate.CheckedChanged
        Panel1.Enabled = chkSeparate.Checked
    End Sub

    ''' <summary>
    ''' Reads doctOptions without a check, so Options must be assigned before the form loads.
    ''' </summary>
    Private Sub frmSeparatorSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkSeparate.Checked = doctOptions.SeparatorType <> 0

        ' Maps the enum name to the combo's display text, and a name not listed leaves the
        ' selection as it was; setting SelectedItem raises SelectedIndexChanged, which shows the
        ' matching inputs.
        Select Case doctOptions.SeparatorType.ToString
            Case "Blank"
                cboSeparatorTypes.SelectedItem = "Blank Page"
            Case "Barcode"
                cboSeparatorTypes.SelectedItem = "Barcode"
            Case "Fixed"
                cboSeparatorTypes.SelectedItem = "Fixed Number of Pages"
        End Select
        chkDeleteSeparators.Checked = doctOptions.IgnoreSeparatorPages
        txtBlankPageThreshold.Text = CStr(doctOptions.BlankPageThreshold)
        txtPagesPerDocument.Text = CStr(doctOptions.FixedPages)
    End Sub

    Dim doctOptions As DocProcessOptions
    WriteOnly Property Options() As DocProcessOptions
        Set(ByVal value As DocProcessOptions)
            doctOptions = value
        End Set
    End Property

    Private Sub cboSeparatorTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSeparatorTypes.SelectedIndexChanged
        ' With no options object, the last line would dereference Nothing, so the whole update is
        ' skipped.
        If Not doctOptions Is Nothing Then
            ' Only the inputs for the chosen separator stay visible, and Barcode hides both number
            ' boxes.
            txtBlankPageThreshold.Visible = (cboSeparatorTypes.SelectedItem = "Blank Page")
            lblBlankPageThreshold.Visible = (cboSeparatorTypes.SelectedItem = "Blank Page")
            lblKB.Visible = (cboSeparatorTypes.SelectedItem = "Blank Page")
            txtPagesPerDocument.Visible = (cboSeparatorTypes.SelectedItem = "Fixed Number of Pages")
            lblPagesPerDocument.Visible = (cboSeparatorTypes.SelectedItem = "Fixed Number of Pages")
            ' Each change of separator resets the tick to the stored value.
            chkDeleteSeparators.Checked = doctOptions.IgnoreSeparatorPages
        End If
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Nothing is saved until both boxes hold numbers; the form stays open.
        If Not IsNumeric(txtBlankPageThreshold.Text) OrElse Not IsNumeric(txtPagesPerDocument.Text) Then
            MessageBox.Show("The blank page threshold and the pages per document must be numbers.")
            Return
        End If
        ' A combo text not in this list leaves SeparatorType unchanged.
        If chkSeparate.Checked Then
            Select Case cboSeparatorTypes.SelectedItem.ToString
                Case "Blank Page"
                    doctOptions.SeparatorType = DocProcessOptions.SeparatorTypes.Blank
                Case "Fixed Number of Pages"
                    doctOptions.SeparatorType = DocProcessOptions.SeparatorTypes.Fixed
                Case "Barcode"
                    doctOptions.SeparatorType = DocProcessOptions.SeparatorTypes.Barcode
            End Select
        Else
            doctOptions.SeparatorType = DocProcessOptions.SeparatorTypes.None
        End If
        doctOptions.IgnoreSeparatorPages = chkDeleteSeparators.Checked
        ' Both numbers are written even when their box is hidden, which is why both are checked
        ' first; CInt rounds halves to even, so 12.5 becomes 12 and 13.5 becomes 14.
        doctOptions.BlankPageThreshold = CInt(txtBlankPageThreshold.Text)
        doctOptions.FixedPages = CInt(txtPagesPerDocument.Text)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing, so the options object keeps its earlier values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
