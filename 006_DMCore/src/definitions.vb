''' <summary>
''' Declares bit-flag values for index field options that combine with Or and are tested with And.
''' Several alias names share a value; for example, AllowRepeats and OPT_INDEX_REMEMBER both stand
''' for 4. IUser and IDataAccess declare the login and data lookup contracts.
''' </summary>
Public Module Definitions
    Public Enum IndexOptionsEnum As Integer
        Required = 1
        [ReadOnly] = 2
        AutoDuplicate = 4
        NoFutureDates = 8
        AutoIncrement = 16
        KeyReference = 64
        KeyData = 128
        TimeStamp = 4096
        ' The names the index controls use for the same bits.
        OPT_INDEX_REQUIRE = Required
        AllowNulls = Required
        OPT_INDEX_REMEMBER = AutoDuplicate
        AllowRepeats = AutoDuplicate
        OPT_INDEX_INCREMENT = AutoIncrement
        OPT_INDEX_KEYREF = KeyReference
        CSR_RT_SEARCH = KeyReference
        Dependent = KeyData
    End Enum
End Module

Public Interface IUser
    Property UserID() As String
    Property UserName() As String
    Property Password() As String
    ReadOnly Property Authenticated() As Boolean
End Interface

Public Interface IDataAccess
    Function AuthenticateUser(ByVal user As String, ByVal password As String) As Boolean
    Function GetDocTypes() As DataSet
    Function GetNewBatchData(ByVal sAppID As String) As DataSet
End Interface
