Imports System.Windows.Forms
Imports BatchManagement.AQWebServices

''' <summary>
''' Asks for a user name and password and checks them with the document services, which then send
''' them in the CredentialsHeader of every call.
''' </summary>
Public Class LoginForm1
    Inherits Form

    ''' <summary>
    ''' Set only in cmdOK_Click, so it stays False after Cancel or a refused login.
    ''' </summary>
    Public UserHasAuthenticated As Boolean
    Public WithEvents txtUserName As New TextBox
    Public WithEvents txtPassword As New TextBox With {.UseSystemPasswordChar = True}
    Public WithEvents cmdOK As New Button With {.Text = "OK"}
    ''' <summary>
    ''' With CancelButton and its DialogResult, Cancel closes the dialog without a handler, while OK
    ''' has no DialogResult and leaves the form open until LogIn succeeds.
    ''' </summary>
    Public WithEvents cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
    Public lblMessage As New Label With {.AutoSize = True, .ForeColor = Drawing.Color.Red}
    ''' <summary>
    ''' LoginFormAX passes Nothing here and overrides LogIn, the only member that reads it.
    ''' </summary>
    Private ReadOnly services As DocumentServices
    ''' <summary>
    ''' With two columns, each AddRow call fills one row: the caption on the left and the field on
    ''' the right.
    ''' </summary>
    Protected ReadOnly layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}

    Public Sub New(ByVal services As DocumentServices)
        Me.services = services
        Text = "Log in"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Drawing.Size(340, 170)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        AddRow("User name:", txtUserName)
        AddRow("Password:", txtPassword)
        AddRow("", lblMessage)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({cmdOK, cmdCancel})
        AddRow("", buttons)
        Controls.Add(layout)
    End Sub

    Protected Sub AddRow(ByVal caption As String, ByVal field As Control)
        field.Width = 200
        layout.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
        layout.Controls.Add(field)
    End Sub

    ''' <summary>True when the server accepts the user name and password.</summary>
    Protected Overridable Function LogIn() As Boolean
        ' The header is set before the call so that this call carries the typed credentials.
        services.CredentialsHeaderValue = New CredentialsHeader With {.Username = txtUserName.Text, .Password = txtPassword.Text}
        ' Only the exact reply "OK" counts as accepted.
        Return services.AuthenticateUser() = "OK"
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            UserHasAuthenticated = LogIn()
            If UserHasAuthenticated Then
                DialogResult = DialogResult.OK
                Close()
            Else
                lblMessage.Text = "Wrong user name or password."
            End If
        Catch ex As TelroRen.Services.TransferObjects.AxServicesExceptionDelegate
            lblMessage.Text = ex.ErrorMessage
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub
End Class
