' Holds a 3D point plus two Single fields, and FromString fills only X and Y from text.
Namespace DormeToCad
<Serializable()> _
Public Structure Coord
    Dim X As Double
    Dim Y As Double
    Dim Z As Double
    Dim Xs As Single
    Dim Ys As Single
    Public Sub FromString(t As String)

        Dim parts As String() = t.Split(New String() {StringTable.a(7229)}, System.StringSplitOptions.None)
        ' With fewer than two parts, X and Y keep their previous values, and Z is never set here.
        If parts.Length > 1 Then
            X = CDbl(parts(0).Replace(StringTable.a(7174), StringTable.a(7229)))
            Y = CDbl(parts(1).Replace(StringTable.a(7174), StringTable.a(7229)))
        End If

    End Sub

End Structure
End Namespace
