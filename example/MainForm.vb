''' <summary>
''' The host's part: a form with the Canvas docked and a menu that calls the library's jobs.
''' </summary>
Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Created with the field initializers, before the constructor runs, so every menu lambda and
    ''' AddressOf below binds to this one ReadOnly Canvas.
    ''' </summary>
    Private ReadOnly Canvas1 As New Canvas With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "DirectCad example"
        ClientSize = New Size(900, 600)
        ' The Canvas is added before the menu, so with docking the menu takes the top strip and
        ' the Canvas fills what is left.
        Controls.Add(Canvas1)
        Dim menu As New MenuStrip()
        ' The lambdas read Canvas1.ActiveDocument when clicked, not when the menu is built.
        menu.Items.Add(Group("File",
            Item("Import DXF...", Sub() Canvas1.DXFImport()),
            Item("Export DXF...", Sub() Canvas1.DXFExport()),
            Item("Print...", Sub() Call New GCadPrint(Canvas1.ActiveDocument, New GCadPrint.GCadPrintSettings("ENG", PrintValues.DrawMeasureUnits.MILLIMETERS)).ShowDialog(Me)),
            Item("Object info...", Sub() Canvas1.ActiveDocument.ShowObjectsProperties(Me)),
            Item("Rulers and grid", Sub()
                                        ' One item toggles two settings: the grid always follows
                                        ' the new ruler state.
                                        Canvas1.ActiveDocument.ShowRulers = Not Canvas1.ActiveDocument.ShowRulers
                                        Canvas1.ActiveDocument.ShowGrid = Canvas1.ActiveDocument.ShowRulers
                                        ' Repaints the document after both flags change.
                                        Canvas1.ActiveDocument.DrawAll()
                                    End Sub),
            Item("Guide lines", Sub() Canvas1.GuideLines = Not Canvas1.GuideLines)))
        ' Each AddressOf becomes an Action with no arguments, so only parameterless Canvas methods
        ' fit here.
        menu.Items.Add(Group("Draw",
            Item("Line", AddressOf Canvas1.ToolLine), Item("Guide line", AddressOf Canvas1.ToolGuideLine),
            Item("Polyline", AddressOf Canvas1.ToolPLine), Item("Polygon", AddressOf Canvas1.ToolPoly),
            Item("Spline", AddressOf Canvas1.ToolSPLine), Item("Dynamic polygon", AddressOf Canvas1.DrawDynamicPolygon),
            Item("Rectangle", AddressOf Canvas1.ToolRectangle), Item("Circle", AddressOf Canvas1.ToolCircle),
            Item("Arc (3 points)", AddressOf Canvas1.ToolArc), Item("Point", AddressOf Canvas1.ToolPoint),
            Item("Text", AddressOf Canvas1.ToolText), Item("Dimension", AddressOf Canvas1.ToolDim),
            Item("Aligned dimension", AddressOf Canvas1.ToolDimAlign)))
        menu.Items.Add(Group("Edit",
            Item("Select", AddressOf Canvas1.ToolSelect), Item("Select by rectangle", AddressOf Canvas1.ToolSelectByRect),
            Item("Move", AddressOf Canvas1.ToolMove), Item("Rotate", AddressOf Canvas1.ToolRotate),
            Item("Delete", AddressOf Canvas1.ToolDelete),
            Item("Measure distance", AddressOf Canvas1.ToolMeasureDistance), Item("Measure angle", AddressOf Canvas1.ToolAngle)))
        ' Pan is the one item here with an argument, so it needs a lambda.
        menu.Items.Add(Group("View",
            Item("Zoom all", AddressOf Canvas1.ZoomAll), Item("Zoom in", AddressOf Canvas1.ZoomIn),
            Item("Zoom out", AddressOf Canvas1.ZoomOut), Item("Zoom last", AddressOf Canvas1.ZoomLast),
            Item("Zoom next", AddressOf Canvas1.ZoomNext), Item("Zoom window", AddressOf Canvas1.ZoomWindow),
            Item("Dynamic zoom", AddressOf Canvas1.DynamicZoom), Item("Pan", Sub() Canvas1.SetPanMode(True))))
        Controls.Add(menu)
        ' Registers the strip as the form's main menu, which WinForms uses for Alt key activation.
        MainMenuStrip = menu
    End Sub

    ''' <summary>
    ''' Builds one top-level menu whose drop-down holds the items in the order given.
    ''' </summary>
    Private Shared Function Group(text As String, ParamArray items() As ToolStripItem) As ToolStripMenuItem
        Dim g As New ToolStripMenuItem(text)
        g.DropDownItems.AddRange(items)
        Return g
    End Function

    Private Shared Function Item(text As String, action As Action) As ToolStripItem
        ' The Click handler drops sender and event arguments and just runs the action; the item
        ' has no image.
        Return New ToolStripMenuItem(text, Nothing, Sub() action())
    End Function

    ''' <summary>
    ''' WinForms and its common dialogs need a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        ' A refused step (the licence check) ends in an exception: show it and go on. Under Mono
        ' the closed boxes leave no control focused, so the Canvas takes the keys back.
        Dim main As New MainForm()
        ' The handler is attached before Run, so exceptions thrown on the UI thread reach it
        ' instead of the default error dialog.
        AddHandler Application.ThreadException, Sub(s, e)
                                                    MessageBox.Show(e.Exception.Message)
                                                    main.Canvas1.Focus()
                                                End Sub
        ' Blocks until the main form closes.
        Application.Run(main)
    End Sub

End Class
