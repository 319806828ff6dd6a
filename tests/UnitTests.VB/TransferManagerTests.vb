Imports BatchManagement
Imports TelroRen.Web.AxServicesClient

Public Class TransferManagerTests
    <Fact>
    Public Sub FactoryGivesTheServerManagerForAServiceAddressOnly()
        Dim manager As ITransferManager = TransferManFactory.GetTransferManager("http://127.0.0.1:8089/AxServicesInterface.asmx")
        Assert.IsType(Of TransferManagerAXWeb)(manager)
        Assert.Equal("http://127.0.0.1:8089/AxServicesInterface.asmx", manager.WebServiceURL)
        Assert.Null(TransferManFactory.GetTransferManager("C:\export\"))
        Assert.True(New CustomCertificatePolicy().CheckValidationResult(Nothing, Nothing, Nothing, -2146762487))
    End Sub

    <Fact>
    Public Sub LoginWithNoServerListeningLeavesTheUserUnauthenticated()
        AxWebServicesClient.Instance.Url = "http://127.0.0.1:9/AxServicesInterface.asmx"
        Using login As New LoginFormAX
            login.Show()
            Assert.NotEqual("", login.lblMessage.Text)
            login.cboDataSource.Text = "DOCS"
            login.txtUserName.Text = "clerk"
            login.txtPassword.Text = "secret"
            login.cmdOK.PerformClick()
            Assert.False(login.UserHasAuthenticated)
            Assert.NotEqual("", login.lblMessage.Text)
        End Using
    End Sub
End Class
