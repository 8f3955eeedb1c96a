' Event handlers for the report form. They edit the project's global record arrays (79-records for
' form categories, 17-records for laboratory orders, the list of generated reports), open, copy
' and upload project files, and show or hide groups of controls. The record arrays are 1-based and
' are kept the same length as their count variable by ReDim Preserve. After a change, a handler
' usually refreshes the matching list through its Fill routine and then calls
' SetControlsProjectChange(True, 0) to mark the project as changed. Each visible list has a shadow
' list at the same index that holds the file name or key behind each row.
Imports System.IO

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    Private Sub BlancoTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtKadasterNBLANCO.KeyPress, txtAnalyseresultatenBlanco.KeyPress, txtSmartBlanco.KeyPress
        ' The current text of the sending box is passed with the key press, so the number check
        ' sees the value the key would change.
        ValideerGetalVeld(e, False, 0, False, CType(sender, TextBox).Text)
    End Sub

    ''' <summary>
    ''' The attachment groups (Kadasterkaart, AnalyseresultatenBijlage, SMARTBijlage) as
    ''' optSituatieschets_CheckedChanged does it: the checked option shows its page count or its
    ''' PDF list with its buttons.
    ''' </summary>
    Private Sub optBijlage_CheckedChanged(sender As Object, e As EventArgs) Handles optKadasterkaartPDF.CheckedChanged, optKadasterkaartLegepaginas.CheckedChanged, optAnalyseresultatenBijlagePDF.CheckedChanged, optAnalyseresultatenBijlageLegepaginas.CheckedChanged, optSMARTBijlagePDF.CheckedChanged, optSMARTBijlageLegepaginas.CheckedChanged
        ' The group name comes from the radio button's own name. For example,
        ' "optKadasterkaartPDF" loses "opt" to give "KadasterkaartPDF", and removing "Legepaginas"
        ' and "PDF" leaves "Kadasterkaart". The group's other controls are then found by adding
        ' prefixes and suffixes to that group name.
        Dim lsNaam As String = CType(sender, RadioButton).Name
        Dim lsGroep As String = lsNaam.Substring(3).Replace("Legepaginas", "").Replace("PDF", "")
        ' A name that is neither Kadasterkaart nor SMARTBijlage falls to the Analyseresultaten
        ' box, so the three groups map to three blank-page boxes.
        Dim loBlanco As TextBox = If(lsGroep = "Kadasterkaart", txtKadasterNBLANCO, If(lsGroep = "SMARTBijlage", txtSmartBlanco, txtAnalyseresultatenBlanco))
        Dim loPDF As RadioButton = CType(Me.Controls.Find("opt" & lsGroep & "PDF", True)(0), RadioButton)
        Dim loLeeg As RadioButton = CType(Me.Controls.Find("opt" & lsGroep & "Legepaginas", True)(0), RadioButton)
        ' The two options are read again rather than taken from the sender, because CheckedChanged
        ' fires for both the option being cleared and the option being set. When neither is
        ' checked, the page-count label, the PDF controls and the header all stay hidden.
        ZetZichtbaar(loLeeg.Checked, "lbl" & lsGroep & "Paginas")
        loBlanco.Visible = loLeeg.Checked
        ZetZichtbaar(loPDF.Checked, "lbl" & lsGroep & "PDFs", "lst" & lsGroep & "PDFs", "btn" & lsGroep & "PDFAdd", "btn" & lsGroep & "PDFDelete", "btn" & lsGroep & "PDFUp", "btn" & lsGroep & "PDFDown", "btn" & lsGroep & "PDFShow")
        ZetZichtbaar(loPDF.Checked Or loLeeg.Checked, "lbl" & lsGroep & "Header", "lbl" & lsGroep & "HeaderLine")
        Call SetControlsProjectChange(True, 0)
    End Sub

    Private Sub ZetZichtbaar(ByVal lbZichtbaar As Boolean, ByVal ParamArray lsNamen() As String)
        For Each lsNaam As String In lsNamen
            ' Find searches all nested containers. A name that matches no control is skipped, and
            ' every control that matches is set.
            For Each loControl As Control In Me.Controls.Find(lsNaam, True)
                loControl.Visible = lbZichtbaar
            Next
        Next
    End Sub

    ''' <summary>
    ''' Shows the own variable selected in OWNVLST: its text, and its value in the one-line or the
    ''' multi-line editor as its row count asks.
    ''' </summary>
    Private Sub OWNVLST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles OWNVLST.SelectedIndexChanged
        ' The list is 0-based and the variable arrays are 1-based; the range check also covers the
        ' -1 that SelectedIndex gives when nothing is selected.
        Dim liVar As Integer = OWNVLST.SelectedIndex + 1
        If liVar < 1 Or liVar > NVARSTORED Then Exit Sub
        lblEigenvariabelen1.Text = VBLENAME(liVar)
        lblEigenvariabelen2.Text = VBLETEXT(liVar)
        ' Val gives 0 for a row count that is not a number. In that case a value with a line feed
        ' still goes to the multi-line box, so its line breaks are not lost in the one-line
        ' editor.
        Dim lbMulti As Boolean = Val(VBLENrRows(liVar)) > 1 OrElse VBLEVAL(liVar).Contains(vbLf)
        txtEigenvariabelen1Line.Visible = Not lbMulti
        txtEigenvariabelenMulti.Visible = lbMulti
        If lbMulti Then txtEigenvariabelenMulti.Text = VBLEVAL(liVar) Else txtEigenvariabelen1Line.Text = VBLEVAL(liVar)
    End Sub

    ''' <summary>
    ''' An edited own variable shows its store button (btnEigenvariabelenEdit_Click writes the value).
    ''' </summary>
    Private Sub txtEigenvariabelen_TextChanged(sender As Object, e As EventArgs) Handles txtEigenvariabelen1Line.TextChanged, txtEigenvariabelenMulti.TextChanged
        Dim liVar As Integer = OWNVLST.SelectedIndex + 1
        ' The button appears only while the text differs from the stored VBLEVAL value, so typing
        ' the old value back hides it again.
        Dim lbGewijzigd As Boolean = liVar >= 1 AndAlso liVar <= NVARSTORED AndAlso CType(sender, TextBox).Text <> VBLEVAL(liVar)
        btnEigenvariabelenEdit.Visible = lbGewijzigd
        btnEigenvariabelenEdit.Enabled = lbGewijzigd
    End Sub

    Private Sub txtRisicoklasseSmartDocument_DragDrop(sender As Object, e As DragEventArgs) Handles txtRisicoklasseSmartDocument.DragDrop
        ' Only the first of the dropped files is taken.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then txtRisicoklasseSmartDocument.Text = CType(e.Data.GetData(DataFormats.FileDrop), String())(0)
    End Sub

    ''' <summary>
    ''' The checked categories of the own form are kept in its 79-record, "79|code|cat|cat|", and
    ''' the form list shows only their questions.
    ''' </summary>
    Private Sub clbCategorieen_Changed(sender As Object, e As EventArgs) Handles clbCategorieen.MouseClick, clbCategorieen.SelectedIndexChanged, btnSelectAll.Click, btnDeselctAll.Click
        ' The select-all and deselect-all buttons first set every item, and then the same code
        ' below stores the result in the record.
        If sender Is btnSelectAll Or sender Is btnDeselctAll Then
            For liItem As Integer = 0 To clbCategorieen.Items.Count - 1
                clbCategorieen.SetItemChecked(liItem, sender Is btnSelectAll)
            Next
        End If
        ' With no form loaded in lstFormulier, the check marks change on screen but no 79-record
        ' is written.
        If lstFormulier.Tag Is Nothing Then Exit Sub
        ' The record is rebuilt in full from the category list's Tag and every checked item, so
        ' unchecked categories simply drop out of it.
        Dim lsRecord As String = "79|" & clbCategorieen.Tag & "|"
        For Each loItem As Object In clbCategorieen.CheckedItems
            lsRecord &= loItem.ToString & "|"
        Next
        Dim liRecord As Integer
        ' The loop looks for an existing record whose field 2 matches the form code. If it finds
        ' none, liRecord ends at giNr79Records + 1. For example, with 3 records it ends at 4; the
        ' count then becomes 4, and the array grows so that slot 4 takes the new record.
        For liRecord = 1 To giNr79Records
            If GetField(gs79Records(liRecord), 2) = clbCategorieen.Tag Then Exit For
        Next
        If liRecord > giNr79Records Then
            giNr79Records += 1
            ReDim Preserve gs79Records(giNr79Records)
        End If
        gs79Records(liRecord) = lsRecord
        ' The form list is refilled from the updated record so that it shows only the questions of
        ' the checked categories.
        FillEigenFormulierLijst(CInt(lstFormulier.Tag), True)
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub lstGegenereerdeRapporten_Click(sender As Object, e As EventArgs) Handles lstGegenereerdeRapporten.Click
        btnGegenereerdeRapportenShow.Enabled = lstGegenereerdeRapporten.SelectedIndex > -1
        btnGegenereerdeRapportenBijlageDelete.Enabled = lstGegenereerdeRapporten.SelectedIndex > -1
    End Sub

    ''' <summary>
    ''' Opens the generated report (a name in the project folder or a full path).
    ''' </summary>
    Private Sub btnGegenereerdeRapportenShow_Click(sender As Object, e As EventArgs) Handles btnGegenereerdeRapportenShow.Click, lstGegenereerdeRapporten.DoubleClick
        If lstGegenereerdeRapporten.SelectedIndex < 0 Then Exit Sub
        Dim lsBestand As String = lstGegenereerdeRapportenSchaduw.Items(lstGegenereerdeRapporten.SelectedIndex).ToString
        ' A shadow entry that is not an existing path is treated as a name inside the current
        ' project folder. If neither exists, the message shows the path that was tried.
        If Not File.Exists(lsBestand) Then lsBestand = gsDirProjectAktueel & lsBestand
        If File.Exists(lsBestand) Then gsRALVORIAGeneral.OpenWithShell(lsBestand) Else MsgBox(lsBestand, MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub

    Private Sub btnGegenereerdeRapportenBijlageDelete_Click(sender As Object, e As EventArgs) Handles btnGegenereerdeRapportenBijlageDelete.Click
        Dim liIndex As Integer = lstGegenereerdeRapporten.SelectedIndex + 1
        If liIndex < 1 Then Exit Sub
        ' Entries after the removed one move down one place. For example, removing entry 2 of 4
        ' copies 3 to 2 and 4 to 3, and the array is then cut to 3 entries (index 0 stays unused).
        For liRapport As Integer = liIndex To giNrGegenereerdeRapporten - 1
            gsGegenereerdeRapporten(liRapport) = gsGegenereerdeRapporten(liRapport + 1)
        Next
        giNrGegenereerdeRapporten -= 1
        ReDim Preserve gsGegenereerdeRapporten(giNrGegenereerdeRapporten)
        FillGegenereerdeRapporten()
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub mnValideerInvoerConformShowHideRapportage_Click(sender As Object, e As EventArgs) Handles mnValideerInvoerConformShowHideRapportage.Click, tstrpValideerInvoerConformShowHide.Click
        ValideerInvoerConformShowHideRapportage("MENU")
    End Sub

    Private Sub tstrpMnSaveDB_Click(sender As Object, e As EventArgs) Handles tstrpMnSaveDB.Click
        SaveAPRToDB(Me)
    End Sub

    Private Sub OpenProjectfolderToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles OpenProjectfolderToolStripMenuItem1.Click
        gsRALVORIAGeneral.OpenWithShell(gsDirProjectAktueel)
    End Sub

    Private Sub ExporteerMatrixToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporteerMatrixToolStripMenuItem.Click
        ExportMatrix(dgvComplexInventory)
    End Sub

    Private Sub ExporteerNaarExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporteerNaarExcelToolStripMenuItem.Click
        ExportToExcel()
    End Sub

    Private Sub toolstripExportSnelstart_Click(sender As Object, e As EventArgs) Handles toolstripExportSnelstart.Click
        ExportSnelstart(Me)
    End Sub

    Private Sub lstBeperkingenSep_DoubleClick(sender As Object, e As EventArgs) Handles lstBeperkingenSep.DoubleClick
        btnBeperkingenSepEdit.PerformClick()
    End Sub

    Private Sub lstComplexAddresses_DoubleClick(sender As Object, e As EventArgs) Handles lstComplexAddresses.DoubleClick
        btnComplexAddressesEdit.PerformClick()
    End Sub
    Private Sub optRuimteVisueleWaarnemingenPotRisico_CheckedChanged(sender As Object, e As EventArgs) Handles optRuimteVisueleWaarnemingenPotRisicoJa.CheckedChanged, optRuimteVisueleWaarnemingenPotRisicoNee.CheckedChanged
        SetControlsRuimteChange(True, 1)
    End Sub

    Private Sub chkLAVSOpnemenInComplex_CheckedChanged(sender As Object, e As EventArgs) Handles chkLAVSOpnemenInComplex.CheckedChanged
        SetControlsProjectChange(True, 0)
    End Sub

    ''' <summary>
    ''' Shows the breakdown of the source's risk assessment (the points per factor).
    ''' </summary>
    Private Sub lblRisicobeoordelingBRL_Click(sender As Object, e As EventArgs) Handles lblRisicobeoordelingBRL.Click, btnInformatieTonenToelichting.Click
        ' These are the default table files in argument order: type, kind, surface structure,
        ' surface condition. For each of them, the selected investigation plan's own file is used
        ' instead only when that file exists in the central config folder.
        Dim laBestand() As String = {"TypeAsbest.DAT", "SoortAsbest.dat", "OppervlakteStructuur.dat", "OppervlakteConditie.dat"}
        If giInvestigationPlanSelected > -1 Then
            Dim laPlan() As String = {gsInvestigationPlan(giInvestigationPlanSelected).TypeAsbestFile, gsInvestigationPlan(giInvestigationPlanSelected).SoortAsbestFile, gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteStructuurFile, gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteConditieFile}
            For liBestand As Integer = 0 To 3
                If File.Exists(gsDirConfigCentraal & laPlan(liBestand)) Then laBestand(liBestand) = laPlan(liBestand)
            Next
        End If
        ' The four table file names must stay in this order to match the parameter order of
        ' StelRisicoklasseIn.
        gsRALVORIAAsbestos.StelRisicoklasseIn("MSGDGV", Color.Black, False, gsFlagRisicobeoordelingBRL, IniFileShowHideRapportage, cmbBronTypeAsbest.Text, cmbBronSoortAsbest.Text, cmbBronOppervlakteStructuur.Text, cmbBronConditieOppervlakte.Text, gsDirConfigCentraal, gsDirConfig, laBestand(0), laBestand(1), laBestand(2), laBestand(3), Nothing, Nothing)
    End Sub

    Private Sub btnEindrapportSelecteer_Click(sender As Object, e As EventArgs) Handles btnEindrapportSelecteer.Click
        Using loDialog As New OpenFileDialog With {.Filter = "PDF|*.pdf", .InitialDirectory = gsDirProjectAktueel}
            If loDialog.ShowDialog() = DialogResult.OK Then txtEindrapport.Text = loDialog.FileName
        End Using
    End Sub

    ''' <summary>
    ''' Places the final report on the QR-download site: the PDF goes by HTTP PUT to the URL of
    ''' the project's QR set with the GUID, the address that the QR sticker points at.
    ''' </summary>
    Private Sub btnEindrapportUpload_Click(sender As Object, e As EventArgs) Handles btnEindrapportUpload.Click
        Dim lsIni As String = gsDirConfigCentraal & "ConfigAlgemeen.ini"
        ' The URL is read from the section "QRCode" plus the QR config set that GetQRConfigSet
        ' picks for the client name. It is empty when the key is missing.
        Dim lsUrl As String = New iniFile(lsIni).GetString("QRCode" & gsGCSQRDownload.GetQRConfigSet(lsIni, txtOpdrachtgeverNaam.Text), "URL", "")
        ' The checks run in order: empty path, missing file, empty GUID, empty URL. Only the first
        ' one that fails gives a message text, and 0 means every check passed.
        Dim liFout As Integer = If(txtEindrapport.Text.Trim = "", 4160, If(Not File.Exists(txtEindrapport.Text), 4161, If(lblGUID.Text.Trim = "", 4162, If(lsUrl = "", 4164, 0))))
        If liFout > 0 Then
            MsgBox(TEKST(liFout), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        Try
            Using loClient As New Net.WebClient
                ' The target is the configured URL followed directly by the trimmed GUID and
                ' ".pdf", with no separator added. The whole PDF is read into memory and sent in
                ' one PUT request.
                loClient.UploadData(lsUrl & lblGUID.Text.Trim & ".pdf", "PUT", File.ReadAllBytes(txtEindrapport.Text))
            End Using
            MsgBox(TEKST(4167), MsgBoxStyle.Information, gsSoftwareNaam)
        Catch ex As Exception
            ' Any failure, such as a network, HTTP or file error, ends here and its message is
            ' shown after the text.
            MsgBox(TEKST(4168) & " " & ex.Message, MsgBoxStyle.Information, gsSoftwareNaam)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the project's photos into a folder the user picks: the photo files of the project
    ''' and the room and source photos (field 3 of the 10-records; a bare name lies in the project
    ''' folder). A missing file is skipped and counted.
    ''' </summary>
    Private Sub ExporteerFotosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporteerFotosToolStripMenuItem.Click
        Dim lsMap As String
        Using loDialog As New FolderBrowserDialog
            If loDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            lsMap = ProperPath(loDialog.SelectedPath)
        End Using
        ' Project photos and the field-3 photos of the 10-records go into one list. Distinct then
        ' copies a file that is named the same way in both places only once.
        Dim loFotos As New List(Of String)
        For liFoto As Integer = 1 To giNrFotos
            loFotos.Add(gsFotoBestand(liFoto))
        Next
        For liRecord As Integer = 1 To giNr10Records
            loFotos.Add(GetField(gs10Records(liRecord), 3))
        Next
        Dim liGekopieerd, liOntbreekt As Integer
        For Each lsFoto As String In loFotos.Distinct()
            ' Records with an empty photo field are skipped and are not counted as missing.
            If lsFoto = "" Then Continue For
            ' Only a backslash marks a path. A name without one is looked for in the current
            ' project folder.
            If lsFoto.IndexOf("\") = -1 Then lsFoto = gsDirProjectAktueel & lsFoto
            If File.Exists(lsFoto) Then
                ' The target is the chosen folder plus the part of the name after the last
                ' backslash or slash, and an existing file of that name is overwritten.
                File.Copy(lsFoto, lsMap & lsFoto.Substring(lsFoto.LastIndexOfAny({"\"c, "/"c}) + 1), True)
                liGekopieerd += 1
            Else
                liOntbreekt += 1
            End If
        Next
        MsgBox(liGekopieerd & " foto's zijn gekopieerd naar " & lsMap.TrimEnd("\"c) & ", " & liOntbreekt & " niet gevonden.", MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub

    ''' <summary>
    ''' Moves a Pre2017 project to the 2017 plan of the chosen kind (UniqueID AddDef or CmplxDef),
    ''' then sets the form up again for that plan, as after reading an inventory.
    ''' </summary>
    Private Sub mnProjectConverteer_Click(sender As Object, e As EventArgs) Handles mnProjectConverteerAdres.Click, mnProjectConverteerComplex.Click
        Dim lbComplex As Boolean = sender Is mnProjectConverteerComplex
        ' Nothing changes unless the user answers Yes to the message for the chosen kind.
        If MsgBox(TEKST(If(lbComplex, 3876, 3875)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, gsSoftwareNaam) <> MsgBoxResult.Yes Then Exit Sub
        ' The complex menu asks for the CmplxDef plan with "1", and the address menu asks for the
        ' AddDef plan with "0". The returned index becomes the selected plan for the rest of the
        ' form.
        giInvestigationPlanSelected = gsRALVORIAAsbestos.GetInvestigationPlanSelected(If(lbComplex, "CmplxDef", "AddDef"), If(lbComplex, "1", "0"), gbComplex, giNrInvestigationPlans, gsInvestigationPlan, gsTypenInventarisatieUitgevoerd)
        Dim lsIni As String = gsInvestigationPlan(giInvestigationPlanSelected).ShowHideRapportage
        ' The plan's own show/hide file is used when it names one that exists in the central
        ' config folder. Otherwise the default ShowHideRapportage.ini is used. The same ini object
        ' is handed to the general library on the next line.
        IniFileShowHideRapportage = New iniFile(gsDirConfigCentraal & If(lsIni <> "" AndAlso File.Exists(gsDirConfigCentraal & lsIni), lsIni, "ShowHideRapportage.ini"))
        gsRALVORIAAlgemeen.ShowHideRapportageIni = IniFileShowHideRapportage
        ShowHide.SetControls("")
        ' The form is loaded again so that its controls follow the new plan. After that, the
        ' plan-dependent labels, lists and tree are filled and the project is marked as changed.
        Inspectie_Load(Me, e)
        gsRALVORIAAsbestos.SetTypeInventarisaties(lblInspectieTypeInventarisaties, lblOnderzoekOpzet1, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, gsTypenInventarisatieUitgevoerd)
        gsRALVORIAAsbestos.DoelRapportLoadListbox(lstDoelRapport, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, False)
        gsRALVORIAAsbestos.OmvangLoadListbox(lstOmvang, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, False)
        FillTreeview()
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub lblInspectieTypeInventarisaties_Click(sender As Object, e As EventArgs) Handles lblInspectieTypeInventarisaties.Click
        MsgBox(lblInspectieTypeInventarisaties.Text, MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub

    Private Sub lstAnalyseopdrachten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstAnalyseopdrachten.SelectedIndexChanged
        mnOpdrachtenEnResultatenResetNietMeerLezen.Enabled = lstAnalyseopdrachten.SelectedItems.Count > 0
        mnOpdrachtenEnResultatenVerwijderOpdracht.Enabled = lstAnalyseopdrachten.SelectedItems.Count > 0
    End Sub

    Private Sub btnAddFactuurnummer_Click(sender As Object, e As EventArgs) Handles btnAddFactuurnummer.Click
        Dim lsNummer As String = GetNextFactuurnummer()
        If lsNummer <> "" Then txtFactuurNummer.Text = lsNummer
    End Sub

    ''' <summary>
    ''' The project's general exclusions and limitations are edited in their own screen: its tree
    ''' holds N0 with a node N1I&lt;record&gt; per item; it refreshes this list when it closes.
    ''' </summary>
    Private Sub btnBeperkingenSepEdit_Click(sender As Object, e As EventArgs) Handles btnBeperkingenSepEdit.Click
        ' The screen is disposed when the Using block ends. The list is not changed here, because
        ' the screen itself refreshes it when it closes.
        Using loScherm As New UitsluitingBeperkingAlgemeen
            SetControlsUitsluitingenBeperkingen(loScherm)
            Dim loHoofd As TreeNode = loScherm.treeOverzicht.Nodes.Add("N0", TEKST(2219))
            For liItem As Integer = 0 To lstBeperkingenSep.Items.Count - 1
                ' Each child node's key is "N1I" followed by the shadow record, and its text is
                ' the visible list item. The two lists must stay parallel by index.
                loHoofd.Nodes.Add("N1I" & lstBeperkingenSepShadow.Items(liItem).ToString, lstBeperkingenSep.Items(liItem).ToString)
            Next
            loHoofd.Expand()
            ' Child nodes are added in list order, so the selected list index also points at the
            ' matching node.
            If lstBeperkingenSep.SelectedIndex > -1 Then loScherm.treeOverzicht.SelectedNode = loHoofd.Nodes(lstBeperkingenSep.SelectedIndex)
            loScherm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The drawing selected in the plan or cadastral list opens in the drawing editor, which keeps
    ''' its marked-up version beside it (.jht).
    ''' </summary>
    Private Sub TekeningBewerken_Click(sender As Object, e As EventArgs) Handles btnTekeningenProjectOpenJHT.Click, btnTekeningenProjectGraphicsMarker.Click, btnKadasterkaartPDFShowJHT.Click, btnKadasterkaartPDFShowGraphicsMarker.Click
        ' The button name decides which list to use: names starting with "btnKadaster" use the
        ' cadastral list, and all other buttons use the plan list.
        Dim lbKadaster As Boolean = CType(sender, Control).Name.StartsWith("btnKadaster")
        Dim liIndex As Integer = If(lbKadaster, lstKadasterkaartPDFs, lstSituatieschetsPDFs).SelectedIndex
        If liIndex < 0 Then Exit Sub
        ' The file name comes from the shadow list at the same index as the visible selection and
        ' is resolved against the project folder in FilePath.
        Dim loMarker As New RALVORIAGraphicsMarker.RALVORIA_Marker_functions With {.Activation = "<GRAPHICS_MARKER_ACTIVATION_CODE>", .DirConfigCentraal = gsDirConfigCentraal, .FilePath = gsDirProjectAktueel, .DatadumpFile = "", .Projectcode = gsProjnaam,
            .Filename = If(lbKadaster, lstKadasterkaartPDFsShadow, lstSituatieschetsPDFsShadow).Items(liIndex).ToString, .Bronnaam = "", .Bronnummer = "", .Ruimtenaam = "", .Monstercode = "", .StartupScreenIndex = gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)}
        loMarker.EditGraphic()
        ' An empty result or "OK" ends silently. Any other result is shown together with its error
        ' information.
        If loMarker.GetResult.Result <> "" AndAlso loMarker.GetResult.Result <> "OK" Then MsgBox(loMarker.GetResult.Result & " " & loMarker.GetResult.ErrorInfo, MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub

    ''' <summary>
    ''' The laboratory orders (17-records: 2 date, 3 status, 4 order ID, 8 file, 9 folder, 13 "1"
    ''' when its results are no longer read). The list shows the records first, in their order.
    ''' </summary>
    Private Function GeselecteerdeOpdracht() As Integer
        ' Only the first selected row counts. A row past the 17-records, which the list shows
        ' after them, returns 0, just as no selection does.
        If lstAnalyseopdrachten.SelectedIndices.Count = 0 Then Return 0
        Dim liRecord As Integer = lstAnalyseopdrachten.SelectedIndices(0) + 1
        Return If(liRecord <= giNr17Records, liRecord, 0)
    End Function

    Private Sub mnOpdrachtenEnResultatenVoegHandmatigIDToe_Click(sender As Object, e As EventArgs) Handles mnOpdrachtenEnResultatenVoegHandmatigIDToe.Click
        ' Pipes are removed because they separate the record's fields. An ID made only of spaces
        ' or pipes is therefore treated as empty.
        Dim lsID As String = Interaction.InputBox(mnOpdrachtenEnResultatenVoegHandmatigIDToe.Text, gsSoftwareNaam).Trim.Replace("|", "")
        If lsID = "" Then Exit Sub
        giNr17Records += 1
        ReDim Preserve gs17Records(giNr17Records)
        ' The new record has field 2 set to the current time, field 3 set to the menu text as its
        ' status and field 4 set to the ID. The later fields stay empty.
        gs17Records(giNr17Records) = "17|" & Now.ToString & "|" & mnOpdrachtenEnResultatenVoegHandmatigIDToe.Text & "|" & lsID & "|"
        FillAnalyseOpdrachten()
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub mnOpdrachtenEnResultatenResetNietMeerLezen_Click(sender As Object, e As EventArgs) Handles mnOpdrachtenEnResultatenResetNietMeerLezen.Click
        Dim liRecord As Integer = GeselecteerdeOpdracht()
        If liRecord = 0 Then Exit Sub
        ' Emptying field 13 means the results are read again, and the matching suffix is removed
        ' from the status text in field 3.
        SetField(gs17Records(liRecord), 13, "")
        SetField(gs17Records(liRecord), 3, GetField(gs17Records(liRecord), 3).Replace(", resultaten worden niet meer ingelezen", ""))
        FillAnalyseOpdrachten()
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub mnOpdrachtenEnResultatenVerwijderOpdracht_Click(sender As Object, e As EventArgs) Handles mnOpdrachtenEnResultatenVerwijderOpdracht.Click
        Dim liRecord As Integer = GeselecteerdeOpdracht()
        If liRecord = 0 Then Exit Sub
        If MsgBox(mnOpdrachtenEnResultatenVerwijderOpdracht.Text & ": " & GetField(gs17Records(liRecord), 4) & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, gsSoftwareNaam) <> MsgBoxResult.Yes Then Exit Sub
        ' After the user confirms, the record is removed from the array and the count is adjusted
        ' by reference. The list is then refilled.
        RALVORIA.Asbestos.ComplexAddresses.RemoveRecord(gs17Records, giNr17Records, liRecord)
        FillAnalyseOpdrachten()
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub lstAnalyseopdrachten_DoubleClick(sender As Object, e As EventArgs) Handles lstAnalyseopdrachten.DoubleClick
        Dim liRecord As Integer = GeselecteerdeOpdracht()
        If liRecord = 0 Then Exit Sub
        ' The file is first looked for as folder (field 9) plus file (field 8), then as that file
        ' name in the project folder. If neither exists, the record's fields are shown one per
        ' line.
        Dim lsBestand As String = GetField(gs17Records(liRecord), 9) & GetField(gs17Records(liRecord), 8)
        If Not File.Exists(lsBestand) Then lsBestand = gsDirProjectAktueel & GetField(gs17Records(liRecord), 8)
        If File.Exists(lsBestand) Then gsRALVORIAGeneral.OpenWithShell(lsBestand) Else MsgBox(gs17Records(liRecord).Replace("|", vbCrLf), MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub
End Class
