' Imports DXF drawings into the canvas, exports the canvas to DXF, manages layers and looks up
' drawing objects. DXFImport reads a file through ClassDXF2, then rebuilds _layers and _objects
' from its layers and elements, redraws and zooms to extents. DXFExportGUI writes the layer table
' and a header through _dxfWriter, then runs DrawAll with _dxfMode set so the objects are emitted,
' and clears the flag in Finally. Each layer created by import or AddLayer is wired to
' Layer_ColorChanged, which recolours that layer's objects and redraws. The lookup functions each
' return the first match in _objects list order.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Objects

Namespace DormeToCad
Partial Public Class DirectCAD

#Region "Variables Globali"

    ''' <summary>
    ''' Filter of the DXF file dialogs.
    ''' </summary>
    Private Const DxfFileFilter As String = "DXF (*.dxf)|*.dxf"
    ''' <summary>
    ''' Font of imported DXF texts: the DXF standard style, drawn with the stroke font.
    ''' </summary>
    Private Const cStandardFont As String = "Standard"
    ''' <summary>
    ''' Written to the log by ShowLog just before the viewer opens the log file.
    ''' </summary>
    Private Const LogOpenedMessage As String = "Log file opened"
    ''' <summary>
    ''' Program that shows the log file: Notepad on Windows, the desktop's opener elsewhere.
    ''' </summary>
    Private Shared ReadOnly LogViewer As String = If(Environment.OSVersion.Platform = PlatformID.Win32NT, "notepad.exe", "xdg-open")

#Region "File"


    ''' <summary>
    ''' Returns True only after a full import. A cancelled dialog or a failed LoadDXF leaves through
    ''' Exit Function with the default False, and the current layers and objects stay untouched.
    ''' </summary>
    Public Function DXFImport() As Boolean
        Dim fd As New OpenFileDialog With {
                .Filter = DxfFileFilter
        }
        If fd.ShowDialog() <> DialogResult.OK Then Exit Function

        Dim cDXF As New ClassDXF2
        ' Shared setting, assigned before LoadDXF reads the file.
        ClassDXF2.BackgroundColor = BackColor

        If Not cDXF.LoadDXF(fd.FileName) Then Exit Function
        ' Layers and objects are replaced only once the file has loaded; the reader's layers are
        ' indexed from 1 to LayerCount.
        _layers = New List(Of DormetoCad.Elements.GCadLayer)
        For i As Integer = 1 To cDXF.LayerCount
            Dim l As New GCadLayer(cDXF.Layers(i).Name)
            l.Visible = cDXF.Layers(i).Visible
            l._AcadColor = cDXF.Layers(i).AcadColor
            ' Keeps both the AutoCAD colour index and its RGB conversion.
            l.Color = ClassDXF2.AcadToRGB(cDXF.Layers(i).AcadColor)

            _layers.Add(l)
            ' Attached here so a later change to this layer's colour recolours its objects.
            AddHandler l.ColorChanged, AddressOf Layer_ColorChanged

        Next

        _objects = New List(Of Objects.GCadObjBase)
        Dim dxfe As ClassDXF2.DXFElem
        For i As Int32 = 0 To cDXF.CountElements
            dxfe = cDXF.Item(i)
            ' Element types not matched by any Case are skipped.
            Select Case dxfe.Tipo
                Case ClassDXF2.EnumTipo.ELine
                    Dim l = Me.AddLine(dxfe.Vert(0).X, dxfe.Vert(0).Y, dxfe.Vert(1).X, dxfe.Vert(1).Y,
                                  Color.FromArgb(dxfe.Color))
                    l.LayerName = dxfe.Layer
                    l.ColorByLayer = dxfe.ColorByLayer
                Case ClassDXF2.EnumTipo.EText
                    Dim TextDXF As String = ""
                    ' Each pass takes the text after the first ";" as the displayed text, then
                    ' removes the prefix f<font>|b<bool>|i<bool>|c<bool>; up to that ";".
                    If InStr(dxfe.Text, "\f") Then
                        dxfe.Text = dxfe.Text.Replace("\f", "")
                        ' For example, "\fArial|b0|i0|c0;Hello" loses "\f", splits into
                        ' "fArial|b0|i0|c0" and "Hello", and the prefix removal leaves "Hello",
                        ' which has no ";" and ends the loop. Each segment before a ";" needs at
                        ' least four "|" fields.
                        While dxfe.Text.Contains(";")
                            Dim parts() As String = dxfe.Text.Split(";")
                            Dim fields() As String = parts(0).Split("|")
                            Dim FontName As String = fields(0).Replace("f", "")
                            Dim isBold As Boolean = CBool(fields(1).Replace("b", ""))
                            Dim isItalic As Boolean = CBool(fields(2).Replace("i", ""))
                            Dim c As Boolean = CBool(fields(3).Replace("c", ""))
                            TextDXF = parts(1)
                            dxfe.Text = dxfe.Text.Replace(parts(0) & ";", "")
                        End While
                    Else
                        TextDXF = dxfe.Text
                    End If

                    Dim Ang As Double = 0.0F
                    ' Also leaves the current style's colour at the colour of the last imported
                    ' text.
                    _currentStyle.Color = Color.FromArgb(dxfe.Color)


                    ' With a second vertex, it is the text direction: (0, -1) gives -90 degrees.
                    If UBound(dxfe.Vert) > 0 Then
                        Ang = Atan2(dxfe.Vert(1).Y, dxfe.Vert(1).X) * 180 / PI
                    Else
                        Ang = dxfe.Angle
                    End If

                    ' Every imported text uses the Standard font, whatever font the prefix named.
                    Dim t = Me.AddText(TextDXF, dxfe.Vert(0).X, dxfe.Vert(0).Y, dxfe.TextHeight, Ang,
                                 Color.FromArgb(dxfe.Color), cStandardFont)
                    t.LayerName = dxfe.Layer
                    t.ColorByLayer = dxfe.ColorByLayer

                Case ClassDXF2.EnumTipo.Arc, ClassDXF2.EnumTipo.EArcc
                    Dim sweep As Double
                    ' When the end angle is smaller, the arc crosses 0 degrees: start 350 and end
                    ' 10 give a sweep of 10 + 360 - 350 = 20, so the arc runs from 350 to 370.
                    If dxfe.Angle2 < dxfe.Angle Then
                        sweep = Abs(dxfe.Angle2 + 360 - dxfe.Angle)
                    Else
                        sweep = Abs(dxfe.Angle2 - dxfe.Angle)
                    End If
                    ' The radius travels in the TextHeight field.
                    Dim ar = Me.AddArc(dxfe.Vert(0).X, dxfe.Vert(0).Y, dxfe.TextHeight, dxfe.Angle,
                                  dxfe.Angle + sweep, Color.FromArgb(dxfe.Color))
                    ar.LayerName = dxfe.Layer
                    ar.ColorByLayer = dxfe.ColorByLayer
                Case ClassDXF2.EnumTipo.ECircle
                    ' The radius travels in the TextHeight field here too.
                    Dim ci = Me.AddCircle(dxfe.Vert(0).X, dxfe.Vert(0).Y, dxfe.TextHeight,
                                     Color.FromArgb(dxfe.Color))
                    ci.LayerName = dxfe.Layer
                    ci.ColorByLayer = dxfe.ColorByLayer
                Case ClassDXF2.EnumTipo.EPolyLine
                    ' One slot per vertex; a closed polyline gets one more slot below.
                    Dim Vx(0 To dxfe.Vert.Count - 1) As Double
                    Dim Vy(0 To dxfe.Vert.Count - 1) As Double

                    'inserisco tutti i punti in array
                    For j As Int32 = 0 To UBound(dxfe.Vert)
                        Vx(j) = dxfe.Vert(j).X
                        Vy(j) = dxfe.Vert(j).Y
                    Next
                    If dxfe.TextHeight = 1 Then 'close poly costante per definire la poligonale close
                        'leggo il primo punto e lo inserisco anche come ultimo
                        ReDim Preserve Vx(0 To UBound(Vx) + 1)
                        ReDim Preserve Vy(0 To UBound(Vy) + 1)

                        Vx(UBound(Vx)) = dxfe.Vert(0).X
                        Vy(UBound(Vy)) = dxfe.Vert(0).Y
                        Dim pol = Me.AddPolyGon(Vx, Vy, Color.FromArgb(dxfe.Color), Color.FromArgb(dxfe.Color))
                        pol.LayerName = dxfe.Layer
                        pol.ColorByLayer = dxfe.ColorByLayer
                    Else
                        Dim pol = Me.AddPolyGon(Vx, Vy, Color.FromArgb(dxfe.Color))
                        ' Open polylines are kept as polygons marked IsPolyLine.
                        pol.IsPolyLine = True
                        pol.LayerName = dxfe.Layer
                        pol.ColorByLayer = dxfe.ColorByLayer
                    End If

            End Select
        Next
        ' Redraws first so the zoom to extents works on the imported objects.
        DrawAll()
        Call Me.Zoom(CmdViewing.VIEW_ZOOM_EXTENTS)


        Return True
    End Function

    ''' <summary>
    ''' Writes the drawing to a DXF file; an empty name asks for one. The objects are written
    ''' through DrawAll in DXF mode. Returns the file name, or "" when the dialog is cancelled.
    ''' </summary>
    Public Function DXFExportGUI(ByVal fileName As String) As String
        If String.IsNullOrEmpty(fileName) Then
            Using fd As New SaveFileDialog With {.Filter = DxfFileFilter}
                If fd.ShowDialog() <> DialogResult.OK Then Return ""
                fileName = fd.FileName
            End Using
        End If
        ' Extents must be current before the header writes them.
        ComputeExtents()
        _dxfWriter.OpenForOutput(fileName)
        Try
            ' The layer table is rebuilt from the current layers, with each RGB colour converted
            ' back to an AutoCAD colour index.
            _dxfWriter.ClearLayers()
            If _layers IsNot Nothing Then
                For Each l As GCadLayer In _layers
                    _dxfWriter.AddLayer(l.LayerName, ClassDXF2.RGBToAcad(l.Color))
                Next
            End If
            _dxfWriter.WriteHeader(CDbl(Extends.Xmin), CDbl(Extends.Ymin), 0, CDbl(Extends.XMax), CDbl(Extends.YMax), 0)
            ' While this flag is set, DrawAll sends the objects to the DXF writer. Finally clears
            ' it and closes the file even if writing throws, so later draws go to the screen
            ' again.
            _dxfMode = True
            DrawAll()
            _dxfWriter.WriteEOF()
        Finally
            _dxfMode = False
            _dxfWriter.CloseFile()
        End Try
        Return fileName
    End Function

    ''' <summary>
    ''' Logs a line, then starts the viewer on the logger's file.
    ''' </summary>
    Public Sub ShowLog()
        AppUtilities.Logger.Info(LogOpenedMessage)
        System.Diagnostics.Process.Start(LogViewer, AppUtilities.Logger.FileName)
    End Sub

    ''' <summary>
    ''' Shows the object list and canvas in a dialog that is modal to the parent form.
    ''' </summary>
    Public Sub ShowObjectsProperties(parent As Form)
        Dim ObjInfo As New ObjectsInfo
        ObjInfo.Objects = Me.getAllObjects
        ObjInfo.canvas = DrawingCanvas
        ObjInfo.ShowDialog(parent)
    End Sub

#End Region

    ''' <summary>
    ''' The getter needs CurrentLayer to be set. The setter compares names in upper case; with no
    ''' match CurrentLayer stays as it was, and among several matches the last one wins.
    ''' </summary>
    Public Property ActiveLAyer As String
        Get
            Return CurrentLayer.LayerName
        End Get
        Set(value As String)
            For Each ly As DormetoCad.Elements.GCadLayer In _layers
                If ly.LayerName.ToUpper = value.ToUpper Then
                    CurrentLayer = ly
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Returns the list itself rather than a copy; layers added to it directly get no ColorChanged
    ''' handler, unlike those added through AddLayer.
    ''' </summary>
    Public ReadOnly Property Layers As List(Of DormetoCad.Elements.GCadLayer)
        Get
            Return _layers
        End Get
    End Property

    ''' <summary>
    ''' Names are not checked for duplicates, and _layers must already exist.
    ''' </summary>
    Public Sub AddLayer(LayerName As String)
        Dim l As New DormetoCad.Elements.GCadLayer(LayerName)
        Me._layers.Add(l)
        AddHandler l.ColorChanged, AddressOf Layer_ColorChanged
    End Sub

    ''' <summary>
    ''' Objects are matched to the layer with a plain = on the name, unlike ActiveLAyer's upper-case
    ''' comparison. Shapes take the colour as their border, dimensions and texts as their colour,
    ''' and points, arrows and images keep theirs. The whole drawing is redrawn once, after the
    ''' loop.
    ''' </summary>
    Public Sub Layer_ColorChanged(sender As Object, e As EventArgs)
        Dim l As GCadLayer = DirectCast(sender, GCadLayer)
        For Each obj As GCadObjBase In _objects
            If obj.LayerName = l.LayerName Then
                Select Case obj.Type
                    Case ClassEnum.EnumObjectType.EArc
                        DirectCast(obj, DormetoCad.Objects.GCadArc).BorderColor = l.Color
                    Case ClassEnum.EnumObjectType.ECircle
                        DirectCast(obj, DormetoCad.Objects.GCadCircle).BorderColor = l.Color
                    Case ClassEnum.EnumObjectType.EDim
                        DirectCast(obj, DormetoCad.Objects.GCadDim).Color = l.Color
                    Case ClassEnum.EnumObjectType.ELine
                        ' The Colore setter turns ColorByLayer off; a line coloured by its layer
                        ' stays so.
                        Dim byLayer As Boolean = obj.ColorByLayer
                        DirectCast(obj, DormetoCad.Objects.GCadLine).Colore = l.Color
                        obj.ColorByLayer = byLayer
                    Case ClassEnum.EnumObjectType.EPolygon
                        DirectCast(obj, DormetoCad.Objects.GCadPoligon).BorderColor = l.Color
                    Case ClassEnum.EnumObjectType.ERectangle
                        DirectCast(obj, DormetoCad.Objects.GCadRectangle).BorderColor = l.Color
                    Case ClassEnum.EnumObjectType.EText
                        DirectCast(obj, DormetoCad.Objects.GCadText).Color = l.Color
                    Case ClassEnum.EnumObjectType.EPoint
                    Case ClassEnum.EnumObjectType.EArrow
                    Case ClassEnum.EnumObjectType.EImage

                End Select
            End If
        Next
        DrawAll()
    End Sub

#End Region

    Public Sub DrawLineDistance(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, ByRef d As Single,
                              ByRef Angle As Single)
        ' The clone taken before drawing lets BMP be restored after OnObjectInvalidated, so the
        ' dashed preview line is not kept in the stored bitmap.
        Dim B As Bitmap = CType(BMP.Clone(), Bitmap)
        Dim p As Pen
        Dim gr As Graphics
        Dim p1 As New PointF
        Dim p2 As New PointF
        Dim p3 As New PointF
        gr = Graphics.FromImage(BMP)
        p = New Pen(Brushes.Black) With {
                .DashStyle = DashStyle.Dash
            }
        gr.DrawLine(p, x1, y1, x2, y2)
        gr.Dispose()
        p.Dispose()
        OnObjectInvalidated(Me, EventArgs.Empty)
        BMP = CType(B.Clone(), Bitmap)
        B.Dispose()
        p1.X = xPixToPt(x1)
        p1.Y = yPixToPt(y1)
        p2.X = xPixToPt(x2)
        p2.Y = yPixToPt(y2)
        ' p3 is the right-angle corner below or above p2, level with p1, for the direction angle.
        p3.X = p2.X
        p3.Y = p1.Y
        Angle = GeoMath.DirectionAngle(p1, p2, p3) - 180
        ' Straight-line distance in drawing units: from (0,0) to (3,4) it is 5.
        d = Math.Sqrt(Math.Pow(p2.X - p1.X, 2) + Math.Pow(p2.Y - p1.Y, 2))
    End Sub

#Region "Objects"

    Public Function GetEntityByID(id As Integer) As GCadObjBase
        ' List.Find returns Nothing when no object has this ID.
        Return _objects.Find(Function(x) x.ID = id)
    End Function

    Public Function GetEntityByIndex(idx As Integer) As GCadObjBase
        ' An index outside the list throws ArgumentOutOfRangeException.
        Return _objects.Item(idx)
    End Function

    Public Function GetEntityFromTag(tag As Object) As GCadObjBase
        ' The tag is compared by reference with Is, so an equal but distinct object does not
        ' match.
        Dim query = From obj In _objects Where obj.Tag Is tag Select obj
        Dim o() = query.ToArray
        If o.Count = 0 Then Return Nothing
        Return o(0)
    End Function

    Public Function GetEntityFromName(Name As String) As GCadObjBase
        ' Returns the first object with this name, or Nothing when none has it.
        Dim query = From obj In _objects Where obj.Name = Name Select obj
        Dim o() = query.ToArray
        If o.Count = 0 Then Return Nothing
        Return o(0)
    End Function

    Public Function GetEntityFromLabel(Label As String) As GCadObjBase
        ' Returns the first object with this label, or Nothing when none has it.
        Dim query = From obj In _objects Where obj.Label = Label Select obj
        Dim o() = query.ToArray
        If o.Count = 0 Then Return Nothing
        Return o(0)
    End Function

#End Region


End Class
End Namespace
