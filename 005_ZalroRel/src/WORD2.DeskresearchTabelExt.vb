' Builds a Word table that lists the deskresearch records whose type field is "1", using a
' settings array for font size, spacing, table width, which columns to show and in what order,
' location filters and optional texts. It scales relative column weights to the available width
' and counts the matching records to size the table. It then drives Word by sending command
' strings through LKE, and typed text and keys through OUTSTR and DoTab, so each step depends on
' where the previous step left the cursor. The table holds a header row and one row per matching
' record. In source-list modes 2 and 3 of option 10 it adds a last row with a numbered list of the
' distinct sources gathered while the records are written. The record filter runs twice, once to
' count and once to write, and both copies must stay identical or the table gets the wrong number
' of rows.
Imports RALVORIA.MAIN

Partial Module WORD2

    ''' <summary>
    ''' RUBRIEK is ByRef and entry 12 is rewritten in place, so the caller sees the normalised
    ''' column order afterwards. WAIT is passed unchanged to every OUTSTR call. Records are read
    ''' from the global gsDeskresearchRecords, from index 1 to giNrDeskresearchRecords.
    ''' </summary>
    Public Sub DeskresearchBronnenTabelWW_EXT(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim AANTALREFER As Short
        Dim INAPART, TEXTBIJLAGE1, TEXTBIJLAGE2 As String
        Dim FONTTABELINHOUD As String = ""
        Dim SPATIEBREEDTE As String = ""
        Dim GROOTTE As Short
        Dim VOOR, NA As String
        Dim i, j As Short
        Dim TEKST, DEVERIFSTR, FILTERINCLUSIEF, FILTEREXCLUSIEF, LOCATIERFFILTER, SOORTREFDOC As String
        Dim DWkTEST As Boolean
        Dim USERDEFINEDSTYLE, HERHAALLOCATIE, TEKSTBIJTABEL As String
        Dim KOLOMBREEDTESCHERM, KOLOMBREEDTETOTAAL As Double
        Dim EERSTEKOLOM, DATUMOK As Boolean
        Dim SPLITSDATUMS, INLTITREF As String
        Dim INKEUZE1, INKEUZE2, INKEUZE3, INKEUZE4, INKEUZE5, INKEUZE6, INKEUZE7, INKEUZE8, INKEUZE9, INKEUZE10, INKEUZE11, INKEUZE12, INKEUZE13 As String
        Dim KOLOMBREEDTE1, KOLOMBREEDTE2, KOLOMBREEDTE3, KOLOMBREEDTE4, KOLOMBREEDTE5, KOLOMBREEDTE6, KOLOMBREEDTE7, KOLOMBREEDTE8, KOLOMBREEDTE9, KOLOMBREEDTE10, KOLOMBREEDTE11 As Double
        Dim KOLOMBREEDTE12, KOLOMBREEDTE13 As Double
        Dim KOLOMBREEDTELINKREF, KOLOMBREEDTETITREF, KOLOMBREEDTELAND, KOLOMBREEDTENAAMREF As Double
        Dim KOLOMBREEDTEINSTOFF, KOLOMBREEDTENOTITIE, KOLOMBREEDTEPROCBESCHR As Double
        Dim KOLOMBREEDTEPROCCATEGORIE, KOLOMBREEDTEPUBDATUM, KOLOMBREEDTELOCATIE As Double
        Dim KOLOMBREEDTETWEEDEKOLOM, KOLOMBREEDTELITREF, KOLOMBREEDTEINSTRUCTIE As Double
        Dim VOLGNR As Short
        ' TBLx counts the distinct sources collected for the source list. TBL2 is used from index
        ' 1 to TBLx, so element 0 stays unused and TBLx = 0 means the list is empty.
        Dim TBLx As Integer = 0
        TBLx = 0
        Dim TBL2(TBLx) As String

        ' Settings read here: 2 is text placed before the table, 3 is paragraph spacing, 4 is font
        ' size, 5 is the width switch, 9 is a style macro name, 10 is text used when there are no
        ' records, and 11 is date splitting. Entries 6, 7, 8 and 12 are read further down.
        TEXTBIJLAGE1 = RUBRIEK(2)
        TEXTBIJLAGE2 = RUBRIEK(3)
        INAPART = RUBRIEK(4)
        HERHAALLOCATIE = RUBRIEK(5)
        USERDEFINEDSTYLE = RUBRIEK(9)
        TEKSTBIJTABEL = RUBRIEK(10)
        SPLITSDATUMS = RUBRIEK(11)

        ' The font size falls back to 10 when the entry is empty or outside 4 to 13. For example,
        ' "12" gives 12, while "3" and "20" both give 10.
        If INAPART = "" Then
            GROOTTE = 10
        Else
            If VALSAFE(INAPART) < 4 Or VALSAFE(INAPART) > 13 Then
                GROOTTE = 10
            Else
                GROOTTE = CShort(VALSAFE(INAPART))
            End If
        End If

        ' One value serves as spacing both before and after each paragraph. It must be 0 to 9
        ' points, otherwise 1 is used.
        If Trim(TEXTBIJLAGE2) = "" Then
            VOOR = "1"
            NA = "1"
        Else
            If VALSAFE(TEXTBIJLAGE2) < 0 Or VALSAFE(TEXTBIJLAGE2) > 9 Then
                VOOR = "1"
                NA = "1"
            Else
                ' Str puts a leading space before a non-negative number, so Trim is needed to get
                ' a bare value such as "3" for the pt setting in the FormatParagraph command.
                VOOR = Trim(Str(VALSAFE(TEXTBIJLAGE2)))
                NA = Trim(Str(VALSAFE(TEXTBIJLAGE2)))
            End If
        End If
        ' This is the total table width in centimetres that the column weights are scaled to: 25
        ' when entry 5 is "1", otherwise 16.3.
        If HERHAALLOCATIE = "1" Then
            KOLOMBREEDTESCHERM = 25.0#
        Else
            KOLOMBREEDTESCHERM = 16.3
        End If

        Dim KEUZEN As String
        Dim ZONDER As Boolean = True
        ' An explicit column order in entry 12 is normalised to codes separated by single bars,
        ' with no leading bar and one trailing bar. For example, "#3##1" becomes "|3||1", then
        ' "|3|1", then "3|1|". GetField can then read it position by position, and the header and
        ' data loops stop at the first empty field.
        If RUBRIEK(12) <> "" Then
            ZONDER = False
            RUBRIEK(12) = Replace(RUBRIEK(12), "#", "|")
            Do
                RUBRIEK(12) = Replace(RUBRIEK(12), "||", "|")
            Loop Until InStr(RUBRIEK(12), "||") = 0
            If Left(RUBRIEK(12), 1) = "|" Then RUBRIEK(12) = Mid(RUBRIEK(12), 2)
            If Right(RUBRIEK(12), 1) <> "|" Then RUBRIEK(12) = RUBRIEK(12) & "|"
        End If
        KEUZEN = RUBRIEK(12)

        Dim KEUZENTEMP As String
        Dim GROOTTEKOLOMD As Double
        Dim KOLOM As String

        ' Each INKEUZE holds the display setting for one column code, read from entry 6 with the
        ' given default. Columns 1, 2 and 10 count as shown for any value other than "0", most
        ' others only for "1". Option 10 also uses "2" and "3" for the source-list modes.
        INKEUZE1 = SetOptionToShowExt(RUBRIEK(6), 1, "1", KEUZEN) 'Referentiecode
        INKEUZE2 = SetOptionToShowExt(RUBRIEK(6), 2, "1", KEUZEN) 'Titel referentie
        INKEUZE3 = SetOptionToShowExt(RUBRIEK(6), 3, "0", KEUZEN)
        INKEUZE4 = SetOptionToShowExt(RUBRIEK(6), 4, "0", KEUZEN)
        INKEUZE5 = SetOptionToShowExt(RUBRIEK(6), 5, "0", KEUZEN)
        INKEUZE6 = SetOptionToShowExt(RUBRIEK(6), 6, "0", KEUZEN)
        INKEUZE7 = SetOptionToShowExt(RUBRIEK(6), 7, "0", KEUZEN)
        INKEUZE8 = SetOptionToShowExt(RUBRIEK(6), 8, "0", KEUZEN)
        INKEUZE9 = SetOptionToShowExt(RUBRIEK(6), 9, "0", KEUZEN)
        INKEUZE10 = SetOptionToShowExt(RUBRIEK(6), 10, "1", KEUZEN) 'Nummers en bronlijst
        INKEUZE11 = SetOptionToShowExt(RUBRIEK(6), 11, "0", KEUZEN)
        INKEUZE12 = SetOptionToShowExt(RUBRIEK(6), 12, "0", KEUZEN)
        INKEUZE13 = SetOptionToShowExt(RUBRIEK(6), 13, "0", KEUZEN)

        ' Without an explicit order, KEUZEN is rebuilt in ascending code order 1 to 13 from
        ' whatever codes it holds at this point, each code at most once. The leading bar lets the
        ' first entry match the "|n|" pattern, and the bars on both sides stop "|1|" from matching
        ' inside "|10|".
        If ZONDER Then
            KEUZENTEMP = "" : KEUZEN = "|" & KEUZEN
            If InStr(KEUZEN, "|1|") > 0 Then KEUZENTEMP = KEUZENTEMP & "1|"
            If InStr(KEUZEN, "|2|") > 0 Then KEUZENTEMP = KEUZENTEMP & "2|"
            If InStr(KEUZEN, "|3|") > 0 Then KEUZENTEMP = KEUZENTEMP & "3|"
            If InStr(KEUZEN, "|4|") > 0 Then KEUZENTEMP = KEUZENTEMP & "4|"
            If InStr(KEUZEN, "|5|") > 0 Then KEUZENTEMP = KEUZENTEMP & "5|"
            If InStr(KEUZEN, "|6|") > 0 Then KEUZENTEMP = KEUZENTEMP & "6|"
            If InStr(KEUZEN, "|7|") > 0 Then KEUZENTEMP = KEUZENTEMP & "7|"
            If InStr(KEUZEN, "|8|") > 0 Then KEUZENTEMP = KEUZENTEMP & "8|"
            If InStr(KEUZEN, "|9|") > 0 Then KEUZENTEMP = KEUZENTEMP & "9|"
            If InStr(KEUZEN, "|10|") > 0 Then KEUZENTEMP = KEUZENTEMP & "10|"
            If InStr(KEUZEN, "|11|") > 0 Then KEUZENTEMP = KEUZENTEMP & "11|"
            If InStr(KEUZEN, "|12|") > 0 Then KEUZENTEMP = KEUZENTEMP & "12|"
            If InStr(KEUZEN, "|13|") > 0 Then KEUZENTEMP = KEUZENTEMP & "13|"
            KEUZEN = KEUZENTEMP
        End If

        'Default kolombreedtes instellen
        KOLOMBREEDTE1 = 2.0#
        KOLOMBREEDTE2 = 1.5
        KOLOMBREEDTE3 = 2.0#
        KOLOMBREEDTE4 = 3.0#
        KOLOMBREEDTE5 = 5.0
        ' These are relative weights, not centimetres. In source-list modes 2 and 3 column 10 only
        ' holds a number, so its weight drops from 5 to 0.5.
        If INKEUZE10 = "2" Or INKEUZE10 = "3" Then KOLOMBREEDTE5 = 0.5 'Nummers en bronlijst
        KOLOMBREEDTE6 = 2.0
        KOLOMBREEDTE7 = 2.0
        KOLOMBREEDTE8 = 2.0
        KOLOMBREEDTE9 = 1.0
        KOLOMBREEDTE10 = 2.0
        KOLOMBREEDTE11 = 0.5
        KOLOMBREEDTE12 = 1.2
        KOLOMBREEDTE13 = 1.0

        ' This sums the weights of the shown columns, using the same show tests as the width block
        ' and the column count below; all three must match. If no column is shown the total stays
        ' 0, and no division below runs because each one is guarded by the same test.
        KOLOMBREEDTETOTAAL = 0
        If INKEUZE1 <> "0" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE1
        If INKEUZE2 <> "0" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE2
        If INKEUZE4 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE3
        If INKEUZE5 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE4
        If INKEUZE10 <> "0" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE5
        If INKEUZE3 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE6
        If INKEUZE8 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE7
        If INKEUZE7 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE8
        If INKEUZE9 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE9
        If INKEUZE6 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE10
        If INKEUZE11 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE11
        If INKEUZE12 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE12
        If INKEUZE13 = "1" Then KOLOMBREEDTETOTAAL = KOLOMBREEDTETOTAAL + KOLOMBREEDTE13

        'Kolombreedtes bepalen
        KOLOMBREEDTELINKREF = 0.0
        KOLOMBREEDTETITREF = 0.0
        KOLOMBREEDTENAAMREF = 0.0
        KOLOMBREEDTEINSTOFF = 0.0
        KOLOMBREEDTENOTITIE = 0.0
        KOLOMBREEDTELAND = 0.0
        KOLOMBREEDTEPUBDATUM = 0.0
        KOLOMBREEDTEPROCCATEGORIE = 0.0
        KOLOMBREEDTELOCATIE = 0.0
        KOLOMBREEDTEPROCBESCHR = 0.0
        KOLOMBREEDTETWEEDEKOLOM = 0.0
        KOLOMBREEDTELITREF = 0.0
        KOLOMBREEDTEINSTRUCTIE = 0.0

        ' Each shown column gets screen width divided by the total weight, times its own weight,
        ' rounded to one decimal by Format and converted back. Example: columns 1, 2 and 9 at 16.3
        ' cm give a total weight of 4.5 and a factor of about 3.622. The widths are then 7.2, 5.4
        ' and 3.6 cm, which sum to 16.2.
        If INKEUZE1 <> "0" Then KOLOMBREEDTELINKREF = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE1, "0.0"))
        If INKEUZE2 <> "0" Then KOLOMBREEDTETITREF = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE2, "0.0"))
        If INKEUZE4 = "1" Then KOLOMBREEDTENAAMREF = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE3, "0.0"))
        If INKEUZE5 = "1" Then KOLOMBREEDTEINSTOFF = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE4, "0.0"))
        If INKEUZE10 <> "0" Then KOLOMBREEDTENOTITIE = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE5, "0.0"))
        If INKEUZE3 = "1" Then KOLOMBREEDTELAND = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE6, "0.0"))
        If INKEUZE8 = "1" Then KOLOMBREEDTEPUBDATUM = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE7, "0.0"))
        If INKEUZE7 = "1" Then KOLOMBREEDTEPROCCATEGORIE = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE8, "0.0"))
        If INKEUZE9 = "1" Then KOLOMBREEDTELOCATIE = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE9, "0.0"))
        If INKEUZE6 = "1" Then KOLOMBREEDTEPROCBESCHR = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE10, "0.0"))
        If INKEUZE11 = "1" Then KOLOMBREEDTETWEEDEKOLOM = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE11, "0.0"))
        If INKEUZE12 = "1" Then KOLOMBREEDTELITREF = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE12, "0.0"))
        If INKEUZE13 = "1" Then KOLOMBREEDTEINSTRUCTIE = CDbl(Format(KOLOMBREEDTESCHERM / KOLOMBREEDTETOTAAL * KOLOMBREEDTE13, "0.0"))

        ' The column for code 11 is held at a minimum of 0.9 cm. The shortfall is taken from
        ' column 1, or from column 10 when column 1 is hidden; for example, a computed 0.6 takes
        ' 0.3 from column 1. If both are hidden, the excess is left to the remainder step below.
        If KOLOMBREEDTETWEEDEKOLOM < 0.9 And INKEUZE11 = "1" Then
            If KOLOMBREEDTELINKREF > 0 Then
                KOLOMBREEDTELINKREF = KOLOMBREEDTELINKREF - (0.9 - KOLOMBREEDTETWEEDEKOLOM)
            ElseIf KOLOMBREEDTENOTITIE > 0 Then
                KOLOMBREEDTENOTITIE = KOLOMBREEDTENOTITIE - (0.9 - KOLOMBREEDTETWEEDEKOLOM)
            End If
            KOLOMBREEDTETWEEDEKOLOM = 0.9
        End If

        'Restbreedte verdelen
        GROOTTEKOLOMD = KOLOMBREEDTELINKREF + KOLOMBREEDTETITREF + KOLOMBREEDTENAAMREF + KOLOMBREEDTEINSTOFF + KOLOMBREEDTENOTITIE + KOLOMBREEDTELAND + KOLOMBREEDTEPUBDATUM + KOLOMBREEDTEPROCCATEGORIE + KOLOMBREEDTELOCATIE + KOLOMBREEDTEPROCBESCHR + KOLOMBREEDTETWEEDEKOLOM + KOLOMBREEDTELITREF + KOLOMBREEDTEINSTRUCTIE
        ' Rounding can make the widths miss the screen width slightly. The difference, rounded to
        ' one decimal, is added to the first non-zero column in this fixed order, which follows
        ' the weights rather than the code numbers. In the 1, 2, 9 example, 16.3 − 16.2 = 0.1 goes
        ' to column 1, making it 7.3 cm.
        GROOTTEKOLOMD = CDbl(Format(KOLOMBREEDTESCHERM - GROOTTEKOLOMD, "0.0"))
        If GROOTTEKOLOMD <> 0 Then
            ' Only a positive remainder can go to column 1. A negative one skips it and is taken
            ' from the next non-zero column. Resetting GROOTTEKOLOMD to 0 stops any later column
            ' from also receiving it.
            If GROOTTEKOLOMD > 0 And KOLOMBREEDTELINKREF > 0 Then
                KOLOMBREEDTELINKREF = KOLOMBREEDTELINKREF + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTETITREF > 0 Then
                KOLOMBREEDTETITREF = KOLOMBREEDTETITREF + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTENAAMREF > 0 Then
                KOLOMBREEDTENAAMREF = KOLOMBREEDTENAAMREF + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTEINSTOFF > 0 Then
                KOLOMBREEDTEINSTOFF = KOLOMBREEDTEINSTOFF + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTENOTITIE > 0 Then
                KOLOMBREEDTENOTITIE = KOLOMBREEDTENOTITIE + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTELAND > 0 Then
                KOLOMBREEDTELAND = KOLOMBREEDTELAND + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTEPUBDATUM > 0 Then
                KOLOMBREEDTEPUBDATUM = KOLOMBREEDTEPUBDATUM + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTEPROCCATEGORIE > 0 Then
                KOLOMBREEDTEPROCCATEGORIE = KOLOMBREEDTEPROCCATEGORIE + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTELOCATIE > 0 Then
                KOLOMBREEDTELOCATIE = KOLOMBREEDTELOCATIE + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTEPROCBESCHR > 0 Then
                KOLOMBREEDTEPROCBESCHR = KOLOMBREEDTEPROCBESCHR + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTETWEEDEKOLOM > 0 Then
                KOLOMBREEDTETWEEDEKOLOM = KOLOMBREEDTETWEEDEKOLOM + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTELITREF > 0 Then
                KOLOMBREEDTELITREF = KOLOMBREEDTELITREF + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
            If GROOTTEKOLOMD <> 0 And KOLOMBREEDTEINSTRUCTIE > 0 Then
                KOLOMBREEDTEINSTRUCTIE = KOLOMBREEDTEINSTRUCTIE + GROOTTEKOLOMD
                GROOTTEKOLOMD = 0
            End If
        End If

        'Filters
        FILTERINCLUSIEF = ""
        ' The include and exclude lists of location values are normalised to "|a|b|" form, so a
        ' location is matched as a whole entry and "a" never matches "ab".
        If RUBRIEK(7) <> "" Then
            FILTERINCLUSIEF = Replace(RUBRIEK(7), "#", "|")
            If Right(FILTERINCLUSIEF, 1) <> "|" Then FILTERINCLUSIEF = FILTERINCLUSIEF & "|"
            If Left(FILTERINCLUSIEF, 1) <> "|" Then FILTERINCLUSIEF = "|" & FILTERINCLUSIEF
        End If
        FILTEREXCLUSIEF = ""
        If RUBRIEK(8) <> "" Then
            FILTEREXCLUSIEF = Replace(RUBRIEK(8), "#", "|")
            If Right(FILTEREXCLUSIEF, 1) <> "|" Then FILTEREXCLUSIEF = FILTEREXCLUSIEF & "|"
            If Left(FILTEREXCLUSIEF, 1) <> "|" Then FILTEREXCLUSIEF = "|" & FILTEREXCLUSIEF
        End If

        ' Counting pass: a record qualifies when field 6 is "1" and, if its location in field 8 is
        ' not empty, that location is in the include list (when one is given) and not in the
        ' exclude list. A record with an empty location passes both lists.
        For j = 1 To giNrDeskresearchRecords
            DWkTEST = True
            SOORTREFDOC = GetField(gsDeskresearchRecords(j), 6)
            LOCATIERFFILTER = GetField(gsDeskresearchRecords(j), 8)

            If SOORTREFDOC <> "1" Then DWkTEST = False
            If FILTERINCLUSIEF <> "" Then
                If LOCATIERFFILTER <> "" Then
                    If InStr(FILTERINCLUSIEF, "|" & LOCATIERFFILTER & "|") = 0 Then
                        DWkTEST = False
                    End If
                End If
            End If
            If FILTEREXCLUSIEF <> "" Then
                If LOCATIERFFILTER <> "" Then
                    If InStr(FILTEREXCLUSIEF, "|" & LOCATIERFFILTER & "|") > 0 Then
                        DWkTEST = False
                    End If
                End If
            End If
            If DWkTEST = True Then
                AANTALREFER = AANTALREFER + 1 'volgnummer
            End If
        Next

        ' With no qualifying record and no "X" or "[TABEL]" marker, no table is made. Only the
        ' text from entry 10 is written, if it is not blank, followed by "~".
        If AANTALREFER < 1 And TEKSTBIJTABEL <> "X" And UCase(Left(TEKSTBIJTABEL, 7)) <> "[TABEL]" Then
            If Trim(TEKSTBIJTABEL) <> "" Then
                OUTSTR(TEKSTBIJTABEL, WAIT)
                OUTSTR("~", WAIT)
            End If
        Else
            ' With no record but a marker present, one placeholder row is forced and TEKSTBIJTABEL
            ' is set to "XSETX". The step after the data rows checks for "XSETX" to write the
            ' empty-table text into that row.
            If AANTALREFER < 1 And (TEKSTBIJTABEL = "X" Or UCase(Left(TEKSTBIJTABEL, 7)) = "[TABEL]") Then
                AANTALREFER = 1
                ' The "[TABEL]" test ignores case. Any text after the first seven characters
                ' replaces the text placed before the table.
                If UCase(Left(TEKSTBIJTABEL, 7)) = "[TABEL]" Then If Len(TEKSTBIJTABEL) > 7 Then TEXTBIJLAGE1 = Mid(TEKSTBIJTABEL, 8)
                TEKSTBIJTABEL = "XSETX"
            End If

            ' The text before the table is written before the table is inserted, so the table
            ' follows it at the cursor.
            If Trim(TEXTBIJLAGE1) <> "" Then PlaatsInleidingNietvantoepassingZinWW(TEXTBIJLAGE1, "", WAIT)

            'Aantal kolommen
            i = 0
            ' This counts the columns for TableInsertTable, using the same show tests as the
            ' weight total above.
            If INKEUZE1 <> "0" Then i = i + 1
            If INKEUZE2 <> "0" Then i = i + 1
            If INKEUZE4 = "1" Then i = i + 1
            If INKEUZE5 = "1" Then i = i + 1
            If INKEUZE10 <> "0" Then i = i + 1
            If INKEUZE3 = "1" Then i = i + 1
            If INKEUZE8 = "1" Then i = i + 1
            If INKEUZE7 = "1" Then i = i + 1
            If INKEUZE9 = "1" Then i = i + 1
            If INKEUZE6 = "1" Then i = i + 1
            If INKEUZE11 = "1" Then i = i + 1
            If INKEUZE12 = "1" Then i = i + 1
            If INKEUZE13 = "1" Then i = i + 1

            ' One row is added for the header, and in source-list modes one more at the end for
            ' the numbered list. Example: 4 qualifying records in mode 2 give 6 rows, and the "X"
            ' placeholder case in mode 1 gives 2.
            AANTALREFER = AANTALREFER + 1
            If INKEUZE10 = "2" Or INKEUZE10 = "3" Then AANTALREFER = AANTALREFER + 1

            'Tabel maken
            LKE("[TableInsertTable .NumColumns=" & Str(i) & ", .NumRows=" & Str(AANTALREFER) & "]")
            LKE("[TableSelectTable]")

            'typografie koptekst
            If FONTTABELINHOUD <> "" Then
                LKE("[FormatFont .Points=""" & Str(GROOTTE) & """, .Font=""" & FONTTABELINHOUD & """]")
            Else
                LKE("[FormatFont .Points=""" & Str(GROOTTE) & """]")
            End If
            LKE("[FormatParagraph .Before=""" & VOOR & " pt"", .After=""" & NA & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
            ' Rows may not split across pages and each paragraph keeps with the next, which holds
            ' the table together. The last row has KeepWithNext cleared again at the end.
            LKE("[TableRowHeight .AllowRowSplit = 0]")
            LKE("[FormatParagraph .KeepWithNext=1]")
            LKE("[CharLeft 1]")
            LKE("[TableSelectRow]")
            LKE("[Bold 1]")

            LKE("[BorderTop 1]")
            LKE("[BorderBottom 1]")

            ' This returns the cursor to the start of the header row before the headings are
            ' typed.
            OUTSTR("%{HOME}", WAIT)

            ' The header pass walks KEUZEN field by field, reusing GROOTTEKOLOMD as the position
            ' counter, until GetField returns an empty field. A listed but hidden code is skipped
            ' without a tab, so cells follow the KEUZEN order restricted to shown columns.
            ' EERSTEKOLOM suppresses the tab before the first heading, because the cursor is
            ' already in the first cell.
            EERSTEKOLOM = True
            VOLGNR = 0
            GROOTTEKOLOMD = 0.0#
            Do
                GROOTTEKOLOMD = GROOTTEKOLOMD + 1
                KOLOM = GetField(KEUZEN, GROOTTEKOLOMD)
                If KOLOM = "" Then Exit Do
                Select Case KOLOM
                    Case "1" 'Referentiecode
                        If INKEUZE1 <> "0" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            ' The width is set while the cursor is in the column whose heading is
                            ' typed next, so each width lands on that column.
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTELINKREF & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(650), WAIT)
                        End If
                    Case "2" 'Titel referentie
                        If INKEUZE2 <> "0" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTETITREF & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(651), WAIT)
                        End If
                    Case "3"
                        If INKEUZE3 = "1" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTELAND & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(655), WAIT)
                        End If
                    Case "4"
                        If INKEUZE4 = "1" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTENAAMREF & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(652), WAIT)
                        End If
                    Case "5"
                        If INKEUZE5 = "1" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTEINSTOFF & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(653), WAIT)
                        End If
                    Case "6"
                        If INKEUZE6 = "1" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTEPROCBESCHR & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(659), WAIT)
                        End If
                    Case "7"
                        If INKEUZE7 = "1" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTEPROCCATEGORIE & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(658), WAIT)
                        End If
                    Case "8"
                        If INKEUZE8 = "1" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTEPUBDATUM & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(656), WAIT)
                        End If
                    Case "9"
                        If INKEUZE9 = "1" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTELOCATIE & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(657), WAIT)
                        End If
                    Case "10" 'Nummers en bronlijst
                        If INKEUZE10 <> "0" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTENOTITIE & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            ' Source-list modes use heading 1219 for the number column; any other
                            ' shown value uses heading 654.
                            If INKEUZE10 = "2" Or INKEUZE10 = "3" Then
                                OUTSTR(VERTAAL.TEKST(1219), WAIT)
                            Else
                                OUTSTR(VERTAAL.TEKST(654), WAIT)
                            End If
                        End If
                    Case "11"
                        ' Headers and cells for codes 11, 12 and 13 are written for any value
                        ' other than "0". The width and the column count include these columns
                        ' only for "1", so the layout matches only when these settings are "0" or
                        ' "1".
                        If INKEUZE11 <> "0" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTETWEEDEKOLOM & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(660), WAIT)
                        End If
                    Case "12"
                        If INKEUZE12 <> "0" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTELITREF & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(661), WAIT)
                        End If
                    Case "13"
                        If INKEUZE13 <> "0" Then
                            If EERSTEKOLOM = False Then DoTab()
                            EERSTEKOLOM = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & KOLOMBREEDTEINSTRUCTIE & " cm"", .SpaceBetweenCols=""" & SPATIEBREEDTE & """]")
                            OUTSTR(VERTAAL.TEKST(665), WAIT)
                        End If
                End Select
            Loop

            'Rubrieken doorlopen en toevoegen in tabel.
            For j = 1 To giNrDeskresearchRecords
                ' Writing pass, using the same filter as the counting pass. Each cell, including
                ' the first of a row, starts with DoTab, which moves from the last cell written
                ' into the next one, across the row boundary when needed.
                DWkTEST = True
                SOORTREFDOC = GetField(gsDeskresearchRecords(j), 6)
                LOCATIERFFILTER = GetField(gsDeskresearchRecords(j), 8)

                'Filter op soort Deskresearch: Documentreferentie?
                If SOORTREFDOC <> "1" Then DWkTEST = False
                If FILTERINCLUSIEF <> "" Then
                    If LOCATIERFFILTER <> "" Then
                        If InStr(FILTERINCLUSIEF, "|" & LOCATIERFFILTER & "|") = 0 Then
                            DWkTEST = False
                        End If
                    End If
                End If
                If FILTEREXCLUSIEF <> "" Then
                    If LOCATIERFFILTER <> "" Then
                        If InStr(FILTEREXCLUSIEF, "|" & LOCATIERFFILTER & "|") > 0 Then
                            DWkTEST = False
                        End If
                    End If
                End If
                If DWkTEST = True Then
                    GROOTTEKOLOMD = 0.0#
                    Do
                        GROOTTEKOLOMD = GROOTTEKOLOMD + 1
                        KOLOM = GetField(KEUZEN, GROOTTEKOLOMD)
                        If KOLOM = "" Then Exit Do
                        Select Case KOLOM
                            Case "1" 'Referentiecode
                                If INKEUZE1 <> "0" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 2), WAIT)
                                End If
                            Case "2" 'Titel referentie
                                If INKEUZE2 <> "0" Then
                                    DoTab()
                                    DEVERIFSTR = GetField(gsDeskresearchRecords(j), 3)
                                    INLTITREF = DEVERIFSTR
                                    DEVERIFSTR = ""
                                    TEKST = ""
                                    DATUMOK = False
                                    ' Title field: a comma-separated date value is rewritten, and
                                    ' split when SPLITSDATUMS is not "0". Any other value is cut
                                    ' before " 0:00:00" and trimmed, so a trailing midnight time
                                    ' does not appear.
                                    VALDATESMETCOMMA(INLTITREF, DEVERIFSTR, DATUMOK)
                                    If DATUMOK Then
                                        If SPLITSDATUMS <> "0" Then
                                            DATACOMMASPLITS(DEVERIFSTR, INLTITREF, "1")
                                        Else
                                            INLTITREF = DEVERIFSTR
                                        End If
                                    Else
                                        INLTITREF = GetField(gsDeskresearchRecords(j), 3)
                                        If InStr(INLTITREF, " 0:00:00") > 0 Then
                                            INLTITREF = Trim(Left(INLTITREF, InStr(INLTITREF, " 0:00:00") - 1))
                                        End If
                                    End If
                                    TEKST = Trim(INLTITREF)
                                    OUTSTR(TEKST, WAIT)
                                End If
                            Case "3"
                                If INKEUZE3 = "1" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 11), WAIT)
                                End If
                            Case "4"
                                If INKEUZE4 = "1" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 4), WAIT)
                                End If
                            Case "5"
                                If INKEUZE5 = "1" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 5), WAIT)
                                End If
                            Case "6"
                                If INKEUZE6 = "1" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 14), WAIT)
                                End If
                            Case "7"
                                If INKEUZE7 = "1" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 16), WAIT)
                                End If
                            Case "8"
                                If INKEUZE8 = "1" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 12), WAIT)
                                End If
                            Case "9"
                                If INKEUZE9 = "1" Then
                                    DoTab()
                                    OUTSTR(GetField(gsDeskresearchRecords(j), 13), WAIT)
                                End If
                            Case "10" 'Nummers en bronlijst
                                ' In source-list mode the cell gets the number of the record's
                                ' source (field 7) in a list of distinct sources, and the source
                                ' text itself goes into the final row. "##" becomes a line break.
                                ' Matching ignores case, so sources "A", "b", "a" get 1, 2, 1, and
                                ' the list has two entries. An empty source adds nothing and
                                ' leaves the cell blank.
                                If INKEUZE10 = "2" Or INKEUZE10 = "3" Then
                                    DoTab()
                                    Dim BRONNR As Integer = -1
                                    DEVERIFSTR = GetField(gsDeskresearchRecords(j), 7)
                                    If DEVERIFSTR <> "" Then DEVERIFSTR = Replace(DEVERIFSTR, "##", vbCrLf)
                                    If TBLx > 0 Then
                                        For k As Integer = 1 To TBLx
                                            If TBL2(k).ToLower() = DEVERIFSTR.ToLower() Then
                                                BRONNR = k
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If BRONNR < 0 AndAlso DEVERIFSTR <> "" Then
                                        TBLx = TBLx + 1
                                        ' ReDim Preserve grows the list one slot at a time, so
                                        ' sources are numbered in order of first appearance.
                                        ReDim Preserve TBL2(TBLx)
                                        TBL2(TBLx) = DEVERIFSTR
                                        BRONNR = TBLx
                                    End If
                                    If BRONNR > 0 Then
                                        OUTSTR(BRONNR.ToString(), WAIT)
                                    End If
                                ElseIf INKEUZE10 <> "0" Then
                                    DoTab()
                                    ' In other modes the source text is written in the cell
                                    ' itself, with each "##" replaced by "+~".
                                    TEKST = GetField(gsDeskresearchRecords(j), 7)
                                    If TEKST <> "" Then TEKST = Replace(TEKST, "##", "+~")
                                    OUTSTR(TEKST, WAIT)
                                End If
                            Case "11"
                                ' VOLGNR counts every qualifying record whose KEUZEN list contains
                                ' code 11, whether or not that column is shown. The cell shows
                                ' that count followed by text 664.
                                VOLGNR = VOLGNR + 1
                                If INKEUZE11 <> "0" Then
                                    DoTab()
                                    OUTSTR(VOLGNR & VERTAAL.TEKST(664), WAIT)
                                End If
                            Case "12"
                                If INKEUZE12 <> "0" Then
                                    DoTab()
                                    TEKST = GetField(gsDeskresearchRecords(j), 17)
                                    ' Field 17 equal to "1" picks text 662. Any other value,
                                    ' including an empty one, picks 663.
                                    If TEKST = "1" Then
                                        OUTSTR(VERTAAL.TEKST(662), WAIT)
                                    Else
                                        OUTSTR(VERTAAL.TEKST(663), WAIT)
                                    End If
                                End If
                            Case "13"
                                If INKEUZE13 <> "0" Then
                                    DoTab()
                                    TEKST = GetField(gsDeskresearchRecords(j), 18)
                                    OUTSTR(TEKST, WAIT)
                                End If
                        End Select
                    Loop
                End If
            Next

            'Tekst bij tabel
            If TEKSTBIJTABEL = "XSETX" Then
                ' In the placeholder case, the cursor moves into the forced row and the
                ' empty-table text 666 is written there.
                DoTab()
                OUTSTR(VERTAAL.TEKST(666), WAIT)
                If INKEUZE10 = "2" Or INKEUZE10 = "3" Then
                    LKE("[TableSelectRow]")
                    OUTSTR("%{END}", WAIT)
                End If
            End If

            'Bronlijst
            If INKEUZE10 = "2" Or INKEUZE10 = "3" Then
                ' For the final source-list row, DoTab moves from the last written cell into the
                ' reserved last row. That row then loses KeepWithNext so the table can end there,
                ' gets top and bottom borders unless a style macro is named, and is cleared before
                ' the list is typed.
                DoTab()
                OUTSTR("%{HOME}", WAIT)
                LKE("[TableSelectRow]")
                LKE("[FormatParagraph .KeepWithNext=0]")
                If USERDEFINEDSTYLE = "" Then
                    LKE("[BorderTop 1]")
                    LKE("[BorderBottom 1]")
                End If
                LKE("[EditClear]")
                ' Mode 2 keeps the row's cells: title 1216 goes in the first cell and the list
                ' starts in the next. Mode 3 merges the row into one cell that holds both the
                ' title and the list.
                If INKEUZE10 = "2" Then
                    OUTSTR("%{HOME}", WAIT)
                    OUTSTR(VERTAAL.TEKST(1216), WAIT)
                    DoTab()
                Else
                    OUTSTR("%{HOME}", WAIT)
                    LKE("[TableSelectRow]")
                    LKE("[TableMergeCells]")
                    OUTSTR("%{HOME}", WAIT)
                    OUTSTR(VERTAAL.TEKST(1216), WAIT)
                End If
                If TBLx > 0 Then
                    For k As Integer = 1 To TBLx
                        ' Entries are separated by "~". In mode 3 the first entry also needs one
                        ' to move off the title line, while in mode 2 the first entry starts fresh
                        ' in its own cell.
                        If k > 1 Or INKEUZE10 = "3" Then
                            OUTSTR("~", WAIT)
                        End If
                        LKE("[FormatParagraph .LeftIndent=""0.5 cm"" .firstindent=""-0.5 cm""]")
                        LKE("[FormatTabs .Position = ""0.5 cm"", .Align = 0, .Set]")
                        ' Each entry is written as "n." followed by a tab to the 0.5 cm stop, with
                        ' a hanging indent. Continuation lines of multi-line sources get a tab as
                        ' well, so they line up under the text.
                        OUTSTR(k.ToString() & ".{TAB}" & TBL2(k).Replace(vbCrLf, vbCrLf & "{TAB}"), WAIT)
                    Next
                    ' The indent and tab stop are applied again to the whole cell after typing, so
                    ' every paragraph of the list gets them.
                    LKE("[SelectCell]")
                    LKE("[FormatParagraph .LeftIndent=""0.5 cm"" .firstindent=""-0.5 cm""]")
                    LKE("[FormatTabs .Position = ""0.5 cm"", .Align = 0, .Set]")
                Else
                    ' When no sources were collected, text 1217 is written instead. In mode 3 it
                    ' is preceded by a space to separate it from the title.
                    If INKEUZE10 = "3" Then OUTSTR(" ", WAIT)
                    OUTSTR(VERTAAL.TEKST(1217), WAIT)
                End If
            Else
                ' Without a source list the cursor is still in the last data row. That row gets
                ' the closing bottom border and loses KeepWithNext, so text after the table can
                ' break away from it.
                LKE("[TableSelectRow]")
                LKE("[BorderBottom 1]")
                LKE("[FormatParagraph .KeepWithNext=0]")
            End If

            ' A style macro named in entry 9 runs last, over the finished table. The cursor then
            ' goes to the end of the document and the style is reset to Normal, so later text is
            ' not formatted like the table.
            If USERDEFINEDSTYLE <> "" Then LKE("[ToolsMacro .Name=""" & USERDEFINEDSTYLE & """, .Run]")
            LKE("[EndOfDocument]")
            LKE("[Style ""Normal""]")
        End If

    End Sub

End Module
