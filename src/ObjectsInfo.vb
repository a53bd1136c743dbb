Imports Dormeto.xDirectCad.DormeToCad.Objects

''' <summary>
''' The <c>ObjectsInfo</c> class represents a Windows Form used to display and interact with a collection of objects (<see cref="Dormeto.xDirectCad.DormeToCad.Objects.GCadObjBase"/>) on a <see cref="Canvas"/>.
''' </summary>
Public Class ObjectsInfo
    ''' <summary>
    ''' An array of <see cref="Panel"/> objects, used to display groups of properties.
    ''' </summary>
    Private panels(20) As Panel

    ''' <summary>
    ''' An array of <see cref="Label"/> objects, used to display the names of properties.
    ''' </summary>
    Private labels(20) As Label

    ''' <summary>
    ''' An array of <see cref="Button"/> objects, used for the color swatches and the command buttons.
    ''' </summary>
    Private buttons(20) As Button

    ''' <summary>
    ''' An array of <see cref="TextBox"/> objects, used for text input associated with the properties.
    ''' </summary>
    Private textBoxes(20) As TextBox

    ''' <summary>
    ''' An array of <see cref="ComboBox"/> objects, used for selecting predefined values.
    ''' </summary>
    Private combos(20) As ComboBox

    ''' <summary>
    ''' An array of <see cref="CheckBox"/> objects, used for boolean properties.
    ''' </summary>
    Private checkBoxes(20) As CheckBox

    ''' <summary>
    ''' The highest index of the component arrays (panels, labels, buttons, text boxes, combo boxes and checkboxes).
    ''' </summary>
    Private propertyCount As Integer

    ''' <summary>
    ''' Holds a reference to the main canvas with which this form interacts.
    ''' </summary>
    Public canvas As Canvas

    ''' <summary>
    ''' Holds a list of <see cref="Dormeto.xDirectCad.DormeToCad.Objects.GCadObjBase"/> objects associated with the canvas.
    ''' </summary>
    Public Objects As List(Of Dormeto.xDirectCad.DormeToCad.Objects.GCadObjBase)

    ''' <summary>
    ''' The default constructor of the <c>ObjectsInfo</c> class.
    ''' </summary>
    ''' <remarks>
    ''' This constructor sets the highest index of the arrays used to manage the properties of the objects.
    ''' </remarks>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set the number of components to be included in the components arrays
        propertyCount = 250
    End Sub

    ''' <summary>
    ''' Handles the Load event of the form <see cref="ObjectsInfo"/>.
    ''' Populates the treeview with all the objects from the current object list.
    ''' </summary>
    Private Sub ObjectsInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Create the components arrays
        ReDim panels(propertyCount)
        ' ReDim discards the 21-element arrays from the field declarations. Bounds are 0 To
        ' propertyCount inclusive, so 251 slots; the last one, 250, is used by the PROVA button.
        ReDim labels(propertyCount)
        ReDim buttons(propertyCount)
        ReDim textBoxes(propertyCount)
        ReDim combos(propertyCount)
        ReDim checkBoxes(propertyCount)

        Dim nImage As TreeNode = Nothing
        Dim nQuo As TreeNode = Nothing
        Dim nPoint As TreeNode = Nothing
        Dim nCir As TreeNode = Nothing
        Dim nArc As TreeNode = Nothing
        Dim nLine As TreeNode = Nothing
        Dim nPolyLine As TreeNode = Nothing
        Dim nBezi As TreeNode = Nothing
        Dim nPoli As TreeNode = Nothing
        Dim nRect As TreeNode = Nothing
        Dim nQuoAligned As TreeNode = Nothing
        Dim nTex As TreeNode = Nothing
        Dim cad_obj As Dormeto.xDirectCad.DormeToCad.Objects.GCadObjBase = Nothing
        ' The order of these Add calls is the order of the categories in the tree.
        nImage = NavigationTree.Nodes.Add("Image")
        nQuo = NavigationTree.Nodes.Add("Dim")
        NavigationTree.Nodes.Add("Viewport")
        nPoint = NavigationTree.Nodes.Add("Point")
        nCir = NavigationTree.Nodes.Add("Circle")
        nArc = NavigationTree.Nodes.Add("Arc")
        nLine = NavigationTree.Nodes.Add("Line")
        nPolyLine = NavigationTree.Nodes.Add("Polyline")
        nBezi = NavigationTree.Nodes.Add("Bezier")
        nPoli = NavigationTree.Nodes.Add("Polygon")
        nRect = NavigationTree.Nodes.Add("Rect")
        nQuoAligned = NavigationTree.Nodes.Add("Aligned Dim")
        nTex = NavigationTree.Nodes.Add("Text")
        ' Objects must be assigned before the form loads. Each node's Tag is the object's position
        ' in this list, and AfterSelect uses it to find the object again.
        For i As Integer = 0 To Objects.Count - 1
            cad_obj = Objects.Item(i)
            Select Case cad_obj.Type
                Case ClassEnum.EnumObjectType.EArc
                    nArc.Nodes.Add(cad_obj.ID).Tag = i
                Case ClassEnum.EnumObjectType.ECircle
                    nCir.Nodes.Add(cad_obj.ID).Tag = i
                Case ClassEnum.EnumObjectType.EDim
                    ' Aligned dimensions are listed under their own node. All dimension nodes show
                    ' ID and text so they can be told apart.
                    If CType(cad_obj, GCadDim).QuoteType = EnumQuoteType.EAligned Then
                        nQuoAligned.Nodes.Add(cad_obj.ID & " - " & (CType(cad_obj, GCadDim).Text)).Tag = i
                    Else
                        nQuo.Nodes.Add(cad_obj.ID & " - " & (CType(cad_obj, GCadDim).Text)).Tag = i
                    End If
                Case ClassEnum.EnumObjectType.ELine
                    nLine.Nodes.Add(cad_obj.ID).Tag = i
                Case ClassEnum.EnumObjectType.EPolygon
                    ' A polygon with both IsPolyLine and IsBezier set is listed under both nodes.
                    ' One with neither goes under Polygon.
                    If CType(cad_obj, GCadPoligon).IsPolyLine Then nPolyLine.Nodes.Add(cad_obj.ID).Tag = i
                    If CType(cad_obj, GCadPoligon).IsBezier Then nBezi.Nodes.Add(cad_obj.ID).Tag = i
                    If Not (CType(cad_obj, GCadPoligon).IsPolyLine OrElse CType(cad_obj, GCadPoligon).IsBezier) Then
                        nPoli.Nodes.Add(cad_obj.ID).Tag = i
                    End If
                Case ClassEnum.EnumObjectType.ERectangle
                    nRect.Nodes.Add(cad_obj.ID).Tag = i
                Case ClassEnum.EnumObjectType.EText
                    nTex.Nodes.Add(cad_obj.ID & " - " & (CType(cad_obj, GCadText).Text)).Tag = i
                Case ClassEnum.EnumObjectType.EPoint
                    nPoint.Nodes.Add(cad_obj.ID).Tag = i
                Case ClassEnum.EnumObjectType.EImage
                    nImage.Nodes.Add(cad_obj.ID).Tag = i
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Loads properties of a specific <c>GCadObjBase</c> object into the interface.
    ''' </summary>
    ''' <param name="obj">The object whose properties will be loaded.</param>
    ''' <param name="idx">The index of the object in the list.</param>
    ''' <remarks>
    ''' Loading objects (<see cref="Dormeto.xDirectCad.DormeToCad.Objects.GCadObjBase"/>) into the tree of the ObjectsInfo form is performed in the 
    ''' <see cref="ObjectsInfo_Load"/> method. This method is called when the user selects an object from the TreeView and 
    ''' loads the selected object's properties into the form's controls, with rows that depend on the object type.
    ''' </remarks>
    Sub LoadProperties(obj As Dormeto.xDirectCad.DormeToCad.Objects.GCadObjBase, idx As Integer)
        Dim i As Integer = 0
        Dim piano As Integer = 0
        Dim idx_dim As Integer = 0
        Dim List As Collection = Nothing

        ' A polygon takes two rows a vertex: past about 115 vertices the slots grow, so that the
        ' command row stays last.
        If obj.Type = ClassEnum.EnumObjectType.EPolygon Then propertyCount = Math.Max(250, 2 * obj.Vertex.Length + 30)
        ReDim panels(propertyCount), labels(propertyCount), buttons(propertyCount), textBoxes(propertyCount), combos(propertyCount), checkBoxes(propertyCount)
        ' Initializes panels, labels, buttons, textboxes, comboboxes, and checkboxes for properties
        For i = 0 To propertyCount
            ' Every selection builds a fresh set of hidden controls for all slots. Only the
            ' helpers make a slot's panel visible, so the rows shown depend only on this call.
            panels(i) = New Panel
            panels(i).Visible = False
            panels(i).Left = 0
            panels(i).Width = PropertiesFlow.Width
            panels(i).Height = 20
            combos(i) = New ComboBox
            combos(i).Visible = False
            labels(i) = New Label
            labels(i).Visible = False
            buttons(i) = New Button
            buttons(i).Visible = False
            textBoxes(i) = New TextBox
            textBoxes(i).Visible = False
            checkBoxes(i) = New CheckBox
            checkBoxes(i).Visible = False
        Next
        ' Adds the properties common to all objects
        SetText(0, "ID", obj.ID, False)
        ' ID and Index are shown disabled; Index is the position in Objects, not an object
        ' property.
        SetText(1, "Index", idx, False)
        SetCheckBox(1, "Show grips", obj.ShowGrips)
        ' Row 1 already holds the Index text box at 120; moving the check box to 250 keeps both
        ' visible on the same panel. The same applies to row 4.
        checkBoxes(1).Left = 250
        SetText(2, "Name", obj.Name, True)
        textBoxes(2).Width = 150
        SetText(3, "Tag", obj.Tag, True)
        SetText(4, "Layer", obj.LayerName, True)
        SetCheckBox(4, "Color by layer", obj.ColorByLayer)
        checkBoxes(4).Left = 250
        Dim rc As RectangleF = obj.Rectangle()
        ' Rows 0 to 5 are common to every type. SetLabel returns 5, so type-specific rows start at
        ' 6.
        piano = SetLabel(5, "Rect X=" & rc.X & " Y=" & rc.Y & " W=" & rc.Width & " H=" & rc.Height) + 1
        ' Adds properties specific to the object
        Select Case obj.Type
            Case ClassEnum.EnumObjectType.ECircle
                Dim cir As GCadCircle = obj
                piano = AddPropVert(piano, cir.Center, "Center") + 1
                piano = SetText(piano, "Radius", cir.Radius, True) + 1
                piano = AddFillProperty(cir, piano) + 1
            Case ClassEnum.EnumObjectType.EDim
                Dim dm As GCadDim = obj
                piano = AddPropVert(piano, dm.P0, "P0") + 1
                piano = AddPropVert(piano, dm.P1, "P1") + 1
                piano = AddPropVert(piano, dm.P2, "P2") + 1
                piano = SetText(piano, "Text", dm.Text, True) + 1
                ' piano - 1 is the row SetText just filled.
                textBoxes(piano - 1).Width = 150
                List = New Collection
                List.Add(EnumQuoteType.EAligned.ToString)
                List.Add(EnumQuoteType.ELinear.ToString)
                List.Add(EnumQuoteType.EPoint.ToString)
                List.Add(EnumQuoteType.EArc.ToString)
                List.Add(EnumQuoteType.EDiameter.ToString)
                List.Add(EnumQuoteType.EAngle.ToString)
                piano = SetDropDown(piano, "Quote Type", List, dm.QuoteType.ToString, True) + 1
                piano = SetText(piano, "Width", dm.Width, True) + 1
                piano = SetButtonColor(piano, piano, "Color", dm.Color) + 1
                idx_dim = piano
                ' From here the Font Height text box and the Vector Font check box both go on
                ' panel idx_dim. The check box uses slot idx_dim + 1, but panel idx_dim + 1 is
                ' never made visible, so no empty row appears for it.
                piano = SetText2(idx_dim, piano, "Font Height", dm.Height, True) + 1
                piano = SetCheckBox2(idx_dim, piano, "Vector Font", dm.VectorFont) + 1
                checkBoxes(piano - 1).Left = 250
                List = New Collection
                List.Add(EnumQuoteSymbol.ENone.ToString)
                List.Add(EnumQuoteSymbol.EArrow.ToString)
                List.Add(EnumQuoteSymbol.ECircle.ToString)
                List.Add(EnumQuoteSymbol.ELine.ToString)
                piano = SetDropDown(piano, "Symbol Type Dim", List, dm.SymbolType.ToString, True) + 1
                List = New Collection
                List.Add(EnumSymbolPos.ENone.ToString)
                List.Add(EnumSymbolPos.EP0.ToString)
                List.Add(EnumSymbolPos.EP1.ToString)
                List.Add(EnumSymbolPos.EBoth.ToString)
                piano = SetDropDown(piano, "Symbol Pos", List, dm.DimSymbolPos.ToString, True) + 1
                piano = SetCheckBox(piano, "Hide Text", dm.HideText) + 1
                piano = SetText(piano, "Height Lines", dm.HeightLinesPix, True) + 1
            Case ClassEnum.EnumObjectType.ELine
                Dim lin As GCadLine = obj
                List = New Collection
                ' One list feeds both cap drop-downs. Each combo copies the items into its own
                ' Items collection.
                List.Add(Drawing2D.LineCap.AnchorMask.ToString)
                List.Add(Drawing2D.LineCap.ArrowAnchor.ToString)
                List.Add(Drawing2D.LineCap.Custom.ToString)
                List.Add(Drawing2D.LineCap.DiamondAnchor.ToString)
                List.Add(Drawing2D.LineCap.Flat.ToString)
                List.Add(Drawing2D.LineCap.NoAnchor.ToString)
                List.Add(Drawing2D.LineCap.Round.ToString)
                List.Add(Drawing2D.LineCap.RoundAnchor.ToString)
                List.Add(Drawing2D.LineCap.Square.ToString)
                List.Add(Drawing2D.LineCap.SquareAnchor.ToString)
                List.Add(Drawing2D.LineCap.Triangle.ToString)
                piano = SetText(piano, "Width", lin.LineWidth, True) + 1
                piano = SetText(piano, "Dash Style", lin.DashStyle.ToString, True) + 1
                piano = SetDropDown(piano, "Start Cap", List, lin.StartCap.ToString, True) + 1
                piano = SetDropDown(piano, "End Cap", List, lin.EndCap.ToString, True) + 1
                piano = SetText(piano, "Length", lin.Dist, True) + 1
                piano = AddPropVert(piano, lin.P0, "P0") + 1
                piano = AddPropVert(piano, lin.P1, "P1") + 1
                piano = SetButtonColor(piano, piano, "Color", lin.Colore) + 1
            Case ClassEnum.EnumObjectType.EPoint
                Dim pt As GCadPoint = obj
                List = New Collection
                List.Add(GCadPoint.ShapeAspect.Circle.ToString)
                List.Add(GCadPoint.ShapeAspect.Cross.ToString)
                List.Add(GCadPoint.ShapeAspect.None.ToString)
                List.Add(GCadPoint.ShapeAspect.Square.ToString)
                piano = SetDropDown(piano, "Aspect", List, pt.Aspect.ToString) + 1
                piano = SetCheckBox(piano, "Width in pixel", pt.IsWidthPixel) + 1
                piano = SetButtonColor(piano, piano, "Color", pt.Color) + 1
            Case ClassEnum.EnumObjectType.EPolygon
                Dim poli As GCadPoligon = obj
                Dim v() As GCadPoint = poli.Vertex
                For i = 0 To v.Length - 1
                    ' No "+ 1" here: AddPropVert already returns the row after its two text-box
                    ' slots. Each vertex therefore advances the index by 2. Starting from row 6,
                    ' vertex 0 fills panel 7 (x in text box 7, y in text box 8) and returns 8, so
                    ' vertex 1 fills panel 9.
                    piano = AddPropVert(piano, v(i), "Vertex " & i)
                Next
                ' The flow panel grows 40 pixels per vertex so all vertex rows fit; 3 vertices
                ' give 820. The outer panel scrolls because AutoScroll is on.
                PropertiesFlow.Height = 700 + (v.Length * 40)
                idx_dim = piano
                ' The IsPolyLine and Bezier check boxes share panel idx_dim. They are placed at
                ' 120 and 250 after the helper resets Left to 0.
                piano = SetCheckBox2(idx_dim, piano, "IsPolyLine", poli.IsPolyLine) + 1
                checkBoxes(piano - 1).Left = 120
                piano = SetCheckBox2(idx_dim, piano, "Bezier", poli.IsBezier) + 1
                checkBoxes(piano - 1).Left = 250
                piano = AddFillProperty(poli, piano) + 1

            Case ClassEnum.EnumObjectType.EText
                Dim txt As GCadText = obj
                piano = SetText(piano, "Text", txt.Text, True, 300) + 1
                piano = SetText(piano, "Angle", txt.Angle, True) + 1
                Dim v() As GCadPoint = txt.Vertex
                For i = 0 To v.Length - 1
                    piano = AddPropVert(piano, v(i), "Vertex " & i)
                Next
                ' The vertex loop already left piano on a free row, so Insert follows without a
                ' gap.
                piano = AddPropVert(piano, txt.InsertPoint, "Insert") + 1
                piano = SetButtonColor(piano, piano, "Color", txt.Color) + 1
        End Select

        ' Adds buttons for modifying the properties of the object
        Dim idx_obj As Integer = propertyCount - 1

        ' The command row is built at propertyCount - 1 (249 unless a polygon grew the slots), well
        ' past any type-specific row, so it always comes last in the flow. SetButton returns 249;
        ' the "+ 1" puts PROVA in button slot 250, the last array element, while keeping it on
        ' panel 249.
        piano = SetButton(idx_obj, idx_obj, "Modifica", 50) + 1
        piano = SetButton(idx_obj, piano, "PROVA", 250) + 1

        ' This row is taller than the 20 used elsewhere so the command buttons fit.
        panels(idx_obj).Height = 25
        ' Adds all the visible properties to the interface
        For i = 0 To propertyCount
            ' Panels are added in index order and only if visible. On screen, order follows the
            ' index, and unused or skipped slots leave no gap. A control added to another slot's
            ' panel (the *2 helpers) appears on that panel's row, not at its own index.
            If panels(i).Visible Then PropertiesFlow.Controls.Add(panels(i))
        Next
    End Sub

    ''' <summary>
    ''' Adds the rows that display the fill properties (gradient, colors, transparency, hatch) of an object.
    ''' </summary>
    ''' <param name="t">The object whose fill properties are displayed.</param>
    ''' <param name="i">The index of the first row to use.</param>
    ''' <returns>The index of the last row used.</returns>
    Public Function AddFillProperty(t As Object, i As Integer) As Integer
        ' t is late-bound: FillMode, GradientMode, FillColor, GradientColor2, Transparency,
        ' FillTexture and BorderColor are resolved at run time. Any object passed here must expose
        ' them all (circles and polygons in this form). The hatch rows show the colours a hatch is
        ' drawn with (lines in the border colour, background in the fill colour, as dwHatchRect
        ' sets them); these objects have no hatch angle.
        Dim ipnl As Integer = i
        Dim sharedRow As Integer
        Dim List As New Collection
        Dim gradientChoice As String = ""
        Dim fillChoice As String = ""

        List.Clear()
        List.Add("normal")
        List.Add("gradiant")
        List.Add("Hat")
        List.Add("Hatch")
        ' The relative path "Hatch" is resolved against the process working directory.
        ' DirectoryInfo.GetFiles throws if that folder does not exist. Each entry is "Hatch: "
        ' plus the file name with extension, the same form built from FillTexture below, so a
        ' preselection only matches when FillTexture equals a file name there.
        For Each fi As IO.FileInfo In New IO.DirectoryInfo("Hatch").GetFiles
            List.Add("Hatch: " & fi.Name)
        Next
        Select Case t.FillMode.ToString
            Case "Gradient"
                fillChoice = "gradiant"
            Case "Color"
                fillChoice = "normal"
            Case "Hatch"
                fillChoice = "Hatch: " & t.FillTexture.ToString
            ' FillMode has no "Pattern" value, so this case does not occur for circles and
            ' polygons. "Pattern" has no list entry of its own. It is shown as "Hatch" or "Hat"
            ' depending on the gradient direction, and only in this case gradientChoice gets the
            ' direction that preselects the GradientType drop-down. In every other case
            ' gradientChoice stays empty and that drop-down shows no selection.
            Case "Pattern"
                If t.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal Then
                    fillChoice = "Hatch"
                    gradientChoice = t.GradientMode.ToString
                End If
                If t.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical Then
                    fillChoice = "Hat"
                    gradientChoice = t.GradientMode.ToString
                End If
        End Select
        ' GradType starts at row i, the first free row passed in by the caller.
        ipnl = SetDropDown(ipnl, "GradType", List, fillChoice, True) + 1
        ' This row holds Color, Transparency and Color2 on one panel. The offsets below move the
        ' Color button and the Transparency pair right of the default positions so they sit side
        ' by side.
        sharedRow = ipnl
        ipnl = SetButtonColor(sharedRow, ipnl, "Color", t.FillColor) + 1
        buttons(ipnl - 1).Left = 120
        ipnl = SetText2(sharedRow, ipnl, "Transparency", t.Transparency, True) + 1
        labels(ipnl - 1).Left = 150
        textBoxes(ipnl - 1).Left = 250
        ipnl = SetButtonColor(sharedRow, ipnl, "Color2", t.GradientColor2) + 1
        ' HatchName is read-only here; it changes through the GradType selection.
        ipnl = SetText(ipnl, "HatchName", t.FillTexture, False) + 1
        List.Clear()
        List.Add(System.Drawing.Drawing2D.LinearGradientMode.Horizontal.ToString)
        List.Add(System.Drawing.Drawing2D.LinearGradientMode.Vertical.ToString)
        ipnl = SetDropDown(ipnl, "GradientType", List, gradientChoice, True) + 1
        ' A second shared row follows for the two hatch colours. The second label and button are
        ' shifted to 250 and 350 to clear the first pair.
        sharedRow = ipnl
        ipnl = SetButtonColor(sharedRow, ipnl, "HatchsColor", t.BorderColor) + 1
        ipnl = SetButtonColor(sharedRow, ipnl, "HatchColor2", t.FillColor) + 1
        labels(ipnl - 1).Left = 250
        buttons(ipnl - 1).Left = 350

        Return ipnl
    End Function

    ''' <summary>
    ''' Aggiunge una coppia vertice all'interfaccia in base al suo indice i.
    ''' </summary>
    ''' <param name="i">L'indice della coppia da aggiungere.</param>
    ''' <param name="p">Le coordinate x e y del vertice da aggiungere.</param>
    ''' <param name="text">Il testo dell'etichetta della coppia.</param>
    ''' <returns>Il nuovo indice della coppia aggiunta.</returns>
    Public Function AddPropVert(i As Integer, p As Dormeto.xDirectCad.DormeToCad.Objects.GCadPoint, text As String) As Integer
        ' Incrementa l'indice per la nuova coppia
        i += 1

        ' Aggiunge un'etichetta per identificare la coppia
        labels(i).Text = text
        ' Posiziona l'etichetta della coppia
        labels(i).Left = 0
        ' Rende visibile l'etichetta della coppia
        labels(i).Visible = True
        ' Aggiunge una casella di testo per visualizzare e modificare il valore x
        textBoxes(i).Text = p.x
        ' Posiziona la casella di testo per il valore x a sinistra con un offset di 120
        textBoxes(i).Left = 120
        ' Rende visibile la casella di testo per il valore x
        textBoxes(i).Visible = True
        ' Aggiunge una casella di testo per visualizzare e modificare il valore y
        textBoxes(i + 1).Text = p.y
        ' Posiziona la casella di testo per il valore y a sinistra con un offset di 250
        textBoxes(i + 1).Left = 250
        ' Rende visibile la casella di testo per il valore y
        textBoxes(i + 1).Visible = True
        ' Aggiunge l'etichetta della coppia all'elenco dei controlli del pannello
        panels(i).Controls.Add(labels(i))
        ' Aggiunge la casella di testo per il valore x all'elenco dei controlli del pannello
        panels(i).Controls.Add(textBoxes(i))
        ' Aggiunge la casella di testo per il valore y all'elenco dei controlli del pannello
        panels(i).Controls.Add(textBoxes(i + 1))
        ' Rende visibile il pannello corrispondente
        panels(i).Visible = True

        ' Restituisce il nuovo indice della coppia aggiunta
        Return i + 1
    End Function

    ''' <summary>
    ''' Adds a label with the color name and a button that shows the color.
    ''' </summary>
    ''' <param name="panidx">The panel index to which add the button.</param>
    ''' <param name="idx">The button index.</param>
    ''' <param name="Text">The text to display in the label.</param>
    ''' <param name="col">The current color to display on the button.</param>
    ''' <returns>The index of the configured button.</returns>
    Public Function SetButtonColor(panidx As Integer, idx As Integer, Text As String, col As Drawing.Color) As Integer
        ' Set the label text
        labels(idx).Text = Text & ": " & col.Name & " "
        ' Set the label position
        labels(idx).Left = 0
        ' Make the label visible
        labels(idx).Visible = True
        ' Set the button name
        buttons(idx).Name = "txt" & idx
        ' Clear the button text
        buttons(idx).Text = ""
        ' Set the button background color
        buttons(idx).BackColor = col
        ' Set the button position
        buttons(idx).Left = 180
        ' Set the button margin
        buttons(idx).Margin = New Padding(3)
        ' Set the button width
        buttons(idx).Width = 21
        ' Set the button height
        buttons(idx).Height = 21
        ' Make the button visible
        buttons(idx).Visible = True
        ' Add the label to the panel's controls
        panels(panidx).Controls.Add(labels(idx))
        ' Add the button to the panel's controls
        panels(panidx).Controls.Add(buttons(idx))
        ' Make the panel visible
        panels(panidx).Visible = True
        ' Return the button index
        Return idx
    End Function

    ''' <summary>
    ''' Sets the button's properties, such as its name, text, position and visibility.
    ''' </summary>
    ''' <param name="panidx">The panel index to which add the button.</param>
    ''' <param name="idx">The button index.</param>
    ''' <param name="Text">The text to display on the button.</param>
    ''' <param name="_left">The left position of the button.</param>
    ''' <returns>The index of the configured button.</returns>
    Public Function SetButton(panidx As Integer, idx As Integer, Text As String, _left As Integer) As Integer
        ' Set the name of the button
        buttons(idx).Name = "btn" & idx

        ' Set the text of the button
        buttons(idx).Text = Text

        ' Set the left position of the button
        buttons(idx).Left = _left

        ' Make the button visible
        buttons(idx).Visible = True

        ' Add the button to the panel's controls
        panels(panidx).Controls.Add(buttons(idx))

        ' Make the panel visible
        panels(panidx).Visible = True

        ' Return the button index
        Return idx
    End Function

    ''' <summary>
    ''' Sets the label and checkbox properties and returns the index of the checkbox for the specified label and value.
    ''' </summary>
    ''' <param name="idx">The index to be used for the checkbox array.</param>
    ''' <param name="label">The label text for the checkbox.</param>
    ''' <param name="value">The value indicating whether the checkbox should be checked or not.</param>
    ''' <returns>The index assigned to the checkbox control.</returns>
    Public Function SetCheckBox(idx As Integer, label As String, value As Boolean) As Integer
        ' Set the text of the checkbox to the provided label
        checkBoxes(idx).Text = label

        ' Set the left position of the checkbox to 0
        checkBoxes(idx).Left = 0

        ' Set the visibility of the checkbox to true
        checkBoxes(idx).Visible = True

        ' Set the value of the checkbox to the provided value
        checkBoxes(idx).Checked = value

        ' Add the checkbox as a control inside the parent panel
        panels(idx).Controls.Add(checkBoxes(idx))

        ' Set the visibility of the parent panel to true
        panels(idx).Visible = True

        ' Return the index assigned to the checkbox control
        Return idx
    End Function

    ''' <summary>
    ''' Sets the checkbox properties and returns the index of the checkbox for the specified label.
    ''' </summary>
    ''' <param name="ipnl">The panel index to which add the checkbox.</param>
    ''' <param name="idx">The index to be used for the checkbox array.</param>
    ''' <param name="label">The label text for the checkbox. </param>
    ''' <param name="value">The value indicating whether the checkbox should be checked or not.</param>
    ''' <returns>The index assigned to the checkbox control.</returns>
    Public Function SetCheckBox2(ipnl As Integer, idx As Integer, label As String, value As Boolean) As Integer
        ' Set the text of the checkbox to the provided label
        checkBoxes(idx).Text = label

        ' Set the left position of the checkbox to 0
        checkBoxes(idx).Left = 0

        ' Set the visibility of the checkbox to true
        checkBoxes(idx).Visible = True

        ' Set the value of the checkbox to the provided value
        checkBoxes(idx).Checked = value

        ' Add the checkbox as a control inside the parent panel
        panels(ipnl).Controls.Add(checkBoxes(idx))

        ' Set the visibility of the parent panel to true
        panels(ipnl).Visible = True

        ' Return the index assigned to the checkbox control
        Return idx
    End Function

    ''' <summary>
    ''' Sets the label text of a label at the specified index and returns the index.
    ''' </summary>
    ''' <param name="idx">The index of the label to set.</param>
    ''' <param name="Text">The text to set for the label.</param>
    ''' <returns>The index of the label.</returns>
    Public Function SetLabel(idx As Integer, Text As String) As Integer
        ' Set the text of the label at the specified index
        labels(idx).Text = Text

        ' Set the width of the label at the specified index to the width of the flow panel
        labels(idx).Width = PropertiesFlow.Width

        ' Add the label to the parent panel's controls collection at the specified index
        panels(idx).Controls.Add(labels(idx))

        ' Make the label visible
        labels(idx).Visible = True

        ' Make the parent panel visible
        panels(idx).Visible = True

        ' Set the left position of the label to 0
        labels(idx).Left = 0

        ' Return the index of the label
        Return idx
    End Function

    ''' <summary>
    ''' It configures and displays a drop-down list.
    ''' </summary>
    ''' <param name="idx">The index at which to add the drop-down list control.</param>
    ''' <param name="label">The text to display in the label associated with the drop-down list control.</param>
    ''' <param name="coll">A collection containing the items to add to the drop-down list.</param>
    ''' <param name="value">The value to select in the drop-down list.</param>
    ''' <param name="enabled">(Optional) Indicates whether the drop-down list should be enabled.</param>
    ''' <param name="width">(Optional) The width of the drop-down list.</param>
    ''' <returns>The index of the drop-down list control.</returns>
    Public Function SetDropDown(idx As Integer, label As String, coll As Collection, value As String, Optional enabled As Boolean = True, Optional width As Integer = 0) As Integer
        ' Set the text of the label
        labels(idx).Text = label & ": " & value

        ' Set the left position of the label
        labels(idx).Left = 0

        ' Make the label visible
        labels(idx).Visible = True

        ' Variable to store the index of the selected item
        Dim j As Integer = -1
        ' Loop through the collection
        For i As Integer = 1 To coll.Count
            ' Add the current item of the collection to the combobox
            combos(idx).Items.Add(coll(i))
            ' If the current item of the collection matches the value
            If coll(i) = value Then
                ' Set the index of the selected item
                j = i
            End If
        Next

        ' Set the index of the selected item (if j is greater than -1)
        If j > -1 Then
            ' The Collection is 1-based and the combo items are 0-based, hence j - 1. For example,
            ' "ELinear" as the second item gives j = 2 and SelectedIndex 1. If value matches no
            ' item, j stays -1 and nothing is selected.
            combos(idx).SelectedIndex = j - 1
        End If

        ' Set the left position of the combobox
        combos(idx).Left = 120

        ' If a width has been specified, set the width of the combobox
        If width > 0 Then combos(idx).Width = width

        ' Make the combobox visible
        combos(idx).Visible = True

        ' Enable or disable the combobox based on the input value of enabled
        combos(idx).Enabled = enabled

        ' Add the label to the parent panel
        panels(idx).Controls.Add(labels(idx))

        ' Add the combobox to its parent panel
        panels(idx).Controls.Add(combos(idx))

        ' Make the panel containing the combobox visible
        panels(idx).Visible = True

        ' Return the index of the combobox
        Return idx
    End Function

    ''' <summary>
    ''' Aggiunge una nuova riga di tipo testo
    ''' </summary>
    ''' <param name="idx">Indice</param>
    ''' <param name="label">Testo proprietà</param>
    ''' <param name="value">valore</param>
    ''' <returns>Ritorna l'indice aggiunto</returns>
    Public Function SetText(idx As Integer, label As String, value As String, Optional enabled As Boolean = True, Optional width As Integer = 0) As Integer
        ' Set the text of the label
        labels(idx).Text = label

        ' Set the left position of the label
        labels(idx).Left = 0

        ' Make the label visible
        labels(idx).Visible = True

        ' Set the text of the textbox
        textBoxes(idx).Text = value

        ' Set the left position of the textbox
        textBoxes(idx).Left = 120

        ' Set the width of the textbox
        If width > 0 Then textBoxes(idx).Width = width

        ' Make the textbox visible
        textBoxes(idx).Visible = True

        ' Enable or disable the textbox based on the input value of enabled
        textBoxes(idx).Enabled = enabled

        ' Add the label to the parent panel
        panels(idx).Controls.Add(labels(idx))

        ' Add the textbox to the parent panel
        panels(idx).Controls.Add(textBoxes(idx))

        ' Make the panel containing the textbox visible
        panels(idx).Visible = True

        ' Return the index of the textbox
        Return idx
    End Function

    ''' <summary>
    ''' Sets the properties of a text control.
    ''' </summary>
    ''' <param name="ipnl">The index of the panel to which add control.</param>
    ''' <param name="idx"> The index of the text control to set properties for.</param>
    ''' <param name="label">The text to be displayed as the label for the text control.</param>
    ''' <param name="value">The value to be displayed in the text control.</param>
    ''' <param name="enabled">(Optional) Indicates whether the text control should be enabled or disabled.</param>
    ''' <param name="width">(Optional) The width of the text control.</param>
    ''' <returns>The index of the text control.</returns>
    Public Function SetText2(ipnl As Integer, idx As Integer, label As String, value As String, Optional enabled As Boolean = True, Optional width As Integer = 0) As Integer
        ' Set the text of the label
        labels(idx).Text = label

        ' Set the left position of the label
        labels(idx).Left = 0

        ' Set the label's visibility to true
        labels(idx).Visible = True

        ' Set the text of the text box
        textBoxes(idx).Text = value

        ' Set the left position of the text box
        textBoxes(idx).Left = 120

        ' Set the width of the text box
        If width > 0 Then textBoxes(idx).Width = width

        ' Set the text box's visibility to true
        textBoxes(idx).Visible = True

        ' Set the enabled state of the text box
        textBoxes(idx).Enabled = enabled

        ' Add the label to the specified panel
        panels(ipnl).Controls.Add(labels(idx))

        ' Add the text box to the specified panel
        panels(ipnl).Controls.Add(textBoxes(idx))

        ' Set the panel's visibility to true
        panels(ipnl).Visible = True

        ' Return the index of the text box
        Return idx
    End Function

    ''' <summary>
    ''' Handles the selection change event of the tree view.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The event arguments.</param>
    Private Sub NavigationTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles NavigationTree.AfterSelect
        ' The rows of the previous selection are disposed, so their window handles are freed.
        For Each row As Control In PropertiesFlow.Controls.Cast(Of Control)().ToArray()
            row.Dispose()
        Next
        ' Check if the selected node has a non-empty tag
        If Not String.IsNullOrWhiteSpace(e.Node.Tag) Then
            ' Only object nodes get a Tag, the integer position in Objects set when the tree was
            ' filled. Category nodes have none and fall to the Else branch. The index is only
            ' valid while Objects keeps the order it had at Load.
            Dim idx As Integer = Val(e.Node.Tag)
            ' Remove the rows of the previous selection
            PropertiesFlow.Controls.Clear()
            ' Load the properties of the object at the specified index
            LoadProperties(Objects(idx), idx)
        Else
            ' If the node has no tag it is a parent node, remove all controls from the flow layout panel
            PropertiesFlow.Controls.Clear()
        End If
    End Sub
End Class
