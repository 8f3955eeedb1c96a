' Copies what the user entered on the project data pages of this form into shared global
' variables, returning nothing, so that its whole result is the new state of those globals. Text
' boxes are mostly trimmed and stored as typed, and multi-line texts are flattened to one line by
' turning each CRLF into "##" and dropping stray CRs. Option buttons and check boxes become
' "0"/"1"-style code strings, often with a default set first and overridden by one option. List
' box contents are copied into arrays that are reset to an unused slot 0 and filled from index 1,
' with a separate counter. Two INI settings decide whether invoice prices and one default code are
' written at all.
Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    Sub SaveProjectgegevens()
        ' dit zijn de gegevens op de pagina Project gegevens
        ' dit geldt alleen voor een complex:
        If gbComplex Then
            ' Builds one pipe-separated record that starts with the tag "4" and ends with a
            ' trailing "|", in the order name, address, description, place, zip, code. Only the
            ' description has its CRLFs turned into "##".
            gs4Records = "4|" & txtComplexName.Text.Trim & "|" & txtComplexAddressDescription.Text.Trim & "|" & txtComplexDescription.Text.Trim.Replace(vbCrLf, "##") & "|" & txtComplexPlace.Text & "|" & txtComplexZip.Text & "|" & txtComplexCode1.Text & "|"
            ' Runs over the whole record, so a lone CR left in any field is removed, not only in
            ' the description.
            gs4Records = gs4Records.Replace(vbCr, "")
        End If
        gsProjectFase = Trim(tstrpCmbFase.Text)
        TYPEONDERZOEK = cmbTypeRapportage.Text
        gsNaamAsbestBestand = txtASBbestand.Text
        gsNaamInspecteurs = txtInspectieUitgevoerdDoor.Text.Trim
        ' "1" is the default and stays when none of the three other volledigheid options is
        ' checked; the three options give "0", "2" and "3".
        gsInventarisatieVolledig = "1"
        If optVolledigheidOnvolledig.Checked = True Then
            gsInventarisatieVolledig = "0"
        ElseIf optVolledigheidAanvullingOp.Checked = True Then
            gsInventarisatieVolledig = "2"
        ElseIf optVolledigheidOnvolledigNietToegankelijkeRuimtes.Checked = True Then
            gsInventarisatieVolledig = "3"
        End If
        gsProjectGUID = lblGUID.Text
        gsEindrapport = txtEindrapport.Text
        gsProjectOmschrijvingKort = Trim(txtKorteOmschrijvingProject.Text)
        gsOrdernummer = Trim(txtOrdernummer.Text)
        gsOGEnummer = Trim(txtOGEnummer.Text)
        STARTDATE = Trim(STARTDATETXT.Text)
        gsRepdate = Trim(REPDATETXT.Text)
        gsAutorisatie = Trim(txtAutorisatie.Text)
        gsVervalDatumRapport = Trim(txtVervaldatumRapport.Text)
        ' The scope list box is handed over together with the selected investigation plan, the
        ' number of plans and the plan array; the result lands in gsOmvangInspectie.
        gsRALVORIAAsbestos.OmvangSaveListbox(gsOmvangInspectie, lstOmvang, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan)
        ' CRLF becomes "##" so the text fits on one stored line; the next line removes any CR
        ' without a LF, e.g. "a" CRLF "b" gives "a##b".
        gsReikwijdteOnderzoekToelichting = txtOmvangToelichting.Text.Replace(vbCrLf, "##")
        gsReikwijdteOnderzoekToelichting = gsReikwijdteOnderzoekToelichting.Replace(vbCr, "")
        gsReikwijdteOnderzoekNamelijk = txtOmvangNamelijk.Text
        gsOmvangOnderzoekKort = txtOmvangKort.Text
        ' Both onderwerp values are cleared first, so text matching item 0 or no item leaves them
        ' empty.
        gsOnderwerpInspectieAnders = ""
        gsOnderwerpInspectie = ""
        ' Items 1 to 4 map to codes "1" to "4" by exact text. Reaching the Items(5) test needs at
        ' least six entries in the combo box, otherwise the index is out of range.
        If cmbOnderwerp.Text = cmbOnderwerp.Items(1).ToString Then
            gsOnderwerpInspectie = "1"
        ElseIf cmbOnderwerp.Text = cmbOnderwerp.Items(2).ToString Then
            gsOnderwerpInspectie = "2"
        ElseIf cmbOnderwerp.Text = cmbOnderwerp.Items(3).ToString Then
            gsOnderwerpInspectie = "3"
        ElseIf cmbOnderwerp.Text = cmbOnderwerp.Items(4).ToString Then
            gsOnderwerpInspectie = "4"
        ElseIf cmbOnderwerp.Text.StartsWith(cmbOnderwerp.Items(5).ToString) Then
            gsOnderwerpInspectie = "9"
            gsOnderwerpInspectieAnders = Trim(cmbOnderwerp.Text.Substring(Len("anders nl:")))
        End If
        gsAanleidingInventarisatie = cmbAanleiding.Text
        gsDoelVanHetOnderzoek = txtDoelvanhetOnderzoek.Text
        gsDoelVanHetOnderzoekSelectie = ""
        With lstDoelvanhetOnderzoek
            If .SelectedItems.Count > 0 Then
                ' Selected items are joined with "##" between them and no separator at the end,
                ' e.g. "A" and "B" give "A##B". With no selection the value stays empty.
                For i = 1 To .SelectedItems.Count
                    If gsDoelVanHetOnderzoekSelectie <> "" Then gsDoelVanHetOnderzoekSelectie &= "##"
                    gsDoelVanHetOnderzoekSelectie &= .SelectedItems.Item(i - 1).ToString
                Next
            End If
        End With
        gsOpdrachtOmschrijving = txtOpdrachtomschrijving.Text.Replace(vbCrLf, "##")
        gsOpdrachtOmschrijving = gsOpdrachtOmschrijving.Replace(vbCr, "")
        gsOpdrachtDestructiefWerkenToegestaan = "0"
        ' Only the "yes" option sets "1"; any other state, including no option checked, keeps "0".
        If optOpdrachtDestructiefWerkToegestaanJa.Checked = True Then gsOpdrachtDestructiefWerkenToegestaan = "1"
        gsOnderwerpInspectieOpmerking = Trim(txtOnderwerpOpmerking.Text).Replace(vbCrLf, "##")
        gsOnderwerpInspectieOpmerking = gsOnderwerpInspectieOpmerking.Replace(vbCr, "")
        gsProjectOmschrijving = Trim(PROJOMSCHTXT.Text)
        gsRisicoBeoordeling = ""

        ' With nothing selected (index -1) the risk assessment stays an empty string; otherwise
        ' the selected index is stored.
        If cmbRisicobeoordeling.SelectedIndex > -1 Then
            ' When the general NVT setting is "1" and the selected entry equals TEKST(4266),
            ' ignoring case, 0 is stored instead of its index, e.g. a match at index 3 gives 0,
            ' not 3.
            If gsRALVORIAAlgemeen.NVTRisicoBeoordeling = "1" AndAlso cmbRisicobeoordeling.Items(cmbRisicobeoordeling.SelectedIndex).ToString.ToLower = TEKST(4266).ToLower Then
                gsRisicoBeoordeling = 0
            Else
                gsRisicoBeoordeling = cmbRisicobeoordeling.SelectedIndex
            End If
        End If

        ' Same hand-over as for the scope list, here for the report purpose list into
        ' gsDoelRapport.
        gsRALVORIAAsbestos.DoelRapportSaveListbox(gsDoelRapport, lstDoelRapport, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan)

        gsGeschiktheidOnderzoekToelichting = txtDoelRapportToelichting.Text.Trim.Replace(vbCrLf, "##")
        gsGeschiktheidOnderzoekToelichting = gsGeschiktheidOnderzoekToelichting.Replace(vbCr, "")
        ' The sources array is emptied here and nothing in this method refills it, so the count
        ' stays 0.
        giNrBronnen = 0
        ReDim gsBronnenResearch(giNrBronnen)
        giNrItemsAandacht = 0
        ReDim gsItemsAandacht(giNrItemsAandacht)
        ' Selected items go to indexes 1..n and the counter ends at n, e.g. three selections give
        ' a counter of 3 and an upper bound of 3. Slot 0 stays unused.
        With lstOverzichtItems
            If .SelectedItems.Count > 0 Then
                For i = 1 To .SelectedItems.Count
                    giNrItemsAandacht = giNrItemsAandacht + 1
                    ReDim Preserve gsItemsAandacht(giNrItemsAandacht)
                    gsItemsAandacht(giNrItemsAandacht) = .SelectedItems.Item(i - 1).ToString
                Next
            End If
        End With
        ' Same 1-based fill as above, for the list of items that need no attention.
        giNrItemsAandachtNiet = 0
        ReDim gsItemsAandachtNiet(giNrItemsAandachtNiet)
        With lstOverzichtItemsNiet
            If .SelectedItems.Count > 0 Then
                For i = 1 To .SelectedItems.Count
                    giNrItemsAandachtNiet = giNrItemsAandachtNiet + 1
                    ReDim Preserve gsItemsAandachtNiet(giNrItemsAandachtNiet)
                    gsItemsAandachtNiet(giNrItemsAandachtNiet) = .SelectedItems.Item(i - 1).ToString
                Next
            End If
        End With

        ' bewaren bij foto's doen

        FotosOnFlowpanel.SaveProjectFotos()

        ' The photo save call just above runs before the location fields are read; the address
        ' parts are stored separately and trimmed.
        gsLocationStreet = Trim(txtLocatieStreet.Text)
        gsLocationNumber = Trim(txtNumber.Text)
        gsLocationNumberLetter = Trim(txtNumberLetter.Text)
        gsLocationNumberAddition = Trim(txtNumberAddition.Text)

        gsPostcodeLokatie = Trim(txtLocatiePostcode.Text)
        gsPlaatsnaam = Trim(txtLocatiePlaats.Text)
        gsGemeente = Trim(txtGemeente.Text)
        gsComplexcode = Trim(txtComplexcode.Text)
        gsXCoordAlg = Trim(txtCoordX.Text)
        gsYCoordAlg = Trim(txtCoordY.Text)
        gsKadastraleGegevens = Trim(txtKadastraleGegevens.Text)
        gsOppervlak = Trim(txtOppervlakteLocatie.Text)
        gsOppervlakBebouwd = Trim(txtOppervlakteBebouwd.Text)
        gsLocatieTelefoon = Trim(txtLocatieTelefoon.Text)
        gsLocatieEmail = Trim(txtLocatieEmail.Text)
        ' Defaults to "1" (in use); only the "not in use" option gives "0".
        gsLocatieInGebruik = "1"
        If optLocatieNietInGebruik.Checked Then gsLocatieInGebruik = "0"
        gsGebruikersVanOnderzochteObject = Trim(txtGebruikers.Text)
        gsGebruikersVanOnderzochteObjectAdres = txtGebruikersAdres.Text
        gsGebruikersVanOnderzochteObjectPostcode = txtGebruikersPostcode.Text
        gsGebruikersVanOnderzochteObjectPlaats = txtGebruikersPlaats.Text
        gsEerderUitgevoerdOnderzoekSamenvatting = txtEerderUitgevoerdOnderzoekSamenvatting.Text.Replace(vbCrLf, "##")
        gsEerderUitgevoerdOnderzoekSamenvatting = gsEerderUitgevoerdOnderzoekSamenvatting.Replace(vbCr, "")
        gsOpdrachtgeverNaam = Trim(txtOpdrachtgeverNaam.Text)
        ' The client name is copied into two more globals, so all three hold the same trimmed
        ' text.
        gsKlantBedNaam = gsOpdrachtgeverNaam
        gsOpdrachtgever = gsKlantBedNaam
        gsOpdrachtgeverLogoNaam = lblOpdrachtgeverLogoNaam.Text
        gsKlantAdres = Trim(txtOpdrachtgeverAdres.Text)
        ' The client postcode global is filled from the client place text box.
        gsKlantPostcode = Trim(txtOpdrachtgeverPlaats.Text)
        gsContTitle = Trim(txtOpdrachtgeverContactpersoonTitel.Text)
        gsContFore = Trim(txtOpdrachtgeverContactpersoonVoorletters.Text)
        gsContLast = Trim(txtOpdrachtgeverContactpersoonAchternaam.Text)
        gsTelefoon = Trim(txtOpdrachtgeverTelefoon.Text)
        gsKlantEmail = Trim(txtOpdrachtgeverEmail.Text)
        gsKlantNummer = Trim(txtOpdrachtgeverKlantnummer.Text)
        gsEigenaarNaam = Trim(txtEigenaarNaam.Text)
        gsEigenaarLogoNaam = lblEigenaarLogoNaam.Text
        gsEigenaarAdres = Trim(txtEigenaarAdres.Text)
        gsEigenaarPostcode = Trim(txtEigenaarPostcode.Text)
        gsEigenaarPlaats = Trim(txtEigenaarPlaats.Text)
        gsEigenaarTelefoon = Trim(txtEigenaarTelefoon.Text)
        gsEigenaarEmail = Trim(txtEigenaarEmail.Text)
        gsFactuurBedNaam = Trim(txtFactuurNaam.Text)
        gsFactuurContTitle = txtFactuurContactpersoonTitel.Text
        gsFactuurContFore = Trim(txtFactuurContactpersoonVoorletters.Text)
        gsFactuurContLast = Trim(txtFactuurContactpersoonAchternaam.Text)
        gsFactuurAdres = Trim(txtFactuurAdres.Text)
        gsFactuurPostcode = Trim(txtFactuurPostcodePlaats.Text)
        gsFactuurNummer = Trim(txtFactuurNummer.Text)
        gsFactuurDebNummer = Trim(txtFactuurDebiteurnummer.Text)
        gsFactuurPrijsExBTWTotaal = Trim(txtFactuurTotaalPrijsExcl.Text)
        gsfactuurReferentie = txtFactuurReferentie.Text.Trim
        ' The picker's date is passed through Trim and CDate before formatting, so the stored due
        ' date is the short date text of the current culture.
        gsFactuurVervaldatum = CDate(Trim(dtpFactuurVervaldatum.Value)).ToShortDateString
        gsFactuurPrijsExBTW = ""
        ' The invoice price list is only collected when the INI setting for the invoice tab is not
        ' "2". Each entry gets a trailing "#", e.g. "10" and "20" give "10#20#".
        If IniFileShowHideRapportage.GetString("ShowTab", "GegevensFactuur", "0") <> "2" Then
            If lstFactuurPrijzen.Items.Count > 0 Then
                For i = 1 To lstFactuurPrijzen.Items.Count
                    gsFactuurPrijsExBTW = gsFactuurPrijsExBTW & lstFactuurPrijzen.Items(i - 1) & "#"
                Next

            End If
        End If
        ' A checked BTW-verlegd box stores "-1" instead of an amount.
        If chkBTWVerlegd.Checked = True Then
            gsFactuurBTW = "-1"
        Else
            gsFactuurBTW = txtFactuurBTW.Text
            ' With Resume Next, a value CDbl cannot read skips the formatting and keeps the raw
            ' text. A number such as 21 becomes "21.00", with the decimal separator of the current
            ' culture.
            On Error Resume Next
            If gsFactuurBTW <> "" Then gsFactuurBTW = Format(CDbl(gsFactuurBTW), "0.00")
            On Error GoTo 0
        End If
        gsFactuurPrijsInBTW = Trim(txtFactuurTotaalPrijsIncl.Text)
        ' Same handling for the total including BTW: formatted to two decimals when numeric, left
        ' as typed when not.
        On Error Resume Next
        If gsFactuurPrijsInBTW <> "" Then gsFactuurPrijsInBTW = Format(CDbl(gsFactuurPrijsInBTW), "0.00")
        On Error GoTo 0
        ' Builds a seven-character flag string, one character per building type in this fixed
        ' order, e.g. only Woningen and Overige checked gives "0100001".
        gsBouwwerk = ""
        If chkBouwwerkUtiliteit.Checked = False Then gsBouwwerk &= "0" Else gsBouwwerk &= "1"
        If chkBouwwerkWoningen.Checked = False Then gsBouwwerk &= "0" Else gsBouwwerk &= "1"
        If chkBouwwerkAgrarischeGeb.Checked = False Then gsBouwwerk &= "0" Else gsBouwwerk &= "1"
        If chkBouwwerkFlats.Checked = False Then gsBouwwerk &= "0" Else gsBouwwerk &= "1"
        If chkBouwwerkKantoor.Checked = False Then gsBouwwerk &= "0" Else gsBouwwerk &= "1"
        If chkBouwwerkSchool.Checked = False Then gsBouwwerk &= "0" Else gsBouwwerk &= "1"
        If chkBouwwerkOverige.Checked = False Then gsBouwwerk &= "0" Else gsBouwwerk &= "1"
        gsBouwwerkOverige = txtBouwwerkOverige.Text
        gsLocatieOmschrijving = txtLocatieOmschrijving.Text
        gsBouwgeschiedenis = txtBouwgeschiedenis.Text

        gsToekomstigGebruik = txtToekomstigGebruik.Text
        If optRecenteSaneringJa.Checked Then
            gsRecenteSanering = "1"
        Else
            gsRecenteSanering = "0"
        End If
        gsRecenteSaneringText = txtRecenteSanering.Text

        gsProjectSpecifiekeBeperkingen = txtBeperkingen.Text
        gsProjectFunctie = txtProjectFunctie.Text
        gsBouwjaar = txtBouwjaar.Text
        gsProjectTechnischeRuimte = cmbProjectTechnischeRuimte.Text
        gsProjectKelder = cmbProjectKelder.Text
        gsProjectZolder = cmbProjectZolder.Text
        gsProjectAantalBouwlagen = txtBouwlagen.Text
        gsRapportVersienummer = txtRapportVersienummer.Text
        gsRapportStatus = cmbRapportStatus.Text
        gsTweedeLezer = cmbTweedeLezer.Text
        gsRapportReferentieNummer = txtRapportReferentienummer.Text

        gsVooronderzoekSamenvatting = txtSamenvattingVooronderzoek.Text.Replace(vbCrLf, "##")
        gsVooronderzoekSamenvatting = gsVooronderzoekSamenvatting.Replace(vbCr, "")
        gsVooronderzoekVoldoet = "1"
        If optVooronderzoekVoldoetNee.Checked Then gsVooronderzoekVoldoet = "0"
        gsVooronderzoekVoldoetToelichting = txtVooronderzoekVoldoetToel.Text.Replace(vbCrLf, "##")
        gsVooronderzoekVoldoetToelichting = gsVooronderzoekVoldoetToelichting.Replace(vbCr, "")
        gsDerdePartijDirectieVoerder = Trim(txtDirectievoerder.Text)
        gsDerdePartijProjectbegeleiding = Trim(txtProjectbegeleiding.Text)
        gsDerdePartijAsbestverwijderingsbedrijf = Trim(txtAsbestverwijderingsbedrijf.Text)
        gsDerdePartijLaboVrijgave = Trim(txtVrijgavelabo.Text)
        gsDerdePartijAsbestInventarisatieBedrijf = Trim(txtAsbestinventarisatieDerdepartij.Text)
        gsDerdePartijAsbestInventarisatieBedrijfAscert = Trim(txtAsbestinventarisatieDerdepartijAscertcode.Text)
        gsAfwijkingen = txtAfwOnregelm.Text
        gsOnvolledigOnderzoek = txtMotOnvol.Text
        gs0Onderzoek = txtRed0Onderzoek.Text
        If opt0OnderzoekAdviesJa.Checked Then
            gs0OnderzoekAdvies = "1"
        Else
            gs0OnderzoekAdvies = "0"
        End If
        gsToelBOnderzoek = txtToelBonderzoek.Text
        ' An empty explanation is stored as "-1" rather than as an empty string.
        If gsToelBOnderzoek = "" Then gsToelBOnderzoek = "-1"
        If optBOnderzoekAdviesJa.Checked Then
            gsBOnderzoekAdvies = "1"
        Else
            gsBOnderzoekAdvies = "0"
        End If

        ' Only slot 1 of the conclusion arrays is written; with no list selection STDCONC(1) gets
        ' -1.
        CONCLOC(1) = Trim(txtConclLoc.Text)
        STDCONC(1) = lstConclLoc.SelectedIndex
        gsConclusionSummary = txtConclusionSummary.Text.Replace(vbCrLf, "##")
        gsConclusionSummary = gsConclusionSummary.Replace(vbCr, "")
        gsDestructiefWerkUitgevoerdToelichting = txtDestructiefWerkUitgevoerd.Text.Replace(vbCrLf, "##")
        gsDestructiefWerkUitgevoerdToelichting = gsDestructiefWerkUitgevoerdToelichting.Replace(vbCr, "")
        gsDestructiefWerkUitgevoerd = "0"
        If optDestructiefWerkUitgevoerdJa.Checked Then gsDestructiefWerkUitgevoerd = "1"
        gsAanvullendOnderzoek = txtAanvullendOnderzoek.Text.Replace(vbCrLf, "##")
        gsAanvullendOnderzoek = gsAanvullendOnderzoek.Replace(vbCr, "")

        ' Yes gives "1" and No gives "0". With neither checked, "0" is only written when the INI
        ' setting VerplRap is not "2"; otherwise the earlier value stays.
        If optAanvullendOnderzoekJa.Checked Then
            gsAanvullendOnderzoekOptie = "1"
        Else
            If optAanvullendOnderzoekNee.Checked Then
                gsAanvullendOnderzoekOptie = "0"
            Else
                If IniFileShowHideRapportage.GetString("AanvullendOnderzoek", "VerplRap", "0") <> "2" Then
                    gsAanvullendOnderzoekOptie = "0"
                End If

            End If

        End If

        gsAanvullendLuchtonderzoek = txtAanvullendLuchtonderzoek.Text.Replace(vbCrLf, "##")
        gsAanvullendLuchtonderzoek = gsAanvullendLuchtonderzoek.Replace(vbCr, "")
        If optAanvullendLuchtonderzoekJa.Checked Then
            gsAanvullendLuchtonderzoekOptie = "1"
        Else
            gsAanvullendLuchtonderzoekOptie = "0"
        End If

        gsGevaarlijkeSituaties = txtGevaarlijkeSituaties.Text.Replace(vbCrLf, "##")
        gsGevaarlijkeSituaties = gsGevaarlijkeSituaties.Replace(vbCr, "")
        If optGevaarlijkeSituatiesJa.Checked Then
            gsGevaarlijkeSituatiesOptie = "1"
        Else
            gsGevaarlijkeSituatiesOptie = "0"
        End If


        gsAdviesKorteTermijn = txtAdviesKorteTermijn.Text.Replace(vbCrLf, "##")
        gsAdviesKorteTermijn = gsAdviesKorteTermijn.Replace(vbCr, "")
        gsAdviesLangereTermijn = txtAdviesLangereTermijn.Text.Replace(vbCrLf, "##")
        gsAdviesLangereTermijn = gsAdviesLangereTermijn.Replace(vbCr, "")
        If optToplaagInspectieJa.Checked Then
            gsToplaagInspectie = "1"
        Else
            gsToplaagInspectie = "0"
        End If
        ' Here line breaks become a space, not "##", and no CR cleanup follows.
        gsKeramischeWol = txtKeramischWol.Text.Replace(vbCrLf, " ")
        gsSituatieschetsNrEmptyPages = VALSAFE(NBLANCOTXT.Text)
        ' Mode "1" is the default; the PDF option below switches it to "3".
        gsSituatieschetsMode = "1"
        giSituatieschetsNrPDF = 0
        ReDim gsSituatieschetsPDF(giSituatieschetsNrPDF)

        ' The file names come from the shadow list at the same position as the visible list, so
        ' the shadow list must hold at least as many items. Slot 0 stays unused.
        If lstSituatieschetsPDFs.Items.Count > 0 Then
            For i = 1 To lstSituatieschetsPDFs.Items.Count

                giSituatieschetsNrPDF = giSituatieschetsNrPDF + 1
                ReDim Preserve gsSituatieschetsPDF(giSituatieschetsNrPDF)
                gsSituatieschetsPDF(giSituatieschetsNrPDF) = lstSituatieschetsPDFsShadow.Items(i - 1)

            Next
        End If


        If optSituatieschetsPDF.Checked = True Then gsSituatieschetsMode = "3"

        ' Same pattern as the sketch: default mode "1", PDF names from the shadow list, mode "3"
        ' when the PDF option is checked.
        gsKadasterkaartNrEmptyPages = VALSAFE(txtKadasterNBLANCO.Text)
        gsKadasterkaartMode = "1"
        giKadasterkaartNrPDF = 0
        ReDim gsKadasterkaartPDF(giKadasterkaartNrPDF)

        If lstKadasterkaartPDFs.Items.Count > 0 Then
            For i = 1 To lstKadasterkaartPDFs.Items.Count

                giKadasterkaartNrPDF = giKadasterkaartNrPDF + 1
                ReDim Preserve gsKadasterkaartPDF(giKadasterkaartNrPDF)
                gsKadasterkaartPDF(giKadasterkaartNrPDF) = lstKadasterkaartPDFsShadow.Items(i - 1)

            Next
        End If

        If optKadasterkaartPDF.Checked = True Then gsKadasterkaartMode = "3"


        ' Unlike the sketch and the cadastral map, these PDF names are read from the visible list
        ' itself.
        gsAnalyseresultatenBijlageNrEmptyPages = VALSAFE(txtAnalyseresultatenBlanco.Text)
        giAnalyseresultatenBijlageMode = "1"
        giAnalyseresultatenBijlageNrPDF = 0
        ReDim gsAnalyseresultatenBijlagePDF(giAnalyseresultatenBijlageNrPDF)

        ' Each list item goes to index i, so n items give a counter of n and entries 1..n.
        If lstAnalyseresultatenBijlagePDFs.Items.Count > 0 Then
            For i = 1 To lstAnalyseresultatenBijlagePDFs.Items.Count

                giAnalyseresultatenBijlageNrPDF = giAnalyseresultatenBijlageNrPDF + 1
                ReDim Preserve gsAnalyseresultatenBijlagePDF(giAnalyseresultatenBijlageNrPDF)
                gsAnalyseresultatenBijlagePDF(giAnalyseresultatenBijlageNrPDF) = lstAnalyseresultatenBijlagePDFs.Items(i - 1)

            Next
        End If

        If optAnalyseresultatenBijlagePDF.Checked = True Then giAnalyseresultatenBijlageMode = "3"

        ' Same layout as the analysis results: default mode "1", names from the visible list, "3"
        ' for the PDF option.
        gsSMARTBijlageNrEmptyPages = VALSAFE(txtSmartBlanco.Text)
        giSMARTBijlageMode = "1"
        giSMARTBijlageNrPDF = 0
        ReDim gsSMARTBijlagePDF(giSMARTBijlageNrPDF)

        If lstSMARTBijlagePDFs.Items.Count > 0 Then
            For i = 1 To lstSMARTBijlagePDFs.Items.Count

                giSMARTBijlageNrPDF = giSMARTBijlageNrPDF + 1
                ReDim Preserve gsSMARTBijlagePDF(giSMARTBijlageNrPDF)
                gsSMARTBijlagePDF(giSMARTBijlageNrPDF) = lstSMARTBijlagePDFs.Items(i - 1)

            Next
        End If

        If optSMARTBijlagePDF.Checked = True Then giSMARTBijlageMode = "3"

        gsMogelijkAanwezigeToepassingen = txtMogelijkAanwezigeToepassingen.Text.Replace(vbCrLf, "##")
        gsMogelijkAanwezigeToepassingen = gsMogelijkAanwezigeToepassingen.Replace(vbCr, "")

        ' The case number and project code are upper-cased and trimmed; the activation code and
        ' report document are stored as typed.
        gsLAVSZaaknummer = txtLAVSZaaknummerProject.Text.ToUpper.Trim
        gsLAVSEindrapport = txtLAVSRapportdocument.Text
        gsLAVSProjectcode = txtLAVSProjectnummer.Text.ToUpper.Trim
        gsLAVSActiveringscode = txtLAVSActiveringscode.Text
        gsLAVSOpnemenInComplex = "0"
        ' Only a project that is not a complex can be marked for inclusion in a complex; for a
        ' complex this stays "0".
        If gbComplex = False AndAlso chkLAVSOpnemenInComplex.Checked = True Then gsLAVSOpnemenInComplex = "1"

        gsTechnischVerantwoordelijke = cmbTechVerantwoordelijke1.Text
        ' Defaults to "1"; only the "no" option sets "0". The same holds for the work equipment
        ' flag below.
        gsConformWerkplan = "1"
        If optWerkplanVoldoetNee.Checked Then gsConformWerkplan = "0"
        gsConformWerkplanToelichting = txtWerkplanVoldoetToel.Text.Replace(vbCrLf, "##")
        gsConformWerkplanToelichting = gsConformWerkplanToelichting.Replace(vbCr, "")
        gsArbeidsmiddelenVoldoet = "1"
        If optArboMiddelenVoldoenNee.Checked Then gsArbeidsmiddelenVoldoet = "0"
        gsArbeidsmiddelenVoldoetToelichting = txtArboMiddelenVoldoenToel.Text.Replace(vbCrLf, "##")
        gsArbeidsmiddelenVoldoetToelichting = gsArbeidsmiddelenVoldoetToelichting.Replace(vbCr, "")
        ' The inspection date is only taken while its field is visible; otherwise the global keeps
        ' its earlier value.
        If txtInspectieDatum.Visible Then
            gsDatumInspectie = txtInspectieDatum.Text
        End If

    End Sub

End Class
