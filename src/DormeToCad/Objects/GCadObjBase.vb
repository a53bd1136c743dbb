Imports Dormeto.xDirectCad.Globals

Namespace DormeToCad.Objects


	<Serializable()>
    Public MustInherit Class GCadObjBase
        Implements ICloneable

        ''' <summary>
        ''' CAD is not serialized. After deserialization it must be assigned again before any
        ''' conversion, IsInside or Draw, since those use it directly.
        ''' </summary>
        <NonSerialized()>
        Public CAD As DirectCAD

        Protected Friend _ID As Integer            'ID dell'oggetto (INDISPENSABILE)
        Private _type As ClassEnum.EnumObjectType  'Tipo oggetto  (INDISPENSABILE)

        Public ShowGrips As Boolean            'VERO se punti controllo visib.
        Public Name As String                  'Nome oggetto (viene mantenuto o deve essere univoco in base al progetto)
        Public Property Label As String        'Giusto disegnare solo le diciture degli elementi selezionati
        Public Property Tag As Object
        Public Property LayerName As String    'Nome del Layer ove si trova l'oggetto
        Public Property ColorByLayer As Boolean = False

        'EVENTI utile per NON rigenerare sempre ma alcuni oggetti possono scatenare determinati eventi
        'al variare delle coordinate ad esempio punto InPresa rigenera Pilastro a cui è legato.
        Public Event Invalidated(sender As Object, e As EventArgs)

        'Serie proprietà
        Public Property Visible As Boolean  'Utile per mostrare o meno un oggetto (es. memo oggetto nascosto per ripristino successivo)
        '=======================================================================

        Sub New()
            _ID = nextID()
            _type = ClassEnum.EnumObjectType.EPoint
            Visible = True

            _LayerName = Costanti.LAYER_0

        End Sub

        ''' <summary>
        ''' This constructor leaves LayerName as Nothing. Only the parameterless one sets LAYER_0.
        ''' </summary>
        Sub New(type As ClassEnum.EnumObjectType)
            _ID = nextID()
            _type = type
            Visible = True
        End Sub

#Region "MetodiBase"

        Public MustOverride ReadOnly Property Vertex() As GCadPoint()

        'Rappresenta il perimetro in coordinate MOnDO - utile per selezioni dei contorni
        Public MustOverride ReadOnly Property PerimeterPoits() As GCadPoint()

        ''' <summary>
        ''' This counter is shared by every subclass, so IDs increase across all object types in the
        ''' process. The first object gets 1.
        ''' </summary>
        Protected Shared _countID As Integer = 0

        Protected Function nextID() As Integer
            _countID += 1
            Return _countID
        End Function

        Public ReadOnly Property Type() As ClassEnum.EnumObjectType
            Get
                Return _type
            End Get
        End Property

        Public ReadOnly Property ID() As Integer
            Get
                Return _ID
            End Get
        End Property

        Private Function codeObjectUCS() As Boolean
            Return False
        End Function

        Public Function BaseXToPix(ByVal x As Double) As Single
            Select Case True
                ' codeObjectUCS always returns False, so every conversion goes through CAD.
                Case codeObjectUCS()
                    Return Nothing
                Case Else
                    Return CAD.xToPix(x)
            End Select
        End Function

        Public Function BaseYToPix(ByVal y As Double) As Single
            Select Case True
                Case codeObjectUCS()
                    Return Nothing
                Case Else
                    Return CAD.yToPix(y)
            End Select
        End Function

        Public Function BaseXPixToPt(ByVal x As Single) As Double
            Select Case True
                Case codeObjectUCS()
                    Return Nothing
                Case Else
                    Return CAD.xPixToPt(x)
            End Select
        End Function

        Public Function BaseYPixToPt(ByVal y As Single) As Double
            Select Case True
                Case codeObjectUCS()
                    Return Nothing
                Case Else
                    Return CAD.yPixToPt(y)
            End Select
        End Function

#End Region


        Public Overridable Function RectangleDrawn() As RectangleF
            ' Returns an empty RectangleF unless a subclass overrides it.
            Return Nothing
        End Function


        Public Function GetVertex(ByVal idx As Integer) As GCadPoint
            ' Only a missing Vertex array is guarded. An idx outside the array still throws.
            If Vertex Is Nothing Then Return Nothing
            Return Vertex(idx)
        End Function

        ''' <summary>
        ''' Indica se punto è nel perimetro tollerando -/+ CAD.TollerancePixels
        ''' </summary>
        Public Overridable Function IsInside(ByVal x As Single, ByVal y As Single) As Boolean
            ' Nothing converts to False for a Boolean, so an object without a perimeter is never
            ' hit.
            If PerimeterPoits Is Nothing Then Return Nothing

            ' Filled objects are tested in world coordinates with no tolerance. Outlines are
            ' tested in pixels with CAD.TollerancePixel, so the hit width on screen stays the same
            ' at any zoom.
            If IsFilled() Then
                Dim p(PerimeterPoits.Length - 1) As PointF
                For k As Integer = 0 To PerimeterPoits.Length - 1
                    p(k).X = PerimeterPoits(k).x
                    p(k).Y = PerimeterPoits(k).y
                Next
                Return CoordHelper.IsPointInsideGPolygon(p, x, y)
            Else
                'Per gestire part tratteggiate o VISIBILI
                ' The closing edge back to the first point counts too, except on an open polyline.
                Dim closed As Boolean = Not (TypeOf Me Is GCadPoligon AndAlso DirectCast(Me, GCadPoligon).IsPolyLine)
                For k As Integer = 0 To PerimeterPoits.Length - If(closed, 1, 2)
                    Dim n As Integer = (k + 1) Mod PerimeterPoits.Length
                    If AppUtilities.IsPointOnSegment(PerimeterPoits(k).xPix, PerimeterPoits(k).yPix,
                                  PerimeterPoits(n).xPix, PerimeterPoits(n).yPix,
                                  BaseXToPix(x), BaseYToPix(y), CAD.TollerancePixel) Then
                        Return True
                    End If
                Next
            End If

            Return False

        End Function


        Public Sub DebugPerimeter(ByVal asPix As Boolean)
            AppUtilities.Logger.Debug("ClassType::" & Type.ToString)
            AppUtilities.Logger.Debug(Me.PerimeterPoits.Length & " VERTEX")
            ' The loop stops before the last point, so the logged count of pairs is one less than
            ' the VERTEX count.
            For k As Integer = 0 To PerimeterPoits.Length - 2
                AppUtilities.Logger.Debug(PerimeterPoits(k).x & "; " & PerimeterPoits(k).y)
            Next
        End Sub

#Region "Disegnare"

        Public MustOverride Sub Draw()

        ''' <summary>
        ''' Gestisce draw in base al tipo presente l'oggetto
        ''' </summary>
        Public Sub Invalidate()
            Draw()

            ' Handlers run after this object has already redrawn.
            RaiseEvent Invalidated(Me, EventArgs.Empty)
        End Sub

        Public MustOverride Function Rectangle() As RectangleF

#End Region

#Region "Modify"

        ''' <summary>
        ''' Indica che un vertice è stato selezionato e se puo' essere spostato
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns>Ritorna vertice selezionato</returns>
        Public MustOverride Function OnGrip(ByVal x As Double, ByVal y As Double) As GripResult
        ''' <summary>
        ''' Tratteggio disegnato all'interno degli oggetti
        ''' </summary>
        Protected MustOverride Function IsFilled() As Boolean

#End Region

        ''' <summary>
        ''' Trasforma oggetto per generare DXF
        ''' </summary>
        Public MustOverride Sub ToDXT(ByRef DXFTarget As DxfWriter)

        Public MustOverride Function Clone() As Object Implements ICloneable.Clone


    End Class


End Namespace
