' Writes the report-purpose section of a generated document. It turns one settings row (RUBRIEK)
' and the stored selection gsDoelRapport into formatting commands sent through LKE and text sent
' through OUTSTR. The settings are first parsed into spacing, font, tab and frame-size values,
' each with a fallback when it is missing or out of range. The stored selection is normalised into
' a bar-delimited string, and a candidate purpose counts as chosen when its code or name appears
' between two bars. The Pre2017 flag of the selected plan and an optional "F=" prefix on the
' selection pick one of three catalogues, and RUBRIEK(2) picks the layout: a comma list, a
' lowercased comma list, a two-column grid of marked items, or a one-per-line marked list.
Partial Module WORD2

    Public Sub DoelRapportWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim DOELRAPPORT As String = ""
        Dim j As Short
        Dim br As String
        Dim GEBRUIKBAAR As String
        Dim STAT As String
        Dim FONTNAME As String
        Dim FONTSIZE As String
        Dim SPACEBEFORE As String
        Dim SPACEAFTER As String
        Dim STR2 As String
        Dim FirstIndent As String
        Dim LeftIndent As String
        Dim p2 As Double
        Dim p5 As Short
        Dim WpFontsizeKader As String
        Dim TABPOSITION As String
        Dim pos As Short
        Dim res As String
        Dim i1 As Short

        ' RUBRIEK(7) sets the paragraph spacing in points. A value that fails to convert, such as
        ' an empty or non-numeric string, leaves i1 at -1 and so falls back to 1. A decimal string
        ' is rounded by the conversion, so "7.6" becomes 8, and only 0 to 30 is kept.
        res = RUBRIEK(7)
        i1 = -1
        On Error Resume Next
        i1 = CType(res, Short)
        On Error GoTo 0
        res = "1"
        If i1 >= 0 And i1 <= 30 Then res = CStr(i1)
        SPACEBEFORE = res

        ' RUBRIEK(4) is the spacing value handed to SetSymbolWW for every marked item. Unlike the
        ' value above, 0 is rejected here, so "0" gives 12 while "5" stays 5.
        res = RUBRIEK(4)
        i1 = -1
        On Error Resume Next
        i1 = CType(res, Short)
        On Error GoTo 0
        res = "12"
        If i1 >= 1 And i1 <= 30 Then res = CStr(i1)
        SPACEAFTER = res

        'selected font
        FONTNAME = RUBRIEK(3)
        ' An empty font column falls back to Wingdings 2, and the name is passed unchanged to
        ' SetSymbolWW.
        If FONTNAME = "" Then FONTNAME = "Wingdings 2"

        ' RUBRIEK(5) and RUBRIEK(6) accept any positive whole number with no upper bound. They
        ' default to 84 and 163 when the value is empty, zero, negative or unconvertible, and both
        ' only reach SetSymbolWW.
        res = RUBRIEK(5)
        i1 = -1
        On Error Resume Next
        i1 = CType(res, Short)
        On Error GoTo 0
        res = "84"
        If i1 > 0 Then res = CStr(i1)
        FONTSIZE = res

        res = RUBRIEK(6)
        i1 = -1
        On Error Resume Next
        i1 = CType(res, Short)
        On Error GoTo 0
        res = "163"
        If i1 > 0 Then res = CStr(i1)
        STAT = res

        ' The tab stop and the negative first-line indent are set as a pair. The first line then
        ' starts at the margin, and wrapped lines align with the text after the tab.
        TABPOSITION = "0.6 cm"
        FirstIndent = "-0.6 cm"
        p2 = -1
        On Error Resume Next
        ' If RUBRIEK has no index 9, or the value cannot be converted, the error is swallowed and
        ' p2 stays -1, which keeps the 0.6 cm defaults.
        If RUBRIEK(9) <> "" Then p2 = ALGEMEE1.CorrigeerDecimaal(RUBRIEK(9))
        On Error GoTo 0
        ' Both bounds are exclusive, so 0.6 and 12 are rejected. A value that converts to 1.5
        ' gives a tab at 1.5 cm and a first indent of -1.5 cm.
        If p2 > 0.6 And p2 < 12 Then
            TABPOSITION = p2 & " cm"
            FirstIndent = "-" & p2 & " cm"
        End If
        If p2 = -1 Then
            TABPOSITION = "0.6 cm"
            FirstIndent = "-0.6 cm"
        End If

        WpFontsizeKader = ""
        p5 = -1
        On Error Resume Next
        ' The value is converted to Double and then to Short, so 10.4 becomes 10. An empty or
        ' missing column leaves p5 at -1.
        If RUBRIEK(10) <> "" Then p5 = CShort(CDbl(ALGEMEE1.CorrigeerDecimaal(RUBRIEK(10))))
        On Error GoTo 0
        ' Only 6 to 19 survive. Otherwise WpFontsizeKader stays empty, and the FormatFont command
        ' after each symbol is skipped.
        If p5 > 5 And p5 < 20 Then WpFontsizeKader = CStr(p5)

        ' Unless the selection starts with F=, a non-empty one gets a leading bar and each #
        ' becomes a bar, so "1#3#" turns into "|1|3|" and matches the searches for codes 1 and 3.
        ' A code is found only when a separator follows it, so "1#3" gives "|1|3" and code 3 is
        ' not matched.
        GEBRUIKBAAR = Trim(gsDoelRapport)
        If Not GEBRUIKBAAR.ToUpper.StartsWith("F=") Then
            If GEBRUIKBAAR <> "" Then GEBRUIKBAAR = "|" & GEBRUIKBAAR
        End If
        GEBRUIKBAAR = GEBRUIKBAAR.Replace("#", "|")

        ' Both the before and after spacing use SPACEBEFORE. The command is issued ahead of every
        ' branch, so it applies to each layout.
        LKE("[FormatParagraph .Before=""" & SPACEBEFORE & " pt"", .After=""" & SPACEBEFORE & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")

        ' Only the marked layouts, meaning any RUBRIEK(2) other than 1 or 2, get the tab stop and
        ' hanging indent. The comma lists are written as running text.
        If RUBRIEK(2) <> "1" And RUBRIEK(2) <> "2" Then
            LKE("[FormatTabs .Position = """ & TABPOSITION & """, .Align = 0, .Set]")
            LKE("[FormatParagraph .LeftIndent=""" & TABPOSITION & """, .FirstIndent=""" & FirstIndent & """]")
        End If


        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
            ' Layout 1 joins the fixed phrases of the selected codes, in code order and separated
            ' by ", ". With nothing selected, an empty string is still passed to OUTSTR.
            If RUBRIEK(2) = "1" Then
                STR2 = ""
                For j = 1 To 6
                    If j = 1 Then DOELRAPPORT = "verwijderen geïnventariseerde asbest"
                    If j = 2 Then DOELRAPPORT = "aansluitend uitvoeren Type B"
                    If j = 3 Then DOELRAPPORT = "vaststellen gebruiksintegriteit"
                    If j = 4 Then DOELRAPPORT = "renovatie deel onderzochte bouwwerk"
                    If j = 5 Then DOELRAPPORT = "renovatie"
                    If j = 6 Then DOELRAPPORT = "sloop"
                    If InStr(GEBRUIKBAAR, "|" & j & "|") > 0 Then
                        If STR2 <> "" Then STR2 = STR2 & ", "
                        STR2 = STR2 & DOELRAPPORT
                    End If
                Next j
                OUTSTR(STR2, WAIT)
            ElseIf RUBRIEK(2) = "2" Then
                ' Layout 2 takes its labels from TEKST(521) to TEKST(526) and lowercases only the
                ' first character, so a label "Renovatie" is written as "renovatie".
                STR2 = ""
                For j = 1 To 6
                    DOELRAPPORT = TEKST(520 + j)
                    DOELRAPPORT = LCase(Left(DOELRAPPORT, 1)) & Mid(DOELRAPPORT, 2)
                    If InStr(GEBRUIKBAAR, "|" & j & "|") > 0 Then
                        If STR2 <> "" Then STR2 = STR2 & ", "
                        STR2 = STR2 & DOELRAPPORT
                    End If
                Next j
                OUTSTR(STR2, WAIT)
            ElseIf RUBRIEK(2) = "3" Then
                ' The tab stops at 5.2 and 5.8 cm hold the second column's symbol and label. All
                ' six codes are written, whether marked or not.
                LKE("[FormatTabs .Position = ""5.2 cm"", .Align = 0, .Set]")
                LKE("[FormatTabs .Position = ""5.8 cm"", .Align = 0, .Set]")
                For pos = 1 To 6
                    If pos = 1 Then j = 6
                    If pos = 2 Then j = 5
                    If pos = 3 Then j = 3
                    If pos = 4 Then j = 4
                    If pos = 5 Then j = 1
                    If pos = 6 Then j = 2
                    ' Positions map to codes 6, 5, 3, 4, 1, 2, and each label is TEKST(520 +
                    ' code), so the first cell shows TEKST(526).
                    DOELRAPPORT = TEKST(520 + j)
                    If InStr(GEBRUIKBAAR, "|" & j & "|") > 0 Then
                        br = "1"
                    Else
                        br = "0"
                    End If
                    ' br is "1" for a selected code and "0" otherwise. SetSymbolWW receives it
                    ' with the parsed spacing and font values, and the optional point size from
                    ' RUBRIEK(10) is applied right after.
                    SetSymbolWW(br, SPACEAFTER, FONTNAME, FONTSIZE, STAT)
                    If WpFontsizeKader <> "" Then LKE("[FormatFont .Points=""" & WpFontsizeKader & """]")
                    OUTSTR("^{TAB}", WAIT)
                    OUTSTR(DOELRAPPORT, WAIT)
                    ' The 2x3 grid shows codes 6,5 / 3,4 / 1,2. Positions 1, 3 and 5 move on to the
                    ' second column with a tab. Positions 2 and 4 get the "~" separator, and
                    ' position 6 gets none.
                    If pos = 1 Or pos = 3 Or pos = 5 Then OUTSTR("^{TAB}", WAIT) Else If pos < 6 Then OUTSTR("~", WAIT)
                Next pos
            Else
                ' Any other layout writes all six codes in order 1 to 6, one per item, with "~"
                ' between items but none after the last.
                For j = 1 To 6
                    DOELRAPPORT = TEKST(520 + j)
                    If InStr(GEBRUIKBAAR, "|" & j & "|") > 0 Then
                        br = "1"
                    Else
                        br = "0"
                    End If
                    SetSymbolWW(br, SPACEAFTER, FONTNAME, FONTSIZE, STAT)
                    If WpFontsizeKader <> "" Then LKE("[FormatFont .Points=""" & WpFontsizeKader & """]")
                    OUTSTR("^{TAB}", WAIT)
                    OUTSTR(DOELRAPPORT, WAIT)
                    If j < 6 Then OUTSTR("~", WAIT)
                Next j
                ' The hanging indent is cleared after the list so that later text starts at the
                ' margin. The grid layout does not reset it here.
                LKE("[FormatParagraph .LeftIndent=""0 cm"", .FirstIndent=""0 cm""]")
            End If
        Else
            If GEBRUIKBAAR.ToUpper.StartsWith("F=") Then
                ' A new ListBox is filled by DoelRapportLoadListbox for the selected plan and is
                ' used here only as a list of entries.
                Dim gstListboxInvestigationPlan As New ListBox
                gsRALVORIAAsbestos.DoelRapportLoadListbox(gstListboxInvestigationPlan, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, True)
                ' The selection is reread and stripped of its two-character prefix, so "F=Sloop#"
                ' becomes "|Sloop|". In this branch, matching is done against the first field of
                ' each entry rather than a number.
                GEBRUIKBAAR = Trim(gsDoelRapport)
                GEBRUIKBAAR = GEBRUIKBAAR.Substring(2)
                GEBRUIKBAAR = "|" & GEBRUIKBAAR
                GEBRUIKBAAR = GEBRUIKBAAR.Replace("#", "|")
                Dim gevonden = False
                For j = 0 To gstListboxInvestigationPlan.Items.Count - 1
                    DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                    ' Each entry's first field is looked up in the stored selection. When no
                    ' entry is named, the stored text is added as an extra entry.
                    If InStr(GEBRUIKBAAR.ToLower.Trim, "|" & DOELRAPPORT.ToLower.Trim & "|") > 0 Then
                        gevonden = True
                        Exit For
                    End If
                Next
                ' An extra entry is added only when no entry matched at all. The text after the
                ' leading bar is repeated three times, so "|Sloop|" adds "Sloop|Sloop|Sloop|".
                If Not gevonden Then
                    Dim tempstraccent = GEBRUIKBAAR.Substring(1)
                    gstListboxInvestigationPlan.Items.Add(tempstraccent & tempstraccent & tempstraccent)
                End If

                ' Layout 1 uses the first non-empty value among fields 3, 2 and 1 of each selected
                ' entry, in list order, separated by ", ".
                If RUBRIEK(2) = "1" Then
                    STR2 = ""
                    For j = 0 To gstListboxInvestigationPlan.Items.Count - 1
                        DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                        If InStr(GEBRUIKBAAR.ToLower, "|" & DOELRAPPORT.ToLower & "|") > 0 Then
                            DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 3)
                            If DOELRAPPORT = "" Then
                                DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 2)
                            End If
                            If DOELRAPPORT = "" Then
                                DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                            End If
                            If STR2 <> "" Then STR2 = STR2 & ", "
                            STR2 = STR2 & DOELRAPPORT
                        End If
                    Next j
                    OUTSTR(STR2, WAIT)
                ElseIf RUBRIEK(2) = "2" Then
                    ' Layout 2 uses field 2, falls back to field 1 when it is empty, and
                    ' lowercases the first character.
                    STR2 = ""
                    For j = 0 To gstListboxInvestigationPlan.Items.Count - 1
                        DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                        If InStr(GEBRUIKBAAR.ToLower, "|" & DOELRAPPORT.ToLower & "|") > 0 Then
                            DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 2)
                            If DOELRAPPORT = "" Then
                                DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                            End If
                            DOELRAPPORT = LCase(Left(DOELRAPPORT, 1)) & Mid(DOELRAPPORT, 2)
                            If STR2 <> "" Then STR2 = STR2 & ", "
                            STR2 = STR2 & DOELRAPPORT
                        End If
                    Next j
                    OUTSTR(STR2, WAIT)
                ElseIf RUBRIEK(2) = "3" Then
                    LKE("[FormatTabs .Position = ""5.2 cm"", .Align = 0, .Set]")
                    LKE("[FormatTabs .Position = ""5.8 cm"", .Align = 0, .Set]")
                    For j = 0 To gstListboxInvestigationPlan.Items.Count - 1
                        DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                        If InStr(GEBRUIKBAAR.ToLower, "|" & DOELRAPPORT.ToLower & "|") > 0 Then
                            br = "1"
                        Else
                            br = "0"
                        End If
                        ' Marking uses field 1, but the written label is field 2, with field 1 as
                        ' the fallback.
                        DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 2)
                        If DOELRAPPORT = "" Then
                            DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                        End If
                        SetSymbolWW(br, SPACEAFTER, FONTNAME, FONTSIZE, STAT)
                        If WpFontsizeKader <> "" Then LKE("[FormatFont .Points=""" & WpFontsizeKader & """]")
                        OUTSTR("^{TAB}", WAIT)
                        OUTSTR(DOELRAPPORT, WAIT)
                        ' Even indexes 0 to 12 tab into the second column, while odd indexes and
                        ' any index above 12 get "~". The last entry also gets a separator, so
                        ' with four entries, index 3 ends with "~".
                        If j = 0 Or j = 2 Or j = 4 Or j = 6 Or j = 8 Or j = 10 Or j = 12 Then OUTSTR("^{TAB}", WAIT) Else OUTSTR("~", WAIT)
                    Next j
                Else
                    ' Any other layout lists every entry, marked or not, one per item, and then
                    ' clears the hanging indent.
                    For j = 0 To gstListboxInvestigationPlan.Items.Count - 1
                        DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                        If InStr(GEBRUIKBAAR.ToLower, "|" & DOELRAPPORT.ToLower & "|") > 0 Then
                            br = "1"
                        Else
                            br = "0"
                        End If
                        DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 2)
                        If DOELRAPPORT = "" Then
                            DOELRAPPORT = gsRALVORIAGeneral.GetField(gstListboxInvestigationPlan.Items(j).ToString, 1)
                        End If
                        SetSymbolWW(br, SPACEAFTER, FONTNAME, FONTSIZE, STAT)
                        If WpFontsizeKader <> "" Then LKE("[FormatFont .Points=""" & WpFontsizeKader & """]")
                        OUTSTR("^{TAB}", WAIT)
                        OUTSTR(DOELRAPPORT, WAIT)
                        If j < gstListboxInvestigationPlan.Items.Count - 1 Then OUTSTR("~", WAIT)
                    Next j
                    LKE("[FormatParagraph .LeftIndent=""0 cm"", .FirstIndent=""0 cm""]")
                End If
            Else
                ' Post-2017 plans without the F= prefix use four labels, TEKST(531) to TEKST(534),
                ' whose stored codes are mapped 1 to 7, 2 to 1, 3 to 4 and 4 to 5. So the
                ' selection "|1|5|" marks labels 2 and 4.
                If RUBRIEK(2) = "1" Then
                    STR2 = ""
                    For j = 1 To 4
                        DOELRAPPORT = TEKST(530 + j)
                        Dim jinout As Integer = j
                        If j = 4 Then
                            jinout = 5
                        ElseIf j = 3 Then
                            jinout = 4
                        ElseIf j = 2 Then
                            jinout = 1
                        ElseIf j = 1 Then
                            jinout = 7
                        End If
                        ' Layout 1 overwrites the TEKST label read above with a fixed phrase, so
                        ' only these phrases are written in this layout.
                        If j = 1 Then DOELRAPPORT = "niet geschikt voor verwijdering"
                        If j = 2 Then DOELRAPPORT = "verwijderen geïnventariseerde asbest"
                        If j = 3 Then DOELRAPPORT = "renovatie zonder aantasten gebruiksintegriteit"
                        If j = 4 Then DOELRAPPORT = "Renovatie en totaalsloop"
                        If InStr(GEBRUIKBAAR, "|" & jinout & "|") > 0 Then
                            If STR2 <> "" Then STR2 = STR2 & ", "
                            STR2 = STR2 & DOELRAPPORT
                        End If
                    Next j
                    OUTSTR(STR2, WAIT)
                ElseIf RUBRIEK(2) = "2" Then
                    ' Layout 2 keeps the TEKST labels in order 1 to 4, lowercases their first
                    ' character and joins the selected ones with ", ".
                    STR2 = ""
                    For j = 1 To 4
                        DOELRAPPORT = TEKST(530 + j)
                        Dim jinout As Integer = j
                        If j = 4 Then
                            jinout = 5
                        ElseIf j = 3 Then
                            jinout = 4
                        ElseIf j = 2 Then
                            jinout = 1
                        ElseIf j = 1 Then
                            jinout = 7
                        End If
                        DOELRAPPORT = LCase(Left(DOELRAPPORT, 1)) & Mid(DOELRAPPORT, 2)
                        If InStr(GEBRUIKBAAR, "|" & jinout & "|") > 0 Then
                            If STR2 <> "" Then STR2 = STR2 & ", "
                            STR2 = STR2 & DOELRAPPORT
                        End If
                    Next j
                    OUTSTR(STR2, WAIT)
                ElseIf RUBRIEK(2) = "3" Then
                    LKE("[FormatTabs .Position = ""5.2 cm"", .Align = 0, .Set]")
                    LKE("[FormatTabs .Position = ""5.8 cm"", .Align = 0, .Set]")
                    ' The grid shows labels 4, 3 / 2, 1. Positions 1 and 3 tab into the second
                    ' column, position 2 ends its row with "~", and position 4 gets no separator.
                    For pos = 1 To 4
                        If pos = 1 Then j = 4
                        If pos = 2 Then j = 3
                        If pos = 3 Then j = 2
                        If pos = 4 Then j = 1
                        DOELRAPPORT = TEKST(530 + j)
                        Dim jinout As Integer = j
                        If j = 4 Then
                            jinout = 5
                        ElseIf j = 3 Then
                            jinout = 4
                        ElseIf j = 2 Then
                            jinout = 1
                        ElseIf j = 1 Then
                            jinout = 7
                        End If
                        If InStr(GEBRUIKBAAR, "|" & jinout & "|") > 0 Then
                            br = "1"
                        Else
                            br = "0"
                        End If
                        SetSymbolWW(br, SPACEAFTER, FONTNAME, FONTSIZE, STAT)
                        If WpFontsizeKader <> "" Then LKE("[FormatFont .Points=""" & WpFontsizeKader & """]")
                        OUTSTR("^{TAB}", WAIT)
                        OUTSTR(DOELRAPPORT, WAIT)
                        If pos = 1 Or pos = 3 Then OUTSTR("^{TAB}", WAIT) Else If pos < 4 Then OUTSTR("~", WAIT)
                    Next pos
                Else
                    ' Any other layout writes labels 1 to 4 one per item with "~" between them,
                    ' and then clears the hanging indent.
                    For j = 1 To 4
                        DOELRAPPORT = TEKST(530 + j)
                        Dim jinout As Integer = j
                        If j = 4 Then
                            jinout = 5
                        ElseIf j = 3 Then
                            jinout = 4
                        ElseIf j = 2 Then
                            jinout = 1
                        ElseIf j = 1 Then
                            jinout = 7
                        End If
                        If InStr(GEBRUIKBAAR, "|" & jinout & "|") > 0 Then
                            br = "1"
                        Else
                            br = "0"
                        End If
                        SetSymbolWW(br, SPACEAFTER, FONTNAME, FONTSIZE, STAT)
                        If WpFontsizeKader <> "" Then LKE("[FormatFont .Points=""" & WpFontsizeKader & """]")
                        OUTSTR("^{TAB}", WAIT)
                        OUTSTR(DOELRAPPORT, WAIT)
                        If j < 4 Then OUTSTR("~", WAIT)
                    Next j
                    LKE("[FormatParagraph .LeftIndent=""0 cm"", .FirstIndent=""0 cm""]")
                End If
            End If
        End If

        ' Any value except "0", including an empty string, closes the section with one more "~"
        ' and switches back to the Normal style.
        If RUBRIEK(8) <> "0" Then
            OUTSTR("~", WAIT)
            LKE("[Style ""Normal""]")
        End If

    End Sub

End Module
