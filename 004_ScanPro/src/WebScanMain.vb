Option Explicit On

Imports System.Windows.Forms
Public Class WebScanMain
    Inherits Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
    ''' <summary>
    ''' Holds the activation URI when network-deployed, otherwise an empty string. A later launch's
    ''' first argument replaces it.
    ''' </summary>
    Public Shared LaunchURL As String
    <System.STAThread()> _
    Public Shared Sub Main()
        Try
            Dim main As New WebScanMain
            If My.Application.IsNetworkDeployed Then
                Try
                    ' ActivationUri is Nothing when the app was not started from a URL; the
                    ' resulting exception leaves the string empty.
                    LaunchURL = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.ActivationUri.AbsoluteUri
                Catch ex As Exception
                    LaunchURL = ""
                End Try
            Else
                LaunchURL = ""
            End If
            If RunForm Is Nothing Then
                If GetQueryStringParameter("docid") = "" Then
                    RunForm = New frmMain2
                Else : RunForm = New frmScanLite
                End If

            End If


            main.MainForm = RunForm

            Dim args() As String = {LaunchURL}
            main.Run(args)
        Catch ex As Exception
            MsgBox("ScanPro Error During Launch: " & ex.Message)
        End Try

    End Sub
    Public Sub New()
        MyBase.New()

        ' A second launch hands its command line to this running instance's StartupNextInstance
        ' instead of opening another window.
        Me.IsSingleInstance = True

    End Sub
    Protected Overrides Function OnStartup(ByVal eventArgs As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean

        Return MyBase.OnStartup(eventArgs)


    End Function
    Protected Overrides Sub OnStartupNextInstance(ByVal eventArgs As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs)
        MyBase.OnStartupNextInstance(eventArgs)


    End Sub
    Private Sub main_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

    End Sub
    ''' <summary>
    ''' The form type was fixed at first launch, so a new request for a document while frmScanLite
    ''' is not running only tells the user to restart.
    ''' </summary>
    Private Sub main_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

        If e.CommandLine.Count > 0 Then
            If e.CommandLine(0) <> "" Then

                LaunchURL = e.CommandLine(0)

                If GetQueryStringParameter("docid") <> "" Then
                    If Not TypeOf RunForm Is frmScanLite Then

                        MsgBox("Please close ScanPro and try again.")

                    End If
                End If
            End If
        End If

    End Sub


End Class
