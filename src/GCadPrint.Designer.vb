<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GCadPrint
    Inherits System.Windows.Forms.Form

    'Form override dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GCadPrint))
        Me.CanvasPanel = New System.Windows.Forms.Panel()
        Me.MainSplit = New System.Windows.Forms.SplitContainer()
        Me.LabelPreviewNote = New System.Windows.Forms.Label()
        Me.ModeGroup = New System.Windows.Forms.GroupBox()
        Me.ModeLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.AllDocumentsFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.AllDocumentsRadio = New System.Windows.Forms.RadioButton()
        Me.PageRangeLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PageRangeRadio = New System.Windows.Forms.RadioButton()
        Me.PageRangeTextBox = New System.Windows.Forms.TextBox()
        Me.HelpPictureBox = New System.Windows.Forms.PictureBox()
        Me.SettingsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelPrinter = New System.Windows.Forms.Label()
        Me.LabelPaperSize = New System.Windows.Forms.Label()
        Me.PrinterComboBox = New System.Windows.Forms.ComboBox()
        Me.LabelLanguage = New System.Windows.Forms.Label()
        Me.LabelCopies = New System.Windows.Forms.Label()
        Me.CopiesFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.CopiesTextBox = New System.Windows.Forms.TextBox()
        Me.PageSetupButton = New System.Windows.Forms.Button()
        Me.PrinterGroup = New System.Windows.Forms.GroupBox()
        Me.OptionsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PositionComboBox = New System.Windows.Forms.ComboBox()
        Me.LabelPositioning = New System.Windows.Forms.Label()
        Me.LabelMeasureUnit = New System.Windows.Forms.Label()
        Me.MeasureUnitComboBox = New System.Windows.Forms.ComboBox()
        Me.LabelMeasure = New System.Windows.Forms.Label()
        Me.LabelScale = New System.Windows.Forms.Label()
        Me.ConversionTextBox = New System.Windows.Forms.TextBox()
        Me.LabelZoomUnit = New System.Windows.Forms.Label()
        Me.ScaleFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelScaleUnit = New System.Windows.Forms.Label()
        Me.ScaleTextBox = New System.Windows.Forms.TextBox()
        Me.ZoomFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.ZoomComboBox = New System.Windows.Forms.ComboBox()
        Me.ZoomTextBox = New System.Windows.Forms.TextBox()
        Me.LabelPercent = New System.Windows.Forms.Label()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.PreviousButton = New System.Windows.Forms.Button()
        Me.PreviewCanvas = New Dormeto.xDirectCad.Canvas()
        Me.PageCounterLabel = New System.Windows.Forms.Label()
        Me.HintToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.MainSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplit.Panel1.SuspendLayout()
        Me.MainSplit.Panel2.SuspendLayout()
        Me.MainSplit.SuspendLayout()
        Me.ModeGroup.SuspendLayout()
        Me.ModeLayout.SuspendLayout()
        Me.AllDocumentsFlow.SuspendLayout()
        Me.PageRangeLayout.SuspendLayout()
        CType(Me.HelpPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SettingsLayout.SuspendLayout()
        Me.CopiesFlow.SuspendLayout()
        Me.PrinterGroup.SuspendLayout()
        Me.OptionsLayout.SuspendLayout()
        Me.ScaleFlow.SuspendLayout()
        Me.ZoomFlow.SuspendLayout()
        Me.SuspendLayout()
        '
        'CanvasPanel
        '
        Me.CanvasPanel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CanvasPanel.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CanvasPanel.Location = New System.Drawing.Point(240, 164)
        Me.CanvasPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CanvasPanel.Name = "CanvasPanel"
        Me.CanvasPanel.Size = New System.Drawing.Size(299, 423)
        Me.CanvasPanel.TabIndex = 4
        '
        'MainSplit
        '
        Me.MainSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplit.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.MainSplit.IsSplitterFixed = True
        Me.MainSplit.Location = New System.Drawing.Point(12, 12)
        Me.MainSplit.Margin = New System.Windows.Forms.Padding(12)
        Me.MainSplit.Name = "MainSplit"
        '
        'MainSplit.Panel1
        '
        Me.MainSplit.Panel1.Controls.Add(Me.LabelPreviewNote)
        Me.MainSplit.Panel1.Controls.Add(Me.ModeGroup)
        Me.MainSplit.Panel1.Controls.Add(Me.SettingsLayout)
        Me.MainSplit.Panel1.Controls.Add(Me.PrintButton)
        Me.MainSplit.Panel1.Controls.Add(Me.PrinterGroup)
        Me.MainSplit.Panel1MinSize = 200
        '
        'MainSplit.Panel2
        '
        Me.MainSplit.Panel2.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.MainSplit.Panel2.Controls.Add(Me.NextButton)
        Me.MainSplit.Panel2.Controls.Add(Me.PreviousButton)
        Me.MainSplit.Panel2.Controls.Add(Me.PreviewCanvas)
        Me.MainSplit.Panel2.Controls.Add(Me.PageCounterLabel)
        Me.MainSplit.Panel2.Controls.Add(Me.CanvasPanel)
        Me.MainSplit.Panel2MinSize = 300
        Me.MainSplit.Size = New System.Drawing.Size(1167, 762)
        Me.MainSplit.SplitterDistance = 414
        Me.MainSplit.SplitterWidth = 5
        Me.MainSplit.TabIndex = 6
        '
        'LabelPreviewNote
        '
        Me.LabelPreviewNote.AutoSize = True
        Me.LabelPreviewNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPreviewNote.ForeColor = System.Drawing.SystemColors.GrayText
        Me.LabelPreviewNote.Location = New System.Drawing.Point(168, 472)
        Me.LabelPreviewNote.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPreviewNote.Name = "LabelPreviewNote"
        Me.LabelPreviewNote.Size = New System.Drawing.Size(65, 13)
        Me.LabelPreviewNote.TabIndex = 12
        Me.LabelPreviewNote.Text = "lblRotazione"
        Me.LabelPreviewNote.Visible = False
        '
        'ModeGroup
        '
        Me.ModeGroup.Controls.Add(Me.ModeLayout)
        Me.ModeGroup.Location = New System.Drawing.Point(10, 105)
        Me.ModeGroup.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ModeGroup.Name = "ModeGroup"
        Me.ModeGroup.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ModeGroup.Size = New System.Drawing.Size(400, 114)
        Me.ModeGroup.TabIndex = 11
        Me.ModeGroup.TabStop = False
        Me.ModeGroup.Text = "LAYOUT"
        '
        'ModeLayout
        '
        Me.ModeLayout.ColumnCount = 1
        Me.ModeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ModeLayout.Controls.Add(Me.AllDocumentsFlow, 0, 0)
        Me.ModeLayout.Controls.Add(Me.PageRangeLayout, 0, 1)
        Me.ModeLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModeLayout.Location = New System.Drawing.Point(4, 19)
        Me.ModeLayout.Margin = New System.Windows.Forms.Padding(6, 3, 4, 3)
        Me.ModeLayout.Name = "ModeLayout"
        Me.ModeLayout.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.ModeLayout.RowCount = 2
        Me.ModeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ModeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ModeLayout.Size = New System.Drawing.Size(392, 92)
        Me.ModeLayout.TabIndex = 0
        '
        'AllDocumentsFlow
        '
        Me.AllDocumentsFlow.Controls.Add(Me.AllDocumentsRadio)
        Me.AllDocumentsFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AllDocumentsFlow.Location = New System.Drawing.Point(10, 3)
        Me.AllDocumentsFlow.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.AllDocumentsFlow.Name = "AllDocumentsFlow"
        Me.AllDocumentsFlow.Size = New System.Drawing.Size(378, 30)
        Me.AllDocumentsFlow.TabIndex = 12
        '
        'AllDocumentsRadio
        '
        Me.AllDocumentsRadio.AutoSize = True
        Me.AllDocumentsRadio.Checked = True
        Me.AllDocumentsRadio.Location = New System.Drawing.Point(4, 3)
        Me.AllDocumentsRadio.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.AllDocumentsRadio.Name = "AllDocumentsRadio"
        Me.AllDocumentsRadio.Size = New System.Drawing.Size(39, 19)
        Me.AllDocumentsRadio.TabIndex = 0
        Me.AllDocumentsRadio.TabStop = True
        Me.AllDocumentsRadio.Text = "Pag"
        Me.AllDocumentsRadio.UseVisualStyleBackColor = True
        '
        'PageRangeLayout
        '
        Me.PageRangeLayout.ColumnCount = 3
        Me.PageRangeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.PageRangeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PageRangeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.PageRangeLayout.Controls.Add(Me.PageRangeRadio, 0, 0)
        Me.PageRangeLayout.Controls.Add(Me.PageRangeTextBox, 1, 0)
        Me.PageRangeLayout.Controls.Add(Me.HelpPictureBox, 2, 0)
        Me.PageRangeLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageRangeLayout.Location = New System.Drawing.Point(10, 39)
        Me.PageRangeLayout.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PageRangeLayout.Name = "PageRangeLayout"
        Me.PageRangeLayout.RowCount = 1
        Me.PageRangeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PageRangeLayout.Size = New System.Drawing.Size(378, 50)
        Me.PageRangeLayout.TabIndex = 13
        '
        'PageRangeRadio
        '
        Me.PageRangeRadio.AutoSize = True
        Me.PageRangeRadio.Enabled = False
        Me.PageRangeRadio.Location = New System.Drawing.Point(4, 3)
        Me.PageRangeRadio.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PageRangeRadio.Name = "PageRangeRadio"
        Me.PageRangeRadio.Size = New System.Drawing.Size(61, 19)
        Me.PageRangeRadio.TabIndex = 0
        Me.PageRangeRadio.TabStop = True
        Me.PageRangeRadio.Text = "Pag/"
        Me.PageRangeRadio.UseVisualStyleBackColor = True
        '
        'PageRangeTextBox
        '
        Me.PageRangeTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PageRangeTextBox.Enabled = False
        Me.PageRangeTextBox.Location = New System.Drawing.Point(73, 3)
        Me.PageRangeTextBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PageRangeTextBox.Name = "PageRangeTextBox"
        Me.PageRangeTextBox.Size = New System.Drawing.Size(266, 23)
        Me.PageRangeTextBox.TabIndex = 1
        '
        'HelpPictureBox
        '
        Me.HelpPictureBox.Image = CType(resources.GetObject(ResourceStrings.GetString(4547)), System.Drawing.Image)
        Me.HelpPictureBox.Location = New System.Drawing.Point(347, 6)
        Me.HelpPictureBox.Margin = New System.Windows.Forms.Padding(4, 6, 4, 3)
        Me.HelpPictureBox.Name = "HelpPictureBox"
        Me.HelpPictureBox.Size = New System.Drawing.Size(27, 20)
        Me.HelpPictureBox.TabIndex = 2
        Me.HelpPictureBox.TabStop = False
        '
        'SettingsLayout
        '
        Me.SettingsLayout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SettingsLayout.AutoSize = True
        Me.SettingsLayout.ColumnCount = 2
        Me.SettingsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.SettingsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.SettingsLayout.Controls.Add(Me.LabelPrinter, 0, 0)
        Me.SettingsLayout.Controls.Add(Me.LabelPaperSize, 1, 2)
        Me.SettingsLayout.Controls.Add(Me.PrinterComboBox, 1, 0)
        Me.SettingsLayout.Controls.Add(Me.LabelLanguage, 0, 2)
        Me.SettingsLayout.Controls.Add(Me.LabelCopies, 0, 1)
        Me.SettingsLayout.Controls.Add(Me.CopiesFlow, 1, 1)
        Me.SettingsLayout.Location = New System.Drawing.Point(10, 3)
        Me.SettingsLayout.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SettingsLayout.Name = "SettingsLayout"
        Me.SettingsLayout.RowCount = 3
        Me.SettingsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.SettingsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.SettingsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.SettingsLayout.Size = New System.Drawing.Size(406, 95)
        Me.SettingsLayout.TabIndex = 10
        '
        'LabelPrinter
        '
        Me.LabelPrinter.AutoSize = True
        Me.LabelPrinter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelPrinter.Location = New System.Drawing.Point(4, 0)
        Me.LabelPrinter.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPrinter.Name = "LabelPrinter"
        Me.LabelPrinter.Size = New System.Drawing.Size(46, 29)
        Me.LabelPrinter.TabIndex = 2
        Me.LabelPrinter.Text = ResourceStrings.GetString(1659)
        Me.LabelPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelPaperSize
        '
        Me.LabelPaperSize.AutoSize = True
        Me.LabelPaperSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelPaperSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPaperSize.Location = New System.Drawing.Point(58, 67)
        Me.LabelPaperSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPaperSize.Name = "LabelPaperSize"
        Me.LabelPaperSize.Size = New System.Drawing.Size(344, 28)
        Me.LabelPaperSize.TabIndex = 9
        Me.LabelPaperSize.Text = "Actual size"
        Me.LabelPaperSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PrinterComboBox
        '
        Me.PrinterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PrinterComboBox.FormattingEnabled = True
        Me.PrinterComboBox.Location = New System.Drawing.Point(58, 3)
        Me.PrinterComboBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PrinterComboBox.Name = "PrinterComboBox"
        Me.PrinterComboBox.Size = New System.Drawing.Size(266, 23)
        Me.PrinterComboBox.TabIndex = 3
        '
        'LabelLanguage
        '
        Me.LabelLanguage.AutoSize = True
        Me.LabelLanguage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelLanguage.Location = New System.Drawing.Point(4, 67)
        Me.LabelLanguage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLanguage.Name = "LabelLanguage"
        Me.LabelLanguage.Size = New System.Drawing.Size(46, 28)
        Me.LabelLanguage.TabIndex = 8
        Me.LabelLanguage.Text = ResourceStrings.GetString(7114)
        Me.LabelLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCopies
        '
        Me.LabelCopies.AutoSize = True
        Me.LabelCopies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCopies.Location = New System.Drawing.Point(4, 29)
        Me.LabelCopies.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCopies.Name = "LabelCopies"
        Me.LabelCopies.Size = New System.Drawing.Size(46, 38)
        Me.LabelCopies.TabIndex = 4
        Me.LabelCopies.Text = "Copies"
        Me.LabelCopies.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CopiesFlow
        '
        Me.CopiesFlow.Controls.Add(Me.CopiesTextBox)
        Me.CopiesFlow.Controls.Add(Me.PageSetupButton)
        Me.CopiesFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CopiesFlow.Location = New System.Drawing.Point(58, 32)
        Me.CopiesFlow.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CopiesFlow.Name = "CopiesFlow"
        Me.CopiesFlow.Size = New System.Drawing.Size(344, 32)
        Me.CopiesFlow.TabIndex = 5
        '
        'CopiesTextBox
        '
        Me.CopiesTextBox.Location = New System.Drawing.Point(4, 3)
        Me.CopiesTextBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CopiesTextBox.Name = "CopiesTextBox"
        Me.CopiesTextBox.Size = New System.Drawing.Size(46, 23)
        Me.CopiesTextBox.TabIndex = 5
        '
        'PageSetupButton
        '
        Me.PageSetupButton.AutoSize = True
        Me.PageSetupButton.FlatAppearance.BorderSize = 0
        Me.PageSetupButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PageSetupButton.ForeColor = System.Drawing.Color.Transparent
        Me.PageSetupButton.Location = New System.Drawing.Point(58, 3)
        Me.PageSetupButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PageSetupButton.Name = "PageSetupButton"
        Me.PageSetupButton.Size = New System.Drawing.Size(131, 28)
        Me.PageSetupButton.TabIndex = 6
        Me.PageSetupButton.Text = "Page Setup"
        Me.PageSetupButton.UseVisualStyleBackColor = False
        '
        'PrinterGroup
        '
        Me.PrinterGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrinterGroup.AutoSize = True
        Me.PrinterGroup.Controls.Add(Me.OptionsLayout)
        Me.PrinterGroup.Location = New System.Drawing.Point(10, 223)
        Me.PrinterGroup.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PrinterGroup.Name = "PrinterGroup"
        Me.PrinterGroup.Padding = New System.Windows.Forms.Padding(6)
        Me.PrinterGroup.Size = New System.Drawing.Size(401, 201)
        Me.PrinterGroup.TabIndex = 7
        Me.PrinterGroup.TabStop = False
        Me.PrinterGroup.Text = "PRINT PREVIEW"
        '
        'OptionsLayout
        '
        Me.OptionsLayout.ColumnCount = 2
        Me.OptionsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.OptionsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.OptionsLayout.Controls.Add(Me.PositionComboBox, 1, 4)
        Me.OptionsLayout.Controls.Add(Me.LabelPositioning, 0, 4)
        Me.OptionsLayout.Controls.Add(Me.LabelMeasureUnit, 0, 0)
        Me.OptionsLayout.Controls.Add(Me.MeasureUnitComboBox, 1, 0)
        Me.OptionsLayout.Controls.Add(Me.LabelMeasure, 0, 2)
        Me.OptionsLayout.Controls.Add(Me.LabelScale, 0, 1)
        Me.OptionsLayout.Controls.Add(Me.ConversionTextBox, 1, 1)
        Me.OptionsLayout.Controls.Add(Me.LabelZoomUnit, 0, 3)
        Me.OptionsLayout.Controls.Add(Me.ScaleFlow, 1, 2)
        Me.OptionsLayout.Controls.Add(Me.ZoomFlow, 1, 3)
        Me.OptionsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionsLayout.Location = New System.Drawing.Point(6, 22)
        Me.OptionsLayout.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.OptionsLayout.Name = "OptionsLayout"
        Me.OptionsLayout.RowCount = 5
        Me.OptionsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OptionsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OptionsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OptionsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OptionsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.OptionsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.OptionsLayout.Size = New System.Drawing.Size(389, 173)
        Me.OptionsLayout.TabIndex = 11
        '
        'PositionComboBox
        '
        Me.PositionComboBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.PositionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PositionComboBox.FormattingEnabled = True
        Me.PositionComboBox.Location = New System.Drawing.Point(91, 143)
        Me.PositionComboBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PositionComboBox.Name = "PositionComboBox"
        Me.PositionComboBox.Size = New System.Drawing.Size(198, 23)
        Me.PositionComboBox.TabIndex = 13
        '
        'LabelPositioning
        '
        Me.LabelPositioning.AutoSize = True
        Me.LabelPositioning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelPositioning.Location = New System.Drawing.Point(4, 136)
        Me.LabelPositioning.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPositioning.Name = "LabelPositioning"
        Me.LabelPositioning.Size = New System.Drawing.Size(79, 37)
        Me.LabelPositioning.TabIndex = 11
        Me.LabelPositioning.Text = ResourceStrings.GetString(4695)
        Me.LabelPositioning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelMeasureUnit
        '
        Me.LabelMeasureUnit.AutoSize = True
        Me.LabelMeasureUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMeasureUnit.Location = New System.Drawing.Point(4, 0)
        Me.LabelMeasureUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMeasureUnit.Name = "LabelMeasureUnit"
        Me.LabelMeasureUnit.Size = New System.Drawing.Size(79, 29)
        Me.LabelMeasureUnit.TabIndex = 1
        Me.LabelMeasureUnit.Text = "Layout"
        Me.LabelMeasureUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MeasureUnitComboBox
        '
        Me.MeasureUnitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MeasureUnitComboBox.FormattingEnabled = True
        Me.MeasureUnitComboBox.Location = New System.Drawing.Point(91, 3)
        Me.MeasureUnitComboBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MeasureUnitComboBox.Name = "MeasureUnitComboBox"
        Me.MeasureUnitComboBox.Size = New System.Drawing.Size(198, 23)
        Me.MeasureUnitComboBox.TabIndex = 0
        '
        'LabelMeasure
        '
        Me.LabelMeasure.AutoSize = True
        Me.LabelMeasure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMeasure.Location = New System.Drawing.Point(4, 58)
        Me.LabelMeasure.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMeasure.Name = "LabelMeasure"
        Me.LabelMeasure.Size = New System.Drawing.Size(79, 37)
        Me.LabelMeasure.TabIndex = 8
        Me.LabelMeasure.Text = ResourceStrings.GetString(6774)
        Me.LabelMeasure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelScale
        '
        Me.LabelScale.AutoSize = True
        Me.LabelScale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelScale.Location = New System.Drawing.Point(4, 29)
        Me.LabelScale.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelScale.Name = "LabelScale"
        Me.LabelScale.Size = New System.Drawing.Size(79, 29)
        Me.LabelScale.TabIndex = 7
        Me.LabelScale.Text = ResourceStrings.GetString(6438)
        Me.LabelScale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ConversionTextBox
        '
        Me.ConversionTextBox.Enabled = False
        Me.ConversionTextBox.Location = New System.Drawing.Point(91, 32)
        Me.ConversionTextBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ConversionTextBox.Name = "ConversionTextBox"
        Me.ConversionTextBox.Size = New System.Drawing.Size(107, 23)
        Me.ConversionTextBox.TabIndex = 6
        '
        'LabelZoomUnit
        '
        Me.LabelZoomUnit.AutoSize = True
        Me.LabelZoomUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelZoomUnit.Location = New System.Drawing.Point(4, 95)
        Me.LabelZoomUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelZoomUnit.Name = "LabelZoomUnit"
        Me.LabelZoomUnit.Size = New System.Drawing.Size(79, 41)
        Me.LabelZoomUnit.TabIndex = 2
        Me.LabelZoomUnit.Text = "Orientation"
        Me.LabelZoomUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ScaleFlow
        '
        Me.ScaleFlow.Controls.Add(Me.LabelScaleUnit)
        Me.ScaleFlow.Controls.Add(Me.ScaleTextBox)
        Me.ScaleFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScaleFlow.Location = New System.Drawing.Point(91, 61)
        Me.ScaleFlow.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ScaleFlow.Name = "ScaleFlow"
        Me.ScaleFlow.Size = New System.Drawing.Size(294, 31)
        Me.ScaleFlow.TabIndex = 9
        '
        'LabelScaleUnit
        '
        Me.LabelScaleUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelScaleUnit.AutoSize = True
        Me.LabelScaleUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelScaleUnit.Location = New System.Drawing.Point(4, 0)
        Me.LabelScaleUnit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelScaleUnit.Name = "LabelScaleUnit"
        Me.LabelScaleUnit.Size = New System.Drawing.Size(26, 29)
        Me.LabelScaleUnit.TabIndex = 9
        Me.LabelScaleUnit.Text = "A"
        Me.LabelScaleUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ScaleTextBox
        '
        Me.ScaleTextBox.Location = New System.Drawing.Point(38, 3)
        Me.ScaleTextBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ScaleTextBox.Name = "ScaleTextBox"
        Me.ScaleTextBox.Size = New System.Drawing.Size(96, 23)
        Me.ScaleTextBox.TabIndex = 10
        '
        'ZoomFlow
        '
        Me.ZoomFlow.Controls.Add(Me.ZoomComboBox)
        Me.ZoomFlow.Controls.Add(Me.ZoomTextBox)
        Me.ZoomFlow.Controls.Add(Me.LabelPercent)
        Me.ZoomFlow.Location = New System.Drawing.Point(91, 98)
        Me.ZoomFlow.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ZoomFlow.Name = "ZoomFlow"
        Me.ZoomFlow.Size = New System.Drawing.Size(217, 35)
        Me.ZoomFlow.TabIndex = 10
        '
        'ZoomComboBox
        '
        Me.ZoomComboBox.DropDownHeight = 130
        Me.ZoomComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZoomComboBox.FormattingEnabled = True
        Me.ZoomComboBox.IntegralHeight = False
        Me.ZoomComboBox.Location = New System.Drawing.Point(4, 3)
        Me.ZoomComboBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ZoomComboBox.Name = "ZoomComboBox"
        Me.ZoomComboBox.Size = New System.Drawing.Size(84, 23)
        Me.ZoomComboBox.TabIndex = 3
        '
        'ZoomTextBox
        '
        Me.ZoomTextBox.Enabled = False
        Me.ZoomTextBox.Location = New System.Drawing.Point(96, 3)
        Me.ZoomTextBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ZoomTextBox.Name = "ZoomTextBox"
        Me.ZoomTextBox.Size = New System.Drawing.Size(80, 23)
        Me.ZoomTextBox.TabIndex = 4
        '
        'LabelPercent
        '
        Me.LabelPercent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelPercent.AutoSize = True
        Me.LabelPercent.Location = New System.Drawing.Point(184, 0)
        Me.LabelPercent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPercent.Name = "LabelPercent"
        Me.LabelPercent.Size = New System.Drawing.Size(17, 29)
        Me.LabelPercent.TabIndex = 5
        Me.LabelPercent.Text = ResourceStrings.GetString(5755)
        Me.LabelPercent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintButton
        '
        Me.PrintButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PrintButton.FlatAppearance.BorderSize = 0
        Me.PrintButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PrintButton.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PrintButton.Location = New System.Drawing.Point(127, 435)
        Me.PrintButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(162, 27)
        Me.PrintButton.TabIndex = 1
        Me.PrintButton.Text = "PRINT"
        Me.PrintButton.UseVisualStyleBackColor = False
        '
        'NextButton
        '
        Me.NextButton.BackColor = System.Drawing.Color.SteelBlue
        Me.NextButton.FlatAppearance.BorderSize = 0
        Me.NextButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NextButton.Font = New System.Drawing.Font("Webdings", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextButton.ForeColor = System.Drawing.Color.White
        Me.NextButton.Location = New System.Drawing.Point(614, 354)
        Me.NextButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(42, 42)
        Me.NextButton.TabIndex = 13
        Me.NextButton.Text = ResourceStrings.GetString(6688)
        Me.NextButton.UseVisualStyleBackColor = False
        Me.NextButton.Visible = False
        '
        'PreviousButton
        '
        Me.PreviousButton.BackColor = System.Drawing.Color.DimGray
        Me.PreviousButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PreviousButton.Enabled = False
        Me.PreviousButton.FlatAppearance.BorderSize = 0
        Me.PreviousButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PreviousButton.Font = New System.Drawing.Font("Webdings", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PreviousButton.ForeColor = System.Drawing.Color.White
        Me.PreviousButton.Location = New System.Drawing.Point(46, 344)
        Me.PreviousButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PreviousButton.Name = "PreviousButton"
        Me.PreviousButton.Size = New System.Drawing.Size(42, 42)
        Me.PreviousButton.TabIndex = 12
        Me.PreviousButton.Text = ResourceStrings.GetString(6717)
        Me.PreviousButton.UseVisualStyleBackColor = False
        Me.PreviousButton.Visible = False
        '
        'PreviewCanvas
        '
        Me.PreviewCanvas.AllowMouseFunct = True
        Me.PreviewCanvas.AngleDistance = ": 0.00g  Dist:0.00cm"
        Me.PreviewCanvas.BackColor = System.Drawing.Color.White
        Me.PreviewCanvas.Cursor = System.Windows.Forms.Cursors.Cross
        Me.PreviewCanvas.DrawColor = System.Drawing.Color.Black
        Me.PreviewCanvas.DrawSmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        Me.PreviewCanvas.DrawStyle = 0
        Me.PreviewCanvas.ForeColor = System.Drawing.Color.Black
        Me.PreviewCanvas.GuideLines = False
        Me.PreviewCanvas.License = ""
        Me.PreviewCanvas.Location = New System.Drawing.Point(132, 74)
        Me.PreviewCanvas.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.PreviewCanvas.Name = "PreviewCanvas"
        Me.PreviewCanvas.Size = New System.Drawing.Size(328, 423)
        Me.PreviewCanvas.TabIndex = 5
        Me.PreviewCanvas.Trial = False
        Me.PreviewCanvas.ZoomRWindow = False
        '
        'PageCounterLabel
        '
        Me.PageCounterLabel.AutoSize = True
        Me.PageCounterLabel.BackColor = System.Drawing.Color.White
        Me.PageCounterLabel.Location = New System.Drawing.Point(310, 697)
        Me.PageCounterLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PageCounterLabel.MinimumSize = New System.Drawing.Size(58, 12)
        Me.PageCounterLabel.Name = "PageCounterLabel"
        Me.PageCounterLabel.Size = New System.Drawing.Size(58, 15)
        Me.PageCounterLabel.TabIndex = 14
        Me.PageCounterLabel.Text = "Printable "
        Me.PageCounterLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PageCounterLabel.Visible = False
        '
        'GCadPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1191, 786)
        Me.Controls.Add(Me.MainSplit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimumSize = New System.Drawing.Size(1192, 825)
        Me.Name = "GCadPrint"
        Me.Padding = New System.Windows.Forms.Padding(12)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GCadPrint"
        Me.MainSplit.Panel1.ResumeLayout(False)
        Me.MainSplit.Panel1.PerformLayout()
        Me.MainSplit.Panel2.ResumeLayout(False)
        Me.MainSplit.Panel2.PerformLayout()
        CType(Me.MainSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplit.ResumeLayout(False)
        Me.ModeGroup.ResumeLayout(False)
        Me.ModeLayout.ResumeLayout(False)
        Me.AllDocumentsFlow.ResumeLayout(False)
        Me.AllDocumentsFlow.PerformLayout()
        Me.PageRangeLayout.ResumeLayout(False)
        Me.PageRangeLayout.PerformLayout()
        CType(Me.HelpPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SettingsLayout.ResumeLayout(False)
        Me.SettingsLayout.PerformLayout()
        Me.CopiesFlow.ResumeLayout(False)
        Me.CopiesFlow.PerformLayout()
        Me.PrinterGroup.ResumeLayout(False)
        Me.OptionsLayout.ResumeLayout(False)
        Me.OptionsLayout.PerformLayout()
        Me.ScaleFlow.ResumeLayout(False)
        Me.ScaleFlow.PerformLayout()
        Me.ZoomFlow.ResumeLayout(False)
        Me.ZoomFlow.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CanvasPanel As System.Windows.Forms.Panel
    Friend WithEvents MainSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents PrinterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPrinter As System.Windows.Forms.Label
    Friend WithEvents CopiesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelCopies As System.Windows.Forms.Label
    Friend WithEvents PageSetupButton As System.Windows.Forms.Button
    Friend WithEvents PrinterGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LabelMeasureUnit As System.Windows.Forms.Label
    Friend WithEvents MeasureUnitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ZoomComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LabelZoomUnit As System.Windows.Forms.Label
    Friend WithEvents LabelPercent As System.Windows.Forms.Label
    Friend WithEvents ZoomTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelScale As System.Windows.Forms.Label
    Friend WithEvents ConversionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PreviewCanvas As Dormeto.xDirectCad.Canvas
    Friend WithEvents ScaleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelScaleUnit As System.Windows.Forms.Label
    Friend WithEvents LabelLanguage As System.Windows.Forms.Label
    Friend WithEvents LabelPaperSize As System.Windows.Forms.Label
    Friend WithEvents SettingsLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CopiesFlow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents OptionsLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelMeasure As System.Windows.Forms.Label
    Friend WithEvents ScaleFlow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ZoomFlow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PreviousButton As System.Windows.Forms.Button
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents PageCounterLabel As System.Windows.Forms.Label
    Friend WithEvents ModeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ModeLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents AllDocumentsRadio As System.Windows.Forms.RadioButton
    Friend WithEvents AllDocumentsFlow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PageRangeLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PageRangeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents PageRangeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HintToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents HelpPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents LabelPreviewNote As System.Windows.Forms.Label
    Friend WithEvents PositionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPositioning As System.Windows.Forms.Label
End Class
