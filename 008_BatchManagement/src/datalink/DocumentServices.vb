Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace datalink
    
    ''' <summary>
    ''' Client proxy for a SOAP document service with eight operations. Each operation comes in
    ''' three forms: a blocking call through Invoke, a Begin/End pair over BeginInvoke and
    ''' EndInvoke, and an Async method whose completion passes through a private handler to a public
    ''' Completed event. All forms send to the current Url and use the instance's credential
    ''' setting. Four operations also send CredentialsHeaderValue. The binding name, SOAP action
    ''' strings and namespaces in the attributes must match what the service expects, or requests
    ''' are rejected or misrouted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DocumentServicesSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class DocumentServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for CredentialsHeaderValue. It stays Nothing until a caller assigns the
        ''' property, and the SoapHeader attributes name the property rather than this field.
        ''' </summary>
        Private credentialsHeaderValueField As CredentialsHeader
        
        ''' <summary>
        ''' Each operation has one completion delegate, created on first use by its Async method.
        ''' InvokeAsync calls back through it into this instance, where the raw result is wrapped in
        ''' the operation's own event-args type.
        ''' </summary>
        Private GetBlankBatchDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUpdatedBatchDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDocumentDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateDocumentDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AuthenticateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAppDefinitionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Like the other seven delegate fields, this stays Nothing until the matching Async method
        ''' (here VerifyTransferAsync) runs for the first time.
        ''' </summary>
        Private VerifyTransferOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once UseDefaultCredentials has been set through the property, or when the starting
        ''' URL was not local. While it is true, changing Url leaves the credential setting alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the endpoint from settings, then decides whether requests carry the current Windows
        ''' identity, based on whether that endpoint counts as local.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings; assigning Url afterwards redirects
            ' every later call.
            Me.Url = My.MySettings.Default.BatchManLib_datalink_DocumentServices
            ' A local service URL gets the current Windows identity automatically. The flag stays
            ' false so that the Url setter may undo this if the client is later pointed at a
            ' remote host.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through this class's UseDefaultCredentials setter, which marks the
                ' choice as explicit. The next line clears that mark, so the two lines must stay
                ' in this order or the flag ends up True.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote URL the flag is set to true, so the Url setter never changes
                ' UseDefaultCredentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The object sent as the SOAP header on operations marked with
        ''' SoapHeaderAttribute("CredentialsHeaderValue"). Those are GetBlankBatchData,
        ''' GetUpdatedBatchData, AuthenticateUser and GetAppDefinitions. GetDocumentData,
        ''' UpdateDocumentData, TransferFile and VerifyTransfer never carry it, so setting it has no
        ''' effect on those calls.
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
        ''' Overloads hides the base Url by name and signature rather than overriding it. The
        ''' credential check below runs only when Url is set through a DocumentServices reference;
        ''' setting it through a base-class reference changes MyBase.Url directly.
        ''' </summary>
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Turns default credentials off only when all three hold: the old URL was local,
                ' nobody set UseDefaultCredentials by hand, and the new URL is not local. This
                ' check must read MyBase.Url before the assignment below replaces it. A later
                ' change from local to remote then drops the Windows identity that the constructor
                ' added.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Example: built on a localhost URL with port 8080, the instance has default
                    ' credentials on and the flag False, so pointing Url at a remote host turns
                    ' them off here. MyBase is used so the flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Switching back from a remote URL to a local one does not turn default
                ' credentials on again; only the constructor does that.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this hides the base property rather than overriding it. Setting
        ''' UseDefaultCredentials through a base-class reference therefore leaves
        ''' useDefaultCredentialsSetExplicitly unchanged.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marks the choice as explicit, so later Url changes keep whatever value the
                ' caller set here.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised at most once per Async call, from that operation's
        ''' private handler. InvokeAsync posts the completion to the synchronization context that
        ''' was current when the Async method was called, so in a UI application handlers run on
        ''' that UI thread.
        ''' </summary>
        Public Event GetBlankBatchDataCompleted As GetBlankBatchDataCompletedEventHandler
        
        Public Event GetUpdatedBatchDataCompleted As GetUpdatedBatchDataCompletedEventHandler
        
        Public Event GetDocumentDataCompleted As GetDocumentDataCompletedEventHandler
        
        Public Event UpdateDocumentDataCompleted As UpdateDocumentDataCompletedEventHandler
        
        Public Event AuthenticateUserCompleted As AuthenticateUserCompletedEventHandler
        
        Public Event GetAppDefinitionsCompleted As GetAppDefinitionsCompletedEventHandler
        
        Public Event TransferFileCompleted As TransferFileCompletedEventHandler
        
        Public Event VerifyTransferCompleted As VerifyTransferCompletedEventHandler
        
        ''' <summary>
        ''' With Wrapped document-literal style, the request body is one element named after the
        ''' operation, with sAppID as a child element. The SoapHeader attribute adds
        ''' CredentialsHeaderValue to the same message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBlankBatchData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBlankBatchData(ByVal sAppID As String) As System.Data.DataSet
            ' Invoke looks up this method's SOAP attributes by the name passed, so the string must
            ' stay equal to the method name. The call blocks the calling thread until the response
            ' arrives or the request times out.
            Dim results() As Object = Me.Invoke("GetBlankBatchData", New Object() {sAppID})
            ' Invoke returns the decoded response parts; element 0 is the operation's return
            ' value. If the response holds a different type, CType throws InvalidCastException.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Returns at once; the callback runs when the response arrives. BeginInvoke reads the
        ''' attributes of GetBlankBatchData through the name string, which is why the Begin and End
        ''' methods carry none of their own.
        ''' </summary>
        Public Function BeginGetBlankBatchData(ByVal sAppID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetBlankBatchData", New Object() {sAppID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by BeginGetBlankBatchData on this same instance.
        ''' </summary>
        Public Function EndGetBlankBatchData(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Any SOAP fault or transport error from the call is thrown here, not in BeginInvoke.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so this call has no caller-owned object that a later
        ''' CancelAsync could name.
        ''' </summary>
        Public Overloads Sub GetBlankBatchDataAsync(ByVal sAppID As String)
            Me.GetBlankBatchDataAsync(sAppID, Nothing)
        End Sub
        
        Public Overloads Sub GetBlankBatchDataAsync(ByVal sAppID As String, ByVal userState As Object)
            ' The completion delegate is created once on first use and reused for every later call
            ' to this operation.
            If (Me.GetBlankBatchDataOperationCompleted Is Nothing) Then
                Me.GetBlankBatchDataOperationCompleted = AddressOf Me.OnGetBlankBatchDataOperationCompleted
            End If
            ' userState identifies this call to CancelAsync. Two calls running at the same time
            ' need different userState objects; reusing one still in flight makes InvokeAsync
            ' throw.
            Me.InvokeAsync("GetBlankBatchData", New Object() {sAppID}, Me.GetBlankBatchDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync calls this for success, SOAP fault and cancellation alike. The argument
        ''' arrives typed as Object because SendOrPostCallback has that signature.
        ''' </summary>
        Private Sub OnGetBlankBatchDataOperationCompleted(ByVal arg As Object)
            ' The event fires only when a handler is attached. With no handler, the result and any
            ' error from the call are silently dropped.
            If (Not (Me.GetBlankBatchDataCompletedEvent) Is Nothing) Then
                ' The event args carry the raw Results array along with Error, Cancelled and
                ' UserState. Handlers should check Error and Cancelled before reading the result.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is passed on; taking element 0 out of it is left to
                ' GetBlankBatchDataCompletedEventArgs.
                RaiseEvent GetBlankBatchDataCompleted(Me, New GetBlankBatchDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a GUID string and, like GetBlankBatchData, returns a DataSet and sends the
        ''' credentials header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdatedBatchData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdatedBatchData(ByVal GUID As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetUpdatedBatchData", New Object() {GUID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetUpdatedBatchData(ByVal GUID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' As in every Begin method, the caller owns the returned IAsyncResult and must pass it
            ' to the matching End method to get the DataSet or the error.
            Return Me.BeginInvoke("GetUpdatedBatchData", New Object() {GUID}, callback, asyncState)
        End Function
        
        Public Function EndGetUpdatedBatchData(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetUpdatedBatchDataAsync(ByVal GUID As String)
            Me.GetUpdatedBatchDataAsync(GUID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy-delegate and userState rules as GetBlankBatchDataAsync.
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
        
        ''' <summary>
        ''' Invoke maps the object array to the request by position, so the array order must follow
        ''' this method's parameter order. Swapping AppID and DocID in this or any of the forms
        ''' below would send the two values swapped.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDocumentData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDocumentData(ByVal AppID As Integer, ByVal DocID As Integer) As System.Data.DataSet
            ' AppID and DocID go out as integers, while GetBlankBatchData takes its application ID
            ' as a string.
            Dim results() As Object = Me.Invoke("GetDocumentData", New Object() {AppID, DocID})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetDocumentData(ByVal AppID As Integer, ByVal DocID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The two integers are boxed into the argument array here and in GetDocumentDataAsync,
            ' in the same AppID-then-DocID order.
            Return Me.BeginInvoke("GetDocumentData", New Object() {AppID, DocID}, callback, asyncState)
        End Function
        
        Public Function EndGetDocumentData(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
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
        
        ''' <summary>
        ''' Raises GetDocumentDataCompleted only when a handler is attached. As with the other
        ''' handlers, errors then reach callers only through the event args.
        ''' </summary>
        Private Sub OnGetDocumentDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDocumentDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDocumentDataCompleted(Me, New GetDocumentDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a whole DataSet and returns a Boolean. A DataSet is written with its schema and a
        ''' diffgram, so row states such as added or modified go along with the data.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateDocumentData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateDocumentData(ByVal DocumentDataSet As System.Data.DataSet) As Boolean
            Dim results() As Object = Me.Invoke("UpdateDocumentData", New Object() {DocumentDataSet})
            ' Under Option Strict Off, CType of Nothing to Boolean gives False. An empty result
            ' therefore reads the same as a reported failure.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginUpdateDocumentData(ByVal DocumentDataSet As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' UpdateDocumentData sends the whole DataSet as serialized XML, so its size sets the
            ' request size.
            Return Me.BeginInvoke("UpdateDocumentData", New Object() {DocumentDataSet}, callback, asyncState)
        End Function
        
        Public Function EndUpdateDocumentData(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same rule as in UpdateDocumentData applies: a Nothing result gives False here
            ' too.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub UpdateDocumentDataAsync(ByVal DocumentDataSet As System.Data.DataSet)
            Me.UpdateDocumentDataAsync(DocumentDataSet, Nothing)
        End Sub
        
        ''' <summary>
        ''' A DataSet passed here is serialized on the asynchronous path, so it should not be
        ''' modified by other code while the call is pending.
        ''' </summary>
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
        
        ''' <summary>
        ''' The only input is the credentials header, so CredentialsHeaderValue should be set before
        ''' calling. The returned string is passed back unchanged, and the code here does not check
        ''' it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AuthenticateUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AuthenticateUser() As String
            ' AuthenticateUser takes no parameters; its only input is the credentials header, and
            ' New Object(-1) {} is an empty argument array.
            Dim results() As Object = Me.Invoke("AuthenticateUser", New Object(-1) {})
            ' If results(0) is Nothing, CType gives Nothing rather than an empty string, so
            ' callers comparing the result should allow for Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Function BeginAuthenticateUser(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Like the blocking form, this sends an empty argument array and relies on the header
            ' alone.
            Return Me.BeginInvoke("AuthenticateUser", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndAuthenticateUser(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AuthenticateUserAsync()
            Me.AuthenticateUserAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' As with the other operations, the completion delegate is created only once per instance.
        ''' </summary>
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
        
        ''' <summary>
        ''' Takes no arguments and sends the credentials header. It returns the definitions as a
        ''' DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CredentialsHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAppDefinitions", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAppDefinitions() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetAppDefinitions", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetAppDefinitions(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetAppDefinitions", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetAppDefinitions(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A response element of another type makes CType throw InvalidCastException here,
            ' after EndInvoke has already succeeded.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetAppDefinitionsAsync()
            Me.GetAppDefinitionsAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetAppDefinitionsAsync(ByVal userState As Object)
            If (Me.GetAppDefinitionsOperationCompleted Is Nothing) Then
                Me.GetAppDefinitionsOperationCompleted = AddressOf Me.OnGetAppDefinitionsOperationCompleted
            End If
            ' As with AuthenticateUserAsync, an empty argument array is passed because the
            ' operation has no parameters.
            Me.InvokeAsync("GetAppDefinitions", New Object(-1) {}, Me.GetAppDefinitionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAppDefinitionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAppDefinitionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAppDefinitionsCompleted(Me, New GetAppDefinitionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The byte array is base64-encoded into the XML element, so the request grows by about a
        ''' third over the file size. For example, 3,000,000 bytes become 4,000,000 characters. The
        ''' whole array is held in memory and sent in one request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferFile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferFile(ByVal batchGUID As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal fs() As Byte, ByVal FlName As String) As String
            ' The array order batchGUID, fs, FlName must match the parameter order. The same order
            ' is repeated in the Begin and Async forms below.
            Dim results() As Object = Me.Invoke("TransferFile", New Object() {batchGUID, fs, FlName})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginTransferFile(ByVal batchGUID As String, ByVal fs() As Byte, ByVal FlName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("TransferFile", New Object() {batchGUID, fs, FlName}, callback, asyncState)
        End Function
        
        Public Function EndTransferFile(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The returned string is handed back as is; whatever it reports about the transfer is
            ' left to the caller to interpret.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub TransferFileAsync(ByVal batchGUID As String, ByVal fs() As Byte, ByVal FlName As String)
            Me.TransferFileAsync(batchGUID, fs, FlName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each pending call holds a reference to its fs array in the argument array until it
        ''' completes, so several large files in flight multiply memory use.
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
        
        ''' <summary>
        ''' Takes a GUID string and returns a string array, without the credentials header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerifyTransfer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyTransfer(ByVal sGUID As String) As String()
            Dim results() As Object = Me.Invoke("VerifyTransfer", New Object() {sGUID})
            ' Returns the string array from the response as is; callers must handle Nothing as
            ' well as an empty array.
            Return CType(results(0),String())
        End Function
        
        Public Function BeginVerifyTransfer(ByVal sGUID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("VerifyTransfer", New Object() {sGUID}, callback, asyncState)
        End Function
        
        Public Function EndVerifyTransfer(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same Nothing-or-empty rule as in VerifyTransfer applies to this result.
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub VerifyTransferAsync(ByVal sGUID As String)
            Me.VerifyTransferAsync(sGUID, Nothing)
        End Sub
        
        Public Overloads Sub VerifyTransferAsync(ByVal sGUID As String, ByVal userState As Object)
            If (Me.VerifyTransferOperationCompleted Is Nothing) Then
                Me.VerifyTransferOperationCompleted = AddressOf Me.OnVerifyTransferOperationCompleted
            End If
            ' The sGUID string is the only argument. As elsewhere, the userState passed here is
            ' what CancelAsync matches on.
            Me.InvokeAsync("VerifyTransfer", New Object() {sGUID}, Me.VerifyTransferOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyTransferOperationCompleted(ByVal arg As Object)
            If (Not (Me.VerifyTransferCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VerifyTransferCompleted(Me, New VerifyTransferCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Makes the protected base CancelAsync public. It cancels the pending asynchronous call
        ''' started with the same userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Shadows lets this public Sub hide the protected base method by name, so code outside
            ' the class can reach it.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A missing URL counts as not local, so the constructor takes the remote branch
                ' for it.
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException. That
            ' exception reaches whoever called the constructor or set Url.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port returns the scheme default when no port is written: 80 for http and 443 for
            ' https. A localhost URL with no explicit port therefore fails the 1024 test and
            ' counts as not local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
