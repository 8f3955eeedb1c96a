Partial Module ALGEMEE1

    ''' <summary>
    ''' Reads a V21 project file with the V22 reader.
    ''' </summary>
    Public Sub READAPRV21()
        Call READAPRV22()
    End Sub

    ''' <summary>
    ''' Reads a V22 project file, line for line in the order the program writes it: after the
    ''' version line a section header, then one value a line. A text that may run over several
    ''' lines ends with a DLIM line; a counted list gives its count and then its lines. The
    ''' project's investigation plan selects giInvestigationPlanSelected.
    ''' </summary>
    Public Sub READAPRV22()
        Dim FNR, P, NRECORD2, liCounter, liCounter1, liCounter2 As Integer
        Dim TMPSTR, lsTemp As String

        FNR = FreeFile()
        FileOpen(FNR, PROJECT, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo readfail

        TMPSTR = LineInput(FNR) 'versie
        TMPSTR = LineInput(FNR) '*****Algemene gegevens*****
        PROJAPP = LineInput(FNR)
        If Len(PROJAPP) > 0 Then
            If Right(PROJAPP, 1) = "." Then
                gsProjNum = PROJAPP & PROJSTEM
            Else
                gsProjNum = PROJSTEM & PROJAPP
            End If
        Else
            gsProjNum = PROJSTEM
        End If
        STARTDATE = LineInput(FNR)
        gsRepdate = LineInput(FNR)
        gsAutorisatie = LineInput(FNR)
        gsOpdrachtgever = LineInput(FNR)
        gsLokatieAdres = LineInput(FNR)
        gsPlaatsnaam = LineInput(FNR)
        gsGemeente = LineInput(FNR)
        gsXCoordAlg = LineInput(FNR)
        gsYCoordAlg = LineInput(FNR)
        gsOppervlak = LineInput(FNR)
        TMPSTR = LineInput(FNR) 'DLIM
        gsOmvangInspectie = LineInput(FNR)
        gsRisicoBeoordeling = LineInput(FNR)
        gsOppervlakBebouwd = LineInput(FNR)
        gsEigenaar = LineInput(FNR)
        If InStr(gsEigenaar, "#####") > 0 Then
            gsDoelRapport = Mid(gsEigenaar, InStr(gsEigenaar, "#####") + 5)
            gsEigenaar = Left(gsEigenaar, InStr(gsEigenaar, "#####") - 1)
        End If
        gsKlantBedNaam = LineInput(FNR)
        gsContTitle = LineInput(FNR)
        gsContFore = LineInput(FNR)
        gsContLast = LineInput(FNR)
        gsKlantAdres = ReadAPRText(FNR)
        gsKlantPostcode = LineInput(FNR)
        gsKlantEmail = LineInput(FNR)
        gsKlantNummer = LineInput(FNR)
        gsKlantAfdeling = LineInput(FNR)
        TMPSTR = LineInput(FNR) 'DLIM
        gsFactuurBedNaam = LineInput(FNR)
        gsFactuurContTitle = LineInput(FNR)
        gsFactuurContFore = LineInput(FNR)
        gsFactuurContLast = LineInput(FNR)
        gsFactuurAdres = ReadAPRText(FNR)
        gsFactuurPostcode = LineInput(FNR)
        gsFactuurNummer = LineInput(FNR)
        gsFactuurDebNummer = LineInput(FNR)
        gsFactuurPrijsExBTW = LineInput(FNR)
        gsFactuurPrijsExBTWTotaal = LineInput(FNR)
        gsFactuurBTW = LineInput(FNR)
        gsFactuurPrijsInBTW = LineInput(FNR)
        gsTelefoon = LineInput(FNR)
        gsFax = LineInput(FNR)
        gsKlantRp = LineInput(FNR)
        gsKlantLand = LineInput(FNR)
        TYPEONDERZOEK = LineInput(FNR)
        gsNaamAsbestBestand = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        gsOpmerkingen = ReadAPRText(FNR)
        gsLocatieOmschrijving = ReadAPRText(FNR)
        gsBouwGeschiedenis = ReadAPRText(FNR)
        gsAfwijkingen = ReadAPRText(FNR)
        gsOnvolledigOnderzoek = ReadAPRText(FNR)
        gs0Onderzoek = ReadAPRText(FNR)
        gs0OnderzoekAdvies = LineInput(FNR)
        gsToelBOnderzoek = ReadAPRText(FNR)
        gsBOnderzoekAdvies = LineInput(FNR)
        gsRecenteSanering = LineInput(FNR)
        gsRecenteSaneringText = ReadAPRText(FNR)
        CONCLOC(1) = ReadAPRText(FNR)
        STDCONC(1) = LineInput(FNR)
        P = Val(LineInput(FNR))
        If P >= 10 Then
            gsSituatieschetsMode = Val(Left(Trim(Str(P)), 1))
            giInspectie = Val(Mid(Trim(Str(P)), 2))
        Else
            gsSituatieschetsMode = P
            giInspectie = 0
        End If
        TMPSTR = LineInput(FNR)
        gsSituatieschetsNrEmptyPages = Val(LineInput(FNR))
        giNrFotos = Val(LineInput(FNR))
        If giNrFotos > 0 Then
            ReDim gsFotoBestand(giNrFotos)
            ReDim gsFotoLegenda(giNrFotos)
            ReDim gsFotoRuimte(giNrFotos)
            For liCounter = 1 To giNrFotos
                gsFotoBestand(liCounter) = LineInput(FNR)
                gsFotoLegenda(liCounter) = LineInput(FNR)
                gsFotoRuimte(liCounter) = LineInput(FNR)
            Next
        End If
        gsRamingSubtotaal = LineInput(FNR)
        gsRamingOnvoorzien = ReadAPRText(FNR)
        giSituatieschetsNrPDF = Val(LineInput(FNR))
        If giSituatieschetsNrPDF > 0 Then
            ReDim gsSituatieschetsPDF(giSituatieschetsNrPDF)
            For liCounter = 1 To giSituatieschetsNrPDF
                gsSituatieschetsPDF(liCounter) = LineInput(FNR)
            Next
        End If
        giAnalyseresultatenNrPDF = Val(LineInput(FNR))
        If giAnalyseresultatenNrPDF > 0 Then
            ReDim gsAnalyseresultatenPDF(giAnalyseresultatenNrPDF)
            For liCounter = 1 To giAnalyseresultatenNrPDF
                gsAnalyseresultatenPDF(liCounter) = LineInput(FNR)
            Next
        End If
        giAnalyseresultatenMode = Val(LineInput(FNR))
        gsAnalyseresultatenNrEmptyPages = LineInput(FNR)
        giSMARTNrPDF = Val(LineInput(FNR))
        If giSMARTNrPDF > 0 Then
            ReDim gsSMARTPDF(giSMARTNrPDF)
            For liCounter = 1 To giSMARTNrPDF
                gsSMARTPDF(liCounter) = LineInput(FNR)
            Next
        End If
        giSMARTMode = Val(LineInput(FNR))
        gsSMARTNrEmptyPages = LineInput(FNR)
        gsRamingTotaal = LineInput(FNR)
        gsRamingHflEuro = LineInput(FNR)
        giAantalRaming = Val(LineInput(FNR))
        If giAantalRaming > 0 Then
            ReDim gsRamingNaam(giAantalRaming)
            ReDim gsRamingObject(giAantalRaming)
            ReDim gsRamingBeschrijving(giAantalRaming)
            ReDim gsRamingAantal(giAantalRaming)
            ReDim gsRamingEenheid(giAantalRaming)
            ReDim gsRamingPrijsStuk(giAantalRaming)
            ReDim gsRamingPrijsTotaal(giAantalRaming)
            For liCounter = 1 To giAantalRaming
                gsRamingNaam(liCounter) = LineInput(FNR)
                gsRamingObject(liCounter) = LineInput(FNR)
                gsRamingBeschrijving(liCounter) = LineInput(FNR)
                gsRamingAantal(liCounter) = LineInput(FNR)
                gsRamingEenheid(liCounter) = LineInput(FNR)
                gsRamingPrijsStuk(liCounter) = LineInput(FNR)
                gsRamingPrijsTotaal(liCounter) = LineInput(FNR)
            Next
        End If
        giNrBronnen = Val(LineInput(FNR))
        If giNrBronnen > 0 Then
            ReDim gsBronnenResearch(giNrBronnen)
            For liCounter = 1 To giNrBronnen
                gsBronnenResearch(liCounter) = LineInput(FNR)
            Next
        End If
        giNrItemsAandacht = Val(LineInput(FNR))
        If giNrItemsAandacht > 0 Then
            ReDim gsItemsAandacht(giNrItemsAandacht)
            For liCounter = 1 To giNrItemsAandacht
                gsItemsAandacht(liCounter) = LineInput(FNR)
            Next
        End If
        giNrItemsAandachtNiet = Val(LineInput(FNR))
        If giNrItemsAandachtNiet > 0 Then
            ReDim gsItemsAandachtNiet(giNrItemsAandachtNiet)
            For liCounter = 1 To giNrItemsAandachtNiet
                gsItemsAandachtNiet(liCounter) = LineInput(FNR)
            Next
        End If
        TMPSTR = LineInput(FNR)
        gsProjectOmschrijving = ReadAPRText(FNR)
        TMPSTR = LineInput(FNR)
        gsProjectOmschrijvingKort = LineInput(FNR)
        gsTypenInventarisatieUitgevoerd = LineInput(FNR)
        gsLokatieAdres = ReadAPRText(FNR)
        gsPostcodeLokatie = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        gsVervalDatumRapport = LineInput(FNR)
        gsOmvangOnderzoekKort = LineInput(FNR)
        gsDerdePartijDirectieVoerder = LineInput(FNR)
        gsDerdePartijProjectbegeleiding = LineInput(FNR)
        gsDerdePartijAsbestverwijderingsbedrijf = LineInput(FNR)
        gsDerdePartijLaboVrijgave = LineInput(FNR)
        gsDerdePartijAsbestInventarisatieBedrijf = LineInput(FNR)
        gsDerdePartijAsbestInventarisatieBedrijfAscert = LineInput(FNR)
        gsOrdernummer = LineInput(FNR)
        gsControleStukken = LineInput(FNR)
        gsControleOverige = LineInput(FNR)
        gsControleOverigeTekst = LineInput(FNR)
        gsMogelijkAanwezigeToepassingen = LineInput(FNR)
        gsEerderOnderzoekUitgevoerd = LineInput(FNR)
        gsEerderUitgeverDoor = LineInput(FNR)
        gsEerderUitgeverSCA = LineInput(FNR)
        gsEerderUitgeverDIA = LineInput(FNR)
        gsEerderUitgeverIDDIA = LineInput(FNR)
        gsEerderUitgeverRapportnummer = LineInput(FNR)
        gsEerderUitgeverVrijgave = LineInput(FNR)
        gsAangeleverdeDocumentenKadKaar = LineInput(FNR)
        gsAangeleverdeDocumentenPlattegrond = LineInput(FNR)
        gsAangeleverdeDocumentenRapporages = LineInput(FNR)
        gsAangeleverdeDocumentenFotos = LineInput(FNR)
        gsInterviewBewoners = LineInput(FNR)
        gsInterviewGebruiker = LineInput(FNR)
        gsInterviewAannemers = LineInput(FNR)
        gsInterviewTechnischeDienst = LineInput(FNR)
        gsInterviewOverige = LineInput(FNR)
        gsKadasterkaartMode = Val(LineInput(FNR))
        TMPSTR = LineInput(FNR)
        gsKadasterkaartNrEmptyPages = Val(LineInput(FNR))
        TMPSTR = LineInput(FNR)
        gsPlaatsnaam = ReadAPRText(FNR)
        gsAanvullendeRubrieken = LineInput(FNR)
        gsNaamInspecteurs = ReadAPRText(FNR)
        gsOnderwerpInspectie = LineInput(FNR)
        gsOnderwerpInspectieAnders = LineInput(FNR)
        gsOnderwerpInspectieOpmerking = LineInput(FNR)
        gsDatumInspectie = ReadAPRText(FNR)
        gsInventarisatieVolledig = LineInput(FNR)
        gsOpdrachtgever = ReadAPRText(FNR)
        gsMethodeRisicopunten = LineInput(FNR)
        gsProjectSpecifiekeBeperkingen = ReadAPRText(FNR)
        TMPSTR = LineInput(FNR)
        giNrRecord1 = Val(LineInput(FNR))
        RedimVariabelenRecord1()
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                TMPSTR = LineInput(FNR)
                gsRuimteNaam(liCounter1) = LineInput(FNR)
                gsRuimteOmschrijving(liCounter1) = ReadAPRText(FNR)
                gsRuimteNaamInspecteur(liCounter1) = LineInput(FNR)
                gsRuimteDatumInspectie(liCounter1) = LineInput(FNR)
                gsRuimteAfmeting(liCounter1) = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                gsRuimteOpmerkingen(liCounter1) = ReadAPRText(FNR)
                CONCLOC(liCounter1 + 1) = ReadAPRText(FNR)
                STDCONC(liCounter1 + 1) = ReadAPRText(FNR)
                TMPSTR = LineInput(FNR)
                gsRuimtePlaatsProduct(liCounter1) = LineInput(FNR)
                gsRuimteGebruikRuimte(liCounter1) = LineInput(FNR)
                giNrRecord2(liCounter1) = Val(LineInput(FNR))
                If giNrRecord2(liCounter1) > NRECORD2 Then
                    NRECORD2 = giNrRecord2(liCounter1)
                    RedimVariabelenRecord2(NRECORD2)
                End If
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        TMPSTR = LineInput(FNR)
                        gsObjectNaam(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectOmschrijving(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsObjectHoofdgroep(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectAspect(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsObjectInvloedBuitenaf(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectPlaatsProduct(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectGebruikRuimte(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsObjectTypeSanering(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectNaamInspecteur(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectDatumInspectie(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectOppAsbest(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectInspecteerbaarheid(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectRedenNietInspecteerbaar(liCounter1, liCounter2) = ReadAPRText(FNR)
                        TMPSTR = LineInput(FNR)
                        gsObjectVermoedenAsbest(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectVermoedenAsbestTypeBAdvies(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectVermoedenAsbestReden(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectBereikbaarheid(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectBevestiging(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectRisicoOordeel(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsRisicoklasse(liCounter1, liCounter2) = LineInput(FNR)
                        gsRisicoklasseVoettekst(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectTypeAsbest(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectSoortAsbest(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsObjectSaneringsUrgentie(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectSaneringsUrgentieTekst(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsObjectOppStructuur(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectOppConditie(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectVerwijderingsmethode(liCounter1, liCounter2) = ReadAPRText(FNR)
                        TMPSTR = LineInput(FNR)
                        TMPSTR = LineInput(FNR)
                        TMPSTR = LineInput(FNR)
                        gsObjectMonstergeanalyseerd(liCounter1, liCounter2) = LineInput(FNR)
                        TMPSTR = LineInput(FNR)
                        gsObjectOpmerkingen(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsObjectHecht(liCounter1, liCounter2) = LineInput(FNR)
                        TMPSTR = LineInput(FNR)
                        gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectOpmerkingConclusie(liCounter1, liCounter2) = ReadAPRText(FNR)
                        gsObjectOnvoorzien(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectRisicoKlasseToel(liCounter1, liCounter2) = ReadAPRText(FNR)
                    Next
                End If
            Next
        End If
        gsEigenaarAdres = LineInput(FNR)
        gsEigenaarPostcode = LineInput(FNR)
        gsEigenaarPlaats = LineInput(FNR)
        gsEigenaarTelefoon = LineInput(FNR)
        gsEigenaarEmail = LineInput(FNR)
        gsLocatieTelefoon = LineInput(FNR)
        gsLocatieEmail = LineInput(FNR)
        gsLocatieInGebruik = LineInput(FNR)
        gsToekomstigGebruik = ReadAPRText(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        TMPSTR = LineInput(FNR)
                    Next
                End If
            Next
        End If
        giKadasterkaartNrPDF = Val(LineInput(FNR))
        If giKadasterkaartNrPDF > 0 Then
            ReDim gsKadasterkaartPDF(giKadasterkaartNrPDF)
            For liCounter = 1 To giKadasterkaartNrPDF
                gsKadasterkaartPDF(liCounter) = LineInput(FNR)
            Next
        End If
        gsProjectFase = LineInput(FNR)
        giRuimteObjectIndex = Val(LineInput(FNR))
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteIndex(liCounter1) = LineInput(FNR)
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectIndex(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        giNr10Records = Val(LineInput(FNR))
        If giNr10Records > 0 Then
            ReDim gs10Records(giNr10Records)
            For liCounter = 1 To giNr10Records
                gs10Records(liCounter) = LineInput(FNR)
            Next
        End If
        giNrDeskresearchRecords = Val(LineInput(FNR))
        If giNrDeskresearchRecords > 0 Then
            ReDim gsDeskresearchRecords(giNrDeskresearchRecords)
            For liCounter = 1 To giNrDeskresearchRecords
                gsDeskresearchRecords(liCounter) = LineInput(FNR)
            Next
        End If
        giNrNotitiesAfspraken = Val(LineInput(FNR))
        If giNrNotitiesAfspraken > 0 Then
            ReDim gsNotitiesAfspraken(giNrNotitiesAfspraken)
            For liCounter = 1 To giNrNotitiesAfspraken
                gsNotitiesAfspraken(liCounter) = LineInput(FNR)
            Next
        End If
        gsEerderUitgeverToelichting = LineInput(FNR)
        gsBouwjaar = LineInput(FNR)
        gsProjectTechnischeRuimte = LineInput(FNR)
        gsProjectKelder = LineInput(FNR)
        gsProjectTypeObject = LineInput(FNR)
        gsProjectFunctie = LineInput(FNR)
        gsBeperkteDoelruimteJaNee = LineInput(FNR)
        gsBeperkteDoelruimte = LineInput(FNR)
        gsEnriaFlag = LineInput(FNR)
        giNrUitslBepZBE = Val(LineInput(FNR))
        If giNrUitslBepZBE > 0 Then
            ReDim gsUitslBepZBE(giNrUitslBepZBE)
            For liCounter = 1 To giNrUitslBepZBE
                gsUitslBepZBE(liCounter) = LineInput(FNR)
            Next
        End If
        giNr14Records = Val(LineInput(FNR))
        If giNr14Records > 0 Then
            ReDim gs14Records(giNr14Records)
            For liCounter = 1 To giNr14Records
                gs14Records(liCounter) = LineInput(FNR)
            Next
        End If
        giNr15Records = Val(LineInput(FNR))
        If giNr15Records > 0 Then
            ReDim gs15Records(giNr15Records)
            For liCounter = 1 To giNr15Records
                gs15Records(liCounter) = LineInput(FNR)
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteEnriaGebouwID(liCounter1) = LineInput(FNR)
                gsRuimteEnriaGebouwDeelID(liCounter1) = LineInput(FNR)
                gsRuimteAantalruimtes(liCounter1) = LineInput(FNR)
                gsRuimteVermoedenAanwezigheidAsbest(liCounter1) = LineInput(FNR)
                gsRuimteBijzondereOmstandigheden(liCounter1) = LineInput(FNR)
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectHoeveelheidGetal(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectHoeveelheidEenheid(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectHoeveelheidAantal(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectEnriaGebouwdeelBronnenID(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectEnriaBronnenID(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectBronnummer(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectBronnummerVolgnummer(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectMonsterRuimte(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectMonsterLocatieInRuimte(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsBouwwerk = LineInput(FNR)
        gsBouwwerkOverige = LineInput(FNR).Replace("##", vbCrLf)
        gsAanleidingInventarisatie = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectDestructiefWerken(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectDestructiefWerkenToelichting(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsOpdrachtOmschrijving = LineInput(FNR)
        gsAanvullendOnderzoek = LineInput(FNR)
        gsAanvullendOnderzoekOptie = LineInput(FNR)
        gsAanvullendLuchtonderzoek = LineInput(FNR)
        gsAanvullendLuchtonderzoekOptie = LineInput(FNR)
        gsGevaarlijkeSituaties = LineInput(FNR)
        gsGevaarlijkeSituatiesOptie = LineInput(FNR)
        gsAdviesKorteTermijn = LineInput(FNR)
        gsAdviesLangereTermijn = LineInput(FNR)
        giNr16Records = Val(LineInput(FNR))
        If giNr16Records > 0 Then
            ReDim gs16Records(giNr16Records)
            For liCounter = 1 To giNr16Records
                gs16Records(liCounter) = LineInput(FNR)
            Next
        End If
        gsRapportVersienummer = LineInput(FNR)
        gsRapportStatus = LineInput(FNR)
        gsProjectZolder = LineInput(FNR)
        gsProjectAantalBouwlagen = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectVervolgAanpak(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsRapportReferentieNummer = LineInput(FNR)
        gsKadastraleGegevens = LineInput(FNR)
        gsGebruikersVanOnderzochteObject = LineInput(FNR)
        giNrEerderUitgevoerdOnderzoek = Val(LineInput(FNR))
        If giNrEerderUitgevoerdOnderzoek > 0 Then
            ReDim gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek)
            For liCounter = 1 To giNrEerderUitgevoerdOnderzoek
                gsEerderUitgevoerdOnderzoek(liCounter) = LineInput(FNR)
            Next
        End If
        gsVooronderzoekSamenvatting = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectFunctieBron(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        giNr17Records = Val(LineInput(FNR))
        If giNr17Records > 0 Then
            ReDim gs17Records(giNr17Records)
            For liCounter = 1 To giNr17Records
                gs17Records(liCounter) = LineInput(FNR)
            Next
        End If
        giNrKoppelAnalysemonstersGenomenmonsters = Val(LineInput(FNR))
        If giNrKoppelAnalysemonstersGenomenmonsters > 0 Then
            ReDim gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters)
            For liCounter = 1 To giNrKoppelAnalysemonstersGenomenmonsters
                gsKoppelAnalysemonstersGenomenmonsters(liCounter).Monstercode = LineInput(FNR)
                gsKoppelAnalysemonstersGenomenmonsters(liCounter).AnalyseMonsterNaam = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
            Next
        End If
        giNrAnalyseProjecten = Val(LineInput(FNR))
        If giNrAnalyseProjecten > 0 Then
            ReDim gsAnalyseProjecten(giNrAnalyseProjecten)
            For liCounter = 1 To giNrAnalyseProjecten
                gsAnalyseProjecten(liCounter).Bestandsnaam = LineInput(FNR)
                gsAnalyseProjecten(liCounter).IDOpdracht = LineInput(FNR)
                gsAnalyseProjecten(liCounter).IdOpdrachtLaboratorium = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Klantcode = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Certificaatnummer = LineInput(FNR)
                gsAnalyseProjecten(liCounter).CertificaatDatum = LineInput(FNR)
                gsAnalyseProjecten(liCounter).ProjectCode = LineInput(FNR)
                gsAnalyseProjecten(liCounter).ProjectNaam = LineInput(FNR)
                gsAnalyseProjecten(liCounter).ContactpersoonNaam = LineInput(FNR)
                gsAnalyseProjecten(liCounter).DatumLabopdracht = LineInput(FNR)
                gsAnalyseProjecten(liCounter).DatumOntvangstLabOpdracht = LineInput(FNR)
                gsAnalyseProjecten(liCounter).ProjectCoordinatorLab = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Ordernummer = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Opmerking = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Status = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Index = Val(LineInput(FNR))
                gsAnalyseProjecten(liCounter).LabNaamIni = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Rapportnaam = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Adres = LineInput(FNR)
                gsAnalyseProjecten(liCounter).Postcode = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                gsAnalyseProjecten(liCounter).KVKNummer = LineInput(FNR)
                gsAnalyseProjecten(liCounter).VestigingID = LineInput(FNR)
                gsAnalyseProjecten(liCounter).RapportNummer = LineInput(FNR)
                gsAnalyseProjecten(liCounter).RapportNummer2 = LineInput(FNR)
                TMPSTR = LineInput(FNR)
            Next
        End If
        giNrAnalyseMonsters = Val(LineInput(FNR))
        If giNrAnalyseMonsters > 0 Then
            ReDim gsAnalyseMonsters(giNrAnalyseMonsters)
            For liCounter = 1 To giNrAnalyseMonsters
                gsAnalyseMonsters(liCounter).Index = Val(LineInput(FNR))
                gsAnalyseMonsters(liCounter).IndexKoppelAnalyseprojecten = Val(LineInput(FNR))
                gsAnalyseMonsters(liCounter).idAnlMons = LineInput(FNR)
                gsAnalyseMonsters(liCounter).idAnlMonsLaboratorium = LineInput(FNR)
                gsAnalyseMonsters(liCounter).AnlMons = LineInput(FNR)
                gsAnalyseMonsters(liCounter).AnalyseDatum = LineInput(FNR)
                gsAnalyseMonsters(liCounter).ToepassingNaam = LineInput(FNR)
                gsAnalyseMonsters(liCounter).MonsterNemer = LineInput(FNR)
                gsAnalyseMonsters(liCounter).MonsternemerCertificaat = LineInput(FNR)
                gsAnalyseMonsters(liCounter).Monstersoort = LineInput(FNR)
                gsAnalyseMonsters(liCounter).Opmerking = LineInput(FNR)
                gsAnalyseMonsters(liCounter).Barcode = LineInput(FNR)
                gsAnalyseMonsters(liCounter).DatumMonstername = LineInput(FNR)
                gsAnalyseMonsters(liCounter).TijdMonstername = LineInput(FNR)
                gsAnalyseMonsters(liCounter).Verpakking = LineInput(FNR)
                gsAnalyseMonsters(liCounter).Status = LineInput(FNR)
                gsAnalyseMonsters(liCounter).AnlMonsCertificaatNummer = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
            Next
        End If
        giNrAnalyseResultaten = Val(LineInput(FNR))
        If giNrAnalyseResultaten > 0 Then
            ReDim gsAnalyseResultaten(giNrAnalyseResultaten)
            For liCounter = 1 To giNrAnalyseResultaten
                gsAnalyseResultaten(liCounter).Index = Val(LineInput(FNR))
                gsAnalyseResultaten(liCounter).IndexKoppelAnalysemonsters = Val(LineInput(FNR))
                gsAnalyseResultaten(liCounter).AnalyseNaam = LineInput(FNR)
                gsAnalyseResultaten(liCounter).Meetwaarde = LineInput(FNR)
                gsAnalyseResultaten(liCounter).Componentcode = LineInput(FNR)
                gsAnalyseResultaten(liCounter).Analysenorm = LineInput(FNR)
                gsAnalyseResultaten(liCounter).AnalyseTechniek = LineInput(FNR)
                gsAnalyseResultaten(liCounter).MonsterVoorbehandeling = LineInput(FNR)
                gsAnalyseResultaten(liCounter).Opmerking = LineInput(FNR)
                gsAnalyseResultaten(liCounter).Certificering = LineInput(FNR)
                gsAnalyseResultaten(liCounter).Status = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
                TMPSTR = LineInput(FNR)
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectTechnischeInstallatie(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectBouwjaar(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        giNr18Records = Val(LineInput(FNR))
        If giNr18Records > 0 Then
            ReDim gs18Records(giNr18Records)
            For liCounter = 1 To giNr18Records
                gs18Records(liCounter) = LineInput(FNR)
            Next
        End If
        gsComplexcode = LineInput(FNR)
        gsMeldingsformulierAangemaakt = LineInput(FNR)
        gsBronHoeveelheidInvoertechniekGebruikt = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectRisicoKlasseBinnenBuitenSanering(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectRisicoKlasseIntechnium(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsLAVSZaaknummer = LineInput(FNR)
        gsLAVSStatusExport = LineInput(FNR)
        gsLAVSDatumAcceptatie = LineInput(FNR)
        gsLAVSDatumMelding = LineInput(FNR)
        gsLAVSDatumExport = LineInput(FNR)
        gsLAVSDatumoplevering = LineInput(FNR)
        giNr41Records = Val(LineInput(FNR))
        If giNr41Records > 0 Then
            ReDim gs41Records(giNr41Records)
            For liCounter = 1 To giNr41Records
                gs41Records(liCounter) = LineInput(FNR)
            Next
        End If
        gsLAVSEindrapport = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectRedenNietBemonsterd(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectLAVSNaamWaarde(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsOpdrachtDestructiefWerkenToegestaan = LineInput(FNR)
        gsDestructiefWerkUitgevoerdToelichting = LineInput(FNR)
        gsDestructiefWerkUitgevoerd = LineInput(FNR)
        gsfactuurReferentie = LineInput(FNR)
        gsFactuurVervaldatum = LineInput(FNR)
        giNr32Records = Val(LineInput(FNR))
        If giNr32Records > 0 Then
            ReDim gs32Records(giNr32Records)
            For liCounter = 1 To giNr32Records
                gs32Records(liCounter) = LineInput(FNR)
            Next
        End If
        gsTweedeLezer = LineInput(FNR)
        gsToplaagInspectie = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectPotentieelRisico(liCounter1, liCounter2) = LineInput(FNR)
                        gsObjectPotentieelRisicoAanbevelingen(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsDoelVanHetOnderzoek = LineInput(FNR)
        gsDoelVanHetOnderzoekSelectie = LineInput(FNR)
        gsKeramischeWol = LineInput(FNR)
        giNr19Records = Val(LineInput(FNR))
        If giNr19Records > 0 Then
            ReDim gs19Records(giNr19Records)
            For liCounter = 1 To giNr19Records
                gs19Records(liCounter) = LineInput(FNR)
            Next
        End If
        giNrDigitaleInformatiedragers = Val(LineInput(FNR))
        If giNrDigitaleInformatiedragers > 0 Then
            ReDim gsDigitaleInformatiedragers(giNrDigitaleInformatiedragers)
            For liCounter = 1 To giNrDigitaleInformatiedragers
                gsDigitaleInformatiedragers(liCounter) = LineInput(FNR)
            Next
        End If
        giNrValidatiemetingen = Val(LineInput(FNR))
        If giNrValidatiemetingen > 0 Then
            ReDim gsValidatiemetingen(giNrValidatiemetingen)
            For liCounter = 1 To giNrValidatiemetingen
                gsValidatiemetingen(liCounter) = LineInput(FNR)
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteVerdieping(liCounter1) = LineInput(FNR)
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectVerdieping(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsApexLastExport = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteBarcode(liCounter1) = LineInput(FNR)
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectBarcode(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsECDateStart = LineInput(FNR)
        gsECDateEnd = LineInput(FNR)
        gsECTimeStart = LineInput(FNR)
        gsECTimeEnd = LineInput(FNR)
        gsECRemediationCompany = LineInput(FNR)
        gsECRemediationHandbookCode = LineInput(FNR)
        gsECRemediationInventoryCode = LineInput(FNR)
        gsECDocumentsApproved = LineInput(FNR)
        gsECRemediationExplanation = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        gsSafetyPrecautionsRemarks = LineInput(FNR)
        gsSafetyPrecautions = LineInput(FNR)
        gsRemediationConclusionEndRemarks = LineInput(FNR)
        gsRemediationConclusionEnd = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsBronECAllRemoved(liCounter1, liCounter2) = LineInput(FNR)
                        gsBronECAsbestLeftBehind(liCounter1, liCounter2) = LineInput(FNR)
                        gsBronECRemediationOK(liCounter1, liCounter2) = LineInput(FNR)
                        gsBronECRemediationExplanation(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsECRemediationCompanyAddress = LineInput(FNR)
        gsECRemediationCompanyTown = LineInput(FNR)
        gsECRemediationCompanyContact = LineInput(FNR)
        gsECRemediationriskclass = LineInput(FNR)
        gsECRemediationweather = LineInput(FNR)
        gsCERemediationVrijgaveDTA = LineInput(FNR)
        gsCERemediationSloopmeldingAanwezig = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        gsECRemediationHandbookRemarks = LineInput(FNR)
        gsConclusionSummary = LineInput(FNR)
        gsBOnderzoekDisable0Option = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        TMPSTR = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsPlanningStart = LineInput(FNR)
        gsPlanningStartTijd = LineInput(FNR)
        gsPlanningEindeVerwacht = LineInput(FNR)
        gsPlanningEindeVerwachtTijd = LineInput(FNR)
        gsPlanningUitvoerenDoor = LineInput(FNR)
        gsLocatieObject = LineInput(FNR)
        gsLocatieOverig = LineInput(FNR)
        gsLocatieToegangsvoorwaarden = LineInput(FNR)
        gsLocatieCalamiteiten = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        giNr62Records = Val(LineInput(FNR))
        If giNr62Records > 0 Then
            ReDim gs62Records(giNr62Records)
            For liCounter = 1 To giNr62Records
                gs62Records(liCounter) = LineInput(FNR)
            Next
        End If
        P = Val(LineInput(FNR))
        If P > 0 Then
            For liCounter = 1 To P
                TMPSTR = LineInput(FNR)
            Next
        End If
        P = Val(LineInput(FNR))
        If P > 0 Then
            For liCounter = 1 To P
                TMPSTR = LineInput(FNR)
            Next
        End If
        gsCEOppervlakteInspectiegebied = LineInput(FNR)
        gsCEWerkplanInOvereenstemming = LineInput(FNR)
        gsECRemediationWeatherTemperature = LineInput(FNR)
        gsECRemediationSituation = LineInput(FNR)
        gsCENietGeinspecteerdeGebieden = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsBronECRemovedAangelegenDelen(liCounter1, liCounter2) = LineInput(FNR)
                        gsBronECRemovedOndergelegenDelen(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsCERemediationCompanySC530 = LineInput(FNR)
        gsECRemediationDTAOnSite = LineInput(FNR)
        giNr79Records = Val(LineInput(FNR))
        If giNr79Records > 0 Then
            ReDim gs79Records(giNr79Records)
            For liCounter = 1 To giNr79Records
                gs79Records(liCounter) = LineInput(FNR)
            Next
        End If
        gs4Records = LineInput(FNR)
        giNr3Records = Val(LineInput(FNR))
        If giNr3Records > 0 Then
            ReDim gs3Records(giNr3Records)
            For liCounter = 1 To giNr3Records
                gs3Records(liCounter) = LineInput(FNR)
            Next
        End If
        giNr5Records = Val(LineInput(FNR))
        If giNr5Records > 0 Then
            ReDim gs5Records(giNr5Records)
            For liCounter = 1 To giNr5Records
                gs5Records(liCounter) = LineInput(FNR)
            Next
        End If
        giNr6Records = Val(LineInput(FNR))
        If giNr6Records > 0 Then
            ReDim gs6Records(giNr6Records)
            For liCounter = 1 To giNr6Records
                gs6Records(liCounter) = LineInput(FNR)
            Next
        End If
        lsTemp = LineInput(FNR)
        For liCounter = 1 To giNrInvestigationPlans
            If gsInvestigationPlan(liCounter).UniqueID = lsTemp Then giInvestigationPlanSelected = liCounter
        Next
        gbComplex = (LineInput(FNR) = "1")
        gsLocationNumber = LineInput(FNR)
        gsLocationNumberLetter = LineInput(FNR)
        gsLocationNumberAddition = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        TMPSTR = LineInput(FNR)
        gsTechnischVerantwoordelijke = LineInput(FNR)
        gsReikwijdteOnderzoekToelichting = LineInput(FNR)
        gsGeschiktheidOnderzoekToelichting = LineInput(FNR)
        gsVooronderzoekVoldoet = LineInput(FNR)
        gsVooronderzoekVoldoetToelichting = LineInput(FNR)
        gsArbeidsmiddelenVoldoet = LineInput(FNR)
        gsArbeidsmiddelenVoldoetToelichting = LineInput(FNR)
        gsConformWerkplan = LineInput(FNR)
        gsConformWerkplanToelichting = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteCode(liCounter1) = LineInput(FNR)
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectCodeOverzicht(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsReikwijdteOnderzoekNamelijk = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectVoorstelAfTeBakenenGebied(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectHoeveelheidMethode(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        giNrTekeningenProject = Val(LineInput(FNR))
        If giNrTekeningenProject > 0 Then
            ReDim gsTekeningenProject(giNrTekeningenProject)
            For liCounter = 1 To giNrTekeningenProject
                gsTekeningenProject(liCounter) = LineInput(FNR)
            Next
        End If
        giNrMileStonesExported = Val(LineInput(FNR))
        If giNrMileStonesExported > 0 Then
            ReDim gsMileStonesExported(giNrMileStonesExported)
            For liCounter = 1 To giNrMileStonesExported
                gsMileStonesExported(liCounter) = LineInput(FNR)
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteVisueleWaarnemingen(liCounter1) = LineInput(FNR)
            Next
        End If
        gsProjectNEN2991 = LineInput(FNR)
        gsGebruikersVanOnderzochteObjectAdres = LineInput(FNR)
        gsGebruikersVanOnderzochteObjectPostcode = LineInput(FNR)
        gsGebruikersVanOnderzochteObjectPlaats = LineInput(FNR)
        gsEerderUitgevoerdOnderzoekSamenvatting = LineInput(FNR)
        gsInspectieTijdstip = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteVisueleWaarnemingenPotRisico(liCounter1) = LineInput(FNR)
            Next
        End If
        gsOpdrachtgeverLogoNaam = LineInput(FNR)
        gsEigenaarLogoNaam = LineInput(FNR)
        gsProjectGUID = LineInput(FNR)
        gsEindrapport = LineInput(FNR)
        gsLAVSProjectcode = LineInput(FNR)
        gsLAVSActiveringscode = LineInput(FNR)
        gsLAVSOpnemenInComplex = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                gsRuimteMonstersMinLucht(liCounter1) = LineInput(FNR)
                gsRuimteMonstersMinKleef(liCounter1) = LineInput(FNR)
            Next
        End If
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectStatusInComplex(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        gsExtraVeldenPerAdres = LineInput(FNR)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liCounter1, liCounter2) = LineInput(FNR)
                    Next
                End If
            Next
        End If
        giNr45Records = Val(LineInput(FNR))
        If giNr45Records > 0 Then
            ReDim gs45Records(giNr45Records)
            For liCounter = 1 To giNr45Records
                gs45Records(liCounter) = LineInput(FNR)
            Next
        End If
        gs78Record = Val(LineInput(FNR))
        gsPlanningCalamiteit = LineInput(FNR)
        P = Val(LineInput(FNR))
        If P > 0 Then
            For liCounter = 1 To P
                TMPSTR = LineInput(FNR)
            Next
        End If
        P = Val(LineInput(FNR))
        If P > 0 Then
            For liCounter = 1 To P
                TMPSTR = LineInput(FNR)
            Next
        End If
        TMPSTR = LineInput(FNR)

        FileClose(FNR)
        Exit Sub

readfail:
        Dim readErr As Exception = Err.GetException()
        FileClose(FNR)
        Throw readErr
    End Sub

    ''' <summary>
    ''' Reads a text of one or more lines up to the DLIM line that ends it, joined with vbCrLf.
    ''' </summary>
    Private Function ReadAPRText(ByVal FNR As Integer) As String
        Dim TMPSTR As String
        ReadAPRText = LineInput(FNR)
        Do
            TMPSTR = LineInput(FNR)
            If TMPSTR = DLIM Then Exit Do
            ReadAPRText = ReadAPRText & vbCrLf & TMPSTR
        Loop
    End Function

End Module
