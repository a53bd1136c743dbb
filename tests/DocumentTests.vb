''' <summary>
''' Drives a document through a Host, whose Doc owns the bitmap every object draws on, and checks
''' drawing, moving, editing, hit tests, grips, snapping, zoom history and coordinate conversions.
''' Drawing checks count red or dark pixels on that bitmap through Host helpers, while geometry
''' checks compare coordinates read back from the objects. Objects come from the document's Add
''' methods, or are built directly and appended to Entities, so that grip, selection and move calls
''' can find them.
''' </summary>
Public Class DocumentTests

    <Fact>
    Public Sub ObjectsAddedToTheDocumentDrawOnItsBitmapAndMoveInShape()
        Using h As New Host()
            Dim d = h.Doc
            ' P2 is then set by hand, so the dimension draws with its third point at (30,95)
            ' rather than where AddDim placed it.
            Dim dm = d.AddDim(10, 85, 50, 85, EnumQuoteType.ELinear, 2, 4, Color.Red)
            dm.P2 = New GCadPoint(New PointF(30, 95))
            Dim objs As GCadObjBase() = {dm,
                d.AddLine(10, 10, 90, 10, Color.Red),
                d.AddCircle(50, 50, 15, Color.Red),
                d.AddPolyGon({10.0, 30.0, 20.0}, {60.0, 60.0, 80.0}, Color.Red),
                d.AddArc3P(70, 20, 80, 30, 90, 20, Color.Red),
                d.AddText("Abc", 60, 75, 8, 0, Color.Red),
                d.AddText("Abc", 60, 85, 8, 0, Color.Red, "Standard")}
            ' The bitmap is not cleared between objects, so each Draw has to add red pixels to
            ' those the earlier ones left; the type name tells which object failed.
            For Each o In objs
                Dim before = h.RedPixels()
                o.Draw()
                Assert.True(h.RedPixels() > before, o.GetType().Name)
            Next
            ' Each one moved by 20 pixels draws the same shape there.
            Dim dx = d.xPixToPt(d.xToPix(0) + 20), dy = d.yPixToPt(d.yToPix(0) + 20)
            ' Pixel y grows as world y falls (yToPix(80) < yToPix(20) below), so a 20-pixel step
            ' down gives a negative dy while the expected pixels shift by +20 in both axes.
            For Each o In objs
                ' A fresh bitmap of the same size leaves only this object's pixels to compare.
                d.BMP = New Bitmap(d.BMP.Width, d.BMP.Height)
                o.Draw()
                Dim moved = h.Pixels(AddressOf Host.IsRed).Select(Function(p) p + New Size(20, 20)).ToList()
                ' ShowGrips is what selecting sets (see the layer selection test), so Traslate
                ' moves this object; it is cleared again so grip squares stay out of the compared
                ' pixels.
                o.ShowGrips = True
                d.Traslate(dx, dy)
                o.ShowGrips = False
                d.BMP = New Bitmap(d.BMP.Width, d.BMP.Height)
                o.Draw()
                ' More than 90% of the shifted pixels must be red again, which allows for rounding
                ' of the world offset.
                Assert.True(moved.Intersect(h.Pixels(AddressOf Host.IsRed)).Count() > moved.Count * 0.9, o.GetType().Name)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub GuideLinesCrossTheWholeBitmapAtAnyAngle()
        Using h As New Host()
            ' One slanted segment and one short vertical one; tagged GuideLine, each must reach
            ' row 1 and the second-to-last row somewhere within 40 pixels either side of its first
            ' end's x.
            For Each ends In {({20.0, 10.0, 30.0, 90.0}), ({40.0, 10.0, 40.0, 20.0})}
                Dim l = h.Doc.AddLine(ends(0), ends(1), ends(2), ends(3), Color.Red)
                l.Tag = "GuideLine"
                l.Draw()
                Dim x = CInt(h.Doc.xToPix(ends(0)))
                ' The top row test wants red (R over 200, G under 100); the bottom one only a low
                ' green.
                Dim top = Enumerable.Range(x - 40, 80).Any(Function(i) h.Doc.BMP.GetPixel(i, 1).R > 200 AndAlso h.Doc.BMP.GetPixel(i, 1).G < 100)
                Dim bottom = Enumerable.Range(x - 40, 80).Any(Function(i) h.Doc.BMP.GetPixel(i, h.Doc.BMP.Height - 2).G < 100)
                Assert.True(top AndAlso bottom)
                h.Doc.Cls()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EditingRulesKeepEachObjectInShape()
        Using h As New Host()
            Dim d = h.Doc
            Dim l = d.AddLine(40, 50, 10, 50, Color.Black)
            ' Rectangle leaves a line drawn right to left as it was: P0 stays at x 40 and P1 at x
            ' 10.
            l.Rectangle()
            Assert.Equal({40.0F, 10.0F}, {l.P0.x, l.P1.x})

            Dim dm As New GCadDim()
            dm.AddDim(0, 10, 10, 10, 0, 5, EnumQuoteType.ELinear, 0, 1, 0, Color.Red, 1)
            d.Entities.Add(dm)
            dm.ShowGrips = True
            ' Its grips are drawn in black and taken.
            dm.Draw()
            Assert.True(h.Pixels(Function(c) c.A > 100 AndAlso c.R < 50).Count > 20)
            ' World (10,10) is the dimension's second end, so the grip reported has VertIdx 1.
            Dim grip = d.MouseOnGrip(h.Pix(10, 10).X, h.Pix(10, 10).Y)
            Assert.Equal({True, True}, {grip.Valid, grip.VertIdx = 1})
            For i = 0 To 2
                ' Vertex i of the object with dm.ID goes to (100 + i, 200), giving P0, P1 and P2
                ' the x values 100, 101 and 102.
                d.TraslateVert(100 + i, 200, dm.ID, i)
            Next
            Assert.Equal({100.0F, 101.0F, 102.0F}, {dm.P0.x, dm.P1.x, dm.P2.x})

            Dim r = d.AddRect(0, 0, 10, 10, Color.Black, 30)
            Dim t = d.AddText("T", 0, 0, 2, 10, Color.Black)
            Dim a = d.AddArc(0, 0, 5, 20, 80, Color.Black)
            d.ObjectsSelectAll()
            ' Rotating the selection by 15 adds to each stored angle: rectangle 30 to 45, text 10
            ' to 25, arc start 20 to 35, while the sweep of 80 − 20 = 60 stays.
            d.Rotate(15)
            Assert.Equal({45.0F, 25.0F, 35.0F, 60.0F}, {r.Angle, t.Angle, a.StartAngle, a.SweepAngle})
            ' P0 and P2 were 2 apart at (100,200) and (102,200); the rotation keeps that distance.
            Assert.Equal(2.0, Math.Round(Math.Sqrt((dm.P2.x - dm.P0.x) ^ 2 + (dm.P2.y - dm.P0.y) ^ 2), 3))

            Assert.Equal(EnumFill.Bitmap, d.AddCircle(0, 0, 1, Color.Black, "texture.png").FillMode)
        End Using
    End Sub

    <Fact>
    Public Sub OutlinesAreHitOnEveryEdgeButAPolylineIsNotClosed()
        Using h As New Host()
            Dim r = h.Doc.AddRect(10, 10, 30, 20, Color.Black)
            ' The rectangle spans x 10 to 30 and y 10 to 20: points on the left and bottom edges
            ' are hits, the centre (20,15) is not.
            Assert.True(r.IsInside(10, 15))
            Assert.True(r.IsInside(20, 10))
            Assert.False(r.IsInside(20, 15))
            Dim pl As New GCadPoligon({10.0, 30.0, 30.0}, {10.0, 10.0, 30.0}) With {.IsPolyLine = True}
            ' (30,20) lies on the second segment; (20,20) lies on the closing edge from (30,30)
            ' back to (10,10), which an unclosed polyline lacks.
            Assert.True(pl.IsInside(30, 20))
            Assert.False(pl.IsInside(20, 20))
            ' An arc from 330 sweeping 60 is hit across 0 degrees and is selected by a window.
            Dim a = h.Doc.AddArc3P(67.3205, 40, 70, 50, 67.3205, 60, Color.Black)
            ' The three points lie on the circle of centre (50,50) and radius 20, at −30, 0 and 30
            ' degrees; (68.794,56.84) sits at 20 degrees on it, while (30,50) is on the circle at
            ' 180 degrees but off the arc.
            Assert.Equal({True, True, False}, {a.IsInside(70, 50), a.IsInside(68.794, 56.84), a.IsInside(30, 50)})
            ' The window x 60 to 80, y 35 to 65 holds the whole arc, whose x runs from 67.32 to 70
            ' and y from 40 to 60.
            Assert.Equal(1, h.Doc.ObjectsSelectByRect(New RectangleF(60, 35, 20, 30)))
            ' One from 135 back to 45 (a negative sweep) is hit at 90, and its box holds that bulge.
            Dim b = h.Doc.AddArc(50, 50, 20, 135, 45, Color.Black), rb = b.Rectangle()
            Assert.Equal({True, False}, {b.IsInside(50, 70), b.IsInside(70, 50)})
            ' The ends at 135 and 45 degrees give x 50 ± 14.142 and y 64.142, and the top at 90
            ' degrees gives y 70, so the box is 28.284 wide and 5.858 high.
            Assert.Equal({35.858, 64.142, 28.284, 5.858}, Host.Round(rb.X, rb.Y, rb.Width, rb.Height))
        End Using
    End Sub

    <Fact>
    Public Sub GripHitSnapZoomHistoryAndConversions()
        Using h As New Host()
            Dim d = h.Doc
            Dim l = d.AddLine(10, 10, 40, 10, Color.Black)
            l.ShowGrips = True
            Dim p1 = h.Pix(40, 10)
            ' One pixel off the end at (40,10) is still a hit on vertex 1 of object 0; eight
            ' pixels off is not.
            Dim hit = d.MouseOnGrip(p1.X + 1, p1.Y)
            Assert.True(hit.Valid AndAlso hit.VertIdx = 1 AndAlso hit.ObjIdx = 0)
            Assert.False(d.MouseOnGrip(p1.X + 8, p1.Y).Valid)
            Dim c = d.XYRealToPixCoord(40.0F, 10.0F)
            Assert.Equal({CDbl(d.xToPix(40)), d.yToPix(10)}, {c.X, c.Y})

            Dim pw1 As PointF, pw2 As New PointF(h.Pix(30, 12).X, h.Pix(30, 12).Y)
            ' With True and P0 at (10,10), the point 2 units above the horizontal comes back on it
            ' at (30,10), and pw1 is filled with P0's own position.
            h.Canvas.VerifyRightLines(True, l.P0, pw1, pw2)
            Assert.Equal({10.0, 10, 30, 10}, Host.Round(CSng(d.xPixToPt(pw1.X)), CSng(d.yPixToPt(pw1.Y)), CSng(d.xPixToPt(pw2.X)), CSng(d.yPixToPt(pw2.Y))))

            Dim z As New ClassUndoZoom()
            For i = 1 To 3
                z.ADD(New RectangleF(i, 0, 1, 1))
            Next
            ' GetPrev steps back from 3 to 2, then 1, and at the oldest entry keeps returning 1.
            Assert.Equal(2.0F, z.GetPrev().X)
            Assert.Equal(1.0F, z.GetPrev().X)
            Assert.Equal(1.0F, z.GetPrev().X)
            ' Adding after stepping back leaves nothing to go forward to, and going back still
            ' gives 1.
            z.ADD(New RectangleF(9, 0, 1, 1))
            Assert.False(z.CanZoomNext)
            Assert.Equal(1.0F, z.GetPrev().X)

            Assert.Equal(25.0, d.xPixToPt(d.xToPix(25)), 3)
            Assert.True(d.yToPix(80) < d.yToPix(20))
            Assert.Equal(80.0, d.yPixToPt(d.yToPix(80)), 3)
        End Using
    End Sub

    <Fact>
    Public Sub PolygonHelpersFindTheCentroidOnEitherTurnAndReportAPolygonWithoutEars()
        Assert.Equal(1.0F, CoordHelper.Cm2Inc(2.54F), 5)
        ' A 2 by 2 square on x −3 to −1 and y 0 to 2 has its centroid at (−2,1) whichever way its
        ' corners turn.
        Dim square = {New PointF(-3, 0), New PointF(-1, 0), New PointF(-1, 2), New PointF(-3, 2)}
        For Each ring In {square, square.Reverse().ToArray()}
            Assert.Equal(New PointF(-2, 1), CoordHelper.CalcGPolygonCentroid(ring))
        Next
        Dim line = {New PointF(0, 0), New PointF(1, 0), New PointF(2, 0), New PointF(3, 0)}
        ' Four points on one line have no ear to cut, and GTriangulate throws
        ' InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Sub() CoordHelper.GTriangulate(line))
    End Sub

End Class
