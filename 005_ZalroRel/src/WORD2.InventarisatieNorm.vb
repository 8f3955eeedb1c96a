' Writes the inventory-type section of a report as a sequence of formatting commands through LKE
' and text or key tokens through OUTSTR. Each option is preceded by a symbol from SetSymbolWW,
' which is checked when VETS is "1". Settings come from the RUBRIEK array at indices 2 to 24, so
' it must hold at least 25 elements; spacing, symbol font and symbol arguments are parsed first,
' with fallbacks. Which options are checked comes from the shared globals
' gsTypenInventarisatieUitgevoerd, gsInventarisatieVolledig and gs0OnderzoekAdvies. The output
' order is fixed: Type A with its completeness options, Type B with optional sub-options, then
' optional Type G, Type 0 and the NEN 2991 obligation line.
Partial Module WORD2

    '#########################################################################################################
    Public Sub TypeInventarisatieVlgsNormWW(ByRef RUBRIEK As String(), ByRef WAIT As Boolean)
        Dim VET, BLZ, ITA As Short
        Dim RubriekNaam, VETS As String
        Dim symName As String
        Dim x, y, z, paddinglaft As String

        ' Spacing in points comes from RUBRIEK(7). A failed conversion leaves VET at -1 because
        ' the error is skipped, so x falls back to "1". Only 0 to 30 is kept: "6" gives 6 pt
        ' before and after, while "45" or "abc" give 1 pt.
        x = RUBRIEK(7) : VET = -1 : On Error Resume Next : VET = CType(x, Short) : On Error GoTo 0 : x = "1"
        If VET >= 0 And VET <= 30 Then x = CStr(VET)
        ' The second SetSymbolWW argument comes from RUBRIEK(4) and is accepted from 1 to 30,
        ' otherwise "12". Unlike the spacing, 0 is rejected here.
        z = RUBRIEK(4) : BLZ = -1 : On Error Resume Next : BLZ = CType(z, Short) : On Error GoTo 0 : z = "12"
        If BLZ >= 1 And BLZ <= 30 Then z = CStr(BLZ)
        symName = RUBRIEK(3)
        If symName = "" Then symName = "Wingdings 2"
        ' RUBRIEK(5) and RUBRIEK(6) feed the last two SetSymbolWW arguments, and any positive
        ' whole number is accepted. Zero, negatives or text fall back to "84" and "163". ITA is
        ' reset to -1 before the second parse, so a failure there cannot reuse the first result.
        y = RUBRIEK(5) : ITA = -1 : On Error Resume Next : ITA = CType(y, Short) : On Error GoTo 0 : y = "84" 'default=84
        If ITA > 0 Then y = CStr(ITA)
        paddinglaft = RUBRIEK(6) : ITA = -1 : On Error Resume Next : ITA = CType(paddinglaft, Short) : On Error GoTo 0 : paddinglaft = "163"
        If ITA > 0 Then paddinglaft = CStr(ITA)

        Dim bTemp As Boolean
        Dim sLettergrootte As String = ""
        Dim nLettergrootte As Short = -1
        ' The optional label font size comes from RUBRIEK(9), passed through CorrigeerDecimaal,
        ' then CDbl, and rounded by CShort. Conversion errors are skipped, leaving -1, and only 6
        ' to 19 survives. For example, 10.4 becomes "10", while 20 leaves sLettergrootte empty, so
        ' no FormatFont command is sent.
        On Error Resume Next : If RUBRIEK(9) <> "" Then nLettergrootte = CShort(CDbl(CorrigeerDecimaal(RUBRIEK(9))))
        On Error GoTo 0 : If nLettergrootte > 5 And nLettergrootte < 20 Then sLettergrootte = CStr(nLettergrootte)

        ' Paragraph spacing and tab stops are issued once, before any text, so they hold for every
        ' option line written below.
        LKE("[FormatParagraph .Before=""" & x & " pt"", .After=""" & x & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
        LKE("[FormatTabs .Position = ""0.6 cm"", .Align = 0, .Set]")
        LKE("[FormatTabs .Position = ""1.2 cm"", .Align = 0, .Set]")
        ' Layout "6" adds four more tab stops so that Type A, Volledig and Onvolledig, and
        ' likewise the Type B options, sit on one line separated by tabs instead of each starting
        ' a new line with "~".
        If RUBRIEK(2) = "6" Then 'Effectinventarisatie (meerdere instanties boven elkaar)
            LKE("[FormatTabs .Position = ""5.2 cm"", .Align = 0, .Set]")
            LKE("[FormatTabs .Position = ""5.8 cm"", .Align = 0, .Set]")
            LKE("[FormatTabs .Position = ""7.8 cm"", .Align = 0, .Set]")
            LKE("[FormatTabs .Position = ""8.4 cm"", .Align = 0, .Set]")
        End If

        'Type asbestinventarisatie A
        VETS = "0" : If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then VETS = "1"
        Dim ActiveInventarisatieTypeA As String = VETS
        SetSymbolWW(VETS, z, symName, y, paddinglaft)
        ' The custom size is sent after the symbol is written and before the tab and label, so the
        ' symbol keeps the size set by SetSymbolWW.
        If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
        x = "^{TAB}" : OUTSTR(x, WAIT)
        RubriekNaam = "Asbestinventarisatie Type A"
        If Trim(RUBRIEK(10)) <> "" Then RubriekNaam = Trim(RUBRIEK(10))
        ' With RUBRIEK(21) = "1", the checked option is emphasised: the same token pair is sent
        ' before and after the name so that only the name is wrapped. Type headings get "^b^u",
        ' sub-options only "^u".
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
        OUTSTR(RubriekNaam, WAIT)
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
        ' In layout "6" the next option follows on the same line after a tab; otherwise "~" ends
        ' the line and the tab indents the sub-option.
        If RUBRIEK(2) = "6" Then
            x = "^{TAB}" : OUTSTR(x, WAIT)
        Else
            x = "~" : OUTSTR(x, WAIT)
            x = "^{TAB}" : OUTSTR(x, WAIT)
        End If

        'Volledig
        VETS = "0" : If gsInventarisatieVolledig <> "0" And gsInventarisatieVolledig <> "2" And gsInventarisatieVolledig <> "3" Then VETS = "1"
        If ActiveInventarisatieTypeA = "0" Then VETS = "0" 'niet tonen
        SetSymbolWW(VETS, z, symName, y, paddinglaft)
        If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
        x = "^{TAB}" : OUTSTR(x, WAIT)
        RubriekNaam = "Volledig"
        If Trim(RUBRIEK(11)) <> "" Then RubriekNaam = Trim(RUBRIEK(11))
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
        OUTSTR(RubriekNaam, WAIT)
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
        If RUBRIEK(2) = "6" Then
            x = "^{TAB}" : OUTSTR(x, WAIT)
        Else
            x = "~" : OUTSTR(x, WAIT)
            x = "^{TAB}" : OUTSTR(x, WAIT)
        End If

        'Onvolledig (overtellen/)onvolledig
        'This is in normal cases checked on OnvolledigOvertellenAlsOnvolledigEindrapportage. But in this case we don't care about any rooms that could overlap,
        'as those will in any case be registered as 'onvolledig'.
        VETS = "0" : If gsInventarisatieVolledig = "0" Then VETS = "1"
        ' Onvolledig is checked for "0". When the separate not-accessible-rooms line will not be
        ' printed (RUBRIEK(24) is "0") but that field is shown, value "3" is folded into this
        ' option. With the field hidden, "3" checks none of the Type A completeness options.
        If VETS = "0" And RUBRIEK(24) = "0" Then
            x = "ShowVolledigheidOptieOnvolledigNietToegankelijkeRuimtes" : bTemp = ControleerVeldBeschikbaarShowHide(x)
            If bTemp And RUBRIEK(24) = "0" Then
                If gsInventarisatieVolledig = "3" Then VETS = "1"
            End If
        End If
        If ActiveInventarisatieTypeA = "0" Then VETS = "0" 'niet tonen
        SetSymbolWW(VETS, z, symName, y, paddinglaft)
        If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
        x = "^{TAB}" : OUTSTR(x, WAIT)
        RubriekNaam = "Onvolledig (NEN 2991:2005) ernstig blootstellingsrisico"
        If Trim(RUBRIEK(12)) <> "" Then RubriekNaam = Trim(RUBRIEK(12))
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
        ' When Type A is not performed, the [DOORHALEN_0] and [DOORHALEN_1] markers are removed
        ' from the label and one pass collapses the double spaces left behind. When it is
        ' performed, the markers are written as they stand.
        If ActiveInventarisatieTypeA = "0" Then
            RubriekNaam = Replace(RubriekNaam, "[DOORHALEN_0]", "")
            RubriekNaam = Replace(RubriekNaam, "[DOORHALEN_1]", "")
            RubriekNaam = Replace(RubriekNaam, "  ", " ")
        End If
        OUTSTR(RubriekNaam, WAIT)
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
        ' This line always ends with "~", even in layout "6", so the optional lines below start on
        ' a new line.
        x = "~" : OUTSTR(x, WAIT)

        'Aanvulling op eerder onderzoek
        x = "ShowVolledigheidOptieAanvullend" : bTemp = ControleerVeldBeschikbaarShowHide(x)
        If bTemp Then
            x = "^{TAB}" : OUTSTR(x, WAIT)
            VETS = "0" : If gsInventarisatieVolledig = "2" Then VETS = "1"
            If ActiveInventarisatieTypeA = "0" Then VETS = "0" 'niet tonen
            SetSymbolWW(VETS, z, symName, y, paddinglaft)
            If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
            x = "^{TAB}" : OUTSTR(x, WAIT)
            RubriekNaam = "Aanvulling op eerder onderzoek"
            If Trim(RUBRIEK(19)) <> "" Then RubriekNaam = Trim(RUBRIEK(19))
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
            OUTSTR(RubriekNaam, WAIT)
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
            x = "~" : OUTSTR(x, WAIT)
        End If

        'Onvolledig door niet toegankelijke ruimtes
        x = "ShowVolledigheidOptieOnvolledigNietToegankelijkeRuimtes" : bTemp = ControleerVeldBeschikbaarShowHide(x)
        ' This line is printed only when the field is shown and RUBRIEK(24) is not "0", the
        ' opposite of the condition that folds "3" into Onvolledig above. So while the field is
        ' shown, "3" checks exactly one line either way.
        If bTemp And RUBRIEK(24) <> "0" Then
            x = "^{TAB}" : OUTSTR(x, WAIT)
            VETS = "0" : If gsInventarisatieVolledig = "3" Then VETS = "1"
            If ActiveInventarisatieTypeA = "0" Then VETS = "0" 'niet tonen
            SetSymbolWW(VETS, z, symName, y, paddinglaft)
            If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
            x = "^{TAB}" : OUTSTR(x, WAIT)
            RubriekNaam = "Onvolledig door niet toegankelijke ruimtes"
            If Trim(RUBRIEK(20)) <> "" Then RubriekNaam = Trim(RUBRIEK(20))
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
            OUTSTR(RubriekNaam, WAIT)
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
            x = "~" : OUTSTR(x, WAIT)
        End If

        'Asbestinventarisatie Type B
        VETS = "0" : If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then VETS = "1"
        Dim ActiveInventarisatieTypeB As String = VETS
        SetSymbolWW(VETS, z, symName, y, paddinglaft)
        If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
        x = "^{TAB}" : OUTSTR(x, WAIT)
        RubriekNaam = "Asbestinventarisatie Type B"
        If Trim(RUBRIEK(13)) <> "" Then RubriekNaam = Trim(RUBRIEK(13))
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
        OUTSTR(RubriekNaam, WAIT)
        If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
        ' Only with RUBRIEK(22) = "1" does Type B repeat Volledig and Onvolledig, reusing the
        ' labels from RUBRIEK(11) and RUBRIEK(12). Without it, no line break follows the Type B
        ' heading here.
        If RUBRIEK(22) = "1" Then
            If RUBRIEK(2) = "6" Then
                x = "^{TAB}" : OUTSTR(x, WAIT)
            Else
                x = "~" : OUTSTR(x, WAIT)
                x = "^{TAB}" : OUTSTR(x, WAIT)
            End If

            'Volledig
            VETS = "0" : If gsInventarisatieVolledig <> "0" And gsInventarisatieVolledig <> "2" And gsInventarisatieVolledig <> "3" Then VETS = "1"
            If ActiveInventarisatieTypeB = "0" Then VETS = "0" 'niet tonen
            SetSymbolWW(VETS, z, symName, y, paddinglaft)
            If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
            x = "^{TAB}" : OUTSTR(x, WAIT)
            RubriekNaam = "Volledig"
            If Trim(RUBRIEK(11)) <> "" Then RubriekNaam = Trim(RUBRIEK(11))
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
            OUTSTR(RubriekNaam, WAIT)
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
            If RUBRIEK(2) = "6" Then
                x = "^{TAB}" : OUTSTR(x, WAIT)
            Else
                x = "~" : OUTSTR(x, WAIT)
                x = "^{TAB}" : OUTSTR(x, WAIT)
            End If

            'Onvolledig (overtellen/)onvolledig
            'This is in normal cases checked on OnvolledigOvertellenAlsOnvolledigEindrapportage. But in this case we don't care about any rooms that could overlap,
            'as those will in any case be registered as 'onvolledig'.
            VETS = "0" : If gsInventarisatieVolledig = "0" Then VETS = "1"
            If ActiveInventarisatieTypeB = "0" Then VETS = "0" 'niet tonen
            SetSymbolWW(VETS, z, symName, y, paddinglaft)
            If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
            x = "^{TAB}" : OUTSTR(x, WAIT)
            RubriekNaam = "Onvolledig (NEN 2991:2005) ernstig blootstellingsrisico"
            If Trim(RUBRIEK(12)) <> "" Then RubriekNaam = Trim(RUBRIEK(12))
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
            If ActiveInventarisatieTypeB = "0" Then
                RubriekNaam = Replace(RubriekNaam, "[DOORHALEN_0]", "")
                RubriekNaam = Replace(RubriekNaam, "[DOORHALEN_1]", "")
                RubriekNaam = Replace(RubriekNaam, "  ", " ")
            End If
            OUTSTR(RubriekNaam, WAIT)
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^" & "u" : OUTSTR(x, WAIT)
        End If

        'Asbestinventarisatie Type G
        If RUBRIEK(23) <> "0" Then
            x = "~" : OUTSTR(x, WAIT)
            VETS = "0" : If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then VETS = "1"
            SetSymbolWW(VETS, z, symName, y, paddinglaft)
            If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
            x = "^{TAB}" : OUTSTR(x, WAIT)
            RubriekNaam = "Asbestinventarisatie Type G"
            If Trim(RUBRIEK(14)) <> "" Then RubriekNaam = Trim(RUBRIEK(14))
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
            OUTSTR(RubriekNaam, WAIT)
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
        End If

        'Asbestinventarisatie Type 0
        If Trim(RUBRIEK(15)) = "1" Then
            x = "~" : OUTSTR(x, WAIT)
            VETS = "0" : If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then VETS = "1"
            SetSymbolWW(VETS, z, symName, y, paddinglaft)
            If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
            x = "^{TAB}" : OUTSTR(x, WAIT)
            RubriekNaam = "Asbestinventarisatie Type 0"
            If Trim(RUBRIEK(16)) <> "" Then RubriekNaam = Trim(RUBRIEK(16))
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
            OUTSTR(RubriekNaam, WAIT)
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
        End If

        ' The obligation line appears only when Type 0 was not performed and RUBRIEK(17) is "1".
        ' Its check comes from gs0OnderzoekAdvies = "1" rather than from the inventory type.
        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) <> "1" And Trim(RUBRIEK(17)) = "1" Then
            x = "~" : OUTSTR(x, WAIT)
            VETS = "0" : If gs0OnderzoekAdvies = "1" Then VETS = "1"
            SetSymbolWW(VETS, z, symName, y, paddinglaft)
            If sLettergrootte <> "" Then LKE("[FormatFont .Points=""" & sLettergrootte & """]")
            x = "^{TAB}" : OUTSTR(x, WAIT)
            RubriekNaam = "Verplichtstelling tot uitvoering NEN 2991 onderzoek, mogelijke blootstellingsrisico"
            If Trim(RUBRIEK(18)) <> "" Then RubriekNaam = Trim(RUBRIEK(18))
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
            OUTSTR(RubriekNaam, WAIT)
            If RUBRIEK(21) = "1" And VETS = "1" Then x = "^b" & "^u" : OUTSTR(x, WAIT)
        End If
        ' Unless RUBRIEK(8) is "0", the block closes with a line break and an LKE command
        ' selecting the Normal style.
        If RUBRIEK(8) <> "0" Then x = "~" : OUTSTR(x, WAIT) : LKE("[Style ""Normal""]")

    End Sub

End Module
