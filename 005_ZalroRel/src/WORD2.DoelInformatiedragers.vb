' Writes two blocks into a word-processor document, sending bracketed formatting commands through
' LKE and typed text through OUTSTR. The first routine builds a checklist of investigation goals
' from gsDoelVanHetOnderzoekSelectie, gsDoelVanHetOnderzoek and a goals library file. Each library
' line gets a symbol that is marked when the selection contains it, selected goals missing from
' the library are added as marked lines, and a free-text goal line closes the list. The second
' routine builds a table of digital information carriers from gsDigitaleInformatiedragers, with
' column visibility, order, widths, font size and spacing taken from the RUBRIEK settings array.
' Both routines rely on the cursor position left by each earlier command, so the order of the LKE
' and OUTSTR calls matters.
Option Explicit On

Imports RALVORIA_General.General
Imports RALVORIA_General.ALGEMEEN
Imports RALVORIA_Asbestos.GLOBALS
Imports RALVORIA_Asbestos.ALGEMEEN
Imports RALVORIA_Asbestos.starten
Partial Module WORD2
    Public Sub DoelVanHetOnderzoekTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim sDoelVanHetOnderzoekSelectie As String
        Dim FONT As String
        Dim COLOR As String
        Dim AFTER As String
        Dim BEFORE As String
        Dim SIZE As String
        Dim sID As String
        Dim DoelVanHetOnderzoek As String
        Dim Dummy As String
        Dim iPos As Short
        Dim flName As Short
        Dim iBiblCount As Short
        Dim bToChoose As Boolean
        Dim sd As Short

        ' RUBRIEK(7) gives the paragraph spacing before, in points. Each numeric setting is parsed
        ' with errors suppressed, so a value that does not convert leaves iPos at -1 and the
        ' default applies. For this setting the default is 1 and the accepted range is 0 to 30.
        BEFORE = RUBRIEK(7)
        iPos = -1
        On Error Resume Next
        iPos = CType(BEFORE, Short)
        On Error GoTo 0
        BEFORE = "1"
        If iPos >= 0 And iPos <= 30 Then BEFORE = CStr(iPos)

        ' AFTER accepts only 1 to 30 and defaults to 12, so unlike BEFORE it rejects zero. It is
        ' also passed to SetSymbolWW for every line.
        AFTER = RUBRIEK(4)
        iPos = -1
        On Error Resume Next
        iPos = CType(AFTER, Short)
        On Error GoTo 0
        AFTER = "12"
        If iPos >= 1 And iPos <= 30 Then AFTER = CStr(iPos)

        ' An empty font falls back to "Wingdings 2". FONT, SIZE and COLOR are only passed on to
        ' SetSymbolWW.
        FONT = RUBRIEK(3)
        If FONT = "" Then FONT = "Wingdings 2"

        ' SIZE and COLOR accept any positive Short. Zero, negative or non-numeric values give the
        ' defaults 84 and 163.
        SIZE = RUBRIEK(5)
        iPos = -1
        On Error Resume Next
        iPos = CType(SIZE, Short)
        On Error GoTo 0
        SIZE = "84"
        If iPos > 0 Then SIZE = CStr(iPos)

        COLOR = RUBRIEK(6)
        iPos = -1
        On Error Resume Next
        iPos = CType(COLOR, Short)
        On Error GoTo 0
        COLOR = "163"
        If iPos > 0 Then COLOR = CStr(iPos)

        ' RUBRIEK(9) passes through CorrigeerDecimaal before the numeric conversion, and only
        ' results from 6 to 19 are kept. A non-empty Dummy is sent as a FormatFont point size
        ' after each symbol.
        Dummy = ""
        iPos = -1
        On Error Resume Next
        iPos = CShort(CDbl(CorrigeerDecimaal(RUBRIEK(9))))
        On Error GoTo 0
        If iPos > 5 And iPos < 20 Then Dummy = CStr(iPos)

        ' Selection entries are separated by "##". A free-text goal is appended as one more entry,
        ' prefixed with TEKST(1019) and a space. A separator is added first unless the selection
        ' is empty or already ends in one.
        sDoelVanHetOnderzoekSelectie = Trim(gsDoelVanHetOnderzoekSelectie)

        If gsDoelVanHetOnderzoek <> "" Then
            If sDoelVanHetOnderzoekSelectie <> "" Then
                If Right(sDoelVanHetOnderzoekSelectie, 2) <> "##" Then sDoelVanHetOnderzoekSelectie = sDoelVanHetOnderzoekSelectie & "##"
            End If
            sDoelVanHetOnderzoekSelectie = sDoelVanHetOnderzoekSelectie & TEKST(1019) & " " & gsDoelVanHetOnderzoek
        End If

        ' Converting separators to bars and wrapping the whole string in bars puts every entry
        ' between two bars, so a whole-entry match only needs InStr. Example, with T standing for
        ' TEKST(1019): "A##B" plus free text "X" becomes "A##B##T X", then "|A|B|T X|".
        sDoelVanHetOnderzoekSelectie = Replace(sDoelVanHetOnderzoekSelectie, "##", "|")

        If sDoelVanHetOnderzoekSelectie <> "" Then
            sDoelVanHetOnderzoekSelectie = "|" & sDoelVanHetOnderzoekSelectie
            If Right(sDoelVanHetOnderzoekSelectie, 1) <> "|" Then sDoelVanHetOnderzoekSelectie = sDoelVanHetOnderzoekSelectie & "|"
        End If

        Dim STR As String
        ' Paragraph spacing and two left tab stops, at 0.6 and 1.2 cm, are set before any line is
        ' typed, so every checklist line below uses them.
        STR = "[FormatParagraph .Before=" & Chr(34) & BEFORE & " pt" & Chr(34) & ", " & _
        ".After=" & Chr(34) & AFTER & " pt" & Chr(34) & ", " & _
        ".LineSpacingRule = 0" & ", " & _
        ".LineSpacing = " & Chr(34) & Chr(34) & "]"
        LKE(STR)

        STR = "[FormatTabs .Position = " & Chr(34) & "0.6 cm" & Chr(34) & ", " & _
        ".Align = 0" & ", " & _
        ".Set]"
        LKE(STR)

        STR = "[FormatTabs .Position = " & Chr(34) & "1.2 cm" & Chr(34) & ", " & _
        ".Align = 0" & ", " & _
        ".Set]"
        LKE(STR)

        'de selectie van de doelen van het onderzoek staat in gsDoelVanHetOnderzoekSelectie

        Dim iError As Short
        iError = 0

        ' A library file that cannot be opened is not fatal. The errInput1 handler sets iError and
        ' resumes after FileOpen, so reading is skipped and iBiblCount stays 0, which leads to the
        ' no-library branch.
        flName = FreeFile()

        On Error GoTo errInput1
        FileOpen(flName, CheckCfgMap("DOELVANHETONDERZOEK.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0

        Dim sDoelVanHetOnderzoekBibliothek() As String
        Dim iCounter As Short

        iBiblCount = 0

        ' Library entries are stored from index 1 and index 0 stays unused, matching the 1-based
        ' loop over sd below.
        ReDim sDoelVanHetOnderzoekBibliothek(iBiblCount)

        'eerst uitschrijven uit bibliotheek

        If iError = 0 Then
            ' Each non-blank trimmed library line is written in file order. It gets sID "1" when
            ' the selection holds it as a whole entry, compared case-insensitively, and "0"
            ' otherwise. "^{TAB}" and "~" are Ctrl+Tab and Enter in SendKeys notation.
            Do Until EOF(flName)
                DoelVanHetOnderzoek = LineInput(flName)
                DoelVanHetOnderzoek = Trim(DoelVanHetOnderzoek)

                If DoelVanHetOnderzoek <> "" Then
                    iBiblCount = iBiblCount + 1
                    ReDim Preserve sDoelVanHetOnderzoekBibliothek(iBiblCount)
                    sDoelVanHetOnderzoekBibliothek(iBiblCount) = DoelVanHetOnderzoek
                    sID = "0"
                    If InStr(UCase(sDoelVanHetOnderzoekSelectie), UCase("|" & DoelVanHetOnderzoek & "|")) > 0 Then sID = "1"
                    SetSymbolWW(sID, AFTER, FONT, SIZE, COLOR)
                    If Dummy <> "" Then LKE("[FormatFont .Points=" & Chr(34) & Dummy & Chr(34) & "]")
                    OUTSTR("^{TAB}", WAIT)
                    OUTSTR(DoelVanHetOnderzoek, WAIT)
                    OUTSTR("~", WAIT)
                End If
            Loop

            FileClose(flName)
        End If

        ' Selected entries not found in the library are added as marked lines after the library
        ' lines. Entries beginning with TEKST(1019) are skipped here because the free-text line is
        ' written last.
        If iBiblCount > 0 Then

            iCounter = 1
            ' Counting starts at field 2, matching the leading bar added to the selection. The
            ' loop stops at the first empty field, so an entry that follows an empty field is
            ' never reached.
            Do
                iCounter = iCounter + 1
                DoelVanHetOnderzoek = GetField(sDoelVanHetOnderzoekSelectie, CStr(iCounter))
                If DoelVanHetOnderzoek = "" Then Exit Do
                If Left(UCase(DoelVanHetOnderzoek), Len(TEKST(1019))) = UCase(TEKST(1019)) Then
                Else
                    bToChoose = False

                    ' The comparison ignores case and stops at the first match, so an entry is
                    ' added only when no library line equals it.
                    For sd = 1 To iBiblCount
                        If UCase(DoelVanHetOnderzoek) = UCase(sDoelVanHetOnderzoekBibliothek(sd)) Then
                            bToChoose = True
                            Exit For
                        End If
                    Next sd

                    If bToChoose = False Then
                        'addendum schrijven
                        sID = "1"
                        SetSymbolWW(sID, AFTER, FONT, SIZE, COLOR)
                        If Dummy <> "" Then LKE("[FormatFont .Points=" & Chr(34) & Dummy & Chr(34) & "]")
                        OUTSTR("^{TAB}", WAIT)
                        OUTSTR(DoelVanHetOnderzoek, WAIT)
                        OUTSTR("~", WAIT)
                    End If
                End If
            Loop
        Else

            'indien geen biblioteek bestand

            iCounter = 1
            ' With no library entries, either because the file is missing or because it is blank,
            ' every selected entry except the free-text one is written as marked, in selection
            ' order.
            Do
                iCounter = iCounter + 1
                DoelVanHetOnderzoek = GetField(sDoelVanHetOnderzoekSelectie, CStr(iCounter))
                If DoelVanHetOnderzoek = "" Then Exit Do
                If Left(UCase(DoelVanHetOnderzoek), Len(TEKST(1019))) = UCase(TEKST(1019)) Then
                Else
                    sID = "1"
                    SetSymbolWW(sID, AFTER, FONT, SIZE, COLOR)
                    If Dummy <> "" Then LKE("[FormatFont .Points=" & Chr(34) & Dummy & Chr(34) & "]")
                    OUTSTR("^{TAB}", WAIT)
                    OUTSTR(DoelVanHetOnderzoek, WAIT)
                    OUTSTR("~", WAIT)
                End If
            Loop
        End If

        'uitschrijven doel van het onderzoek
        DoelVanHetOnderzoek = TEKST(1019) & " " & gsDoelVanHetOnderzoek
        ' The free-text line is always written, even when gsDoelVanHetOnderzoek is empty. It is
        ' marked only when it was appended to the selection above.
        sID = "0"

        If InStr(UCase(sDoelVanHetOnderzoekSelectie), UCase("|" & DoelVanHetOnderzoek & "|")) > 0 Then sID = "1"

        SetSymbolWW(sID, AFTER, FONT, SIZE, COLOR)
        If Dummy <> "" Then LKE("[FormatFont .Points=" & Chr(34) & Dummy & Chr(34) & "]")
        OUTSTR("^{TAB}", WAIT)
        OUTSTR(DoelVanHetOnderzoek, WAIT)

        ' Any RUBRIEK(8) other than "0" ends the last line with Enter and resets the style to
        ' Normal. With "0" the cursor stays at the end of the free-text line.
        If RUBRIEK(8) <> "0" Then
            OUTSTR("~", WAIT)
            STR = "[Style " & Chr(34) & "Normal" & Chr(34) & "]"
            LKE(STR)
        End If


        Exit Sub
' This handler is reached only through a FileOpen error. Resume Next continues at the line after
' FileOpen.
errInput1:
        iError = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Rows come from gsDigitaleInformatiedragers(1 to giNrDigitaleInformatiedragers), split with
    ''' GetField. Field 2 fills column code 1, field 4 fills code 2 and field 3 fills code 3.
    ''' RUBRIEK(2) goes to PlaatsInleidingNietvantoepassingZinWW, 3 sets spacing, 4 the font size, 5
    ''' a macro name, 6 column visibility, 7 the fill text and 8 the column order.
    ''' </summary>
    Public Sub DigitaleInformatieDragersTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim DIGIFONT As String
        Dim DIGISIZE As String
        Dim sTabelFont As String = ""
        Dim FORMAAT3 As String = ""
        Dim BEFORE As String
        Dim AFTER As String
        Dim SIZE As String
        Dim TOTAALAANTALRIJEN As Short
        Dim COLWIDTH0 As Short
        Dim COLWIDTH1 As Double
        Dim COLWIDTH2 As Short
        Dim kolombreedte0 As Double
        Dim kolombreedte1 As Double
        Dim kolombreedte2 As Double
        Dim TOTAALKOLOMBREEDTE As Double
        Dim BREEDTENORMERING As Double
        Dim KOLOM0WEERGEVEN As String
        Dim KOLOM1WEERGEVEN As String
        Dim KOLOM2WEERGEVEN As String
        Dim RIJLENGTE As Double
        Dim KOLOMMENLIJST As String
        Dim KOLOMNAAM As String
        Dim AANTALKOLOMMEN As Double
        Dim FORMAAT0 As String
        Dim TOEVOEGVEN As Boolean
        Dim EERSTEKEERVULLEN As Boolean
        Dim sKolomOmvang As String
        Dim FONTSIZE As Short
        Dim AantalColumnen As Short
        Dim RTB As String
        Dim sVulFormule As String
        Dim sDigFont As String
        Dim iLoop As Short
        Dim isMacroToRun As String

        DIGIFONT = RUBRIEK(2)
        DIGISIZE = RUBRIEK(3)
        BEFORE = RUBRIEK(4)
        isMacroToRun = RUBRIEK(5)
        sVulFormule = RUBRIEK(7)

        ' Despite its name, BEFORE first holds RUBRIEK(4), which becomes the table font size. An
        ' empty value or one outside 4 to 15 gives 10.
        If BEFORE = "" Then
            FONTSIZE = 10
        Else
            If VALSAFE(BEFORE) < 4 Or VALSAFE(BEFORE) > 15 Then
                FONTSIZE = 10
            Else
                FONTSIZE = CShort(VALSAFE(BEFORE))
            End If
        End If

        ' RUBRIEK(3) sets both the spacing before and after, in points, from 0 to 12 with a
        ' default of 4. Str puts a leading space before non-negative numbers, which Trim removes.
        If Trim(DIGISIZE) = "" Then
            BEFORE = "4"
            AFTER = "4"
        ElseIf VALSAFE(DIGISIZE) < 0 Or VALSAFE(DIGISIZE) > 12 Then
            BEFORE = "4"
            AFTER = "4"
        Else
            BEFORE = Trim(Str(VALSAFE(DIGISIZE)))
            AFTER = Trim(Str(VALSAFE(DIGISIZE)))
        End If

        ' Total table width in cm that the visible columns share.
        RIJLENGTE = 16.3

        Dim gecodeerdeKOLOMMEN As Boolean = True

        ' A non-empty RUBRIEK(8) is an explicit column order in which "#" and "|" both act as
        ' separators. Repeated separators collapse, and the result has no leading bar and one
        ' trailing bar, so "#3##1" becomes "3|1|". The cleaned value is written back into the
        ' caller's array.
        If RUBRIEK(8) <> "" Then
            gecodeerdeKOLOMMEN = False
            RUBRIEK(8) = Replace(RUBRIEK(8), "#", "|")
            Do
                RUBRIEK(8) = Replace(RUBRIEK(8), "||", "|")
                If InStr(RUBRIEK(8), "||") = 0 Then Exit Do
            Loop
            If Left(RUBRIEK(8), 1) = "|" Then RUBRIEK(8) = Mid(RUBRIEK(8), 2)
            If Right(RUBRIEK(8), 1) <> "|" Then RUBRIEK(8) = RUBRIEK(8) & "|"
        End If

        KOLOMMENLIJST = RUBRIEK(8)

        ' A flag of "0" hides that column. Wrapping RUBRIEK(6) in parentheses passes a copy, so
        ' the call cannot change the array element.
        KOLOM0WEERGEVEN = SetOptionToShowExt((RUBRIEK(6)), 1, 1, KOLOMMENLIJST)
        KOLOM1WEERGEVEN = SetOptionToShowExt((RUBRIEK(6)), 2, 1, KOLOMMENLIJST)
        KOLOM2WEERGEVEN = SetOptionToShowExt((RUBRIEK(6)), 3, 1, KOLOMMENLIJST)

        ' This runs only when RUBRIEK(8) was empty. The list is rebuilt from codes 1 to 5 in
        ' ascending order, anything else is dropped, and the list falls back to "1|2|3|" when no
        ' code remains.
        If gecodeerdeKOLOMMEN Then
            Dim GECONTROLEERDEKOLOMMENLIJST As String

            GECONTROLEERDEKOLOMMENLIJST = ""


            KOLOMMENLIJST = "|" & KOLOMMENLIJST
            If InStr(KOLOMMENLIJST, "|1|") > 0 Then GECONTROLEERDEKOLOMMENLIJST = GECONTROLEERDEKOLOMMENLIJST & "1|"
            If InStr(KOLOMMENLIJST, "|2|") > 0 Then GECONTROLEERDEKOLOMMENLIJST = GECONTROLEERDEKOLOMMENLIJST & "2|"
            If InStr(KOLOMMENLIJST, "|3|") > 0 Then GECONTROLEERDEKOLOMMENLIJST = GECONTROLEERDEKOLOMMENLIJST & "3|"
            If InStr(KOLOMMENLIJST, "|4|") > 0 Then GECONTROLEERDEKOLOMMENLIJST = GECONTROLEERDEKOLOMMENLIJST & "4|"
            If InStr(KOLOMMENLIJST, "|5|") > 0 Then GECONTROLEERDEKOLOMMENLIJST = GECONTROLEERDEKOLOMMENLIJST & "5|"

            KOLOMMENLIJST = GECONTROLEERDEKOLOMMENLIJST

            If KOLOMMENLIJST = "" Then KOLOMMENLIJST = "1|2|3|"
        End If


        ' Weights 2, 1 and 5 share RIJLENGTE among the visible columns, and each share is rounded
        ' to 0.1 cm. The third weight counts only when its flag is exactly "1". With columns 1 and
        ' 3 visible the weights total 7, so 16.3/7*2 = 4.657 becomes 4.7 cm and 16.3/7*5 = 11.643
        ' becomes 11.6 cm.
        COLWIDTH0 = 2
        COLWIDTH1 = 1
        COLWIDTH2 = 5

        TOTAALKOLOMBREEDTE = 0

        If KOLOM0WEERGEVEN <> "0" Then TOTAALKOLOMBREEDTE = TOTAALKOLOMBREEDTE + COLWIDTH0
        If KOLOM1WEERGEVEN <> "0" Then TOTAALKOLOMBREEDTE = TOTAALKOLOMBREEDTE + COLWIDTH1
        If KOLOM2WEERGEVEN = "1" Then TOTAALKOLOMBREEDTE = TOTAALKOLOMBREEDTE + COLWIDTH2

        kolombreedte0 = 0
        kolombreedte1 = 0
        kolombreedte2 = 0

        If KOLOM0WEERGEVEN <> "0" Then kolombreedte0 = CDbl(Format$((RIJLENGTE / TOTAALKOLOMBREEDTE) * COLWIDTH0, "0.0"))
        If KOLOM1WEERGEVEN <> "0" Then kolombreedte1 = CDbl(Format$((RIJLENGTE / TOTAALKOLOMBREEDTE) * COLWIDTH1, "0.0"))
        If KOLOM2WEERGEVEN = "1" Then kolombreedte2 = CDbl(Format$((RIJLENGTE / TOTAALKOLOMBREEDTE) * COLWIDTH2, "0.0"))

        ' Rounding can make the widths sum to something other than 16.3, and the rounded
        ' difference goes to one visible column. A positive remainder goes to the first column if
        ' it is shown. Otherwise, or when the remainder is negative, it goes to the second column,
        ' and failing that to the third.
        BREEDTENORMERING = kolombreedte0 + kolombreedte1 + kolombreedte2

        BREEDTENORMERING = CDbl(Format$(RIJLENGTE - BREEDTENORMERING, "0.0"))

        If BREEDTENORMERING <> 0 Then
            If BREEDTENORMERING > 0 And kolombreedte0 > 0 Then
                kolombreedte0 = kolombreedte0 + BREEDTENORMERING
                BREEDTENORMERING = 0
            End If
            If BREEDTENORMERING <> 0 And kolombreedte1 > 0 Then
                kolombreedte1 = kolombreedte1 + BREEDTENORMERING
                BREEDTENORMERING = 0
            End If
            If BREEDTENORMERING <> 0 And kolombreedte2 > 0 Then
                kolombreedte2 = kolombreedte2 + BREEDTENORMERING
                BREEDTENORMERING = 0
            End If
        End If

        ' Every record counts as a row, because TOEVOEGVEN is always True.
        For iLoop = 1 To giNrDigitaleInformatiedragers
            TOEVOEGVEN = True
            If TOEVOEGVEN Then
                TOTAALAANTALRIJEN = TOTAALAANTALRIJEN + 1
            End If
        Next
        ' With no records and a fill text other than "X", only that text and an Enter are typed,
        ' and nothing at all when the fill text is blank. No table is built in this case.
        If TOTAALAANTALRIJEN < 1 And sVulFormule <> "X" Then
            If Trim(sVulFormule) <> "" Then
                OUTSTR(sVulFormule, WAIT)
                SIZE = "~"
                OUTSTR(SIZE, WAIT)
            End If

            Exit Sub
        Else

            ' A fill text of "X" instead forces one data row, and the "XSETX" marker later writes
            ' TEKST(666) into it.
            If TOTAALAANTALRIJEN < 1 And sVulFormule = "X" Then
                TOTAALAANTALRIJEN = 1
                sVulFormule = "XSETX"
            End If

            If Trim(DIGIFONT) <> "" Then
                PlaatsInleidingNietvantoepassingZinWW(DIGIFONT, "", WAIT)
            End If


            ' The column count comes from the visibility flags, while the cells are filled in
            ' KOLOMMENLIJST order. One extra row is added for the header.
            AantalColumnen = 0

            If KOLOM0WEERGEVEN <> "0" Then AantalColumnen = AantalColumnen + 1
            If KOLOM1WEERGEVEN <> "0" Then AantalColumnen = AantalColumnen + 1
            If KOLOM2WEERGEVEN <> "0" Then AantalColumnen = AantalColumnen + 1

            TOTAALAANTALRIJEN = TOTAALAANTALRIJEN + 1

            SIZE = "[TableInsertTable .NumColumns=" & Str$(AantalColumnen) & ", " & _
            ".NumRows=" & Str$(TOTAALAANTALRIJEN) & "]"
            LKE(SIZE)

            ' The whole table is formatted at once: font size, paragraph spacing, rows that cannot
            ' split, and keep-with-next. CharLeft then collapses the selection so the row commands
            ' that follow act on the header row only.
            SIZE = "[TableSelectTable]"
            LKE(SIZE)

            If sTabelFont <> "" Then
                SIZE = "[FormatFont .Points=" & Chr(34) & Str(FONTSIZE) & Chr(34) & ", .Font=" & Chr(34) & sTabelFont & Chr(34) & "]"
                LKE(SIZE)
            Else
                SIZE = "[FormatFont .Points=" & Chr(34) & Str(FONTSIZE) & Chr(34) & "]"
                LKE(SIZE)
            End If


            SIZE = "[FormatParagraph .Before=" & Chr(34) & BEFORE & " pt" & Chr(34) & ", " & _
            ".After=" & Chr(34) & AFTER & " pt" & Chr(34) & ", " & _
            ".LineSpacingRule = 0" & ", " & _
            ".LineSpacing = " & Chr(34) & Chr(34) & "]"
            LKE(SIZE)

            SIZE = "[TableRowHeight .AllowRowSplit = 0]"
            LKE(SIZE)

            SIZE = "[FormatParagraph .KeepWithNext=1]"
            LKE(SIZE)

            SIZE = "[CharLeft 1]"
            LKE(SIZE)

            SIZE = "[TableSelectRow]"
            LKE(SIZE)

            SIZE = "[Bold 1]"
            LKE(SIZE)

            SIZE = "[BorderTop 1]"
            LKE(SIZE)

            SIZE = "[BorderBottom 1]"
            LKE(SIZE)

            ' "%{HOME}" (Alt+Home) puts the cursor in the first cell of the header row before the
            ' headings are typed.
            OUTSTR("%{HOME}", WAIT)


            EERSTEKEERVULLEN = True

            AANTALKOLOMMEN = 0

            ' Headings follow KOLOMMENLIJST order. Each visible column sets its own width and
            ' heading, with DoTab moving one cell before every heading except the first. Codes 4
            ' and 5 have no case and are ignored.
            Do
                AANTALKOLOMMEN = AANTALKOLOMMEN + 1

                KOLOMNAAM = GetField(KOLOMMENLIJST, CStr(AANTALKOLOMMEN))
                If KOLOMNAAM = "" Then Exit Do

                Select Case KOLOMNAAM

                    Case "1"
                        If KOLOM0WEERGEVEN <> "0" Then
                            If EERSTEKEERVULLEN = False Then
                                DoTab()
                            End If
                            EERSTEKEERVULLEN = False

                            FORMAAT0 = "[TableColumnWidth .ColumnWidth=" & Chr(34) & kolombreedte0 & " cm" & Chr(34) & ", " & _
                            ".SpaceBetweenCols=" & Chr(34) & FORMAAT3 & Chr(34) & "]"
                            LKE(FORMAAT0)


                            FORMAAT0 = TEKST(1020)
                            OUTSTR(FORMAAT0, WAIT)

                        End If

                    Case "2"
                        If KOLOM1WEERGEVEN <> "0" Then

                            If EERSTEKEERVULLEN = False Then
                                DoTab()
                            End If
                            EERSTEKEERVULLEN = False

                            FORMAAT0 = "[TableColumnWidth .ColumnWidth=" & Chr(34) & kolombreedte1 & " cm" & Chr(34) & ", " & _
                            ".SpaceBetweenCols=" & Chr(34) & FORMAAT3 & Chr(34) & "]"
                            LKE(FORMAAT0)


                            FORMAAT0 = TEKST(1021)
                            OUTSTR(FORMAAT0, WAIT)

                        End If
                    Case "3"
                        If KOLOM2WEERGEVEN <> "0" Then
                            If EERSTEKEERVULLEN = False Then
                                DoTab()
                            End If
                            EERSTEKEERVULLEN = False

                            FORMAAT0 = "[TableColumnWidth .ColumnWidth=" & Chr(34) & kolombreedte2 & " cm" & Chr(34) & ", " & _
                            ".SpaceBetweenCols=" & Chr(34) & FORMAAT3 & Chr(34) & "]"
                            LKE(FORMAAT0)

                            FORMAAT0 = TEKST(1022)
                            OUTSTR(FORMAAT0, WAIT)

                        End If
                End Select
            Loop

            ' Every data cell starts with DoTab, including the first column. The cursor is still
            ' in the last header cell or in the last cell of the previous row, so DoTab moves it
            ' into the next row.
            For iLoop = 1 To giNrDigitaleInformatiedragers
                TOEVOEGVEN = True
                If TOEVOEGVEN Then
                    AANTALKOLOMMEN = 0
                    Do
                        AANTALKOLOMMEN = AANTALKOLOMMEN + 1
                        KOLOMNAAM = GetField(KOLOMMENLIJST, CStr(AANTALKOLOMMEN))
                        If KOLOMNAAM = "" Then Exit Do
                        Select Case KOLOMNAAM

                            Case "1"
                                If KOLOM0WEERGEVEN <> "0" Then
                                    DoTab()

                                    RTB = GetField(gsDigitaleInformatiedragers(iLoop), CStr(2))
                                    OUTSTR(RTB, WAIT)
                                End If
                            Case "2"
                                If KOLOM1WEERGEVEN <> "0" Then
                                    DoTab()

                                    sKolomOmvang = GetField(gsDigitaleInformatiedragers(iLoop), CStr(4))

                                    sDigFont = Trim(sKolomOmvang)

                                    OUTSTR(sDigFont, WAIT)

                                End If
                            Case "3"
                                If KOLOM2WEERGEVEN <> "0" Then
                                    DoTab()

                                    sKolomOmvang = GetField(gsDigitaleInformatiedragers(iLoop), CStr(3))
                                    ' The "##" separators in field 3 become "+~", which is
                                    ' Shift+Enter in SendKeys notation, so each part starts a new
                                    ' line within the same cell.
                                    RTB = Replace(sKolomOmvang, "##", "+~")
                                    OUTSTR(RTB, WAIT)
                                End If
                        End Select
                    Loop
                End If
            Next

            ' For the forced single row, one DoTab moves into its first cell before TEKST(666) is
            ' typed.
            If sVulFormule = "XSETX" Then
                Call DoTab()
                SIZE = TEKST(666)
                OUTSTR(SIZE, WAIT)
            End If

            ' The row selected here is the one holding the cursor, which is the last row. It gets
            ' a bottom border and loses keep-with-next, so it is not kept with the paragraph after
            ' the table.
            SIZE = "[TableSelectRow]"
            LKE(SIZE)

            SIZE = "[BorderBottom 1]"
            LKE(SIZE)

            SIZE = "[FormatParagraph .KeepWithNext=0]"
            LKE(SIZE)

            ' An optional macro named in RUBRIEK(5) runs while the cursor is still in the table.
            ' The cursor then moves to the end of the document and the style resets to Normal.
            If isMacroToRun <> "" Then

                SIZE = "[ToolsMacro .Name=" & Chr(34) & isMacroToRun & Chr(34) & ", .Run]"
                LKE(SIZE)
            End If
            SIZE = "[EndOfDocument]"
            LKE(SIZE)
            SIZE = "[Style " & Chr(34) & "Normal" & Chr(34) & "]"
            LKE(SIZE)
        End If


    End Sub

End Module
