Option Explicit On


Imports Recognition
Imports TiffLib
''' <summary>
''' A zonal definition whose zones read barcodes or patch codes, optionally combined with a fixed
''' pages-per-document rule.
''' </summary>
<Serializable()> _
Public Class RecognitionDefPixBarcode
    Inherits RecognitionDefZonal

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The type string goes through CInt, so it must be the numeric text of a PixBarcodeType value.
    ''' Positions are fractions of the page size, as the zone's Evaluate uses them.
    ''' </summary>
    Public Overrides Sub AddZone(ByVal BarcodeType As String, ByVal Top As Decimal, ByVal Left As Decimal, ByVal Bottom As Decimal, ByVal Right As Decimal)
        Dim z As New RecognitionZonePIxBarcode

        z.Top = Top
        z.Left = Left
        z.Bottom = Bottom
        z.Right = Right
        z.BarcodeType = CInt(BarcodeType)

        Zones.Add(z)

    End Sub
    ''' <summary>
    ''' ORs the fixed-pages result with every zone's result; Or does not short-circuit, so every
    ''' zone is run. A rejected zone forces False at that point, but a later zone can set it back to
    ''' True. Example: A true, B rejected, C false gives False.
    ''' </summary>
    Public Overrides Function Evaluate(ByRef bmap As Bitmap) As Boolean
        Dim z As RecognitionZonePIxBarcode
        Dim bResult As Boolean
        If FixedPagesEvaluator IsNot Nothing Then bResult = FixedPagesEvaluator.Evaluate(bmap)
        For Each z In Me.Zones
            bResult = bResult Or z.Evaluate(bmap)
            If z.Rejected = True Then bResult = False
        Next
        Return bResult
    End Function
    ''' <summary>
    ''' Exists only while PagesPerDocument is nonzero.
    ''' </summary>
    Private FixedPagesEvaluator As RecognitionDefFixedPages
    Public Property PagesPerDocument() As Integer
        Get

            If FixedPagesEvaluator IsNot Nothing Then
                PagesPerDocument = FixedPagesEvaluator.PagesPerDocument
            Else : PagesPerDocument = 0
            End If

        End Get
        Set(ByVal Value As Integer)
            ' Zero removes the fixed-pages rule. Any other value builds a new evaluator with that
            ' count.
            If Value = 0 Then
                FixedPagesEvaluator = Nothing
            Else : FixedPagesEvaluator = New RecognitionDefFixedPages
                FixedPagesEvaluator.PagesPerDocument = Value
            End If
        End Set
    End Property
End Class
<Serializable()> _
Public Class RecognitionZonePIxBarcode
    Inherits RecognitionZoneBase

    ''' <summary>
    ''' The default None makes Evaluate run both the patch-code and barcode detectors.
    ''' </summary>
    Dim zBarcodeType As ZaldeRix.PixBarcodeType = ZaldeRix.PixBarcodeType.None

    ''' <summary>
    ''' The last value this zone accepted. It persists across pages for the Unique check.
    ''' </summary>
    Dim LastValue As String
    Sub New()
        MyBase.New()
        Rejected = False
    End Sub
    Public Property Rejected As Boolean
    ''' <summary>
    ''' Converts fractions to pixels. Example: on a 2000x3000 page with Top .1, Left .2, Bottom .3,
    ''' Right .6, the corners are (400,300) and (1199,899), giving a 799x599 region.
    ''' </summary>
    Public Overrides Function Evaluate(ByRef bmap As System.Drawing.Bitmap) As Boolean
        Dim reader As BarcodeReaderPix
        zRecognizedValue = ""

        Dim ptTopLeft As New Point
        Dim ptBottomRight As New Point
        ' Bitmap to Pix
        ptTopLeft.Y = CInt(bmap.Height * zTop)
        ptTopLeft.X = CInt(bmap.Width * zLeft)
        ptBottomRight.X = CInt(bmap.Width * zRight - 1)
        ptBottomRight.Y = CInt(bmap.Height * zBottom - 1)
        Dim pixImage As New ZaldeRix.PixImage
        pixImage.Import(bmap)


        Dim rect As New Rectangle(ptTopLeft.X, ptTopLeft.Y, ptBottomRight.X - ptTopLeft.X, ptBottomRight.Y - ptTopLeft.Y)

        Dim pixFilterProcessor As New ZaldeRix.PixIp.PixIpFilterProcessor()
        Dim bcDetector As ZaldeRix.PixIp.BarcodeDetection = Nothing
        Dim bcPatchDetector As ZaldeRix.PixIp.BinaryPatchcodeDetection = Nothing

        ' Patch types use only the patch detector, with no region set. None uses both detectors.
        ' Any other type uses the barcode detector in the region, limited to that type.
        Select Case BarcodeType
            Case ZaldeRix.PixBarcodeType.PatchT3, _
                ZaldeRix.PixBarcodeType.PatchT4, _
                ZaldeRix.PixBarcodeType.PatchT6, _
                ZaldeRix.PixBarcodeType.Patch, _
                ZaldeRix.PixBarcodeType.PatchT3R90, _
                ZaldeRix.PixBarcodeType.PatchT4R90, _
                ZaldeRix.PixBarcodeType.PatchT6R90
                bcPatchDetector = New ZaldeRix.PixIp.BinaryPatchcodeDetection()
                pixFilterProcessor.FilterList.Add(bcPatchDetector)

            Case ZaldeRix.PixBarcodeType.None
                bcPatchDetector = New ZaldeRix.PixIp.BinaryPatchcodeDetection()
                bcDetector = New ZaldeRix.PixIp.BarcodeDetection()
                bcDetector.Region = New ZaldeRix.PixIp.PixIpRegion(rect)
                pixFilterProcessor.FilterList.Add(bcPatchDetector)
                pixFilterProcessor.FilterList.Add(bcDetector)

            Case Else
                bcDetector = New ZaldeRix.PixIp.BarcodeDetection()
                bcDetector.Region = New ZaldeRix.PixIp.PixIpRegion(rect)
                ' For Delphion the detector keeps its own list of types; None never reaches this
                ' branch.
                If Not BarcodeType = ZaldeRix.PixBarcodeType.Delphion And BarcodeType <> ZaldeRix.PixBarcodeType.None Then
                    bcDetector.Types.Clear()
                    bcDetector.Types.Add(BarcodeType)
                End If
                pixFilterProcessor.FilterList.Add(bcDetector)
        End Select

        Dim result As ZaldeRix.PixIp.PixIpImageResult = pixFilterProcessor.Run(pixImage)

        ' Each barcode's text is masked, and the first value that is still non-empty after masking
        ' is kept.
        If Not bcDetector Is Nothing Then
            Dim br As ZaldeRix.PixScan.BarcodeList = result(bcDetector).Item("BarcodeList")
            If br.Count > 0 Then
                For Each b As ZaldeRix.Barcode In br
                    ' A zone of unknown type takes the type found; one set to any type (Auto) keeps it.
                    If BarcodeType <> ZaldeRix.PixBarcodeType.Delphion AndAlso BarcodeType <> ZaldeRix.PixBarcodeType.AUTO Then BarcodeType = b.Type

                    zRecognizedValue = b.Text
                    If zRecognizedValue <> "" Then
                        reader = New BarcodeReaderPix()
                        reader.MaskExpression = Me.MaskExpression
                        zRecognizedValue = reader.GetMaskedValue(zRecognizedValue)
                    End If
                    If zRecognizedValue <> "" Then
                        Exit For
                    End If

                Next
            End If
        End If
        ' Patch codes count only when no barcode value was kept.
        If Not (bcPatchDetector Is Nothing) And zRecognizedValue = "" Then
            If result(bcPatchDetector).Count > 0 Then
                Dim res As ZaldeRix.PixIp.PixIpResult = result(bcPatchDetector)
                ' Once a patch type is stored here, later pages use only the patch detector. If
                ' None is stored, both detectors run again.
                BarcodeType = res("PatchcodeType")
                If BarcodeType <> ZaldeRix.PixBarcodeType.None Then
                    zRecognizedValue = "Patch"
                End If
            End If
        End If

        ' With Unique set, a value equal to the last accepted one is cleared and marked Rejected.
        ' Example: pages reading "A", "A", "B" give true, rejected, true.
        Rejected = False
        If Unique Then
            If zRecognizedValue <> "" Then
                If zRecognizedValue = LastValue Then
                    zRecognizedValue = ""
                    Rejected = True
                Else : LastValue = zRecognizedValue
                End If
            End If
        End If
        If zRecognizedValue <> "" Then
            Return True
        Else : Return False
        End If
    End Function
    Public Property BarcodeType As ZaldeRix.PixBarcodeType
        Set(ByVal Value As ZaldeRix.PixBarcodeType)
            zBarcodeType = Value
        End Set
        Get
            Return zBarcodeType
        End Get
    End Property
    Public Property Unique As Boolean
End Class
