' Holds two module routines for reading and resetting a project: one reads a single row from an
' open file and decides from its leading number and pipe whether to pass it through KEYWORD, and
' the other puts the module's project globals back to their starting values. The reset takes a
' mode string, and the value "OPNIEUWINLEZEN" keeps order numbers, some record counters and most
' LAVS export fields that a full reset clears. The row reader uses no globals, only the file
' number it is given, while the reset also reads two defaults from the ini file object held by
' Opstarten.
Imports SolneDor.AlgemeenGebruiktAsbestSoftware

Partial Module Database
    ''' <summary>
    ''' Reads the next line from the file open under number shoFreefile and returns it. If the line
    ''' does not start with a recognised record number and a pipe, the value returned is whatever
    ''' KEYWORD gives for it with the arguments "ARABAS" and 2. The caller must already have the
    ''' file open for input. This function does not open or close it, and it does not test for end
    ''' of file.
    ''' </summary>
    Public Function ReadAsbRow(shoFreefile As Short) As String
        ' Starts True and is only ever cleared, so a row goes to KEYWORD unless at least one
        ' prefix test below matches.
        Dim lbKeywordEncoded As Boolean
        ' A runtime error, such as a failed read, is not raised. Execution moves on to the next
        ' statement, so a read that fails leaves the result unassigned and the prefix tests still
        ' run.
        On Error Resume Next
        ' A byte-order mark before the first line, as a UTF-8 writer puts there (the project move under Mono), is passed over.
        ReadAsbRow = LineInput(shoFreefile).TrimStart(ChrW(&HFEFF))
        lbKeywordEncoded = True
        ' Single-digit record numbers 0 to 9 are tested on two characters. A row such as "12|abc"
        ' does not match "1|" here, because its first two characters are "12". It is caught by the
        ' three-character test further down.
        If Left(ReadAsbRow, 2) = "0|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "1|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "2|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "3|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "4|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "5|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "6|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "7|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "8|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 2) = "9|" Then lbKeywordEncoded = False
        ' Two-digit numbers 10 to 90 are tested on three characters. The tests are independent and
        ' any match only clears the flag, so their order does not matter.
        If Left(ReadAsbRow, 3) = "10|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "11|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "12|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "13|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "14|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "15|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "16|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "17|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "18|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "19|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "20|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "21|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "22|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "23|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "24|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "25|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "26|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "27|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "28|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "29|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "30|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "31|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "32|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "33|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "34|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "35|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "36|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "37|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "38|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "39|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "40|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "41|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "42|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "43|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "44|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "45|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "46|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "47|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "48|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "49|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "50|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "51|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "52|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "53|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "54|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "55|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "56|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "57|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "58|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "59|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "60|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "61|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "62|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "63|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "64|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "65|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "66|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "67|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "68|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "69|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "70|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "71|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "72|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "73|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "74|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "75|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "76|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "77|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "78|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "79|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "80|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "81|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "82|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "83|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "84|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "85|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "86|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "87|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "88|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "89|" Then lbKeywordEncoded = False
        If Left(ReadAsbRow, 3) = "90|" Then lbKeywordEncoded = False
        ' 200 is the only three-digit number accepted. For example, "91|x" and "100|x" match none
        ' of the tests, so both go through KEYWORD, while "200|x" is returned as read.
        If Left(ReadAsbRow, 4) = "200|" Then lbKeywordEncoded = False
        ' The only change to the result after the read: the whole row is replaced by KEYWORD's
        ' return value.
        If lbKeywordEncoded Then ReadAsbRow = KEYWORD("ARABAS", ReadAsbRow, 2)
    End Function
    ''' <summary>
    ''' Puts the project globals back to defaults: free-text fields become an empty string, flag
    ''' fields become "0" or "1" as listed, and counters become 0. Passing "OPNIEUWINLEZEN" in
    ''' lsModus skips the guarded blocks. Any other value, including an empty string, resets
    ''' everything.
    ''' </summary>
    Public Sub EmptyGlobalVariables(ByVal lsModus As String)
        gsProjectFase = ""
        gsProjectOmschrijving = ""
        gsDatumInspectie = ""
        gsInspectieTijdstip = ""
        gsProjectNEN2991 = "0"
        gsExtraVeldenPerAdres = ""
        ' Three characters of "0" rather than one, unlike the single-character flags around it.
        gsTypenInventarisatieUitgevoerd = "000"
        gsLocationStreet = ""
        gsLocationNumber = ""
        gsLocationNumberLetter = ""
        gsLocationNumberAddition = ""
        ' Several flags here and further down default to "1" instead of "0". After a reset they
        ' start in the opposite state to flags such as gsProjectNEN2991.
        gsVooronderzoekVoldoet = "1"
        gsVooronderzoekVoldoetToelichting = ""
        gsArbeidsmiddelenVoldoet = "1"
        gsArbeidsmiddelenVoldoetToelichting = ""
        gsConformWerkplan = "1"
        gsConformWerkplanToelichting = ""
        gsTechnischVerantwoordelijke = ""
        gsReikwijdteOnderzoekToelichting = ""
        gsGeschiktheidOnderzoekToelichting = ""
        gsReikwijdteOnderzoekNamelijk = ""
        gsPostcodeLokatie = ""
        gsPlaatsnaam = ""
        gsNaamInspecteurs = ""
        gsOpdrachtgeverNaam = ""
        gsOpmerkingen = ""
        gsOnderwerpInspectie = ""
        gsOnderwerpInspectieAnders = ""
        gsOnderwerpInspectieOpmerking = ""
        gsProjectSpecifiekeBeperkingen = ""
        gsLocatieOmschrijving = ""
        gsBouwgeschiedenis = ""
        gsConclusionSummary = ""
        gsToekomstigGebruik = ""
        gsOpdrachtOmschrijving = ""
        ' Order and OGE numbers survive a reread, so a project reloaded with "OPNIEUWINLEZEN"
        ' keeps the identifiers it already held.
        If lsModus <> "OPNIEUWINLEZEN" Then
            gsOrdernummer = ""
            gsOGEnummer = ""
        End If
        gsOpdrachtDestructiefWerkenToegestaan = "0"
        gsToplaagInspectie = "0"
        gsSafetyPrecautionsRemarks = ""
        gsSafetyPrecautions = "1"
        gsRemediationConclusionEndRemarks = ""
        gsRemediationConclusionEnd = "1"
        gsECRemediationCompanyAddress = ""
        gsECRemediationCompanyTown = ""
        gsECRemediationCompanyContact = ""
        gsECRemediationriskclass = ""
        gsECRemediationweather = ""
        gsECRemediationVrijgaveDTA = "1"
        gsECRemediationSloopmeldingAanwezig = "1"
        gsECDecontaminationUnit = "1"
        gsECMarks = "1"
        gsECStorageOfWaste = "1"
        gsCEOppervlakteInspectiegebied = ""
        gsCEWerkplanInOvereenstemming = "1"
        gsECRemediationWeatherTemperature = ""
        gsECRemediationSituation = ""
        gsRemediationNotInspectedItems = ""
        gsCERemediationCompanySC530 = "1"
        gsECRemediationDTAOnSite = "1"
        gsECDateStart = ""
        gsECDateEnd = ""
        gsECTimeStart = ""
        gsECTimeEnd = ""
        gsECRemediationCompany = ""
        gsECRemediationHandbookCode = ""
        gsECRemediationHandbookRemarks = ""
        gsECRemediationInventoryCode = ""
        gsECRemediationExplanation = ""
        gsECDocumentsApproved = "1"
        gsECDocumentsRemarks = ""
        gsProjectCodeFromFile = ""
        gsAfwijkingen = ""
        gsOnvolledigOnderzoek = ""
        gs0Onderzoek = ""
        ' The advice flag starts at "0" while its companion text field starts empty.
        gs0OnderzoekAdvies = "0"
        gsDestructiefWerkUitgevoerdToelichting = ""
        gsDestructiefWerkUitgevoerd = "0"
        gsEigenaarNaam = ""
        gsEigenaarLogoNaam = ""
        gsEigenaarAdres = ""
        gsEigenaarPostcode = ""
        gsEigenaarPlaats = ""
        gsEigenaarTelefoon = ""
        gsEigenaarEmail = ""
        gsPlanningStart = ""
        gsPlanningStartTijd = ""
        gsPlanningEindeVerwacht = ""
        gsPlanningEindeVerwachtTijd = ""
        gsPlanningUitvoerenDoor = ""
        gsPlanningCalamiteit = ""
        gsControleStukken = "0"
        gsControleOverige = "0"
        gsControleOverigeTekst = ""
        gsMogelijkAanwezigeToepassingen = ""
        gsEerderOnderzoekUitgevoerd = "0"
        gsEerderUitgeverDoor = ""
        gsEerderUitgeverSCA = ""
        gsEerderUitgeverDIA = ""
        gsEerderUitgeverIDDIA = ""
        gsEerderUitgeverRapportnummer = ""
        gsEerderUitgeverVrijgave = ""
        gsEerderUitgeverToelichting = ""
        gsAangeleverdeDocumentenKadKaar = "0"
        gsAangeleverdeDocumentenPlattegrond = "0"
        gsAangeleverdeDocumentenRapporages = "0"
        gsAangeleverdeDocumentenFotos = "0"
        gsInterviewBewoners = "0"
        gsInterviewGebruiker = "0"
        gsInterviewAannemers = "0"
        gsInterviewTechnischeDienst = "0"
        gsInterviewOverige = "0"
        gsLocatieTelefoon = ""
        gsLocatieEmail = ""
        gsLocatieInGebruik = ""
        gsBouwwerk = ""
        gsBouwwerkOverige = ""
        ' Not reset to a constant. Read from the General section of the ini file, falling back to
        ' a text of two entries joined by "##" when the key is absent. The next line does the same
        ' for the other field.
        gsLocatieObject = Opstarten.IniFileAsbestIni.GetString("General", "DefaultMeldingsformulierObject", "Object standaard##Object standaard 2")
        gsLocatieOverig = Opstarten.IniFileAsbestIni.GetString("General", "DefaultMeldingsformulierOverig", "Overige 1##Overige 2")
        gsLocatieToegangsvoorwaarden = ""
        gsLocatieCalamiteiten = ""
        gsAanleidingInventarisatie = ""
        gsDoelVanHetOnderzoek = ""
        gsDoelVanHetOnderzoekSelectie = ""
        ' Counters go to zero here. The arrays they count are not cleared, except gs32Records at
        ' the end.
        giNr10Records = 0
        giRuimteObjectIndex = 0
        giNrDeskresearchRecords = 0
        giNrNotitiesAfspraken = 0
        giNrUitslBepZBE = 0
        giNr14Records = 0
        giNr15Records = 0
        giNr16Records = 0
        giNrEerderUitgevoerdOnderzoek = 0
        giNr17Records = 0
        giNr18Records = 0

        ' These three counters are kept on a reread, as are the drawing and exported milestone
        ' counters further down.
        If lsModus <> "OPNIEUWINLEZEN" Then
            giNr19Records = 0
            giNrDigitaleInformatiedragers = 0
            giNrValidatiemetingen = 0
        End If

        giNr62Records = 0
        giNr63Records = 0
        giNr64Records = 0
        giNr3Records = 0
        giNr5Records = 0
        giNr6Records = 0
        gs4Records = ""
        ' Set to -1 rather than 0, unlike the counters around it.
        giInvestigationPlanSelected = -1
        gbComplex = False
        If lsModus <> "OPNIEUWINLEZEN" Then
            giNrTekeningenProject = 0
            giNrMileStonesExported = 0
        End If
        giNr79Records = 0

        giNrKoppelAnalysemonstersGenomenmonsters = 0
        giNrAnalyseProjecten = 0
        gsLAVSZaaknummer = ""
        ' Direct acceptance defaults to "1" and is reset in every mode, while the export fields
        ' below depend on the mode.
        gsLAVSDirectAccepteren = "1"
        gsLAVSDatumAcceptatie = ""
        gsLAVSDatumMelding = ""
        ' A full reset also clears the LAVS export fields and the two counters that follow them.
        If lsModus <> "OPNIEUWINLEZEN" Then
            gsLAVSEindrapport = ""
            gsLAVSStatusExport = "0"
            gsLAVSDatumExport = ""
            gsLAVSDatumoplevering = ""
            gsLAVSProjectcode = ""
            gsLAVSActiveringscode = ""
            gsLAVSOpnemenInComplex = "0"
            giNr41Records = 0
            giNr45Records = 0
        Else
            ' On a reread the export status survives only as "4" or "5"; any other value, for
            ' example "2", is set back to "0". Either way, the other export fields keep what they
            ' held.
            If gsLAVSStatusExport <> "4" And gsLAVSStatusExport <> "5" Then gsLAVSStatusExport = "0"
        End If
        giNr32Records = 0
        ' ReDim without Preserve discards the old contents. With giNr32Records at 0, the array is
        ' rebuilt with a single element at index 0, so it is never left undimensioned after a
        ' reset.
        ReDim gs32Records(giNr32Records)
        gs80Record = ""
        ' Reset in every mode, together with gs80Record, as the last step.
        NFLDS = 0
    End Sub

End Module
