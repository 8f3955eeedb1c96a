''' <summary>
''' The about box of ShowAboutForm: a header, two info texts and an OK button.
''' </summary>
Public Class About
    Inherits Form
    ''' <summary>
    ''' The label is given its own bold 14-point font, so it is set apart from the two info labels
    ''' below it, which keep the form's default font.
    ''' </summary>
    Friend WithEvents lblTitle As New Label With {.Location = New Point(12, 12), .Size = New Size(420, 30), .Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold)}
    Friend WithEvents lblAdres As New Label With {.Location = New Point(12, 50), .Size = New Size(420, 60)}
    Friend WithEvents Label1 As New Label With {.Location = New Point(12, 115), .Size = New Size(420, 60)}
    ''' <summary>
    ''' DialogResult OK closes the dialog with OK when it is shown with ShowDialog, so the button
    ''' needs no click handler.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Location = New Point(357, 185), .Size = New Size(75, 27), .DialogResult = DialogResult.OK}

    Public Sub New()
        ClientSize = New Size(444, 224)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False : MinimizeBox = False
        ' No label text and no button text is set here, so each stays empty unless it is set on
        ' the instance.
        Controls.AddRange(New Control() {lblTitle, lblAdres, Label1, btnOK})
        ' Enter presses btnOK, but no CancelButton is set, so Escape does not close this form.
        AcceptButton = btnOK
    End Sub
End Class
