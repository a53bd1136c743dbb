Option Explicit On
Option Infer On

Imports Dormeto.xDirectCad.DormeToCad
Imports Dormeto.xDirectCad.DormeToCad.Objects

Module CoordHelper
    Public DefaultStrokeFont As StrokeFont = New StrokeFont()

    Public Function RadianToDegree(radians As Single) As Single
        ' Multiplies by 180/π, so an input of 1 gives about 57.2958.
        Return CSng(radians * 57.295779513082323)
    End Function

    Public Function MmToHundredthsInch(mm As Single) As Single
        ' 25.4 mm gives 100.
        Return CSng(mm * 100.0F / 25.4)
    End Function

    Public Function InchHundredthsToMm(hundredths As Single) As Single
        ' 100 gives 25.4 mm.
        Return CSng(hundredths * 25.4 / 100.0F)
    End Function

    Public Function Cm2Inc(cm As Single) As Single
        ' 2.54 cm give 1 inch.
        Return cm / 2.54!
    End Function

    Public Function Inc2Cm(inches As Single) As Single
        ' 1 inch gives 2.54 cm.
        Return inches * 2.54!
    End Function

    Public Function GCadPntToCoord(point As GCadPoint) As Coord
        Dim result As Coord
        ' A null point returns result as declared, with no fields set.
        If point Is Nothing Then Return result

        result.X = point.x
        result.Xs = point.xPix
        result.Y = point.y
        result.Ys = point.yPix

        Return result
    End Function

    Public Function CoordToGCadPnt(point As Coord) As GCadPoint
        Dim result As GCadPoint
        result = New GCadPoint()
        ' Only X and Y are copied, narrowed to Single, so Xs and Ys are not carried over.
        result.x = CSng(point.X)
        result.y = CSng(point.Y)
        Return result
    End Function

    Public Function CalcGPolygonCentroid(pp() As PointF) As PointF
        ' Make sure the points list ends with the starting point.
        ReDim Preserve pp(pp.Length)

        ' The ReDim above copies into a new array one slot longer, so the caller's array keeps its
        ' length. This slot closes the ring.
        pp(pp.Length - 1) = New PointF(pp(0).X, pp(0).Y)

        Dim cx As Single = 0
        Dim cy As Single = 0
        Dim i As Integer

        For i = 0 To pp.Length - 2
            ' Shoelace cross term. For the unit square (0,0),(1,0),(1,1),(0,1), cx and cy each sum
            ' to 3, and dividing by 6 × area 1 gives (0.5, 0.5).
            Dim sum As Single = pp(i).X * pp(i + 1).Y - pp(i + 1).X * pp(i).Y
            cx += (pp(i).X + pp(i + 1).X) * sum
            cy += (pp(i).Y + pp(i + 1).Y) * sum
        Next i

        Dim area As Single = GPolygonArea(pp)
        ' Zero area, as with collinear points or fewer than three vertices, divides by zero and
        ' gives infinity or NaN with no exception.
        cx = cx / (6 * area)
        cy = cy / (6 * area)

        ' The area above is unsigned: where the signed area is positive the sums have the other
        ' sign, so both are turned back.
        If GPolygonSignedArea(pp) > 0 Then
            cx = -cx
            cy = -cy
        End If

        Return New PointF(cx, cy)
    End Function
    Public Function IsPointInsideGPolygon(aGPolygon As PointF(), mx As Single, my As Single) As Boolean

        ' Get the angle between the point and the
        ' first and last vertices.
        Dim max_point As Integer = aGPolygon.Length - 1
        ' An empty array fails here with an index error, because max_point is -1.
        Dim total_angle As Single = GAngle(
            aGPolygon(max_point).X, aGPolygon(max_point).Y,
            mx, my,
            aGPolygon(0).X, aGPolygon(0).Y)

        ' Add the angles from the point
        ' to each other pair of vertices.
        For i As Integer = 0 To max_point - 1
            total_angle +=
                GAngle(aGPolygon(i).X, aGPolygon(i).Y,
                      mx, my,
                      aGPolygon(i + 1).X, aGPolygon(i + 1).Y)
        Next i

        ' The total angle should be 2 * PI or -2 * PI if
        ' the point is in the polygon and close to zero
        ' if the point is outside the polygon.
        Return (Math.Abs(total_angle) > 0.000001)
    End Function
    Public Function IsTrygonSignedAreaNegative(pts() As PointF) As Boolean
        Return GPolygonSignedArea(pts) < 0
    End Function

#Region "Triangulation"

    ' Reverse the vertices unless the signed area is negative.
    Private Sub GOrientPolygonClockwise(pts() As PointF)
        ' Array.Reverse works in place on the caller's array. GTriangulate passes a copy for that
        ' reason.
        If Not IsTrygonSignedAreaNegative(pts) Then Array.Reverse(pts)
    End Sub

    ' Return the polygon's area in "square units."
    '
    ' Assume the polygon does not intersect itself.
    ' Assume the vertices are in an order so that
    ' the polygon's "interior" is on the left as
    ' you travel around the polygon's perimeter
    ' (counterclockwise if y increases up the page).
    Public Function GPolygonArea(pts As PointF()) As Single
        Return Math.Abs(GPolygonSignedArea(pts))
    End Function


    ' Return the (signed) area for the polygon.
    '
    ' Assume the polygon does not intersect itself.
    '
    ' The result is positive if the vertices
    ' are oriented counterclockwise.
    '
    ' The area is negative if the vertices are
    ' oriented clockwise.
    Private Function GPolygonSignedArea(pts() As PointF) As Single
        ' Make sure the points list ends with the starting point.
        ReDim Preserve pts(pts.Length)
        ' This extra vertex closes the ring, so the last edge runs back to the first vertex.
        pts(pts.Length - 1) = pts(0)

        Dim area As Single = 0
        For i As Integer = 0 To pts.Length - 2
            ' Trapezoid rule. For (0,0),(1,0),(1,1),(0,1) the sum is -1.
            area += (pts(i + 1).X - pts(i).X) *
                (pts(i + 1).Y + pts(i).Y) / 2
        Next i

        Return area
    End Function


    ' Return True if all the turns along the
    ' perimeter go the same way.
    Public Function IsGPolygonConvex(pts() As PointF) As Boolean
        Dim got_negative As Boolean = False
        Dim got_positive As Boolean = False
        Dim max_point As Integer = pts.Length - 1
        Dim b, c As Integer

        ' Indices wrap, so every vertex is tested as a corner. A zero cross product, from
        ' collinear points, counts as neither sign. Fewer than three points always return True.
        For a As Integer = 0 To max_point
            b = a + 1
            If b > max_point Then b = 0
            c = b + 1
            If c > max_point Then c = 0

            Dim cross_product As Single = GCrossProductLength(
                pts(a).X, pts(a).Y,
                pts(b).X, pts(b).Y,
                pts(c).X, pts(c).Y)
            If cross_product < 0 Then
                got_negative = True
            ElseIf cross_product > 0 Then
                got_positive = True
            End If
            If got_negative And got_positive Then Return False
        Next a

        Return True
    End Function

    ' Z component of the cross product of the vectors
    ' from the middle point to the other two points.
    Public Function GCrossProductLength(x1 As Single, y1 As Single,
        x2 As Single, y2 As Single, x3 As Single, y3 As Single) As Single
        Dim dx1 As Single = x1 - x2
        Dim dy1 As Single = y1 - y2
        Dim dx3 As Single = x3 - x2
        Dim dy3 As Single = y3 - y2
        Return dx1 * dy3 - dy1 * dx3
    End Function

    ' Dot product of the vectors from the middle
    ' point to the other two points.
    Private Function GDotProduct(x1 As Single, y1 As Single,
        x2 As Single, y2 As Single, x3 As Single, y3 As Single) As Single
        Dim dx1 As Single = x1 - x2
        Dim dy1 As Single = y1 - y2
        Dim dx3 As Single = x3 - x2
        Dim dy3 As Single = y3 - y2
        Return dx1 * dx3 + dy1 * dy3
    End Function

    ' Signed angle at the middle point, in radians.
    Public Function GAngle(x1 As Single, y1 As Single,
        x2 As Single, y2 As Single, x3 As Single, y3 As Single) As Single
        Dim dot_product As Single = GDotProduct(x1, y1, x2, y2, x3, y3)
        ' Atan2 gives the signed angle in the range -π to π, so turns in opposite directions
        ' cancel in a sum.
        Return CSng(Math.Atan2(GCrossProductLength(x1, y1, x2, y2, x3, y3), dot_product))
    End Function

    ' Find three adjacent vertices that form an ear.
    Private Sub FindEar(
            ByRef pts() As PointF,
            ByRef ear_point_index As Integer,
            ByRef p1_index As Integer,
            ByRef p2_index As Integer)

        Dim max_point As Integer = pts.Length - 1
        ' The loop variable is the ByRef argument, so the caller receives the indices of the first
        ' ear found.
        For ear_point_index = 0 To max_point
            p1_index = ear_point_index + 1
            If p1_index > max_point Then p1_index = 0
            p2_index = p1_index + 1
            If p2_index > max_point Then p2_index = 0

            If FormsEar(pts, ear_point_index, p1_index, p2_index) Then Exit Sub
        Next ear_point_index

        Throw New InvalidOperationException("No ear found: the polygon has collinear or duplicate vertices or crosses itself.")
    End Sub
    ' An ear: the corner at b is convex in the orientation GTriangulate gives (negative signed
    ' area, so a negative cross product) and no other vertex lies inside the triangle a-b-c.
    Private Function FormsEar(pts() As PointF, a As Integer, b As Integer, c As Integer) As Boolean
        If GCrossProductLength(pts(a).X, pts(a).Y, pts(b).X, pts(b).Y, pts(c).X, pts(c).Y) >= 0 Then Return False
        Dim triangle() As PointF = {pts(a), pts(b), pts(c)}
        For i As Integer = 0 To pts.Length - 1
            If i <> a AndAlso i <> b AndAlso i <> c AndAlso IsPointInsideGPolygon(triangle, pts(i).X, pts(i).Y) Then Return False
        Next
        Return True
    End Function

    ' Delete the vertex with index b from the array.
    Private Sub GPolygonDeleteVertex(ByRef pts() As PointF, b As Integer)
        ' Move the entries after this down into
        ' the vacated position.
        Array.Copy(pts, b + 1, pts, b, pts.Length - b - 1)

        ' Truncate the last entry from the array.
        ReDim Preserve pts(pts.Length - 2)
    End Sub

    Public Class GTrygon  ' a triangle
        Public pts() As PointF

        Public Sub New(p1 As PointF, p2 As PointF, p3 As PointF)
            ReDim pts(2)
            pts(0) = p1
            pts(1) = p2
            pts(2) = p3
        End Sub
    End Class

    ' Cut one ear off the polygon.
    Private Sub FindTriangles(ByRef pts() As PointF,
        ByRef triangles() As GTrygon)
        ' Get the triangle vertices.
        Dim b, p1, p2 As Integer
        FindEar(pts, b, p1, p2)

        ' See where to put the new triangle.
        Dim num_triangles As Integer = triangles.Length
        ' Grows the array by one. ByRef lets the caller see the new array.
        ReDim Preserve triangles(num_triangles)

        ' Save the triangle.
        triangles(num_triangles) = New GTrygon(
            pts(b),
            pts(p1),
            pts(p2))

        ' Remove the ear from the polygon.
        GPolygonDeleteVertex(pts, p1)
    End Sub

    ' Triangulate this polygon.
    '
    ' Assume this polygon is:
    '     simple (it does not intersect itself)
    '     planar (it lies in a plane)
    '     convex or reentrant
    '     does not have collinear or duplicate adjacent points

    Public Function GTriangulate(pts() As PointF) As GTrygon()
        Dim triangles() As GTrygon

        ' Make a working copy of the points.
        Dim work_pts(pts.Length - 1) As PointF
        ' A copy is needed because orientation reverses in place and ear removal shrinks the
        ' array.
        Array.Copy(pts, work_pts, pts.Length)
        GOrientPolygonClockwise(work_pts)

        ' An empty array, so the first append writes index 0.
        ReDim triangles(-1)

        ' Remove ears until only three points are left.
        Do While work_pts.Length > 3
            ' Each pass removes one vertex, so n points give n - 2 triangles. For example, 5
            ' points give 3 triangles.
            FindTriangles(work_pts, triangles)
        Loop

        ' The last three points define the last triangle.
        ReDim Preserve triangles(triangles.Length)
        ' With fewer than three input points, work_pts(2) is out of range.
        triangles(triangles.Length - 1) = New GTrygon(
            work_pts(0),
            work_pts(1),
            work_pts(2))

        Return triangles
    End Function	' End Triangulate.

#End Region

    Public Structure EntityRecord
        Public Id As Integer
        Public Kind As Integer
        Public Layer As String
        Public Points() As Coord
        Public PointCount As Integer
        Public Color As Long
        Public LineType As String
        Public LineWidth As Single
        Public Rotation As Single
        Public Text As String
        Public FontName As String
        Public TextHeight As Single
        Public BlockName As String
        Public Bounds As Box
        Public Style As String
        Public Red As Byte
        Public Green As Byte
        Public Blue As Byte
        Public Handle As Long
        Public Tag As String
        Public Flags As Integer
    End Structure

End Module
