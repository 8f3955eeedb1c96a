' Switches the report form's right-hand tab controls to follow the node picked in the project
' tree, and keeps the tree and the samples tab control in step with each other.
' treeProject_AfterSelect reads the node name, whose prefix (N1, N2, N3, N5, N6, N7, N8, N9)
' chooses which tab control is visible and which page it selects. Bare parent nodes such as N0,
' N3, N5, N6 and N9 set the selection to their first child, so the handler runs again for that
' child. Module-level state (gsLastSelectedNode, gsShowBronForAddress, gbNietReageren) carries
' across these re-entrant calls. btnCancel_Click reloads the room, object or project data shown on
' the visible page.
Imports RALVORIA.Asbestos.Apex
Imports IxdeRa.General_2017
Imports RALVORIA.Smart
Imports RALVORIA.APEXReporter
Imports System.IO
Imports RALVORIA.Email
Imports RALVORIA.General
Imports IxdeRa
Imports RALVORIA.Repair
Imports RALVORIA.Asbestos
Imports RALVORIA.Repair.AreaSchetsenGereedschap
Imports Graphics_Marker
Imports RALVORIA.Asbestos.GraphicsMarker
Imports RALVORIA.PDF2ALXML
Imports MySql.Data.MySqlClient
Imports RALVORIA.Smart.Algemeen_Asbest
Imports RALVORIA.Smart.EditPrecies
Imports RALVORIA.Asbestos.Conclusie
Imports RALVORIA.Apex.Apex_Enums
Imports RALVORIA.Applications
Partial Public Class Rapportage
    Inherits Form

#Region "TreeProject events"

    ''' <summary>
    ''' Runs on every selection change, including selections set from code in this handler and in
    ''' tabInventarisatie_SelectedIndexChanged. Those calls raise the event again, so each branch
    ''' only has to handle its own node name.
    ''' </summary>
    Private Sub treeProject_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles treeProject.AfterSelect
        Dim snode() As System.Windows.Forms.TreeNode
        ' A node drawn in gcColorNodeDisabled cannot be opened, so the selection goes back to the
        ' previously recorded node. The returned-to node runs this handler itself. Exit Sub stops
        ' the disabled node's work here.
        If treeProject.SelectedNode.ForeColor = gcColorNodeDisabled AndAlso gsLastSelectedNode <> "" Then   ' Dit gezet bij veroordeling bij controle invulling verplichte velden.
            snode = treeProject.Nodes.Find(gsLastSelectedNode, True)
            If snode.Length > 0 Then
                treeProject.SelectedNode = snode(0)
                Exit Sub
            End If
        End If
        ' The per-address view of an object lasts for one selection only. The N5R branch sets the
        ' "1" marker after it shows that view, and the next selection clears the address here, so
        ' the view is not rebuilt for a later object.
        If gsShowBronForAddressSet = "1" Then
            gsShowBronForAddress = ""
            gsShowBronForAddressSet = "0"
        End If
        ' Every action button and menu starts hidden on each selection. Only the branch for the
        ' matching node shows them again: save and cancel for N5R nodes, and the orders menu for
        ' the samples node.
        btnOpslaan.Visible = False
        btnCancel.Visible = False
        toolstripToonResultaten.Visible = False
        toolstripToonResultatenSep.Visible = False
        mnOpdrachtenEnResultaten.Visible = False
        btnBeantwoordAlleVragenMetDefaultAntwoord.Visible = False
        lblBeantwoordAlleVragenMetDefaultAntwoordSets.Visible = False
        cmbBeantwoordAlleVragenMetDefaultAntwoordSets.Visible = False
        Dim sCurNode As String = treeProject.SelectedNode.Name
        ' Leaving N3T1 clears any selected items in flowpanelProject, so a selection made there is
        ' not still active on a later visit.
        If gsLastSelectedNode = "N3T1" Then
            If sCurNode <> gsLastSelectedNode Then
                If flowpanelProject.Controls.Count > 0 Then
                    gsRALVORIAGeneral.FlowLayoutPanelResetSelectedItems(flowpanelProject)
                End If
            End If
        End If
        ' Set before any redirect below. When a redirect re-enters the handler, this value is
        ' overwritten with the child's name, and that name is what the disabled-node check above
        ' returns to.
        gsLastSelectedNode = sCurNode

        ' Despite its name, bMandatoryFound True means "go on with the normal tab switch". It is
        ' False only when the node has an entry in goNodeFormAction and FillOutMandatoryForm
        ' returns True, and then nothing below runs.
        Dim bMandatoryFound As Boolean = False
        If goNodeFormAction.ContainsKey(sCurNode) Then
            If FillOutMandatoryForm(sCurNode) Then
                bMandatoryFound = False
            Else
                ' Meteen door naar oorspronkelijke knoop
                bMandatoryFound = True
            End If
        Else
            ' Meteen door naar oorspronkelijke knoop
            bMandatoryFound = True
        End If
        If bMandatoryFound Then
            ' The exact-name checks (N0, N3, N6, N5, N9) come before the StartsWith checks for the
            ' same prefix, so a parent name is redirected and never handled as a child. If the
            ' child is not found, nothing is shown.
            If sCurNode = "N0" Then
                snode = treeProject.Nodes.Find("N1", True)
                If snode.Length > 0 Then
                    treeProject.SelectedNode = snode(0)
                    snode(0).EnsureVisible()
                End If
            ElseIf sCurNode.StartsWith("N1") Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = True
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False
                ' gbNietReageren is raised only while a page is selected from code and lowered
                ' straight after. Any exception in this block is swallowed by the empty Catch.
                Try
                    If sCurNode = "N1" Then
                        gbNietReageren = True
                        tabInlezenInventarisatieGegevens.SelectedTab = tabpageInlezenASB
                        gbNietReageren = False
                    ElseIf sCurNode = "N1T7" Then
                        ' The LAVS page is selected only when gsLAVSExportFlag is "1". Otherwise
                        ' the import control stays on whichever page it last showed.
                        If gsLAVSExportFlag = "1" Then
                            gbNietReageren = True
                            tabInlezenInventarisatieGegevens.SelectedTab = tabpageLAVSKoppeling
                            gbNietReageren = False
                        End If
                    ElseIf sCurNode = "N1T24" Then
                        If gsFlagMileStones = "1" Then
                            gbNietReageren = True
                            tabInlezenInventarisatieGegevens.SelectedTab = tabpageExportMilestones
                            gbNietReageren = False
                        End If
                    ElseIf sCurNode = "N1T22" Then
                        ' N1T22 swaps the complex tab control to its project page. tabpageComplex
                        ' is added if absent and tabpageComplexInventory is removed, so the
                        ' control holds one of the two pages at a time. The N2T22 branch does the
                        ' reverse swap.
                        gbNietReageren = True
                        tabInlezenInventarisatieGegevens.Visible = False
                        If Not TabComplex.TabPages.Contains(tabpageComplex) Then
                            TabComplex.TabPages.Add(tabpageComplex)
                        End If
                        TabComplex.TabPages.Remove(tabpageComplexInventory)
                        TabComplex.Visible = True
                        TabComplex.SelectedTab = tabpageComplex
                        ' Mono's TabControl leaves a page hidden when it takes the selected index of the page removed.
                        tabpageComplex.Show()
                        gbNietReageren = False
                    End If
                Catch ex As Exception

                End Try


                ' Clearing SelectionLength removes any highlighted text in the report-type
                ' combobox. It then takes focus once before focus is parked on txtFocusBox.
                cmbTypeRapportage.SelectionLength = 0
                cmbTypeRapportage.Focus()
                txtFocusBox.Focus()
            ElseIf sCurNode.StartsWith("N2") Then
                tabMonsters.Visible = True
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False
                Try
                    ' N2 and N2T1 both open the samples page. With gbDetectLaboratoria set, the
                    ' orders menu is shown with only the manual-ID item enabled; reset and delete
                    ' stay disabled until something else enables them.
                    If sCurNode = "N2T1" Or sCurNode = "N2" Then
                        gbNietReageren = True
                        tabMonsters.SelectedTab = tabpageMonsters
                        If gbDetectLaboratoria Then
                            mnOpdrachtenEnResultaten.Visible = True
                            mnOpdrachtenEnResultatenVoegHandmatigIDToe.Enabled = True
                            mnOpdrachtenEnResultatenResetNietMeerLezen.Enabled = False
                            mnOpdrachtenEnResultatenVerwijderOpdracht.Enabled = False
                            If lstAnalyseopdrachten.SelectedItems.Count > 0 Then
                                Try
                                    Dim sLastText As String = lstAnalyseopdrachtenShadow.SelectedItems(0).Text
                                Catch ex As Exception

                                End Try

                            End If
                        End If
                        gbNietReageren = False
                    ElseIf sCurNode = "N2T22" Then
                        tabMonsters.Visible = False
                        tabEigenFormulieren.Visible = False
                        TabComplex.Visible = False
                        gbNietReageren = True
                        If Not TabComplex.TabPages.Contains(tabpageComplexInventory) Then
                            TabComplex.TabPages.Add(tabpageComplexInventory)
                        End If
                        TabComplex.TabPages.Remove(tabpageComplex)
                        TabComplex.Visible = True
                        TabComplex.SelectedTab = tabpageComplexInventory
                        tabpageComplexInventory.Show()
                        gbNietReageren = False
                    ElseIf sCurNode = "N2T2" Then
                    ElseIf sCurNode = "N2T3" Then
                        gbNietReageren = True
                        tabMonsters.SelectedTab = tabpageAnalyseresultaten
                        gbNietReageren = False
                    End If
                Catch ex As Exception

                End Try

            ElseIf sCurNode = "N3" Then
                snode = treeProject.Nodes.Find("N3T1", True)
                If snode.Length > 0 Then
                    treeProject.SelectedNode = snode(0)
                    snode(0).EnsureVisible()
                End If
            ElseIf sCurNode.StartsWith("N3") Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = True
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False
                toolstripExportSnelstart.Visible = False
                btnAddFactuurnummer.Visible = False
                If sCurNode = "N3T3" Then
                    ' The directory globals are joined directly to the file names, so they must
                    ' already end with a path separator.
                    If IO.File.Exists(gsDirConfigCentraal & "SnelstartExport.ini") Then
                        toolstripExportSnelstart.Visible = True
                    End If
                    If IO.File.Exists(gsDirProgram & "FactuurnummerTeller.txt") Then
                        btnAddFactuurnummer.Visible = True
                    Else
                        ' Without the counter file the add-invoice-number button stays hidden. The
                        ' invoice-number box then takes the debtor-number box's width.
                        txtFactuurNummer.Width = txtFactuurDebiteurnummer.Width
                    End If
                End If
                Try
                    If sCurNode = "N3T1" Then
                        gbNietReageren = True
                        tabProjectgegevens.SelectedTab = tabpageProjectidentificatie
                        gbNietReageren = False
                    ElseIf sCurNode = "N3T2" Then
                        gbNietReageren = True
                        tabProjectgegevens.SelectedTab = tabpageNAWGegevens
                        gbNietReageren = False
                    ElseIf sCurNode = "N3T3" Then
                        gbNietReageren = True
                        tabProjectgegevens.SelectedTab = tabpageFactuur
                        gbNietReageren = False
                    ElseIf sCurNode = "N3T4" Then
                        gbNietReageren = True
                        tabProjectgegevens.SelectedTab = TabPageOverige
                        gbNietReageren = False
                    ElseIf sCurNode = "N3T5" Then
                        gbNietReageren = True
                        tabProjectgegevens.SelectedTab = tabpageLocatie
                        gbNietReageren = False
                    ElseIf sCurNode = "N3T6" Then
                        gbNietReageren = True
                        tabProjectgegevens.SelectedTab = tabpageGebruik
                        gbNietReageren = False
                    ElseIf sCurNode = "N3T7" Then
                        gbNietReageren = True
                        tabProjectgegevens.SelectedTab = tabpageDeskresearchBronnen
                        gbNietReageren = False
                    End If
                Catch ex As Exception

                End Try


            ElseIf sCurNode = "N6" Then
                snode = treeProject.Nodes.Find("N6T1", True)
                If snode.Length > 0 Then
                    treeProject.SelectedNode = snode(0)
                    snode(0).EnsureVisible()
                End If
            ElseIf sCurNode.StartsWith("N6") Then
                ' Attachments: each N6Tn child maps one-to-one to a page of tabBijlagen. Other N6
                ' names show the control without changing its page.
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = True
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False
                Try
                    If sCurNode = "N6T1" Then
                        gbNietReageren = True
                        tabBijlagen.SelectedTab = tabpageSituatieschets
                        gbNietReageren = False
                    ElseIf sCurNode = "N6T2" Then
                        gbNietReageren = True
                        tabBijlagen.SelectedTab = tabpageKadastraleKaarten
                        gbNietReageren = False
                    ElseIf sCurNode = "N6T3" Then
                        gbNietReageren = True
                        tabBijlagen.SelectedTab = tabpageAnalyseresultatenBijlage
                        gbNietReageren = False
                    ElseIf sCurNode = "N6T4" Then
                        gbNietReageren = True
                        tabBijlagen.SelectedTab = tabpageSmartdocumenten
                        gbNietReageren = False
                    ElseIf sCurNode = "N6T5" Then
                        gbNietReageren = True
                        tabBijlagen.SelectedTab = tabpageDigInformatiedragers
                        gbNietReageren = False
                    ElseIf sCurNode = "N6T6" Then
                        gbNietReageren = True
                        tabBijlagen.SelectedTab = tabpageValidatiemetingen
                        gbNietReageren = False
                    ElseIf sCurNode = "N6T7" Then
                        gbNietReageren = True
                        tabBijlagen.SelectedTab = tabpageGegenereerdeRapporten
                        gbNietReageren = False
                    End If
                Catch ex As Exception

                End Try

            ElseIf sCurNode = "N5" Then
                snode = treeProject.Nodes.Find("N5T1", True)
                If snode.Length > 0 Then
                    treeProject.SelectedNode = snode(0)
                    snode(0).EnsureVisible()
                End If
            ElseIf sCurNode.StartsWith("N5T1") Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = True
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False

                TabConclusie.TabPages.Remove(TabPageRuimte)
                TabConclusie.TabPages.Remove(TabPageBronnen)
                gbNietReageren = True
                TabConclusie.SelectedTab = TabpageAlgemeenConclusie
                gbNietReageren = False
            ElseIf sCurNode = "N5T5" Or sCurNode = "N5T5A" Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = True
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False

                TabConclusie.TabPages.Remove(TabPageRuimte)
                TabConclusie.TabPages.Remove(TabPageBronnen)

                gbNietReageren = True
                TabConclusie.SelectedTab = tabpageUitsluitingenEnBeperkingen
                gbNietReageren = False
            ElseIf sCurNode.StartsWith("N5R") Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = True
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False

                btnOpslaan.Visible = True
                btnCancel.Visible = True
                ' The name starts with "N", so IndexOf("B") is never 0. Any value above 0 marks an
                ' object node, and -1 a room node.
                If sCurNode.IndexOf("B") > 0 Then
                    gbNietReageren = True
                    SetControlsOfBronTabs(True)
                    If Not TabConclusie.TabPages.Contains(TabPageRuimte) Then
                        TabConclusie.TabPages.Add(TabPageRuimte)
                    End If
                    If Not TabConclusie.TabPages.Contains(TabPageBronnen) Then
                        TabConclusie.TabPages.Add(TabPageBronnen)
                    End If
                    TabConclusie.SelectedTab = TabPageBronnen
                    Dim sRuimte As String
                    ' For "N5R3B7", IndexOf("R") is 2, so the object gets the whole tail "3B7".
                    ' The room then gets the part before "B", which is "3".
                    sRuimte = sCurNode.Substring(sCurNode.IndexOf("R") + 1)
                    FillBrongegevens(sRuimte)
                    sRuimte = sCurNode.Substring(sCurNode.IndexOf("R") + 1)
                    sRuimte = sRuimte.Substring(0, sRuimte.IndexOf("B"))
                    gbNietReageren = True
                    FillRuimtegegevens(sRuimte)
                    ' The flag is raised again after FillRuimtegegevens and stays up until the end
                    ' of this branch. That covers the caption updates, the focus cascade and the
                    ' per-address setup.
                    gbNietReageren = True
                    TabPageRuimte.Text = "Gegevens ruimte: " & txtRuimteNaam.Text
                    TabPageBronnen.Text = "Gegevens object: " & txtBronNaam.Text
                    tabpageBronMonstersEnAnalyses.Text = "Monsters en analyses"
                    ' In NEN2991 projects the samples sub-page caption depends on whether the
                    ' object name equals TEKST(4034), compared without regard to case.
                    If gsProjectNEN2991 = "1" Then
                        If txtBronNaam.Text.ToLower = TEKST(4034).ToLower Then
                            tabpageBronMonstersEnAnalyses.Text = TEKST(4264)
                        Else
                            tabpageBronMonstersEnAnalyses.Text = TEKST(4265)
                        End If
                    End If
                    ' The conclusion control is moved far off-screen while each object combobox
                    ' takes focus in turn and the scroll positions are reset, then moved back to
                    ' iLeft. btnCancel_Click repeats the same focus sequence after reloading an
                    ' object.
                    Dim iLeft = TabConclusie.Left
                    TabConclusie.Left = 20000
                    TabConclusie.Visible = True

                    cmbBronUitvoerendInspecteur.Focus()
                    cmbBronTypeAsbest.Focus()
                    cmbBronSoortAsbest.Focus()
                    cmbBronBereikbaarheid.Focus()
                    cmbBronBevestiging.Focus()
                    cmbBronOppervlakteStructuur.Focus()
                    cmbBronConditieOppervlakte.Focus()
                    ' The per-address sub-page is removed on every object selection. It is added
                    ' back only in the complex case below, so it never stays from an earlier
                    ' object.
                    tabBronnenSub.TabPages.Remove(tabpageBronPerAddress)
                    txtFocusBox.Focus()
                    TabPageBronnen.VerticalScroll.Value = 0
                    tabpageBronKenmerken.VerticalScroll.Value = 0
                    tabpageBronPerAddress.AutoScrollPosition = New Point(0, 0)
                    TabConclusie.Left = iLeft
                    ' Both operands are always evaluated (And, not AndAlso). CInt on
                    ' gsShowBronForAddress runs only inside, so a non-numeric value would throw
                    ' only when the page is actually built.
                    If gbComplex And gsShowBronForAddress <> "" Then
                        ' Alle components per adres en niet per bron. Dus een andere naam.
                        tabBronnenSub.TabPages.Add(tabpageBronPerAddress)
                        SetControlsOfBronTabs(False)
                        Dim sFound As String = gs3Records(CInt(gsShowBronForAddress))
                        ' Field 2 of the address record chooses the label format. For "2", the
                        ' label is field 3 alone, with caption text 3853. Otherwise it is field 3,
                        ' a space, then fields 4 to 6 joined and trimmed, with text 3854. Both
                        ' captions end with field 11.
                        If gsRALVORIAGeneral.GetField(sFound, 2) = "2" Then
                            lblBronPerAdresAdres2.Text = gsRALVORIAGeneral.GetField(sFound, 3)
                            sFound = gsRALVORIAGeneral.SetText(3853, TEKSTEN(3853), gsShowTranslationNumbers) & " " & gsRALVORIAGeneral.GetField(sFound, 11)
                        Else
                            lblBronPerAdresAdres2.Text = (gsRALVORIAGeneral.GetField(sFound, 3) & " " & gsRALVORIAGeneral.GetField(sFound, 4) & gsRALVORIAGeneral.GetField(sFound, 5) & gsRALVORIAGeneral.GetField(sFound, 6)).TrimEnd
                            sFound = gsRALVORIAGeneral.SetText(3854, TEKSTEN(3854), gsShowTranslationNumbers) & " " & gsRALVORIAGeneral.GetField(sFound, 11)
                        End If
                        tabpageBronPerAddress.Text = sFound
                        lblBronPerAdresBron2.Text = txtRuimteNaam.Text & " " & txtBronNaam.Text

                        tabBronnenSub.SelectedTab = tabpageBronPerAddress
                        ' Marks the per-address view as shown, so the next selection clears
                        ' gsShowBronForAddress at the top of this handler.
                        gsShowBronForAddressSet = "1"

                    End If
                    gbNietReageren = False
                Else
                    ' Room node: the object page is removed, so only the room page and the general
                    ' pages stay. For "N5R3", the room key is "3".
                    gbNietReageren = True
                    If Not TabConclusie.TabPages.Contains(TabPageRuimte) Then
                        TabConclusie.TabPages.Add(TabPageRuimte)
                    End If
                    TabConclusie.SelectedTab = TabPageRuimte
                    Dim sRuimte As String
                    sRuimte = sCurNode.Substring(sCurNode.IndexOf("R") + 1)
                    FillRuimtegegevens(sRuimte)
                    TabPageRuimte.Text = "Gegevens ruimte: " & txtRuimteNaam.Text
                    TabConclusie.TabPages.Remove(TabPageBronnen)
                    gbNietReageren = False
                End If

                TabConclusie.Visible = True

            ElseIf sCurNode.StartsWith("N7") Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                ' Own variables. Only the bare N7 node chooses a page; deeper N7 names keep the
                ' current page.
                tabEigenVariabelen.Visible = True
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False
                Try
                    If sCurNode = "N7" Then
                        gbNietReageren = True
                        tabEigenVariabelen.SelectedTab = tabpageEigenVariabelen
                        gbNietReageren = False
                    End If
                Catch ex As Exception

                End Try
            ElseIf sCurNode.StartsWith("N2") Then
                tabMonsters.Visible = True
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = False
                TabComplex.Visible = False
                Try
                    If sCurNode = "N2T1" Then
                        gbNietReageren = True
                        tabMonsters.SelectedTab = tabpageMonsters
                        gbNietReageren = False
                    ElseIf sCurNode = "N2T2" Or sCurNode = "N2T2A" Then
                    ElseIf sCurNode = "N2T4" Then
                        gbNietReageren = True
                        tabMonsters.SelectedTab = tabpageAnalyseresultaten
                        gbNietReageren = False
                    ElseIf sCurNode = "N2T3" Then
                        snode = treeProject.Nodes.Find("N2T1", True)
                        If snode.Length > 0 Then
                            treeProject.SelectedNode = snode(0)
                            snode(0).EnsureVisible()
                        End If
                    End If
                Catch ex As Exception

                End Try

            ElseIf sCurNode = "N9" Then
                snode = treeProject.Nodes.Find("N9L1", True)
                If snode.Length > 0 Then
                    treeProject.SelectedNode = snode(0)
                    snode(0).EnsureVisible()
                End If
            ElseIf sCurNode.StartsWith("N9L") Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = True
                tabVeldwerk.Visible = False
                TabComplex.Visible = False


                Dim iIndexFormulier As Integer = CInt(sCurNode.Substring(3))

                FillEigenFormulierLijst(iIndexFormulier, False)

            ElseIf sCurNode.StartsWith("N8") Then
                tabMonsters.Visible = False
                tabProjectgegevens.Visible = False
                TabConclusie.Visible = False
                tabInlezenInventarisatieGegevens.Visible = False
                tabBijlagen.Visible = False
                tabEigenVariabelen.Visible = False
                tabEigenFormulieren.Visible = False
                tabVeldwerk.Visible = True
                tabVeldwerk.BringToFront()
                TabComplex.Visible = False

            End If
        End If
    End Sub

#End Region

    Private Sub treeProject_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles treeProject.NodeMouseClick

    End Sub
    ''' <summary>
    ''' Keeps the tree in step when the user changes the samples tab directly. If
    ''' giTabAktueelInventarisatie is set and the new page is disabled, the selection goes back to
    ''' that recorded page index.
    ''' </summary>
    Private Sub tabInventarisatie_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles tabMonsters.SelectedIndexChanged
        If giTabAktueelInventarisatie > -1 And Not tabMonsters.TabPages(tabMonsters.SelectedIndex).Enabled Then
            tabMonsters.SelectedTab = tabMonsters.TabPages(giTabAktueelInventarisatie)
        Else
            Dim sCurNode As String = tabMonsters.SelectedTab.Name

            Dim snode() As System.Windows.Forms.TreeNode
            Try
                ' The samples page selects tree node N2 and the results page selects N2T3. Both
                ' route through treeProject_AfterSelect, which shows the matching page again.
                ' Other pages leave the tree as it is.
                If sCurNode = tabpageMonsters.Name Then
                    snode = treeProject.Nodes.Find("N2", True)
                    If snode.Length > 0 Then
                        treeProject.SelectedNode = snode(0)
                        snode(0).EnsureVisible()
                    End If
                ElseIf sCurNode = tabpageAnalyseresultaten.Name Then
                    snode = treeProject.Nodes.Find("N2T3", True)
                    If snode.Length > 0 Then
                        treeProject.SelectedNode = snode(0)
                        snode(0).EnsureVisible()
                    End If
                End If
            Catch ex As Exception

            End Try

        End If
    End Sub


#Region "Treeview menu items"


    ''' <summary>
    ''' Discards unsaved edits after a Yes/No confirmation, reloading only the page that is visible
    ''' and selected. Answering No leaves every field unchanged.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        If MsgBox("Weet u zeker dat u het wijzigen van de data wilt annuleren en de gegevens terug wilt zetten naar de oude situatie?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = MsgBoxResult.No Then
            Exit Sub
        End If
        If TabConclusie.Visible Then
            ' The room reloads from the key held in lblRuimteTreeviewIndex. The change controls
            ' are reset with -1, and the pending photo-removal index is cleared to -1.
            If TabConclusie.SelectedTab Is TabPageRuimte Then
                FillRuimtegegevens(lblRuimteTreeviewIndex.Text)
                SetControlsRuimteChange(False, -1)
                liVerwijderuitFotoArray = -1
            End If
            ' The object reloads from lblBronTreeviewIndex, then repeats the combobox focus
            ' sequence used when an object node is opened. gbNietReageren is held up for the whole
            ' sequence.
            If TabConclusie.SelectedTab Is TabPageBronnen Then
                FillBrongegevens(lblBronTreeviewIndex.Text)
                SetControlsBronChange(False, -1)
                liVerwijderuitFotoArray = -1
                gbNietReageren = True
                cmbBronUitvoerendInspecteur.Focus()
                cmbBronTypeAsbest.Focus()
                cmbBronSoortAsbest.Focus()
                cmbBronBereikbaarheid.Focus()
                cmbBronBevestiging.Focus()
                cmbBronOppervlakteStructuur.Focus()
                cmbBronConditieOppervlakte.Focus()
                txtFocusBox.Focus()
                gbNietReageren = False
            End If
        End If

        If tabProjectgegevens.Visible Then
            ' Only the project-identification page is reloaded, passing a Voortgang of Nothing.
            ' Other project pages keep their edits.
            If tabProjectgegevens.SelectedTab Is tabpageProjectidentificatie Then
                Dim p As Voortgang = Nothing
                FillProjectgegevens(p)
                SetControlsProjectChange(False, -1)
            End If
        End If
    End Sub


#End Region
End Class
