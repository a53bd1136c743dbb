' Tracks an axis-aligned bounding box in X and Y. Call Init, then pass each point to EvaluateCoord
' to grow Min and Max, and read the result through Width, Height or ToRectangleF.
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports System.Drawing

Namespace DormeToCad
Public Structure Box

    Dim Max As Coord
    Dim Min As Coord

    Public Sub EvaluateCoord(ByVal c As Coord)
        If (c.X < Min.X) Then
            Min.X = c.X
        End If
        If (c.Y < Min.Y) Then
            Min.Y = c.Y
        End If
        If (c.X > Max.X) Then
            Max.X = c.X
        End If
        If (c.Y > Max.Y) Then
            Max.Y = c.Y
        End If
    End Sub
    ''' <summary>
    ''' These extreme sentinels let the first evaluated point set both corners. With no points
    ''' afterwards, Width and Height each come out as 2E+30.
    ''' </summary>
    Public Sub Init()
        Max.X = -1.0E+30
        Max.Y = -1.0E+30
        Max.Z = -1.0E+30
        Min.X = 1.0E+30
        Min.Y = 1.0E+30
        Min.Z = 1.0E+30
    End Sub

    ''' <summary>
    ''' Top maps to Min.Y and Bottom to Max.Y, which matches a Y-down rectangle.
    ''' </summary>
    Public Sub FromRectangleF(r As RectangleF)
        Min.X = r.Left
        Min.Y = r.Top
        Max.X = r.Right
        Max.Y = r.Bottom
        Min.Z = 0
        Max.Z = 0
    End Sub

    Public Function ToRectangleF() As RectangleF
        Return New RectangleF(CSng(Min.X), CSng(Min.Y), CSng(Me.Width), CSng(Me.Height))
    End Function

    Public Function Width() As Double
        Return Math.Abs(Max.X - Min.X)
    End Function

    Public Function Height() As Double
        Return Math.Abs(Max.Y - Min.Y)
    End Function

End Structure

End Namespace
