' Handlers for the report form's buttons, lists, text boxes and option buttons. They load an ASB
' file together with its analysis results, keep an invoice-amount list and its totals, and open a
' large-text editor filled from standard-text files. Nearly every edit handler calls
' SetControlsProjectChange(True, 0) to mark the project as changed. State is shared through global
' gs/gi variables, IniFileShowHideRapportage and the two parallel lists lstFactuurPrijzen and
' lstFactuurPrijzenShadow. BerekenFactuurBedragen must run after the amount list or the VAT
' checkbox changes so the total fields stay in line with them.
Imports System.IO
Imports System.Text
Imports RALVORIA.Algemeen

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form


#Region "Button"

    ''' <summary>
    ''' Loads an ASB file in this order: choose the file and mode, READASBASC, ShowHide ini,
    ''' optional RK3 conversion, analysis results, then the project data and tree refill. The form
    ''' stays disabled for the whole run. Every Exit Sub path first sets Enabled back to True, so
    ''' any new exit path must do the same.
    ''' </summary>
    Private Sub btnSelecteerASBBestand_Click(sender As System.Object, e As System.EventArgs) Handles btnSelecteerASBBestand.Click
        '----
        If gbMakeDataDump Then ToDump("btnSelecteerASBBestand_Click Start")
        If gbMakeDataDump Then ToDump("frmInspectie.Enabled = False K")
        ' DoEvents lets the disabled state repaint before the long read starts, so clicks made
        ' during loading are not acted on.
        Me.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        '----
        Dim lsNaamASBBestand As String 'Bestaandsnaam ASB-bestand
        ' Error flag: a nonzero value stops the method at the check after READASBASC. The flag is
        ' passed to READASBASC and is also set to 1 by the FoutInlezen handler.
        Dim liMeldingError As Short = 0
        ' Stays RELOAD unless the file name came from gsNaamAsbestBestandDirectOpenen, in which
        ' case it becomes NEW.
        Dim lsModus As String = "RELOAD" 'NEW/RELOAD/OPNIEUWINLEZEN
        Dim lsGekozenAsbBestand As String
        Dim ar As IxdeRa.AnalyseResultaten
        Dim lsRetval As String

        ' With this handler a failing statement sets liMeldingError and execution carries on at
        ' the next statement, so errors never leave the method early. Only the liMeldingError
        ' check after READASBASC acts on the flag.
        On Error GoTo FoutInlezen

        ' Direct-open path: the name was already chosen, so the overwrite question and the
        ' file-existence check are both skipped.
        If gsNaamAsbestBestandDirectOpenen <> "" Then
            'ASB-bestand is net van disk gezocht. Laat de 'Ja/Nee'-vraag achterwege
            lsNaamASBBestand = gsNaamAsbestBestandDirectOpenen
            ' Cleared at once so that the next click goes through the normal confirm-and-select
            ' path again.
            gsNaamAsbestBestandDirectOpenen = ""
            lsModus = "NEW"
        Else
            ' A positive giNrRecord1 is taken to mean ASB data is already loaded, so the user must
            ' confirm the overwrite first.
            If giNrRecord1 > 0 Then
                'Er zijn al ASB-gegevens ingelezen.
                Dim lsTekst As String = ""
                ' The message explains that data not held in the ASB file, such as the Conclusie
                ' remarks, is reattached to the rooms and sources after the read.
                lsTekst = "Er zijn eerder gegevens van een ASB-bestand ingelezen. " & CRLF & CRLF
                lsTekst &= "Wanneer nogmaals de gegevens van een ASB-bestand worden ingelezen, wordt de bestaande data overschreven. "
                lsTekst &= "Dit geldt niet voor de gegevens die niet in het ASB-bestand voorkomen (b.v. opmerkingen uit scherm 'Conclusie'). Deze gegevens worden na het inlezen van het ASB-bestand direct opnieuw toegewezen aan de ruimten/bronnen." & CRLF & CRLF
                lsTekst &= "Wilt u het inlezen vervolgen?"

                ' Answering No restores the form and leaves without reading anything.
                If MsgBox(lsTekst, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Bevestiging") = MsgBoxResult.No Then
                    'Niet verder met inlezen
                    If gbMakeDataDump Then ToDump("btnSelecteerASBBestand_Click Einde A")
                    Me.Enabled = True
                    System.Windows.Forms.Application.DoEvents()
                    Exit Sub
                End If
            End If

            ' A file name in the text box is reused without asking only when that file still
            ' exists; otherwise the user picks one.
            If System.IO.File.Exists(txtASBbestand.Text) = False Then
                'bestand nog onbekend. Selecteer het juiste bestand
                lsNaamASBBestand = SelectAndCheckASBBestand(txtASBbestand.Text, gsDirProjectAktueel)
                ' "-1" is the sentinel returned by SelectAndCheckASBBestand when no file was
                ' chosen.
                If lsNaamASBBestand = "-1" Then
                    'Terug naar Windows
                    If gbMakeDataDump Then ToDump("btnSelecteerASBBestand_Click Einde B")
                    Me.Enabled = True
                    System.Windows.Forms.Application.DoEvents()
                    Exit Sub
                End If
            Else
                lsNaamASBBestand = txtASBbestand.Text
            End If
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The chosen name is written to the text box and to ASBFILE before reading, so both show
        ' the new file even if the read then fails.
        txtASBbestand.Text = lsNaamASBBestand
        ASBFILE = lsNaamASBBestand
        If gsModusReadASBASC = "" Then gsModusReadASBASC = "OPNIEUWINLEZEN"

        ' lsModus tells the reader whether this is a NEW file or a RELOAD of the current one.
        READASBASC(liMeldingError, lsNaamASBBestand, lsModus)

        '-------------------------------------------------------------------------
        'Laad de INI-file
        IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfigCentraal & "ShowHideRapportage.ini")
        'Kijk wat er bij het geselecteerde inspectieplan voor ShowHideRapportage.ini staat
        If giInvestigationPlanSelected > -1 AndAlso Not IsNothing(gsInvestigationPlan(giInvestigationPlanSelected)) Then
            ' A plan-specific show/hide ini replaces the central default only when the plan names
            ' one and that file exists in gsDirConfigCentraal. Otherwise the default
            ' ShowHideRapportage.ini stays in use.
            If gsInvestigationPlan(giInvestigationPlanSelected).ShowHideRapportage <> "" Then
                ' The directory and file name are joined with no separator added, so
                ' gsDirConfigCentraal must end with one.
                If System.IO.File.Exists(gsDirConfigCentraal & gsInvestigationPlan(giInvestigationPlanSelected).ShowHideRapportage) = True Then
                    'INI-file opnieuw inlezen
                    IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfigCentraal & gsInvestigationPlan(giInvestigationPlanSelected).ShowHideRapportage)
                End If
            End If
        End If
        ' Shared with gsRALVORIAAlgemeen so that other code uses the same show/hide settings as this
        ' form.
        gsRALVORIAAlgemeen.ShowHideRapportageIni = IniFileShowHideRapportage
        ' Runs only after the ini object has been assigned and shared. The ini is also reloaded
        ' when the read reported an error.
        ShowHide.SetControls("")
        '-------------------------------------------------------------------------

        lsGekozenAsbBestand = gsModusReadASBASC
        gsModusReadASBASC = ""

        ' liMeldingError is a Short used as a condition, so any nonzero value counts as an error.
        ' Analysis results and refills are then skipped.
        If liMeldingError Then
            'Foutmelding 
            If gbMakeDataDump Then ToDump("btnSelecteerASBBestand_Click Einde C")
            Me.Enabled = True
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        ' The RK3-to-RK2A conversion is skipped only when the read mode ended as EERSTEINLEES.
        If lsGekozenAsbBestand <> "EERSTEINLEES" Then
            'Me --> frmBasisGrootformulier
            CheckAndConvertRK3ToRK2A(Me)
        End If

        lsGekozenAsbBestand = ""

        '(R)
        SetTypeBAfhankelijkUitsluitingBeperking()

        ' Empties the sample link table: a count of 0 and ReDim(0), which leaves a single slot at
        ' index 0, before the analysis results are read again.
        giNrKoppelAnalysemonstersGenomenmonsters = 0
        ReDim gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters)
        ar = New IxdeRa.AnalyseResultaten()
        ' The global analysis arrays and counts are handed to the reader. Only an "OK" result runs
        ' the checks and overview fills and sets gbAnalyseresultatenIngelezen. Any other result
        ' leaves that flag as it was.
        lsRetval = ar.LeesAnalyseresultatenAll(gsSoftwareNaam, gsDirProjectAktueel, gsProjnaam, gsDirConfigCentraal, gsDirConfig, giNrAnalyseProjecten, gsAnalyseProjecten, giNrAnalyseMonsters, gsAnalyseMonsters, giNrAnalyseResultaten, gsAnalyseResultaten)
        If lsRetval = "OK" Then
            ControleerMonstercodesAanAnalyseresultaten()
            FillAnalyseresultatenOverzicht()
            FillResultatenBestandenAnalyses()
            gbAnalyseresultatenIngelezen = True
        End If

        '(R)
        FillProjectgegevens(Nothing)
        FillTreeview()

        ' Marks the form data as changed after the load so the new data counts as unsaved.
        lbDataGewijzigd = True
        ANLOADED = False
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If gbMakeDataDump Then ToDump("btnSelecteerASBBestand_Click Einde")
        Me.Enabled = True
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

' Shared error target for the whole method. Resume Next continues with the statement after the
' failing one.
FoutInlezen:
        liMeldingError = 1
        Resume Next

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub optionChecked_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optVolledigheidVolledig.CheckedChanged, optVolledigheidOnvolledig.CheckedChanged, optVolledigheidAanvullingOp.CheckedChanged, optVolledigheidOnvolledigNietToegankelijkeRuimtes.CheckedChanged, optArboMiddelenVoldoenJa.CheckedChanged, optArboMiddelenVoldoenNee.CheckedChanged, optWerkplanVoldoetJa.CheckedChanged, optWerkplanVoldoetNee.CheckedChanged

        '(R)
        SetControlsProjectChange(True, 0)

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub TextComboGeenEnkelKarakter(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtASBbestand.KeyPress, cmbTypeRapportage.KeyPress, cmbRisicobeoordeling.KeyPress
        '----
        'Keypress veroorzaakt niets
        '----
        e.Handled = True

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles REPDATETXT.TextChanged, STARTDATETXT.TextChanged, txtComplexPlace.TextChanged, txtComplexZip.TextChanged, txtOrdernummer.TextChanged, txtAutorisatie.TextChanged, txtNumber.TextChanged, txtNumberLetter.TextChanged, txtNumberAddition.TextChanged, txtVervaldatumRapport.TextChanged, txtComplexAddressDescription.TextChanged, txtArboMiddelenVoldoenToel.TextChanged, txtVooronderzoekVoldoetToel.TextChanged, txtWerkplanVoldoetToel.TextChanged, txtDoelRapportToelichting.TextChanged, txtComplexDescription.TextChanged, txtComplexCode1.TextChanged, cmbTweedeLezer.TextChanged, cmbTechVerantwoordelijke1.TextChanged, cmbRapportStatus.TextChanged, txtInspectieUitgevoerdDoor.TextChanged, txtKorteOmschrijvingProject.TextChanged, txtComplexName.TextChanged, txtRapportVersienummer.TextChanged, txtRapportReferentienummer.TextChanged, NBLANCOTXT.TextChanged, txtKadasterNBLANCO.TextChanged, txtAnalyseresultatenBlanco.TextChanged, txtSmartBlanco.TextChanged, txtRisicoklasseSmartDocument.TextChanged, txtEigenvariabelen1Line.TextChanged, txtEigenvariabelenMulti.TextChanged
        ' Runs the pipe/hash check on the edited control before the project is marked as changed.
        gsRALVORIAAlgemeen.CheckPipeAndHashInText(sender)

        '(R)
        SetControlsProjectChange(True, 0)

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub lstConclLoc_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstConclLoc.DoubleClick
        ' Double-clicking the list removes every selection in lstConclLoc.
        lstConclLoc.SelectedIndices.Clear()
    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub ListCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProjectKelder.SelectedIndexChanged, cmbTypeRapportage.SelectedIndexChanged, lstDoelRapport.SelectedIndexChanged, lstConclLoc.SelectedIndexChanged, lstOverzichtItems.SelectedIndexChanged, lstOverzichtItemsNiet.SelectedIndexChanged, cmbTechVerantwoordelijke1.SelectedIndexChanged, cmbRisicobeoordeling.SelectedIndexChanged, cmbProjectTechnischeRuimte.SelectedIndexChanged, cmbProjectZolder.SelectedIndexChanged, tstrpCmbFase.SelectedIndexChanged, lstOmvang.SelectedIndexChanged
        '----
        'Notificatie dat deze gegevens gewijzigd zijn
        '----
        '(R)
        SetControlsProjectChange(True, 0)

        ' sender is read late-bound through .name, so this branch depends on the control's name
        ' and applies only to lstOmvang.
        If sender.name.ToString.ToLower = "lstomvang" Then
            Dim lsItem As String = ""
            Try
                ' When nothing is selected, SelectedItem is Nothing and ToString throws. The empty
                ' Catch then leaves lsItem as "", which disables the field below.
                Dim listBoxOmvang As System.Windows.Forms.ListBox = sender
                lsItem = listBoxOmvang.SelectedItem.ToString.ToLower
            Catch ex As Exception

            End Try

            ' lsItem is already lower case, so it is compared with lower-cased literals. Example:
            ' "Gespecificeerd deel van het pand" becomes "gespecificeerd deel van het pand", which
            ' starts with "gespecificeerd deel", so the Namelijk field is enabled.
            If Not IsNothing(lsItem) AndAlso lsItem.Trim <> "" AndAlso _
               ((lsItem.Trim.ToLower = "Gedeelte van bouwwerk of object".ToLower OrElse lsItem.Trim.StartsWith("Gedeelte van bouwkundige".ToLower)) _
               OrElse lsItem.Trim.StartsWith("Gespecificeerd deel".ToLower)) Then
                ' The label follows the text box state so both appear active or inactive together.
                txtOmvangNamelijk.Enabled = True
                lblOmvangNamelijk.Enabled = True
            Else
                txtOmvangNamelijk.Enabled = False
                lblOmvangNamelijk.Enabled = False
            End If

        End If


    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub chkBTWVerlegd_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBTWVerlegd.CheckedChanged
        ' When VAT is reverse-charged, the VAT field is locked and emptied. Unchecking only
        ' unlocks it; the amount is refilled by the recalculation below.
        If chkBTWVerlegd.Checked Then
            txtFactuurBTW.Enabled = False
            txtFactuurBTW.Text = ""
        Else
            txtFactuurBTW.Enabled = True
        End If

        ' Mode "CHECK" skips re-summing the list and only recomputes VAT and the incl. total from
        ' the current excl. text.
        BerekenFactuurBedragen("CHECK")

        '(R)
        SetControlsProjectChange(True, 0)

    End Sub
    '------------------------------------------------------------------------------------------------
    Public Sub btnFactuurPrijzenAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnFactuurPrijzenAdd.Click
        '----
        'Een factuurbedrag toevoegen
        '----
        Dim lsFactuurBedrag As String
        ' Two-slot-plus-one string array (indexes 0 to 2).
        Dim lacReturnFactuurBedragen(2) As String

        ' The ini setting chooses between two ways to add an amount. Value "2" opens the
        ' FactuurPost dialog; anything else, including a missing key (default "0"), uses the
        ' simple input box.
        If IniFileShowHideRapportage.GetString("ShowTab", "GegevensFactuur", "0") = "2" Then
            Dim btn As Button = sender
            Dim liListIndex As Integer = -1
            Dim lsWijzig As String = "CHANGE"

            ' The current list selection is noted before the tree is built so the same amount can
            ' be preselected in the dialog.
            If lstFactuurPrijzen.SelectedIndex > -1 Then
                liListIndex = lstFactuurPrijzen.SelectedIndex
            End If

            'Popup Boximplementatie
            '--------------------
            Dim fp As New FactuurPost
            ' Show/hide settings are applied to the dialog before its tree is filled.
            ShowHide.SetControlsFactuurPosten(fp)
            'Vul Overzicht
            With fp.treeOverzicht
                'Treeview leegmaken
                .Nodes.Clear()

                'Eerste regel
                .Nodes.Add("N0", TEKST(3174))
                'Factuur zijn bedragen
                If lstFactuurPrijzen.Items.Count > 0 Then
                    ' Items are paired by position: each node key is "N1I" plus the shadow-list
                    ' item, and its text is the visible amount. Both lists must have the same
                    ' count and order, or Items(I - 1) on the shadow list goes out of range.
                    For I = 1 To lstFactuurPrijzen.Items.Count
                        .Nodes("N0").Nodes.Add("N1I" & lstFactuurPrijzenShadow.Items(I - 1).ToString, lstFactuurPrijzen.Items(I - 1).ToString)
                    Next
                End If
                'Showing a Treenode on a FocusSelect a Node in a Treeview
                Dim tnArray() As System.Windows.Forms.TreeNode
                ' Find searches the whole tree for key N0; the root is expanded so every amount is
                ' visible when the dialog opens.
                tnArray = .Nodes.Find("N0", True)
                If tnArray.Length > 0 Then
                    Dim tn As System.Windows.Forms.TreeNode = tnArray(0)
                    tn.EnsureVisible()
                    tn.Expand()
                End If
                ' Keeps the selected node highlighted even when the tree does not have focus.
                .HideSelection = False

                If liListIndex > -1 Then
                    ' The matching node is found through the shadow key at the selected index, so
                    ' the same amount is highlighted in the dialog.
                    If lstFactuurPrijzen.SelectedIndex > -1 Then

                        tnArray = .Nodes.Find("N1I" & lstFactuurPrijzenShadow.Items(lstFactuurPrijzen.SelectedIndex).ToString, True)
                        If tnArray.Length > 0 Then
                            .SelectedNode = tnArray(0)
                            Dim tn As System.Windows.Forms.TreeNode = tnArray(0)
                            tn.EnsureVisible()
                            tn.Expand()
                        End If
                    End If
                Else
                    'Factuurbedrag voorselecteren
                    If .Nodes(0).Nodes.Count > 0 Then
                        'Selecteer het eerste factuurbedrag
                        Dim tn As System.Windows.Forms.TreeNode = .Nodes(0).Nodes(0)
                        ' With no list selection, the first amount under the root is preselected,
                        ' if there is one.
                        .SelectedNode = tn
                        tn.EnsureVisible()
                        tn.Expand()
                    End If
                End If
            End With
            '---------------------------------------------------------------
            Dim giStartupPositionFormIndex As Integer = gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)

            ' The dialog gets the index even when it is -1; only a valid index also sizes and
            ' places the dialog.
            fp.StartupScreenIndex = giStartupPositionFormIndex

            If giStartupPositionFormIndex > -1 Then
                Dim StartPositionFormSmallestScreen As Size = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen
                ' Sized to 80 percent of the smallest screen. For example, a 1920 by 1080 screen
                ' gives 1536 by 864. The Double result is converted implicitly to the integer
                ' size.
                fp.Width = StartPositionFormSmallestScreen.Width * 0.8
                fp.Height = StartPositionFormSmallestScreen.Height * 0.8
                fp.StartPosition = FormStartPosition.Manual
                ' Manual start position puts the dialog's top-left corner at the top-left of the
                ' chosen screen.
                fp.Location = Screen.AllScreens(giStartupPositionFormIndex).Bounds.Location
            End If

            ' Modal. This branch itself neither recalculates totals nor marks the project as
            ' changed after the dialog closes.
            fp.ShowDialog()
            ' gbNietReageren is reset to False once the dialog has closed.
            gbNietReageren = False

            'Once the object is disposable or the window is closed, you don't need to dispose the form.  
            'But if you are in some sort of loop and creating many modal forms, you want to instantiate your form object then dispose when you are done with it.  
            'There are cases when explicit disposing the window would be a performance boost.

            On Error Resume Next
            ' Any error while disposing is ignored by the surrounding On Error Resume Next.
            fp.Dispose()
            fp = Nothing
            On Error GoTo 0

        Else
            ' The default is zero written with the CHIDigit decimal character. Leaving it empty or
            ' unchanged adds nothing.
            lsFactuurBedrag = RALVORIAInputbox("Geef bedrag voor op factuur", "Factuurbedrag toevoegen", "0" & gsRALVORIAAlgemeen.CHIDigit & "00")
            If lsFactuurBedrag = "" Or lsFactuurBedrag = "0" & gsRALVORIAAlgemeen.CHIDigit & "00" Then Exit Sub

            ' -9999 is a sentinel. If CorrigeerDecimaal throws, the assignment is skipped and the
            ' sentinel remains, which triggers the rejection message. An entered amount of exactly
            ' -9999 is rejected the same way.
            Dim dlBedrag As Double = -9999

            On Error Resume Next
            dlBedrag = gsRALVORIAAlgemeen.CorrigeerDecimaal(lsFactuurBedrag)
            On Error GoTo 0

            If dlBedrag = -9999 Then
                MsgBox("Onjuiste invoer! Bedrag wordt niet opgenomen", vbInformation, gsSoftwareNaam)
            Else
                ' Stored as text with two decimals. Example: 12.5 becomes "12.50", using the
                ' current culture's decimal separator.
                lstFactuurPrijzen.Items.Add(Format(dlBedrag, "0.00"))

                'Bereken Totaal bedragen
                BerekenFactuurBedragen("ADD")

                '(R)
                SetControlsProjectChange(True, 0)

            End If
        End If

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub btnFactuurPrijzenCalculate_Click(sender As System.Object, e As System.EventArgs) Handles btnFactuurPrijzenCalculate.Click
        'Bereken Totaal bedragen
        BerekenFactuurBedragen("")

        '(R)
        SetControlsProjectChange(True, 0)

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub btnFactuurPrijzenDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnFactuurPrijzenDelete.Click
        '----
        'Verwijder een Factuur Bedrag
        '----
        If lstFactuurPrijzen.SelectedIndex >= 0 Then
            ' Only the visible amount is removed, and only when a row is selected. The project is
            ' marked as changed either way.
            lstFactuurPrijzen.Items.RemoveAt(lstFactuurPrijzen.SelectedIndex)
            'Bereken Totaal bedragen
            BerekenFactuurBedragen("DEL")
        End If

        '(R)
        SetControlsProjectChange(True, 0)

    End Sub
    '------------------------------------------------------------------------------------------------
    Public Sub BerekenFactuurBedragen(ByVal lsModus As Object)
        '----
        'Bereken Totaal bedragen factuur
        '----
        If lsModus <> "TXT7" And lsModus <> "TXT8" And lsModus <> "CHECK" Then
            ' Only modes other than TXT7, TXT8 and CHECK re-sum the list into the excl. total.
            ' ADD, DEL and "" all re-sum. Example: items "10.00" and "5.50" give "15.50".
            Dim dlBrutoTotaal As Double = 0
            If lstFactuurPrijzen.Items.Count > 0 Then
                For I = 1 To lstFactuurPrijzen.Items.Count
                    Dim lsFactuurbedrag As String = lstFactuurPrijzen.Items(I - 1).ToString
                    ' If an item cannot be converted, Resume Next skips the whole += statement, so
                    ' that item adds nothing and the loop goes on.
                    On Error Resume Next
                    dlBrutoTotaal += gsRALVORIAAlgemeen.CorrigeerDecimaal(lsFactuurbedrag)
                    On Error GoTo 0
                Next
            End If
            ' The excl. total is written as text with two decimals; the VAT and incl. totals below
            ' are computed from this text.
            txtFactuurTotaalPrijsExcl.Text = Format(dlBrutoTotaal, "0.00")
        End If

        ' Reverse charge: no VAT, and the incl. total equals the excl. total.
        If chkBTWVerlegd.Checked = True Then
            txtFactuurBTW.Text = ""
            On Error Resume Next
            ' If the excl. text is not numeric, Resume Next skips this line and the incl. field
            ' keeps its old value.
            txtFactuurTotaalPrijsIncl.Text = Format(CType(txtFactuurTotaalPrijsExcl.Text, Double), "0.00")
            On Error GoTo 0
        Else
            On Error Resume Next
            ' The VAT rate comes from the global gsBTWStandaard as a percentage. Example: excl.
            ' 100.00 with rate "21" gives VAT 21.00 and incl. 121.00.
            txtFactuurBTW.Text = Format(CType(txtFactuurTotaalPrijsExcl.Text, Double) * (CType(gsBTWStandaard, Double) / 100), "0.00")
            ' The incl. total is recomputed from the excl. text rather than read back from the VAT
            ' field, so it does not depend on how that field is formatted.
            txtFactuurTotaalPrijsIncl.Text = Format(CType(txtFactuurTotaalPrijsExcl.Text, Double) + (CType(txtFactuurTotaalPrijsExcl.Text, Double) * (CType(gsBTWStandaard, Double) / 100)), "0.00")
            On Error GoTo 0
        End If

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub Label108_Click(sender As System.Object, e As System.EventArgs) Handles lblAsbestinventarisatieDerdepartijAscertcode.Click

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub optRecenteSaneringNee_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optRecenteSaneringNee.CheckedChanged
        '(R)
        SetControlsProjectChange(True, 0)

        ' Each option button acts only when it becomes checked, so the unchecking event from the
        ' other button cannot undo the state. A switch still marks the project as changed twice,
        ' once per event.
        If optRecenteSaneringNee.Checked = True Then
            txtRecenteSanering.Enabled = False
        End If
    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub optRecenteSaneringJa_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optRecenteSaneringJa.CheckedChanged
        '(R)
        SetControlsProjectChange(True, 0)

        ' Enables the explanation field only for the Ja choice; the Nee handler disables it.
        If optRecenteSaneringJa.Checked = True Then
            txtRecenteSanering.Enabled = True
        End If
    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub StandaardTeksten_Click(sender As System.Object, e As System.EventArgs) Handles btnStandaardtekstenConclusieAanvullend.Click, btnStandaardtekstenBronOpmerking.Click, btnStandaardtekstenBronBeschrijvingObject.Click, btnStandaardtekstenGevaarlijkeSituaties.Click, btnStandaardtekstenAdviesLangereTermijn.Click, btnStandaardtekstenAdviesKorteTermijn.Click, btnStandaardtekstenAanvullendOnderzoek.Click, btnStandaardtekstenBReden.Click, btnStandaardteksten0Reden.Click, btnStandaardtekstenMotiveringOnvolledig.Click, btnStandaardtekstenAfwijkingenenBijzonderheden.Click, btnStandaardtekstenBronRisicoklasseToelichting.Click, btnStandaardTekstenVooronderzoekVoldoetToel.Click, btnStandaardTekstenOmvangToelichting.Click, btnStandaardTekstenComplexDescription.Click, btnStandaardTekstenDoelRapportToelichting.Click, btnStandaardTekstenArboMiddelenVoldoenToel.Click, btnStandaardtekstenBronSaneringsurgentieToelichting.Click, btnStandaardtekstenConclusionSummary.Click, btnStandaardtekstenDestructiefWerkUitgevoerdAlgemeen.Click, btnStandaardTekstenWerkplanVoldoetToel.Click, btnStandaardTekstenMogelijkAanwezigeToepassingen.Click, btnStandaardTekstenOmschrijvingOpdracht.Click, btnStandaardTekstenSamenvattingVooronderzoek.Click, btnStandaardtekstenRuimteConclusie.Click, btnStandaardTekstenBeperkingen.Click, btnStandaardtekstenBronAfTeBakenenGebied.Click, btnStandaardtekstenAanvullendLuchtonderzoek.Click, btnStandaardTekstenToekomstiggebruik.Click, btnStandaardTekstenBouwgeschiedenis.Click, btnStandaardTekstenLocatieomschrijving.Click, btnStandaardTekstenEerderUitgevoerdOnderzoekSamenvatting.Click, btnStandaardtekstenRuimteVisueleWaarnemingen.Click

        ' sender is cast to Button; the button's name alone picks the subject, the standard-text
        ' file extension and the target text box.
        Dim btn As System.Windows.Forms.Button = sender
        Dim lsFileFilter As String = ""
        Dim lsOnderwerp As String = ""
        Dim lbFileFilter As Boolean
        Dim txtVeld As System.Windows.Forms.TextBox

        If btn.Name = "btnStandaardTekstenBeperkingen" Then
            lsOnderwerp = TEKST(126)
            lbFileFilter = True
            lsFileFilter = "*.BEP"
            txtVeld = txtBeperkingen

        ElseIf btn.Name = "btnStandaardTekstenBouwgeschiedenis" Then
            lsOnderwerp = TEKST(125)
            lbFileFilter = True
            lsFileFilter = "*.BW"
            txtVeld = txtBouwgeschiedenis

        ElseIf btn.Name = "btnStandaardTekstenLocatieomschrijving" Then
            ' NEN2991 projects use a different subject and the .AMA files for the location
            ' description; other projects use .OMS.
            If gsProjectNEN2991 = "1" Then
                lsOnderwerp = TEKST(4068)
                lbFileFilter = True
                lsFileFilter = "*.AMA"
                txtVeld = txtLocatieOmschrijving
            Else
                lsOnderwerp = TEKST(124)
                lbFileFilter = True
                lsFileFilter = "*.OMS"
                txtVeld = txtLocatieOmschrijving
            End If

        ElseIf btn.Name = "btnStandaardTekstenToekomstiggebruik" Then
            lsOnderwerp = "Toelichting toekomstig gebruik"
            lbFileFilter = True
            lsFileFilter = "*.TKG"
            txtVeld = txtToekomstigGebruik

        ElseIf btn.Name = "btnStandaardtekstenAfwijkingenenBijzonderheden" Then
            lsOnderwerp = TEKST(112)
            lbFileFilter = True
            lsFileFilter = "*.AFW"
            txtVeld = txtAfwOnregelm

        ElseIf btn.Name = "btnStandaardtekstenMotiveringOnvolledig" Then
            lsOnderwerp = TEKST(113)
            lbFileFilter = True
            lsFileFilter = "*.MOT"
            txtVeld = txtMotOnvol

        ElseIf btn.Name = "btnStandaardtekstenConclusieAanvullend" Then
            ' Both variants fill txtConclLoc with the same subject; only the file extension
            ' differs for NEN2991 projects.
            If gsProjectNEN2991 = "1" Then
                lsOnderwerp = TEKST(109)
                lbFileFilter = True
                lsFileFilter = "*.ACLNEN2991"
                txtVeld = txtConclLoc
            Else
                lsOnderwerp = TEKST(109)
                lbFileFilter = True
                lsFileFilter = "*.ACL"
                txtVeld = txtConclLoc
            End If

        ElseIf btn.Name = "btnStandaardtekstenBReden" Then
            lsOnderwerp = TEKST(110)
            lbFileFilter = True
            lsFileFilter = "*.ADB"
            txtVeld = txtToelBonderzoek

        ElseIf btn.Name = "btnStandaardteksten0Reden" Then
            lsOnderwerp = TEKST(111)
            lbFileFilter = True
            lsFileFilter = "*.AD0"
            txtVeld = txtRed0Onderzoek

        ElseIf btn.Name = "btnStandaardtekstenRuimteConclusie" Then
            lsOnderwerp = "Aanvullende conclusie en aanbevelingen"
            lbFileFilter = True
            ' The room conclusion reuses the .ACL extension of the general conclusion, so both
            ' buttons offer the same standard-text files.
            lsFileFilter = "*.ACL"
            txtVeld = txtRuimteConclusieTekst


            '----\Onderzoek\Projectdetails\Bron.vb
        ElseIf btn.Name = "btnStandaardtekstenBronRisicoklasseToelichting" Then
            lsOnderwerp = TEKST(123)
            lbFileFilter = True
            lsFileFilter = "*.RIS"
            txtVeld = txtRisicoklasseToelichting

        ElseIf btn.Name = "btnStandaardtekstenBronAfTeBakenenGebied" Then
            lsOnderwerp = TEKST(3950)
            lbFileFilter = True
            lsFileFilter = "*.ABG"
            txtVeld = txtBronAfTeBakenenGebied

        ElseIf btn.Name = "btnStandaardtekstenBronSaneringsurgentieToelichting" Then
            lsOnderwerp = TEKST(480)
            lbFileFilter = True
            lsFileFilter = "*.SUR"
            txtVeld = txtSaneringsurgentieTekst

        ElseIf btn.Name = "btnStandaardtekstenBronBeschrijvingObject" Then
            lsOnderwerp = TEKST(116)
            lbFileFilter = True
            lsFileFilter = "*.BES"
            txtVeld = txtBeschrijving

        ElseIf btn.Name = "btnStandaardtekstenBronOpmerking" Then
            lsOnderwerp = TEKST(117)
            lbFileFilter = True
            lsFileFilter = "*.OPM"
            txtVeld = txtOpmerkingen

        ElseIf btn.Name = "btnStandaardtekstenAanvullendOnderzoek" Then
            lsOnderwerp = "Aanvullend onderzoek"
            lbFileFilter = True
            lsFileFilter = "*.AVO"
            txtVeld = txtAanvullendOnderzoek
        ElseIf btn.Name = "btnStandaardtekstenAanvullendLuchtonderzoek" Then
            lsOnderwerp = "Aanvullend Luchtonderzoek"
            lbFileFilter = True
            lsFileFilter = "*.AVL"
            txtVeld = txtAanvullendLuchtonderzoek

        ElseIf btn.Name = "btnStandaardtekstenGevaarlijkeSituaties" Then
            lsOnderwerp = "Gevaarlijke situatie"
            lbFileFilter = True
            lsFileFilter = "*.GEV"
            txtVeld = txtGevaarlijkeSituaties

        ElseIf btn.Name = "btnStandaardtekstenAdviesKorteTermijn" Then
            lsOnderwerp = "Advies korte termijn"
            lbFileFilter = True
            lsFileFilter = "*.AKT"
            txtVeld = txtAdviesKorteTermijn

        ElseIf btn.Name = "btnStandaardtekstenAdviesLangereTermijn" Then
            lsOnderwerp = "Advies langere termijn"
            lbFileFilter = True
            lsFileFilter = "*.ALT"
            txtVeld = txtAdviesLangereTermijn

        ElseIf btn.Name = "btnStandaardTekstenSamenvattingVooronderzoek" Then
            lsOnderwerp = "Samenvatting vooronderzoek"
            lbFileFilter = True
            lsFileFilter = "*.SVO"
            txtVeld = txtSamenvattingVooronderzoek

        ElseIf btn.Name = "btnStandaardTekstenOmschrijvingOpdracht" Then
            lsOnderwerp = "Omschrijving opdracht"
            lbFileFilter = True
            lsFileFilter = "*.OOP"
            txtVeld = txtOpdrachtomschrijving

        ElseIf btn.Name = "btnStandaardTekstenMogelijkAanwezigeToepassingen" Then
            ' NEN2991 projects get the .OOS files and their own subject text; other projects get
            ' .TOE.
            If gsProjectNEN2991 = "1" Then
                lsOnderwerp = TEKST(4072)
                lbFileFilter = True
                lsFileFilter = "*.OOS"
                txtVeld = txtMogelijkAanwezigeToepassingen
            Else
                lsOnderwerp = TEKST(3041)
                lbFileFilter = True
                lsFileFilter = "*.TOE"
                txtVeld = txtMogelijkAanwezigeToepassingen
            End If

        ElseIf btn.Name = "btnStandaardtekstenDestructiefWerkUitgevoerdAlgemeen" Then
            lsOnderwerp = TEKST(3164)
            lbFileFilter = True
            lsFileFilter = "*.DEA"
            txtVeld = txtDestructiefWerkUitgevoerd

        ElseIf btn.Name = "btnStandaardtekstenConclusionSummary" Then
            lsOnderwerp = TEKST(3397)
            lbFileFilter = True
            lsFileFilter = "*.CSM"
            txtVeld = txtConclusionSummary
        ElseIf btn.Name = "btnStandaardTekstenVooronderzoekVoldoetToel" Then
            lsOnderwerp = TEKST(3831)
            lbFileFilter = True
            lsFileFilter = "*.SVT"
            txtVeld = txtVooronderzoekVoldoetToel

        ElseIf btn.Name = "btnStandaardTekstenOmvangToelichting" Then
            lsOnderwerp = TEKST(3842)
            lbFileFilter = True
            lsFileFilter = "*.RWT"
            txtVeld = txtOmvangToelichting

        ElseIf btn.Name = "btnStandaardTekstenWerkplanVoldoetToel" Then
            lsOnderwerp = TEKST(3836)
            lbFileFilter = True
            lsFileFilter = "*.WCS"
            txtVeld = txtWerkplanVoldoetToel

        ElseIf btn.Name = "btnStandaardTekstenArboMiddelenVoldoenToel" Then
            lsOnderwerp = TEKST(3837)
            lbFileFilter = True
            lsFileFilter = "*.VMA"
            txtVeld = txtArboMiddelenVoldoenToel

        ElseIf btn.Name = "btnStandaardTekstenDoelRapportToelichting" Then
            lsOnderwerp = TEKST(3826)
            lbFileFilter = True
            lsFileFilter = "*.DRT"
            txtVeld = txtDoelRapportToelichting

        ElseIf btn.Name = "btnStandaardTekstenComplexDescription" Then
            lsOnderwerp = TEKST(3852)
            lbFileFilter = True
            lsFileFilter = "*.DCP"
            txtVeld = txtComplexDescription
        ElseIf btn.Name = "btnStandaardtekstenRuimteVisueleWaarnemingen" Then
            lsOnderwerp = TEKST(4031)
            lbFileFilter = True
            lsFileFilter = "*.RVW"
            txtVeld = txtRuimteVisueleWaarnemingen
        ElseIf btn.Name = "btnStandaardTekstenEerderUitgevoerdOnderzoekSamenvatting" Then
            lsOnderwerp = TEKST(4065)
            lbFileFilter = True
            lsFileFilter = "*.SEO"
            txtVeld = txtEerderUitgevoerdOnderzoekSamenvatting

        End If

        ' Guards txtVeld, which is assigned only when a branch matched.
        If lsOnderwerp = "" Then Exit Sub

        Dim frm As New InvoerGroot

        With frm
            ' The title joins TEKST(108) with the quoted subject.
            .Text = TEKST(108) & ": '" & lsOnderwerp & "'"
            .Icon = (frmHoofdmenu.Icon)

            'Set Splitter
            SetSplitterInvoerGroot(frm)

            ' The standard-text list starts disabled and is enabled only when at least one
            ' matching file is found.
            .lblStandaardTeksten.Enabled = False
            .filStandaardTeksten.Enabled = False

            If lbFileFilter = True Then
                ' GetDirectoryName removes the last path part. With a trailing separator,
                ' "C:\Config\" gives "C:\Config", so the files are searched in that folder itself.
                Dim lsPath As String = Path.GetDirectoryName(gsDirConfigCentraal)
                Dim dir As New System.IO.DirectoryInfo(lsPath)
                ' Only the top folder is searched, and only file names, without the path, go into
                ' the list.
                Dim arFInfo As FileInfo() = dir.GetFiles(lsFileFilter, SearchOption.TopDirectoryOnly)
                With .filStandaardTeksten
                    .Items.Clear()
                    If arFInfo.Length > 0 Then
                        For I = 1 To arFInfo.Length
                            .Items.Add(arFInfo(I - 1).Name)
                        Next
                    End If
                End With
                If .filStandaardTeksten.Items.Count > 0 Then
                    .lblStandaardTeksten.Enabled = True
                    .filStandaardTeksten.Enabled = True
                End If
            End If

            ' The editor opens with the current field text and the caret at the start, with
            ' nothing selected.
            .txtGroot.Text = txtVeld.Text
            .txtGroot.SelectionStart = 0
            .txtGroot.SelectionLength = 0
            ' Modal; the editor's own code decides how cmdOK ends up after closing.
            .ShowDialog()

            ' A disabled cmdOK after closing is the signal to copy the edited text back, trimmed.
            ' Otherwise the field is left unchanged.
            If .cmdOK.Enabled = False Then
                txtVeld.Text = Trim(.txtGroot.Text)
            End If

            'Set Splitter
            SaveSplitterInvoerGroot(frm)

        End With
        ' Disposed only after the splitter position has been saved from the form.
        frm.Dispose()

    End Sub
    '------------------------------------------------------------------------------------------------
#End Region


End Class
