' Converts between the drawing's real coordinates and canvas pixel coordinates, and drives zooming
' and printing from those conversions. Every conversion goes through xPixToPt, yPixToPt, xToPix
' and yToPix, which read the shared _viewRect, PixelRect, Eye and PEye state. When
' AppUtilities.IsActive is False the y axis is flipped so that real y grows upward from
' _viewRect.Bottom. The zoom routines compute a new real-coordinate window and pass it to
' ZoomWindow, which installs it with SetView and then SetViewPort. The print routines attach a
' PrintPage handler only for the length of one PrintDocument.Print call and draw through DrawAll
' with PrintPreview raised.
Option Explicit On

Imports System.Drawing.Printing

Namespace DormeToCad

    Partial Public Class DirectCAD

        ''' <summary>
        ''' Its PrintPage handler is added and removed around each Print call rather than wired with
        ''' Handles, so which page routine runs depends on whether ConfigurePrint or StartPrint
        ''' started the job.
        ''' </summary>
        Public WithEvents PrintDocument As System.Drawing.Printing.PrintDocument

        ''' <summary>
        ''' Maps the canvas corners to real coordinates. When the y axis is flipped, Max.Y comes
        ''' from the bottom pixel row and is therefore smaller than Min.Y.
        ''' </summary>
        Public Function GetWorldViewPort(ByVal canvas As Canvas) As Box

            Dim Win As New Box

            '----Let's calculate the real world coordinates------

            Win.Min.X = xPixToPt(0)
            Win.Max.X = xPixToPt(canvas.Width)
            Win.Max.Y = yPixToPt(canvas.Height)
            Win.Min.Y = yPixToPt(0)

            Return Win

        End Function


        '---------punto Reale
        Public Function xPixToPt(ByRef x As Single) As Double


            Dim r As Double

            ' Offsets the pixel from the pixel origin and divides by Eye. For example, with Left
            ' 10, PixelRect.X 0 and Eye 2, pixel 40 gives 10 + 40 / 2 = 30.
            r = _viewRect.Left + (x - PixelRect.X) / Eye
            Return r

        End Function
        Public Function xToPix(ByVal x As Double) As Single

            ' Reverses xPixToPt using PEye.X as the scale. For example, real 30 with Left 10 and
            ' PEye.X 2 gives 40.
            Return Convert.ToSingle((x - _viewRect.Left) * PEye.X + PixelRect.X)

        End Function
        Public Function yPixToPt(ByVal y As Single) As Double

            ' In the flipped case the expression reduces to Bottom - (y - PixelRect.Top) / Eye.
            ' For example, Bottom 100, PixelRect.Top 0, Eye 2 and pixel 20 give real 90.
            Return If(Not AppUtilities.IsActive, _viewRect.Top + (_viewRect.Bottom - ((y - PixelRect.Top) / Eye + _viewRect.Top)), CDbl((y - PixelRect.Y) / Eye + CDbl(_viewRect.Y)))

        End Function
        Public Function yToPix(ByVal y As Double) As Single

            ' In the flipped case pixels are measured down from _viewRect.Bottom, which reverses
            ' the flipped branch of yPixToPt.
            Return If(Not AppUtilities.IsActive, CSng((_viewRect.Bottom - y) * PEye.Y + CDbl(PixelRect.Y)), CSng((y - _viewRect.Top) * PEye.Y + PixelRect.Y))

        End Function

        Public Sub RealToPix(ByVal xUser As Double, ByVal yUser As Double, ByRef xPix As Integer, ByRef yPix As Integer)


            ' CInt rounds to the nearest integer, sending halves to the even value, instead of
            ' truncating.
            xPix = CInt(xToPix(xUser))
            yPix = CInt(yToPix(yUser))

        End Sub

        Public Function XYPixToRealCoord(ByVal x As Single, ByVal y As Single) As Coord


            Dim c As New Coord

            c.X = xPixToPt(x)
            c.Y = yPixToPt(y)
            Return c

        End Function

        Public Function XYRealToPixCoord(ByVal x As Double, ByVal y As Double) As Coord


            Dim c As New Coord

            c.X = xToPix(x)
            c.Y = yToPix(y)

            Return c

        End Function

        Public Function CoordPixCoordToReal(ByVal pix As Coord) As Coord


            Dim c As New Coord

            c.X = xPixToPt(pix.X)
            c.Y = yPixToPt(pix.Y)

            Return c
        End Function

        Public Function CoordRealToPixCoord(ByVal real As Coord) As Coord

            Dim c As New Coord

            c.X = xToPix(real.X)
            c.Y = yToPix(real.Y)

            Return c
        End Function

        Public Function CoordPixToRealPointF(ByVal p As Coord) As System.Drawing.PointF


            Return New System.Drawing.PointF(xPixToPt(p.X), yPixToPt(p.Y))
        End Function
        Public Function CoordRealToPixPointF(ByVal p As Coord) As System.Drawing.PointF
            Return New System.Drawing.PointF(xToPix(p.X), yToPix(p.Y))
        End Function

        Public Function XYRealToPixPointF(ByVal xReal As Double, ByVal yReal As Double) As System.Drawing.PointF
            Return New System.Drawing.PointF(xToPix(xReal), yToPix(yReal))
        End Function
        Public Function XYPixToRealPointF(ByVal xPix As Single, ByVal yPix As Single) As System.Drawing.PointF
            Return New System.Drawing.PointF(xPixToPt(xPix), yPixToPt(yPix))
        End Function
        ''' <summary>
        ''' This Single overload also treats its arguments as real coordinates and converts them to
        ''' pixels, whatever its parameter names suggest.
        ''' </summary>
        Public Function XYRealToPixCoord(ByVal xPix As Single, ByVal yPix As Single) As Coord


            Dim c As New Coord

            c.X = xToPix(xPix)
            c.Y = yToPix(yPix)
            Return c

        End Function

        Public Function GCadPointToCoord(ByVal p As Objects.GCadPoint) As Coord

            ' A Nothing point gives a Nothing Coord instead of an exception.
            If p Is Nothing Then Return Nothing

            Dim c As New Coord

            c.X = p.x
            ' Xs and Ys carry the point's pixel position next to its real X and Y.
            c.Xs = p.xPix
            c.Y = p.y
            c.Ys = p.yPix
            Return c

        End Function

        Public Function CoordSwap(ByVal c As Coord) As Coord


            Dim c1 As New Coord

            ' Moves the pixel pair into X and Y. The result's Xs and Ys keep their default values.
            c1.X = c.Xs
            c1.Y = c.Ys

            Return c1


        End Function


        Public Function CoordToGCadPoint(ByVal c As Coord) As Objects.GCadPoint

            Dim p As New Objects.GCadPoint

            ' Only the real pair is copied, so the point's pixel fields stay unset.
            p.x = c.X
            p.y = c.Y

            Return p

        End Function
        Public Function CoordToGCadPointReal(ByVal pix As Coord) As Objects.GCadPoint

            Dim p As New Objects.GCadPoint

            ' Converts the pixel input to real coordinates first, and that result replaces the
            ' point created above.
            Dim p1 As Coord = CoordPixCoordToReal(pix)

            p = CoordToGCadPoint(p1)

            Return p

        End Function

        Public Function PointPixToCoordReal(ByVal pix As Point) As Coord

            Dim c As New Coord
            c.X = xPixToPt(pix.X)
            c.Y = yPixToPt(pix.Y)

            Return c

        End Function

        Public Function PointFPixToCoordReal(ByVal pix As System.Drawing.PointF) As Coord

            Dim c As New Coord
            c.X = xPixToPt(pix.X)
            c.Y = yPixToPt(pix.Y)

            Return c

        End Function
        Public Function PointFPixToGCadPoint(ByVal f As PointF) As Objects.GCadPoint

            Dim p As New Objects.GCadPoint
            p.x = xPixToPt(f.X)
            p.y = yPixToPt(f.Y)

            Return p

        End Function

        Public Sub DinamicZoom(ByRef PrevY As Single, ByRef CurY As Single)

            Dim x As Double
            Dim y As Double
            Dim x1 As Double
            Dim y1 As Double

            Dim yPrev As Double = yPixToPt(PrevY)
            Dim yCur As Double = yPixToPt(CurY)

            ' The sign of the real y distance between the previous and current pointer positions
            ' depends on InvertOrigin. A positive value widens the view and a negative one narrows
            ' it.
            If InvertOrigin Then
                yPrev = yCur - yPrev
            Else
                yPrev -= yCur
            End If

            '----Nuovo  Viewport e Box di disegno

            GetCurrentView(x, y, x1, y1)

            ' Moves every edge out by the same amount. For example, a delta of 10 on the view
            ' 0..100 gives -10..110.
            x -= yPrev
            y -= yPrev
            x1 += yPrev
            y1 += yPrev

            ' PanActive is held True only while ZoomWindow runs.
            PanActive = True

            ZoomWindow(x, y, x1, y1)

            PanActive = False
        End Sub

        '----Zoom con rotella mouse
        Public Sub WhellZoom(ByVal Direction As Integer, ByVal xPix As Integer, ByVal yPix As Integer)


            Dim xminSing As Single
            Dim yminSing As Single
            Dim xmaxSing As Single
            Dim ymaxSing As Single
            Dim Span As Single
            Dim x As Double
            Dim y As Double


            '-----Old screen

            GetCurrentView(xminSing, ymaxSing, xmaxSing, yminSing)

            'Span è la z cioè l'apertura che determina il potere di ingrandimento
            Span = ((xmaxSing - xminSing) * 5.0F) / 100.0F

            PanActive = True

            'x,y è il punto dove è situato il Mouse (punto reale)

            y = yPixToPt(yPix)
            x = xPixToPt(xPix)

            ' The offsets measure how far the mouse is from the view centre. Ten percent of each
            ' offset shifts the window, so zooming drifts toward or away from the cursor.
            Dim deltaX As Double = (x - ((xmaxSing + xminSing) / 2))  'distanza dal punto x (X reale punto mouse coinvolto ) al centro orizz. della schermata
            Dim deltaY As Double = (y - ((ymaxSing + yminSing) / 2))  'distanza dal punto y (Y reale punto mouse coinvolto ) al centro vert della schermata
            deltaX = ((deltaX * 10) / 100)  'qui è un calcolo x come se lo zoom del mouse fosse 10
            deltaY = ((deltaY * 10) / 100)  'stesso qui per la Y

            ' A positive Direction negates Span and the offsets. With x from 0 to 100, the mouse
            ' at 80 and Span 5, deltaX is 3 and the new x range is 8 to 98.
            If Direction > 0 Then
                Span *= -1
                deltaX *= -1
                deltaY *= -1
            End If

            ' Span comes only from the x extent but is applied to both axes. The second value from
            ' GetCurrentView is lowered and the fourth raised, the same pattern DinamicZoom uses.
            xminSing = xminSing - Span - deltaX
            ymaxSing = ymaxSing - Span - deltaY
            xmaxSing = xmaxSing + Span - deltaX
            yminSing = yminSing + Span - deltaY

            PanActive = True

            ZoomWindow(
                xminSing, ymaxSing, xmaxSing, yminSing)

            PanActive = False

        End Sub

        Public Sub ZoomWindow(ByRef x As Double, ByRef y As Double, ByRef x1 As Double, ByRef y1 As Double)


            Dim MaxX As Double
            Dim MinX As Double
            Dim MaxY As Double
            Dim MinY As Double

            ' Sorting the corners lets callers pass opposite corners in any order.
            MinX = GeoMath.MinDouble(x, x1)
            MinY = GeoMath.MinDouble(y, y1)

            MaxX = GeoMath.MaxDouble(x, x1)
            MaxY = GeoMath.MaxDouble(y, y1)

            ' The view must be set before SetViewPort recomputes from it.
            SetView(MinX, MinY, MaxX, MaxY)
            SetViewPort()

        End Sub


        Friend Sub ConfigurePrint(Optional ByVal printOnePage As Boolean = False, Optional ByVal zoomX As Integer = 0, Optional ByVal zoomY As Integer = 0)
            ' A one-page print needs positive page dimensions and resets both scale factors to 1.
            ' Otherwise ArgumentException is thrown before anything is printed.
            If printOnePage Then
                If zoomX > 0 AndAlso zoomY > 0 Then
                    _isPrinting = printOnePage

                    Me.Eye = 1 : PEye.Y = 1
                    Me._pageWidth = zoomX
                    PEye.X = 1
                    _pageHeight = zoomY
                Else

                    Throw New ArgumentException(ResourceStrings.a(7920))

                End If
            End If

            ' Removing the handler after Print stops it from being added twice on later calls,
            ' which would make each page draw twice.
            AddHandler PrintDocument.PrintPage, AddressOf Me.OnPrintPage

            PrintDocument.Print()
            RemoveHandler PrintDocument.PrintPage, AddressOf Me.OnPrintPage

            _isPrinting = False

        End Sub

        Private Sub OnPrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

            PrintPreview = True

            PrintGr = e.Graphics
            PrintGr.PageUnit = GraphicsUnit.Millimeter

            ' During one-page printing with the flipped y axis, the origin is moved down by the
            ' page height.
            If _isPrinting AndAlso (Not AppUtilities.IsActive) Then

                PrintGr.TranslateTransform(0F, CSng(_pageHeight))

            End If

            ' DrawPrePrint runs before DrawAll only when mDLG exists. HasMorePages is never set
            ' here, so the job has one page.
            If mDLG IsNot Nothing Then DrawPrePrint()
            DrawAll()

            PrintPreview = False

        End Sub

        ''' <summary>
        ''' Each entry in pageOrder indexes pageObjects. Pages print in queue order, and a repeated
        ''' index prints that page again.
        ''' </summary>
        Friend Sub StartPrint(ByVal pageObjects As List(Of List(Of Objects.GCadObjBase)), ByVal pageOrder As Queue(Of Short))
            AddHandler PrintDocument.PrintPage, AddressOf Me.OnPrintQueuedPage
            _pageObjects = pageObjects
            _pageOrder = pageOrder
            PrintDocument.Print()
            RemoveHandler PrintDocument.PrintPage, AddressOf Me.OnPrintQueuedPage
        End Sub
        Private Sub OnPrintQueuedPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            ' Each page removes one index from the queue, so the queue must hold at least one
            ' index when printing starts. The page's objects are imported and zoomed to the
            ' printing view before drawing.
            ImportObjects(_pageObjects(_pageOrder.Dequeue()), False)

            Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_PRINTING)

            PrintPreview = True

            PrintGr = e.Graphics
            PrintGr.PageUnit = GraphicsUnit.Millimeter

            If _isPrinting AndAlso (Not AppUtilities.IsActive) Then

                PrintGr.TranslateTransform(0F, CSng(_pageHeight))

            End If

            If mDLG IsNot Nothing Then DrawPrePrint()
            DrawAll()

            PrintPreview = False

            ' Printing continues while indices remain in the queue.
            If _pageOrder.Count > 0 Then

                e.HasMorePages = True

            End If

        End Sub

    End Class

End Namespace
