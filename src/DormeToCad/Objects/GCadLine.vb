' Models a serializable CAD line by its two endpoints. It computes the line's bounding rectangle
' and hit-tests it in pixel space. It draws itself with a GDI+ pen, either on the print graphics
' or on the CAD bitmap, builds offset copies, and exports itself to DXF. Draw and IsInside read
' the endpoints' xPix/yPix and the shared CAD instance's conversions, so the CAD references set in
' the constructor must be in place before either runs. Style state sits in fields behind
' properties, and setting Colore also clears ColorByLayer.
Imports System.Drawing.Drawing2D

Namespace DormeToCad.Objects
    <Serializable()> _
    Public Class GCadLine
        Inherits GCadObjBase

        ''' <summary>
        ''' Left out of serialization. Draw creates this pen and disposes it on each call with a
        ''' nonzero width.
        ''' </summary>
        <NonSerialized()> _
        Private pen As Pen
        Private _P0 As GCadPoint
        Private _P1 As GCadPoint
        Private _Colore As Color
        Private _DashStyle As DashStyle
        Private _StartCap As LineCap
        Private _EndCap As LineCap
        ''' <summary>
        ''' When True, _lineWidth is in screen pixels. When False, it is in drawing units, and Draw
        ''' converts it through xToPix.
        ''' </summary>
        Private _IsPixelWidth As Boolean
        Private _lineWidth As Single
        ''' <summary>
        ''' Dash lengths are in drawing units, and Draw converts them to pixels. Nothing leaves the
        ''' pen with DashStyle alone.
        ''' </summary>
        Private _DashPattern() As Single

        Public Sub New()
            MyBase.New(ClassEnum.EnumObjectType.ELine)

            Me.IsPixelWidth = True

            Me._P0 = New GCadPoint

            Me._P1 = New GCadPoint

            Me._Colore = Color.Black

            Me.LineWidth = 1

            Me.DashStyle = DashStyle.Solid

            Me._StartCap = LineCap.Round

            Me._EndCap = LineCap.Round

            ' The endpoints need the CAD reference because their xPix/yPix, read by Draw and
            ' IsInside, depend on it.
            Me._P0.CAD = AppUtilities.CadInstance

            Me._P1.CAD = AppUtilities.CadInstance

            Me.CAD = AppUtilities.CadInstance

            Me.IsPixelWidth = True
        End Sub

        Public Overrides Function Rectangle() As RectangleF
            '====================================================================
            ' Get line's rectangle
            ' Returns: RectangleF object
            '====================================================================
            Dim m_width As Double, m_height As Double, m_left As Double, m_top As Double

            ' For P0 = (5,2), P1 = (1,7) the result is (1, 2, 4, 5); the ends stay as they are.
            m_height = Math.Abs(Me._P0.y - Me._P1.y)

            m_width = Math.Abs(Me._P0.x - Me._P1.x)

            m_left = GeoMath.MinSingle(Me._P0.x, Me._P1.x)

            m_top = GeoMath.MinSingle(Me._P0.y, Me._P1.y)

            Return New RectangleF(m_left, m_top, m_width, m_height)
        End Function
        ''' <summary>
        ''' Tests only the two endpoints, not the segment body. IsInside handles the segment.
        ''' </summary>
        Public Overrides Function OnGrip(ByVal x As Double, ByVal y As Double) As GripResult
            '====================================================================
            ' second checking for grip points 
            ' returns: GripResult of the vertex that was hit
            '====================================================================
            Dim i As Integer, tGriRes As GripResult
            ' With grips hidden, tGriRes is returned without being assigned.
            If Not Me.ShowGrips Then Return tGriRes

            ' Checks P0 before P1, so when both endpoints fall under the cursor the first hit, P0,
            ' is the one reported.
            For i = 0 To Me.Vertex.Length - 1
                ' Turns grips on for the vertex so that the vertex's own OnGrip will test the
                ' point.
                Vertex(i).ShowGrips = True
                tGriRes = Vertex(i).OnGrip(x, y)
                If tGriRes.Valid Then
                    tGriRes.ObjID = Me.ID

                    ' Index 0 means P0 and 1 means P1, matching the order of Vertex.
                    tGriRes.VertIdx = i
                    Return (tGriRes)
                End If
            Next i

            ' When neither endpoint is hit, the result of the last test (P1's) comes back.
            Return (tGriRes)
        End Function
        ''' <summary>
        ''' Converts the base-unit point to pixels and tests it against the segment in pixel space
        ''' with TollerancePixel. The hit tolerance therefore stays the same on screen at any zoom.
        ''' </summary>
        Public Overrides Function IsInside(ByVal x As Single, ByVal y As Single) As Boolean
            Return AppUtilities.IsPointOnSegment(Me._P0.xPix, Me._P0.yPix, Me._P1.xPix, Me._P1.yPix, Me.BaseXToPix(x), Me.BaseYToPix(y), Me.CAD.TollerancePixel)
        End Function
        Public Function LineAngle() As Single
            Dim O As Coord, pEnd As Coord, pRef As Coord
            O = CoordHelper.GCadPntToCoord(Me.P0)

            pEnd = CoordHelper.GCadPntToCoord(Me.P1)

            pRef = CoordHelper.GCadPntToCoord(Me.P0)

            ' pRef becomes (P1.x, P0.y), which lies on the horizontal through P0. The angle at O
            ' between pEnd and pRef is the line's slope angle; for P0 = (0,0) and P1 = (3,3), pRef
            ' is (3,0).
            pRef.X = pEnd.X

            Return GeoMath.AngleAtVertex(O, pEnd, pRef)
        End Function

        Public Overrides Sub Draw()
            '======================================================================
            ' Graphic drawing for line
            '======================================================================
            Dim gp As Graphics, x1 As Single, x2 As Single, y1 As Single, y2 As Single, dashPix() As Single, j As Integer

            ' A zero width draws nothing, and that includes the grips.
            If Me.LineWidth <> 0 Then
                Me.pen = New Pen(Me._Colore)

                Me.pen.DashStyle = Me._DashStyle

                Me.pen.StartCap = Me._StartCap

                Me.pen.EndCap = Me._EndCap

                If Not Me.DashPattern Is Nothing Then

                    ReDim dashPix(DashPattern.Length - 1)

                    For j = 0 To DashPattern.Length - 1
                        ' Each dash length becomes the pixel distance between xToPix(value) and
                        ' xToPix(0), so the pattern scales with zoom. If xToPix(0) = 100 and
                        ' xToPix(2) = 140, a dash of 2 becomes 40 pixels.
                        dashPix(j) = Math.Abs(Me.CAD.xToPix(DashPattern(j)) - Me.CAD.xToPix(0))
                    Next j

                    Me.pen.DashPattern = dashPix
                End If

                If Me.IsPixelWidth Then
                    Me.pen.Width = Me.LineWidth
                Else
                    ' Uses the same xToPix difference as the dashes, so a width given in drawing
                    ' units grows and shrinks with zoom.
                    Me.pen.Width = Math.Abs(Me.CAD.xToPix(Me.LineWidth) - Me.CAD.xToPix(0))
                End If

                If Me.CAD.PrintPreview Then
                    ' PrintGr belongs to the CAD instance, which is why it is not disposed at the
                    ' end of this method.
                    gp = Me.CAD.PrintGr
                    If Me.IsPixelWidth Then
                        ' A pixel width is rescaled for the printer. A width of 2 at DpiX 96 with
                        ' PrinterScaleUser 48 gives 2 / 96 * 48 = 1.
                        Me.pen.Width = ((Me.pen.Width) / (gp.DpiX) * Me.CAD.PrinterScaleUser)
                    End If


                Else
                    ' Screen drawing goes into CAD.BMP through a new Graphics that this method
                    ' owns and disposes.
                    gp = Graphics.FromImage(Me.CAD.BMP)

                    gp.SmoothingMode = Me.CAD.DrawingCanvas.DrawSmoothingMode
                End If

                x1 = Me._P0.xPix

                y1 = Me._P0.yPix

                x2 = Me._P1.xPix

                y2 = Me._P1.yPix

                ' A line tagged "GuideLine" is drawn as an infinite line across the whole bitmap,
                ' so the stored endpoints only fix the direction.
                If Me.Tag <> "GuideLine" Then
                    gp.DrawLine(Me.pen, x1, y1, x2, y2)
                Else
                    Me.CAD.DrawLineInfinite(gp, Me.pen, x1, y1, x2, y2)
                End If

                ' Grips are drawn after the line so they sit on top. Each call resets the
                ' endpoints' Width and Color.
                If Me.ShowGrips Then
                    Me.P0.Width = 4

                    Me.P1.Width = 4

                    Me.P0.Color = Drawing.Color.Black

                    Me.P1.Color = Drawing.Color.Black

                    Me.P0.DrawGrip()

                    Me.P1.DrawGrip()
                End If

                Me.pen.Dispose()

                ' Only the Graphics created here for the bitmap is disposed.
                If Me.CAD.PrintPreview = False Then
                    gp.Dispose()
                End If

            End If
        End Sub

        Public Function Offset(ByVal size As Double) As GCadLine
            '===================================================================
            ' Offset of the line, size = distance
            ' Returns: a GcadLine object related to the original
            '===================================================================
            Dim offsetLine As GCadLine, pts(2) As Coord, pointCount As Short, offsetSide As Short, Side As Integer
            ' Starting from a clone keeps the colour, dash, caps, width and tag of the source
            ' line.
            offsetLine = CType(Me.Clone(), GCadLine)
            ' Index 0 of pts and ptg is never used. The points sit at 1 and 2, and pointCount is 2.
            pts(1).X = P0.x
            pts(1).Y = P0.y
            pts(2).X = P1.x
            pts(2).Y = P1.y
            Dim ptg(2) As Coord
            ' The sign of size picks the offset side. For example, -3 becomes an offset of 3 with
            ' Side -1.
            If size < 0 Then
                size *= -1
                Side = -1
            Else
                Side = 1
            End If

            pointCount = 2
            offsetSide = CShort(Side)
            GeoMath.ComputeOffsetPolyline(pts, pointCount, ptg, size, offsetSide)
            Side = offsetSide
            ' The offset points come back as Double and are narrowed to Single for the endpoints.
            offsetLine.P0.x = CSng(ptg(1).X)
            offsetLine.P0.y = CSng(ptg(1).Y)
            offsetLine.P1.x = CSng(ptg(2).X)
            offsetLine.P1.y = CSng(ptg(2).Y)


            Return offsetLine
        End Function
        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
            Dim Col As Long = 0
            ' Col stays 0 while the line takes its colour from the layer. Otherwise it holds
            ' Colore converted by RGBToAcad.
            If Me.ColorByLayer Then
                Col = 0
            Else
                Col = ClassDXF2.RGBToAcad(Colore)
            End If
            ' When AppUtilities.IsActive is True, both Y values are negated before export. Z is 0
            ' in both branches.
            If AppUtilities.IsActive = False Then
                DXFTarget.WriteLine_Renamed(P0.x, P0.y, 0, P1.x, P1.y, 0, Me.LayerName, Col)
            Else
                DXFTarget.WriteLine_Renamed(P0.x, -P0.y, 0, P1.x, -P1.y, 0, Me.LayerName, Col)
            End If
        End Sub

        Protected Overrides Function IsFilled() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Copies the endpoints and the dash array rather than sharing them, so editing the clone
        ''' leaves the original unchanged.
        ''' </summary>
        Public Overrides Function Clone() As Object

            Dim line As New GCadLine

            line.LineWidth = LineWidth

            line.ColorByLayer = ColorByLayer

            ' The field, not the Colore setter, so the ColorByLayer copied above stays.
            line._Colore = Colore

            line.DashStyle = DashStyle

            line.DashPattern = If(DashPattern Is Nothing, Nothing, CType(DashPattern.Clone, Single()))

            line.EndCap = EndCap

            line.Label = Label

            line.LayerName = LayerName

            line.P0 = CType(P0.Clone, GCadPoint)

            line.P1 = CType(P1.Clone, GCadPoint)

            line.pen = pen

            line.StartCap = StartCap

            line.Tag = Tag

            line.Name = Name

            line.IsPixelWidth = IsPixelWidth

            line.Visible = Visible
            Return line
        End Function

        ''' <summary>
        ''' Returns a new array on each call, but its elements are the live endpoint objects, so
        ''' moving one of them moves the line.
        ''' </summary>
        Public Overrides ReadOnly Property Vertex() As GCadPoint()
            Get
                Return New GCadPoint() {Me._P0, Me._P1}
            End Get
        End Property

        Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
            Get
                Return New GCadPoint() {Me.P0, Me.P1}
            End Get
        End Property
        Public Function MidLine() As GCadPoint
            Return GeoMath.MidpointOfPoints(Me.P0, Me.P1)
        End Function
        ''' <summary>
        ''' Returns the Euclidean length narrowed to Single. Endpoints (0,0) and (3,4) give 5.
        ''' </summary>
        Public Function Dist() As Single
            Return Math.Sqrt((Me._P1.x - Me._P0.x) ^ 2.0 + (Me._P1.y - Me._P0.y) ^ 2.0)
        End Function
        Public Property P0() As GCadPoint
            Get
                Return Me._P0
            End Get
            Set(ByVal Value As GCadPoint)

                Me._P0 = Value
            End Set
        End Property
        Public Property P1() As GCadPoint
            Get
                Return Me._P1
            End Get
            Set(ByVal Value As GCadPoint)

                Me._P1 = Value
            End Set
        End Property
        Public Property Colore() As Color
            Get
                Return Me._Colore
            End Get
            Set(ByVal Value As Color)

                Me._Colore = Value

                ' An explicit colour turns off colour-by-layer, so ToDXT exports this colour from
                ' then on.
                Me.ColorByLayer = False
            End Set
        End Property
        Public Property DashStyle() As DashStyle
            Get
                Return Me._DashStyle
            End Get
            Set(ByVal Value As DashStyle)

                Me._DashStyle = Value
            End Set
        End Property
        Public Property StartCap() As LineCap
            Get
                Return Me._StartCap
            End Get
            Set(ByVal Value As LineCap)

                Me._StartCap = Value
            End Set
        End Property
        Public Property EndCap() As LineCap
            Get
                Return Me._EndCap
            End Get
            Set(ByVal Value As LineCap)

                Me._EndCap = Value
            End Set
        End Property
        Public Property IsPixelWidth() As Boolean
            Get
                Return Me._IsPixelWidth
            End Get
            Set(ByVal Value As Boolean)

                Me._IsPixelWidth = Value
            End Set
        End Property
        Public Property LineWidth() As Single
            Get
                Return Me._lineWidth
            End Get
            Set(ByVal Value As Single)
                ' Negative widths are rejected. Zero is accepted and makes Draw skip the line.
                If (Value < 0) Then
                    Throw New System.ArgumentException("line width cannot be negative")
                End If

                Me._lineWidth = Value
            End Set
        End Property
        Public Property DashPattern() As Single()
            Get
                Return Me._DashPattern
            End Get
            Set(ByVal Value As Single())

                Me._DashPattern = Value
            End Set
        End Property
    End Class
End Namespace
