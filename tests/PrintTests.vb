Public Class PrintTests

    <Fact>
    Public Sub PrintDialogSetsUpItsPreviewDocumentAtThePrintScaleAndPosition()
        Using h As New Host()
            h.Doc.AddLayer("Hidden")
            h.Doc.Layers.Last().Visible = False
            h.Canvas.Trial = True
            Dim settings As New GCadPrint.GCadPrintSettings("ENG", PrintValues.DrawMeasureUnits.CENTIMETERS, 50, 200, PrintValues.DrawingPosition.STANDARD)
            Using f As New GCadPrint(h.Doc, settings)
                CType(f, Form).Show()
                f.PrinterComboBox.SelectedItem = "PDF"
                Dim p = f.PreviewCanvas.ActiveDocument
                Assert.Same(p, AppUtilities.CadInstance)
                Assert.Equal(10 / 50 * 2, p.PrinterScaleUser, 5)
                Assert.Equal(PrintValues.DrawingPosition.STANDARD, p.PrintDrawingPosition)
                Dim paper = settings.PrintDoc.DefaultPageSettings.PaperSize
                Assert.Equal(paper.Width * 0.254, p.PrintPreviewPage.Width, 3)
                Assert.Equal(paper.Height * 0.254, p.PrintPreviewPage.Height, 3)
                Assert.False(p.Layers.Last().Visible)
                Assert.False(f.PrintButton.Enabled)
                Assert.NotEqual("lblRotazione", f.LabelPreviewNote.Text)
                f.Close()
            End Using
            Assert.Same(h.Doc, AppUtilities.CadInstance)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewScaleIsMillimetresPerUnitOverTheScaleRatioTimesTheZoom()
        Using h As New Host()
            Using f As New GCadPrint(h.Doc, New GCadPrint.GCadPrintSettings("ENG", PrintValues.DrawMeasureUnits.METERS, 200, 50))
                CType(f, Form).Show()
                Dim p = f.PreviewCanvas.ActiveDocument
                Assert.Equal(1000 / 200 * 0.5, p.PrinterScaleUser, 5)
                f.MeasureUnitComboBox.SelectedIndex = PrintValues.DrawMeasureUnits.INCHES
                Assert.Equal(25.4 / 200 * 0.5, p.PrinterScaleUser, 5)
                f.MeasureUnitComboBox.SelectedIndex = PrintValues.DrawMeasureUnits.CUSTOM
                f.ConversionTextBox.Text = "4"
                f.ZoomComboBox.SelectedItem = 150
                Assert.Equal(4 / 200 * 1.5, p.PrinterScaleUser, 5)
                f.ScaleTextBox.Text = "-2"
                Assert.Equal(Color.Tomato, f.ScaleTextBox.BackColor)
                Assert.Equal(4 / 200 * 1.5, p.PrinterScaleUser, 5)
                f.Close()
            End Using
        End Using
    End Sub

End Class
