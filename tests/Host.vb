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
    Public Function Pixels(test As Func(Of Color, Boolean)) As HashSet(Of Point)
        Dim m As New HashSet(Of Point)
        For x As Integer = 0 To Doc.BMP.Width - 1
            For y As Integer = 0 To Doc.BMP.Height - 1
                If test(Doc.BMP.GetPixel(x, y)) Then m.Add(New Point(x, y))
            Next
        Next
        Return m
    End Function

    Public Shared Function IsRed(c As Color) As Boolean
        Return c.R > c.G + 60 AndAlso c.R > c.B + 60
    End Function

    Public Function RedPixels() As Integer
        Return Pixels(AddressOf IsRed).Count
    End Function

    ''' <summary>
    ''' Runs a step that ends in modal dialogs (the licence prompt and its error), answering each
    ''' as a user would: answer handles a form it knows and returns True, any other is closed.
    ''' Returns what the step threw; a failure inside answer is thrown after the step.
    ''' </summary>
    Public Shared Function AnswerDialogs(action As Action, Optional answer As Func(Of Form, Boolean) = Nothing) As Exception
        Dim failure As Exception = Nothing
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       Try
                                           If answer Is Nothing OrElse Not answer(f) Then f.Close()
                                       Catch ex As Exception
                                           failure = ex
                                           f.Close()
                                       End Try
                                   Next
                               End Sub
            t.Start()
            Dim thrown = Record.Exception(action)
            If failure IsNot Nothing Then Throw failure
            Return thrown
        End Using
    End Function

    ''' <summary>
    ''' Types text into the form's text box, if it has one, and presses its OK button.
    ''' </summary>
    Public Shared Function Reply(f As Form, text As String) As Boolean
        Dim box = f.Controls.OfType(Of TextBox)().FirstOrDefault()
        If box IsNot Nothing Then box.Text = text
        f.AcceptButton.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Coordinates rounded to the thousandth, as the pixel round trip leaves them.
    ''' </summary>
    Public Shared Function Round(ParamArray v() As Single) As Double()
        Return v.Select(Function(x) Math.Round(CDbl(x), 3)).ToArray()
    End Function

    ''' <summary>
    ''' Pixel of a world point in the current view.
    ''' </summary>
    Public Function Pix(x As Double, y As Double) As Point
        Return New Point(CInt(Doc.xToPix(x)), CInt(Doc.yToPix(y)))
    End Function

    ''' <summary>
    ''' A mouse press at the pixel, as the control passes it on.
    ''' </summary>
    Public Sub Click(p As Point, Optional button As MouseButtons = MouseButtons.Left)
        Canvas.HandleMouseDown(Canvas, New MouseEventArgs(button, 1, p.X, p.Y, 0))
    End Sub

    Public Sub Move(p As Point, Optional button As MouseButtons = MouseButtons.None)
        Canvas.HandleMouseMove(Canvas, New MouseEventArgs(button, 0, p.X, p.Y, 0))
    End Sub

    ''' <summary>
    ''' What the control shows on the screen.
    ''' </summary>
    Public Function Screen() As Bitmap
        Dim shot As New Bitmap(Canvas.Width, Canvas.Height)
        Using g = Graphics.FromImage(shot)
            g.CopyFromScreen(Canvas.PointToScreen(Point.Empty), Point.Empty, shot.Size)
        End Using
        Return shot
    End Function

    ''' <summary>
    ''' Whether a dark pixel lies within 3 pixels of p: dashed strokes leave gaps.
    ''' </summary>
    Public Shared Function DarkNear(shot As Bitmap, p As Point) As Boolean
        For x As Integer = p.X - 3 To p.X + 3
            For y As Integer = p.Y - 3 To p.Y + 3
                If shot.GetPixel(x, y).R < 128 Then Return True
            Next
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub

End Class
