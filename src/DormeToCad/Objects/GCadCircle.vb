' Models a circle for the drawing canvas, kept as a center point and a radius in base units and
' converted to pixels only when it is drawn or hit-tested. Draw picks the target surface (the
' shared print graphics in print preview, otherwise a Graphics over the shared bitmap), then fills
' according to FillMode and strokes the border. Vertex supplies two grip points: the center and a
' point on the right edge. Draw and OnGrip both use these points, and OnGrip reports which one was
' hit. ToDXT exports the circle to DXF, Clone copies its properties into a new instance, and
' PerimeterPoits approximates the outline with a polygon.
Option Explicit On
Option Infer On
Imports System.Drawing.Drawing2D

Namespace DormeToCad.Objects
<Serializable>
Public Class GCadCircle
    Inherits GCadObjBase

    Property Center As GCadPoint

    Property Radius As Single

    Property BorderColor As System.Drawing.Color

    Property FillColor As System.Drawing.Color

    Property FillTexture As String

    Property FillMode As ClassEnum.EnumFill

    Property BorderWidth As Single

    Property Transparency As Single

    Property GradientColor1 As Color

    Property GradientColor2 As Color

    Property GradientMode As LinearGradientMode

    ''' <summary>
    ''' Defaults give a zero-radius circle at the origin with no fill; Transparency 100 means fully
    ''' opaque, because the fill code multiplies it by 2.55 to get alpha 255.
    ''' </summary>
    Sub New()
        MyBase.New(ClassEnum.EnumObjectType.ECircle)
        ' Every later drawing and hit-test call reads the canvas state through this CAD reference.
        CAD = AppUtilities.CadInstance
        _FillTexture = ""
        _Radius = 0.0F
        _Center = New GCadPoint With {
            .X = 0,
            .Y = 0,
            .Z = 0.0F
        }
        _FillMode = ClassEnum.EnumFill.None
        _GradientMode = LinearGradientMode.Horizontal
        _BorderWidth = 1
        _GradientColor1 = Color.Blue
        _GradientColor2 = Color.Red
        _BorderColor = Color.Black
        _FillColor = Color.White
        _Transparency = 100.0F
    End Sub

    ''' <summary>
    ''' Bounding square in base units; for example, center (10,5) with radius 3 gives (7,2,6,6).
    ''' </summary>
    Public Overrides Function Rectangle() As RectangleF

        Return New RectangleF(_Center.X - _Radius, _Center.Y - _Radius, 2 * _Radius, 2 * _Radius)

    End Function

    ''' <summary>
    ''' The circle's pixel box, the same square Draw fills.
    ''' </summary>
    Public Overrides Function RectangleDrawn() As RectangleF
        ' Subtracting the pixel position of 0 removes the origin offset so only the scale is kept,
        ' and Abs keeps the result positive if the axis runs backwards.
        Dim r As Single = Math.Abs(BaseXToPix(_Radius) - BaseXToPix(0.0#))
        Return New RectangleF(_Center.xPix - r, _Center.yPix - r, 2 * r, 2 * r)
    End Function

    Public Overrides Sub Draw()

        Dim x1 As Single = _Center.xPix
        Dim y1 As Single = _Center.yPix
        Dim r As Single = (Math.Abs(BaseXToPix(_Radius) - BaseXToPix(0.0#)))
        Dim borderPen As Drawing.Pen

        borderPen = New Drawing.Pen(_BorderColor, BorderWidth)

        Dim rec As New RectangleF(x1 - r, y1 - r, 2 * r, 2 * r)

        Dim g As Graphics

        ' The print graphics belongs to CAD and is not disposed here; the bitmap Graphics is
        ' created here and is disposed at the end of Draw. Pen width is converted by printer dpi
        ' and user scale.
        If CAD.PrintPreview Then
            g = CAD.PrintGr
            borderPen.Width = (_BorderWidth / g.DpiX) * CAD.PrinterScaleUser
        Else
            g = Graphics.FromImage(CAD.BMP)
            g.SmoothingMode = (CAD.DrawingCanvas.DrawSmoothingMode)
        End If

        ' In the filled cases the fill paints over this stroke, which is why each case draws the
        ' border again after filling.
        g.DrawEllipse(borderPen, rec)

        Select Case FillMode
            Case ClassEnum.EnumFill.None
                g.DrawEllipse(borderPen, rec)
                Call borderPen.Dispose()
            Case ClassEnum.EnumFill.Bitmap
                Dim _bitImage As Drawing.Bitmap
                ' The file bitmap is copied and then released, so the texture file is not held
                ' open after the Using block.
                Using _File As New Drawing.Bitmap(FillTexture)
                    _bitImage = New Drawing.Bitmap(_File)
                End Using
                Dim mybrush As Drawing.TextureBrush = New Drawing.TextureBrush(_bitImage)
                ' For values below 100, a color matrix multiplies alpha by Transparency/100 (for
                ' example, 40 gives alpha × 0.4). The texture is redrawn onto a white-cleared copy
                ' and the brush is rebuilt from that copy.
                If Transparency <> 100.0F Then
                    Dim bmp As Bitmap = _bitImage.Clone()
                    Dim myimageattributes As Imaging.ImageAttributes
                    Dim myimageadjustedtype As Imaging.ColorAdjustType = Imaging.ColorAdjustType.Bitmap
                    Dim myColorMatrixElements As Single()()
                    Dim myColorMatrix As Imaging.ColorMatrix

                    ' Create a new color matrix.
                    myColorMatrixElements = {New Single() {1.0F, 0, 0, 0, 0},
                        New Single() {0, 1.0F, 0, 0, 0},
                        New Single() {0, 0, 1.0F, 0, 0},
                        New Single() {0, 0, 0, Transparency / 100.0F, 0},
                        New Single() {0, 0, 0, 0, 1.0F}}

                    myColorMatrix = New Imaging.ColorMatrix(myColorMatrixElements)
                    myimageattributes = New Imaging.ImageAttributes()

                    ' Set color matrix.
                    myimageattributes.SetColorMatrix(myColorMatrix, Imaging.ColorMatrixFlag.[Default], myimageadjustedtype)

                    Dim grTrasp As Drawing.Graphics = Graphics.FromImage(bmp)
                    grTrasp.Clear(Color.White)
                    grTrasp.DrawImage(_bitImage, New Drawing.Rectangle(0, 0, _bitImage.Width, _bitImage.Height), 0, 0, _bitImage.Width, _bitImage.Height, GraphicsUnit.Pixel, myimageattributes)
                    grTrasp.Dispose()
                    myimageattributes.Dispose()
                    mybrush.Dispose()
                    mybrush = New TextureBrush(bmp)
                    bmp.Dispose()
                End If

                Dim textureShift As New Matrix
                ' Anchoring the texture at the center's pixel position makes the pattern move with
                ' the circle instead of staying fixed to the canvas.
                textureShift.Translate((Vertex(0).xPix), (Vertex(0).yPix))
                mybrush.MultiplyTransform(textureShift)
                Dim sclX, sclY As Single

                sclX = 1.0
                sclY = 1.0

                borderPen = New Pen(BorderColor)

                borderPen.Width = BorderWidth

                If CAD.PrintPreview Then
                    borderPen.Width = (borderPen.Width / g.DpiX) * CAD.PrinterScaleUser
                    ' In print preview the texture is scaled by this constant factor on both axes,
                    ' alongside the pen width conversion.
                    sclX = 0.26458332F
                    sclY = 0.26458332F
                    mybrush.ScaleTransform(sclX, sclY)
                End If

                g.FillEllipse(mybrush, rec)
                g.DrawEllipse(borderPen, rec)
                borderPen.Dispose()
                mybrush.Dispose()
                _bitImage.Dispose()
            Case ClassEnum.EnumFill.Color

                ' Alpha is Transparency × 2.55 converted to an integer; for example, 100 gives 255
                ' and 50 gives 127.5, which rounds to 128.
                Dim bufferFill As New Drawing.SolidBrush(Drawing.Color.FromArgb(_Transparency * 2.55, FillColor))
                borderPen = New Drawing.Pen(BorderColor)
                borderPen.Width = BorderWidth
                If CAD.PrintPreview Then
                    borderPen.Width = (borderPen.Width / g.DpiX) * CAD.PrinterScaleUser
                End If
                g.FillEllipse(bufferFill, rec)
                g.DrawEllipse(borderPen, rec)
                borderPen.Dispose()
                bufferFill.Dispose()
            Case ClassEnum.EnumFill.Gradient


                ' The gradient spans RectangleDrawn, the same square as rec, so the two colors run
                ' edge to edge across the circle.
                Dim mybrush As Drawing.Drawing2D.LinearGradientBrush = New Drawing.Drawing2D.LinearGradientBrush(RectangleDrawn, Drawing.Color.FromArgb(_Transparency * 2.55, _GradientColor1), Drawing.Color.FromArgb(_Transparency * 2.55, _GradientColor2), _GradientMode)

                borderPen = New Drawing.Pen(BorderColor)
                borderPen.Width = BorderWidth
                If CAD.PrintPreview Then
                    borderPen.Width = (borderPen.Width / g.DpiX) * CAD.PrinterScaleUser
                End If

                ' Anti-aliasing is set on whichever Graphics is in use, including the shared print
                ' graphics.
                g.SmoothingMode = SmoothingMode.AntiAlias

                g.FillEllipse(mybrush, rec)
                g.DrawEllipse(borderPen, rec)
                borderPen.Dispose()
                mybrush.Dispose()
        End Select


        ' Grips are drawn in black at both Vertex points, the center and the right-edge point.
        If ShowGrips Then

            Dim cnt As Int32
            Dim verts As GCadPoint() = Vertex

            For cnt = 0 To verts.Length - 1
                verts(cnt).Color = Color.Black
                verts(cnt).DrawGrip()
            Next
        End If
        If CAD.PrintPreview = False Then
            g.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Every fill mode except None counts as filled.
    ''' </summary>
    Protected Overrides Function IsFilled() As Boolean

        Select Case FillMode

            Case ClassEnum.EnumFill.None

                Return False

        End Select
        Return True

    End Function

    ''' <summary>
    ''' Index 0 is the center and index 1 is (Center.X + Radius, Center.Y); for example, center
    ''' (2,3) with radius 4 gives (6,3). OnGrip reports these indexes as VertIdx.
    ''' </summary>
    Public Overrides ReadOnly Property Vertex As GCadPoint()

        Get
            Dim Vert(1) As GCadPoint
            Vert(0) = New GCadPoint
            Vert(0).Width = 8.0F
            Vert(0) = _Center
            Vert(1) = New GCadPoint
            Vert(1).Width = 8.0F
            Vert(1).X = Vert(0).X + _Radius
            Vert(1).Y = Vert(0).Y
            Vertex = Vert
        End Get

    End Property

    ''' <summary>
    ''' A color of 0 is written when the color comes from the layer; otherwise the border color is
    ''' converted with RGBToAcad. Z is always written as 0.
    ''' </summary>
    Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)

        Dim lcolor As Long = 0&


        If ColorByLayer = True Then
            lcolor = 0&
        Else
            lcolor = ClassDXF2.RGBToAcad(BorderColor)
        End If

        ' When AppUtilities.IsActive is True, Y is negated before writing.
        If AppUtilities.IsActive = False Then
            DXFTarget.WriteCircle(Me.Center.X, Me.Center.Y, 0.0#, Me.Radius, Me.LayerName, lcolor)
        Else
            DXFTarget.WriteCircle(Me.Center.X, -Me.Center.Y, 0.0#, Me.Radius, Me.LayerName, lcolor)
        End If

    End Sub

    Public Overrides Function IsInside(x As Single, y As Single) As Boolean

        ' Only points near the outline count, not the interior. The distance from the point to the
        ' center in pixels minus the pixel radius is compared with half the tolerance. For
        ' example, with radius 50 px and tolerance 10 px, a point 53 px from the center gives 3 <
        ' 5, which is True; the center itself gives 50, which is False.
        Dim distanceToOutline = Math.Abs((Math.Sqrt((Math.Pow((BaseXToPix(x) - Me.Center.xPix()), 2.0) + Math.Pow((BaseYToPix(y) - Me.Center.yPix()), 2.0))) - (BaseXToPix(Me.Radius) - BaseXToPix(0.0#))))
        If distanceToOutline < (CAD.TollerancePixel / 2) Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Overrides Function OnGrip(x As Double, y As Double) As GripResult

        ' With grips hidden no grip can be hit, so Nothing is returned.
        If ShowGrips = False Then Return Nothing

        Dim verts() As GCadPoint
        Dim out As GripResult
        Dim v As Integer

        verts = Vertex

        ' The first vertex reporting a valid hit is tagged with this object's ID and its index. If
        ' none is valid, the result from the last vertex is returned.
        For v = 0 To verts.Length - 1

            verts(v).ShowGrips = True

            out = verts(v).OnGrip(x, y)

            If out.Valid Then

                out.ObjID = Me.ID
                out.VertIdx = v

                Exit For

            End If

        Next v

        Return out

    End Function

    ''' <summary>
    ''' Center is cloned rather than shared, so moving the copy leaves the original in place; ID is
    ''' not copied.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim copy As New GCadCircle
        copy.Center = Me.Center.Clone
        copy.Radius = Me.Radius
        copy.BorderColor = Me.BorderColor
        copy.FillColor = Me.FillColor
        copy.FillTexture = Me.FillTexture
        copy.FillMode = Me.FillMode
        copy.BorderWidth = Me.BorderWidth
        copy.GradientColor1 = Me.GradientColor1
        copy.GradientColor2 = Me.GradientColor2
        copy.GradientMode = Me.GradientMode
        copy.Transparency = Me.Transparency
        copy.Tag = Me.Tag
        copy.LayerName = Me.LayerName
        copy.Name = Me.Name
        copy.Visible = Me.Visible
        copy.ColorByLayer = Me.ColorByLayer

        Return copy
    End Function

    ''' <summary>
    ''' Returns 64 points in base units, starting at angle 0, which is (Center.X + Radius,
    ''' Center.Y). The angle then increases in steps of 2π/64, about 5.625 degrees.
    ''' </summary>
    Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
        Get
            Dim NumVertici = 64
            Dim points() As GCadPoint
            Dim angle, angleStep As Double
            Dim j As Integer

            angleStep = (2 * Math.PI) / NumVertici
            angle = 0

            ReDim points(NumVertici - 1)

            For j = 0 To points.Length - 1

                points(j) = New GCadPoint

                points(j).x = Center.x + Radius * Math.Cos(angle)
                points(j).y = Center.y + Radius * Math.Sin(angle)

                angle += angleStep

            Next

            Return points
        End Get
    End Property

End Class
End Namespace
