Imports System.Linq
Imports System.Reflection

''' <summary>
''' The complex overview of the complex sample (two addresses, two sources): the matrix and its export,
''' a cell opened with a click on its source's per-address page, whose count, quantity and unit go to
''' that address's record with Opslaan, and a source taken off with the grid's menu, saved and reopened;
''' the complex pages keep their content when the tree comes back to them.
''' The matrix export is a licensed option: the test sets its flag. The sample is put back afterwards.
''' </summary>
Public Class ComplexMatrixTests
    Private Shared Sub Roep(loControl As Control, lsMethode As String, loArgs As EventArgs)
        loControl.GetType().GetMethod(lsMethode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(loControl, {loArgs})
    End Sub

    Private Shared Function Vijf() As IEnumerable(Of String)
        Return gs5Records.Skip(1).Take(giNr5Records)
    End Function

    ''' <summary>A left click on the matrix cell (row, column), as the mouse gives it.</summary>
    Private Shared Sub Links(dgv As DataGridView, liRij As Integer, liKolom As Integer)
        Dim loCel As Rectangle = dgv.GetCellDisplayRectangle(liKolom, liRij, False)
        Dim loLinks As New MouseEventArgs(MouseButtons.Left, 1, loCel.X + 5, loCel.Y + 5, 0)
        Roep(dgv, "OnMouseDown", loLinks)
        Roep(dgv, "OnMouseUp", loLinks)
        Roep(dgv, "OnMouseClick", loLinks)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub MatrixListsEachAddressWithItsSourcesAndARemovalIsSaved()
        Start()
        Dim lsApr As String = DirConfig & "Projecten/VOORBEELDCOMPLEX/VOORBEELDCOMPLEX.apr"
        Dim laOrigineel As Byte() = File.ReadAllBytes(lsApr)
        gsFlagComplexmatrixExport = "1"
        Try
            MetOpenProject(Sub(frm)
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N2T22", True)(0)
                               Application.DoEvents()
                               Dim dgv As DataGridView = frm.dgvComplexInventory
                               frm.ExporteerMatrixToolStripMenuItem.PerformClick()
                               Dim d As String = gsExcelDelimiter
                               Dim laRegels = File.ReadAllLines(gsDirProjectAktueel & "\" & gsProjnaam & " Complexmatrix.csv")
                               Assert.Equal({"Kerkstraat 1" & d & "1" & d & "1x10 m2" & d & d & d & d, "Kerkstraat 3" & d & "2" & d & d & d & "1x10 m2" & d & d}, laRegels.Skip(2).Take(2))
                               ' A click on Kerkstraat 1's empty cell opens the second source for that address, which
                               ' first gets the source's own record: the per-address page, titled with the address.
                               Dim lsBasis As String = gsObjectHoeveelheidGetal(1, 2)
                               Links(dgv, 0, 2)
                               Assert.Contains(Vijf(), Function(r) r.StartsWith("5|ADR1|2|"))
                               Assert.Equal("N5R1B2", frm.treeProject.SelectedNode.Name)
                               Assert.Same(frm.tabpageBronPerAddress, frm.tabBronnenSub.SelectedTab)
                               Assert.Equal("Kerkstraat 1", frm.lblBronPerAdresAdres2.Text)
                               Assert.Equal("Adres: 1", frm.tabpageBronPerAddress.Text)
                               ' Each caption stands on its box's row; the date and inspector boxes show, empty as they are.
                               Dim laRijen As Control() = {frm.lblBronPerAdresAdres, frm.lblBronPerAdresAdres2, frm.lblBronPerAdresBron, frm.lblBronPerAdresBron2,
                                   frm.lblBronHoev, frm.txtBronHoevNumAantal, frm.lblBronBereikbaarheid, frm.cmbBronBereikbaarheid, frm.lblBronBevestiging,
                                   frm.cmbBronBevestiging, frm.lblBronUitvoering, frm.txtBronUitvoering, frm.lblBronUitvoerendInspecteur, frm.cmbBronUitvoerendInspecteur}
                               For i As Integer = 0 To laRijen.Length - 1 Step 2
                                   Assert.True(laRijen(i).Visible AndAlso laRijen(i + 1).Visible AndAlso laRijen(i + 1).Parent Is frm.tabpageBronPerAddress, laRijen(i).Name)
                                   Assert.InRange(laRijen(i + 1).Top - laRijen(i).Top, -2, 2)
                               Next
                               Assert.True({frm.txtBronUitvoering, frm.cmbBronUitvoerendInspecteur}.All(Function(l) l.BorderStyle <> BorderStyle.None))
                               ' Its count, quantity and unit, saved with Opslaan, go to that address's record; the
                               ' matrix comes back and its cell shows them.
                               Dim lsKomma As String = gsRALVORIAAlgemeen.CHIDigit
                               frm.txtBronHoevNumAantal.Text = "3"
                               frm.txtBronHoevNumHoeveelheid.Text = "7" & lsKomma & "5"
                               frm.cmbBronHoevNumEenheid.Text = "m2"
                               frm.btnOpslaan.PerformClick()
                               Application.DoEvents()
                               Assert.Equal("N2T22", frm.treeProject.SelectedNode.Name)
                               Assert.True(dgv.Visible)
                               Assert.Equal("3x7" & lsKomma & "5 m2", dgv.Rows(0).Cells(2).Value & "")
                               Dim lsRecord As String = Vijf().First(Function(r) r.StartsWith("5|ADR1|2|"))
                               Assert.Equal({"3", "7" & lsKomma & "5", "m2"}, {GetField(lsRecord, 28), GetField(lsRecord, 26), GetField(lsRecord, 27)})
                               ' The source opened from the tree keeps its own quantity.
                               Assert.Equal(lsBasis, gsObjectHoeveelheidGetal(1, 2))
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N5R1B2", True)(0)
                               Application.DoEvents()
                               Assert.False(frm.tabBronnenSub.TabPages.Contains(frm.tabpageBronPerAddress))
                               Assert.Equal(lsBasis, frm.txtBronHoevNumHoeveelheid.Text)
                               Assert.False(frm.lblBronUitvoering.Bounds.IntersectsWith(frm.lblBronHoeveelheid.Bounds))
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N2T22", True)(0)
                               Application.DoEvents()
                               ' The grid's menu on the first cell takes the first source off it.
                               Dim loCel As Rectangle = dgv.GetCellDisplayRectangle(1, 0, False)
                               Dim loRechts As New MouseEventArgs(MouseButtons.Right, 1, loCel.X + 5, loCel.Y + 5, 0)
                               Roep(dgv, "OnMouseDown", loRechts)
                               Roep(dgv, "OnMouseClick", loRechts)
                               Assert.True(frm.ctxComplexBronnen.Visible)
                               Assert.Contains(Vijf(), Function(r) r.StartsWith("5|ADR1|1|"))
                               frm.ctxmenuDeleteBronOfAddress.PerformClick()
                               frm.ctxComplexBronnen.Close()
                               Assert.DoesNotContain(Vijf(), Function(r) r.StartsWith("5|ADR1|1|"))
                               Assert.Equal("", dgv.Rows(0).Cells(1).Value & "")
                               ' Both complex pages keep their content after another node was shown.
                               For Each lsNode In {"N3T5", "N1T22", "N3T5", "N2T22"}
                                   frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find(lsNode, True)(0)
                                   Application.DoEvents()
                                   If lsNode = "N1T22" Then Assert.True(frm.lstComplexAddresses.Visible)
                               Next
                               Assert.True(dgv.Visible)
                               frm.tstrpMnSave.PerformClick()
                           End Sub, DialogResult.OK, lsProject:="VOORBEELDCOMPLEX")
            Assert.Equal({"5|ADR2|2|", "5|ADR1|2|"}, File.ReadAllLines(lsApr).Where(Function(r) r.StartsWith("5|")).Select(Function(r) r.Substring(0, 9)))
            MetOpenProject(Sub(frm)
                               Assert.Equal({"5|ADR2|2|", "5|ADR1|2|"}, Vijf().Select(Function(r) r.Substring(0, 9)))
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N2T22", True)(0)
                               Application.DoEvents()
                               Dim dgv As DataGridView = frm.dgvComplexInventory
                               Dim lsKomma As String = gsRALVORIAAlgemeen.CHIDigit
                               Assert.Equal({"", "3x7" & lsKomma & "5 m2"}, {dgv.Rows(0).Cells(1).Value & "", dgv.Rows(0).Cells(2).Value & ""})
                               Assert.Equal("1x10 m2", dgv.Rows(1).Cells(2).Value & "")
                               ' The per-address page shows the saved values again.
                               Links(dgv, 0, 2)
                               Assert.Same(frm.tabpageBronPerAddress, frm.tabBronnenSub.SelectedTab)
                               Assert.Equal({"3", "7" & lsKomma & "5", "m2"}, {frm.txtBronHoevNumAantal.Text, frm.txtBronHoevNumHoeveelheid.Text, frm.cmbBronHoevNumEenheid.Text})
                           End Sub, lsProject:="VOORBEELDCOMPLEX")
        Finally
            gsFlagComplexmatrixExport = "0"
            File.WriteAllBytes(lsApr, laOrigineel)
        End Try
    End Sub
End Class
