Public Class frmBarcodeGenerator

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim sValues() As String
        ' A trailing newline or a blank line leaves an empty value, which is not printed.
        sValues = txtValues.Lines ' Mono separates the lines with a line feed alone
        ' These settings are applied once and shared by every sheet printed in the loop.
        With BarCodeCtrl1
            .VertAlign = DSBarCode.BarCodeCtrl.AlignType.Center
            .BarCodeHeight = 80
            .LeftMargin = 50
            .TopMargin = 50
            .ShowFooter = True
            .Weight = DSBarCode.BarCodeCtrl.BarCodeWeight.Heavy
            Dim j As Integer
            For j = 0 To UBound(sValues)
                If Trim(sValues(j)) = "" Then Continue For
                .BarCode = sValues(j)
                .Print()
            Next
        End With
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

End Class
