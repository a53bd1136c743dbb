Partial Public Class DxfImporter
    ''' <summary>
    ''' Controls exist only after InitializeComponent runs, so use them after construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' OK puts the values into AppUtilities.AppOptions, which cDialog.GetDXFFilterData hands out:
    ''' insertion point from Text1 0 and 1, rotation from 2, filter window from 4 and 5 (lower
    ''' corner) and 7 and 8 (upper corner), scale X and Y from 10 ("Scala"), and the checked
    ''' layers of List1, joined by ";", as excluded layers.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        With AppUtilities.AppOptions
            .Insertcoord.X = Val(_Text1_0.Text) : .Insertcoord.Y = Val(_Text1_1.Text)
            .AngleROT = Val(_Text1_2.Text)
            .R.Xmin = Val(_Text1_4.Text) : .R.Ymin = Val(_Text1_5.Text)
            .R.XMax = Val(_Text1_7.Text) : .R.YMax = Val(_Text1_8.Text)
            .Scala.X = Val(_Text1_10.Text) : .Scala.Y = .Scala.X
            .ExcludeLayers = String.Join(";", List1.CheckedItems.Cast(Of Object)())
        End With
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' "Area Filtro" enables the fields of the filter window.
    ''' </summary>
    Private Sub FiltroC_CheckedChanged(sender As Object, e As EventArgs) Handles FiltroC.CheckedChanged
        For Each t As TextBox In {_Text1_4, _Text1_5, _Text1_7, _Text1_8}
            t.Enabled = FiltroC.Checked
        Next
    End Sub
End Class
