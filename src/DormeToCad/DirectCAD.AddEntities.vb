' Creates drawing entities (points, lines, Bézier curves and polygons) and either keeps them in
' _objects or draws them once without keeping them. Each Add method builds the object, tags it
' with the current layer's name, subscribes OnObjectInvalidated to its Invalidated event, sets its
' CAD back-reference, appends it to _objects and returns it so the caller can adjust it further.
' The Draw methods build the same kind of object and attach the handler, but call Invalidate at
' once and never add it to _objects. Clone builds a second DirectCAD on a canvas and copies this
' instance's view settings, layers, points and lines into it. Every Add and Draw method reads
' CurrentLayer.LayerName, so a current layer must be set before any of them is called.
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad.Objects.ClassEnum

Namespace DormeToCad
Partial Public Class DirectCAD

    'Variabili Private



    Public Function Clone(dcUserControl As Canvas) As DirectCAD
        ' The new instance takes its rectangle from the canvas position and size, and takes
        ' License, BackColor and ShowRulers from this instance.
        Dim rect As New Rectangle(New Point(dcUserControl.Left, dcUserControl.Top), New Size(dcUserControl.Width, dcUserControl.Height))
        Dim NewCad = New DirectCAD(License, dcUserControl, rect, BackColor, ShowRulers)
        NewCad.Init(dcUserControl)

        ' Copies the drawing bounds first and then the pixel rectangle, and calls SetViewPort only
        ' after both are set.
        NewCad.SetBoxWindow(DrawingBounds.Left, DrawingBounds.Top, DrawingBounds.Right, DrawingBounds.Bottom)
        NewCad.SetBoxViewPort(PixelRect)
        NewCad.SetViewPort()

        ' Clears the new instance's layers so its layer list ends up with exactly this instance's
        ' entries, in the same order.
        NewCad.Layers.Clear()
        For Each layer As GCadLayer In Layers
            NewCad.Layers.Add(layer)
        Next
        ' NewDocument(False) runs after the layers are copied and before any object is added.
        NewCad.NewDocument(False)
        ' Only objects of type EPoint and ELine are cloned, and any other type, such as a Bézier
        ' or polygon, is skipped. The clones go straight into _objects without an Invalidated
        ' handler or a CAD assignment.
        For Each obj As GCadObjBase In _objects
            If obj.Type = EnumObjectType.EPoint Then
                Dim p = CType(obj, GCadPoint)
                NewCad._objects.Add(p.Clone())
            End If
            If obj.Type = EnumObjectType.ELine Then
                Dim p = CType(obj, GCadLine)
                NewCad._objects.Add(p.Clone())
            End If
        Next
        Return NewCad
    End Function


    ''' <summary>
    ''' The width is kept in drawing units because IsWidthPixel stays unset, and the point's Aspect
    ''' comes from PointAspectDefault.
    ''' </summary>
    Public Function AddPoint(ByVal x As Single, ByVal y As Single, ByVal color As Color, ByVal width As Single) As GCadPoint
        Dim Pnt = New GCadPoint
        Pnt.x = x
        Pnt.y = y
        Pnt.Color = color
        Pnt.Width = width
        Pnt.LayerName = CurrentLayer.LayerName
        Pnt.Aspect = PointAspectDefault
        Pnt.CAD = Me

        ' The handler routes any later Invalidated event on this point to this DirectCAD instance.
        AddHandler Pnt.Invalidated, AddressOf OnObjectInvalidated
        _objects.Add(Pnt)

        Return Pnt
    End Function

    ''' <summary>
    ''' Same as AddPoint, except that IsWidthPixel is set to True so the width is flagged as
    ''' pixel-based.
    ''' </summary>
    Public Function AddPointPx(ByVal x As Single, ByVal y As Single, ByVal color As Color, ByVal width As Single) As GCadPoint
        Dim Pnt = New GCadPoint
        Pnt.x = x
        Pnt.y = y
        Pnt.Color = color
        Pnt.Width = width
        Pnt.IsWidthPixel = True
        Pnt.LayerName = CurrentLayer.LayerName
        Pnt.Aspect = PointAspectDefault
        AddHandler Pnt.Invalidated, AddressOf OnObjectInvalidated
        Pnt.CAD = Me
        _objects.Add(Pnt)
        Return Pnt
    End Function

    ''' <summary>
    ''' Builds a temporary point, attaches the handler and calls Invalidate on it. The point is not
    ''' stored in _objects, and neither CAD nor Aspect is set.
    ''' </summary>
    Public Sub DrawPoint(ByVal x As Single, ByVal y As Single, ByVal color As Color, ByVal width As Single)
        Dim Pnt = New GCadPoint With {
                .x = x,
                .y = y,
                .Color = color,
                .Width = width,
                .LayerName = CurrentLayer.LayerName}

        AddHandler Pnt.Invalidated, AddressOf OnObjectInvalidated
        Pnt.Invalidate()
    End Sub

    Public Sub DrawPointPx(ByVal x As Single, ByVal y As Single, ByVal color As Color, ByVal width As Single)
        Dim Pnt = New GCadPoint With {
                .x = x,
                .y = y,
                .Color = color,
                .Width = width,
                .IsWidthPixel = True,
                .LayerName = CurrentLayer.LayerName}

        AddHandler Pnt.Invalidated, AddressOf OnObjectInvalidated
        Pnt.Invalidate()
    End Sub
    ''' <summary>
    ''' Width comes from DefaultBorderWidth and dash style from the instance's DashStyle. Caps
    ''' follow LineCapMode: 1 puts an arrow at the start, 2 at the end and 3 at both ends, so
    ''' LineCapMode = 2 gives only EndCap = ArrowAnchor, and any other value leaves the caps as they
    ''' are.
    ''' </summary>
    Public Function AddLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal Color As Color) As GCadLine

        Dim g = New GCadLine
        g.P0.x = x1
        g.P0.y = y1
        g.P1.x = x2
        g.P1.y = y2
        g.Colore = Color
        g.LineWidth = DefaultBorderWidth
        g.DashStyle = DashStyle
        g.LayerName = CurrentLayer.LayerName
        Select Case LineCapMode
            Case 1
                g.StartCap = Drawing2D.LineCap.ArrowAnchor
            Case 2
                g.EndCap = Drawing2D.LineCap.ArrowAnchor
            Case 3
                g.StartCap = Drawing2D.LineCap.ArrowAnchor
                g.EndCap = Drawing2D.LineCap.ArrowAnchor
        End Select
        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.CAD = Me
        _objects.Add(g)
        Return g
    End Function
    ''' <summary>
    ''' A temporary line that gets no dash style, no caps and no CAD, is not stored, and is
    ''' invalidated at once.
    ''' </summary>
    Public Sub DrawLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal Color As Color)
        Dim g = New GCadLine
        g.P0.x = x1
        g.P0.y = y1
        g.P1.x = x2
        g.P1.y = y2
        g.Colore = Color
        g.LineWidth = DefaultBorderWidth
        g.LayerName = CurrentLayer.LayerName

        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.Invalidate()
    End Sub
    ''' <summary>
    ''' The eight coordinates are taken in order as start anchor, start control, end control and end
    ''' anchor.
    ''' </summary>
    Public Function AddBezier(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double, ByVal BorderColor As Color) As GCadBezier
        Dim g = New GCadBezier()
        g.StartAnchor.x = x1
        g.StartAnchor.y = y1
        g.StartControl.x = x2
        g.StartControl.y = y2
        g.EndControl.x = x3
        g.EndControl.y = y3
        g.EndAnchor.x = x4
        g.EndAnchor.y = y4
        g.Colore = BorderColor
        g.BorderWidth = DefaultBorderWidth
        g.LayerName = CurrentLayer.LayerName
        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.CAD = Me
        _objects.Add(g)
        Return g
    End Function
    ''' <summary>
    ''' Builds a polygon flagged IsBezier rather than a GCadBezier, with vertices added in array
    ''' order and the curve form set by BezierType. An empty array gives a polygon with no vertices.
    ''' </summary>
    Public Function AddBezier(pt() As GCadPoint, BorderColor As Color, BezierType As EnumBezierType) As GCadPoligon
        Dim g = New GCadPoligon
        For i As Integer = 0 To pt.Length - 1
            g.AddVertex(pt(i))
        Next
        g.IsBezier = True
        g.BorderColor = BorderColor
        g.BezierType = BezierType
        g.BorderWidth = DefaultBorderWidth
        g.LayerName = CurrentLayer.LayerName
        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.CAD = Me
        _objects.Add(g)
        Return g
    End Function
    ''' <summary>
    ''' The array y is indexed using x's length, so y must have at least as many elements as x. Each
    ''' vertex gets z = 0. FillColor is set to White, but FillMode None means no fill is used.
    ''' </summary>
    Public Function AddPolyGon(ByVal x() As Double, ByVal y() As Double, ByVal BorderColor As Color) As GCadPoligon
        Dim g = New GCadPoligon
        Dim ubound As Integer = (x.Length - 1)
        Dim i As Integer = 0
        Do While (i <= ubound)
            g.AddVertex(x(i), y(i), 0)
            i = (i + 1)
        Loop
        g.BorderColor = BorderColor
        g.FillMode = EnumFill.None
        g.FillColor = Color.White
        g.BorderWidth = DefaultBorderWidth
        g.LayerName = CurrentLayer.LayerName
        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.CAD = Me
        _objects.Add(g)

        Return g
    End Function
    ''' <summary>
    ''' The fill starts as EnumFill.Color and switches to Bitmap only when the file at the given
    ''' path exists. For example, a missing path leaves a solid color fill, and FillColor is not set
    ''' here.
    ''' </summary>
    Public Function AddPolyGon(ByVal x() As Double, ByVal y() As Double, ByVal borderColor As Color, ByRef Bitmap As String) As GCadPoligon
        Dim g = New GCadPoligon
        Dim ubound As Integer = (x.Length - 1)
        Dim i As Integer = 0
        Do While (i <= ubound)
            g.AddVertex(x(i), y(i), 0)
            i = (i + 1)
        Loop
        g.BorderColor = borderColor
        g.FillMode = EnumFill.Color
        If System.IO.File.Exists(Bitmap) Then
            g.FillTexture = Bitmap
            g.FillMode = EnumFill.Bitmap
        End If
        g.BorderWidth = DefaultBorderWidth

        g.LayerName = CurrentLayer.LayerName
        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.CAD = Me
        _objects.Add(g)
        Return g
    End Function
    ''' <summary>
    ''' Same vertex rules as the other overloads, here with a solid fill in the given FillColor.
    ''' </summary>
    Public Function AddPolyGon(ByVal x() As Double, ByVal y() As Double, ByVal borderColor As Color, ByVal FillColor As Color) As GCadPoligon
        Dim g = New GCadPoligon
        Dim ubound As Integer = (x.Length - 1)
        Dim i As Integer = 0
        Do While (i <= ubound)
            g.AddVertex(x(i), y(i), 0)
            i = (i + 1)
        Loop
        g.BorderColor = borderColor
        g.FillMode = EnumFill.Color
        g.FillColor = FillColor
        g.BorderWidth = DefaultBorderWidth
        g.LayerName = CurrentLayer.LayerName
        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.CAD = Me
        _objects.Add(g)
        Return g
    End Function


    ''' <summary>
    ''' Fills with a linear gradient running from GradientColor1 to GradientColor2 in the direction
    ''' given by GradientMode.
    ''' </summary>
    Public Function AddPolyGon(ByVal x() As Double, ByVal y() As Double, ByVal BorderColor As Color, ByVal GradientColor1 As Color, ByVal GradientColor2 As Color, ByVal GradientMode As Drawing2D.LinearGradientMode) As GCadPoligon
        Dim g = New GCadPoligon
        Dim ubound As Integer = (x.Length - 1)
        Dim i As Integer = 0
        Do While (i <= ubound)
            g.AddVertex(x(i), y(i), 0)
            i = (i + 1)
        Loop
        g.BorderColor = BorderColor
        g.FillMode = EnumFill.Gradient
        g.GradientColor1 = GradientColor1
        g.GradientColor2 = GradientColor2
        g.GradientMode = GradientMode
        g.BorderWidth = DefaultBorderWidth
        g.LayerName = CurrentLayer.LayerName
        AddHandler g.Invalidated, AddressOf OnObjectInvalidated
        g.CAD = Me
        _objects.Add(g)


        Return g
    End Function
End Class

End Namespace
