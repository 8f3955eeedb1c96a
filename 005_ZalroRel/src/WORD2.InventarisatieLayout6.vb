' Builds a bordered checklist table in the word processor for asbestos inventory types A, B, G and
' 0, plus complete/incomplete rows and an optional extra row. It does this by sending bracketed
' editor commands through LKE and typed text or key strings through OUTSTR, while the cursor moves
' from cell to cell with DoTab. Settings come from the RUBRIEK array, each parsed with a fallback
' default. Module-level flags choose which box SetSymbolWW draws as marked. The steps depend
' strictly on cursor position, so every merge, tab and border call has to stay in its current
' order.
Partial Module WORD2
    ''' <summary>
    ''' RUBRIEK is only read here: indexes 2–20 hold sizes, fonts, the border mode (10), optional
    ''' replacement texts (11–17) and a macro name (18). WAIT is passed to every OUTSTR call.
    ''' </summary>
    Public Sub TypeInventarisatieVlgsNormLayout6WW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        ' Despite its name, this is a scratch Short reused to parse several RUBRIEK entries. It is
        ' set to -1 before each conversion so that a failed parse falls back to the default.
        Dim nAantalKolommen As Short
        Dim sLettertypeGrootte, sLettertypeKleur As String
        ' Number of table columns (4).
        Dim vSpace As Short
        ' Number of table rows: 6, or 7 when the extra row at the end is added.
        Dim hSpace As Short
        Dim sTabelrand, sTTWH As String
        Dim nTTWH As Short
        Dim sKeuzeText As String
        Dim sLettertypeKoppen As String
        Dim sOrientatie As String
        Dim sKolom1, sKolom2, sKolom3, sKolom4 As String
        Dim sPauzeKoppen As String
        Dim nKolom4Breedte As Double
        ' "1" or "0" as the first argument to SetSymbolWW, telling it whether the current box is
        ' marked.
        Dim s0 As String
        '(onderstaand wordt de kolombreedte in Kolom 4 aangepaast indien ingevult)

        sLettertypeKoppen = RUBRIEK(8)
        sOrientatie = RUBRIEK(2)
        sKolom1 = "0.95 cm"
        sKolom2 = "0.95 cm"
        sKolom3 = "1.1 cm"
        sKolom4 = "13.3 cm" '(bij liggend is ruimte zelfs meer dan voldoende, tabel niet te breed maken)
        ' Column 4 width is used only when RUBRIEK(19) parses strictly between 4 and 20. For
        ' example, "15" gives "15 cm", while "20" or a failed parse (which leaves -1) keeps 13.3
        ' cm.
        If RUBRIEK(19) <> "" Then
            nKolom4Breedte = -1
            On Error Resume Next
            nKolom4Breedte = CorrigeerDecimaal(RUBRIEK(19))
            On Error GoTo 0
            If nKolom4Breedte > 4 And nKolom4Breedte < 20 Then
                sKolom4 = nKolom4Breedte & " cm"
            End If
        End If 'eind kolom 4 breedte voor tabel in type layout 6

        ' Although the variable reads RUBRIEK(2), its value becomes the table font size in points.
        ' Empty, non-numeric (Val gives 0) or out-of-range values give 12. For example, "14" gives
        ' 14 and "25" gives 12.
        If sOrientatie = "" Then
            nTTWH = 12
        Else
            If Val(sOrientatie) < 6 Or Val(sOrientatie) > 20 Then
                nTTWH = 12
            Else
                nTTWH = CShort(Val(sOrientatie))
            End If
        End If
        '(pause reading)
        sPauzeKoppen = RUBRIEK(3)
        nAantalKolommen = -1
        ' If the conversion fails, including overflow beyond the Short range, the value stays -1
        ' and the 1 pt default is used. For example, "45" is out of range and also gives "1".
        On Error Resume Next
        nAantalKolommen = CShort(sPauzeKoppen)
        On Error GoTo 0
        sPauzeKoppen = "1"
        If nAantalKolommen >= 0 And nAantalKolommen <= 30 Then sPauzeKoppen = nAantalKolommen
        '(Linespacing)
        sTTWH = RUBRIEK(4)
        ' This parses the first argument for SetSymbolWW: 1 to 30 is kept, and anything else
        ' becomes "12".
        nAantalKolommen = -1
        On Error Resume Next
        nAantalKolommen = CShort(sTTWH)
        On Error GoTo 0
        sTTWH = "12"
        If nAantalKolommen >= 1 And nAantalKolommen <= 30 Then sTTWH = nAantalKolommen
        '(leeg: symbolen van Wingdings 2 gebruiken)
        sTabelrand = RUBRIEK(5)
        If sTabelrand = "" Then sTabelrand = "Wingdings 2"
        '(symbool)
        sLettertypeKleur = RUBRIEK(6)
        ' Any positive value is kept; zero, negative or unparsable values give "84".
        nAantalKolommen = -1
        On Error Resume Next
        nAantalKolommen = CShort(sLettertypeKleur)
        On Error GoTo 0
        sLettertypeKleur = "84" '(mist geldige waarden zwart)
        If nAantalKolommen > 0 Then sLettertypeKleur = nAantalKolommen
        '(Text)
        sLettertypeGrootte = RUBRIEK(7)
        ' "-1" is passed to SetSymbolWW unchanged. Any other value must parse to a positive
        ' number, or it becomes "163".
        If sLettertypeGrootte <> "-1" Then
            nAantalKolommen = -1
            On Error Resume Next
            nAantalKolommen = CShort(sLettertypeGrootte)
            On Error GoTo 0
            sLettertypeGrootte = "163"
            If nAantalKolommen > 0 Then sLettertypeGrootte = nAantalKolommen
        End If
        '(Bepaal aantal tabelkolommen)
        vSpace = 4
        hSpace = 6
        ' This condition must stay identical to the one near the end of the method. The extra row
        ' created here is only filled in there, so if they differ the table gets an empty row or
        ' the text runs out of rows.
        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) <> "1" And Trim(RUBRIEK(9)) = "1" Then
            hSpace = hSpace + 1 'eind ruimte voor 0 onderzoek
        End If


        sKeuzeText = "0.3 cm"
        ' Inserts the table and selects all of it, so the font, paragraph and row settings below
        ' apply to every cell.
        LKE("[TableInsertTable .NumColumns=" & Str(vSpace) & ", .NumRows=" & Str(hSpace) & "]")
        LKE("[TableSelectTable]")

        LKE("[FormatFont .Points=""" & Str(nTTWH) & """]")
        If sLettertypeKoppen <> "" Then
            LKE("[FormatFont .Font=" & """" & sLettertypeKoppen & """" & "]")
        End If

        ' Sets equal spacing before and after each paragraph, using the value parsed from
        ' RUBRIEK(3).
        LKE("[FormatParagraph .Before=""" & sPauzeKoppen & " pt"", " & ".After=""" & sPauzeKoppen & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        LKE("[TableRowHeight .AllowRowSplit = 0]") '(keep row together)
        LKE("[Bold 0]")
        ' Keeps every row with the next one so the table is not split across pages. The last row
        ' is reset at the end of the method.
        LKE("[FormatParagraph .KeepWithNext=1]")
        ' Mode "1" adds inside and outside grid lines. Modes "2" and "3" skip most of the single
        ' borders added later.
        If RUBRIEK(10) = "1" Then
            LKE("[BorderInside 1]")
            LKE("[BorderOutside 1]")
        End If
        ' Returns the cursor to the table's first cell before the first row is selected for its
        ' top border.
        OUTSTR("%{HOME}", WAIT) 'ga naar eerste tabel cel
        LKE("[TableSelectRow]")
        If RUBRIEK(10) <> "2" And RUBRIEK(10) <> "3" Then LKE("[BorderTop 1]")

        OUTSTR("%{HOME}", WAIT)

        ' Columns are sized one at a time. TableColumnWidth acts on the column holding the cursor,
        ' and DoTab then moves to the next column in the first row.
        LKE("[TableColumnWidth .ColumnWidth=" & """" & sKolom1 & """" & ", .SpaceBetweenCols=" & """" & sKeuzeText & """" & "]")

        ' Column 1 gets the right border and, when RUBRIEK(20) is "1", centring. CharLeft
        ' collapses the column selection before tabbing on.
        LKE("[TableSelectColumn]")
        If RUBRIEK(10) <> "2" And RUBRIEK(10) <> "3" Then LKE("[BorderRight 1]")
        If RUBRIEK(20) = "1" Then LKE("[CenterPara]")
        LKE("[CharLeft 1]")


        DoTab() 'eind kolom 1

        LKE("[TableColumnWidth .ColumnWidth=" & """" & sKolom2 & """" & ", .SpaceBetweenCols=" & """" & sKeuzeText & """" & "]")
        DoTab() 'eind kolom 2

        LKE("[TableColumnWidth .ColumnWidth=" & """" & sKolom3 & """" & ", .SpaceBetweenCols=" & """" & sKeuzeText & """" & "]")
        DoTab() 'eind kolom 3

        LKE("[TableColumnWidth .ColumnWidth=" & """" & sKolom4 & """" & ", .SpaceBetweenCols=" & """" & sKeuzeText & """" & "]")

        ' Goes back to the first cell to start filling rows. Each row begins with a symbol cell in
        ' column 1.
        LKE("[TableSelectRow]")
        OUTSTR("%{HOME}", WAIT) 'ga naar eerste tabel cel
        '(teken alleen hokje van type A aan)
        s0 = "0"
        ' Only one type box can be marked, because the first character of
        ' gsTypenInventarisatieUitgevoerd picks it: "2" marks A, "3" marks B, "4" marks G and "1"
        ' marks 0.
        If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then s0 = "1"

        SetSymbolWW(s0, sTTWH, sTabelrand, sLettertypeKleur, sLettertypeGrootte)
        DoTab()
        '(Vrijtekst Asbestinventarisatie TypeA:)
        If RUBRIEK(10) = "3" Then
            LKE("[CharRight 3, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            If RUBRIEK(11) <> "" Then
                OUTSTR(RUBRIEK(11), WAIT)
            Else
                OUTSTR("Asbestinventarisatie Type A", WAIT)
            End If
        Else
            LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            LKE("[Bold 1]")
            OUTSTR("Type A:", WAIT)
            If RUBRIEK(10) <> "2" Then
                LKE("[BorderRight 1]")
                LKE("[BorderBottom 1]")
            End If

            DoTab()
            '(EindVrijtekst Asbestinventarisatie Type A:)
            If RUBRIEK(11) <> "" Then
                OUTSTR(RUBRIEK(11), WAIT)
            Else
                OUTSTR("direct waarneembare asbest.+~Rapport geschikt voor uitsluitend verwijderen geïnventariseerde asbesthoudende bronnen", WAIT)
            End If
            If RUBRIEK(10) <> "2" Then LKE("[BorderBottom 1]")
        End If

        ' Moves on to the next row. In mode "2" two more tabs are taken, so the Volledig symbol is
        ' written two cells further along than in the other modes.
        DoTab()


        DoTab()
        If RUBRIEK(10) = "2" Then
            DoTab()
            DoTab()
        End If

        If RUBRIEK(20) = "1" And RUBRIEK(10) <> "2" Then LKE("[CenterPara]")

        '(teken alleen hokje volledig aan)
        s0 = "0"
        ' Volledig and Onvolledig are mutually exclusive: gsInventarisatieVolledig = "0" marks
        ' only Onvolledig, and any other value marks only Volledig.
        If gsInventarisatieVolledig <> "0" Then s0 = "1"

        SetSymbolWW(s0, sTTWH, sTabelrand, sLettertypeKleur, sLettertypeGrootte)
        If RUBRIEK(10) <> "2" And RUBRIEK(10) <> "3" Then
            LKE("[BorderRight 1]")
            LKE("[BorderBottom 1]")
        End If
        If RUBRIEK(10) = "3" Then
            DoTab()
            LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            If RUBRIEK(12) <> "" Then
                OUTSTR(RUBRIEK(12), WAIT)
            Else
                OUTSTR("Volledig", WAIT)
            End If
        Else
            ' Mode "2" does not merge cells. It re-applies the table point size and header font,
            ' then types two spaces and the label in the same cell as the symbol.
            If RUBRIEK(10) = "2" Then
                LKE("[FormatFont .Points=" & """" & Str(nTTWH) & """" & "]")
                If sLettertypeKoppen <> "" Then
                    LKE("[FormatFont .Font=" & """" & sLettertypeKoppen & """" & "]")
                End If
                OUTSTR("  ", WAIT)
            Else
                DoTab()
                LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
                LKE("[TableMergeCells]")
                LKE("[CharLeft 1]")
            End If

            If RUBRIEK(12) <> "" Then
                OUTSTR(RUBRIEK(12), WAIT)
            Else
                OUTSTR("Volledig", WAIT)
            End If
            If RUBRIEK(10) <> "2" Then
                LKE("[BorderBottom 1]")
            End If

        End If

        'eind kolom 1


        DoTab()

        If RUBRIEK(10) <> "2" And RUBRIEK(10) <> "3" Then LKE("[BorderBottom 1]")


        DoTab()


        If RUBRIEK(10) = "2" Then
            DoTab()

            DoTab()

        End If

        If RUBRIEK(20) = "1" And RUBRIEK(10) <> "2" Then LKE("[CenterPara]")

        '(teken alleen hokje onvolledig aan)
        s0 = "0"
        ' This is the reverse of the Volledig test, so exactly one of the two rows is marked.
        If gsInventarisatieVolledig = "0" Then s0 = "1"

        SetSymbolWW(s0, sTTWH, sTabelrand, sLettertypeKleur, sLettertypeGrootte)
        If RUBRIEK(10) = "3" Then
            DoTab() 'eind kolom1
            LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            If RUBRIEK(13) <> "" Then
                OUTSTR(RUBRIEK(13), WAIT)
            Else

                OUTSTR("Onvolledig (NEN2991) Ernstig blootstellingsrisico", WAIT)
            End If
        Else
            If RUBRIEK(10) <> "2" Then
                LKE("[BorderRight 1]")
                LKE("[BorderBottom 1]")
            End If

            If RUBRIEK(10) = "2" Then
                LKE("[FormatFont .Points=" & """" & Str(nTTWH) & """" & "]")
                If sLettertypeKoppen <> "" Then
                    LKE("[FormatFont .Font=" & """" & sLettertypeKoppen & """" & "]")
                End If
                OUTSTR("  ", WAIT)

            Else
                DoTab() 'eind kolom1
                LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
                LKE("[TableMergeCells]")
                LKE("[CharLeft 1]")
            End If

            If RUBRIEK(13) <> "" Then
                OUTSTR(RUBRIEK(13), WAIT)
            Else
                OUTSTR("Onvolledig (NEN 2991:2005 - ernstige blootstellingrisico)", WAIT)
            End If
            If RUBRIEK(10) <> "2" Then
                LKE("[BorderBottom 1]")
            End If

        End If

        'eind kolom 1

        DoTab() 'eind kolom1

        '(teken alleen hokje van type B aan)
        s0 = "0"
        ' Same pattern as the Type A row, with RUBRIEK(14) as the replacement text.
        If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then s0 = "1"

        SetSymbolWW(s0, sTTWH, sTabelrand, sLettertypeKleur, sLettertypeGrootte)
        If RUBRIEK(10) <> "2" And RUBRIEK(10) <> "3" Then
            LKE("[BorderBottom 1]")
        End If
        DoTab()
        If RUBRIEK(10) = "3" Then
            LKE("[CharRight 3, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            If RUBRIEK(14) <> "" Then
                OUTSTR(RUBRIEK(14), WAIT)
            Else
                OUTSTR("Asbestinventarisatie Type B", WAIT)
            End If
        Else
            LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            LKE("[Bold 1]")
            OUTSTR("Type B:", WAIT)
            If RUBRIEK(10) <> "2" Then
                LKE("[BorderBottom 1]")
                LKE("[BorderRight 1]")
            End If

            DoTab()
            '(EindVrijtekst Asbestinventarisatie Type B:)
            If RUBRIEK(14) <> "" Then
                OUTSTR(RUBRIEK(14), WAIT)
            Else
                OUTSTR("niet direct waarneembare asbest.+~Rapport geschikt ter verificatie van de lijst van redelijk vermoedelijke aanwezig asbest in het daaraan voorafgaande Type A onderzoek en/of diep verborgen bronnen", WAIT)
            End If
            If RUBRIEK(10) <> "2" Then LKE("[BorderBottom 1]")
        End If 'eind kolom 1

        DoTab()


        '(teken alleen hokje van type G aan)
        s0 = "0"
        ' Same pattern again for Type G, with RUBRIEK(15) as the replacement text.
        If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then s0 = "1"

        SetSymbolWW(s0, sTTWH, sTabelrand, sLettertypeKleur, sLettertypeGrootte)
        If RUBRIEK(10) <> "2" And RUBRIEK(10) <> "3" Then
            LKE("[BorderBottom 1]")
        End If
        DoTab()
        If RUBRIEK(10) = "3" Then
            LKE("[CharRight 3, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            If RUBRIEK(15) <> "" Then
                OUTSTR(RUBRIEK(15), WAIT)
            Else
                OUTSTR("Asbestinventarisatie Type G", WAIT)
            End If
        Else
            LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            LKE("[Bold 1]")
            OUTSTR("Type G:", WAIT)
            If RUBRIEK(10) <> "2" Then
                LKE("[BorderRight 1]")
                LKE("[BorderBottom 1]")
            End If
            DoTab()
            '(EindVrijtekst Asbestinventarisatie Type G:)
            If RUBRIEK(15) <> "" Then
                OUTSTR(RUBRIEK(15), WAIT)
            Else
                OUTSTR("direct waarneembare asbest.+~Rapport geschikt voor het vaststellen van de gebruiksintegriteit van het gehele gebouw", WAIT)
            End If
            If RUBRIEK(10) <> "2" Then LKE("[BorderBottom 1]")
        End If 'eind kolom 1

        DoTab()
        If RUBRIEK(10) <> "2" And RUBRIEK(10) <> "3" Then
            LKE("[BorderBottom 1]")
        End If

        '(teken alleen hokje van type 0 aan)
        s0 = "0"
        ' Type 0 row, with RUBRIEK(16) as the replacement text. Type 0 is marked when the first
        ' flag character is "1".
        If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "1" Then s0 = "1"

        SetSymbolWW(s0, sTTWH, sTabelrand, sLettertypeKleur, sLettertypeGrootte)
        DoTab()
        If RUBRIEK(10) = "3" Then
            LKE("[CharRight 3, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            If RUBRIEK(16) <> "" Then
                OUTSTR(RUBRIEK(16), WAIT)
            Else
                OUTSTR("Asbestinventarisatie Type 0", WAIT)
            End If
        Else
            LKE("[CharRight 2, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            LKE("[Bold 1]")
            OUTSTR("Type 0:", WAIT)
            If RUBRIEK(10) <> "2" Then
                LKE("[BorderRight 1]")
                LKE("[BorderBottom 1]")
            End If

            DoTab()
            '(EindVrijtekst Asbestinventarisatie Type 0:)
            If RUBRIEK(16) <> "" Then
                OUTSTR(RUBRIEK(16), WAIT)
            Else
                OUTSTR("beperkte inventarisatie voorafgaand aan een risicobeoordeling conform NEN 2991", WAIT)
            End If
            If RUBRIEK(10) <> "2" Then LKE("[BorderBottom 1]")
        End If 'eind kolom 1

        ' This fills the extra row counted at the start. The merge always covers three cells
        ' whatever the mode, and the box is marked when gs0OnderzoekAdvies is "1".
        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) <> "1" And Trim(RUBRIEK(9)) = "1" Then
            DoTab()
            If RUBRIEK(10) <> "2" Then LKE("[BorderBottom 1]")

            s0 = "0"
            If gs0OnderzoekAdvies = "1" Then s0 = "1"

            SetSymbolWW(s0, sTTWH, sTabelrand, sLettertypeKleur, sLettertypeGrootte)
            DoTab()
            LKE("[CharRight 3, 1]") '(ga terug naar cel 1)
            LKE("[TableMergeCells]")
            LKE("[CharLeft 1]")
            If RUBRIEK(17) <> "" Then
                OUTSTR(RUBRIEK(17), WAIT)
            Else
                OUTSTR("Verplichtstelling tot uitvoering NEN 2991 onderzoek, mogelijke blootstellingsrisico", WAIT)

            End If

        End If

        ' Clears KeepWithNext on the last row only, so the table stays together but is not tied to
        ' the text after it.
        LKE("[TableSelectRow]")
        LKE("[FormatParagraph .KeepWithNext=0]")
        ' Runs an optional macro named in RUBRIEK(18) while the last row is still selected. The
        ' pauses around the move out of the table give the editor time to finish.
        If RUBRIEK(18) <> "" Then LKE("[ToolsMacro .Name=" & """" & RUBRIEK(18) & """" & ", .Run]")
        PAUSE(PAUSES(5))
        LKE("[LineDown 1]")
        LKE("[EndOfDocument]")
        PAUSE(PAUSES(6))
        ' Leaves the cursor at the end of the document in Normal style, so later output does not
        ' inherit the table formatting.
        LKE("[Style " & """" & "Normal" & """" & "]")

    End Sub

End Module
