' Turns report data into document output, sending text through OUTSTR and bracketed command
' strings through LKE, with each step steered by a RUBRIEK array of settings. One routine filters
' the global deskresearch records on their round field and on optional include and exclude code
' lists. It counts the matches first, then joins one chosen field per record into a single text
' with separators and a lead-in, or writes a fallback text when nothing matches. The other routine
' fills a two-column, seven-row table from the global earlier-research fields, taking font size,
' spacing, borders and an optional macro from RUBRIEK. When every one of those fields is blank, it
' writes only a fallback text.
Partial Module WORD2

    ''' <summary>
    ''' RUBRIEK(2) is the lead-in, RUBRIEK(3) a string of one-character flags, RUBRIEK(4) and
    ''' RUBRIEK(5) the include and exclude lists, RUBRIEK(6) the fallback text, RUBRIEK(7) controls
    ''' the closing "~", RUBRIEK(8) the list style and RUBRIEK(9) the lead-in used for more than one
    ''' entry.
    ''' </summary>
    Public Sub DeskresearchBronnenWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim TXT As String
        Dim DEELREF As String
        Dim DEELBR1 As String
        Dim DEELBR2 As String
        Dim DEELBR3 As String
        Dim DEELBR4 As String
        Dim DEELBR5 As String

        Dim PARAGRAPH As String
        Dim SCHIP As String
        Dim DEELSCHIP As String

        Dim ZS1 As String
        Dim IRST1 As String
        Dim IRST2 As String
        Dim uTERM3 As String
        Dim uSTR As String

        Dim INCL As Boolean
        Dim TELLER As Short
        Dim TELLER2 As Short
        Dim TELLEROUD As Short

        Dim BRON As String
        Dim ROND As String
        Dim ELEM4 As String

        PARAGRAPH = RUBRIEK(2)

        ' Each flag is the character at a fixed position of RUBRIEK(3), and only "1" switches an
        ' option on. In the second pass the first option found on, in the order tested there,
        ' wins: if positions 1 and 6 are both "1", the position 1 format is used.
        DEELREF = Mid(RUBRIEK(3), 1, 1)
        DEELBR1 = Mid(RUBRIEK(3), 2, 1)
        DEELBR2 = Mid(RUBRIEK(3), 3, 1)
        DEELBR3 = Mid(RUBRIEK(3), 4, 1)
        DEELBR4 = Mid(RUBRIEK(3), 5, 1)

        SCHIP = Mid(RUBRIEK(3), 7, 1)
        DEELSCHIP = Mid(RUBRIEK(3), 8, 1)
        ZS1 = Mid(RUBRIEK(3), 9, 1)
        IRST1 = Mid(RUBRIEK(3), 10, 1)
        IRST2 = Mid(RUBRIEK(3), 11, 1)

        DEELBR5 = Mid(RUBRIEK(3), 6, 1)
        uTERM3 = ""

        ' The include list has "#" between codes. It is rewritten with "|" and wrapped in "|" at
        ' both ends, so "A#B" becomes "|A|B|". The lookup of "|" & code & "|" then matches whole
        ' codes only, never "A" inside "AB".
        If Not RUBRIEK(4) = "" Then
            uTERM3 = Replace(RUBRIEK(4), "#", "|")
            If Not Right(uTERM3, 1) = "|" Then
                uTERM3 = uTERM3 & "|"
            End If
            If Not Left(uTERM3, 1) = "|" Then
                uTERM3 = "|" & uTERM3
            End If
        End If

        Dim uTERM4 As String
        uTERM4 = ""

        ' The exclude list is normalised the same way; a record whose code appears in it is
        ' dropped.
        If Not RUBRIEK(5) = "" Then
            uTERM4 = Replace(RUBRIEK(5), "#", "|")
            If Not Right(uTERM4, 1) = "|" Then
                uTERM4 = uTERM4 & "|"
            End If
            If Not Left(uTERM4, 1) = "|" Then
                uTERM4 = "|" & uTERM4
            End If
        End If

        ' TELLER starts at 1 and rises once for each record that passes, so TELLER <= 1 after the
        ' loop means no record passed.
        TELLER = 1

        ' This first pass only counts. Its filter must stay identical to the one in the second
        ' loop, or the fallback decision and the built text disagree.
        For TELLER2 = 1 To giNrDeskresearchRecords
            INCL = True
            ROND = GetField(gsDeskresearchRecords(TELLER2), 6)
            ELEM4 = GetField(gsDeskresearchRecords(TELLER2), 8)
            ' A record is kept only if field 6 is "1". A record with an empty field 8 skips both
            ' list checks, so it passes even when an include list is given.
            If Not ROND = "1" Then
                INCL = False
            End If
            If Not uTERM3 = "" Then
                If Not ELEM4 = "" Then
                    If InStr(uTERM3, "|" & ELEM4 & "|") = 0 Then
                        INCL = False
                    End If
                End If
            End If
            If Not uTERM4 = "" Then
                If Not ELEM4 = "" Then
                    If InStr(uTERM4, "|" & ELEM4 & "|") > 0 Then
                        INCL = False
                    End If
                End If
            End If

            If INCL = True Then
                TELLER = TELLER + 1
            End If
        Next TELLER2

        ' With no matching record, the trimmed RUBRIEK(6) is written as a fallback, followed by
        ' "~" unless RUBRIEK(7) is "0". If RUBRIEK(6) is blank, nothing is written.
        If TELLER <= 1 Then
            If Not Trim(RUBRIEK(6)) = "" Then
                uSTR = Trim(RUBRIEK(6))
                OUTSTR(uSTR, WAIT)
                If Not RUBRIEK(7) = "0" Then
                    uSTR = "~"
                    OUTSTR(uSTR, WAIT)
                End If
            End If
            Exit Sub
        End If

        TXT = ""

        ' TELLEROUD counts the entries actually appended. It can be lower than TELLER - 1 when the
        ' chosen field is empty for some records, and it decides below whether the RUBRIEK(9)
        ' lead-in is used.
        TELLEROUD = 0
        For TELLER2 = 1 To giNrDeskresearchRecords
            INCL = True
            ROND = GetField(gsDeskresearchRecords(TELLER2), 6)
            ELEM4 = GetField(gsDeskresearchRecords(TELLER2), 8)
            If Not ROND = "1" Then
                INCL = False
            End If
            If Not uTERM3 = "" Then
                If Not ELEM4 = "" Then
                    If InStr(uTERM3, "|" & ELEM4 & "|") = 0 Then
                        INCL = False
                    End If
                End If
            End If
            If Not uTERM4 = "" Then
                If Not ELEM4 = "" Then
                    If InStr(uTERM4, "|" & ELEM4 & "|") > 0 Then
                        INCL = False
                    End If
                End If
            End If
            ' Each record adds at most one entry. The first flag tested as "1" picks the format,
            ' and GoTo 410 jumps to Next so later flags are ignored. If no tested flag is "1",
            ' passing records add nothing.
            If INCL = True Then
                BRON = ""
                If DEELREF = "1" Then
                    ' The entry is field 2 with its first character lowercased, so "Rapport X"
                    ' becomes "rapport X". Entries are joined with "~" and each starts with "- ".
                    BRON = BRON & LCase(Left(GetField(gsDeskresearchRecords(TELLER2), 2), 1)) & Mid(GetField(gsDeskresearchRecords(TELLER2), 2), 2)
                    If Not BRON = "" Then
                        If Not TXT = "" Then TXT = TXT & "~"
                        TXT = TXT & "- " & BRON
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
                If DEELBR4 = "1" Then
                    ' The entry is "bron ", then field 2, then ": ", then field 7, each field with
                    ' its first letter lowercased. Because of the fixed prefix this entry is never
                    ' empty, so it is counted even when both fields are blank.
                    BRON = BRON & "bron " & LCase(Left(GetField(gsDeskresearchRecords(TELLER2), 2), 1)) & Mid(GetField(gsDeskresearchRecords(TELLER2), 2), 2) & ": "
                    BRON = BRON & LCase(Left(GetField(gsDeskresearchRecords(TELLER2), 7), 1)) & Mid(GetField(gsDeskresearchRecords(TELLER2), 7), 2)
                    If Not BRON = "" Then
                        If Not TXT = "" Then TXT = TXT & "~"
                        TXT = TXT & BRON
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
                If DEELBR5 = "1" Then
                    ' Field 16 is used, falling back to field 2 with a lowercased first letter
                    ' when field 16 is empty. With RUBRIEK(8) = "2" entries are joined with "|" so
                    ' they become a running list below; otherwise they are joined with "~".
                    BRON = GetField(gsDeskresearchRecords(TELLER2), 16)
                    If BRON = "" Then BRON = LCase(Left(GetField(gsDeskresearchRecords(TELLER2), 2), 1)) & Mid(GetField(gsDeskresearchRecords(TELLER2), 2), 2)
                    If Not BRON = "" Then
                        If RUBRIEK(8) = "2" Then
                            If Not TXT = "" Then TXT = TXT & "|"
                            TXT = TXT & BRON
                        Else
                            If Not TXT = "" Then TXT = TXT & "~"
                            TXT = TXT & BRON
                        End If
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
                If SCHIP = "1" Then
                    ' Positions 7 to 11 each take one raw field, 19 to 23, joined with "~". An
                    ' empty field adds nothing and is not counted.
                    BRON = BRON & GetField(gsDeskresearchRecords(TELLER2), 19)
                    If Not BRON = "" Then
                        If Not TXT = "" Then TXT = TXT & "~"
                        TXT = TXT & BRON
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
                If DEELSCHIP = "1" Then
                    BRON = BRON & GetField(gsDeskresearchRecords(TELLER2), 20)
                    If Not BRON = "" Then
                        If Not TXT = "" Then TXT = TXT & "~"
                        TXT = TXT & BRON
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
                If ZS1 = "1" Then
                    BRON = BRON & GetField(gsDeskresearchRecords(TELLER2), 21)
                    If Not BRON = "" Then
                        If Not TXT = "" Then TXT = TXT & "~"
                        TXT = TXT & BRON
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
                If IRST1 = "1" Then
                    BRON = BRON & GetField(gsDeskresearchRecords(TELLER2), 22)
                    If Not BRON = "" Then
                        If Not TXT = "" Then TXT = TXT & "~"
                        TXT = TXT & BRON
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
                If IRST2 = "1" Then
                    BRON = BRON & GetField(gsDeskresearchRecords(TELLER2), 23)
                    If Not BRON = "" Then
                        If Not TXT = "" Then TXT = TXT & "~"
                        TXT = TXT & BRON
                        TELLEROUD = TELLEROUD + 1
                    End If
                    GoTo 410
                End If
            End If
410:    Next TELLER2

        If Not TXT = "" Then
            ' A "|"-joined list is turned into prose: the last "|" becomes " en " and the rest
            ' become ", ", so "A|B|C" gives "A, B en C". Any "|" inside field text is treated the
            ' same way.
            If InStr(TXT, "|") > 0 Then
                TXT = Left(TXT, InStrRev(TXT, "|") - 1) & " en " & Mid(TXT, InStrRev(TXT, "|") + 1)
                TXT = Replace(TXT, "|", ", ")
            End If
            ' With more than one entry, a non-blank RUBRIEK(9) is the lead-in, otherwise PARAGRAPH
            ' is; a single entry always uses PARAGRAPH. A space goes between lead-in and text
            ' unless the lead-in already ends in "~" or a space.
            If TELLEROUD > 1 Then
                If Not Trim(RUBRIEK(9)) = "" Then
                    If Not Right(RUBRIEK(9), 1) = "~" And Not Right(RUBRIEK(9), 1) = " " Then
                        TXT = RUBRIEK(9) & " " & TXT
                    Else
                        TXT = RUBRIEK(9) & TXT
                    End If
                Else
                    If Not Trim(PARAGRAPH) = "" Then
                        If Not Right(PARAGRAPH, 1) = "~" And Not Right(PARAGRAPH, 1) = " " Then
                            TXT = PARAGRAPH & " " & TXT
                        Else
                            TXT = PARAGRAPH & TXT
                        End If
                    End If
                End If
            Else
                If Not Trim(PARAGRAPH) = "" Then
                    If Not Right(PARAGRAPH, 1) = "~" And Not Right(PARAGRAPH, 1) = " " Then
                        TXT = PARAGRAPH & " " & TXT
                    Else
                        TXT = PARAGRAPH & TXT
                    End If
                End If
            End If
            ' The whole text goes out in one OUTSTR call, then "~" unless RUBRIEK(7) is "0". When
            ' every passing record gave an empty entry, nothing is written here, not even the
            ' fallback.
            OUTSTR(TXT, WAIT)
            If Not RUBRIEK(7) = "0" Then
                uSTR = "~"
                OUTSTR(uSTR, WAIT)
            End If
        End If

    End Sub

    ''' <summary>
    ''' RUBRIEK(2) is the heading, RUBRIEK(3) the paragraph spacing in points, RUBRIEK(4) the font
    ''' size, RUBRIEK(5) the border mode, RUBRIEK(6) the fallback text, RUBRIEK(7) the line-break
    ''' mode for the explanation and RUBRIEK(8) an optional macro name.
    ''' </summary>
    Public Sub EerderUitgevoerdOnderzoekTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim TXT As String

        Dim PARAGRAPH As String
        Dim HEADING As String

        Dim LETTEROUT As String
        Dim COLPPW As String
        Dim COLOWW As String

        Dim FONTSIZE As Short
        Dim SPACEBEFORE As String
        Dim SPACEAFTER As String
        Dim NROFCOLS As Short
        Dim NROFROWS As Short

        Dim uSTR As String
        Dim uTERM3 As String
        Dim uTERMT As String

        Dim INCL As Boolean

        HEADING = RUBRIEK(2)
        PARAGRAPH = RUBRIEK(3)
        TXT = RUBRIEK(4)

        uTERM3 = RUBRIEK(8)

        ' These are the widths for the label column, the value column and the space between
        ' columns, passed as measured strings inside the table commands.
        LETTEROUT = "3.1 cm"
        COLPPW = "13.2 cm"
        COLOWW = "0.3 cm"

        ' The font size comes from RUBRIEK(4) only if it lies from 8 to 13. An empty or
        ' out-of-range value gives 10, so "12" gives 12 and "16" gives 10.
        If TXT = "" Then
            FONTSIZE = 10
        Else
            If VALSAFE(TXT) < 8 Or VALSAFE(TXT) > 13 Then
                FONTSIZE = 10
            Else
                FONTSIZE = CShort(VALSAFE(TXT))
            End If
        End If

        ' Spacing before and after uses one value: 0 to 9 points from RUBRIEK(3), otherwise 4. Str
        ' puts a leading space before positive numbers, which Trim removes.
        If Trim(PARAGRAPH) = "" Then
            SPACEBEFORE = "4"
            SPACEAFTER = "4"
        Else
            If VALSAFE(PARAGRAPH) < 0 Or VALSAFE(PARAGRAPH) > 9 Then
                SPACEBEFORE = "4"
                SPACEAFTER = "4"
            Else
                SPACEBEFORE = Trim(Str(VALSAFE(PARAGRAPH)))
                SPACEAFTER = Trim(Str(VALSAFE(PARAGRAPH)))
            End If
        End If
        INCL = True
        ' The table is skipped when all seven fields are blank after trimming; then only the
        ' trimmed RUBRIEK(6) is written, or nothing if that is blank too. One non-blank field is
        ' enough to draw the full table.
        If Trim(gsEerderUitgeverDoor) = "" And Trim(gsEerderUitgeverSCA) = "" And Trim(gsEerderUitgeverDIA) = "" And Trim(gsEerderUitgeverIDDIA) = "" And Trim(gsEerderUitgeverRapportnummer) = "" And Trim(gsEerderUitgeverVrijgave) = "" And Trim(gsEerderUitgeverToelichting) = "" Then
            INCL = False
        End If
        If Not INCL Then
            If Not Trim(RUBRIEK(6)) = "" Then
                uSTR = Trim(RUBRIEK(6))
                OUTSTR(uSTR, WAIT)
            End If
        Else

            ' The heading is kept with the next paragraph so it stays on the table's page.
            ' Keep-with-next is switched off again right after so it does not carry on past the
            ' heading.
            If Not Trim(HEADING) = "" Then
                uSTR = "[FormatParagraph .KeepWithNext=1]"
                LKE(uSTR)
                OUTSTR(HEADING, WAIT)
                uSTR = "~"
                OUTSTR(uSTR, WAIT)
                uSTR = "[FormatParagraph .KeepWithNext=0]"
                LKE(uSTR)
            End If

            ' The table has exactly 2 columns and 7 rows, one row for each label and value pair
            ' written below. Adding or removing a pair means changing NROFROWS with it.
            NROFCOLS = 2
            NROFROWS = 7
            uSTR = "[TableInsertTable .NumColumns=" & Str(NROFCOLS) & ", .NumRows=" & Str(NROFROWS) & "]"
            LKE(uSTR)
            uSTR = "[TableSelectTable]"
            LKE(uSTR)
            ' Font and paragraph settings are applied while the whole table is selected, so every
            ' cell gets them. Rows may not split across pages, and keep-with-next holds the rows
            ' together.
            uSTR = "[FormatFont .Points=" & ChrW(34) & Str(FONTSIZE) & ChrW(34) & "]"
            LKE(uSTR)
            uSTR = "[FormatParagraph .Before=" & ChrW(34) & SPACEBEFORE & " pt" & ChrW(34) & ", .After=" & ChrW(34) & SPACEAFTER & " pt" & ChrW(34) & ", .LineSpacingRule = 0, .LineSpacing = " & ChrW(34) & ChrW(34) & "]"
            LKE(uSTR)
            uSTR = "[TableRowHeight .AllowRowSplit = 0]"
            LKE(uSTR)
            uSTR = "[FormatParagraph .KeepWithNext=1]"
            LKE(uSTR)
            ' Borders are set here only when RUBRIEK(8) gives no macro: "2" draws inside lines,
            ' "1" draws outside and inside lines, and any other value draws none.
            If uTERM3 = "" Then
                If RUBRIEK(5) = "2" Then
                    uSTR = "[BorderInside 1]"
                    LKE(uSTR)
                ElseIf RUBRIEK(5) = "1" Then
                    uSTR = "[BorderOutside 1]"
                    LKE(uSTR)
                    uSTR = "[BorderInside 1]"
                    LKE(uSTR)
                End If
            End If
            ' The cursor moves left, ending the whole-table selection before the cells are filled.
            uSTR = "[CharLeft 1]"
            LKE(uSTR)
            ' The width is set for the column the cursor is in: 3.1 cm here for the labels, and
            ' 13.2 cm after the first DoTab, in the value column.
            uSTR = "[TableColumnWidth .ColumnWidth=" & ChrW(34) & LETTEROUT & ChrW(34) & ", .SpaceBetweenCols=" & ChrW(34) & COLOWW & ChrW(34) & "]"
            LKE(uSTR)
            uSTR = "Bedrijf:"
            OUTSTR(uSTR, WAIT)
            DoTab()
            uSTR = "[TableColumnWidth .ColumnWidth=" & ChrW(34) & COLPPW & ChrW(34) & ", .SpaceBetweenCols=" & ChrW(34) & COLOWW & ChrW(34) & "]"
            LKE(uSTR)
            OUTSTR(gsEerderUitgeverDoor, WAIT)
            DoTab()
            uSTR = "SCA-code:"
            OUTSTR(uSTR, WAIT)
            DoTab()
            OUTSTR(gsEerderUitgeverSCA, WAIT)
            DoTab()
            uSTR = "Naam DIA:"
            OUTSTR(uSTR, WAIT)
            DoTab()
            uSTR = gsEerderUitgeverDIA
            OUTSTR(uSTR, WAIT)
            gsEerderUitgeverDIA = uSTR
            DoTab()
            uSTR = "ID DIA:"
            OUTSTR(uSTR, WAIT)
            DoTab()
            OUTSTR(gsEerderUitgeverIDDIA, WAIT)
            DoTab()
            uSTR = "Rapportnummer:"
            OUTSTR(uSTR, WAIT)
            DoTab()
            OUTSTR(gsEerderUitgeverRapportnummer, WAIT)
            DoTab()
            uSTR = "Vrijgave datum:"
            OUTSTR(uSTR, WAIT)
            DoTab()
            OUTSTR(gsEerderUitgeverVrijgave, WAIT)
            DoTab()
            uSTR = "Toelichting:"
            OUTSTR(uSTR, WAIT)
            DoTab()
            ' The explanation uses "##" as a line marker. With RUBRIEK(7) = "1" it becomes "+~",
            ' otherwise a carriage return and line feed.
            uTERMT = Trim(gsEerderUitgeverToelichting)
            If RUBRIEK(7) = "1" Then
                uTERMT = Replace(uTERMT, "##", "+~")
            Else
                uTERMT = Replace(uTERMT, "##", vbCrLf)
            End If
            OUTSTR(uTERMT, WAIT)
            ' Keep-with-next is switched off on the last row so the table does not pull the
            ' following paragraph onto its page.
            uSTR = "[TableSelectRow]"
            LKE(uSTR)
            uSTR = "[FormatParagraph .KeepWithNext=0]"
            LKE(uSTR)
            ' A given macro name is run last, after the table is filled, and stands in place of
            ' the border settings above.
            If uTERM3 <> "" Then
                uSTR = "[ToolsMacro .Name=" & ChrW(34) & uTERM3 & ChrW(34) & ", .Run]"
                LKE(uSTR)
            End If
            ' The cursor goes to the end of the document and the Normal style is set, so later
            ' output does not take on the table formatting.
            uSTR = "[EndOfDocument]"
            LKE(uSTR)
            uSTR = "[Style " & ChrW(34) & "Normal" & ChrW(34) & "]"
            LKE(uSTR)
        End If

    End Sub

End Module
