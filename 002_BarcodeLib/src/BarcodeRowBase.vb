' Splits one row of a bitmap into alternating runs and finds the most common run widths for each
' colour, as the shared base of the row readers. ReadBitmapRow must run first. It fills
' iBarcodeRead with a colour and a width for each run. CalculateModes then groups those widths
' into modesWhite or modesBlack, which a subclass's ReadBarCode reads. Both methods reach pixels
' only through bmd, so it must hold locked bitmap data before either is called. Mode and ModesList
' hold the width groups and their two descending sort orders.
Option Strict On

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public MustInherit Class BarcodeRowBase
    ''' <summary>
    ''' Row 0 holds each run's colour (0 or 1), row 1 its width at 10 per pixel, and row 2 a
    ''' wide/narrow flag set by subclasses; ReadBitmapRow never fills entry 0, so it stays colour 0,
    ''' width 0.
    ''' </summary>
    Protected iBarcodeRead(2, 1) As Integer
    Protected modesWhite As New ModesList
    Protected modesBlack As New ModesList

    ''' <summary>
    ''' Read as eight pixels per byte, high bit first, with rows Stride bytes apart from Scan0.
    ''' </summary>
    Friend bmd As BitmapData

    Public MustOverride Function ReadBarCode(ByVal rowToRead As Integer, ByVal widthToRead As Integer, ByVal left As Integer) As String
    ''' <summary>
    ''' Collects the widths of the runs whose colour is color, counts how often each width occurs,
    ''' and keeps the four most frequent as Mode items in modesWhite (color 0) or modesBlack (any
    ''' other value).
    ''' </summary>
    Protected Sub CalculateModes(ByVal color As Integer)
        Dim i As Integer
        Dim strength As Integer = 1
        Dim number As Integer
        Dim ary() As Integer

        ' ary gets half the run count, rounded up, plus one slots; unfilled slots stay 0 and sort
        ' to the front, so the first group built is always a mode with Number 0.
        Dim size As Single = iBarcodeRead.GetUpperBound(1)
        If size Mod 2 <> 0 Then size = size + 1
        size = size / 2
        ReDim ary(CInt(size))
        Dim counter As Integer

        'build array of numbers
        counter = 0
        For i = 0 To iBarcodeRead.GetUpperBound(1)
            If iBarcodeRead(0, i) = color Then
                ary(counter) = iBarcodeRead(1, i)
                counter = counter + 1
            End If
        Next

        'sort the array
        System.Array.Sort(ary)

        'parse array, creating modes of the colors
        Dim ml As ModesList
        If color = 0 Then ml = modesWhite Else ml = modesBlack

        ml.Clear()
        ' Example: sorted ary 0,20,20,40 gives modes (0,2) and (20,2) here, then (40,1) after the
        ' loop; the zero group counts its zeros plus the starting strength of 1.
        For i = 0 To ary.GetUpperBound(0)
            If number <> ary(i) Then
                Dim m As New Mode
                m.Number = number
                m.Strength = strength
                ml.Add(m)
                number = ary(i)
                strength = 1
            Else
                strength = strength + 1
            End If
        Next
        ' The last group, the widest width, is a mode too.
        ml.Add(New Mode With {.Number = number, .Strength = strength})

        'only save the stand out modes
        ml.SortByStrength()
        ' Sorting by Strength is descending, so this keeps the four most frequent widths;
        ' ArrayList.Sort is not stable, so equal strengths fall in no fixed order. The list always
        ' has at least one mode because the final Add always runs.
        If ml.Count > 4 Then ml.RemoveRange(4, ml.Count - 4)
    End Sub
    ''' <summary>
    ''' Walks row rowToRead bit by bit and stores a run each time the bit changes; returns False
    ''' when fewer than 10 changes occur, so callers skip rows with too few bars.
    ''' </summary>
    Protected Function ReadBitmapRow(ByVal rowToRead As Integer, ByVal widthToRead As Integer) As Boolean
        ' Sized for widthToRead runs and trimmed to numCount at the end; the run still open when
        ' the row ends is not stored.
        ReDim iBarcodeRead(2, widthToRead)
        Dim PixelValue As Byte
        Dim ctr As Integer
        Dim k As Long
        Dim j As Long = rowToRead
        Dim i, valueHolder, lastValue As Long
        Dim numCount As Integer
        ' The first run takes the colour of the row's first pixel, so no empty run is stored ahead
        ' of it.
        valueHolder = Marshal.ReadByte(bmd.Scan0, CInt(j * bmd.Stride)) >> 7

        For k = 0 To bmd.Stride - 1
            ctr = CInt(j * bmd.Stride + k)
            PixelValue = Marshal.ReadByte(bmd.Scan0, ctr)

            For a As Integer = 7 To 0 Step -1
                ' Each pixel adds 10 to the current width, so a two-pixel run in mid-row is stored
                ' as 20.
                i = i + 10
                lastValue = valueHolder
                valueHolder = CLng(IIf((CLng(PixelValue) And CLng(Math.Pow(2, a))) <> 0, 1, 0))

                If valueHolder <> lastValue Then
                    numCount = numCount + 1
                    ' A run of 0 bits is stored as colour 1 and a run of 1 bits as colour 0; the
                    ' pixel that caused the change is counted in the stored width before i
                    ' restarts at 0.
                    iBarcodeRead(0, numCount) = CInt(IIf(lastValue = 0, 1, 0))
                    iBarcodeRead(1, numCount) = CInt(i)
                    i = 0
                End If

                ' A byte of all 0 or all 1 bits has one colour throughout, so after its first bit
                ' the other seven pixels are added as 70 at once.
                If PixelValue = 255 Or PixelValue = 0 Then
                    i = i + 70
                    Exit For
                End If
            Next
        Next

        If numCount < 10 Then
            Return False
        Else
            ' Drops unused slots so that GetUpperBound(1) is the last stored run for
            ' CalculateModes and the readers.
            ReDim Preserve iBarcodeRead(2, numCount)
            Return True
        End If
    End Function


    'HELPER CLASSES
    Public Class ModesList
        Inherits ArrayList

        ''' <summary>
        ''' Holds Mode items; both sorts put the largest value first.
        ''' </summary>
        Public Sub SortByStrength()
            Sort(Mode.SortByStrength)
        End Sub

        Public Sub SortByValue()
            Sort(Mode.SortByValue)
        End Sub
    End Class
    ''' <summary>
    ''' One distinct run width (Number) and how many runs had it (Strength).
    ''' </summary>
    Public Class Mode
        Public Shared Function SortByStrength() As IComparer
            Return New SortStrengthHelper
        End Function
        Public Shared Function SortByValue() As IComparer
            Return New SortValueHelper
        End Function

        ''' <summary>
        ''' Puts stronger Modes first by returning -1 when a has the higher Strength.
        ''' </summary>
        Private Class SortStrengthHelper
            Implements IComparer
            Public Function Compare(ByVal a As Object, _
                                    ByVal b As Object) As Integer _
                                    Implements IComparer.Compare
                Dim c0 As Mode = CType(a, Mode)
                Dim c1 As Mode = CType(b, Mode)

                If c1.Strength < c0.Strength Then
                    Return -1
                ElseIf c1.Strength > c0.Strength Then
                    Return 1
                Else
                    Return 0
                End If
            End Function
        End Class
        ''' <summary>
        ''' Puts wider Modes first, so the narrowest ends up last in the list.
        ''' </summary>
        Private Class SortValueHelper
            Implements IComparer
            Public Function Compare(ByVal a As Object, _
                                    ByVal b As Object) As Integer _
                                    Implements IComparer.Compare
                Dim c0 As Mode = CType(a, Mode)
                Dim c1 As Mode = CType(b, Mode)

                If c1.Number < c0.Number Then
                    Return -1
                ElseIf c1.Number > c0.Number Then
                    Return 1
                Else
                    Return 0
                End If
            End Function
        End Class

        Private ivalue As Integer
        Private istrength As Integer

        Public Property Number() As Integer
            Get
                Return ivalue
            End Get
            Set(ByVal Value As Integer)
                ivalue = Value
            End Set
        End Property

        Public Property Strength() As Integer
            Get
                Return istrength
            End Get
            Set(ByVal Value As Integer)
                istrength = Value
            End Set
        End Property
    End Class
End Class
