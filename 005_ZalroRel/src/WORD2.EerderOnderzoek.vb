' Builds a table from the records in gsEerderUitgevoerdOnderzoek. Bracketed table and format
' commands go through LKE, cell text goes through OUTSTR, and DoTab moves between cells. RUBRIEK
' carries the settings: font size, paragraph spacing, table width choice, per-column show flags,
' column order and stacking, width weights, fixed text prefixes, an intro sentence, a fallback
' text and a closing macro name. The order string is normalised first and the show flags are
' derived next; then widths are computed from weights and scaled to the table width, and the
' header row plus one row per record whose field 10 is "1" are written in that same order. With no
' such record, either only the fallback text is written or, when it starts with "[TABEL]", a
' header plus one placeholder row.
Partial Module WORD2
    Public Sub EerderUitgevoerdOnderzoekTabelWW_EXT(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim sFontType As String
        Dim sFontsize As String
        Dim sOnderzoek As String
        Dim iFontsize As Short
        Dim sStatusVG As String
        Dim iNrCol As Short
        Dim sSpaceLeft As String
        Dim sSpaceRight As String
        Dim iNrKol As Short
        Dim i As Double
        Dim j As Short
        Dim nrRow As Short
        Dim nrCol As Short
        Dim iLop As Short
        Dim sEUO As String
        Dim sOpmerking As String
        Dim bContinue As Boolean
        Dim sCheckOpmmerkingGroot As String
        Dim sBeginEindeDatum As String
        Dim sSpaceBetweenCols As String
        Dim dTableWidth As Double
        Dim dColWidthE As Double
        Dim dColWidthA As Double
        Dim dColWidthB As Double
        Dim dColWidthC As Double
        Dim dColWidthD As Double
        Dim dColWidthF As Double
        Dim dColWidthG As Double
        Dim dColWidthH As Double
        Dim dColWidthI As Double
        Dim dColWidthJ As Double
        Dim dColWidthTotaal As Double
        Dim dColWidthResult As Double
        Dim sValidateBeginEinddatum As String
        Dim sValidateGelegenOm As String
        Dim sDatumBeginEinde As String
        Dim dHead As Double
        Dim dHead1 As Double
        Dim dHead2 As Double
        Dim dHead5 As Double
        Dim dHead6 As Double
        Dim dHead7 As Double
        Dim dHead8 As Double
        Dim dHead9 As Double
        Dim dHead10 As Double
        Dim dHead11 As Double
        Dim sShowE As String
        Dim sShowA As String
        Dim sShowB As String
        Dim sShowC As String
        Dim sShowD As String
        Dim sShowF As String
        Dim sShowG As String
        Dim sShowH As String
        Dim sShowI As String
        Dim sShowJ As String
        Dim sVolgorde As String
        Dim sTemp As String
        Dim bActivateFlag As Boolean
        Dim sInleidingNietvantoepassingEUO As String
        Dim sActies As String
        Dim bEerderUitgevoerdOnderzoekTekst As Boolean
        Dim sBeginEinddatum As String
        Dim sBeginEinddatumSplits As String
        Dim bDatumBeginEinddatumGesplitst As Boolean

        sFontType = ""
        sSpaceBetweenCols = ""
        ' Fixed RUBRIEK slots are read once here; slots 6, 7, 10, 12 and 13 to 19 are read where
        ' they are used further down. Slots 6 and 10 are written back into the caller's array.
        sInleidingNietvantoepassingEUO = RUBRIEK(2)
        sOnderzoek = RUBRIEK(3)
        sFontsize = RUBRIEK(4)
        sStatusVG = RUBRIEK(5)
        sValidateGelegenOm = RUBRIEK(8)
        sCheckOpmmerkingGroot = RUBRIEK(9)
        sValidateBeginEinddatum = RUBRIEK(11)

        ' Font size falls back to 10 when empty or outside 4 to 13, so "15" gives 10 and "12"
        ' gives 12.
        If sFontsize = "" Then
            iFontsize = 10
        Else
            If (VALSAFE(sFontsize) < 4 Or VALSAFE(sFontsize) > 13) Then
                iFontsize = 10
            Else
                iFontsize = CShort(VALSAFE(sFontsize))
            End If
        End If

        ' One value sets both the space before and the space after each paragraph in the table, in
        ' points; blank or outside 0 to 9 gives 1. Trim removes the leading blank Str puts before
        ' a non-negative number, so 3 becomes "3".
        If Trim(sOnderzoek) = "" Then
            sSpaceLeft = "1"
            sSpaceRight = "1"
        Else
            If (VALSAFE(sOnderzoek) < 0 Or VALSAFE(sOnderzoek) > 9) Then
                sSpaceLeft = "1"
                sSpaceRight = "1"
            Else
                sSpaceLeft = Trim(Str(VALSAFE(sOnderzoek)))
                sSpaceRight = Trim(Str(VALSAFE(sOnderzoek)))
            End If
        End If

        ' Table width in cm, since the width commands append " cm": 25 when RUBRIEK(5) is "1",
        ' otherwise 16.3. The rounding remainder is later added to one column so the shown widths
        ' sum to this figure.
        If sStatusVG = "1" Then
            dTableWidth = 25
        Else
            dTableWidth = 16.3
        End If

        ' A non-empty RUBRIEK(10) lists the column codes in display order, with "#" or "|" between
        ' entries and "~" inside an entry to stack several codes in one cell. It is normalised to
        ' single "|" separators, no leading one and one trailing one, so "#3##1~8#" becomes
        ' "3|1~8|".
        If RUBRIEK(10) <> "" Then
            bEerderUitgevoerdOnderzoekTekst = False
            RUBRIEK(10) = Replace(RUBRIEK(10), "#", "|")
            ' Repeated until no "||" is left, because one Replace pass turns "|||" into "||" only.
            Do
                RUBRIEK(10) = Replace(RUBRIEK(10), "||", "|")
            Loop While InStr(RUBRIEK(10), "||") <> 0
            If Left$(RUBRIEK(10), 1) = "|" Then
                RUBRIEK(10) = Mid(RUBRIEK(10), 2)
            End If
            If Right$(RUBRIEK(10), 1) <> "|" Then
                RUBRIEK(10) = RUBRIEK(10) & "|"
            End If
        Else
            ' Without an order list this flag makes the code below rebuild sActies from whatever
            ' it holds after the SetOptionToShowExt calls.
            bEerderUitgevoerdOnderzoekTekst = True
        End If
        sActies = RUBRIEK(10)

        ' An empty show-flag string gets a default, written back to the caller's array before any
        ' flag is read.
        If RUBRIEK(6) = "" Then
            RUBRIEK(6) = "11111000"
        End If
        ' Each call gets a fresh copy of RUBRIEK(6) in sVolgorde, so whatever one call leaves in
        ' that variable does not reach the next; the third argument is "1" for positions 1 to 5
        ' and "0" for 6 to 10. Position 3 fills sShowD and position 4 fills sShowC, and the rest
        ' of the method keeps that pairing: code 3 uses sShowD, dHead2 and dColWidthC, code 4 uses
        ' sShowC, dHead5 and dColWidthD.
        sVolgorde = RUBRIEK(6)
        sShowA = SetOptionToShowExt(sVolgorde, 1, "1", sActies)
        sVolgorde = RUBRIEK(6)
        sShowB = SetOptionToShowExt(sVolgorde, 2, "1", sActies)
        sVolgorde = RUBRIEK(6)
        sShowD = SetOptionToShowExt(sVolgorde, 3, "1", sActies)
        sVolgorde = RUBRIEK(6)
        sShowC = SetOptionToShowExt(sVolgorde, 4, "1", sActies)
        sVolgorde = RUBRIEK(6)
        sShowE = SetOptionToShowExt(sVolgorde, 5, "1", sActies)
        sVolgorde = RUBRIEK(6)
        sShowF = SetOptionToShowExt(sVolgorde, 6, "0", sActies)
        sVolgorde = RUBRIEK(6)
        sShowG = SetOptionToShowExt(sVolgorde, 7, "0", sActies)
        sVolgorde = RUBRIEK(6)
        sShowH = SetOptionToShowExt(sVolgorde, 8, "0", sActies)
        sVolgorde = RUBRIEK(6)
        sShowI = SetOptionToShowExt(sVolgorde, 9, "0", sActies)
        sVolgorde = RUBRIEK(6)
        sShowJ = SetOptionToShowExt(sVolgorde, 10, "0", sActies)

        ' Only whole entries "1" to "10" are kept, each once and in ascending order. A leading "|"
        ' is added so the first entry can match, so "3|1|" becomes "1|3|"; a stacked entry such as
        ' "3~8" matches no pattern and is dropped.
        If bEerderUitgevoerdOnderzoekTekst = True Then
            sTemp = ""
            sActies = "|" & sActies
            If InStr(sActies, "|1|") > 0 Then sTemp = sTemp & "1|"
            If InStr(sActies, "|2|") > 0 Then sTemp = sTemp & "2|"
            If InStr(sActies, "|3|") > 0 Then sTemp = sTemp & "3|"
            If InStr(sActies, "|4|") > 0 Then sTemp = sTemp & "4|"
            If InStr(sActies, "|5|") > 0 Then sTemp = sTemp & "5|"
            If InStr(sActies, "|6|") > 0 Then sTemp = sTemp & "6|"
            If InStr(sActies, "|7|") > 0 Then sTemp = sTemp & "7|"
            If InStr(sActies, "|8|") > 0 Then sTemp = sTemp & "8|"
            If InStr(sActies, "|9|") > 0 Then sTemp = sTemp & "9|"
            If InStr(sActies, "|10|") > 0 Then sTemp = sTemp & "10|"
            sActies = sTemp
        End If


        ' Set the column widths.
        dHead = 2
        ' Default width weights; a shown column that gets no weight from RUBRIEK(12) keeps its
        ' default. Only ratios matter, since each width is its weight over the sum of shown
        ' weights, times the table width.
        dHead1 = 2
        dHead2 = 1
        dHead5 = 1
        dHead6 = 1
        dHead7 = 1
        dHead8 = 1
        dHead9 = 2
        dHead10 = 1
        dHead11 = 2

        ' RUBRIEK(12) holds optional width weights, one per shown column, separated by "#" or "|".
        ' This variable is reused later for date text once the weights have been taken.
        sDatumBeginEinde = RUBRIEK(12) 'beginedatum

        If sDatumBeginEinde <> "" Then

            ' Counts shown columns with the same tests used everywhere else: A, B and H count for
            ' any flag other than "0", the others only for exactly "1".
            iNrKol = 0
            If sShowA <> "0" Then
                iNrKol = iNrKol + 1
            End If
            If sShowB <> "0" Then
                iNrKol = iNrKol + 1
            End If
            If sShowC = "1" Then
                iNrKol = iNrKol + 1
            End If
            If sShowD = "1" Then
                iNrKol = iNrKol + 1
            End If
            If sShowE = "1" Then
                iNrKol = iNrKol + 1
            End If
            If sShowF = "1" Then
                iNrKol = iNrKol + 1
            End If
            If sShowG = "1" Then
                iNrKol = iNrKol + 1
            End If
            If sShowH <> "0" Then
                iNrKol = iNrKol + 1
            End If
            If sShowI = "1" Then
                iNrKol = iNrKol + 1
            End If
            If sShowJ = "1" Then
                iNrKol = iNrKol + 1
            End If

            ' Counts the weight fields; counting stops at the first field GetField returns empty.
            i = 0
            iNrCol = 0

            sDatumBeginEinde = Replace(sDatumBeginEinde, "#", "|")
            Do
                i += 1
                sBeginEinddatumSplits = GetField(sDatumBeginEinde, CStr(i))
                If sBeginEinddatumSplits = "" Then
                    Exit Do
                End If
                iNrCol += 1
            Loop

            ' Weights are applied only when their count equals the number of shown columns; on any
            ' mismatch every column keeps its default weight. With five shown columns, "3#3#1#1#2"
            ' has five fields and is used, while "3#3#1" is ignored.
            If iNrKol = iNrCol Then

                i = 0
                j = 0

                'iNrKol  aantal kolommen bepaald door actieve velden
                Do
                    i += 1
                    ' Walks sActies in display order; in a stacked entry like "3~8" only the code
                    ' before the first "~" takes a weight, as only that code opens a cell.
                    sBeginEinddatumSplits = GetField(sActies, CStr(i))
                    If sBeginEinddatumSplits = "" Then
                        Exit Do
                    End If

                    ' A "~" in the first position is left in place, so such an entry matches no
                    ' Case and takes no weight.
                    If InStr(sBeginEinddatumSplits, "~") > 1 Then
                        sBeginEinddatumSplits = Left(sBeginEinddatumSplits, InStr(sBeginEinddatumSplits, "~") - 1)
                    End If

                    ' j advances only for shown codes 1 to 10 found in sActies, so the nth weight
                    ' in RUBRIEK(12) goes to the nth shown code in sActies order; hidden codes keep
                    ' their default weight. If
                    ' CorrigeerDecimaal raises, Resume Next skips the assignment and the default
                    ' weight stays. Weights above 20 are capped at 20.
                    Select Case sBeginEinddatumSplits
                        Case "1"
                            ' A code listed twice in sActies consumes two weight fields, the later
                            ' one wins, and the codes after it take fields shifted by one.
                            If sShowA <> "0" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead > 20 Then dHead = 20
                        Case "2"
                            If sShowB <> "0" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead1 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead1 > 20 Then dHead1 = 20
                        Case "3"
                            If sShowD = "1" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead2 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead2 > 20 Then dHead2 = 20
                        Case "4"
                            If sShowC = "1" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead5 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead5 > 20 Then dHead5 = 20
                        Case "5"
                            If sShowE = "1" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead6 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead6 > 20 Then dHead6 = 20
                        Case "6"
                            If sShowF = "1" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead10 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead10 > 20 Then dHead10 = 20
                        Case "7"
                            If sShowG = "1" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead7 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead7 > 20 Then dHead7 = 20
                        Case "8"
                            If sShowH <> "0" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead11 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead11 > 20 Then dHead11 = 20
                        Case "9"
                            If sShowI = "1" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead8 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead8 > 20 Then dHead8 = 20
                        Case "10"
                            If sShowJ = "1" Then j += 1 Else Exit Select
                            On Error Resume Next
                            sTemp = GetField(sDatumBeginEinde, CStr(j))
                            dHead9 = CorrigeerDecimaal(sTemp)
                            On Error GoTo 0
                            If dHead9 > 20 Then dHead9 = 20
                    End Select

                Loop
            End If
        End If

        ' Sum of the weights of shown columns, the divisor for every width below, using the same
        ' flag-to-weight pairing as the weight loop.
        dColWidthTotaal = 0
        If sShowA <> "0" Then
            dColWidthTotaal = dColWidthTotaal + dHead
        End If
        If sShowB <> "0" Then
            dColWidthTotaal = dColWidthTotaal + dHead1
        End If
        If sShowC = "1" Then
            dColWidthTotaal = dColWidthTotaal + dHead5
        End If
        If sShowD = "1" Then
            dColWidthTotaal = dColWidthTotaal + dHead2
        End If
        If sShowE = "1" Then
            dColWidthTotaal = dColWidthTotaal + dHead6
        End If
        If sShowF = "1" Then
            dColWidthTotaal = dColWidthTotaal + dHead10
        End If
        If sShowG = "1" Then
            dColWidthTotaal = dColWidthTotaal + dHead7
        End If
        If sShowH <> "0" Then
            dColWidthTotaal = dColWidthTotaal + dHead11
        End If
        If sShowI = "1" Then
            dColWidthTotaal = dColWidthTotaal + dHead8
        End If
        If sShowJ = "1" Then
            dColWidthTotaal = dColWidthTotaal + dHead9
        End If

        ' Hidden columns stay at width 0, which lets the remainder step below pass over them.
        dColWidthA = 0
        dColWidthB = 0
        dColWidthC = 0
        dColWidthD = 0
        dColWidthE = 0
        dColWidthF = 0
        dColWidthG = 0
        dColWidthH = 0
        dColWidthI = 0
        dColWidthJ = 0

        ' Each width is its share of the table width rounded to one decimal, through Format$ "0.0"
        ' and back to Double. Three shown columns of weight 1 with width 16.3 give 16.3 / 3 =
        ' 5.433..., so each becomes 5.4.
        If sShowA <> "0" Then
            dColWidthA = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead, "0.0"))
        End If
        If sShowB <> "0" Then
            dColWidthB = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead1, "0.0"))
        End If
        If sShowD = "1" Then
            dColWidthC = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead2, "0.0"))
        End If
        If sShowC = "1" Then
            dColWidthD = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead5, "0.0"))
        End If
        If sShowE = "1" Then
            dColWidthE = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead6, "0.0"))
        End If
        If sShowF = "1" Then
            dColWidthF = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead10, "0.0"))
        End If
        If sShowG = "1" Then
            dColWidthG = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead7, "0.0"))
        End If
        If sShowH <> "0" Then
            dColWidthH = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead11, "0.0"))
        End If
        If sShowI = "1" Then
            dColWidthI = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead8, "0.0"))
        End If
        If sShowJ = "1" Then
            dColWidthJ = CDbl(Format$(dTableWidth / dColWidthTotaal * dHead9, "0.0"))
        End If

        ' Sum of the rounded widths; in the example 5.4 * 3 = 16.2.
        dColWidthResult = dColWidthA + dColWidthB + dColWidthD + dColWidthE + dColWidthH + dColWidthC + dColWidthG _
        + dColWidthF + dColWidthI + dColWidthJ
        ' What rounding lost or added, also rounded to one decimal: 16.3 - 16.2 = 0.1.
        dColWidthResult = CDbl(Format$(dTableWidth - dColWidthResult, "0.0"))

        If dColWidthResult <> 0 Then
            ' The whole remainder goes to one column. Column A takes it only when it is positive,
            ' so in the example A becomes 5.5. A negative remainder, or a hidden A, passes it to
            ' the first of B, C, D, E, F, G, H, I, J with a width above 0. It is set to 0 once
            ' used so no later column adds it again.
            If dColWidthResult > 0 And dColWidthA > 0 Then
                dColWidthA = dColWidthA + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthB > 0 Then
                dColWidthB = dColWidthB + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthC > 0 Then
                dColWidthC = dColWidthC + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthD > 0 Then
                dColWidthD = dColWidthD + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthE > 0 Then
                dColWidthE = dColWidthE + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthF > 0 Then
                dColWidthF = dColWidthF + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthG > 0 Then
                dColWidthG = dColWidthG + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthH > 0 Then
                dColWidthH = dColWidthH + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthI > 0 Then
                dColWidthI = dColWidthI + dColWidthResult
                dColWidthResult = 0
            End If
            If dColWidthResult <> 0 And dColWidthJ > 0 Then
                dColWidthJ = dColWidthJ + dColWidthResult
                dColWidthResult = 0
            End If
        End If

        'does user wants to print data in table?
        'count number of records in tabel
        nrRow = 0

        ' First pass only counts the records to print, which sets the table's row count.
        For iLop = 1 To giNrEerderUitgevoerdOnderzoek

            bContinue = True
            ' Only records whose field 10 is exactly "1" count; the writing pass below uses the
            ' same test.
            sEUO = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(10))
            If sEUO <> "1" Then
                bContinue = False
            End If
            If bContinue = True Then
                nrRow = nrRow + 1
            End If
        Next

        ' With nothing to print and no "[TABEL]" prefix on RUBRIEK(9), checked without regard to
        ' case, no table is made and only the RUBRIEK(9) text is written if it is not blank.
        If nrRow < 1 And UCase(Left(sCheckOpmmerkingGroot, 7)) <> "[TABEL]" Then
            ' Om te checken dat we niet in een tabel schrijven
            If Trim(sCheckOpmmerkingGroot) <> "" Then
                Call OUTSTR(sCheckOpmmerkingGroot, WAIT)
                ' A "~" is appended unless the text already ends in "+~".
                If Right$(sCheckOpmmerkingGroot, 2) <> "+~" Then
                    sTemp = "~"
                    Call OUTSTR(sTemp, WAIT)
                End If
            End If
        Else
            ' Reaching here means records exist or RUBRIEK(9) starts with "[TABEL]". In the latter
            ' case one body row is reserved and any text after the 7-character prefix replaces the
            ' intro sentence. The marker "XSETX" then makes the end of this branch write
            ' VERTAAL.TEKST(436) into that row.
            If nrRow < 1 And UCase(Left(sCheckOpmmerkingGroot, 7)) = "[TABEL]" Then
                nrRow = 1
                If Len(sCheckOpmmerkingGroot) > 7 Then
                    sInleidingNietvantoepassingEUO = Mid$(sCheckOpmmerkingGroot, 8)
                End If
                sCheckOpmmerkingGroot = "XSETX"
            End If

            ' The intro sentence is placed before the table is inserted.
            If Trim(sInleidingNietvantoepassingEUO) <> "" Then
                Call PlaatsInleidingNietvantoepassingZinWW(sInleidingNietvantoepassingEUO, "", WAIT)
            End If

            'count number of columns for table
            nrCol = 0
            ' Same count and same tests as iNrKol above, recomputed here for the insert command.
            If sShowA <> "0" Then
                nrCol = nrCol + 1
            End If
            If sShowB <> "0" Then
                nrCol = nrCol + 1
            End If
            If sShowC = "1" Then
                nrCol = nrCol + 1
            End If
            If sShowD = "1" Then
                nrCol = nrCol + 1
            End If
            If sShowE = "1" Then
                nrCol = nrCol + 1
            End If
            If sShowF = "1" Then
                nrCol = nrCol + 1
            End If
            If sShowG = "1" Then
                nrCol = nrCol + 1
            End If
            If sShowH <> "0" Then
                nrCol = nrCol + 1
            End If
            If sShowI = "1" Then
                nrCol = nrCol + 1
            End If
            If sShowJ = "1" Then
                nrCol = nrCol + 1
            End If

            ' One extra row for the header, so 4 records give 5 rows.
            nrRow = nrRow + 1

            'set table   option buttons for columns and rows 'set column width
            'set table title repeat table border on
            sTemp = "[TableInsertTable .NumColumns=" & Str$(nrCol) & ", .NumRows=" & Str$(nrRow) & "]"
            ' The table is inserted and then selected as a whole, so the font, spacing, row-split
            ' and keep-with-next settings below reach every cell.
            LKE(sTemp)
            sTemp = "[TableSelectTable]"
            LKE(sTemp)
            If sFontType <> "" Then
                sTemp = "[FormatFont .Points=" & Chr(34) & Str$(iFontsize) & Chr(34) & ", .Font=" & Chr(34) & sFontType & Chr(34) & "]"
                LKE(sTemp)
            Else
                sTemp = "[FormatFont .Points=" & Chr(34) & Str$(iFontsize) & Chr(34) & "]"
                LKE(sTemp)
            End If
            sTemp = "[FormatParagraph .Before=" & Chr(34) & sSpaceLeft & " pt" & Chr(34) & ", .After=" & Chr(34) & sSpaceRight & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]"
            LKE(sTemp)
            sTemp = "[TableRowHeight .AllowRowSplit = 0]"
            LKE(sTemp)
            ' Keep-with-next is set on the whole table here and cleared on the last row at the
            ' end, so each row but the last stays on the page with the one after it.
            sTemp = "[FormatParagraph .KeepWithNext=1]"
            LKE(sTemp)
            ' Collapses the whole-table selection before TableSelectRow, so the bold and both
            ' borders that follow land on a single row, the one that receives the captions.
            sTemp = "[CharLeft 1]"
            LKE(sTemp)
            sTemp = "[TableSelectRow]"
            LKE(sTemp)
            sTemp = "[Bold 1]"
            LKE(sTemp)
            sTemp = "[BorderTop 1]"
            LKE(sTemp)
            sTemp = "[BorderBottom 1]"
            LKE(sTemp)

            ' Sent through OUTSTR like cell text, not through LKE like the bracketed commands,
            ' before the first caption is written.
            sTemp = "%{HOME}"
            Call OUTSTR(sTemp, WAIT)

            ' True until the first shown caption is written, so DoTab goes between header cells
            ' but not before the first one.
            bActivateFlag = True
            'write table title ( and set column width)
            i = 0

            ' Header pass in sActies order: for each shown code the column width is set, then its
            ' caption is written, so widths follow the caption order. Stacked entries count by
            ' their first code only; hidden codes write nothing and take no cell.
            Do
                i += 1
                sBeginEinddatumSplits = GetField(sActies, CStr(i))
                If sBeginEinddatumSplits = "" Then
                    Exit Do
                End If
                If InStr(sBeginEinddatumSplits, "~") > 1 Then
                    sBeginEinddatumSplits = Left(sBeginEinddatumSplits, InStr(sBeginEinddatumSplits, "~") - 1)
                End If

                Select Case sBeginEinddatumSplits
                    Case "1"
                        If sShowA <> "0" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthA & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            ' Captions come from VERTAAL.TEKST: 700 to 707 for codes 1 to 8 in
                            ' code order, then 709 and 710 for codes 9 and 10.
                            sTemp = VERTAAL.TEKST(700)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "2"
                        If sShowB <> "0" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthB & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(701)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "3"
                        If sShowD = "1" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthC & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(702)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "4"
                        If sShowC = "1" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthD & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(703)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "5"
                        If sShowE = "1" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthE & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(704)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "6"
                        If sShowF = "1" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthF & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(705)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "7"
                        If sShowG = "1" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthG & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(706)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "8"
                        If sShowH <> "0" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthH & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(707)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "9"
                        If sShowI = "1" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthI & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(709)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                    Case "10"
                        If sShowJ = "1" Then
                            If bActivateFlag = False Then
                                DoTab()
                            End If
                            bActivateFlag = False
                            sTemp = "[TableColumnWidth .ColumnWidth=" & Chr(34) & dColWidthJ & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaceBetweenCols & Chr(34) & "]"
                            LKE(sTemp)
                            sTemp = VERTAAL.TEKST(710)
                            Call OUTSTR(sTemp, WAIT)
                        End If
                End Select
            Loop

            'write all records
            For iLop = 1 To giNrEerderUitgevoerdOnderzoek

                ' Second pass with the same field-10 filter as the count, so the rows written
                ' match the rows inserted.
                bContinue = True
                sEUO = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(10))
                If sEUO <> "1" Then
                    bContinue = False
                End If

                If bContinue = True Then
                    i = 0
                    ' One cell per entry of sActies; the entry's codes are split on "~" and
                    ' handled in turn, with j as the position within the entry.
                    Do
                        '"1|2|3|4|5|6|7|8|9|10|"

                        i += 1

                        sBeginEinddatum = GetField(sActies, CStr(i))
                        If sBeginEinddatum = "" Then
                            Exit Do
                        End If

                        ' "~" becomes "|" so GetField can split a stacked entry like "3~8" into
                        ' "3" and "8".
                        sBeginEinddatum = Replace(sBeginEinddatum, "~", "|")
                        j = 0
                        Do
                            j += 1

                            sBeginEinddatumSplits = GetField(sBeginEinddatum, CStr(j))
                            If sBeginEinddatumSplits = "" Then
                                Exit Do
                            End If

                            Select Case sBeginEinddatumSplits
                                Case "1"
                                    ' The first code of an entry is written only if its column is
                                    ' shown, and it opens its cell with DoTab, the first column
                                    ' included, unlike the header. A later code (j > 1) is written
                                    ' whatever its own show flag, after "+~", into the same cell
                                    ' as the first.
                                    If sShowA <> "0" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        ' Cell text is the fixed prefix RUBRIEK(13) plus field 9
                                        ' of the record; Trim drops the joining blank when either
                                        ' part is empty.
                                        sTemp = Trim(RUBRIEK(13) & " " & GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(9)))
                                        Call OUTSTR(sTemp, WAIT)
                                    End If
                                Case "2"
                                    If sShowB <> "0" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        ' Code 2 takes field 2 with prefix RUBRIEK(14); codes 3
                                        ' and 4 below take fields 3 and 6 with prefixes
                                        ' RUBRIEK(15) and RUBRIEK(16) the same way.
                                        sTemp = Trim(RUBRIEK(14) & " " & GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(2)))
                                        Call OUTSTR(sTemp, WAIT)
                                    End If
                                Case "3"
                                    If sShowD = "1" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        sTemp = Trim(RUBRIEK(15) & " " & GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(3)))
                                        Call OUTSTR(sTemp, WAIT)
                                    End If
                                Case "4"
                                    If sShowC = "1" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        sTemp = Trim(RUBRIEK(16) & " " & GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(6)))
                                        Call OUTSTR(sTemp, WAIT)
                                    End If
                                Case "5"
                                    If sShowE = "1" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        ' Code 5 reads field 7. If VALDATESMETCOMMA sets the flag,
                                        ' a RUBRIEK(11) other than "0" passes its output through
                                        ' DATACOMMASPLITS with "1" into sBeginEindeDatum, while
                                        ' "0" uses that output as it is.
                                        sBeginEindeDatum = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(7))
                                        ' Reset before each call, so nothing from an earlier
                                        ' record, or the weights once held in sDatumBeginEinde,
                                        ' carries into VALDATESMETCOMMA.
                                        sDatumBeginEinde = ""
                                        sOpmerking = ""
                                        bDatumBeginEinddatumGesplitst = False
                                        Call VALDATESMETCOMMA(sBeginEindeDatum, sDatumBeginEinde, bDatumBeginEinddatumGesplitst)
                                        If bDatumBeginEinddatumGesplitst = True Then
                                            If sValidateBeginEinddatum <> "0" Then
                                                Call DATACOMMASPLITS(sDatumBeginEinde, sBeginEindeDatum, "1")
                                            Else
                                                sBeginEindeDatum = sDatumBeginEinde
                                            End If
                                        Else
                                            ' Otherwise the raw field is used, cut before the
                                            ' first " 0:00:00" so a date stored with a midnight
                                            ' time prints as the date alone.
                                            sBeginEindeDatum = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(7))
                                            If InStr(sBeginEindeDatum, " 0:00:00") > 0 Then
                                                sBeginEindeDatum = Trim(Left(sBeginEindeDatum, InStr(sBeginEindeDatum, " 0:00:00") - 1))
                                            End If
                                        End If
                                        ' The date text gets prefix RUBRIEK(17); Trim drops the
                                        ' blank if either part is empty.
                                        sOpmerking = Trim(sBeginEindeDatum)
                                        sTemp = Trim(RUBRIEK(17) & " " & sOpmerking)
                                        Call OUTSTR(sTemp, WAIT)
                                    End If
                                Case "6"
                                    If sShowF = "1" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        ' Codes 6 and 7 write fields 4 and 5 with no prefix and no
                                        ' Trim.
                                        sTemp = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(4))
                                        Call OUTSTR(sTemp, WAIT)
                                    End If
                                Case "7"
                                    If sShowG = "1" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        sTemp = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(5))
                                        Call OUTSTR(sTemp, WAIT)
                                    End If
                                Case "8"
                                    If sShowH <> "0" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        ' Remarks in field 8 use "##" as a line separator. With
                                        ' RUBRIEK(7) equal to "1", "a##b" becomes "a+~b";
                                        ' otherwise a and b sit on either side of vbCrLf. An empty
                                        ' field is still passed to OUTSTR.
                                        sOpmerking = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(8))
                                        If sOpmerking <> "" Then
                                            If RUBRIEK(7) = "1" Then
                                                sOpmerking = Replace(sOpmerking, "##", "+~")
                                            Else
                                                sOpmerking = Replace(sOpmerking, "##", vbCrLf)
                                            End If
                                        End If
                                        Call OUTSTR(sOpmerking, WAIT)
                                    End If
                                Case "9"
                                    If sShowI = "1" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        ' Code 9 writes prefix RUBRIEK(18) followed by "Ja" when
                                        ' field 11 is "1", and "Nee" for any other value, empty
                                        ' included.
                                        If GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(11)) = "1" Then
                                            sTemp = Trim(RUBRIEK(18) & " Ja")
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            sTemp = Trim(RUBRIEK(18) & " Nee")
                                            Call OUTSTR(sTemp, WAIT)
                                        End If
                                    End If
                                Case "10"
                                    If sShowJ = "1" Or j > 1 Then
                                        If j > 1 Then
                                            sTemp = "+~"
                                            Call OUTSTR(sTemp, WAIT)
                                        Else
                                            DoTab()
                                        End If
                                        ' Code 10 writes field 13 with prefix RUBRIEK(19) only
                                        ' when the field is not empty. The DoTab above has already
                                        ' opened the cell, so an empty field leaves it blank,
                                        ' prefix included.
                                        sOpmerking = GetField(gsEerderUitgevoerdOnderzoek(iLop), CStr(13))
                                        If sOpmerking <> "" Then
                                            sTemp = Trim(RUBRIEK(19) & " " & sOpmerking)
                                            Call OUTSTR(sTemp, WAIT)
                                        End If
                                    End If
                            End Select
                        Loop
                    Loop
                End If
            Next iLop

            ' Only the "[TABEL]" case with no records sets this marker; its text fills the first
            ' cell of the single reserved body row.
            If sCheckOpmmerkingGroot = "XSETX" Then
                DoTab()
                sTemp = VERTAAL.TEKST(436)
                Call OUTSTR(sTemp, WAIT)
            End If

            ' Bottom border and cleared keep-with-next go to the row the cursor is in after the
            ' last cell.
            sTemp = "[TableSelectRow]"
            LKE(sTemp)
            sTemp = "[BorderBottom 1]"
            LKE(sTemp)
            sTemp = "[FormatParagraph .KeepWithNext=0]"
            LKE(sTemp)
            ' A non-empty RUBRIEK(8) is run as a macro by name while the cursor is still in the
            ' table.
            If sValidateGelegenOm <> "" Then
                sTemp = "[ToolsMacro .Name=" & Chr(34) & sValidateGelegenOm & Chr(34) & ", .Run]"
                LKE(sTemp)
            End If
            ' Moves past the table to the document end and sets the Normal style for text written
            ' after it.
            sTemp = "[EndOfDocument]"
            LKE(sTemp)
            sTemp = "[Style " & Chr(34) & "Normal" & Chr(34) & "]"
            LKE(sTemp)

        End If

    End Sub

End Module
