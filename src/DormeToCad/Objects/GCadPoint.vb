Imports Dormeto.DirectCad.Interface
Namespace DormeToCad.Objects
''' <summary>Geometric type punct</summary>
''' <remarks></remarks>
<Serializable()>
Public Class GCadPoint
    Inherits GCadObjBase

    #Region "Properties"
    ''' <summary>X coordinates in the terrain of this point</summary>
    ''' <remarks></remarks>
    Public Property x As Single

    ''' <summary>Y coordinates in the terrain of this point</summary>
    ''' <remarks></remarks>
    Public Property y As Single

    ''' <summary>Z coordinates in the terrain of this point</summary>
    ''' <remarks></remarks>
    Public Property z As Single

    ''' <summary>Width of the point in point units or pixels</summary>
    ''' <remarks></remarks>
    Public Property Width As Single

    ''' <summary>Appearance of the point, without asset, with cross, as quadrilateral or circle</summary>
    ''' <remarks></remarks>
    Public Property Aspect As ShapeAspect = ShapeAspect.Circle

    ''' <summary>Color of this point</summary>
    ''' <remarks></remarks>
    Public Property Color As Drawing.Color

    ''' <summary>True se la larghezza è considerata in pixel: la larghezza del
    ''' punto rimarrà uguale anche se lo zoom varia</summary>
    ''' <remarks></remarks>
    Public Property IsWidthPixel As Boolean

    ''' <summary>X coordinates in width of this point expressed in pixels</summary>
    ''' <remarks></remarks>
    Public Property xPix As Single
        Get
            Return BaseXToPix(_x)
        End Get
        Set(value As Single)
            ' The value is stored in drawing units, so reading xPix after a zoom change gives a
            ' different number.
            _x = BaseXPixToPt(value)
        End Set
    End Property

    ''' <summary>Y coordinates in width of this point expressed in pixels</summary>
    ''' <remarks></remarks>
    Public Property yPix As Single
        Get
            Return BaseYToPix(_y)
        End Get
        Set(ByVal value As Single)
            _y = BaseYPixToPt(value)
        End Set
    End Property
    #End Region

    Public Enum ShapeAspect
        None
        Cross
        Square
        Circle
    End Enum

    Public Overrides Function Rectangle() As System.Drawing.RectangleF
        ' A zero width is stored back as 0.0001 so the rectangle is never empty.
        If Width = 0 Then Width = 0.0001
        If Not IsWidthPixel Then
            Return New Drawing.RectangleF(_x - _Width / 2, _y - _Width / 2, _Width, _Width)
        Else
            ' A pixel width has no fixed size in drawing units, so only the position is returned.
            Return New Drawing.RectangleF(_x, _y, 0, 0)
        End If
    End Function

    Public Overrides Function RectangleDrawn() As Drawing.RectangleF
        Dim r As Box
        If Width = 0 Then Width = 0.0001
        r.Min.x = BaseXToPix(_x)
        r.Min.y = BaseYToPix(_y)
        ' The box runs from the point to the point plus Width, not centred on it.
        r.Max.x = BaseXToPix(_x + _Width)
        r.Max.y = BaseYToPix(_y + _Width)
        Return r.ToRectangleF
    End Function

    ''' <summary>
    ''' Constructor. The coordinates are set to zero.
    ''' </summary>
    Sub New()
        MyBase.New(ClassEnum.EnumObjectType.EPoint)
        _x = 0
        _y = 0
        _z = 0
        CAD = AppUtilities.CadInstance
        _IsWidthPixel = False
    End Sub

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="p">PointF with the coordinates of the new point.</param>
    Sub New(ByVal p As PointF, Optional z As Single = 0.0!)
        MyBase.New(ClassEnum.EnumObjectType.EPoint)
        _x = p.X
        _y = p.Y
        _z = z
        _IsWidthPixel = False
        CAD = AppUtilities.CadInstance
    End Sub

    ''' <summary>
    ''' Constructor. The coordinates x and y will be set with
    ''' the same values of the object p.
    ''' </summary>
    ''' <param name="p">Object to be copied</param>
    Sub New(ByVal p As GCadPoint)
        ' Only x and y are taken from p; z, size, colour and the rest keep their defaults, unlike
        ' Clone.
        MyBase.New(ClassEnum.EnumObjectType.EPoint)
        _x = p.x
        _y = p.y
        CAD = AppUtilities.CadInstance
    End Sub

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="x">New point x coordinate.</param>
    ''' <param name="y">New point y coordinate.</param>
    Sub New(ByVal x As Single, ByVal y As Single, Optional z As Single = 0.0!)
        MyBase.New(ClassEnum.EnumObjectType.EPoint)
        _x = x
        _y = y
        CAD = AppUtilities.CadInstance
        _z = z
    End Sub

    ''' <summary>
    ''' Draw this point
    ''' </summary>
    Public Overrides Sub Draw()
        Dim bx As Single = CAD.xToPix(_x) 'Coordinates of this point converted into real Pixels
        Dim by As Single = CAD.yToPix(_y)
        'The width of the point in pixel is best compared with the map
        'for printing or for screen
        Dim bWidthPix As Single
        If IsWidthPixel Then
            bWidthPix = Width
        Else
            ' Subtracting the pixel position of zero keeps only the scale and drops the pan
            ' offset. For example, if xToPix(v) = 100 + 2v, then Width 5 gives 110 - 100 = 10
            ' pixels.
            bWidthPix = CAD.xToPix(Width) - CAD.xToPix(0)
        End If
        ' The pixel size above is taken before this check, so a zero Width yields zero pixels in
        ' this call, and only later calls see 1.
        If Width = 0 Then Width = 1

        Dim gr As Drawing.Graphics

        ' On screen a new Graphics is made on the bitmap and disposed at the end; in print preview
        ' the shared PrintGr is borrowed and must stay open.
        If CAD.PrintPreview = False Then
            gr = Drawing.Graphics.FromImage(CAD.BMP)
        Else
            gr = CAD.PrintGr
        End If

        Using brush As New Drawing.SolidBrush(_Color)

          Using matita As New Drawing.Pen(brush)
              matita.Width = 1

              'Which way to draw
              Select Case Aspect
                  Case ShapeAspect.None
                      matita.Width = bWidthPix
                      ' A line one pixel long drawn with a pen bWidthPix wide gives a dot about
                      ' bWidthPix thick.
                      gr.DrawLine(matita, bx, by, bx + 1, by)
                  Case ShapeAspect.Circle
                      ' Here bWidthPix is the radius, so Width 6 pixels gives a disc 12 pixels
                      ' across, while the square below is 6 pixels on a side.
                      gr.FillEllipse(brush, bx - bWidthPix, by - bWidthPix, 2 * bWidthPix, 2 * bWidthPix)
                  Case ShapeAspect.Cross
                      gr.DrawLine(matita, bx, by - bWidthPix, bx, by + bWidthPix)
                      gr.DrawLine(matita, bx - bWidthPix, by, bx + bWidthPix, by)
                  Case ShapeAspect.Square
                      ' Five elements: the last repeats p1 so DrawLines closes the outline.
                      Dim pts(4) As PointF
                      Dim p1 As PointF, p2 As PointF
                      p1.Y = by - bWidthPix * 0.5
                      p2.Y = by + bWidthPix * 0.5
                      p1.X = bx - bWidthPix * 0.5
                      p2.X = bx + bWidthPix * 0.5
                      pts(0) = p1
                      pts(1) = New PointF(p2.X, p1.Y)
                      pts(2) = p2
                      pts(3) = New PointF(p1.X, p2.Y)
                      pts(4) = p1
                      gr.DrawLines(matita, pts)
              End Select
          End Using
      End Using
        ' DrawGrip reads Width and Color, so both are swapped for a 4 pixel black box and restored
        ' afterwards.
        If ShowGrips Then
            Dim savedWidth As Single = Width
            Width = 4
            Dim savedColor As Drawing.Color = Color
            Color = Drawing.Color.Black
            DrawGrip()
            Color = savedColor
            Width = savedWidth
        End If

        ' Disposing here only on screen keeps PrintGr usable for the rest of the preview.
        If CAD.PrintPreview = False Then gr.Dispose()
    End Sub

    Sub DrawGrip()
        Dim gr As Drawing.Graphics, bx As Single, by As Single, brush As Drawing.SolidBrush, matita As Drawing.Pen
        bx = xPix
        by = yPix
        If _Width = 0 Then _Width = 1
        If CAD.PrintPreview = False Then
            gr = Drawing.Graphics.FromImage(CAD.BMP)
        Else
            gr = CAD.PrintGr
        End If
        brush = New Drawing.SolidBrush(_Color)
        matita = New Drawing.Pen(brush)
        ' The grip box is centred on the point with a side of Width pixels, rounded to whole
        ' pixels.
        gr.DrawRectangle(matita, New Drawing.Rectangle(CInt(bx - Width * 0.5), CInt(by - Width * 0.5), CInt(Width), CInt(Width)))
        matita.Dispose()
        brush.Dispose()
        If CAD.PrintPreview = False Then gr.Dispose()
    End Sub

    ''' <summary>
    ''' Draw the point on screen in pixels by drawing a filled circle
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DrawPix()
        Dim gr As Drawing.Graphics, bx As Single, by As Single, brush As Drawing.SolidBrush
        bx = CAD.xToPix(_x)
        by = CAD.yToPix(_y)
        If _Width = 0 Then _Width = 1
        If CAD.PrintPreview = False Then
            gr = Drawing.Graphics.FromImage(CAD.BMP)
        Else
            gr = CAD.PrintGr
        End If
        brush = New Drawing.SolidBrush(_Color)
        ' Width is used as a pixel radius here whatever IsWidthPixel says.
        gr.FillEllipse(brush, bx - _Width, by - _Width, 2 * _Width, 2 * _Width)
        brush.Dispose()
        If CAD.PrintPreview = False Then gr.Dispose()
    End Sub

    Public Overrides Function OnGrip(x As Double, y As Double) As GripResult
        Dim gp As GripResult
        ' With grips hidden, the default result has Valid False.
        If ShowGrips = False Then Return gp
        ' The tolerance is 2 pixels in drawing units; if one pixel is 0.5 units, tolpt is 1.
        Dim tolpt As Double = CAD.xPixToPt(2) - CAD.xPixToPt(0)
        Dim d As Single
        d = GeoMath.DistanceSingle(_x, _y, x, y)
        If d < tolpt Then
            gp.Valid = True
            gp.ObjID = ID
            gp.VertIdx = 0
            gp.Dist = d
        End If
        Return gp
    End Function

    ''' <summary>
    ''' Calcola la distanza dal punto p .
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    Function Distance(p As GCadPoint) As Double
        Return GeoMath.DistanceSingle(x, y, p.x, p.y)
    End Function

    ''' <summary>
    ''' Return true if the point is inside a radius that varies with the zoom
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <returns></returns>
    Public Overrides Function IsInside(x As Single, y As Single) As Boolean
        Dim r As Single = Me.Width
        If Not IsWidthPixel Then
            ' The radius is measured in pixels so the hit area follows the zoom; Abs guards
            ' against a reversed axis.
            r = Math.Abs(BaseXToPix(Width) - BaseXToPix(0))
        End If
        ' A position exactly on the radius counts as outside.
        Return Math.Sqrt((BaseXToPix(x) - BaseXToPix(Me.x)) ^ 2 + (BaseYToPix(y) - BaseYToPix(Me.y)) ^ 2) < r
    End Function


    ''' <summary>
    ''' False since point lack surface.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function IsFilled() As Boolean
        Return False
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("x={0};y={1};z={2}", x, y, z)
    End Function

    Public Overrides Function Clone() As Object
        Return New GCadPoint With {
            .x = x,
            .y = _y,
            .z = _z,
            .Width = _Width,
            .Color = _Color,
            .IsWidthPixel = IsWidthPixel,
            .Aspect = _Aspect,
            .LayerName = LayerName,
            .Name = Name,
            .Tag = Tag,
            .Visible = Visible,
            .ColorByLayer = ColorByLayer
            }
    End Function

    Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
        ' Colour 0 is written when the point takes its colour from its layer; y is negated when
        ' AppUtilities.IsActive, as in the other ToDXT methods.
        Dim Col As Long = If(ColorByLayer, 0, ClassDXF2.RGBToAcad(_Color))
        DXFTarget.WritePoint(_x, If(AppUtilities.IsActive, -_y, _y), CDbl(_z), LayerName, Col)
    End Sub

    ''' <summary>
    ''' Restituisce l'array di tutti i vertici
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property Vertex() As GCadPoint()
        Get
            ' The array holds this instance, not a copy, so moving an element moves the point.
            Dim vertici(0) As GCadPoint
            vertici(0) = Me
            Return vertici
        End Get
    End Property

    ''' <summary>
    ''' The borders of the field containing the object
    ''' </summary>
    ''' <returns></returns>
    Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
        Get
            Dim vertici(0) As GCadPoint
            vertici(0) = Me
            Return vertici
        End Get
    End Property

End Class
End Namespace
