' A serializable layer record holding a name, a visibility flag, a colour packed as an ARGB
' integer and a second colour value writable only inside the assembly. Each constructor call takes
' an ID from a counter shared by all layers, and Clone copies every field into a new layer.
Namespace DormeToCad.Elements


    <Serializable()>
    Public Class GCadLayer
        Implements ICloneable
#Region "Member Variables"

        ''' <summary>
        ''' Shared by every instance and bumped once per constructor call, so the first layer gets
        ''' ID 1.
        ''' </summary>
        Protected Friend Shared _CountID As Integer = 0

        Private _ID As Integer
        Private _LayerName As String
        Private _Visible As Boolean
        ''' <summary>
        ''' Holds Color.ToArgb; the Color getter narrows it back with CInt.
        ''' </summary>
        Private _color As Long
#End Region
#Region "Events - Layer properties changes events"

        Public Event ColorChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region
        Friend _AcadColor As Long
        Public Property LayerName() As String
            Get
                Return _LayerName
            End Get
            Set(ByVal value As String)
                _LayerName = value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return _Visible
            End Get
            Set(ByVal value As Boolean)
                _Visible = value
            End Set
        End Property

        Public Property Color() As Color
            Get
                Return Drawing.Color.FromArgb(CInt(_color))
            End Get
            Set(ByVal value As Color)
                _color = value.ToArgb()
                ' Raised on every set, even when the value is unchanged.
                RaiseEvent ColorChanged(Me, EventArgs.Empty)


            End Set
        End Property

        Public ReadOnly Property AcadColor() As Long
            Get
                Return (_AcadColor)
            End Get
        End Property

        Public Sub New(ByVal LayerName As String)
            _LayerName = LayerName
            ' Zero unpacks as ARGB 0, fully transparent black.
            _color = 0
            _Visible = True
            _ID = Me.NextID()
        End Sub

        Protected Friend Function NextID() As Integer
            ' Increment id
            _CountID += 1
            Return _CountID  ' Return the new id
        End Function
        Public Function Clone() As Object Implements ICloneable.Clone
            ' The constructor still advances the shared counter, but the fresh ID is then replaced
            ' by the source's ID, so clone and original share an ID.
            Dim Layer As New GCadLayer(Me._LayerName)

            Layer.Color = Me.Color
            Layer.Visible = Me.Visible
            Layer._ID = Me._ID
            Layer._AcadColor = Me.AcadColor
            Return Layer
        End Function

    End Class


End Namespace
