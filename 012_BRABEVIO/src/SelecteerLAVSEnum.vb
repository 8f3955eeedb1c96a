''' <summary>
''' Lets the user pick the LAVS code for a value that MatchLAVSEnum could not map. The caller sets
''' the texts and fills lstKeuzelijst; OK returns DialogResult.OK, Annuleren DialogResult.Cancel.
''' lblKeuzeOpslaan asks whether the choice is saved for the next time.
''' </summary>
Public Class SelecteerLAVSEnum
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblHeader As New Label With {.Name = "lblHeader", .Location = New Point(12, 9), .Size = New Size(360, 60)}
    Friend WithEvents lstKeuzelijst As New ListBox With {.Name = "lstKeuzelijst", .Location = New Point(12, 75), .Size = New Size(360, 200)}
    Friend WithEvents lblKeuzeOpslaan As New CheckBox With {.Name = "lblKeuzeOpslaan", .Location = New Point(12, 282), .Size = New Size(360, 20)}
    Friend WithEvents lblSoftwarenaam As New Label With {.Name = "lblSoftwarenaam", .Location = New Point(12, 312), .Size = New Size(180, 20)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Location = New Point(216, 308), .DialogResult = DialogResult.OK}
    Friend WithEvents btnAnnuleren As New Button With {.Name = "btnAnnuleren", .Location = New Point(297, 308), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ClientSize = New Size(384, 342)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange(New Control() {lblHeader, lstKeuzelijst, lblKeuzeOpslaan, lblSoftwarenaam, btnOK, btnAnnuleren})
        AcceptButton = btnOK
        CancelButton = btnAnnuleren
    End Sub

    Private Sub lstKeuzelijst_DoubleClick(sender As Object, e As EventArgs) Handles lstKeuzelijst.DoubleClick
        If lstKeuzelijst.SelectedIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub
End Class
