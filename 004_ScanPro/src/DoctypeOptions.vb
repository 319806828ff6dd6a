''' <summary>
''' Keeps one document type's scan settings as serializable properties: separator detection,
''' dropping separator pages and blank backs, a blank-page threshold, a fixed page count, a scan UI
''' choice, the default scanner and display choices. Each property reads and writes its own backing
''' field without validation, so the field initializers supply the defaults.
''' </summary>
<Serializable()> _
Public Class DoctypeOptions

    Public Enum SeparatorTypes
        None
        Barcode
        Blank
        Fixed
    End Enum

    ''' <summary>
    ''' Starts at None, so no separator kind is selected until a caller sets one.
    ''' </summary>
    Private _separatorType As SeparatorTypes = SeparatorTypes.None
    Private _ignoreSeparatorPages As Boolean = False
    Private _ignoreBlankBacks As Boolean = False
    ''' <summary>
    ''' This is the only boolean setting here that defaults to True.
    ''' </summary>
    Private _viewGreyscaleWhileScanning As Boolean = True
    ''' <summary>
    ''' Defaults to 1800, and the setter accepts any integer, including zero or negatives.
    ''' </summary>
    Private _blankPageThreshhold As Integer = 1800
    Private _scanUIOption As Integer
    Private _fixedPages As Integer
    ''' <summary>
    ''' Starts as an empty string, so DefaultScanner returns non-null text until a caller assigns
    ''' Nothing.
    ''' </summary>
    Private _defaultScanner As String = ""
    Private _showThumbs As Boolean = False
    ''' <summary>
    ''' This is a public field rather than a property, and until assigned it holds the enum's zero
    ''' value.
    ''' </summary>
    Public ViewOption As ImagePanel.AutoFitStyle

    Public Property SeparatorType As SeparatorTypes
        Get
            Return _separatorType
        End Get
        Set(value As SeparatorTypes)
            _separatorType = value
        End Set
    End Property

    Public Property IgnoreSeparatorPages As Boolean
        Get
            Return _ignoreSeparatorPages
        End Get
        Set(value As Boolean)
            _ignoreSeparatorPages = value
        End Set
    End Property

    Public Property IgnoreBlankBacks As Boolean
        Get
            Return _ignoreBlankBacks
        End Get
        Set(value As Boolean)
            _ignoreBlankBacks = value
        End Set
    End Property

    Public Property ViewGreyscaleWhileScanning As Boolean
        Get
            Return _viewGreyscaleWhileScanning
        End Get
        Set(value As Boolean)
            _viewGreyscaleWhileScanning = value
        End Set
    End Property

    Public Property BlankPageThreshold As Integer
        Get
            Return _blankPageThreshhold
        End Get
        Set(value As Integer)
            _blankPageThreshhold = value
        End Set
    End Property

    Public Property ScanUIOption As Integer
        Get
            Return _scanUIOption
        End Get
        Set(value As Integer)
            _scanUIOption = value
        End Set
    End Property

    Public Property FixedPages As Integer
        Get
            Return _fixedPages
        End Get
        Set(value As Integer)
            _fixedPages = value
        End Set
    End Property

    Public Property DefaultScanner As String
        Get
            Return _defaultScanner
        End Get
        Set(value As String)
            _defaultScanner = value
        End Set
    End Property

    Public Property ShowThumbs As Boolean
        Get
            Return _showThumbs
        End Get
        Set(value As Boolean)
            _showThumbs = value
        End Set
    End Property

End Class
