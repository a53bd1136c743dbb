Namespace DormeToCad.Objects
'************************************************************************************************
    ''' <summary>
    ''' Rappresenta un testo sul piano di disegno
    ''' </summary>
    <Serializable()> _
    Public Class GCadText
    Inherits GCadObjBase
    'Enumerativi
        Enum VEnumAlign As Integer
            Top
            Middle
            Bottom
        End Enum
        Enum HEnumAlign As Integer
            Left
            Center
            Right
        End Enum

        Private _InsertPoint As GCadPoint = New GCadPoint()
        Private _Height As Single = 1
        Private _angle As Single = 0 ' angolo di rotazione in gradi
        Private _Color As Color = Color.Black
        Private _Text As String = ""
        Private _Font As Font
        Private _VectorialFont As Boolean
        Private _IsPixelFixed As Boolean

        Private sizePix As SizeF ' dimensione del testo in pixel
        Private sizeUser As SizeF ' dimensione in Userunit
        Private _DXFRectangle As RectangleF
        ''' <summary>
        ''' Only the Angle setter fills Coseno and Seno, so both stay 0 until Angle is assigned;
        ''' Rectangle reads them only when Angle is non-zero, which needs that setter to have run.
        ''' </summary>
        Private Coseno As Single ' valore coseno da applicare nell'eventuale rotazione
        Private Seno As Single
        ''' <summary>
        ''' Imposta o legge il punto in cui verrà inserito il testo
        ''' </summary>
        Public Property InsertPoint() As GCadPoint
            Get
                Return _InsertPoint
            End Get
            Set(ByVal Value As GCadPoint)
                _InsertPoint = Value
            End Set
        End Property

        ''' <summary>
        ''' Imposta o restituice l'altezza del testo nell'eventuale unita di misura sul disegno
        ''' </summary>
        Public Property Height() As Single
            Get
                Return _Height
            End Get
            Set(ByVal Value As Single)
                _Height = Value
            End Set
        End Property

        ''' <summary>
        ''' Imposta o legge il colore del testo
        ''' </summary>
        Public Property Color() As Color
            Get
                Return _Color
            End Get
            Set(ByVal Value As Color)
                _Color = Value
            End Set
        End Property

        ''' <summary>
        ''' Legge o assegna un valore al testo conenuto nell'oggetto
        ''' </summary>
        Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal Value As String)
                _Text = Value
            End Set
        End Property

        ''' <summary>
        ''' Imposta o legge il font de testo
        ''' </summary>
        Public Property Font() As Font
            Get
                Return _Font
            End Get
            Set(ByVal Value As Font)
                _Font = Value
            End Set
        End Property

        ''' <summary>
        ''' Indica se il testo dovrebbe essere rappresentato su GDI con font TrueType o convertitio in vettoriale (Es AutoCad)
        ''' </summary>
        Public Property VectorialFont() As Boolean
            Get
                Return _VectorialFont
            End Get
            Set(ByVal Value As Boolean)
                _VectorialFont = Value
            End Set
        End Property

        ''' <summary>
        ''' Indica se il testo deve rimanere della stessa grandezza indipendentemente dallo zoom grafico
        ''' </summary>
        Public Property IsPixelFixed() As Boolean
            Get
                Return _IsPixelFixed
            End Get
            Set(ByVal Value As Boolean)
                _IsPixelFixed = Value
            End Set
        End Property

        ''' <summary>
        ''' Riferimento al rettangolo di delimitazione restituito da Draftsight con il valore del testo
        ''' </summary>
        Public Property DXFRectangle() As RectangleF
            Get
                Return _DXFRectangle
            End Get
            Set(ByVal Value As RectangleF)
                _DXFRectangle = Value
            End Set
        End Property

        ''' <summary>
        ''' Crea una nuova istanza
        ''' </summary>
        Public Sub New()
            MyBase.New(ClassEnum.EnumObjectType.EText)
            ' Rectangle, GetGraphics and drawing use CAD without a null check, so they expect a
            ' CAD instance here.
            CAD = AppUtilities.CadInstance
            If Not CAD Is Nothing Then
                _Font = CAD.FontDefault
            End If
            If _Font Is Nothing Then
                ' Fallback when there is no CAD or it has no default font, so Font is never
                ' Nothing after construction.
                _Font = New Font("Arial", 12, FontStyle.Regular)
            End If
        End Sub

        ''' <summary>
        ''' Disegna il testo, le maniglie e, in debug, il perimetro
        ''' </summary>
        Public Overrides Sub Draw()
            Dim g As Graphics = GetGraphics()
            DrawText(g)
            If ShowGrips Then
                For Each v As GCadPoint In Vertex
                    v.Color = Color.Black
                    v.DrawGrip()
                Next
            End If
            If CAD.DebugOn Then DrawPerimeter(g)
            If CAD.PrintPreview = False Then g.Dispose()
        End Sub

        ''' <summary>
        ''' Writes Text at InsertPoint, turned by Angle: with the GDI font, or character by
        ''' character with the stroke font when VectorialFont. The insert point is the bottom left
        ''' corner, the top left one when AppUtilities.IsActive, as in Rectangle.
        ''' </summary>
        Private Sub DrawText(ByVal grf As System.Drawing.Graphics)
            Dim fnt As Font = GetFontToShow(grf)
            If fnt IsNot Nothing AndAlso String.IsNullOrEmpty(Me.Text) Then fnt.Dispose()
            If fnt Is Nothing OrElse String.IsNullOrEmpty(Me.Text) Then Exit Sub
            Dim x As Single = Me.InsertPoint.xPix
            Dim y As Single = Me.InsertPoint.yPix
            Dim h As Single = fnt.Size
            Dim rad As Double = GeoMath.DegreesToRadians(Me.Angle)
            If Me.VectorialFont Then
                ' The stroke font turns each glyph about the top left corner of the text.
                Dim xs As Integer = CInt(x), ys As Integer = CInt(y)
                Dim ang As Single = Me.Angle
                If Not AppUtilities.IsActive Then
                    xs = CInt(x - h * Math.Sin(rad))
                    ys = CInt(y - h * Math.Cos(rad))
                    ang = -Me.Angle
                End If
                For i As Integer = 0 To Me.Text.Length - 1
                    DrawText(grf, Me.Text.Substring(i, 1), xs, ys, i * 120, 0, h, ang)
                Next
            Else
                Dim state As Drawing2D.GraphicsState = grf.Save()
                grf.TranslateTransform(x, y)
                Using brush As New SolidBrush(Me.Color)
                    If AppUtilities.IsActive Then
                        grf.RotateTransform(Me.Angle)
                        grf.DrawString(Me.Text, fnt, brush, 0, 0)
                    Else
                        grf.RotateTransform(-Me.Angle)
                        grf.DrawString(Me.Text, fnt, brush, 0, -grf.MeasureString(Me.Text, fnt).Height)
                    End If
                End Using
                grf.Restore(state)
            End If
            fnt.Dispose()
        End Sub

        ''' <summary>
        ''' Restituisce il rettangolo che delimita il testo inserito
        ''' </summary>
        Public Overrides Function Rectangle() As RectangleF
            Dim r As RectangleF ' rettangolo in coordinate
            Dim x, y As Single
            x = Me.InsertPoint.xPix
            y = Me.InsertPoint.yPix

            Dim g As Graphics = GetGraphics()
            Dim fnt As Font = GetFontToShow(g)

            If fnt Is Nothing Then
                'Il font non è valido
                If CAD.PrintPreview = False Then g.Dispose()
                ' An unusable font size gives an empty rectangle at the insert point, in drawing
                ' units, so hit tests and outlines see no area.
                Return New RectangleF With {.X = Me.InsertPoint.x, .Y = Me.InsertPoint.y, .Width = 0, .Height = 0}
            End If
            sizePix = g.MeasureString(Me.Text, fnt)
            fnt.Dispose()

            ' verifica se è necessario (ed effettua se serve)
            ' la rotazione del rettangolo e ne restituisce le coordinate
            '*****************************************************************************************************
            Dim hPixTest As Single = sizePix.Height
            Dim wPixTest As Single = sizePix.Width

            ' The box is axis-aligned, so for rotated text it covers the whole rotated label,
            ' corners included.
            If Me.Angle <> 0 Then
                ' è necessario fare una rotazione

                ' imposta i valori delle coordinate master
                Dim xMinPix As Single = x ' coordinata Minima X
                Dim yMinPix As Single = y ' coordinata Minima Y
                Dim xMaxPix As Single = x ' coordinata Maxima X
                Dim yMaxPix As Single = y ' coordinata Massima Y

                ' coordinate ruotate dei vertici del rettangolo
                Dim xTemp As Single
                Dim yTemp As Single

                ' imposta i valori Array
                Dim WBuf() As Single = New Single() {0, wPixTest}
                Dim HBuf() As Single = New Single() {0, hPixTest}

                For Each xSingle As Single In WBuf
                    For Each ySingle As Single In HBuf

                        ' calcola la nuova coordinata X
                        xTemp = x + xSingle * Me.Coseno - ySingle * Me.Seno

                        If xTemp < xMinPix Then
                            xMinPix = xTemp
                        ElseIf xTemp > xMaxPix Then
                            xMaxPix = xTemp
                        End If

                        ' calcola il nuoco valore Y
                        If AppUtilities.IsActive Then
                            yTemp = y + xSingle * Me.Seno + ySingle * Me.Coseno
                        Else
                            yTemp = y - xSingle * Me.Seno - ySingle * Me.Coseno
                        End If

                        ' se la coordinata Y è minore dell'attuale minima
                        ' allora sostituisce quest'ultima col valore trovto
                        If yTemp < yMinPix Then
                            yMinPix = yTemp
                        Else
                            ' se la coordinata Y è maggiore dell'attuale massima
                            ' allora sostituisce quest'ultima col valore trovto
                            ' altrimenti lascia invariato il valore
                            If yTemp > yMaxPix Then
                                yMaxPix = yTemp
                            End If
                        End If
                    Next
                Next

                Dim xMinPt As Single = CAD.xPixToPt(xMinPix)
                Dim yMinPt As Single = CAD.yPixToPt(yMinPix)

                If Not AppUtilities.IsActive Then
                    ' A pixel length becomes a drawing length by converting it and subtracting the
                    ' converted 0, which removes the view offset; for a mapping p -> (p - 100) /
                    ' 2, 40 px gives -30 - (-50) = 20.
                    Dim hPix As Single = Math.Abs(CAD.yPixToPt(GeoMath.DistanceSingle(0, yMinPix, 0, yMaxPix)) - CAD.yPixToPt(0))
                    ' In this Y convention the origin is moved down by the height from the
                    ' converted minimum Y.
                    r = New RectangleF(xMinPt, yMinPt - hPix, Math.Abs(CAD.xPixToPt(GeoMath.DistanceSingle(xMinPix, 0, xMaxPix, 0)) - CAD.xPixToPt(0)), hPix)
                Else
                    r = New RectangleF(xMinPt, yMinPt, Math.Abs(CAD.xPixToPt(GeoMath.DistanceSingle(xMinPix, 0, xMaxPix, 0)) - CAD.xPixToPt(0)), Math.Abs(CAD.yPixToPt(GeoMath.DistanceSingle(0, yMinPix, 0, yMaxPix)) - CAD.yPixToPt(0)))
                End If
            Else
                ' il testo è inserito senza rotazione
                If Not AppUtilities.IsActive Then
                    Dim hPix As Single = Math.Abs(CAD.yPixToPt(hPixTest) - CAD.yPixToPt(0))
                    r = New RectangleF(Me.InsertPoint.x, Me.InsertPoint.y, Math.Abs(CAD.xPixToPt(wPixTest) - CAD.xPixToPt(0)), hPix)
                Else
                    r = New RectangleF(Me.InsertPoint.x, Me.InsertPoint.y, Math.Abs(CAD.xPixToPt(wPixTest) - CAD.xPixToPt(0)), Math.Abs(CAD.yPixToPt(hPixTest) - CAD.yPixToPt(0)))
                End If
            End If

            '*****************************************************************************************************
            If CAD.PrintPreview = False Then g.Dispose()
            Return r
        End Function

        ''' <summary>
        ''' Screen path returns a new Graphics that the caller must dispose; print path returns the
        ''' shared printer Graphics, which the caller must not dispose.
        ''' </summary>
        Private Function GetGraphics() As Graphics
            Dim gr As Graphics
            If CAD.PrintPreview Then
                gr = CAD.PrintGr
            Else
                gr = Graphics.FromImage(CAD.BMP)
                gr.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
            End If
            Return gr
        End Function

        Private Function GetFontToShow(ByVal g As Graphics) As Font
            Dim hPix As Single
            Dim fnt As Font
            Dim hPixTest As Single
            If Me.IsPixelFixed Then
                hPixTest = Me.Height
            Else
                ' Unless IsPixelFixed, Height is in drawing units and becomes pixels through the
                ' current zoom; with IsPixelFixed it is already pixels.
                hPixTest = Math.Abs(Me.BaseYToPix(Me.Height) - Me.BaseYToPix(0))
            End If

            If CAD.PrintPreview Then
                ' disegna il font
                hPix = hPixTest * CAD.Eye / CAD.PrinterScaleUser

                If hPix <= 0 Then
                    fnt = Nothing
                Else
                    ' disegna il font
                    fnt = New Font(Me.Font.Name, hPix, Me.Font.Style, GraphicsUnit.Pixel)
                End If
            Else
                hPix = hPixTest
                ' On screen, text under 1 px or over 500 px gets no font, and callers then skip
                ' measuring it.
                If hPix >= 1 AndAlso hPix <= 500 AndAlso Not Single.IsNaN(hPix) Then
                    ' disegna il font
                    fnt = New Font(Me.Font.Name, hPix, Me.Font.Style, GraphicsUnit.Pixel)
                Else
                    fnt = Nothing
                End If
            End If
            Return fnt
        End Function
        ''' <summary>
        ''' Disegna le sottofunzioni Shx del testo
        ''' </summary>

        Private Sub DrawText(ByVal g As Graphics, ByRef Stringa As String, ByRef xStart As Integer, ByRef yStart As Integer, ByRef XDiff As Integer, ByRef YDiff As Integer, ByRef Scala As Single, ByRef Angolo As Single)
            Dim charCode As Int16
            Dim pointCount As Integer
            Dim xPrec As Single
            Dim YPrec As Single
            Dim seno As Single
            Dim coseno As Single
            Dim xSinglefine As Single
            Dim AltX As Single
            Dim AltY As Single

            ' Only the first character's code is used; Asc throws on an empty string.
            charCode = Asc(Stringa)

            AltX = 230
            AltY = 200
            pointCount = GeometryHelper.DefaultStrokeFont.GetAdvance(charCode)

            If pointCount >= 1 Then
                ' disegna ogni valore
                ' Using pen da usare con il ciclo
                Using penLine As New System.Drawing.Pen(Me.Color)

                    ' cont is Short, so a stroke count above 32767 overflows on this assignment.
                    Dim cont As Short = pointCount
                    Dim z As Short = 1
                    While z <= cont

                        ' rileva le coordinate del punto successivo
                        Dim myPoint As StrokeFont.StrokePoint = GeometryHelper.DefaultStrokeFont.GetPointAt(charCode, z)
                        Dim xSingle As Single = myPoint.X
                        Dim ySingle As Single = myPoint.Y

                        ' Glyph units become text units: X is shifted by XDiff and divided by 230,
                        ' Y divided by 200, then both scaled; x=100, XDiff=15, Scala=10 give
                        ' 115/230*10 = 5.
                        xSingle = (XDiff + xSingle) / AltX
                        ySingle /= AltY

                        xSingle *= Scala
                        ySingle *= Scala

                        If Angolo <> 0 Then
                            ' rotazione delle coordinate calcolate
                            ' rileva seno e coseno
                            seno = Math.Sin(GeoMath.DegreesToRadians(Angolo))
                            coseno = Math.Cos(GeoMath.DegreesToRadians(Angolo))
                            ' The rotated X goes to a temporary because the Y formula on the next
                            ' line still needs the unrotated X.
                            xSinglefine = coseno * xSingle - seno * ySingle

                            ySingle = seno * xSingle + coseno * ySingle

                            xSingle = xSinglefine
                        End If

                        xSingle = xStart + xSingle
                        ySingle = yStart + ySingle

                        ' X Pari e Dispari, serve per il Disegno Linea Tratteggiata
                        If z Mod 2 <> 0 Then
                            ' memorizza il punto iniziale della linea
                            xPrec = xSingle
                            YPrec = ySingle
                        Else
                            ' disegna la linea dalle coordinate trovate
                            ' precedentemente sia in X che in Y
                            Dim pointA As New PointF(xPrec, YPrec)
                            Dim pointB As New PointF(xSingle, ySingle)
                            g.DrawLine(penLine, pointA, pointB)
                        End If
                        z += 1
                    End While
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Disegna il perimetro dell'oggetto
        ''' </summary>
        ''' <param name="gr"></param>
        Public Sub DrawPerimeter(ByVal gr As Graphics)
            Dim r As RectangleF = Me.Rectangle
            ' Disegna sul graphic passato il perimetro individuato dal rettangolo
            ' di delimitazione
            Dim Pen1 As Pen
            Dim p1, p2, p3, p4 As PointF
            ' Rettangolo
            p1 = New PointF(CAD.xToPix(r.X), CAD.yToPix(r.Y))
            p3 = New PointF(CAD.xToPix(r.X + r.Width), CAD.yToPix(r.Y))
            p2 = New PointF(CAD.xToPix(r.X + r.Width), CAD.yToPix(r.Y + r.Height))
            p4 = New PointF(CAD.xToPix(r.X), CAD.yToPix(r.Y + r.Height))
            If CAD.PrintPreview Then
                ' In print preview the width is 3 / DpiX times PrinterScaleUser so the outline
                ' matches the 3 px screen pen; at 96 DPI and scale 32 it is 1.
                Pen1 = New Pen(Color.FromArgb(100, 255, 0, 0), (3 / gr.DpiX) * CAD.PrinterScaleUser)
            Else
                Pen1 = New Pen(Color.FromArgb(100, 255, 0, 0), 3)
            End If
            gr.DrawLine(Pen1, p1, p3)
            gr.DrawLine(Pen1, p3, p2)
            gr.DrawLine(Pen1, p2, p4)
            gr.DrawLine(Pen1, p4, p1)
            Pen1.Dispose()
        End Sub

        Public Overrides Function IsInside(ByVal x As Single, ByVal y As Single) As Boolean
            ' The test uses the axis-aligned box, so for rotated text points beside the glyphs
            ' also count as inside; each call measures the text again.
            Return Me.Rectangle.Contains(New PointF(x, y))
        End Function

        ''' <summary>
        ''' Il testo non è un oggetto "pieno"
        ''' </summary>
        Protected Overrides Function IsFilled() As Boolean
            Return False
        End Function

        Public Overrides ReadOnly Property Vertex() As GCadPoint()
            Get
                Dim r As RectangleF = Rectangle()
                Dim vert As GCadPoint() = New GCadPoint() {New GCadPoint() With {.x = r.X, .y = r.Y}, New GCadPoint() With {.x = r.X + r.Width, .y = r.Y}, New GCadPoint() With {.x = r.X + r.Width, .y = r.Y + Rectangle().Height}, New GCadPoint() With {.x = r.X, .y = r.Y + Rectangle().Height}}
                Return vert
            End Get
        End Property

        Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
            Get
                ' An upper bound of 4 gives five elements, all filled with default points.
                Dim p As GCadPoint() = New GCadPoint(4) {}
                Dim t As Integer = 0
                While t <= 4
                    p(t) = New GCadPoint()
                    t += 1
                End While
                Return p
            End Get
        End Property

        ''' <summary>
        ''' Imposta o legge l'angolo di orientamento del testo in gradi (0=Orizzontale)
        ''' </summary>
        Public Property Angle() As Single
            Get
                Return _angle
            End Get
            Set(ByVal Value As Single)
                ' calcola il seno e coseno
                _angle = Value
                Dim val As Single = GeoMath.DegreesToRadians(Value)
                Me.Coseno = Math.Cos(val)
                Me.Seno = Math.Sin(val)
            End Set
        End Property

        ''' <summary>
        ''' Produce la rappresentazione testuale del DXT da inviare a DraftSight
        ''' </summary>
        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
            ' 0 is written when the colour comes from the layer.
            Dim clrValue As Long = 0
            If ColorByLayer = False Then
                clrValue = ClassDXF2.RGBToAcad(Me.Color)
            End If
            If Not AppUtilities.IsActive Then
                DXFTarget.WriteText(CDbl(Me.InsertPoint.x), CDbl(Me.InsertPoint.y), Me.Text, CDbl(Me.Height), CDbl(Me.Angle), Me.LayerName, clrValue)
            Else
                ' Here Y is negated and moved down by the height, and the angle negated; insert Y
                ' 10 with height 2 is written as -12.
                DXFTarget.WriteText(CDbl(Me.InsertPoint.x), CDbl(-Me.InsertPoint.y - Me.Height), Me.Text, CDbl(Me.Height), CDbl(-Me.Angle), Me.LayerName, clrValue)
            End If
        End Sub

        Public Overrides Function OnGrip(ByVal x As Double, ByVal y As Double) As GripResult
            Dim r As GripResult

            Return r
        End Function

        Public Overrides Function Clone() As Object
            Dim copy As New GCadText
            copy.InsertPoint = CType(Me.InsertPoint.Clone, GCadPoint)
            copy.Height = Me.Height
            ' Set through the property so the copy computes its own Seno and Coseno.
            copy.Angle = Me.Angle
            copy.Color = Me.Color
            copy.Text = Me.Text
            ' The font is cloned so the copy and the original never share one Font instance.
            copy.Font = CType(Me.Font.Clone, Font)
            copy.VectorialFont = Me.VectorialFont
            copy.IsPixelFixed = Me.IsPixelFixed
            copy.Name = Me.Name
            copy.Tag = Me.Tag
            copy.DXFRectangle = New RectangleF(Me.DXFRectangle.Left, Me.DXFRectangle.Top, Me.DXFRectangle.Width, Me.DXFRectangle.Height)
            copy.LayerName = Me.LayerName
            copy.Visible = Me.Visible
            copy.Label = Me.Label
            copy.ColorByLayer = Me.ColorByLayer
            Return copy
        End Function

End Class
'************************************************************************************************
End Namespace
