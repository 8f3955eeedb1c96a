' Loads one project file, whose path is in PROJECT, into this module's global fields and arrays,
' then calls PRINTAPR. It reads the fields line by line in a fixed order, so any change to that
' order must also be made wherever the file is written. A field that can hold several lines is
' read as a first line plus continuation lines up to a line equal to DLIM. Optional blocks begin
' with a DLIM marker line; when the marker is missing, that line is used as the value of a later
' field. Counts read with Input set the array sizes before the item blocks are read. Any read
' error closes the file and is rethrown to the caller.
Imports System.Math

Partial Module ALGEMEE1

    '************************************************************************
    '* READAPRV13B : lees het projectbestand 26-06-2013
    '****************************************************************************

    Public Sub READAPRV13B()
        Dim oParFile As Object
        Dim sTekst As String
        Dim sTekst1 As String
        Dim waarde As Integer
        Dim iWaarde As Object
        Dim sWaarde As Object
        Dim optreden As Object
        Dim N As Object
        Dim I As Object
        Dim J As Object


        ' FreeFile returns an unused file number. The project file is opened read-only and shared,
        ' so other readers can still open it.
        oParFile = FreeFile()
        FileOpen(oParFile, PROJECT, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        ' This is set only after the open. A failure to open PROJECT therefore reaches the caller
        ' directly, without passing through readfail.
        On Error GoTo readfail

        ' The first two lines of the file are read and thrown away.
        sTekst = LineInput(oParFile)
        sTekst = LineInput(oParFile)
        ' PROJAPP goes in front of PROJSTEM when it ends in a period, and after it otherwise. With
        ' PROJSTEM "123": PROJAPP "A." gives "A.123", "B" gives "123B", and an empty PROJAPP gives
        ' "123".
        PROJAPP = LineInput(oParFile)      'toevoeging 30 jan 2008
        If Len(PROJAPP) > 0 Then
            If Right(PROJAPP, 1) = "." Then
                gsProjNum = PROJAPP & PROJSTEM
            Else
                gsProjNum = PROJSTEM & PROJAPP
            End If
        Else
            gsProjNum = PROJSTEM
        End If
        STARTDATE = LineInput(oParFile)
        gsRepdate = LineInput(oParFile)
        gsOpdrachtgever = LineInput(oParFile)

        ' gsLokatieAdres, gsPlaatsnaam and gsOpdrachtgever appear again later in the file, and
        ' those later reads overwrite the values read here.
        gsLokatieAdres = LineInput(oParFile)
        gsPlaatsnaam = LineInput(oParFile)
        gsGemeente = LineInput(oParFile)
        gsXCoordAlg = LineInput(oParFile)
        gsYCoordAlg = LineInput(oParFile)
        gsOppervlak = LineInput(oParFile)
        gsOppervlakBebouwd = LineInput(oParFile)      'uitgebreid
        gsEigenaar = LineInput(oParFile)               'uitgebreid
        gsKlantBedNaam = LineInput(oParFile)           'uitgebreid
        gsContTitle = LineInput(oParFile)              'uitgebreid
        gsContFore = LineInput(oParFile)               'uitgebreid
        gsContLast = LineInput(oParFile)               'uitgebreid
        ' The address can span several lines. Continuation lines are joined with vbCrLf until a
        ' line equals DLIM; that marker line is used up and not stored. If DLIM never appears,
        ' LineInput fails at end of file and readfail rethrows the error.
        gsKlantAdres = LineInput(oParFile)
        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            gsKlantAdres = gsKlantAdres & vbCrLf & sTekst
        Loop
        gsKlantPostcode = LineInput(oParFile)         'uitgebreid
        gsKlantNummer = LineInput(oParFile)           'uitgebreid
        gsKlantAfdeling = LineInput(oParFile)
        gsTelefoon = LineInput(oParFile)              'uitgebreid
        gsFax = LineInput(oParFile)                   'uitgebreid
        gsKlantRp = LineInput(oParFile)               'uitgebreid
        gsKlantLand = LineInput(oParFile)             'uitgebreid
        TYPEONDERZOEK = LineInput(oParFile)           'uitgebreid
        gsNaamAsbestBestand = LineInput(oParFile)       'uitgebreid 19-03-2007
        gsAnalysesNaamBestand = LineInput(oParFile)      'uitgebreid 14-05-2008

        ' A non-blank name is only checked by opening and closing the file. Nothing is read from
        ' it, and oParFile is not touched. The stored name is tried as given first, then with
        ' gsDirProject in front.
        If Trim(gsAnalysesNaamBestand) <> "" Then
            Dim transpar1bestand As Object

            optreden = 0
            ' A failed FileOpen jumps to fileNotAvailable, which sets optreden to 1 and resumes at
            ' the next line. So optreden = 1 here means "the file could not be opened", and no
            ' error reaches the caller. On Error GoTo readfail right after the open limits this to
            ' the open call alone.
            On Error GoTo fileNotAvailable
            transpar1bestand = FreeFile()
            FileOpen(transpar1bestand, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            On Error GoTo readfail

            ' sa1bestand keeps the name as stored, for the message. If the second open succeeds,
            ' the global keeps the prefixed path; for example, "res.xls" becomes gsDirProject &
            ' "res.xls".
            If optreden = 1 Then
                Dim sa1bestand As Object

                sa1bestand = gsAnalysesNaamBestand
                gsAnalysesNaamBestand = gsDirProject & gsAnalysesNaamBestand

                optreden = 0
                On Error GoTo fileNotAvailable
                transpar1bestand = FreeFile()
                FileOpen(transpar1bestand, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                On Error GoTo readfail

                ' When both opens fail, the user is warned and the name is cleared, so later code
                ' sees no analyses file. Reading of the project file goes on either way.
                If optreden = 1 Then
                    SetgsMessage("Het analyseresultatenbestand '" + sa1bestand + "' dat is opgeslagen in de projectdatabase is niet beschikbaar of het pad ontbreekt. Selecteer het bestand opnieuw via het scherm 'Gegevens over analyseresultaten'. De bestandsnaam wordt leeggemaakt.", MsgBoxStyle.Exclamation)
                    gsAnalysesNaamBestand = ""
                Else
                    FileClose(transpar1bestand)
                End If
            Else
                FileClose(transpar1bestand)
            End If
        End If

        gsFoto = LineInput(oParFile)
        gsOpmerkingen = LineInput(oParFile)           'uitgebreid
        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            gsOpmerkingen = gsOpmerkingen & vbCrLf & sTekst
        Loop

        'gsLocatieOmschrijving
        gsLocatieOmschrijving = LineInput(oParFile)
        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            gsLocatieOmschrijving = gsLocatieOmschrijving & vbCrLf & sTekst
        Loop

        ' BOUWGESCHIEDENIS
        gsBouwGeschiedenis = LineInput(oParFile)
        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            gsBouwGeschiedenis = gsBouwGeschiedenis & vbCrLf & sTekst
        Loop

        ' RECENTE SANERING
        gsRecenteSanering = LineInput(oParFile)
        gsRecenteSaneringText = LineInput(oParFile)
        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            gsRecenteSaneringText = gsRecenteSaneringText & vbCrLf & sTekst
        Loop

        CONCLOC(1) = LineInput(oParFile)  'aanpassing 20 november 1997

        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            CONCLOC(1) = CONCLOC(1) & vbCrLf & sTekst
        Loop

        ' Input reads one delimited value, not a whole line the way LineInput does.
        Input(oParFile, STDCONC(1))

        '***************** situatieschets

        Input(oParFile, waarde)        'voor conversie van oudere versie en om nieuwe mogelijkheden in te voeren
        If waarde >= 10 Then     'aanpassing 17 september 1997
            sWaarde = Trim(Str(waarde))
            gsSituatieschetsMode = Val(Left(sWaarde, 1))
            giInspectie = Val(Mid(sWaarde, 2))
        Else
            gsSituatieschetsMode = waarde      'aanpassing 17 september 1997
            giInspectie = 0
        End If                'aanpassing 22 september 1997
        ' This line is read into sWaarde and not used again.
        sWaarde = LineInput(oParFile)                '8 mrt '99-> vanaf nu niet meer lege pagin
        Input(oParFile, gsSituatieschetsNrEmptyPages)
        Input(oParFile, giNrFotos)
        'revD, 5 apr 2006, verander fotobestand naar fotolegenda
        If giNrFotos > 0 Then
            ReDim gsFotoBestand(giNrFotos)
            ReDim gsFotoLegenda(giNrFotos)
            ReDim gsFotoRuimte(giNrFotos)
            For N = 1 To giNrFotos
                gsFotoBestand(N) = LineInput(oParFile)
                gsFotoLegenda(N) = LineInput(oParFile)
                gsFotoRuimte(N) = LineInput(oParFile)
            Next N
        End If
        gsRamingSubtotaal = LineInput(oParFile)       'aanpassing 20 november 1997
        gsRamingOnvoorzien = LineInput(oParFile)      'aanpassing 21 november 1997
        gsRamingTotaal = LineInput(oParFile)          'aanpassing 24 november 1997
        gsRamingHflEuro = LineInput(oParFile)         'aanpassing 4 februari 1998
        ' The value just read is replaced with "2", so every loaded project gets that setting
        ' whatever the file says.
        gsRamingHflEuro = "2"
        ' Each estimate item takes exactly seven lines, in the order the arrays are filled below.
        Input(oParFile, giAantalRaming)
        If giAantalRaming > 0 Then
            ReDim gsRamingNaam(giAantalRaming)
            ReDim gsRamingObject(giAantalRaming)
            ReDim gsRamingBeschrijving(giAantalRaming)
            ReDim gsRamingAantal(giAantalRaming)
            ReDim gsRamingEenheid(giAantalRaming)
            ReDim gsRamingPrijsStuk(giAantalRaming)
            ReDim gsRamingPrijsTotaal(giAantalRaming)
            For N = 1 To giAantalRaming
                gsRamingNaam(N) = LineInput(oParFile)
                gsRamingObject(N) = LineInput(oParFile)
                gsRamingBeschrijving(N) = LineInput(oParFile)
                gsRamingAantal(N) = LineInput(oParFile)
                gsRamingEenheid(N) = LineInput(oParFile)
                gsRamingPrijsStuk(N) = LineInput(oParFile)
                gsRamingPrijsTotaal(N) = LineInput(oParFile)
            Next N
        End If

        ' Each of the next three lists is a count read with Input, followed by exactly that many
        ' single-line entries.
        Input(oParFile, giNrBronnen)
        If giNrBronnen > 0 Then
            ReDim gsBronnenResearch(giNrBronnen)
            For N = 1 To giNrBronnen
                gsBronnenResearch(N) = LineInput(oParFile)
            Next N
        End If
        Input(oParFile, giNrItemsAandacht)
        If giNrItemsAandacht > 0 Then
            ReDim gsItemsAandacht(giNrItemsAandacht)
            For N = 1 To giNrItemsAandacht
                gsItemsAandacht(N) = LineInput(oParFile)
            Next N
        End If
        Input(oParFile, giNrItemsAandachtNiet)
        If giNrItemsAandachtNiet > 0 Then
            ReDim gsItemsAandachtNiet(giNrItemsAandachtNiet)
            For N = 1 To giNrItemsAandachtNiet
                gsItemsAandachtNiet(N) = LineInput(oParFile)
            Next N
        End If
        ' This line is read and discarded.
        sTekst = LineInput(oParFile)   'uitgebreid 1 apr 1997
        gsProjectOmschrijving = LineInput(oParFile)
        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            gsProjectOmschrijving = gsProjectOmschrijving & vbCrLf & sTekst
        Loop
        ' A DLIM here marks the newer layout, with the short description before the inventory
        ' type. Without it, the line just read is the type itself, and gsProjectOmschrijvingKort
        ' keeps whatever value it held before.
        sTekst = LineInput(oParFile)
        If sTekst = DLIM Then
            gsProjectOmschrijvingKort = LineInput(oParFile)
            gsTypenInventarisatieUitgevoerd = LineInput(oParFile)
        Else
            gsTypenInventarisatieUitgevoerd = sTekst
        End If

        ' The location address is read again here as a multi-line field and replaces the value
        ' read near the top.
        gsLokatieAdres = LineInput(oParFile)
        Do
            sTekst = LineInput(oParFile)
            If sTekst = DLIM Then Exit Do
            gsLokatieAdres = gsLokatieAdres & vbCrLf & sTekst
        Loop
        gsPostcodeLokatie = LineInput(oParFile)
        gsPlaatsnaam = LineInput(oParFile)
        ' Same marker rule: with DLIM, the extra headings come before the inspectors. Without it,
        ' the line already holds the inspector names.
        sTekst = LineInput(oParFile)
        If sTekst = DLIM Then
            gsAanvullendeRubrieken = LineInput(oParFile)
            gsNaamInspecteurs = LineInput(oParFile)
        Else
            gsNaamInspecteurs = sTekst
        End If
        gsDatumInspectie = LineInput(oParFile)
        gsOpdrachtgever = LineInput(oParFile)
        ' Both branches leave one extra line used up whose content is not stored. With the marker,
        ' it is the line read after the restrictions text. Without it, it is the line just read.
        sTekst = LineInput(oParFile)
        If sTekst = DLIM Then
            gsMethodeRisicopunten = LineInput(oParFile)   'toegevoegd 17 mrt '99
            '     aanpassing naar eigen tekst 6 jun 2002
            gsProjectSpecifiekeBeperkingen = LineInput(oParFile)
            Do
                sTekst = LineInput(oParFile)
                If sTekst = DLIM Then Exit Do
                gsProjectSpecifiekeBeperkingen = gsProjectSpecifiekeBeperkingen & vbCrLf & sTekst
            Loop
            sTekst = LineInput(oParFile)
        Else
            sTekst = sTekst
        End If

        ' RedimVariabelenRecord1 is called even when there are no rooms. iWaarde tracks the
        ' largest object count seen so far, so RedimVariabelenRecord2 runs only when a room has
        ' more objects than any earlier room. For counts 3, 5 and 2, it runs at 3 and at 5.
        Input(oParFile, giNrRecord1)
        RedimVariabelenRecord1()
        iWaarde = 0  'aanpassing was aantal ruimten verwerkt in scherm van 2 mei 1997 naar 6 februari 1998
        If giNrRecord1 > 0 Then
            For I = 1 To giNrRecord1
                ' Each room record starts with a line that is discarded.
                sTekst = LineInput(oParFile)           'op 20 jan 1998 omgezet van sCrLf naar sTekst
                gsRuimteNaam(I) = LineInput(oParFile)
                gsRuimteOmschrijving(I) = LineInput(oParFile)
                Do
                    sTekst = LineInput(oParFile)
                    If sTekst = DLIM Then Exit Do
                    gsRuimteOmschrijving(I) = gsRuimteOmschrijving(I) & vbCrLf & sTekst
                Loop

                gsRuimteNaamInspecteur(I) = LineInput(oParFile)
                gsRuimteDatumInspectie(I) = LineInput(oParFile)     'uitgebreid
                gsRuimteAfmeting(I) = LineInput(oParFile)
                gsRuimteFoto(I) = LineInput(oParFile)
                gsRuimteOpmerkingen(I) = LineInput(oParFile)
                Do
                    sTekst = LineInput(oParFile)
                    If sTekst = DLIM Then Exit Do
                    gsRuimteOpmerkingen(I) = gsRuimteOpmerkingen(I) & vbCrLf & sTekst
                Loop

                CONCLOC(I + 1) = LineInput(oParFile)  'aanpassing 20 november 1997
                Do
                    sTekst = LineInput(oParFile)
                    If sTekst = DLIM Then Exit Do
                    CONCLOC(I + 1) = CONCLOC(I + 1) & vbCrLf & sTekst
                Loop

                Input(oParFile, STDCONC(I + 1))

                ' With the marker, three room fields come first and the object count is read with
                ' Input. Otherwise, the line read is the count itself and is converted on
                ' assignment.
                sTekst = LineInput(oParFile)  'aanpassing 24 okt 1997
                If sTekst = DLIM Then
                    gsRuimteInvloedBuitenaf(I) = LineInput(oParFile)     'uitgebreid
                    gsRuimtePlaatsProduct(I) = LineInput(oParFile)       'uitgebreid
                    gsRuimteGebruikRuimte(I) = LineInput(oParFile)       'uitgebreid
                    Input(oParFile, giNrRecord2(I))
                Else
                    giNrRecord2(I) = sTekst
                End If
                If giNrRecord2(I) > iWaarde Then
                    iWaarde = giNrRecord2(I)
                    RedimVariabelenRecord2(iWaarde)
                End If
                If giNrRecord2(I) > 0 Then  '4 mrt '99
                    ' Each object block starts with a discarded line, then the name and a
                    ' multi-line description.
                    For J = 1 To giNrRecord2(I)
                        sTekst = LineInput(oParFile)
                        gsObjectNaam(I, J) = LineInput(oParFile)
                        gsObjectOmschrijving(I, J) = LineInput(oParFile)
                        Do
                            sTekst = LineInput(oParFile)
                            If sTekst = DLIM Then Exit Do
                            gsObjectOmschrijving(I, J) = gsObjectOmschrijving(I, J) & vbCrLf & sTekst
                        Loop
                        gsObjectHoofdgroep(I, J) = LineInput(oParFile)
                        ' Hoofdgroep is read before Aspect; whatever writes the file must use the
                        ' same order.
                        gsObjectAspect(I, J) = LineInput(oParFile)      'verandering volgorde 14 mei 2024
                        ' A DLIM here means the three influence and placement fields come before
                        ' the inspector name. Otherwise, this line is the inspector name.
                        sTekst = LineInput(oParFile)  'aanpassing 20 feb 1998

                        'B0902
                        If sTekst = DLIM Then
                            gsObjectInvloedBuitenaf(I, J) = LineInput(oParFile)    'uitgebreid
                            gsObjectPlaatsProduct(I, J) = LineInput(oParFile)      'uitgebreid
                            gsObjectGebruikRuimte(I, J) = LineInput(oParFile)      'uitgebreid
                            gsObjectNaamInspecteur(I, J) = LineInput(oParFile)
                        Else
                            gsObjectNaamInspecteur(I, J) = sTekst
                        End If

                        gsObjectDatumInspectie(I, J) = LineInput(oParFile)   'uitgebreid 28 jan 2018

                        gsObjectOppAsbest(I, J) = LineInput(oParFile)
                        gsObjectInspecteerbaarheid(I, J) = LineInput(oParFile)   'uitgebreid 28 jan 2018
                        gsObjectRedenNietInspecteerbaar(I, J) = LineInput(oParFile)    'uitgebreid
                        Do
                            sTekst = LineInput(oParFile)
                            If sTekst = DLIM Then Exit Do
                            gsObjectRedenNietInspecteerbaar(I, J) = gsObjectRedenNietInspecteerbaar(I, J) & vbCrLf & sTekst
                        Loop
                        ' This line is read and discarded.
                        sTekst = LineInput(oParFile)
                        gsObjectVermoedenAsbest(I, J) = LineInput(oParFile)
                        gsObjectBereikbaarheid(I, J) = LineInput(oParFile)
                        gsObjectBevestiging(I, J) = LineInput(oParFile)    '   uitgebreid
                        gsObjectRisicoOordeel(I, J) = LineInput(oParFile)    '    uitgebreid
                        ' Without the marker, the risk class and its footer text are set to empty,
                        ' and the line read becomes the asbestos type.
                        sTekst = LineInput(oParFile)
                        If sTekst = DLIM Then
                            gsRisicoklasse(I, J) = LineInput(oParFile)     '     uitgebreid
                            gsRisicoklasseVoettekst(I, J) = LineInput(oParFile)   '   uitgebreid
                            gsObjectTypeAsbest(I, J) = LineInput(oParFile)
                        Else
                            gsRisicoklasse(I, J) = ""     '     uitgebreid
                            gsRisicoklasseVoettekst(I, J) = ""   '   uitgebreid
                            gsObjectTypeAsbest(I, J) = sTekst
                        End If
                        gsObjectSoortAsbest(I, J) = LineInput(oParFile)
                        '       uitgebreid in 3 jan 2000
                        gsObjectOppStructuur(I, J) = LineInput(oParFile)
                        gsObjectOppConditie(I, J) = LineInput(oParFile)
                        gsObjectVerwijderingsmethode(I, J) = LineInput(oParFile)
                        Do
                            sTekst = LineInput(oParFile)
                            If sTekst = DLIM Then Exit Do
                            gsObjectVerwijderingsmethode(I, J) = gsObjectVerwijderingsmethode(I, J) & vbCrLf & sTekst
                        Loop
                        gsObjectTypeMonsters(I, J) = LineInput(oParFile)
                        gsObjectOmschrijvingMonsters(I, J) = LineInput(oParFile)
                        Do
                            sTekst = LineInput(oParFile)
                            If sTekst = DLIM Then Exit Do
                            gsObjectOmschrijvingMonsters(I, J) = gsObjectOmschrijvingMonsters(I, J) & vbCrLf & sTekst
                        Loop

                        gsObjectMonstergeanalyseerd(I, J) = LineInput(oParFile)    ' verwerking analyses 12 juli 2007
                        gsObjectFoto(I, J) = LineInput(oParFile)
                        gsObjectOpmerkingen(I, J) = LineInput(oParFile)
                        Do
                            sTekst = LineInput(oParFile)
                            If sTekst = DLIM Then Exit Do
                            gsObjectOpmerkingen(I, J) = gsObjectOpmerkingen(I, J) & vbCrLf & sTekst
                        Loop
                        gsObjectHecht(I, J) = LineInput(oParFile)           'uitbreiding voor hechtheid 6 oktober 2015
                        ' sTekst1 takes this line and is not used further.
                        sTekst1 = LineInput(oParFile)
                        ' After the read, an empty value or "0" is changed to "1". Every loaded
                        ' object therefore ends up with a value other than those two.
                        gsObjectBevestigingVermoedenAsbest(I, J) = LineInput(oParFile)        'uitgebreid voor vermoedens 3 september 2024
                        'herziening m.b.t. bevestiging vermoeden asbest 15 juni 2025
                        If gsObjectBevestigingVermoedenAsbest(I, J) = "" Or gsObjectBevestigingVermoedenAsbest(I, J) = "0" Then gsObjectBevestigingVermoedenAsbest(I, J) = "1"
                        gsObjectOpmerkingConclusie(I, J) = LineInput(oParFile)    'uitgebreid voor conclusie opmerkingen per object 6 mei 2024
                        Do
                            sTekst = LineInput(oParFile)
                            If sTekst = DLIM Then Exit Do
                            gsObjectOpmerkingConclusie(I, J) = gsObjectOpmerkingConclusie(I, J) & vbCrLf & sTekst
                        Loop
                        ' This field is not stored in the file and is cleared for every object.
                        gsObjectOnvoorzien(I, J) = ""
                    Next J
                End If
            Next I
        End If
        ' On success the file is closed and error handling is switched off before PRINTAPR runs.
        ' Errors raised in PRINTAPR go straight to the caller and do not pass through readfail.
        FileClose(oParFile)
        On Error GoTo 0
        PRINTAPR()
        Exit Sub

' Reached only through the On Error jumps around the two FileOpen calls. Resume Next goes back to
' the On Error GoTo readfail after the open that failed.
fileNotAvailable:
        optreden = 1
        Resume Next

readfail:
        ' The pending error is captured before FileClose, so the exception rethrown is the
        ' original read or open error.
        Dim readErr As Exception = Err.GetException()
        FileClose(oParFile)
        Throw readErr
    End Sub

End Module
