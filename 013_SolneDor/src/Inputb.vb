''' <summary>
''' Collects one line of text. Closing the form by Button1, Enter or the close box saves the trimmed
''' text in gsRetourInputBox. Load sizes and centers the form, then starts Timer1, whose first tick
''' focuses the text box.
''' </summary>
Public Class Inputb

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Inputb_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
      
        ' Runs on every close, so the global is set however the form is dismissed.
        gsRetourInputBox = Trim(txtAnswer.Text)

    End Sub

    Private Sub Inputb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Height = 180
        Me.Width = 329
        Me.Icon = frmHoofdmenu.Icon
        Application.DoEvents()
        Me.CenterToScreen()
        Application.DoEvents()
        Me.Timer1.Enabled = True
        Application.DoEvents()



    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first, so focus is set once.
        Me.Timer1.Enabled = False
        Application.DoEvents()
        Me.txtAnswer.Focus()
        Application.DoEvents()
    End Sub
    Private Sub txtAnswer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAnswer.KeyPress
        Dim KeyCode As Integer = Asc(e.KeyChar)

        ' Enter gives character 13, equal to Keys.Enter, so it closes the form like Button1.
        If KeyCode = Keys.Enter Then
            Button1_Click(sender, e)
        Else
        End If

    End Sub

End Class
