' Writes a check table of yes/no answers into the open word-processing document, using a settings
' array and answers held in module-level globals and two-level record arrays. A first pass over
' items 1 to 26 works out each item's answer. For some items it also works out a follow-up grade
' and a remark, either straight from a global or by scanning every record. A second pass walks a
' #-separated row list, either the caller's or a default for the chosen layout, and fills one
' table row per token, using LKE for bracketed editor commands, OUTSTR for typed text and
' SetSymbolWW for the answer symbols. The answer pass must finish before any row is written, and
' the row list is counted before the table is inserted so the row count matches what the second
' pass writes.
Option Strict Off
Option Explicit On

Imports RALVORIA.Asbestos

Partial Module WORD1
	''' <summary>
	''' Reads only RUBRIEK(2) to RUBRIEK(11), so the array must reach index 11 or the first
	''' out-of-range read throws; nothing is written back to it despite ByRef. Index 2 picks layout
	''' 1 (four columns) or 2 (five columns, with a follow-up grade column). Index 3 is an optional
	''' heading, 4 the font size, 5 the paragraph spacing and 6 a macro name that replaces the
	''' default borders. Indexes 7 to 10 are the symbol size, font and two character codes, and 11
	''' is an optional row list that overrides the default.
	''' </summary>
	Public Sub EindcontroleVisueleInspectieTabelWW(ByRef RUBRIEK() As String)
        '
        Dim VERDELING As String
        Dim KOPJE As String
        Dim FONTPT As String
        Dim MARGE As String
        Dim ONDER As String
        Dim N As Short
        Dim O As Short
        Dim N_ROWS As Short
        Dim N_COLS As Short
        Dim SPACEBETWEENCOLS As String = ""
        Dim FONTSIZE As Short
        Dim BEFORE, AFTER As String
        Dim VEL As Short
        Dim ANTW As String
        Dim TXT As String
        Dim VOORTEKST As String
        Dim SOORT As String = ""
        Dim BLANCOKOP, KOLVERVOLG, KOLTEKST As Short
        Dim MAK, ACC, SAM, SAM2, IND, OPM As String
        Dim SYMBOOLGR As String
        Dim SYMBOOLAL As String
        Dim SYMBOOLST As String
        Dim SYMBOOLPT As String
        Dim NUM As Short
        Dim SYMBOOL As String = ""
        Dim RN As Short
        Dim ANTWOORD(), VERVOLG(), VTEKST() As String
        Dim OPP As Short
        VERDELING = RUBRIEK(2)
        ' Any value other than "1" or "2", including empty, falls back to layout 1, so every later
        ' branch sees one of these two values.
        If VERDELING <> "1" And VERDELING <> "2" Then VERDELING = "1"
        KOPJE = RUBRIEK(3)
        FONTPT = RUBRIEK(4)
        MARGE = RUBRIEK(5)
        ONDER = RUBRIEK(6)
        SYMBOOLGR = RUBRIEK(7)
        NUM = -1
        ' With Option Strict Off the string converts to Short implicitly; an empty or non-numeric
        ' entry raises an error that is swallowed, leaving NUM at -1 so the default below wins.
        On Error Resume Next
        NUM = SYMBOOLGR
        On Error GoTo 0
        ' The default is set first and replaced only by a size from 1 to 30, e.g. "12" keeps 12
        ' while "0", "45" or "abc" all give "10".
        SYMBOOLGR = "10"
        If NUM >= 1 And NUM <= 30 Then SYMBOOLGR = NUM
        SYMBOOLAL = RUBRIEK(8)
        If SYMBOOLAL = "" Then SYMBOOLAL = "Wingdings 2"
        SYMBOOLST = RUBRIEK(9)
        ' Same pattern for the two character codes: any positive number is kept, anything else
        ' gives the defaults; there is no upper bound, but a value past the Short range fails the
        ' conversion and also ends as -1.
        NUM = -1
        On Error Resume Next
        NUM = SYMBOOLST
        On Error GoTo 0
        SYMBOOLST = "84"
        If NUM > 0 Then SYMBOOLST = NUM
        SYMBOOLPT = RUBRIEK(10)
        NUM = -1
        On Error Resume Next
        NUM = SYMBOOLPT
        On Error GoTo 0
        SYMBOOLPT = "163"
        If NUM > 0 Then SYMBOOLPT = NUM
        ' Val reads only the leading number, so "10,5" gives 10 and "abc" gives 0, which is out of
        ' range and becomes 8; in-range values are rounded by CShort with banker's rounding, e.g.
        ' "7.5" gives 8 and "6.5" gives 6.
        If FONTPT = "" Then
            FONTSIZE = 8
        ElseIf Val(FONTPT) < 6 Or Val(FONTPT) > 12 Then
            FONTSIZE = 8
        Else
            FONTSIZE = CShort(Val(FONTPT))
        End If
        '   spaties
        If Trim(MARGE) = "" Then
            BEFORE = "4" : AFTER = "4"
        Else
            ' Before and after spacing always share one value: blank or out-of-range MARGE gives 4
            ' pt, but non-numeric text such as "x" gives Val 0, which is in range and yields 0 pt;
            ' "2.5" stays "2.5" once Str's leading space is trimmed.
            If Val(MARGE) < 0 Or Val(MARGE) > 15 Then
                BEFORE = "4" : AFTER = "4"
            Else
                BEFORE = Trim(Str(Val(MARGE))) : AFTER = Trim(Str(Val(MARGE)))
            End If
        End If
        ' The heading is written before the table is inserted; the parentheses pass KOPJE as an
        ' expression, so the called routine cannot change the local copy.
        If Trim(KOPJE) <> "" Then Call PlaatsInleidingNietvantoepassingZinWW((KOPJE), "", WAIT)
        ' Index 0 and 27 to 30 are never used; the loop below clears 1 to 26 itself before filling
        ' them.
        ReDim ANTWOORD(30) : ReDim VERVOLG(30) : ReDim VTEKST(30)
        ' Each case either copies a direct answer from a global (SOORT "0") or sets which record
        ' columns to scan: BLANCOKOP for the yes/no value, KOLTEKST for remark text and, for SOORT
        ' "4", KOLVERVOLG for the follow-up grade. Items 3, 4 and 6 to 10 read gs63Record and
        ' items 12 to 23 read gs64Record, so the same column number means different fields in the
        ' two stores.
        For VEL = 1 To 26
            ANTWOORD(VEL) = ""
            VERVOLG(VEL) = ""
            VTEKST(VEL) = ""
            Select Case (VEL)
                Case 1
                    ANTWOORD(VEL) = gsCERemediationSloopmeldingAanwezig
                    SOORT = "0" '   GEEN verdere info
                Case 2
                    ANTWOORD(VEL) = gsDecontaminationUnit
                    SOORT = "0"
                    ' A stored "2" becomes a yes with the second remark text and a "1" a yes with
                    ' the first; any other value passes through unchanged as the answer, with no
                    ' remark.
                    If gsDecontaminationUnit = "1" Then
                        VTEKST(VEL) = VERTAAL.TEKST(1172)
                    ElseIf gsDecontaminationUnit = "2" Then
                        VTEKST(VEL) = VERTAAL.TEKST(1173)
                        ANTWOORD(VEL) = "1"
                    End If
                Case 3
                    BLANCOKOP = 3 : KOLTEKST = 4 : SOORT = "1"
                    VOORTEKST = VERTAAL.TEKST(1140) & ": "
                Case 4
                    BLANCOKOP = 5 : KOLTEKST = 6 : SOORT = "2"
                    VOORTEKST = VERTAAL.TEKST(1141) & ": "
                Case 5
                    ANTWOORD(VEL) = gsCEWerkplanInOvereenstemming
                    SOORT = "0"
                Case 6
                    BLANCOKOP = 7 : KOLTEKST = 8 : SOORT = "1"
                    VOORTEKST = VERTAAL.TEKST(1142) & ": "
                Case 7
                    BLANCOKOP = 9 : KOLTEKST = 10 : SOORT = "1"
                    VOORTEKST = VERTAAL.TEKST(1143) & ": "
                Case 8
                    BLANCOKOP = 11 : KOLTEKST = 12 : SOORT = "1"
                    VOORTEKST = VERTAAL.TEKST(1144) & ": "
                Case 9
                    BLANCOKOP = 13 : KOLTEKST = 14 : SOORT = "2"
                    VOORTEKST = VERTAAL.TEKST(1145) & ": "
                Case 10
                    BLANCOKOP = 15 : KOLTEKST = 16 : SOORT = "1"
                    VOORTEKST = VERTAAL.TEKST(1146) & ": "
                Case 11
                    ' A missing, non-numeric or oversized area fails the conversion, leaves OPP at
                    ' -1 and so gives answer "0" with no remark.
                    OPP = -1
                    On Error Resume Next
                    OPP = gsCEOppervlakteInspectiegebied
                    On Error GoTo 0
                    ' From 250 up the remark holds the area divided by 250, rounded up by adding
                    ' 0.9999 before Fix: 600 gives Fix(2.4 + 0.9999) = 3, 500 gives Fix(2.9999) =
                    ' 2 and 251 gives Fix(2.0039) = 2.
                    If OPP >= 250 Then
                        ANTWOORD(VEL) = "1"
                        VTEKST(VEL) = VERTAAL.TEKST(1151) & " " & Fix(OPP / 250 + 0.9999) & " (" & OPP & "m+^=2+^=)"
                    Else
                        ANTWOORD(VEL) = "0"
                        VTEKST(VEL) = ""
                    End If
                    SOORT = "0"
                Case 12
                    ' Items 12 to 23 use consecutive column triples of gs64Record (yes/no,
                    ' follow-up grade, remark), e.g. item 12 uses columns 3, 4 and 5 and item 23
                    ' uses 36, 37 and 38.
                    BLANCOKOP = 3 : KOLVERVOLG = 4 : KOLTEKST = 5 : SOORT = "4"
                Case 13
                    BLANCOKOP = 6 : KOLVERVOLG = 7 : KOLTEKST = 8 : SOORT = "4"
                Case 14
                    BLANCOKOP = 9 : KOLVERVOLG = 10 : KOLTEKST = 11 : SOORT = "4"
                Case 15
                    BLANCOKOP = 12 : KOLVERVOLG = 13 : KOLTEKST = 14 : SOORT = "4"
                Case 16
                    BLANCOKOP = 15 : KOLVERVOLG = 16 : KOLTEKST = 17 : SOORT = "4"
                Case 17
                    BLANCOKOP = 18 : KOLVERVOLG = 19 : KOLTEKST = 20 : SOORT = "4"
                Case 18
                    BLANCOKOP = 21 : KOLVERVOLG = 22 : KOLTEKST = 23 : SOORT = "4"
                Case 19
                    BLANCOKOP = 24 : KOLVERVOLG = 25 : KOLTEKST = 26 : SOORT = "4"
                Case 20
                    BLANCOKOP = 27 : KOLVERVOLG = 28 : KOLTEKST = 29 : SOORT = "4"
                Case 21
                    BLANCOKOP = 30 : KOLVERVOLG = 31 : KOLTEKST = 32 : SOORT = "4"
                Case 22
                    BLANCOKOP = 33 : KOLVERVOLG = 34 : KOLTEKST = 35 : SOORT = "4"
                Case 23
                    BLANCOKOP = 36 : KOLVERVOLG = 37 : KOLTEKST = 38 : SOORT = "4"
                Case 24
                    ANTWOORD(VEL) = gsCERemediationCompanySC530
                    SOORT = "0"
                Case 25
                    ANTWOORD(VEL) = gsECRemediationDTAOnSite
                    SOORT = "0"
                Case 26
                    ' Same mapping as item 2: "2" turns into a yes with the second remark text,
                    ' "1" stays a yes with the first.
                    ANTWOORD(VEL) = gsMarks
                    If gsMarks = "1" Then
                        VTEKST(VEL) = VERTAAL.TEKST(1172)
                    ElseIf gsMarks = "2" Then
                        VTEKST(VEL) = VERTAAL.TEKST(1173)
                        ANTWOORD(VEL) = "1"
                    End If
                    SOORT = "0"
            End Select
            '   de routine zoekt de gegevens op in de opgenomen records
            '   SOORT = "0" ==> geen varianten
            '   SOORT = "1" of "3" ==> beginwaarde is 1
            '   SOORT = "2" of "4" ==> beginwaarde is 0

            If SOORT = "1" Or SOORT = "2" Or SOORT = "3" Or SOORT = "4" Then
                ' SOORT "1"/"3" is an all-must-agree rule: it starts at yes and any single record
                ' holding "0" makes it no. SOORT "2"/"4" is an any-will-do rule: it starts at no
                ' and any single "1" makes it yes. Other values are ignored, so with no records
                ' the start value stands.
                If SOORT = "1" Or SOORT = "3" Then
                    ANTWOORD(VEL) = "1"
                ElseIf SOORT = "2" Or SOORT = "4" Then
                    ANTWOORD(VEL) = "0"
                End If
                ' Records form giNrRecord1 groups, group N holding giNrRecord2(N) entries;
                ' gsObjectNaam is indexed the same way as the two record arrays.
                If giNrRecord1 > 0 Then
                    For N = 1 To giNrRecord1
                        If giNrRecord2(N) > 0 Then
                            For O = 1 To giNrRecord2(N)
                                If SOORT = "1" Or SOORT = "2" Then
                                    TXT = GetField(gs63Record(N, O), CStr(BLANCOKOP))      '   zoekt JA/NEEN
                                Else
                                    TXT = GetField(gs64Record(N, O), CStr(BLANCOKOP))      '   zoekt JA/NEEN
                                End If
                                If SOORT = "1" Or SOORT = "3" Then
                                    If TXT = "0" Then
                                        '   een negatief antwoord
                                        ANTWOORD(VEL) = "0"
                                    End If
                                ElseIf SOORT = "2" Or SOORT = "4" Then
                                    If TXT = "1" Then
                                        '   een positief antwoord
                                        ANTWOORD(VEL) = "1"
                                    End If
                                End If
                                ' VERVOLG keeps the highest grade seen across all records, ranking
                                ' 3 over 2 over 1 over 0: records giving "1", "3", "2" end at "3",
                                ' records giving "0", "1" end at "1", and if no record holds 0 to
                                ' 3 it stays empty.
                                If SOORT = "3" Or SOORT = "4" Then
                                    TXT = GetField(gs64Record(N, O), CStr(KOLVERVOLG))
                                    If TXT = "3" Then
                                        VERVOLG(VEL) = "3"
                                    ElseIf TXT = "2" Then
                                        If VERVOLG(VEL) = "" Or VERVOLG(VEL) = "0" Or VERVOLG(VEL) = "1" Then
                                            VERVOLG(VEL) = "2"
                                        End If
                                    ElseIf TXT = "1" Then
                                        If VERVOLG(VEL) = "" Or VERVOLG(VEL) = "0" Then
                                            VERVOLG(VEL) = "1"
                                        End If
                                    ElseIf TXT = "0" Then
                                        If VERVOLG(VEL) = "" Then
                                            VERVOLG(VEL) = "0"
                                        End If
                                    End If
                                End If
                                If SOORT = "1" Or SOORT = "2" Then
                                    TXT = GetField(gs63Record(N, O), CStr(KOLTEKST))
                                Else
                                    TXT = GetField(gs64Record(N, O), CStr(KOLTEKST))
                                End If
                                ' Each filled remark is prefixed with its object name and
                                ' appended; "##" inside a remark becomes the same "+~" marker that
                                ' separates entries, so two objects give "A: x+~B: y".
                                If TXT <> "" Then
                                    ' deze tekst wordt opgehaald voor elk beschrijvingsveld dat is ingevuld
                                    TXT = Replace$(TXT, "##", "+~")
                                    If VTEKST(VEL) <> "" Then VTEKST(VEL) = VTEKST(VEL) & "+~"
                                    VTEKST(VEL) = VTEKST(VEL) & Trim(gsObjectNaam(N, O) & ": " & TXT)
                                End If
                            Next O
                        End If
                    Next N
                End If
            End If
        Next VEL
        ' The default lists are item numbers plus, in layout 1, one "T=" token for a text-only
        ' row; RUBRIEK(11) replaces the whole list and must use the same #-separated form. The
        ' N_ROWS values set here are replaced by the count below.
        If VERDELING = "1" Then
            N_COLS = 4
            N_ROWS = 12
            SYMBOOL = "25#1#24#2#26#3#4#5#6#T=^b" & VERTAAL.TEKST(1111) & "^b#7#8#9#10#11#"
            If RUBRIEK(11) <> "" Then SYMBOOL = RUBRIEK(11)
        ElseIf VERDELING = "2" Then
            N_COLS = 5
            N_ROWS = 14
            SYMBOOL = "12#13#14#15#16#17#18#19#20#21#22#23#"
            If RUBRIEK(11) <> "" Then SYMBOOL = RUBRIEK(11)
        End If
        ' One header row plus one per token. The count stops at the first empty field, so an empty
        ' token in the middle, as in "1##2", ends both this count and the writing loop there. If
        ' each #-separated token is one field, the default layout-1 list gives 15 tokens and 16
        ' rows, and the layout-2 list 12 tokens and 13 rows.
        N_ROWS = 1
        RN = 0
        Do
            RN = RN + 1
            TXT = GetField(Replace$(SYMBOOL, "#", "|"), CStr(RN))
            If TXT = "" Then Exit Do
            N_ROWS = N_ROWS + 1
        Loop
        ' Font size, spacing and the no-row-split setting are applied to the whole selected table
        ' before any text is typed, so every cell starts with them.
        Call LKE("[TableInsertTable .NumColumns=" & Str$(N_COLS) & ", .NumRows=" & Str$(N_ROWS) & "]")
        Call LKE("[TableSelectTable]")
        Call LKE("[FormatFont .Points=""" & Str$(FONTSIZE) & """]")
        Call LKE("[FormatParagraph .Before=""" & BEFORE & " pt"", .After=""" & AFTER & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        Call LKE("[TableRowHeight .AllowRowSplit = 0]")
        Call LKE("[Bold 0]")
        Call LKE("[FormatParagraph .KeepWithNext=1]")
        Call OUTSTR("%{HOME}", WAIT)
        '
        '   de eerste horizontale lijn opnemen
        '
        Call LKE("[TableSelectRow]")
        Call LKE("[Bold 1]")
        ' A non-empty ONDER suppresses the default header borders here and the closing bottom
        ' border later; the named macro is run at the end instead.
        If ONDER = "" Then
            Call LKE("[BorderTop 1]")
            Call LKE("[BorderBottom 1]")
        End If
        Call LKE("[TableHeadings]")
        Call OUTSTR("%{HOME}", WAIT)
        ' Layout 1 widths are 5.5, 1.4, 1.4 and 8 cm, written with a decimal comma inside the
        ' command; the first three header cells are merged for one heading and the fourth takes
        ' the remark heading.
        If VERDELING = "1" Then
            ' VOORBEREIDING INVOER VAN ELKE RIJ
            Call LKE("[TableColumnWidth .ColumnWidth=""5,5 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            DoTab()
            Call LKE("[TableColumnWidth .ColumnWidth=""1,4 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            DoTab()
            Call LKE("[TableColumnWidth .ColumnWidth=""1,4 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            DoTab()
            Call LKE("[TableColumnWidth .ColumnWidth=""8 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            '   cellen samenvoegen
            Call OUTSTR("%{HOME}", WAIT)
            Call LKE("[CharRight 3, 1]")
            Call LKE("[TableMergeCells]")
            Call LKE("[CharLeft 1]")
            Call OUTSTR(VERTAAL.TEKST(1110), WAIT)
            DoTab()
            Call OUTSTR(VERTAAL.TEKST(1134), WAIT)
        ElseIf VERDELING = "2" Then
            ' VOORBEREIDING INVOER VAN ELKE RIJ
            Call LKE("[TableColumnWidth .ColumnWidth=""5,5 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            DoTab()
            Call LKE("[TableColumnWidth .ColumnWidth=""1,4 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            DoTab()
            Call LKE("[TableColumnWidth .ColumnWidth=""1,4 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            DoTab()
            Call LKE("[TableColumnWidth .ColumnWidth=""1,7 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            DoTab()
            Call LKE("[TableColumnWidth .ColumnWidth=""6,3 cm"", .SpaceBetweenCols=""" & SPACEBETWEENCOLS & """]")
            '   cellen samenvoegen
            Call OUTSTR("%{HOME}", WAIT)
            Call LKE("[CharRight 4, 1]")
            Call LKE("[TableMergeCells]")
            Call LKE("[CharLeft 1]")
            Call OUTSTR(VERTAAL.TEKST(1111), WAIT)
            DoTab()
            Call OUTSTR(VERTAAL.TEKST(1134), WAIT)
            DoTab()
            Call OUTSTR(VERTAAL.TEKST(1112), WAIT)
            DoTab()
            '   samenvoegen 2 cellen
            Call LKE("[CharRight 2, 1]")
            ' Merges the two cells selected just before for one centred heading, after which one
            ' more centred heading is typed into the next cell.
            Call LKE("[TableMergeCells]")
            Call LKE("[CharLeft 1]")
            Call LKE("[CenterPara]")
            Call OUTSTR(VERTAAL.TEKST(1113), WAIT)
            DoTab()
            Call LKE("[CenterPara]")
            Call OUTSTR(VERTAAL.TEKST(1114), WAIT)
            DoTab()
        End If
        ' Second pass over the same tokens as the row count. A token starting with "T=", in any
        ' case, becomes a text row over three merged cells; any other token is read as an item
        ' number.
        RN = 0
        Do
            RN = RN + 1
            TXT = GetField(Replace$(SYMBOOL, "#", "|"), CStr(RN))
            If TXT = "" Then Exit Do
            ' The text after "T=" goes into the merged cell, so formatting codes inside it, as in
            ' the default layout-1 list, are sent along unchanged.
            If UCase(Left(TXT, 2)) = "T=" Then
                ' Textcel aflezen
                TXT = Mid$(TXT, 3)
                DoTab()
                'samenvoegen van de 3 cellen
                Call LKE("[CharRight 3, 1]")
                Call LKE("[TableMergeCells]")
                Call LKE("[CharLeft 1]")
                Call OUTSTR(TXT, WAIT)
                DoTab()
            Else
                ' nummercel aflezen
                VEL = -1
                ' A non-numeric token leaves VEL at -1, and a number outside 1 to 26 matches no
                ' case either; such a row is still written, with empty label and remark and both
                ' answer symbols off.
                On Error Resume Next : VEL = CShort(TXT) : On Error GoTo 0
                MAK = "" : ACC = "" : SAM = "" : SAM2 = "" : IND = "" : OPM = ""
                VOORTEKST = ""
                ' Each case picks the item label (MAK), the answer, the captions beside the two
                ' symbols and, where the item has them, the follow-up grade and remark; only items
                ' 4 and 11 use a different first caption.
                Select Case VEL
                    Case 1
                        MAK = VERTAAL.TEKST(1155)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                    Case 2
                        MAK = VERTAAL.TEKST(1164)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        OPM = VTEKST(VEL)
                    Case 3
                        MAK = VERTAAL.TEKST(1115)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = "" : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1140) & ": "
                    Case 4
                        MAK = VERTAAL.TEKST(1116)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1109) : SAM2 = VERTAAL.TEKST(1108)
                        IND = "" : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1141) & ": "
                    Case 5
                        MAK = VERTAAL.TEKST(1154)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                    Case 6
                        MAK = VERTAAL.TEKST(1117)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = "" : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1142) & ": "
                    Case 7
                        MAK = VERTAAL.TEKST(1118)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = "" : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1143) & ": "
                    Case 8
                        MAK = VERTAAL.TEKST(1119)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = "" : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1144) & ": "
                    Case 9
                        MAK = VERTAAL.TEKST(1120)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = "" : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1145) & ": "
                    Case 10
                        MAK = VERTAAL.TEKST(1121)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = "" : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1146) & ": "
                    Case 11
                        MAK = VERTAAL.TEKST(1152)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1153) : SAM2 = VERTAAL.TEKST(1108)
                        OPM = VTEKST(VEL)
                    Case 12
                        MAK = VERTAAL.TEKST(1122)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1122)) & " "
                    Case 13
                        MAK = VERTAAL.TEKST(1123)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1123)) & " "
                    Case 14
                        MAK = VERTAAL.TEKST(1124)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1124)) & " "
                    Case 15
                        MAK = VERTAAL.TEKST(1125)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1125)) & " "
                    Case 16
                        MAK = VERTAAL.TEKST(1126)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1126)) & " "
                    Case 17
                        MAK = VERTAAL.TEKST(1127)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1127)) & " "
                    Case 18
                        MAK = VERTAAL.TEKST(1128)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1128)) & " "
                    Case 19
                        MAK = VERTAAL.TEKST(1129)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1129)) & " "
                    Case 20
                        MAK = VERTAAL.TEKST(1130)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1130)) & " "
                    Case 21
                        MAK = VERTAAL.TEKST(1131)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = LCase$(VERTAAL.TEKST(1131)) & " "
                    Case 22
                        MAK = VERTAAL.TEKST(1132)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1147) & ": "
                    Case 23
                        MAK = VERTAAL.TEKST(1133)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        IND = VERVOLG(VEL) : OPM = VTEKST(VEL)
                        VOORTEKST = VERTAAL.TEKST(1148) & ": "
                    Case 24
                        MAK = VERTAAL.TEKST(1169)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                    Case 25
                        MAK = VERTAAL.TEKST(1170)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                    Case 26
                        MAK = VERTAAL.TEKST(1171)
                        ACC = ANTWOORD(VEL) : SAM = VERTAAL.TEKST(1107) : SAM2 = VERTAAL.TEKST(1108)
                        OPM = VTEKST(VEL)
                End Select
                '   antwoord invullen
                DoTab()
                Call OUTSTR(MAK, WAIT)
                DoTab()
                Call LKE("[CenterPara]")
                ' The two symbol cells are complementary: ACC "1" turns the first on and the
                ' second off, ACC "0" the reverse, and any other value, such as an empty global,
                ' leaves both off.
                If ACC = "1" Then
                    ANTW = "1"
                Else
                    ANTW = "0"
                End If
                ' SetSymbolWW gets the on/off flag with the symbol size, font and two character
                ' codes worked out at the top.
                Call SetSymbolWW(ANTW, SYMBOOLGR, SYMBOOLAL, SYMBOOLST, SYMBOOLPT)
                ' The table font size is re-sent after the symbol only when RUBRIEK(4) was filled
                ' in, so the caption typed next uses it; with an empty entry nothing is sent here.
                If FONTPT <> "" Then Call LKE("[FormatFont .Points=""" & Str$(FONTSIZE) & """]")
                Call OUTSTR(" " & SAM, WAIT)
                DoTab()
                Call LKE("[CenterPara]")
                If ACC = "0" Then
                    ANTW = "1"
                Else
                    ANTW = "0"
                End If
                Call SetSymbolWW(ANTW, SYMBOOLGR, SYMBOOLAL, SYMBOOLST, SYMBOOLPT)
                If FONTPT <> "" Then Call LKE("[FormatFont .Points=""" & Str$(FONTSIZE) & """]")
                Call OUTSTR(" " & SAM2, WAIT)
                DoTab()
                ' Only layout 2 has the follow-up column: grades 1, 2 and 3 each get their own
                ' text, and 0, empty or anything else gets a fourth.
                If VERDELING = "2" Then
                    Call LKE("[CenterPara]")
                    If IND = "1" Then
                        Call OUTSTR((VERTAAL.TEKST(1136)), WAIT)
                    ElseIf IND = "2" Then
                        Call OUTSTR((VERTAAL.TEKST(1137)), WAIT)
                    ElseIf IND = "3" Then
                        Call OUTSTR((VERTAAL.TEKST(1138)), WAIT)
                    Else
                        Call OUTSTR((VERTAAL.TEKST(1139)), WAIT)
                    End If
                    DoTab()
                End If
                '   in de laatste cel komt de opmerkingentekst
                Call OUTSTR(OPM, WAIT)
            End If
        Loop
        ' With a macro name the closing border is left to that macro; otherwise the current row,
        ' the last one written, gets a bottom border.
        If ONDER <> "" Then
            Call LKE("[ToolsMacro .Name=""" & ONDER & """, .Run]")
        Else
            Call LKE("[TableSelectRow]")
            Call LKE("[BorderBottom 1]")
        End If
        ' The cursor leaves the table with LineDown and then moves to the document end, so the
        ' reset below applies to text after the table, not to its last cell.
        Call PAUSE(PAUSES(33))
        Call LKE("[LineDown 1]")
        Call PAUSE(PAUSES(34))
        Call LKE("[EndOfDocument]")
        ' hier keren al de instellingen terug naar normaal
        Call LKE("[Style ""Normal""]")
        Call LKE("[FormatFont .Points=""7""]")
        Call LKE("[FormatParagraph .Before=""0 pt"", .After=""0 pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        Call LKE("[FormatTabs .Position = """", .Align = 0, .ClearAll]")
        Call LKE("[FormatTabs .Position = ""0.5 cm"", .Align = 0, .Set]")
        '
        If VERDELING = "1" Then
            ' The closing note depends on the layout, and Normal style is applied once more
            ' afterward, so later output does not keep the 7 pt note settings.
            Call OUTSTR(VERTAAL.TEKST(1149), WAIT)
        ElseIf VERDELING = "2" Then
            Call OUTSTR(VERTAAL.TEKST(1150), WAIT)
        End If
        Call OUTSTR("~", WAIT)
        Call LKE("[Style ""Normal""]")
    End Sub
End Module
