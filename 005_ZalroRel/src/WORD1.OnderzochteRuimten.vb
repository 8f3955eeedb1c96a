' Builds a table of inspected rooms in a word-processor document by sending bracketed commands
' through LKE, cell text through OUTSTR and cell moves through DoTab. Settings come from the
' RUBRIEK array, and row data comes from module-level room arrays indexed 1 to GiNrRecord1, with
' linked object and sample records reached through gINrRecord2, gsObjectNaam, gsObjectIndex and
' gs14Records. The routine first normalises the options, derives column widths in cm that add up
' exactly to the chosen table width, and counts the rows. It then inserts and formats the table,
' writes a heading row, one row per named room and an optional totals row, and closes the table.
' The heading, data and totals passes read the same column list in the same order and skip the
' same hidden columns, so their cells line up under each heading.
Imports RALVORIA.General
Imports RALVORIA.Asbestos

Partial Module WORD1
    ''' <summary>
    ''' Both parameters are ByRef: the caller gets back the normalised mode name in lsModus and the
    ''' cleaned column list in RUBRIEK(7). RUBRIEK must hold at least indices 2 to 9.
    ''' </summary>
    Public Sub OnderzochteRuimtenTabelWW(ByRef lsModus As String, ByRef RUBRIEK() As String)
        '-------------------------------------------------------------------------------------------------------------
        'met aangepaste formattering
        'Variables ending with TTF are variables for txt output
        '-------------------------------------------------------------------------------------------------------------
        Dim STIJL As String = ""
        ' RUBRIEK slots used: 2 intro text, 3 font size, 4 paragraph spacing, 5 width choice, 6
        ' column options, 7 column order, 8 text for the no-table case or a [TABEL] request, 9
        ' name of a macro run when the table is closed.
        Dim INLEIDING As String = RUBRIEK(2)
        Dim GROOTTEXT As String = RUBRIEK(3)
        Dim kolom0 As String = RUBRIEK(4)
        Dim TABELNA As String = RUBRIEK(5)
        Dim TEKST As String = RUBRIEK(8)
        Dim NA As String = RUBRIEK(9)
        ' True only when RUBRIEK(7) is empty; in that case the column list is rebuilt below into
        ' ascending order.
        Dim bPrintBorder As Boolean

        Dim UP As String
        Dim DOWN As String
        Dim STEP5 As Double
        Dim i1 As Short
        Dim WaarneN As String
        Dim bMaakTabel As Boolean
        Dim GROOTTEXTTTF As Short
        Dim DIKTED As Double
        Dim sRUBRIEK7 As String
        Dim opdracht As String
        Dim i3 As Integer
        Dim i4 As Integer

        '---------------------------------
        Dim W1TTF, W2TTF, W3TTF, W4TTF, W5TTF, W6TTF, W7TTF, W8TTF, W9TTF, W10TTF, W11TTF, W12TTF, W13TTF, W14TTF, W15TTF, W16TTF, W17TTF, W18TTF As String
        ' Actual column widths in cm, each rounded to one decimal. A hidden column keeps 0, and
        ' the remainder step relies on that to skip it.
        Dim w1, w2, w3, w4, w5, w6, w7, w8, w9, w10, w11, w12, w13, w14, w15, w16, w17, w18, w19 As Double
        'WB vaste breedte voor cm
        Dim W1B, W2B, W3B, W4B, W5B, W6B, W7B, W8B, W9B, W10B, W11B, W12B, W13B, W14B, W15B, W16B, W17B, W18B As Short
        ' Sum of the fixed weights of all visible columns; it is the divisor that turns weights
        ' into widths.
        Dim somAfzonderlijk As Double
        Dim j2 As Short
        Dim p1 As Short
        ' Reused for two purposes: first it records whether a table is needed at all, and later,
        ' inside the data pass, whether the current record has a name.
        Dim Check1 As Boolean
        Dim r1 As Short
        Dim r2 As Short
        Dim TAT As Short
        Dim sOmschrijving As String
        Dim opdr As String
        Dim lPosProc As Short
        Dim sProcLine As String
        ' Running totals for columns 15 to 18. They are summed during the data pass and written in
        ' the totals row.
        Dim TotaalW15TTF, TotaalW16TTF, TotaalW17TTF, TotaalW18TTF As Integer
        '----Afstanden
        'Na iedere invoeglijn zit 4.25 of 5 pt ruimte

        lsModus = Trim(UCase(lsModus))

        ' Numeric codes 1 to 4 become mode names, and names given directly are accepted in any
        ' case because of the Trim/UCase above. Only NIETINDIENGELIJKEOMSCHRIJVINGENNAAM changes
        ' behaviour in this routine.
        If lsModus = "1" Then
            lsModus = "GEEN"
        ElseIf lsModus = "2" Then
            lsModus = "MEERVERMOED"
        ElseIf lsModus = "3" Then
            lsModus = "ALLES"
        ElseIf lsModus = "4" Then
            lsModus = "NIETINDIENGELIJKEOMSCHRIJVINGENNAAM"
        End If

        ' Any other text, such as '5' or 'x', becomes the empty mode, which follows the ordinary
        ' path.
        If lsModus <> "GEEN" And lsModus <> "NIETINDIENGELIJKEOMSCHRIJVINGENNAAM" And lsModus <> "MEERVERMOED" And lsModus <> "ALLES" Then lsModus = ""

        ' Font size falls back to 8 points when the text is blank, non-numeric (Val gives 0) or
        ' outside 6 to 12.
        If GROOTTEXT = "" Then GROOTTEXTTTF = 8 : GoTo 100
        If Val(GROOTTEXT) < 6 Or Val(GROOTTEXT) > 12 Then
            GROOTTEXTTTF = 8
            GoTo 100
        End If
        ' Assigning Val's Double to a Short rounds any fraction, so '10.5' becomes 10 under
        ' banker's rounding.
        GROOTTEXTTTF = Val(GROOTTEXT)
100:
        ' Spacing before and after each cell falls back to 4 pt when kolom0 is blank or outside 0
        ' to 15. Non-numeric text passes the range check because Val returns 0, which gives 0 pt.
        If Trim(kolom0) = "" Then
            UP = "4"
            DOWN = "4"
            GoTo TT
        End If
        If Val(kolom0) < 0 Or Val(kolom0) > 15 Then
            UP = "4"
            DOWN = "4"
            GoTo TT
        End If

        ' Str puts a leading space before non-negative numbers, so Trim is needed. Str always
        ' writes a period, so '3.5' stays '3.5'. UP and DOWN always get the same value.
        UP = Trim(Str(Val(kolom0)))
        DOWN = Trim(Str(Val(kolom0)))
TT:

        ' Total table width in cm is 25 when TABELNA is '1' and 16.3 otherwise. The column widths
        ' below are scaled so that they add up to exactly this value.
        If TABELNA = "1" Then
            DIKTED = 25
        Else
            DIKTED = 16.3
        End If

        ' Normalises the column-order list to the form 'a|b|c|': '#' separators become pipes, runs
        ' of pipes collapse, a leading pipe is dropped and a trailing one is added. Example:
        ' '#3#1##2' becomes '|3|1||2', then '|3|1|2', and finally '3|1|2|'.
        If RUBRIEK(7) <> "" Then
            bPrintBorder = False
            RUBRIEK(7) = Replace(RUBRIEK(7), "#", "|")
            ' Replace works left to right without rescanning, so '|||' only shrinks to '||' in one
            ' pass. The loop therefore repeats until no '||' remains.
            Do
                RUBRIEK(7) = Replace(RUBRIEK(7), "||", "|")
                If InStr(RUBRIEK(7), "||") = 0 Then Exit Do
            Loop
            If Left(RUBRIEK(7), 1) = "|" Then RUBRIEK(7) = Mid(RUBRIEK(7), 2)
            If Right(RUBRIEK(7), 1) <> "|" Then RUBRIEK(7) = RUBRIEK(7) & "|"
        Else
            bPrintBorder = True
        End If
        ' sRUBRIEK7 is the working copy that GetField reads in the three column passes.
        sRUBRIEK7 = RUBRIEK(7)

        ' The third argument is '1' for columns 1 to 12 and '0' for columns 13 to 18. Only a
        ' result equal to '1' makes a column visible in every later check.
        W1TTF = SetOptionToShowExt(RUBRIEK(6), 1, "1", sRUBRIEK7)
        W2TTF = SetOptionToShowExt(RUBRIEK(6), 2, "1", sRUBRIEK7)
        W3TTF = SetOptionToShowExt(RUBRIEK(6), 3, "1", sRUBRIEK7)
        W4TTF = SetOptionToShowExt(RUBRIEK(6), 4, "1", sRUBRIEK7)
        W5TTF = SetOptionToShowExt(RUBRIEK(6), 5, "1", sRUBRIEK7)
        W6TTF = SetOptionToShowExt(RUBRIEK(6), 6, "1", sRUBRIEK7)
        W7TTF = SetOptionToShowExt(RUBRIEK(6), 7, "1", sRUBRIEK7)
        W8TTF = SetOptionToShowExt(RUBRIEK(6), 8, "1", sRUBRIEK7)
        W9TTF = SetOptionToShowExt(RUBRIEK(6), 9, "1", sRUBRIEK7)
        W10TTF = SetOptionToShowExt(RUBRIEK(6), 10, "1", sRUBRIEK7)
        W11TTF = SetOptionToShowExt(RUBRIEK(6), 11, "1", sRUBRIEK7)
        W12TTF = SetOptionToShowExt(RUBRIEK(6), 12, "1", sRUBRIEK7)
        W13TTF = SetOptionToShowExt(RUBRIEK(6), 13, "0", sRUBRIEK7)
        W14TTF = SetOptionToShowExt(RUBRIEK(6), 14, "0", sRUBRIEK7)
        W15TTF = SetOptionToShowExt(RUBRIEK(6), 15, "0", sRUBRIEK7)
        W16TTF = SetOptionToShowExt(RUBRIEK(6), 16, "0", sRUBRIEK7)
        W17TTF = SetOptionToShowExt(RUBRIEK(6), 17, "0", sRUBRIEK7)
        W18TTF = SetOptionToShowExt(RUBRIEK(6), 18, "0", sRUBRIEK7)

        ' With no list supplied, sRUBRIEK7 is rebuilt to keep only the numbers 1 to 13 that occur
        ' in it, each once, in ascending order. Columns 14 to 18 never appear in the rebuilt list,
        ' so they get no cell in any pass. The added leading pipe lets the first entry match
        ' '|n|': for example, '3|1|14|' becomes '|3|1|14|' and then '1|3|'.
        If bPrintBorder Then
            'klappen
            Dim ss As String = ""
            sRUBRIEK7 = "|" & sRUBRIEK7
            If InStr(sRUBRIEK7, "|1|") > 0 Then ss = ss & "1|"
            If InStr(sRUBRIEK7, "|2|") > 0 Then ss = ss & "2|"
            If InStr(sRUBRIEK7, "|3|") > 0 Then ss = ss & "3|"
            If InStr(sRUBRIEK7, "|4|") > 0 Then ss = ss & "4|"
            If InStr(sRUBRIEK7, "|5|") > 0 Then ss = ss & "5|"
            If InStr(sRUBRIEK7, "|6|") > 0 Then ss = ss & "6|"
            If InStr(sRUBRIEK7, "|7|") > 0 Then ss = ss & "7|"
            If InStr(sRUBRIEK7, "|8|") > 0 Then ss = ss & "8|"
            If InStr(sRUBRIEK7, "|9|") > 0 Then ss = ss & "9|"
            If InStr(sRUBRIEK7, "|10|") > 0 Then ss = ss & "10|"
            If InStr(sRUBRIEK7, "|11|") > 0 Then ss = ss & "11|"
            If InStr(sRUBRIEK7, "|12|") > 0 Then ss = ss & "12|"
            If InStr(sRUBRIEK7, "|13|") > 0 Then ss = ss & "13|"
            sRUBRIEK7 = ss
        End If

        '******************************************************
        '1. SPECIFICATIES VAN DE TE DRUKKEN TABEL VASTLEGGEN
        '******************************************************

        'Up = zenna, down = zvoora

        '1 De Kolom BREEDTESPEC
        'Aantal te drukken tekens bepalen per te drukken kolom
        W1B = 2 : W2B = 3 : W3B = 3 : W4B = 2 : W5B = 2 : W6B = 1 : W7B = 1
        ' These are fixed relative weights per column. A visible column's share of the table width
        ' is its weight divided by the sum of the visible weights.
        W8B = 3 : W9B = 3 : W10B = 1 : W11B = 3
        W12B = 4 : W13B = 4 : W14B = 1 : W15B = 3 : W16B = 3 : W17B = 3 : W18B = 3

        '1.2 Bepalen aantal te drukken tekens

        somAfzonderlijk = 0
        ' If no column is visible the sum stays 0. No division by it happens, because each width
        ' below is guarded by the same visibility flag.
        If W1TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W1B
        If W2TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W2B
        If W3TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W3B
        If W4TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W4B
        If W5TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W5B
        If W6TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W6B
        If W7TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W7B
        If W8TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W8B
        If W9TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W9B
        If W10TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W10B
        If W11TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W11B
        If W12TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W12B
        If W13TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W13B
        If W14TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W14B
        If W15TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W15B
        If W16TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W16B
        If W17TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W17B
        If W18TTF = "1" Then somAfzonderlijk = somAfzonderlijk + W18B

        '1.2 De Kolom BREEDTEACT, actuele breedte

        w1 = 0 : w2 = 0 : w3 = 0 : w4 = 0 : w5 = 0 : w6 = 0 : w7 = 0 : w8 = 0
        w9 = 0 : w10 = 0 : w11 = 0 : w12 = 0 : w13 = 0 : w14 = 0
        w15 = 0 : w16 = 0 : w17 = 0 : w18 = 0

        ' Each visible width is DIKTED / sum * weight, rounded to one decimal by Format and
        ' converted back to Double. Example: width 25 with columns 1, 2, 3, 4 and 6 visible gives
        ' a sum of 2+3+3+2+1 = 11 and widths 4.5, 6.8, 6.8, 4.5 and 2.3, totalling 24.9.
        If W1TTF = "1" Then w1 = Format((DIKTED / somAfzonderlijk) * W1B, "0.0")
        If W2TTF = "1" Then w2 = Format((DIKTED / somAfzonderlijk) * W2B, "0.0")
        If W3TTF = "1" Then w3 = Format((DIKTED / somAfzonderlijk) * W3B, "0.0")
        If W4TTF = "1" Then w4 = Format((DIKTED / somAfzonderlijk) * W4B, "0.0")
        If W5TTF = "1" Then w5 = Format((DIKTED / somAfzonderlijk) * W5B, "0.0")
        If W6TTF = "1" Then w6 = Format((DIKTED / somAfzonderlijk) * W6B, "0.0")
        If W7TTF = "1" Then w7 = Format((DIKTED / somAfzonderlijk) * W7B, "0.0")
        If W8TTF = "1" Then w8 = Format((DIKTED / somAfzonderlijk) * W8B, "0.0")
        If W9TTF = "1" Then w9 = Format((DIKTED / somAfzonderlijk) * W9B, "0.0")
        If W10TTF = "1" Then w10 = Format((DIKTED / somAfzonderlijk) * W10B, "0.0")
        If W11TTF = "1" Then w11 = Format((DIKTED / somAfzonderlijk) * W11B, "0.0")
        If W12TTF = "1" Then w12 = Format((DIKTED / somAfzonderlijk) * W12B, "0.0")
        If W13TTF = "1" Then w13 = Format((DIKTED / somAfzonderlijk) * W13B, "0.0")
        If W14TTF = "1" Then w14 = Format((DIKTED / somAfzonderlijk) * W14B, "0.0")
        If W15TTF = "1" Then w15 = Format((DIKTED / somAfzonderlijk) * W15B, "0.0")
        If W16TTF = "1" Then w16 = Format((DIKTED / somAfzonderlijk) * W16B, "0.0")
        If W17TTF = "1" Then w17 = Format((DIKTED / somAfzonderlijk) * W17B, "0.0")
        If W18TTF = "1" Then w18 = Format((DIKTED / somAfzonderlijk) * W18B, "0.0")

        'This to ensure that total amount cm is excatly dikted

        STEP5 = w1 + w2 + w3 + w4 + w5 + w6 + w7 + w8 + w9 + w10 + w11 + w12 + w13 + w14 + w15 + w16 + w17 + w18
        STEP5 = Format(DIKTED - STEP5, "0.0")

        ' The whole remainder, positive or negative, goes to the first visible column in the order
        ' w1 to w18 (a hidden column is 0). STEP5 is then cleared so no later column changes. The
        ' order is by column number, not by display order. In the example w1 becomes 4.6 and the
        ' widths add up to exactly 25.
        If STEP5 <> 0 Then
            If STEP5 <> 0 And w1 > 0 Then
                w1 = w1 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w2 > 0 Then
                w2 = w2 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w3 > 0 Then
                w3 = w3 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w4 > 0 Then
                w4 = w4 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w5 > 0 Then
                w5 = w5 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w6 > 0 Then
                w6 = w6 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w7 > 0 Then
                w7 = w7 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w8 > 0 Then
                w8 = w8 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w9 > 0 Then
                w9 = w9 + STEP5
                STEP5 = 0
            End If
            If STEP5 > 0 And w19 > 0 Then
                w2 = w2 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w10 > 0 Then
                w10 = w10 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w11 > 0 Then
                w11 = w11 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w12 > 0 Then
                w12 = w12 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w13 > 0 Then
                w13 = w13 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w14 > 0 Then
                w14 = w14 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w15 > 0 Then
                w15 = w15 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w16 > 0 Then
                w16 = w16 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w17 > 0 Then
                w17 = w17 + STEP5
                STEP5 = 0
            End If
            If STEP5 <> 0 And w18 > 0 Then
                w18 = w18 + STEP5
                STEP5 = 0
            End If

        End If

        '1.3 Aantal rijen bepalen
        'Lengte per record nagaan en de tabel in actuele grootte opbouwen

        p1 = 0 : Check1 = False
        ' p1 counts rooms with a non-empty name. Rooms with an empty name get no row, neither here
        ' nor in the data pass.
        For r1 = 1 To GiNrRecord1
            If gsRuimteNaam(r1) <> "" Then Check1 = True : p1 = p1 + 1
        Next
        ' In this mode a table is only made when at least one record's name differs from its
        ' description after trimming and ignoring case, so 'Hall' and ' hall ' count as equal. All
        ' records are compared, including those with an empty name, so an empty name next to a
        ' non-empty description also counts as a difference.
        If Check1 = True AndAlso lsModus = "NIETINDIENGELIJKEOMSCHRIJVINGENNAAM" Then
            Check1 = False
            For r1 = 1 To GiNrRecord1
                If gsRuimteNaam(r1).ToLower().Trim() <> gsRuimteOmschrijving(r1).ToLower().Trim() Then Check1 = True
            Next
        End If

        ' A table is built when rooms qualify, or on request when TEKST starts with '[TABEL]' in
        ' any case. If it was requested and there is nothing to list, the text after the tag
        ' replaces the intro, TEKST becomes the marker 'XSETX' that is checked near the end, and
        ' p1 is set to 1.
        If Check1 = True Or (Check1 = False And Left(UCase(TEKST), 7) = "[TABEL]") Then
            If Not Check1 And Left(UCase(TEKST), 7) = "[TABEL]" Then
                If Len(TEKST) > 7 Then INLEIDING = Mid(TEKST, 8)
                TEKST = "XSETX"
                p1 = 1
            End If
            ' One more row is added for the headings: three named rooms give p1 = 4, and the
            ' requested empty table gets 2 rows. If the count passes 100, the table is inserted
            ' with only 3 rows.
            p1 = p1 + 1
            If p1 > 100 Then p1 = 3

            ' Column count for the inserted table. It counts every visible column, whether or not
            ' that column appears in sRUBRIEK7.
            TAT = 0 : 'nummer aanwezigheid
            If W1TTF = "1" Then TAT = TAT + 1
            If W2TTF = "1" Then TAT = TAT + 1
            If W3TTF = "1" Then TAT = TAT + 1
            If W4TTF = "1" Then TAT = TAT + 1
            If W5TTF = "1" Then TAT = TAT + 1
            If W6TTF = "1" Then TAT = TAT + 1
            If W7TTF = "1" Then TAT = TAT + 1
            If W8TTF = "1" Then TAT = TAT + 1
            If W9TTF = "1" Then TAT = TAT + 1
            If W10TTF = "1" Then TAT = TAT + 1
            If W11TTF = "1" Then TAT = TAT + 1
            If W12TTF = "1" Then TAT = TAT + 1
            If W13TTF = "1" Then TAT = TAT + 1
            If W14TTF = "1" Then TAT = TAT + 1
            If W15TTF = "1" Then TAT = TAT + 1
            If W16TTF = "1" Then TAT = TAT + 1
            If W17TTF = "1" Then TAT = TAT + 1
            If W18TTF = "1" Then TAT = TAT + 1


            '1.4 De intro inzetten

            If Trim(INLEIDING) <> "" Then PlaatsInleidingNietvantoepassingZinWW(INLEIDING, "", WAIT)

            '2. DE TABEL OPMAKEN
            '2.1 Algemene tafel formattering

            LKE("[TableInsertTable .NumColumns=" & Str(TAT) & ", .NumRows=" & Str(p1) & "]")
            ' Whole-table formatting: font size, UP/DOWN spacing with single line spacing, no row
            ' split across pages, normal weight, and KeepWithNext on every row to hold the rows
            ' together. The last row is switched back to KeepWithNext=0 at the end.
            LKE("[TableSelectTable]") : 'Tabel als geheel selecteren
            LKE("[FormatFont .Points=""" & Str(GROOTTEXTTTF) & """]")
            LKE("[FormatParagraph .Before=""" & UP & " pt"", .After=""" & DOWN & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
            LKE("[TableRowHeight .AllowRowSplit = 0]")
            LKE("[Bold 0]")
            LKE("[FormatParagraph .KeepWithNext=1]") 'rijen bij elkaar houden
            OUTSTR("%{HOME}", WAIT) : 'cursor ne in eerste cell zetten

            'Tabel vet maken en top- en bottomlijn opmaken

            LKE("[TableSelectRow]") : 'Eerste rij selecteren
            LKE("[Bold 1]")
            If NA = "" Then
                LKE("[BorderTop 1]") : 'EERTE RIJ OPMAKEN
                LKE("[BorderBottom 1]") : 'EERTE RIJ OPMAKEN
            End If

            'Kolomwijdten opzetten

            LKE("[TableHeadings]") : 'TITELS OPMAKEN

            OUTSTR("%{HOME}", WAIT) : 'cursor ne in eerste cell zetten

            '2.3 De KOLOMMEN OPZETTEN
            '3.3.1 De breedte
            '3.3.2 De eerste rij ; de titels

            'DE KOLOM *******************************************
            i1 = 0 : bMaakTabel = True
201:            i1 = i1 + 1

            ' Heading pass: reads sRUBRIEK7 entry by entry with GetField until an empty field
            ' jumps to label 702. A column gets a cell only when it is both listed and visible, so
            ' the list fixes the left-to-right order, and a number listed twice gets two cells.
            WaarneN = GetField(sRUBRIEK7, CStr(i1))
            If WaarneN = "" Then GoTo 702

            Select Case WaarneN

                ' bMaakTabel marks the first heading written. The cursor is already in the first
                ' cell, so DoTab runs only before the second and later headings. Each heading also
                ' sets its column's width; STIJL is empty, so SpaceBetweenCols is passed as an
                ' empty value.
                Case "1"
                    If W1TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        ' The Double width is joined as text using the current culture's decimal
                        ' separator, for example '4.6 cm'.
                        LKE("[TableColumnWidth .ColumnWidth=""" & w1 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(750), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "2"
                    'KOLOM TWEEDE
                    If W2TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w2 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(751), WAIT) : 'TITELS OPMAKEN
                    End If

                ' Heading texts come from VERTAAL.TEKST, and the numbers do not follow column
                ' order: column 3 uses 761, columns 4 to 12 use 752 to 760, column 13 uses 762 and
                ' columns 15 to 18 use 1321 to 1324.
                Case "3"
                    If W3TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w3 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(761), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "4"
                    If W4TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w4 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(752), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "5"
                    If W5TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w5 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(753), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "6"
                    If W6TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w6 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(754), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "7"
                    If W7TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w7 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(755), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "8"
                    If W8TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w8 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(756), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "9"
                    If W9TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w9 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(757), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "10"
                    If W10TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w10 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(758), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "11"
                    If W11TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w11 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(759), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "12"
                    If W12TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w12 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(760), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "13"
                    If W13TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w13 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(762), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "14"
                    If W14TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w14 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(763), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "15"
                    If W15TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w15 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(1321), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "16"
                    If W16TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w16 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(1322), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "17"
                    If W17TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w17 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(1323), WAIT) : 'TITELS OPMAKEN
                    End If

                Case "18"
                    If W18TTF = "1" Then
                        If Not bMaakTabel Then DoTab()
                        bMaakTabel = False
                        LKE("[TableColumnWidth .ColumnWidth=""" & w18 & " cm"", .SpaceBetweenCols=""" & STIJL & """]")
                        OUTSTR(VERTAAL.TEKST(1324), WAIT) : 'TITELS OPMAKEN
                    End If

            End Select
            ' Jumps back to label 201 for the next list entry; only an empty GetField result
            ' leaves the loop.
            GoTo 201

702:            'EINDE KOLOM*******************

            'Tabel opmaken
            '***************************

            TotaalW15TTF = 0
            ' The totals are reset before the data pass so that only the cells written below add
            ' to them.
            TotaalW16TTF = 0
            TotaalW17TTF = 0
            TotaalW18TTF = 0

            'Per rij uitschrijven
            For r1 = 1 To GiNrRecord1  'aanpak per velden

                j2 = 0
                Check1 = False
                ' Data pass: each record with a non-empty name writes one row, in the same list
                ' order as the headings. Every cell here, including the first cell of a row, is
                ' preceded by DoTab, unlike the heading pass, where only the very first cell
                ' skipped it.
                If gsRuimteNaam(r1) <> "" Then Check1 = True 'Hele rij verdwijnt onmiddellijk
                If Check1 = True Then  'Per Record

                    ' i1 restarts for every record so that each row reads the column list from its
                    ' start.
                    i1 = 0
                    Do
                        i1 = i1 + 1
                        WaarneN = GetField(sRUBRIEK7, CStr(i1))
                        If WaarneN = "" Then Exit Do

                        'DE KOLOM *******************************************

                        Select Case WaarneN

                            Case "1"
                                If W1TTF = "1" Then
                                    'Record1
                                    DoTab()
                                    OUTSTR(gsRuimteNaam(r1), WAIT)
                                End If

                            Case "2"
                                If W2TTF = "1" Then 'KOLOM r1
                                    DoTab()
                                    OUTSTR(gsRuimteOmschrijving(r1), WAIT)
                                End If

                            Case "3"
                                If W3TTF = "1" Then 'KOLOM3
                                    DoTab()
                                    'Rubriek 2
                                    opdracht = "|"
                                    If gINrRecord2(r1) > 0 Then
                                        For r2 = 1 To gINrRecord2(r1)
                                            If Trim(gsObjectNaam(r1, r2)) <> "" Then opdracht &= Trim(gsObjectNaam(r1, r2)) & "|"
                                        Next
                                    End If
                                    ' A lone '|' means no object had a non-blank name, so the cell
                                    ' is left empty.
                                    If opdracht = "|" Then opdracht = ""
                                    If opdracht <> "" Then
                                        opdracht = Mid(opdracht, 2)
                                        If Right(opdracht, 1) = "|" Then opdracht = Left(opdracht, Len(opdracht) - 1)
                                        ' Only the last separator becomes ' en '; all earlier ones
                                        ' become ', ' on the next line.
                                        If InStr(opdracht, "|") > 0 Then opdracht = Left(opdracht, InStrRev(opdracht, "|") - 1) & " en " & Mid(opdracht, InStrRev(opdracht, "|") + 1)
                                        opdracht = Replace(opdracht, "|", ", ")
                                    End If
                                    OUTSTR(opdracht, WAIT)
                                End If

                            Case "4"
                                If W4TTF = "1" Then 'INSPECTEUR
                                    DoTab()
                                    OUTSTR(gsRuimteNaamInspecteur(r1), WAIT)
                                End If

                            Case "5"
                                If W5TTF = "1" Then
                                    DoTab()
                                    OUTSTR(gsRuimteDatumInspectie(r1), WAIT)
                                End If

                            Case "6"
                                If W6TTF = "1" Then
                                    DoTab()
                                    OUTSTR(gsRuimteAfmeting(r1), WAIT)
                                End If

                            Case "7"
                                If W7TTF = "1" Then
                                    DoTab()
                                    OUTSTR(gsRuimteAantalruimtes(r1), WAIT)
                                End If

                            Case "8"
                                If W8TTF = "1" Then
                                    DoTab()
                                    ' '##' markers in the stored text become '+~', the same
                                    ' sequence column 12 produces for its line breaks.
                                    OUTSTR(Replace(gsRuimteVermoedenAanwezigheidAsbest(r1), "##", "+~"), WAIT)
                                End If

                            Case "9"
                                If W9TTF = "1" Then
                                    DoTab()
                                    OUTSTR(Replace(gsRuimteBijzondereOmstandigheden(r1), "##", "+~"), WAIT)
                                End If

                            Case "10"
                                If W10TTF = "1" Then
                                    DoTab()
                                    ' The photo numbers are looked up through the room's index,
                                    ' not through its position r1.
                                    opdracht = GetFotoNummersRuimte(gsRuimteIndex(r1))
                                    OUTSTR(opdracht, WAIT)
                                End If

                            Case "11"
                                If W11TTF = "1" Then
                                    DoTab()
                                    OUTSTR(Replace(gsRuimteOpmerkingen(r1), "##", "+~"), WAIT)
                                End If

                            Case "12"
                                If W12TTF = "1" Then
                                    DoTab()
                                    opdracht = ""
                                    ' STDCONC is read at r1 + 1, and its value plus 1 indexes
                                    ' STDCONCPARA. A negative entry means this room has no
                                    ' standard conclusion text, but CONCLOC can still fill the
                                    ' cell.
                                    If STDCONC(r1 + 1) >= 0 Then
                                        sOmschrijving = STDCONCPARA(STDCONC(r1 + 1) + 1)
                                        If sOmschrijving <> "" Then
                                            ' The first loop turns each '+~' pair into a new line
                                            ' and keeps the text before and after it, repeating
                                            ' until no pair is left.
                                            Do
                                                lPosProc = InStr(1, sOmschrijving, "+~")
                                                If lPosProc < 1 Then Exit Do
                                                sProcLine = ""
                                                If lPosProc > 1 Then sProcLine = sProcLine & Left(sOmschrijving, lPosProc - 1)
                                                sProcLine = sProcLine & vbNewLine
                                                If lPosProc < Len(sOmschrijving) - 1 Then sProcLine = sProcLine & Mid(sOmschrijving, lPosProc + 2)
                                                sOmschrijving = sProcLine
                                            Loop
                                            ' The second loop runs after all pairs are gone, so
                                            ' every '~' it finds stands alone; each one becomes
                                            ' two new lines, leaving a blank line.
                                            Do
                                                lPosProc = InStr(1, sOmschrijving, "~")
                                                If lPosProc < 1 Then Exit Do
                                                sProcLine = ""
                                                If lPosProc > 1 Then sProcLine = sProcLine & Left(sOmschrijving, lPosProc - 1)
                                                sProcLine = sProcLine & vbNewLine & vbNewLine
                                                If lPosProc < Len(sOmschrijving) Then sProcLine = sProcLine & Mid(sOmschrijving, lPosProc + 1)
                                                sOmschrijving = sProcLine
                                            Loop
                                        End If
                                        If sOmschrijving <> "" Then opdracht &= sOmschrijving
                                    End If

                                    ' A non-blank location text is appended on its own line after
                                    ' the conclusion text.
                                    If Trim(CONCLOC(r1 + 1)) <> "" Then
                                        If opdracht <> "" Then opdracht = opdracht & vbNewLine
                                        opdracht = opdracht & CONCLOC(r1 + 1)
                                    End If

                                    ' All new lines become '+~' again, so an original '+~' comes
                                    ' back unchanged and a lone '~' ends as '+~+~'. Example:
                                    ' 'a+~b~c' with location 'L' is written as 'a+~b+~+~c+~L'.
                                    OUTSTR(Replace(opdracht, vbNewLine, "+~"), WAIT)
                                End If

                            Case "13"
                                If W13TTF = "1" Then
                                    DoTab()
                                    OUTSTR(Replace(gsRuimteVisueleWaarnemingen(r1), "##", "+~"), WAIT)
                                End If

                            Case "14"
                                If W14TTF = "1" Then
                                    DoTab()
                                    OUTSTR(gsRuimteVisueleWaarnemingenPotRisico(r1), WAIT)
                                End If

                            Case "15"
                                If W15TTF = "1" Then
                                    DoTab()
                                    ' The cell shows the raw text. Only text that CInt accepts
                                    ' adds to the total; an empty or non-numeric value throws, and
                                    ' the empty Catch skips it without changing the total.
                                    OUTSTR(gsRuimteMonstersMinLucht(r1), WAIT)
                                    'Tellen voor totaal
                                    Try
                                        TotaalW15TTF = TotaalW15TTF + CInt(gsRuimteMonstersMinLucht(r1))
                                    Catch ex As Exception
                                    End Try
                                End If

                            Case "16"
                                If W16TTF = "1" Then
                                    DoTab()
                                    OUTSTR(gsRuimteMonstersMinKleef(r1), WAIT)
                                    'Tellen voor totaal
                                    Try
                                        TotaalW16TTF = TotaalW16TTF + CInt(gsRuimteMonstersMinKleef(r1))
                                    Catch ex As Exception
                                    End Try
                                End If

                            Case "17"
                                If W17TTF = "1" Then
                                    DoTab()
                                    opdracht = ""
                                    ' Counts, over all objects of this room, the gs14Records
                                    ' entries whose field 2 equals the object's trimmed index and
                                    ' whose field 3 is '2'. Every record is scanned once per
                                    ' object, so an index shared by two objects is counted twice.
                                    Dim TAT3 As Integer = 0 'Tellen voor totaal
                                    If gINrRecord2(r1) > 0 Then
                                        For r2 = 1 To gINrRecord2(r1)
                                            Dim sIndex As String = Trim(gsObjectIndex(r1, r2))
                                            If giNr14Records > 0 Then
                                                For i3 = 1 To giNr14Records
                                                    opdr = gs14Records(i3)
                                                    If GetField(opdr, CStr(2)) = sIndex Then
                                                        If GetField(opdr, CStr(3)) = "2" Then TAT3 = TAT3 + 1
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    OUTSTR(TAT3.ToString, WAIT)

                                    ' The per-room count written in the cell is also added to the
                                    ' column total.
                                    TotaalW17TTF = TotaalW17TTF + TAT3
                                End If

                            Case "18"
                                If W18TTF = "1" Then
                                    'Rubriek 2
                                    DoTab()
                                    opdracht = ""
                                    ' Same count as column 17, but for entries whose field 3 is
                                    ' '3'.
                                    Dim TAT4 As Integer = 0
                                    If gINrRecord2(r1) > 0 Then
                                        For r2 = 1 To gINrRecord2(r1)
                                            Dim sIndex As String = Trim(gsObjectIndex(r1, r2))
                                            If giNr14Records > 0 Then
                                                For i4 = 1 To giNr14Records
                                                    opdr = gs14Records(i4)
                                                    If GetField(opdr, CStr(2)) = sIndex Then
                                                        If GetField(opdr, CStr(3)) = "3" Then
                                                            TAT4 = TAT4 + 1
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    OUTSTR(TAT4.ToString, WAIT)

                                    TotaalW18TTF = TotaalW18TTF + TAT4
                                End If

                        End Select
                    Loop

                End If

            Next

            ' Totals row: written only for a table that lists data (not the XSETX placeholder) and
            ' only when at least one of columns 15 to 18 is visible. It walks the same list so the
            ' cells line up: total columns get their sum, and every other visible column gets an
            ' empty cell.
            If TEKST <> "XSETX" Then
                If W15TTF = "1" Or W16TTF = "1" Or W17TTF = "1" Or W18TTF = "1" Then
                    'Mss niet totaal invullen
                    'Eerst nakijken of zin vv 1 en 2are verschijnen. Enkel als ze verschijnen, wordt de zin bijgedrukt
                    i1 = 0
                    ' The bold label VERTAAL.TEKST(1325) is written once, into the first non-total
                    ' cell reached in list order, right after DoTab moves into it. For the list
                    ' '15|1|16|', the total of column 15 comes first and the label lands in column
                    ' 1's cell. If only total columns are listed, no label appears.
                    Dim bTitelTotaal As Boolean = True
                    Do
                        i1 = i1 + 1
                        WaarneN = GetField(sRUBRIEK7, CStr(i1))
                        If WaarneN = "" Then Exit Do

                        ' Declared inside the loop, so it starts False for each entry; it becomes
                        ' True only when the cell just entered is not a total column and can take
                        ' the label.
                        Dim W54 As Boolean = False

                        'DE KOLOM *******************************************

                        Select Case WaarneN

                            Case "1"
                                If W1TTF = "1" Then
                                    'Record1
                                    DoTab()
                                    W54 = True
                                End If

                            Case "2"
                                If W2TTF = "1" Then 'KOLOM r1
                                    DoTab()
                                    W54 = True
                                End If

                            Case "3"
                                If W3TTF = "1" Then 'KOLOM3
                                    'Rubriek 2
                                    DoTab()
                                    W54 = True
                                End If

                            Case "4"
                                If W4TTF = "1" Then 'INSPECTEUR
                                    DoTab()
                                    W54 = True
                                End If

                            Case "5"
                                If W5TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "6"
                                If W6TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "7"
                                If W7TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "8"
                                If W8TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "9"
                                If W9TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "10"
                                If W10TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "11"
                                If W11TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "12"
                                If W12TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "13"
                                If W13TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "14"
                                If W14TTF = "1" Then
                                    DoTab()
                                    W54 = True
                                End If

                            Case "15"
                                If W15TTF = "1" Then
                                    DoTab()
                                    'DEZE ZET ZE REEDS IN DE TABEL
                                    OUTSTR(TotaalW15TTF.ToString, WAIT)
                                End If

                            Case "16"
                                If W16TTF = "1" Then
                                    DoTab()
                                    'DEZE ZET ZE REEDS IN DE TABEL
                                    OUTSTR(TotaalW16TTF.ToString, WAIT)
                                End If

                            Case "17"
                                If W17TTF = "1" Then
                                    DoTab()
                                    'DEZE ZET ZE REEDS IN DE TABEL
                                    OUTSTR(TotaalW17TTF.ToString, WAIT)
                                End If

                            Case "18"
                                If W18TTF = "1" Then
                                    DoTab()
                                    'DEZE ZET ZE REEDS IN DE TABEL
                                    OUTSTR(TotaalW18TTF.ToString, WAIT)
                                End If

                        End Select

                        If W54 AndAlso bTitelTotaal Then
                            LKE("[Bold 1]")

                            OUTSTR(VERTAAL.TEKST(1325), WAIT)

                            LKE("[Bold 0]")
                            bTitelTotaal = False
                        End If
                    Loop
                End If
            End If
            '***************************************************************************************
            '        Extra rij : Totaal
            '***************************************************************************************

            If TEKST = "XSETX" Then
                ' Placeholder case: a single DoTab into the row after the headings, followed by
                ' the text VERTAAL.TEKST(436). The totals row was skipped above.
                DoTab()
                OUTSTR(VERTAAL.TEKST(436), WAIT)
            End If

            ' The cursor is in the last written row. Switching KeepWithNext off there leaves the
            ' rows held together without tying the table to the text that follows.
            LKE("[TableSelectRow]") : LKE("[FormatParagraph .KeepWithNext=0]") : 'rijen bij elkaar houden

            'Tabel sluiten
            If NA = "" Then
                ' Without NA the last row gets a bottom border. With NA, the macro of that name is
                ' run instead and no border is set here.
                LKE("[TableSelectRow]") : LKE("[BorderBottom 1]")
            End If
            If NA <> "" Then LKE("[ToolsMacro .Name=""" & NA & """, .Run]")

            ' After a wait taken from PAUSES(33), the cursor moves down out of the table, waits
            ' PAUSES(34), goes to the end of the document and resets the style to Normal for later
            ' output.
            PAUSE(PAUSES(33))

            LKE("[LineDown 1]")
            PAUSE(PAUSES(34))
            LKE("[EndOfDocument]")
            LKE("[Style ""Normal""]")
            ' The document is saved when option giTusOpslaan(11) is 1, or when there are more than
            ' 50 records. That count covers all records, including those without a name.
            If giTusOpslaan(11) = 1 Or GiNrRecord1 > 50 Then
                LKE("[FileSave]")
            End If

        Else
            ' No table is made here. In the name-versus-description mode nothing is written at
            ' all. Otherwise TEKST is written followed by '~', unless it is blank or exactly 'X'
            ' after trimming.
            If lsModus = "NIETINDIENGELIJKEOMSCHRIJVINGENNAAM" Then
            Else
                If Trim(TEKST) <> "X" Then
                    If Trim(TEKST) <> "" Then OUTSTR(Trim(TEKST), WAIT) : OUTSTR("~", WAIT)

                End If
            End If
        End If


    End Sub

End Module
