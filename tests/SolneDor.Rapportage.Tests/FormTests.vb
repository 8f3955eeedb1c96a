Imports System.Linq
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The project form as the main menu opens it: the shipped example project is selected and
''' opened with the Open button; the checks run while the form is shown.
''' </summary>
Public Class FormTests
    <Fact>
    Public Sub OpenedProjectShowsItsDataAndEachTabGroup()
        MetOpenProject(Sub(frm)
                           Assert.Equal("Project: VOORBEELD", frm.lblProjectName.Text.Trim)
                           Assert.True(frm.treeProject.Width > 100)
                           Dim laGroepen As New Dictionary(Of String, Control) From {{"N1", frm.tabInlezenInventarisatieGegevens}, {"N2T1", frm.tabMonsters}, {"N3T2", frm.tabProjectgegevens}, {"N5T1", frm.TabConclusie}, {"N6T1", frm.tabBijlagen}, {"N7", frm.tabEigenVariabelen}, {"N5R1", frm.TabConclusie}}
                           For Each loGroep In laGroepen
                               Dim loNode = frm.treeProject.Nodes.Find(loGroep.Key, True)
                               Assert.True(loNode.Length > 0, loGroep.Key)
                               frm.treeProject.SelectedNode = loNode(0)
                               Application.DoEvents()
                               Assert.True(loGroep.Value.Visible, loGroep.Key)
                               Assert.True(loGroep.Value.Width > 100, loGroep.Key)
                           Next
                           ' The conclusion, room and source screens reach down to Save and Cancel.
                           Assert.True(frm.TabConclusie.Height * 2 >= frm.Height, frm.TabConclusie.Height & " of " & frm.Height)
                           Assert.Equal(gsRuimteNaam(1), frm.txtRuimteNaam.Text)
                       End Sub)
    End Sub

    <Fact>
    Public Sub ClosesBeforeATreeNodeIsSelected()
        MetOpenProject(Sub(frm) Assert.Null(frm.treeProject.SelectedNode))
    End Sub

    ''' <summary>
    ''' A room, a source, the layout and the client filled in as a user does, each saved, and a
    ''' laboratory order for the samples added by hand; then the project saved.
    ''' A message box on the way is answered and fails the test with its text.
    ''' </summary>
    <Fact>
    Public Sub EditedRoomSourceAndSampleOrderAreSavedToTheApr()
        MetOpenProject(Sub(frm)
                           Kies(frm, "N1")
                           frm.cmbTypeRapportage.SelectedIndex = 0
                           Kies(frm, "N3T2")
                           frm.txtOpdrachtgeverNaam.Text = "Opdrachtgever uit de test"
                           Kies(frm, "N5R1")
                           frm.txtRuimteVisueleWaarnemingen.Text = "Waarneming uit de test"
                           frm.btnOpslaan.PerformClick()
                           Kies(frm, "N5R1B1")
                           frm.txtOpmerkingen.Text = "Opmerking uit de test"
                           frm.btnOpslaan.PerformClick()
                           Kies(frm, "N2T1")
                           frm.mnOpdrachtenEnResultatenVoegHandmatigIDToe.PerformClick()
                           frm.tstrpMnSave.PerformClick()
                           Assert.Empty(Meldingen)
                       End Sub, DialogResult.OK, AddressOf VulOrder)
        ' The open project is locked; it is read once the form has closed.
        Dim lsApr As String = File.ReadAllText(gsAPRFilenaam, System.Text.Encoding.Default)
        Assert.Contains("Opdrachtgever uit de test", lsApr)
        Assert.Contains("Waarneming uit de test", lsApr)
        Assert.Contains("Opmerking uit de test", lsApr)
        Assert.Contains("|ORDER-UIT-TEST|", lsApr)
    End Sub

    ''' <summary>A modal dialog other than a message box gets the order ID in its text box and OK.</summary>
    Private Shared Sub VulOrder(loForm As Form)
        For Each loVeld As TextBox In loForm.Controls.OfType(Of TextBox)()
            loVeld.Text = "ORDER-UIT-TEST"
        Next
        loForm.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>The shipped script with a complex matrix line that gives no size passes the key check.</summary>
    <Fact>
    Public Sub ScriptWithAComplexMatrixLineWithoutSizePassesTheKeyCheck()
        Start()
        TRANSSCRPT()
        Dim lsScript As String = DirConfig & "MATRIX.WW"
        File.WriteAllText(lsScript, File.ReadAllText(DirConfig & "ASBINV.WW") & "INVOEGENCOMPLEXXLSX|Matrix|" & vbLf)
        Dim liFout As Integer = -1
        WWSCRIPT(4, lsScript, liFout, False, "")
        gbExcelComplexMatrixFlag = False
        Assert.Equal(0, liFout)
    End Sub

    ''' <summary>Report validation without a chosen layout points the open form at its tab group N1.</summary>
    <Fact>
    Public Sub ValidationWithoutLayoutSelectsItsNode()
        MetOpenProject(Sub(frm)
                           TYPEONDERZOEK = ""
                           Dim liFout As Integer
                           STARTVALIDATIE(liFout, "")
                           Assert.Equal(1, liFout)
                           Assert.Single(Meldingen)
                           Assert.Equal("N1", frm.treeProject.SelectedNode.Name)
                       End Sub, DialogResult.OK)
    End Sub

    ''' <summary>
    ''' An order whose results are no longer read is read again (its flag and note go), and a
    ''' confirmed delete removes only the selected order.
    ''' </summary>
    <Fact>
    Public Sub LaboratoryOrderIsResetAndDeleted()
        MetOpenProject(Sub(frm)
                           Kies(frm, "N2T1")
                           giNr17Records = 2
                           gs17Records = {"", "17|1-12-2026|Verzonden, resultaten worden niet meer ingelezen|A1|||||||||1|", "17|2-12-2026|Verzonden|A2|"}
                           frm.FillAnalyseOpdrachten()
                           frm.lstAnalyseopdrachten.Items(0).Selected = True
                           frm.mnOpdrachtenEnResultatenResetNietMeerLezen.PerformClick()
                           Assert.Equal("Verzonden", gsRALVORIAGeneral.GetField(gs17Records(1), 3))
                           Assert.Equal("", gsRALVORIAGeneral.GetField(gs17Records(1), 13))
                           frm.lstAnalyseopdrachten.Items(0).Selected = True
                           frm.mnOpdrachtenEnResultatenVerwijderOpdracht.PerformClick()
                           Assert.Single(Meldingen)
                           Assert.Equal(1, giNr17Records)
                           Assert.Equal("A2", gsRALVORIAGeneral.GetField(gs17Records(1), 4))
                       End Sub, DialogResult.Yes)
    End Sub

    ''' <summary>
    ''' The edit button opens the exclusions screen on the item selected in the list; an Add cancelled
    ''' there leaves a change to update that item.
    ''' </summary>
    <Fact>
    Public Sub ExclusionsScreenOpensOnTheSelectedItem()
        MetOpenProject(Sub(frm)
                           Kies(frm, "N5T5")
                           giNrUitslBepZBE = 2
                           gsUitslBepZBE = {"", "13|BRON|1|Leiding|", "13|ALGEMEEN|1|Kruipruimte|"}
                           frm.FillUitsluitingenBeperkingenProject()
                           frm.lstBeperkingenSep.SelectedIndex = 0
                           Dim lsGetoond As String = ""
                           Dim loTimer As New Timer With {.Interval = 100}
                           AddHandler loTimer.Tick, Sub()
                                                        For Each loScherm In Application.OpenForms.OfType(Of UitsluitingBeperkingAlgemeen)().ToList()
                                                            If loScherm.Visible Then
                                                                lsGetoond = loScherm.treeOverzicht.SelectedNode.Name & " " & loScherm.txtBetreft.Text
                                                                ' A new item begun and cancelled leaves the change to update the shown one.
                                                                loScherm.btnAdd.PerformClick()
                                                                loScherm.btnCancel.PerformClick()
                                                                loScherm.txtBetreft.Text = "Zolder"
                                                                loScherm.btnOpslaan.PerformClick()
                                                                loScherm.DialogResult = DialogResult.Cancel
                                                            End If
                                                        Next
                                                    End Sub
                           loTimer.Start()
                           frm.btnBeperkingenSepEdit.PerformClick()
                           loTimer.Dispose()
                           Assert.Equal("N1I2 Kruipruimte", lsGetoond)
                           Assert.Equal(2, giNrUitslBepZBE)
                           Assert.Equal("Zolder", gsRALVORIAGeneral.GetField(gsUitslBepZBE(2), 4))
                       End Sub)
    End Sub

    Private Shared Sub Kies(frm As Rapportage, lsNode As String)
        frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find(lsNode, True)(0)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Two PDFs dropped on the drawings list, moved, and one deleted: the shown list and its
    ''' shadow of full paths stay in step.
    ''' </summary>
    <Fact>
    Public Sub PdfAttachmentListAddsMovesAndDeletes()
        MetOpenProject(Sub(frm)
                           frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N6T1", True)(0)
                           frm.optSituatieschetsPDF.Checked = True
                           Application.DoEvents()
                           Dim lsMap As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
                           Directory.CreateDirectory(lsMap)
                           Dim laPdf = {Path.Combine(lsMap, "a.pdf"), Path.Combine(lsMap, "b.pdf")}
                           For Each lsPdf In laPdf
                               File.WriteAllText(lsPdf, "%PDF-1.4")
                           Next
                           Dim liVoor As Integer = frm.lstSituatieschetsPDFs.Items.Count
                           GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.lstSituatieschetsPDFs, {New DragEventArgs(New DataObject(DataFormats.FileDrop, laPdf), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
                           Assert.Equal(liVoor + 2, frm.lstSituatieschetsPDFs.Items.Count)
                           Assert.True(File.Exists(gsDirProjectAktueel & "b.pdf"))
                           frm.lstSituatieschetsPDFs.SelectedIndex = liVoor + 1
                           frm.btnSituatieschetsPDFUp.PerformClick()
                           Assert.Equal(liVoor, frm.lstSituatieschetsPDFs.SelectedIndex)
                           Assert.StartsWith("b.pdf", frm.lstSituatieschetsPDFs.Items(liVoor).ToString)
                           Assert.EndsWith("b.pdf", frm.lstSituatieschetsPDFsShadow.Items(liVoor).ToString)
                           frm.btnSituatieschetsPDFDelete.PerformClick()
                           Assert.Equal(liVoor + 1, frm.lstSituatieschetsPDFs.Items.Count)
                           Assert.EndsWith("a.pdf", frm.lstSituatieschetsPDFsShadow.Items(liVoor).ToString)
                       End Sub)
    End Sub
End Class
