' Fills a set of ByRef report strings for the entry at room index liLooper and object index
' liLooper2 by reading the module-level gsObject and gsRuimte arrays. Object-level values are
' indexed by both indices and room-level values by liLooper alone. Flag codes are turned into
' fixed words or TEKST entries, quantity-method codes into TEKST entries, and the status code into
' report text through WORD2.GetReportTextOfStatusCode. The first matching photo record is picked
' from gs10Records. When lsBeperkenBronnummer is "1", the single-entry values are thrown away and
' each output except the photo is rebuilt from every room/object pair sharing the same
' gsObjectBronNummer, de-duplicated, then joined into a readable list or collapsed into one
' summary text.
Partial Module WORD1

    ''' <summary>
    ''' Every result is returned through a ByRef parameter, so whatever the caller passes in for the
    ''' outputs is overwritten. lsToonVerdieping and lsBeperkenBronnummer are only read and act as
    ''' switches: "1" selects object-level floors and merging by source number, and any other value
    ''' selects room-level floors and single-entry output. liLooper must be a valid first index of
    ''' the gsObject arrays and of the gsRuimte arrays, and liLooper2 a valid second index of the
    ''' gsObject arrays.
    ''' </summary>
    Public Sub VerzamelGegevensSamenvoegenBronnummers2(ByVal liLooper As Short, ByVal liLooper2 As Short, ByVal lsBeperkenBronnummer As String, ByRef lsPotentieelRisicovol As String, ByRef lsPotentieelRisicovolVervolgmaatregelen As String, ByRef lsVerdieping As String, ByRef lsToonVerdieping As String, ByRef lsBarcodeBron As String, ByRef lsBarcodeRuimte As String, ByRef lsAllAsbestosRemoved As String, ByRef lsAsbestosLeftBehind As String, ByRef lsRemedationAsbestosOK As String, ByRef lsRemedationAsbestosExplanation As String, ByRef lsRemedationAsbestosAangelegenOK As String, ByRef lsRemedationAsbestosOndergelegenOK As String, ByRef lsFirstPhoto As String, ByRef lsRuimteCode As String, ByRef lsBronCodeOverzicht As String, ByRef lsWaardeAfmetingenRuimte As String _
            , ByRef lsWaardeHoofdgroep As String, ByRef lsWaardeAspekt As String, ByRef lsAfTeBakenenGebied As String, ByRef lsHoeveelheidMethode As String, ByRef lsVisueleWaarnemingenRuimte As String, ByRef lsVisueleWaarnemingenPotRisicoRuimte As String, ByRef lsRuimteMonstersMinLucht As String, ByRef lsRuimteMonstersMinKleef As String, ByRef lsStatusInComplex As String, ByRef lsWaardeGebruiktVoorBRLRisicobeoordeling As String)

        Dim liLoopAantal As Short
        Dim liLoopWaarde2 As Short
        Dim liLoopFoto As Short
        ' Scratch holder for each raw flag or code before it is turned into display text; it is
        ' reused for every field in turn, inside the merge loop as well.
        Dim lsChk As String
        Dim lsSoort As String
        ' Holds the prefix "10|" plus the object index that a photo record must start with to
        ' count as belonging to the entry.
        Dim lsOpzet As String

        ' Only the exact string "1" counts as yes; empty or any other value gives "Nee". These two
        ' words are hard-coded rather than taken from TEKST.
        lsChk = gsObjectPotentieelrisico(liLooper, liLooper2)
        If lsChk = "1" Then
            lsPotentieelRisicovol = "Ja"
        Else
            lsPotentieelRisicovol = "Nee"
        End If

        ' Copied as-is. The merge branch later joins several of these values with "##" instead of
        ' commas.
        lsPotentieelRisicovolVervolgmaatregelen = gsObjectPotentieelrisicoAanbevelingen(liLooper, liLooper2)

        ' "1" takes the floor stored on the object itself, and anything else takes the floor of
        ' the room. The merge loop below makes the same choice, so both paths report the same kind
        ' of floor.
        If lsToonVerdieping = "1" Then
            lsVerdieping = gsObjectVerdieping(liLooper, liLooper2)
        Else
            lsVerdieping = gsRuimteVerdieping(liLooper)
        End If

        lsBarcodeBron = gsObjectBarcode(liLooper, liLooper2)
        ' From here on the room-level values depend only on liLooper, so every object in the same
        ' room yields the same room strings.
        lsBarcodeRuimte = gsRuimteBarcode(liLooper)
        lsVisueleWaarnemingenRuimte = gsRuimteVisueleWaarnemingen(liLooper)
        lsVisueleWaarnemingenPotRisicoRuimte = gsRuimteVisueleWaarnemingenPotRisico(liLooper)
        lsRuimteMonstersMinLucht = gsRuimteMonstersMinLucht(liLooper)
        lsRuimteMonstersMinKleef = gsRuimteMonstersMinKleef(liLooper)

        lsWaardeAfmetingenRuimte = gsRuimteAfmeting(liLooper)
        lsRuimteCode = gsRuimteCode(liLooper)
        lsBronCodeOverzicht = gsObjectCodeOverzicht(liLooper, liLooper2)

        lsWaardeHoofdgroep = gsObjectHoofdgroep(liLooper, liLooper2)
        lsWaardeAspekt = gsObjectAspect(liLooper, liLooper2)

        lsAfTeBakenenGebied = gsObjectVoorstelAfTeBakenenGebied(liLooper, liLooper2)

        ' The raw status code is translated with the "BRON" category before it is returned, so the
        ' caller gets report text and not the code.
        lsStatusInComplex = WORD2.GetReportTextOfStatusCode(gsObjectStatusInComplex(liLooper, liLooper2), "BRON")

        lsWaardeGebruiktVoorBRLRisicobeoordeling = gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liLooper, liLooper2)

        lsHoeveelheidMethode = gsObjectHoeveelheidMethode(liLooper, liLooper2)
        ' Codes "1", "2" and "3" map to TEKST(1301), TEKST(1302) and TEKST(1303). Empty or unknown
        ' codes fall into Case Else and get the same text as "2", so this output is never left as
        ' the raw code.
        Select Case lsHoeveelheidMethode
            Case "1"
                lsHoeveelheidMethode = TEKST(1301)
            Case "2"
                lsHoeveelheidMethode = TEKST(1302)
            Case "3"
                lsHoeveelheidMethode = TEKST(1303)
            Case Else
                lsHoeveelheidMethode = TEKST(1302)
        End Select

        ' Only "0" selects TEKST(1159); "1", empty or any other value selects TEKST(1158). The
        ' same zero-test applies to the next two flags.
        lsChk = gsBronECAllRemoved(liLooper, liLooper2)
        If lsChk = "0" Then
            lsAllAsbestosRemoved = TEKST(1159)
        Else
            lsAllAsbestosRemoved = TEKST(1158)
        End If

        lsChk = gsBronECRemovedAangelegenDelen(liLooper, liLooper2)
        If lsChk = "0" Then
            lsRemedationAsbestosAangelegenOK = TEKST(1161)
        Else
            lsRemedationAsbestosAangelegenOK = TEKST(1160)
        End If

        lsChk = gsBronECRemovedOndergelegenDelen(liLooper, liLooper2)
        If lsChk = "0" Then
            lsRemedationAsbestosOndergelegenOK = TEKST(1163)
        Else
            lsRemedationAsbestosOndergelegenOK = TEKST(1162)
        End If

        ' This flag is tested the other way round from its neighbours: only "1" selects
        ' TEKST(1079), and everything else, including empty, selects TEKST(1080).
        lsChk = gsBronECAsbestLeftBehind(liLooper, liLooper2)
        If lsChk = "1" Then
            lsAsbestosLeftBehind = TEKST(1079)
        Else
            lsAsbestosLeftBehind = TEKST(1080)
        End If

        ' Again only "0" selects the second text, TEKST(1082); all other values give TEKST(1081).
        lsChk = gsBronECRemediationOK(liLooper, liLooper2)
        If lsChk = "0" Then
            lsRemedationAsbestosOK = TEKST(1082)
        Else
            lsRemedationAsbestosOK = TEKST(1081)
        End If

        ' Free text passed through unchanged. The merge branch below joins several explanations
        ' using a line break before the last one.
        lsRemedationAsbestosExplanation = gsBronECRemediationExplanation(liLooper, liLooper2)

        ' Cleared first so that an empty result means no photo was found. The merge branch relies
        ' on this, because it searches other entries only while this is still empty.
        lsFirstPhoto = ""
        ' The object index is the key that links an entry to its photo records in gs10Records.
        lsSoort = gsObjectIndex(liLooper, liLooper2)
        If giNr10Records > 0 Then
            For liLoopFoto = 1 To giNr10Records
                ' A record is considered only when its GetField field 6 is "1" or empty; records
                ' carrying any other value there are skipped.
                If GetField(gs10Records(liLoopFoto), 6) = "1" Or GetField(gs10Records(liLoopFoto), 6) = "" Then
                    lsOpzet = "10|" & lsSoort & "|"
                    ' The record is trimmed before the prefix test, but the untrimmed record is
                    ' what gets stored. Including the trailing "|" in the prefix stops index "1"
                    ' from matching a record for index "12".
                    If Left(Trim(gs10Records(liLoopFoto)), Len(lsOpzet)) = lsOpzet Then
                        lsFirstPhoto = gs10Records(liLoopFoto)
                        Exit For
                    End If
                End If
                If lsFirstPhoto <> "" Then Exit For
            Next liLoopFoto
        End If

        ' Merge mode. Every output except lsFirstPhoto is cleared and then rebuilt over all pairs
        ' with the same source number, so the values gathered above are discarded. The photo found
        ' above is kept.
        If lsBeperkenBronnummer = "1" Then
            ' wissen
            lsPotentieelRisicovol = ""
            lsPotentieelRisicovolVervolgmaatregelen = ""
            lsVerdieping = ""
            lsBarcodeBron = ""
            lsBarcodeRuimte = ""
            lsVisueleWaarnemingenRuimte = ""
            lsVisueleWaarnemingenPotRisicoRuimte = ""
            lsRuimteMonstersMinLucht = ""
            lsRuimteMonstersMinKleef = ""
            lsWaardeAfmetingenRuimte = ""
            lsRuimteCode = ""
            lsBronCodeOverzicht = ""
            lsWaardeHoofdgroep = ""
            lsWaardeAspekt = ""
            lsAfTeBakenenGebied = ""
            lsStatusInComplex = ""
            lsHoeveelheidMethode = ""
            lsWaardeGebruiktVoorBRLRisicobeoordeling = ""

            lsAllAsbestosRemoved = ""
            lsAsbestosLeftBehind = ""
            lsRemedationAsbestosOK = ""
            lsRemedationAsbestosExplanation = ""
            lsRemedationAsbestosAangelegenOK = ""
            lsRemedationAsbestosOndergelegenOK = ""


            ' Walks every room 1..giNrRecord1 and every object 1..giNrRecord2(room) in it. A room
            ' whose count is 0 contributes nothing.
            For liLoopAantal = 1 To giNrRecord1
                For liLoopWaarde2 = 1 To giNrRecord2(liLoopAantal)

                    ' The current pair matches itself when it lies inside these bounds, so its own
                    ' values are collected along with those of every other pair that has the same
                    ' number.
                    If gsObjectBronNummer(liLoopAantal, liLoopWaarde2) = gsObjectBronNummer(liLooper, liLooper2) Then
                        lsChk = gsObjectPotentieelrisico(liLoopAantal, liLoopWaarde2)
                        If lsChk = "1" Then
                            ' The lists are built as "|a|b|c". Adding "|" at the end and searching
                            ' for "|VALUE|" in upper case gives an exact, case-insensitive
                            ' membership test. For example, "|Ja" becomes "|JA|", which contains
                            ' "|JA|", so "Ja" is not added twice. Here the list holds at most one
                            ' "Ja" and one "Nee".
                            If InStr(UCase(lsPotentieelRisicovol) & "|", "|" & "JA" & "|") = 0 Then lsPotentieelRisicovol = lsPotentieelRisicovol & "|" & "Ja"
                        Else
                            If InStr(UCase(lsPotentieelRisicovol) & "|", "|" & "NEE" & "|") = 0 Then lsPotentieelRisicovol = lsPotentieelRisicovol & "|" & "Nee"
                        End If


                        If gsObjectPotentieelrisicoAanbevelingen(liLoopAantal, liLoopWaarde2) <> "" Then
                            ' Empty recommendations are skipped, so they never add an empty slot
                            ' to the list. Values that differ only in case are kept once, in the
                            ' spelling met first.
                            If InStr(UCase(lsPotentieelRisicovolVervolgmaatregelen) & "|", "|" & UCase(gsObjectPotentieelrisicoAanbevelingen(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsPotentieelRisicovolVervolgmaatregelen = lsPotentieelRisicovolVervolgmaatregelen & "|" & gsObjectPotentieelrisicoAanbevelingen(liLoopAantal, liLoopWaarde2)
                        End If


                        ' The same floor-source choice as for the single entry. Only non-empty
                        ' values are collected, de-duplicated in the same way.
                        If lsToonVerdieping <> "1" Then
                            If gsRuimteVerdieping(liLoopAantal) <> "" Then
                                If InStr(UCase(lsVerdieping) & "|", "|" & UCase(gsRuimteVerdieping(liLoopAantal)) & "|") = 0 Then lsVerdieping = lsVerdieping & "|" & gsRuimteVerdieping(liLoopAantal)
                            End If
                        ElseIf lsToonVerdieping = "1" Then
                            If gsObjectVerdieping(liLoopAantal, liLoopWaarde2) <> "" Then
                                If InStr(UCase(lsVerdieping) & "|", "|" & UCase(gsObjectVerdieping(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsVerdieping = lsVerdieping & "|" & gsObjectVerdieping(liLoopAantal, liLoopWaarde2)
                            End If
                        End If


                        ' Room-level fields are read once per matching object. Two objects in the
                        ' same room would add the room value twice, but the membership test keeps
                        ' only one copy.
                        If gsRuimteBarcode(liLoopAantal) <> "" Then
                            If InStr(UCase(lsBarcodeRuimte) & "|", "|" & UCase(gsRuimteBarcode(liLoopAantal)) & "|") = 0 Then lsBarcodeRuimte = lsBarcodeRuimte & "|" & gsRuimteBarcode(liLoopAantal)
                        End If
                        If gsRuimteAfmeting(liLoopAantal) <> "" Then
                            If InStr(UCase(lsWaardeAfmetingenRuimte) & "|", "|" & UCase(gsRuimteAfmeting(liLoopAantal)) & "|") = 0 Then lsWaardeAfmetingenRuimte = lsWaardeAfmetingenRuimte & "|" & gsRuimteAfmeting(liLoopAantal)
                        End If
                        If gsRuimteVisueleWaarnemingen(liLoopAantal) <> "" Then
                            If InStr(UCase(lsVisueleWaarnemingenRuimte) & "|", "|" & UCase(gsRuimteVisueleWaarnemingen(liLoopAantal)) & "|") = 0 Then lsVisueleWaarnemingenRuimte = lsVisueleWaarnemingenRuimte & "|" & gsRuimteVisueleWaarnemingen(liLoopAantal)
                        End If
                        If gsRuimteVisueleWaarnemingenPotRisico(liLoopAantal) <> "" Then
                            If InStr(UCase(lsVisueleWaarnemingenPotRisicoRuimte) & "|", "|" & UCase(gsRuimteVisueleWaarnemingenPotRisico(liLoopAantal)) & "|") = 0 Then lsVisueleWaarnemingenPotRisicoRuimte = lsVisueleWaarnemingenPotRisicoRuimte & "|" & gsRuimteVisueleWaarnemingenPotRisico(liLoopAantal)
                        End If
                        If gsRuimteMonstersMinLucht(liLoopAantal) <> "" Then
                            If InStr(UCase(lsRuimteMonstersMinLucht) & "|", "|" & UCase(gsRuimteMonstersMinLucht(liLoopAantal)) & "|") = 0 Then lsRuimteMonstersMinLucht = lsRuimteMonstersMinLucht & "|" & gsRuimteMonstersMinLucht(liLoopAantal)
                        End If
                        If gsRuimteMonstersMinKleef(liLoopAantal) <> "" Then
                            If InStr(UCase(lsRuimteMonstersMinKleef) & "|", "|" & UCase(gsRuimteMonstersMinKleef(liLoopAantal)) & "|") = 0 Then lsRuimteMonstersMinKleef = lsRuimteMonstersMinKleef & "|" & gsRuimteMonstersMinKleef(liLoopAantal)
                        End If

                        ' The object barcode is collected per matching object. In single-entry
                        ' output it stays a single value.
                        If gsObjectBarcode(liLoopAantal, liLoopWaarde2) <> "" Then
                            If InStr(UCase(lsBarcodeBron) & "|", "|" & UCase(gsObjectBarcode(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsBarcodeBron = lsBarcodeBron & "|" & gsObjectBarcode(liLoopAantal, liLoopWaarde2)
                        End If

                        If gsRuimteCode(liLoopAantal) <> "" Then
                            If InStr(UCase(lsRuimteCode) & "|", "|" & UCase(gsRuimteCode(liLoopAantal)) & "|") = 0 Then lsRuimteCode = lsRuimteCode & "|" & gsRuimteCode(liLoopAantal)
                        End If

                        ' Object-level descriptive fields are collected per matching pair, each
                        ' skipping empties and duplicates in the same way.
                        If gsObjectCodeOverzicht(liLoopAantal, liLoopWaarde2) <> "" Then
                            If InStr(UCase(lsBronCodeOverzicht) & "|", "|" & UCase(gsObjectCodeOverzicht(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsBronCodeOverzicht = lsBronCodeOverzicht & "|" & gsObjectCodeOverzicht(liLoopAantal, liLoopWaarde2)
                        End If

                        If gsObjectHoofdgroep(liLoopAantal, liLoopWaarde2) <> "" Then
                            If InStr(UCase(lsWaardeHoofdgroep) & "|", "|" & UCase(gsObjectHoofdgroep(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsWaardeHoofdgroep = lsWaardeHoofdgroep & "|" & gsObjectHoofdgroep(liLoopAantal, liLoopWaarde2)
                        End If
                        If gsObjectAspect(liLoopAantal, liLoopWaarde2) <> "" Then
                            If InStr(UCase(lsWaardeAspekt) & "|", "|" & UCase(gsObjectAspect(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsWaardeAspekt = lsWaardeAspekt & "|" & gsObjectAspect(liLoopAantal, liLoopWaarde2)
                        End If
                        If gsObjectVoorstelAfTeBakenenGebied(liLoopAantal, liLoopWaarde2) <> "" Then
                            If InStr(UCase(lsAfTeBakenenGebied) & "|", "|" & UCase(gsObjectVoorstelAfTeBakenenGebied(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsAfTeBakenenGebied = lsAfTeBakenenGebied & "|" & gsObjectVoorstelAfTeBakenenGebied(liLoopAantal, liLoopWaarde2)
                        End If

                        ' The status code is converted to report text before the emptiness and
                        ' duplicate tests, so two different codes with the same text appear once,
                        ' and a code that yields empty text is left out.
                        If WORD2.GetReportTextOfStatusCode(gsObjectStatusInComplex(liLoopAantal, liLoopWaarde2), "BRON") <> "" Then
                            If InStr(UCase(lsStatusInComplex) & "|", "|" & UCase(WORD2.GetReportTextOfStatusCode(gsObjectStatusInComplex(liLoopAantal, liLoopWaarde2), "BRON")) & "|") = 0 Then lsStatusInComplex = lsStatusInComplex & "|" & WORD2.GetReportTextOfStatusCode(gsObjectStatusInComplex(liLoopAantal, liLoopWaarde2), "BRON")
                        End If

                        ' Collected as a distinct, non-empty list just like the fields above.
                        If gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liLoopAantal, liLoopWaarde2) <> "" Then
                            If InStr(UCase(lsWaardeGebruiktVoorBRLRisicobeoordeling) & "|", "|" & UCase(gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsWaardeGebruiktVoorBRLRisicobeoordeling = lsWaardeGebruiktVoorBRLRisicobeoordeling & "|" & gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liLoopAantal, liLoopWaarde2)
                        End If

                        ' The same code-to-text mapping as the single entry, including the
                        ' fallback to TEKST(1302), so each matching pair always adds its method
                        ' text unless that text is empty.
                        lsChk = gsObjectHoeveelheidMethode(liLoopAantal, liLoopWaarde2)
                        Select Case lsChk
                            Case "1"
                                lsChk = TEKST(1301)
                            Case "2"
                                lsChk = TEKST(1302)
                            Case "3"
                                lsChk = TEKST(1303)
                            Case Else
                                lsChk = TEKST(1302)
                        End Select


                        If lsChk <> "" Then
                            If InStr(UCase(lsHoeveelheidMethode) & "|", "|" & UCase(lsChk) & "|") = 0 Then lsHoeveelheidMethode = lsHoeveelheidMethode & "|" & lsChk
                        End If

                        ' Flag fields collect the chosen TEKST strings rather than the raw codes,
                        ' so the list holds at most the two possible texts. This list is collapsed
                        ' to one text after the loop.
                        lsChk = gsBronECAllRemoved(liLoopAantal, liLoopWaarde2)
                        If lsChk = "0" Then
                            If InStr(UCase(lsAllAsbestosRemoved) & "|", "|" & UCase(TEKST(1159)) & "|") = 0 Then lsAllAsbestosRemoved = lsAllAsbestosRemoved & "|" & TEKST(1159)
                        Else
                            If InStr(UCase(lsAllAsbestosRemoved) & "|", "|" & UCase(TEKST(1158)) & "|") = 0 Then lsAllAsbestosRemoved = lsAllAsbestosRemoved & "|" & TEKST(1158)
                        End If

                        ' The same pattern: "0" adds TEKST(1161), and anything else adds
                        ' TEKST(1160).
                        lsChk = gsBronECRemovedAangelegenDelen(liLoopAantal, liLoopWaarde2)
                        If lsChk = "0" Then
                            If InStr(UCase(lsRemedationAsbestosAangelegenOK) & "|", "|" & UCase(TEKST(1161)) & "|") = 0 Then lsRemedationAsbestosAangelegenOK = lsRemedationAsbestosAangelegenOK & "|" & TEKST(1161)
                        Else
                            If InStr(UCase(lsRemedationAsbestosAangelegenOK) & "|", "|" & UCase(TEKST(1160)) & "|") = 0 Then lsRemedationAsbestosAangelegenOK = lsRemedationAsbestosAangelegenOK & "|" & TEKST(1160)
                        End If

                        ' "0" adds TEKST(1163), and anything else adds TEKST(1162).
                        lsChk = gsBronECRemovedOndergelegenDelen(liLoopAantal, liLoopWaarde2)
                        If lsChk = "0" Then
                            If InStr(UCase(lsRemedationAsbestosOndergelegenOK) & "|", "|" & UCase(TEKST(1163)) & "|") = 0 Then lsRemedationAsbestosOndergelegenOK = lsRemedationAsbestosOndergelegenOK & "|" & TEKST(1163)
                        Else
                            If InStr(UCase(lsRemedationAsbestosOndergelegenOK) & "|", "|" & UCase(TEKST(1162)) & "|") = 0 Then lsRemedationAsbestosOndergelegenOK = lsRemedationAsbestosOndergelegenOK & "|" & TEKST(1162)
                        End If


                        ' Inverse test as in the single-entry case: "1" adds TEKST(1079), and
                        ' everything else adds TEKST(1080).
                        lsChk = gsBronECAsbestLeftBehind(liLoopAantal, liLoopWaarde2)
                        If lsChk = "1" Then
                            If InStr(UCase(lsAsbestosLeftBehind) & "|", "|" & UCase(TEKST(1079)) & "|") = 0 Then lsAsbestosLeftBehind = lsAsbestosLeftBehind & "|" & TEKST(1079)
                        Else
                            If InStr(UCase(lsAsbestosLeftBehind) & "|", "|" & UCase(TEKST(1080)) & "|") = 0 Then lsAsbestosLeftBehind = lsAsbestosLeftBehind & "|" & TEKST(1080)
                        End If

                        ' "0" adds TEKST(1082), and anything else adds TEKST(1081).
                        lsChk = gsBronECRemediationOK(liLoopAantal, liLoopWaarde2)
                        If lsChk = "0" Then
                            If InStr(UCase(lsRemedationAsbestosOK) & "|", "|" & UCase(TEKST(1082)) & "|") = 0 Then lsRemedationAsbestosOK = lsRemedationAsbestosOK & "|" & TEKST(1082)
                        Else
                            If InStr(UCase(lsRemedationAsbestosOK) & "|", "|" & UCase(TEKST(1081)) & "|") = 0 Then lsRemedationAsbestosOK = lsRemedationAsbestosOK & "|" & TEKST(1081)
                        End If

                        ' Distinct, non-empty explanations are gathered in order of first
                        ' appearance.
                        If gsBronECRemediationExplanation(liLoopAantal, liLoopWaarde2) <> "" Then
                            If InStr(UCase(lsRemedationAsbestosExplanation) & "|", "|" & UCase(gsBronECRemediationExplanation(liLoopAantal, liLoopWaarde2)) & "|") = 0 Then lsRemedationAsbestosExplanation = lsRemedationAsbestosExplanation & "|" & gsBronECRemediationExplanation(liLoopAantal, liLoopWaarde2)
                        End If


                        ' The photo search runs again only while no photo has been found. The
                        ' first matching pair in loop order that has a qualifying record in
                        ' gs10Records therefore supplies it, and later pairs are not searched.
                        If lsFirstPhoto = "" Then
                            lsSoort = gsObjectIndex(liLoopAantal, liLoopWaarde2)
                            If giNr10Records > 0 Then
                                For liLoopFoto = 1 To giNr10Records
                                    If GetField(gs10Records(liLoopFoto), 6) = "1" Or GetField(gs10Records(liLoopFoto), 6) = "" Then
                                        lsOpzet = "10|" & lsSoort & "|"
                                        If Left(Trim(gs10Records(liLoopFoto)), Len(lsOpzet)) = lsOpzet Then
                                            lsFirstPhoto = gs10Records(liLoopFoto)
                                            Exit For
                                        End If
                                    End If
                                    If lsFirstPhoto <> "" Then Exit For
                                Next liLoopFoto
                            End If
                        End If

                    End If
                Next liLoopWaarde2
            Next liLoopAantal


            ' Turns "|A|B|C" into a Dutch list. Dropping the first character gives "A|B|C", the
            ' last "|" becomes " en " to give "A|B en C", and the remaining pipes become ", " to
            ' give "A, B en C". One item stays as it is, and an empty list stays empty.
            If lsPotentieelRisicovol <> "" Then lsPotentieelRisicovol = Mid(lsPotentieelRisicovol, 2)
            If InStr(lsPotentieelRisicovol, "|") > 0 Then
                lsPotentieelRisicovol = Left(lsPotentieelRisicovol, InStrRev(lsPotentieelRisicovol, "|") - 1) & " en " & Mid(lsPotentieelRisicovol, InStrRev(lsPotentieelRisicovol, "|") + 1)
            End If
            lsPotentieelRisicovol = Replace(lsPotentieelRisicovol, "|", ", ")

            ' Recommendations use "##" for every separator: replacing the last "|" first and then
            ' the rest with the same "##" gives "X##Y##Z".
            If lsPotentieelRisicovolVervolgmaatregelen <> "" Then lsPotentieelRisicovolVervolgmaatregelen = Mid(lsPotentieelRisicovolVervolgmaatregelen, 2)
            If InStr(lsPotentieelRisicovolVervolgmaatregelen, "|") > 0 Then
                lsPotentieelRisicovolVervolgmaatregelen = Left(lsPotentieelRisicovolVervolgmaatregelen, InStrRev(lsPotentieelRisicovolVervolgmaatregelen, "|") - 1) & "##" & Mid(lsPotentieelRisicovolVervolgmaatregelen, InStrRev(lsPotentieelRisicovolVervolgmaatregelen, "|") + 1)
            End If
            lsPotentieelRisicovolVervolgmaatregelen = Replace(lsPotentieelRisicovolVervolgmaatregelen, "|", "##")

            ' The same three-step list formatting follows for each of the remaining collected
            ' fields.
            If lsVerdieping <> "" Then lsVerdieping = Mid(lsVerdieping, 2)
            If InStr(lsVerdieping, "|") > 0 Then
                lsVerdieping = Left(lsVerdieping, InStrRev(lsVerdieping, "|") - 1) & " en " & Mid(lsVerdieping, InStrRev(lsVerdieping, "|") + 1)
            End If
            lsVerdieping = Replace(lsVerdieping, "|", ", ")

            If lsBarcodeRuimte <> "" Then lsBarcodeRuimte = Mid(lsBarcodeRuimte, 2)
            If InStr(lsBarcodeRuimte, "|") > 0 Then
                lsBarcodeRuimte = Left(lsBarcodeRuimte, InStrRev(lsBarcodeRuimte, "|") - 1) & " en " & Mid(lsBarcodeRuimte, InStrRev(lsBarcodeRuimte, "|") + 1)
            End If
            lsBarcodeRuimte = Replace(lsBarcodeRuimte, "|", ", ")

            If lsWaardeAfmetingenRuimte <> "" Then lsWaardeAfmetingenRuimte = Mid(lsWaardeAfmetingenRuimte, 2)
            If InStr(lsWaardeAfmetingenRuimte, "|") > 0 Then
                lsWaardeAfmetingenRuimte = Left(lsWaardeAfmetingenRuimte, InStrRev(lsWaardeAfmetingenRuimte, "|") - 1) & " en " & Mid(lsWaardeAfmetingenRuimte, InStrRev(lsWaardeAfmetingenRuimte, "|") + 1)
            End If
            lsWaardeAfmetingenRuimte = Replace(lsWaardeAfmetingenRuimte, "|", ", ")

            If lsVisueleWaarnemingenRuimte <> "" Then lsVisueleWaarnemingenRuimte = Mid(lsVisueleWaarnemingenRuimte, 2)
            If InStr(lsVisueleWaarnemingenRuimte, "|") > 0 Then
                lsVisueleWaarnemingenRuimte = Left(lsVisueleWaarnemingenRuimte, InStrRev(lsVisueleWaarnemingenRuimte, "|") - 1) & " en " & Mid(lsVisueleWaarnemingenRuimte, InStrRev(lsVisueleWaarnemingenRuimte, "|") + 1)
            End If
            lsVisueleWaarnemingenRuimte = Replace(lsVisueleWaarnemingenRuimte, "|", ", ")

            If lsVisueleWaarnemingenPotRisicoRuimte <> "" Then lsVisueleWaarnemingenPotRisicoRuimte = Mid(lsVisueleWaarnemingenPotRisicoRuimte, 2)
            If InStr(lsVisueleWaarnemingenPotRisicoRuimte, "|") > 0 Then
                lsVisueleWaarnemingenPotRisicoRuimte = Left(lsVisueleWaarnemingenPotRisicoRuimte, InStrRev(lsVisueleWaarnemingenPotRisicoRuimte, "|") - 1) & " en " & Mid(lsVisueleWaarnemingenPotRisicoRuimte, InStrRev(lsVisueleWaarnemingenPotRisicoRuimte, "|") + 1)
            End If
            lsVisueleWaarnemingenPotRisicoRuimte = Replace(lsVisueleWaarnemingenPotRisicoRuimte, "|", ", ")

            If lsRuimteMonstersMinLucht <> "" Then lsRuimteMonstersMinLucht = Mid(lsRuimteMonstersMinLucht, 2)
            If InStr(lsRuimteMonstersMinLucht, "|") > 0 Then
                lsRuimteMonstersMinLucht = Left(lsRuimteMonstersMinLucht, InStrRev(lsRuimteMonstersMinLucht, "|") - 1) & " en " & Mid(lsRuimteMonstersMinLucht, InStrRev(lsRuimteMonstersMinLucht, "|") + 1)
            End If
            lsRuimteMonstersMinLucht = Replace(lsRuimteMonstersMinLucht, "|", ", ")

            If lsRuimteMonstersMinKleef <> "" Then lsRuimteMonstersMinKleef = Mid(lsRuimteMonstersMinKleef, 2)
            If InStr(lsRuimteMonstersMinKleef, "|") > 0 Then
                lsRuimteMonstersMinKleef = Left(lsRuimteMonstersMinKleef, InStrRev(lsRuimteMonstersMinKleef, "|") - 1) & " en " & Mid(lsRuimteMonstersMinKleef, InStrRev(lsRuimteMonstersMinKleef, "|") + 1)
            End If
            lsRuimteMonstersMinKleef = Replace(lsRuimteMonstersMinKleef, "|", ", ")

            If lsBarcodeBron <> "" Then lsBarcodeBron = Mid(lsBarcodeBron, 2)
            If InStr(lsBarcodeBron, "|") > 0 Then
                lsBarcodeBron = Left(lsBarcodeBron, InStrRev(lsBarcodeBron, "|") - 1) & " en " & Mid(lsBarcodeBron, InStrRev(lsBarcodeBron, "|") + 1)
            End If
            lsBarcodeBron = Replace(lsBarcodeBron, "|", ", ")

            If lsRuimteCode <> "" Then lsRuimteCode = Mid(lsRuimteCode, 2)
            If InStr(lsRuimteCode, "|") > 0 Then
                lsRuimteCode = Left(lsRuimteCode, InStrRev(lsRuimteCode, "|") - 1) & " en " & Mid(lsRuimteCode, InStrRev(lsRuimteCode, "|") + 1)
            End If
            lsRuimteCode = Replace(lsRuimteCode, "|", ", ")

            If lsBronCodeOverzicht <> "" Then lsBronCodeOverzicht = Mid(lsBronCodeOverzicht, 2)
            If InStr(lsBronCodeOverzicht, "|") > 0 Then
                lsBronCodeOverzicht = Left(lsBronCodeOverzicht, InStrRev(lsBronCodeOverzicht, "|") - 1) & " en " & Mid(lsBronCodeOverzicht, InStrRev(lsBronCodeOverzicht, "|") + 1)
            End If
            lsBronCodeOverzicht = Replace(lsBronCodeOverzicht, "|", ", ")

            If lsWaardeHoofdgroep <> "" Then lsWaardeHoofdgroep = Mid(lsWaardeHoofdgroep, 2)
            If InStr(lsWaardeHoofdgroep, "|") > 0 Then
                lsWaardeHoofdgroep = Left(lsWaardeHoofdgroep, InStrRev(lsWaardeHoofdgroep, "|") - 1) & " en " & Mid(lsWaardeHoofdgroep, InStrRev(lsWaardeHoofdgroep, "|") + 1)
            End If
            lsWaardeHoofdgroep = Replace(lsWaardeHoofdgroep, "|", ", ")

            If lsWaardeAspekt <> "" Then lsWaardeAspekt = Mid(lsWaardeAspekt, 2)
            If InStr(lsWaardeAspekt, "|") > 0 Then
                lsWaardeAspekt = Left(lsWaardeAspekt, InStrRev(lsWaardeAspekt, "|") - 1) & " en " & Mid(lsWaardeAspekt, InStrRev(lsWaardeAspekt, "|") + 1)
            End If
            lsWaardeAspekt = Replace(lsWaardeAspekt, "|", ", ")

            If lsAfTeBakenenGebied <> "" Then lsAfTeBakenenGebied = Mid(lsAfTeBakenenGebied, 2)
            If InStr(lsAfTeBakenenGebied, "|") > 0 Then
                lsAfTeBakenenGebied = Left(lsAfTeBakenenGebied, InStrRev(lsAfTeBakenenGebied, "|") - 1) & " en " & Mid(lsAfTeBakenenGebied, InStrRev(lsAfTeBakenenGebied, "|") + 1)
            End If
            lsAfTeBakenenGebied = Replace(lsAfTeBakenenGebied, "|", ", ")

            If lsStatusInComplex <> "" Then lsStatusInComplex = Mid(lsStatusInComplex, 2)
            If InStr(lsStatusInComplex, "|") > 0 Then
                lsStatusInComplex = Left(lsStatusInComplex, InStrRev(lsStatusInComplex, "|") - 1) & " en " & Mid(lsStatusInComplex, InStrRev(lsStatusInComplex, "|") + 1)
            End If
            lsStatusInComplex = Replace(lsStatusInComplex, "|", ", ")

            If lsWaardeGebruiktVoorBRLRisicobeoordeling <> "" Then lsWaardeGebruiktVoorBRLRisicobeoordeling = Mid(lsWaardeGebruiktVoorBRLRisicobeoordeling, 2)
            If InStr(lsWaardeGebruiktVoorBRLRisicobeoordeling, "|") > 0 Then
                lsWaardeGebruiktVoorBRLRisicobeoordeling = Left(lsWaardeGebruiktVoorBRLRisicobeoordeling, InStrRev(lsWaardeGebruiktVoorBRLRisicobeoordeling, "|") - 1) & " en " & Mid(lsWaardeGebruiktVoorBRLRisicobeoordeling, InStrRev(lsWaardeGebruiktVoorBRLRisicobeoordeling, "|") + 1)
            End If
            lsWaardeGebruiktVoorBRLRisicobeoordeling = Replace(lsWaardeGebruiktVoorBRLRisicobeoordeling, "|", ", ")

            If lsHoeveelheidMethode <> "" Then lsHoeveelheidMethode = Mid(lsHoeveelheidMethode, 2)
            If InStr(lsHoeveelheidMethode, "|") > 0 Then
                lsHoeveelheidMethode = Left(lsHoeveelheidMethode, InStrRev(lsHoeveelheidMethode, "|") - 1) & " en " & Mid(lsHoeveelheidMethode, InStrRev(lsHoeveelheidMethode, "|") + 1)
            End If
            lsHoeveelheidMethode = Replace(lsHoeveelheidMethode, "|", ", ")

            ' Flag lists are collapsed instead of joined. A closing "|" is added so that the
            ' "|TEXT|" search below also finds the last entry.
            If lsAllAsbestosRemoved <> "" Then lsAllAsbestosRemoved = lsAllAsbestosRemoved & "|"
            ' When both texts occur among the matching pairs, the result is the mixed text
            ' TEKST(1083). When only one occurs, it is returned on its own. An empty list stays
            ' empty.
            If InStr(UCase(lsAllAsbestosRemoved), "|" & UCase(TEKST(1158)) & "|") > 0 And InStr(UCase(lsAllAsbestosRemoved), "|" & UCase(TEKST(1159)) & "|") > 0 Then
                lsAllAsbestosRemoved = TEKST(1083)
            ElseIf InStr(UCase(lsAllAsbestosRemoved), "|" & UCase(TEKST(1158)) & "|") > 0 Then
                lsAllAsbestosRemoved = TEKST(1158)
            ElseIf InStr(UCase(lsAllAsbestosRemoved), "|" & UCase(TEKST(1159)) & "|") > 0 Then
                lsAllAsbestosRemoved = TEKST(1159)
            End If
            If lsRemedationAsbestosAangelegenOK <> "" Then lsRemedationAsbestosAangelegenOK = lsRemedationAsbestosAangelegenOK & "|"
            ' The same collapse: both texts give TEKST(1083), otherwise the single text found.
            If InStr(UCase(lsRemedationAsbestosAangelegenOK), "|" & UCase(TEKST(1160)) & "|") > 0 And InStr(UCase(lsRemedationAsbestosAangelegenOK), "|" & UCase(TEKST(1161)) & "|") > 0 Then
                lsRemedationAsbestosAangelegenOK = TEKST(1083)
            ElseIf InStr(UCase(lsRemedationAsbestosAangelegenOK), "|" & UCase(TEKST(1160)) & "|") > 0 Then
                lsRemedationAsbestosAangelegenOK = TEKST(1160)
            ElseIf InStr(UCase(lsRemedationAsbestosAangelegenOK), "|" & UCase(TEKST(1161)) & "|") > 0 Then
                lsRemedationAsbestosAangelegenOK = TEKST(1161)
            End If
            If lsRemedationAsbestosOndergelegenOK <> "" Then lsRemedationAsbestosOndergelegenOK = lsRemedationAsbestosOndergelegenOK & "|"
            ' Both texts present again give TEKST(1083).
            If InStr(UCase(lsRemedationAsbestosOndergelegenOK), "|" & UCase(TEKST(1162)) & "|") > 0 And InStr(UCase(lsRemedationAsbestosOndergelegenOK), "|" & UCase(TEKST(1163)) & "|") > 0 Then
                lsRemedationAsbestosOndergelegenOK = TEKST(1083)
            ElseIf InStr(UCase(lsRemedationAsbestosOndergelegenOK), "|" & UCase(TEKST(1162)) & "|") > 0 Then
                lsRemedationAsbestosOndergelegenOK = TEKST(1162)
            ElseIf InStr(UCase(lsRemedationAsbestosOndergelegenOK), "|" & UCase(TEKST(1163)) & "|") > 0 Then
                lsRemedationAsbestosOndergelegenOK = TEKST(1163)
            End If


            ' Here the merged result uses different texts from those collected. Both present gives
            ' TEKST(1084), only TEKST(1079) gives TEKST(1077), and only TEKST(1080) gives
            ' TEKST(1078).
            If lsAsbestosLeftBehind <> "" Then lsAsbestosLeftBehind = lsAsbestosLeftBehind & "|"
            If InStr(UCase(lsAsbestosLeftBehind), "|" & UCase(TEKST(1079)) & "|") > 0 And InStr(UCase(lsAsbestosLeftBehind), "|" & UCase(TEKST(1080)) & "|") > 0 Then
                lsAsbestosLeftBehind = TEKST(1084)
            ElseIf InStr(UCase(lsAsbestosLeftBehind), "|" & UCase(TEKST(1079)) & "|") > 0 Then
                lsAsbestosLeftBehind = TEKST(1077)
            ElseIf InStr(UCase(lsAsbestosLeftBehind), "|" & UCase(TEKST(1080)) & "|") > 0 Then
                lsAsbestosLeftBehind = TEKST(1078)
            End If

            If lsRemedationAsbestosOK <> "" Then lsRemedationAsbestosOK = lsRemedationAsbestosOK & "|"
            ' Both texts present give TEKST(1085), a mixed text of its own, not TEKST(1083).
            If InStr(UCase(lsRemedationAsbestosOK), "|" & UCase(TEKST(1081)) & "|") > 0 And InStr(UCase(lsRemedationAsbestosOK), "|" & UCase(TEKST(1082)) & "|") > 0 Then
                lsRemedationAsbestosOK = TEKST(1085)
            ElseIf InStr(UCase(lsRemedationAsbestosOK), "|" & UCase(TEKST(1081)) & "|") > 0 Then
                lsRemedationAsbestosOK = TEKST(1081)
            ElseIf InStr(UCase(lsRemedationAsbestosOK), "|" & UCase(TEKST(1082)) & "|") > 0 Then
                lsRemedationAsbestosOK = TEKST(1082)
            End If

            ' Explanations are joined with ", " except before the last one, which gets a line
            ' break. For example, "|P|Q|R" becomes "P, Q" followed by a new line and "R".
            If lsRemedationAsbestosExplanation <> "" Then lsRemedationAsbestosExplanation = Mid(lsRemedationAsbestosExplanation, 2)
            If InStr(lsRemedationAsbestosExplanation, "|") > 0 Then
                lsRemedationAsbestosExplanation = Left(lsRemedationAsbestosExplanation, InStrRev(lsRemedationAsbestosExplanation, "|") - 1) & vbCrLf & Mid(lsRemedationAsbestosExplanation, InStrRev(lsRemedationAsbestosExplanation, "|") + 1)
            End If
            lsRemedationAsbestosExplanation = Replace(lsRemedationAsbestosExplanation, "|", ", ")

        End If 'bronnummerbeperking

    End Sub

End Module
