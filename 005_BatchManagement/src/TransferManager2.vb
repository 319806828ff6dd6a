Imports System.Data

Imports DMCore
Imports BatchManagement.AQWebServices
Imports System.IO
Imports System.Web.Services.Protocols
Imports System.Net

Public Class TransferManager2
    Implements ITransferManager
    ''' <summary>
    ''' Shared by every instance, so the URL, timeout and login header set on it by one instance are
    ''' seen by all of them.
    ''' </summary>
    Private Shared TransferConnector As DocumentServices
    Private sWebServiceURL As String
    ''' <summary>
    ''' TransferBatch raises this with a fraction from 0 to 1 rather than a value out of 100.
    ''' </summary>
    Public Event ProgressMade(ByVal PercentComplete As Decimal) Implements ITransferManager.ProgressMade

    Public Event FileTransferStarted(ByVal sFilename As String)

    ''' <summary>
    ''' Set only by AuthenticateUser. It is per instance while the connector is shared, so an
    ''' instance can skip the login dialog entirely if another has already filled the header's user
    ''' name.
    ''' </summary>
    Private UserHasAuthenticated As Boolean

    Private loginform As LoginForm1

    Public Sub New()
        MyBase.New()
        'Always accept TelroRen certificate.  This is required to bypass security warnings
        'that appear when AquariusWebSolutions is being accessed through its IP address rather than a domain name
        Net.ServicePointManager.CertificatePolicy = New CustomCertificatePolicy
    End Sub

    ''' <summary>
    ''' Returns True at once when the shared connector exists and already carries a user name, for
    ''' example after SetCredentials. Otherwise it builds the connector if needed, shows the login
    ''' dialog and reports that dialog's outcome.
    ''' </summary>
    Private Function Initialize() As Boolean Implements ITransferManager.Initialize
        If TransferConnector Is Nothing Then
            TransferConnector = New DocumentServices
            ' An empty URL leaves the service proxy's own default address in place.
            If Not sWebServiceURL = "" Then
                TransferConnector.Url = sWebServiceURL
            End If
            ' The timeout is in milliseconds, so 600000 gives ten minutes for each call, which
            ' leaves room for large page uploads.
            TransferConnector.Timeout = 10 * 60000
            TransferConnector.Credentials = CredentialCache.DefaultCredentials
            AuthenticateUser()
        ElseIf TransferConnector.CredentialsHeaderValue.Username = "" Then
            AuthenticateUser()
        Else
            Return True
        End If
        If Not UserHasAuthenticated Then
            MsgBox("Error: user not authenticated.")
            Return False
        Else
            Return True
        End If

    End Function

    Public Sub TransferBatch(ByRef AquariusBatchData As DMCore.BatchData) Implements ITransferManager.TransferBatch
        Try
            Dim CurrentPage As DocumentPage
            Dim CurrentDocument As BatchDocument
            Dim iCurrentPage As Integer
            ' The callers below share this pattern: when authentication fails they return or do
            ' nothing instead of calling the service.
            If Not Initialize() Then
                Return
            End If
            For Each CurrentDocument In AquariusBatchData.Documents
                For Each CurrentPage In CurrentDocument.Pages
                    'Determine if file was found (has been archived) and file hasn't already been transferred.
                    If IO.File.Exists(AquariusBatchData.Path & CurrentPage.FileName) Then
                        ' A page that already has a transfer date is skipped, so rerunning after a
                        ' failure resends only the pages that were not sent.
                        If CurrentPage.TransferDate Is DBNull.Value Then
                            'Transfer File
                            TransferFile(AquariusBatchData.GUID, AquariusBatchData.Path, CurrentPage.FileName)
                            CurrentPage.TransferDate = Now
                        End If
                    Else
                        ' A page missing from disk stops the whole batch, but the Finally block
                        ' still saves the dates recorded so far.
                        Throw New Exception("file not found in TransferBatch: " & AquariusBatchData.Path & CurrentPage.FileName)
                    End If
                    ' Skipped pages are counted as well, so progress always runs to 1. For
                    ' example, the 3rd of 12 page rows raises 0.25.
                    iCurrentPage = iCurrentPage + 1
                    RaiseEvent ProgressMade(iCurrentPage / AquariusBatchData.dsBatchDataset.Tables(2).Rows.Count)
                Next
            Next

            'Now transfer new Batchdata.xml
            TransferFile(AquariusBatchData.GUID, AquariusBatchData.Path, "batchdata.xml")


        Catch ex As Exception
            Throw
        Finally
            ' Saving in Finally keeps transfer dates for pages that were already uploaded even
            ' when a later file throws.
            AquariusBatchData.Save()
        End Try
    End Sub

    Public Function VerifyBatch(ByRef AquariusBatchData As DMCore.BatchData) As Boolean Implements ITransferManager.VerifyBatch
        Dim sTransferList() As String
        Dim sTransfer As String
        Dim bRetVal As Boolean = False
        Dim PageView As New System.Data.DataView
        Try
            If Not Initialize() Then
                Return False
            End If
            ' The server replies with either a date in the first element, meaning the batch
            ' arrived complete, or a list of file names that are still missing.
            sTransferList = TransferConnector.VerifyTransfer(AquariusBatchData.GUID)
            If Not sTransferList Is Nothing Then
                If IsDate(sTransferList(0)) Then
                    bRetVal = True
                    AquariusBatchData.Save()
                Else
                    'Remove transfer date from file pages so user sees not transferred docs
                    PageView.Table = AquariusBatchData.dsBatchDataset.Tables("Page")
                    For Each sTransfer In sTransferList
                        If sTransfer <> "" Then
                            ' Single quotes are doubled for the filter literal, so O'Brien.tif
                            ' becomes 'O''Brien.tif'.
                            PageView.RowFilter = "filename = '" & sTransfer.Replace("'", "''") & "'"
                            PageView.RowStateFilter = DataViewRowState.CurrentRows
                            If PageView.Count > 0 Then
                                ' Clearing the date makes the next TransferBatch resend this page.
                                ' These changes are not saved here.
                                PageView.Item(0).Row.Item("transferdate") = DBNull.Value
                            End If
                            bRetVal = False
                        End If
                    Next
                    ' The first row of table 0 holds the batch-level record.
                    AquariusBatchData.dsBatchDataset.Tables(0).Rows(0).Item("transferdate") = DBNull.Value 'set batchdata transfer date to null
                End If
            Else
                Throw New Exception("Error returned from Server: no transfer list returned.")
            End If
            Return bRetVal
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function GetUpdatedBatch(ByRef AquariusBatchData As DMCore.BatchData) As Boolean Implements ITransferManager.GetUpdatedBatch

        If Initialize() Then
            Dim ds As DataSet = TransferConnector.GetUpdatedBatchData(AquariusBatchData.GUID)
            If ds Is Nothing Then
                Return False
            Else
                ' The server copy replaces the local dataset wholesale, and any unsaved local
                ' changes are dropped.
                AquariusBatchData.dsBatchDataset = ds
                Return True
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The file is read fully into memory and sent as one call, with the batch GUID and the bare
    ''' file name. FilePath is joined directly to FileName, so it must end in a separator.
    ''' </summary>
    Private Sub TransferFile(ByVal BatchGUID As String, ByRef FilePath As String, ByRef FileName As String)

        Try
            RaiseEvent FileTransferStarted(FileName)
            Dim fs As FileStream = File.Open(FilePath & FileName, FileMode.Open, FileAccess.Read)
            Dim b(fs.Length - 1) As Byte
            fs.Read(b, 0, fs.Length)
            Dim sTransferReturn As String = TransferConnector.TransferFile(BatchGUID, b, FileName)
            ' Only the exact reply "OK" counts as success. Any other text becomes the exception
            ' message.
            If sTransferReturn <> "OK" Then
                Throw New Exception(sTransferReturn)
            End If
            fs.Close()
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Unlike TransferFile, this takes a full path and sends only its file-name part, along with
    ''' the target document id and page number. It does nothing at all when Initialize fails.
    ''' </summary>
    Friend Sub TransferFileToDoc(ByVal sDocid As String, ByRef sFilePath As String, ByVal Page As Long)
        If Initialize() Then
            Try
                RaiseEvent FileTransferStarted(sFilePath)
                Dim fs As FileStream = File.Open(sFilePath, FileMode.Open, FileAccess.Read)
                Dim b(fs.Length - 1) As Byte
                fs.Read(b, 0, fs.Length)
                Dim sTransferReturn As String = TransferConnector.TransferFileToDocument(sDocid, b, Path.GetFileName(sFilePath), Page)
                If sTransferReturn <> "OK" Then
                    Throw New Exception(sTransferReturn)
                End If
                fs.Close()
            Catch ex As Exception
                Throw
            End Try
        End If

    End Sub

    Public Function GetApplications() As DataSet Implements ITransferManager.GetApplications
        Dim ds As DataSet = Nothing
        If Initialize() Then
            ' Stays Nothing when authentication fails.
            ds = TransferConnector.GetAppDefinitions()
        End If
        Return ds
    End Function

    'Config Param methods
    Public Sub SetCredentials(ByVal username As String, ByVal password As String) Implements ITransferManager.SetCredentials
        ' Replaces the shared connector with one that carries the given login header, so later
        ' Initialize calls see a user name and skip the dialog. WebServiceURL should be set before
        ' this, because the URL is copied here unconditionally.
        TransferConnector = New DocumentServices
        TransferConnector.Timeout = 10 * 60000
        TransferConnector.Credentials = CredentialCache.DefaultCredentials
        Dim crh As New CredentialsHeader
        crh.Username = username
        crh.Password = password
        TransferConnector.CredentialsHeaderValue = crh
        TransferConnector.Url = sWebServiceURL
    End Sub

    Private Sub AuthenticateUser() Implements ITransferManager.AuthenticateUser
        ' The dialog gets the shared connector so the login it performs works against the same
        ' proxy that later calls use.
        loginform = New LoginForm1(TransferConnector)
        loginform.ShowDialog()
        ' Read after the modal dialog closes.
        UserHasAuthenticated = loginform.UserHasAuthenticated
    End Sub

    Public Function NewBatchDataSet(ByVal AppId As String) As System.Data.DataSet Implements ITransferManager.NewBatchDataSet
        Try
            If Not Initialize() Then

                Return Nothing
            End If
            ' Only web errors are caught and shown to the user. Any other exception reaches the
            ' caller.
            Return TransferConnector.GetBlankBatchData(AppId)
        Catch ex As WebException
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function
    Public Property DataSource() As String Implements ITransferManager.DataSource

    'WebServiceURL, setable at runtime
    Public Property WebServiceURL() As String Implements ITransferManager.WebServiceURL
        Get
            Return sWebServiceURL
        End Get
        Set(ByVal Value As String)
            ' This takes effect only when a connector is created afterwards, in Initialize or
            ' SetCredentials. It does not change a connector that already exists.
            sWebServiceURL = Value
        End Set
    End Property
End Class
