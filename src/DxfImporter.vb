Partial Public Class DxfImporter
    ''' <summary>
    ''' Controls exist only after InitializeComponent runs, so use them after construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
    End Sub
End Class
