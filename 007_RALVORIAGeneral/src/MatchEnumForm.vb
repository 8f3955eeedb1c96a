''' <summary>
''' A modal choice dialog with a list of options. It hides itself instead of closing, so the form
''' and its list selection remain available after DialogResult is set. OK requires a selected item.
''' Cancel first asks for confirmation, warning that leaving without a choice aborts the export. On
''' load it fixes the size and centres the form.
''' </summary>
Friend Class MatchEnumForm
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '=======================================================================================
        ' Formaat en positie instellen
        '=======================================================================================
        Dim lRALVORIA_General_Functions As RALVORIA_General_Functions = Nothing
        Dim lLogstash_Loggen_Samenvatting As Boolean
        Dim loSize As Size
        Me.Height = 404
        Me.Width = 702
        Try
            ' A failed construction is swallowed, leaving the helper Nothing, so the form keeps
            ' its default position.
            lRALVORIA_General_Functions = New RALVORIA_General_Functions("YOUR_LICENSE_KEY", lLogstash_Loggen_Samenvatting)
        Catch ex As Exception
        End Try
        If lRALVORIA_General_Functions IsNot Nothing Then
            loSize = lRALVORIA_General_Functions.StartUpPositionFormGetSmallestScreen()
            ' For a 1920x1080 size the form lands at ((1920-702)/2, (1080-404)/2) = (609, 338).
            Me.Location = New Point((loSize.Width - Me.Width) / 2, (loSize.Height - Me.Height) / 2)
        End If

    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' SelectedIndex is -1 when nothing is chosen.
        If lstKeuzelijst.SelectedIndex < 0 Then
            MsgBox("U moet verplicht een keuze maken!", MsgBoxStyle.Information, lblSoftwarenaam.Text)
            Exit Sub
        End If
        DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub btnAnnuleren_Click(sender As Object, e As EventArgs) Handles btnAnnuleren.Click
        ' DefaultButton2 makes No the default, so pressing Enter keeps the dialog open.
        If MsgBox("Let op! Door dit scherm zonder selectie te verlaten wordt de export afgebroken! Wilt u het scherm toch verlaten?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, lblSoftwarenaam.Text) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Verlaten
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub lstKeuzelijst_DoubleClick(sender As Object, e As EventArgs) Handles lstKeuzelijst.DoubleClick

        ' Reuses the OK validation, so an empty selection still shows the warning.
        btnOK_Click(sender, e)
    End Sub

    Private Sub lstKeuzelijst_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstKeuzelijst.SelectedIndexChanged

    End Sub
End Class
