Imports System.IO
Imports System.Web.Services.Protocols
Imports BatchManagement
Imports DMCore
Imports TelroRen.Web.AxServicesClient

Public Class TransferManagerTests
    <Fact>
    Public Sub FactoryGivesTheServerManagerForAServiceAddressOnly()
        Dim manager As ITransferManager = TransferManFactory.GetTransferManager("http://127.0.0.1:8089/AxServicesInterface.asmx")
        Assert.IsType(Of TransferManagerAXWeb)(manager)
        Assert.Equal("http://127.0.0.1:8089/AxServicesInterface.asmx", manager.WebServiceURL)
        Assert.Null(TransferManFactory.GetTransferManager("C:\export\"))
        ' The certificate policy accepts a certificate with this problem code, whatever the other
        ' arguments are.
        Assert.True(New CustomCertificatePolicy().CheckValidationResult(Nothing, Nothing, Nothing, -2146762487))
    End Sub

    <Fact>
    Public Sub LoginWithNoServerListeningLeavesTheUserUnauthenticated()
        ' The shared client is pointed at a local port where the test expects no server to answer,
        ' so the login below cannot succeed.
        AxWebServicesClient.Instance.Url = "http://127.0.0.1:9/AxServicesInterface.asmx"
        Using login As New LoginFormAX
            login.Show()
            ' The label already holds a message when the form is first shown, before any login is
            ' tried.
            Assert.NotEqual("", login.lblMessage.Text)
            login.cboDataSource.Text = "DOCS"
            login.txtUserName.Text = "clerk"
            login.txtPassword.Text = "secret"
            login.cmdOK.PerformClick()
            Assert.False(login.UserHasAuthenticated)
            Assert.NotEqual("", login.lblMessage.Text)
        End Using
    End Sub

    ''' <summary>The stand-in's DocumentServices, which TransferManager2 sends batches through.</summary>
    Private Const DocumentServicesUrl As String = "http://127.0.0.1:8089/FileManager/DocumentServices.asmx"

    Private Shared Function SecondManager(ByVal password As String) As TransferManager2
        Dim manager As New TransferManager2 With {.WebServiceURL = DocumentServicesUrl}
        manager.SetCredentials("clerk", password)
        Return manager
    End Function

    ''' <summary>A saved batch of two invoices, one page each, sent through the manager.</summary>
    Private Shared Function SentBatch(ByVal manager As TransferManager2) As BatchData
        ' The batch's dataset comes from the server through the manager, so the manager's
        ' credentials must be accepted before anything is saved or sent.
        Dim batch As New BatchData(manager.NewBatchDataSet("1"), NewFolder())
        For Each shade As Integer In {10, 200}
            Dim document As BatchDocument = batch.CreateNewDocument()
            document("Invoice Number") = "INV-" & shade
            document.AddPageFile(PageFile(shade))
        Next
        ' The batch is saved before the transfer, and its pages are then checked against the
        ' server's copies.
        batch.Save()
        manager.TransferBatch(batch)
        Return batch
    End Function

    Private Shared Function Kept(ByVal batch As BatchData, ByVal file As String) As String
        ' The server keeps each page of a sent batch two levels above the Documents folder, under
        ' batches, in a folder named by the batch GUID.
        Return Path.Combine(DocServerTests.Documents, "..", "..", "batches", batch.GUID, file)
    End Function

    <Fact>
    Public Sub SecondManagerTransfersABatchAndVerifiesItsPages()
        Dim manager As TransferManager2 = SecondManager("scan2026")
        Assert.Contains("INVOICES", manager.GetApplications().Tables("Application").Rows.Cast(Of DataRow).Select(Function(r) r("name").ToString))
        Dim batch As BatchData = SentBatch(manager)
        Dim pages() As DocumentPage = batch.Documents.Cast(Of BatchDocument).SelectMany(Function(d) d.Pages.Cast(Of DocumentPage)).ToArray
        ' Every page's local file must match the server's kept copy byte for byte.
        Assert.All(pages, Sub(p) Assert.Equal(File.ReadAllBytes(batch.Path & p.FileName), File.ReadAllBytes(Kept(batch, p.FileName))))
        Assert.True(manager.VerifyBatch(batch))

        ' A page the server lost: the batch and that page show as not transferred.
        batch.BatchLevelDataRow("transferdate") = Now
        File.Delete(Kept(batch, pages(1).FileName))
        ' With one kept file gone, verify fails and marks only that page untransferred, while the
        ' first page keeps its date.
        Assert.False(manager.VerifyBatch(batch))
        Assert.IsType(Of Date)(pages(0).TransferDate)
        Assert.Equal(DBNull.Value, pages(1).TransferDate)
        Assert.True(batch.BatchLevelDataRow.IsNull("transferdate"))
    End Sub

    <Fact>
    Public Sub SecondManagerWithARefusedCredentialGetsNothing()
        Dim manager As TransferManager2 = SecondManager("wrong")
        ' Refused credentials make each server call throw a SoapException carrying the server's
        ' refusal text.
        Assert.Equal("Wrong user name or password.", Assert.ThrowsAny(Of SoapException)(Sub() manager.GetApplications()).Message)
        Assert.ThrowsAny(Of SoapException)(Sub() manager.NewBatchDataSet("1"))

        ' Through the login dialog, typed as a user does: refused there, and nothing is fetched.
        manager.SetCredentials("", "")
        Dim refusal As String = Nothing
        Answer(Of LoginForm1)(Sub(login)
                                  TypeInto(login.txtUserName, "clerk")
                                  TypeInto(login.txtPassword, "wrong")
                                  ClickOn(login.cmdOK)
                                  ' The wait gives the server's refusal time to reach the label
                                  ' before it is read.
                                  Settle(1500)
                                  refusal = login.lblMessage.Text
                                  ClickOn(login.cmdCancel)
                              End Sub)
        ' This dismisses the message box that follows the cancelled login, after which
        ' GetApplications returns Nothing.
        AnswerMessage("OK")
        Assert.Null(manager.GetApplications())
        Assert.Equal("Wrong user name or password.", refusal)
    End Sub

    <Fact>
    Public Sub SecondManagerGetsTheServersCopyOfASentBatch()
        Dim manager As TransferManager2 = SecondManager("scan2026")
        Dim batch As BatchData = SentBatch(manager)
        Assert.True(manager.VerifyBatch(batch))
        ' A fresh batch in a new folder that shares only the sent batch's GUID gets all its data
        ' from the server.
        Dim local As New BatchData(NewFolder(), batch.GUID)

        ' GetUpdatedBatch fills the local batch with both documents and with the transferdate the
        ' server recorded.
        Assert.True(manager.GetUpdatedBatch(local))
        Assert.Equal({"INV-10", "INV-200"}, local.dsBatchDataset.Tables("Document").Rows.Cast(Of DataRow).Select(Function(r) r("F1").ToString))
        Assert.False(local.dsBatchDataset.Tables(0).Rows(0).IsNull("transferdate"))
        ' A GUID the server never received gives False.
        Assert.False(manager.GetUpdatedBatch(New BatchData(NewFolder(), Guid.NewGuid.ToString)))
    End Sub
End Class
