#Disable Warning IDE1006 ' Naming Styles

''' <summary>
''' Class to build symbols
''' </summary>
''' <remarks></remarks>
Friend Class StrokeFont
    ''' <summary>
    ''' One Glyph per character code, indexed directly by the code. Entries that Costruzione does
    ''' not fill keep Points as Nothing and Advance as 0. GetAdvance turns these into 0, but
    ''' GetPoint and GetPointAt throw on them.
    ''' </summary>
    Private Disegno() As Glyph
    Private Const PI As Double = 3.14159265358979
    ''' <summary>
    ''' Set to True only at the start of Costruzione, which New always calls, and never cleared.
    ''' Every getter guard therefore passes on a constructed instance.
    ''' </summary>
    Private _IsBuilt As Boolean

    ''' <summary>
    ''' Each instance owns its own Disegno array, so every New rebuilds all glyphs from scratch. Two
    ''' StrokeFont objects share no point data, and changing one table cannot affect the other.
    ''' </summary>
    Sub New()
        ' An upper bound of 256 makes slots 0 to 256. The array must exist before Costruzione
        ' writes into it, so this line has to stay above the call.
        ReDim Disegno(256)
        ' Fills the whole table once, writing straight into the Disegno elements created by the
        ' ReDim above.
        Call Costruzione()
    End Sub

    ''' <summary>
    ''' It uses the index of the symbol (CA), 
    ''' and the row shape index of the symbol you want to obtain
    ''' </summary>
    ''' <param name="CA"></param>
    ''' <param name="CB"></param>
    ''' <param name="CX"></param>
    ''' <param name="CY"></param>
    ''' <remarks></remarks>
    Public Sub GetPoint(CA As Integer, CB As Integer, ByRef CX As Single, ByRef CY As Single)
        ' No bounds are checked. CA must be 0 to 256 and CB 1 to GetAdvance(CA). An index outside
        ' the array throws IndexOutOfRangeException. A code that was never built throws
        ' NullReferenceException, because its Points is Nothing. CB = 0 is accepted and gives
        ' (0,0), the unused slot. If the flag were False, CX and CY would keep the values the
        ' caller passed in.
        If _IsBuilt Then
            ' Both coordinates come from the same stored point. Example: GetPoint(36, 19, x, y)
            ' sets x to 60 and y to 20. That is one end of glyph 36's long vertical stroke, whose
            ' partner, point 20, is (60,160).
            CX = Disegno(CA).Points(CB).X
            CY = Disegno(CA).Points(CB).Y
        End If
    End Sub

    ''' <summary>
    ''' Given the index of the symbol (CA), returns the vertex of the symbol you want to obtain
    ''' </summary>
    ''' <param name="CA"></param>
    ''' <param name="CB"></param>
    ''' <remarks></remarks>
    Public Function GetPointAt(CA As Integer, CB As Integer) As StrokePoint
        ' Same preconditions and exceptions as GetPoint. If the flag is False the function ends
        ' without Return, so Visual Basic returns the default StrokePoint with X = 0 and Y = 0.
        ' That result looks the same as a real point at the origin. The constructor always sets
        ' the flag, so this path is not taken on a built instance.
        If _IsBuilt Then
            ' StrokePoint is a structure, so the caller gets its own copy. Changing the returned
            ' point does not alter the table.
            Dim pt As StrokePoint
            ' The fields are copied one at a time into a fresh local. Example: GetPointAt(65, 4)
            ' returns X = 60, Y = 20. Point 4 ends glyph 65's second pair and point 5 starts its
            ' third pair at the same place, so this is the shared apex of its two slanted strokes.
            pt.X = Disegno(CA).Points(CB).X
            pt.Y = Disegno(CA).Points(CB).Y
            Return pt
        End If
    End Function

    ''' <summary>
    ''' This function determines the size of a symbol.
    ''' </summary>
    ''' <param name="CA">The ID of the symbol due find the size</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAdvance(CA As Integer) As Integer
        ' The range 33 to 249 holds every glyph Costruzione builds. Codes below 33 or above 249
        ' return 0 without touching the table. Or evaluates all three operands, which does no harm
        ' here because none has side effects.
        If Not _IsBuilt Or (CA < 33) Or (CA > 249) Then
            ' Out-of-range codes end here. GetAdvance(32) and GetAdvance(250) both return 0. So
            ' does GetAdvance(256), even though slot 256 exists in the array, because the range
            ' test runs before the table is read.
            GetAdvance = 0
            Exit Function
        End If
        ' CA has passed the 33 to 249 check, so this index is always inside the 0 to 256 array.
        With Disegno(CA)
            ' Only glyph 33 sets a positive Advance, and its value 4 equals its point count, so
            ' the result matches the fallback below. A positive Advance is returned instead of the
            ' point count. A value above UBound(Points) would then not be a valid CB for GetPoint.
            If .Advance > 0 Then
                GetAdvance = .Advance
            ' Codes inside the range that were never built return 0 here because their Points is
            ' still Nothing. Examples are 96, 127 and 129 to 136. A caller that stops at 0 points
            ' draws nothing for them.
            ElseIf .Points Is Nothing Then
                ' Example: GetAdvance(127) passes the range test, finds Advance 0 and Points
                ' Nothing, and returns 0 from this branch. It never reaches UBound, which would
                ' raise an exception on a Nothing array.
                GetAdvance = 0
            Else
                ' UBound returns the highest index. Slot 0 of every glyph is never written, so
                ' this equals the number of stored points, not a width in drawing units. Glyph 36
                ' is sized with ReDim Points(20), so this returns 20: twenty points making ten
                ' segments.
                GetAdvance = UBound(.Points, 1)
            End If
        End With
    End Function

    ''' <summary>
    ''' It builds the symbols.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Costruzione()
        ' Builds every glyph by hand. All coordinates are whole numbers stored as Single. X always
        ' lies between 20 and 100, and Y lies between 20 and 160 for most glyphs. Codes 44, 59,
        ' 106 and others reach Y 180, and 95, 103, 112, 113, 121 and 231 reach Y 200. Where one
        ' stroke runs through several segments, the shared point is stored twice: in glyph 36,
        ' points 2 and 3 are both (80,140). The flag is set first, although nothing reads it until
        ' the constructor has returned.
        _IsBuilt = True
        'Qui disegno il simbolo
        Disegno(33).Advance = 4
        ' Every glyph uses the same layout. ReDim Points(N) makes slots 0 to N, and slot 0 is
        ' never written, so it stays at (0,0). Points 1 to N are read in pairs, (1,2), (3,4) and
        ' so on, and each pair is one line segment. N must stay even or the last point has no
        ' partner. Here the two pairs are two separate strokes, with a gap between Y 120 and Y
        ' 140.
        ReDim Disegno(33).Points(4)
        Disegno(33).Points(1).X = 60
        Disegno(33).Points(1).Y = 20
        Disegno(33).Points(2).X = 60
        Disegno(33).Points(2).Y = 120
        ' Points 3 and 4 form a 20-unit stroke from Y 140 to Y 160, the same span as glyph 58's
        ' second pair. The first pair covers 100 units, from Y 20 to Y 120.
        Disegno(33).Points(3).X = 60
        Disegno(33).Points(3).Y = 140
        Disegno(33).Points(4).X = 60
        Disegno(33).Points(4).Y = 160
        ' Two parallel slanted strokes, (50,20)-(40,50) and (70,20)-(60,50). Each spans 10 in X
        ' and 30 in Y, both lie between Y 20 and Y 50, and they are 20 units apart in X.
        ReDim Disegno(34).Points(4)
        Disegno(34).Points(1).X = 50
        Disegno(34).Points(1).Y = 20
        Disegno(34).Points(2).X = 40
        Disegno(34).Points(2).Y = 50
        Disegno(34).Points(3).X = 70
        Disegno(34).Points(3).Y = 20
        Disegno(34).Points(4).X = 60
        Disegno(34).Points(4).Y = 50
        ' Four independent segments. Two verticals at X 40 and X 80 run the full height from Y 20
        ' to 160, and two horizontals at Y 60 and Y 120 run the full width from X 20 to 100. They
        ' cross at four places, but no point is stored at any crossing because each pair stands
        ' alone.
        ReDim Disegno(35).Points(8)
        Disegno(35).Points(1).X = 40
        Disegno(35).Points(1).Y = 20
        Disegno(35).Points(2).X = 40
        Disegno(35).Points(2).Y = 160
        Disegno(35).Points(3).X = 80
        Disegno(35).Points(3).Y = 20
        Disegno(35).Points(4).X = 80
        Disegno(35).Points(4).Y = 160
        Disegno(35).Points(5).X = 20
        Disegno(35).Points(5).Y = 60
        Disegno(35).Points(6).X = 100
        Disegno(35).Points(6).Y = 60
        Disegno(35).Points(7).X = 20
        Disegno(35).Points(7).Y = 120
        Disegno(35).Points(8).X = 100
        Disegno(35).Points(8).Y = 120
        ' Pairs 1 to 9 form one connected zig-zag from (20,140) to (100,40), with each pair
        ' starting where the previous one ended. Pair 10 is a separate vertical from (60,20) to
        ' (60,160) that crosses the whole chain.
        ReDim Disegno(36).Points(20)
        Disegno(36).Points(1).X = 20
        Disegno(36).Points(1).Y = 140
        Disegno(36).Points(2).X = 80
        Disegno(36).Points(2).Y = 140
        Disegno(36).Points(3).X = 80
        Disegno(36).Points(3).Y = 140
        Disegno(36).Points(4).X = 100
        Disegno(36).Points(4).Y = 120
        Disegno(36).Points(5).X = 100
        Disegno(36).Points(5).Y = 120
        Disegno(36).Points(6).X = 100
        Disegno(36).Points(6).Y = 110
        Disegno(36).Points(7).X = 100
        Disegno(36).Points(7).Y = 110
        Disegno(36).Points(8).X = 80
        Disegno(36).Points(8).Y = 90
        Disegno(36).Points(9).X = 80
        Disegno(36).Points(9).Y = 90
        Disegno(36).Points(10).X = 40
        Disegno(36).Points(10).Y = 90
        Disegno(36).Points(11).X = 40
        Disegno(36).Points(11).Y = 90
        Disegno(36).Points(12).X = 20
        Disegno(36).Points(12).Y = 70
        Disegno(36).Points(13).X = 20
        Disegno(36).Points(13).Y = 70
        Disegno(36).Points(14).X = 20
        Disegno(36).Points(14).Y = 60
        Disegno(36).Points(15).X = 20
        Disegno(36).Points(15).Y = 60
        Disegno(36).Points(16).X = 40
        Disegno(36).Points(16).Y = 40
        Disegno(36).Points(17).X = 40
        Disegno(36).Points(17).Y = 40
        Disegno(36).Points(18).X = 100
        Disegno(36).Points(18).Y = 40
        Disegno(36).Points(19).X = 60
        Disegno(36).Points(19).Y = 20
        Disegno(36).Points(20).X = 60
        Disegno(36).Points(20).Y = 160
        ' Three groups. Pairs 1 to 4 close a 20-unit square with corners (20,20) and (40,40). Pair
        ' 5 is the long diagonal from (100,20) to (20,160). Pairs 6 to 9 close a second 20-unit
        ' square with corners (80,140) and (100,160). Glyph 137 repeats both squares and the
        ' diagonal, with the diagonal stored in the opposite direction.
        ReDim Disegno(37).Points(18)
        Disegno(37).Points(1).X = 20
        Disegno(37).Points(1).Y = 20
        Disegno(37).Points(2).X = 40
        Disegno(37).Points(2).Y = 20
        Disegno(37).Points(3).X = 40
        Disegno(37).Points(3).Y = 20
        Disegno(37).Points(4).X = 40
        Disegno(37).Points(4).Y = 40
        Disegno(37).Points(5).X = 40
        Disegno(37).Points(5).Y = 40
        Disegno(37).Points(6).X = 20
        Disegno(37).Points(6).Y = 40
        Disegno(37).Points(7).X = 20
        Disegno(37).Points(7).Y = 40
        Disegno(37).Points(8).X = 20
        Disegno(37).Points(8).Y = 20
        Disegno(37).Points(9).X = 100
        Disegno(37).Points(9).Y = 20
        Disegno(37).Points(10).X = 20
        Disegno(37).Points(10).Y = 160
        Disegno(37).Points(11).X = 100
        Disegno(37).Points(11).Y = 160
        Disegno(37).Points(12).X = 100
        Disegno(37).Points(12).Y = 140
        Disegno(37).Points(13).X = 100
        Disegno(37).Points(13).Y = 140
        Disegno(37).Points(14).X = 80
        Disegno(37).Points(14).Y = 140
        Disegno(37).Points(15).X = 80
        Disegno(37).Points(15).Y = 140
        Disegno(37).Points(16).X = 80
        Disegno(37).Points(16).Y = 160
        Disegno(37).Points(17).X = 80
        Disegno(37).Points(17).Y = 160
        Disegno(37).Points(18).X = 100
        Disegno(37).Points(18).Y = 160
        ' Eleven segments. Pair 1 is a long diagonal from (100,160) to (20,80). Pair 8, from
        ' (20,120) to (70,70), slopes the other way and crosses it at (40,100). Pairs 5 and 6 both
        ' lie on X 20, covering Y 120 to 140 and Y 40 to 80. Pairs 8 to 11 run from (20,120)
        ' through (70,70), (70,40) and (50,20) to end at (40,20).
        ReDim Disegno(38).Points(22)
        Disegno(38).Points(1).X = 100
        Disegno(38).Points(1).Y = 160
        Disegno(38).Points(2).X = 20
        Disegno(38).Points(2).Y = 80
        Disegno(38).Points(3).X = 70
        Disegno(38).Points(3).Y = 160
        Disegno(38).Points(4).X = 100
        Disegno(38).Points(4).Y = 130
        Disegno(38).Points(5).X = 70
        Disegno(38).Points(5).Y = 160
        Disegno(38).Points(6).X = 40
        Disegno(38).Points(6).Y = 160
        Disegno(38).Points(7).X = 40
        Disegno(38).Points(7).Y = 160
        Disegno(38).Points(8).X = 20
        Disegno(38).Points(8).Y = 140
        Disegno(38).Points(9).X = 20
        Disegno(38).Points(9).Y = 140
        Disegno(38).Points(10).X = 20
        Disegno(38).Points(10).Y = 120
        Disegno(38).Points(11).X = 20
        Disegno(38).Points(11).Y = 80
        Disegno(38).Points(12).X = 20
        Disegno(38).Points(12).Y = 40
        Disegno(38).Points(13).X = 20
        Disegno(38).Points(13).Y = 40
        Disegno(38).Points(14).X = 40
        Disegno(38).Points(14).Y = 20
        Disegno(38).Points(15).X = 20
        Disegno(38).Points(15).Y = 120
        Disegno(38).Points(16).X = 70
        Disegno(38).Points(16).Y = 70
        Disegno(38).Points(17).X = 70
        Disegno(38).Points(17).Y = 70
        Disegno(38).Points(18).X = 70
        Disegno(38).Points(18).Y = 40
        Disegno(38).Points(19).X = 70
        Disegno(38).Points(19).Y = 40
        Disegno(38).Points(20).X = 50
        Disegno(38).Points(20).Y = 20
        Disegno(38).Points(21).X = 50
        Disegno(38).Points(21).Y = 20
        Disegno(38).Points(22).X = 40
        Disegno(38).Points(22).Y = 20
        ' The single pair is a 30-unit vertical at X 60 from Y 20 to Y 50. It matches the second
        ' pair of glyph 105 exactly and is stored again as a separate copy.
        ReDim Disegno(39).Points(2)
        Disegno(39).Points(1).X = 60
        Disegno(39).Points(1).Y = 20
        Disegno(39).Points(2).X = 60
        Disegno(39).Points(2).Y = 50
        ' Three segments forming one open bracket: two 30-by-30 diagonals, from (70,160) to
        ' (40,130) and from (70,20) to (40,50), joined by the vertical (40,50)-(40,130). Glyph 41
        ' holds the mirror image about X 60, where each X becomes 120 minus X.
        ReDim Disegno(40).Points(6)
        Disegno(40).Points(1).X = 70
        Disegno(40).Points(1).Y = 160
        Disegno(40).Points(2).X = 40
        Disegno(40).Points(2).Y = 130
        Disegno(40).Points(3).X = 70
        Disegno(40).Points(3).Y = 20
        Disegno(40).Points(4).X = 40
        Disegno(40).Points(4).Y = 50
        Disegno(40).Points(5).X = 40
        Disegno(40).Points(5).Y = 50
        Disegno(40).Points(6).X = 40
        Disegno(40).Points(6).Y = 130
        ' This is the mirror of glyph 40. Mapping X to 120 - X sends 40's first pair
        ' (70,160)-(40,130) to (50,160)-(80,130), which is pair 2 here. The pairs are stored in a
        ' different order from 40, so the mirror holds for the set of segments, not index by
        ' index.
        ReDim Disegno(41).Points(6)
        Disegno(41).Points(1).X = 50
        Disegno(41).Points(1).Y = 20
        Disegno(41).Points(2).X = 80
        Disegno(41).Points(2).Y = 50
        Disegno(41).Points(3).X = 50
        Disegno(41).Points(3).Y = 160
        Disegno(41).Points(4).X = 80
        Disegno(41).Points(4).Y = 130
        Disegno(41).Points(5).X = 80
        Disegno(41).Points(5).Y = 130
        Disegno(41).Points(6).X = 80
        Disegno(41).Points(6).Y = 50
        ' Four segments that all cross at (60,90): the horizontal at Y 90, a vertical from Y 50 to
        ' 130, and the diagonals (20,50)-(100,130) and (100,50)-(20,130). Every end lies 40 units
        ' from (60,90) in X, in Y or in both, so each stroke is centred on that point.
        ReDim Disegno(42).Points(8)
        Disegno(42).Points(1).X = 20
        Disegno(42).Points(1).Y = 90
        Disegno(42).Points(2).X = 100
        Disegno(42).Points(2).Y = 90
        Disegno(42).Points(3).X = 60
        Disegno(42).Points(3).Y = 50
        Disegno(42).Points(4).X = 60
        Disegno(42).Points(4).Y = 130
        Disegno(42).Points(5).X = 20
        Disegno(42).Points(5).Y = 50
        Disegno(42).Points(6).X = 100
        Disegno(42).Points(6).Y = 130
        Disegno(42).Points(7).X = 100
        Disegno(42).Points(7).Y = 50
        Disegno(42).Points(8).X = 20
        Disegno(42).Points(8).Y = 130
        ' The horizontal is the same as glyph 42's first pair. The vertical at X 60 is stored from
        ' Y 130 to Y 50. Both are 80 units long and meet at their midpoints, (60,90).
        ReDim Disegno(43).Points(4)
        Disegno(43).Points(1).X = 20
        Disegno(43).Points(1).Y = 90
        Disegno(43).Points(2).X = 100
        Disegno(43).Points(2).Y = 90
        Disegno(43).Points(3).X = 60
        Disegno(43).Points(3).Y = 130
        Disegno(43).Points(4).X = 60
        Disegno(43).Points(4).Y = 50
        ' Two joined segments: a 20-unit vertical from (60,140) to (60,160), then a diagonal to
        ' (40,180) that spans 20 in each direction and takes this glyph past Y 160. Glyph 59
        ' begins with these same four points.
        ReDim Disegno(44).Points(4)
        Disegno(44).Points(1).X = 60
        Disegno(44).Points(1).Y = 140
        Disegno(44).Points(2).X = 60
        Disegno(44).Points(2).Y = 160
        Disegno(44).Points(3).X = 60
        Disegno(44).Points(3).Y = 160
        Disegno(44).Points(4).X = 40
        Disegno(44).Points(4).Y = 180
        ' The same single segment (20,90)-(100,90) is also stored for code 151 as an independent
        ' copy.
        ReDim Disegno(45).Points(2)
        Disegno(45).Points(1).X = 20
        Disegno(45).Points(1).Y = 90
        Disegno(45).Points(2).X = 100
        Disegno(45).Points(2).Y = 90
        ' A single 20-unit horizontal on Y 160 from X 50 to X 70. It is centred on X 60, the line
        ' that the short strokes of glyphs 58 and 63 lie on.
        ReDim Disegno(46).Points(2)
        Disegno(46).Points(1).X = 50
        Disegno(46).Points(1).Y = 160
        Disegno(46).Points(2).X = 70
        Disegno(46).Points(2).Y = 160
        ' One diagonal from (100,20) to (20,160). Glyph 92 stores the opposite diagonal, from
        ' (20,20) to (100,160). Together the two equal the pair of crossing strokes in glyph 88.
        ReDim Disegno(47).Points(2)
        Disegno(47).Points(1).X = 100
        Disegno(47).Points(1).Y = 20
        Disegno(47).Points(2).X = 20
        Disegno(47).Points(2).Y = 160
        ' Eight segments that close one loop through (20,140), (40,160), (80,160), (100,140),
        ' (100,40), (80,20), (40,20) and (20,40), then back to (20,140). Each corner of the box X
        ' 20 to 100, Y 20 to 160 is cut by a 20-by-20 diagonal, which gives an octagon.
        ReDim Disegno(48).Points(16)
        Disegno(48).Points(1).X = 20
        Disegno(48).Points(1).Y = 140
        Disegno(48).Points(2).X = 40
        Disegno(48).Points(2).Y = 160
        Disegno(48).Points(3).X = 40
        Disegno(48).Points(3).Y = 160
        Disegno(48).Points(4).X = 80
        Disegno(48).Points(4).Y = 160
        Disegno(48).Points(5).X = 80
        Disegno(48).Points(5).Y = 160
        Disegno(48).Points(6).X = 100
        Disegno(48).Points(6).Y = 140
        Disegno(48).Points(7).X = 100
        Disegno(48).Points(7).Y = 140
        Disegno(48).Points(8).X = 100
        Disegno(48).Points(8).Y = 40
        Disegno(48).Points(9).X = 100
        Disegno(48).Points(9).Y = 40
        Disegno(48).Points(10).X = 80
        Disegno(48).Points(10).Y = 20
        Disegno(48).Points(11).X = 80
        Disegno(48).Points(11).Y = 20
        Disegno(48).Points(12).X = 40
        Disegno(48).Points(12).Y = 20
        Disegno(48).Points(13).X = 40
        Disegno(48).Points(13).Y = 20
        Disegno(48).Points(14).X = 20
        Disegno(48).Points(14).Y = 40
        Disegno(48).Points(15).X = 20
        Disegno(48).Points(15).Y = 40
        Disegno(48).Points(16).X = 20
        Disegno(48).Points(16).Y = 140
        ' Three segments: the 140-unit vertical at X 60, a 40-unit horizontal at Y 160 from X 40
        ' to 80, and a short diagonal from (40,40) to (60,20). The diagonal is stored last and
        ' ends on the point where pair 1 starts.
        ReDim Disegno(49).Points(6)
        Disegno(49).Points(1).X = 60
        Disegno(49).Points(1).Y = 20
        Disegno(49).Points(2).X = 60
        Disegno(49).Points(2).Y = 160
        Disegno(49).Points(3).X = 40
        Disegno(49).Points(3).Y = 160
        Disegno(49).Points(4).X = 80
        Disegno(49).Points(4).Y = 160
        Disegno(49).Points(5).X = 40
        Disegno(49).Points(5).Y = 40
        Disegno(49).Points(6).X = 60
        Disegno(49).Points(6).Y = 20
        ' Nine segments in one unbroken chain from (20,40) to (100,160), with each pair starting
        ' at the previous pair's end. The first four pairs, up to (100,70), are identical to the
        ' first four of glyphs 51, 56 and 63.
        ReDim Disegno(50).Points(18)
        Disegno(50).Points(1).X = 20
        Disegno(50).Points(1).Y = 40
        Disegno(50).Points(2).X = 40
        Disegno(50).Points(2).Y = 20
        Disegno(50).Points(3).X = 40
        Disegno(50).Points(3).Y = 20
        Disegno(50).Points(4).X = 80
        Disegno(50).Points(4).Y = 20
        Disegno(50).Points(5).X = 80
        Disegno(50).Points(5).Y = 20
        Disegno(50).Points(6).X = 100
        Disegno(50).Points(6).Y = 40
        Disegno(50).Points(7).X = 100
        Disegno(50).Points(7).Y = 40
        Disegno(50).Points(8).X = 100
        Disegno(50).Points(8).Y = 70
        Disegno(50).Points(9).X = 100
        Disegno(50).Points(9).Y = 70
        Disegno(50).Points(10).X = 80
        Disegno(50).Points(10).Y = 90
        Disegno(50).Points(11).X = 80
        Disegno(50).Points(11).Y = 90
        Disegno(50).Points(12).X = 40
        Disegno(50).Points(12).Y = 90
        Disegno(50).Points(13).X = 40
        Disegno(50).Points(13).Y = 90
        Disegno(50).Points(14).X = 20
        Disegno(50).Points(14).Y = 110
        Disegno(50).Points(15).X = 20
        Disegno(50).Points(15).Y = 110
        Disegno(50).Points(16).X = 20
        Disegno(50).Points(16).Y = 160
        Disegno(50).Points(17).X = 20
        Disegno(50).Points(17).Y = 160
        Disegno(50).Points(18).X = 100
        Disegno(50).Points(18).Y = 160
        ' Eleven segments. Pairs 1 to 10 run as one chain from (20,40) round the X 100 side to
        ' (20,140), passing (80,90) between pairs 5 and 6. Pair 11 is a separate horizontal from
        ' (80,90) to (40,90).
        ReDim Disegno(51).Points(22)
        Disegno(51).Points(1).X = 20
        Disegno(51).Points(1).Y = 40
        Disegno(51).Points(2).X = 40
        Disegno(51).Points(2).Y = 20
        Disegno(51).Points(3).X = 40
        Disegno(51).Points(3).Y = 20
        Disegno(51).Points(4).X = 80
        Disegno(51).Points(4).Y = 20
        Disegno(51).Points(5).X = 80
        Disegno(51).Points(5).Y = 20
        Disegno(51).Points(6).X = 100
        Disegno(51).Points(6).Y = 40
        Disegno(51).Points(7).X = 100
        Disegno(51).Points(7).Y = 40
        Disegno(51).Points(8).X = 100
        Disegno(51).Points(8).Y = 70
        Disegno(51).Points(9).X = 100
        Disegno(51).Points(9).Y = 70
        Disegno(51).Points(10).X = 80
        Disegno(51).Points(10).Y = 90
        Disegno(51).Points(11).X = 80
        Disegno(51).Points(11).Y = 90
        Disegno(51).Points(12).X = 100
        Disegno(51).Points(12).Y = 110
        Disegno(51).Points(13).X = 100
        Disegno(51).Points(13).Y = 110
        Disegno(51).Points(14).X = 100
        Disegno(51).Points(14).Y = 140
        Disegno(51).Points(15).X = 100
        Disegno(51).Points(15).Y = 140
        Disegno(51).Points(16).X = 80
        Disegno(51).Points(16).Y = 160
        Disegno(51).Points(17).X = 80
        Disegno(51).Points(17).Y = 160
        Disegno(51).Points(18).X = 40
        Disegno(51).Points(18).Y = 160
        Disegno(51).Points(19).X = 40
        Disegno(51).Points(19).Y = 160
        Disegno(51).Points(20).X = 20
        Disegno(51).Points(20).Y = 140
        Disegno(51).Points(21).X = 80
        Disegno(51).Points(21).Y = 90
        Disegno(51).Points(22).X = 40
        Disegno(51).Points(22).Y = 90
        ' Three segments in one chain: the horizontal (100,120)-(20,120), a diagonal to (80,20),
        ' and the vertical from there to (80,160). The vertical crosses the horizontal at
        ' (80,120), but no point is stored there.
        ReDim Disegno(52).Points(6)
        Disegno(52).Points(1).X = 100
        Disegno(52).Points(1).Y = 120
        Disegno(52).Points(2).X = 20
        Disegno(52).Points(2).Y = 120
        Disegno(52).Points(3).X = 20
        Disegno(52).Points(3).Y = 120
        Disegno(52).Points(4).X = 80
        Disegno(52).Points(4).Y = 20
        Disegno(52).Points(5).X = 80
        Disegno(52).Points(5).Y = 20
        Disegno(52).Points(6).X = 80
        Disegno(52).Points(6).Y = 160
        ' Eight segments. Pair 1 is the horizontal from (100,20) to (20,20). Pairs 2 to 8 then
        ' chain from (20,140) along Y 160 and up X 100 to (80,80), across to (20,80) and on to
        ' (20,20). Point 2 (20,20) and point 3 (20,140) are not joined, so X 20 has no stroke
        ' between Y 80 and Y 140.
        ReDim Disegno(53).Points(16)
        Disegno(53).Points(1).X = 100
        Disegno(53).Points(1).Y = 20
        Disegno(53).Points(2).X = 20
        Disegno(53).Points(2).Y = 20
        Disegno(53).Points(3).X = 20
        Disegno(53).Points(3).Y = 140
        Disegno(53).Points(4).X = 40
        Disegno(53).Points(4).Y = 160
        Disegno(53).Points(5).X = 40
        Disegno(53).Points(5).Y = 160
        Disegno(53).Points(6).X = 80
        Disegno(53).Points(6).Y = 160
        Disegno(53).Points(7).X = 80
        Disegno(53).Points(7).Y = 160
        Disegno(53).Points(8).X = 100
        Disegno(53).Points(8).Y = 140
        Disegno(53).Points(9).X = 100
        Disegno(53).Points(9).Y = 140
        Disegno(53).Points(10).X = 100
        Disegno(53).Points(10).Y = 100
        Disegno(53).Points(11).X = 100
        Disegno(53).Points(11).Y = 100
        Disegno(53).Points(12).X = 80
        Disegno(53).Points(12).Y = 80
        Disegno(53).Points(13).X = 80
        Disegno(53).Points(13).Y = 80
        Disegno(53).Points(14).X = 20
        Disegno(53).Points(14).Y = 80
        Disegno(53).Points(15).X = 20
        Disegno(53).Points(15).Y = 80
        Disegno(53).Points(16).X = 20
        Disegno(53).Points(16).Y = 20
        ' Nine segments in one chain from (80,20) to (20,90). Glyph 57 holds the same set turned
        ' half a turn about (60,90). Mapping each point to (120 - X, 180 - Y) sends (80,20) to
        ' (40,160), which is glyph 57's point 1, and (20,90) to (100,90), its point 18.
        ReDim Disegno(54).Points(18)
        Disegno(54).Points(1).X = 80
        Disegno(54).Points(1).Y = 20
        Disegno(54).Points(2).X = 60
        Disegno(54).Points(2).Y = 20
        Disegno(54).Points(3).X = 60
        Disegno(54).Points(3).Y = 20
        Disegno(54).Points(4).X = 20
        Disegno(54).Points(4).Y = 60
        Disegno(54).Points(5).X = 20
        Disegno(54).Points(5).Y = 60
        Disegno(54).Points(6).X = 20
        Disegno(54).Points(6).Y = 140
        Disegno(54).Points(7).X = 20
        Disegno(54).Points(7).Y = 140
        Disegno(54).Points(8).X = 40
        Disegno(54).Points(8).Y = 160
        Disegno(54).Points(9).X = 40
        Disegno(54).Points(9).Y = 160
        Disegno(54).Points(10).X = 80
        Disegno(54).Points(10).Y = 160
        Disegno(54).Points(11).X = 80
        Disegno(54).Points(11).Y = 160
        Disegno(54).Points(12).X = 100
        Disegno(54).Points(12).Y = 140
        Disegno(54).Points(13).X = 100
        Disegno(54).Points(13).Y = 140
        Disegno(54).Points(14).X = 100
        Disegno(54).Points(14).Y = 110
        Disegno(54).Points(15).X = 100
        Disegno(54).Points(15).Y = 110
        Disegno(54).Points(16).X = 80
        Disegno(54).Points(16).Y = 90
        Disegno(54).Points(17).X = 80
        Disegno(54).Points(17).Y = 90
        Disegno(54).Points(18).X = 20
        Disegno(54).Points(18).Y = 90
        ' Two joined segments: the horizontal from (20,20) to (100,20), then a long diagonal to
        ' (40,160) that spans 60 in X and 140 in Y.
        ReDim Disegno(55).Points(4)
        Disegno(55).Points(1).X = 20
        Disegno(55).Points(1).Y = 20
        Disegno(55).Points(2).X = 100
        Disegno(55).Points(2).Y = 20
        Disegno(55).Points(3).X = 100
        Disegno(55).Points(3).Y = 20
        Disegno(55).Points(4).X = 40
        Disegno(55).Points(4).Y = 160
        ' Points 1 to 20 repeat glyph 51 point for point. The two are separate copies, so a change
        ' to one is not carried to the other.
        ReDim Disegno(56).Points(30)
        ' After the ten pairs copied from glyph 51 come four pairs from (20,140) through (20,110),
        ' (40,90) and (20,70) back to the start point (20,40), which close the outline. The last
        ' pair is (40,90)-(80,90), glyph 51's pair 11 stored in the opposite direction. That gives
        ' fifteen segments in all.
        Disegno(56).Points(1).X = 20
        Disegno(56).Points(1).Y = 40
        Disegno(56).Points(2).X = 40
        Disegno(56).Points(2).Y = 20
        Disegno(56).Points(3).X = 40
        Disegno(56).Points(3).Y = 20
        Disegno(56).Points(4).X = 80
        Disegno(56).Points(4).Y = 20
        Disegno(56).Points(5).X = 80
        Disegno(56).Points(5).Y = 20
        Disegno(56).Points(6).X = 100
        Disegno(56).Points(6).Y = 40
        Disegno(56).Points(7).X = 100
        Disegno(56).Points(7).Y = 40
        Disegno(56).Points(8).X = 100
        Disegno(56).Points(8).Y = 70
        Disegno(56).Points(9).X = 100
        Disegno(56).Points(9).Y = 70
        Disegno(56).Points(10).X = 80
        Disegno(56).Points(10).Y = 90
        Disegno(56).Points(11).X = 80
        Disegno(56).Points(11).Y = 90
        Disegno(56).Points(12).X = 100
        Disegno(56).Points(12).Y = 110
        Disegno(56).Points(13).X = 100
        Disegno(56).Points(13).Y = 110
        Disegno(56).Points(14).X = 100
        Disegno(56).Points(14).Y = 140
        Disegno(56).Points(15).X = 100
        Disegno(56).Points(15).Y = 140
        Disegno(56).Points(16).X = 80
        Disegno(56).Points(16).Y = 160
        Disegno(56).Points(17).X = 80
        Disegno(56).Points(17).Y = 160
        Disegno(56).Points(18).X = 40
        Disegno(56).Points(18).Y = 160
        Disegno(56).Points(19).X = 40
        Disegno(56).Points(19).Y = 160
        Disegno(56).Points(20).X = 20
        Disegno(56).Points(20).Y = 140
        Disegno(56).Points(21).X = 20
        Disegno(56).Points(21).Y = 140
        Disegno(56).Points(22).X = 20
        Disegno(56).Points(22).Y = 110
        Disegno(56).Points(23).X = 20
        Disegno(56).Points(23).Y = 110
        Disegno(56).Points(24).X = 40
        Disegno(56).Points(24).Y = 90
        Disegno(56).Points(25).X = 40
        Disegno(56).Points(25).Y = 90
        Disegno(56).Points(26).X = 20
        Disegno(56).Points(26).Y = 70
        Disegno(56).Points(27).X = 20
        Disegno(56).Points(27).Y = 70
        Disegno(56).Points(28).X = 20
        Disegno(56).Points(28).Y = 40
        Disegno(56).Points(29).X = 40
        Disegno(56).Points(29).Y = 90
        Disegno(56).Points(30).X = 80
        Disegno(56).Points(30).Y = 90
        ' Nine segments in one chain from (40,160) to (100,90). It is the half-turn image of glyph
        ' 54. For example, glyph 54's (60,20) maps to (60,160), point 2 here, and its (20,60) maps
        ' to (100,120), point 4.
        ReDim Disegno(57).Points(18)
        Disegno(57).Points(1).X = 40
        Disegno(57).Points(1).Y = 160
        Disegno(57).Points(2).X = 60
        Disegno(57).Points(2).Y = 160
        Disegno(57).Points(3).X = 60
        Disegno(57).Points(3).Y = 160
        Disegno(57).Points(4).X = 100
        Disegno(57).Points(4).Y = 120
        Disegno(57).Points(5).X = 100
        Disegno(57).Points(5).Y = 120
        Disegno(57).Points(6).X = 100
        Disegno(57).Points(6).Y = 40
        Disegno(57).Points(7).X = 100
        Disegno(57).Points(7).Y = 40
        Disegno(57).Points(8).X = 80
        Disegno(57).Points(8).Y = 20
        Disegno(57).Points(9).X = 80
        Disegno(57).Points(9).Y = 20
        Disegno(57).Points(10).X = 40
        Disegno(57).Points(10).Y = 20
        Disegno(57).Points(11).X = 40
        Disegno(57).Points(11).Y = 20
        Disegno(57).Points(12).X = 20
        Disegno(57).Points(12).Y = 40
        Disegno(57).Points(13).X = 20
        Disegno(57).Points(13).Y = 40
        Disegno(57).Points(14).X = 20
        Disegno(57).Points(14).Y = 70
        Disegno(57).Points(15).X = 20
        Disegno(57).Points(15).Y = 70
        Disegno(57).Points(16).X = 40
        Disegno(57).Points(16).Y = 90
        Disegno(57).Points(17).X = 40
        Disegno(57).Points(17).Y = 90
        Disegno(57).Points(18).X = 100
        Disegno(57).Points(18).Y = 90
        ' Two segments of 20 units each: (60,80)-(60,100) and (60,160)-(60,140).
        ReDim Disegno(58).Points(4)
        ' The two strokes are 40 units apart, with a gap from Y 100 to Y 140. Glyph 59 repeats the
        ' first one, (60,80)-(60,100), as its last pair.
        Disegno(58).Points(1).X = 60
        Disegno(58).Points(1).Y = 80
        Disegno(58).Points(2).X = 60
        Disegno(58).Points(2).Y = 100
        Disegno(58).Points(3).X = 60
        Disegno(58).Points(3).Y = 160
        Disegno(58).Points(4).X = 60
        Disegno(58).Points(4).Y = 140
        ' Three segments. The first two copy glyph 44's stroke point for point, and the third
        ' copies the first pair of glyph 58. The result is glyph 44 plus one short vertical from Y
        ' 80 to Y 100.
        ReDim Disegno(59).Points(6)
        Disegno(59).Points(1).X = 60
        Disegno(59).Points(1).Y = 140
        Disegno(59).Points(2).X = 60
        Disegno(59).Points(2).Y = 160
        Disegno(59).Points(3).X = 60
        Disegno(59).Points(3).Y = 160
        Disegno(59).Points(4).X = 40
        Disegno(59).Points(4).Y = 180
        Disegno(59).Points(5).X = 60
        Disegno(59).Points(5).Y = 80
        Disegno(59).Points(6).X = 60
        Disegno(59).Points(6).Y = 100
        ' Two joined diagonals that meet at (20,90), each spanning 80 in X and 50 in Y. Glyph 62
        ' is its mirror about X 60: each X becomes 120 minus X, so (100,40) becomes (20,40) and
        ' (20,90) becomes (100,90).
        ReDim Disegno(60).Points(4)
        Disegno(60).Points(1).X = 100
        Disegno(60).Points(1).Y = 40
        Disegno(60).Points(2).X = 20
        Disegno(60).Points(2).Y = 90
        Disegno(60).Points(3).X = 20
        Disegno(60).Points(3).Y = 90
        Disegno(60).Points(4).X = 100
        Disegno(60).Points(4).Y = 140
        ' Two parallel horizontals, each 80 units long, at Y 70 and Y 110. They are 40 apart and
        ' symmetric about Y 90, the line of glyph 45's single stroke.
        ReDim Disegno(61).Points(4)
        Disegno(61).Points(1).X = 20
        Disegno(61).Points(1).Y = 70
        Disegno(61).Points(2).X = 100
        Disegno(61).Points(2).Y = 70
        Disegno(61).Points(3).X = 20
        Disegno(61).Points(3).Y = 110
        Disegno(61).Points(4).X = 100
        Disegno(61).Points(4).Y = 110
        ' Mirror of glyph 60. The meeting point moves to (100,90), while the outer ends stay at Y
        ' 40 and Y 140.
        ReDim Disegno(62).Points(4)
        Disegno(62).Points(1).X = 20
        Disegno(62).Points(1).Y = 40
        Disegno(62).Points(2).X = 100
        Disegno(62).Points(2).Y = 90
        Disegno(62).Points(3).X = 100
        Disegno(62).Points(3).Y = 90
        Disegno(62).Points(4).X = 20
        Disegno(62).Points(4).Y = 140
        ' The last pair (60,160)-(60,150) is a 10-unit segment, separate from the stroke that ends
        ' at (60,130).
        ReDim Disegno(63).Points(14)
        ' Pairs 1 to 4 are the same opening arc as glyph 50, ending at (100,70). Pair 5 slants in
        ' to (60,100), and pair 6 continues along X 60 to (60,130), which leaves a 20-unit gap
        ' before the short final pair begins at Y 150.
        Disegno(63).Points(1).X = 20
        Disegno(63).Points(1).Y = 40
        Disegno(63).Points(2).X = 40
        Disegno(63).Points(2).Y = 20
        Disegno(63).Points(3).X = 40
        Disegno(63).Points(3).Y = 20
        Disegno(63).Points(4).X = 80
        Disegno(63).Points(4).Y = 20
        Disegno(63).Points(5).X = 80
        Disegno(63).Points(5).Y = 20
        Disegno(63).Points(6).X = 100
        Disegno(63).Points(6).Y = 40
        Disegno(63).Points(7).X = 100
        Disegno(63).Points(7).Y = 40
        Disegno(63).Points(8).X = 100
        Disegno(63).Points(8).Y = 70
        Disegno(63).Points(9).X = 100
        Disegno(63).Points(9).Y = 70
        Disegno(63).Points(10).X = 60
        Disegno(63).Points(10).Y = 100
        Disegno(63).Points(11).X = 60
        Disegno(63).Points(11).Y = 100
        Disegno(63).Points(12).X = 60
        Disegno(63).Points(12).Y = 130
        Disegno(63).Points(13).X = 60
        Disegno(63).Points(13).Y = 160
        Disegno(63).Points(14).X = 60
        Disegno(63).Points(14).Y = 150
        ' Fourteen segments in one chain from (100,160) to (80,90). The first seven pairs run
        ' along Y 160 to X 40, round X 20 and Y 20, and along X 100 to (100,100). Pairs 8 to 14
        ' then turn inward through (80,120), (80,70), (60,70), (40,90), (40,110) and (60,110) to
        ' end at (80,90).
        ReDim Disegno(64).Points(28)
        Disegno(64).Points(1).X = 100
        Disegno(64).Points(1).Y = 160
        Disegno(64).Points(2).X = 40
        Disegno(64).Points(2).Y = 160
        Disegno(64).Points(3).X = 40
        Disegno(64).Points(3).Y = 160
        Disegno(64).Points(4).X = 20
        Disegno(64).Points(4).Y = 140
        Disegno(64).Points(5).X = 20
        Disegno(64).Points(5).Y = 140
        Disegno(64).Points(6).X = 20
        Disegno(64).Points(6).Y = 40
        Disegno(64).Points(7).X = 20
        Disegno(64).Points(7).Y = 40
        Disegno(64).Points(8).X = 40
        Disegno(64).Points(8).Y = 20
        Disegno(64).Points(9).X = 40
        Disegno(64).Points(9).Y = 20
        Disegno(64).Points(10).X = 80
        Disegno(64).Points(10).Y = 20
        Disegno(64).Points(11).X = 80
        Disegno(64).Points(11).Y = 20
        Disegno(64).Points(12).X = 100
        Disegno(64).Points(12).Y = 40
        Disegno(64).Points(13).X = 100
        Disegno(64).Points(13).Y = 40
        Disegno(64).Points(14).X = 100
        Disegno(64).Points(14).Y = 100
        Disegno(64).Points(15).X = 100
        Disegno(64).Points(15).Y = 100
        Disegno(64).Points(16).X = 80
        Disegno(64).Points(16).Y = 120
        Disegno(64).Points(17).X = 80
        Disegno(64).Points(17).Y = 120
        Disegno(64).Points(18).X = 80
        Disegno(64).Points(18).Y = 70
        Disegno(64).Points(19).X = 80
        Disegno(64).Points(19).Y = 70
        Disegno(64).Points(20).X = 60
        Disegno(64).Points(20).Y = 70
        Disegno(64).Points(21).X = 60
        Disegno(64).Points(21).Y = 70
        Disegno(64).Points(22).X = 40
        Disegno(64).Points(22).Y = 90
        Disegno(64).Points(23).X = 40
        Disegno(64).Points(23).Y = 90
        Disegno(64).Points(24).X = 40
        Disegno(64).Points(24).Y = 110
        Disegno(64).Points(25).X = 40
        Disegno(64).Points(25).Y = 110
        Disegno(64).Points(26).X = 60
        Disegno(64).Points(26).Y = 110
        Disegno(64).Points(27).X = 60
        Disegno(64).Points(27).Y = 110
        Disegno(64).Points(28).X = 80
        Disegno(64).Points(28).Y = 90
        ' Five segments. A chain of four runs from (20,160) through (20,110), the apex (60,20) and
        ' (100,110) to (100,160). The fifth is a crossbar between the two bend points, and since
        ' its ends are stored chain points it meets both sides exactly.
        ReDim Disegno(65).Points(10)
        Disegno(65).Points(1).X = 20
        Disegno(65).Points(1).Y = 160
        Disegno(65).Points(2).X = 20
        Disegno(65).Points(2).Y = 110
        Disegno(65).Points(3).X = 20
        Disegno(65).Points(3).Y = 110
        Disegno(65).Points(4).X = 60
        Disegno(65).Points(4).Y = 20
        Disegno(65).Points(5).X = 60
        Disegno(65).Points(5).Y = 20
        Disegno(65).Points(6).X = 100
        Disegno(65).Points(6).Y = 110
        Disegno(65).Points(7).X = 100
        Disegno(65).Points(7).Y = 110
        Disegno(65).Points(8).X = 100
        Disegno(65).Points(8).Y = 160
        Disegno(65).Points(9).X = 20
        Disegno(65).Points(9).Y = 110
        Disegno(65).Points(10).X = 100
        Disegno(65).Points(10).Y = 110
        ' Ten segments. Pairs 1 to 8 chain from (20,20) round the X 100 side to (20,160), with an
        ' inward notch at (80,90). Pair 9 is a vertical at X 30 from Y 20 to Y 160, and pair 10
        ' joins that vertical at (30,90) to the notch. The vertical sits 10 units in from the X 20
        ' ends of the Y 20 and Y 160 strokes.
        ReDim Disegno(66).Points(20)
        Disegno(66).Points(1).X = 20
        Disegno(66).Points(1).Y = 20
        Disegno(66).Points(2).X = 80
        Disegno(66).Points(2).Y = 20
        Disegno(66).Points(3).X = 80
        Disegno(66).Points(3).Y = 20
        Disegno(66).Points(4).X = 100
        Disegno(66).Points(4).Y = 40
        Disegno(66).Points(5).X = 100
        Disegno(66).Points(5).Y = 40
        Disegno(66).Points(6).X = 100
        Disegno(66).Points(6).Y = 70
        Disegno(66).Points(7).X = 100
        Disegno(66).Points(7).Y = 70
        Disegno(66).Points(8).X = 80
        Disegno(66).Points(8).Y = 90
        Disegno(66).Points(9).X = 80
        Disegno(66).Points(9).Y = 90
        Disegno(66).Points(10).X = 100
        Disegno(66).Points(10).Y = 110
        Disegno(66).Points(11).X = 100
        Disegno(66).Points(11).Y = 110
        Disegno(66).Points(12).X = 100
        Disegno(66).Points(12).Y = 140
        Disegno(66).Points(13).X = 100
        Disegno(66).Points(13).Y = 140
        Disegno(66).Points(14).X = 80
        Disegno(66).Points(14).Y = 160
        Disegno(66).Points(15).X = 80
        Disegno(66).Points(15).Y = 160
        Disegno(66).Points(16).X = 20
        Disegno(66).Points(16).Y = 160
        Disegno(66).Points(17).X = 30
        Disegno(66).Points(17).Y = 20
        Disegno(66).Points(18).X = 30
        Disegno(66).Points(18).Y = 160
        Disegno(66).Points(19).X = 30
        Disegno(66).Points(19).Y = 90
        Disegno(66).Points(20).X = 80
        Disegno(66).Points(20).Y = 90
        ' Seven segments. Pairs 1 to 3 form an arc from (20,40) to (100,40). Pairs 4 to 7 start
        ' again at (20,40), run along X 20 and Y 160, and end at (100,140). X 100 has no stroke
        ' between Y 40 and Y 140.
        ReDim Disegno(67).Points(14)
        Disegno(67).Points(1).X = 20
        Disegno(67).Points(1).Y = 40
        Disegno(67).Points(2).X = 40
        Disegno(67).Points(2).Y = 20
        Disegno(67).Points(3).X = 40
        Disegno(67).Points(3).Y = 20
        Disegno(67).Points(4).X = 80
        Disegno(67).Points(4).Y = 20
        Disegno(67).Points(5).X = 80
        Disegno(67).Points(5).Y = 20
        Disegno(67).Points(6).X = 100
        Disegno(67).Points(6).Y = 40
        Disegno(67).Points(7).X = 20
        Disegno(67).Points(7).Y = 40
        Disegno(67).Points(8).X = 20
        Disegno(67).Points(8).Y = 140
        Disegno(67).Points(9).X = 20
        Disegno(67).Points(9).Y = 140
        Disegno(67).Points(10).X = 40
        Disegno(67).Points(10).Y = 160
        Disegno(67).Points(11).X = 40
        Disegno(67).Points(11).Y = 160
        Disegno(67).Points(12).X = 80
        Disegno(67).Points(12).Y = 160
        Disegno(67).Points(13).X = 80
        Disegno(67).Points(13).Y = 160
        Disegno(67).Points(14).X = 100
        Disegno(67).Points(14).Y = 140
        ' Six segments. A chain runs from (20,20) to (80,20), cuts to (100,40), follows X 100 to Y
        ' 140, and cuts back to (80,160) and (20,160). The vertical at X 30 is added, 10 units in
        ' from the chain's open ends, as in glyph 66.
        ReDim Disegno(68).Points(12)
        Disegno(68).Points(1).X = 20
        Disegno(68).Points(1).Y = 20
        Disegno(68).Points(2).X = 80
        Disegno(68).Points(2).Y = 20
        Disegno(68).Points(3).X = 80
        Disegno(68).Points(3).Y = 20
        Disegno(68).Points(4).X = 100
        Disegno(68).Points(4).Y = 40
        Disegno(68).Points(5).X = 100
        Disegno(68).Points(5).Y = 40
        Disegno(68).Points(6).X = 100
        Disegno(68).Points(6).Y = 140
        Disegno(68).Points(7).X = 100
        Disegno(68).Points(7).Y = 140
        Disegno(68).Points(8).X = 80
        Disegno(68).Points(8).Y = 160
        Disegno(68).Points(9).X = 80
        Disegno(68).Points(9).Y = 160
        Disegno(68).Points(10).X = 20
        Disegno(68).Points(10).Y = 160
        Disegno(68).Points(11).X = 30
        Disegno(68).Points(11).Y = 20
        Disegno(68).Points(12).X = 30
        Disegno(68).Points(12).Y = 160
        ' Four segments. A chain of three runs from (100,20) to (20,20), along X 20, and along Y
        ' 160 to (100,160). The fourth is a 50-unit horizontal at Y 90 from X 20 to X 70. Glyph 70
        ' keeps this glyph's points 1 to 4 and its last pair and drops the Y 160 stroke.
        ReDim Disegno(69).Points(8)
        Disegno(69).Points(1).X = 100
        Disegno(69).Points(1).Y = 20
        Disegno(69).Points(2).X = 20
        Disegno(69).Points(2).Y = 20
        Disegno(69).Points(3).X = 20
        Disegno(69).Points(3).Y = 20
        Disegno(69).Points(4).X = 20
        Disegno(69).Points(4).Y = 160
        Disegno(69).Points(5).X = 20
        Disegno(69).Points(5).Y = 160
        Disegno(69).Points(6).X = 100
        Disegno(69).Points(6).Y = 160
        Disegno(69).Points(7).X = 20
        Disegno(69).Points(7).Y = 90
        Disegno(69).Points(8).X = 70
        Disegno(69).Points(8).Y = 90
        ' Three segments, equal to glyph 69 without its second pair. Points 1 to 4 here match 69's
        ' points 1 to 4, and points 5 and 6 match its points 7 and 8.
        ReDim Disegno(70).Points(6)
        Disegno(70).Points(1).X = 100
        Disegno(70).Points(1).Y = 20
        Disegno(70).Points(2).X = 20
        Disegno(70).Points(2).Y = 20
        Disegno(70).Points(3).X = 20
        Disegno(70).Points(3).Y = 20
        Disegno(70).Points(4).X = 20
        Disegno(70).Points(4).Y = 160
        Disegno(70).Points(5).X = 20
        Disegno(70).Points(5).Y = 90
        Disegno(70).Points(6).X = 70
        Disegno(70).Points(6).Y = 90
        ' Seven segments in one chain from (100,20) to (70,90). It runs along Y 20, cuts a 20-unit
        ' corner, follows X 20, cuts another corner, runs along Y 160, follows X 100 to Y 90, and
        ' ends with a 30-unit stroke inward to X 70.
        ReDim Disegno(71).Points(14)
        Disegno(71).Points(1).X = 100
        Disegno(71).Points(1).Y = 20
        Disegno(71).Points(2).X = 40
        Disegno(71).Points(2).Y = 20
        Disegno(71).Points(3).X = 40
        Disegno(71).Points(3).Y = 20
        Disegno(71).Points(4).X = 20
        Disegno(71).Points(4).Y = 40
        Disegno(71).Points(5).X = 20
        Disegno(71).Points(5).Y = 40
        Disegno(71).Points(6).X = 20
        Disegno(71).Points(6).Y = 140
        Disegno(71).Points(7).X = 20
        Disegno(71).Points(7).Y = 140
        Disegno(71).Points(8).X = 40
        Disegno(71).Points(8).Y = 160
        Disegno(71).Points(9).X = 40
        Disegno(71).Points(9).Y = 160
        Disegno(71).Points(10).X = 100
        Disegno(71).Points(10).Y = 160
        Disegno(71).Points(11).X = 100
        Disegno(71).Points(11).Y = 160
        Disegno(71).Points(12).X = 100
        Disegno(71).Points(12).Y = 90
        Disegno(71).Points(13).X = 100
        Disegno(71).Points(13).Y = 90
        Disegno(71).Points(14).X = 70
        Disegno(71).Points(14).Y = 90
        ' Three pairs give three separate strokes. Read as one polyline, the same six points would
        ' add a diagonal from (20,160) to (100,20).
        ReDim Disegno(72).Points(6)
        ' The crossbar at Y 90 meets each vertical at its midpoint, because both verticals run 140
        ' units from Y 20 to Y 160.
        Disegno(72).Points(1).X = 20
        Disegno(72).Points(1).Y = 20
        Disegno(72).Points(2).X = 20
        Disegno(72).Points(2).Y = 160
        Disegno(72).Points(3).X = 100
        Disegno(72).Points(3).Y = 20
        Disegno(72).Points(4).X = 100
        Disegno(72).Points(4).Y = 160
        Disegno(72).Points(5).X = 20
        Disegno(72).Points(5).Y = 90
        Disegno(72).Points(6).X = 100
        Disegno(72).Points(6).Y = 90
        ' Three segments: a 140-unit vertical at X 60 and two 40-unit horizontals from X 40 to X
        ' 80 at Y 20 and Y 160. Each horizontal is centred on the vertical, 20 units to either
        ' side.
        ReDim Disegno(73).Points(6)
        Disegno(73).Points(1).X = 60
        Disegno(73).Points(1).Y = 20
        Disegno(73).Points(2).X = 60
        Disegno(73).Points(2).Y = 160
        Disegno(73).Points(3).X = 40
        Disegno(73).Points(3).Y = 20
        Disegno(73).Points(4).X = 80
        Disegno(73).Points(4).Y = 20
        Disegno(73).Points(5).X = 40
        Disegno(73).Points(5).Y = 160
        Disegno(73).Points(6).X = 80
        Disegno(73).Points(6).Y = 160
        ' Four segments in one chain: along X 100 from Y 20 to 140, a cut to (80,160), along Y 160
        ' to (40,160), and a last cut to (20,140). The last three pairs are the same segments as
        ' pairs 2 to 4 of glyph 85, traversed the other way.
        ReDim Disegno(74).Points(8)
        Disegno(74).Points(1).X = 100
        Disegno(74).Points(1).Y = 20
        Disegno(74).Points(2).X = 100
        Disegno(74).Points(2).Y = 140
        Disegno(74).Points(3).X = 100
        Disegno(74).Points(3).Y = 140
        Disegno(74).Points(4).X = 80
        Disegno(74).Points(4).Y = 160
        Disegno(74).Points(5).X = 80
        Disegno(74).Points(5).Y = 160
        Disegno(74).Points(6).X = 40
        Disegno(74).Points(6).Y = 160
        Disegno(74).Points(7).X = 40
        Disegno(74).Points(7).Y = 160
        Disegno(74).Points(8).X = 20
        Disegno(74).Points(8).Y = 140
        ' Four segments. Pair 1 is the full vertical at X 20, and pair 2 is a 20-unit stub from
        ' (20,90) to (40,90). Both diagonals start from the stub's end, one to (100,160) and one
        ' to (100,20). Point 7 repeats point 5 so that the second diagonal has its own starting
        ' point.
        ReDim Disegno(75).Points(8)
        Disegno(75).Points(1).X = 20
        Disegno(75).Points(1).Y = 20
        Disegno(75).Points(2).X = 20
        Disegno(75).Points(2).Y = 160
        Disegno(75).Points(3).X = 20
        Disegno(75).Points(3).Y = 90
        Disegno(75).Points(4).X = 40
        Disegno(75).Points(4).Y = 90
        Disegno(75).Points(5).X = 40
        Disegno(75).Points(5).Y = 90
        Disegno(75).Points(6).X = 100
        Disegno(75).Points(6).Y = 160
        Disegno(75).Points(7).X = 40
        Disegno(75).Points(7).Y = 90
        Disegno(75).Points(8).X = 100
        Disegno(75).Points(8).Y = 20
        ' Two joined segments that meet at the corner (20,160): the full vertical along X 20 and
        ' the full horizontal along Y 160.
        ReDim Disegno(76).Points(4)
        Disegno(76).Points(1).X = 20
        Disegno(76).Points(1).Y = 20
        Disegno(76).Points(2).X = 20
        Disegno(76).Points(2).Y = 160
        Disegno(76).Points(3).X = 20
        Disegno(76).Points(3).Y = 160
        Disegno(76).Points(4).X = 100
        Disegno(76).Points(4).Y = 160
        ' Four segments in one chain from (20,160) to (100,160). It follows X 20, goes to the
        ' middle point (60,90), goes to (100,20) and follows X 100. The middle point's Y of 90 is
        ' halfway along the 140-unit verticals.
        ReDim Disegno(77).Points(8)
        Disegno(77).Points(1).X = 20
        Disegno(77).Points(1).Y = 160
        Disegno(77).Points(2).X = 20
        Disegno(77).Points(2).Y = 20
        Disegno(77).Points(3).X = 20
        Disegno(77).Points(3).Y = 20
        Disegno(77).Points(4).X = 60
        Disegno(77).Points(4).Y = 90
        Disegno(77).Points(5).X = 60
        Disegno(77).Points(5).Y = 90
        Disegno(77).Points(6).X = 100
        Disegno(77).Points(6).Y = 20
        Disegno(77).Points(7).X = 100
        Disegno(77).Points(7).Y = 20
        Disegno(77).Points(8).X = 100
        Disegno(77).Points(8).Y = 160
        ' Three segments in one chain: along X 20, the diagonal from (20,20) to (100,160), and
        ' along X 100. The diagonal is the same as glyph 92's single stroke.
        ReDim Disegno(78).Points(6)
        Disegno(78).Points(1).X = 20
        Disegno(78).Points(1).Y = 160
        Disegno(78).Points(2).X = 20
        Disegno(78).Points(2).Y = 20
        Disegno(78).Points(3).X = 20
        Disegno(78).Points(3).Y = 20
        Disegno(78).Points(4).X = 100
        Disegno(78).Points(4).Y = 160
        Disegno(78).Points(5).X = 100
        Disegno(78).Points(5).Y = 160
        Disegno(78).Points(6).X = 100
        Disegno(78).Points(6).Y = 20
        ' The direction of a segment is not kept the same across the table. Here the right side is
        ' stored from (100,160) up to (100,20).
        ReDim Disegno(79).Points(8)
        ' The four sides close a rectangle with square corners at (20,20), (100,20), (100,160) and
        ' (20,160), unlike glyph 48, whose corners are cut by 20 units.
        Disegno(79).Points(1).X = 20
        Disegno(79).Points(1).Y = 20
        Disegno(79).Points(2).X = 100
        Disegno(79).Points(2).Y = 20
        Disegno(79).Points(3).X = 100
        Disegno(79).Points(3).Y = 160
        Disegno(79).Points(4).X = 100
        Disegno(79).Points(4).Y = 20
        Disegno(79).Points(5).X = 100
        Disegno(79).Points(5).Y = 160
        Disegno(79).Points(6).X = 20
        Disegno(79).Points(6).Y = 160
        Disegno(79).Points(7).X = 20
        Disegno(79).Points(7).Y = 160
        Disegno(79).Points(8).X = 20
        Disegno(79).Points(8).Y = 20
        ' Six segments. Pair 1 is the full vertical at X 20, and pair 2 starts again at its end
        ' (20,20). Pairs 2 to 6 chain through (80,20), (100,40), (100,70) and (80,90) to (20,90),
        ' which lies on the vertical. Glyph 82 stores the same five loop segments in another
        ' order.
        ReDim Disegno(80).Points(12)
        Disegno(80).Points(1).X = 20
        Disegno(80).Points(1).Y = 20
        Disegno(80).Points(2).X = 20
        Disegno(80).Points(2).Y = 160
        Disegno(80).Points(3).X = 20
        Disegno(80).Points(3).Y = 20
        Disegno(80).Points(4).X = 80
        Disegno(80).Points(4).Y = 20
        Disegno(80).Points(5).X = 80
        Disegno(80).Points(5).Y = 20
        Disegno(80).Points(6).X = 100
        Disegno(80).Points(6).Y = 40
        Disegno(80).Points(7).X = 100
        Disegno(80).Points(7).Y = 40
        Disegno(80).Points(8).X = 100
        Disegno(80).Points(8).Y = 70
        Disegno(80).Points(9).X = 100
        Disegno(80).Points(9).Y = 70
        Disegno(80).Points(10).X = 80
        Disegno(80).Points(10).Y = 90
        Disegno(80).Points(11).X = 80
        Disegno(80).Points(11).Y = 90
        Disegno(80).Points(12).X = 20
        Disegno(80).Points(12).Y = 90
        ' Nine segments whose storage order does not follow the outline. Pairs 1 to 8 together
        ' close a loop through (20,40), (40,20), (80,20), (100,40), (100,120), (60,160), (40,160)
        ' and (20,140). Pair 9, from (70,130) to (100,160), crosses the loop side
        ' (60,160)-(100,120) at (80,140).
        ReDim Disegno(81).Points(18)
        Disegno(81).Points(1).X = 20
        Disegno(81).Points(1).Y = 40
        Disegno(81).Points(2).X = 40
        Disegno(81).Points(2).Y = 20
        Disegno(81).Points(3).X = 40
        Disegno(81).Points(3).Y = 20
        Disegno(81).Points(4).X = 80
        Disegno(81).Points(4).Y = 20
        Disegno(81).Points(5).X = 100
        Disegno(81).Points(5).Y = 40
        Disegno(81).Points(6).X = 80
        Disegno(81).Points(6).Y = 20
        Disegno(81).Points(7).X = 20
        Disegno(81).Points(7).Y = 40
        Disegno(81).Points(8).X = 20
        Disegno(81).Points(8).Y = 140
        Disegno(81).Points(9).X = 20
        Disegno(81).Points(9).Y = 140
        Disegno(81).Points(10).X = 40
        Disegno(81).Points(10).Y = 160
        Disegno(81).Points(11).X = 60
        Disegno(81).Points(11).Y = 160
        Disegno(81).Points(12).X = 100
        Disegno(81).Points(12).Y = 120
        Disegno(81).Points(13).X = 100
        Disegno(81).Points(13).Y = 40
        Disegno(81).Points(14).X = 100
        Disegno(81).Points(14).Y = 120
        Disegno(81).Points(15).X = 40
        Disegno(81).Points(15).Y = 160
        Disegno(81).Points(16).X = 60
        Disegno(81).Points(16).Y = 160
        Disegno(81).Points(17).X = 70
        Disegno(81).Points(17).Y = 130
        Disegno(81).Points(18).X = 100
        Disegno(81).Points(18).Y = 160
        ' Seven segments: the full vertical at X 20, the five loop segments of glyph 80 in a
        ' different order, and a diagonal from (50,90) to (100,160). That diagonal starts 30 units
        ' along the Y 90 stroke, at a point the loop does not store.
        ReDim Disegno(82).Points(14)
        Disegno(82).Points(1).X = 20
        Disegno(82).Points(1).Y = 20
        Disegno(82).Points(2).X = 20
        Disegno(82).Points(2).Y = 160
        Disegno(82).Points(3).X = 20
        Disegno(82).Points(3).Y = 20
        Disegno(82).Points(4).X = 80
        Disegno(82).Points(4).Y = 20
        Disegno(82).Points(5).X = 80
        Disegno(82).Points(5).Y = 20
        Disegno(82).Points(6).X = 100
        Disegno(82).Points(6).Y = 40
        Disegno(82).Points(7).X = 20
        Disegno(82).Points(7).Y = 90
        Disegno(82).Points(8).X = 80
        Disegno(82).Points(8).Y = 90
        Disegno(82).Points(9).X = 80
        Disegno(82).Points(9).Y = 90
        Disegno(82).Points(10).X = 100
        Disegno(82).Points(10).Y = 70
        Disegno(82).Points(11).X = 100
        Disegno(82).Points(11).Y = 70
        Disegno(82).Points(12).X = 100
        Disegno(82).Points(12).Y = 40
        Disegno(82).Points(13).X = 50
        Disegno(82).Points(13).Y = 90
        Disegno(82).Points(14).X = 100
        Disegno(82).Points(14).Y = 160
        ' Seven segments. Pairs 1 to 3 form an arc from (20,40) to (100,40), and pairs 4 to 6 the
        ' matching arc from (20,140) to (100,140). Pair 7 is one diagonal from (100,140) to
        ' (20,40), which links the right end of the second arc to the left end of the first.
        ReDim Disegno(83).Points(14)
        Disegno(83).Points(1).X = 20
        Disegno(83).Points(1).Y = 40
        Disegno(83).Points(2).X = 40
        Disegno(83).Points(2).Y = 20
        Disegno(83).Points(3).X = 40
        Disegno(83).Points(3).Y = 20
        Disegno(83).Points(4).X = 80
        Disegno(83).Points(4).Y = 20
        Disegno(83).Points(5).X = 80
        Disegno(83).Points(5).Y = 20
        Disegno(83).Points(6).X = 100
        Disegno(83).Points(6).Y = 40
        Disegno(83).Points(7).X = 20
        Disegno(83).Points(7).Y = 140
        Disegno(83).Points(8).X = 40
        Disegno(83).Points(8).Y = 160
        Disegno(83).Points(9).X = 40
        Disegno(83).Points(9).Y = 160
        Disegno(83).Points(10).X = 80
        Disegno(83).Points(10).Y = 160
        Disegno(83).Points(11).X = 80
        Disegno(83).Points(11).Y = 160
        Disegno(83).Points(12).X = 100
        Disegno(83).Points(12).Y = 140
        Disegno(83).Points(13).X = 100
        Disegno(83).Points(13).Y = 140
        Disegno(83).Points(14).X = 20
        Disegno(83).Points(14).Y = 40
        ' Two segments that meet at (60,20): the full horizontal along Y 20 and the full vertical
        ' at X 60. The vertical's end lies at the horizontal's midpoint but is stored again as
        ' point 3.
        ReDim Disegno(84).Points(4)
        Disegno(84).Points(1).X = 20
        Disegno(84).Points(1).Y = 20
        Disegno(84).Points(2).X = 100
        Disegno(84).Points(2).Y = 20
        Disegno(84).Points(3).X = 60
        Disegno(84).Points(3).Y = 20
        Disegno(84).Points(4).X = 60
        Disegno(84).Points(4).Y = 160
        ' Five segments in one chain from (20,20) to (100,20). It runs along X 20 to Y 140, cuts
        ' to (40,160), runs along Y 160 to (80,160), cuts to (100,140) and follows X 100 back to Y
        ' 20.
        ReDim Disegno(85).Points(10)
        Disegno(85).Points(1).X = 20
        Disegno(85).Points(1).Y = 20
        Disegno(85).Points(2).X = 20
        Disegno(85).Points(2).Y = 140
        Disegno(85).Points(3).X = 20
        Disegno(85).Points(3).Y = 140
        Disegno(85).Points(4).X = 40
        Disegno(85).Points(4).Y = 160
        Disegno(85).Points(5).X = 40
        Disegno(85).Points(5).Y = 160
        Disegno(85).Points(6).X = 80
        Disegno(85).Points(6).Y = 160
        Disegno(85).Points(7).X = 80
        Disegno(85).Points(7).Y = 160
        Disegno(85).Points(8).X = 100
        Disegno(85).Points(8).Y = 140
        Disegno(85).Points(9).X = 100
        Disegno(85).Points(9).Y = 140
        Disegno(85).Points(10).X = 100
        Disegno(85).Points(10).Y = 20
        ' Two joined diagonals that meet at (60,160), each spanning 40 in X and 140 in Y. Glyph
        ' 118 has the same shape between Y 80 and Y 160.
        ReDim Disegno(86).Points(4)
        Disegno(86).Points(1).X = 20
        Disegno(86).Points(1).Y = 20
        Disegno(86).Points(2).X = 60
        Disegno(86).Points(2).Y = 160
        Disegno(86).Points(3).X = 60
        Disegno(86).Points(3).Y = 160
        Disegno(86).Points(4).X = 100
        Disegno(86).Points(4).Y = 20
        ' Four segments in one chain from (20,20) to (100,20). It reaches Y 160 at X 40 and X 80,
        ' and its middle point is (60,100), 60 units short of Y 160. Glyph 119 uses the same X
        ' positions, but its middle point sits at Y 80, level with its ends.
        ReDim Disegno(87).Points(8)
        Disegno(87).Points(1).X = 20
        Disegno(87).Points(1).Y = 20
        Disegno(87).Points(2).X = 40
        Disegno(87).Points(2).Y = 160
        Disegno(87).Points(3).X = 40
        Disegno(87).Points(3).Y = 160
        Disegno(87).Points(4).X = 60
        Disegno(87).Points(4).Y = 100
        Disegno(87).Points(5).X = 60
        Disegno(87).Points(5).Y = 100
        Disegno(87).Points(6).X = 80
        Disegno(87).Points(6).Y = 160
        Disegno(87).Points(7).X = 80
        Disegno(87).Points(7).Y = 160
        Disegno(87).Points(8).X = 100
        Disegno(87).Points(8).Y = 20
        ' Two full-box diagonals stored as separate pairs. They cross at (60,90), the centre of
        ' the box X 20 to 100, Y 20 to 160, where no point is stored.
        ReDim Disegno(88).Points(4)
        Disegno(88).Points(1).X = 20
        Disegno(88).Points(1).Y = 20
        Disegno(88).Points(2).X = 100
        Disegno(88).Points(2).Y = 160
        Disegno(88).Points(3).X = 100
        Disegno(88).Points(3).Y = 20
        Disegno(88).Points(4).X = 20
        Disegno(88).Points(4).Y = 160
        ' Three segments that share the point (60,90): two diagonals from (20,20) and (100,20),
        ' and the vertical to (60,160). The shared point is stored three times, as points 2, 3 and
        ' 5.
        ReDim Disegno(89).Points(6)
        Disegno(89).Points(1).X = 20
        Disegno(89).Points(1).Y = 20
        Disegno(89).Points(2).X = 60
        Disegno(89).Points(2).Y = 90
        Disegno(89).Points(3).X = 60
        Disegno(89).Points(3).Y = 90
        Disegno(89).Points(4).X = 100
        Disegno(89).Points(4).Y = 20
        Disegno(89).Points(5).X = 60
        Disegno(89).Points(5).Y = 90
        Disegno(89).Points(6).X = 60
        Disegno(89).Points(6).Y = 160
        ' Three segments in one chain: the horizontal along Y 20, the diagonal from (100,20) to
        ' (20,160), which is the same as glyph 47, and the horizontal along Y 160. Glyph 122
        ' repeats the shape between Y 80 and Y 160.
        ReDim Disegno(90).Points(6)
        Disegno(90).Points(1).X = 20
        Disegno(90).Points(1).Y = 20
        Disegno(90).Points(2).X = 100
        Disegno(90).Points(2).Y = 20
        Disegno(90).Points(3).X = 100
        Disegno(90).Points(3).Y = 20
        Disegno(90).Points(4).X = 20
        Disegno(90).Points(4).Y = 160
        Disegno(90).Points(5).X = 20
        Disegno(90).Points(5).Y = 160
        Disegno(90).Points(6).X = 100
        Disegno(90).Points(6).Y = 160
        ' Three segments in one chain: from (80,20) to X 40, along X 40 to Y 160, then to
        ' (80,160). Glyph 93 is its mirror about X 60, with each X replaced by 120 minus X.
        ReDim Disegno(91).Points(6)
        Disegno(91).Points(1).X = 80
        Disegno(91).Points(1).Y = 20
        Disegno(91).Points(2).X = 40
        Disegno(91).Points(2).Y = 20
        Disegno(91).Points(3).X = 40
        Disegno(91).Points(3).Y = 20
        Disegno(91).Points(4).X = 40
        Disegno(91).Points(4).Y = 160
        Disegno(91).Points(5).X = 40
        Disegno(91).Points(5).Y = 160
        Disegno(91).Points(6).X = 80
        Disegno(91).Points(6).Y = 160
        ReDim Disegno(92).Points(2)
        Disegno(92).Points(1).X = 20
        Disegno(92).Points(1).Y = 20
        Disegno(92).Points(2).X = 100
        Disegno(92).Points(2).Y = 160
        ' Mirror of glyph 91. Its (80,20) maps to (40,20), point 1 here, and the vertical moves
        ' from X 40 to X 80.
        ReDim Disegno(93).Points(6)
        Disegno(93).Points(1).X = 40
        Disegno(93).Points(1).Y = 20
        Disegno(93).Points(2).X = 80
        Disegno(93).Points(2).Y = 20
        Disegno(93).Points(3).X = 80
        Disegno(93).Points(3).Y = 20
        Disegno(93).Points(4).X = 80
        Disegno(93).Points(4).Y = 160
        Disegno(93).Points(5).X = 80
        Disegno(93).Points(5).Y = 160
        Disegno(93).Points(6).X = 40
        Disegno(93).Points(6).Y = 160
        ' Two joined diagonals that meet at (60,20). Each spans 40 in X and 40 in Y, so both outer
        ' ends lie at Y 60.
        ReDim Disegno(94).Points(4)
        Disegno(94).Points(1).X = 20
        Disegno(94).Points(1).Y = 60
        Disegno(94).Points(2).X = 60
        Disegno(94).Points(2).Y = 20
        Disegno(94).Points(3).X = 60
        Disegno(94).Points(3).Y = 20
        Disegno(94).Points(4).X = 100
        Disegno(94).Points(4).Y = 60
        ' Both points lie at Y 200, the lowest line used anywhere in the table.
        ReDim Disegno(95).Points(2)
        Disegno(95).Points(1).X = 20
        Disegno(95).Points(1).Y = 200
        Disegno(95).Points(2).X = 100
        Disegno(95).Points(2).Y = 200
        ' Nine segments. Pairs 1 to 4 run from (20,100) along X 20 and Y 160 to (60,160) and on to
        ' (80,140). Pair 5 is a short stroke out to (100,160), and pair 6 runs from (80,140) to
        ' (80,100). Pairs 7 to 9 form an arc from (20,100) through (40,80) and (60,80) to
        ' (80,100). Glyph 224 contains all nine of these segments.
        ReDim Disegno(97).Points(18)
        Disegno(97).Points(1).X = 20
        Disegno(97).Points(1).Y = 100
        Disegno(97).Points(2).X = 20
        Disegno(97).Points(2).Y = 140
        Disegno(97).Points(3).X = 20
        Disegno(97).Points(3).Y = 140
        Disegno(97).Points(4).X = 40
        Disegno(97).Points(4).Y = 160
        Disegno(97).Points(5).X = 40
        Disegno(97).Points(5).Y = 160
        Disegno(97).Points(6).X = 60
        Disegno(97).Points(6).Y = 160
        Disegno(97).Points(7).X = 60
        Disegno(97).Points(7).Y = 160
        Disegno(97).Points(8).X = 80
        Disegno(97).Points(8).Y = 140
        Disegno(97).Points(9).X = 80
        Disegno(97).Points(9).Y = 140
        Disegno(97).Points(10).X = 100
        Disegno(97).Points(10).Y = 160
        Disegno(97).Points(11).X = 80
        Disegno(97).Points(11).Y = 140
        Disegno(97).Points(12).X = 80
        Disegno(97).Points(12).Y = 100
        Disegno(97).Points(13).X = 20
        Disegno(97).Points(13).Y = 100
        Disegno(97).Points(14).X = 40
        Disegno(97).Points(14).Y = 80
        Disegno(97).Points(15).X = 40
        Disegno(97).Points(15).Y = 80
        Disegno(97).Points(16).X = 60
        Disegno(97).Points(16).Y = 80
        Disegno(97).Points(17).X = 60
        Disegno(97).Points(17).Y = 80
        Disegno(97).Points(18).X = 80
        Disegno(97).Points(18).Y = 100
        ' Eight segments. Pair 1 is the full vertical at X 20. Pairs 2 to 4 form an arc from
        ' (20,140) through (40,160) and (80,160) to (100,140). Pairs 5 to 8 run from (20,100)
        ' through (40,80) and (80,80) to (100,100) and then to (100,140). Glyph 100 holds the
        ' mirror set of segments about X 60.
        ReDim Disegno(98).Points(16)
        Disegno(98).Points(1).X = 20
        Disegno(98).Points(1).Y = 20
        Disegno(98).Points(2).X = 20
        Disegno(98).Points(2).Y = 160
        Disegno(98).Points(3).X = 20
        Disegno(98).Points(3).Y = 140
        Disegno(98).Points(4).X = 40
        Disegno(98).Points(4).Y = 160
        Disegno(98).Points(5).X = 40
        Disegno(98).Points(5).Y = 160
        Disegno(98).Points(6).X = 80
        Disegno(98).Points(6).Y = 160
        Disegno(98).Points(7).X = 80
        Disegno(98).Points(7).Y = 160
        Disegno(98).Points(8).X = 100
        Disegno(98).Points(8).Y = 140
        Disegno(98).Points(9).X = 20
        Disegno(98).Points(9).Y = 100
        Disegno(98).Points(10).X = 40
        Disegno(98).Points(10).Y = 80
        Disegno(98).Points(11).X = 40
        Disegno(98).Points(11).Y = 80
        Disegno(98).Points(12).X = 80
        Disegno(98).Points(12).Y = 80
        Disegno(98).Points(13).X = 80
        Disegno(98).Points(13).Y = 80
        Disegno(98).Points(14).X = 100
        Disegno(98).Points(14).Y = 100
        Disegno(98).Points(15).X = 100
        Disegno(98).Points(15).Y = 100
        Disegno(98).Points(16).X = 100
        Disegno(98).Points(16).Y = 140
        ' The outline runs from (100,80) along Y 80 to X 40, on to (20,100), along X 20 to Y 140,
        ' on to (40,160) and along Y 160 to (100,160). Glyph 231 begins with the same outline in
        ' five pairs.
        ReDim Disegno(99).Points(12)
        Disegno(99).Points(1).X = 100
        Disegno(99).Points(1).Y = 80
        Disegno(99).Points(2).X = 40
        Disegno(99).Points(2).Y = 80
        Disegno(99).Points(3).X = 40
        Disegno(99).Points(3).Y = 80
        Disegno(99).Points(4).X = 40
        Disegno(99).Points(4).Y = 80
        Disegno(99).Points(5).X = 40
        Disegno(99).Points(5).Y = 80
        Disegno(99).Points(6).X = 20
        Disegno(99).Points(6).Y = 100
        Disegno(99).Points(7).X = 20
        Disegno(99).Points(7).Y = 100
        Disegno(99).Points(8).X = 20
        Disegno(99).Points(8).Y = 140
        Disegno(99).Points(9).X = 20
        Disegno(99).Points(9).Y = 140
        Disegno(99).Points(10).X = 40
        Disegno(99).Points(10).Y = 160
        Disegno(99).Points(11).X = 40
        Disegno(99).Points(11).Y = 160
        Disegno(99).Points(12).X = 100
        Disegno(99).Points(12).Y = 160
        ' Eight segments, the mirror of glyph 98 about X 60. Glyph 98's vertical at X 20 becomes
        ' this one at X 100, and its (20,100)-(40,80) becomes (100,100)-(80,80), stored here
        ' reversed as pair 8.
        ReDim Disegno(100).Points(16)
        Disegno(100).Points(1).X = 100
        Disegno(100).Points(1).Y = 20
        Disegno(100).Points(2).X = 100
        Disegno(100).Points(2).Y = 160
        Disegno(100).Points(3).X = 100
        Disegno(100).Points(3).Y = 140
        Disegno(100).Points(4).X = 80
        Disegno(100).Points(4).Y = 160
        Disegno(100).Points(5).X = 80
        Disegno(100).Points(5).Y = 160
        Disegno(100).Points(6).X = 40
        Disegno(100).Points(6).Y = 160
        Disegno(100).Points(7).X = 40
        Disegno(100).Points(7).Y = 160
        Disegno(100).Points(8).X = 20
        Disegno(100).Points(8).Y = 140
        Disegno(100).Points(9).X = 20
        Disegno(100).Points(9).Y = 140
        Disegno(100).Points(10).X = 20
        Disegno(100).Points(10).Y = 100
        Disegno(100).Points(11).X = 20
        Disegno(100).Points(11).Y = 100
        Disegno(100).Points(12).X = 40
        Disegno(100).Points(12).Y = 80
        Disegno(100).Points(13).X = 40
        Disegno(100).Points(13).Y = 80
        Disegno(100).Points(14).X = 80
        Disegno(100).Points(14).Y = 80
        Disegno(100).Points(15).X = 80
        Disegno(100).Points(15).Y = 80
        Disegno(100).Points(16).X = 100
        Disegno(100).Points(16).Y = 100
        ' Eight segments. Pairs 1 and 2 run along X 20 from Y 100 to 140 and cut to (40,160).
        ' Pairs 3 to 5 form an arc from (20,100) to (100,100), and pair 6 runs along Y 160 from X
        ' 40 to 80. Pairs 7 and 8 form a bar that slants from (100,100) to (70,120) and then runs
        ' level to (20,120). Glyph 232 is similar, but its bar bends at (80,120).
        ReDim Disegno(101).Points(16)
        Disegno(101).Points(1).X = 20
        Disegno(101).Points(1).Y = 100
        Disegno(101).Points(2).X = 20
        Disegno(101).Points(2).Y = 140
        Disegno(101).Points(3).X = 20
        Disegno(101).Points(3).Y = 140
        Disegno(101).Points(4).X = 40
        Disegno(101).Points(4).Y = 160
        Disegno(101).Points(5).X = 20
        Disegno(101).Points(5).Y = 100
        Disegno(101).Points(6).X = 40
        Disegno(101).Points(6).Y = 80
        Disegno(101).Points(7).X = 40
        Disegno(101).Points(7).Y = 80
        Disegno(101).Points(8).X = 80
        Disegno(101).Points(8).Y = 80
        Disegno(101).Points(9).X = 80
        Disegno(101).Points(9).Y = 80
        Disegno(101).Points(10).X = 100
        Disegno(101).Points(10).Y = 100
        Disegno(101).Points(11).X = 40
        Disegno(101).Points(11).Y = 160
        Disegno(101).Points(12).X = 80
        Disegno(101).Points(12).Y = 160
        Disegno(101).Points(13).X = 100
        Disegno(101).Points(13).Y = 100
        Disegno(101).Points(14).X = 70
        Disegno(101).Points(14).Y = 120
        Disegno(101).Points(15).X = 70
        Disegno(101).Points(15).Y = 120
        Disegno(101).Points(16).X = 20
        Disegno(101).Points(16).Y = 120
        ' Five segments. A chain runs from (40,160) along X 40 to Y 40, then through (60,20) and
        ' (80,20) to (100,40). A 40-unit bar at Y 90 from X 20 to X 60 crosses the vertical at
        ' (40,90).
        ReDim Disegno(102).Points(10)
        Disegno(102).Points(1).X = 40
        Disegno(102).Points(1).Y = 160
        Disegno(102).Points(2).X = 40
        Disegno(102).Points(2).Y = 40
        Disegno(102).Points(3).X = 40
        Disegno(102).Points(3).Y = 40
        Disegno(102).Points(4).X = 60
        Disegno(102).Points(4).Y = 20
        Disegno(102).Points(5).X = 60
        Disegno(102).Points(5).Y = 20
        Disegno(102).Points(6).X = 80
        Disegno(102).Points(6).Y = 20
        Disegno(102).Points(7).X = 80
        Disegno(102).Points(7).Y = 20
        Disegno(102).Points(8).X = 100
        Disegno(102).Points(8).Y = 40
        Disegno(102).Points(9).X = 20
        Disegno(102).Points(9).Y = 90
        Disegno(102).Points(10).X = 60
        Disegno(102).Points(10).Y = 90
        ' Spans Y 80 to Y 200, deeper than most glyphs.
        ReDim Disegno(103).Points(20)
        ' Ten segments. Pairs 1 to 7 run from (20,100) across Y 80, along X 100 to Y 180 and round
        ' through Y 200 to (20,180). Pair 8 restarts at (20,100), and pairs 8 to 10 run to
        ' (20,140), on to (40,160) and along Y 160 to meet X 100. Point 14 (20,180) and point 15
        ' (20,100) are not joined.
        Disegno(103).Points(1).X = 20
        Disegno(103).Points(1).Y = 100
        Disegno(103).Points(2).X = 40
        Disegno(103).Points(2).Y = 80
        Disegno(103).Points(3).X = 40
        Disegno(103).Points(3).Y = 80
        Disegno(103).Points(4).X = 80
        Disegno(103).Points(4).Y = 80
        Disegno(103).Points(5).X = 80
        Disegno(103).Points(5).Y = 80
        Disegno(103).Points(6).X = 100
        Disegno(103).Points(6).Y = 100
        Disegno(103).Points(7).X = 100
        Disegno(103).Points(7).Y = 100
        Disegno(103).Points(8).X = 100
        Disegno(103).Points(8).Y = 180
        Disegno(103).Points(9).X = 100
        Disegno(103).Points(9).Y = 180
        Disegno(103).Points(10).X = 80
        Disegno(103).Points(10).Y = 200
        Disegno(103).Points(11).X = 80
        Disegno(103).Points(11).Y = 200
        Disegno(103).Points(12).X = 40
        Disegno(103).Points(12).Y = 200
        Disegno(103).Points(13).X = 40
        Disegno(103).Points(13).Y = 200
        Disegno(103).Points(14).X = 20
        Disegno(103).Points(14).Y = 180
        Disegno(103).Points(15).X = 20
        Disegno(103).Points(15).Y = 100
        Disegno(103).Points(16).X = 20
        Disegno(103).Points(16).Y = 140
        Disegno(103).Points(17).X = 20
        Disegno(103).Points(17).Y = 140
        Disegno(103).Points(18).X = 40
        Disegno(103).Points(18).Y = 160
        Disegno(103).Points(19).X = 40
        Disegno(103).Points(19).Y = 160
        Disegno(103).Points(20).X = 100
        Disegno(103).Points(20).Y = 160
        ' Differs from glyph 110 only in point 1, which is (20,20) here and (20,80) there.
        ReDim Disegno(104).Points(10)
        ' Pair 1 is the full-height vertical from Y 20. Pair 2 starts at (20,120), 40 units from
        ' the vertical's end at Y 160, and runs to (60,80), where the arch begins.
        Disegno(104).Points(1).X = 20
        Disegno(104).Points(1).Y = 20
        Disegno(104).Points(2).X = 20
        Disegno(104).Points(2).Y = 160
        Disegno(104).Points(3).X = 20
        Disegno(104).Points(3).Y = 120
        Disegno(104).Points(4).X = 60
        Disegno(104).Points(4).Y = 80
        Disegno(104).Points(5).X = 60
        Disegno(104).Points(5).Y = 80
        Disegno(104).Points(6).X = 80
        Disegno(104).Points(6).Y = 80
        Disegno(104).Points(7).X = 80
        Disegno(104).Points(7).Y = 80
        Disegno(104).Points(8).X = 100
        Disegno(104).Points(8).Y = 100
        Disegno(104).Points(9).X = 100
        Disegno(104).Points(9).Y = 100
        Disegno(104).Points(10).X = 100
        Disegno(104).Points(10).Y = 160
        ' Two segments on X 60: an 80-unit stroke from Y 80 to Y 160 and a separate 30-unit stroke
        ' from Y 20 to Y 50, which is identical to glyph 39. The first stroke is also glyph 236's
        ' first pair.
        ReDim Disegno(105).Points(4)
        Disegno(105).Points(1).X = 60
        Disegno(105).Points(1).Y = 80
        Disegno(105).Points(2).X = 60
        Disegno(105).Points(2).Y = 160
        Disegno(105).Points(3).X = 60
        Disegno(105).Points(3).Y = 20
        Disegno(105).Points(4).X = 60
        Disegno(105).Points(4).Y = 50
        ' Four segments. A chain runs along X 80 from Y 80 to 160, then through (60,180) to
        ' (40,160). A separate 30-unit stroke runs from (80,20) to (80,50), the same length as
        ' glyph 105's short stroke but 20 units further along X.
        ReDim Disegno(106).Points(8)
        Disegno(106).Points(1).X = 80
        Disegno(106).Points(1).Y = 80
        Disegno(106).Points(2).X = 80
        Disegno(106).Points(2).Y = 160
        Disegno(106).Points(3).X = 80
        Disegno(106).Points(3).Y = 160
        Disegno(106).Points(4).X = 60
        Disegno(106).Points(4).Y = 180
        Disegno(106).Points(5).X = 60
        Disegno(106).Points(5).Y = 180
        Disegno(106).Points(6).X = 40
        Disegno(106).Points(6).Y = 160
        Disegno(106).Points(7).X = 80
        Disegno(106).Points(7).Y = 20
        Disegno(106).Points(8).X = 80
        Disegno(106).Points(8).Y = 50
        ' Four segments: the full vertical at X 20, a 40-unit horizontal from (20,120) to
        ' (60,120), and two diagonals from (60,120), one to (100,80) and one to (100,160). Point 7
        ' repeats point 5 so that the second diagonal starts at the same place.
        ReDim Disegno(107).Points(8)
        Disegno(107).Points(1).X = 20
        Disegno(107).Points(1).Y = 20
        Disegno(107).Points(2).X = 20
        Disegno(107).Points(2).Y = 160
        Disegno(107).Points(3).X = 20
        Disegno(107).Points(3).Y = 120
        Disegno(107).Points(4).X = 60
        Disegno(107).Points(4).Y = 120
        Disegno(107).Points(5).X = 60
        Disegno(107).Points(5).Y = 120
        Disegno(107).Points(6).X = 100
        Disegno(107).Points(6).Y = 80
        Disegno(107).Points(7).X = 60
        Disegno(107).Points(7).Y = 120
        Disegno(107).Points(8).X = 100
        Disegno(107).Points(8).Y = 160
        ' Two joined segments: a vertical at X 50 from Y 20 to Y 140, then a 20-by-20 diagonal to
        ' (70,160). Glyph 116 begins with exactly these four points.
        ReDim Disegno(108).Points(4)
        Disegno(108).Points(1).X = 50
        Disegno(108).Points(1).Y = 20
        Disegno(108).Points(2).X = 50
        Disegno(108).Points(2).Y = 140
        Disegno(108).Points(3).X = 50
        Disegno(108).Points(3).Y = 140
        Disegno(108).Points(4).X = 70
        Disegno(108).Points(4).Y = 160
        ' Nine segments. Pair 1 is the vertical from (20,80) to (20,160), and pair 2 the vertical
        ' from (100,160) to (100,100). Pairs 3 to 8 chain from (100,100) through (90,80), (70,80),
        ' (60,100), (50,80) and (30,80) to (20,100). Pair 9 is a 20-unit stroke at X 60 from Y 100
        ' to Y 120.
        ReDim Disegno(109).Points(18)
        Disegno(109).Points(1).X = 20
        Disegno(109).Points(1).Y = 80
        Disegno(109).Points(2).X = 20
        Disegno(109).Points(2).Y = 160
        Disegno(109).Points(3).X = 100
        Disegno(109).Points(3).Y = 160
        Disegno(109).Points(4).X = 100
        Disegno(109).Points(4).Y = 100
        Disegno(109).Points(5).X = 100
        Disegno(109).Points(5).Y = 100
        Disegno(109).Points(6).X = 90
        Disegno(109).Points(6).Y = 80
        Disegno(109).Points(7).X = 90
        Disegno(109).Points(7).Y = 80
        Disegno(109).Points(8).X = 70
        Disegno(109).Points(8).Y = 80
        Disegno(109).Points(9).X = 70
        Disegno(109).Points(9).Y = 80
        Disegno(109).Points(10).X = 60
        Disegno(109).Points(10).Y = 100
        Disegno(109).Points(11).X = 60
        Disegno(109).Points(11).Y = 100
        Disegno(109).Points(12).X = 50
        Disegno(109).Points(12).Y = 80
        Disegno(109).Points(13).X = 50
        Disegno(109).Points(13).Y = 80
        Disegno(109).Points(14).X = 30
        Disegno(109).Points(14).Y = 80
        Disegno(109).Points(15).X = 30
        Disegno(109).Points(15).Y = 80
        Disegno(109).Points(16).X = 20
        Disegno(109).Points(16).Y = 100
        Disegno(109).Points(17).X = 60
        Disegno(109).Points(17).Y = 100
        Disegno(109).Points(18).X = 60
        Disegno(109).Points(18).Y = 120
        ' Five segments. Pair 1 is the vertical along X 20 from Y 80 to 160. Pairs 2 to 5 form a
        ' chain from (20,120) to (60,80), along Y 80 to (80,80), through a corner cut to
        ' (100,100), and along X 100 to (100,160). Glyph 114 keeps only the first four of these
        ' pairs.
        ReDim Disegno(110).Points(10)
        Disegno(110).Points(1).X = 20
        Disegno(110).Points(1).Y = 80
        Disegno(110).Points(2).X = 20
        Disegno(110).Points(2).Y = 160
        Disegno(110).Points(3).X = 20
        Disegno(110).Points(3).Y = 120
        Disegno(110).Points(4).X = 60
        Disegno(110).Points(4).Y = 80
        Disegno(110).Points(5).X = 60
        Disegno(110).Points(5).Y = 80
        Disegno(110).Points(6).X = 80
        Disegno(110).Points(6).Y = 80
        Disegno(110).Points(7).X = 80
        Disegno(110).Points(7).Y = 80
        Disegno(110).Points(8).X = 100
        Disegno(110).Points(8).Y = 100
        Disegno(110).Points(9).X = 100
        Disegno(110).Points(9).Y = 100
        Disegno(110).Points(10).X = 100
        Disegno(110).Points(10).Y = 160
        ' Eight segments that close one loop through (20,140), (20,100), (40,80), (80,80),
        ' (100,100), (100,140), (80,160) and (40,160), then back to (20,140). It is an octagon
        ' like glyph 48 but between Y 80 and 160, with 40-unit straight sides. Glyph 242 contains
        ' the same eight segments.
        ReDim Disegno(111).Points(16)
        Disegno(111).Points(1).X = 20
        Disegno(111).Points(1).Y = 140
        Disegno(111).Points(2).X = 20
        Disegno(111).Points(2).Y = 100
        Disegno(111).Points(3).X = 20
        Disegno(111).Points(3).Y = 100
        Disegno(111).Points(4).X = 40
        Disegno(111).Points(4).Y = 80
        Disegno(111).Points(5).X = 40
        Disegno(111).Points(5).Y = 80
        Disegno(111).Points(6).X = 80
        Disegno(111).Points(6).Y = 80
        Disegno(111).Points(7).X = 80
        Disegno(111).Points(7).Y = 80
        Disegno(111).Points(8).X = 100
        Disegno(111).Points(8).Y = 100
        Disegno(111).Points(9).X = 100
        Disegno(111).Points(9).Y = 100
        Disegno(111).Points(10).X = 100
        Disegno(111).Points(10).Y = 140
        Disegno(111).Points(11).X = 100
        Disegno(111).Points(11).Y = 140
        Disegno(111).Points(12).X = 80
        Disegno(111).Points(12).Y = 160
        Disegno(111).Points(13).X = 80
        Disegno(111).Points(13).Y = 160
        Disegno(111).Points(14).X = 40
        Disegno(111).Points(14).Y = 160
        Disegno(111).Points(15).X = 40
        Disegno(111).Points(15).Y = 160
        Disegno(111).Points(16).X = 20
        Disegno(111).Points(16).Y = 140
        ' Seven segments. Pair 1 is a vertical at X 20 from Y 80 to Y 200. Pairs 2 to 7 chain from
        ' (20,100) across Y 80, along X 100 and along Y 160 back to (20,160), which lies on that
        ' vertical. Glyph 113 is its mirror about X 60.
        ReDim Disegno(112).Points(14)
        Disegno(112).Points(1).X = 20
        Disegno(112).Points(1).Y = 80
        Disegno(112).Points(2).X = 20
        Disegno(112).Points(2).Y = 200
        Disegno(112).Points(3).X = 20
        Disegno(112).Points(3).Y = 100
        Disegno(112).Points(4).X = 40
        Disegno(112).Points(4).Y = 80
        Disegno(112).Points(5).X = 40
        Disegno(112).Points(5).Y = 80
        Disegno(112).Points(6).X = 80
        Disegno(112).Points(6).Y = 80
        Disegno(112).Points(7).X = 80
        Disegno(112).Points(7).Y = 80
        Disegno(112).Points(8).X = 100
        Disegno(112).Points(8).Y = 100
        Disegno(112).Points(9).X = 100
        Disegno(112).Points(9).Y = 100
        Disegno(112).Points(10).X = 100
        Disegno(112).Points(10).Y = 140
        Disegno(112).Points(11).X = 100
        Disegno(112).Points(11).Y = 140
        Disegno(112).Points(12).X = 80
        Disegno(112).Points(12).Y = 160
        Disegno(112).Points(13).X = 80
        Disegno(112).Points(13).Y = 160
        Disegno(112).Points(14).X = 20
        Disegno(112).Points(14).Y = 160
        ' Mirror of glyph 112 about X 60, with the long vertical at X 100 running to Y 200. For
        ' example, 112's pair 6, (100,140)-(80,160), becomes (20,140)-(40,160), which is pair 6
        ' here as well.
        ReDim Disegno(113).Points(14)
        Disegno(113).Points(1).X = 100
        Disegno(113).Points(1).Y = 80
        Disegno(113).Points(2).X = 100
        Disegno(113).Points(2).Y = 200
        Disegno(113).Points(3).X = 100
        Disegno(113).Points(3).Y = 100
        Disegno(113).Points(4).X = 80
        Disegno(113).Points(4).Y = 80
        Disegno(113).Points(5).X = 80
        Disegno(113).Points(5).Y = 80
        Disegno(113).Points(6).X = 40
        Disegno(113).Points(6).Y = 80
        Disegno(113).Points(7).X = 40
        Disegno(113).Points(7).Y = 80
        Disegno(113).Points(8).X = 20
        Disegno(113).Points(8).Y = 100
        Disegno(113).Points(9).X = 20
        Disegno(113).Points(9).Y = 100
        Disegno(113).Points(10).X = 20
        Disegno(113).Points(10).Y = 140
        Disegno(113).Points(11).X = 20
        Disegno(113).Points(11).Y = 140
        Disegno(113).Points(12).X = 40
        Disegno(113).Points(12).Y = 160
        Disegno(113).Points(13).X = 40
        Disegno(113).Points(13).Y = 160
        Disegno(113).Points(14).X = 100
        Disegno(113).Points(14).Y = 160
        ' These are the first eight points of glyph 110, without its last segment.
        ReDim Disegno(114).Points(8)
        ' The chain stops at (100,100), so unlike glyph 110 nothing is drawn along X 100.
        Disegno(114).Points(1).X = 20
        Disegno(114).Points(1).Y = 80
        Disegno(114).Points(2).X = 20
        Disegno(114).Points(2).Y = 160
        Disegno(114).Points(3).X = 20
        Disegno(114).Points(3).Y = 120
        Disegno(114).Points(4).X = 60
        Disegno(114).Points(4).Y = 80
        Disegno(114).Points(5).X = 60
        Disegno(114).Points(5).Y = 80
        Disegno(114).Points(6).X = 80
        Disegno(114).Points(6).Y = 80
        Disegno(114).Points(7).X = 80
        Disegno(114).Points(7).Y = 80
        Disegno(114).Points(8).X = 100
        Disegno(114).Points(8).Y = 100
        ' Seven segments. Pairs 1 and 2 run from (20,160) to (80,160) and cut to (100,140). Pair 3
        ' restarts at (100,80), and pairs 3 to 7 chain along Y 80, to (20,100), to (40,120), along
        ' Y 120 to (80,120) and to (100,140), where pair 2 ends. X 100 carries no stroke between Y
        ' 80 and Y 140.
        ReDim Disegno(115).Points(14)
        Disegno(115).Points(1).X = 20
        Disegno(115).Points(1).Y = 160
        Disegno(115).Points(2).X = 80
        Disegno(115).Points(2).Y = 160
        Disegno(115).Points(3).X = 80
        Disegno(115).Points(3).Y = 160
        Disegno(115).Points(4).X = 100
        Disegno(115).Points(4).Y = 140
        Disegno(115).Points(5).X = 100
        Disegno(115).Points(5).Y = 80
        Disegno(115).Points(6).X = 40
        Disegno(115).Points(6).Y = 80
        Disegno(115).Points(7).X = 40
        Disegno(115).Points(7).Y = 80
        Disegno(115).Points(8).X = 20
        Disegno(115).Points(8).Y = 100
        Disegno(115).Points(9).X = 20
        Disegno(115).Points(9).Y = 100
        Disegno(115).Points(10).X = 40
        Disegno(115).Points(10).Y = 120
        Disegno(115).Points(11).X = 40
        Disegno(115).Points(11).Y = 120
        Disegno(115).Points(12).X = 80
        Disegno(115).Points(12).Y = 120
        Disegno(115).Points(13).X = 80
        Disegno(115).Points(13).Y = 120
        Disegno(115).Points(14).X = 100
        Disegno(115).Points(14).Y = 140
        ' Four segments: glyph 108's vertical and diagonal, a further 20-by-20 stroke from
        ' (70,160) to (90,140), and a 60-unit bar at Y 60 from X 20 to X 80 that crosses the X 50
        ' vertical.
        ReDim Disegno(116).Points(8)
        Disegno(116).Points(1).X = 50
        Disegno(116).Points(1).Y = 20
        Disegno(116).Points(2).X = 50
        Disegno(116).Points(2).Y = 140
        Disegno(116).Points(3).X = 50
        Disegno(116).Points(3).Y = 140
        Disegno(116).Points(4).X = 70
        Disegno(116).Points(4).Y = 160
        Disegno(116).Points(5).X = 70
        Disegno(116).Points(5).Y = 160
        Disegno(116).Points(6).X = 90
        Disegno(116).Points(6).Y = 140
        Disegno(116).Points(7).X = 20
        Disegno(116).Points(7).Y = 60
        Disegno(116).Points(8).X = 80
        Disegno(116).Points(8).Y = 60
        ' Five segments: X 20 from Y 80 to 140 with a cut to (40,160), the vertical from (100,80)
        ' to (100,160), a diagonal from (60,160) to (100,120), and a short stroke from (60,160) to
        ' (40,160). Glyph 249 uses these same five segments before its extra stroke.
        ReDim Disegno(117).Points(10)
        Disegno(117).Points(1).X = 20
        Disegno(117).Points(1).Y = 80
        Disegno(117).Points(2).X = 20
        Disegno(117).Points(2).Y = 140
        Disegno(117).Points(3).X = 20
        Disegno(117).Points(3).Y = 140
        Disegno(117).Points(4).X = 40
        Disegno(117).Points(4).Y = 160
        Disegno(117).Points(5).X = 100
        Disegno(117).Points(5).Y = 80
        Disegno(117).Points(6).X = 100
        Disegno(117).Points(6).Y = 160
        Disegno(117).Points(7).X = 60
        Disegno(117).Points(7).Y = 160
        Disegno(117).Points(8).X = 100
        Disegno(117).Points(8).Y = 120
        Disegno(117).Points(9).X = 60
        Disegno(117).Points(9).Y = 160
        Disegno(117).Points(10).X = 40
        Disegno(117).Points(10).Y = 160
        ' Two joined diagonals that meet at (60,160). This is glyph 86's shape with both outer
        ' ends at Y 80 instead of Y 20.
        ReDim Disegno(118).Points(4)
        Disegno(118).Points(1).X = 20
        Disegno(118).Points(1).Y = 80
        Disegno(118).Points(2).X = 60
        Disegno(118).Points(2).Y = 160
        Disegno(118).Points(3).X = 60
        Disegno(118).Points(3).Y = 160
        Disegno(118).Points(4).X = 100
        Disegno(118).Points(4).Y = 80
        ' Four segments in one chain from (20,80) to (100,80). It reaches Y 160 at X 40 and X 80
        ' and returns to Y 80 at X 60.
        ReDim Disegno(119).Points(8)
        Disegno(119).Points(1).X = 20
        Disegno(119).Points(1).Y = 80
        Disegno(119).Points(2).X = 40
        Disegno(119).Points(2).Y = 160
        Disegno(119).Points(3).X = 40
        Disegno(119).Points(3).Y = 160
        Disegno(119).Points(4).X = 60
        Disegno(119).Points(4).Y = 80
        Disegno(119).Points(5).X = 60
        Disegno(119).Points(5).Y = 80
        Disegno(119).Points(6).X = 80
        Disegno(119).Points(6).Y = 160
        Disegno(119).Points(7).X = 80
        Disegno(119).Points(7).Y = 160
        Disegno(119).Points(8).X = 100
        Disegno(119).Points(8).Y = 80
        ' The two diagonals of the box X 20 to 100, Y 80 to 160. They cross at (60,120), where no
        ' point is stored.
        ReDim Disegno(120).Points(4)
        Disegno(120).Points(1).X = 20
        Disegno(120).Points(1).Y = 80
        Disegno(120).Points(2).X = 100
        Disegno(120).Points(2).Y = 160
        Disegno(120).Points(3).X = 20
        Disegno(120).Points(3).Y = 160
        Disegno(120).Points(4).X = 100
        Disegno(120).Points(4).Y = 80
        ' Point 2 (60,160) and point 3 (100,80) belong to different segments and are not joined.
        ' The second stroke runs down to Y 200.
        ReDim Disegno(121).Points(6)
        ' The pair from (100,80) to (40,200) spans 60 in X and 120 in Y. It passes through
        ' (60,160), the end of pair 1, although that point is stored only in pair 1.
        Disegno(121).Points(1).X = 20
        Disegno(121).Points(1).Y = 80
        Disegno(121).Points(2).X = 60
        Disegno(121).Points(2).Y = 160
        Disegno(121).Points(3).X = 100
        Disegno(121).Points(3).Y = 80
        Disegno(121).Points(4).X = 40
        Disegno(121).Points(4).Y = 200
        Disegno(121).Points(5).X = 40
        Disegno(121).Points(5).Y = 200
        Disegno(121).Points(6).X = 20
        Disegno(121).Points(6).Y = 200
        ' Three segments in one chain: along Y 80, the diagonal from (100,80) to (20,160), and
        ' along Y 160. This is glyph 90's shape fitted to the band from Y 80 to Y 160.
        ReDim Disegno(122).Points(6)
        Disegno(122).Points(1).X = 20
        Disegno(122).Points(1).Y = 80
        Disegno(122).Points(2).X = 100
        Disegno(122).Points(2).Y = 80
        Disegno(122).Points(3).X = 100
        Disegno(122).Points(3).Y = 80
        Disegno(122).Points(4).X = 20
        Disegno(122).Points(4).Y = 160
        Disegno(122).Points(5).X = 20
        Disegno(122).Points(5).Y = 160
        Disegno(122).Points(6).X = 100
        Disegno(122).Points(6).Y = 160
        ' Six segments in one chain from (80,20) to (80,160) that mostly follows X 60. It has
        ' 20-by-10 bends at each end and a point out to (40,90) in the middle. Glyph 125 is its
        ' mirror about X 60.
        ReDim Disegno(123).Points(12)
        Disegno(123).Points(1).X = 80
        Disegno(123).Points(1).Y = 20
        Disegno(123).Points(2).X = 60
        Disegno(123).Points(2).Y = 30
        Disegno(123).Points(3).X = 60
        Disegno(123).Points(3).Y = 30
        Disegno(123).Points(4).X = 60
        Disegno(123).Points(4).Y = 80
        Disegno(123).Points(5).X = 60
        Disegno(123).Points(5).Y = 80
        Disegno(123).Points(6).X = 40
        Disegno(123).Points(6).Y = 90
        Disegno(123).Points(7).X = 40
        Disegno(123).Points(7).Y = 90
        Disegno(123).Points(8).X = 60
        Disegno(123).Points(8).Y = 100
        Disegno(123).Points(9).X = 60
        Disegno(123).Points(9).Y = 100
        Disegno(123).Points(10).X = 60
        Disegno(123).Points(10).Y = 150
        Disegno(123).Points(11).X = 60
        Disegno(123).Points(11).Y = 150
        Disegno(123).Points(12).X = 80
        Disegno(123).Points(12).Y = 160
        ' A single full-height vertical at X 60, from Y 20 to Y 160.
        ReDim Disegno(124).Points(2)
        Disegno(124).Points(1).X = 60
        Disegno(124).Points(1).Y = 20
        Disegno(124).Points(2).X = 60
        Disegno(124).Points(2).Y = 160
        ' Mirror of glyph 123: each X becomes 120 minus X. The ends move to X 40 and the middle
        ' point to (80,90), while the stroke along X 60 stays in place.
        ReDim Disegno(125).Points(12)
        Disegno(125).Points(1).X = 40
        Disegno(125).Points(1).Y = 20
        Disegno(125).Points(2).X = 60
        Disegno(125).Points(2).Y = 30
        Disegno(125).Points(3).X = 60
        Disegno(125).Points(3).Y = 30
        Disegno(125).Points(4).X = 60
        Disegno(125).Points(4).Y = 80
        Disegno(125).Points(5).X = 60
        Disegno(125).Points(5).Y = 80
        Disegno(125).Points(6).X = 80
        Disegno(125).Points(6).Y = 90
        Disegno(125).Points(7).X = 80
        Disegno(125).Points(7).Y = 90
        Disegno(125).Points(8).X = 60
        Disegno(125).Points(8).Y = 100
        Disegno(125).Points(9).X = 60
        Disegno(125).Points(9).Y = 100
        Disegno(125).Points(10).X = 60
        Disegno(125).Points(10).Y = 150
        Disegno(125).Points(11).X = 60
        Disegno(125).Points(11).Y = 150
        Disegno(125).Points(12).X = 40
        Disegno(125).Points(12).Y = 160
        ' Three segments in one chain from (20,80) to (100,60), reaching Y 60 at X 40 and Y 80 at
        ' X 80. Every point lies between Y 60 and Y 80.
        ReDim Disegno(126).Points(6)
        Disegno(126).Points(1).X = 20
        Disegno(126).Points(1).Y = 80
        Disegno(126).Points(2).X = 40
        Disegno(126).Points(2).Y = 60
        Disegno(126).Points(3).X = 40
        Disegno(126).Points(3).Y = 60
        Disegno(126).Points(4).X = 80
        Disegno(126).Points(4).Y = 80
        Disegno(126).Points(5).X = 80
        Disegno(126).Points(5).Y = 80
        Disegno(126).Points(6).X = 100
        Disegno(126).Points(6).Y = 60
        ' Nine segments. A chain runs from (100,140) through (80,160), (50,160), (30,140),
        ' (30,90), (50,70) and (80,70) to (100,90). Two parallel bars run from X 20 to X 80 at Y
        ' 110 and Y 120, 10 units apart, and both cross the X 30 side.
        ReDim Disegno(128).Points(18)
        Disegno(128).Points(1).X = 100
        Disegno(128).Points(1).Y = 140
        Disegno(128).Points(2).X = 80
        Disegno(128).Points(2).Y = 160
        Disegno(128).Points(3).X = 80
        Disegno(128).Points(3).Y = 160
        Disegno(128).Points(4).X = 50
        Disegno(128).Points(4).Y = 160
        Disegno(128).Points(5).X = 50
        Disegno(128).Points(5).Y = 160
        Disegno(128).Points(6).X = 30
        Disegno(128).Points(6).Y = 140
        Disegno(128).Points(7).X = 30
        Disegno(128).Points(7).Y = 140
        Disegno(128).Points(8).X = 30
        Disegno(128).Points(8).Y = 90
        Disegno(128).Points(9).X = 30
        Disegno(128).Points(9).Y = 90
        Disegno(128).Points(10).X = 50
        Disegno(128).Points(10).Y = 70
        Disegno(128).Points(11).X = 50
        Disegno(128).Points(11).Y = 70
        Disegno(128).Points(12).X = 80
        Disegno(128).Points(12).Y = 70
        Disegno(128).Points(13).X = 80
        Disegno(128).Points(13).Y = 70
        Disegno(128).Points(14).X = 100
        Disegno(128).Points(14).Y = 90
        Disegno(128).Points(15).X = 20
        Disegno(128).Points(15).Y = 120
        Disegno(128).Points(16).X = 80
        Disegno(128).Points(16).Y = 120
        Disegno(128).Points(17).X = 20
        Disegno(128).Points(17).Y = 110
        Disegno(128).Points(18).X = 80
        Disegno(128).Points(18).Y = 110
        ' Thirteen segments. The first is the diagonal from (20,160) to (100,20), which is glyph
        ' 37's diagonal stored in reverse. Then come the same 20-unit square at (20,20)-(40,40)
        ' and the same square at (80,140)-(100,160) as glyph 37, and a third square with corners
        ' (50,140) and (70,160), 10 units from the second.
        ReDim Disegno(137).Points(26)
        Disegno(137).Points(1).X = 20
        Disegno(137).Points(1).Y = 160
        Disegno(137).Points(2).X = 100
        Disegno(137).Points(2).Y = 20
        Disegno(137).Points(3).X = 20
        Disegno(137).Points(3).Y = 20
        Disegno(137).Points(4).X = 40
        Disegno(137).Points(4).Y = 20
        Disegno(137).Points(5).X = 40
        Disegno(137).Points(5).Y = 20
        Disegno(137).Points(6).X = 40
        Disegno(137).Points(6).Y = 40
        Disegno(137).Points(7).X = 40
        Disegno(137).Points(7).Y = 40
        Disegno(137).Points(8).X = 20
        Disegno(137).Points(8).Y = 40
        Disegno(137).Points(9).X = 20
        Disegno(137).Points(9).Y = 40
        Disegno(137).Points(10).X = 20
        Disegno(137).Points(10).Y = 20
        Disegno(137).Points(11).X = 100
        Disegno(137).Points(11).Y = 160
        Disegno(137).Points(12).X = 100
        Disegno(137).Points(12).Y = 140
        Disegno(137).Points(13).X = 100
        Disegno(137).Points(13).Y = 140
        Disegno(137).Points(14).X = 80
        Disegno(137).Points(14).Y = 140
        Disegno(137).Points(15).X = 80
        Disegno(137).Points(15).Y = 140
        Disegno(137).Points(16).X = 80
        Disegno(137).Points(16).Y = 160
        Disegno(137).Points(17).X = 80
        Disegno(137).Points(17).Y = 160
        Disegno(137).Points(18).X = 100
        Disegno(137).Points(18).Y = 160
        Disegno(137).Points(19).X = 70
        Disegno(137).Points(19).Y = 160
        Disegno(137).Points(20).X = 70
        Disegno(137).Points(20).Y = 140
        Disegno(137).Points(21).X = 70
        Disegno(137).Points(21).Y = 140
        Disegno(137).Points(22).X = 50
        Disegno(137).Points(22).Y = 140
        Disegno(137).Points(23).X = 50
        Disegno(137).Points(23).Y = 140
        Disegno(137).Points(24).X = 50
        Disegno(137).Points(24).Y = 160
        Disegno(137).Points(25).X = 50
        Disegno(137).Points(25).Y = 160
        Disegno(137).Points(26).X = 70
        Disegno(137).Points(26).Y = 160
        ' Same segment as glyph 45, stored separately.
        ReDim Disegno(151).Points(2)
        Disegno(151).Points(1).X = 20
        Disegno(151).Points(1).Y = 90
        Disegno(151).Points(2).X = 100
        Disegno(151).Points(2).Y = 90
        ' Six segments. A chain runs from (100,40) to (60,20), to (40,40), along X 40 to Y 140,
        ' cuts to (20,160) and runs along Y 160 to (100,160). A 40-unit bar at Y 80 from X 20 to X
        ' 60 crosses X 40.
        ReDim Disegno(163).Points(12)
        Disegno(163).Points(1).X = 100
        Disegno(163).Points(1).Y = 40
        Disegno(163).Points(2).X = 60
        Disegno(163).Points(2).Y = 20
        Disegno(163).Points(3).X = 60
        Disegno(163).Points(3).Y = 20
        Disegno(163).Points(4).X = 40
        Disegno(163).Points(4).Y = 40
        Disegno(163).Points(5).X = 40
        Disegno(163).Points(5).Y = 40
        Disegno(163).Points(6).X = 40
        Disegno(163).Points(6).Y = 140
        Disegno(163).Points(7).X = 40
        Disegno(163).Points(7).Y = 140
        Disegno(163).Points(8).X = 20
        Disegno(163).Points(8).Y = 160
        Disegno(163).Points(9).X = 20
        Disegno(163).Points(9).Y = 160
        Disegno(163).Points(10).X = 100
        Disegno(163).Points(10).Y = 160
        Disegno(163).Points(11).X = 20
        Disegno(163).Points(11).Y = 80
        Disegno(163).Points(12).X = 60
        Disegno(163).Points(12).Y = 80
        ' Ten segments. Pairs 1 to 4 chain from (20,140) along Y 160 to (100,140) and then
        ' diagonally to (20,60). Pairs 5 to 8 chain from (100,40) along Y 20 to (20,40) and
        ' diagonally to (100,120). The two 80-by-80 diagonals are parallel and 20 apart in Y. Pair
        ' 9 joins (100,120) to (90,130), which lies on the first diagonal, and pair 10 joins
        ' (20,60) to (30,50), which lies on the second.
        ReDim Disegno(167).Points(20)
        Disegno(167).Points(1).X = 20
        Disegno(167).Points(1).Y = 140
        Disegno(167).Points(2).X = 40
        Disegno(167).Points(2).Y = 160
        Disegno(167).Points(3).X = 40
        Disegno(167).Points(3).Y = 160
        Disegno(167).Points(4).X = 80
        Disegno(167).Points(4).Y = 160
        Disegno(167).Points(5).X = 80
        Disegno(167).Points(5).Y = 160
        Disegno(167).Points(6).X = 100
        Disegno(167).Points(6).Y = 140
        Disegno(167).Points(7).X = 100
        Disegno(167).Points(7).Y = 140
        Disegno(167).Points(8).X = 20
        Disegno(167).Points(8).Y = 60
        Disegno(167).Points(9).X = 100
        Disegno(167).Points(9).Y = 40
        Disegno(167).Points(10).X = 80
        Disegno(167).Points(10).Y = 20
        Disegno(167).Points(11).X = 80
        Disegno(167).Points(11).Y = 20
        Disegno(167).Points(12).X = 40
        Disegno(167).Points(12).Y = 20
        Disegno(167).Points(13).X = 40
        Disegno(167).Points(13).Y = 20
        Disegno(167).Points(14).X = 20
        Disegno(167).Points(14).Y = 40
        Disegno(167).Points(15).X = 20
        Disegno(167).Points(15).Y = 40
        Disegno(167).Points(16).X = 100
        Disegno(167).Points(16).Y = 120
        Disegno(167).Points(17).X = 100
        Disegno(167).Points(17).Y = 120
        Disegno(167).Points(18).X = 90
        Disegno(167).Points(18).Y = 130
        Disegno(167).Points(19).X = 20
        Disegno(167).Points(19).Y = 60
        Disegno(167).Points(20).X = 30
        Disegno(167).Points(20).Y = 50
        ' Four segments in two chains: (100,160) to (50,110) to (100,60), and the same shape 30
        ' units along X, from (70,160) through (20,110) to (70,60). Glyph 187 is its mirror about
        ' X 60.
        ReDim Disegno(171).Points(8)
        Disegno(171).Points(1).X = 100
        Disegno(171).Points(1).Y = 160
        Disegno(171).Points(2).X = 50
        Disegno(171).Points(2).Y = 110
        Disegno(171).Points(3).X = 50
        Disegno(171).Points(3).Y = 110
        Disegno(171).Points(4).X = 100
        Disegno(171).Points(4).Y = 60
        Disegno(171).Points(5).X = 70
        Disegno(171).Points(5).Y = 160
        Disegno(171).Points(6).X = 20
        Disegno(171).Points(6).Y = 110
        Disegno(171).Points(7).X = 20
        Disegno(171).Points(7).Y = 110
        Disegno(171).Points(8).X = 70
        Disegno(171).Points(8).Y = 60
        ' A single 80-unit horizontal along Y 20, with the same X range as glyph 45's stroke at Y
        ' 90.
        ReDim Disegno(175).Points(2)
        Disegno(175).Points(1).X = 20
        Disegno(175).Points(1).Y = 20
        Disegno(175).Points(2).X = 100
        Disegno(175).Points(2).Y = 20
        ' Four segments, each a 20-by-20 diagonal, that close a diamond with corners (60,20),
        ' (40,40), (60,60) and (80,40) around the centre (60,40). Pairs 1 and 2 are stored as
        ' (60,20)-(40,40) and (60,60)-(40,40), so both end at (40,40).
        ReDim Disegno(176).Points(8)
        Disegno(176).Points(1).X = 60
        Disegno(176).Points(1).Y = 20
        Disegno(176).Points(2).X = 40
        Disegno(176).Points(2).Y = 40
        Disegno(176).Points(3).X = 60
        Disegno(176).Points(3).Y = 60
        Disegno(176).Points(4).X = 40
        Disegno(176).Points(4).Y = 40
        Disegno(176).Points(5).X = 60
        Disegno(176).Points(5).Y = 60
        Disegno(176).Points(6).X = 80
        Disegno(176).Points(6).Y = 40
        Disegno(176).Points(7).X = 80
        Disegno(176).Points(7).Y = 40
        Disegno(176).Points(8).X = 60
        Disegno(176).Points(8).Y = 20
        ' Mirror of glyph 171 about X 60. Its (100,160) becomes (20,160) and its (50,110) becomes
        ' (70,110), so the middle point of each chain, now at X 70 and X 100, has the largest X in
        ' its chain.
        ReDim Disegno(187).Points(8)
        Disegno(187).Points(1).X = 20
        Disegno(187).Points(1).Y = 160
        Disegno(187).Points(2).X = 70
        Disegno(187).Points(2).Y = 110
        Disegno(187).Points(3).X = 70
        Disegno(187).Points(3).Y = 110
        Disegno(187).Points(4).X = 20
        Disegno(187).Points(4).Y = 60
        Disegno(187).Points(5).X = 50
        Disegno(187).Points(5).Y = 160
        Disegno(187).Points(6).X = 100
        Disegno(187).Points(6).Y = 110
        Disegno(187).Points(7).X = 100
        Disegno(187).Points(7).Y = 110
        Disegno(187).Points(8).X = 50
        Disegno(187).Points(8).Y = 60
        ' The last pair (30,40)-(80,60) is a separate stroke above the body, which starts at Y 80.
        ' The same pair ends glyphs 232, 242 and 249. Glyph 233 stores it mirrored as
        ' (80,40)-(30,60), and glyph 236 uses (30,40)-(90,60).
        ReDim Disegno(224).Points(20)
        ' The first nine pairs are glyph 97's nine segments in another order, some in the opposite
        ' direction. For example, 97's (40,160)-(60,160) is stored here as (60,160)-(40,160), pair
        ' 7.
        Disegno(224).Points(1).X = 20
        Disegno(224).Points(1).Y = 100
        Disegno(224).Points(2).X = 40
        Disegno(224).Points(2).Y = 80
        Disegno(224).Points(3).X = 40
        Disegno(224).Points(3).Y = 80
        Disegno(224).Points(4).X = 60
        Disegno(224).Points(4).Y = 80
        Disegno(224).Points(5).X = 60
        Disegno(224).Points(5).Y = 80
        Disegno(224).Points(6).X = 80
        Disegno(224).Points(6).Y = 100
        Disegno(224).Points(7).X = 80
        Disegno(224).Points(7).Y = 100
        Disegno(224).Points(8).X = 80
        Disegno(224).Points(8).Y = 140
        Disegno(224).Points(9).X = 80
        Disegno(224).Points(9).Y = 140
        Disegno(224).Points(10).X = 100
        Disegno(224).Points(10).Y = 160
        Disegno(224).Points(11).X = 80
        Disegno(224).Points(11).Y = 140
        Disegno(224).Points(12).X = 60
        Disegno(224).Points(12).Y = 160
        Disegno(224).Points(13).X = 60
        Disegno(224).Points(13).Y = 160
        Disegno(224).Points(14).X = 40
        Disegno(224).Points(14).Y = 160
        Disegno(224).Points(15).X = 40
        Disegno(224).Points(15).Y = 160
        Disegno(224).Points(16).X = 20
        Disegno(224).Points(16).Y = 140
        Disegno(224).Points(17).X = 20
        Disegno(224).Points(17).Y = 140
        Disegno(224).Points(18).X = 20
        Disegno(224).Points(18).Y = 100
        Disegno(224).Points(19).X = 30
        Disegno(224).Points(19).Y = 40
        Disegno(224).Points(20).X = 80
        Disegno(224).Points(20).Y = 60
        ' Nine segments. Pairs 1 to 5 trace the same outline as glyph 99, from (100,80) to
        ' (100,160). Pairs 6 to 9 then chain from (60,160) to (60,180), to (80,180), to (80,200)
        ' and to (60,200).
        ReDim Disegno(231).Points(18)
        Disegno(231).Points(1).X = 100
        Disegno(231).Points(1).Y = 80
        Disegno(231).Points(2).X = 40
        Disegno(231).Points(2).Y = 80
        Disegno(231).Points(3).X = 40
        Disegno(231).Points(3).Y = 80
        Disegno(231).Points(4).X = 20
        Disegno(231).Points(4).Y = 100
        Disegno(231).Points(5).X = 20
        Disegno(231).Points(5).Y = 100
        Disegno(231).Points(6).X = 20
        Disegno(231).Points(6).Y = 140
        Disegno(231).Points(7).X = 20
        Disegno(231).Points(7).Y = 140
        Disegno(231).Points(8).X = 40
        Disegno(231).Points(8).Y = 160
        Disegno(231).Points(9).X = 40
        Disegno(231).Points(9).Y = 160
        Disegno(231).Points(10).X = 100
        Disegno(231).Points(10).Y = 160
        Disegno(231).Points(11).X = 60
        Disegno(231).Points(11).Y = 160
        Disegno(231).Points(12).X = 60
        Disegno(231).Points(12).Y = 180
        Disegno(231).Points(13).X = 60
        Disegno(231).Points(13).Y = 180
        Disegno(231).Points(14).X = 80
        Disegno(231).Points(14).Y = 180
        Disegno(231).Points(15).X = 80
        Disegno(231).Points(15).Y = 180
        Disegno(231).Points(16).X = 80
        Disegno(231).Points(16).Y = 200
        Disegno(231).Points(17).X = 80
        Disegno(231).Points(17).Y = 200
        Disegno(231).Points(18).X = 60
        Disegno(231).Points(18).Y = 200
        ' Nine segments. Pairs 1 to 5 run from (20,100) through (40,80) and (80,80) to (100,100),
        ' then through (80,120) along Y 120 to (20,120). Pairs 6 to 8 run separately from (20,100)
        ' to (20,140), to (40,160) and to (80,160). Pair 9 is the separate stroke. Glyph 233 holds
        ' the same eight segments before its own stroke, in a different order.
        ReDim Disegno(232).Points(18)
        Disegno(232).Points(1).X = 20
        Disegno(232).Points(1).Y = 100
        Disegno(232).Points(2).X = 40
        Disegno(232).Points(2).Y = 80
        Disegno(232).Points(3).X = 40
        Disegno(232).Points(3).Y = 80
        Disegno(232).Points(4).X = 80
        Disegno(232).Points(4).Y = 80
        Disegno(232).Points(5).X = 80
        Disegno(232).Points(5).Y = 80
        Disegno(232).Points(6).X = 100
        Disegno(232).Points(6).Y = 100
        Disegno(232).Points(7).X = 100
        Disegno(232).Points(7).Y = 100
        Disegno(232).Points(8).X = 80
        Disegno(232).Points(8).Y = 120
        Disegno(232).Points(9).X = 80
        Disegno(232).Points(9).Y = 120
        Disegno(232).Points(10).X = 20
        Disegno(232).Points(10).Y = 120
        Disegno(232).Points(11).X = 20
        Disegno(232).Points(11).Y = 100
        Disegno(232).Points(12).X = 20
        Disegno(232).Points(12).Y = 140
        Disegno(232).Points(13).X = 20
        Disegno(232).Points(13).Y = 140
        Disegno(232).Points(14).X = 40
        Disegno(232).Points(14).Y = 160
        Disegno(232).Points(15).X = 40
        Disegno(232).Points(15).Y = 160
        Disegno(232).Points(16).X = 80
        Disegno(232).Points(16).Y = 160
        Disegno(232).Points(17).X = 30
        Disegno(232).Points(17).Y = 40
        Disegno(232).Points(18).X = 80
        Disegno(232).Points(18).Y = 60
        ' The first eight pairs are glyph 232's eight segments before its separate stroke. They
        ' are taken from (100,100) round through Y 80 and X 20 to (80,160), then from (100,100)
        ' through (80,120) to (20,120). Point 13 repeats point 1.
        ReDim Disegno(233).Points(18)
        Disegno(233).Points(1).X = 100
        Disegno(233).Points(1).Y = 100
        Disegno(233).Points(2).X = 80
        Disegno(233).Points(2).Y = 80
        Disegno(233).Points(3).X = 80
        Disegno(233).Points(3).Y = 80
        Disegno(233).Points(4).X = 40
        Disegno(233).Points(4).Y = 80
        Disegno(233).Points(5).X = 40
        Disegno(233).Points(5).Y = 80
        Disegno(233).Points(6).X = 20
        Disegno(233).Points(6).Y = 100
        Disegno(233).Points(7).X = 20
        Disegno(233).Points(7).Y = 100
        Disegno(233).Points(8).X = 20
        Disegno(233).Points(8).Y = 140
        Disegno(233).Points(9).X = 20
        Disegno(233).Points(9).Y = 140
        Disegno(233).Points(10).X = 40
        Disegno(233).Points(10).Y = 160
        Disegno(233).Points(11).X = 40
        Disegno(233).Points(11).Y = 160
        Disegno(233).Points(12).X = 80
        Disegno(233).Points(12).Y = 160
        Disegno(233).Points(13).X = 100
        Disegno(233).Points(13).Y = 100
        Disegno(233).Points(14).X = 80
        Disegno(233).Points(14).Y = 120
        Disegno(233).Points(15).X = 80
        Disegno(233).Points(15).Y = 120
        Disegno(233).Points(16).X = 20
        Disegno(233).Points(16).Y = 120
        Disegno(233).Points(17).X = 80
        Disegno(233).Points(17).Y = 40
        Disegno(233).Points(18).X = 30
        Disegno(233).Points(18).Y = 60
        ' The vertical is glyph 105's first pair, (60,80)-(60,160). The second stroke here spans
        ' 60 units in X, where the similar strokes of glyphs 224, 232, 242 and 249 span 50.
        ReDim Disegno(236).Points(4)
        Disegno(236).Points(1).X = 60
        Disegno(236).Points(1).Y = 80
        Disegno(236).Points(2).X = 60
        Disegno(236).Points(2).Y = 160
        Disegno(236).Points(3).X = 30
        Disegno(236).Points(3).Y = 40
        Disegno(236).Points(4).X = 90
        Disegno(236).Points(4).Y = 60
        ' The first eight pairs are glyph 111's closed loop, started at (20,140) and stored in the
        ' opposite direction. For example, (20,140)-(40,160) here matches 111's (40,160)-(20,140).
        ' Pair 9 is the separate stroke.
        ReDim Disegno(242).Points(18)
        Disegno(242).Points(1).X = 20
        Disegno(242).Points(1).Y = 140
        Disegno(242).Points(2).X = 40
        Disegno(242).Points(2).Y = 160
        Disegno(242).Points(3).X = 40
        Disegno(242).Points(3).Y = 160
        Disegno(242).Points(4).X = 80
        Disegno(242).Points(4).Y = 160
        Disegno(242).Points(5).X = 80
        Disegno(242).Points(5).Y = 160
        Disegno(242).Points(6).X = 100
        Disegno(242).Points(6).Y = 140
        Disegno(242).Points(7).X = 100
        Disegno(242).Points(7).Y = 140
        Disegno(242).Points(8).X = 100
        Disegno(242).Points(8).Y = 100
        Disegno(242).Points(9).X = 100
        Disegno(242).Points(9).Y = 100
        Disegno(242).Points(10).X = 80
        Disegno(242).Points(10).Y = 80
        Disegno(242).Points(11).X = 80
        Disegno(242).Points(11).Y = 80
        Disegno(242).Points(12).X = 40
        Disegno(242).Points(12).Y = 80
        Disegno(242).Points(13).X = 40
        Disegno(242).Points(13).Y = 80
        Disegno(242).Points(14).X = 20
        Disegno(242).Points(14).Y = 100
        Disegno(242).Points(15).X = 20
        Disegno(242).Points(15).Y = 100
        Disegno(242).Points(16).X = 20
        Disegno(242).Points(16).Y = 140
        Disegno(242).Points(17).X = 30
        Disegno(242).Points(17).Y = 40
        Disegno(242).Points(18).X = 80
        Disegno(242).Points(18).Y = 60
        ' Three segments: glyph 45's horizontal at Y 90 and two 20-unit verticals at X 60, one
        ' from Y 110 to 130 and one from Y 70 to 50. Each starts 20 units from the horizontal.
        ReDim Disegno(247).Points(6)
        Disegno(247).Points(1).X = 20
        Disegno(247).Points(1).Y = 90
        Disegno(247).Points(2).X = 100
        Disegno(247).Points(2).Y = 90
        Disegno(247).Points(3).X = 60
        Disegno(247).Points(3).Y = 110
        Disegno(247).Points(4).X = 60
        Disegno(247).Points(4).Y = 130
        Disegno(247).Points(5).X = 60
        Disegno(247).Points(5).Y = 70
        Disegno(247).Points(6).X = 60
        Disegno(247).Points(6).Y = 50
        ' The last pair runs from (20,160) to (100,20), past the top and bottom of the ring, which
        ' spans Y 60 to 140.
        ReDim Disegno(248).Points(18)
        ' The first eight pairs close the ring. It is glyph 111's loop moved by 20 units in Y, so
        ' glyph 111's (20,140)-(20,100) appears here as (20,120)-(20,80).
        Disegno(248).Points(1).X = 20
        Disegno(248).Points(1).Y = 120
        Disegno(248).Points(2).X = 20
        Disegno(248).Points(2).Y = 80
        Disegno(248).Points(3).X = 20
        Disegno(248).Points(3).Y = 80
        Disegno(248).Points(4).X = 40
        Disegno(248).Points(4).Y = 60
        Disegno(248).Points(5).X = 40
        Disegno(248).Points(5).Y = 60
        Disegno(248).Points(6).X = 80
        Disegno(248).Points(6).Y = 60
        Disegno(248).Points(7).X = 80
        Disegno(248).Points(7).Y = 60
        Disegno(248).Points(8).X = 100
        Disegno(248).Points(8).Y = 80
        Disegno(248).Points(9).X = 100
        Disegno(248).Points(9).Y = 80
        Disegno(248).Points(10).X = 100
        Disegno(248).Points(10).Y = 120
        Disegno(248).Points(11).X = 100
        Disegno(248).Points(11).Y = 120
        Disegno(248).Points(12).X = 80
        Disegno(248).Points(12).Y = 140
        Disegno(248).Points(13).X = 80
        Disegno(248).Points(13).Y = 140
        Disegno(248).Points(14).X = 40
        Disegno(248).Points(14).Y = 140
        Disegno(248).Points(15).X = 40
        Disegno(248).Points(15).Y = 140
        Disegno(248).Points(16).X = 20
        Disegno(248).Points(16).Y = 120
        Disegno(248).Points(17).X = 20
        Disegno(248).Points(17).Y = 160
        Disegno(248).Points(18).X = 100
        Disegno(248).Points(18).Y = 20
        ' Six segments. The first five are the same as glyph 117's, in this order: X 20 from Y 80
        ' to 140, the cut to (40,160), the stroke to (60,160), the diagonal from (60,160) to
        ' (100,120), and the vertical along X 100. The sixth is the separate stroke from (30,40)
        ' to (80,60).
        ReDim Disegno(249).Points(12)
        Disegno(249).Points(1).X = 20
        Disegno(249).Points(1).Y = 80
        Disegno(249).Points(2).X = 20
        Disegno(249).Points(2).Y = 140
        Disegno(249).Points(3).X = 20
        Disegno(249).Points(3).Y = 140
        Disegno(249).Points(4).X = 40
        Disegno(249).Points(4).Y = 160
        Disegno(249).Points(5).X = 40
        Disegno(249).Points(5).Y = 160
        Disegno(249).Points(6).X = 60
        Disegno(249).Points(6).Y = 160
        Disegno(249).Points(7).X = 60
        Disegno(249).Points(7).Y = 160
        Disegno(249).Points(8).X = 100
        Disegno(249).Points(8).Y = 120
        Disegno(249).Points(9).X = 100
        Disegno(249).Points(9).Y = 80
        Disegno(249).Points(10).X = 100
        Disegno(249).Points(10).Y = 160
        Disegno(249).Points(11).X = 30
        Disegno(249).Points(11).Y = 40
        Disegno(249).Points(12).X = 80
        Disegno(249).Points(12).Y = 60
    End Sub

    ''' <summary>
    ''' Structure to get coordinates XY
    ''' </summary>
    Public Structure StrokePoint
        ''' <summary>
        ''' Coordinates are in the font's own units, as stored in Costruzione. This Public structure
        ''' is nested in a Friend class, so it cannot be reached from outside the assembly.
        ''' </summary>
        Public X As Single
        Public Y As Single
    End Structure

    ''' <summary>
    ''' Holds one character. Both fields keep their defaults, Nothing and 0, for codes Costruzione
    ''' never fills.
    ''' </summary>
    Private Structure Glyph
        ''' <summary>
        ''' Each glyph gets its own array from a separate ReDim in Costruzione, so no two glyphs
        ''' share storage even where their points are equal, as with glyphs 45 and 151.
        ''' </summary>
        Public Points() As StrokePoint
        ''' <summary>
        ''' 0 means GetAdvance falls back to the number of points. A positive value is returned as
        ''' it is.
        ''' </summary>
        Public Advance As Integer
    End Structure
End Class
