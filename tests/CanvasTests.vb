''' <summary>
''' The Canvas jobs, driven as a user does: tool methods and mouse events. A step that adds to
''' the document ends in DrawAll and so in the licence refusal, which the tests answer and expect.
''' </summary>
Public Class CanvasTests

    ''' <summary>
    ''' A step counts as refused when AnswerDialogs returns anything at all; at 814 it returns the
    ''' exception the step threw, so a step that fails for another reason also yields True here.
    ''' </summary>
    Private Shared Function Refused(action As Action, Optional answer As Func(Of Form, Boolean) = Nothing) As Boolean
        Return Host.AnswerDialogs(action, answer) IsNot Nothing
    End Function

    <Fact>
    Public Sub CanvasShowsAReadyDocumentAndFollowsItsSize()
        Using h As New Host()
            Dim cad As DirectCAD = h.Doc
            Assert.Same(h.Canvas, cad.DrawingCanvas)
            Assert.Same(cad, AppUtilities.CadInstance)
            Assert.Equal(cad.Layers(0).LayerName, cad.ActiveLAyer)
            h.Form.ClientSize = New Size(500, 350)
            Assert.Equal(h.Canvas.ClientSize, cad.BMP.Size)
            Assert.Same(cad.BMP, h.Canvas._Image)
        End Using
    End Sub

    <Fact>
    Public Sub DrawingToolsAddTheirObjectsWhereTheUserClicks()
        Using h As New Host()
            Dim d = h.Doc
            h.Canvas.ToolLine()
            h.Click(h.Pix(10, 10))
            ' The second click ends the line, so its start and end are the two clicks, (10, 10)
            ' and (40, 20), as checked at 806.
            Assert.True(Refused(Sub() h.Click(h.Pix(40, 20))))
            h.Canvas.ToolCircle()
            h.Click(h.Pix(50, 50))
            ' The circle's centre is the first click and its radius the distance to the second:
            ' from (50, 50) to (50, 60) is 10.
            Assert.True(Refused(Sub() h.Click(h.Pix(50, 60))))
            h.Canvas.ToolPoint()
            Assert.True(Refused(Sub() h.Click(h.Pix(70, 70))))
            h.Canvas.ToolArc()
            h.Click(h.Pix(0, 0))
            h.Click(h.Pix(10, 10))
            ' The three clicks lie on the circle of centre (10, 0) and radius 10, with (10, 10) at
            ' its top, so the arc is a half turn of 180 degrees, as checked at 809.
            Assert.True(Refused(Sub() h.Click(h.Pix(20, 0))))
            d.FontDefaultVectorial = True
            h.Canvas.ToolText()
            Dim typed As GCadText = Nothing
            Dim typeHi = Function(f As Form) As Boolean
                             Dim it = TryCast(f, InsertText)
                             If it Is Nothing Then Return False
                             typed = it.TextObj
                             it.TextInput.Text = "Hi"
                             it.QuickAngle3Button.PerformClick()
                             it.OkButton.PerformClick()
                             Return True
                         End Function
            Assert.True(Refused(Sub() h.Click(h.Pix(30, 80)), typeHi))

            Dim o = d.getAllObjects()
            ' Objects come back in the order the tools added them: line, circle, point, arc, text.
            Dim l As GCadLine = o(0), c As GCadCircle = o(1), p As GCadPoint = o(2), a As GCadArc = o(3), t As GCadText = o(4)
            Assert.Equal({10.0, 10, 40, 20}, Host.Round(l.P0.x, l.P0.y, l.P1.x, l.P1.y))
            Assert.Equal({50.0, 50, 10}, Host.Round(c.Center.x, c.Center.y, c.Radius))
            Assert.Equal({70.0, 70}, Host.Round(p.x, p.y))
            Assert.Equal({10.0, 0, 10, 0, 180}, Host.Round(a.Center.x, a.Center.y, a.Radius, a.StartAngle, a.SweepAngle))
            Assert.Equal({"Hi", "90"}, {t.Text, CStr(t.Angle)})

            ' A TrueType text stops at AddObject; at the default size 0 it is pixel-fixed at the font's size.
            d.FontDefaultVectorial = False
            Assert.IsType(Of MissingMemberException)(Host.AnswerDialogs(Sub() h.Click(h.Pix(30, 80)), typeHi))
            Assert.Equal(d.FontDefault.Size, typed.Height)
        End Using
    End Sub

    <Fact>
    Public Sub ShapeToolsReachAddObjectWhereTheHiddenMemberNameStopsThem()
        Using h As New Host()
            ' AddObject sets its object's document through a member named by a hidden string.
            For Each tool As Action In New Action() {AddressOf h.Canvas.ToolPLine, AddressOf h.Canvas.ToolRectangle,
                                        AddressOf h.Canvas.ToolGuideLine, AddressOf h.Canvas.ToolDim,
                                        AddressOf h.Canvas.ToolDimAlign}
                tool()
                Assert.IsType(Of MissingMemberException)(Record.Exception(
                    Sub()
                        For Each p In {h.Pix(10, 10), h.Pix(30, 10), h.Pix(30, 30)}
                            h.Click(p)
                        Next
                    End Sub))
            Next
            Assert.Equal(0, h.Doc.ObjectsCount())
        End Using
    End Sub

    <Fact>
    Public Sub SwitchingToolsEndsTheShapeInProgress()
        Using h As New Host()
            h.Canvas.ZoomWindow()
            ' This pending zoom-window corner must be dropped when the tool changes, or the line
            ' would start at (10, 10) instead of (20, 20).
            h.Click(h.Pix(10, 10))
            h.Canvas.ToolLine()
            h.Click(h.Pix(20, 20))
            Assert.True(Refused(Sub() h.Click(h.Pix(40, 20))))
            Dim l As GCadLine = h.Doc.getAllObjects()(0)
            Assert.Equal({20.0, 40}, Host.Round(l.P0.x, l.P1.x))
        End Using
    End Sub

    <Fact>
    Public Sub MeasureShowsAngleAndDistance()
        Using h As New Host()
            h.Canvas.ToolAngle()
            h.Click(h.Pix(10, 10))
            h.Move(h.Pix(10, 40), MouseButtons.Left)
            ' From (10, 10) to (10, 40), dx is 0 and dy is 30, which gives 90 degrees and 30
            ' units. The pair (20, 20) to (50, 20) at 862 gives 0 degrees and 30 units.
            Assert.Equal("Angle: 90.000 Distance: 30.000", h.Canvas.AngleDistance)
            ' The second click ends the measure; the next one starts another.
            h.Click(h.Pix(10, 40))
            h.Click(h.Pix(20, 20))
            h.Move(h.Pix(50, 20), MouseButtons.Left)
            Assert.Equal("Angle: 0.000 Distance: 30.000", h.Canvas.AngleDistance)
        End Using
    End Sub

    <Fact>
    Public Sub ClickSelectsAndDraggingAGripMovesThatVertex()
        Using h As New Host()
            Dim d = h.Doc
            Dim a = d.AddLine(40, 50, 10, 50, Color.Black), b = d.AddLine(10, 80, 40, 80, Color.Black)
            h.Canvas.ToolSelect()
            ' (25, 50) is the midpoint of a, so a hit on the segment between its grips selects it.
            Assert.True(Refused(Sub() h.Click(h.Pix(25, 50))))
            Assert.True(a.ShowGrips)
            Assert.True(Refused(Sub() h.Click(h.Pix(25, 80))))
            ' Selecting b clears the grips of a: only one object is selected at a time by a click.
            Assert.Equal({False, True}, {a.ShowGrips, b.ShowGrips})
            h.Move(h.Pix(25, 70))
            Assert.Equal(Cursors.Default, h.Canvas.Cursor)
            h.Move(h.Pix(40, 80))
            ' (40, 80) is the end of b, one of its grips, so only there does the cursor become a
            ' cross.
            Assert.Equal(Cursors.Cross, h.Canvas.Cursor)
            h.Click(h.Pix(40, 80))
            Assert.True(Refused(Sub() h.Move(h.Pix(45, 90))))
            Assert.True(Refused(Sub() h.Click(h.Pix(45, 90))))
            ' Only the dragged end moves: P0 stays at (10, 80), while P1 follows the mouse from
            ' (40, 80) to (45, 90).
            Assert.Equal({10.0, 80, 45, 90}, Host.Round(b.P0.x, b.P0.y, b.P1.x, b.P1.y))
            Assert.Equal(DirectCAD.EnumTool.ESelection, h.Canvas.CurrentTool)
        End Using
    End Sub

    <Fact>
    Public Sub TheCircleRadiusGripResizesIt()
        Using h As New Host()
            Dim c = h.Doc.AddCircle(50, 50, 10, Color.Black)
            c.ShowGrips = True
            h.Canvas.ToolSelect()
            ' Vertex(1) of a circle is a grip on its rim; dragging it to (50, 70) sets the radius
            ' to the distance from the centre (50, 50), which is 20.
            Dim grip = c.Vertex(1)
            h.Click(h.Pix(grip.x, grip.y))
            h.Move(h.Pix(50, 70))
            Assert.Equal(20.0, Math.Round(c.Radius, 3))
        End Using
    End Sub

    <Fact>
    Public Sub WindowSelectionMoveRotateAndDelete()
        Using h As New Host()
            Dim d = h.Doc
            Dim a = d.AddLine(10, 10, 20, 10, Color.Black), b = d.AddLine(60, 60, 70, 60, Color.Black)
            h.Canvas.ToolSelectByRect()
            h.Click(h.Pix(5, 5))
            ' The window from (5, 5) to (25, 15) holds all of a and none of b, so only a gets
            ' grips.
            Assert.True(Refused(Sub() h.Click(h.Pix(25, 15))))
            Assert.Equal({True, False}, {a.ShowGrips, b.ShowGrips})

            h.Canvas.ToolMove()
            h.Click(h.Pix(10, 10))
            Host.AnswerDialogs(Sub() h.Move(h.Pix(30, 40)))
            ' The move base is (10, 10) and the mouse goes to (30, 40): an offset of (20, 30)
            ' takes a to (30, 40)-(40, 40).
            Assert.Equal({30.0, 40, 40}, Host.Round(a.P0.x, a.P0.y, a.P1.x))
            Assert.True(Refused(Sub() h.Click(h.Pix(30, 40))))

            h.Canvas.ToolRotate()
            h.Click(h.Pix(30, 40))
            h.Click(h.Pix(40, 40))
            ' The centre is (30, 40), the reference (40, 40) is at 0 degrees and (30, 50) is at 90
            ' degrees, so the end (40, 40) turns to (30, 50).
            Assert.True(Refused(Sub() h.Click(h.Pix(30, 50))))
            Assert.Equal(30.0F, a.P1.x, 3)
            Assert.Equal(50.0F, a.P1.y, 3)

            h.Canvas.ToolDelete()
            ' After the rotation, a runs from (30, 40) to (30, 50), so (30, 45) hits it and only b
            ' is left.
            Assert.True(Refused(Sub() h.Click(h.Pix(30, 45))))
            Assert.Same(b, d.Entities.Single())

            ' The licence prompt of a click-select takes the keyboard focus; a press on the Canvas
            ' (here on a grip, which does not redraw) gives it back, and Backspace removes and redraws.
            h.Form.Show()
            h.Canvas.ToolSelect()
            Assert.True(Refused(Sub() h.Click(h.Pix(65, 60))))
            Dim grip = h.Pix(70, 60)
            ' OnMouseDown is called directly, so the press reaches the Canvas without a release
            ' and the grip drag has nothing to redraw.
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(h.Canvas, {New MouseEventArgs(MouseButtons.Left, 1, grip.X, grip.Y, 0)})
            Assert.True(h.Canvas.Focused)
            ' b is drawn onto the bitmap first, so the empty pixel check at 941 shows that
            ' Backspace redrew the view after the removal.
            b.Draw()
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(h.Canvas, {New KeyPressEventArgs(ControlChars.Back)})
            Assert.Equal(0, d.ObjectsCount())
            Assert.Empty(h.Pixels(Function(c) c.R < 128))
        End Using
    End Sub

    <Fact>
    Public Sub ZoomPanAndTheirHistory()
        Using h As New Host()
            Dim c = h.Canvas
            Dim view = Function()
                           Dim x1, y1, x2, y2 As Double
                           c.GetClientView(x1, y1, x2, y2)
                           Return New RectangleF(CSng(x1), CSng(y1), CSng(x2 - x1), CSng(y2 - y1))
                       End Function
            Dim start = view()
            ' With no history yet, ZoomLast leaves the view as it was.
            c.ZoomLast()
            Assert.Equal(start, view())
            c.ZoomIn()
            Dim zoomedIn = view()
            Assert.True(zoomedIn.Width < start.Width)
            c.ZoomLast()
            Assert.Equal(start, view())
            ' ZoomNext returns to the zoomed-in view, and ZoomOut starts from there. The ZoomLast
            ' at 965 therefore goes back to zoomedIn, not to start.
            c.ZoomNext()
            c.ZoomOut()
            Assert.True(view().Width > zoomedIn.Width)
            c.ZoomLast()
            Assert.Equal(zoomedIn, view())
            c.ZoomNext()
            Assert.True(view().Width > zoomedIn.Width)

            c.ZoomWindow()
            h.Click(h.Pix(10, 20))
            h.Click(h.Pix(30, 40))
            ' The window clicks are 20 units apart in y, from 20 to 40, so the view's height
            ' becomes exactly 20.
            Assert.Equal(20.0F, view().Height, 0)

            Dim before = view()
            h.Click(New Point(100, 100), MouseButtons.Middle)
            h.Move(New Point(130, 100), MouseButtons.Middle)
            ' HandleMouseUp is called directly to end the middle-button pan. A drag of 30 pixels
            ' to the right moves the view to smaller x, and the pan leaves no tool active.
            c.HandleMouseUp(c, New MouseEventArgs(MouseButtons.Middle, 1, 130, 100, 0))
            Assert.True(view().X < before.X)
            Assert.Equal(DirectCAD.EnumTool.ENone, c.CurrentTool)

            before = view()
            ' A wheel delta of 120 at (200, 150) must change the zoom, whichever way it goes.
            c.Canvas_MouseWheel(c, New MouseEventArgs(MouseButtons.None, 0, 200, 150, 120))
            Assert.NotEqual(before.Width, view().Width)

            before = view()
            c.DynamicZoom()
            h.Click(New Point(200, 100))
            h.Move(New Point(200, 140), MouseButtons.Left)
            Assert.NotEqual(before.Width, view().Width)
        End Using
    End Sub

    <Fact>
    Public Sub ZoomAllFitsTheDrawing()
        Using h As New Host()
            h.Doc.AddLine(0, 0, 400, 200, Color.Black)
            Assert.True(Refused(AddressOf h.Canvas.ZoomAll))
            Dim x1, y1, x2, y2 As Double
            h.Canvas.GetClientView(x1, y1, x2, y2)
            ' The line spans 400 by 200, and the view must show it with at least 10 units to spare
            ' in x and 5 in y on each side.
            Assert.True(x1 <= -10 AndAlso x2 >= 410 AndAlso y1 <= -5 AndAlso y2 >= 205)
        End Using
    End Sub

    <Fact>
    Public Sub ViewBitmapAndOverlaysOnTheScreen()
        Using h As New Host()
            Assert.Equal(New Size(120, 80), h.Canvas.GetBitmapCurrentView(120, 80).Size)
            Assert.Equal(h.Canvas.ClientSize, h.Doc.BMP.Size)

            h.Form.Show()
            Application.DoEvents()
            Dim arc As New GCadArc With {.Radius = 20, .StartAngle = 0, .SweepAngle = 90}
            arc.Center.x = 30 : arc.Center.y = 30
            h.Canvas.dwTempObject(arc)
            Dim shot = h.Screen()
            ' The first point is at 45 degrees on the arc of radius 20; the second is at the same
            ' angle but radius 40, where nothing is drawn.
            Dim onArc = h.Pix(30 + 20 * Math.Cos(Math.PI / 4), 30 + 20 * Math.Sin(Math.PI / 4))
            Dim outside = h.Pix(30 + 40 * Math.Cos(Math.PI / 4), 30 + 40 * Math.Sin(Math.PI / 4))
            Assert.True(Host.DarkNear(shot, onArc))
            Assert.False(Host.DarkNear(shot, outside))

            h.Canvas.dwTempLines(New List(Of GCadLine) From {h.Doc.AddLine(10, 10, 90, 10, Color.Black)})
            shot = h.Screen()
            ' (50, 10) is the midpoint of the temporary line from (10, 10) to (90, 10).
            Assert.True(Host.DarkNear(shot, h.Pix(50, 10)))
        End Using
    End Sub

    <Fact>
    Public Sub PropertiesReachTheDocumentTheToolsAndTheMouse()
        Using h As New Host()
            Dim c = h.Canvas
            c.DrawStyle = 2
            Assert.Equal(2, h.Doc.LineStyle)
            c.License = "abc"
            Assert.Equal("abc", h.Doc.License)

            c.AllowMouseFunct = False
            c.ToolLine()
            For Each p In {h.Pix(10, 10), h.Pix(20, 20)}
                ' With AllowMouseFunct off, presses sent straight to OnMouseDown must add nothing.
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
            Next
            Assert.Equal(0, h.Doc.ObjectsCount())

            c.ForeColor = Color.Red
            Assert.Equal(Color.Red, h.Doc.ForeColor)
            h.Click(h.Pix(10, 10))
            Refused(Sub() h.Click(h.Pix(20, 20)))
            ' The line takes the document's ForeColor, which was set through the Canvas at 1045.
            Assert.Equal(Color.Red, DirectCast(h.Doc.getAllObjects()(0), GCadLine).Colore)

            h.Form.Show()
            Application.DoEvents()
            c.ToolSelect()
            c.GuideLines = True
            h.Move(New Point(150, 120))
            Dim shot = h.Screen()
            ' The guide lines pass through the mouse at (150, 120): a horizontal line is checked
            ' at (20, 120) and a vertical one at (150, 20).
            Assert.True(Host.DarkNear(shot, New Point(20, 120)) AndAlso Host.DarkNear(shot, New Point(150, 20)))
        End Using
    End Sub

End Class
