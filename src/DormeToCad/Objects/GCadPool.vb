' Paints a bitmap into a box given in drawing units. Draw turns position and size into pixels
' through the CAD instance, picks a target Graphics, optionally fills a background, then hands off
' to one layout routine chosen by Stretch. Each routine applies AlphaPercent by drawing a
' translucent copy built by SetImageOpacity. When AppUtilities.IsActive is true, posY is the top
' edge of the box; otherwise it is the bottom edge and the routines subtract h. The routines share
' the rect_source, rect_dest, boxAspect, imageAspect and yShift fields as scratch values, and each
' routine that uses them overwrites them.
Imports System.Drawing.Drawing2D

Namespace DormeToCad.Objects
<Serializable()> Public Class GCadPool
    Inherits GCadObjBase

    Public Property DIB As System.Drawing.Image

    Public Property File As String

    Public Property Height As Single

    Public Property Width As Single
    Public Property X As Single
    Public Property Y As Single

    Public Property MaskColor As Drawing.Color
    Public Property BackColor As Drawing.Color
    Public Property ForeColor As Drawing.Color

    Public Property Stretch As Integer

    Public Property yCentered As Boolean


    ''' <summary>
    ''' Starts at 100, which means fully opaque. Every drawing routine treats exactly 100 as the
    ''' path that draws DIB directly, without making a copy.
    ''' </summary>
    Private _alphaPercent As Single = 100

    Public Property AlphaPercent() As Single
        Get
            Return _alphaPercent
        End Get
        Set(ByVal value As Single)
            ' Clamps the value to the 0–100 range, so setting 150 stores 100 and setting -5 stores
            ' 0.
            If value < 0 Then value = 0
            If value > 100 Then value = 100
            _alphaPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Intermediate values from the most recent draw call; the routines that read them assign them
    ''' first.
    ''' </summary>
    Dim boxAspect As Single
    Dim imageAspect As Single
    Dim yShift As Single
    Dim rect_source As Drawing.RectangleF
    Dim rect_dest As Drawing.RectangleF
    Dim _rectangle As Drawing.RectangleF
    Dim _corner1 As Drawing.PointF
    Dim _corner2 As Drawing.PointF
    Dim _corner3 As Drawing.PointF
    Dim _corner4 As Drawing.PointF

    Public Sub New()
        ' Every instance, including those made by Clone, binds to whatever
        ' AppUtilities.CadInstance is current when it is constructed.
        MyBase.New(ClassEnum.EnumObjectType.EPool)
        Me.AlphaPercent = 100
        Me.CAD = AppUtilities.CadInstance
    End Sub

    Public Overrides Sub Draw()
        If Me.DIB IsNot Nothing Then

            Dim posX As Single = Me.CAD.xToPix(Me.X)
            Dim posY As Single = Me.CAD.yToPix(Me.Y)
            ' Width and height are mapped as lengths: the size is converted and the pixel of 0 is
            ' subtracted so the view offset cancels out, and Abs keeps the result positive on an
            ' inverted axis. For example, if xToPix(v) = 10 + 2v, a width of 5 gives |20 - 10| =
            ' 10 pixels.
            Dim W As Single = Math.Abs(Me.CAD.xToPix(Math.Abs(Me.Width)) - Me.CAD.xToPix(0))
            Dim H As Single = Math.Abs(Me.CAD.yToPix(Math.Abs(Me.Height)) - Me.CAD.yToPix(0))
            Dim gr As Drawing.Graphics
            ' On screen, a Graphics is created over CAD.BMP and disposed at the end of Draw. In
            ' print preview, the shared PrintGr is borrowed and left open.
            If CAD.PrintPreview = False Then
                gr = Drawing.Graphics.FromImage(CAD.BMP)
                gr.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
            Else
                gr = CAD.PrintGr
            End If
            ' A Color compared with Nothing is compared with its default value, so an unset
            ' BackColor draws no background.
            If BackColor <> Nothing Then
                ' This parses as (BackColor = Transparent) = False, so the fill happens only for a
                ' real, non-transparent colour.
                If Me.BackColor = Drawing.Color.Transparent = False Then
                    ' Per le immagini trasparenti non c'è bisogno di creare background
                    Using sb As New Drawing.SolidBrush(BackColor)
                        'background color
                        If AppUtilities.IsActive = False Then
                            'autocad insert
                            gr.FillRectangle(sb, posX, posY - H, W, H)
                        Else
                            'draw punto in alto a sinistra
                            gr.FillRectangle(sb, posX, posY, W, H)
                        End If
                    End Using
                End If
            End If

            ' The Stretch codes map as follows: 1 crops to the box aspect, 2 fits, 3 tiles, 4
            ' scales the whole image, and 6 zooms and centres. A value of 5 draws no image, and
            ' any other value, including 0, draws at native size.
            Select Case Me.Stretch
                Case 1
                    DrawStretch(posX, posY, W, H, gr)
                Case 2
                    DrawFill(posX, posY, W, H, gr)
                Case 3
                    DrawTile(posX, posY, W, H, gr)
                Case 4
                    DrawNormal(posX, posY, W, H, gr)
                Case 6
                    DrawZoom(posX, posY, W, H, gr)
                Case 5
                Case Else
                    DrawAutoSize(posX, posY, W, H, gr)
            End Select

            If Me.CAD.DebugOn Then DisplaySnapBound(gr)
            If Me.CAD.PrintPreview = False Then gr.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Scales the whole image into the box and ignores its aspect ratio, so a 100x100 image in a
    ''' 200x50 box comes out squashed.
    ''' </summary>
    Private Sub DrawNormal(ByVal posX As Single, ByVal posY As Single, ByVal w As Single, ByVal h As Single, ByVal gr As Drawing.Graphics)

        If AppUtilities.IsActive Then
            If AlphaPercent <> 100 Then
                ' The translucent copy is a new bitmap that is disposed right after drawing; DIB
                ' itself is left unchanged.
                Using immagine As Drawing.Image = SetImageOpacity(DIB, AlphaPercent)
                    gr.DrawImage(immagine, posX, posY, w, h)
                End Using
            Else
                gr.DrawImage(DIB, posX, posY, w, h)

            End If
        Else
            If AlphaPercent <> 100 Then
                Using immagine As Drawing.Image = SetImageOpacity(DIB, AlphaPercent)
                    gr.DrawImage(immagine, posX, posY - h, w, h)
                End Using
            Else
                gr.DrawImage(DIB, posX, posY - h, w, h)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes a source rectangle anchored at the image's top-left with the box's aspect ratio, then
    ''' scales it to fill the box, dropping the right or bottom part. For a 200x100 box and a
    ''' 300x300 image, boxAspect 2 exceeds imageAspect 1, so the source is 300x150 and the lower
    ''' half is cut off.
    ''' </summary>
    Private Sub DrawStretch(ByVal posX As Single, ByVal posY As Single, ByVal w As Single, ByVal h As Single, ByVal gr As Drawing.Graphics)
        boxAspect = w / h
        imageAspect = Me.DIB.Width / Me.DIB.Height

        If w >= h Then
            If Me.DIB.Width < Me.DIB.Height Then
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Width, Me.DIB.Width * h / w)
            ElseIf boxAspect <= imageAspect Then
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Height * w / h, Me.DIB.Height)
            Else
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Width, Me.DIB.Width * h / w)
            End If
        Else
            If Me.DIB.Width <= Me.DIB.Height Then
                If boxAspect >= imageAspect Then
                    rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Width, Me.DIB.Width * h / w)
                Else
                    rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Height * w / h, Me.DIB.Height)
                End If
            Else
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Height * w / h, Me.DIB.Height)
            End If
        End If

        ' Places the box top-left when active, or moves it up by h when posY is the bottom edge.
        If AppUtilities.IsActive Then
            rect_dest = New Drawing.RectangleF(posX, posY, w, h)

        Else
            rect_dest = New Drawing.RectangleF(posX, posY - h, w, h)
        End If

        If Me.AlphaPercent <> 100 Then
            Using immagine As Drawing.Image = SetImageOpacity(Me.DIB, AlphaPercent)
                gr.DrawImage(immagine, rect_dest, rect_source, Drawing.GraphicsUnit.Pixel)
            End Using
        Else
            gr.DrawImage(DIB, rect_dest, rect_source, Drawing.GraphicsUnit.Pixel)
        End If

    End Sub

    ''' <summary>
    ''' Fits the whole image inside the box, keeping its aspect ratio, and centres it. Here portrait
    ''' is the division-free test for boxAspect &gt;= imageAspect, and in that case the source is
    ''' made wider than the image so that the empty part pads the sides.
    ''' </summary>
    Private Sub DrawZoom(ByVal posX As Single, ByVal posY As Single, ByVal w As Single, ByVal h As Single, ByVal gr As Drawing.Graphics)
        Dim state As GraphicsState
        Dim fitHeight As Boolean = h >= w
        Dim portrait As Boolean = Me.DIB.Height * w >= Me.DIB.Width * h

        If fitHeight Then
            If portrait Then
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Height * w / h, Me.DIB.Height)
            Else
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Width, Me.DIB.Width * h / w)
            End If
        Else
            If portrait Then
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Height * w / h, Me.DIB.Height)
            Else
                rect_source = New Drawing.RectangleF(0, 0, Me.DIB.Width, Me.DIB.Width * h / w)
            End If
        End If

        If AppUtilities.IsActive Then
            rect_dest = New Drawing.RectangleF(posX, posY, w, h)
        Else
            rect_dest = New Drawing.RectangleF(posX, posY - h, w, h)
        End If

        ' The padding of the source beyond the image, halved and converted to destination pixels,
        ' becomes the centring offset. For a 200x100 box and a 100x100 image, the source is
        ' 200x100, so maskX = 50 * 200/200 = 50 and the image is shifted 50 pixels right.
        Dim maskX As Single = Math.Abs(Me.DIB.Width - rect_source.Width) * 0.5F
        Dim maskY As Single = Math.Abs(Me.DIB.Height - rect_source.Height) * 0.5F

        maskX = maskX * rect_dest.Width / rect_source.Width
        maskY = maskY * rect_dest.Height / rect_source.Height

        ' The translation is undone by Restore so that it does not carry over to later drawing on
        ' the shared print Graphics.
        state = gr.Save()
        gr.TranslateTransform(maskX, maskY)
        If Me.AlphaPercent <> 100 Then
            Using immagine As Drawing.Image = SetImageOpacity(Me.DIB, AlphaPercent)
                gr.DrawImage(immagine, rect_dest, rect_source, Drawing.GraphicsUnit.Pixel)
            End Using
        Else
            gr.DrawImage(DIB, rect_dest, rect_source, Drawing.GraphicsUnit.Pixel)
        End If
        gr.Restore(state)

    End Sub

    ''' <summary>
    ''' Draws the whole image without cropping, scaled to either the box height or the box width
    ''' while keeping its aspect ratio, so it can extend past the box. When width is matched and
    ''' yCentered is set, the image is centred vertically.
    ''' </summary>
    Private Sub DrawFill(ByVal posX As Single, ByVal posY As Single, ByVal w As Single, ByVal h As Single, ByVal gr As Drawing.Graphics)

        boxAspect = w / h
        imageAspect = Me.DIB.Width / Me.DIB.Height

        If AppUtilities.IsActive Then
            yShift = 0
        Else
            yShift = h
        End If
        ' This holds either a new translucent copy or DIB itself. The same AlphaPercent test
        ' guards the final Dispose so that DIB is never disposed.
        Dim temp_immagine As Drawing.Image
        If Me.AlphaPercent <> 100 Then
            temp_immagine = SetImageOpacity(Me.DIB, AlphaPercent)
        Else
            temp_immagine = DIB
        End If
        If w >= h Then
            If temp_immagine.Width < temp_immagine.Height Then
                gr.DrawImage(temp_immagine, posX, posY - yShift, h / temp_immagine.Height * temp_immagine.Width, h)
            ElseIf boxAspect <= imageAspect Then
                If Me.yCentered = True Then
                    ' Centring is y + h/2 - drawnHeight/2. For a 200x100 box and a 400x100 image,
                    ' the drawn height is 200/400*100 = 50, so the image starts 25 pixels below
                    ' the top.
                    gr.DrawImage(temp_immagine, posX, posY - yShift + h * 0.5F - (w / temp_immagine.Width * temp_immagine.Height) * 0.5F, w, w / temp_immagine.Width * temp_immagine.Height)
                Else
                    gr.DrawImage(temp_immagine, posX, posY - yShift, w, w / temp_immagine.Width * temp_immagine.Height)
                End If
            Else
                gr.DrawImage(temp_immagine, posX, posY - yShift, h / temp_immagine.Height * temp_immagine.Width, h)
            End If
        Else
            If temp_immagine.Width >= temp_immagine.Height Then
                If Me.yCentered = True Then
                    gr.DrawImage(temp_immagine, posX, posY - yShift + h * 0.5F - (w / temp_immagine.Width * temp_immagine.Height) * 0.5F, w, w / temp_immagine.Width * temp_immagine.Height)
                Else
                    gr.DrawImage(temp_immagine, posX, posY - yShift, w, w / temp_immagine.Width * temp_immagine.Height)
                End If
            Else

                If boxAspect >= imageAspect Then

                    gr.DrawImage(temp_immagine, posX, posY - yShift, h / temp_immagine.Height * temp_immagine.Width, h)
                Else

                    If Me.yCentered = True Then
                        gr.DrawImage(temp_immagine, posX, posY - yShift + h * 0.5F - (w / temp_immagine.Width * temp_immagine.Height) * 0.5F, w, w / temp_immagine.Width * temp_immagine.Height)
                    Else
                        gr.DrawImage(temp_immagine, posX, posY - yShift, w, w / temp_immagine.Width * temp_immagine.Height)
                    End If
                End If
            End If
        End If
        If Me.AlphaPercent <> 100 Then temp_immagine.Dispose()

    End Sub

    ''' <summary>
    ''' Repeats the image at its native pixel size by filling the box with a TextureBrush. Because
    ''' no brush translation is applied, the tile grid is anchored to the Graphics origin, not to
    ''' the box corner.
    ''' </summary>
    Private Sub DrawTile(ByVal posX As Single, ByVal posY As Single, ByVal w As Single, ByVal h As Single, ByVal gr As Drawing.Graphics)
        Dim brush_texture As Drawing.TextureBrush = Nothing
        Dim immagine_coltexture As Drawing.Image = Nothing

        If Me.AlphaPercent <> 100 Then
            immagine_coltexture = SetImageOpacity(Me.DIB, AlphaPercent)
            gr.DrawImage(immagine_coltexture, rect_dest, rect_source, Drawing.GraphicsUnit.Pixel)
            brush_texture = New Drawing.TextureBrush(immagine_coltexture)
        Else
            brush_texture = New Drawing.TextureBrush(Me.DIB)
        End If

        If CAD.PrintPreview Then
            ' In print preview, tiles are scaled on both axes by the CAD's horizontal DPI divided
            ' by the print Graphics' DPI, times PrinterScaleUser. For example, 96 / 600 * 1 =
            ' 0.16.
            brush_texture.ScaleTransform(CAD.GetDpiX() / gr.DpiX * CAD.PrinterScaleUser, CAD.GetDpiX() / gr.DpiX * CAD.PrinterScaleUser)
        End If

        If AppUtilities.IsActive = False Then
            posY -= h
        End If

        gr.FillRectangle(brush_texture, posX, posY, w, h)

        brush_texture.Dispose()
        ' Only the translucent copy is disposed, because when AlphaPercent is 100 the brush was
        ' built from DIB itself.
        If Me.AlphaPercent <> 100 Then immagine_coltexture.Dispose()
    End Sub

    ''' <summary>
    ''' Draws at native pixel size, without scaling. An image smaller than the box on both axes is
    ''' drawn whole; otherwise only the top-left min(w, width) by min(h, height) part is copied 1:1.
    ''' For example, a 300x40 image in a 100x50 box shows its left 100x40.
    ''' </summary>
    Private Sub DrawAutoSize(ByVal posX As Single, ByVal posY As Single, ByVal w As Single, ByVal h As Single, ByVal gr As Drawing.Graphics)

        If AppUtilities.IsActive Then
            yShift = 0
        Else
            yShift = h
        End If
        Dim immagine As Drawing.Image = If(Me.AlphaPercent <> 100, SetImageOpacity(Me.DIB, AlphaPercent), Me.DIB)
        If Me.DIB.Width < w AndAlso Me.DIB.Height < h Then
            If Me.yCentered = True Then
                gr.DrawImage(immagine, posX, posY - yShift + h * 0.5F - Me.DIB.Height * 0.5F, Me.DIB.Width, Me.DIB.Height)
            Else
                gr.DrawImage(immagine, posX, posY - yShift, Me.DIB.Width, Me.DIB.Height)

            End If
        Else
            If Me.yCentered = True Then
                rect_source = New Drawing.RectangleF(0, 0, Math.Min(w, Me.DIB.Width), Math.Min(h, Me.DIB.Height))
                rect_dest = New Drawing.RectangleF(posX, posY - yShift + h * 0.5F - Math.Min(h, (Me.DIB.Height)) * 0.5F, Math.Min(w, Me.DIB.Width), Math.Min(h, (Me.DIB.Height)))
            Else
                rect_source = New Drawing.RectangleF(0, 0, Math.Min(w, Me.DIB.Width), Math.Min(h, Me.DIB.Height))
                rect_dest = New Drawing.RectangleF(posX, posY - yShift, Math.Min(w, Me.DIB.Width), Math.Min(h, (Me.DIB.Height)))

            End If
            gr.DrawImage(immagine, rect_dest, rect_source, Drawing.GraphicsUnit.Pixel)
        End If
        If Me.AlphaPercent <> 100 Then immagine.Dispose()
    End Sub

    Private Sub DisplaySnapBound(ByVal gr As Drawing.Graphics)
        _rectangle = Me.Rectangle()

        _corner1 = New Drawing.PointF(CAD.xToPix(_rectangle.X), CAD.yToPix(_rectangle.Y))
        _corner2 = New Drawing.PointF(CAD.xToPix(_rectangle.X + _rectangle.Width), CAD.yToPix(_rectangle.Y))
        _corner3 = New Drawing.PointF(CAD.xToPix(_rectangle.X + _rectangle.Width), CAD.yToPix(_rectangle.Y + _rectangle.Height))
        _corner4 = New Drawing.PointF(CAD.xToPix(_rectangle.X), CAD.yToPix(_rectangle.Y + _rectangle.Height))

        Using boundPen As New Drawing.Pen(Drawing.Color.FromArgb(100, 50, 150, 0), 3) With {.DashStyle = DashStyle.Dash}
            gr.DrawLine(boundPen, _corner1, _corner2)
            gr.DrawLine(boundPen, _corner2, _corner3)
            gr.DrawLine(boundPen, _corner3, _corner4)
            gr.DrawLine(boundPen, _corner4, _corner1)
        End Using
    End Sub

    ''' <summary>
    ''' Returns a new bitmap of the same size that the caller must dispose. The colour matrix is the
    ''' identity except that Matrix33 scales alpha, so 40 percent multiplies every pixel's alpha by
    ''' 0.4.
    ''' </summary>
    Public Function SetImageOpacity(ByVal sourceImage As Drawing.Image, ByVal opacityPercent As Single) As Drawing.Bitmap
        Dim bmp As New Drawing.Bitmap(sourceImage.Width, sourceImage.Height)
        Using g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
            Using attributes As New Drawing.Imaging.ImageAttributes()
                Dim matrix As New Drawing.Imaging.ColorMatrix() With {.Matrix33 = opacityPercent / 100}
                attributes.SetColorMatrix(matrix)
                g.DrawImage(sourceImage, New Drawing.Rectangle(Drawing.Point.Empty, bmp.Size), 0, 0, bmp.Width, bmp.Height, Drawing.GraphicsUnit.Pixel, attributes)
            End Using
        End Using
        Return bmp
    End Function

    Public Overrides Function Rectangle() As Drawing.RectangleF
        ' Uses the stored X, Y, Width and Height as they are, so negative sizes are not
        ' normalised.
        Return New Drawing.RectangleF(Me.X, Me.Y, Me.Width, Me.Height)
    End Function

    Public Overrides Function OnGrip(ByVal pointX As Double, ByVal pointY As Double) As GripResult
        ' No grip is reported for any point.
        Return Nothing
    End Function

    Protected Overrides Function IsFilled() As Boolean
        Return True
    End Function

    Public Overrides Function Clone() As Object
        ' The bitmap is deep-copied with Image.Clone so that either object can dispose its own
        ' image. The copy gets CAD from its own constructor.
        Return New GCadPool() With {.X = Me.X, .Y = Me.Y, .Width = Me.Width, .Height = Me.Height, .DIB = If(Me.DIB Is Nothing, Nothing, CType(Me.DIB.Clone(), Drawing.Image)), .File = Me.File, .Stretch = Me.Stretch, .BackColor = Me.BackColor, .ForeColor = Me.ForeColor, .MaskColor = Me.MaskColor, .yCentered = Me.yCentered, .AlphaPercent = Me.AlphaPercent, .LayerName = Me.LayerName, .Name = Me.Name, .Tag = Me.Tag, .Visible = Me.Visible}
    End Function

    Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
    End Sub

    Public Overrides ReadOnly Property Vertex As GCadPoint()
        Get
            Return PerimeterPoits
        End Get
    End Property

    ''' <summary>
    ''' Corners run (X,Y), (X,Y+H), (X+W,Y+H), (X+W,Y) around the box, and a new array is built on
    ''' each read.
    ''' </summary>
    Public Overrides ReadOnly Property PerimeterPoits As GCadPoint()
        Get
            Return New GCadPoint() {New GCadPoint(Me.X, Me.Y, 0), New GCadPoint(Me.X, Me.Y + Me.Height, 0), New GCadPoint(Me.X + Me.Width, Me.Y + Me.Height, 0), New GCadPoint(Me.X + Me.Width, Me.Y, 0)}
        End Get
    End Property
End Class
End Namespace
