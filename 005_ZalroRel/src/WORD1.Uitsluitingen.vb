' Builds a table of gsUitslBepZBE entries, chosen by WIE, or writes a "not applicable" sentence
' when nothing matches, by sending bracketed command strings through LKE and text through OUTSTR.
' UitsluitingenEnBeperkingenTabelWW first reads its settings from the RUBRIEK array and works out
' which of seven columns are shown, in what order and how wide. A first pass over the records
' counts the rows, because the table is inserted with a fixed row count before any cell is
' written. A second pass uses the same filters to write a heading row, one row per matching
' record, an optional merged photo row per record taken from gs19Records, and, in remark modes "2"
' and "3", a closing legend row. Both passes must select the same records or the written rows will
' not fit the inserted table.
Partial Module WORD1
    ''' <summary>
    ''' RUBRIEK is passed ByRef and element 20 is rewritten in place below, so the caller sees the
    ''' normalised column order. Indexes 2 to 28 are read. Only the shared record arrays, their
    ''' counts and the output calls are used besides it.
    ''' </summary>
    Public Sub UitsluitingenEnBeperkingenTabelWW(ByRef RUBRIEK() As String)
        Dim isum As Double
        Dim ALIN, ZBE, rubrieknr, WIE As String
        Dim NrItems As String
        Dim Initxt3 As String
        Dim Macro0ma As String
        Dim znaam_Renamed As String
        Dim hoogte As Short
        Dim ROWheight, Plaats As String
        Dim Typecoll As String
        Dim Locatiecoll As String
        Dim Materiaalcoll As String
        Dim Waarcoll As String
        Dim Aanvulcoll As String
        Dim Pagecoll As String
        Dim EvolEVOL As String
        Dim optionALLrecords1920 As String
        Dim macro20 As String
        Dim nrpijltjesTYPEB As String
        Dim macro24 As String
        Dim macro25 As String
        Dim retval As String
        Dim Typecoll2 As Double
        Dim Locatiecoll2 As Short
        Dim Materiaalcoll2 As Short
        Dim Waarcoll2 As Double
        Dim Aanvulcoll2 As Short
        Dim Pagecoll2 As Double
        Dim EvolEVOL2 As Double
        Dim totalWidth As Double
        Dim ColType As Double
        Dim ColLocatie As Double
        Dim ColMateriaal As Double
        Dim ColWaar As Double
        Dim ColAanvul As Double
        Dim ColPag As Double
        Dim ColEvol As Double
        Dim isum2 As Double
        Dim rubriekx As Boolean
        Dim TelZBE As Short
        Dim Insertx As Boolean
        Dim Acol As Short
        Dim Wantype As Boolean
        Dim reeksPLOEG As String
        Dim mm As Short
        Dim Columns As Short
        Dim nColumns As Short
        Dim Headinglayout As Boolean
        Dim i As Short
        Dim x0 As Double
        Dim r As String
        Dim col As String
        Dim Lcol As String
        Dim Juscol As String
        Dim FotoX As Boolean
        Dim iFoto As Short
        Dim getab As String
        Dim Fontsize As String
        Dim j As Short
        ' Text1X stays empty and is sent as the SpaceBetweenCols value of every column-width
        ' command.
        Dim Text1X As String = ""
        ' nrRows and Rows collect the distinct remark texts for remark modes "2" and "3". Slot 0
        ' of Rows is never filled, so entry n sits at Rows(n) and matches the number printed in
        ' the cell.
        Dim nrRows As Integer = 0
        Dim Rows(nrRows) As String

        '-------- BEGIN GENERAL PARTS ------------------------
        Initxt3 = RUBRIEK(2)
        ALIN = RUBRIEK(3)
        ZBE = RUBRIEK(4)
        rubrieknr = RUBRIEK(5)
        NrItems = RUBRIEK(6)
        WIE = RUBRIEK(7)

        ' In complex mode a non-empty RUBRIEK(28) replaces RUBRIEK(8). A non-empty Macro0ma
        ' suppresses the default top and bottom borders and is run as a macro once the table is
        ' finished.
        Macro0ma = RUBRIEK(8)
        If gbComplex AndAlso RUBRIEK(28) <> "" Then
            Macro0ma = RUBRIEK(28)
        End If

        znaam_Renamed = RUBRIEK(10)
        ' Font size in points: an empty or non-numeric ALIN (Val gives 0), or any value outside 6
        ' to 12, falls back to 8. For example "10" gives 10 and "14" gives 8.
        If ALIN = "" Then
            hoogte = 8
        Else
            If Val(ALIN) < 6 Or Val(ALIN) > 12 Then
                hoogte = 8
            Else
                hoogte = CShort(Val(ALIN))
            End If
        End If

        ' Spacing before and after each paragraph in the table. An empty value or one outside 0 to
        ' 15 gives "4". Str puts a leading space before positive numbers, so Trim is needed: "3"
        ' becomes " 3" and then "3".
        If Trim(ZBE) = "" Then
            ROWheight = "4"
            Plaats = "4"
        Else
            If Val(ZBE) < 0 Or Val(ZBE) > 15 Then
                ROWheight = "4"
                Plaats = "4"
            Else
                ROWheight = Trim(Str(Val(ZBE)))
                Plaats = Trim(Str(Val(ZBE)))
            End If
        End If

        ' isum is the total table width in cm that the shown columns share: 25 when NrItems is
        ' "1", else 16.3.
        If NrItems = "1" Then
            isum = 25.0#
        Else
            isum = 16.3
        End If

        Dim doneBepalenMacroShowAanhef As Boolean
        Dim macroshowaanhef As String

        ' doneBepalenMacroShowAanhef stays True only when RUBRIEK(20) is empty. In that case the
        ' column order is rebuilt further down in ascending order, instead of keeping the order
        ' given here.
        doneBepalenMacroShowAanhef = True
        If RUBRIEK(20) <> "" Then
            doneBepalenMacroShowAanhef = False
            ' Normalises the order list to digits separated by single bars, with a trailing bar
            ' and no leading one. For example "#1##3#" becomes "|1||3|", then "|1|3|", then
            ' "1|3|". The loop repeats because a single Replace pass on "|||" still leaves "||".
            RUBRIEK(20) = Replace(RUBRIEK(20), "#", "|")
            Do
                RUBRIEK(20) = Replace(RUBRIEK(20), "||", "|")
            Loop Until InStr(RUBRIEK(20), "||") = 0
            If Left(RUBRIEK(20), 1) = "|" Then
                RUBRIEK(20) = Mid(RUBRIEK(20), 2)
            End If
            If Right(RUBRIEK(20), 1) <> "|" Then
                RUBRIEK(20) = RUBRIEK(20) & "|"
            End If
        End If

        ' macroshowaanhef holds the column digits in display order. Each *coll value then decides,
        ' per column, whether that column is shown and in which mode. Waarcoll may be "1", "2" or
        ' "3" and EvolEVOL "1" or "2"; any other value hides the column.
        macroshowaanhef = RUBRIEK(20)
        ' RUBRIEK(9) selects which columns are shown
        Typecoll = SetOptionToShowExt(RUBRIEK(9), 1, "1", macroshowaanhef)
        Locatiecoll = SetOptionToShowExt(RUBRIEK(9), 2, "1", macroshowaanhef)
        Materiaalcoll = SetOptionToShowExt(RUBRIEK(9), 3, "1", macroshowaanhef)
        Waarcoll = SetOptionToShowExt(RUBRIEK(9), 4, "1", macroshowaanhef)
        Aanvulcoll = SetOptionToShowExt(RUBRIEK(9), 5, "1", macroshowaanhef)
        Pagecoll = SetOptionToShowExt(RUBRIEK(9), 6, "0", macroshowaanhef)
        EvolEVOL = SetOptionToShowExt(RUBRIEK(9), 7, "0", macroshowaanhef)
        ' Evolution mode "3" means "show only in complex mode" and is turned into plain on/off
        ' here.
        If EvolEVOL = "3" Then
            If gbComplex Then
                EvolEVOL = "1"
            Else
                EvolEVOL = "0"
            End If
        End If

        ' Any value other than "1" disables the photo rows, so later tests only need to check for
        ' "1".
        optionALLrecords1920 = RUBRIEK(21)
        If optionALLrecords1920 <> "1" Then
            optionALLrecords1920 = "0"
        End If

        ' macro20 always ends up non-empty: an empty value, or one outside 0 to 15 as read by
        ' VALSAFE, gives "5".
        macro20 = ""
        nrpijltjesTYPEB = ""
        If Trim(RUBRIEK(22)) = "" Then
            macro20 = "5"
        Else
            If Global1.VALSAFE(RUBRIEK(22)) < 0 Or Global1.VALSAFE(RUBRIEK(22)) > 15 Then
                macro20 = "5"
            Else
                macro20 = Trim(Str(Global1.VALSAFE(RUBRIEK(22))))
            End If
        End If
        ' Because macro20 is never empty, an empty RUBRIEK(23) leaves nrpijltjesTYPEB empty. A
        ' value outside 0 to 10 becomes "4.8"; any other value is kept as its trimmed number text.
        If Trim(RUBRIEK(23)) = "" And Trim(macro20) <> "" Then

        Else
            If Trim(RUBRIEK(23)) = "" Then
                nrpijltjesTYPEB = "4.8"
            Else
                If Global1.VALSAFE(RUBRIEK(23)) < 0 Or Global1.VALSAFE(RUBRIEK(23)) > 10 Then
                    nrpijltjesTYPEB = "4.8"
                Else
                    nrpijltjesTYPEB = Trim(Str(Global1.VALSAFE(RUBRIEK(23))))
                End If
            End If
        End If

        macro24 = RUBRIEK(24)
        macro25 = RUBRIEK(25)
        ' -1 marks "not given". With On Error Resume Next, a CShort that fails on RUBRIEK(26) or
        ' RUBRIEK(27) leaves the -1 in place and execution still reaches the next line.
        Dim macro26 As Short = -1
        Dim macro27 As Short = -1
        On Error Resume Next
        macro26 = CShort(RUBRIEK(26))
        macro27 = CShort(RUBRIEK(27))
        On Error GoTo 0
        ' macro26 below 1, including a failed conversion, becomes 2. macro27 can still reach
        ' InsertFotoAlgemeen as -1.
        If macro26 < 1 Then macro26 = 2

        ' Keeps only the digits 1 to 7 in ascending order, whatever order they had. A leading bar
        ' is added so that "|n|" also matches the first entry. For example "3|1|9|" becomes
        ' "|3|1|9|" and then "1|3|".
        If doneBepalenMacroShowAanhef = True Then
            retval = ""
            macroshowaanhef = "|" & macroshowaanhef
            If InStr(macroshowaanhef, "|1|") > 0 Then retval = retval & "1|"
            If InStr(macroshowaanhef, "|2|") > 0 Then retval = retval & "2|"
            If InStr(macroshowaanhef, "|3|") > 0 Then retval = retval & "3|"
            If InStr(macroshowaanhef, "|4|") > 0 Then retval = retval & "4|"
            If InStr(macroshowaanhef, "|5|") > 0 Then retval = retval & "5|"
            If InStr(macroshowaanhef, "|6|") > 0 Then retval = retval & "6|"
            If InStr(macroshowaanhef, "|7|") > 0 Then retval = retval & "7|"
            macroshowaanhef = retval
        End If

        ' Relative width weights. The remark column shrinks to 0.3 when it only shows numbers
        ' (modes "2" and "3"), and the page column weighs 0.2.
        Typecoll2 = 0.7
        Locatiecoll2 = 1
        Materiaalcoll2 = 1
        Waarcoll2 = 1
        If Waarcoll = "2" Or Waarcoll = "3" Then Waarcoll2 = 0.3

        Aanvulcoll2 = 1
        Pagecoll2 = 0.2
        EvolEVOL2 = 1

        ' totalWidth sums the weights of the shown columns, using the same visibility tests as the
        ' column count and the heading loop.
        totalWidth = 0
        If Typecoll = "1" Then
            totalWidth = totalWidth + Typecoll2
        End If
        If Locatiecoll = "1" Then
            totalWidth = totalWidth + Locatiecoll2
        End If
        If Materiaalcoll = "1" Then
            totalWidth = totalWidth + Materiaalcoll2
        End If
        If Waarcoll = "1" Or Waarcoll = "2" Or Waarcoll = "3" Then
            totalWidth = totalWidth + Waarcoll2
        End If
        If Aanvulcoll = "1" Then
            totalWidth = totalWidth + Aanvulcoll2
        End If
        If Pagecoll = "1" Then
            totalWidth = totalWidth + Pagecoll2
        End If
        If EvolEVOL = "1" Or EvolEVOL = "2" Then
            totalWidth = totalWidth + EvolEVOL2
        End If

        ' Each shown column gets isum times its share of totalWidth, rounded to one decimal.
        ' Example: with columns 1 to 5 shown and Waarcoll "1", totalWidth is 4.7 and 16.3/4.7 is
        ' about 3.468. Type gets 2.4 and the other four get 3.5 each, 16.4 in total.
        ColType = 0 : ColLocatie = 0 : ColMateriaal = 0 : ColWaar = 0 : ColAanvul = 0
        If Typecoll = "1" Then
            ColType = CDbl(Format((isum / totalWidth) * Typecoll2, "0.0"))
        End If
        If Locatiecoll = "1" Then
            ColLocatie = CDbl(Format((isum / totalWidth) * Locatiecoll2, "0.0"))
        End If
        If Materiaalcoll = "1" Then
            ColMateriaal = CDbl(Format((isum / totalWidth) * Materiaalcoll2, "0.0"))
        End If
        If Waarcoll = "1" Or Waarcoll = "2" Or Waarcoll = "3" Then
            ColWaar = CDbl(Format((isum / totalWidth) * Waarcoll2, "0.0"))
        End If
        If Aanvulcoll = "1" Then
            ColAanvul = CDbl(Format((isum / totalWidth) * Aanvulcoll2, "0.0"))
        End If
        If Pagecoll = "1" Then
            ColPag = CDbl(Format((isum / totalWidth) * Pagecoll2, "0.0"))
        End If
        If EvolEVOL = "1" Or EvolEVOL = "2" Then
            ColEvol = CDbl(Format((isum / totalWidth) * EvolEVOL2, "0.0"))
        End If

        ' Compensation: the page column gets at least 0.9 cm
        If ColPag < 0.9 And Pagecoll = "1" Then
            ' The page column is widened to 0.9 cm, and the first non-zero weight in the chain is
            ' reduced by the shortfall. The column widths were already computed above, so the
            ' extra width is balanced by the rounding step that follows. Example: with the page
            ' column added, totalWidth is 4.9 and ColPag rounds to 0.7, then is raised to 0.9.
            If Typecoll2 > 0 Then
                Typecoll2 = Typecoll2 - (0.9 - ColPag)
            Else
                If Locatiecoll2 > 0 Then
                    Locatiecoll2 = CShort(Locatiecoll2 - (0.9 - ColPag))
                Else
                    If Materiaalcoll2 > 0 Then
                        Materiaalcoll2 = CShort(Materiaalcoll2 - (0.9 - ColPag))
                    Else
                        If Waarcoll2 > 0 Then
                            Waarcoll2 = Waarcoll2 - (0.9 - ColPag)
                        Else
                            If Aanvulcoll2 > 0 Then
                                Aanvulcoll2 = CShort(Aanvulcoll2 - (0.9 - ColPag))
                            End If
                        End If
                    End If
                End If
            End If
            ColPag = 0.9
        End If
        ' isum2 is the rounded gap between the target width and the sum of the rounded columns,
        ' and it goes to a single column. In the 4.7 example the gap is 16.3 - 16.4 = -0.1. A
        ' negative gap skips Type, because that test requires a positive value, and lands on
        ' Locatie (3.5 becomes 3.4). Waar, Aanvul, Page and Evol only take a positive gap.
        isum2 = ColType + ColLocatie + ColMateriaal + ColWaar + ColAanvul + ColPag + ColEvol
        isum2 = CDbl(Format(isum - isum2, "0.0"))
        If isum2 <> 0 Then
            If isum2 > 0 And ColType > 0 Then
                ColType = ColType + isum2
                isum2 = 0
            End If
            If isum2 <> 0 And ColLocatie > 0 Then
                ColLocatie = ColLocatie + isum2
                isum2 = 0
            End If
            If isum2 <> 0 And ColMateriaal > 0 Then
                ColMateriaal = ColMateriaal + isum2
                isum2 = 0
            End If
            If isum2 > 0 And ColWaar > 0 Then
                ColWaar = ColWaar + isum2
                isum2 = 0
            End If
            If isum2 > 0 And ColAanvul > 0 Then
                ColAanvul = ColAanvul + isum2
                isum2 = 0
            End If
            If isum2 > 0 And ColPag > 0 Then
                ColPag = ColPag + isum2
                isum2 = 0
            End If
            If isum2 > 0 And ColEvol > 0 Then
                ColEvol = ColEvol + isum2
                isum2 = 0
            End If
        End If

        ' A WIE ending in NOTABLE sets rubriekx and strips the suffix. Rows are then counted and
        ' the intro sentence is still placed, but no table is written, and the [TABEL] fallback is
        ' off. ALLENOTABLE clears WIE, so the final Else filter (all ALGEMEEN records) applies.
        rubriekx = False
        If UCase(WIE) = "BEPERKINGENNOTABLE" Or UCase(WIE) = "BEPERKINGNOTABLE" Then
            rubriekx = True
            WIE = "BEPERKINGEN"

        ElseIf UCase(WIE) = "UITSLUITINGENNOTABLE" Or UCase(WIE) = "UITSLUITINGNOTABLE" Then
            rubriekx = True
            WIE = "UITSLUITINGEN"

        ElseIf UCase(WIE) = "UITSLUITINGENBEPERKINGENNOTABLE" Or UCase(WIE) = "UITSLUITINGBEPERKINGNOTABLE" Then
            rubriekx = True
            WIE = "UITSLUITINGENBEPERKINGEN"

        ElseIf UCase(WIE) = "BUITENTOEPASSINGSGEBIEDNOTABLE" Then
            rubriekx = True
            WIE = "BUITENTOEPASSINGSGEBIED"

        ElseIf UCase(WIE) = "ALLENOTABLE" Then
            rubriekx = True
            WIE = ""
        End If
        '-------- END GENERAL PARTS ------------------------

        '-----Count the rows first
        TelZBE = 0
        ' First pass. TelZBE counts the data rows plus photo rows, and Insertx records whether any
        ' record matched.
        Insertx = False
        If giNrUitslBepZBE > 0 Then
            For Acol = 1 To giNrUitslBepZBE
                Wantype = False
                ' Field 2 must be "ALGEMEEN", and field 3 selects the kind of entry: "0", "1" or
                ' "3", or one of the pairs 0+1, 0+3 or 1+3 for the combined WIE values. Both the
                ' run-together and the hyphenated spellings are accepted.
                If UCase(WIE) = "UITSLUITINGEN" Or UCase(WIE) = "UITSLUITING" Then
                    If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And General.GetField(gsUitslBepZBE(Acol), "3") = "0" Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                ElseIf (UCase(WIE) = "BEPERKINGEN") Or (UCase(WIE) = "BEPERKING") Then
                    If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And General.GetField(gsUitslBepZBE(Acol), "3") = "1" Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                ElseIf (UCase(WIE) = "BUITENTOEPASSINGSGEBIED") Then
                    If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And General.GetField(gsUitslBepZBE(Acol), "3") = "3" Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                ElseIf (UCase(WIE) = "UITSLUITINGENBEPERKINGEN") Or (UCase(WIE) = "UITSLUITINGEN-BEPERKINGEN") Then
                    If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And (General.GetField(gsUitslBepZBE(Acol), "3") = "0" Or General.GetField(gsUitslBepZBE(Acol), "3") = "1") Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                ElseIf UCase(WIE) = "UITSLUITINGENBUITENTOEPASSINGSGEBIED" Or UCase(WIE) = "UITSLUITINGEN-BUITENTOEPASSINGSGEBIED" Then
                    If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And (General.GetField(gsUitslBepZBE(Acol), "3") = "0" Or General.GetField(gsUitslBepZBE(Acol), "3") = "3") Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                ElseIf UCase(WIE) = "BEPERKINGEN-BUITENTOEPASSINGSGEBIED" Or UCase(WIE) = "BEPERKINGENBUITENTOEPASSINGSGEBIED" Then
                    If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And (General.GetField(gsUitslBepZBE(Acol), "3") = "1" Or General.GetField(gsUitslBepZBE(Acol), "3") = "3") Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                ElseIf UCase(WIE) = "TYPEB" Or UCase(WIE) = "TYPE B" Then
                    ' The TYPEB and TYPEA filters look only at field 7 and ignore field 2. Field 7
                    ' may hold a code ("0", "1", "2") or a text, compared case-insensitively; "2"
                    ' or "type a en type b" matches both filters.
                    If General.GetField(gsUitslBepZBE(Acol), "7") = "1" Or General.GetField(gsUitslBepZBE(Acol), "7") = "2" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type b" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type a en type b" Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                ElseIf UCase(WIE) = "TYPEA" Or UCase(WIE) = "TYPE A" Then
                    If General.GetField(gsUitslBepZBE(Acol), "7") = "0" Or General.GetField(gsUitslBepZBE(Acol), "7") = "2" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type a" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type a en type b" Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                Else
                    ' Any other WIE, including the empty one from ALLENOTABLE, takes every
                    ' ALGEMEEN record.
                    If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" Then
                        Insertx = True
                        TelZBE = TelZBE + 1
                        Wantype = True
                    End If
                End If
                ' One extra row for the photos of this item
                If optionALLrecords1920 = "1" And Wantype Then
                    ' A matched record gets at most one extra row: Exit For stops at the first
                    ' gs19Records entry whose field 2 equals the record's field 9 and whose field
                    ' 6 is "1". The second pass puts all such photos into that same row.
                    If giNr19Records > 0 Then
                        reeksPLOEG = General.GetField(gsUitslBepZBE(Acol), "9")
                        For mm = 1 To giNr19Records
                            If General.GetField(gs19Records(mm), "2") = reeksPLOEG Then
                                If General.GetField(gs19Records(mm), "6") = "1" Then
                                    TelZBE = TelZBE + 1
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' With no matching record and a rubrieknr starting with "[TABEL]" (checked in upper case),
        ' the text after the 7-character prefix becomes the intro. rubrieknr is set to the marker
        ' "XSETX", so a table with only a heading row and one message row is written. For example
        ' "[TABEL]X" makes Initxt3 "X".
        If rubriekx = False And Insertx = False And Left(UCase(rubrieknr), 7) = "[TABEL]" Then
            If Len(rubrieknr) > 7 Then
                Initxt3 = Mid(rubrieknr, 8)
            End If
            rubrieknr = "XSETX"
            Insertx = True
        End If

        ' One row is added for the heading, and one more for the legend row in remark modes "2"
        ' and "3". Example: 3 matching records, one of which has photos, in mode "2" give 4 + 1 +
        ' 1 = 6 rows.
        If Insertx = True Then
            TelZBE = TelZBE + 1
            If Waarcoll = "2" Or Waarcoll = "3" Then
                TelZBE = TelZBE + 1
            End If

            ' A count above 100 falls back to 3 rows.
            If TelZBE > 100 Then
                TelZBE = 3
            End If

            ' Columns uses the same visibility tests as totalWidth, so the inserted table has one
            ' column per shown column.
            Columns = 0
            If Typecoll = "1" Then
                Columns = Columns + 1
            End If
            If Locatiecoll = "1" Then
                Columns = Columns + 1
            End If
            If Materiaalcoll = "1" Then
                Columns = Columns + 1
            End If
            If Waarcoll = "1" Or Waarcoll = "2" Or Waarcoll = "3" Then
                Columns = Columns + 1
            End If
            If Aanvulcoll = "1" Then
                Columns = Columns + 1
            End If
            If Pagecoll = "1" Then
                Columns = Columns + 1
            End If
            If EvolEVOL = "1" Or EvolEVOL = "2" Then
                Columns = Columns + 1
            End If

            ' The intro sentence is placed before the table, and also when rubriekx suppresses the
            ' table.
            If Trim(Initxt3) <> "" Then
                PlaatsInleidingNietvantoepassingZinWW(Initxt3, "", WAIT)
            End If

            ' The whole table is selected first, so font, spacing, row-split and keep-with-next
            ' settings apply to every row. The heading row is then selected separately to make it
            ' bold and bordered.
            If rubriekx = False Then
                LKE("[TableInsertTable .NumColumns=" & Str(Columns) & ", .NumRows=" & Str(TelZBE) & "]")
                LKE("[TableSelectTable]")
                LKE("[FormatFont .Points=" & Chr(34) & Str(hoogte) & Chr(34) & "]")
                LKE("[FormatParagraph .Before=" & Chr(34) & ROWheight & " pt" & Chr(34) & ", .After=" & Chr(34) & Plaats & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = """"]")
                LKE("[TableRowHeight .AllowRowSplit = 0]")
                LKE("[Bold 0]")
                ' Every row is kept with the next one. Only the last row, or the legend row, has
                ' this cleared later, so the table stays together without binding to whatever
                ' follows it.
                LKE("[FormatParagraph .KeepWithNext=1]")
                OUTSTR("%{HOME}", WAIT)
                LKE("[TableSelectRow]")
                LKE("[Bold 1]")
                ' Borders are drawn only when no Macro0ma is given. Otherwise the macro run at the
                ' end formats the table.
                If Macro0ma = "" Then
                    LKE("[BorderTop 1]")
                    LKE("[BorderBottom 1]")
                End If
                LKE("[TableHeadings]")
                OUTSTR("%{HOME}", WAIT)

                ' Headinglayout suppresses DoTab before the first shown heading cell only; every
                ' later shown column is preceded by DoTab. The width command is sent while the
                ' cursor is in that column, so each column takes the width computed above.
                Headinglayout = True
                i = 0
                x0 = 0
                Do
                    x0 = x0 + 1
                    r = General.GetField(macroshowaanhef, CStr(x0))
                    If r = "" Then
                        Exit Do
                    End If
                    ' Columns are visited in macroshowaanhef order and stop at the first empty
                    ' field. A digit whose column is hidden is skipped without a DoTab, so hidden
                    ' columns leave no cells behind.
                    Select Case r

                        Case "1"
                            If Typecoll = "1" Then
                                If Not (Headinglayout) Then DoTab()
                                Headinglayout = False

                                LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & ColType & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Text1X & Chr(34) & "]")

                                If RUBRIEK(11) <> "" Then
                                    OUTSTR(RUBRIEK(11), WAIT)
                                Else
                                    OUTSTR("Type", WAIT)
                                End If
                            End If

                        Case "2"
                            If Locatiecoll = "1" Then
                                If Not (Headinglayout) Then DoTab()
                                Headinglayout = False

                                LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & ColLocatie & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Text1X & Chr(34) & "]")
                                If RUBRIEK(12) <> "" Then
                                    OUTSTR(RUBRIEK(12), WAIT)
                                Else
                                    OUTSTR("Locatie", WAIT)
                                End If
                            End If

                        Case "3"
                            If Materiaalcoll = "1" Then
                                If Not (Headinglayout) Then DoTab()
                                Headinglayout = False
                                LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & ColMateriaal & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Text1X & Chr(34) & "]")
                                If RUBRIEK(13) <> "" Then
                                    OUTSTR(RUBRIEK(13), WAIT)
                                Else
                                    OUTSTR("Materiaal", WAIT)
                                End If
                            End If

                        Case "4"
                            If Waarcoll = "1" Or Waarcoll = "2" Or Waarcoll = "3" Then
                                If Not (Headinglayout) Then DoTab()
                                Headinglayout = False
                                LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & ColWaar & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Text1X & Chr(34) & "]")
                                If RUBRIEK(14) <> "" Then
                                    OUTSTR(RUBRIEK(14), WAIT)
                                Else
                                    ' Without a custom heading in RUBRIEK(14), the narrow numbered
                                    ' remark column gets a short label and the full-text column a
                                    ' long one.
                                    If Waarcoll = "2" Or Waarcoll = "3" Then
                                        OUTSTR("Opm", WAIT)
                                    Else
                                        OUTSTR("Waar te verwachten", WAIT)
                                    End If
                                End If
                            End If

                        Case "5"
                            If Aanvulcoll = "1" Then
                                If Not (Headinglayout) Then DoTab()
                                Headinglayout = False
                                LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & ColAanvul & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Text1X & Chr(34) & "]")
                                If RUBRIEK(15) <> "" Then
                                    OUTSTR(RUBRIEK(15), WAIT)
                                Else
                                    OUTSTR("Aanvullend onderzoek noodzakelijk", WAIT)
                                End If
                            End If

                        Case "6"
                            If Pagecoll = "1" Then
                                If Not (Headinglayout) Then
                                    DoTab()
                                End If
                                Headinglayout = False
                                LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & ColPag & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Text1X & Chr(34) & "]")
                                ' The page and evolution headings always come from VERTAAL and
                                ' cannot be overridden through RUBRIEK.
                                OUTSTR(VERTAAL.TEKST(830), WAIT)
                            End If

                        Case "7"
                            If EvolEVOL = "1" Or EvolEVOL = "2" Then
                                If Not Headinglayout Then DoTab()
                                Headinglayout = False
                                LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & ColEvol & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Text1X & Chr(34) & "]")
                                OUTSTR(VERTAAL.TEKST(831), WAIT)
                            End If

                    End Select
                Loop

                ' Second pass, using the same filters as the counting pass, so the rows written
                ' match the rows inserted. Insertx is reset for each record. The TelZBE increments
                ' here no longer affect the table, which was inserted with its final size.
                For Acol = 1 To giNrUitslBepZBE
                    nColumns = 0
                    Insertx = False
                    If UCase(WIE) = "UITSLUITINGEN" Or UCase(WIE) = "UITSLUITING" Then
                        If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And General.GetField(gsUitslBepZBE(Acol), "3") = "0" Then
                            Insertx = True
                            TelZBE = TelZBE + 1
                        End If
                    ElseIf UCase(WIE) = "BEPERKINGEN" Or UCase(WIE) = "BEPERKING" Then
                        If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And General.GetField(gsUitslBepZBE(Acol), "3") = "1" Then
                            Insertx = True
                            TelZBE = TelZBE + 1
                        End If
                    ElseIf UCase(WIE) = "BUITENTOEPASSINGSGEBIED" Then
                        If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And General.GetField(gsUitslBepZBE(Acol), "3") = "3" Then
                            Insertx = True
                            TelZBE = TelZBE + 1
                        End If
                    ElseIf UCase(WIE) = "UITSLUITINGEN-BEPERKINGEN" Or UCase(WIE) = "UITSLUITINGENBEPERKINGEN" Then
                        If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And (General.GetField(gsUitslBepZBE(Acol), "3") = "0" Or General.GetField(gsUitslBepZBE(Acol), "3") = "1") Then
                            Insertx = True
                        End If
                    ElseIf UCase(WIE) = "UITSLUITINGEN-BUITENTOEPASSINGSGEBIED" Or UCase(WIE) = "UITSLUITINGENBUITENTOEPASSINGSGEBIED" Then
                        If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And (General.GetField(gsUitslBepZBE(Acol), "3") = "0" Or General.GetField(gsUitslBepZBE(Acol), "3") = "3") Then
                            Insertx = True
                        End If
                    ElseIf UCase(WIE) = "BEPERKINGEN-BUITENTOEPASSINGSGEBIED" Or UCase(WIE) = "BEPERKINGENBUITENTOEPASSINGSGEBIED" Then
                        If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" And (General.GetField(gsUitslBepZBE(Acol), "3") = "1" Or General.GetField(gsUitslBepZBE(Acol), "3") = "3") Then
                            Insertx = True
                        End If
                    ElseIf UCase(WIE) = "TYPEB" Or UCase(WIE) = "TYPE B" Then
                        If General.GetField(gsUitslBepZBE(Acol), "7") = "1" Or General.GetField(gsUitslBepZBE(Acol), "7") = "2" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type b" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type a en type b" Then
                            Insertx = True
                            TelZBE = TelZBE + 1
                        End If
                    ElseIf UCase(WIE) = "TYPEA" Or UCase(WIE) = "TYPE A" Then
                        If General.GetField(gsUitslBepZBE(Acol), "7") = "0" Or General.GetField(gsUitslBepZBE(Acol), "7") = "2" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type a" Or General.GetField(gsUitslBepZBE(Acol), "7").ToLower = "type a en type b" Then
                            Insertx = True
                            TelZBE = TelZBE + 1
                        End If
                    Else
                        If General.GetField(gsUitslBepZBE(Acol), "2") = "ALGEMEEN" Then
                            Insertx = True
                        End If
                    End If
                    ' Unlike the heading row, every data cell is preceded by DoTab, including the
                    ' first cell of each row.
                    If Insertx = True Then
                        '-------------- Build up columns
                        x0 = 0
                        Do
                            x0 = x0 + 1
                            r = General.GetField(macroshowaanhef, CStr(x0))
                            If r = "" Then
                                Exit Do
                            End If
                            Select Case r

                                Case "1"
                                    If Typecoll = "1" Then
                                        DoTab()
                                        ' Field 3 code "0", "1" or "3" picks a VERTAAL text. Any
                                        ' other code prints the same text as "1".
                                        col = General.GetField(gsUitslBepZBE(Acol), "3")

                                        Select Case col
                                            Case "0"
                                                OUTSTR(VERTAAL.TEKST(1200), WAIT)
                                            Case "1"
                                                OUTSTR(VERTAAL.TEKST(1201), WAIT)
                                            Case "3"
                                                OUTSTR(VERTAAL.TEKST(1202), WAIT)
                                            Case Else
                                                OUTSTR(VERTAAL.TEKST(1201), WAIT)
                                        End Select
                                    End If

                                Case "2"
                                    If Locatiecoll = "1" Then
                                        DoTab()
                                        col = General.GetField(gsUitslBepZBE(Acol), "4")
                                        ' "##" in the stored text is written out as "+~".
                                        Lcol = Replace(col, "##", "+~")
                                        OUTSTR(Lcol, WAIT)
                                    End If

                                Case "3"
                                    If Materiaalcoll = "1" Then
                                        DoTab()
                                        col = General.GetField(gsUitslBepZBE(Acol), "6")
                                        Lcol = Replace(col, "##", "+~")
                                        OUTSTR(Lcol, WAIT)
                                    End If

                                Case "4"
                                    ' In modes "2" and "3" the cell gets only a number. Each
                                    ' distinct remark, compared case-insensitively, gets the next
                                    ' number the first time it appears. Example: remarks "A", "a",
                                    ' "B" print 1, 1, 2, with Rows(1)="A" and Rows(2)="B".
                                    If Waarcoll = "2" Or Waarcoll = "3" Then
                                        DoTab()

                                        col = General.GetField(gsUitslBepZBE(Acol), "5")

                                        Juscol = Replace(col, "##", "+~")

                                        Dim Found As Integer = -1
                                        If nrRows > 0 Then
                                            For iRow As Integer = 1 To nrRows
                                                If Rows(iRow).ToLower = Juscol.ToLower Then
                                                    Found = iRow
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        ' An empty remark is never added, so Found stays -1 and
                                        ' the cell is left empty.
                                        If Found < 0 AndAlso Juscol <> "" Then
                                            ' add to rows
                                            nrRows += 1
                                            ReDim Preserve Rows(nrRows)
                                            Rows(nrRows) = Juscol
                                            Found = nrRows
                                        End If
                                        If Found > 0 Then
                                            OUTSTR(Found.ToString, WAIT)
                                        End If
                                    ElseIf Waarcoll = "1" Then
                                        DoTab()

                                        col = General.GetField(gsUitslBepZBE(Acol), "5")

                                        Juscol = Replace(col, "##", "+~")
                                        OUTSTR(Juscol, WAIT)
                                    End If

                                Case "5"
                                    If Aanvulcoll = "1" Then
                                        DoTab()

                                        ' Field 7 codes "0", "1" and "2" print RUBRIEK(16) to
                                        ' RUBRIEK(18), or a default text when those are empty. Any
                                        ' other non-empty value is printed as stored. An empty
                                        ' value prints RUBRIEK(19), or "Nee" when that is empty.
                                        col = General.GetField(gsUitslBepZBE(Acol), "7")

                                        If col = "0" Then
                                            If RUBRIEK(16) <> "" Then
                                                OUTSTR(RUBRIEK(16), WAIT)
                                            Else
                                                OUTSTR("Type A", WAIT)
                                            End If
                                        ElseIf col = "1" Then
                                            If RUBRIEK(17) <> "" Then
                                                OUTSTR(RUBRIEK(17), WAIT)
                                            Else
                                                OUTSTR("Type B", WAIT)
                                            End If
                                        ElseIf col = "2" Then
                                            If RUBRIEK(18) <> "" Then
                                                OUTSTR(RUBRIEK(18), WAIT)
                                            Else
                                                OUTSTR("Type A en Type B", WAIT)
                                            End If
                                        ElseIf col <> "" Then
                                            OUTSTR(col, WAIT)
                                        Else
                                            If RUBRIEK(19) <> "" Then
                                                OUTSTR(RUBRIEK(19), WAIT)
                                            Else
                                                OUTSTR("Nee", WAIT)
                                            End If
                                        End If
                                    End If

                                Case "6"
                                    ' i counts the records that reached this case. The number is
                                    ' increased even when the page column is hidden, so the first
                                    ' written row shows 1.
                                    i = i + 1

                                    If Pagecoll = "1" Then
                                        DoTab()
                                        OUTSTR(CStr(i) & VERTAAL.TEKST(664), WAIT)
                                    End If

                                Case "7"
                                    If EvolEVOL = "1" Or EvolEVOL = "2" Then
                                        DoTab()
                                        Dim ncoll As String = "|"
                                        ' Field 11 comes from a different GetField and has "#"
                                        ' turned into "|". The cell text comes from
                                        ' GetAdressesOf3Record, called with the evolution mode.
                                        col = ALGEMEE1.gsRALVORIAGeneral.GetField(gsUitslBepZBE(Acol), "11")
                                        col = col.Replace("#", "|")
                                        ncoll = GetAdressesOf3Record(col, EvolEVOL, "")
                                        OUTSTR(ncoll, WAIT)
                                    End If

                            End Select
                        Loop

                        ' macro25, when given, runs after the cells of each data row are written.
                        If macro25 <> "" Then
                            LKE("[ToolsMacro .Name=" & Chr(34) & macro25 & Chr(34) & ", .Run]")
                        End If

                        ' Photos of this item in a merged row below it
                        If optionALLrecords1920 = "1" Then
                            ' All photos of a record go into one row, matching the single extra
                            ' row counted in the first pass. The first photo found moves on a row,
                            ' merges it into one centred cell and clears keep-with-next, so the
                            ' page may break before the photos. iFoto and the macro settings are
                            ' passed on to InsertFotoAlgemeen for each photo.
                            If giNr19Records > 0 Then
                                reeksPLOEG = General.GetField(gsUitslBepZBE(Acol), "9")
                                FotoX = False
                                iFoto = 0
                                For mm = 1 To giNr19Records
                                    If General.GetField(gs19Records(mm), "2") = reeksPLOEG Then
                                        If General.GetField(gs19Records(mm), "6") = "1" Then
                                            If Not FotoX Then
                                                DoTab()
                                                LKE("[TableSelectRow]")
                                                LKE("[TableMergeCells]")
                                                LKE("[FormatParagraph .KeepWithNext=0]")
                                                LKE("[CenterPara]")
                                                LKE("[CharLeft 1]")
                                                FotoX = True
                                            End If
                                            InsertFotoAlgemeen(General.GetField(gs19Records(mm), "3"), iFoto, macro20, nrpijltjesTYPEB, macro27, macro26)
                                        End If
                                    End If
                                Next
                                ' macro24 runs only for records that actually got a photo row.
                                If macro24 <> "" And FotoX Then
                                    LKE("[ToolsMacro .Name=" & Chr(34) & macro24 & Chr(34) & ", .Run]")
                                End If
                            End If
                        End If
                    End If
                Next

                ' The [TABEL] fallback fills its single non-bold message row here. In remark modes
                ' "2" and "3" it then selects the row and sends "%{END}" before the legend row.
                If rubrieknr = "XSETX" Then
                    DoTab()
                    LKE("[Bold 0]")
                    OUTSTR(VERTAAL.TEKST(1205), WAIT)
                    If Waarcoll = "2" Or Waarcoll = "3" Then
                        LKE("[TableSelectRow]")
                        OUTSTR("%{END}", WAIT)
                    End If
                End If

                '--- Back to the first column
                If Waarcoll = "2" Or Waarcoll = "3" Then
                    ' DoTab moves on to the extra row reserved for the legend. This row ends the
                    ' table, so keep-with-next is cleared and its borders replace the heading
                    ' borders. EditClear then empties the selected row before the text is written.
                    DoTab()
                    OUTSTR("%{HOME}", WAIT)
                    LKE("[TableSelectRow]")
                    LKE("[FormatParagraph .KeepWithNext=0]")

                    If Macro0ma = "" Then
                        LKE("[BorderTop 1]")
                        LKE("[BorderBottom 1]")
                    End If
                    LKE("[EditClear]")
                    ' Mode "2" writes the legend title in the first cell and moves on to the next
                    ' cell for the list. Mode "3" merges the whole row into one cell that holds
                    ' both the title and the list.
                    If Waarcoll = "2" Then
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
                    ' The list is written as "n.{TAB}text" per remark, separated by "~", with a
                    ' 0.5 cm hanging indent and a tab stop at 0.5 cm. In mode "3" a "~" also comes
                    ' before entry 1, separating it from the title in the same cell. Example: Rows
                    ' "A" and "B" in mode "2" give "1.{TAB}A", "~", "2.{TAB}B".
                    If nrRows > 0 Then
                        For iRow As Integer = 1 To nrRows
                            If iRow > 1 Or Waarcoll = "3" Then
                                OUTSTR("~", WAIT)
                            End If
                            LKE("[FormatParagraph .LeftIndent=" & Chr(34) & "0.5 cm" & Chr(34) & " .firstindent=" & Chr(34) & "-0.5 cm" & Chr(34) & "]")
                            LKE("[FormatTabs .Position = " & Chr(34) & "0.5 cm" & Chr(34) & ", .Align = 0, .Set]")

                            ' Each line break inside a remark is followed by {TAB}, so
                            ' continuation lines line up at the 0.5 cm tab stop next to the
                            ' number.
                            OUTSTR(iRow.ToString() & ".{TAB}" & Rows(iRow).Replace(vbCrLf, vbCrLf & "{TAB}"), WAIT)
                        Next
                        ' The whole cell is selected and the indent and tab settings applied
                        ' again, so every paragraph of the list gets them.
                        LKE("[SelectCell]")
                        LKE("[FormatParagraph .LeftIndent=" & Chr(34) & "0.5 cm" & Chr(34) & " .firstindent=" & Chr(34) & "-0.5 cm" & Chr(34) & "]")
                        LKE("[FormatTabs .Position = " & Chr(34) & "0.5 cm" & Chr(34) & ", .Align = 0, .Set]")
                    Else
                        ' With no remarks collected, TEKST(1217) is written instead of a list,
                        ' preceded by a space in mode "3".
                        If Waarcoll = "3" Then
                            OUTSTR(" ", WAIT)
                        End If
                        OUTSTR(VERTAAL.TEKST(1217), WAIT)
                    End If

                Else
                    ' Without a legend, the last data row ends the table: keep-with-next is
                    ' cleared there and, unless Macro0ma is given, it gets a bottom border.
                    LKE("[TableSelectRow]")
                    LKE("[FormatParagraph .KeepWithNext=0]")

                    If Macro0ma = "" Then
                        LKE("[TableSelectRow]")
                        LKE("[BorderBottom 1]")
                    End If
                End If

                ' Macro0ma runs only after the whole table has been written and formatted.
                If Macro0ma <> "" Then
                    LKE("[ToolsMacro .Name=" & Chr(34) & Macro0ma & Chr(34) & ", .Run]")
                End If

                ' The pauses come before moving below the table and jumping to the end of the
                ' document, where the closing text goes.
                PAUSE(0.5)
                PAUSE(PAUSES(33))
                LKE("[LineDown 1]")
                PAUSE(PAUSES(34))
                LKE("[EndOfDocument]")

                ' The closing text may start with "[...]" options. A FONT= value up to the next
                ' comma sets the point size, and the rest is written in Normal style. Example:
                ' "[FONT=9,X]Tekst" gives getab "FONT=9,X", Fontsize "9" and the text "Tekst".
                If znaam_Renamed <> "" Then
                    LKE("[Style " & Chr(34) & "Normal" & Chr(34) & "]")

                    If Left(znaam_Renamed, 1) = "[" And InStr(znaam_Renamed, "]") > 1 Then
                        getab = Left(znaam_Renamed, InStr(znaam_Renamed, "]") - 1)
                        znaam_Renamed = Mid(znaam_Renamed, InStr(znaam_Renamed, "]") + 1)
                        getab = Mid(getab, 2)
                        j = CShort(InStr(getab, "FONT="))
                        If j > 0 Then
                            Fontsize = Mid(getab, j + Len("FONT="))
                            If InStr(Fontsize, ",") > 0 Then
                                Fontsize = Left(Fontsize, InStr(Fontsize, ",") - 1)
                            End If

                            LKE("[FormatFont .Points=" & Chr(34) & Fontsize & Chr(34) & "]")
                        End If
                    End If

                    OUTSTR(znaam_Renamed, WAIT)
                End If
                ' Normal style is always reset after the table, even when there is no closing
                ' text.
                LKE("[Style " & Chr(34) & "Normal" & Chr(34) & "]")
            End If

            ' The file save runs whenever any rows or the [TABEL] fallback applied, including the
            ' NOTABLE case where no table was written.
            If giTusOpslaan(11) = 1 Or giNrRecord1 > 50 Then
                LKE("[FileSave]")
            End If
        Else
            ' With nothing to show and no [TABEL] fallback, rubrieknr itself, or a default Dutch
            ' sentence when it is empty, is placed with the "NVT" marker.
            If rubrieknr = "" Then
                rubrieknr = "Er is geen enkele uitsluiting of beperking voor deze inventarisatie van toepassing."
            End If
            PlaatsInleidingNietvantoepassingZinWW(rubrieknr, "NVT", WAIT)
        End If

    End Sub

End Module
