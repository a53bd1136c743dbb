Namespace DormeToCad
''' <summary>
''' One shared cache for every hatch, keyed by the file path or by the content text, so both kinds
''' of key live in the same dictionary. Entries are never removed, and there is no locking, so calls
''' must come from one thread at a time.
''' </summary>
Public Class HatchPattern
    Private Shared ReadOnly _patterns As Dictionary(Of String, PatternEntry) = New Dictionary(Of String, PatternEntry)()

    Public Shared Function PatternFromFile(ByVal fileName As String, Optional ByVal angle As Single = 0, Optional ByVal lineColor As Color = Nothing, Optional ByVal backColor As Color = Nothing, Optional ByVal factor As Single = 1.0F) As TextureBrush
        Dim tb As TextureBrush = GetPatternFromFile(fileName, angle, lineColor, backColor, factor)
        ' The tile is always drawn unrotated, and CreateBrush returns a new brush on every call,
        ' so the angle has to be applied to each returned brush. The caller owns that brush and
        ' disposes it.
        If angle <> 0 Then tb.RotateTransform(angle)
        Return tb
    End Function

    Public Shared Function PatternFromHatchContent(ByVal patternContent As String, Optional ByVal angle As Single = 0, Optional ByVal lineColor As Color = Nothing, Optional ByVal backColor As Color = Nothing, Optional ByVal factor As Single = 1.0F) As TextureBrush
        Dim tb As TextureBrush = GetPatternFromContent(patternContent, angle, lineColor, backColor, factor)
        If angle <> 0 Then tb.RotateTransform(angle)
        Return tb
    End Function

    Private Shared Function GetPatternFromFile(ByVal fileName As String, Optional ByVal angle As Single = 0, Optional ByVal lineColor As Color = Nothing, Optional ByVal backColor As Color = Nothing, Optional ByVal factor As Single = 1.0F) As TextureBrush

        If Not _patterns.ContainsKey(fileName) Then

            ' The constructor runs before Add, so a missing file, a non-positive factor or a bad
            ' number throws without leaving an entry behind.
            _patterns.Add(fileName, New PatternEntry(fileName, angle, lineColor, backColor, factor, False))
        Else
            ' An exact match on all four settings reuses the cached tile. Any difference redraws
            ' it, and only a change of factor resizes the bitmap.
            If Not (angle <> _patterns(fileName).Angle OrElse lineColor <> _patterns(fileName).LineColor OrElse backColor <> _patterns(fileName).BackColor OrElse factor <> _patterns(fileName).Scale) Then
                Return _patterns(fileName).CreateBrush()
            End If
            _patterns(fileName).Update(angle, lineColor, backColor, factor)
        End If

        Return _patterns(fileName).CreateBrush()
    End Function

    ''' <summary>
    ''' Here patternContent holds the pattern text itself, which also serves as the cache key.
    ''' </summary>
    Private Shared Function GetPatternFromContent(ByVal patternContent As String, Optional ByVal angle As Single = 0, Optional ByVal lineColor As Color = Nothing, Optional ByVal backColor As Color = Nothing, Optional ByVal factor As Single = 1.0F) As TextureBrush

        If Not _patterns.ContainsKey(patternContent) Then
            _patterns.Add(patternContent, New PatternEntry(patternContent, angle, lineColor, backColor, factor, True))
        Else
            If Not (angle <> _patterns(patternContent).Angle OrElse lineColor <> _patterns(patternContent).LineColor OrElse backColor <> _patterns(patternContent).BackColor OrElse factor <> _patterns(patternContent).Scale) Then
                Return _patterns(patternContent).CreateBrush()
            End If
            _patterns(patternContent).Update(angle, lineColor, backColor, factor)
        End If

        Return _patterns(patternContent).CreateBrush()
    End Function

    '''<summary>
    '''Holds a parsed hatch pattern and its texture
    '''</summary>
    Private Class PatternEntry

        Private _source As String
        Private _lineColor As Color
        Private _backColor As Color
        Private _scale As Single
        Private _angle As Single
        Private _tile As Bitmap
        Private _spaceScale As Single
        Private _patternSize As SizeF
        Private _lineLength As Single
        Private _maxRepeat As Integer
        Private _loadAsContent As Boolean
        Private ReadOnly _lines As List(Of Single())

        ''' <summary>
        ''' The constructor parses the definition and draws the tile straight away, so every entry
        ''' in the cache already has a usable bitmap.
        ''' </summary>
        Public Sub New(ByVal fileName As String, Optional ByVal angle As Single = 0, Optional ByVal lineColor As Color = Nothing, Optional ByVal backColor As Color = Nothing, Optional ByVal factor As Single = 1.0F, Optional ByVal loadAsContent As Boolean = False)
            ' set the pattern scale factor to 1
            _spaceScale = 1.0F
            ' set the maximum repeat count to 10
            _maxRepeat = 10
            ' create a new line list
            _lines = New List(Of Single())()
            ' check if the filename is valid
            If fileName Is Nothing OrElse (Not loadAsContent AndAlso Not IO.File.Exists(fileName)) Then Throw New ArgumentException(fileName & ResourceStrings.a(5226))
            ' check if the factor is positive
            If factor <= 0 Then Throw New ArgumentException(ResourceStrings.a(6112))

            ' set the filename
            _source = fileName

            ' set the base angle
            _angle = angle

            ' set the factor
            _scale = factor

            ' set the line color if valid
            If lineColor = Nothing Then
                ' Color is a structure, so Nothing is the empty colour. Passing it gets black
                ' lines on a white background.
                _lineColor = Color.Black
            Else
                _lineColor = lineColor
            End If
            ' set the back color if valid
            If backColor = Nothing Then
                _backColor = Color.White
            Else
                _backColor = backColor
            End If

            ' set the content load type
            _loadAsContent = loadAsContent
            ' populate the elements list
            LoadDefinition()
            ' create the brush
            BuildTexture()
        End Sub

        Private Sub LoadDefinition()
            If _loadAsContent Then
                LoadFromContent()
            Else
                LoadFromFile()
            End If
        End Sub

        ' used when load from file
        Private Sub LoadFromFile()
            Dim line As String
            Dim fields As Single()
            '' open the reader
            Dim sr As New IO.StreamReader(Source)
            '' read until the end of the stream
            Do While sr.Peek() <> -1
                '' read the current line
                line = sr.ReadLine()
                '' check the current line
                If line.Length <= 0 Then Continue Do
                '' skip lines that start with a marker
                If CStr(line(0)) = ResourceStrings.a(5928) Then Continue Do
                If CStr(line(0)) = ResourceStrings.a(5944) Then Continue Do
                ' Field layout: 0 is the angle in degrees, 1 and 2 are the origin, 3 and 4 are the
                ' step to the next copy along and across the line, and 5 onward are dash lengths.
                ' A positive length is drawn and zero or negative is a gap. Rows with fewer than
                ' five fields are skipped.
                Dim values = Split(line, ResourceStrings.a(5890))
                '' check the length
                If values.Length < 5 Then Continue Do
                '' create the current hatch line
                ReDim fields(values.Length - 1)
                '' read the values
                For i As Integer = 0 To values.Length - 1
                    ' Every field, the angle too, is read with the fixed culture. A value that
                    ' does not parse throws out of the constructor.
                    If i = 0 Then
                        fields(i) = Single.Parse(values(i), New Globalization.CultureInfo(ResourceStrings.a(5892)))
                    Else
                        fields(i) = Single.Parse(values(i), New Globalization.CultureInfo(ResourceStrings.a(5892)))
                    End If
                Next

                '' add to the list
                _lines.Add(fields)
            Loop
            '' close the stream
            sr.Dispose()
        End Sub

        ' used when content is passed
        Private Sub LoadFromContent()
            Dim line As String
            Dim fields As Single()
            '' open the reader
            Dim sr As IO.StringReader = New System.IO.StringReader(Source)
            '' read until the end of the stream
            Do While sr.Peek() <> -1
                '' read the current line
                line = sr.ReadLine()
                '' check the current line
                If line.Length <= 0 Then Continue Do
                '' skip lines that start with a marker
                If CStr(line(0)) = ResourceStrings.a(4441) Then Continue Do
                If CStr(line(0)) = ResourceStrings.a(4771) Then Continue Do
                ' The separator and culture come from different resource entries than the ones
                ' LoadFromFile uses.
                Dim values = Split(line, ResourceStrings.a(7419))
                '' check the length
                If values.Length < 5 Then Continue Do
                '' create the current hatch line
                ReDim fields(values.Length - 1)

                '' read the values
                For i As Integer = 0 To values.Length - 1
                    If i = 0 Then
                        fields(i) = Single.Parse(values(i), New Globalization.CultureInfo(ResourceStrings.a(7371)))
                    Else
                        fields(i) = Single.Parse(values(i), New Globalization.CultureInfo(ResourceStrings.a(7371)))
                    End If
                Next
                '' add to the list
                _lines.Add(fields)
            Loop
            '' close the stream
            sr.Dispose()
        End Sub

        Private Sub BuildTexture()
            '' get the size of the hatch pattern definition
            _patternSize = MeasurePattern()
            Dim width As Single, height As Single, size As Single

            '' set the pattern space scale
            width = _patternSize.Width * _scale
            height = _patternSize.Height * _scale
            size = Math.Max(_patternSize.Height, _patternSize.Width)

            ' This maps the larger side of the pattern to 5 units. For a pattern 0.125 wide and
            ' 0.25 high at factor 1, _spaceScale is 20, giving a 2.5 by 5 tile, which CInt rounds
            ' to 2 by 5 pixels. A size of 0 keeps the scale at 1 and avoids a division by zero.
            If size <> 5 AndAlso size > 0 Then
                _spaceScale = 5.0F / size
                width = _patternSize.Width * _scale * _spaceScale
                height = _patternSize.Height * _scale * _spaceScale
            Else
                _spaceScale = 1.0F
            End If

            '' check the width and height
            Dim iwidth As Integer = CInt(width), iheight As Integer = CInt(height)

            '' set the default values
            If iwidth = 0 Then iwidth = 1
            ' Bitmap rejects a zero dimension, so tiles that round to 0 are clamped to 1. An empty
            ' pattern ends up as a 1 by 1 tile.
            If iheight = 0 Then iheight = 1

            '' create the texture
            _tile = New Bitmap(iwidth, iheight)
            '' set the pattern line length
            _lineLength = size * 2.0F * _spaceScale
            '' draw the pattern definition
            DrawPattern()
        End Sub

        ''' <summary>
        ''' This returns the widest horizontal and vertical reach of any dash period or repeat
        ''' offset, in pattern units. For angle 0, offsets 0 and 0.25, and dashes 0.125 and -0.125,
        ''' both width and height come out as 0.25. Rows with exactly five fields are continuous
        ''' lines and are measured by their offsets only.
        ''' </summary>
        Private Function MeasurePattern() As SizeF
            Dim maxX As Single, maxY As Single

            ' get the largest pattern size
            For Each line In _lines

                Dim rad = CSng(line(0) * Math.PI / 180)
                Dim sn = CSng(Math.Sin(rad)), cs = CSng(Math.Cos(rad))
                Dim period = 0.0F
                Dim dx = 0.0F
                Dim dy = 0.0F

                '' check the line length
                If line.Length > 5 Then
                    ' calculate the space factor
                    For current As Integer = 5 To line.Length - 1
                        ' Gaps count by absolute value, so period is the full length of one dash
                        ' period.
                        period += Math.Abs(line(current))
                    Next

                    If period > 0 Then

                        ' get the current position
                        dx += period * cs
                        dy += period * sn
                        If dx > maxX Then maxX = dx
                        If dy > maxY Then maxY = dy
                    End If
                End If

                ' obtain the current pattern size
                dx = Math.Abs(line(3) * cs)
                dy = Math.Abs(line(3) * sn)
                If dx > maxX Then maxX = dx
                If dy > maxY Then maxY = dy
                ' Field 4 is measured across the line, hence the extra 90 degrees.
                dx = CSng(Math.Abs(line(4) * Math.Cos(rad + Math.PI / 2)))
                dy = CSng(Math.Abs(line(4) * Math.Sin(rad + Math.PI / 2)))

                If dx > maxX Then
                    maxX = dx
                End If

                If dy > maxY Then maxY = dy
            Next

            Return New SizeF(GeoMath.DistanceSingle(0.0F, 0.0F, maxX, 0.0F), GeoMath.DistanceSingle(0.0F, 0.0F, 0.0F, maxY))
        End Function

        Private Sub DrawPattern()

            '' fill with the line color if the pattern width and height are 1
            If _tile.Width = 1 AndAlso _tile.Height = 1 Then

                Using gLineColor = Graphics.FromImage(_tile)
                    ' A 1 by 1 tile cannot show lines, so it becomes a solid fill in the line
                    ' colour rather than the background.
                    gLineColor.Clear(LineColor)
                End Using
            Else
                Using g = Graphics.FromImage(_tile)
                    g.Clear(BackColor)
                    ' Flip Y and move the origin to the bottom row, so pattern y grows upward. A
                    ' point at y = 0 lands on pixel row Height - 1.
                    g.ScaleTransform(1.0F, -1.0F)
                    g.TranslateTransform(0.0F, -CSng(_tile.Height) + 1.0F)
                    g.ScaleTransform(_scale, _scale)
                    ' The graphics are scaled by _scale, so dividing the pen width keeps strokes
                    ' one pixel wide.
                    Using pen As New Pen(LineColor, 1.0F / _scale)
                        For Each line In _lines
                            ' Copies are stepped both forward and backward from the line origin,
                            ' and the origin copy is drawn in both passes.
                            DrawPatternLine(line, pen, g, False)
                            DrawPatternLine(line, pen, g, True)
                        Next
                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Save and Restore keep this line's translate and rotate from leaking into the next line
        ''' of the pattern.
        ''' </summary>
        Private Sub DrawPatternLine(ByVal line As Single(), ByVal pen As Pen, ByVal g As Graphics, ByVal reversed As Boolean)
            ' get the current state
            Dim state As Drawing2D.GraphicsState = g.Save()

            ' translate to the current point
            g.TranslateTransform(line(1) * _spaceScale, line(2) * _spaceScale)

            ' rotate to the current angle
            g.RotateTransform(line(0))

            Dim len As Integer
            Dim offset As Single
            Dim count As Integer = 0
            Dim tileIndex As Integer = -1
            Do

                tileIndex += 1

                ' check the current number of values
                If line.Length = 5 Then

                    '' draw the current line
                    g.DrawLine(pen, 0.0F, 0.0F, _lineLength, 0.0F)

                Else
                    ' reset the values
                    len = 0
                    offset = 0.0F
                    count = 0
                    ' loop through the line's values
                    Do While Math.Abs(offset) <= _lineLength AndAlso count < _maxRepeat
                        count += 1
                        For i As Integer = 5 To line.Length - 1
                            ' if the current line length is positive, draw the line
                            ' otherwise just move to it
                            If line(i) > 0 Then

                                '' draw the current line
                                g.DrawLine(pen, offset, 0.0F, offset + line(i) * _spaceScale, 0.0F)
                                ' update the current offset
                                offset += line(i) * _spaceScale
                            Else
                                ' A negative value is a gap, so subtracting it moves forward, and
                                ' a zero moves nothing.
                                offset -= line(i) * _spaceScale
                            End If

                            ' update the total length
                            len += 1
                        Next
                    Loop

                    ' reset the values
                    len = 0
                    offset = 0.0F
                    count = 0
                    ' loop through the line's values in reverse
                    Do While Math.Abs(offset) <= _lineLength AndAlso count < _maxRepeat
                        count += 1
                        ' Walking the dashes in reverse continues the same period backward. Dashes
                        ' 3 and -2 draw from 0 to 3 and 5 to 8 forward, and from -2 to -5 in
                        ' reverse.
                        For j As Integer = line.Length - 1 To 5 Step -1
                            ' if the current line length is positive, draw the line
                            ' otherwise just move to it
                            If line(j) > 0 Then

                                '' draw the current line
                                g.DrawLine(pen, offset, 0.0F, offset - line(j) * _spaceScale, 0.0F)
                                ' update the current offset
                                offset -= line(j) * _spaceScale
                            Else
                                offset += line(j) * _spaceScale
                            End If

                            ' update the total length
                            len += 1
                        Next
                    Loop
                End If

                ' After the rotation, field 3 steps along the line and field 4 steps across it.
                If reversed Then

                    ' translate to the previous tile
                    g.TranslateTransform(-line(3) * _spaceScale, -line(4) * _spaceScale)
                Else

                    ' translate to the next tile
                    g.TranslateTransform(line(3) * _spaceScale, line(4) * _spaceScale)
                End If

                ' keep drawing the pattern if valid
            Loop While IsTileVisible(line, _patternSize, tileIndex, reversed)

            ' restore the graphics state
            g.Restore(state)
        End Sub

        ''' <summary>
        ''' This tests whether copy ti, in unscaled pattern units, still reaches a box spanning the
        ''' pattern size plus 1 on each side of the origin. At most 12 copies are drawn per
        ''' direction, because index 11 is the last one drawn.
        ''' </summary>
        Private Function IsTileVisible(ByVal line As Single(), ByVal windowSize As SizeF, ByVal ti As Integer, ByVal invert As Boolean) As Boolean
            Dim pointx As Single, pointy As Single
            Dim sinBase As Single, cosBase As Single

            '' check the current tile
            If ti > _maxRepeat Then Return False

            ' calculate the real point
            If ti > 0 Then

                Dim rad = CSng(line(0) * Math.PI / 180)
                sinBase = CSng(Math.Sin(rad))
                cosBase = CSng(Math.Cos(rad))
                Dim sinOfs = CSng(Math.Sin(rad + Math.PI / 2)), cosOfs = CSng(Math.Cos(rad + Math.PI / 2))

                pointx = line(1) + (line(3) * cosBase * ti) + (line(4) * cosOfs * ti)
                pointy = line(2) + (line(3) * sinBase * ti) + (line(4) * sinOfs * ti)
            Else
                ' For ti = 0 the sine and cosine stay 0, so only the line origin itself is tested.
                pointx = line(1)
                pointy = line(2)
            End If
            ' generate the current point
            Dim current As PointF

            current = New PointF(pointx, pointy)
            ' generate the step factor
            Dim stepSize As Single

            ' This undoes _spaceScale so the step is twice the larger pattern side in pattern
            ' units, 0.5 in the example above.
            stepSize = _lineLength / _spaceScale
            ' offset the current point one step in the direction of the pattern
            Dim newPoint As PointF = New PointF(current.X + (stepSize * cosBase), current.Y + (stepSize * sinBase))

            ' check the tile space against the required one
            Return GeoMath.SegmentIntersectsRect(current, newPoint, New RectangleF(-windowSize.Width - 1.0F, -windowSize.Height - 1.0F, (windowSize.Width * 2.0F) + 2.0F, (windowSize.Height * 2.0F) + 2.0F))
        End Function

        '''<summary>
        '''Updates the pattern settings and redraws the texture
        '''</summary>
        Public Sub Update(ByVal angle As Single, ByVal lineColor As Color, ByVal backColor As Color, ByVal factor As Single)

            ' set the new line color; the empty colour gets black, as in the constructor
            _lineColor = If(lineColor = Nothing, Color.Black, lineColor)
            ' set the new back color; the empty colour gets white
            _backColor = If(backColor = Nothing, Color.White, backColor)
            ' set the new angle
            _angle = angle

            ' rebuild the texture if the factor changed
            If _scale <> factor Then
                ' set the new factor
                _scale = factor
                ' The new factor changes the pixel size, so the old bitmap is released and
                ' BuildTexture replaces it.
                _tile.Dispose()
                _tile = Nothing
                ' generate the pattern
                BuildTexture()
            End If
            ' update the texture
            DrawPattern()
        End Sub

        ' return a new texture brush
        Friend Function CreateBrush() As TextureBrush
            ' Every call returns a new brush over the cached tile.
            Return New TextureBrush(_tile)
        End Function

        Public ReadOnly Property Source() As String
            Get
                Return _source
            End Get
        End Property

        Public ReadOnly Property LineColor() As Color
            Get

                Return _lineColor
            End Get
        End Property

        Public ReadOnly Property BackColor() As Color
            Get
                Return _backColor
            End Get
        End Property

        Public ReadOnly Property Scale() As Single
            Get
                Return _scale
            End Get
        End Property

        Public ReadOnly Property Angle() As Single
            Get
                Return _angle
            End Get
        End Property

        Public ReadOnly Property Tile() As Bitmap
            Get
                Return _tile
            End Get
        End Property
    End Class
End Class
End Namespace
