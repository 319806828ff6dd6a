''' <summary>
''' Empty class declaration; nothing here adds members, fields or behavior.
''' </summary>
Public Class frmScannerBase

End Class
