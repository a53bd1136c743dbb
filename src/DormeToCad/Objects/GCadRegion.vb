' Fills a shape built from a base object that is combined, in order, with other objects through
' exclude, union and intersect steps. The base and every operand must implement IRegionable. Each
' is checked when it is added, but its region is fetched only when Draw runs. Draw starts from the
' base region, applies the recorded steps one after another, then paints the result with fillColor
' on either the print preview graphics or the CAD bitmap. Clone copies the base, each operand and
' the step order, so the copy draws the same shape without sharing objects.
Imports Dormeto.xDirectCad.DormeToCad
Imports Dormeto.xDirectCad.DormeToCad.Objects

Namespace DormeToCad.Objects

    <Serializable> Public Class GCadRegion : Inherits GCadObjBase

        ' Attributes
#Disable Warning BC42105 ' La funzione non restituisce un valore in tutti i percorsi del codice. Si sarà sicuri che il valore restituito non sia un riferimento Null?
        ''' <summary>
        ''' Outline source for the region. Vertex, PerimeterPoits and Rectangle all pass through to
        ''' it, so the recorded steps never change those values.
        ''' </summary>
        Private base As GCadObjBase

        ''' <summary>
        ''' Steps are kept in the order they were added, and order matters: union A then exclude B
        ''' differs from exclude B then union A.
        ''' </summary>
        Private OpList As New LinkedList(Of RegionOperation)

        Public fillColor As Color = Color.Black

        ''' <summary>
        ''' One recorded step: the operand object and how its region combines with the running
        ''' result.
        ''' </summary>
        <Serializable> Private Class RegionOperation

            Public Enum OperationKind
                Exclude
                Union
                Intersect
            End Enum

            Private _operand As GCadObjBase

            Public ReadOnly Property Operand As GCadObjBase
                Get
                    Return _operand
                End Get
            End Property

            Public ReadOnly Kind As OperationKind

            Public Sub New(operandObject As GCadObjBase, kind As RegionOperation.OperationKind)
                Me._operand = operandObject
                Me.Kind = kind
            End Sub

        End Class

        ' Costruttori

        Public Sub New(obj As GCadObjBase)
            MyBase.New(ClassEnum.EnumObjectType.ERegion)

            ' Only IRegionable objects can supply a region, and Draw assigns the base to that
            ' interface without checking again.
            If TypeOf obj IsNot IRegionable Then
                Throw New ArgumentException
            End If

            Me.base = obj
            ' Draw reads PrintPreview, PrintGr, BMP and DrawingCanvas from the CAD instance stored
            ' here.
            Me.CAD = AppUtilities.CadInstance
        End Sub

        Sub New(obj As GCadObjBase, fillColor As Color)
            Me.New(obj)
            Me.fillColor = fillColor
        End Sub

        ' Properties

        Public Overrides ReadOnly Property Vertex As GCadPoint()
            Get
                Return base.Vertex
            End Get
        End Property

        Public Overrides ReadOnly Property PerimeterPoits As GCadPoint()
            Get
                Return base.PerimeterPoits
            End Get
        End Property

        ' Methods

        Public Overrides Sub Draw()
            Dim shape As IRegionable = base
            Dim r = shape.GetRegion

            ' Each operation changes r in place. For a base with the steps union A then exclude B,
            ' the painted area is the base joined with A, minus B.
            For Each op In OpList

                ' Reuses shape for the operand. The add methods accept only IRegionable objects,
                ' so the assignment holds.
                shape = op.Operand

                Select Case op.Kind

                    Case RegionOperation.OperationKind.Exclude
                        r.Exclude(shape.GetRegion)

                    Case RegionOperation.OperationKind.Union
                        r.Union(shape.GetRegion)

                    Case RegionOperation.OperationKind.Intersect
                        r.Intersect(shape.GetRegion)

                    Case Else
                        Throw New NotImplementedException

                End Select

            Next

            Dim gr As Graphics

            ' In print preview the graphics belong to the CAD instance and are reused. Otherwise a
            ' new Graphics is made on the bitmap with the canvas smoothing setting.
            If Me.CAD.PrintPreview Then
                gr = Me.CAD.PrintGr
            Else
                gr = Graphics.FromImage(Me.CAD.BMP)
                gr.SmoothingMode = Me.CAD.DrawingCanvas.DrawSmoothingMode
            End If

            Using b As New SolidBrush(Me.fillColor)
                gr.FillRegion(b, r)
            End Using

            ' Only the graphics created in this method are disposed. The print graphics stay open
            ' for the CAD instance.
            If Not Me.CAD.PrintPreview Then gr.Dispose()
        End Sub

        Public Overrides Sub ToDXT(ByRef DXFTarget As DxfWriter)

        End Sub

        Public Overrides Function Rectangle() As RectangleF
            Return base.Rectangle
        End Function

        Public Overrides Function OnGrip(x As Double, y As Double) As GripResult

        End Function

        Public Overrides Function Clone() As Object

            ' The base and operands are cloned rather than shared, so changing the copy's shapes
            ' leaves this region untouched.
            Dim res As New GCadRegion(base.Clone, fillColor)

            ' Replaying through the public add methods keeps the original step order and repeats
            ' the IRegionable check.
            For Each op In GetOperations()

                If op.Kind = RegionOperation.OperationKind.Exclude Then
                    res.exclude(op.Operand.Clone)
                ElseIf op.Kind = RegionOperation.OperationKind.Union Then
                    res.union(op.Operand.Clone)
                ElseIf op.Kind = RegionOperation.OperationKind.Intersect Then
                    res.intersect(op.Operand.Clone)
                Else
                    Throw New NotImplementedException
                End If

            Next

            ' Visible and the names are copied by hand because the constructors here do not set
            ' them.
            res.Visible = Me.Visible
            res.LayerName = Me.LayerName
            res.Name = Me.Name
            res.Tag = Me.Tag

            Return res

        End Function

        ''' <summary>
        ''' Records a step only, and nothing is computed until Draw. An object that is not
        ''' IRegionable throws ArgumentException and leaves the list unchanged.
        ''' </summary>
        Public Sub exclude(obj As GCadObjBase)

            If TypeOf obj IsNot IRegionable Then
                Throw New ArgumentException
            Else
                OpList.AddLast(New RegionOperation(obj, RegionOperation.OperationKind.Exclude))
            End If

        End Sub

        Public Sub union(obj As GCadObjBase)

            If TypeOf obj IsNot IRegionable Then
                Throw New ArgumentException
            Else
                OpList.AddLast(New RegionOperation(obj, RegionOperation.OperationKind.Union))
            End If

        End Sub

        Public Sub intersect(obj As GCadObjBase)

            If TypeOf obj IsNot IRegionable Then
                Throw New ArgumentException
            Else
                OpList.AddLast(New RegionOperation(obj, RegionOperation.OperationKind.Intersect))
            End If

        End Sub

        ''' <summary>
        ''' Draw fills the region, so a hit is tested inside the base shape's perimeter.
        ''' </summary>
        Protected Overloads Overrides Function IsFilled() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Returns the live list rather than a copy.
        ''' </summary>
        Private Function GetOperations() As LinkedList(Of RegionOperation)
            Return OpList
        End Function

    End Class

End Namespace
