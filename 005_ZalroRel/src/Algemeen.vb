' Builds the sentences and lists of an asbestos inspection report from shared per-room and
' per-object arrays, indexed by room 1 to giNrRecord1 and object 1 to giNrRecord2(room). Most
' routines assemble a string in which "~" marks a line break and "|" separates list items, then
' send it through OUTSTR, while paragraph and tab formatting goes out as bracketed commands
' through LKE. When TEXTVERW is "3", the yes/no routines build their text but leave it unwritten.
' The two sample routines share a sort scheme: each entry gets a fixed-width key prefix, the
' entries are sorted in the shared SortList array, and the prefix is cut off again before
' printing. The routines that handle performers and the technical responsible person read
' UITVOERDERSSCA.DAT line by line, matching field 1 to a name, and an errfile label turns a failed
' open into empty codes instead of an exception.
Imports RALVORIA.General.Functions
Imports ZalroRel.Global1
Imports ZalroRel.Global5

Module Algemeen

    ''' <summary>
    ''' Stores the prompt, the button style and the title in the shared gsMessage record instead of
    ''' showing a dialog. The MsgBoxStyle flags are kept as their integer value, so the default
    ''' OkOnly is stored as 0, and an omitted title leaves Header as Nothing.
    ''' </summary>
    Public Function SetgsMessage(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As String = Nothing) As Integer

        With gsMessage
            .Message = Prompt : .Btn = CInt(Buttons) : .Header = Title
        End With

    End Function

    ''' <summary>
    ''' Writes the yes or no answer for gs0OnderzoekAdvies, optionally followed by its remark
    ''' gs0Onderzoek. lsToelichting "1" puts the remark on the same line after a space, and "2"
    ''' starts it on a new line. Any other value leaves the remark out, and a remark that is blank
    ''' or "-1" counts as absent.
    ''' </summary>
    Sub Type0OnderzoekAdvies(ByRef lsTermJa As String, ByRef lsTermNee As String, ByRef lsEnter As String, ByRef lsToelichting As String)
        Dim lsOutput As String = ""

        If gs0OnderzoekAdvies = "1" Then
            ' The terms are ByRef, so the caller's variable is rewritten. "X" blanks the term to
            ' suppress it, and an empty term takes the translated default text.
            If Trim(lsTermJa) = "X" Then lsTermJa = "" Else If Trim(lsTermJa) = "" Then lsTermJa = VERTAAL.TEKST(150)
            lsOutput = lsTermJa
        Else
            If Trim(lsTermNee) = "X" Then lsTermNee = "" Else If Trim(lsTermNee) = "" Then lsTermNee = VERTAAL.TEKST(151)
            lsOutput = lsTermNee
        End If

        ' The separating space is added as soon as there is a term, so a term with no remark is
        ' written with a trailing space.
        If lsOutput <> "" Then lsOutput = lsOutput & " "
        If lsToelichting = "1" Or lsToelichting = "2" Then
            If Trim(gs0Onderzoek) <> "" And Trim(gs0Onderzoek) <> "-1" Then
                If lsToelichting = "2" And lsOutput <> "" Then
                    ' In collected-text mode the new line is a real double CRLF, because the "~"
                    ' marker only means a break when the text goes through OUTSTR.
                    If TEXTVERW = "3" Then
                        lsOutput = lsOutput & vbCrLf & vbCrLf
                    Else
                        lsOutput = lsOutput & "~"
                    End If
                End If
                lsOutput = lsOutput & Trim(gs0Onderzoek)
            End If
        End If

        If lsOutput <> "" Then
            ' TEXTVERW "3" means the text belongs to a larger message, so nothing is written here.
            ' lsOutput is local and is not passed back.
            If TEXTVERW = "3" Then
                ' dit is deel van grotere tekstafmelding
            Else
                ' lsEnter "1" adds one more break after the whole answer, so the next output
                ' starts on a new line.
                If lsEnter = "1" Then lsOutput = lsOutput & "~"
                OUTSTR(lsOutput, WAIT)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sorts every sample of every object into categories and writes either a summary sentence with
    ''' a tabbed list (RUBRIEK(2) = "2") or up to six category sentences. RUBRIEK(11) is a
    ''' per-result-code mask and RUBRIEK(9) chooses what follows each listed sample. RUBRIEK(10)
    ''' adds the room name, and RUBRIEK(14) is the bullet text. RUBRIEK(3) to RUBRIEK(8),
    ''' RUBRIEK(12), RUBRIEK(13) and RUBRIEK(15) only affect the summary mode.
    ''' </summary>
    Sub GenomenAsbestMonstersResultaatTextueel(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        Dim lsDesc As String = ""
        Dim lsResult As String
        Dim liCount As Short
        Dim liCountMnstr As Short
        Dim liCount15 As Short = 0
        Dim lsDescTerm As String
        Dim lsResultTerm As String
        Dim lsMonsternames As String = ""
        ' The Term lists all start as "|" and every entry is appended as "item|", so each entry
        ' sits between pipes and a case-insensitive InStr on "|item|" finds duplicates.
        Dim lsMonsternamesTerm As String = "|"
        Dim lsMonsternamesAnlys As String
        Dim liCountTerm As Short = 0
        Dim lsMonsternamesTermJn As String = "|"
        Dim liCountTermJn As Short = 0
        Dim lsMonsternamesTermNs As String = "|"
        Dim lsMonsternamesTermNg As String = "|"
        Dim lslang As String
        Dim lstussentering As String = ""
        Dim SortLst(0) As String
        Dim liCount1 As Short
        Dim liCount2 As Short
        Dim WrittenTerm As Boolean
        Dim lsMonsternamesTermOk As String = "|"
        Dim lsMonsternamesTermMs As String = "|"
        Dim lsDescHulp As String = "-"
        Dim RSPS As Short
        Dim lsProcent As String
        Dim lsMonsternamen As String
        Dim lsMonsterType As String
        Dim liAantalTerm As Short
        Dim lbAnalyseVlag As Boolean
        Dim lsAnalyseResultaat As String = ""
        Dim lsproc1 As String
        Dim lsproc2 As String
        Dim VerwijderKolommenMonstersBepaald As Boolean


        ' The bullet written before each listed sample defaults to "-" unless RUBRIEK(14) gives
        ' another text.
        If RUBRIEK(14) <> "" Then lsDescHulp = RUBRIEK(14)

        ' correctie voor monsterbesluit
        If RUBRIEK(11) = "0" Or RUBRIEK(11) = "00" Or RUBRIEK(11) = "000" Or RUBRIEK(11) = "0000" Or RUBRIEK(11) = "00000" Or (Len(RUBRIEK(11)) > 5 And Left(RUBRIEK(11), 5) = "00000") Then
            ' A mask made only of zeros, such as "000", or one starting with five zeros, would
            ' suppress every result code. It is replaced by "11110", which writes codes 1 to 4 and
            ' suppresses code 5.
            RUBRIEK(11) = "11110"
        End If
        liCountMnstr = 0

        ' Walks every object of every room. Per-object values such as gsObjectNaam,
        ' gsObjectTypeAsbest and gsObjectBevestigingVermoedenAsbest are read with the same (room,
        ' object) pair.
        If giNrRecord1 > 0 Then
            For liCount1 = 1 To giNrRecord1
                If giNrRecord2(liCount1) > 0 Then
                    For liCount2 = 1 To giNrRecord2(liCount1)

                        ' This first call, with the flag True and an empty selector, only tests
                        ' whether the object has any sample names. Objects with none go to the "no
                        ' samples" branch at the end of the loop.
                        VerwijderKolommenMonstersBepaald = True
                        lsMonsternamen = ""
                        If Trim(WORD2.GetMonsterNamen14Record(liCount1, liCount2, lsDesc, VerwijderKolommenMonstersBepaald, lsMonsternamen)) <> "" Then

                            ' The following calls use the flag False and the selectors "0" or "1".
                            ' The three lists are read side by side by position: lsResult gives
                            ' the sample names, lsDesc the result code of each sample, and
                            ' lsMonsternamesAnlys an alternative name.
                            VerwijderKolommenMonstersBepaald = False
                            lsMonsternamen = "0"
                            lsMonsternamesAnlys = Trim(WORD2.GetMonsterNamen14Record(liCount1, liCount2, lsDesc, VerwijderKolommenMonstersBepaald, lsMonsternamen))

                            ' code moet horen bij kolom met beschrijving result1 ( beschrijving +ok )
                            If RUBRIEK(2) = "2" Then
                                VerwijderKolommenMonstersBepaald = False
                                lsMonsternamen = "0"
                                lsResult = Trim(WORD2.GetMonsterNamen14Record(liCount1, liCount2, lsDesc, VerwijderKolommenMonstersBepaald, lsMonsternamen))
                            Else
                                VerwijderKolommenMonstersBepaald = False
                                lsMonsternamen = "1"
                                lsResult = Trim(WORD2.GetMonsterNamen14Record(liCount1, liCount2, lsDesc, VerwijderKolommenMonstersBepaald, lsMonsternamen))
                            End If

                            ' pipes verwijderen
                            If Left(lsResult, 1) = "|" Then lsResult = Mid(lsResult, 2)
                            ' A leading pipe is removed so that GetField field 1 is the first
                            ' sample and the three lists stay aligned by index.
                            If Left(lsDesc, 1) = "|" Then lsDesc = Mid(lsDesc, 2)
                            If Left(lsMonsternamesAnlys, 1) = "|" Then lsMonsternamesAnlys = Mid(lsMonsternamesAnlys, 2)

                            liCountMnstr = 0
                            ' Reads sample n from all three lists together and stops at the first
                            ' empty sample name.
                            Do
                                liCountMnstr = liCountMnstr + 1
                                lsMonsternames = RALVORIA_General.General.GetField(lsResult, CStr(liCountMnstr))
                                If lsMonsternames = "" Then Exit Do

                                lsResultTerm = RALVORIA_General.General.GetField(lsDesc, CStr(liCountMnstr))
                                lsDescTerm = RALVORIA_General.General.GetField(lsMonsternamesAnlys, CStr(liCountMnstr))

                                ' Digit n of the RUBRIEK(11) mask controls result code n: a "0"
                                ' there suppresses the sample. Codes other than "1" to "5", or
                                ' codes beyond the mask length, stay written. With the mask
                                ' "11010", for example, codes 3 and 5 are dropped.
                                WrittenTerm = True
                                If Not RUBRIEK(11) = "" Then
                                    If lsResultTerm = "1" And Len(RUBRIEK(11)) >= 1 Then
                                        If Mid(RUBRIEK(11), 1, 1) = "0" Then WrittenTerm = False
                                    ElseIf lsResultTerm = "2" And Len(RUBRIEK(11)) >= 2 Then
                                        If Mid(RUBRIEK(11), 2, 1) = "0" Then WrittenTerm = False
                                    ElseIf lsResultTerm = "3" And Len(RUBRIEK(11)) >= 3 Then
                                        If Mid(RUBRIEK(11), 3, 1) = "0" Then WrittenTerm = False
                                    ElseIf lsResultTerm = "4" And Len(RUBRIEK(11)) >= 4 Then
                                        If Mid(RUBRIEK(11), 4, 1) = "0" Then WrittenTerm = False
                                    ElseIf lsResultTerm = "5" And Len(RUBRIEK(11)) >= 5 Then
                                        If Mid(RUBRIEK(11), 5, 1) = "0" Then WrittenTerm = False
                                    End If
                                End If

                                If WrittenTerm = True Then

                                    ' deze monster alleen uit aanwezige analyparameters
                                    WrittenTerm = False
                                    If giNrAnalyseMonsters > 0 Then
                                        If lsResultTerm = "5" Then
                                            ' For code 5 the comparison uses the sample type
                                            ' instead of the name. The type is the text after "#"
                                            ' and before "|", so "a#b|c" gives "b". A type of "5"
                                            ' never matches.
                                            lsMonsterType = lsMonsternames
                                            lsMonsterType = WORD2.GetMonsterTypen14Record(lsMonsterType)
                                            If InStr(lsMonsterType, "#") > 0 Then lsMonsterType = Mid(lsMonsterType, InStr(lsMonsterType, "#") + 1)
                                            If InStr(lsMonsterType, "|") > 0 Then lsMonsterType = Mid(lsMonsterType, 1, InStr(lsMonsterType, "|") - 1)
                                            If Not lsMonsterType = "5" Then
                                                For liCount = 1 To giNrAnalyseMonsters
                                                    If LCase(Trim(gsAnalyseMonsters(liCount).AnlMons)) = LCase(Trim(lsMonsterType)) Then
                                                        WrittenTerm = True
                                                        Exit For
                                                    End If
                                                Next

                                            End If
                                        Else
                                            For liCount = 1 To giNrAnalyseMonsters
                                                If LCase(Trim(gsAnalyseMonsters(liCount).AnlMons)) = LCase(Trim(lsMonsternames)) Then
                                                    WrittenTerm = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If WrittenTerm Then
                                        ' Objects whose gsObjectBevestigingVermoedenAsbest is "2"
                                        ' are kept in the Jn list and counted separately. The
                                        ' summary mode counts them but never lists them.
                                        If gsObjectBevestigingVermoedenAsbest(liCount1, liCount2) = "2" Then
                                            If InStr(UCase(lsMonsternamesTermJn), UCase("|" & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|")) = 0 Then
                                                lsMonsternamesTermJn = lsMonsternamesTermJn & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|"
                                                liCountTermJn = liCountTermJn + 1
                                            End If
                                        Else
                                            ' The duplicate check key is "sample; asbestos type",
                                            ' so the same sample on two objects with the same type
                                            ' counts once.
                                            If InStr(UCase(lsMonsternamesTerm), UCase("|" & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|")) = 0 Then
                                                lsMonsternamesTerm = lsMonsternamesTerm & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|"
                                                liCountTerm = liCountTerm + 1
                                                ' The tabbed line "{TAB}bullet{TAB}object (sample)"
                                                ' is built here. RUBRIEK(10) other than "0" appends
                                                ' the room name. This text is replaced later by the
                                                ' sorted version.
                                                If lstussentering <> "" Then lstussentering = lstussentering & "~"

                                                If RUBRIEK(10) = "0" Then
                                                    lstussentering = lstussentering & "{TAB}" & lsDescHulp & "{TAB}" & gsObjectNaam(liCount1, liCount2) & " (" & lsMonsternames & ")"
                                                Else
                                                    lstussentering = lstussentering & "{TAB}" & lsDescHulp & "{TAB}" & gsObjectNaam(liCount1, liCount2) & " (" & lsMonsternames & ") " & gsRuimteNaam(liCount1)
                                                End If
                                                ' The sort key left-pads the sample name with zeros
                                                ' to 49 characters and always adds at least one
                                                ' zero. Then it puts the one-digit result code in
                                                ' front and a "|" after. For "M12" with code "1",
                                                ' the key is "1" plus 46 zeros plus "M12", which is
                                                ' 50 characters, so "|" sits at position 51 and the
                                                ' display text starts at 52. The padding makes "M2"
                                                ' sort before "M12".
                                                lsProcent = lsMonsternames
                                                Do
                                                    lsProcent = "0" & lsProcent
                                                    If Len(lsProcent) >= 49 Then Exit Do
                                                Loop
                                                lsProcent = lsResultTerm & lsProcent
                                                If RUBRIEK(10) = "0" Then
                                                    lsProcent = lsProcent & "|{TAB}" & lsDescHulp & "{TAB}" & gsObjectNaam(liCount1, liCount2) & " (" & lsMonsternames & ")"
                                                Else
                                                    lsProcent = lsProcent & "|{TAB}" & lsDescHulp & "{TAB}" & gsObjectNaam(liCount1, liCount2) & " (" & lsMonsternames & ") " & gsRuimteNaam(liCount1)
                                                End If

                                                ' RUBRIEK(9) "0" appends nothing. "2" appends the
                                                ' analysis result that WORD2.ShowAnalyseresultaten1
                                                ' leaves in lsAnalyseResultaat, or the fixed text
                                                ' for no results. Any other value appends the risk
                                                ' class.
                                                If RUBRIEK(9) = "0" Then
                                                ElseIf RUBRIEK(9) = "2" Then
                                                    WORD2.ShowAnalyseresultaten1(liCount1, liCount2, "7", "0", lsMonsternames, lbAnalyseVlag, 0, "", lsMonsternames, "", lsAnalyseResultaat, "0", False, "0")
                                                    If lsAnalyseResultaat <> "" Then
                                                        lstussentering = lstussentering & "; " & lsAnalyseResultaat
                                                        lsProcent = lsProcent & "; " & lsAnalyseResultaat
                                                    Else
                                                        lstussentering = lstussentering & "; geen analyseresultaten"
                                                        lsProcent = lsProcent & "; geen analyseresultaten"
                                                    End If
                                                Else
                                                    ' The risk class string is reduced with
                                                    ' WORD1.RisicoklasseBepaalHoogste. When that gives
                                                    ' "" or "0", the raw class is written and "4" is
                                                    ' shown as 2A. Any other outcome writes "onbekend".
                                                    ' The sorted text gets the class through
                                                    ' RisicoklasseOmzettenTekstueel, while the unsorted
                                                    ' text gets the raw value.
                                                    Dim lsRisico As String = gsRisicoklasse(liCount1, liCount2)
                                                    If Not lsRisico = "" Then lsRisico = WORD1.RisicoklasseBepaalHoogste(lsRisico)

                                                    If lsRisico = "" Or lsRisico = "0" Then
                                                        If gsRisicoklasse(liCount1, liCount2) = "4" Then
                                                            lstussentering = lstussentering & "; risicoklasse 2A"
                                                            lsProcent = lsProcent & "; risicoklasse 2A"
                                                        Else
                                                            lstussentering = lstussentering & "; risicoklasse " & gsRisicoklasse(liCount1, liCount2)
                                                            lsProcent = lsProcent & "; risicoklasse " & WORD1.RisicoklasseOmzettenTekstueel(gsRisicoklasse(liCount1, liCount2), "", "en")
                                                        End If
                                                    Else
                                                        lstussentering = lstussentering & "; risicoklasse onbekend"
                                                        lsProcent = lsProcent & "; risicoklasse onbekend"
                                                    End If
                                                End If

                                                liCount15 = liCount15 + 1
                                                ' SortLst is 1-based and grows by one for each
                                                ' listed sample, so index 0 stays empty.
                                                ReDim Preserve SortLst(liCount15)
                                                SortLst(liCount15) = lsProcent
                                            End If
                                        End If
                                    Else
                                        If Not RUBRIEK(2) = "2" AndAlso Not lsDescTerm = "" Then lsMonsternames = lsDescTerm
                                        If gsObjectBevestigingVermoedenAsbest(liCount1, liCount2) = "2" Then
                                            If InStr(UCase(lsMonsternamesTermNg), UCase("|" & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|")) = 0 Then
                                                lsMonsternamesTermNg = lsMonsternamesTermNg & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|"
                                            End If
                                        Else
                                            If InStr(UCase(lsMonsternamesTermNs), UCase("|" & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|")) = 0 Then
                                                lsMonsternamesTermNs = lsMonsternamesTermNs & lsMonsternames & "; " & gsObjectTypeAsbest(liCount1, liCount2) & "|"
                                            End If
                                        End If
                                    End If
                                End If
                            Loop
                        Else
                            If gsObjectBevestigingVermoedenAsbest(liCount1, liCount2) = "2" Then
                                If InStr(UCase(lsMonsternamesTermMs), UCase("|" & gsObjectTypeAsbest(liCount1, liCount2) & "|")) = 0 Then
                                    lsMonsternamesTermMs = lsMonsternamesTermMs & gsObjectTypeAsbest(liCount1, liCount2) & "|"
                                End If
                            Else
                                If InStr(UCase(lsMonsternamesTermOk), UCase("|" & gsObjectTypeAsbest(liCount1, liCount2) & "|")) = 0 Then
                                    lsMonsternamesTermOk = lsMonsternamesTermOk & gsObjectTypeAsbest(liCount1, liCount2) & "|"
                                End If
                            End If
                        End If
                    Next
                End If
            Next

        End If

        ' bepaal resultaten 14 en 15
        If liCount15 > 0 Then
            'sorteer tabel mbv systeemfuncties
            ReDim SortList(liCount15)
            ' SortList and SortlistID are shared arrays. ReDim clears SortList, so element 0 stays
            ' Nothing. Array.Sort orders Nothing before any string, so indexes 1 to N still hold
            ' the sorted keys.
            SortlistID = liCount15

            For liCount = 1 To liCount15
                SortList(liCount) = SortLst(liCount)
            Next liCount

            ' A failing sort is ignored, and the keys are then printed in the order in which they
            ' were collected.
            On Error Resume Next
            Array.Sort(SortList)
            On Error GoTo 0

            ' Rebuilds the listing from the sorted keys, which puts it in code order and then in
            ' padded-name order. Mid from 52 cuts off the 51-character key prefix. Entries are
            ' joined with ";~" and the last one ends with ".".
            lstussentering = ""
            For liCount = 1 To SortlistID
                lsProcent = SortList(liCount)
                lsProcent = Mid(lsProcent, 52)
                If lstussentering <> "" Then lstussentering = lstussentering & ";~"
                lstussentering = lstussentering & lsProcent
            Next
            lstussentering = lstussentering & "."
        End If

        ' bepaal resultaat 14 en 15
        If RUBRIEK(2) = "2" Then

            ' ====
            ' standaard
            ' ====

            lsDescTerm = "" : lsResultTerm = ""
            ' RSPS holds the number that replaces "@NR". When it stays -1 no replacement is done,
            ' and no sentence is written if the chosen RUBRIEK template is empty.
            RSPS = -1

            ' The sentence template depends on the counts: none uses RUBRIEK(3) with 0, and a
            ' single Jn uses RUBRIEK(4) without a list. A single other sample uses RUBRIEK(5) with
            ' the list. Several samples that are only Jn use RUBRIEK(6), and any other mix uses
            ' RUBRIEK(7) counting only the non-Jn samples. With 3 plain and 2 Jn samples,
            ' RUBRIEK(7) is used and "@NR" becomes 3.
            If (liCountTerm + liCountTermJn) = 0 Then
                ' geen asbest
                If Not RUBRIEK(3) = "" Then
                    lsDescTerm = RUBRIEK(3)
                    RSPS = 0
                End If
            ElseIf (liCountTerm + liCountTermJn) = 1 Then

                ' 1 element
                If liCountTermJn = 1 Then
                    ' 1 question mark
                    If Not RUBRIEK(4) = "" Then
                        lsDescTerm = RUBRIEK(4)
                        RSPS = 1
                        lsResultTerm = ""
                    End If
                Else
                    ' 1 positive
                    If Not RUBRIEK(5) = "" Then
                        lsDescTerm = RUBRIEK(5)
                        lsResultTerm = lstussentering
                        RSPS = 1
                    End If
                End If
            Else
                If liCountTerm = 0 Then
                    ' alleen question marks
                    If Not RUBRIEK(6) = "" Then
                        lsDescTerm = RUBRIEK(6)
                        RSPS = liCountTermJn
                        lsResultTerm = ""
                    End If
                Else
                    ' positief +?
                    If Not RUBRIEK(7) = "" Then
                        lsDescTerm = RUBRIEK(7)
                        RSPS = liCountTerm
                        lsResultTerm = lstussentering
                    End If
                End If

            End If

            If Not lsDescTerm = "" Then

                ' Only the first "@NR" is replaced. "Er zijn @NR monsters" with RSPS 3 becomes "Er
                ' zijn 3 monsters".
                If RSPS > -1 And InStr(lsDescTerm, "@NR") > 0 Then
                    lsDescTerm = Left(lsDescTerm, InStr(lsDescTerm, "@NR") - 1) & CStr(RSPS) & Mid(lsDescTerm, InStr(lsDescTerm, "@NR") + 3)
                End If

                OUTSTR(lsDescTerm, WAIT)

                If Not lsResultTerm = "" Then

                    ' A 1 pt gap and keep-with-next make the sentence end its paragraph and stay
                    ' on the same page as the list below it.
                    RALVORIA_General.General.LKE("[FormatParagraph .After=""1 pt""]")
                    RALVORIA_General.General.LKE("[FormatParagraph .KeepWithNext=1]")
                    OUTSTR("~", WAIT)

                    RALVORIA_General.General.LKE("[FormatTabs .ClearAll]")

                    ' The default tab stops are 0,8 cm and 1,6 cm. RUBRIEK(12) and RUBRIEK(13)
                    ' replace them only when both parse, both lie between -1 and 30, and the
                    ' second is larger. "1" and "2,5" give tabs at 1 and 2.5 cm, while "2" and "1"
                    ' keep the defaults.
                    lsproc1 = "0,8" : lsproc2 = "1,6"
                    If Not RUBRIEK(12) = "" And Not RUBRIEK(13) = "" Then
                        Dim X As Double = -9999
                        Dim Y As Double = -9999

                        ' If CorrigeerDecimaal fails, X or Y stays -9999. The range test then
                        ' rejects it, and the defaults remain.
                        On Error Resume Next
                        X = CorrigeerDecimaal(RUBRIEK(12))
                        Y = CorrigeerDecimaal(RUBRIEK(13))
                        On Error GoTo 0
                        If X > -1 And Y > -1 And X < 30 And Y < 30 Then
                            If Y > X Then
                                lsproc1 = CStr(X)
                                lsproc2 = CStr(Y)
                            End If
                        End If
                    End If
                    RALVORIA_General.General.LKE("[FormatTabs .Position = """ & lsproc1 & " cm"", .Align = 0, .Leader = 0, .Set]")
                    RALVORIA_General.General.LKE("[FormatTabs .Position = """ & lsproc2 & " cm"", .Align = 0, .Leader = 0, .Set]")

                    ' Paragraph spacing before and after comes from RUBRIEK(15) in points. A
                    ' missing, unparsable or out-of-range value, such as "12", becomes 1 pt.
                    RSPS = -9999
                    If Not RUBRIEK(15) = "" Then
                        On Error Resume Next
                        RSPS = CShort(RUBRIEK(15))
                        On Error GoTo 0
                    End If
                    If RSPS < 0 Or RSPS > 10 Then RSPS = 1
                    lslang = CStr(RSPS)
                    ' The left indent at the second tab, together with a negative first-line
                    ' indent of the same size, makes a hanging indent. The bullet sits at the
                    ' first tab, the text at the second, and wrapped lines line up with the text.
                    RALVORIA_General.General.LKE("[FormatParagraph .Before=""" & lslang & " pt"", .After=""" & lslang & " pt"", .LineSpacingRule = 0, .LineSpacing = """", .LeftIndent = """ & lsproc2 & " cm"", .FirstIndent = ""-" & lsproc2 & " cm""]")

                    OUTSTR(lsResultTerm, WAIT)
                    RALVORIA_General.General.LKE("[FormatParagraph .KeepWithNext=0]")
                End If

                ' A closing break follows unless RUBRIEK(8) is "0" and no list was written.
                If Not RUBRIEK(8) = "0" Or lsResultTerm <> "" Then
                    OUTSTR("~", WAIT)
                End If

                ' Resets to the Normal style so that the tabs and indents set above do not carry
                ' over into later text.
                RALVORIA_General.General.LKE("[Style ""Normal""]")

            End If

        Else

            ' Writes up to six sentences in a fixed order. 1 and 2 hold the listed samples, and 3
            ' and 4 hold samples that passed the mask but did not match an analysis entry. 5 and 6
            ' hold the asbestos types of objects without samples. The odd categories take objects
            ' whose confirmation flag is not "2" and colour 6; the even ones take flag "2" and
            ' colour 4.
            For RSPS = 1 To 6

                ' All parts are cleared on each pass, so an empty category leaves lsResultTerm
                ' empty and writes nothing.
                lsDesc = "" : lsResultTerm = "" : lsDescHulp = "" : lsMonsternames = "" : lslang = "" : lstussentering = ""
                Select Case RSPS
                    Case 1
                        If lsMonsternamesTerm <> "" And lsMonsternamesTerm <> "|" Then
                            ' VervangPipeDoorEnKomma gives the readable list and a count of 0, 1
                            ' or 2, where 2 means two or more. That count selects the singular or
                            ' plural translated texts.
                            lsResultTerm = VervangPipeDoorEnKomma(lsMonsternamesTerm, liAantalTerm)
                            If liAantalTerm < 2 Then lslang = VERTAAL.TEKST(940) Else lslang = VERTAAL.TEKST(941)
                            lsDescHulp = VERTAAL.TEKST(946)
                            lsMonsternames = VERTAAL.TEKST(942)
                            lstussentering = "6"
                            If liAantalTerm < 2 Then lsDesc = VERTAAL.TEKST(944) Else lsDesc = VERTAAL.TEKST(945)
                        End If
                    Case 2
                        If lsMonsternamesTermJn <> "" And lsMonsternamesTermJn <> "|" Then
                            lsResultTerm = VervangPipeDoorEnKomma(lsMonsternamesTermJn, liAantalTerm)
                            If liAantalTerm < 2 Then lslang = VERTAAL.TEKST(940) Else lslang = VERTAAL.TEKST(941)
                            lsDescHulp = VERTAAL.TEKST(946)
                            lsMonsternames = VERTAAL.TEKST(943)
                            lstussentering = "4"
                            If liAantalTerm < 2 Then lsDesc = VERTAAL.TEKST(944) Else lsDesc = VERTAAL.TEKST(945)
                        End If
                    Case 3
                        If lsMonsternamesTermNs <> "" And lsMonsternamesTermNs <> "|" Then
                            lsResultTerm = VervangPipeDoorEnKomma(lsMonsternamesTermNs, liAantalTerm)
                            ' The not-analysed categories use one fixed lead text whatever the
                            ' count and have no helper text.
                            lslang = VERTAAL.TEKST(947)
                            lsDescHulp = ""
                            lsMonsternames = VERTAAL.TEKST(942)
                            lstussentering = "6"
                            If liAantalTerm < 2 Then lsDesc = VERTAAL.TEKST(944) Else lsDesc = VERTAAL.TEKST(945)
                        End If
                    Case 4
                        If lsMonsternamesTermNg <> "" And lsMonsternamesTermNg <> "|" Then
                            lsResultTerm = VervangPipeDoorEnKomma(lsMonsternamesTermNg, liAantalTerm)
                            lslang = VERTAAL.TEKST(947)
                            lsDescHulp = ""
                            lsMonsternames = VERTAAL.TEKST(943)
                            lstussentering = "4"
                            If liAantalTerm < 2 Then lsDesc = VERTAAL.TEKST(944) Else lsDesc = VERTAAL.TEKST(945)
                        End If
                    Case 5
                        ' The "no samples" categories list asbestos types instead of sample names,
                        ' so their entries have no "; type" part.
                        If lsMonsternamesTermOk <> "" And lsMonsternamesTermOk <> "|" Then
                            lsResultTerm = VervangPipeDoorEnKomma(lsMonsternamesTermOk, liAantalTerm)
                            If liAantalTerm < 2 Then lslang = VERTAAL.TEKST(948) Else lslang = VERTAAL.TEKST(949)
                            If liAantalTerm < 2 Then lsDescHulp = VERTAAL.TEKST(950) Else lsDescHulp = VERTAAL.TEKST(951)
                            lsMonsternames = VERTAAL.TEKST(942)
                            lstussentering = "6"
                            lsDesc = VERTAAL.TEKST(952)
                        End If
                    Case 6
                        If lsMonsternamesTermMs <> "" And lsMonsternamesTermMs <> "|" Then
                            lsResultTerm = VervangPipeDoorEnKomma(lsMonsternamesTermMs, liAantalTerm)
                            If liAantalTerm < 2 Then lslang = VERTAAL.TEKST(948) Else lslang = VERTAAL.TEKST(949)
                            If liAantalTerm < 2 Then lsDescHulp = VERTAAL.TEKST(950) Else lsDescHulp = VERTAAL.TEKST(951)
                            lsMonsternames = VERTAAL.TEKST(943)
                            lstussentering = "4"
                            lsDesc = VERTAAL.TEKST(952)
                        End If
                End Select

                ' The parts are written in the order lead text, list, helper, coloured word and
                ' closing text, each with a leading space, and then a line break.
                If lsResultTerm <> "" Then
                    If lslang <> "" Then OUTSTR(lslang & " ", WAIT)
                    OUTSTR(lsResultTerm, WAIT)

                    If lsDescHulp <> "" Then OUTSTR(" " & lsDescHulp, WAIT)
                    If lsMonsternames <> "" Then
                        If lstussentering <> "" Then
                            ' The word in lsMonsternames is written in bold with the category
                            ' colour. Colour 1 and bold off are restored straight after, so the
                            ' closing text is plain.
                            RALVORIA_General.General.LKE("[FormatFont .Color = " & lstussentering & "]")
                            RALVORIA_General.General.LKE("[Bold 1]")
                        End If
                        OUTSTR(" " & lsMonsternames, WAIT)
                        If lstussentering <> "" Then
                            RALVORIA_General.General.LKE("[FormatFont .Color = 1]")
                            RALVORIA_General.General.LKE("[Bold 0]")
                        End If
                    End If
                    If lsDesc <> "" Then OUTSTR(" " & lsDesc, WAIT)
                    OUTSTR("~", WAIT)
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Writes the sentence about how many samples were taken, optionally followed by a sorted
    ''' tabbed list of "sample: object" lines. The count comes from the per-object samples when
    ''' lsBaseerOp is "1", and from NCOL otherwise. Compared with the result routine, RUBRIEK(10) is
    ''' the mask, RUBRIEK(9) chooses the room suffix, and tabs, bullet and spacing come from
    ''' RUBRIEK(11) to RUBRIEK(14).
    ''' </summary>
    Sub GenomenAsbestMonstersTextueel(ByRef lsNiet As String, ByRef lsWel1 As String, ByRef lsWelMeervoud As String, ByRef lsEnter As String, ByRef lsBaseerOp As String, ByRef lsOpsommingOnder As String, ByRef lsNoVM As String, ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim lsDesc As String
        Dim lsResult As String = ""
        Dim liCount As Short
        Dim liCountMnstr As Short
        Dim liCount15 As Short = 0
        Dim lsDescTerm As String
        Dim lsMonsternames As String = ""
        Dim lsParsDesc As String
        Dim lsParsResult As String
        Dim SortLst(0) As String
        Dim liCountSort As Short
        Dim liCount1 As Short
        Dim liCount2 As Short
        Dim WrittenTerm As Boolean
        Dim lszin As String = ""
        Dim lslang As String
        Dim lsproc1 As String
        Dim lsproc2 As String
        Dim VerwijderKolommenMonstersBepaald As Boolean

        If lsBaseerOp = "1" Then
            lsMonsternames = "|"

            For liCount1 = 1 To giNrRecord1
                For liCount2 = 1 To giNrRecord2(liCount1)

                    VerwijderKolommenMonstersBepaald = True
                    lsDesc = ""
                    ' Both calls use the same arguments. The first tests for any sample names, and
                    ' the second keeps the trimmed list. lsResult is read afterwards as the
                    ' matching list of result codes.
                    If Not Trim(WORD2.GetMonsterNamen14Record(liCount1, liCount2, lsResult, VerwijderKolommenMonstersBepaald, lsDesc)) = "" Then

                        VerwijderKolommenMonstersBepaald = True
                        lsDesc = ""
                        lsParsDesc = Trim(WORD2.GetMonsterNamen14Record(liCount1, liCount2, lsResult, VerwijderKolommenMonstersBepaald, lsDesc))

                        ' Sample names separated by ";" are turned into separate pipe fields, so
                        ' one entry can hold several samples.
                        lsParsDesc = Replace(lsParsDesc, ";", "|")
                        If Left(lsParsDesc, 1) = "|" Then lsParsDesc = Mid(lsParsDesc, 2)
                        If Left(lsResult, 1) = "|" Then lsResult = Mid(lsResult, 2)

                        liCountMnstr = 0
                        Do
                            liCountMnstr = liCountMnstr + 1
                            lsDesc = RALVORIA_General.General.GetField(lsParsDesc, CStr(liCountMnstr))
                            If lsDesc = "" Then Exit Do

                            lsParsResult = RALVORIA_General.General.GetField(lsResult, CStr(liCountMnstr))
                            WrittenTerm = True
                            ' Digits 1 to 4 of the RUBRIEK(10) mask suppress their code when they
                            ' are "0". Code 5 is written only when digit 5 is "1", so the mask
                            ' "111" suppresses code 5 because Mid returns "". An empty mask writes
                            ' every code except 5.
                            If Not RUBRIEK(10) = "" Then
                                If lsParsResult = "1" And Len(RUBRIEK(10)) >= 1 Then
                                    If Mid(RUBRIEK(10), 1, 1) = "0" Then WrittenTerm = False
                                ElseIf lsParsResult = "2" And Len(RUBRIEK(10)) >= 2 Then
                                    ' verwijzing naar rubriek 10  ( index 10 )
                                    If Mid(RUBRIEK(10), 2, 1) = "0" Then WrittenTerm = False
                                ElseIf lsParsResult = "3" And Len(RUBRIEK(10)) >= 3 Then
                                    If Mid(RUBRIEK(10), 3, 1) = "0" Then WrittenTerm = False
                                ElseIf lsParsResult = "4" And Len(RUBRIEK(10)) >= 4 Then
                                    If Mid(RUBRIEK(10), 4, 1) = "0" Then WrittenTerm = False
                                ElseIf lsParsResult = "5" Then
                                    WrittenTerm = False
                                    If Mid(RUBRIEK(10), 5, 1) = "1" Then WrittenTerm = True
                                End If
                            Else
                                If lsParsResult = "5" Then WrittenTerm = False
                            End If

                            If WrittenTerm = True Then
                                WrittenTerm = False

                                ' The duplicate key is "sample: object", with ", room" added when
                                ' RUBRIEK(9) is not "0". liCount15 counts only entries that are
                                ' not duplicates, and that count goes into the sentence.
                                If RUBRIEK(9) = "0" Then
                                    If InStr(UCase(lsMonsternames), "|" & UCase(lsDesc & ": " & gsObjectNaam(liCount1, liCount2)) & "|") = 0 Then
                                        WrittenTerm = True
                                    End If
                                Else
                                    If InStr(UCase(lsMonsternames), "|" & UCase(lsDesc & ": " & gsObjectNaam(liCount1, liCount2) & ", " & gsRuimteNaam(liCount1)) & "|") = 0 Then
                                        WrittenTerm = True
                                    End If
                                End If
                                If WrittenTerm Then
                                    liCount15 = liCount15 + 1
                                    If RUBRIEK(9) = "0" Then
                                        lsMonsternames = lsMonsternames & lsDesc & ": " & gsObjectNaam(liCount1, liCount2) & "|"
                                    Else
                                        lsMonsternames = lsMonsternames & lsDesc & ": " & gsObjectNaam(liCount1, liCount2) & ", " & gsRuimteNaam(liCount1) & "|"
                                    End If

                                    ' Uses the same zero-padded 49-character name, code prefix and
                                    ' "|" as the result routine, so Mid from 52 later gives back
                                    ' the display text.
                                    lsDescTerm = lsDesc
                                    Do
                                        lsDescTerm = "0" & lsDescTerm
                                        If Len(lsDescTerm) >= 49 Then Exit Do
                                    Loop
                                    lsDescTerm = lsParsResult & lsDescTerm
                                    If RUBRIEK(9) = "0" Then
                                        lsDescTerm = lsDescTerm & "|" & lsDesc & ": " & gsObjectNaam(liCount1, liCount2)
                                    Else
                                        lsDescTerm = lsDescTerm & "|" & lsDesc & ": " & gsObjectNaam(liCount1, liCount2) & ", " & gsRuimteNaam(liCount1)
                                    End If
                                    liCountSort = liCountSort + 1
                                    ReDim Preserve SortLst(liCountSort)
                                    SortLst(liCountSort) = lsDescTerm
                                End If
                            End If

                            ' Checked after the sample is handled: a sample without a matching
                            ' code is treated once with code "" and then ends the scan of this
                            ' object.
                            If lsParsResult = "" Then Exit Do

                        Loop
                    End If
                Next
            Next

        Else
            If NCOL > 15 Then
                ' The count is derived from the column count. NCOL 19 gives (19 - 12 - 1) / 2 = 3,
                ' while NCOL 18 gives 2.5, which CShort rounds to the even 2. An NCOL below 15
                ' leaves the count at 0.
                liCount15 = CShort(((NCOL - 12) - 1) / 2)
            ElseIf NCOL = 15 Then
                liCount15 = 1
            End If
        End If

        ' More than one sample uses the plural text with "@NR" replaced by the count, one sample
        ' uses lsWel1, and none uses lsNiet. An empty text takes the built-in Dutch sentence, and
        ' "X" suppresses the sentence.
        If liCount15 > 1 Then
            lszin = Trim(lsWelMeervoud)

            If lszin = "" And Not lszin = "X" Then
                lszin = "Tijdens het onderzoek zijn van @NR asbestverdachte materialen materiaalmonsters genomen ter karakterisering op de aanwezigheid van asbest. De monsters zijn in een door RvA Testen geaccrediteerd laboratorium geanalyseerd."
            ElseIf Trim(lszin) = "X" Then
                lszin = ""
            End If

            If InStr(lszin, "@NR") > 0 Then
                lszin = Left(lszin, InStr(lszin, "@NR") - 1) & CStr(liCount15) & Mid(lszin, InStr(lszin, "@NR") + 3)
            End If
        ElseIf liCount15 = 1 Then
            lszin = lsWel1

            If lszin = "" And Not lszin = "X" Then
                lszin = "Tijdens het onderzoek is van asbestverdachte materialen één materiaalmonster genomen ter karakterisering op de aanwezigheid van asbest. Het monster is in een door RvA Testen geaccrediteerd laboratorium geanalyseerd."
            ElseIf Trim(lszin) = "X" Then
                lszin = ""
            End If
        Else
            lszin = lsNiet

            If lszin = "" And Not lszin = "X" Then
                lszin = "Tijdens het onderzoek zijn geen asbestverdachte materialen bemonsterd."
            ElseIf Trim(lszin) = "X" Then
                lszin = ""
            End If
        End If

        ' Sorted entries are joined with ";~|" and closed with ".|". For A and B this gives
        ' "A;~|B.|", so each pipe field later becomes one tabbed line that already carries its own
        ' break or final full stop.
        If liCountSort > 0 Then
            ReDim SortList(liCountSort)
            SortlistID = liCountSort

            For liCount = 1 To liCountSort
                SortList(liCount) = SortLst(liCount)
            Next liCount

            On Error Resume Next
            Array.Sort(SortList)
            On Error GoTo 0

            lsMonsternames = ""
            For liCount = 1 To SortlistID
                lsDescTerm = SortList(liCount)
                lsDescTerm = Mid(lsDescTerm, 52)
                If lsMonsternames <> "" Then lsMonsternames = lsMonsternames & ";~|"
                lsMonsternames = lsMonsternames & lsDescTerm
            Next

            lsMonsternames = lsMonsternames & ".|"
        End If

        If Not lszin = "" Then
            lszin = lszin & " "
            If TEXTVERW = "3" Then
                ' In collected-text mode the routine returns before writing anything, including
                ' the list and the closing break.
                Exit Sub
            Else
                OUTSTR(lszin, WAIT)
                ' The list is only kept when lsOpsommingOnder is "1" and at least one sample was
                ' counted. Otherwise only the sentence is written.
                If Not (lsOpsommingOnder = "1" And liCount15 > 0) Then lsMonsternames = ""
                If lsMonsternames <> "" And Not lsMonsternames = "|" Then

                    RALVORIA_General.General.LKE("[FormatParagraph .After=""1 pt""]")
                    RALVORIA_General.General.LKE("[FormatParagraph .KeepWithNext=1]")
                    OUTSTR("~", WAIT)

                    RALVORIA_General.General.LKE("[FormatTabs .ClearAll]")

                    lsproc1 = "0,8" : lsproc2 = "1,6"
                    ' Tab positions follow the same rules as in the result routine but are read
                    ' from RUBRIEK(11) and RUBRIEK(12): both must parse, lie between -1 and 30,
                    ' and the second must be larger.
                    If Not RUBRIEK(11) = "" And Not RUBRIEK(12) = "" Then
                        Dim X As Double = -9999
                        Dim Y As Double = -9999

                        On Error Resume Next
                        X = CorrigeerDecimaal(RUBRIEK(11))
                        Y = CorrigeerDecimaal(RUBRIEK(12))
                        On Error GoTo 0
                        If X > -1 And Y > -1 And X < 30 And Y < 30 Then
                            If Y > X Then
                                lsproc1 = CStr(X)
                                lsproc2 = CStr(Y)
                            End If
                        End If
                    End If
                    RALVORIA_General.General.LKE("[FormatTabs .Position = """ & lsproc1 & " cm"", .Align = 0, .Leader = 0, .Set]")
                    RALVORIA_General.General.LKE("[FormatTabs .Position = """ & lsproc2 & " cm"", .Align = 0, .Leader = 0, .Set]")

                    ' Paragraph spacing comes from RUBRIEK(14) in points, and any value outside 0
                    ' to 10, including one that cannot be parsed, becomes 1.
                    liCount = -9999
                    If Not RUBRIEK(14) = "" Then
                        On Error Resume Next
                        liCount = CShort(RUBRIEK(14))
                        On Error GoTo 0
                    End If
                    If liCount < 0 Or liCount > 10 Then liCount = 1
                    lslang = CStr(liCount)

                    RALVORIA_General.General.LKE("[FormatParagraph .Before=""" & lslang & " pt"", .After=""" & lslang & " pt"", .LineSpacingRule = 0, .LineSpacing = """", .LeftIndent = """ & lsproc2 & " cm"", .FirstIndent = ""-" & lsproc2 & " cm""]")

                    ' The leading pipe is removed so that GetField field 1 is the first sorted
                    ' entry.
                    If Left(lsMonsternames, 1) = "|" Then lsMonsternames = Mid(lsMonsternames, 2)
                    liCountMnstr = 0
                    Do
                        liCountMnstr = liCountMnstr + 1
                        lsDescTerm = RALVORIA_General.General.GetField(lsMonsternames, CStr(liCountMnstr))
                        If lsDescTerm = "" Then Exit Do

                        ' Each line gets the RUBRIEK(13) bullet, or "-" when it is empty, between
                        ' two tabs, matching the hanging indent set above.
                        lsDesc = "-"
                        If Not RUBRIEK(13) = "" Then
                            lsDesc = RUBRIEK(13)
                        End If
                        OUTSTR("{TAB}" & lsDesc & "{TAB}" & lsDescTerm, WAIT)

                    Loop

                    RALVORIA_General.General.LKE("[FormatParagraph .KeepWithNext=0]")
                End If
                ' A closing break is written when lsEnter is not "0", or whenever a list was
                ' written so that the list paragraph is closed.
                If (lsEnter <> "0") Or Not (lsMonsternames = "") Then
                    OUTSTR("~", WAIT)
                End If
                RALVORIA_General.General.LKE("[Style ""Normal""]")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like Type0OnderzoekAdvies but for gsBOnderzoekAdvies and the remark gsToelBOnderzoek,
    ''' with its own translated defaults. A "[PROJECTOMSCHRIJVING]" placeholder is also replaced by
    ''' the short project description.
    ''' </summary>
    Sub TypeBOnderzoekAdvies(ByRef lsTermJa As String, ByRef lsTermNee As String, ByRef lsEnter As String, ByRef lsToelichting As String)
        Dim lsOutput As String = ""

        If gsBOnderzoekAdvies = "1" Then
            ' The terms are ByRef: "X" clears the caller's term and an empty term is filled with
            ' the translated default.
            If Trim(lsTermJa) = "X" Then lsTermJa = "" Else If Trim(lsTermJa) = "" Then lsTermJa = VERTAAL.TEKST(152)
            lsOutput = lsTermJa
        Else
            If Trim(lsTermNee) = "X" Then lsTermNee = "" Else If Trim(lsTermNee) = "" Then lsTermNee = VERTAAL.TEKST(153)
            lsOutput = lsTermNee
        End If
        If lsOutput <> "" Then lsOutput = lsOutput & " "
        If lsToelichting = "1" Or lsToelichting = "2" Then
            If Trim(gsToelBOnderzoek) <> "" And Trim(gsToelBOnderzoek) <> "-1" Then
                If lsToelichting = "2" And lsOutput <> "" Then
                    If TEXTVERW = "3" Then
                        lsOutput = lsOutput & vbCrLf & vbCrLf
                    Else
                        lsOutput = lsOutput & "~"
                    End If
                End If
                lsOutput = lsOutput & Trim(gsToelBOnderzoek)
            End If
        End If

        ' The replacement runs after the remark is appended, so the placeholder is filled whether
        ' it appears in a term or in the remark.
        If lsOutput.IndexOf("[PROJECTOMSCHRIJVING]") > -1 Then
            lsOutput = lsOutput.Replace("[PROJECTOMSCHRIJVING]", gsProjectOmschrijvingKort)
        End If

        If lsOutput <> "" Then
            If TEXTVERW = "3" Then
                ' dit is deel van grotere tekstafmelding
            Else
                If lsEnter = "1" Then lsOutput = lsOutput & "~"
                OUTSTR(lsOutput, WAIT)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the yes or no term for gsDestructiefWerkUitgevoerd and its optional remark. The terms
    ''' are used exactly as passed, with no "X" or default handling. lsToelichtingEnters chooses
    ''' whether "##" in the remark becomes a real line break or a space.
    ''' </summary>
    Sub DestructiefOnderzoekGedaanAlgemeen(ByRef lsTermJa As String, ByRef lsTermNee As String, ByRef lsEnter As String, ByRef lsToelichting As String, ByRef lsToelichtingEnters As String)
        Dim lsOutput As String = ""

        If gsDestructiefWerkUitgevoerd = "1" Then
            lsOutput = lsTermJa
        Else
            lsOutput = lsTermNee
        End If

        If lsToelichting = "1" Or lsToelichting = "2" Then
            If Trim(gsDestructiefWerkUitgevoerdToelichting) <> "" And Trim(gsDestructiefWerkUitgevoerdToelichting) <> "-1" Then
                ' Unlike the other yes/no routines, the space after the term is only added when a
                ' remark actually follows.
                If lsOutput <> "" Then lsOutput = lsOutput & " "
                If lsToelichting = "2" And lsOutput <> "" Then
                    If TEXTVERW = "3" Then
                        lsOutput = lsOutput & vbCrLf & vbCrLf
                    Else
                        lsOutput = lsOutput & "~"
                    End If
                End If

                Dim lsToelichtingTekst As String  ' variabele vervanging voor correcte afhandeling van toelichtingen indien in laatste slot toelichting voorkomt
                ' "##" marks a break inside the stored remark. It becomes CRLF when
                ' lsToelichtingEnters is "1" and a single space otherwise.
                If lsToelichtingEnters = "1" Then
                    lsToelichtingTekst = Replace(gsDestructiefWerkUitgevoerdToelichting, "##", vbCrLf)
                Else
                    lsToelichtingTekst = Replace(gsDestructiefWerkUitgevoerdToelichting, "##", " ")
                End If

                lsOutput = lsOutput & Trim(lsToelichtingTekst)
            End If
        End If

        ' The test trims lsOutput, so a term made only of spaces with no remark writes nothing.
        If Not Trim(lsOutput) = "" Then
            If TEXTVERW = "3" Then
                ' dit is deel van grotere tekstafmelding
            Else
                If lsEnter = "1" Then lsOutput = lsOutput & "~"
                OUTSTR(lsOutput, WAIT)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lists every object whose gsObjectOnvoorzien is "1" in one sentence, optionally with its room
    ''' in parentheses. When none is flagged it writes translated text 154 instead.
    ''' </summary>
    Sub OnvoorzienObjecten(ByRef lsAddRuimte As String, ByRef lsEnter As String)

        Dim lsOutput As String = ""
        Dim liCountObject As Short
        Dim liCountRuimte As Short
        Dim liCountRuimtes As Short = 0

        For liCountRuimte = 1 To giNrRecord1
            For liCountObject = 1 To giNrRecord2(liCountRuimte)
                If gsObjectOnvoorzien(liCountRuimte, liCountObject) = "1" Then
                    ' Counts flagged objects, not rooms, and that count chooses between the plural
                    ' and singular wrapping texts.
                    liCountRuimtes = liCountRuimtes + 1
                    If lsOutput <> "" Then lsOutput = lsOutput & "@"
                    lsOutput = lsOutput & gsObjectNaam(liCountRuimte, liCountObject)
                    If lsAddRuimte = "1" Then lsOutput = lsOutput & " (" & gsRuimteNaam(liCountRuimte) & ")"
                End If
            Next
        Next

        If lsOutput = "" Then
            lsOutput = VERTAAL.TEKST(154)
        Else
            ' Items are joined with "@" first so that the last separator can be found and replaced
            ' by the translated joining word, and the rest become ", ". A, B and C become "A, B"
            ' then the joining word then "C".
            If InStrRev(lsOutput, "@") > 0 Then lsOutput = Left(lsOutput, InStrRev(lsOutput, "@") - 1) & " " & VERTAAL.TEKST(5) & " " & Mid(lsOutput, InStrRev(lsOutput, "@") + 1)
            lsOutput = Replace(lsOutput, "@", ", ")
            If liCountRuimtes > 1 Then
                lsOutput = Trim(VERTAAL.TEKST(155) & " " & lsOutput & " " & VERTAAL.TEKST(156))
            Else
                lsOutput = Trim(VERTAAL.TEKST(157) & " " & lsOutput & " " & VERTAAL.TEKST(158))
            End If
        End If

        If Not lsOutput = "" Then
            If TEXTVERW = "3" Then
                ' dit is deel van grotere tekstafmelding
            Else
                If lsEnter = "1" Then lsOutput = lsOutput & "~"
                OUTSTR(lsOutput, WAIT)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns through ByRef parameters the list of performer names, their birth dates and their
    ''' codes from UITVOERDERSSCA.DAT. Fields 1 to 3 of each file line are the name, the code and
    ''' the birth date. RUBRIEK(2) "1" adds codes to the names and RUBRIEK(3) is a label in front of
    ''' the code. RUBRIEK(4) is a prefix before each name, and RUBRIEK(5) "1" gives one name per
    ''' line.
    ''' </summary>
    Sub BepaalUitvoerdersDatumsSca(ByRef lsUitvoerder As String, ByRef lsGeboortedatums As String, ByRef lsSCACodes As String, ByRef RUBRIEK() As String, ByRef lsUseSourceOfData As String)

        Dim lsInspectors As String
        Dim lsRecord As String
        Dim lsResult As String
        Dim liCount As Short
        Dim liCount2 As Short
        Dim lsMnt As String
        Dim lsMntVerzameling As String
        Dim liCount1 As Short
        Dim liCount3 As Integer
        Dim liAantal2 As Short
        Dim iFf As Short
        Dim WelNiet As String
        Dim GNS(,) As String = {{""}}
        Dim liMntUitvoerdersNr As String = "0"
        Dim lsNaam As String = ""
        Dim lsSCA As String = ""
        Dim lsGebr As String = "0"
        ' Reading the RUBRIEK entries under On Error Resume Next keeps the defaults when the array
        ' is shorter than six elements.
        On Error Resume Next
        liMntUitvoerdersNr = RUBRIEK(2)
        lsNaam = RUBRIEK(3)
        lsSCA = RUBRIEK(4)
        lsGebr = RUBRIEK(5)
        On Error GoTo 0

        ' UITVOSCADAT(row) holds the number of names in GNS row "row". Both use index 1 upward,
        ' and row 0 is unused.
        Dim UITVOSCADAT() As Short
        Dim liAantal14 As Short = 0

        ReDim UITVOSCADAT(liAantal14)

        ' lsUseSourceOfData "1" takes the names from gsNaamInspecteurs. Separators " en ", ";" and
        ' "," are unified to "|", and all names go into GNS row 1 in order.
        If lsUseSourceOfData = "1" Then
            'haal uit geg blad

            lsInspectors = ""
            On Error Resume Next
            lsInspectors = gsNaamInspecteurs
            On Error GoTo 0

            lsInspectors = Replace(lsInspectors, " en ", "|")
            lsInspectors = Replace(lsInspectors, "; ", "|")
            lsInspectors = Replace(lsInspectors, ", ", "|")
            lsInspectors = Replace(lsInspectors, ";", "|")
            lsInspectors = Replace(lsInspectors, ",", "|")
            lsInspectors = Replace(lsInspectors, "; ", "|")
            liCount1 = 0
            Do
                liCount1 = liCount1 + 1
                lsRecord = RALVORIA_General.General.GetField(lsInspectors, CStr(liCount1))
                If lsRecord = "" Then Exit Do

                If liAantal14 = 0 Then
                    liAantal14 = 1
                    ReDim UITVOSCADAT(liAantal14)
                    ReDim GNS(liAantal14, 200)
                End If

                UITVOSCADAT(liAantal14) = liCount1
                GNS(liAantal14, liCount1) = lsRecord

            Loop
        Else

            liAantal14 = giNrRecord1
            ReDim UITVOSCADAT(liAantal14)
            ReDim GNS(liAantal14, 200)

            WelNiet = "|"
            ' ALS POSTNR IN COMPLEX DAN WERKT DIT NIET!!!
            If gbComplex AndAlso giNr5Records > 0 Then 'altijd op aggregate niveau-eerste postnummer ophalen

                liAantal14 = 1
                ReDim UITVOSCADAT(liAantal14)
                ReDim GNS(liAantal14, 200)

                For liCount1 = 1 To giNr5Records
                    lsRecord = RALVORIA_General.General.GetField(gs5Records(liCount1), CStr(6))
                    If Not lsRecord = "" Then
                        If Not WelNiet.IndexOf("|" & lsRecord.ToUpper & "|") > -1 Then
                            UITVOSCADAT(liAantal14) += 1
                            GNS(liAantal14, UITVOSCADAT(liAantal14)) = lsRecord
                            WelNiet = WelNiet & lsRecord.ToUpper & "|"
                        End If
                    End If
                Next

            Else

                If liAantal14 > 0 Then
                    For liCount1 = 1 To liAantal14
                        UITVOSCADAT(liCount1) = giNrRecord2(liCount1)
                        If UITVOSCADAT(liCount1) > 0 Then
                            For liCount2 = 1 To UITVOSCADAT(liCount1)
                                GNS(liCount1, liCount2) = gsObjectNaamInspecteur(liCount1, liCount2)
                            Next
                        End If
                    Next
                End If

            End If
        End If

        ' verwijder bij select "alle" in keuzelijst double uitvoerders
        lsMntVerzameling = "|"
        lsRecord = ""

        If liAantal14 > 0 Then
            lsResult = "|"
            For liCount1 = 1 To liAantal14
                If UITVOSCADAT(liCount1) > 0 Then
                    For liCount2 = 1 To UITVOSCADAT(liCount1)

                        liCount3 = 0
                        ' One GNS entry can carry several names separated by "#". They are split
                        ' so that each is checked and added on its own.
                        Dim NnTr As String = GNS(liCount1, liCount2).Replace("#", "|")

                        Do
                            liCount3 = liCount3 + 1
                            lsRecord = gsRALVORIAGeneral.GetField(NnTr, CStr(liCount3))
                            If lsRecord = "" Then Exit Do

                            Dim llUitvoerder As Boolean = True
                            ' lsResult is a case-insensitive "|name|" register, so a name that
                            ' appears on several objects is handled once.
                            If lsResult.ToLower.IndexOf("|" & lsRecord.ToLower & "|") > -1 Then
                                llUitvoerder = False
                            End If

                            If llUitvoerder Then
                                lsResult = lsResult & lsRecord & "|"
                                ' With codes requested, the file is scanned for the first line
                                ' whose field 1 matches the name, trimmed and case-insensitively.
                                ' Its field 2 is taken as the code, and a failed open leaves the
                                ' code empty.
                                If liMntUitvoerdersNr = "1" And Not lsRecord = "" Then
                                    lsSCACodes = ""
                                    liAantal2 = 0
                                    On Error GoTo errfile
                                    iFf = FreeFile()
                                    FileOpen(iFf, CheckCfgMap("UITVOERDERSSCA.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                                    On Error GoTo 0
                                    If liAantal2 = 0 Then
                                        Do While Not EOF(iFf)
                                            lsMnt = LineInput(iFf)
                                            If UCase(Trim(RALVORIA_General.General.GetField(lsMnt, CStr(1)))) = UCase(Trim(lsRecord)) Then
                                                lsSCACodes = RALVORIA_General.General.GetField(lsMnt, CStr(2))
                                                Exit Do
                                            End If
                                        Loop
                                        FileClose(iFf)
                                    End If

                                    ' For the code-only and date-only selections, RUBRIEK(1) keeps
                                    ' the name bare. Otherwise the code is appended between
                                    ' translated texts 1212 and 1213, with the RUBRIEK(3) label
                                    ' first when it is set.
                                    If Not RUBRIEK(1) = "SCAUITVOERDER" And Not RUBRIEK(1) = "GEBOORTEDATUMUITVOERDER" Then
                                        If Not lsSCACodes = "" Then
                                            If Not Trim(lsNaam) = "" Then
                                                lsRecord = lsRecord & " " & VERTAAL.TEKST(1212) & lsNaam & " " & lsSCACodes & VERTAAL.TEKST(1213)
                                            Else
                                                lsRecord = lsRecord & " " & VERTAAL.TEKST(1212) & lsSCACodes & VERTAAL.TEKST(1213)
                                            End If
                                        End If
                                    End If

                                End If
                                If Not RUBRIEK(1) = "SCAUITVOERDER" And Not RUBRIEK(1) = "GEBOORTEDATUMUITVOERDER" Then
                                    If Not Trim(lsSCA) = "" Then lsRecord = Trim(lsSCA) & " " & lsRecord
                                End If
                                '
                                ' Qualificiteit plaatsen met komma en "en"
                                '
                                lsRecord = Replace(lsRecord, ",", "|")
                                lsRecord = Replace(lsRecord, ";", "|")
                                liCount = 0
                                Do
                                    liCount = liCount + 1
                                    lsMnt = RALVORIA_General.General.GetField(lsRecord, CStr(liCount))
                                    If lsMnt = "" Then Exit Do
                                    If InStr(LCase(lsMntVerzameling), "|" & LCase(lsMnt) & "|") = 0 Then lsMntVerzameling = lsMntVerzameling & lsMnt & "|"
                                Loop
                            End If
                        Loop
                    Next
                End If
            Next
        End If

        ' Nothing collected means every row was empty. The names are then taken from
        ' gsNaamInspecteurs again and decorated in the same way, but with the code shown as
        ' "(label code)".
        If lsMntVerzameling = "|" Then

            lsMntVerzameling = Replace(gsNaamInspecteurs, " en ", "|")
            lsMntVerzameling = Replace(lsMntVerzameling, ", ", "|")
            lsMntVerzameling = Replace(lsMntVerzameling, "; ", "|")
            lsMntVerzameling = Replace(lsMntVerzameling, ",", "|")
            lsMntVerzameling = Replace(lsMntVerzameling, ";", "|")

            If liMntUitvoerdersNr = "1" And Not lsMntVerzameling = "" Then
                liCount = 0
                Do
                    Dim lsMntHulp As String = ""
                    liCount = liCount + 1
                    lsMntHulp = gsRALVORIAGeneral.GetField(lsMntVerzameling, CStr(liCount))
                    If lsMntHulp = "" Then Exit Do

                    lsSCACodes = ""
                    liAantal2 = 0
                    On Error GoTo errfile
                    iFf = FreeFile()
                    FileOpen(iFf, CheckCfgMap("UITVOERDERSSCA.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                    On Error GoTo 0
                    If liAantal2 = 0 Then
                        Do While Not EOF(iFf)
                            lsMnt = LineInput(iFf)
                            If UCase(Trim(RALVORIA_General.General.GetField(lsMnt, CStr(1)))) = UCase(Trim(lsMntHulp)) Then
                                lsSCACodes = RALVORIA_General.General.GetField(lsMnt, CStr(2))
                                Exit Do
                            End If
                        Loop
                        FileClose(iFf)
                    End If

                    If Not RUBRIEK(1) = "SCAUITVOERDER" And Not RUBRIEK(1) = "GEBOORTEDATUMUITVOERDER" Then
                        If Not lsSCACodes = "" Then
                            If Not Trim(lsNaam) = "" Then
                                lsMntHulp = lsMntHulp & " (" & lsNaam & " " & lsSCACodes & ")"
                            Else
                                lsMntHulp = lsMntHulp & " (" & lsSCACodes & ")"
                            End If
                        End If
                    End If

                    If Not RUBRIEK(1) = "SCAUITVOERDER" And Not RUBRIEK(1) = "GEBOORTEDATUMUITVOERDER" Then
                        If Not Trim(lsSCA) = "" Then lsMntHulp = Trim(lsSCA) & " " & lsMntHulp
                    End If

                    If Not lsRecord = "" Then lsRecord = lsRecord & "|"
                    lsRecord = lsRecord & lsMntHulp

                Loop
            Else
                lsRecord = lsMntVerzameling
            End If

            lsMntVerzameling = lsRecord
        End If

        ' Removes the outer pipes so that the list can be joined below. An empty list stays empty.
        If Left(lsMntVerzameling, 1) = "|" Then lsMntVerzameling = Mid(lsMntVerzameling, 2)
        If Right(lsMntVerzameling, 1) = "|" Then lsMntVerzameling = Left(lsMntVerzameling, Len(lsMntVerzameling) - 1)

        lsUitvoerder = lsMntVerzameling
        ' RUBRIEK(5) "1" puts each name on its own line. Otherwise the last pipe becomes " en "
        ' and the rest ", ", so A|B|C becomes "A, B en C".
        If lsGebr = "1" Then
            lsUitvoerder = Replace(lsUitvoerder, "|", vbCrLf)
        Else
            If InStr(lsUitvoerder, "|") > 0 Then lsUitvoerder = Left(lsUitvoerder, InStrRev(lsUitvoerder, "|") - 1) & " en " & Mid(lsUitvoerder, InStrRev(lsUitvoerder, "|") + 1)
            lsUitvoerder = Replace(lsUitvoerder, "|", ", ")
        End If

        lsGeboortedatums = ""
        lsSCACodes = ""

        ' This first open only tests that the file exists. On failure errfile sets liAantal2 to 1
        ' and execution resumes, so the dates and codes stay empty.
        liAantal2 = 0
        On Error GoTo errfile
        iFf = FreeFile()
        FileOpen(iFf, CheckCfgMap("UITVOERDERSSCA.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0

        If liAantal2 = 0 Then
            FileClose(iFf)
            ' Each name is looked up as it stands in the final list, so a name that carries a
            ' prefix or code only matches a file line with an identical field 1. A name with no
            ' match gives "nb" for both its code and its date.
            lsInspectors = lsMntVerzameling
            liCount1 = 0
            Do
                liCount1 = liCount1 + 1
                lsMnt = RALVORIA_General.General.GetField(lsInspectors, CStr(liCount1))
                If lsMnt = "" Then Exit Do

                On Error GoTo errfile
                iFf = FreeFile()
                FileOpen(iFf, CheckCfgMap("UITVOERDERSSCA.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                On Error GoTo 0
                Dim llSCA As String = "nb"
                Dim llGebrdt As String = "nb"

                Do While Not EOF(iFf)
                    lsRecord = LineInput(iFf)
                    If UCase(Trim(RALVORIA_General.General.GetField(lsRecord, CStr(1)))) = UCase(Trim(lsMnt)) Then
                        llSCA = RALVORIA_General.General.GetField(lsRecord, CStr(2))
                        llGebrdt = RALVORIA_General.General.GetField(lsRecord, CStr(3))
                        Exit Do
                    End If
                Loop
                lsGeboortedatums = lsGeboortedatums & llGebrdt & "|"
                lsSCACodes = lsSCACodes & llSCA & "|"
                FileClose(iFf)
            Loop

        End If

        If Left(lsGeboortedatums, 1) = "|" Then lsGeboortedatums = Mid(lsGeboortedatums, 2)
        If Right(lsGeboortedatums, 1) = "|" Then lsGeboortedatums = Left(lsGeboortedatums, Len(lsGeboortedatums) - 1)
        ' Both result lists are joined like the names: the last pipe becomes " en " and the rest
        ' ", ".
        If InStr(lsGeboortedatums, "|") > 0 Then lsGeboortedatums = Left(lsGeboortedatums, InStrRev(lsGeboortedatums, "|") - 1) & " en " & Mid(lsGeboortedatums, InStrRev(lsGeboortedatums, "|") + 1)
        lsGeboortedatums = Replace(lsGeboortedatums, "|", ", ")

        If Left(lsSCACodes, 1) = "|" Then lsSCACodes = Mid(lsSCACodes, 2)
        If Right(lsSCACodes, 1) = "|" Then lsSCACodes = Left(lsSCACodes, Len(lsSCACodes) - 1)
        If InStr(lsSCACodes, "|") > 0 Then lsSCACodes = Left(lsSCACodes, InStrRev(lsSCACodes, "|") - 1) & " en " & Mid(lsSCACodes, InStrRev(lsSCACodes, "|") + 1)
        lsSCACodes = Replace(lsSCACodes, "|", ", ")

        Exit Sub

' Shared by every FileOpen in this routine. Resume Next continues after the failed open, and the
' liAantal2 flag makes the read loop be skipped.
errfile:
        liAantal2 = 1
        Resume Next

    End Sub

    ''' <summary>
    ''' Turns a pipe-separated list into readable text and reports its size as 0, 1 or 2, where 2
    ''' means two or more. "|a|b|c|" becomes "a, b" then the translated joining word then "c", with
    ''' count 2. "|a|" gives "a" with count 1, and "|" or "" gives "" with count 0.
    ''' </summary>
    Function VervangPipeDoorEnKomma(ByVal lsTekst As String, ByRef liAantal As Short) As String

        If lsTekst = "|" Then lsTekst = ""
        If Left(lsTekst, 1) = "|" Then lsTekst = Mid(lsTekst, 2)

        liAantal = 0
        If Not lsTekst = "" Then
            ' The trailing pipe has to go first, otherwise InStrRev would find it and put the
            ' joining word at the end.
            If Right(lsTekst, 1) = "|" Then lsTekst = Left(lsTekst, Len(lsTekst) - 1)
            liAantal = 1
            If InStrRev(lsTekst, "|") > 0 Then
                liAantal = 2
                lsTekst = Left(lsTekst, InStrRev(lsTekst, "|") - 1) & " " & VERTAAL.TEKST(5) & " " & Mid(lsTekst, InStrRev(lsTekst, "|") + 1)
            End If
            lsTekst = Replace(lsTekst, "|", ", ")
        End If

        Return lsTekst

    End Function

    ''' <summary>
    ''' Splits gsTechnischVerantwoordelijke into names and finds each name's code and birth date in
    ''' UITVOERDERSSCA.DAT. It returns three lists formatted with the translated joining text.
    ''' RUBRIEK(2) to RUBRIEK(5) have the same meaning as in BepaalUitvoerdersDatumsSca.
    ''' </summary>
    Sub BepaalTechnischVerantwoordelijke(ByRef TechnischVerantwoordelijke As String, ByRef lsGeboortedatums As String, ByRef lsSCACodes As String, ByRef RUBRIEK() As String)

        Dim lsRecord As String
        Dim liCount As Short
        Dim lsMnt As String
        Dim lsMntVerzameling As String
        Dim liCount1 As Short
        Dim liAantal2 As Short
        Dim iFf As Short
        Dim liMntUitvoerdersNr As String = "0"
        Dim lsNaam As String = ""
        Dim lsSCA As String = ""
        Dim lsGebr As String = "0"

        On Error Resume Next
        liMntUitvoerdersNr = RUBRIEK(2)
        lsNaam = RUBRIEK(3)
        lsSCA = RUBRIEK(4)
        lsGebr = RUBRIEK(5)
        On Error GoTo 0

        Dim liAantal14 As Short = 0

        ' TVName, TVSCA and TVGebr are parallel arrays indexed from 1. Each name is added in input
        ' order with an empty code and date.
        Dim TVName() As String = {""}
        Dim TVSCA() As String = {""}
        Dim TVGebr() As String = {""}
        ReDim TVName(0)
        ReDim TVSCA(0)
        ReDim TVGebr(0)

        lsMntVerzameling = ""
        On Error Resume Next
        lsMntVerzameling = gsTechnischVerantwoordelijke
        On Error GoTo 0

        ' The same separators as for the performers (" en ", ";" and ",") are unified to "|"
        ' before splitting.
        lsMntVerzameling = Replace(lsMntVerzameling, " en ", "|")
        lsMntVerzameling = Replace(lsMntVerzameling, "; ", "|")
        lsMntVerzameling = Replace(lsMntVerzameling, ", ", "|")
        lsMntVerzameling = Replace(lsMntVerzameling, ";", "|")
        lsMntVerzameling = Replace(lsMntVerzameling, ",", "|")
        lsMntVerzameling = Replace(lsMntVerzameling, "; ", "|")
        liCount1 = 0
        Do
            liCount1 = liCount1 + 1
            lsRecord = gsRALVORIAGeneral.GetField(lsMntVerzameling, CStr(liCount1))
            If lsRecord = "" Then Exit Do

            liAantal14 = liAantal14 + 1
            ReDim Preserve TVName(liAantal14)
            ReDim Preserve TVSCA(liAantal14)
            ReDim Preserve TVGebr(liAantal14)
            TVName(liAantal14) = lsRecord
            TVSCA(liAantal14) = ""
            TVGebr(liAantal14) = ""
        Loop

        lsSCACodes = ""
        lsGeboortedatums = ""
        TechnischVerantwoordelijke = ""

        If liAantal14 > 0 Then

            liAantal2 = 0

            On Error GoTo errfile
            iFf = FreeFile()
            FileOpen(iFf, CheckCfgMap("UITVOERDERSSCA.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            On Error GoTo 0

            If liAantal2 = 0 Then
                ' The file is read once. Each line is compared with every name and fills only the
                ' first match; empty values in the file do not overwrite what was found earlier,
                ' but a later matching line can replace an earlier value.
                Do While Not EOF(iFf)
                    lsMnt = LineInput(iFf)
                    If Not IsNothing(lsMnt) AndAlso Not lsMnt.Trim = "" Then
                        For liCount = 1 To liAantal14
                            If UCase(Trim(RALVORIA_General.General.GetField(lsMnt, CStr(1)))) = UCase(Trim(TVName(liCount))) Then
                                lsMntVerzameling = RALVORIA_General.General.GetField(lsMnt, CStr(2))
                                If Not lsMntVerzameling = "" Then
                                    TVSCA(liCount) = lsMntVerzameling
                                End If
                                lsMntVerzameling = RALVORIA_General.General.GetField(lsMnt, CStr(3))
                                If Not lsMntVerzameling = "" Then
                                    TVGebr(liCount) = lsMntVerzameling
                                End If
                                Exit For
                            End If
                        Next
                    End If
                Loop
                FileClose(iFf)
            End If

            TechnischVerantwoordelijke = ""
            For liCount = 1 To liAantal14

                ' The RUBRIEK(4) prefix goes before every name and also before every code. Codes
                ' go into the name only when RUBRIEK(2) is "1" and a code was found.
                If Not lsSCA.Trim = "" Then TechnischVerantwoordelijke = TechnischVerantwoordelijke & lsSCA & " "
                TechnischVerantwoordelijke = TechnischVerantwoordelijke & TVName(liCount)
                If liMntUitvoerdersNr = "1" And Not TVSCA(liCount) = "" Then
                    If Not Trim(lsNaam) = "" Then
                        TechnischVerantwoordelijke = TechnischVerantwoordelijke & " (" & lsNaam & " " & TVSCA(liCount) & ")"
                    Else
                        TechnischVerantwoordelijke = TechnischVerantwoordelijke & " (" & TVSCA(liCount) & ")"
                    End If
                End If
                TechnischVerantwoordelijke = TechnischVerantwoordelijke & "|"

                If Not lsSCA.Trim = "" Then lsSCACodes = lsSCACodes & lsSCA & " "
                ' A name without a match still adds an empty position, so the three lists keep the
                ' same order and length.
                lsSCACodes = lsSCACodes & TVSCA(liCount)
                lsSCACodes = lsSCACodes & "|"
                lsGeboortedatums = lsGeboortedatums & TVGebr(liCount) & "|"

            Next

            ' Each pipe list is turned into message text with translated text 5 by
            ' SetFormatTextWithPipeForMessage. RUBRIEK(5) "1" then adds a line break after each
            ' nonempty result.
            TechnischVerantwoordelijke = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(TechnischVerantwoordelijke, VERTAAL.TEKSTEN(5))

            If lsGebr = "1" AndAlso Not TechnischVerantwoordelijke = "" Then
                TechnischVerantwoordelijke = TechnischVerantwoordelijke & "~"
            End If

            lsSCACodes = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsSCACodes, VERTAAL.TEKSTEN(5))
            If lsGebr = "1" AndAlso Not lsSCACodes = "" Then lsSCACodes = lsSCACodes & "~"

            lsGeboortedatums = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsGeboortedatums, VERTAAL.TEKSTEN(5))
            If lsGebr = "1" AndAlso Not lsGeboortedatums = "" Then lsGeboortedatums = lsGeboortedatums & "~"

        End If

        Exit Sub

' Resume Next continues after a failed open, and liAantal2 then skips the read loop, so the names
' are written without codes or dates.
errfile:
        liAantal2 = 1
        Resume Next

    End Sub

    ''' <summary>
    ''' Writes the yes or no answer for gsAanvullendOnderzoekOptie with the literal defaults "Ja"
    ''' and "Nee", and the remark gsAanvullendOnderzoek. There is no TEXTVERW check, so the text is
    ''' always sent through OUTSTR, and remark mode "2" always uses "~".
    ''' </summary>
    Sub AanvullendOnderzoekAdvies(ByRef lsTermJa As String, ByRef lsTermNee As String, ByRef lsEnter As String, ByRef lsToelichting As String)
        'aanvullend onderzoek/advies

        Dim lsOutput As String = ""

        If gsAanvullendOnderzoekOptie = "1" Then
            ' "X" clears the caller's term, and an empty term gets the literal default.
            If Trim(lsTermJa) = "X" Then lsTermJa = "" Else If Trim(lsTermJa) = "" Then lsTermJa = "Ja"
            lsOutput = lsTermJa
        Else
            If Trim(lsTermNee) = "X" Then lsTermNee = "" Else If Trim(lsTermNee) = "" Then lsTermNee = "Nee"
            lsOutput = lsTermNee
        End If
        If lsOutput <> "" Then lsOutput = lsOutput & " "
        If lsToelichting = "1" Or lsToelichting = "2" Then
            If Trim(gsAanvullendOnderzoek) <> "" And Trim(gsAanvullendOnderzoek) <> "-1" Then
                If lsToelichting = "2" And lsOutput <> "" Then
                    lsOutput = lsOutput & "~"
                End If
                lsOutput = lsOutput & Trim(gsAanvullendOnderzoek)
            End If
        End If

        If Not lsOutput = "" Then
            If lsEnter = "1" Then lsOutput = lsOutput & "~"
            OUTSTR(lsOutput, WAIT)
        End If

    End Sub
    ''' <summary>
    ''' Writes a yes or no term for any option value, with its remark. The parameters are passed by
    ''' value, so the "X" and default handling stays local.
    ''' </summary>
    Sub ToonJaNeeOptieMetToelichting(lsTermJa As String, lsTermNee As String, lsEnter As String, lsToelichting As String, ValueJaNeeOption As String, ValueJaNeeOptionRemark As String)
        'ja nee optie met toelichting

        Dim lsOutput As String = ""

        If ValueJaNeeOption = "1" Then
            If Trim(lsTermJa) = "X" Then lsTermJa = "" Else If Trim(lsTermJa) = "" Then lsTermJa = "Ja"
            lsOutput = lsTermJa
        Else
            If Trim(lsTermNee) = "X" Then lsTermNee = "" Else If Trim(lsTermNee) = "" Then lsTermNee = "Nee"
            lsOutput = lsTermNee
        End If

        ' Remark modes: 1 puts a space before the remark and turns "##" into a space, 2 uses a
        ' line break and turns "##" into "+~", 3 uses a space and "+~", and 4 uses a line break
        ' and a space. A remark that is blank or "-1" is left out.
        If lsToelichting = "1" Or lsToelichting = "2" Or lsToelichting = "3" Or lsToelichting = "4" Then
            If Trim(ValueJaNeeOptionRemark) <> "" And Trim(ValueJaNeeOptionRemark) <> "-1" Then
                If (lsToelichting = "2" Or lsToelichting = "4") And lsOutput <> "" Then
                    lsOutput = lsOutput & "~"
                ElseIf lsOutput <> "" Then
                    lsOutput = lsOutput & " "
                End If

                If lsToelichting = "2" Or lsToelichting = "3" Then
                    lsOutput = lsOutput & ValueJaNeeOptionRemark.Replace("##", "+~")
                Else
                    lsOutput = lsOutput & ValueJaNeeOptionRemark.Replace("##", " ")
                End If
            End If
        End If

        If Not lsOutput = "" Then
            If lsEnter = "1" Then lsOutput = lsOutput & "~"
            OUTSTR(lsOutput, WAIT)
        End If

    End Sub
    ''' <summary>
    ''' Reads a "#RRGGBB" string, skipping the first character, and parses each pair of hex digits.
    ''' "#1A2B3C" gives (26, 43, 60).
    ''' </summary>
    Function RGBfromHex(ByVal sHexVal As String) As (Long, Long, Long)

        Dim Red As Long
        Dim Green As Long
        Dim Blue As Long

        ' A short or non-hex string ends the parsing where it fails, and the components not yet
        ' set stay 0. "#FF" gives (255, 0, 0).
        Try
            Red = CLng("&H" & sHexVal.Substring(1, 2))
            Green = CLng("&H" & sHexVal.Substring(3, 2))
            Blue = CLng("&H" & sHexVal.Substring(5, 2))
        Catch ex As Exception
        End Try

        Return (Red, Green, Blue)

    End Function
End Module
