''' <summary>
''' Fills a document with a line, a dimension, a circle and two polygons, opens the objects dialog
''' through AnswerDialogs, and inside the answer walks every object node under each kind in the
''' navigation tree, selecting each one and recording the rows it shows. Shown flattens those rows
''' into one pipe-joined string that the checks search. Rows gathered before each selection are
''' checked at the end to be disposed, and the answer returns False so the dialog is closed once the
''' walk ends.
''' </summary>
Public Class ObjectsInfoTests

    ''' <summary>
    ''' Texts of the rows shown, in order; a drop-down shows all its items.
    ''' </summary>
    Private Shared Function Shown(info As ObjectsInfo) As String
        ' Each flow entry is a row container whose children are read in order, and a combo box
        ' contributes its items joined by commas, so a line row comes out as "...|Length|50|...".
        Return String.Join("|", From p In info.PropertiesFlow.Controls.Cast(Of Control)() From c In p.Controls.Cast(Of Control)()
                                Select If(TypeOf c Is ComboBox, String.Join(",", CType(c, ComboBox).Items.Cast(Of Object)()), c.Text))
    End Function

    <Fact>
    Public Sub ObjectInfoShowsTheRowsOfEachObjectAndTheHatchFiles()
        Using h As New Host()
            Dim d = h.Doc
            ' From (0,0) to (30,40) is a 3-4-5 triangle scaled by 10, so the Length row reads 50.
            d.AddLine(0, 0, 30, 40, Color.Red)
            d.AddDim(10, 10, 50, 10, EnumQuoteType.ELinear, 5, 7, Color.Red)
            d.AddCircle(50, 50, 10, Color.Red, Color.Red, Color.Blue, Drawing2D.LinearGradientMode.Horizontal)
            d.AddPolyGon({10.0, 30.0, 20.0}, {60.0, 60.0, 80.0}, Color.Red, Color.Yellow)
            ' The vertices are (i, i²) for i = 0 to 149, so the last one is (149, 22201), which
            ' the Vertex 149 check expects.
            Dim many = Enumerable.Range(0, 150).Select(Function(i) CDbl(i)).ToArray()
            d.AddPolyGon(many, many.Select(Function(x) x * x).ToArray(), Color.Red, Color.Yellow)
            Dim rows As New List(Of Control)
            Dim seen As New Dictionary(Of String, String)
            Assert.Null(Host.AnswerDialogs(Sub() d.ShowObjectsProperties(h.Form),
                                           Function(f)
                                               Dim info = CType(f, ObjectsInfo)
                                               For Each kind As TreeNode In info.NavigationTree.Nodes
                                                   For Each node As TreeNode In kind.Nodes
                                                       ' Taken before the selection changes, so the list
                                                       ' holds every row that a later selection replaces.
                                                       rows.AddRange(info.PropertiesFlow.Controls.Cast(Of Control))
                                                       info.NavigationTree.SelectedNode = node
                                                       ' Keyed by kind, so a later node of the same kind
                                                       ' overwrites an earlier one; for Polygon the Vertex
                                                       ' 149 check shows the stored entry is the 150-vertex
                                                       ' polygon.
                                                       seen(kind.Text) = Shown(info)
                                                   Next
                                               Next
                                               Return False
                                           End Function))
            Assert.Contains("|Length|50|", seen("Line"))
            Assert.Contains("|Font Height|7|", seen("Dim"))
            Assert.Contains("|GradType: gradiant|", seen("Circle"))
            Assert.Contains("Hatch: Diagonal45.pat", seen("Circle"))
            Assert.Contains("|GradType: normal|", seen("Polygon"))
            Assert.Contains("|Vertex 149|149|22201|", seen("Polygon"))
            Assert.EndsWith("|Modifica|PROVA", seen("Polygon"))
            ' The rows of each selection are disposed with the next one.
            Assert.True(rows.Count > 0 AndAlso rows.All(Function(r) r.IsDisposed))
        End Using
    End Sub

End Class
