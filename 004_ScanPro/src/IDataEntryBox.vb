''' <summary>
''' An index entry control: its field options, the auto-entry of a remembered or incremented
''' value, and the handlers for its binding and validation.
''' </summary>
Public Interface IDataEntryBox
    Property Options() As Integer
    Property AutoEntryEnabled() As Boolean
    Sub BindingComplete(ByVal sender As Object, ByVal e As BindingCompleteEventArgs)
    Sub ValidateOptions(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
End Interface
