''' <summary>
''' Holds the scan form's user settings (greyscale view while scanning, scanner UI option, default
''' scanner, thumbnail display and image fit style) as public read/write members, which ProfileGroup
''' writes to and reads from ScanForm.xml with XmlSerializer. A new instance shows greyscale, hides
''' thumbnails, has an empty scanner name, UI option 0 and ViewOption None.
''' </summary>
Public Class ScanFormOptions
    Private _viewGreyscaleWhileScanning As Boolean = True
    Private _scanUIOption As Integer
    Private _defaultScanner As String = ""
    Private _showThumbs As Boolean = False

    Public Property ViewGreyscaleWhileScanning() As Boolean
        Get
            Return _viewGreyscaleWhileScanning
        End Get
        Set(ByVal value As Boolean)
            _viewGreyscaleWhileScanning = value
        End Set
    End Property

    Public Property ScanUIOption() As Int32
        Get
            Return _scanUIOption
        End Get
        Set(ByVal value As Int32)
            _scanUIOption = value
        End Set
    End Property

    Public Property DefaultScanner() As String
        Get
            Return _defaultScanner
        End Get
        Set(ByVal value As String)
            _defaultScanner = value
        End Set
    End Property

    Public Property ShowThumbs() As Boolean
        Get
            Return _showThumbs
        End Get
        Set(ByVal value As Boolean)
            _showThumbs = value
        End Set
    End Property

    Public ViewOption As ImagePanel.AutoFitStyle
End Class
