' Moves single grip points of existing drawing entities, samples spline and Bezier curves from
' control points, and creates arc, arrow and circle primitives. TraslateVert looks an entity up by
' ID and writes absolute coordinates into the grip chosen by an index. GetBezier and GetBezierY
' copy points into Coord arrays and hand the sampling to GeoMath routines. The dw functions share
' the flags UseBuffer, _bufferPaused, _drawImmediately and _dxfMode and the _objects list. Each
' new primitive is either queued for later drawing or written to DXF or drawn at once.
Imports Dormeto.xDirectCad.DormeToCad.Objects

Namespace DormeToCad
Partial Public Class DirectCAD

#Region "CLASSI"

    ''' <summary>
    ''' DX and DY are the grip's new absolute position, not offsets, and iv selects which grip of
    ''' the entity moves. Nothing changes when ShowGrips is off or the entity type has no case here.
    ''' </summary>
    Public Sub TraslateVert(ByVal DX As Double, ByVal DY As Double, ByVal ID As Integer, ByVal iv As Integer)
        Dim Ett As Objects.GCadObjBase
        Ett = GetEntityByID(ID)
        If Ett.ShowGrips Then
            Select Case Ett.Type
                Case Objects.ClassEnum.EnumObjectType.EArc
                    ' Arcs, circles, points and texts have a single grip, so iv is ignored for
                    ' them.
                    DirectCast(Ett, Objects.GCadArc).Center.x = DX
                    DirectCast(Ett, Objects.GCadArc).Center.y = DY

                Case Objects.ClassEnum.EnumObjectType.EArrow
                    ' For arrows and lines, grip 0 is the first point and any other index moves
                    ' the second point.
                    If iv = 0 Then
                        DirectCast(Ett, Objects.GCadArrow).StartPoint.x = DX
                        DirectCast(Ett, Objects.GCadArrow).StartPoint.y = DY
                    Else
                        DirectCast(Ett, Objects.GCadArrow).EndPoint.x = DX
                        DirectCast(Ett, Objects.GCadArrow).EndPoint.y = DY
                    End If

                Case Objects.ClassEnum.EnumObjectType.ECircle
                    DirectCast(Ett, Objects.GCadCircle).Center.x = DX
                    DirectCast(Ett, Objects.GCadCircle).Center.y = DY

                Case Objects.ClassEnum.EnumObjectType.EDim
                    ' For dimensions, 0 moves P0, 1 moves P1 and any other value moves P2.
                    If iv = 0 Then
                        DirectCast(Ett, Objects.GCadDim).P0.x = DX
                        DirectCast(Ett, Objects.GCadDim).P0.y = DY
                    ElseIf iv = 1 Then
                        DirectCast(Ett, Objects.GCadDim).P1.x = DX
                        DirectCast(Ett, Objects.GCadDim).P1.y = DY
                    Else
                        DirectCast(Ett, Objects.GCadDim).P2.x = DX
                        DirectCast(Ett, Objects.GCadDim).P2.y = DY
                    End If

                Case Objects.ClassEnum.EnumObjectType.ELine
                    If iv = 0 Then
                        DirectCast(Ett, Objects.GCadLine).P0.x = DX
                        DirectCast(Ett, Objects.GCadLine).P0.y = DY
                    Else
                        DirectCast(Ett, Objects.GCadLine).P1.x = DX
                        DirectCast(Ett, Objects.GCadLine).P1.y = DY
                    End If

                Case Objects.ClassEnum.EnumObjectType.EPoint
                    DirectCast(Ett, Objects.GCadPoint).x = DX
                    DirectCast(Ett, Objects.GCadPoint).y = DY

                Case Objects.ClassEnum.EnumObjectType.EPolygon
                    ' A closed polygon (neither Bezier nor polyline) repeats its first vertex as
                    ' its last, so moving either end also moves the other. For a square stored as
                    ' 5 vertices, iv = 4 also sets Vertici(0). An iv outside the array raises an
                    ' index error.
                    With DirectCast(Ett, Objects.GCadPoligon)
                        .Vertici(iv).x = DX
                        .Vertici(iv).y = DY
                        If Not .IsBezier Then
                            If Not .IsPolyLine Then
                                If iv = .Vertici.Length - 1 Then
                                    .Vertici(0).x = DX
                                    .Vertici(0).y = DY
                                End If
                                If iv = 0 Then
                                    .Vertici(.Vertici.Length - 1).x = DX
                                    .Vertici(.Vertici.Length - 1).y = DY
                                End If
                            End If
                        End If
                    End With

                Case Objects.ClassEnum.EnumObjectType.ERectangle
                    If iv = 0 Then
                        DirectCast(Ett, Objects.GCadRectangle).InsertPoint.x = DX
                        DirectCast(Ett, Objects.GCadRectangle).InsertPoint.y = DY
                    End If
                    If iv = 1 Then
                        ' Rectangle grips 1, 2 and 3 resize the rectangle instead of moving it.
                        ' Width and height are the absolute distances from InsertPoint, so
                        ' dragging past the insert point does not give a negative size. For
                        ' example, InsertPoint (10,5) with grip 3 moved to (4,9) gives Width 6 and
                        ' Height 4.
                        Dim dx0 As Double = Math.Abs(DirectCast(Ett, Objects.GCadRectangle).InsertPoint.x - DX)
                        DirectCast(Ett, Objects.GCadRectangle).Width = dx0
                    End If
                    If iv = 2 Then
                        Dim dy0 As Double = Math.Abs(DirectCast(Ett, Objects.GCadRectangle).InsertPoint.y - DY)
                        DirectCast(Ett, Objects.GCadRectangle).Height = dy0
                    End If
                    If iv = 3 Then
                        Dim dx0 As Double = Math.Abs(DirectCast(Ett, Objects.GCadRectangle).InsertPoint.x - DX)
                        Dim dy0 As Double = Math.Abs(DirectCast(Ett, Objects.GCadRectangle).InsertPoint.y - DY)
                        DirectCast(Ett, Objects.GCadRectangle).Width = dx0
                        DirectCast(Ett, Objects.GCadRectangle).Height = dy0
                    End If

                Case Objects.ClassEnum.EnumObjectType.EText
                    DirectCast(Ett, Objects.GCadText).InsertPoint.x = DX
                    DirectCast(Ett, Objects.GCadText).InsertPoint.y = DY
            End Select
        End If
    End Sub

    Public Function UT_Fmt(ByVal v As Double, ByVal dec As Integer) As String
        UT_Fmt = AppUtilities.FormatNumber(v, dec, 1)
    End Function


    ''' <summary>
    ''' Returns Nothing after logging when GeoMath raises an ArgumentException. The NetFramework
    ''' type throws a plain Exception, which this Catch does not handle, so it reaches the caller. A
    ''' Nothing entry in pp leaves its Coord slot at the default value.
    ''' </summary>
    Public Function GetBezier(ByVal pp() As Objects.GCadPoint, ByVal BezierType As Objects.ClassEnum.EnumBezierType) As Objects.GCadPoint()
        Try
            If BezierType = Objects.ClassEnum.EnumBezierType.NetFramework Then
                Throw New Exception("p1")
            End If
            Dim CoordsSource() As Coord
            Dim NP = pp.Length
            Dim k As Integer
            ReDim CoordsSource(NP - 1)

            k = 0
            While k <= (NP - 1)
                If pp(k) IsNot Nothing Then
                    CoordsSource(k) = GCadPointToCoord(pp(k))
                End If
                k += 1
            End While

            Dim Box As Box
            Box.Init()

            Dim i As Integer
            Dim j As Integer
            For j = 1 To UBound(CoordsSource)
                With CoordsSource(j)
                    Box.Min.X = GeoMath.MinDouble(.X, Box.Min.X)
                    Box.Min.Y = GeoMath.MinDouble(.Y, Box.Min.Y)
                    Box.Max.X = GeoMath.MaxDouble(.X, Box.Max.X)
                    Box.Max.Y = GeoMath.MaxDouble(.Y, Box.Max.Y)
                End With
            Next

            ' A VB array bound of NP * BezierQuality gives one more element than that product.
            ' With 4 points and a quality of 10, 41 coords are sampled.
            Dim vertici(NP * BezierQuality) As Coord
            Select Case BezierType
                Case Objects.ClassEnum.EnumBezierType.T_Spline
                    ' The rational spline and the B_Spline routines also receive the last index of
                    ' the source points, NP - 1.
                    GeoMath.ComputeRationalSpline(CoordsSource, UBound(CoordsSource), vertici)

                Case Objects.ClassEnum.EnumBezierType.C_Spline
                    GeoMath.ComputeBSplinePoints(CoordsSource, vertici)

                Case Objects.ClassEnum.EnumBezierType.BezierA
                    GeoMath.ComputeSplineCurve(CoordsSource, vertici)

                Case Objects.ClassEnum.EnumBezierType.BezierP
                    GeoMath.ComputeBezierPoints(CoordsSource, vertici)

                Case Objects.ClassEnum.EnumBezierType.B_Spline
                    GeoMath.ComputeBezierCurve(CoordsSource, UBound(CoordsSource), vertici)
            End Select

            ' The last sampled coord is dropped, so the 41-element example returns 40 points.
            Dim points(vertici.Length - 2) As Objects.GCadPoint
            i = 0
            While i <= vertici.Length - 2
                points(i) = CoordToGCadPoint(vertici(i))
                i += 1
            End While

            Return points
        Catch ex As ArgumentException
            AppUtilities.Logger.Err(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Samples a spline through p into 101 coords and returns the y where the sampled curve crosses
    ''' the vertical line at x. It returns -1 when no segment strictly straddles x. That happens
    ''' when x lies outside the sampled X range, when x equals a sample's X, or when the curve runs
    ''' right to left.
    ''' </summary>
    Public Function GetBezierY(ByVal p() As Coord, ByVal x As Double) As Double
        Dim Box As Box
        Box.Init()

        Dim j As Integer
        ' Only points from index 1 onward widen the box. Its Y range becomes the height of the
        ' vertical probe line below.
        For j = 1 To UBound(p)
            With p(j)
                Box.Min.X = GeoMath.MinDouble(.X, Box.Min.X)
                Box.Min.Y = GeoMath.MinDouble(.Y, Box.Min.Y)
                Box.Max.X = GeoMath.MaxDouble(.X, Box.Max.X)
                Box.Max.Y = GeoMath.MaxDouble(.Y, Box.Max.Y)
            End With
        Next

        Dim vertici(100) As Coord

        GeoMath.ComputeSplineCurve(p, vertici)
        Console.WriteLine("p4")

        ' Diagnostic dump of the samples: segment 0 prints its start point and every later segment
        ' prints its end point, so each coord is printed once except index 1.
        Dim nx = UBound(vertici) - 1

        For j = 0 To nx
            Dim v1, v2 As Coord
            v1 = vertici(j)
            v2 = vertici(j + 1)
            If j = 0 Then
                Console.WriteLine("p1" & j & "p2" & v1.X)
                Console.WriteLine("p1" & j & "p3" & v1.Y)
            Else
                Console.WriteLine("p1" & j & "p2" & v2.X)
                Console.WriteLine("p1" & j & "p3" & v2.Y)
            End If
        Next

        For j = 0 To UBound(vertici) - 1
            Dim v1, v2 As Coord
            v1 = vertici(j)
            v2 = vertici(j + 1)
            ' Both comparisons are strict and assume X increases along the segment.
            If v1.X < x AndAlso v2.X > x Then
                Dim p0 As Coord
                ' The segment is intersected with a vertical line at x spanning the box's Y range,
                ' and the crossing is read back from p0.
                GeoMath.IntersectLines(v1.X, v1.Y, v2.X, v2.Y, x, Box.Min.Y, x, Box.Max.Y, p0.X, p0.Y)
                Return p0.Y
            End If
        Next
        Return -1
    End Function

    Public Sub RecomputeSelectionExtents(ByVal Gr As Graphics)
    End Sub

#End Region
#Region "primitive"
    ''' <summary>
    ''' Returns Nothing without creating anything when the control is disabled or the view is not
    ''' ready.
    ''' </summary>
    Public Function dwArc(ByVal x1 As Single, ByVal y1 As Single, ByVal Radius As Double, ByVal sAn As Single, ByVal eAn As Single, ByVal Color As Color) As Objects.GCadArc
        If Not Enabled Then Return Nothing
        If Not ViewReady Then Return Nothing
        Dim obj = New Objects.GCadArc()
        obj.Center.x = x1
        obj.Center.y = y1
        obj.Radius = Radius
        obj.StartAngle = sAn
        ' Angles are in degrees. The end angle is raised by whole turns until it is not below the
        ' start, so the sweep is never negative. For example, sAn 300 and eAn 30 become 300 and
        ' 390, which is a sweep of 90.
        Do While eAn < sAn : eAn += 360 : Loop
        obj.SweepAngle = eAn - sAn
        obj.BorderColor = Color
        obj.BorderWidth = _borderWidth
        ' When buffering is on or paused and immediate drawing is off, the object is only queued
        ' in _objects. Otherwise it is written to the DXF writer or drawn directly. PaintComplete
        ' is raised with BMP only outside immediate mode.
        If (UseBuffer OrElse _bufferPaused) AndAlso Not _drawImmediately Then
            _objects.Add(obj)
        Else
            If _dxfMode Then
                obj.ToDXT(_dxfWriter)
            Else
                obj.Draw()

                If Not _drawImmediately Then
                    RaiseEvent PaintComplete(Me, BMP)
                End If
            End If
        End If

        Return obj
    End Function

    ''' <summary>
    ''' Builds an arrow from start to end using the given head model and size, with the current
    ''' border width. It goes through the same buffer, DXF or draw dispatch as dwArc.
    ''' </summary>
    Public Function dwArrow(ByRef px1 As Double, ByRef py1 As Double, ByRef px2 As Double, ByRef py2 As Double, ByRef ArrowModel As Integer, ByRef ArrowSize As Double, ByRef Color As Color) As Objects.GCadArrow

        Dim obj = New Objects.GCadArrow()
        obj.StartPoint.x = px1
        obj.StartPoint.y = py1
        obj.EndPoint.x = px2
        obj.EndPoint.y = py2
        obj.ArrowModel = ArrowModel
        obj.ArrowSize = ArrowSize
        obj.BorderColor = Color
        obj.Width = _borderWidth
        If (UseBuffer OrElse _bufferPaused) AndAlso Not _drawImmediately Then
            _objects.Add(obj)
        Else
            If _dxfMode Then
                obj.ToDXT(_dxfWriter)
            Else
                obj.Draw()

                If Not _drawImmediately Then
                    RaiseEvent PaintComplete(Me, BMP)
                End If
            End If
        End If

        Return obj
    End Function

    ''' <summary>
    ''' Fill mode is switched to a solid color only when ColorF is neither Transparent nor the empty
    ''' Color. FillColor is left at its default when ColorF is Black, even though the fill mode may
    ''' still be set.
    ''' </summary>
    Public Function dwCircle(ByVal x As Double, ByVal y As Double, ByVal Radius As Double, ByVal ColorB As Color, ByVal ColorF As Color) As Objects.GCadCircle
        Dim obj = New Objects.GCadCircle()
        obj.Center.x = x
        obj.Center.y = y
        obj.Radius = Radius
        obj.BorderColor = ColorB
        If Not ColorF = Color.Transparent Then
            If Not ColorF = Nothing Then
                obj.FillMode = Objects.ClassEnum.EnumFill.Color
            End If
        End If
        If Not ColorF = Color.Black Then
            obj.FillColor = ColorF
        End If

        ' Same dispatch as dwArc. A queued circle is drawn later from _objects, not here.
        If (UseBuffer OrElse _bufferPaused) AndAlso Not _drawImmediately Then
            Me._objects.Add(obj)
        Else
            If _dxfMode Then
                obj.ToDXT(_dxfWriter)
            Else
                obj.Draw()

                If Not _drawImmediately Then
                    RaiseEvent PaintComplete(Me, BMP)
                End If
            End If
        End If
        Return obj
    End Function


#End Region
End Class
End Namespace
