Imports System.Runtime.InteropServices
Imports Dormeto.xDirectCad.DormeToCad.Elements
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace DormeToCad
Partial Public Class DirectCAD

    ''' <summary>
    ''' Evento scatenato alla creazione dell'immagine. Può essere utilizzato nel form
    ''' contenitore per ottenere l'immagine digitale del DirectCad, e poterla utilizzare
    ''' nei report, all'interno dei propri disegni oppure salvarla in file.
    ''' </summary>
    ''' <param name="sender">Chiamante.</param>
    ''' <param name="Image">Immagine DirectCad.</param>
    Public Delegate Sub PaintCompleteEventHandler(sender As Object, Image As Image)

    ''' <summary>
    ''' Elenco degli strumenti disponibili.
    ''' </summary>
    Public Enum EnumTool
        ''' <summary>
        ''' ENone is 0, so it is the value an EnumTool field or variable holds until a tool is
        ''' assigned.
        ''' </summary>
        ENone = 0
        ''' <summary>
        ''' Each value is fixed explicitly, so any integer already holding a tool keeps its meaning
        ''' only if these numbers are not changed; new tools go after the last one.
        ''' </summary>
        EDynamicPolygon = 1
        EZoomWindow = 2
        EPan = 3
        EDynamicZoom = 4
        EAngleDistance = 5
        EDynamicPan = 6
        EPoint = 7
        ELine = 8
        EPolygon = 9
        EPolyLine = 10
        EText = 11
        ERectangle = 12
        ECircle = 13
        EArc = 14
        EPicture = 15
        ESelection = 16
        ESelectionRect = 17
        EZoomPan = 18
        EMove = 19
        EMoveVert = 20
        ERotate = 21
        EGuideLine = 22
        EDelete = 23
        ESPLine = 24
        EMeasure = 25
        EDim = 26
        EDimAlign = 27
        EResizeCircle = 28
    End Enum

    ''' <summary>
    ''' Members start at 1, so an unassigned CmdViewing holds 0, which matches no command.
    ''' </summary>
    Public Enum CmdViewing
        VIEW_ZOOM_IN = 1
        VIEW_ZOOM_OUT = 2
        VIEW_ZOOM_LAST = 3
        VIEW_ZOOM_EXTENTS = 4
        VIEW_FORCE_EXTENTS = 5
        VIEW_ZOOM_SELECTION = 6
        VIEW_ZOOM_WIDTH = 7
        VIEW_ZOOM_MAX = 8
        VIEW_ZOOM_NEXT = 9
        VIEW_ZOOM_PRINTING = 10
    End Enum

End Class
End Namespace
