''' <summary>
''' Shows a status line in ListBoxProgress, moving calls from other threads onto the form's UI
''' thread before touching the control.
''' </summary>
Friend NotInheritable Class Splash


    Public Delegate Sub delStatusText(ByVal text As String)
    Public Sub StatusText(ByVal text As String)
        If ListBoxProgress.InvokeRequired Then
            Dim d As New delStatusText(AddressOf StatusText)
            ' Invoke re-enters StatusText on the UI thread and blocks until it finishes, so the
            ' Else branch does the actual update.
            Me.Invoke(d, New Object() {text})
        Else
            ListBoxProgress.Text = text
            ListBoxProgress.Update()
            ListBoxProgress.Visible = True
        End If
    End Sub

    Private Sub Splash_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub
End Class
