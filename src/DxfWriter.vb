' Reads and writes text files made of two-line pairs, an integer group code followed by its value,
' in the layout DXF drawing files use. Every method shares one file number, hFile. The Open
' methods close any earlier file before opening a new one, the other methods do nothing while it
' is zero, and CloseFile sets it back to zero. For writing, the layer table is built with AddLayer
' before WriteHeader emits it. Entity writers follow, then WriteEOF and CloseFile. For reading,
' dxRead is the basic step that moves CurLine forward by two, and dxSeek, dxRetreiveLayers and
' GetExtents scan forward on top of it.
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Text
Imports Dormeto.xDirectCad.DormeToCad
Imports Dormeto.xDirectCad.DormeToCad.Objects.GCadText


Public Class DxfWriter

    ''' <summary>
    ''' One layer table entry. Color holds whatever AddLayer received: an index passed in by callers
    ''' or, when the entry came from dxRetreiveLayers, a QBColor value.
    ''' </summary>
    Private Structure LayerInfo
        Dim Name As String
        Dim Color As Integer
    End Structure



    ''' <summary>
    ''' File number from FreeFile. Zero means no file is open, and every reading or writing method
    ''' checks for zero and returns without doing anything.
    ''' </summary>
    Private hFile As Integer

    ''' <summary>
    ''' Entries sit at indexes 1 to LayerCount and index 0 is never filled. Every ReDim uses
    ''' LayerCount, so UBound(Layers) equals LayerCount, which PrintHeader relies on.
    ''' </summary>
    Private Layers() As LayerInfo
    Private LayerCount As Integer

    ''' <summary>
    ''' Path of the last opened file. CloseFile leaves it set, which lets dxRetreiveLayers reopen
    ''' the same file after its scan.
    ''' </summary>
    Private CurFileName As String

    ''' <summary>
    ''' Set by WritePolyLine_BEGIN and read by each later WritePolyLine_VERTEX. WritePolyLine_END
    ''' does not reset it, so vertices keep the last setting until the next BEGIN.
    ''' </summary>
    Private m_IsBSpLine As Boolean

    ''' <summary>
    ''' Layer name used by the entity writers when no Layer argument is given, and always used by
    ''' WritePolyLine_VERTEX.
    ''' </summary>
    Public CurrentLayer As String

    ''' <summary>
    ''' When True, the writers add a Z pair after X and Y. When False, the z arguments are not
    ''' written.
    ''' </summary>
    Public Save3DCoordinate As Boolean
    Public ThickNess As Double
    ''' <summary>
    ''' Number of lines consumed since the file was opened for input. dxRead and dxJumpToLine
    ''' advance it by two per pair.
    ''' </summary>
    Public CurLine As Integer
    ''' <summary>
    ''' Z value that WritePoint writes in place of a zero z when Save3DCoordinate is on.
    ''' </summary>
    Public ZPoint As Double
    Private m_Debug As Integer = 0


    ''' <summary>
    ''' Empties the table and puts back one default entry with colour 255, so the table is never
    ''' left empty. CurrentLayer is not touched, so it can name a layer that is no longer in the
    ''' table.
    ''' </summary>
    Public Sub ClearLayers()

        LayerCount = 0
        ' ReDim to 0 leaves one unused slot at index 0, matching the 1-based indexing used
        ' everywhere else.
        ReDim Layers(LayerCount)
        AddLayer(StringTable.a(5520), 255)

    End Sub

    ''' <summary>
    ''' Cleans the name with two replacements, then looks it up ignoring case. A match only updates
    ''' the colour and keeps the stored spelling: adding Walls and later WALLS with colour 3 leaves
    ''' one entry named Walls with colour 3. A new name grows the array by one slot. CInt throws
    ''' OverflowException for a colour outside the Integer range.
    ''' </summary>
    Public Sub AddLayer(ByVal Name As String, ByRef AcadColor As Long)
        Dim i As Integer

        Name = Replace(Name, StringTable.a(5530), StringTable.a(5595))
        Name = Replace(Name, StringTable.a(5811), "")


        'Determine if the layer is already present
        For i = 1 To LayerCount
            ' The cleaned names are compared, so two names that differ only in the replaced
            ' characters end up as one entry.
            If UCase$(Layers(i).Name) = UCase$(Name) Then

                Layers(i).Color = CInt(AcadColor)
                Exit Sub

            End If
        Next i

        LayerCount = LayerCount + 1
        ' ReDim Preserve keeps the earlier entries. It also works on the first call from New, when
        ' Layers is still Nothing.
        ReDim Preserve Layers(LayerCount)

        Layers(LayerCount).Name = Name
        Layers(LayerCount).Color = CInt(AcadColor)

    End Sub

    Public ReadOnly Property CurFileOpen() As String 'Questa Property è Read Only, i.e. solo lettura


        Get
            CurFileOpen = CurFileName
        End Get

    End Property

    ''' <summary>
    ''' Returns False when no file is open, because the function result defaults to False. Callers
    ''' that loop on Not dxEOF() therefore need a file opened for input first.
    ''' </summary>
    Public Function dxEOF() As Boolean
        If hFile = 0 Then Exit Function
        dxEOF = EOF(hFile)
    End Function

    ''' <summary>
    ''' Skips forward from the current position two lines at a time until CurLine equals NumLine.
    ''' The test is for equality after each step, so NumLine must be even and larger than CurLine;
    ''' otherwise reading continues to the end of the file. Example: right after OpenForInput,
    ''' NumLine 6 reads three pairs and stops with CurLine at 6.
    ''' </summary>
    Public Sub dxJumpToLine(ByRef NumLine As Integer)

        If hFile = 0 Then Exit Sub


        ' A target of zero or below needs no skipping.
        If NumLine <= 0 Then Exit Sub

        Do
            LineInput(hFile)
            LineInput(hFile)
            CurLine = CurLine + 2
            If NumLine = CurLine Then Exit Sub
        Loop While Not dxEOF()

    End Sub

    ''' <summary>
    ''' Scans forward from the pair dxSeek finds, collecting each name (group 2) and colour (group
    ''' 62) and registering them through AddLayer. It saves CurLine first. When a layer was
    ''' collected, it reopens CurFileName and skips back to that count, so the caller's reading
    ''' position is kept. The stored colour is the QBColor result, not an AutoCAD index.
    ''' </summary>
    Public Sub dxRetreiveLayers()
        Dim Group As Integer
        Dim Value As String
        Dim i As Integer
        Dim color As Integer
        Dim currlayer As String
        Dim currpos As Integer

        currlayer = ""
        currpos = CurLine
        ' Reads pairs until group 2 with this value. Names are gathered only after that point.
        dxSeek(2, StringTable.a(5765))

        Do While Not dxEOF()
            dxRead(Group, Value)


            If Group = 0 Then
                ' Reaching a record boundary with no name yet returns at once. This skips the
                ' reopen and jump back at the end, so the reader stays where the scan stopped.
                If Len(currlayer) = 0 Then Exit Sub
                AddLayer(currlayer, color)
            End If
            If Group = 2 Then currlayer = Value
            ' A layer is stored only when the next group 0 arrives, so this check must stay ahead
            ' of the group 2 and 62 handling. Otherwise the pending layer would pick up the next
            ' record's name or colour. A layer with no group 62 keeps the colour of the layer read
            ' before it. QBColor accepts only 0 to 15, so AcadColorToQBIndex must map into that range or
            ' QBColor throws.
            If Group = 62 Then i = Value : color = QBColor(AppUtilities.AcadColorToQBIndex(i))

            If Group = 0 Then
                ' The end marker stops the scan. The layer just stored by the group 0 above is
                ' stored again after the loop, which AddLayer treats as a duplicate and only
                ' refreshes its colour.
                If Value = StringTable.a(5861) Then Exit Do
            End If

        Loop

        'aggiungo l'ultimo layer se presente...
        If Len(currlayer) Then
            ' This also stores the last name when the scan reached end of file without an end
            ' marker. Reopening sets CurLine to 0, and dxJumpToLine then reads forward to the
            ' saved count, restoring the position held before the scan.
            AddLayer(currlayer, color)
            OpenForInput(CurFileName)
            dxJumpToLine(currpos)
        End If

    End Sub

    ''' <summary>
    ''' Reads pairs until one has both the given group and the given value. It returns just after
    ''' that pair, so the next dxRead gives the pair that follows. With no match it stops at end of
    ''' file.
    ''' </summary>
    Public Sub dxSeek(ByRef Group As Integer, ByRef Value As String)
        Dim LGroup As Integer
        Dim LValue As String


        Do While Not dxEOF()
            dxRead(LGroup, LValue)
            If LGroup = Group And LValue = Value Then Exit Sub
        Loop

    End Sub

    ''' <summary>
    ''' Each name is preceded by the separator string rather than placed between names, so the
    ''' result starts with the separator. The default layer added by New or ClearLayers is always
    ''' included.
    ''' </summary>
    Public Function GetLayers() As String
        Dim i As Integer
        Dim names As String

        names = ""

        For i = 1 To LayerCount
            names = names & StringTable.a(4915) & Layers(i).Name
        Next i

        GetLayers = names

    End Function

    ''' <summary>
    ''' Scans from the pair dxSeek finds to the end of the file. It widens the six bounds with every
    ''' coordinate of a record whose type is in the list. The minimums start at Unbounded and the
    ''' maximums at its negative, so with no qualifying coordinate they come back unchanged. The
    ''' reader is left at end of file, so another scan needs OpenForInput again.
    ''' </summary>
    Public Sub GetExtents(ByRef xmin As Double, ByRef ymin As Double, ByRef zmin As Double, ByRef xmax As Double, ByRef ymax As Double, ByRef zmax As Double)
        Dim Group As Integer
        Dim Value As String
        Dim NValue As Double
        Dim ValidValue As Boolean

        xmin = AppUtilities.Unbounded
        ymin = AppUtilities.Unbounded
        zmin = AppUtilities.Unbounded
        xmax = -AppUtilities.Unbounded
        ymax = -AppUtilities.Unbounded
        zmax = -AppUtilities.Unbounded
        ' Positions the reader at the group 2 pair with this value. If none exists, the seek reads
        ' to end of file and the loop below does nothing.
        dxSeek(2, StringTable.a(4879))

        Do While Not dxEOF()
            dxRead(Group, Value)

            ' Only a group 0 changes ValidValue, so the decision made for a record applies to all
            ' its pairs until the next group 0. Pairs before the first group 0 are skipped because
            ' ValidValue starts as False.
            If Group = 0 Then
                Select Case Value
                    ' Nine record types count. Coordinates of any other type are ignored.
                    Case StringTable.a(4890), StringTable.a(4931), StringTable.a(4933), StringTable.a(4936), StringTable.a(4946), StringTable.a(4955), StringTable.a(4959), StringTable.a(7328), StringTable.a(7339)
                        ValidValue = True
                    Case Else
                        ValidValue = False


                End Select

            End If

            If ValidValue Then
                Select Case Group
                    ' Codes 10 to 19 are X values, 20 to 29 are Y and 30 to 39 are Z, as in the
                    ' DXF group-code scheme. Every point of a record therefore widens the box, not
                    ' just its first point.
                    Case 10 To 19
                        NValue = AppUtilities.ParseNumber(Value)

                        ' Values beyond plus or minus 1E+10 jump to the label at the end of the
                        ' case and skip the update. A value of 2.5E+11 leaves xmin and xmax
                        ' unchanged, while 40 lowers xmin to 40 if it was larger.
                        If NValue < -10.0E+09 Then GoTo SkipX
                        If NValue > +10.0E+09 Then GoTo SkipX
                        xmin = GeoMath.MinDouble(xmin, NValue) : xmax = GeoMath.MaxDouble(xmax, NValue)
SkipX:
                    Case 20 To 29
                        NValue = AppUtilities.ParseNumber(Value)

                        If NValue < -10.0E+09 Then GoTo SkipY
                        If NValue > +10.0E+09 Then GoTo SkipY
                        ymin = GeoMath.MinDouble(ymin, NValue) : ymax = GeoMath.MaxDouble(ymax, NValue)
SkipY:
                    Case 30 To 39
                        NValue = AppUtilities.ParseNumber(Value)

                        If NValue < -10.0E+09 Then GoTo SkipZ
                        If NValue > +10.0E+09 Then GoTo SkipZ
                        zmin = GeoMath.MinDouble(zmin, NValue) : zmax = GeoMath.MaxDouble(zmax, NValue)
SkipZ:
                End Select

            End If


        Loop

    End Sub

    ''' <summary>
    ''' Looks up an index for the colour with FindColorIndex, then maps that index with
    ''' QBIndexToAcadColor.
    ''' </summary>
    Public Function QBColorToAutoCADColor(ByRef Color As Integer) As Integer
        Dim icolor As Short

        icolor = AppUtilities.FindColorIndex(Color)
        QBColorToAutoCADColor = AppUtilities.QBIndexToAcadColor(icolor)

    End Function

    ''' <summary>
    ''' Each record is two lines: an integer group code, then its value. CInt throws if the code
    ''' line is not a number, and LineInput throws past end of file, so callers check dxEOF first.
    ''' With no file open, Group and Value keep their previous contents.
    ''' </summary>
    Public Sub dxRead(ByRef Group As Integer, ByRef Value As String)
        If hFile = 0 Then Exit Sub

        Dim codeLine As String

        codeLine = LineInput(hFile)
        Value = LineInput(hFile)
        Group = CInt(codeLine)

        ' CurLine counts lines, not pairs: after three reads it is 6.
        CurLine = CurLine + 2

    End Sub

    ''' <summary>
    ''' Writes four fixed lines, which are two pairs, to end the output. The file stays open until
    ''' CloseFile.
    ''' </summary>
    Public Sub WriteEOF()
        If hFile = 0 Then Exit Sub

        PrintLine(hFile, StringTable.a(7367))
        PrintLine(hFile, StringTable.a(7373))
        PrintLine(hFile, StringTable.a(7367))
        PrintLine(hFile, StringTable.a(7382))
    End Sub

    ''' <summary>
    ''' Writes the header and tables through PrintHeader, then four fixed lines. The layer table is
    ''' built from Layers as it stands at this call, so every AddLayer must come first. The entity
    ''' writers do not check that their layer name is in the table.
    ''' </summary>
    Public Sub WriteHeader(ByRef xmin As Double, ByRef ymin As Double, ByRef zmin As Double, ByRef xmax As Double, ByRef ymax As Double, ByRef zmax As Double)
        If hFile = 0 Then Exit Sub


        Dim i As Integer

        i = hFile
        PrintHeader(i, xmin, ymin, zmin, xmax, ymax, zmax)
        PrintLine(i, StringTable.a(7200))
        PrintLine(i, StringTable.a(7384))
        PrintLine(i, StringTable.a(7386))
        PrintLine(i, StringTable.a(7206))
    End Sub

    ''' <summary>
    ''' Writes a fixed run of table strings, placing the six extents at fixed points, then one
    ''' record per layer. The output is strictly code line then value line, so adding or removing a
    ''' single PrintLine puts every later pair out of step.
    ''' </summary>
    Private Sub PrintHeader(ByVal i As Integer, ByRef xmin As Double, ByRef ymin As Double, ByRef zmin As Double, ByRef xmax As Double, ByRef ymax As Double, ByRef zmax As Double)
        'Definito come PRIVATE (Perchè lo vogliamo usare solo all'interno dell'oggetto.
        Dim j As Integer

        PrintLine(i, StringTable.a(7295))

        PrintLine(i, StringTable.a(7827))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7837))
        PrintLine(i, StringTable.a(7999))
        PrintLine(i, StringTable.a(7937))
        PrintLine(i, StringTable.a(7923))
        ' Minimum corner as X, Y, then Z. Each line is the prefix string with the FormatDecimal
        ' result appended.
        PrintLine(i, StringTable.a(7973) & GeoMath.FormatDecimal(xmin, 0))
        PrintLine(i, StringTable.a(8054))
        PrintLine(i, StringTable.a(7973) & GeoMath.FormatDecimal(ymin, 0))
        PrintLine(i, StringTable.a(7945))
        PrintLine(i, StringTable.a(7973) & GeoMath.FormatDecimal(zmin, 0))

        PrintLine(i, StringTable.a(7999))
        PrintLine(i, StringTable.a(1415))
        PrintLine(i, StringTable.a(7923))
        ' Maximum corner, in the same order as the minimum.
        PrintLine(i, StringTable.a(7973) & GeoMath.FormatDecimal(xmax, 0))
        PrintLine(i, StringTable.a(8054))
        PrintLine(i, StringTable.a(7973) & GeoMath.FormatDecimal(ymax, 0))
        PrintLine(i, StringTable.a(7945))
        PrintLine(i, StringTable.a(7973) & GeoMath.FormatDecimal(zmax, 0))
        PrintLine(i, StringTable.a(7999))
        PrintLine(i, StringTable.a(1531))
        PrintLine(i, StringTable.a(8000))

        PrintLine(i, StringTable.a(1280))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(1284))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7827))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1298))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(1225))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7631))

        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7999))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7012))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(7031))
        PrintLine(i, StringTable.a(7430))

        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7560))
        PrintLine(i, StringTable.a(7565))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7617))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))

        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(8059))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(8026))
        PrintLine(i, StringTable.a(7430))
        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7560))

        PrintLine(i, StringTable.a(1029))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(1384))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(1394))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1355))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))

        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(1898))
        PrintLine(i, StringTable.a(7430))
        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7491))
        PrintLine(i, StringTable.a(7560))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7009))
        PrintLine(i, StringTable.a(7568))

        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(1029))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1120))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))

        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(6393))
        PrintLine(i, StringTable.a(7430))
        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7439))
        PrintLine(i, StringTable.a(7560))
        PrintLine(i, StringTable.a(6194))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7009))
        PrintLine(i, StringTable.a(7568))

        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(1029))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(1029))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))

        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1472))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(1484))
        PrintLine(i, StringTable.a(7430))
        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7560))

        PrintLine(i, StringTable.a(1029))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(182))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))

        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(7440))
        PrintLine(i, StringTable.a(7430))
        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7491))
        PrintLine(i, StringTable.a(7560))
        PrintLine(i, StringTable.a(7507))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7617))
        PrintLine(i, StringTable.a(7568))

        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1376))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))

        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(7639))
        PrintLine(i, StringTable.a(7430))
        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7439))
        PrintLine(i, StringTable.a(7560))
        PrintLine(i, StringTable.a(7437))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7617))
        PrintLine(i, StringTable.a(7568))

        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7617))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))

        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1713))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(1766))
        PrintLine(i, StringTable.a(7430))
        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7439))
        PrintLine(i, StringTable.a(7560))

        PrintLine(i, StringTable.a(7009))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7617))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7295))

        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(7621))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7631))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1967))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(7633))
        PrintLine(i, StringTable.a(1933))
        PrintLine(i, StringTable.a(7430))

        PrintLine(i, StringTable.a(7243))
        PrintLine(i, StringTable.a(7240))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(7560))
        PrintLine(i, StringTable.a(1808))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(1812))
        PrintLine(i, StringTable.a(7568))
        PrintLine(i, StringTable.a(1823))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(1889))

        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(1225))
        PrintLine(i, StringTable.a(7562))
        PrintLine(i, StringTable.a(1056))
        PrintLine(i, StringTable.a(8000))
        PrintLine(i, StringTable.a(7491))

        ' Starts at 1 because index 0 of Layers is never filled.
        For j = 1 To UBound(Layers)
            PrintLine(i, StringTable.a(7295))
            PrintLine(i, StringTable.a(1056))
            PrintLine(i, StringTable.a(7562))
            PrintLine(i, Layers(j).Name)
            PrintLine(i, StringTable.a(8000))
            PrintLine(i, StringTable.a(7295))
            PrintLine(i, StringTable.a(197))
            ' The colour is appended exactly as stored, so a layer collected by dxRetreiveLayers
            ' writes its QBColor value here.
            PrintLine(i, StringTable.a(209) & Layers(j).Color)
            PrintLine(i, StringTable.a(7439))
            PrintLine(i, StringTable.a(42))
        Next j

        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(1889))
        PrintLine(i, StringTable.a(7295))
        PrintLine(i, StringTable.a(1284))

    End Sub

    ''' <summary>
    ''' Closes only when a file is open, then zeroes hFile and CurLine. Every read and write method
    ''' does nothing until the next Open call, and CurFileName is kept.
    ''' </summary>
    Public Sub CloseFile()
        If hFile > 0 Then FileClose(hFile)
        hFile = 0
        CurLine = 0
    End Sub

    ''' <summary>
    ''' Closes any current file first, so one instance handles one file at a time. Output mode
    ''' creates the file or empties an existing one.
    ''' </summary>
    Public Sub OpenForOutput(ByRef FileName As String)
        If hFile > 0 Then CloseFile()
        hFile = FreeFile()

        FileOpen(hFile, FileName, OpenMode.Output)

        CurFileName = FileName


    End Sub

    ''' <summary>
    ''' Sets CurLine to 0, so the counts used by dxJumpToLine and dxRetreiveLayers are measured from
    ''' the start of this file.
    ''' </summary>
    Public Sub OpenForInput(ByRef FileName As String)
        If hFile > 0 Then CloseFile()
        hFile = FreeFile()

        FileOpen(hFile, FileName, OpenMode.Input)
        CurFileName = FileName

        CurLine = 0
    End Sub

    ''' <summary>
    ''' Append mode keeps the existing content, and everything written next goes after it.
    ''' </summary>
    Public Sub OpenForAppend(ByRef FileName As String)
        If hFile > 0 Then CloseFile()
        hFile = FreeFile()

        FileOpen(hFile, FileName, OpenMode.Append)
        CurFileName = FileName

    End Sub


    ''' <summary>
    ''' Writes one line entity: fixed type and layer pairs, an optional colour pair, the start
    ''' point, then the end point. When Color is omitted it stays -2; when given, it is written only
    ''' if above zero, so 0 or a negative value leaves out the colour pair. Z values are written
    ''' only when Save3DCoordinate is on.
    ''' </summary>
    Public Sub WriteLine_Renamed(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)
        If hFile = 0 Then Exit Sub


        Dim acolor As Integer

        If IsNothing(Color) <> True Then
            ' Color is an Object, so this assignment converts it at run time. A value that cannot
            ' become an Integer throws here.
            acolor = Color
        Else
            ' -2 marks an absent colour. A caller passing -2 explicitly gets the same result.
            acolor = -2
        End If

        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        PrintLine(hFile, StringTable.a(24))
        PrintLine(hFile, StringTable.a(28))
        PrintLine(hFile, StringTable.a(30))
        PrintLine(hFile, stlayer)
        If acolor <> -2 Then
            ' Tests the original Object rather than acolor; both hold the same number.
            If Color > 0 Then
                PrintLine(hFile, StringTable.a(101))
                PrintLine(hFile, StringTable.a(111) & acolor)
            End If
        End If
        PrintThickness()


        PrintLine(hFile, StringTable.a(491))
        PrintLine(hFile, GeoMath.FormatDecimal(x1, 0))
        PrintLine(hFile, StringTable.a(3285))
        PrintLine(hFile, GeoMath.FormatDecimal(y1, 0))


        If Save3DCoordinate Then
            PrintLine(hFile, StringTable.a(3290))
            PrintLine(hFile, GeoMath.FormatDecimal(z1, 0))
        End If

        PrintLine(hFile, StringTable.a(2076))
        PrintLine(hFile, GeoMath.FormatDecimal(x2, 0))
        PrintLine(hFile, StringTable.a(2145))
        PrintLine(hFile, GeoMath.FormatDecimal(y2, 0))

        If Save3DCoordinate Then
            PrintLine(hFile, StringTable.a(2150))
            PrintLine(hFile, GeoMath.FormatDecimal(z2, 0))
        End If

    End Sub

    ''' <summary>
    ''' Ends the sequence started by WritePolyLine_BEGIN with two fixed lines. It must come after
    ''' the last WritePolyLine_VERTEX.
    ''' </summary>
    Public Sub WritePolyLine_END()
        If hFile = 0 Then Exit Sub

        PrintLine(hFile, StringTable.a(2511))
        PrintLine(hFile, StringTable.a(2509))

    End Sub

    ''' <summary>
    ''' Writes one vertex of the polyline opened by WritePolyLine_BEGIN. It always uses CurrentLayer
    ''' and never writes a colour, even when BEGIN received Layer or Color. After a BEGIN with
    ''' IsBSpLine, each vertex gets one more fixed pair.
    ''' </summary>
    Public Sub WritePolyLine_VERTEX(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double)
        If hFile = 0 Then Exit Sub


        PrintLine(hFile, StringTable.a(2518))
        PrintLine(hFile, StringTable.a(2516))
        PrintLine(hFile, StringTable.a(2525))
        PrintLine(hFile, CurrentLayer)

        PrintLine(hFile, StringTable.a(2339))
        PrintLine(hFile, GeoMath.FormatDecimal(x1, 0))
        PrintLine(hFile, StringTable.a(2336))
        PrintLine(hFile, GeoMath.FormatDecimal(y1, 0))

        If Save3DCoordinate Then
            PrintLine(hFile, StringTable.a(2341))
            PrintLine(hFile, GeoMath.FormatDecimal(z1, 0))
        End If

        If m_IsBSpLine Then
            PrintLine(hFile, StringTable.a(2346))
            PrintLine(hFile, StringTable.a(2351))
        End If

    End Sub

    ''' <summary>
    ''' Unlike the line, circle and arc writers, this writes the colour pair for any supplied Color
    ''' other than -2, including 0 and negative values.
    ''' </summary>
    Public Sub WritePoint(ByRef x As Double, ByRef y As Double, ByRef z As Double, Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)

        If hFile = 0 Then Exit Sub

        Dim acolor As Integer
        If IsNothing(Color) <> True Then
            acolor = Color
        Else
            acolor = -2
        End If

        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        PrintLine(hFile, StringTable.a(2359))
        PrintLine(hFile, StringTable.a(2366))
        PrintLine(hFile, StringTable.a(2363))
        PrintLine(hFile, stlayer)

        If acolor <> -2 Then
            PrintLine(hFile, StringTable.a(2361))
            PrintLine(hFile, StringTable.a(2304) & acolor)
        End If
        PrintThickness()


        PrintLine(hFile, StringTable.a(2308))
        PrintLine(hFile, GeoMath.FormatDecimal(x, 0))
        PrintLine(hFile, StringTable.a(2313))
        PrintLine(hFile, GeoMath.FormatDecimal(y, 0))

        If Save3DCoordinate Then
            ' z is passed ByRef, so replacing a zero z with ZPoint also changes the caller's
            ' variable. With z = 0 and ZPoint 5, the point gets 5 and the caller's z becomes 5.
            If z = 0 Then z = ZPoint
            PrintLine(hFile, StringTable.a(2318))
            PrintLine(hFile, GeoMath.FormatDecimal(z, 0))
        End If


    End Sub

    ''' <summary>
    ''' Writes the centre, then the radius as its own pair. As in WriteLine_Renamed, the colour pair
    ''' needs Color above zero.
    ''' </summary>
    Public Sub WriteCircle(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef Radius As Double, Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)

        If hFile = 0 Then Exit Sub


        Dim acolor As Integer
        If IsNothing(Color) <> True Then
            acolor = Color
        Else
            acolor = -2
        End If

        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        PrintLine(hFile, StringTable.a(2323))
        PrintLine(hFile, StringTable.a(2327))
        PrintLine(hFile, StringTable.a(2321))
        PrintLine(hFile, stlayer)
        If acolor <> -2 Then
            If Color > 0 Then
                PrintLine(hFile, StringTable.a(2334))
                PrintLine(hFile, StringTable.a(2723) & acolor)
            End If
        End If

        PrintLine(hFile, StringTable.a(2707))
        PrintLine(hFile, GeoMath.FormatDecimal(x, 0))
        PrintLine(hFile, StringTable.a(2704))
        PrintLine(hFile, GeoMath.FormatDecimal(y, 0))
        If Save3DCoordinate Then
            PrintLine(hFile, StringTable.a(2709))
            PrintLine(hFile, GeoMath.FormatDecimal(z, 0))
        End If

        PrintLine(hFile, StringTable.a(2714))
        PrintLine(hFile, GeoMath.FormatDecimal(Radius, 0))

    End Sub

    ''' <summary>
    ''' Writes the centre and radius, then the start and end angles. The angles go out as given,
    ''' formatted by FormatDecimal, with no conversion or normalisation.
    ''' </summary>
    Public Sub WriteArc(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef Radius As Double, ByRef StartAngle As Double, ByRef EndAngle As Double, Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)
        If hFile = 0 Then Exit Sub


        Dim acolor As Integer
        If IsNothing(Color) <> True Then
            acolor = Color
        Else
            acolor = -2
        End If


        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        PrintLine(hFile, StringTable.a(2795))
        PrintLine(hFile, StringTable.a(2799))
        PrintLine(hFile, StringTable.a(2793))
        PrintLine(hFile, stlayer)
        If acolor <> -2 Then
            If Color > 0 Then
                PrintLine(hFile, StringTable.a(2803))
                PrintLine(hFile, StringTable.a(2806) & acolor)
            End If
        End If
        PrintThickness()


        PrintLine(hFile, StringTable.a(2813))
        PrintLine(hFile, GeoMath.FormatDecimal(x, 0))
        PrintLine(hFile, StringTable.a(2754))
        PrintLine(hFile, GeoMath.FormatDecimal(y, 0))
        If Save3DCoordinate Then
            PrintLine(hFile, StringTable.a(2759))
            PrintLine(hFile, GeoMath.FormatDecimal(z, 0))
        End If

        PrintLine(hFile, StringTable.a(2762))
        PrintLine(hFile, GeoMath.FormatDecimal(Radius, 0))

        PrintLine(hFile, StringTable.a(2764))
        PrintLine(hFile, GeoMath.FormatDecimal(StartAngle, 0))
        PrintLine(hFile, StringTable.a(2767))
        PrintLine(hFile, GeoMath.FormatDecimal(EndAngle, 0))

    End Sub

    ''' <summary>
    ''' Opens a polyline that should be followed by WritePolyLine_VERTEX calls and one
    ''' WritePolyLine_END. Nothing counts the vertices; nVert is written as given. The IsBSpLine
    ''' choice is stored in m_IsBSpLine for the vertex calls.
    ''' </summary>
    Public Sub WritePolyLine_BEGIN(ByRef nVert As Integer, Optional ByRef IsBSpLine As Boolean = False, Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)
        Dim iFlags As Integer

        If hFile = 0 Then Exit Sub

        Dim acolor As Integer
        If IsNothing(Color) <> True Then
            acolor = Color
        Else
            acolor = -2
        End If


        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        m_IsBSpLine = IsBSpLine

        PrintLine(hFile, StringTable.a(2775))
        PrintLine(hFile, StringTable.a(2778))
        PrintLine(hFile, StringTable.a(2769))
        PrintLine(hFile, stlayer)
        If acolor <> -2 Then
            PrintLine(hFile, StringTable.a(2773))
            PrintLine(hFile, StringTable.a(2593) & acolor)
        End If
        PrintThickness()

        PrintLine(hFile, StringTable.a(2597))
        ' nVert is appended to the prefix string to form a single line.
        PrintLine(hFile, StringTable.a(2602) & nVert)

        ' iFlags starts at 0, so without IsBSpLine no flags pair is written. With IsBSpLine the
        ' flags value is 8.
        If IsBSpLine Then iFlags = 8
        If iFlags > 0 Then
            PrintLine(hFile, StringTable.a(2607))
            PrintLine(hFile, StringTable.a(2602) & iFlags)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites text for output one character at a time. Three groups of code points become fixed
    ''' replacement strings, and characters below 128 pass through unchanged. Every other character
    ''' becomes a prefix plus its code point, formatted with a format string from the table.
    ''' Example: é is code 233, so it is written as the prefix followed by 233 in that format. Null
    ''' or empty input is returned unchanged.
    ''' </summary>
    Private Function EncodeName(ByVal Name As String) As String
        If String.IsNullOrEmpty(Name) Then
            Return Name
        End If

        ' The capacity is only a starting size; replacements can make the output longer.
        Dim strOutput As New System.Text.StringBuilder(Name.Length)

        For i As Integer = 0 To Name.Length - 1
            Dim code As Char = Name(i)
            ' AscW gives a UTF-16 code unit, so a character outside the Basic Multilingual Plane
            ' arrives as two surrogates, and each is encoded separately.
            Dim codeValue As Integer = AscW(code)
            Select Case codeValue
                Case 176
                    strOutput.Append(StringTable.a(2608))
                Case 177
                    strOutput.Append(StringTable.a(2612))
                ' All three code points share one replacement string.
                Case 216, 248, 8960
                    strOutput.Append(StringTable.a(2604))
                Case Else
                    ' Code is inside range of ASCII chars
                    If codeValue < 128 Then
                        strOutput.Append(code)
                    Else
                        strOutput.Append(StringTable.a(2616) & codeValue.ToString(StringTable.a(2620)))
                    End If
            End Select
        Next


        ' Return processed string 
        Return strOutput.ToString()
    End Function

    ''' <summary>
    ''' Writes single-line text at X and Y only, with no Z even when Save3DCoordinate is on. The
    ''' text goes through EncodeName, and the colour pair needs Color above zero.
    ''' </summary>
    Public Sub WriteText(ByRef x As Double, ByRef y As Double, ByRef Text As String, ByRef TextHeight As Double, ByRef Angle As Double, Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)
        If hFile = 0 Then Exit Sub


        Dim acolor As Integer
        If IsNothing(Color) <> True Then
            acolor = Color
        Else
            acolor = -2
        End If


        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        PrintLine(hFile, StringTable.a(2561))
        PrintLine(hFile, StringTable.a(2565))
        PrintLine(hFile, StringTable.a(2567))
        PrintLine(hFile, stlayer)
        If acolor <> -2 Then
            If Color > 0 Then
                PrintLine(hFile, StringTable.a(2568))
                PrintLine(hFile, StringTable.a(2573) & acolor)
            End If
        End If

        PrintLine(hFile, StringTable.a(2577))
        PrintLine(hFile, EncodeName(Text))
        PrintLine(hFile, StringTable.a(2583))
        PrintLine(hFile, GeoMath.FormatDecimal(x, 0))
        PrintLine(hFile, StringTable.a(2580))
        PrintLine(hFile, GeoMath.FormatDecimal(y, 0))
        PrintLine(hFile, StringTable.a(2590))
        PrintLine(hFile, GeoMath.FormatDecimal(TextHeight, 0))
        PrintLine(hFile, StringTable.a(2585))
        PrintLine(hFile, GeoMath.FormatDecimal(Angle, 0))


    End Sub

    ''' <summary>
    ''' Writes the text through EncodeName with position, height and width, then a fixed run of
    ''' trailing lines that is the same on every call. As in WriteText, no Z is written and the
    ''' colour pair needs Color above zero.
    ''' </summary>
    Public Sub WriteMText(ByRef x As Double, ByRef y As Double, ByRef Text As String,
                          ByRef Width As Double, ByRef TextHeight As Double, Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)

        If hFile = 0 Then Exit Sub


        Dim acolor As Integer
        If IsNothing(Color) <> True Then
            acolor = Color
        Else
            acolor = -2
        End If

        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        PrintLine(hFile, StringTable.a(2659))
        PrintLine(hFile, StringTable.a(2657))
        PrintLine(hFile, StringTable.a(2667))
        PrintLine(hFile, stlayer)
        If acolor <> -2 Then
            If Color > 0 Then
                PrintLine(hFile, StringTable.a(2665))
                PrintLine(hFile, StringTable.a(2670) & acolor)
            End If
        End If

        PrintLine(hFile, StringTable.a(2674))
        PrintLine(hFile, EncodeName(Text))
        PrintLine(hFile, StringTable.a(2635))
        PrintLine(hFile, GeoMath.FormatDecimal(x, 0))
        PrintLine(hFile, StringTable.a(2687))
        PrintLine(hFile, GeoMath.FormatDecimal(y, 0))
        PrintLine(hFile, StringTable.a(2684))
        PrintLine(hFile, GeoMath.FormatDecimal(TextHeight, 0))
        PrintLine(hFile, StringTable.a(2677))
        PrintLine(hFile, GeoMath.FormatDecimal(Width, 0))
        PrintLine(hFile, StringTable.a(2682))
        PrintLine(hFile, StringTable.a(2674))
        PrintLine(hFile, StringTable.a(2625))
        PrintLine(hFile, StringTable.a(2632))
        PrintLine(hFile, StringTable.a(2630))
        PrintLine(hFile, StringTable.a(2659))
        PrintLine(hFile, StringTable.a(2672))
        PrintLine(hFile, StringTable.a(2659))

    End Sub

    ''' <summary>
    ''' Uses its own set of table strings, separate from the first overload's. It writes the colour
    ''' pair for any supplied Color other than -2.
    ''' </summary>
    Public Sub WriteText(ByRef x As Double, ByRef y As Double, ByRef Text As String,
                         ByRef TextHeight As Double, ByRef Angle As Double,
                         ByVal HAligh As HEnumAlign, ByVal VAlign As VEnumAlign,
                         Optional ByRef Layer As Object = Nothing, Optional ByRef Color As Object = Nothing)

        If hFile = 0 Then Exit Sub

        Dim acolor As Integer
        If IsNothing(Color) <> True Then
            acolor = Color
        Else
            acolor = -2
        End If

        Dim stlayer As String
        If IsNothing(Layer) <> True Then
            stlayer = Layer
        Else
            stlayer = CurrentLayer
        End If

        PrintLine(hFile, StringTable.a(2638))
        PrintLine(hFile, StringTable.a(2647))
        PrintLine(hFile, StringTable.a(2641))
        PrintLine(hFile, stlayer)
        If acolor <> -2 Then
            PrintLine(hFile, StringTable.a(2636))
            PrintLine(hFile, StringTable.a(2650) & acolor)
        End If

        PrintLine(hFile, StringTable.a(2654))
        PrintLine(hFile, EncodeName(Text))
        PrintLine(hFile, StringTable.a(2652))
        PrintLine(hFile, GeoMath.FormatDecimal(x, 0))
        PrintLine(hFile, StringTable.a(2982))
        PrintLine(hFile, GeoMath.FormatDecimal(y, 0))
        PrintLine(hFile, StringTable.a(2987))
        PrintLine(hFile, GeoMath.FormatDecimal(TextHeight, 0))
        PrintLine(hFile, StringTable.a(2977))
        PrintLine(hFile, GeoMath.FormatDecimal(Angle, 0))

    End Sub

    Public Sub PrintThickness()



    End Sub

    ''' <summary>
    ''' Registers the default layer with colour 7 and makes it CurrentLayer, so entities written
    ''' without a Layer argument go to a layer that is in the table.
    ''' </summary>
    Public Sub New()
        AddLayer(StringTable.a(2984), 7)
        CurrentLayer = StringTable.a(2984)
    End Sub

End Class
