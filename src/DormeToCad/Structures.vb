Namespace DormeToCad

    ''' <summary>
    ''' Result of a grip hit test: which object and which of its vertices lies under the mouse.
    ''' </summary>
    Public Structure GripResult
        Dim Valid As Boolean
        Dim ObjID As Integer
        Dim VertIdx As Integer
        Dim ObjIdx As Integer
        Dim Dist As Single
    End Structure

    ''' <summary>
    ''' Limits of a drawing in world coordinates.
    ''' </summary>
    Public Structure ExtentBounds
        Dim Xmin As Single
        Dim XMax As Single
        Dim Ymin As Single
        Dim YMax As Single
    End Structure

    ''' <summary>
    ''' Record of a polygon or a style: PT(1..npt) and its colour.
    ''' </summary>
    Public Structure RkObj
        Dim npt As Integer
        Dim PT() As Coord
        Dim Color As Color
    End Structure

    ''' <summary>
    ''' XOR rubber-band rectangle of the document.
    ''' </summary>
    Public Class RectXOR
    End Class

    ''' <summary>
    ''' Colour vector used by the nearest-colour search.
    ''' </summary>
    Public Structure Vector3
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure

    ''' <summary>
    ''' Application settings.
    ''' </summary>
    Public Class Settings
    End Class

    ''' <summary>
    ''' DXF import filter: insertion point, scale, filter window, excluded layers and rotation.
    ''' </summary>
    Public Structure Options
        Dim Insertcoord As Coord
        Dim Scala As Coord
        Dim R As ExtentBounds
        Dim ExcludeLayers As String
        Dim AngleROT As Double
    End Structure

End Namespace

Namespace Globals

    Public Module Costanti
        Public Const LAYER_0 As String = "0"
    End Module

End Namespace
