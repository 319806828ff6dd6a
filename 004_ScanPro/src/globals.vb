Imports System.Reflection
Imports Licensing

Module Globals
    Public gLicense As New Licensing.XMLLicense
    Public gSettings As New Settings
    Public WithEvents gScannerForm As frmScanner

    Public RunForm As Form

    Public Function getResourceImage(ByVal sFilename As String) As Image
        Dim Asm As Assembly = Assembly.GetExecutingAssembly
        Dim strNamespaceName As String = Asm.GetName.Name.ToString()
        ' The resource name is the assembly name, a dot and the file name, e.g. "App.logo.png"; an
        ' unknown name gives no stream and FromStream throws.
        Return Image.FromStream(Asm.GetManifestResourceStream(strNamespaceName & "." & sFilename))
    End Function

    Public Function GetQueryStringParameter(ByVal sParameterName As String) As String
        Try


            Dim oCol As New Collection

            Dim sURL As String = ""
            sURL = WebScanMain.LaunchURL

            If sURL <> "" Then

                ' Convert to a URI object so we can extract querysting
                Dim uri As New Uri(sURL)

                ' Load the params into a collection for parsing
                Dim parms() As String = uri.Query.Remove(0, 1).Split(CChar("&"))
                ' loop thru each param and add to collection
                For i As Integer = 0 To parms.Length - 1
                    ' A value is cut at its first "=" only, and decoded; a pair without "=" or a
                    ' repeated name is passed over, so the other parameters are still read.
                    Dim value() As String = parms(i).Split(New Char() {CChar("=")}, 2)
                    If value.Length = 2 AndAlso Not oCol.Contains(value(0)) Then oCol.Add(Uri.UnescapeDataString(value(1)), value(0), Nothing, Nothing)
                Next i

                ' Set return value
                If oCol.Contains(sParameterName) Then
                    Return CStr(oCol.Item(sParameterName))
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Module
