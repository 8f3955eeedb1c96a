''' <summary>
''' Lets the user pick an entry from a list and hands the choice back through shared variables,
''' depending on the shared LOCMODE flag. In ANALYSENAAM mode it lists the main menu's SORTLST items
''' and records the chosen text and index. Otherwise it lists VERDACHT entries with DEFLOC
''' preselected and stores the chosen index in DEFLOC.
''' </summary>
Public Class GetLoc

    Private Sub OKCMD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKCMD.Click
        ' With nothing selected, nothing is stored and the form stays open.
        If BOORLOCLST.SelectedIndex < 0 Then Call TRANSMSG(64, "", "", "") : Exit Sub
        ' Only the other mode stores the index in DEFLOC; this mode records the trimmed item text and
        ' index.
        If LOCMODE = "ANALYSENAAM" Then
            TOEGEWEZENBOORLOCATIE = Trim(BOORLOCLST.SelectedItem)
            GeselecteerdeItem = BOORLOCLST.SelectedIndex
            Me.Hide()
        Else
            DEFLOC = BOORLOCLST.SelectedIndex
        End If
        Me.Hide()
    End Sub



    Private Sub GetLoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If LOCMODE = "ANALYSENAAM" Then
            Me.Text = "Selecteer monster voor uitgevoerde analyse"
            BOORLOCLAB.Text = "De monsternaam '" & TOEGEWEZENBOORLOCATIE & "' is niet bekend als monster in dit project. Selecteer uit de volgende lijst de alternatieve, te gebruiken monsternaam."
            BOORLOCLST.Items.Clear()
            Dim NVER As Integer = frmHoofdmenu.SORTLST.Items.Count
            For INVER = 1 To NVER
                ' The list is zero-based, so counter values 1 to NVER copy items 0 to NVER-1.
                BOORLOCLST.Items.Add(frmHoofdmenu.SORTLST.Items.Item(INVER - 1))
            Next
        Else
            BOORLOCLST.Items.Clear()
            ' NVER here is not the one declared in the other branch, so it takes whatever value
            ' NVER holds outside this method.
            For INVER = 1 To NVER
                BOORLOCLST.Items.Add(VERDACHT(INVER))
            Next
            ' DEFLOC must lie between 0 and the item count minus one.
            BOORLOCLST.SelectedIndices.Add(DEFLOC)
        End If
    End Sub

    Private Sub BOORLOCLST_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BOORLOCLST.DoubleClick
        ' A double-click takes the same path as OK, including the no-selection check.
        Call OKCMD_Click(sender, e)
    End Sub

    Private Sub BOORLOCLST_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BOORLOCLST.SelectedIndexChanged
    End Sub
End Class
