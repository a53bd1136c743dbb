' Draws a ruler band along the top and left edges of the CAD bitmap, with labelled major ticks,
' minor ticks, an optional dashed grid, and user reference lines on top. Tick spacing is the
' `_Steps` value nearest to the world length of `PixelApprossimativiQuadrato` pixels, so the
' spacing stays readable at any zoom. Each `DrawGrid` call rebuilds `ColonneRiga` and
' `RigheColonna` from the ticks it draws, and `GetNearestNode` snaps to those lists, so snapping
' always follows the last drawn grid. A middle click on a ruler removes a nearby reference line or
' asks for a new one, then redraws through `DrawAll`.
Imports System.Runtime.Versioning

Public Class GCadGridAndRulers
    ''' <summary>
    ''' Source of the bitmap, coordinate conversions and extents; when it is Nothing, `DrawGrid`
    ''' draws nothing.
    ''' </summary>
    Private _Cad As DormeToCad.DirectCAD
    Private _Font As New Font("Arial", 9)
    Private _ColorNumbers As Color
    Private _ColorLinea As Color
    Private _ColorBK As Color
    ''' <summary>
    ''' Ruler band thickness in pixels, 20 by default; it is also the hit threshold for
    ''' `IsPointOnRuler` and `HandleRulerMouseDown`.
    ''' </summary>
    Private _Spessore As Integer
    Private _MinorTickCount As Integer
    Private _MinorTickLength As Integer
    Private _TacchePrinc As Integer
    ''' <summary>
    ''' Tint for ruler stretches outside the model extents and for the top-left corner square.
    ''' </summary>
    Private _Color As Color
    Public RiferimentiOrizzontali As List(Of Single)
    Public RiferimentiVerticali As List(Of Single)
    Private _PixelApprossimativiQuadrato As Integer
    Private _ColoreRiferimenti As Color
    ''' <summary>
    ''' Candidate grid spacings, largest first, rebuilt by `Init` whenever the amplification factor
    ''' changes.
    ''' </summary>
    Private _Steps() As Single
    Private _FattoreAmplificazione As Single
    ''' <summary>
    ''' World X of every major and minor column drawn by the last `DrawGrid`; `RigheColonna` holds
    ''' the same for rows.
    ''' </summary>
    Private ColonneRiga As List(Of Single)
    Private RigheColonna As List(Of Single)

    Public Property PixelApprossimativiQuadrato() As Integer
        Get
            Return _PixelApprossimativiQuadrato
        End Get
        Set(ByVal value As Integer)
            _PixelApprossimativiQuadrato = value

        End Set
    End Property

    Public Property ColoreRiferimenti() As Color
        Get
            Return _ColoreRiferimenti
        End Get
        Set(ByVal value As Color)
            _ColoreRiferimenti = value

        End Set
    End Property

    Public Property FattoreAmplificazione As Single
        Get
            Return _FattoreAmplificazione
        End Get
        Set(value As Single)
            ' Zero or negative factors become 1. The setter calls `Init` so the next draw uses the
            ' scaled candidates; a factor of 2.5 turns the unit decade into 12.5, 7.5, 5 and 2.5.
            If value <= 0 Then value = 1
            _FattoreAmplificazione = value
            Init()
        End Set
    End Property


    Public Sub New(directCAD As DormeToCad.DirectCAD)
        _Cad = directCAD
        _Spessore = 20
        _MinorTickCount = 3
        _MinorTickLength = 3
        _TacchePrinc = 6
        _Color = Color.FromArgb(230, 230, 230)
        ColonneRiga = New List(Of Single)
        RigheColonna = New List(Of Single)

        RiferimentiOrizzontali = New List(Of Single)
        RiferimentiVerticali = New List(Of Single)
        _ColorLinea = Color.FromArgb(125, 125, 125)
        _ColorBK = Color.FromArgb(15, Color.Black)
        _ColorNumbers = Color.FromArgb(30, Color.Black)
        _FattoreAmplificazione = 1
        _PixelApprossimativiQuadrato = 120
        _ColoreRiferimenti = Color.FromArgb(150, Color.Red)
        Init()
    End Sub

    ''' <summary>
    ''' Builds 60 descending candidates: multipliers 5, 3, 2 and 1 for each power of ten from 10^7
    ''' down to 10^-7, each times the amplification factor.
    ''' </summary>
    Private Sub Init()
        Dim liValues As New List(Of Single)
        For i As Integer = 7 To 0 Step -1
            liValues.Add(5 * Math.Pow(10, i) * FattoreAmplificazione)
            liValues.Add(3 * Math.Pow(10, i) * FattoreAmplificazione)
            liValues.Add(2 * Math.Pow(10, i) * FattoreAmplificazione)
            liValues.Add(1 * Math.Pow(10, i) * FattoreAmplificazione)
        Next
        For i As Integer = -1 To -7 Step -1
            liValues.Add(5 * Math.Pow(10, i) * FattoreAmplificazione)
            liValues.Add(3 * Math.Pow(10, i) * FattoreAmplificazione)
            liValues.Add(2 * Math.Pow(10, i) * FattoreAmplificazione)
            liValues.Add(1 * Math.Pow(10, i) * FattoreAmplificazione)
        Next
        _Steps = liValues.ToArray
    End Sub

    Friend Sub DrawGrid()
        ' In print preview or with an inverted origin the lists are left as they were, so snapping
        ' keeps using the previous grid.
        If _Cad Is Nothing OrElse _Cad.PrintPreview Then Exit Sub
        If _Cad.InvertOrigin = True Then Exit Sub

        ColonneRiga.Clear()
        RigheColonna.Clear()

        ' The Graphics object wraps the CAD bitmap and is released by `g.Dispose` at the end of
        ' the method.
        Dim g As Graphics = Graphics.FromImage(_Cad.BMP)
        g.SmoothingMode = _Cad.DrawingCanvas.DrawSmoothingMode
        Using LucidoA As New SolidBrush(_Color)
            ' The top band is cleared to white, then the parts left of the model's left edge and
            ' right of its right edge are tinted. With x1 = 150 pixels, pixels 0 to 150 of the
            ' band are tinted.
            g.FillRectangle(Brushes.White, -1, -1, _Cad.PixelRect.Width + 1, _Spessore)
            Dim x1 As Single = _Cad.xToPix(_Cad.MaxExtendRect.Left)
            If (x1 > _Spessore) Then g.FillRectangle(LucidoA, 0, 0, Math.Min(x1, _Cad.PixelRect.Width), _Spessore)
            Dim x2 As Single = _Cad.xToPix(_Cad.MaxExtendRect.Right)
            If (x2 < _Cad.PixelRect.Width) Then g.FillRectangle(LucidoA, Math.Max(x2, _Spessore), 0, _Cad.PixelRect.Width - Math.Max(x2, _Spessore), _Spessore)
            g.FillRectangle(Brushes.White, -1, -1, _Spessore, _Cad.PixelRect.Height + 1)

            ' The left band is tinted the same way, from its top down to y1 and from y2 to the
            ' bottom.
            Dim y1 As Single = _Cad.yToPix(_Cad.MaxExtendRect.Bottom)
            If (y1 > _Spessore) Then g.FillRectangle(LucidoA, 0, -1, _Spessore, Math.Min(y1, _Cad.PixelRect.Height))
            Dim y2 As Single = _Cad.yToPix(_Cad.MaxExtendRect.Top)
            If (y2 < _Cad.PixelRect.Height) Then g.FillRectangle(LucidoA, 0, Math.Max(_Spessore, y2), _Spessore, _Cad.PixelRect.Height - Math.Max(_Spessore, y2))

        End Using
        Using PennaLinee As New Pen(_ColorLinea), numberBrush As New SolidBrush(_ColorLinea)

            g.DrawRectangle(PennaLinee, _Spessore, _Spessore, _Cad.PixelRect.Width - _Spessore, _Cad.PixelRect.Height - _Spessore)
            ' Example: if 120 pixels span 37 world units, the candidates 50 and 30 are 13 and 7
            ' away, so the grid step is 30.
            Dim GridDist As Double = RoundToNearestMultiple(_Cad.xPixToPt(PixelApprossimativiQuadrato) - _Cad.xPixToPt(0))

            Using liPen As New Pen(_ColorNumbers, 1)
                liPen.DashStyle = Drawing2D.DashStyle.Custom
                liPen.DashPattern = New Single() {5, 5}

                Using exPen As New Pen(_ColorBK, 1)
                    exPen.DashStyle = Drawing2D.DashStyle.Custom
                    exPen.DashPattern = New Single() {5, 5}

                    ' Columns inside the band get no label, tick or grid line. Their minor ticks
                    ' are still tried, so the first partial step is filled.
                    For Each x As Double In GetNumbersBetween(_Cad.xPixToPt(_Spessore), _Cad.xPixToPt(_Cad.PixelRect.Width), GridDist)
                        If (_Cad.xToPix(x) > _Spessore) Then
                            g.DrawString(Math.Round(x, 2), _Font, numberBrush, _Cad.xToPix(x), 0)
                            g.DrawLine(PennaLinee, _Cad.xToPix(x), _Spessore - _TacchePrinc, _Cad.xToPix(x), _Spessore)
                            If (_Cad.ShowGrid) Then
                                g.DrawLine(liPen, _Cad.xToPix(x), _Spessore, _Cad.xToPix(x), _Cad.PixelRect.Height)
                            End If
                            ColonneRiga.Add(x)
                        End If

                        ' _MinorTickCount minor ticks split each step into _MinorTickCount + 1
                        ' parts. With GridDist 100 they fall at +25, +50 and +75.
                        For i As Integer = 1 To _MinorTickCount

                            If (_Cad.xToPix(x + (GridDist / (_MinorTickCount + 1) * i)) > _Spessore) Then
                                ' Minor ticks stop at the first one past the right edge, because
                                ' later ones are further right.
                                If (_Cad.xToPix(x + (GridDist / (_MinorTickCount + 1) * i)) >= _Cad.PixelRect.Width) Then Exit For
                                g.DrawLine(PennaLinee, _Cad.xToPix(x + (GridDist / (_MinorTickCount + 1) * i)), _Spessore - _MinorTickLength, _Cad.xToPix(x + (GridDist / (_MinorTickCount + 1) * i)), _Spessore)
                                If (_Cad.ShowGrid) Then
                                    g.DrawLine(exPen, _Cad.xToPix(x + (GridDist / (_MinorTickCount + 1) * i)), _Spessore, _Cad.xToPix(x + (GridDist / (_MinorTickCount + 1) * i)), _Cad.PixelRect.Height)
                                End If
                                ColonneRiga.Add(x + (GridDist / (_MinorTickCount + 1) * i))
                            End If

                        Next

                    Next

                    ' The start is the world Y of the bitmap's bottom edge minus the band;
                    ' `GetNumbersBetween` only counts upward from its first argument.
                    For Each y As Double In GetNumbersBetween(_Cad.yPixToPt(_Cad.PixelRect.Height - _Spessore), _Cad.yPixToPt(_Spessore), GridDist)
                        If (_Cad.yToPix(y) > _Spessore) Then
                            ' Saving and restoring the state keeps the -90 degree rotation around
                            ' the tick position from affecting the lines drawn next.
                            Dim oldState As Drawing2D.GraphicsState = g.Save()
                            g.TranslateTransform(0, _Cad.yToPix(y))
                            g.RotateTransform(-90)
                            g.DrawString(Math.Round(y, 2), _Font, numberBrush, 0, 0)
                            g.Restore(oldState)

                            g.DrawLine(PennaLinee, _Spessore - _TacchePrinc, _Cad.yToPix(y), _Spessore, _Cad.yToPix(y))
                            RigheColonna.Add(y)
                        End If
                        ' The major horizontal grid line is drawn outside the band test above, so
                        ' it is drawn even for rows whose label was skipped.
                        If (_Cad.ShowGrid) Then
                            g.DrawLine(liPen, _Spessore, _Cad.yToPix(y), _Cad.PixelRect.Width, _Cad.yToPix(y))
                        End If

                        For i As Integer = 1 To _MinorTickCount

                            ' Once a minor tick would land inside the top band, all remaining ones
                            ' are higher too, so the loop ends.
                            If (_Cad.yToPix(y + (GridDist / (_MinorTickCount + 1) * i)) < _Spessore) Then Exit For
                            If (_Cad.yToPix(y + (GridDist / (_MinorTickCount + 1) * i)) < _Cad.PixelRect.Height) Then
                                g.DrawLine(PennaLinee, _Spessore - _MinorTickLength, _Cad.yToPix(y + (GridDist / (_MinorTickCount + 1) * i)), _Spessore, _Cad.yToPix(y + (GridDist / (_MinorTickCount + 1) * i)))
                                If (_Cad.ShowGrid) Then
                                    g.DrawLine(exPen, _Spessore, _Cad.yToPix(y + (GridDist / (_MinorTickCount + 1) * i)), _Cad.PixelRect.Width, _Cad.yToPix(y + (GridDist / (_MinorTickCount + 1) * i)))
                                End If
                                RigheColonna.Add(y + (GridDist / (_MinorTickCount + 1) * i))
                            End If
                        Next

                    Next


                End Using
            End Using

            ' The corner square is painted after the ticks so labels overrunning the corner are
            ' covered.
            Using LucidoA As New SolidBrush(_Color)
                g.FillRectangle(LucidoA, -1, -1, _Spessore + 1, _Spessore + 1)
            End Using

        End Using

        ' Reference lines are drawn last, over the grid, across the full bitmap. Values off screen
        ' or under a band are skipped.
        Using PennaLine As New Pen(ColoreRiferimenti)
            For Each riferimento As Single In RiferimentiVerticali
                Dim x As Single = _Cad.xToPix(riferimento)
                If x > _Spessore AndAlso x < _Cad.PixelRect.Width Then
                    g.DrawLine(PennaLine, x, 0, x, _Cad.PixelRect.Height)
                End If
            Next

            For Each riferimento As Single In RiferimentiOrizzontali
                Dim y As Single = _Cad.yToPix(riferimento)
                If y > _Spessore AndAlso y < _Cad.PixelRect.Height Then
                    g.DrawLine(PennaLine, 0, y, _Cad.PixelRect.Width, y)
                End If
            Next
        End Using
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Only the middle button acts. A click in the left band edits horizontal references; any other
    ''' point edits vertical ones. When no reference lies within `TollerancePixel` of the click, the
    ''' For loop leaves `found` equal to `Count`, so the add branch runs. A reference already there
    ''' is removed instead.
    ''' </summary>
    Friend Sub HandleRulerMouseDown(ByVal sender As Canvas, e As MouseEventArgs)
        If e.Button = MouseButtons.Middle Then
            If e.X < _Spessore Then
                Dim found As Integer
                For found = 0 To RiferimentiOrizzontali.Count - 1
                    If (Math.Abs(_Cad.yToPix(RiferimentiOrizzontali(found)) - e.Y) < _Cad.TollerancePixel) Then Exit For
                Next
                If found < RiferimentiOrizzontali.Count Then
                    RiferimentiOrizzontali.RemoveAt(found)
                Else
                    Dim distanza As Single = 0
                    ' The prompt is pre-filled with the world coordinate under the cursor, rounded
                    ' to two decimals. An empty or cancelled answer leaves everything unchanged
                    ' without redrawing.
                    Dim risp As String = InputBox("Riferimento orizzontale", "Distanza dal bordo visibile", Math.Round(_Cad.yPixToPt(e.Y), 2))
                    If (String.IsNullOrWhiteSpace(risp)) Then Return

                    ' Commas become dots so both decimal separators parse. Unparsable text adds
                    ' nothing.
                    Dim parsed As Boolean = Single.TryParse(risp.Replace(",", "."), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, distanza)
                    ' `Contains` compares exact `Single` values, so only an identical value counts
                    ' as a duplicate.
                    If parsed AndAlso Not RiferimentiOrizzontali.Contains(distanza) Then RiferimentiOrizzontali.Add(distanza)

                End If
            Else
                Dim found As Integer
                For found = 0 To RiferimentiVerticali.Count - 1
                    If (Math.Abs(_Cad.xToPix(RiferimentiVerticali(found)) - e.X) < _Cad.TollerancePixel) Then Exit For
                Next
                If found < RiferimentiVerticali.Count Then
                    RiferimentiVerticali.RemoveAt(found)
                Else
                    Dim distanza As Single = 0
                    Dim risp As String = InputBox("Riferimento verticale", "Distanza dal bordo visibile", Math.Round(_Cad.xPixToPt(e.X), 2))
                    If (String.IsNullOrWhiteSpace(risp)) Then Return

                    Dim parsed As Boolean = Single.TryParse(risp.Replace(",", "."), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, distanza)
                    If parsed AndAlso Not RiferimentiVerticali.Contains(distanza) Then RiferimentiVerticali.Add(distanza)
                End If
            End If
            ' Redrawing right away shows the added or removed line.
            _Cad.DrawAll()
        End If
    End Sub

    ''' <summary>
    ''' A linear scan with a strict less-than keeps the earlier, larger candidate on ties. Values
    ''' beyond the range snap to the largest or smallest step. With factor 1, 4 maps to 5 (distance
    ''' 1) rather than 3 (distance 1, found later).
    ''' </summary>
    Public Function RoundToNearestMultiple(value As Double) As Double
        Dim nearest As Double = _Steps(0)
        Dim minDist As Double = Math.Abs(value - _Steps(0))
        For Each stepValue In _Steps
            Dim distance As Double = Math.Abs(value - stepValue)
            If distance < minDist Then
                minDist = distance
                nearest = stepValue
            End If

        Next

        Return nearest
    End Function

    ''' <summary>
    ''' The loop starts one step below the first multiple of `D` at or above `A`, so a partly
    ''' visible step before `A` is included. Example: A=37, B=200, D=50 gives 0, 50, 100, 150, 200.
    ''' `D` must be positive for the loop to advance.
    ''' </summary>
    Public Function GetNumbersBetween(A As Double, B As Double, D As Double) As List(Of Double)
        Dim numbers As New List(Of Double)
        For i As Double = Math.Ceiling(A / D) * D - D To B Step D
            If i >= A - D Then
                numbers.Add(i)
            End If
        Next
        Return numbers
    End Function

    ''' <summary>
    ''' True anywhere in either band, including the corner square.
    ''' </summary>
    Friend Function IsPointOnRuler(ByVal p As Point) As Boolean
        If p.X < _Spessore Then
            Return True
        End If
        If p.Y < _Spessore Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds without redrawing; the line appears on the next `DrawGrid`.
    ''' `AggiungiRiferimentoOrizzontale` below behaves the same way.
    ''' </summary>
    Public Sub AggiungiRiferimentoVerticale(value As Single)
        If Not RiferimentiVerticali.Contains(value) Then RiferimentiVerticali.Add(value)
    End Sub

    Public Sub AggiungiRiferimentoOrizzontale(value As Single)
        If Not RiferimentiOrizzontali.Contains(value) Then RiferimentiOrizzontali.Add(value)
    End Sub

    ''' <summary>
    ''' Each axis snaps on its own to the nearest drawn column and row, and ties keep the earlier
    ''' entry. Example: p=(47,12) with columns 25 and 50 and rows 0 and 25 gives (50,0), because 12
    ''' is closer to 0 than to 25.
    ''' </summary>
    Public Function GetNearestNode(p As PointF) As PointF
        If Me.ColonneRiga.Count = 0 OrElse Me.RigheColonna.Count = 0 Then Return p
        Dim mindist As Single = Single.MaxValue
        Dim foundX As Single = Single.MaxValue
        Dim foundY As Single = Single.MaxValue
        For Each d As Single In Me.ColonneRiga
            If Math.Abs(p.X - d) < mindist Then
                mindist = Math.Abs(p.X - d)
                foundX = d
            End If
        Next
        mindist = Single.MaxValue
        For Each d As Single In Me.RigheColonna
            If Math.Abs(p.Y - d) < mindist Then
                mindist = Math.Abs(p.Y - d)
                foundY = d
            End If
        Next
        ' With non-empty lists both values are always found, so this only falls back to `p` in
        ' unusual cases such as a NaN coordinate.
        If foundX < Single.MaxValue AndAlso foundY < Single.MaxValue Then Return New PointF(foundX, foundY)
        Return p
    End Function

End Class
