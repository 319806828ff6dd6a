''' <summary>
''' Declares a barcode reader's members: a zone search between two corner points with a step and an
''' offset in pixels, length limits, a mask check and GetHashValue.
''' </summary>
Public Interface IBarcodeReaderBase

    Function SearchZone(ByVal upperLeft As Point, ByVal lowerRight As Point, ByVal stepPixels As Integer, ByVal offsetPixels As Integer) As String
    Function GetHashValue(ByRef sKey As String) As String


    Property BitMapImage() As Bitmap
    Property MinimumLength() As Integer
    Property MaximumLength() As Integer
    Property MaskExpression() As String
    Function CheckMask(ByVal sValue As String) As Boolean

End Interface
