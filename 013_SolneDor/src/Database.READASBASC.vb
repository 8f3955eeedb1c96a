' Reads a file of pipe-separated records into the module's global project state: the first record
' supplies project-wide header values, and each later record is dispatched on its first field into
' room and object tables, raw record lists or single text values. The file is read once as a whole
' only to count lines for the progress form, then opened again through FreeFile and ReadAsbRow for
' the actual parsing. In re-read mode (gsModusReadASBASC equal to "OPNIEUWINLEZEN") several record
' lists from the previous load are kept, and new records are added only when they do not match an
' entry already present. Drawing records also fill the list boxes on frmInspectie. After the loop,
' type-14 sample records are rebuilt from object sample names when the file held none, and
' BepaalEnSchrijfBlootstellingsregistratie may then run on the collected records.
Imports System.Runtime.InteropServices 'import Runtimeinteropservices
Imports System.Data.SqlClient
Imports RALVORIA.Asbestos
Imports System.Threading
Imports RALVORIA.AsbestProjectenDB
Imports BRABEVIO
Imports System.IO
Imports System.Data.Common
Imports System.Text



Partial Module Database


    ''' <summary>
    ''' IERR is ByRef and is the only status the caller gets back: 0 after a full pass, 1 when
    ''' FileOpen fails or the header version is below 3. Everything parsed lands in module-level
    ''' globals rather than in a return value, so the caller reads the globals after this returns.
    ''' </summary>
    Public Sub READASBASC(ByRef IERR As Short, ByVal lsFilenaam As String, ByVal Mode As String)

        Dim lsOriginalRecord As String
        Dim lsRecord, lsRecordPart, lsSoort, lsVeld2, lsVeld3 As String
        Dim i As Int32
        ' These are indexed (room, object) and live only for the duration of this call; they feed
        ' the type-14 reconstruction after the loop. The first dimension stays at 500 because
        ' ReDim Preserve can only change the last dimension, so only the object count can grow
        ' later.
        Dim lsMonsternamen(500, 1) As String
        Dim lsTypeAsbest(500, 1) As String
        Dim lsSoortAsbest(500, 1) As String

        IERR = 0


        ' This runs while giNrRecord1 still counts the rooms of the previously loaded data, before
        ' any reset in this method overwrites that state.
        If giNrRecord1 > 0 Then
            BewaarNietASBVelden("1")
        End If
        If gsToelBOnderzoek = "-1" Then
            gsToelBOnderzoek = ""
        End If
        ' Takes a compact snapshot of the type-5 records from the previous load before gs5Records
        ' is reset further down, so that case "5" in the loop can still look them up. Empty
        ' entries are skipped and slot 0 is left unused, so with gs5Records(1) = "" and
        ' gs5Records(2) = "5|A|B|..." the snapshot holds one record, in var5Records(1).
        Dim liNr5Records As Integer = 0
        Dim var5Records(liNr5Records) As Object
        If giNr5Records > 0 Then
            For i = 1 To giNr5Records
                If gs5Records(i) <> "" Then
                    liNr5Records += 1
                    ReDim Preserve var5Records(liNr5Records)
                    var5Records(liNr5Records) = gs5Records(i)
                End If
            Next
        End If


        ' -1 means the total is unknown. It changes only when the whole-file read below succeeds;
        ' otherwise the progress text shows "van -1".
        Dim lsLinesTotal As Integer = -1

        IERR = 0
        ' This first read exists only to count lines for the progress text. Split on vbNewLine
        ' keeps a trailing empty element, so a file of two lines that each end in a newline gives
        ' three elements, and the total shown is three.
        On Error GoTo ERROR_READASBASC
        Dim myFile As FileStream = New FileStream(lsFilenaam, FileMode.Open)
        Dim sr As StreamReader = New StreamReader(myFile, System.Text.Encoding.Default)
        lsFileCont = Split(sr.ReadToEnd(), vbNewLine)
        sr.Close()
        myFile.Close()
        On Error GoTo 0

        ' The error handler sets IERR to 1 and resumes at the next statement, so when opening or
        ' reading fails, control still reaches this check and the line count stays at -1.
        If IERR = 0 Then
            If lsFileCont.Length > 0 Then
                lsLinesTotal = lsFileCont.Length
            End If
        End If

        Dim iBestand As Short

        ' IERR is cleared again, so a failure of the counting read on its own does not stop the
        ' method. Only a failing FileOpen below leads to message 2997 and an early exit.
        IERR = 0
        On Error GoTo ERROR_READASBASC
        ' ReadAsbRow reads from this channel number. Both exits that follow a successful open call
        ' FileClose on it: the version refusal and the normal end.
        iBestand = FreeFile()
        FileOpen(iBestand, lsFilenaam, OpenMode.Input)
        On Error GoTo 0

        If IERR = 1 Then
            MsgBox(TEKST(2997), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        lsTypeAsbest = Nothing
        lsSoortAsbest = Nothing
        lsTypeAsbest = Nothing
        ' Each field array is reset to one slot. Slot 0 stays unused because fields are stored
        ' from index 1, matching the GetField position used to read them.
        NVELDEN0 = 0
        ReDim VELDEN0(NVELDEN0)

        NVELDEN1 = 0
        ReDim VELDEN1(NVELDEN1)

        NVELDEN2 = 0
        ReDim VELDEN2(NVELDEN2)

        ' Resume Next stays in force through the progress form setup and the header parse, so a
        ' failure in those steps is skipped rather than raised.
        On Error Resume Next

        Dim frmInlezen As New RALVORIA.General.Voortgang
        Dim iVoortgangTeller As Integer = 0
        frmInlezen.ProgressFormShow("Inlezen inventarisatiegegevens", "")
        Application.DoEvents()
        ' The first row is the header record. Its fields are read into VELDEN0 and mapped onto
        ' project-wide globals below.
        lsRecord = ReadAsbRow(iBestand)

        If lsRecord <> "" Then

            lsOriginalRecord = lsRecord

            ' The loop stops on a count, not on an empty field. A header with blank fields in the
            ' middle therefore keeps every later value at its own position, and the number of
            ' fields read is always MAXNVELDEN0.
            i = 0
            Do
                i += 1
                lsRecordPart = GetField(lsRecord, i)
                NVELDEN0 += 1
                ReDim Preserve VELDEN0(NVELDEN0)
                VELDEN0(NVELDEN0) = lsRecordPart
                If NVELDEN0 >= MAXNVELDEN0 Then
                    Exit Do
                End If
            Loop
        End If
        ' The array is resized to indices 0 to 100. Any slot the loop did not fill is Nothing,
        ' which is why several of the reads below test IsNothing before use.
        ReDim Preserve VELDEN0(100)

        ' -1 is the value when the assignment under Resume Next fails. A non-numeric field
        ' therefore leaves -1, an empty field gives a value below 3 as well, and both are refused
        ' by the check that follows. A field of "3" or higher is accepted.
        Dim iVersieNr As Integer = -1
        On Error Resume Next
        iVersieNr = VELDEN0(17)
        On Error GoTo 0
        ' Files below version 3 are refused with IERR 1. EmptyGlobalVariables and EraseRecords1/2
        ' run only after this check.
        If iVersieNr < 3 Then
            On Error Resume Next
            frmInlezen.Close()
            frmInlezen.Dispose()
            frmInlezen = Nothing
            FileClose(iBestand)
            On Error GoTo 0
            MsgBox("ASB bestand niet in te lezen! Versie wordt niet ondersteund door Asbest Rapportage 2014." & vbNewLine _
                 & vbNewLine & "Lees het ASB  bestand eerst in in Asbest Inventarisatie en laat het converteren naar de nieuwste versie.",
                MsgBoxStyle.Information, gsSoftwareNaam)
            IERR = 1
            Exit Sub
        End If

        ' From this point on, the previous project state is replaced. On the refusal path above,
        ' only the steps taken before the version check, such as BewaarNietASBVelden and the
        ' change to gsToelBOnderzoek, have already changed it.
        EmptyGlobalVariables(gsModusReadASBASC)

        EraseRecords1()
        EraseRecords2()

        ' The counter starts at the header row and is advanced once per record in the loop, so
        ' "Verwerk regel n van m" reflects rows parsed against the line count from the first read.
        iVoortgangTeller += 1
        frmInlezen.ProgressFormChange("Inlezen inventarisatiegegevens", "Verwerk regel " & iVoortgangTeller.ToString & " van " & lsLinesTotal.ToString)
        Threading.Thread.Sleep(100)

        gsProjectFase = VELDEN0(18)

        giRuimteObjectIndex = 0
        On Error Resume Next
        ' Under Resume Next, a non-numeric field leaves the index at 0 instead of raising an
        ' error.
        giRuimteObjectIndex = VELDEN0(19)
        On Error GoTo 0

        ' Trimmed because this text is extended further down with general remarks and room
        ' remarks, each section joined by CRLF.
        gsProjectOmschrijving = Trim(VELDEN0(2))
        gsAanvullendeRubrieken = gsProjectOmschrijving   'Nodig VOOR maken projectruimtedeel omschrijving
        Dim lsFolder As String
        ' Takes everything before the last path separator, whichever of backslash or slash comes
        ' later. For example, "D:\Proj/sub\a.asb" gives "D:\Proj/sub". Type-54 drawing records
        ' later prefix their file names with this folder.
        lsFolder = ProperPath(lsFilenaam.Substring(0, Math.Max(lsFilenaam.LastIndexOf("\"), lsFilenaam.LastIndexOf("/"))))
        MaakProjOmschOp()
        gsTypenInventarisatieUitgevoerd = Trim(VELDEN0(3))
        gsLocationStreet = Trim(VELDEN0(4))
        gsPostcodeLokatie = Trim(VELDEN0(5))
        gsPlaatsnaam = Trim(VELDEN0(6))
        gsNaamInspecteurs = Trim(VELDEN0(7))
        gsDatumInspectie = Trim(VELDEN0(8))
        gsOpdrachtgever = Trim(VELDEN0(9))
        ' These three client globals are set again from the trimmed field 9 a few lines below. A
        ' type-51 record in the loop can override all three.
        gsKlantBedNaam = gsOpdrachtgever
        gsOpdrachtgeverNaam = gsOpdrachtgever
        gsProjectOmschrijvingKort = VELDEN0(2)
        ' Replacing "#" with "|" lets GetField take the part before the first "#". For example,
        ' "School#Vleugel A" becomes "School", while a description without "#" is kept whole,
        ' untrimmed.
        gsProjectOmschrijvingKort = GetField(gsProjectOmschrijvingKort.Replace("#", "|"), 1)
        gsOpmerkingen = Trim(VELDEN0(11))
        ' With the flag set to "1" and remarks "Dak lekt", a non-empty description "School"
        ' becomes "School", CRLF, "- Algemene opmerkingen", CRLF, "Dak lekt". When the description
        ' is blank, no leading CRLF is added.
        If gsAlgemeneOpmerkingenOvernemen = "1" And Trim(gsOpmerkingen) <> "" Then
            If Trim(gsProjectOmschrijving) <> "" Then
                gsProjectOmschrijving = gsProjectOmschrijving & CRLF
            End If
            gsProjectOmschrijving = gsProjectOmschrijving & "- Algemene opmerkingen" & CRLF & gsOpmerkingen
        End If

        gsKlantBedNaam = Trim(VELDEN0(9))
        gsOpdrachtgever = gsKlantBedNaam
        gsOpdrachtgeverNaam = gsKlantBedNaam

        gsOnderwerpInspectie = VELDEN0(13)
        gsOnderwerpInspectieAnders = VELDEN0(14)
        gsOnderwerpInspectieOpmerking = VELDEN0(15)

        gsBouwjaar = VELDEN0(23)

        gsProjectTechnischeRuimte = VELDEN0(25)
        gsProjectKelder = VELDEN0(26)
        gsProjectTypeObject = VELDEN0(27)

        ' The file stores multiple choices separated by "#". Here they are turned into
        ' "|"-separated text.
        gsDoelRapport = VELDEN0(22).Replace("#", "|")

        gsProjectFunctie = VELDEN0(24)
        gsBeperkteDoelruimteJaNee = VELDEN0(20)
        gsBeperkteDoelruimte = VELDEN0(21)

        gsEnriaFlag = VELDEN0(28)

        ' From here on, most header fields are copied only when they are non-empty. An empty field
        ' leaves the global holding whatever value it had before this header was read.
        If VELDEN0(29) <> "" Then
            gsAanleidingInventarisatie = VELDEN0(29)
        End If
        If VELDEN0(30) <> "" Then
            gsOpdrachtOmschrijving = VELDEN0(30)
        End If
        If VELDEN0(31) <> "" Then
            gsProjectZolder = VELDEN0(31)
        End If
        If VELDEN0(32) <> "" Then
            gsProjectAantalBouwlagen = VELDEN0(32)
        End If
        If VELDEN0(33) <> "" Then
            gsKadastraleGegevens = VELDEN0(33)
        End If
        If VELDEN0(34) <> "" Then
            gsOppervlak = VELDEN0(34)
        End If
        If VELDEN0(35) <> "" Then
            gsOppervlakBebouwd = VELDEN0(35)
        End If
        If VELDEN0(36) <> "" Then
            gsGebruikersVanOnderzochteObject = VELDEN0(36)
        End If
        If VELDEN0(38) <> "" Then
            gsComplexcode = VELDEN0(38)
        End If
        If VELDEN0(41) <> "" Then
            gsGemeente = VELDEN0(41)
        End If
        If VELDEN0(42) <> "" Then
            gsMeldingsformulierAangemaakt = VELDEN0(42)
        End If
        If VELDEN0(43) <> "" Then
            gsBronHoeveelheidInvoertechniekGebruikt = VELDEN0(43)
        End If
        'ASBEST INVENTARISATIE 1.1.0.0
        gsBronHoeveelheidInvoertechniekGebruikt = "3"            'VB-Rapportagemodule gaat uit van ingevoerde formules zoals Asbest inventarisatie deze zou gebruiken
        If VELDEN0(45) <> "" Then
            gsOpdrachtDestructiefWerkenToegestaan = VELDEN0(45)
        End If
        If VELDEN0(46) <> "" Then
            gsToplaagInspectie = VELDEN0(46)
        End If
        ' The helper's result goes to giInvestigationPlanSelected. Header fields 56 and 57 are
        ' passed to it together with the complex flag, the plan list and the inventory types read
        ' above.
        giInvestigationPlanSelected = gsRALVORIAAsbestos.GetInvestigationPlanSelected(VELDEN0(56), VELDEN0(57), gbComplex, giNrInvestigationPlans, gsInvestigationPlan, gsTypenInventarisatieUitgevoerd)

        ' When field 58 holds no house number, the number is split off the street text at its last
        ' space. For example, "Hoofdstraat 12" becomes street "Hoofdstraat" and number "12". A
        ' street without a space is left whole, and the number stays empty.
        lsVeld2 = VELDEN0(58)
        If IsNothing(lsVeld2) Then
            lsVeld2 = ""
        End If
        If lsVeld2 = "" Then
            If gsLocationStreet <> "" And gsLocationStreet.LastIndexOf(" ") > -1 Then

                lsVeld2 = gsLocationStreet.Substring(gsLocationStreet.LastIndexOf(" ") + 1).Trim
                gsLocationStreet = gsLocationStreet.Substring(0, gsLocationStreet.LastIndexOf(" ") + 1).Trim
            End If
        End If
        gsLocationNumber = lsVeld2
        ' Slots past the fields that were actually read are Nothing. Setting them to "" keeps the
        ' letter and addition globals as strings.
        If IsNothing(VELDEN0(59)) Then : VELDEN0(59) = "" : End If
        gsLocationNumberLetter = VELDEN0(59)
        If IsNothing(VELDEN0(60)) Then : VELDEN0(60) = "" : End If
        gsLocationNumberAddition = VELDEN0(60)
        ' Anything other than "1", including Nothing or an empty field, is stored as "0", so the
        ' NEN2991 flag is always either "1" or "0".
        lsVeld2 = VELDEN0(62)
        If IsNothing(lsVeld2) Then
            lsVeld2 = "0"
        End If
        If lsVeld2 <> "1" Then
            lsVeld2 = "0"
        End If
        gsProjectNEN2991 = lsVeld2
        If VELDEN0(63) <> "" Then
            gsGebruikersVanOnderzochteObjectAdres = VELDEN0(63)
        End If
        If VELDEN0(64) <> "" Then
            gsGebruikersVanOnderzochteObjectPostcode = VELDEN0(64)
        End If
        If VELDEN0(65) <> "" Then
            gsGebruikersVanOnderzochteObjectPlaats = VELDEN0(65)
        End If
        If VELDEN0(66) <> "" Then
            gsEerderUitgevoerdOnderzoekSamenvatting = VELDEN0(66)
        End If
        If VELDEN0(67) <> "" Then
            gsInspectieTijdstip = VELDEN0(67)
        End If
        ' The order number as it stood before this file was read decides both fallbacks. With no
        ' prior number, field 68 fills it, and field 72 then overrides it: 68 = "A" and 72 = "B"
        ' gives "B". With a prior number "X", both fields are ignored and "X" is kept.
        Dim lsOrdernummerVoorInlezen As String = gsOrdernummer
        If VELDEN0(68) <> "" Then
            If gsOrdernummer = "" Then
                gsOrdernummer = VELDEN0(68)
            End If
        End If
        If VELDEN0(69) <> "" Then
            gsProjectGUID = VELDEN0(69)
        End If
        ' The same normalisation as for the NEN2991 flag: only "1" survives, and every other value
        ' becomes "0".
        lsVeld2 = VELDEN0(70)
        If IsNothing(lsVeld2) Then
            lsVeld2 = "0"
        End If
        If lsVeld2 <> "1" Then
            lsVeld2 = "0"
        End If
        gsExtraVeldenPerAdres = lsVeld2

        If VELDEN0(72) <> "" And lsOrdernummerVoorInlezen = "" Then
            gsOrdernummer = VELDEN0(72)
        End If
        gsOGEnummer = VELDEN0(73)

        ' The room count and every record list are reset to a single unused slot 0. Each list is
        ' filled from index 1 in the loop, with its giNr counter always equal to its last used
        ' index.
        giNrRecord1 = 0
        Dim liLengthMaxRecord2 As Integer = 0
        gs4Records = ""

        giNr3Records = 0                                 'Alleen voor En.Ria Gebruikte materialen informatie
        ReDim gs3Records(giNr3Records)
        giNr5Records = 0                                 'Rectificaties en toevoegingen aan lijst foto's
        ReDim gs5Records(giNr5Records)
        giNr6Records = 0                                 'Alleen voor En.Ria Historie verwijderingen in project
        ReDim gs6Records(giNr6Records)
        giNr10Records = 0                                'Alleen voor En.Ria Bron voor deskresearch
        ReDim gs10Records(giNr10Records)
        giNrDeskresearchRecords = 0
        ReDim gsDeskresearchRecords(giNrDeskresearchRecords)
        giNrNotitiesAfspraken = 0                        'Notities en afspraken.
        ReDim gsNotitiesAfspraken(giNrNotitiesAfspraken)
        giNrUitslBepZBE = 0
        ReDim gsUitslBepZBE(giNrUitslBepZBE)
        giNr14Records = 0
        ReDim gs14Records(giNr14Records)
        giNr15Records = 0
        ReDim gs15Records(giNr15Records)
        giNr16Records = 0                                'Toelichting afwijking aanbevelingen NEN2991
        ReDim gs16Records(giNr16Records)
        giNrEerderUitgevoerdOnderzoek = 0
        ReDim gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek)
        giNr17Records = 0
        ReDim gs17Records(giNr17Records)
        giNr18Records = 0                                'Projectteam bij eindcontrole
        ReDim gs18Records(giNr18Records)
        ' In re-read mode, the type-41, type-19 and type-45 lists, together with the drawings and
        ' milestones lists further down, keep their previous contents. The loop compares incoming
        ' records against them and only appends the ones that are new.
        If gsModusReadASBASC <> "OPNIEUWINLEZEN" Then
            giNr41Records = 0
            ReDim gs41Records(giNr41Records)
            giNr19Records = 0                            'Waarnemingen ten aanzien van zintuiglijk waarneembare besmetting.
            ReDim gs19Records(giNr19Records)
            giNr45Records = 0                            'Rectificaties Vrijstelling (plaatsproduct) tbv rapportage.
            ReDim gs45Records(giNr45Records)
        End If
        giNr62Records = 0                                'Samenvatting complex
        ReDim gs62Records(giNr62Records)
        giNr63Records = 0                                'Toelichting mogelijke factoren die invloed kunnen hebben op het inventarisatie(onderzoek)
        ReDim gs63Records(giNr63Records)
        giNr64Records = 0                                'Toelichting geconstateerde besmetting bij nieuwbouw
        ReDim gs64Records(giNr64Records)
        gs78Record = ""                                  'Inventarisatiegebied verwijderingshistorie begin/einddatum
        giNr79Records = 0                                'Situatieschetsen, gebaseerd op tekeningen
        ReDim gs79Records(giNr79Records)
        If gsModusReadASBASC <> "OPNIEUWINLEZEN" Then
            giNrTekeningenProject = 0                    'Kadastrale kaarten, PDFs uit tekeningen
            ReDim gsTekeningenProject(giNrTekeningenProject)

            giNrMileStonesExported = 0
            ReDim gsMileStonesExported(giNrMileStonesExported)
        End If

        ' Collects every raw type-1 and type-2 record in file order from index 1, with iArrayPos
        ' as the count. Both are passed on to BepaalEnSchrijfBlootstellingsregistratie after the
        ' loop.
        Dim iArrayPos As Integer = 0
        Dim lsOpslagPDFVeilig(iArrayPos) As String

        ' The loop ends at the first empty result from ReadAsbRow, so nothing after that row is
        ' parsed.
        Do
            lsRecord = ReadAsbRow(iBestand)
            If lsRecord = "" Then
                Exit Do
            End If
            iVoortgangTeller += 1
            frmInlezen.ProgressFormChange("Inlezen inventarisatiegegevens", "Verwerk regel " & iVoortgangTeller.ToString & " van " & lsLinesTotal.ToString)
            ' Field 1 selects the record type. A type with no Case below is read and counted in
            ' the progress text, but otherwise ignored.
            lsSoort = GetField(lsRecord, 1)
            Select Case lsSoort
                ' A type-1 record opens a new room. Every type-2 record that follows attaches to
                ' this room until the next type-1 record.
                Case "1" 'Inventarisatieruimte
                    iArrayPos += 1
                    ReDim Preserve lsOpslagPDFVeilig(iArrayPos)
                    lsOpslagPDFVeilig(iArrayPos) = lsRecord

                    giNrRecord1 += 1
                    i = 0
                    NVELDEN1 = 0
                    ReDim VELDEN1(NVELDEN1)
                    Do
                        i += 1
                        lsVeld2 = GetField(lsRecord, i)
                        NVELDEN1 += 1
                        ReDim Preserve VELDEN1(NVELDEN1)
                        VELDEN1(NVELDEN1) = lsVeld2
                        If NVELDEN1 >= MAXNVELDEN1 Then
                            Exit Do
                        End If
                    Loop
                    ReDim Preserve VELDEN1(100)
                    ' Called after giNrRecord1 has been increased and before any room array is
                    ' written at that new index.
                    RedimVariabelenRecord1()
                    ' Resets the object count for the new room. Each type-2 record that follows
                    ' increases it.
                    giNrRecord2(giNrRecord1) = 0
                    gsRuimteNaam(giNrRecord1) = VELDEN1(2)
                    gsRuimteOmschrijving(giNrRecord1) = VELDEN1(3)
                    gsRuimteNaamInspecteur(giNrRecord1) = VELDEN1(4)
                    gsRuimteDatumInspectie(giNrRecord1) = VELDEN1(5)
                    gsRuimteAfmeting(giNrRecord1) = VELDEN1(7)
                    gsRuimteInspecteerbaarheid(giNrRecord1) = VELDEN1(8)
                    gsRuimteRedenNietInspecteerbaar(giNrRecord1) = VELDEN1(9)
                    gsRuimteMonsternamen(giNrRecord1) = VELDEN1(10)
                    gsRuimteVermoedenAsbest(giNrRecord1) = VELDEN1(11)
                    gsRuimteBereikbaarheid(giNrRecord1) = VELDEN1(12)
                    gsRuimteBevestiging(giNrRecord1) = VELDEN1(13)
                    gsRuimteRisicoOordeel(giNrRecord1) = VELDEN1(14)
                    gsRuimteTypeAsbest(giNrRecord1) = VELDEN1(15)
                    gsRuimteSoortAsbest(giNrRecord1) = VELDEN1(16)
                    gsRuimteOppStructuur(giNrRecord1) = VELDEN1(17)
                    gsRuimteOppConditie(giNrRecord1) = VELDEN1(18)
                    gsRuimteVoorstelAanpak(giNrRecord1) = VELDEN1(19)
                    gsRuimteTypeMonsters(giNrRecord1) = VELDEN1(20)
                    gsRuimteOmschrijvingMonsters(giNrRecord1) = VELDEN1(21)
                    gsRuimteOpmerkingen(giNrRecord1) = VELDEN1(23)
                    gsRuimteIndex(giNrRecord1) = VELDEN1(6)
                    gsRuimteEnriaGebouwID(giNrRecord1) = VELDEN1(8)
                    gsRuimteEnriaGebouwDeelID(giNrRecord1) = VELDEN1(9)
                    gsRuimteAantalruimtes(giNrRecord1) = VELDEN1(10)
                    gsRuimteVermoedenAanwezigheidAsbest(giNrRecord1) = VELDEN1(11)
                    gsRuimteBijzondereOmstandigheden(giNrRecord1) = VELDEN1(12)
                    gsRuimteVerdieping(giNrRecord1) = VELDEN1(25)
                    gsRuimteBarcode(giNrRecord1) = VELDEN1(29)
                    gsRuimteCode(giNrRecord1) = VELDEN1(30)
                    gsRuimteVisueleWaarnemingen(giNrRecord1) = VELDEN1(31)
                    gsRuimteVisueleWaarnemingenPotRisico(giNrRecord1) = VELDEN1(32)
                    gsRuimteMonstersMinLucht(giNrRecord1) = VELDEN1(33)
                    gsRuimteMonstersMinKleef(giNrRecord1) = VELDEN1(34)
                    ' The remark is appended under the room name exactly as it stands in the file,
                    ' because the call to CorrigeerNummers comes only after this block.
                    If gsOpmerkingenRuimteOvernemen = "1" And Trim(gsRuimteOpmerkingen(giNrRecord1)) <> "" Then
                        If Trim(gsProjectOmschrijving) <> "" Then
                            gsProjectOmschrijving = gsProjectOmschrijving & CRLF
                        End If
                        gsProjectOmschrijving = gsProjectOmschrijving & "- Opmerkingen ruimte " & gsRuimteNaam(giNrRecord1) & CRLF & gsRuimteOpmerkingen(giNrRecord1)
                    End If
                    gsRuimtePlaatsProduct(giNrRecord1) = VELDEN1(25)
                    gsRuimteGebruikRuimte(giNrRecord1) = VELDEN1(26)
                    gsRuimteNaam(giNrRecord1) = CorrigeerNummers(gsRuimteNaam(giNrRecord1), "RUIMTE")
                Case "2" 'Object
                    iArrayPos += 1
                    ReDim Preserve lsOpslagPDFVeilig(iArrayPos)
                    lsOpslagPDFVeilig(iArrayPos) = lsRecord
                    ' The object is counted under the most recent room, giNrRecord1, so its
                    ' position is (current room, object number within that room).
                    giNrRecord2(giNrRecord1) = giNrRecord2(giNrRecord1) + 1
                    i = 0
                    NVELDEN2 = 0
                    ReDim VELDEN2(NVELDEN2)
                    Do
                        i += 1
                        lsVeld2 = GetField(lsRecord, i)
                        NVELDEN2 += 1
                        ReDim Preserve VELDEN2(NVELDEN2)
                        VELDEN2(NVELDEN2) = lsVeld2
                        If NVELDEN2 >= MAXNVELDEN2 Then
                            Exit Do
                        End If
                    Loop
                    ReDim Preserve VELDEN2(100)
                    ' The object arrays grow only when some room exceeds the largest object count
                    ' seen so far. For example, a first room with three objects grows them to
                    ' width 3; a second room with two objects needs no resize. The three local
                    ' sample arrays are widened in step with the global object arrays.
                    If giNrRecord2(giNrRecord1) > liLengthMaxRecord2 Then
                        liLengthMaxRecord2 = giNrRecord2(giNrRecord1)
                        RedimVariabelenRecord2(liLengthMaxRecord2)
                        ReDim Preserve lsMonsternamen(500, liLengthMaxRecord2)
                        ReDim Preserve lsTypeAsbest(500, liLengthMaxRecord2)
                        ReDim Preserve lsSoortAsbest(500, liLengthMaxRecord2)
                    End If
                    gsObjectNaam(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(2)
                    gsObjectOmschrijving(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(3)
                    gsObjectHoofdgroep(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(4)
                    gsObjectAspect(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(5)
                    gsObjectNaamInspecteur(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(6)
                    gsObjectDatumInspectie(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(7)
                    gsObjectOppAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(8)
                    gsObjectInspecteerbaarheid(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(9)
                    gsObjectRedenNietInspecteerbaar(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(10)
                    ' Sample names, type and kind go into the local arrays, not into globals. They
                    ' are used only to rebuild type-14 records when the file contains none.
                    lsMonsternamen(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(11)
                    gsObjectVermoedenAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(12)
                    gsObjectBereikbaarheid(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(13)
                    gsObjectBevestiging(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(14)
                    gsObjectRisicoOordeel(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(15)
                    gsObjectTypeAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(16)
                    gsObjectSoortAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(17)
                    gsObjectOppStructuur(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(18)
                    gsObjectOppConditie(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(19)
                    gsObjectVerwijderingsmethode(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(20)
                    lsTypeAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(21)
                    lsSoortAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(22)
                    ' These start from fixed values. Analysis, conclusion, risk explanation and
                    ' remediation type are filled further down or left blank for later input.
                    gsObjectMonstergeanalyseerd(giNrRecord1, giNrRecord2(giNrRecord1)) = ""
                    gsObjectOpmerkingen(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(24)
                    gsObjectHecht(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(25)
                    gsRisicoklasse(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(29)
                    gsRisicoklasseVoettekst(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(30)
                    gsObjectOnvoorzien(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(31)
                    gsObjectSaneringsUrgentie(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(32)
                    gsObjectSaneringsUrgentieTekst(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(33)
                    ' "##" is the file's line-break marker inside a field, so it is turned into
                    ' vbNewLine after the text is read.
                    gsObjectSaneringsUrgentieTekst(giNrRecord1, giNrRecord2(giNrRecord1)) = gsObjectSaneringsUrgentieTekst(giNrRecord1, giNrRecord2(giNrRecord1)).Replace("##", vbNewLine)
                    gsObjectVermoedenAsbestTypeBAdvies(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(35)
                    gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(36)
                    gsObjectVermoedenAsbestReden(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(37)
                    gsObjectNaam(giNrRecord1, giNrRecord2(giNrRecord1)) =
                        CorrigeerNummers(gsObjectNaam(giNrRecord1, giNrRecord2(giNrRecord1)), "OBJECT")
                    gsObjectBevestigingVermoedenAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = "1"
                    gsObjectOpnemenLAVSExport(giNrRecord1, giNrRecord2(giNrRecord1)) = "1"
                    gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) = ""
                    ' The conclusion starts empty and collects the object remarks and the removal
                    ' method, each only when its flag is "1" and the text is non-blank, joined by
                    ' CRLF. For example, remarks "Los##vast" with method "Zagen" becomes "Los",
                    ' new line, "vast", CRLF, "Zagen" after the final "##" replacement.
                    If gsOpmerkingenObjectOvernemen = "1" And Trim(gsObjectOpmerkingen(giNrRecord1, giNrRecord2(giNrRecord1))) <> "" Then
                        If Trim(gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1))) <> "" Then
                            gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) = gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) & CRLF
                        End If
                        gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) = gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) & gsObjectOpmerkingen(giNrRecord1, giNrRecord2(giNrRecord1))
                    End If
                    If gsVoorstelSaneringOvernemen = "1" And Trim(gsObjectVerwijderingsmethode(giNrRecord1, giNrRecord2(giNrRecord1))) <> "" Then
                        If Trim(gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1))) <> "" Then
                            gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) = gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) & CRLF
                        End If
                        gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) = gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) & gsObjectVerwijderingsmethode(giNrRecord1, giNrRecord2(giNrRecord1))
                    End If
                    gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)) = gsObjectOpmerkingConclusie(giNrRecord1, giNrRecord2(giNrRecord1)).Replace("##", vbNewLine)

                    gsObjectRisicoKlasseToel(giNrRecord1, giNrRecord2(giNrRecord1)) = ""
                    gsObjectTypeSanering(giNrRecord1, giNrRecord2(giNrRecord1)) = ""
                    gsObjectIndex(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(38)
                    gsObjectHoeveelheidGetal(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(26)
                    gsObjectHoeveelheidEenheid(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(27)
                    gsObjectHoeveelheidAantal(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(28)
                    gsObjectEnriaGebouwdeelBronnenID(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(39)
                    gsObjectEnriaBronnenID(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(40)
                    gsObjectBronnummer(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(41)
                    gsObjectBronnummerVolgnummer(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(42)
                    gsObjectMonsterRuimte(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(43)
                    gsObjectMonsterLocatieInRuimte(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(44)
                    gsObjectDestructiefWerken(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(45)
                    gsObjectDestructiefWerkenToelichting(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(46)
                    gsObjectVervolgAanpak(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(47)
                    gsObjectFunctieBron(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(48)
                    lsVeld3 = VELDEN2(49)
                    ' Only "1" marks a technical installation. Every other value, including empty,
                    ' gives "0".
                    If lsVeld3 = "1" Then
                        gsObjectTechnischeInstallatie(giNrRecord1, giNrRecord2(giNrRecord1)) = "1"
                    Else
                        gsObjectTechnischeInstallatie(giNrRecord1, giNrRecord2(giNrRecord1)) = "0"
                    End If
                    gsObjectBouwjaar(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(50)
                    ' This overrides the "1" set earlier: field 51 equal to "0" gives "2", and any
                    ' other value, including empty, gives "1".
                    lsVeld3 = VELDEN2(51)
                    If lsVeld3 = "0" Then
                        gsObjectBevestigingVermoedenAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = "2"
                    Else
                        gsObjectBevestigingVermoedenAsbest(giNrRecord1, giNrRecord2(giNrRecord1)) = "1"
                    End If
                    ' Only "1" and "2" are kept. Any other value leaves the field empty.
                    lsVeld3 = VELDEN2(54)
                    gsObjectRisicoKlasseBinnenBuitenSanering(giNrRecord1, giNrRecord2(giNrRecord1)) = ""
                    If lsVeld3 = "1" Then
                        gsObjectRisicoKlasseBinnenBuitenSanering(giNrRecord1, giNrRecord2(giNrRecord1)) = "1"
                    ElseIf lsVeld3 = "2" Then
                        gsObjectRisicoKlasseBinnenBuitenSanering(giNrRecord1, giNrRecord2(giNrRecord1)) = "2"
                    End If
                    gsObjectRisicoKlasseIntechnium(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(55)
                    gsObjectRedenNietBemonsterd(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(56)
                    gsObjectPotentieelRisico(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(57)
                    ' Normalised to "0" or "1". Empty or unknown values become "0".
                    If gsObjectPotentieelRisico(giNrRecord1, giNrRecord2(giNrRecord1)) <> "0" And gsObjectPotentieelRisico(giNrRecord1, giNrRecord2(giNrRecord1)) <> "1" Then
                        gsObjectPotentieelRisico(giNrRecord1, giNrRecord2(giNrRecord1)) = "0"
                    End If
                    gsObjectPotentieelRisicoAanbevelingen(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(58)
                    gsObjectVerdieping(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(59)
                    gsObjectBarcode(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(63)
                    gsBronECAllRemoved(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(64)
                    gsBronECAsbestLeftBehind(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(65)
                    gsBronECRemediationOK(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(66)
                    gsBronECRemediationExplanation(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(67)
                    gsBronECRemovedAangelegenDelen(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(68)
                    gsBronECRemovedOndergelegenDelen(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(69)
                    gsObjectCodeOverzicht(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(70)

                    gsObjectVoorstelAfTeBakenenGebied(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(71)
                    Dim lsHoeveelheidMethode As String = VELDEN2(72)
                    gsObjectHoeveelheidMethode(giNrRecord1, giNrRecord2(giNrRecord1)) = lsHoeveelheidMethode

                    gsObjectStatusInComplex(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(73)
                    gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(giNrRecord1, giNrRecord2(giNrRecord1)) = VELDEN2(75)
                    ' Set to "1" as soon as any object carries a value here. Nothing in this
                    ' method resets it to another value.
                    If gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(giNrRecord1, giNrRecord2(giNrRecord1)) <> "" Then
                        gsFlagRisicobeoordelingBRL = "1"
                    End If

                ' This and the following list types store the raw line whole. Each one only
                ' increases its counter and appends at that index.
                Case "3" 'Gebruikte materialen, alleen nodig voor Kadaster projecten
                    giNr3Records = giNr3Records + 1
                    ReDim Preserve gs3Records(giNr3Records)
                    gs3Records(giNr3Records) = lsRecord
                Case "4" '4 Invoer nog niet voltooid
                    ' Only the first type-4 record is kept. Later type-4 records in the same file
                    ' are ignored.
                    If gs4Records = "" Then
                        gs4Records = lsRecord
                    End If
                Case "5" 'Rectificaties en toevoegingen aan foto lijst
                    ' Looks for a type-5 record from the previous load that has the same fields 2
                    ' and 3. For example, "5|A|B|" matches a snapshot entry beginning "5|A|B|".
                    ' When found and its field 74 is non-empty, that value is copied into the
                    ' incoming record before it is stored. Only the first match is used.
                    If liNr5Records > 0 Then
                        Dim lsMatch As String = "5|" & gsRALVORIAGeneral.GetField(lsRecord, 2) & "|" & gsRALVORIAGeneral.GetField(lsRecord, 3) & "|"
                        Dim iRecord As Integer
                        For iRecord = 1 To liNr5Records
                            If var5Records(iRecord).ToString.StartsWith(lsMatch) Then
                                If gsRALVORIAGeneral.GetField(var5Records(iRecord), 74) <> "" Then
                                    gsRALVORIAGeneral.SetField(lsRecord, 74, gsRALVORIAGeneral.GetField(var5Records(iRecord), 74))
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    ' The record is always appended, whether or not a match was found above.
                    giNr5Records = giNr5Records + 1
                    ReDim Preserve gs5Records(giNr5Records)
                    gs5Records(giNr5Records) = lsRecord
                Case "6" 'Alleen voor En.Ria Historie verwijderingen in project
                    giNr6Records = giNr6Records + 1
                    ReDim Preserve gs6Records(giNr6Records)
                    gs6Records(giNr6Records) = lsRecord
                Case "10" 'Alleen voor En.Ria Bron voor deskresearch
                    giNr10Records = giNr10Records + 1
                    ReDim Preserve gs10Records(giNr10Records)
                    gs10Records(giNr10Records) = lsRecord
                Case "11" 'Deskresearch
                    giNrDeskresearchRecords = giNrDeskresearchRecords + 1
                    ReDim Preserve gsDeskresearchRecords(giNrDeskresearchRecords)
                    gsDeskresearchRecords(giNrDeskresearchRecords) = lsRecord
                    ' An attached file is used only when field 5 names one and field 6 is "1". A
                    ' name that does not exist as given is tried again relative to
                    ' gsDirProjectAktueel.
                    Dim lsExtraPDFNaam As String = GetField(lsRecord, 5)
                    If lsExtraPDFNaam <> "" And GetField(lsRecord, 6) = "1" Then
                        If Not File.Exists(lsExtraPDFNaam) Then
                            If File.Exists(gsDirProjectAktueel & lsExtraPDFNaam) Then
                                lsExtraPDFNaam = gsDirProjectAktueel & lsExtraPDFNaam
                            End If
                        End If
                        If File.Exists(lsExtraPDFNaam) Then
                            ' Field 8 equal to "6" adds the file to the sketch PDFs and "7" adds
                            ' it to the cadastral map PDFs, in both cases only when the name ends
                            ' in ".pdf", compared case-insensitively. Other kinds are stored as
                            ' records only.
                            Dim lsSoortPDF As String = GetField(lsRecord, 8)
                            If lsSoortPDF = "6" Then
                                If lsExtraPDFNaam.ToLower.EndsWith(".pdf") Then
                                    giSituatieschetsNrPDF += 1
                                    ReDim Preserve gsSituatieschetsPDF(giSituatieschetsNrPDF)
                                    gsSituatieschetsPDF(giSituatieschetsNrPDF) = lsExtraPDFNaam
                                    gsSituatieschetsMode = "3"
                                End If
                            ElseIf lsSoortPDF = "7" Then
                                If lsExtraPDFNaam.ToLower.EndsWith(".pdf") Then
                                    gsKadasterkaartMode = 3
                                    giKadasterkaartNrPDF += 1
                                    ReDim Preserve gsKadasterkaartPDF(giKadasterkaartNrPDF)
                                    gsKadasterkaartPDF(giKadasterkaartNrPDF) = lsExtraPDFNaam
                                End If
                            End If
                        End If
                    End If
                Case "12" 'Notities en afspraken.
                    giNrNotitiesAfspraken = giNrNotitiesAfspraken + 1
                    ReDim Preserve gsNotitiesAfspraken(giNrNotitiesAfspraken)
                    gsNotitiesAfspraken(giNrNotitiesAfspraken) = lsRecord
                Case "13" '13 Uitslag bepalen zintuiglijk besmette zeer kleine oppervlakte
                    giNrUitslBepZBE = giNrUitslBepZBE + 1
                    ReDim Preserve gsUitslBepZBE(giNrUitslBepZBE)
                    gsUitslBepZBE(giNrUitslBepZBE) = lsRecord
                ' If the file contains even one type-14 record, the reconstruction of sample
                ' records after the loop is skipped entirely.
                Case "14" '14 Een regel per monster en per object
                    giNr14Records = giNr14Records + 1
                    ReDim Preserve gs14Records(giNr14Records)
                    gs14Records(giNr14Records) = lsRecord
                Case "15" '15 is toelichting bij record14 (14 + .01 is doorgaans toelichting) bij record14
                    giNr15Records = giNr15Records + 1
                    ReDim Preserve gs15Records(giNr15Records)
                    gs15Records(giNr15Records) = lsRecord
                Case "16" 'Toelichting afwijking aanbevelingen NEN2991
                    giNr16Records = giNr16Records + 1
                    ReDim Preserve gs16Records(giNr16Records)
                    gs16Records(giNr16Records) = lsRecord
                Case "17"
                    giNr17Records = giNr17Records + 1
                    ReDim Preserve gs17Records(giNr17Records)
                    gs17Records(giNr17Records) = lsRecord
                Case "18"
                    giNr18Records = giNr18Records + 1
                    ReDim Preserve gs18Records(giNr18Records)
                    gs18Records(giNr18Records) = lsRecord
                Case "19" 'Waarnemingen ten aanzien van zintuiglijk waarneembare besmetting.
                    ' In re-read mode, a type-19 record counts as a duplicate when an existing one
                    ' starts with the same type, field 2 and field 3, compared case-insensitively.
                    ' For example, "19|A|B|x" and "19|a|b|y" match, and the second one is dropped.
                    Dim lbNThisIsNewRecord As Boolean = True
                    If gsModusReadASBASC = "OPNIEUWINLEZEN" And giNr19Records > 0 Then
                        Dim ix As Integer
                        For ix = 1 To giNr19Records
                            If gs19Records(ix).ToLower.StartsWith("19|" & GetField(lsRecord.ToLower, 2) & "|" & GetField(lsRecord.ToLower, 3) & "|") Then
                                lbNThisIsNewRecord = False
                                Exit For
                            End If
                        Next
                    End If
                    If lbNThisIsNewRecord Then
                        giNr19Records = giNr19Records + 1
                        ReDim Preserve gs19Records(giNr19Records)
                        gs19Records(giNr19Records) = lsRecord
                    End If
                Case "21" 'Project specifieke beperkingen.
                    ' Types 21 to 25 each hold one text field. A later record of the same type
                    ' replaces an earlier one, and "##" becomes a line break.
                    gsProjectSpecifiekeBeperkingen = GetField(lsRecord, 2)
                    gsProjectSpecifiekeBeperkingen = gsProjectSpecifiekeBeperkingen.Replace("##", vbNewLine)
                Case "22" 'Locatie omschrijving inspectielocatie.
                    gsLocatieOmschrijving = GetField(lsRecord, 2)
                    gsLocatieOmschrijving = gsLocatieOmschrijving.Replace("##", vbNewLine)
                Case "23" 'Bouwgeschiedenis.
                    gsBouwgeschiedenis = GetField(lsRecord, 2)
                    gsBouwgeschiedenis = gsBouwgeschiedenis.Replace("##", vbNewLine)
                Case "24" 'Afwijkingen tov gebruikelijke bouwwijze, inrichting etc.
                    gsAfwijkingen = GetField(lsRecord, 2)
                    gsAfwijkingen = gsAfwijkingen.Replace("##", vbNewLine)
                Case "25" 'Onvolledig onderzoek.
                    gsOnvolledigOnderzoek = GetField(lsRecord, 2)
                    gsOnvolledigOnderzoek = gsOnvolledigOnderzoek.Replace("##", vbNewLine)
                Case "26" 'Toelichting waarom voorafgaand aan de inventarisatie geen onderzoek nodig is.
                    gs0Onderzoek = GetField(lsRecord, 2)
                    gs0Onderzoek = gs0Onderzoek.Replace("##", vbNewLine)
                    ' Only field 2 gets the "##" conversion. The advice in field 3 is stored as it
                    ' is.
                    gs0OnderzoekAdvies = GetField(lsRecord, 3)
                Case "27" 'Controle bedrijfsvoering.
                    gsControleStukken = GetField(lsRecord, 2)
                    gsControleOverige = GetField(lsRecord, 3)
                    gsControleOverigeTekst = GetField(lsRecord, 4)
                    'Mogelijk aanwezige toepassingen.
                    gsMogelijkAanwezigeToepassingen = GetField(lsRecord, 5)
                    'Eerder uitgevoerd asbestonderzoek.
                    gsEerderOnderzoekUitgevoerd = GetField(lsRecord, 6)
                    gsEerderUitgeverDoor = GetField(lsRecord, 7)
                    gsEerderUitgeverSCA = GetField(lsRecord, 8)
                    gsEerderUitgeverDIA = GetField(lsRecord, 9)
                    gsEerderUitgeverIDDIA = GetField(lsRecord, 10)
                    gsEerderUitgeverRapportnummer = GetField(lsRecord, 11)
                    gsEerderUitgeverVrijgave = GetField(lsRecord, 12)
                    gsAangeleverdeDocumentenKadKaar = GetField(lsRecord, 13)
                    gsAangeleverdeDocumentenPlattegrond = GetField(lsRecord, 14)
                    gsAangeleverdeDocumentenRapporages = GetField(lsRecord, 15)
                    gsAangeleverdeDocumentenFotos = GetField(lsRecord, 16)
                    gsInterviewBewoners = GetField(lsRecord, 17)
                    gsInterviewGebruiker = GetField(lsRecord, 18)
                    gsInterviewAannemers = GetField(lsRecord, 19)
                    gsInterviewTechnischeDienst = GetField(lsRecord, 20)
                    gsInterviewOverige = GetField(lsRecord, 21)
                    ' The sources list is filled only while it is still empty at this point. A
                    ' second type-27 record, or sources already present, therefore do not add
                    ' duplicate entries. Each flag equal to "1" adds one fixed label in the order
                    ' shown.
                    If giNrBronnen = 0 Then
                        If gsAangeleverdeDocumentenKadKaar = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Kadastrale kaart"
                        End If
                        If gsAangeleverdeDocumentenPlattegrond = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Plattegronden"
                        End If
                        If gsAangeleverdeDocumentenRapporages = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Rapportages"
                        End If
                        If gsAangeleverdeDocumentenFotos = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Foto's"
                        End If
                        If gsInterviewBewoners = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Interview met bewoners"
                        End If
                        If gsInterviewGebruiker = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Interview met gebruiker"
                        End If
                        If gsInterviewAannemers = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Interview met aannemers"
                        End If
                        If gsInterviewTechnischeDienst = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Interview met technische dienst"
                        End If
                        If gsInterviewOverige = "1" Then
                            giNrBronnen += 1
                            ReDim Preserve gsBronnenResearch(giNrBronnen)
                            gsBronnenResearch(giNrBronnen) = "Interview met overige"
                        End If
                    End If
                Case "28" 'Beoogde toekomstige gebruik.
                    gsToekomstigGebruik = GetField(lsRecord, 2).Replace("##", vbNewLine)
                Case "29" 'Eerder uitgevoerde destructieve werkzaamheden.
                    giNrEerderUitgevoerdOnderzoek = giNrEerderUitgevoerdOnderzoek + 1
                    ReDim Preserve gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek)
                    gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = lsRecord
                    Dim lsLocnamestreet As String
                    ' When field 9 of the stored record is empty, it is filled with field 6, then
                    ' field 2, and finally the fixed text "Eerder uitgevoerd onderzoek", whichever
                    ' is non-empty first. The stored copy is changed through SetField; lsRecord
                    ' keeps its original content.
                    If GetField(gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek), 9) = "" Then
                        lsLocnamestreet = GetField(gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek), 6)
                        If lsLocnamestreet = "" Then
                            lsLocnamestreet = GetField(gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek), 2)
                        End If
                        If lsLocnamestreet = "" Then
                            lsLocnamestreet = "Eerder uitgevoerd onderzoek"
                        End If
                        SetField(gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek), 9, lsLocnamestreet)
                    End If
                Case "30" 'Samenvatting vooronderzoek.
                    gsVooronderzoekSamenvatting = GetField(lsRecord, 2)
                Case "31" 'Reden opdracht tot uitvoeren destructief werk.
                    gsDestructiefWerkUitgevoerdToelichting = GetField(lsRecord, 2)
                    gsDestructiefWerkUitgevoerdToelichting = gsDestructiefWerkUitgevoerdToelichting.Replace("##", vbNewLine)
                    gsDestructiefWerkUitgevoerd = GetField(lsRecord, 3)
                Case "35" 'Eindcontrole geklaard op.
                    gsECDateStart = GetField(lsRecord, 2)
                    gsECDateEnd = GetField(lsRecord, 3)
                    gsECTimeStart = GetField(lsRecord, 4)
                    gsECTimeEnd = GetField(lsRecord, 5)
                    gsECRemediationCompany = GetField(lsRecord, 6)
                    gsECRemediationHandbookCode = GetField(lsRecord, 7)
                    ' Field 8 is not read. The inventory code is always cleared here, while the
                    ' fields before and after it are mapped by position.
                    gsECRemediationInventoryCode = ""
                    gsECDocumentsApproved = GetField(lsRecord, 9)
                    gsECRemediationCompanyAddress = GetField(lsRecord, 10)
                    gsECRemediationCompanyTown = GetField(lsRecord, 11)
                    gsECRemediationCompanyContact = GetField(lsRecord, 12)
                    gsECRemediationriskclass = GetField(lsRecord, 13)
                    gsECRemediationweather = GetField(lsRecord, 14)
                    gsECRemediationVrijgaveDTA = GetField(lsRecord, 15)
                    gsECRemediationSloopmeldingAanwezig = GetField(lsRecord, 16)
                    gsECDecontaminationUnit = GetField(lsRecord, 17)
                    gsECMarks = GetField(lsRecord, 18)
                    gsECStorageOfWaste = GetField(lsRecord, 19)
                    gsCEOppervlakteInspectiegebied = GetField(lsRecord, 20)
                    gsCEWerkplanInOvereenstemming = GetField(lsRecord, 21)
                    gsECRemediationWeatherTemperature = GetField(lsRecord, 22)
                    gsECRemediationSituation = GetField(lsRecord, 23)
                    gsRemediationNotInspectedItems = GetField(lsRecord, 24)
                    gsCERemediationCompanySC530 = GetField(lsRecord, 25)
                    gsECRemediationDTAOnSite = GetField(lsRecord, 26)
                Case "36" 'Eindcontrole toezicht en regeling uitvoering verwijdering.
                    gsECRemediationExplanation = GetField(lsRecord, 2)
                Case "37" 'Eindcontrole beoordeling informatie over verwijdering.
                    gsECDocumentsRemarks = GetField(lsRecord, 2)
                Case "38" 'Eindcontrole veiligheidsmaatregelen bij verwijdering.
                    gsSafetyPrecautionsRemarks = GetField(lsRecord, 2)
                    gsSafetyPrecautions = GetField(lsRecord, 3)
                    gsRemediationConclusionEndRemarks = GetField(lsRecord, 4)
                    gsRemediationConclusionEnd = GetField(lsRecord, 5)
                    gsECRemediationHandbookRemarks = GetField(lsRecord, 6)
                Case "40" 'LAVS expert specifieke gegevens
                    gsLAVSZaaknummer = GetField(lsRecord, 2).ToUpper.Trim
                    ' In re-read mode, an export status of "4" or "5" already held is kept. Any
                    ' other status is replaced by field 4 of the record.
                    If gsModusReadASBASC <> "OPNIEUWINLEZEN" Then
                        gsLAVSStatusExport = GetField(lsRecord, 4)
                    Else
                        If gsLAVSStatusExport <> "4" And gsLAVSStatusExport <> "5" Then
                            gsLAVSStatusExport = GetField(lsRecord, 4)
                        End If
                    End If
                    gsLAVSDatumAcceptatie = GetField(lsRecord, 5)
                    gsLAVSDatumMelding = GetField(lsRecord, 6)
                    gsLAVSDatumExport = GetField(lsRecord, 7)
                    gsLAVSDatumoplevering = GetField(lsRecord, 8)
                    gsLAVSProjectcode = GetField(lsRecord, 11).ToUpper.Trim
                    gsLAVSActiveringscode = GetField(lsRecord, 12)
                    gsLAVSOpnemenInComplex = GetField(lsRecord, 13)
                    ' Only "1" is kept; any other value, including empty, becomes "0".
                    If gsLAVSOpnemenInComplex <> "1" Then
                        gsLAVSOpnemenInComplex = "0"
                    End If
                Case "41" 'Opdrachtgeverspecifieke gegevens.
                    ' In re-read mode, an incoming type-41 record is dropped when a kept record
                    ' has the same full text, compared case-insensitively. Type 45 below follows
                    ' the same rule.
                    Dim lbNThisIsNewRecord As Boolean = True
                    If gsModusReadASBASC = "OPNIEUWINLEZEN" Then
                        Dim ix As Integer
                        For ix = 1 To giNr41Records
                            If gs41Records(ix).ToLower = lsRecord.ToLower Then
                                lbNThisIsNewRecord = False
                                Exit For
                            End If
                        Next
                    End If
                    If lbNThisIsNewRecord Then
                        giNr41Records = giNr41Records + 1
                        ReDim Preserve gs41Records(giNr41Records)
                        gs41Records(giNr41Records) = lsRecord
                    End If
                Case "45" 'Rectificaties Vrijstelling (plaatsproduct) tbv rapportage.
                    Dim lbNThisIsNewRecord As Boolean = True
                    If gsModusReadASBASC = "OPNIEUWINLEZEN" Then
                        Dim ix As Integer
                        For ix = 1 To giNr45Records
                            If gs45Records(ix).ToLower = lsRecord.ToLower Then
                                lbNThisIsNewRecord = False
                                Exit For
                            End If
                        Next
                    End If
                    If lbNThisIsNewRecord Then
                        giNr45Records = giNr45Records + 1
                        ReDim Preserve gs45Records(giNr45Records)
                        gs45Records(giNr45Records) = lsRecord
                    End If
                ' These values override the client name and both copies set from header field 9,
                ' because the loop runs after the header mapping.
                Case "51"
                    gsKlantBedNaam = GetField(lsRecord, 2)
                    gsOpdrachtgever = gsKlantBedNaam
                    gsOpdrachtgeverNaam = gsKlantBedNaam
                    gsKlantAdres = GetField(lsRecord, 3)
                    ' Postcode and town are joined with a space and trimmed. "1234 AB" and "Stad"
                    ' give "1234 AB Stad"; if both are empty, the result is "".
                    gsKlantPostcode = Trim(GetField(lsRecord, 4) & " " & GetField(lsRecord, 5))
                    gsContTitle = GetField(lsRecord, 6)
                    gsContFore = GetField(lsRecord, 7)
                    gsContLast = GetField(lsRecord, 8)
                    gsTelefoon = GetField(lsRecord, 9)
                    gsKlantEmail = GetField(lsRecord, 10)
                    gsOpdrachtgeverLogoNaam = GetField(lsRecord, 12)
                Case "52"
                    gsEigenaarNaam = GetField(lsRecord, 2)
                    gsEigenaarAdres = GetField(lsRecord, 3)
                    gsEigenaarPostcode = GetField(lsRecord, 4)
                    gsEigenaarPlaats = GetField(lsRecord, 5)
                    gsEigenaarTelefoon = GetField(lsRecord, 9)
                    gsEigenaarEmail = GetField(lsRecord, 10)
                    gsEigenaarLogoNaam = GetField(lsRecord, 11)
                Case "53"
                    ' For the three yes/no values in this record, any value other than "0",
                    ' including empty, is stored as "1".
                    gsVooronderzoekVoldoet = GetField(lsRecord, 2)
                    If gsVooronderzoekVoldoet <> "0" Then
                        gsVooronderzoekVoldoet = "1"
                    End If
                    gsVooronderzoekVoldoetToelichting = GetField(lsRecord, 3)
                    gsArbeidsmiddelenVoldoet = GetField(lsRecord, 4)
                    If gsArbeidsmiddelenVoldoet <> "0" Then
                        gsArbeidsmiddelenVoldoet = "1"
                    End If
                    gsArbeidsmiddelenVoldoetToelichting = GetField(lsRecord, 5)
                    gsConformWerkplan = GetField(lsRecord, 6)
                    If gsConformWerkplan <> "0" Then
                        gsConformWerkplan = "1"
                    End If
                    gsConformWerkplanToelichting = GetField(lsRecord, 7)
                    gsTechnischVerantwoordelijke = GetField(lsRecord, 8)
                    gsGeschiktheidOnderzoekToelichting = GetField(lsRecord, 9)
                    gsReikwijdteOnderzoekToelichting = GetField(lsRecord, 10)
                    gsReikwijdteOnderzoekNamelijk = GetField(lsRecord, 11)
                    gsOmvangInspectie = GetField(lsRecord, 12)
                Case "54" 'Tekeningen per project
                    Dim lbNThisIsNewRecord As Boolean = True
                    ' In re-read mode, a drawing counts as a duplicate when a kept type-54 record
                    ' has the same field 3, the file name, compared case-insensitively.
                    If gsModusReadASBASC = "OPNIEUWINLEZEN" And giNrTekeningenProject > 0 Then
                        Dim ix As Integer
                        For ix = 1 To giNrTekeningenProject
                            If gsTekeningenProject(ix).ToLower.StartsWith("54|") Then
                                If GetField(gsTekeningenProject(ix).ToLower, 3) = GetField(lsRecord.ToLower, 3) Then
                                    lbNThisIsNewRecord = False
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If lbNThisIsNewRecord Then
                        ' A name with a dot after its first character passes only with one of the
                        ' five image extensions, compared case-insensitively. For example,
                        ' "plan.pdf" is dropped, while "plan.PNG" passes. Names without such a
                        ' dot, such as "plan" or ".png", are not filtered.
                        Dim lsExtensie As String = gsRALVORIAGeneral.GetField(lsRecord, 3)
                        If lsExtensie.LastIndexOf(".") > 0 Then
                            lsExtensie = lsExtensie.Substring(lsExtensie.LastIndexOf(".")).ToUpper
                            If lsExtensie <> ".JPG" And lsExtensie <> ".JPEG" And lsExtensie <> ".PNG" And lsExtensie <> ".BMP" And lsExtensie <> ".GIF" Then
                                lbNThisIsNewRecord = False
                            End If
                        End If
                    End If

                    If lbNThisIsNewRecord Then
                        ' The drawing kind in field 7 is looked up in DrawingsType.dat by
                        ' case-insensitive prefix, and the first matching line wins. Its field 3
                        ' equal to "2" sends the drawing to the cadastral map lists, and anything
                        ' else to the sketch lists. With no kind, no file or no match, the default
                        ' "1" applies.
                        Dim lsSoortTekeningenProject As String = gsRALVORIAGeneral.GetField(lsRecord, 7)
                        Dim lsSoortTekeningenUniqueID As String = "1"
                        If lsSoortTekeningenProject <> "" Then
                            If File.Exists(gsDirConfigCentraal & "DrawingsType.dat") Then
                                On Error Resume Next
                                Dim myDrawingsFile As FileStream = New FileStream(gsDirConfigCentraal & "DrawingsType.dat", FileMode.Open)
                                Dim srDrawings As StreamReader = New StreamReader(myDrawingsFile, System.Text.Encoding.Default)
                                Dim lsLines() As String = Split(srDrawings.ReadToEnd(), vbNewLine)
                                srDrawings.Close()
                                myDrawingsFile.Close()
                                On Error GoTo 0
                                If Not IsNothing(lsLines) Then
                                    If lsLines.Length > 0 Then
                                        Dim ix As Integer
                                        Dim ixMax As Integer = lsLines.Length - 1
                                        For ix = 0 To ixMax
                                            If Not IsNothing(lsLines(ix)) Then
                                                If lsLines(ix).Trim <> "" Then
                                                    If lsLines(ix).ToLower.StartsWith(lsSoortTekeningenProject.ToLower) Then
                                                        lsSoortTekeningenUniqueID = gsRALVORIAGeneral.GetField(lsLines(ix), 3)
                                                        If lsSoortTekeningenUniqueID <> "2" Then
                                                            lsSoortTekeningenUniqueID = "1"
                                                        End If
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                        Dim lbAlStaatOp As Boolean = False

                        ' In re-read mode, the drawing is skipped when the shadow list already
                        ' holds folder plus file name, compared in upper case. The visible list is
                        ' used only for the count, so the visible and shadow lists must keep the
                        ' same length and order.
                        If gsModusReadASBASC = "OPNIEUWINLEZEN" Then
                            If lsSoortTekeningenUniqueID = "2" Then
                                If frmInspectie.lstKadasterkaartPDFs.Items.Count > 0 Then
                                    Dim ix As Integer
                                    Dim ixMax As Integer = frmInspectie.lstKadasterkaartPDFs.Items.Count
                                    For ix = 1 To ixMax
                                        If UCase(frmInspectie.lstKadasterkaartPDFsShadow.Items(ix - 1)) = UCase(Trim(lsFolder) & GetField(lsRecord, 3)) Then
                                            lbAlStaatOp = True
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                If frmInspectie.lstSituatieschetsPDFs.Items.Count > 0 Then
                                    Dim ix As Integer
                                    Dim ixMax As Integer = frmInspectie.lstSituatieschetsPDFs.Items.Count
                                    For ix = 1 To ixMax
                                        If UCase(frmInspectie.lstSituatieschetsPDFsShadow.Items(ix - 1)) = UCase(Trim(lsFolder) & GetField(lsRecord, 3)) Then
                                            lbAlStaatOp = True
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        ' The visible list shows "file name (folder)" while the shadow list stores
                        ' folder plus file name, and the PDF arrays get the same path. The file
                        ' name is taken in lower case, so for example "Plan.JPG" in folder
                        ' "D:\Proj\" is stored as "D:\Proj\plan.jpg".
                        Dim lsPathTekeningenOrigineel As String = lsFolder
                        If lbAlStaatOp = False Then
                            giNrTekeningenProject = giNrTekeningenProject + 1
                            ReDim Preserve gsTekeningenProject(giNrTekeningenProject)
                            gsTekeningenProject(giNrTekeningenProject) = lsRecord
                            If lsSoortTekeningenUniqueID = "2" Then
                                frmInspectie.optKadasterkaartPDF.Checked = True
                                frmInspectie.lstKadasterkaartPDFs.Items.Add(GetField(lsRecord.ToLower, 3) & " (" & Trim(lsPathTekeningenOrigineel) & ")")
                                frmInspectie.lstKadasterkaartPDFsShadow.Items.Add(Trim(lsPathTekeningenOrigineel) & GetField(lsRecord.ToLower, 3))
                                gsKadasterkaartMode = 3
                                giKadasterkaartNrPDF += 1
                                ReDim Preserve gsKadasterkaartPDF(giKadasterkaartNrPDF)
                                gsKadasterkaartPDF(giKadasterkaartNrPDF) = Trim(lsPathTekeningenOrigineel) & GetField(lsRecord.ToLower, 3)
                            Else
                                frmInspectie.optSituatieschetsPDF.Checked = True
                                frmInspectie.lstSituatieschetsPDFs.Items.Add(GetField(lsRecord.ToLower, 3) & " (" & Trim(lsPathTekeningenOrigineel) & ")")
                                frmInspectie.lstSituatieschetsPDFsShadow.Items.Add(Trim(lsPathTekeningenOrigineel) & GetField(lsRecord.ToLower, 3))
                                gsSituatieschetsMode = 3
                                giSituatieschetsNrPDF += 1
                                ReDim Preserve gsSituatieschetsPDF(giSituatieschetsNrPDF)
                                gsSituatieschetsPDF(giSituatieschetsNrPDF) = Trim(lsPathTekeningenOrigineel) & GetField(lsRecord.ToLower, 3)
                            End If
                        End If
                    End If
                Case "55" 'Planningsstuff
                    Dim lbNThisIsNewRecord As Boolean = True
                    ' In re-read mode, a milestone is a duplicate when a kept type-55 record has
                    ' the same field 7, compared case-insensitively.
                    If gsModusReadASBASC = "OPNIEUWINLEZEN" And giNrMileStonesExported > 0 Then
                        Dim ix As Integer
                        For ix = 1 To giNrMileStonesExported
                            If gsMileStonesExported(ix).ToLower.StartsWith("55|") Then
                                If GetField(gsMileStonesExported(ix).ToLower, 7) = GetField(lsRecord.ToLower, 7) Then
                                    lbNThisIsNewRecord = False
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If lbNThisIsNewRecord Then
                        giNrMileStonesExported = giNrMileStonesExported + 1
                        ReDim Preserve gsMileStonesExported(giNrMileStonesExported)
                        gsMileStonesExported(giNrMileStonesExported) = lsRecord
                    End If
                Case "60"
                    ' Types 60 and 61 map single fields onto globals by position. A later record
                    ' of the same type overwrites an earlier one.
                    gsPlanningStart = GetField(lsRecord, 2)
                    gsPlanningStartTijd = GetField(lsRecord, 3)
                    gsPlanningEindeVerwacht = GetField(lsRecord, 4)
                    gsPlanningEindeVerwachtTijd = GetField(lsRecord, 5)
                    gsPlanningUitvoerenDoor = GetField(lsRecord, 6)
                    gsPlanningCalamiteit = GetField(lsRecord, 7)
                Case "61"
                    gsLocatieTelefoon = GetField(lsRecord, 2)
                    gsLocatieEmail = GetField(lsRecord, 3)
                    gsLocatieInGebruik = GetField(lsRecord, 4)
                    gsBouwwerk = GetField(lsRecord, 5)
                    gsBouwwerkOverige = GetField(lsRecord, 6)
                    gsLocatieObject = GetField(lsRecord, 7)
                    gsLocatieOverig = GetField(lsRecord, 8)
                    gsLocatieToegangsvoorwaarden = GetField(lsRecord, 9)
                    gsLocatieCalamiteiten = GetField(lsRecord, 10)
                Case "62" 'Samenvatting complex
                    giNr62Records = giNr62Records + 1
                    ReDim Preserve gs62Records(giNr62Records)
                    gs62Records(giNr62Records) = lsRecord
                Case "63" 'Toelichting mogelijke factoren die invloed kunnen hebben op de inventarisatie.
                    giNr63Records = giNr63Records + 1
                    ReDim Preserve gs63Records(giNr63Records)
                    gs63Records(giNr63Records) = lsRecord
                Case "64" 'Toelichting geconstateerde besmetting bij nieuwbouw
                    giNr64Records = giNr64Records + 1
                    ReDim Preserve gs64Records(giNr64Records)
                    gs64Records(giNr64Records) = lsRecord
                Case "78" 'Inventarisatiegebied verwijderingshistorie begin/einddatum
                    ' Types 78 and 80 keep only one record each, and the last one in the file
                    ' wins.
                    gs78Record = lsRecord
                Case "79" 'situatieschetsen gebaseerd op tekeningen
                    giNr79Records = giNr79Records + 1
                    ReDim Preserve gs79Records(giNr79Records)
                    gs79Records(giNr79Records) = lsRecord
                Case "80"
                    gs80Record = lsRecord
                Case "90" 'aandachtspunten voor verwijderend bedrijf
                    ' Field 2 equal to "1" sends the text in field 3 to the attention list; any
                    ' other value sends it to the second list. Neither counter is reset in this
                    ' method, so items add to what those lists already held.
                    If GetField(lsRecord, 2) = "1" Then
                        giNrItemsAandacht += 1
                        ReDim Preserve gsItemsAandacht(giNrItemsAandacht)
                        gsItemsAandacht(giNrItemsAandacht) = GetField(lsRecord, 3)
                    Else
                        giNrItemsAandachtNiet += 1
                        ReDim Preserve gsItemsAandachtNiet(giNrItemsAandachtNiet)
                        gsItemsAandachtNiet(giNrItemsAandachtNiet) = GetField(lsRecord, 3)
                    End If

            End Select

        Loop

        ' Reconstruction is needed only when the file had no type-14 records but at least one
        ' object carries sample names. The scan stops at the first non-empty name it finds.
        Dim lbi14RecReconstructed As Boolean = False
        If giNr14Records = 0 And giNrRecord1 > 0 Then
            For i = 1 To giNrRecord1
                If giNrRecord2(i) > 0 Then
                    Dim k As Int32
                    For k = 1 To giNrRecord2(i)
                        lsRecord = lsMonsternamen(i, k)
                        If lsRecord <> "" Then
                            lbi14RecReconstructed = True
                            Exit For
                        End If
                    Next
                End If
                If lbi14RecReconstructed = True Then
                    Exit For
                End If
            Next
        End If

        ' Each object's sample names, separated by ";", become one type-14 record per name. For
        ' example, an object with "M1;M2" and a later object with "m1" give three records. M1 and
        ' M2 take the object's asbestos type, with sequence numbers 1 and 2. The third gets "5" as
        ' its type, names "m1" again in the reference column, and gets number 3.
        If lbi14RecReconstructed = True Then
            Dim n As Integer = 0
            Dim lsNameFoundInHouse As String = "|"
            Dim lsIndexFoundInHouse As Integer = 0
            Dim lsMonsternaam, lsRecordPartSoort As String
            For i = 1 To giNrRecord1
                If giNrRecord2(i) > 0 Then
                    Dim j As Int32
                    For j = 1 To giNrRecord2(i)
                        lsRecord = lsMonsternamen(i, j)
                        If lsRecord <> "" Then
                            ' After ";" is replaced by "|", GetField walks the names by position.
                            ' The first empty name ends the scan, so in "A;;B" only "A" is used.
                            lsRecord = lsRecord.Replace(";", "|")
                            Dim k As Int32
                            k = 0
                            Do
                                k += 1
                                lsMonsternaam = GetField(lsRecord, k)
                                If lsMonsternaam = "" Then
                                    Exit Do
                                Else
                                    Dim lsNewRecord14 As String = "14|"
                                    lsNewRecord14 = lsNewRecord14 & gsObjectIndex(i, j) & "|"
                                    lsRecordPartSoort = ""
                                    ' lsNameFoundInHouse holds every name seen so far in the form
                                    ' "|M1|M2|", matched case-insensitively. A repeated name gets
                                    ' type "5" and its own name in the reference column.
                                    If lsNameFoundInHouse.ToLower.IndexOf("|" & lsMonsternaam.ToLower & "|") > -1 Then
                                        lsNewRecord14 = lsNewRecord14 & "5|"
                                        lsRecordPartSoort = lsMonsternaam
                                    Else
                                        lsNewRecord14 = lsNewRecord14 & lsTypeAsbest(i, j) & "|"
                                    End If
                                    ' The record is built as: type 14, object index, type, name,
                                    ' sequence number, empty, kind, empty, adhesion, reference
                                    ' name, two empties, inspection date, three empties, "0",
                                    ' empty, running index. The running index always equals n
                                    ' because both are increased once per record.
                                    lsNewRecord14 = lsNewRecord14 & lsMonsternaam & "|"
                                    n = n + 1
                                    lsNewRecord14 = lsNewRecord14 & n.ToString & "|"
                                    lsNewRecord14 = lsNewRecord14 & "|"
                                    lsNewRecord14 = lsNewRecord14 & lsSoortAsbest(i, j) & "|"
                                    lsNewRecord14 = lsNewRecord14 & "|"
                                    lsNewRecord14 = lsNewRecord14 & gsObjectHecht(i, j) & "|"
                                    lsNewRecord14 = lsNewRecord14 & lsRecordPartSoort & "|"
                                    lsNewRecord14 = lsNewRecord14 & "|"
                                    lsNewRecord14 = lsNewRecord14 & "|"
                                    lsNewRecord14 = lsNewRecord14 & gsObjectDatumInspectie(i, j) & "|"
                                    lsNewRecord14 = lsNewRecord14 & "|" & "|"
                                    lsNewRecord14 = lsNewRecord14 & "|" & "0|" & "|"
                                    lsIndexFoundInHouse = lsIndexFoundInHouse + 1
                                    lsNewRecord14 = lsNewRecord14 & lsIndexFoundInHouse.ToString & "|"
                                    giNr14Records = giNr14Records + 1
                                    ReDim Preserve gs14Records(giNr14Records)
                                    gs14Records(giNr14Records) = lsNewRecord14
                                    lsNameFoundInHouse = lsNameFoundInHouse & lsMonsternaam & "|"
                                End If
                            Loop
                        End If
                    Next
                End If
            Next
        End If

        ' BepaalEnSchrijfBlootstellingsregistratie runs when the flag is "1" for a non-NEN2991
        ' project, or for a NEN2991 project when the shared setting for that case is also "1".
        If (gsProjectNEN2991 <> "1" AndAlso gsBlootstellingsregistratieFlag = "1") Or (gsProjectNEN2991 = "1" AndAlso gsBlootstellingsregistratieFlag = "1" AndAlso gsRALVORIAAlgemeen.BlootstellingsregistratieVoorNEN2991 = "1") Then
            frmInlezen.ProgressFormChange(gsRALVORIAGeneral.SetText(3431, TEKSTEN(3431), "0"), gsRALVORIAGeneral.SetText(3426, TEKSTEN(3426), "0"))
            Application.DoEvents()
            Threading.Thread.Sleep(100)
            ' The call receives the type-14 records, including any rebuilt above, the raw room and
            ' object records with their count, and the original header record, together with the
            ' database folder and project code. It returns "OK" or a message text.
            Dim lsResultBS As String = gsRALVORIAAlgemeen.BepaalEnSchrijfBlootstellingsregistratie(giNr14Records, gs14Records, iArrayPos, lsOpslagPDFVeilig, ProperPath(gsDirDatabase), lsOriginalRecord, gsProjnaam, TEKSTEN, frmInlezen, gsDirConfigCentraal, gsDirConfig, 0, Nothing, 0, Nothing, 0, Nothing, 1)
            On Error Resume Next
            frmInlezen.Close()
            frmInlezen.Dispose()
            frmInlezen = Nothing
            On Error GoTo 0
            ' The user sees the text before the last "#", while the log gets the whole text with
            ' every "#" turned into a space, followed by the file, project code and time. For
            ' example, "Fout#detail" shows "Fout" and logs "Fout detail File=...".
            If lsResultBS <> "OK" Then
                Dim lsWaarschuw As String = lsResultBS
                If lsResultBS.LastIndexOf("#") > -1 Then
                    lsResultBS = lsResultBS.Substring(0, lsResultBS.LastIndexOf("#"))
                End If
                MsgBox(lsResultBS, MsgBoxStyle.Information, gsSoftwareNaam)
                lsWaarschuw = lsWaarschuw.Replace("#", " ")
                lsWaarschuw = lsWaarschuw & " File=" & lsFilenaam
                lsWaarschuw = lsWaarschuw & " Project code=" & gsProjnaam
                lsWaarschuw = lsWaarschuw & " Time=" & Now.ToString
                LogToDBdirectSub("Error during 'Registratie blootstelling'", lsWaarschuw, "3", "2")
            End If

        End If

        ' The progress form may already have been closed and set to Nothing above. Resume Next
        ' absorbs the error from closing it a second time.
        On Error Resume Next
        frmInlezen.Close()
        frmInlezen.Dispose()
        frmInlezen = Nothing
        On Error GoTo 0

        ' gsNaamAsbestBestand is set only here, so it names the last file that was parsed to the
        ' end, not one that was refused.
        FileClose(iBestand)
        gsNaamAsbestBestand = lsFilenaam
        Exit Sub

' Sets IERR and resumes at the statement after the one that failed. Only the two blocks that route
' errors here can set IERR, and only the check after FileOpen ends the method because of it.
ERROR_READASBASC:
        IERR = 1
        Resume Next
    End Sub

End Module
