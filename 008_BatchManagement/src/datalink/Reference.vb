' Provides the client side of two SOAP services: result wrappers for asynchronous calls in the
' datalink namespace, and in the localhost namespace a Transfer proxy offering three operations.
' Each Transfer operation can be called in three ways: blocking, as a Begin/End pair, or
' event-based. The event-based path works like this: the Async method lazily caches a
' SendOrPostCallback and hands it to InvokeAsync. When the call completes, the matching
' On...OperationCompleted handler wraps the InvokeCompletedEventArgs in a typed event-args object
' and raises the Completed event. Reading Result on those args rethrows any failure or
' cancellation before returning element zero of the response. The shadowed Url and
' UseDefaultCredentials share one flag, which decides whether a URL change may switch default
' credentials off.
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub AuthenticateUserCompletedEventHandler(ByVal sender As Object, ByVal e As AuthenticateUserCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetAppDefinitionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAppDefinitionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetBlankBatchDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetBlankBatchDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetDocumentDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetDocumentDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub GetUpdatedBatchDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetUpdatedBatchDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub TransferFileCompletedEventHandler(ByVal sender As Object, ByVal e As TransferFileCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub UpdateDocumentDataCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateDocumentDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub VerifyTransferCompletedEventHandler(ByVal sender As Object, ByVal e As VerifyTransferCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBlankBatchDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the unpacked response values as given by the caller, without copying; Result reads
        ''' only element zero.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these args; the error, cancel flag and
        ''' user state go to the base class, which exposes them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws when the call was cancelled or failed, so a handler never reads results
                ' from an unsuccessful call; checking Error or Cancelled first avoids the
                ' exception.
                Me.RaiseExceptionIfNecessary
                ' A response element that is not a DataSet raises InvalidCastException here; a
                ' Nothing element comes back as Nothing.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUpdatedBatchDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for this call; only index zero is used.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same contract as the other completion args: base gets exception, cancel flag and state,
        ''' and this class keeps the results reference.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Guard comes before the index so that a cancelled or failed call surfaces its
                ' cause rather than a cast or index error.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the DataSet the service returned; Nothing passes through
                ' unchanged.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDocumentDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for this call; only the first is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Internal construction only; the results array is stored by reference.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Rethrows the recorded error, or signals cancellation, before any access to the
                ' results.
                Me.RaiseExceptionIfNecessary
                ' Returns the first response value as a DataSet; a different runtime type fails
                ' the cast.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateDocumentDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values; element zero carries the Boolean outcome.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Keeps the response array and passes completion status to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Must run first; after a failure, Result throws instead of reporting a misleading
                ' False.
                Me.RaiseExceptionIfNecessary
                ' VB conversion of a Nothing element to Boolean yields False, so an empty response
                ' reads the same as an explicit False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AuthenticateUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values; the first holds the returned string.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Completion status goes to the base class, results are kept here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Surfaces failure or cancellation before the string is read.
                Me.RaiseExceptionIfNecessary
                ' Nothing in the response stays Nothing; any non-string value fails the cast.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAppDefinitionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values; element zero is the returned DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores the results reference and forwards completion details to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws on cancellation or error so the DataSet below is read only after success.
                Me.RaiseExceptionIfNecessary
                ' Casts the first response value; Nothing is returned as Nothing.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TransferFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values; the first carries the string result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores results and passes error, cancel flag and user state upward.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Ensures callers see the failure rather than an empty result.
                Me.RaiseExceptionIfNecessary
                ' Returns the string reply or Nothing if the response element was empty.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VerifyTransferCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values; element zero is a string array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Keeps the results array and forwards completion status.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String()
            Get
                ' Checks completion status before the array is touched.
                Me.RaiseExceptionIfNecessary
                ' The cast requires a String array exactly; an array of another element type
                ' fails.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
End Namespace

Namespace localhost
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub TransferFileCompletedEventHandler(ByVal sender As Object, ByVal e As TransferFileCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub TransferDataCompletedEventHandler(ByVal sender As Object, ByVal e As TransferDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0")>  _
    Public Delegate Sub VerifyTransferCompletedEventHandler(ByVal sender As Object, ByVal e As VerifyTransferCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TransferSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Transfer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first TransferFileAsync call and reused for every later one, so each call
        ''' shares the same completion route.
        ''' </summary>
        Private TransferFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for TransferDataAsync, reused across calls.
        ''' </summary>
        Private TransferDataOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for VerifyTransferAsync, reused across calls.
        ''' </summary>
        Private VerifyTransferOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials are considered fixed, either by a caller assigning
        ''' UseDefaultCredentials or by the constructor for a non-local URL; while False, the Url
        ''' setter may turn default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' Base constructor must run before Url is assigned, since the setter reads MyBase
            ' state.
            MyBase.New
            ' Goes through the shadowed Url setter while the flag still has its default False.
            Me.Url = My.MySettings.Default.BatchManLib_localhost_Transfer
            ' Example: host localhost on port 8080 counts as local, so default credentials are
            ' switched on but left unfixed, letting a later move to a remote URL switch them off.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local starting URL, later Url changes never alter credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, credentials were not
                ' fixed, and the new URL is not local. Example: starting at localhost port 8080
                ' and then assigning a remote host turns defaults off; assigning localhost port
                ' 9000 instead keeps them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the shadowed setter does not mark
                    ' credentials as fixed.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored after the check because the check needs the previous URL.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, even of the current value, fixes credentials against later Url
                ' changes.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event TransferFileCompleted As TransferFileCompletedEventHandler
        
        '''<remarks/>
        Public Event TransferDataCompleted As TransferDataCompletedEventHandler
        
        '''<remarks/>
        Public Event VerifyTransferCompleted As VerifyTransferCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferFile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferFile(ByVal batchGUID As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal fs() As Byte, ByVal FlName As String) As String
            ' Arguments are sent in signature order; fs travels as base64 per its XmlElement
            ' attribute, and element zero of the reply is the returned string.
            Dim results() As Object = Me.Invoke("TransferFile", New Object() {batchGUID, fs, FlName})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferFile(ByVal batchGUID As String, ByVal fs() As Byte, ByVal FlName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The returned IAsyncResult must later be passed to EndTransferFile to obtain the
            ' result.
            Return Me.BeginInvoke("TransferFile", New Object() {batchGUID, fs, FlName}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferFile(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke blocks until completion and rethrows any failure from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferFileAsync(ByVal batchGUID As String, ByVal fs() As Byte, ByVal FlName As String)
            ' Calls the full overload with no user state.
            Me.TransferFileAsync(batchGUID, fs, FlName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferFileAsync(ByVal batchGUID As String, ByVal fs() As Byte, ByVal FlName As String, ByVal userState As Object)
            ' Create the callback once; reusing it avoids a new delegate per call.
            If (Me.TransferFileOperationCompleted Is Nothing) Then
                Me.TransferFileOperationCompleted = AddressOf Me.OnTransferFileOperationCompleted
            End If
            ' userState identifies this call for the completion event and for CancelAsync.
            Me.InvokeAsync("TransferFile", New Object() {batchGUID, fs, FlName}, Me.TransferFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferFileOperationCompleted(ByVal arg As Object)
            ' Tests the hidden backing field VB creates for the event; with no handler attached,
            ' the completion, including any error, is dropped.
            If (Not (Me.TransferFileCompletedEvent) Is Nothing) Then
                ' InvokeAsync always passes its completion data as InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, error, cancel flag and state are moved into the typed args that
                ' handlers read.
                RaiseEvent TransferFileCompleted(Me, New TransferFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferData(ByVal xmldata As System.Xml.XmlNode) As String
            ' The XmlNode is sent as the request payload; element zero of the reply is a string.
            Dim results() As Object = Me.Invoke("TransferData", New Object() {xmldata})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferData(ByVal xmldata As System.Xml.XmlNode, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Pair with EndTransferData using the returned IAsyncResult.
            Return Me.BeginInvoke("TransferData", New Object() {xmldata}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferData(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits for the call and rethrows its failure, if any.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferDataAsync(ByVal xmldata As System.Xml.XmlNode)
            ' Overload with no user state.
            Me.TransferDataAsync(xmldata, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferDataAsync(ByVal xmldata As System.Xml.XmlNode, ByVal userState As Object)
            ' Callback is built on first use and cached.
            If (Me.TransferDataOperationCompleted Is Nothing) Then
                Me.TransferDataOperationCompleted = AddressOf Me.OnTransferDataOperationCompleted
            End If
            ' Starts the call; completion is routed to OnTransferDataOperationCompleted.
            Me.InvokeAsync("TransferData", New Object() {xmldata}, Me.TransferDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferDataOperationCompleted(ByVal arg As Object)
            ' Without subscribers, nothing is raised and the result is discarded.
            If (Not (Me.TransferDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw completion data so handlers get a typed string Result.
                RaiseEvent TransferDataCompleted(Me, New TransferDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerifyTransfer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyTransfer(ByVal sGUID As String) As String()
            ' Sends the identifier and expects a string array back in element zero.
            Dim results() As Object = Me.Invoke("VerifyTransfer", New Object() {sGUID})
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Function BeginVerifyTransfer(ByVal sGUID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Pair with EndVerifyTransfer using the returned IAsyncResult.
            Return Me.BeginInvoke("VerifyTransfer", New Object() {sGUID}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndVerifyTransfer(ByVal asyncResult As System.IAsyncResult) As String()
            ' Blocks until done and rethrows any failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub VerifyTransferAsync(ByVal sGUID As String)
            ' Overload with no user state.
            Me.VerifyTransferAsync(sGUID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VerifyTransferAsync(ByVal sGUID As String, ByVal userState As Object)
            ' Callback is created once per proxy instance.
            If (Me.VerifyTransferOperationCompleted Is Nothing) Then
                Me.VerifyTransferOperationCompleted = AddressOf Me.OnVerifyTransferOperationCompleted
            End If
            ' Starts the call; userState tags it for cancellation and for the handler.
            Me.InvokeAsync("VerifyTransfer", New Object() {sGUID}, Me.VerifyTransferOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyTransferOperationCompleted(ByVal arg As Object)
            ' Skips work when no handler is attached.
            If (Not (Me.VerifyTransferCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the array through Result, which throws first on failure.
                RaiseEvent VerifyTransferCompleted(Me, New VerifyTransferCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call started with this userState; its handler then
            ' sees Cancelled set, and reading Result throws.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost and its port is 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before any Uri parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TransferFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values; only the first string is used.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built by the proxy's completion handler from the InvokeCompletedEventArgs fields.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a cancelled or failed transfer before the reply is read.
                Me.RaiseExceptionIfNecessary
                ' Returns the service's string reply, or Nothing if it was empty.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TransferDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for TransferData; element zero is the reply string.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only by the proxy's completion handler within this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Ensures an error raised during the call reaches whoever reads Result.
                Me.RaiseExceptionIfNecessary
                ' Casts the first response element; Nothing passes through.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1055.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VerifyTransferCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for VerifyTransfer; element zero is a string array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Receives the results, error, cancel flag and state from the proxy's completion handler.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String()
            Get
                ' Throws for cancelled or failed verification before the array is read.
                Me.RaiseExceptionIfNecessary
                ' Returns the array as received; a Nothing reply yields Nothing rather than an
                ' empty array.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
End Namespace
