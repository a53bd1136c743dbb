Public Class CanvasTests

    <Fact>
    Public Sub CanvasOnAFormGetsAReadyDocumentBoundToIt()
        Using h As New Host()
            Dim cad As DirectCAD = h.Doc
            Assert.Same(h.Canvas, cad.DrawingCanvas)
            Assert.Same(cad, AppUtilities.CadInstance)
            Assert.Equal(h.Canvas.ClientSize, cad.BMP.Size)
            Assert.Equal(1, cad.Layers.Count)
            Assert.Equal(cad.Layers(0).LayerName, cad.ActiveLAyer)
        End Using
    End Sub

End Class
