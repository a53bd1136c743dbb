<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A Canvas docked in a form, as a host program places it, with its document.
''' </summary>
Friend NotInheritable Class Host
    Implements IDisposable

    Public ReadOnly Form As New Form With {.ClientSize = New Size(400, 300)}
    Public ReadOnly Canvas As New Canvas With {.Dock = DockStyle.Fill}

    Public Sub New()
        Form.Controls.Add(Canvas)
    End Sub

    Public ReadOnly Property Doc As DirectCAD
        Get
            Return Canvas.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Pixels of the document bitmap whose colour passes the test.
    ''' </summary>
    Public Function Pixels(test As Func(Of Color, Boolean)) As Integer
        Dim n As Integer
        For x As Integer = 0 To Doc.BMP.Width - 1
            For y As Integer = 0 To Doc.BMP.Height - 1
                If test(Doc.BMP.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    Public Function RedPixels() As Integer
        Return Pixels(Function(c) c.R > c.G + 60 AndAlso c.R > c.B + 60)
    End Function

    ''' <summary>
    ''' Runs work while a timer gives each modal form that opens to answer, as a user would.
    ''' </summary>
    Public Shared Sub Answering(answer As Action(Of Form), work As Action)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
                                   If f IsNot Nothing Then answer(f)
                               End Sub
            t.Start()
            work()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub

End Class
