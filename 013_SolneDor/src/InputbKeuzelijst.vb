''' <summary>
''' Asks an answer from a choice list (cmbAnswer) that can also be typed; OK closes with
''' DialogResult.OK. With "1" in lblAlleenGetallen only digits can be typed.
''' </summary>
Public Class InputbKeuzelijst
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A hidden flag: the text "1" switches on the digits-only filter below.
    ''' </summary>
    Friend WithEvents lblAlleenGetallen As System.Windows.Forms.Label
    ''' <summary>
    ''' As a ComboBox of the default style, it takes typed text as well as the list items.
    ''' </summary>
    Friend WithEvents cmbAnswer As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblQuestion = New System.Windows.Forms.Label With {.Name = "lblQuestion", .Location = New Point(12, 9), .Size = New Size(360, 20)}
        Me.Label1 = New System.Windows.Forms.Label With {.Name = "Label1", .Location = New Point(12, 70), .AutoSize = True}
        Me.lblAlleenGetallen = New System.Windows.Forms.Label With {.Name = "lblAlleenGetallen", .Visible = False}
        Me.cmbAnswer = New System.Windows.Forms.ComboBox With {.Name = "cmbAnswer", .Location = New Point(12, 32), .Size = New Size(360, 24)}
        Me.btnOK = New System.Windows.Forms.Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(216, 66), .Size = New Size(75, 26)}
        Me.btnCancel = New System.Windows.Forms.Button With {.Name = "btnCancel", .Text = "Annuleren", .DialogResult = DialogResult.Cancel, .Location = New Point(297, 66), .Size = New Size(75, 26)}
        Me.Controls.AddRange(New Control() {Me.lblQuestion, Me.Label1, Me.lblAlleenGetallen, Me.cmbAnswer, Me.btnOK, Me.btnCancel})
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Size(384, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Name = "InputbKeuzelijst"
    End Sub

    Private Sub cmbAnswer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbAnswer.KeyPress
        ' Control characters pass, so Backspace and Ctrl+V still work, and pasted text is not
        ' filtered.
        If lblAlleenGetallen.Text = "1" AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
End Class
