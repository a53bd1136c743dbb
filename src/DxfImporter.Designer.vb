Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DxfImporter
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Frame1 = New System.Windows.Forms.GroupBox()
        FiltroC = New System.Windows.Forms.CheckBox()
        _Text1_9 = New System.Windows.Forms.TextBox()
        _Text1_8 = New System.Windows.Forms.TextBox()
        _Text1_7 = New System.Windows.Forms.TextBox()
        _Text1_6 = New System.Windows.Forms.TextBox()
        _Text1_5 = New System.Windows.Forms.TextBox()
        _Text1_4 = New System.Windows.Forms.TextBox()
        List1 = New System.Windows.Forms.CheckedListBox()
        _Text1_3 = New System.Windows.Forms.TextBox()
        _Text1_2 = New System.Windows.Forms.TextBox()
        _Text1_1 = New System.Windows.Forms.TextBox()
        _Text1_0 = New System.Windows.Forms.TextBox()
        _Label1_14 = New System.Windows.Forms.Label()
        _Label1_9 = New System.Windows.Forms.Label()
        _Label1_13 = New System.Windows.Forms.Label()
        _Label1_12 = New System.Windows.Forms.Label()
        _Label1_11 = New System.Windows.Forms.Label()
        _Label1_10 = New System.Windows.Forms.Label()
        _Label1_8 = New System.Windows.Forms.Label()
        _Label1_7 = New System.Windows.Forms.Label()
        _Label1_6 = New System.Windows.Forms.Label()
        Line1 = New System.Windows.Forms.Label()
        _Label1_5 = New System.Windows.Forms.Label()
        _Label1_4 = New System.Windows.Forms.Label()
        _Label1_3 = New System.Windows.Forms.Label()
        _Label1_2 = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        _Label1_0 = New System.Windows.Forms.Label()
        _Text1_10 = New System.Windows.Forms.TextBox()
        Command2 = New System.Windows.Forms.Button()
        Command1 = New System.Windows.Forms.Button()
        _Label1_15 = New System.Windows.Forms.Label()
        Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Frame1.BackColor = System.Drawing.SystemColors.Control
        Frame1.Controls.Add(FiltroC)
        Frame1.Controls.Add(_Text1_9)
        Frame1.Controls.Add(_Text1_8)
        Frame1.Controls.Add(_Text1_7)
        Frame1.Controls.Add(_Text1_6)
        Frame1.Controls.Add(_Text1_5)
        Frame1.Controls.Add(_Text1_4)
        Frame1.Controls.Add(List1)
        Frame1.Controls.Add(_Text1_3)
        Frame1.Controls.Add(_Text1_2)
        Frame1.Controls.Add(_Text1_1)
        Frame1.Controls.Add(_Text1_0)
        Frame1.Controls.Add(_Label1_14)
        Frame1.Controls.Add(_Label1_9)
        Frame1.Controls.Add(_Label1_13)
        Frame1.Controls.Add(_Label1_12)
        Frame1.Controls.Add(_Label1_11)
        Frame1.Controls.Add(_Label1_10)
        Frame1.Controls.Add(_Label1_8)
        Frame1.Controls.Add(_Label1_7)
        Frame1.Controls.Add(_Label1_6)
        Frame1.Controls.Add(Line1)
        Frame1.Controls.Add(_Label1_5)
        Frame1.Controls.Add(_Label1_4)
        Frame1.Controls.Add(_Label1_3)
        Frame1.Controls.Add(_Label1_2)
        Frame1.Controls.Add(Label1)
        Frame1.Controls.Add(_Label1_0)
        Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Frame1.Location = New System.Drawing.Point(3, 3)
        Frame1.Name = "Frame1"
        Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame1.Size = New System.Drawing.Size(357, 317)
        Frame1.TabIndex = 1
        Frame1.TabStop = False
        '
        'FiltroC
        '
        FiltroC.BackColor = System.Drawing.SystemColors.Control
        FiltroC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        FiltroC.Cursor = System.Windows.Forms.Cursors.Default
        FiltroC.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        FiltroC.ForeColor = System.Drawing.SystemColors.ControlText
        FiltroC.Location = New System.Drawing.Point(8, 140)
        FiltroC.Name = "FiltroC"
        FiltroC.RightToLeft = System.Windows.Forms.RightToLeft.No
        FiltroC.Size = New System.Drawing.Size(109, 17)
        FiltroC.TabIndex = 20
        FiltroC.Text = "Area Filtro"
        FiltroC.UseVisualStyleBackColor = False
        '
        '_Text1_9
        '
        _Text1_9.AcceptsReturn = True
        _Text1_9.BackColor = System.Drawing.SystemColors.Window
        _Text1_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_9.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_9.Enabled = False
        _Text1_9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_9.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_9.Location = New System.Drawing.Point(392, 240)
        _Text1_9.MaxLength = 0
        _Text1_9.Name = "_Text1_9"
        _Text1_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_9.Size = New System.Drawing.Size(93, 21)
        _Text1_9.TabIndex = 19
        _Text1_9.Text = "0.000"
        _Text1_9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        _Text1_9.Visible = False
        '
        '_Text1_8
        '
        _Text1_8.AcceptsReturn = True
        _Text1_8.BackColor = System.Drawing.SystemColors.Window
        _Text1_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_8.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_8.Enabled = False
        _Text1_8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_8.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_8.Location = New System.Drawing.Point(212, 180)
        _Text1_8.MaxLength = 0
        _Text1_8.Name = "_Text1_8"
        _Text1_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_8.Size = New System.Drawing.Size(89, 21)
        _Text1_8.TabIndex = 18
        _Text1_8.Text = "0.000"
        _Text1_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Text1_7
        '
        _Text1_7.AcceptsReturn = True
        _Text1_7.BackColor = System.Drawing.SystemColors.Window
        _Text1_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_7.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_7.Enabled = False
        _Text1_7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_7.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_7.Location = New System.Drawing.Point(212, 160)
        _Text1_7.MaxLength = 0
        _Text1_7.Name = "_Text1_7"
        _Text1_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_7.Size = New System.Drawing.Size(89, 21)
        _Text1_7.TabIndex = 17
        _Text1_7.Text = "0.000"
        _Text1_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Text1_6
        '
        _Text1_6.AcceptsReturn = True
        _Text1_6.BackColor = System.Drawing.SystemColors.Window
        _Text1_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_6.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_6.Enabled = False
        _Text1_6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_6.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_6.Location = New System.Drawing.Point(392, 220)
        _Text1_6.MaxLength = 0
        _Text1_6.Name = "_Text1_6"
        _Text1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_6.Size = New System.Drawing.Size(93, 21)
        _Text1_6.TabIndex = 16
        _Text1_6.Text = "0.000"
        _Text1_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        _Text1_6.Visible = False
        '
        '_Text1_5
        '
        _Text1_5.AcceptsReturn = True
        _Text1_5.BackColor = System.Drawing.SystemColors.Window
        _Text1_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_5.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_5.Enabled = False
        _Text1_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_5.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_5.Location = New System.Drawing.Point(88, 180)
        _Text1_5.MaxLength = 0
        _Text1_5.Name = "_Text1_5"
        _Text1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_5.Size = New System.Drawing.Size(89, 21)
        _Text1_5.TabIndex = 15
        _Text1_5.Text = "0.000"
        _Text1_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Text1_4
        '
        _Text1_4.AcceptsReturn = True
        _Text1_4.BackColor = System.Drawing.SystemColors.Window
        _Text1_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_4.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_4.Enabled = False
        _Text1_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_4.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_4.Location = New System.Drawing.Point(88, 160)
        _Text1_4.MaxLength = 0
        _Text1_4.Name = "_Text1_4"
        _Text1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_4.Size = New System.Drawing.Size(89, 21)
        _Text1_4.TabIndex = 14
        _Text1_4.Text = "0.000"
        _Text1_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'List1
        '
        List1.BackColor = System.Drawing.SystemColors.Window
        List1.Cursor = System.Windows.Forms.Cursors.Default
        List1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        List1.ForeColor = System.Drawing.SystemColors.WindowText
        List1.Location = New System.Drawing.Point(4, 216)
        List1.Name = "List1"
        List1.RightToLeft = System.Windows.Forms.RightToLeft.No
        List1.Size = New System.Drawing.Size(349, 84)
        List1.TabIndex = 12
        '
        '_Text1_3
        '
        _Text1_3.AcceptsReturn = True
        _Text1_3.BackColor = System.Drawing.SystemColors.Window
        _Text1_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_3.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_3.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_3.Location = New System.Drawing.Point(172, 116)
        _Text1_3.MaxLength = 0
        _Text1_3.Name = "_Text1_3"
        _Text1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_3.Size = New System.Drawing.Size(85, 21)
        _Text1_3.TabIndex = 8
        _Text1_3.Text = "0.000"
        _Text1_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Text1_2
        '
        _Text1_2.AcceptsReturn = True
        _Text1_2.BackColor = System.Drawing.SystemColors.Window
        _Text1_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_2.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_2.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_2.Location = New System.Drawing.Point(92, 116)
        _Text1_2.MaxLength = 0
        _Text1_2.Name = "_Text1_2"
        _Text1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_2.Size = New System.Drawing.Size(77, 21)
        _Text1_2.TabIndex = 7
        _Text1_2.Text = "0.000"
        _Text1_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Text1_1
        '
        _Text1_1.AcceptsReturn = True
        _Text1_1.BackColor = System.Drawing.SystemColors.Window
        _Text1_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_1.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_1.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_1.Location = New System.Drawing.Point(172, 96)
        _Text1_1.MaxLength = 0
        _Text1_1.Name = "_Text1_1"
        _Text1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_1.Size = New System.Drawing.Size(85, 21)
        _Text1_1.TabIndex = 6
        _Text1_1.Text = "0.000"
        _Text1_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Text1_0
        '
        _Text1_0.AcceptsReturn = True
        _Text1_0.BackColor = System.Drawing.SystemColors.Window
        _Text1_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_0.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_0.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_0.Location = New System.Drawing.Point(92, 96)
        _Text1_0.MaxLength = 0
        _Text1_0.Name = "_Text1_0"
        _Text1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_0.Size = New System.Drawing.Size(77, 21)
        _Text1_0.TabIndex = 5
        _Text1_0.Text = "0.000"
        _Text1_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_Label1_14
        '
        _Label1_14.BackColor = System.Drawing.SystemColors.Control
        _Label1_14.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_14.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_14.Location = New System.Drawing.Point(188, 184)
        _Label1_14.Name = "_Label1_14"
        _Label1_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_14.Size = New System.Drawing.Size(37, 13)
        _Label1_14.TabIndex = 29
        _Label1_14.Text = "Angolo"
        '
        '_Label1_9
        '
        _Label1_9.BackColor = System.Drawing.SystemColors.Control
        _Label1_9.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_9.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_9.Location = New System.Drawing.Point(188, 164)
        _Label1_9.Name = "_Label1_9"
        _Label1_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_9.Size = New System.Drawing.Size(37, 13)
        _Label1_9.TabIndex = 28
        _Label1_9.Text = "Angolo"
        '
        '_Label1_13
        '
        _Label1_13.BackColor = System.Drawing.SystemColors.Control
        _Label1_13.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_13.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_13.Location = New System.Drawing.Point(108, 60)
        _Label1_13.Name = "_Label1_13"
        _Label1_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_13.Size = New System.Drawing.Size(101, 13)
        _Label1_13.TabIndex = 27
        _Label1_13.Text = "_Label1_13"
        _Label1_13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_12
        '
        _Label1_12.BackColor = System.Drawing.SystemColors.Control
        _Label1_12.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_12.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_12.Location = New System.Drawing.Point(108, 44)
        _Label1_12.Name = "_Label1_12"
        _Label1_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_12.Size = New System.Drawing.Size(101, 13)
        _Label1_12.TabIndex = 26
        _Label1_12.Text = "_Label1_12"
        _Label1_12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_11
        '
        _Label1_11.BackColor = System.Drawing.SystemColors.Control
        _Label1_11.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_11.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_11.Location = New System.Drawing.Point(8, 60)
        _Label1_11.Name = "_Label1_11"
        _Label1_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_11.Size = New System.Drawing.Size(101, 13)
        _Label1_11.TabIndex = 25
        _Label1_11.Text = "Punto a Quota"
        '
        '_Label1_10
        '
        _Label1_10.BackColor = System.Drawing.SystemColors.Control
        _Label1_10.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_10.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_10.Location = New System.Drawing.Point(8, 44)
        _Label1_10.Name = "_Label1_10"
        _Label1_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_10.Size = New System.Drawing.Size(101, 13)
        _Label1_10.TabIndex = 24
        _Label1_10.Text = "Tipo Viste"
        '
        '_Label1_8
        '
        _Label1_8.BackColor = System.Drawing.SystemColors.Control
        _Label1_8.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_8.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_8.Location = New System.Drawing.Point(8, 180)
        _Label1_8.Name = "_Label1_8"
        _Label1_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_8.Size = New System.Drawing.Size(81, 13)
        _Label1_8.TabIndex = 21
        _Label1_8.Text = "Lun.Arco (Y)"
        '
        '_Label1_7
        '
        _Label1_7.BackColor = System.Drawing.SystemColors.Control
        _Label1_7.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_7.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_7.Location = New System.Drawing.Point(8, 160)
        _Label1_7.Name = "_Label1_7"
        _Label1_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_7.Size = New System.Drawing.Size(81, 13)
        _Label1_7.TabIndex = 13
        _Label1_7.Text = "Lun. Arco (X)"
        '
        '_Label1_6
        '
        _Label1_6.BackColor = System.Drawing.SystemColors.Control
        _Label1_6.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_6.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_6.Location = New System.Drawing.Point(4, 200)
        _Label1_6.Name = "_Label1_6"
        _Label1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_6.Size = New System.Drawing.Size(161, 13)
        _Label1_6.TabIndex = 11
        _Label1_6.Text = "Dati di Origine Arco Centrale"
        '
        'Line1
        '
        Line1.BackColor = System.Drawing.SystemColors.WindowText
        Line1.Location = New System.Drawing.Point(8, 80)
        Line1.Name = "Line1"
        Line1.Size = New System.Drawing.Size(344, 1)
        Line1.TabIndex = 30
        '
        '_Label1_5
        '
        _Label1_5.BackColor = System.Drawing.SystemColors.AppWorkspace
        _Label1_5.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_5.ForeColor = System.Drawing.SystemColors.HighlightText
        _Label1_5.Location = New System.Drawing.Point(172, 84)
        _Label1_5.Name = "_Label1_5"
        _Label1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_5.Size = New System.Drawing.Size(85, 13)
        _Label1_5.TabIndex = 10
        _Label1_5.Text = "Punto Sotto"
        _Label1_5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label1_4
        '
        _Label1_4.BackColor = System.Drawing.SystemColors.AppWorkspace
        _Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_4.ForeColor = System.Drawing.SystemColors.HighlightText
        _Label1_4.Location = New System.Drawing.Point(92, 84)
        _Label1_4.Name = "_Label1_4"
        _Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_4.Size = New System.Drawing.Size(77, 13)
        _Label1_4.TabIndex = 9
        _Label1_4.Text = "Punto Sopra"
        _Label1_4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label1_3
        '
        _Label1_3.BackColor = System.Drawing.SystemColors.Control
        _Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_3.Location = New System.Drawing.Point(8, 120)
        _Label1_3.Name = "_Label1_3"
        _Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_3.Size = New System.Drawing.Size(53, 13)
        _Label1_3.TabIndex = 4
        _Label1_3.Text = "Raggio"
        '
        '_Label1_2
        '
        _Label1_2.BackColor = System.Drawing.SystemColors.Control
        _Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_2.Location = New System.Drawing.Point(36, 12)
        _Label1_2.Name = "_Label1_2"
        _Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_2.Size = New System.Drawing.Size(313, 29)
        _Label1_2.TabIndex = 3
        _Label1_2.Text = "Centro" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(lascia tutti i valori 0.00 per p" &
    "osizionare con mouse)"
        '
        'Label1
        '
        Label1.BackColor = System.Drawing.SystemColors.Control
        Label1.Cursor = System.Windows.Forms.Cursors.Default
        Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Label1.Location = New System.Drawing.Point(8, 12)
        Label1.Name = "Label1"
        Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label1.Size = New System.Drawing.Size(33, 13)
        Label1.TabIndex = 2
        Label1.Text = "Centro" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(lascia tutti i valori 0.00 per p" &
    "osizionare con mouse)"
        '
        '_Label1_0
        '
        _Label1_0.BackColor = System.Drawing.SystemColors.Control
        _Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_0.Location = New System.Drawing.Point(8, 100)
        _Label1_0.Name = "_Label1_0"
        _Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_0.Size = New System.Drawing.Size(101, 13)
        _Label1_0.TabIndex = 1
        _Label1_0.Text = "Punto delle quote"
        '
        '_Text1_10
        '
        _Text1_10.AcceptsReturn = True
        _Text1_10.BackColor = System.Drawing.SystemColors.Window
        _Text1_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _Text1_10.Cursor = System.Windows.Forms.Cursors.IBeam
        _Text1_10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Text1_10.ForeColor = System.Drawing.SystemColors.WindowText
        _Text1_10.Location = New System.Drawing.Point(106, 330)
        _Text1_10.MaxLength = 0
        _Text1_10.Name = "_Text1_10"
        _Text1_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Text1_10.Size = New System.Drawing.Size(49, 21)
        _Text1_10.TabIndex = 35
        _Text1_10.Text = "0.000"
        _Text1_10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Command2
        '
        Command2.BackColor = System.Drawing.SystemColors.Control
        Command2.Cursor = System.Windows.Forms.Cursors.Default
        Command2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Command2.Location = New System.Drawing.Point(226, 326)
        Command2.Name = "Command2"
        Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Command2.Size = New System.Drawing.Size(69, 29)
        Command2.TabIndex = 33
        Command2.Text = "Aiuto"
        Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Command1.BackColor = System.Drawing.SystemColors.Control
        Command1.Cursor = System.Windows.Forms.Cursors.Default
        Command1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Command1.Location = New System.Drawing.Point(298, 326)
        Command1.Name = "Command1"
        Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Command1.Size = New System.Drawing.Size(65, 29)
        Command1.TabIndex = 32
        Command1.Text = "OK"
        Command1.UseVisualStyleBackColor = False
        '
        '_Label1_15
        '
        _Label1_15.BackColor = System.Drawing.SystemColors.Control
        _Label1_15.Cursor = System.Windows.Forms.Cursors.Default
        _Label1_15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        _Label1_15.ForeColor = System.Drawing.SystemColors.ControlText
        _Label1_15.Location = New System.Drawing.Point(6, 334)
        _Label1_15.Name = "_Label1_15"
        _Label1_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        _Label1_15.Size = New System.Drawing.Size(101, 13)
        _Label1_15.TabIndex = 34
        _Label1_15.Text = "Scala"
        '
        'DxfImporter
        '
        AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(368, 358)
        Controls.Add(_Text1_10)
        Controls.Add(Command2)
        Controls.Add(Command1)
        Controls.Add(_Label1_15)
        Controls.Add(Frame1)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "DxfImporter"
        Text = "DxfImporter"
        Frame1.ResumeLayout(False)
        Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As GroupBox
    Public WithEvents FiltroC As CheckBox
    Public WithEvents _Text1_9 As TextBox
    Public WithEvents _Text1_8 As TextBox
    Public WithEvents _Text1_7 As TextBox
    Public WithEvents _Text1_6 As TextBox
    Public WithEvents _Text1_5 As TextBox
    Public WithEvents _Text1_4 As TextBox
    Public WithEvents List1 As CheckedListBox
    Public WithEvents _Text1_3 As TextBox
    Public WithEvents _Text1_2 As TextBox
    Public WithEvents _Text1_1 As TextBox
    Public WithEvents _Text1_0 As TextBox
    Public WithEvents _Label1_14 As Label
    Public WithEvents _Label1_9 As Label
    Public WithEvents _Label1_13 As Label
    Public WithEvents _Label1_12 As Label
    Public WithEvents _Label1_11 As Label
    Public WithEvents _Label1_10 As Label
    Public WithEvents _Label1_8 As Label
    Public WithEvents _Label1_7 As Label
    Public WithEvents _Label1_6 As Label
    Public WithEvents Line1 As Label
    Public WithEvents _Label1_5 As Label
    Public WithEvents _Label1_4 As Label
    Public WithEvents _Label1_3 As Label
    Public WithEvents _Label1_2 As Label
    Public WithEvents Label1 As Label
    Public WithEvents _Label1_0 As Label
    Public WithEvents _Text1_10 As TextBox
    Public WithEvents Command2 As Button
    Public WithEvents Command1 As Button
    Public WithEvents _Label1_15 As Label
End Class
