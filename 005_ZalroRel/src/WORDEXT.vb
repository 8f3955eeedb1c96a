' Writes passages of an asbestos report into the Word document: a summary of the objects found, a
' list of objects that could not be inspected or are suspected, and a list of follow-up actions.
' All three read the shared per-room object arrays, indexed (room m, object n), where
' giNrRecord2(m) gives the number of objects in room m. Formatting is sent as bracketed Word
' commands through LKE and text through OUTSTR, with "~" as the delimiter after each paragraph, so
' the order of these calls sets the layout. Two routines track repeat blocks for attachments with
' several PDFs: one adds extra progress-bar steps, the other steps through the PDF list at each
' block end. ContactToText turns a contact field into a salutation or plain text.
Imports ZalroRel.WORD0

Module WORDEXT

    Dim IERR As Integer


    '************************************************************************************
    Sub AangAsbSamTekstueel(ByRef Inleiding As String, ByRef lsColVoor As String, ByRef lsColNa As String, ByRef VanLooper As Short, ByRef TotLooper As Short, ByRef lsGeenBevestiging As String, _
                           ByRef lsLayout As String, _
                           ByRef lsBronnummerTonen As String, ByRef lsVerdelenOverKolommen As String, ByRef lsWatTePlaatsen As String, _
                           ByRef OPMAAK As String, ByRef HSNUM As Integer, ByRef SCTNUM As Integer, ByRef SUBSCTNUM As Integer, _
                           ByRef lsInfo As String, _
                           ByRef RUBRIEK() As String)
        'AANTREFFING asbest samenvattend tekstueel

        Dim j, k, l, m, n As Short
        ' Prints the matching objects as a bulleted list. In layouts "3" and "4" they are grouped
        ' under a heading per room and may be split over two table columns; any other layout gives
        ' one flat list. lsWatTePlaatsen "1" selects objects whose
        ' gsObjectBevestigingVermoedenAsbest is "2", and any other value selects the rest. A first
        ' pass only counts, and a second pass writes.
        Dim p, lsMonsternamen, lsOmschrijving, yMonsterNamen As String
        Dim i, s As Short
        lsMonsternamen = ""
        Dim lsType As String
        Dim lsMeerdereOnderdelen2 As Boolean
        Dim ligInTekst As Short

        Dim lsTotAantalPunten1 As Short
        Dim lsbladTeller, lsHoofdTeller As Short

        ' When this is "1", the sample type from WORD2 is also passed to MaakOpObjectMonsterNamen;
        ' otherwise an empty type is passed.
        Dim lsMonsterNamenInTekstTonen As String = RUBRIEK(15)

        ' First pass. j counts matching objects over all rooms. lsbladTeller counts rooms with at
        ' least one match. lsHoofdTeller counts one per such room (its heading) plus one per
        ' matching object, so it is the number of output lines used for the column split.
        j = 0
        lsHoofdTeller = 0
        lsbladTeller = 0

        For m = VanLooper To TotLooper

            ligInTekst = 0

            For n = 1 To giNrRecord2(m)
                k = 0

                If lsWatTePlaatsen = "1" Then
                    ' k = -1 marks an object as selected. The same test is repeated in every later
                    ' loop, so a change to the selection rule must be made in all of them.
                    If gsObjectBevestigingVermoedenAsbest(m, n) = "2" Then k = -1
                Else
                    If gsObjectBevestigingVermoedenAsbest(m, n) <> "2" Then k = -1
                End If
                If k = -1 Then
                    If ligInTekst = 0 Then
                        ' ligInTekst makes the room heading count only once, at the room's first
                        ' matching object.
                        lsHoofdTeller = lsHoofdTeller + 1
                        lsbladTeller = lsbladTeller + 1
                        ligInTekst = 1
                    End If
                    lsHoofdTeller = lsHoofdTeller + 1
                    j = j + 1
                End If
            Next n

        Next m

        ' j is forced to at least 1. When nothing matches, no item is written and "Geen." is
        ' printed instead.
        If j = 0 Then j = 1

        'Inleiding
        If Trim(Inleiding) <> "" Then
            ' KeepWithNext keeps the introduction on the same page as the first item; it is
            ' switched off again right after.
            LKE("[FormatParagraph .KeepWithNext=1]")
            OUTSTR(Inleiding, WAIT)
            OUTSTR("~", WAIT)
            LKE("[FormatParagraph .KeepWithNext=0]")
        End If

        Dim n1 As Short
        ' Layouts "3" and "4" write a heading per room followed by that room's items. The spacing
        ' before and after comes from lsColVoor and lsColNa in points.
        If lsLayout = "3" Or lsLayout = "4" Then
            LKE("[FormatParagraph .Before=""" & lsColVoor & " pt"", .After=""" & lsColNa & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]") ' 5-5-2011

            ' n1 is the number of columns. It becomes 2 only with more than one matching object,
            ' the split option "1" and more than one room with matches, e.g. j=5 over two rooms. A
            ' single room always stays in one column.
            n1 = 1
            'bij meer lijnen verdelen over 2 kolommen, anders 1 kolom
            If j > 1 And lsVerdelenOverKolommen = "1" And lsbladTeller > 1 Then
                n1 = 2
                ' A one-row table with n1 cells serves as the two columns; DoTab later moves the
                ' cursor to the second cell.
                LKE("[TableInsertTable .NumColumns=" & Str(n1) & ", .NumRows=1]") '3-3-2011 16-1-2013
            End If

            lsMeerdereOnderdelen2 = False
            Dim liTeller1 As Short = 0
            For m = VanLooper To TotLooper

                ' l is this room's number of matching objects. Rooms with none get no heading at
                ' all, and l is also used to spot the room's last item.
                l = 0
                If lsWatTePlaatsen = "1" Then
                    For n = 1 To giNrRecord2(m)
                        If gsObjectBevestigingVermoedenAsbest(m, n) = "2" Then l = l + 1
                    Next n
                Else
                    For n = 1 To giNrRecord2(m)
                        If gsObjectBevestigingVermoedenAsbest(m, n) <> "2" Then l = l + 1
                    Next n
                End If


                If l > 0 Then

                    LKE("[LeftPara]") ' 5-5-2011

                    ' The heading counts toward both running counters, just as it did toward
                    ' lsHoofdTeller in the first pass, so the counters can be compared with it.
                    lsTotAantalPunten1 = lsTotAantalPunten1 + 1
                    liTeller1 = liTeller1 + 1
                    p = gsRuimteNaam(m)

                    LKE("[FormatParagraph .KeepWithNext=1]")

                    ' An empty OPMAAK falls back to "5". Because OPMAAK is ByRef, the caller's
                    ' variable is changed as well.
                    If OPMAAK = "" Then OPMAAK = "5"
                    ' The parentheses around OPMAAK pass a temporary copy, so OPMAAKKOPJESWW
                    ' cannot change it. The "1" call before the room name and the "0" call after
                    ' it bracket the heading text.
                    OPMAAKKOPJESWW("1", (OPMAAK), HSNUM, SCTNUM, SUBSCTNUM)
                    OUTSTR(p, WAIT)
                    Call OPMAAKKOPJESWW("0", (OPMAAK), HSNUM, SCTNUM, SUBSCTNUM)

                    LKE("[FormatParagraph .KeepWithNext=0]")

                    LKE("[InsertPara]")
                    i = 0

                    ' Layout "4" indents the items 0.5 cm with no spacing and a custom Wingdings
                    ' bullet; other layouts use the default bullet.
                    If lsLayout = "4" Then
                        LKE("[FormatParagraph .LeftIndent=""0.5 cm""]") ' tekstjeinspringen
                        LKE("[FormatParagraph .Before=""0 pt"", .After=""0 pt"", .LineSpacingRule = 0, .LineSpacing = """"]") ' 5-5-2011
                        LKE("[FormatBullet .Points = ""14"", .Color = 0, .Alignment = 0, .Indent = ""1 cm"", .Space = ""0 cm"", .Hang = 1, .CharNum = ""252"", .Font = ""Wingdings""]")


                    Else
                        LKE("[FormatBulletDefault]")
                    End If
                    For n = 1 To giNrRecord2(m)
                        k = 0

                        If lsWatTePlaatsen = "1" Then

                            If gsObjectBevestigingVermoedenAsbest(m, n) = "2" Then k = -1

                        Else
                            If gsObjectBevestigingVermoedenAsbest(m, n) <> "2" Then k = -1
                        End If
                        If k = -1 Then

                            i = i + 1
                            lsTotAantalPunten1 = lsTotAantalPunten1 + 1
                            liTeller1 = liTeller1 + 1

                            p = ""
                            p = p & gsObjectNaam(m, n)

                            ' Any value other than "0" appends the source number after the object
                            ' name.
                            If lsBronnummerTonen <> "0" Then
                                p = p & " " & gsObjectBronnummer(m, n)
                            End If
                            ' lsInfo "2" adds the description and no samples or risk class. lsInfo
                            ' "3" gives only name and source number. Any other value adds sample
                            ' names and the risk class.
                            If lsInfo = "2" Then
                                ' The description is only added when it differs from the name,
                                ' compared trimmed and case-insensitively, so a description that
                                ' repeats the name is not printed twice.
                                If Trim$(LCase$(gsObjectOmschrijving(m, n))) <> Trim$(LCase(gsObjectNaam(m, n))) Then
                                    lsOmschrijving = gsObjectOmschrijving(m, n)
                                    If lsOmschrijving <> "" Then
                                        ' One trailing period is dropped and the first letter
                                        ' lowercased, e.g. name "Plaat" with description
                                        ' "Golfplaat dak." gives "Plaat: golfplaat dak".
                                        If Right$(lsOmschrijving, 1) = "." Then lsOmschrijving = Left$(lsOmschrijving, Len(lsOmschrijving) - 1)

                                        lsOmschrijving = LCase(Left$(lsOmschrijving, 1)) & Mid$(lsOmschrijving, 2)

                                        p = p & ": " & lsOmschrijving

                                    End If
                                End If
                            Else
                                If lsInfo = "3" Then
                                    ' Jumps past the sample and risk text, straight to the
                                    ' punctuation.
                                    GoTo naar1
                                End If

                                ' GetMonsterNamen14Record gives the object's sample record; the
                                ' type derived from it is passed on only when sample names are to
                                ' be shown in the text.
                                lsType = WORD2.GetMonsterTypen14Record(WORD2.GetMonsterNamen14Record(m, n, lsMonsternamen, True, ""))

                                If lsMonsterNamenInTekstTonen = "1" Then
                                    ' 3-9-2009
                                    yMonsterNamen = WORD1.MaakOpObjectMonsterNamen(WORD2.GetMonsterNamen14Record(m, n, lsMonsternamen, True, ""), lsMonsterNamenInTekstTonen, lsType)
                                Else
                                    yMonsterNamen = WORD1.MaakOpObjectMonsterNamen(WORD2.GetMonsterNamen14Record(m, n, lsMonsternamen, True, ""), lsMonsterNamenInTekstTonen, "")
                                End If

                                If yMonsterNamen <> "" Then p = p & " (" & yMonsterNamen & ")"
                                ' An empty or "0" risk class prints "n.b.". Stored class "4" is
                                ' printed as "2A" and preceded by a semicolon; any other value is
                                ' printed with a comma.
                                If Trim(gsRisicoklasse(m, n)) = "" Or Trim(gsRisicoklasse(m, n)) = "0" Then
                                    p = p & ", risicoklasse n.b."
                                Else
                                    If gsRisicoklasse(m, n) = "4" Then
                                        p = p & "; risicoklasse 2A" '14 juni 2018
                                    Else
                                        p = p & ", risicoklasse " & gsRisicoklasse(m, n)
                                    End If
                                End If
                            End If

naar1:
                            ' In two-column mode the column switch is flagged once the line
                            ' counter reaches half of lsHoofdTeller. The division is by a Double,
                            ' so with lsHoofdTeller 7 the threshold is 3.5 and the 4th line
                            ' triggers it. Example: two rooms of 3 items give lsHoofdTeller 8;
                            ' room 1 reaches 4 at its third item, and room 2 follows in the second
                            ' column.
                            If n1 > 1 Then
                                If lsTotAantalPunten1 >= lsHoofdTeller / 2# Then
                                    lsMeerdereOnderdelen2 = True
                                End If
                            End If
                            ' The room's last item ends with "."; every other item ends with ";"
                            ' and the delimiter.
                            If i = l Then
                                p = p & "."
                                If lsMeerdereOnderdelen2 = False Then
                                    ' When a column switch is pending, no delimiter follows the
                                    ' last item, because DoTab follows. The last item of the whole
                                    ' table in two-column mode also gets none.
                                    If n1 > 1 And liTeller1 >= lsHoofdTeller Then ' snelle test
                                        p = p ' geen delimiter toevoegen
                                    Else
                                        p = p & "~"
                                    End If
                                End If
                            Else
                                p = p & ";"
                                p = p & "~"
                            End If

                            OUTSTR(p, WAIT)

                        End If
                    Next n
                    If i = 0 Then
                        p = "Geen.~"
                        OUTSTR(p, WAIT)
                    End If

                    'naar volgende kolom indien helft bereikt
                    If lsMeerdereOnderdelen2 = True Then
                        ' The switch happens only after the whole room is written, so a room is
                        ' never split over the columns.
                        Call DoTab()
                        ' The large negative value keeps the counter below the half-way mark from
                        ' now on, so the switch to the second column happens at most once.
                        lsTotAantalPunten1 = -9999
                        lsMeerdereOnderdelen2 = False
                    Else
                        ' After the very last item in two-column mode the bullet command is not
                        ' sent; otherwise FormatBulletDefault is sent to close the room's list.
                        If n1 > 1 And liTeller1 >= lsHoofdTeller Then
                        Else
                            LKE("[FormatBulletDefault]")
                        End If
                    End If

                    If lsLayout = "4" Or lsLayout = "3" Then
                        ' Indent and spacing are reset for the next room's heading, except after
                        ' the final item of a two-column table.
                        If n1 > 1 And liTeller1 >= lsHoofdTeller Then
                        Else
                            LKE("[FormatParagraph .LeftIndent=""0 cm""]") ' 5-5-2011

                            LKE("[FormatParagraph .Before=""" & lsColVoor & " pt"", .After=""" & lsColNa & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]") ' 5-5-2011
                        End If
                    End If
                End If

            Next m



            ' After a two-column table, LineDown moves the cursor below the table, with the pauses
            ' from the PAUSES table around it, before the style goes back to Normal.
            If n1 > 1 Then
                PAUSE(PAUSES(33))
                LKE("[LineDown 1]")
                PAUSE(PAUSES(34))

                LKE("[Style ""Normal""]")
            End If

        Else

            ' Flat layout: one bulleted list over all rooms with no room headings. s numbers the
            ' written items so that the last one (s = j) gets the period.
            LKE("[FormatParagraph .Before=""" & lsColVoor & " pt"", .After=""" & lsColNa & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]") ' 5-5-2011

            s = 0

            LKE("[FormatBulletDefault]")

            For m = VanLooper To TotLooper
                For n = 1 To giNrRecord2(m)
                    k = 0

                    If lsWatTePlaatsen = "1" Then
                        If gsObjectBevestigingVermoedenAsbest(m, n) = "2" Then k = -1
                    Else
                        If gsObjectBevestigingVermoedenAsbest(m, n) <> "2" Then k = -1
                    End If
                    If k = -1 Then
                        s = s + 1
                        p = ""

                        ' lsInfo "4" writes "bron <number>: " (when source numbers are shown), the
                        ' name in lowercase and the lowercased confirmation text. It then still
                        ' falls through to the sample and risk text below, because only "2" and
                        ' "3" skip that part.
                        If lsInfo = "4" Then '060824 aangepast; info4 kwam niet in de asbestsamenvatting rapporten
                            If lsBronnummerTonen <> "0" Then
                                p = "bron " & gsObjectBronnummer(m, n) & ": "

                            End If
                            p = p & LCase(gsObjectNaam(m, n))
                            If gsObjectBevestiging(m, n) <> "" Then
                                p = p & ", " & LCase(gsObjectBevestiging(m, n))
                            End If

                            ' bevestiging
                        Else
                            p = p & gsObjectNaam(m, n)
                            If lsBronnummerTonen <> "0" Then
                                p = p & " " & gsObjectBronnummer(m, n)
                            End If

                        End If


                        ' Unlike the layout branch, the description is added here even when it
                        ' equals the object name.
                        If lsInfo = "2" Then
                            lsOmschrijving = gsObjectOmschrijving(m, n)
                            If lsOmschrijving <> "" Then

                                If Right$(lsOmschrijving, 1) = "." Then lsOmschrijving = Left$(lsOmschrijving, Len(lsOmschrijving) - 1)

                                lsOmschrijving = LCase(Left$(lsOmschrijving, 1)) & Mid$(lsOmschrijving, 2)

                                p = p & ": " & lsOmschrijving

                            End If
                        Else
                            If lsInfo = "3" Then

                                GoTo naar2
                            End If

                            lsType = WORD2.GetMonsterTypen14Record(WORD2.GetMonsterNamen14Record(m, n, lsMonsternamen, True, ""))

                            ' voorkom teveel types tonen
                            If lsMonsterNamenInTekstTonen = "1" Then
                                ' 3-9-2009
                                yMonsterNamen = WORD1.MaakOpObjectMonsterNamen(WORD2.GetMonsterNamen14Record(m, n, lsMonsternamen, True, ""), lsMonsterNamenInTekstTonen, lsType)
                            Else
                                yMonsterNamen = WORD1.MaakOpObjectMonsterNamen(WORD2.GetMonsterNamen14Record(m, n, lsMonsternamen, True, ""), lsMonsterNamenInTekstTonen, "")
                            End If

                            If yMonsterNamen <> "" Then

                                p = p & " (" & yMonsterNamen & ")"
                            End If

                            ' RisicoklasseBepaalHoogste is used only to decide between "n.b." and
                            ' a real class; the text printed is built from the raw stored value.
                            Dim lsRisico As String = Trim(gsRisicoklasse(m, n))
                            If lsRisico <> "" Then lsRisico = WORD1.RisicoklasseBepaalHoogste(lsRisico)

                            If lsRisico = "" Or lsRisico = "0" Then 'zonder geldige record

                                p = p & "; risicoklasse n.b."
                            Else
                                ' Stored class "4" is printed as "2A" here too.
                                Dim yTemp As String = gsRisicoklasse(m, n)
                                If yTemp = "4" Then yTemp = "2A"

                                ' A value with "#" holds several classes. Each class is paired
                                ' with the removal method at the same position, e.g. classes "1#2"
                                ' with methods "A#B" give "1@A|2@B|". The loop stops at the first
                                ' empty class field.
                                If yTemp.IndexOf("#") > -1 Then
                                    Dim yMethode As String = gsObjectVerwijderingsmethode(m, n)
                                    Dim x3 As Integer = 0
                                    Dim yOutput As String = ""
                                    Do
                                        x3 = x3 + 1
                                        Dim yTemp3 As String = ALGEMEE1.gsRALVORIAGeneral.GetField(yTemp.Replace("#", "|"), x3)
                                        If yTemp3 = "" Then
                                            Exit Do
                                        End If
                                        Dim yTemp4 As String = ALGEMEE1.gsRALVORIAGeneral.GetField(yMethode.Replace("#", "|"), x3)
                                        yOutput &= yTemp3 & "@" & yTemp4 & "|"
                                    Loop
                                    If yOutput <> "" Then yTemp = yOutput
                                End If
                                ' RUBRIEK(16) and translated text 1535 go to
                                ' RisicoklasseOmzettenTekstueel together with the class string,
                                ' which turns it into the printed risk class phrase.
                                p = p & "; risicoklasse " & WORD1.RisicoklasseOmzettenTekstueel(yTemp, RUBRIEK(16), VERTAAL.TEKST(1535))

                            End If

                        End If

naar2:
                        ' Since s counts items in the same order as j did, exactly the last
                        ' selected object gets the period.
                        If s = j Then
                            p = p & "."
                        Else
                            p = p & ";"
                        End If

                        p = p & "~"
                        OUTSTR(p, WAIT)
                    End If
                Next n
            Next m
            ' No selected object at all gives a single "Geen." line.
            If s = 0 Then
                p = "Geen.~"
                OUTSTR(p, WAIT)
            End If
            LKE("[FormatBulletDefault]")

        End If

        ' Every path ends in the Normal style so that the text that follows is unaffected by the
        ' list formatting.
        LKE("[Style ""Normal""]")


    End Sub
    ''' <summary>
    ''' Lists, as one bulleted list over all rooms, each object that is not marked inspectable ("1")
    ''' or that is marked suspected of asbestos ("1"). Each item is the object name with its source
    ''' number and/or sample names in brackets; the items are separated by ";" and the last one ends
    ''' with ".".
    ''' </summary>
    Sub NietInspObjectenTekstueel(ByRef Inleiding As String, ByRef lsColVoor As String, ByRef lsColNa As String, ByRef VanLooper As Short, ByRef TotLooper As Short, ByRef lsGeenBevestiging As String, ByRef lsBronnummerTonen As String)

        Dim j, k, l As Short
        Dim p, lsMonsternamen, yMonsterNamen As String
        Dim i As Short



        ' Niet onderzochte of niet-asbesthoudende objecten (summier tekstueel)


        lsMonsternamen = ""

        Dim lsAantalPunten6 As Short


        'CALCULEREN AANTAL

        j = 0

        For k = VanLooper To TotLooper



            For l = 1 To giNrRecord2(k)
                ' The counting pass uses the same condition as the writing loop below, so
                ' lsAantalPunten6 equals the number of items written and marks the last one.
                If gsObjectInspecteerbaarheid(k, l) <> "1" Or gsObjectVermoedenAsbest(k, l) = "1" Then
                    j = j + 1
                End If

            Next l
        Next k


        ' Forced to 1 so the comparison below is well defined; with no matching objects, "Geen."
        ' is written instead.
        If j = 0 Then
            j = 1
        End If

        lsAantalPunten6 = j


        'Inleiding
        If Trim(Inleiding) <> "" Then
            LKE("[FormatParagraph .KeepWithNext=1]")
            OUTSTR(Inleiding, WAIT)
            OUTSTR("~", WAIT)
            LKE("[FormatParagraph .KeepWithNext=0]")
        End If

        LKE("[FormatParagraph .Before=""" & lsColVoor & " pt"", .After=""" & lsColNa & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]") ' 5-5-2011

        i = 0
        LKE("[FormatBulletDefault]")
        For k = VanLooper To TotLooper

            For l = 1 To giNrRecord2(k)

                If gsObjectInspecteerbaarheid(k, l) <> "1" Or gsObjectVermoedenAsbest(k, l) = "1" Then
                    i = i + 1
                    p = ""
                    p = p & gsObjectNaam(k, l)

                    ' Here only "1" shows the source number, while the summary routine shows it
                    ' for any value other than "0". With samples the item looks like "name (bron
                    ' monster(s): names) ", otherwise "name (bron) ".
                    If lsBronnummerTonen = "1" Then
                        Dim res = WORD2.GetMonsterNamen14Record(k, l, lsMonsternamen, True, "")
                        yMonsterNamen = WORD1.MaakOpObjectMonsterNamen(res, "", "")
                        If yMonsterNamen <> "" Then
                            ' The bracket text ends with a space, so the ";" or "." that follows
                            ' comes after that space.
                            p = p & " (" & gsObjectBronnummer(k, l) & " monster(s): " & yMonsterNamen & ") "
                        Else
                            p = p & " (" & gsObjectBronnummer(k, l) & ") "
                        End If
                    Else
                        Dim res = WORD2.GetMonsterNamen14Record(k, l, lsMonsternamen, True, "")
                        yMonsterNamen = WORD1.MaakOpObjectMonsterNamen(res, "", "")
                        If yMonsterNamen <> "" Then
                            p = p & " (" & yMonsterNamen & ") "
                        End If
                    End If


                    ' The last item (i equal to the count) ends with "."; all others end with ";".
                    If i = lsAantalPunten6 Then
                        p = p & "."
                    Else
                        p = p & ";"
                    End If
                    p = p & "~"


                    OUTSTR(p, WAIT)
                End If


            Next l

        Next k
        ' i stays 0 only when no object met the condition, and then "Geen." replaces the list.
        If i = 0 Then
            p = "Geen.~"
            OUTSTR(p, WAIT)
        End If


        LKE("[FormatBulletDefault]")

        LKE("[Style ""Normal""]") '19-12-2010

    End Sub

    '********************************************************************************
    Sub RepeatCalculeerRegelsExtraVoortgang(ByRef lsRubriek1 As String, ByRef lsRubriek2 As String, ByRef lsRepeatFlag As String, ByRef lsRepeatModus As String, ByRef liNrRepeat As Short)
        'Bereken aantal extra voortgang-iteraties overschrijfbalk

        If UCase(Trim(lsRubriek1)) = "HERHALENSTART" Or UCase(Trim(lsRubriek1)) = "REPEATSTART" Then
            ' Handles a repeat-start marker (HERHALENSTART or REPEATSTART, trimmed and
            ' case-insensitive) only when no repeat is active (flag "0"). An attachment type with
            ' more than one PDF starts a repeat: the flag becomes "1", the mode names the
            ' attachment type and liNrRepeat is reset to 0. The attachment type in lsRubriek2 is
            ' given either as a digit "1"–"4" or as its name.
            If lsRepeatFlag = "0" Then
                If lsRubriek2 = "4" Or UCase(lsRubriek2) = "SMARTDOCUMENTEN" Or UCase(lsRubriek2) = "BIJLAGE_SMARTDOCUMENTEN" Then
                    ' SMART documents and analysis results start a repeat only in modes 2 and 3.
                    ' The cadastral map and situation sketch start one in any mode except 1.
                    If giSMARTMode = 1 Then ' / 2 = voeg / 3 = voeg eindletter toe / 4 = vervang
                        'niets
                    ElseIf giSMARTMode = 2 Or giSMARTMode = 3 Then
                        If giSMARTNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "SMARTDOCUMENTEN"
                            liNrRepeat = 0
                        End If
                    End If
                ElseIf lsRubriek2 = "3" Or UCase(lsRubriek2) = "ANALYSERESULTATEN" Or UCase(lsRubriek2) = "BIJLAGE_ANALYSERESULTATEN" Then
                    If giAnalyseresultatenMode = 1 Then
                        ' niets
                    ElseIf giAnalyseresultatenMode = 2 Or giAnalyseresultatenMode = 3 Then
                        If giAnalyseresultatenNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "ANALYSERESULTATEN"
                            liNrRepeat = 0
                        End If
                    End If
                ElseIf lsRubriek2 = "2" Or UCase(lsRubriek2) = "KADASTRALETEKENING" Then
                    ' The cadastral map accepts only "2" or its plain name, without the BIJLAGE_
                    ' prefix that the other three types also accept.
                    If gsKadasterkaartMode = 1 Then
                        'niets
                    Else
                        If giKadasterkaartNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "KADASTRALETEKENING"
                            liNrRepeat = 0
                        End If
                    End If
                ElseIf lsRubriek2 = "1" Or UCase(lsRubriek2) = "SITUATIESCHETS" Or UCase(lsRubriek2) = "BIJLAGE_SITUATIESCHETS" Then
                    If gsSituatieschetsMode = 1 Then
                        'niets
                    Else
                        If giSituatieschetsNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "SITUATIESCHETS"
                            liNrRepeat = 0
                        End If
                    End If
                End If
            End If
        Else
            ' At the end marker the extra progress is counted only if a repeat is active (flag "1"
            ' or "2") and the end marker names the same attachment type as the active mode. If it
            ' names another type, nothing is reset and the repeat stays active.
            If UCase(Trim(lsRubriek1)) = "HERHALENEIND" Or UCase(Trim(lsRubriek1)) = "REPEATEIND" Then
                'if repeating textfield, increment progress bar with extra value
                'lsRepeatFlag: 1 = oorsprong / 2 = herhalingen
                Dim [CONTINUE] As Boolean
                '1 = start, 2 = repeat
                [CONTINUE] = True
                If lsRepeatFlag <> "1" And lsRepeatFlag <> "2" Then [CONTINUE] = False
                If [CONTINUE] = True Then
                    [CONTINUE] = False
                    If lsRepeatModus = "SMARTDOCUMENTEN" Then
                        If lsRubriek2 = "4" Or UCase(lsRubriek2) = "SMARTDOCUMENTEN" Or UCase(lsRubriek2) = "BIJLAGE_SMARTDOCUMENTEN" Then [CONTINUE] = True
                    End If
                    If lsRepeatModus = "ANALYSERESULTATEN" Then
                        If lsRubriek2 = "3" Or UCase(lsRubriek2) = "ANALYSERESULTATEN" Or UCase(lsRubriek2) = "BIJLAGE_ANALYSERESULTATEN" Then [CONTINUE] = True
                    End If
                    If lsRepeatModus = "KADASTRALETEKENING" Then
                        If lsRubriek2 = "2" Or UCase(lsRubriek2) = "KADASTRALETEKENING" Then [CONTINUE] = True
                    End If
                    If lsRepeatModus = "SITUATIESCHETS" Then
                        If lsRubriek2 = "1" Or UCase(lsRubriek2) = "SITUATIESCHETS" Or UCase(lsRubriek2) = "BIJLAGE_SITUATIESCHETS" Then [CONTINUE] = True
                    End If
                End If
                If [CONTINUE] = True Then
                    'repeat ole comando's
                    If lsRubriek2 = "4" Or UCase(lsRubriek2) = "SMARTDOCUMENTEN" Or UCase(lsRubriek2) = "BIJLAGE_SMARTDOCUMENTEN" Then
                        ' Each repeated line runs once more per extra PDF. For example, liNrRepeat
                        ' 5 with 3 PDFs adds 5 × (3 − 1) = 10 steps to the progress total.
                        STARTRAP.giTelOleVoortgangTotaal = STARTRAP.giTelOleVoortgangTotaal + liNrRepeat * (giSMARTNrPDF - 1)
                    ElseIf lsRubriek2 = "3" Or UCase(lsRubriek2) = "ANALYSERESULTATEN" Or UCase(lsRubriek2) = "BIJLAGE_ANALYSERESULTATEN" Then
                        STARTRAP.giTelOleVoortgangTotaal = STARTRAP.giTelOleVoortgangTotaal + liNrRepeat * (giAnalyseresultatenNrPDF - 1)
                    ElseIf lsRubriek2 = "2" Or UCase(lsRubriek2) = "KADASTRALETEKENING" Then
                        STARTRAP.giTelOleVoortgangTotaal = STARTRAP.giTelOleVoortgangTotaal + liNrRepeat * (giKadasterkaartNrPDF - 1)
                    ElseIf lsRubriek2 = "1" Or UCase(lsRubriek2) = "SITUATIESCHETS" Or UCase(lsRubriek2) = "BIJLAGE_SITUATIESCHETS" Then
                        STARTRAP.giTelOleVoortgangTotaal = STARTRAP.giTelOleVoortgangTotaal + liNrRepeat * (giSituatieschetsNrPDF - 1)
                    End If
                    ' Resetting the count and the flag lets the next start marker begin a new
                    ' repeat.
                    liNrRepeat = 0
                    lsRepeatFlag = "0"
                End If
            End If '"HERHALENEIND"
        End If

    End Sub '#end sub RepeatCalculeerRegelsExtraVoortgang (lsRubriek1,lsRubriek2,lsRepeatFlag,lsRepeatModus,liNrRepeat)
    '********************************************************************************
    Function RepeatVerwerkExtraRegels(ByRef ICODE As Short, ByRef lsRubriek2 As String, ByRef lsRepeatFlag As String, ByRef lsRepeatModus As String, ByRef liNrRepeat As Short, ByRef lsRepeatTekeningWerk() As String, ByRef gsRepeat() As String, ByRef liRepeatVolgnummerRegel As Short, ByRef liRepeatVolgnummerTekening As Short) As String
        'Verwerk herhaling van bijlagen (start en einde van het herhaalblok)
        'lsRepeatFlag: 1 = oorsprong / 2 = herhalingen
        Dim [CONTINUE] As Boolean
        ' Returns "HERHAAL" only when an end code matches the active repeat, and an empty string
        ' for every other code or state.
        Dim BerekenRepeatVerwerkExtraRegels As String = ""

        ' Codes 234 and 236 are start markers. A new repeat starts only when none is active, under
        ' the same mode and PDF-count rules as RepeatCalculeerRegelsExtraVoortgang.
        If ICODE = 234 Or ICODE = 236 Then
            If lsRepeatFlag = "0" Then
                If lsRubriek2 = "4" Or UCase(lsRubriek2) = "SMARTDOCUMENTEN" Or UCase(lsRubriek2) = "BIJLAGE_SMARTDOCUMENTEN" Then
                    If giSMARTMode = 1 Then ' / 2 = voeg / 3 = voeg eindletter toe / 4 = vervang
                        'niets
                    ElseIf giSMARTMode = 2 Or giSMARTMode = 3 Then
                        If giSMARTNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "SMARTDOCUMENTEN"
                            liNrRepeat = 0
                            ' ReDim without Preserve empties the gsRepeat buffer and leaves only
                            ' index 0.
                            ReDim gsRepeat(liNrRepeat)
                            ' The work slot holds the PDF for the current pass; it starts with the
                            ' first PDF of the list.
                            lsRepeatTekeningWerk(1) = gsSMARTPDF(1)
                        End If
                    End If
                ElseIf lsRubriek2 = "3" Or UCase(lsRubriek2) = "ANALYSERESULTATEN" Or UCase(lsRubriek2) = "BIJLAGE_ANALYSERESULTATEN" Then
                    If giAnalyseresultatenMode = 1 Then
                        'niets
                    ElseIf giAnalyseresultatenMode = 2 Or giAnalyseresultatenMode = 3 Then
                        If giAnalyseresultatenNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "ANALYSERESULTATEN"
                            liNrRepeat = 0
                            ReDim gsRepeat(liNrRepeat)
                            lsRepeatTekeningWerk(1) = gsAnalyseresultatenPDF(1)
                        End If
                    End If
                ElseIf lsRubriek2 = "2" Or UCase(lsRubriek2) = "KADASTRALETEKENING" Then
                    ' As in the progress routine, the cadastral map and situation sketch repeat in
                    ' every mode except 1.
                    If gsKadasterkaartMode = 1 Then
                        'niets
                    Else
                        If giKadasterkaartNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "KADASTRALETEKENING"
                            liNrRepeat = 0
                            ReDim gsRepeat(liNrRepeat)
                            lsRepeatTekeningWerk(1) = gsKadasterkaartPDF(1)
                        End If
                    End If
                ElseIf lsRubriek2 = "1" Or UCase(lsRubriek2) = "SITUATIESCHETS" Or UCase(lsRubriek2) = "BIJLAGE_SITUATIESCHETS" Then
                    If gsSituatieschetsMode = 1 Then
                        'niets
                    Else
                        If giSituatieschetsNrPDF > 1 Then
                            lsRepeatFlag = "1"
                            lsRepeatModus = "SITUATIESCHETS"
                            liNrRepeat = 0
                            ReDim gsRepeat(liNrRepeat)
                            lsRepeatTekeningWerk(1) = gsSituatieschetsPDF(1)
                        End If
                    End If
                End If
            End If

        ElseIf ICODE = 235 Or ICODE = 237 Then
            '1 = start, 2 = repeat
            [CONTINUE] = True
            ' Codes 235 and 237 are end markers. They act only with an active repeat (flag "1" or
            ' "2") whose mode matches the attachment type in lsRubriek2.
            If lsRepeatFlag <> "1" And lsRepeatFlag <> "2" Then [CONTINUE] = False
            If [CONTINUE] = True Then
                [CONTINUE] = False
                If lsRepeatModus = "SMARTDOCUMENTEN" Then
                    If lsRubriek2 = "4" Or UCase(lsRubriek2) = "SMARTDOCUMENTEN" Or UCase(lsRubriek2) = "BIJLAGE_SMARTDOCUMENTEN" Then [CONTINUE] = True
                End If
                If lsRepeatModus = "ANALYSERESULTATEN" Then
                    If lsRubriek2 = "3" Or UCase(lsRubriek2) = "ANALYSERESULTATEN" Or UCase(lsRubriek2) = "BIJLAGE_ANALYSERESULTATEN" Then [CONTINUE] = True
                End If
                If lsRepeatModus = "KADASTRALETEKENING" Then
                    If lsRubriek2 = "2" Or UCase(lsRubriek2) = "KADASTRALETEKENING" Then [CONTINUE] = True
                End If
                If lsRepeatModus = "SITUATIESCHETS" Then
                    If lsRubriek2 = "1" Or UCase(lsRubriek2) = "SITUATIESCHETS" Or UCase(lsRubriek2) = "BIJLAGE_SITUATIESCHETS" Then [CONTINUE] = True
                End If
            End If
            If [CONTINUE] = True Then
                'repeat ole comando's
                liRepeatVolgnummerRegel = 0
                ' liRepeatVolgnummerTekening is the index of the PDF just handled. The start
                ' branch does not set it, so it must already be 1 when a repeat starts; finishing
                ' a repeat sets it back to 1.
                If lsRubriek2 = "4" Or UCase(lsRubriek2) = "SMARTDOCUMENTEN" Or UCase(lsRubriek2) = "BIJLAGE_SMARTDOCUMENTEN" Then
                    ' Example with 3 PDFs and the index at 1: the first end marker moves to PDF 2
                    ' and the second to PDF 3, each setting flag "2". The third finds 3 >= 3 and
                    ' clears the flag, mode and work slot.
                    If liRepeatVolgnummerTekening >= giSMARTNrPDF Then
                        lsRepeatFlag = "0"
                        lsRepeatModus = ""
                        lsRepeatTekeningWerk(1) = ""
                        liRepeatVolgnummerRegel = 0
                        liRepeatVolgnummerTekening = 1
                    Else
                        ' The index goes up before the PDF is read, so gsSMARTPDF is read from
                        ' index 2 upward; index 1 was loaded at the start marker.
                        liRepeatVolgnummerTekening = liRepeatVolgnummerTekening + 1
                        lsRepeatTekeningWerk(1) = gsSMARTPDF(liRepeatVolgnummerTekening)
                        liRepeatVolgnummerRegel = 0
                        lsRepeatFlag = "2"
                    End If
                ElseIf lsRubriek2 = "3" Or UCase(lsRubriek2) = "ANALYSERESULTATEN" Or UCase(lsRubriek2) = "BIJLAGE_ANALYSERESULTATEN" Then
                    If liRepeatVolgnummerTekening >= giAnalyseresultatenNrPDF Then
                        lsRepeatFlag = "0"
                        lsRepeatModus = ""
                        lsRepeatTekeningWerk(1) = ""
                        liRepeatVolgnummerRegel = 0
                        liRepeatVolgnummerTekening = 1
                    Else
                        liRepeatVolgnummerTekening = liRepeatVolgnummerTekening + 1
                        lsRepeatTekeningWerk(1) = gsAnalyseresultatenPDF(liRepeatVolgnummerTekening)
                        liRepeatVolgnummerRegel = 0
                        lsRepeatFlag = "2"
                    End If
                ElseIf lsRubriek2 = "2" Or UCase(lsRubriek2) = "KADASTRALETEKENING" Then
                    If liRepeatVolgnummerTekening >= giKadasterkaartNrPDF Then
                        lsRepeatFlag = "0"
                        lsRepeatModus = ""
                        lsRepeatTekeningWerk(1) = ""
                        liRepeatVolgnummerRegel = 0
                        liRepeatVolgnummerTekening = 1
                    Else
                        liRepeatVolgnummerTekening = liRepeatVolgnummerTekening + 1
                        lsRepeatTekeningWerk(1) = gsKadasterkaartPDF(liRepeatVolgnummerTekening)
                        liRepeatVolgnummerRegel = 0
                        lsRepeatFlag = "2"
                    End If
                ElseIf lsRubriek2 = "1" Or UCase(lsRubriek2) = "SITUATIESCHETS" Or UCase(lsRubriek2) = "BIJLAGE_SITUATIESCHETS" Then
                    If liRepeatVolgnummerTekening >= giSituatieschetsNrPDF Then
                        lsRepeatFlag = "0"
                        lsRepeatModus = ""
                        lsRepeatTekeningWerk(1) = ""
                        liRepeatVolgnummerRegel = 0
                        liRepeatVolgnummerTekening = 1
                    Else
                        liRepeatVolgnummerTekening = liRepeatVolgnummerTekening + 1
                        lsRepeatTekeningWerk(1) = gsSituatieschetsPDF(liRepeatVolgnummerTekening)
                        liRepeatVolgnummerRegel = 0
                        lsRepeatFlag = "2"
                    End If
                End If
                ' "HERHAAL" is also returned on the final end marker, when the repeat has just
                ' been closed.
                BerekenRepeatVerwerkExtraRegels = "HERHAAL"
            End If '"HERHALENEIND"
        End If

        ' The result is copied to the function name at one single exit point.
        RepeatVerwerkExtraRegels = BerekenRepeatVerwerkExtraRegels

    End Function
    ''' <summary>
    ''' Lists follow-up actions for every object whose gsObjectBevestigingVermoedenAsbest is not
    ''' "2", selected by the tag its follow-up text starts with. A first pass counts matches to
    ''' choose between the "none" text and the list, and a second pass writes one bullet line per
    ''' object under its room.
    ''' </summary>
    Sub VervolgAanpakWW(ByRef RUBRIEK() As String) 'Verwerken vervolgaanpak
        Dim lsTmpTxt As String
        Dim i As Short = 0
        Dim j, k, m, n As Short
        Dim lsVoor, lsNa As String
        Dim liTel As Short
        Dim liAantalVoorkomenstetikenPerObject As Short

        ' RUBRIEK(2), (3) and (4) set to "1" enable the tags "[1]", "[2]" and "[3]". An object
        ' matches when its text starts with an enabled tag (InStr equal to 1).
        For m = 1 To giNrRecord1
            For n = 1 To giNrRecord2(m)
                If gsObjectBevestigingVermoedenAsbest(m, n) <> "2" Then
                    j = 0

                    If RUBRIEK(2) = "1" Then
                        If InStr(gsObjectVervolgAanpak(m, n), "[1]") = 1 Then j = -1
                    End If
                    If RUBRIEK(3) = "1" Then
                        If InStr(gsObjectVervolgAanpak(m, n), "[2]") = 1 Then j = -1
                    End If
                    If RUBRIEK(4) = "1" Then
                        If InStr(gsObjectVervolgAanpak(m, n), "[3]") = 1 Then j = -1
                    End If
                    ' Only when all three settings are exactly "0" are the objects without any of
                    ' the three tags selected. For this test a tag anywhere in the text counts,
                    ' not just at the start.
                    If RUBRIEK(4) = "0" And RUBRIEK(3) = "0" And RUBRIEK(2) = "0" Then
                        If InStr(gsObjectVervolgAanpak(m, n), "[3]") = 0 And InStr(gsObjectVervolgAanpak(m, n), "[2]") = 0 And InStr(gsObjectVervolgAanpak(m, n), "[1]") = 0 Then j = -1
                    End If


                    If j = -1 Then
                        i = i + 1
                    End If

                End If
            Next n
        Next m



        ' No match prints the text of RUBRIEK(7); matches print the introduction from RUBRIEK(5)
        ' followed by the list.
        If i = 0 Then

            If Trim(RUBRIEK(7)) <> "" Then
                OUTSTR(RUBRIEK(7), WAIT)
            End If
        Else
            If Trim(RUBRIEK(5)) <> "" Then
                OUTSTR(RUBRIEK(5), WAIT)
            End If
            lsVoor = "2"
            lsNa = "2"

            ' RUBRIEK(6) sets the spacing before and after in points, default 2. Val turns
            ' non-numeric text into 0, so "abc" gives "0 pt".
            If RUBRIEK(6) <> "" Then
                lsVoor = Val(RUBRIEK(6))
                lsNa = Val(RUBRIEK(6))
            End If

            LKE("[FormatParagraph .Before=""" & lsVoor & " pt"", .After=""" & lsNa & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
            For m = 1 To giNrRecord1

                ' The Symbol bullet is set up again for each room, and FormatBulletDefault is sent
                ' after each room's objects, even for rooms with no match.
                LKE("[LeftPara]")
                LKE("[FormatBullet .Points = ""11"", .Color = 0, .Alignment = 0, .Indent = ""1 cm"", .Space = ""0 cm"", .Hang = 1, .CharNum = ""183"", .Font = ""Symbol""]")


                For n = 1 To giNrRecord2(m)

                    j = 0

                    ' j is reset for every object, and this check repeats the counting rule
                    ' exactly, so each counted object gets one line.
                    If gsObjectBevestigingVermoedenAsbest(m, n) <> "2" Then

                        If RUBRIEK(2) = "1" Then
                            If InStr(gsObjectVervolgAanpak(m, n), "[1]") = 1 Then j = -1
                        End If
                        If RUBRIEK(3) = "1" Then
                            If InStr(gsObjectVervolgAanpak(m, n), "[2]") = 1 Then j = -1
                        End If
                        If RUBRIEK(4) = "1" Then
                            If InStr(gsObjectVervolgAanpak(m, n), "[3]") = 1 Then j = -1
                        End If
                        If RUBRIEK(4) = "0" And RUBRIEK(3) = "0" And RUBRIEK(2) = "0" Then
                            If InStr(gsObjectVervolgAanpak(m, n), "[3]") = 0 And InStr(gsObjectVervolgAanpak(m, n), "[2]") = 0 And InStr(gsObjectVervolgAanpak(m, n), "[1]") = 0 Then j = -1
                        End If


                    End If

                    If j = -1 Then
                        liTel = liTel + 1
                        lsTmpTxt = ""
                        ' Each line reads "<object> in <room>", followed by the paragraph
                        ' delimiter.
                        lsTmpTxt = lsTmpTxt & gsObjectNaam(m, n) & " in " & gsRuimteNaam(m)
                        lsTmpTxt = lsTmpTxt & "~"
                        OUTSTR(lsTmpTxt, WAIT)
                    End If
                Next n
                LKE("[FormatBulletDefault]")
            Next m

            If liAantalVoorkomenstetikenPerObject > 1 Then
                PAUSE(PAUSES(33))
                LKE("[LineDown 1]")
                PAUSE(PAUSES(34))

                LKE("[Style ""Normal""]")
            End If
            LKE("[Style ""Normal""]")

        End If
    End Sub

#Region "diversen"

    '********************************************************************************
    Function ContactToText(ByVal Text As String, ByRef RUBRIEK() As String) As String

        ' Turns a contact text into the text to print. RUBRIEK(2) "1" turns it into a translated
        ' salutation, "3" prints nothing, and any other value passes the text through. RUBRIEK(3)
        ' "0" lowercases the result.
        Dim lsTekstFunctie As String

        Dim TempText = Text
        lsTekstFunctie = ""
        ' The text is passed through unchanged, or in lowercase when RUBRIEK(3) is "0"; RUBRIEK(2)
        ' "3" then clears it, whatever RUBRIEK(3) holds.
        If RUBRIEK(2) <> "1" Then

            lsTekstFunctie = TempText
            If RUBRIEK(3) = "0" Then
                lsTekstFunctie = LCase(TempText)
            End If
            If RUBRIEK(2) = "3" Then
                lsTekstFunctie = ""
            End If
        Else
            ' The checks run on the lowercased text in a fixed order: "mevr"/"mvr" first, then
            ' "mej"/"mj", then "de heer"/"dhr". A text containing both "mevr" and "dhr" therefore
            ' gets the first salutation.
            If InStr(LCase$(Text), "mevr") > 0 Or InStr(LCase$(Text), "mvr") > 0 Then


                lsTekstFunctie = VERTAAL.TEKST(15) 'Mevrouw"

            ElseIf InStr(LCase$(Text), "mej") > 0 Or InStr(LCase$(Text), "mj") > 0 Or InStr(LCase$(Text), "mej") > 0 Then

                lsTekstFunctie = VERTAAL.TEKST(16) 'mej

            ElseIf InStr(LCase$(Text), "de heer") > 0 Or InStr(LCase$(Text), "dhr") > 0 Then


                lsTekstFunctie = VERTAAL.TEKST(17) 'heer
            End If

            ' Text without any of these keywords is printed as given instead of a salutation.
            If lsTekstFunctie = "" Then
                lsTekstFunctie = TempText
            End If

            ' Lowercasing runs after the choice, so a translated salutation is lowercased too when
            ' RUBRIEK(3) is "0".
            If RUBRIEK(3) = "0" Then
                lsTekstFunctie = LCase(lsTekstFunctie)
            End If

        End If

        ContactToText = lsTekstFunctie

    End Function
#End Region

End Module
