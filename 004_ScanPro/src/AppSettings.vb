''' <summary>
''' Declares an empty, sealed class visible only inside this assembly.
''' </summary>
Friend NotInheritable Class AppSettings
End Class
