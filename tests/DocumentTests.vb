Public Class DocumentTests

    <Fact>
    Public Sub LineCirclePolygonAndTextsDrawOnTheDocumentBitmap()
        Using h As New Host()
            Dim d = h.Doc
            Dim objs As GCadObjBase() = {
                d.AddLine(10, 10, 90, 10, Color.Red),
                d.AddCircle(50, 50, 15, Color.Red),
                d.AddPolyGon({10.0, 30.0, 20.0}, {60.0, 60.0, 80.0}, Color.Red),
                d.AddText("Abc", 60, 75, 8, 0, Color.Red),
                d.AddText("Abc", 60, 85, 8, 0, Color.Red, "Standard")}
            For Each o In objs
                Dim before = h.RedPixels()
                o.Draw()
                Assert.True(h.RedPixels() > before, o.GetType().Name)
            Next
        End Using
    End Sub

End Class
