' Defines the print options' unit, position and orientation enums and maps a drawing unit to its
' length in millimetres.
Option Explicit On
Option Infer On

Public Class PrintValues
    Public Enum DrawMeasureUnits
        METERS
        DECIMETERS
        CENTIMETERS
        MILLIMETERS
        INCHES
        CUSTOM
    End Enum


    Public Enum DrawingPosition
        CENTER
        STANDARD
    End Enum

    Public Enum PageOrientation
        PORTRAIT
        LANDSCAPE
    End Enum

    ''' <summary>
    ''' Returns millimetres per drawing unit: for example, 3 CENTIMETERS times 10 gives 30 mm.
    ''' </summary>
    Friend Shared Function GetMillimetersPerUnit(dmu As PrintValues.DrawMeasureUnits) As Single
        'Rapporto scala
        Dim lScale As Single
        Select Case dmu
            Case DrawMeasureUnits.METERS
                lScale = 1000.0F
            Case DrawMeasureUnits.DECIMETERS
                lScale = 100.0F
            Case DrawMeasureUnits.CENTIMETERS
                lScale = 10.0F
            Case DrawMeasureUnits.MILLIMETERS
                lScale = 1.0F
            Case DrawMeasureUnits.INCHES
                lScale = 25.4F
            ' CUSTOM lands here with -1, a negative value that marks a unit with no fixed scale.
            Case Else
                lScale = -1
        End Select
        Return lScale
    End Function

End Class
