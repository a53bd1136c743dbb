' Collects pre-print items (text and lines) for the print dialog and keeps a back/forward history
' of zoom rectangles. cDialog stores text and line entries in a growing array, and ShowPrint
' attaches itself to the DirectCAD instance before opening GCadPrint so entries can be read back
' by index through GetPPData. It also copies the DXF import settings out of
' AppUtilities.AppOptions. ClassUndoZoom keeps view rectangles with a cursor: adding after
' stepping back drops the forward entries, and GetPrev/GetNext move the cursor only within bounds.
Imports System.Drawing
Imports Dormeto.xDirectCad.DormeToCad
Imports Dormeto.xDirectCad.DormeToCad.DirectCAD
Public Class cDialog
    Public ScaleStep As Double = 50.0
    Public PPFontName As [String] = StringTable.GetString(5572)
    Public PPFontSize As Single = 10.0F
    Private Structure PrePrintEntry
        Public [Type] As [String]
        Public Text As [String]
        Public X As Single
        Public Y As Single
        Public FontName As [String]
        Public FontSize As Single
        Public X1 As Single
        Public Y1 As Single
        Public X2 As Single
        Public Y2 As Single
    End Structure
    ''' <summary>
    ''' Entries occupy indices 1 to PrePrintCount and slot 0 stays empty, because the count is
    ''' raised before the ReDim. For example, the first add sets the count to 1, sizes the array to
    ''' 0..1 and writes index 1.
    ''' </summary>
    Private PrePrintStrings() As PrePrintEntry
    Public PrePrintCount As Int32

    ''' <summary>
    ''' Copies the current options into the ByRef outputs; AngleROT is narrowed to Single.
    ''' </summary>
    Public Sub GetDXFFilterData(ByRef posx As Double, ByRef posy As Double, ByRef ScaX As Double, ByRef ScaY As Double, ByRef xmin As Double, ByRef ymin As Double, ByRef xmax As Double, ByRef ymax As Double, ByRef sExcludelayers As [String], ByRef Angle As Single)
        With AppUtilities.AppOptions
            posx = .Insertcoord.X
            posy = .Insertcoord.Y
            ScaX = .Scala.X
            ScaY = .Scala.Y
            xmin = .R.xMin
            ymin = .R.yMin
            xmax = .R.xMax
            ymax = .R.yMax
            sExcludelayers = .ExcludeLayers
            Angle = CSng(.AngleROT)
        End With
    End Sub

    ''' <summary>
    ''' The text entry takes the PPFontName and PPFontSize in effect at call time, so set those
    ''' before adding.
    ''' </summary>
    Public Sub AddPrePrintString(ByRef strValue As [String], ByRef x As Single, ByRef y As Single)
        PrePrintCount += 1
        ReDim Preserve PrePrintStrings(PrePrintCount)
        With PrePrintStrings(PrePrintCount)
            .Type = StringTable.GetString(5516)
            .Text = strValue
            .FontName = PPFontName
            .FontSize = PPFontSize
            .X = x
            .Y = y
        End With
    End Sub

    ''' <summary>
    ''' Line entries leave the text and font fields at their defaults.
    ''' </summary>
    Public Sub AddPrePrintLine(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single)
        PrePrintCount += 1
        ReDim Preserve PrePrintStrings(PrePrintCount)
        With PrePrintStrings(PrePrintCount)
            .Type = StringTable.GetString(5526)
            .X1 = x1
            .Y1 = y1
            .X2 = x2
            .Y2 = y2
        End With
    End Sub

    ''' <summary>
    ''' Valid i runs from 1 to PrePrintCount. Index 0 returns the empty default slot, and any index
    ''' past the array bound raises an exception.
    ''' </summary>
    Public Sub GetPPData(ByRef i As Int32, ByRef tp As [String], ByRef strv As [String], ByRef fntn As String, ByRef fnts As Single, ByRef x As Single, ByRef y As Single, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single)

        With PrePrintStrings(i)
            tp = .Type
            strv = .Text
            fnts = .FontSize
            fntn = .FontName
            x = .X
            y = .Y
            x1 = .X1
            y1 = .Y1
            x2 = .X2
            y2 = .Y2
        End With
    End Sub

    Public Sub ShowPrint(ByVal dCAD As Dormeto.xDirectCad.DormeToCad.DirectCAD)
        ' The pages printed from the dialog carry this dialog's pre-print entries.
        dCAD.mDLG = Me
        ' Using disposes the form once the modal dialog closes.
        Using f As New GCadPrint(dCAD, settings:=Nothing)
            f.ShowDialog()
        End Using
    End Sub

End Class


Public Class ClassUndoZoom
    Private Undo As System.Collections.ArrayList


    ''' <summary>
    ''' Position of the current rectangle in Undo; -1 while the history is empty.
    ''' </summary>
    Private cindx As Int32
    Public ReadOnly Property CanZoomPrev() As Boolean
        Get
            Return (Undo.Count > 1 AndAlso (cindx - 1) >= 0)
        End Get
    End Property

    Public ReadOnly Property CanZoomNext() As Boolean
        Get
            Return cindx + 1 <= Undo.Count - 1
        End Get
    End Property



    Public Sub New()
        Me.Undo = New Collections.ArrayList
        Me.cindx = -1
    End Sub

    Public Sub ADD(ByVal R As RectangleF)
        ' When the cursor has been moved back, entries after it are discarded. With 4 entries and
        ' cindx 1, indices 0..1 are kept and the new rectangle lands at index 2.
        If Me.cindx <> Me.Undo.Count - 1 Then
            Dim UndoTemp As New System.Collections.ArrayList
            For n As Int32 = 0 To Me.cindx
                UndoTemp.Add(Me.Undo(n))
            Next

            Me.Undo = UndoTemp

        End If

        Me.Undo.Add(R)
        Me.cindx += 1
    End Sub


    Public Function GetPrev() As RectangleF
        ' At the first entry the cursor stays put and the same rectangle is returned again.
        If Me.cindx - 1 >= 0 Then
            Me.cindx -= 1
        End If

        Dim c = Me.Undo(Me.cindx)
        ' Return Nothing here yields an empty RectangleF, since RectangleF is a structure.
        If c Is Nothing Then Return Nothing
        Return CType(c, RectangleF)
    End Function


    Public Function GetNext() As RectangleF

        If Me.cindx + 1 <= Me.Undo.Count - 1 Then
            Me.cindx += 1
        End If
        Dim c = Me.Undo(Me.cindx)
        If c Is Nothing Then Return Nothing
        Return CType(c, RectangleF)
    End Function

End Class
