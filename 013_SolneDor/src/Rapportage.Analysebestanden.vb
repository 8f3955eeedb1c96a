' Handles the attachments tab strip, the source editing controls and the import and removal of
' analysis result files for the report form. Choosing a tab selects the matching node in the
' project tree, and edits to source controls mark the source as changed through
' SetControlsBronChange. Importing moves a chosen XML or ANL file into the current project folder
' and parses it into the shared global arrays of analysis projects, samples and results. Removal
' renames the file, flags the matching analysis order record, drops its PDF attachment and rereads
' every result file in the project folder. After each successful read the same steps run in the
' same order: match sample codes, refill both overviews, mark the project changed and set
' gbAnalyseresultatenIngelezen.
Imports System.IO
Imports IxdeRa

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When zero or more, this is the tab index the strip jumps back to if a disabled page is
    ''' picked. In this code it is only read, so its default of 0 points at the first page.
    ''' </summary>
    Dim giTabAktueelInventarisatie As Short


    ''' <summary>
    ''' Keeps the project tree in step with the attachments tab strip, so each attachment page
    ''' highlights its own tree node.
    ''' </summary>
    Private Sub tabBijlagen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabBijlagen.SelectedIndexChanged
        ' And evaluates both conditions, with no short-circuit. Setting SelectedTab below raises
        ' this event again, and that second call then runs the tree lookup for the remembered
        ' page.
        If giTabAktueelInventarisatie > -1 And tabBijlagen.TabPages(tabBijlagen.SelectedIndex).Enabled = False Then
            tabBijlagen.SelectedTab = tabBijlagen.TabPages(giTabAktueelInventarisatie)
            Exit Sub
        End If
        Dim lasNodes() As TreeNode
        Dim lsTxt As String
        lsTxt = tabBijlagen.SelectedTab.Name
        ' Each page maps to a fixed tree key, N6T1 through N6T7. Find searches every tree level,
        ' and the first match is selected and scrolled into view. A missing key changes nothing,
        ' and any exception is swallowed.
        Try
            If lsTxt = tabpageSituatieschets.Name Then
                lasNodes = treeProject.Nodes.Find("N6T1", True)
                If lasNodes.Length > 0 Then
                    treeProject.SelectedNode = lasNodes(0)
                    lasNodes(0).EnsureVisible()
                End If
            ElseIf lsTxt = tabpageKadastraleKaarten.Name Then
                lasNodes = treeProject.Nodes.Find("N6T2", True)
                If lasNodes.Length > 0 Then
                    treeProject.SelectedNode = lasNodes(0)
                    lasNodes(0).EnsureVisible()
                End If
            ElseIf lsTxt = tabpageAnalyseresultatenBijlage.Name Then
                lasNodes = treeProject.Nodes.Find("N6T3", True)
                If lasNodes.Length > 0 Then
                    treeProject.SelectedNode = lasNodes(0)
                    lasNodes(0).EnsureVisible()
                End If
            ElseIf lsTxt = tabpageSmartdocumenten.Name Then
                lasNodes = treeProject.Nodes.Find("N6T4", True)
                If lasNodes.Length > 0 Then
                    treeProject.SelectedNode = lasNodes(0)
                    lasNodes(0).EnsureVisible()
                End If
            ElseIf lsTxt = tabpageDigInformatiedragers.Name Then
                lasNodes = treeProject.Nodes.Find("N6T5", True)
                If lasNodes.Length > 0 Then
                    treeProject.SelectedNode = lasNodes(0)
                    lasNodes(0).EnsureVisible()
                End If
            ElseIf lsTxt = tabpageValidatiemetingen.Name Then
                lasNodes = treeProject.Nodes.Find("N6T6", True)
                If lasNodes.Length > 0 Then
                    treeProject.SelectedNode = lasNodes(0)
                    lasNodes(0).EnsureVisible()
                End If
            ElseIf lsTxt = tabpageGegenereerdeRapporten.Name Then
                lasNodes = treeProject.Nodes.Find("N6T7", True)
                If lasNodes.Length > 0 Then
                    treeProject.SelectedNode = lasNodes(0)
                    lasNodes(0).EnsureVisible()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub cmbBronSoortAsbest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBronSoortAsbest.Click

    End Sub

    ''' <summary>
    ''' Shared by radio buttons and check boxes. Every change marks the source as changed before the
    ''' handler works out which control fired.
    ''' </summary>
    Private Sub optBron_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTypeBAdviesAanvullendOnderzoek.CheckedChanged, chkBronInspecteerbaarAdviesTypeA.CheckedChanged, optAsbestVermoedBevestigdJa.CheckedChanged, optAsbestVermoedBevestigdNee.CheckedChanged, optOnvoorzienJa.CheckedChanged, optOnvoorzienNee.CheckedChanged, optOpnemenLAVSExportJa.CheckedChanged, optOpnemenLAVSExportNee.CheckedChanged
        SetControlsBronChange(True, 2)
        Dim r As RadioButton
        Dim lsNaam As String = ""
        ' Casting a CheckBox sender to RadioButton fails here, so lsNaam stays empty and the
        ' CheckBox cast below supplies the name.
        On Error Resume Next
        r = sender
        lsNaam = r.Name
        On Error GoTo 0
        If lsNaam = "" Then
            On Error Resume Next
            Dim chk As CheckBox
            chk = sender
            lsNaam = chk.Name
            On Error GoTo 0
        End If
        ' Only the two suspicion-confirmed options affect the risk controls. Switching between
        ' them fires for both buttons, and each call gives the same result because it reads the
        ' current state of the Nee option.
        If lsNaam = "optAsbestVermoedBevestigdNee" Or lsNaam = "optAsbestVermoedBevestigdJa" Then
            If optAsbestVermoedBevestigdNee.Checked Then
                ' With Nee checked, the risk class fields are cleared and locked and potentially
                ' risky is forced to Nee. The exception is when the central config folder holds
                ' the file named here, in which case nothing is touched.
                If File.Exists(gsDirConfigCentraal & "zaltafen.txt") Then
                Else
                    cmbBronRisicoklasse.Text = ""
                    cmbBronRisicoklasse.Enabled = False
                    cmbBronRisicoklasse2.Text = ""
                    cmbBronRisicoklasse2.Enabled = False
                    btnBronRisicoKlasseSmartBepalen.Enabled = False
                    btnBronRisicoKlasseSmartGetPDF.Enabled = False
                    optRisicoBinnensanering.Enabled = False
                    optRisicoBuitensanering.Enabled = False
                    optPotentieelRisicovolNee.Checked = True
                    optPotentieelRisicovolNee.Enabled = False
                    optPotentieelRisicovolJa.Enabled = False
                End If
            Else
                ' Picking Ja re-enables the risk controls but does not restore values that the Nee
                ' branch cleared.
                cmbBronRisicoklasse.Enabled = True
                cmbBronRisicoklasse2.Enabled = True
                btnBronRisicoKlasseSmartBepalen.Enabled = True
                btnBronRisicoKlasseSmartGetPDF.Enabled = True
                optRisicoBinnensanering.Enabled = True
                optRisicoBuitensanering.Enabled = True
                optPotentieelRisicovolNee.Enabled = True
                optPotentieelRisicovolJa.Enabled = True
            End If
        End If
    End Sub

    Private Sub optRisico1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub optRisico2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub optRisico3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Every listed combo box marks the source as changed, with the same arguments as the option
    ''' handler.
    ''' </summary>
    Private Sub cmbBron_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSaneringsurgentie.SelectedIndexChanged, cmbBronVerwijdermethode.SelectedIndexChanged, cmbAanpakVervolg.SelectedIndexChanged, cmbBronTypeAsbest.SelectedIndexChanged, cmbBronConditieOppervlakte.SelectedIndexChanged, cmbBronOppervlakteStructuur.SelectedIndexChanged, cmbBronBereikbaarheid.SelectedIndexChanged, cmbBronBevestiging.SelectedIndexChanged, cmbBronRisicoklasse2.SelectedIndexChanged, cmbBronVerwijdermethode2.SelectedIndexChanged, cmbBronRisicoklasse.SelectedIndexChanged
        SetControlsBronChange(True, 2)
    End Sub

    Private Sub ANLVERWIJDERCMD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ANLVERWIJDERCMD.Click
        If lstvAnalyseresultatenBestanden.SelectedItems.Count = 0 Then Exit Sub

        ' The whole form is disabled while the file is removed and results are reread. Every path
        ' after this point, including the No answer and caught exceptions, turns the form back on.
        If gbMakeDataDump Then Call ToDump("frmInspectie.Enabled = False L")
        Me.Enabled = False
        Application.DoEvents()
        Dim lsFilenaam As String
        Dim lsResultaat As String
        lsFilenaam = ""
        Try
            ' The file name comes from column 6 of the first selected row. If that column is
            ' missing, the name stays empty and only the form is re-enabled.
            lsFilenaam = lstvAnalyseresultatenBestanden.SelectedItems.Item(0).SubItems.Item(6).Text
        Catch ex As Exception
        End Try
        If lsFilenaam <> "" Then
            ' DefaultButton2 makes No the default, so pressing Enter keeps the file.
            If MsgBox("Wilt u het analyseresultatenbestand " & lsFilenaam & " verwijderen en de gegevens verloren laten gaan?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, gsSoftwareNaam) = MsgBoxResult.No Then
                Me.Enabled = True
                Application.DoEvents()
                Exit Sub
            End If
            Try
                ' The file is kept under a new name rather than destroyed. For example,
                ' R_P1_ABC_DETECT.XML is copied to R_P1_ABC_DETECT.XMDELETE, overwriting any older
                ' copy, and then the original is deleted.
                If File.Exists(gsDirProjectAktueel & lsFilenaam) Then
                    'Hernoem het bestand
                    File.Copy(gsDirProjectAktueel & lsFilenaam, gsDirProjectAktueel & lsFilenaam.Substring(0, lsFilenaam.Length - 4) & ".XMDELETE", True)
                    'Verwijder het originele bestand
                    File.Delete(gsDirProjectAktueel & lsFilenaam)
                End If

                ' EndsWith is case-sensitive here, so only names with an upper-case _DETECT.XML
                ' suffix update orders and PDFs.
                If lsFilenaam.EndsWith("_DETECT.XML") Then
                    Dim lsSynotocode As String
                    ' Underscores become field separators. With a name like R_P1_ABC_DETECT.XML,
                    ' the third field is the order code ABC. This lines up with the PDF pattern
                    ' below only when the project name itself has no underscore.
                    lsSynotocode = GetField(lsFilenaam.Replace("_", "|"), 3)
                    'Als de analyseopdracht bestaat, zet deze op 'resultaten zijn verwijderd
                    If giNr17Records > 0 Then
                        Dim li As Integer
                        ' The order records are 1-based. The first record whose field 4 equals the
                        ' code gets field 13 set to "1" and a note added to field 3. The order
                        ' list is then refilled and the search stops.
                        For li = 1 To giNr17Records
                            If GetField(gs17Records(li), 4) = lsSynotocode Then
                                SetField(gs17Records(li), 13, "1")
                                SetField(gs17Records(li), 3, GetField(gs17Records(li), 3) & ", resultaten worden niet meer ingelezen")
                                Call FillAnalyseOpdrachten()
                                Exit For
                            End If
                        Next li
                    End If


                    If lstAnalyseresultatenBijlagePDFs.Items.Count > 0 Then
                        Dim li As Integer
                        Dim lsTxt As String
                        ' The loop walks backwards so that RemoveAt does not shift items that have
                        ' not been checked yet.
                        For li = lstAnalyseresultatenBijlagePDFs.Items.Count To 1 Step -1
                            lsTxt = lstAnalyseresultatenBijlagePDFs.Items.Item(li - 1).ToString
                            ' Every PDF whose path ends in \R_project_code_DETECT.pdf is removed
                            ' from the list, matching case-sensitively.
                            If lsTxt.EndsWith("\R_" & gsProjnaam & "_" & lsSynotocode & "_DETECT.pdf") Then
                                Try
                                    lstAnalyseresultatenBijlagePDFs.Items.RemoveAt(li - 1)
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                End If
                'De analyseresultaten zijn niet meer goed
                'Vernieuw de juiste analyseresultaten
                Dim laResultaten As New AnalyseResultaten
                ' Rebuilds the global project, sample and result arrays from all result files
                ' still in the project folder, so the removed file's data drops out.
                lsResultaat = laResultaten.LeesAnalyseresultatenAll(gsSoftwareNaam, gsDirProjectAktueel, gsProjnaam, gsDirConfigCentraal, gsDirConfig,
                                                                    giNrAnalyseProjecten, gsAnalyseProjecten,
                                                                    giNrAnalyseMonsters, gsAnalyseMonsters,
                                                                    giNrAnalyseResultaten, gsAnalyseResultaten)
                ' On any result other than "OK", the overviews keep their old contents and no
                ' message is shown.
                If lsResultaat = "OK" Then
                    'Controleer nu de monstercodes aan de analyseresultaten
                    Call ControleerMonstercodesAanAnalyseresultaten()
                    'Vul nu het analyseoverzicht
                    Call FillAnalyseresultatenOverzicht()
                    Call FillResultatenBestandenAnalyses()
                    SetControlsProjectChange(True, 0)
                    gbAnalyseresultatenIngelezen = True
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, gsSoftwareNaam)
            End Try
        End If
        Me.Enabled = True
        Application.DoEvents()
        Exit Sub


    End Sub

    Sub ANLCMD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ANLCMD.Click
        Dim lsFilenaam As String
        Dim lsInitialDirectory As String

        ' lsFile starts empty, so the dialog always opens in gsDirProject, with an empty default
        ' file name.
        Dim lsFile As String = ""
        lsInitialDirectory = ""

        If lsFile = "" Then lsFile = gsDirProject

        With OpenFileDialog1
            .Title = "Selecteer XML- of ANL-bestand met analyseresultaten"
            .FileName = lsInitialDirectory
            .InitialDirectory = lsFile
            .CheckFileExists = True
            .Multiselect = False
            .RestoreDirectory = True
            ' Offers XML files that start with R_ and the current project name, plus any ANL file.
            .Filter = "XML en ANL-bestanden|R_" & gsProjnaam & "_*.XML;*.ANL"
            If Not (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then Return
            lsFile = .FileName
            If Not IO.File.Exists(lsFile) Then Exit Sub
        End With

        'Controleer op bestaan
        lsFilenaam = lsFile.Substring(lsFile.LastIndexOfAny({"\"c, "/"c}) + 1)
        ' If a file with the same name is already in the project folder, the new file still
        ' replaces it and its source is deleted, but it is not parsed. Copy errors in this branch
        ' are ignored.
        If IO.File.Exists(gsDirProjectAktueel & lsFilenaam) Then
            Try
                'Kopieer het bestand naar de projectdirectory
                System.IO.File.Copy(lsFile, gsDirProjectAktueel & lsFilenaam, True)
                ' Deleting the source makes the copy a move. If the copy throws, the delete is
                ' skipped.
                File.Delete(lsFile)
            Catch ex As Exception
            End Try
            MsgBox("Dit bestand is al in de projectmap aanwezig! Het wordt wel overgehaald, maar niet opnieuw ingelezen. Gebruik voor het opnieuw inlezen eventueel de daarvoor bedoelde button", vbInformation, gsSoftwareNaam)
        Else
            Try
                'Kopieer het bestand naar de projectdirectory
                System.IO.File.Copy(lsFile, gsDirProjectAktueel & lsFilenaam, True)
                File.Delete(lsFile)
            Catch ex As Exception
                ' An error is reported only when no copy reached the project folder. If the copy
                ' worked but the source could not be deleted, the import goes on.
                If Not File.Exists(gsDirProjectAktueel & lsFilenaam) Then
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, gsSoftwareNaam)
                    Exit Sub
                End If
            End Try
            ' Parsing always reads the copy in the project folder, not the picked source file.
            lsFile = gsDirProjectAktueel & lsFilenaam
            Call ANLCMDAddNew(lsFile, lsFilenaam)
        End If
    End Sub

    ''' <summary>
    ''' Picks the parser by extension. Only .anl, in any case, goes to the ANL reader, and every
    ''' other file is read as XML. A result other than "OK" stops before the overviews are
    ''' refreshed.
    ''' </summary>
    Sub ANLCMDAddNew(ByVal lsFile As String, ByVal lsFilenaam As String)
        Dim lsResultaat As String
        Dim laResultaten As New AnalyseResultaten
        If lsFile.ToLower.EndsWith(".anl") Then
            lsResultaat = laResultaten.LeesAnalyseresultatenANL(lsFile, lsFilenaam,
                                               giNrAnalyseProjecten, gsAnalyseProjecten,
                                               giNrAnalyseMonsters, gsAnalyseMonsters,
                                               giNrAnalyseResultaten, gsAnalyseResultaten,
                                               gsSoftwareNaam, gsDirConfig, gsDirConfigCentraal)
            If lsResultaat <> "OK" Then Exit Sub
        Else
            lsResultaat = laResultaten.LeesAnalyseresultatenXML(lsFile, lsFilenaam,
                                               giNrAnalyseProjecten, gsAnalyseProjecten,
                                               giNrAnalyseMonsters, gsAnalyseMonsters,
                                               giNrAnalyseResultaten, gsAnalyseResultaten,
                                               gsSoftwareNaam, gsDirConfig, gsDirConfigCentraal)
            If lsResultaat <> "OK" Then Exit Sub
        End If

        'Controleer nu de monstercodes aan de analyseresultaten
        Call ControleerMonstercodesAanAnalyseresultaten()
        'Vul nu het analyseoverzicht
        Call FillAnalyseresultatenOverzicht()
        Call FillResultatenBestandenAnalyses()
        SetControlsProjectChange(True, 0)
        gbAnalyseresultatenIngelezen = True

    End Sub

    ''' <summary>
    ''' Maps each analysed sample code that is missing from the project to a taken sample. It uses
    ''' the stored links first and asks the user otherwise, saving each answer so later imports
    ''' resolve it without asking.
    ''' </summary>
    Sub ControleerMonstercodesAanAnalyseresultaten()
        'Controleer de monstercodes of deze bestaan in het project
        'Zo niet moet ze aan een genomen monster kunnen worden toegekend
        Dim lsMonstercodes As String
        Dim lsMonstercode As String
        Dim lbFound As Boolean
        Dim li As Integer
        Dim lx As Integer
        ' Nothing is checked when there are no analysed samples or the project has no sample
        ' codes.
        If giNrAnalyseMonsters = 0 Then Exit Sub
        lsMonstercodes = BepaalMonstersInString()
        If lsMonstercodes = "" Then Exit Sub
        If lsMonstercodes = "|" Then Exit Sub
        'Vul frmHoofdmenu.SORTLST met alle monstercodes
        frmHoofdmenu.SORTLST.Items.Clear()
        ' The list has the shape |M1|M2|, so the fields start at 2 and the loop stops at the first
        ' empty field. For example, |M1|M2| adds M1 and M2 and ends at field 4.
        Dim i As Integer = 1
        Do
            i += 1
            lsMonstercode = GetField(lsMonstercodes, i)
            If lsMonstercode = "" Then Exit Do
            frmHoofdmenu.SORTLST.Items.Add(lsMonstercode)
        Loop
        'Bepaal nu in welk deel van de string deze voorkomt
        For li = 1 To giNrAnalyseMonsters
            lbFound = False
            lsMonstercode = gsAnalyseMonsters(li).AnlMons
            ' The code is wrapped in bars so that M1 does not match inside M10. This check ignores
            ' case.
            If lsMonstercodes.ToLower.IndexOf("|" & lsMonstercode.ToLower & "|") < 0 Then
                lbFound = False
                If giNrKoppelAnalysemonstersGenomenmonsters > 0 Then
                    For lx = 1 To giNrKoppelAnalysemonstersGenomenmonsters
                        ' Unlike the presence check above, the link lookup is exact and
                        ' case-sensitive.
                        If gsKoppelAnalysemonstersGenomenmonsters(lx).AnalyseMonsterNaam = lsMonstercode Then
                            gsAnalyseMonsters(li).AnlMons = gsKoppelAnalysemonstersGenomenmonsters(lx).Monstercode
                            lbFound = True
                            Exit For
                        End If
                    Next
                End If
                If lbFound = False Then
                    'Er is geen genomen monster aan het analyseresultaat gekoppeld. Laat de keuze aan de gebruiker open
                    TOEGEWEZENBOORLOCATIE = lsMonstercode  'Locatie
                    LOCMODE = "ANALYSENAAM"
                    DEFLOC = 0
                    ' The cursor is set to normal while the user chooses and back to the wait
                    ' cursor afterwards.
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Dim lfrmGetLoc As New GetLoc
                    lfrmGetLoc.ShowDialog()
                    lfrmGetLoc.Dispose()
                    lfrmGetLoc = Nothing
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    Application.DoEvents()
                    giNrKoppelAnalysemonstersGenomenmonsters += 1
                    ' Grows the 1-based link table by one entry, keeping existing links, and
                    ' stores the new pairing for later imports.
                    ReDim Preserve gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters)
                    gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters).Monstercode = TOEGEWEZENBOORLOCATIE
                    gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters).AnalyseMonsterNaam = lsMonstercode
                    gsAnalyseMonsters(li).AnlMons = TOEGEWEZENBOORLOCATIE
                    ' Cleared so the next unmatched sample starts with an empty value.
                    TOEGEWEZENBOORLOCATIE = ""
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lets other code run the report-generation menu action as if it were clicked, passing this
    ''' form and empty event arguments.
    ''' </summary>
    Sub GenereerRapport()
        Dim lArgs As EventArgs
        lArgs = New System.EventArgs
        Call mnRapportGenereer_Click(Me, lArgs)
    End Sub

End Class
