Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Dormeto.xDirectCad.DormeToCad.Base
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad.Objects.GCadEllipse

Namespace DormeToCad
	Partial Public Class DirectCAD
        Public Event PaintComplete As PaintCompleteEventHandler
        Private _dxfMode As Boolean
        Private _dxfWriter As DxfWriter
        Public BMP As Bitmap
        Private _backPen As Pen
        Private _drawPen As Pen
        Private _handleSeed As Long
        Public LineCapMode As Integer
        Public PathRetini As String = ""
        Public FillMode As Integer
        Public FillRetino As String
        Public FillStartColor As Color
        Public FillEndColor As Color
        Public FillOpacity As Integer
        Public PointAspectDefault As GCadPoint.ShapeAspect
        Private _scaleFactor As Single
        ''' <summary>
        ''' set default dim type
        ''' </summary>
        Public DefaultDimType As EnumQuoteType
        ''' <summary>
        ''' Classe che ha come scopo principale la gestione dei limiti dei disegni
		''' in base alle risoluzioni disponibili ed alle dimensioni dell' area disegnabile del canvas.
        ''' </summary>
        Protected Friend Shared Extends As ExtentBounds
        ''' <summary>
        ''' ClassUndoZoom
        ''' In them we saved all zoom operations made by user
        ''' This let to "Undo" zoom resizing
        ''' </summary>
        Public ManageZoom As ClassUndoZoom
        ''' <summary>
        ''' Mantiene il valore del rettangolo che identifica
        ''' il disegno in mondo e coordinate reali.
        ''' </summary>
        ''' <remarks>Ho messo friend per evitare che venga modificato fuori dalla classe</remarks>
        Protected Friend Shared RectWorldSpacePrint As RectangleF
        ''' <summary>
        ''' Abilita la visualizzazione del disegno
        ''' </summary>
        Public Enabled As Boolean
		Public ShowGrid As Boolean
        Public ShowRulers As Boolean
        Private _gridRulers As GCadGridAndRulers
        Public ShowExtents As Boolean

		Public ClipToExtents As Boolean
        Private _bufferPaused As Boolean
        Private _xorRegion As RectXOR
        Public OnDraw As Boolean
        ''' <summary>
        ''' Indica lo spessore della linea
        ''' </summary>
        Private _borderWidth As Single
        Private ViewReady As Boolean
        Private _backColor As System.Drawing.Color
        Private _drawColor As System.Drawing.Color
        Public BezierQuality As Integer
        Public DefaultBezierType As ClassEnum.EnumBezierType

        Public FontDefault As Font
        Public FontDefaultSizeF As Double
        Public FontDefaultVectorial As Boolean

        ''' <summary>
        ''' Active Tag cannot be change frome used need only for
        ''' classify object in draw
        ''' </summary>
        Public ActiveTag As String
        Private _refreshBitmap As Bitmap
        Private PixelBox As RectangleF
        Private PreviousPixelBox As RectangleF
        Private DefaultBorderWidth As Single
        Private _layers As List(Of GCadLayer)
        ''' <summary>
        ''' Mantiene un riferimento al layer corrente 
        ''' </summary>
        Private CurrentLayer As GCadLayer
        Private PanActive As Boolean
        Friend _viewRect As RectangleF
        Private PanOrigin As Coord
        Private SavedWindowBox As RectangleF
        Friend PixelRect As RectangleF
        Private _previousViewRect As RectangleF
        Public PEye As Coord
        Public Eye As Double
        Private _currentTool As EnumTool
        Private DrawingBounds As RectangleF
        Public LocalClipBox As RectangleF
        Private _firstObject, _currentStyle As RkObj
        Private ClipBoxPoints As RectangleF
        Friend _clientWidth, _clientHeight As Integer
        Private _documentName As String
        Private _isDirty As Boolean
        Private _drawingName As String
        Private _tolerancePixels As Integer
        Private _lineStyleIndex As Integer
        Private _isShapeOpen As Boolean
        Private _drawImmediately As Boolean
        Private _cursorPen As Pen
        Private ViewportMargin As Integer
        Dim _imageCache As Dictionary(Of String, Image)
        Dim _isPrinting As Boolean
        Dim _pageWidth As Integer
        Dim _pageHeight As Integer
        Dim _pageObjects As List(Of List(Of Objects.GCadObjBase))
        Dim _pageOrder As Queue(Of Short)
        Dim _objects As List(Of Objects.GCadObjBase)
        Friend DrawingCanvas As Canvas

        ''' <summary>
        ''' Variabile che abilita il buffer di disegno
        ''' </summary>
        Public mBufferState As String
        Public UseBuffer As Boolean
        ''' <summary>
        ''' Indicates that the print color is black, otherwise print color print display colors.
        ''' </summary>
        Public PrintMono As Boolean
        Public IsPrinting As Boolean
        ''' <summary>
        ''' True: è abilita la Preview altrimenti false.
        ''' </summary>
        Public PrintPreview As Boolean
        Public PrintPreviewPage As RectangleF
        Public PrintingFlag As Boolean
        Public PrintGr As Drawing.Graphics
        ''' <summary>
        ''' In lunghezza Coordinate PageUnit Mondo Reale
        ''' </summary>
        Public PrinterScaleUser As Single
        Friend PrintDrawingPosition As PrintValues.DrawingPosition
        Friend PrintOrientation As PrintValues.PageOrientation
        Public DebugOn As Boolean
        Public mDLG As cDialog
        Private _hostForm As Form
        ''' <summary>
        ''' INIZIO Classe mathematica
        ''' </summary>
        Public GCadMath As _GCadMath

        Public Property GridAndRulers As GCadGridAndRulers
            Get
                Return _gridRulers
            End Get
            Set(value As GCadGridAndRulers)
                _gridRulers = value
            End Set
        End Property

        Public Property PenWidth As Single
            Get
                Return DefaultBorderWidth
            End Get
            Set(value As Single)
                DefaultBorderWidth = value
            End Set
        End Property

        ''' <summary>
        ''' Licenza utente solo codice numerico
        ''' </summary>
        Public Property License As String
            Get
                Return _documentName
            End Get
            Set(value As String)
                _documentName = value
            End Set
        End Property


        Friend Property IsDirty As Boolean
            Get
                Return _isDirty
            End Get
            Set(value As Boolean)
                _isDirty = value
            End Set
        End Property

        ''' <summary>
        ''' Nome user o software in licenza
        ''' </summary>
        Public Property Name As String
            Get
                Return _drawingName
            End Get
            Set(value As String)
                _drawingName = value
            End Set
        End Property


        ''' <summary>
        ''' Legge per il Request pan zoom zoom estension autocenter
        ''' ecc ecc.
        ''' </summary>
        Public ReadOnly Property MaxExtendRect As RectangleF
            Get
                ' A RectangleF is a value, so callers receive their own copy and cannot change
                ' DrawingBounds through it.
                Return New RectangleF(DrawingBounds.X, DrawingBounds.Y, DrawingBounds.Width, DrawingBounds.Height)
            End Get
        End Property

        ''' <summary>
        ''' Limite di visualizzazione in pixel
        ''' </summary>
        Public Property TollerancePixel As Integer
            Get
                Return _tolerancePixels
            End Get
            Set(value As Integer)
                _tolerancePixels = value
            End Set
        End Property

        ''' <summary>
        ''' Stile della linea numerico in base all' enumerazione
        ''' </summary>
        Public Property LineStyle As Integer
            Get
                Return _lineStyleIndex
            End Get
            Set(value As Integer)
                _lineStyleIndex = value
            End Set
        End Property

        ''' <summary>
        ''' Line Style del cad utilizzabile antepone lo stile DXF utilizzare <see cref="Dormeto.xDormeToDxf.StyleLineWay.GetDashStyleDxf">Get Dashstyle Dxf</see>
        ''' </summary>
        ''' <value>DashStyle cad document</value>
        ''' <returns>Standard DashStyle</returns>
        Public ReadOnly Property DashStyle As DashStyle
            Get
                ' Indexes 1 to 5 map to the dashed styles. 0, negative values and anything above 5
                ' give a solid line.
                Select Case _lineStyleIndex
                    Case 1
                        Return DashStyle.Dash
                    Case 2
                        Return DashStyle.Dot
                    Case 5
                        Return DashStyle.Custom
                    Case 3
                        Return DashStyle.DashDot
                    Case 4
                        Return DashStyle.DashDotDot
                    Case Else
                        Return DashStyle.Solid
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Classe che riguarda la gestione della forma (Close/Open) di default è set a Close
        ''' </summary>
        Public Property ShapeOpen As Boolean
            Get
                Return _isShapeOpen
            End Get
            Set(value As Boolean)
                _isShapeOpen = value
            End Set
        End Property

        Public Property Tool As EnumTool
            Get
                Return _currentTool
            End Get
            Set(value As EnumTool)
                _currentTool = value
            End Set
        End Property

        Public WriteOnly Property ZoomCaptureExtents As Boolean
            Set(value As Boolean)
                ' The same flag that starts extents capture also sets _bufferPaused. Setting it to
                ' False clears the pause but keeps the bounds collected so far.
                _bufferPaused = value
                If value Then
                    ' The bounds are set to an inverted rectangle, with left and top at 1E+30 and
                    ' right and bottom at -1E+30, so Width and Height are -2E+30 until real
                    ' extents replace them. Any captured point is smaller than the start minimum
                    ' and larger than the start maximum.
                    DrawingBounds = RectangleF.FromLTRB(1.0E+30F, 1.0E+30F, -1.0E+30F, -1.0E+30F)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Indica lo spessore della linea
        ''' </summary>
        Public Property DrawWidth As Single
            Get
                ' A width of zero or less reads as 1. For example, -2 or 0 both return 1.
                If _borderWidth <= 0 Then
                    Return 1
                End If

                Return _borderWidth
            End Get
            Set(value As Single)

                ' Zero or negative widths are stored as 1, so the getter's fallback only covers a
                ' value that was never set.
                If value <= 0 Then
                    _borderWidth = 1
                    Return
                End If

                _borderWidth = value
            End Set
        End Property

        ''' <summary>
        ''' Colore di sfondo
        ''' </summary>
        Public Property BackColor As Drawing.Color
            Set(value As Drawing.Color)
                _backColor = value
            End Set
            Get
                Return _backColor
            End Get
        End Property

        ''' <summary>
        ''' Colore primario del disegno
        ''' </summary>
        Public Property ForeColor As Drawing.Color
            Set(value As Drawing.Color)
                ' With PrintMono set, any colour is stored as black. Changing PrintMono later does
                ' not recolour a value already stored.
                If PrintMono Then
                    _drawColor = Drawing.Color.Black
                Else
                    _drawColor = value
                End If
            End Set
            Get
                Return _drawColor
            End Get
        End Property

        ''' <summary>
        ''' Origine dell' immagine in alto a sinistra o in basso a sinistra?
        ''' </summary>
        Public Property InvertOrigin As Boolean
            Get
                ' The value is kept in AppUtilities.IsActive rather than in a field of this class.
                ' RenderContent reads the same value to build its clip rectangle.
                Return AppUtilities.IsActive
            End Get
            Set(value As Boolean)
                AppUtilities.IsActive = value
            End Set
        End Property


        Public ReadOnly Property getImage As Drawing.Image
            Get
                Return BMP
            End Get
        End Property
        Public Sub New()
            'Impostazione Default
            FillMode = 0
            FillRetino = ""
            FillStartColor = Color.Transparent
            FillEndColor = Color.Transparent
            FillOpacity = 0
            ManageZoom = New ClassUndoZoom
            GridAndRulers = New GCadGridAndRulers(Me)
            _xorRegion = (New RectXOR)
            BezierQuality = 20
            ' The client size starts at 1 by 1 rather than 0, so it is never zero before a real
            ' size is set.
            _clientWidth = 1
            _clientHeight = 1
            License = ""
            Name = GCadRS.GetResource(6, "GCADENGINE")
            ' The tolerance is measured in screen pixels, not world units.
            _tolerancePixels = 10 'Pixel
            Me._lineStyleIndex = 0
            ViewportMargin = 0
            _imageCache = New Dictionary(Of String, Image)
            _isPrinting = False
            PrintPreview = False
            PrintingFlag = False
            _hostForm = New Form
            GCadMath = (New _GCadMath)
            FontDefault = AppUtilities.CreateFont(GCadRS.GetResource(0, "GCADENGINE"), 10, False, False, False)
        End Sub

        Public Sub New(ByVal _License As String)
            'Impostazione Default
            FillMode = 0
            FillRetino = ""
            FillStartColor = Color.Transparent
            FillEndColor = Color.Transparent
            FillOpacity = 0
            ManageZoom = New ClassUndoZoom
            GridAndRulers = New GCadGridAndRulers(Me)
            _xorRegion = (New RectXOR)
            BezierQuality = 20
            _clientWidth = 1
            _clientHeight = 1
            ' License is first cleared and then set to the argument further down, so the argument
            ' is the final value.
            License = ""
            ' The name is written to the backing field directly, using a different resource entry
            ' from the parameterless constructor.
            _drawingName = GCadRS.GetResource(482, "GCADENGINE")
            _tolerancePixels = 10 'Pixel
            Me._lineStyleIndex = 0
            ViewportMargin = 0
            _imageCache = New Dictionary(Of String, Image)
            _isPrinting = False
            PrintPreview = False
            PrintingFlag = False
            _hostForm = New Form
            GCadMath = (New _GCadMath)
            License = _License
            FontDefault = AppUtilities.CreateFont(GCadRS.GetResource(270, "GCADENGINE"), 10, False, False, False)
        End Sub
        ''' <summary>
        ''' Document bound to a canvas: the client size from bounds, the background colour, the
        ''' rulers, a default layer as current layer, drawing enabled, this document as the one the
        ''' objects take, and the view ready.
        ''' </summary>
        Public Sub New(ByVal _License As String, ByVal canvas As Canvas, ByVal bounds As Rectangle, ByVal backColor As Color, ByVal showRulers As Boolean)
            Me.New(_License)
            DrawingCanvas = canvas
            _clientWidth = Math.Max(bounds.Width, 1)
            _clientHeight = Math.Max(bounds.Height, 1)
            Me.BackColor = backColor
            Me.ShowRulers = showRulers
            _layers = New List(Of GCadLayer)
            AddLayer(Globals.Costanti.LAYER_0)
            CurrentLayer = _layers(0)
            ' Lines and guide lines take this width; zero would leave them undrawn.
            PenWidth = 1
            Enabled = True
            SetAsDefaultCad()
            Init()
        End Sub

        ''' <summary>
        ''' Change Font used as default
        ''' </summary>
        ''' <param name="Name">name of font in system</param>
        ''' <param name="Size">size display font</param>
        ''' <param name="SizeF">Used to zoom Font </param>
        ''' <param name="Bold">Set Font Bold</param>
        ''' <param name="Italic">Set Italic style</param>
        Public Sub ChangeDefaultFont(ByVal Name As String, ByVal Size As Single, ByVal SizeF As Double, Optional ByVal Bold As Boolean = False, Optional Italic As Boolean = False)
            ' A size of zero or less falls back to 10, the same size the constructors use. SizeF
            ' is stored as given.
            If Size <= 0 Then
                Size = 10
            End If

            FontDefault = AppUtilities.CreateFont(Name, Size, Bold, Italic, False)
            FontDefaultSizeF = SizeF
        End Sub

        ''' <summary>
        ''' Svuota la BMP e la collezione degli oggetti da disegnare.
        ''' </summary>
        Public Sub Cls()
            ' Nothing is cleared before the view is ready. After that point BMP must already
            ' exist, because its size is reused.
            If Not ViewReady Then Return
            ' While printing, the bitmap is left alone. The object list below is emptied in both
            ' cases.
            If Not IsPrinting Then
                ' The new bitmap keeps the old size, and its pixels start out transparent.
                BMP = New Bitmap(BMP.Width, BMP.Height)

            End If

            _objects = New List(Of Objects.GCadObjBase)

        End Sub

        Public Sub Refresh(ByVal D)
            ' D is untyped, so the Refresh member is resolved at run time. Any object without a
            ' settable Refresh fails only when this line runs.
            D.Refresh = _refreshBitmap
        End Sub

        ''' <summary>
        ''' Disegna tutti i contorni
        ''' </summary>
        Public Sub DrawAll()
            If Not ViewReady Then Return
            AppUtilities.LogMemoryUsage()
            ' _drawImmediately stays True only for the duration of RenderContent and the steps
            ' after it, and is cleared at the end.
            _drawImmediately = True
            RenderContent()
            ' Extents are computed after rendering, so they reflect the objects drawn in this
            ' pass.
            ComputeExtents()

            ' PaintComplete is raised only with a canvas present, outside preview and DXF mode,
            ' and while IsDirty is False. The grid is drawn first when ShowRulers is set.
            If DrawingCanvas IsNot Nothing Then
                If Not PrintPreview Then
                    If Not _dxfMode Then
                        If Not IsDirty Then
                            If ShowRulers Then
                                If GridAndRulers IsNot Nothing Then GridAndRulers.DrawGrid()
                            End If

                            'Evento di Avvenuto Completamento Disegno
                            RaiseEvent PaintComplete(Me, BMP)
                        End If
                    End If
                End If
            End If
            _drawImmediately = False
        End Sub

        ''' <summary>
        ''' Disegna Tutto
        ''' </summary>
        Private Sub RenderContent()
            Dim isVisible As Boolean
            Dim extMin, extMax As Coord
            If Not ViewReady Then Return
            EnsureObjectList()
            If Not PrintPreview Then
                If Not _dxfMode Then
                    PrepareCanvas()
                End If
            End If

            Dim clipRect As RectangleF
            Dim layer As GCadLayer
            If PrintPreview AndAlso _isPrinting Then
                ' While printing a preview, the clip rectangle is the page size as stored, with no
                ' pixel-to-world conversion.
                clipRect = New RectangleF(0F, 0F, CSng(_pageWidth), CSng(_pageHeight))
            ElseIf Not AppUtilities.IsActive Then
                ' The Y argument and the order of the height subtraction follow the Y direction
                ' chosen by InvertOrigin. Without an inverted origin, the world Y of the bottom
                ' pixel row (BMP.Height) is used as the rectangle's Y.
                clipRect = New RectangleF(CSng(xPixToPt(0F)), CSng(yPixToPt(BMP.Height)), CSng(xPixToPt(BMP.Width) - xPixToPt(0F)), CSng(yPixToPt(0F) - yPixToPt(BMP.Height)))
            Else
                ' With an inverted origin, pixel row 0 gives the rectangle's Y and the bottom row
                ' is subtracted after it.
                clipRect = New RectangleF(CSng(xPixToPt(0F)), CSng(yPixToPt(0F)), CSng(xPixToPt(BMP.Width) - xPixToPt(0F)), CSng(yPixToPt(BMP.Height) - yPixToPt(0F)))
            End If

            Dim lineWidth As Single = DrawWidth
            ' Nothing is drawn or exported when the list is Nothing or empty, or when IsRegistered
            ' returns False. The layer list is not created in that case either.
            If _objects IsNot Nothing AndAlso _objects.Count <> 0 AndAlso IsRegistered() Then
                If ShowExtents AndAlso Not PrintPreview AndAlso Not _dxfMode Then
                    extMin.X = Extends.Xmin
                    extMin.Y = Extends.Ymin
                    extMax.X = Extends.XMax
                    extMax.Y = Extends.YMax
                    ' The extents frame is drawn before the objects, so they paint over it. It is
                    ' never exported to DXF or drawn in a preview.
                    Dim extentRect As New GCadRectangle()
                    With extentRect
                        .InsertPoint.X = CSng(extMin.X)
                        .InsertPoint.Y = CSng(extMin.Y)
                        .Width = CSng(extMax.X - extMin.X)
                        ' Abs keeps the height positive whichever way the Y axis runs. For
                        ' example, Ymin 10 and YMax -40 give a height of 50.
                        .Height = CSng(Math.Abs(extMax.Y - extMin.Y))
                        .BorderColor = Color.Black
                        .BorderStyle = DashStyle.Dot
                    End With
                    extentRect.Draw()
                    ' The frame object exists only for this one draw and is disposed straight
                    ' after it.
                    extentRect.Dispose()
                End If

                If _layers Is Nothing Then
                    ' A single default layer is created on first use, so the name lookup below
                    ' never runs against Nothing.
                    _layers = New List(Of GCadLayer) From {New GCadLayer(ResourceStrings.a(5790))}
                End If

                For Each obj As Objects.GCadObjBase In _objects
                    isVisible = False
                    ' An object is visible when its layer name is empty, when no layer has that
                    ' name, or when the first layer with that name is visible. When two layers
                    ' share a name, only the first found counts.
                    If String.IsNullOrEmpty(obj.LayerName) Then
                        isVisible = True
                    End If
                    If Not isVisible Then
                        layer = _layers.Where(Function(item As GCadLayer) item.LayerName = obj.LayerName).FirstOrDefault()
                        If layer Is Nothing Then
                            isVisible = True
                        Else
                            isVisible = layer.Visible
                        End If
                    End If
                    If isVisible Then
                        ' Objects whose rectangle misses the clip rectangle are neither drawn nor
                        ' exported.
                        If clipRect.IntersectsWith(obj.Rectangle()) Then
                            ' DXF export does not check obj.Visible, so an object hidden on screen
                            ' is still written when its layer passes.
                            If _dxfMode Then
                                obj.ToDXT(_dxfWriter)
                            ElseIf obj.Visible Then
                                obj.Draw()
                            End If
                        End If
                    End If
                Next
            End If
        End Sub

    End Class
End Namespace
