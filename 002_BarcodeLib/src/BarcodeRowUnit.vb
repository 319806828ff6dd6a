''' <summary>
''' Reads a row as digits that give each bar and space width in modules, whatever its colour. The
''' module width is the narrowest nonzero white mode. Runs between 0.65 and 4.5 times that width
''' qualify, and only the first stretch of more than 10 such runs that ends at a run outside the
''' range is converted; otherwise the result is empty. CInt rounds each width divided by the module
''' width, so with module 20 a width of 40 gives 2 and a width of 50 also gives 2 by rounding to
''' even; the digits therefore run from 1 to 4.
''' </summary>
Public Class BarcodeRowUnit
    Inherits BarcodeRowBase

    Public Sub New()
    End Sub
    Public Overrides Function ReadBarCode(ByVal rowToRead As Integer, ByVal widthToRead As Integer, ByVal left As Integer) As String
        Dim i, counter, X1, X2 As Integer
        If ReadBitmapRow(rowToRead, widthToRead) = True Then
            CalculateModes(0)
            Dim results As String = ""

            If modesWhite.Count > 5 Then
                modesWhite.RemoveRange(4, CInt(IIf(modesWhite.Count > 4, modesWhite.Count - 5, 0)))
            End If
            modesWhite.SortByValue()

            ' The unit width is the narrowest white mode, the one-module space.
            Dim passWidth As Integer = CType(modesWhite(modesWhite.Count - 1), Mode).Number
            If passWidth = 0 Then passWidth = CType(modesWhite(modesWhite.Count - 2), Mode).Number
            Dim v As Integer
            For i = 0 To iBarcodeRead.GetUpperBound(1)
                If passWidth * 0.65 < iBarcodeRead(1, i) And iBarcodeRead(1, i) < passWidth * 4.5 Then
                    If counter = 0 Then X1 = i
                    counter = counter + 1
                Else
                    If counter > 10 Then
                        X2 = i - 1
                        Exit For
                    Else
                        counter = 0
                        results = ""
                    End If
                End If
            Next

            If X2 Then
                For i = X1 To X2
                    v = CInt(iBarcodeRead(1, i) / passWidth)
                    results += v.ToString
                Next
            End If
            Return results
        End If
        Return ""
    End Function
End Class
