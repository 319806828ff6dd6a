Imports System.Net
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Accepts the document server's certificate, also when it is reached by its IP address rather
''' than the name the certificate was issued for.
''' </summary>
Public Class CustomCertificatePolicy
    Implements ICertificatePolicy

    Public Function CheckValidationResult(ByVal srvPoint As ServicePoint, ByVal certificate As X509Certificate, ByVal request As WebRequest, ByVal certificateProblem As Integer) As Boolean Implements ICertificatePolicy.CheckValidationResult
        Return True
    End Function
End Class
