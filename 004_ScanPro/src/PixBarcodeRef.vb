Namespace PixBarcodeRef
    ''' <summary>
    ''' The barcode separator the scan window builds from the zones drawn on a page; it is saved with
    ''' the batch's profile.
    ''' </summary>
    <Serializable()>
    Public Class RecognitionDefPixBarcode2
        Inherits RecognitionDefPixBarcode
    End Class

    ''' <summary>
    ''' A zone drawn around a barcode, read through the ZaldeRix barcode detection.
    ''' </summary>
    <Serializable()>
    Public Class RecognitionZonePixBarcode2
        Inherits RecognitionZonePIxBarcode
    End Class
End Namespace
