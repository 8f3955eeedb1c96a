''' <summary>
''' Asked at start with -SEL: Yes works with the project files, No with the cloud database.
''' </summary>
Public Class frmStartSelector
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnLokaal As System.Windows.Forms.Button
    Friend WithEvents btnCloud As System.Windows.Forms.Button

    Public Sub New()
        ' Each button carries a DialogResult, so when the form is shown with ShowDialog a click
        ' closes it and returns Yes or No.
        btnLokaal = New System.Windows.Forms.Button With {.Text = "Projectbestanden", .Location = New Point(12, 12), .Size = New Size(150, 40), .DialogResult = DialogResult.Yes}
        btnCloud = New System.Windows.Forms.Button With {.Text = "Cloud database", .Location = New Point(174, 12), .Size = New Size(150, 40), .DialogResult = DialogResult.No}
        Controls.AddRange(New Control() {btnLokaal, btnCloud})
        ClientSize = New Size(336, 64)
        ' Closing through the title bar instead of a button returns Cancel, which is neither Yes
        ' nor No.
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        Text = "TaldaTo Asbest"
    End Sub
End Class
