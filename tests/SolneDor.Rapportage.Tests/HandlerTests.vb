Imports System.Linq
Imports System.Reflection

''' <summary>
''' The project form's menu items and buttons on the opened sample project: the photo export, the
''' conversion of a Pre2017 plan, the final report's upload, the own variables and the desk research.
''' </summary>
Public Class HandlerTests
    Private Shared Sub Kies(frm As Rapportage, lsNode As String)
        frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find(lsNode, True)(0)
        Application.DoEvents()
    End Sub

    ''' <summary>The project's photo and a room photo are copied into the picked folder; a missing one is counted.</summary>
    <Fact>
    Public Sub PhotosAreCopiedToThePickedFolder()
        Dim lsDoel As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(lsDoel)
        ' The folder dialog: the folder is picked and OK pressed.
        Dim loKies As Action(Of Form) = Sub(loForm)
                                            Dim loDialoog = CType(loForm.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loForm), FolderBrowserDialog)
                                            loDialoog.SelectedPath = lsDoel
                                            loForm.DialogResult = DialogResult.OK
                                        End Sub
        MetOpenProject(Sub(frm)
                           File.WriteAllText(gsDirProjectAktueel & "overzicht.jpg", "project")
                           File.WriteAllText(gsDirProjectAktueel & "ruimte.jpg", "ruimte")
                           giNrFotos = 2
                           gsFotoBestand = {"", gsDirProjectAktueel & "overzicht.jpg", gsDirProjectAktueel & "weg.jpg"}
                           giNr10Records = 1
                           gs10Records = {"", "10|1|ruimte.jpg|"}
                           frm.ExporteerFotosToolStripMenuItem.PerformClick()
                           Assert.Equal("ruimte", File.ReadAllText(Path.Combine(lsDoel, "ruimte.jpg")))
                           Assert.Equal("project", File.ReadAllText(Path.Combine(lsDoel, "overzicht.jpg")))
                           Assert.Equal(2, Directory.GetFiles(lsDoel).Length)
                           Assert.Contains("2 foto's", Meldingen.Single)
                           Assert.Contains("1 niet gevonden", Meldingen.Single)
                       End Sub, DialogResult.OK, loKies)
    End Sub

    ''' <summary>
    ''' The sample project (a Pre2017 plan) converted to an address survey and saved: it reopens
    ''' with the 2017 plan. The sample is put back afterwards.
    ''' </summary>
    <Fact>
    Public Sub Pre2017ProjectConvertedToAddressPlanReopensWithIt()
        Start()
        Dim lsApr As String = DirConfig & "Projecten/VOORBEELD/VOORBEELD.apr"
        Dim laOrigineel As Byte() = File.ReadAllBytes(lsApr)
        Try
            MetOpenProject(Sub(frm)
                               Assert.Equal("1", gsInvestigationPlan(giInvestigationPlanSelected).Pre2017)
                               Assert.True(frm.mnProjectConverteerAdres.Available)
                               frm.mnProjectConverteerAdres.PerformClick()
                               Assert.Equal({TEKST(3875)}, Meldingen)
                               Assert.Equal("AddDef", gsInvestigationPlan(giInvestigationPlanSelected).UniqueID)
                               Assert.False(gbComplex)
                               Assert.False(frm.mnProjectConverteerAdres.Available)
                               frm.tstrpMnSave.PerformClick()
                               Assert.Single(Meldingen)
                           End Sub, DialogResult.Yes)
            MetOpenProject(Sub(frm) Assert.Equal("AddDef", gsInvestigationPlan(giInvestigationPlanSelected).UniqueID))
        Finally
            File.WriteAllBytes(lsApr, laOrigineel)
        End Try
    End Sub

    ''' <summary>
    ''' The final report goes to the QR-download site (stubs/QRDownloadServer) under the project's
    ''' GUID; without a file the program says so. The QR row is a licensed option: the test sets its flag.
    ''' </summary>
    <Fact>
    Public Sub FinalReportIsPlacedOnTheQRSiteUnderTheGuid()
        Start()
        Dim lsOntvangen As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(lsOntvangen)
        Dim loServer As New QRDownloadServer.QRDownloadServer(18096, lsOntvangen)
        loServer.Start()
        Dim loIni As New iniFile(gsDirConfigCentraal & "ConfigAlgemeen.ini")
        loIni.WriteString("QRCode1", "Description", "Algemeen")
        loIni.WriteString("QRCode1", "Opdrachtgever", "Algemeen")
        loIni.WriteString("QRCode1", "URL", loServer.Url)
        gsFlagQRDownload = "1"
        Try
            LoadInstanceQRDownloadDLL(gsDirConfigCentraal)
            MetOpenProject(Sub(frm)
                               ' The tree node of the page that holds the QR row.
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = frm.btnEindrapportUpload.Parent.Text)
                               Application.DoEvents()
                               Assert.True(frm.btnEindrapportUpload.Visible)
                               frm.lblGUID.Text = "3f2a9c1e-0b7d-4e55-9a61-c2d4e8f01a77"
                               frm.txtEindrapport.Text = ""
                               frm.btnEindrapportUpload.PerformClick()
                               Assert.Equal({TEKST(4160)}, Meldingen)
                               frm.txtEindrapport.Text = gsDirProjectAktueel & "Eindrapport.pdf"
                               File.WriteAllText(frm.txtEindrapport.Text, "%PDF-1.4 eindrapport")
                               frm.btnEindrapportUpload.PerformClick()
                               Assert.Equal(TEKST(4167), Meldingen.Last)
                           End Sub, DialogResult.OK)
            Assert.Equal("%PDF-1.4 eindrapport", File.ReadAllText(Path.Combine(lsOntvangen, "3f2a9c1e-0b7d-4e55-9a61-c2d4e8f01a77.pdf")))
        Finally
            gsFlagQRDownload = "0"
            loServer.Stop()
            ' The QR library's own general-functions code switches that library off for every part; the start's loader switches it on again.
            LoadInstanceApplicationDLL(gsDirConfigCentraal)
        End Try
    End Sub

    ''' <summary>
    ''' The sample's own variables: an edit shows the store button, stored values of the one-line and
    ''' the multi-line variable come back after save and reopen, the multi-line one in its own box.
    ''' The sample's .VBL is put back afterwards.
    ''' </summary>
    <Fact>
    Public Sub EditedOwnVariablesAreStoredAndReopened()
        Start()
        Dim lsVbl As String = DirConfig & "Projecten/VOORBEELD/VOORBEELD.VBL"
        Dim laOrigineel As Byte() = File.ReadAllBytes(lsVbl)
        Try
            MetOpenProject(Sub(frm)
                               Kies(frm, "N7")
                               frm.OWNVLST.SelectedIndex = 0
                               Assert.False(frm.btnEigenvariabelenEdit.Visible)
                               frm.txtEigenvariabelen1Line.Text = "P. de Vries"
                               Assert.True(frm.btnEigenvariabelenEdit.Visible And frm.btnEigenvariabelenEdit.Enabled)
                               frm.btnEigenvariabelenEdit.PerformClick()
                               frm.OWNVLST.SelectedIndex = 1
                               Assert.True(frm.txtEigenvariabelenMulti.Visible)
                               frm.txtEigenvariabelenMulti.Text = "Sleutel" & vbCrLf & "bij de buren"
                               frm.btnEigenvariabelenEdit.PerformClick()
                               frm.tstrpMnSave.PerformClick()
                               Assert.Empty(Meldingen)
                           End Sub, DialogResult.OK)
            MetOpenProject(Sub(frm)
                               Kies(frm, "N7")
                               frm.OWNVLST.SelectedIndex = 1
                               Assert.Equal("Toegang tot het object", frm.lblEigenvariabelen2.Text)
                               Assert.True(frm.txtEigenvariabelenMulti.Visible)
                               Assert.Equal({"Sleutel", "bij de buren"}, frm.txtEigenvariabelenMulti.Lines)
                               frm.OWNVLST.SelectedIndex = 0
                               Assert.Equal("P. de Vries", frm.txtEigenvariabelen1Line.Text)
                           End Sub)
        Finally
            File.SetAttributes(lsVbl, FileAttributes.Normal)
            File.WriteAllBytes(lsVbl, laOrigineel)
        End Try
    End Sub

    ''' <summary>A .VBL whose last variable lacks its closing line still opens, with that value.</summary>
    <Fact>
    Public Sub OwnVariablesFileWithoutItsLastClosingLineOpens()
        Start()
        Dim lsVbl As String = DirConfig & "Projecten/VOORBEELD/VOORBEELD.VBL"
        Dim laOrigineel As Byte() = File.ReadAllBytes(lsVbl)
        Try
            File.WriteAllLines(lsVbl, File.ReadAllLines(lsVbl).Take(7))
            MetOpenProject(Sub(frm)
                               Kies(frm, "N7")
                               frm.OWNVLST.SelectedIndex = 1
                               Assert.Equal({"Sleutel bij de buren"}, frm.txtEigenvariabelenMulti.Lines)
                           End Sub)
        Finally
            File.WriteAllBytes(lsVbl, laOrigineel)
        End Try
    End Sub

    ''' <summary>Two desk research sources added, each through the Add button and its screen, and one deleted.</summary>
    <Fact>
    Public Sub DeskResearchSourcesAreAddedAndDeleted()
        Dim liTitel As Integer = 0
        Dim loScherm As Action(Of Form) = Sub(loForm)
                                              Dim loBronnen = TryCast(loForm, Deskresearchbronnen)
                                              If loBronnen Is Nothing Then Exit Sub
                                              loBronnen.treeOverzicht.SelectedNode = loBronnen.treeOverzicht.Nodes("N0")
                                              liTitel += 1
                                              loBronnen.txtTitel.Text = "Bron " & liTitel
                                              loBronnen.cmbType.SelectedIndex = 0
                                              loBronnen.btnOpslaan.PerformClick()
                                              loBronnen.Close()
                                          End Sub
        MetOpenProject(Sub(frm)
                           Kies(frm, "N3T7")
                           Dim liVoor As Integer = giNrDeskresearchRecords
                           frm.btnDeskresearchbronAdd.PerformClick()
                           frm.btnDeskresearchbronAdd.PerformClick()
                           Assert.Equal(liVoor + 2, frm.lstDeskresearchbron.Items.Count)
                           frm.lstDeskresearchbron.SelectedIndex = liVoor
                           frm.btnDeskresearchbronDelete.PerformClick()
                           Assert.Equal(liVoor + 1, giNrDeskresearchRecords)
                           Assert.Equal("Bron 2", frm.lstDeskresearchbron.Items(liVoor))
                           Assert.Equal("Bron 2", gsRALVORIAGeneral.GetField(gsDeskresearchRecords(liVoor + 1), 2))
                       End Sub, DialogResult.OK, loScherm)
    End Sub
End Class
