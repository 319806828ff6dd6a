' Declares a barcode reader that adds nothing to BarcodeReaderBase.
Imports BarcodeLib

Public Class BarcodeReaderPix
    Inherits BarcodeReaderBase

End Class
