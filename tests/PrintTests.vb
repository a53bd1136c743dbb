''' <summary>
''' Checks the print dialog and the document's print members: the preview scale, paging, a real
''' print to the PDF printer, print queues, pre-print drawing, a dimension drawn in print mode, and
''' the print zoom. While a GCadPrint is open its preview document is AppUtilities.CadInstance, and
''' the first and third tests check that the host document is back afterwards. Steps that end in the
''' licence prompt run through Host.AnswerDialogs, which closes the prompt and returns what was
''' thrown. The PDF test drives the modal dialog from a timer, because ShowPrint does not return
''' until the form is closed.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Closes the open modal dialogs, the topmost first.
    ''' </summary>
    Private Shared Sub CloseDialogs()
        ' ToList takes a copy, because closing a form changes Application.OpenForms while the loop
        ' runs.
        For Each m In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).Reverse().ToList()
            m.Close()
        Next
    End Sub

    ''' <summary>
    ''' Releases the mouse button on the control, as the end of a click does.
    ''' </summary>
    Private Shared Sub MouseUp(c As Control)
        ' OnMouseUp is protected, so it is reached through reflection and called with a
        ' left-button release at (5, 5) inside the control.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    <Fact>
    Public Sub PrintDialogSetsUpItsPreviewDocumentAtThePrintScaleAndPosition()
        Using h As New Host()
            h.Doc.AddLayer("Hidden")
            h.Doc.Layers.Last().Visible = False
            h.Canvas.Trial = True
            ' The settings give centimetres, a scale ratio of 50 and a zoom of 200 percent.
            Dim settings As New GCadPrint.GCadPrintSettings("ENG", PrintValues.DrawMeasureUnits.CENTIMETERS, 50, 200, PrintValues.DrawingPosition.STANDARD)
            Using f As New GCadPrint(h.Doc, settings)
                CType(f, Form).Show()
                f.PrinterComboBox.SelectedItem = "PDF"
                Dim p = f.PreviewCanvas.ActiveDocument
                ' The dialog makes its preview document the current instance; once the dialog is
                ' disposed, the final check shows the host document is current again.
                Assert.Same(p, AppUtilities.CadInstance)
                ' Millimetres per unit over the scale ratio times the zoom: a centimetre is 10 mm,
                ' so 10 / 50 × 2 = 0.4.
                Assert.Equal(10 / 50 * 2, p.PrinterScaleUser, 5)
                Assert.Equal(PrintValues.DrawingPosition.STANDARD, p.PrintDrawingPosition)
                Dim paper = settings.PrintDoc.DefaultPageSettings.PaperSize
                ' PaperSize is in hundredths of an inch and 0.254 converts it to millimetres, so a
                ' width of 827 gives a preview page about 210 mm wide.
                Assert.Equal(paper.Width * 0.254, p.PrintPreviewPage.Width, 3)
                Assert.Equal(paper.Height * 0.254, p.PrintPreviewPage.Height, 3)
                ' The hidden layer added on the host document stays hidden in the preview
                ' document.
                Assert.False(p.Layers.Last().Visible)
                Assert.False(f.PrintButton.Enabled)
                Dim middle = f.PrintButton.Location + New Size(f.PrintButton.Width \ 2, f.PrintButton.Height \ 2)
                ' Hit-testing the button's centre in its parent shows that no other control covers
                ' it.
                Assert.Same(f.PrintButton, f.PrintButton.Parent.GetChildAtPoint(middle))
                ' The note label's text has been replaced rather than left as that literal.
                Assert.NotEqual("lblRotazione", f.LabelPreviewNote.Text)
                f.Close()
            End Using
            Assert.Same(h.Doc, AppUtilities.CadInstance)
        End Using
    End Sub

    <Fact>
    Public Sub PagesAreBrowsedInTurnAndAnInvalidRangeStopsTheBrowsing()
        Using h As New Host()
            Dim pages As New List(Of List(Of GCadObjBase)) From {
                New List(Of GCadObjBase), New List(Of GCadObjBase),
                New List(Of GCadObjBase) From {h.Doc.AddLine(0, 0, 10, 10, Color.Red), h.Doc.AddCircle(5, 5, 2, Color.Red)}}
            Using f As New GCadPrint(h.Doc, pages, New GCadPrint.GCadPrintSettings("ENG", PrintValues.DrawMeasureUnits.MILLIMETERS, 1))
                CType(f, Form).Show()
                Dim p = f.PreviewCanvas.ActiveDocument
                ' Previous is disabled on the first page; the first two pages are empty.
                Assert.False(f.PreviousButton.Enabled)
                f.NextButton.PerformClick()
                Assert.True(f.PreviousButton.Enabled)
                ' The third page has objects: drawing it ends in the licence refusal.
                Assert.NotNull(Host.AnswerDialogs(Sub() f.NextButton.PerformClick()))
                ' The third page's two objects reach the preview document even though drawing them
                ' throws.
                Assert.Equal(2, p.ObjectsCount())
                f.PreviousButton.PerformClick()
                ' Back on the empty second page, the preview document holds no objects again.
                Assert.Equal(0, p.ObjectsCount())

                f.PageRangeRadio.Checked = True
                Assert.NotNull(f.HelpPictureBox.Image)
                f.PageRangeTextBox.Text = "5"
                ' With only three pages, a range of "5" is invalid and the box is marked in
                ' Tomato.
                Assert.Equal(Color.Tomato, f.PageRangeTextBox.BackColor)
                f.NextButton.PerformClick()
                ' Next does nothing while the range is invalid, so the preview still shows the
                ' empty second page.
                Assert.Equal(0, p.ObjectsCount())

                f.AllDocumentsRadio.Checked = True
                Assert.NotNull(f.HelpPictureBox.Image)
                ' Choosing all documents disables Previous again, as on the first page.
                Assert.False(f.PreviousButton.Enabled)
                f.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ShowPrintPrintsAnEmptyDrawingWithThePrePrintEntriesAsAPdfPage()
        ' The PDF printer is expected to write its files to a PDF folder under the user profile.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' One second earlier, so a file stamped in the same second as the start still passes the
        ' >= check.
        Dim start = Date.Now.AddSeconds(-1)
        Using h As New Host(), t As New Timer With {.Interval = 100}
            Dim dlg As New cDialog()
            dlg.AddPrePrintString("Pre-printed", 20, 20)
            dlg.AddPrePrintLine(20, 30, 120, 30)
            Dim pressed = False
            ' The user picks the PDF printer and presses Print; should a dialog stay open after
            ' that, it is closed, so a failing print ends the test instead of hanging it.
            AddHandler t.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of GCadPrint)().FirstOrDefault()
                                   If f Is Nothing Then Return
                                   ' The first tick that finds the print form presses Print, and
                                   ' later ticks close whatever dialog is still open.
                                   If pressed Then
                                       CloseDialogs()
                                       Return
                                   End If
                                   pressed = True
                                   f.PrinterComboBox.SelectedItem = "PDF"
                                   MouseUp(f.PrintButton)
                               End Sub
            t.Start()
            ' ShowPrint blocks until its form closes, while the timer's ticks run inside its
            ' message loop.
            dlg.ShowPrint(h.Doc)
            Assert.Same(dlg, h.Doc.mDLG)
            Assert.Same(h.Doc, AppUtilities.CadInstance)
        End Using
        Dim pdf As String = Nothing
        ' The file can appear after ShowPrint returns, so the folder is polled up to 60 times at
        ' 500 ms, about 30 seconds in all.
        For i = 1 To 60
            If Directory.Exists(folder) Then pdf = New DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(fi) fi.LastWriteTime >= start).Select(Function(fi) fi.FullName).FirstOrDefault()
            If pdf IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(pdf)
        Dim text = File.ReadAllText(pdf)
        ' Deleted before the content checks, so a failed check leaves no file behind.
        File.Delete(pdf)
        Assert.StartsWith("%PDF", text)
        ' The page's only text is the pre-print string, whose font the PDF embeds.
        Assert.Contains("/FontFile", text)
    End Sub

    <Fact>
    Public Sub EachStartPrintPrintsItsOwnQueueOnce()
        ' The preview controller keeps the pages of the latest print, so a single page after each
        ' job means the job did not print its queue twice or add the previous queue.
        Dim preview As New Printing.PreviewPrintController()
        Using h As New Host(), doc As New Printing.PrintDocument With {.PrintController = preview}
            doc.PrinterSettings.PrinterName = "PDF"
            h.Doc.PrintDocument = doc
            Dim pages As New List(Of List(Of GCadObjBase)) From {New List(Of GCadObjBase)}
            For job = 1 To 2
                ' A queue holding index 0 asks for the single empty page once.
                h.Doc.StartPrint(pages, New Queue(Of Short)({0S}))
                Assert.Single(preview.GetPreviewPageInfo())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DrawPrePrintDrawsTheDialogsStringsAndLinesOnThePrintPage()
        Using h As New Host(), page As New Bitmap(400, 400), g = Graphics.FromImage(page)
            Dim dlg As New cDialog()
            dlg.AddPrePrintString("Pre-printed", 10, 10)
            dlg.AddPrePrintLine(10, 50, 90, 50)
            ' With millimetre page units, the pre-print positions are in millimetres on the page.
            g.PageUnit = GraphicsUnit.Millimeter
            h.Doc.mDLG = dlg
            h.Doc.PrintGr = g
            h.Doc.DrawPrePrint()
            Dim inked = Function(x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer) As Integer
                           Dim n = 0
                           For x = x0 To x1
                               For y = y0 To y1
                                   ' A new bitmap starts fully transparent, so any alpha above
                                   ' zero means something was drawn.
                                   If page.GetPixel(x, y).A > 0 Then n += 1
                               Next
                           Next
                           Return n
                       End Function
            ' Pixels per millimetre: at 96 dpi this is about 3.78.
            Dim mm = g.DpiX / 25.4
            Assert.True(inked(CInt(10 * mm), CInt(10 * mm), CInt(40 * mm), CInt(15 * mm)) > 20)
            ' A band three pixels tall around y = 50 mm; the 80 mm line must ink more than 70 mm's
            ' worth of pixels, about 265 at 96 dpi, which leaves room for trimmed ends.
            Assert.True(inked(CInt(10 * mm), CInt(50 * mm) - 1, CInt(90 * mm) - 1, CInt(50 * mm) + 1) > 70 * mm)
            ' Nothing is drawn above the string's 10 mm top, with a 2-pixel margin.
            Assert.Equal(0, inked(0, 0, 399, CInt(10 * mm) - 2))
        End Using
    End Sub

    <Fact>
    Public Sub ADimensionPrintsAlikeOnEachPageAndTakesAThirdOfItsTextHeightForAZeroConstant()
        Using h As New Host(), g = Graphics.FromImage(h.Doc.BMP)
            ' A dimension with constant 0 and text height 8.
            Dim d = h.Doc, dm = d.AddDim(10, 50, 80, 50, EnumQuoteType.ELinear, 0, 8, Color.Red)
            Dim w = dm.Width
            d.PrinterScaleUser = 2
            d.PrintGr = g
            d.PrintPreview = True
            dm.Draw()
            ' Drawn twice, as on two pages; the red set taken after both draws must equal that of
            ' a single draw with the third-height constant, and the width must not change.
            dm.Draw()
            Dim zero = h.Pixels(AddressOf Host.IsRed)
            g.Clear(Color.White)
            ' A constant of a third of the height must produce exactly the pixels that the zero
            ' constant produced.
            dm.Constants = dm.Height / 3
            dm.Draw()
            ' Print preview is switched off before the checks, so it does not stay on when one
            ' fails.
            d.PrintPreview = False
            Assert.Equal(w, dm.Width)
            Assert.True(zero.SetEquals(h.Pixels(AddressOf Host.IsRed)))
        End Using
    End Sub

    <Fact>
    Public Sub PreviewScaleIsMillimetresPerUnitOverTheScaleRatioTimesTheZoom()
        Using h As New Host()
            Using f As New GCadPrint(h.Doc, New GCadPrint.GCadPrintSettings("ENG", PrintValues.DrawMeasureUnits.METERS, 200, 50))
                CType(f, Form).Show()
                Dim p = f.PreviewCanvas.ActiveDocument
                ' Metres are 1000 mm per unit, the scale ratio is 200 and the zoom is 50 percent:
                ' 1000 / 200 × 0.5 = 2.5.
                Assert.Equal(1000 / 200 * 0.5, p.PrinterScaleUser, 5)
                f.MeasureUnitComboBox.SelectedIndex = PrintValues.DrawMeasureUnits.INCHES
                ' The combo index equals the unit's value; inches are 25.4 mm, giving 0.0635.
                Assert.Equal(25.4 / 200 * 0.5, p.PrinterScaleUser, 5)
                f.MeasureUnitComboBox.SelectedIndex = PrintValues.DrawMeasureUnits.CUSTOM
                f.ConversionTextBox.Text = "4"
                f.ZoomComboBox.SelectedItem = 150
                ' A custom conversion of 4 mm per unit at 150 percent gives 4 / 200 × 1.5 = 0.03.
                Assert.Equal(4 / 200 * 1.5, p.PrinterScaleUser, 5)
                ' The custom zoom item keeps the zoom until another is typed.
                f.ZoomComboBox.SelectedIndex = f.ZoomComboBox.Items.Count - 1
                Assert.Equal(4 / 200 * 1.5, p.PrinterScaleUser, 5)
                f.ScaleTextBox.Text = "-2"
                Assert.Equal(Color.Tomato, f.ScaleTextBox.BackColor)
                ' A negative scale is marked in Tomato and leaves the scale unchanged.
                Assert.Equal(4 / 200 * 1.5, p.PrinterScaleUser, 5)
                f.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PrintZoomPlacesThePageOnTheDrawingByPositionAndOrientation()
        Using h As New Host()
            Dim d = h.Doc
            ' The line spans 100 × 60 units, 200 × 120 mm at the print scale, with its centre at
            ' (60, 50).
            d.AddLine(10, 20, 110, 80, Color.Red)
            ' A 200 x 300 mm page at 2 mm per unit; the view port in page millimetres, as Print sets it.
            d.PrintPreviewPage = New RectangleF(0, 0, 200, 300)
            d.PrinterScaleUser = 2
            d.SetBoxViewPort(0, 0, 200, 300)
            Try
                For Each inverted In {False, True}
                    d.InvertOrigin = inverted
                    For Each landscape In {False, True}
                        d.PrintOrientation = If(landscape, PrintValues.PageOrientation.LANDSCAPE, PrintValues.PageOrientation.PORTRAIT)
                        For Each position In {PrintValues.DrawingPosition.CENTER, PrintValues.DrawingPosition.STANDARD}
                            d.PrintDrawingPosition = position
                            ' The zoom ends in the licence refusal, so an exception is expected.
                            Assert.NotNull(Host.AnswerDialogs(Sub() d.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_PRINTING)))
                            ' In page millimetres: the drawing's centre at the page's, or its top
                            ' left corner at the page's.
                            If position = PrintValues.DrawingPosition.CENTER Then
                                ' A portrait page's centre is at (100, 150) mm; landscape swaps it
                                ' to (150, 100).
                                Assert.Equal(If(landscape, 150, 100), d.xToPix(60), 2)
                                Assert.Equal(If(landscape, 100, 150), d.yToPix(50), 2)
                            Else
                                Assert.Equal(0, d.xToPix(10), 2)
                                ' Without inversion y grows upwards, so the drawing's top edge is
                                ' y = 80; inverted, it is y = 20.
                                Assert.Equal(0, d.yToPix(If(inverted, 20, 80)), 2)
                            End If
                        Next
                    Next
                Next
            Finally
                ' Put back even when an assertion fails.
                d.InvertOrigin = False
            End Try
        End Using
    End Sub

End Class
