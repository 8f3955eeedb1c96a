''' <summary>
''' Asks a text of several lines; the answer goes back in gsRetourInputBox. With "1" in
''' lblAlleenGetallen only digits can be typed.
''' </summary>
Public Class InputbMultiline
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A hidden flag: the text "1" switches on the digits-only filter.
    ''' </summary>
    Friend WithEvents lblAlleenGetallen As System.Windows.Forms.Label
    Friend WithEvents txtAnswer As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblQuestion = New System.Windows.Forms.Label With {.Name = "lblQuestion", .Location = New Point(12, 9), .Size = New Size(460, 20)}
        Me.Label1 = New System.Windows.Forms.Label With {.Name = "Label1", .Location = New Point(12, 190), .AutoSize = True}
        Me.lblAlleenGetallen = New System.Windows.Forms.Label With {.Name = "lblAlleenGetallen", .Visible = False}
        Me.txtAnswer = New System.Windows.Forms.TextBox With {.Name = "txtAnswer", .Multiline = True, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True, .Location = New Point(12, 32), .Size = New Size(460, 150)}
        Me.Button1 = New System.Windows.Forms.Button With {.Name = "Button1", .Text = "OK", .Location = New Point(397, 188), .Size = New Size(75, 26)}
        Me.Controls.AddRange(New Control() {Me.lblQuestion, Me.Label1, Me.lblAlleenGetallen, Me.txtAnswer, Me.Button1})
        Me.ClientSize = New Size(484, 222)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Name = "InputbMultiline"
    End Sub

    Private Sub InputbMultiline_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' This runs on every close, by Button1 or by the window frame, so the trimmed text always
        ' comes back and the form has no cancel answer.
        gsRetourInputBox = Trim(txtAnswer.Text)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub txtAnswer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAnswer.KeyPress
        ' Enter and Backspace are control characters and pass, so new lines can still be added in
        ' digits-only mode.
        If lblAlleenGetallen.Text = "1" AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
End Class
