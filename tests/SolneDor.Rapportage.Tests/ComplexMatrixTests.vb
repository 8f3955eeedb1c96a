Imports System.Linq
Imports System.Reflection

''' <summary>
''' The complex overview of the complex sample (two addresses, two sources): the matrix and its export,
''' a source put at an address with a click and one taken off with the grid's menu, saved and reopened;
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
                               ' A click on the empty cell puts the second source at the first address.
                               Dim loLeeg As Rectangle = dgv.GetCellDisplayRectangle(2, 0, False)
                               Dim loLinks As New MouseEventArgs(MouseButtons.Left, 1, loLeeg.X + 5, loLeeg.Y + 5, 0)
                               Roep(dgv, "OnMouseDown", loLinks)
                               Roep(dgv, "OnMouseUp", loLinks)
                               Roep(dgv, "OnMouseClick", loLinks)
                               Assert.Contains(Vijf(), Function(r) r.StartsWith("5|ADR1|2|"))
                               Assert.Equal("ffff0000", dgv.Rows(0).Cells(2).Style.BackColor.Name)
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
                               Assert.Equal({"", "x "}, {frm.dgvComplexInventory.Rows(0).Cells(1).Value & "", frm.dgvComplexInventory.Rows(0).Cells(2).Value & ""})
                           End Sub, lsProject:="VOORBEELDCOMPLEX")
        Finally
            gsFlagComplexmatrixExport = "0"
            File.WriteAllBytes(lsApr, laOrigineel)
        End Try
    End Sub
End Class
