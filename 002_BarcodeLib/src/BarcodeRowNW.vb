''' <summary>
''' Reads a row as a string of "n" and "w" marks, one for each bar or space. After ReadBitmapRow and
''' CalculateModes for both colours, it picks a wide and a narrow width for each colour. It then
''' finds the first stretch of more than 10 consecutive runs whose widths lie above a floor based on
''' the narrow width and below three times the wide width; for narrow 20 the floor is
''' 20×(0.0051×20+0.1)=4.04. Each run in that stretch is marked "w" when wider than the midpoint of
''' narrow and wide (20 and 60 give 40), which also sets iBarcodeRead row 2 to 1. If no stretch is
''' found, the result is empty.
''' </summary>
Public Class BarcodeRowNW
    Inherits BarcodeRowBase

    Public Sub New()
    End Sub
    Public Overrides Function ReadBarCode(ByVal rowToRead As Integer, ByVal widthToRead As Integer, ByVal left As Integer) As String
        Dim i, counter, X1, X2, blackLimit, whiteLimit As Integer
        If ReadBitmapRow(rowToRead, widthToRead) = True Then

            'process modes
            CalculateModes(0)
            CalculateModes(1)
            Dim results As String = ""

            Dim narrowWhite As Integer = 0
            Dim wideWhite As Integer = 0
            Dim narrowBlack As Integer = 0
            Dim wideBlack As Integer = 0
            modesWhite.SortByValue()
            modesBlack.SortByValue()


            ' SortByValue is descending, so wideWhite gets the widest white mode seen more
            ' than once (a lone white run is the quiet zone ahead of the code) and the loop below
            ' puts the narrowest nonzero one into narrowWhite.
            For Each m As Mode In modesWhite
                If m.Strength > 1 Then
                    wideWhite = m.Number
                    Exit For
                End If
            Next
            If modesWhite.Count > 1 Then
                For j As Integer = modesWhite.Count - 1 To 0 Step -1
                    If modesWhite(j).number > 0 Then
                        narrowWhite = CInt(modesWhite(j).number)
                        Exit For
                    End If
                Next
            End If

            ' Black works the same way: wideBlack gets the widest mode and
            ' narrowBlack the narrowest nonzero one.
            wideBlack = CInt(modesBlack(0).number)

            If modesBlack.Count > 1 Then
                For j As Integer = modesBlack.Count - 1 To 0 Step -1
                    If modesBlack(j).number > 0 Then
                        narrowBlack = CInt(modesBlack(j).number)
                        Exit For
                    End If
                Next
            End If

            If (narrowWhite > 0 And wideWhite > 0 And narrowBlack > 0) And wideBlack Then
                For i = 0 To iBarcodeRead.GetUpperBound(1)
                    If iBarcodeRead(0, i) = 0 Then
                        If (narrowWhite * (0.0051 * narrowWhite + 0.1)) < iBarcodeRead(1, i) And iBarcodeRead(1, i) < (wideWhite * 3) Then
                            If counter = 0 Then X1 = i
                            counter = counter + 1
                        Else
                            If counter > 10 Then
                                X2 = i - 1
                                Exit For
                            End If
                            counter = 0
                        End If
                    Else
                        If narrowBlack * (0.0051 * narrowBlack + 0.1) < iBarcodeRead(1, i) And iBarcodeRead(1, i) < (wideBlack * 3) Then
                            If counter = 0 Then X1 = i
                            counter = counter + 1
                        Else
                            If counter > 10 Then
                                X2 = i - 1
                                Exit For
                            End If
                            counter = 0
                        End If
                    End If
                Next

                ' A band of more than 10 runs still open after the last run ends at the last column.
                If counter > 10 And X2 = 0 Then X2 = i - 1
                whiteLimit = CInt((narrowWhite + wideWhite) / 2)
                blackLimit = CInt((narrowBlack + wideBlack) / 2)
                If X2 Then
                    For i = X1 To X2
                        If iBarcodeRead(0, i) = 0 Then
                            If iBarcodeRead(1, i) > whiteLimit Then
                                iBarcodeRead(2, i) = 1
                                results += "w"
                            Else
                                iBarcodeRead(2, i) = 0
                                results += "n"
                            End If
                        Else
                            If iBarcodeRead(1, i) > blackLimit Then
                                iBarcodeRead(2, i) = 1
                                results += "w"
                            Else
                                iBarcodeRead(2, i) = 0
                                results += "n"
                            End If

                        End If
                    Next
                End If
            End If
            Return results
        End If
        Return ""
    End Function
End Class
