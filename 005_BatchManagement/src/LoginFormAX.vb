Imports System.Windows.Forms
Imports TelroRen.Services.TransferObjects
Imports TelroRen.Web.AxServicesClient

''' <summary>
''' Logs in to a data source of the document server; on success AxWebServicesClient holds the
''' user, the data source and its applications.
''' </summary>
Public Class LoginFormAX
    Inherits LoginForm1

    Public WithEvents cboDataSource As New ComboBox

    Public Sub New()
        MyBase.New(Nothing)
        AddRow("Data source:", cboDataSource)
        layout.Controls.SetChildIndex(layout.Controls(layout.Controls.Count - 2), 0)
        layout.Controls.SetChildIndex(cboDataSource, 1)
    End Sub

    Private Sub LoginFormAX_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            cboDataSource.Items.AddRange(AxWebServicesClient.Instance.GetDataSourceList())
            If cboDataSource.Items.Count > 0 Then cboDataSource.SelectedIndex = 0
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

    Protected Overrides Function LogIn() As Boolean
        Dim user As New AxServicesUser
        ' Set first, so a refused login leaves a user who is not logged in for Initialize to read.
        AxWebServicesClient.Instance.CurrentUser = user
        user.Login(New AxLoginData With {.DataSourceName = cboDataSource.Text, .Name = txtUserName.Text, .Password = txtPassword.Text}, False)
        AxWebServicesClient.Instance.CurrentDataSource = cboDataSource.Text
        AxApplications.LoadList(cboDataSource.Text)
        Return user.IsLoggedInAny()
    End Function
End Class
