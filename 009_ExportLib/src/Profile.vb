Imports System.Runtime.Serialization.formatters.Binary.BinaryFormatter
Imports DMCore.BatchBase
Imports System.IO
Imports System.Xml.Serialization
Imports DMCore

''' <summary>
''' A profile keeps its settings in its own folder under basepath, named by ProfileID, and loads
''' each part lazily on first property access.
''' </summary>
Public Class Profile

#Region "Variables"
    Protected m_DocProcessOptions As DocProcessOptions
    Protected m_ExportDef As ExportOptions
    Protected m_RecognitionDef As Recognition.IRecognitionDefBase

    Protected dsAppDef As DMCore.BatchBase
    Protected sDescription As String
    Private _ProfileID As Guid
#End Region

#Region "Properties"
    Public Property ProfileID() As Guid
        Get
            Return _ProfileID
        End Get
        Set(ByVal Value As Guid)
            _ProfileID = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before any file access, since Path starts from it; it is shared by all profiles.
    ''' </summary>
    Public Shared basepath As String

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' A fresh GUID gives a new profile its own folder; the other constructor reopens an existing
    ''' profile by its GUID.
    ''' </summary>
    Public Sub New()
        ProfileID = Guid.NewGuid
    End Sub
    Public Sub New(ByVal gProfileID As Guid)
        ProfileID = gProfileID
    End Sub

#Region "Doc Process Options"
    Private Sub ReadDocProcessOptions()
        ' Defaults are assigned first, so a missing file yields default options and later reads do
        ' not check the disk again.
        m_DocProcessOptions = New DocProcessOptions

        If File.Exists(DocProcessConfigFile) Then
            Using fs As FileStream = File.OpenRead(DocProcessConfigFile)

                Dim serializer As New XmlSerializer(GetType(DocProcessOptions))
                m_DocProcessOptions = serializer.Deserialize(fs)
            End Using
        End If
    End Sub
    Public Sub SaveDocProcessOptions()
        ' Overwrites the file with the XML form that ReadDocProcessOptions reads back.
        Dim writer As TextWriter = New StreamWriter(DocProcessConfigFile)
        Dim serializer As New XmlSerializer(GetType(DocProcessOptions))
        serializer.Serialize(writer, m_DocProcessOptions)
        writer.Close()
    End Sub
    Public ReadOnly Property DocProcOptions() As DocProcessOptions
        Get
            If m_DocProcessOptions Is Nothing Then
                ReadDocProcessOptions()
            End If
            Return m_DocProcessOptions
        End Get
    End Property
#End Region

#Region "Export Definition"
    Public Property ExportDef() As ExportOptions
        Get
            ' The first get reads Export.def, or yields new default options when that file is
            ' absent.
            If m_ExportDef Is Nothing Then
                ReadExportOptions()
            End If
            Return m_ExportDef
        End Get
        Set(ByVal Value As ExportOptions)
            m_ExportDef = Value
        End Set
    End Property
#End Region

#Region "Application Definition"
    Public Property AppDef() As BatchBase
        Get
            If dsAppDef Is Nothing Then ReadAppDef()
            Return dsAppDef
        End Get
        Set(ByVal Value As BatchBase)
            dsAppDef = Value
        End Set
    End Property
    Public Function GetBatchBase() As DataSet
        ' Reads a fresh DataSet on every call and leaves dsAppDef untouched; unlike ReadAppDef, it
        ' does not first check that the file exists.
        Dim ds As New DataSet
        ds.ReadXml(Path & "DoctypeDefinition.xml", XmlReadMode.ReadSchema)
        Return ds
    End Function
    Public Sub ReadAppDef()
        dsAppDef = New BatchBase
        ' The schema is read along with the data, so the schema written by SaveAppDef is restored.
        If File.Exists(Path & "DoctypeDefinition.xml") Then dsAppDef.ReadXml(Path & "DoctypeDefinition.xml", XmlReadMode.ReadSchema)
    End Sub
    Public Sub SaveAppDef()
        ' Stamps the ProfileID into the definition before writing, so the file records which
        ' profile it belongs to; the name and description live in the same ExtendedProperties and
        ' are persisted only by this save.
        If Not AppDef.ExtendedProperties.Contains("ProfileID") Then
            AppDef.ExtendedProperties.Add("ProfileID", ProfileID)
        Else
            AppDef.ExtendedProperties.Item("ProfileID") = ProfileID
        End If
        AppDef.WriteXml(Path & "DoctypeDefinition.xml", XmlWriteMode.WriteSchema)
    End Sub
#End Region

#Region "Export Options"
    Private Sub ReadExportOptions()
        m_ExportDef = New ExportOptions
        If File.Exists(ExportConfigFile) Then
            Using fs As FileStream = File.OpenRead(ExportConfigFile)
                ' Export options are stored in binary form, unlike the XML used for document
                ' process options.
                Dim frmt As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
                m_ExportDef = frmt.Deserialize(fs)
            End Using
        End If
    End Sub
    Public Sub SaveExportOptions()

        Dim fs As FileStream = File.OpenWrite(ExportConfigFile)
        Dim frmt As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        frmt.Serialize(fs, m_ExportDef)

        fs.Close()

    End Sub
#End Region

#Region "Helper Methods (Profile Path, Filenames, Name, Description,Delete)"
    Public ReadOnly Property Path() As String
        Get
            ' Example: basepath "D:\Profiles" gives "D:\Profiles\" plus the GUID plus "\"; the
            ' trailing separator lets callers append file names directly.
            Dim sPath As String = basepath

            If Not sPath.EndsWith("\") Then : sPath = sPath & "\" : End If
            sPath = sPath & ProfileID.ToString & "\"

            ' Reading Path creates the folder as a side effect, so every file accessor can write
            ' without its own directory check.
            If Not Directory.Exists(sPath) Then : Directory.CreateDirectory(sPath) : End If

            Return sPath
        End Get
    End Property
    Public Property ProfileName() As String
        Get
            ' The name is kept in the application definition's ExtendedProperties, so reading it
            ' may load DoctypeDefinition.xml, and a change lasts only after SaveAppDef.
            If AppDef.ExtendedProperties.Contains("ProfileName") Then
                Return AppDef.ExtendedProperties.Item("ProfileName")
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            If Not AppDef.ExtendedProperties.Contains("ProfileName") Then
                AppDef.ExtendedProperties.Add("ProfileName", Value)
            Else
                AppDef.ExtendedProperties.Item("ProfileName") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' As the default property, profile("driver") reads that driver's .cfg file in the profile
    ''' folder and returns Nothing if there is none.
    ''' </summary>
    Default Public Property ScannerSettings(ByVal DriverName As String) As String
        Get
            If File.Exists(ScannerConfigFilePath(DriverName)) Then
                Using srScannerSettings As New StreamReader(ScannerConfigFilePath(DriverName))
                    Return srScannerSettings.ReadToEnd
                End Using
            End If
            Return Nothing
        End Get
        Set(ByVal Value As String)
            Using swScannerSettings As New StreamWriter(ScannerConfigFilePath(DriverName), False)
                ' Written as read back, so a save and load cycle adds no line break.
                swScannerSettings.Write(Value)
            End Using
        End Set
    End Property

    Private ReadOnly Property ScannerConfigFilePath(ByVal driverName As String) As String
        Get
            Return Me.Path & driverName & ".cfg"
        End Get
    End Property
    Public Property RecognitionDefinition() As Recognition.IRecognitionDefBase
        Get
            ' Unlike the other lazy properties, a missing file leaves the field Nothing, so each
            ' get checks the disk again and callers can receive Nothing.
            If m_RecognitionDef Is Nothing Then ReadRecognitionDefinition()
            Return m_RecognitionDef
        End Get
        Set(ByVal Value As Recognition.IRecognitionDefBase)
            m_RecognitionDef = Value
        End Set
    End Property

    Private Sub ReadRecognitionDefinition()
        If File.Exists(RecognitionConfigFile) Then
            Dim fs As FileStream = File.OpenRead(RecognitionConfigFile)
            Dim frmt As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' The Finally block closes the stream even if deserialization or the cast to
            ' IRecognitionDefBase fails.
            Try
                m_RecognitionDef = CType(frmt.Deserialize(fs), Recognition.IRecognitionDefBase)
            Finally
                fs.Close()
            End Try

        End If
    End Sub
    Public Sub SaveRecognitionDefinition()
        Directory.CreateDirectory(Directory.GetParent(RecognitionConfigFile).ToString)
        Dim fs As FileStream = File.OpenWrite(RecognitionConfigFile)
        Dim frmt As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        frmt.Serialize(fs, m_RecognitionDef)
        fs.Close()
    End Sub
    Public Property ProfileDescription() As String
        Get
            If AppDef.ExtendedProperties.Contains("ProfileDescription") Then
                Return AppDef.ExtendedProperties.Item("ProfileDescription")
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            If Not AppDef.ExtendedProperties.Contains("ProfileDescription") Then
                AppDef.ExtendedProperties.Add("ProfileDescription", Value)
            Else
                AppDef.ExtendedProperties.Item("ProfileDescription") = Value
            End If
        End Set
    End Property

    Public Sub Delete()
        ' Removes the profile folder with all its files; any later access to Path recreates an
        ' empty folder.
        Directory.Delete(Path, True)
    End Sub
#End Region

#End Region

#Region "FilePathProperty"
    ''' <summary>
    ''' Each config file name is rebuilt from Path on every use, which also ensures that the folder
    ''' exists.
    ''' </summary>
    Private ReadOnly Property DocProcessConfigFile() As String
        Get
            Return Path() & "DocumentProcess.xml"
        End Get
    End Property
    Protected ReadOnly Property ExportConfigFile() As String
        Get
            Return Path() & "Export.def"
        End Get
    End Property


    Protected ReadOnly Property RecognitionConfigFile() As String
        Get
            Return Path() & "Recognition.def"
        End Get
    End Property
#End Region

End Class
