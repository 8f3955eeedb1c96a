Option Strict Off
Option Explicit On

Imports BRABEVIO
Imports DalneRia
Imports System.Data.SqlClient
Imports RALVORIA.AsbestProjectenDB

Partial Module Database

    ''' <summary>
    ''' Fills the globals through the reader for the file's version, optionally locks the file, and
    ''' moves legacy fields into their newer places. lsResult is "ERROR" when the file cannot be
    ''' opened in EDIT or CREATEDB mode.
    ''' </summary>
    Public Sub READAPR(lsProjectFile As String, lsModus As String, lbLockFile As Boolean, Optional ByRef lsResult As String = "")
        Dim lsVersieNr As String
        Dim liFreeFile As Integer
        Dim lsProjectString As String

        ' Cleared first so no values from an earlier project survive, including on the early exits
        ' below.
        MaakGlobalVariabelenLeeg()

        lsResult = ""

        'eerst APR gaan uitlezen
        liFreeFile = FreeFile()
        Try
            FileOpen(liFreeFile, lsProjectFile, OpenMode.Input)
        Catch exc As Exception
            If lsModus = "EDIT" Then
                MsgBox(TEKST(2996), MsgBoxStyle.Information, gsSoftwareNaam)
                lsResult = "ERROR" ' wordt op te lossen op de plek waar wordt opgeroepen
                Exit Sub
            ElseIf lsModus = "CREATEDB" Then
                'Niets; bestand bestaat niet en is dus nieuw. Gewoon doorgaan.
                lsResult = "ERROR" ' wordt op te lossen op de plek waar wordt opgeroepen
                Exit Sub
            Else
                'Gewoon doorgaan, dan is er 'iets' goed misgegaan.
            End If
        End Try

        'eerste regel ophalen (Projectversie)
        Try
            lsProjectString = LineInput(liFreeFile)
            FileClose(liFreeFile)
        Catch exc As Exception
            'kan eigenlijk niet!
            FileClose(liFreeFile)
        End Try
        ' The first line holds the delimiter followed by the version code, so skipping
        ' Len(Trim(DLIM)) characters leaves the code. Example: a 3-character delimiter followed by
        ' "V21" gives "V21".
        lsVersieNr = Mid(Trim(lsProjectString), Len(Trim(DLIM)) + 1)

        ' The version is compared upper-case, so "v21" reads as "V21". V0, V1, V13 and V13B call
        ' no reader and keep the cleared globals. Any other value, including an empty one, goes to
        ' the V22 reader.
        Select Case UCase(lsVersieNr)
            Case "V0"
                'Project uit eerste versie APR //Versies 13E 14, 15, 16, 17
            Case "V1"
                'Project uit eerste versie APR //Versies 18A, 18B, 19A
            Case "V13"
                'Project uit eerste versie APR //Versie 13c
            Case "V13B"
                'Project uit eerste versie APR //Versies 13A, 13B
            Case "V20"
                ReadAPRV20(lsProjectFile, lsModus)
            Case "V21"
                ReadAPRV21(lsProjectFile, lsModus)
            Case Else
                ReadAPRV22(lsProjectFile, lsModus)
        End Select

        If lbLockFile Then
            LockAprFile("LOCK", lsProjectFile)
        End If

        'check bijzondere rubrieken
        If giNrRecord1 > 0 Then
            For i = 1 To giNrRecord1
                If giNrRecord2(i) > 0 Then
                    For j = 1 To giNrRecord2(i)
                        ' Afterwards both fields hold the same value. The removal method wins when
                        ' both are filled, and the sanering type is used when the method is empty.
                        If gsObjectTypeSanering(i, j) <> "" And gsObjectVerwijderingsmethode(i, j) = "" Then
                            gsObjectVerwijderingsmethode(i, j) = gsObjectTypeSanering(i, j)
                        End If
                        gsObjectTypeSanering(i, j) = gsObjectVerwijderingsmethode(i, j)
                    Next
                End If
            Next
        End If

        'check eerder uitgevoerd onderzoek
        If giNrEerderUitgevoerdOnderzoek = 0 Then
            ' Runs only when there are no entries yet and an old field holds text, so a project
            ' already in the new structure is not converted again.
            If Trim(gsEerderUitgeverDoor) <> "" Or Trim(gsEerderUitgeverSCA) <> "" Or Trim(gsEerderUitgeverDIA) <> "" Or Trim(gsEerderUitgeverIDDIA) <> "" Or Trim(gsEerderUitgeverRapportnummer) <> "" Or Trim(gsEerderUitgeverVrijgave) <> "" Or Trim(gsEerderUitgeverToelichting) <> "" Then
                'er is een (eerdere) opdrachtgever eenheid-milieu in het oude rapport bekend
                giNrEerderUitgevoerdOnderzoek = 1
                ' Index 0 stays unused, and the single entry sits at index 1 to match
                ' giNrEerderUitgevoerdOnderzoek.
                ReDim gsEerderUitgevoerdOnderzoek(0 To giNrEerderUitgevoerdOnderzoek)
                'eerst de eenheid sturen de eerste vaste vier elementen worden niet gebruikt
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = "29|"
                'vervolgens de velden van de oude bestaande structuur
                'altijd als derde waarde de opdrachtgever eenheid-milieu (zodat deze overgezet wordt bij laden)
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverDoor) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverSCA) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverDIA) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverIDDIA) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverRapportnummer) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverVrijgave) & "|"
                ' Line breaks become "##" so the explanation stays one field of a single line.
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverToelichting).Replace(vbCrLf, "##") & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverRapportnummer) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & "1|"
                'verwijder de invoer in de oude structuur
                gsEerderUitgeverDoor = ""
                gsEerderUitgeverSCA = ""
                gsEerderUitgeverDIA = ""
                gsEerderUitgeverIDDIA = ""
                gsEerderUitgeverRapportnummer = ""
                gsEerderUitgeverVrijgave = ""
                gsEerderUitgeverToelichting = ""
            End If
        End If

    End Sub

#Region "Procedure die uitlezing en wegschrijving APR ondersteunt"

    Public Sub GetFileCont(ByRef lsVar As String, Optional ByVal lbMultiLine As Boolean = False)
        ' The counter points at the last line read, so it is advanced first. Past the end an empty
        ' string is returned instead of failing.
        liTelFileCont = liTelFileCont + 1
        If liTelFileCont >= lsFileCont.Length Then
            lsVar = ""
        Else
            lsVar = lsFileCont(liTelFileCont)
            If lbMultiLine Then
                Do
                    liTelFileCont = liTelFileCont + 1
                    If liTelFileCont >= lsFileCont.Length Then
                        Exit Do
                    End If
                    Dim lsMultiLine = lsFileCont(liTelFileCont)
                    ' A multi-line value runs until a line equal to DLIM or the end of the data.
                    ' The DLIM line is not part of the value. The counter is left on it, so the
                    ' next call starts after it.
                    If lsMultiLine = DLIM Then
                        Exit Do
                    End If
                    lsVar = lsVar & vbCrLf & lsMultiLine
                Loop
            End If
        End If
    End Sub

    Public Sub GetFileContInt(ByRef liVar As Integer)
        liTelFileCont = liTelFileCont + 1

        liVar = 0
        ' An out-of-range index or non-numeric text both leave 0. The counter has already moved,
        ' so later fields stay in step.
        On Error Resume Next
        liVar = CInt(lsFileCont(liTelFileCont))
        On Error GoTo 0
    End Sub

    Public Sub GetFileContLong(ByRef liVar As Long)
        liTelFileCont = liTelFileCont + 1

        liVar = 0
        ' Same rule as GetFileContInt: a failure leaves 0.
        On Error Resume Next
        liVar = CLng(lsFileCont(liTelFileCont))
        On Error GoTo 0
    End Sub

    Public Sub EraseRecords1()

        'records op niveau ruimte/object wissen
        Erase giNrRecord2
        Erase gsRuimteNaam
        Erase gsRuimteOmschrijving
        Erase gsRuimteNaamInspecteur
        Erase gsRuimteDatumInspectie
        Erase gsRuimteOppAsbest
        Erase gsRuimteAfmeting
        Erase gsRuimteVerdieping
        Erase gsRuimteBarcode
        Erase gsRuimteInspecteerbaarheid
        Erase gsRuimteRedenNietInspecteerbaar
        Erase gsRuimteMonsternamen
        Erase gsRuimteVermoedenAsbest
        Erase gsRuimteBereikbaarheid
        Erase gsRuimteBevestiging
        Erase gsRuimteRisicoOordeel
        Erase gsRuimteTypeAsbest
        Erase gsRuimteSoortAsbest
        Erase gsRuimteOppStructuur
        Erase gsRuimteOppConditie
        Erase gsRuimteVoorstelAanpak
        Erase gsRuimteTypeMonsters
        Erase gsRuimteOmschrijvingMonsters
        Erase gsRuimteOpmerkingen
        Erase gsRuimteVisueleWaarnemingen
        'Visuele waarnemingen en potentieel risico van de ruimte
        Erase gsRuimteVisueleWaarnemingenPotRisico
        'minimaal vastgestelde asbest in luchtmonsters
        Erase gsRuimteMonstersMinLucht
        'minimaal vastgestelde asbest in kleefmonsters
        Erase gsRuimteMonstersMinKleef
        'plaats van specifiek asbesthoudend product op werkterrein
        Erase gsRuimtePlaatsProduct
        'gebruik ruimte tijdens asbestsanering
        Erase gsRuimteGebruikRuimte

        'records op het niveau concentratie locatie
        For i = 1 To 500
            ' These arrays are reset in place, not erased. Slots 1 to 500 get an empty location
            ' and -1 as concentration, so they must hold at least 501 elements.
            CONCLOC(i) = ""
            STDCONC(i) = -1
        Next

        'Enria-velden ruimte
        Erase gsRuimteIndex
        Erase gsRuimteEnriaGebouwID
        Erase gsRuimteEnriaGebouwDeelID
        Erase gsRuimteAantalruimtes
        'Vermoeden aanwezigheid asbest
        Erase gsRuimteVermoedenAanwezigheidAsbest
        'Bijzondere omstandigheden
        Erase gsRuimteBijzondereOmstandigheden
        'rapportage code
        Erase gsRuimteCode

    End Sub

    Public Sub EraseRecords2()
        'records op niveau ruimte/object wissen
        Erase giNrRecord2
        Erase gsObjectNaam
        Erase gsObjectOmschrijving
        Erase gsObjectHoofdgroep
        Erase gsObjectAspect
        Erase gsObjectNaamInspecteur
        Erase gsObjectDatumInspectie
        Erase gsObjectOppAsbest
        Erase gsObjectInspecteerbaarheid
        Erase gsObjectRedenNietInspecteerbaar
        Erase gsObjectVermoedenAsbest
        Erase gsObjectBereikbaarheid
        Erase gsObjectBevestiging
        Erase gsObjectRisicoOordeel
        Erase gsObjectTypeAsbest
        Erase gsObjectSoortAsbest
        Erase gsObjectOppStructuur
        Erase gsObjectOppConditie
        Erase gsObjectVerwijderingsmethode
        Erase gsObjectMonstergeanalyseerd
        'Destructief werken op objectniveau
        Erase gsObjectDestructiefWerken
        'Toelichting destructief werken op objectniveau
        Erase gsObjectDestructiefWerkenToelichting
        'Toelichting vervolgaanpak op objectniveau
        Erase gsObjectVervolgAanpak
        'Laatste functie/bron
        Erase gsObjectFunctieBron
        'Technische installatie Ja/Nee?
        Erase gsObjectTechnischeInstallatie
        'Bouwjaar installatie
        Erase gsObjectBouwjaar
        'Verdieping
        Erase gsObjectVerdieping
        'Barcode
        Erase gsObjectBarcode
        'bronECSupervision
        Erase gsBronECAllRemoved
        Erase gsBronECAsbestLeftBehind
        Erase gsBronECRemediationOK
        Erase gsBronECRemediationExplanation
        Erase gsBronECRemovedAangelegenDelen
        Erase gsBronECRemovedOndergelegenDelen
        Erase gsObjectOpmerkingen
        Erase gsObjectHecht
        Erase gsObjectBevestigingVermoedenAsbest
        'Opnemen LAVS export
        Erase gsObjectOpnemenLAVSExport
        'Opmerkingen conclusie
        Erase gsObjectOpmerkingConclusie
        'Invloed buitenaf
        Erase gsObjectInvloedBuitenaf
        'plaats van specifiek asbesthoudend product op werkterrein
        Erase gsObjectPlaatsProduct
        'gebruik ruimte tijdens asbestsanering
        Erase gsObjectGebruikRuimte
        gsRisicoklasse = Nothing
        gsRisicoklasseVoettekst = Nothing
        'Projectonvoorziene omstandigheden op objectniveau
        Erase gsObjectOnvoorzien
        'Risicoklasse en toelichting
        Erase gsObjectRisicoKlasseToel
        'Voorstel af te bakenen gebied
        Erase gsObjectVoorstelAfTeBakenenGebied
        'Risicoklasse binnen of buiten de sanering
        Erase gsObjectRisicoKlasseBinnenBuitenSanering
        'Risicoklasse meting in technium
        Erase gsObjectRisicoKlasseIntechnium
        'Reden niet bemonsterd
        Erase gsObjectRedenNietBemonsterd
        'Potentieel risico
        gsObjectPotentieelRisico = Nothing
        gsObjectPotentieelRisicoAanbevelingen = Nothing
        'Type sanering
        Erase gsObjectTypeSanering
        'Saneringsurgentie
        Erase gsObjectSaneringsUrgentie
        'Saneringsurgentie toelichting
        Erase gsObjectSaneringsUrgentieTekst
        'Advies indien vermoeden asbest type B is
        Erase gsObjectVermoedenAsbestTypeBAdvies
        'Advies indien inspecteerbaarheid aanvullend type A onderzoek vereist is
        Erase gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies
        'uniculture vermoeden asbest reden
        Erase gsObjectVermoedenAsbestReden
        'Enria-velden object
        Erase gsObjectIndex
        'uniculture-LAVS naamwaarden afleiden ivm zoeken in catalogus bij enria bestanden converteren
        Erase gsObjectLAVSNaamWaarde
        'uniculture-Hoeveelheid aanwezig asbest
        Erase gsObjectHoeveelheidGetal
        Erase gsObjectHoeveelheidEenheid
        Erase gsObjectHoeveelheidAantal
        Erase gsObjectHoeveelheidMethode
        'uniculture-Status in complex
        Erase gsObjectStatusInComplex
        'uniculture-Waarde gebruikt voor cat 4 risicobeoordeling
        Erase gsObjectWaardeGebruiktVoorBRLRisicobeoordeling
        'Enria
        Erase gsObjectEnriaGebouwdeelBronnenID
        Erase gsObjectEnriaBronnenID
        'rapportage code
        Erase gsObjectBronnummer
        Erase gsObjectBronnummerVolgnummer
        'monsterlocatie in ruimte
        Erase gsObjectMonsterRuimte
        Erase gsObjectMonsterLocatieInRuimte
        'codeOverzicht
        Erase gsObjectCodeOverzicht
    End Sub

    ''' <summary>
    ''' Copies the extra text stored for lsTerm in the project description into lsWaarde. With no
    ''' stored text, lsWaarde is left unchanged.
    ''' </summary>
    Public Sub HaalItemUit(lsTerm As String, ByRef lsWaarde As String, lsOpmerking As String)

        'Check of de aangesloten bijzondere rubriek leeg is
        Dim lsTermBijzRub As String
        BepaalInfoBijzRubriek(lsTerm, lsTermBijzRub)
        If Trim(lsWaarde) <> "" And Trim(lsTermBijzRub) <> "" Then
            If MsgBox(TEKST(65) & " " & lsOpmerking & " " & TEKST(66) & " '" & lsTerm & "' " & TEKST(67), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        'haal item uit tekst
        If Trim(lsTermBijzRub) <> "" Then
            ' Example: "Geen dak" becomes "Geen dak.", and text already ending in "." is kept.
            If Right(lsTermBijzRub, 1) <> "." Then
                lsTermBijzRub = lsTermBijzRub & "."
            End If
            lsWaarde = Trim(lsTermBijzRub)
        End If

    End Sub

    ''' <summary>
    ''' Returns in lsReturn the extra text stored after lsRubriek in gsProjectOmschrijving. It
    ''' returns "" when there is none or the description has no "#".
    ''' </summary>
    Public Sub BepaalInfoBijzRubriek(ByRef lsRubriek As String, ByRef lsReturn As String)

        Dim liPos As Integer
        lsReturn = ""

        'check of aanvullende tekst is toegevoegd, in welk geval de aanvullende tekst geretourneerd moet worden
        liPos = InStr(gsProjectOmschrijving, "#")
        If liPos > 0 Then
            Dim lsAanvullend = Mid(gsProjectOmschrijving, liPos + 1)
            Dim lsTerm As String
            Dim liSoort = 1
            Dim liAanwezig = 0
            Do
                'Zoek eerst Term "Term#wel of niet aanwezig" en als "wel aanwezig", dan...
                '...pak daarna "Aanvullende tekst"
                liPos = InStr(lsAanvullend, "#")
                If liPos > 0 Then
                    If liSoort = 1 Then
                        'zoek item
                        lsTerm = Mid(lsAanvullend, 1, liPos - 1)
                        ' Terms are compared trimmed and case-insensitive.
                        If Trim(UCase(lsTerm)) = Trim(UCase(lsRubriek)) Then
                            liAanwezig = 1
                        End If
                        lsAanvullend = Mid(lsAanvullend, liPos + 1)
                        liSoort = 2
                    Else
                        'set aanwezig
                        If liAanwezig = 1 Then
                            'retourneer de toegevoegde tekst
                            lsReturn = Mid(lsAanvullend, 1, liPos - 1)
                            Exit Do
                        Else
                            ' The text segment is skipped here, so the next pass compares only
                            ' the following term.
                            lsAanvullend = Mid(lsAanvullend, liPos + 1)
                            liSoort = 1
                        End If
                    End If
                Else
                    'set aanwezig
                    If liAanwezig = 1 Then
                        'retourneer de toegevoegde tekst
                        lsReturn = Mid(lsAanvullend, liPos + 1)
                        Exit Do
                    Else
                        Exit Do
                    End If
                End If
            Loop
        End If

        ' "@@" marks a line break inside a stored text.
        lsReturn = lsReturn.Replace("@@", vbCrLf)

    End Sub

    ''' <summary>
    ''' Takes the extra sections out of the project description into their own fields, then turns
    ''' the rest into readable text.
    ''' </summary>
    Public Sub MaakProjOmschOp()

        ValideerAANVRUBR()
        HaalItemUit(gsTermBeperkingen, gsProjectSpecifiekeBeperkingen, TEKST(68))
        HaalItemUit(gsTermBeschrLocatie, gsLocatieOmschrijving, TEKST(69))
        HaalItemUit(gsTermBouwgeschiedenis, gsBouwgeschiedenis, TEKST(70))
        HaalItemUit(gsTermAfwijkingen, gsAfwijkingen, TEKST(71))
        HaalItemUit(gsTermOnvolledigOnderzoek, gsOnvolledigOnderzoek, TEKST(72))
        HaalItemUit(gsTerm0Onderzoek, gs0Onderzoek, TEKST(73))
        ' Must run after the HaalItemUit calls. This rewrites the description into plain lines
        ' without "#", and after that BepaalInfoBijzRubriek finds no term.
        VoegProjOmschToe()

    End Sub

    Public Sub VoegProjOmschToe()

        Dim lsTermBijzRub As String
        Dim liPos = InStr(gsProjectOmschrijving, "#")
        If liPos > 0 Then
            lsTermBijzRub = Mid(gsProjectOmschrijving, 1, liPos - 1)
            ' When giAlgOpt is not 1, only the part before the first "#" is kept and the extra
            ' sections are dropped.
            If giAlgOpt = 1 Then
                Dim lsAanvullend = Mid(gsProjectOmschrijving, liPos + 1)
                Dim liSoort = 1
                Do
                    'Zoek eerst Term "Term#wel of niet aanwezig" en als "wel aanwezig", dan...
                    '...pak daarna "Aanvullende tekst"
                    liPos = InStr(lsAanvullend, "#")
                    If liPos > 0 Then
                        ' Example: "Omschr#Dak#tekst B" becomes "Omschr", "- Dak:" and "tekst B"
                        ' on three lines. Terms and texts alternate through liSoort, and "@@" is
                        ' left as it is here.
                        lsTermBijzRub = lsTermBijzRub & CRLF
                        If liSoort = 1 Then
                            lsTermBijzRub = lsTermBijzRub & "- "
                        End If
                        lsTermBijzRub = lsTermBijzRub & Mid(lsAanvullend, 1, liPos - 1)
                        If liSoort = 1 Then
                            lsTermBijzRub = lsTermBijzRub & ":"
                        End If
                        If liSoort = 1 Then
                            liSoort = 2
                        Else
                            liSoort = 1
                        End If
                        lsAanvullend = Mid(lsAanvullend, liPos + 1)
                    Else
                        lsTermBijzRub = lsTermBijzRub & CRLF & lsAanvullend
                        Exit Do
                    End If
                Loop
            End If
        Else
            lsTermBijzRub = gsProjectOmschrijving
        End If

        gsProjectOmschrijving = lsTermBijzRub

    End Sub

    ''' <summary>
    ''' Mode "1" saves each object's conclusion remarks and risk class explanation. Mode "2" puts
    ''' them back after the lists are rebuilt and then empties the buffers. Any other mode does
    ''' nothing.
    ''' </summary>
    Public Sub BewaarNietASBVelden(lsModus As String)
        Dim liAantalRecord As Integer = 0
        ' There is one slot per room plus one per object, indexed from 1. Example: two rooms with
        ' 3 and 0 objects give 2 + 3 = 5 slots.
        For i = 1 To giNrRecord1
            liAantalRecord = liAantalRecord + 1
            liAantalRecord = liAantalRecord + giNrRecord2(i)
        Next i
        If lsModus = "1" Then
            ReDim gsBewaarNaam(liAantalRecord)
            ReDim gsBewaarOpm(liAantalRecord)
            ReDim gsBewaarRisicoKlasseToel(liAantalRecord)
            ReDim gsBewaarTypeSanering(liAantalRecord)
            liAantalRecord = 0
            For i = 1 To giNrRecord1
                liAantalRecord = liAantalRecord + 1
                'naam
                gsBewaarNaam(liAantalRecord) = gsRuimteNaam(i)
                'opmerkingen
                gsBewaarOpm(liAantalRecord) = ""
                'risicoklasse
                gsBewaarRisicoKlasseToel(liAantalRecord) = ""
                'type sanering
                gsBewaarTypeSanering(liAantalRecord) = ""
                For j = 1 To giNrRecord2(i)
                    liAantalRecord = liAantalRecord + 1
                    'naam
                    gsBewaarNaam(liAantalRecord) = gsRuimteNaam(i) & "|" & gsObjectNaam(i, j)
                    'opmerkingen
                    gsBewaarOpm(liAantalRecord) = gsObjectOpmerkingConclusie(i, j)
                    'risicoklasse
                    gsBewaarRisicoKlasseToel(liAantalRecord) = gsObjectRisicoKlasseToel(i, j)
                Next j
            Next i
            giTotaalRuimObjOud = liAantalRecord
        ElseIf lsModus = "2" Then
            'proberen opmerkingen en risicoklasse te herstellen
            If giTotaalRuimObjOud > 0 Then
                For i = 1 To giNrRecord1
                    For j = 1 To giNrRecord2(i)
                        For x = 1 To giTotaalRuimObjOud
                            If LCase(gsBewaarNaam(x)) = LCase(gsRuimteNaam(i) & "|" & gsObjectNaam(i, j)) Then
                                'opmerkingen
                                If Trim(gsBewaarOpm(x)) <> "" Then
                                    gsObjectOpmerkingConclusie(i, j) = gsBewaarOpm(x)
                                End If
                                'risicoklasse
                                If Trim(gsBewaarRisicoKlasseToel(x)) <> "" Then
                                    gsObjectRisicoKlasseToel(i, j) = gsBewaarRisicoKlasseToel(x)
                                End If
                                Exit For
                            End If
                        Next x
                    Next j
                Next i
            End If
            ' The buffers and the count are reset, so a second restore does nothing until mode "1"
            ' runs again.
            ReDim gsBewaarNaam(0)
            ReDim gsBewaarOpm(0)
            ReDim gsBewaarRisicoKlasseToel(0)
            ReDim gsBewaarTypeSanering(0)
            giTotaalRuimObjOud = 0
        End If
    End Sub

#End Region

End Module
