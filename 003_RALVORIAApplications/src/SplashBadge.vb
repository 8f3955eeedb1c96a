
' Shows a status string in ListBoxProgress, marshaling calls from other threads onto the form's UI
' thread before updating and showing the control.
Partial Friend NotInheritable Class SplashBadge


    Delegate Sub delStatusText(ByVal text As String)
    Public Sub StatusText(ByVal text As String)
        If (ListBoxProgress.InvokeRequired()) Then
            Dim d As New delStatusText(AddressOf StatusText)
            ' Invoke waits while the UI thread reruns StatusText, where InvokeRequired is false.
            Me.Invoke(d, New Object() {text})
        Else

            ListBoxProgress.Text = text
            ListBoxProgress.Update()
            ListBoxProgress.Visible = True
        End If
    End Sub


End Class
