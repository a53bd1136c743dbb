' Hosts a CAD document (cad) inside a WinForms control and turns mouse and key input into edits
' and view changes on it. The Tool field selects a mode, and the document's ShapeOpen flag tells
' each mode whether a click starts an operation or continues one. _shape collects the clicked
' vertices in world coordinates until the entity is built and added to the document.
' HandleMouseMove draws rubber-band previews by cloning the document's rendered image, drawing on
' the copy and copying it straight onto the window. Rendered frames arrive through the document's
' PaintComplete event and are kept in _Image so OnPaint can repaint without asking the document to
' redraw. A tool method or property must set Tool before the clicks, and every finished operation
' replaces _shape and clears ShapeOpen so the next click starts fresh.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Dormeto.xDirectCad.DormeToCad

Public Class Canvas

    ''' <summary>
    ''' Category name for License. Trial spells out the same text as a literal, so both properties
    ''' appear in one property-grid group.
    ''' </summary>
    Private Const Licensing As String = "Licensing"

#Region "PROPERTIES"
    ''' <summary>
    ''' Forwards to ForeColor, so setting it also reaches cad through the ForeColor setter. The
    ''' constructor sets it before cad exists, and at that point only the base control colour
    ''' changes.
    ''' </summary>
    <Obsolete("Use ForeColor property instead")> <Browsable(False)> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property DrawColor() As Color
        Get
            Return ForeColor
        End Get
        Set(ByVal value As Color)
            ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The value is always stored in _DrawStyle. It reaches the document's LineStyle only if cad
    ''' exists at the moment it is set.
    ''' </summary>
    <Obsolete("Ignored")> <Browsable(False)> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Property DrawStyle() As Integer
        Get
            Return _DrawStyle
        End Get
        Set(ByVal value As Integer)
            _DrawStyle = value
            If cad IsNot Nothing Then ActiveDocument.LineStyle = _DrawStyle
        End Set
    End Property
    Private _DrawStyle As Integer

    ''' <summary>
    ''' Derived from Tool and True only for EPan, which SetPanMode and the middle mouse button
    ''' switch on.
    ''' </summary>
    <Obsolete("Use Pan property instead")> <Browsable(False)> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public ReadOnly Property PanAttivo As Boolean
        Get
            Return Tool = DirectCAD.EnumTool.EPan
        End Get
    End Property

    ''' <summary>
    ''' The getter formats the last values written to _angle and _distance during an EAngleDistance
    ''' drag; for example, 45 and 10 give "Angle: 45.000 Distance: 10.000".
    ''' </summary>
    <Obsolete("Do not use")> <Browsable(False)> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Property AngleDistance As String
        Get
            Return "Angle: " & _angle.ToString("0.000") & " Distance: " & _distance.ToString("0.000")
        End Get
        Set(ByVal value As String)
            ' The comparison ignores case, so "measure" also selects the measuring tool. Any other
            ' string selects ENone, and the cursor is Cross in both branches. A Nothing value
            ' throws from ToUpper.
            If value.ToUpper = "MEASURE" Then
                Tool = DirectCAD.EnumTool.EAngleDistance
                Me.Cursor = Cursors.Cross
            Else
                Tool = DirectCAD.EnumTool.ENone
                Me.Cursor = Cursors.Cross
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applied to G in CreateDrawSurface and to the line preview Graphics in HandleMouseMove. The
    ''' constructor defaults it to AntiAlias.
    ''' </summary>
    <Category("Appearance")> <Description("Specifies whether lines, curves, and the edges of filled areas use smoothing (also called antialiasing)")> _
    Public Property DrawSmoothingMode As SmoothingMode

    ''' <summary>
    ''' Gates only the private mouse and wheel event handlers. HandleMouseDown, HandleMouseMove and
    ''' HandleMouseUp are Public and still work when called directly, and the Backspace handler does
    ''' not check this flag.
    ''' </summary>
    <Category("Behavior")> <Description("Allow DirectCad mouse operations (Zoom, Pan...)")> _
    Public Property AllowMouseFunct As Boolean

    <Category("Licensing")> _
    <Description("Set Canvas to Trial version and blocks some functions (like printing)")> _
    Public Property Trial As Boolean

#Region "DIRECTCAD ATTRIBUTE"
    ''' <summary>
    ''' A License set in the designer is assigned inside InitializeComponent, before cad exists. It
    ''' is therefore only stored here, and the constructor then hands _License to the document
    ''' twice: once to its constructor and once to cad.License.
    ''' </summary>
    <Category(Licensing)> <Description("License")> _
    Public Property License As String
        Get
            Return _License
        End Get
        Set(ByVal value As String)
            _License = value
            If cad IsNot Nothing Then cad.License = _License
        End Set
    End Property
    Private _License As String

    ''' <summary>
    ''' Keeps the control colour and the document's ForeColor in step once cad exists. New entities
    ''' take their colour from the document's ForeColor or from DrawColor.
    ''' </summary>
    <Description("The foreground color of this Canvas, which is used to draw directly on this Canvas and will be also set as the default new active document color")> _
    Public Overrides Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
            If cad IsNot Nothing Then cad.ForeColor = ForeColor
        End Set
    End Property

    ''' <summary>
    ''' When True, every mouse move draws a dotted cross-hair through the pointer across the whole
    ''' control. This happens before the ENone check, so it also works when no tool is active.
    ''' </summary>
    <Category("Appearance")> <Description("Show mouse position guidelines")> _
    Public Property GuideLines As Boolean

    ''' <summary>
    ''' Returns the same object as the private cad field. The null checks elsewhere on cad and on
    ''' ActiveDocument therefore guard one object.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property ActiveDocument As Dormeto.xDirectCad.DormeToCad.DirectCAD
        Get
            Return cad
        End Get
    End Property

    ''' <summary>
    ''' True for every tool other than ENone, including view-only tools such as EPan and
    ''' EDynamicZoom.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property OpenLoops As Boolean
        Get
            Return Tool <> DirectCAD.EnumTool.ENone
        End Get
    End Property

    ''' <summary>
    ''' Setting True arms a two-click window zoom, which HandleMouseDown completes. Setting False
    ''' returns Tool to ENone and redraws, but ShapeOpen is left as it is.
    ''' </summary>
    <Browsable(False)> _
    Public Property ZoomRWindow As Boolean
        Get
            Return Tool = DirectCAD.EnumTool.EZoomWindow
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Tool = DirectCAD.EnumTool.EZoomWindow
                Me.Cursor = Cursors.Cross
                ResetDrawState()
            Else
                Tool = DirectCAD.EnumTool.ENone
                If ActiveDocument IsNot Nothing Then ActiveDocument.DrawAll()
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Lets other code in the assembly read the current mode without being able to change it.
    ''' </summary>
    Friend ReadOnly Property CurrentTool As DirectCAD.EnumTool
        Get
            Return Tool
        End Get
    End Property

#End Region

#Region "VARIABLES"
    ''' <summary>
    ''' Created in the constructor and never replaced. Every coordinate conversion, entity list
    ''' change and full redraw in this class goes through it.
    ''' </summary>
    Private cad As DormeToCad.DirectCAD
    ''' <summary>
    ''' Holds the most recent frame from PaintComplete. OnPaint and DrawImageInControl both copy it
    ''' to the screen. The constructor starts it as a blank bitmap the size of the control.
    ''' </summary>
    Protected Friend _Image As Image
    ''' <summary>
    ''' Counts PaintComplete notifications. CanvasDisposed detaches the handler only when this is
    ''' above zero.
    ''' </summary>
    Private DrawingCount As Integer
    ''' <summary>
    ''' _angle and _distance are written during an EAngleDistance drag and read only by the
    ''' AngleDistance getter.
    ''' </summary>
    Private _angle As Single
    Private _distance As Single

    ''' <summary>
    ''' Declared As Object, so calls such as GetVertex, Type, Center and Radius on it are resolved
    ''' at run time by late binding. It holds the entity hit by the last selection or delete click.
    ''' </summary>
    Friend _selectedEntity As Object
    ''' <summary>
    ''' _selectedObjIndex and _selectedVertexIndex come from the grip hit in ESelection. EMoveVert
    ''' and EResizeCircle then use them to address the grabbed entity and vertex.
    ''' </summary>
    Friend _selectedObjIndex As Integer
    Friend _selectedVertexIndex As Integer
    ''' <summary>
    ''' Pixel position of the first click for rubber-band rectangles, circles, measuring and
    ''' dimensions. For EDynamicZoom, _startY instead tracks the last Y seen.
    ''' </summary>
    Friend _startX As Single
    Friend _startY As Single
    ''' <summary>
    ''' Previous pointer position in pixels for panning. It is moved to the current position after
    ''' each pan step, so each step pans only by the latest movement.
    ''' </summary>
    Friend _panX As Single
    Friend _panY As Single

    ''' <summary>
    ''' A throwaway copy of the document image. It exists only between CreateDrawSurface and
    ''' PresentDrawSurface, which disposes it along with G, p and b.
    ''' </summary>
    Private _surfaceBitmap As Bitmap
    Private G As Graphics
    Private p As Pen
    Private b As Brush
    ''' <summary>
    ''' Holds the world-coordinate vertices of the operation in progress. It is replaced with a new
    ''' polygon, not emptied, when an operation finishes or a tool is chosen. This matters because a
    ''' clone or the old instance may already be in the document.
    ''' </summary>
    Private _shape As DormeToCad.Objects.GCadPoligon
    Private bmp As Bitmap
    ''' <summary>
    ''' The active mode. HandleMouseDown, HandleMouseMove and HandleMouseUp each branch on it.
    ''' </summary>
    Private Tool As DirectCAD.EnumTool
    ''' <summary>
    ''' The dimension built across the three EDim or EDimAlign clicks. HandleMouseMove moves its P1
    ''' and P2 while the clicks are in progress.
    ''' </summary>
    Private dimObj As DormeToCad.Objects.GCadDim
    ''' <summary>
    ''' The cursor in use before panning started. SetPanMode(False) restores it.
    ''' </summary>
    Private _savedCursor As System.Windows.Forms.Cursor
#End Region

#Region "TOOLS"
    ''' <summary>
    ''' Ends the drawing state that the next tool would trip on. With no vertices the shape in
    ''' progress is dropped and the document's shape is closed; a shape with vertices stays open.
    ''' </summary>
    Friend Sub ResetDrawState(Optional ByVal vertexCount As Integer = 0)
        ' Example: after the third polyline click the call passes 3, so _shape is kept and
        ' ShapeOpen stays True. Tool methods pass nothing, so both are reset.
        If vertexCount = 0 Then _shape = New DormeToCad.Objects.GCadPoligon
        If cad IsNot Nothing Then cad.ShapeOpen = vertexCount > 0
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub DrawDynamicPolygon()
        Tool = DirectCAD.EnumTool.EDynamicPolygon
        _shape = New DormeToCad.Objects.GCadPoligon()
        bmp = CType(_Image.Clone, Bitmap)
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ZoomWindow()
        ZoomRWindow = True
    End Sub

    ''' <summary>
    ''' Every tool method here has the same three steps: set Tool, choose a cursor, then
    ''' ResetDrawState. The last step stops a half-finished shape from the previous tool from
    ''' becoming the first vertex of the new one.
    ''' </summary>
    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolSPLine()
        Tool = DirectCAD.EnumTool.ESPLine
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolRotate()
        Tool = DirectCAD.EnumTool.ERotate
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolLine()
        Tool = DirectCAD.EnumTool.ELine
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolPoly()
        Tool = DirectCAD.EnumTool.EPolygon
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolRectangle()
        Tool = DirectCAD.EnumTool.ERectangle
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolGuideLine()
        Tool = DirectCAD.EnumTool.EGuideLine
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolAngle()
        ' Same mode as setting AngleDistance to "MEASURE", but this also resets the draw state.
        Tool = DirectCAD.EnumTool.EAngleDistance
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolDimAlign()
        ' Dimensions take three clicks: the first point, P1 and P2. EDimAlign builds an aligned
        ' dimension and EDim uses the document's DefaultDimType.
        Tool = DirectCAD.EnumTool.EDimAlign
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolDim()
        Tool = DirectCAD.EnumTool.EDim
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolText()
        Tool = DirectCAD.EnumTool.EText
        Me.Cursor = Cursors.IBeam
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolCircle()
        Tool = DirectCAD.EnumTool.ECircle
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolArc()
        Tool = DirectCAD.EnumTool.EArc
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolSelectByRect()
        Tool = DirectCAD.EnumTool.ESelectionRect
        Me.Cursor = Cursors.Default
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolPoint()
        Tool = DirectCAD.EnumTool.EPoint
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolDelete()
        Tool = DirectCAD.EnumTool.EDelete
        Me.Cursor = Cursors.Default
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolMeasureDistance()
        Tool = DirectCAD.EnumTool.EMeasure
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolSelect()
        Tool = DirectCAD.EnumTool.ESelection
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolMove()
        Tool = DirectCAD.EnumTool.EMove
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub

    <Obsolete("Do not use")> <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Sub ToolPLine()
        Tool = DirectCAD.EnumTool.EPolyLine
        Me.Cursor = Cursors.Cross
        ResetDrawState()
    End Sub
#End Region

#Region "ZOOM"
    ''' <summary>
    ''' Zooms to the extents of all entities and drops any shape in progress. GetBitmapCurrentView
    ''' relies on this call to render into a temporarily swapped bitmap.
    ''' </summary>
    Public Sub ZoomAll()
        cad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_EXTENTS)
        ResetDrawState()
    End Sub

    ''' <summary>
    ''' Enabling saves the cursor and switches to EPan. Disabling restores that cursor and redraws,
    ''' and Tool ends as ENone whatever tool was active before the pan. Both paths drop any shape in
    ''' progress.
    ''' </summary>
    Public Sub SetPanMode(ByVal Enabled As Boolean)
        If Enabled Then
            _savedCursor = Me.Cursor
            Tool = DirectCAD.EnumTool.EPan
            Me.Cursor = Cursors.NoMove2D
        Else
            Tool = DirectCAD.EnumTool.ENone
            Me.Cursor = _savedCursor
            ActiveDocument.DrawAll()
        End If
        ResetDrawState()
    End Sub

    Public Sub ZoomIn()
        cad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_IN)
        ResetDrawState()
    End Sub

    Public Sub ZoomOut()
        cad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_OUT)
        ResetDrawState()
    End Sub

    Public Sub ZoomLast()
        cad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_LAST)
        ResetDrawState()
    End Sub

    Public Sub ZoomNext()
        cad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_NEXT)
        ResetDrawState()
    End Sub

    ''' <summary>
    ''' A left drag zooms by vertical movement: MouseDown anchors _startY, each move zooms by the
    ''' change and advances the anchor, and MouseUp records the view in the zoom history. A right
    ''' click leaves the mode.
    ''' </summary>
    Public Sub DynamicZoom()
        Tool = DirectCAD.EnumTool.EDynamicZoom
        Me.Cursor = Cursors.NoMoveVert
        ResetDrawState()
    End Sub
#End Region

    Public Sub New()
        ' These defaults are set before InitializeComponent, so values assigned in the designer
        ' override them.
        DrawSmoothingMode = SmoothingMode.AntiAlias
        AllowMouseFunct = True
        Trial = False
        GuideLines = False
        _License = ""
        DrawingCount = 0
        dimObj = New DormeToCad.Objects.GCadDim()

        ' cad is still Nothing here, so only the base control colour changes. The document's
        ' colour is set explicitly below.
        Me.DrawColor = Color.Black

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Created after InitializeComponent so that the designer's Width and Height size the
        ' document's pixel area.
        cad = New DormeToCad.DirectCAD(_License, Me, New Rectangle(0, 0, Me.Width, Me.Height), Color.White, True)
        cad.ShowRulers = False

        cad.ForeColor = Color.Black
        cad.Cls()
        cad.UseBuffer = True
        cad.DrawWidth = 1

        cad.ChangeDefaultFont("Arial", 12, 0, False, False)
        cad.FontDefaultVectorial = False
        ' The initial visible window spans 0 to 100 on both axes, and the next line records it as
        ' the first zoom-history entry.
        cad.SetBoxWindow(0, 0, 100, 100)
        cad.ManageZoom.ADD(cad._viewRect)

        cad.License = _License

        _Image = New Bitmap(Me.Width, Me.Height)
        ' From here on, each finished render arrives at HandlePaint with the rendered image.
        AddHandler ActiveDocument.PaintComplete, AddressOf HandlePaint
        Me.DoubleBuffered = True

        _shape = New DormeToCad.Objects.GCadPoligon
    End Sub

    Private Sub CanvasLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub CanvasResize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Resize can fire inside InitializeComponent when the designer sets the size, before cad
        ' exists, so the guard is needed.
        If cad IsNot Nothing Then cad.SetResize(Me.ClientSize)
    End Sub

    Private Sub CanvasDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        Try
            ' The PaintComplete handler is detached only if at least one paint has arrived. Any
            ' exception from detaching is swallowed.
            If DrawingCount > 0 Then
                RemoveHandler cad.PaintComplete, AddressOf HandlePaint
                DrawingCount -= 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HandleKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
    End Sub

    Private Sub HandleBackspace(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' Backspace deletes the document's selected objects and redraws, whatever tool is active.
        ' CanvasMouseDown takes focus so this key reaches the control.
        If e.KeyChar = ControlChars.Back Then
            ActiveDocument.RemoveSelectedObjects()
            ActiveDocument.DrawAll()
        End If
    End Sub

    ''' <summary>
    ''' Each click either starts, advances or finishes the active tool's operation. The middle
    ''' button always starts a temporary pan first. With Ctrl held and a shape open, the click point
    ''' is snapped horizontal or vertical to the reference vertex before any tool sees it.
    ''' </summary>
    Public Sub HandleMouseDown(sender As Object, e As MouseEventArgs)
        Dim PointReal As New PointF(e.X, e.Y)
        Dim p0 As PointF
        Dim pR0 As PointF
        Dim pR As PointF
        Dim fillMode As Integer

        ' Middle press anchors a pan and switches to EPan whatever tool is active. The active
        ' tool's handling is skipped for this press.
        If e.Button = MouseButtons.Middle Then
            _panX = PointReal.X : _panY = PointReal.Y
            SetPanMode(True)
            Exit Sub
        End If

        ' Compares for exact equality, so Ctrl combined with Shift or Alt does not snap.
        Dim mouseDownCtrl As Boolean = (Control.ModifierKeys = Keys.Control)

        Dim vert As DormeToCad.Objects.GCadPoint
        ' A reference vertex for snapping exists only while an operation is open.
        If cad.ShapeOpen Then
            vert = New DormeToCad.Objects.GCadPoint
            If Me.Tool = DirectCAD.EnumTool.EMoveVert Then
                ' While a grip is dragged, the snap reference is the grabbed vertex of the
                ' selected entity, not the last vertex of _shape.
                vert = _selectedEntity.GetVertex(_selectedVertexIndex)
            Else
                If Me._shape IsNot Nothing Then vert = Me._shape.GetLastVertex
            End If

            ' PointReal is passed ByRef and rewritten here. Example: reference (10,10) and a click
            ' at world (13,10.5) give a larger X difference, so Y is forced to 10 and the point
            ' becomes (13,10).
            VerifyRightLines(mouseDownCtrl, vert, p0, PointReal)
        End If

        ' Built from the snapped pixel position, so the entities below use the snapped world
        ' point.
        Dim realPoint As DormeToCad.Objects.GCadPoint = ActiveDocument.PointFPixToGCadPoint(PointReal)
        Select Case Me.Tool
            Case DirectCAD.EnumTool.EPolyLine, DirectCAD.EnumTool.EDynamicPolygon, DirectCAD.EnumTool.EPolygon, DirectCAD.EnumTool.ESPLine
                If e.Button = MouseButtons.Left Then
                    _panX = PointReal.X : _panY = PointReal.Y
                    ' _shape is not added to the document on the first click. From the second click
                    ' on, the previous copy is removed by ID and _shape is re-added, so the document
                    ' shows the shape in progress.
                    _shape.AddVertex(realPoint)
                    ' The first click opens the shape and fixes its kind. ESPLine becomes a Bezier
                    ' with the document's default Bezier type and colour, and every other tool in
                    ' this case becomes a polyline.
                    If cad.ShapeOpen = False Then
                        cad.ShapeOpen = True
                        If Me.Tool = DirectCAD.EnumTool.ESPLine Then
                            _shape.IsBezier = True
                            _shape.BezierType = ActiveDocument.DefaultBezierType
                            _shape.BorderColor = cad.ForeColor
                        Else
                            _shape.IsPolyLine = True
                        End If
                    Else
                        cad.RemoveObjectByID(_shape.ID)
                        cad.AddObject(_shape)
                    End If
                    cad.DrawAll()
                    ' The shape has at least one vertex here, so this keeps _shape and leaves
                    ' ShapeOpen True for the next click.
                    ResetDrawState(_shape.VertexCount)
                ElseIf e.Button = MouseButtons.Right Then
                    'CLICK DEL TASTO DESTRO PER CHIUDERE POLY E PLINE
                    ' A right click ends the shape. The in-progress copy is always removed first.
                    ' A clone is added because _shape is replaced further down. EDynamicPolygon adds
                    ' nothing.
                    cad.RemoveObjectByID(_shape.ID)
                    If Me.Tool = DirectCAD.EnumTool.EPolyLine Then
                        _shape.IsPolyLine = True
                        _shape.BorderColor = cad.ForeColor
                        cad.AddObject(_shape.Clone)
                    End If

                    If Me.Tool = DirectCAD.EnumTool.ESPLine Then
                        cad.AddObject(_shape.Clone)
                    End If

                    If Me.Tool = DirectCAD.EnumTool.EPolygon Then
                        _shape.IsBezier = False
                        _shape.IsPolyLine = False

                        ' UBound of at least 2 means three or more vertices. With two clicks,
                        ' UBound is 1, so the in-progress copy removed above is not replaced and
                        ' the polygon disappears.
                        If UBound(_shape.Vertici) >= 2 Then
                            _shape.ClosePolygon()
                            _shape.BorderWidth = ActiveDocument.DrawWidth
                            ' Maps the numeric fill code: 0 none, 1 solid colour, 2 to 4 gradients
                            ' (vertical, horizontal, forward diagonal), 10 a bitmap texture. Any
                            ' other value leaves the shape's existing FillMode. The rectangle
                            ' branch uses the same table, so both must change together.
                            Select Case ActiveDocument.FillMode
                                Case 0
                                    _shape.FillMode = DormeToCad.Objects.ClassEnum.EnumFill.None
                                Case 1
                                    _shape.FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Color
                                Case 2
                                    _shape.FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Gradient
                                    _shape.GradientMode = LinearGradientMode.Vertical
                                Case 3
                                    _shape.FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Gradient
                                    _shape.GradientMode = LinearGradientMode.Horizontal
                                Case 4
                                    _shape.FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Gradient
                                    _shape.GradientMode = LinearGradientMode.ForwardDiagonal
                                Case 10
                                    _shape.FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Bitmap
                                    _shape.FillTexture = ActiveDocument.PathRetini & ActiveDocument.FillRetino
                            End Select
                            _shape.BorderColor = ActiveDocument.ForeColor
                            _shape.FillColor = ActiveDocument.FillStartColor
                            _shape.GradientColor1 = ActiveDocument.FillStartColor
                            _shape.GradientColor2 = ActiveDocument.FillEndColor
                            _shape.Transparency = ActiveDocument.FillOpacity

                            cad.AddObject(_shape.Clone)
                        End If
                    End If

                    ' Whatever the tool, a right click ends with a new empty shape and ShapeOpen
                    ' cleared.
                    _shape = New DormeToCad.Objects.GCadPoligon
                    cad.ShapeOpen = False
                    ActiveDocument.DrawAll()
                    ResetDrawState()
                End If

            Case DirectCAD.EnumTool.EZoomWindow, DirectCAD.EnumTool.EAngleDistance, DirectCAD.EnumTool.ERectangle
                '-----------------------------------------------------
                ' ZOOM WINDOW / RECTANGLE
                '-----------------------------------------------------
                If ActiveDocument.ShapeOpen = False Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    ActiveDocument.ShapeOpen = True
                    Exit Sub
                End If

                If Me.Tool = DirectCAD.EnumTool.EZoomWindow Then
                    ' Both corners are converted from pixels to world coordinates. The new view is
                    ' recorded in the zoom history and the tool falls back to ENone, so a window
                    ' zoom is one-shot.
                    cad.SetView(ActiveDocument.xPixToPt(_startX), ActiveDocument.yPixToPt(_startY), ActiveDocument.xPixToPt(PointReal.X), ActiveDocument.yPixToPt(PointReal.Y))
                    cad.SetViewPort()
                    cad.DrawAll()
                    Me.Tool = DirectCAD.EnumTool.ENone
                    Me.Cursor = Cursors.Default
                    cad.ManageZoom.ADD(ActiveDocument._viewRect)
                    ActiveDocument.ShapeOpen = False
                End If

                ' The second click ends a measure, so the next click starts a new one.
                If Me.Tool = DirectCAD.EnumTool.EAngleDistance Then ActiveDocument.ShapeOpen = False
                If Me.Tool <> DirectCAD.EnumTool.ERectangle Then Exit Sub

                ' Normalises the two world corners. Example: start (5,8) and end (2,3) give insert
                ' point (2,3), width 3 and height 5.
                Dim rect As New DormeToCad.Objects.GCadRectangle()
                pR0 = New PointF(CSng(ActiveDocument.xPixToPt(_startX)), CSng(ActiveDocument.yPixToPt(_startY)))
                pR = New PointF(CSng(ActiveDocument.xPixToPt(PointReal.X)), CSng(ActiveDocument.yPixToPt(PointReal.Y)))

                With rect
                    .InsertPoint.x = GeoMath.MinSingle(pR0.X, pR.X)
                    .InsertPoint.y = GeoMath.MinSingle(pR0.Y, pR.Y)
                    .Width = Math.Abs(pR.X - pR0.X)
                    .Height = Math.Abs(pR.Y - pR0.Y)
                    .BorderColor = ActiveDocument.ForeColor
                    .BorderWidth = ActiveDocument.DrawWidth

                    fillMode = ActiveDocument.FillMode
                    Select Case fillMode
                        Case 0
                            .FillMode = DormeToCad.Objects.ClassEnum.EnumFill.None
                        Case 1
                            .FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Color
                        Case 2
                            .FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Gradient
                            .GradientMode = LinearGradientMode.Vertical
                        Case 3
                            .FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Gradient
                            .GradientMode = LinearGradientMode.Horizontal
                        Case 4
                            .FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Gradient
                            .GradientMode = LinearGradientMode.ForwardDiagonal
                        Case 10
                            .FillMode = DormeToCad.Objects.ClassEnum.EnumFill.Bitmap
                            .FillTexture = ActiveDocument.PathRetini & ActiveDocument.FillRetino
                    End Select
                    .FillColor = ActiveDocument.FillStartColor
                    .GradientColor1 = ActiveDocument.FillStartColor
                    .GradientColor2 = ActiveDocument.FillEndColor
                    .Transparency = ActiveDocument.FillOpacity
                End With

                cad.AddObject(rect)
                ' Tool stays ERectangle, so the next click starts another rectangle.
                ActiveDocument.ShapeOpen = False
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.EPan
                '-----------------------------------------------------
                ' PAN
                '-----------------------------------------------------
                If e.Button = MouseButtons.Left OrElse e.Button = MouseButtons.Middle Then
                    _panX = PointReal.X : _panY = PointReal.Y
                    Exit Sub
                End If

                If e.Button = MouseButtons.Right Then
                    Me.Tool = DirectCAD.EnumTool.ENone
                    Me.Cursor = Cursors.Default
                End If

            Case DirectCAD.EnumTool.EDynamicZoom
                If e.Button = MouseButtons.Left Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    Exit Sub
                End If

                ' Leaving dynamic zoom repaints the last rendered frame to wipe any preview still
                ' on screen.
                If e.Button = MouseButtons.Right Then
                    Me.Tool = DirectCAD.EnumTool.ENone
                    Me.Cursor = Cursors.Default
                    DrawImageInControl()
                End If

            Case DirectCAD.EnumTool.EPoint
                '-----------------------------------------------------
                ' PUNTO
                '-----------------------------------------------------
                ActiveDocument.AddPoint(realPoint.x, realPoint.y, DrawColor, ActiveDocument.DrawWidth)
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.ELine, DirectCAD.EnumTool.EGuideLine, DirectCAD.EnumTool.EMove
                ' ELine, EGuideLine and EMove share the first click, which stores the start vertex
                ' and opens the operation.
                If cad.ShapeOpen = False Then
                    _panX = PointReal.X : _panY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    cad.ShapeOpen = True
                    Exit Sub
                End If

                If Me.Tool = DirectCAD.EnumTool.ELine Then
                    If cad.ShapeOpen Then
                        ' A right click as the second click cancels the line without adding
                        ' anything.
                        If e.Button = MouseButtons.Right Then
                            _shape = New DormeToCad.Objects.GCadPoligon
                            cad.ShapeOpen = False
                            ActiveDocument.DrawAll()
                            Exit Sub
                        End If
                    End If

                    _shape.AddVertex(realPoint)
                    ' Each line is independent: the tool stays ELine but _shape is reset below, so
                    ' the next click starts a new line instead of chaining.
                    ActiveDocument.AddLine(_shape.Vertex(0).x, _shape.Vertex(0).y, _shape.Vertex(1).x, _shape.Vertex(1).y, DrawColor)
                End If

                If Me.Tool = DirectCAD.EnumTool.EGuideLine Then
                    Dim line1 As New DormeToCad.Objects.GCadLine
                    _shape.AddVertex(realPoint)
                    With line1
                        .P0.x = _shape.Vertex(0).x
                        .P0.y = _shape.Vertex(0).y
                        .P1.x = _shape.Vertex(1).x
                        .P1.y = _shape.Vertex(1).y
                        .Colore = DrawColor
                        .LineWidth = ActiveDocument.PenWidth
                        .DashStyle = ActiveDocument.DashStyle
                        .LayerName = ActiveDocument.ActiveLAyer
                        .CAD = ActiveDocument
                        ' The tag marks the entity as a guide line. It is added with the
                        ' document's pen width, dash style and active layer.
                        .Tag = "GuideLine"
                    End With
                    cad.AddObject(line1.Clone)
                End If

                If Me.Tool = DirectCAD.EnumTool.EMove Then
                    ' The entities were already moved live during HandleMouseMove. This second
                    ' click only recomputes the selection extents and switches to selection.
                    ActiveDocument.RecomputeSelectionExtents(Graphics.FromImage(ActiveDocument.BMP))
                    ToolSelect()
                End If

                _shape = New DormeToCad.Objects.GCadPoligon
                cad.ShapeOpen = False
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.EText
                '-----------------------------------------------------
                ' TEXT
                '-----------------------------------------------------
                Dim text As DormeToCad.Objects.GCadText
                text = New DormeToCad.Objects.GCadText

                Dim InsertTextDialog As InsertText
                InsertTextDialog = New InsertText
                text.Font = ActiveDocument.FontDefault.Clone
                InsertTextDialog.TextObj = text
                InsertTextDialog.ShowDialog(Me)

                ' The dialog edits the same text object in place. A "_CANCEL_" tag or empty text
                ' ends the click with nothing added.
                If text.Tag = "_CANCEL_" Then Exit Select

                If String.IsNullOrEmpty(text.Text) Then Exit Select

                text.InsertPoint.x = ActiveDocument.xPixToPt(PointReal.X)
                text.InsertPoint.y = ActiveDocument.yPixToPt(PointReal.Y)

                If ActiveDocument.FontDefaultVectorial Then
                    ActiveDocument.AddText(text.Text, text.InsertPoint.x, text.InsertPoint.y, ActiveDocument.FontDefaultSizeF, text.Angle, ActiveDocument.ForeColor, "_VERDANA_")
                Else
                    text.Color = ActiveDocument.ForeColor
                    text.VectorialFont = ActiveDocument.FontDefaultVectorial
                    ' Example: FontDefaultSizeF 0 makes the text pixel-fixed with Height set to
                    ' the font size, such as 12. FontDefaultSizeF 2.5 gives a world height of 2.5.
                    text.IsPixelFixed = ActiveDocument.FontDefaultSizeF = 0
                    text.Height = CSng(If(text.IsPixelFixed, ActiveDocument.FontDefault.Size, ActiveDocument.FontDefaultSizeF))

                    ActiveDocument.AddObject(text)
                End If

                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.ECircle 'midpoint
                '-----------------------------------------------------
                ' CIRCLE
                '-----------------------------------------------------
                If cad.ShapeOpen = False Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    cad.ShapeOpen = True
                    Exit Sub
                End If

                _shape.AddVertex(realPoint)
                ' The radius is a world distance. Example: centre (0,0) and second click (3,4)
                ' give radius 5.
                Dim MyRadius As Double = ActiveDocument.GCadMath.Distance2D(_shape.Vertex(0), _shape.Vertex(1))

                ActiveDocument.AddCircle(_shape.Vertex(0).x, _shape.Vertex(0).y, MyRadius, DrawColor)
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()
                cad.ShapeOpen = False

            Case DirectCAD.EnumTool.EArc
                '--------------------------------------------------
                ' ARC
                '--------------------------------------------------
                If cad.ShapeOpen = False Then
                    _shape.AddVertex(realPoint)
                    cad.ShapeOpen = True
                    Exit Sub
                End If

                ' Three clicks are needed: the arc starts at the first point, passes through the
                ' second and ends at the third.
                If _shape.VertexCount = 1 Then
                    _shape.AddVertex(realPoint)
                    Exit Sub
                End If

                Dim vertexPoint1 As New DormeToCad.Objects.GCadPoint(_shape.Vertex(0))
                Dim vertexPoint2 As New DormeToCad.Objects.GCadPoint(_shape.Vertex(1))
                Dim vertexPoint3 As DormeToCad.Objects.GCadPoint = realPoint
                ' Disegno dell'arco
                cad.AddArc3P(vertexPoint1.x, vertexPoint1.y, vertexPoint2.x, vertexPoint2.y, vertexPoint3.x, vertexPoint3.y, ForeColor)
                cad.ShapeOpen = False
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.ESelection
                ' A grip under the pointer takes priority over picking an entity.
                Dim grip1 As DormeToCad.GripResult = ActiveDocument.MouseOnGrip(CInt(PointReal.X), CInt(PointReal.Y))
                If grip1.Valid = True Then
                    _selectedObjIndex = grip1.ObjIdx
                    _selectedVertexIndex = grip1.VertIdx

                    _selectedEntity = ActiveDocument.GetEntityByIndex(_selectedObjIndex)

                    ' Vertex 1 of a circle is its radius grip, so it starts a resize instead of a
                    ' vertex move.
                    If _selectedEntity.Type = DormeToCad.Objects.ClassEnum.EnumObjectType.ECircle AndAlso _selectedVertexIndex = 1 Then
                        Me.Tool = DirectCAD.EnumTool.EResizeCircle
                        Me.ResetDrawState()
                        Exit Sub
                    End If

                    Me.Tool = DirectCAD.EnumTool.EMoveVert
                    ResetDrawState()
                    ' ShapeOpen is set after ResetDrawState, which clears it. This lets
                    ' HandleMouseMove drag the vertex and makes the next click end the drag.
                    ActiveDocument.ShapeOpen = True
                    Exit Sub
                End If

                ' Without exactly Ctrl the selection is replaced, and with it the hit entity is
                ' added to the existing selection. ShowGrips marks the hit entity, and EDelete
                ' uses the same step before removing.
                If Control.ModifierKeys <> Keys.Control Then ActiveDocument.ObjectsDeselect()
                _selectedEntity = ActiveDocument.GetEntityFromPoint(CInt(PointReal.X), CInt(PointReal.Y), DormeToCad.Objects.ClassEnum.EnumObjectType.EArc)
                If Not (_selectedEntity Is Nothing) Then _selectedEntity.ShowGrips = True

                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.ESelectionRect
                '----------------------------------------------------------------------
                ' Selezione per rettangolo
                '----------------------------------------------------------------------
                If cad.ShapeOpen = False Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    ActiveDocument.ObjectsDeselect()
                    cad.ShapeOpen = True
                    Exit Sub
                End If

                _shape.AddVertex(realPoint)
                ' The selection rectangle is built from the two clicked world vertices.
                ActiveDocument.ObjectsSelectByRect(_shape.Rectangle())
                cad.ShapeOpen = False
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.EMoveVert
                ' The vertex was already moved live, so this click only returns to selection.
                ToolSelect()
                ActiveDocument.DrawAll()
                ActiveDocument.ShapeOpen = False

            Case DirectCAD.EnumTool.ERotate
                If cad.ShapeOpen = False Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    cad.ShapeOpen = True
                    Exit Sub
                End If

                ' The second click adds a reference point without rotating. Only the third click
                ' applies the rotation permanently.
                If _shape.Vertici.Length = 1 Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    Exit Sub
                End If

                RotateSelection(True, realPoint)
                cad.ShapeOpen = False
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.EDelete
                _selectedEntity = ActiveDocument.GetEntityFromPoint(CInt(PointReal.X), CInt(PointReal.Y), DormeToCad.Objects.ClassEnum.EnumObjectType.EArc)
                ' Clicking empty space does nothing. A hit marks the entity and then removes the
                ' document's selected objects.
                If _selectedEntity IsNot Nothing Then
                    _selectedEntity.ShowGrips = True
                    ActiveDocument.RemoveSelectedObjects()
                    ActiveDocument.DrawAll()
                End If

            Case DirectCAD.EnumTool.EMeasure
                '--------------------------------------------------
                ' MISURA
                '--------------------------------------------------
                If cad.ShapeOpen = False Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    cad.ShapeOpen = True
                    Exit Sub
                End If

                _shape.AddVertex(realPoint)
                ' Example: clicks at (1,1) and (4,5) report 5 in a message box. Nothing is added
                ' to the document.
                Dim distance As Double = ActiveDocument.GCadMath.Distance2D(_shape.Vertex(0), _shape.Vertex(1))
                MsgBox("" & distance, MsgBoxStyle.ApplicationModal)
                cad.ShapeOpen = False
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.EDim, DirectCAD.EnumTool.EDimAlign
                ' First click: a dimension is created with all three points on the click. The
                ' second click sets P1 and the third sets P2 and adds it. EDimAlign makes it aligned.
                If Not cad.ShapeOpen Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    dimObj = New DormeToCad.Objects.GCadDim
                    If Me.Tool = DirectCAD.EnumTool.EDimAlign Then
                        dimObj.AddDimAligned(realPoint.x, realPoint.y, realPoint.x, realPoint.y, realPoint.x, realPoint.y, 0, 1, ForeColor, ActiveDocument.DrawWidth)
                    Else
                        dimObj.AddDim(realPoint.x, realPoint.y, realPoint.x, realPoint.y, realPoint.x, realPoint.y, ActiveDocument.DefaultDimType, 0, 1, 0, ForeColor, ActiveDocument.DrawWidth)
                    End If
                    With dimObj
                        .SymbolType = DormeToCad.Objects.EnumQuoteSymbol.EArrow
                        .DimSymbolPos = DormeToCad.Objects.EnumSymbolPos.EBoth
                        ' With a size of 0, the font's pixel size becomes a world length by
                        ' converting it and 0 with xPixToPt and taking the difference.
                        If cad.FontDefaultSizeF = 0 Then
                            .Height = CSng(Math.Abs(cad.xPixToPt(cad.FontDefault.Size) - cad.xPixToPt(0)))
                        Else
                            .Height = CSng(cad.FontDefaultSizeF)
                        End If
                        .Text = ""
                        .Name = ""
                    End With
                    cad.ShapeOpen = True
                    Exit Sub
                End If

                If _shape.Vertici.Length = 1 Then
                    _startX = PointReal.X : _startY = PointReal.Y
                    _shape.AddVertex(realPoint)
                    dimObj.P1.x = realPoint.x
                    dimObj.P1.y = realPoint.y
                    Exit Sub
                End If

                _shape.AddVertex(realPoint)
                dimObj.P2.x = realPoint.x
                dimObj.P2.y = realPoint.y
                ' For this dimension type the label is asked for. Cancelling InputBox gives an
                ' empty string, which becomes the text.
                If ActiveDocument.DefaultDimType = DormeToCad.Objects.EnumQuoteType.EPoint Then
                    dimObj.Text = InputBox("", "", "")
                End If
                ActiveDocument.AddObject(dimObj)
                cad.ShapeOpen = False
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.EResizeCircle
                ' The radius was already set live during mouse moves, so the click only ends the
                ' resize.
                cad.ShapeOpen = False
                ToolSelect()
                _shape = New DormeToCad.Objects.GCadPoligon
                ActiveDocument.DrawAll()

        End Select

    End Sub

    ''' <summary>
    ''' Order matters: snap the pointer, draw guide lines, stop if no tool, highlight grips, then
    ''' draw the tool's preview. Most previews draw on a copy of the document image. EMove,
    ''' EMoveVert and EResizeCircle change entities live, and ERotate and EArc change the document
    ''' and undo it after drawing.
    ''' </summary>
    Public Sub HandleMouseMove(sender As Object, e As MouseEventArgs)
        Dim objIdx As Integer = -1
        Dim mouseDownCtrl As Boolean
        Dim mouse As New PointF(e.X, e.Y)
        Dim p0 As PointF
        Dim vert As DormeToCad.Objects.GCadPoint
        Dim radiusPixel As Single

        ' Snapping is only considered while an operation is open. Otherwise mouseDownCtrl stays
        ' False.
        If ActiveDocument.ShapeOpen Then mouseDownCtrl = (Control.ModifierKeys = Keys.Control)

        If cad.ShapeOpen Then
            If Me.Tool = DirectCAD.EnumTool.EMoveVert Then
                vert = _selectedEntity.GetVertex(_selectedVertexIndex)
            Else
                If _shape IsNot Nothing Then vert = _shape.GetLastVertex
            End If

            VerifyRightLines(mouseDownCtrl, vert, p0, mouse)
        End If

        Dim MousePtReal = ActiveDocument.PointFPixToGCadPoint(mouse)

        ' Mouse position guide lines across the whole control.
        If GuideLines Then
            CreateDrawSurface()
            p.DashStyle = DashStyle.Dot
            G.DrawLine(p, 0, mouse.Y, Width, mouse.Y)
            G.DrawLine(p, mouse.X, 0, mouse.X, Height)
            PresentDrawSurface()
        End If

        If Me.Tool = DirectCAD.EnumTool.ENone Then Exit Sub

        Dim grip As DormeToCad.GripResult = ActiveDocument.MouseOnGrip(CInt(mouse.X), CInt(mouse.Y))
        If grip.Valid = True Then
            objIdx = grip.ObjIdx
            Dim vertIdx As Integer = grip.VertIdx

            Dim highlight As Boolean
            ' While a vertex is being dragged, its own grip is not highlighted because the pointer
            ' sits on it. Other grips of the same entity, and grips of any other entity, still
            ' are.
            If (objIdx = _selectedObjIndex) AndAlso (Me.Tool = DirectCAD.EnumTool.EMoveVert) AndAlso ActiveDocument.ShapeOpen Then
                highlight = (vertIdx <> _selectedVertexIndex)
            Else
                highlight = True
            End If

            If highlight Then
                Dim pts As DormeToCad.Objects.GCadPoint = ActiveDocument.GetEntityByIndex(objIdx).GetVertex(vertIdx)
                ' DrawGripHighlight also moves the system cursor onto the grip centre. This
                ' only happens when the pointer is not exactly on it (Dist not 0).
                If grip.Dist <> 0 Then DrawGripHighlight(pts.xPix, pts.yPix)
            End If
        End If

        Select Case Me.Tool
            Case DirectCAD.EnumTool.EPolyLine, DirectCAD.EnumTool.EDynamicPolygon, DirectCAD.EnumTool.EPolygon, DirectCAD.EnumTool.ELine, DirectCAD.EnumTool.EGuideLine, DirectCAD.EnumTool.EMove, DirectCAD.EnumTool.EMeasure
                ' ---------------------------------------------------
                ' L'azione va effetuata solo se si sta disegnando
                ' ---------------------------------------------------
                If cad.ShapeOpen = False Then Exit Select

                Try
                    ' Live move. Example: buffer extents minimum (2,3) and mouse (10,10) give a
                    ' shift of (-2,-3) and then (10,10), which puts that minimum corner at the
                    ' pointer.
                    If Me.Tool = DirectCAD.EnumTool.EMove AndAlso ActiveDocument.ObjectsCount(True) > 0 Then
                        '-------------------------------------------------------
                        ' SPOSTA TUTTI I VERTICI DEGLI ELEMENTI MODIFICATI
                        '-------------------------------------------------------
                        Dim extents As DormeToCad.Box
                        ActiveDocument.GetBufferExtents(extents.Min.X, extents.Max.X, extents.Min.Y, extents.Max.Y, True)

                        Dim mouseCoord As Coord = ActiveDocument.GCadPointToCoord(MousePtReal)

                        ActiveDocument.Traslate(-extents.Min.X, -extents.Min.Y)
                        ActiveDocument.Traslate(mouseCoord.X, mouseCoord.Y)

                        ActiveDocument.DrawAll()
                        Exit Sub
                    End If

                    If _shape.Vertici IsNot Nothing Then
                        Dim lastVertex As DormeToCad.Objects.GCadPoint = _shape.GetLastVertex

                        ' The preview line runs from the last clicked vertex to the snapped
                        ' pointer. EGuideLine draws an unbounded line through both points. The
                        ' copy goes straight to the window, and the document image is untouched.
                        Dim previewBmp As Bitmap = cad.getImage.Clone
                        Dim gPreview As Graphics = Graphics.FromImage(previewBmp)

                        gPreview.SmoothingMode = DrawSmoothingMode

                        If Me.Tool <> DirectCAD.EnumTool.EGuideLine Then
                            cad.DrawLine(gPreview, Pens.Black, New PointF(lastVertex.xPix, lastVertex.yPix), mouse)
                        Else
                            cad.DrawLineInfinite(gPreview, Pens.Black, lastVertex.xPix, lastVertex.yPix, mouse.X, mouse.Y)
                        End If

                        'disegno sul control
                        Dim screen As Graphics
                        screen = Graphics.FromHwnd(Me.Handle)

                        screen.DrawImage(previewBmp, New Point(0, 0))

                        gPreview.Dispose()
                        screen.Dispose()
                        previewBmp.Dispose()
                    End If

                Catch ex As Exception

                End Try

            Case DirectCAD.EnumTool.EZoomWindow, DirectCAD.EnumTool.ERectangle, DirectCAD.EnumTool.ESelectionRect
                '--------------------------------------------------
                ' ZOOM/SELEZIONE/RETTANGOLO
                '--------------------------------------------------
                If ActiveDocument.ShapeOpen = False Then Exit Sub

                CreateDrawSurface()
                Dim smallX As Single
                Dim smallY As Single
                Dim rectWidth As Single
                Dim rectHeight As Single

                smallX = mouse.X
                ' Normalises the corners for DrawRectangle. Example: start (50,40) and mouse
                ' (20,70) give x 20, width 30, y 40 and height 30.
                rectWidth = _startX - mouse.X
                If mouse.X > _startX Then
                    smallX = _startX
                    rectWidth = mouse.X - _startX
                End If

                smallY = mouse.Y
                rectHeight = _startY - mouse.Y
                If mouse.Y > _startY Then
                    smallY = _startY
                    rectHeight = mouse.Y - _startY
                End If

                p = New Pen(Color.Black)
                p.Width = 1.2F
                p.DashStyle = DashStyle.Dash
                G.DrawRectangle(p, smallX, smallY, rectWidth, rectHeight)

                PresentDrawSurface()

            Case DirectCAD.EnumTool.EPan
                '-----------------------------------------------------
                ' PAN
                '-----------------------------------------------------
                If e.Button = MouseButtons.Left OrElse e.Button = MouseButtons.Middle Then
                    ' Pans by the pixel movement since the last event, then moves the anchor.
                    ' Moves with no button or the right button pan nothing.
                    cad.DinamicPAN(_panX, _panY, mouse.X, mouse.Y)
                    cad.DrawAll()
                    _panX = mouse.X
                    _panY = mouse.Y
                End If

            Case DirectCAD.EnumTool.EDynamicZoom
                If e.Button = MouseButtons.Left Then
                    ' Zooms by the vertical pixel change since the last event, then advances the
                    ' anchor.
                    cad.DinamicZoom(_startY, mouse.Y)
                    ActiveDocument.DrawAll()
                    _startY = mouse.Y
                End If

            Case DirectCAD.EnumTool.EAngleDistance
                '--------------------------------------------------
                ' MISURA
                '--------------------------------------------------
                If e.Button = MouseButtons.Left Then
                    ' Draws only while the left button is held. _distance and _angle are passed
                    ' in, and AngleDistance formats whatever they hold.
                    cad.DrawLineDistance(CInt(mouse.X), CInt(mouse.Y), CInt(_startX), CInt(_startY), Me._distance, Me._angle)
                End If

            Case DirectCAD.EnumTool.ECircle
                '--------------------------------------------------
                ' CIRCLE
                '--------------------------------------------------
                If cad.ShapeOpen = False Then Exit Sub

                Dim radiusCircle As Single
                ' The preview radius is measured in pixels from the first click. Example: start
                ' (100,100) and mouse (103,104) give 5.
                radiusCircle = CSng(cad.GCadMath.Distance2D(New DormeToCad.Objects.GCadPoint(New PointF(_startX, _startY), 0), New DormeToCad.Objects.GCadPoint(New PointF(mouse.X, mouse.Y), 0)))
                DrawCircleImage(CInt(_startX), CInt(_startY), radiusCircle)

            Case DirectCAD.EnumTool.EArc
                '--------------------------------------------------
                ' ARC
                '--------------------------------------------------
                If cad.ShapeOpen = False Then Exit Sub

                If _shape.VertexCount = 1 Then
                    DrawLine(CInt(_shape.Vertex(0).xPix), CInt(_shape.Vertex(0).yPix), CInt(mouse.X), CInt(mouse.Y))
                    Exit Sub
                End If

                Dim firstPoint As New DormeToCad.Objects.GCadPoint(_shape.Vertex(0))
                Dim secondPoint As New DormeToCad.Objects.GCadPoint(_shape.Vertex(1))

                ' Adds a real arc through the pointer, redraws everything, then removes the last
                ' object. This relies on the arc still being the last object added when
                ' RemoveLastObject runs.
                cad.AddArc3P(firstPoint.x, firstPoint.y, secondPoint.x, secondPoint.y, MousePtReal.x, MousePtReal.y, ForeColor)
                ActiveDocument.DrawAll()
                cad.RemoveLastObject()

            Case DirectCAD.EnumTool.ESelection
                ' objIdx is above -1 only when a grip is under the pointer, so the cross cursor
                ' signals a grip.
                If objIdx > -1 Then
                    Me.Cursor = Cursors.Cross
                Else
                    Me.Cursor = Cursors.Default
                End If

            Case DirectCAD.EnumTool.EMoveVert
                Dim newPos As Coord = ActiveDocument.GCadPointToCoord(MousePtReal)
                Dim entity As DormeToCad.Objects.GCadObjBase = ActiveDocument.GetEntityByIndex(_selectedObjIndex)
                If entity.Type = DormeToCad.Objects.ClassEnum.EnumObjectType.ELine Then
                    Dim line As DormeToCad.Objects.GCadLine = CType(entity, DormeToCad.Objects.GCadLine)
                    Dim startPt As DormeToCad.Objects.GCadPoint = line.P0
                    If line.P1.y - startPt.y = 0 Then
                        Console.WriteLine("")
                    End If
                    Console.WriteLine("" & _selectedVertexIndex & "" & startPt.x & "" & startPt.y & "" & newPos.X & "" & newPos.Y)
                End If
                ' Moves the grabbed vertex, found by entity ID and vertex index, to the pointer's
                ' world position on every move event.
                ActiveDocument.TraslateVert(newPos.X, newPos.Y, entity.ID, _selectedVertexIndex)
                ActiveDocument.DrawAll()

            Case DirectCAD.EnumTool.ERotate
                If cad.ShapeOpen = False Then Exit Sub

                ' With only the centre clicked, a temporary vertex at the pointer supplies the
                ' line's end and is removed again, so _shape keeps just the clicked points.
                If _shape.Vertici.Length < 2 Then
                    _shape.AddVertex(MousePtReal)
                    DrawLine(CInt(_shape.Vertici(0).xPix), CInt(_shape.Vertici(0).yPix), CInt(mouse.X), CInt(mouse.Y))
                    _shape.RemoveLastVertex()
                    Exit Sub
                End If

                RotateSelection(False, MousePtReal)

            Case DirectCAD.EnumTool.ESPLine
                If cad.ShapeOpen = False Then Exit Sub

                ' The mouse point is appended only to draw the curve through it, then removed at
                ' the end, so _shape keeps only clicked vertices.
                _shape.AddVertex(MousePtReal)
                CreateDrawSurface()
                _shape.DrawBezier(G)
                PresentDrawSurface()
                _shape.RemoveLastVertex()

            Case DirectCAD.EnumTool.EDim, DirectCAD.EnumTool.EDimAlign
                If cad.ShapeOpen = False Then Exit Sub

                CreateDrawSurface()
                ' After the first click, P1 follows the pointer and only a line from P0 is shown.
                ' After the second click, P2 follows and Animate draws the whole dimension.
                If _shape.Vertex.Length = 1 Then
                    dimObj.P1.x = MousePtReal.x
                    dimObj.P1.y = MousePtReal.y

                    cad.DrawLine(G, p, New PointF(dimObj.P0.xPix, dimObj.P0.yPix), mouse)
                    PresentDrawSurface()
                    Exit Sub
                End If

                dimObj.P2 = New DormeToCad.Objects.GCadPoint
                dimObj.P2.x = MousePtReal.x
                dimObj.P2.y = MousePtReal.y

                dimObj.Animate(G)
                PresentDrawSurface()

            Case DirectCAD.EnumTool.EResizeCircle
                Dim radius As Double = _selectedEntity.Center.Distance(MousePtReal)
                ' Converts the world radius to pixels for the preview. Example: at 10 pixels per
                ' unit, a radius of 2.5 draws 25 pixels.
                radiusPixel = Math.Abs(ActiveDocument.xToPix(radius) - ActiveDocument.xToPix(0))
                _selectedEntity.Radius = radius
                DrawCircleImage(CInt(_selectedEntity.Center.xPix), CInt(_selectedEntity.Center.yPix), radiusPixel)

        End Select

    End Sub

    ''' <summary>
    ''' Rotates the document about _shape.Vertici(0) by translating that point to the origin, rotating,
    ''' and translating back. The angle is that of the line from the first vertex to eReal. Only a
    ''' MouseDown call leaves the rotation applied.
    ''' </summary>
    Public Sub RotateSelection(ByVal MouseDown As Boolean, ByVal eReal As DormeToCad.Objects.GCadPoint)
        Dim center As DormeToCad.Objects.GCadPoint = _shape.Vertici(0)
        Dim endPt As DormeToCad.Objects.GCadPoint
        Dim line As DormeToCad.Objects.GCadLine
        Dim angle As Single

        endPt = eReal
        cad.Traslate(-center.x, -center.y)
        line = New DormeToCad.Objects.GCadLine
        line.P0 = _shape.Vertici(0)
        line.P1 = endPt
        ' The angle is that of the line from the centre vertex to eReal, and the second vertex of
        ' _shape plays no part in it.
        angle = cad.GCadMath.GetAngle(line)
        cad.Rotate(angle)
        cad.Traslate(center.x, center.y)

        ' A preview draws the rotated state, then applies the steps in reverse so that repeated
        ' moves do not add up.
        If Not MouseDown Then
            cad.DrawAll()
            cad.Traslate(-center.x, -center.y)
            cad.Rotate(-angle)
            cad.Traslate(center.x, center.y)
        End If
    End Sub

    ''' <summary>
    ''' With CTRL, the point in pw2 is moved onto the horizontal or vertical line through P0,
    ''' whichever is closer in world units; a tie goes horizontal. Both ByRef points come back in
    ''' pixels, with pw1 always set to P0.
    ''' </summary>
    Public Sub VerifyRightLines(ByVal CTRL As Boolean, _
                                ByVal P0 As DormeToCad.Objects.GCadPoint, _
                                ByRef pw1 As PointF, _
                                ByRef pw2 As PointF)
        Dim pr1 As DormeToCad.Coord
        Dim pr2 As DormeToCad.Coord

        If CTRL Then
            Dim reference As Coord = ActiveDocument.GCadPointToCoord(P0)
            pr2 = ActiveDocument.XYPixToRealCoord(pw2.X, pw2.Y)

            Dim diff As Coord
            diff.X = Math.Abs(pr2.X - reference.X)
            diff.Y = Math.Abs(pr2.Y - reference.Y)
            If diff.X < diff.Y Then
                pr2.X = reference.X
            Else
                pr2.Y = reference.Y
            End If

            pr1 = reference
        Else
            pr1 = ActiveDocument.GCadPointToCoord(P0)
            pr2 = ActiveDocument.XYPixToRealCoord(pw2.X, pw2.Y)
        End If

        pw1 = ActiveDocument.CoordRealToPixPointF(pr1)
        pw2 = ActiveDocument.CoordRealToPixPointF(pr2)

    End Sub

    Public Sub HandleMouseUp(sender As Object, e As MouseEventArgs)
        ' Only the pan and dynamic-zoom modes act on release.
        If Me.Tool = DirectCAD.EnumTool.ENone Then Exit Sub

        Select Case Me.Tool
            Case DirectCAD.EnumTool.EDynamicZoom

                If e.Button = MouseButtons.Left Then
                    ' Records the view left by the drag, so ZoomLast can return to it.
                    cad.ManageZoom.ADD(ActiveDocument._viewRect)
                End If

            Case DirectCAD.EnumTool.EPan

                If e.Button = MouseButtons.Left Then
                    cad.ManageZoom.ADD(ActiveDocument._viewRect)
                    Exit Sub
                End If

                If e.Button = MouseButtons.Middle Then
                    ' Releasing the middle button ends the temporary pan started in
                    ' HandleMouseDown. It records the view and leaves Tool as ENone.
                    cad.ManageZoom.ADD(ActiveDocument._viewRect)
                    SetPanMode(False)
                    Exit Sub
                End If

        End Select

    End Sub

    Private Sub CanvasMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        ' Takes keyboard focus so the Backspace handler receives key presses after a click.
        Focus()
        If AllowMouseFunct Then HandleMouseDown(sender, e)
    End Sub

    Private Sub CanvasMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove
        If AllowMouseFunct Then HandleMouseMove(sender, e)
    End Sub

    Private Sub CanvasMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
        If AllowMouseFunct Then HandleMouseUp(sender, e)
    End Sub

    Private Sub HandleMouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
    End Sub

    Public Sub Canvas_MouseWheel(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        If AllowMouseFunct = False Then Exit Sub
        ' Passes the wheel delta and pointer position to the document. The wheel zoom does not add
        ' a zoom-history entry.
        cad.WhellZoom(e.Delta, e.X, e.Y)

        cad.DrawAll()

    End Sub

    Public Sub GetClientView(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double)
        ' Returns the visible window through the four ByRef arguments.
        ActiveDocument.GetCurrentView(x1, y1, x2, y2)
    End Sub

    Private Sub HandlePaint(ByVal sender As Object, ByVal img As System.Drawing.Image)
        ' Each rendered frame is stored for later repaints and copied to the window immediately.
        DrawingCount += 1
        _Image = img
        Me.DrawImageInControl()
    End Sub

    Private Sub DrawImageInControl()
        Try
            AppUtilities.LogMemoryUsage()

            ' Draws outside the paint cycle, straight onto the window handle. Any exception is
            ' swallowed.
            Using screen As Graphics = Graphics.FromHwnd(Me.Handle)
                screen.DrawImage(Me._Image, 0, 0)
            End Using

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Repaints only the stored frame. MyBase.OnPaint is not called, so handlers attached to the
    ''' Paint event are not raised.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        If _Image IsNot Nothing Then
            Try
                e.Graphics.DrawImage(_Image, 0, 0)
            Catch ex As Exception

            End Try
        End If

    End Sub

    Public Function DXFImport() As Boolean
        Return cad.DXFImport
    End Function

    Public Function DXFExport() As String
        Return cad.DXFExportGUI("")
    End Function

    Private Sub CreateDrawSurface()
        ' Each call allocates a clone, a Graphics and a pen. It must be paired with
        ' PresentDrawSurface, which shows and disposes them.
        _surfaceBitmap = cad.getImage.Clone
        G = Graphics.FromImage(_surfaceBitmap)
        G.SmoothingMode = DrawSmoothingMode
        p = New Pen(Color.Black)
    End Sub

    Private Sub PresentDrawSurface()
        Dim screen As Graphics = Graphics.FromHwnd(Me.Handle)
        ' Copies the whole surface over the control, then disposes G, the clone, p and b.
        screen.DrawImage(_surfaceBitmap, New Point(0, 0))
        G.Dispose()
        screen.Dispose()
        _surfaceBitmap.Dispose()
        If p IsNot Nothing Then p.Dispose()
        If b IsNot Nothing Then b.Dispose()
    End Sub

    ''' <summary>
    ''' DrawLine and DrawCircleImage each show a single pixel-space preview shape over a fresh copy
    ''' of the document image.
    ''' </summary>
    Private Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        CreateDrawSurface()
        cad.DrawLine(G, p, x1, y1, x2, y2)
        PresentDrawSurface()
    End Sub

    Private Sub DrawCircleImage(ByVal x As Integer, ByVal y As Integer, ByVal radius As Single)
        CreateDrawSurface()
        cad.DrawCircle(G, p, x, y, radius)
        PresentDrawSurface()
    End Sub

    Private Sub DrawGripHighlight(ByVal x As Single, ByVal y As Single)
        Dim rd As Size
        CreateDrawSurface()
        p = New Pen(Color.Cyan)
        ' Draws a 20-pixel half-transparent cyan disc centred on the grip; a grip at (200,150)
        ' fills a disc at (190,140). Moving the system cursor onto the grip snaps the pointer, and
        ' the next move then has Dist 0, so the highlight is not repeated.
        b = New SolidBrush(Color.FromArgb(127, Color.Cyan))
        rd = New Size(20, 20)
        Me.G.FillEllipse(b, New Rectangle(New Point(CInt(x - rd.Width * 0.5), CInt(y - rd.Height * 0.5)), rd))
        PresentDrawSurface()
        System.Windows.Forms.Cursor.Position = Me.PointToScreen(New Point(CInt(x), CInt(y)))
    End Sub

    ''' <summary>
    ''' Renders the document at zoom extents into a new w by h bitmap by swapping the document's
    ''' bitmap, client size and pixel rectangle, then restoring them and the view. The result shows
    ''' everything, not the current view. A zero size makes the Bitmap constructor throw
    ''' ArgumentException.
    ''' </summary>
    Public Function GetBitmapCurrentView(ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim outBmp As Bitmap

        If w < 0 OrElse h < 0 Then
            Throw New ArgumentException(String.Format("Bitmap dimension cannot be negative. {0}x{1}", w, h))
        End If

        Dim savedBmp As Bitmap = cad.BMP

        Dim W0 As Integer = cad._clientWidth
        Dim H0 As Integer = cad._clientHeight
        Dim bckupPixelRect As RectangleF = cad.PixelRect
        Dim bckupRect As RectangleF = cad._viewRect

        cad.IsDirty = True
        cad.BMP = New Bitmap(w, h)
        cad._clientWidth = w
        cad._clientHeight = h
        cad.PixelRect = New RectangleF(0, 0, w, h)
        ' ZoomAll also drops any shape in progress, through ResetDrawState.
        ZoomAll()
        outBmp = cad.BMP

        cad._clientWidth = W0
        cad._clientHeight = H0
        cad.PixelRect = bckupPixelRect
        cad._viewRect = bckupRect
        cad.BMP = savedBmp
        cad.IsDirty = False
        Return outBmp

    End Function

    ''' <summary>
    ''' Shows dashed 1-pixel black lines between each line's P0 and P1 in pixels over a copy of the
    ''' document image. An empty list shows the plain copy.
    ''' </summary>
    Public Sub dwTempLines(ByVal l As List(Of DormeToCad.Objects.GCadLine))
        CreateDrawSurface()
        p = New Pen(Color.Black)
        p.Width = 1
        p.DashStyle = DashStyle.Dash
        For Each line1 As DormeToCad.Objects.GCadLine In l
            G.DrawLine(p, line1.P0.xPix, line1.P0.yPix, line1.P1.xPix, line1.P1.yPix)
        Next
        PresentDrawSurface()
    End Sub

    Public Sub dwTempObject(ByVal o As DormeToCad.Objects.GCadObjBase)
        dwTempObject(o, True)
    End Sub

    ''' <summary>
    ''' Draws all objects on one surface and shows it once. The per-object overload is called with
    ''' standalone False so it does not present the surface itself.
    ''' </summary>
    Public Sub dwTempObject(ByVal l As List(Of DormeToCad.Objects.GCadObjBase))
        CreateDrawSurface()

        For Each oBase As DormeToCad.Objects.GCadObjBase In l
            dwTempObject(oBase, False)
        Next

        PresentDrawSurface()
    End Sub

    Private Sub dwTempObject(ByVal obj As DormeToCad.Objects.GCadObjBase, ByVal standalone As Boolean)
        If standalone Then CreateDrawSurface()

        ' Leaves the pen black, 1 pixel wide and dashed, whatever an earlier preview set.
        If Me.p Is Nothing Then
            p = New Pen(Color.Black)
        ElseIf Me.p.Color <> Color.Black Then
            p.Color = Color.Black
        End If

        If Me.p.Width <> 1 Then p.Width = 1

        If Me.p.DashStyle <> DashStyle.Dash Then p.DashStyle = DashStyle.Dash

        ' Matches exact runtime types only, so objects of derived types draw nothing.
        Select Case obj.GetType
            Case GetType(DormeToCad.Objects.GCadText)
                Dim txt As DormeToCad.Objects.GCadText = obj
                ' Only pixel-fixed text is drawn, at the font size taken from Height.
                If txt.IsPixelFixed Then
                    Using font_ As New Font(txt.Font.Name, txt.Height)
                        G.DrawString(txt.Text, font_, Brushes.Black, txt.InsertPoint.xPix, txt.InsertPoint.yPix)
                    End Using
                End If
            Case GetType(DormeToCad.Objects.GCadLine)
                Dim li As DormeToCad.Objects.GCadLine = obj
                G.DrawLine(Me.p, CSng(li.P0.xPix), CSng(li.P0.yPix), CSng(li.P1.xPix), CSng(li.P1.yPix))

            Case GetType(DormeToCad.Objects.GCadCircle)
                Dim c As DormeToCad.Objects.GCadCircle = obj
                Dim radiusPixel As Single
                radiusPixel = Math.Abs(ActiveDocument.xToPix(c.Radius) - ActiveDocument.xToPix(0))
                G.DrawEllipse(p, c.Center.xPix - radiusPixel, c.Center.yPix - radiusPixel, radiusPixel * 2, radiusPixel * 2)

            Case GetType(DormeToCad.Objects.GCadDim)
                Dim d As DormeToCad.Objects.GCadDim = obj
                G.DrawLine(p, d.P0.xPix, d.P0.yPix, d.P1.xPix, d.P1.yPix)
                Dim pMid As DormeToCad.Objects.GCadPoint = GeoMath.MidpointOfPoints(d.P0, d.P1)
                Using b1 As Brush = New SolidBrush(Color.Black)
                    G.DrawString(d.Text, d.Font, b1, pMid.xPix, pMid.yPix)
                End Using

            Case GetType(DormeToCad.Objects.GCadPoligon)
                Dim pl As DormeToCad.Objects.GCadPoligon = obj
                ' Needs at least two perimeter points. An open polyline draws its segments, and
                ' any other polygon is drawn closed.
                If pl.PerimeterPoits.Length > 1 Then
                    Dim points(pl.PerimeterPoits.Length - 1) As Point
                    For i As Integer = 0 To pl.PerimeterPoits.Length - 1
                        points(i) = New Point(CInt(pl.PerimeterPoits(i).xPix), CInt(pl.PerimeterPoits(i).yPix))
                    Next
                    If pl.IsPolyLine Then
                        For i As Integer = 0 To points.Length - 2
                            G.DrawLine(p, points(i), points(i + 1))
                        Next
                    Else
                        G.DrawPolygon(p, points)
                    End If
                End If

            Case GetType(DormeToCad.Objects.GCadArc)
                Dim LArc As DormeToCad.Objects.GCadArc = obj
                Dim radius As Single

                radius = Math.Abs(ActiveDocument.xToPix(LArc.Radius) - ActiveDocument.xToPix(0))

                ' GDI+ measures arc angles clockwise, so both angles are negated. The radius is
                ' converted from world units to pixels, as for circles.
                G.DrawArc(p, LArc.Center.xPix - radius, _
                             LArc.Center.yPix - radius, _
                             radius * 2, _
                             radius * 2, _
                             -LArc.StartAngle, -LArc.SweepAngle)

        End Select

        If standalone Then
            PresentDrawSurface()
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' Ruler clicks are handled only when rulers are shown, and the constructor turns them off.
        If ActiveDocument.ShowRulers Then
            If ActiveDocument.GridAndRulers.IsPointOnRuler(DirectCast(e, MouseEventArgs).Location) Then
                ActiveDocument.GridAndRulers.HandleRulerMouseDown(Me, DirectCast(e, MouseEventArgs))
            End If
        End If
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
    End Sub

End Class
