' Routes rectangle drawing, list management, selection and print-setting calls for the DirectCAD
' control, all centred on the shared _objects list. The dw* methods build a shape and then store
' it in _objects, write it to the DXF writer, or draw it at once, depending on UseBuffer,
' _bufferPaused, _drawImmediately and _dxfMode. The selection, count and extent methods read and
' change each object's ShowGrips flag, which serves as the selection mark. NewDocument replaces
' the list, and setting BufferState to PREVIEWONLY calls it, so objects gathered earlier are lost.
Imports System.Drawing.Printing
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Paint
Namespace DormeToCad
Partial Public Class DirectCAD
    Inherits Control


    ''' <summary>
    ''' Fill is used only when ColorF is neither the default (empty) Color nor Transparent. When
    ''' buffering is on or paused and _drawImmediately is off, the shape is only stored. Otherwise
    ''' it goes to the DXF writer in DXF mode, or is drawn now, and PaintComplete is raised only
    ''' when _drawImmediately is off.
    ''' </summary>
    Public Function dwRect(insertPoint As PointF, w As Double, h As Double, ColorB As Color, ColorF As Color, Optional Angle As Single = 0) As GCadRectangle
        Dim objRect As GCadRectangle = New GCadRectangle With {.BorderColor = ColorB, .Angle = Angle, .Width = CSng(w), .Height = CSng(h), .BorderWidth = _borderWidth}
        objRect.InsertPoint.x = insertPoint.X
        objRect.InsertPoint.y = insertPoint.Y
        If ColorF <> Nothing AndAlso ColorF <> Color.Transparent Then
            objRect.FillColor = ColorF
            objRect.FillMode = Objects.ClassEnum.EnumFill.Color
        Else
            objRect.FillMode = Objects.ClassEnum.EnumFill.None
        End If

        If (UseBuffer OrElse _bufferPaused) AndAlso Not _drawImmediately Then
            _objects.Add(objRect)
        ElseIf _dxfMode Then
            objRect.ToDXT(_dxfWriter)
        Else
            objRect.Draw()
            If Not _drawImmediately Then RaiseEvent PaintComplete(Me, BMP)
        End If

        Return objRect
    End Function
    ''' <summary>
    ''' Width and height are absolute differences, but the insert point is always (x1, y1). For
    ''' example, x1 = 10 and x2 = 4 give Width 6 with the insert point at x = 10. Empty or
    ''' transparent colours fall back to black border and white fill on the rectangle, while the
    ''' hatch pattern receives ColorB and ColorF exactly as passed.
    ''' </summary>
    Public Function dwHatchRect(texture As String, isContent As Boolean, x1 As Double, y1 As Double, x2 As Double, y2 As Double, textureFactor As Double, textureRotation As Double, ColorB As Color, ColorF As Color, Optional Angle As Single = 0) As GCadRectangle
        Dim rectHatch As GCadRectangle = New GCadRectangle With {.Angle = Angle, .Width = CSng(Math.Abs(x2 - x1)), .Height = CSng(Math.Abs(y2 - y1)), .BorderWidth = _borderWidth, .InsertPoint = New Objects.GCadPoint With {.x = CSng(x1), .y = CSng(y1)}}
        If ColorB = Nothing OrElse ColorB = Color.Transparent Then rectHatch.BorderColor = Color.Black Else rectHatch.BorderColor = ColorB
        If ColorF = Nothing OrElse ColorF = Color.Transparent Then rectHatch.FillColor = Color.White Else rectHatch.FillColor = ColorF
        rectHatch.FillMode = Objects.ClassEnum.EnumFill.Hatch
        ' isContent selects whether texture holds the pattern text itself or a file path to load
        ' it from.
        If isContent Then
            rectHatch.setHatchPattern(texture, CSng(textureRotation), ColorB, ColorF, CSng(textureFactor))
        Else
            rectHatch.setHatchPatternFromFile(texture, CSng(textureRotation), ColorB, ColorF, CSng(textureFactor))
        End If
        ' Same three-way routing as dwRect: store in the buffer, write DXF, or draw at once.
        If (UseBuffer OrElse _bufferPaused) AndAlso Not _drawImmediately Then
            _objects.Add(rectHatch)
        ElseIf _dxfMode Then
            rectHatch.ToDXT(_dxfWriter)
        Else
            rectHatch.Draw()
            If Not _drawImmediately Then RaiseEvent PaintComplete(Me, BMP)
        End If

        Return rectHatch
    End Function

    Public Property PrintMonoChrome As Boolean
        Get
            Return PrintMono
        End Get
        Set(value As Boolean)
            PrintMono = value
        End Set
    End Property

    Public Property PrinterOn As Boolean
        Get
            Return IsPrinting
        End Get
        Set(value As Boolean)
            IsPrinting = value
        End Set
    End Property
    ''' <summary>
    ''' The value is stored upper-cased, so matching ignores case. Any value other than the three
    ''' listed leaves UseBuffer unchanged.
    ''' </summary>
    Public Property BufferState As String
        Get
            Return mBufferState
        End Get
        Set(value As String)

            'DirectPrint - BufferOnly - PreviewOnly
            mBufferState = UCase(value)
            Select Case mBufferState
                Case "DIRECTPRINT", "BUFFERONLY"
                    UseBuffer = True
                Case "PREVIEWONLY"
                    UseBuffer = False
                    ' Switching to preview clears all objects and resets the layers to a single
                    ' "Default" layer.
                    NewDocument(True)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Draws mDLG's pre-print entries on PrintGr, at their page positions in PrintGr's units
    ''' (millimetres in the print handlers): strings in black in their font, lines as hairlines.
    ''' </summary>
    Public Sub DrawPrePrint()
        Dim kind As String = "", text As String = "", fontName As String = "", fontSize, x, y, x1, y1, x2, y2 As Single
        ' Pre-print entries are numbered from 1 up to PrePrintCount inclusive.
        For i As Integer = 1 To mDLG.PrePrintCount
            mDLG.GetPPData(i, kind, text, fontName, fontSize, x, y, x1, y1, x2, y2)
            ' Entries whose kind matches this string-table entry are text placed at (x, y). Every
            ' other kind is drawn as a line from (x1, y1) to (x2, y2).
            If kind = StringTable.GetString(5516) Then
                ' Placed through the transform, as GCadText.DrawText does: Mono's DrawString
                ' takes its point in device units when PageUnit is not Pixel.
                Dim state As Drawing2D.GraphicsState = PrintGr.Save()
                PrintGr.TranslateTransform(x, y)
                Using f As New Font(fontName, fontSize)
                    PrintGr.DrawString(text, f, Brushes.Black, 0, 0)
                End Using
                ' Restoring the saved state keeps this entry's translation from shifting the
                ' entries drawn after it.
                PrintGr.Restore(state)
            Else
                Using p As New Pen(Color.Black, 0)
                    PrintGr.DrawLine(p, x1, y1, x2, y2)
                End Using
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the live list, not a copy, so callers that change it change the document.
    ''' </summary>
    Public ReadOnly Property GetObjectList As List(Of GCadObjBase)
        Get
            Return _objects
        End Get
    End Property
    ''' <summary>
    ''' When Append is False the current objects and layers are cleared first. Source layers are
    ''' appended as clones. The objects come from e.getAllObjects, which already hands back copies,
    ''' so this document does not share instances with e.
    ''' </summary>
    Public Sub CloneObjects(e As DirectCAD, Optional ByVal Append As Boolean = False)
        Dim objList As List(Of GCadObjBase)
        If Not Append Then NewDocument()
        If e.Layers IsNot Nothing Then
            For Each lay As GCadLayer In e.Layers
                Layers.Add(lay.Clone())
            Next
        End If

        objList = e.getAllObjects()
        For Each item As GCadObjBase In objList
            Dim objClone As GCadObjBase = item.Clone
            _objects.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Each incoming object is added as its Clone, so later edits here do not go through the
    ''' caller's references.
    ''' </summary>
    Public Sub ImportObjects(l As List(Of GCadObjBase), Optional ByVal Append As Boolean = False)
        Dim o As GCadObjBase
        If Not Append Then NewDocument()
        For Each item As GCadObjBase In l
            o = item.Clone
            _objects.Add(o)
        Next
    End Sub
    Public Sub ObjectsDeselect()
        For Each o As GCadObjBase In _objects
            o.ShowGrips = False
        Next o
    End Sub
    Public Sub ObjectsSelectAll()
        For Each o As GCadObjBase In _objects
            o.ShowGrips = True
        Next o
    End Sub
    ''' <summary>
    ''' Matching is case-insensitive, and objects with no layer name are skipped, so layname must
    ''' not be Nothing. Matching objects are selected and counted. Objects already selected stay
    ''' selected and still count, and nothing is deselected.
    ''' </summary>
    Public Function ObjectsSelectByLayer(layname As String) As Integer
        Dim count As Integer
        Dim l As String
        l = layname.ToLower
        For Each o As GCadObjBase In _objects
            If o.LayerName IsNot Nothing AndAlso o.LayerName.ToLower = l Then
                count += 1
                o.ShowGrips = True
            End If
        Next o
        Return count
    End Function

    ''' <summary>
    ''' Points, images, rectangles and text are tested by whether their bounding rectangle
    ''' intersects rec. Every other type is selected if any non-null vertex lies inside rec, and
    ''' stops at the first hit so it counts once. RectangleF.Contains includes the left and top
    ''' edges but not the right and bottom ones.
    ''' </summary>
    Public Function ObjectsSelectByRect(rec As RectangleF) As Integer
        Dim count As Integer
        Dim pPoints As Objects.GCadPoint()
        Dim c, ind As Integer
        Dim obj As GCadObjBase
        For j = 0 To _objects.Count - 1
            obj = _objects(j)
            Select Case obj.Type
                Case ClassEnum.EnumObjectType.EPoint, ClassEnum.EnumObjectType.EImage, ClassEnum.EnumObjectType.ERectangle, ClassEnum.EnumObjectType.EText
                    If obj.Rectangle.IntersectsWith(rec) Then
                        count += 1
                        obj.ShowGrips = True
                    End If
                Case Else
                    pPoints = obj.Vertex
                    c = pPoints.Length - 1
                    For ind = 0 To c
                        If pPoints(ind) IsNot Nothing Then
                            If rec.Contains(pPoints(ind).x, pPoints(ind).y) Then
                                count += 1
                                obj.ShowGrips = True
                                Exit For
                            End If
                        End If
                    Next
            End Select
        Next
        Return count
    End Function
    ''' <summary>
    ''' Builds a fresh list of clones in buffer order. Objects whose Type is not one of the listed
    ''' cases are left out of the result.
    ''' </summary>
    Public Function getAllObjects() As List(Of GCadObjBase)
        Dim clones As List(Of GCadObjBase) = New List(Of GCadObjBase)
        Dim pt As GCadPoint

        For Each o As GCadObjBase In _objects
            Select Case o.Type
                Case ClassEnum.EnumObjectType.EPoint
                    pt = CType(o, GCadPoint)
                    clones.Add(pt.Clone())
                Case ClassEnum.EnumObjectType.ELine
                    Dim objLine As GCadLine = CType(o, GCadLine)
                    clones.Add(objLine.Clone())
                Case ClassEnum.EnumObjectType.EText
                    Dim objText As GCadText = CType(o, GCadText)
                    clones.Add(objText.Clone())
                Case ClassEnum.EnumObjectType.ECircle
                    Dim objCircle As GCadCircle = CType(o, GCadCircle)
                    clones.Add(objCircle.Clone())
                Case ClassEnum.EnumObjectType.EArc
                    Dim objArc As GCadArc = CType(o, GCadArc)
                    clones.Add(objArc.Clone())
                Case ClassEnum.EnumObjectType.EPolygon
                    Dim objPoli As GCadPoligon = CType(o, GCadPoligon)
                    clones.Add(objPoli.Clone())
                Case ClassEnum.EnumObjectType.EDim
                    Dim objDim As GCadDim = CType(o, GCadDim)
                    clones.Add(objDim.Clone())
                Case ClassEnum.EnumObjectType.EBezier
                    Dim objBez As GCadBezier = CType(o, GCadBezier)
                    clones.Add(objBez.Clone())
                Case ClassEnum.EnumObjectType.ERectangle
                    Dim objRect As GCadRectangle = CType(o, GCadRectangle)
                    clones.Add(objRect.Clone())
                Case ClassEnum.EnumObjectType.EArrow
                    Dim objArr As GCadArrow = CType(o, GCadArrow)
                    clones.Add(objArr.Clone())
                Case ClassEnum.EnumObjectType.EPrintToText
                    Dim objPrint As GCadPrintToRect = CType(o, GCadPrintToRect)
                    clones.Add(objPrint.Clone())
                Case ClassEnum.EnumObjectType.EPool
                    Dim objPool As GCadPool = CType(o, GCadPool)
                    clones.Add(objPool.Clone())
                Case ClassEnum.EnumObjectType.ERegion
                    Dim objReg As GCadRegion = CType(o, GCadRegion)
                    clones.Add(objReg.Clone())
            End Select
        Next
        Return clones
    End Function
    ''' <summary>
    ''' A Graphics is created from the host form on each call and disposed after reading DpiX.
    ''' </summary>
    Friend Function GetDpiX() As Single
        Using g As Graphics = _hostForm.CreateGraphics()
            Return g.DpiX
        End Using
    End Function
    ''' <summary>
    ''' The object list is always replaced. Layers are reset to one "Default" layer, made current,
    ''' only when ClearLayers is True and Layers exists.
    ''' </summary>
    Public Sub NewDocument(Optional ClearLayers As Boolean = True)
        _objects = New List(Of GCadObjBase)
        If ClearLayers And Layers IsNot Nothing Then
            Layers.Clear()
            Layers.Add(New GCadLayer("Default"))
            CurrentLayer = Layers(0)
        End If
    End Sub
    Private Sub EnsureObjectList()
        If _objects Is Nothing Then
            _objects = New List(Of GCadObjBase)
        End If
    End Sub
    ''' <summary>
    ''' ShowGrips is the selection flag, so selected = True counts objects with grips shown.
    ''' EnsureObjectList makes the count 0 rather than failing when no list exists yet.
    ''' </summary>
    Public Function ObjectsCount(Optional selected As Boolean = False) As Integer
        Dim i As Integer, nSelected As Integer
        Call EnsureObjectList()
        If selected Then
            For i = 0 To _objects.Count - 1
                If _objects(i).ShowGrips = True Then
                    nSelected += 1
                End If
            Next i
            Return nSelected
        Else
            Return _objects.Count
        End If
    End Function

    ''' <summary>
    ''' Grows the box by each chosen object's bounding Rectangle, using all objects or only those
    ''' with ShowGrips set. If no object contributes, the outputs are whatever Box.Init set.
    ''' </summary>
    Public Sub GetBufferExtents(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, Optional OnlySelected As Boolean = False)
        Dim box As Box = New Box()
        Dim Selected As Boolean
        box.Init()
        Call EnsureObjectList()
        For Each objBase As GCadObjBase In _objects
            Selected = False
            If OnlySelected Then
                If objBase.ShowGrips Then Selected = True
            End If
            If Not OnlySelected Then Selected = True
            If Selected Then
                Dim temp As Box = New Box()
                temp.FromRectangleF(objBase.Rectangle)
                box.Max.x = Math.Max(temp.Max.x, box.Max.x)
                box.Min.y = Math.Min(temp.Min.y, box.Min.y)
                box.Min.x = Math.Min(temp.Min.x, box.Min.x)
                box.Max.y = Math.Max(temp.Max.y, box.Max.y)
            End If
        Next
        xmin = box.Min.x
        ymin = box.Min.y
        ymax = box.Max.y
        xmax = box.Max.x
    End Sub
End Class
End Namespace
