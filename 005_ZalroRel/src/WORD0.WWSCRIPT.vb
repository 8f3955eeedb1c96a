Imports Microsoft.Office.Interop

Partial Module WORD0

    Private SUBSCTNUM As Integer
    ' Set by INHOUD: 0 no table of contents, 1 one, 2 one with RUBRIEK(4) "1". WWGO fills it in last.
    Private liInhoud As Integer
    ' The repeat block of WWGOREGEL.
    Private lsRepeatFlag As String = "0", lsRepeatModus As String = ""
    Private liNrRepeat, liRepeatVolgnummerRegel As Short, liRepeatVolgnummerTekening As Short = 1
    Private lsRepeatTekeningWerk(1) As String, gsRepeat(0) As String

    ''' <summary>
    ''' Splits one script line into RUBRIEK(1) to RUBRIEK(n) and returns n. Only text that ends in
    ''' a "|" is a field, so "KOP|A|B" gives 2 fields. RUBRIEK(1), the key, is trimmed and
    ''' upper-cased; a line with no "|" has no key. Returns MAXFLD + 1 when the line holds more
    ''' than MAXFLD fields.
    ''' </summary>
    Private Function SplitScriptRegel(ByVal R1 As String, ByRef RUBRIEK() As String, ByVal MAXFLD As Integer) As Integer
        Dim ISEP, ISP1, ISP2 As Integer
        ISP1 = 1
        Do
            ISP2 = InStr(ISP1, R1, "|", CompareMethod.Binary)
            If ISP2 < ISP1 Then Exit Do
            If ISEP = MAXFLD Then Return MAXFLD + 1
            ISEP = ISEP + 1
            RUBRIEK(ISEP) = Mid$(R1, ISP1, ISP2 - ISP1)
            ISP1 = ISP2 + 1
        Loop
        If ISEP = 0 Then RUBRIEK(1) = "|"
        RUBRIEK(1) = UCase(Trim(RUBRIEK(1)))
        Return ISEP
    End Function

    ''' <summary>
    ''' Checks a "|"-separated script file. IPASS 4 checks each line's key against RECCODE and
    ''' RECCODEUK and its number of fields against REQRUB; IPASS 3 validates the data each key
    ''' needs with VALIDEERSCRCOMS. IERR on return: 0 ok, 1 more than MAXFLD fields, a failed
    ''' validation, or an INPUTBOX that repeats a question or variable or a VARIABELE with no
    ''' INPUTBOX before it, 2 unknown key or unsupported pass, 3 more fields than REQRUB allows, 4
    ''' the script could not be opened. Blank lines and lines starting with "'" are skipped.
    ''' </summary>
    Public Sub WWSCRIPT(ByVal IPASS As Integer, ByVal SCRFILE As String, ByRef IERR As Integer, ByVal WAIT As Boolean)
        Const MAXLEN As Integer = 400
        Const MAXFLD As Integer = 50
        Static CRDMSG(MAXFLD + 1) As String
        Dim R1 As String
        Dim ISEP As Integer
        Dim IRGKEY As Integer
        Dim FNR As Integer
        Dim lsVragen As New List(Of String), lsVariabelen As New List(Of String), lsVar As String

        IERR = 0
        FNR = FreeFile()
        On Error GoTo L2
        FileOpen(FNR, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        If IERR <> 0 Then
            Call TRANSMSG(196, SCRFILE, "", "")
            IERR = 4
            Exit Sub
        End If

        Do While Not EOF(FNR)
            R1 = Trim(LineInput(FNR))
            IRGKEY = IRGKEY + 1
            If R1 = "" Or Left$(R1, 1) = "'" Then Continue Do

            ISEP = SplitScriptRegel(R1, CRDMSG, MAXFLD)
            If ISEP > MAXFLD And IPASS <> 3 Then
                Call TRANSMSG(187, SCRFILE, Str(IRGKEY), Str(MAXFLD))
                IERR = 1
                FileClose(FNR)
                Exit Sub
            End If

            If IPASS = 3 Then
                For Iy As Integer = 1 To MAXLEN
                    If (CRDMSG(1) = RECCODE(Iy) Or CRDMSG(1) = RECCODEUK(Iy)) And ISEP <= REQRUB(Iy) Then
                        For Iz As Integer = ISEP + 1 To REQRUB(Iy)
                            CRDMSG(Iz) = ""
                        Next
                        VALIDEERSCRCOMS(Iy, RECCODE, RECCODEUK, REQRUB, CRDMSG, IERR)
                        If IERR = 1 Then
                            FileClose(FNR)
                            Exit Sub
                        End If
                    End If
                Next
            ElseIf IPASS = 4 Then
                Dim lbFound As Boolean = False
                For Iy As Integer = 1 To MAXLEN
                    If CRDMSG(1) = RECCODE(Iy) Or CRDMSG(1) = RECCODEUK(Iy) Then
                        If ISEP > REQRUB(Iy) Then
                            Call TRANSMSG(191, SCRFILE, Str(IRGKEY) & " (" & RECCODE(Iy) & ")", "")
                            IERR = 3
                            FileClose(FNR)
                            Exit Sub
                        End If
                        ' INPUTBOX defines its question and variable once, at most MAXNSCRVAR of them;
                        ' VARIABELE uses a variable that an INPUTBOX line before it defines.
                        Dim liMsg As Integer = 0
                        If RECCODE(Iy) = "INPUTBOX" Then
                            lsVar = If(ISEP >= 3, UCase(Trim(CRDMSG(3))), "")
                            If lsVragen.Contains(Trim(CRDMSG(2))) Or lsVariabelen.Contains(lsVar) Then
                                liMsg = 192
                            ElseIf lsVariabelen.Count >= MAXNSCRVAR Then
                                liMsg = 193
                            End If
                            lsVragen.Add(Trim(CRDMSG(2)))
                            lsVariabelen.Add(lsVar)
                        ElseIf RECCODE(Iy) = "VARIABELE" Then
                            If Not lsVariabelen.Contains(If(ISEP >= 2, UCase(Trim(CRDMSG(2))), "")) Then liMsg = 190
                        End If
                        If liMsg > 0 Then
                            Call TRANSMSG(liMsg, SCRFILE, Str(IRGKEY), Str(MAXNSCRVAR))
                            IERR = 1
                            FileClose(FNR)
                            Exit Sub
                        End If
                        lbFound = True
                        Exit For
                    End If
                Next
                If Not lbFound Then
                    Call TRANSMSG(195, SCRFILE, Str(IRGKEY) & " (" & R1 & ")", "")
                    IERR = 2
                    FileClose(FNR)
                    Exit Sub
                End If
            Else
                Call TRANSMSG(195, SCRFILE, Str(IRGKEY), "")
                IERR = 2
                FileClose(FNR)
                Exit Sub
            End If
        Loop
        FileClose(FNR)
        System.Windows.Forms.Application.DoEvents()
        Exit Sub
L2:
        IERR = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the report: opens a new Word document, carries out each line of the checked script
    ''' SCRFILE in order and saves the document under the name from the command line, or else as
    ''' the project stem with ".docx" in the project folder. IFout is 1 when the script cannot be
    ''' read or Word fails.
    ''' </summary>
    Public Sub WWGO(ByRef IFout As Integer, ByRef WAIT As Boolean)
        Dim lsDoc As String
        Dim FNR As Integer

        IFout = 0
        HSNUM = 0 : SCTNUM = 0 : SUBSCTNUM = 0 : liInhoud = 0
        lsRepeatFlag = "0" : lsRepeatModus = "" : liNrRepeat = 0 : liRepeatVolgnummerTekening = 1
        NSCRVAR = 0
        objWdApp = New Word.Application
        objWdDoc = objWdApp.Documents.Add()

        FNR = FreeFile()
        FileOpen(FNR, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        Do While Not EOF(FNR)
            WWGOREGEL(Trim(LineInput(FNR)))
        Loop
        FileClose(FNR)
        If liInhoud > 0 Then WWINH2(liInhoud = 2)

        lsDoc = gsDocNameFromCommandline
        If Trim(lsDoc) = "" Then lsDoc = ProperPath(gsDirProject) & PROJSTEM & ".docx"
        If gbSaveAsPDF Then lsDoc = IO.Path.ChangeExtension(lsDoc, ".pdf")
        objWdDoc.SaveAs2(lsDoc, If(gbSaveAsPDF, 17, 16))
        objWdDoc.Close()
        objWdApp.Quit()
        objWdDoc = Nothing
        objWdApp = Nothing
    End Sub

    ''' <summary>
    ''' Carries out one script line. The lines between REPEATSTART (HERHALENSTART) and REPEATEIND
    ''' (HERHALENEIND) of an attachment with more than one PDF are kept in gsRepeat and carried out
    ''' again for each further PDF (RepeatVerwerkExtraRegels).
    ''' </summary>
    Private Sub WWGOREGEL(ByVal R1 As String)
        Dim RUBRIEK(51) As String
        If R1 = "" Or Left$(R1, 1) = "'" Then Exit Sub
        SplitScriptRegel(R1, RUBRIEK, 50)
        For Iz As Integer = 0 To RUBRIEK.Length - 1
            If RUBRIEK(Iz) Is Nothing Then RUBRIEK(Iz) = ""
        Next
        For Iy As Short = 1 To 400
            If RUBRIEK(1) = RECCODE(Iy) Or (RUBRIEK(1) <> "" And RUBRIEK(1) = RECCODEUK(Iy)) Then
                If gbMakeDataDump Then ToDump("WWGO " & R1)
                If Iy = 234 Or Iy = 236 Then
                    RepeatVerwerkExtraRegels(Iy, RUBRIEK(2), lsRepeatFlag, lsRepeatModus, liNrRepeat, lsRepeatTekeningWerk, gsRepeat, liRepeatVolgnummerRegel, liRepeatVolgnummerTekening)
                ElseIf Iy = 235 Or Iy = 237 Then
                    Do While RepeatVerwerkExtraRegels(Iy, RUBRIEK(2), lsRepeatFlag, lsRepeatModus, liNrRepeat, lsRepeatTekeningWerk, gsRepeat, liRepeatVolgnummerRegel, liRepeatVolgnummerTekening) = "HERHAAL" And lsRepeatFlag = "2"
                        For liRegel As Integer = 1 To liNrRepeat
                            WWGOREGEL(gsRepeat(liRegel))
                        Next
                    Loop
                Else
                    If lsRepeatFlag = "1" Then
                        liNrRepeat = liNrRepeat + 1
                        ReDim Preserve gsRepeat(liNrRepeat)
                        gsRepeat(liNrRepeat) = R1
                    End If
                    WWREGEL(RECCODE(Iy), RUBRIEK)
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places the PDFs of an attachment; inside a repeat block of that attachment only the PDF of
    ''' the current pass.
    ''' </summary>
    Private Sub PlaatsBijlagePDF(ByVal lsModus As String, ByVal liNrPDF As Short, ByRef lsPDF() As String, ByRef RUBRIEK() As String)
        If lsRepeatModus = lsModus Then
            ConverteerEnPlaatsPDF(1, lsRepeatTekeningWerk, RUBRIEK)
        Else
            ConverteerEnPlaatsPDF(liNrPDF, lsPDF, RUBRIEK)
        End If
    End Sub

    ''' <summary>
    ''' Carries out one script line. Simple keys write a project value with PlaatsSimple:
    ''' RUBRIEK(2) "1" adds a line break and RUBRIEK(3) is the text used when the value is empty.
    ''' Other keys call the routine that writes that part; a key with no routine writes nothing.
    ''' </summary>
    Private Sub WWREGEL(ByVal lsKey As String, ByRef RUBRIEK() As String)
        Select Case lsKey
            Case "TEKST"
                PLAATSTEKSTALGEMEEN(RUBRIEK(2), "", "1", WAIT)
            Case "PAGINA"
                LKE("[InsertPageBreak]")
            Case "ALINEA", "REGEL"
                LKE("[InsertPara]")
            Case "HOOFDSTUK", "SECTIE", "SUBSECTIE"
                OPMAAKKOPJESWW("1", If(lsKey = "HOOFDSTUK", "1", If(lsKey = "SECTIE", "2", "3")), HSNUM, SCTNUM, SUBSCTNUM)
                OUTSTR(Trim(RUBRIEK(2)) & "~", WAIT)
                LKE("[Style ""Normal""]")
            ' Formatting: each a single WordBasic command. The character formats switch on and off.
            Case "VET" : LKE("[Bold]")
            Case "CURSIEF" : LKE("[Italic]")
            Case "ONDERSTREPEN" : LKE("[Underline]")
            Case "CENTREREN" : LKE("[CenterPara]")
            Case "LINKSUITLIJNEN" : LKE("[LeftPara]")
            Case "RECHTSUITLIJNEN" : LKE("[RightPara]")
            Case "TABEL" : LKE("[TableInsertTable .NumColumns=" & Str(Math.Max(1, Val(RUBRIEK(2)))) & ", .NumRows=" & Str(Math.Max(1, Val(RUBRIEK(3)))) & "]")
            Case "VOLGENDECEL" : DoTab()
            Case "EINDETABEL" : LKE("[EndOfDocument]")
            Case "TABELKOLOMBREEDTE" : LKE("[TableColumnWidth .ColumnWidth=""" & Trim(RUBRIEK(2)) & """" & If(Trim(RUBRIEK(3)) <> "", ", .SpaceBetweenCols=""" & Trim(RUBRIEK(3)) & """", "") & "]")
            Case "FONT"
                LKE("[Font """ & Trim(RUBRIEK(2)) & """]")
                If Val(RUBRIEK(3)) > 0 Then LKE("[FontSize " & Trim(RUBRIEK(3)) & "]")
            Case "LETTERTYPEVERVANGEN"
                LKE("[EditFindClearFormatting]")
                LKE("[EditReplaceClearFormatting]")
                LKE("[EditFindFont .Font=""" & Trim(RUBRIEK(2)) & """]")
                LKE("[EditReplaceFont .Font=""" & Trim(RUBRIEK(3)) & """]")
                LKE("[EditReplace .Find="""", .Replace="""", .Format=1, .ReplaceAll]")
            Case "INVOEGENWORDDOC" : LKE("[InsertFile .Name=""" & Trim(RUBRIEK(2)) & """]")
            ' INPUTBOX|question|variable|default| asks the user once; VARIABELE|variable| writes the answer.
            Case "INPUTBOX"
                NSCRVAR = NSCRVAR + 1
                SCRTXT(NSCRVAR) = Trim(RUBRIEK(2))
                SCRVAR(NSCRVAR) = UCase(Trim(RUBRIEK(3)))
                SCRVAL(NSCRVAR) = InputBox(SCRTXT(NSCRVAR), , Trim(RUBRIEK(4)))
            Case "VARIABELE"
                For liVar As Integer = 1 To NSCRVAR
                    If SCRVAR(liVar) = UCase(Trim(RUBRIEK(2))) Then OUTSTR(SCRVAL(liVar), WAIT)
                Next
            ' Counts, sentences and address blocks.
            Case "AANTALBRONNEN" : AantalBronnenWW(RUBRIEK)
            Case "AANTALMONSTERS", "AANTALMONSTERSRESULTATEN"
                Dim liNrMonsters As Short, lsBronnen As String = ""
                Dim ICOLS(giNrAnalyseMonsters + 1) As Object
                BepaalNMONS(If(lsKey = "AANTALMONSTERS", -1, 0), Val(RUBRIEK(2)), liNrMonsters, ICOLS, RUBRIEK(3), "0", lsBronnen)
                OUTSTR(CStr(liNrMonsters), WAIT)
            Case "EIGENDOMZIN" : OUTSTR(VERTAAL.TRANSOUT("10") & " " & Trim(gsEigenaar) & ".", WAIT)
            Case "OPPERVLAKTEZIN"
                OUTSTR(VERTAAL.TRANSOUT("13") & " " & VERTAAL.TRANSOUT("14") & " " & Trim(gsOppervlak) & " m" & If(TEXTVERW = "3", "2", "+^=2+^=") & VERTAAL.TRANSOUT("15"), WAIT)
                If Trim(RUBRIEK(2)) = "1" Then OUTSTR("~", WAIT)
            Case "ADRESERING" : AdresBlok(gsKlantBedNaam, gsContTitle, gsContFore, gsContLast, gsKlantAdres, gsKlantPostcode)
            Case "ADRESERINGFACTUUR", "FACTUURADRESERING" : AdresBlok(gsFactuurBedNaam, gsFactuurContTitle, gsFactuurContFore, gsFactuurContLast, gsFactuurAdres, gsFactuurPostcode)
            Case "AANHEF" : OUTSTR(VERTAAL.TRANSOUT2(390) & " " & Trim(gsContLast) & ",", WAIT)
            ' Tables of the sources and samples.
            Case "RESULTATENSAMENVATTING" : ResultatenSamenvattingWW()
            Case "AANGETROFFENASBESTTABEL", "AANGETROFFENASBESTTABEL1" : AangetroffenAsbestTabelWW(RUBRIEK)
            Case "GENOMENMONSTERS", "GENOMENMONSTERS1" : GenomenMonstersWW()
            ' The complex: the "4|" record holds name, address, description, place, postcode.
            Case "COMPLEXNAAM" : PlaatsSimple(gsRALVORIAGeneral.GetField(gs4Records, 2), RUBRIEK)
            Case "COMPLEXADRES" : PlaatsSimple(gsRALVORIAGeneral.GetField(gs4Records, 3), RUBRIEK)
            Case "COMPLEXOMSCHRIJVING" : PlaatsSimple(Replace(gsRALVORIAGeneral.GetField(gs4Records, 4), "##", "~"), RUBRIEK)
            Case "COMPLEXPLAATSNAAM" : PlaatsSimple(gsRALVORIAGeneral.GetField(gs4Records, 5), RUBRIEK)
            Case "COMPLEXPOSTCODE" : PlaatsSimple(gsRALVORIAGeneral.GetField(gs4Records, 6), RUBRIEK)
            Case "LOCATIE" : PlaatsSimple(gsLokatieAdres, RUBRIEK)
            Case "PLAATSNAAM" : PlaatsSimple(gsPlaatsnaam, RUBRIEK)
            Case "GEMEENTE" : PlaatsSimple(gsGemeente, RUBRIEK)
            Case "AUTEUR" : PlaatsSimple(gsAuteur, RUBRIEK)
            Case "REPORTDATE" : PlaatsSimple(gsRepdate, RUBRIEK)
            Case "DATUMUITVOERING" : PlaatsDatumUitvoering(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4))
            Case "DATUMVANDAAG" : PlaatsSimple(Format(Now, "dd-MM-yyyy"), RUBRIEK)
            Case "KLANTNAAM" : PlaatsSimple(gsKlantBedNaam, RUBRIEK)
            Case "KLANTADRES" : PlaatsSimple(gsKlantAdres, RUBRIEK)
            Case "KLANTPOSTCODE" : PlaatsSimple(gsKlantPostcode, RUBRIEK)
            Case "CONTACTPERSOON" : PlaatsSimple(Trim(gsContTitle & " " & gsContFore & " " & gsContLast), RUBRIEK)
            Case "PROJECTNUMMER" : PlaatsSimple(gsProjNum, RUBRIEK)
            Case "PROJECTOMSCHRIJVING" : PlaatsSimple(gsProjectOmschrijving, RUBRIEK)
            Case "OPDRACHTGEVER" : PlaatsSimple(gsOpdrachtgever, RUBRIEK)
            Case "EIGENAAR" : PlaatsSimple(gsEigenaar, RUBRIEK)
            Case "TYPEONDERZOEK" : PlaatsSimple(TYPEONDERZOEK, RUBRIEK)
            Case "OPPERVLAKTE" : PlaatsSimple(gsOppervlak, RUBRIEK)
            Case "OPPERVLAKTEBEBOUWD" : PlaatsSimple(gsOppervlakBebouwd, RUBRIEK)
            Case "BESCHRIJVINGLOCATIE" : PlaatsSimple(gsLocatieOmschrijving, RUBRIEK)
            Case "BOUWGESCHIEDENIS" : PlaatsSimple(gsBouwGeschiedenis, RUBRIEK)
            Case "AFWIJKINGEN" : PlaatsSimple(gsAfwijkingen, RUBRIEK)
            Case "ONVOLLEDIGONDERZOEK" : PlaatsSimple(gsOnvolledigOnderzoek, RUBRIEK)
            Case "OPMERKINGEN" : OpmerkingenWW(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), WAIT)
            Case "DOELRAPPORT" : DoelRapportWW(RUBRIEK, WAIT)
            Case "DOELRAPPORTTABEL" : DoelRapportTabelWW(RUBRIEK, WAIT)
            Case "OMVANGONDERZOEK" : OmvangOnderzoekWW(RUBRIEK, WAIT)
            Case "OMVANGONDERZOEKTABEL" : OmvangOnderzoekTabelWW(RUBRIEK, WAIT)
            Case "RISICOBEOORDELING" : RisicoBeoordelingWW(RUBRIEK, WAIT)
            Case "VERVOLGAANPAK" : VervolgAanpakWW(RUBRIEK)
            Case "TYPEINVENTARISATIETABEL" : TypeInventarisatieVlgsNormWW(RUBRIEK, WAIT)
            Case "TYPE0ONDERZOEKADVIESTABEL" : Type0OnderzoekAdviesTabel(RUBRIEK, WAIT)
            Case "TYPEBONDERZOEKFOTOBIJLAGE" : TYPEBONDERZOEKFOTOBIJLAGE(RUBRIEK, WAIT)
            Case "DESKRESEARCHBIJLAGEFORMULIER" : DeskresearchBijlageFormulierWW(RUBRIEK, WAIT)
            Case "DESKRESEARCHBRONNEN" : DeskresearchBronnenWW(RUBRIEK, WAIT)
            Case "DESKRESEARCHBRONNENTABEL" : DeskresearchBronnenTabelWW(RUBRIEK, WAIT)
            Case "EERDERUITGEVOERDONDERZOEK" : EerderUitgevoerdOnderzoekTabelWW(RUBRIEK, WAIT)
            Case "EERDERUITGEVOERDONDERZOEKTABEL" : EerderUitgevoerdOnderzoekTabelWW_EXT(RUBRIEK, WAIT)
            Case "FACTUURPRIJZENTABEL" : FactuurPrijzenTabelWW(RUBRIEK, WAIT)
            Case "DOELVANHETONDERZOEK" : DoelVanHetOnderzoekTabelWW(RUBRIEK, WAIT)
            Case "DIGITALEINFORMATIEDRAGERS" : DigitaleInformatieDragersTabelWW(RUBRIEK, WAIT)
            Case "VALIDATIEMETINGEN" : ValidatieMetingenTabelWW(RUBRIEK, SUBSCTNUM, WAIT)
            Case "GENOMENMONSTERSRESULTAATTEKST" : GenomenAsbestMonstersResultaatTextueel(RUBRIEK, WAIT)
            Case "LABNAAM" : LaboNaamWW(RUBRIEK, WAIT)
            Case "XCOORDINAAT" : PlaatsSimple(gsXCoordAlg, RUBRIEK)
            Case "YCOORDINAAT" : PlaatsSimple(gsYCoordAlg, RUBRIEK)
            Case "FACTUURNUMMER" : PlaatsSimple(gsFactuurNummer, RUBRIEK)
            Case "FACTUURPRIJSTOTAALEXCLBTW" : PlaatsSimpleBedrag(gsFactuurPrijsExBTWTotaal, RUBRIEK)
            Case "FACTUURPRIJSTOTAALINCLBTW" : PlaatsSimpleBedrag(gsFactuurPrijsInBTW, RUBRIEK)
            Case "FACTUURBTW" : PlaatsSimpleBedrag(gsFactuurBTW, RUBRIEK)
            Case "RISICOKLASSENAANTAL" : RisicoKlassenAantalWW(RUBRIEK)
            Case "UITSLUITINGENENBEPERKINGENTABEL" : UitsluitingenEnBeperkingenTabelWW(RUBRIEK)
            Case "ONDERZOCHTERUIMTENTABEL" : OnderzochteRuimtenTabelWW("", RUBRIEK)
            Case "FOTOPROJECT" : FotoProjectWW("", RUBRIEK, WAIT)
            Case "FOTOPROJECTALL" : FotoProjectWW("ALL", RUBRIEK, WAIT)
            Case "MACRO" : LKE("[ToolsMacro .Name=""" & Trim(RUBRIEK(2)) & """, .Run]")
            Case "SECTIENIEUW" : NieuweSectie(WAIT)
            Case "PAGINAORIENTATIE" : PaginaOrientatie(RUBRIEK(2), WAIT)
            Case "INHOUD"
                WWINH1(RUBRIEK(2), RUBRIEK(3))
                liInhoud = If(RUBRIEK(4) = "1", 2, 1)
            Case "PROJECTTABEL" : WWPROJTAB(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), WAIT)
            Case "SYMBOOLINVOEGEN" : SetSymbolWW("1", RUBRIEK(4), RUBRIEK(2), RUBRIEK(3), "")
            ' Values of the company, the author and the project.
            Case "MIJNBEDRIJF" : PlaatsSimple(gsNaamMijnBedrijf, RUBRIEK)
            Case "MIJNADRES" : PlaatsSimple(gsAdresMijnBedrijf, RUBRIEK)
            Case "MIJNPLAATS" : PlaatsSimple(gsPostcodeMijnBedrijf, RUBRIEK)
            Case "TELEFOON" : PlaatsSimple(gsTelefoonMijnBedrijf, RUBRIEK)
            Case "MIJNFAX" : PlaatsSimple(gsFaxMijnBedrijf, RUBRIEK)
            Case "MIJNEMAIL" : PlaatsSimple(gsEmail, RUBRIEK)
            Case "WEBSITE" : PlaatsSimple(gsWebsite, RUBRIEK)
            Case "MIJNCERTIFICAAT" : PlaatsSimple(gsCertificaatNummer, RUBRIEK)
            Case "AUTEUREMAIL" : PlaatsSimple(gsEmailAuteur, RUBRIEK)
            Case "TELEFOONAUTEUR" : PlaatsSimple(gsAuteurToestel, RUBRIEK)
            Case "PROJECTLEIDER" : PlaatsSimple(gsProjectleider, RUBRIEK)
            Case "PROJECTLEIDERTELEFOON" : PlaatsSimple(gsProjectleiderToestel, RUBRIEK)
            Case "PROJECTLEIDEREMAIL" : PlaatsSimple(gsProjectleiderEmail, RUBRIEK)
            Case "AUTORISATIEDATUM" : PlaatsSimple(gsAutorisatie, RUBRIEK)
            Case "POSTCODELOCATIE" : PlaatsSimple(gsPostcodeLokatie, RUBRIEK)
            Case "CONTACTTITEL" : OUTSTR(Trim(ContactToText(gsContTitle, RUBRIEK)), WAIT)
            Case "CONTACTVOORLETTERS" : PlaatsSimple(gsContFore, RUBRIEK)
            Case "CONTACTACHTERNAAM" : PlaatsSimple(gsContLast, RUBRIEK)
            Case "KLANTAFDELING" : PlaatsSimple(gsKlantAfdeling, RUBRIEK)
            Case "KLANTRECHTSPERSOON" : PlaatsSimple(gsKlantRp, RUBRIEK)
            Case "KLANTLAND" : PlaatsSimple(gsKlantLand, RUBRIEK)
            Case "KLANTTELEFOON" : PlaatsSimple(gsTelefoon, RUBRIEK)
            Case "KLANTFAX" : PlaatsSimple(gsFax, RUBRIEK)
            Case "KLANTNUMMER" : PlaatsSimple(gsKlantNummer, RUBRIEK)
            Case "KLANTEMAIL" : PlaatsSimple(gsKlantEmail, RUBRIEK)
            Case "FACTUURDEBITEURENNUMMER" : PlaatsSimple(gsFactuurDebNummer, RUBRIEK)
            Case "FACTUURVERVALDATUM" : PlaatsSimple(gsFactuurVervaldatum, RUBRIEK)
            Case "FACTUURREFERENTIE" : PlaatsSimple(gsfactuurReferentie, RUBRIEK)
            Case "VERVALDATUMRAPPORT", "DATUMVERVALRAPPORT" : PlaatsSimple(gsVervalDatumRapport, RUBRIEK)
            Case "OMVANGONDERZOEKKORT" : PlaatsSimple(gsOmvangOnderzoekKort, RUBRIEK)
            Case "TOEKOMSTIGGEBRUIK" : PlaatsSimple(gsToekomstigGebruik, RUBRIEK)
            Case "LOCATIEINGEBRUIK" : PlaatsSimple(gsLocatieInGebruik, RUBRIEK)
            Case "DIRECTIEVOERDER" : PlaatsSimple(gsDerdePartijDirectieVoerder, RUBRIEK)
            Case "PROJECTBEGELEIDING" : PlaatsSimple(gsDerdePartijProjectbegeleiding, RUBRIEK)
            Case "ASBESTVERWIJDERINGSBEDRIJF" : PlaatsSimple(gsDerdePartijAsbestverwijderingsbedrijf, RUBRIEK)
            Case "LABORATORIUMVOORVRIJGAVE" : PlaatsSimple(gsDerdePartijLaboVrijgave, RUBRIEK)
            Case "ASBESTINVENTARISATIEBEDRIJFEXTERN" : PlaatsSimple(gsDerdePartijAsbestInventarisatieBedrijf, RUBRIEK)
            Case "ASBESTINVENTARISATIEBEDRIJFEXTERNASCERTCODE" : PlaatsSimple(gsDerdePartijAsbestInventarisatieBedrijfAscert, RUBRIEK)
            Case "ORDERNUMMER" : PlaatsSimple(gsOrdernummer, RUBRIEK)
            Case "MOGELIJKAANWEZIGETOEPASSINGEN" : PlaatsSimple(gsMogelijkAanwezigeToepassingen, RUBRIEK)
            Case "BOUWJAAR" : PlaatsSimple(gsBouwjaar, RUBRIEK)
            Case "BOUWWERK" : PlaatsSimple(gsBouwwerk, RUBRIEK)
            Case "AANLEIDINGINVENTARISATIE" : PlaatsSimple(gsAanleidingInventarisatie, RUBRIEK)
            Case "OPDRACHTOMSCHRIJVING" : PlaatsSimple(gsOpdrachtOmschrijving, RUBRIEK)
            Case "ONDERWERPINVENTARISATIE", "INVENTARISATIEONDERWERP" : PlaatsSimple(gsOnderwerpInspectie, RUBRIEK)
            Case "PROJECTSPECIFIEKEBEPERKINGENINSPECTIE" : PlaatsSimple(gsProjectSpecifiekeBeperkingen, RUBRIEK)
            Case "TYPE0ONDERZOEKREDEN" : PlaatsSimple(gs0Onderzoek, RUBRIEK)
            Case "TYPEBONDERZOEKREDEN" : PlaatsSimple(gsToelBOnderzoek, RUBRIEK)
            Case "AANVULLENDLUCHTONDERZOEK" : PlaatsSimple(gsAanvullendLuchtonderzoek, RUBRIEK)
            Case "GEVAARLIJKESITUATIES" : PlaatsSimple(gsGevaarlijkeSituaties, RUBRIEK)
            Case "AANVULLENDONDERZOEK" : PlaatsSimple(gsAanvullendOnderzoek, RUBRIEK)
            Case "ADVIESKORTETERMIJN" : PlaatsSimple(gsAdviesKorteTermijn, RUBRIEK)
            Case "ADVIESLANGETERMIJN" : PlaatsSimple(gsAdviesLangereTermijn, RUBRIEK)
            Case "VERSIENUMMERRAPPORT", "RAPPORTVERSIENUMMER" : PlaatsSimple(gsRapportVersienummer, RUBRIEK)
            Case "RAPPORTSTATUS", "STATUSRAPPORT" : PlaatsSimple(gsRapportStatus, RUBRIEK)
            Case "BOUWLAGEN" : PlaatsSimple(gsProjectAantalBouwlagen, RUBRIEK)
            Case "KELDER" : PlaatsSimple(gsProjectKelder, RUBRIEK)
            Case "ZOLDER" : PlaatsSimple(gsProjectZolder, RUBRIEK)
            Case "FUNCTIELOCATIE" : PlaatsSimple(gsProjectFunctie, RUBRIEK)
            Case "EIGENAARADRES" : PlaatsSimple(gsEigenaarAdres, RUBRIEK)
            Case "EIGENAARPOSTCODE" : PlaatsSimple(gsEigenaarPostcode, RUBRIEK)
            Case "EIGENAARPLAATS" : PlaatsSimple(gsEigenaarPlaats, RUBRIEK)
            Case "EIGENAARTELEFOON" : PlaatsSimple(gsEigenaarTelefoon, RUBRIEK)
            Case "EIGENAAREMAIL" : PlaatsSimple(gsEigenaarEmail, RUBRIEK)
            Case "RAPPORTREFERENTIENUMMER", "REFERENTIENUMMERRAPPORT" : PlaatsSimple(gsRapportReferentieNummer, RUBRIEK)
            Case "KADASTRALEGEGEVENS" : PlaatsSimple(gsKadastraleGegevens, RUBRIEK)
            Case "GEBRUIKERSVANONDERZOCHTOBJECT", "GEBRUIKERSNAAM" : PlaatsSimple(gsGebruikersVanOnderzochteObject, RUBRIEK)
            Case "GEBRUIKERSADRES" : PlaatsSimple(gsGebruikersVanOnderzochteObjectAdres, RUBRIEK)
            Case "GEBRUIKERSPLAATS" : PlaatsSimple(Trim(gsGebruikersVanOnderzochteObjectPostcode & " " & gsGebruikersVanOnderzochteObjectPlaats), RUBRIEK)
            Case "VOORONDERZOEKSAMENVATTING" : PlaatsSimple(gsVooronderzoekSamenvatting, RUBRIEK)
            Case "EERDERUITGEVOERDONDERZOEKSAMENVATTING" : PlaatsSimple(gsEerderUitgevoerdOnderzoekSamenvatting, RUBRIEK)
            Case "EERDERUITGEVOERDONDERZOEKBUREAU" : PlaatsSimple(gsEerderUitgeverDoor, RUBRIEK)
            Case "EERDERUITGEVOERDONDERZOEKRAPPORTNUMMER" : PlaatsSimple(gsEerderUitgeverRapportnummer, RUBRIEK)
            Case "EERDERUITGEVOERDONDERZOEKDATUMRAPPORT" : PlaatsSimple(EerderOnderzoekVeld(7), RUBRIEK)
            Case "EERDERUITGEVOERDONDERZOEKACTUALISATIE" : PlaatsSimple(EerderOnderzoekVeld(11), RUBRIEK)
            Case "EERDERUITGEVOERDONDERZOEKINVENTARISATIETYPE" : PlaatsSimple(EerderOnderzoekVeld(13), RUBRIEK)
            Case "COMPLEXCODE" : PlaatsSimple(gsComplexcode, RUBRIEK)
            Case "TWEEDELEZER" : PlaatsSimple(gsTweedeLezer, RUBRIEK)
            Case "LAVSZAAKNUMMER" : PlaatsSimple(gsLAVSZaaknummer, RUBRIEK)
            Case "LAVSPROJECTCODE" : PlaatsSimple(gsLAVSProjectcode, RUBRIEK)
            Case "LAVSACTIVERINGSCODE" : PlaatsSimple(gsLAVSActiveringscode, RUBRIEK)
            Case "LOCATIETELEFOON" : PlaatsSimple(gsLocatieTelefoon, RUBRIEK)
            Case "LOCATIEEMAIL" : PlaatsSimple(gsLocatieEmail, RUBRIEK)
            Case "LOCATIETOEGANGSVOORWAARDEN" : PlaatsSimple(gsLocatieToegangsvoorwaarden, RUBRIEK)
            Case "DATUMSTARTPROJECT" : PlaatsSimple(STARTDATE, RUBRIEK)
            Case "PLANNINGSTART" : PlaatsSimple(gsPlanningStart, RUBRIEK)
            Case "PLANNINGSTARTTIJD" : PlaatsSimple(gsPlanningStartTijd, RUBRIEK)
            Case "PLANNINGEIND" : PlaatsSimple(gsPlanningEindeVerwacht, RUBRIEK)
            Case "PLANNINGEINDTIJD" : PlaatsSimple(gsPlanningEindeVerwachtTijd, RUBRIEK)
            Case "PLANNINGCALAMITEIT" : PlaatsSimple(gsPlanningCalamiteit, RUBRIEK)
            Case "TIJDSTIPUITVOERING" : PlaatsSimple(gsInspectieTijdstip, RUBRIEK)
            Case "REIKWIJDTEONDERZOEKTOELICHTING" : PlaatsSimple(gsReikwijdteOnderzoekToelichting, RUBRIEK)
            Case "GESCHIKTHEIDONDERZOEKTOELICHTING" : PlaatsSimple(gsGeschiktheidOnderzoekToelichting, RUBRIEK)
            Case "CONCLUSIESAMENVATTING" : PlaatsSimple(gsConclusionSummary, RUBRIEK)
            Case "RISICOBEOORDELINGTEKST" : PlaatsSimple(gsRisicoBeoordeling, RUBRIEK)
            ' The final inspection of a removal.
            Case "EINDCONTROLESTART" : PlaatsSimple(Trim(gsECDateStart & " " & gsECTimeStart), RUBRIEK)
            Case "EINDCONTROLEEIND" : PlaatsSimple(Trim(gsECDateEnd & " " & gsECTimeEnd), RUBRIEK)
            Case "EINDCONTROLEDOCUMENTEN" : PlaatsSimple(gsECDocumentsApproved, RUBRIEK)
            Case "VEILIGHEIDSMAATREGELEN" : PlaatsSimple(gsSafetyPrecautions, RUBRIEK)
            Case "SANERINGBEDRIJF" : PlaatsSimple(gsECRemediationCompany, RUBRIEK)
            Case "SANERINGBEDRIJFADRES" : PlaatsSimple(gsECRemediationCompanyAddress, RUBRIEK)
            Case "SANERINGBEDRIJFPLAATS" : PlaatsSimple(gsECRemediationCompanyTown, RUBRIEK)
            Case "SANERINGBEDRIJFCONTACTPERSOON" : PlaatsSimple(gsECRemediationCompanyContact, RUBRIEK)
            Case "SANERINGBEDRIJFSC530CERTIFICAAT" : PlaatsSimple(gsCERemediationCompanySC530, RUBRIEK)
            Case "SANERINGHANDBOEKCODE" : PlaatsSimple(gsECRemediationHandbookCode, RUBRIEK)
            Case "SANERINGHANDBOEKTOELICHTING" : PlaatsSimple(gsECRemediationHandbookRemarks, RUBRIEK)
            Case "SANERINGINVENTARISATIERAPPORTNUMMER" : PlaatsSimple(gsECRemediationInventoryCode, RUBRIEK)
            Case "SANERINGEINDCONCLUSIE" : PlaatsSimple(gsRemediationConclusionEnd, RUBRIEK)
            Case "SANERINGTOELICHTINGUITVOERING" : PlaatsSimple(gsECRemediationExplanation, RUBRIEK)
            Case "SANERINGRISICOKLASSE" : PlaatsSimple(gsECRemediationRiskClass, RUBRIEK)
            Case "SANERINGWEEROMSTANDIGHEDEN" : PlaatsSimple(gsECRemediationWeather, RUBRIEK)
            Case "SANERINGWEEROMSTANDIGHEDENTEMPERATUUR" : PlaatsSimple(gsECRemediationWeatherTemperature, RUBRIEK)
            Case "SANERINGSITUATIE" : PlaatsSimple(gsECRemediationSituation, RUBRIEK)
            Case "SANERINGDTAAANWEZIG" : PlaatsSimple(gsECRemediationDTAOnSite, RUBRIEK)
            Case "SANERINGVRIJGEGEVENDOORDTA" : PlaatsSimple(gsCERemediationVrijgaveDTA, RUBRIEK)
            Case "SANERINGSLOOPMELDINGAANWEZIG" : PlaatsSimple(gsCERemediationSloopmeldingAanwezig, RUBRIEK)
            Case "SANERINGOPPERVLAKTEINSPECTIEGEBIED" : PlaatsSimple(gsCEOppervlakteInspectiegebied, RUBRIEK)
            Case "SANERINGNIETGEINSPECTEERDEDELEN" : PlaatsSimple(gsCENietGeinspecteerdeGebieden, RUBRIEK)
            ' Yes/no options with their remark.
            Case "AANVULLENDLUCHTONDERZOEKJANEE" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsAanvullendLuchtonderzoekOptie, gsAanvullendLuchtonderzoek)
            Case "GEVAARLIJKESITUATIESJANEE" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsGevaarlijkeSituatiesOptie, gsGevaarlijkeSituaties)
            Case "AANVULLENDONDERZOEKJANEE" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsAanvullendOnderzoekOptie, gsAanvullendOnderzoek)
            Case "VOORONDERZOEKVOLDOET" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsVooronderzoekVoldoet, gsVooronderzoekVoldoetToelichting)
            Case "ARBOMIDDELENVOLDOEN" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsArbeidsmiddelenVoldoet, gsArbeidsmiddelenVoldoetToelichting)
            Case "SITUATIECONFORMWERKPLAN" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsConformWerkplan, gsConformWerkplanToelichting)
            Case "DESTRUCTIEFONDERZOEKTOEGESTAAN" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsOpdrachtDestructiefWerkenToegestaan, "")
            Case "TOPLAAGINSPECTIE" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsToplaagInspectie, "")
            Case "KERAMISCHEWOL" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), gsKeramischeWol, "")
            ' Complete unless gsInventarisatieVolledig is "0" or "2" (incomplete A or G).
            Case "INVENTARISATIEAGVOLLEDIG", "INVENTARISATIEVOLLEDIG" : ToonJaNeeOptieMetToelichting(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), "", If(gsInventarisatieVolledig <> "0" And gsInventarisatieVolledig <> "2", "1", "0"), "")
            Case "TYPE0ONDERZOEKADVIES" : Type0OnderzoekAdvies(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5))
            Case "TYPEBONDERZOEKADVIES" : TypeBOnderzoekAdvies(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5))
            Case "AANVULLENDONDERZOEKADVIES" : AanvullendOnderzoekAdvies(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5))
            Case "DESTRUCTIEFONDERZOEKGEDAANALGEMEEN" : DestructiefOnderzoekGedaanAlgemeen(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6))
            Case "ONVOORZIENOBJECTEN" : OnvoorzienObjecten(RUBRIEK(2), RUBRIEK(3))
            Case "RECENTESANERINGEN" : RecenteSaneringenWW(RUBRIEK(2), RUBRIEK(3), WAIT)
            Case "BEPALINGSMETHODERISICOPUNTEN" : BepalingsMethodeRisicopunten(RUBRIEK(2), RUBRIEK(3), WAIT)
            Case "NIETINSPECTEERBAREOBJECTENZIN" : NietInspecteerbareObjectenZin(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), WAIT)
            Case "AANVULLENDEINFORMATIEINSPECTIE" : AanvullendeInformatieInspec(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), WAIT)
            ' People: the names, or their certificate codes or birth dates.
            Case "NAAMUITVOERDER", "SCAUITVOERDER", "GEBOORTEDATUMUITVOERDER"
                Dim lsNamen As String = "", lsDatums As String = "", lsCodes As String = ""
                BepaalUitvoerdersDatumsSca(lsNamen, lsDatums, lsCodes, RUBRIEK, RUBRIEK(6))
                OUTSTR(Trim(If(lsKey = "NAAMUITVOERDER", lsNamen, If(lsKey = "SCAUITVOERDER", lsCodes, lsDatums))), WAIT)
            Case "TECHNISCHVERANTWOORDELIJKE", "TECHNISCHVERANTWOORDELIJKEDIACODE"
                Dim lsNamen As String = "", lsDatums As String = "", lsCodes As String = ""
                BepaalTechnischVerantwoordelijke(lsNamen, lsDatums, lsCodes, RUBRIEK)
                OUTSTR(Trim(If(lsKey = "TECHNISCHVERANTWOORDELIJKE", lsNamen, lsCodes)), WAIT)
            Case "LABAANKOMST", "LABUITVOERING", "LABPROJECTNUMMER", "LABCERTIFICAATNUMMER", "LABCOORDINATOR", "LABPROJECTBESCHRIJVINGSREGEL"
                Dim lsLab As String = ""
                BEPAALDATALAB(lsLab, Array.Find({"LABAANKOMST|AANKOMST", "LABUITVOERING|UITVOERING", "LABPROJECTNUMMER|PROJEKT", "LABCERTIFICAATNUMMER|CERTIFICAAT",
                    "LABCOORDINATOR|LABCOORDINATOR", "LABPROJECTBESCHRIJVINGSREGEL|LABPROJECTBESCHRIJVINGSREGEL"}, Function(s) s.StartsWith(lsKey & "|")).Split("|"c)(1), RUBRIEK, WAIT)
                OUTSTR(Trim(lsLab), WAIT)
            ' Chapters and tables of the survey.
            Case "TYPEINVENTARISATIE" : TypeInventarisatieWW(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8), RUBRIEK(9), WAIT)
            Case "ONDERZOCHTERUIMTEN" : OnderzochteRuimtenWW(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK, WAIT)
            Case "NIETINSPECTEERBAREOBJECTEN"
                Dim liVan, liTot As Short
                liVan = 1 : liTot = giNrRecord1
                NietInspObjectenTekstueel(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), liVan, liTot, RUBRIEK(5), RUBRIEK(6))
            Case "AANGETROFFENASBESTSAMENVATTING", "AANGETROFFENASBESTSAMENVATTINGKORT"
                Dim liVan, liTot As Short
                liVan = 1 : liTot = giNrRecord1
                AangAsbSamTekstueel(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), liVan, liTot, RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8), RUBRIEK(9), RUBRIEK(10), HSNUM, SCTNUM, SUBSCTNUM, RUBRIEK(11), RUBRIEK)
            Case "AANGETROFFENASBESTFOTO", "AANGETROFFENASBESTFOTOVARIANT1"
                AangetroffenAsbestFotoVlgsFindWW(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8), RUBRIEK(9), RUBRIEK(10), RUBRIEK(11), RUBRIEK(12), RUBRIEK(13),
                    RUBRIEK(14), RUBRIEK(15), RUBRIEK(16), RUBRIEK(17), RUBRIEK(18), RUBRIEK(19), RUBRIEK(20), RUBRIEK(21), RUBRIEK(22), RUBRIEK(23), RUBRIEK(24), RUBRIEK(25), RUBRIEK(26),
                    RUBRIEK(27), RUBRIEK(28), RUBRIEK(29), RUBRIEK, WAIT)
            Case "CONCLUSIES" : ConclusiesPresenterenWW(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8), RUBRIEK(9), HSNUM, SCTNUM, SUBSCTNUM, WAIT)
            Case "GENOMENMONSTERSTEKST" : GenomenAsbestMonstersTextueel(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8), RUBRIEK, WAIT)
            Case "RESULTATENANALYSESTABEL" : AnalyseResultatenPresenterenWW(0, RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8), RUBRIEK(9), RUBRIEK(10), WAIT)
            Case "RESEARCHBRONNEN", "RESEARCHAANDACHTSPUNTEN", "RESEARCHNIETAANDACHTSPUNTEN"
                ResearchResultatenWW(RUBRIEK(2), RUBRIEK(3), If(lsKey = "RESEARCHBRONNEN", "BRONNEN", If(lsKey = "RESEARCHAANDACHTSPUNTEN", "ITEMS", "ITEMSNIET")), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8))
            Case "FOTOSBIJLAGEN", "FOTOSMONSTERS"
                FotosBijlagenWW(If(lsKey = "FOTOSMONSTERS", "MONSTERS", ""), RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), RUBRIEK(5), RUBRIEK(6), RUBRIEK(7), RUBRIEK(8), RUBRIEK(9), RUBRIEK(10), RUBRIEK(11),
                    RUBRIEK(12), RUBRIEK(13), RUBRIEK(14), RUBRIEK, HSNUM, SCTNUM, SUBSCTNUM, WAIT)
            Case "RISICOBEOORDELINGTABEL" : RisicoBeoordelingTabelWW(RUBRIEK, WAIT)
            Case "UITSLUITINGENTABEL", "BEPERKINGENTABEL" : UitsluitingenEnBeperkingenTabelWW(RUBRIEK)
            ' The same table of the suspected materials outside the scope, unless RUBRIEK(7) chooses.
            Case "ASBESTVERDACHTEMATERIALENBUITENTOEPASSINGSGEBIEDTABEL"
                If Trim(RUBRIEK(7)) = "" Then RUBRIEK(7) = "BUITENTOEPASSINGSGEBIED"
                UitsluitingenEnBeperkingenTabelWW(RUBRIEK)
            Case "AANPAKVERVOLG" : VervolgAanpakWW(RUBRIEK)
            Case "DESKRESEARCHBRONNENTABEL1" : DeskresearchBronnenTabelWW_EXT(RUBRIEK, WAIT)
            Case "EERDERUITGEVOERDONDERZOEKRESULTATENTABEL" : EerderuitgevoerdonderzoekResultatenTabelWW(RUBRIEK)
            Case "EINDCONTROLEVISUELEINSPECTIETABEL" : EindcontroleVisueleInspectieTabelWW(RUBRIEK)
            Case "COMPLEXSAMENSTELLINGTABEL" : ComplexSamenstellingTabelWW(RUBRIEK, WAIT)
            Case "EIGENFORMULIERTABEL" : EigenformulierTabelWW(RUBRIEK)
            Case "NOTITIESENAFSPRAKENTABEL" : NotitiesEnAfsprakentabelWW(RUBRIEK, WAIT)
            Case "INVOEGENCOMPLEXXLSX" : ComplexMatrixXLSX(RUBRIEK, WAIT)
            Case "AFBEELDINGINVOEGEN", "HANDTEKENINGINVOEGEN" : AfbeeldingInvoegen(RUBRIEK, WAIT)
            ' Documents that go with the project: drawings, lab reports, SMART documents.
            Case "SITUATIESCHETS", "BIJLAGE_SITUATIESCHETS" : PlaatsBijlagePDF("SITUATIESCHETS", giSituatieschetsNrPDF, gsSituatieschetsPDF, RUBRIEK)
            Case "ANALYSERESULTATEN", "BIJLAGE_ANALYSERESULTATEN" : PlaatsBijlagePDF("ANALYSERESULTATEN", giAnalyseresultatenNrPDF, gsAnalyseresultatenPDF, RUBRIEK)
            Case "SMARTDOCUMENTEN", "BIJLAGE_SMARTDOCUMENTEN" : PlaatsBijlagePDF("SMARTDOCUMENTEN", giSMARTNrPDF, gsSMARTPDF, RUBRIEK)
            Case "KADASTRALETEKENING" : PlaatsBijlagePDF("KADASTRALETEKENING", giKadasterkaartNrPDF, gsKadasterkaartPDF, RUBRIEK)
            ' The exposure register.
            Case "BLOOTSTELLINGSREGISTRATIETABEL" : BlootstellingsRegiestratietabelWW(RUBRIEK, WAIT)
            Case "BLOOTSTELLINGSREGISTRATIEBEGINDATUM" : BlootstellingsRegiestratieBegindatumWW(RUBRIEK, WAIT)
            Case "BLOOTSTELLINGSREGISTRATIEEINDDATUM" : BlootstellingsRegiestratieEinddatumWW(RUBRIEK, WAIT)
            Case "BLOOTSTELLINGSREGISTRATIETITEL" : BlootstellingsRegiestratieTitelWW(RUBRIEK, WAIT)
            Case "BLOOTSTELLINGSREGISTRATIEINSPECTEURS" : BlootstellingsRegiestratieInspecteursWW(RUBRIEK, WAIT)
        End Select
    End Sub


    ''' <summary>
    ''' Counts the sources as RisicoKlassenAantalWW does, without the class: presumed sources
    ''' (confirmation "2") only with RUBRIEK(4) "1", and each source number once with RUBRIEK(5)
    ''' "1". RUBRIEK(2) is written instead of a count of 0.
    ''' </summary>
    Private Sub AantalBronnenWW(ByRef RUBRIEK() As String)
        Dim N As Integer, RESTANT As String = "|"
        For J As Integer = 1 To giNrRecord1
            For K As Integer = 1 To giNrRecord2(J)
                If gsObjectBevestigingVermoedenAsbest(J, K) = "2" And RUBRIEK(4) <> "1" Then Continue For
                If RUBRIEK(5) <> "1" Or InStr(RESTANT, "|" & UCase(gsObjectBronnummer(J, K)) & "|") = 0 Then N = N + 1
                RESTANT = RESTANT & UCase(gsObjectBronnummer(J, K)) & "|"
            Next
        Next
        OUTSTR(If(N = 0 And Trim(RUBRIEK(2)) <> "", Trim(RUBRIEK(2)), CStr(N)), WAIT)
    End Sub

    ''' <summary>
    ''' A field of the earlier surveys chosen for the report (field 10 "1"), as the survey table
    ''' shows it: 7 the date, 11 the actualisation ("Ja" for "1", else "Nee"), 13 the type of
    ''' inventory. More surveys are joined with ", ".
    ''' </summary>
    Private Function EerderOnderzoekVeld(ByVal liVeld As Integer) As String
        Dim loWaarden As New List(Of String)
        For liOnderzoek As Integer = 1 To giNrEerderUitgevoerdOnderzoek
            If GetField(gsEerderUitgevoerdOnderzoek(liOnderzoek), "10") <> "1" Then Continue For
            Dim lsWaarde As String = GetField(gsEerderUitgevoerdOnderzoek(liOnderzoek), CStr(liVeld))
            loWaarden.Add(If(liVeld = 11, If(lsWaarde = "1", "Ja", "Nee"), lsWaarde))
        Next
        Return Join(loWaarden.ToArray(), ", ")
    End Function

    ''' <summary>
    ''' Writes an address block: the company, "t.a.v." (TRANSOUT2 389) with the contact, the address
    ''' and the postcode with the place, each on its own line.
    ''' </summary>
    Private Sub AdresBlok(ByVal lsNaam As String, ByVal lsTitel As String, ByVal lsVoorletters As String, ByVal lsAchternaam As String, ByVal lsAdres As String, ByVal lsPostcode As String)
        If Trim(lsNaam) <> "" Then OUTSTR(Trim(lsNaam) & "~", WAIT)
        OUTSTR(VERTAAL.TRANSOUT2(389) & " " & Trim(Trim(lsTitel & " " & lsVoorletters) & " " & lsAchternaam) & "~", WAIT)
        OUTSTR(Trim(lsAdres) & "~", WAIT)
        OUTSTR(Trim(lsPostcode) & "~", WAIT)
    End Sub
    ''' <summary>
    ''' Writes rows of cells as a table, the first row being the header, and leaves the table. A
    ''' cell is a text or an Action that writes the cell.
    ''' </summary>
    Private Sub TabelWW(ByVal loRijen As List(Of Object()))
        LKE("[TableInsertTable .NumColumns=" & Str(loRijen(0).Length) & ", .NumRows=" & Str(loRijen.Count) & "]")
        For liRij As Integer = 0 To loRijen.Count - 1
            For liKol As Integer = 0 To loRijen(liRij).Length - 1
                If liRij + liKol > 0 Then DoTab()
                If TypeOf loRijen(liRij)(liKol) Is Action Then
                    CType(loRijen(liRij)(liKol), Action)()
                Else
                    OUTSTR(Trim(CStr(loRijen(liRij)(liKol))), WAIT)
                End If
            Next
        Next
        LKE("[EndOfDocument]")
    End Sub

    ''' <summary>
    ''' The results per room in short: room, source, risk class and its remark (TEKST 290 to 293)
    ''' for each source whose asbestos is confirmed, or TEKST(294) when there is none.
    ''' </summary>
    Private Sub ResultatenSamenvattingWW()
        Dim loRijen As New List(Of Object()) From {New Object() {TEKST(290), TEKST(291), TEKST(292), TEKST(293)}}
        For J As Integer = 1 To giNrRecord1
            For K As Integer = 1 To giNrRecord2(J)
                If gsObjectBevestigingVermoedenAsbest(J, K) <> "2" Then loRijen.Add({gsRuimteNaam(J), gsObjectNaam(J, K), gsRisicoklasse(J, K), gsObjectRisicoKlasseToel(J, K)})
            Next
        Next
        If loRijen.Count = 1 Then OUTSTR(TEKST(294) & "~", WAIT) Else TabelWW(loRijen)
    End Sub

    ''' <summary>
    ''' The found asbestos per source (TEKST 403 to 415): number, room, source, asbestos type and
    ''' kind, the samples with their lab results, quantity and risk class; TEKST(420) when no
    ''' source has confirmed asbestos. RUBRIEK(2) and (3) choose how the lab results show, as in
    ''' AangetroffenAsbestTabelLayout5WWSetCertificaat.
    ''' </summary>
    Private Sub AangetroffenAsbestTabelWW(ByRef RUBRIEK() As String)
        Dim loRijen As New List(Of Object()) From {New Object() {TEKST(403), TEKST(404), TEKST(405), TEKST(406), TEKST(407), TEKST(409), TEKST(410), TEKST(415)}}
        For J As Integer = 1 To giNrRecord1
            For K As Integer = 1 To giNrRecord2(J)
                If gsObjectBevestigingVermoedenAsbest(J, K) <> "2" Then
                    loRijen.Add({gsObjectBronnummer(J, K), gsRuimteNaam(J), gsObjectNaam(J, K), gsObjectTypeAsbest(J, K), gsObjectSoortAsbest(J, K),
                        MonsterCel(J, K, RUBRIEK(2), RUBRIEK(3)), Trim(gsObjectHoeveelheidGetal(J, K) & " " & gsObjectHoeveelheidEenheid(J, K)), gsRisicoklasse(J, K)})
                End If
            Next
        Next
        If loRijen.Count = 1 Then OUTSTR(TEKST(420) & "~", WAIT) Else TabelWW(loRijen)
    End Sub

    Private Function MonsterCel(ByVal liRuimte As Integer, ByVal liObject As Integer, ByVal lsLabo As String, ByVal lsMetCodes As String) As Action
        Return Sub() AangetroffenAsbestTabelLayout5WWSetCertificaat(liRuimte, liObject, lsLabo, lsMetCodes)
    End Function

    ''' <summary>
    ''' The samples taken (TEKST 450 to 456): room, source, sample names, their types (M, L, K, V)
    ''' and the description of each source that has samples. Nothing when no source has one.
    ''' </summary>
    Private Sub GenomenMonstersWW()
        Dim loRijen As New List(Of Object()) From {New Object() {TEKST(451), TEKST(452), TEKST(453), TEKST(454), TEKST(456)}}
        Dim lsTypen As String = "", lsNamen As String
        For J As Short = 1 To giNrRecord1
            For K As Short = 1 To giNrRecord2(J)
                lsNamen = Trim(GetMonsterNamen14Record(J, K, lsTypen, True, ""))
                If lsNamen <> "" Then
                    Dim lsType As New List(Of String)
                    For Each lsSoort In Split(Trim(lsTypen), "|")
                        If lsSoort <> "" Then lsType.Add(If(Val(lsSoort) >= 1 And Val(lsSoort) <= 4, TEKST(457 + Val(lsSoort)), lsSoort))
                    Next
                    loRijen.Add({gsRuimteNaam(J), gsObjectNaam(J, K), lsNamen, Join(lsType.ToArray(), "; "), gsObjectOmschrijving(J, K)})
                End If
            Next
        Next
        If loRijen.Count = 1 Then Exit Sub
        OUTSTR(TEKST(450), WAIT)
        TabelWW(loRijen)
    End Sub

End Module
