' Writes a table of earlier performed investigations into a Word document, sending Word commands
' through LKE and typed text and keystrokes through OUTSTR. The RUBRIEK slots set font size,
' paragraph spacing, page width, which columns appear and in what order. Relative weights are
' turned into column widths in centimetres that together fill the page width. A heading row is
' written first, then one row per entry of gs62Records, each matched by its eighth field to an
' entry of gsEerderUitgevoerdOnderzoek for column 8. With no records the routine writes either a
' one-row placeholder table or only a line of text.
Imports ZalroRel.Global1
Imports ZalroRel.Global3
Imports ZalroRel.Global5
Imports ZalroRel.ALGEMEE1
Imports ZalroRel.General
Imports ZalroRel.VERTAAL
Imports ZalroRel.WORD0
Partial Module WORD1
    ''' <summary>
    ''' Reads RUBRIEK(2) to RUBRIEK(9) and rewrites RUBRIEK(9) in place, so the caller sees the
    ''' cleaned column list afterwards. Expects giNr62Records and gs62Records(1..giNr62Records) to
    ''' be filled before the call, because the table is inserted at the current cursor position and
    ''' filled from them.
    ''' </summary>
    Public Sub EerderuitgevoerdonderzoekResultatenTabelWW(ByRef RUBRIEK() As String)


        Dim sBEFORE, sDATUM As String
        Dim sTABEL, sTABREF, sFUNCTIE As String
        Dim sSpaBet As String = ""
        Dim iCell, iNRrows As Short
        Dim bFIRST As Boolean
        Dim j, iNRR1, iNRR2 As Short
        Dim iNRcol As Short
        Dim ValcellWidthB As Double

        ' Slot layout: 2 intro line, 3 font size, 4 paragraph spacing in points, 5 name of a Word
        ' macro run on the finished table, 6 wide-page flag, 7 "[TABEL]" marker or fallback text,
        ' 8 column option string, 9 explicit column order.
        sDATUM = RUBRIEK(2)
        sTABEL = RUBRIEK(3)
        sFUNCTIE = RUBRIEK(4)
        sTABREF = RUBRIEK(5)
        Dim sTAB_REC As String = RUBRIEK(6)
        sBEFORE = RUBRIEK(7)


        ' Font size is accepted only from 6 to 12 points; blank or out-of-range input falls back
        ' to 8, e.g. "10" gives 10 and "14" gives 8. Non-numeric text has Val 0 and so also falls
        ' back to 8.
        If sTABEL = "" Then
            iCell = 8
        ElseIf Val(sTABEL) < 6 Or Val(sTABEL) > 12 Then
            iCell = 8
        Else
            iCell = CShort(Val(sTABEL))
        End If

        Dim sFPBefore, sFPAfter As String
        ' One value serves as spacing both before and after, valid from 0 to 15 points, otherwise
        ' 4. Non-numeric text has Val 0 and gives zero spacing; Trim removes the leading space
        ' that Str adds to positive numbers.
        If Trim(sFUNCTIE) = "" Then
            sFPBefore = "4"
            sFPAfter = "4"
        ElseIf Val(sFUNCTIE) < 0 Or Val(sFUNCTIE) > 15 Then
            sFPBefore = "4"
            sFPAfter = "4"
        Else
            sFPBefore = Trim(Str(Val(sFUNCTIE)))
            sFPAfter = Trim(Str(Val(sFUNCTIE)))
        End If


        Dim ValcellWidthC As Double

        ' Total width the columns are scaled to fill: 25 cm when slot 6 is "1", otherwise 16.3 cm.
        If sTAB_REC = "1" Then
            ValcellWidthC = 25  'breedte tabel in cm
        Else
            ValcellWidthC = 16.3  'breedte tabel in cm
        End If
        Dim sOmv As String
        Dim sWaar As String
        Dim sOmsch As String
        Dim sOnde As String
        Dim sCV As String
        Dim sVas As String
        Dim sPas As String
        Dim Wwaar As String
        Dim Wpas As String
        Dim Wres As String
        Dim sWaarde As String
        Dim cellOmv, cellWaar, cellOmsch, cellOnde, cellCV, cellVas As Double
        Dim cellPas As Short
        Dim cellUitg, cellSpares, cellOnafg As Integer
        Dim bRes As Boolean

        Dim sColsToShow, sToshow As String
        bRes = True
        ' An explicit column list may use "#" or "|" as separator; it is cleaned to single pipes
        ' with no leading pipe and one trailing pipe, e.g. "#3##1" becomes "3|1|", so GetField can
        ' read it entry by entry. bRes is False whenever such a list is given.
        If RUBRIEK(9) <> "" Then
            bRes = False
            RUBRIEK(9) = Replace(RUBRIEK(9), "#", "|")
            ' Repeated because one Replace pass turns "|||" into "||", not into "|".
            Do
                RUBRIEK(9) = Replace(RUBRIEK(9), "||", "|")
            Loop Until InStr(RUBRIEK(9), "||") = 0
            If Left(RUBRIEK(9), 1) = "|" Then RUBRIEK(9) = Mid(RUBRIEK(9), 2)
            If Right(RUBRIEK(9), 1) <> "|" Then RUBRIEK(9) = RUBRIEK(9) & "|"
        End If
        sToshow = RUBRIEK(9)
        ' Flags for the ten possible columns, read by position from the slot 8 option string;
        ' columns 1 to 7 pass "1" as third argument and 8 to 10 pass "0". Only a flag of "1"
        ' yields a table column, while "2" for the first two still adds width weight.
        sOmv = SetOptionToShowExt(RUBRIEK(8), 1, "1", sToshow)
        sWaar = SetOptionToShowExt(RUBRIEK(8), 2, "1", sToshow)
        sOmsch = SetOptionToShowExt(RUBRIEK(8), 3, "1", sToshow)
        sOnde = SetOptionToShowExt(RUBRIEK(8), 4, "1", sToshow)
        sCV = SetOptionToShowExt(RUBRIEK(8), 5, "1", sToshow)
        sVas = SetOptionToShowExt(RUBRIEK(8), 6, "1", sToshow)
        sPas = SetOptionToShowExt(RUBRIEK(8), 7, "1", sToshow)

        Wwaar = SetOptionToShowExt(RUBRIEK(8), 8, "0", sToshow)
        Wpas = SetOptionToShowExt(RUBRIEK(8), 9, "0", sToshow)
        Wres = SetOptionToShowExt(RUBRIEK(8), 10, "0", sToshow)

        ' Without an explicit list the order is rebuilt as the ascending numbers 1 to 7 found in
        ' sToshow; the pipe put in front lets the first entry match the "|n|" pattern too.
        If bRes = True Then
            sColsToShow = ""
            sToshow = "|" & sToshow
            If InStr(sToshow, "|1|") > 0 Then sColsToShow = sColsToShow & "1|"
            If InStr(sToshow, "|2|") > 0 Then sColsToShow = sColsToShow & "2|"
            If InStr(sToshow, "|3|") > 0 Then sColsToShow = sColsToShow & "3|"
            If InStr(sToshow, "|4|") > 0 Then sColsToShow = sColsToShow & "4|"
            If InStr(sToshow, "|5|") > 0 Then sColsToShow = sColsToShow & "5|"
            If InStr(sToshow, "|6|") > 0 Then sColsToShow = sColsToShow & "6|"
            If InStr(sToshow, "|7|") > 0 Then sColsToShow = sColsToShow & "7|"
            sToshow = sColsToShow
        End If

        ' Relative width weights for columns 1 to 10; only their ratios matter, because the
        ' weights of the visible columns are scaled to the page width.
        Dim Cwcw As Short = 1
        Dim Cwvas As Short = 3
        Dim Cwvap As Short = 3
        Dim Cwcon As Short = 4
        Dim Cwpas As Short = 2
        Dim Cwrec As Short = 2
        Dim Cwres As Short = 4
        Dim Cwuit As Integer = 3
        Dim Cwspares As Integer = 3
        Dim Cwonafg As Double = 1.2
        Dim ValcellWidth As Double = 0
        ' Sum of the weights in use. With columns 1 to 7 on and 8 to 10 off the sum is
        ' 1+3+3+4+2+2+4 = 19.
        If sOmv = "1" Or sOmv = "2" Then ValcellWidth = ValcellWidth + Cwcw
        If sWaar = "1" Or sWaar = "2" Then ValcellWidth = ValcellWidth + Cwvas
        If sOmsch = "1" Then ValcellWidth = ValcellWidth + Cwvap
        If sOnde = "1" Then ValcellWidth = ValcellWidth + Cwcon
        If sCV = "1" Then ValcellWidth = ValcellWidth + Cwpas
        If sVas = "1" Then ValcellWidth = ValcellWidth + Cwrec
        If sPas = "1" Then ValcellWidth = ValcellWidth + Cwres
        If Wwaar = "1" Then ValcellWidth = ValcellWidth + Cwuit
        If Wpas = "1" Then ValcellWidth = ValcellWidth + Cwspares
        If Wres = "1" Then ValcellWidth = ValcellWidth + Cwonafg
        cellOmv = 0
        cellWaar = 0
        cellOmsch = 0
        cellOnde = 0
        cellCV = 0
        cellVas = 0
        cellPas = 0
        cellUitg = 0
        cellSpares = 0
        cellOnafg = 0

        ' Each width is page width divided by the weight sum times the column weight, rounded to
        ' one decimal by Format. With 16.3 cm and sum 19, 0.858 per unit gives 0.9, 2.6, 2.6, 3.4,
        ' 1.7 and 1.7 cm; cellPas and columns 8 to 10 are whole-number variables, so their widths
        ' round to whole centimetres, here 3 for column 7.
        If sOmv = "1" Or sOmv = "2" Then cellOmv = Format(ValcellWidthC / ValcellWidth * Cwcw, "0.0")
        If sWaar = "1" Then cellWaar = Format(ValcellWidthC / ValcellWidth * Cwvas, "0.0")
        If sOmsch = "1" Then cellOmsch = Format(ValcellWidthC / ValcellWidth * Cwvap, "0.0")
        If sOnde = "1" Then cellOnde = Format(ValcellWidthC / ValcellWidth * Cwcon, "0.0")
        If sCV = "1" Then cellCV = Format(ValcellWidthC / ValcellWidth * Cwpas, "0.0")
        If sVas = "1" Then cellVas = Format(ValcellWidthC / ValcellWidth * Cwrec, "0.0")
        If sPas = "1" Then cellPas = Format(ValcellWidthC / ValcellWidth * Cwres, "0.0")
        If Wwaar = "1" Then cellUitg = CShort(Format(ValcellWidthC / ValcellWidth * Cwuit, "0.0"))
        If Wpas = "1" Then cellSpares = CShort(Format(ValcellWidthC / ValcellWidth * Cwspares, "0.0"))
        If Wres = "1" Then cellOnafg = CShort(Format(ValcellWidthC / ValcellWidth * Cwonafg, "0.0"))
        ' The numbering column is kept at least 1 cm wide; the shortfall is taken from the first
        ' of columns 2, 3 or 4 that has a width. In the example 0.9 becomes 1 and column 2 drops
        ' from 2.6 to 2.5.
        If cellOmv < 1 And sOmv = "1" Then
            If cellWaar > 0 Then
                cellWaar = cellWaar - (1 - cellOmv)
            ElseIf cellOmsch > 0 Then
                cellOmsch = cellOmsch - (1 - cellOmv)
            ElseIf cellOnde > 0 Then
                cellOnde = cellOnde - (1 - cellOmv)
            End If
            cellOmv = 1
        End If
        ' Remainder between page width and the sum of the rounded widths, again to one decimal. In
        ' the example the widths add up to 15.9, leaving 0.4.
        ValcellWidthB = cellOmv + cellWaar + cellOmsch + cellOnde + cellCV + cellVas + cellPas + cellUitg + cellSpares + cellOnafg
        ValcellWidthB = Format(ValcellWidthC - ValcellWidthB, "0.0")

        ' The whole remainder goes to the first column in the order below that has a width, after
        ' which it is zero and the later checks fail. A positive remainder may go to any column; a
        ' negative one, when rounding overshoots, skips columns 1, 4, 5 and 6. In the example
        ' column 1 grows from 1 to 1.4 cm.
        If ValcellWidthB <> 0 Then
            If ValcellWidthB > 0 And cellOmv > 0 Then
                cellOmv = cellOmv + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB <> 0 And cellWaar > 0 Then
                cellWaar = cellWaar + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB <> 0 And cellOmsch > 0 Then
                cellOmsch = cellOmsch + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB > 0 And cellOnde > 0 Then
                cellOnde = cellOnde + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB > 0 And cellCV > 0 Then
                cellCV = cellCV + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB > 0 And cellVas > 0 Then
                cellVas = cellVas + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB <> 0 And cellPas > 0 Then
                cellPas = cellPas + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB <> 0 And cellUitg > 0 Then
                cellUitg = cellUitg + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB <> 0 And cellSpares > 0 Then
                cellSpares = cellSpares + ValcellWidthB
                ValcellWidthB = 0
            End If
            If ValcellWidthB <> 0 And cellOnafg > 0 Then
                cellOnafg = cellOnafg + ValcellWidthB
                ValcellWidthB = 0
            End If
        End If

        Dim iKOLOM As Short
        Dim sTtext, sTABX As String

        ' The data loop reads gs62Records over exactly this range, 1 to giNr62Records.
        iNRR1 = 1
        iNRR2 = giNr62Records
        sTABX = "|"
        ' A table is built when there are records, or when there are none but slot 7 starts with
        ' "[TABEL]" in any case. In that second case the text after the marker becomes the intro
        ' line, e.g. "[tabel]abc" gives "abc", one empty data row is reserved, and sBEFORE becomes
        ' the marker "XSETX" so a standard text is written into that row later.
        If giNr62Records > 0 Or (giNr62Records = 0 And Left(UCase(sBEFORE), 7) = "[TABEL]") Then
            iNRrows = giNr62Records
            If giNr62Records = 0 And Left(UCase(sBEFORE), 7) = "[TABEL]" Then
                If Len(sBEFORE) > 7 Then sDATUM = Mid(sBEFORE, 8)
                sBEFORE = "XSETX"
                iNRrows = 1
            End If
            ' One extra row holds the headings; a count above 100 is replaced by 3 rows.
            iNRrows += 1
            If iNRrows > 100 Then iNRrows = 3


            ' Counts only flags equal to "1", matching the columns that get a heading and data
            ' cells.
            iNRcol = 0
            If sOmv = "1" Then iNRcol += 1
            If sWaar = "1" Then iNRcol += 1
            If sOmsch = "1" Then iNRcol += 1
            If sOnde = "1" Then iNRcol += 1
            If sCV = "1" Then iNRcol += 1
            If sVas = "1" Then iNRcol += 1
            If sPas = "1" Then iNRcol += 1
            If Wwaar = "1" Then iNRcol += 1
            If Wpas = "1" Then iNRcol += 1
            If Wres = "1" Then iNRcol += 1
            ' The intro line, if any, is written before the table is inserted.
            If Trim(sDATUM) <> "" Then
                PlaatsInleidingNietvantoepassingZinWW(sDATUM, "", WAIT)
            End If
            ' Formatting for the whole table is applied while it is all selected: font size,
            ' spacing with single line spacing, rows not split across pages, no bold, and
            ' keep-with-next so the rows stay together.
            sTtext = "[TableInsertTable .NumColumns=" & Str(iNRcol) & ", .NumRows=" & Str(iNRrows) & "]"
            LKE(sTtext)
            sTtext = "[TableSelectTable]"
            LKE(sTtext)
            sTtext = "[FormatFont .Points=" & Chr(34) & Str(iCell) & Chr(34) & "]"
            LKE(sTtext)
            sTtext = "[FormatParagraph .Before=" & Chr(34) & sFPBefore & " pt" & Chr(34) & ", .After=" & Chr(34) & sFPAfter & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = """"]"
            LKE(sTtext)
            sTtext = "[TableRowHeight .AllowRowSplit = 0]"
            LKE(sTtext)
            sTtext = "[Bold 0]"
            LKE(sTtext)
            sTtext = "[FormatParagraph .KeepWithNext=1]"
            LKE(sTtext)
            ' The cursor goes back to the start of the row through a keystroke; the first row is
            ' then made bold, given top and bottom borders when no formatting macro is named, and
            ' marked as the heading row.
            sTtext = "%{HOME}"
            OUTSTR(sTtext, WAIT)
            sTtext = "[TableSelectRow]"
            LKE(sTtext)
            sTtext = "[Bold 1]"
            LKE(sTtext)
            If sTABREF = "" Then
                sTtext = "[BorderTop 1]"
                LKE(sTtext)
                sTtext = "[BorderBottom 1]"
                LKE(sTtext)
            End If
            sTtext = "[TableHeadings]"
            LKE(sTtext)
            sTtext = "%{HOME}"
            OUTSTR(sTtext, WAIT)
            ' bFirst suppresses the cell step before the first heading, since the cursor already
            ' stands in the first cell.
            bFirst = True
            ' Voor Omvang en waar enz. de kolomnamen plaatsen

            ValcellWidthB = 0
            Dim sGEKOZEN As String
            ' ValcellWidthB is reused here as a 1-based index into the column order; the loop
            ' stops at the first empty entry, so headings follow sToshow, and a listed column
            ' whose flag is not "1" is skipped.
            Do
                ValcellWidthB = ValcellWidthB + 1
                sGEKOZEN = GetField(sToshow, ValcellWidthB)
                If sGEKOZEN = "" Then Exit Do
                Select Case sGEKOZEN
                    Case "1"
                        If sOmv = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False

                            ' The width is set while the cursor is in that column, then its
                            ' caption from TEKST is typed. sSpaBet is never assigned, so an empty
                            ' spacing value is passed every time.
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellOmv & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)

                            sTtext = TEKST(1100)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "2"
                        If sWaar = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellWaar & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1101)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "3"
                        If sOmsch = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellOmsch & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1102)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "4"
                        If sOnde = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellOnde & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1103)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "5"
                        If sCV = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellCV & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1104)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "6"
                        If sVas = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellVas & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1105)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "7"
                        If sPas = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellPas & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1106)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "8"
                        If Wwaar = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellUitg & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1318)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "9"
                        If Wpas = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellSpares & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1319)
                            OUTSTR(sTtext, WAIT)
                        End If
                    Case "10"
                        If Wres = "1" Then
                            If Not bFirst Then Call DoTab()
                            bFirst = False
                            sTtext = "[TableColumnWidth .ColumnWidth=" & Chr(34) & cellOnafg & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & sSpaBet & Chr(34) & "]"
                            LKE(sTtext)
                            sTtext = TEKST(1320)
                            OUTSTR(sTtext, WAIT)
                        End If
                End Select
            Loop
            ' Invullen van gegevens van de tabel

            Dim bInvul As Boolean
            bInvul = False
            sTABX = "|"
            iKOLOM = 0
            ValcellWidthB = 0

            ' Each record gives one table row. Unlike the heading loop, every data cell, the first
            ' included, is preceded by DoTab, because the cursor still stands in the last cell of
            ' the row above.
            For j = iNRR1 To iNRR2
                Dim sVERW As String
                ' Field 8 of the record is the key, compared with field 12 of each
                ' gsEerderUitgevoerdOnderzoek entry; the first match wins, and sFULL stays empty
                ' when there is none, which leaves column 8 blank.
                sVERW = GetField(gs62Records(j), 8)

                Dim sFULL As String = ""
                For l As Integer = 1 To giNrEerderUitgevoerdOnderzoek
                    If GetField(gsEerderUitgevoerdOnderzoek(l), 12) = sVERW Then
                        sFULL = gsEerderUitgevoerdOnderzoek(l)
                        Exit For
                    End If
                Next
                ValcellWidthB = 0
                ' Running row number typed in column 1, starting at 1 for the first record.
                iKOLOM = iKOLOM + 1
                Do
                    ' The column order is walked again for every row so the data cells line up
                    ' with the headings.
                    ValcellWidthB = ValcellWidthB + 1
                    sGEKOZEN = GetField(sToshow, ValcellWidthB)
                    If sGEKOZEN = "" Then Exit Do
                    Select Case sGEKOZEN
                        Case "1"
                            If sOmv = "1" Then
                                Call DoTab()

                                sTtext = CStr(iKOLOM)
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "2"
                            If sWaar = "1" Then
                                Call DoTab()

                                sTtext = VerwijderCodesUitvoerWord(GetField(gs62Records(j), 2))
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "3"
                            If sOmsch = "1" Then
                                Call DoTab()

                                sTtext = VerwijderCodesUitvoerWord(GetField(gs62Records(j), 3))
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "4"
                            If sOnde = "1" Then
                                Call DoTab()

                                ' Field 4 may hold several values joined by "##". A trailing "##"
                                ' is dropped so the cell does not end in an empty line, and the
                                ' rest become "+~", Shift+Enter in keystroke notation, a line
                                ' break inside the cell; "a##b##" is typed as "a+~b". This field
                                ' skips VerwijderCodesUitvoerWord.
                                sWaarde = GetField(gs62Records(j), 4)
                                If Right(sWaarde, 2) = "##" Then
                                    sWaarde = Left(sWaarde, Len(sWaarde) - 2)
                                End If
                                sTtext = Replace((sWaarde), "##", "+~")
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "5"
                            If sCV = "1" Then
                                Call DoTab()

                                sTtext = VerwijderCodesUitvoerWord(GetField(gs62Records(j), 5))
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "6"
                            If sVas = "1" Then
                                Call DoTab()

                                ' Unit suffixes m1, m2 and m3, with either case of m, get "+^="
                                ' around the digit, the keystroke Ctrl+Shift+= that toggles
                                ' superscript in Word, so "10 m2" is typed with a raised 2.
                                sWaarde = GetField(gs62Records(j), 6)
                                If InStr(LCase(sWaarde), "m2") > 0 Then
                                    sWaarde = Replace(sWaarde, "m2", "m+^=2+^=")
                                    sWaarde = Replace(sWaarde, "M2", "m+^=2+^=")
                                End If
                                If InStr(LCase(sWaarde), "m3") > 0 Then
                                    sWaarde = Replace(sWaarde, "m3", "m+^=3+^=")
                                    sWaarde = Replace(sWaarde, "M3", "m+^=3+^=")
                                End If
                                If InStr(LCase(sWaarde), "m1") > 0 Then
                                    sWaarde = Replace(sWaarde, "m1", "m+^=1+^=")
                                    sWaarde = Replace(sWaarde, "M1", "m+^=1+^=")
                                End If
                                sTtext = VerwijderCodesUitvoerWord(sWaarde)
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "7"
                            If sPas = "1" Then
                                Call DoTab()

                                ' Same "##" to line-break conversion as column 4, but a trailing
                                ' separator is kept.
                                sTtext = Replace(GetField(gs62Records(j), 7), "##", "+~")
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "8"
                            If Wwaar = "1" Then
                                Call DoTab()

                                ' Fields 6 and 7 of the matched entry are joined with ", "; field
                                ' 7 is left out when empty.
                                Dim spol As String = ""
                                If sFULL <> "" Then
                                    spol = gsRALVORIAGeneral.GetField(sFULL, 6)
                                    If gsRALVORIAGeneral.GetField(sFULL, 7) <> "" Then
                                        spol &= ", " & gsRALVORIAGeneral.GetField(sFULL, 7)
                                    End If
                                End If
                                OUTSTR(spol, WAIT)
                            End If
                        Case "9"
                            If Wpas = "1" Then
                                Call DoTab()

                                sTtext = VerwijderCodesUitvoerWord(GetField(gs62Records(j), 9))
                                OUTSTR(sTtext, WAIT)
                            End If
                        Case "10"
                            If Wres = "1" Then
                                Call DoTab()

                                sTtext = VerwijderCodesUitvoerWord(GetField(gs62Records(j), 10))
                                OUTSTR(sTtext, WAIT)
                            End If
                    End Select
                Loop
            Next

            ' In the placeholder case no record row was written, so this steps into the reserved
            ' row and types a standard text there.
            If sBEFORE = "XSETX" Then
                'Geplaatst voor tabel maar na laatste rij met gegevens
                Call DoTab()
                sTtext = TEKST(436)
                OUTSTR(sTtext, WAIT)
            End If
            ' Keep-with-next is switched off on the last row so the table can end a page. Without
            ' a macro name a bottom border closes the table; otherwise the named Word macro is run
            ' instead.
            sTtext = "[TableSelectRow]"
            LKE(sTtext)
            sTtext = "[FormatParagraph .KeepWithNext=0]"
            LKE(sTtext)

            If sTABREF = "" Then
                sTtext = "[TableSelectRow]"
                LKE(sTtext)
                sTtext = "[BorderBottom 1]"
                LKE(sTtext)
            End If
            If sTABREF <> "" Then
                sTtext = "[ToolsMacro .Name=" & Chr(34) & sTABREF & Chr(34) & ", .Run]"
                LKE(sTtext)
            End If

            ' The pauses give Word time to process the queued commands before the cursor leaves
            ' the table, moves to the end of the document and resets the style to Normal.
            PAUSE(PAUSES(33))
            sTtext = "[LineDown 1]"
            LKE(sTtext)
            PAUSE(PAUSES(34))
            sTtext = "[EndOfDocument]"
            LKE(sTtext)

            sTtext = "[Style " & Chr(34) & "Normal" & Chr(34) & "]"
            LKE(sTtext)


            ' The document is saved when setting 11 of giTusOpslaan is 1 or giNrRecord1 is above
            ' 50.
            If giTusOpslaan(11) = 1 Or giNrRecord1 > 50 Then
                sTtext = "[FileSave]"
                LKE(sTtext)
            End If
        Else

            ' With no records and no "[TABEL]" marker no table is made. Slot 7 text "X" writes
            ' nothing, other non-empty text is typed trimmed, and empty text types a standard
            ' text; both are followed by "~", Enter in keystroke notation.
            If Trim(sBEFORE) <> "X" Then
                If Trim(sBEFORE) <> "" Then 'deze ingevoerd omdat geen tabel met xtekstx dan verkeerdelijk 1 rij
                    sTtext = Trim(sBEFORE)
                    OUTSTR(sTtext, WAIT)
                Else
                    sTtext = TEKST(420)
                    OUTSTR(sTtext, WAIT)
                End If
                sTtext = "~"
                OUTSTR(sTtext, WAIT)
            End If
        End If
    End Sub



End Module
