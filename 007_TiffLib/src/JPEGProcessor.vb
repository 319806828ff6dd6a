Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' Saves colour and grey pages as JPEG files.
''' </summary>
Public Class JPEGProcessor
    Public Sub SaveSinglePage(ByRef bMap As Bitmap, ByVal DestinationFilePath As String)
        Using file As New FileStream(DestinationFilePath, FileMode.Create)
            bMap.Save(file, ImageFormat.Jpeg)
        End Using
    End Sub
End Class
