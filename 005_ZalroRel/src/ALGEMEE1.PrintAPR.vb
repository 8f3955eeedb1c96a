' Writes the whole in-memory project to the text file named by PROJECT, one value per line:
' general report data, client, invoice, photo and PDF lists, cost estimate, and then a nested
' block for each room and each of its objects. All values come from module-level globals, which
' are used here without qualification. A reader recovers the data only by taking lines in exactly
' this order. Each variable-length list is preceded by its count, and DLIM lines sit between fixed
' groups of fields, so one missing or extra line shifts every later value. Before writing, the
' file is made writable, and afterwards it is set to read-only.
Imports VB = Microsoft.VisualBasic
Imports ZalroRel.Global5
Imports ZalroRel.Global1

Partial Module ALGEMEE1

    Public Sub PRINTAPR()

        ' In TaldatoMode "3" nothing is written and the existing file is left exactly as it was.
        If TaldatoMode = "3" Then Exit Sub

        ' The loop counters and temporaries are typed Object, so indexing the arrays and comparing
        ' against the counts rely on late binding.
        Dim MARKER As Object
        Dim i As Object
        Dim J As Object
        Dim K As Object
        Dim DUMMY As Object
        ' FreeFile gives the next unused file number, so this handle does not collide with another
        ' file that is already open.
        Dim FILENR As Object = FreeFile()
        ' The previous save left the file read-only (see the end of this method), so that flag is
        ' cleared first. Without this, opening for Output on an existing file would fail. Output
        ' mode then truncates the old contents.
        SetAttr(PROJECT, FileAttribute.Normal)
        FileOpen(FILENR, PROJECT, OpenMode.Output)
        ' The header line joins the trimmed delimiter with the literal "V21", which makes it
        ' differ from the plain DLIM separator lines written later.
        PrintLine(FILENR, Trim(DLIM) + "V21")
        PrintLine(FILENR, "*****Algemene gegevens*****")
        PrintLine(FILENR, PROJAPP)
        PrintLine(FILENR, STARTDATE)
        PrintLine(FILENR, gsRepdate)
        PrintLine(FILENR, gsAutorisatie)
        PrintLine(FILENR, gsOpdrachtgever)
        PrintLine(FILENR, gsLokatieAdres)
        PrintLine(FILENR, gsPlaatsnaam)
        ' Two values share one line, joined by "#####". A reader has to split on that sequence, so
        ' the split is only unambiguous while neither value itself contains it.
        PrintLine(FILENR, gsGemeente + "#####" + gsLocatieInGebruik)
        PrintLine(FILENR, gsXCoordAlg)
        PrintLine(FILENR, gsYCoordAlg)
        PrintLine(FILENR, gsOppervlak)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsOmvangInspectie)
        PrintLine(FILENR, gsRisicoBeoordeling)
        PrintLine(FILENR, gsOppervlakBebouwd)
        ' The same "#####" packing is used here, this time for the owner and the report purpose.
        PrintLine(FILENR, gsEigenaar + "#####" + gsDoelRapport)
        PrintLine(FILENR, gsKlantBedNaam)
        PrintLine(FILENR, gsContTitle)
        PrintLine(FILENR, gsContFore)
        PrintLine(FILENR, gsContLast)
        PrintLine(FILENR, gsKlantAdres)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsKlantPostcode)
        PrintLine(FILENR, gsKlantEmail)
        PrintLine(FILENR, gsKlantNummer)
        PrintLine(FILENR, gsKlantAfdeling)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsFactuurBedNaam)
        PrintLine(FILENR, gsFactuurContTitle)
        PrintLine(FILENR, gsFactuurContFore)
        PrintLine(FILENR, gsFactuurContLast)
        PrintLine(FILENR, gsFactuurAdres)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsFactuurPostcode)
        PrintLine(FILENR, gsFactuurNummer)
        PrintLine(FILENR, gsFactuurDebNummer)
        PrintLine(FILENR, gsFactuurPrijsExBTW)
        PrintLine(FILENR, gsFactuurPrijsExBTWTotaal)
        PrintLine(FILENR, gsFactuurBTW)
        PrintLine(FILENR, gsFactuurPrijsInBTW)
        PrintLine(FILENR, gsTelefoon)
        PrintLine(FILENR, gsFax)
        PrintLine(FILENR, gsKlantRp)
        PrintLine(FILENR, gsKlantLand)
        PrintLine(FILENR, TYPEONDERZOEK)
        PrintLine(FILENR, gsNaamAsbestBestand)
        PrintLine(FILENR, gsAnalysesNaamBestand)
        PrintLine(FILENR, gsFoto)
        PrintLine(FILENR, gsOpmerkingen)
        ' The Call keyword is optional in Visual Basic, so these lines write exactly as the plain
        ' PrintLine calls above do.
        Call PrintLine(FILENR, DLIM)
        Call PrintLine(FILENR, gsLocatieOmschrijving)
        Call PrintLine(FILENR, DLIM)
        Call PrintLine(FILENR, gsBouwGeschiedenis)
        Call PrintLine(FILENR, DLIM)
        Call PrintLine(FILENR, gsAfwijkingen)
        Call PrintLine(FILENR, DLIM)
        Call PrintLine(FILENR, gsOnvolledigOnderzoek)
        Call PrintLine(FILENR, DLIM)
        Call PrintLine(FILENR, gs0Onderzoek)
        Call PrintLine(FILENR, DLIM)
        Call PrintLine(FILENR, gs0OnderzoekAdvies)
        Call PrintLine(FILENR, gsToelBOnderzoek)
        Call PrintLine(FILENR, DLIM)
        Call PrintLine(FILENR, gsBOnderzoekAdvies)
        Call PrintLine(FILENR, gsRecenteSanering)
        Call PrintLine(FILENR, gsRecenteSaneringText)
        PrintLine(FILENR, DLIM)
        ' Index 1 of CONCLOC and STDCONC holds the project-level entries. Room J uses index J + 1
        ' further down, so room 1 reads index 2 and the two never overlap.
        PrintLine(FILENR, CONCLOC(1))
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, STDCONC(1))
        ' Str puts a leading space before non-negative numbers, and Trim removes it, so the two
        ' values are glued together as decimal digits. For example, mode 2 and inspection 1 give
        ' "21", and Val turns that into 21. If giInspectie were 10, the result would be 210, so
        ' the digits alone do not show where the first value ends.
        DUMMY = Trim(Str(gsSituatieschetsMode)) + Trim(Str(giInspectie))
        MARKER = Val(DUMMY)
        PrintLine(FILENR, MARKER)
        PrintLine(FILENR, "")
        Call PrintLine(FILENR, gsSituatieschetsNrEmptyPages)
        ' The photo count is written even when it is zero. In that case this single "0" line is
        ' the whole photo block, because the loop below writes nothing.
        PrintLine(FILENR, giNrFotos)
        If giNrFotos > 0 Then
            ' Each photo writes three lines (file, caption, room), so the block is 1 + 3 × count
            ' lines long. With 2 photos that is 7 lines.
            For K = 1 To giNrFotos Step 1
                PrintLine(FILENR, gsFotoBestand(K))
                PrintLine(FILENR, gsFotoLegenda(K))
                Call PrintLine(FILENR, gsFotoRuimte(K))
            Next K
        End If
        Call PrintLine(FILENR, gsRamingSubtotaal)
        PrintLine(FILENR, gsRamingOnvoorzien)
        PrintLine(FILENR, DLIM)
        ' Each PDF list follows the same pattern: a count line, then one file name per entry from
        ' the 1-based array.
        PrintLine(FILENR, giSituatieschetsNrPDF)
        If giSituatieschetsNrPDF > 0 Then
            For K = 1 To giSituatieschetsNrPDF Step 1
                PrintLine(FILENR, gsSituatieschetsPDF(K))
            Next K
        End If
        PrintLine(FILENR, giAnalyseresultatenNrPDF)
        If giAnalyseresultatenNrPDF > 0 Then
            For K = 1 To giAnalyseresultatenNrPDF Step 1
                PrintLine(FILENR, gsAnalyseresultatenPDF(K))
            Next K
        End If
        PrintLine(FILENR, giAnalyseresultatenMode)
        PrintLine(FILENR, gsAnalyseresultatenNrEmptyPages)
        PrintLine(FILENR, giSMARTNrPDF)
        If giSMARTNrPDF > 0 Then
            For K = 1 To giSMARTNrPDF Step 1
                PrintLine(FILENR, gsSMARTPDF(K))
            Next K
        End If
        PrintLine(FILENR, giSMARTMode)
        PrintLine(FILENR, gsSMARTNrEmptyPages)
        PrintLine(FILENR, gsRamingTotaal)
        PrintLine(FILENR, gsRamingHflEuro)
        ' Every estimate row writes seven lines in a fixed order. With 3 rows, the block after
        ' this count line is 21 lines long.
        PrintLine(FILENR, giAantalRaming)
        If giAantalRaming > 0 Then
            For K = 1 To giAantalRaming Step 1
                PrintLine(FILENR, gsRamingNaam(K))
                PrintLine(FILENR, gsRamingObject(K))
                PrintLine(FILENR, gsRamingBeschrijving(K))
                PrintLine(FILENR, gsRamingAantal(K))
                PrintLine(FILENR, gsRamingEenheid(K))
                PrintLine(FILENR, gsRamingPrijsStuk(K))
                PrintLine(FILENR, gsRamingPrijsTotaal(K))
            Next
        End If
        ' The sources, attention items and non-attention items each use the same
        ' count-then-entries layout.
        PrintLine(FILENR, giNrBronnen)
        If giNrBronnen > 0 Then
            For K = 1 To giNrBronnen Step 1
                PrintLine(FILENR, gsBronnenResearch(K))
            Next K
        End If
        PrintLine(FILENR, giNrItemsAandacht)
        If giNrItemsAandacht > 0 Then
            For K = 1 To giNrItemsAandacht Step 1
                PrintLine(FILENR, gsItemsAandacht(K))
            Next K
        End If
        PrintLine(FILENR, giNrItemsAandachtNiet)
        If giNrItemsAandachtNiet > 0 Then
            For K = 1 To giNrItemsAandachtNiet Step 1
                PrintLine(FILENR, gsItemsAandachtNiet(K))
            Next K
        End If
        ' This literal header starts the second section. A reader can check for it to confirm it
        ' is still aligned with the file.
        PrintLine(FILENR, "***** 0-records *****")
        PrintLine(FILENR, gsProjectOmschrijving)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsProjectOmschrijvingKort)
        PrintLine(FILENR, gsTypenInventarisatieUitgevoerd)
        ' gsLokatieAdres was already written in the general block. It appears again at this
        ' position, and both copies take a line that the reader must consume.
        PrintLine(FILENR, gsLokatieAdres)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsPostcodeLokatie)
        PrintLine(FILENR, gsAnalysesCertificaatnummer)
        PrintLine(FILENR, gsVervalDatumRapport)
        PrintLine(FILENR, gsOmvangOnderzoekKort)
        PrintLine(FILENR, gsDerdePartijDirectieVoerder)
        PrintLine(FILENR, gsDerdePartijProjectbegeleiding)
        PrintLine(FILENR, gsDerdePartijAsbestverwijderingsbedrijf)
        PrintLine(FILENR, gsDerdePartijLaboVrijgave)
        PrintLine(FILENR, gsDerdePartijAsbestInventarisatieBedrijf)
        PrintLine(FILENR, gsDerdePartijAsbestInventarisatieBedrijfAscert)
        PrintLine(FILENR, gsOrdernummer)
        PrintLine(FILENR, gsControleStukken)
        PrintLine(FILENR, gsControleOverige)
        PrintLine(FILENR, gsControleOverigeTekst)
        PrintLine(FILENR, gsMogelijkAanwezigeToepassingen)
        PrintLine(FILENR, gsEerderOnderzoekUitgevoerd)
        PrintLine(FILENR, gsEerderUitgeverDoor)
        PrintLine(FILENR, gsEerderUitgeverSCA)
        PrintLine(FILENR, gsEerderUitgeverDIA)
        PrintLine(FILENR, gsEerderUitgeverIDDIA)
        PrintLine(FILENR, gsEerderUitgeverRapportnummer)
        PrintLine(FILENR, gsEerderUitgeverVrijgave)
        PrintLine(FILENR, gsAangeleverdeDocumentenKadKaar)
        PrintLine(FILENR, gsAangeleverdeDocumentenPlattegrond)
        PrintLine(FILENR, gsAangeleverdeDocumentenRapporages)
        PrintLine(FILENR, gsAangeleverdeDocumentenFotos)
        PrintLine(FILENR, gsInterviewBewoners)
        PrintLine(FILENR, gsInterviewGebruiker)
        PrintLine(FILENR, gsInterviewAannemers)
        PrintLine(FILENR, gsInterviewTechnischeDienst)
        PrintLine(FILENR, gsInterviewOverige)
        ' Like the sketch mode earlier, the cadastral-map mode is followed by an empty line and
        ' then the empty-page count.
        PrintLine(FILENR, gsKadasterkaartMode)
        PrintLine(FILENR, "")
        Call PrintLine(FILENR, gsKadasterkaartNrEmptyPages)
        PrintLine(FILENR, gsToekomstigGebruik)
        ' gsPlaatsnaam is written a second time, just as gsOpdrachtgever is below, so these
        ' positions repeat values from the general block.
        PrintLine(FILENR, gsPlaatsnaam)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsAanvullendeRubrieken)
        PrintLine(FILENR, gsNaamInspecteurs)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsOnderwerpInspectie)
        PrintLine(FILENR, gsOnderwerpInspectieAnders)
        PrintLine(FILENR, gsOnderwerpInspectieOpmerking)
        PrintLine(FILENR, gsDatumInspectie)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsInventarisatieVolledig)
        PrintLine(FILENR, gsOpdrachtgever)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, gsMethodeRisicopunten)
        PrintLine(FILENR, gsProjectSpecifiekeBeperkingen)
        PrintLine(FILENR, DLIM)
        PrintLine(FILENR, "***** Overige records *****")
        ' The room count controls the nested structure. Each room writes its fixed fields, then
        ' its own object count, then that many object blocks.
        PrintLine(FILENR, giNrRecord1)
        If giNrRecord1 > 0 Then
            For J = 1 To giNrRecord1 Step 1
                ' The header holds the 1-based room number and the room name. The name is also
                ' written on its own line directly after, which is the value a reader takes.
                PrintLine(FILENR, "***** Gegevens ruimte " + CStr(J) + " " + gsRuimteNaam(J) + " *****")
                PrintLine(FILENR, gsRuimteNaam(J))
                PrintLine(FILENR, gsRuimteOmschrijving(J))
                PrintLine(FILENR, DLIM)
                PrintLine(FILENR, gsRuimteNaamInspecteur(J))
                PrintLine(FILENR, gsRuimteDatumInspectie(J))
                Call PrintLine(FILENR, gsRuimteAfmeting(J))
                PrintLine(FILENR, gsRuimteFoto(J))
                Call PrintLine(FILENR, gsRuimteOpmerkingen(J))
                Call PrintLine(FILENR, DLIM)

                ' The room's conclusion texts are read at J + 1, because index 1 holds the
                ' project-level conclusions written earlier.
                PrintLine(FILENR, CONCLOC(J + 1))
                PrintLine(FILENR, DLIM)
                PrintLine(FILENR, STDCONC(J + 1))
                PrintLine(FILENR, DLIM)

                PrintLine(FILENR, gsRuimteInvloedBuitenaf(J))
                PrintLine(FILENR, gsRuimtePlaatsProduct(J))
                PrintLine(FILENR, gsRuimteGebruikRuimte(J))

                ' giNrRecord2(J) is the number of objects in room J. The object arrays are indexed
                ' by room first and object second.
                PrintLine(FILENR, giNrRecord2(J))
                If giNrRecord2(J) > 0 Then
                    For i = 1 To giNrRecord2(J) Step 1
                        ' The object header holds only the object name, with no number, unlike the
                        ' room header.
                        Call PrintLine(FILENR, "***** Gegevens object " + gsObjectNaam(J, i) + " *****")
                        PrintLine(FILENR, gsObjectNaam(J, i))
                        PrintLine(FILENR, gsObjectOmschrijving(J, i))
                        PrintLine(FILENR, DLIM)

                        PrintLine(FILENR, gsObjectHoofdgroep(J, i))
                        PrintLine(FILENR, gsObjectAspect(J, i))
                        PrintLine(FILENR, DLIM)

                        PrintLine(FILENR, gsObjectInvloedBuitenaf(J, i))
                        PrintLine(FILENR, gsObjectPlaatsProduct(J, i))
                        PrintLine(FILENR, gsObjectGebruikRuimte(J, i))
                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsObjectTypeSanering(J, i))
                        PrintLine(FILENR, gsObjectNaamInspecteur(J, i))
                        PrintLine(FILENR, gsObjectDatumInspectie(J, i))
                        PrintLine(FILENR, gsObjectOppAsbest(J, i))
                        PrintLine(FILENR, gsObjectInspecteerbaarheid(J, i))
                        PrintLine(FILENR, gsObjectRedenNietInspecteerbaar(J, i))

                        PrintLine(FILENR, DLIM)
                        ' After the DLIM line, an empty line is written at this fixed position in
                        ' every object block, so the reader must skip exactly one line here.
                        PrintLine(FILENR, "")

                        PrintLine(FILENR, gsObjectVermoedenAsbest(J, i))
                        PrintLine(FILENR, gsObjectVermoedenAsbestTypeBAdvies(J, i))
                        PrintLine(FILENR, gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(J, i))
                        PrintLine(FILENR, gsObjectVermoedenAsbestReden(J, i))
                        PrintLine(FILENR, gsObjectBereikbaarheid(J, i))
                        PrintLine(FILENR, gsObjectBevestiging(J, i))
                        PrintLine(FILENR, gsObjectRisicoOordeel(J, i))

                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsRisicoklasse(J, i))
                        PrintLine(FILENR, gsRisicoklasseVoettekst(J, i))
                        PrintLine(FILENR, gsObjectTypeAsbest(J, i))
                        PrintLine(FILENR, gsObjectSoortAsbest(J, i))
                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsObjectSaneringsUrgentie(J, i))

                        PrintLine(FILENR, gsObjectSaneringsUrgentieTekst(J, i))

                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsObjectOppStructuur(J, i))
                        PrintLine(FILENR, gsObjectOppConditie(J, i))
                        PrintLine(FILENR, gsObjectVerwijderingsmethode(J, i))

                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsObjectTypeMonsters(J, i))
                        PrintLine(FILENR, gsObjectOmschrijvingMonsters(J, i))
                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsObjectMonstergeanalyseerd(J, i))

                        PrintLine(FILENR, gsObjectFoto(J, i))
                        PrintLine(FILENR, gsObjectOpmerkingen(J, i))
                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsObjectHecht(J, i))
                        PrintLine(FILENR, "")
                        ' An empty or "0" value is replaced by "1" before it is written, and the
                        ' global array itself is changed. So saving also alters the in-memory
                        ' state, and "1" is what a later reload sees.
                        If gsObjectBevestigingVermoedenAsbest(J, i) = "" Or gsObjectBevestigingVermoedenAsbest(J, i) = "0" Then gsObjectBevestigingVermoedenAsbest(J, i) = "1"
                        PrintLine(FILENR, gsObjectBevestigingVermoedenAsbest(J, i))

                        PrintLine(FILENR, gsObjectOpmerkingConclusie(J, i))
                        PrintLine(FILENR, DLIM)
                        PrintLine(FILENR, gsObjectOnvoorzien(J, i))
                        PrintLine(FILENR, gsObjectRisicoKlasseToel(J, i))
                        PrintLine(FILENR, DLIM)
                    Next i
                End If
            Next J
        End If

        ' The owner and location contact fields follow the last room. gsLocatieInGebruik and
        ' gsToekomstigGebruik are written again here, after their earlier copies.
        PrintLine(FILENR, gsEigenaarAdres)
        PrintLine(FILENR, gsEigenaarPostcode)
        PrintLine(FILENR, gsEigenaarPlaats)
        PrintLine(FILENR, gsEigenaarTelefoon)
        PrintLine(FILENR, gsEigenaarEmail)
        PrintLine(FILENR, gsLocatieTelefoon)
        PrintLine(FILENR, gsLocatieEmail)
        PrintLine(FILENR, gsLocatieInGebruik)
        PrintLine(FILENR, gsToekomstigGebruik)
        PrintLine(FILENR, DLIM)


        ' A second pass writes one photo caption per object, in the same room-then-object order as
        ' above. No count line precedes these captions. A reader must add up the per-room object
        ' counts it already read to know how many lines to take: for example, rooms with 2 and 3
        ' objects give 5 caption lines.
        If giNrRecord1 > 0 Then
            For J = 1 To giNrRecord1 Step 1

                If giNrRecord2(J) > 0 Then
                    For i = 1 To giNrRecord2(J) Step 1
                        PrintLine(FILENR, gsObjectFotoLegenda(J, i))
                    Next i
                End If
            Next J
        End If

        ' The cadastral-map PDF list uses the usual layout of a count line followed by that many
        ' names.
        PrintLine(FILENR, giKadasterkaartNrPDF)
        If giKadasterkaartNrPDF > 0 Then
            For K = 1 To giKadasterkaartNrPDF Step 1
                PrintLine(FILENR, gsKadasterkaartPDF(K))
            Next K
        End If

        ' The project phase is the last value in the file.
        PrintLine(FILENR, gsProjectFase)

        ' Closing the file flushes the written lines to disk and frees the file number from
        ' FreeFile.
        FileClose(FILENR)

        ' The file is left read-only until the next save clears the flag again at the top of this
        ' method.
        SetAttr(PROJECT, FileAttribute.ReadOnly)

    End Sub

End Module
