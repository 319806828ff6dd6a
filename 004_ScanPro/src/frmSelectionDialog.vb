''' <summary>
''' A list for a profile script (ScriptEngine's "SelectionDialog" object) to offer choices from.
''' </summary>
Public Class frmSelectionDialog
    Inherits Form

    Public lstItems As New ListBox With {.Dock = DockStyle.Fill}
    Private WithEvents cmdOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Select"
        Controls.AddRange({lstItems, cmdOK})
        AcceptButton = cmdOK
    End Sub

    Public ReadOnly Property SelectedItem() As Object
        Get
            Return lstItems.SelectedItem
        End Get
    End Property
End Class
