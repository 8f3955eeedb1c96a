Partial Module WORD1

    ''' <summary>
    ''' Writes the conclusion chapter: first totals over all rooms, then the same parts for each
    ''' room. Weergeven "2" skips the building part, "3" skips the rooms, and "4" skips the rooms
    ''' and the building's standard conclusion. Each other display setting set to "0" leaves out its
    ''' own sentence in both parts.
    ''' </summary>
    Public Sub ConclusiesPresenterenWW(ByRef lsOpmaakKopjes As String, ByRef Weergeven As String, ByRef OppervlakteWeergeven As String, ByRef InspecteerbaarheidWeergeven As String, ByRef AantalMonstersWeergeven As String, ByRef lsIsAsbestAangetroffen As String, ByRef lsSamenvattingRisicoklassen As String, ByRef lsEnterNaConclusie As String, ByRef HSNUM As Integer, ByRef SCTNUM As Integer, ByRef SUBSCTNUM As Integer, ByRef WAIT As Boolean)
        'Procedure probeert deel over monstername en analyse en bevindingen aan conclusie te plakken
        '15-2-2016
        Dim j As Short
        Dim k As Short
        Dim OPKAS As String
        Dim lsStreepOm As String
        Dim OPKKOPJE As String
        Dim NRASB0 As Short
        Dim NRASB1 As Short
        Dim NRASB2 As Short
        Dim NRASB3a As Short
        Dim NRASB3 As Short
        Dim NRASB4 As Short
        Dim ASBNAME As String
        ' One slot per risk class: 1 to 3 for those classes, 4 for class 2A and 0 for any other
        ' value.
        Dim lsAsbestSamenvatting(0 To 4) As String
        Dim lnAsbestSamenvatting(0 To 4) As Integer
        Dim teller2 As Integer
        Dim lsstring As String
        '
        'This part checks if there is more than 1 asterisk: *invetarisatie rapport overnemen
        '------------------------------------------------------------------
        If Len(Trim(lsOpmaakKopjes)) > 1 Then
            ' Two-character setting: the first character picks the heading style and the second,
            ' lsStreepOm, chooses which headings are written. The caller's variable is cut to that
            ' first character, since it is passed ByRef. Example: " 21 " gives style "2" and
            ' lsStreepOm "1".
            lsStreepOm = Mid(Trim(lsOpmaakKopjes), 2, 1)
            lsOpmaakKopjes = Left(Trim(lsOpmaakKopjes), 1)
        Else
            lsStreepOm = ""
        End If
        '
        Dim ElementADB As String
        '
        'Check which heading should be used for assessment results
        '---------------------------------------------------------
        'Reading Opmaak Kopjes. This variable is read via a textbox on the invoerscherm.
        Select Case Trim(lsOpmaakKopjes)
            ' Only styles 1 to 6 are accepted. Anything else, including an empty setting, falls
            ' back to style 2.
            Case Is = "1"
                OPKAS = "1"
            Case Is = "2"
                OPKAS = "2"
            Case Is = "3"
                OPKAS = "3"
            Case Is = "4"
                OPKAS = "4"
            Case Is = "5"
                OPKAS = "5"
            Case Is = "6"
                OPKAS = "6"
            Case Else
                OPKAS = "2"
        End Select
        '
        If Weergeven <> "2" Then
            '
            'moet wel wegschrijven
            '
            'main heading main conclusion
            'first check of er wel wat teweeg gebracht moet worden
            If lsStreepOm <> "0" And lsStreepOm <> "2" Then
                ' lsStreepOm "0" suppresses both this building heading and the room headings
                ' below. "2" suppresses only this one and "1" only the room headings; any other
                ' value writes both.
                OPKKOPJE = "1"
                OPMAAKKOPJESWW(OPKKOPJE, OPKAS, HSNUM, SCTNUM, SUBSCTNUM)
                '
                OPKKOPJE = "[FormatParagraph .KeepWithNext=1]"
                ' KeepWithNext is switched on just for the title text and its "~", so the title
                ' stays with the text after it and later paragraphs keep the normal setting.
                LKE(OPKKOPJE)
                OPKKOPJE = "Algemeen"
                OUTSTR(OPKKOPJE, WAIT)
                OPKKOPJE = "~"
                OUTSTR(OPKKOPJE, WAIT)
                OPKKOPJE = "[FormatParagraph .KeepWithNext=0]"
                LKE(OPKKOPJE)
                '
                OPKKOPJE = "2"
                OPMAAKKOPJESWW(OPKKOPJE, OPKAS, HSNUM, SCTNUM, SUBSCTNUM)
            End If
            '
            'Inspecteerbaarheid twice 25-3 v0.6
            '
            If InspecteerbaarheidWeergeven <> "0" Then
                'Note: There is no checking on multiple asterisks, because
                '      otherwise nothing was filled in
                NRASB4 = 0
                ' The NRASB counters are reused with other meanings in each part. Here NRASB4 is
                ' inspectable, NRASB3 not inspectable, NRASB2 partially, and NRASB3a = -1 means
                ' plural wording. Sources with any other or empty value are not counted. If no
                ' source has 1, 2 or 3, no sentence is written.
                NRASB3 = 0
                NRASB2 = 0
                NRASB3a = 0
                'The following extra symbols (>1 asterix) only count for these totals NOT for individual text
                For j = 1 To giNrRecord1                                  'i
                    For k = 1 To giNrRecord2(j)                           'k
                        Select Case gsObjectInspecteerbaarheid(j, k)      'Q(i, k)
                            Case "1"                                      'inspecteerbaar
                                NRASB4 = NRASB4 + 1
                            Case "2"                                      'niet inspecteerbaar
                                NRASB3 = NRASB3 + 1
                            Case "3"                                      'partially
                                NRASB2 = NRASB2 + 1
                        End Select
                    Next k
                Next j
                'Note: if multiple sources are present (rest properties door omschrijving_inspecteerbaarheid).
                'Here we define the extra list of totals and assign an * to each of these results. This takes place
                'at the printing below.
                If NRASB4 + NRASB3 + NRASB2 > 1 Then NRASB3a = -1
                '
                'Aantal bronnen condition and inspecteerbaarheid
                If NRASB4 > 0 And NRASB3 = 0 And NRASB2 = 0 Then
                    'there was at least one case inspectall
                    If NRASB3a = -1 Then
                        'There are multiple sources and asterisk is ON.
                        OUTSTR("Alle bronnen waren inspecteerbaar.~", WAIT)
                    Else
                        'There are multiple sources and asterisk is OFF.
                        OUTSTR("De bron was inspecteerbaar.~", WAIT)
                    End If
                ElseIf NRASB3 > 0 And NRASB4 = 0 And NRASB2 = 0 Then
                    'Nothing of that property may be inspected all sources or the single source: not inspectable
                    If NRASB3a = -1 Then
                        'There are multiple sources and I want the asterisk ON.
                        OUTSTR("Geen van de bronnen was inspecteerbaar.~", WAIT)
                    Else
                        'Single source or asterisk is OFF: not inspectable
                        OUTSTR("De bron was niet inspecteerbaar.~", WAIT)
                    End If
                ElseIf NRASB2 > 0 And NRASB3 = 0 And NRASB4 = 0 Then
                    'The object contains partially inspectable buildingparts: all partially inspectable
                    If NRASB3a = -1 Then
                        'There are multiple sources and I want the asterisk ON.
                        OUTSTR("De bronnen waren slechts gedeeltelijk inspecteerbaar.~", WAIT)
                    Else
                        'Single source or asterisk is OFF: partially inspectable
                        OUTSTR("De bron was slechts gedeeltelijk inspecteerbaar.~", WAIT)
                    End If
                ElseIf NRASB3 > 0 Then
                    'so above += b + b = 0 inspectable status and at least one not inspectable
                    If NRASB3a = -1 Then
                        'multiple sources and I want the asterisk ON: not inspectable
                        OUTSTR("Een aantal bronnen was niet inspecteerbaar.~", WAIT)
                    Else
                        'Single source: not inspectable
                        OUTSTR("De bron was niet inspecteerbaar.~", WAIT)
                    End If
                ElseIf NRASB2 > 0 Then
                    ' Reached only for a mix of inspectable and partially inspectable sources; any
                    ' not inspectable source takes the branch above. Example: 3 inspectable and 1
                    ' partially gives "Een aantal bronnen was slechts gedeeltelijk
                    ' inspecteerbaar."
                    If NRASB3a = -1 Then
                        'multiple sources and I want the asterisk ON: slechts gedeeltelijk inspecteerbaar
                        OUTSTR("Een aantal bronnen was slechts gedeeltelijk inspecteerbaar.~", WAIT)
                    Else
                        'single source: slechts gedeeltelijk inspecteerbaar
                        OUTSTR("De bron was slechts gedeeltelijk inspecteerbaar.~", WAIT)
                    End If
                End If
            End If
            '
            'number of samples taken 25-3 v0.6
            'Take number of samples In assessment module
            '
            If AantalMonstersWeergeven <> "0" Then
                NRASB1 = 0
                For j = 1 To giNrRecord1                                  'i
                    For k = 1 To giNrRecord2(j)                           'k
                        If gsObjectMonstergeanalyseerd(j, k) <> "" Then
                            lsstring = Trim(gsObjectMonstergeanalyseerd(j, k))
                            ' The field is a ";"-separated list, and each element that is exactly
                            ' "J" in either case counts as one analysis. Only the whole string is
                            ' trimmed, so "J;n;j" gives 2 but "J; j" gives 1. An empty element
                            ' between two ";" is passed over, and a trailing ";" ends the loop.
                            Do
                                If InStr(lsstring, ";") > 0 Then
                                    'definitie
                                    ElementADB = Left(lsstring, InStr(lsstring, ";") - 1)
                                    lsstring = Mid(lsstring, InStr(lsstring, ";") + 1)
                                Else
                                    'einde van de string
                                    ElementADB = lsstring
                                    lsstring = ""
                                End If
                                '
                                If UCase(ElementADB) = "J" Then
                                    NRASB1 = NRASB1 + 1
                                End If
                                'split lsstring de enige juiste situatie
                                If lsstring = "" Then Exit Do
                            Loop
                        End If
                    Next
                Next
                'Write the output
                If NRASB1 = 0 Then
                    OUTSTR("Er zijn geen asbestanalyses uitgevoerd.~", WAIT)
                ElseIf NRASB1 = 1 Then
                    OUTSTR("Er is in totaal 1 asbestanalyse uitgevoerd.~", WAIT)
                Else
                    ' Str leaves a leading space for the sign of a positive number; Trim removes
                    ' it.
                    OUTSTR("Er zijn in totaal " & Trim(Str(NRASB1)) & " asbestanalyses uitgevoerd.~", WAIT)
                End If
            End If
            '
            'aangetroffen asbest conclusie
            '
            'moet wel wegschrijven
            If lsIsAsbestAangetroffen <> "0" Then
                NRASB0 = 0 : NRASB1 = 0
                ASBNAME = ""
                '
                'this is for all buildings only 25-3 v0.6
                '
                For j = 1 To giNrRecord1                                  'i
                    For k = 1 To giNrRecord2(j)                           'k
                        ' Every object whose value is not "2" counts as asbestos found, including
                        ' an empty value. Only "2" counts as no asbestos.
                        If gsObjectBevestigingVermoedenAsbest(j, k) <> "2" Then
                            NRASB1 = NRASB1 + 1
                            ' Names are joined with "@" first, so the last separator can become
                            ' TEKST(5) and the rest ", ". Example: "A@B@C" becomes "A, B " &
                            ' TEKST(5) & " C". An "@" inside a name is treated as a separator as
                            ' well.
                            If ASBNAME <> "" Then ASBNAME = ASBNAME & "@"
                            ASBNAME = ASBNAME & gsObjectNaam(j, k)
                        Else
                            NRASB0 = NRASB0 + 1
                        End If
                    Next
                Next
                If InStrRev(ASBNAME, "@") > 0 Then
                    ASBNAME = Left(ASBNAME, InStrRev(ASBNAME, "@") - 1) & " " & TEKST(5) & " " & Mid(ASBNAME, InStrRev(ASBNAME, "@") + 1)
                End If
                ASBNAME = Replace(ASBNAME, "@", ", ")
                If NRASB1 = 0 Then
                    OUTSTR(TEKST(325) & " ", WAIT)
                ElseIf NRASB1 = 1 Then
                    OUTSTR(TEKST(326) & " " & ASBNAME & ". ", WAIT)
                Else
                    OUTSTR(TEKST(327) & " " & ASBNAME & ". ", WAIT)
                End If
                ' The count of objects without asbestos is only added when asbestos was found.
                ' With none found, only TEKST(325) is written.
                If NRASB1 > 0 And NRASB0 = 1 Then
                    OUTSTR(TEKST(328) & " " & NRASB0 & " " & TEKST(329), WAIT)
                ElseIf NRASB1 > 0 And NRASB0 > 1 Then
                    OUTSTR(TEKST(328) & " " & NRASB0 & " " & TEKST(330), WAIT)
                End If
                ' Closes the asbestos sentences, which themselves end in ". " without "~".
                OUTSTR("~", WAIT)
            End If
            '
            'samenvatting risicoklasse
            '
            If lsSamenvattingRisicoklassen <> "0" Then
                ' The arrays are shared by the building summary and every room, so they are
                ' cleared before each summary.
                For k = 0 To 4
                    lsAsbestSamenvatting(k) = ""
                    lnAsbestSamenvatting(k) = 0
                Next
                '
                'Above represents the sum per risk class
                For j = 1 To giNrRecord1                     'i
                    For k = 1 To giNrRecord2(j)              'k
                        lsstring = gsRisicoklasse(j, k)
                        teller2 = 0
                        Do
                            teller2 = teller2 + 1
                            ' A risk class field may hold several classes separated by "#". They
                            ' are read by field number from 1, and the loop ends at the first
                            ' empty value, so an object is listed under each class it holds.
                            ElementADB = ALGEMEE1.gsRALVORIAGeneral.GetField(lsstring.Replace("#", "|"), CStr(teller2))
                            If ElementADB = "" Then
                                Exit Do
                            Else
                                Select Case ElementADB
                                    Case "1"
                                        ' Names are wrapped in "@" on both sides, so only a whole
                                        ' name matches, compared without case. "Dak" is not found
                                        ' inside "Dakgoot", but "dak" and "Dak" count once. The
                                        ' same name in two rooms, or twice in one field, is
                                        ' counted once per class.
                                        If ("@" & lsAsbestSamenvatting(1) & "@").ToLower.IndexOf("@" & gsObjectNaam(j, k).ToLower & "@") = -1 Then
                                            If lsAsbestSamenvatting(1) <> "" Then lsAsbestSamenvatting(1) = lsAsbestSamenvatting(1) & "@"
                                            lsAsbestSamenvatting(1) = lsAsbestSamenvatting(1) & gsObjectNaam(j, k)
                                            lnAsbestSamenvatting(1) = lnAsbestSamenvatting(1) + 1
                                        End If
                                    Case "2"
                                        If ("@" & lsAsbestSamenvatting(2) & "@").ToLower.IndexOf("@" & gsObjectNaam(j, k).ToLower & "@") = -1 Then
                                            If lsAsbestSamenvatting(2) <> "" Then lsAsbestSamenvatting(2) = lsAsbestSamenvatting(2) & "@"
                                            lsAsbestSamenvatting(2) = lsAsbestSamenvatting(2) & gsObjectNaam(j, k)
                                            lnAsbestSamenvatting(2) = lnAsbestSamenvatting(2) + 1
                                        End If
                                    ' Class 2A may be stored as "4", "2a" or "2A". All go to slot
                                    ' 4, which the sentence prints as "2A".
                                    Case "4", "2a", "2A"
                                        If ("@" & lsAsbestSamenvatting(4) & "@").ToLower.IndexOf("@" & gsObjectNaam(j, k).ToLower & "@") = -1 Then
                                            If lsAsbestSamenvatting(4) <> "" Then lsAsbestSamenvatting(4) = lsAsbestSamenvatting(4) & "@"
                                            lsAsbestSamenvatting(4) = lsAsbestSamenvatting(4) & gsObjectNaam(j, k)
                                            lnAsbestSamenvatting(4) = lnAsbestSamenvatting(4) + 1
                                        End If
                                    Case "3"
                                        If ("@" & lsAsbestSamenvatting(3) & "@").ToLower.IndexOf("@" & gsObjectNaam(j, k).ToLower & "@") = -1 Then
                                            If lsAsbestSamenvatting(3) <> "" Then lsAsbestSamenvatting(3) = lsAsbestSamenvatting(3) & "@"
                                            lsAsbestSamenvatting(3) = lsAsbestSamenvatting(3) & gsObjectNaam(j, k)
                                            lnAsbestSamenvatting(3) = lnAsbestSamenvatting(3) + 1
                                        End If
                                    Case Else
                                        If ("@" & lsAsbestSamenvatting(0) & "@").ToLower.IndexOf("@" & gsObjectNaam(j, k).ToLower & "@") = -1 Then
                                            If lsAsbestSamenvatting(0) <> "" Then lsAsbestSamenvatting(0) = lsAsbestSamenvatting(0) & "@"
                                            lsAsbestSamenvatting(0) = lsAsbestSamenvatting(0) & gsObjectNaam(j, k)
                                            lnAsbestSamenvatting(0) = lnAsbestSamenvatting(0) + 1
                                        End If
                                End Select
                            End If
                        Loop
                    Next
                Next
                '
                For k = 0 To 4
                    ' This must run before the class sentence is built below. Once each list has
                    ' had its own "@" turned into ", " and TEKST(5), the only "@" left in ASBNAME
                    ' are the separators between classes.
                    If InStrRev(lsAsbestSamenvatting(k), "@") > 0 Then
                        lsAsbestSamenvatting(k) = Left(lsAsbestSamenvatting(k), InStrRev(lsAsbestSamenvatting(k), "@") - 1) & " " & TEKST(5) & " " & Mid(lsAsbestSamenvatting(k), InStrRev(lsAsbestSamenvatting(k), "@") + 1)
                    End If
                    lsAsbestSamenvatting(k) = Replace(lsAsbestSamenvatting(k), "@", ", ")
                Next
                '
                'Searches for count > 0 and safes the risk text in ASBNAME
                ASBNAME = ""
                ' Classes are listed from 4 down, so 2A comes first, then 3, 2 and 1. Slot 0 goes
                ' last and adds only TEKST(331) after ". ", never its names. Example with classes
                ' 3 and 1 and one other object: "TEKST(332) 3 TEKST(4) A@TEKST(332) 1 TEKST(4) B.
                ' TEKST(331)". The "@" then becomes TEKST(5).
                For k = 4 To 0 Step -1
                    If lnAsbestSamenvatting(k) > 0 Then
                        If k = 0 Then
                            If ASBNAME <> "" Then
                                ASBNAME = ASBNAME & ". "
                                ASBNAME = ASBNAME & TEKST(331)
                            Else
                                'Will not appear in the output because something else always then happens
                                ASBNAME = "XXXXXX"
                            End If
                        Else
                            If ASBNAME <> "" Then ASBNAME = ASBNAME & "@"
                            If k = 4 Then
                                'when the risk class 4
                                ASBNAME = ASBNAME & TEKST(332) & " 2A " & TEKST(4) & " " & lsAsbestSamenvatting(k)
                            Else
                                ' k is 1, 2 or 3 here and is written as that digit.
                                ASBNAME = ASBNAME & TEKST(332) & " " & k & " " & TEKST(4) & " " & lsAsbestSamenvatting(k)
                            End If
                        End If
                    End If
                Next
                If InStrRev(ASBNAME, "@") > 0 Then
                    ASBNAME = Left(ASBNAME, InStrRev(ASBNAME, "@") - 1) & " " & TEKST(5) & " " & Mid(ASBNAME, InStrRev(ASBNAME, "@") + 1)
                End If
                ASBNAME = Replace(ASBNAME, "@", ", ")
                ' "XXXXXX" is only left when slot 0 was the only filled slot, and "" when no slot
                ' was filled, so no object had class 1, 2, 2A or 3.
                If ASBNAME = "XXXXXX" Or ASBNAME = "" Then
                    OUTSTR(TEKST(333), WAIT)
                Else
                    OUTSTR(TEKST(334) & " " & ASBNAME & ". ", WAIT)
                End If
                OUTSTR("~", WAIT)
            End If
            '
            If Weergeven <> "4" Then
                ' Slot 1 of STDCONC and CONCLOC belongs to the whole building, and room j uses j +
                ' 1. A negative STDCONC value skips the standard conclusion.
                If STDCONC(1) >= 0 Then
                    PRSTDCW(1)
                End If
            End If
            '
            If lsEnterNaConclusie = "0" Then
                ' With lsEnterNaConclusie "0", the building's own conclusion gets no closing "~".
                ' The room conclusions below always get one.
                If Trim(CONCLOC(1)) <> "" Then OUTSTR(CONCLOC(1), WAIT)
            Else
                If Trim(CONCLOC(1)) <> "" Then OUTSTR(CONCLOC(1) & "~", WAIT)
            End If
        End If
        '
        'conclusie gegevens per ruimte
        '*****************************
        '
        If Weergeven <> "3" And Weergeven <> "4" Then
            ' Rooms run from 1 to giNrRecord1, each with giNrRecord2(j) objects. The building
            ' totals above walk the same rows.
            For j = 1 To giNrRecord1
                If lsStreepOm <> "0" And lsStreepOm <> "1" Then
                    OPKKOPJE = "1"
                    OPMAAKKOPJESWW(OPKKOPJE, OPKAS, HSNUM, SCTNUM, SUBSCTNUM)
                    '
                    OPKKOPJE = "[FormatParagraph .KeepWithNext=1]"
                    LKE(OPKKOPJE)
                    ' The room name goes through VerwijderCodesUitvoerWord before it is written as
                    ' the heading text.
                    OPKKOPJE = VerwijderCodesUitvoerWord(gsRuimteNaam(j))
                    OUTSTR(OPKKOPJE, WAIT)
                    OPKKOPJE = "~"
                    OUTSTR(OPKKOPJE, WAIT)
                    OPKKOPJE = "[FormatParagraph .KeepWithNext=0]"
                    LKE(OPKKOPJE)
                    '
                    OPKKOPJE = "2"
                    OPMAAKKOPJESWW(OPKKOPJE, OPKAS, HSNUM, SCTNUM, SUBSCTNUM)
                End If
                '
                'Inspecteerbaarheid twice 25-3 v0.6
                '
                If InspecteerbaarheidWeergeven <> "0" Then
                    'Note: There is no checking on multiple asterisks, because
                    'otherwise nothing was filled in
                    NRASB4 = 0
                    NRASB3 = 0
                    NRASB2 = 0
                    NRASB3a = 0
                    'The following extra symbols (>1 asterix) only count for these totals NOT for individual text
                    For k = 1 To giNrRecord2(j)                       'i
                        Select Case gsObjectInspecteerbaarheid(j, k)          'Q(i, k)
                            Case "1"                                          'inspecteerbaar
                                NRASB4 = NRASB4 + 1
                            Case "2"                                          'niet inspecteerbaar
                                NRASB3 = NRASB3 + 1
                            Case "3"                                          'partially
                                NRASB2 = NRASB2 + 1
                        End Select
                    Next k
                    'Note: if multiple sources are present (rest properties door omschrijving_inspecteerbaarheid)
                    'Here we define the extra list of totals and assign an * to each of these results. This takes place
                    'at the printing below.
                    If NRASB4 + NRASB3 + NRASB2 > 1 Then NRASB3a = -1
                    '
                    'Aantal bronnen condition and inspecteerbaarheid
                    If NRASB4 > 0 And NRASB3 = 0 And NRASB2 = 0 Then
                        'there was at least one case inspectall
                        If NRASB3a = -1 Then
                            'multiple sources and asterisk is ON.
                            OUTSTR("Alle bronnen in deze ruimte waren inspecteerbaar.~", WAIT)
                        Else
                            'multiple sources and asterisk is OFF.
                            OUTSTR("De bron in deze ruimte was inspecteerbaar.~", WAIT)
                        End If
                    ElseIf NRASB3 > 0 And NRASB4 = 0 And NRASB2 = 0 Then
                        'There are multiple sources and I want the asterisk ON: niet inspecteerbaar
                        If NRASB3a = -1 Then
                            OUTSTR("Geen van de bronnen in deze ruimte was inspecteerbaar.~", WAIT)
                        Else
                            'There are multiple sources and I want the asterisk OFF: niet inspecteerbaar
                            OUTSTR("De bron in deze ruimte was niet inspecteerbaar.~", WAIT)
                        End If
                    ElseIf NRASB2 > 0 And NRASB3 = 0 And NRASB4 = 0 Then
                        'The object contains partfully inspectable buildingparts: all partially inspectable
                        If NRASB3a = -1 Then
                            'There are multiple sources and I want the asterisk ON.
                            OUTSTR("De bronnen in deze ruimte waren slechts gedeeltelijk inspecteerbaar.~", WAIT)
                        Else
                            'Single source or asterisk is OFF: partially inspectable
                            OUTSTR("De bron in deze ruimte was slechts gedeeltelijk inspecteerbaar.~", WAIT)
                        End If
                    ElseIf NRASB3 > 0 Then
                        'so above += b + b = 0 inspectable status and at least one not inspectable
                        If NRASB3a = -1 Then
                            'multiple sources and I want the asterisk ON: not inspectable
                            OUTSTR("Een of meer bronnen in deze ruimte waren niet inspecteerbaar.~", WAIT)
                        Else
                            'Single source: not inspectable
                            OUTSTR("De bron in deze ruimte was niet inspecteerbaar.~", WAIT)
                        End If
                    ElseIf NRASB2 > 0 Then
                        ' Reached only for a mix of inspectable and partially inspectable sources
                        ' in this room; a not inspectable one takes the branch above.
                        If NRASB3a = -1 Then
                            'multiple sources and I want the asterisk ON: slechts gedeeltelijk inspecteerbaar
                            OUTSTR("Een of meer bronnen in deze ruimte waren slechts gedeeltelijk inspecteerbaar.~", WAIT)
                        Else
                            'single source: slechts gedeeltelijk inspecteerbaar
                            OUTSTR("De bron in deze ruimte was slechts gedeeltelijk inspecteerbaar.~", WAIT)
                        End If
                    End If
                End If
                '
                'number of samples taken 25-3 v0.6
                'Take number of samples In assessment module
                '
                If AantalMonstersWeergeven <> "0" Then
                    NRASB1 = 0
                    For k = 1 To giNrRecord2(j)                       'i
                        If gsObjectMonstergeanalyseerd(j, k) <> "" Then
                            ' Same ";"-list rule as the building total: only elements exactly "J"
                            ' or "j" count.
                            lsstring = Trim(gsObjectMonstergeanalyseerd(j, k))
                            Do
                                If InStr(lsstring, ";") > 0 Then
                                    'definitie
                                    ElementADB = Left(lsstring, InStr(lsstring, ";") - 1)
                                    lsstring = Mid(lsstring, InStr(lsstring, ";") + 1)
                                Else
                                    'einde van de string
                                    ElementADB = lsstring
                                    lsstring = ""
                                End If
                                '
                                If UCase(ElementADB) = "J" Then
                                    NRASB1 = NRASB1 + 1
                                End If
                                'split lsstring
                                If lsstring = "" Then Exit Do
                            Loop
                        End If
                    Next
                    'Write output
                    If NRASB1 = 0 Then
                        OUTSTR("Er zijn geen asbestanalyses uitgevoerd voor deze ruimte.~", WAIT)
                    ElseIf NRASB1 = 1 Then
                        OUTSTR("Er is 1 asbestanalyse uitgevoerd voor deze ruimte.~", WAIT)
                    Else
                        OUTSTR("Er zijn " & Trim(Str(NRASB1)) & " asbestanalyses uitgevoerd voor deze ruimte.~", WAIT)
                    End If
                End If
                '
                'asbest aangetroffen 25-3 v0.6
                '
                If lsIsAsbestAangetroffen <> "0" Then
                    ' Same rule as the building total: any value other than "2" counts as asbestos
                    ' found in this room.
                    NRASB0 = 0 : NRASB1 = 0
                    ASBNAME = ""
                    '
                    For k = 1 To giNrRecord2(j)                       'i
                        If gsObjectBevestigingVermoedenAsbest(j, k) <> "2" Then
                            NRASB1 = NRASB1 + 1
                            If ASBNAME <> "" Then ASBNAME = ASBNAME & "@"
                            ASBNAME = ASBNAME & gsObjectNaam(j, k)
                        Else
                            NRASB0 = NRASB0 + 1
                        End If
                    Next
                    If InStrRev(ASBNAME, "@") > 0 Then
                        ASBNAME = Left(ASBNAME, InStrRev(ASBNAME, "@") - 1) & " " & TEKST(5) & " " & Mid(ASBNAME, InStrRev(ASBNAME, "@") + 1)
                    End If
                    ASBNAME = Replace(ASBNAME, "@", ", ")
                    If NRASB1 = 0 Then
                        OUTSTR(TEKST(325) & " ", WAIT)
                    ElseIf NRASB1 = 1 Then
                        OUTSTR(TEKST(326) & " " & ASBNAME & ". ", WAIT)
                    Else
                        OUTSTR(TEKST(327) & " " & ASBNAME & ". ", WAIT)
                    End If
                    If NRASB1 > 0 And NRASB0 = 1 Then
                        OUTSTR(TEKST(328) & " " & NRASB0 & " " & TEKST(329), WAIT)
                    ElseIf NRASB1 > 0 And NRASB0 > 1 Then
                        OUTSTR(TEKST(328) & " " & NRASB0 & " " & TEKST(330), WAIT)
                    End If
                    OUTSTR("~", WAIT)
                End If
                '
                'samenvatting risicoklasse
                '
                If lsSamenvattingRisicoklassen <> "0" Then
                    For k = 0 To 4
                        lsAsbestSamenvatting(k) = ""
                        lnAsbestSamenvatting(k) = 0
                    Next
                    '
                    'Hierboven zijn de samenvatting per risicoklasse
                    '
                    For k = 1 To giNrRecord2(j)                 'i
                        ' As in the building summary, the field may hold several classes separated
                        ' by "#", and "4", "2a" and "2A" all land in slot 4. An empty field lands in
                        ' slot 0, and duplicate names are not checked here.
                        lsstring = gsRisicoklasse(j, k)
                        teller2 = 0
                        Do
                            teller2 = teller2 + 1
                            ElementADB = ALGEMEE1.gsRALVORIAGeneral.GetField(lsstring.Replace("#", "|"), CStr(teller2))
                            If ElementADB = "" And teller2 > 1 Then Exit Do
                        Select Case ElementADB          'J(i, k)
                            Case "1"
                                If lsAsbestSamenvatting(1) <> "" Then lsAsbestSamenvatting(1) = lsAsbestSamenvatting(1) & "@"
                                lsAsbestSamenvatting(1) = lsAsbestSamenvatting(1) & gsObjectNaam(j, k)
                                lnAsbestSamenvatting(1) = lnAsbestSamenvatting(1) + 1
                            Case "2"
                                If lsAsbestSamenvatting(2) <> "" Then lsAsbestSamenvatting(2) = lsAsbestSamenvatting(2) & "@"
                                lsAsbestSamenvatting(2) = lsAsbestSamenvatting(2) & gsObjectNaam(j, k)
                                lnAsbestSamenvatting(2) = lnAsbestSamenvatting(2) + 1
                            Case "4", "2a", "2A"
                                If lsAsbestSamenvatting(4) <> "" Then lsAsbestSamenvatting(4) = lsAsbestSamenvatting(4) & "@"
                                lsAsbestSamenvatting(4) = lsAsbestSamenvatting(4) & gsObjectNaam(j, k)
                                lnAsbestSamenvatting(4) = lnAsbestSamenvatting(4) + 1
                            Case "3"
                                If lsAsbestSamenvatting(3) <> "" Then lsAsbestSamenvatting(3) = lsAsbestSamenvatting(3) & "@"
                                lsAsbestSamenvatting(3) = lsAsbestSamenvatting(3) & gsObjectNaam(j, k)
                                lnAsbestSamenvatting(3) = lnAsbestSamenvatting(3) + 1
                            Case Else
                                If lsAsbestSamenvatting(0) <> "" Then lsAsbestSamenvatting(0) = lsAsbestSamenvatting(0) & "@"
                                lsAsbestSamenvatting(0) = lsAsbestSamenvatting(0) & gsObjectNaam(j, k)
                                lnAsbestSamenvatting(0) = lnAsbestSamenvatting(0) + 1
                        End Select
                        Loop
                    Next
                    For k = 0 To 4
                        If InStrRev(lsAsbestSamenvatting(k), "@") > 0 Then
                            lsAsbestSamenvatting(k) = Left(lsAsbestSamenvatting(k), InStrRev(lsAsbestSamenvatting(k), "@") - 1) & " " & TEKST(5) & " " & Mid(lsAsbestSamenvatting(k), InStrRev(lsAsbestSamenvatting(k), "@") + 1)
                        End If
                        lsAsbestSamenvatting(k) = Replace(lsAsbestSamenvatting(k), "@", ", ")
                    Next
                    '
                    ASBNAME = ""
                    For k = 4 To 0 Step -1
                        If lnAsbestSamenvatting(k) > 0 Then
                            If k = 0 Then
                                If ASBNAME <> "" Then
                                    ASBNAME = ASBNAME & ". "
                                    ASBNAME = ASBNAME & TEKST(331)
                                Else
                                    ASBNAME = "XXXXXX"
                                End If
                            Else
                                If ASBNAME <> "" Then ASBNAME = ASBNAME & "@"
                                If k = 4 Then
                                    'when the risk class 4
                                    ASBNAME = ASBNAME & TEKST(332) & " 2A " & TEKST(4) & " " & lsAsbestSamenvatting(k)
                                Else
                                    ASBNAME = ASBNAME & TEKST(332) & " " & k & " " & TEKST(4) & " " & lsAsbestSamenvatting(k)
                                End If
                            End If
                        End If
                    Next
                    If InStrRev(ASBNAME, "@") > 0 Then
                        ASBNAME = Left(ASBNAME, InStrRev(ASBNAME, "@") - 1) & " " & TEKST(5) & " " & Mid(ASBNAME, InStrRev(ASBNAME, "@") + 1)
                    End If
                    ASBNAME = Replace(ASBNAME, "@", ", ")
                    If ASBNAME = "XXXXXX" Or ASBNAME = "" Then
                        OUTSTR(TEKST(333), WAIT)
                    Else
                        OUTSTR(TEKST(334) & " " & ASBNAME & ". ", WAIT)
                    End If
                    OUTSTR("~", WAIT)
                End If
                '
                'end of the loop
                '
                If STDCONC(j + 1) >= 0 Then
                    ' Room j's standard and own conclusion sit at index j + 1, after the
                    ' building's slot 1.
                    PRSTDCW(j + 1)
                End If
                If Trim(CONCLOC(j + 1)) <> "" Then OUTSTR(CONCLOC(j + 1) & "~", WAIT)
            Next
        End If
        '
        'end of process, as script is sometimes slow will take the time with it
        '
        If giTusOpslaan(2) = 1 Or giNrRecord1 > 100 Then LKE("[FileSave]")
        '
    End Sub

End Module
