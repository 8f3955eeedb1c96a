''' <summary>
''' Walks the customer form through search, add, edit, cancelled edit, delete and exit, and checks
''' the grid and the KIS database after each step. Each modal dialog is answered by the timer that
''' Answer sets up. The steps depend on their order: the customer added with ID 2 is the one that is
''' later edited and then deleted, which leaves the single starting row.
''' </summary>
Public Class KisTests
    <Fact>
    Public Sub SearchAddEditAndDeleteCustomers()
        Start()
        Assert.Equal(0, KISMODE)
        frmKis = New KisForm
        frmKis.Show()
        ' The copied database starts with one customer, hence one row, and the ID column is hidden
        ' from the user.
        Assert.Equal(1, frmKis.grdKlanten.Rows.Count)
        Assert.False(frmKis.grdKlanten.Columns("ID_Relatie").Visible)

        ' search
        frmKis.cmbZoekIn.Text = "Bedrijf"
        frmKis.txtZoekveld.Text = "vastgoed"
        ' Typing in the search field filters at once, with no extra click. The first info label
        ' then shows the matched company and contact.
        Assert.StartsWith("Voorbeeld Vastgoed BV dhr. J. van Dijk", frmKis.lblInfo1.Text)

        ' add
        Answer(DialogResult.OK, "KisModify", Sub(f)
                                                 Dim m As KisModify = f
                                                 m.BedrijfTextBox.Text = "Nieuw BV"
                                                 m.PlaatsTextBox.Text = "Delft"
                                                 m.Correspondentie_adresTextBox.Text = "Markt 1"
                                                 m.btnOK.PerformClick()
                                             End Sub)
        Klik(frmKis, "btnAdd_Click")
        Assert.Equal(2, frmKis.grdKlanten.Rows.Count)
        Assert.Equal("Delft", Waarde(gsKISDatabase, "SELECT Plaats FROM Relaties WHERE ID_Relatie = 2"))

        ' edit the selected customer: the dialog shows its data
        frmKis.grdKlanten.CurrentCell = frmKis.grdKlanten.Rows(1).Cells(1)
        frmKis.grdKlanten.Rows(1).Selected = True
        Dim lsShown As String = ""
        Answer(DialogResult.OK, "KisModify", Sub(f)
                                                 Dim m As KisModify = f
                                                 lsShown = m.BedrijfTextBox.Text
                                                 m.BedrijfTextBox.Text = "Gewijzigd BV"
                                                 m.btnOK.PerformClick()
                                             End Sub)
        Klik(frmKis, "btnChange_Click")
        ' The edit changes only the company name, so the address typed when adding must remain.
        Assert.Equal("Nieuw BV", lsShown)
        Assert.Equal("Gewijzigd BV", Waarde(gsKISDatabase, "SELECT Bedrijf FROM Relaties WHERE ID_Relatie = 2"))
        Assert.Equal("Markt 1", Waarde(gsKISDatabase, "SELECT Correspondentie_adres FROM Relaties WHERE ID_Relatie = 2"))

        ' an edit closed by the window frame is cancelled: it changes nothing
        Answer(DialogResult.Cancel, "KisModify", Sub(f)
                                                     CType(f, KisModify).BedrijfTextBox.Text = "Niet bewaard BV"
                                                     f.Close()
                                                 End Sub)
        Klik(frmKis, "btnChange_Click")
        Assert.Equal("Gewijzigd BV", Waarde(gsKISDatabase, "SELECT Bedrijf FROM Relaties WHERE ID_Relatie = 2"))
        Assert.Equal("Delft", Waarde(gsKISDatabase, "SELECT Plaats FROM Relaties WHERE ID_Relatie = 2"))

        ' delete asks first
        Answer(DialogResult.No)
        Klik(frmKis, "btnDelete_Click")
        ' SQLite returns COUNT(*) as a Long, hence 2L. Answering No keeps both rows.
        Assert.Equal(2L, Waarde(gsKISDatabase, "SELECT COUNT(*) FROM Relaties"))
        Answer(DialogResult.Yes)
        Klik(frmKis, "btnDelete_Click")
        Answer(DialogResult.None)
        Assert.Equal(1L, Waarde(gsKISDatabase, "SELECT COUNT(*) FROM Relaties"))
        Assert.Equal(1, frmKis.grdKlanten.Rows.Count)

        ' the chosen customer goes back to the caller
        Klik(frmKis, "btnExitSave_Click")
        ' Leaving through the save exit reports EXITSAVE to the caller in gsKisResult.
        Assert.Equal("EXITSAVE", gsKisResult)
    End Sub
End Class
