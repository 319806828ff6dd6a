' Scans through a TwainLib Twain object. The form's handle is given to it on Load. Select and SCAN
' are called only after the form is made visible and active. Its ImageReady and ScanComplete
' events are forwarded to the base OnImageReady and OnScanComplete. The source manager is closed
' when the form closes, and the Twain object is disposed with the form.
Imports TwainLib

Public Class frmScannerTwain
    Inherits frmScanner

    Private WithEvents tw As Twain

    Public Sub New()
        tw = New Twain()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            tw.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub frmScanner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tw.Handle = Handle
    End Sub

    Public Overrides Sub SelectScanner()
        Try
            Me.Visible = True
            Me.Activate()
            tw.Select()
        Catch ex As Exception
            ' Completion is raised before rethrowing, even though no scan ran.
            OnScanComplete()
            Throw ex
        End Try
    End Sub

    Public Overrides Sub Scan()
        Try
            Me.Visible = True
            Me.Activate()
            ' Passes the base class's _bShowUI flag straight to the Twain object.
            tw.SCAN(_bShowUI)
        Catch ex As Exception
            ' On failure, completion is raised first and the error is then shown without being
            ' rethrown.
            OnScanComplete()
            MessageBox.Show("TWAIN Error: " + ex.Message)
        End Try

    End Sub

    Private Sub ImageCatcher(ByVal hbitmap As System.IntPtr) Handles tw.ImageReady
        Try
            ' Rethrowing after the message sends the error back into the Twain event raiser.
            OnImageReady(hbitmap)
            Return
        Catch ex As Exception
            MsgBox(ex.Source.ToString & ": " & ex.Message)
            Throw ex
        End Try
    End Sub

    Private Sub ScanCompleteCatcher() Handles tw.ScanComplete
        Try
            OnScanComplete()
            Return
        Catch ex As Exception
            MsgBox(ex.Source.ToString & ": " & ex.Message)
            Throw ex
        End Try
    End Sub

    Private Sub frmScanner_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        tw.CloseDSM()
    End Sub
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        ' 
        ' frmScanner
        ' 
        Me.ClientSize = New System.Drawing.Size(144, 0)
        Me.Name = "frmScannerTwain"
        Me.ResumeLayout(False)
    End Sub
End Class
