' Writes an invoice price table into the current document through bracketed editor commands passed
' to General.LKE and text sent with OUTSTR. FactuurPrijzenTabelWW reads its settings from RUBRIEK,
' picks up to four columns via SetOptionToShowExt and scales their widths to 16.3 cm. It inserts a
' table with one row per entry of gs32Records (1 to giNr32Records), writes a header row, then the
' body rows, then an optional five-row totals block from the gsFactuur* globals. Cells are filled
' in order with DoTab, so the row count must match the tabs sent.
Partial Module WORD2
    ''' <summary>
    ''' Reads RUBRIEK(2) to RUBRIEK(9); RUBRIEK(8) is normalized in place, so the caller's array
    ''' holds the cleaned column list afterwards. The order of column tokens in that list decides
    ''' the order of cells in every row.
    ''' </summary>
    Public Sub FactuurPrijzenTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        ' RUBRIEK(2) : INLEIDINGSVARIABELE
        ' RUBRIEK(4) : FONTGROOTTE
        ' RUBRIEK(6) : HEADERS VAN DE KOLOMMEN

        Dim nrr As Short
        Dim fn As String = ""
        Dim SPATIE As String = "" ' DIVERSE SPATIES
        Dim INLED, RUBPAR, FONTGR As String
        INLED = RUBRIEK(2)
        RUBPAR = RUBRIEK(3)
        FONTGR = RUBRIEK(4)
        Dim vFontGrootte As Short  ' De te gebruiken fontgrootte
        Dim vParBef, vParAft As String  ' Alinea afstand voor / na
        Dim iKol As Short
        Dim iBreuk As Short
        Dim S As String
        Dim sTyp As String
        Dim BEHCODE As Boolean
        Dim VOPVOLG As String = RUBRIEK(5)
        Dim TOTALEN As String = RUBRIEK(7)
        Dim rGrootte As Double  ' 100 pct = 16,3 cm
        Dim GrtKolTot As Double
        Dim bEerste As Boolean
        Dim GrtKol10 As Double
        Dim sColumn10 As String
        Dim iGrootte10 As Short
        Dim GrtKol20 As Double
        Dim iGrootte20 As Double
        Dim sColumn20 As String
        Dim GrtKol20Prijs As Double
        Dim sColumn20Prijs As String
        Dim iGrootte20Prijs As Short
        Dim NIETTV As String = RUBRIEK(9)
        Dim GrtKol40Prijs As Double
        Dim sColumn40Prijs As String
        Dim iGrootte40Prijs As Short
        Dim sColumnExt As String
        Dim bStandaard As Boolean = True
        Dim sStyle As String
        Dim GrtKolRest As Double
        Dim TABSPREADVPG As String
        Dim TABEL As String
        Dim sColumns As String
        Dim NrKol As Double
        Dim sPrijsCode As String
        Dim sBTW As String

        ' A blank, missing or out-of-range size falls back to 10 points; for example "15" or "2"
        ' give 10, "12" gives 12.
        If FONTGR = "" Then
            vFontGrootte = 10
        Else
            If VALSAFE(FONTGR) < 4 Or VALSAFE(FONTGR) > 13 Then
                vFontGrootte = 10
            Else
                vFontGrootte = CShort(VALSAFE(FONTGR))
            End If
        End If
        ' One value from RUBRIEK(3), 0 to 9, is used for both space before and space after; Str
        ' puts a leading space on positive numbers, so it is trimmed.
        If Trim(RUBPAR) = "" Then
            vParBef = "1"
            vParAft = "1"
        Else
            If VALSAFE(RUBPAR) < 0 Or VALSAFE(RUBPAR) > 9 Then
                vParBef = "1"
                vParAft = "1"
            Else
                vParBef = Trim(Str(VALSAFE(RUBPAR)))
                vParAft = Trim(Str(VALSAFE(RUBPAR)))
            End If
        End If
        ' Full table width in cm; the column weights below are scaled so their widths add up to
        ' this.
        rGrootte = 16.3

        ' volgorde van de kolommen:
        If RUBRIEK(8) <> "" Then
            bStandaard = False
            ' Normalizes the custom column order to "a|b|…|" form: "#" becomes "|", doubled
            ' separators are collapsed, a leading one is dropped and a trailing one added.
            ' Example: "#2##1" becomes "|2||1", then "|2|1", then "2|1", then "2|1|".
            RUBRIEK(8) = Replace(RUBRIEK(8), "#", "|")
            Do
                RUBRIEK(8) = Replace(RUBRIEK(8), "||", "|")
            Loop Until InStr(RUBRIEK(8), "||") = 0
            If Left(RUBRIEK(8), 1) = "|" Then
                RUBRIEK(8) = Mid(RUBRIEK(8), 2)
            End If
            If Right(RUBRIEK(8), 1) <> "|" Then
                RUBRIEK(8) = RUBRIEK(8) & "|"
            End If
        End If
        sColumnExt = RUBRIEK(8)

        ' Als een kolom "0" is, dan betekend dat dat de kolom niet getoond moet worden.
        ' GrtKolTot = totale breedte (in cm) van geselecteerde kolommen
        ' Breedtes worden in cm uitgedrukt.

        sBTW = RUBRIEK(6)
        ' Each call gets RUBRIEK(6), the column number and "1"; the two variables are reassigned
        ' before every call so each call starts from the same values.
        iKol = 1
        sPrijsCode = "1"
        sColumn10 = SetOptionToShowExt(sBTW, iKol, sPrijsCode, sColumnExt)
        sPrijsCode = RUBRIEK(6)
        iKol = 2
        sBTW = "1"
        sColumn20 = SetOptionToShowExt(sPrijsCode, iKol, sBTW, sColumnExt)
        sBTW = RUBRIEK(6)
        iKol = 3
        sPrijsCode = "1"
        sColumn20Prijs = SetOptionToShowExt(sBTW, iKol, sPrijsCode, sColumnExt)
        sPrijsCode = RUBRIEK(6)
        iKol = 4
        sBTW = "1"
        sColumn40Prijs = SetOptionToShowExt(sPrijsCode, iKol, sBTW, sColumnExt)

        ' Without a custom order, the list is rebuilt in ascending order from the tokens 1 to 5
        ' found in sColumnExt after the calls above, dropping duplicates and any other tokens. A 5
        ' is kept, but both dispatch loops send it to the skip label like any unknown token.
        If bStandaard Then
            sStyle = ""
            sColumnExt = "|" & sColumnExt
            If InStr(sColumnExt, "|1|") > 0 Then sStyle = sStyle & "1|"
            If InStr(sColumnExt, "|2|") > 0 Then sStyle = sStyle & "2|"
            If InStr(sColumnExt, "|3|") > 0 Then sStyle = sStyle & "3|"
            If InStr(sColumnExt, "|4|") > 0 Then sStyle = sStyle & "4|"
            If InStr(sColumnExt, "|5|") > 0 Then sStyle = sStyle & "5|"
            sColumnExt = sStyle
        End If

        ' Relative width weights for columns 1 to 4; iGrootte20 is a Double so its 1.2 is not
        ' rounded to an integer.
        iGrootte10 = 5
        iGrootte20 = 1.2
        iGrootte20Prijs = 2
        iGrootte40Prijs = 2
        GrtKolTot = 0

        ' Columns 1 and 2 count as shown unless their setting is "0"; columns 3 and 4 count as
        ' shown only when it is exactly "1". The same tests are repeated everywhere below.
        If sColumn10 = "0" Then
        Else
            GrtKolTot = GrtKolTot + iGrootte10
        End If
        If sColumn20 = "0" Then
        Else
            GrtKolTot = GrtKolTot + iGrootte20
        End If
        If sColumn20Prijs = "1" Then
            GrtKolTot = GrtKolTot + iGrootte20Prijs
        End If
        If sColumn40Prijs = "1" Then
            GrtKolTot = GrtKolTot + iGrootte40Prijs
        End If

        GrtKol10 = 0
        GrtKol20 = 0
        GrtKol20Prijs = 0
        GrtKol40Prijs = 0

        ' Each shown column gets 16.3 * weight / total weight, rounded to one decimal. With all
        ' four shown the total is 10.2, giving 8.0, 1.9, 3.2 and 3.2 cm. A division only runs for
        ' a shown column, so GrtKolTot is never zero here.
        If sColumn10 = "0" Then
        Else
            GrtKol10 = CDbl(Format(rGrootte / GrtKolTot * iGrootte10, "0.0"))
        End If
        If sColumn20 = "0" Then
        Else
            GrtKol20 = CDbl(Format(rGrootte / GrtKolTot * iGrootte20, "0.0"))
        End If
        If sColumn20Prijs = "1" Then
            GrtKol20Prijs = CDbl(Format(rGrootte / GrtKolTot * iGrootte20Prijs, "0.0"))
        End If
        If sColumn40Prijs = "1" Then
            GrtKol40Prijs = CDbl(Format(rGrootte / GrtKolTot * iGrootte40Prijs, "0.0"))
        End If
        ' Afrondverschillen worden bij de eerste getoonde kolom opgeteld.
        GrtKolRest = GrtKol10 + GrtKol20 + GrtKol20Prijs + GrtKol40Prijs
        ' The rounding remainder goes to one shown column. Example with columns 2, 3 and 4:
        ' weights total 5.2, widths 3.8 + 6.3 + 6.3 = 16.4, remainder -0.1, so column 2 becomes
        ' 3.7.
        GrtKolRest = CDbl(Format(rGrootte - GrtKolRest, "0.0"))
        If GrtKolRest = 0 Then
        Else
            ' Only a positive remainder can go to column 1; a negative one passes to the first
            ' shown column after it.
            If GrtKolRest > 0 And GrtKol10 > 0 Then
                GrtKol10 = GrtKol10 + GrtKolRest
                GrtKolRest = 0
            End If
            If GrtKolRest <> 0 And GrtKol20 > 0 Then
                GrtKol20 = GrtKol20 + GrtKolRest
                GrtKolRest = 0
            End If
            If GrtKolRest <> 0 And GrtKol20Prijs > 0 Then
                GrtKol20Prijs = GrtKol20Prijs + GrtKolRest
                GrtKolRest = 0
            End If
            If GrtKolRest <> 0 And GrtKol40Prijs > 0 Then
                GrtKol40Prijs = GrtKol40Prijs + GrtKolRest
                GrtKolRest = 0
            End If
        End If

        ' BEHCODE is always True, so nrr ends equal to giNr32Records, or 0 when there are no
        ' records.
        For iBreuk = 1 To giNr32Records
            BEHCODE = True
            If BEHCODE Then
                nrr = nrr + 1
            End If
        Next iBreuk
        ' With no records and TOTALEN not "X", no table is made: any non-blank TOTALEN text is
        ' sent followed by "~". With "X", one body row is reserved and the "XSETX" marker later
        ' fills it with TEKST(666).
        If nrr < 1 And TOTALEN <> "X" Then
            If Trim(TOTALEN) <> "" Then
                OUTSTR(TOTALEN, WAIT)
                OUTSTR("~", WAIT)
            End If
            Exit Sub
        ElseIf nrr < 1 And TOTALEN = "X" Then
            nrr = 1
            TOTALEN = "XSETX"
        End If
        ' Five extra rows hold the totals block: excluding-BTW total, BTW, including-BTW total, an
        ' empty row and a final row.
        If NIETTV <> "0" Then
            nrr = nrr + 5
        End If
        ' The introductory text is written before the table is inserted.
        If Trim(INLED) <> "" Then
            PlaatsInleidingNietvantoepassingZinWW(INLED, "", WAIT)
        End If
        ' Number of shown columns, used for the table size and for the tabs that reach the last
        ' cells of the totals rows.
        iKol = 0
        If sColumn10 <> "0" Then
            iKol = iKol + 1
        End If
        If sColumn20 <> "0" Then
            iKol = iKol + 1
        End If
        If sColumn20Prijs = "1" Then
            iKol = iKol + 1
        End If
        If sColumn40Prijs = "1" Then
            iKol = iKol + 1
        End If

        ' One more row for the header.
        nrr = nrr + 1
        ' Sets a right-aligned tab stop 0.3 cm inside the cell's width. The totals use the width
        ' of the last shown column in the order list.
        TABSPREADVPG = GrtKol40Prijs - 0.3  ' TAB op vierde kolom
        NrKol = 0
        ' Walks the whole order list until General.GetField returns an empty field, so the
        ' right-aligned tab ends up inside the last shown column in that list. If no listed column
        ' is shown, the column 4 value from the line above stays.
        Do
            NrKol = NrKol + 1
            sColumns = General.GetField(sColumnExt, NrKol)
            If sColumns = "1" And sColumn10 <> "0" Then TABSPREADVPG = GrtKol10 - 0.3
            If sColumns = "2" And sColumn20 <> "0" Then TABSPREADVPG = GrtKol20 - 0.3
            If sColumns = "3" And sColumn20Prijs = "1" Then TABSPREADVPG = GrtKol20Prijs - 0.3
            If sColumns = "4" And sColumn40Prijs = "1" Then TABSPREADVPG = GrtKol40Prijs - 0.3
        Loop Until sColumns = ""
        ' Tab position for the price cells of column 3, 0.3 cm inside its width.
        TABEL = GrtKol20Prijs - 0.3 'TAB op derde kolom
        ' Str adds a leading space to both numbers inside the command text.
        General.LKE("[TableInsertTable .NumColumns=" & Str(iKol) & ", .NumRows=" & Str(nrr) & "]")
        General.LKE("[TableSelectTable]")
        If fn <> "" Then
            General.LKE("[FormatFont .Points=""" & Str(vFontGrootte) & """, .Font=""" & fn & """]")
        Else
            General.LKE("[FormatFont .Points=""" & Str(vFontGrootte) & """]")
        End If
        ' The font and spacing commands apply to the whole table, because it is still selected.
        General.LKE("[FormatParagraph .Before=""" & vParBef & " pt"", .After=""" & vParAft & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        General.LKE("[TableRowHeight .AllowRowSplit = 0]")
        ' Every row is kept with the next; the last row has this turned off at the end, so the
        ' table is not split across pages.
        General.LKE("[FormatParagraph .KeepWithNext=1]")
        ' Shrinks the table selection to its start so the row selection that follows covers the
        ' header row, which gets bold and top and bottom borders.
        General.LKE("[CharLeft 1]")
        General.LKE("[TableSelectRow]")
        General.LKE("[Bold 1]")
        General.LKE("[BorderTop 1]")
        General.LKE("[BorderBottom 1]")
        ' Key sequence in SendKeys-style notation, sent before the header cells are filled.
        OUTSTR("%{HOME}", WAIT)
        bEerste = True
        ' GoTo-based loop over the order list: each token jumps to the block for its column,
        ' VERDER loops back, and the empty field after the last token exits to EINDE.
        NrKol = 0
3020:
        NrKol = NrKol + 1
        sColumns = General.GetField(sColumnExt, NrKol)
        If sColumns = "" Then
            GoTo EINDE
        ElseIf sColumns = "1" Then
            GoTo BDEO
        ElseIf sColumns = "2" Then
            GoTo BDTW
        ElseIf sColumns = "3" Then
            GoTo BDTH
        ElseIf sColumns = "4" Then
            GoTo BDFO
        Else
            GoTo VERDER
        End If
BDEO:
        If sColumn10 <> "0" Then
            ' The header starts in the first cell, so DoTab is skipped before the first shown
            ' caption and moves to the next cell before each later one. The column width is set
            ' while the cursor is in that column.
            If bEerste = False Then Call DoTab()
            bEerste = False
            General.LKE("[TableColumnWidth .ColumnWidth=""" & GrtKol10 & " cm"", .SpaceBetweenCols=""" & SPATIE & """]")
            OUTSTR(TEKST(1010), WAIT)
        End If
        GoTo VERDER
BDTW:
        If sColumn20 <> "0" Then
            If bEerste = False Then Call DoTab()
            bEerste = False
            General.LKE("[TableColumnWidth .ColumnWidth=""" & GrtKol20 & " cm"", .SpaceBetweenCols=""" & SPATIE & """]")
            OUTSTR(TEKST(1011), WAIT)
        End If
        GoTo VERDER
BDTH:
        If sColumn20Prijs = "1" Then
            If bEerste = False Then Call DoTab()
            bEerste = False
            General.LKE("[TableColumnWidth .ColumnWidth=""" & GrtKol20Prijs & " cm"", .SpaceBetweenCols=""" & SPATIE & """]")
            OUTSTR(TEKST(1012), WAIT)
        End If
        GoTo VERDER
BDFO:
        If sColumn40Prijs = "1" Then
            If bEerste = False Then Call DoTab()
            bEerste = False
            General.LKE("[TableColumnWidth .ColumnWidth=""" & GrtKol40Prijs & " cm"", .SpaceBetweenCols=""" & SPATIE & """]")
            OUTSTR(TEKST(1013), WAIT)
        End If
VERDER:
        GoTo 3020
EINDE:
        ' One body row per record, with cells in the same order as the header. Fields 2 to 6 of
        ' each record fill columns 1 to 4; column 2 joins fields 3 and 4 with a space when field 4
        ' is not empty.
        For iBreuk = 1 To giNr32Records

            BEHCODE = True

            If BEHCODE Then
                NrKol = 0
3040:
                NrKol = NrKol + 1
                sColumns = General.GetField(sColumnExt, NrKol)
                If sColumns = "" Then
                    GoTo EINDE2
                ElseIf sColumns = "1" Then
                    GoTo YDEO
                ElseIf sColumns = "2" Then
                    GoTo YDTW
                ElseIf sColumns = "3" Then
                    GoTo YDTH
                ElseIf sColumns = "4" Then
                    GoTo YDFO
                Else
                    GoTo XVERDER
                End If
YDEO:
                If sColumn10 <> "0" Then
                    ' Every body cell, the first one too, starts with DoTab, which moves on from
                    ' the previous cell and wraps to the next row.
                    DoTab()
                    OUTSTR(General.GetField(gs32Records(iBreuk), 2), WAIT)
                End If
                GoTo XVERDER
YDTW:
                If sColumn20 <> "0" Then
                    Call DoTab()
                    sTyp = General.GetField(gs32Records(iBreuk), 3)
                    S = Trim(sTyp)
                    sTyp = General.GetField(gs32Records(iBreuk), 4)
                    If sTyp <> "" Then
                        S = S + " " + sTyp
                    End If
                    OUTSTR(S, WAIT)
                End If
                GoTo XVERDER
YDTH:
                If sColumn20Prijs = "1" Then
                    DoTab()
                    ' Clears the cell's tabs and sets a left tab at 0 and a right-aligned tab near
                    ' the cell's right edge, so "€{TAB}amount" puts the euro sign on the left and
                    ' the amount on the right.
                    General.LKE("[FormatTabs .ClearAll]")
                    General.LKE("[FormatTabs .Position = ""0 cm"", .Align = 0, .Leader = 0, .Set]")
                    General.LKE("[FormatTabs .Position = """ & TABEL & " cm"", .Align = 2, .Leader = 0, .Set]")
                    sTyp = General.GetField(gs32Records(iBreuk), 5)
                    ' The raw field is assigned first, so if Format raises an error, the
                    ' unformatted text is printed.
                    On Error Resume Next
                    sTyp = Format(General.GetField(gs32Records(iBreuk), 5), "0.00")
                    On Error GoTo 0
                    OUTSTR("€{TAB}" & sTyp, WAIT)
                End If
                GoTo XVERDER
YDFO:
                '  PRIJS inclusief of excl BTW steeds tonen
                If sColumn40Prijs = "1" Then
                    DoTab()
                    General.LKE("[FormatTabs .ClearAll]")
                    General.LKE("[FormatTabs .Position = ""0 cm"", .Align = 0, .Leader = 0, .Set]")
                    General.LKE("[FormatTabs .Position = """ & (GrtKol40Prijs - 0.3) & " cm"", .Align = 2, .Leader = 0, .Set]")
                    sTyp = General.GetField(gs32Records(iBreuk), 6)
                    On Error Resume Next
                    sTyp = Format(General.GetField(gs32Records(iBreuk), 6), "0.00")
                    On Error GoTo 0
                    OUTSTR("€{TAB}" & sTyp, WAIT)
                End If
XVERDER:
                GoTo 3040
EINDE2:
            End If
        Next iBreuk
        ' The reserved empty-record row shows TEKST(666) in its first cell. When totals follow,
        ' iKol-1 more tabs reach its last cell, so the next DoTab starts a new row.
        If TOTALEN = "XSETX" Then
            DoTab()
            OUTSTR(TEKST(666), WAIT)
            If NIETTV <> "0" Then
                For iBreuk = 1 To iKol - 1
                    DoTab()
                Next iBreuk
            End If
        End If
        ' Each totals row takes iKol tabs: the label goes right-aligned into column iKol-1 and the
        ' amount into column iKol, using the tab position of the last shown column.
        If NIETTV <> "0" Then
            DoTab()
            For iBreuk = 1 To iKol - 2
                DoTab()
            Next iBreuk
            General.LKE("[RightPara]")
            OUTSTR(TEKST(1014), WAIT)
            DoTab()
            General.LKE("[FormatTabs .ClearAll]")
            General.LKE("[FormatTabs .Position = ""0 cm"", .Align = 0, .Leader = 0, .Set]")
            General.LKE("[FormatTabs .Position = """ & TABSPREADVPG & " cm"", .Align = 2, .Leader = 0, .Set]")
            sTyp = gsFactuurPrijsExBTWTotaal
            On Error Resume Next
            sTyp = Format(gsFactuurPrijsExBTWTotaal, "0.00")
            On Error GoTo 0
            OUTSTR("€{TAB}" & sTyp, WAIT)
            DoTab()
            For iBreuk = 1 To iKol - 2
                DoTab()
            Next iBreuk
            General.LKE("[RightPara]")
            OUTSTR(TEKST(1015), WAIT)
            DoTab()
            ' A BTW value of "-1" prints the right-aligned text TEKST(1016) in place of an amount.
            If gsFactuurBTW = "-1" Then
                General.LKE("[RightPara]")
                OUTSTR(TEKST(1016), WAIT)
            Else
                General.LKE("[FormatTabs .ClearAll]")
                General.LKE("[FormatTabs .Position = ""0 cm"", .Align = 0, .Leader = 0, .Set]")
                General.LKE("[FormatTabs .Position = """ & TABSPREADVPG & " cm"", .Align = 2, .Leader = 0, .Set]")
                sTyp = gsFactuurBTW
                On Error Resume Next
                sTyp = Format(gsFactuurBTW, "0.00")
                On Error GoTo 0
                OUTSTR("€{TAB}" & sTyp, WAIT)
            End If
            DoTab()
            For iBreuk = 1 To iKol - 2
                DoTab()
            Next iBreuk
            General.LKE("[RightPara]")
            OUTSTR(TEKST(1017), WAIT)
            DoTab()
            General.LKE("[FormatTabs .ClearAll]")
            General.LKE("[FormatTabs .Position = ""0 cm"", .Align = 0, .Leader = 0, .Set]")
            General.LKE("[FormatTabs .Position = """ & TABSPREADVPG & " cm"", .Align = 2, .Leader = 0, .Set]")
            sTyp = gsFactuurPrijsInBTW
            On Error Resume Next
            sTyp = Format(gsFactuurPrijsInBTW, "0.00")
            On Error GoTo 0
            OUTSTR("€{TAB}" & sTyp, WAIT)
            ' Two passes of iKol-2 tabs plus four DoTabs leave one row empty before the
            ' TEKST(1018) row, which repeats the including-BTW total.
            DoTab()
            ' lege velden onder BTW Totaal met VPG
            For iBreuk = 1 To iKol - 2
                DoTab()
            Next iBreuk
            DoTab()
            DoTab()
            For iBreuk = 1 To iKol - 2
                DoTab()
            Next iBreuk
            General.LKE("[RightPara]")
            OUTSTR(TEKST(1018), WAIT)
            DoTab()
            General.LKE("[FormatTabs .ClearAll]")
            General.LKE("[FormatTabs .Position = ""0 cm"", .Align = 0, .Leader = 0, .Set]")
            General.LKE("[FormatTabs .Position = """ & TABSPREADVPG & " cm"", .Align = 2, .Leader = 0, .Set]")
            sTyp = gsFactuurPrijsInBTW
            On Error Resume Next
            sTyp = Format(gsFactuurPrijsInBTW, "0.00")
            On Error GoTo 0
            OUTSTR("€{TAB}" & sTyp, WAIT)
        End If
        ' The cursor is in the last row here, so the bottom border and the cleared keep-with-next
        ' apply only to that row.
        General.LKE("[TableSelectRow]")
        General.LKE("[BorderBottom 1]")
        General.LKE("[FormatParagraph .KeepWithNext=0]")
        If VOPVOLG <> "" Then
            ' RUBRIEK(5), when given, names a macro that is run after the table is done.
            General.LKE("[ToolsMacro .Name=""" & VOPVOLG & """, .Run]")
        End If
        ' Moves to the end of the document and resets the style, so later output does not carry
        ' over the table formatting.
        General.LKE("[EndOfDocument]")
        General.LKE("[Style ""Normal""]")
    End Sub
End Module
