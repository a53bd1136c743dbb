' Creates polygons, dimensions, arcs and circles on the current layer with the default border
' width, and removes objects from the shared _objects list. The Add methods attach
' OnObjectInvalidated to the object's Invalidated event where they do so, set its CAD
' back-reference, append it to _objects and return it. The Draw methods build the same shapes and
' call Invalidate without adding them to the list. Removal works by ID, by tag, by last position
' or by grip selection. MouseOnGrip hit-tests objects in list order after converting pixels to
' drawing units.
Imports System.Drawing.Drawing2D
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Objects.ClassEnum


Namespace DormeToCad
	Partial Public Class DirectCAD

		Public Sub DrawPolyGon(ByVal x() As Double, ByVal y() As Double, ByVal nv As Int32, ByVal Color As Color, Optional ByRef Bitmap As String = "")
			Dim pl As New GCadPoligon
			Dim i As Int32
			' nv is the last index, not a count, so the loop reads nv + 1 vertices and x and y
			' need at least that many entries.
			For i = 0 To nv
				pl.AddVertex(x(i), y(i), 0)
			Next
			pl.BorderColor = Color
			pl.FillMode = EnumFill.Color
			' If the file does not exist, the colour fill set above stays in force.
			If IO.File.Exists(Bitmap) Then
				pl.FillTexture = Bitmap
				pl.FillMode = EnumFill.Bitmap
			End If
			pl.BorderWidth = DefaultBorderWidth
			pl.LayerName = CurrentLayer.LayerName
			AddHandler pl.Invalidated, AddressOf OnObjectInvalidated
			' The polygon is never put into _objects, so the Invalidated handler is its only link
			' to this control.
			pl.Invalidate()
		End Sub

		Public Function AddDim(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal QuoteType As EnumQuoteType, ByVal d As Single, ByVal TextH As Single, ByVal color As Color) As GCadDim
			Dim dm As New GCadDim
			dm.P0.x = x1
			dm.P0.y = y1
			dm.P1.x = x2
			dm.P1.y = y2
			dm.Color = color
			dm.Height = TextH
			dm.Constants = d
			dm.Width = DefaultBorderWidth
			dm.QuoteType = QuoteType
			dm.LayerName = CurrentLayer.LayerName
			AddHandler dm.Invalidated, AddressOf OnObjectInvalidated
			dm.CAD = Me
			dm.Font = FontDefault
			dm.VectorFont = FontDefaultVectorial
			' Unlike DrawPolyGon, this method does not call Invalidate, so the new dimension
			' appears only at the next redraw.
			_objects.Add(dm)
			Return dm
		End Function

		Public Sub RemoveObjectByID(ByVal id As Int32)
			Dim obj As GCadObjBase

			' Find returns only the first match, so other objects with the same ID stay in the
			' list.
			obj = _objects.Find(Function(o) o.ID = id)

			If obj IsNot Nothing Then _objects.Remove(obj)
		End Sub

		Public Sub RemoveObjectByTag(ByVal tag As String)
			Dim obj As GCadObjBase

			obj = _objects.Find(Function(o) o.Tag = tag)

			If obj IsNot Nothing Then _objects.Remove(obj)
		End Sub

		Public Sub RemoveLastObject()
			' On an empty list the index is -1 and RemoveAt throws.
			_objects.RemoveAt(_objects.Count - 1)
		End Sub

		Public Sub RemoveSelectedObjects()
			Dim ob As GCadObjBase
			Dim dv As GCadDim
			Dim id As Object
			Dim ids As New Collection
			' The IDs are collected first and removed afterwards, because _objects cannot change
			' while For Each walks it. A selected dimension that uses a vector font takes with it
			' the object whose Tag equals its ID as text.
			For Each ob In _objects
				If ob.Type = ClassEnum.EnumObjectType.EDim Then
					If ob.ShowGrips = True Then
						dv = ob
						If dv.VectorFont = True Then
							ids.Add(dv.ID.ToString)
						End If
					End If
				End If
			Next
			For Each id In ids
				RemoveObjectByTag(id)
			Next
			' This runs after the tag removals and drops every object with grips shown, dimensions
			' included.
			_objects.RemoveAll(Function(x) x.ShowGrips)
		End Sub

		Public Function MouseOnGrip(ByVal x As Int32, ByVal y As Int32) As GripResult
			Dim xf As Double = Me.xPixToPt(x)
			Dim yf As Double = Me.yPixToPt(y)
			Dim gr As GripResult
			Dim i As Int32
			Dim cnt As Int32 = _objects.Count - 1
			' The first object in list order with a valid grip wins, and its index is stored in
			' ObjIdx.
			For i = 0 To cnt
				gr = _objects(i).OnGrip(xf, yf)
				If gr.Valid Then
					gr.ObjIdx = i
					Return gr
				End If
			Next
			' This returns the last invalid result; with an empty list gr is never assigned.
			Return gr
		End Function

		Public Sub AddObject(ByVal obj)

			With obj
				' Because obj is untyped, CallByName sets a property, named by the resource
				' string, to this control through late binding. No Invalidated handler is attached
				' here, unlike in the typed Add methods.
				CallByName(obj, ResourceStrings.a(1186), CallType.Set, Me)
				.LayerName = CurrentLayer.LayerName
				_objects.Add(obj)
			End With
		End Sub

		Public Function AddArc(ByVal x1 As Double, ByVal y1 As Double, ByVal Radius As Double, ByVal sAn As Single, ByVal eAn As Single, ByVal Color As Color) As GCadArc
			Dim pa As New GCadArc
			With pa
				.Center.x = x1
				.Center.y = y1
				.ArcType = GCadArc.EnumArcType.EMeasure
				.Radius = Radius
				.StartAngle = sAn
				' The sweep is the difference of the angles: sAn 30 and eAn 120 give a sweep of
				' 90, and eAn below sAn gives a negative sweep.
				.SweepAngle = eAn - sAn
				.BorderColor = Color
				.BorderWidth = DefaultBorderWidth
				.LayerName = CurrentLayer.LayerName
				AddHandler .Invalidated, AddressOf OnObjectInvalidated
				.CAD = Me
				_objects.Add(pa)
			End With
			Return pa
		End Function

		Public Function AddArc3P(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal Color As Color) As GCadArc
			Dim pa As New GCadArc
			With pa
				.P1.x = x1
				.P1.y = y1
				.P2.x = x2
				.P2.y = y2
				.P3.x = x3
				.P3.y = y3
				.ArcType = GCadArc.EnumArcType.E3Points
				' Centre, radius and angles follow from the points, counter-clockwise from the start.
				Dim c As Coord, r, a0, sw As Double
				' If this returns False, the centre, radius and angles keep their defaults.
				If GeoMath.ArcThrough3Points(GCadPointToCoord(.P1), GCadPointToCoord(.P2), GCadPointToCoord(.P3), c, r, a0, sw) Then
					' A negative sweep moves the start to the other end: a0 = 90 and sw = -120
					' become a0 = -30 and sw = 120, and the next line stores the start as 330.
					If sw < 0 Then a0 += sw : sw = -sw
					.Center.x = c.X : .Center.y = c.Y : .Radius = r
					.StartAngle = (a0 + 360) Mod 360 : .SweepAngle = sw
				End If
				.BorderColor = Color
				.BorderWidth = DefaultBorderWidth
				.LayerName = CurrentLayer.LayerName
				AddHandler .Invalidated, AddressOf OnObjectInvalidated
				.CAD = Me
				_objects.Add(pa)
			End With
			Return pa
		End Function

		''' <summary>
		''' ArcType and CAD are not set, and the arc is not added to _objects.
		''' </summary>
		Public Sub DrawArc(ByVal x1 As Double, ByVal y1 As Double, ByVal Radius As Double, ByVal sAn As Single, ByVal eAn As Single, ByVal Color As Color)
			Dim pa As New GCadArc
			With pa
				.Center.x = x1
				.Center.y = y1
				.Radius = Radius
				.StartAngle = sAn
				.SweepAngle = eAn - sAn
				.BorderColor = Color
				.BorderWidth = DefaultBorderWidth
				.LayerName = CurrentLayer.LayerName
				AddHandler .Invalidated, AddressOf OnObjectInvalidated
				.Invalidate()
			End With
		End Sub

		Public Function AddCircle(ByVal x As Double, ByVal y As Double, ByVal Radius As Double, ByVal Color As Color) As GCadCircle
			Dim pa As New GCadCircle
			With pa
				.Center.x = x
				.Center.y = y
				.Radius = Radius
				.BorderColor = Color
				' Colour fill is selected, but FillColor keeps whatever default the circle has.
				.FillMode = EnumFill.Color
				.BorderWidth = DefaultBorderWidth
				.LayerName = CurrentLayer.LayerName
				AddHandler .Invalidated, AddressOf OnObjectInvalidated
				.CAD = Me
				_objects.Add(pa)
			End With
			Return pa
		End Function


		Public Function AddCircle(ByVal x As Double, ByVal y As Double, ByVal Radius As Double, ByVal BorderColor As Color, ByVal FillColor As Color) As GCadCircle
			Dim pa As New GCadCircle
			With pa
				.Center.x = x
				.Center.y = y
				.Radius = Radius
				.BorderColor = BorderColor
				.FillColor = FillColor
				.FillMode = EnumFill.Color
				.FillMode = EnumFill.Color
				.BorderWidth = DefaultBorderWidth
				.LayerName = CurrentLayer.LayerName
				AddHandler .Invalidated, AddressOf OnObjectInvalidated
				.CAD = Me
				_objects.Add(pa)
			End With
			Return pa
		End Function

		Public Function AddCircle(ByVal x As Double, ByVal y As Double, ByVal Radius As Double, ByVal BorderColor As Color, ByVal GradientColor1 As Color, ByVal GradientColor2 As Color, ByVal GradientMode As Drawing2D.LinearGradientMode) As GCadCircle
			Dim pa As New GCadCircle
			With pa
				.Center.x = x
				.Center.y = y
				.Radius = Radius
				.BorderColor = BorderColor
				.GradientColor1 = GradientColor1
				.GradientColor2 = GradientColor2
				.GradientMode = GradientMode
				' The two gradient colours and the LinearGradientMode replace the solid fill used
				' by the other overloads.
				.FillMode = EnumFill.Gradient
				.BorderWidth = DefaultBorderWidth
				.LayerName = CurrentLayer.LayerName
				.CAD = Me
				AddHandler .Invalidated, AddressOf OnObjectInvalidated
				_objects.Add(pa)
			End With
			Return pa
		End Function
	End Class
End Namespace
