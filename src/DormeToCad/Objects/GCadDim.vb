Imports System.Drawing.Drawing2D
Imports Dormeto.xDirectCad.DormeToCad.Shared


Namespace DormeToCad.Objects
''' <summary>
''' Oggetto DIM
''' </summary>
''' <remarks></remarks>
<Serializable()>
Partial Public Class GCadDim
    Inherits GCadObjBase
    ''' <summary>
    ''' Accesso alle coordinate  del 1° punto
    ''' </summary>
    ''' <remarks></remarks>
    Public Property P0 As GCadPoint
    ''' <summary>
    ''' Accesso alle coordinate  del 2° punto
    ''' </summary>
    ''' <remarks></remarks>
    Public Property P1 As GCadPoint
    ''' <summary>
    ''' Accesso alle coordinate del 3° punto
    ''' </summary>
    ''' <remarks></remarks>
    Public Property P2 As GCadPoint
    ''' <summary>
    ''' Accesso alle coordinate dello spostamento del testo
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SpostaTesto As GCadPoint

    ''' <summary>
    ''' Altezza del testo
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Height As Single
    Public Property Delta As Single

    Public Property Color As Color

    ''' <summary>
    ''' Model-unit value that sets how far extension lines pass the dimension line and the size of
    ''' the end symbols. Draw and Animate take a third of Height for a zero value; in DXF export
    ''' it gives a 3-pixel overshoot and zero-size symbols.
    ''' </summary>
    Public Property Constants As Single 'distanza delle linee dalla quota

    ''' <summary>
    ''' Text
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Text As String
    Public Property Width As Single

    ''' <summary>
    ''' Tipo di quota
    ''' </summary>
    ''' <remarks></remarks>
    Public Property QuoteType As EnumQuoteType
    Public Property SymbolType As EnumQuoteSymbol
    Public Property DimSymbolPos As EnumSymbolPos
    Public Property Font As Font
    Public Property HeightLinesPix As Integer

    Public Property VectorFont As Boolean

    ''' <summary>
    ''' Hide or show text 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property HideText As Boolean

    Private _rectangle As RectangleF

    ''' <summary>
    ''' Graphics cannot be serialized. This only holds the current target set by Draw or Animate for
    ''' the helpers they call.
    ''' </summary>
    <NonSerialized()>
    Private targetGraphics As Graphics

    Public ReadOnly Property Angle As Single
        Get
            Return GeometryHelper.RadiansToDegrees(Math.Atan2(P1.x - P0.x, -P1.y + P0.y)) - 90
        End Get
    End Property

    ''' <summary>
    ''' Sets P0 and P1 in the order below, plus the type, Constants from d, the colour, text height
    ''' and width. P2 keeps its current value.
    ''' </summary>
    Public Sub AddDim(x0 As Single, y0 As Single, x1 As Single, y1 As Single,
                      x2 As Single, y2 As Single,
                      QuoteType As EnumQuoteType,
                      d As Single,
                      TextHeight As Single, Angle As Single,
                      Color As Color,
                      Width As Single)

        Dim temp As GCadPoint
        P0 = New GCadPoint
        P1 = New GCadPoint

        P0.x = x0
        P0.y = y0
        P1.x = x1
        P1.y = y1

        'se il segmento è verticale per evitare divisione per 0
        If x0 = x1 Then
            ' Vertical base: P0 ends up with the smaller y. The x test below could never order
            ' these points, so it is skipped.
            If y1 < y0 Then
                temp = P0
                P0 = P1
                P1 = temp
            End If
            GoTo segV
        End If

        'se il segmento è orizzontale per evitare divisione per 0
        If y0 = y1 Then
            ' Horizontal base: P0 ends up with the smaller x, the same rule as the general case.
            If x1 < x0 Then
                temp = P0
                P0 = P1
                P1 = temp
            End If
            GoTo segV
        End If

        ' Otherwise P0 is the point with the smaller x. Example: (5,1) and (2,4) become P0 = (2,4)
        ' and P1 = (5,1).
        If x1 < x0 Then
            temp = P0
            P0 = P1
            P1 = temp
        End If
segV:

        Me.QuoteType = QuoteType
        Me.Constants = d

        'scrittura
        Me.Color = Color
        Me.Height = TextHeight
        Me.Width = Width
        Me.VectorFont = AppUtilities.CadInstance.FontDefaultVectorial
        Me.Font = AppUtilities.CadInstance.FontDefault

        Me.CAD = AppUtilities.CadInstance
    End Sub

    ''' <summary>
    ''' Unlike AddDim, P0 and P1 keep the given order here, and P2 sets where the dimension line
    ''' runs.
    ''' </summary>
    Public Sub AddDimAligned(x0 As Single, y0 As Single, x1 As Single, y1 As Single,
                  x2 As Single, y2 As Single,
                  d As Single,
                  TextHeight As Single, Color As Color, mWidth As Single)

        P0 = New GCadPoint
        P1 = New GCadPoint
        P2 = New GCadPoint

        Me.P0.x = x0
        Me.P0.y = y0

        P1.x = x1
        P1.y = y1

        P2.x = x2
        P2.y = y2

        Me.QuoteType = EnumQuoteType.EAligned
        Me.Constants = d

        Me.Color = Color
        Me.Height = TextHeight
        Me.Width = mWidth

        ' CAD is read before the assignment below, so it must already hold an instance, as the
        ' constructor sets it when one exists.
        Me.Font = CAD.FontDefault
        Me.VectorFont = CAD.FontDefaultVectorial
        Me.CAD = AppUtilities.CadInstance
    End Sub

    ''' <summary>
    ''' Procedura new
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New(ClassEnum.EnumObjectType.EDim)

        HeightLinesPix = 10
        decimalsToShow = 2
        distanceLinesHide = False
        ' One-element placeholder; the Vertex getter replaces it with three points on every read.
        vertices = New GCadPoint(0) {}

        P0 = New GCadPoint
        P1 = New GCadPoint
        P2 = New GCadPoint
        SpostaTesto = New GCadPoint

        Height = 1
        Color = Color.Black
        Width = 1

        CAD = AppUtilities.CadInstance

        If CAD IsNot Nothing Then
            Me.Font = CAD.FontDefault
        Else
            Me.Font = New Font(StringTable.a(5368), 12)
        End If

        Me.SymbolType = EnumQuoteSymbol.EArrow
        Me.DimSymbolPos = EnumSymbolPos.EBoth

        ShowDelimiters = True

    End Sub

    ''' <summary>
    ''' The cache counts as empty only when X, Width and Height are all zero. DisegnaQuota
    ''' overwrites _rectangle on every linear or aligned draw, so after a draw this returns that box
    ''' instead of the three-point box below.
    ''' </summary>
    Public Overrides Function Rectangle() As RectangleF
        If _rectangle.Width = 0 AndAlso _rectangle.Height = 0 AndAlso _rectangle.X = 0 Then
            Dim minX As Single = Math.Min(Math.Min(P0.x, P1.x), P2.x)
            Dim minY As Single = Math.Min(Math.Min(P0.y, P1.y), P2.y)
            Dim maxX As Single = Math.Max(Math.Max(P0.x, P1.x), P2.x)
            Dim maxY As Single = Math.Max(Math.Max(P0.y, P1.y), P2.y)

            _rectangle = New RectangleF(minX, minY, Math.Abs(maxX - minX), Math.Abs(maxY - minY))
        End If
        Return _rectangle
    End Function

#Region "movimento animazione"
    ''' <summary>
    ''' Animazione movimento mouse 
    ''' </summary>
    ''' <param name="myGr"></param>
    ''' <remarks></remarks>
    Public Sub Animate(myGr As Graphics)
        ' Preview draw: the label is hidden and a zero Constants is replaced by Height/3, so
        ' Height 6 gives 2. Both are restored afterwards, so neither value persists. The caller
        ' owns myGr.
        targetGraphics = myGr

        HideText = True

        Dim savedConstants As Single = Constants

        If Constants = 0 Then
            Constants = Height / 3
        End If

        DisegnaQuota(Constants)

        Constants = savedConstants
        HideText = False
    End Sub

#End Region

    Public Overrides Sub Draw()

        Dim Temp_Height As Single = Height
        Dim Temp_Constants As Single = Constants
        Dim Temp_Width As Single = Width

        If CAD.PrintPreview = False Then
            ' Screen drawing gets its own Graphics over the bitmap, which is disposed at the end.
            ' Print preview borrows PrintGr, which is not disposed here.
            targetGraphics = Graphics.FromImage(CAD.BMP)
            targetGraphics.SmoothingMode = CAD.DrawingCanvas.DrawSmoothingMode
        Else
            targetGraphics = CAD.PrintGr
            Width = Width / targetGraphics.DpiX * CAD.PrinterScaleUser
            Height = Height / targetGraphics.DpiX * CAD.PrinterScaleUser
        End If

        ' The text keeps its own height: GCadText scales it for print. A zero Constants takes a
        ' third of that height for this draw, as in Animate.
        Height = Temp_Height

        If Constants = 0 Then
            Constants = Height / 3
        End If

        'disegna
        DisegnaQuota(Constants)

        Constants = Temp_Constants
        Width = Temp_Width

        If ShowGrips Then
            Dim i As Integer, verts As GCadPoint() = Vertex
            For i = 0 To verts.Length - 1
                verts(i).Width = 4
                verts(i).Color = Color.Black
                verts(i).DrawGrip()
            Next
        End If

        If CAD.DebugOn Then
            'disegna i ritagli se siamo in debug
            DisegnaRitagli(targetGraphics)
        End If

        If CAD.PrintPreview = False Then
            targetGraphics.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Disegna la cornice della quota
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <remarks></remarks>
    Private Sub DisegnaRitagli(gr As Graphics)
        ' Dashed outline of the cached Rectangle in pixels.
        Dim r As RectangleF = Rectangle()
        Dim X0 As PointF
        Dim X1 As PointF
        Dim X2 As PointF
        Dim X3 As PointF
        With r
            X0 = New PointF(CAD.xToPix(.X), CAD.yToPix(.Y))
            X3 = New PointF(CAD.xToPix(.X + .Width), CAD.yToPix(.Y))
            X2 = New PointF(CAD.xToPix(.X + .Width), CAD.yToPix(.Y + .Height))
            X1 = New PointF(CAD.xToPix(.X), CAD.yToPix(.Y + .Height))
        End With

        Using myGP As New Pen(Color.CornflowerBlue, 3) With {
                .DashStyle = DashStyle.Dash
            }

            gr.DrawLine(myGP, X0, X3)
            gr.DrawLine(myGP, X3, X2)
            gr.DrawLine(myGP, X2, X1)
            gr.DrawLine(myGP, X1, X0)

        End Using
    End Sub

    Protected Overrides Function IsFilled() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Restituisce l'array di coordinate, per la costruzione della quota, 
    ''' ovvero trasla la quota ad una certa altezza dalla linea P0-P1
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Quota2Linee() As Coord()
        ' Returns segments as point pairs starting at index 1 (see CreaSegmentoDX). EAngle and
        ' EDiameter add none.
        Dim P0 As Coord
        Dim P1 As Coord
        Dim P2 As Coord
        Dim V0 As Coord
        Dim V1 As Coord
        Dim Vt As Coord
        Dim Vt1 As Coord
        Dim offY As Single

        Dim numV As Integer = 0

        Dim segments(2) As Coord

        P0 = CAD.GCadPointToCoord(Vertex(0))
        P1 = CAD.GCadPointToCoord(Vertex(1))
        P2 = CAD.GCadPointToCoord(Vertex(2))

        Select Case QuoteType
            Case EnumQuoteType.ELinear
                Dim overshoot As Single

                If P2.X >= P0.X AndAlso P2.X <= P1.X OrElse
                    P2.X >= P1.X AndAlso P2.X <= P0.X Then 'caso 1, P2 è proiettato dentro al segmento P0 - P1

                    'stabilisci se il segmento P0-P1 è al di sopra 
                    'o al di sotto di P2 e se è al di sopra d diventa negativo
                    If P0.Y < P2.Y Then overshoot = Constants Else overshoot = -Constants

                    ' The extension line from P0 ends Constants past P2.Y, on the side away from
                    ' P0. Example: P0.Y = 0, P2.Y = 10 and Constants = 2 end it at 12.
                    V0 = P0
                    V1.X = P0.X
                    V1.Y = P2.Y + overshoot
                    CreaSegmentoDX(V0, V1, segments, numV)

                    'stabilisci se il segmento P0-P1 è al di sopra o al di sotto di P2
                    If P1.Y < P2.Y Then overshoot = Constants Else overshoot = -Constants

                    V0 = P1
                    V1.X = P1.X
                    V1.Y = P2.Y + overshoot
                    CreaSegmentoDX(V0, V1, segments, numV)

                    'linea dimensionale
                    V0.X = P0.X
                    V0.Y = P2.Y
                    V1.X = P1.X
                    V1.Y = P2.Y
                    CreaSegmentoDX(V0, V1, segments, numV)

                Else 'caso 2, P2 è proiettato fuori dal segmento P0 - P1

                    'stabilisci se il segmento P2 è a dx o sx del segmento P0-P1
                    If P0.X > P2.X Then
                        overshoot = Constants
                    Else
                        overshoot = -Constants
                    End If

                    ' Horizontal extension lines end Constants beyond P2.X on the far side, and
                    ' the dimension line is vertical at P2.X.
                    V0 = P0
                    V1.X = P2.X - overshoot
                    V1.Y = P0.Y

                    CreaSegmentoDX(V0, V1, segments, numV)

                    'stabilisci se il segmento P2 è a dx o sx 
                    If P1.X > P2.X Then
                        overshoot = Constants
                    Else
                        overshoot = -Constants
                    End If

                    V0 = P1
                    V1.X = P2.X - overshoot
                    V1.Y = P1.Y

                    CreaSegmentoDX(V0, V1, segments, numV)

                    'verticale della quota
                    V0.X = P2.X
                    V0.Y = P0.Y
                    V1.X = P2.X
                    V1.Y = P1.Y

                    CreaSegmentoDX(V0, V1, segments, numV)
                End If


            Case EnumQuoteType.EAligned

                Dim offX As Single

                ' Translating the base by P2 - P1 gives a parallel copy whose second end is P2.
                ' Example: P0 = (0,0), P1 = (10,0) and P2 = (10,5) give offX = 0 and offY = -5, so
                ' the copy runs from (0,5) to (10,5).
                offX = P1.X - P2.X
                offY = P1.Y - P2.Y

                Vt = GeoMath.PerpendicularFoot(P0.X - offX, P0.Y - offY, P1.X - offX, P1.Y - offY, P0.X, P0.Y)
                Vt1 = GeoMath.PerpendicularFoot(P0.X - offX, P0.Y - offY, P1.X - offX, P1.Y - offY, P1.X, P1.Y)

                V0 = P0
                V1 = Vt
                CreaSegmentoDX(V0, V1, segments, numV)
                V0 = P1
                V1 = Vt1
                CreaSegmentoDX(V0, V1, segments, numV)
                V0 = Vt
                V1 = Vt1
                CreaSegmentoDX(V0, V1, segments, numV)

            Case EnumQuoteType.EAngle

            Case EnumQuoteType.EDiameter

        End Select

        Return segments
    End Function

    ''' <summary>
    ''' count is the last filled index. Each call grows the array by two and writes the pair at
    ''' count - 1 and count, so from 0 the three segments land at 1-2, 3-4 and 5-6 and index 0 is
    ''' never written.
    ''' </summary>
    Private Sub CreaSegmentoDX(ByVal startPt As Coord, ByVal endPt As Coord, ByRef points() As Coord, ByRef count As Integer)
        count += 2
        ReDim Preserve points(count)
        points(count - 1) = startPt
        points(count) = endPt
    End Sub

#Region "DXF EXPORT"

    Private tmpDXF As DxfWriter
    Private dxfColor As Long

    ''' <summary>
    ''' tmpDXF is valid only during this call. The text and symbol writers read it, so it is set
    ''' before DisegnaQuota and cleared after. With ColorByLayer the colour value is 0.
    ''' </summary>
    Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
        tmpDXF = DXFTarget

        If ColorByLayer Then
            dxfColor = 0
        Else
            dxfColor = ClassDXF2.RGBToAcad(Color)
        End If

        DisegnaQuota(Constants, True)

        tmpDXF = Nothing

    End Sub

    ''' <summary>
    ''' Segment given in pixels: drawn on targetGraphics, or written as a DXF LINE in drawing
    ''' units, with y negated when AppUtilities.IsActive as in the other writers.
    ''' </summary>
    Private Sub DisegnaLine(x1 As Double, y1 As Double, x2 As Double, y2 As Double, isDXF As Boolean)
        If isDXF Then
            Dim sign As Integer = If(AppUtilities.IsActive, -1, 1)
            tmpDXF.WriteLine_Renamed(CAD.xPixToPt(CSng(x1)), sign * CAD.yPixToPt(CSng(y1)), 0, CAD.xPixToPt(CSng(x2)), sign * CAD.yPixToPt(CSng(y2)), 0, LayerName, dxfColor)
        Else
            Using pen As New Pen(Me.Color, Me.Width)
                targetGraphics.DrawLine(pen, CSng(x1), CSng(y1), CSng(x2), CSng(y2))
            End Using
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Ritorna il punto di presa, vale a dire il punto su cui è applicato il mouse down
    ''' </summary>
    ''' <param name="x">Coordinata x dello schermo</param>
    ''' <param name="y">Coordinata y dello schermo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OnGrip(ByVal x As Double, ByVal y As Double) As GripResult
        ' Returns the default GripResult when grips are off or nothing is hit. Vertices are tested
        ' in the order P0, P1, P2 and the first hit wins.
        Dim myGrip As GripResult
        If ShowGrips = False Then Return myGrip
        Dim i As Integer, verts As GCadPoint() = Vertex
        For i = 0 To verts.Length - 1
            verts(i).ShowGrips = True
            myGrip = verts(i).OnGrip(x, y)

            If myGrip.Valid Then
                myGrip.ObjID = ID
                myGrip.VertIdx = i

                Exit For
            End If

        Next

        Return myGrip
    End Function


    Private vertices() As GCadPoint

    ''' <summary>
    ''' Reading Vertex changes the object. When P2 is exactly (0,0) it counts as unset and is
    ''' assigned here before the copies are returned, so a P2 placed at the origin is always
    ''' recomputed. With equal x values P2.x takes that x, with equal y values P2.y takes that y,
    ''' and otherwise P2 is replaced by MidLine of a line from P0 to P1.
    ''' </summary>
    Public Overrides ReadOnly Property Vertex As GCadPoint()
        Get

            Dim Changed As Boolean
            Dim baseLine As GCadLine

            ReDim vertices(2)

            vertices(0) = DirectCast(P0.Clone(), GCadPoint)
            vertices(1) = DirectCast(P1.Clone(), GCadPoint)

            If P2.x = 0 AndAlso P2.y = 0 Then

                If P0.x = P1.x Then
                    Changed = True

                    If Delta <> 0 Then
                        P2.x = P0.x
                    Else
                        If P0.x < P1.x Then
                            P2.x = P0.x
                        Else
                            P2.x = P1.x
                        End If
                    End If
                End If

                If P0.y = P1.y Then
                    Changed = True
                    If Delta <> 0 Then
                        P2.y = P0.y
                    Else
                        If P0.y < P1.y Then
                            P2.y = P0.y
                        Else
                            P2.y = P1.y
                        End If
                    End If

                End If

                If Changed = False Then

                    P2.x = P1.x
                    P2.y = P1.y

                    GeoMath.PerpendicularFoot(P0.x, P0.y, P1.x, P1.y, P2.x, P2.y)

                    baseLine = New GCadLine
                    baseLine.P0 = P0
                    baseLine.P1 = P1

                    P2 = baseLine.MidLine()
                End If

            End If

            vertices(2) = DirectCast(P2.Clone(), GCadPoint)

            Return vertices
        End Get
    End Property

    Public Overrides ReadOnly Property PerimeterPoits As GCadPoint()
        Get
            Dim segments() As Coord
            Dim points() As GCadPoint
            Dim i As Integer

            'Prendi tutto il perimetro in due segmenti
            segments = Quota2Linee()

            'Trasforma il tutto nel formato del programma
            ReDim points(segments.Length - 2)

            'per ogni vertice del segmento ... 
            For i = 0 To segments.Length - 2
                ' segments(0) is never written by CreaSegmentoDX, so copying starts at segments(1):
                ' seven entries for three segments give six points. For EAngle and EDiameter segments
                ' holds three default entries, and two default points come back.
                points(i) = New GCadPoint
                points(i).x = segments(i + 1).X
                points(i).y = segments(i + 1).Y
            Next

            Return points
        End Get
    End Property

    Private decimalsToShow As Short

    ''' <summary>
    ''' Indica il numero di cifre da mostrare dopo la virgola
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Decimals As Short
        Get
            Return decimalsToShow
        End Get
        Set(value As Short)
            ' Accepted range is 0 to 8 inclusive. Anything else throws and the stored value is
            ' kept.
            If value < 0 OrElse value > 8 Then
                Throw New ArgumentException(StringTable.a(5604))
            Else
                decimalsToShow = value
            End If

        End Set
    End Property
    Private distanceLinesHide As Boolean

    ''' <summary>
    ''' Indica se nascondere o meno le linee di distanza dalla base della quota
    ''' </summary>
    ''' <remarks></remarks>
    Public Property HideDistanceLines As Boolean
        Get
            Return distanceLinesHide
        End Get
        Set(value As Boolean)
            distanceLinesHide = value
        End Set
    End Property

    Public Sub DisegnaQuota(xPoints As Single, Optional isDXF As Boolean = False)

        Dim p_0PixCoord As Coord
        Dim p_1PixCoord As Coord
        Dim p_2PixCoord As Coord
        Dim MyDim As Single
        Dim X0 As Coord
        Dim X1 As Coord
        Dim X2 As Coord

        Dim CornicePT0 As PointF
        Dim CornicePT1 As PointF
        Dim InizioQuota As Coord
        Dim FineQuota As Coord

        Dim XLen As Single

        ' XLen is Constants converted to a pixel length. Any value under 1 pixel, including zero
        ' or negative, becomes 3, so the extension overshoot stays visible.
        XLen = CAD.xToPix(Constants) - CAD.xToPix(0.0)
        If XLen < 1 Then XLen = 3

        X0 = GeometryHelper.PointToCoord(Vertex(0))
        X1 = GeometryHelper.PointToCoord(Vertex(1))
        X2 = GeometryHelper.PointToCoord(Vertex(2))

        p_0PixCoord = CAD.CoordRealToPixCoord(X0)
        p_1PixCoord = CAD.CoordRealToPixCoord(X1)
        p_2PixCoord = CAD.CoordRealToPixCoord(X2)

        Dim overshoot As Single

        Select Case QuoteType

            ' ELinear: when X2 falls between the x values of X0 and X1, the dimension line is
            ' horizontal at X2's y and measures the x distance. Otherwise it is vertical at X2's x
            ' and measures the y distance.
            Case EnumQuoteType.ELinear

                'for linear measurement X2 is used to:
                'X2.x distance of dimension line from base, and 
                'X2.y text position

                If p_2PixCoord.X >= p_0PixCoord.X AndAlso p_2PixCoord.X <= p_1PixCoord.X OrElse
                    p_2PixCoord.X >= p_1PixCoord.X AndAlso p_2PixCoord.X <= p_0PixCoord.X Then  'caso 1, X2 è proiettato dentro al segmento p_0PixCoord - p_1PixCoord

                    'stabilisci se il segmento P0-P1 è al di sopra o al di sotto di X2
                    If p_0PixCoord.Y < p_2PixCoord.Y Then
                        ' overshoot takes the sign that carries the extension line past X2's y on the
                        ' side away from the measured point.
                        overshoot = XLen
                    Else
                        overshoot = -XLen
                    End If

                    'linee sulla base
                    If distanceLinesHide = False Then
                        ' Full extension line from the measured point to XLen beyond the dimension
                        ' line. When the distance lines are hidden, ShowDelimiters draws only a
                        ' stub 2 × XLen long centred on the dimension line. With both off nothing
                        ' is drawn.
                        DisegnaLine(p_0PixCoord.X, p_0PixCoord.Y, p_0PixCoord.X, p_2PixCoord.Y + overshoot, isDXF)
                    ElseIf ShowDelimiters Then
                        DisegnaLine(p_0PixCoord.X, p_2PixCoord.Y - overshoot, p_0PixCoord.X, p_2PixCoord.Y + overshoot, isDXF)
                    End If

                    If p_1PixCoord.Y < p_2PixCoord.Y Then
                        overshoot = XLen
                    Else
                        overshoot = -XLen
                    End If
                    'linee sulla base
                    If distanceLinesHide = False Then
                        DisegnaLine(p_1PixCoord.X, p_1PixCoord.Y, p_1PixCoord.X, p_2PixCoord.Y + overshoot, isDXF)
                    ElseIf ShowDelimiters Then
                        DisegnaLine(p_1PixCoord.X, p_2PixCoord.Y - overshoot, p_1PixCoord.X, p_2PixCoord.Y + overshoot, isDXF)
                    End If

                    'linea dimensionale, nel punto X2
                    DisegnaLine(p_0PixCoord.X, p_2PixCoord.Y, p_1PixCoord.X, p_2PixCoord.Y, isDXF)

                    'calcola la lunghezza della quota
                    MyDim = GeoMath.DistanceDouble(X0.X, X2.Y, X1.X, X2.Y)

                    InizioQuota.X = X0.X
                    InizioQuota.Y = X2.Y
                    FineQuota.X = X1.X
                    FineQuota.Y = X2.Y

                    'voce del calcolo per la rettangolo di selezione
                    CornicePT1 = New PointF(X0.X, X0.Y)
                    CornicePT0 = New PointF(X0.X, X0.Y)

                    'cornice
                    If X1.X < CornicePT0.X Then CornicePT0.X = X1.X
                    If X2.X < CornicePT0.X Then CornicePT0.X = X2.X
                    If X1.Y < CornicePT0.Y Then CornicePT0.Y = X1.Y
                    If X2.Y < CornicePT0.Y Then CornicePT0.Y = X2.Y

                    If X1.X > CornicePT1.X Then CornicePT1.X = X1.X
                    If X2.X > CornicePT1.X Then CornicePT1.X = X2.X
                    If X1.Y > CornicePT1.Y Then CornicePT1.Y = X1.Y
                    If X2.Y > CornicePT1.Y Then CornicePT1.Y = X2.Y

                    ' Width is the measured x span. Height runs from the lowest to the highest y
                    ' of the three points.
                    _rectangle = New RectangleF(CornicePT0.X, CornicePT0.Y, MyDim,
                                                GeoMath.DistanceSingle(0, CornicePT0.Y, 0, CornicePT1.Y))

                Else 'caso 2, X2 è proiettato fuori dal segmento p_0PixCoord - p_1PixCoord

                    'stabilisci se il segmento X2 è a dx o sx del segmento P0-P1
                    If p_0PixCoord.X > p_2PixCoord.X Then
                        overshoot = XLen
                    Else
                        overshoot = -XLen
                    End If
                    'linee sulla base
                    If distanceLinesHide = False Then
                        DisegnaLine(p_0PixCoord.X, p_0PixCoord.Y, p_2PixCoord.X - overshoot, p_0PixCoord.Y, isDXF)
                    ElseIf ShowDelimiters Then
                        DisegnaLine(p_2PixCoord.X + overshoot, p_0PixCoord.Y, p_2PixCoord.X - overshoot, p_0PixCoord.Y, isDXF)
                    End If

                    'stabilisci se il segmento X2 è a dx o sx 
                    If p_1PixCoord.X > p_2PixCoord.X Then
                        overshoot = XLen
                    Else
                        overshoot = -XLen
                    End If
                    'linee sulla base
                    If distanceLinesHide = False Then
                        DisegnaLine(p_1PixCoord.X, p_1PixCoord.Y, p_2PixCoord.X - overshoot, p_1PixCoord.Y, isDXF)
                    ElseIf ShowDelimiters Then
                        DisegnaLine(p_2PixCoord.X + overshoot, p_1PixCoord.Y, p_2PixCoord.X - overshoot, p_1PixCoord.Y, isDXF)
                    End If

                    'verticale della quota
                    DisegnaLine(p_2PixCoord.X, p_0PixCoord.Y, p_2PixCoord.X, p_1PixCoord.Y, isDXF)

                    'calcola la lunghezza della quota
                    MyDim = GeoMath.DistanceDouble(X2.X, X0.Y, X2.X, X1.Y)

                    InizioQuota.X = X2.X
                    InizioQuota.Y = X0.Y
                    FineQuota.X = X2.X
                    FineQuota.Y = X1.Y

                    'voce del calcolo per la rettangolo di selezione
                    CornicePT1 = New PointF(X0.X, X0.Y)
                    CornicePT0 = New PointF(X0.X, X0.Y)

                    'cornice
                    If X1.X < CornicePT0.X Then CornicePT0.X = X1.X
                    If X2.X < CornicePT0.X Then CornicePT0.X = X2.X
                    If X1.Y < CornicePT0.Y Then CornicePT0.Y = X1.Y
                    If X2.Y < CornicePT0.Y Then CornicePT0.Y = X2.Y

                    If X1.X > CornicePT1.X Then CornicePT1.X = X1.X
                    If X2.X > CornicePT1.X Then CornicePT1.X = X2.X
                    If X1.Y > CornicePT1.Y Then CornicePT1.Y = X1.Y
                    If X2.Y > CornicePT1.Y Then CornicePT1.Y = X2.Y

                    ' Here the roles swap: width is the x span of the three points and height is
                    ' the measured y span.
                    _rectangle = New RectangleF(CornicePT0.X, CornicePT0.Y,
                                                GeoMath.DistanceSingle(CornicePT0.X, 0, CornicePT1.X, 0), MyDim)

                End If


            Case EnumQuoteType.EAligned

                Dim offX As Single = X1.X - X2.X
                Dim offY As Single
                Dim InizioReale As Coord
                Dim FineReale As Coord

                offY = X1.Y - X2.Y

                ' Same construction as in Quota2Linee, in real coordinates.
                InizioQuota = GeoMath.PerpendicularFoot(X0.X - offX, X0.Y - offY, X1.X - offX, X1.Y - offY, X0.X, X0.Y)
                FineQuota = GeoMath.PerpendicularFoot(X0.X - offX, X0.Y - offY, X1.X - offX, X1.Y - offY, X1.X, X1.Y)

                MyDim = GeoMath.DistanceDouble(X0.X, X0.Y, X1.X, X1.Y)

                InizioReale = New Coord With {.X = InizioQuota.X, .Y = InizioQuota.Y}
                FineReale = New Coord With {.X = FineQuota.X, .Y = FineQuota.Y}

                InizioQuota = CAD.CoordRealToPixCoord(InizioQuota)
                FineQuota = CAD.CoordRealToPixCoord(FineQuota)

                If distanceLinesHide = False Then
                    DisegnaLine(p_0PixCoord.X, p_0PixCoord.Y, InizioQuota.X, InizioQuota.Y, isDXF)
                    DisegnaLine(p_1PixCoord.X, p_1PixCoord.Y, FineQuota.X, FineQuota.Y, isDXF)
                ElseIf ShowDelimiters Then
                    overshoot = Math.Abs(XLen)

                    ' Both differences are nonzero here, so neither the base slope nor its
                    ' negative reciprocal divides by zero. A horizontal base gets vertical stubs
                    ' and a vertical base horizontal ones in the branches below.
                    If p_1PixCoord.Y <> p_0PixCoord.Y AndAlso p_1PixCoord.X <> p_0PixCoord.X Then
                        ' mPerp is the slope perpendicular to the base in pixel space, and dx2 =
                        ' overshoot² / (1 + mPerp²) makes the offset (dxs, mPerp × dxs) exactly
                        ' overshoot long. Example: base slope 1 gives mPerp = -1; with overshoot = 3,
                        ' dx2 = 4.5 and dxs ≈ 2.12, so each stub reaches 3 px to either side of the
                        ' dimension end.
                        Dim mPerp As Single = -1 / ((p_1PixCoord.Y - p_0PixCoord.Y) / (p_1PixCoord.X - p_0PixCoord.X))
                        Dim dx2 As Single = overshoot * overshoot / (1 + mPerp * mPerp)

                        If dx2 > 0 Then
                            Dim dxs As Single = Math.Sqrt(dx2)
                            Dim T0 As New Coord
                            T0.X = dxs
                            T0.Y = mPerp * dxs
                            Dim T1 As New Coord
                            T1.X = -dxs
                            T1.Y = -mPerp * dxs

                            DisegnaLine(T0.X + InizioQuota.X, T0.Y + InizioQuota.Y, T1.X + InizioQuota.X, T1.Y + InizioQuota.Y, isDXF)
                            DisegnaLine(T0.X + FineQuota.X, T0.Y + FineQuota.Y, T1.X + FineQuota.X, T1.Y + FineQuota.Y, isDXF)
                        End If

                    ElseIf p_1PixCoord.Y = p_0PixCoord.Y Then
                        DisegnaLine(InizioQuota.X, InizioQuota.Y - overshoot, InizioQuota.X, InizioQuota.Y + overshoot, isDXF)
                        DisegnaLine(FineQuota.X, FineQuota.Y - overshoot, FineQuota.X, FineQuota.Y + overshoot, isDXF)
                    Else
                        DisegnaLine(InizioQuota.X - overshoot, InizioQuota.Y, InizioQuota.X + overshoot, InizioQuota.Y, isDXF)
                        DisegnaLine(FineQuota.X - overshoot, FineQuota.Y, FineQuota.X + overshoot, FineQuota.Y, isDXF)
                    End If
                End If

                DisegnaLine(InizioQuota.X, InizioQuota.Y, FineQuota.X, FineQuota.Y, isDXF)

                ' ScriviDim and DisegnaTagli work in real coordinates, so the pixel values used
                ' for the lines above are swapped back to the copies kept before conversion.
                ' Reversing this order would place the label and symbols in pixel units.
                InizioQuota = InizioReale
                FineQuota = FineReale

                'voce del calcolo per la rettangolo di selezione
                Dim MinX As Single = X0.X
                Dim MaxX As Single = X0.X
                Dim MinY As Single = X0.Y
                Dim MaxY As Single = X0.Y

                If X1.X < MinX Then MinX = X1.X
                If InizioQuota.X < MinX Then MinX = InizioQuota.X
                If FineQuota.X < MinX Then MinX = FineQuota.X

                If X1.X > MaxX Then MaxX = X1.X
                If InizioQuota.X > MaxX Then MaxX = InizioQuota.X
                If FineQuota.X > MaxX Then MaxX = FineQuota.X

                If X1.Y < MinY Then MinY = X1.Y
                If InizioQuota.Y < MinY Then MinY = InizioQuota.Y
                If FineQuota.Y < MinY Then MinY = FineQuota.Y

                If X1.Y > MaxY Then MaxY = X1.Y
                If InizioQuota.Y > MaxY Then MaxY = InizioQuota.Y
                If FineQuota.Y > MaxY Then MaxY = FineQuota.Y

                _rectangle = New RectangleF(MinX, MinY, GeoMath.DistanceSingle(MinX, 0, MaxX, 0),
                                            GeoMath.DistanceSingle(0, MinY, 0, MaxY))

            Case EnumQuoteType.EPoint

                'Draw touchers line
                DisegnaLine(p_0PixCoord.X, p_0PixCoord.Y, p_1PixCoord.X, p_1PixCoord.Y, isDXF)
                DisegnaLine(p_1PixCoord.X, p_1PixCoord.Y, p_2PixCoord.X, p_2PixCoord.Y, isDXF)

                ' The label sits between X1 and X2. MyDim is never set for EPoint, so a template
                ' label shows 0 at the set decimals.
                InizioQuota = X1
                FineQuota = X2

            Case EnumQuoteType.EAngle

                Stop
                GeoMath.AngleBetween(p_0PixCoord, p_1PixCoord, p_2PixCoord)

                Dim segmentLength As Single = GeoMath.DistanceDouble(p_1PixCoord.X, p_1PixCoord.Y, p_2PixCoord.X, p_2PixCoord.Y)
                DisegnaLine(p_1PixCoord.X, p_1PixCoord.Y, p_2PixCoord.X, p_2PixCoord.Y, isDXF)

        End Select

        Dim DimSTR As String = CreaStringaMisura(MyDim)

        ScriviDim(DimSTR, InizioQuota, FineQuota, Height, isDXF)

        If QuoteType <> EnumQuoteType.EPoint Then

            ' ENone draws no symbol. The symbol size is Constants, the same value that sets the
            ' overshoot.
            If DimSymbolPos <> EnumSymbolPos.ENone Then
                DisegnaTagli(InizioQuota, FineQuota, DimSymbolPos, SymbolType, Constants, isDXF)
            End If

        Else
            ' EPoint always gets one symbol at X0, oriented along X0 to X1.
            DisegnaTagli(X0, X1, EnumSymbolPos.EP0, SymbolType, Constants, isDXF)
        End If

    End Sub

    ''' <summary>
    ''' Text is a template. Without the placeholder entry from the string table it is returned
    ''' unchanged, so a fixed label never shows the measured value. Nothing gives an empty label.
    ''' The value is rounded with Math.Round's default to-even rule, so 0.125 at 2 decimals gives
    ''' 0.12, and the format repeats its digit entry decimalsToShow times.
    ''' </summary>
    Private Function CreaStringaMisura(measure As Double) As String
        If Text Is Nothing Then Return ""

        If Text.Contains(StringTable.a(5414)) = False Then Return Text

        Return Text.Replace(StringTable.a(5414), Math.Round(measure, decimalsToShow).ToString(StringTable.a(5428) & StrDup(decimalsToShow, StringTable.a(5934))).Replace(StringTable.a(5948), StringTable.a(5983)))
    End Function


    ''' <summary>
    ''' Disegna la scritta della quota
    ''' </summary>
    ''' <param name="testo">Testo che uscirà nella quota</param>
    ''' <param name="P0">Punto di inizio della linea della quota </param>
    ''' <param name="P1">Punto di fine della linea della quota</param>
    ''' <param name="TextHeight">Altezza del testo</param>
    ''' <remarks></remarks>
    Private Sub ScriviDim(ByVal testo As String, ByVal P0 As Coord, ByVal P1 As Coord, ByVal TextHeight As Single, Optional isDXF As Boolean = False)
        If HideText Then Exit Sub
        Dim C As New Coord 'Coordinata di Inserimento 

        Dim ShiftY As Double
        Dim ShiftX As Double
        Dim Ox As Double, Oy As Double
        Dim sinA As Double, cosA As Double
        Dim tmpX As Double, tmpY As Double

        Dim MoveOrigine As Coord, RotatedP0 As Coord, RotatedP1 As Coord, AlignedP0 As Coord
        Dim WriteAngle As Single

        'scrittura
        Dim MyFont As Font

        MyFont = New Font(Font.Name, TextHeight, FontStyle.Regular, GraphicsUnit.Pixel)

        Dim ptSize As SizeF
        ' DXF export never assigns targetGraphics, so the text is not measured here. length is
        ' zero and the half-width correction is applied after the text is built, using
        ' CAD.TextWidth.
        If isDXF = False Then
            ptSize = targetGraphics.MeasureString(testo, MyFont)
        Else
            ptSize = New SizeF(0, 0)
        End If
        MyFont.Dispose()

        Dim length As Double = ptSize.Width

        ' Same y: the label is centred by starting at the midpoint less half its measured width.
        ' Example: P0.X = 0, P1.X = 100 and width 20 give Ox = 40. When the application is active,
        ' C.Y is reduced by one text height.
        If P0.Y = P1.Y Then
            'caso 1 P1 e P2 hanno la stessa y

            Ox = P0.X + (P1.X - P0.X) * 0.5 - length * 0.5
            Oy = P1.Y

            C.X = Ox
            C.Y = Oy

            If AppUtilities.IsActive Then
                C.Y -= CAD.TextHeight(TextHeight)
            End If

        ElseIf QuoteType <> EnumQuoteType.EAligned AndAlso P0.X = P1.X Then
            'caso 2 P1 e P2 hanno la stessa x 

            Oy = P0.Y + (P1.Y - P0.Y) * 0.5 + length * 0.5
            ' Vertical base: text is written at 90 degrees and centred by adding half the width to
            ' the middle y. Aligned dimensions with a vertical base fall through to the general
            ' case.
            Ox = P1.X

            C.X = Ox
            C.Y = Oy

            If AppUtilities.IsActive Then
                C.X -= CAD.TextHeight(TextHeight)
            End If

            WriteAngle = 90
        Else

            'caso 3 P1 e P2 hanno x e y diverse
            MoveOrigine = New Coord With {.X = P1.X, .Y = P0.Y}

            ' MoveOrigine is the corner that has P1's x and P0's y.
            WriteAngle = -GeoMath.AngleAtVertex(P0, P1, MoveOrigine)

            ' Both ends are shifted so the lower corner of their box is the origin and rotated by
            ' WriteAngle. The far end is pulled back by the text length, and by two text heights
            ' in y when active. Both are then rotated back and shifted. The insertion point is the
            ' midpoint of the start and that adjusted end.
            ShiftX = GeoMath.MinDouble(P0.X, P1.X)
            ShiftY = GeoMath.MinDouble(P0.Y, P1.Y)

            RotatedP0.X = P0.X - ShiftX
            RotatedP0.Y = P0.Y - ShiftY

            RotatedP1.X = P1.X - ShiftX
            RotatedP1.Y = P1.Y - ShiftY

            If WriteAngle <> 0 Then

                sinA = Math.Sin(GeoMath.DegreesToRadians(WriteAngle))
                cosA = Math.Cos(GeoMath.DegreesToRadians(WriteAngle))

                tmpX = cosA * RotatedP0.X - sinA * RotatedP0.Y
                tmpY = sinA * RotatedP0.X + cosA * RotatedP0.Y
                AlignedP0.X = tmpX
                AlignedP0.Y = tmpY

                tmpX = cosA * RotatedP1.X - sinA * RotatedP1.Y
                tmpY = sinA * RotatedP1.X + cosA * RotatedP1.Y
                Ox = tmpX
                Oy = tmpY

            Else

                Ox = RotatedP1.X
                Oy = RotatedP1.Y

            End If

            Ox -= length
            If AppUtilities.IsActive Then
                Oy -= CAD.TextHeight(TextHeight) * 2
            End If

            If WriteAngle <> 0 Then

                sinA = Math.Sin(GeoMath.DegreesToRadians(-WriteAngle))
                cosA = Math.Cos(GeoMath.DegreesToRadians(-WriteAngle))

                tmpX = cosA * AlignedP0.X - sinA * AlignedP0.Y
                tmpY = sinA * AlignedP0.X + cosA * AlignedP0.Y
                RotatedP0.X = tmpX + ShiftX
                RotatedP0.Y = tmpY + ShiftY

                tmpX = cosA * Ox - sinA * Oy
                tmpY = sinA * Ox + cosA * Oy
                RotatedP1.X = tmpX + ShiftX
                RotatedP1.Y = tmpY + ShiftY

            Else

                RotatedP1.X = Ox + ShiftX
                RotatedP1.Y = Oy + ShiftY

            End If

            'Coordinata di inserimento testo  
            C = GeoMath.MidpointOfCoords(RotatedP0, RotatedP1)

        End If

        Dim DimensionText As New GCadText

        DimensionText.InsertPoint.x = C.X + SpostaTesto.x
        DimensionText.InsertPoint.y = C.Y + SpostaTesto.y
        DimensionText.Height = TextHeight
        DimensionText.VectorialFont = VectorFont
        DimensionText.Angle = -WriteAngle
        DimensionText.Color = Color

        DimensionText.Text = testo

        If isDXF = False Then
            DimensionText.Draw()
        Else
            ' Moves the insertion point back along the text angle by half the text width, centring
            ' it as the on-screen path does with length. Example: width 20 at angle 0 moves x by
            ' -10.
            DimensionText.InsertPoint.x -= (Me.CAD.TextWidth(DimensionText.Text, Me.Height) * 0.5 *
                       Math.Cos(DimensionText.Angle * Math.PI / 180))
            DimensionText.InsertPoint.y -= (Me.CAD.TextWidth(DimensionText.Text, Me.Height) * 0.5 *
                       Math.Sin(DimensionText.Angle * Math.PI / 180))

            DimensionText.ToDXT(tmpDXF)
        End If
    End Sub

    ''' <summary>
    ''' Disegna il taglio
    ''' </summary>
    ''' <param name="_P0"></param>
    ''' <param name="_P1"></param>
    ''' <param name="SymbolPos">EP0 = inizio, EP1 = fine, EBoth = entrambi</param>
    ''' <param name="SymbolType"></param>
    ''' <remarks></remarks>
    Private Sub DisegnaTagli(_P0 As Coord, _P1 As Coord, SymbolPos As EnumSymbolPos, SymbolType As EnumQuoteSymbol, Optional qSymbolSizes As Single = 0, Optional isDXF As Boolean = False)
        ' Both ends are shifted so their box starts at the origin and rotated by -Ang so the
        ' segment lies along x. Each symbol is built there in real units of size qSymbolSizes,
        ' then rotated by Ang and shifted back. sizePix is the same size in pixels.
        Dim C As Coord
        Dim G As Coord
        Dim P3 As Coord
        Dim Dx As Double
        Dim Dy As Double
        Dim symbolSize As Double
        Dim sizePix As Double
        Dim Ang As Single
        Dim n As Integer
        Dim Vertice(2) As Coord
        'triangolo che indica i tagli

        sizePix = Math.Abs(CAD.xToPix(qSymbolSizes) - CAD.xToPix(0.0))

        Dx = GeoMath.MinDouble(_P0.X, _P1.X)
        Dy = GeoMath.MinDouble(_P0.Y, _P1.Y)

        C.X = _P0.X - Dx
        C.Y = _P0.Y - Dy

        P3.X = _P1.X - Dx
        P3.Y = _P1.Y - Dy

        G.X = P3.X
        G.Y = C.Y

        Ang = GeoMath.AngleAtVertex(C, P3, G)

        C = GeoMath.RotateCoord(C, -Ang)
        P3 = GeoMath.RotateCoord(P3, -Ang)

        symbolSize = qSymbolSizes

        If SymbolPos = EnumSymbolPos.EP0 OrElse SymbolPos = EnumSymbolPos.EBoth Then
            If SymbolType = EnumQuoteSymbol.EArrow Then

                ' Start arrow: tip on the start, base symbolSize further along the line and
                ' 2·symbolSize/3 wide. Example: symbolSize = 3 puts the base corners 1 unit either
                ' side of the line.
                Vertice(0) = C
                Vertice(1).X = C.X + symbolSize
                Vertice(1).Y = C.Y - symbolSize / 3
                Vertice(2).X = C.X + symbolSize
                Vertice(2).Y = C.Y + symbolSize / 3

                For n = 0 To 2
                    Vertice(n) = GeoMath.RotateCoord(Vertice(n), Ang)
                    Vertice(n).X += Dx
                    Vertice(n).Y += Dy
                Next

            ElseIf SymbolType = EnumQuoteSymbol.ECircle Then

                Vertice(0) = C
                Vertice(0) = GeoMath.RotateCoord(Vertice(0), Ang)
                Vertice(0).X += Dx
                Vertice(0).Y += Dy

            ElseIf SymbolType = EnumQuoteSymbol.ELine Then

                ' Tick from (-symbolSize/2, -symbolSize/2) to (+symbolSize/2, +symbolSize/2) around
                ' the end in the aligned frame: a 45 degree slash symbolSize·√2 long.
                Vertice(0).X = C.X - symbolSize * 0.5
                Vertice(0).Y = C.Y - symbolSize * 0.5

                Vertice(1).X = C.X + symbolSize * 0.5
                Vertice(1).Y = C.Y + symbolSize * 0.5

                For n = 0 To 1
                    Vertice(n) = GeoMath.RotateCoord(Vertice(n), Ang)
                    Vertice(n).X += Dx
                    Vertice(n).Y += Dy
                Next
            End If

            DisegnaVertice(SymbolType, Vertice, sizePix, isDXF, qSymbolSizes)
        End If

        If SymbolPos = EnumSymbolPos.EP1 OrElse SymbolPos = EnumSymbolPos.EBoth Then
            If SymbolType = EnumQuoteSymbol.EArrow Then

                ' End arrow mirrors the start one: tip on the end, base symbolSize back toward the
                ' start.
                Vertice(0) = P3
                Vertice(1).X = P3.X - symbolSize
                Vertice(1).Y = P3.Y - symbolSize / 3
                Vertice(2).X = P3.X - symbolSize
                Vertice(2).Y = P3.Y + symbolSize / 3

                For n = 0 To 2
                    Vertice(n) = GeoMath.RotateCoord(Vertice(n), Ang)
                    Vertice(n).X += Dx
                    Vertice(n).Y += Dy
                Next

            ElseIf SymbolType = EnumQuoteSymbol.ECircle Then
                Vertice(0) = P3
                Vertice(0) = GeoMath.RotateCoord(Vertice(0), Ang)
                Vertice(0).X += Dx
                Vertice(0).Y += Dy

            ElseIf SymbolType = EnumQuoteSymbol.ELine Then
                Vertice(0).X = P3.X - symbolSize * 0.5
                Vertice(0).Y = P3.Y - symbolSize * 0.5

                Vertice(1).X = P3.X + symbolSize * 0.5
                Vertice(1).Y = P3.Y + symbolSize * 0.5

                For n = 0 To 1
                    Vertice(n) = GeoMath.RotateCoord(Vertice(n), Ang)
                    Vertice(n).X += Dx
                    Vertice(n).Y += Dy
                Next
            End If


            DisegnaVertice(SymbolType, Vertice, sizePix, isDXF, qSymbolSizes)
        End If
    End Sub


    Private Sub DisegnaVertice(symbolType As EnumQuoteSymbol, vertici() As Coord, sizePix As Single,
                               Optional isDXF As Boolean = False, Optional qSymbolSizes As Single = 0)

        Dim pts(vertici.Length - 1) As PointF
        Dim i As Integer
        For i = 0 To vertici.Length - 1

            pts(i) = New PointF(CAD.xToPix(vertici(i).X), CAD.yToPix(vertici(i).Y))

        Next

        Select Case symbolType
            Case EnumQuoteSymbol.EArrow
                If Not isDXF Then
                    Using myBrush As New SolidBrush(System.Drawing.Color.FromArgb(255, Me.Color))
                        targetGraphics.FillPolygon(myBrush, pts)
                    End Using
                Else
                    Dim oPoligono As New GCadPoligon

                    For Each coordinata As Coord In vertici
                        oPoligono.AddVertex(New GCadPoint With {
                                                .x = coordinata.X,
                                                .y = coordinata.Y})

                    Next
                    oPoligono.ToDXT(tmpDXF)
                End If

            Case EnumQuoteSymbol.ECircle
                ' Screen and DXF give the same dot: diameter sizePix/2 pixels on screen, radius
                ' qSymbolSizes/4 in DXF, so half the symbol size across either way. Example: size
                ' 4 gives a dot 2 across.
                Dim symbolDiametro As Single = If(isDXF, qSymbolSizes * 0.5, sizePix * 0.5)
                If Not isDXF Then
                    Using myBrush As New SolidBrush(System.Drawing.Color.FromArgb(255, Me.Color))
                        targetGraphics.FillEllipse(myBrush, CSng(pts(0).X - (symbolDiametro * 0.5)), CSng(pts(0).Y - (symbolDiametro * 0.5)), symbolDiametro, symbolDiametro)
                    End Using
                Else
                    Dim oCircle As New GCadCircle
                    oCircle.Center.x = vertici(0).X
                    oCircle.Center.y = vertici(0).Y
                    oCircle.Radius = symbolDiametro * 0.5
                    oCircle.BorderColor = Color
                    oCircle.FillColor = Color
                    oCircle.FillMode = ClassEnum.EnumFill.Color
                    oCircle.ToDXT(tmpDXF)
                End If

            Case EnumQuoteSymbol.ELine
                DisegnaLine(pts(0).X, pts(0).Y, pts(1).X, pts(1).Y, isDXF)
            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' The constructor runs first, so anything not listed keeps its default and _rectangle starts
    ''' empty. Decimals goes through its setter, so the 0 to 8 check runs again.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim copy As New GCadDim With {
                .P0 = DirectCast(P0.Clone(), GCadPoint),
                .P1 = DirectCast(P1.Clone(), GCadPoint),
                .P2 = DirectCast(P2.Clone(), GCadPoint),
                .Tag = Tag,
                .Name = Name,
                .Label = Label,
                .Color = Color,
                .Constants = Constants,
                .Width = Width,
                .Height = Height,
                .QuoteType = QuoteType,
                .Font = DirectCast(Font.Clone(), Font),
                .HeightLinesPix = HeightLinesPix,
                .LayerName = LayerName,
                .Text = Text,
                .HideText = HideText,
                .VectorFont = VectorFont,
                .SymbolType = SymbolType,
                .DimSymbolPos = DimSymbolPos,
                .Delta = Delta,
                .SpostaTesto = DirectCast(SpostaTesto.Clone(), GCadPoint),
                .ColorByLayer = ColorByLayer,
                .HideDistanceLines = HideDistanceLines
            }
        copy.Decimals = Me.Decimals
        copy.Visible = Visible
        copy.ShowDelimiters = ShowDelimiters
        Return copy
    End Function

    Public Property ShowDelimiters As Boolean

End Class 'DIM
End Namespace
