Imports ExportLib
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Xml.Serialization
Public Class ProfileGroup
    Inherits Profile

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' If ScanForm.xml is missing from the profile folder, this converts the legacy Scan.def once.
    ''' If neither file exists, nothing is written.
    ''' </summary>
    Public Sub New(ByVal gProfileID As Guid)
        MyBase.New(gProfileID)
        If Not File.Exists(ScanFormConfigFile) Then
            ConvertDefsToXML()
        End If
    End Sub

    Private m_ScanFormOptions As ScanFormOptions
    ''' <summary>
    ''' The getter loads from ScanForm.xml on first read. The setter only stores the value;
    ''' SaveScanFormOptions must be called to write it out.
    ''' </summary>
    Public Property ScanningOptions() As ScanFormOptions
        Get
            If m_ScanFormOptions Is Nothing Then ReadScanFormOptions()
            Return m_ScanFormOptions
        End Get
        Set(ByVal Value As ScanFormOptions)
            m_ScanFormOptions = Value
        End Set
    End Property
    ''' <summary>
    ''' With no file present, the defaults from the ScanFormOptions constructor are used.
    ''' </summary>
    Private Sub ReadScanFormOptions()
        m_ScanFormOptions = New ScanFormOptions
        If File.Exists(ScanFormConfigFile) Then
            Using bfileStream As FileStream = File.OpenRead(ScanFormConfigFile)
                Dim reader As New XmlSerializer(GetType(ScanFormOptions))
                m_ScanFormOptions = CType(reader.Deserialize(bfileStream), ScanFormOptions)
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Replaces the file with whatever options are currently held in memory.
    ''' </summary>
    Public Sub SaveScanFormOptions()
        Dim writer As TextWriter = New StreamWriter(ScanFormConfigFile)
        Dim ser As New XmlSerializer(GetType(ScanFormOptions))
        ser.Serialize(writer, m_ScanFormOptions)
        writer.Close()
    End Sub
    ''' <summary>
    ''' Splits the binary DoctypeOptions: processing fields go to DocProcessOptions, saved by the
    ''' base class, and form fields go to ScanForm.xml. Once that XML exists, later constructions
    ''' skip this step. Scan.def is left in place.
    ''' </summary>
    Private Sub ConvertDefsToXML()
        'convert from Scan.def to ScanForm.xml
        Dim DefFile As String = MyBase.Path & "Scan.def"
        Dim oldoptions As New DoctypeOptions
        If File.Exists(DefFile) Then
            Using bfileStream As FileStream = File.OpenRead(DefFile)
                Dim binaryFormatter As New BinaryFormatter()
                oldoptions = CType(binaryFormatter.Deserialize(bfileStream, Nothing), DoctypeOptions)
            End Using
            m_DocProcessOptions = New ExportLib.DocProcessOptions

            m_DocProcessOptions.BlankPageThreshold = oldoptions.BlankPageThreshold
            m_DocProcessOptions.FixedPages = oldoptions.FixedPages
            m_DocProcessOptions.IgnoreBlankBacks = oldoptions.IgnoreBlankBacks
            m_DocProcessOptions.IgnoreSeparatorPages = oldoptions.IgnoreSeparatorPages
            m_DocProcessOptions.SeparatorType = oldoptions.SeparatorType

            MyBase.SaveDocProcessOptions()


            m_ScanFormOptions = New ScanFormOptions
            m_ScanFormOptions.DefaultScanner = oldoptions.DefaultScanner
            m_ScanFormOptions.ScanUIOption = oldoptions.ScanUIOption
            m_ScanFormOptions.ShowThumbs = oldoptions.ShowThumbs
            m_ScanFormOptions.ViewGreyscaleWhileScanning = oldoptions.ViewGreyscaleWhileScanning
            m_ScanFormOptions.ViewOption = oldoptions.ViewOption

            SaveScanFormOptions()
        End If
    End Sub
    ''' <summary>
    ''' The name is appended straight to MyBase.Path, so Path must end with a separator.
    ''' </summary>
    Private ReadOnly Property ScanFormConfigFile() As String
        Get
            Return MyBase.Path & "ScanForm.xml"
        End Get
    End Property



End Class
