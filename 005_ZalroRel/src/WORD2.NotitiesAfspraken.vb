' Writes report content into a Word document, using bracketed commands sent with LKE and text or
' key strings sent with OUTSTR, and also turns a status code into its report text.
' NotitiesEnAfsprakentabelWW reads its settings from the RUBRIEK array and works out which of up
' to four columns to show and how wide each one is. It then counts the notes in
' gsNotitiesAfspraken that have text and builds a table with a header row, one row per such note
' and, for numbered remarks, a legend row. ComplexMatrixXLSX finds every numbered sibling of the
' workbook named in gsComplexMatrixExcelFile and issues one insert command per file, rewriting
' that global as it goes. Both routines read module-level arrays and counts rather than
' parameters.
Imports System.IO
Imports RALVORIA_Asbestos
Imports ZalroRel.General

Partial Module WORD2

    ''' <summary>
    ''' Value type that pairs a term with an integer count, a Double quantity and a unit string,
    ''' plus an array of address parts; assigning a Structure copies its fields, but the Adresses
    ''' array is shared by reference.
    ''' </summary>
    Structure MergeInfoStructure
        Dim Term As String
        Dim Aantal As Integer
        Dim Hoeveelheid As Double
        Dim Eenheid As String
        Dim NrAdresses As Integer
        Dim Adresses() As MergeInfoStructureAddress
    End Structure
    ''' <summary>
    ''' Splits one address into street text, an integer house number, a Lettre string and an
    ''' addition string.
    ''' </summary>
    Structure MergeInfoStructureAddress
        Dim Address As String
        Dim Number As Integer
        Dim Lettre As String
        Dim Addition As String
    End Structure

    ''' <summary>
    ''' Returns StatusCode unchanged unless it is non-empty and matches, ignoring case, the Code of
    ''' an entry in the table chosen by Mode. For the first match it returns ReportText, falls back
    ''' to Name, and keeps the code itself when both are empty. Mode "COMPLEX" searches
    ''' gsStatusAdresComplex; any other value searches gsStatusRuimteBronComplex.
    ''' </summary>
    Function GetReportTextOfStatusCode(ByVal StatusCode As String, Mode As String) As String
        GetReportTextOfStatusCode = StatusCode
        If StatusCode <> "" Then
            If Mode = "COMPLEX" Then
                If gsStatusAdresComplex.Length > 0 Then
                    For ii As Integer = 0 To gsStatusAdresComplex.Length - 1
                        ' Entries without a Code are skipped, so ToLower is never called on
                        ' Nothing.
                        If Not IsNothing(gsStatusAdresComplex(ii).Code) Then
                            ' The function name still holds the untouched StatusCode here, because
                            ' it is only reassigned on a match, right before Exit For.
                            If gsStatusAdresComplex(ii).Code.ToLower = GetReportTextOfStatusCode.ToLower Then
                                If gsStatusAdresComplex(ii).ReportText <> "" Then
                                    GetReportTextOfStatusCode = gsStatusAdresComplex(ii).ReportText
                                ElseIf gsStatusAdresComplex(ii).Name <> "" Then
                                    GetReportTextOfStatusCode = gsStatusAdresComplex(ii).Name
                                End If
                                ' Stops at the first match, so later entries with the same code
                                ' are never used.
                                Exit For
                            End If
                        End If
                    Next
                End If
            Else
                If gsStatusRuimteBronComplex.Length > 0 Then
                    For ii As Integer = 0 To gsStatusRuimteBronComplex.Length - 1
                        If Not IsNothing(gsStatusRuimteBronComplex(ii).Code) Then
                            If gsStatusRuimteBronComplex(ii).Code.ToLower = GetReportTextOfStatusCode.ToLower Then
                                If gsStatusRuimteBronComplex(ii).ReportText <> "" Then
                                    GetReportTextOfStatusCode = gsStatusRuimteBronComplex(ii).ReportText
                                ElseIf gsStatusRuimteBronComplex(ii).Name <> "" Then
                                    GetReportTextOfStatusCode = gsStatusRuimteBronComplex(ii).Name
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds the notes-and-agreements table in Word. RUBRIEK carries the settings: 2 intro text, 3
    ''' paragraph spacing, 4 font size, 5 orientation, 6 column options, 7 macro name, 8 fallback
    ''' text or marker, 9 date formatting flag, 10 column order. Index 10 is normalised in place, so
    ''' the caller's array changes.
    ''' </summary>
    Sub NotitiesEnAfsprakentabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim TABEL1_NOTITIA As Short
        Dim TABEL1_TEXTSCR As String
        Dim sTEXTKAR As String
        Dim TABEL1_POINT As String
        Dim FONT As String = ""
        Dim BOVEN As String
        Dim ONDER As String
        Dim DOEL2 As String
        Dim DOEL3 As String
        Dim PUNTEN As Short
        Dim TABEL1_GEBRUIKERM As String = ""
        Dim TABEL1_BR As String
        Dim TABEL1_VIADATUM As String
        Dim TABEL1_BRCODE As String
        Dim NIE_GESCHREVEN As Boolean
        Dim NK As Boolean
        Dim TABEL1_BETREFT As String
        Dim SETDAT As Boolean
        Dim TABEL1_TEXT As String
        Dim TABEL1_DATUM As String
        Dim TAB1_NIETTOEPASSING As String
        Dim SD As String
        Dim totaantalkol As Short
        Dim Tbl1_VOLGNR As Short

        Dim teller As Integer = 0
        Dim usedopmerk(teller) As String

        Dim TABEL1_BREEDTEDAT As Double

        DOEL2 = RUBRIEK(2)
        DOEL3 = RUBRIEK(3)
        TABEL1_POINT = RUBRIEK(4)
        TABEL1_BR = RUBRIEK(5)
        TABEL1_BETREFT = RUBRIEK(7)
        TABEL1_BRCODE = RUBRIEK(8)
        sTEXTKAR = RUBRIEK(9)

        ' Font size: an empty value or one outside 4..13 falls back to 10, e.g. "14" gives 10 and
        ' "12" gives 12.
        If TABEL1_POINT = "" Then
            PUNTEN = 10
        ElseIf VALSAFE(TABEL1_POINT) < 4 Or VALSAFE(TABEL1_POINT) > 13 Then
            PUNTEN = 10
        Else
            PUNTEN = VALSAFE(TABEL1_POINT)
        End If

        ' Spacing before and after each paragraph, in points, takes the same value from RUBRIEK(3)
        ' when it lies in 0..9 and 1 otherwise; Trim removes the leading space Str puts before
        ' positive numbers.
        If Trim(DOEL3) = "" Then
            BOVEN = "1"
            ONDER = "1"
        Else
            If VALSAFE(DOEL3) < 0 Or VALSAFE(DOEL3) > 9 Then
                BOVEN = "1"
                ONDER = "1"
            Else
                BOVEN = Trim(Str(VALSAFE(DOEL3)))
                ONDER = Trim(Str(VALSAFE(DOEL3)))
            End If

        End If

        ' Usable table width in cm: "1" means landscape and anything else portrait; the column
        ' widths below are shares of this figure.
        If TABEL1_BR = "1" Then
            TABEL1_BREEDTEDAT = 25 'landscape
        Else
            TABEL1_BREEDTEDAT = 16.3 'portret
        End If

        Dim NoTableFields As Boolean = True
        ' Normalises the column list to "a|b|" form: "#" becomes "|", repeated separators
        ' collapse, a leading one is dropped and a trailing one added, so "#1##3#" becomes "1|3|".
        ' GetField later reads it by position.
        If RUBRIEK(10) <> "" Then
            NoTableFields = False
            RUBRIEK(10) = Replace(RUBRIEK(10), "#", "|")
            Do
                RUBRIEK(10) = Replace(RUBRIEK(10), "||", "|")
            Loop Until InStr(RUBRIEK(10), "||") = 0
            If Left(RUBRIEK(10), 1) = "|" Then RUBRIEK(10) = Mid(RUBRIEK(10), 2)
            If Right(RUBRIEK(10), 1) <> "|" Then RUBRIEK(10) = RUBRIEK(10) & "|"
        End If
        Dim TableFields As String = RUBRIEK(10)

        Dim DefOptionToShow As String = "1"
        ' Each SetOptionToShowExt call yields the display option for one column (1 note text, 2
        ' date, 3 field 4, 4 picture or remark) from RUBRIEK(6), with TableFields passed along. An
        ' option of "0" hides a column, and column 3 is shown only when its option is exactly "1".
        Dim OptionToShow As String = SetOptionToShowExt(RUBRIEK(6), 1, DefOptionToShow, TableFields)

        DefOptionToShow = "1"
        Dim OptionToShowWeight As String = SetOptionToShowExt(RUBRIEK(6), 2, DefOptionToShow, TableFields)

        DefOptionToShow = "1"
        Dim OptionToShowAsbestosauzon As String = SetOptionToShowExt(RUBRIEK(6), 3, DefOptionToShow, TableFields)

        Dim OptionToShowPicture As String = SetOptionToShowExt(RUBRIEK(6), 4, "1", TableFields)

        ' Without an explicit list, TableFields is reduced to the tokens 1 to 4 found in it,
        ' always rebuilt in the order 1,2,3,4. Anything else is dropped, and an empty value stays
        ' empty, so no cells are written.
        If NoTableFields Then
            Dim newfields As String = ""
            TableFields = "|" & TableFields
            If InStr(TableFields, "|1|") > 0 Then newfields &= "1|"
            If InStr(TableFields, "|2|") > 0 Then newfields &= "2|"
            If InStr(TableFields, "|3|") > 0 Then newfields &= "3|"
            If InStr(TableFields, "|4|") > 0 Then newfields &= "4|"
            TableFields = newfields
        End If


        ' These are relative column weights, not centimetres; the picture column shrinks to 0.5
        ' when it only holds a number (options "2" and "3").
        Dim Cm_OptionToShow As Short = 2
        Dim Cm_OptionToShowWeight As Double = 1.5
        Dim Cm_OptionToShowAsbestosauzon As Short = 3
        Dim Cm_OptionToShowPicture As Double = 5
        If OptionToShowPicture = "2" Or OptionToShowPicture = "3" Then Cm_OptionToShowPicture = 0.5

        Dim totalcolumns As Double
        totalcolumns = 0

        If OptionToShow <> "0" Then totalcolumns += Cm_OptionToShow
        If OptionToShowWeight <> "0" Then totalcolumns += Cm_OptionToShowWeight
        If OptionToShowAsbestosauzon = "1" Then totalcolumns += Cm_OptionToShowAsbestosauzon
        If OptionToShowPicture <> "0" Then totalcolumns += Cm_OptionToShowPicture


        Dim Cm_OptionToShowExt As Double = 0
        Dim Cm_OptionToShowWeightExt As Double = 0
        Dim Cm_OptionToShowAsbestosauzonExt As Double = 0
        Dim Cm_OptionToShowPictureExt As Double = 0

        ' Each visible column gets its weight's share of the table width, rounded to one decimal.
        ' Example, portrait with picture option "2": weights 2+1.5+3+0.5 = 7, which gives widths
        ' of 4.7, 3.5, 7.0 and 1.2 cm.
        If OptionToShow <> "0" Then Cm_OptionToShowExt = Format((TABEL1_BREEDTEDAT / totalcolumns * Cm_OptionToShow), "0.0")
        If OptionToShowWeight <> "0" Then Cm_OptionToShowWeightExt = Format((TABEL1_BREEDTEDAT / totalcolumns * Cm_OptionToShowWeight), "0.0")
        If OptionToShowAsbestosauzon = "1" Then Cm_OptionToShowAsbestosauzonExt = Format((TABEL1_BREEDTEDAT / totalcolumns * Cm_OptionToShowAsbestosauzon), "0.0")
        If OptionToShowPicture <> "0" Then Cm_OptionToShowPictureExt = Format((TABEL1_BREEDTEDAT / totalcolumns * Cm_OptionToShowPicture), "0.0")

        Dim totals As Double = Cm_OptionToShowExt + Cm_OptionToShowWeightExt + Cm_OptionToShowAsbestosauzonExt + Cm_OptionToShowPictureExt

        ' Rounding can leave the widths summing to more or less than the table width; in the
        ' example 16.3 - 16.4 = -0.1.
        totals = Format((TABEL1_BREEDTEDAT - totals), "0.0")

        ' The whole difference goes to one column. A positive remainder goes to the first visible
        ' column in the order text, date, field 4, picture, while a negative one skips the text
        ' column, so in the example the date column drops to 3.4 cm.
        If totals <> 0 Then
            'adjust the width (resize)
            If totals > 0 And Cm_OptionToShowExt > 0 Then
                Cm_OptionToShowExt = Cm_OptionToShowExt + totals
                totals = 0
            End If

            If totals <> 0 And Cm_OptionToShowWeightExt > 0 Then
                Cm_OptionToShowWeightExt = Cm_OptionToShowWeightExt + totals
                totals = 0
            End If

            If totals <> 0 And Cm_OptionToShowAsbestosauzonExt > 0 Then
                Cm_OptionToShowAsbestosauzonExt = Cm_OptionToShowAsbestosauzonExt + totals
                totals = 0
            End If

            If totals <> 0 And Cm_OptionToShowPictureExt > 0 Then
                Cm_OptionToShowPictureExt = Cm_OptionToShowPictureExt + totals
                totals = 0
            End If


        End If


        ' Counts the notes whose text (field 2) is non-empty; only those get a row, and the count
        ' also decides whether a table is built at all.
        For TABEL1_NOTITIA = 1 To giNrNotitiesAfspraken
            NIE_GESCHREVEN = True
            TAB1_NIETTOEPASSING = GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 2) 'notitia text
            If TAB1_NIETTOEPASSING = "" Then NIE_GESCHREVEN = False
            If NIE_GESCHREVEN = True Then Tbl1_VOLGNR = Tbl1_VOLGNR + 1
        Next

        ' With no such notes and a plain text in RUBRIEK(8), that text and a "~" are sent instead
        ' of a table; a blank value writes nothing.
        If Tbl1_VOLGNR < 1 And TABEL1_BRCODE <> "X" And UCase(Left(TABEL1_BRCODE, 7)) <> "[TABEL]" Then
            If Trim(TABEL1_BRCODE) <> "" Then
                OUTSTR(TABEL1_BRCODE, WAIT)
                OUTSTR("~", WAIT)
            End If
        Else
            ' "X" or a case-insensitive "[TABEL]" prefix forces a one-row table. Text after the
            ' prefix replaces the intro, e.g. "[TABEL]Geen notities" makes DOEL2 "Geen notities",
            ' and the "XSETX" marker makes the not-applicable text fill that row later.
            If Tbl1_VOLGNR < 1 And (TABEL1_BRCODE = "X" Or UCase(Left(TABEL1_BRCODE, 7)) = "[TABEL]") Then
                Tbl1_VOLGNR = 1
                If UCase(Left(TABEL1_BRCODE, 7)) = "[TABEL]" Then If Len(TABEL1_BRCODE) > 7 Then DOEL2 = Mid(TABEL1_BRCODE, 8)
                TABEL1_BRCODE = "XSETX"
            End If
            If Trim(DOEL2) <> "" Then Call PlaatsInleidingNietvantoepassingZinWW(DOEL2, "", WAIT)

            ' The column count must match the cells the header loop fills, which uses the same
            ' four visibility tests.
            totaantalkol = 0
            If OptionToShow <> "0" Then totaantalkol = totaantalkol + 1
            If OptionToShowWeight <> "0" Then totaantalkol = totaantalkol + 1
            If OptionToShowAsbestosauzon = "1" Then totaantalkol = totaantalkol + 1
            If OptionToShowPicture <> "0" Then totaantalkol = totaantalkol + 1

            ' Adds one row for the header and, with numbered pictures, one more for the legend at
            ' the bottom.
            Tbl1_VOLGNR = Tbl1_VOLGNR + 1 'kolom -labels
            If OptionToShowPicture = "2" Or OptionToShowPicture = "3" Then Tbl1_VOLGNR = Tbl1_VOLGNR + 1

            ' Formatting is applied to the whole table first: KeepWithNext on every paragraph
            ' holds the rows together, and rows may not split across pages. CharLeft and
            ' TableSelectRow then narrow the selection to the header row for bold and borders.
            LKE("[TableInsertTable .NumColumns=" & Str(totaantalkol) & ", .NumRows=" & Str(Tbl1_VOLGNR) & "]")
            LKE("[TableSelectTable]")
            If FONT <> "" Then
                LKE("[FormatFont .Points=""" & Str(PUNTEN) & """, .Font=""" & FONT & """]")
            Else
                LKE("[FormatFont .Points=""" & Str(PUNTEN) & """]")
            End If
            LKE("[FormatParagraph .Before=""" & BOVEN & " pt"", .After=""" & ONDER & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
            LKE("[TableRowHeight .AllowRowSplit = 0]")
            LKE("[FormatParagraph .KeepWithNext=1]")
            LKE("[CharLeft 1]")
            LKE("[TableSelectRow]")
            LKE("[Bold 1]")
            LKE("[BorderTop 1]")
            LKE("[BorderBottom 1]")
            OUTSTR("%{HOME}", WAIT)

            ' SETDAT marks the first header cell: DoTab is sent before every cell except that one,
            ' so the text starts in the first cell. Each column's width is set while the cursor is
            ' in it, and tokens whose column is hidden are skipped.
            SETDAT = True
            Dim kol As Double = 0
            Do
                kol += 1
                ' kol is converted to text for GetField; an empty field ends the list, so the
                ' column order follows TableFields.
                SD = GetField(TableFields, CStr(kol))
                If SD = "" Then Exit Do

                Select Case SD
                    Case "1"
                        If OptionToShow <> "0" Then
                            If SETDAT = False Then Call DoTab()
                            SETDAT = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & CStr(Cm_OptionToShowExt) & " cm"", .SpaceBetweenCols=""" & TABEL1_GEBRUIKERM & """]")

                            OUTSTR(VERTAAL.TEKST(650), WAIT)
                        End If
                    Case "2"
                        If OptionToShowWeight <> "0" Then
                            If SETDAT = False Then Call DoTab()
                            SETDAT = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & CStr(Cm_OptionToShowWeightExt) & " cm"", .SpaceBetweenCols=""" & TABEL1_GEBRUIKERM & """]")

                            OUTSTR(VERTAAL.TEKST(651), WAIT)
                        End If
                    Case "3"
                        If OptionToShowAsbestosauzon = "1" Then
                            If SETDAT = False Then Call DoTab()
                            SETDAT = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & CStr(Cm_OptionToShowAsbestosauzonExt) & " cm"", .SpaceBetweenCols=""" & TABEL1_GEBRUIKERM & """]")

                            OUTSTR(VERTAAL.TEKST(653), WAIT)
                        End If
                    Case "4"
                        If OptionToShowPicture <> "0" Then
                            If SETDAT = False Then Call DoTab()
                            SETDAT = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & CStr(Cm_OptionToShowPictureExt) & " cm"", .SpaceBetweenCols=""" & TABEL1_GEBRUIKERM & """]")

                            If OptionToShowPicture = "2" Or OptionToShowPicture = "3" Then
                                OUTSTR(VERTAAL.TEKST(1219), WAIT)
                            Else
                                OUTSTR(VERTAAL.TEKST(654), WAIT)
                            End If
                        End If
                End Select
            Loop

            ' Data rows use the same order and visibility tests as the header, with DoTab sent
            ' before every cell, since the cursor sits in the last cell written.
            For TABEL1_NOTITIA = 1 To giNrNotitiesAfspraken
                NIE_GESCHREVEN = True
                TAB1_NIETTOEPASSING = GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 2) 'notitia text
                If TAB1_NIETTOEPASSING = "" Then NIE_GESCHREVEN = False

                If NIE_GESCHREVEN = True Then

                    kol = 0
                    Do
                        kol += 1
                        SD = GetField(TableFields, CStr(kol))
                        If SD = "" Then Exit Do

                        Select Case SD
                            Case "1"
                                If OptionToShow <> "0" Then
                                    Call DoTab()
                                    OUTSTR(GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 2), WAIT)
                                End If
                            Case "2"
                                If OptionToShowWeight <> "0" Then
                                    Call DoTab()
                                    ' Field 3 is the date. If VALDATESMETCOMMA sets NK, the value
                                    ' it returns in TABEL1_DATUM is used, passed through
                                    ' DATACOMMASPLITS with "1" unless RUBRIEK(9) is "0"; otherwise
                                    ' the raw field is used.
                                    TABEL1_DATUM = GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 3)

                                    TABEL1_VIADATUM = TABEL1_DATUM
                                    TABEL1_DATUM = ""
                                    TABEL1_TEXT = ""
                                    NK = False
                                    VALDATESMETCOMMA(TABEL1_VIADATUM, TABEL1_DATUM, NK)
                                    If NK = True Then
                                        If sTEXTKAR <> "0" Then
                                            Call DATACOMMASPLITS(TABEL1_DATUM, TABEL1_VIADATUM, "1")
                                        Else
                                            TABEL1_VIADATUM = TABEL1_DATUM
                                        End If
                                    Else
                                        TABEL1_VIADATUM = GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 3)
                                        'verwijder het tijdstip
                                        If InStr(TABEL1_VIADATUM, "0:00:00") > 0 Then
                                            TABEL1_VIADATUM = Trim(Left(TABEL1_VIADATUM, (InStr(TABEL1_VIADATUM, "0:00:00") - 1)))
                                        End If
                                    End If
                                    TABEL1_TEXT = Trim(TABEL1_VIADATUM)
                                    OUTSTR(TABEL1_TEXT, WAIT)
                                End If
                            Case "3"
                                If OptionToShowAsbestosauzon = "1" Then
                                    Call DoTab()
                                    OUTSTR(GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 4), WAIT)
                                End If
                            Case "4"
                                If OptionToShowPicture <> "0" Then
                                    Call DoTab()
                                    If OptionToShowPicture = "2" Or OptionToShowPicture = "3" Then
                                        ' Numbered remarks: field 5, with "##" turned into line
                                        ' breaks, is looked up case-insensitively in usedopmerk,
                                        ' and the cell gets its 1-based number; a new text is
                                        ' appended first. Example: "Zie foto", "zie FOTO",
                                        ' "Scheur" give 1, 1, 2. An empty remark leaves the cell
                                        ' blank.
                                        TABEL1_TEXTSCR = GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 5)

                                        If TABEL1_TEXTSCR <> "" Then TABEL1_TEXTSCR = Replace(TABEL1_TEXTSCR, "##", vbCrLf)

                                        Dim positie As Integer = -1
                                        ' usedopmerk(0) is never filled; teller is both the count
                                        ' and the last index.
                                        If teller > 0 Then
                                            For tel As Integer = 1 To teller
                                                If usedopmerk(tel).ToLower = TABEL1_TEXTSCR.ToLower Then
                                                    positie = tel
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        If positie < 0 AndAlso TABEL1_TEXTSCR <> "" Then
                                            teller += 1
                                            ReDim Preserve usedopmerk(teller)
                                            usedopmerk(teller) = TABEL1_TEXTSCR
                                            positie = teller
                                        End If

                                        If positie > 0 Then
                                            OUTSTR(positie.ToString, WAIT)
                                        End If
                                    Else
                                        ' Puts the full remark text in the cell, with each "##"
                                        ' sent as "+~" instead of a plain line end.
                                        TABEL1_TEXT = GetField(gsNotitiesAfspraken(TABEL1_NOTITIA), 5)

                                        If TABEL1_TEXT <> "" Then TABEL1_TEXT = Replace(TABEL1_TEXT, "##", "+~")
                                        OUTSTR(TABEL1_TEXT, WAIT)
                                    End If

                                End If
                        End Select
                    Loop


                End If

            Next
            ' Only set when the table was forced without notes: the single data row gets text 666,
            ' and with numbered pictures the row is selected and %{END} is sent.
            If TABEL1_BRCODE = "XSETX" Then
                Call DoTab()
                OUTSTR(VERTAAL.TEKST(666), WAIT) 'not applicable
                If OptionToShowPicture = "2" Or OptionToShowPicture = "3" Then 'text
                    LKE("[TableSelectRow]")
                    OUTSTR("%{END}", WAIT)
                End If
            End If

            ' The legend row lists each numbered remark once, so remarks used on several rows are
            ' spelled out in one place. The row is cleared first. With option "2" the heading 1216
            ' goes in the first cell and the list in the next; with option "3" the cells are
            ' merged and both go in one cell.
            If OptionToShowPicture = "2" Or OptionToShowPicture = "3" Then 'foto-nummers text can be on different pages and should be repeated
                Call DoTab()
                OUTSTR("%{HOME}", WAIT)
                LKE("[TableSelectRow]")
                LKE("[FormatParagraph .KeepWithNext=0]")
                ' Borders are only added here when no macro is run afterwards.
                If TABEL1_BETREFT = "" Then
                    LKE("[BorderTop 1]")
                    LKE("[BorderBottom 1]")
                End If

                LKE("[EditClear]")

                If OptionToShowPicture = "2" Then
                    OUTSTR("%{HOME}", WAIT)

                    OUTSTR(VERTAAL.TEKST(1216), WAIT)
                    Call DoTab()

                Else
                    OUTSTR("%{HOME}", WAIT)
                    LKE("[TableSelectRow]")
                    LKE("[TableMergeCells]")
                    OUTSTR("%{HOME}", WAIT)

                    OUTSTR(VERTAAL.TEKST(1216), WAIT)
                End If
                If teller > 0 Then
                    For uu As Integer = 1 To teller
                        ' A "~" separates entries; with option "3" it also comes before the first
                        ' one, because the heading already sits in the same cell.
                        If uu > 1 Or OptionToShowPicture = "3" Then 'text
                            OUTSTR("~", WAIT)
                        End If
                        ' A hanging indent and a 0.5 cm tab stop put the text after "n." in a
                        ' column, and the continuation lines of a multi-line remark get a {TAB} so
                        ' they line up under it. E.g. remark 2 "Scheur##in wand" is sent as
                        ' "2.{TAB}Scheur", a line break, then "{TAB}in wand".
                        LKE("[FormatParagraph .LeftIndent=""0.5 cm"" .firstindent=""-0.5 cm""]")
                        LKE("[FormatTabs .Position = ""0.5 cm"", .Align = 0, .Set]")

                        OUTSTR(uu.ToString & ".{TAB}" & usedopmerk(uu).Replace(vbCrLf, vbCrLf & "{TAB}"), WAIT)
                    Next

                    ' Applies the same paragraph settings again to the whole cell.
                    LKE("[SelectCell]")
                    LKE("[FormatParagraph .LeftIndent=""0.5 cm"" .firstindent=""-0.5 cm""]")
                    LKE("[FormatTabs .Position = ""0.5 cm"", .Align = 0, .Set]")

                Else
                    ' With no numbered remarks the legend cell gets text 1217, preceded by a space
                    ' in the merged-cell layout.
                    If OptionToShowPicture = "3" Then 'text
                        OUTSTR(" ", WAIT)
                    End If
                    OUTSTR(VERTAAL.TEKST(1217), WAIT) 'No opmerking in table
                End If
            Else
                ' Without a legend, the last data row gets the bottom border and drops
                ' KeepWithNext, so the table is not tied to whatever follows it.
                LKE("[TableSelectRow]")
                LKE("[BorderBottom 1]")
                LKE("[FormatParagraph .KeepWithNext=0]")
            End If

            ' RUBRIEK(7) names a Word macro that is run on the finished table; the cursor then
            ' goes to the document end and the style resets to Normal.
            If TABEL1_BETREFT <> "" Then LKE("[ToolsMacro .Name=""" & TABEL1_BETREFT & """, .Run]")

            LKE("[EndOfDocument]")
            LKE("[Style ""Normal""]")
        End If

    End Sub

    ''' <summary>
    ''' Inserts every numbered part of the complex matrix workbook. With gsComplexMatrixExcelFile
    ''' "Matrix_1.xlsx" the search pattern is "Matrix_*.xlsx" in the same folder; a name without
    ''' "_1" matches only that file.
    ''' </summary>
    Sub ComplexMatrixXLSX(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim DOEL2 As String = RUBRIEK(2)
        Dim DOEL5 As String = RUBRIEK(5)

        Try
            Dim FI As FileInfo = New FileInfo(gsComplexMatrixExcelFile)

            Dim arrFiles As String() = Directory.GetFiles(FI.DirectoryName, FI.Name.Replace("_1", "_*"))
            ' Sorts by length first and then by ordinal order, so "_2" comes before "_10", which a
            ' plain string sort would reverse.
            Array.Sort(arrFiles, Function(a As String, b As String) If(a.Length <> b.Length, a.Length.CompareTo(b.Length), String.CompareOrdinal(a, b)))

            Dim teller As Short = 1
            For Each file As String In arrFiles
                ' The global is overwritten with each file before the insert command is issued,
                ' and it keeps the last file afterwards.
                gsComplexMatrixExcelFile = file
                ' The intro text RUBRIEK(2) comes before the first part and RUBRIEK(5) before each
                ' later part; blank values write nothing.
                If teller = 1 Then
                    If Trim(DOEL2) <> "" Then Call PlaatsInleidingNietvantoepassingZinWW(DOEL2, "", WAIT)
                Else
                    If Trim(DOEL5) <> "" Then Call PlaatsInleidingNietvantoepassingZinWW(DOEL5, "", WAIT)
                End If

                LKE("[InsertComplexMatrixExcel]")
                OUTSTR("~", WAIT)
                teller += 1
            Next

        Catch ex As Exception
            ' Any exception, such as a missing folder, stops the remaining inserts, while parts
            ' already written stay in the document.
            Dim FOUTBESCHRIJVING As String = ex.Message

        End Try

    End Sub


End Module
