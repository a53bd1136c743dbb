' A timed, labelled 3D point with an Origin that can be reduced to a Coord2 or a Coord.
Namespace DormeToCad
<Serializable()> _
Public Structure Coord3
    Dim X As Double
    Dim Y As Double
    Dim Z As Double
    Dim Time As Double
    Dim Label As String
    Dim Origin As Coord
    Public Function ToCoord2() As Coord2
        ' Only X and Y carry over, so Kind stays 0 and Z, Time, Label and Origin are dropped.
        Dim result As Coord2
        result.X = Me.X
        result.Y = Me.Y
        Return result
    End Function
    Public Function ToCoord() As Coord
        Dim result As Coord
        result.X = CInt(Me.X)
        result.Y = CInt(Me.Y)
        Return result
    End Function
End Structure

End Namespace
