' Handles the save-and-close actions, the client, owner and invoice fields, the supplementary text
' sections and the edit-mode locking of the conclusion tabs on the Rapportage form. Most data
' handlers call SetControlsProjectChange, which sets lbDataGewijzigd unless gbNietReageren is
' raised; some handlers raise that flag while they fill controls, so their own writes do not count
' as edits. The room and source edit modes lock the other tabs, menu items and toolbar items, and
' store the locked tab in giTabAktueelRuimte, which TabRuimteBronnen_SelectedIndexChanged uses to
' force the selection back. Supplementary sections live in two parallel 1-based arrays counted by
' giAanvullenderubrieken, with line breaks stored as "@@".
Imports RALVORIA.Smart
Imports RALVORIA.Asbestos
Imports IxdeRa
Imports RALVORIA.Applications
Imports RALVORIA.Graphics.Marker

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "Toolstrip Events"
    ''' <summary>
    ''' Sluit het project en verlalt het programma.
    ''' </summary>
    Public Sub WizardSafeandClose()
        ' Goes through the click handler so that callers get the same validation; if
        ' ProjectValideerEnSlaOp fails, the form stays open.
        mnBestandSluitenMETOplsaan_Click(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Menubutton opslaan en afsluiten .
    ''' </summary>
    Private Sub mnBestandSluitenMETOplsaan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnBestandSluitenMETOplsaan.Click, tstrpSaveAndClose.Click
        ' Exiting here keeps the form open and leaves gsVragenOpslaan as it was. The empty
        ' argument differs from the "OPSLAANDOORGAAN" that save-and-continue passes to the same
        ' routine.
        If Not ProjectValideerEnSlaOp("") Then Exit Sub
        ' "10" is set only after a successful save, and before Close, so it is already in place
        ' when the closing events run.
        gsVragenOpslaan = "10" 'Opslaan uitgevoerd
        Me.Close()
    End Sub
    ''' <summary>
    ''' Menubtn afsluiten zonder wijzigingen op te slaan.
    ''' </summary>
    Private Sub mnBestandSluitenZonderOpslaan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnBestandSluitenZonderOpslaan.Click
        ' Answering No keeps the form and its unsaved edits, and leaves gsVragenOpslaan untouched.
        If MsgBox("Bent u zeker dat u de gegevens niet wilt opslaan? Ingevoerde wijzigingen gaan daardoor verloren.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, gsSoftwareNaam) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' "2" records that the user chose to discard the edits. Nothing is saved on this path.
        gsVragenOpslaan = "2" 'Gebruiker wil gegevens niet opslaan
        Me.Hide()
        ' The close is asked here, while the dialog runs: Mono ends a hidden dialog before asking, so a refused close could not show the form again.
        DialogResult = DialogResult.Cancel
    End Sub
#End Region

#Region "Tabpagina 5 Algemeen -> NAW gegevens algemeen"
    ''' <summary>
    ''' Vul de datum met een dubbele mausklick op deze control met DATE VANDAAG.
    ''' </summary>
    Private Sub txtDatumInspectie_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatumInspectie.DoubleClick
        ' The Date is converted to text by VB's implicit conversion using the current culture. The
        ' TextChanged handler of this box is empty, so filling the date does not mark the project
        ' as changed.
        txtDatumInspectie.Text = Date.Today
    End Sub
    ''' <summary>
    ''' Open formulier waar KIS-relatie kan geselecteerd worden
    ''' </summary>
    Private Sub KISOpvragen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKISOpdrachgever.Click, btnKISEigenaar.Click, _
                                                                                               btnKISFactuur.Click

        ' Each click creates a fresh KisForm in the shared frmKis field. It is disposed and reset
        ' at the end of this method.
        frmKis = New KisForm

        ' Both apply boxes start cleared and shown. The pressed button then checks one of them, or
        ' hides both for the invoice case, because invoice data has its own fields and does not
        ' use these boxes.
        frmKis.chkToepassenOpdrachtgever.Checked = False
        frmKis.chkToepassenEigenaar.Checked = False
        frmKis.chkToepassenEigenaar.Visible = True
        frmKis.chkToepassenOpdrachtgever.Visible = True

        ' The cast holds because all three handled events come from buttons. The button's Name
        ' picks the branch both here and after the dialog closes.
        Dim tekstbox As Button = CType(sender, Button)
        If tekstbox.Name = "btnKISOpdrachgever" Then
            frmKis.chkToepassenOpdrachtgever.Checked = True
        ElseIf tekstbox.Name = "btnKISEigenaar" Then
            frmKis.chkToepassenEigenaar.Checked = True
        ElseIf tekstbox.Name = "btnKISFactuur" Then
            frmKis.chkToepassenEigenaar.Visible = False
            frmKis.chkToepassenOpdrachtgever.Visible = False
        End If

        ' This call is modal. gsKisResult is read only after the dialog returns, and any value
        ' other than "EXITSAVE" leaves every field on this form untouched.
        frmKis.ShowDialog()

        ' Filling the fields below raises their TextChanged events, which mark the project as
        ' changed through OpdrachtgeverEigenaarFactuurTextChanged.
        If gsKisResult = "EXITSAVE" Then
            'ROW toekennen aan de selected cell rij in grid
            Dim mySelectedRow As DataGridViewRow = frmKis.grdKlanten.CurrentRow

            ' The invoice branch is chosen by button name and not by the checkboxes, since those
            ' were hidden for this button.
            If tekstbox.Name = "btnKISFactuur" Then
                'FACTUUR GEGEVENS INVULLEN:

                On Error Resume Next 'Geen paniek op crediteur niet gevonden

                ' The fields are cleared first so that, under Resume Next, a missing column or
                ' failing read leaves a field empty instead of keeping the previous relation's
                ' value. If there is no current row, every read fails and all fields stay empty.
                txtFactuurNaam.Text = ""
                txtFactuurAdres.Text = ""
                txtFactuurPostcodePlaats.Text = ""
                txtFactuurContactpersoonTitel.Text = ""
                txtFactuurContactpersoonVoorletters.Text = ""
                txtFactuurContactpersoonAchternaam.Text = ""
                txtFactuurDebiteurnummer.Text = ""

                txtFactuurNaam.Text = mySelectedRow.Cells("Bedrijf").Value
                txtFactuurAdres.Text = mySelectedRow.Cells("correspondentie_adres").Value
                ' Trim removes the joining space when either part is empty. For example, a
                ' postcode of "1234 AB" with an empty city gives "1234 AB" instead of "1234 AB ".
                txtFactuurPostcodePlaats.Text = Trim(mySelectedRow.Cells("Postcode").Value & " " & mySelectedRow.Cells("Plaats").Value)

                txtFactuurContactpersoonTitel.Text = mySelectedRow.Cells("Geslacht").Value
                txtFactuurContactpersoonVoorletters.Text = mySelectedRow.Cells("Initialen").Value
                ' The prefix and surname are joined with a space, so "van" and "Dijk" give "van
                ' Dijk".
                txtFactuurContactpersoonAchternaam.Text = mySelectedRow.Cells("Voorvoegsel").Value & " " _
                                       & mySelectedRow.Cells("Achternaam").Value 'Achternaam

                ' The debtor number field is filled from the Crediteurnummer column.
                txtFactuurDebiteurnummer.Text = mySelectedRow.Cells("Crediteurnummer").Value

                ' Error trapping is switched back off so that later failures in this method raise
                ' normally.
                On Error GoTo 0 'error afzetten

            Else

                ' The user may leave both boxes checked in the KIS form. One selected relation
                ' then fills both the client block and the owner block, each under its own Resume
                ' Next scope.
                If frmKis.chkToepassenOpdrachtgever.Checked Then

                    'OPDRACHTGEVER GEGEVENS INVULLEN:
                    On Error Resume Next 'Geen paniek op emailadres niet gevonden

                    ' Clearing first has the same purpose as for the invoice fields: a failed read
                    ' leaves the field empty rather than stale.
                    txtOpdrachtgeverNaam.Text = ""
                    txtOpdrachtgeverAdres.Text = ""
                    txtOpdrachtgeverPlaats.Text = ""
                    txtOpdrachtgeverContactpersoonTitel.Text = ""
                    txtOpdrachtgeverContactpersoonVoorletters.Text = ""
                    txtOpdrachtgeverContactpersoonAchternaam.Text = ""
                    txtOpdrachtgeverTelefoon.Text = ""
                    txtOpdrachtgeverEmail.Text = ""
                    txtOpdrachtgeverKlantnummer.Text = ""

                    txtOpdrachtgeverNaam.Text = mySelectedRow.Cells("Bedrijf").Value
                    lblOpdrachtgeverLogoNaam.Text = ""
                    ' The logo label gets the company and the relation id joined by an underscore,
                    ' so "Bouw BV" with id 42 gives "Bouw BV_42". It is cleared first so that a
                    ' failed read leaves it empty.
                    lblOpdrachtgeverLogoNaam.Text = mySelectedRow.Cells("Bedrijf").Value & "_" & mySelectedRow.Cells("ID_Relatie").Value 'Id_Relatie voor logonaam bedrijf
                    txtOpdrachtgeverAdres.Text = mySelectedRow.Cells("correspondentie_adres").Value
                    txtOpdrachtgeverPlaats.Text = Trim(mySelectedRow.Cells("Postcode").Value & " " & mySelectedRow.Cells("Plaats").Value)

                    txtOpdrachtgeverContactpersoonTitel.Text = mySelectedRow.Cells("Geslacht").Value
                    txtOpdrachtgeverContactpersoonVoorletters.Text = mySelectedRow.Cells("Initialen").Value
                    txtOpdrachtgeverContactpersoonAchternaam.Text = mySelectedRow.Cells("Voorvoegsel").Value & " " _
                                           & mySelectedRow.Cells("Achternaam").Value 'Achternaam
                    ' The setting decides between the contact person's phone and email columns and
                    ' the company-level columns.
                    If gsRALVORIAAlgemeen.lbKisOpdrCPEmail Then
                        'Contactpersoon invullen
                        txtOpdrachtgeverTelefoon.Text = mySelectedRow.Cells("Telefoon_Cont").Value
                        txtOpdrachtgeverEmail.Text = mySelectedRow.Cells("Email_Cont").Value
                    Else
                        'Telefoonnummer op bedrijfsnummer zetten
                        txtOpdrachtgeverTelefoon.Text = mySelectedRow.Cells("Telefoon_Bedrijf").Value

                        txtOpdrachtgeverEmail.Text = mySelectedRow.Cells("Email_bedrijf").Value
                    End If
                    ' The client number comes from the KIS Klantnummer column.
                    txtOpdrachtgeverKlantnummer.Text = mySelectedRow.Cells("Klantnummer").Value 'Klantennummer KIS
                    On Error GoTo 0 'error afzetten

                End If

                ' Unlike the client block, the owner block keeps postcode and city in separate
                ' fields and has no contact person fields.
                If frmKis.chkToepassenEigenaar.Checked Then
                    'EIGENAAR GEGEVENS INVULLEN:

                    On Error Resume Next 'Geen paniek op emailadres niet gevonden

                    txtEigenaarNaam.Text = ""
                    txtEigenaarAdres.Text = ""
                    txtEigenaarPostcode.Text = ""
                    txtEigenaarPlaats.Text = ""
                    txtEigenaarTelefoon.Text = ""
                    txtEigenaarEmail.Text = ""

                    txtEigenaarNaam.Text = mySelectedRow.Cells("Bedrijf").Value
                    lblEigenaarLogoNaam.Text = ""
                    lblEigenaarLogoNaam.Text = mySelectedRow.Cells("Bedrijf").Value & "_" & mySelectedRow.Cells("ID_Relatie").Value 'Id_Relatie voor logonaam bedrijf

                    txtEigenaarAdres.Text = mySelectedRow.Cells("correspondentie_adres").Value
                    txtEigenaarPostcode.Text = mySelectedRow.Cells("Postcode").Value
                    txtEigenaarPlaats.Text = mySelectedRow.Cells("Plaats").Value

                    ' Uses its own setting, separate from the client one, to choose between
                    ' contact and company phone and email.
                    If gsRALVORIAAlgemeen.lbKisEignrCPEmail Then
                        'Contactpersoon invullen
                        txtEigenaarTelefoon.Text = mySelectedRow.Cells("Telefoon_Cont").Value
                        txtEigenaarEmail.Text = mySelectedRow.Cells("Email_Cont").Value
                    Else
                        txtEigenaarTelefoon.Text = mySelectedRow.Cells("Telefoon_Bedrijf").Value
                        txtEigenaarEmail.Text = mySelectedRow.Cells("Email_bedrijf").Value
                    End If

                    On Error GoTo 0 'error afzetten

                End If

            End If


        End If

        ' The form is disposed on every path, including a cancelled dialog. Setting the field to
        ' Nothing means the next click cannot reuse it.
        frmKis.Dispose()
        frmKis = Nothing

    End Sub

    ''' <summary>
    ''' Indien er iets gewijzigd is op het kaderblad wil dit zeggen dat alles gewijzigd is,
    ''' Daarvoor plaatsen we een procedure die alles van een tabblad behandeld.
    ''' </summary>
    Public Sub SetControlsProjectChange(ByVal lbModus As Boolean, ByVal liTabActive As Short)

        'ANTI WEERWAARDE
        If gbNietReageren Then Exit Sub
        ' This is the single point where data edits set the dirty flag. Every caller in this file
        ' passes (True, 0).
        lbDataGewijzigd = True

    End Sub
    ''' <summary>
    ''' With lbModus True, this enters room edit mode: it locks the other tabs and all menu and
    ''' toolbar items except the results entries, and records the tab. With False, it re-enables
    ''' everything and resets giTabAktueelRuimte to -1.
    ''' </summary>
    Public Sub SetControlsRuimteChange(ByVal lbModus As Boolean, ByVal liTabActive As Short)
        If gbNietReageren Then Exit Sub
        If gbMakeDataDump Then ToDump("SetControlsRuimteChange lbModus=" & lbModus.ToString)
        ' Leaving edit mode enables every tab, menu item and toolbar item without exception.
        If Not lbModus Then
            For pas As Short = 0 To TabConclusie.TabPages.Count - 1
                TabConclusie.TabPages(pas).Enabled = True
            Next
            giTabAktueelRuimte = -1
            For teller As Short = 0 To MenuStrip1.Items.Count - 1
                MenuStrip1.Items(teller).Enabled = True
            Next
            For teller As Short = 0 To ToolStrip1.Items.Count - 1
                ToolStrip1.Items(teller).Enabled = True
            Next

        Else
            ' The passed tab index is replaced by the tab actually selected.
            liTabActive = TabConclusie.SelectedIndex

            ' Only the other tabs are disabled here; the selected tab keeps its current state.
            ' TabPageRuimte is then forced enabled by name, so if another tab is selected, both
            ' that tab and the room tab stay enabled.
            For pas As Short = 0 To TabConclusie.TabPages.Count - 1
                If liTabActive <> pas Then
                    TabConclusie.TabPages(pas).Enabled = False
                End If
            Next
            TabConclusie.TabPages("TabPageRuimte").Enabled = True
            ' A value above -1 tells TabRuimteBronnen_SelectedIndexChanged that a tab is locked
            ' and which one to return to.
            giTabAktueelRuimte = liTabActive
            For teller As Short = 0 To MenuStrip1.Items.Count - 1
                ' The name match is exact and case-sensitive, so only the item named
                ' "mnResultaten" stays usable.
                If MenuStrip1.Items(teller).Name <> "mnResultaten" Then
                    MenuStrip1.Items(teller).Enabled = False
                End If
            Next
            For teller As Short = 0 To ToolStrip1.Items.Count - 1
                If ToolStrip1.Items(teller).Name <> "toolstripToonResultaten" Then
                    ToolStrip1.Items(teller).Enabled = False
                End If
            Next
        End If
        If gbMakeDataDump Then ToDump("SetControlsRuimteChange Trace A")
        ' Save and cancel are usable only in edit mode. The project tree is disabled then, so the
        ' user cannot navigate away in the middle of an edit.
        btnOpslaan.Enabled = lbModus
        btnCancel.Enabled = lbModus
        treeProject.Enabled = Not lbModus
    End Sub
    ''' <summary>
    ''' Same switch as the room version, but for the sources tab. It also explicitly enables the
    ''' selected tab and forces TabPageBronnen enabled. Both modes share giTabAktueelRuimte.
    ''' </summary>
    Public Sub SetControlsBronChange(ByVal lbModus As Boolean, ByVal liTabActive As Short)
        If gbNietReageren Then Exit Sub
        If gbMakeDataDump Then ToDump("SetControlsBronChange lbModus=" & lbModus.ToString)
        If Not lbModus Then
            For pas As Short = 0 To TabConclusie.TabPages.Count - 1
                TabConclusie.TabPages(pas).Enabled = True
            Next
            ' The same -1 reset as in room mode, since both modes use the one variable.
            giTabAktueelRuimte = -1
            For teller As Short = 0 To MenuStrip1.Items.Count - 1
                MenuStrip1.Items(teller).Enabled = True
            Next
            For teller As Short = 0 To ToolStrip1.Items.Count - 1
                ToolStrip1.Items(teller).Enabled = True
            Next

        Else
            ' The argument is replaced by the selected index here as well; callers pass 2 but it
            ' is not used.
            liTabActive = TabConclusie.SelectedIndex

            For pas As Short = 0 To TabConclusie.TabPages.Count - 1
                If liTabActive <> pas Then
                    TabConclusie.TabPages(pas).Enabled = False
                Else
                    TabConclusie.TabPages(pas).Enabled = True
                End If
            Next
            TabConclusie.TabPages("TabPageBronnen").Enabled = True
            giTabAktueelRuimte = liTabActive
            For teller As Short = 0 To MenuStrip1.Items.Count - 1
                If MenuStrip1.Items(teller).Name <> "mnResultaten" Then
                    MenuStrip1.Items(teller).Enabled = False
                End If
            Next
            For teller As Short = 0 To ToolStrip1.Items.Count - 1
                If ToolStrip1.Items(teller).Name <> "toolstripToonResultaten" Then
                    ToolStrip1.Items(teller).Enabled = False
                End If
            Next
        End If
        If gbMakeDataDump Then ToDump("SetControlsBronChange Trace A")
        btnOpslaan.Enabled = lbModus
        btnCancel.Enabled = lbModus
        treeProject.Enabled = Not lbModus
    End Sub

    ''' <summary>
    ''' Runs on every tab change, including the ones this handler causes itself when it forces the
    ''' selection back.
    ''' </summary>
    Private Sub TabRuimteBronnen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabConclusie.SelectedIndexChanged
        Dim lbNogDoorgaan As Boolean = True
        Try

            ' Because And evaluates both sides, a SelectedIndex of -1 makes the indexer throw, and
            ' the Catch leaves the handler without doing anything.
            If giTabAktueelRuimte > -1 And Not TabConclusie.TabPages(TabConclusie.SelectedIndex).Enabled Then lbNogDoorgaan = False
        Catch ex As Exception
            Exit Sub
        End Try

        If Not lbNogDoorgaan Then
            'geen toestemming om tab te wijzigen: Terugzetten op actieve tab.
            gbNietReageren = True
            Try
                ' The Try swallows a failure if the stored index no longer matches an existing
                ' page.
                If giTabAktueelRuimte > -1 Then
                    TabConclusie.SelectedTab = TabConclusie.TabPages(giTabAktueelRuimte)
                End If
            Catch ex As Exception
            End Try
            gbNietReageren = False
        Else
            ' Only two tabs are linked to the project tree. The Find call searches all levels for
            ' the node key, selects the first match and scrolls it into view; any other tab leaves
            ' the tree as it is.
            Dim lsNaam As String = TabConclusie.SelectedTab.Name
            Dim tvNode() As TreeNode
            Try
                If lsNaam = TabpageAlgemeenConclusie.Name Then
                    tvNode = treeProject.Nodes.Find("N5T1", True)
                    ' The colon puts both statements under the single-line If, so EnsureVisible
                    ' runs only when a node was found.
                    If tvNode.Length > 0 Then treeProject.SelectedNode = tvNode(0) : tvNode(0).EnsureVisible()
                ElseIf lsNaam = tabpageUitsluitingenEnBeperkingen.Name Then
                    tvNode = treeProject.Nodes.Find("N5T5", True)

                    If tvNode.Length > 0 Then treeProject.SelectedNode = tvNode(0) : tvNode(0).EnsureVisible()
                End If
            Catch ex As Exception
            End Try
        End If

        ' Keeps the photo button 150 pixels left of the tab control's right edge; a width of 900
        ' gives Left 750. This also runs after a forced return to the locked tab.
        If TabConclusie.SelectedTab Is TabPageRuimte Then
            btnRuimteSelectFoto.Left = TabConclusie.Width - 150
        End If

    End Sub

#End Region

#Region "Tabpagina 5 Algemeen -> Factuurgegevens"
    ''' <summary>
    ''' Laat enkel cijfers toe in deze tekstbox.
    ''' </summary>
    ''' <param name="e"> keypressevent
    ''' </param>
    Private Sub FactuurTextAlleenBedragen(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFactuurBTW.KeyPress, _
                                                                                                                                     txtFactuurTotaalPrijsExcl.KeyPress, _
                                                                                                                                     txtFactuurTotaalPrijsIncl.KeyPress
        ' Enter is blocked in all three boxes before the per-box check below.
        If e.KeyChar = vbCr Then 'Geen enters toelaten
            e.Handled = True
        End If

        Dim tekstbox As TextBox = CType(sender, TextBox)

        ' Every key press in the VAT box is swallowed, so the user cannot type in it; its KeyUp
        ' and TextChanged events still fire.
        If tekstbox.Name = txtFactuurBTW.Name Then
            e.Handled = True
        ElseIf tekstbox.Name = txtFactuurTotaalPrijsExcl.Name Then
            ' Both price boxes pass identical arguments and their own current text, so
            ' ValideerGetalVeld judges each key against what is already in that box.
            ValideerGetalVeld(e, True, 1, False, txtFactuurTotaalPrijsExcl.Text)
        ElseIf tekstbox.Name = txtFactuurTotaalPrijsIncl.Name Then
            ValideerGetalVeld(e, True, 1, False, txtFactuurTotaalPrijsIncl.Text)
        End If
    End Sub

    ''' <summary>
    ''' Bereken BTW-bedrag of BEDRAG B.T.W .
    ''' </summary>
    ''' <param name="e"> KeyEventArgs keys
    ''' </param>
    Private Sub txtFactuurTotaalPrijzen_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFactuurTotaalPrijsExcl.KeyUp, _
                                                                                                                            txtFactuurBTW.KeyUp

        Dim tekstbox As TextBox = CType(sender, TextBox)

        ' Only the excluding-price box triggers a recalculation, with the "TXT7" key. A key
        ' released in the VAT box changes nothing here.
        If tekstbox.Name = txtFactuurTotaalPrijsExcl.Name Then
            ' Runs after every released key, including navigation keys, so the amounts follow each
            ' keystroke.
            BerekenFactuurBedragen("TXT7")

        ElseIf tekstbox.Name = txtFactuurBTW.Name Then

        End If


    End Sub


#End Region

#Region "Tabpagina 5 Algemeen -> Opdrachtgever-en-eigenaar-gegevens"
    Private Sub OpdrachtgeverEigenaarFactuurTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOpdrachtgeverKlantnummer.TextChanged, _
                                             txtOpdrachtgeverNaam.TextChanged, _
                                             txtOpdrachtgeverAdres.TextChanged, _
                                             txtOpdrachtgeverEmail.TextChanged, _
                                             txtOpdrachtgeverTelefoon.TextChanged, _
                                             txtOpdrachtgeverContactpersoonTitel.TextChanged, _
                                             txtOpdrachtgeverContactpersoonVoorletters.TextChanged, _
                                             txtOpdrachtgeverContactpersoonAchternaam.TextChanged, _
                                             txtOpdrachtgeverPlaats.TextChanged, _
                                             txtEigenaarNaam.TextChanged, _
                                             txtEigenaarAdres.TextChanged, _
                                             txtEigenaarPostcode.TextChanged, _
                                             txtEigenaarPlaats.TextChanged, _
                                             txtEigenaarTelefoon.TextChanged, _
                                             txtEigenaarEmail.TextChanged, _
                                             txtFactuurNummer.TextChanged, _
                                             txtFactuurNaam.TextChanged, _
                                             txtFactuurAdres.TextChanged, _
                                             txtFactuurPostcodePlaats.TextChanged, _
                                             txtFactuurContactpersoonTitel.TextChanged, _
                                             txtFactuurContactpersoonVoorletters.TextChanged, _
                                             txtFactuurContactpersoonAchternaam.TextChanged, _
                                             txtFactuurTotaalPrijsExcl.TextChanged, _
                                             txtFactuurTotaalPrijsIncl.TextChanged, _
                                             txtFactuurBTW.TextChanged, _
                                             txtFactuurReferentie.TextChanged, _
                                             txtFactuurDebiteurnummer.TextChanged, _
                                             tstrpCmbFase.TextChanged
        ' Also fires when code fills these fields, for example after a KIS selection, unless
        ' gbNietReageren is raised.
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub txtOpdrachtgeverNaam_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles txtOpdrachtgeverNaam.Paint

    End Sub
    ''' <summary>
    ''' Bij verlaten register algemeen, de registers organisatie en algemeen aanpassen.
    ''' </summary>
    Private Sub txtOpdrachtgeverNaam_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOpdrachtgeverNaam.LostFocus
        ' Leaving the field is ignored while controls are being filled programmatically.
        If gbNietReageren Then Exit Sub
        ' The global keeps the last name seen on leaving the field, so ShowHide.SetControls runs
        ' only when the name actually changed since then.
        If gsOpdrachtgever <> txtOpdrachtgeverNaam.Text Then
            gsOpdrachtgever = txtOpdrachtgeverNaam.Text
            Call ShowHide.SetControls("CONDITIONAL")
        End If
    End Sub
#End Region


    Private Sub tabpageLocatiegegevens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpageNAWGegevens.Click

    End Sub

    Private Sub OpslaanEnDoorgaanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpslaanEnDoorgaanToolStripMenuItem.Click, tstrpMnSave.Click
        ' Uses the same validate-and-save step as save-and-close, but the form stays open whether
        ' or not it succeeds.
        If Not ProjectValideerEnSlaOp("OPSLAANDOORGAAN") Then Exit Sub

    End Sub

#Region "Tabpagina 32 Ruimte -> Bron"

    Private Sub cmbBron_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbBronConditieOppervlakte.KeyPress, _
                                                                                                                    cmbBronSoortAsbest.KeyPress
    End Sub

    Private Sub txtDatumInspectie_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatumInspectie.TextChanged


    End Sub


    Private Sub Inspectie_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub optBronChecked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Enters source edit mode, as the checkbox handlers below do; the 2 is overwritten inside
        ' by the selected index.
        SetControlsBronChange(True, 2)

    End Sub

    ''' <summary>
    ''' Wanneer er een andere Aanvullende rubriek wordt geselecteerd wordt de tekstinhoud aangepast naar deze rubriek
    ''' </summary>
    Private Sub lstAanvullendeRubrieken_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAanvullendeRubrieken.SelectedIndexChanged
        ' Raised so that filling txtAanvullendeRubrieken below does not mark the project as
        ' changed through its TextChanged handler.
        gbNietReageren = True

        Dim lsNaam As String = lstAanvullendeRubrieken.SelectedItem.ToString
        ' Cleared first, so a section with no stored value shows empty.
        txtAanvullendeRubrieken.Text = ""
        If giAanvullenderubrieken > 0 Then
            ' The arrays are 1-based and slot 0 is not used. Names match case-insensitively and
            ' the first match wins; a stored "a@@b" is shown as two lines.
            For teller As Integer = 1 To giAanvullenderubrieken
                If gsAanvullendeRubriek(teller).ToLower = lsNaam.ToLower Then
                    txtAanvullendeRubrieken.Text = gsAanvullendeRubriekWaarde(teller).Replace("@@", vbCrLf)
                    Exit For
                End If
            Next
        End If
        ' The label remembers which section the text belongs to. LostFocus writes back under this
        ' name, not under whatever is selected at that moment.
        lblAanvullenderubriekLast.Text = lsNaam
        txtAanvullendeRubrieken.Enabled = True
        gbNietReageren = False

    End Sub
    ''' <summary>
    ''' Soms opmaakgerelateerde tekens (Op? KUN niet gedefinieerd)
    ''' </summary>
    Private Sub txtAanvullendeRubrieken_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAanvullendeRubrieken.KeyPress

        ' Both characters are swallowed, so they can never be typed into section text.
        If e.KeyChar = Chr(124) Or e.KeyChar = Chr(35) Then e.Handled = True
    End Sub
    Private Sub txtAanvullendeRubrieken_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAanvullendeRubrieken.LostFocus
        Dim lsNaam As String = lstAanvullendeRubrieken.SelectedItem.ToString
        ' A save needs a known section and non-blank text. Blanking the text of an existing
        ' section leaves its stored value unchanged.
        If lblAanvullenderubriekLast.Text <> "" And txtAanvullendeRubrieken.Text.Trim <> "" Then
            'Find if already exist.
            Dim lbOverwrite As Boolean = True
            ' An existing section with the same name, compared case-insensitively, is updated in
            ' place and no entry is appended.
            If giAanvullenderubrieken > 0 Then
                For teller As Integer = 1 To giAanvullenderubrieken
                    If gsAanvullendeRubriek(teller).ToLower = lblAanvullenderubriekLast.Text.ToLower Then
                        ' The text is trimmed and its line breaks are encoded, so "a", a line
                        ' break, "b" is stored as "a@@b".
                        gsAanvullendeRubriekWaarde(teller) = txtAanvullendeRubrieken.Text.Trim.Replace(vbCrLf, "@@")
                        lbOverwrite = False
                        Exit For
                    End If
                Next
            End If
            ' An unknown name is appended as a new entry. Only this path sets lbDataGewijzigd
            ' itself; in-place updates rely on the TextChanged handler having already set it.
            If lbOverwrite Then
                giAanvullenderubrieken += 1
                ' Growing both arrays to the new count keeps them parallel and 1-based: with 3
                ' entries they span 0..3, and they grow to 0..4 for the fourth.
                ReDim Preserve gsAanvullendeRubriek(giAanvullenderubrieken)
                ReDim Preserve gsAanvullendeRubriekWaarde(giAanvullenderubrieken)
                gsAanvullendeRubriek(giAanvullenderubrieken) = lblAanvullenderubriekLast.Text
                gsAanvullendeRubriekWaarde(giAanvullenderubrieken) = txtAanvullendeRubrieken.Text.Trim.Replace(vbCrLf, "@@")
                lbDataGewijzigd = True
            End If
        End If
    End Sub
    Private Sub txtAanvullendeRubrieken_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAanvullendeRubrieken.TextChanged
        ' The guard skips the load done in lstAanvullendeRubrieken_SelectedIndexChanged, so only
        ' typing by the user marks a change.
        If Not gbNietReageren Then SetControlsProjectChange(True, 0)
    End Sub
    Private Sub optLocatieGebruik_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLocatieInGebruik.CheckedChanged, optLocatieNietInGebruik.CheckedChanged, _
     optOpdrachtDestructiefWerkToegestaanJa.CheckedChanged, optOpdrachtDestructiefWerkToegestaanNee.CheckedChanged, optDestructiefWerkUitgevoerdJa.CheckedChanged, optDestructiefWerkUitgevoerdNee.CheckedChanged, _
     opt0OnderzoekAdviesJa.CheckedChanged, opt0OnderzoekAdviesNee.CheckedChanged, optBOnderzoekAdviesJa.CheckedChanged, optBOnderzoekAdviesNee.CheckedChanged, _
     optToplaagInspectieJa.CheckedChanged, optToplaagInspectieNee.CheckedChanged, optVooronderzoekVoldoetJa.CheckedChanged, optVooronderzoekVoldoetNee.CheckedChanged, _
     optGevaarlijkeSituatiesJa.CheckedChanged, optGevaarlijkeSituatiesNee.CheckedChanged, optAanvullendLuchtonderzoekJa.CheckedChanged, optAanvullendLuchtonderzoekNee.CheckedChanged
        ' Each radio button in a pair raises CheckedChanged when it turns on or off, so one click
        ' can call this twice. It only sets the flag, so the repeat has no effect.
        SetControlsProjectChange(True, 0)
    End Sub
    Private Sub tstrpCmbFase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpCmbFase.SelectedIndexChanged
        SetControlsProjectChange(True, 0)
    End Sub
    Private Sub chkBronInspecteerbaarAdviesTypeA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBronInspecteerbaarAdviesTypeA.CheckedChanged
        ' Checking the type A advice box puts the form into source edit mode.
        SetControlsBronChange(True, 2)
    End Sub

    Private Sub chkBronMeerAsbestVemoedAdviesTypeB_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTypeBAdviesAanvullendOnderzoek.CheckStateChanged
        ' Uses CheckStateChanged, which also fires for the indeterminate state, to enter source
        ' edit mode.
        SetControlsBronChange(True, 2)
    End Sub
    Private Sub tabBronnenSub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabBronnenSub.SelectedIndexChanged
        ' The flag is raised while focus is moved, so handlers that check it ignore the resulting
        ' events.
        gbNietReageren = True
        ' Each combo box receives focus once, in this order, before focus settles on txtFocusBox.
        Me.cmbBronUitvoerendInspecteur.Focus()
        Me.cmbBronTypeAsbest.Focus()
        Me.cmbBronSoortAsbest.Focus()
        Me.cmbBronBereikbaarheid.Focus()
        Me.cmbBronBevestiging.Focus()
        Me.cmbBronOppervlakteStructuur.Focus()
        Me.cmbBronConditieOppervlakte.Focus()
        Me.txtFocusBox.Focus()
        ' After a sub-tab change the address page is scrolled back to its top-left corner.
        Me.tabpageBronPerAddress.AutoScrollPosition = New System.Drawing.Point(0, 0)
        gbNietReageren = False

    End Sub

#End Region

    Private Sub CheckInventarisatie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAangeleverdeDocumentKadKaart.CheckedChanged, _
                                                                            chkAangeleverdeDocumentPlattegrond.CheckedChanged, _
                                                                            chkAangeleverdeDocumentRapportages.CheckedChanged, _
                                                                            chkAangeleverdeDocumentFotos.CheckedChanged, _
                                                                            chkInterviewBewoners.CheckedChanged, _
                                                                            chkInterviewGebruiker.CheckedChanged, _
                                                                            chkInterviewAannemers.CheckedChanged, _
                                                                            chkInterviewTechnischeDienst.CheckedChanged, _
                                                                            chkInterviewOverige.CheckedChanged, _
                                                                            chkControleStukken.CheckedChanged
        ' Any change to these document or interview checkboxes marks the project as changed.
        SetControlsProjectChange(True, 0)
    End Sub

    Private Sub chkEerderUitgevoerd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEerderUitgevoerd.CheckedChanged
        SetControlsProjectChange(True, 0)
    End Sub
    Private Sub chkControleOverige_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkControleOverige.CheckedChanged
        ' The detail box is usable only while its checkbox is checked, and unchecking it disables
        ' the box again.
        SetControlsProjectChange(True, 0)
        Dim lbEnabled As Boolean = False
        If chkControleOverige.Checked Then lbEnabled = True
        txtControleOverige.Enabled = lbEnabled
    End Sub
    ''' <summary>
    ''' One handler serves five help buttons and picks the message by the sender's Name. The first
    ''' three show fixed texts; the last two look up a standard conclusion.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp1.Click, btnHelp2.Click, btnHelp3.Click, btnHelpConclusieStandaard.Click, btnHelpRuimteConclusieStandaard.Click
        Dim lsNaam As String = ""
        Dim lsGekozenConclusie As String
        Dim btnHelp As Button = CType(sender, Button)
        If btnHelp.Name = "btnHelp1" Then
            MsgBox("Deze termen worden ingevoegd op het meldingsformulier onder 'Object'. Voer korte termen voor dit onderwerp in, gescheiden door een enter.", MsgBoxStyle.Information, gsSoftwareNaam)
        ElseIf btnHelp.Name = "btnHelp2" Then
            MsgBox("Deze termen worden ingevoegd op het meldingsformulier onder 'Overig'. Voer korte termen voor dit onderwerp in, gescheiden door een enter.", MsgBoxStyle.Information, gsSoftwareNaam)
        ElseIf btnHelp.Name = "btnHelp3" Then
            MsgBox("Voeg mogelijk potentiele asbestverdachte toepassingen toe door deze per regel in te voeren gescheiden door een regelscheiding (Enter)", MsgBoxStyle.Information, gsSoftwareNaam)
        ElseIf btnHelp.Name = "btnHelpConclusieStandaard" Then
            ' With nothing selected, SelectedItem.ToString fails. Resume Next leaves lsNaam as "",
            ' and the handler exits at the next check.
            On Error Resume Next
            lsNaam = Trim(lstConclLoc.SelectedItem.ToString)
            On Error GoTo 0
            If lsNaam = "" Then Exit Sub
            lsGekozenConclusie = ""
            ' Standard conclusions 1 to NSCL are compared trimmed and case-insensitively. If
            ' nothing matches, the message shows TEKST(95) followed by empty quotes.
            For teller As Integer = 1 To NSCL
                If UCase(Trim(lsNaam)) = UCase(Trim(STDCONCLIST(teller))) Then
                    lsGekozenConclusie = STDCONCPARA(teller)
                    Exit For
                End If
            Next
            ' Trim applies only to the ends of the whole message; the line break between the two
            ' parts stays.
            MsgBox(Trim(TEKST(95) & vbCrLf & """" & lsGekozenConclusie & """"), MsgBoxStyle.Information, gsSoftwareNaam)
        ElseIf btnHelp.Name = "btnHelpRuimteConclusieStandaard" Then
            On Error Resume Next
            ' Same lookup as above, but for the room conclusion list, with the same exit when
            ' nothing is selected.
            lsNaam = Trim(txtRuimteConclusieStandaard.SelectedItem.ToString)
            On Error GoTo 0
            If lsNaam = "" Then Exit Sub
            lsGekozenConclusie = ""
            For teller As Integer = 1 To NSCL
                If UCase(Trim(lsNaam)) = UCase(Trim(STDCONCLIST(teller))) Then
                    lsGekozenConclusie = STDCONCPARA(teller)
                    Exit For
                End If
            Next
            MsgBox(Trim(TEKST(95) & vbCrLf & """" & lsGekozenConclusie & """"), MsgBoxStyle.Information, gsSoftwareNaam)
        End If
    End Sub
End Class
