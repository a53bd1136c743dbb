' Compiled only when DXFCONV is 0 or 1, this part of DirectCAD maps the drawing's world window
' onto a pixel viewport and drives zoom and pan. SetBoxWindow stores the world window in _viewRect
' and DrawingBounds, and SetBoxViewPort stores the pixel target in PixelRect. SetViewPort then
' widens the window to the pixel aspect ratio and derives Eye, mScala, PixelBox and both clip
' boxes. Zoom and DinamicPAN change _viewRect and then call SetViewPort, so Eye and the clip boxes
' follow every view change. ComputeExtents gathers object bounds into DrawingBounds for the zoom
' helpers, and ManageZoom keeps the view history.
#If DXFCONV = 0 OrElse DXFCONV = 1 Then
Imports System.Collections.Generic
Imports System.Drawing
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.Primitives


Namespace DormeToCad
    Partial Public Class DirectCAD

#Region "Memo"

        ''' <summary>
        ''' Scala autocad
        ''' </summary>
        ''' <remarks></remarks>
        Public mScala As Double

#End Region

#Region "Windows and clipping"

        ''' <summary>
        ''' Returns True only when License equals the resource string at index 4118. It never
        ''' returns False: any other outcome shows an error box and throws.
        ''' </summary>
        Public Function IsRegistered() As Boolean
            Dim result As Boolean
            If License = ResourceStrings.a(4118) Then
                result = True
                Return result
            End If
            ' Only an empty License prompts the user, and the answer is stored back into License.
            ' A non-empty but non-matching value goes straight to the error.
            If License Is Nothing OrElse String.IsNullOrEmpty(License) Then
                Dim userInput As String = InputBox(ResourceStrings.a(4217), Application.ProductName, "", -1, -1)
                License = userInput
                If License = ResourceStrings.a(4118) Then
                    result = True
                    Return result
                End If
            End If
            MessageBox.Show(ResourceStrings.a(4184), ResourceStrings.a(4494), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw New Exception(ResourceStrings.a(4967))
        End Function

        ''' <summary>
        ''' Does nothing unless ViewReady. Because the arguments are ByRef, the min/max swap is also
        ''' visible in the caller's variables.
        ''' </summary>
        Public Sub SetBoxWindow(ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)
            Dim tmp As Double
            If ViewReady Then
                If xmin > xmax Then
                    tmp = xmax
                    xmax = xmin
                    xmin = tmp
                End If
                If ymin > ymax Then
                    tmp = ymax
                    ymax = ymin
                    ymin = tmp
                End If
                ' The window is written both as the drawing bounds and as the current view, so
                ' later zoom-extents logic and SetViewPort both start from it.
                DrawingBounds = RectangleF.FromLTRB(CSng(xmin), CSng(ymin), CSng(xmax), CSng(ymax))
                _viewRect = RectangleF.FromLTRB(CSng(xmin), CSng(ymin), CSng(xmax), CSng(ymax))
            End If
        End Sub

        ''' <summary>
        ''' Passes Bottom as ymin and Top as ymax. For a normal RectangleF, Bottom is at least Top,
        ''' so the overload's swap puts them back in order. The locals are passed, so r itself is
        ''' never altered.
        ''' </summary>
        Public Sub SetBoxViewPort(r As RectangleF)
            Dim xmin As Single = r.Left
            Dim ymin As Single = r.Bottom
            Dim xmax As Single = r.Right
            Dim ymax As Single = r.Top
            SetBoxViewPort(xmin, ymin, xmax, ymax)
        End Sub

        ''' <summary>
        ''' Normalises the corners so min is at most max, then stores the pixel target rectangle.
        ''' Like SetBoxWindow, it is skipped while ViewReady is False.
        ''' </summary>
        Public Sub SetBoxViewPort(ByRef xmin As Single, ByRef ymin As Single, ByRef xmax As Single, ByRef ymax As Single)
            Dim tmp As Double
            If ViewReady Then
                If xmin > xmax Then
                    tmp = xmax
                    xmax = xmin
                    xmin = CSng(tmp)
                End If
                If ymin > ymax Then
                    tmp = ymax
                    ymax = ymin
                    ymin = CSng(tmp)
                End If
                PixelRect = RectangleF.FromLTRB(xmin, ymin, xmax, ymax)
            End If
        End Sub

        Public Function SetViewPort() As Boolean
            Dim viewWidth As Double
            Dim viewHeight As Double
            Dim viewBox As RectangleF
            Dim targetBox As RectangleF
            Dim scaleValue As Double
            Dim pix As Single

            ' Returns False without changing any state when the view is not ready, the world
            ' window is degenerate, or the pixel rectangle is empty. This also keeps
            ' AdjustRectToAspect from dividing by zero.
            If Not ViewReady Then
                Return False
            End If
            If _viewRect.Width = 0.0F OrElse _viewRect.Height = 0.0F Then
                Return False
            End If
            If PixelRect.Width <= 0.0F OrElse PixelRect.Height <= 0.0F Then
                Return False
            End If

            ' Keeps the old pixel box before it is recomputed further down.
            PreviousPixelBox = PixelBox
            viewBox = _viewRect
            targetBox = PixelRect
            ' Expands _viewRect along one axis so its width/height ratio matches PixelRect. After
            ' this, the two per-axis pixel ratios below are close to equal.
            viewBox = AdjustRectToAspect(targetBox, viewBox)
            _viewRect = viewBox

            ' The tiny increment slightly enlarges the divisor, so Eye comes out marginally
            ' smaller than the exact fit.
            viewWidth = _viewRect.Width + 0.000001
            viewHeight = _viewRect.Height + 0.000001
            PEye.X = PixelRect.Width / viewWidth
            PEye.Y = PixelRect.Height / viewHeight
            ' A single uniform scale is used for both axes, and the smaller ratio is chosen so the
            ' whole window fits inside PixelRect.
            Eye = GeoMath.MinDouble(PEye.X, PEye.Y)
            PEye.X = Eye
            PEye.Y = Eye
            ' mScala is the shorter side of the fitted window times 100. For example, a 50 x 30
            ' window gives about 3000.
            scaleValue = GeoMath.MinDouble(viewWidth, viewHeight) * 100.0 / 1.0
            mScala = scaleValue

            PixelBox = RectangleF.FromLTRB(xToPix(DrawingBounds.X), yToPix(DrawingBounds.Bottom), xToPix(DrawingBounds.Right), yToPix(DrawingBounds.Y))

            ' With ClipToExtents, clipping follows the drawing's pixel footprint; otherwise it is
            ' the whole pixel target.
            If ClipToExtents Then
                LocalClipBox = PixelBox
            Else
                LocalClipBox = RectangleF.FromLTRB(PixelRect.Left, PixelRect.Top, PixelRect.Right, PixelRect.Bottom)
            End If

            With LocalClipBox
                ' Setting X or Y keeps the width and height, so a negative left edge shifts the
                ' box right rather than trimming it. Width and height are then capped at
                ' PixelRect's size.
                If .Left < 0.0F Then .X = 0.0F
                If .Top < 0.0F Then .Y = 0.0F
                If .Width > PixelRect.Width Then .Width = PixelRect.Width
                If .Height > PixelRect.Height Then .Height = PixelRect.Height

                pix = .Left
                ClipBoxPoints.X = CSng(xPixToPt(pix))
                pix = .Right
                ClipBoxPoints.Width = CSng(xPixToPt(pix) - ClipBoxPoints.X)

                ' Chooses which pixel edge becomes the world-space Y origin depending on
                ' InvertOrigin, so ClipBoxPoints is measured from the matching edge.
                If InvertOrigin Then
                    ClipBoxPoints.Y = CSng(yPixToPt(.Top))
                    ClipBoxPoints.Height = CSng(yPixToPt(.Bottom) - ClipBoxPoints.Y)
                Else
                    ClipBoxPoints.Y = CSng(yPixToPt(.Bottom))
                    ClipBoxPoints.Height = CSng(yPixToPt(.Top) - ClipBoxPoints.Y)
                End If
            End With

            Return True
        End Function

        ''' <summary>
        ''' Grows whichever source dimension is too short and keeps its centre. Example: target 200
        ''' x 100 (ratio 2) and source 100 x 100 (ratio 1) take the second branch, so the width
        ''' becomes 100 * 2 = 200 around the same centre X. With equal ratios the source is returned
        ''' unchanged.
        ''' </summary>
        Private Function AdjustRectToAspect(ByRef targetRect As RectangleF, ByRef sourceRect As RectangleF) As RectangleF
            Dim targetRatio As Single
            Dim sourceRatio As Single
            Dim inverseRatio As Double
            Dim low As Single
            Dim high As Single
            Dim rangeStart As Single
            Dim rangeEnd As Single
            Dim factor As Single
            Dim result As RectangleF = sourceRect

            targetRatio = targetRect.Width / targetRect.Height
            sourceRatio = sourceRect.Width / sourceRect.Height

            ' For a source wider than the target, the height is rebuilt as width / targetRatio.
            ' For example, a 400 x 100 source with ratio 2 gets height 400 * 0.5 = 200.
            If sourceRatio > targetRatio Then
                inverseRatio = 1.0F / targetRatio
                low = result.Y
                high = result.Bottom
                rangeStart = result.X
                rangeEnd = result.Right
                factor = CSng(inverseRatio)
                SetCenteredRange(rangeStart, rangeEnd, factor, low, high)
                result.X = rangeStart
                result.Y = low
                result.Height = high - result.Y
            ElseIf sourceRatio < targetRatio Then
                low = result.X
                high = result.Right
                rangeStart = result.Y
                rangeEnd = result.Bottom
                SetCenteredRange(rangeStart, rangeEnd, targetRatio, low, high)
                result.Y = rangeStart
                result.X = low
                result.Width = high - result.X
            End If

            Return result
        End Function

        ''' <summary>
        ''' Only low and high are modified: they keep their midpoint and get a span of (rangeEnd -
        ''' rangeStart) * factor. The other ByRef parameters are read only.
        ''' </summary>
        Private Sub SetCenteredRange(ByRef rangeStart As Single, ByRef rangeEnd As Single, ByRef factor As Single, ByRef low As Single, ByRef high As Single)
            Dim center As Double = (high + low) / 2.0F
            Dim halfSize As Double
            halfSize = (rangeEnd - rangeStart) * factor / 2.0F
            low = CSng(center - halfSize)
            high = CSng(center + halfSize)
        End Sub

        Private Sub ComputeExtents()
            ' The ±1e30 seeds make the first object's rectangle replace all four values. With no
            ' objects, Extends keeps these seeds while DrawingBounds becomes an empty rectangle at
            ' the origin.
            Extends.XMax = -1.0E+30F
            Extends.Xmin = 1.0E+30F
            Extends.YMax = -1.0E+30F
            Extends.Ymin = 1.0E+30F

            If _objects Is Nothing OrElse _objects.Count = 0 Then
                DrawingBounds = New RectangleF(0.0F, 0.0F, 0.0F, 0.0F)
                Return
            End If

            For Each obj As GCadObjBase In _objects
                IncludeInExtents(obj.Rectangle())
            Next

            DrawingBounds = New RectangleF(Extends.Xmin, Extends.Ymin, Extends.XMax - Extends.Xmin, Extends.YMax - Extends.Ymin)
        End Sub

        ''' <summary>
        ''' In a RectangleF, Top is the smaller Y and Bottom the larger, so they feed Ymin and YMax
        ''' respectively.
        ''' </summary>
        Private Sub IncludeInExtents(bounds As RectangleF)
            With Extends
                If bounds.Left < .Xmin Then .Xmin = bounds.Left
                If bounds.Right > .XMax Then .XMax = bounds.Right
                If bounds.Bottom > .YMax Then .YMax = bounds.Bottom
                If bounds.Top < .Ymin Then .Ymin = bounds.Top
            End With
        End Sub

        ''' <summary>
        ''' Reads red from the lowest byte, green from the next and blue from the third. For
        ''' example, &amp;HFF8000 gives red 0, green 128, blue 255. VB's Mod keeps the sign, so
        ''' negative input yields negative parts, which are clamped to 0. The function always
        ''' returns True.
        ''' </summary>
        Private Function UnpackRgb(colorValue As Long, ByRef red As Integer, ByRef green As Integer, ByRef blue As Integer) As Boolean
            Dim remaining As Long = colorValue
            red = CInt(remaining Mod 256L)
            remaining \= 256L
            green = CInt(remaining Mod 256L)
            remaining \= 256L
            blue = CInt(remaining Mod 256L)
            If blue < 0 Then blue = 0
            If red < 0 Then red = 0
            If green < 0 Then green = 0
            If blue > 255 Then blue = 255
            If red > 255 Then red = 255
            If green > 255 Then green = 255
            Return True
        End Function

        Public Sub DinamicPAN(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            Dim xmin As Double
            Dim ymin As Double
            Dim xmax As Double
            Dim ymax As Double
            Dim delta As Coord
            Dim endPoint As Coord

            ' Both pixel points are converted to world units before subtracting, so the shift is
            ' in drawing coordinates. Dragging right moves the window left, which makes the
            ' content follow the pointer.
            delta.X = xPixToPt(x1)
            endPoint.X = xPixToPt(x2)
            delta.Y = yPixToPt(y1)
            endPoint.Y = yPixToPt(y2)
            delta.X = delta.X - endPoint.X
            delta.Y = delta.Y - endPoint.Y

            GetCurrentView(xmin, ymin, xmax, ymax)
            xmin += delta.X
            xmax += delta.X
            ymin += delta.Y
            ymax += delta.Y
            SetView(xmin, ymin, xmax, ymax)

            ' PanActive is True only while this SetViewPort call runs.
            PanActive = True
            SetViewPort()
            PanActive = False
        End Sub

        Public Sub Zoom(Tipo As CmdViewing)
            Dim zoomX As Single
            Dim zoomY As Single
            If ViewReady Then
                Select Case Tipo
                    ' DinamicZoom gets a vertical offset of -20 to zoom in and +20 to zoom out.
                    ' The resulting window is then pushed onto the history.
                    Case CmdViewing.VIEW_ZOOM_IN
                        zoomX = 0.0F
                        zoomY = -20.0F
                        DinamicZoom(zoomX, zoomY)
                        ManageZoom.ADD(_viewRect)
                    Case CmdViewing.VIEW_ZOOM_OUT
                        zoomX = 0.0F
                        zoomY = 20.0F
                        DinamicZoom(zoomX, zoomY)
                        ManageZoom.ADD(_viewRect)
                    ' LAST and NEXT restore a rectangle from ManageZoom without adding to the
                    ' history, so stepping back and forth does not create new entries.
                    Case CmdViewing.VIEW_ZOOM_LAST
                        _viewRect = ManageZoom.GetPrev()
                    Case CmdViewing.VIEW_ZOOM_EXTENTS
                        ComputeExtents()
                        ZoomOutMargin()
                        ManageZoom.ADD(_viewRect)
                    ' These modes, and any unlisted mode, only record the current window.
                    Case CmdViewing.VIEW_FORCE_EXTENTS, CmdViewing.VIEW_ZOOM_SELECTION, CmdViewing.VIEW_ZOOM_WIDTH
                        ManageZoom.ADD(_viewRect)
                    Case CmdViewing.VIEW_ZOOM_MAX
                        ComputeExtents()
                        ZoomToDrawing()
                        ManageZoom.ADD(_viewRect)
                    Case CmdViewing.VIEW_ZOOM_NEXT
                        _viewRect = ManageZoom.GetNext()
                    Case CmdViewing.VIEW_ZOOM_PRINTING
                        ComputeExtents()
                        ZoomToPrintPage()
                        ManageZoom.ADD(_viewRect)
                    Case Else
                        ManageZoom.ADD(_viewRect)
                End Select
                ' Every branch ends by refitting the viewport and redrawing, so a window set here
                ' takes effect immediately.
                SetViewPort()
                DrawAll()
            End If
        End Sub

        ''' <summary>
        ''' Adds a 1/40 margin on each side. For example, 400 x 200 extents get margins of 10 and 5,
        ''' giving a 420 x 210 window.
        ''' </summary>
        Private Sub ZoomOutMargin()
            Dim marginX As Double = DrawingBounds.Width
            Dim marginY As Double
            marginY = DrawingBounds.Height
            marginX /= 40.0
            marginY /= 40.0
            _viewRect = RectangleF.FromLTRB(CSng(DrawingBounds.X - marginX), CSng(DrawingBounds.Y - marginY), CSng(DrawingBounds.Right + marginX), CSng(DrawingBounds.Bottom + marginY))
            SavedWindowBox = _viewRect
            PanOrigin.X = DrawingBounds.X
            PanOrigin.Y = DrawingBounds.Y
        End Sub

        ''' <summary>
        ''' Uses the exact extents with no margin; SetViewPort later widens one axis to fit the
        ''' pixel aspect.
        ''' </summary>
        Private Sub ZoomToDrawing()
            _viewRect = DrawingBounds
            SavedWindowBox = _viewRect
            PanOrigin.X = DrawingBounds.X
            PanOrigin.Y = DrawingBounds.Y
        End Sub

        ''' <summary>
        ''' The window size is the preview page size divided by PrinterScaleUser, which gives the
        ''' page's extent in drawing units.
        ''' </summary>
        Private Sub ZoomToPrintPage()
            ' In STANDARD placement, portrait and landscape use the same formulas. Without
            ' InvertOrigin, the page's top edge is aligned with the drawing's Bottom; with it, the
            ' page starts at the drawing's Y.
            If PrintDrawingPosition = PrintValues.DrawingPosition.STANDARD Then
                If PrintOrientation = PrintValues.PageOrientation.PORTRAIT Then
                    If Not InvertOrigin Then
                        _viewRect = New RectangleF(DrawingBounds.X, DrawingBounds.Y - PrintPreviewPage.Height / PrinterScaleUser + DrawingBounds.Height, PrintPreviewPage.Width / PrinterScaleUser, PrintPreviewPage.Height / PrinterScaleUser)
                    Else
                        _viewRect = New RectangleF(DrawingBounds.X, DrawingBounds.Y, PrintPreviewPage.Width / PrinterScaleUser, PrintPreviewPage.Height / PrinterScaleUser)
                    End If
                ElseIf Not InvertOrigin Then
                    _viewRect = New RectangleF(DrawingBounds.X, DrawingBounds.Y - PrintPreviewPage.Height / PrinterScaleUser + DrawingBounds.Height, PrintPreviewPage.Width / PrinterScaleUser, PrintPreviewPage.Height / PrinterScaleUser)
                Else
                    _viewRect = New RectangleF(DrawingBounds.X, DrawingBounds.Y, PrintPreviewPage.Width / PrinterScaleUser, PrintPreviewPage.Height / PrinterScaleUser)
                End If
            ElseIf PrintOrientation = PrintValues.PageOrientation.PORTRAIT Then
                _viewRect = New RectangleF(CSng(DrawingBounds.X + DrawingBounds.Width * 0.5 - PrintPreviewPage.Width / PrinterScaleUser * 0.5), CSng(DrawingBounds.Y + DrawingBounds.Height * 0.5 - PrintPreviewPage.Height / PrinterScaleUser * 0.5), PrintPreviewPage.Width / PrinterScaleUser, PrintPreviewPage.Height / PrinterScaleUser)
            ElseIf Not InvertOrigin Then
                _viewRect = New RectangleF(CSng(DrawingBounds.X + DrawingBounds.Width * 0.5 - PrintPreviewPage.Height / PrinterScaleUser * 0.5), CSng(DrawingBounds.Y - PrintPreviewPage.Height / PrinterScaleUser + DrawingBounds.Height - DrawingBounds.Height * 0.5 + PrintPreviewPage.Width / PrinterScaleUser * 0.5), PrintPreviewPage.Width / PrinterScaleUser, PrintPreviewPage.Height / PrinterScaleUser)
            Else
                _viewRect = New RectangleF(CSng(DrawingBounds.X + DrawingBounds.Width * 0.5 - PrintPreviewPage.Height / PrinterScaleUser * 0.5), CSng(DrawingBounds.Y + DrawingBounds.Height * 0.5 - PrintPreviewPage.Width / PrinterScaleUser * 0.5), PrintPreviewPage.Width / PrinterScaleUser, PrintPreviewPage.Height / PrinterScaleUser)
            End If
            ' Like the other zoom helpers, this records the window and resets PanOrigin to the
            ' drawing's X/Y corner.
            SavedWindowBox = _viewRect
            PanOrigin.X = DrawingBounds.X
            PanOrigin.Y = DrawingBounds.Y
        End Sub

#End Region

    End Class
End Namespace

#End If
