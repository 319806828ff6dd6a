''' <summary>
''' How a profile splits scanned pages into documents; stored as XML beside the profile.
''' </summary>
Public Class DocProcessOptions
    ''' <summary>
    ''' The values of ScanPro's DoctypeOptions.SeparatorTypes, which older profiles stored.
    ''' </summary>
    Public Enum SeparatorTypes
        None = 0
        Barcode = 1
        Blank = 2
        Fixed = 3
        BlankPage = Blank
        FixedPages = Fixed
    End Enum

    Public SeparatorType As SeparatorTypes = SeparatorTypes.None
    Public IgnoreSeparatorPages As Boolean
    Public IgnoreBlankBacks As Boolean
    Public BlankPageThreshold As Integer = 1800
    Public FixedPages As Integer
End Class
