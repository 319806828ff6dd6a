Partial Class ImagePanel
    Public WithEvents picturebox1 As TiffBox = New TiffBox
    Public WithEvents WebBrowser1 As WebBrowser = New WebBrowser

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        'ImagePanel
        Me.ResumeLayout(False)

    End Sub
End Class
