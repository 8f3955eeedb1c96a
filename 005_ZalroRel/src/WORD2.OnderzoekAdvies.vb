' Builds a two-row, two-column table in the word processor. Bracketed macro commands go through
' LKE, and keystrokes and text go through OUTSTR, with the layout taken from RUBRIEK. Each row has
' a narrow symbol cell filled by SetSymbolWW and a wide text cell. The symbol flag depends on
' gs0OnderzoekAdvies: "0" flags the first row and "1" flags the second. The steps must run in this
' order, because each command acts on the current selection or cursor cell, which DoTab and the
' HOME keystrokes move.
Imports ZalroRel.Global1
Imports ZalroRel.Global3
Imports ZalroRel.Global5
Imports RALVORIA.General.General


Partial Module WORD2

    ''' <summary>
    ''' RUBRIEK must have at least twelve entries, since indexes 2 to 11 are read. WAIT is only
    ''' passed on to OUTSTR.
    ''' </summary>
    Sub Type0OnderzoekAdviesTabel(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim nr, nc As Short
        Dim cr, cc, hsp, aln, fnt As String
        Dim tab1bw, tab1fnt, tab1fs As String
        Dim cw1, cw2, cw3 As String
        Dim FontSize As Short
        Dim AAA As String

        fnt = RUBRIEK(8) 'FONT
        cr = RUBRIEK(2) 'FONTSIZE
        hsp = RUBRIEK(9) 'OSA
        cc = RUBRIEK(10) 'SOA
        cw1 = "0.95 cm"                'primaire breedte
        cw2 = "15.35 cm"                'brede kolom


        'CHECK format:
        'FONTSIZE:
        If cr = "" Then
            FontSize = 12
        Else
            ' Val gives 0 for non-numeric text, so such text also falls back to 12. For example,
            ' "24" becomes 12 and "10" becomes 10.
            If Val(cr) < 6 Or Val(cr) > 20 Then
                FontSize = 12
            Else
                FontSize = Val(cr)
            End If
        End If
        'SPACEBEF
        aln = RUBRIEK(3)
        Dim fs As Short = -1
        ' If CShort fails, fs keeps -1 and the default below is used. So "abc" and "45" both give
        ' "1", while "6" stays "6".
        On Error Resume Next
        fs = CShort(aln)
        On Error GoTo 0
        aln = "1"
        If fs >= 0 And fs <= 30 Then
            aln = CStr(fs)
        End If
        'TAB1BW
        tab1bw = RUBRIEK(4)
        fs = -1
        On Error Resume Next
        fs = CShort(tab1bw)
        On Error GoTo 0
        tab1bw = "12"
        ' Values outside 1 to 30, or text that cannot be converted, give "12".
        If fs >= 1 And fs <= 30 Then
            tab1bw = CStr(fs)
        End If
        'TAB1FONT
        tab1fnt = RUBRIEK(5)
        If tab1fnt = "" Then
            tab1fnt = "Wingdings 2"
        End If
        'TAB1FSIZE
        tab1fs = RUBRIEK(6)
        fs = -1
        On Error Resume Next
        fs = CShort(tab1fs)
        On Error GoTo 0
        tab1fs = "84"
        ' Any positive value is accepted here, with no upper bound.
        If fs > 0 Then
            tab1fs = CStr(fs)
        End If
        'TAB2FSIZE
        cr = RUBRIEK(7)
        fs = -1
        On Error Resume Next
        fs = CShort(cr)
        On Error GoTo 0
        ' cr is reused here as the fifth argument to SetSymbolWW, defaulting to "163".
        cr = "163"
        If fs > 0 Then
            cr = CStr(fs)
        End If

        nc = 2
        nr = 2
        cw3 = "0.3 cm"                 'transparant kolom,100% breedte kolom2

        AAA = "[TableInsertTable .NumColumns=" & Str$(nc) & ", .NumRows=" & Str$(nr) & "]" : LKE(AAA)
        AAA = "[TableSelectTable]" : LKE(AAA)          'Selects current table
        AAA = "[FormatFont .Points=""" & Str$(FontSize) & """]" : LKE(AAA)
        If fnt <> "" Then LKE("[FormatFont .Font=""" & fnt & """]")
        ' The same aln value sets the spacing both before and after each paragraph, in points.
        AAA = "[FormatParagraph .Before=""" & aln & " pt"", .After=""" & aln & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]" : LKE(AAA)
        AAA = "[TableRowHeight .AllowRowSplit = 0]" : LKE(AAA)
        AAA = "[Bold 0]" : LKE(AAA)
        AAA = "[FormatParagraph .KeepWithNext=1]" : LKE(AAA) 'op 1 volgende bij elkaar houden

        AAA = "[BorderInside 1]" : LKE(AAA)

        AAA = "%{HOME}" : OUTSTR(AAA, WAIT)

        AAA = "[TableSelectRow]" : LKE(AAA)
        AAA = "[BorderTop 1]" : LKE(AAA)
        AAA = "%{HOME}" : OUTSTR(AAA, WAIT)
        'eerste kolom:
        AAA = "[TableColumnWidth .ColumnWidth=""" & cw1 & """, .SpaceBetweenCols=""" & cw3 & """]" : LKE(AAA)
        ' When RUBRIEK(11) is "1", the first column is centred.
        If RUBRIEK(11) = "1" Then
            AAA = "[TableSelectColumn]" : LKE(AAA)    'columns wordt ondersteund in 2.1
            AAA = "[CenterPara]" : LKE(AAA)
            AAA = "[CharLeft 1]" : LKE(AAA)
        End If
        DoTab()

        AAA = "[TableColumnWidth .ColumnWidth=""" & cw2 & """, .SpaceBetweenCols=""" & cw3 & """]" : LKE(AAA)
        AAA = "[TableSelectRow]" : LKE(AAA)
        AAA = "%{HOME}" : OUTSTR(AAA, WAIT)
        Dim s As String = "0"
        ' The first row gets "1" only when gs0OnderzoekAdvies is "0".
        If gs0OnderzoekAdvies = "0" Then s = "1"
        SetSymbolWW(s, tab1bw, tab1fnt, tab1fs, cr)
        DoTab()

        ' Non-empty RUBRIEK(9) replaces the fixed first-row text.
        If hsp <> "" Then
            'ALS WORDT VERZONDEN IN OSA:
            OUTSTR(hsp, WAIT)
        Else
            'ALS WORDT VERZONDEN IN SOA:
            AAA = "[Bold 1]" : LKE(AAA)
            AAA = "Geen secundaire asbestbesmetting is aangetoond.+~" : OUTSTR(AAA, WAIT)
            AAA = "[Bold 0]" : LKE(AAA)
            AAA = "Geen verplichtstelling tot uitvoering NEN 2991 onderzoek, mogelijke blootstellingrisico" : OUTSTR(AAA, WAIT)
        End If

        DoTab()


        s = "0"
        ' The second row gets "1" only when gs0OnderzoekAdvies is "1".
        If gs0OnderzoekAdvies = "1" Then s = "1"
        SetSymbolWW(s, tab1bw, tab1fnt, tab1fs, cr)
        DoTab()
        If cc <> "" Then
            OUTSTR(cc, WAIT)
        Else

            AAA = "[Bold 1]" : LKE(AAA)
            AAA = "Secundaire asbestbesmetting is aangetoond.+~" : OUTSTR(AAA, WAIT)
            AAA = "[Bold 0]" : LKE(AAA)
            AAA = "Verplichtstelling tot uitvoering NEN 2991 onderzoek, mogelijke blootstellingrisico" : OUTSTR(AAA, WAIT)
        End If

        AAA = "[TableSelectRow]" : LKE(AAA)
        AAA = "[BorderBottom 1]" : LKE(AAA)
        ' KeepWithNext is switched off after the last row so that text after the table is not kept
        ' with it.
        AAA = "[FormatParagraph .KeepWithNext=0]" : LKE(AAA) 'op 1 volgende bij elkaar houden
        PAUSE(PAUSES(5))

        ' Moves below the table to the document end and restores the Normal style for later
        ' output.
        AAA = "[LineDown 1]" : LKE(AAA)
        AAA = "[EndOfDocument]" : LKE(AAA)
        PAUSE(PAUSES(6))
        AAA = "[Style ""Normal""]" : LKE(AAA)
    End Sub

End Module
