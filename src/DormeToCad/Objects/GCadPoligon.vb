' Defines a serializable CAD polygon that stores world-coordinate vertices and can be drawn as a
' filled shape, an open polyline or a smoothed curve. Vertices are added one at a time through
' AddVertex, which the constructors, ClosePolygon and Clone all reuse. Drawing, the drawn bounding
' box, grip hits and the clip region all read each vertex's pixel position (xPix, yPix), while
' Rectangle and DXF export read the world x and y. Draw picks either the shared print Graphics or
' a new Graphics over CAD.BMP, then hands it to DrawBezier when IsBezier is set.
Imports System.Drawing.Drawing2D
Imports System.Math

Imports Dormeto.xDirectCad.DormeToCad.Objects.ClassEnum

Namespace DormeToCad.Objects

    <Serializable()>
    Public Class GCadPoligon : Inherits GCadObjBase : Implements IRegionable

        'Variabili
        Private _Vertici() As GCadPoint

        ''' <summary>
        ''' The setter stores the caller's array itself, so later changes to that array change the
        ''' polygon; the Vertex property hands out a new array instead.
        ''' </summary>
        Public Property Vertici() As GCadPoint()
            Get
                Return _Vertici
            End Get
            Set(ByVal value As GCadPoint())
                _Vertici = value
            End Set
        End Property

        Private _FillMode As EnumFill
        Private _FillColor As Color
        Private _BorderColor As Color
        Private _BorderStyle As DashStyle
        Private _FillTexture As String
        Private _BorderWidth As Single

        ' Gradiente
        Private _GradientMode As LinearGradientMode
        Private _GradientColor1 As Color
        Private _GradientColor2 As Color
        ''' <summary>
        ''' Opacity on a 0 to 100 scale that Draw maps to an alpha of 0 to 255.
        ''' </summary>
        Private _Transparency As Single


        Public Property FillMode() As EnumFill
            Get
                Return _FillMode
            End Get
            Set(ByVal Value As EnumFill)
                _FillMode = Value
            End Set
        End Property

        Public Property FillColor() As Color
            Get
                Return _FillColor
            End Get
            Set(ByVal Value As Color)
                _FillColor = Value
            End Set
        End Property

        Public Property BorderColor() As Color
            Get
                Return _BorderColor
            End Get
            Set(ByVal Value As Color)
                _BorderColor = Value
            End Set
        End Property

        Public Property BorderStyle() As DashStyle
            Get
                Return _BorderStyle
            End Get
            Set(ByVal Value As DashStyle)
                _BorderStyle = Value
            End Set
        End Property

        Public Property FillTexture() As String
            Get
                Return _FillTexture
            End Get
            Set(ByVal Value As String)
                _FillTexture = Value
            End Set
        End Property

        Public Property BorderWidth() As Single
            Get
                Return _BorderWidth
            End Get
            Set(ByVal Value As Single)
                _BorderWidth = Value
            End Set
        End Property

        Public Property GradientMode() As LinearGradientMode
            Get
                Return _GradientMode
            End Get
            Set(ByVal Value As LinearGradientMode)
                _GradientMode = Value
            End Set
        End Property

        Public Property GradientColor1() As Color
            Get
                Return _GradientColor1
            End Get
            Set(ByVal Value As Color)
                _GradientColor1 = Value
            End Set
        End Property

        Public Property GradientColor2() As Color
            Get
                Return _GradientColor2
            End Get
            Set(ByVal Value As Color)
                _GradientColor2 = Value
            End Set
        End Property

        Public Property Transparency() As Single
            Get
                Return _Transparency
            End Get
            Set(ByVal Value As Single)
                _Transparency = Value
            End Set
        End Property

        ''' <summary>
        ''' Checked by Draw and ToDXT: an open polyline is neither filled nor closed on export.
        ''' </summary>
        Private _IsPolyLine As Boolean
        Private _IsBezier As Boolean
        Private _BezierType As EnumBezierType

        Public Property IsPolyLine() As Boolean
            Get
                Return _IsPolyLine
            End Get
            Set(ByVal Value As Boolean)
                _IsPolyLine = Value
            End Set
        End Property

        Public Property IsBezier() As Boolean
            Get
                Return _IsBezier
            End Get
            Set(ByVal Value As Boolean)
                _IsBezier = Value
            End Set
        End Property

        Public Property BezierType() As EnumBezierType
            Get
                Return _BezierType
            End Get
            Set(ByVal Value As EnumBezierType)
                _BezierType = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults give a black 1-unit border, no fill, a blue-to-red horizontal gradient ready
        ''' for use and full opacity (Transparency 100).
        ''' </summary>
        Public Sub New()
            MyBase.New(EnumObjectType.EPolygon)
            Me._BorderWidth = 1.0F
            Me._FillMode = EnumFill.None
            Me._FillColor = Color.White
            Me._BorderColor = Color.Black
            Me._FillTexture = ""
            Me._GradientColor1 = Color.Blue
            Me._GradientColor2 = Color.Red
            Me._GradientMode = LinearGradientMode.Horizontal
            Me._Transparency = 100.0F
            LayerName = ""
            CAD = AppUtilities.CadInstance
        End Sub


        ''' <summary>
        ''' Pairs xCoord(i) with yCoord(i); arrays of different length throw before any vertex is
        ''' added, and empty arrays leave the vertex array Nothing.
        ''' </summary>
        Public Sub New(ByVal xCoord() As Single, ByVal yCoord() As Single)
            Me.New()
            If xCoord.Length <> yCoord.Length Then Throw New ArgumentException("Wrong input polygon vertex array sizes.")
            For i As Integer = 0 To xCoord.Length - 1
                AddVertex(xCoord(i), yCoord(i))
            Next
        End Sub
        ''' <summary>
        ''' Same as the Single overload; every vertex gets z = 0 from AddVertex.
        ''' </summary>
        Public Sub New(ByVal xCoord() As Double, ByVal yCoord() As Double)
            Me.New()

            If xCoord.Length <> yCoord.Length Then Throw New ArgumentException("Wrong input polygon vertex array sizes.")
            For i As Integer = 0 To xCoord.Length - 1
                AddVertex(xCoord(i), yCoord(i))
            Next
        End Sub


        ''' <summary>
        ''' Copies the point's coordinates into a new vertex, so the caller's GCadPoint is not
        ''' stored.
        ''' </summary>
        Public Sub AddVertex(ByVal G As GCadPoint)
            AddVertex(G.x, G.y, G.z)
        End Sub

        Public Sub AddVertex(ByVal x As Double, ByVal y As Double, Optional ByVal z As Double = 0.0)
            ' n is the current count, 0 when empty, so ReDim Preserve _Vertici(n) makes room for
            ' exactly one more at index n.
            Dim n As Integer = If(_Vertici Is Nothing, 0, UBound(_Vertici) + 1)
            ' Each call copies the whole array, so adding k vertices one by one costs time
            ' proportional to k squared.
            ReDim Preserve _Vertici(n)
            _Vertici(n) = New GCadPoint
            _Vertici(n).x = x
            _Vertici(n).y = y
            _Vertici(n).z = z
        End Sub


        Public Function GetLastVertex() As GCadPoint
            ' Returns Nothing for a polygon with no vertices.
            If _Vertici Is Nothing Then Return Nothing

            Return _Vertici(UBound(_Vertici))
        End Function


        Public Sub RemoveLastVertex()
            ' Shrinks the upper bound by one, dropping the last element and keeping the rest.
            ReDim Preserve _Vertici(UBound(_Vertici) - 1)
        End Sub


        ''' <summary>
        ''' World-coordinate bounding box of all vertices, built by widening a Box from its initial
        ''' state.
        ''' </summary>
        Public Overrides Function Rectangle() As RectangleF
            Try

                ' UBound throws on a Nothing array; the Catch below then returns an empty
                ' RectangleF.
                Dim last = UBound(_Vertici)

                ' A single vertex has no extent, so an empty RectangleF (Nothing) is returned.
                If last = 0 Then Return Nothing

                Dim WC As Box

                WC.Init()


                Dim i As Integer = 0

                While i <= last

                    WC.Min.x = GeoMath.MinSingleDouble(_Vertici(i).x, WC.Min.x)
                    WC.Min.y = GeoMath.MinSingleDouble(_Vertici(i).y, WC.Min.y)

                    WC.Max.x = GeoMath.MaxSingleDouble(_Vertici(i).x, WC.Max.x)
                    WC.Max.y = GeoMath.MaxSingleDouble(_Vertici(i).y, WC.Max.y)
                    i += 1
                End While

                ' Any exception, including from the conversion, yields an empty RectangleF rather
                ' than propagating.
                Return WC.ToRectangleF
            Catch ex As Exception
                Return Nothing
            End Try

        End Function


        ''' <summary>
        ''' Pixel-space bounding box, seeded with vertex 0 and widened by each later vertex; Draw
        ''' uses it as the gradient area.
        ''' </summary>
        Public Overrides Function RectangleDrawn() As RectangleF
            Try
                Dim last = UBound(_Vertici)

                ' One vertex, or none (UBound throws and the Catch returns), gives an empty
                ' RectangleF.
                If last = 0 Then Return Nothing

                Dim xmin As Single = _Vertici(0).xPix
                Dim ymin As Single = _Vertici(0).yPix
                Dim xmax As Single = _Vertici(0).xPix
                Dim ymax As Single = _Vertici(0).yPix

                Dim i As Integer = 1
                While i <= last

                    If _Vertici(i).xPix < xmin Then xmin = _Vertici(i).xPix
                    If _Vertici(i).xPix > xmax Then xmax = _Vertici(i).xPix
                    If _Vertici(i).yPix < ymin Then ymin = _Vertici(i).yPix
                    If _Vertici(i).yPix > ymax Then ymax = _Vertici(i).yPix
                    i += 1
                End While

                ' For pixels (10,40), (30,5), (20,25) the result is X 10, Y 5, width 20, height
                ' 35.
                Return New RectangleF(xmin, ymin, Math.Abs(xmax - xmin), Math.Abs(ymax - ymin))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>Insert 1st vertex as last vertex and make it a closed polilyne</summary>
        Public Sub ClosePolygon()
            ' last < 2 means fewer than three vertices, which are left untouched.
            Dim last = UBound(_Vertici)
            If last < 2 Then Exit Sub
            Dim p0 As GCadPoint = _Vertici(0)
            Dim pLast As GCadPoint = _Vertici(last)
            ' A last vertex within 0.1 units of the first is snapped onto it instead of adding a
            ' vertex; with first (0,0) and last (0.05,0.05) the distance is about 0.07, so it
            ' snaps.
            If Sqrt((p0.x - pLast.x) ^ 2 + ((p0.y - pLast.y) ^ 2)) < 0.1 Then
                _Vertici(last).x = p0.x
                _Vertici(last).y = p0.y
                Exit Sub
            End If
            ' Only x and y are copied; the closing vertex always gets z = 0.
            Call AddVertex(p0.x, p0.y, 0)
        End Sub


        ''' <summary>
        ''' Disegna il poligono: curva, polilinea aperta o poligono chiuso riempito secondo FillMode.
        ''' </summary>
        Public Overrides Sub Draw()
            ' Fewer than two vertices draws nothing, and no Graphics or pen is created yet.
            If _Vertici Is Nothing OrElse _Vertici.Length < 2 Then Exit Sub
            Dim g As Graphics
            Dim pen As New Pen(BorderColor, BorderWidth) With {.DashStyle = BorderStyle}
            ' In print preview the Graphics belongs to CAD and is not disposed here.
            If CAD.PrintPreview Then
                g = CAD.PrintGr
                ' Converts the border width from pixels to printer units; width 2, DpiX 100 and
                ' PrinterScaleUser 50 give a pen width of 1.
                pen.Width = pen.Width / g.DpiX * CAD.PrinterScaleUser
            Else
                g = Graphics.FromImage(CAD.BMP)
                ' The bitmap Graphics is created per call and disposed at the end; the print
                ' Graphics is not.
                g.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
            End If

            If IsBezier Then
                DrawBezier(g)
            Else
                ' Pixel positions are used as they stand, so they must already be up to date for
                ' the current view.
                Dim pts(_Vertici.Length - 1) As PointF
                For i As Integer = 0 To _Vertici.Length - 1
                    pts(i) = New PointF(_Vertici(i).xPix, _Vertici(i).yPix)
                Next
                If IsPolyLine Then
                    ' Open polylines are stroked only; FillMode is ignored for them.
                    g.DrawLines(pen, pts)
                Else
                    Dim brush As Brush = Nothing
                    Select Case FillMode
                        Case EnumFill.Color
                            ' Alpha is CInt(Transparency * 2.55): 100 gives 255 and 50 gives 128.
                            ' Values above 100 give an alpha over 255, which Color.FromArgb
                            ' rejects with an exception.
                            brush = New SolidBrush(Color.FromArgb(CInt(Transparency * 2.55), FillColor))
                        Case EnumFill.Gradient
                            Dim r As RectangleF = RectangleDrawn()
                            ' A zero-width or zero-height drawn box leaves brush as Nothing, so
                            ' only the outline is drawn.
                            If r.Width > 0 AndAlso r.Height > 0 Then
                                brush = New LinearGradientBrush(r, Color.FromArgb(CInt(Transparency * 2.55), GradientColor1), Color.FromArgb(CInt(Transparency * 2.55), GradientColor2), GradientMode)
                            End If
                        Case EnumFill.Bitmap
                            ' The texture is anchored at the first vertex, so it moves with the polygon.
                            Using texture As New Bitmap(FillTexture)
                                ' FillTexture is opened as an image file path; a missing or
                                ' unreadable file makes the Bitmap constructor throw.
                                Dim tb As New TextureBrush(texture, WrapMode.Tile)
                                tb.TranslateTransform(pts(0).X, pts(0).Y)
                                brush = tb
                            End Using
                    End Select
                    If brush IsNot Nothing Then
                        ' Fill goes first so the border drawn next stays on top of it.
                        g.FillPolygon(brush, pts)
                        brush.Dispose()
                    End If
                    g.DrawPolygon(pen, pts)
                End If
            End If

            ' Grips are drawn for every vertex after the shape and are forced to black.
            If ShowGrips Then
                For Each v As GCadPoint In _Vertici
                    v.Color = Color.Black
                    v.DrawGrip()
                Next
            End If
            pen.Dispose()
            ' Only the Graphics created here is disposed; the print preview Graphics is left to
            ' CAD.
            If Not CAD.PrintPreview Then g.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the border as a curve through the vertex pixel positions, either with the
        ''' framework's cardinal-spline calls or by sampling a GeoMath curve into a polyline.
        ''' </summary>
        Public Sub DrawBezier(ByVal gr As Graphics)

            Dim n As Integer = _Vertici.Length
            Dim arrPointF() As PointF
            If n < 2 Then Exit Sub
            Using pen As New Pen(Me.BorderColor)
                pen.Width = BorderWidth
                pen.Color = Me.BorderColor
                pen.DashStyle = Me.BorderStyle
                ReDim arrPointF(n - 1)

                For c As Integer = 0 To n - 1
                    arrPointF(c).X = _Vertici(c).xPix
                    arrPointF(c).Y = _Vertici(c).yPix
                Next

                If Me.BezierType = EnumBezierType.NetFramework Then
                    ' the only way to make a drawn
                    ' closed curve same as filled closed curve is to:
                    '   - use DrawClosedCurve instead of DrawCurve
                    '   - do not repeat first point as last point
                    If n > 2 Then
                        ' Exact equality of the first and last pixel points marks a closed
                        ' outline; the repeated point is dropped before DrawClosedCurve. With
                        ' exactly two points nothing is drawn in this branch.
                        If arrPointF(0).Equals(arrPointF(UBound(arrPointF))) Then
                            ReDim Preserve arrPointF(n - 2)
                            gr.DrawClosedCurve(pen, arrPointF)
                        Else
                            gr.DrawCurve(pen, arrPointF)
                        End If
                    End If
                Else
                    Dim xyval() As Coord
                    ' GeoMath curve types need at least three control points; fewer draws nothing.
                    If n < 3 Then Exit Sub
                    ReDim xyval(n - 1)
                    For i As Integer = 0 To n - 1
                        xyval(i).Y = arrPointF(i).Y
                    Next

                    Dim curve() As Coord

                    ' curve has n * BezierQuality + 1 elements. The chosen GeoMath routine fills
                    ' it with the smoothed curve in pixel coordinates.
                    ReDim curve(n * CAD.BezierQuality)

                    For i As Integer = 0 To n - 1
                        xyval(i).X = arrPointF(i).X
                    Next

                    ' A BezierType that matches none of these cases leaves curve at its default
                    ' zero coordinates.
                    Select Case Me.BezierType
                        Case EnumBezierType.T_Spline
                            GeoMath.ComputeRationalSpline(xyval, UBound(xyval), curve)
                        Case EnumBezierType.C_Spline
                            GeoMath.ComputeBSplinePoints(xyval, curve)
                        Case EnumBezierType.BezierA
                            GeoMath.ComputeSplineCurve(xyval, curve)
                        Case EnumBezierType.BezierP
                            GeoMath.ComputeBezierPoints(xyval, curve)
                        Case EnumBezierType.B_Spline
                            GeoMath.ComputeBezierCurve(xyval, UBound(xyval), curve)
                    End Select

                    ' Only the first curve.Length - 1 computed points are drawn; with 4 vertices
                    ' and BezierQuality 10, curve holds 41 points and 40 are joined.
                    Dim arrPointBezier(curve.Length - 2) As PointF
                    For i As Integer = 0 To curve.Length - 2
                        arrPointBezier(i).Y = curve(i).Y
                    Next
                    ' The sampled curve is always stroked 1 pixel wide, whatever BorderWidth is.
                    pen.Width = 1
                    For i As Integer = 0 To curve.Length - 2
                        arrPointBezier(i).X = curve(i).X
                    Next
                    gr.DrawLines(pen, arrPointBezier)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Every fill mode except None counts as filled, even when Draw ends up creating no brush.
        ''' </summary>
        Protected Overrides Function IsFilled() As Boolean
            Return FillMode <> EnumFill.None
        End Function

        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
            Dim c As Long = 0
            ' Colour 0 is written when the object takes its colour from the layer; otherwise the
            ' border colour is converted to a DXF colour index.
            If ColorByLayer() Then
                c = 0
            Else
                c = ClassDXF2.RGBToAcad(BorderColor())
            End If
            With DXFTarget
                .WritePolyLine_BEGIN(Vertici.Length - 1, False, LayerName, c)
                ' When AppUtilities.IsActive is set, y is negated on export for every vertex, the
                ' closing one included.
                If Not AppUtilities.IsActive Then

                    Dim index As Integer = 0

                    While index <= Vertici.Length - 1
                        .WritePolyLine_VERTEX(Vertici(index).x, Vertici(index).y, 0.0#)
                        index += 1
                    End While

                Else
                    For index As Integer = 0 To Vertici.Length - 1
                        .WritePolyLine_VERTEX(Vertici(index).x, -Vertici(index).y, 0.0#)
                    Next
                End If

                ' per la poliline messa per filo l'instruzione salta
                If Not IsPolyLine() Then
                    ' CHIUDE IL POLIGONO (IL PRIMO VERTICE VIENE RIPETUTO COME ULTIMO VERTICE)
                    If Vertici(Vertici.Length - 1).x <> Vertici(0).x OrElse Vertici(Vertici.Length - 1).y <> Vertici(0).y Then
                        .WritePolyLine_VERTEX(Vertici(0).x, If(AppUtilities.IsActive, -Vertici(0).y, Vertici(0).y), 0.0#)
                    End If

                End If
                .WritePolyLine_END()
            End With
        End Sub

        ''' <summary>
        ''' Tests the click against each vertex grip in order and returns the first valid hit,
        ''' tagged with this object's ID and the vertex index.
        ''' </summary>
        Public Overrides Function OnGrip(ByVal x As Double, ByVal y As Double) As GripResult
            Dim result As GripResult = Nothing
            If Not ShowGrips Then Return result
            Dim v As GCadPoint() = Vertex
            For i As Integer = 0 To v.Length - 1
                ' Grips are enabled on each vertex before testing, since the vertex's own OnGrip
                ' is asked for the hit.
                v(i).ShowGrips = True
                result = v(i).OnGrip(x, y)
                If result.Valid Then
                    result.ObjID = Me.ID
                    result.VertIdx = i
                    Return result
                End If
            Next
            ' With no valid hit, the result of the last vertex tested is returned; it is Nothing
            ' when grips are hidden.
            Return result
        End Function

        Public Function VertexCount() As Integer
            ' Nothing converts to 0 for an Integer return, so an empty polygon reports 0.
            If _Vertici Is Nothing Then Return Nothing
            Return _Vertici.Length
        End Function

        ''' <summary>
        ''' Copies the style, the flags and the ID, then rebuilds the vertices through AddVertex.
        ''' </summary>
        Public Overrides Function Clone() As Object

            Dim c As GCadPoligon = New GCadPoligon() With {
                ._ID = Me._ID, ._BorderColor = Me.BorderColor,
                ._FillMode = Me._FillMode, ._FillColor = Me._FillColor,
                ._FillTexture = Me._FillTexture, .Transparency = Me.Transparency,
                .GradientColor1 = Me.GradientColor1, .GradientColor2 = Me.GradientColor2,
                .GradientMode = Me.GradientMode, .BorderWidth = Me.BorderWidth,
                .LayerName = Me.LayerName, .IsBezier = Me.IsBezier,
                .IsPolyLine = Me.IsPolyLine, .BorderStyle = Me.BorderStyle, .BezierType = Me.BezierType,
                .Name = Me.Name, .Tag = Me.Tag, .Visible = Me.Visible, .ColorByLayer = Me.ColorByLayer
            }
            Dim i As Integer
            Dim last = UBound(_Vertici)
            While i <= last
                ' Only x and y are copied; each clone vertex gets z = 0. If the source has no
                ' vertices, UBound on Nothing throws.
                c.AddVertex(_Vertici(i).x, _Vertici(i).y)
                i += 1
            End While
            Return c
        End Function

#Region "IRegionable Members"

        ''' <summary>
        ''' Builds a Region from the straight-edged outline of the vertex pixel positions, closed
        ''' back to the first point.
        ''' </summary>
        Public Function GetRegion() As System.Drawing.Region Implements IRegionable.GetRegion

            Dim pts(Vertici.Length - 1) As PointF

            Dim typ() As Byte
            ReDim typ(Vertici.Length - 1)

            Dim i As Integer = 0
            While i <= _Vertici.Length - 1
                pts(i) = New PointF(_Vertici(i).xPix, _Vertici(i).yPix)
                ' The first point starts the path (PathPointType.Start), every other is a plain line
                ' point (PathPointType.Line) and the last also closes it (CloseSubpath), without
                ' which Mono gives an empty region. The region therefore follows straight edges
                ' between screen points, not the smoothed Bezier curve.
                typ(i) = If(i = 0, PathPointType.Start, PathPointType.Line)
                i += 1
            End While
            ' After the loop i equals the vertex count, so i - 1 is the last index, which gets the
            ' close flag.
            typ(i - 1) = typ(i - 1) Or PathPointType.CloseSubpath

            Return New Region(New GraphicsPath(pts, typ))

        End Function

#End Region


        ''' <summary>
        ''' Returns a new array holding the current vertices, so resizing it does not change the
        ''' polygon; it is Nothing when there are no vertices.
        ''' </summary>
        Public Overrides ReadOnly Property Vertex() As GCadPoint()
            Get
                If _Vertici Is Nothing Then Return Nothing
                Dim p(_Vertici.Length - 1) As GCadPoint
                For i As Integer = 0 To _Vertici.Length - 1
                    p(i) = _Vertici(i)
                Next
                Return p
            End Get
        End Property


        ''' <summary>
        ''' Builds a new array of the vertices in order, like Vertex, but reading Length throws when
        ''' there are no vertices.
        ''' </summary>
        Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
            Get
                Dim xyValues() As GCadPoint
                ReDim xyValues(_Vertici.Length - 1)
                For i As Integer = 0 To _Vertici.Length - 1
                    xyValues(i) = _Vertici(i)
                Next
                Return xyValues
            End Get
        End Property
    End Class

End Namespace
