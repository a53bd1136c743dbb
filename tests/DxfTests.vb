''' <summary>
''' Reads DXF text into ClassDXF2, imports and exports it through the document, and checks DxfWriter
''' output and the DxfImporter filter dialog. WriteDxf turns a list of group codes and values into a
''' temporary file that LoadDXF and DXFImport read, and Sample holds a layer table plus one record
''' of each entity kind. Export checks rebuild the expected file with DxfWriter through Written and
''' compare it line by line. Dialogs opened along the way are answered by Host.AnswerDialogs, which
''' hands back the exception raised when the licence check refuses.
''' </summary>
Public Class DxfTests

    ''' <summary>
    ''' Writes the records of a DXF file, one code and one value per line.
    ''' </summary>
    Friend Shared Function WriteDxf(ParamArray records() As String) As String
        ' GetTempFileName creates an empty file under a new name on each call; WriteAllLines then
        ' overwrites it, and the file is left in place.
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllLines(path, records)
        Return path
    End Function

    ''' <summary>
    ''' The layer TERRENO has colour −1, which in DXF marks a layer that is off, and the CIRCLE has
    ''' no code 62, so it takes its layer's colour. The entities are LINE, CIRCLE, ARC, TEXT, MTEXT,
    ''' a closed POLYLINE (70 = 1) with three VERTEX records, an open one with two, and a closed
    ''' LWPOLYLINE with three points: eight in all.
    ''' </summary>
    Friend Shared ReadOnly Sample As String() = {
        "999", "written by hand", "0", "SECTION", "2", "TABLES", "0", "TABLE", "2", "LAYER",
        "0", "LAYER", "2", "0", "70", "0", "62", "7",
        "0", "LAYER", "2", "TERRENO", "70", "0", "62", "-1",
        "0", "ENDTAB", "0", "ENDSEC",
        "0", "SECTION", "2", "ENTITIES",
        "0", "LINE", "8", "0", "62", "1", "10", "1.5", "20", "2", "30", "0", "11", "10", "21", "20", "31", "0",
        "0", "CIRCLE", "8", "TERRENO", "10", "5", "20", "6", "40", "2.5",
        "0", "ARC", "8", "0", "62", "3", "10", "0", "20", "0", "40", "4", "50", "30", "51", "120",
        "0", "TEXT", "8", "0", "62", "7", "10", "1", "20", "2", "40", "3", "1", "Hello", "50", "45",
        "0", "MTEXT", "8", "0", "10", "4", "20", "5", "40", "2", "3", "\fArial|b0|i0|c0;Two ", "1", "parts", "11", "0", "21", "-1",
        "0", "POLYLINE", "8", "0", "66", "1", "10", "0", "20", "0", "30", "0", "70", "1",
        "0", "VERTEX", "8", "0", "10", "0", "20", "0",
        "0", "VERTEX", "8", "0", "10", "10", "20", "0",
        "0", "VERTEX", "8", "0", "10", "10", "20", "10",
        "0", "SEQEND",
        "0", "POLYLINE", "8", "0", "66", "1", "70", "0",
        "0", "VERTEX", "8", "0", "10", "0", "20", "5",
        "0", "VERTEX", "8", "0", "10", "3", "20", "5",
        "0", "SEQEND",
        "0", "LWPOLYLINE", "8", "0", "62", "5", "90", "3", "70", "1", "10", "1", "20", "1", "10", "2", "20", "1", "10", "2", "20", "2",
        "0", "ENDSEC", "0", "EOF"}

    <Fact>
    Public Sub LoadDXFReadsLayersAndEntities()
        Dim dxf As New ClassDXF2()
        Assert.True(dxf.LoadDXF(WriteDxf(Sample)))

        ' Layers and Item count from 1: Layers(2) is the second table entry and Item(1) the LINE.
        Assert.Equal(2, dxf.LayerCount)
        Assert.Equal("TERRENO", dxf.Layers(2).Name)
        Assert.False(dxf.Layers(2).Visible)
        ' The off flag goes to Visible and the colour is kept as its magnitude, 1.
        Assert.Equal(1, dxf.Layers(2).AcadColor)

        Assert.Equal(8, dxf.CountElements)
        Dim line = dxf.Item(1)
        Assert.Equal(ClassDXF2.EnumTipo.ELine, line.Tipo)
        Assert.Equal(1.5, line.Vert(0).X)
        Assert.Equal(20.0, line.Vert(1).Y)
        ' ACI colour 1 arrives as red in ARGB, and a colour of its own leaves ColorByLayer false.
        Assert.Equal(Color.Red.ToArgb(), CInt(line.Color))
        Assert.False(line.ColorByLayer)

        Dim circle = dxf.Item(2)
        Assert.Equal(ClassDXF2.EnumTipo.ECircle, circle.Tipo)
        ' The circle's radius comes back in TextHeight; the arc below keeps its radius there too
        ' and its start and end angles 30 and 120 in Angle and Angle2.
        Assert.Equal(2.5F, circle.TextHeight)
        Assert.True(circle.ColorByLayer)
        Assert.Equal(Color.Red.ToArgb(), CInt(circle.Color))

        Dim arc = dxf.Item(3)
        Assert.Equal(ClassDXF2.EnumTipo.Arc, arc.Tipo)
        Assert.Equal({4.0F, 30.0F, 120.0F}, {arc.TextHeight, arc.Angle, arc.Angle2})

        Dim text = dxf.Item(4)
        Assert.Equal({"Hello", "45", "3"}, {text.Text, CStr(text.Angle), CStr(text.TextHeight)})
        ' UBound 0 means the TEXT holds one vertex, its insertion point.
        Assert.Equal(0, UBound(text.Vert))
        ' Colour 7 gives the contrast of the white background.
        Assert.Equal(Color.Black.ToArgb(), CInt(text.Color))

        Dim mtext = dxf.Item(5)
        ' The code 3 chunk and the code 1 tail are joined in order, with the format prefix left in
        ' place.
        Assert.Equal("\fArial|b0|i0|c0;Two parts", mtext.Text)
        ' Codes 11 and 21 give the direction (0, −1), kept as the second vertex.
        Assert.Equal(-1.0, mtext.Vert(1).Y)

        Dim closed = dxf.Item(6), open = dxf.Item(7), lw = dxf.Item(8)
        ' TextHeight holds the closed flag for polylines: 1 for the closed POLYLINE and the
        ' LWPOLYLINE, 0 for the open one, next to their 3, 2 and 3 vertices.
        Assert.Equal({3, 1}, {closed.Vert.Length, CInt(closed.TextHeight)})
        Assert.Equal({2, 0}, {open.Vert.Length, CInt(open.TextHeight)})
        Assert.Equal({3, 1}, {lw.Vert.Length, CInt(lw.TextHeight)})
        Assert.Equal(2.0, lw.Vert(2).Y)

        Dim name As String = Nothing, col As Long, visible As Boolean = True
        ' The layer index counts from 1 as above, and the properties come back through the ByRef
        ' arguments.
        dxf.GetLayerProperties(2, name, col, visible)
        Assert.Equal({"TERRENO", "False"}, {name, CStr(visible)})
        Dim kind As Integer, layer As String = Nothing, nv As Long, c As Long, s As String = Nothing, height As Double, angle As Single, flag As Long
        ' GetRecord fills the fields of record 4, the TEXT: kind 4, layer 0, string Hello, height
        ' 3 and angle 45.
        dxf.GetRecord(4, kind, layer, nv, c, s, height, angle, flag)
        Assert.Equal({"4", "0", "Hello", "3", "45"}, {CStr(kind), layer, s, CStr(height), CStr(angle)})
    End Sub

    <Fact>
    Public Sub SwapExchangesTheEndsOfADimension()
        ' The dimension export swaps its ends when the second is the smaller.
        Dim x1 As Single = 10, x2 As Single = 2
        ' Swap exchanges its two ByRef arguments, so x1 ends at 2 and x2 at 10.
        Call New ClassDXF2().Swap(x2, x1)
        Assert.Equal({2.0F, 10.0F}, {x1, x2})
    End Sub

    <Fact>
    Public Sub DXFImportFillsTheDocumentFromTheChosenFileThenMeetsTheLicencePrompt()
        Dim path As String = WriteDxf(Sample)
        Using h As New Host()
            ' The user types the file name in the file dialog, then closes the licence prompt and
            ' the error that follows.
            Dim refusal = Host.AnswerDialogs(Sub() h.Canvas.DXFImport(),
                Function(f)
                    ' Forms whose active control is not a ComboBox are refused here and left to
                    ' AnswerDialogs' own handling; the file dialog gets the path and is accepted.
                    If Not TypeOf f.ActiveControl Is ComboBox Then Return False
                    f.ActiveControl.Text = path
                    f.AcceptButton.PerformClick()
                    Return True
                End Function)
            ' The exception handed back was raised in IsRegistered.
            Assert.Equal("IsRegistered", refusal.TargetSite.Name)

            ' The off flag and colour 7 of the file survive import: TERRENO is hidden and layer 0
            ' is black.
            Assert.Equal({"0", "TERRENO"}, h.Doc.Layers.Select(Function(l) l.LayerName))
            Assert.False(h.Doc.Layers(1).Visible)
            Assert.Equal(Color.Black.ToArgb(), h.Doc.Layers(0).Color.ToArgb())
            Dim o = h.Doc.getAllObjects()
            ' MTEXT becomes a second GCadText, and both POLYLINE records and the LWPOLYLINE become
            ' GCadPoligon.
            Assert.Equal({"GCadLine", "GCadCircle", "GCadArc", "GCadText", "GCadText", "GCadPoligon", "GCadPoligon", "GCadPoligon"},
                         o.Select(Function(x) x.GetType().Name))
            Dim text As GCadText = o(3), mtext As GCadText = o(4)
            Assert.Equal(Color.Black.ToArgb(), text.Color.ToArgb())
            ' The MTEXT direction (0, −1) points straight down, which gives an angle of −90
            ' degrees, and the text keeps only its words.
            Assert.Equal({"Two parts", "-90"}, {mtext.Text, CStr(mtext.Angle)})
            Dim closed As GCadPoligon = o(5), open As GCadPoligon = o(6), lw As GCadPoligon = o(7)
            ' The open POLYLINE comes in as a polyline and the closed one as a polygon; the
            ' LWPOLYLINE's colour 5 becomes blue.
            Assert.Equal({False, True}, {closed.IsPolyLine, open.IsPolyLine})
            Assert.Equal(Color.Blue.ToArgb(), lw.BorderColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub DXFExportGUIWritesTheFileInTheWritersOrderAndClosesItAlsoWhenTheLicenceRefuses()
        Using h As New Host()
            Dim d = h.Doc, path As String = IO.Path.GetTempFileName()
            d.AddLayer("WALLS")
            ' With no objects nothing meets the licence check, so the file ends.
            Assert.Equal(path, d.DXFExportGUI(path))
            ' With no objects the extents stay at the starting values of 1E+30 for the minimum and
            ' −1E+30 for the maximum.
            Assert.Equal(Written(d, {1.0E+30F, 1.0E+30F, -1.0E+30F, -1.0E+30F}, True), File.ReadAllLines(path))
            ' With a line, drawing it meets the check: the user closes the prompt and the error.
            d.AddLine(10, 10, 90, 10, Color.Red)
            Dim refusal = Host.AnswerDialogs(Sub() d.DXFExportGUI(path))
            Assert.Equal("IsRegistered", refusal.TargetSite.Name)
            ' The header now carries the line's extents (10,10) to (90,10), and the file has no
            ' end-of-file record after the refusal.
            Assert.Equal(Written(d, {10, 10, 90, 10}, False), File.ReadAllLines(path))
        End Using
    End Sub

    ''' <summary>
    ''' What DxfWriter itself writes for the document's layers and the extents, with or without
    ''' the end of file.
    ''' </summary>
    Private Shared Function Written(d As DirectCAD, ext As Double(), ending As Boolean) As String()
        ' The calls run open, clear the layer list, add each layer with its colour as an ACI
        ' number, write the header with zero z for both corners, optionally the end of file, then
        ' close.
        Dim path As String = IO.Path.GetTempFileName(), w As New DxfWriter()
        w.OpenForOutput(path)
        w.ClearLayers()
        For Each l In d.Layers
            w.AddLayer(l.LayerName, ClassDXF2.RGBToAcad(l.Color))
        Next
        w.WriteHeader(ext(0), ext(1), 0, ext(2), ext(3), 0)
        If ending Then w.WriteEOF()
        w.CloseFile()
        Return File.ReadAllLines(path)
    End Function

    <Fact>
    Public Sub APointIsExportedAsAPointRecord()
        Using h As New Host()
            Dim path As String = IO.Path.GetTempFileName(), w As New DxfWriter()
            Dim p = h.Doc.AddPoint(1.5, -2.5, Color.Red, 1)
            p.LayerName = "PTS"
            w.OpenForOutput(path)
            p.ToDXT(w)
            w.CloseFile()
            Dim lines = File.ReadAllLines(path)
            ' The record takes ten lines, with the layer name at index 3 and the x and y values at
            ' 7 and 9.
            Assert.Equal({"10", "PTS", "1.5", "-2.5"}, {CStr(lines.Length), lines(3), lines(7), lines(9)})
        End Using
    End Sub

    <Fact>
    Public Sub AnArcDrawnBackFromItsStartIsExportedOverTheAnglesItCovers()
        Using h As New Host()
            Dim path As String = IO.Path.GetTempFileName(), w As New DxfWriter()
            w.OpenForOutput(path)
            h.Doc.AddArc(0, 0, 5, 90, 0, Color.Red).ToDXT(w)
            w.CloseFile()
            Dim lines = File.ReadAllLines(path)
            ' The file ends with start angle 0 and end angle 90, the counter-clockwise range DXF
            ' arcs use, so an arc given from 90 back to 0 covers the same quarter.
            Assert.Equal({"0", "90"}, {lines(lines.Length - 3), lines(lines.Length - 1)})
        End Using
    End Sub

    <Fact>
    Public Sub DxfImporterOKHandsItsValuesToGetDXFFilterData()
        Using dlg As New DxfImporter()
            dlg.List1.Items.AddRange({"0", "TERRENO", "QUOTE"})
            Dim enabled As Boolean, result As DialogResult
            ' The user ticks "Area Filtro", fills the fields, ticks a layer and presses OK; a dialog
            ' still open on the next tick is closed.
            Host.AnswerDialogs(Sub() result = dlg.ShowDialog(),
                               Function(f)
                                   ' Once the box is ticked the handler refuses further forms,
                                   ' leaving a dialog still open to the default handling.
                                   If dlg.FiltroC.Checked Then Return False
                                   dlg.FiltroC.Checked = True
                                   ' Ticking Area Filtro has to enable the fields at 4 and 8.
                                   enabled = dlg._Text1_4.Enabled AndAlso dlg._Text1_8.Enabled
                                   dlg._Text1_0.Text = "1" : dlg._Text1_1.Text = "2" : dlg._Text1_2.Text = "30"
                                   dlg._Text1_4.Text = "3" : dlg._Text1_5.Text = "4" : dlg._Text1_7.Text = "5" : dlg._Text1_8.Text = "6"
                                   dlg._Text1_10.Text = "2.5"
                                   dlg.List1.SetItemChecked(2, True)
                                   ' Command1 acts as the OK button, so ShowDialog returns
                                   ' DialogResult.OK.
                                   dlg.Command1.PerformClick()
                                   Return True
                               End Function)
            Assert.Equal(DialogResult.OK, result)
            Assert.True(enabled)
            Dim v(7) As Double, layers As String = "", angle As Single
            ' A new cDialog hands back what the dialog stored, so the values are held outside both
            ' objects.
            Call New cDialog().GetDXFFilterData(v(0), v(1), v(2), v(3), v(4), v(5), v(6), v(7), layers, angle)
            ' Field 10 (2.5) fills both the third and fourth values, and fields 0, 1, 4, 5, 7 and
            ' 8 the rest in order; field 2 gives the angle 30, and only the checked QUOTE is
            ' returned.
            Assert.Equal({1, 2, 2.5, 2.5, 3, 4, 5, 6}, v)
            Assert.Equal({"QUOTE", "30"}, {layers, CStr(angle)})
        End Using
    End Sub

    <Fact>
    Public Sub LoadDXFRefusesAFileThatIsNotADxfOrBreaksOff()
        Dim dxf As New ClassDXF2()
        ' Plain text, a record broken off after a group code, and a missing file each make LoadDXF
        ' return False.
        Assert.False(dxf.LoadDXF(WriteDxf("hello", "world")))
        Assert.False(dxf.LoadDXF(WriteDxf("0", "SECTION", "2", "ENTITIES", "0", "LINE", "10")))
        Assert.False(dxf.LoadDXF(IO.Path.Combine(IO.Path.GetTempPath(), "missing.dxf")))
    End Sub

End Class
