Namespace DormeToCad.Objects

    Public Enum EnumSymbolPos
        ''' <summary>
        ''' No end symbol is drawn at either point.
        ''' </summary>
        ENone
        EP0              'Symbol on start point
        EP1              'Symbol on end point
        EBoth            'Symbol on start and end pointer
    End Enum

    ''' <summary>
    ''' End symbol of a dimension line.
    ''' </summary>
    Public Enum EnumQuoteSymbol
        ENone
        EArrow
        ECircle
        ELine
    End Enum

    ''' <summary>
    ''' Kinds of dimension annotation.
    ''' </summary>
    Public Enum EnumQuoteType
        ELinear
        EAligned
        EAngle
        EDiameter
        EArc
        EPoint
    End Enum

End Namespace
