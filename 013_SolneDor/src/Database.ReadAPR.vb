' Restores a saved project into the module's global variables by reading the file one line at a
' time in a fixed sequence, so each assignment depends on every read before it. LeesRegel and
' LeesTekst both read through the file number in miLeesBestand, which ReadAPRV22 opens before the
' sequence and closes after it. Each counted list reads its count, resizes its array with ReDim
' Preserve and fills indexes 1 to the count. The room count giNrRecord1 and the per-room object
' counts in giNrRecord2 are read once and then drive many later blocks that walk rooms and objects
' again. ReadAPRV20 and ReadAPRV21 hand over to ReadAPRV22.
Imports System.IO

Partial Module Database

    ''' <summary>
    ''' File number of the file being read. ReadAPRV22 sets it and LeesRegel reads from it, so only
    ''' one project file can be read through these helpers at a time; a nested read would replace
    ''' the number while the outer read still needs it.
    ''' </summary>
    Private miLeesBestand As Integer

    ''' <summary>
    ''' The reverse of PRINTAPR: reads a project file line for line in the order PRINTAPR writes
    ''' it. A value that PRINTAPR follows by a DLIM line may run over several lines and ends at
    ''' that DLIM line; a counted list gives its count and then its lines.
    ''' </summary>
    Public Sub ReadAPRV22(ByVal lsProjectFile As String, ByVal lsModus As String)
        ' liMaxRecord2 starts at 0 and only grows; it tracks the largest object count of any room
        ' read so far, so the object arrays are resized only when a room needs more room than any
        ' room before it.
        Dim liCounter, liCounter1, liCounter2, liMaxRecord2 As Integer
        ' lsTemp is reused: first for the combined owner and purpose line, later for the
        ' investigation plan ID and then for that plan's Pre2017 flag.
        Dim lsTemp, lsCheckStr As String

        ' FreeFile returns a file number not in use. If FileOpen fails, for example on a missing
        ' file, the exception leaves before the Try, so the Finally does not run and nothing needs
        ' closing. The file is opened for shared reading, so other readers are not locked out.
        miLeesBestand = FreeFile()
        FileOpen(miLeesBestand, lsProjectFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        ' Every read below takes the next line of the same open file, so the statements must stay
        ' in exactly the order of the lines in the file. Adding, removing or reordering a single
        ' read shifts every later value onto the wrong variable without any error.
        Try
            ' The first two lines are consumed and not stored; they must still be read so that the
            ' third line lands in PROJAPP.
            LeesRegel()
            LeesRegel()
            ' The file holds no keys or labels, so a value is identified only by its position;
            ' each line from here maps to one global variable.
            PROJAPP = LeesRegel()
            STARTDATE = LeesRegel()
            gsRepdate = LeesRegel()
            gsAutorisatie = LeesRegel()
            ' gsOpdrachtgever, gsLocationStreet and gsPlaatsnaam are read again further down as
            ' multi-line texts. The later read overwrites these values, so the ones read here only
            ' remain when the file ends before that later position.
            gsOpdrachtgever = LeesRegel()
            gsLocationStreet = LeesRegel()
            gsPlaatsnaam = LeesRegel()
            gsGemeente = LeesRegel()
            gsXCoordAlg = LeesRegel()
            gsYCoordAlg = LeesRegel()
            ' LeesTekst, unlike LeesRegel, can consume several lines, so the number of lines this
            ' value takes varies from file to file and shifts everything after it.
            gsOppervlak = LeesTekst()
            gsOmvangInspectie = LeesRegel()
            gsRisicoBeoordeling = LeesRegel()
            gsOppervlakBebouwd = LeesRegel()
            ' Owner name and report purpose share one line, separated by "#####". Appending the
            ' separator makes Split always return at least two parts: "X" becomes "X#####", giving
            ' "X" and an empty purpose, where Split("X")(1) on its own would throw. A line
            ' "X#####Y" gives "X" and "Y".
            lsTemp = LeesRegel() & "#####"
            gsEigenaarNaam = Split(lsTemp, "#####")(0)
            gsDoelRapport = Split(lsTemp, "#####")(1)
            gsKlantBedNaam = LeesRegel()
            gsContTitle = LeesRegel()
            gsContFore = LeesRegel()
            gsContLast = LeesRegel()
            gsKlantAdres = LeesTekst()
            gsKlantPostcode = LeesRegel()
            gsKlantEmail = LeesRegel()
            gsKlantNummer = LeesRegel()
            gsKlantAfdeling = LeesTekst()
            gsFactuurBedNaam = LeesRegel()
            gsFactuurContTitle = LeesRegel()
            gsFactuurContFore = LeesRegel()
            gsFactuurContLast = LeesRegel()
            gsFactuurAdres = LeesTekst()
            gsFactuurPostcode = LeesRegel()
            gsFactuurNummer = LeesRegel()
            gsFactuurDebNummer = LeesRegel()
            gsFactuurPrijsExBTW = LeesRegel()
            gsFactuurPrijsExBTWTotaal = LeesRegel()
            gsFactuurBTW = LeesRegel()
            gsFactuurPrijsInBTW = LeesRegel()
            gsTelefoon = LeesRegel()
            gsFax = LeesRegel()
            gsKlantRp = LeesRegel()
            gsKlantLand = LeesRegel()
            TYPEONDERZOEK = LeesRegel()
            gsNaamAsbestBestand = LeesRegel()
            ' Two lines consumed and discarded, only to keep the position.
            LeesRegel()
            LeesRegel()
            ' Several free-text values follow in a row, each ending at its own DLIM line; a text
            ' containing a line equal to DLIM would end there and shift every later value.
            gsOpmerkingen = LeesTekst()
            gsLocatieOmschrijving = LeesTekst()
            gsBouwgeschiedenis = LeesTekst()
            gsAfwijkingen = LeesTekst()
            gsOnvolledigOnderzoek = LeesTekst()
            gs0Onderzoek = LeesTekst()
            gs0OnderzoekAdvies = LeesRegel()
            gsToelBOnderzoek = LeesTekst()
            gsBOnderzoekAdvies = LeesRegel()
            gsRecenteSanering = LeesRegel()
            gsRecenteSaneringText = LeesTekst()
            ' Index 1 of CONCLOC and STDCONC holds the project-level value; the room loop below
            ' stores room n at index n + 1 so the two never collide.
            CONCLOC(1) = LeesTekst()
            STDCONC(1) = LeesRegel()
            ' This line packs two numbers. Its first character becomes gsSituatieschetsMode and
            ' the rest giInspectie, both through Val, which stops at the first non-numeric
            ' character and gives 0 for an empty string. Example: "215" gives mode 2 and
            ' inspection 15; an empty line gives 0 and 0.
            lsCheckStr = Trim(LeesRegel())
            gsSituatieschetsMode = Val(Left(lsCheckStr, 1))
            giInspectie = Val(Mid(lsCheckStr, 2))
            LeesRegel()
            gsSituatieschetsNrEmptyPages = LeesRegel()
            ' Photo count, then three lines per photo. The count is used as an array bound and a
            ' loop limit, so a non-numeric line throws on conversion, an exception the
            ' EndOfStreamException handler below does not catch; the Finally still closes the
            ' file.
            giNrFotos = LeesRegel()
            ' ReDim Preserve sizes each array to indexes 0 to the count and keeps existing
            ' elements still in range; index 0 stays unused because the loop starts at 1. With a
            ' count of 0 only index 0 remains and the loop is skipped. The three arrays share
            ' their index, so photo i is gsFotoBestand(i), gsFotoLegenda(i) and gsFotoRuimte(i).
            ReDim Preserve gsFotoBestand(giNrFotos)
            ReDim Preserve gsFotoLegenda(giNrFotos)
            ReDim Preserve gsFotoRuimte(giNrFotos)
            If giNrFotos > 0 Then
                ' Lines come photo by photo (file, legend, room, then the next photo), not as
                ' three separate lists.
                For liCounter = 1 To giNrFotos
                    gsFotoBestand(liCounter) = LeesRegel()
                    gsFotoLegenda(liCounter) = LeesRegel()
                    gsFotoRuimte(liCounter) = LeesRegel()
                Next
            End If
            ' gsRamingOnvoorzien is a multi-line text even though the estimate totals around it
            ' are single lines.
            gsRamingSubtotaal = LeesRegel()
            gsRamingOnvoorzien = LeesTekst()
            ' The count, resize, fill pattern repeats for each list below; the count must be read
            ' before the ReDim that uses it. Example: a count line "2" followed by "p1" and "p2"
            ' gives gsSituatieschetsPDF(1) = "p1" and gsSituatieschetsPDF(2) = "p2".
            giSituatieschetsNrPDF = LeesRegel()
            ReDim Preserve gsSituatieschetsPDF(giSituatieschetsNrPDF)
            If giSituatieschetsNrPDF > 0 Then
                For liCounter = 1 To giSituatieschetsNrPDF
                    gsSituatieschetsPDF(liCounter) = LeesRegel()
                Next
            End If
            giAnalyseresultatenBijlageNrPDF = LeesRegel()
            ReDim Preserve gsAnalyseresultatenBijlagePDF(giAnalyseresultatenBijlageNrPDF)
            If giAnalyseresultatenBijlageNrPDF > 0 Then
                For liCounter = 1 To giAnalyseresultatenBijlageNrPDF
                    gsAnalyseresultatenBijlagePDF(liCounter) = LeesRegel()
                Next
            End If
            giAnalyseresultatenBijlageMode = LeesRegel()
            gsAnalyseresultatenBijlageNrEmptyPages = LeesRegel()
            giSMARTBijlageNrPDF = LeesRegel()
            ReDim Preserve gsSMARTBijlagePDF(giSMARTBijlageNrPDF)
            If giSMARTBijlageNrPDF > 0 Then
                For liCounter = 1 To giSMARTBijlageNrPDF
                    gsSMARTBijlagePDF(liCounter) = LeesRegel()
                Next
            End If
            giSMARTBijlageMode = LeesRegel()
            gsSMARTBijlageNrEmptyPages = LeesRegel()
            gsRamingTotaal = LeesRegel()
            gsRamingHflEuro = LeesRegel()
            ' Each cost estimate row takes seven consecutive lines, one per array, and all seven
            ' arrays are sized by this one count.
            giAantalRaming = LeesRegel()
            ReDim Preserve gsRamingNaam(giAantalRaming)
            ReDim Preserve gsRamingObject(giAantalRaming)
            ReDim Preserve gsRamingBeschrijving(giAantalRaming)
            ReDim Preserve gsRamingAantal(giAantalRaming)
            ReDim Preserve gsRamingEenheid(giAantalRaming)
            ReDim Preserve gsRamingPrijsStuk(giAantalRaming)
            ReDim Preserve gsRamingPrijsTotaal(giAantalRaming)
            If giAantalRaming > 0 Then
                For liCounter = 1 To giAantalRaming
                    gsRamingNaam(liCounter) = LeesRegel()
                    gsRamingObject(liCounter) = LeesRegel()
                    gsRamingBeschrijving(liCounter) = LeesRegel()
                    gsRamingAantal(liCounter) = LeesRegel()
                    gsRamingEenheid(liCounter) = LeesRegel()
                    gsRamingPrijsStuk(liCounter) = LeesRegel()
                    gsRamingPrijsTotaal(liCounter) = LeesRegel()
                Next
            End If
            ' Sources, attention items and excluded items are three independent counted lists,
            ' each with its own count line.
            giNrBronnen = LeesRegel()
            ReDim Preserve gsBronnenResearch(giNrBronnen)
            If giNrBronnen > 0 Then
                For liCounter = 1 To giNrBronnen
                    gsBronnenResearch(liCounter) = LeesRegel()
                Next
            End If
            giNrItemsAandacht = LeesRegel()
            ReDim Preserve gsItemsAandacht(giNrItemsAandacht)
            If giNrItemsAandacht > 0 Then
                For liCounter = 1 To giNrItemsAandacht
                    gsItemsAandacht(liCounter) = LeesRegel()
                Next
            End If
            giNrItemsAandachtNiet = LeesRegel()
            ReDim Preserve gsItemsAandachtNiet(giNrItemsAandachtNiet)
            If giNrItemsAandachtNiet > 0 Then
                For liCounter = 1 To giNrItemsAandachtNiet
                    gsItemsAandachtNiet(liCounter) = LeesRegel()
                Next
            End If
            ' Three lines in this stretch (before and after the project description and after the
            ' location postcode) are read only to keep the position.
            LeesRegel()
            gsProjectOmschrijving = LeesTekst()
            LeesRegel()
            gsProjectOmschrijvingKort = LeesRegel()
            gsTypenInventarisatieUitgevoerd = LeesRegel()
            gsLocationStreet = LeesTekst()
            gsPostcodeLokatie = LeesRegel()
            LeesRegel()
            gsVervalDatumRapport = LeesRegel()
            gsOmvangOnderzoekKort = LeesRegel()
            gsDerdePartijDirectieVoerder = LeesRegel()
            gsDerdePartijProjectbegeleiding = LeesRegel()
            gsDerdePartijAsbestverwijderingsbedrijf = LeesRegel()
            gsDerdePartijLaboVrijgave = LeesRegel()
            gsDerdePartijAsbestInventarisatieBedrijf = LeesRegel()
            gsDerdePartijAsbestInventarisatieBedrijfAscert = LeesRegel()
            gsOrdernummer = LeesRegel()
            gsControleStukken = LeesRegel()
            gsControleOverige = LeesRegel()
            gsControleOverigeTekst = LeesRegel()
            gsMogelijkAanwezigeToepassingen = LeesRegel()
            gsEerderOnderzoekUitgevoerd = LeesRegel()
            gsEerderUitgeverDoor = LeesRegel()
            gsEerderUitgeverSCA = LeesRegel()
            gsEerderUitgeverDIA = LeesRegel()
            gsEerderUitgeverIDDIA = LeesRegel()
            gsEerderUitgeverRapportnummer = LeesRegel()
            gsEerderUitgeverVrijgave = LeesRegel()
            gsAangeleverdeDocumentenKadKaar = LeesRegel()
            gsAangeleverdeDocumentenPlattegrond = LeesRegel()
            gsAangeleverdeDocumentenRapporages = LeesRegel()
            gsAangeleverdeDocumentenFotos = LeesRegel()
            gsInterviewBewoners = LeesRegel()
            gsInterviewGebruiker = LeesRegel()
            gsInterviewAannemers = LeesRegel()
            gsInterviewTechnischeDienst = LeesRegel()
            gsInterviewOverige = LeesRegel()
            gsKadasterkaartMode = LeesRegel()
            LeesRegel()
            gsKadasterkaartNrEmptyPages = LeesRegel()
            LeesRegel()
            gsPlaatsnaam = LeesTekst()
            gsAanvullendeRubrieken = LeesRegel()
            gsNaamInspecteurs = LeesTekst()
            gsOnderwerpInspectie = LeesRegel()
            gsOnderwerpInspectieAnders = LeesRegel()
            gsOnderwerpInspectieOpmerking = LeesRegel()
            gsDatumInspectie = LeesTekst()
            gsInventarisatieVolledig = LeesRegel()
            gsOpdrachtgever = LeesTekst()
            gsMethodeRisicopunten = LeesRegel()
            gsProjectSpecifiekeBeperkingen = LeesTekst()
            LeesRegel()
            ' Number of rooms. Together with the per-room object counts read inside the loop, it
            ' sets how many lines each later per-room and per-object block consumes.
            giNrRecord1 = LeesRegel()
            ' Called once giNrRecord1 is known and before any room array is written at indexes 1
            ' to giNrRecord1.
            RedimVariabelenRecord1()
            If giNrRecord1 > 0 Then
                ' Each room starts with one discarded line, then its values, then its object
                ' count, with that room's objects nested directly after it.
                For liCounter1 = 1 To giNrRecord1
                    LeesRegel()
                    gsRuimteNaam(liCounter1) = LeesRegel()
                    ' Room description and remarks are multi-line, so a room's length in lines
                    ' varies; only the reading order fixes where it ends.
                    gsRuimteOmschrijving(liCounter1) = LeesTekst()
                    gsRuimteNaamInspecteur(liCounter1) = LeesRegel()
                    gsRuimteDatumInspectie(liCounter1) = LeesRegel()
                    gsRuimteAfmeting(liCounter1) = LeesRegel()
                    LeesRegel()
                    gsRuimteOpmerkingen(liCounter1) = LeesTekst()
                    ' Room 1 goes to index 2, room 2 to index 3, because index 1 already holds the
                    ' project-level value read earlier.
                    CONCLOC(liCounter1 + 1) = LeesTekst()
                    STDCONC(liCounter1 + 1) = LeesTekst()
                    LeesRegel()
                    gsRuimtePlaatsProduct(liCounter1) = LeesRegel()
                    gsRuimteGebruikRuimte(liCounter1) = LeesRegel()
                    ' Object count for this room, kept per room because every later per-object
                    ' block loops from 1 to giNrRecord2 of that room.
                    giNrRecord2(liCounter1) = LeesRegel()
                    ' In a single-line If the statement after the colon is also conditional, so
                    ' RedimVariabelenRecord2 runs only when this room has more objects than any
                    ' room before, and receives the new maximum. Counts 3, 2, 5 call it with 3 and
                    ' then with 5; rooms with 0 objects never call it.
                    If giNrRecord2(liCounter1) > liMaxRecord2 Then liMaxRecord2 = giNrRecord2(liCounter1) : RedimVariabelenRecord2(liMaxRecord2)
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            ' Each object starts with a discarded line; the other discarded lines
                            ' in this block are likewise read only to stay in step with the file.
                            LeesRegel()
                            gsObjectNaam(liCounter1, liCounter2) = LeesRegel()
                            ' Object values mix single lines and multi-line texts; each LeesTekst
                            ' must meet a text that ends at its DLIM line, or every following
                            ' object is misread.
                            gsObjectOmschrijving(liCounter1, liCounter2) = LeesTekst()
                            gsObjectHoofdgroep(liCounter1, liCounter2) = LeesRegel()
                            gsObjectAspect(liCounter1, liCounter2) = LeesTekst()
                            gsObjectInvloedBuitenaf(liCounter1, liCounter2) = LeesRegel()
                            gsObjectPlaatsProduct(liCounter1, liCounter2) = LeesRegel()
                            gsObjectGebruikRuimte(liCounter1, liCounter2) = LeesTekst()
                            gsObjectTypeSanering(liCounter1, liCounter2) = LeesRegel()
                            gsObjectNaamInspecteur(liCounter1, liCounter2) = LeesRegel()
                            gsObjectDatumInspectie(liCounter1, liCounter2) = LeesRegel()
                            gsObjectOppAsbest(liCounter1, liCounter2) = LeesRegel()
                            gsObjectInspecteerbaarheid(liCounter1, liCounter2) = LeesRegel()
                            gsObjectRedenNietInspecteerbaar(liCounter1, liCounter2) = LeesTekst()
                            LeesRegel()
                            gsObjectVermoedenAsbest(liCounter1, liCounter2) = LeesRegel()
                            gsObjectVermoedenAsbestTypeBAdvies(liCounter1, liCounter2) = LeesRegel()
                            gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(liCounter1, liCounter2) = LeesRegel()
                            gsObjectVermoedenAsbestReden(liCounter1, liCounter2) = LeesRegel()
                            gsObjectBereikbaarheid(liCounter1, liCounter2) = LeesRegel()
                            gsObjectBevestiging(liCounter1, liCounter2) = LeesRegel()
                            gsObjectRisicoOordeel(liCounter1, liCounter2) = LeesTekst()
                            gsRisicoklasse(liCounter1, liCounter2) = LeesRegel()
                            gsRisicoklasseVoettekst(liCounter1, liCounter2) = LeesRegel()
                            gsObjectTypeAsbest(liCounter1, liCounter2) = LeesRegel()
                            gsObjectSoortAsbest(liCounter1, liCounter2) = LeesTekst()
                            gsObjectSaneringsUrgentie(liCounter1, liCounter2) = LeesRegel()
                            gsObjectSaneringsUrgentieTekst(liCounter1, liCounter2) = LeesTekst()
                            gsObjectOppStructuur(liCounter1, liCounter2) = LeesRegel()
                            gsObjectOppConditie(liCounter1, liCounter2) = LeesRegel()
                            gsObjectVerwijderingsmethode(liCounter1, liCounter2) = LeesTekst()
                            LeesRegel()
                            LeesRegel()
                            LeesRegel()
                            gsObjectMonstergeanalyseerd(liCounter1, liCounter2) = LeesRegel()
                            LeesRegel()
                            gsObjectOpmerkingen(liCounter1, liCounter2) = LeesTekst()
                            gsObjectHecht(liCounter1, liCounter2) = LeesRegel()
                            LeesRegel()
                            If gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = "" Or gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = "0" Then gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = "1"
                            gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = LeesRegel()
                            gsObjectOpmerkingConclusie(liCounter1, liCounter2) = LeesTekst()
                            gsObjectOnvoorzien(liCounter1, liCounter2) = LeesRegel()
                            gsObjectRisicoKlasseToel(liCounter1, liCounter2) = LeesTekst()
                        Next
                    End If
                Next
            End If
            ' Owner and location details come after the complete room and object tree, so they are
            ' reached only once every nested record has been read.
            gsEigenaarAdres = LeesRegel()
            gsEigenaarPostcode = LeesRegel()
            gsEigenaarPlaats = LeesRegel()
            gsEigenaarTelefoon = LeesRegel()
            gsEigenaarEmail = LeesRegel()
            gsLocatieTelefoon = LeesRegel()
            gsLocatieEmail = LeesRegel()
            gsLocatieInGebruik = LeesRegel()
            gsToekomstigGebruik = LeesTekst()
            ' One line per object is consumed and dropped; the loops must still run so later
            ' values stay aligned. With two rooms holding 3 and 0 objects, exactly 3 lines are
            ' skipped.
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            LeesRegel()
                        Next
                    End If
                Next
            End If
            giKadasterkaartNrPDF = LeesRegel()
            ReDim Preserve gsKadasterkaartPDF(giKadasterkaartNrPDF)
            If giKadasterkaartNrPDF > 0 Then
                For liCounter = 1 To giKadasterkaartNrPDF
                    gsKadasterkaartPDF(liCounter) = LeesRegel()
                Next
            End If
            gsProjectFase = LeesRegel()
            giRuimteObjectIndex = LeesRegel()
            ' From here on, room and object values come in separate blocks, each walking rooms 1
            ' to giNrRecord1 and their objects in the order of the first room loop. A block
            ' reading one line per object consumes the sum of all giNrRecord2 values; with rooms
            ' of 2 and 1 objects, a block of two lines per object takes 6 lines.
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    ' In this block each room's line comes before its objects' lines: room 1, its
                    ' objects, room 2, its objects.
                    gsRuimteIndex(liCounter1) = LeesRegel()
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectIndex(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            giNr10Records = LeesRegel()
            ReDim Preserve gs10Records(giNr10Records)
            If giNr10Records > 0 Then
                For liCounter = 1 To giNr10Records
                    gs10Records(liCounter) = LeesRegel()
                Next
            End If
            giNrDeskresearchRecords = LeesRegel()
            ReDim Preserve gsDeskresearchRecords(giNrDeskresearchRecords)
            If giNrDeskresearchRecords > 0 Then
                For liCounter = 1 To giNrDeskresearchRecords
                    gsDeskresearchRecords(liCounter) = LeesRegel()
                Next
            End If
            giNrNotitiesAfspraken = LeesRegel()
            ReDim Preserve gsNotitiesAfspraken(giNrNotitiesAfspraken)
            If giNrNotitiesAfspraken > 0 Then
                For liCounter = 1 To giNrNotitiesAfspraken
                    gsNotitiesAfspraken(liCounter) = LeesRegel()
                Next
            End If
            gsEerderUitgeverToelichting = LeesRegel()
            gsBouwjaar = LeesRegel()
            gsProjectTechnischeRuimte = LeesRegel()
            gsProjectKelder = LeesRegel()
            gsProjectTypeObject = LeesRegel()
            gsProjectFunctie = LeesRegel()
            gsBeperkteDoelruimteJaNee = LeesRegel()
            gsBeperkteDoelruimte = LeesRegel()
            gsEnriaFlag = LeesRegel()
            giNrUitslBepZBE = LeesRegel()
            ReDim Preserve gsUitslBepZBE(giNrUitslBepZBE)
            If giNrUitslBepZBE > 0 Then
                For liCounter = 1 To giNrUitslBepZBE
                    gsUitslBepZBE(liCounter) = LeesRegel()
                Next
            End If
            giNr14Records = LeesRegel()
            ReDim Preserve gs14Records(giNr14Records)
            If giNr14Records > 0 Then
                For liCounter = 1 To giNr14Records
                    gs14Records(liCounter) = LeesRegel()
                Next
            End If
            giNr15Records = LeesRegel()
            ReDim Preserve gs15Records(giNr15Records)
            If giNr15Records > 0 Then
                For liCounter = 1 To giNr15Records
                    gs15Records(liCounter) = LeesRegel()
                Next
            End If
            ' Five lines per room and none for objects.
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    gsRuimteEnriaGebouwID(liCounter1) = LeesRegel()
                    gsRuimteEnriaGebouwDeelID(liCounter1) = LeesRegel()
                    gsRuimteAantalruimtes(liCounter1) = LeesRegel()
                    gsRuimteVermoedenAanwezigheidAsbest(liCounter1) = LeesRegel()
                    gsRuimteBijzondereOmstandigheden(liCounter1) = LeesRegel()
                Next
            End If
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            ' Seven lines per object, given object by object rather than field by
                            ' field.
                            gsObjectHoeveelheidGetal(liCounter1, liCounter2) = LeesRegel()
                            gsObjectHoeveelheidEenheid(liCounter1, liCounter2) = LeesRegel()
                            gsObjectHoeveelheidAantal(liCounter1, liCounter2) = LeesRegel()
                            gsObjectEnriaGebouwdeelBronnenID(liCounter1, liCounter2) = LeesRegel()
                            gsObjectEnriaBronnenID(liCounter1, liCounter2) = LeesRegel()
                            gsObjectBronnummer(liCounter1, liCounter2) = LeesRegel()
                            gsObjectBronnummerVolgnummer(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectMonsterRuimte(liCounter1, liCounter2) = LeesRegel()
                            gsObjectMonsterLocatieInRuimte(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsBouwwerk = LeesRegel()
            ' Line breaks are stored as "##" inside the single line and turned back into CR LF, so
            ' "a##b" becomes two lines.
            gsBouwwerkOverige = LeesRegel().Replace("##", Chr(13) & Chr(10))
            gsAanleidingInventarisatie = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectDestructiefWerken(liCounter1, liCounter2) = LeesRegel()
                            gsObjectDestructiefWerkenToelichting(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsOpdrachtOmschrijving = LeesRegel()
            gsAanvullendOnderzoek = LeesRegel()
            gsAanvullendOnderzoekOptie = LeesRegel()
            gsAanvullendLuchtonderzoek = LeesRegel()
            gsAanvullendLuchtonderzoekOptie = LeesRegel()
            gsGevaarlijkeSituaties = LeesRegel()
            gsGevaarlijkeSituatiesOptie = LeesRegel()
            gsAdviesKorteTermijn = LeesRegel()
            gsAdviesLangereTermijn = LeesRegel()
            giNr16Records = LeesRegel()
            ReDim Preserve gs16Records(giNr16Records)
            If giNr16Records > 0 Then
                For liCounter = 1 To giNr16Records
                    gs16Records(liCounter) = LeesRegel()
                Next
            End If
            gsRapportVersienummer = LeesRegel()
            gsRapportStatus = LeesRegel()
            gsProjectZolder = LeesRegel()
            gsProjectAantalBouwlagen = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectVervolgAanpak(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsRapportReferentieNummer = LeesRegel()
            gsKadastraleGegevens = LeesRegel()
            gsGebruikersVanOnderzochteObject = LeesRegel()
            giNrEerderUitgevoerdOnderzoek = LeesRegel()
            ReDim Preserve gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek)
            If giNrEerderUitgevoerdOnderzoek > 0 Then
                For liCounter = 1 To giNrEerderUitgevoerdOnderzoek
                    gsEerderUitgevoerdOnderzoek(liCounter) = LeesRegel()
                Next
            End If
            gsVooronderzoekSamenvatting = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectFunctieBron(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            giNr17Records = LeesRegel()
            ReDim Preserve gs17Records(giNr17Records)
            If giNr17Records > 0 Then
                For liCounter = 1 To giNr17Records
                    gs17Records(liCounter) = LeesRegel()
                Next
            End If
            ' Each link takes four lines; the last two are read and dropped.
            giNrKoppelAnalysemonstersGenomenmonsters = LeesRegel()
            ReDim Preserve gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters)
            If giNrKoppelAnalysemonstersGenomenmonsters > 0 Then
                For liCounter = 1 To giNrKoppelAnalysemonstersGenomenmonsters
                    gsKoppelAnalysemonstersGenomenmonsters(liCounter).Monstercode = LeesRegel()
                    gsKoppelAnalysemonstersGenomenmonsters(liCounter).AnalyseMonsterNaam = LeesRegel()
                    LeesRegel()
                    LeesRegel()
                Next
            End If
            ' Each analysis project takes 26 lines: 25 fields followed by one dropped line.
            giNrAnalyseProjecten = LeesRegel()
            ReDim Preserve gsAnalyseProjecten(giNrAnalyseProjecten)
            If giNrAnalyseProjecten > 0 Then
                For liCounter = 1 To giNrAnalyseProjecten
                    gsAnalyseProjecten(liCounter).Bestandsnaam = LeesRegel()
                    gsAnalyseProjecten(liCounter).IDOpdracht = LeesRegel()
                    gsAnalyseProjecten(liCounter).IdOpdrachtLaboratorium = LeesRegel()
                    gsAnalyseProjecten(liCounter).Klantcode = LeesRegel()
                    gsAnalyseProjecten(liCounter).Certificaatnummer = LeesRegel()
                    gsAnalyseProjecten(liCounter).CertificaatDatum = LeesRegel()
                    gsAnalyseProjecten(liCounter).ProjectCode = LeesRegel()
                    gsAnalyseProjecten(liCounter).ProjectNaam = LeesRegel()
                    gsAnalyseProjecten(liCounter).ContactpersoonNaam = LeesRegel()
                    gsAnalyseProjecten(liCounter).DatumLabopdracht = LeesRegel()
                    gsAnalyseProjecten(liCounter).DatumOntvangstLabOpdracht = LeesRegel()
                    gsAnalyseProjecten(liCounter).ProjectCoordinatorLab = LeesRegel()
                    gsAnalyseProjecten(liCounter).Ordernummer = LeesRegel()
                    gsAnalyseProjecten(liCounter).Opmerking = LeesRegel()
                    gsAnalyseProjecten(liCounter).Status = LeesRegel()
                    ' Index here and IndexKoppelAnalyseprojecten in the samples below are stored
                    ' as read; nothing in this method checks that they point to existing entries.
                    gsAnalyseProjecten(liCounter).Index = LeesRegel()
                    gsAnalyseProjecten(liCounter).LabNaamIni = LeesRegel()
                    gsAnalyseProjecten(liCounter).Rapportnaam = LeesRegel()
                    gsAnalyseProjecten(liCounter).Adres = LeesRegel()
                    gsAnalyseProjecten(liCounter).Postcode = LeesRegel()
                    gsAnalyseProjecten(liCounter).Woonplaats = LeesRegel()
                    gsAnalyseProjecten(liCounter).KVKNummer = LeesRegel()
                    gsAnalyseProjecten(liCounter).VestigingID = LeesRegel()
                    gsAnalyseProjecten(liCounter).RapportNummer = LeesRegel()
                    gsAnalyseProjecten(liCounter).RapportNummer2 = LeesRegel()
                    LeesRegel()
                Next
            End If
            ' Each sample takes 26 lines: 17 fields followed by nine dropped lines.
            giNrAnalyseMonsters = LeesRegel()
            ReDim Preserve gsAnalyseMonsters(giNrAnalyseMonsters)
            If giNrAnalyseMonsters > 0 Then
                For liCounter = 1 To giNrAnalyseMonsters
                    gsAnalyseMonsters(liCounter).Index = LeesRegel()
                    gsAnalyseMonsters(liCounter).IndexKoppelAnalyseprojecten = LeesRegel()
                    gsAnalyseMonsters(liCounter).idAnlMons = LeesRegel()
                    gsAnalyseMonsters(liCounter).idAnlMonsLaboratorium = LeesRegel()
                    gsAnalyseMonsters(liCounter).AnlMons = LeesRegel()
                    gsAnalyseMonsters(liCounter).AnalyseDatum = LeesRegel()
                    gsAnalyseMonsters(liCounter).ToepassingNaam = LeesRegel()
                    gsAnalyseMonsters(liCounter).MonsterNemer = LeesRegel()
                    gsAnalyseMonsters(liCounter).MonsternemerCertificaat = LeesRegel()
                    gsAnalyseMonsters(liCounter).Monstersoort = LeesRegel()
                    gsAnalyseMonsters(liCounter).Opmerking = LeesRegel()
                    gsAnalyseMonsters(liCounter).Barcode = LeesRegel()
                    gsAnalyseMonsters(liCounter).DatumMonstername = LeesRegel()
                    gsAnalyseMonsters(liCounter).TijdMonstername = LeesRegel()
                    gsAnalyseMonsters(liCounter).Verpakking = LeesRegel()
                    gsAnalyseMonsters(liCounter).Status = LeesRegel()
                    gsAnalyseMonsters(liCounter).AnlMonsCertificaatNummer = LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                Next
            End If
            ' Each result takes 21 lines: 11 fields followed by ten dropped lines.
            giNrAnalyseResultaten = LeesRegel()
            ReDim Preserve gsAnalyseResultaten(giNrAnalyseResultaten)
            If giNrAnalyseResultaten > 0 Then
                For liCounter = 1 To giNrAnalyseResultaten
                    gsAnalyseResultaten(liCounter).Index = LeesRegel()
                    gsAnalyseResultaten(liCounter).IndexKoppelAnalysemonsters = LeesRegel()
                    gsAnalyseResultaten(liCounter).AnalyseNaam = LeesRegel()
                    gsAnalyseResultaten(liCounter).Meetwaarde = LeesRegel()
                    gsAnalyseResultaten(liCounter).Componentcode = LeesRegel()
                    gsAnalyseResultaten(liCounter).Analysenorm = LeesRegel()
                    gsAnalyseResultaten(liCounter).AnalyseTechniek = LeesRegel()
                    gsAnalyseResultaten(liCounter).MonsterVoorbehandeling = LeesRegel()
                    gsAnalyseResultaten(liCounter).Opmerking = LeesRegel()
                    gsAnalyseResultaten(liCounter).Certificering = LeesRegel()
                    gsAnalyseResultaten(liCounter).Status = LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                    LeesRegel()
                Next
            End If
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectTechnischeInstallatie(liCounter1, liCounter2) = LeesRegel()
                            gsObjectBouwjaar(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            giNr18Records = LeesRegel()
            ReDim Preserve gs18Records(giNr18Records)
            If giNr18Records > 0 Then
                For liCounter = 1 To giNr18Records
                    gs18Records(liCounter) = LeesRegel()
                Next
            End If
            gsComplexcode = LeesRegel()
            gsMeldingsformulierAangemaakt = LeesRegel()
            gsBronHoeveelheidInvoertechniekGebruikt = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectRisicoKlasseBinnenBuitenSanering(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectRisicoKlasseIntechnium(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsLAVSZaaknummer = LeesRegel()
            gsLAVSStatusExport = LeesRegel()
            gsLAVSDatumAcceptatie = LeesRegel()
            gsLAVSDatumMelding = LeesRegel()
            gsLAVSDatumExport = LeesRegel()
            gsLAVSDatumoplevering = LeesRegel()
            giNr41Records = LeesRegel()
            ReDim Preserve gs41Records(giNr41Records)
            If giNr41Records > 0 Then
                For liCounter = 1 To giNr41Records
                    gs41Records(liCounter) = LeesRegel()
                Next
            End If
            gsLAVSEindrapport = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectRedenNietBemonsterd(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectLAVSNaamWaarde(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsOpdrachtDestructiefWerkenToegestaan = LeesRegel()
            gsDestructiefWerkUitgevoerdToelichting = LeesRegel()
            gsDestructiefWerkUitgevoerd = LeesRegel()
            gsfactuurReferentie = LeesRegel()
            gsFactuurVervaldatum = LeesRegel()
            giNr32Records = LeesRegel()
            ReDim Preserve gs32Records(giNr32Records)
            If giNr32Records > 0 Then
                For liCounter = 1 To giNr32Records
                    gs32Records(liCounter) = LeesRegel()
                Next
            End If
            gsTweedeLezer = LeesRegel()
            gsToplaagInspectie = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectPotentieelRisico(liCounter1, liCounter2) = LeesRegel()
                            gsObjectPotentieelRisicoAanbevelingen(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsDoelVanHetOnderzoek = LeesRegel()
            gsDoelVanHetOnderzoekSelectie = LeesRegel()
            gsKeramischeWol = LeesRegel()
            giNr19Records = LeesRegel()
            ReDim Preserve gs19Records(giNr19Records)
            If giNr19Records > 0 Then
                For liCounter = 1 To giNr19Records
                    gs19Records(liCounter) = LeesRegel()
                Next
            End If
            giNrDigitaleInformatiedragers = LeesRegel()
            ReDim Preserve gsDigitaleInformatiedragers(giNrDigitaleInformatiedragers)
            If giNrDigitaleInformatiedragers > 0 Then
                For liCounter = 1 To giNrDigitaleInformatiedragers
                    gsDigitaleInformatiedragers(liCounter) = LeesRegel()
                Next
            End If
            giNrValidatiemetingen = LeesRegel()
            ReDim Preserve gsValidatiemetingen(giNrValidatiemetingen)
            If giNrValidatiemetingen > 0 Then
                For liCounter = 1 To giNrValidatiemetingen
                    gsValidatiemetingen(liCounter) = LeesRegel()
                Next
            End If
            ' Interleaved again: each room's floor line comes before its objects' floor lines.
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    gsRuimteVerdieping(liCounter1) = LeesRegel()
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectVerdieping(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsApexLastExport = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    gsRuimteBarcode(liCounter1) = LeesRegel()
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectBarcode(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsECDateStart = LeesRegel()
            gsECDateEnd = LeesRegel()
            gsECTimeStart = LeesRegel()
            gsECTimeEnd = LeesRegel()
            gsECRemediationCompany = LeesRegel()
            gsECRemediationHandbookCode = LeesRegel()
            gsECRemediationInventoryCode = LeesRegel()
            gsECDocumentsApproved = LeesRegel()
            gsECRemediationExplanation = LeesRegel()
            gsECDocumentsRemarks = LeesRegel()
            gsSafetyPrecautionsRemarks = LeesRegel()
            gsSafetyPrecautions = LeesRegel()
            gsRemediationConclusionEndRemarks = LeesRegel()
            gsRemediationConclusionEnd = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsBronECAllRemoved(liCounter1, liCounter2) = LeesRegel()
                            gsBronECAsbestLeftBehind(liCounter1, liCounter2) = LeesRegel()
                            gsBronECRemediationOK(liCounter1, liCounter2) = LeesRegel()
                            gsBronECRemediationExplanation(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsECRemediationCompanyAddress = LeesRegel()
            gsECRemediationCompanyTown = LeesRegel()
            gsECRemediationCompanyContact = LeesRegel()
            gsECRemediationriskclass = LeesRegel()
            gsECRemediationweather = LeesRegel()
            gsECRemediationVrijgaveDTA = LeesRegel()
            gsECRemediationSloopmeldingAanwezig = LeesRegel()
            gsProjectCodeFromFile = LeesRegel()
            gsECRemediationHandbookRemarks = LeesRegel()
            gsConclusionSummary = LeesRegel()
            gsBOnderzoekDisable0Option = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectOpnemenLAVSExport(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsPlanningStart = LeesRegel()
            gsPlanningStartTijd = LeesRegel()
            gsPlanningEindeVerwacht = LeesRegel()
            gsPlanningEindeVerwachtTijd = LeesRegel()
            gsPlanningUitvoerenDoor = LeesRegel()
            gsLocatieObject = LeesRegel()
            gsLocatieOverig = LeesRegel()
            gsLocatieToegangsvoorwaarden = LeesRegel()
            gsLocatieCalamiteiten = LeesRegel()
            gsECDecontaminationUnit = LeesRegel()
            gsECMarks = LeesRegel()
            gsECStorageOfWaste = LeesRegel()
            giNr62Records = LeesRegel()
            ReDim Preserve gs62Records(giNr62Records)
            If giNr62Records > 0 Then
                For liCounter = 1 To giNr62Records
                    gs62Records(liCounter) = LeesRegel()
                Next
            End If
            giNr63Records = LeesRegel()
            ReDim Preserve gs63Records(giNr63Records)
            If giNr63Records > 0 Then
                For liCounter = 1 To giNr63Records
                    gs63Records(liCounter) = LeesRegel()
                Next
            End If
            giNr64Records = LeesRegel()
            ReDim Preserve gs64Records(giNr64Records)
            If giNr64Records > 0 Then
                For liCounter = 1 To giNr64Records
                    gs64Records(liCounter) = LeesRegel()
                Next
            End If
            gsCEOppervlakteInspectiegebied = LeesRegel()
            gsCEWerkplanInOvereenstemming = LeesRegel()
            gsECRemediationWeatherTemperature = LeesRegel()
            gsECRemediationSituation = LeesRegel()
            gsRemediationNotInspectedItems = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsBronECRemovedAangelegenDelen(liCounter1, liCounter2) = LeesRegel()
                            gsBronECRemovedOndergelegenDelen(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsCERemediationCompanySC530 = LeesRegel()
            gsECRemediationDTAOnSite = LeesRegel()
            giNr79Records = LeesRegel()
            ReDim Preserve gs79Records(giNr79Records)
            If giNr79Records > 0 Then
                For liCounter = 1 To giNr79Records
                    gs79Records(liCounter) = LeesRegel()
                Next
            End If
            ' A single line, not a counted list, unlike the record arrays around it.
            gs4Records = LeesRegel()
            giNr3Records = LeesRegel()
            ReDim Preserve gs3Records(giNr3Records)
            If giNr3Records > 0 Then
                For liCounter = 1 To giNr3Records
                    gs3Records(liCounter) = LeesRegel()
                Next
            End If
            giNr5Records = LeesRegel()
            ReDim Preserve gs5Records(giNr5Records)
            If giNr5Records > 0 Then
                For liCounter = 1 To giNr5Records
                    gs5Records(liCounter) = LeesRegel()
                Next
            End If
            giNr6Records = LeesRegel()
            ReDim Preserve gs6Records(giNr6Records)
            If giNr6Records > 0 Then
                For liCounter = 1 To giNr6Records
                    gs6Records(liCounter) = LeesRegel()
                Next
            End If
            ' This line holds the UniqueID of the selected investigation plan. The loop reads
            ' gsInvestigationPlan at indexes 0 to giNrInvestigationPlans, so those plans must be
            ' loaded before this method runs. The last matching index wins; with no match,
            ' giInvestigationPlanSelected keeps whatever it held before.
            lsTemp = LeesRegel()
            For liCounter = 0 To giNrInvestigationPlans
                If gsInvestigationPlan(liCounter).UniqueID = lsTemp Then giInvestigationPlanSelected = liCounter
            Next
            lsTemp = ""
            ' The bounds check turns a missing array or an out-of-range selection into an empty
            ' lsTemp, which means the complex flag below is read.
            If gsInvestigationPlan IsNot Nothing AndAlso giInvestigationPlanSelected >= 0 AndAlso giInvestigationPlanSelected <= UBound(gsInvestigationPlan) Then lsTemp = gsInvestigationPlan(giInvestigationPlanSelected).Pre2017
            ' The complex line is read in both branches so the position stays aligned; for a plan
            ' whose Pre2017 is "1" it is discarded. Otherwise gbComplex is True only for the exact
            ' text "1", so "0", "" or any other text gives False.
            If lsTemp = "1" Then
                LeesRegel()
            Else
                gbComplex = (LeesRegel() = "1")
            End If
            gsLocationNumber = LeesRegel()
            gsLocationNumberLetter = LeesRegel()
            gsLocationNumberAddition = LeesRegel()
            ' Two lines consumed without storing.
            LeesRegel()
            LeesRegel()
            gsTechnischVerantwoordelijke = LeesRegel()
            gsReikwijdteOnderzoekToelichting = LeesRegel()
            gsGeschiktheidOnderzoekToelichting = LeesRegel()
            gsVooronderzoekVoldoet = LeesRegel()
            gsVooronderzoekVoldoetToelichting = LeesRegel()
            gsArbeidsmiddelenVoldoet = LeesRegel()
            gsArbeidsmiddelenVoldoetToelichting = LeesRegel()
            gsConformWerkplan = LeesRegel()
            gsConformWerkplanToelichting = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    gsRuimteCode(liCounter1) = LeesRegel()
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectCodeOverzicht(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsReikwijdteOnderzoekNamelijk = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectVoorstelAfTeBakenenGebied(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectHoeveelheidMethode(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            giNrTekeningenProject = LeesRegel()
            ReDim Preserve gsTekeningenProject(giNrTekeningenProject)
            If giNrTekeningenProject > 0 Then
                For liCounter = 1 To giNrTekeningenProject
                    gsTekeningenProject(liCounter) = LeesRegel()
                Next
            End If
            giNrMileStonesExported = LeesRegel()
            ReDim Preserve gsMileStonesExported(giNrMileStonesExported)
            If giNrMileStonesExported > 0 Then
                For liCounter = 1 To giNrMileStonesExported
                    gsMileStonesExported(liCounter) = LeesRegel()
                Next
            End If
            ' One line per room and none for objects.
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    gsRuimteVisueleWaarnemingen(liCounter1) = LeesRegel()
                Next
            End If
            gsProjectNEN2991 = LeesRegel()
            gsGebruikersVanOnderzochteObjectAdres = LeesRegel()
            gsGebruikersVanOnderzochteObjectPostcode = LeesRegel()
            gsGebruikersVanOnderzochteObjectPlaats = LeesRegel()
            gsEerderUitgevoerdOnderzoekSamenvatting = LeesRegel()
            gsInspectieTijdstip = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    gsRuimteVisueleWaarnemingenPotRisico(liCounter1) = LeesRegel()
                Next
            End If
            gsOpdrachtgeverLogoNaam = LeesRegel()
            gsEigenaarLogoNaam = LeesRegel()
            gsProjectGUID = LeesRegel()
            gsEindrapport = LeesRegel()
            gsLAVSProjectcode = LeesRegel()
            gsLAVSActiveringscode = LeesRegel()
            gsLAVSOpnemenInComplex = LeesRegel()
            ' Two lines per room, given room by room rather than as two lists.
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    gsRuimteMonstersMinLucht(liCounter1) = LeesRegel()
                    gsRuimteMonstersMinKleef(liCounter1) = LeesRegel()
                Next
            End If
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectStatusInComplex(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            gsExtraVeldenPerAdres = LeesRegel()
            If giNrRecord1 > 0 Then
                For liCounter1 = 1 To giNrRecord1
                    If giNrRecord2(liCounter1) > 0 Then
                        For liCounter2 = 1 To giNrRecord2(liCounter1)
                            gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liCounter1, liCounter2) = LeesRegel()
                        Next
                    End If
                Next
            End If
            giNr45Records = LeesRegel()
            ReDim Preserve gs45Records(giNr45Records)
            If giNr45Records > 0 Then
                For liCounter = 1 To giNr45Records
                    gs45Records(liCounter) = LeesRegel()
                Next
            End If
            gs78Record = LeesRegel()
            gsPlanningCalamiteit = LeesRegel()
            giNr81Records = LeesRegel()
            ReDim Preserve gs81Records(giNr81Records)
            If giNr81Records > 0 Then
                For liCounter = 1 To giNr81Records
                    gs81Records(liCounter) = LeesRegel()
                Next
            End If
            ' As with the other lists, a count of 0 keeps only index 0 and reads no lines.
            giNrGegenereerdeRapporten = LeesRegel()
            ReDim Preserve gsGegenereerdeRapporten(giNrGegenereerdeRapporten)
            If giNrGegenereerdeRapporten > 0 Then
                For liCounter = 1 To giNrGegenereerdeRapporten
                    gsGegenereerdeRapporten(liCounter) = LeesRegel()
                Next
            End If
            ' Any new value must be read after this one: the EndOfStreamException handler only
            ' covers values missing at the end, and a value added anywhere earlier would shift
            ' every later read in existing files.
            gsOGEnummer = LeesRegel()
        Catch ex As EndOfStreamException
            ' An older file ends before the newer values; they keep their empty start.
        Finally
            ' Runs on every exit from the Try, after the caught end of file or any other
            ' exception, so the file number taken from FreeFile is released.
            FileClose(miLeesBestand)
        End Try
    End Sub

    ''' <summary>
    ''' V20 and V21 files are read by the V22 reader; the values they lack stay empty.
    ''' </summary>
    Public Sub ReadAPRV20(ByVal lsProjectFile As String, ByVal lsModus As String)
        ' Hands over unchanged, so all three versions share one reader and a change to ReadAPRV22
        ' also changes how V20 files load.
        ReadAPRV22(lsProjectFile, lsModus)
    End Sub

    ''' <summary>
    ''' Same hand-over as ReadAPRV20; values a V21 file lacks are covered by the end-of-file
    ''' handling in ReadAPRV22.
    ''' </summary>
    Public Sub ReadAPRV21(ByVal lsProjectFile As String, ByVal lsModus As String)
        ReadAPRV22(lsProjectFile, lsModus)
    End Sub

    ''' <summary>
    ''' Checks EOF before LineInput, so running past the end always surfaces as
    ''' EndOfStreamException, the one exception ReadAPRV22 treats as a normal end. Each call
    ''' advances the shared file by exactly one line.
    ''' </summary>
    Private Function LeesRegel() As String
        If EOF(miLeesBestand) Then Throw New EndOfStreamException()
        Return LineInput(miLeesBestand)
    End Function

    ''' <summary>
    ''' Reads a multi-line value. The first line is always taken as text, even if it equals DLIM.
    ''' Further lines are then appended with CR LF up to a line equal to DLIM, which is consumed but
    ''' not returned. Lines "a", "b", DLIM give "a" + CR LF + "b"; an empty line followed by DLIM
    ''' gives an empty string. A missing DLIM reads to the end of the file and throws
    ''' EndOfStreamException.
    ''' </summary>
    Private Function LeesTekst() As String
        Dim lsTekst As String = LeesRegel()
        Dim lsRegel As String = LeesRegel()
        Do While lsRegel <> DLIM
            lsTekst &= vbCrLf & lsRegel
            lsRegel = LeesRegel()
        Loop
        Return lsTekst
    End Function
End Module
