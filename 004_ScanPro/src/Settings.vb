''' <summary>
''' Typed application settings stored as named strings in the base class collection, which reads
''' them from and saves them to the registry. The constructor registers each setting with its
''' default. Each property converts between its type and the stored string and writes through
''' UpdateSetting. LoadDefaults replaces a few of those defaults when the base finds no registry
''' key, and the base then saves the whole set.
''' </summary>
Public Class Settings
    Inherits ScanPro.SettingsBaseReg
    Dim cBarcodeZones As New Collection
    Public Sub New()
        MyBase.New()
        ' Base ReadSettings replaces only names already in the collection, so a registry value
        ' with no AddSetting here is ignored.
        AddSetting("BatchPath", "")
        AddSetting("BatchTransferUrl", "C:\export\")
        AddSetting("PurgeWaitDays", "0")
        AddSetting("ExportDefinition", "")
        AddSetting("AutoTransfer", "False")
        AddSetting("RequireIndexes", "True")
        AddSetting("DriverType", "ISIS")

    End Sub
    ''' <summary>
    ''' Called by the base only when no user key exists. The settings not set here keep their
    ''' constructor defaults.
    ''' </summary>
    Public Overrides Sub LoadDefaults()

        BatchTransferURL = "C:\export\"
        BatchPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ScanPro\Batches\"
        AutoTransfer = False

    End Sub
    Public Property BatchTransferURL() As String
        Get
            Return SettingsCollection("BatchTransferURL").sValue
        End Get
        Set(ByVal Value As String)
            ' URLs ending in ".asmx" or containing "servlet", checked case-insensitively, get
            ' forward slashes and no trailing "\". Any other value is a folder, so "D:\out"
            ' becomes "D:\out\".
            If Value.ToLower.EndsWith(".asmx") Or Value.ToLower.Contains("servlet") Then
                Value = Value.Replace("\", "/")
            ElseIf Not Value.EndsWith("\") Then

                Value = Value & "\"
            End If
            UpdateSetting("BatchTransferURL", Value)
        End Set
    End Property

    Public Property BatchPath() As String
        Get
            Dim returnval As String = SettingsCollection("BatchPath").sValue
            ' The trailing "\" is added on read only, so "C:\Batches" reads as "C:\Batches\",
            ' while "" stays empty.
            If returnval <> "" And Not returnval.EndsWith("\") Then returnval &= "\"
            Return returnval
        End Get
        Set(ByVal Value As String)
            UpdateSetting("BatchPath", Value.ToString)
        End Set
    End Property
    Public Property PurgeWaitDays() As Long
        Get
            ' The stored string is converted to Long implicitly, so a non-numeric value throws
            ' InvalidCastException.
            Return SettingsCollection("PurgeWaitDays").sValue
        End Get
        Set(ByVal Value As Long)
            UpdateSetting("PurgeWaitDays", Value.ToString)
        End Set
    End Property
    Public Property ExportDefinition() As String
        Get
            Return SettingsCollection("ExportDefinition").sValue
        End Get
        Set(ByVal Value As String)
            UpdateSetting("ExportDefinition", Value.ToString)
        End Set
    End Property
    Public Property AutoTransfer() As Boolean
        Get
            ' "True"/"False" strings round-trip, because the setter stores the Boolean converted
            ' to text.
            Return CType(SettingsCollection("AutoTransfer").sValue, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Dim sValue As String = Value
            UpdateSetting("AutoTransfer", sValue)
        End Set
    End Property
    Public Property RequireIndexes() As Boolean
        Get
            Return CType(SettingsCollection("RequireIndexes").sValue, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Dim sValue As String = Value
            UpdateSetting("RequireIndexes", sValue)
        End Set
    End Property
    Public ReadOnly Property DoctypeDefinitionsFolder() As String
        Get
            Dim sValue As String
            ' This folder is fixed, not stored in the registry, and is created on any read that
            ' finds it missing.
            sValue = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ScanPro\Profiles\"
            If Not IO.Directory.Exists(sValue) Then
                IO.Directory.CreateDirectory(sValue)
            End If
            Return sValue

        End Get
    End Property
    Public Property DriverType() As String
        Get
            Return SettingsCollection("DriverType").sValue
        End Get
        Set(ByVal Value As String)
            UpdateSetting("DriverType", Value.ToString)
        End Set
    End Property
End Class
