Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Namespace DormeToCad.Objects

    ''' <summary>
    ''' Rectangle defined by an insertion corner, a signed Width and Height, and a rotation Angle in
    ''' degrees about that corner.
    ''' </summary>
    <Serializable>
    Public Class GCadRectangle : Inherits GCadObjBase : Implements IDisposable

#Region "Properties"
        ''' <summary>
        ''' The other three corners are derived from this point each time they are asked for; none
        ''' are stored.
        ''' </summary>
        Private _InsertPoint As GCadPoint                                                            'Punto di inserimento 
        Public Property InsertPoint() As GCadPoint
            Get
                Return _InsertPoint
            End Get
            Set(ByVal value As GCadPoint)
                _InsertPoint = value
            End Set
        End Property
        Private _Angle As Single                                                                    'Angolo rotazione vertici
        Public Property Angle() As Single
            Get
                Return _Angle
            End Get
            Set(ByVal value As Single)
                _Angle = value
            End Set
        End Property
        Private _BorderColor As Color                                                               'Colore oggetto
        Public Property BorderColor() As Color
            Get
                Return _BorderColor
            End Get
            Set(ByVal value As Color)
                _BorderColor = value
            End Set
        End Property
        ''' <summary>
        ''' The units depend on IsPixelWidth: screen pixels when True, model units converted to
        ''' pixels when False.
        ''' </summary>
        Private _BorderWidth As Single
        Public Property BorderWidth() As Single
            Get
                Return _BorderWidth
            End Get
            Set(ByVal value As Single)
                _BorderWidth = value
            End Set
        End Property
        Private _BorderStyle As DashStyle                                                           'Stile oggetto
        Public Property BorderStyle() As DashStyle
            Get
                Return _BorderStyle
            End Get
            Set(ByVal value As DashStyle)
                _BorderStyle = value
            End Set
        End Property
        ''' <summary>
        ''' May be negative; the sign decides which side of the insertion point the rectangle
        ''' extends to.
        ''' </summary>
        Private _Width As Single                                                                    'dimensione orizzontale (x)
        Public Property Width() As Single
            Get
                Return _Width
            End Get
            Set(ByVal value As Single)
                _Width = value
            End Set
        End Property
        Private _Height As Single                                                                   'dimensione verticale (y)
        Public Property Height() As Single
            Get
                Return _Height
            End Get
            Set(ByVal value As Single)
                _Height = value
            End Set
        End Property
        Private _GradientMode As LinearGradientMode                                                 'Modalita' gradiente per riempimento
        Public Property GradientMode() As LinearGradientMode
            Get
                Return _GradientMode
            End Get
            Set(ByVal value As LinearGradientMode)
                _GradientMode = value
            End Set
        End Property
        Private _GradientColor1 As Color
        Public Property GradientColor1() As Color
            Get
                Return _GradientColor1
            End Get
            Set(ByVal value As Color)
                _GradientColor1 = value
            End Set
        End Property
        Private _GradientColor2 As Color
        Public Property GradientColor2() As Color
            Get
                Return _GradientColor2
            End Get
            Set(ByVal value As Color)
                _GradientColor2 = value
            End Set
        End Property
        ''' <summary>
        ''' Range 0 to 100. For the colour and gradient fills, 100 is fully opaque.
        ''' </summary>
        Private _Transparency As Single
        Public Property Transparency() As Single
            Get
                Return _Transparency
            End Get
            Set(ByVal value As Single)
                _Transparency = value
            End Set
        End Property
        Private _FillMode As ClassEnum.EnumFill                                                     'Modalita' riempimento oggetto
        Public Property FillMode() As ClassEnum.EnumFill
            Get
                Return _FillMode
            End Get
            Set(ByVal value As ClassEnum.EnumFill)
                _FillMode = value
            End Set
        End Property
        Private _FillTexture As String                                                              'Nome bitmap per riempimento
        Public Property FillTexture() As String
            Get
                Return _FillTexture
            End Get
            Set(ByVal value As String)
                _FillTexture = value
            End Set
        End Property
        Private _FillColor As Color                                                                 'Colore oggetto
        Public Property FillColor() As Color
            Get
                Return _FillColor
            End Get
            Set(ByVal value As Color)
                _FillColor = value
            End Set
        End Property
        ''' <summary>
        ''' Nome del Riempimento tratteggio da file
        ''' </summary>
        Private _hPName As String
        ''' <summary>
        ''' Angolo del Riempimento tratteggio
        ''' </summary>
        Private _hPAngle As Single
        ''' <summary>
        ''' Colore delle linee del Riempimento tratteggio
        ''' </summary>
        Private _hPLineColor As Color
        ''' <summary>
        ''' Colore di sfondo del Riempimento tratteggio
        ''' </summary>
        Private _hPBackColor As Color
        ''' <summary>
        ''' Fattore di scala del Riempimento tratteggio
        ''' </summary>
        Private _hPFactor As Single
        ''' <summary>
        ''' Contiene il pattern impostato (se impostato)
        ''' </summary>
        Private _hIsContent As Single
#End Region

#Region "Costructors"
        ''' <summary>
        ''' Costruttore oggetto Rettangolo
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New(ClassEnum.EnumObjectType.ERectangle)
            IsPixelWidth = True
            _InsertPoint = New GCadPoint()                                                          'punto di inserimento
            _Angle = 0                                                                              'rotazione rettangolo
            _Width = 0                                                                              'larghezza rettangolo
            _Height = 0                                                                             'altezza rettangolo
            _FillMode = ClassEnum.EnumFill.None                                                     'tipo riempimento
            _FillColor = Color.Transparent
            _BorderColor = Color.Black                                                              'colore linea
            BorderStyle = DashStyle.Solid
            _FillTexture = ""                                                                       'sorgente texture riempimento
            _GradientColor1 = Color.Blue                                                            'colore sfumatura 1
            _GradientColor2 = Color.Red                                                             'colore sfumatura 2
            _GradientMode = LinearGradientMode.Horizontal
            _Transparency = 100                                                                     'trasparenza oggetto
            ' The rectangle is bound to the current CAD instance when it is built, and every
            ' conversion to pixels goes through it.
            CAD = AppUtilities.CadInstance
            BorderWidth = 1
            'Hatch---------------------------------------------------------------------------------
            _hPName = ""
            _hPAngle = 0
            ' Nothing on a Color sets its default value, Color.Empty.
            _hPLineColor = Nothing
            _hPBackColor = Nothing
            _hPFactor = 0
            IsPixelWidth = True
            '--------------------------------------------------------------------------------------
            _hIsContent = 0
        End Sub

#End Region

#Region "Geometric Methods"
        ''' <summary>
        ''' Funzione che restituisce un rettangolo comprensivo di linee , riempimenti e finestre
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Overrides Function Rectangle() As RectangleF
            'matrice per impostare eventuale sistema di riferimento ruotato
            Dim _rotationMatrix As Matrix
            'Creazione di un nuovo vettore per memorizzazione Punti da aggiungere alla periferica grafica
            Dim _pts(3) As PointF
            'Vettore che mette in relazione i punti da connettere esso può assumere solo 4 valori:
            ' 0.......Move to Point       => Indica inizio della poligonale
            ' 1.......Line to Point       => Indica linea da unire
            ' 129.....Close & Line to Pt  => Linea di chiusura poligono
            Dim _types() As Byte
            'Tipi Punto 
            ' Riferimento vettore "PointType.Path"

            '0.= Il punto indica il punto iniziale.
            '1.= Specifica che il punto è un punto di linea.
            '3.= Specifica che il punto è un punto di Bezier.
            '128.= Specifica se un punto di linea o di Bezier è i punto finale di una 
            ' linea o curva. 
            '129.= Equivale a utilizzare un punto di tipo 1 con un segmento di linea che torna al punto iniziale della figura.
            '131.= Indica che il punto è sia il punto finale di un segmento di curva che il punto iniziale del successivo segmento di curva.
            Dim _r As RectangleF
            '--------------------------------Assegnamento dei Punti------------------------------------------------------

            '------------------------------------------------------------------------------------------------------------

            _pts(0) = New PointF(InsertPoint.x, _InsertPoint.y)                                         ' Punto in basso a Sinistra 0
            ' The corners of Vertex, as Draw places them: Height 10 at y = 0 spans y 0 to 10;
            ' Height -10 spans y -10 to 0.
            _pts(1) = New PointF(InsertPoint.x + Width, _InsertPoint.y)                                 ' Punto in alto  a destra  1
            _pts(2) = New PointF(InsertPoint.x + Width, _InsertPoint.y + Height)                        ' Punto in alto  a destra 2
            _pts(3) = New PointF(InsertPoint.x, _InsertPoint.y + Height)                                ' Punto in basso a Sinistra 3

            '-------------------------------------------------------------------------------------------------------------
            ReDim _types(3)
            ' The figure is not closed; GetBounds gives the same box either way.
            _types(0) = PathPointType.Start                                                             'inizio del tracciamento del rettangolo
            _types(1) = PathPointType.Line
            _types(2) = PathPointType.Line
            _types(3) = PathPointType.Line
            'definizione degli elementi grafici da disegnare
            With New GraphicsPath(_pts, _types)
                'generazione matrice di trasformazione
                _rotationMatrix = New System.Drawing.Drawing2D.Matrix
                'assegnamento al sistema di riferimento attivo
                _rotationMatrix.Translate(Me.InsertPoint.x, Me.InsertPoint.y)
                'rotazione rispetto al sistema di riferimento attivo
                _rotationMatrix.Rotate(Angle)
                'riassegnamento del sistema di riferimento di partenza
                _rotationMatrix.Translate(-Me.InsertPoint.x, -Me.InsertPoint.y)
                'trasformazione dei punti del rettangolo rispetto al sistema di riferimento attivo
                .Transform(_rotationMatrix)
                'calcolo rettangolo fittizio
                _r = .GetBounds()
            End With



            '-------------------------------------------------------------------------------------------------------------
#Disable Warning BC42016
            Return New RectangleF(_r.Left, _r.Top, _r.Width, _r.Height)
#Enable Warning BC42016
        End Function

        ''' <summary>
        ''' Bounds in screen pixels; the gradient fill uses them as the brush rectangle. Y is the
        ''' bottom of the bounds, not the top.
        ''' </summary>
        Public Overrides Function RectangleDrawn() As RectangleF
            'matrice per impostare eventuale sistema di riferimento ruotato
            Dim _rotationMatrix As Matrix
            'Creazione di un nuovo vettore per memorizzazione Punti da aggiungere alla periferica grafica
            Dim _pts(3) As Point
            'Vettore che mette in relazione i punti da connettere esso può assumere solo 4 valori:
            ' 0.......Move to Point       => Indica inizio della poligonale
            ' 1.......Line to Point       => Indica linea da unire
            ' 129.....Close & Line to Pt  => Linea di chiusura poligono
            Dim _types() As Byte
            'Tipi Punto 
            ' Riferimento vettore "PointType.Path"

            '0.= Il punto indica il punto iniziale.
            '1.= Specifica che il punto è un punto di linea.
            '3.= Specifica che il punto è un punto di Bezier.
            '128.= Specifica se un punto di linea o di Bezier è i punto finale di una 
            ' linea o curva. 
            '129.= Equivale a utilizzare un punto di tipo 1 con un segmento di linea che torna al punto iniziale della figura.
            '131.= Indica che il punto è sia il punto finale di un segmento di curva che il punto iniziale del successivo segmento di curva.
            Dim _r As RectangleF
            '--------------------------------Assegnamento dei Punti-------------------------------------------------------

            '-------------------------------------------------------------------------------------------------------------

            _pts(0) = New Point(CAD.xToPix(_InsertPoint.x), BaseYToPix(_InsertPoint.y - _Height))                                            ' Punto in basso a Sinistra 0
            ' Height is taken here with its sign, not as an absolute value as in Rectangle.
            _pts(1) = New Point(BaseXToPix(_InsertPoint.x + _Width), BaseYToPix(_InsertPoint.y - _Height))                                     ' Punto in alto  a destra  1
            _pts(2) = New Point(BaseXToPix(_InsertPoint.x + _Width), BaseYToPix(_InsertPoint.y + _Height - _Height))                          ' Punto in alto  a destra 2
            _pts(3) = New Point(BaseXToPix(_InsertPoint.x), BaseYToPix(_InsertPoint.y + _Height - _Height))                                   ' Punto in basso a Sinistra 3

            '--------------------------------------------------------------------------------------------------------------------------------------

            ReDim _types(3)
            _types(0) = PathPointType.Start                                                             'inizio del tracciamento del rettangolo
            _types(1) = PathPointType.Line
            _types(2) = PathPointType.Line
            _types(3) = PathPointType.Line
            'definizione degli elementi grafici da disegnare
            With New GraphicsPath(_pts, _types)
                'generazione matrice di trasformazione
                _rotationMatrix = New System.Drawing.Drawing2D.Matrix
                'assegnamento al sistema di riferimento attivo
                _rotationMatrix.Translate(Me.InsertPoint.xPix, Me.InsertPoint.yPix)
                'rotazione rispetto al sistema di riferimento attivo
                _rotationMatrix.Rotate(-Angle)
                'riassegnamento del sistema di riferimento di partenza
                _rotationMatrix.Translate(-Me.InsertPoint.xPix, -Me.InsertPoint.yPix)
                'trasformazione dei punti del rettangolo rispetto al sistema di riferimento attivo
                .Transform(_rotationMatrix)
                'calcolo rettangolo fittizio
                _r = .GetBounds()
            End With

            '-------------------------------------------------------------------------------------------------------------
            Return New RectangleF(_r.Left, _r.Bottom, _r.Width, _r.Height)
        End Function
#End Region

#Region "Draw Procedure ---------------------------------------------------------------------"
        ''' <summary>
        ''' Metodo per il disegno in ambiente grafico
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub Draw()
            Dim _DrawWidth As Single
            Dim _DrawHeight As Single
            Dim _pen As Pen                                                                     'Gestione penna
            Dim _TmpBitmap As Bitmap                                                            'Gestione riempimenti struttura raster 
            Dim _TmpTextureBrush As TextureBrush                                                'Gestione riempimenti TBR
            Dim _Gr As Graphics                                                                 'Gestione pagina grafica
            Dim _DrawSaveGr As GraphicsState

            Dim LX As Single
            Dim LY As Single

            _pen = New Pen(_BorderColor)                                                                ' creazione penna del colore dell'oggetto
            _pen.DashStyle = BorderStyle
            ' A model-unit width becomes pixels as a difference of two conversions, so the origin
            ' offset cancels: if xToPix(x) = 2x + 100, width 3 gives |106 - 100| = 6.
            If Not IsPixelWidth AndAlso BorderWidth <> 0 Then
                _pen.Width = Math.Abs(CAD.xToPix(BorderWidth) - CAD.xToPix(0))
            Else
                _pen.Width = BorderWidth
            End If
            ' In print preview the Graphics belongs to CAD and is only borrowed, so it is not
            ' disposed at the end. On screen a new Graphics is made on CAD.BMP, and this method
            ' disposes it.
            If CAD.PrintPreview Then
                _Gr = CAD.PrintGr  'In stampa rimando al grafico associato al Bitmap
                If IsPixelWidth Then
                    ' A pixel width is rescaled for the printer: width 2 at DpiX 600 with
                    ' PrinterScaleUser 300 gives 2 / 600 * 300 = 1.
                    _pen.Width = _pen.Width / _Gr.DpiX * CAD.PrinterScaleUser
                End If
            Else
                _Gr = Graphics.FromImage(CAD.BMP)
                _Gr.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
            End If

#Region "Conversione ad Unita' Pixel Schermo"
            Dim _dX As Single = Me.InsertPoint.xPix
            Dim _dY As Single = Me.InsertPoint.yPix
            _DrawWidth = Math.Abs(CAD.xToPix(Math.Abs(Me.Width)) - CAD.xToPix(0))              ' larghezza rettangolo
            _DrawHeight = Math.Abs(CAD.yToPix(Math.Abs(Me.Height)) - CAD.yToPix(0))            ' altezza rettangolo
#End Region

#Region "Disegno"
            ' Draw width and height are always positive, so the sign of Width and Height becomes a
            ' corner offset. IsActive reverses the vertical sense: with it set, a negative Height
            ' moves the top up by the full drawn height.
            If AppUtilities.IsActive Then
                LY = If(Me.Height < 0, _DrawHeight, 0)      'condizione differente se il rettangolo e' al contrario
            Else
                LY = If(Me.Height < 0, 0, _DrawHeight)      'condizione differente se il rettangolo e' al contrario
            End If
            ' A negative Width shifts the left edge by the drawn width, so the rectangle extends
            ' left of the insertion point.
            LX = If(Me.Width < 0, _DrawWidth, 0)            'condizione differente se il rettangolo e' al contrario
            Select Case FillMode
                Case ClassEnum.EnumFill.None                    'Non ci sono Riempimenti
                    If Angle = 0 Then                           'Senza Rotazione del Rettangolo
                        _Gr.DrawRectangle(_pen, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                    Else
                        ' Save and Restore keep the rotation from leaking into objects drawn later
                        ' on the same Graphics.
                        _DrawSaveGr = _Gr.Save
                        ' The translation is appended and the rotation below is prepended, so the
                        ' shape is rotated about the origin and then moved to the insertion point;
                        ' the insertion point is the pivot.
                        _Gr.TranslateTransform(_dX, _dY, Drawing2D.MatrixOrder.Append)
                        _Gr.RotateTransform(If(AppUtilities.IsActive, Angle, -Angle))
                        _Gr.DrawRectangle(_pen, -LX, -LY, _DrawWidth, _DrawHeight)
                        _Gr.Restore(_DrawSaveGr)
                    End If
                Case ClassEnum.EnumFill.Bitmap                  'Riempimento con Bitmap
                    ' This throws if FillTexture does not name a readable image, and nothing in
                    ' this method catches it.
                    Using _File As New Bitmap(FillTexture)
                        _TmpBitmap = New Bitmap(_File)
                    End Using
                    _TmpTextureBrush = New TextureBrush(_TmpBitmap, WrapMode.Tile)
                    ' The bitmap path scales alpha by Transparency / 100, as the other fills do, so
                    ' Transparency 40 multiplies alpha by 0.4. At 100 this step is skipped and the
                    ' texture is drawn as loaded.
                    If Transparency <> 100 Then
                        Dim fadedBitmap As Bitmap = _TmpBitmap.Clone()
                        Dim _Matrix As Single()() = {New Single() {1, 0, 0, 0, 0},
                                                     New Single() {0, 1, 0, 0, 0},
                                                     New Single() {0, 0, 1, 0, 0},
                                                     New Single() {0, 0, 0, Transparency / 100, 0},
                                                     New Single() {0, 0, 0, 0, 1}}
                        Dim _graphics As Graphics
                        Dim _cma As New ColorMatrix(_Matrix)
                        Dim _ia As New ImageAttributes()
                        _ia.SetColorMatrix(_cma, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
                        _graphics = Graphics.FromImage(fadedBitmap)
                        ' The clone is cleared to white before the faded image is drawn on it, so
                        ' the fade blends the texture with white rather than leaving it
                        ' see-through.
                        _graphics.Clear(Color.White)
                        _graphics.DrawImage(_TmpBitmap, New Rectangle(0, 0, _TmpBitmap.Width, _TmpBitmap.Height), 0, 0, _TmpBitmap.Width, _TmpBitmap.Height, GraphicsUnit.Pixel, _ia)
                        _graphics.Dispose()
                        _ia.Dispose()
                        _TmpTextureBrush.Dispose()
                        _TmpTextureBrush = New TextureBrush(fadedBitmap)
                        fadedBitmap.Dispose()
                    End If

                    ' The brush origin is moved to the rectangle corner so the tile pattern
                    ' moves with the rectangle instead of staying fixed to the page.
                    _TmpTextureBrush.TranslateTransform(_dX - LX, _dY - LY)

                    If CAD.PrintPreview Then
                        ' In print the tile is scaled by the same factor on both axes as the
                        ' page.
                        _TmpTextureBrush.ScaleTransform(PrintTextureScale(CAD, _Gr), PrintTextureScale(CAD, _Gr))
                    End If
                    If Angle = 0 Then
                        ' The fill is painted after the border here, so it covers the inner
                        ' half of the stroke; the Color and Hatch fills paint first and the
                        ' border stays on top.
                        _Gr.DrawRectangle(_pen, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                        _Gr.FillRectangle(_TmpTextureBrush, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                    Else
                        _DrawSaveGr = _Gr.Save
                        _Gr.TranslateTransform(_dX, _dY, MatrixOrder.Append)
                        ' The rotation sign follows IsActive, matching the vertical flip
                        ' chosen for LY.
                        If Not AppUtilities.IsActive Then
                            _Gr.RotateTransform(-Angle)
                        Else
                            _Gr.RotateTransform(Angle)
                        End If
                        _Gr.DrawRectangle(_pen, -LX, -LY, _DrawWidth, _DrawHeight)
                        _Gr.FillRectangle(_TmpTextureBrush, -LX, -LY, _DrawWidth, _DrawHeight)
                        _Gr.Restore(_DrawSaveGr)
                    End If
                    _TmpTextureBrush.Dispose()
                    _TmpBitmap.Dispose()
                Case ClassEnum.EnumFill.Color                   'Riempimento con  Colori 
                    ' Alpha is Transparency times 2.55: 100 gives 255 (opaque), 50 gives
                    ' CInt(127.5) = 128. A value outside 0 to 100 gives an alpha outside 0 to 255,
                    ' and Color.FromArgb throws.
                    Dim _SolidBrush As New SolidBrush(Color.FromArgb(CInt(Me._Transparency * 2.55), Me.FillColor))
                    If Angle = 0 Then
                        _Gr.FillRectangle(_SolidBrush, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                        _Gr.DrawRectangle(_pen, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                    Else
                        _DrawSaveGr = _Gr.Save
                        _Gr.TranslateTransform(_dX, _dY, MatrixOrder.Append)
                        If Not AppUtilities.IsActive Then
                            _Gr.RotateTransform(-Angle)
                        Else
                            _Gr.RotateTransform(Angle)
                        End If

                        _Gr.FillRectangle(_SolidBrush, -LX, -LY, _DrawWidth, _DrawHeight)
                        _Gr.DrawRectangle(_pen, -LX, -LY, _DrawWidth, _DrawHeight)
                        _Gr.Restore(_DrawSaveGr)
                    End If
                    _SolidBrush.Dispose()
                Case ClassEnum.EnumFill.Gradient                 'Riempimento con Colori degradanti
                    ' LinearGradientBrush cannot be built on an empty rectangle, so a zero or
                    ' negative drawn size skips this fill and its border as well.
                    If RectangleDrawn.Width > 0 Then             'Se c'e' almeno una dimensione esegue il calcolo del gradiente 
                        If RectangleDrawn.Height > 0 Then
                            Dim _GradientBrush As New LinearGradientBrush(RectangleDrawn(), Color.FromArgb(CInt(Me._Transparency * 2.55), Me._GradientColor1), Color.FromArgb(CInt(Me._Transparency * 2.55), Me._GradientColor2), Me._GradientMode)
                            If Angle = 0 Then
                                _Gr.DrawRectangle(_pen, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                                _Gr.FillRectangle(_GradientBrush, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                            Else
                                _DrawSaveGr = _Gr.Save
                                _Gr.TranslateTransform(_dX, _dY, MatrixOrder.Append)
                                If Not AppUtilities.IsActive Then
                                    _Gr.RotateTransform(-Angle)
                                Else
                                    _Gr.RotateTransform(Angle)
                                End If
                                _Gr.DrawRectangle(_pen, -LX, -LY, _DrawWidth, _DrawHeight)
                                _Gr.FillRectangle(_GradientBrush, -LX, -LY, _DrawWidth, _DrawHeight)
                                _Gr.Restore(_DrawSaveGr)
                            End If
                            _GradientBrush.Dispose()
                        End If
                    End If
                Case ClassEnum.EnumFill.Hatch                    'Riempimento con tratteggi esterni
                    ' _hIsContent is a Single used as a flag: 0 means pattern file, any nonzero
                    ' value (-1 from setHatchPattern) means named content. A missing file leaves
                    ' all of Draw, so grips and the debug cross are not drawn either.
                    If Not _hIsContent AndAlso File.Exists(_hPName) = False Then

                        If Not CAD.PrintPreview Then _Gr.Dispose()
                        _pen.Dispose()
                        Exit Sub

                    End If
                    ' The Single flag converts to Boolean here: nonzero picks the content pattern,
                    ' 0 picks the file.
                    Dim _hPBrush As TextureBrush = If(_hIsContent, HatchPattern.PatternFromHatchContent(_hPName, _hPAngle, _hPLineColor, _hPBackColor, _hPFactor), HatchPattern.PatternFromFile(_hPName, _hPAngle, _hPLineColor, _hPBackColor, _hPFactor))

                    ' Finally disposes the pattern brush even if drawing throws.
                    Try

                        If CAD.PrintPreview Then
                            _hPBrush.ScaleTransform(PrintTextureScale(CAD, _Gr), PrintTextureScale(CAD, _Gr))
                        End If
                        If Angle = 0 Then
                            _Gr.FillRectangle(_hPBrush, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                            _Gr.DrawRectangle(_pen, _dX - LX, _dY - LY, _DrawWidth, _DrawHeight)
                        Else
                            _DrawSaveGr = _Gr.Save
                            _Gr.TranslateTransform(_dX, _dY, MatrixOrder.Append)
                            If Not AppUtilities.IsActive Then
                                _Gr.RotateTransform(-Angle)
                            Else
                                _Gr.RotateTransform(Angle)
                            End If
                            _Gr.FillRectangle(_hPBrush, -LX, -LY, _DrawWidth, _DrawHeight)
                            _Gr.DrawRectangle(_pen, -LX, -LY, _DrawWidth, _DrawHeight)
                            _Gr.Restore(_DrawSaveGr)
                        End If
                    Finally
                        If _hPBrush IsNot Nothing Then _hPBrush.Dispose()
                    End Try
            End Select
#End Region

            ' Grips are drawn after the fill so they stay visible on top of it.
            If ShowGrips Then DrawGrips()
            If CAD.DebugOn Then DebugCross(_Gr)
            If Not CAD.PrintPreview Then _Gr.Dispose()
            _pen.Dispose()

        End Sub
        ''' <summary>
        ''' Scale of texture and hatch tiles on the print page: screen DPI over printer DPI, times
        ''' the user print scale.
        ''' </summary>
        Private Function PrintTextureScale(ByVal cad As DirectCAD, ByVal g As Graphics) As Single
            Return cad.GetDpiX() / g.DpiX * cad.PrinterScaleUser
        End Function

        ''' <summary>
        ''' Disegna linee di debug ... su richiesta
        ''' </summary>
        ''' <param name="Gr"></param>
        ''' <remarks></remarks>
        Private Sub DebugCross(ByVal Gr As Graphics)
            ' Outlines the model bounds from Rectangle, converted to pixels, as a dashed violet
            ' frame.
            Dim _tmp As RectangleF
            _tmp = Me.Rectangle
            Dim _P1 As New PointF(CAD.xToPix(_tmp.X), CAD.yToPix(_tmp.Y))                      'passaggio in memoria dei punti da disegnare
            Dim _P2 As New PointF(CAD.xToPix(_tmp.X + _tmp.Width), CAD.yToPix(_tmp.Y))
            Dim _P3 As New PointF(CAD.xToPix(_tmp.X + _tmp.Width), CAD.yToPix(_tmp.Y + _tmp.Height))
            Dim _P4 As New PointF(CAD.xToPix(_tmp.X), CAD.yToPix(_tmp.Y + _tmp.Height))
            Dim _DC As New Pen(Color.Violet, 3)
            _DC.DashStyle = Drawing2D.DashStyle.Dash
            Try
                Gr.DrawLine(_DC, _P1, _P2)
                Gr.DrawLine(_DC, _P2, _P3)
                Gr.DrawLine(_DC, _P3, _P4)
                Gr.DrawLine(_DC, _P4, _P1)
            Finally
                If Not _DC Is Nothing Then _DC.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' gestione draw gips
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub DrawGrips()
            ' Grips are drawn on the unrotated corners, through each point's own DrawGrip.
            Dim P0 As GCadPoint
            Dim Pn(3) As GCadPoint                                                      'Array dei punti caratteristici (grips)
            Dim Gmax As Int32
            Dim _cnt As Integer

            ' Pn(0) is the stored insertion point itself, not a copy, so setting Width and Color
            ' on it below changes the rectangle's own insertion point.
            Pn(0) = Me._InsertPoint

            Pn(1) = CType(Pn(0).Clone, GCadPoint)
            Pn(2) = CType(Pn(0).Clone, GCadPoint)
            Pn(3) = CType(Pn(0).Clone, GCadPoint)

            P0 = Pn(1) : P0.x += _Width
            P0 = Pn(2) : P0.x += _Width
            P0 = Pn(2) : P0.y += _Height
            P0 = Pn(3) : P0.y += _Height

            Gmax = Pn.Length - 1
            _cnt = 0
            Do While _cnt <= Gmax
                Pn(_cnt).Width = 4
                Pn(_cnt).Color = Color.Black
                Pn(_cnt).DrawGrip()
                _cnt += 1
            Loop
        End Sub
        ''' <summary>
        ''' funzione per il riconoscimento oggetto se pieno o vuoto
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function IsFilled() As Boolean
            ' Every fill mode except None counts as filled, including a hatch whose file is
            ' missing.
            Return Me.FillMode <> ClassEnum.EnumFill.None
        End Function
#End Region

#Region "Procedura per la forintura dei Valori ( punti caratteristici )"
        Public Overrides ReadOnly Property Vertex() As GCadPoint()
            Get
                Dim _Pto As GCadPoint
                Dim _pPto(3) As GCadPoint                                                      'array dei punti caratteristici
                ' Element 0 is the stored insertion point, so a caller who moves it moves the
                ' whole rectangle. Angle is not applied, so for a rotated rectangle these are the
                ' unrotated corners.
                _pPto(0) = Me._InsertPoint
                _pPto(1) = CType(_pPto(0).Clone, GCadPoint)
                _pPto(2) = CType(_pPto(0).Clone, GCadPoint)
                _pPto(3) = CType(_pPto(0).Clone, GCadPoint)
                ' Corners in perimeter order: with InsertPoint (0,0), Width 10 and Height 5 they
                ' are (0,0), (10,0), (10,5), (0,5).
                _Pto = _pPto(1) : _Pto.x += Width                                          'aggiunta delle quote
                _Pto = _pPto(2) : _Pto.x += Width
                _Pto = _pPto(2) : _Pto.y += Height
                _Pto = _pPto(3) : _Pto.y += Height
                Return _pPto
            End Get
        End Property

        Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
            Get
                Dim _Pto As GCadPoint
                Dim _pPto(3) As GCadPoint                                                      'array dei punti caratteristici
                _pPto(0) = Me._InsertPoint
                _pPto(1) = CType(_pPto(0).Clone, GCadPoint)
                _pPto(2) = CType(_pPto(0).Clone, GCadPoint)
                _pPto(3) = CType(_pPto(0).Clone, GCadPoint)
                _Pto = _pPto(1) : _Pto.x += Width                                          'aggiunta delle quote
                _Pto = _pPto(2) : _Pto.x += Width                                          'aggiunta delle quote
                _Pto = _pPto(2) : _Pto.y += Height                                          'aggiunta delle quote
                _Pto = _pPto(3) : _Pto.y += Height                                          'aggiunta delle quote

                ' Array.Clone is shallow, so element 0 is still the stored insertion point, and
                ' the three corners are the clones made above.
                Return CType(_pPto.Clone, GCadPoint())
            End Get
        End Property
#End Region

#Region "TRATTEGGI ##############################################"

        Public ReadOnly Property HatchPatternName() As String
            Get
                Return _hPName
            End Get
        End Property

        ''' <summary>
        ''' Assegna Riempimento inserimento da file
        ''' </summary>
        ''' <param name="fileName">deve essere il nome completo del file bmp o tga.</param>
        ''' <param name="rotation">Angolo di rotazione del tratteggio esterno.</param>
        ''' <param name="lineColor">Colore tratti Pattern da File.</param>
        ''' <param name="fillColor">Colore sfondo Pattern da File.</param>
        ''' <param name="factor">Fattore di scala del Pattern da File.</param>
        Public Sub setHatchPatternFromFile(ByVal fileName As String, ByVal rotation As Single, ByVal lineColor As Color, ByVal fillColor As Color, ByVal factor As Single)
            ' A missing or empty file name is ignored, and the previous pattern stays in effect.
            If fileName Is Nothing OrElse fileName = "" OrElse File.Exists(fileName) = False Then Exit Sub

            Me._hPName = fileName
            Me._hPAngle = rotation                                                      'Assegna angolo di rotazione
            Me._hPLineColor = lineColor                                                 'colore dei tratti
            Me._hPBackColor = fillColor                                                       'colore di sfondo
            Me._hPFactor = factor
            ' Marks the pattern as coming from a file for Draw.
            Me._hIsContent = 0
        End Sub

        ''' <summary>
        ''' imposta il tratteggio da Content
        ''' </summary>
        ''' <param name="fileName">Nome del pattern</param>
        ''' <param name="rotation">angolo di rotazione</param>
        ''' <param name="lineColor">Colore della linea</param>
        ''' <param name="fillColor">colore dello sfondo</param>
        ''' <param name="factor">fattore di scala</param>
        ''' <remarks></remarks>
        Public Sub setHatchPattern(ByVal fileName As String, ByVal rotation As Single, ByVal lineColor As Color, ByVal fillColor As Color, ByVal factor As Single)
            ' No check is made here because the name refers to content, not a file path.
            Me._hPName = fileName
            Me._hPAngle = rotation
            Me._hPLineColor = lineColor
            Me._hPBackColor = fillColor
            Me._hPFactor = factor
            Me._hIsContent = -1                                                     ' Parametro che fornisce riconoscimento se provvengo da file patterns o da content
        End Sub

#End Region

#Region "Dxf Export"
        ''' <summary>
        ''' Writes the outline as a polyline of four corners, with the first corner written again to
        ''' close it. Angle is not applied, since the corners come from PerimeterPoits.
        ''' </summary>
        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
            Dim N As Integer
            Dim C As Long
            Dim _pPto() As GCadPoint

            C = 0
            ' Colour 0 is written when the colour follows the layer.
            If ColorByLayer = False Then
                C = ClassDXF2.RGBToAcad(Me.BorderColor)
            Else
                C = 0
            End If

            _pPto = Me.PerimeterPoits

            N = _pPto.Length - 1
            ' N is 3, the last corner index, while five vertices follow.
            DXFTarget.WritePolyLine_BEGIN(N, False, Me.LayerName, C)

            Dim i As Integer
            If Not AppUtilities.IsActive Then
                For i = 0 To N
                    With _pPto(i)
                        DXFTarget.WritePolyLine_VERTEX(.x, .y, 0)
                    End With
                Next
                With _pPto(0)
                    DXFTarget.WritePolyLine_VERTEX(.x, .y, 0)
                End With
            Else
                ' With IsActive set, Y is negated for the file.
                For i = 0 To N
                    With _pPto(i)
                        DXFTarget.WritePolyLine_VERTEX(.x, -.y, 0)
                    End With
                Next
                With _pPto(0)
                    DXFTarget.WritePolyLine_VERTEX(.x, -.y, 0)
                End With
            End If
            DXFTarget.WritePolyLine_END()
        End Sub
#End Region

#Region "Grip Procedure ----------------------------------------------------------------------------------------"
        ''' <summary>
        ''' Returns Nothing when grips are hidden, so callers must check before reading the result.
        ''' </summary>
        Public Overrides Function OnGrip(ByVal x As Double, ByVal y As Double) As GripResult
            Dim _results As GripResult = Nothing
            If ShowGrips = False Then
                Return _results
            End If
            '----------------------------------------------------------------------------
            Dim Pn() As GCadPoint = Me.PerimeterPoits                                                      'array dei punti caratteristici
            Dim Gmax As Int32                                                           'variabile fine ciclo
            Dim Cnt As Integer
            Gmax = Pn.Length - 1
            Cnt = 0
            ' The first corner hit wins, in Vertex order, and VertIdx is its index. If none is
            ' hit, the last point's invalid result is returned.
            Do While Cnt <= Gmax
                ' For index 0 this sets the flag on the stored insertion point itself.
                Pn(Cnt).ShowGrips = True                                                'attivazione flag al posizionamento cursore grafico
                _results = Pn(Cnt).OnGrip(x, y)                                         'verifica intersezione con ricorsione su singolo punto
                If _results.Valid Then
                    _results.ObjID = Me.ID
                    _results.VertIdx = Cnt
                    Return _results                                                     'bloccatura punto
                End If
                Cnt += 1                                                                'incremento contatore ricerca
            Loop
            Return _results

        End Function
#End Region

#Region " Proprieta aggiuntive a "
        ''' <summary>
        ''' True means BorderWidth is in pixels and is rescaled for the printer; False means it is
        ''' in model units.
        ''' </summary>
        Public Property IsPixelWidth() As Boolean
            Get
                Return _IsPixelWidth
            End Get
            Set(ByVal value As Boolean)
                _IsPixelWidth = value
            End Set
        End Property

#End Region

#Region "IDisposable Support"

        Private disposedValue As Boolean
        Private _IsPixelWidth As Boolean                        'Indica se passagio parametro in Pixel o Modello

        ''' <summary>
        ''' No unmanaged resources are held; this only clears fields. Nothing on an enum or Color
        ''' sets it to zero or its default. CAD is cleared, so the object must not be drawn after
        ''' this.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then


                Me._InsertPoint = Nothing
                Me._Angle = 0
                Me._Width = 0
                Me._Height = 0
                Me._FillMode = Nothing
                Me._FillColor = Nothing
                Me._BorderColor = Nothing
                Me.BorderStyle = Nothing
                Me._FillTexture = ""
                Me._GradientColor1 = Nothing
                Me._GradientColor2 = Nothing
                Me._GradientMode = Nothing
                Me._Transparency = 0
                Me.CAD = Nothing
                Me._hPName = ""
                Me._hPAngle = 0
                Me._hPLineColor = Nothing
                Me._hPBackColor = Nothing
                Me._hPFactor = 0
            End If
            ' A second call changes nothing, because the fields are cleared only on the first.
            Me.disposedValue = True
        End Sub
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
        End Sub
#End Region

#Region "clone"
        ''' <summary>
        ''' The insertion point is cloned, so moving the copy does not move the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New GCadRectangle With {.InsertPoint = CType(Me.InsertPoint.Clone(), GCadPoint), .Angle = Me.Angle, .Width = Me.Width, .Height = Me.Height,
            .FillMode = Me.FillMode, .FillColor = Me.FillColor, .BorderColor = Me.BorderColor, .BorderStyle = Me.BorderStyle, .FillTexture = Me.FillTexture, .GradientColor1 = Me.GradientColor1, .GradientColor2 = Me.GradientColor2, .GradientMode = Me.GradientMode, .Transparency = Me.Transparency,
            .LayerName = Me.LayerName, .Name = Me.Name, .Tag = Me.Tag, ._hPName = Me._hPName, ._hPAngle = Me._hPAngle, ._hPLineColor = Me._hPLineColor, ._hPBackColor = Me._hPBackColor, ._hPFactor = Me._hPFactor, .IsPixelWidth = Me.IsPixelWidth, .BorderWidth = Me.BorderWidth, ._hIsContent = Me._hIsContent, .Visible = Me.Visible, .ColorByLayer = Me.ColorByLayer
            }
        End Function

#End Region


    End Class
End Namespace
