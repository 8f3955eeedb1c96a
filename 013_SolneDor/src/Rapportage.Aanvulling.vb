Imports System.IO

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    Private ReadOnly gcColorNodeDisabled As Color = Color.Gray

    Private Property IniFileShowHideRapportage As iniFile
        Get
            Return Opstarten.IniFileShowHideRapportage
        End Get
        Set(value As iniFile)
            Opstarten.IniFileShowHideRapportage = value
        End Set
    End Property

    ''' <summary>
    ''' The PDF attachment lists: the sender's name ends in Add, Delete, Up, Down or Show. A list
    ''' with a shadow list shows "name (folder)" and keeps the full path in the shadow.
    ''' </summary>
    Private Sub PDFLijst(ByVal sender As Object, ByVal lst As ListBox, ByVal lstShadow As ListBox)
        Dim lsActie As String = CType(sender, Control).Name
        Dim liIndex As Integer = lst.SelectedIndex
        Dim loLijsten() As ListBox = If(lstShadow Is Nothing, {lst}, {lst, lstShadow})
        If lsActie.EndsWith("Add") Then
            Using loDialog As New OpenFileDialog With {.Filter = "PDF|*.pdf", .InitialDirectory = gsDirProjectAktueel, .Multiselect = True}
                If loDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                For Each lsBestand As String In loDialog.FileNames
                    lst.Items.Add(If(lstShadow Is Nothing, lsBestand, Path.GetFileName(lsBestand) & " (" & Path.GetDirectoryName(lsBestand) & "\)"))
                    If lstShadow IsNot Nothing Then lstShadow.Items.Add(lsBestand)
                Next
            End Using
        ElseIf liIndex < 0 Then
            Exit Sub
        ElseIf lsActie.EndsWith("Delete") Then
            For Each loLijst As ListBox In loLijsten
                loLijst.Items.RemoveAt(liIndex)
            Next
        ElseIf lsActie.EndsWith("Up") Or lsActie.EndsWith("Down") Then
            Dim liNaar As Integer = If(lsActie.EndsWith("Up"), liIndex - 1, liIndex + 1)
            If liNaar < 0 Or liNaar >= lst.Items.Count Then Exit Sub
            For Each loLijst As ListBox In loLijsten
                Dim loItem As Object = loLijst.Items(liIndex)
                loLijst.Items.RemoveAt(liIndex)
                loLijst.Items.Insert(liNaar, loItem)
            Next
            lst.SelectedIndex = liNaar
        ElseIf lsActie.EndsWith("Show") Then
            gsRALVORIAGeneral.OpenWithShell(loLijsten(loLijsten.Length - 1).Items(liIndex).ToString)
            Exit Sub
        End If
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub PDFKnoppen(ByVal lst As ListBox, ByVal lsKnop As String)
        For Each lsActie As String In {"Delete", "Up", "Down", "Show"}
            Dim loKnop() As Control = Me.Controls.Find(lsKnop & lsActie, True)
            If loKnop.Length > 0 Then loKnop(0).Enabled = lst.SelectedIndex > -1
        Next
    End Sub

    Private Sub btnSituatieschetsPDF_Click(sender As Object, e As EventArgs) Handles btnSituatieschetsPDFAdd.Click, btnSituatieschetsPDFDelete.Click, btnSituatieschetsPDFUp.Click, btnSituatieschetsPDFDown.Click, btnSituatieschetsPDFShow.Click
        PDFLijst(sender, lstSituatieschetsPDFs, lstSituatieschetsPDFsShadow)
        lstPDFFiles_Click(sender, e)
    End Sub

    Private Sub btnKadasterkaartPDF_Click(sender As Object, e As EventArgs) Handles btnKadasterkaartPDFAdd.Click, btnKadasterkaartPDFDelete.Click, btnKadasterkaartPDFUp.Click, btnKadasterkaartPDFDown.Click, btnKadasterkaartPDFShow.Click
        PDFLijst(sender, lstKadasterkaartPDFs, lstKadasterkaartPDFsShadow)
        lstKadasterkaartPDFs_Click(sender, e)
    End Sub

    Private Sub btnAnalyseresultatenBijlagePDF_Click(sender As Object, e As EventArgs) Handles btnAnalyseresultatenBijlagePDFAdd.Click, btnAnalyseresultatenBijlagePDFDelete.Click, btnAnalyseresultatenBijlagePDFUp.Click, btnAnalyseresultatenBijlagePDFDown.Click, btnAnalyseresultatenBijlagePDFShow.Click
        PDFLijst(sender, lstAnalyseresultatenBijlagePDFs, Nothing)
        lstAnalyseresultatenBijlagePDFs_Click(sender, e)
    End Sub

    Private Sub btnSMARTBijlagePDF_Click(sender As Object, e As EventArgs) Handles btnSMARTBijlagePDFAdd.Click, btnSMARTBijlagePDFDelete.Click, btnSMARTBijlagePDFUp.Click, btnSMARTBijlagePDFDown.Click, btnSMARTBijlagePDFShow.Click
        PDFLijst(sender, lstSMARTBijlagePDFs, Nothing)
        lstSMARTBijlagePDFs_Click(sender, e)
    End Sub

    Friend Sub lstPDFFiles_Click(sender As Object, e As EventArgs) Handles lstSituatieschetsPDFs.Click, lstSituatieschetsPDFs.SelectedIndexChanged
        PDFKnoppen(lstSituatieschetsPDFs, "btnSituatieschetsPDF")
    End Sub

    Friend Sub lstKadasterkaartPDFs_Click(sender As Object, e As EventArgs) Handles lstKadasterkaartPDFs.Click
        PDFKnoppen(lstKadasterkaartPDFs, "btnKadasterkaartPDF")
    End Sub

    Friend Sub lstAnalyseresultatenBijlagePDFs_Click(sender As Object, e As EventArgs) Handles lstAnalyseresultatenBijlagePDFs.Click
        PDFKnoppen(lstAnalyseresultatenBijlagePDFs, "btnAnalyseresultatenBijlagePDF")
    End Sub

    Friend Sub lstSMARTBijlagePDFs_Click(sender As Object, e As EventArgs) Handles lstSMARTBijlagePDFs.Click
        PDFKnoppen(lstSMARTBijlagePDFs, "btnSMARTBijlagePDF")
    End Sub

    ''' <summary>
    ''' Exports the inventory case to LAVS (from the menu and from ExporttoLAVS): a complex address by
    ''' address (its 3-records: 2 the kind, 3 street or part name, 4-6 number, letter and addition, 7
    ''' postcode, 8 place, 13 its id), with the attachments. Success is recorded as status "4".
    ''' </summary>
    Private Sub mnLAVSExport_Click(sender As Object, e As EventArgs) Handles mnLAVSExport.Click
        Dim lsToelichting As String = ""
        SaveProjectgegevens()
        ' The parts are 1-based, as LAVSToevoegenBijlage reads them; a project that is no complex has one part without an address.
        Dim laDelen(If(gbComplex, giNr3Records, 1)) As BRABEVIO.BRABEVIO_Export.StructureComplexPart
        If Not gbComplex Then laDelen(1) = New BRABEVIO.BRABEVIO_Export.StructureComplexPart With {.huisletter = "", .huisToevoeging = ""}
        For liAdres As Integer = 1 To If(gbComplex, giNr3Records, 0)
            With laDelen(liAdres)
                .Type = CInt(Val(GetField(gs3Records(liAdres), 2)))
                .Straatnaam = GetField(gs3Records(liAdres), 3)
                .complexDeelNaam = .Straatnaam
                .huisnummer = GetField(gs3Records(liAdres), 4)
                .huisletter = GetField(gs3Records(liAdres), 5)
                .huisToevoeging = GetField(gs3Records(liAdres), 6)
                .Postcode = GetField(gs3Records(liAdres), 7)
                .Plaatsnaam = GetField(gs3Records(liAdres), 8)
                .UniqueID = GetField(gs3Records(liAdres), 13)
                .ForceExportAddress = "0"
            End With
        Next
        Dim lbBron As Boolean = False
        For liDeel As Integer = 1 To laDelen.Length - 1
            For liRuimte As Integer = 1 To giNrRecord1
                For liBron As Integer = 1 To giNrRecord2(liRuimte)
                    If gsObjectOpnemenLAVSExport(liRuimte, liBron) <> "0" AndAlso LAVS.BronHoortBijAdres(gbComplex, laDelen(liDeel), liRuimte, liBron) Then lbBron = True
                Next
            Next
        Next
        If Not lbBron Then
            MsgBox(TEKST(3413), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        Dim lsResultaat As String = "OK"
        ' Then the report, sketches, maps and photos go with the case as attachments (the report, sketches and maps once).
        Dim liRapport As Integer = 0
        For liDeel As Integer = 1 To laDelen.Length - 1
            Dim loVoortgang As New RALVORIA.General.Voortgang()
            lsResultaat = LAVS.LAVSBijwerkenInventarisatieZaak("LAVSBijwerkenInventarisatieZaak", txtLAVSZaaknummerProject.Text.ToUpper.Trim, lsToelichting, True, loVoortgang, gbComplex, laDelen(liDeel))
            If lsResultaat = "OK" Then lsResultaat = LAVS.LAVSToevoegenBijlage("LAVSToevoegenBijlage", txtLAVSZaaknummerProject.Text.ToUpper.Trim, loVoortgang, gbComplex, laDelen(liDeel), liRapport, laDelen.Length - 1, laDelen)
            ' A refused or failed setup has closed the progress form already and handed back Nothing.
            loVoortgang?.Close()
            If lsResultaat <> "OK" Then Exit For
        Next
        If lsResultaat = "OK" Then
            gsLAVSStatusExport = "4"
            gsLAVSDatumExport = Format(Now, "yyyyMMddHHmmss")
            Call LAVS.FillLAVSStatus()
            ProjectValideerEnSlaOp("TUSSENTIJDS")
        ElseIf lsResultaat <> "" Then
            MsgBox(lsResultaat, MsgBoxStyle.Information, gsSoftwareNaam)
        End If
    End Sub

    ''' <summary>
    ''' Checks the categories that the 79-record of own form lsLijst ("79|code|cat|cat|") holds.
    ''' </summary>
    Private Sub SetSelectedCaegorienCheckedbox(ByVal clb As CheckedListBox, ByVal lsLijst As String)
        Dim lsCode As String = gsFormulierData(CInt(lsLijst)).UniekeCode
        For liRecord As Integer = 1 To giNr79Records
            If GetField(gs79Records(liRecord), 2) = lsCode Then
                For liItem As Integer = 0 To clb.Items.Count - 1
                    clb.SetItemChecked(liItem, InStr(gs79Records(liRecord), "|" & clb.Items(liItem).ToString & "|") > 0)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' The per-source tabs show for one source; for a complex address they make way for the
    ''' per-address tab.
    ''' </summary>
    Private Sub SetControlsOfBronTabs(ByVal lbPerBron As Boolean)
        tabpageBronKenmerken.Enabled = lbPerBron
        If lbPerBron AndAlso tabBronnenSub.TabPages.Contains(tabpageBronPerAddress) Then tabBronnenSub.TabPages.Remove(tabpageBronPerAddress)
    End Sub

    ''' <summary>
    ''' The project tree: a node per tab group (N1 to N9, as treeProject_AfterSelect reads them),
    ''' below it a node per tab page (NxTy, the keys AfterSelect selects on), below N5 the rooms
    ''' (N5R&lt;room&gt;) with their sources (N5R&lt;room&gt;B&lt;source&gt;) and below N9 the own forms
    ''' (N9L&lt;form&gt;).
    ''' </summary>
    Public Sub FillTreeview()
        Dim lsGeselecteerd As String = If(treeProject.SelectedNode Is Nothing, "", treeProject.SelectedNode.Name)
        treeProject.BeginUpdate()
        treeProject.Nodes.Clear()
        Dim loGroep As TreeNode
        loGroep = treeProject.Nodes.Add("N1", tabpageInlezenASB.Text)
        If tabInlezenInventarisatieGegevens.TabPages.Contains(tabpageLAVSKoppeling) Then loGroep.Nodes.Add("N1T7", tabpageLAVSKoppeling.Text)
        If tabInlezenInventarisatieGegevens.TabPages.Contains(tabpageExportMilestones) Then loGroep.Nodes.Add("N1T24", tabpageExportMilestones.Text)
        If gbComplex Then loGroep.Nodes.Add("N1T22", tabpageComplex.Text)
        loGroep = treeProject.Nodes.Add("N2", tabpageMonsters.Text)
        loGroep.Nodes.Add("N2T1", tabpageMonsters.Text)
        loGroep.Nodes.Add("N2T4", tabpageAnalyseresultaten.Text)
        If gbComplex Then loGroep.Nodes.Add("N2T22", tabpageComplexInventory.Text)
        loGroep = treeProject.Nodes.Add("N3", tabpageProjectidentificatie.Text)
        Dim laPaginas() As TabPage = {tabpageProjectidentificatie, tabpageNAWGegevens, tabpageFactuur, TabPageOverige, tabpageLocatie, tabpageGebruik, tabpageDeskresearchBronnen}
        For liPagina As Integer = 0 To laPaginas.Length - 1
            If tabProjectgegevens.TabPages.Contains(laPaginas(liPagina)) Then loGroep.Nodes.Add("N3T" & (liPagina + 1), laPaginas(liPagina).Text)
        Next
        loGroep = treeProject.Nodes.Add("N5", TabpageAlgemeenConclusie.Text)
        loGroep.Nodes.Add("N5T1", TabpageAlgemeenConclusie.Text)
        loGroep.Nodes.Add("N5T5", tabpageUitsluitingenEnBeperkingen.Text)
        ' An inventory file refused for its version has erased the rooms and kept their count.
        For liRuimte As Integer = 1 To If(giNrRecord2 Is Nothing, 0, giNrRecord1)
            Dim loRuimte As TreeNode = loGroep.Nodes.Add("N5R" & liRuimte, gsRuimteNaam(liRuimte))
            For liBron As Integer = 1 To giNrRecord2(liRuimte)
                loRuimte.Nodes.Add("N5R" & liRuimte & "B" & liBron, gsObjectNaam(liRuimte, liBron))
            Next
        Next
        loGroep = treeProject.Nodes.Add("N6", tabpageSituatieschets.Text)
        laPaginas = {tabpageSituatieschets, tabpageKadastraleKaarten, tabpageAnalyseresultatenBijlage, tabpageSmartdocumenten, tabpageDigInformatiedragers, tabpageValidatiemetingen, tabpageGegenereerdeRapporten}
        For liPagina As Integer = 0 To laPaginas.Length - 1
            If tabBijlagen.TabPages.Contains(laPaginas(liPagina)) Then loGroep.Nodes.Add("N6T" & (liPagina + 1), laPaginas(liPagina).Text)
        Next
        treeProject.Nodes.Add("N7", tabpageEigenVariabelen.Text)
        If tabVeldwerk.TabPages.Contains(tabpageVeldwerk) Then treeProject.Nodes.Add("N8", tabpageVeldwerk.Text)
        loGroep = treeProject.Nodes.Add("N9", tabpageEigenformulier.Text)
        For liFormulier As Integer = 1 To giNrFormulierData
            loGroep.Nodes.Add("N9L" & liFormulier, gsFormulierData(liFormulier).NaamLang)
        Next
        treeProject.ExpandAll()
        treeProject.EndUpdate()
        Dim loNode() As TreeNode = treeProject.Nodes.Find(lsGeselecteerd, True)
        If loNode.Length > 0 Then treeProject.SelectedNode = loNode(0)
    End Sub

    ''' <summary>
    ''' Adds a quantity, count lsHoeveelheid times amount lsDimensie (fields 28 and 26 of a 5-record,
    ''' or a source's count and amount), to dbTotaal; a quantity in another unit (lsEenheid) than
    ''' the source's is reported in lsMelding and left out.
    ''' </summary>
    Private Sub SMARTAddHoeveelheid(ByRef dbTotaal As Double, ByVal lsHoeveelheid As String, ByVal lsDimensie As String, ByVal lsEenheid As String, ByVal lsEenheidBron As String, ByVal lsLogFile As String, ByVal lsExtra As String, ByRef lsMelding As String)
        Dim dbHoeveelheid As Double
        Try
            dbHoeveelheid = gsRALVORIAGeneral.CheckAndChangeDecimalSeparator(lsHoeveelheid) * gsRALVORIAGeneral.CheckAndChangeDecimalSeparator(lsDimensie)
        Catch ex As Exception
            Exit Sub
        End Try
        If lsEenheid <> "" AndAlso lsEenheidBron <> "" AndAlso lsEenheid.ToLower <> lsEenheidBron.ToLower Then
            lsMelding &= lsHoeveelheid & " " & lsEenheid & " <> " & lsEenheidBron & vbCrLf
            Exit Sub
        End If
        If dbTotaal < 0 Then dbTotaal = 0
        dbTotaal += dbHoeveelheid
        If lsLogFile <> "" Then gsRALVORIASmartKoppeling.ToLogSmart("Hoeveelheid adres " & lsHoeveelheid & " x " & lsDimensie & " " & lsEenheid)
    End Sub

    ''' <summary>
    ''' The risk class of pass liPass (1 first removal method, 2 second) goes into field 29 of the
    ''' per-address record, which holds "first#second" as the source's stored class does.
    ''' </summary>
    Private Sub SMARTSetRisicoklasseComplexAdres(ByVal liRecord As Integer, ByVal liPass As Integer, ByVal lsRisicoklasse As String)
        Dim lsKlassen() As String = (gsRALVORIAGeneral.GetField(gs5Records(liRecord), 29) & "#").Split("#"c)
        If liPass = 2 Then
            lsRisicoklasse = lsKlassen(0) & "#" & lsRisicoklasse
        ElseIf lsKlassen(1) <> "" Then
            lsRisicoklasse &= "#" & lsKlassen(1)
        End If
        gsRALVORIAGeneral.SetField(gs5Records(liRecord), 29, lsRisicoklasse)
    End Sub

    ''' <summary>
    ''' The lab results of the source with index lsBronIndex (its samples joined with their results
    ''' by MonstersMetAnalyseresultaten) for SMART. A result's name is matched to
    ''' SMART_Analysenamen.dat (Chrysotiel or Amfibool), its value to the list of its sample's kind:
    ''' a kleefmonster's (type 3) to SMART_AnalyseresultatenKleef.dat, giving the contamination and
    ''' its certificate, any other's to SMART_AnalyseresultatenMateriaal.dat, giving the percentage
    ''' and the certificate. An unknown name or value is asked once. "GEENMONSTERS" without samples,
    ''' "GEENANALYSES" when no result matched, else "OK".
    ''' </summary>
    Private Function SmartBepaalAnalyseresultaten(ByVal lsLogFile As String, ByRef loVoortgang As RALVORIA.General.Voortgang, ByVal lsBronIndex As String, ByVal lsModus As String,
                                                  ByRef lsCertificaatnummer As String, ByRef lsPercentageAmfibool As String, ByRef lsPercentageChrysotiel As String,
                                                  ByRef lsCertificaatnummerVerontreiniging As String, ByRef lsVerontreinigingAmfibool As String, ByRef lsVerontreinigingChrysotiel As String) As String
        lsCertificaatnummer = "" : lsPercentageAmfibool = "" : lsPercentageChrysotiel = ""
        lsCertificaatnummerVerontreiniging = "" : lsVerontreinigingAmfibool = "" : lsVerontreinigingChrysotiel = ""
        Dim lsRegels As New List(Of String)
        For liRuimte As Integer = 1 To giNrRecord1
            For liBron As Integer = 1 To giNrRecord2(liRuimte)
                If gsObjectIndex(liRuimte, liBron) = lsBronIndex Then lsRegels = MonstersMetAnalyseresultaten(liRuimte, liBron)
            Next
        Next
        If lsRegels.Count = 0 Then
            If lsLogFile <> "" Then gsRALVORIASmartKoppeling.ToLogSmart(TEKST(4350))
            Return "GEENMONSTERS"
        End If
        Dim lsResultaat As String = "GEENANALYSES"
        For Each lsRegel As String In lsRegels
            Dim liResultaat As Integer = CInt(GetField(lsRegel, 4))
            If liResultaat = 0 Then Continue For
            Dim lbKleef As Boolean = GetField(lsRegel, 2) = "3"
            Dim lsNaam As String = gsRALVORIASmartKoppeling.MatchSmartEnum(gsAnalyseResultaten(liResultaat).AnalyseNaam, 1, "SMART_Analysenamen.dat", loVoortgang, TEKST(4343), gsDirConfigCentraal, gsSoftwareNaam, Me, True, "")
            If lsNaam = "" Or lsNaam = "FALSE" Then Continue For
            Dim lsWaarde As String = gsRALVORIASmartKoppeling.MatchSmartEnum(gsAnalyseResultaten(liResultaat).Meetwaarde, 1, If(lbKleef, "SMART_AnalyseresultatenKleef.dat", "SMART_AnalyseresultatenMateriaal.dat"), loVoortgang, TEKST(4344), gsDirConfigCentraal, gsSoftwareNaam, Me, True, "")
            If lsWaarde = "" Or lsWaarde = "FALSE" Then Continue For
            Select Case lsNaam.ToLower
                Case "chrysotiel"
                    If lbKleef Then lsVerontreinigingChrysotiel = lsWaarde Else lsPercentageChrysotiel = lsWaarde
                Case "amfibool"
                    If lbKleef Then lsVerontreinigingAmfibool = lsWaarde Else lsPercentageAmfibool = lsWaarde
                Case Else
                    Continue For
            End Select
            If lbKleef Then
                lsCertificaatnummerVerontreiniging = AnalyseCertificaat(CInt(GetField(lsRegel, 3)))
            Else
                lsCertificaatnummer = AnalyseCertificaat(CInt(GetField(lsRegel, 3)))
            End If
            lsResultaat = "OK"
            If lsLogFile <> "" Then gsRALVORIASmartKoppeling.ToLogSmart("Analyseresultaat bron " & lsBronIndex & ", monster " & GetField(lsRegel, 1) & ": " & lsNaam & " " & lsWaarde)
        Next
        Return lsResultaat
    End Function

    ''' <summary>
    ''' Fetches from the SMART service the report PDF of each risk-class request (45-record) of the
    ''' source that the user picks, or of every request, adds them to the SMART documents and lists
    ''' them; the page that the caller locked is usable again.
    ''' </summary>
    Private Sub btnRisicoKlasseSmartGetPDFSub(ByRef ProjectData As RALVORIA.Smart.RALVORIA_Smart_Functions.SmartProjectData, ByRef loVoortgang As RALVORIA.General.Voortgang, ByVal lsLogFile As String, ByVal lsMode As String)
        ' Field 2 of a 45-record is the source index, field 4 the request's code in SMART.
        Dim ls45Records As List(Of String) = If(gs45Records, {}).Skip(1).Take(giNr45Records).Where(Function(r) lsMode = "PDFOPVRAGENALL" OrElse gsRALVORIAGeneral.GetField(r, 2) = lblBronIndexAlgemeen.Text).ToList
        Dim lsMelding As String = ""
        If ls45Records.Count = 0 Then
            lsMelding = TEKST(4337)
        Else
            If lsMode = "PDFOPVRAGEN" Then
                Dim lsKeuzes() As String = ls45Records.Select(Function(r) gsRALVORIAGeneral.GetField(r, 4) & " (" & gsRALVORIAGeneral.GetField(r, 31) & ")").ToArray
                loVoortgang?.Hide()
                Dim lsGekozen() As String = gsRALVORIAGeneral.InputBoxSelectionListMulti(lsKeuzes, Nothing, TEKST(4338), TEKST(4339), "1", Nothing, Me)
                ls45Records = ls45Records.Where(Function(r, i) lsGekozen IsNot Nothing AndAlso lsGekozen.Contains(lsKeuzes(i))).ToList
            End If
            Dim lsOpgehaald As String = ""
            For Each ls45Record As String In ls45Records
                Dim lsPDF As String = gsDirProjectAktueel & "SMART_" & gsProjnaam & "_" & gsRALVORIAGeneral.GetField(ls45Record, 3) & ".pdf"
                Dim loResult = gsRALVORIASmartKoppeling.GetRisicoklasseSmart(ProjectData, loVoortgang, 1, {"", ls45Record}, lsPDF)
                If loResult.Code <> 0 Then
                    lsMelding = loResult.Message
                    Exit For
                End If
                If lsLogFile <> "" Then gsRALVORIASmartKoppeling.ToLogSmart("PDF opgehaald: " & lsPDF)
                optSMARTBijlagePDF.Checked = True
                If Not lstSMARTBijlagePDFs.Items.Contains(lsPDF) Then lstSMARTBijlagePDFs.Items.Add(lsPDF)
                lsOpgehaald &= vbCrLf & lsPDF
            Next
            If lsOpgehaald <> "" Then
                lsMelding = TEKST(4340) & lsOpgehaald & If(lsMelding <> "", vbCrLf & vbCrLf & lsMelding, "")
                SetControlsProjectChange(True, 0)
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.UseWaitCursor = False
        tabpageBronConclusie2.Enabled = True
        loVoortgang?.Close()
        If lsMelding <> "" Then MsgBox(lsMelding, MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub

    ''' <summary>
    ''' A status of the complex context menus (Tag "Status...|number|R,G,B") colours the selected
    ''' rows of the complex overview.
    ''' </summary>
    Private Sub mnuCplxStatAdressenItem_Clicked(sender As Object, e As EventArgs)
        ZetStatusKleur(CType(sender, ToolStripMenuItem).Tag.ToString)
    End Sub

    Private Sub mnuCplxStatRuimteBronItem_Clicked(sender As Object, e As EventArgs)
        ZetStatusKleur(CType(sender, ToolStripMenuItem).Tag.ToString)
    End Sub

    Private Sub ZetStatusKleur(ByVal lsTag As String)
        Dim lsRGB() As String = Split(lsTag, "|")(2).Split(","c)
        For Each loRij As DataGridViewRow In dgvComplexInventory.SelectedRows
            loRij.DefaultCellStyle.ForeColor = Color.FromArgb(CInt(lsRGB(0)), CInt(lsRGB(1)), CInt(lsRGB(2)))
        Next
        SetControlsProjectChange(True, 0)
    End Sub

    ''' <summary>
    ''' Lists the samples of the source (room j, source i) with their lab results on its "Monsters en
    ''' analyses" page, in the results overview's columns but Bron: the sample and its certificate,
    ''' which the page's handler reads, its material, then one row for each analysis and result.
    ''' </summary>
    Private Sub FillMonstersEnAnalyses(ByVal j As Integer, ByVal i As Integer)
        lstMonsterToonAanvullendeInformatie.Items.Clear()
        lblMonsterToonAanvullendeInformatie.Text = ""
        btnMonsterToonAanvullendeInformatie.Enabled = False
        With lstvMonstersEnAnalyses
            .Clear()
            .View = View.Details
            .Columns.Add("Monstercode", 125)
            .Columns.Add("Certificaat", 125)
            .Columns.Add("Materiaal", 125)
            .Columns.Add("Analyse", 250)
            .Columns.Add("Resultaat", 200)
            Dim lsVorige As String = ""
            For Each lsRegel As String In MonstersMetAnalyseresultaten(j, i)
                Dim lsMonster As String = GetField(lsRegel, 1)
                Dim liAnalysemonster As Integer = CInt(GetField(lsRegel, 3))
                Dim liResultaat As Integer = CInt(GetField(lsRegel, 4))
                Dim lsRij() As String = {"", "", "", "", ""}
                ' As in the overview, a sample's further results leave its first columns blank.
                If lsMonster & "|" & liAnalysemonster <> lsVorige Then
                    lsRij(0) = lsMonster
                    If liAnalysemonster > 0 Then
                        lsRij(1) = AnalyseCertificaat(liAnalysemonster)
                        lsRij(2) = If(gsAnalyseMonsters(liAnalysemonster).AnlMons.ToLower = lsMonster.ToLower, gsAnalyseMonsters(liAnalysemonster).Monstersoort, TEKST(2402) & " " & gsAnalyseMonsters(liAnalysemonster).AnlMons)
                    End If
                End If
                lsVorige = lsMonster & "|" & liAnalysemonster
                If liResultaat > 0 Then
                    lsRij(3) = gsAnalyseResultaten(liResultaat).AnalyseNaam
                    lsRij(4) = gsAnalyseResultaten(liResultaat).Meetwaarde
                End If
                .Items.Add(New ListViewItem(lsRij))
            Next
        End With
    End Sub

    ''' <summary>
    ''' A node with a form of its own (goNodeFormAction) opens that form first; True when it was
    ''' filled out, so the node can be shown.
    ''' </summary>
    Private Function FillOutMandatoryForm(ByVal lsNode As String) As Boolean
        Dim lsFormulier As String = goNodeFormAction(lsNode)
        For liFormulier As Integer = 1 To giNrFormulierData
            If gsFormulierData(liFormulier).UniekeCode = lsFormulier AndAlso gsFormulierData(liFormulier).nrData > 0 Then Return True
        Next
        treeProject.SelectedNode.ForeColor = gcColorNodeDisabled
        Return False
    End Function

    ''' <summary>
    ''' The exclusions and limitations of type B hang on an inventory of type B.
    ''' </summary>
    Private Sub SetTypeBAfhankelijkUitsluitingBeperking()
        btnBeperkingenSepEdit.Enabled = InStr(gsTypenInventarisatieUitgevoerd, "3") = 1
    End Sub

    ''' <summary>
    ''' Stores the source shown in the form back in its arrays, as FillBrongegevens reads them.
    ''' NameChanged tells whether the name changed; AddressField stays -1.
    ''' On a per-address view (gsShowBronForAddress, the address's index in gs3Records) the values
    ''' go into that address's 5-record instead, at the positions FillBrongegevens reads (28 count,
    ''' 26 quantity, 27 unit, 72 method, 13 reachability, 14 fixing, 6 inspector, 7 date; with
    ''' gsExtraVeldenPerAdres also 18, 19, 29, 74 and 54), made where there is none, and the matrix
    ''' shows them; the base source's arrays stay as they are.
    ''' </summary>
    Private Function SaveBrongegevens(ByVal lsTreeIndex As String, ByRef NameChanged As Boolean, ByRef AddressField As Integer) As Boolean
        Dim liRuimte As Integer = CInt(Val(lsTreeIndex))
        Dim liBron As Integer = CInt(Val(lsTreeIndex.Substring(lsTreeIndex.IndexOf("B") + 1)))
        If gbComplex And gsShowBronForAddress <> "" Then
            NameChanged = False
            Dim lsSleutel As String = "5|" & gsRALVORIAGeneral.GetField(gs3Records(CInt(gsShowBronForAddress)), 13) & "|" & gsObjectIndex(liRuimte, liBron) & "|"
            Dim liRecord As Integer = 0
            For liZoek As Integer = 1 To giNr5Records
                If gs5Records(liZoek).StartsWith(lsSleutel) Then
                    liRecord = liZoek
                    Exit For
                End If
            Next
            If liRecord = 0 Then
                giNr5Records += 1
                ReDim Preserve gs5Records(giNr5Records)
                liRecord = giNr5Records
                gs5Records(liRecord) = lsSleutel
            End If
            Dim lsRecord As String = gs5Records(liRecord)
            gsRALVORIAGeneral.SetField(lsRecord, 28, txtBronHoevNumAantal.Text)
            gsRALVORIAGeneral.SetField(lsRecord, 26, txtBronHoevNumHoeveelheid.Text)
            gsRALVORIAGeneral.SetField(lsRecord, 27, cmbBronHoevNumEenheid.Text)
            gsRALVORIAGeneral.SetField(lsRecord, 72, CStr(cmbBronHoeveelheidMethode.Items.IndexOf(cmbBronHoeveelheidMethode.Text) + 1))
            gsRALVORIAGeneral.SetField(lsRecord, 13, cmbBronBereikbaarheid.Text)
            gsRALVORIAGeneral.SetField(lsRecord, 14, cmbBronBevestiging.Text)
            gsRALVORIAGeneral.SetField(lsRecord, 6, cmbBronUitvoerendInspecteur.Text.Replace(", ", "#"))
            gsRALVORIAGeneral.SetField(lsRecord, 7, txtBronUitvoering.Text)
            If gsExtraVeldenPerAdres = "1" Then
                gsRALVORIAGeneral.SetField(lsRecord, 18, cmbBronOppervlakteStructuur.Text)
                gsRALVORIAGeneral.SetField(lsRecord, 19, cmbBronConditieOppervlakte.Text)
                gsRALVORIAGeneral.SetField(lsRecord, 29, (cmbBronRisicoklasse.Text.Replace("2A", "4") & "#" & cmbBronRisicoklasse2.Text.Replace("2A", "4")).TrimEnd("#"c))
                gsRALVORIAGeneral.SetField(lsRecord, 74, txtRisicoklasseToelichting.Text.Replace(vbCrLf, "##").Replace(vbLf, "##"))
                gsRALVORIAGeneral.SetField(lsRecord, 54, If(optRisicoBinnensanering.Checked, "1", If(optRisicoBuitensanering.Checked, "2", "")))
            End If
            gs5Records(liRecord) = lsRecord
            ComplexAddressesLoadFrom3RecordSub("", -1)
            Return True
        End If
        NameChanged = gsObjectNaam(liRuimte, liBron) <> txtBronNaam.Text
        gsObjectNaam(liRuimte, liBron) = txtBronNaam.Text
        gsObjectOmschrijving(liRuimte, liBron) = txtBeschrijving.Text
        gsObjectOpmerkingConclusie(liRuimte, liBron) = txtOpmerkingen.Text
        gsObjectBereikbaarheid(liRuimte, liBron) = cmbBronBereikbaarheid.Text
        gsObjectBevestiging(liRuimte, liBron) = cmbBronBevestiging.Text
        gsObjectOppStructuur(liRuimte, liBron) = cmbBronOppervlakteStructuur.Text
        gsObjectOppConditie(liRuimte, liBron) = cmbBronConditieOppervlakte.Text
        gsObjectRisicoKlasseToel(liRuimte, liBron) = txtRisicoklasseToelichting.Text
        gsObjectVoorstelAfTeBakenenGebied(liRuimte, liBron) = txtBronAfTeBakenenGebied.Text.Replace(vbCrLf, "##")
        gsObjectSaneringsUrgentieTekst(liRuimte, liBron) = txtSaneringsurgentieTekst.Text
        gsObjectHoeveelheidAantal(liRuimte, liBron) = txtBronHoevNumAantal.Text
        gsObjectHoeveelheidGetal(liRuimte, liBron) = txtBronHoevNumHoeveelheid.Text
        gsObjectHoeveelheidEenheid(liRuimte, liBron) = cmbBronHoevNumEenheid.Text
        gsObjectOnvoorzien(liRuimte, liBron) = If(optOnvoorzienJa.Checked, "1", "0")
        gsObjectTypeAsbest(liRuimte, liBron) = cmbBronTypeAsbest.Text
        gsObjectHecht(liRuimte, liBron) = If(optBronHechtgebondenHechtgebonden.Checked, "1", If(optBronHechtgebondenNietHechtgebonden.Checked, "2", If(optBronHechtgebondenOnbekend.Checked, "0", "")))
        gsRisicoklasse(liRuimte, liBron) = (cmbBronRisicoklasse.Text.Replace("2A", "4") & "#" & cmbBronRisicoklasse2.Text.Replace("2A", "4")).TrimEnd("#"c)
        gsObjectRisicoKlasseBinnenBuitenSanering(liRuimte, liBron) = If(optRisicoBinnensanering.Checked, "1", If(optRisicoBuitensanering.Checked, "2", ""))
        gsObjectVerwijderingsmethode(liRuimte, liBron) = (cmbBronVerwijdermethode.Text & "#" & cmbBronVerwijdermethode2.Text).TrimEnd("#"c)
        gsObjectSaneringsUrgentie(liRuimte, liBron) = cmbSaneringsurgentie.Text
        gsObjectVervolgAanpak(liRuimte, liBron) = cmbAanpakVervolg.Text
        gsObjectHoeveelheidMethode(liRuimte, liBron) = CStr(cmbBronHoeveelheidMethode.Items.IndexOf(cmbBronHoeveelheidMethode.Text) + 1)
        gsObjectPotentieelRisico(liRuimte, liBron) = If(optPotentieelRisicovolJa.Checked, "1", "0")
        gsObjectPotentieelRisicoAanbevelingen(liRuimte, liBron) = String.Join("##", lstPotentieelRisicovolMaatregelen.SelectedItems.Cast(Of String))
        gsObjectBevestigingVermoedenAsbest(liRuimte, liBron) = If(optAsbestVermoedBevestigdNee.Checked, "2", "1")
        If gsLAVSExportFlag = "1" Then gsObjectOpnemenLAVSExport(liRuimte, liBron) = If(optOpnemenLAVSExportNee.Checked, "0", "1")
        gsObjectVermoedenAsbestTypeBAdvies(liRuimte, liBron) = If(chkTypeBAdviesAanvullendOnderzoek.Checked, "1", "0")
        If gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(liRuimte, liBron) <> "-1" Then gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(liRuimte, liBron) = If(chkBronInspecteerbaarAdviesTypeA.Checked, "1", "0")
        Return True
    End Function

    ''' <summary>
    ''' Fills the complex overview (the address/source matrix of dgvComplexInventory) and the address
    ''' lists with the library's builder (lsModus its Action). It takes the inventory's room (key "1",
    ''' field 29 its name) and source definitions (key "2": 1 its name, 37 its index, 40 its number,
    ''' 50 "0" when not asbestos-containing): here the project's rooms and sources.
    ''' </summary>
    Public Sub ComplexAddressesLoadFrom3RecordSub(ByVal lsModus As String, ByVal liVeld As Integer)
        Dim loVelden As New List(Of String) From {""}
        Dim loSoort As New List(Of String) From {""}
        For liRuimte As Integer = 1 To giNrRecord1
            Dim lsRuimte As String = ""
            SetField(lsRuimte, 29, gsRuimteNaam(liRuimte))
            loVelden.Add(lsRuimte) : loSoort.Add("1")
            For liBron As Integer = 1 To giNrRecord2(liRuimte)
                Dim lsBron As String = ""
                SetField(lsBron, 1, gsObjectNaam(liRuimte, liBron))
                SetField(lsBron, 37, gsObjectIndex(liRuimte, liBron))
                SetField(lsBron, 40, gsObjectBronnummer(liRuimte, liBron))
                SetField(lsBron, 50, If(gsObjectBevestigingVermoedenAsbest(liRuimte, liBron) = "2", "0", "1"))
                loVelden.Add(lsBron) : loSoort.Add("2")
            Next
        Next
        NFLDS = loVelden.Count - 1
        FLDS = loVelden.ToArray
        KEYFLD = loSoort.ToArray
        gsRALVORIAAsbestos.RALVORIAAlgemeen = gsRALVORIAAlgemeen
        gsRALVORIAAsbestos.ComplexAddressesLoadFrom3Record(giNr3Records, gs3Records, giNr5Records, gs5Records, dgvComplexInventory, lstComplexAddresses, lstComplexAddressesShadow, lsModus, NFLDS, FLDS, KEYFLD, IniFileShowHideRapportage, dgvComplexInventory.Font, giNr10Records, gs10Records, -1, "", "")
    End Sub

    ''' <summary>
    ''' The 5-record of the matrix cell (row, column): its address (field 13 of the row's 3-record)
    ''' and its source (field 3 of the column's Tag); 0 when the source is not at that address.
    ''' </summary>
    Private Function Complex5Record(ByVal liRij As Integer, ByVal liKolom As Integer, ByRef lsAdres As String, ByRef lsBron As String) As Integer
        lsAdres = GetField(gs3Records(CInt(GetField(dgvComplexInventory.Rows(liRij).Cells(0).Tag, 1))), 13)
        lsBron = GetField(dgvComplexInventory.Columns(liKolom).Tag, 3)
        For liRecord As Integer = 1 To giNr5Records
            If gs5Records(liRecord).StartsWith("5|" & lsAdres & "|" & lsBron & "|") Then Return liRecord
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Puts the cell's source at its address (a new 5-record from the source's own data: the first
    ''' click on an empty cell) or takes it off (the cell's menu), then refreshes the matrix.
    ''' </summary>
    Private Sub ComplexBronOpAdres(ByVal liRij As Integer, ByVal liKolom As Integer, ByVal lbToevoegen As Boolean)
        If liRij < 0 Or liKolom < 1 Then Exit Sub
        Dim lsAdres As String = "", lsBron As String = ""
        Dim liRecord As Integer = Complex5Record(liRij, liKolom, lsAdres, lsBron)
        If lbToevoegen = (liRecord > 0) Then Exit Sub
        If lbToevoegen Then
            Dim lsRecord As String = Maak5RecordVoorRapportage(lsBron)
            SetField(lsRecord, 2, lsAdres)
            SetField(lsRecord, 3, lsBron)
            giNr5Records += 1
            ReDim Preserve gs5Records(giNr5Records)
            gs5Records(giNr5Records) = lsRecord
        Else
            RALVORIA.Asbestos.ComplexAddresses.RemoveRecord(gs5Records, giNr5Records, liRecord)
        End If
        ComplexAddressesLoadFrom3RecordSub("", -1)
        SetControlsProjectChange(True, 0)
    End Sub

    ''' <summary>Mono's grid also reports a right click (the grid's menu) as a content click: the press tells which.</summary>
    Private mbRechtsKlik As Boolean

    Private Sub dgvComplexInventory_MouseDown(sender As Object, e As MouseEventArgs) Handles dgvComplexInventory.MouseDown
        mbRechtsKlik = e.Button = MouseButtons.Right
    End Sub

    ''' <summary>
    ''' A left click on a cell opens its source for its address: gsShowBronForAddress becomes the
    ''' row's gs3Records index and the source's tree node is selected, which shows the per-address
    ''' page. A cell without a 5-record first gets the base source's one when
    ''' ComplexBasisbronToewijzenBijEersteKlik is "1".
    ''' </summary>
    Private Sub dgvComplexInventory_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvComplexInventory.CellContentClick
        If e.RowIndex < 0 Or e.ColumnIndex < 1 Or mbRechtsKlik Then Exit Sub
        Dim lsAdresIndex As String = GetField(dgvComplexInventory.Rows(e.RowIndex).Cells(0).Tag, 1)
        Dim lsAdres As String = "", lsBron As String = ""
        If Complex5Record(e.RowIndex, e.ColumnIndex, lsAdres, lsBron) = 0 AndAlso gsRALVORIAAlgemeen.ComplexBasisbronToewijzenBijEersteKlik = "1" Then
            ComplexBronOpAdres(e.RowIndex, e.ColumnIndex, True)
        End If
        For liRuimte As Integer = 1 To giNrRecord1
            For liBron As Integer = 1 To giNrRecord2(liRuimte)
                If gsObjectIndex(liRuimte, liBron) = lsBron Then
                    Dim loNode() As TreeNode = treeProject.Nodes.Find("N5R" & liRuimte & "B" & liBron, True)
                    If loNode.Length = 0 Then Exit Sub
                    gsShowBronForAddress = lsAdresIndex
                    gsShowBronForAddressSet = "0"
                    treeProject.SelectedNode = loNode(0)
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>A right click on a cell opens the sources menu on it (its Tag "row|column|").</summary>
    Private Sub dgvComplexInventory_MouseClick(sender As Object, e As MouseEventArgs) Handles dgvComplexInventory.MouseClick
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim loCel As DataGridView.HitTestInfo = dgvComplexInventory.HitTest(e.X, e.Y)
        ctxComplexBronnen.Tag = loCel.RowIndex & "|" & loCel.ColumnIndex & "|"
        ctxComplexBronnen.Show(dgvComplexInventory, e.Location)
    End Sub

    Private Sub ctxmenuDeleteBronOfAddress_Click(sender As Object, e As EventArgs) Handles ctxmenuDeleteBronOfAddress.Click
        ComplexBronOpAdres(CInt(GetField(ctxComplexBronnen.Tag, 1)), CInt(GetField(ctxComplexBronnen.Tag, 2)), False)
    End Sub
End Class
