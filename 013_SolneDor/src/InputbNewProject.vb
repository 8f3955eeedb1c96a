''' <summary>
''' Dialog for entering a new project's name, from which the storage folder path under gsDirProject
''' is built automatically. The location box cannot be typed into, so its text comes only from the
''' name box or the folder browser. The shared flag gbNietReageren is cleared when the form is shown
''' and set again on Cancel, so it is False while the dialog is open and True after a cancel.
''' </summary>
Public Class InputbNewProject

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InputbNewProject_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Exit Sub
    End Sub

    Private Sub Inputb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The size is fixed and the form is centred; the DoEvents calls let queued window messages
        ' run before and after centring.
        Me.Height = 185
        Me.Width = 700
        Me.Icon = frmHoofdmenu.Icon
        Application.DoEvents()
        Me.CenterToScreen()
        Application.DoEvents()
    End Sub

    Private Sub txtNaamproject_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNaamproject.GotFocus, txtLocatieOpslag.GotFocus

    End Sub

    Private Sub txtLocatieOpslag_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLocatieOpslag.KeyPress
        ' Every key press is marked handled and so discarded, which makes the box read-only for
        ' typing while still allowing code to set its text.
        e.Handled = True
    End Sub

    Private Sub txtNaamproject_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNaamproject.LostFocus, txtLocatieOpslag.LostFocus

    End Sub

    Private Sub txtNaamproject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNaamproject.TextChanged
        ' The path is rebuilt on every edit. For example, typing Test gives
        ' ProperPath(gsDirProject) followed by Test and a trailing backslash, and clearing the
        ' name leaves only the base folder plus the backslash.
        txtLocatieOpslag.Text = ProperPath(gsDirProject) + txtNaamproject.Text + "\"
    End Sub

    Private Sub txtLocatieOpslag_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocatieOpslag.TextChanged

    End Sub

    Private Sub InputbNewProject_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        gbNietReageren = False
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The flag is set before closing, so it already reads True once the dialog is gone.
        gbNietReageren = True
        Me.Close()
    End Sub

    Private Sub btnBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oButton As Button
        Dim sDlgText As String = ""
        Dim sInitialFoldernaam As String = ""
        Dim sFileFilter As String = ""
        Dim oTextbox As System.Windows.Forms.TextBox
        Dim sRetVal As String = ""
        Dim sExt As String = ""

        ' The name of the button that raised the event picks the dialog; only btnBrowseFolder sets
        ' sExt to DIR.
        oButton = CType(sender, System.Windows.Forms.Button)
        If oButton.Name = "btnBrowseFolder" Then
            sDlgText = "Selecteer folder voor opslag"
            sInitialFoldernaam = txtLocatieOpslag.Text
            oTextbox = txtLocatieOpslag
            sExt = "DIR"

        End If
        If sExt = "DIR" Then
            With FolderBrowserDialog1
                .Description = sDlgText
                .SelectedPath = sInitialFoldernaam
                ' Only an OK result changes the text box, so cancelling the browser keeps the
                ' previous location.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    oTextbox.Text = ProperPath(.SelectedPath)
                End If
            End With
        Else
            ' Any other sender falls through to a file picker that requires a single existing file
            ' and restores the working directory afterwards.
            With OpenFileDialog1
                .Title = sDlgText
                .CheckFileExists = True
                .Multiselect = False
                .RestoreDirectory = True
                .FileName = sInitialFoldernaam
                .Filter = sFileFilter
                If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    oTextbox.Text = .FileName
                End If
            End With
        End If

    End Sub

End Class
