' This dialog lets the user pick a project template, a project manager and a department from three
' combo boxes; typing into them is blocked. The caller sets the keyboard properties before showing
' the form. Those values are then passed to the shared helper's ShowKeyboard and HideKeyboard as
' each combo gains or loses focus. The result comes back as DialogResult OK or Cancel.
Imports RALVORIA.General

Partial Friend Class TimewaxSelectProjectData

    Private gsRALVORIAGeneral As RALVORIA_General_Functions
    ''' <summary>
    ''' Defaults to "0" when the caller never sets ShowKeyboardDynamically; it is passed unchanged
    ''' to ShowKeyboard and HideKeyboard.
    ''' </summary>
    Private lsShowKeyboardDynamically As String = "0"
    Private lsDirTabTipKeyboard As String
    ''' <summary>
    ''' Defaults to True, so txtAnswer_KeyPress lets only Backspace through unless the caller clears
    ''' it.
    ''' </summary>
    Private lbOnlySelection As Boolean = True


    Public WriteOnly Property ShowKeyboardDynamically() As String
        Set(ByVal Value As String)

            lsShowKeyboardDynamically = Value
        End Set
    End Property
    Public WriteOnly Property DirTabTipKeyboard() As String
        Set(ByVal Value As String)

            lsDirTabTipKeyboard = Value
        End Set
    End Property


    Public WriteOnly Property OnlySelection() As Boolean
        Set(ByVal Value As Boolean)

            lbOnlySelection = Value
        End Set
    End Property


    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Private Sub InputbKeuzelijst_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim lbErrorOccurred As Boolean

        gsRALVORIAGeneral = New RALVORIA_General_Functions("YOUR_LICENSE_KEY", lbErrorOccurred)
        ' Positioning the form and starting Timer1 happen only when the constructor sets
        ' lbErrorOccurred to True.
        If Not lbErrorOccurred Then
            Exit Sub
        End If

        Me.Icon = Icon
        Application.DoEvents()
        Me.CenterToParent()
        Application.DoEvents()

        If lblQuestion.Text <> "" Then
        End If

        ' Focus work is deferred to Timer1_Tick so that it runs after the form has finished
        ' loading.
        Timer1.Enabled = True
        Application.DoEvents()

        Dim lsLabelText As String
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer switches itself off first, so this tick runs only once.
        Timer1.Enabled = False
        Application.DoEvents()
        ' Each combo is focused in turn with its text highlight cleared, ending on
        ' cmbProjectsjabloon. Every Focus call also fires the GotFocus and LostFocus handlers,
        ' which show and hide the keyboard.
        cmbProjectmanager.Focus()
        cmbProjectmanager.SelectionStart = 0
        cmbProjectmanager.SelectionLength = 0
        cmbDepartment.Focus()
        cmbDepartment.SelectionStart = 0
        cmbDepartment.SelectionLength = 0
        cmbProjectsjabloon.Focus()
        cmbProjectsjabloon.SelectionStart = 0
        cmbProjectsjabloon.SelectionLength = 0
    End Sub

    Private Sub txtAnswer_GotFocus(sender As Object, e As EventArgs)
        gsRALVORIAGeneral.ShowKeyboard(lsShowKeyboardDynamically, False, lsDirTabTipKeyboard)
    End Sub

    Private Sub txtAnswer_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim lsAsc As Integer

        lsAsc = Asc(e.KeyChar)

        ' Key code 13 is Enter, which acts like the OK button and closes the dialog.
        If lsAsc = 13 Then
            Button1_Click(sender, e)

        Else
            If lbOnlySelection Then
                ' Chr(8) is Backspace; every other key is swallowed while only selection is
                ' allowed.
                If e.KeyChar = Chr(8) Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            End If

        End If
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The template text is cleared on cancel, so code reading it afterward sees an empty
        ' choice.
        cmbProjectsjabloon.Text = ""
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Comboboxes_GotFocus(sender As Object, e As EventArgs) Handles cmbProjectsjabloon.GotFocus, cmbProjectmanager.GotFocus, cmbDepartment.GotFocus
        gsRALVORIAGeneral.ShowKeyboard(lsShowKeyboardDynamically, False, lsDirTabTipKeyboard)
    End Sub

    Private Sub cmbProjectsjabloon_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbProjectsjabloon.KeyPress, cmbProjectmanager.KeyPress, cmbDepartment.KeyPress
        ' Marking every keypress handled means values can change only by choosing from the lists.
        e.Handled = True
    End Sub

    Private Sub Comboboxes_LostFocus(sender As Object, e As EventArgs) Handles cmbProjectsjabloon.LostFocus, cmbProjectmanager.LostFocus, cmbDepartment.LostFocus
        gsRALVORIAGeneral.HideKeyboard(lsShowKeyboardDynamically, False)
    End Sub

    Private Sub cmbProjectsjabloon_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProjectsjabloon.SelectedIndexChanged
        ' The index is passed 1-based: the first template gives 1, and a cleared selection (-1)
        ' gives 0.
        SetDefaultValuesManagerAndDepartment(Me, cmbProjectsjabloon.SelectedIndex + 1)
        Exit Sub

    End Sub

End Class
