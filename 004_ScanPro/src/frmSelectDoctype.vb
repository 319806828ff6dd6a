' Shows a DataTable's rows in a list box and returns the chosen row's key through
' SelectedApplication after the form closes. The table name decides the columns: a table named
' "Application" shows Name and returns ApplicationID. Any other table is sorted by folder name and
' returns udf_order_id. Cancel returns "0".
Imports System.Windows.Forms

Public Class frmSelectDoctype
    Private dtDoctype As DataTable
    Private SelectedDocID As String = ""
    Public Sub New(ByVal Applications As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        dtDoctype = Applications

    End Sub


    Private Sub frmSelectApplication_Load(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Load


        ' The list is bound to DefaultView rather than the table, so the sort set below reorders
        ' what is shown.
        lstApplications.DataSource = dtDoctype.DefaultView
        If dtDoctype.TableName = "Application" Then
            lstApplications.DisplayMember = "Name"
            lstApplications.ValueMember = "ApplicationID"
        Else
            dtDoctype.DefaultView.Sort = "udf_folder_name"
            lstApplications.DisplayMember = "udf_folder_Name"
            lstApplications.ValueMember = "udf_order_id"
        End If
        ' A single row is selected and confirmed automatically, so the form closes during load.
        If dtDoctype.Rows.Count = 1 Then
            lstApplications.SelectedIndex = 0
            cmdSelect_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        SelectedDocID = lstApplications.SelectedValue
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedDocID = CStr(0)
        Me.Close()
    End Sub


    Public ReadOnly Property SelectedApplication() As String
        Get
            Return SelectedDocID
        End Get
    End Property

End Class
