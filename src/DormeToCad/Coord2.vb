' A 2D point with an integer Kind tag that can be turned into a Coord.
Namespace DormeToCad
<Serializable()> _
Public Structure Coord2
    Dim X As Double
    Dim Y As Double
    Dim Kind As Integer
    Public Function ToCoord() As Coord
        Dim result As Coord
        ' CInt rounds halves to even, so 2.5 gives 2, and it throws on values outside the Integer
        ' range.
        result.X = CInt(Me.X)
        result.Y = CInt(Me.Y)
        Return result
    End Function
    Public Function FromPoint(_x As Double, _y As Double)
        Me.X = _x
        Me.Y = _y
        Return Me
    End Function

End Structure
End Namespace
