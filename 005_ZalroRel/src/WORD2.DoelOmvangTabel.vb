' Builds two checkbox tables in a Word document by sending bracketed Word command strings through
' LKE and typed text through OUTSTR. Each table has a narrow first column for a checked or
' unchecked symbol written by SetSymbolWW and a wide second column for the item text. Both
' routines read the same layout slots from RUBRIEK (font size, paragraph spacing, symbol size,
' symbol font, two character codes, borders) and fall back to defaults on bad values. They then
' insert and format the table and fill its cells in order, using DoTab to move between them. The
' first table marks report goals stored in gsDoelRapport; the second marks the research scope
' stored in gsOmvangInspectie. Which fixed item set or list is written depends on the selected
' investigation plan's Pre2017 flag and on an "F=" prefix in the stored selection.
Imports ZalroRel.General_2017

Partial Module WORD2

    ''' <summary>
    ''' Writes the report-goal table at the cursor. It has one row per goal, and its symbol column
    ''' is checked when the goal's code or name appears in gsDoelRapport. RUBRIEK(8) is the table
    ''' font, RUBRIEK(9) the six-position item mask, RUBRIEK(10) the outside-border switch and
    ''' RUBRIEK(11) the switch for centering the symbol column.
    ''' </summary>
    Public Sub DoelRapportTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim FS As String = RUBRIEK(8)
        Dim Sel As String
        Dim L As Short
        Dim LABFONT As String
        Dim LABTEKST As String
        Dim LABPT As String
        Dim LABBEFORE As String
        Dim LABAFTER As String
        Dim c1w As String
        Dim c2w As String
        Dim zNrColumns As Short
        Dim zNrRows As Short
        Dim zFont As String
        Dim vFontSize As Short
        Dim c1s1 As String
        Dim c1s2 As String
        Sel = RUBRIEK(2)
        Dim SelectieItems As String = RUBRIEK(9)
        ' A mask shorter than six characters or all zeros would show no rows, so it is widened to
        ' all six items; "101000" keeps items 1 and 3.
        If Len(SelectieItems) < 6 Then SelectieItems = "111111"
        If SelectieItems = "000000" Then SelectieItems = "111111"
        c2w = "0.95 cm"
        c1w = "15.35 cm"
        ' An empty size, or one outside 6 to 20, gives 12 points, so "4" or "abc" becomes 12 and
        ' "10" stays 10.
        If Sel = "" Then
            vFontSize = 12
        ElseIf Val(Sel) < 6 Or Val(Sel) > 20 Then
            vFontSize = 12
        Else
            vFontSize = Val(Sel)
        End If
        LABBEFORE = RUBRIEK(3)
        ' L starts at -1 so a failed string-to-Short conversion, skipped by On Error Resume Next,
        ' counts as out of range; "x" or "45" for spacing both end as "1".
        L = -1
        On Error Resume Next
        L = LABBEFORE
        On Error GoTo 0
        LABBEFORE = "1"
        If L >= 0 And L <= 30 Then LABBEFORE = CStr(L)
        LABPT = RUBRIEK(4)
        L = -1
        On Error Resume Next
        L = LABPT
        On Error GoTo 0
        LABPT = "12"
        ' Symbol point size is kept only within 1 to 30, otherwise 12.
        If L >= 1 And L <= 30 Then LABPT = CStr(L)
        LABFONT = RUBRIEK(5)
        If LABFONT = "" Then LABFONT = "Wingdings 2"
        LABTEKST = RUBRIEK(6)
        L = -1
        On Error Resume Next
        L = LABTEKST
        On Error GoTo 0
        LABTEKST = "84"
        ' Both character codes passed to SetSymbolWW must be positive numbers, otherwise they fall
        ' back to 84 and 163.
        If L > 0 Then LABTEKST = CStr(L)
        LABAFTER = RUBRIEK(7)
        L = -1
        On Error Resume Next
        L = LABAFTER
        On Error GoTo 0
        LABAFTER = "163"
        If L > 0 Then LABAFTER = CStr(L)
        'JOUW WENST, OM NR VAN COLUMNS, ANALOOG VAN TABEL 2 = 2
        zNrColumns = 2
        zNrRows = 0
        ' Pre2017 plans get one row per nonzero mask position, so "110100" gives three rows; later
        ' plans always get four rows.
        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
            For L = 1 To 6
                If Mid$(SelectieItems, L, 1) <> "0" Then zNrRows += 1
            Next L
        Else
            zNrRows = 4
        End If
        zFont = "0.3 cm"
        LKE("[TableInsertTable .NumColumns=" & Str(zNrColumns) & ", .NumRows=" & Str(zNrRows) & "]")
        LKE("[TableSelectTable]")
        LKE("[FormatFont .Points=""" & Str(vFontSize) & """]")
        If FS <> "" Then LKE("[FormatFont .Font=""" & FS & """]")
        LKE("[FormatParagraph .Before=""" & LABBEFORE & " pt"", .After=""" & LABBEFORE & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        LKE("[TableRowHeight .AllowRowSplit = 0]")
        LKE("[Bold 0]")
        ' KeepWithNext is on for every row while the table is built and is switched off for the
        ' last row at the end, so the table stays on one page but text after it can break away.
        LKE("[FormatParagraph .KeepWithNext=1]")
        ' Inside borders are always drawn; outside borders only when RUBRIEK(10) is "1"; a top
        ' border on the first row and a bottom border on the last row are added separately.
        If RUBRIEK(10) = "1" Then
            LKE("[BorderInside 1]")
            LKE("[BorderOutside 1]")
        Else
            LKE("[BorderInside 1]")
        End If

        OUTSTR("%{HOME}", WAIT)
        LKE("[TableSelectRow]")
        LKE("[BorderTop 1]")
        OUTSTR("%{HOME}", WAIT)
        ' Widths are set column by column from the cursor, so the cursor must be in the first cell
        ' here, then DoTab moves it to the second column for its width.
        LKE("[TableColumnWidth .ColumnWidth=""" & c2w & """, .SpaceBetweenCols=""" & zFont & """]")
        If RUBRIEK(11) = "1" Then
            LKE("[TableSelectColumn]")
            LKE("[CenterPara]")
            LKE("[CharLeft 1]")
        End If
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & c1w & """, .SpaceBetweenCols=""" & zFont & """]")
        LKE("[TableSelectRow]")
        OUTSTR("%{HOME}", WAIT)
        ' Outside the "F=" form the stored selection is turned into a bar-delimited code list,
        ' e.g. "1#3#" becomes "|1|3|", so codes can be found as "|n|".
        c1s1 = Trim(gsDoelRapport)
        If Not c1s1.ToUpper.StartsWith("F=") Then ' OP UPPER-CASE
            If c1s1 <> "" Then c1s1 = "|" & c1s1
        End If
        c1s1 = c1s1.Replace("#", "|")
        Dim zNrItems As Short = 0
        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
            For L = 1 To 6
                If Mid$(SelectieItems, L, 1) <> "0" Then
                    zNrItems += 1

                    ' Each row after the first begins with a tab so the cursor moves from the
                    ' previous text cell into the next row's symbol cell.
                    If zNrItems > 1 Then DoTab()
                    c1s2 = TEKST(520 + L)

                    ' Item L is checked only when "|L|" occurs, so with "|1|3|" items 1 and 3 are
                    ' checked and item 2 is not.
                    If InStr(c1s1, "|" & CStr(L) & "|") > 0 Then Sel = "1" Else Sel = "0"
                    SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                    DoTab()
                    OUTSTR(c1s2, WAIT)
                End If
            Next L
        Else
            ' In the "F=" form the selection holds list names rather than codes, and the rows come
            ' from the list box filled by DoelRapportLoadListbox instead of TEKST.
            If c1s1.ToUpper.StartsWith("F=") Then
                Dim zx As New ListBox
                gsRALVORIAAsbestos.DoelRapportLoadListbox(zx, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, True)
                c1s1 = Trim(gsDoelRapport)
                ' Drops the "F=" prefix; "F=Sloop#Renovatie#" ends as "|Sloop|Renovatie|".
                c1s1 = c1s1.Substring(2)
                c1s1 = "|" & c1s1
                c1s1 = c1s1.Replace("#", "|")
                Dim zFound As Boolean = False
                For zFf As Short = 0 To zx.Items.Count - 1
                    c1s2 = gsRALVORIAGeneral.GetField(zx.Items(zFf).ToString, 1)
                    ' Before the rows are written, each list name is looked up in the stored
                    ' selection to see whether the selection names a list entry.
                    If InStr(c1s1.ToLower.Trim, "|" & c1s2.ToLower.Trim & "|") > 0 Then
                        zFound = True : Exit For
                    End If
                Next
                ' When no list entry matches, one extra entry built from the selection text,
                ' without its leading bar, is added so the stored selection still produces a row.
                If zFound = False Then
                    Dim zDf As String = c1s1.Substring(1)
                    zx.Items.Add(zDf & zDf & zDf)
                End If
                For L = 0 To zx.Items.Count - 1
                    zNrItems += 1
                    If zNrItems > 1 Then DoTab()
                    c1s2 = gsRALVORIAGeneral.GetField(zx.Items(L).ToString, 1)

                    ' Here the match is case-insensitive but not trimmed. Field 2 of the entry is
                    ' the shown text, with field 1 as the fallback when field 2 is empty.
                    If InStr(c1s1.ToLower, "|" & c1s2.ToLower & "|") > 0 Then Sel = "1" Else Sel = "0"
                    c1s2 = gsRALVORIAGeneral.GetField(zx.Items(L).ToString, 2)
                    If c1s2 = "" Then c1s2 = gsRALVORIAGeneral.GetField(zx.Items(L).ToString, 1)
                    SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                    DoTab()
                    OUTSTR(c1s2, WAIT)
                Next L

            Else
                For L = 1 To 4
                    zNrItems += 1
                    If zNrItems > 1 Then DoTab()
                    c1s2 = TEKST(530 + L)
                    Dim NewL As Integer = L
                    ' The four post-2017 rows use TEKST(531) to TEKST(534), but are checked by
                    ' other stored codes: row 1 by 7, row 2 by 1, row 3 by 4 and row 4 by 5.
                    If L = 4 Then NewL = 5 Else If L = 3 Then NewL = 4 Else If L = 2 Then NewL = 1 Else If L = 1 Then NewL = 7
                    If InStr(c1s1, "|" & NewL & "|") > 0 Then Sel = "1" Else Sel = "0"
                    SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                    DoTab()
                    OUTSTR(c1s2, WAIT)
                Next L

            End If
        End If
        ' The cursor is in the last row after filling, so this row gets the bottom border and
        ' loses KeepWithNext. LineDown then leaves the table and the Normal style is restored.
        LKE("[TableSelectRow]")
        LKE("[BorderBottom 1]")
        LKE("[FormatParagraph .KeepWithNext=0]")
        PAUSE(PAUSES(5))
        LKE("[LineDown 1]")
        PAUSE(PAUSES(6))
        LKE("[Style ""Normal""]")
    End Sub

    ''' <summary>
    ''' Writes the research-scope table at the cursor, with an optional merged heading row.
    ''' RUBRIEK(8) is the table font, RUBRIEK(9) the heading switch ("1" or "2"), RUBRIEK(11) an
    ''' optional Word macro run afterwards and RUBRIEK(12) the switch for centering the symbol
    ''' column.
    ''' </summary>
    Public Sub OmvangOnderzoekTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim zFactsheetname As String = RUBRIEK(8)
        Dim Sel As String
        Dim L As Short
        Dim LABFONT As String
        Dim LABTEKST As String
        Dim LABPT As String
        Dim LABBEFORE As String
        Dim LABAFTER As String
        Dim c1w As String
        Dim c2w As String
        Dim zNrColumns As Short
        Dim zNrRows As Short
        Dim zZ As Short
        Dim zFont As String
        Dim vFontSize As Short
        Dim zS1 As String
        Dim zS2 As String
        Dim zS3 As String
        Sel = RUBRIEK(2)
        c2w = "0.95 cm"
        c1w = "15.35 cm"
        If Sel = "" Then
            vFontSize = 12
        ElseIf Val(Sel) < 6 Or Val(Sel) > 20 Then
            vFontSize = 12
        Else
            vFontSize = Val(Sel)
        End If
        LABBEFORE = RUBRIEK(3)
        L = -1
        On Error Resume Next
        L = LABBEFORE
        On Error GoTo 0
        LABBEFORE = "1"
        If L >= 0 And L <= 30 Then LABBEFORE = CStr(L)
        LABPT = RUBRIEK(4)
        L = -1
        On Error Resume Next
        L = LABPT
        On Error GoTo 0
        LABPT = "12"
        If L >= 1 And L <= 30 Then LABPT = CStr(L)
        LABFONT = RUBRIEK(5)
        If LABFONT = "" Then LABFONT = "Wingdings 2"
        LABTEKST = RUBRIEK(6)
        L = -1
        On Error Resume Next
        L = LABTEKST
        On Error GoTo 0
        LABTEKST = "84"
        If L > 0 Then LABTEKST = CStr(L)
        LABAFTER = RUBRIEK(7)
        ' The value "-1" is passed to SetSymbolWW unchanged; any other value is checked like the
        ' other character code and falls back to 163.
        If LABAFTER <> "-1" Then
            L = -1
            On Error Resume Next
            L = LABAFTER
            On Error GoTo 0
            LABAFTER = "163"
            If L > 0 Then LABAFTER = CStr(L)
        End If
        zNrColumns = 2
        ' Row count is the fixed item count (five for Pre2017 plans, four otherwise) plus one when
        ' a heading row is asked for.
        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
            If RUBRIEK(9) = "1" Or RUBRIEK(9) = "2" Then
                zNrRows = 6
            Else
                zNrRows = 5
            End If
        Else
            If RUBRIEK(9) = "1" Or RUBRIEK(9) = "2" Then
                zNrRows = 5
            Else
                zNrRows = 4
            End If
        End If

        zFont = "0.3 cm"
        LKE("[TableInsertTable .NumColumns=" & Str(zNrColumns) & ", .NumRows=" & Str(zNrRows) & "]")
        LKE("[TableSelectTable]")
        LKE("[FormatFont .Points=""" & Str(vFontSize) & """]")
        If zFactsheetname <> "" Then LKE("[FormatFont .Font=""" & zFactsheetname & """]")
        LKE("[FormatParagraph .Before=""" & LABBEFORE & " pt"", .After=""" & LABBEFORE & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        LKE("[TableRowHeight .AllowRowSplit = 0]")
        LKE("[Bold 0]")
        LKE("[FormatParagraph .KeepWithNext=1]")
        If RUBRIEK(10) = "1" Then
            LKE("[BorderInside 1]")
            LKE("[BorderOutside 1]")
        Else
            LKE("[BorderInside 1]")
        End If
        OUTSTR("%{HOME}", WAIT)
        LKE("[TableSelectRow]")
        LKE("[BorderTop 1]")
        OUTSTR("%{HOME}", WAIT)
        LKE("[TableColumnWidth .ColumnWidth=""" & c2w & """, .SpaceBetweenCols=""" & zFont & """]")
        If RUBRIEK(12) = "1" Then
            LKE("[TableSelectColumn]")
            LKE("[CenterPara]")
            LKE("[CharLeft 1]")
        End If
        DoTab()
        LKE("[TableColumnWidth .ColumnWidth=""" & c1w & """, .SpaceBetweenCols=""" & zFont & """]")
        LKE("[TableSelectRow]")
        OUTSTR("%{HOME}", WAIT)
        ' Extends the selection over the first row's cells and merges them, then writes the bold
        ' heading with gsOmvangOnderzoekKort; "2" adds "~" after it. DoTab then moves on to the
        ' first item row.
        If RUBRIEK(9) = "1" Or RUBRIEK(9) = "2" Then
            LKE("[CharRight 2, 1]")
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            LKE("[Bold 1]")
            OUTSTR("Omvang onderzoek: " & gsOmvangOnderzoekKort, WAIT)
            If RUBRIEK(9) = "2" Then
                OUTSTR("~", WAIT)
            End If
            DoTab()
        End If
        ' A non-"F=" selection gets a leading and trailing bar after "#" is replaced, so "0#2"
        ' becomes "|0|2|". An "F=" selection keeps its prefix, so "F=Dak#Gevel" becomes
        ' "F=Dak|Gevel|".
        zS1 = Trim(gsOmvangInspectie)

        If zS1 <> "" Then
            If Not zS1.ToUpper.StartsWith("F=") Then ' OP UPPER-CASE
                If zS1 <> "" Then zS1 = "|" & zS1
            End If
            zS1 = zS1.Replace("#", "|") '' Vervang "#" door "|"
            If zS1 <> "" Then
                If Right$(zS1, 1) <> "|" Then zS1 &= "|" '' erop plakken
            End If
        End If
        ' The plan's own scope file is used when it names one. If that file is missing it is first
        ' copied from Reikwijdte.DAT, with copy errors ignored. Only a file that then exists
        ' replaces the default name.
        zS2 = "Reikwijdte.DAT"
        If gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile <> "" Then
            zS3 = gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile
            'VOORLOPIG NOG GEEN SORTERING OP BRON (AANNAME) LIGGEN ALLE BESTANDEN IN gsDirConfigCentraal
            If Not file.Exists(gsDirConfigCentraal & zS3) Then
                On Error Resume Next
                file.Copy(gsDirConfigCentraal & zS2, gsDirConfigCentraal & zS3)
                On Error GoTo 0
            End If
            'DINAMISCHE INVULLING Reikwijdte ongeacht of dit van storage bestand komt of afhankelijk van
            If file.Exists(gsDirConfigCentraal & zS3) Then zS2 = zS3
        End If
        'Dinamische invulling bestandsnaam/lijst
        If zS1.ToUpper.StartsWith("F=") AndAlso file.Exists(gsDirConfigCentraal & zS2) Then ' OP UPPER-CASE
            ' The file is read whole and split on CR LF lines. A read error leaves splitStrArr as
            ' Nothing, which the following check skips.
            On Error Resume Next
            Dim fs As New IO.FileStream(gsDirConfigCentraal & zS2, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Dim s As New IO.StreamReader(fs, System.Text.Encoding.Default)
            Dim splitStrArr() As String = Split(s.ReadToEnd(), vbCrLf)
            s.Close()
            fs.Close()
            On Error GoTo 0
            If Not IsNothing(splitStrArr) AndAlso splitStrArr.Length > 0 Then
                Dim readLine As String
                Dim zCXYZ As Integer = 0
                For zZ = 0 To splitStrArr.Length - 1
                    readLine = splitStrArr(zZ)
                    ' Lines with an empty first field make no row. Field 3 is the shown text,
                    ' falling back to field 1.
                    If gsRALVORIAGeneral.GetField(readLine, 1) = "" Then Continue For
                    Dim zSx As String = gsRALVORIAGeneral.GetField(readLine, 3)
                    If zSx = "" Then zSx = gsRALVORIAGeneral.GetField(readLine, 1)
                    If zCXYZ > 0 Then DoTab()
                    Sel = "0"
                    ' Mid$ from position 3 drops "F=", and the loop compares each field of the
                    ' remaining selection, case-insensitively, with the line's first field.
                    Dim sx As String = Mid$(zS1, 3)
                    Dim csmr As Integer = 0
Lbl_Continue:
                    csmr += 1
                    Dim zS01 As String = gsRALVORIAGeneral.GetField(sx, csmr)
                    ' The scan ends at the first empty field, so an empty entry in the middle of
                    ' the selection hides every name after it.
                    If zS01 = "" Then GoTo Lbl_Exit
                    If zS01.ToLower = gsRALVORIAGeneral.GetField(readLine, 1).ToLower Then
                        Sel = "1"
                        Dim zX01 As String = gsRALVORIAGeneral.GetField(readLine, 1).ToLower
                        ' After a match on one of the partial-object entries,
                        ' gsReikwijdteOnderzoekNamelijk is appended to the shown text when it is
                        ' not blank. The scan stops there; other matches keep scanning until an
                        ' empty field.
                        If Not IsNothing(zX01) AndAlso zX01.Trim <> "" _
                        AndAlso (zX01.Trim.ToLower = "Gedeelte van bouwwerk of object".ToLower OrElse zX01.Trim.StartsWith("Gedeelte van bouwkundige".ToLower) _
                        OrElse zX01.Trim.StartsWith("Gespecificeerd deel".ToLower)) Then
                            'Tekst items namelik toevoegen NAMELIJK?
                            If Not IsNothing(gsReikwijdteOnderzoekNamelijk) AndAlso gsReikwijdteOnderzoekNamelijk.Trim <> "" AndAlso Sel = "1" Then
                                zSx = zSx & " " & gsReikwijdteOnderzoekNamelijk
                            End If
                            GoTo Lbl_Exit
                        End If
                    End If
                    GoTo Lbl_Continue
Lbl_Exit:
                    zCXYZ += 1

                    SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                    ' The table font size is set again after the symbol so the item text does not
                    ' keep the symbol's size.
                    LKE("[FormatFont .Points=""" & Str(vFontSize) & """]")
                    DoTab()
                    OUTSTR(zSx, WAIT)
                Next
            End If
        Else
            'TER INFORMATIE REIKWIJDTE.DAT
            Sel = "0"
            ' Without a usable scope list, fixed rows are checked by codes 0 and 1, then 2, 3 and
            ' 4 for Pre2017 plans or 5 and 6 otherwise. These match the five or four rows counted
            ' earlier.
            If InStr(zS1, "|" & 0 & "|") > 0 Then Sel = "1"
            SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
            DoTab()
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                OUTSTR(TEKST(500), WAIT)
            Else
                OUTSTR(TEKST(505), WAIT)
            End If
            DoTab()

            Sel = "0"
            If InStr(zS1, "|" & 1 & "|") > 0 Then Sel = "1"
            SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
            DoTab()
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                OUTSTR(TEKST(501), WAIT)
            Else
                OUTSTR(TEKST(506), WAIT)
            End If
            DoTab()
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                Sel = "0"
                If InStr(zS1, "|" & 2 & "|") > 0 Then Sel = "1"
                SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                DoTab()
                OUTSTR("Representatieve steekproef (bijvoorbeeld bij flatgebouwen, 10{%} voor vergunning)", WAIT)
                DoTab()

                Sel = "0"
                If InStr(zS1, "|" & 3 & "|") > 0 Then Sel = "1"
                SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                DoTab()
                OUTSTR(TEKST(503), WAIT)
                DoTab()

                Sel = "0"
                If InStr(zS1, "|" & 4 & "|") > 0 Then Sel = "1"
                SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                DoTab()
                OUTSTR(TEKST(504), WAIT)
            Else
                Sel = "0"
                If InStr(zS1, "|" & 5 & "|") > 0 Then Sel = "1"
                SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                DoTab()
                OUTSTR(TEKST(507), WAIT)
                DoTab()

                Sel = "0"
                If InStr(zS1, "|" & 6 & "|") > 0 Then Sel = "1"
                SetSymbolWW(Sel, LABPT, LABFONT, LABTEKST, LABAFTER)
                DoTab()
                OUTSTR(TEKST(508), WAIT)
            End If
        End If
        LKE("[TableSelectRow]")
        LKE("[BorderBottom 1]")
        LKE("[FormatParagraph .KeepWithNext=0]")
        ' A macro named in RUBRIEK(11) runs while the last row is still selected, before the
        ' cursor leaves the table.
        If RUBRIEK(11) <> "" Then LKE("[ToolsMacro .Name=""" & RUBRIEK(11) & """, .Run]")
        PAUSE(PAUSES(5))
        LKE("[LineDown 1]")
        ' After leaving the table the cursor is sent to the end of the document before the Normal
        ' style is set.
        LKE("[EndOfDocument]")
        PAUSE(PAUSES(6))
        LKE("[Style ""Normal""]")
    End Sub

End Module
