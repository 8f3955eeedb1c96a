' Writes into the report document the passage that names which inventory type or types were
' carried out. Text goes out through OUTSTR and formatting commands through LKE. The routine reads
' shared state: the selected entry of gsInvestigationPlan, the three-character code
' gsTypenInventarisatieUitgevoerd and the completeness code gsInventarisatieVolledig. The Weergave
' argument picks one layout: one line per type, a comma-joined heading, a checkbox block drawn
' with SetSymbolWW, or an introduction followed by an inline enumeration or a bulleted list. Each
' bulleted stretch opened with LKE("[FormatBulletDefault]") is closed by a second such call plus
' the Normal style, and some branches write a default back into gsTypenInventarisatieUitgevoerd
' for later calls.
Partial Module WORD2

    ''' <summary>
    ''' Every parameter is ByRef, so the normalisations made below reach the caller: Weergave is
    ''' remapped, Voorloper is forced to "0" or "1", and empty InleidendeZin and Opsomming get
    ''' defaults. lsReturn other than "0" asks for a closing "~" after the last item.
    ''' CorrectieRegels "1" adds padding "~" output for items that are not printed.
    ''' lsVolledigOnvolledig "1" or "2" appends a completeness remark. WAIT is handed unchanged to
    ''' every OUTSTR call.
    ''' </summary>
    Public Sub TypeInventarisatieWW(ByRef Weergave As String, ByRef Voorloper As String, ByRef Opsomming As String, ByRef InleidendeZin As String, ByRef CorrectieRegels As String, ByRef lsReturn As String, ByRef lsVolledigOnvolledig As String, ByRef lsHoofdletterInleiding As String, ByRef WAIT As Boolean)
        Dim Regeltekst, Heading As String
        Dim i As Short
        Dim IsIsNotOk As Short
        Dim WeergaveNoodzaak, Weergave_OverigAantal As Short

        Dim TypenTekst, Verzameling As String

        WeergaveNoodzaak = 0
        ' For plans not marked as pre-2017, layouts "3" and "4" are not used; they fall back to
        ' layout "1", which prints the plan's short description instead.
        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 <> "1" Then If Weergave = "3" Or Weergave = "4" Then Weergave = "1"

        ' Any value other than "1" becomes "0", so later tests of Voorloper <> "0" mean that
        ' bullets were requested.
        If Voorloper <> "1" Then Voorloper = "0"

        ' Layout "1" prints one line per item. For current plans that is the plan's short
        ' description; for pre-2017 plans it is one fixed TEKST entry per flagged position of the
        ' type code.
        If Weergave = "1" Then
            '===============================================================================================================
            '"Het gehele onderzoek is een asbestinventarisatie typen-A,-B,-G ( onvolledig)"                = NOOIT COMBINATIE  NU
            'Opsomming is volgens type aanwezigheid en onvolledigheid
            '===============================================================================================================
            Heading = ""
            'Get heading for line, if preset, do not follow the type(s) investigation type found
            Heading = ""

            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 <> "1" Then
                'Hierna de vorige waardebepaling
                Heading = gsInvestigationPlan(giInvestigationPlanSelected).ShortDescription

                ' WeergaveNoodzaak is still 0 here, so the bullet format is switched on exactly
                ' when Voorloper is "1". The value -1 records that the format must be switched off
                ' again.
                If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                    LKE("[FormatBulletDefault]")
                    WeergaveNoodzaak = -1
                End If
                ' Completeness codes "0", "2" and "3" count as incomplete; any other value,
                ' including empty, yields "volledig". The heading thus becomes "<short
                ' description> (onvolledig)" or "<short description> (volledig)".
                If lsVolledigOnvolledig = "1" Or lsVolledigOnvolledig = "2" Then
                    If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                        Heading = Heading & " (onvolledig"
                    Else
                        Heading = Heading & " (volledig"
                    End If
                    Heading = Heading & ")"
                End If
                If InleidendeZin <> "" Then OUTSTR(InleidendeZin & " ", WAIT)

                OUTSTR(Heading, WAIT)
                ' A line break follows when the caller asks for one or when a bullet is open, so
                ' the bullet paragraph ends before the format is switched off.
                If lsReturn <> "0" Or WeergaveNoodzaak = -1 Then OUTSTR("~", WAIT)
                ' This second FormatBulletDefault call pairs with the one at the start of this
                ' branch, and the Normal style resets the text that follows.
                If WeergaveNoodzaak = -1 Then
                    LKE("[FormatBulletDefault]")
                    LKE("[Style ""Normal""]")
                    WeergaveNoodzaak = 0
                End If
            Else
                If giInvestigationPlanSelected > -1 Then
                    ' When a plan is selected, an all-zero code means no type was recorded, so a
                    ' default is derived from the plan type, compared case-insensitively.
                    ' PRE2017TYPEA and any unrecognised type give "200"; PRE2017TYPEB gives "300".
                    ' The value is stored in the shared variable, so it stays set for later calls.
                    If gsTypenInventarisatieUitgevoerd = "000" Then
                        If gsInvestigationPlan(giInvestigationPlanSelected).Type.ToLower = "PRE2017TYPEA".ToLower Then
                            gsTypenInventarisatieUitgevoerd = "200"
                        ElseIf gsInvestigationPlan(giInvestigationPlanSelected).Type.ToLower = "PRE2017TYPEB".ToLower Then
                            gsTypenInventarisatieUitgevoerd = "300"
                        Else ' grey type or other
                            gsTypenInventarisatieUitgevoerd = "200"
                        End If
                    End If
                End If

                ' IsIsNotOk counts which of the six possible items are not printed. The first four
                ' tests look at the same first character, so at most one of them prints and the
                ' count is at least 3 before positions 2 and 3 are checked.
                IsIsNotOk = 0

                ' Position 1 holds the main type code ("1" to "4"), while positions 2 and 3 are
                ' separate "1" flags. Each printed item takes its text from TEKST at a fixed
                ' index.
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "1" Then
                    If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                        LKE("[FormatBulletDefault]")
                        WeergaveNoodzaak = -1
                    End If
                    OUTSTR(TEKST(39), WAIT)
                    ' Without a requested break or padding, a line break is written only when a
                    ' later flagged item (position 2 or 3) will follow, so the block does not end
                    ' with an empty line.
                    If lsReturn <> "0" Or CorrectieRegels = "1" Then
                        OUTSTR("~", WAIT)
                    Else
                        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Or Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "1" Then OUTSTR("~", WAIT)
                    End If
                Else
                    IsIsNotOk += 1
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then
                    If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                        LKE("[FormatBulletDefault]")
                        WeergaveNoodzaak = -1
                    End If
                    If lsVolledigOnvolledig = "1" Or lsVolledigOnvolledig = "2" Then
                        Verzameling = TEKST(31)
                        ' TEKST(31) must be non-empty and end in ")". Its last character is
                        ' dropped, the completeness word is added and the bracket is restored, so
                        ' "(x)" becomes "(x onvolledig)".
                        Verzameling = Left(Verzameling, Len(Verzameling) - 1) ' verwijder ")" teken
                        If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                            Verzameling = Verzameling & " onvolledig"
                        Else
                            Verzameling = Verzameling & " volledig"
                        End If
                        Verzameling = Verzameling & ")"
                        OUTSTR(Verzameling, WAIT)
                    Else
                        OUTSTR(TEKST(31), WAIT)
                    End If
                    If lsReturn <> "0" Or CorrectieRegels = "1" Then
                        OUTSTR("~", WAIT)
                    Else
                        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Or Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "1" Then OUTSTR("~", WAIT)
                    End If
                Else
                    IsIsNotOk += 1
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then
                    If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                        LKE("[FormatBulletDefault]")
                        WeergaveNoodzaak = -1
                    End If
                    OUTSTR(TEKST(33), WAIT)
                    If lsReturn <> "0" Or CorrectieRegels = "1" Then
                        OUTSTR("~", WAIT)
                    Else
                        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Or Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "1" Then OUTSTR("~", WAIT)
                    End If
                Else
                    IsIsNotOk += 1
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then
                    If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                        LKE("[FormatBulletDefault]")
                        WeergaveNoodzaak = -1
                    End If
                    If lsVolledigOnvolledig = "1" Or lsVolledigOnvolledig = "2" Then
                        Verzameling = TEKST(41)
                        Verzameling = Left(Verzameling, Len(Verzameling) - 1) ' verwijder ")" teken
                        If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                            Verzameling = Verzameling & " onvolledig"
                        Else
                            Verzameling = Verzameling & " volledig"
                        End If
                        Verzameling = Verzameling & ")"
                        OUTSTR(Verzameling, WAIT)
                    Else
                        OUTSTR(TEKST(41), WAIT)
                    End If
                    If lsReturn <> "0" Or CorrectieRegels = "1" Then
                        OUTSTR("~", WAIT)
                    Else
                        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Or Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "1" Then OUTSTR("~", WAIT)
                    End If
                Else
                    IsIsNotOk += 1
                End If
                ' This is the position 2 item. Its break depends only on position 3, because that
                ' is the sole item that can still follow.
                If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then
                    If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                        LKE("[FormatBulletDefault]")
                        WeergaveNoodzaak = -1
                    End If
                    OUTSTR(TEKST(35), WAIT)
                    If lsReturn <> "0" Or CorrectieRegels = "1" Then
                        OUTSTR("~", WAIT)
                    Else
                        If Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "1" Then OUTSTR("~", WAIT)
                    End If
                Else
                    IsIsNotOk += 1
                End If
                ' This is the last possible item. Without lsReturn or padding it ends without a
                ' line break.
                If Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "1" Then
                    If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                        LKE("[FormatBulletDefault]")
                        WeergaveNoodzaak = -1
                    End If
                    OUTSTR(TEKST(37), WAIT)
                    If lsReturn <> "0" Or CorrectieRegels = "1" Then OUTSTR("~", WAIT)
                Else
                    IsIsNotOk += 1
                End If

                ' Closes the bullet format opened by whichever item was printed first.
                If WeergaveNoodzaak = -1 Then
                    LKE("[FormatBulletDefault]")
                    LKE("[Style ""Normal""]")
                    WeergaveNoodzaak = 0
                End If

                ' Padding keeps the same line count whatever was printed. With code "210",
                ' TEKST(31) and TEKST(35) print, each followed by "~", and IsIsNotOk is 4. The
                ' loop writes "~" for passes 1 to 3 and a fourth only if lsReturn is not "0",
                ' giving 5 or 6 breaks in total. Code "111" reaches the same total with 3 printed
                ' items and 2 padding passes plus the optional one.
                If CorrectieRegels = "1" Then
                    If IsIsNotOk > 0 Then
                        For Weergave_OverigAantal = 1 To IsIsNotOk
                            If Weergave_OverigAantal = IsIsNotOk Then
                                If lsReturn <> "0" Then OUTSTR("~", WAIT)
                            Else
                                OUTSTR("~", WAIT)
                            End If
                        Next Weergave_OverigAantal
                    End If
                End If
            End If
        ElseIf Weergave = "4" Then
            '*******************************************************
            '"onderzoek is uitgevoerd als een type A ( volledig)"
            '"onderzoek is uitgevoerd als een type B,G ( volledig)"

            'Opsomming is volgens type aanwezigheid en onvolledigheid(WEL COMBINATIE NU)
            '*******************************************************
            Heading = ""

            ' Layout "4" writes a single comma-joined heading with no line break of its own. In
            ' the non-pre-2017 case the plan's short description is used.
            If giInvestigationPlanSelected > -1 AndAlso gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 <> "1" Then
                Heading = gsInvestigationPlan(giInvestigationPlanSelected).ShortDescription
            Else
                ' Same defaulting of an all-zero code as in layout "1".
                If giInvestigationPlanSelected > -1 AndAlso gsTypenInventarisatieUitgevoerd = "000" Then
                    If gsInvestigationPlan(giInvestigationPlanSelected).Type.ToLower = "PRE2017TYPEA".ToLower Then
                        gsTypenInventarisatieUitgevoerd = "200"
                    ElseIf gsInvestigationPlan(giInvestigationPlanSelected).Type.ToLower = "PRE2017TYPEB".ToLower Then
                        gsTypenInventarisatieUitgevoerd = "300"
                    Else ' grey type or other
                        gsTypenInventarisatieUitgevoerd = "200"
                    End If
                End If

                Heading = ""
                IsIsNotOk = 0
                ' Heading collects "type A", "type B" or "type G" from position 1 and "type 0"
                ' from position 2. lsHoofdletterInleiding "0" keeps the lowercase form. Position 3
                ' is not used in this layout.
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then
                    If Heading <> "" Then Heading = Heading & ", "
                    If lsHoofdletterInleiding = "0" Then
                        Heading = Heading & "type A"
                    Else
                        Heading = Heading & "Type A"
                    End If
                    If lsVolledigOnvolledig = "1" Or lsVolledigOnvolledig = "2" Then
                        If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                            Heading = Heading & " (onvolledig)"
                        Else
                            Heading = Heading & " (volledig)"
                        End If
                    End If
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then
                    If Heading <> "" Then Heading = Heading & ", "
                    If lsHoofdletterInleiding = "0" Then
                        Heading = Heading & "type B"
                    Else
                        Heading = Heading & "Type B"
                    End If
                    ' Type B gets the completeness remark only for lsVolledigOnvolledig "2",
                    ' whereas types A and G take it for "1" or "2".
                    If lsVolledigOnvolledig = "2" Then
                        If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                            Heading = Heading & " (onvolledig)"
                        Else
                            Heading = Heading & " (volledig)"
                        End If
                    End If

                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then
                    If Heading <> "" Then Heading = Heading & ", "
                    If lsHoofdletterInleiding = "0" Then
                        Heading = Heading & "type G"
                    Else
                        Heading = Heading & "Type G"
                    End If
                    If lsVolledigOnvolledig = "1" Or lsVolledigOnvolledig = "2" Then
                        If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                            Heading = Heading & " (onvolledig)"
                        Else
                            Heading = Heading & " (volledig)"
                        End If
                    End If
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then
                    If Heading <> "" Then Heading = Heading & ", "
                    If lsHoofdletterInleiding = "0" Then
                        Heading = Heading & "type 0"
                    Else
                        Heading = Heading & "Type 0"
                    End If
                End If
                ' The last ", " is replaced by the joining word from TEKST(5). For code "310" in
                ' lowercase with lsVolledigOnvolledig "1", "type B, type 0" becomes "type B " &
                ' TEKST(5) & " type 0". A single item has no comma and is left as is.
                If InStrRev(Heading, ", ") > 0 Then
                    Heading = Left(Heading, InStrRev(Heading, ", ") - 1) & " " & TEKST(5) & " " & Mid(Heading, InStrRev(Heading, ", ") + 2)
                End If
            End If


            OUTSTR(Heading, WAIT)

        ElseIf Weergave = "5" Then
            '5 Word Symbolen 

            Dim CharID As String
            Dim Spacing As String
            Dim Lettertype As String
            Dim Ansiwaarde As String
            Dim FontSize As String
            Dim Check As String

            ' Layout "5" draws a checkbox block. Each line passes "1" for checked or "0" to
            ' SetSymbolWW along with the same symbol settings, then a tab and the label.
            Spacing = "1"
            CharID = "12"
            Lettertype = "Wingdings 2"
            FontSize = "84"

            Check = "163"

            ' Sets single line spacing with 1 pt before and after, plus left tabs at 0.6 cm and
            ' 1.2 cm, so the labels and the indented completeness lines align.
            LKE("[FormatParagraph .Before=""" & Spacing & " pt"", .After=""" & Spacing & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")  'tsWdLineSpaceSingle
            LKE("[FormatTabs .Position = ""0.6 cm"", .Align = 0, .Set]")
            LKE("[FormatTabs .Position = ""1.2 cm"", .Align = 0, .Set]")

            Ansiwaarde = "0"
            ' The type-A box is checked when position 1 of the type code is "2"; types B and G
            ' below use "3" and "4".
            If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then Ansiwaarde = "1"
            SetSymbolWW(Ansiwaarde, CharID, Lettertype, FontSize, Check)
            OUTSTR("{TAB}", WAIT)
            OUTSTR("Asbestinventarisatie type-A", WAIT)
            OUTSTR("~", WAIT)
            ' The leading tab indents the Volledig and Onvolledig lines under the type-A line.
            OUTSTR("{TAB}", WAIT)

            Ansiwaarde = "0"
            ' Volledig and Onvolledig use opposite tests on the same completeness code, so exactly
            ' one of the two is checked. Both lines are shown whatever type was carried out.
            If gsInventarisatieVolledig <> "0" And gsInventarisatieVolledig <> "2" And gsInventarisatieVolledig <> "3" Then Ansiwaarde = "1"
            SetSymbolWW(Ansiwaarde, CharID, Lettertype, FontSize, Check)
            OUTSTR("{TAB}", WAIT)
            OUTSTR("Volledig", WAIT)
            OUTSTR("~", WAIT)
            OUTSTR("{TAB}", WAIT)

            Ansiwaarde = "0"
            If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then Ansiwaarde = "1"
            SetSymbolWW(Ansiwaarde, CharID, Lettertype, FontSize, Check)
            OUTSTR("{TAB}", WAIT)
            OUTSTR("Onvolledig", WAIT)
            OUTSTR("~", WAIT)

            Ansiwaarde = "0"
            If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then Ansiwaarde = "1"
            SetSymbolWW(Ansiwaarde, CharID, Lettertype, FontSize, Check)
            OUTSTR("{TAB}", WAIT)
            OUTSTR("Asbestinventarisatie type-B", WAIT)
            OUTSTR("~", WAIT)

            Ansiwaarde = "0"
            If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then Ansiwaarde = "1"
            SetSymbolWW(Ansiwaarde, CharID, Lettertype, FontSize, Check)
            OUTSTR("{TAB}", WAIT)
            OUTSTR("Asbestinventarisatie type-G", WAIT)
            OUTSTR("~", WAIT)

            ' Restores the Normal style after the spacing and tab settings above.
            LKE("[Style ""Normal""]")
        ElseIf Weergave = "3" Then
            '===============================================================================================================
            'Het gehele onderzoek is een asbestinventarisatie typen-A,-B,-G ( onvolledig)"                = NOOIT COMBINATIE  NU
            'Opsomming is volgens type aanwezigheid en onvolledigheid
            '===============================================================================================================
            Heading = ""
            ' Layout "3" joins its entries with "#" in Heading, then writes them either as one
            ' sentence or as a bulleted list. Empty arguments get defaults, which the caller sees
            ' through ByRef.
            If Trim(InleidendeZin) = "" Then InleidendeZin = TEKST(28)
            If Trim(Opsomming) = "" Then Opsomming = "1"
            If Trim(Voorloper) = "" Then Voorloper = "-"
            Heading = ""
            ' Adds an entry for each first-position type other than the one present. Code "2"
            ' lists TEKST(32) and TEKST(40), "3" lists TEKST(30) and TEKST(40), "4" lists
            ' TEKST(30) and TEKST(32), and "0" or "1" lists all three. With Opsomming "0", each
            ' entry's first letter is lowered so it can sit inside a sentence.
            If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "0" Or Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "1" Then
                Regeltekst = TEKST(30)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst & "#"
                Regeltekst = TEKST(32)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst & "#"
                Regeltekst = TEKST(40)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst
            End If
            If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then
                Regeltekst = TEKST(32)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst & "#"
                Regeltekst = TEKST(40)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst
            End If
            If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then
                Regeltekst = TEKST(30)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst & "#"
                Regeltekst = TEKST(40)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst
            End If
            If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then
                Regeltekst = TEKST(30)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst & "#"
                Regeltekst = TEKST(32)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst
            End If
            ' Position 2 equal to "0" adds TEKST(34). Position 3 plays no part in this layout.
            If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "0" Then
                If Heading <> "" Then Heading = Heading & "#"
                Regeltekst = TEKST(34)
                If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                Heading = Heading & Regeltekst
            End If
            If Heading <> "" Then
                ' In sentence form the last "#" becomes TEKST(5) between spaces and the others
                ' become ", ". For code "200", Heading holds the lowercased texts of TEKST(32),
                ' TEKST(40) and TEKST(34). It is written as InleidendeZin, a space, the first two
                ' joined by ", ", then TEKST(5), the third entry and a full stop.
                If Opsomming = "0" Then
                    i = InStrRev(Heading, "#")
                    If i > 0 Then Heading = Left(Heading, i - 1) & " " & TEKST(5) & " " & Mid(Heading, i + 1)
                    Heading = Replace(Heading, "#", ", ")
                    Heading = InleidendeZin & " " & Heading & "."
                    OUTSTR(Heading, WAIT)
                    If lsReturn <> "0" Then OUTSTR("~", WAIT)
                Else
                    ' In list form the introduction ends in a colon on its own line, then each
                    ' entry becomes one bulleted paragraph.
                    If Right(InleidendeZin, 1) <> ":" Then InleidendeZin = InleidendeZin & ":"
                    OUTSTR(InleidendeZin & "~", WAIT)
                    LKE("[FormatBulletDefault]")
                    WeergaveNoodzaak = -1
                    IsIsNotOk = 0
                    ' Each pass splits off one entry at the first "#". The last entry has no "#"
                    ' and empties Heading, which ends the loop. Here IsIsNotOk counts the printed
                    ' entries.
                    Do
                        i = InStr(Heading, "#")
                        If i > 0 Then
                            TypenTekst = Left(Heading, i - 1)
                            Heading = Mid(Heading, i + 1)
                        Else
                            TypenTekst = Heading
                            Heading = ""
                        End If
                        OUTSTR(TypenTekst, WAIT)
                        OUTSTR("~", WAIT)
                        IsIsNotOk += 1
                        If Heading = "" Then Exit Do
                    Loop
                    If WeergaveNoodzaak = -1 Then
                        LKE("[FormatBulletDefault]")
                        LKE("[Style ""Normal""]")
                        WeergaveNoodzaak = 0
                    End If
                    ' Pads lists shorter than 3 entries. The loop runs from the count up to 3: the
                    ' first pass writes "~" only if lsReturn is not "0", and the others always do.
                    ' With 2 entries that gives one conditional and one unconditional "~"; with 3
                    ' or more nothing is added.
                    If CorrectieRegels = "1" Then
                        If IsIsNotOk < 3 Then
                            For Weergave_OverigAantal = IsIsNotOk To 3
                                If Weergave_OverigAantal = IsIsNotOk Then
                                    If lsReturn <> "0" Then OUTSTR("~", WAIT)
                                Else
                                    OUTSTR("~", WAIT)
                                End If
                            Next Weergave_OverigAantal
                        End If
                    End If
                End If
            End If
        Else
            '7 Andere tekst
            Heading = ""
            ' Any other Weergave value lands here. It uses the same output forms as layout "3",
            ' but the entries name the types that were carried out, and the default introduction
            ' is TEKST(29).
            If Trim(InleidendeZin) = "" Then InleidendeZin = TEKST(29)
            If Trim(Opsomming) = "" Then Opsomming = "1"
            If Trim(Voorloper) = "" Then Voorloper = "-"

            Heading = ""
            Heading = ""
            ' Current plans get the same single-line output as in layout "1": the short
            ' description with an optional completeness remark.
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 <> "1" Then
                Heading = gsInvestigationPlan(giInvestigationPlanSelected).ShortDescription

                If WeergaveNoodzaak = 0 And Voorloper <> "0" Then
                    LKE("[FormatBulletDefault]")
                    WeergaveNoodzaak = -1
                End If
                If lsVolledigOnvolledig = "1" Or lsVolledigOnvolledig = "2" Then
                    If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                        Heading = Heading & " (onvolledig"
                    Else
                        Heading = Heading & " (volledig"
                    End If
                    Heading = Heading & ")"
                End If
                If InleidendeZin <> "" Then OUTSTR(InleidendeZin & " ", WAIT)

                OUTSTR(Heading, WAIT)
                If lsReturn <> "0" Or WeergaveNoodzaak = -1 Then OUTSTR("~", WAIT)
                If WeergaveNoodzaak = -1 Then
                    LKE("[FormatBulletDefault]")
                    LKE("[Style ""Normal""]")
                    WeergaveNoodzaak = 0
                End If
            Else
                ' For pre-2017 plans, position 1 gives at most one entry, TEKST(38), (30), (32) or
                ' (40) for codes "1" to "4", so no separator is needed before it. Unlike layouts
                ' "1" and "4", an all-zero code is not replaced here.
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "1" Then
                    Regeltekst = TEKST(38)
                    If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                    Heading = Heading & Regeltekst
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then
                    ' Only lsVolledigOnvolledig "1" adds the completeness word here, using the
                    ' same strip-and-restore of the closing bracket as in layout "1". TEKST(30)
                    ' and TEKST(40) must therefore be non-empty.
                    If lsVolledigOnvolledig = "1" Then
                        Verzameling = TEKST(30)
                        Verzameling = Left(Verzameling, Len(Verzameling) - 1) ' verwijder ")" teken
                        If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                            Verzameling = Verzameling & " onvolledig"
                        Else
                            Verzameling = Verzameling & " volledig"
                        End If
                        Verzameling = Verzameling & ")"
                        Regeltekst = Verzameling
                    Else
                        Regeltekst = TEKST(30)
                    End If
                    If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                    Heading = Heading & Regeltekst
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then
                    Regeltekst = TEKST(32)
                    If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                    Heading = Heading & Regeltekst
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then
                    If lsVolledigOnvolledig = "1" Then
                        Verzameling = TEKST(40)
                        Verzameling = Left(Verzameling, Len(Verzameling) - 1) ' verwijder ")" teken
                        If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Or gsInventarisatieVolledig = "3" Then
                            Verzameling = Verzameling & " onvolledig"
                        Else
                            Verzameling = Verzameling & " volledig"
                        End If
                        Verzameling = Verzameling & ")"
                        Regeltekst = Verzameling
                    Else
                        Regeltekst = TEKST(40)
                    End If
                    If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                    Heading = Heading & Regeltekst
                End If


                ' Positions 2 and 3 each add an entry when flagged "1". The entry is preceded by
                ' "#" only if something is already collected.
                If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then
                    If Heading <> "" Then Heading = Heading & "#"
                    Regeltekst = TEKST(34)
                    If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                    Heading = Heading & Regeltekst
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "1" Then
                    If Heading <> "" Then Heading = Heading & "#"
                    Regeltekst = TEKST(36)
                    If Opsomming = "0" Then Regeltekst = LCase(Left(Regeltekst, 1)) & Mid(Regeltekst, 2)
                    Heading = Heading & Regeltekst
                End If
                ' ------------------------------------------------------------------------
                If Heading <> "" Then
                    ' With code "211" and Opsomming "0", Heading holds the lowercased texts of
                    ' TEKST(30), TEKST(34) and TEKST(36). The first two are joined by ", " and
                    ' TEKST(5) goes before the third, after InleidendeZin and before the closing
                    ' full stop.
                    If Opsomming = "0" Then
                        i = InStrRev(Heading, "#")
                        If i > 0 Then Heading = Left(Heading, i - 1) & " " & TEKST(5) & " " & Mid(Heading, i + 1)
                        Heading = Replace(Heading, "#", ", ")
                        Heading = InleidendeZin & " " & Heading & "."
                        OUTSTR(Heading, WAIT)
                        If lsReturn <> "0" Then OUTSTR("~", WAIT)
                    Else
                        If Right(InleidendeZin, 1) <> ":" Then InleidendeZin = InleidendeZin & ":"
                        OUTSTR(InleidendeZin & "~", WAIT)
                        LKE("[FormatBulletDefault]")
                        WeergaveNoodzaak = -1
                        IsIsNotOk = 0
                        Do
                            i = InStr(Heading, "#")
                            If i > 0 Then
                                TypenTekst = Left(Heading, i - 1)
                                Heading = Mid(Heading, i + 1)
                            Else
                                TypenTekst = Heading
                                Heading = ""
                            End If
                            OUTSTR(TypenTekst, WAIT)
                            OUTSTR("~", WAIT)
                            IsIsNotOk += 1
                            If Heading = "" Then Exit Do
                        Loop
                        If WeergaveNoodzaak = -1 Then
                            LKE("[FormatBulletDefault]")
                            LKE("[Style ""Normal""]")
                            WeergaveNoodzaak = 0
                        End If
                        ' Same padding as in layout "3". With a single listed entry, passes 1 to 3
                        ' write one conditional "~" followed by two unconditional ones.
                        If CorrectieRegels = "1" Then
                            If IsIsNotOk < 3 Then
                                For Weergave_OverigAantal = IsIsNotOk To 3
                                    If Weergave_OverigAantal = IsIsNotOk Then
                                        If lsReturn <> "0" Then OUTSTR("~", WAIT)
                                    Else
                                        OUTSTR("~", WAIT)
                                    End If
                                Next Weergave_OverigAantal
                            End If
                        End If
                    End If
                End If
            End If

        End If
    End Sub

End Module
