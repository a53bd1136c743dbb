' Shared enumerations for the drawing objects: the object kind, the fill mode, the curve method
' and the line dash style. They sit in a module, so callers in the namespace use them without
' qualifying.
Namespace DormeToCad.Objects

Public Module ClassEnum

    Public Enum EnumObjectType
        EArc
        ECircle
        EDim
        ELine
        EPolygon
        ERectangle
        EText
        EPoint
        EArrow
        EImage
        EBezier
        EPrintToText
        EPool
        ERegion
    End Enum

    Public Enum EnumFill
        None
        Color
        Bitmap
        Gradient
        Hatch
    End Enum

    Public Enum EnumBezierType
        T_Spline
        C_Spline
        B_Spline
        BezierA
        BezierP
        NetFramework
    End Enum

    Public Enum EnumLineStyle
        LineStyleSolid
        LineStyleDashDash
        LineStyleDotDot
    End Enum

End Module

End Namespace
