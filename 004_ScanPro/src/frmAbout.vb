''' <summary>
''' Shows an about dialog whose caption and labels are filled on load with the product name and
''' version, and closes when the button is clicked.
''' </summary>
Public Class frmAbout

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ProductName and ProductVersion come from the attributes of the assembly that contains
        ' this form.
        Me.Text = "About " & Me.ProductName
        Me.lblVersion.Text = "Version: " & Me.ProductVersion
        Me.lblProduct.Text = Me.ProductName
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub lblVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersion.Click

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub lblProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProduct.Click

    End Sub
End Class
