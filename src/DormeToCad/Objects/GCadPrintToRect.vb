' Holds a block of text for the CAD drawing, laid out inside an axis-aligned box given by four
' edge coordinates, with an optional border. The box and font size are stored in world units and
' are converted to pixels only while drawing, through the CAD instance's xToPix, yToPix and
' BaseYToPix. Draw sizes the font, picks a Graphics, places the text by the Justification and
' VAlign codes, then calls DrawPerimeter, which outlines the box built by Rectangle. Vertex and
' PerimeterPoits return the same four corners, Clone copies the state into a new object, and ToDXT
' writes the text to a DXF writer.
#Region "Imports"

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

#End Region

Namespace DormeToCad.Objects

    <Serializable()> _
    Public Class GCadPrintToRect
        Inherits GCadObjBase

#Region "Properties"

        Private _XLeft As Single
        Private _YTop As Single
        Private _XRight As Single
        Private _YBottom As Single
        ''' <summary>
        ''' Horizontal placement code read by Draw: 1 is centre, 2 is far, and any other value is
        ''' near.
        ''' </summary>
        Private _Justification As Integer
        Private _TextColor As Color
        Private _Text As String
        Private _Font As System.Drawing.Font
        ''' <summary>
        ''' Starts at 1, and the constructor leaves it there, so a new object's border pen is one
        ''' unit wide.
        ''' </summary>
        Private _BorderWidth As Single = 1

        Private _showBorder As Boolean
        ''' <summary>
        ''' Vertical placement code, read the same way as Justification: 1 is centre, 2 is far,
        ''' anything else is near.
        ''' </summary>
        Private _VAlign As Integer


        ''' <summary>
        ''' Holds the result of the last Rectangle call made by DrawPerimeter, and is overwritten on
        ''' each outline drawn.
        ''' </summary>
        Private _rectangle As RectangleF

        Public Property XLeft() As Single
            Get
                Return _XLeft
            End Get
            Set(ByVal Value As Single)
                _XLeft = Value
            End Set
        End Property

        Public Property YTop() As Single
            Get
                Return _YTop
            End Get
            Set(ByVal Value As Single)
                _YTop = Value
            End Set
        End Property

        Public Property XRight() As Single
            Get
                Return _XRight
            End Get
            Set(ByVal Value As Single)
                _XRight = Value
            End Set
        End Property

        Public Property YBottom() As Single
            Get
                Return _YBottom
            End Get
            Set(ByVal Value As Single)
                _YBottom = Value
            End Set
        End Property

        Public Property Justification() As Integer
            Get
                Return _Justification
            End Get
            Set(ByVal Value As Integer)
                _Justification = Value
            End Set
        End Property

        Public Property TextColor() As Color
            Get
                Return _TextColor
            End Get
            Set(ByVal Value As Color)
                _TextColor = Value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal Value As String)
                _Text = Value
            End Set
        End Property

        Public Property Font() As System.Drawing.Font
            Get
                Return _Font
            End Get
            Set(ByVal Value As Font)
                _Font = Value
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

        Public Property showBorder() As Boolean
            Get
                Return _showBorder
            End Get
            Set(ByVal Value As Boolean)
                _showBorder = Value
            End Set
        End Property

        Public Property VAlign() As Integer
            Get
                Return _VAlign
            End Get
            Set(ByVal Value As Integer)
                _VAlign = Value
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' All four edges start at 0, so the box has zero width and height until the caller sets
        ''' them.
        ''' </summary>
        Public Sub New()
            MyBase.New(ClassEnum.EnumObjectType.EPrintToText)
            TextColor = Color.Black
            Text = ""
            ' The size of 12 is in world units, because Draw scales Font.Size through BaseYToPix
            ' instead of using it as points.
            Font = New System.Drawing.Font(StringTable.a(5180), 12)
            CAD = AppUtilities.CadInstance
            XLeft = 0
            YTop = 0
            XRight = 0
            YBottom = 0
            Justification = 0
            VAlign = 0
        End Sub

#End Region

        ''' <summary>
        ''' The origin is (XLeft, YBottom), not YTop. Width is GeoMath.DistanceSingle over the two x
        ''' values with y held at 0, and height is the same call over the two y values with x held
        ''' at 0.
        ''' </summary>
        Public Overrides Function Rectangle() As RectangleF
            Dim Width = GeoMath.DistanceSingle(XRight, 0, XLeft, 0)
            Dim Height = GeoMath.DistanceSingle(0, YBottom, 0, YTop)

            Rectangle = New RectangleF(XLeft, YBottom, Width, Height)

        End Function
        Public Overrides Sub Draw()


            Dim FFont As System.Drawing.Font
            ' Converts the font height from world units to a pixel length by mapping both 0 and
            ' Font.Size and taking the absolute difference, so the direction of the y axis does
            ' not change the sign. Example: if they map to 100 and 80, pixelSize is 20.
            Dim pixelSize As Single = Math.Abs(BaseYToPix(Font.Size) - BaseYToPix(0))
            Dim b As Brush = New SolidBrush(Me.TextColor)

            Dim fontSize As Single

            If CAD.PrintPreview Then
                fontSize = pixelSize * CAD.Eye / CAD.PrinterScaleUser
                ' Sizes under 1 or over 500 pixels skip the whole draw, so the border and debug
                ' outline are not drawn either. Example: pixelSize = 20, Eye = 2, PrinterScaleUser
                ' = 4 gives 10 pixels.
                If fontSize < 1 OrElse fontSize > 500 Then
                    b.Dispose()
                    Exit Sub
                End If
                FFont = New System.Drawing.Font(Font.Name, fontSize, Font.Style, GraphicsUnit.Pixel)
            Else
                fontSize = pixelSize
                If fontSize < 1 OrElse fontSize > 500 Then
                    b.Dispose()
                    Exit Sub
                End If
                FFont = New System.Drawing.Font(Font.Name, fontSize, Font.Style, GraphicsUnit.Pixel)
            End If

            Dim gr As Graphics
            ' Print preview draws on the shared CAD.PrintGr. Otherwise a new Graphics is made over
            ' CAD.BMP, and only that one is disposed at the end of Draw.
            If CAD.PrintPreview Then
                gr = CAD.PrintGr
            Else
                gr = Graphics.FromImage(CAD.BMP)
                gr.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
            End If


            ' The saved state is restored right after DrawString, so the border and debug outline
            ' are drawn with the state that was saved here.
            Dim oldState As System.Drawing.Drawing2D.GraphicsState = gr.Save()

            Dim prect As System.Drawing.RectangleF

            ' Both branches start the box at XLeft and give it the same pixel width and height.
            ' The only difference is which edge, YBottom or YTop, becomes the top of the pixel
            ' rectangle, chosen by AppUtilities.IsActive.
            If AppUtilities.IsActive Then
                Dim left As Single = CAD.xToPix(XLeft)
                Dim top As Single = CAD.yToPix(YBottom)
                Dim width = GeoMath.DistanceSingle(CAD.xToPix(XRight), 0, CAD.xToPix(XLeft), 0)
                Dim height = GeoMath.DistanceSingle(0, CAD.yToPix(YTop), 0, CAD.yToPix(YBottom))
                prect = New RectangleF(left, top, width, height)
            Else
                Dim left As Single = CAD.xToPix(XLeft)
                Dim top As Single = CAD.yToPix(YTop)
                Dim width = GeoMath.DistanceSingle(CAD.xToPix(XRight), 0, CAD.xToPix(XLeft), 0)
                Dim height = GeoMath.DistanceSingle(0, CAD.yToPix(YBottom), 0, CAD.yToPix(YTop))
                prect = New RectangleF(left, top, width, height)

            End If

            Dim format As New System.Drawing.StringFormat()

            Select Case Justification
                Case 1
                    format.Alignment = StringAlignment.Center
                Case 2
                    format.Alignment = StringAlignment.Far
                Case Else
                    format.Alignment = StringAlignment.Near
            End Select

            Select Case VAlign
                Case 1
                    format.LineAlignment = StringAlignment.Center
                Case 2
                    format.LineAlignment = StringAlignment.Far
                Case Else
                    format.LineAlignment = StringAlignment.Near
            End Select

            ' DrawString wraps and clips the text to prect and places it by the format's two
            ' alignments.
            gr.DrawString(Text, FFont, b, prect, format)
            format.Dispose()


            gr.ResetTransform()
            gr.Restore(oldState)

            ' The border pen is black and BorderWidth wide. The debug outline below is red,
            ' dashed, 3 wide and partly transparent, so both can be drawn on the same box.
            If showBorder Then DrawPerimeter(gr, False)

            If CAD.DebugOn Then DrawPerimeter(gr, True)


            FFont.Dispose()
            b.Dispose()
            If Not CAD.PrintPreview Then gr.Dispose()


        End Sub

        ''' <summary>
        ''' Recomputes the box in world units and converts each corner to pixels separately. The
        ''' four lines run from (X, Y) to (X+Width, Y) to (X+Width, Y+Height) to (X, Y+Height) and
        ''' back to the start. The caller's Graphics is used and is not disposed here.
        ''' </summary>
        Public Sub DrawPerimeter(ByVal gr As Graphics, ByVal deb As Boolean)

            _rectangle = Rectangle()


            Dim p1 As PointF
            Dim p2 As PointF
            Dim p3 As PointF
            Dim p4 As PointF

            Dim pen As Pen


            p1 = New PointF(CAD.xToPix(_rectangle.X), CAD.yToPix(_rectangle.Y))
            p2 = New PointF(CAD.xToPix(_rectangle.X + _rectangle.Width), CAD.yToPix(_rectangle.Y))
            p3 = New PointF(CAD.xToPix(_rectangle.X + _rectangle.Width), CAD.yToPix(_rectangle.Y + _rectangle.Height))
            p4 = New PointF(CAD.xToPix(_rectangle.X), CAD.yToPix(_rectangle.Y + _rectangle.Height))

            If deb Then
                pen = New Pen(Color.FromArgb(100, 255, 0, 0), 3)
                pen.DashStyle = Drawing2D.DashStyle.Dash
            Else
                pen = New Pen(Color.Black) With {.Width = BorderWidth}
            End If

            gr.DrawLine(pen, p1, p2)
            gr.DrawLine(pen, p2, p3)
            gr.DrawLine(pen, p3, p4)
            gr.DrawLine(pen, p4, p1)
            pen.Dispose()

        End Sub

        ''' <summary>
        ''' Always False for this object.
        ''' </summary>
        Protected Overrides Function IsFilled() As Boolean

            Return False

        End Function


        ''' <summary>
        ''' Builds a new array on each read, in the order (XLeft, YBottom), (XRight, YBottom),
        ''' (XRight, YTop), (XLeft, YTop). Changing an element of the array does not move the
        ''' object.
        ''' </summary>
        Public Overrides ReadOnly Property Vertex() As GCadPoint()
            Get
                Return New GCadPoint() _
                {
                    New GCadPoint() With {.x = XLeft, .y = YBottom},
                    New GCadPoint() With {.x = XRight, .y = YBottom},
                    New GCadPoint() With {.x = XRight, .y = YTop},
                    New GCadPoint() With {.x = XLeft, .y = YTop}
                }

            End Get
        End Property

        ''' <summary>
        ''' Returns the same four corners as Vertex, in the same order.
        ''' </summary>
        Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
            Get
                Return Vertex
            End Get
        End Property


        Public Overrides Function OnGrip(ByVal x As Double, ByVal y As Double) As GripResult


        End Function

        ''' <summary>
        ''' The new object runs the constructor first, so it gets its own CAD reference. The font is
        ''' cloned so the two objects do not share one Font instance.
        ''' </summary>
        Public Overrides Function Clone() As Object

            Dim p As New GCadPrintToRect
            p.XLeft = XLeft
            p.YTop = YTop
            p.XRight = XRight
            p.YBottom = YBottom
            ' Font.Clone returns Object, so the result is cast back to Font.
            p.Font = CType(Font.Clone(), Font)
            p.Text = Text
            p.TextColor = TextColor
            p.Justification = Justification
            p.VAlign = VAlign
            p.showBorder = showBorder
            p.BorderWidth = BorderWidth
            p.LayerName = LayerName
            p.Name = Name
            p.Tag = Tag
            p.Visible = Visible
            p.ColorByLayer = ColorByLayer

            Return p
        End Function

        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)

            ' A colour of 0 is written when ColorByLayer is set, so the layer colour applies.
            ' Otherwise TextColor is converted by ClassDXF2.RGBToAcad.
            Dim c As Long = If(ColorByLayer, 0, ClassDXF2.RGBToAcad(TextColor))

            If Not AppUtilities.IsActive Then
                ' vbCrLf line breaks become "\P", the DXF paragraph break. The text height is
                ' Font.Size in world units and the rotation is 0.
                DXFTarget.WriteText(CDbl(XLeft), CDbl(YTop), Text.Replace(vbCrLf, "\P"), CDbl(Font.Size), 0.0, LayerName, c)
            Else
                ' The y expression reduces to -YBottom. Example: YTop = 10 and YBottom = 30 give
                ' -10 - 20 = -30.
                DXFTarget.WriteText(CDbl(XLeft), CDbl(-YTop - (YBottom - YTop)), Text.Replace(vbCrLf, "\P"), CDbl(Font.Size), 0.0, LayerName, c)
            End If


        End Sub


    End Class

End Namespace
