' Writes a desk-research attachment form into the active Word document as a bordered 8-column
' table of checkbox cells and text cells. Bracketed command strings go to LKE and literal text to
' OUTSTR, and DoTab moves the cursor one cell forward. Layout settings come from the RUBRIEK array
' and the form contents come from module-level globals. The table is created first with a fixed
' row count, so the number of rows requested must match the cells that DoTab later walks through.
' Several global document and interview flags are set to "1" along the way and keep that value
' after the call.
Partial Module WORD2

    ''' <summary>
    ''' Reads layout settings from RUBRIEK(2) to RUBRIEK(9) and passes WAIT unchanged to every
    ''' OUTSTR call.
    ''' </summary>
    Public Sub DeskresearchBijlageFormulierWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim SNAAM, PUNTSTR, P2FONT, KOPTXT As String
        Dim FONTSZ As Short
        Dim Q1, Q1S, R1, R1S, E1, E1S, W1, W1S, SPACTCL As String
        Dim SPVOOR, SPNA As String
        Dim NRSTR, FONTNAAM, P2CHR, P2SIZE As String
        Dim BRXV, BRXH As Short
        Dim NRTTOT, NRCOL As Short
        Dim STR0, STR1, PRDSTR, TOEPSTR As String
        Dim GEVONDEN As Boolean
        Dim ASBTOEP() As String, NRT, TNAC As Short

        ' RUBRIEK(2) gives the paragraph spacing before and after each cell paragraph, in points.
        SNAAM = RUBRIEK(2)
        PUNTSTR = RUBRIEK(3) 'lettertypegrootte
        P2FONT = RUBRIEK(4)
        NRSTR = RUBRIEK(5)
        FONTNAAM = RUBRIEK(6)
        P2CHR = RUBRIEK(7) '84
        P2SIZE = RUBRIEK(8) 'checkbox grootte
        KOPTXT = RUBRIEK(9)

        ' Each narrow 0.95 cm width is a checkbox column and each wider width is a text column.
        ' The eight values are applied to columns 1 to 8 in this order when the column widths are
        ' set.
        Q1 = "0.95 cm"
        R1 = "3.2 cm"
        Q1S = "0.95 cm"
        R1S = "3.1 cm"
        E1 = "0.95 cm"
        E1S = "3.1 cm"
        W1 = "0.95 cm"
        W1S = "3.1 cm"
        SPACTCL = "0.3 cm"  'Ruimte tussen kolommen in Table

        'Algemene openingscriptjes:

        If PUNTSTR = "" Then
            'Fontgrootte bepalen
            FONTSZ = 10
        Else
            'FORMAT=NIET WIJZIGEN
            If (VALSAFE(PUNTSTR) < 8 Or VALSAFE(PUNTSTR) > 20) Then
                ' An out-of-range size falls back to 10. For example, "25" gives 10 and "12" gives
                ' 12.
                FONTSZ = 10
            Else
                FONTSZ = VALSAFE(PUNTSTR)
            End If
            'einde FORMAT
        End If

        ' Spacing accepts 0 to 9 and uses 1 otherwise. Trim strips the leading blank that Str puts
        ' before a positive number, so Str(3) becomes "3".
        If Trim(SNAAM) = "" Then
            SPVOOR = "1"
            SPNA = "1"
        Else
            'FORMAT=NIET WIJZIGEN
            If (VALSAFE(SNAAM) < 0 Or VALSAFE(SNAAM) > 9) Then
                SPVOOR = "1"
                SPNA = "1"
            Else
                SPVOOR = Trim(Str(VALSAFE(SNAAM)))
                SPNA = Trim(Str(VALSAFE(SNAAM)))
            End If
            'einde FORMAT
        End If

        'symbolen

        BRXV = -1
        ' Assigning the string to a Short under Resume Next leaves BRXV at -1 when NRSTR is not
        ' numeric. In that case the default "12" is used, and so is any value outside 1 to 30; for
        ' example, "45" gives "12".
        On Error Resume Next
        BRXV = NRSTR
        On Error GoTo 0
        NRSTR = "12"
        If BRXV >= 1 And BRXV <= 30 Then NRSTR = CStr(BRXV)
        If FONTNAAM = "" Then FONTNAAM = "Wingdings 2"

        'teken
        BRXH = -1
        ' Any positive whole number is accepted for the character. Anything else, including an
        ' unparsable string, falls back to "84".
        On Error Resume Next
        BRXH = P2CHR
        On Error GoTo 0
        P2CHR = "84"
        If BRXH > 0 Then P2CHR = CStr(BRXH)

        'size
        BRXH = -1
        ' The checkbox size uses the same conversion and falls back to "163".
        On Error Resume Next
        BRXH = P2SIZE
        On Error GoTo 0
        P2SIZE = "163"
        If BRXH > 0 Then P2SIZE = CStr(BRXH)

        'Koptekst
        If Trim(KOPTXT) <> "" Then
            ' KeepWithNext keeps the header paragraph on the same page as the table that follows
            ' it.
            LKE("[FormatParagraph .KeepWithNext=1]")
            OUTSTR(KOPTXT, WAIT)
            OUTSTR("~", WAIT)
            LKE("[FormatParagraph .KeepWithNext=0]")
        End If

        ' ASBTOEP is filled from index 1, and slot 0 stays unused.
        NRT = 0
        ReDim ASBTOEP(NRT)
        'toepassingen bepalen

        TOEPSTR = Replace(gsMogelijkAanwezigeToepassingen, "##", "|")
        Dim Tel As Short
        Tel = 0
        Do
            Tel = Tel + 1
            STR1 = GetField(TOEPSTR, Tel)
            If STR1 = "" Then Exit Do
            NRT = NRT + 1
            ReDim Preserve ASBTOEP(NRT)
            ASBTOEP(NRT) = STR1
        Loop


        'asbesthoudendetoepassingen
        NRTTOT = 24
        If NRT > 0 Then
            If NRT < 3 Then
                NRT = 3
                ReDim Preserve ASBTOEP(NRT)
            Else
                NRT = NRT + 1
                ReDim Preserve ASBTOEP(NRT)
            End If
        End If
        If NRT > 0 Then NRTTOT = NRTTOT + (NRT + 1 - 3)

        NRCOL = 8
        ' Every later step moves only by DoTab, so this row count must equal the rows actually
        ' filled. A mismatch shifts every following cell.
        LKE("[TableInsertTable .NumColumns=" & Str(NRCOL) & ", .NumRows=" & Str(NRTTOT) & "]")
        LKE("[TableSelectTable]")

        ' The font is set while the whole table is selected, so it applies to every cell.
        If P2FONT <> "" Then
            LKE("[FormatFont .Points=""" & Str(FONTSZ) & """, .Font=""" & P2FONT & """]")
        Else
            LKE("[FormatFont .Points=""" & Str(FONTSZ) & """]")
        End If

        ' The spacing values in SPVOOR and SPNA are sent as point values with LineSpacingRule 0
        ' for the whole table.
        LKE("[FormatParagraph .Before=""" & SPVOOR & " pt"", .After=""" & SPNA & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        LKE("[TableRowHeight .AllowRowSplit = 0]")
        LKE("[BorderOutside 1]")
        LKE("[BorderInside 1]")
        LKE("[FormatParagraph .KeepWithNext=1]")
        ' CharLeft 1 collapses the table selection to the first cell so the column widths can be
        ' set one by one.
        LKE("[CharLeft 1]")

        ' Each width applies to the current column and DoTab steps right along the first row. The
        ' eighth width has no DoTab after it, so the cursor stays in the last column.
        LKE("[TableColumnWidth .ColumnWidth=""" & Q1 & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & R1 & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & Q1S & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & R1S & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & E1 & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & E1S & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & W1 & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & W1S & """, .SpaceBetweenCols=""" & SPACTCL & """]")
        ' The SendKeys-style Alt+Home returns the cursor to the first cell of the row before
        ' filling begins.
        LKE("[TableSelectRow]")
        OUTSTR("%{HOME}", WAIT)

        ' Checkbox cells receive "1" for ticked and "0" for unticked, together with the symbol
        ' settings resolved above.
        STR0 = "0"
        If gsControleStukken = "1" Then
            STR0 = "1"
        End If
        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)

        DoTab()

        ' The rest of the row from column 2 is merged into one text cell. CharLeft 1 then
        ' collapses the selection so the text lands inside the merged cell.
        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("Controle van ter beschikking gestelde stukken zoals tekeningen, plattegronden en bestekteksten", WAIT)
        DoTab()

        STR0 = "0"
        If gsControleOverige = "1" Then
            STR0 = "1"
        End If
        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)

        DoTab()
        OUTSTR("Overige:", WAIT)
        DoTab()

        ' Here the merge starts at column 3, because column 2 holds the "Overige:" label.
        LKE("[CharRight 6, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        ' "##" in the stored text becomes a real line break. An empty value writes a placeholder
        ' so the cell keeps some height.
        If gsControleOverigeTekst <> "" Then
            STR1 = Replace(gsControleOverigeTekst, "##", vbCrLf)
            OUTSTR(STR1, WAIT)
        Else
            OUTSTR("~~~", WAIT)
        End If

        DoTab()
        ' CharRight 8 from the first column merges the full row into a section header.
        LKE("[CharRight 8, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("+~Mogelijk aanwezige asbesthoudende toepassingen (weergave)+~", WAIT)
        DoTab()

        ' NRT is already padded at this point and is padded again here. For example, 5
        ' applications arrive here as 6 and become 7, so seven rows are written and the last two
        ' stay blank and unticked. This matches the 28 rows requested.
        If NRT > 0 Then
            If NRT < 3 Then
                NRT = 3
                ReDim Preserve ASBTOEP(NRT)
            Else
                NRT = NRT + 1
                ReDim Preserve ASBTOEP(NRT)
            End If
            For TNAC = 1 To NRT
                STR0 = "0"
                ' Padded slots are empty, so their checkbox stays unticked and their text cell
                ' stays blank.
                If Trim(ASBTOEP(TNAC)) <> "" Then STR0 = "1"
                SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
                DoTab()

                LKE("[CharRight 7, 1]")
                LKE("[TableMergeCells]")
                LKE("[CharLeft 1]")
                OUTSTR(Trim(ASBTOEP(TNAC)), WAIT)
                DoTab()
            Next TNAC
        Else
            ' Without any applications, three unticked blank rows are written, which the base of
            ' 24 rows already counts.
            For TNAC = 1 To 3
                STR0 = "0"
                SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
                DoTab()

                LKE("[CharRight 7, 1]")
                LKE("[TableMergeCells]")
                LKE("[CharLeft 1]")
                DoTab()
            Next TNAC
        End If

        ' A full-width merged spacer row separates the applications from the earlier-report block.
        LKE("[CharRight 8, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("~", WAIT)
        DoTab()

        STR0 = "0"
        If gsEerderOnderzoekUitgevoerd = "1" Then
            STR0 = "1"
        End If
        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("Eerder opgesteld asbestinventarisatierapport+~", WAIT)
        DoTab()

        ' The empty first cell of each detail row loses its bottom border, so the details hang
        ' under the checkbox. The values are written only when earlier research is "1"; otherwise
        ' the labelled fields stay blank.
        LKE("[BorderBottom 0]")
        DoTab()

        OUTSTR("Bedrijf:", WAIT)
        DoTab()

        LKE("[CharRight 6, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        If gsEerderOnderzoekUitgevoerd = "1" Then
            OUTSTR(gsEerderUitgeverDoor, WAIT)
        End If

        DoTab()
        LKE("[BorderBottom 0]")
        DoTab()

        OUTSTR("SCA-code:", WAIT)
        DoTab()

        LKE("[CharRight 6, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        If gsEerderOnderzoekUitgevoerd = "1" Then
            OUTSTR(gsEerderUitgeverSCA, WAIT)
        End If

        DoTab()
        LKE("[BorderBottom 0]")
        DoTab()

        OUTSTR("Naam DIA:", WAIT)
        DoTab()

        LKE("[CharRight 6, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        If gsEerderOnderzoekUitgevoerd = "1" Then
            OUTSTR(gsEerderUitgeverDIA, WAIT)
        End If

        DoTab()
        LKE("[BorderBottom 0]")
        DoTab()

        OUTSTR("ID DIA:", WAIT)
        DoTab()

        LKE("[CharRight 6, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        If gsEerderOnderzoekUitgevoerd = "1" Then
            OUTSTR(gsEerderUitgeverIDDIA, WAIT)
        End If

        DoTab()
        LKE("[BorderBottom 0]")
        DoTab()

        OUTSTR("Rapportnummer:", WAIT)
        DoTab()

        LKE("[CharRight 6, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        If gsEerderOnderzoekUitgevoerd = "1" Then
            OUTSTR(gsEerderUitgeverRapportnummer, WAIT)
        End If

        ' The last two detail rows skip BorderBottom 0, so their first cells keep the bottom
        ' border.
        DoTab()
        DoTab()

        OUTSTR("Vrijgave datum:", WAIT)
        DoTab()

        LKE("[CharRight 6, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        If gsEerderOnderzoekUitgevoerd = "1" Then
            OUTSTR(gsEerderUitgeverVrijgave, WAIT)
        End If

        DoTab()
        LKE("[CharRight 8, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("+~Aangeleverde documenten+~", WAIT)
        DoTab()

        ' All four document checkbox and text pairs share one row and fill all eight columns. Each
        ' flag that is found true is written back to its global, so the change outlives this call.
        STR0 = "0"
        If gsAangeleverdeDocumentenKadKaar <> "1" Then
            ' The cadastral map counts as supplied when its mode is 2 or 3 and at least one PDF is
            ' present.
            If (gsKadasterkaartMode = 3 And giKadasterkaartNrPDF > 0) Or (gsKadasterkaartMode = 2 And giKadasterkaartNrPDF > 0) Then
                gsAangeleverdeDocumentenKadKaar = "1"
            Else
                If giNrDeskresearchRecords > 0 Then
                    ' Otherwise, any desk-research record whose eighth field is "7" ticks the box.
                    ' The loop always scans every record and does not stop at the first match.
                    For TNAC = 1 To giNrDeskresearchRecords
                        STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                        If STR1 = "7" Then
                            gsAangeleverdeDocumentenKadKaar = "1"
                        End If
                    Next
                End If
            End If
        End If
        If gsAangeleverdeDocumentenKadKaar = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        OUTSTR("Kadastrale kaart", WAIT)
        DoTab()

        STR0 = "0"
        ' Floor plans follow the same rule, with the situation-sketch settings and record code
        ' "6".
        If gsAangeleverdeDocumentenPlattegrond <> "1" Then
            If (gsSituatieschetsMode = 3 And giSituatieschetsNrPDF > 0) Or (gsSituatieschetsMode = 2 And giSituatieschetsNrPDF > 0) Then
                gsAangeleverdeDocumentenPlattegrond = "1"
            Else
                If giNrDeskresearchRecords > 0 Then
                    For TNAC = 1 To giNrDeskresearchRecords
                        STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                        If STR1 = "6" Then
                            gsAangeleverdeDocumentenPlattegrond = "1"
                        End If
                    Next
                End If
            End If
        End If
        If gsAangeleverdeDocumentenPlattegrond = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        OUTSTR("Plattegronden", WAIT)
        DoTab()

        STR0 = "0"
        ' Reports count as supplied when earlier research was done or when any record carries code
        ' "8".
        If gsAangeleverdeDocumentenRapporages <> "1" Then
            If gsEerderOnderzoekUitgevoerd = "1" Then
                gsAangeleverdeDocumentenRapporages = "1"
            Else
                If giNrDeskresearchRecords > 0 Then
                    For TNAC = 1 To giNrDeskresearchRecords
                        STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                        If STR1 = "8" Then
                            gsAangeleverdeDocumentenRapporages = "1"
                        End If
                    Next
                End If
            End If
        End If
        If gsAangeleverdeDocumentenRapporages = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        OUTSTR("Rapportages", WAIT)
        DoTab()

        STR0 = "0"
        ' Photos rely only on record code "9".
        If gsAangeleverdeDocumentenFotos <> "1" Then
            If giNrDeskresearchRecords > 0 Then
                For TNAC = 1 To giNrDeskresearchRecords
                    STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                    If STR1 = "9" Then
                        gsAangeleverdeDocumentenFotos = "1"
                    End If
                Next
            End If
        End If
        If gsAangeleverdeDocumentenFotos = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        OUTSTR("Foto's", WAIT)
        DoTab()

        LKE("[CharRight 8, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("+~Interview uitgevoerd met:+~", WAIT)
        DoTab()

        ' Each interview row checks its own record code: "1" for residents, then "2", "3", "4" and
        ' "5" for the rows below it. Every row merges from column 2.
        STR0 = "0"
        If gsInterviewBewoners <> "1" Then
            If giNrDeskresearchRecords > 0 Then
                For TNAC = 1 To giNrDeskresearchRecords
                    STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                    If STR1 = "1" Then
                        gsInterviewBewoners = "1"
                    End If
                Next
            End If
        End If
        If gsInterviewBewoners = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("Bewoners", WAIT)
        DoTab()

        STR0 = "0"
        If gsInterviewGebruiker <> "1" Then
            If giNrDeskresearchRecords > 0 Then
                For TNAC = 1 To giNrDeskresearchRecords
                    STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                    If STR1 = "2" Then
                        gsInterviewGebruiker = "1"
                    End If
                Next
            End If
        End If
        If gsInterviewGebruiker = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("Gebruikers van het gebouw", WAIT)
        DoTab()

        STR0 = "0"
        If gsInterviewAannemers <> "1" Then
            If giNrDeskresearchRecords > 0 Then
                For TNAC = 1 To giNrDeskresearchRecords
                    STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                    If STR1 = "3" Then
                        gsInterviewAannemers = "1"
                    End If
                Next
            End If
        End If
        If gsInterviewAannemers = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("Aannemers", WAIT)
        DoTab()

        STR0 = "0"
        If gsInterviewTechnischeDienst <> "1" Then
            If giNrDeskresearchRecords > 0 Then
                For TNAC = 1 To giNrDeskresearchRecords
                    STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                    If STR1 = "4" Then
                        gsInterviewTechnischeDienst = "1"
                    End If
                Next
            End If
        End If
        If gsInterviewTechnischeDienst = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("Technische dienst van het gebouw", WAIT)
        DoTab()

        STR0 = "0"
        If gsInterviewOverige <> "1" Then
            If giNrDeskresearchRecords > 0 Then
                For TNAC = 1 To giNrDeskresearchRecords
                    STR1 = GetField(gsDeskresearchRecords(TNAC), 8)
                    If STR1 = "5" Then
                        gsInterviewOverige = "1"
                    End If
                Next
            End If
        End If
        If gsInterviewOverige = "1" Then
            STR0 = "1"
        End If

        SetSymbolWW(STR0, NRSTR, FONTNAAM, P2CHR, P2SIZE)
        DoTab()

        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("Overige", WAIT)
        DoTab()

        LKE("[CharRight 8, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        OUTSTR("+~Kort verslag deskresearch+~", WAIT)
        DoTab()

        ' The first DoTab ends the header row. The second one skips the first cell, so the summary
        ' text starts in column 2 and spans seven merged cells.
        DoTab()
        LKE("[CharRight 7, 1]")
        LKE("[TableMergeCells]")
        LKE("[CharLeft 1]")
        ' GEVONDEN records whether anything has been written yet, so a "~" separator appears only
        ' between parts and never before the first one.
        GEVONDEN = False
        If Trim(gsLocatieOmschrijving) <> "" Then
            OUTSTR(Trim(gsLocatieOmschrijving), WAIT)
            GEVONDEN = True
        End If
        If Trim(gsBouwGeschiedenis) <> "" Then
            If GEVONDEN = True Then OUTSTR("~", WAIT)
            OUTSTR(Trim(gsBouwGeschiedenis), WAIT)
            GEVONDEN = True
        End If
        If Trim(gsToekomstigGebruik) <> "" Then
            If GEVONDEN = True Then OUTSTR("~", WAIT)
            OUTSTR(Trim(Replace(gsToekomstigGebruik, "##", "~")), WAIT)
            GEVONDEN = True
        End If
        If Trim(gsVooronderzoekSamenvatting) <> "" Then
            If GEVONDEN = True Then OUTSTR("~", WAIT)
            OUTSTR(Trim(Replace(gsVooronderzoekSamenvatting, "##", "~")), WAIT)
            GEVONDEN = True
        End If

        ' Text before the first "#" is discarded, and the rest is read as alternating label#value
        ' pairs. For example, "#Roof#sheets#Wall#" gives the label Roof with the value sheets. The
        ' label Wall has an empty value, so it is skipped and the loop ends.
        PRDSTR = gsAanvullendeRubrieken
        If PRDSTR <> "" Then
            Dim TeltjeJAS As Short, JBSTR01 As String, JBSTR02 As String
            TeltjeJAS = InStr(PRDSTR, "#")
            JBSTR02 = ""
            If TeltjeJAS > 0 Then
                PRDSTR = Mid(PRDSTR, TeltjeJAS + 1)
                Do
                    TeltjeJAS = InStr(PRDSTR, "#")
                    If TeltjeJAS > 0 Then
                        JBSTR01 = Left(PRDSTR, TeltjeJAS - 1)
                        PRDSTR = Mid(PRDSTR, TeltjeJAS + 1)
                        TeltjeJAS = InStr(PRDSTR, "#")
                        If TeltjeJAS > 0 Then
                            JBSTR02 = Left(PRDSTR, TeltjeJAS - 1)
                            PRDSTR = Mid(PRDSTR, TeltjeJAS + 1)
                        Else
                            JBSTR02 = PRDSTR
                            PRDSTR = ""
                        End If
                        ' Pairs with an empty value produce no output. In the value, "@@" is
                        ' written as "~".
                        If JBSTR02 <> "" Then
                            If GEVONDEN = True Then OUTSTR("~", WAIT)
                            OUTSTR(Trim(JBSTR01) & ": " & Replace(Trim(JBSTR02), "@@", "~"), WAIT)
                            GEVONDEN = True
                        End If
                        If Trim(PRDSTR) = "" Then Exit Do
                    Else
                        Exit Do
                    End If
                Loop
            End If
        End If
        ' If no summary part was written, a placeholder keeps the merged cell from collapsing.
        If GEVONDEN = False Then
            OUTSTR("~~~~", WAIT)
        End If

        ' KeepWithNext is cleared on the last row only, so the table stays together without being
        ' tied to the text after it.
        PAUSE(PAUSES(44))
        LKE("[TableSelectRow]")
        LKE("[FormatParagraph .KeepWithNext=0]")
        LKE("[TableSelectTable]")
        PAUSE(PAUSES(44))
        ' LineDown leaves the selected table. The cursor then goes to the end of the document in
        ' Normal style, so later output is not formatted as part of the table.
        LKE("[LineDown 1]")
        PAUSE(PAUSES(45))
        LKE("[EndOfDocument]")
        LKE("[Style ""Normal""]")
        OUTSTR("~", WAIT)

    End Sub

End Module
