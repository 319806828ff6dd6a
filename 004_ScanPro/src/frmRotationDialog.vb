''' <summary>
''' Modal dialog that offers the rotation choices "90", "180" or "270" as radio buttons; the caller
''' checks DialogResult and then reads SelectedRotationValue.
''' </summary>
Public Class frmRotationDialog

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Set before Close so ShowDialog returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property SelectedRotationValue As String
        Get
            If RadioButton90.Checked Then
                Return "90"
            ElseIf RadioButton180.Checked Then
                Return "180"
            ElseIf RadioButton270.Checked Then
                Return "270"
            Else
                ' No radio button is checked, so callers must handle Nothing, even after OK.
                Return Nothing
            End If
        End Get
    End Property

End Class
