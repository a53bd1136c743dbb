<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ObjectsInfo
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.NavigationTree = New System.Windows.Forms.TreeView()
        Me.PropertiesPanel = New System.Windows.Forms.Panel()
        Me.PropertiesFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.PropertiesPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.NavigationTree.Name = "TreeView1"
        Me.NavigationTree.Size = New System.Drawing.Size(206, 475)
        Me.NavigationTree.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NavigationTree.Location = New System.Drawing.Point(12, 12)
        Me.NavigationTree.TabIndex = 0
        '
        'Panel1
        '
        Me.PropertiesPanel.AutoScroll = True
        Me.PropertiesPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PropertiesPanel.Controls.Add(Me.PropertiesFlow)
        Me.PropertiesPanel.Name = "Panel1"
        Me.PropertiesPanel.Size = New System.Drawing.Size(452, 472)
        Me.PropertiesPanel.Location = New System.Drawing.Point(224, 15)
        Me.PropertiesPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PropertiesPanel.TabIndex = 1
        '
        'FlowLayoutPanel1
        '
        Me.PropertiesFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.PropertiesFlow.Name = "FlowLayoutPanel1"
        Me.PropertiesFlow.Size = New System.Drawing.Size(444, 466)
        Me.PropertiesFlow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PropertiesFlow.Location = New System.Drawing.Point(3, 3)
        Me.PropertiesFlow.TabIndex = 0
        '
        'ObjectsInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 499)
        Me.Controls.Add(Me.PropertiesPanel)
        Me.Controls.Add(Me.NavigationTree)
        Me.Name = "ObjectsInfo"
        Me.Text = "ObjectsInfo"
        Me.PropertiesPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NavigationTree As System.Windows.Forms.TreeView
    Friend WithEvents PropertiesPanel As System.Windows.Forms.Panel
    Friend WithEvents PropertiesFlow As System.Windows.Forms.FlowLayoutPanel
End Class
