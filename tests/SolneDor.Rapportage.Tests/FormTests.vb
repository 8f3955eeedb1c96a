Imports System.Linq

''' <summary>
''' The project form as the main menu opens it: the shipped example project is selected and
''' opened with the Open button; the checks run while the form is shown.
''' </summary>
Public Class FormTests
    Private Shared Sub MetOpenProject(loActie As Action(Of Rapportage))
        Start()
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        frmHoofdmenu.Show()
        Application.DoEvents()
        For Each loRij As DataGridViewRow In frmHoofdmenu.grdvInventarisaties.Rows
            If loRij.Cells("ProjectCode").Value.ToString = "VOORBEELD" Then
                frmHoofdmenu.grdvInventarisaties.CurrentCell = loRij.Cells(1)
                loRij.Selected = True
            End If
        Next
        Dim loFout As Exception = Nothing
        Dim lbGedaan As Boolean = False
        Dim loTimer As New Timer With {.Interval = 200}
        Dim liAntwoord As Integer = 0
        Dim loAntwoord As New Timer With {.Interval = 200}
        AddHandler loAntwoord.Tick, Sub()
                                        ' Closing asks to save (No), then whether to go on without saving (Yes).
                                        For Each loBox As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If loBox.GetType().Name = "MessageBoxForm" AndAlso loBox.Visible Then
                                                loBox.DialogResult = If(liAntwoord = 0, DialogResult.No, DialogResult.Yes)
                                                liAntwoord += 1
                                            End If
                                        Next
                                    End Sub
        AddHandler loTimer.Tick, Sub()
                                     If lbGedaan Then Exit Sub
                                     If frmInspectie Is Nothing OrElse Not frmInspectie.Visible Then Exit Sub
                                     Try
                                         loActie(frmInspectie)
                                     Catch ex As Exception
                                         loFout = ex
                                     End Try
                                     lbGedaan = True
                                     loAntwoord.Start()
                                     frmInspectie.DialogResult = DialogResult.Cancel
                                 End Sub
        loTimer.Start()
        frmHoofdmenu.btnOpenen.PerformClick()
        loTimer.Dispose()
        loAntwoord.Dispose()
        frmHoofdmenu.Hide()
        If loFout IsNot Nothing Then Throw New Exception(loFout.ToString)
        Assert.True(lbGedaan)
    End Sub

    <Fact>
    Public Sub OpenedProjectShowsItsDataAndEachTabGroup()
        MetOpenProject(Sub(frm)
                           Assert.Equal("Project: VOORBEELD", frm.lblProjectName.Text.Trim)
                           Dim laGroepen As New Dictionary(Of String, Control) From {{"N1", frm.tabInlezenInventarisatieGegevens}, {"N2T1", frm.tabMonsters}, {"N3T2", frm.tabProjectgegevens}, {"N5T1", frm.TabConclusie}, {"N6T1", frm.tabBijlagen}, {"N7", frm.tabEigenVariabelen}, {"N5R1", frm.TabConclusie}}
                           For Each loGroep In laGroepen
                               Dim loNode = frm.treeProject.Nodes.Find(loGroep.Key, True)
                               Assert.True(loNode.Length > 0, loGroep.Key)
                               frm.treeProject.SelectedNode = loNode(0)
                               Application.DoEvents()
                               Assert.True(loGroep.Value.Visible, loGroep.Key)
                           Next
                           Assert.Equal(gsRuimteNaam(1), frm.txtRuimteNaam.Text)
                       End Sub)
    End Sub

    <Fact(Skip:="Saving stops on the validation box that the sample project has no Opdrachtgever filled in; open in issue 18")>
    Public Sub EditedSourceIsSavedToTheApr()
        MetOpenProject(Sub(frm)
                           frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N5R1B1", True)(0)
                           Application.DoEvents()
                           frm.txtOpmerkingen.Text = "Opmerking uit de test"
                           frm.btnOpslaan.PerformClick()
                           frm.tstrpMnSave.PerformClick()
                           Assert.Contains("Opmerking uit de test", File.ReadAllText(gsAPRFilenaam, System.Text.Encoding.Default))
                       End Sub)
    End Sub

    ''' <summary>
    ''' Two PDFs dropped on the drawings list, moved, and one deleted: the shown list and its
    ''' shadow of full paths stay in step.
    ''' </summary>
    <Fact(Skip:="lsDragDrop answers that the dropped files could not be moved to the project folder (a modal box); open in issue 18")>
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
