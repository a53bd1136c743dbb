Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad.Elements

Namespace DormeToCad
    Partial Public Class DirectCAD

        ''' <summary>
        ''' Both indexes are inclusive. An object is drawn, or written to DXF, only if its layer is
        ''' visible and its rectangle intersects visibleRange.
        ''' </summary>
        Private Sub DrawObjectsInRange(startindex As Integer, finalindex As Integer, visibleRange As RectangleF)

            For i As Integer = startindex To finalindex

                Dim obj As GCadObjBase = _objects(i)
                Dim visible As Boolean
                Dim lay As GCadLayer

                visible = False
                If String.IsNullOrEmpty(obj.LayerName) Then visible = True

                ''Layer Test
                If Not visible Then
                    ' If several layers share the name, only the first one decides visibility.
                    lay = _layers.FirstOrDefault(Function(x) x.Layername = obj.LayerName)

                    ' An object whose layer name matches no layer is treated as visible.
                    visible = If(lay Is Nothing, True, lay.Visible)

                End If

                If visible Then

                    If visibleRange.IntersectsWith(obj.Rectangle()) Then

                        ' The same pass either writes DXF or draws to the canvas, never both.
                        If _dxfMode Then

                            obj.ToDXT(_dxfWriter)

                        Else

                            obj.Draw() 'Disegno su DirectCad

                        End If

                    End If

                End If

            Next

        End Sub

        ''' <summary>
        ''' Unlike DrawObjectsInRange, this writes every object with no layer or range test.
        ''' </summary>
        Public Sub DrawObjectsDXF()

            For Each obj As GCadObjBase In _objects

                obj.ToDXT(_dxfWriter)

            Next

        End Sub

        Private Sub OnObjectInvalidated(ByVal sender As Object, ByVal e As EventArgs)
            ' The bitmap passed is the live BMP, not a copy, and RecreateBitmap disposes it.
            RaiseEvent PaintComplete(Me, BMP)
        End Sub

        ''' <summary>
        ''' Disegna un testo
        ''' </summary>
        ''' <param name="txt">Testo</param>
        ''' <param name="x">Coordinata in pixel X del punto di inserimento del testo lungo la direzione X</param>
        ''' <param name="y">Coordinata in pixel Y del punto di inserimento del testo lungo la direzione Y</param>
        ''' <param name="h">Altezza del testo</param>
        ''' <param name="a">Angolo di rotazione antiorario</param>
        ''' <param name="AlignH">Allineamento Orizzontale del punto di inserimento</param>
        ''' <param name="AlignV">Allineamento Verticale del punto di inserimento</param>
        Private Sub DrawTextAtPixel(ByRef txt As String, ByRef x As Single, ByRef y As Single, ByRef h As Single, ByRef a As Single,
                 Optional ByVal AlignH As GCadText.HEnumAlign = GCadText.HEnumAlign.Left, Optional ByVal AlignV As GCadText.VEnumAlign = GCadText.VEnumAlign.Middle)

            Dim t As New GCadText
            With t
                .Color = Me.ForeColor
                .Text = txt
                .VectorialFont = Me.FontDefaultVectorial
                .Font = Me.FontDefault
                .Height = h
                .Angle = a
                ' Only the insertion point is converted from pixels. Height and angle are passed
                ' as given.
                .InsertPoint.X = xPixToPt(x)
                .InsertPoint.Y = yPixToPt(y)
            End With

            t.Draw()

        End Sub

        ''' <summary>
        ''' Disegna un simbolo composto da segmenti
        ''' </summary>
        ''' <param name="pts">Punti che compongono il poligono</param>
        ''' <param name="NP">Tipo di simbolo</param>
        ''' <param name="C">Colore Poligono</param>
        Private Sub DrawPointSegments(ByVal pts() As PointF, ByVal NP As Integer, ByVal C As Color)

            Dim I As Integer, savedWidth As Integer
            ' These arrays have five slots, but only 0 to 2 are filled, and the count passed to
            ' dwPolyGon is 3.
            Dim xs(4) As Double, ys(4) As Double
            Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double

            ' Cases 0 and 1 read pts(0) to pts(2), so they need at least three points. Values
            ' other than 0, 1 and 3 draw nothing.
            Select Case NP

                Case 0
                    x1 = pts(0).X
                    y1 = pts(0).Y
                    x2 = pts(1).X
                    y2 = pts(1).Y
                    dwLine(x1, y1, x2, y2, C, DashStyle.Solid)
                    x1 = pts(0).X
                    y1 = pts(0).Y
                    x2 = pts(2).X
                    y2 = pts(2).Y
                    dwLine(x1, y1, x2, y2, C, DashStyle.Solid)

                Case 1
                    For I = 0 To 2
                        xs(I) = pts(I).X : ys(I) = pts(I).Y
                    Next I
                    dwPolyGon(xs, ys, 3, Color.Black, C, "")

                Case 2

                Case 3
                    ' CInt rounds half to even, so a fractional width comes back altered. For
                    ' example, 1.5 is restored as 2, and 2.5 is also restored as 2.
                    savedWidth = CInt(DrawWidth)
                    x1 = pts(0).X
                    y1 = pts(0).Y
                    x2 = pts(1).X
                    y2 = pts(1).Y
                    DrawWidth = 2
                    dwLine(x1, y1, x2, y2, C, DashStyle.Solid)
                    DrawWidth = savedWidth
            End Select

        End Sub

        ''' <summary>
        ''' Vedi GBox.ToRk
        ''' </summary>
        Private Sub AddRkPoint(ByRef Pg As RkObj, ByRef x As Double, ByRef y As Double)
            ' npt is both the count and the upper bound of PT. Each call grows the array by one
            ' element, copying it.
            Pg.npt = Pg.npt + 1
            ReDim Preserve Pg.PT(Pg.npt)
            Pg.PT(Pg.npt).X = x
            Pg.PT(Pg.npt).Y = y
        End Sub

        ''' <summary>
        ''' Returns the height of a string given its text and a font size.
        ''' </summary>
        ''' <param name="text">The full text to be measured.</param>
        ''' <param name="dimen">Font size in points.</param>
        ''' <returns>Height of the given text.</returns>
        Public Function TextHeight(ByVal [text] As String, ByVal dimen As Double) As Single
            Dim gr As Graphics
            ' The font is sized in points. In print preview the result is in the units of PrintGr,
            ' not bitmap pixels.
            Dim FDefault As New Drawing.Font(Me.FontDefault.Name, dimen, Me.FontDefault.Style, GraphicsUnit.Point)

            If Me.PrintPreview Then
                gr = Me.PrintGr
            Else
                gr = Graphics.FromImage(Me.BMP)
            End If

            dimen = gr.MeasureString([text], FDefault).Height
            FDefault.Dispose()

            ' PrintGr belongs to the caller and is left open. Only the Graphics created on the
            ' bitmap is disposed.
            If Not Me.PrintPreview Then gr.Dispose()

            Return CType(dimen, Single)

        End Function

        Public Function TextHeight(ByVal dimen As Double) As Single
            Dim gr As Graphics
            Dim FDefault As New Drawing.Font(Me.FontDefault.Name, dimen, Me.FontDefault.Style, GraphicsUnit.Point)

            If Me.PrintPreview Then
                gr = Me.PrintGr
            Else
                gr = Graphics.FromImage(Me.BMP)
            End If

            ' A fixed resource string is measured, so the height depends only on the size and
            ' font, not on any caller's text.
            dimen = gr.MeasureString(ResourceStrings.JmLanguageCaption(4154), FDefault).Height
            FDefault.Dispose()

            If Not Me.PrintPreview Then gr.Dispose()

            Return CType(dimen, Single)

        End Function

        ''' <summary>
        ''' Returns the width of a string given its text and a font size.
        ''' </summary>
        ''' <param name="text">The full text to be measured.</param>
        ''' <param name="dimen">Font size in points.</param>
        ''' <returns>Width of the given text.</returns>
        Public Function TextWidth(ByVal [text] As String, ByVal dimen As Double) As Double
            Dim gr As Graphics
            Dim FDefault As New Drawing.Font(Me.FontDefault.Name, dimen, Me.FontDefault.Style, GraphicsUnit.Point)

            If Me.PrintPreview Then
                gr = Me.PrintGr
            Else
                gr = Graphics.FromImage(Me.BMP)
            End If

            dimen = gr.MeasureString([text], FDefault).Width
            FDefault.Dispose()

            If Not Me.PrintPreview Then gr.Dispose()

            Return dimen

        End Function

        ''' <summary>
        ''' Restituisce il controllo all'oggetto immagine definito nella lista dei BMP, se l'oggetto è già caricato.
        ''' </summary>
        ''' <param name="sPath">File Name</param>
        Private Function LoadImage(ByVal sPath As String, Optional ByVal img As System.Drawing.Image = Nothing) As System.Drawing.Image

            ' With no cache, nothing is loaded, and Nothing is returned even when an image is
            ' supplied.
            If _imageCache Is Nothing Then
                Return Nothing
            End If

            ' The cache is keyed by the exact path string, so two spellings of the same file load
            ' it twice. On a cache hit, any image passed in is ignored.
            If Not _imageCache.ContainsKey(sPath) Then
                ' Image.FromFile keeps the file locked while the image lives, and a cached image
                ' lives as long as the cache.
                If img Is Nothing Then img = Drawing.Image.FromFile(sPath)

                ' Tag 274 is the EXIF Orientation tag. Only one rotation is applied (Exit For),
                ' mirrored orientations are left unchanged, and the tag is not reset after
                ' rotating. A caller-supplied image is rotated in place and then held by the
                ' cache.
                For Each i As PropertyItem In img.PropertyItems

                    Select Case i.Id
                        Case 5029, 274

                            ' Only the first byte of the value is read. The orientations handled
                            ' here (3, 6, 8) fit in it.
                            Dim orientation As Integer = i.Value(0)

                            Select Case orientation
                                Case 6

                                    'horizontal
                                    img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                                    Exit For

                                Case 8

                                    'back
                                    img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                    Exit For

                                Case 3

                                    'upside down
                                    img.RotateFlip(RotateFlipType.Rotate180FlipNone)
                                    Exit For

                            End Select

                    End Select

                Next

                _imageCache.Add(sPath, img)

                Return img

            Else
                Return _imageCache.Item(sPath)

            End If
        End Function

        ''' <summary>
        ''' Draw a polygon based upon its window coordinates.
        ''' </summary>
        ''' <param name="pp">An array of points to draw.</param>
        Sub xPolyGon(ByVal pp() As PointF)

            ' At least three points are required; with fewer, nothing is drawn.
            If UBound(pp) >= 2 Then

                Dim fill As New SolidBrush(Me._drawColor)

                Dim p As New Pen(Me._drawColor) With {.Width = _borderWidth}

                Dim g As Graphics

                If Me.PrintPreview Then
                    g = PrintGr

                    ' Pixel width is converted to printer units. For example, width 2 at DpiX 96
                    ' with PrinterScaleUser 48 gives 1.
                    p.Width = (p.Width / g.DpiX) * PrinterScaleUser

                Else
                    g = Graphics.FromImage(BMP)
                End If

                g.DrawPolygon(p, pp)

                fill.Dispose()
                p.Dispose()
                If Not Me.PrintPreview Then g.Dispose()

            End If

        End Sub

        ''' <summary>
        ''' Draws a line from point A to B, with the DirectCAD conventions inherited from DRAW95.
        ''' </summary>
        ''' <param name="A">The starting point of the line to draw.</param>
        ''' <param name="B">The end point of the line to draw.</param>
        ''' <param name="g">The image to draw the line on.</param>
        ''' <param name="p">The pen that draws the land.</param>
        Sub DrawLine(ByVal g As System.Drawing.Graphics, ByVal p As Pen, ByVal A As PointF, ByVal B As PointF)
            g.DrawLine(p, A, B)
        End Sub

        ''' <summary>
        ''' Draws a line from point A to B, with the DirectCAD conventions inherited from DRAW95.
        ''' </summary>
        ''' <param name="x1">The X point of the beginning of the line to draw.</param>
        ''' <param name="y1">The Y point of the beginning of the line to draw.</param>
        ''' <param name="x2">The X point of the end of the line to draw.</param>
        ''' <param name="y2">The Y point of the end of the line to draw.</param>
        ''' <param name="g">The image to draw the line on.</param>
        ''' <param name="p">The pen that draws the land.</param>
        Sub DrawLine(ByVal g As System.Drawing.Graphics, ByVal p As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
            ' Point takes Integers, so the Single coordinates are rounded to whole pixels, unlike
            ' the PointF overload.
            g.DrawLine(p, New Point(x1, y1), New Point(x2, y2))
        End Sub

        ''' <summary>
        ''' Draws a line from point A to B, clipping infinitely.
        ''' </summary>
        ''' <param name="x1">The X point of the beginning of the line to draw.</param>
        ''' <param name="y1">The Y point of the beginning of the line to draw.</param>
        ''' <param name="x2">The X point of the end of the line to draw.</param>
        ''' <param name="y2">The Y point of the end of the line to draw.</param>
        ''' <param name="g">The image to draw the line on.</param>
        ''' <param name="p">The pen that draws the land.</param>
        Sub DrawLineInfinite(ByVal g As System.Drawing.Graphics, ByVal p As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)

            Dim A As New Coord
            A.X = 0
            Dim B As New Coord

            '2 devono essere i punti tale che li possiamo definire estremi, altrimenti è solo un punto è nessuna retta passa per 1 solo punto.
            A.Y = GeoMath.LineYAtX(x1, y1, x2, y2, 0)

            ' The line is extended from x = 0 to the bitmap width, whatever surface g draws on.
            B.X = BMP.Width
            B.Y = GeoMath.LineYAtX(x1, y1, x2, y2, B.X)

            ' A line steeper than 45 degrees, a vertical one too, is extended from y = 0 to the
            ' bitmap height instead.
            If Math.Abs(y2 - y1) > Math.Abs(x2 - x1) Then
                A.Y = 0
                A.X = GeoMath.LineYAtX(y1, x1, y2, x2, 0)
                B.Y = BMP.Height
                B.X = GeoMath.LineYAtX(y1, x1, y2, x2, B.Y)
            End If

            g.DrawLine(p, New Point(CInt(A.X), CInt(A.Y)), New Point(CInt(B.X), CInt(B.Y)))

        End Sub

        ''' <summary>
        ''' Draw a round rect
        ''' </summary>
        ''' <param name="g">Graphics context</param>
        ''' <param name="p">Pen</param>
        ''' <param name="x">X coordinate of upper left corner.</param>
        ''' <param name="y">Y coordinate of upper left corner.</param>
        ''' <param name="width">Width of the rectangle to draw, may be negative.</param>
        ''' <param name="height">Height of rectangle to draw, may be negative.</param>
        ''' <param name="radius">Radius of corners.</param>
        Sub DrawRoundRect(ByVal g As System.Drawing.Graphics, ByVal p As Pen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal radius As Single, ByVal Brush As SolidBrush, ByVal IsFilled As Boolean)

            Dim path As New GraphicsPath

            ' The radius is capped at a quarter of each side so opposite corners cannot overlap.
            ' For example, width 20 with radius 8 gives radius 5.
            If width < 4 * radius Then radius = width / 4

            If height < 4 * radius Then radius = height / 4

            ' A tiny radius is used instead of zero so every arc keeps a non-zero size.
            If radius = 0 Then radius = 0.1

            'Top line
            path.AddLine(x + radius, y, x + width - radius * 2, y)

            'Upper right corner
            path.AddArc(x + width - radius * 2, y, radius * 2, radius * 2, 270, 90)

            'Right Line
            path.AddLine(x + width, y + radius, x + width, y + height - radius * 2)

            'Lower right corner
            path.AddArc(x + width - radius * 2, y + height - radius * 2, radius * 2, radius * 2, 0, 90)

            'Bottom line
            path.AddLine(x + width - radius * 2, y + height, x + radius, y + height)

            'Lower left corner
            path.AddArc(x, y + height - radius * 2, radius * 2, radius * 2, 90, 90)

            'Left Line
            path.AddLine(x, y + height - radius * 2, x, y + radius)

            'Upper left corner
            path.AddArc(x, y, radius * 2, radius * 2, 180, 90)

            path.CloseFigure()

            g.DrawPath(p, path)

            ' The fill is painted after the outline, so it covers the inner half of the pen
            ' stroke.
            If IsFilled Then
                g.FillPath(Brush, path)
            End If

            path.Dispose()

        End Sub

        ''' <summary>
        ''' Erases the bitmap and the drawing the lay on that bitmap.
        ''' </summary>
        Private Sub RecreateBitmap()
            Dim size As New Size(_clientWidth, _clientHeight)

            ' A Bitmap cannot have a zero dimension, so if either side is zero both become 1. For
            ' example, 800x0 becomes 1x1.
            If size.Height = 0 OrElse size.Width = 0 Then size.Height = 1 : size.Width = 1

            ' The old bitmap is disposed here, so any reference to it (such as one received
            ' through PaintComplete) becomes unusable after a resize.
            If Me.BMP IsNot Nothing Then BMP.Dispose()

            BMP = New Bitmap(size.Width, size.Height)
        End Sub

        ''' <summary>
        ''' It MUST be called before DrawAll()
        ''' Initializes the drawing surface.
        ''' </summary>
        Private Sub PrepareCanvas()
            'Proves if exists a BMP that draws the canvas.
            If BMP Is Nothing Then
                Me.RecreateBitmap()
            End If

            'Proves that the bmp hasn't the compatible size of the control
            If BMP.Width <> _clientWidth OrElse Me.BMP.Height <> Me._clientHeight Then Me.RecreateBitmap()

            If _backPen Is Nothing Then _backPen = New Pen(_backColor)
            If _drawPen Is Nothing Then _drawPen = New Pen(_drawColor)

            ' The pens are rebuilt whenever the stored colors no longer match.
            If Not AppUtilities.ColorsEqual(_backPen.Color, _backColor) Then _backPen = New Pen(_backColor)
            If Not AppUtilities.ColorsEqual(_drawPen.Color, _drawColor) Then _drawPen = New Pen(_drawColor)

            'Puts the BackGroundColor
            Using gr As Graphics = Graphics.FromImage(BMP)
                ' The whole bitmap is cleared to the background color on every prepare.
                gr.Clear(Me._backColor)
            End Using

        End Sub

        Public Sub SetAsDefaultCad()
            AppUtilities.CadInstance = Me
        End Sub

        ''' <summary>
        ''' Set the view to include the rectangle specified.
        ''' The coordinates must be in the CAD units, and can be done before the DIRECTCAD is created.
        ''' </summary>
        ''' <param name="xmin">Valore minimo in ascissa</param>
        ''' <param name="ymin">Valore minimo in ordinata</param>
        ''' <param name="xmax">Valore massimo in ascissa</param>
        ''' <param name="ymax">Valore massimo in ordinata</param>
        Public Sub SetView(ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)

            ' Until Init sets ViewReady, the call does nothing and the previous view is kept.
            If ViewReady Then

                Dim tmp As Double

                ' The bounds are ByRef, so a reversed pair is swapped in the caller's variables
                ' too. After the swaps the rectangle never has a negative width or height.
                If xmin > xmax Then tmp = xmax : xmax = xmin : xmin = tmp 'Swap di xmin e xmax
                If ymin > ymax Then tmp = ymax : ymax = ymin : ymin = tmp 'Swap di ymin e ymax

                ' Only one previous view is kept; each call overwrites it.
                _previousViewRect = _viewRect
                _viewRect = System.Drawing.RectangleF.FromLTRB(xmin, ymin, xmax, ymax)

            End If

        End Sub

        Public Sub GetCurrentView(ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double)

            ' Before Init, the ByRef arguments are left unchanged.
            If ViewReady Then

                With _viewRect
                    xmin = .X
                    xmax = .Right
                    ymin = .Y
                    ymax = .Bottom
                End With

            End If

        End Sub

        Private Sub SafeDrawAll()
            Try

                Me.DrawAll()

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Risposta al ridimensionamento della finestra principale
        ''' </summary>
        Public Sub SetResize(ByVal ClientSize As System.Drawing.Size)

            Try
                ' The viewport box is inset by ViewportMargin on every side. With a client size of
                ' 800x600 and ViewportMargin = 10, the box is 10,10 to 790,590. Both viewport calls
                ' run before the new client size is stored.
                Call SetBoxViewPort(ViewportMargin, ViewportMargin, ClientSize.Width - ViewportMargin, ClientSize.Height - ViewportMargin) 'Setta il rettangolo perimetrale
                Call SetViewPort() 'Setta la vista
                ' The size is stored only if both viewport calls succeed. If either throws, the
                ' old size stays and DrawAll is skipped, because the exception is discarded.
                _clientWidth = ClientSize.Width
                _clientHeight = ClientSize.Height
                Call DrawAll()
            Catch ex As Exception
            End Try

        End Sub

        '''<summary>
        '''Initializes the drawing surface and the memory structure. It MUST be called before <see cref="DrawAll()"/>
        '''</summary>
        Public Sub Init(Optional P As Object = Nothing)

            ' Before the first SetResize the client size may be zero, in which case a 1x1 bitmap
            ' is created.
            Call PrepareCanvas()

            ' Handle numbering restarts from zero on every Init.
            _handleSeed = 0

            _dxfWriter = New DxfWriter

            ' From here on, SetView and GetCurrentView take effect.
            ViewReady = True

            ' A new object list is created only when the control has no Name; otherwise the
            ' existing list is kept.
            If String.IsNullOrEmpty(Me.Name) Then _objects = New List(Of GCadObjBase)

            Me.DrawAll()

        End Sub

    End Class

End Namespace
