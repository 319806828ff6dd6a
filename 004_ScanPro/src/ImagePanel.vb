Option Explicit On

Public Class ImagePanel
    Inherits Panel

    ''' <summary>
    ''' The bitmap on display, which saving, rotating and stamping all act on. When its Tag is set,
    ''' the Tag holds the file path that SaveImage writes to.
    ''' </summary>
    Dim bMap As Bitmap
    ''' <summary>
    ''' Set to True only by a left-button press while drawing is enabled, and cleared on release.
    ''' Mouse moves extend the rectangle only while it is True.
    ''' </summary>
    Private isDrag As Boolean = False
    ''' <summary>
    ''' The rubber-band rectangle, in screen coordinates. It is drawn as a reversible frame, so
    ''' drawing it a second time at the same place erases it. It is reset to all zeros after each
    ''' release.
    ''' </summary>
    Dim theRectangle As New Rectangle(New Point(0, 0), New Size(0, 0))

    Dim startPoint As Point

    ''' <summary>
    ''' Picture-box client position of the last press. It is sent as the first argument of BoxDrawn.
    ''' </summary>
    Dim ptMouseDown As Point
    Dim ptMouseUp As Point
    Dim bEnableDraw As Boolean
    ''' <summary>
    ''' Scale from bitmap pixels to picture-box size. ShowImage recomputes it on every call unless
    ''' AutoFit is None.
    ''' </summary>
    Dim dZoomRatio As Decimal
    Dim zAutoFit As AutoFitStyle = AutoFitStyle.FitToHeight

    ''' <summary>
    ''' Frames drawn so far, in screen coordinates. This is a 1-based Collection, so the most
    ''' recently added frame sits at index Count.
    ''' </summary>
    Friend Rectangles As New Collection
    Dim TiffSaver As New TiffLib.TiffProcessor
    Dim JPGSaver As New TiffLib.JPEGProcessor

    ''' <summary>
    ''' Both child controls start hidden. ShowImage or ShowFile later makes one of them visible.
    ''' </summary>
    Sub New()
        picturebox1.Visible = False
        picturebox1.BorderStyle = BorderStyle.FixedSingle
        picturebox1.SizeMode = PictureBoxSizeMode.StretchImage

        WebBrowser1.Visible = False

        Controls.AddRange(New Control() {picturebox1})
        Controls.AddRange(New Control() {WebBrowser1})
    End Sub
    Public Sub ClearImage()

        If picturebox1.Image IsNot Nothing Then
            picturebox1.Image.Dispose()
            picturebox1.Image = Nothing
        End If
        ' The disposed image is no longer the shown one.
        bMap = Nothing

        ' Mono's browser has no engine: its Url stays Nothing and setting Nothing throws.
        If WebBrowser1.Url IsNot Nothing Then WebBrowser1.Url = Nothing
        WebBrowser1.Visible = False

    End Sub
    ''' <summary>
    ''' The panel takes the bitmap as its own. Any bitmap already shown is disposed by ClearImage
    ''' first, so the one passed in must be a different object from the one on display.
    ''' </summary>
    Public Sub ShowImage(ByRef bmp As Bitmap)
        If picturebox1.Image IsNot Nothing Then
            ClearImage()
        End If
        WebBrowser1.Visible = False

        picturebox1.Visible = True
        bMap = bmp

        ShowImage()

    End Sub
    ''' <summary>
    ''' Sizes the picture box from bMap and the zoom ratio, keeping a 10-pixel margin. Example: with
    ''' FitToHeight, a panel 610 high and a 1000x1200 bitmap give a ratio of 600/1200 = 0.5 and a
    ''' 500x600 box.
    ''' </summary>
    Private Sub ShowImage()
        If bMap IsNot Nothing Then

            If zAutoFit = AutoFitStyle.FitToHeight Then
                dZoomRatio = CDec((Me.Height - 10) / bMap.Height)
            ElseIf zAutoFit = AutoFitStyle.FitToWidth Then
                dZoomRatio = CDec((Me.Width - 10) / bMap.Width)
            End If

            ' A ratio of zero (for example AutoFit None before any ZoomRatio was set) falls back
            ' to fit-to-height, so the box never collapses to zero size.
            If dZoomRatio = 0 Then dZoomRatio = CDec((Me.Height - 10) / bMap.Height)

            picturebox1.Height = bMap.Height * dZoomRatio
            picturebox1.Width = bMap.Width * dZoomRatio

            picturebox1.Image = bMap
            picturebox1.Visible = True

        End If
    End Sub
    Public Sub ShowFile(ByVal FilePath As String)
        ClearImage()

        picturebox1.Visible = False
        WebBrowser1.Visible = True
        WebBrowser1.Url = New Uri("file://" & FilePath)
        ShowFile()
    End Sub
    ''' <summary>
    ''' Only the 10-pixel margin applies to the browser; the zoom ratio has no effect on it.
    ''' </summary>
    Private Sub ShowFile()

        WebBrowser1.Height = Me.Height - 10
        WebBrowser1.Width = Me.Width - 10

    End Sub
    ''' <summary>
    ''' Does nothing while the browser is shown or no bitmap is loaded. Only "90", "180" and "270"
    ''' rotate; any other string leaves the copy unturned but still redisplays it. The Tag is copied
    ''' so the turned image is saved back to the same path.
    ''' </summary>
    Public Sub RotateClockwise(ByVal sDegrees As String)
        If WebBrowser1.Visible = False AndAlso bMap IsNot Nothing Then
            ' A copy is turned: Mono's libgdiplus frees the image the picture box has painted twice
            ' when that one is turned.
            Dim shown As Bitmap = bMap
            bMap = New Bitmap(shown)
            bMap.Tag = shown.Tag
            Select Case sDegrees
                Case "90"
                    bMap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case "180"
                    bMap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case "270"
                    bMap.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select
            ShowImage()
            If bMap.Tag IsNot Nothing Then
                SaveImage()
            End If
        End If
    End Sub
    Public Function SaveImage() As Boolean
        Return SaveImage(bMap)
    End Function
    ''' <summary>
    ''' A Tag ending in ".tif" (case-sensitive) selects the TIFF writer; any other ending selects
    ''' the JPEG writer. With no Tag it returns False and writes nothing. Any exception, including
    ''' one from a Nothing bitmap, is shown in a message box and gives False.
    ''' </summary>
    Public Function SaveImage(ByRef bmap As Bitmap) As Boolean
        Try

            If bmap.Tag Is Nothing Then
                SaveImage = False
            Else
                If (bmap.Tag.endswith(".tif")) Then
                    TiffSaver.SaveSinglePage(bmap, bmap.Tag.ToString)
                Else
                    JPGSaver.SaveSinglePage(bmap, bmap.Tag.ToString)
                End If
                SaveImage = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Carries the press and release points in picture-box client coordinates, unlike the
    ''' screen-coordinate frames stored in Rectangles.
    ''' </summary>
    Event BoxDrawn(ByVal ptMouseDown As Point, ByVal ptMouseUp As Point)
    ReadOnly Property Image() As Bitmap
        Get
            Return bMap
        End Get

    End Property
    ''' <summary>
    ''' Records the start point in both screen and client coordinates for any button, but only the
    ''' left button starts a drag.
    ''' </summary>
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picturebox1.MouseDown
        If bEnableDraw Then
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                isDrag = True
            End If

            startPoint = CType(sender, Control).PointToScreen(New Point(e.X, e.Y))
            ptMouseDown.X = e.X
            ptMouseDown.Y = e.Y
        End If
    End Sub
    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picturebox1.MouseMove
        If bEnableDraw Then
            If isDrag Then
                ' The frame only grows while the pointer is below and to the right of the press
                ' and inside the picture box. Example: after a press at (50,40), a move to (30,60)
                ' is ignored and the last frame stays on screen.
                If e.Y > ptMouseDown.Y And e.X > ptMouseDown.X And e.X < picturebox1.Width And e.Y < picturebox1.Height Then

                    ' Redrawing the previous frame erases it before the new one is drawn. On the
                    ' first move the rectangle is all zeros.
                    DrawRectangle(theRectangle)

                    Dim theEndPoint As Point = CType(sender, Control).PointToScreen(New Point(e.X, e.Y))

                    Dim theWidth As Integer = theEndPoint.X - startPoint.X
                    Dim theHeight As Integer = theEndPoint.Y - startPoint.Y
                    theRectangle = New Rectangle(startPoint.X, startPoint.Y, theWidth, theHeight)

                    DrawRectangle(theRectangle)

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A click with no qualifying move leaves the rectangle all zeros (IsEmpty), so nothing is
    ''' stored or raised. A stored frame stays on screen until ClearLastRectangle or
    ''' ClearAllRectangles redraws it.
    ''' </summary>
    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picturebox1.MouseUp
        If bEnableDraw Then
            isDrag = False

            Dim ptMouseUp As Point
            ptMouseUp.X = e.X
            ptMouseUp.Y = e.Y
            If Not theRectangle.IsEmpty Then
                Rectangles.Add(theRectangle)
                RaiseEvent BoxDrawn(Me.ptMouseDown, ptMouseUp)
            End If

            theRectangle = New Rectangle(0, 0, 0, 0)
        End If
    End Sub
    ''' <summary>
    ''' Erases each stored frame by drawing it again, then starts a new empty collection.
    ''' </summary>
    Public Sub ClearAllRectangles()
        Dim r As Rectangle
        For Each r In Me.Rectangles
            DrawRectangle(r)
        Next
        Rectangles = New Collection

    End Sub
    ''' <summary>
    ''' Erases and removes only the most recent frame, found at index Count of the 1-based
    ''' collection.
    ''' </summary>
    Public Sub ClearLastRectangle()
        If Me.Rectangles.Count > 0 Then
            Dim r As Rectangle = Me.Rectangles(Me.Rectangles.Count)
            DrawRectangle(r)
            Me.Rectangles.Remove(Me.Rectangles.Count)
        End If

    End Sub
    ''' <summary>
    ''' Inverts screen pixels along the frame, so two calls with the same rectangle restore the
    ''' original screen.
    ''' </summary>
    Private Sub DrawRectangle(ByVal rec As Rectangle)
        ControlPaint.DrawReversibleFrame(rec, Me.BackColor, FrameStyle.Thick)
    End Sub
    ''' <summary>
    ''' Returns a new bitmap taller by the text height, with the text band on top and the original
    ''' below. Example: a 1000x1200 image and text measuring 300x55 give a 1000x1255 result. The
    ''' text is measured on a 1x1 scratch bitmap first. The new bitmap has no Tag, so SaveImage()
    ''' returns False for it until one is set.
    ''' </summary>
    Sub StampImage(ByVal Stamp As String)

        Dim stampFont As New Font("Ariel", 36)
        Dim tempImg = New Bitmap(1, 1)
        Dim tempImgGr As Graphics = Graphics.FromImage(tempImg)

        Dim stampWidth As Integer = CInt(tempImgGr.MeasureString(Stamp, stampFont).Width)
        Dim stampHeight As Integer = CInt(tempImgGr.MeasureString(Stamp, stampFont).Height)
        ' Scales the scratch bitmap up to the measured text size before clearing it to white.
        tempImg = New Bitmap(tempImg, New Size(stampWidth, stampHeight))
        tempImgGr = Graphics.FromImage(tempImg)
        tempImgGr.Clear(Color.White)

        tempImgGr.DrawString(Stamp, stampFont, New SolidBrush(Color.Black), 0, 0)
        tempImgGr.Flush()

        ' Only the text-sized part of the top band is painted white; the rest of the band is left
        ' as the new bitmap's initial pixels.
        Dim newBM As Bitmap = New Bitmap(bMap.Width, bMap.Height + stampHeight)
        Dim newImgGr As Graphics = Graphics.FromImage(newBM)

        newImgGr.DrawImage(bMap, New Rectangle(0, stampHeight, bMap.Width, bMap.Height))

        newImgGr.DrawImage(tempImg, New Point(0, 0))

        bMap = newBM
        ShowImage()
    End Sub
    Public Property EnableDraw() As Boolean
        Get
            Return bEnableDraw
        End Get
        Set(ByVal bEnableDraw As Boolean)
            Me.bEnableDraw = bEnableDraw

        End Set
    End Property
    ''' <summary>
    ''' Setting a ratio turns AutoFit off so later redisplays keep the chosen ratio. While the
    ''' browser is shown, the setter only resizes the browser.
    ''' </summary>
    Public Property ZoomRatio() As Decimal
        Get
            Return CDec(dZoomRatio)
        End Get
        Set(ByVal dZoomRatio As Decimal)
            zAutoFit = AutoFitStyle.None
            Me.dZoomRatio = dZoomRatio
            If Me.WebBrowser1.Visible Then
                ShowFile()
            Else
                ShowImage()
            End If
        End Set
    End Property
    Public Enum AutoFitStyle
        None = 0
        FitToWidth = 1
        FitToHeight = 2
    End Enum
    ''' <summary>
    ''' Redisplays at once, so a new fit style takes effect without reloading the image.
    ''' </summary>
    Public Property AutoFit() As AutoFitStyle
        Get
            AutoFit = zAutoFit
        End Get
        Set(ByVal newAutofit As AutoFitStyle)
            zAutoFit = newAutofit
            If (Me.WebBrowser1.Visible) Then
                ShowFile()
            Else
                ShowImage()
            End If
        End Set
    End Property
    ''' <summary>
    ''' A picture box that paints with high-quality bilinear interpolation while ScaleToGrey is on
    ''' (the default). The mode is set before the base class draws the image.
    ''' </summary>
    Public Class TiffBox
        Inherits PictureBox

        Dim bScaleToGrey As Boolean = True

        Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            If bScaleToGrey Then
                e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            End If
            MyBase.OnPaint(e)
        End Sub

        Public Property ScaleToGrey() As Boolean
            Get
                Return bScaleToGrey
            End Get
            Set(ByVal bScaleToGrey As Boolean)
                Me.bScaleToGrey = bScaleToGrey

            End Set
        End Property


    End Class
End Class
