' Counts, per inspector, the samples of one project and turns the counts into exposure minutes and
' a readable summary. BepaalWaardeBlootstellingsregistratieProject is the entry point. It joins
' keys and data into pipe-separated records and gets the distinct inspector names from
' BlootstellingsRegistratieBepaalInspecteurs. For each name it calls
' BlootstellingsRegistratieBepaalAantallen, which walks the ls14Records entries, links each to its
' "2|" record through field 38 and increments bucket counters by bond and sample type. The caller
' then multiplies the asbestos buckets by the configured minutes and builds text lines with
' AddBlootstellingInspecteur. Shared state lives in fields outside these methods: the counters,
' the minute settings, liNrMethodeBepalen and colDetermineMethodByInspector.
Partial Public Class Algemeen


    Public Function BepaalWaardeBlootstellingsregistratieProject(ByVal liNr14Records As Integer, ByVal ls14records() As String, ByVal liRecords As Integer, ByVal lsRecordsKey() As String, ByVal lsRecordsData() As String, ByVal TEKSTEN() As String) As String
        'welke waarde heeft blootstellingsregistratie
        If lbToegangAkkoord = False Then Return ""
        ' "OK|001" means there is nothing to count: there are no sample records or no project
        ' records.
        If liNr14Records < 1 Or liRecords < 1 Then Return "OK|001"
        ReadIniAlgemeen()
        ReadIniOpslaglocaties()
        Dim ls14tijden As Integer
        ' Any value other than 1 or 2 is normalised to "1", including a non-numeric one that
        ' TryParse leaves at 0, so later checks of this setting see only "1" or "2".
        Integer.TryParse(lsBlootstellingMethodeBepalen, ls14tijden)
        If ls14tijden <> 1 And ls14tijden <> 2 Then lsBlootstellingMethodeBepalen = "1"
        ' All twelve minute settings must be filled, one per bond (hecht, niet-hecht, onbekend)
        ' and per sample type (Materiaal, Lucht, Kleef, Veeg); an empty one returns "OK|002", the
        ' same code used when a setting is not numeric.
        If lsBlootstellingHechtgebondenMateriaal = "" Or lsBlootstellingHechtgebondenLucht = "" Or lsBlootstellingHechtgebondenKleef = "" Or lsBlootstellingHechtgebondenVeeg = "" Or
                lsBlootstellingNietHechtgebondenMateriaal = "" Or lsBlootstellingNietHechtgebondenLucht = "" Or lsBlootstellingNietHechtgebondenKleef = "" Or lsBlootstellingNietHechtgebondenVeeg = "" Or
                lsBlootstellingOnbekendMateriaal = "" Or lsBlootstellingOnbekendLucht = "" Or lsBlootstellingOnbekendKleef = "" Or lsBlootstellingOnbekendVeeg = "" Then Return "OK|002"
        Dim lsiets As String = ""
        'heb je pers 14 en bedrijf

        Dim lsRecords(liRecords) As String
        Dim liNrInspecteurs As Integer
        Dim lsInspecteurs() As String
        ' Only indices 1 and up are read, and lsRecords(0) stays Nothing. A record with key 2
        ' becomes "2|..." so the other methods can pick it out by that prefix.
        For liZ = 1 To liRecords
            lsRecords(liZ) = lsRecordsKey(liZ) & "|" & lsRecordsData(liZ)
        Next liZ
        'er zijn inspecteurs
        liNrInspecteurs = 0
        ' A ReDim to index 0 gives a one-slot array that the callee grows with ReDim Preserve;
        ' names are stored from index 1 on.
        ReDim lsInspecteurs(liNrInspecteurs)
        BlootstellingsRegistratieBepaalInspecteurs(liNrInspecteurs, lsInspecteurs, liRecords, lsRecords)
        ' When the scan yields no name at all, for example because no "2|" record exists, a single
        ' "onbekend" entry is added so the loop below still runs once.
        If liNrInspecteurs = 0 Then
            liNrInspecteurs += 1
            ReDim Preserve lsInspecteurs(liNrInspecteurs)
            lsInspecteurs(liNrInspecteurs) = "onbekend"
        End If
        Dim lsPerInspecteur As String
        lsiets = ""
        ' ResetSampleDetailVariableValues runs before each counting call and
        ' HasChangedSampleDetailVariableValues after it; minutes and text are built only in the
        ' changed case.
        For liZ = 1 To liNrInspecteurs
            ResetSampleDetailVariableValues()
            Dim lsInspectiedatum As String = ""
            Dim lsTypeBepaling As String = "1"
            ' PERPROJECT makes every matched sample count as asbestos-containing unless that
            ' sample is handled by method 3, so in this mode mainly the asbestos buckets summed
            ' below get filled.
            BlootstellingsRegistratieBepaalAantallen(liZ, lsInspecteurs, liNr14Records, ls14records, liRecords, lsRecords, lsInspectiedatum, "PERPROJECT", lsTypeBepaling, TEKSTEN)
            If HasChangedSampleDetailVariableValues() Then
                Dim tijd As Long = 0
                tijd = 0
                ' lsPerInspecteur is cleared for each inspector, so each summary holds only that
                ' inspector's lines.
                lsPerInspecteur = ""
                Try
                    ' Each bucket adds count × configured minutes; for example, 3 material samples
                    ' with a setting of "15" add 45. A non-numeric setting makes CInt throw, and
                    ' the result is then "OK|002".
                    If liNrHechtgebondenMateriaal > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrHechtgebondenMateriaal, lsBlootstellingHechtgebondenMateriaal, TEKST(2887, TEKSTEN, "0"), TEKST(2891, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrHechtgebondenMateriaal * CInt(lsBlootstellingHechtgebondenMateriaal))
                    ' Texts 2887 to 2890 name the sample type in the order Materiaal, Lucht,
                    ' Kleef, Veeg, and 2891 names the hechtgebonden bond.
                    If liNrHechtgebondenLucht > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrHechtgebondenLucht, lsBlootstellingHechtgebondenLucht, TEKST(2888, TEKSTEN, "0"), TEKST(2891, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrHechtgebondenLucht * CInt(lsBlootstellingHechtgebondenLucht))
                    If liNrHechtgebondenKleef > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrHechtgebondenKleef, lsBlootstellingHechtgebondenKleef, TEKST(2889, TEKSTEN, "0"), TEKST(2891, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrHechtgebondenKleef * CInt(lsBlootstellingHechtgebondenKleef))
                    If liNrHechtgebondenVeeg > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrHechtgebondenVeeg, lsBlootstellingHechtgebondenVeeg, TEKST(2890, TEKSTEN, "0"), TEKST(2891, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrHechtgebondenVeeg * CInt(lsBlootstellingHechtgebondenVeeg))
                    ' The niet-hechtgebonden rows reuse the sample-type texts and switch the bond
                    ' text to 2892.
                    If liNrNietHechtgebondenMateriaal > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrNietHechtgebondenMateriaal, lsBlootstellingNietHechtgebondenMateriaal, TEKST(2887, TEKSTEN, "0"), TEKST(2892, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrNietHechtgebondenMateriaal * CInt(lsBlootstellingNietHechtgebondenMateriaal))
                    If liNrNietHechtgebondenLucht > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrNietHechtgebondenLucht, lsBlootstellingNietHechtgebondenLucht, TEKST(2888, TEKSTEN, "0"), TEKST(2892, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrNietHechtgebondenLucht * CInt(lsBlootstellingNietHechtgebondenLucht))
                    If liNrNietHechtgebondenKleef > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrNietHechtgebondenKleef, lsBlootstellingNietHechtgebondenKleef, TEKST(2889, TEKSTEN, "0"), TEKST(2892, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrNietHechtgebondenKleef * CInt(lsBlootstellingNietHechtgebondenKleef))
                    If liNrNietHechtgebondenVeeg > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrNietHechtgebondenVeeg, lsBlootstellingNietHechtgebondenVeeg, TEKST(2890, TEKSTEN, "0"), TEKST(2892, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrNietHechtgebondenVeeg * CInt(lsBlootstellingNietHechtgebondenVeeg))
                    ' The onbekend rows use bond text 2893; the NietAsbestHoudend counters filled
                    ' by the counting call never enter this total.
                    If liNrOnbekendHechtgebondenMateriaal > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrOnbekendHechtgebondenMateriaal, lsBlootstellingOnbekendMateriaal, TEKST(2887, TEKSTEN, "0"), TEKST(2893, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrOnbekendHechtgebondenMateriaal * CInt(lsBlootstellingOnbekendMateriaal))
                    If liNrOnbekendHechtgebondenLucht > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrOnbekendHechtgebondenLucht, lsBlootstellingOnbekendLucht, TEKST(2888, TEKSTEN, "0"), TEKST(2893, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrOnbekendHechtgebondenLucht * CInt(lsBlootstellingOnbekendLucht))
                    If liNrOnbekendHechtgebondenKleef > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrOnbekendHechtgebondenKleef, lsBlootstellingOnbekendKleef, TEKST(2889, TEKSTEN, "0"), TEKST(2893, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrOnbekendHechtgebondenKleef * CInt(lsBlootstellingOnbekendKleef))
                    If liNrOnbekendHechtgebondenVeeg > 0 Then AddBlootstellingInspecteur(lsPerInspecteur, liNrOnbekendHechtgebondenVeeg, lsBlootstellingOnbekendVeeg, TEKST(2890, TEKSTEN, "0"), TEKST(2893, TEKSTEN, "0"), TEKSTEN) : tijd += (liNrOnbekendHechtgebondenVeeg * CInt(lsBlootstellingOnbekendVeeg))
                Catch ex As Exception
                    ' A failure here abandons the whole result, including inspectors already
                    ' handled, and also skips the cursor reset at the end.
                    Return "OK|002"
                End Try
                ' Each inspector adds "name#minutes#@summary|", for example "A#45#@" followed by
                ' the summary lines and a closing "|".
                lsiets &= lsInspecteurs(liZ) & "#" & tijd.ToString & "#@" & lsPerInspecteur & "|"
            Else
                ' "name#NON|" marks an inspector for whom the counting call changed nothing.
                lsiets &= lsInspecteurs(liZ) & "#NON" & "|"
            End If
        Next liZ
        ' This line runs only on the normal path; the early returns leave the cursor as it was.
        Cursor.Current = Cursors.Default
        Application.DoEvents()
        ' For two inspectors the result looks like "OK|A#45#@...|B#NON|", with a trailing "|"
        ' after the last entry.
        Return "OK|" & lsiets
    End Function

    ''' <summary>
    ''' Appends one line of the form "   - count type[s] bond &lt;2894&gt; minutes &lt;2895&gt;
    ''' product &lt;2896&gt;". With a count of 3 and minutes "15", the line ends in "15 &lt;2895&gt;
    ''' 45 &lt;2896&gt;". A non-numeric lsBlootstellingTijd makes CInt throw, and that exception
    ''' reaches the caller.
    ''' </summary>
    Public Sub AddBlootstellingInspecteur(ByRef lsPerInspecteur As String, ByVal liAantal As Integer, ByVal lsBlootstellingTijd As String, ByVal lsTermSoortMonster As String, ByVal lsTermGebondenheid As String, ByVal TEKSTEN() As String)
        'samenvatting van blootstelling voor één inspecteur
        If lsPerInspecteur <> "" Then lsPerInspecteur &= vbNewLine
        lsPerInspecteur &= "   - "
        lsPerInspecteur &= liAantal.ToString & " "
        lsPerInspecteur &= lsTermSoortMonster
        ' A plain "s" is the only plural form, and it is added for any count above 1 whatever the
        ' language of the text term.
        If liAantal > 1 Then
            lsPerInspecteur &= "s"
        End If
        lsPerInspecteur &= " "
        lsPerInspecteur &= lsTermGebondenheid
        lsPerInspecteur &= " "
        lsPerInspecteur &= TEKST(2894, TEKSTEN, "0")
        lsPerInspecteur &= " "
        lsPerInspecteur &= lsBlootstellingTijd
        lsPerInspecteur &= " "
        lsPerInspecteur &= TEKST(2895, TEKSTEN, "0") 'min
        lsPerInspecteur &= " "
        ' This product is the same count × minutes that the caller adds to its total, so each
        ' line's figure matches its share of the sum.
        lsPerInspecteur &= CStr(liAantal * CInt(lsBlootstellingTijd))
        lsPerInspecteur &= " "
        lsPerInspecteur &= TEKST(2896, TEKSTEN, "0") 'totaal
    End Sub

    ''' <summary>
    ''' Collects the distinct names from field 6 of every "2|" record into lsInspecteurs from index
    ''' 1, in first-seen order, and keeps liNrInspecteurs equal to the last filled index. Any
    ''' exception ends the scan silently and keeps the names found so far.
    ''' </summary>
    Public Sub BlootstellingsRegistratieBepaalInspecteurs(ByRef liNrInspecteurs As Integer, ByRef lsInspecteurs() As String, ByVal liRecords As Integer, ByVal lsRecords() As String)
        'bepaal inspecteurs
        Try
            Dim lsInspecteur As String
            Dim lsTemp As String
            Dim lbOK As Boolean
            For liZ = 1 To liRecords
                ' Only key-2 records carry the inspector, date and sample-link fields, both here
                ' and in BlootstellingsRegistratieBepaalAantallen.
                If lsRecords(liZ).StartsWith("2|") Then
                    lsInspecteur = GetField(lsRecords(liZ), 6)
                    ' An empty field counts as the inspector "onbekend", so such a record still
                    ' yields a name.
                    If lsInspecteur = "" Then lsInspecteur = "onbekend"
                    ' Commas, semicolons and "#" all become "|" so that one field can list several
                    ' inspectors. Spaced variants run first so the space after a separator is
                    ' dropped with it: "A, B" becomes "A|B".
                    ' BlootstellingsRegistratieBepaalAantallen applies the same replacements, so
                    ' names stay comparable.
                    lsInspecteur = lsInspecteur.Replace(", ", "|")
                    lsInspecteur = lsInspecteur.Replace("; ", "|")
                    lsInspecteur = lsInspecteur.Replace(" , ", "|")
                    lsInspecteur = lsInspecteur.Replace(" ; ", "|")
                    lsInspecteur = lsInspecteur.Replace(",  ", "|")
                    lsInspecteur = lsInspecteur.Replace(";  ", "|")
                    lsInspecteur = lsInspecteur.Replace(" ,  ", "|")
                    lsInspecteur = lsInspecteur.Replace(" ;  ", "|")
                    lsInspecteur = lsInspecteur.Replace("  ,  ", "|")
                    lsInspecteur = lsInspecteur.Replace("  ;  ", "|")
                    lsInspecteur = lsInspecteur.Replace(",", "|")
                    lsInspecteur = lsInspecteur.Replace(";", "|")
                    lsInspecteur = lsInspecteur.Replace("#", "|")
                    ' The trailing "|" closes the last name, and reading stops at the first empty
                    ' field GetField returns.
                    lsInspecteur &= "|"
                    Dim liT As Integer = 0
                    Do
                        liT += 1
                        lsTemp = GetField(lsInspecteur, liT)
                        If lsTemp = "" Then Exit Do
                        lbOK = True
                        If liNrInspecteurs > 0 Then
                            For liY = 1 To liNrInspecteurs
                                ' Duplicates are found without regard to case, with the stored
                                ' name trimmed; a new name is stored exactly as read.
                                If lsInspecteurs(liY).Trim.ToUpper = lsTemp.ToUpper Then
                                    lbOK = False
                                    Exit For
                                End If
                            Next liY
                        End If
                        If lbOK = True Then
                            liNrInspecteurs += 1
                            ' The array grows by one slot per new name, so index liNrInspecteurs
                            ' always holds the latest addition.
                            ReDim Preserve lsInspecteurs(liNrInspecteurs)
                            lsInspecteurs(liNrInspecteurs) = lsTemp
                        End If
                    Loop
                End If
            Next liZ
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For inspector lsInspecteurs(liZ), decides per sample whether it counts as
    ''' asbestos-containing and adds one to the matching bucket counter. The counters are not
    ''' cleared here, so each call adds to what they already hold. lsInspectiedatum and
    ''' lsTypeBepaling are passed back by reference.
    ''' </summary>
    Public Sub BlootstellingsRegistratieBepaalAantallen(ByVal liZ As Integer, ByVal lsInspecteurs() As String, ByVal liNr14Records As Integer, ByVal ls14Records() As String, ByVal liRecords As Integer, ByVal lsRecords() As String, ByRef lsInspectiedatum As String, ByVal psMode As String, ByRef lsTypeBepaling As String, ByVal psTeksten() As String)
        'mits methode 2
        'een inspecteur mag dan meerdere projecten
        'er werd dan minstens 1 monster van een inspecteur met alle methodes genomen
        'de rest van de monsters van die inspecteur werd dan met methode 1 genomen
        Dim lsSampleNr As String
        Dim lsPers14Nr As String
        Dim lsPersInspecteur As String
        Dim lsPers2Gebondenheid As String
        Dim lbAsbestos As Boolean
        Dim lsOpmerkingen As String = ""
        Dim lbHasAsbestosClass As Boolean = False
        Dim lbUsesEstimate As Boolean = False
        Dim lsPersDetermineMethod2 As String = ""
        Dim lbMethod3Sample As Boolean
        Dim lsSampleDate As String = ""
        Dim lsSampleWallPartNr As String
        Dim oneDetermineMethodByInspector As DetermineMethodByInspector
        Dim arrlsDetermineMethodsByInspector() As String
        ' This copy of the configured method is the starting point for lsTypeBepaling and for each
        ' sample.
        Dim liMethodeStart As Integer = liNrMethodeBepalen

        ' lsTypeBepaling starts as "1" or "2" and becomes "3" once any sample has no analyses or
        ' uses an estimate; it is not lowered again within the call.
        lsTypeBepaling = "1"
        If liNrMethodeBepalen = 2 Then lsTypeBepaling = "2"

        Try
            'neem éen inspecteur waarvan er data zijn, zoek het monster en de andere monsters
            'overloop de Pers14 records
            Dim liL As Integer = 1
            ' The loop visits indices 1 to ls14Records.Length - 1; liNr14Records is not used for
            ' the bound, and index 0 is skipped.
            Do Until liL >= ls14Records.Length
                lsSampleNr = GetField(ls14Records(liL), 3)
                ' A sample type of "5" is skipped entirely; field 3 is read again further down as
                ' lsPers14Nr.
                If lsSampleNr = "5" Then
                Else
                    'monsternummer
                    lsSampleNr = GetField(ls14Records(liL), 2)
                    ' The inspector list, the date and the estimate flag are cleared per sample,
                    ' so they do not carry over from the previous sample.
                    lsPersInspecteur = ""
                    lsSampleDate = ""
                    lbUsesEstimate = False
                    liNrMethodeBepalen = liMethodeStart
                    If liNrMethodeBepalen = 2 Then
                        lsPersDetermineMethod2 = GetField(ls14Records(liL), 4)
                        ' Field 4 of the sample record feeds the method-2 check. A sample without
                        ' analyses falls to method 3, where the remarks field later decides about
                        ' asbestos.
                        If AreThereAnalysesForThisSample(lsPersDetermineMethod2) = False Then
                            lbMethod3Sample = True
                            ' liNrMethodeBepalen is class-level state; switching to 3 here holds
                            ' for the rest of this sample and is undone before the next sample
                            ' and at the end.
                            liNrMethodeBepalen = 3
                            lsTypeBepaling = "3" 'in dit geval zaal bekijken!
                        Else
                            ' If liNrMethodeBepalen comes back from ContainsAsbestos as 3, it is
                            ' kept; any other value is set back to 2.
                            lbAsbestos = ContainsAsbestos(lsPersDetermineMethod2, liNrMethodeBepalen, lbUsesEstimate, psTeksten)
                            If liNrMethodeBepalen = 3 Then
                            Else
                                liNrMethodeBepalen = 2
                            End If
                            ' An estimate also makes the remarks count below, because the matching
                            ' step accepts method 1 or lbUsesEstimate.
                            If lbUsesEstimate = True Then lsTypeBepaling = "3" 'estimate used, in dit geval zaal bekijken!
                        End If
                    End If
                    For liY = 1 To liRecords
                        If lsRecords(liY).StartsWith("2|") Then
                            ' Field 38 of a "2|" record holds the sample number that links it to
                            ' field 2 of the sample record.
                            If GetField(lsRecords(liY), 38) = lsSampleNr Then
                                'dit record en 14 record behoren samen
                                'bepaal inspecteur
                                lsPersInspecteur = GetField(lsRecords(liY), 6)
                                If lsPersInspecteur = "" Then lsPersInspecteur = "onbekend"
                                ' With method 1, or when an estimate was used, asbestos is decided
                                ' from the remarks in field 51 of the linked record.
                                If liNrMethodeBepalen = 1 Or lbUsesEstimate = True Then
                                    lsOpmerkingen = GetField(lsRecords(liY), 51)
                                    lbAsbestos = ContainsAsbestos(lsOpmerkingen, liNrMethodeBepalen, lbHasAsbestosClass, psTeksten)
                                End If
                                ' In PERPROJECT mode any matched sample counts as
                                ' asbestos-containing, but the method-3 check further down can
                                ' still overturn this.
                                If psMode = "PERPROJECT" Then lbAsbestos = True 'mag worden
                                lsPersInspecteur = GetField(lsRecords(liY), 6)
                                If lsPersInspecteur = "" Then lsPersInspecteur = "onbekend"
                                ' The list is wrapped as "|A|B|" so the test below searches for
                                ' "|NAME|" and cannot match inside a longer name; for example
                                ' "|AB|" is not found in "|ABC|".
                                lsPersInspecteur = "|" & lsPersInspecteur.Trim
                                lsPersInspecteur = lsPersInspecteur.Replace(", ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace("; ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(" , ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(" ; ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(",  ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(";  ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(" ,  ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(" ;  ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace("  ,  ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace("  ;  ", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(",", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace(";", "|")
                                lsPersInspecteur = lsPersInspecteur.Replace("#", "|")
                                lsPersInspecteur &= "|"
                                ' The date comes from the first matching record that has one; the
                                ' comma and semicolon replacements are the same as for the
                                ' inspector list.
                                If lsSampleDate = "" Then
                                    'bepaal inspectiedatum
                                    lsSampleDate = GetField(lsRecords(liY), 7)
                                    lsSampleDate = lsSampleDate.Replace(", ", "|")
                                    lsSampleDate = lsSampleDate.Replace("; ", "|")
                                    lsSampleDate = lsSampleDate.Replace(" , ", "|")
                                    lsSampleDate = lsSampleDate.Replace(" ; ", "|")
                                    lsSampleDate = lsSampleDate.Replace(",  ", "|")
                                    lsSampleDate = lsSampleDate.Replace(";  ", "|")
                                    lsSampleDate = lsSampleDate.Replace(" ,  ", "|")
                                    lsSampleDate = lsSampleDate.Replace(" ;  ", "|")
                                    lsSampleDate = lsSampleDate.Replace("  ,  ", "|")
                                    lsSampleDate = lsSampleDate.Replace("  ;  ", "|")
                                    lsSampleDate = lsSampleDate.Replace(",", "|")
                                    lsSampleDate = lsSampleDate.Replace(";", "|")
                                    lsSampleDate &= "|"
                                    Dim liJ As Integer = 0
                                    Dim lsDates As String
                                    Dim lsFieldTemp As String
                                    Dim lsTempDate As String
                                    Dim lbDateValid As Boolean
                                    Dim lsDateRest As String
                                    lsDates = lsSampleDate
                                    lsSampleDate = ""
                                    Do
                                        liJ += 1
                                        lsFieldTemp = GetField(lsDates, liJ)
                                        If lsFieldTemp = "" Then
                                            Exit Do
                                        End If
                                        lsDateRest = ""
                                        ' VALDATES checks each part in turn and the first valid
                                        ' part wins; if no part is valid, lsSampleDate stays
                                        ' empty.
                                        VALDATES(lsFieldTemp, lsTempDate, lbDateValid, lsDateRest)
                                        If lbDateValid = True Then
                                            lsSampleDate = lsTempDate
                                            Exit Do
                                        End If
                                    Loop
                                End If


                            End If
                        End If
                        ' The scan stops once both inspector and date are known. Without a valid
                        ' date it keeps going, and a later matching record replaces the inspector
                        ' and may change lbAsbestos.
                        If lsPersInspecteur <> "" And lsSampleDate <> "" Then Exit For
                    Next liY

                    ' Both sides are upper-cased, so case does not matter. A sample with no linked
                    ' "2|" record has an empty list and is skipped.
                    If lsPersInspecteur.ToUpper.IndexOf("|" & lsInspecteurs(liZ).ToUpper & "|") > -1 Then
                        'dit monster werd genomen door de huidige inspecteur
                        If liNrMethodeBepalen = 2 Then
                            'kijk of methode 2 gebruikt werd door deze gebruiker, mogelijks werden meer dan 1 project gecontroleerd of er werden minstens 1 monster genomen volgens methode 2
                            Dim lsTemp As String = ""

                            Dim luPart
                            Dim liX As Integer = 0
                            Dim liPos As Integer

                            lsTemp = lsPersInspecteur
                            ' Splits "|A|B|" into A and B. Each turn drops everything up to and
                            ' including the first "|" and takes the text before the next one. The
                            ' loop ends when the rest is "B|", whose only "|" sits at the last
                            ' position.
                            liPos = InStr(lsTemp, "|")
                            Do Until liPos = 0 Or lsTemp.Length = liPos
                                ReDim Preserve arrlsDetermineMethodsByInspector(liX)
                                lsTemp = Microsoft.VisualBasic.Right(lsTemp, lsTemp.Length - liPos)
                                Dim linext As Integer = InStr(lsTemp, "|")
                                luPart = Microsoft.VisualBasic.Left(lsTemp, linext - 1)
                                arrlsDetermineMethodsByInspector(liX) = luPart
                                liX += 1
                                liPos = InStr(lsTemp, "|")
                            Loop

                            ' Every name in the list gets an entry keyed by that name, not only
                            ' the current inspector. The Contains test keeps Add from hitting a
                            ' duplicate key, including a name listed twice on one sample.
                            For liN = 0 To arrlsDetermineMethodsByInspector.Length - 1
                                If colDetermineMethodByInspector.Count = 0 Then
                                    oneDetermineMethodByInspector.Name = arrlsDetermineMethodsByInspector(liN)
                                    oneDetermineMethodByInspector.DetermineMethod = liNrMethodeBepalen
                                    colDetermineMethodByInspector.Add(oneDetermineMethodByInspector, arrlsDetermineMethodsByInspector(liN))
                                Else
                                    If colDetermineMethodByInspector.Contains(arrlsDetermineMethodsByInspector(liN)) Then
                                        oneDetermineMethodByInspector = CType(colDetermineMethodByInspector.Item(arrlsDetermineMethodsByInspector(liN)), DetermineMethodByInspector)
                                        'indien per project gekozen werd: bij twee methodes bestaat er geen onderscheid tussen monsters genomen per project of per zaal
                                        If oneDetermineMethodByInspector.DetermineMethod <> 3 And lsBlootstellingMethodeBepalen = 2 And liNrMethodeBepalen = 3 Then
                                            oneDetermineMethodByInspector.DetermineMethod = 3
                                            colDetermineMethodByInspector.Remove(arrlsDetermineMethodsByInspector(liN))
                                            colDetermineMethodByInspector.Add(oneDetermineMethodByInspector, arrlsDetermineMethodsByInspector(liN))
                                        End If
                                    Else
                                        oneDetermineMethodByInspector.Name = arrlsDetermineMethodsByInspector(liN)
                                        oneDetermineMethodByInspector.DetermineMethod = liNrMethodeBepalen
                                        colDetermineMethodByInspector.Add(oneDetermineMethodByInspector, arrlsDetermineMethodsByInspector(liN))
                                    End If
                                End If
                            Next liN
                        End If

                        ' The date is handed back by reference. When several samples belong to
                        ' this inspector, the last one handled wins, and an empty date also
                        ' overwrites.
                        lsInspectiedatum = lsSampleDate
                        'bepaal aantal bij monster-inspecteur
                        lsPers14Nr = GetField(ls14Records(liL), 3)
                        lsPersInspecteur = GetField(ls14Records(liL), 4)
                        If lsPers14Nr = "5" Then
                            'niets doen
                        Else
                            ' The bond defaults to "2". It is replaced by field 9 of the sample
                            ' record or, when that field is empty, by field 25 of the linked "2|"
                            ' record. The remarks always come from field 51 of that linked record.
                            lsPers2Gebondenheid = "2" 'hechtgebonden
                            lsOpmerkingen = ""
                            lsSampleWallPartNr = GetField(ls14Records(liL), 9)
                            If lsSampleWallPartNr = "" Then
                                lsSampleWallPartNr = GetField(ls14Records(liL), 2) 'monsternummer
                                For liY = 1 To liRecords
                                    If lsRecords(liY).StartsWith("2|") Then
                                        If GetField(lsRecords(liY), 38) = lsSampleWallPartNr Then
                                            ' If no "2|" record matches, the bond keeps its
                                            ' default "2" and the remarks stay empty.
                                            lsSampleWallPartNr = GetField(lsRecords(liY), 25) 'bewerking zaal
                                            lsOpmerkingen = GetField(lsRecords(liY), 51)
                                            lsPers2Gebondenheid = lsSampleWallPartNr
                                            Exit For
                                        End If
                                    End If
                                Next liY
                            Else
                                lsPers2Gebondenheid = lsSampleWallPartNr
                                For liY = 1 To liRecords
                                    If lsRecords(liY).StartsWith("2|") AndAlso GetField(lsRecords(liY), 38) = lsSampleNr Then
                                        lsOpmerkingen = GetField(lsRecords(liY), 51)
                                        Exit For
                                    End If
                                Next liY
                            End If
                            'methode bepalen via opmerkingen?
                            If liNrMethodeBepalen = 3 Then
                                Dim liH As Integer
                                ' In method 3 the remarks decide alone: a value that parses to 1
                                ' means asbestos, and anything else means none, including text
                                ' that TryParse rejects.
                                Integer.TryParse(lsOpmerkingen, liH)
                                If liH = 1 Then
                                    lbAsbestos = True
                                Else
                                    lbAsbestos = False

                                End If

                            End If
                            ' Non-asbestos samples go to the NietAsbestHoudend counters, which the
                            ' project total in BepaalWaardeBlootstellingsregistratieProject does
                            ' not use.
                            If lbAsbestos = False Then
                                'defaults?
                                If lsPers2Gebondenheid = "" Then lsPers2Gebondenheid = "2"
                                '"Onbekend","Hechtgebonden","Niet-hechtgebonden","Nader onbepaald"
                                If lsPers2Gebondenheid = "0" Then
                                    If lsPers14Nr = "2" Then
                                        liNrNietAsbestHoudendOnbekendHechtgebondenLucht += 1
                                    ElseIf lsPers14Nr = "3" Then
                                        liNrNietAsbestHoudendOnbekendHechtgebondenKleef += 1
                                    ElseIf lsPers14Nr = "4" Then
                                        liNrNietAsbestHoudendOnbekendHechtgebondenVeeg += 1
                                    Else
                                        liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal += 1
                                    End If
                                ElseIf lsPers2Gebondenheid = "1" Then
                                    If lsPers14Nr = "2" Then
                                        liNrNietAsbestHoudendHechtgebondenLucht += 1
                                    ElseIf lsPers14Nr = "3" Then
                                        liNrNietAsbestHoudendHechtgebondenKleef += 1
                                    ElseIf lsPers14Nr = "4" Then
                                        liNrNietAsbestHoudendHechtgebondenVeeg += 1
                                    Else
                                        liNrNietAsbestHoudendHechtgebondenMateriaal += 1
                                    End If
                                Else
                                    If lsPers14Nr = "2" Then
                                        liNrNietAsbestHoudendNietHechtgebondenLucht += 1
                                    ElseIf lsPers14Nr = "3" Then
                                        liNrNietAsbestHoudendNietHechtgebondenKleef += 1
                                    ElseIf lsPers14Nr = "4" Then
                                        liNrNietAsbestHoudendNietHechtgebondenVeeg += 1
                                    Else
                                        liNrNietAsbestHoudendNietHechtgebondenMateriaal += 1
                                    End If
                                End If
                            ElseIf lbAsbestos = True Then
                                ' An empty bond is treated as "2", so it lands in the
                                ' niet-hechtgebonden counters.
                                If lsPers2Gebondenheid = "" Then lsPers2Gebondenheid = "2"
                                If lsPers2Gebondenheid = "0" Then
                                    If lsPers14Nr = "2" Then
                                        liNrOnbekendHechtgebondenLucht += 1
                                    ElseIf lsPers14Nr = "3" Then
                                        liNrOnbekendHechtgebondenKleef += 1
                                    ElseIf lsPers14Nr = "4" Then
                                        liNrOnbekendHechtgebondenVeeg += 1
                                    Else
                                        liNrOnbekendHechtgebondenMateriaal += 1
                                    End If
                                ElseIf lsPers2Gebondenheid = "1" Then
                                    ' For example, an asbestos sample with type "3" and bond "1"
                                    ' adds one to liNrHechtgebondenKleef.
                                    If lsPers14Nr = "2" Then
                                        liNrHechtgebondenLucht += 1
                                    ElseIf lsPers14Nr = "3" Then
                                        liNrHechtgebondenKleef += 1
                                    ElseIf lsPers14Nr = "4" Then
                                        liNrHechtgebondenVeeg += 1
                                    Else
                                        liNrHechtgebondenMateriaal += 1
                                    End If
                                Else
                                    If lsPers14Nr = "2" Then
                                        liNrNietHechtgebondenLucht += 1
                                    ElseIf lsPers14Nr = "3" Then
                                        liNrNietHechtgebondenKleef += 1
                                    ElseIf lsPers14Nr = "4" Then
                                        liNrNietHechtgebondenVeeg += 1
                                    Else
                                        liNrNietHechtgebondenMateriaal += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                liL += 1
            Loop
        Catch ex As Exception

        End Try
        ' Because this line sits after the Try, the field leaves with its entry value even when an
        ' exception ends the loop early; the counts made before the exception remain.
        liNrMethodeBepalen = liMethodeStart
    End Sub


End Class
