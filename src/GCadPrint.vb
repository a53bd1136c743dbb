Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Dormeto.xDirectCad.DormeToCad
Imports Dormeto.xDirectCad.DormeToCad.Objects

Partial Public Class GCadPrint

#Region "COSTRUTTORI"

    ''' <summary>
    ''' Print settings passed to GCadPrint. The constructor keeps a snapshot of its values for
    ''' Reset.
    ''' </summary>
    Public Class GCadPrintSettings

        'create object copy
        Private setting As GCadPrintSettings

        Private _language As String

        ''' <summary>
        ''' Language identifiers and characters (ENG, ITA, FRA, GER, SPA)
        ''' </summary>
        Public Property Language As String
            Set(value As String)
                ' value must not be Nothing, since ToUpper is called on it.
                _language = value.ToUpper()
            End Set
            Get
                Return _language
            End Get
        End Property

        ''' <summary>
        ''' Reference system used for printing
        ''' </summary>
        Public Property MeasureUnit As PrintValues.DrawMeasureUnits

        ''' <summary>
        ''' Rule ratio
        ''' </summary>
        Public Property ScaleRatio As Single

        ''' <summary>
        ''' Enlargement factor
        ''' </summary>
        Public Property ZoomFactor As Single

        ''' <summary>
        ''' Drawing positioning on the sheet
        ''' </summary>
        Public Property DrawPositioning As PrintValues.DrawingPosition

        ''' <summary>
        ''' Print copies number
        ''' </summary>
        Public Property Copies As Short

        ''' <summary>
        ''' Conversion coefficient units of measure Draw to Print CAD
        ''' </summary>
        Public Property ConversionK As Single

        ''' <summary>
        ''' PrintDocument Class
        ''' </summary>
        Public PrintDoc As PrintDocument

        ''' <summary>
        ''' Print Settings CAD
        ''' </summary>
        ''' <param name="language">Language identifiers and characters (ENG, ITA, FRA, GER, SPA)</param>
        ''' <param name="measureUnit">Reference system used for printing</param>
        ''' <param name="scaleRatio">Rule ratio</param>
        ''' <param name="zoomFactor">Enlargement factor</param>
        ''' <param name="drawPositioning">Drawing positioning on the sheet</param>
        ''' <param name="Copies">Print copies number</param>
        ''' <param name="conversionK">Conversion coefficient units of measure Draw to Print CAD</param>
        Public Sub New(language As String,
                       measureUnit As PrintValues.DrawMeasureUnits,
                       Optional scaleRatio As Single = 0,
                       Optional zoomFactor As Single = 100,
                       Optional drawPositioning As PrintValues.DrawingPosition = PrintValues.DrawingPosition.CENTER,
                       Optional Copies As Short = 1,
                       Optional conversionK As Single = 1)
            Me.Language = language
            Me.MeasureUnit = measureUnit
            Me.ScaleRatio = scaleRatio
            Me.ZoomFactor = zoomFactor
            Me.DrawPositioning = drawPositioning
            Me.Copies = Copies
            Me.ConversionK = conversionK
            Me.PrintDoc = New PrintDocument()
            ' The snapshot is built with the private constructor, so its PrintDoc stays Nothing
            ' and Reset copies only the scalar values. Later changes to this object do not reach
            ' the snapshot.
            Me.setting = New GCadPrintSettings() With {
                .Language = language,
                .MeasureUnit = measureUnit,
                .ScaleRatio = scaleRatio,
                .ZoomFactor = zoomFactor,
                .DrawPositioning = drawPositioning,
                .Copies = Copies,
                .ConversionK = conversionK
                }
        End Sub

        ''' <summary>
        ''' Resets properties to the last log applied
        ''' </summary>
        Public Sub Reset()
            Me.Language = setting.Language
            Me.MeasureUnit = setting.MeasureUnit
            Me.ScaleRatio = setting.ScaleRatio
            Me.ZoomFactor = setting.ZoomFactor
            Me.DrawPositioning = setting.DrawPositioning
            Me.Copies = setting.Copies
            Me.ConversionK = setting.ConversionK
            ' The printer and page choices held in the old PrintDoc are discarded, and any earlier
            ' reference to PrintDoc now points at a disposed object.
            Me.PrintDoc.Dispose()
            Me.PrintDoc = New PrintDocument()
        End Sub

        Private Sub New()

        End Sub

        ''' <summary>
        ''' Creates a new PrintDocument with the current page and printer settings
        ''' </summary>
        Friend Function CreatePrintDocument() As PrintDocument
            ' The new document takes PrintDoc's settings, controller and site, so it can be
            ' disposed after a print job without disposing PrintDoc.
            Dim doc = New System.Drawing.Printing.PrintDocument With {
                .DefaultPageSettings = Me.PrintDoc.DefaultPageSettings,
                .OriginAtMargins = Me.PrintDoc.OriginAtMargins,
                .DocumentName = Me.PrintDoc.DocumentName,
                .PrinterSettings = Me.PrintDoc.PrinterSettings,
                .PrintController = Me.PrintDoc.PrintController,
                .Site = Me.PrintDoc.Site
                }
            Return doc
        End Function

    End Class

#End Region

#Region "DATE MEMBRI O VARIABILI"

    ''' <summary>
    ''' Combo indexes are cast straight to DrawMeasureUnits, so the entries must stay
    ''' in the enum's order. CUSTOM must be the value right after the last one, matching the extra
    ''' item added after them. Two keys resolving to the same text would throw when the dictionary is
    ''' built.
    ''' </summary>
    Private ReadOnly unitMillimeters As Dictionary(Of String, Single)

    Private ReadOnly currentCad As DirectCAD
    ''' <summary>
    ''' Temporary original CAD
    ''' </summary>
    ''' <remarks></remarks>
    Private tmpCad As DirectCAD
    ''' <summary>
    ''' False until Load has built tmpCad and filled the controls; zoom_cambiato and the page-mode
    ''' handlers do nothing before then.
    ''' </summary>
    Private modalita As Boolean = False

    ''' <summary>
    ''' select_color also serves as the invalid-input flag. Printing and range navigation
    ''' test a box's BackColor against it, so a box shown in this colour is treated as
    ''' holding a rejected value.
    ''' </summary>
    Private ReadOnly select_color As Color = System.Drawing.Color.Tomato
    ''' <summary>
    ''' Keys 0 to 23 are read by number. Every language branch must add all of them, since Item
    ''' throws KeyNotFoundException for a missing key.
    ''' </summary>
    Private lbl_dict As New Dictionary(Of Integer, String)
    Private pages As List(Of List(Of GCadObjBase))

    ''' <summary>
    ''' In all-pages mode this indexes pages. In range mode it indexes _codePage, whose element is the
    ''' index into pages. Example: range 3 to 5 gives the queue 2, 3, 4, and position 1 shows pages(3).
    ''' </summary>
    Private pagina_attuale As Short = 0
    Private pageRangePattern As String = ResourceStrings.GetString(126)
    ''' <summary>
    ''' Zero-based page indexes to print, in print order. Created only by the constructor that takes
    ''' page lists; Nothing otherwise.
    ''' </summary>
    Private _codePage As Queue(Of Short)

    ''' <summary>
    ''' The page list last imported into the preview. It is compared by reference to skip
    ''' reimporting the page already shown.
    ''' </summary>
    Private tmpCadObjs As List(Of GCadObjBase)

    ''' <summary>
    ''' Handlers check this because InitializeComponent raises events (the checked radio button, the
    ''' initial size) before labels and settings are ready. It turns True only as the last step of
    ''' the constructor.
    ''' </summary>
    Private isLoaded As Boolean
    ''' <summary>
    ''' The caller's settings object; changes made in the dialog are visible to the caller.
    ''' </summary>
    Private setting As GCadPrintSettings

#End Region

#Region "COSTRUTTORE CON SOLO IL RIFERIMENTO AL CANVAS DI DRAWER"

    ''' <summary>
    ''' Costructor with parameters
    ''' </summary>
    ''' <param name="cad">Cad reference</param>
    ''' <param name="settings">Print settings</param>
    Public Sub New(cad As DirectCAD, ByRef settings As GCadPrintSettings)

        Me.unitMillimeters = New Dictionary(Of String, Single) From {
            {ResourceStrings.GetString(103), PrintValues.GetMillimetersPerUnit(PrintValues.DrawMeasureUnits.METERS)},
            {ResourceStrings.GetString(106), PrintValues.GetMillimetersPerUnit(PrintValues.DrawMeasureUnits.DECIMETERS)},
            {ResourceStrings.GetString(115), PrintValues.GetMillimetersPerUnit(PrintValues.DrawMeasureUnits.CENTIMETERS)},
            {ResourceStrings.GetString(112), PrintValues.GetMillimetersPerUnit(PrintValues.DrawMeasureUnits.MILLIMETERS)},
            {ResourceStrings.GetString(117), PrintValues.GetMillimetersPerUnit(PrintValues.DrawMeasureUnits.INCHES)}
            }

        If Not Check(cad) Then Return

        ' settings is ByRef, so the default object created here is also written back to the
        ' caller's variable. Its scale ratio of 100 is nonzero, so Load does not fit the drawing
        ' to the page.
        If settings Is Nothing Then
            settings = New GCadPrintSettings(ResourceStrings.GetString(416), PrintValues.DrawMeasureUnits.METERS, 100, 100,
                                             PrintValues.DrawingPosition.CENTER, 1, 1)
        End If
        Me.setting = settings
        Me.currentCad = cad

        'Based on the language selected in the settings, the labels dictionary lbl_dict is loaded.
        Select Case settings.Language
            Case ResourceStrings.GetString(421)
                lbl_dict.Add(0, ResourceStrings.GetString(428))
                lbl_dict.Add(1, ResourceStrings.GetString(758))
                lbl_dict.Add(2, ResourceStrings.GetString(343))
                lbl_dict.Add(3, ResourceStrings.GetString(384))
                lbl_dict.Add(4, ResourceStrings.GetString(311))
                lbl_dict.Add(5, ResourceStrings.GetString(694))
                lbl_dict.Add(6, ResourceStrings.GetString(596))
                lbl_dict.Add(7, ResourceStrings.GetString(329))
                lbl_dict.Add(8, ResourceStrings.GetString(327))
                lbl_dict.Add(9, ResourceStrings.GetString(356))
                lbl_dict.Add(10, ResourceStrings.GetString(286))
                lbl_dict.Add(11, ResourceStrings.GetString(942))
                lbl_dict.Add(12, ResourceStrings.GetString(639))
                lbl_dict.Add(13, ResourceStrings.GetString(268))
                lbl_dict.Add(14, ResourceStrings.GetString(707))
                lbl_dict.Add(15, ResourceStrings.GetString(673))
                lbl_dict.Add(16, ResourceStrings.GetString(368))
                lbl_dict.Add(17, ResourceStrings.GetString(344))
                lbl_dict.Add(18, ResourceStrings.GetString(392) + Environment.NewLine + ResourceStrings.GetString(488) + Environment.NewLine + ResourceStrings.GetString(463) + Environment.NewLine + Environment.NewLine + ResourceStrings.GetString(293))
                lbl_dict.Add(19, ResourceStrings.GetString(595))
                lbl_dict.Add(20, ResourceStrings.GetString(378))
                lbl_dict.Add(21, ResourceStrings.GetString(751))
                lbl_dict.Add(22, ResourceStrings.GetString(742))
                lbl_dict.Add(23, ResourceStrings.GetString(652))
            Case ResourceStrings.GetString(426)
                lbl_dict.Add(0, ResourceStrings.GetString(949))
                lbl_dict.Add(1, ResourceStrings.GetString(900))
                lbl_dict.Add(2, ResourceStrings.GetString(913))
                lbl_dict.Add(3, ResourceStrings.GetString(921))
                lbl_dict.Add(4, ResourceStrings.GetString(992))
                lbl_dict.Add(5, ResourceStrings.GetString(963))
                lbl_dict.Add(6, ResourceStrings.GetString(986))
                lbl_dict.Add(7, ResourceStrings.GetString(819))
                lbl_dict.Add(8, ResourceStrings.GetString(327))
                lbl_dict.Add(9, ResourceStrings.GetString(824))
                lbl_dict.Add(10, ResourceStrings.GetString(773))
                lbl_dict.Add(11, ResourceStrings.GetString(780))
                lbl_dict.Add(12, ResourceStrings.GetString(788))
                lbl_dict.Add(13, ResourceStrings.GetString(877))
                lbl_dict.Add(14, ResourceStrings.GetString(893))
                lbl_dict.Add(15, ResourceStrings.GetString(3326))
                lbl_dict.Add(16, ResourceStrings.GetString(3282))
                lbl_dict.Add(17, ResourceStrings.GetString(3295))
                lbl_dict.Add(18, ResourceStrings.GetString(3110) + Environment.NewLine + ResourceStrings.GetString(3078) + Environment.NewLine + ResourceStrings.GetString(3179) + Environment.NewLine + Environment.NewLine + ResourceStrings.GetString(3193))
                lbl_dict.Add(19, ResourceStrings.GetString(3147))
                lbl_dict.Add(20, ResourceStrings.GetString(3154))
                lbl_dict.Add(21, ResourceStrings.GetString(3167))
                lbl_dict.Add(22, ResourceStrings.GetString(3488))
                lbl_dict.Add(23, ResourceStrings.GetString(3496))
            Case ResourceStrings.GetString(431)
                lbl_dict.Add(0, ResourceStrings.GetString(3516))
                lbl_dict.Add(1, ResourceStrings.GetString(3552))
                lbl_dict.Add(2, ResourceStrings.GetString(3571))
                lbl_dict.Add(3, ResourceStrings.GetString(3572))
                lbl_dict.Add(4, ResourceStrings.GetString(3523))
                lbl_dict.Add(5, ResourceStrings.GetString(3538))
                lbl_dict.Add(6, ResourceStrings.GetString(3375))
                lbl_dict.Add(7, ResourceStrings.GetString(3388))
                lbl_dict.Add(8, ResourceStrings.GetString(327))
                lbl_dict.Add(9, ResourceStrings.GetString(3333))
                lbl_dict.Add(10, ResourceStrings.GetString(773))
                lbl_dict.Add(11, ResourceStrings.GetString(3347))
                lbl_dict.Add(12, ResourceStrings.GetString(3354))
                lbl_dict.Add(13, ResourceStrings.GetString(3434))
                lbl_dict.Add(14, ResourceStrings.GetString(3450))
                lbl_dict.Add(15, ResourceStrings.GetString(3834))
                lbl_dict.Add(16, ResourceStrings.GetString(3791))
                lbl_dict.Add(17, ResourceStrings.GetString(3795))
                lbl_dict.Add(18, ResourceStrings.GetString(3796) + Environment.NewLine + ResourceStrings.GetString(3647) + Environment.NewLine + ResourceStrings.GetString(3613) + Environment.NewLine + Environment.NewLine + ResourceStrings.GetString(3193))
                lbl_dict.Add(19, ResourceStrings.GetString(3705))
                lbl_dict.Add(20, ResourceStrings.GetString(3648))
                lbl_dict.Add(21, ResourceStrings.GetString(3662))
                lbl_dict.Add(22, ResourceStrings.GetString(3671))
                lbl_dict.Add(23, ResourceStrings.GetString(4002))
            Case Else
                lbl_dict.Add(0, ResourceStrings.GetString(4021))
                lbl_dict.Add(1, ResourceStrings.GetString(2176))
                lbl_dict.Add(2, ResourceStrings.GetString(3856))
                lbl_dict.Add(3, ResourceStrings.GetString(2253))
                lbl_dict.Add(4, ResourceStrings.GetString(2263))
                lbl_dict.Add(5, ResourceStrings.GetString(2289))
                lbl_dict.Add(6, ResourceStrings.GetString(2216))
                lbl_dict.Add(7, ResourceStrings.GetString(2085))
                lbl_dict.Add(8, ResourceStrings.GetString(327))
                lbl_dict.Add(9, ResourceStrings.GetString(2191))
                lbl_dict.Add(10, ResourceStrings.GetString(2246))
                lbl_dict.Add(11, ResourceStrings.GetString(3975))
                lbl_dict.Add(12, ResourceStrings.GetString(2197))
                lbl_dict.Add(13, ResourceStrings.GetString(2059))
                lbl_dict.Add(14, ResourceStrings.GetString(3982))
                lbl_dict.Add(15, ResourceStrings.GetString(2106))
                lbl_dict.Add(16, ResourceStrings.GetString(2236))
                lbl_dict.Add(17, ResourceStrings.GetString(2234))
                lbl_dict.Add(18, ResourceStrings.GetString(3942) + Environment.NewLine + ResourceStrings.GetString(3963) + Environment.NewLine + ResourceStrings.GetString(3918) + Environment.NewLine + ResourceStrings.GetString(2208) + Environment.NewLine + Environment.NewLine + ResourceStrings.GetString(3193))
                lbl_dict.Add(19, ResourceStrings.GetString(2096))
                lbl_dict.Add(20, ResourceStrings.GetString(3864))
                lbl_dict.Add(21, ResourceStrings.GetString(2279))
                lbl_dict.Add(22, ResourceStrings.GetString(2280))
                lbl_dict.Add(23, ResourceStrings.GetString(2070))
        End Select
        ' Called after lbl_dict is filled and while isLoaded is still False, so events raised by
        ' the designer code are ignored.
        Me.InitializeComponent()
        If cad.DrawingCanvas.Trial Then
            Me.PrintButton.Enabled = False
            Me.LabelPreviewNote.Visible = True
        End If

        'Labels of the form and of its controls
        Me.Text = lbl_dict.Item(0)
        Me.LabelPrinter.Text = lbl_dict.Item(1)
        Me.LabelCopies.Text = lbl_dict.Item(2)
        Me.LabelLanguage.Text = lbl_dict.Item(3)
        Me.PrinterGroup.Text = lbl_dict.Item(4)
        Me.LabelMeasureUnit.Text = lbl_dict.Item(5)
        Me.LabelScale.Text = lbl_dict.Item(6)
        Me.LabelMeasure.Text = lbl_dict.Item(7)
        Me.LabelZoomUnit.Text = lbl_dict.Item(8)
        Me.PageSetupButton.Text = lbl_dict.Item(12)
        Me.ModeGroup.Text = lbl_dict.Item(15)
        Me.AllDocumentsRadio.Text = lbl_dict.Item(16)
        Me.PageRangeRadio.Text = lbl_dict.Item(17)
        Me.PrintButton.Text = lbl_dict.Item(19)
        Me.LabelPositioning.Text = lbl_dict.Item(20)
        Me.LabelPreviewNote.Text = lbl_dict.Item(23)
        Me.isLoaded = True
    End Sub

    'element to handle boolean verification
    Private Function Check(cad As DirectCAD) As Boolean
        'throw it is an exception if parameters have values other than require
        If cad Is Nothing Then
            Throw (New ArgumentException(ResourceStrings.GetString(2155)))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Constructor with the lists of cad objects to print, one list per page
    ''' </summary>
    ''' <param name="cad">Cad reference</param>
    ''' <param name="cadObjs">List of cad objects to print</param>
    ''' <param name="settings">Print settings</param>
    Public Sub New(cad As DirectCAD, cadObjs As List(Of List(Of GCadObjBase)), Optional ByRef settings As GCadPrintSettings = Nothing)
        Me.New(cad, settings)
        If Not Me.isLoaded Then Return
        If cadObjs Is Nothing Then Throw (New ArgumentException(ResourceStrings.GetString(2120)))
        If cadObjs.Count = 0 Then Throw (New ArgumentException(ResourceStrings.GetString(2491)))
        Me.pages = cadObjs
        ' With a single page the navigation controls stay hidden and the page range option stays
        ' disabled.
        If Me.pages.Count > 1 Then
            Me.NextButton.Visible = True
            Me.PreviousButton.Visible = True
            Me.PageCounterLabel.Visible = True
            Me.PageRangeRadio.Enabled = True
            ' AllDocumentsRadio starts checked, so the counter uses pages.Count. _codePage is still
            ' Nothing at this point and is only created below.
            Me.UpdatePageCounter()
        End If
        Me._codePage = New Queue(Of Short)
    End Sub

#End Region

#Region "GESTIONE EVENTI DI SVILUPPO"

    ''' <summary>
    ''' Prepares the print preview when the form is loaded
    ''' </summary>
    Private Sub GCadPrint_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim bckColor As Color
        Dim show_rulers As Boolean
        Dim margini As Single
        Dim extentWidth As Single
        Dim extentHeight As Single
        Dim isWide As Boolean
        Dim extent As RectangleF
        Dim pageSettings As PageSettings
        Dim paperWidth As Single
        Dim paperHeight As Single

        If Not Me.isLoaded Then
            Me.Close()
            Return
        End If

        Me.PreviewCanvas.AllowMouseFunct = False
        ' Rulers and background of the caller's CAD are switched to print values around the copy
        ' below and restored after it.
        bckColor = Me.currentCad.BackColor
        show_rulers = Me.currentCad.ShowRulers
        Me.currentCad.ShowRulers = False
        Me.currentCad.BackColor = Color.White
        Me.tmpCad = Me.PreviewCanvas.ActiveDocument
        Me.tmpCad.Name = Me.currentCad.Name & ResourceStrings.GetString(57)
        Me.tmpCad.License = Me.currentCad.License
        Me.tmpCad.mDLG = Me.currentCad.mDLG
        ' The preview document becomes the default CAD while the dialog is open; gcadPrint_Closing
        ' makes currentCad the default again.
        Me.tmpCad.SetAsDefaultCad()
        If Me.pages Is Nothing Then
            Me.tmpCad.CloneObjects(Me.currentCad, False)
        Else
            ' Only the current page, the first at load, is imported; the others are imported on
            ' navigation.
            Me.tmpCad.ImportObjects(Me.pages.Item(Me.pagina_attuale), False)
            Me.tmpCadObjs = Me.pages.Item(Me.pagina_attuale)
        End If
        Me.tmpCad.ShowRulers = False
        Me.tmpCad.PrintPreview = False
        ' Reset to 1 so the real factor is set only by zoom_cambiato.
        Me.tmpCad.PrinterScaleUser = 1.0F
        Me.currentCad.ShowRulers = show_rulers
        Me.currentCad.BackColor = bckColor

        ' Filling the combos raises SelectedIndexChanged with isLoaded already True. The printer
        ' combo calls PrinterChanged and lays out the preview, the measure unit combo writes to
        ' ConversionTextBox, and the zoom combo stores ZoomFactor. If no installed printer matches
        ' the current name, nothing is selected and PrinterChanged is not called from here.
        Me.drawPrinterValues(Me.PrinterComboBox)
        Me.drawMeasureUnitValues(Me.MeasureUnitComboBox)
        Me.drawZoomValues(Me.ZoomComboBox)
        Me.drawPositionValues(Me.PositionComboBox)

        'Without a scale ratio, the drawing extent is fitted to the page
        If Me.setting.ScaleRatio = 0 Then
            margini = 0.0F
            extent = Me.tmpCad.MaxExtendRect
            extentWidth = extent.Width
            extentHeight = extent.Height
            ' True when the drawing is wider than tall. In portrait a wider drawing fits by width,
            ' and in landscape a taller one fits by height. Otherwise the side whose
            ' drawing-to-paper proportion is larger decides.
            isWide = extentHeight < extentWidth
            ' An empty or flat extent skips the fit and leaves the ratio at 0, which is then turned
            ' into 1.
            If extentWidth > 0 AndAlso extentHeight > 0 Then
                pageSettings = Me.setting.PrintDoc.DefaultPageSettings
                If Not pageSettings.Landscape Then
                    paperWidth = CoordHelper.InchHundredthsToMm(pageSettings.PaperSize.Width)
                    paperHeight = CoordHelper.InchHundredthsToMm(pageSettings.PaperSize.Height)
                    If isWide Then
                        Me.setting.ScaleRatio = CSng(Math.Ceiling(Me.tmpCad.MaxExtendRect.Width * Me.setting.ConversionK / (paperWidth - margini)))
                    ElseIf extentHeight / extentWidth > paperHeight / paperWidth Then
                        Me.setting.ScaleRatio = CSng(Math.Ceiling(Me.tmpCad.MaxExtendRect.Height * Me.setting.ConversionK / (paperHeight - margini)))
                    Else
                        Me.setting.ScaleRatio = CSng(Math.Ceiling(Me.tmpCad.MaxExtendRect.Width * Me.setting.ConversionK / (paperWidth - margini)))
                    End If
                Else
                    ' PaperSize holds the sheet as defined, independent of the Landscape flag, so
                    ' width and height are swapped for landscape.
                    paperWidth = CoordHelper.InchHundredthsToMm(pageSettings.PaperSize.Height)
                    paperHeight = CoordHelper.InchHundredthsToMm(pageSettings.PaperSize.Width)
                    If Not isWide Then
                        Me.setting.ScaleRatio = CSng(Math.Ceiling(Me.tmpCad.MaxExtendRect.Height * Me.setting.ConversionK / (paperHeight - margini)))
                    ElseIf extentWidth / extentHeight > paperWidth / paperHeight Then
                        Me.setting.ScaleRatio = CSng(Math.Ceiling(Me.tmpCad.MaxExtendRect.Width * Me.setting.ConversionK / (paperWidth - margini)))
                    Else
                        Me.setting.ScaleRatio = CSng(Math.Ceiling(Me.tmpCad.MaxExtendRect.Height * Me.setting.ConversionK / (paperHeight - margini)))
                    End If
                End If
                pageSettings = Nothing
            End If
        End If

        ' zoom_cambiato divides by ScaleRatio, so it must not be 0 from here on.
        If Me.setting.ScaleRatio = 0 Then
            Me.setting.ScaleRatio = 1
        End If
        Me.ScaleTextBox.Text = CStr(Me.setting.ScaleRatio)
        Me.CopiesTextBox.Text = CStr(CInt(Me.setting.Copies))
        ' Setting the text boxes above raised txtPremiCambiato, but zoom_cambiato did nothing
        ' while modalita was False. The scale factor is applied once here, after every setting is
        ' in place.
        Me.modalita = True
        Me.zoom_cambiato()
        Me.PositionNavigationButtons()
    End Sub

    ''' <summary>
    ''' Populating the print list from the installed printers
    ''' and selecting the printer of the current settings
    ''' </summary>
    ''' <param name="combo">Control list of available printers</param>
    Private Sub drawPrinterValues(combo As ComboBox)
        Dim curPrn As String = Me.setting.PrintDoc.PrinterSettings.PrinterName
        Dim current As String
        For Each current In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            combo.Items.Add(current)
            If current = curPrn Then
                combo.SelectedIndex = combo.Items.Count - 1
            End If
        Next current
    End Sub

    ''' <summary>
    ''' Manages drop-down list display.
    ''' And the print measuring unit
    ''' </summary>
    ''' <param name="combo"></param>
    Private Sub drawMeasureUnitValues(combo As ComboBox)
        Dim k As String
        For Each k In Me.unitMillimeters.Keys
            combo.Items.Add(k)
        Next k
        combo.Items.Add(Me.lbl_dict(11))

        ' The custom item is selected only if CUSTOM equals the number of unitMillimeters entries; a value
        ' beyond the item count throws ArgumentOutOfRangeException.
        combo.SelectedIndex = CInt(Me.setting.MeasureUnit)
        If Me.setting.MeasureUnit = PrintValues.DrawMeasureUnits.CUSTOM Then
            Me.ConversionTextBox.Text = Me.setting.ConversionK.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Manages drop-down list display.
    ''' And the print zoom factor
    ''' </summary>
    ''' <param name="combo"></param>
    Private Sub drawZoomValues(combo As ComboBox)
        Dim selected_index As Integer = (-1)
        Dim z As Integer

        'Zoom increments of 10 up to 200
        z = 10
        While z <= 200
            combo.Items.Add(z)
            If z = Me.setting.ZoomFactor Then
                selected_index = (combo.Items.Count - 1)
            End If

            z += 10
        End While
        'zoom increments of 50 up to 500
        z = 250
        While z <= 500
            combo.Items.Add(z)
            If z = Me.setting.ZoomFactor Then
                selected_index = (combo.Items.Count - 1)
            End If

            z += 50
        End While

        ' The custom item is always last, at index 26 after 20 steps of 10 and 6 steps of 50.
        combo.Items.Add(Me.lbl_dict(11))
        'A zoom factor not in the list selects the custom item
        If selected_index = (-1) Then
            selected_index = combo.Items.Count - 1
            Me.ZoomTextBox.Text = Me.setting.ZoomFactor.ToString()
        End If

        combo.SelectedIndex = selected_index
    End Sub

    ''' <summary>
    ''' Manages drawing controls related to Position
    ''' </summary>
    ''' <param name="combo">Passing by parameter the combobox the drawing insertion choice</param>
    Private Sub drawPositionValues(combo As ComboBox)
        combo.Items.Add(Me.lbl_dict(21))
        combo.Items.Add(Me.lbl_dict(22))
        ' cboPosizioneDisegnoChiusoEsc maps index 1 to STANDARD and anything else to CENTER, so CENTER and
        ' STANDARD must be 0 and 1. Setting this index also raises that handler, which is what
        ' first pushes the positioning to tmpCad.
        combo.SelectedIndex = CInt(Me.setting.DrawPositioning)
    End Sub

    ''' <summary>
    ''' Calculates the size of the print preview based on the page settings
    ''' and on the size of the preview panel
    ''' </summary>
    Private Sub LayoutPreview()
        With Me.MainSplit.Panel2
            ' SizeChanged can fire before Load has set tmpCad.
            If Me.tmpCad Is Nothing Then
                Return
            End If
            Dim w As Integer, h As Integer
            Dim rapportoAtt As Double
            Dim str As String

            w = Me.setting.PrintDoc.DefaultPageSettings.PaperSize.Width
            h = Me.setting.PrintDoc.DefaultPageSettings.PaperSize.Height
            rapportoAtt = h / w
            ' 0/0 gives NaN and a zero height gives a ratio of 0. Both are rejected before the
            ' canvas size is divided by the ratio.
            If Double.IsNaN(h / w) OrElse rapportoAtt = 0 Then
                Throw (New ArgumentException(String.Format(ResourceStrings.GetString(2532), w, h)))
            End If

            Me.tmpCad.PrintPreviewPage = New RectangleF(0, 0, CoordHelper.InchHundredthsToMm(Me.setting.PrintDoc.DefaultPageSettings.PaperSize.Width), CoordHelper.InchHundredthsToMm(Me.setting.PrintDoc.DefaultPageSettings.PaperSize.Height))
            If Not Me.setting.PrintDoc.DefaultPageSettings.Landscape Then
                Me.tmpCad.PrintOrientation = PrintValues.PageOrientation.PORTRAIT
                ' The canvas keeps the paper's proportion inside the panel less 100 px. Example: a
                ' 748 px panel and paper 850 by 1100 hundredths give a height of 648 and a width
                ' of CInt(648 / 1.294) = 501.
                Me.PreviewCanvas.Height = .Height - 100
                Me.PreviewCanvas.Width = CInt(Me.PreviewCanvas.Height / rapportoAtt)
            Else
                Me.tmpCad.PrintOrientation = PrintValues.PageOrientation.LANDSCAPE
                Me.PreviewCanvas.Width = .Width - 100
                ' rapportoAtt is height over width of the sheet as defined, so dividing the width
                ' by it gives the shorter landscape height.
                Me.PreviewCanvas.Height = CInt(Me.PreviewCanvas.Width / rapportoAtt)
            End If

            Me.PreviewCanvas.Left = CInt(.Width * 0.5 - Me.PreviewCanvas.Width * 0.5)
            Me.PreviewCanvas.Top = CInt(.ClientRectangle.Height * 0.5 - Me.PreviewCanvas.Height * 0.5)
            ' CanvasPanel is the same size, offset 10 px right and down. It was added to Panel2
            ' after PreviewCanvas, so it shows behind the canvas as a shadow.
            Me.CanvasPanel.Width = Me.PreviewCanvas.Width
            Me.CanvasPanel.Height = Me.PreviewCanvas.Height
            Me.CanvasPanel.Left = Me.PreviewCanvas.Left + 10
            Me.CanvasPanel.Top = Me.PreviewCanvas.Top + 10

            If Me.setting.PrintDoc.DefaultPageSettings.Landscape Then
                str = ResourceStrings.GetString(2507) & Me.lbl_dict.Item(9)
            Else
                str = ResourceStrings.GetString(2507) & Me.lbl_dict.Item(10)
            End If
            Me.LabelPaperSize.Text = Me.setting.PrintDoc.DefaultPageSettings.PaperSize.Kind.ToString() & str

            Me.tmpCad.Init(Me.PreviewCanvas)

            If Not Me.setting.PrintDoc.DefaultPageSettings.Landscape Then
                Me.tmpCad.SetBoxViewPort(0.0F, 0.0F, Me.PreviewCanvas.Width, Me.PreviewCanvas.Height)
            Else
                Me.tmpCad.SetBoxViewPort(0.0F, 0.0F, CInt(Me.PreviewCanvas.Height), CInt(Me.PreviewCanvas.Width))
            End If
            Me.tmpCad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_PRINTING)
        End With
    End Sub

    ''' <summary>
    ''' Event to control the combobox to the change of setting.
    ''' Update printing without reload a whole object printing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub cboPrinterCambioIndice(sender As Object, e As EventArgs) Handles PrinterComboBox.SelectedIndexChanged, MeasureUnitComboBox.SelectedIndexChanged, ZoomComboBox.SelectedIndexChanged
        If Me.isLoaded Then
            Dim name As String = CType(sender, ComboBox).Name
            If name = Me.PrinterComboBox.Name Then
                Me.PrinterChanged()
                Return
            End If

            If name = Me.MeasureUnitComboBox.Name Then
                ' The last item is the custom unit; ConversionTextBox keeps its current text and
                ' becomes editable.
                If Me.MeasureUnitComboBox.SelectedIndex = Me.MeasureUnitComboBox.Items.Count - 1 Then
                    Me.setting.MeasureUnit = PrintValues.DrawMeasureUnits.CUSTOM
                    Me.ConversionTextBox.Enabled = True
                Else
                    Me.setting.MeasureUnit = CType(Me.MeasureUnitComboBox.SelectedIndex, PrintValues.DrawMeasureUnits)
                    If Me.ConversionTextBox.Enabled Then
                        Me.ConversionTextBox.Enabled = False
                    End If

                    ' Writing this text raises txtPremiCambiato, which stores the unit's
                    ' millimetres per unit in setting.ConversionK.
                    Me.ConversionTextBox.Text = CStr(unitMillimeters(CStr(Me.MeasureUnitComboBox.SelectedItem)))
                End If

                Me.zoom_cambiato()
                Return
            End If

            If name = Me.ZoomComboBox.Name Then
                ' Choosing the custom item leaves ZoomFactor unchanged until a valid value is
                ' typed in ZoomTextBox, which shows the current factor when it is empty.
                If Me.ZoomComboBox.SelectedIndex = Me.ZoomComboBox.Items.Count - 1 Then
                    Me.ZoomTextBox.Enabled = True
                    If Me.ZoomTextBox.Text = "" Then Me.ZoomTextBox.Text = Me.setting.ZoomFactor.ToString()
                Else
                    Me.setting.ZoomFactor = CSng(Me.ZoomComboBox.SelectedItem)

                    If Me.ZoomTextBox.Enabled Then
                        Me.ZoomTextBox.Enabled = False
                        Me.ZoomTextBox.Text = ""
                    End If
                End If
                Me.zoom_cambiato()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting the printer to be used and loading its default page settings
    ''' </summary>
    Private Sub PrinterChanged()
        Me.setting.PrintDoc.PrinterSettings.PrinterName = CStr(Me.PrinterComboBox.SelectedItem)
        ' Page settings are replaced by the new printer's defaults, so paper and orientation
        ' chosen in page setup do not survive a printer change.
        Me.setting.PrintDoc.DefaultPageSettings = Me.setting.PrintDoc.PrinterSettings.DefaultPageSettings
        Me.LayoutPreview()
    End Sub

    ''' <summary>
    ''' Control the TextBoxes to the change of value.
    ''' Update printing without reload a whole object printing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtPremiCambiato(sender As Object, e As EventArgs) Handles CopiesTextBox.TextChanged, ZoomTextBox.TextChanged, ConversionTextBox.TextChanged, ScaleTextBox.TextChanged
        Dim box As TextBox

        If Me.isLoaded Then
            Dim value As Single = 0.0F
            box = CType(sender, TextBox)
            ' The text is normalised and parsed with the invariant culture. Text that fails to
            ' parse leaves value at 0 and is rejected below.
            Single.TryParse(box.Text.Replace(ResourceStrings.GetString(2353), ResourceStrings.GetString(2357)), NumberStyles.Any, CultureInfo.InvariantCulture, value)

            If value <= 0 OrElse (box Is Me.CopiesTextBox AndAlso value > Short.MaxValue) Then
                ' The cleared, disabled zoom box is not marked, while any other box with a
                ' value of 0 or less, or copies past 32767, is.
                If box IsNot Me.ZoomTextBox OrElse Me.ZoomComboBox.SelectedIndex = Me.ZoomComboBox.Items.Count - 1 Then
                    box.BackColor = Me.select_color
                    Return
                End If
                If box.BackColor = Me.select_color Then
                    box.BackColor = Color.FromKnownColor(KnownColor.Window)
                End If
                Return
            End If

            If box.BackColor = Me.select_color Then
                box.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

            If box Is Me.ScaleTextBox Then
                Me.setting.ScaleRatio = value
            ElseIf box Is Me.CopiesTextBox Then
                ' CShort rounds to the nearest whole number, ties to even (2.5 gives 2); counts
                ' above 32767 are marked above.
                Me.setting.Copies = CShort(value)
            ElseIf box Is Me.ConversionTextBox Then
                Me.setting.ConversionK = value
            ElseIf box Is Me.ZoomTextBox AndAlso Me.ZoomComboBox.SelectedIndex = Me.ZoomComboBox.Items.Count - 1 Then
                Me.setting.ZoomFactor = value
            End If
            Me.zoom_cambiato()
        End If
    End Sub

    ''' <summary>
    ''' Applies the scale factor to the print preview
    ''' </summary>
    Private Sub zoom_cambiato()
        Dim zoom As Single

        'Scale factor: conversion coefficient divided by the scale ratio, multiplied by the zoom percentage
        If Me.modalita Then
            Dim scale_factor As Single
            If Me.ZoomComboBox.SelectedIndex < Me.ZoomComboBox.Items.Count - 1 Then
                zoom = CSng(Me.ZoomComboBox.SelectedItem)
            Else
                Single.TryParse(Me.ZoomTextBox.Text.Replace(ResourceStrings.GetString(2328), ResourceStrings.GetString(2403)), NumberStyles.Any, CultureInfo.InvariantCulture, zoom)
            End If
            ' Example: ConversionK 1000, ScaleRatio 143 and zoom 50 give 1000 / 143 * 0.5 = 3.497.
            ' The zoom comes from the combo, or from ZoomTextBox when the custom item is selected.
            scale_factor = Me.setting.ConversionK / Me.setting.ScaleRatio * (zoom / 100.0F)
            Me.tmpCad.PrinterScaleUser = scale_factor
            Me.tmpCad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_PRINTING)
        End If
    End Sub

    ''' <summary>
    ''' Shadows hides Show only when called through a GCadPrint reference; a call through a Form
    ''' reference still reaches Form.Show.
    ''' </summary>
    Public Shadows Sub Show()
        ' the form can only be shown as a dialog
        Throw (New InvalidOperationException(ResourceStrings.GetString(2401)))
    End Sub

    Private Sub gcadPrint_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        'restores the current cad reference
        If Me.isLoaded Then
            Me.currentCad.SetAsDefaultCad()
        End If
    End Sub

    ''' <summary>
    ''' Event forms that redraws the preview when the form is resized
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub GCadPrint_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.LayoutPreview()
    End Sub

    ''' <summary>
    ''' Handles MouseUp, so keyboard activation of the button, which raises Click, does not start
    ''' printing.
    ''' </summary>
    Private Sub _printing_button_Click(sender As Object, e As EventArgs) Handles PrintButton.MouseUp
        Dim pageIndex As Short

        'verify print enabling
        If Me.currentCad.DrawingCanvas.Trial Then
            MessageBox.Show(ResourceStrings.GetString(2727), ResourceStrings.GetString(2741), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' A disabled PageRangeTextBox cannot block printing, because PageRangeEnabledChanged
        ' resets its colour.
        If Me.CopiesTextBox.BackColor = Me.select_color Or Me.ConversionTextBox.BackColor = Me.select_color Or Me.ScaleTextBox.BackColor = Me.select_color Or Me.ZoomTextBox.BackColor = Me.select_color Or Me.PageRangeTextBox.BackColor = Me.select_color Then
            MessageBox.Show(Me, Me.lbl_dict(14), Me.lbl_dict(13), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' Printing uses a copy of PrintDoc, so disposing it after printing leaves the caller's PrintDoc
        ' usable.
        Me.tmpCad.PrintDocument = Me.setting.CreatePrintDocument()
        Me.tmpCad.PrintDocument.PrinterSettings.Copies = Me.setting.Copies
        ' The viewport switches from preview pixels to the paper size in millimetres for printing.
        ' The dialog is disposed afterwards, so the preview viewport is not restored.
        Me.tmpCad.SetBoxViewPort(0.0F, 0.0F, CoordHelper.InchHundredthsToMm(Me.setting.PrintDoc.DefaultPageSettings.PaperSize.Width), CoordHelper.InchHundredthsToMm(Me.setting.PrintDoc.DefaultPageSettings.PaperSize.Height))
        Me.tmpCad.SetViewPort()

        If Me.tmpCad.PrintDocument.PrinterSettings.IsValid Then
            If Me.pages IsNot Nothing Then
                If Me.AllDocumentsRadio.Checked Then
                    ' In all-pages mode the queue is rebuilt with every page in order; in range
                    ' mode it holds what ValidatePageRange queued.
                    Me._codePage.Clear()
                    For pageIndex = 0 To CShort(Me.pages.Count - 1)
                        Me._codePage.Enqueue(pageIndex)
                    Next
                End If
                Me.tmpCad.StartPrint(Me.pages, Me._codePage)
            Else
                ' Without page lists the whole drawing cloned in Load is printed.
                Me.tmpCad.ConfigurePrint(False, 0, 0)
            End If
            'Dispose the PrintDocument Object
            Me.tmpCad.PrintDocument.Dispose()
            Me.Close()
            Me.Dispose()
            Return
        End If
        ' Invalid printer settings leave the dialog open.
        MessageBox.Show(ResourceStrings.GetString(2751))
    End Sub

    ''' <summary>
    ''' Opens the page setup dialog
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ButtonPagInfo_Click(sender As Object, e As EventArgs) Handles PageSetupButton.Click
        Using printDiag As New PageSetupDialog()
            printDiag.Document = Me.setting.PrintDoc
            ' The dialog works on PrintDoc's own page settings, and the preview is rebuilt whether
            ' or not the user confirmed.
            printDiag.PageSettings = Me.setting.PrintDoc.DefaultPageSettings
            printDiag.AllowMargins = False
            printDiag.ShowDialog()
        End Using
        Me.LayoutPreview()
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles PreviousButton.Click
        'Decrements the page to be previewed
        If Me.AllDocumentsRadio.Checked OrElse Not (Me._codePage.Count <= 0 Or Me.PageRangeTextBox.BackColor = Me.select_color) Then
            If Me.pagina_attuale - 1 >= 0 Then
                Me.pagina_attuale -= 1

                If Me.AllDocumentsRadio.Checked Then
                    If Me.pages.Item(Me.pagina_attuale) IsNot Me.tmpCadObjs Then
                        Me.tmpCad.ImportObjects(Me.pages.Item(Me.pagina_attuale), False)
                        Me.tmpCadObjs = Me.pages.Item(Me.pagina_attuale)
                    End If
                Else
                    If Me.pages.Item(Me._codePage.ElementAtOrDefault(Me.pagina_attuale)) IsNot Me.tmpCadObjs Then
                        Me.tmpCad.ImportObjects(Me.pages.Item(Me._codePage.ElementAtOrDefault(Me.pagina_attuale)), False)
                        Me.tmpCadObjs = Me.pages.Item(Me._codePage.ElementAtOrDefault(Me.pagina_attuale))
                    End If
                End If
                Me.tmpCad.DrawAll()

                Me.UpdatePageCounter()

                If Me.pagina_attuale = 0 Then
                    Me.PreviousButton.BackColor = Color.DimGray
                    Me.PreviousButton.Enabled = False
                End If

                If Not Me.NextButton.Enabled Then
                    Me.NextButton.BackColor = Color.SteelBlue
                    Me.NextButton.Enabled = True
                End If
            End If
            ' Runs even when the page does not change, so the radio and range handlers can use
            ' this call to refresh the view.
            Me.tmpCad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_PRINTING)
        End If
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles NextButton.Click
        'Increments the page to be previewed
        If Me.AllDocumentsRadio.Checked OrElse Not (Me._codePage.Count <= 0 Or Me.PageRangeTextBox.BackColor = Me.select_color) Then
            Dim condition As Boolean
            'Increase counter if it is less than the total number of pages
            If Me.AllDocumentsRadio.Checked Then
                condition = Me.pagina_attuale + 1 < Me.pages.Count
            Else
                condition = Me.pagina_attuale + 1 < Me._codePage.Count
            End If

            If condition Then
                Me.pagina_attuale += 1
                If Me.AllDocumentsRadio.Checked Then
                    If Me.pages.Item(Me.pagina_attuale) IsNot Me.tmpCadObjs Then
                        Me.tmpCad.ImportObjects(Me.pages.Item(Me.pagina_attuale), False)
                        Me.tmpCadObjs = Me.pages.Item(Me.pagina_attuale)
                    End If
                Else
                    If Me.pages.Item(Me._codePage.ElementAtOrDefault(Me.pagina_attuale)) IsNot Me.tmpCadObjs Then
                        Me.tmpCad.ImportObjects(Me.pages.Item(Me._codePage.ElementAtOrDefault(Me.pagina_attuale)), False)
                        Me.tmpCadObjs = Me.pages.Item(Me._codePage.ElementAtOrDefault(Me.pagina_attuale))
                    End If
                    Me.tmpCad.ImportObjects(Me.pages.Item(Me._codePage.ElementAtOrDefault(Me.pagina_attuale)), False)
                End If
                Me.tmpCad.DrawAll()

                Me.UpdatePageCounter()

                If Me.AllDocumentsRadio.Checked Then
                    condition = Me.pagina_attuale = Me.pages.Count - 1
                Else
                    condition = Me.pagina_attuale = Me._codePage.Count - 1
                End If

                If condition Then
                    Me.NextButton.BackColor = Color.DimGray
                    Me.NextButton.Enabled = False
                End If

                If Not Me.PreviousButton.Enabled Then
                    Me.PreviousButton.BackColor = Color.SteelBlue
                    Me.PreviousButton.Enabled = True
                End If
            End If
            Me.tmpCad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_PRINTING)
        End If
    End Sub

    Private Sub UpdatePageCounter()
        If Me.AllDocumentsRadio.Checked Then
            ' Shows the position and the list length; in range mode it also shows the one-based
            ' drawing page the position maps to.
            Me.PageCounterLabel.Text = (Me.pagina_attuale + 1).ToString() & ResourceStrings.GetString(2719) & Me.pages.Count.ToString()
            Return
        End If
        Me.PageCounterLabel.Text = (Me.pagina_attuale + 1).ToString() & ResourceStrings.GetString(2719) & Me._codePage.Count.ToString() & ResourceStrings.GetString(2787) & (Me._codePage.ElementAtOrDefault(Me.pagina_attuale) + 1).ToString() & ResourceStrings.GetString(2784)
    End Sub

    Private Sub mainSplitContainerPanel2_Resize(sender As Object, e As EventArgs) Handles MainSplit.Panel2.Resize
        ' Load positions the buttons once in every case; later resizes reposition them only when
        ' page lists exist.
        If Me.pages IsNot Nothing AndAlso Me.pages.Count >= 1 Then
            Me.PositionNavigationButtons()
        End If
    End Sub

    ''' <summary>
    ''' Places the page navigation buttons and the page counter in the preview panel
    ''' </summary>
    Private Sub PositionNavigationButtons()
        Me.PreviousButton.Left = 20
        Me.NextButton.Left = Me.MainSplit.Panel2.Width - 20 - Me.NextButton.Width
        Me.PreviousButton.Top = CInt(Me.MainSplit.Panel2.Height * 0.5 - Me.PreviousButton.Height * 0.5)
        Me.NextButton.Top = CInt(Me.MainSplit.Panel2.Height * 0.5 - Me.NextButton.Height * 0.5)
        Me.PageCounterLabel.Left = CInt(Me.MainSplit.Panel2.Width * 0.5 - Me.PageCounterLabel.Width * 0.5)
        Me.PageCounterLabel.Top = Me.MainSplit.Panel2.Height - Me.PageCounterLabel.Height - 20
    End Sub

    Private Sub rbInsiemiChecked(sender As Object, e As EventArgs) Handles PageRangeRadio.CheckedChanged
        'checking the status of the radio button to enable the page range
        If Me.isLoaded Then
            If Me.PageRangeRadio.Checked Then
                Me.PageRangeTextBox.Enabled = True
                Me.HelpPictureBox.Enabled = True
                Me.HelpPictureBox.Image = My.Resources.selectAll
                ' The two radio buttons sit in different containers, so Windows Forms does not
                ' make them exclusive; each handler unchecks the other.
                Me.AllDocumentsRadio.Checked = False

                If Me.modalita Then
                    ' Setting the index to 1 and calling btnPrev_Click moves back to the first
                    ' page of the current list. That single call reimports and redraws the page
                    ' and refreshes the counter and the button states.
                    Me.pagina_attuale = 1
                    Me.btnPrev_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub rbPagineChecked(sender As Object, e As EventArgs) Handles AllDocumentsRadio.CheckedChanged
        If Me.isLoaded Then
            If Me.AllDocumentsRadio.Checked Then
                Me.PageRangeRadio.Checked = False
                Me.PageRangeTextBox.Enabled = False
                Me.HelpPictureBox.Enabled = False
                Me.HelpPictureBox.Image = My.Resources.Unselect

                If Me.modalita Then
                    Me.pagina_attuale = 1
                    Me.btnPrev_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Coordinates are in the form's client space; the hint appears 30 px below the mouse.
    ''' </summary>
    Private Sub HelpPictureBox_MouseHover(sender As Object, e As EventArgs) Handles HelpPictureBox.MouseHover
        'shows the page range hint below the mouse position
        Dim pt As Point = Me.PointToClient(Control.MousePosition)
        Me.HintToolTip.Show(Me.lbl_dict(18), Me, pt.X, pt.Y + 30)
    End Sub

    Private Sub HelpPictureBox_MouseLeave(sender As Object, e As EventArgs) Handles HelpPictureBox.MouseLeave
        Me.HintToolTip.Hide(Me)
    End Sub

    Private Sub PageRangeTextChanged(sender As Object, e As EventArgs) Handles PageRangeTextBox.TextChanged
        Dim range As String
        Dim valid As Boolean
        If Me.isLoaded Then
            range = Regex.Replace(Me.PageRangeTextBox.Text, ResourceStrings.GetString(2790), "")
            ' Characters matched by the first pattern are removed, then the rest must match
            ' pageRangePattern. Empty text skips the pattern check and is rejected by ValidatePageRange,
            ' so an empty range blocks printing.
            If Me.PageRangeTextBox.Text.Length <> 0 AndAlso Not Regex.IsMatch(range, Me.pageRangePattern) Then
                valid = False
            Else
                valid = Me.ValidatePageRange(range)
            End If
            If valid Then
                Me.PageRangeTextBox.BackColor = Color.FromKnownColor(KnownColor.Window)
                If Me.modalita Then
                    Me.pagina_attuale = 1
                    Me.btnPrev_Click(Nothing, Nothing)
                End If
            Else
                Me.PageRangeTextBox.BackColor = Me.select_color
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the page queue from the page range text
    ''' </summary>
    Private Function ValidatePageRange(value As String) As Boolean
        Dim parts As String()
        Dim i As Integer
        Dim part As String

        ' The queue is cleared before parsing, so a rejected text leaves a partial queue behind.
        ' The rejection colour set by the caller keeps printing and navigation from using it.
        Me._codePage.Clear()
        ' Parts keep their typed order and duplicates are kept, so the same page can be queued
        ' twice. An empty part, as from a trailing separator, fails in ParseSinglePage.
        parts = value.Split(New String() {ResourceStrings.GetString(2810)}, StringSplitOptions.None)
        For i = 0 To parts.Length - 1
            part = parts(i)
            If part.Contains(ResourceStrings.GetString(2800)) Then
                If Not Me.ParseRange(Regex.Replace(part, ResourceStrings.GetString(2808), "")) Then
                    Return False
                End If
            ElseIf Not Me.ParseSinglePage(part) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds to the page queue the pages of a range
    ''' </summary>
    Private Function ParseRange(value As String) As Boolean
        Dim first As Short
        Dim last As Short
        Dim stepValue As Short
        Dim index As Short
        Dim parts As String() = value.Split(New String() {ResourceStrings.GetString(2756)}, StringSplitOptions.None)

        If parts.Length <> 2 Then Return False
        If Not Short.TryParse(parts(0), first) Then Return False
        If Not Short.TryParse(parts(1), last) Then Return False
        ' Page numbers are one-based. 0 and numbers above the page count are rejected, and text
        ' that is not a Short already failed TryParse above.
        If first = 0 OrElse last = 0 OrElse first > Me.pages.Count OrElse last > Me.pages.Count Then Return False

        stepValue = 1
        ' A reversed range is queued backwards: 5 to 3 queues indexes 4, 3, 2.
        If last < first Then
            stepValue = -1
        End If
        For index = CShort(first - 1) To CShort(last - 1) Step stepValue
            Me._codePage.Enqueue(index)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds a single page to the page queue
    ''' </summary>
    Private Function ParseSinglePage(value As String) As Boolean
        Dim page As Short
        If Short.TryParse(value, page) Then
            ' Same one-based rule as ParseRange: page 3 is queued as index 2.
            If page <> 0 AndAlso page <= Me.pages.Count Then
                Me._codePage.Enqueue(CShort(page - 1))
                Return True
            End If
        End If
        Return False
    End Function

    Private Sub PageRangeEnabledChanged(sender As Object, e As EventArgs) Handles PageRangeTextBox.EnabledChanged
        If Me.isLoaded Then
            If Not Me.PageRangeTextBox.Enabled Then
                ' A disabled box is never left marked, so it cannot block printing.
                Me.PageRangeTextBox.BackColor = Color.FromKnownColor(KnownColor.Window)
                Return
            End If
            ' Re-enabling revalidates the current text, so the queue and the colour match it
            ' again.
            Me.PageRangeTextChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub cboPosizioneDisegnoChiusoEsc(sender As Object, e As EventArgs) Handles PositionComboBox.SelectedIndexChanged
        If Me.isLoaded Then
            Dim index As Integer = Me.PositionComboBox.SelectedIndex
            If index = 1 Then
                Me.setting.DrawPositioning = PrintValues.DrawingPosition.STANDARD
                Me.tmpCad.PrintDrawingPosition = PrintValues.DrawingPosition.STANDARD
            Else
                Me.setting.DrawPositioning = PrintValues.DrawingPosition.CENTER
                Me.tmpCad.PrintDrawingPosition = PrintValues.DrawingPosition.CENTER
            End If
            'Forces the canvas to redraw to see changes
            Me.tmpCad.Zoom(DirectCAD.CmdViewing.VIEW_ZOOM_PRINTING)
        End If
    End Sub

#End Region

End Class
