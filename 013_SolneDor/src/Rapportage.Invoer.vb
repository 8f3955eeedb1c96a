' Handles the input controls of the Rapportage form: it saves the room, source or
' project-identification edits, fills date and inspector fields on double-click, filters
' keystrokes, marks data as changed, recalculates a risk label and decides on closing whether to
' save. Change handlers call SetControlsProjectChange, SetControlsRuimteChange or
' SetControlsBronChange with True, and btnOpslaan_Click calls them with False after a successful
' save. FormClosing refuses to close while btnOpslaan is still enabled. State is shared through
' lbDataGewijzigd, Opstarten.gbNietReageren and gsVragenOpslaan. gbNietReageren is set around tab
' selections made in code so that handlers which test it, such as RuimteGegevensChanged, ignore
' those events.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Printing
Imports PDF2ALXMLConversion

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves at most one of room or source, chosen by which TabConclusie page is enabled, and then
    ''' the project identification if that tab is selected. If a room or source save returns False,
    ''' the handler exits before the project part runs, so nothing else is saved in that click.
    ''' </summary>
    Private Sub btnOpslaan_Click(sender As System.Object, e As System.EventArgs) Handles btnOpslaan.Click
        ' Set only when a source save used up a pending gsShowBronForAddress request. After all
        ' saving is done, it moves the tree to node "N2T22".
        Dim bAddressChangeToDo As Boolean = False

        If TabConclusie.Visible Then
            If TabConclusie.TabPages("TabPageRuimte").Enabled Then
                Dim bChanged As Boolean = False
                ' bChanged is passed so SaveRuimtegegevens can report whether anything changed. On
                ' failure the page keeps its edit state because SetControlsRuimteChange(False,
                ' ...) is never reached.
                If SaveRuimtegegevens(lblRuimteTreeviewIndex.Text, bChanged) = False Then
                    Exit Sub
                End If
                SetControlsRuimteChange(False, -1)
                If Opstarten.gbComplex Then
                    If bChanged = True Then
                        ' In complex mode the address list is reloaded with "EDITBRONNAME" only
                        ' when the save reported a change, so an unchanged save does not trigger a
                        ' reload.
                        Call ComplexAddressesLoadFrom3RecordSub("EDITBRONNAME", -1)
                    End If
                End If
                lbDataGewijzigd = True
                ' Raising gbNietReageren while reselecting the tab keeps handlers that test it
                ' from treating the programmatic selection as a user edit. It is lowered straight
                ' afterwards.
                Opstarten.gbNietReageren = True
                TabConclusie.SelectedTab = TabPageRuimte
                Opstarten.gbNietReageren = False

            ElseIf TabConclusie.TabPages.Count > 2 Then
                If TabConclusie.TabPages("TabPageBronnen").Enabled Then
                    Dim bChanged As Boolean = False
                    Dim iAddressChangeField As Integer = -1
                    ' iAddressChangeField starts at -1 and is handed to SaveBrongegevens, which
                    ' can set it. The value chooses the reload mode below.
                    If SaveBrongegevens(lblBronTreeviewIndex.Text, bChanged, iAddressChangeField) = False Then
                        Exit Sub
                    End If
                    If Opstarten.gbComplex Then
                        ' For a newly added source, a field value of 2 selects "ADDNEWBRON". Any
                        ' other value, including the untouched -1, selects "ADDNEWBRON1" and
                        ' passes the field along. An existing source reloads only when bChanged is
                        ' True.
                        If Opstarten.lsNieuwToegevoegd = "1" Then
                            If iAddressChangeField = 2 Then
                                Call ComplexAddressesLoadFrom3RecordSub("ADDNEWBRON", -1)
                            Else
                                Call ComplexAddressesLoadFrom3RecordSub("ADDNEWBRON1", iAddressChangeField)
                            End If
                        Else
                            If bChanged = True Then
                                Call ComplexAddressesLoadFrom3RecordSub("EDITBRONNAME", -1)
                            End If
                        End If
                        ' The pending address request is cleared and its set flag reset to "0" on
                        ' every complex-mode source save, whether or not it was active. It can
                        ' therefore cause at most one tree jump.
                        If Opstarten.gsShowBronForAddress <> "" Then
                            bAddressChangeToDo = True
                        End If
                        Opstarten.gsShowBronForAddress = ""
                        Opstarten.gsShowBronForAddressSet = "0"
                    End If
                    SetControlsBronChange(False, -1)
                    lbDataGewijzigd = True
                    Opstarten.gbNietReageren = True
                    TabConclusie.SelectedTab = TabPageBronnen
                    Opstarten.gbNietReageren = False

                End If
            End If
        End If

        If tabProjectgegevens.Visible Then
            ' Only the identification tab is saved here. Edits on other project tabs are not
            ' stored by this button, and the result of SaveProjectgegevens is not checked.
            If tabProjectgegevens.SelectedTab Is tabpageProjectidentificatie Then
                SaveProjectgegevens()
                SetControlsProjectChange(False, -1)
                lbDataGewijzigd = True
            End If
        End If
        If bAddressChangeToDo = True Then
            ' Find with True searches all child levels, and the first match is selected. If no
            ' node is found, the selection stays as it is.
            Dim NodeObj() As TreeNode = treeProject.Nodes.Find("N2T22", True)
            If NodeObj.Length > 0 Then
                treeProject.SelectedNode = NodeObj(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the project, room and source photo buttons. The clicked button is passed
    ''' on, so the single routine can act for each of them.
    ''' </summary>
    Private Sub SelectFotoClick(sender As System.Object, e As System.EventArgs) Handles btnProjectSelectFoto.Click, btnRuimteSelectFoto.Click, btnBronSelectFoto.Click
        Dim bt As Button = CType(sender, Button)
        Dim sSourceFilePath As String
        Call FotosOnFlowpanel.SelectFotoAll(bt, sSourceFilePath)
    End Sub

    ''' <summary>
    ''' Fills a date field with today's date, except txtVervaldatumRapport, which gets today plus a
    ''' number of years from the ini file. For example, a setting of 5 gives the same day five years
    ''' on, and a negative setting falls back to 3.
    ''' </summary>
    Private Sub DatumVelden_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtVervaldatumRapport.DoubleClick, txtAutorisatie.DoubleClick, REPDATETXT.DoubleClick, STARTDATETXT.DoubleClick, txtRapportVersienummer.DoubleClick
        Dim t As TextBox = CType(sender, TextBox)
        Dim sDatum As String
        If t.Name = "txtVervaldatumRapport" Then
            Dim iVal As Integer = 3
            ' If the ini value cannot be read or converted, Resume Next skips the assignment and
            ' iVal keeps its default of 3. Error trapping then stays active for the rest of the
            ' procedure.
            On Error Resume Next
            iVal = Opstarten.IniFileAsbestIni.GetAppSetting("General", "AddYearsToVervalDatumRapport", "3")
            On Error Resume Next
            If iVal < 0 Then iVal = 3
            ' Under Option Strict Off the Date is converted to a String implicitly, so the text
            ' follows the current culture's date format.
            sDatum = Date.Today.AddYears(iVal)
        Else
            sDatum = Date.Today
        End If

        ' A field that already has text is overwritten only after the user confirms. Answering No
        ' leaves the text unchanged.
        If t.Text <> "" Then
            If MsgBox("Er is al een waarde aanwezig in dit veld! Wilt u doorgaan en deze waarde vervangen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Opstarten.gsSoftwareNaam) = vbNo Then
                Exit Sub
            End If
        End If
        t.Text = sDatum

    End Sub

    ''' <summary>
    ''' Builds a list of the distinct inspector names from gsObjectNaamInspecteur, which is walked
    ''' 1-based over giNrRecord1 records and giNrRecord2(record) sub-records. The sPipeString list
    ''' starts as "|" so that every name can be tested as "|name|".
    ''' </summary>
    Private Sub txtInspectieUitgevoerdDoor_DoubleClick(sender As Object, e As EventArgs) Handles txtInspectieUitgevoerdDoor.DoubleClick
        Dim sPipeString As String = "|"

        If giNrRecord1 > 0 Then
            Dim iRecord As Integer
            For iRecord = 1 To giNrRecord1
                If giNrRecord2(iRecord) > 0 Then
                    Dim iRecord2 As Integer
                    For iRecord2 = 1 To giNrRecord2(iRecord)
                        ' Nothing entries are written back into the shared array as empty strings,
                        ' so later readers see "" instead of Nothing.
                        If IsNothing(gsObjectNaamInspecteur(iRecord, iRecord2)) Then gsObjectNaamInspecteur(iRecord, iRecord2) = ""
                        Dim sInspecteur As String = gsObjectNaamInspecteur(iRecord, iRecord2)
                        If sInspecteur <> "" Then
                            ' Comma, semicolon and hash are all turned into pipes, so names
                            ' separated by any of them are split in the same way.
                            sInspecteur = sInspecteur.Replace(",", "|")
                            sInspecteur = sInspecteur.Replace(";", "|")
                            sInspecteur = sInspecteur.Replace("#", "|")
                            Dim i As Integer = 0
                            Dim sVal As String
                            Do
                                i += 1
                                sVal = GetField(sInspecteur, i)
                                ' The scan asks for field 1, 2, … and stops at the first empty
                                ' result.
                                If sVal = "" Then Exit Do
                                ' Duplicates are detected case-insensitively by lowercasing both
                                ' sides. For example, with "|A|B|" already collected, a later "b"
                                ' matches "|b|" and is skipped, while "C" is appended to give
                                ' "|A|B|C|".
                                If sPipeString.ToLower.IndexOf("|" & sVal.ToLower & "|") < 0 Then
                                    sPipeString = sPipeString & sVal.Trim & "|"
                                End If
                            Loop
                        End If

                    Next
                End If
            Next
        End If
        ' A value of just "|" means no name was found, and the field is then left untouched. The
        ' list is formatted by OpmaakPipe only when it holds at least one name.
        If sPipeString <> "" And sPipeString <> "|" Then
            sPipeString = OpmaakPipe(sPipeString)
            txtInspectieUitgevoerdDoor.Text = sPipeString
        End If
    End Sub

    Private Sub cmbAanleiding_GotFocus(sender As System.Object, e As System.EventArgs) Handles cmbAanleiding.GotFocus
    End Sub

    ''' <summary>
    ''' Shared keystroke filter for most project, room and report fields. Later checks only set
    ''' Handled to True, so a character blocked by an earlier rule stays blocked.
    ''' </summary>
    Private Sub TextboxKeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cmbOnderwerp.KeyPress, txtLocatiePlaats.KeyPress, txtLocatiePostcode.KeyPress, _
                                                         txtLocatieStreet.KeyPress, txtOpdrachtgeverEmail.KeyPress, txtOpdrachtgeverTelefoon.KeyPress, txtOpdrachtgeverContactpersoonTitel.KeyPress, _
                                                         txtEigenaarPlaats.KeyPress, txtEigenaarPostcode.KeyPress, txtOpdrachtgeverNaam.KeyPress, txtEigenaarNaam.KeyPress, _
                                                         txtDatumInspectie.KeyPress, cmbInspecteur.KeyPress, txtOnderwerpOpmerking.KeyPress, txtOpdrachtgeverPlaats.KeyPress, _
                                                         txtRed0Onderzoek.KeyPress, txtMotOnvol.KeyPress, txtAfwOnregelm.KeyPress, txtBouwgeschiedenis.KeyPress, txtLocatieOmschrijving.KeyPress, _
                                                         txtOpdrachtgeverAdres.KeyPress, txtOpdrachtgeverContactpersoonAchternaam.KeyPress, txtOpdrachtgeverContactpersoonVoorletters.KeyPress, _
                                                         txtEigenaarAdres.KeyPress, txtEigenaarEmail.KeyPress, txtEigenaarTelefoon.KeyPress, _
                                                         txtLocatieEmail.KeyPress, txtLocatieTelefoon.KeyPress, txtLocatieCalamiteiten.KeyPress, txtLocatieToegangsvoorwaarden.KeyPress, _
                                                         txtLocatieOverig.KeyPress, txtLocatieObject.KeyPress, tstrpCmbFase.KeyPress, _
                                                         txtMogelijkAanwezigeToepassingen.KeyPress, txtControleOverige.KeyPress, txtOmvangKort.KeyPress, txtKorteOmschrijvingProject.KeyPress, PROJOMSCHTXT.KeyPress, _
                                                         txtVervaldatumRapport.KeyPress, txtAutorisatie.KeyPress, REPDATETXT.KeyPress, STARTDATETXT.KeyPress, txtOrdernummer.KeyPress, _
                                                         txtOpdrachtgeverKlantnummer.KeyPress, txtFactuurDebiteurnummer.KeyPress, txtFactuurNummer.KeyPress, txtFactuurAdres.KeyPress, _
                                                         txtFactuurContactpersoonAchternaam.KeyPress, txtFactuurContactpersoonVoorletters.KeyPress, txtFactuurPostcodePlaats.KeyPress, _
                                                         txtFactuurContactpersoonTitel.KeyPress, txtFactuurNaam.KeyPress, _
                                                         txtRecenteSanering.KeyPress, txtToekomstigGebruik.KeyPress, txtDirectievoerder.KeyPress, _
                                                         txtAsbestinventarisatieDerdepartijAscertcode.KeyPress, txtAsbestinventarisatieDerdepartij.KeyPress, _
                                                         txtVrijgavelabo.KeyPress, txtAsbestverwijderingsbedrijf.KeyPress, _
                                                         txtProjectbegeleiding.KeyPress, txtConclLoc.KeyPress, txtToelBonderzoek.KeyPress, txtRuimteConclusieTekst.KeyPress, _
                                                         txtBronOmschrijving.KeyPress, txtBronNaam.KeyPress, cmbBronUitvoerendInspecteur.KeyPress, txtBronUitvoering.KeyPress, cmbAanleiding.KeyPress, txtBouwwerkOverige.KeyPress, _
                                                         txtOpdrachtomschrijving.KeyPress, txtAanvullendLuchtonderzoek.KeyPress, txtAdviesLangereTermijn.KeyPress, _
                                                         txtAdviesKorteTermijn.KeyPress, _
                                                         txtGevaarlijkeSituaties.KeyPress, txtAanvullendOnderzoek.KeyPress, _
                                                         cmbProjectZolder.KeyPress, txtBouwlagen.KeyPress, txtProjectFunctie.KeyPress, cmbProjectKelder.KeyPress, cmbProjectTechnischeRuimte.KeyPress, _
                                                         txtBouwjaar.KeyPress, cmbRapportStatus.KeyPress, txtRapportVersienummer.KeyPress, txtRapportReferentienummer.KeyPress, txtSamenvattingVooronderzoek.KeyPress, _
                                                         txtBeperkingen.KeyPress, txtLAVSZaaknummerProject.KeyPress, txtDestructiefWerkUitgevoerd.KeyPress, txtFactuurReferentie.KeyPress, cmbTweedeLezer.KeyPress, _
                                                         txtDoelvanhetOnderzoek.KeyPress, txtKeramischWol.KeyPress, txtConclusionSummary.KeyPress, txtInspectieUitgevoerdDoor.KeyPress, _
                                                         txtNumberAddition.KeyPress, txtNumberLetter.KeyPress, txtNumber.KeyPress, _
                                                         txtArboMiddelenVoldoenToel.KeyPress, txtWerkplanVoldoetToel.KeyPress, cmbTechVerantwoordelijke1.KeyPress, _
                                                         txtDoelRapportToelichting.KeyPress, txtVooronderzoekVoldoetToel.KeyPress, txtOmvangToelichting.KeyPress, txtComplexCode1.KeyPress, _
                                                         txtComplexPlace.KeyPress, txtComplexZip.KeyPress, txtComplexDescription.KeyPress, txtComplexAddressDescription.KeyPress, txtComplexName.KeyPress, _
                                                         txtOmvangNamelijk.KeyPress, txtRuimteVisueleWaarnemingen.KeyPress, txtLAVSActiveringscode.KeyPress, txtEigenvariabelen1Line.KeyPress, txtEigenvariabelenMulti.KeyPress, txtEindrapport.KeyPress


        ' Pipe and hash are refused as typed characters. ProjectGegevensChanged also strips them
        ' from text that arrives by other routes, such as pasting.
        If e.KeyChar = "|" Or e.KeyChar = "#" Then e.Handled = True
        ' For txtKeramischWol the carriage-return and line-feed characters are refused, so Enter
        ' cannot start a new line there.
        If sender.Name.ToLower = "txtKeramischWol".ToLower Then
            If e.KeyChar = vbCrLf Then e.Handled = True
            If e.KeyChar = vbCr Then e.Handled = True
            If e.KeyChar = vbLf Then e.Handled = True
        End If

        ' Any keypress in any of the listed controls enables txtLAVSZaaknummerProject.
        txtLAVSZaaknummerProject.Enabled = True

        ' Only the ASCII letters a–z and A–Z pass, plus control characters such as Backspace. A
        ' digit or an accented letter, for example, is refused.
        If sender.Name.ToLower = "txtNumberLetter".ToLower Then
            If Not Char.IsControl(e.KeyChar) Then
                If (Asc(e.KeyChar) < Asc("a")) Or (Asc(e.KeyChar) > Asc("z")) Then
                    If Asc(e.KeyChar) < Asc("A") Or Asc(e.KeyChar) > Asc("Z") Then
                        e.Handled = True
                    End If
                End If
            End If
        End If
        ' Only digits and control characters reach txtNumber.
        If sender.Name.ToLower = "txtNumber".ToLower Then
            If Not IsNumeric(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If

        End If
        ' Typed letters are uppercased before they reach the case number field. Under Option
        ' Strict Off, UCase's String result is narrowed back into KeyChar.
        If sender.name.tolower = "txtLAVSZaaknummerProject".ToLower Then
            e.KeyChar = UCase(e.KeyChar)
        End If
    End Sub

    ''' <summary>
    ''' Only characters that IsNumeric accepts, which are the digits, get through. Signs and
    ''' separators are refused.
    ''' </summary>
    Private Sub txtOppervlakteLocatie_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtOppervlakteLocatie.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtOppervlakteBebouwd_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtOppervlakteBebouwd.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Every typed character is swallowed. The text of this field arrives by code, such as the copy
    ''' from txtEindrapport in ProjectGegevensChanged.
    ''' </summary>
    Private Sub txtLAVSRapportdocument_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLAVSRapportdocument.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs for every listed project control on any text change, and flags the project part as
    ''' edited through SetControlsProjectChange(True, 0). Unlike RuimteGegevensChanged, it does not
    ''' test gbNietReageren.
    ''' </summary>
    Private Sub ProjectGegevensChanged(sender As System.Object, e As System.EventArgs) Handles cmbOnderwerp.TextChanged, txtLocatiePlaats.TextChanged, _
                                                                                        txtLocatiePostcode.TextChanged, txtLocatieStreet.TextChanged, _
                                                                                        txtDatumInspectie.TextChanged, cmbInspecteur.TextChanged, txtOnderwerpOpmerking.TextChanged, _
                                                                                        txtRed0Onderzoek.TextChanged, txtMotOnvol.TextChanged, txtAfwOnregelm.TextChanged, _
                                                                                        txtBouwgeschiedenis.TextChanged, _
                             txtLocatieOmschrijving.TextChanged, txtLocatieEmail.TextChanged, txtLocatieTelefoon.TextChanged, txtLocatieCalamiteiten.TextChanged, txtLocatieToegangsvoorwaarden.TextChanged, txtLocatieOverig.TextChanged, _
                             txtLocatieObject.TextChanged, txtMogelijkAanwezigeToepassingen.TextChanged, _
                             txtControleOverige.TextChanged, cmbRisicobeoordeling.TextChanged, _
                         txtOmvangKort.TextChanged, PROJOMSCHTXT.TextChanged, _
                             txtOppervlakteBebouwd.TextChanged, txtOppervlakteLocatie.TextChanged, txtCoordY.TextChanged, txtCoordX.TextChanged, txtGemeente.TextChanged, _
                             txtRecenteSanering.TextChanged, txtToekomstigGebruik.TextChanged, txtDirectievoerder.TextChanged, txtAsbestinventarisatieDerdepartijAscertcode.TextChanged, txtAsbestinventarisatieDerdepartij.TextChanged, txtVrijgavelabo.TextChanged, txtAsbestverwijderingsbedrijf.TextChanged, _
                             txtProjectbegeleiding.TextChanged, txtConclLoc.TextChanged, txtToelBonderzoek.TextChanged, _
                             txtRuimteConclusieTekst.TextChanged, cmbAanleiding.TextChanged, _
                             txtBouwwerkOverige.TextChanged, txtOpdrachtomschrijving.TextChanged, txtAanvullendLuchtonderzoek.TextChanged, txtAdviesLangereTermijn.TextChanged, txtAdviesKorteTermijn.TextChanged, _
                             txtGevaarlijkeSituaties.TextChanged, txtAanvullendOnderzoek.TextChanged, _
                             txtBouwlagen.TextChanged, txtProjectFunctie.TextChanged, txtBouwjaar.TextChanged, txtKadastraleGegevens.TextChanged, txtGebruikers.TextChanged, _
                             txtSamenvattingVooronderzoek.TextChanged, txtBeperkingen.TextChanged, txtComplexcode.TextChanged, txtLAVSZaaknummerProject.TextChanged, txtLAVSRapportdocument.TextChanged, _
                             txtDestructiefWerkUitgevoerd.TextChanged, _
                             txtDoelvanhetOnderzoek.TextChanged, txtKeramischWol.TextChanged, txtConclusionSummary.TextChanged, _
                             txtNumberAddition.TextChanged, txtNumberLetter.TextChanged, txtNumber.TextChanged, _
                             txtDoelRapportToelichting.TextChanged, txtVooronderzoekVoldoetToel.TextChanged, txtOmvangToelichting.TextChanged, txtOmvangNamelijk.TextChanged, txtRuimteVisueleWaarnemingen.TextChanged, _
                             txtGebruikersAdres.TextChanged, txtGebruikersPlaats.TextChanged, txtGebruikersPostcode.TextChanged, txtEerderUitgevoerdOnderzoekSamenvatting.TextChanged, _
                             txtEindrapport.TextChanged, txtLAVSActiveringscode.TextChanged
        SetControlsProjectChange(True, 0)
        ' For ComboBox senders the cast to TextBox fails, and Resume Next skips the assignment, so
        ' t stays Nothing and the TextBox-only checks are bypassed.
        On Error Resume Next
        Dim t As TextBox = CType(sender, TextBox)
        If Not IsNothing(t) Then
            If t.Name = "txtEerderOnderzoekDoor" Or t.Name = "txtEerderOnderzoekSCA" Or t.Name = "txtEerderOnderzoekDIA" Or t.Name = "txtEerderOnderzoekIDDia" _
                Or t.Name = "txtEerderOnderzoekRapportnummer" Or t.Name = "txtEerderOnderzoekVrijgave" Or t.Name = "txtEerderOnderzoekToelichting" Then
                chkEerderUitgevoerd.Checked = True
            End If
            ' txtEindrapport and txtLAVSRapportdocument fill each other only while the other one
            ' is empty. Setting the other field re-enters this handler, but it copies nothing back
            ' because the source is no longer empty. Once both are filled, they are edited
            ' independently.
            If t.Name = "txtEindrapport" Then
                If txtEindrapport.Text <> "" Then
                    If txtLAVSRapportdocument.Text = "" Then
                        txtLAVSRapportdocument.Text = txtEindrapport.Text
                    End If
                End If
            ElseIf t.Name = "txtLAVSRapportdocument" Then
                If txtLAVSRapportdocument.Text <> "" Then
                    If txtEindrapport.Text = "" Then
                        txtEindrapport.Text = txtLAVSRapportdocument.Text
                    End If
                End If
            End If
        End If
        On Error Resume Next
        ' The second cast fails in the same way for ComboBoxes, which sends them to the Else
        ' branch. There the pipe and hash stripping is done on the ComboBox.
        Dim tb As TextBox = CType(sender, TextBox)
        If Not IsNothing(tb) Then
            ' Underscores are removed from the complex code. Setting Text moves the caret, so it
            ' is put back at the end. The reassignment raises TextChanged again, but that second
            ' pass finds nothing to strip.
            If tb.Name.ToLower = "txtcomplexcode" Then
                If tb.Text.IndexOf("_") > -1 Then
                    tb.Text = tb.Text.Replace("_", "")
                    tb.SelectionStart = tb.Text.Length
                End If
            End If
            ' Strips pipe and hash from pasted or code-set text, which the KeyPress filter cannot
            ' catch. The caret is restored to the end in the same way.
            If tb.Text.IndexOf("|") > -1 Or tb.Text.IndexOf("#") > -1 Then
                tb.Text = tb.Text.Replace("|", "")
                tb.Text = tb.Text.Replace("#", "")
                tb.SelectionStart = tb.Text.Length
            End If
        Else
            Dim cmb As ComboBox = CType(sender, ComboBox)
            If Not IsNothing(cmb) Then
                If cmb.Text.IndexOf("|") > -1 Or cmb.Text.IndexOf("#") > -1 Then
                    cmb.Text = cmb.Text.Replace("|", "")
                    cmb.Text = cmb.Text.Replace("#", "")
                    cmb.SelectionStart = cmb.Text.Length
                End If
            End If

        End If

        ' The LAVS menu is first disabled on every change and re-enabled only for a case number of
        ' exactly 22 characters that starts with "INVENTARISATIE-" in any case. That prefix is 15
        ' characters long, so exactly 7 must follow it.
        If sender.name.ToString.ToLower = "txtLAVSZaaknummerProject".ToLower Then
            mnLAVSMain.Enabled = False

            If txtLAVSZaaknummerProject.Text <> "" Then
                If txtLAVSZaaknummerProject.Text.Length = 22 Then
                    If txtLAVSZaaknummerProject.Text.ToUpper.StartsWith("INVENTARISATIE-") Then
                        mnLAVSMain.Enabled = True
                        mnLAVSAccepteren.Enabled = True
                        mnLAVSExport.Enabled = True
                        mnLAVSSluiten.Enabled = True
                    End If
                End If
            End If
        End If
        ' Turns off the Resume Next trapping that was set above.
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Double-clicking the standard-conclusion list clears every selected entry.
    ''' </summary>
    Private Sub STDCONCLST_DoubleClick(sender As Object, e As System.EventArgs) Handles txtRuimteConclusieStandaard.DoubleClick
        txtRuimteConclusieStandaard.SelectedIndices.Clear()
    End Sub

    ''' <summary>
    ''' Marks the room data as edited unless gbNietReageren is set, so room data loaded or
    ''' reselected in code does not count as a change.
    ''' </summary>
    Private Sub RuimteGegevensChanged(sender As System.Object, e As System.EventArgs) Handles txtRuimteConclusieStandaard.SelectedIndexChanged, txtRuimteConclusieTekst.TextChanged, txtRuimteVisueleWaarnemingen.TextChanged
        If Opstarten.gbNietReageren Then Exit Sub
        lbDataGewijzigd = True
        SetControlsRuimteChange(True, 1)
    End Sub

    ''' <summary>
    ''' Unlike DatumVelden_DoubleClick, this overwrites the field with today's date without asking.
    ''' </summary>
    Private Sub txtBronUitvoering_DoubleClick(sender As Object, e As EventArgs)
        txtBronUitvoering.Text = Date.Today
    End Sub

    ''' <summary>
    ''' Keystroke filter for the source fields. The early Exit Sub lines make the combo-box rules
    ''' below final for those controls.
    ''' </summary>
    Private Sub txtBron_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSaneringsurgentieTekst.KeyPress, cmbSaneringsurgentie.KeyPress, _
                                                             txtRisicoklasseToelichting.KeyPress, txtOpmerkingen.KeyPress, txtBeschrijving.KeyPress, cmbBronVerwijdermethode.KeyPress, _
                                                             cmbAanpakVervolg.KeyPress, cmbBronHoevNumEenheid.KeyPress, txtBronHoevNumHoeveelheid.KeyPress, txtBronHoevNumAantal.KeyPress, _
                                                             cmbBronTypeAsbest.KeyPress, txtBronAfTeBakenenGebied.KeyPress, cmbBronHoeveelheidMethode.KeyPress, cmbBronConditieOppervlakte.KeyPress, _
                                                             cmbBronOppervlakteStructuur.KeyPress, cmbBronBereikbaarheid.KeyPress, cmbBronBevestiging.KeyPress, cmbBronRisicoklasse2.KeyPress, _
                                                             cmbBronVerwijdermethode2.KeyPress, cmbBronRisicoklasse.KeyPress

        If e.KeyChar = "|" Or e.KeyChar = "#" Then e.Handled = True
        ' cmbBronHoeveelheidMethode refuses all typing, so its value can only come from a list
        ' choice or from code.
        If sender.Name.ToLower = "cmbBronHoeveelheidMethode".ToLower Then e.Handled = True : Exit Sub
        ' The risk-class combos accept only Backspace. Every other key is swallowed, so text can
        ' be removed but not typed.
        If sender.Name.ToLower = "cmbBronRisicoKlasse".ToLower Or sender.Name.ToLower = "cmbBronRisicoKlasse2".ToLower Then
            If e.KeyChar = Chr(Keys.Back) Then
            Else : e.Handled = True
                Exit Sub
            End If
        End If
        If sender.Name.ToLower = "txtruimteaantalruimtes" Or sender.Name.ToLower = "txtbronhoevnumaantal" Then
            ' Only digits and control characters reach txtBronHoevNumAantal.
            If Not IsNumeric(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
        End If

        ' The quantity field accepts digits, control characters and one decimal character held in
        ' gsRALVORIAAlgemeen.CHIDigit. That character is refused at caret position 0 and when the
        ' text already holds it after the first position. For example, after "12" it is accepted,
        ' and a second one is refused because IndexOf returns 2.
        If sender.Name.ToLower = "txtbronhoevnumhoeveelheid" Then
            If Not IsNumeric(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
                Dim bAllow As Boolean = False
                If CStr(e.KeyChar) = gsRALVORIAAlgemeen.CHIDigit Then
                    bAllow = True
                    If txtBronHoevNumHoeveelheid.SelectionStart = 0 Then bAllow = False

                    If txtBronHoevNumHoeveelheid.Text.IndexOf(gsRALVORIAAlgemeen.CHIDigit) > 0 Then bAllow = False
                End If

                If Not bAllow Then e.Handled = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Strips pipe and hash from the changed source control, recalculates the risk label when
    ''' needed, and always flags the source part as edited, even while gbNietReageren is set.
    ''' </summary>
    Private Sub GegevensChanged(sender As System.Object, e As System.EventArgs) Handles txtSaneringsurgentieTekst.TextChanged, cmbSaneringsurgentie.TextChanged, _
                                                                                        txtRisicoklasseToelichting.TextChanged, txtOpmerkingen.TextChanged, txtBeschrijving.TextChanged, _
                                                                                        cmbBronVerwijdermethode.TextChanged, cmbAanpakVervolg.TextChanged, cmbBronHoevNumEenheid.TextChanged, _
                                                                                        txtBronHoevNumHoeveelheid.TextChanged, txtBronHoevNumAantal.TextChanged, cmbBronTypeAsbest.TextChanged, _
                                                                                        txtBronAfTeBakenenGebied.TextChanged, cmbBronHoeveelheidMethode.TextChanged, cmbBronConditieOppervlakte.TextChanged, _
                                                                                        cmbBronOppervlakteStructuur.TextChanged, cmbBronBereikbaarheid.TextChanged, cmbBronBevestiging.TextChanged, _
                                                                                        cmbBronRisicoklasse2.TextChanged, cmbBronVerwijdermethode2.TextChanged, cmbBronRisicoklasse.TextChanged


        Call gsRALVORIAGeneral.CheckPipeAndHashInText(sender)

        If Not Opstarten.gbNietReageren Then
            If gsFlagRisicobeoordelingBRL = "1" Then
                ' The condition is true only for senders named cmbBronTypeAsbest,
                ' cmbBronSoortAsbest, cmbBronConditieOppervlakte or cmbBronOppervlakteStructuur.
                ' Changes to other source fields skip the recalculation.
                If Not (sender.name.ToString.ToLower <> "cmbBronTypeAsbest".ToLower AndAlso sender.name.ToString.ToLower <> "cmbBronSoortAsbest".ToLower _
                AndAlso sender.name.ToString.ToLower <> "cmbBronConditieOppervlakte".ToLower) _
                OrElse (sender.name.ToString.ToLower = "cmbBronOppervlakteStructuur".ToLower) Then
                    Dim rgbColor As Color = Color.Black
                    Dim bTotaalGewijzigd As Boolean = False
                    Dim sVal As String
                    Dim sTypeAsbestFile As String = "TypeAsbest.DAT"
                    Dim sSoortAsbestFile As String = "SoortAsbest.dat"
                    Dim sOppervlakteStructuurFile As String = "OppervlakteStructuur.dat"
                    Dim sOppervlakteConditieFile As String = "OppervlakteConditie.dat"
                    ' The four table files default to fixed names. When an investigation plan is
                    ' selected, each name is replaced by the plan's file only if that file exists
                    ' in gsDirConfigCentraal. For example, a plan file that is missing there
                    ' leaves "TypeAsbest.DAT" in use.
                    If giInvestigationPlanSelected > -1 Then
                        sVal = gsInvestigationPlan(giInvestigationPlanSelected).TypeAsbestFile
                        If System.IO.File.Exists(gsDirConfigCentraal & sVal) Then sTypeAsbestFile = sVal
                        sVal = gsInvestigationPlan(giInvestigationPlanSelected).SoortAsbestFile
                        If System.IO.File.Exists(gsDirConfigCentraal & sVal) Then sSoortAsbestFile = sVal
                        sVal = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteStructuurFile
                        If System.IO.File.Exists(gsDirConfigCentraal & sVal) Then sOppervlakteStructuurFile = sVal
                        sVal = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteConditieFile
                        If System.IO.File.Exists(gsDirConfigCentraal & sVal) Then sOppervlakteConditieFile = sVal
                    End If
                    ' The label text comes back as the result. rgbColor and bTotaalGewijzigd are
                    ' read straight afterwards, so the call is expected to set them through its
                    ' arguments.
                    lblRisicobeoordelingBRL.Text = gsRALVORIAAsbestos.StelRisicoklasseIn("", rgbColor, bTotaalGewijzigd, gsFlagRisicobeoordelingBRL, IniFileShowHideRapportage, cmbBronTypeAsbest.Text, cmbBronSoortAsbest.Text, cmbBronOppervlakteStructuur.Text, cmbBronConditieOppervlakte.Text, gsDirConfigCentraal, gsDirConfig, sTypeAsbestFile, sSoortAsbestFile, sOppervlakteStructuurFile, sOppervlakteConditieFile, circRisicobeoordeling, lbRisicobeoordelingPunten)

                    lblRisicobeoordelingBRL.ForeColor = rgbColor
                    ' A new Font with the same family and size is built, so that only the bold
                    ' style tracks bTotaalGewijzigd.
                    If bTotaalGewijzigd Then
                        lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, System.Drawing.FontStyle.Bold)
                    Else
                        lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, System.Drawing.FontStyle.Regular)
                    End If
                End If
            End If
        End If
        SetControlsBronChange(True, 2)

    End Sub

    ''' <summary>
    ''' Selecting a disabled tab sends the user back to the tab at giTabAktueelProjectgegevens, and
    ''' the tree is not synced. Otherwise the tab is mirrored in the tree by selecting and revealing
    ''' the node N3T1 to N3T7 that belongs to it.
    ''' </summary>
    Private Sub tabProjectgegevens_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabProjectgegevens.SelectedIndexChanged
        If giTabAktueelProjectgegevens > -1 And Not tabProjectgegevens.TabPages(tabProjectgegevens.SelectedIndex).Enabled Then
            tabProjectgegevens.SelectedTab = tabProjectgegevens.TabPages(giTabAktueelProjectgegevens)
            Exit Sub

        End If
        Dim sTabSel As String = tabProjectgegevens.SelectedTab.Name
        ' Any exception raised while finding or selecting a tree node is swallowed, so a failed
        ' sync leaves the tab change in place.
        Try
            If sTabSel = tabpageProjectidentificatie.Name Then
                Dim nodeObj() As TreeNode = treeProject.Nodes.Find("N3T1", True)
                If nodeObj.Length > 0 Then
                    treeProject.SelectedNode = nodeObj(0)
                    nodeObj(0).EnsureVisible()
                End If
            ElseIf sTabSel = tabpageNAWGegevens.Name Then
                Dim nodeObj() As TreeNode = treeProject.Nodes.Find("N3T2", True)
                If nodeObj.Length > 0 Then
                    treeProject.SelectedNode = nodeObj(0)
                    nodeObj(0).EnsureVisible()
                End If
            ElseIf sTabSel = tabpageFactuur.Name Then
                Dim nodeObj() As TreeNode = treeProject.Nodes.Find("N3T3", True)
                If nodeObj.Length > 0 Then
                    treeProject.SelectedNode = nodeObj(0)
                    nodeObj(0).EnsureVisible()
                End If
            ElseIf sTabSel = TabPageOverige.Name Then
                Dim nodeObj() As TreeNode = treeProject.Nodes.Find("N3T4", True)
                If nodeObj.Length > 0 Then
                    treeProject.SelectedNode = nodeObj(0)
                    nodeObj(0).EnsureVisible()
                End If
            ElseIf sTabSel = tabpageLocatie.Name Then
                Dim nodeObj() As TreeNode = treeProject.Nodes.Find("N3T5", True)
                If nodeObj.Length > 0 Then
                    treeProject.SelectedNode = nodeObj(0)
                    nodeObj(0).EnsureVisible()
                End If
            ElseIf sTabSel = tabpageGebruik.Name Then
                Dim nodeObj() As TreeNode = treeProject.Nodes.Find("N3T6", True)
                If nodeObj.Length > 0 Then
                    treeProject.SelectedNode = nodeObj(0)
                    nodeObj(0).EnsureVisible()
                End If
            ElseIf sTabSel = tabpageDeskresearchBronnen.Name Then
                Dim nodeObj() As TreeNode = treeProject.Nodes.Find("N3T7", True)
                If nodeObj.Length > 0 Then
                    treeProject.SelectedNode = nodeObj(0)
                    nodeObj(0).EnsureVisible()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked
    End Sub

    ''' <summary>
    ''' Decides whether the form may close and with which result. Every path that lets the form
    ''' close first unlocks the APR file through Database.LockAprFile.
    ''' </summary>
    Private Sub Inspectie_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While the save button is enabled, closing is refused without a message, so the pending
        ' room, source or project edit has to be saved first.
        If btnOpslaan.Enabled Then
            e.Cancel = True
            Exit Sub
        End If
        Dim sKeuze As String

        ' With gsVragenOpslaan "10", the form closes with OK at once, without asking and without
        ' saving.
        If gsVragenOpslaan = "10" Then
            Call Database.LockAprFile("UNLOCK", gsAPRFilenaam)
            DialogResult = DialogResult.OK
            Exit Sub
        End If

        Dim sNodename As String = treeProject.SelectedNode?.Name
        ' A new project always forces saving, even over "2". Analysis results that have been read
        ' in force saving only when the setting is not "2".
        If gbNieuwProject Then gsVragenOpslaan = "1"
        If gsVragenOpslaan <> "2" Then If gbAnalyseresultatenIngelezen = True Then gsVragenOpslaan = "1"
        If gsVragenOpslaan <> "2" Then

            sKeuze = gsVragenOpslaan
            ' With "0", a Yes answer turns into a save. A No answer closes without saving, but
            ' when lbDataGewijzigd is set a second confirmation is asked first, and answering No
            ' to it keeps the form open.
            If gsVragenOpslaan = "0" Then
                If MsgBox("Wilt u de wijzigingen opslaan?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Opstarten.gsSoftwareNaam) = MsgBoxResult.Yes Then
                    gsVragenOpslaan = "1"
                Else
                    If lbDataGewijzigd Then
                        If MsgBox("Weet u zeker dat u de gegevens niet wilt opslaan? Ingevoerde data gaat daardoor verloren!" & vbCrLf & vbCrLf & "Wilt u doorgaan en data niet opslaan?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Opstarten.gsSoftwareNaam) = MsgBoxResult.No Then
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If gsVragenOpslaan = "1" Then
                ' When validation or saving fails, the previous setting is restored so that the
                ' next close attempt asks in the same way, and closing is cancelled.
                If Not ProjectValideerEnSlaOp("") Then
                    gsVragenOpslaan = sKeuze
                    e.Cancel = True
                    ' A form hidden by Sluiten zonder opslaan is shown again, to be corrected as the message asks.
                    If Not Visible Then Show()
                    Exit Sub
                End If
                ' The file is unlocked only after a successful save, and the form then closes with
                ' OK.
                Call Database.LockAprFile("UNLOCK", gsAPRFilenaam)
                e.Cancel = False
                DialogResult = DialogResult.OK
                Exit Sub
            End If

        End If
        ' This is reached for "2", for a declined save and for a "0" answer of No with no data
        ' changed. The file is unlocked and the form closes with Cancel.
        Call Database.LockAprFile("UNLOCK", gsAPRFilenaam)
        e.Cancel = False
        DialogResult = DialogResult.Cancel
        Exit Sub
    End Sub

End Class
