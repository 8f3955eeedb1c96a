''' <summary>
''' The dialog of InputBoxSelectionListMulti: a list with several selections, or a checked list
''' with "select all" in which the item of lblAltijdGeselecteerd stays checked.
''' </summary>
Public Class InputboxSelectionlistMulti
    Inherits Form
    Friend WithEvents lblQuestion As New Label With {.Location = New Point(12, 12), .Size = New Size(420, 40)}
    ''' <summary>
    ''' This hidden label holds the text of the item that cannot be unchecked in
    ''' lstSelectionsCheckbox. When it is empty, no item is fixed.
    ''' </summary>
    Friend WithEvents lblAltijdGeselecteerd As New Label With {.Visible = False}
    ''' <summary>
    ''' MultiExtended lets Shift and Ctrl select several rows at once.
    ''' </summary>
    Friend WithEvents lstSelections As New ListBox With {.Location = New Point(12, 58), .Size = New Size(420, 220), .SelectionMode = SelectionMode.MultiExtended}
    ''' <summary>
    ''' It starts hidden and has no location or size set here, so it only appears where its Visible
    ''' and bounds are set on the instance. CheckOnClick toggles an item with a single click.
    ''' </summary>
    Friend WithEvents lstSelectionsCheckbox As New CheckedListBox With {.Visible = False, .CheckOnClick = True}
    Friend WithEvents chkSelectAll As New CheckBox With {.Location = New Point(12, 290), .Size = New Size(200, 24), .Text = "Alles", .Visible = False}
    Friend WithEvents btnOK As New Button With {.Location = New Point(276, 290), .Size = New Size(75, 27), .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Location = New Point(357, 290), .Size = New Size(75, 27), .Text = "Annuleren", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ClientSize = New Size(444, 329)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False : MinimizeBox = False
        Controls.AddRange(New Control() {lblQuestion, lblAltijdGeselecteerd, lstSelections, lstSelectionsCheckbox, chkSelectAll, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Click fires after the box has toggled, so Checked already holds the new state and each item
    ''' is set to it. SetItemChecked raises ItemCheck, so unchecking all still leaves the fixed item
    ''' checked.
    ''' </summary>
    Private Sub chkSelectAll_Click(sender As Object, e As EventArgs) Handles chkSelectAll.Click
        For i As Integer = 0 To lstSelectionsCheckbox.Items.Count - 1
            lstSelectionsCheckbox.SetItemChecked(i, chkSelectAll.Checked)
        Next
    End Sub

    Private Sub lstSelectionsCheckbox_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstSelectionsCheckbox.ItemCheck
        ' ItemCheck is raised before the change, so forcing NewValue to Checked undoes any
        ' uncheck. Both sides are lowercased, so a fixed text "Alles" also holds the item "alles".
        If lblAltijdGeselecteerd.Text <> "" AndAlso lstSelectionsCheckbox.Items(e.Index).ToString.ToLower = lblAltijdGeselecteerd.Text.ToLower Then e.NewValue = CheckState.Checked
    End Sub
End Class
