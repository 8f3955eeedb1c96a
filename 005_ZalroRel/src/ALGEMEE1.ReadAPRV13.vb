' Loads a project from the text file named by PROJECT into shared module-level variables, reading
' every field in a fixed order in which multi-line text fields run until a line equal to DLIM.
' After the header fields it checks that the referenced analyses file can be opened, then reads
' photo entries and a two-level set of records whose second-level arrays are grown to the largest
' count seen so far. Fields the file does not carry are then given defaults, and PRINTAPR is
' called last. A read error closes the project file and rethrows the error to the caller.
Partial Module ALGEMEE1
    ''' <summary>
    ''' Reads strictly in sequence, so every read assumes the exact field order of the file, and
    ''' inserting or reordering a read shifts every field after it; results go only into
    ''' module-level variables and arrays.
    ''' </summary>
    Sub READAPRV13()
        ' Procedure for reading an asbestos project file
        Dim fAPR As Object
        Dim iSchets As Integer
        Dim i As Object, j As Object, n As Object
        Dim m As Object
        Dim sTemp, Legenda As String
        Dim fn As Object, pp As Object, dummy As Object, s As Object

        ' FreeFile supplies a file number not yet in use.
        fAPR = FreeFile()
        ' The open runs before any handler is armed, so a failed open reaches the caller directly
        ' without going through readfail.
        FileOpen(fAPR, PROJECT, OpenMode.Input, OpenAccess.Read, OpenShare.[Shared])
        On Error GoTo readfail

        ' The first two lines are read and discarded to reach the project suffix.
        sTemp = LineInput(fAPR)
        sTemp = LineInput(fAPR)
        PROJAPP = LineInput(fAPR)
        ' A non-empty suffix ending in "." goes before PROJSTEM and any other suffix goes after
        ' it; with PROJSTEM "123", suffix "A." gives "A.123" and suffix "B" gives "123B".
        If Len(PROJAPP) Then
            If Right(PROJAPP, 1) = "." Then
                gsProjNum = PROJAPP & PROJSTEM
            Else
                gsProjNum = PROJSTEM & PROJAPP
            End If
        Else
            gsProjNum = PROJSTEM
        End If
        STARTDATE = LineInput(fAPR)
        gsRepdate = LineInput(fAPR)
        gsOpdrachtgever = LineInput(fAPR)
        gsLokatieAdres = LineInput(fAPR)
        gsPlaatsnaam = LineInput(fAPR)
        gsGemeente = LineInput(fAPR)
        gsXCoordAlg = LineInput(fAPR)
        gsYCoordAlg = LineInput(fAPR)
        gsOppervlak = LineInput(fAPR)
        gsOppervlakBebouwd = LineInput(fAPR)
        gsEigenaar = LineInput(fAPR)
        gsKlantBedNaam = LineInput(fAPR)
        gsContTitle = LineInput(fAPR)
        gsContFore = LineInput(fAPR)
        gsContLast = LineInput(fAPR)
        gsKlantAdres = LineInput(fAPR)
        ' A missing DLIM makes the read run past end of file. The readfail handler closes the
        ' project file and passes the error on to the caller.
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            gsKlantAdres = gsKlantAdres & vbCrLf & sTemp
        Loop
        gsKlantPostcode = LineInput(fAPR)
        gsKlantNummer = LineInput(fAPR)
        gsKlantAfdeling = LineInput(fAPR)
        gsTelefoon = LineInput(fAPR)
        gsFax = LineInput(fAPR)
        gsKlantRp = LineInput(fAPR)
        gsKlantLand = LineInput(fAPR)
        TYPEONDERZOEK = LineInput(fAPR)
        gsNaamAsbestBestand = LineInput(fAPR)
        gsAnalysesNaamBestand = LineInput(fAPR)
        ' The analyses file is only probed for existence: it is opened and closed at once and
        ' never read here.
        If Trim(gsAnalysesNaamBestand) <> "" Then
            s = 0
            ' While this handler is armed, a failed open sets s to 1 and execution continues at
            ' the On Error GoTo readfail line.
            On Error GoTo notexists
            ' After a failed open, notexists sets s to 1 and resumes at the next statement, which
            ' re-arms readfail before s is tested.
            fn = FreeFile()
            FileOpen(fn, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.[Shared])
            On Error GoTo readfail
            If s = 1 Then
                ' pp keeps the name as stored so the message shows it without the gsDirProject
                ' prefix added for the second attempt.
                pp = gsAnalysesNaamBestand
                gsAnalysesNaamBestand = gsDirProject & gsAnalysesNaamBestand
                s = 0
                On Error GoTo notexists
                fn = FreeFile()
                FileOpen(fn, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.[Shared])
                On Error GoTo readfail
                ' If both the stored name and the project-folder name fail, the user is warned and
                ' the name is cleared, so the stored name is not probed again.
                If s = 1 Then
                    SetgsMessage("Het analyseresultatenbestand '" & pp & "' dat is opgeslagen in de projectdatabase is niet beschikbaar of het pad ontbreekt. Selecteer het bestand opnieuw via het scherm 'Gegevens over analyseresultaten'. De bestandsnaam wordt leeggemaakt.", vbExclamation, Nothing)
                    gsAnalysesNaamBestand = ""
                Else
                    FileClose(fn)
                End If
            Else
                FileClose(fn)
            End If
        End If
        gsFoto = LineInput(fAPR)
        ' A multi-line field is stored with its first line read directly and each later line
        ' appended after vbCrLf until the DLIM line; lines "a", "b", DLIM give "a" & vbCrLf & "b",
        ' and the DLIM line itself is never kept.
        gsOpmerkingen = LineInput(fAPR)
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            gsOpmerkingen = gsOpmerkingen & vbCrLf & sTemp
        Loop
        gsLocatieOmschrijving = LineInput(fAPR)
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            gsLocatieOmschrijving = gsLocatieOmschrijving & vbCrLf & sTemp
        Loop
        gsBouwGeschiedenis = LineInput(fAPR)
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            gsBouwGeschiedenis = gsBouwGeschiedenis & vbCrLf & sTemp
        Loop
        gsRecenteSanering = LineInput(fAPR)
        gsRecenteSaneringText = LineInput(fAPR)
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            gsRecenteSaneringText = gsRecenteSaneringText & vbCrLf & sTemp
        Loop
        ' CONCLOC(1) and STDCONC(1) hold the project-level values, and first-level record i uses
        ' index i + 1.
        CONCLOC(1) = LineInput(fAPR)
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            CONCLOC(1) = CONCLOC(1) & vbCrLf & sTemp
        Loop
        ' Input reads a single delimited value, not a whole line.
        Input(fAPR, STDCONC(1))
        Input(fAPR, iSchets)

        ' Lees situatieschets

        If iSchets >= 10 Then
            ' Trim removes the leading space that Str puts before a non-negative number, so Left
            ' sees the first digit.
            dummy = Trim(Str(iSchets))
            gsSituatieschetsMode = Val(Left(dummy, 1))
            giInspectie = Val(Mid(dummy, 2))
        Else
            gsSituatieschetsMode = iSchets
            giInspectie = 0
        End If

        ' The line read here after the sketch code is discarded.
        dummy = LineInput(fAPR)
        Input(fAPR, gsSituatieschetsNrEmptyPages)

        Input(fAPR, giNrFotos)
        ' Each photo takes three lines (file, legend, space); index 0 of the resized arrays is
        ' unused, and with a count of 0 the arrays are not resized.
        If giNrFotos > 0 Then
            ReDim gsFotoBestand(giNrFotos), gsFotoLegenda(giNrFotos), gsFotoRuimte(giNrFotos)
            For n = 1 To giNrFotos
                gsFotoBestand(n) = LineInput(fAPR)
                gsFotoLegenda(n) = LineInput(fAPR)
                gsFotoRuimte(n) = LineInput(fAPR)
            Next n
        End If

        ' This line is read and discarded to keep the reader aligned with the layout.
        sTemp = LineInput(fAPR)
        gsProjectOmschrijving = LineInput(fAPR)
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            gsProjectOmschrijving = gsProjectOmschrijving & vbCrLf & sTemp
        Loop
        gsTypenInventarisatieUitgevoerd = LineInput(fAPR)
        ' This value replaces the address read earlier in the header; gsPlaatsnaam and
        ' gsOpdrachtgever below are likewise read a second time and the later value is kept.
        gsLokatieAdres = LineInput(fAPR)
        Do
            sTemp = LineInput(fAPR)
            If sTemp = DLIM Then Exit Do
            gsLokatieAdres = gsLokatieAdres & vbCrLf & sTemp
        Loop
        gsPostcodeLokatie = LineInput(fAPR)
        gsPlaatsnaam = LineInput(fAPR)
        gsNaamInspecteurs = LineInput(fAPR)
        gsDatumInspectie = LineInput(fAPR)
        gsOpdrachtgever = LineInput(fAPR)
        sTemp = LineInput(fAPR)
        Input(fAPR, giNrRecord1)


        ' Called once giNrRecord1 is known and before any first-level array is written.
        RedimVariabelenRecord1()
        ' m tracks the largest second-level count seen so far, so RedimVariabelenRecord2 runs only
        ' when a record needs more entries than any before; counts 3, 1, 5 call it with 3 and then
        ' 5.
        m = 0

        If giNrRecord1 > 0 Then
            For i = 1 To giNrRecord1
                ' Each first-level record starts with a line that is read and discarded.
                sTemp = LineInput(fAPR)

                gsRuimteNaam(i) = LineInput(fAPR)
                gsRuimteOmschrijving(i) = LineInput(fAPR)
                Do
                    sTemp = LineInput(fAPR)
                    If sTemp = DLIM Then Exit Do
                    gsRuimteOmschrijving(i) = gsRuimteOmschrijving(i) & vbCrLf & sTemp
                Loop
                gsRuimteNaamInspecteur(i) = LineInput(fAPR)
                gsRuimteDatumInspectie(i) = LineInput(fAPR)
                gsRuimteAfmeting(i) = LineInput(fAPR)
                gsRuimteFoto(i) = LineInput(fAPR)
                gsRuimteOpmerkingen(i) = LineInput(fAPR)
                Do
                    sTemp = LineInput(fAPR)
                    If sTemp = DLIM Then Exit Do
                    gsRuimteOpmerkingen(i) = gsRuimteOpmerkingen(i) & vbCrLf & sTemp
                Loop

                ' Record i stores its conclusion text at i + 1 because index 1 holds the
                ' project-level value.
                CONCLOC(i + 1) = LineInput(fAPR)
                Do
                    sTemp = LineInput(fAPR)
                    If sTemp = DLIM Then Exit Do
                    CONCLOC(i + 1) = CONCLOC(i + 1) & vbCrLf & sTemp
                Loop

                Input(fAPR, STDCONC(i + 1))
                Input(fAPR, giNrRecord2(i))

                If giNrRecord2(i) > m Then
                    m = giNrRecord2(i)
                    RedimVariabelenRecord2(m)
                End If

                If giNrRecord2(i) > 0 Then
                    For j = 1 To giNrRecord2(i)
                        ' Each second-level entry also starts with a discarded line.
                        sTemp = LineInput(fAPR)

                        gsObjectNaam(i, j) = LineInput(fAPR)
                        gsObjectOmschrijving(i, j) = LineInput(fAPR)
                        Do
                            sTemp = LineInput(fAPR)
                            If sTemp = DLIM Then Exit Do
                            gsObjectOmschrijving(i, j) = gsObjectOmschrijving(i, j) & vbCrLf & sTemp
                        Loop
                        gsObjectHoofdgroep(i, j) = LineInput(fAPR)
                        gsObjectAspect(i, j) = LineInput(fAPR)
                        gsObjectNaamInspecteur(i, j) = LineInput(fAPR)

                        gsObjectDatumInspectie(i, j) = LineInput(fAPR)
                        gsObjectOppAsbest(i, j) = LineInput(fAPR)
                        gsObjectInspecteerbaarheid(i, j) = LineInput(fAPR)
                        gsObjectRedenNietInspecteerbaar(i, j) = LineInput(fAPR)
                        Do
                            sTemp = LineInput(fAPR)
                            If sTemp = DLIM Then Exit Do
                            gsObjectRedenNietInspecteerbaar(i, j) = gsObjectRedenNietInspecteerbaar(i, j) & vbCrLf & sTemp
                        Loop
                        ' This separating line is read and discarded.
                        sTemp = LineInput(fAPR)

                        gsObjectVermoedenAsbest(i, j) = LineInput(fAPR)
                        gsObjectBereikbaarheid(i, j) = LineInput(fAPR)
                        gsObjectBevestiging(i, j) = LineInput(fAPR)
                        gsObjectRisicoOordeel(i, j) = LineInput(fAPR)
                        gsObjectTypeAsbest(i, j) = LineInput(fAPR)
                        gsObjectSoortAsbest(i, j) = LineInput(fAPR)
                        gsObjectOppStructuur(i, j) = LineInput(fAPR)
                        gsObjectOppConditie(i, j) = LineInput(fAPR)
                        gsObjectVerwijderingsmethode(i, j) = LineInput(fAPR)
                        Do
                            sTemp = LineInput(fAPR)
                            If sTemp = DLIM Then Exit Do
                            gsObjectVerwijderingsmethode(i, j) = gsObjectVerwijderingsmethode(i, j) & vbCrLf & sTemp
                        Loop
                        gsObjectTypeMonsters(i, j) = LineInput(fAPR)
                        gsObjectOmschrijvingMonsters(i, j) = LineInput(fAPR)
                        Do
                            sTemp = LineInput(fAPR)
                            If sTemp = DLIM Then Exit Do
                            gsObjectOmschrijvingMonsters(i, j) = gsObjectOmschrijvingMonsters(i, j) & vbCrLf & sTemp
                        Loop
                        gsObjectMonstergeanalyseerd(i, j) = LineInput(fAPR)
                        gsObjectFoto(i, j) = LineInput(fAPR)
                        gsObjectOpmerkingen(i, j) = LineInput(fAPR)
                        Do
                            sTemp = LineInput(fAPR)
                            If sTemp = DLIM Then Exit Do
                            gsObjectOpmerkingen(i, j) = gsObjectOpmerkingen(i, j) & vbCrLf & sTemp
                        Loop
                        gsObjectHecht(i, j) = LineInput(fAPR)

                        Legenda = LineInput(fAPR)
                        gsObjectBevestigingVermoedenAsbest(i, j) = LineInput(fAPR)

                        ' An empty or "0" value is stored as "1".
                        If gsObjectBevestigingVermoedenAsbest(i, j) = "" Or gsObjectBevestigingVermoedenAsbest(i, j) = "0" Then gsObjectBevestigingVermoedenAsbest(i, j) = "1"

                        gsObjectOpmerkingConclusie(i, j) = LineInput(fAPR)
                        Do
                            sTemp = LineInput(fAPR)
                            If sTemp = DLIM Then Exit Do
                            gsObjectOpmerkingConclusie(i, j) = gsObjectOpmerkingConclusie(i, j) & vbCrLf & sTemp
                        Loop
                    Next j
                End If
            Next i
        End If
        ' The file is closed and error handling disarmed before defaults are set, so errors from
        ' here on go straight to the caller.
        FileClose(fAPR)
        On Error GoTo 0

        ' --------------------------------------------
        ' Initialisation of new variables
        gsMethodeRisicopunten = "1998"
        ' --------------------------------------------
        ' Populate gsObjectInvloedBuitenaf, gsObjectPlaatsProduct, gsObjectGebruikRuimte, gsRuimteInvloedBuitenaf, gsRuimtePlaatsProduct, gsRuimteGebruikRuimte
        If giNrRecord1 > 0 Then
            ' These fields are not in the file layout, so every record and entry read above gets a
            ' default value.
            For i = 1 To giNrRecord1
                gsRuimteInvloedBuitenaf(i) = ""
                gsRuimtePlaatsProduct(i) = ""
                gsRuimteGebruikRuimte(i) = ""

                If giNrRecord2(i) > 0 Then
                    For j = 1 To giNrRecord2(i)
                        ' Object entries get a string of eight "0" characters here, while the
                        ' other two fields are emptied.
                        gsObjectInvloedBuitenaf(i, j) = "00000000"
                        gsObjectPlaatsProduct(i, j) = ""
                        gsObjectGebruikRuimte(i, j) = ""
                    Next j
                End If
            Next i
        End If

        gsProjectSpecifiekeBeperkingen = ""
        ' PRINTAPR is reached only after a complete read with the project file already closed.
        PRINTAPR()

        ' Exit Sub keeps normal flow from falling into the handler labels below.
        Exit Sub

notexists:
        ' Resume Next continues at the statement after the failed FileOpen, which re-arms
        ' readfail.
        s = 1
        Resume Next

readfail:
        ' The error is captured before FileClose so the exception rethrown is the original read
        ' failure.
        Dim readErr As Exception = Err.GetException()
        FileClose(fAPR)
        Throw readErr
    End Sub
End Module
