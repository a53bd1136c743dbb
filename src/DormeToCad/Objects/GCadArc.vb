' Draws, bounds, hit-tests, clones and exports a circular arc for the drawing canvas. Draw and
' SetVertex read the shape according to ArcType. Rectangle, IsInside, ToDXT and PerimeterPoits
' read only Center, Radius and the two angles. SetVertex must run before the vertices array is
' read, and Draw, OnGrip and Vertex each call it first. Pixel conversion, the canvas bitmap and
' the print settings all come from the shared CAD instance.
Namespace DormeToCad.Objects
<Serializable>
Public Class GCadArc
    Inherits GCadObjBase

    ''' <summary>
    ''' ArcType picks how Draw and SetVertex read the shape: EMeasure reads Center, Radius and the
    ''' angles, and E3Points reads P1, P2 and P3.
    ''' </summary>
    Public Enum EnumArcType
        EMeasure
        E3Points
    End Enum

    Public Property Center As GCadPoint
    Public Property P1 As GCadPoint
    Public Property P2 As GCadPoint
    Public Property P3 As GCadPoint
    Public Property Radius As Single
    Public Property ArcType As EnumArcType
    ''' <summary>
    ''' Both angles are in degrees and run counter-clockwise from the positive x axis in drawing
    ''' units, as the Cos and Sin in Rectangle and PerimeterPoits show.
    ''' </summary>
    Public Property StartAngle As Single
    Public Property SweepAngle As Single
    Public Property BorderColor As Color
    Public Property FillColor As Color
    Public Property FillTexture As String
    Public Property FillMode As EnumFill
    Public Property BorderWidth As Single

    ''' <summary>
    ''' Three grip points, indices 0 to 2. Vertex fills them with SetVertex and hands out this
    ''' same array.
    ''' </summary>
    Private vertices() As GCadPoint = New GCadPoint(3 - 1) {}

    ''' <summary>
    ''' Takes the shared CAD instance and gives each point a fresh GCadPoint, so no point property
    ''' is Nothing when Draw or Clone reads it.
    ''' </summary>
    Public Sub New()
        MyBase.New(EnumObjectType.EArc)
        CAD = AppUtilities.CadInstance
        Center = New GCadPoint
        P1 = New GCadPoint
        P2 = New GCadPoint
        P3 = New GCadPoint
        Center.x = 0
        Center.y = 0
        Center.z = 0
        Radius = 0
        StartAngle = 0
        SweepAngle = 0
        BorderColor = Color.Black
        FillColor = Color.White
        FillTexture = ""
        FillMode = EnumFill.None
        BorderWidth = 1
    End Sub

    ''' <summary>
    ''' Bounds span the start and end points and each axis direction the sweep passes. For example,
    ''' center 0,0, radius 10, start 0 and sweep 180 give the ends 10,0 and -10,0 and the top 0,10,
    ''' so the rectangle is -10,0,20,10.
    ''' </summary>
    Public Overrides Function Rectangle() As RectangleF

        Dim x1 As Single = Me.Center.x + Me.Radius * Math.Cos(DegToRad(Me.StartAngle))
        Dim x2 As Single
        Dim y1 As Single = Me.Center.y + Me.Radius * Math.Sin(DegToRad(Me.StartAngle))
        Dim y2 As Single
        x2 = Me.Center.x + Me.Radius * Math.Cos(DegToRad(Me.StartAngle + Me.SweepAngle))
        y2 = Me.Center.y + Me.Radius * Math.Sin(DegToRad(Me.StartAngle + Me.SweepAngle))

        ' Sorting the two end points gives a box that holds only the ends; the loop below can only
        ' widen it.
        If x1 > x2 Then
            Dim swap As Single = x1
            x1 = x2
            x2 = swap
        End If
        If y1 > y2 Then
            Dim swap As Single = y1
            y1 = y2
            y2 = swap
        End If
        ' Each quarter direction the arc passes pushes one side out to the full radius. For
        ' example, start 330 with sweep 60 passes 0, so the right edge becomes Center.x plus
        ' Radius.
        For q As Integer = 0 To 270 Step 90
            If InSweep(q) Then
                Select Case q
                    Case 0 : x2 = Me.Center.x + Me.Radius
                    Case 90 : y2 = Me.Center.y + Me.Radius
                    Case 180 : x1 = Me.Center.x - Me.Radius
                    Case Else : y1 = Me.Center.y - Me.Radius
                End Select
            End If
        Next
        Rectangle = New RectangleF(x1, y1, x2 - x1, y2 - y1)
    End Function

    Private Function DegToRad(deg As Single) As Single
        DegToRad = deg * Math.PI / 180
    End Function

    ''' <summary>
    ''' Whether the direction a, in degrees, lies on the arc. A negative sweep runs clockwise from
    ''' the start, as Draw shows it.
    ''' </summary>
    Private Function InSweep(a As Double) As Boolean
        ' Mod keeps the sign of its left operand, so adding 360 and applying Mod again folds the
        ' offset into 0 up to 360. For example, start 350 with a = 10 gives (-340 Mod 360 + 360)
        ' Mod 360 = 20.
        If Me.SweepAngle < 0 Then Return ((Me.StartAngle - a) Mod 360 + 360) Mod 360 <= -Me.SweepAngle
        Return ((a - Me.StartAngle) Mod 360 + 360) Mod 360 <= Me.SweepAngle
    End Function

    Public Overrides Sub Draw()
        Dim V1, V2, V3 As Coord

        Dim pendraw As New Pen(Me.BorderColor)
        pendraw.Width = Me.BorderWidth

        Dim g As Graphics
        ' Print preview draws onto the printer graphics and scales the pen width by the printer
        ' DPI and the user scale. Otherwise a new Graphics is opened on the canvas bitmap.
        If CAD.PrintPreview Then
            g = CAD.PrintGr
            pendraw.Width = pendraw.Width / g.DpiX * CAD.PrinterScaleUser
        Else
            g = Graphics.FromImage(CAD.BMP)
            g.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
        End If

        If ArcType = EnumArcType.E3Points Then
            SetVertex()
            V1 = CAD.CoordSwap(CAD.GCadPointToCoord(Vertex(0)))
            V2 = CAD.CoordSwap(CAD.GCadPointToCoord(Vertex(1)))
            V3 = CAD.CoordSwap(CAD.GCadPointToCoord(Vertex(2)))
            GeoMath.Draw3PointsArc(g, pendraw, V1, V2, V3)
        Else
            Dim x, y, r As Single
            x = Me.Center.xPix
            y = Me.Center.yPix
            ' The pixel radius is the gap between the converted radius and converted zero, so any
            ' origin offset in BaseXToPix cancels. It is raised to 1 so the arc's box never has
            ' zero size.
            r = Math.Abs(BaseXToPix(Me.Radius) - BaseXToPix(0))
            If r = 0 Then r = 1
            ' Graphics.DrawArc measures angles clockwise, so both angles are negated to draw
            ' counter-clockwise on screen, matching the stored degrees.
            g.DrawArc(pendraw, x - r, y - r, 2 * r, 2 * r, -Me.StartAngle, -Me.SweepAngle)
        End If

        ' Grips reuse the vertices array. For an E3Points arc those entries are P1 to P3
        ' themselves, so the Width and Color set here stay on those points.
        If ShowGrips Then
            SetVertex()
            For i As Integer = 0 To Me.vertices.Length - 1
                Me.vertices(i).Width = 4
                Me.vertices(i).Color = Color.Black
                Me.vertices(i).DrawGrip()
            Next
        End If

        If CAD.DebugOn Then
            DrawBoundingBox(g)
        End If
        pendraw.Dispose()
        ' Only the Graphics made here from the bitmap is disposed; the print Graphics is taken
        ' from CAD.
        If Not CAD.PrintPreview Then g.Dispose()


    End Sub

    ''' <summary>
    ''' Outlines Rectangle in pixels as a dashed pink frame; Draw calls it only when CAD.DebugOn is
    ''' set.
    ''' </summary>
    Private Sub DrawBoundingBox(g As Graphics)

        Dim rf As RectangleF = Me.Rectangle
        Dim p1 As New PointF(CAD.xToPix(rf.X), CAD.yToPix(rf.Y))
        Dim p3 As New PointF(CAD.xToPix(rf.X + rf.Width), CAD.yToPix(rf.Y))
        Dim p2 As New PointF(CAD.xToPix(rf.X + rf.Width), CAD.yToPix(rf.Y + rf.Height))
        Dim p4 As New PointF(CAD.xToPix(rf.X), CAD.yToPix(rf.Y + rf.Height))

        Using pen = New Pen(Color.DeepPink, 3)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLine(pen, p1, p3)
            g.DrawLine(pen, p3, p2)
            g.DrawLine(pen, p2, p4)
            g.DrawLine(pen, p4, p1)
        End Using

    End Sub

    ''' <summary>
    ''' Returns the first of the three grips, tried in order, that reports a hit, tagged with this
    ''' object's ID and the grip index. With grips hidden or no hit, it returns the default
    ''' GripResult.
    ''' </summary>
    Public Overrides Function OnGrip(x As Double, y As Double) As GripResult
        Dim n As Integer

        If Not ShowGrips Then Return OnGrip

        SetVertex()
        For n = 0 To vertices.Length - 1
            Me.vertices(n).ShowGrips = True
            OnGrip = Me.vertices(n).OnGrip(x, y)
            If OnGrip.Valid Then
                'punto
                OnGrip.ObjID = ID
                OnGrip.VertIdx = n
                Return OnGrip
            End If
        Next
    End Function

    Protected Overrides Function IsFilled() As Boolean
        Return Me.FillMode <> EnumFill.None
    End Function

    Public Overrides Function IsInside(x As Single, y As Single) As Boolean
        Dim xx, yy As Integer

        ' The point is converted to pixels for the ring test below, while the angle is taken in
        ' drawing units.
        xx = BaseXToPix(x)
        yy = BaseYToPix(y)
        Dim a As Double = Math.Atan2(y - Me.Center.y, x - Me.Center.x)
        a = a * 180 / Math.PI
        If a < 0 Then
            a += 360
        End If
        ' Measured from the start, so an arc from 330 sweeping 60 takes 20 as 50.
        If InSweep(a) Then
            ' A hit needs the pixel distance from the center to differ from the pixel radius by
            ' less than half the pixel tolerance. With a tolerance of 6, the point must lie within
            ' 3 pixels on either side of the arc.
            If Math.Abs(Math.Sqrt((xx - Me.Center.xPix) ^ 2 + (yy - Me.Center.yPix) ^ 2) - (BaseXToPix(Radius) - BaseXToPix(0))) < CAD.TollerancePixel / 2 Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
        Dim c As Long
        ' With ColorByLayer set, 0 is written in place of the converted border color.
        If Me.ColorByLayer Then
            c = 0
        Else : c = ClassDXF2.RGBToAcad(Me.BorderColor)
        End If

        ' The branches differ only in the sign of the center y. DXF arcs run counter-clockwise, so
        ' a negative sweep, drawn back from the start, is written from start plus sweep to start.
        Dim a0 As Single = Math.Min(Me.StartAngle, Me.StartAngle + Me.SweepAngle)
        ' For start 90 and sweep -60, a0 is 30 and the arc is written from 30 to 90.
        If Not AppUtilities.IsActive Then
            DXFTarget.WriteArc(Me.Center.x, Me.Center.y, 0, Me.Radius, a0, a0 + Math.Abs(Me.SweepAngle), Me.LayerName, c)
        Else
            DXFTarget.WriteArc(Me.Center.x, -Me.Center.y, 0, Me.Radius, a0, a0 + Math.Abs(Me.SweepAngle), Me.LayerName, c)
        End If

    End Sub

    ''' <summary>
    ''' Fills the three grips. EMeasure builds new points from ComputeArcPoints, negating the angles
    ''' as Draw does, and stores p1, p3 and p2 in that order. E3Points stores P1 to P3 by reference.
    ''' </summary>
    Private Sub SetVertex()
        Dim p1, p2, p3, p4 As Coord
        Dim alfa, alfap As Double
        If Me.ArcType = EnumArcType.EMeasure Then
            GeoMath.ComputeArcPoints(Me.Center.x, Me.Center.y, Me.Radius, -Me.StartAngle, -Me.SweepAngle, p1, p2, p3, p4, alfap, alfa)
            Me.vertices(0) = New GCadPoint
            Me.vertices(0).x = p1.X
            Me.vertices(0).y = p1.Y
            Me.vertices(1) = New GCadPoint
            Me.vertices(1).x = p3.X
            Me.vertices(1).y = p3.Y
            Me.vertices(2) = New GCadPoint
            Me.vertices(2).x = p2.X
            Me.vertices(2).y = p2.Y

        Else
            Me.vertices(0) = Me.P1
            Me.vertices(1) = Me.P2
            Me.vertices(2) = Me.P3
        End If

    End Sub

    ''' <summary>
    ''' Center, P1, P2 and P3 go into new points, so moving a point of the clone leaves this arc's
    ''' points unchanged.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim arc As GCadArc
        arc = New GCadArc
        arc.Center = New GCadPoint
        arc.Center.x = Me.Center.x
        arc.Center.y = Me.Center.y
        arc.Center.z = Me.Center.z
        arc.Radius = Me.Radius
        arc.BorderColor = Me.BorderColor
        arc.FillColor = Me.FillColor
        arc.Name = Me.Name
        arc.Tag = Me.Tag
        arc.FillTexture = Me.FillTexture
        arc.FillMode = Me.FillMode
        arc.BorderWidth = Me.BorderWidth
        arc.StartAngle = Me.StartAngle
        arc.SweepAngle = Me.SweepAngle
        arc.LayerName = Me.LayerName
        arc.ArcType = Me.ArcType
        arc.P1 = CType(Me.P1.Clone, GCadPoint)
        arc.P2 = CType(Me.P2.Clone, GCadPoint)
        arc.P3 = CType(Me.P3.Clone, GCadPoint)
        arc.Visible = Me.Visible
        arc.ColorByLayer = Me.ColorByLayer
        Return arc
    End Function

    ''' <summary>
    ''' Each read rebuilds the grips and returns the same array, so for EMeasure the points from an
    ''' earlier read are replaced in the array on the next read.
    ''' </summary>
    Public Overrides ReadOnly Property Vertex() As GCadPoint()
        Get
            SetVertex()
            Return vertices
        End Get
    End Property

    ''' <summary>
    ''' Returns 1024 points starting at StartAngle, in steps of SweepAngle divided by 1024, each
    ''' Radius away from Center in drawing units. For example, a sweep of 90 gives steps of about
    ''' 0.088 degrees.
    ''' </summary>
    Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
        Get
            Dim ret() As GCadPoint
            Dim num_segments As Integer = 1024
            Dim i As Integer
            Dim ang1 As Single, dang As Double

            ' Generate the points.
            ReDim ret(num_segments - 1)

            ' Get the starting angle in radians.
            ang1 = StartAngle * Math.PI / 180

            ' Get the angle increment.
            dang = Me.SweepAngle * Math.PI / 180 / num_segments

            For i = 0 To num_segments - 1
                ret(i) = New GCadPoint
                ret(i).x = Center.x + Radius * Math.Cos(ang1)
                ret(i).y = Center.y + Radius * Math.Sin(ang1)
                ang1 = ang1 + dang
            Next i

            Return ret
        End Get
    End Property

End Class
End Namespace
