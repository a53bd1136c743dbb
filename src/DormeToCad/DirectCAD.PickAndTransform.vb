' Provides hit-testing and group transforms for the entities kept in _objects. GetEntityFromPoint
' converts a pixel position to world coordinates, keeps the entities whose layer is visible
' (optionally of one type) and returns the topmost one that contains the point. Rotate and
' Traslate change in place only the entities whose ShowGrips is True, editing the point objects
' each entity holds. Visibility is looked up in _layers by name.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad.Objects.ClassEnum

Namespace DormeToCad
    Partial Public Class DirectCAD

        ''' <summary>
        ''' Works in world units: the pixel arguments go through xPixToPt and yPixToPt first. The
        ''' result is a direct reference to an entry of _objects, or Nothing when no visible
        ''' candidate contains the point.
        ''' </summary>
        Public Function GetEntityFromPoint(x As Integer, y As Integer, Optional type As ClassEnum.EnumObjectType = ClassEnum.EnumObjectType.EArc) As GCadObjBase

            Dim worldX As Single = xPixToPt(x)
            Dim worldY As Single = yPixToPt(y)

            Dim list As New List(Of GCadObjBase)

            ' The type-free branch runs only when type's underlying value is 0. With any other
            ' value the entity must also match that type exactly.
            If type = 0 Then
                For Each n In Me._objects
                    ' test su layer visibile
                    Dim isVisibile As Boolean = False
                    ' An empty or null LayerName counts as visible without looking at _layers.
                    If String.IsNullOrEmpty(n.LayerName) Then
                        isVisibile = True
                    End If
                    If Not isVisibile Then
                        ' The first layer with the same name decides visibility. A name that has
                        ' no entry in _layers counts as visible. For example, an entity on layer
                        ' "A", where layer "A" has Visible = False, is never picked.
                        Dim l As GCadLayer = Me._layers.Where(Function(m As GCadLayer) m.LayerName = n.LayerName).FirstOrDefault
                        If l Is Nothing Then
                            isVisibile = True
                        Else
                            isVisibile = l.Visible
                        End If
                    End If
                    If isVisibile Then
                        list.Add(n)
                    End If
                Next

            Else
                For Each n In _objects
                    ' test su tipo
                    Dim isVisibile As Boolean = False
                    If String.IsNullOrEmpty(n.LayerName) Then
                        isVisibile = True
                    End If
                    If Not isVisibile Then
                        Dim l As GCadLayer = Me._layers.Where(Function(m As GCadLayer) m.LayerName = n.LayerName).FirstOrDefault
                        If l Is Nothing Then
                            isVisibile = True
                        Else
                            isVisibile = l.Visible
                        End If
                    End If
                    If isVisibile Then
                        ' The type test runs only after the layer test has passed, so a hidden
                        ' entity of the right type is still skipped.
                        isVisibile = n.Type = type
                    End If

                    If isVisibile Then
                        list.Add(n)
                    End If
                Next

            End If

            ' Reversing means entities later in _objects are tested first. If a, b and c all
            ' contain the point, c is returned.
            list.Reverse()

            For Each m As GCadObjBase In list
                ' The first hit stops the search. How close the point must be is up to each
                ' entity's IsInside.
                If m.IsInside(worldX, worldY) Then
                    Return m
                End If
            Next

            ' Also reached when _objects is empty or every entity was filtered out.
            Return Nothing

        End Function

        ''' <summary>
        ''' Returns the same list instance the class uses, so adding or removing through this
        ''' property changes _objects itself.
        ''' </summary>
        Public ReadOnly Property Entities As List(Of GCadObjBase)
            Get
                Return Me._objects
            End Get
        End Property


        ''' <summary>
        ''' Applies to an entity only when its ShowGrips is True, regardless of whether it is
        ''' visible. Each stored coordinate is passed through GeoMath.RotateCoord with Angle.
        ''' Entities that carry an orientation also get Angle added to it. Types with no Case here,
        ''' such as EArrow, are left as they are.
        ''' </summary>
        Public Sub Rotate(ByVal Angle As Single)
            For Each o As GCadObjBase In Me._objects
                If o.ShowGrips Then
                    Select Case o.Type
                        Case EnumObjectType.EArc
                            Dim a As GCadArc = o
                            ' p is filled field by field before each call and then overwritten by
                            ' the result, so one variable serves every point of the arc.
                            Dim p As Coord
                            ' The array holds the arc's own GCadPoint objects, which derive from
                            ' GCadObjBase, so writing v.x and v.y moves the arc's points directly.
                            For Each v As GCadPoint In {a.Center, a.P1, a.P2, a.P3}
                                p.X = v.x
                                p.Y = v.y
                                p = GeoMath.RotateCoord(p, Angle)
                                v.x = p.X
                                v.y = p.Y
                            Next
                            ' StartAngle is shifted by the same Angle used for the points, so it
                            ' stays consistent with the rotated centre.
                            a.StartAngle += Angle

                        ' Only the centre moves. The circle's size is not touched.
                        Case EnumObjectType.ECircle
                            Dim c As GCadCircle = o
                            Dim p As Coord
                            p.X = c.Center.x
                            p.Y = c.Center.y
                            p = GeoMath.RotateCoord(p, Angle)
                            c.Center.x = p.X
                            c.Center.y = p.Y

                        Case EnumObjectType.EDim
                            Dim d As GCadDim = o
                            ' The same variable is reused for P0, P1 and P2, and each point is
                            ' written back before the next one is read.
                            Dim p As Coord
                            p.X = d.P0.x
                            p.Y = d.P0.y
                            p = GeoMath.RotateCoord(p, Angle)
                            d.P0.x = p.X
                            d.P0.y = p.Y

                            p.X = d.P1.x
                            p.Y = d.P1.y
                            p = GeoMath.RotateCoord(p, Angle)
                            d.P1.x = p.X
                            d.P1.y = p.Y

                            p.X = d.P2.x
                            p.Y = d.P2.y
                            p = GeoMath.RotateCoord(p, Angle)
                            d.P2.x = p.X
                            d.P2.y = p.Y

                        Case EnumObjectType.ELine
                            Dim l As GCadLine = o
                            Dim p As Coord
                            p.X = l.P0.x
                            p.Y = l.P0.y
                            p = GeoMath.RotateCoord(p, Angle)
                            l.P0.x = p.X
                            l.P0.y = p.Y

                            p.X = l.P1.x
                            p.Y = l.P1.y
                            p = GeoMath.RotateCoord(p, Angle)
                            l.P1.x = p.X
                            l.P1.y = p.Y

                        Case EnumObjectType.EPoint
                            Dim pt As GCadPoint = o
                            Dim p As Coord
                            p.X = pt.x
                            p.Y = pt.y
                            p = GeoMath.RotateCoord(p, Angle)
                            pt.x = p.X
                            pt.y = p.Y

                        Case EnumObjectType.EPolygon
                            Dim pg As GCadPoligon = o
                            ' Vertices are written back through pg.Vertici(i), so every index from
                            ' 0 to Length - 1 is updated. An empty array leaves the polygon
                            ' unchanged.
                            For i = 0 To pg.Vertici.Length - 1
                                Dim p As Coord
                                p.X = pg.Vertici(i).x
                                p.Y = pg.Vertici(i).y
                                p = GeoMath.RotateCoord(p, Angle)
                                pg.Vertici(i).x = p.X
                                pg.Vertici(i).y = p.Y
                            Next

                        Case EnumObjectType.ERectangle
                            Dim r As GCadRectangle = o
                            Dim p As Coord
                            p.X = r.InsertPoint.x
                            p.Y = r.InsertPoint.y
                            ' Adding to Angle before or after the rotation gives the same result,
                            ' because the insert point was already copied into p.
                            r.Angle += Angle
                            p = GeoMath.RotateCoord(p, Angle)
                            r.InsertPoint.x = p.X
                            r.InsertPoint.y = p.Y

                        Case EnumObjectType.EText
                            Dim t As GCadText = o
                            ' Only the text's Angle turns; its insert point is not passed through
                            ' RotateCoord.
                            t.Angle += Angle

                    End Select
                End If
            Next

        End Sub


        ''' <summary>
        ''' Adds DX and DY to every stored coordinate of each entity whose ShowGrips is True. For
        ''' example, a line with P0 at (1, 2) and DX = 3, DY = -1 ends with P0 at (4, 1). Nothing is
        ''' redrawn here.
        ''' </summary>
        Public Sub Traslate(ByVal DX As Double, ByVal DY As Double)

            For Each o As GCadObjBase In Me._objects
                If o.ShowGrips Then
                    Select Case o.Type
                        Case EnumObjectType.EArc
                            Dim a As GCadArc = o
                            ' As in Rotate, the centre and all three defining points move
                            ' together, so the arc keeps its shape.
                            For Each v As GCadPoint In {a.Center, a.P1, a.P2, a.P3}
                                v.x += DX
                                v.y += DY
                            Next

                        ' Arrows can be moved here, although Rotate has no case for them.
                        Case EnumObjectType.EArrow
                            Dim a As GCadArrow = o
                            a.StartPoint.x += DX
                            a.StartPoint.y += DY
                            a.EndPoint.x += DX
                            a.EndPoint.y += DY

                        Case EnumObjectType.ECircle
                            Dim c As GCadCircle = o
                            c.Center.x += DX
                            c.Center.y += DY

                        Case EnumObjectType.EDim
                            Dim d As GCadDim = o
                            d.P0.x += DX
                            d.P0.y += DY
                            d.P1.x += DX
                            d.P1.y += DY
                            d.P2.x += DX
                            d.P2.y += DY

                        Case EnumObjectType.ELine
                            Dim l As GCadLine = o
                            l.P0.x += DX
                            l.P0.y += DY
                            l.P1.x += DX
                            l.P1.y += DY

                        Case EnumObjectType.EPoint
                            Dim pt As GCadPoint = o
                            pt.x += DX
                            pt.y += DY

                        Case EnumObjectType.EPolygon
                            Dim pg As GCadPoligon = o
                            For i = 0 To pg.Vertici.Length - 1
                                pg.Vertici(i).x += DX
                                pg.Vertici(i).y += DY
                            Next

                        ' Only the insert point moves. The rectangle's Angle and size stay the
                        ' same.
                        Case EnumObjectType.ERectangle
                            Dim r As GCadRectangle = o
                            r.InsertPoint.x += DX
                            r.InsertPoint.y += DY

                        ' Moving the insert point carries the whole text, and its Angle is left
                        ' unchanged.
                        Case EnumObjectType.EText
                            Dim t As GCadText = o
                            t.InsertPoint.x += DX
                            t.InsertPoint.y += DY

                    End Select
                End If
            Next

        End Sub

    End Class

End Namespace
