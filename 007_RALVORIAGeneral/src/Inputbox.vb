''' <summary>
''' The dialog of InputBox: a question, one text box and OK/Cancel. While lblGeenPipeHash holds
''' anything but "0", "|" and "#" cannot be typed. The touch keyboard follows the text box focus.
''' </summary>
Public Class Inputbox
    Inherits Form
    Friend WithEvents lblQuestion As New Label With {.Location = New Point(12, 12), .Size = New Size(420, 40)}
    Friend WithEvents txtAnswer As New TextBox With {.Location = New Point(12, 58), .Size = New Size(420, 22)}
    ''' <summary>
    ''' This hidden flag is read by txtAnswer_KeyPress. Any text other than "0" blocks | and #, so
    ''' the default "1" keeps both blocked until the flag is set to "0".
    ''' </summary>
    Friend WithEvents lblGeenPipeHash As New Label With {.Visible = False, .Text = "1"}
    Friend WithEvents btnOK As New Button With {.Location = New Point(276, 95), .Size = New Size(75, 27), .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Location = New Point(357, 95), .Size = New Size(75, 27), .Text = "Annuleren", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' These are passed unchanged to ShowKeyboard and HideKeyboard whenever txtAnswer gains or
    ''' loses focus.
    ''' </summary>
    Public ShowKeyboardDynamically As String = "0"
    Public DirTabTipKeyboard As String = ""
    ''' <summary>
    ''' The form keeps its own instance of the general library, created with an empty code and
    ''' False, and uses it only for the keyboard calls.
    ''' </summary>
    Private gsRALVORIAGeneral As New RALVORIA_General_Functions("", False)

    Public Sub New()
        ClientSize = New Size(444, 134)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False : MinimizeBox = False
        Controls.AddRange(New Control() {lblQuestion, txtAnswer, lblGeenPipeHash, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    Private Sub txtAnswer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAnswer.KeyPress
        ' Setting Handled drops the key before the text box sees it. Only typed characters pass
        ' through here, so text set by code is not filtered.
        If lblGeenPipeHash.Text <> "0" AndAlso (e.KeyChar = "|" Or e.KeyChar = "#") Then e.Handled = True
    End Sub

    Private Sub txtAnswer_GotFocus(sender As Object, e As EventArgs) Handles txtAnswer.GotFocus
        ' Focus entering shows the keyboard and losing focus hides it. Both calls use the same
        ' ShowKeyboardDynamically value and False.
        gsRALVORIAGeneral.ShowKeyboard(ShowKeyboardDynamically, False, DirTabTipKeyboard)
    End Sub

    Private Sub txtAnswer_LostFocus(sender As Object, e As EventArgs) Handles txtAnswer.LostFocus
        ' HideKeyboard runs on every focus loss, including when focus moves to OK or Cancel.
        gsRALVORIAGeneral.HideKeyboard(ShowKeyboardDynamically, False)
    End Sub
End Class
