' Builds circle, text and rectangle shapes for the DirectCAD drawing, stamping each with the
' current layer name and wiring its Invalidated event to OnObjectInvalidated. The Add functions
' also set the shape's CAD back-reference and append it to _objects, so the shape stays in the
' drawing and is returned to the caller for further edits. The Draw subs build the same kind of
' shape but only invalidate it, without storing it. The AddRect overloads differ only in fill:
' left at its default, solid color, bitmap texture or gradient. A small math class wraps GeoMath
' distance and angle calls, and two debug subs touch the canvas and extents while discarding any
' error.
Imports System.Drawing.Drawing2D
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Objects

Namespace DormeToCad
Partial Public Class DirectCAD

    ''' <summary>
    ''' Creates a bitmap-filled circle on the current layer and stores it in _objects; unlike the
    ''' AddRect overloads it does not call Invalidate after adding.
    ''' </summary>
    Public Function AddCircle(x As Double, y As Double, Radius As Double, BorderColor As Color, FillTexture As String) As GCadCircle

        Dim Item = New GCadCircle

        Item.Center.x = x
        Item.Center.y = y
        Item.Radius = Radius
        Item.BorderColor = BorderColor
        Item.FillTexture = FillTexture
        Item.FillMode = ClassEnum.EnumFill.Bitmap
        Item.BorderWidth = DefaultBorderWidth
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated
        Item.CAD = Me
        _objects.Add(Item)

        Return Item

    End Function
    ''' <summary>
    ''' DrawCircle
    ''' </summary>
    Public Sub DrawCircle(g As Graphics, p As Pen, x1 As Single, y1 As Single, radius As Single)
        ' FromLTRB takes Integer bounds, so the Single values are rounded; centre (10,10) with
        ' radius 5 gives a box from 5 to 15 on each axis, a 10 by 10 square.
        Dim r = Rectangle.FromLTRB(x1 - radius, y1 - radius, x1 + radius, y1 + radius)
        g.DrawEllipse(p, r)
    End Sub

    Public Function AddText(Text As String, x As Double, y As Double, Height As Double, Angle As Single, Color As Color, Optional FontName As String = "Arial") As GCadText

        Dim Item = New GCadText

        Item.InsertPoint.y = y
        Item.InsertPoint.x = x
        Item.Color = Color
        Item.Height = Height
        Item.Angle = Angle
        ' Any font name other than "Arial" marks the text as vectorial; this flag is the only
        ' thing FontName affects.
        Item.VectorialFont = Not FontName = "Arial"
        Item.IsPixelFixed = False

        Item.Text = Text
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated
        Item.CAD = Me
        ' The GDI font is always Arial 20 whatever FontName was passed.
        Item.Font = New Font("Arial", 20)

        _objects.Add(Item)

        Return Item

    End Function

    ''' <summary>
    ''' The text is neither added to _objects nor given a CAD reference, so it reaches the drawing
    ''' only through the Invalidated handler.
    ''' </summary>
    Public Sub DrawText(Text As String, x As Double, y As Double, Height As Double, Angle As Single, Color As Color)

        Dim Item = New GCadText

        Item.InsertPoint.x = x
        Item.InsertPoint.y = y
        Item.Height = Height
        Item.Angle = Angle
        Item.Color = Color
        Item.Text = Text
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated

        Item.Invalidate()

    End Sub

    ''' <summary>
    ''' Outline-only rectangle; FillMode is not set here, so the shape keeps its default fill.
    ''' </summary>
    Public Function AddRect(x1 As Double, y1 As Double,
                            x2 As Double, y2 As Double _
                            , BorderColor As Color, Optional Angle As Single = 0) As GCadRectangle

        Dim Item = New GCadRectangle

        Item.InsertPoint.y = y1
        Item.InsertPoint.x = x1
        Item.BorderColor = BorderColor
        Item.Angle = Angle
        ' Absolute values make size independent of corner order, but the insert point is always
        ' (x1,y1): x1=10, x2=4 gives width 6 with insert x 10.
        Item.Width = Math.Abs(x2 - x1)
        Item.Height = Math.Abs(y2 - y1)
        Item.BorderWidth = DefaultBorderWidth
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated
        Item.CAD = Me
        _objects.Add(Item)
        Item.Invalidate()
        Return Item

    End Function

    ''' <summary>
    ''' Solid-fill overload; the compiler picks it over the texture overload when the sixth argument
    ''' is a Color rather than a String.
    ''' </summary>
    Public Function AddRect(x1 As Double, y1 As Double,
                     x2 As Double, y2 As Double _
                     , BorderColor As Color _
                     , FillColor As Color, Optional Angle As Single = 0) As GCadRectangle

        Dim Item = New GCadRectangle
        Item.InsertPoint.y = y1
        Item.InsertPoint.x = x1
        Item.BorderColor = BorderColor
        Item.FillColor = FillColor
        Item.FillMode = ClassEnum.EnumFill.Color
        Item.Angle = Angle
        Item.Width = Math.Abs(x2 - x1)
        Item.Height = Math.Abs(y2 - y1)
        Item.BorderWidth = DefaultBorderWidth
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated
        Item.CAD = Me
        _objects.Add(Item)
        Item.Invalidate()
        Return Item

    End Function

    ''' <summary>
    ''' Bitmap-fill overload, chosen when the sixth argument is a texture name String.
    ''' </summary>
    Public Function AddRect(x1 As Double, y1 As Double,
                        x2 As Double, y2 As Double _
                        , BorderColor As Color _
                        , FillTexture As String, Optional Angle As Single = 0) As GCadRectangle

        Dim Item = New GCadRectangle

        Item.InsertPoint.y = y1
        Item.InsertPoint.x = x1
        Item.BorderColor = BorderColor
        Item.FillTexture = FillTexture
        Item.FillMode = ClassEnum.EnumFill.Bitmap
        Item.Angle = Angle
        Item.Width = Math.Abs(x2 - x1)
        Item.Height = Math.Abs(y2 - y1)
        Item.BorderWidth = DefaultBorderWidth
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated
        Item.CAD = Me
        _objects.Add(Item)
        Item.Invalidate()
        Return Item
    End Function

    ''' <summary>
    ''' Gradient overload; it takes no Angle, so the rectangle keeps its default angle.
    ''' </summary>
    Public Function AddRect(x1 As Double, y1 As Double,
                        x2 As Double, y2 As Double _
                        , BorderColor As Color _
                        , GradientColor1 As Color,
                        GradientColor2 As Color,
                        GradientMode As System.Drawing.Drawing2D.LinearGradientMode) As GCadRectangle

        Dim Item = New GCadRectangle

        Item.InsertPoint.y = y1
        Item.InsertPoint.x = x1
        Item.GradientMode = GradientMode
        Item.BorderColor = BorderColor
        Item.GradientColor1 = GradientColor1
        Item.GradientColor2 = GradientColor2
        Item.FillMode = ClassEnum.EnumFill.Gradient
        Item.Width = Math.Abs(x2 - x1)
        Item.Height = Math.Abs(y2 - y1)
        Item.BorderWidth = DefaultBorderWidth
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated
        Item.CAD = Me
        _objects.Add(Item)
        Item.Invalidate()
        Return Item

    End Function

    ''' <summary>
    ''' Like AddRect but not stored in _objects and given no CAD reference; only Invalidate passes
    ''' it on.
    ''' </summary>
    Public Sub DrawRect(x1 As Double, y1 As Double,
                        x2 As Double, y2 As Double, Color As Color, Optional Angle As Single = 0)

        Dim Item = New GCadRectangle

        Item.InsertPoint.x = x1
        Item.InsertPoint.y = y1
        Item.BorderColor = Color
        Item.Angle = Angle
        Item.Width = Math.Abs(x2 - x1)
        Item.Height = Math.Abs(y2 - y1)
        Item.BorderWidth = DefaultBorderWidth
        Item.LayerName = CurrentLayer.LayerName
        AddHandler Item.Invalidated, AddressOf OnObjectInvalidated

        Item.Invalidate()

    End Sub

    Public Class _GCadMath
        ''' <summary>
        ''' Straight-line distance between the x and y coordinates of two points.
        ''' </summary>
        Public Function Distance2D(p1 As GCadPoint, p2 As GCadPoint) As Double

            Return GeoMath.DistanceSingle(p1.x, p1.y, p2.x, p2.y)

        End Function

        Public Function GetAngle(ln As GCadLine) As Single
            ' The third point takes P1's x and P0's y, forming a right-angle corner with the
            ' endpoints; for P0=(0,0) and P1=(3,4) it is (3,0).
            Return GeoMath.DirectionAngle(New System.Drawing.PointF(ln.P0.x, ln.P0.y), New System.Drawing.PointF(ln.P1.x, ln.P1.y), New System.Drawing.PointF(ln.P1.x, ln.P0.y))
        End Function

    End Class

    ''' <summary>
    ''' Groups the shape list and the layer list into a single serializable unit.
    ''' </summary>
    <Serializable()> Private Class ObjectsBuffer
        Public Shapes As List(Of GCadObjBase)
        Public Layers As List(Of GCadLayer)

    End Class

#Region "Debug Functions"

    ''' <summary>
    ''' Recomputes the drawing extents; any exception from the canvas or ComputeExtents is caught
    ''' and discarded.
    ''' </summary>
    Public Sub DebugDrawStatus(context As String)
        Try
            If Me.DrawingCanvas IsNot Nothing Then
                Dim info As String = "WAVE DRAW IN " & Me.DrawingCanvas.Tag
            End If

            Me.ComputeExtents()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only reads the canvas Tag into a local string; any exception is discarded.
    ''' </summary>
    Public Sub DebugMouseStatus(context As String, x As Integer, y As Integer)

        Try

            If Me.DrawingCanvas IsNot Nothing Then
                Dim info As String = "WAVE MOUSE! S:" & Me.DrawingCanvas.Tag
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
End Namespace
