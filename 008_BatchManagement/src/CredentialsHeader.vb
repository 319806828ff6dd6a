Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' The SOAP header that carries the user's credentials to the document services.
''' </summary>
<XmlRoot([Namespace]:="http://tempuri.org/", IsNullable:=False)>
Public Class CredentialsHeader
    Inherits SoapHeader
    Public Username As String
    Public Password As String
End Class
