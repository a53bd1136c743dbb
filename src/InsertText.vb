' Lets the user edit a GCadText supplied by the caller. The object is marked while the form is
' open, and on OK the typed text and angle are copied into it and the mark is cleared.
Imports Dormeto.xDirectCad.DormeToCad.Objects
Imports Dormeto.xDirectCad.DormeToCad

Public Class InsertText
    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads its Font and sets its Tag.
    ''' </summary>
    Public TextObj As GCadText

    Private Sub InsertText_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TextInput.Font = TextObj.Font
        ' The tag stays "INSERTING" until OK clears it. Cancel closes the form without clearing
        ' it.
        TextObj.Tag = "INSERTING"
    End Sub

    Private Sub OkButton_Click(sender As System.Object, e As System.EventArgs) Handles OkButton.Click
        TextObj.Text = TextInput.Text
        ' Val parses the leading numeric part, so "45abc" gives 45, and empty or non-numeric text
        ' gives 0.
        TextObj.Angle = Val(AngleTextBox.Text)
        TextObj.Tag = ""
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(sender As System.Object, e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    Private Sub QuickAngle1Button_Click(sender As System.Object, e As System.EventArgs) Handles QuickAngle1Button.Click
        ' The preset buttons only fill the angle box. The value reaches TextObj when OK is
        ' pressed.
        AngleTextBox.Text = "0"
    End Sub

    Private Sub QuickAngle2Button_Click(sender As System.Object, e As System.EventArgs) Handles QuickAngle2Button.Click
        AngleTextBox.Text = "270"
    End Sub

    Private Sub QuickAngle3Button_Click(sender As System.Object, e As System.EventArgs) Handles QuickAngle3Button.Click
        AngleTextBox.Text = "90"
    End Sub

    Private Sub QuickAngle4Button_Click(sender As System.Object, e As System.EventArgs) Handles QuickAngle4Button.Click
        AngleTextBox.Text = "180"
    End Sub

    Private Sub QuickAngle5Button_Click(sender As System.Object, e As System.EventArgs) Handles QuickAngle5Button.Click
        AngleTextBox.Text = "45"
    End Sub
End Class
