' Turns the analysis results of one or more samples into report text, either writing each piece
' out through OUTSTR or gathering it into lsRetourwaarde when lsPrinten is "0". The sample list
' comes in as a pipe- or semicolon-separated string, or from GetMonsterNamen14Record when it is
' empty. Each name may first be swapped for a linked name found in the global gs14Records. The
' code reads the shared arrays gsAnalyseMonsters, gsAnalyseProjecten and gsAnalyseResultaten,
' which are linked through their index fields, and it rewrites some AnalyseNaam and Meetwaarde
' entries in gsAnalyseResultaten in place. A counting pass runs first and either ends the call
' with a list of numbers (codes 6, 6a, 6b, 6c) or fixes the sample count used for headings; a
' placing pass then builds one text per sample.
Imports System.Runtime.InteropServices.Marshal
Imports RALVORIA.Asbestos
Imports RALVORIA.General
Partial Module WORD2


    ''' <summary>
    ''' The output is chosen by lsModusA, the conversion code, and by lsManierVanOpsomming, the
    ''' listing style; lsModus only decides whether a fallback text is written when nothing was
    ''' found. On return lbGeplaatst tells whether any text was produced. liHasAnalyses holds how
    ''' many linked results with a value the placing pass met, counted before any filter, so it
    ''' stays 0 for codes 6 to 6c. lsMonsterNamenTeVerwerken is written back in its normalised,
    ''' semicolon-separated form. liLooper and liLooper2 are only handed on to
    ''' GetMonsterNamen14Record.
    ''' </summary>
    Public Sub ShowAnalyseresultaten1(ByRef liLooper As Short, ByRef liLooper2 As Short, ByVal lsModusA As String, ByRef lsModus As String,
                                      ByRef lsMonsterNamenTeVerwerken As String, ByRef lbGeplaatst As Boolean, ByRef liHasAnalyses As Integer, Optional ByRef lsManierVanOpsomming As String = "", Optional ByRef lsPlaatsMonsterCodeCertificaat As String = "",
                                      Optional ByRef lsPlaatsResultatenVMMonster As String = "", Optional ByRef lsRetourwaarde As String = "", Optional ByVal lsPrinten As String = "1", Optional ByRef FilterAnalysis As Boolean = False, Optional ByVal VoegAnalyseresultatenVisueelNietToe As String = "0")



        Dim lsLaatsteMonsterAnm As String = ""
        Dim i As Short
        ' Number of samples placed in the placing pass. It decides whether "+~" goes before a
        ' heading, whether lsRetourwaarde is replaced or appended to, and, together with j,
        ' whether the fallback text is written.
        Dim x As Short
        ' Matches counted in the first pass. Unlike l, it is never overwritten by the visual
        ' replacement step, so the final fallback check still sees the first-pass count.
        Dim j As Short
        Dim k As Short
        ' Samples counted in the first pass, possibly replaced later by the count of names kept
        ' after visual replacement. A value above 1 makes the placing pass put a heading before
        ' each sample's results.
        Dim l As Short
        ' Link index read from a sample record. It stays -1 when the read raises an error, and
        ' that skips the linked lookup.
        Dim m As Integer
        ' Pipe-delimited list of project numbers for codes 6, 6b and 6c. Which project number is
        ' used depends on the code.
        Dim lsCertificaatNummers As String = ""
        ' Pipe-delimited list of the samples' own certificate numbers; it is written out for code
        ' 6a.
        Dim lsCertificaatNummers2 As String = ""
        Dim lsGetrouwdeMonsters As String
        Dim lsMonster As String
        Dim lsMonsterLatijn As String
        Dim lsMonsterCertificaat As String
        Dim lsMonsterAnm As String
        Dim n As Short
        ' Per-result flag: True when the current result passes the filter and should be added to
        ' the sample's text.
        Dim lbHasAnalyses As Boolean

        lbGeplaatst = False
        'Conversiecode voor 1 monster/projectnummer is 6
        j = 0
        liHasAnalyses = 0
        ' When no names are passed in, they are fetched from the table-14 records. The fetched
        ' string is then normalised the same way as a passed one.
        If lsMonsterNamenTeVerwerken = "" Then
            lsMonsterNamenTeVerwerken = GetMonsterNamen14Record(liLooper, liLooper2, lsLaatsteMonsterAnm, True, "")
        End If

        ' Both passes, down to the matching End If, run only when there is at least one name. With
        ' no names only the fallback check at the end runs, and j and x are both still 0 there.
        If lsMonsterNamenTeVerwerken <> "" Then
            ' Strips one leading and one trailing "|" and turns the remaining pipes into
            ' semicolons, so "|A|B|" becomes "A;B". Only one pipe is removed at each end.
            If Left(lsMonsterNamenTeVerwerken, 1) = "|" Then
                lsMonsterNamenTeVerwerken = Mid(lsMonsterNamenTeVerwerken, 2)
            End If
            If Right(lsMonsterNamenTeVerwerken, 1) = "|" Then
                lsMonsterNamenTeVerwerken = Left(lsMonsterNamenTeVerwerken, Len(lsMonsterNamenTeVerwerken) - 1)
            End If
            lsMonsterNamenTeVerwerken = Replace(lsMonsterNamenTeVerwerken, "|", ";")


            l = 0
            ' Working copy that the loop below consumes one name at a time.
            lsGetrouwdeMonsters = Trim(lsMonsterNamenTeVerwerken)
            'versie 2019.14
            If lsModusA = "6" Or lsModusA = "6b" Or lsModusA = "6c" Then
                ' Starting the list with a single "|" gives every later "|number|" search a
                ' delimiter on both sides. The same is done for the sample certificate list under
                ' 6a.
                lsCertificaatNummers = "|"
            End If
            If lsModusA = "6a" Then
                lsCertificaatNummers2 = "|"
            End If

            'ga in een lus na of de te verwerken monsternamen aanwezig zijn in gsAnalysemonsters
            Do While True
                ' Cuts off the first name at the first semicolon; the last name takes the rest and
                ' empties the string, which ends the loop. An empty entry between two semicolons
                ' is handled as an empty name.
                If InStr(lsGetrouwdeMonsters, ";") > 0 Then
                    lsMonster = Left(lsGetrouwdeMonsters, InStr(lsGetrouwdeMonsters, ";") - 1)
                    lsGetrouwdeMonsters = Mid(lsGetrouwdeMonsters, InStr(lsGetrouwdeMonsters, ";") + 1)
                Else
                    lsMonster = lsGetrouwdeMonsters
                    lsGetrouwdeMonsters = ""
                End If
                lsMonsterLatijn = ""
                ' Looks the name up by field 4 among table-14 records whose field 3 is "5", swaps
                ' it for field 10 and keeps the original in lsMonsterLatijn. The loop does not
                ' stop at a hit, so later records are compared with the swapped name. A mapping A
                ' to B followed later in the array by B to C ends on C, with lsMonsterLatijn
                ' holding B.
                For i = 1 To giNr14Records
                    If (GetField(gs14Records(i), 4) = lsMonster And GetField(gs14Records(i), 3) = "5") Then
                        lsMonsterLatijn = lsMonster
                        lsMonster = GetField(gs14Records(i), 10)
                    End If
                Next i
                For k = 1 To giNrAnalyseMonsters
                    ' Names are compared trimmed and without regard to case.
                    If Trim(UCase(lsMonster)) = UCase(Trim(gsAnalyseMonsters(k).AnlMons)) Then
                        ' For the number-list codes every analysis sample with this name counts,
                        ' because this branch has no Exit For. Other codes stop at the first
                        ' sample with the name.
                        If lsModusA = "6" Or lsModusA = "6a" Or lsModusA = "6b" Or lsModusA = "6c" Then
                            l = l + 1
                            j = j + 1
                            'versie 2019.14
                            'Bepalen certificaatnummers van de monsters
                            If gsAnalyseMonsters(k).AnlMonsCertificaatNummer <> "" Then
                                ' Adds the sample's certificate number only if it is not already
                                ' listed, compared without case. The list keeps the spelling of
                                ' the first occurrence.
                                If InStr(UCase(lsCertificaatNummers2), "|" & UCase(gsAnalyseMonsters(k).AnlMonsCertificaatNummer) & "|") = 0 Then
                                    lsCertificaatNummers2 = lsCertificaatNummers2 & gsAnalyseMonsters(k).AnlMonsCertificaatNummer & "|"
                                End If
                            End If
                            m = -1
                            ' If reading the link field raises an error, m stays -1 and the
                            ' project lookup is skipped.
                            On Error Resume Next
                            m = gsAnalyseMonsters(k).IndexKoppelAnalyseprojecten
                            On Error GoTo 0
                            If m > -1 Then
                                ' Finds the first project whose Index equals the link and takes
                                ' one number from it, each added once in the same way as above:
                                ' RapportNummer for 6b, RapportNummer2 for 6c, and
                                ' Certificaatnummer for 6 and 6a.
                                For n = 1 To giNrAnalyseProjecten
                                    If gsAnalyseProjecten(n).Index = m Then
                                        If lsModusA = "6b" Then
                                            'Certificaatnummers van de onderzoeken bepalen
                                            If gsAnalyseProjecten(n).RapportNummer <> "" Then
                                                If InStr(UCase(lsCertificaatNummers), "|" & UCase(gsAnalyseProjecten(n).RapportNummer) & "|") = 0 Then
                                                    lsCertificaatNummers = lsCertificaatNummers & gsAnalyseProjecten(n).RapportNummer & "|"
                                                End If
                                            End If
                                        Else
                                            If lsModusA = "6c" Then
                                                'RND met herzieningsnummers
                                                If gsAnalyseProjecten(n).RapportNummer2 <> "" Then
                                                    If InStr(UCase(lsCertificaatNummers), "|" & UCase(gsAnalyseProjecten(n).RapportNummer2) & "|") = 0 Then
                                                        lsCertificaatNummers = lsCertificaatNummers & gsAnalyseProjecten(n).RapportNummer2 & "|"
                                                    End If
                                                End If
                                            Else
                                                'Conversiecode 6 of 6a: alle certificaatnummers (2008.11)
                                                If gsAnalyseProjecten(n).Certificaatnummer <> "" Then
                                                    If InStr(UCase(lsCertificaatNummers), "|" & UCase(gsAnalyseProjecten(n).Certificaatnummer) & "|") = 0 Then
                                                        lsCertificaatNummers = lsCertificaatNummers & gsAnalyseProjecten(n).Certificaatnummer & "|"
                                                    End If
                                                End If
                                            End If
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If

                        Else
                            ' For all other codes, a sample counts only if at least one of its
                            ' linked results has a non-empty value. This count later decides
                            ' whether headings are written.
                            m = -1
                            On Error Resume Next
                            m = gsAnalyseMonsters(k).Index
                            On Error GoTo 0
                            ' Reaching the sample's results depends on the Index read above, so a
                            ' failed read leaves the sample uncounted.
                            If m > -1 Then
                                For n = 1 To giNrAnalyseResultaten
                                    If gsAnalyseResultaten(n).IndexKoppelAnalysemonsters = m Then
                                        If gsAnalyseResultaten(n).Meetwaarde <> "" Then
                                            l = l + 1
                                            j = j + 1
                                            ' The sample is counted once, at its first linked
                                            ' result that has a value.
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' Only the first analysis sample with the name is checked in these
                            ' codes, whether or not it counted.
                            Exit For
                        End If
                    End If
                Next k

                If lsGetrouwdeMonsters = "" Then
                    Exit Do
                End If
            Loop
        ' Formats the project number list and returns, so the placing pass and the fallback text
        ' never run for codes 6, 6b and 6c. For "|A|B|C|" the outer pipes are cut to give "A|B|C".
        ' The last pipe becomes text 780 with a space on each side, and the other pipes become ",
        ' ", giving "A, B <780> C". A single number "|A|" becomes "A".
        If lsModusA = "6" Or lsModusA = "6b" Or lsModusA = "6c" Then
            ' A bare "|" means no number was found. It is cleared below, so nothing is written and
            ' lbGeplaatst stays False.
            If lsCertificaatNummers = "|" Then
            Else
                lsCertificaatNummers = Mid(lsCertificaatNummers, 2)
                lsCertificaatNummers = Left(lsCertificaatNummers,
                                            Len(lsCertificaatNummers) - 1)
                If InStr(lsCertificaatNummers, "|") > 0 Then
                    lsCertificaatNummers =
                        Left(lsCertificaatNummers,
                             InStrRev(lsCertificaatNummers, "|") - 1) & " " &
                        TEKST(780) & " " &
                        Mid(lsCertificaatNummers, InStrRev(lsCertificaatNummers, "|") + 1)
                End If
                ' Runs after the last pipe has been replaced, so only the earlier separators turn
                ' into commas.
                lsCertificaatNummers = Replace(lsCertificaatNummers, "|", ", ")
            End If
            If lsCertificaatNummers = "|" Then
                lsCertificaatNummers = ""
            End If
            If lsCertificaatNummers <> "" Then
                ' With lsPrinten "0" the text is handed back in lsRetourwaarde instead of being
                ' written out.
                If lsPrinten = "0" Then
                    lsRetourwaarde = lsCertificaatNummers
                Else
                    OUTSTR(lsCertificaatNummers, WAIT)
                End If
                lbGeplaatst = True
            End If
            Exit Sub
        End If

        ' Code 6a lists the samples' own certificate numbers, joined and returned in the same way
        ' as the project numbers above.
        If lsModusA = "6a" Then
            If lsCertificaatNummers2 = "|" Then
            Else
                lsCertificaatNummers2 = Mid(lsCertificaatNummers2, 2)
                lsCertificaatNummers2 = Left(lsCertificaatNummers2,
                                            Len(lsCertificaatNummers2) - 1)
                If InStr(lsCertificaatNummers2, "|") > 0 Then
                    lsCertificaatNummers2 =
                        Left(lsCertificaatNummers2,
                             InStrRev(lsCertificaatNummers2, "|") - 1) & " " &
                        TEKST(780) & " " &
                        Mid(lsCertificaatNummers2, InStrRev(lsCertificaatNummers2, "|") + 1)
                End If
                lsCertificaatNummers2 = Replace(lsCertificaatNummers2, "|", ", ")
            End If
            If lsCertificaatNummers2 = "|" Then
                lsCertificaatNummers2 = ""
            End If
            If lsCertificaatNummers2 <> "" Then
                If lsPrinten = "0" Then
                    lsRetourwaarde = lsCertificaatNummers2
                Else
                    OUTSTR(lsCertificaatNummers2, WAIT)
                End If
                lbGeplaatst = True
            End If
            Exit Sub
        End If


        'Nadat de conversiecode 6 of 6b analyseresultaten geplaatst werden:
        'weer de monsternaam in lsGetrouwdeMonsters zetten voor de volgende run van deze module
        lsGetrouwdeMonsters = Trim(lsMonsterNamenTeVerwerken)


        ' With this option, a name is dropped when its table-14 counterpart is also in the list,
        ' so that sample is placed only under the counterpart. For "A;B" with a record mapping A
        ' to B, A is dropped, the list becomes "B" and l becomes 1. If every name would be
        ' dropped, the full list and the first-pass count are put back.
        If VoegAnalyseresultatenVisueelNietToe = "1" Then
            Dim lsGetrouwdeMonstersVisueelVervangen As String = ""
            Dim liGetrouwdeMonstersVisueelVervangen As Integer = 0

            ' Saves the full list and the first-pass count so both can be restored when no name is
            ' kept.
            Dim lsMonster2 As String = lsGetrouwdeMonsters
            Dim lw2 As Integer = l
            Do While True
                If InStr(lsGetrouwdeMonsters, ";") > 0 Then
                    lsMonster = Left(lsGetrouwdeMonsters, InStr(lsGetrouwdeMonsters, ";") - 1)
                    lsGetrouwdeMonsters = Mid(lsGetrouwdeMonsters, InStr(lsGetrouwdeMonsters, ";") + 1)
                Else
                    lsMonster = lsGetrouwdeMonsters
                    lsGetrouwdeMonsters = ""
                End If
                lsMonsterLatijn = ""
                ' Here only the first matching type-5 record is looked at. The swap counts only if
                ' the linked name appears in the whole list as a complete entry, matched without
                ' case.
                For i = 1 To giNr14Records
                    If (GetField(gs14Records(i), 4) = lsMonster And GetField(gs14Records(i), 3) = "5") Then
                        Dim lsMonster2Latijn As String = GetField(gs14Records(i), 10)
                        If ("|" & lsMonster2.ToUpper.Replace(";", "|") & "|").IndexOf("|" & lsMonster2Latijn.ToUpper & "|") > -1 Then
                            lsMonsterLatijn = lsMonster
                            lsMonster = lsMonster2Latijn
                        End If
                        Exit For
                    End If
                Next i
                ' Names without a swap are kept in their order and counted. That count replaces l
                ' whether or not those samples have results.
                If lsMonsterLatijn = "" Then
                    If lsGetrouwdeMonstersVisueelVervangen <> "" Then lsGetrouwdeMonstersVisueelVervangen += ";"
                    lsGetrouwdeMonstersVisueelVervangen += lsMonster
                    liGetrouwdeMonstersVisueelVervangen += 1
                End If
                If lsGetrouwdeMonsters = "" Then
                    Exit Do
                End If
            Loop
            If lsGetrouwdeMonstersVisueelVervangen <> "" Then
                lsGetrouwdeMonsters = lsGetrouwdeMonstersVisueelVervangen
                l = liGetrouwdeMonstersVisueelVervangen
            Else
                lsGetrouwdeMonsters = lsMonster2
                l = lw2
            End If
        End If


        ' Placing pass: for each name, builds the text of the first analysis sample with that name
        ' and writes it out or returns it.
        x = 0
        Do While True
            If InStr(lsGetrouwdeMonsters, ";") > 0 Then
                lsMonster = Left(lsGetrouwdeMonsters, InStr(lsGetrouwdeMonsters, ";") - 1)
                lsGetrouwdeMonsters = Mid(lsGetrouwdeMonsters, InStr(lsGetrouwdeMonsters, ";") + 1)
            Else
                lsMonster = lsGetrouwdeMonsters
                lsGetrouwdeMonsters = ""
            End If
            lsMonsterLatijn = ""


            'Monsternamen raadplegen op tabel 14 o.b.v. latijnse naam
            'Latijnse naam opslaan mogelijk overschrijven
            For i = 1 To giNr14Records
                ' Uses the same swap as the counting pass, including the chaining, so both passes
                ' resolve a name to the same sample.
                If (GetField(gs14Records(i), 4) = lsMonster And GetField(gs14Records(i), 3) = "5") Then
                    lsMonsterLatijn = lsMonster
                    lsMonster = GetField(gs14Records(i), 10)
                End If
            Next i

            For k = 1 To giNrAnalyseMonsters

                If Trim(UCase(lsMonster)) = UCase(Trim(gsAnalyseMonsters(k).AnlMons)) Then
                    ' The sample's certificate number, used in headings and lead-ins when
                    ' lsPlaatsMonsterCodeCertificaat is "1" or "2".
                    lsMonsterCertificaat = gsAnalyseMonsters(k).AnlMonsCertificaatNummer
                    ' Collects this sample's result texts; an empty value at the end means nothing
                    ' is placed for the sample.
                    lsMonsterAnm = ""


                    'Conversiecode 7 bepalen hun aantal en zetten ze in lsMonsterAnm
                    m = -1
                    ' As in the counting pass, a failed Index read leaves m at -1 and the sample's
                    ' results are not gathered.
                    On Error Resume Next
                    m = gsAnalyseMonsters(k).Index


                    On Error GoTo 0
                    If m > -1 Then
                        ' All results linked to the sample are gathered here, unlike the counting
                        ' loop, which stops at the first one with a value.
                        For n = 1 To giNrAnalyseResultaten


                            'hebben we hier toegang aan de index van de analyseresultaten
                            'die een link hebben door hun index met
                            If gsAnalyseResultaten(n).IndexKoppelAnalysemonsters = m Then


                                ' Only results with a value are used. liHasAnalyses counts each of
                                ' them before any filter is applied, so it can exceed the number
                                ' of results written. The AnalyseNaam repair just below writes
                                ' back into the shared array, so it lasts beyond this call.
                                If gsAnalyseResultaten(n).Meetwaarde <> "" Then
                                    liHasAnalyses = liHasAnalyses + 1


                                    'Bij iedere analyse de µm's vervangen door een letterteken
                                    gsAnalyseResultaten(n).AnalyseNaam = Replace(gsAnalyseResultaten(n).AnalyseNaam, "Âµm", "µm")
                                    ' Code 3 lists result names only. With FilterAnalysis set,
                                    ' AnalysisResultsShow(n) decides whether each result is kept.
                                    ' Styles 1 and 5 join entries with "+~", all other styles with
                                    ' ", ".
                                    If lsModusA = "3" Then
                                        'Nodig voor de conversie code 3
                                        lbHasAnalyses = True
                                        ' resultaat van analyse uit datatable tabel 37 analyseresultaten halen
                                        ' check of deze record voldoet aan filer van tabel 21
                                        ' indien filter wordt gebruikt


                                        If FilterAnalysis Then
                                            If Not AnalysisResultsShow(n) Then
                                                lbHasAnalyses = False
                                            End If
                                        End If
                                        If lbHasAnalyses Then
                                            If lsManierVanOpsomming = "1" Or lsManierVanOpsomming = "5" Then
                                                If lsMonsterAnm <> "" Then
                                                    lsMonsterAnm = lsMonsterAnm & "+~"
                                                End If
                                            Else
                                                If lsMonsterAnm <> "" Then
                                                    lsMonsterAnm = lsMonsterAnm & ", "
                                                End If
                                            End If
                                            lsMonsterAnm = lsMonsterAnm & Trim(gsAnalyseResultaten(n).AnalyseNaam)
                                        End If
                                    Else
                                        'Conversiecode 4 bepalen
                                        If lsModusA = "4" Then
                                            ' resultaat van analyse uit datatable analyseresultaten halen
                                            lbHasAnalyses = True
                                            ' check of deze record voldoet aan filer van tabel 21
                                            ' indien filter wordt gebruikt

                                            If FilterAnalysis Then
                                                If Not AnalysisResultsShow(n) Then
                                                    lbHasAnalyses = False
                                                End If
                                            End If

                                            ' Code 4 writes bare values, filtered and joined as in
                                            ' code 3.
                                            If lbHasAnalyses Then
                                                If lsManierVanOpsomming = "1" Or lsManierVanOpsomming = "5" Then
                                                    If lsMonsterAnm <> "" Then
                                                        lsMonsterAnm = lsMonsterAnm & "+~"
                                                    End If
                                                Else
                                                    If lsMonsterAnm <> "" Then
                                                        lsMonsterAnm = lsMonsterAnm & ", "
                                                    End If
                                                End If
                                                lsMonsterAnm = lsMonsterAnm & gsAnalyseResultaten(n).Meetwaarde
                                            End If
                                        Else
                                            'Conversiecode 5 bepalen
                                            If lsModusA = "5" Then
                                                ' resultaat van analyse uit datatable analyseresultaten halen
                                                lbHasAnalyses = True
                                                ' check of deze record voldoet aan filer van tabel 21
                                                ' indien filter wordt gebruikt

                                                If FilterAnalysis Then
                                                    If Not AnalysisResultsShow(n) Then
                                                        lbHasAnalyses = False
                                                    End If
                                                End If
                                                ' Code 5 separators: "+~" for styles 1, 3 and 5, "|"
                                                ' for styles 2 and 4, ", " for any other style.
                                                If lbHasAnalyses Then
                                                    If lsManierVanOpsomming = "1" Or lsManierVanOpsomming = "5" Then
                                                        If lsMonsterAnm <> "" Then
                                                            lsMonsterAnm = lsMonsterAnm & "+~"
                                                        End If
                                                    Else
                                                        If lsManierVanOpsomming = "2" Or lsManierVanOpsomming = "4" Then
                                                            If lsMonsterAnm <> "" Then
                                                                lsMonsterAnm = lsMonsterAnm & "|"
                                                            End If
                                                        Else
                                                            If lsManierVanOpsomming = "3" Then
                                                                If lsMonsterAnm <> "" Then
                                                                    lsMonsterAnm = lsMonsterAnm & "+~"
                                                                End If
                                                            Else
                                                                If lsMonsterAnm <> "" Then
                                                                    lsMonsterAnm = lsMonsterAnm & ", "
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                    ' Styles 2 and 4 write "value#name" and style 3
                                                    ' writes the value alone. Other styles write "name
                                                    ' value" when the value is one of the two fixed
                                                    ' phrases or the analysis is "hechtgebondenheid",
                                                    ' and "value name" otherwise. For example, value "3"
                                                    ' of analysis "X" gives "3 X".
                                                    If lsManierVanOpsomming = "2" Then
                                                        lsMonsterAnm = lsMonsterAnm & gsAnalyseResultaten(n).Meetwaarde & "#" & Trim(gsAnalyseResultaten(n).AnalyseNaam)
                                                    Else
                                                        If lsManierVanOpsomming = "4" Then
                                                            lsMonsterAnm = lsMonsterAnm & gsAnalyseResultaten(n).Meetwaarde & "#" & Trim(gsAnalyseResultaten(n).AnalyseNaam)
                                                        Else
                                                            If lsManierVanOpsomming = "3" Then
                                                                lsMonsterAnm = lsMonsterAnm & gsAnalyseResultaten(n).Meetwaarde
                                                            Else
                                                                ' Values that qualify are lowercased and stored back
                                                                ' into the shared array before use; for
                                                                ' "hechtgebondenheid" the value is lowercased
                                                                ' whatever it is.
                                                                If LCase(gsAnalyseResultaten(n).Meetwaarde) = "niet aantoonbaar" Or LCase(gsAnalyseResultaten(n).Meetwaarde) = "niet van toepassing" Or LCase(gsAnalyseResultaten(n).AnalyseNaam) = "hechtgebondenheid" Then
                                                                    If LCase(gsAnalyseResultaten(n).Meetwaarde) = "niet aantoonbaar" Then
                                                                        gsAnalyseResultaten(n).Meetwaarde = LCase(gsAnalyseResultaten(n).Meetwaarde)
                                                                    End If
                                                                    If LCase(gsAnalyseResultaten(n).Meetwaarde) = "niet van toepassing" Then
                                                                        gsAnalyseResultaten(n).Meetwaarde = LCase(gsAnalyseResultaten(n).Meetwaarde)
                                                                    End If
                                                                    If LCase(gsAnalyseResultaten(n).AnalyseNaam) = "hechtgebondenheid" Then
                                                                        gsAnalyseResultaten(n).Meetwaarde = LCase(gsAnalyseResultaten(n).Meetwaarde)
                                                                    End If
                                                                    ' Name first, trimmed, then the now-lowercased
                                                                    ' value.
                                                                    lsMonsterAnm = lsMonsterAnm & Trim(gsAnalyseResultaten(n).AnalyseNaam) & " " &
                                                                    gsAnalyseResultaten(n).Meetwaarde
                                                                Else
                                                                    lsMonsterAnm = lsMonsterAnm & gsAnalyseResultaten(n).Meetwaarde & " " &
                                                                    Trim(gsAnalyseResultaten(n).AnalyseNaam)
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Code 7 always applies AnalysisResultsShow,
                                                ' whatever FilterAnalysis says. Its separators are
                                                ' "|" for style 2, "+~" for styles 1, 3, 4 and 5,
                                                ' and ", " for any other style.
                                                If lsModusA = "7" Then
                                                    ' In modus "7" alle resultaten van het monster ophalen,
                                                    ' want deze zijn bepalend voor het laatste lijntje in een conversiecode
                                                    lbHasAnalyses = AnalysisResultsShow(n)
                                                    If lbHasAnalyses Then

                                                        If lsManierVanOpsomming = "1" Or lsManierVanOpsomming = "5" Then
                                                            If lsMonsterAnm <> "" Then
                                                                lsMonsterAnm = lsMonsterAnm & "+~"
                                                            End If
                                                        Else
                                                            If lsManierVanOpsomming = "2" Then
                                                                If lsMonsterAnm <> "" Then
                                                                    lsMonsterAnm = lsMonsterAnm & "|"
                                                                End If
                                                            Else
                                                                If lsManierVanOpsomming = "3" Then
                                                                    If lsMonsterAnm <> "" Then
                                                                        lsMonsterAnm = lsMonsterAnm & "+~"
                                                                    End If
                                                                Else
                                                                    If lsManierVanOpsomming = "4" Then
                                                                        If lsMonsterAnm <> "" Then
                                                                            lsMonsterAnm = lsMonsterAnm & "+~"
                                                                        End If
                                                                    Else
                                                                        If lsMonsterAnm <> "" Then
                                                                            lsMonsterAnm = lsMonsterAnm & ", "
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If


                                                        ' Style 2 writes "value#name" and style 3 the value
                                                        ' alone. Style 4 writes the name and then the
                                                        ' trimmed value for every result. Other styles put
                                                        ' the name first for the grades "+" to "++++",
                                                        ' giving "X ++", and the value first otherwise,
                                                        ' giving "3 X".
                                                        If lsManierVanOpsomming = "2" Then
                                                            lsMonsterAnm = lsMonsterAnm & gsAnalyseResultaten(n).Meetwaarde & "#" & Trim(gsAnalyseResultaten(n).AnalyseNaam)
                                                        Else
                                                            If lsManierVanOpsomming = "3" Then
                                                                lsMonsterAnm = lsMonsterAnm & gsAnalyseResultaten(n).Meetwaarde


                                                            Else
                                                                If lsManierVanOpsomming = "4" Then
                                                                    If gsAnalyseResultaten(n).Meetwaarde = "+" Or
                                                                        gsAnalyseResultaten(n).Meetwaarde = "++" Or
                                                                       gsAnalyseResultaten(n).Meetwaarde = "+++" Or
                                                                        gsAnalyseResultaten(n).Meetwaarde = "++++" Then
                                                                        lsMonsterAnm = lsMonsterAnm &
                                                                            gsAnalyseResultaten(n).AnalyseNaam & " " &
                                                                            Trim(gsAnalyseResultaten(n).Meetwaarde)
                                                                    Else
                                                                        lsMonsterAnm = lsMonsterAnm &
                                                                        gsAnalyseResultaten(n).AnalyseNaam & " " &
                                                                        Trim(gsAnalyseResultaten(n).Meetwaarde)
                                                                    End If
                                                                Else
                                                                    ' In the name-first form the name is written
                                                                    ' untrimmed; in the value-first form it is trimmed.
                                                                    If gsAnalyseResultaten(n).Meetwaarde = "+" Or
                                                                         gsAnalyseResultaten(n).Meetwaarde = "++" Or
                                                                        gsAnalyseResultaten(n).Meetwaarde = "+++" Or
                                                                         gsAnalyseResultaten(n).Meetwaarde = "++++" Then
                                                                        lsMonsterAnm = lsMonsterAnm &
                                                                                gsAnalyseResultaten(n).AnalyseNaam & " " &
                                                                        Trim(gsAnalyseResultaten(n).Meetwaarde)
                                                                    Else
                                                                        lsMonsterAnm = lsMonsterAnm &
                                                                        gsAnalyseResultaten(n).Meetwaarde & " " _
                                                                    & Trim(gsAnalyseResultaten(n).AnalyseNaam)
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    'Conversiecode 1, 2 of 6a
                                                    lbHasAnalyses = True
                                                    ' check of deze record voldoet aan filer van tabel 21
                                                    ' indien filter wordt gebruikt
                                                    If FilterAnalysis Then
                                                        If Not AnalysisResultsShow(n) Then
                                                            lbHasAnalyses = False
                                                        End If
                                                    End If
                                                    ' Any other code, such as 1 or 2, writes "name
                                                    ' value" and applies the optional filter. Code 2
                                                    ' always joins with "+~"; the other codes use "+~"
                                                    ' for styles 1 and 5 and ", " otherwise.
                                                    If lbHasAnalyses Then
                                                        If lsModusA = "2" Then
                                                            If lsMonsterAnm <> "" Then
                                                                lsMonsterAnm = lsMonsterAnm & "+~"
                                                            End If
                                                        Else
                                                            If lsManierVanOpsomming = "1" Or lsManierVanOpsomming = "5" Then
                                                                If lsMonsterAnm <> "" Then
                                                                    lsMonsterAnm = lsMonsterAnm & "+~"
                                                                End If
                                                            Else
                                                                If lsMonsterAnm <> "" Then
                                                                    lsMonsterAnm = lsMonsterAnm & ", "
                                                                End If
                                                            End If
                                                        End If
                                                        ' The two fixed phrases are lowercased in the shared
                                                        ' array before being written.
                                                        If LCase(gsAnalyseResultaten(n).Meetwaarde) = "niet aantoonbaar" Then
                                                            gsAnalyseResultaten(n).Meetwaarde = LCase(gsAnalyseResultaten(n).Meetwaarde)
                                                        End If
                                                        If LCase(gsAnalyseResultaten(n).Meetwaarde) = "niet van toepassing" Then
                                                            gsAnalyseResultaten(n).Meetwaarde = LCase(gsAnalyseResultaten(n).Meetwaarde)
                                                        End If
                                                        lsMonsterAnm = lsMonsterAnm & Trim(gsAnalyseResultaten(n).AnalyseNaam) & " " & gsAnalyseResultaten(n).Meetwaarde


                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If


                    ' A sample is placed only if at least one of its results survived the filter;
                    ' otherwise nothing is written for it and x does not grow.
                    If lsMonsterAnm <> "" Then
                        'Resultaten van meerdere monsters ordenen volgens rapportnummer in lsMonsterAnm
                        '2009.2 This section fundamentaly changed.
                        If lsMonsterLatijn <> "" Then
                            ' Samples reached through a table-14 swap get a lead-in. When
                            ' lsPlaatsResultatenVMMonster is not "0", the results are kept and
                            ' prefixed with text 781 and the swapped name, followed by "+~" for
                            ' style 1 or ". " otherwise. The prefix is skipped when TEKSTEN(781)
                            ' equals the marker string compared here.
                            If lsPlaatsResultatenVMMonster <> "0" Then
                                If TEKSTEN(781) <> "XXX@@@XXX" Then
                                    If lsManierVanOpsomming = "1" Then
                                        ' The lead-in reads the same whichever certificate option
                                        ' is set.
                                        If lsPlaatsMonsterCodeCertificaat = "1" Then
                                            lsMonsterAnm = TEKST(781) & " " & lsMonster & "+~" & lsMonsterAnm
                                        Else
                                            lsMonsterAnm = TEKST(781) & " " & lsMonster & "+~" & lsMonsterAnm
                                        End If
                                    Else
                                        If lsPlaatsMonsterCodeCertificaat = "1" Then
                                            lsMonsterAnm = TEKST(781) & " " & lsMonster & ". " & lsMonsterAnm
                                        Else
                                            lsMonsterAnm = TEKST(781) & " " & lsMonster & ". " & lsMonsterAnm
                                        End If
                                    End If
                                End If
                            Else
                                ' With lsPlaatsResultatenVMMonster "0" the result texts are
                                ' dropped. Only text 782 remains, followed by the certificate
                                ' number (option "1"), the swapped name with the certificate in
                                ' brackets (option "2"), or the swapped name alone.
                                If lsPlaatsMonsterCodeCertificaat = "1" Then
                                    lsMonsterAnm = TEKST(782) & " " & lsMonsterCertificaat
                                Else
                                    If lsPlaatsMonsterCodeCertificaat = "2" Then
                                        lsMonsterAnm = TEKST(782) & " " & lsMonster & " (" & lsMonsterCertificaat & ")"
                                    Else
                                        lsMonsterAnm = TEKST(782) & " " & lsMonster
                                    End If
                                End If
                            End If


                            ' A heading with the name as first listed goes before the text when
                            ' more than one sample was counted or certificate option "1" is set.
                            ' Styles 1 and 5 end it with ":+~", other styles with ": ". Options
                            ' "1" and "2" both add the certificate in brackets.
                            If l > 1 Or lsPlaatsMonsterCodeCertificaat = "1" Then
                                'begin versie 2008.3
                                If lsManierVanOpsomming = "1" Or lsManierVanOpsomming = "5" Then ' regel per regel
                                    If lsPlaatsMonsterCodeCertificaat = "1" Then
                                        lsMonsterAnm = lsMonsterLatijn & " (" & lsMonsterCertificaat & "):+~" & lsMonsterAnm
                                    Else
                                        If lsPlaatsMonsterCodeCertificaat = "2" Then
                                            lsMonsterAnm = lsMonsterLatijn & " (" & lsMonsterCertificaat & "):+~" & lsMonsterAnm
                                        Else
                                            lsMonsterAnm = lsMonsterLatijn & ":+~" & lsMonsterAnm
                                        End If
                                    End If
                                Else
                                    If lsPlaatsMonsterCodeCertificaat = "1" Then
                                        lsMonsterAnm = lsMonsterLatijn & " (" & lsMonsterCertificaat & "): " & lsMonsterAnm
                                    Else
                                        If lsPlaatsMonsterCodeCertificaat = "2" Then
                                            lsMonsterAnm = lsMonsterLatijn & " (" & lsMonsterCertificaat & "): " & lsMonsterAnm
                                        Else
                                            lsMonsterAnm = lsMonsterLatijn & ": " & lsMonsterAnm
                                        End If
                                    End If
                                End If
                                ' From the second placed sample on, "+~" separates this heading
                                ' from the previous sample's text.
                                If x > 0 Then lsMonsterAnm = "+~" & lsMonsterAnm
                            End If
                            ' Counts every placed sample, with or without a heading.
                            x = x + 1


                            ' The first placed sample replaces lsRetourwaarde. With lsPrinten "0",
                            ' later placed samples are added after it.
                            If lsPrinten = "0" Then
                                If x > 1 Then lsRetourwaarde = lsRetourwaarde & lsMonsterAnm Else lsRetourwaarde = lsMonsterAnm
                            Else
                                OUTSTR(lsMonsterAnm, WAIT)
                            End If
                        Else
                            'Analyseresultaten voor een enkele monster plaatsen in lsMonsterAnm
                            If l > 1 Then
                                ' Samples used under their own name get a heading only when more
                                ' than one sample was counted. Option "1" heads with the
                                ' certificate alone, option "2" with the name and the certificate
                                ' in brackets, any other option with the name. Style 1 ends the
                                ' heading with ":+~" and style 2 gets no heading. Other styles,
                                ' style 5 included, end it with ": ", unlike the swapped-name
                                ' branch.
                                If lsManierVanOpsomming = "1" Then
                                    If lsPlaatsMonsterCodeCertificaat = "1" Then
                                        lsMonsterAnm = lsMonsterCertificaat & ":+~" & lsMonsterAnm
                                    Else
                                        If lsPlaatsMonsterCodeCertificaat = "2" Then
                                            lsMonsterAnm = lsMonster & " (" & lsMonsterCertificaat & "):+~" & lsMonsterAnm
                                        Else
                                            lsMonsterAnm = lsMonster & ":+~" & lsMonsterAnm
                                        End If
                                    End If
                                Else
                                    If lsManierVanOpsomming = "2" Then
                                    Else
                                        If lsManierVanOpsomming = "5" Then
                                            If lsPlaatsMonsterCodeCertificaat = "1" Then
                                                lsMonsterAnm = lsMonsterCertificaat & ": " & lsMonsterAnm
                                            Else
                                                If lsPlaatsMonsterCodeCertificaat = "2" Then
                                                    lsMonsterAnm = lsMonster & " (" & lsMonsterCertificaat & "): " & lsMonsterAnm
                                                Else
                                                    lsMonsterAnm = lsMonster & ": " & lsMonsterAnm
                                                End If
                                            End If
                                        Else
                                            If lsPlaatsMonsterCodeCertificaat = "1" Then


                                                lsMonsterAnm = lsMonsterCertificaat & ": " & lsMonsterAnm


                                            Else
                                                'begin versie 2008.3
                                                If lsPlaatsMonsterCodeCertificaat = "2" Then


                                                    lsMonsterAnm = lsMonster & " (" & lsMonsterCertificaat & "): " & lsMonsterAnm


                                                Else
                                                    lsMonsterAnm = lsMonster & ": " & lsMonsterAnm
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' The "+~" separator is added only together with a heading, so it
                                ' depends on l being above 1.
                                If x > 0 Then lsMonsterAnm = "+~" & lsMonsterAnm
                            End If
                            x = x + 1


                            If lsPrinten = "0" Then
                                ' The first placed sample replaces lsRetourwaarde and later ones
                                ' are appended to it, as in the swapped-name branch.
                                If x > 1 Then lsRetourwaarde = lsRetourwaarde & lsMonsterAnm Else lsRetourwaarde = lsMonsterAnm
                            Else
                                OUTSTR(lsMonsterAnm, WAIT)
                            End If
                        End If
                        ' Set once any sample has produced text, in either branch.
                        lbGeplaatst = True
                    End If
                    ' Only the first analysis sample with the name is placed, whether or not it
                    ' produced text.
                    Exit For
                End If
            Next
            If lsGetrouwdeMonsters = "" Then
                Exit Do
            End If
        Loop
        End If
        ' Fallback for lsModus "1": text 783 is written when the first pass counted nothing or no
        ' sample was placed. This includes an empty name list and a filter that removed every
        ' result. With lsPrinten "0" it is handed back in lsRetourwaarde, and lbGeplaatst is set
        ' as if results had been placed.
        If lsModus = "1" And (j = 0 Or x = 0) Then
            If lsPrinten = "0" Then
                lsRetourwaarde = TEKST(783)
            Else
                OUTSTR(TEKST(783), WAIT)
            End If
            lbGeplaatst = True
        End If
    End Sub

End Module
