''' <summary>
''' Question box with one answer line, used to shorten a project name that is too long.
''' </summary>
Public Class Inputb
    Inherits System.Windows.Forms.Form

    Friend lblQuestion As New Label With {.Left = 10, .Top = 10, .Width = 300, .Height = 60}
    Friend txtAnswer As New TextBox With {.Left = 10, .Top = 75, .Width = 300}
    Friend WithEvents Button1 As New Button With {.Left = 150, .Top = 105, .Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Left = 235, .Top = 105, .Text = "Annuleren"}

    Public Sub New()
        ClientSize = New Size(320, 140)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange({lblQuestion, txtAnswer, Button1, btnCancel})
        AcceptButton = Button1
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, btnCancel.Click
        Close()
    End Sub
End Class
