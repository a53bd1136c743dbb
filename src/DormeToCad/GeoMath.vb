Imports System.Globalization
Imports Dormeto.xDirectCad.DormeToCad.Objects

Namespace DormeToCad

    ''' <summary>
    ''' Geometry shared by the document, its objects and the DXF writer. Angles are in degrees
    ''' unless a name says otherwise.
    ''' </summary>
    Public NotInheritable Class GeoMath

        Private Sub New()
        End Sub

        Public Shared Function MinDouble(a As Double, b As Double) As Double
            Return Math.Min(a, b)
        End Function

        Public Shared Function MaxDouble(a As Double, b As Double) As Double
            Return Math.Max(a, b)
        End Function

        Public Shared Function MinSingle(a As Single, b As Single) As Single
            Return Math.Min(a, b)
        End Function

        Public Shared Function MinSingleDouble(a As Single, b As Double) As Double
            Return Math.Min(a, b)
        End Function

        Public Shared Function MaxSingleDouble(a As Single, b As Double) As Double
            Return Math.Max(a, b)
        End Function

        Public Shared Function DistanceSingle(x1 As Single, y1 As Single, x2 As Single, y2 As Single) As Single
            Return CSng(DistanceDouble(x1, y1, x2, y2))
        End Function

        Public Shared Function DistanceDouble(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
            Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
        End Function

        Public Shared Function Distance3D(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double) As Double
            Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
        End Function

        Public Shared Function DegreesToRadians(deg As Double) As Double
            Return deg * Math.PI / 180.0
        End Function

        ''' <summary>
        ''' Rotates p about the origin, counter-clockwise by angle degrees. Z is kept.
        ''' </summary>
        Public Shared Function RotateCoord(p As Coord, angle As Double) As Coord
            Dim r As Double = DegreesToRadians(angle)
            Dim result As Coord = p
            result.X = p.X * Math.Cos(r) - p.Y * Math.Sin(r)
            result.Y = p.X * Math.Sin(r) + p.Y * Math.Cos(r)
            Return result
        End Function

        ''' <summary>
        ''' Angle at o of the right triangle o, p, r where r = (p.X, o.Y): the direction of o→p
        ''' against the x axis, in (-180, 180]. r only marks the right angle and is not needed.
        ''' </summary>
        Public Shared Function AngleAtVertex(o As Coord, p As Coord, r As Coord) As Single
            Return CSng(Math.Atan2(p.Y - o.Y, p.X - o.X) * 180.0 / Math.PI)
        End Function

        ''' <summary>
        ''' The same angle as AngleAtVertex, for points, in [0, 360).
        ''' </summary>
        Public Shared Function DirectionAngle(o As PointF, p As PointF, r As PointF) As Single
            Dim a As Single = AngleAtVertex(New Coord With {.X = o.X, .Y = o.Y}, New Coord With {.X = p.X, .Y = p.Y}, Nothing)
            If a < 0 Then a += 360
            Return a
        End Function

        ''' <summary>
        ''' Angle at b between b→a and b→c, in [0, 180].
        ''' </summary>
        Public Shared Function AngleBetween(a As Coord, b As Coord, c As Coord) As Double
            Dim d As Double = Math.Abs(AngleAtVertex(b, a, Nothing) - AngleAtVertex(b, c, Nothing))
            If d > 180 Then d = 360 - d
            Return d
        End Function

        ''' <summary>
        ''' Foot of the perpendicular from (px, py) on the infinite line through (x1, y1) and
        ''' (x2, y2). A line of zero length gives its first point.
        ''' </summary>
        Public Shared Function PerpendicularFoot(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Coord
            Dim result As Coord
            Dim dx As Double = x2 - x1, dy As Double = y2 - y1
            Dim len2 As Double = dx * dx + dy * dy
            Dim t As Double = 0
            If len2 > 0 Then t = ((px - x1) * dx + (py - y1) * dy) / len2
            result.X = x1 + t * dx
            result.Y = y1 + t * dy
            Return result
        End Function

        Public Shared Function MidpointOfCoords(a As Coord, b As Coord) As Coord
            Dim result As Coord
            result.X = (a.X + b.X) / 2
            result.Y = (a.Y + b.Y) / 2
            result.Z = (a.Z + b.Z) / 2
            Return result
        End Function

        Public Shared Function MidpointOfPoints(a As GCadPoint, b As GCadPoint) As GCadPoint
            Return New GCadPoint((a.x + b.x) / 2, (a.y + b.y) / 2)
        End Function

        ''' <summary>
        ''' y at x of the infinite line through (x1, y1) and (x2, y2). A vertical line has no
        ''' such y: its y1 is returned, and the callers draw it on their own.
        ''' </summary>
        Public Shared Function LineYAtX(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x As Double) As Double
            If x1 = x2 Then Return y1
            Return y1 + (y2 - y1) / (x2 - x1) * (x - x1)
        End Function

        ''' <summary>
        ''' Intersection of the infinite lines 1-2 and 3-4. Parallel lines leave px and py as
        ''' they are and return False.
        ''' </summary>
        Public Shared Function IntersectLines(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                              x3 As Double, y3 As Double, x4 As Double, y4 As Double,
                                              ByRef px As Double, ByRef py As Double) As Boolean
            Dim d As Double = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4)
            If Math.Abs(d) < 1.0E-12 Then Return False
            Dim a As Double = x1 * y2 - y1 * x2
            Dim b As Double = x3 * y4 - y3 * x4
            px = (a * (x3 - x4) - (x1 - x2) * b) / d
            py = (a * (y3 - y4) - (y1 - y2) * b) / d
            Return True
        End Function

        ''' <summary>
        ''' True when the segment a-b touches r or lies inside it (Liang-Barsky clipping).
        ''' </summary>
        Public Shared Function SegmentIntersectsRect(a As PointF, b As PointF, r As RectangleF) As Boolean
            Dim t0 As Double = 0, t1 As Double = 1
            Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
            Dim p() As Double = {-dx, dx, -dy, dy}
            Dim q() As Double = {a.X - r.Left, r.Right - a.X, a.Y - r.Top, r.Bottom - a.Y}
            For i As Integer = 0 To 3
                If p(i) = 0 Then
                    If q(i) < 0 Then Return False
                Else
                    Dim t As Double = q(i) / p(i)
                    If p(i) < 0 Then
                        t0 = Math.Max(t0, t)
                    Else
                        t1 = Math.Min(t1, t)
                    End If
                    If t0 > t1 Then Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Grip points of the arc of centre (cx, cy) and radius r from a0 over sw degrees, with
        ''' the angles negated as the caller passes them: p1 at the start, p2 at the end, p3 in
        ''' the middle, p4 the chord midpoint; alfap and alfa are the start and end in radians.
        ''' </summary>
        Public Shared Sub ComputeArcPoints(cx As Double, cy As Double, r As Double, a0 As Double, sw As Double,
                                           ByRef p1 As Coord, ByRef p2 As Coord, ByRef p3 As Coord, ByRef p4 As Coord,
                                           ByRef alfap As Double, ByRef alfa As Double)
            alfap = DegreesToRadians(a0)
            alfa = DegreesToRadians(a0 + sw)
            Dim mid As Double = DegreesToRadians(a0 + sw / 2)
            p1.X = cx + r * Math.Cos(alfap) : p1.Y = cy - r * Math.Sin(alfap)
            p2.X = cx + r * Math.Cos(alfa) : p2.Y = cy - r * Math.Sin(alfa)
            p3.X = cx + r * Math.Cos(mid) : p3.Y = cy - r * Math.Sin(mid)
            p4 = MidpointOfCoords(p1, p2)
        End Sub

        ''' <summary>
        ''' Circle through a, b and c, and the sweep from a through b to c, counter-clockwise
        ''' positive in the coordinates given. Returns False when the points are collinear.
        ''' </summary>
        Friend Shared Function ArcThrough3Points(a As Coord, b As Coord, c As Coord, ByRef center As Coord, ByRef radius As Double,
                                                 ByRef startAngle As Double, ByRef sweep As Double) As Boolean
            Dim d As Double = 2 * (a.X * (b.Y - c.Y) + b.X * (c.Y - a.Y) + c.X * (a.Y - b.Y))
            If Math.Abs(d) < 0.000000001 Then Return False
            Dim sa As Double = a.X ^ 2 + a.Y ^ 2, sb As Double = b.X ^ 2 + b.Y ^ 2, sc As Double = c.X ^ 2 + c.Y ^ 2
            center.X = (sa * (b.Y - c.Y) + sb * (c.Y - a.Y) + sc * (a.Y - b.Y)) / d
            center.Y = (sa * (c.X - b.X) + sb * (a.X - c.X) + sc * (b.X - a.X)) / d
            radius = DistanceDouble(a.X, a.Y, center.X, center.Y)
            startAngle = AngleAtVertex(center, a, Nothing)
            Dim toB As Double = (AngleAtVertex(center, b, Nothing) - startAngle + 720) Mod 360
            sweep = (AngleAtVertex(center, c, Nothing) - startAngle + 720) Mod 360
            If toB > sweep Then sweep -= 360
            Return True
        End Function

        ''' <summary>
        ''' Draws the arc through three pixel points; collinear points give the segment a-c.
        ''' </summary>
        Public Shared Sub Draw3PointsArc(g As Graphics, pen As Pen, a As Coord, b As Coord, c As Coord)
            Dim center As Coord, r, startAngle, sweep As Double
            If Not ArcThrough3Points(a, b, c, center, r, startAngle, sweep) OrElse r < 0.5 Then
                g.DrawLine(pen, CSng(a.X), CSng(a.Y), CSng(c.X), CSng(c.Y))
                Return
            End If
            g.DrawArc(pen, CSng(center.X - r), CSng(center.Y - r), CSng(2 * r), CSng(2 * r), CSng(startAngle), CSng(sweep))
        End Sub

        ''' <summary>
        ''' Parallel polyline at distance from pts(1..n) (index 0 unused) into ptg(1..n). side 1
        ''' is the left of the direction of travel, -1 the right. Inner vertices meet at the
        ''' intersection of the two shifted segments.
        ''' </summary>
        Public Shared Sub ComputeOffsetPolyline(pts() As Coord, ByRef n As Short, ptg() As Coord, distance As Double, ByRef side As Short)
            Dim off(n) As Coord
            For i As Integer = 1 To n - 1
                Dim dx As Double = pts(i + 1).X - pts(i).X, dy As Double = pts(i + 1).Y - pts(i).Y
                Dim l As Double = Math.Sqrt(dx * dx + dy * dy)
                If l > 0 Then
                    off(i).X = -dy / l * distance * side
                    off(i).Y = dx / l * distance * side
                End If
            Next
            If n < 2 Then Return
            ptg(1).X = pts(1).X + off(1).X : ptg(1).Y = pts(1).Y + off(1).Y
            ptg(n).X = pts(n).X + off(n - 1).X : ptg(n).Y = pts(n).Y + off(n - 1).Y
            For i As Integer = 2 To n - 1
                ptg(i).X = pts(i).X + off(i).X : ptg(i).Y = pts(i).Y + off(i).Y
                IntersectLines(pts(i - 1).X + off(i - 1).X, pts(i - 1).Y + off(i - 1).Y, pts(i).X + off(i - 1).X, pts(i).Y + off(i - 1).Y,
                               pts(i).X + off(i).X, pts(i).Y + off(i).Y, pts(i + 1).X + off(i).X, pts(i + 1).Y + off(i).Y, ptg(i).X, ptg(i).Y)
            Next
        End Sub

        ''' <summary>
        ''' Number as DXF and the interface write it: invariant culture, a period as decimal
        ''' separator, no grouping, trailing zeros dropped.
        ''' </summary>
        Public Shared Function FormatDecimal(value As Double, mode As Integer) As String
            Return value.ToString("0.##########", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Splits a &amp;HBBGGRR colour into red (c1), green (c2) and blue (c3).
        ''' </summary>
        Public Shared Sub SplitBytes24(value As Integer, ByRef c1 As Integer, ByRef c2 As Integer, ByRef c3 As Integer)
            c1 = value And &HFF
            c2 = (value >> 8) And &HFF
            c3 = (value >> 16) And &HFF
        End Sub

#Region "Curves"
        ' Each routine fills the caller's array in place: dst(0..M-1) samples the curve from its
        ' start to its end, and dst(M) repeats dst(M-1), because the drawing callers drop the last
        ' element.

        Private Shared Sub Sample(dst() As Coord, curve As Func(Of Double, Coord))
            Dim m As Integer = dst.Length - 1
            If m < 1 Then Return
            For i As Integer = 0 To m - 1
                dst(i) = curve(If(m = 1, 0.0, i / (m - 1)))
            Next
            dst(m) = dst(m - 1)
        End Sub

        Private Shared Function Lerp(a As Coord, b As Coord, t As Double) As Coord
            Dim result As Coord
            result.X = a.X + (b.X - a.X) * t
            result.Y = a.Y + (b.Y - a.Y) * t
            Return result
        End Function

        ''' <summary>
        ''' One Bezier of degree n on src(0..n) (de Casteljau).
        ''' </summary>
        Public Shared Sub ComputeBezierCurve(src() As Coord, n As Integer, dst() As Coord)
            Sample(dst, Function(t)
                            Dim p() As Coord = CType(src.Clone(), Coord())
                            For k As Integer = n To 1 Step -1
                                For i As Integer = 0 To k - 1
                                    p(i) = Lerp(p(i), p(i + 1), t)
                                Next
                            Next
                            Return p(0)
                        End Function)
        End Sub

        ''' <summary>
        ''' Clamped uniform B-spline of the given degree (de Boor): it starts at the first point
        ''' and ends at the last.
        ''' </summary>
        Private Shared Sub BSpline(src() As Coord, degree As Integer, dst() As Coord)
            Dim n As Integer = src.Length - 1
            Dim p As Integer = Math.Min(degree, n)
            Dim knots(n + p + 1) As Double
            For i As Integer = 0 To n + p + 1
                knots(i) = Math.Min(Math.Max(i - p, 0), n - p + 1)
            Next
            Sample(dst, Function(t)
                            Dim u As Double = t * (n - p + 1)
                            Dim k As Integer = Math.Min(CInt(Math.Floor(u)) + p, n)
                            Dim d(p) As Coord
                            For j As Integer = 0 To p
                                d(j) = src(j + k - p)
                            Next
                            For r As Integer = 1 To p
                                For j As Integer = p To r Step -1
                                    Dim span As Double = knots(j + 1 + k - r) - knots(j + k - p)
                                    d(j) = Lerp(d(j - 1), d(j), If(span = 0, 0, (u - knots(j + k - p)) / span))
                                Next
                            Next
                            Return d(p)
                        End Function)
        End Sub

        Public Shared Sub ComputeBSplinePoints(src() As Coord, dst() As Coord)
            BSpline(src, 3, dst)
        End Sub

        ''' <summary>
        ''' Rational quadratic B-spline with unit weights on src(0..n).
        ''' </summary>
        Public Shared Sub ComputeRationalSpline(src() As Coord, n As Integer, dst() As Coord)
            Dim pts(n) As Coord
            Array.Copy(src, pts, n + 1)
            BSpline(pts, 2, dst)
        End Sub

        ''' <summary>
        ''' Interpolating curve through every point (Catmull-Rom, one segment per pair).
        ''' </summary>
        Public Shared Sub ComputeSplineCurve(src() As Coord, dst() As Coord)
            Dim n As Integer = src.Length - 1
            Sample(dst, Function(t)
                            If n < 1 Then Return src(0)
                            Dim i As Integer = Math.Min(CInt(Math.Floor(t * n)), n - 1)
                            Dim s As Double = t * n - i
                            Dim p0 As Coord = src(Math.Max(i - 1, 0)), p1 As Coord = src(i)
                            Dim p2 As Coord = src(i + 1), p3 As Coord = src(Math.Min(i + 2, n))
                            Dim result As Coord
                            result.X = 0.5 * (2 * p1.X + (p2.X - p0.X) * s + (2 * p0.X - 5 * p1.X + 4 * p2.X - p3.X) * s * s + (3 * p1.X - p0.X - 3 * p2.X + p3.X) * s * s * s)
                            result.Y = 0.5 * (2 * p1.Y + (p2.Y - p0.Y) * s + (2 * p0.Y - 5 * p1.Y + 4 * p2.Y - p3.Y) * s * s + (3 * p1.Y - p0.Y - 3 * p2.Y + p3.Y) * s * s * s)
                            Return result
                        End Function)
        End Sub

        ''' <summary>
        ''' Piecewise cubic Bezier: anchors at 0, 3, 6, ... and the points between as controls; a
        ''' last piece with fewer points is of lower degree.
        ''' </summary>
        Public Shared Sub ComputeBezierPoints(src() As Coord, dst() As Coord)
            Dim n As Integer = src.Length - 1
            Dim pieces As Integer = Math.Max(CInt(Math.Ceiling(n / 3)), 1)
            Sample(dst, Function(t)
                            Dim i As Integer = Math.Min(CInt(Math.Floor(t * pieces)), pieces - 1)
                            Dim first As Integer = 3 * i
                            Dim last As Integer = Math.Min(first + 3, n)
                            Dim p(last - first) As Coord
                            Array.Copy(src, first, p, 0, last - first + 1)
                            Dim s As Double = t * pieces - i
                            For k As Integer = last - first To 1 Step -1
                                For j As Integer = 0 To k - 1
                                    p(j) = Lerp(p(j), p(j + 1), s)
                                Next
                            Next
                            Return p(0)
                        End Function)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Shared helpers of the objects, joined to the ones in CoordHelper.
    ''' </summary>
    Public NotInheritable Class GeometryHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Radians to degrees.
        ''' </summary>
        Public Shared Function RadiansToDegrees(radians As Double) As Single
            Return CoordHelper.RadianToDegree(CSng(radians))
        End Function

        Public Shared Function PointToCoord(p As GCadPoint) As Coord
            Return CoordHelper.GCadPntToCoord(p)
        End Function

        Friend Shared ReadOnly Property DefaultStrokeFont As StrokeFont
            Get
                Return CoordHelper.DefaultStrokeFont
            End Get
        End Property

    End Class

End Namespace
