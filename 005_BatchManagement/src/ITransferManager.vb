''' <summary>
''' Sends batches to a document server: TransferManFactory picks the implementation by address.
''' </summary>
Public Interface ITransferManager
    Event ProgressMade(ByVal percentComplete As Decimal)
    Property WebServiceURL() As String
    Property DataSource() As String
    Sub AuthenticateUser()
    Sub SetCredentials(ByVal userName As String, ByVal password As String)
    Sub TransferBatch(ByRef oBatchData As DMCore.BatchData)
    Function GetApplications() As DataSet
    Function GetUpdatedBatch(ByRef oBatchData As DMCore.BatchData) As Boolean
    Function Initialize() As Boolean
    Function NewBatchDataSet(ByVal AppId As String) As DataSet
    Function VerifyBatch(ByRef oBatchData As DMCore.BatchData) As Boolean
End Interface
