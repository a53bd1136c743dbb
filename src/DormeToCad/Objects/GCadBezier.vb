' Holds a cubic Bézier curve as two anchors and two control points, and draws it with a pen built
' from its colour, width, dash style and caps, either on the screen bitmap or on the print
' Graphics. Bounds, hit testing and DXF export all use only the straight chord between the two
' anchors, so the control points matter only when drawing. Clone copies each point, so the copy is
' independent. The public properties give direct access to the point objects and style fields that
' Draw reads.
Imports System.Drawing.Drawing2D

Namespace DormeToCad.Objects

    ''' <summary>
    '''  Bezier class
    ''' </summary>
    <Serializable()>
    Public Class GCadBezier
        Inherits GCadObjBase

        ''' <summary>
        ''' Rebuilt at the start of each Draw from the style fields below and disposed once the
        ''' curve is drawn, so it keeps nothing between calls.
        ''' </summary>
        Private _pen As Pen
        ''' <summary>
        ''' The curve runs from _StartAnchor to _EndAnchor; the two control points pull its shape
        ''' but do not lie on it.
        ''' </summary>
        Private _StartAnchor As New GCadPoint
        Private _StartControl As New GCadPoint
        Private _EndControl As New GCadPoint
        Private _EndAnchor As New GCadPoint
        Private _Colore As Color = Color.Black
        Private _BorderWidth As Single = 1
        Private _DashStyle As System.Drawing.Drawing2D.DashStyle
        Private _StartCap As System.Drawing.Drawing2D.LineCap
        Private _EndCap As System.Drawing.Drawing2D.LineCap

        ''' <summary>
        ''' A new curve draws solid, with round caps at both ends, until these are changed.
        ''' </summary>
        Public Sub New()
            MyBase.New(ClassEnum.EnumObjectType.EBezier)
            DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            _StartCap = LineCap.Round
            _EndCap = LineCap.Round
            CAD = AppUtilities.CadInstance
        End Sub

        ''' <summary>
        ''' Bounds of the anchor chord only. The anchors are swapped so that first has the smaller
        ''' x, and y takes the smaller of the two. Example: anchors (5,2) and (1,8) give x 1, y 2,
        ''' width 4, height 6. Control points are left out, so a bulging curve can reach outside
        ''' this box.
        ''' </summary>
        Public Overrides Function Rectangle() As System.Drawing.RectangleF
            Dim tmp As GCadPoint
            Dim first As GCadPoint = _StartAnchor
            Dim last As GCadPoint = _EndAnchor
            If last.x < first.x Then
                tmp = first
                first = last
                last = tmp
            End If
            Return New RectangleF(first.x, Math.Min(first.y, last.y), Math.Abs(last.x - first.x), Math.Abs(last.y - first.y))
        End Function

        ''' <summary>
        ''' Converts the base-unit point to pixels and tests it against the straight pixel segment
        ''' between the anchors, within CAD.TollerancePixel, so a click on a bulge away from that
        ''' chord misses.
        ''' </summary>
        Public Overrides Function IsInside(x As Single, y As Single) As Boolean
            Return AppUtilities.IsPointOnSegment(_StartAnchor.xPix, _StartAnchor.yPix, _EndAnchor.xPix, _EndAnchor.yPix, BaseXToPix(x), BaseYToPix(y), CAD.TollerancePixel)
        End Function

        Public Overrides Sub Draw()
            Me._pen = New Pen(_Colore)
            Me._pen.Width = _BorderWidth
            Me._pen.DashStyle = _DashStyle
            Me._pen.StartCap = _StartCap
            Me._pen.EndCap = _EndCap
            Dim g As Graphics
            ' On screen a new Graphics is made on CAD.BMP and disposed at the end. In print
            ' preview the CAD-owned PrintGr is used as it is, and the pen width is rescaled by its
            ' DpiX and CAD.PrinterScaleUser.
            If Not CAD.PrintPreview Then
                g = Graphics.FromImage(CAD.BMP)
                g.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
            Else
                g = CAD.PrintGr
                Me._pen.Width = Me._pen.Width / g.DpiX * CAD.PrinterScaleUser
            End If
            ' The pixel coordinates are held as Integer, so the curve is drawn on whole pixels.
            Dim x0 As Integer = _StartAnchor.xPix
            Dim y0 As Integer = _StartAnchor.yPix
            Dim x1 As Integer = _StartControl.xPix
            Dim y1 As Integer = _StartControl.yPix
            Dim x2 As Integer = _EndControl.xPix
            Dim y2 As Integer = _EndControl.yPix
            Dim x3 As Integer = _EndAnchor.xPix
            Dim y3 As Integer = _EndAnchor.yPix
            g.DrawBezier(_pen, x0, y0, x1, y1, x2, y2, x3, y3)
            Me._pen.Dispose()
            ' Only the two anchors get grip marks, 4 pixels wide and black; the control points
            ' show none.
            If ShowGrips Then
                StartAnchor.Width = 4
                StartAnchor.Color = Color.Black
                StartAnchor.DrawPix()
                EndAnchor.Width = 4
                EndAnchor.Color = Color.Black
                EndAnchor.DrawPix()
            End If
            If Not CAD.PrintPreview Then g.Dispose()
        End Sub


        ''' <summary>
        ''' Exports only the chord, as a single DXF line between the anchors. Colour 0 means by
        ''' layer, and y is negated when AppUtilities.IsActive.
        ''' </summary>
        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
            Dim lcolor As Long = 0
            If ColorByLayer Then
                lcolor = 0
            Else
                lcolor = ClassDXF2.RGBToAcad(Colore)
            End If

            If Not AppUtilities.IsActive Then
                DXFTarget.WriteLine_Renamed(StartAnchor.x, StartAnchor.y, 0, EndAnchor.x, EndAnchor.y, 0, LayerName, lcolor)
            Else
                DXFTarget.WriteLine_Renamed(StartAnchor.x, -StartAnchor.y, 0, EndAnchor.x, -EndAnchor.y, 0, LayerName, lcolor)
            End If
        End Sub

        Protected Overrides Function IsFilled() As Boolean
            Return False
        End Function

        Public Overrides Function OnGrip(x As Double, y As Double) As GripResult
            If ShowGrips Then

            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Each point is cloned so that moving the copy does not move this curve.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim bezier As New GCadBezier
            bezier.StartAnchor = CType(StartAnchor.Clone, GCadPoint)
            bezier.StartControl = CType(StartControl.Clone, GCadPoint)
            bezier.EndControl = CType(EndControl.Clone, GCadPoint)
            bezier.EndAnchor = CType(EndAnchor.Clone, GCadPoint)
            bezier.Colore = Colore
            bezier.ColorByLayer = ColorByLayer
            bezier.BorderWidth = BorderWidth
            bezier.DashStyle = DashStyle
            bezier.StartCap = StartCap
            bezier.EndCap = EndCap
            bezier.LayerName = LayerName
            bezier.Visible = Visible
            Return bezier
        End Function

        Public Overrides ReadOnly Property Vertex As GCadPoint()
            Get
                Return New GCadPoint() {_StartAnchor, _StartControl}
            End Get
        End Property

        Public Overrides ReadOnly Property PerimeterPoits As GCadPoint()
            Get
                Return {StartAnchor, StartControl}
            End Get
        End Property

        Property StartAnchor As GCadPoint
            Get
                Return _StartAnchor
            End Get
            Set(value As GCadPoint)
                _StartAnchor = value
            End Set
        End Property

        Property StartControl As GCadPoint
            Get
                Return _StartControl
            End Get
            Set(value As GCadPoint)
                _StartControl = value
            End Set
        End Property

        Property EndControl As GCadPoint
            Get
                Return _EndControl
            End Get
            Set(value As GCadPoint)
                _EndControl = value
            End Set
        End Property

        Property EndAnchor As GCadPoint
            Get
                Return _EndAnchor
            End Get
            Set(value As GCadPoint)
                _EndAnchor = value
            End Set
        End Property

        Property Colore As Color
            Get
                Return _Colore
            End Get
            Set(value As Color)
                ' Assigning any color turns off layer coloring; Clone copies ColorByLayer after it.
                _Colore = value
                ColorByLayer = False
            End Set
        End Property

        Property BorderWidth As Single
            Get
                Return _BorderWidth
            End Get
            Set(value As Single)
                _BorderWidth = value
            End Set
        End Property

        Property DashStyle As DashStyle
            Get
                Return _DashStyle
            End Get
            Set(value As DashStyle)
                _DashStyle = value
            End Set
        End Property

        Property StartCap As LineCap
            Get
                Return _StartCap
            End Get
            Set(value As LineCap)
                _StartCap = value
            End Set
        End Property

        Property EndCap As LineCap
            Get
                Return _EndCap
            End Get
            Set(value As LineCap)
                _EndCap = value
            End Set
        End Property

    End Class
End Namespace
