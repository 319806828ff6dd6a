' Lists the rows of a caller-supplied DataTable by title and returns the chosen row's name through
' SelectedApplication once the form closes. Select stores the list's value and Cancel stores "0".
' Closing the window any other way leaves the empty string.
Imports System.Windows.Forms

Public Class frmSelectApplication
    Private dtApplications As DataTable
    Private SelectedApplicationID As String = ""
    Public Sub New(ByVal Applications As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        dtApplications = Applications

    End Sub


    Private Sub frmSelectApplication_Load(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Load


        lstApplications.DataSource = dtApplications
        lstApplications.DisplayMember = "da_app_title"
        lstApplications.ValueMember = "da_app_name"
        ' With one row there is nothing to choose, so row 0 is selected and the select handler
        ' runs directly, closing the form while it loads.
        If dtApplications.Rows.Count = 1 Then
            lstApplications.SelectedIndex = 0
            cmdSelect_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        SelectedApplicationID = lstApplications.SelectedValue
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedApplicationID = CStr(0)
        Me.Close()
    End Sub

    Public ReadOnly Property SelectedApplication() As String
        Get
            Return SelectedApplicationID
        End Get
     End Property

End Class
