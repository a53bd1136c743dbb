<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InsertText
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InsertText))
        Me.TextInput = New System.Windows.Forms.TextBox
        Me.CancelButton = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.AngleTextBox = New System.Windows.Forms.TextBox
        Me.AngleLabel = New System.Windows.Forms.Label
        Me.QuickAngle1Button = New System.Windows.Forms.Button
        Me.QuickAngle2Button = New System.Windows.Forms.Button
        Me.QuickAngle3Button = New System.Windows.Forms.Button
        Me.QuickAngle4Button = New System.Windows.Forms.Button
        Me.QuickAngle5Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtTesto
        '
        Me.TextInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextInput.Location = New System.Drawing.Point(12, 12)
        Me.TextInput.Multiline = True
        Me.TextInput.Name = "txtTesto"
        Me.TextInput.Size = New System.Drawing.Size(286, 127)
        Me.TextInput.TabIndex = 0
        '
        'btnClose
        '
        Me.CancelButton.Location = New System.Drawing.Point(12, 179)
        Me.CancelButton.Name = "btnClose"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Close"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.OkButton.Location = New System.Drawing.Point(223, 179)
        Me.OkButton.Name = "btnOK"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'txtAngolo
        '
        Me.AngleTextBox.Location = New System.Drawing.Point(43, 151)
        Me.AngleTextBox.Name = "txtAngolo"
        Me.AngleTextBox.Size = New System.Drawing.Size(30, 20)
        Me.AngleTextBox.TabIndex = 13
        Me.AngleTextBox.Text = "0"
        Me.AngleTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.AngleLabel.AutoSize = True
        Me.AngleLabel.Location = New System.Drawing.Point(12, 154)
        Me.AngleLabel.Name = "Label1"
        Me.AngleLabel.Size = New System.Drawing.Size(34, 13)
        Me.AngleLabel.TabIndex = 12
        Me.AngleLabel.Text = "Angle"
        '
        'btnClear
        '
        Me.QuickAngle1Button.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.QuickAngle1Button.Location = New System.Drawing.Point(79, 145)
        Me.QuickAngle1Button.Name = "btnClear"
        Me.QuickAngle1Button.Size = New System.Drawing.Size(39, 30)
        Me.QuickAngle1Button.TabIndex = 14
        Me.QuickAngle1Button.UseVisualStyleBackColor = True
        '
        'btnS
        '
        Me.QuickAngle2Button.Image = CType(resources.GetObject("btnS.Image"), System.Drawing.Image)
        Me.QuickAngle2Button.Location = New System.Drawing.Point(124, 145)
        Me.QuickAngle2Button.Name = "btnS"
        Me.QuickAngle2Button.Size = New System.Drawing.Size(39, 30)
        Me.QuickAngle2Button.TabIndex = 15
        Me.QuickAngle2Button.UseVisualStyleBackColor = True
        '
        'btnK
        '
        Me.QuickAngle3Button.Image = CType(resources.GetObject("btnK.Image"), System.Drawing.Image)
        Me.QuickAngle3Button.Location = New System.Drawing.Point(169, 145)
        Me.QuickAngle3Button.Name = "btnK"
        Me.QuickAngle3Button.Size = New System.Drawing.Size(39, 30)
        Me.QuickAngle3Button.TabIndex = 16
        Me.QuickAngle3Button.UseVisualStyleBackColor = True
        '
        'btnL
        '
        Me.QuickAngle4Button.Image = CType(resources.GetObject("btnL.Image"), System.Drawing.Image)
        Me.QuickAngle4Button.Location = New System.Drawing.Point(211, 145)
        Me.QuickAngle4Button.Name = "btnL"
        Me.QuickAngle4Button.Size = New System.Drawing.Size(39, 30)
        Me.QuickAngle4Button.TabIndex = 17
        Me.QuickAngle4Button.UseVisualStyleBackColor = True
        '
        'd
        '
        Me.QuickAngle5Button.Image = CType(resources.GetObject("d.Image"), System.Drawing.Image)
        Me.QuickAngle5Button.Location = New System.Drawing.Point(256, 145)
        Me.QuickAngle5Button.Name = "d"
        Me.QuickAngle5Button.Size = New System.Drawing.Size(39, 30)
        Me.QuickAngle5Button.TabIndex = 18
        Me.QuickAngle5Button.UseVisualStyleBackColor = True
        '
        'InsertText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 207)
        Me.ControlBox = False
        Me.Controls.Add(Me.QuickAngle5Button)
        Me.Controls.Add(Me.QuickAngle4Button)
        Me.Controls.Add(Me.QuickAngle3Button)
        Me.Controls.Add(Me.QuickAngle2Button)
        Me.Controls.Add(Me.QuickAngle1Button)
        Me.Controls.Add(Me.AngleTextBox)
        Me.Controls.Add(Me.AngleLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.TextInput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Insert Text"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Insert Text"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextInput As System.Windows.Forms.TextBox
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents AngleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AngleLabel As System.Windows.Forms.Label
    Friend WithEvents QuickAngle1Button As System.Windows.Forms.Button
    Friend WithEvents QuickAngle2Button As System.Windows.Forms.Button
    Friend WithEvents QuickAngle3Button As System.Windows.Forms.Button
    Friend WithEvents QuickAngle4Button As System.Windows.Forms.Button
    Friend WithEvents QuickAngle5Button As System.Windows.Forms.Button
End Class
