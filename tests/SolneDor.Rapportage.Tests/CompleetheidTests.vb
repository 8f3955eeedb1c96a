Imports System.Linq
Imports System.Reflection

''' <summary>
''' "Valideer compleetheid" on the example project, with a field made mandatory ([section]
''' VerplRap=1) in the plan's ShowHide file, which the start has written; the setting is put back
''' afterwards. Each question is answered Yes: back to the field. The menu is clicked as the mouse
''' does, where it stands when the form opens.
''' </summary>
Public Class CompleetheidTests
    Private Shared Sub MetVerplicht(lsSection As String, loActie As Action(Of Rapportage))
        Start()
        Dim loIni As New RALVORIA.General.iniFile(gsDirConfigCentraal & "ShowHideRapportage_TypeAPre2017.ini")
        loIni.WriteString(lsSection, "VerplRap", "1")
        Try
            MetOpenProject(loActie, DialogResult.Yes)
        Finally
            loIni.WriteString(lsSection, "VerplRap", "0")
        End Try
    End Sub

    Private Shared Sub Klik(loStrip As ToolStrip, loPlek As Point)
        For Each lsMethode As String In {"OnMouseEnter", "OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(lsMethode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(loStrip, {If(lsMethode = "OnMouseEnter", EventArgs.Empty, New MouseEventArgs(If(lsMethode = "OnMouseMove", MouseButtons.None, MouseButtons.Left), 1, loPlek.X, loPlek.Y, 0))})
        Next
    End Sub

    <Fact>
    Public Sub MenuLeadsToAnEmptyMandatoryFieldAndSaysWhenAllAreFilled()
        MetVerplicht("Gemeentenaam", Sub(frm)
                                         frm.txtGemeente.Text = ""
                                         Dim loPlek As Point = frm.mnValideerInvoerConformShowHideRapportage.Bounds.Location + New Size(5, 5)
                                         Klik(frm.MenuStrip1, loPlek)
                                         Assert.Contains("'gemeentenaam' is niet ingevuld", Meldingen.Single)
                                         Assert.Equal("N3T5", frm.treeProject.SelectedNode.Name)
                                         Assert.True(frm.tabProjectgegevens.Visible)
                                         Assert.Same(frm.tabpageLocatie, frm.tabProjectgegevens.SelectedTab)
                                         Assert.True(frm.txtGemeente.Focused)
                                         Meldingen.Clear()
                                         frm.txtGemeente.Text = "Voorbeeldgemeente"
                                         Klik(frm.MenuStrip1, loPlek)
                                         Assert.Equal({"Alle verplichte velden zijn correct ingevuld!"}, Meldingen)
                                         Klik(frm.MenuStrip1, loPlek)
                                         Assert.Equal({"Alle verplichte velden zijn correct ingevuld!", "Alle verplichte velden zijn correct ingevuld!"}, Meldingen)
                                     End Sub)
    End Sub

    <Fact>
    Public Sub EmptySourceFieldLeadsToThatSourcesPage()
        MetVerplicht("BronBereikbaarheid", Sub(frm)
                                               frm.mnValideerInvoerConformShowHideRapportage.PerformClick()
                                               Assert.Contains("'bereikbaarheid' is niet ingevuld", Meldingen.Single)
                                               Assert.Equal("N5R1B1", frm.treeProject.SelectedNode.Name)
                                               Assert.Same(frm.TabPageBronnen, frm.TabConclusie.SelectedTab)
                                               Assert.Equal("Gegevens object: Vloerzeil", frm.TabPageBronnen.Text)
                                               Assert.True(frm.cmbBronBereikbaarheid.Focused)
                                           End Sub)
    End Sub
End Class
