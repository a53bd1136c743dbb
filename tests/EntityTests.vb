''' <summary>
''' Exercises the drawing objects on a Host document: rulers and grid, the dw methods and their
''' buffering, arrows, pictures, regions, rectangles, Bézier polygons, gradients, text metrics,
''' hatch patterns, layers, copying, lookup by key and the log. Most checks draw onto the document's
''' bitmap and count pixels by colour with the Host helpers, converting world points with xToPix,
''' yToPix and Host.Pix. Others read objects back from Entities, getAllObjects, Clone or the
''' selection methods and compare their fields. Dialogs that drawing or clicking raise are answered
''' through Host.AnswerDialogs.
''' </summary>
Public Class EntityTests

    <Fact>
    Public Sub RulersAndGridDrawWithDrawAllAndARulerClickAddsOrRemovesAReference()
        Using h As New Host()
            Dim d = h.Doc
            ' Rulers draw in exact grey 125,125,125, so no such pixel may exist before ShowRulers.
            Dim rulerGrey As Func(Of Color, Boolean) = Function(c) c.R = 125 AndAlso c.G = 125 AndAlso c.B = 125
            Dim notWhite As Func(Of Color, Boolean) = Function(c) c.R < 255
            d.DrawAll()
            Assert.Equal(0, h.Pixels(rulerGrey).Count)
            d.ShowRulers = True
            d.DrawAll()
            Dim rulers = h.Pixels(notWhite).Count
            Assert.True(h.Pixels(rulerGrey).Count > 300)
            d.ShowGrid = True
            d.DrawAll()
            ' The grid must add more than 1000 non-white pixels to those of the rulers.
            Assert.True(h.Pixels(notWhite).Count > rulers + 1000)
            ' OnClick is protected on Control, so it is called through reflection with a
            ' middle-button click at pixel x 5 and the given y.
            Dim click = Sub(y As Integer) GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(h.Canvas, {New MouseEventArgs(MouseButtons.Middle, 1, 5, y, 0)})
            ' The prompt is answered with 12.5, which becomes the only horizontal reference.
            Host.AnswerDialogs(Sub() click(150), Function(f) Host.Reply(f, "12.5"))
            Assert.Equal({12.5F}, d.GridAndRulers.RiferimentiOrizzontali)
            ' A click on the reference removes it without asking.
            click(CInt(d.yToPix(12.5)))
            Assert.Empty(d.GridAndRulers.RiferimentiOrizzontali)
        End Using
    End Sub

    <Fact>
    Public Sub DwFamilyIsOffUnlessEnabledAndBuffersOrDrawsAsTheBufferModeSays()
        Using h As New Host()
            Dim d = h.Doc
            Dim painted As Integer
            ' Each PaintComplete raised is counted, to tell drawing at once from buffering.
            AddHandler d.PaintComplete, Sub(s, b) painted += 1
            Dim dw As Func(Of Object)() = {
                Function() d.dwArc(50, 50, 20, 0, 90, Color.Red),
                Function() d.DrawDimension(10, 10, 90, 10, EnumQuoteType.ELinear, 5, 4, Color.Red),
                Function() d.dwLine(10, 20, 90, 80, Color.Red),
                Function() d.dwPoint(50, 50, Color.Red, 3),
                Function() d.dwPrint("Abc", 20, 60, 8, 0, Color.Red)}
            d.Enabled = False
            ' With the document disabled each dw call returns Nothing.
            Assert.All(dw, Sub(f) Assert.Null(f()))
            d.Enabled = True
            ' The Canvas buffers: the objects are kept and nothing is drawn.
            Assert.All(dw, Sub(f) Assert.NotNull(f()))
            ' Five objects are held, yet no red pixel is drawn and no paint is reported.
            Assert.Equal({5, 0, 0}, {d.ObjectsCount, h.RedPixels(), painted})
            ' PreviewOnly turns the buffer off and empties the document: each draws at once.
            d.BufferState = "PreviewOnly"
            For Each f In dw
                Dim before = h.RedPixels()
                Dim o = f()
                Assert.True(h.RedPixels() > before, o.GetType().Name)
            Next
            ' Each immediate draw raised one PaintComplete, and none of the five stayed in the
            ' document.
            Assert.Equal({0, 5}, {d.ObjectsCount, painted})
            ' While extents are captured they are kept again.
            d.ZoomCaptureExtents = True
            Assert.All(dw, Sub(f) f())
            ' Capturing extents keeps the five objects again and raises no further paint.
            Assert.Equal({5, 5}, {d.ObjectsCount, painted})
        End Using
    End Sub

    <Fact>
    Public Sub ArrowDrawsShaftAndHeadIsHitSelectedByWindowAndGrippedAndWritesDxf()
        Using h As New Host()
            Dim d = h.Doc
            Dim a = d.dwArrow(20, 50, 90, 50, 0, 10, Color.Red)
            a.LayerName = "ARROWS"
            a.Draw()
            ' Counts the red pixels in the bitmap column of world x.
            Dim column = Function(x As Double) h.Pixels(AddressOf Host.IsRed).Where(Function(p) p.X = CInt(d.xToPix(x))).Count()
            ' Near the tip at x 90 the head makes the column at 85 more than four pixels taller
            ' than the shaft at 50.
            Assert.True(column(85) > column(50) + 4)
            Assert.Same(a, d.GetEntityFromPoint(CInt(d.xToPix(50)), CInt(d.yToPix(50))))
            ' A window around the head end alone, x 80 to 100, selects the arrow.
            Assert.Equal(1, d.ObjectsSelectByRect(New RectangleF(80, 40, 20, 20)))
            Dim grip = d.MouseOnGrip(CInt(d.xToPix(90)), CInt(d.yToPix(50)))
            ' The grip at the tip (90,50) is vertex 1.
            Assert.Equal({True, True}, {grip.Valid, grip.VertIdx = 1})
            d.TraslateVert(95, 60, a.ID, grip.VertIdx)
            ' Moving vertex 1 shifts only the end point while the start stays at x 20; the next
            ' call puts it back for the export checks.
            Assert.Equal({20.0F, 95.0F}, {a.StartPoint.x, a.EndPoint.x})
            d.TraslateVert(90, 50, a.ID, grip.VertIdx)
            ' A filled head is written closed: shaft and three sides, an open head two strokes.
            Dim dxf = Function()
                          Dim w As New DxfWriter(), file = Path.GetTempFileName()
                          w.OpenForOutput(file)
                          a.ToDXT(w)
                          w.CloseFile()
                          ' Counts the lines equal to the layer name, one per record written.
                          Return IO.File.ReadAllLines(file).Where(Function(l) l = "ARROWS").Count()
                      End Function
            Assert.Equal(4, dxf())
            a.ArrowModel = 1
            Assert.Equal(3, dxf())
            d.Cls()
            a.Draw()
            ' After ArrowModel 1 the head is two strokes: still taller than the shaft at 85 but
            ' under ten pixels, so not filled.
            Assert.True(column(85) > column(50) AndAlso column(85) < 10)
        End Using
    End Sub

    <Fact>
    Public Sub PicturesFromFileAndImageDrawInEveryStretchModeAndAreSelectedByWindow()
        Using h As New Host(), img As New Bitmap(40, 20)
            Using g = Graphics.FromImage(img)
                g.Clear(Color.Red)
            End Using
            Dim file = Path.GetTempFileName() & ".png"
            img.Save(file)
            Dim d = h.Doc
            ' Modes 0 to 4 and 6 are each tried from a file and from an image, each picture drawn
            ' alone after Cls.
            For Each mode In {0, 1, 2, 3, 4, 6}
                For Each p In {d.dwPicture(20, 20, file, 30, 30, mode), d.dwPicture(20, 20, img, 30, 30, mode)}
                    d.Cls()
                    p.Draw()
                    Assert.True(h.RedPixels() > 100, "stretch " & mode)
                Next
            Next
            d.dwPicture(20, 20, file, 30, 30)
            d.dwPicture(60, 20, img, 30, 30)
            ' Both pictures lie inside the window from (0,0) to (100,100).
            Assert.Equal(2, d.ObjectsSelectByRect(New RectangleF(0, 0, 100, 100)))
            Dim px = Function(x As Double, y As Double) d.BMP.GetPixel(h.Pix(x, y).X, h.Pix(x, y).Y)
            ' At half opacity the natural size is faded too.
            Dim t = d.dwPicture(60, 20, img, 30, 30, 0)
            t.AlphaPercent = 50
            d.Cls()
            t.Draw()
            ' The pixel is reddish but not pure red, as half opacity blends it with the
            ' background.
            Assert.Equal({True, False}, {Host.IsRed(px(62, 48)), px(62, 48).ToArgb() = Color.Red.ToArgb()})
            ' Zoom fits a 400x300 picture in a wide box, leaving its sides empty.
            Using wide As New Bitmap(400, 300)
                Using g = Graphics.FromImage(wide)
                    g.Clear(Color.Red)
                End Using
                d.Cls()
                ' A 4:3 picture fitted into a 40 by 20 box is 20 high and about 26.7 wide,
                ' centred, so x 22 stays empty while x 40 is red.
                d.dwPicture(20, 20, wide, 40, 20, 6).Draw()
                Assert.Equal({False, True}, {Host.IsRed(px(22, 30)), Host.IsRed(px(40, 30))})
            End Using
            ' The picture as the bitmap fill of a circle and a rectangle at Transparency 90 stays
            ' nearly opaque.
            d.Cls()
            Dim c = d.AddCircle(30, 50, 15, Color.Black, file), r = d.AddRect(60, 40, 90, 60, Color.Black, file)
            c.Transparency = 90
            r.Transparency = 90
            c.Draw()
            r.Draw()
            ' Both shapes stay red at their centres at Transparency 90.
            Assert.Equal({True, True}, {Host.IsRed(px(30, 50)), Host.IsRed(px(75, 50))})
        End Using
    End Sub

    <Fact>
    Public Sub AClickOnADocumentHoldingARegionFindsTheRegion()
        Using h As New Host()
            Dim d = h.Doc
            ' The region wraps a 40 by 40 square polygon made by the document.
            Dim r As New GCadRegion(d.AddPolyGon({10.0, 50.0, 50.0, 10.0}, {10.0, 10.0, 50.0, 50.0}, Color.Red), Color.Red)
            d.Entities.Add(r)
            r.Draw()
            Dim whole = h.RedPixels()
            Assert.True(whole > 1000)
            ' A click inside the square finds the region, and one outside finds nothing.
            Assert.Same(r, d.GetEntityFromPoint(CInt(d.xToPix(30)), CInt(d.yToPix(30))))
            Assert.Null(d.GetEntityFromPoint(CInt(d.xToPix(80)), CInt(d.yToPix(80))))
            ' Excluding the middle square leaves a ring.
            r.exclude(New GCadPoligon({20.0, 40.0, 40.0, 20.0}, {20.0, 20.0, 40.0, 40.0}))
            ' A fresh bitmap of the same size, so only the ring is counted.
            d.BMP = New Bitmap(d.BMP.Width, d.BMP.Height)
            r.Draw()
            ' Removing the 20 by 20 centre leaves 1200 of 1600 square units, 75% of the fill,
            ' inside the 50 to 90% range.
            Assert.InRange(h.RedPixels(), whole \ 2, whole * 9 \ 10)
            ' A region with an operation can be saved.
            Dim s As New GCadRegion(New GCadPoligon({10.0, 50.0, 50.0}, {10.0, 10.0, 50.0}))
            s.exclude(New GCadPoligon({20.0, 40.0, 40.0}, {20.0, 20.0, 40.0}))
            ' Passes as long as BinaryFormatter can serialize the region with its exclusion.
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(New MemoryStream(), s)
        End Using
    End Sub

    <Fact>
    Public Sub RotatedRectangleWithoutFillIsTheOutlineOfTheFilledOne()
        Using h As New Host()
            Dim d = h.Doc
            Dim r = d.dwRect(30, 30, 70, 50, Color.Red, Color.Red, 30)
            r.Draw()
            Dim filled = h.Pixels(AddressOf Host.IsRed)
            d.Cls()
            r.FillMode = EnumFill.None
            r.Draw()
            Dim outline = h.Pixels(AddressOf Host.IsRed)
            ' The outline must have over 100 pixels, fewer than a quarter of them off the filled
            ' shape.
            Assert.True(outline.Count > 100 AndAlso outline.Except(filled).Count() < outline.Count \ 4)
            ' Bounds follow a negative Height and fractional corners.
            d.dwRect(New PointF(30, 30), 40, -20, Color.Red, Color.Red, 30)
            d.dwRect(10.4, 10.4, 10.6, 10.6, Color.Red, Color.Red)
            Assert.Equal({1, 1}, {d.ObjectsSelectByRect(New RectangleF(68, 33, 4, 4)), d.ObjectsSelectByRect(New RectangleF(10.45, 10.45, 0.1, 0.1))})
            ' A gradient fill with a negative Height lies inside its border.
            d.Cls()
            r.Angle = 0 : r.Height = -20 : r.FillMode = EnumFill.Gradient : r.GradientColor1 = Color.Red : r.GradientColor2 = Color.Red
            r.Draw()
            ' With Height −20 the rectangle reaches below y 30, and the point (50,20) there is red
            ' from the gradient.
            Assert.True(Host.IsRed(d.BMP.GetPixel(h.Pix(50, 20).X, h.Pix(50, 20).Y)))
        End Using
    End Sub

    <Fact>
    Public Sub ClosedBezierPolygonIsOneSmoothCurveBulgingPastItsSides()
        Using h As New Host()
            ' The fifth point repeats the first, closing the square x 30 to 70, y 30 to 70 that
            ' the curve follows.
            Dim p As New GCadPoligon({30.0, 70.0, 70.0, 30.0, 30.0}, {30.0, 30.0, 70.0, 70.0, 30.0}) With {.IsBezier = True, .BezierType = ClassEnum.EnumBezierType.NetFramework, .BorderColor = Color.Red}
            p.Draw()
            Dim red = h.Pixels(AddressOf Host.IsRed)
            ' Red in column x 50 below world y 26, and in row y 50 left of world x 26, shows the
            ' curve bulging more than 4 units past the bottom and left sides at 30.
            Assert.True(red.Any(Function(q) q.X = h.Pix(50, 0).X AndAlso q.Y > h.Pix(0, 26).Y) AndAlso red.Any(Function(q) q.Y = h.Pix(0, 50).Y AndAlso q.X < h.Pix(26, 0).X))
        End Using
    End Sub

    <Fact>
    Public Sub GradientCircleRunsFromTheFirstColourToTheSecondAcrossItself()
        Using h As New Host()
            Dim d = h.Doc
            Dim c = d.AddCircle(50, 50, 20, Color.Black, Color.Red, Color.Blue, Drawing2D.LinearGradientMode.Horizontal)
            c.Draw()
            Dim y = CInt(d.yToPix(50))
            ' x 33 and 67 lie 17 units either side of the centre, inside the radius 20.
            Dim left = d.BMP.GetPixel(CInt(d.xToPix(33)), y), right = d.BMP.GetPixel(CInt(d.xToPix(67)), y)
            ' Red must lead blue by over 100 on the left, and blue lead red on the right.
            Assert.True(left.R > left.B + 100 AndAlso right.B > right.R + 100)
        End Using
    End Sub

    <Fact>
    Public Sub TextMetricsGrowWithSizeAndText()
        Using h As New Host()
            Dim d = h.Doc
            Assert.True(d.TextHeight(20) > d.TextHeight(10))
            Assert.True(d.TextHeight("Ab", 20) > d.TextHeight("Ab", 10))
            ' Doubling the text must widen it to more than 1.5 times.
            Assert.True(d.TextWidth("AbAb", 10) > d.TextWidth("Ab", 10) * 1.5)
        End Using
    End Sub

    <Fact>
    Public Sub AHatchPatternAskedAgainWithTheDefaultColoursFillsAlike()
        ' The pattern file is read relative to the working directory.
        Dim content = File.ReadAllText(Path.Combine("Hatch", "Diagonal45.pat"))
        Dim fill = Function() As Integer
                       ' Bitmap, graphics and brush are disposed after each sample.
                       Using b As New Bitmap(4, 4), g = Graphics.FromImage(b), brush = HatchPattern.PatternFromHatchContent(content)
                           g.FillRectangle(brush, 0, 0, 4, 4)
                           Return b.GetPixel(1, 1).ToArgb()
                       End Using
                   End Function
        ' Two brushes built from the same content give the same colour at pixel (1,1).
        Assert.Equal(fill(), fill())
    End Sub

    <Fact>
    Public Sub LayersTakeNewObjectsHideThemAndPassOnTheirColour()
        Using h As New Host()
            Dim d = h.Doc
            d.AddLayer("Walls")
            ' The upper-case name picks the layer, which keeps the spelling it was added with.
            d.ActiveLAyer = "WALLS"
            Dim l = d.AddLine(10, 50, 90, 50, Color.Red)
            Assert.Equal({"Walls", "Walls"}, {d.ActiveLAyer, l.LayerName})
            Dim px = CInt(d.xToPix(50)), py = CInt(d.yToPix(50))
            Assert.Same(l, d.GetEntityFromPoint(px, py))
            Dim walls = d.Layers.Last()
            walls.Visible = False
            ' A hidden layer's objects are no longer found by a click.
            Assert.Null(d.GetEntityFromPoint(px, py))
            ' The colour goes to the layer's objects, which keep their colour source, then the
            ' redraw meets the licence refusal.
            l.ColorByLayer = True
            Assert.NotNull(Host.AnswerDialogs(Sub() walls.Color = Color.Blue))
            ' The line turns blue and still takes its colour from the layer.
            Assert.Equal({Color.Blue.ToArgb(), 1}, {l.Colore.ToArgb(), If(l.ColorByLayer, 1, 0)})
            d.NewDocument()
            ' After NewDocument new objects go to the Default layer.
            Assert.Equal("Default", d.AddLine(10, 50, 90, 50, Color.Red).LayerName)
        End Using
    End Sub

    <Fact>
    Public Sub CloneAndGetAllObjectsCopyTheDocument()
        Using h As New Host(), h2 As New Host()
            Dim d = h.Doc
            d.AddLayer("Walls")
            Dim l = d.AddLine(10, 10, 90, 90, Color.Red)
            d.AddPoint(5, 5, Color.Red, 2)
            d.AddCircle(50, 50, 10, Color.Red)
            Dim all = d.getAllObjects()
            ' getAllObjects gives objects of the same types in the same order, but not the objects
            ' themselves.
            Assert.Equal(d.Entities.Select(Function(o) o.Type), all.Select(Function(o) o.Type))
            Assert.DoesNotContain(l, all)
            ' h2's document is the newest; a polygon added to this one still draws here.
            d.AddPolyGon({10.0, 30.0, 20.0}, {60.0, 60.0, 80.0}, Color.Red, "").Draw()
            Assert.True(h.RedPixels() > 0)
            ' Clone copies layers, points and lines.
            Dim c = d.Clone(h2.Canvas)
            Assert.Equal(d.Layers.Select(Function(x) x.LayerName), c.Layers.Select(Function(x) x.LayerName))
            ' Only the line and the point come through, in that order; the circle and polygon
            ' added before are not in the copy.
            Assert.Equal({ClassEnum.EnumObjectType.ELine, ClassEnum.EnumObjectType.EPoint}, c.Entities.Select(Function(o) o.Type).ToArray())
            Assert.NotSame(l, c.Entities(0))
            ' The copy is a new object with the line's end at x 90.
            Assert.Equal(90.0F, CType(c.Entities(0), GCadLine).P1.x)
            ' Copies keep the layer colour and the dash pattern, and own their points.
            l.DashPattern = {2.0F, 1.0F}
            Dim a = d.AddArc3P(0, 0, 10, 10, 20, 0, Color.Red), dm = d.AddDim(0, 0, 10, 0, EnumQuoteType.ELinear, 1, 2, Color.Red), bz As New GCadBezier
            d.Entities.Add(bz)
            d.AddText("T", 0, 0, 2, 0, Color.Red)
            d.dwArrow(0, 0, 5, 5, 0, 1, Color.Red)
            ' Every object, the new arc, dimension, Bézier, text and arrow too, takes its colour
            ' from its layer before copying.
            For Each o In d.Entities
                o.ColorByLayer = True
            Next
            Dim copies = d.getAllObjects()
            Assert.True(copies.All(Function(o) o.ColorByLayer))
            Assert.Equal(l.DashPattern, CType(copies(0), GCadLine).DashPattern)
            ' Indexes 4 to 6 are the arc, dimension and Bézier added after the line, point, circle
            ' and polygon; writing 99 into their copies' points leaves the originals at 0.
            For Each p In {CType(copies(4), GCadArc).Vertex(0), CType(copies(5), GCadDim).SpostaTesto, CType(copies(6), GCadBezier).StartControl}
                p.x = 99
            Next
            Assert.Equal({0.0F, 0.0F, 0.0F}, {a.P1.x, dm.SpostaTesto.x, bz.StartControl.x})
            ' A clone keeps a dashed border, and a text frame's border and its width, and their
            ' layer colour.
            Dim r = CType(New GCadRectangle With {.BorderStyle = Drawing2D.DashStyle.Dash, .ColorByLayer = True}.Clone(), GCadRectangle)
            Dim t = CType(New GCadPrintToRect With {.showBorder = True, .BorderWidth = 3, .ColorByLayer = True}.Clone(), GCadPrintToRect)
            Assert.Equal({True, True, True, True, True}, {r.BorderStyle = Drawing2D.DashStyle.Dash, t.showBorder, t.BorderWidth = 3, r.ColorByLayer, t.ColorByLayer})
            ' Text frames, pictures and regions keep their layer.
            Dim layers = {New GCadPrintToRect With {.LayerName = "Walls"}, New GCadPool With {.LayerName = "Walls"}, New GCadRegion(New GCadPoligon({0.0, 1.0, 1.0}, {0.0, 0.0, 1.0})) With {.LayerName = "Walls"}}.Select(Function(o) CType(o.Clone(), GCadObjBase).LayerName)
            Assert.Equal({"Walls", "Walls", "Walls"}, layers)
        End Using
    End Sub

    <Fact>
    Public Sub EntitiesAreFoundSelectedAndRemovedByIdIndexTagNameLabelAndLayer()
        Using h As New Host()
            Dim d = h.Doc
            Dim a = d.AddCircle(50, 20, 5, Color.Red), b = d.AddLine(10, 50, 90, 50, Color.Red)
            a.Tag = "t"
            a.Name = "n"
            a.Label = "l"
            b.LayerName = "Other"
            d.dwPoint(5, 5, Color.Red, 1)
            ' GetEntityByIndex(1) gives the line, so the index counts from 0; tag, name and label
            ' all find the circle.
            Assert.Equal(New GCadObjBase() {a, b, a, a, a}, {d.GetEntityByID(a.ID), d.GetEntityByIndex(1), d.GetEntityFromTag("t"), d.GetEntityFromName("n"), d.GetEntityFromLabel("l")})
            ' OTHER matches the layer Other, and selecting marks the line by turning on its grips.
            Assert.Equal(1, d.ObjectsSelectByLayer("OTHER"))
            Assert.Equal({False, True}, {a.ShowGrips, b.ShowGrips})
            d.RemoveObjectByTag("t")
            d.RemoveObjectByID(b.ID)
            ' Only the point remains.
            Assert.Equal(1, d.ObjectsCount)
        End Using
    End Sub

    <Fact>
    Public Sub ShowLogWritesToTheLogAndOpensIt()
        ' A new temporary folder holding a script called xdg-open is put first on PATH, so opening
        ' the log runs that script.
        Dim bin = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim opened = Path.Combine(bin, "opened"), path0 = Environment.GetEnvironmentVariable("PATH")
        ' The script writes its first argument to a .tmp file and renames it, so the checked file
        ' appears only when complete.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & opened & ".tmp && mv " & opened & ".tmp " & opened & vbLf)
        ' chmod +x makes the script runnable.
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & path0)
        Using h As New Host()
            h.Doc.DebugOn = True
            h.Doc.ShowLog()
            h.Doc.DebugOn = False
        End Using
        ' PATH is restored before waiting.
        Environment.SetEnvironmentVariable("PATH", path0)
        ' The script runs as its own process, so the test polls up to 50 times at 100 ms, about 5
        ' seconds.
        For i As Integer = 1 To 50
            If File.Exists(opened) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The file named in the script's argument is the log, and it must hold the text Log file
        ' opened.
        Assert.Contains("Log file opened", File.ReadAllText(File.ReadAllText(opened).Trim()))
    End Sub

End Class
