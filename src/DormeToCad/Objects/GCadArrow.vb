Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Dormeto.xDirectCad.DormeToCad.Objects.ClassEnum

Namespace DormeToCad.Objects

    ''' <summary>
    ''' Freccia
    ''' </summary>
    <Serializable()>
    Public Class GCadArrow
        Inherits GCadObjBase

        ''' <summary>
        ''' Endpoints in drawing units; the bounding box is spanned by these two points alone.
        ''' </summary>
        Friend StartPoint As New GCadPoint
        Friend EndPoint As New GCadPoint
        ''' <summary>
        ''' Head at EndPoint: 0 a filled triangle, any other value an open head of two strokes.
        ''' ArrowSize is the head length in drawing units; the head is 2/3 of it wide.
        ''' </summary>
        Friend ArrowModel As Integer = 0
        Friend ArrowSize As Double = 0

        Friend BorderColor As Color = Color.Black
        Friend Width As Single = 1

        Public Sub New()
            MyBase.New(EnumObjectType.EArrow)
            CAD = AppUtilities.CadInstance
        End Sub

        Public Overrides Function OnGrip(x As Double, y As Double) As GripResult
            If ShowGrips Then
                For i As Integer = 0 To 1
                    Vertex(i).ShowGrips = True
                    OnGrip = Vertex(i).OnGrip(x, y)
                    If OnGrip.Valid Then
                        OnGrip.ObjID = ID
                        OnGrip.VertIdx = i
                        Return OnGrip
                    End If
                Next
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Bounding box of the two endpoints, normalized so width and height are never negative.
        ''' Example: start (1,5) and end (4,2) give x 1, y 2, width 3, height 3.
        ''' </summary>
        Public Overrides Function Rectangle() As RectangleF
            Dim x1, y1, x2, y2 As Single

            x1 = StartPoint.x
            x2 = x1
            y1 = StartPoint.y
            y2 = y1

            If EndPoint.x < x1 Then x1 = EndPoint.x
            If EndPoint.x > x2 Then x2 = EndPoint.x
            If EndPoint.y < y1 Then y1 = EndPoint.y
            If EndPoint.y > y2 Then y2 = EndPoint.y

            ' The Rectangle constructor takes integers, so the corners are rounded to whole units
            ' before the result widens to RectangleF.
            Return New Rectangle(x1, y1, Math.Abs(x2 - x1), Math.Abs(y2 - y1))
        End Function

        ''' <summary>
        ''' The tip (EndPoint) and the two back corners of the head, ArrowSize behind the tip and
        ''' ArrowSize / 3 either side of the shaft, as the dimension arrows are built.
        ''' </summary>
        Private Function HeadPoints() As GCadPoint()
            Dim a As Double = Math.Atan2(EndPoint.y - StartPoint.y, EndPoint.x - StartPoint.x)
            Dim bx As Double = EndPoint.x - ArrowSize * Math.Cos(a), by As Double = EndPoint.y - ArrowSize * Math.Sin(a)
            Dim h As Double = ArrowSize / 3
            Return {EndPoint, New GCadPoint(bx - h * Math.Sin(a), by + h * Math.Cos(a), 0), New GCadPoint(bx + h * Math.Sin(a), by - h * Math.Cos(a), 0)}
        End Function

        Public Overrides Sub Draw()
            Dim g As Graphics
            ' The print Graphics belongs to CAD and stays open; the screen one is disposed here.
            If CAD.PrintPreview Then
                g = CAD.PrintGr
            Else
                g = Graphics.FromImage(CAD.BMP)
                g.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
            End If
            Dim h As GCadPoint() = HeadPoints()
            Dim pts As PointF() = {New PointF(h(1).xPix, h(1).yPix), New PointF(h(0).xPix, h(0).yPix), New PointF(h(2).xPix, h(2).yPix)}
            Using pen As New Pen(BorderColor, Width), brush As New SolidBrush(BorderColor)
                If CAD.PrintPreview Then pen.Width = Width / g.DpiX * CAD.PrinterScaleUser
                g.DrawLine(pen, StartPoint.xPix, StartPoint.yPix, EndPoint.xPix, EndPoint.yPix)
                If ArrowModel = 0 Then g.FillPolygon(brush, pts) Else g.DrawLines(pen, pts)
            End Using
            ' Grips are drawn as the line's are: 4 pixels, black.
            If ShowGrips Then
                For Each p As GCadPoint In Vertex
                    p.Width = 4
                    p.Color = Color.Black
                    p.DrawGrip()
                Next
            End If
            If Not CAD.PrintPreview Then g.Dispose()
        End Sub

        Protected Overrides Function IsFilled() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Copies geometry, arrow model and size, style, layer and visibility into a new arrow.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim Arrow As New GCadArrow
            Arrow.StartPoint = CType(StartPoint.Clone, GCadPoint)
            Arrow.EndPoint = CType(EndPoint.Clone, GCadPoint)
            Arrow.ArrowModel = ArrowModel
            Arrow.ArrowSize = ArrowSize
            Arrow.BorderColor = BorderColor
            Arrow.Width = Width
            Arrow.LayerName = LayerName
            Arrow.Visible = Visible
            Arrow.ColorByLayer = ColorByLayer
            Return Arrow
        End Function

        ''' <summary>
        ''' Writes the shaft and the head as lines; a filled head is written closed. Colour 0 means
        ''' by layer, and y is negated when AppUtilities.IsActive, as in the other ToDXT methods.
        ''' </summary>
        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
            Dim c As Long = If(ColorByLayer, 0, ClassDXF2.RGBToAcad(BorderColor))
            Dim s As Integer = If(AppUtilities.IsActive, -1, 1)
            Dim h As GCadPoint() = HeadPoints()
            Dim ends As GCadPoint() = {StartPoint, EndPoint, h(1), h(0), h(0), h(2), h(2), h(1)}
            For i As Integer = 0 To If(ArrowModel = 0, 6, 4) Step 2
                DXFTarget.WriteLine_Renamed(ends(i).x, s * ends(i).y, 0, ends(i + 1).x, s * ends(i + 1).y, 0, LayerName, c)
            Next
        End Sub

        ''' <summary>
        ''' The live end points, so moving a grip moves the arrow.
        ''' </summary>
        Public Overrides ReadOnly Property Vertex() As GCadPoint()
            Get
                Return New GCadPoint() {StartPoint, EndPoint}
            End Get
        End Property

        Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
            Get
                Return New GCadPoint() {StartPoint, EndPoint}
            End Get
        End Property

    End Class
End Namespace
