''' <summary>
''' A source's assessment set on its pages, stored with the page's Opslaan and the project saved:
''' READAPR reads it back from the .apr. The sample is put back afterwards.
''' </summary>
Public Class SourceSaveTests
    <Fact>
    Public Sub SourceAssessmentIsSavedToTheApr()
        Start()
        Dim lsApr As String = DirConfig & "Projecten/VOORBEELD/VOORBEELD.apr"
        Dim laOrigineel As Byte() = File.ReadAllBytes(lsApr)
        Try
            MetOpenProject(Sub(frm)
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N5R1B1", True)(0)
                               Application.DoEvents()
                               frm.cmbBronTypeAsbest.Text = "Asbestcement producten"
                               frm.optBronHechtgebondenNietHechtgebonden.Checked = True
                               frm.optRisicoBinnensanering.Checked = False
                               frm.optRisicoBuitensanering.Checked = True
                               frm.cmbBronVerwijdermethode.Text = "Containment"
                               frm.cmbBronVerwijdermethode2.Text = "Glovebag"
                               frm.cmbBronRisicoklasse.Text = "2A"
                               frm.cmbBronRisicoklasse2.Text = "1"
                               frm.cmbSaneringsurgentie.Text = "Geen direct risico"
                               frm.cmbAanpakVervolg.Text = "Verwijderen"
                               frm.btnOpslaan.PerformClick()
                               frm.tstrpMnSave.PerformClick()
                           End Sub, DialogResult.OK)
            Dim lsResult As String = ""
            READAPR(gsAPRFilenaam, "EDIT", False, lsResult)
            Assert.Equal({"Asbestcement producten", "2", "4#1", "2", "Containment#Glovebag", "Geen direct risico", "Verwijderen"},
                         {gsObjectTypeAsbest(1, 1), gsObjectHecht(1, 1), gsRisicoklasse(1, 1), gsObjectRisicoKlasseBinnenBuitenSanering(1, 1), gsObjectVerwijderingsmethode(1, 1), gsObjectSaneringsUrgentie(1, 1), gsObjectVervolgAanpak(1, 1)})
        Finally
            File.WriteAllBytes(lsApr, laOrigineel)
        End Try
    End Sub
End Class
