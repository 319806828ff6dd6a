''' <summary>
''' Settings live in memory keyed by name and are persisted as strings under
''' HKCU\Software\&lt;ProductName&gt;.
''' </summary>
Public Class SettingsBaseReg

    Friend SettingsCollection As New Collection

    Sub New()

    End Sub
    Public Overridable Sub LoadDefaults()

    End Sub

    Friend Sub AddSetting(ByVal Name As String, ByVal sValue As String)
        Dim thisSetting As New Setting()
        thisSetting.Name = Name
        thisSetting.sValue = sValue
        ' A name can be added only once; Collection raises an error on a duplicate key, so callers
        ' remove the old entry first.
        SettingsCollection.Add(thisSetting, Name)

    End Sub
    Public Overridable Sub ReadSettings()
        Dim sSubKey As String = "Software\" + Application.ProductName

        ReadSettings(sSubKey)
    End Sub

    Public Sub ReadSettings(ByVal sSubKey As String)
        'Read all the settings in sSubKey into our collection of settings.
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim sName As String

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sSubKey)

        ' A machine-wide copy is moved to a current user who has no settings yet, and the user key
        ' is reopened; after the move the machine key is gone, unless the user may not delete it.
        If RegKey Is Nothing AndAlso Not Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sSubKey) Is Nothing Then
            RenameSubKey(Microsoft.Win32.Registry.LocalMachine, sSubKey, Microsoft.Win32.Registry.CurrentUser)
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sSubKey)
        End If
        ' With no stored key, defaults are loaded and written so later reads find the key.
        If RegKey Is Nothing Then
            LoadDefaults()
            SaveSettings()
        Else
            Dim svaluenames() As String
            svaluenames = RegKey.GetValueNames

            For Each sName In svaluenames
                ' Registry values not registered by AddSetting are ignored.
                If SettingsCollection.Contains(sName) Then
                    SettingsCollection.Remove(sName)
                    AddSetting(sName, RegKey.GetValue(sName, ""))
                End If

            Next
        End If


    End Sub

    ''' <summary>
    ''' Unlike ReadSettings, this adds unregistered names too and does not move a machine-wide key.
    ''' </summary>
    Public Sub ReadAllSettings(ByVal sSubKey As String)
        'Add all the settings in sSubKey whether or not they already existed.
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim sName As String

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sSubKey)
        If RegKey Is Nothing Then
            LoadDefaults()
            SaveSettings()
        Else
            Dim svaluenames() As String
            svaluenames = RegKey.GetValueNames

            For Each sName In svaluenames

                If SettingsCollection.Contains(sName) Then
                    SettingsCollection.Remove(sName)

                End If
                AddSetting(sName, RegKey.GetValue(sName, ""))
            Next
        End If


    End Sub

    Public Overridable Sub SaveSettings()
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim Setting As Setting

        ' Always writes to the product key, whatever subkey ReadSettings was given.
        RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" + Application.ProductName)


        'Save each one of our registry values
        For Each Setting In SettingsCollection
            RegKey.SetValue(Setting.Name, Setting.sValue)
        Next
        RegKey.Close()


    End Sub

    ''' <summary>
    ''' Setting is a Structure, so the item read back is a copy; it must be removed and re-added for
    ''' the change to stick. An unregistered name raises an error, and nothing reaches the registry
    ''' until SaveSettings.
    ''' </summary>
    Friend Sub UpdateSetting(ByVal sSetting As String, ByVal sValue As String)
        Dim settingtoUpdate As New Setting
        settingtoUpdate = SettingsCollection(sSetting.ToString)
        settingtoUpdate.sValue = sValue
        SettingsCollection.Remove(settingtoUpdate.Name)
        SettingsCollection.Add(settingtoUpdate, settingtoUpdate.Name)

    End Sub
#Region "Registry Renaming"
    Public Function RenameSubKey(ByVal parentKey As Microsoft.Win32.RegistryKey, _
    ByVal subKeyName As String, ByVal newSubKeyName As Microsoft.Win32.RegistryKey) _
    As Boolean

        'Copy the old key to the new key, then delete the old key.
        Me.CopyKey(parentKey, subKeyName, newSubKeyName)
        ' The source is deleted only after the copy returns, so a failed copy leaves it in place. A
        ' standard user may read a machine-wide key but not delete it: the copy then stands alone.
        Try
            parentKey.DeleteSubKeyTree(subKeyName)
        Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is System.Security.SecurityException
            Return False
        End Try
        Return True
    End Function

    Public Function CopyKey(ByVal parentKey As Microsoft.Win32.RegistryKey, ByVal keyNameToCopy As String, ByVal newKeyName As Microsoft.Win32.RegistryKey) As Boolean
        'Create the new key, then recursively populate it with 
        'the values and subkeys of the old key.
        Dim destinationKey As Microsoft.Win32.RegistryKey
        Dim sourceKey As Microsoft.Win32.RegistryKey
        ' newKeyName is a parent key; the copy keeps the original subkey name under it.
        destinationKey = newKeyName.CreateSubKey(keyNameToCopy)
        sourceKey = parentKey.OpenSubKey(keyNameToCopy)
        RecurseCopyKey(sourceKey, destinationKey)
        Return True
    End Function

    Private Sub RecurseCopyKey(ByVal sourceKey As Microsoft.Win32.RegistryKey, ByVal destinationKey As Microsoft.Win32.RegistryKey)
        'Copy registry entries.

        Dim Names() As String
        Dim I As Integer
        Dim saName As String
        Dim vValue As Object
        Dim kValueKind As Microsoft.Win32.RegistryValueKind

        Names = sourceKey.GetValueNames

        For I = 0 To Names.Length - 1
            saName = Names(I)
            vValue = sourceKey.GetValue(saName)
            kValueKind = sourceKey.GetValueKind(saName)
            ' Passing the value kind keeps numeric and multi-string values in their registry type.
            destinationKey.SetValue(saName, vValue, kValueKind)
        Next I

        Dim subkey As String
        Dim newSourceKey, newDestinationKey As Microsoft.Win32.RegistryKey

        'For each subkey, create a new subkey in its destination, 
        'and then recurse into this method.
        For Each subkey In sourceKey.GetSubKeyNames
            newSourceKey = sourceKey.OpenSubKey(subkey)
            newDestinationKey = destinationKey.CreateSubKey(subkey)
            RecurseCopyKey(newSourceKey, newDestinationKey)
        Next

    End Sub

    Public ReadOnly Property DoExist() As Boolean

        Get
            If Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" + Application.ProductName) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
#End Region

    Structure Setting
        Dim Name As String
        Dim sValue As String
    End Structure



End Class
