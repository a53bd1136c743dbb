Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Dormeto.xDirectCad.DormeToCad.Objects.ClassEnum

Namespace DormeToCad.Objects

    ''' <summary>
    ''' Freccia
    ''' </summary>
    <Serializable()>
    Public Class GCadArrow
        Inherits GCadObjBase

        ''' <summary>
        ''' Endpoints in drawing units; the bounding box is spanned by these two points alone.
        ''' </summary>
        Friend StartPoint As New GCadPoint
        Friend EndPoint As New GCadPoint
        Friend ArrowModel As Integer = 0
        Friend ArrowSize As Double = 0

        Friend BorderColor As Color = Color.Black
        Friend Width As Single = 1

        Public Sub New()
            MyBase.New(EnumObjectType.EArrow)
            CAD = AppUtilities.CadInstance
        End Sub

        Public Overrides Function OnGrip(x As Double, y As Double) As GripResult
            If ShowGrips Then

            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Bounding box of the two endpoints, normalized so width and height are never negative.
        ''' Example: start (1,5) and end (4,2) give x 1, y 2, width 3, height 3.
        ''' </summary>
        Public Overrides Function Rectangle() As RectangleF
            Dim x1, y1, x2, y2 As Single

            x1 = StartPoint.x
            x2 = x1
            y1 = StartPoint.y
            y2 = y1

            If EndPoint.x < x1 Then x1 = EndPoint.x
            If EndPoint.x > x2 Then x2 = EndPoint.x
            If EndPoint.y < y1 Then y1 = EndPoint.y
            If EndPoint.y > y2 Then y2 = EndPoint.y

            ' The Rectangle constructor takes integers, so the corners are rounded to whole units
            ' before the result widens to RectangleF.
            Return New Rectangle(x1, y1, Math.Abs(x2 - x1), Math.Abs(y2 - y1))
        End Function

        Public Overrides Sub Draw()

        End Sub

        Protected Overrides Function IsFilled() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Copies geometry, arrow model and size, style, layer and visibility into a new arrow.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim Arrow As New GCadArrow
            Arrow.StartPoint = StartPoint
            Arrow.EndPoint = EndPoint
            Arrow.ArrowModel = ArrowModel
            Arrow.ArrowSize = ArrowSize
            Arrow.BorderColor = BorderColor
            Arrow.Width = Width
            Arrow.LayerName = LayerName
            Arrow.Visible = Visible
            Return Arrow
        End Function

        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)
        End Sub

        Public Overrides ReadOnly Property Vertex() As GCadPoint()
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property PerimeterPoits() As GCadPoint()
            Get
                Return Nothing
            End Get
        End Property

    End Class
End Namespace
