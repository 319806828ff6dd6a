Namespace AQWebServices
    ' The other operations' completed events share the types of the datalink proxy of the same
    ' service (a project-level import); TransferFileToDocument is only offered here.

    Public Delegate Sub TransferFileToDocumentCompletedEventHandler(ByVal sender As Object, ByVal e As TransferFileToDocumentCompletedEventArgs)

    Public Class TransferFileToDocumentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private ReadOnly results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                RaiseExceptionIfNecessary()
                Return CStr(results(0))
            End Get
        End Property
    End Class
End Namespace
