' Calls a remote SOAP web service that returns batch and document data sets, application
' definitions and an authentication result, and that accepts uploaded file bytes for a batch or a
' document. Each operation has a blocking method that sends the call through the base class Invoke
' and casts the first result, plus two Async overloads that start InvokeAsync and later raise a
' matching Completed event through a private callback. One shared CredentialsHeaderValue goes out
' as a SOAP header on the operations marked for it, so callers set it before making those calls.
' The Url and UseDefaultCredentials overrides share one flag, so default credentials are switched
' on automatically for a localhost endpoint on port 1024 or above and switched off again when Url
' moves away, unless the caller set them explicitly.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AQWebServices
    
    ''' <summary>
    ''' The binding name and namespace here must match the service description, because the base
    ''' protocol uses them to build the SOAP envelope and the SOAPAction values on each method.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DocumentServicesSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class DocumentServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing field for CredentialsHeaderValue, which is read through that property by every
        ''' method marked with SoapHeaderAttribute("CredentialsHeaderValue"); it stays Nothing until
        ''' a caller assigns it.
        ''' </summary>
        Private credentialsHeaderValueField As CredentialsHeader
        
        ''' <summary>
        ''' Each OperationCompleted field caches the delegate passed to InvokeAsync. It is created
        ''' on the first async call of its operation and then reused, so repeated calls do not
        ''' allocate a new delegate.
        ''' </summary>
        Private GetBlankBatchDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUpdatedBatchDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDocumentDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateDocumentDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AuthenticateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAppDefinitionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferFileToDocumentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerifyTransferOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen by a caller rather than set
        ''' automatically for a localhost URL; the Url setter changes credentials only while this is
        ''' False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Setting the URL from application settings goes through this class's own Url setter. At
        ''' that point MyBase.Url is still unset, so the setter leaves credentials alone.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TransferMan_AQWebServices_DocumentServices
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the overriding setter, which marks the choice as
                ' explicit. The next line must come after it to reset the flag to False, so a
                ' later switch to a remote Url can still turn default credentials off again.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Renaming this property would break every SoapHeaderAttribute that names it as a string,
        ''' and those methods would no longer send the header.
        ''' </summary>
        Public Property CredentialsHeaderValue() As CredentialsHeader
            Get
                Return Me.credentialsHeaderValueField
            End Get
            Set
                Me.credentialsHeaderValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Replaces the base Url so credentials can follow a change of endpoint. For example, if
        ''' the current Url is localhost on port 8080, the flag is False, and the new Url is a
        ''' remote host, then default credentials are turned off before the new Url is stored.
        ''' </summary>
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing through MyBase instead of Me keeps
                    ' useDefaultCredentialsSetExplicitly False, so the automatic behaviour stays
                    ' in force for later Url changes.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any caller assignment, True or False, passes through here and pins the choice, so later
        ''' Url changes no longer touch it.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' One event per operation, raised only after the matching Async method completes. Handlers
        ''' see the result, error, cancellation state and the userState that was passed to the Async
        ''' call.
        ''' </summary>
        Public Event GetBlankBatchDataCompleted As GetBlankBatchDataCompletedEventHandler
        
        Public Event GetUpdatedBatchDataCompleted As GetUpdatedBatchDataCompletedEventHandler
        
        Public Event GetDocumentDataCompleted As GetDocumentDataCompletedEventHandler
        
        Public Event UpdateDocumentDataCompleted As UpdateDocumentDataCompletedEventHandler
        
        Public Event AuthenticateUserCompleted As AuthenticateUserCompletedEventHandler
        
        Public Event GetAppDefinitionsCompleted As GetAppDefinitionsCompletedEventHandler
        
        Public Event TransferFileCompleted As TransferFileCompletedEventHandler
        
        Public Event TransferFileToDocumentCompleted As TransferFileToDocumentCompletedEventHandler
        
        Public Event VerifyTransferCompleted As VerifyTransferCompletedEventHandler
        
        ''' <summary>
        ''' The SoapHeader attribute makes the base class serialize CredentialsHeaderValue into the
        ''' request header for this call. GetDocumentData, UpdateDocumentData, TransferFile and
        ''' VerifyTransfer carry no such attribute and send no header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBlankBatchData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBlankBatchData(ByVal sAppID As String) As System.Data.DataSet
            ' Invoke blocks until the response arrives and returns the output values in order, so
            ' element 0 is the return value. A SOAP fault from the server surfaces here as an
            ' exception from the base class.
            Dim results() As Object = Me.Invoke("GetBlankBatchData", New Object() {sAppID})
            ' CType throws an InvalidCastException if the response element was not read as a
            ' DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetBlankBatchDataAsync(ByVal sAppID As String)
            Me.GetBlankBatchDataAsync(sAppID, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState travels unchanged to the Completed event and is also the key that CancelAsync
        ''' uses to find this call.
        ''' </summary>
        Public Overloads Sub GetBlankBatchDataAsync(ByVal sAppID As String, ByVal userState As Object)
            ' The callback delegate is created lazily, on the first async call only.
            If (Me.GetBlankBatchDataOperationCompleted Is Nothing) Then
                Me.GetBlankBatchDataOperationCompleted = AddressOf Me.OnGetBlankBatchDataOperationCompleted
            End If
            Me.InvokeAsync("GetBlankBatchData", New Object() {sAppID}, Me.GetBlankBatchDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync finishes, through the SendOrPostCallback on the synchronization
        ''' context captured when the call started. In a UI application this means it normally runs
        ''' on the calling thread.
        ''' </summary>
        Private Sub OnGetBlankBatchDataOperationCompleted(ByVal arg As Object)
            ' The hidden event field is Nothing when no handler is attached. In that case the
            ' result is dropped, including any error, so callers that use the Async form must
            ' subscribe before starting the call.
            If (Not (Me.GetBlankBatchDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied from the framework's generic
                ' arguments into the operation-specific event arguments.
                RaiseEvent GetBlankBatchDataCompleted(Me, New GetBlankBatchDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdatedBatchData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdatedBatchData(ByVal GUID As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetUpdatedBatchData", New Object() {GUID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetUpdatedBatchDataAsync(ByVal GUID As String)
            Me.GetUpdatedBatchDataAsync(GUID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the lazy-delegate and userState pattern of the other Async methods; see
        ''' GetBlankBatchDataAsync.
        ''' </summary>
        Public Overloads Sub GetUpdatedBatchDataAsync(ByVal GUID As String, ByVal userState As Object)
            If (Me.GetUpdatedBatchDataOperationCompleted Is Nothing) Then
                Me.GetUpdatedBatchDataOperationCompleted = AddressOf Me.OnGetUpdatedBatchDataOperationCompleted
            End If
            Me.InvokeAsync("GetUpdatedBatchData", New Object() {GUID}, Me.GetUpdatedBatchDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUpdatedBatchDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUpdatedBatchDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUpdatedBatchDataCompleted(Me, New GetUpdatedBatchDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDocumentData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDocumentData(ByVal AppID As Integer, ByVal DocID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetDocumentData", New Object() {AppID, DocID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetDocumentDataAsync(ByVal AppID As Integer, ByVal DocID As Integer)
            Me.GetDocumentDataAsync(AppID, DocID, Nothing)
        End Sub
        
        Public Overloads Sub GetDocumentDataAsync(ByVal AppID As Integer, ByVal DocID As Integer, ByVal userState As Object)
            If (Me.GetDocumentDataOperationCompleted Is Nothing) Then
                Me.GetDocumentDataOperationCompleted = AddressOf Me.OnGetDocumentDataOperationCompleted
            End If
            Me.InvokeAsync("GetDocumentData", New Object() {AppID, DocID}, Me.GetDocumentDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDocumentDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDocumentDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDocumentDataCompleted(Me, New GetDocumentDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateDocumentData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateDocumentData(ByVal DocumentDataSet As System.Data.DataSet) As Boolean
            Dim results() As Object = Me.Invoke("UpdateDocumentData", New Object() {DocumentDataSet})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub UpdateDocumentDataAsync(ByVal DocumentDataSet As System.Data.DataSet)
            Me.UpdateDocumentDataAsync(DocumentDataSet, Nothing)
        End Sub
        
        Public Overloads Sub UpdateDocumentDataAsync(ByVal DocumentDataSet As System.Data.DataSet, ByVal userState As Object)
            If (Me.UpdateDocumentDataOperationCompleted Is Nothing) Then
                Me.UpdateDocumentDataOperationCompleted = AddressOf Me.OnUpdateDocumentDataOperationCompleted
            End If
            Me.InvokeAsync("UpdateDocumentData", New Object() {DocumentDataSet}, Me.UpdateDocumentDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateDocumentDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateDocumentDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateDocumentDataCompleted(Me, New UpdateDocumentDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AuthenticateUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AuthenticateUser() As String
            Dim results() As Object = Me.Invoke("AuthenticateUser", New Object(-1) {})
            ' Returns the service's string reply unchanged; this client does not interpret it.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AuthenticateUserAsync()
            Me.AuthenticateUserAsync(Nothing)
        End Sub
        
        Public Overloads Sub AuthenticateUserAsync(ByVal userState As Object)
            If (Me.AuthenticateUserOperationCompleted Is Nothing) Then
                Me.AuthenticateUserOperationCompleted = AddressOf Me.OnAuthenticateUserOperationCompleted
            End If
            Me.InvokeAsync("AuthenticateUser", New Object(-1) {}, Me.AuthenticateUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnAuthenticateUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.AuthenticateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AuthenticateUserCompleted(Me, New AuthenticateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAppDefinitions", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAppDefinitions() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetAppDefinitions", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetAppDefinitionsAsync()
            Me.GetAppDefinitionsAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetAppDefinitionsAsync(ByVal userState As Object)
            If (Me.GetAppDefinitionsOperationCompleted Is Nothing) Then
                Me.GetAppDefinitionsOperationCompleted = AddressOf Me.OnGetAppDefinitionsOperationCompleted
            End If
            Me.InvokeAsync("GetAppDefinitions", New Object(-1) {}, Me.GetAppDefinitionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAppDefinitionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAppDefinitionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAppDefinitionsCompleted(Me, New GetAppDefinitionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferFile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferFile(ByVal batchGUID As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal fs() As Byte, ByVal FlName As String) As String
            Dim results() As Object = Me.Invoke("TransferFile", New Object() {batchGUID, fs, FlName})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub TransferFileAsync(ByVal batchGUID As String, ByVal fs() As Byte, ByVal FlName As String)
            Me.TransferFileAsync(batchGUID, fs, FlName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The byte array is passed by reference into the argument array, so changing it before the
        ''' request is serialized could change what is sent.
        ''' </summary>
        Public Overloads Sub TransferFileAsync(ByVal batchGUID As String, ByVal fs() As Byte, ByVal FlName As String, ByVal userState As Object)
            If (Me.TransferFileOperationCompleted Is Nothing) Then
                Me.TransferFileOperationCompleted = AddressOf Me.OnTransferFileOperationCompleted
            End If
            Me.InvokeAsync("TransferFile", New Object() {batchGUID, fs, FlName}, Me.TransferFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.TransferFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TransferFileCompleted(Me, New TransferFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferFileToDocument", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferFileToDocument(ByVal DocID As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal fs() As Byte, ByVal FlName As String, ByVal Page As Long) As String
            Dim results() As Object = Me.Invoke("TransferFileToDocument", New Object() {DocID, fs, FlName, Page})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub TransferFileToDocumentAsync(ByVal DocID As String, ByVal fs() As Byte, ByVal FlName As String, ByVal Page As Long)
            Me.TransferFileToDocumentAsync(DocID, fs, FlName, Page, Nothing)
        End Sub
        
        Public Overloads Sub TransferFileToDocumentAsync(ByVal DocID As String, ByVal fs() As Byte, ByVal FlName As String, ByVal Page As Long, ByVal userState As Object)
            If (Me.TransferFileToDocumentOperationCompleted Is Nothing) Then
                Me.TransferFileToDocumentOperationCompleted = AddressOf Me.OnTransferFileToDocumentOperationCompleted
            End If
            Me.InvokeAsync("TransferFileToDocument", New Object() {DocID, fs, FlName, Page}, Me.TransferFileToDocumentOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferFileToDocumentOperationCompleted(ByVal arg As Object)
            If (Not (Me.TransferFileToDocumentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TransferFileToDocumentCompleted(Me, New TransferFileToDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerifyTransfer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyTransfer(ByVal sGUID As String) As String()
            Dim results() As Object = Me.Invoke("VerifyTransfer", New Object() {sGUID})
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub VerifyTransferAsync(ByVal sGUID As String)
            Me.VerifyTransferAsync(sGUID, Nothing)
        End Sub
        
        Public Overloads Sub VerifyTransferAsync(ByVal sGUID As String, ByVal userState As Object)
            If (Me.VerifyTransferOperationCompleted Is Nothing) Then
                Me.VerifyTransferOperationCompleted = AddressOf Me.OnVerifyTransferOperationCompleted
            End If
            Me.InvokeAsync("VerifyTransfer", New Object() {sGUID}, Me.VerifyTransferOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyTransferOperationCompleted(ByVal arg As Object)
            If (Not (Me.VerifyTransferCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VerifyTransferCompleted(Me, New VerifyTransferCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call whose userState matches the argument. Calls started
        ''' through the overloads without userState pass Nothing as their state, so they can only be
        ''' matched by Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether default credentials apply automatically: only a localhost URL on port
        ''' 1024 or higher counts. For example, localhost on port 8080 returns True, while an http
        ''' localhost URL with no port uses port 80 and returns False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri needs an absolute, well-formed URL and throws UriFormatException otherwise.
            ' Because the constructor and the Url setter both call this method, a bad Url fails at
            ' assignment.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host is compared without regard to case, so "LOCALHOST" also matches. A loopback
            ' IP address is a different host string and does not match.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
End Namespace
