''' <summary>
''' The dialog of InputBoxSelectionList: a question and a combo box. With OnlySelection only an
''' entry of the list can be chosen, else any text can be typed (the touch keyboard follows).
''' </summary>
Public Class InputboxSelectionlist
    Inherits Form
    Friend WithEvents lblQuestion As New Label With {.Location = New Point(12, 12), .Size = New Size(420, 40)}
    Friend WithEvents cmbAnswer As New ComboBox With {.Location = New Point(12, 58), .Size = New Size(420, 22)}
    Friend WithEvents btnOK As New Button With {.Location = New Point(276, 95), .Size = New Size(75, 27), .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Location = New Point(357, 95), .Size = New Size(75, 27), .Text = "Annuleren", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' These are passed unchanged to ShowKeyboard and HideKeyboard, together with False.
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
        Controls.AddRange(New Control() {lblQuestion, cmbAnswer, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Set this before the dialog is shown. True gives DropDownList, so the answer can only be one
    ''' of the list items; False gives DropDown, where any text can be typed.
    ''' </summary>
    Public WriteOnly Property OnlySelection() As Boolean
        Set(ByVal value As Boolean)
            cmbAnswer.DropDownStyle = If(value, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
        End Set
    End Property

    Private Sub cmbAnswer_GotFocus(sender As Object, e As EventArgs) Handles cmbAnswer.GotFocus
        ' The keyboard is shown only in DropDown style, because a DropDownList takes no typed
        ' text.
        If cmbAnswer.DropDownStyle = ComboBoxStyle.DropDown Then gsRALVORIAGeneral.ShowKeyboard(ShowKeyboardDynamically, False, DirTabTipKeyboard)
    End Sub

    Private Sub cmbAnswer_LostFocus(sender As Object, e As EventArgs) Handles cmbAnswer.LostFocus
        ' HideKeyboard is called on every focus loss in either style, so in DropDownList it runs
        ' even though ShowKeyboard was skipped.
        gsRALVORIAGeneral.HideKeyboard(ShowKeyboardDynamically, False)
    End Sub
End Class
