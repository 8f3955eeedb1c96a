''' <summary>
''' Borderless splash badge that shows "Versie" with gsVersie and stretches splashbadge.jpg from the
''' config folder as its background. It keeps its default background when the image fails, then
''' comes to the front and stays on top.
''' </summary>
Public NotInheritable Class Badge
    Private Sub Badge_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormBorderStyle = FormBorderStyle.None
        Label1.Text = "Versie " & gsVersie
        Try
            Dim bmout As New Bitmap(gsDirConfig & "splashbadge.jpg")
            Me.BackgroundImageLayout = ImageLayout.Stretch
            Me.BackgroundImage = bmout
        Catch
        End Try
        System.Windows.Forms.Application.DoEvents()
        Me.Focus()
        TopMost = True
        Me.Visible = True
    End Sub
End Class
