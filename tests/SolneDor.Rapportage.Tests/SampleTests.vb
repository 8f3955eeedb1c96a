Imports System.Linq

''' <summary>
''' The shipped sample projects as the main menu opens them, with what the shipped configuration
''' folder holds for them: own variables, an own form, the invoice page, the complex's addresses.
''' </summary>
Public Class SampleTests
    <Fact>
    Public Sub ExampleShowsItsOwnVariablesOwnFormAndInvoicePage()
        MetOpenProject(Sub(frm)
                           Assert.Equal({"Contactpersoon ter plaatse", "Toegang tot het object"}, frm.OWNVLST.Items.Cast(Of String).ToArray)
                           Dim loFormulier = frm.treeProject.Nodes.Find("N9L1", True)
                           Assert.Equal("Voorbeeldformulier", loFormulier(0).Text)
                           frm.treeProject.SelectedNode = loFormulier(0)
                           Application.DoEvents()
                           Assert.Equal(2, frm.lstFormulier.Items.Count)
                           Assert.True(frm.tabProjectgegevens.TabPages.Contains(frm.tabpageFactuur))
                       End Sub)
    End Sub

    <Fact>
    Public Sub ComplexExampleOpensWithItsAddressesAndSourcesAndSaves()
        MetOpenProject(Sub(frm)
                           Assert.True(gbComplex)
                           Assert.Equal(2, frm.lstComplexAddresses.Items.Count)
                           Assert.Equal({"Vloerzeil", "Plaatmateriaal"}, {gsObjectNaam(1, 1), gsObjectNaam(1, 2)})
                           Assert.True(frm.ProjectValideerEnSlaOp(""))
                           Assert.Empty(Meldingen)
                       End Sub, DialogResult.OK, Nothing, "VOORBEELDCOMPLEX")
    End Sub
End Class
