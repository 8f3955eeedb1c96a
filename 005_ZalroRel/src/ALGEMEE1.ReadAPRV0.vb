' Loads a project from the sequential text file named by PROJECT into the module's global fields
' and then calls PRINTAPR. The file is read strictly in order: header lines, client data, several
' free-text fields, photos, a list of rooms, and for each room a list of objects. A free-text
' field is one line followed by continuation lines up to a line equal to DLIM. The stored path of
' the analysis-results file is checked on the way, and fields the file does not hold are set to
' fixed defaults once reading ends. Any read error closes the file and is rethrown to the caller.
Imports RALVORIA.Asbestos
Imports RALVORIA.General

Partial Module ALGEMEE1

    Sub READAPRV0()

        Dim n, i, j, k, NCV, ip As Integer
        Dim t, ts As String

        ' The readfail handler is installed only after this open succeeds, so an open failure goes
        ' straight to the caller with no file to close.
        Dim filenum As Integer = FreeFile() ' Next unused file number.
        FileOpen(filenum, PROJECT, OpenMode.Input, OpenAccess.Read, OpenShare.Shared) ' Open file.
        On Error GoTo readfail

        ' Lees en toon de gegevens PROJECT
        t = LineInput(filenum)
        ' The first two lines are read into t and dropped; the file must still contain them so
        ' later fields stay aligned.
        t = LineInput(filenum)
        PROJAPP = LineInput(filenum)
        ' The project number is built from PROJSTEM and PROJAPP, for example PROJSTEM "123" with
        ' PROJAPP "X." gives "X.123", with PROJAPP ".2" gives "123.2", and with an empty PROJAPP
        ' gives "123".
        If Len(PROJAPP) > 0 Then
            ' als laatste karakter van PROJSTEM een punt is, dan PROJAPP plakken achter PROJSTEM
            ' anders extensie met een punt toevoegen voor juiste samenstelling van het projectnr
            If Microsoft.VisualBasic.Strings.Right(PROJAPP, 1) = "." Then
                gsProjNum = PROJAPP & PROJSTEM
            Else
                gsProjNum = PROJSTEM & PROJAPP
            End If
        Else
            gsProjNum = PROJSTEM
        End If
        STARTDATE = LineInput(filenum)
        gsRepdate = LineInput(filenum)
        gsOpdrachtgever = LineInput(filenum)
        gsLokatieAdres = LineInput(filenum)
        gsPlaatsnaam = LineInput(filenum)
        gsGemeente = LineInput(filenum)
        gsXCoordAlg = LineInput(filenum)
        gsYCoordAlg = LineInput(filenum)
        gsOppervlak = LineInput(filenum)
        gsOppervlakBebouwd = LineInput(filenum)
        gsEigenaar = LineInput(filenum)
        gsKlantBedNaam = LineInput(filenum)
        gsContTitle = LineInput(filenum)
        gsContFore = LineInput(filenum)
        gsContLast = LineInput(filenum)          ' BIS/RIS/VPEB new fields
        ' The line read here is never compared with DLIM, so a multi-line field always uses at
        ' least two lines; for example "a", "b", DLIM gives "a" & vbCrLf & "b".
        gsKlantAdres = LineInput(filenum)
        Do
            t = LineInput(filenum)
            If t = DLIM Then
                Exit Do
            End If
            gsKlantAdres = gsKlantAdres & vbCrLf & t
        Loop
        gsKlantPostcode = LineInput(filenum)
        gsKlantNummer = LineInput(filenum)
        gsKlantAfdeling = LineInput(filenum)
        gsTelefoon = LineInput(filenum)
        gsFax = LineInput(filenum)
        gsKlantRp = LineInput(filenum)
        gsKlantLand = LineInput(filenum)
        TYPEONDERZOEK = LineInput(filenum)
        gsNaamAsbestBestand = LineInput(filenum)
        gsAnalysesNaamBestand = LineInput(filenum)
        ' Controleer of de bestandsnaam met pad uit de database beschikbaar is
        ' Zo niet, pad + bestandsnaam leegmaken, anders in de volgende vraag een foutmelding
        If Trim(gsAnalysesNaamBestand) <> "" Then
            ' ip is the open-failed flag: com_error1 sets it to 1 and resumes, so the checks below
            ' can test the result of each FileOpen.
            ip = 0
            On Error GoTo com_error1
            n = FreeFile() ' Next unused file number.
            FileOpen(n, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared) ' Open file.
            On Error GoTo readfail
            If ip = 1 Then
                ' bestand bestaat niet, nieuwe test met pad gsDirProject toevoegen
                ts = gsAnalysesNaamBestand
                ' gsDirProject is joined to the stored name with no separator added, and ts keeps
                ' the original name for the message.
                gsAnalysesNaamBestand = gsDirProject & gsAnalysesNaamBestand
                ip = 0
                On Error GoTo com_error1
                n = FreeFile() ' Next unused file number.
                FileOpen(n, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared) ' Open file.
                On Error GoTo readfail
                If ip = 1 Then
                    ' bestand ook de directory project niet gevonden, fout tonenen naamsbestand leegmaken
                    SetgsMessage("Het analyseresultatenbestand '" & ts & "' dat is opgeslagen in de projectdatabase is niet beschikbaar of het pad ontbreekt. Selecteer het bestand opnieuw via het scherm 'Gegevens over analyseresultaten'." & _
                            " De bestandsnaam wordt leeggemaakt.", MsgBoxStyle.Exclamation, Nothing)
                    gsAnalysesNaamBestand = ""
                Else
                    ' bestand in directory project is gevonden, verder met deze bestandsnaam
                    FileClose(n)
                End If
            Else
                ' bestand is toegankelijk, verder met deze bestandsnaam
                FileClose(n)
            End If
        End If
        gsBouwGeschiedenis = LineInput(filenum)
        Do
            t = LineInput(filenum)
            If t = DLIM Then
                Exit Do
            End If
            gsBouwGeschiedenis = gsBouwGeschiedenis & vbCrLf & t
        Loop
        gsRecenteSanering = LineInput(filenum)
        gsRecenteSaneringText = LineInput(filenum)
        Do
            t = LineInput(filenum)
            If t = DLIM Then
                Exit Do
            End If
            gsRecenteSaneringText = gsRecenteSaneringText & vbCrLf & t
        Loop
        CONCLOC(1) = LineInput(filenum)
        Do
            t = LineInput(filenum)
            If t = DLIM Then
                Exit Do
            End If
            CONCLOC(1) = CONCLOC(1) & vbCrLf & t
        Loop

        ' Input reads a single delimited value rather than a whole line, unlike LineInput.
        Input(filenum, STDCONC(1))
        Input(filenum, gsSituatieschetsMode)
        ' This line is read into ts and not used, which overwrites the stored analysis file name
        ' kept there earlier.
        ts = LineInput(filenum)
        Input(filenum, gsSituatieschetsNrEmptyPages)
        Input(filenum, giNrFotos)
        ' Each photo takes three lines: file, caption and room. The arrays get giNrFotos + 1 slots
        ' with slot 0 unused. With zero photos they are not resized and keep whatever they held
        ' before.
        If giNrFotos > 0 Then
            ReDim gsFotoBestand(giNrFotos)
            ReDim gsFotoLegenda(giNrFotos)
            ReDim gsFotoRuimte(giNrFotos)
            For i = 1 To giNrFotos
                gsFotoBestand(i) = LineInput(filenum)
                gsFotoLegenda(i) = LineInput(filenum)
                gsFotoRuimte(i) = LineInput(filenum)
            Next
        End If
        t = LineInput(filenum)        ' Inspection tags

        ' Lees en toon gegevens voor het eerst RISICOSCENARIO
        gsProjectOmschrijving = LineInput(filenum)
        Do
            t = LineInput(filenum)
            If t = DLIM Then
                Exit Do
            End If
            gsProjectOmschrijving = gsProjectOmschrijving & vbCrLf & t
        Loop

        gsTypenInventarisatieUitgevoerd = LineInput(filenum)
        ' This overwrites the single-line location address read earlier with a multi-line one;
        ' gsPlaatsnaam and gsOpdrachtgever below are likewise read a second time and the later
        ' values win.
        gsLokatieAdres = LineInput(filenum)
        Do
            t = LineInput(filenum)
            If t = DLIM Then
                Exit Do
            End If
            gsLokatieAdres = gsLokatieAdres & vbCrLf & t
        Loop
        gsPostcodeLokatie = LineInput(filenum)
        gsPlaatsnaam = LineInput(filenum)
        gsNaamInspecteurs = LineInput(filenum)
        gsDatumInspectie = LineInput(filenum)
        gsOpdrachtgever = LineInput(filenum)
        t = LineInput(filenum)
        ' giNrRecord1 is the room count, and RedimVariabelenRecord1 runs after it is known and
        ' before any per-room slot is filled.
        Input(filenum, giNrRecord1)

        RedimVariabelenRecord1()

        ' NCV holds the largest object count seen so far. For counts 3, 2, 5,
        ' RedimVariabelenRecord2 is called with 3 and then with 5, and not for 2.
        NCV = 0
        ' lees en toon omgevings-/ voorwerpgegevens van records 1
        If giNrRecord1 > 0 Then
            For j = 1 To giNrRecord1
                ' Each room starts with a line that is read and dropped.
                t = LineInput(filenum)
                gsRuimteNaam(j) = LineInput(filenum)
                gsRuimteOmschrijving(j) = LineInput(filenum)
                Do
                    t = LineInput(filenum)
                    If t = DLIM Then
                        Exit Do
                    End If
                    gsRuimteOmschrijving(j) = gsRuimteOmschrijving(j) & vbCrLf & t
                Loop
                gsRuimteNaamInspecteur(j) = LineInput(filenum)
                gsRuimteDatumInspectie(j) = LineInput(filenum)
                gsRuimteAfmeting(j) = LineInput(filenum)
                ' Slot 1 of CONCLOC and STDCONC holds the project-level conclusion, so room j uses
                ' slot j + 1; room 1 goes to slot 2.
                CONCLOC(j + 1) = LineInput(filenum)
                Do
                    t = LineInput(filenum)
                    If t = DLIM Then
                        Exit Do
                    End If
                    CONCLOC(j + 1) = CONCLOC(j + 1) & vbCrLf & t
                Loop
                Input(filenum, STDCONC(j + 1))
                Input(filenum, giNrRecord2(j))

                If giNrRecord2(j) > NCV Then
                    NCV = giNrRecord2(j)
                    RedimVariabelenRecord2(NCV)
                End If

                If giNrRecord2(j) > 0 Then
                    For k = 1 To giNrRecord2(j)
                        ' Each object also starts with a line that is read and dropped, and
                        ' another is skipped after the non-inspectable reason.
                        t = LineInput(filenum)
                        gsObjectNaam(j, k) = LineInput(filenum)
                        gsObjectOmschrijving(j, k) = LineInput(filenum)
                        Do
                            t = LineInput(filenum)
                            If t = DLIM Then
                                Exit Do
                            End If
                            gsObjectOmschrijving(j, k) = gsObjectOmschrijving(j, k) & vbCrLf & t
                        Loop
                        gsObjectHoofdgroep(j, k) = LineInput(filenum)
                        gsObjectAspect(j, k) = LineInput(filenum)
                        gsObjectNaamInspecteur(j, k) = LineInput(filenum)
                        gsObjectDatumInspectie(j, k) = LineInput(filenum)
                        gsObjectOppAsbest(j, k) = LineInput(filenum)
                        gsObjectInspecteerbaarheid(j, k) = LineInput(filenum)
                        gsObjectRedenNietInspecteerbaar(j, k) = LineInput(filenum)
                        Do
                            t = LineInput(filenum)
                            If t = DLIM Then
                                Exit Do
                            End If
                            gsObjectRedenNietInspecteerbaar(j, k) = gsObjectRedenNietInspecteerbaar(j, k) & vbCrLf & t
                        Loop
                        t = LineInput(filenum)
                        gsObjectVermoedenAsbest(j, k) = LineInput(filenum)
                        gsObjectBereikbaarheid(j, k) = LineInput(filenum)
                        gsObjectBevestiging(j, k) = LineInput(filenum)
                        gsObjectRisicoOordeel(j, k) = LineInput(filenum)
                        gsObjectTypeAsbest(j, k) = LineInput(filenum)
                        gsObjectSoortAsbest(j, k) = LineInput(filenum)
                        gsObjectOppStructuur(j, k) = LineInput(filenum)
                        gsObjectOppConditie(j, k) = LineInput(filenum)
                        gsObjectVerwijderingsmethode(j, k) = LineInput(filenum)
                        Do
                            t = LineInput(filenum)
                            If t = DLIM Then
                                Exit Do
                            End If
                            gsObjectVerwijderingsmethode(j, k) = gsObjectVerwijderingsmethode(j, k) & vbCrLf & t
                        Loop
                        gsObjectTypeMonsters(j, k) = LineInput(filenum)
                        gsObjectOmschrijvingMonsters(j, k) = LineInput(filenum)
                        Do
                            t = LineInput(filenum)
                            If t = DLIM Then
                                Exit Do
                            End If
                            gsObjectOmschrijvingMonsters(j, k) = gsObjectOmschrijvingMonsters(j, k) & vbCrLf & t
                        Loop

                        gsObjectMonstergeanalyseerd(j, k) = LineInput(filenum)
                    Next
                End If
            Next
        End If

        ' On Error GoTo 0 turns off the handlers once the file is closed, so a later error cannot
        ' jump into readfail and close the file a second time.
        FileClose(filenum)
        On Error GoTo 0

        ' The file holds no value for these settings, so fixed defaults are assigned for every
        ' room and object read.
        gsMethodeRisicopunten = "1998"

        If giNrRecord1 > 0 Then

            For j = 1 To giNrRecord1

                gsRuimteInvloedBuitenaf(j) = ""
                gsRuimtePlaatsProduct(j) = ""
                gsRuimteGebruikRuimte(j) = ""

                If giNrRecord2(j) > 0 Then
                    For k = 1 To giNrRecord2(j)
                        ' Each object gets the eight-character string "00000000" here, while the
                        ' other two object fields are left empty.
                        gsObjectInvloedBuitenaf(j, k) = "00000000"
                        gsObjectPlaatsProduct(j, k) = ""
                        gsObjectGebruikRuimte(j, k) = ""
                    Next
                End If
            Next
        End If

        gsProjectSpecifiekeBeperkingen = ""        ' to force updating values in var gsProjectSpecifiekeBeperkingen with values CONCLOC(1)


        ' PRINTAPR is reached only after the whole file has been read without error.
        PRINTAPR()
        ' Exit Sub keeps normal flow from falling through into the error handlers below.
        Exit Sub
com_error1:
        ' This handler serves only the two FileOpen calls on the analysis file. It marks the
        ' failure for the ip checks and goes on with the next statement.
        ip = 1
        ' Resume Next returns to the statement after the failed FileOpen, which is the On Error
        ' GoTo readfail line.
        Resume Next

readfail:
        ' The exception is captured before FileClose so the caller receives the original read
        ' error, and the project file is not left open.
        Dim readErr As Exception = Err.GetException()
        FileClose(filenum)
        Throw readErr

    End Sub
End Module
