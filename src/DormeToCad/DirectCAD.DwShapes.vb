' Builds CAD drawing objects (dimensions, lines, pictures, points, text, text boxes, polygons,
' polylines and rectangles) from plain coordinates and colours, and sends each one down the same
' three-way route. If buffering is on (UseBuffer or _bufferPaused) and _drawImmediately is off,
' the object is only appended to the shared _objects list. Otherwise, in DXF mode it writes itself
' to the shared _dxfWriter through ToDXT. Otherwise it draws itself and, unless _drawImmediately
' is set, PaintComplete is raised with BMP. Every method returns the object it built, or Nothing
' when its guard rejects the input.
Imports System.Collections.Generic
Imports System.IO
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Windows.Forms

Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad.Objects.ClassEnum

Namespace DormeToCad

Partial Public Class DirectCAD

#Region "Events"

#End Region

#Region "Proprietà Private"

#End Region

#Region "Proprietà Public"

#End Region

#Region " Procedure di Disegno "

    ''' <summary>
    ''' Disegna una Quota
    ''' </summary>
    ''' <param name="x1">Ascissa punto 1</param>
    ''' <param name="y1">Ordinata punto 1</param>
    ''' <param name="x2">Ascissa punto 2</param>
    ''' <param name="y2">Ordinata punto 2</param>
    ''' <param name="QuoteType">Tipo Quota</param>
    ''' <param name="d">Offset della linea di quota</param>
    ''' <param name="TextH">Altezza testo</param>
    ''' <param name="color">Colore linee di quota</param>
    Function DrawDimension(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, QuoteType As EnumQuoteType, ByVal d As Single, ByVal TextH As Single, ByVal color As System.Drawing.Color) As GCadDim
        ' When the control is disabled nothing is built, queued or drawn, and the caller gets
        ' Nothing. Only some of the methods below make this check.
        If Not Me.Enabled Then Return Nothing
        Dim t As GCadDim
        t = New GCadDim
        With t
            .Color = color
            .Height = TextH
            .Constants = d
            .Width = Me._borderWidth
            .QuoteType = QuoteType
            .Text = "<>"
            .P0.X = x1
            .P0.Y = y1
            .P1.X = x2
            .P1.Y = y2
            ' P0 and P1 come from the arguments, while P2 is replaced by the result of its own
            ' Clone before the object is routed.
            .P2 = CType(.P2.Clone, GCadPoint)
        End With

        ' Buffering wins over DXF output only while _drawImmediately is False. For example, with
        ' UseBuffer=True and _drawImmediately=True the object skips _objects and goes to
        ' _dxfWriter if _dxfMode is set, or is drawn at once otherwise.
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(t)
        ElseIf _dxfMode Then
            t.ToDXT(_dxfWriter)
        Else
            t.Draw()
            ' In immediate mode the repaint notification is suppressed, so a run of immediate
            ' draws does not raise PaintComplete once per shape.
            If Not Me._drawImmediately Then
                RaiseEvent PaintComplete(Me, BMP)
            End If
        End If
        ' The returned dimension is the same instance that was queued, written or drawn.
        DrawDimension = t
    End Function


    ''' <summary>
    ''' Disegna Una retta
    ''' </summary>
    ''' <param name="x1">Ascissa punto 1</param>
    ''' <param name="y1">Ordinata punto 1</param>
    ''' <param name="x2">Ascissa punto 2</param>
    ''' <param name="y2">Ordinata punto 2</param>
    ''' <param name="Color">Colore</param>
    Function dwLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal Color As System.Drawing.Color, Optional ByVal dashstyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid) As GCadLine

        ' Same Enabled guard as DrawDimension, so a disabled control returns Nothing for lines
        ' too.
        If Not Me.Enabled Then Return Nothing
        Dim l As GCadLine
        l = New GCadLine
        With l
            .Colore = Color
            .DashStyle = dashstyle
            ' The line width is not a parameter; it is read from the control's current
            ' _borderWidth, as DrawDimension does for its width.
            .LineWidth = Me._borderWidth
            .P0.X = x1
            .P0.Y = y1
            .P1.X = x2
            .P1.Y = y2
        End With
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(l)
        ElseIf _dxfMode Then
            l.ToDXT(_dxfWriter)
        Else
            l.Draw()
            If Not Me._drawImmediately Then
                ' This branch runs when buffering is off or _drawImmediately is on, so the event
                ' fires only when both _drawImmediately and UseBuffer are False.
                If Not Me.UseBuffer Then RaiseEvent PaintComplete(Me, BMP)
            End If
        End If
        dwLine = l
    End Function

    ''' <summary>
    ''' Disegna Una Immagine raster
    ''' </summary>
    ''' <param name="x">Ascissa punto 1</param>
    ''' <param name="y">Ordinata punto 1</param>
    ''' <param name="FileName">Nome Immagine</param>
    ''' <param name="Width">Larghezza</param>
    ''' <param name="Height">Altezza</param>
    ''' <param name="Stretch">Modalità Zoom</param>
    ''' <param name="yCentered">Sistema di coordinate con O in alto</param>
    Function dwPicture(ByVal x As Double, ByVal y As Double, ByVal FileName As String, ByVal Width As Double, ByVal Height As Double, Optional Stretch As Integer = 0, Optional MaskColor As Drawing.Color = Nothing, Optional ModifyBackColor As Drawing.Color = Nothing, Optional ModifyForeColor As Drawing.Color = Nothing, Optional yCentered As Boolean = False) As GCadPool
        ' There is no Enabled check here; the only guard is that the named file must exist,
        ' otherwise Nothing is returned before any object is created.
        If Not File.Exists(FileName) Then Return Nothing

        Dim picture As GCadPool
        picture = New GCadPool
        With picture
            .X = x
            .Y = y
            .File = FileName
            .Width = Width
            .Height = Height
            .Stretch = Stretch
            ' The file overload passes Nothing as the image, so LoadImage works from the path
            ' alone; the Image overload below passes an image instead.
            .DIB = LoadImage(FileName, Nothing)
            .MaskColor = MaskColor
            .BackColor = ModifyBackColor
            .ForeColor = ModifyForeColor
            .yCentered = yCentered
        End With
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(picture)
        ElseIf Me._dxfMode Then
            picture.ToDXT(_dxfWriter)
        Else
            picture.Draw()
            If (Not Me._drawImmediately) Then RaiseEvent PaintComplete(Me, BMP)

        End If
        Return picture
    End Function

    ''' <summary>
    ''' Works like the file overload, but takes an in-memory image and gives it a generated name in
    ''' place of a path.
    ''' </summary>
    Function dwPicture(ByVal x As Double, ByVal y As Double, ByVal Img As Drawing.Image, ByVal Width As Double, ByVal Height As Double, Optional Stretch As Integer = 0, Optional MaskColor As Drawing.Color = Nothing, Optional ModifyBackColor As Drawing.Color = Nothing, Optional ModifyForeColor As Drawing.Color = Nothing, Optional yCentered As Boolean = False) As GCadPool
        ' A missing image returns Nothing; as with the file overload, Enabled is not consulted.
        If Img Is Nothing Then Return Nothing

        Dim picture As GCadPool
        picture = New GCadPool
        With picture
            .X = x
            .Y = y
            ' The generated name depends only on Img.GetHashCode, so two images that share a hash
            ' code get the same File string.
            .File = "img" & Img.GetHashCode().ToString
            .Width = Width
            .Height = Height
            .Stretch = Stretch
            ' LoadImage receives a clone, so the DIB is built from a copy of the caller's image
            ' rather than the instance passed in.
            .DIB = LoadImage(picture.File, CType(Img.Clone, System.Drawing.Image))
            .MaskColor = MaskColor
            .BackColor = ModifyBackColor
            .ForeColor = ModifyForeColor
            .yCentered = yCentered
        End With
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(picture)
        ElseIf Me._dxfMode Then
            picture.ToDXT(_dxfWriter)
        Else
            picture.Draw()
            If (Not Me._drawImmediately) Then RaiseEvent PaintComplete(Me, BMP)

        End If
        Return picture
    End Function


    ''' <summary>
    ''' Disegna Punto
    ''' </summary>
    Function dwPoint(ByVal x As Single, ByVal y As Single, ByVal color As System.Drawing.Color, ByVal width As Single, Optional aspect As GCadPoint.ShapeAspect = GCadPoint.ShapeAspect.None, Optional ByVal fixedWidth As Boolean = False) As GCadPoint

        ' Comparing an enum with Nothing tests it against the enum's zero value, so when aspect
        ' holds that value the point is drawn as a Circle.
        If aspect = Nothing Then aspect = GCadPoint.ShapeAspect.Circle

        If Not Me.Enabled Then Return Nothing
        Dim p As GCadPoint
        p = New GCadPoint
        With p
            .x = x
            .y = y
            .Color = color
            .Width = width
            .Aspect = aspect
            ' fixedWidth is stored as IsWidthPixel, flagging the width as a pixel size rather than
            ' a drawing-unit size.
            .IsWidthPixel = fixedWidth
        End With

        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(p)
        ElseIf _dxfMode Then
            p.ToDXT(_dxfWriter)
        Else
            p.Draw()
            If Not Me._drawImmediately Then

                RaiseEvent PaintComplete(Me, BMP)
            End If
        End If
        dwPoint = p
    End Function


    ''' <summary>
    ''' Disegna Del testo Rotato o Meno
    ''' </summary>
    ''' <param name="Text">Stringa</param>
    ''' <param name="x">Ascissa punto 1</param>
    ''' <param name="y">Ordinata punto 1</param>
    ''' <param name="Height">Altezza Testo</param>
    ''' <param name="Angle">Angolo di rotazione</param>
    ''' <param name="Color">Colore Testo</param>
    Function dwPrint(ByVal Text As String, ByVal x As Double, ByVal y As Double, ByVal Height As Double, ByVal Angle As Single, ByVal Color As System.Drawing.Color) As GCadText

        If Not Me.Enabled Then Return Nothing
        Dim p As GCadText
        p = New GCadText
        With p
            .Height = Height
            .Angle = Angle
            .Color = Color
            .Text = Text
        End With
        ' The insertion point is set after the With block, but still before routing, so queued,
        ' written and drawn text all carry it.
        p.InsertPoint.X = x
        p.InsertPoint.Y = y
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(p)
        Else
            ' The DXF check is nested inside the Else here, but the resulting priority is the same
            ' as in the other methods: buffer first, then DXF, then direct drawing.
            If _dxfMode Then
                p.ToDXT(_dxfWriter)
            Else
                p.Draw()
                If Not Me._drawImmediately Then RaiseEvent PaintComplete(Me, BMP)
            End If
        End If
        dwPrint = p
    End Function

    ''' <summary>
    ''' Builds a text-in-rectangle object from the four edges, font and colour. textJust and vAlign
    ''' are stored as given, without range checks, and there is no Enabled guard.
    ''' </summary>
    Public Function dwPrintToRect(s As String, xLeft As Single, yTop As Single, xRight As Single, yBottom As Single,
                              textFont As Font, textColor As Color,
                              Optional textJust As Integer = 0, Optional vAlign As Integer = 0) As GCadPrintToRect
        Dim p As GCadPrintToRect
        p = New GCadPrintToRect
        With p
            .Text = s
            .XLeft = xLeft
            .YTop = yTop
            .XRight = xRight
            .YBottom = yBottom
            .Font = textFont
            .TextColor = textColor
            .Justification = textJust
            .VAlign = vAlign
        End With
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(p)
        ElseIf _dxfMode Then
            p.ToDXT(_dxfWriter)
        Else
            p.Draw()
            If Not Me._drawImmediately Then

                RaiseEvent PaintComplete(Me, BMP)
            End If
        End If
        dwPrintToRect = p
    End Function

    ''' <summary>
    ''' Disegna Poligono
    ''' </summary>
    ''' <param name="x">Array ascisse vertici</param>
    ''' <param name="y">Array ordinate vertici</param>
    ''' <param name="nv">Numero di vertici</param>
    ''' <param name="ColorB">Colore Bordo</param>
    ''' <param name="ColorF">Colore Riempimento</param>
    ''' <param name="Bitmap">Immagine</param>
    Function dwPolyGon(ByVal x() As Double, ByVal y() As Double, ByVal nv As Integer, ByVal ColorB As System.Drawing.Color, ByVal ColorF As System.Drawing.Color, Optional ByRef Bitmap As String = "") As GCadPoligon

        ' At least three vertices are needed to form a polygon; fewer return Nothing.
        If nv < 3 Then Return Nothing
        Dim p As GCadPoligon
        p = New GCadPoligon
        With p
            .BorderColor = ColorB
            .FillMode = EnumFill.None
            .BorderWidth = Me._borderWidth
            Dim v As Integer
            ' Only the first nv entries of x and y are read, so both arrays must hold at least nv
            ' elements or the loop throws on the index.
            For v = 0 To nv - 1
                .AddVertex(x(v), y(v), 0)
            Next
            ' An existing texture file takes precedence over ColorF; when no existing file is
            ' named, the fill falls back to the colour test.
            If System.IO.File.Exists(Bitmap) Then
                .FillTexture = Bitmap
                .FillMode = EnumFill.Bitmap
            ElseIf ColorF <> Nothing Then
                .FillColor = ColorF
                .FillMode = EnumFill.Color
            End If
        End With
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(p)
        ElseIf _dxfMode Then
            p.ToDXT(_dxfWriter)
        Else
            p.Draw()
            If Not Me._drawImmediately Then
                RaiseEvent PaintComplete(Me, BMP)
            End If
        End If
        dwPolyGon = p
    End Function

    ''' <summary>
    ''' Disegna PolyLinea
    ''' </summary>
    ''' <param name="x">Array ascisse vertici</param>
    ''' <param name="y">Array ordinate vertici</param>
    ''' <param name="nv">Numero di vertici</param>
    ''' <param name="ColorB">Colore Linee</param>
    Function dwPolyLine(ByVal x() As Double, ByVal y() As Double, ByVal nv As Integer, ByVal ColorB As System.Drawing.Color) As GCadPoligon

        ' A polyline needs only two vertices, one fewer than dwPolyGon, since it is marked as open
        ' by IsPolyLine.
        If nv < 2 Then Return Nothing
        Dim p As GCadPoligon
        p = New GCadPoligon
        With p
            ' The same polygon type is reused for polylines. The IsPolyLine flag and the absence
            ' of any fill setup are what set it apart from dwPolyGon's output.
            .IsPolyLine = True
            .BorderColor = ColorB
            .FillMode = EnumFill.None
            .BorderWidth = Me._borderWidth

            Dim v As Integer
            For v = 0 To nv - 1
                .AddVertex(x(v), y(v), 0)
            Next

        End With
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(p)
        ElseIf _dxfMode Then
            p.ToDXT(_dxfWriter)
        Else
            p.Draw()
            If Not Me._drawImmediately Then
                RaiseEvent PaintComplete(Me, BMP)
            End If
        End If
        dwPolyLine = p
    End Function

    ''' <summary>
    ''' Disegna Rettangolo
    ''' </summary>
    ''' <param name="x1">Ascissa punto 1</param>
    ''' <param name="y1">Ordinata punto 1</param>
    ''' <param name="x2">Ascissa punto 2</param>
    ''' <param name="y2">Ordinata punto 2</param>
    ''' <param name="ColorB">Colore Bordo</param>
    ''' <param name="ColorF">Colore Riempimento</param>
    ''' <param name="Angle">Angolo rotazione</param>
    Function dwRect(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal ColorB As System.Drawing.Color, ByVal ColorF As System.Drawing.Color, Optional ByVal Angle As Single = 0) As GCadRectangle
        ' There is no Enabled guard and no input check, so a rectangle is always built and routed.
        Dim l As GCadRectangle
        l = New GCadRectangle
        With l
            .BorderColor = ColorB
            .Angle = Angle
            ' The size uses absolute differences, while the insertion point is always (x1, y1).
            ' For example, (10,5) and (4,1) give Width 6, Height 4 and an insertion point of
            ' (10,5), not the lower-left corner.
            .Width = Math.Abs(x2 - x1)
            .Height = Math.Abs(y2 - y1)
            .BorderWidth = Me._borderWidth
            .InsertPoint.X = x1
            .InsertPoint.Y = y1
            ' Unlike dwPolyGon, Color.Transparent is treated here like Color.Empty and leaves the
            ' rectangle unfilled.
            If ColorF <> Nothing AndAlso ColorF <> Color.Transparent Then
                .FillColor = ColorF
                .FillMode = EnumFill.Color
            Else
                .FillMode = EnumFill.None
            End If
        End With
        If (Me.UseBuffer OrElse Me._bufferPaused) AndAlso Not Me._drawImmediately Then
            _objects.Add(l)
        ElseIf _dxfMode Then
            l.ToDXT(_dxfWriter)
        Else
            l.Draw()
            If Not Me._drawImmediately Then RaiseEvent PaintComplete(Me, BMP)
        End If
        dwRect = l
    End Function

#End Region

End Class

End Namespace
