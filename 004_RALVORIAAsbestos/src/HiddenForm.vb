''' <summary>
''' Handles the base class Load event with an empty handler, adding no load-time behavior.
''' </summary>
Friend Class HiddenForm

    Private Sub HiddenForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
