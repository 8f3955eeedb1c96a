' Builds LAVS messages for the current asbestos inventory through a BRABEVIO_Export object and
' shows the outcome on frmInspectie. The status functions and the results and attachment exports
' each append a pipe-separated row to gs41Records and then call FillLAVSCommunicatie, which
' redraws the communication list from those rows, newest first. The results export turns rooms
' into place elements, groups sources into source types, then builds sources and samples that
' point to them by ID, and finally sends the collections. While it runs, the results export edits
' shared state: it renames duplicate sample names in gs14Records and may clear export flags in
' gsObjectOpnemenLAVSExport, and it puts both back on its exit paths. FillProjectGegevensLAVS and
' FillLAVSStatus fill the LAVS tab and enable its menus, and BronHoortBijAdres limits every export
' to one complex address when a complex is exported.
Imports RALVORIA.Applications
Imports BRABEVIO


''' <summary>
''' Every call here creates its own BRABEVIO_Export object and records its outcome as a row in
''' gs41Records and an entry in the database.
''' </summary>
Module LAVS


    ''' <summary>
    ''' Sends one status action for case lsLAVSZaaknummer. lsActieTeDoen is compared without case
    ''' against LAVSAccepteerOpdracht, LAVSOpleverenOpdracht and LAVSAfwijzenOpdracht. The function
    ''' prepares a fresh export object, asks for an explanation where required, calls the matching
    ''' BRABEVIO method, logs the outcome and closes the progress window. It returns "False" when
    ''' setup fails, "OK" on success, and otherwise the numeric result code as text. The ByRef
    ''' lsToelichting returns the explanation that was finally used.
    ''' </summary>
    Function LAVSOpdrachtActie(ByVal lsActieTeDoen As String, ByVal lsLAVSZaaknummer As String, ByRef lsToelichting As String, ByVal lbVraagOmToelichting As Boolean, ByRef lvVoortgang As RALVORIA.General.Voortgang) As String
        Dim BRABEVIO As New BRABEVIO_Export
        Dim lsTitel As String
        Dim lsTekst As String
        Dim lsLabelToelichting As String

        ' The connection and message header are prepared before any property is set. If
        ' LAVSSetBerichtAlgemeen1 reports failure, nothing is sent, no gs41Records row is written
        ' and the caller gets the string "False".
        If BRABEVIO.LAVSSetBerichtAlgemeen1(BRABEVIO, lvVoortgang, TEKST(3044), gsSoftwareNaam, gsDirConfigCentraal, gsDirConfig, gbOntwikkelomgeving, "YOUR_LAVS_APPLICATION_KEY", gsLAVSEndPointProdFromURL, gsLAVSEndPointInrFromURL) = False Then
            Return "False"
        End If

        ' Picks the dialog title, prompt and warning text for the action. Acceptance and delivery
        ' clear lbVraagOmToelichting, so for them a caller's request for an explanation is
        ' ignored. Only rejection keeps the caller's flag, and it also gets a warning text that is
        ' shown when the entered explanation is empty.
        Select Case lsActieTeDoen.ToLower
            'update status + speciaal acceptatie
            Case "LAVSAccepteerOpdracht".ToLower
                lsTitel = TEKST(3060)
                lsTekst = TEKST(3061)
                lsLabelToelichting = ""
                lbVraagOmToelichting = False

            Case "LAVSOpleverenOpdracht".ToLower
                lsTitel = TEKST(3062)
                lsTekst = TEKST(3063)
                lsLabelToelichting = ""
                lbVraagOmToelichting = False

            Case "LAVSAfwijzenOpdracht".ToLower
                lsTitel = TEKST(3064)
                lsTekst = TEKST(3065)
                lsLabelToelichting = TEKST(3066)
        End Select
        ' VB evaluates And before Or, so this reads as lbVraagOmToelichting Or (rejection And
        ' blank explanation). A rejection without an explanation therefore always prompts, even
        ' when the caller passed False. A rejection that already has text prompts only when the
        ' caller asked for it, and the dialog then starts with the existing text.
        If lbVraagOmToelichting Or lsActieTeDoen.ToLower = "LAVSAfwijzenOpdracht".ToLower And lsToelichting.Trim = "" Then
            ' For a rejection the dialog repeats until non-blank text is entered, so a rejection
            ' is never sent without an explanation. For any other action the first answer is taken
            ' as it is. Of the three handled actions, only rejection can reach this loop.
            Do
                lsToelichting = RALVORIAInputboxMultiline(lsTitel, lsTekst, lsToelichting, "", -1)
                If lsActieTeDoen.ToLower = "LAVSAfwijzenOpdracht".ToLower Then
                    If lsToelichting.Trim = "" Then
                        ' The progress window is hidden while the warning box is open and shown
                        ' again afterwards. Errors from Hide and Show are swallowed, and this also
                        ' covers a progress reference that is Nothing.
                        Try
                            lvVoortgang.Hide()
                        Catch ex As Exception
                        End Try
                        MsgBox(lsLabelToelichting, MsgBoxStyle.Information, gsSoftwareNaam)
                        Try
                            lvVoortgang.Show()
                        Catch ex As Exception
                        End Try
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop
        End If
        ' All three actions put the explanation into the same ToelichtingAcceptatie property. The
        ' Select only limits this to the three known action names.
        BRABEVIO.ZaaknummerOpdracht = lsLAVSZaaknummer
        Select Case lsActieTeDoen.ToLower
            Case "LAVSAccepteerOpdracht".ToLower
                BRABEVIO.ToelichtingAcceptatie = lsToelichting
            Case "LAVSOpleverenOpdracht".ToLower
                BRABEVIO.ToelichtingAcceptatie = lsToelichting
            Case "LAVSAfwijzenOpdracht".ToLower
                BRABEVIO.ToelichtingAcceptatie = lsToelichting
        End Select

        ' With gbMakeDataDump set, the export object writes to a fixed dump file in gsDirConfig.
        ' The other export functions in this module use the same setting and the same file name.
        If gbMakeDataDump = True Then
            BRABEVIO.Datadumpfile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
        End If

        ' One BRABEVIO call is made per action. Acceptance passes the fixed argument "0" to
        ' OpdrachtAannemen. Delivery and rejection rely on the case number and explanation already
        ' set as properties.
        Dim lrResult As BRABEVIO.BRABEVIO_Export.StructureRetourResultaat
        Select Case lsActieTeDoen.ToLower
            Case "LAVSAccepteerOpdracht".ToLower
                lrResult = BRABEVIO.OpdrachtAannemen("0")

            Case "LAVSOpleverenOpdracht".ToLower
                lrResult = BRABEVIO.OpdrachtOpleveren()

            Case "LAVSAfwijzenOpdracht".ToLower
                lrResult = BRABEVIO.OpdrachtAfwijzen()
        End Select

        'Log to screen and to database
        giNr41Records += 1
        ' The communication log is a 1-based array. The counter is raised first and the array is
        ' grown to that index, so element 0 stays unused. Each row holds, separated by pipes: 41,
        ' the action, OK or FALSE, the result name, the status, the reference ID, the time, an
        ' empty field and a description. FillLAVSCommunicatie depends on these field positions.
        ReDim Preserve gs41Records(giNr41Records)
        gs41Records(giNr41Records) = "41|"
        Select Case lsActieTeDoen.ToLower
            Case "LAVSAccepteerOpdracht".ToLower
                gs41Records(giNr41Records) &= "ACCEPTEEROPDRACHT|"

            Case "LAVSOpleverenOpdracht".ToLower
                gs41Records(giNr41Records) &= "OPLEVERENOPDRACHT|"

            Case "LAVSAfwijzenOpdracht".ToLower
                gs41Records(giNr41Records) &= "AFWIJZENOPDRACHT|"
        End Select
        ' Both OK and OKMaarStatusNogOpVerwerkenOfOntvangen count as success in the log row, and
        ' every other result is marked FALSE. The same two-value test later chooses the failure or
        ' success path.
        If lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OK And lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen Then
            gs41Records(giNr41Records) &= "FALSE|"
        Else
            gs41Records(giNr41Records) &= "OK|"
        End If
        ' Resultaat and StatusBericht are stored as their enum names through ToString. The result
        ' name in this field is what FillLAVSCommunicatie later converts into readable message
        ' text.
        gs41Records(giNr41Records) &= lrResult.Resultaat.ToString & "|"
        gs41Records(giNr41Records) &= lrResult.StatusBericht.ToString & "|"
        gs41Records(giNr41Records) &= lrResult.ReferenceIDBericht.ToString & "|"
        ' Now() is joined with & and so is turned into text in the current culture's default
        ' date-time format. The layout of the timestamp field therefore depends on the machine
        ' settings.
        gs41Records(giNr41Records) &= Now() & "|"
        gs41Records(giNr41Records) &= "|"
        Select Case lsActieTeDoen.ToLower
            Case "LAVSAccepteerOpdracht".ToLower
                gs41Records(giNr41Records) &= TEKST(3097) & "|"

            Case "LAVSOpleverenOpdracht".ToLower
                gs41Records(giNr41Records) &= TEKST(3098) & "|"

            Case "LAVSAfwijzenOpdracht".ToLower
                gs41Records(giNr41Records) &= TEKST(3099) & "|"
        End Select
        ' The on-screen list is rebuilt right after the row is added and before the result is
        ' checked. This way a failed action is visible even though the function returns early
        ' below.
        FillLAVSCommunicatie()

        ' For delivery, OngeldigeActieStatusAlBekend is returned as "OK", and no database log
        ' entry is written for it. The row above still shows FALSE, because that test only accepts
        ' the two OK values.
        If lsActieTeDoen.ToLower = "LAVSOpleverenOpdracht".ToLower Then
            If lrResult.Resultaat = BRABEVIO_Export.EnumResultaatBerichten.OngeldigeActieStatusAlBekend Then
                'OK
                Return "OK"
            End If
        End If
        ' On the failure path the progress window is closed, disposed and set to Nothing. Because
        ' the parameter is ByRef, the caller sees the cleared reference. Errors during closing are
        ' ignored.
        If (lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OK And lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen) Then
            If IsNothing(lvVoortgang) = False Then
                Try
                    lvVoortgang.Close()
                    lvVoortgang.Dispose()
                    lvVoortgang = Nothing
                Catch ex As Exception
                End Try
            End If
            'log log: unsuccessful
            Dim SeverityNummer As Integer = 3
            Dim SeverityTekst As String = "Status action NOT successful"
            ' SeverityNummer and SeverityTekst start as 3 and the not-successful text. They are
            ' handed to LogToWebsiteDatabaseGetTextAndSeverity together with the result and both
            ' candidate texts, and are then written by LogToDBdirectSub.
            BRABEVIO.LogToWebsiteDatabaseGetTextAndSeverity(lrResult, SeverityNummer, SeverityTekst, "Status action successful,", "Status action NOT successful")

            ' The log text holds the action, the case number, gsProjnaam, the time, the result
            ' name and the server message, so one database entry describes the failed call on its
            ' own.
            LogToDBdirectSub(SeverityTekst, "Set status action '" & lsActieTeDoen & "' by LAVSOpdrachtActie in TaldaTo Rapportage for " & lsLAVSZaaknummer & ", Projectcode=" & gsProjnaam & ", " & Now.ToString & ", " & lrResult.Resultaat.ToString & ", " & lrResult.Bericht, 5, SeverityNummer)
            ' The function returns String, so the enum value goes back as its number in text form.
            ' Callers can tell it apart from "OK" and "False".
            Return CInt(lrResult.Resultaat)

        Else
            'log to db: successful
            LogToDBdirectSub("Status action successful", "Set status action '" & lsActieTeDoen & "' by LAVSOpdrachtActie in TaldaTo Rapportage for " & lsLAVSZaaknummer & ", Projectcode=" & gsProjnaam & ", " & Now.ToString, 5, 99)

            ' On the success path the database entry is written first and the progress window is
            ' closed afterwards. "OK" is returned for both accepted result values.
            If IsNothing(lvVoortgang) = False Then
                Try
                    lvVoortgang.Close()
                    lvVoortgang.Dispose()
                    lvVoortgang = Nothing
                Catch ex As Exception
                End Try
            End If
            Return "OK"
        End If

    End Function

    ''' <summary>
    ''' Exports the inventory results for case lsLAVSZaaknummer, either for the whole project or,
    ''' with lbComplex, only for the sources linked to ComplexAddressPart. It builds place elements
    ''' from rooms, then source types, sources and samples, and each later stage finds the IDs of
    ''' earlier ones through the lrSmart index structures. It then validates, sets the laboratory
    ''' identity when samples exist, and sends everything. It returns "OK", the result number as
    ''' text, "False", or Nothing when a list match or the validation fails.
    ''' </summary>
    Function LAVSBijwerkenInventarisatieZaak(ByVal lsActieTeDoen As String, ByVal lsLAVSZaaknummer As String, ByRef lsToelichting As String, ByVal lbVraagOmToelichting As Boolean, ByRef lvVoortgang As RALVORIA.General.Voortgang, ByVal lbComplex As Boolean, ByVal ComplexAddressPart As BRABEVIO_Export.StructureComplexPart) As String
        Dim BRABEVIO As New BRABEVIO_Export
        Dim lsProjectenLAVSNrKVK As String = ""
        Dim lsProjectenLAVSVestigingID As String = ""
        Dim lsProjectenLAVSLabNaamIni As String = ""

        ' With gbMakeDataDump set, the same dump file in gsDirConfig is used as in the other
        ' exports.
        If gbMakeDataDump = True Then
            BRABEVIO.Datadumpfile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
        End If

        ' gs14Records is copied before sample names are made unique, because the renaming below
        ' edits the global records in place. Each exit path after this point copies the array back
        ' when a name was changed, so the renamed values exist only while the export runs.
        Dim gs14RecordsOrigineel(giNr14Records) As String
        Dim lbDubbeleNaamGevonden As Boolean = False
        gs14RecordsOrigineel = gs14Records.Clone 'Create a copy of the array, because the contents will change
        If giNr14Records > 0 Then
            'Make monster names unique
            Dim lsNaamMonster As String
            Dim lsNaamMonsterIndex As String
            Dim lsLijst As String
            ' lsLijst starts with a pipe and every name is appended followed by a pipe. Names are
            ' searched as |name|, so M1 does not match inside M10.
            lsLijst = "|"
            ' Only records whose field 3 is "5" are renamed, but the names of all records go into
            ' the list, so a "5" name that clashes with any earlier record is changed. Example:
            ' "5" records named M1, m1 and M1 become M1, m1-1 and M1-2. The second finds |m1| and
            ' takes the first free suffix. The third finds M1 and then m1-1 already taken, so it
            ' gets -2.
            For liLooper1 As Integer = 1 To giNr14Records

                lsNaamMonsterIndex = gsRALVORIAGeneral.GetField(gs14Records(liLooper1), 4)
                If gsRALVORIAGeneral.GetField(gs14Records(liLooper1), 3) = "5" Then
                    'A5#, so sample --> unique naming is required
                    If lsLijst.ToLower.IndexOf("|" & lsNaamMonsterIndex.ToLower & "|") > -1 Then

                        'Naam is al gebruikt: maak naam uniek
                        lsNaamMonster = lsNaamMonsterIndex
                        Dim liTeller As Integer = 0
                        Do
                            liTeller += 1
                            lsNaamMonsterIndex = lsNaamMonster & "-" & liTeller
                            If lsLijst.ToLower.IndexOf("|" & lsNaamMonsterIndex.ToLower & "|") < 0 Then
                                Exit Do
                            End If
                        Loop

                        'Schrijf nu de nieuwe naam
                        gsRALVORIAGeneral.SetField(gs14Records(liLooper1), 4, lsNaamMonsterIndex)
                        lbDubbeleNaamGevonden = True
                    End If
                End If

                'Vul de lijst aan
                lsLijst &= lsNaamMonsterIndex & "|"

            Next
        End If

        ' The progress title names the complex part: its complexDeelNaam for Type 2, otherwise
        ' postcode plus house number, letter and addition. A setup failure returns "False" and
        ' restores gs14Records, because the renaming above has already run.
        Dim lsAddressUniqueComplexName As String
        If lbComplex Then
            If ComplexAddressPart.Type = 2 Then
                lsAddressUniqueComplexName = ComplexAddressPart.complexDeelNaam
            Else
                lsAddressUniqueComplexName = ComplexAddressPart.Postcode & " " &
                                             ComplexAddressPart.huisnummer & ComplexAddressPart.huisletter & ComplexAddressPart.huisToevoeging
            End If
            If BRABEVIO.LAVSSetBerichtAlgemeen1(BRABEVIO, lvVoortgang, "Resultaten exporteren '" & lsAddressUniqueComplexName & "'", gsSoftwareNaam, gsDirConfigCentraal, gsDirConfig,
                                                gbOntwikkelomgeving, "YOUR_LAVS_APPLICATION_KEY", gsLAVSEndPointProdFromURL,
                                                gsLAVSEndPointInrFromURL) = False Then
                If lbDubbeleNaamGevonden = True Then
                    gs14Records = gs14RecordsOrigineel.Clone
                End If
                Return "False"
            End If
        Else
            If BRABEVIO.LAVSSetBerichtAlgemeen1(BRABEVIO, lvVoortgang, "Resultaten exporteren naar LAVS", gsSoftwareNaam, gsDirConfigCentraal, gsDirConfig, gbOntwikkelomgeving, "YOUR_LAVS_APPLICATION_KEY", gsLAVSEndPointProdFromURL, gsLAVSEndPointInrFromURL) = False Then
                If lbDubbeleNaamGevonden = True Then
                    gs14Records = gs14RecordsOrigineel.Clone
                End If
                Return "False"
            End If
        End If

        'NietAsbesthoudendeBronnenExporteren:
        '0 = As good as possible (most of the times nothing will be exported)
        '1 = Asbestos free
        'The implementation of 0 usually wil not remove the fact that the brontype is not asbestos containing
        Dim liNumberOpnemenExportNaarLAVS As Integer = 0
        Dim tempOpnemenLAVSExport() As RememberSetting
        ' With NietAsbesthoudendeBronnenExporteren "0", RememberSettingsOpnemenExportNaarLAVS
        ' saves all export flags and sets the flag to "0" for sources confirmed free of asbestos.
        ' Every loop below then skips those sources. The saved flags are written back on the exit
        ' paths, guarded by liNumberOpnemenExportNaarLAVS > 0.
        If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" Then
            RememberSettingsOpnemenExportNaarLAVS("SET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
        End If

        'Plaatselementen opbouwen
        '-----------------------------------
        Dim lrLAVSPlaatselement() As BRABEVIO.LAVSReference.InventarisatiePlaatselement
        Dim lrSmartPlaatselement() As BRABEVIO_Export.StructurePlaatsElementen

        'In Huidige inventarisaties bestaan de verdiepingen uit 1 onderdeel
        'In complexe inventarisaties bestaan de verdiepingen uit 2 onderdelen:
        '1) gebouw
        '2) verdieping in gebouw
        Dim liAantalPlaatselementen As Integer = 0
        ' A room becomes a place element only when at least one of its sources has an export flag
        ' other than "0" and, for a complex, belongs to ComplexAddressPart. Both branches of the
        ' BronOpnemenLAVSExport test run the same check, so that ini value does not change the
        ' outcome here.
        If Algemeen.giNrRecord1 > 0 Then
            For liLooper1 As Integer = 1 To Algemeen.giNrRecord1
                Dim lbOpnemen As Boolean = True
                If IniFileShowHideRapportage.GetString("BronOpnemenLAVSExport", "Show", "1") <> "0" Then
                    'Default Show actie.
                    'Initieel niks opnemen, behalve als een van de bronnen actief is (zichtbaar onder LAVS)
                    lbOpnemen = False
                    If Algemeen.giNrRecord2(liLooper1) > 0 Then
                        For liLooper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper1)
                            If Algemeen.gsObjectOpnemenLAVSExport(liLooper1, liLooper2) <> "0" Then
                                lbOpnemen = BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper1, liLooper2)
                                If lbOpnemen = True Then Exit For
                            End If
                        Next
                    End If
                Else
                    'Show actie geblokkeerd.
                    'Initieel niks opnemen, behalve als een van de bronnen actief is (zichtbaar onder LAVS)
                    lbOpnemen = False
                    If Algemeen.giNrRecord2(liLooper1) > 0 Then
                        For liLooper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper1)
                            If Algemeen.gsObjectOpnemenLAVSExport(liLooper1, liLooper2) <> "0" Then
                                lbOpnemen = BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper1, liLooper2)
                                If lbOpnemen = True Then Exit For
                            End If
                        Next
                    End If
                End If

                If lbOpnemen Then

                    ' lsNaam keeps the room name as shown. lsID is a derived key: spaces, brackets
                    ' and listed separators and special characters are removed, "_" is added in
                    ' front when it starts with a digit, and the room index and a timestamp to the
                    ' second are appended. Example: room "1e Hal (oost)" with index 3 gives
                    ' "_1eHaloost_3_" followed by the yyyyMMddHHmmss timestamp.
                    Dim lsNaam As String = Algemeen.gsRuimteNaam(liLooper1)
                    Dim lsID As String = Algemeen.gsRuimteNaam(liLooper1).Replace(" ", "")
                    ' The negated chain of StartsWith tests is true when the key starts with 1 to
                    ' 9, and the OrElse adds 0, so any leading digit gets the underscore.
                    If Not (lsID.StartsWith("1") = False AndAlso lsID.StartsWith("2") = False AndAlso
                        lsID.StartsWith("3") = False AndAlso lsID.StartsWith("4") = False AndAlso
                        lsID.StartsWith("5") = False AndAlso lsID.StartsWith("6") = False AndAlso
                        lsID.StartsWith("7") = False AndAlso lsID.StartsWith("8") = False AndAlso
                        lsID.StartsWith("9") = False) OrElse lsID.StartsWith("0") = True Then
                        Dim lsToevoeging As String = "_"
                        lsID = lsToevoeging & lsID
                    End If
                    lsID = lsID.Replace("(", "")
                    lsID = lsID.Replace(")", "")
                    lsID = lsID.Replace("+", "")
                    lsID = lsID.Replace(",", "")
                    lsID = lsID.Replace("/", "")
                    ' Each character of lsMogelijkeSpecials is removed in turn, and the doubled
                    ' quote inside the literal stands for one double-quote character. The
                    ' underscore is not in the list, so the prefix and the suffix separators
                    ' survive.
                    Dim lsMogelijkeSpecials As String = "@#$%^&*}{[]""'\><.~`!?=-:;"
                    For iLooper As Integer = 0 To lsMogelijkeSpecials.Length - 1
                        lsID = lsID.Replace(lsMogelijkeSpecials.Substring(iLooper, 1), "")
                    Next
                    lsID = lsID & "_" & Algemeen.gsRuimteIndex(liLooper1) & "_" & Format(Now(), "yyyyMMddHHmmss")

                    'Dubbele plaatselement object --> afvangen
                    If liAantalPlaatselementen > 0 Then
                        Dim iteller As Integer = 0
LaatsteId:
                        For iLooper As Integer = 1 To liAantalPlaatselementen
                            If lrLAVSPlaatselement(iLooper - 1).naam.ToString.ToLower = lsNaam.ToString.ToLower Then
                                iteller = iteller + 1
                                lsNaam = Algemeen.gsRuimteNaam(liLooper1) & "_" & iteller
                                GoTo LaatsteId
                            End If
                        Next
                    End If

                    ' The LAVS array is 0-based (element n-1), while lrSmartPlaatselement is
                    ' 1-based (element n, with 0 unused). Later lookups use these two offsets, so
                    ' both arrays must stay in step when either is changed.
                    liAantalPlaatselementen += 1
                    ReDim Preserve lrLAVSPlaatselement(liAantalPlaatselementen - 1)
                    ReDim Preserve lrSmartPlaatselement(liAantalPlaatselementen)


                    lrLAVSPlaatselement(liAantalPlaatselementen - 1) = New BRABEVIO.LAVSReference.InventarisatiePlaatselement
                    With lrLAVSPlaatselement(liAantalPlaatselementen - 1)
                        .id = lsID
                        .naam = lsNaam
                        .isUitsluitingSpecified = False
                        .isUitsluiting = False
                    End With

                    With lrSmartPlaatselement(liAantalPlaatselementen)
                        .ID = lsID
                        ' IndexRuimten holds the room index followed by a pipe, for example "3|".
                        ' Sources find their place by searching "|3|" in "|" & IndexRuimten, while
                        ' adhesive and unanalysed samples compare it with "3|" exactly.
                        .IndexRuimten &= liLooper1.ToString & "|"
                    End With

                    ' For NEN2991 projects the room's LAVS name is stored at source index 0 of
                    ' gsObjectLAVSNaamWaarde. The first sample search reads it from there, because
                    ' such projects get no source types or sources.
                    If gsProjectNEN2991 = "1" Then
                        gsObjectLAVSNaamWaarde(liLooper1, 0) = lsNaam
                    End If

                End If
            Next
        End If

        'Brontypen opbouwen
        '-----------------------------------
        Dim lrLAVSBrontype() As BRABEVIO.LAVSReference.Brontype
        Dim lrSmartBrontype() As BRABEVIO_Export.StructureBronType
        Dim liAantalBrontypen As Integer = 0
        ' Source types and sources are built only for projects that are not NEN2991. Each exported
        ' source contributes one set of properties, and sources with an identical set share one
        ' source type.
        If gsProjectNEN2991 <> "1" Then
            If Algemeen.giNrRecord1 > 0 Then
                For liLooper1 As Integer = 1 To Algemeen.giNrRecord1
                    If Algemeen.giNrRecord2(liLooper1) > 0 Then
                        For liLooper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper1)
                            If Algemeen.gsObjectOpnemenLAVSExport(liLooper1, liLooper2) <> "0" Then
                                If BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper1, liLooper2) = True Then
                                    ' The source type name is the asbestos type, or the object
                                    ' name when that is empty. Its explanation is "room, object",
                                    ' cut to 255 characters and trimmed, with the text before and
                                    ' after the cut written to the dump.
                                    Dim lsNaamBrontype As String = Algemeen.gsObjectTypeAsbest(liLooper1, liLooper2)
                                    If lsNaamBrontype = "" Then lsNaamBrontype = Algemeen.gsObjectNaam(liLooper1, liLooper2)
                                    Dim lsToelichtingBrontype As String = Algemeen.gsRuimteNaam(liLooper1) & ", " & Algemeen.gsObjectNaam(liLooper1, liLooper2)
                                    If lsToelichtingBrontype.Length > 255 Then
                                        ToDump("Lengte aangepast! " & lsToelichtingBrontype)
                                        lsToelichtingBrontype = lsToelichtingBrontype.Substring(0, 255).Trim
                                        ToDump("Lengte aangepast! " & lsToelichtingBrontype)
                                    End If
                                    ' lsBinding stays empty only when gsObjectHecht is Nothing.
                                    ' Any other value gives NVT, unless it is "2"
                                    ' (NIET_HECHTGEBONDEN) or "1" (HECHTGEBONDEN).
                                    Dim lsBinding As String = ""
                                    If IsNothing(Algemeen.gsObjectHecht(liLooper1, liLooper2)) = False Then lsBinding = "NVT"
                                    If Algemeen.gsObjectHecht(liLooper1, liLooper2) = "2" Then
                                        lsBinding = "NIET_HECHTGEBONDEN"
                                    ElseIf Algemeen.gsObjectHecht(liLooper1, liLooper2) = "1" Then
                                        lsBinding = "HECHTGEBONDEN"
                                    End If

                                    ' MatchLAVSEnum translates the project value into an entry of
                                    ' the named .dat list from gsDirConfigCentraal. A result of
                                    ' "FALSE" aborts the export, which returns Nothing after
                                    ' gs14Records and the export flags are restored. For a
                                    ' complex, the fastening method comes from the per-address
                                    ' data instead of from the source.
                                    Dim lsBevestigingsmethode As String
                                    If lbComplex Then
                                        Dim lsAantalBrontype As String
                                        Dim lsEenheidBrontype As String
                                        Dim lsAfmetingBrontype As String
                                        Dim lsBevestigingBrontype As String
                                        Dim lsHoeveelheidTypeBrontype As String
                                        Dim lsRisicoklasseBrontype As String
                                        Dim lsOppStructuurBrontype As String
                                        Dim lsOppConditieBrontype As String
                                        ' GetDataBronAddress is given the object index, the part's
                                        ' UniqueID and gs5Records, and reads the per-address
                                        ' values into the eight locals. Only the fastening value
                                        ' is used in this branch.
                                        gsRALVORIAAsbestos.GetDataBronAddress(Algemeen.gsObjectIndex(liLooper1, liLooper2), ComplexAddressPart.UniqueID, giNr5Records, gs5Records, lsAantalBrontype, lsEenheidBrontype, lsAfmetingBrontype, lsBevestigingBrontype, lsHoeveelheidTypeBrontype, lsRisicoklasseBrontype, lsOppStructuurBrontype, lsOppConditieBrontype)
                                        lsBevestigingsmethode = BRABEVIO.MatchLAVSEnum(lsBevestigingBrontype, "LAVS_Bevestigingsmethode.dat", lvVoortgang, TEKST(3137), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        If lsBevestigingsmethode = "FALSE" Then
                                            If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                            If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" AndAlso liNumberOpnemenExportNaarLAVS > 0 Then
                                                RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                            End If
                                            Exit Function
                                        End If
                                    Else
                                        lsBevestigingsmethode = BRABEVIO.MatchLAVSEnum(Algemeen.gsObjectBevestiging(liLooper1, liLooper2), "LAVS_Bevestigingsmethode.dat", lvVoortgang, TEKST(3137), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        If lsBevestigingsmethode = "FALSE" Then
                                            If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                            If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" AndAlso liNumberOpnemenExportNaarLAVS > 0 Then
                                                RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                            End If
                                            Exit Function
                                        End If
                                    End If

                                    ' lsGebruikVoorVerwijdermethode selects where the removal
                                    ' value comes from: the first part of the removal-method
                                    ' field, whose parts are split on #, or the remediation
                                    ' urgency. Example: "A#B" becomes "A|B", and field 1 gives
                                    ' "A".
                                    Dim lsVerwijderWaarde As String = ""
                                    If BRABEVIO.lsGebruikVoorVerwijdermethode.ToUpper = "VERWIJDERMETHODE" Then
                                        lsVerwijderWaarde = gsRALVORIAGeneral.GetField(Algemeen.gsObjectVerwijderingsmethode(liLooper1, liLooper2).Replace("#", "|"), 1)
                                    Else
                                        lsVerwijderWaarde = Algemeen.gsObjectSaneringsUrgentie(liLooper1, liLooper2)
                                    End If
                                    Dim lsVerwijderingsmethode As String = BRABEVIO.MatchLAVSEnum(lsVerwijderWaarde, "LAVS_Verwijderingsmethode.dat", lvVoortgang, TEKST(3138), gsDirConfigCentraal, gsSoftwareNaam, "")
                                    If lsVerwijderingsmethode = "FALSE" Then
                                        If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                        If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" AndAlso liNumberOpnemenExportNaarLAVS > 0 Then
                                            RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                        End If
                                        Exit Function
                                    End If

                                    ' The risk class comes from the per-address data only for a
                                    ' complex with gsExtraVeldenPerAdres "1"; otherwise it comes
                                    ' from gsRisicoklasse. Its first #-separated part is mapped:
                                    ' 1, 2 and 3 to RISICOKLASSE_1, _2 and _3, 4 to
                                    ' RISICOKLASSE_2A, and anything else, including empty, to NVT.
                                    Dim lsRisicoklasse As String
                                    If lbComplex And gsExtraVeldenPerAdres = "1" Then
                                        Dim lsAantalBrontype As String
                                        Dim lsEenheidBrontype As String
                                        Dim lsAfmetingBrontype As String
                                        Dim lsBevestigingBrontype As String
                                        Dim lsHoeveelheidTypeBrontype As String
                                        Dim lsRisicoklasseBrontype As String
                                        Dim lsOppStructuurBrontype As String
                                        Dim lsOppConditieBrontype As String
                                        gsRALVORIAAsbestos.GetDataBronAddress(Algemeen.gsObjectIndex(liLooper1, liLooper2), ComplexAddressPart.UniqueID, giNr5Records, gs5Records, lsAantalBrontype, lsEenheidBrontype, lsAfmetingBrontype, lsBevestigingBrontype, lsHoeveelheidTypeBrontype, lsRisicoklasseBrontype, lsOppStructuurBrontype, lsOppConditieBrontype)
                                        lsRisicoklasse = gsRALVORIAGeneral.GetField(lsRisicoklasseBrontype.Replace("#", "|"), 1)
                                    Else
                                        lsRisicoklasse = gsRALVORIAGeneral.GetField(gsRisicoklasse(liLooper1, liLooper2).Replace("#", "|"), 1)
                                    End If
                                    If lsRisicoklasse = "1" Then
                                        lsRisicoklasse = "RISICOKLASSE_1"
                                    ElseIf lsRisicoklasse = "2" Then
                                        lsRisicoklasse = "RISICOKLASSE_2"
                                    ElseIf lsRisicoklasse = "3" Then
                                        lsRisicoklasse = "RISICOKLASSE_3"
                                    ElseIf lsRisicoklasse = "4" Then
                                        lsRisicoklasse = "RISICOKLASSE_2A"
                                    Else
                                        lsRisicoklasse = "NVT"
                                    End If

                                    ' lsGebruikVoorMaatregelen chooses whether the recommended
                                    ' measure comes from the follow-up approach or from the
                                    ' remediation urgency. Unlike the other lookups, a failed
                                    ' match jumps to FoutinParameters, which restores the same
                                    ' state but returns "False" instead of Nothing.
                                    Dim lsMaatregelWaarde As String = ""
                                    If BRABEVIO.lsGebruikVoorMaatregelen.ToUpper = "AANPAKVERVOLG" Then
                                        lsMaatregelWaarde = CStr(Algemeen.gsObjectVervolgAanpak(liLooper1, liLooper2))
                                    Else
                                        lsMaatregelWaarde = Algemeen.gsObjectSaneringsUrgentie(liLooper1, liLooper2)
                                    End If
                                    Dim lsMaatregel As String = BRABEVIO.MatchLAVSEnum(lsMaatregelWaarde, "LAVS_Maatregelen.dat", lvVoortgang, TEKST(3139), gsDirConfigCentraal, gsSoftwareNaam, "")
                                    If lsMaatregel = "FALSE" Then GoTo FoutinParameters

                                    ' A source confirmed free of asbestos ("2") is sent with
                                    ' asbesthoudend NEE, and configured values may replace its
                                    ' removal method, risk class, binding, measure and fastening.
                                    ' Risk class and binding overrides are used only when they
                                    ' equal one of the spellings listed, upper-cased. The other
                                    ' overrides go through CheckInLavsLists and are used when the
                                    ' result is not empty. Example: a risk override "rk2" is sent
                                    ' as RK2.
                                    Dim lsAsbesthoudend As String = "JA"
                                    If Algemeen.gsObjectBevestigingVermoedenAsbest(liLooper1, liLooper2) = "2" Then
                                        lsAsbesthoudend = "NEE"
                                        Dim lsOverrule As String = BRABEVIO.CheckInLavsLists(BRABEVIO.NietAsbesthoudendeBronnenSetVerwijdering, "LAVS_Verwijderingsmethode.dat", gsDirConfigCentraal)
                                        If lsOverrule <> "" Then lsVerwijderingsmethode = lsOverrule
                                        lsOverrule = ""
                                        If BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RISICOKLASSE_1" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RK1" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RISICOKLASSE 1" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RISICOKLASSE_2" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RK2" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RISICOKLASSE 2" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RISICOKLASSE_2A" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RK2A" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "RISICOKLASSE 2A" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "NVT" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "N.V.T" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper = "N.V.T." Then
                                            lsOverrule = BRABEVIO.NietAsbesthoudendeBronnenSetRisicoklasse.ToUpper
                                        End If
                                        If lsOverrule <> "" Then lsRisicoklasse = lsOverrule
                                        lsOverrule = ""
                                        If BRABEVIO.NietAsbesthoudendeBronnenSetHechtgebondenheid.ToUpper = "NIET_HECHTGEBONDEN" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetHechtgebondenheid.ToUpper = "NIET HECHTGEBONDEN" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetHechtgebondenheid.ToUpper = "HECHTGEBONDEN" OrElse
                                            BRABEVIO.NietAsbesthoudendeBronnenSetHechtgebondenheid.ToUpper = "NVT" Then
                                            lsOverrule = BRABEVIO.NietAsbesthoudendeBronnenSetHechtgebondenheid.ToUpper
                                        End If
                                        If lsOverrule <> "" Then lsBinding = lsOverrule
                                        lsOverrule = BRABEVIO.CheckInLavsLists(BRABEVIO.NietAsbesthoudendeBronnenSetMaatregelen, "LAVS_Maatregelen.dat", gsDirConfigCentraal)
                                        If lsOverrule <> "" Then lsMaatregel = lsOverrule
                                        lsOverrule = BRABEVIO.CheckInLavsLists(BRABEVIO.NietAsbesthoudendeBronnenSetBevestiging, "LAVS_Bevestigingsmethode.dat", gsDirConfigCentraal)
                                        If lsOverrule <> "" Then lsBevestigingsmethode = lsOverrule
                                    End If

                                    'Bestaat er al een gelijk brontype?
                                    Dim lbBrontypeGevonden As Boolean = False
                                    Dim liBrontypeIndex As Integer = -1
                                    ' Looks for an existing source type with the same name,
                                    ' binding, fastening, removal method, risk class, measure and
                                    ' asbestos flag, each compared without case. A property left
                                    ' as Nothing on an existing type matches only an empty new
                                    ' value. liBrontypeIndex receives the 1-based position of the
                                    ' first match.
                                    If liAantalBrontypen > 0 Then
                                        For iLooper As Integer = 1 To liAantalBrontypen
                                            ' The flag is set to True at the start of each
                                            ' candidate, and any property that differs clears it.
                                            ' It is therefore True after the loop only when a
                                            ' candidate matched on all properties.
                                            lbBrontypeGevonden = True
                                            If lrLAVSBrontype(iLooper - 1).naam.ToLower <> lsNaamBrontype.ToLower Then lbBrontypeGevonden = False
                                            If IsNothing(lrLAVSBrontype(iLooper - 1).binding) Then
                                                If lsBinding <> "" Then lbBrontypeGevonden = False
                                            Else
                                                If lrLAVSBrontype(iLooper - 1).binding.ToLower <> lsBinding.ToLower Then lbBrontypeGevonden = False
                                            End If
                                            If IsNothing(lrLAVSBrontype(iLooper - 1).bevestigingsmethode) Then
                                                If lsBevestigingsmethode <> "" Then lbBrontypeGevonden = False
                                            Else
                                                If lrLAVSBrontype(iLooper - 1).bevestigingsmethode.ToLower <> lsBevestigingsmethode.ToLower Then lbBrontypeGevonden = False
                                            End If
                                            If IsNothing(lrLAVSBrontype(iLooper - 1).verwijderingsmethode) Then
                                                If lsVerwijderingsmethode <> "" Then lbBrontypeGevonden = False
                                            Else
                                                If lrLAVSBrontype(iLooper - 1).verwijderingsmethode.ToLower <> lsVerwijderingsmethode.ToLower Then lbBrontypeGevonden = False
                                            End If
                                            If lrLAVSBrontype(iLooper - 1).smartRisicoanalyse.ToLower <> lsRisicoklasse.ToLower Then lbBrontypeGevonden = False
                                            If IsNothing(lrLAVSBrontype(iLooper - 1).aanbevolenMaatregel) Then
                                                If lsMaatregel <> "" Then lbBrontypeGevonden = False
                                            Else
                                                If lrLAVSBrontype(iLooper - 1).aanbevolenMaatregel.ToLower <> lsMaatregel.ToLower Then lbBrontypeGevonden = False
                                            End If
                                            If lrLAVSBrontype(iLooper - 1).asbesthoudend.ToLower <> lsAsbesthoudend.ToLower Then lbBrontypeGevonden = False
                                            If lbBrontypeGevonden Then
                                                liBrontypeIndex = iLooper
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' For a new source type whose name clashes with a type that
                                    ' differs in other properties, _1, _2 and so on is added to
                                    ' the original name, and the scan restarts after each change.
                                    ' Example: with Asbestplaat and Asbestplaat_1 present, a third
                                    ' distinct Asbestplaat becomes Asbestplaat_2.
                                    If lbBrontypeGevonden = False Then
                                        'Dubbele brontype naam --> afvangen
                                        If liAantalBrontypen > 0 Then
                                            Dim iteller As Integer = 0
                                            Dim lsNaamBrontypeOrigineel As String = lsNaamBrontype
LaatsteBrontypeId:
                                            For iLooper As Integer = 1 To liAantalBrontypen
                                                If lrLAVSBrontype(iLooper - 1).naam.ToString.ToLower = lsNaamBrontype.ToString.ToLower Then
                                                    iteller = iteller + 1
                                                    lsNaamBrontype = lsNaamBrontypeOrigineel & "_" & iteller
                                                    GoTo LaatsteBrontypeId
                                                End If
                                            Next
                                        End If

                                        liAantalBrontypen += 1
                                        ReDim Preserve lrLAVSBrontype(liAantalBrontypen - 1)
                                        ReDim Preserve lrSmartBrontype(liAantalBrontypen)

                                        lrLAVSBrontype(liAantalBrontypen - 1) = New BRABEVIO.LAVSReference.Brontype
                                        ' The ID combines the running count with a timestamp to
                                        ' the second, for example Brontype_2_ followed by
                                        ' yyyyMMddHHmmss. Optional properties are assigned only
                                        ' when they are not empty, so unset fields stay Nothing,
                                        ' and the matching loop above relies on that.
                                        Dim lsBrontypeID As String = "Brontype_" & liAantalBrontypen & "_" & Format(Now(), "yyyyMMddHHmmss")
                                        lrLAVSBrontype(liAantalBrontypen - 1).id = lsBrontypeID
                                        lrLAVSBrontype(liAantalBrontypen - 1).naam = lsNaamBrontype
                                        If lsBinding <> "" Then lrLAVSBrontype(liAantalBrontypen - 1).binding = lsBinding
                                        If lsBevestigingsmethode <> "" Then lrLAVSBrontype(liAantalBrontypen - 1).bevestigingsmethode = lsBevestigingsmethode
                                        If lsVerwijderingsmethode <> "" Then lrLAVSBrontype(liAantalBrontypen - 1).verwijderingsmethode = lsVerwijderingsmethode
                                        lrLAVSBrontype(liAantalBrontypen - 1).smartRisicoanalyse = lsRisicoklasse
                                        If lsMaatregel <> "" Then lrLAVSBrontype(liAantalBrontypen - 1).aanbevolenMaatregel = lsMaatregel
                                        lrLAVSBrontype(liAantalBrontypen - 1).asbesthoudend = lsAsbesthoudend
                                        ' OpmerkingBronOpnemenAlsToelichting "0" or "2" puts the
                                        ' room and object explanation on the source type. With any
                                        ' other value the source type gets no explanation here,
                                        ' and the sources use their own remark instead.
                                        If BRABEVIO.OpmerkingBronOpnemenAlsToelichting = "0" Or BRABEVIO.OpmerkingBronOpnemenAlsToelichting = "2" Then
                                            If lsToelichtingBrontype <> "" Then lrLAVSBrontype(liAantalBrontypen - 1).toelichting = lsToelichtingBrontype
                                        End If

                                        ' lrSmartBrontype is 1-based, in step with the count.
                                        ' IndexBronnen collects room#source pairs, each followed
                                        ' by a pipe, for example "2#1|", and after a later merge
                                        ' "2#1|4#3|".
                                        lrSmartBrontype(liAantalBrontypen).ID = lsBrontypeID
                                        lrSmartBrontype(liAantalBrontypen).IndexBronnen = liLooper1.ToString & "#" & liLooper2.ToString & "|"
                                    Else
                                        ' When a matching type exists, its explanation gets the
                                        ' new text on a new line and the source's pair is added to
                                        ' IndexBronnen, so one source type can stand for several
                                        ' sources.
                                        If BRABEVIO.OpmerkingBronOpnemenAlsToelichting = "0" Or BRABEVIO.OpmerkingBronOpnemenAlsToelichting = "2" Then
                                            If lsToelichtingBrontype <> "" Then
                                                If lrLAVSBrontype(liBrontypeIndex - 1).toelichting <> "" Then
                                                    lrLAVSBrontype(liBrontypeIndex - 1).toelichting &= ControlChars.NewLine
                                                End If
                                                lrLAVSBrontype(liBrontypeIndex - 1).toelichting &= lsToelichtingBrontype
                                            End If
                                        End If
                                        lrSmartBrontype(liBrontypeIndex).IndexBronnen &= liLooper1.ToString & "#" & liLooper2.ToString & "|"
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        End If
        ' After all merges, source type explanations longer than 150 characters are cut to 150 and
        ' trimmed, and the text before and after is written to the dump. The 255 limit applied to
        ' each single source; this 150 limit applies to the combined text.
        If BRABEVIO.OpmerkingBronOpnemenAlsToelichting = "0" Or BRABEVIO.OpmerkingBronOpnemenAlsToelichting = "2" Then
            If liAantalBrontypen > 0 Then
                For iLooper As Integer = 1 To liAantalBrontypen
                    Dim lsTemp As String = lrLAVSBrontype(iLooper - 1).toelichting
                    If lsTemp.Length > 150 Then
                        ToDump("Lengte aangepast A! " & lsTemp)
                        lsTemp = lsTemp.Substring(0, 150).Trim
                        lrLAVSBrontype(iLooper - 1).toelichting = lsTemp
                        ToDump("Lengte aangepast A! " & lsTemp)
                    End If
                Next
            End If
        End If

        ' The LAVS source and sample arrays are filled 0-based, and lrSmartBronnen is also
        ' 0-based, unlike the 1-based lrSmartPlaatselement and lrSmartBrontype. Lookups below
        ' subtract 1 for that reason.
        Dim lrLAVSBronnen() As BRABEVIO.LAVSReference.InventarisatieBron
        Dim lrSmartBronnen() As BRABEVIO_Export.StructureBronnen
        Dim lrLAVSMonsters() As BRABEVIO.LAVSReference.Monster
        Dim lrLAVSMonsterWaarden As BRABEVIO.LAVSReference.MonsterWaarden

        'Bronnen opbouwen
        '-----------------------------------
        Dim liAantalImageInventarisatieBronnen As Integer = 0
        ' Sources are built only when source types exist. They run over the same rooms and
        ' sources, with the same filters and in the same order, as the source type pass, so each
        ' source here finds its pair in some IndexBronnen.
        If gsProjectNEN2991 <> "1" Then
            If Algemeen.giNrRecord1 > 0 And liAantalBrontypen > 0 Then
                For liLooper1 As Integer = 1 To Algemeen.giNrRecord1
                    If Algemeen.giNrRecord2(liLooper1) > 0 Then
                        For liLooper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper1)
                            If Algemeen.gsObjectOpnemenLAVSExport(liLooper1, liLooper2) <> "0" Then
                                If BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper1, liLooper2) = True Then
                                    Dim lrID As String
                                    Dim lsID As String
                                    ' The source name is the object name with its source number in
                                    ' brackets, unless a LAVS name is already stored for it. Name
                                    ' clashes get _1, _2 and so on, as in the earlier stages. The
                                    ' final name is written to gsObjectLAVSNaamWaarde, where the
                                    ' sample stage looks it up to find the source a sample came
                                    ' from.
                                    Dim lsNaamTypeAsbestImage As String = Algemeen.gsObjectNaam(liLooper1, liLooper2) & " (" & Algemeen.gsObjectBronnummer(liLooper1, liLooper2) & ")"
                                    If Algemeen.gsObjectLAVSNaamWaarde(liLooper1, liLooper2) <> "" Then lsNaamTypeAsbestImage = Algemeen.gsObjectLAVSNaamWaarde(liLooper1, liLooper2)
                                    'Dubbele bron object --> afvangen
                                    If liAantalImageInventarisatieBronnen > 0 Then
                                        Dim iteller As Integer = 0
                                        Dim lsNaamTypeAsbestImageOrigineel As String = lsNaamTypeAsbestImage
LaatsteImageInvBronId:
                                        For iLooper As Integer = 1 To liAantalImageInventarisatieBronnen
                                            If lrLAVSBronnen(iLooper - 1).naam.ToString.ToLower = lsNaamTypeAsbestImage.ToString.ToLower Then
                                                iteller = iteller + 1
                                                lsNaamTypeAsbestImage = lsNaamTypeAsbestImageOrigineel & "_" & iteller
                                                GoTo LaatsteImageInvBronId
                                            End If
                                        Next
                                    End If


                                    liAantalImageInventarisatieBronnen += 1
                                    ReDim Preserve lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1)
                                    ReDim Preserve lrSmartBronnen(liAantalImageInventarisatieBronnen - 1)

                                    lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1) = New BRABEVIO.LAVSReference.InventarisatieBron
                                    ' Source IDs are Bron_ plus the 1-based count. lrSmartBronnen
                                    ' pairs each ID with its name, so samples, which only know the
                                    ' name, can be turned into the ID later.
                                    lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).id = "Bron_" & liAantalImageInventarisatieBronnen.ToString
                                    lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).naam = lsNaamTypeAsbestImage
                                    gsObjectLAVSNaamWaarde(liLooper1, liLooper2) = lsNaamTypeAsbestImage

                                    lrSmartBronnen(liAantalImageInventarisatieBronnen - 1).Bronnaam = lsNaamTypeAsbestImage
                                    lrSmartBronnen(liAantalImageInventarisatieBronnen - 1).ID = lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).id

                                    ' Each pair is searched in IndexBronnen with a pipe added in
                                    ' front, so only whole entries match: "|1#2|" is found in
                                    ' "|1#2|4#3|" but not in "|11#2|". The first source type and
                                    ' the first place element whose index lists contain this
                                    ' source or room are used.
                                    lrID = "|" & liLooper1.ToString & "#" & liLooper2.ToString & "|"
                                    For iLooper As Integer = 1 To liAantalBrontypen
                                        If ("|" & lrSmartBrontype(iLooper).IndexBronnen).IndexOf(lrID) > -1 Then
                                            lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).brontype = lrSmartBrontype(iLooper).ID
                                            Exit For
                                        End If
                                    Next
                                    lrID = "|" & liLooper1.ToString & "|"
                                    For iLooper As Integer = 1 To liAantalPlaatselementen
                                        If ("|" & lrSmartPlaatselement(iLooper).IndexRuimten).IndexOf(lrID) > -1 Then
                                            lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).plaats = lrSmartPlaatselement(iLooper).ID
                                            Exit For
                                        End If
                                    Next

                                    ' For a complex the quantity data comes from the per-address
                                    ' row, otherwise from the source. The unit is matched against
                                    ' LAVS_Eenheid.dat, and no match aborts with Nothing. The
                                    ' measuring method goes through GetEnumHoeveelheidType with
                                    ' the default method as fallback, the size goes through
                                    ' CorrigeerDecimaal, and the count is passed as stored.
                                    If lbComplex Then
                                        Dim lsAantalAddress14BasisInventarisatie As String
                                        Dim lsEenheidAddress14BasisInventarisatie As String
                                        Dim lsAfmetingAddress14BasisInventarisatie As String
                                        Dim lsBevestigingAddress14BasisInventarisatie As String
                                        Dim lsHoeveelheidAfmetingType14BasisInventarisatie As String
                                        Dim lsRisicoklasseAddress14BasisInventarisatie As String
                                        Dim lsOppStructuurAddress14BasisInventarisatie As String
                                        Dim lsOppConditieAddress14BasisInventarisatie As String
                                        gsRALVORIAAsbestos.GetDataBronAddress(Algemeen.gsObjectIndex(liLooper1, liLooper2), ComplexAddressPart.UniqueID, giNr5Records, gs5Records, lsAantalAddress14BasisInventarisatie, lsEenheidAddress14BasisInventarisatie, lsAfmetingAddress14BasisInventarisatie, lsBevestigingAddress14BasisInventarisatie, lsHoeveelheidAfmetingType14BasisInventarisatie, lsRisicoklasseAddress14BasisInventarisatie, lsOppStructuurAddress14BasisInventarisatie, lsOppConditieAddress14BasisInventarisatie)
                                        lsID = BRABEVIO.MatchLAVSEnum(lsEenheidAddress14BasisInventarisatie, "LAVS_Eenheid.dat", lvVoortgang, TEKST(3140), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        If lsID = "FALSE" Then
                                            If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                            If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                                                RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                            End If
                                            Exit Function
                                        End If
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).hoeveelheidEenheid = lsID
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).hoeveelheidType = BRABEVIO.GetEnumHoeveelheidType(lsHoeveelheidAfmetingType14BasisInventarisatie, gsRALVORIAAlgemeen.lsDefaultMeetmethodeHoeveelheid)
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).afmetingPerStukSpecified = True
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).afmetingPerStuk = gsRALVORIAAlgemeen.CorrigeerDecimaal(lsAfmetingAddress14BasisInventarisatie)
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).aantalStuks = lsAantalAddress14BasisInventarisatie
                                    Else
                                        lsID = BRABEVIO.MatchLAVSEnum(Algemeen.gsObjectHoeveelheidEenheid(liLooper1, liLooper2), "LAVS_Eenheid.dat", lvVoortgang, TEKST(3140), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        If lsID = "FALSE" Then
                                            If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                            If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                                                RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                            End If
                                            Exit Function
                                        End If
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).hoeveelheidEenheid = lsID
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).hoeveelheidType = BRABEVIO.GetEnumHoeveelheidType(Algemeen.gsObjectHoeveelheidMethode(liLooper1, liLooper2), gsRALVORIAAlgemeen.lsDefaultMeetmethodeHoeveelheid)
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).afmetingPerStukSpecified = True
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).afmetingPerStuk = gsRALVORIAAlgemeen.CorrigeerDecimaal(Algemeen.gsObjectHoeveelheidGetal(liLooper1, liLooper2))
                                        lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).aantalStuks = Algemeen.gsObjectHoeveelheidAantal(liLooper1, liLooper2)
                                    End If

                                    ' The condition uses per-address data only for a complex with
                                    ' gsExtraVeldenPerAdres "1".
                                    ' InvoerveldGebruikenVoorLAVSConditie "2" selects the
                                    ' surface-structure field and any other value selects the
                                    ' condition field; both are matched against LAVS_Conditie.dat.
                                    If lbComplex = True And gsExtraVeldenPerAdres = "1" Then
                                        Dim lsAantalBasisBron_2008 As String
                                        Dim lsEenheidBasisBron_2008 As String
                                        Dim lsAfmetingBasisBron_2008 As String
                                        Dim lsBevestigingBasisBron_2008 As String
                                        Dim lsHoeveelheidTypeBasisBron_2008 As String
                                        Dim lsRisicoklasseBasisBron_2008 As String
                                        Dim lsOppStructuurBasisBron_2008 As String
                                        Dim lsOppConditieBasisBron_2008 As String

                                        gsRALVORIAAsbestos.GetDataBronAddress(Algemeen.gsObjectIndex(liLooper1, liLooper2), ComplexAddressPart.UniqueID, giNr5Records, gs5Records, lsAantalBasisBron_2008, lsEenheidBasisBron_2008, lsAfmetingBasisBron_2008, lsBevestigingBasisBron_2008, lsHoeveelheidTypeBasisBron_2008, lsRisicoklasseBasisBron_2008, lsOppStructuurBasisBron_2008, lsOppConditieBasisBron_2008)

                                        If BRABEVIO.InvoerveldGebruikenVoorLAVSConditie = "2" Then
                                            lsID = BRABEVIO.MatchLAVSEnum(lsOppStructuurBasisBron_2008, "LAVS_Conditie.dat", lvVoortgang, TEKST(3141), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        Else
                                            lsID = BRABEVIO.MatchLAVSEnum(lsOppConditieBasisBron_2008, "LAVS_Conditie.dat", lvVoortgang, TEKST(3141), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        End If
                                    Else
                                        If BRABEVIO.InvoerveldGebruikenVoorLAVSConditie = "2" Then
                                            lsID = BRABEVIO.MatchLAVSEnum(Algemeen.gsObjectOppStructuur(liLooper1, liLooper2), "LAVS_Conditie.dat", lvVoortgang, TEKST(3141), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        Else
                                            lsID = BRABEVIO.MatchLAVSEnum(Algemeen.gsObjectOppConditie(liLooper1, liLooper2), "LAVS_Conditie.dat", lvVoortgang, TEKST(3141), gsDirConfigCentraal, gsSoftwareNaam, "")
                                        End If
                                    End If
                                    If lsID = "FALSE" Then
                                        If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                        If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                                            RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                        End If
                                        Exit Function
                                    End If
                                    ' A source confirmed free of asbestos may get a configured
                                    ' condition instead. The override is applied after the "FALSE"
                                    ' check, so the project value still has to match the list even
                                    ' when it is replaced.
                                    If Algemeen.gsObjectBevestigingVermoedenAsbest(liLooper1, liLooper2) = "2" Then
                                        Dim lsOverruleInGebruiktAsbestSoftware As String = BRABEVIO.CheckInLavsLists(BRABEVIO.NietAsbesthoudendeBronnenSetConditie, "LAVS_Conditie.dat", gsDirConfigCentraal)
                                        If lsOverruleInGebruiktAsbestSoftware <> "" Then
                                            lsID = lsOverruleInGebruiktAsbestSoftware
                                        End If
                                    End If
                                    lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).conditie = lsID
                                    ' With any setting other than "0", the source's conclusion
                                    ' remark becomes its explanation when it is not empty.
                                    If BRABEVIO.OpmerkingBronOpnemenAlsToelichting <> "0" Then
                                        If Algemeen.gsObjectOpmerkingConclusie(liLooper1, liLooper2) <> "" Then
                                            lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).toelichting = Algemeen.gsObjectOpmerkingConclusie(liLooper1, liLooper2)
                                        End If
                                    End If
                                    ' Every source starts as not sampled. The sample stage sets
                                    ' this to False for each source that a sample is linked to by
                                    ' ID.
                                    lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).nietBemonsterdSpecified = True
                                    lrLAVSBronnen(liAantalImageInventarisatieBronnen - 1).nietBemonsterd = True

                                End If
                            End If
                        Next
                    End If
                Next
            End If
            ' Length pass for source explanations. Setting "2" first tries the source remark plus
            ' its source type's explanation. If the combined text is longer than 150 characters,
            ' the source type's explanation is cleared and the remark alone is kept. Any text
            ' still longer than 150 is cut to 150 and trimmed.
            If BRABEVIO.OpmerkingBronOpnemenAlsToelichting <> "0" Then
                If liAantalImageInventarisatieBronnen > 0 Then
                    For iLooper As Integer = 1 To liAantalImageInventarisatieBronnen
                        If IsNothing(lrLAVSBronnen(iLooper - 1).toelichting) = False Then
                            Dim lsTemp As String = lrLAVSBronnen(iLooper - 1).toelichting
                            'Wegschrijven bronopmerking kan leiden tot teksten die de maximale lengte overschrijden.
                            'In dat geval kan je besluiten van geen bronopmerking terug te schrijven, wanneer deze zonder bronopmerking korter is dan 150 posities
                            If BRABEVIO.OpmerkingBronOpnemenAlsToelichting = "2" Then
                                ' The cleared explanation belongs to the source type, so every
                                ' source linked to that type is affected, and later sources of the
                                ' same type combine their remark with the now empty text.
                                For iLooper2 As Integer = 1 To liAantalBrontypen
                                    If lrLAVSBrontype(iLooper2 - 1).id = lrLAVSBronnen(iLooper - 1).brontype Then
                                        lsTemp = lsTemp & ControlChars.NewLine & lrLAVSBrontype(iLooper2 - 1).toelichting
                                        If lsTemp.Length > 150 Then
                                            'Terug naar zonder bronopmerking
                                            lrLAVSBrontype(iLooper2 - 1).toelichting = ""
                                            lsTemp = lrLAVSBronnen(iLooper - 1).toelichting
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If
                            If lsTemp.Length > 150 Then
                                ToDump("Lengte aangepast A! " & lsTemp)
                                lsTemp = lsTemp.Substring(0, 150).Trim
                                lrLAVSBronnen(iLooper - 1).toelichting = lsTemp
                                ToDump("Lengte aangepast A! " & lsTemp)
                            End If
                        End If
                    Next
                End If
            End If
        End If

        'Monsters opbouwen
        '-----------------------------------
        '2 = bronnen vullen op basis van bronnennamen uit AsbestProjectenDB.mdf en niet op basis van bronnen in Rapportage21.mdb
        '1 = vullen vanuit AsbestProjectenDB.mdf, maar bronnen mogen bestaan in het LAVS bericht van Rapportage21.mdb
        '0 = vullen vanuit AsbestProjectenDB.mdf
        Dim liAantalLAVSMonsters As Integer = 0
        ' MethodeMonsters "2" skips sample creation entirely. No samples are sent, and therefore
        ' no laboratory identity is looked up.
        If BRABEVIO.MethodeMonsters = "2" Then
            'De bronnen in het LAVS bericht worden op basis van bronnennamen uit AsbestProjectenDB.mdf gevuld en niet op basis van bronnen in Rapportage21.mdb
            'dus geen monsteraanmaak

        Else
            ' MonstersInProjectInfo is 1-based, with element 0 unused. It gathers one entry per
            ' sample code placed at this address, holding the type, lab reference, linked source
            ' or place, an optional explanation and one value per fibre type.
            Dim MonstersInProjectInfo(0) As MonsterInfo
            Dim liAantalMonstersInProjectInfo As Integer = 0
            Dim lsMonsterLists0 As String = ""
            Dim lsMonsterLists1 As String = ""
            Dim lsNaamMonster As String
            Dim lsMonster As String
            Dim lsID As String
            Dim lsRuimteMonster As String

            Dim lbMonsterInProjectOpnemen As Boolean = False

            Dim lsAdvieswaardeLaboratoriumCertificaat As String

            lsProjectenLAVSNrKVK = ""
            lsProjectenLAVSVestigingID = ""
            ' lrAnalyseMonsters starts as the global analysis sample array with its count. ReDim
            ' Preserve allocates a new array, so samples appended below extend only this local
            ' list and gsAnalyseMonsters keeps its size.
            Dim liAantalAnalyseMonstersToegevoegd As Integer = giNrAnalyseMonsters
            Dim lrAnalyseMonsters() As IxdeRa.AnalyseResultaten.DefAnalysemonsters = gsAnalyseMonsters

            'Monsters met geen enkele analyse (lucht/asbest) erbij halen
            If BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "1" Or BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "2" Or BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "3" Then

                ' With NietGeanalyseerdeMonstersOpnemenInExport set to 1, 2 or 3, sample codes of
                ' exported sources that have no analysis are added to the local list. The flag
                ' list returned next to the names decides which codes qualify: setting 1 takes
                ' flag "1", setting 2 takes flag "3", and setting 3 takes either.
                For Looper1 As Integer = 1 To Algemeen.giNrRecord1
                    For Looper2 As Integer = 1 To Algemeen.giNrRecord2(Looper1)
                        If Algemeen.gsObjectOpnemenLAVSExport(Looper1, Looper2) <> "0" Then
                            If BronHoortBijAdres(lbComplex, ComplexAddressPart, Looper1, Looper2) Then

                                'Export Monsters with no analyse
                                lsNaamMonster = GetMonsterNamen14Record(Looper1, Looper2, lsMonsterLists0, lsMonsterLists1, True)
                                If lsNaamMonster <> "" Then
                                    ' Both lists are wrapped in pipes, with ; turned into |. Field
                                    ' 1 is then empty and counting starts at field 2, and a name
                                    ' and its flag share the same field number. Example: names
                                    ' "A;B" become "|A|B|", where field 2 is A and field 3 is B.
                                    lsNaamMonster = "|" & lsNaamMonster.Replace(";", "|") & "|"

                                    Dim lsMonsterLists0Temp As String = lsMonsterLists0
                                    lsMonsterLists0Temp = "|" & lsMonsterLists0Temp.Replace(";", "|") & "|"

                                    Dim liTeller9 As Integer = 1
                                    Do
                                        liTeller9 += 1
                                        lsMonster = gsRALVORIAGeneral.GetField(lsNaamMonster, liTeller9)
                                        If lsMonster = "" Then Exit Do
                                        Dim lsMonster0FlagNotAnalysed As String = gsRALVORIAGeneral.GetField(lsMonsterLists0Temp, liTeller9)

                                        'Is monster no analyse ??
                                        Dim lbExport1 As Boolean = False
                                        If BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "1" Then
                                            If lsMonster0FlagNotAnalysed = "1" Then
                                                lbExport1 = True
                                            End If
                                        ElseIf BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "2" Then
                                            If lsMonster0FlagNotAnalysed = "3" Then
                                                lbExport1 = True
                                            End If
                                        ElseIf BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "3" Then
                                            If lsMonster0FlagNotAnalysed = "1" Or lsMonster0FlagNotAnalysed = "3" Then
                                                lbExport1 = True
                                            End If
                                        End If
                                        If lbExport1 = True Then
                                            ' lbAnalysesReeds21RapportageMDBtoegevoegdAanRALVORIAAsbest
                                            ' stays True only when no entry holds this code yet,
                                            ' so a code is never added twice.
                                            Dim lbAnalysesReeds21RapportageMDBtoegevoegdAanRALVORIAAsbest As Boolean = True
                                            ' The search stops at the first entry with the same
                                            ' code. An added entry has only AnlMons filled in.
                                            If liAantalAnalyseMonstersToegevoegd > 0 Then
                                                For liTeller3 As Integer = 1 To liAantalAnalyseMonstersToegevoegd
                                                    If lrAnalyseMonsters(liTeller3).AnlMons = lsMonster Then
                                                        lbAnalysesReeds21RapportageMDBtoegevoegdAanRALVORIAAsbest = False
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If lbAnalysesReeds21RapportageMDBtoegevoegdAanRALVORIAAsbest = True Then
                                                liAantalAnalyseMonstersToegevoegd += 1
                                                ReDim Preserve lrAnalyseMonsters(liAantalAnalyseMonstersToegevoegd)
                                                lrAnalyseMonsters(liAantalAnalyseMonstersToegevoegd).AnlMons = lsMonster
                                            End If
                                        End If
                                    Loop
                                End If
                            End If
                        End If
                    Next
                Next
            End If


            'From the toegevoegde monsters to a complete list and export them to LAVS
            For liLooper1 As Integer = 1 To 2

                'Als 'liLooper1 = 1' dan monsters, want in 'gsAnalyseResultaten' zitten alleen monsters
                'Als 'liLooper1 = 2' dan monsters, want alleen de 'nieuwe' monsters wordt uitgevoerd net als toegevoegde bronmonsters (zonder analyse)
                If liLooper1 = 2 And BRABEVIO.lsExporteerAnalyseResultatenVoorVM = "0" Then Exit For

                ' Pass 1 sends each analysis sample under its own code. Pass 2 runs only when
                ' lsExporteerAnalyseResultatenVoorVM is not "0". It sends the other sample names
                ' of sources that point to this analysis sample through a "5#code" entry, and
                ' those names reuse the parent sample's analysis results.
                For liLooper2 As Integer = 1 To liAantalAnalyseMonstersToegevoegd


                    Dim lsMonsterBevestigingsmethode() As String

                    Dim liAantalSamples As Integer = 0
                    Dim lsAnalyseNaam As String = ""
                    Dim lsMeetwaarde As String = ""
                    Dim lsMonstercode2 As String = lrAnalyseMonsters(liLooper2).AnlMons

                    ' lsMonsterBevestigingsmethode is 1-based. Element 1 is the analysis sample's
                    ' own code. Elements 2 and up are names of source samples whose flag entry
                    ' reads "5#" plus that code, compared without case, and each name is taken
                    ' from the same field position in the name list.
                    Dim liBerekenAantalBevestigingsmethodes As Integer = 1
                    ReDim lsMonsterBevestigingsmethode(liBerekenAantalBevestigingsmethodes)
                    lsMonsterBevestigingsmethode(liBerekenAantalBevestigingsmethodes) = lsMonstercode2

                    For liLooper3 As Integer = 1 To Algemeen.giNrRecord1
                        For Looper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper3)
                            If Algemeen.gsObjectOpnemenLAVSExport(liLooper3, Looper2) <> "0" Then
                                If BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper3, Looper2) Then

                                    lsMonsterLists0 = ""
                                    lsMonsterLists1 = ""
                                    lsNaamMonster = GetMonsterNamen14Record(liLooper3, Looper2, lsMonsterLists0, lsMonsterLists1, True)

                                    Dim lsInhoudMonster5 As String = ""
                                    Dim liLooperMonsterNaam As Integer = 0
                                    If lsMonsterLists0.IndexOf("5#") > -1 Then
                                        liLooperMonsterNaam = 0
                                        lsNaamMonster = lsNaamMonster.Replace(";", "|")
                                        lsMonsterLists0 &= "|"
                                        Do
                                            liLooperMonsterNaam += 1
                                            lsMonster = AlgemeenGebruiktAsbestSoftware.GetField(lsMonsterLists0, liLooperMonsterNaam)
                                            If lsMonster = "" Then Exit Do
                                            If lsMonster.ToLower = ("5#" & lrAnalyseMonsters(liLooper2).AnlMons).ToLower Then
                                                If AlgemeenGebruiktAsbestSoftware.GetField(lsNaamMonster, liLooperMonsterNaam) <> "" Then
                                                    liBerekenAantalBevestigingsmethodes += 1
                                                    ReDim Preserve lsMonsterBevestigingsmethode(liBerekenAantalBevestigingsmethodes)
                                                    lsMonsterBevestigingsmethode(liBerekenAantalBevestigingsmethodes) = AlgemeenGebruiktAsbestSoftware.GetField(lsNaamMonster, liLooperMonsterNaam)
                                                End If
                                            End If
                                        Loop
                                    End If
                                End If
                            End If
                        Next
                    Next
                    Dim liIncrementstart As Integer
                    Dim liIncrementEind As Integer
                    Dim lbMonsterInProjectOpnemen2 As Boolean
                    ' Pass 1 uses only element 1. Pass 2 uses elements 2 up to the count, and runs
                    ' only when at least one linked name was found.
                    If liLooper1 = 1 Then
                        liIncrementstart = 1
                        liIncrementEind = 1
                        lbMonsterInProjectOpnemen2 = True
                    Else
                        liIncrementstart = 2
                        liIncrementEind = liBerekenAantalBevestigingsmethodes
                        lbMonsterInProjectOpnemen2 = False
                        If liBerekenAantalBevestigingsmethodes > 1 Then lbMonsterInProjectOpnemen2 = True
                    End If
                    If lbMonsterInProjectOpnemen2 = True Then
                        For liLooperMonster As Integer = liIncrementstart To liIncrementEind
                            ' lbMonsterInProjectOpnemen stays True until the first usable analysis
                            ' result of this code creates its MonstersInProjectInfo entry. Later
                            ' results of the same code only add fibre values to that same entry.
                            lbMonsterInProjectOpnemen = True
                            liAantalSamples = 0
                            Dim lbMonsterMatchAnalyse As Boolean = False
                            ' A result belongs to the sample when its IndexKoppelAnalysemonsters
                            ' equals the sample's Index. lbMonsterMatchAnalyse records whether any
                            ' such result exists.
                            For liLooper4 As Integer = 1 To giNrAnalyseResultaten
                                If gsAnalyseResultaten(liLooper4).IndexKoppelAnalysemonsters = lrAnalyseMonsters(liLooper2).Index Then

                                    lbMonsterMatchAnalyse = True
                                    Dim lsMonsterType As String = "MATERIAALMONSTER"

                                    ' The sample type comes from field 3 of the first gs14Records
                                    ' row whose field 4 equals the analysis sample's code: "1" is
                                    ' material and "3" is adhesive. Other values give a type that
                                    ' is not in the accepted list below. Without a matching row
                                    ' the type stays MATERIAALMONSTER.
                                    If giNr14Records > 0 Then
                                        For liLooper9 As Integer = 1 To giNr14Records
                                            If AlgemeenGebruiktAsbestSoftware.GetField(gs14Records(liLooper9), 4) = lrAnalyseMonsters(liLooper2).AnlMons Then
                                                If AlgemeenGebruiktAsbestSoftware.GetField(gs14Records(liLooper9), 3) = "1" Then
                                                    lsMonsterType = "MATERIAALMONSTER"
                                                ElseIf AlgemeenGebruiktAsbestSoftware.GetField(gs14Records(liLooper9), 3) = "3" Then
                                                    lsMonsterType = "KLEEFMONSTER"
                                                ElseIf AlgemeenGebruiktAsbestSoftware.GetField(gs14Records(liLooper9), 3) = "2" Then
                                                    lsMonsterType = "XXXXLUCHTMONSTER"
                                                Else
                                                    lsMonsterType = "OVERIGE"
                                                End If
                                                Exit For
                                            End If
                                        Next
                                    End If


                                    If lsMonsterType = "MATERIAALMONSTER" Or lsMonsterType = "KLEEFMONSTER" Or lsMonsterType = "LUCHTMONSTER" Then
                                        If lbMonsterInProjectOpnemen = True Then
                                            ' First search: finds the first exported source of
                                            ' this address whose sample names contain the code as
                                            ' a whole |name| entry. For NEN2991 it takes the
                                            ' room's LAVS name at index 0, otherwise the source's
                                            ' LAVS name. A code found at no source of the address
                                            ' creates no entry.
                                            lsRuimteMonster = ""
                                            Dim lsRuimteMonsterIndex As Integer = -1
                                            For liLooper5 As Integer = 1 To Algemeen.giNrRecord1
                                                For Looper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper5)
                                                    If Algemeen.gsObjectOpnemenLAVSExport(liLooper5, Looper2) <> "0" Then
                                                        If BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper5, Looper2) Then

                                                            lsMonsterLists0 = ""
                                                            lsMonsterLists1 = ""
                                                            lsNaamMonster = GetMonsterNamen14Record(liLooper5, Looper2, lsMonsterLists0, lsMonsterLists1, True)

                                                            If lsNaamMonster <> "" Then
                                                                lsNaamMonster = "|" & lsNaamMonster.Replace(";", "|") & "|"
                                                                If lsNaamMonster.ToLower.IndexOf("|" & lsMonsterBevestigingsmethode(liLooperMonster).ToLower & "|") > -1 Then
                                                                    If gsProjectNEN2991 = "1" Then
                                                                        lsRuimteMonster = gsObjectLAVSNaamWaarde(liLooper5, 0)
                                                                    Else
                                                                        lsRuimteMonster = gsObjectLAVSNaamWaarde(liLooper5, Looper2)
                                                                    End If
                                                                    lsRuimteMonsterIndex = liLooper5
                                                                    Exit For
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                If lsRuimteMonster <> "" Then Exit For
                                            Next
                                            If lsRuimteMonster <> "" Then
                                                ' The laboratory's KvK number, branch ID and ini
                                                ' name are taken once, from the analysis project of
                                                ' the first sample that gets placed. Later samples
                                                ' do not change them.
                                                If lsProjectenLAVSNrKVK = "" Then
                                                    If giNrAnalyseProjecten > 0 Then
                                                        For Looper3 As Integer = 1 To giNrAnalyseProjecten
                                                            If lrAnalyseMonsters(liLooper2).IndexKoppelAnalyseprojecten = gsAnalyseProjecten(Looper3).Index Then
                                                                lsProjectenLAVSNrKVK = gsAnalyseProjecten(Looper3).KVKNummer
                                                                lsProjectenLAVSVestigingID = gsAnalyseProjecten(Looper3).VestigingID
                                                                lsProjectenLAVSLabNaamIni = gsAnalyseProjecten(Looper3).LabNaamIni
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                End If

                                                liAantalMonstersInProjectInfo += 1
                                                ReDim Preserve MonstersInProjectInfo(liAantalMonstersInProjectInfo)
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).Monstercode = lsMonsterBevestigingsmethode(liLooperMonster)
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).TypeOnderzoek = lsMonsterType
                                                ' The lab reference is the certificate number, or
                                                ' the lab's own sample ID when no certificate number
                                                ' is stored.
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).LabKenmerk = lrAnalyseMonsters(liLooper2).AnlMonsCertificaatNummer
                                                If MonstersInProjectInfo(liAantalMonstersInProjectInfo).LabKenmerk = "" Then MonstersInProjectInfo(liAantalMonstersInProjectInfo).LabKenmerk = lrAnalyseMonsters(liLooper2).idAnlMonsLaboratorium

                                                ' Second search, which sets the actual link: it
                                                ' always takes the source's LAVS name, also for
                                                ' NEN2991. In pass 2 a source also qualifies when
                                                ' the text after "#" of the last #-entry in its flag
                                                ' list contains the code.
                                                lsRuimteMonster = ""
                                                lsRuimteMonsterIndex = -1
                                                For liLooper5 As Integer = 1 To Algemeen.giNrRecord1
                                                    For Looper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper5)
                                                        If Algemeen.gsObjectOpnemenLAVSExport(liLooper5, Looper2) <> "0" Then
                                                            If BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper5, Looper2) Then

                                                                lsMonsterLists0 = ""
                                                                lsMonsterLists1 = ""
                                                                lsNaamMonster = GetMonsterNamen14Record(liLooper5, Looper2, lsMonsterLists0, lsMonsterLists1, True)
                                                                Dim lsMogelijkeAnalyseMonsterData As String = ""
                                                                If liLooper1 = 2 And lsMonsterLists0.IndexOf("5#") > -1 Then
                                                                    Dim liLooperMonsterNaam As Integer = 0
                                                                    Do
                                                                        liLooperMonsterNaam += 1
                                                                        lsMonster = AlgemeenGebruiktAsbestSoftware.GetField(lsMonsterLists0, liLooperMonsterNaam)
                                                                        If lsMonster = "" Then Exit Do
                                                                        If lsMonster.IndexOf("#") > -1 Then
                                                                            lsMogelijkeAnalyseMonsterData = lsMonster.Substring(lsMonster.IndexOf("#") + 1) & "|"
                                                                        End If
                                                                    Loop
                                                                End If


                                                                If lsNaamMonster <> "" Then
                                                                    lsNaamMonster = "|" & lsNaamMonster.Replace(";", "|") & "|"
                                                                    If lsNaamMonster.ToLower.IndexOf("|" & lsMonsterBevestigingsmethode(liLooperMonster).ToLower & "|") > -1 Then
                                                                        lsRuimteMonster = gsObjectLAVSNaamWaarde(liLooper5, Looper2)
                                                                        lsRuimteMonsterIndex = liLooper5
                                                                        Exit For
                                                                    End If
                                                                End If
                                                                If lsMogelijkeAnalyseMonsterData <> "" Then
                                                                    lsMogelijkeAnalyseMonsterData = "|" & lsMogelijkeAnalyseMonsterData.Replace(";", "|")
                                                                    If lsMogelijkeAnalyseMonsterData.ToLower.IndexOf("|" & lsMonsterBevestigingsmethode(liLooperMonster).ToLower & "|") > -1 Then
                                                                        lsRuimteMonster = gsObjectLAVSNaamWaarde(liLooper5, Looper2)
                                                                        lsRuimteMonsterIndex = liLooper5
                                                                        Exit For
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                    If lsRuimteMonster <> "" Then Exit For
                                                Next

                                                ' Adhesive and air samples are linked to a place
                                                ' element: the room index found above is compared
                                                ' with IndexRuimten, for example room 3 with "3|".
                                                ' Other samples are linked to a source, whose name
                                                ' is turned into its Bron_ ID through
                                                ' lrSmartBronnen.
                                                If lsMonsterType = "KLEEFMONSTER" Or lsMonsterType = "LUCHTMONSTER" Then
                                                    For liLooperRuimte As Integer = 1 To liAantalPlaatselementen
                                                        If lrSmartPlaatselement(liLooperRuimte).IndexRuimten = lsRuimteMonsterIndex.ToString & "|" Then
                                                            lsRuimteMonster = lrSmartPlaatselement(liLooperRuimte).ID
                                                            Exit For
                                                        End If
                                                    Next
                                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).BronID = lsRuimteMonster
                                                Else
                                                    For liLooperBron As Integer = 1 To liAantalImageInventarisatieBronnen
                                                        If lsRuimteMonster = lrSmartBronnen(liLooperBron - 1).Bronnaam Then
                                                            lsRuimteMonster = lrSmartBronnen(liLooperBron - 1).ID
                                                            Exit For
                                                        End If
                                                    Next
                                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).BronID = lsRuimteMonster
                                                End If
                                                ' Entries from pass 2 carry an explanation that
                                                ' names the analysis sample whose results they
                                                ' reuse.
                                                If liLooper1 = 2 Then
                                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Toelichting = TEKST(3145) & " " & lrAnalyseMonsters(liLooper2).AnlMons
                                                End If
                                                lbMonsterInProjectOpnemen = False
                                            End If
                                        End If

                                        ' Because the search block above runs only once per code,
                                        ' lsRuimteMonster keeps its value for each further result
                                        ' of the same code. A result is dropped only while no
                                        ' source has been found.
                                        If lsRuimteMonster <> "" Then
                                            If lsMonsterType = "LUCHTMONSTER" Then
                                                ' The analysis name is matched to a fibre code in
                                                ' LAVS_Analysenaam.dat, or in the _Lucht list for
                                                ' air samples, and an analysis named "asbest"
                                                ' becomes OVERALL. The measured value is matched
                                                ' against the adhesive or material result list,
                                                ' while air values are used as measured. Any "FALSE"
                                                ' match aborts the export with Nothing.
                                                lsID = BRABEVIO.MatchLAVSEnum(gsAnalyseResultaten(liLooper4).AnalyseNaam, "LAVS_Analysenaam_Lucht.dat", lvVoortgang, TEKST(3142), gsDirConfigCentraal, gsSoftwareNaam, lsMonsterType)
                                            Else
                                                lsID = BRABEVIO.MatchLAVSEnum(gsAnalyseResultaten(liLooper4).AnalyseNaam, "LAVS_Analysenaam.dat", lvVoortgang, TEKST(3142), gsDirConfigCentraal, gsSoftwareNaam, lsMonsterType)
                                            End If

                                            If lsID = "FALSE" Then
                                                If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                                If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                                                    RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                                End If
                                                Exit Function
                                            End If

                                            If gsAnalyseResultaten(liLooper4).AnalyseNaam.ToString.ToLower = "asbest" Then lsID = "OVERALL"
                                            lsAdvieswaardeLaboratoriumCertificaat = ""
                                            If lsMonsterType = "KLEEFMONSTER" Then
                                                lsAdvieswaardeLaboratoriumCertificaat = BRABEVIO.MatchLAVSEnum(gsAnalyseResultaten(liLooper4).Meetwaarde, "LAVS_AnalyseresultaatKleef.dat", lvVoortgang, TEKST(3143), gsDirConfigCentraal, gsSoftwareNaam, "")
                                            ElseIf lsMonsterType = "LUCHTMONSTER" Then
                                                lsAdvieswaardeLaboratoriumCertificaat = gsAnalyseResultaten(liLooper4).Meetwaarde
                                            Else
                                                lsAdvieswaardeLaboratoriumCertificaat = BRABEVIO.MatchLAVSEnum(gsAnalyseResultaten(liLooper4).Meetwaarde, "LAVS_AnalyseresultaatMateriaal.dat", lvVoortgang, TEKST(3144), gsDirConfigCentraal, gsSoftwareNaam, "")
                                            End If
                                            If lsAdvieswaardeLaboratoriumCertificaat = "FALSE" Then
                                                If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                                                If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                                                    RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                                                End If
                                                Exit Function
                                            End If

                                            ' liAantalSamples counts the accepted results for this
                                            ' code. The name and value of the last result are kept
                                            ' for the single-result check after the loop.
                                            liAantalSamples += 1

                                            lsMeetwaarde = gsAnalyseResultaten(liLooper4).Meetwaarde
                                            lsAnalyseNaam = gsAnalyseResultaten(liLooper4).AnalyseNaam
                                            ' In NEN2991 projects an OVERALL result of an adhesive
                                            ' sample sets all six fibre fields to the same value,
                                            ' and air sample results are skipped, with Continue
                                            ' For moving to the next result. Otherwise the code
                                            ' CHR, AMO, CRO, ACT, TRE or ANT selects the one field
                                            ' to fill; any other code, including OVERALL outside
                                            ' that case, fills nothing.
                                            If gsProjectNEN2991 = "1" AndAlso lsMonsterType = "KLEEFMONSTER" AndAlso lsID = "OVERALL" Then
                                                ' Amosiet + etc.
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).Chrysotiel = lsAdvieswaardeLaboratoriumCertificaat
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).Amosiet = lsAdvieswaardeLaboratoriumCertificaat
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).Crocidoliet = lsAdvieswaardeLaboratoriumCertificaat
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).Actinoliet = lsAdvieswaardeLaboratoriumCertificaat
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).Tremoliet = lsAdvieswaardeLaboratoriumCertificaat
                                                MonstersInProjectInfo(liAantalMonstersInProjectInfo).Anthophylliet = lsAdvieswaardeLaboratoriumCertificaat
                                            Else
                                                If gsProjectNEN2991 = "1" AndAlso lsMonsterType = "LUCHTMONSTER" Then
                                                    Continue For
                                                End If
                                                ' Is welke soort asbest?
                                                Select Case lsID
                                                    Case "CHR"
                                                        MonstersInProjectInfo(liAantalMonstersInProjectInfo).Chrysotiel = lsAdvieswaardeLaboratoriumCertificaat
                                                    Case "AMO"
                                                        MonstersInProjectInfo(liAantalMonstersInProjectInfo).Amosiet = lsAdvieswaardeLaboratoriumCertificaat
                                                    Case "CRO"
                                                        MonstersInProjectInfo(liAantalMonstersInProjectInfo).Crocidoliet = lsAdvieswaardeLaboratoriumCertificaat
                                                    Case "ACT"
                                                        MonstersInProjectInfo(liAantalMonstersInProjectInfo).Actinoliet = lsAdvieswaardeLaboratoriumCertificaat
                                                    Case "TRE"
                                                        MonstersInProjectInfo(liAantalMonstersInProjectInfo).Tremoliet = lsAdvieswaardeLaboratoriumCertificaat
                                                    Case "ANT"
                                                        MonstersInProjectInfo(liAantalMonstersInProjectInfo).Anthophylliet = lsAdvieswaardeLaboratoriumCertificaat
                                                End Select
                                            End If
                                        End If


                                    End If
                                End If

                            Next

                            'Monsters met geen enkele analyse (lucht/asbest) erbij halen
                            If lbMonsterMatchAnalyse = False Then

                                ' When no result exists for this code and setting 1, 2 or 3 is
                                ' active, an entry is still made. Its type is material, adhesive
                                ' or other, taken from gs14Records. Adhesive samples are linked to
                                ' a place element and all others to a source, and the entry has no
                                ' fibre values and no lab reference.
                                If BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "1" Or BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "2" Or BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "3" Then

                                    'Export Monsters with no analyse
                                    Dim lsMonsterType As String = "MATERIAALMONSTER"

                                    If giNr14Records > 0 Then
                                        For liLooper9 As Integer = 1 To giNr14Records
                                            If AlgemeenGebruiktAsbestSoftware.GetField(gs14Records(liLooper9), 4) = lrAnalyseMonsters(liLooper2).AnlMons Then
                                                If AlgemeenGebruiktAsbestSoftware.GetField(gs14Records(liLooper9), 3) = "1" Then
                                                    lsMonsterType = "MATERIAALMONSTER"
                                                ElseIf AlgemeenGebruiktAsbestSoftware.GetField(gs14Records(liLooper9), 3) = "3" Then
                                                    lsMonsterType = "KLEEFMONSTER"
                                                Else
                                                    lsMonsterType = "OVERIGE"
                                                End If
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    lsRuimteMonster = ""
                                    Dim lsRuimteMonsterIndex As Integer = -1
                                    For liLooper5 As Integer = 1 To Algemeen.giNrRecord1
                                        For Looper2 As Integer = 1 To Algemeen.giNrRecord2(liLooper5)
                                            If Algemeen.gsObjectOpnemenLAVSExport(liLooper5, Looper2) <> "0" Then
                                                If BronHoortBijAdres(lbComplex, ComplexAddressPart, liLooper5, Looper2) Then
                                                    lsNaamMonster = GetMonsterNamen14Record(liLooper5, Looper2, lsMonsterLists0, lsMonsterLists1, True)
                                                    If lsNaamMonster <> "" Then
                                                        lsNaamMonster = "|" & lsNaamMonster.Replace(";", "|") & "|"
                                                        If lsNaamMonster.ToLower.IndexOf("|" & lsMonsterBevestigingsmethode(liLooperMonster).ToLower & "|") > -1 Then
                                                            lsRuimteMonster = gsObjectLAVSNaamWaarde(liLooper5, Looper2)
                                                            lsRuimteMonsterIndex = liLooper5
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If lsRuimteMonster <> "" Then
                                            Exit For
                                        End If
                                    Next

                                    If lsMonsterType = "KLEEFMONSTER" Then
                                        For liLooperRuimte As Integer = 1 To liAantalPlaatselementen
                                            If lrSmartPlaatselement(liLooperRuimte).IndexRuimten = lsRuimteMonsterIndex.ToString & "|" Then
                                                lsRuimteMonster = lrSmartPlaatselement(liLooperRuimte).ID
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For liLooperBron As Integer = 1 To liAantalImageInventarisatieBronnen
                                            If lsRuimteMonster = lrSmartBronnen(liLooperBron - 1).Bronnaam Then
                                                lsRuimteMonster = lrSmartBronnen(liLooperBron - 1).ID
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    liAantalMonstersInProjectInfo += 1
                                    ReDim Preserve MonstersInProjectInfo(liAantalMonstersInProjectInfo)
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Monstercode = lsMonsterBevestigingsmethode(liLooperMonster)
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).TypeOnderzoek = lsMonsterType
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).BronID = lsRuimteMonster
                                End If
                            End If

                            'Een enkele analyse 'Geen asbest' met een waarde onder de aantoonbaarheidsgrens geldt voor alle asbestsoorten
                            Try
                                If liAantalSamples = 1 AndAlso lsAnalyseNaam.ToLower = "Geen asbest".ToLower AndAlso (lsMeetwaarde.ToLower = "<0,1% (niet aantoonbaar)".ToLower Or
                                    lsMeetwaarde.ToLower = "<0,1%(niet aantoonbaar)".ToLower Or
                                    lsMeetwaarde.ToLower = "<0.1% (niet aantoonbaar)".ToLower Or
                                    lsMeetwaarde.ToLower = "<0.1%(niet aantoonbaar)".ToLower Or
                                    lsMeetwaarde.ToLower = "<0,1 %(niet aantoonbaar)".ToLower Or
                                    lsMeetwaarde.ToLower = "<0.1 %(niet aantoonbaar)".ToLower) Then
                                    ' The check applies to the last entry created and needs
                                    ' exactly one accepted result. Adhesive samples get GEEN and
                                    ' all others GEEN_ASBEST, in all six fibre fields. The
                                    ' accepted values are six spellings of the "<0,1% (niet
                                    ' aantoonbaar)" text, differing in decimal mark and spacing
                                    ' and compared without case.
                                    Dim lsGeenAsbest As String = "GEEN_ASBEST"
                                    If MonstersInProjectInfo(liAantalMonstersInProjectInfo).TypeOnderzoek = "KLEEFMONSTER" Then lsGeenAsbest = "GEEN"
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Chrysotiel = lsGeenAsbest
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Amosiet = lsGeenAsbest
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Crocidoliet = lsGeenAsbest
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Actinoliet = lsGeenAsbest
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Tremoliet = lsGeenAsbest
                                    MonstersInProjectInfo(liAantalMonstersInProjectInfo).Anthophylliet = lsGeenAsbest
                                End If
                            Catch ex As Exception
                                Dim lsFoutmelding As String = ex.Message
                            End Try
                        Next
                    End If
                Next
            Next

            ' Final pass: an entry becomes a LAVS sample when at least one fibre field is not
            ' empty, or when unanalysed samples are included by setting 1, 2 or 3.
            If liAantalMonstersInProjectInfo > 0 Then
                For Looper1 As Integer = 1 To liAantalMonstersInProjectInfo
                    Dim lbMonsterWithAnalyseOpnemen As Boolean = False

                    If lbMonsterWithAnalyseOpnemen = False Then
                        If IsNothing(MonstersInProjectInfo(Looper1).Chrysotiel) = False Then
                            If MonstersInProjectInfo(Looper1).Chrysotiel <> "" Then
                                lbMonsterWithAnalyseOpnemen = True
                            End If
                        End If
                    End If
                    If lbMonsterWithAnalyseOpnemen = False Then
                        If IsNothing(MonstersInProjectInfo(Looper1).Amosiet) = False Then
                            If MonstersInProjectInfo(Looper1).Amosiet <> "" Then
                                lbMonsterWithAnalyseOpnemen = True
                            End If
                        End If
                    End If
                    If lbMonsterWithAnalyseOpnemen = False Then
                        If IsNothing(MonstersInProjectInfo(Looper1).Crocidoliet) = False Then
                            If MonstersInProjectInfo(Looper1).Crocidoliet <> "" Then
                                lbMonsterWithAnalyseOpnemen = True
                            End If
                        End If
                    End If
                    If lbMonsterWithAnalyseOpnemen = False Then
                        If IsNothing(MonstersInProjectInfo(Looper1).Actinoliet) = False Then
                            If MonstersInProjectInfo(Looper1).Actinoliet <> "" Then
                                lbMonsterWithAnalyseOpnemen = True
                            End If
                        End If
                    End If
                    If lbMonsterWithAnalyseOpnemen = False Then
                        If IsNothing(MonstersInProjectInfo(Looper1).Tremoliet) = False Then
                            If MonstersInProjectInfo(Looper1).Tremoliet <> "" Then
                                lbMonsterWithAnalyseOpnemen = True
                            End If
                        End If
                    End If
                    If lbMonsterWithAnalyseOpnemen = False Then
                        If IsNothing(MonstersInProjectInfo(Looper1).Anthophylliet) = False Then
                            If MonstersInProjectInfo(Looper1).Anthophylliet <> "" Then
                                lbMonsterWithAnalyseOpnemen = True
                            End If
                        End If
                    End If

                    'Als geen enkele asbest monster erbij zit snel met het monster niets doen...
                    If lbMonsterWithAnalyseOpnemen = True Or (lbMonsterWithAnalyseOpnemen = False And (BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "1" Or BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "2" Or BRABEVIO.NietGeanalyseerdeMonstersOpnemenInExport = "3")) Then

                        ' lrLAVSMonsters is filled 0-based (element n-1) although it is sized one
                        ' larger. Only the first n elements are added to the message.
                        liAantalLAVSMonsters += 1
                        ReDim Preserve lrLAVSMonsters(liAantalLAVSMonsters)
                        lrLAVSMonsters(liAantalLAVSMonsters - 1) = New BRABEVIO.LAVSReference.Monster
                        lrLAVSMonsters(liAantalLAVSMonsters - 1).monsterCode = MonstersInProjectInfo(Looper1).Monstercode
                        ' Adhesive samples are tied to a place (BronPlaatsChoice 1) and all others
                        ' to a source (0). BronPlaatsNaam receives the place element ID or source
                        ' ID stored in BronID.
                        If MonstersInProjectInfo(Looper1).TypeOnderzoek = "KLEEFMONSTER" Then
                            lrLAVSMonsters(liAantalLAVSMonsters - 1).BronPlaatsChoice = 1
                            lrLAVSMonsters(liAantalLAVSMonsters - 1).labKenmerk = ""
                            lrLAVSMonsters(liAantalLAVSMonsters - 1).BronPlaatsNaam = MonstersInProjectInfo(Looper1).BronID
                        Else
                            lrLAVSMonsters(liAantalLAVSMonsters - 1).BronPlaatsChoice = 0
                            lrLAVSMonsters(liAantalLAVSMonsters - 1).BronPlaatsNaam = MonstersInProjectInfo(Looper1).BronID
                        End If
                        lrLAVSMonsters(liAantalLAVSMonsters - 1).typeOnderzoek = MonstersInProjectInfo(Looper1).TypeOnderzoek
                        lrLAVSMonsters(liAantalLAVSMonsters - 1).labKenmerk = MonstersInProjectInfo(Looper1).LabKenmerk
                        ' Copies each non-empty fibre value and the explanation of the entry into
                        ' a new MonsterWaarden object.
                        lrLAVSMonsterWaarden = New BRABEVIO.LAVSReference.MonsterWaarden
                        If IsNothing(MonstersInProjectInfo(Looper1).Chrysotiel) = False Then
                            If MonstersInProjectInfo(Looper1).Chrysotiel <> "" Then
                                lrLAVSMonsterWaarden.Chrysotiel = MonstersInProjectInfo(Looper1).Chrysotiel
                            End If
                        End If
                        If IsNothing(MonstersInProjectInfo(Looper1).Amosiet) = False Then
                            If MonstersInProjectInfo(Looper1).Amosiet <> "" Then
                                lrLAVSMonsterWaarden.Amosiet = MonstersInProjectInfo(Looper1).Amosiet
                            End If
                        End If
                        If IsNothing(MonstersInProjectInfo(Looper1).Actinoliet) = False Then
                            If MonstersInProjectInfo(Looper1).Actinoliet <> "" Then
                                lrLAVSMonsterWaarden.Actinoliet = MonstersInProjectInfo(Looper1).Actinoliet
                            End If
                        End If
                        If IsNothing(MonstersInProjectInfo(Looper1).Crocidoliet) = False Then
                            If MonstersInProjectInfo(Looper1).Crocidoliet <> "" Then
                                lrLAVSMonsterWaarden.Crocidoliet = MonstersInProjectInfo(Looper1).Crocidoliet
                            End If
                        End If
                        If IsNothing(MonstersInProjectInfo(Looper1).Tremoliet) = False Then
                            If MonstersInProjectInfo(Looper1).Tremoliet <> "" Then
                                lrLAVSMonsterWaarden.Tremoliet = MonstersInProjectInfo(Looper1).Tremoliet
                            End If
                        End If
                        If IsNothing(MonstersInProjectInfo(Looper1).Anthophylliet) = False Then
                            If MonstersInProjectInfo(Looper1).Anthophylliet <> "" Then
                                lrLAVSMonsterWaarden.Anthophylliet = MonstersInProjectInfo(Looper1).Anthophylliet
                            End If
                        End If
                        If IsNothing(MonstersInProjectInfo(Looper1).Toelichting) = False Then
                            If MonstersInProjectInfo(Looper1).Toelichting <> "" Then
                                lrLAVSMonsterWaarden.Toelichting = MonstersInProjectInfo(Looper1).Toelichting
                            End If
                        End If
                        ' With ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje "1", a
                        ' sample whose six fibre fields all read GEEN_ASBEST is flagged
                        ' GeenAsbestOfWaarden. Adhesive samples given GEEN by the single-result
                        ' rule do not meet this test.
                        If BRABEVIO.ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje = "1" Then
                            If IsNothing(MonstersInProjectInfo(Looper1).Chrysotiel) = False Then
                                If MonstersInProjectInfo(Looper1).Chrysotiel <> "" Then
                                    If MonstersInProjectInfo(Looper1).Chrysotiel = "GEEN_ASBEST" Then
                                        If IsNothing(MonstersInProjectInfo(Looper1).Amosiet) = False Then
                                            If MonstersInProjectInfo(Looper1).Amosiet <> "" Then
                                                If MonstersInProjectInfo(Looper1).Amosiet = "GEEN_ASBEST" Then
                                                    If IsNothing(MonstersInProjectInfo(Looper1).Anthophylliet) = False Then
                                                        If MonstersInProjectInfo(Looper1).Anthophylliet <> "" Then
                                                            If MonstersInProjectInfo(Looper1).Anthophylliet = "GEEN_ASBEST" Then
                                                                If IsNothing(MonstersInProjectInfo(Looper1).Crocidoliet) = False Then
                                                                    If MonstersInProjectInfo(Looper1).Crocidoliet <> "" Then
                                                                        If MonstersInProjectInfo(Looper1).Crocidoliet = "GEEN_ASBEST" Then
                                                                            If IsNothing(MonstersInProjectInfo(Looper1).Actinoliet) = False Then
                                                                                If MonstersInProjectInfo(Looper1).Actinoliet <> "" Then
                                                                                    If MonstersInProjectInfo(Looper1).Actinoliet = "GEEN_ASBEST" Then
                                                                                        If IsNothing(MonstersInProjectInfo(Looper1).Tremoliet) = False Then
                                                                                            If MonstersInProjectInfo(Looper1).Tremoliet <> "" Then
                                                                                                If MonstersInProjectInfo(Looper1).Tremoliet = "GEEN_ASBEST" Then
                                                                                                    '21-06-2016:
                                                                                                    'Besluit van TBKIR, de BIS en de SODA werkgroep het volgende:
                                                                                                    '1) Monsters zonder asbest moet door de opdrachtgever ingevult worden
                                                                                                    '2) Monsters die versmoeding van asbest geven moet een inspecteur of TBKIR lid die het eea controleert na vaststelling van de inspecteur in kunnen laden in de applicatie
                                                                                                    'Resultaat = Monster zonder asbest verschijnen niet meer in de verwijderingslijsten van het LAVS
                                                                                                    lrLAVSMonsters(liAantalLAVSMonsters - 1).GeenAsbestOfWaarden = True
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        'Bepalen of er verwijderingslijsten aangemaakt moeten worden: nietBemonsterd: True = ja / False = nee
                        For Looper2 As Integer = 1 To liAantalImageInventarisatieBronnen
                            ' A sample whose BronPlaatsNaam equals a source ID marks that source
                            ' as sampled. Place element IDs always end in _index_timestamp and so
                            ' never equal a Bron_ ID, which means only source-linked samples clear
                            ' the flag.
                            If lrLAVSBronnen(Looper2 - 1).id = lrLAVSMonsters(liAantalLAVSMonsters - 1).BronPlaatsNaam Then
                                lrLAVSBronnen(Looper2 - 1).nietBemonsterd = False
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
        End If

        ' NEN2991 is marked as specified, and as true, only when gs0OnderzoekAdvies is "1". Type B
        ' and completeness are always specified, and completeness is false for
        ' gsInventarisatieVolledig "0" or "3".
        Dim lrAdvies As New BRABEVIO.LAVSReference.Advies
        With lrAdvies
            .NEN2991Specified = False
            If gs0OnderzoekAdvies = "1" Then
                .NEN2991Specified = True
                .NEN2991 = True
            End If
            .inventarisatieTypeBSpecified = True
            If gsBOnderzoekAdvies = "1" Then
                .inventarisatieTypeB = True
            Else
                .inventarisatieTypeB = False
            End If
            .inventarisatieVolledigSpecified = True
            .inventarisatieVolledig = True
            If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "3" Then
                .inventarisatieVolledig = False
            End If
        End With

        ' The base information is validated after all collections are built and before they are
        ' attached. A result other than OK ends the export with Nothing, after gs14Records and the
        ' export flags are restored.
        Dim lrResultvalidatie As BRABEVIO_Export.StructureRetourResultaatValidatie = BRABEVIO.ValidateBaseInformation()
        If lrResultvalidatie.Resultaat <> BRABEVIO_Export.EnumResultaatValidatie.OK Then
            If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
            If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
            End If
            Exit Function

        End If

        BRABEVIO.ZaaknummerOpdracht = lsLAVSZaaknummer
        ' The collections are handed over one element at a time through the Add properties, in the
        ' order place elements, source types, sources, samples, using the 0-based LAVS arrays.
        For looper1 As Integer = 1 To liAantalPlaatselementen
            BRABEVIO.AddPlaatsElement = lrLAVSPlaatselement(looper1 - 1)
        Next
        For looper1 As Integer = 1 To liAantalBrontypen
            BRABEVIO.AddBronType = lrLAVSBrontype(looper1 - 1)
        Next
        For looper1 As Integer = 1 To liAantalImageInventarisatieBronnen
            BRABEVIO.AddBronnen = lrLAVSBronnen(looper1 - 1)
        Next
        For Looper1 As Integer = 1 To liAantalLAVSMonsters
            BRABEVIO.AddBronMonsters = lrLAVSMonsters(Looper1 - 1)
        Next
        ' The advice block is attached last, after the four collections and the case number.
        BRABEVIO.InventarisatieAdvies = lrAdvies

        ' A laboratory identity is needed only when samples are sent. When the analysis project
        ' gave no KvK number, LaboratoriumLogin.ini is read from gsDirConfig, or else from
        ' gsDirConfigCentraal. Its sections Laboratorium1, Laboratorium2 and so on are scanned
        ' until one has no Naam.
        If liAantalLAVSMonsters > 0 Then
            If lsProjectenLAVSNrKVK = "" Then
                Dim IniFileTemp As String = ""
                If IO.File.Exists(gsDirConfig & "LaboratoriumLogin.ini") Then IniFileTemp = gsDirConfig & "LaboratoriumLogin.ini"
                If IniFileTemp = "" And IO.File.Exists(gsDirConfigCentraal & "LaboratoriumLogin.ini") Then IniFileTemp = gsDirConfigCentraal & "LaboratoriumLogin.ini"

                If IniFileTemp <> "" Then
                    Dim iniFileNaw As New iniFile(IniFileTemp)
                    Dim lsTemp As String
                    Dim liLooper1 As Integer = 0
                    Dim liLooper1DefaultLabo As Integer = -1
                    Do
                        liLooper1 += 1
                        lsTemp = iniFileNaw.GetString("Laboratorium" & liLooper1.ToString, "Naam", "")
                        If lsTemp = "" Then Exit Do
                        ' A section whose Naam matches the project's lab name, without case, and
                        ' that has a KvK number ends the scan. Along the way the first section
                        ' flagged DefaultLabo=1 is remembered.
                        If lsTemp.ToLower = lsProjectenLAVSLabNaamIni.ToLower Then
                            lsProjectenLAVSNrKVK = iniFileNaw.GetString("Laboratorium" & liLooper1.ToString, "KVKNummer", "")
                            lsProjectenLAVSVestigingID = iniFileNaw.GetString("Laboratorium" & liLooper1.ToString, "VestigingID", "")
                            If lsProjectenLAVSNrKVK <> "" Then
                                Exit Do
                            End If
                        End If
                        lsTemp = iniFileNaw.GetString("Laboratorium" & liLooper1.ToString, "DefaultLabo", "0")
                        If lsTemp = "1" And liLooper1DefaultLabo = -1 Then
                            liLooper1DefaultLabo = liLooper1
                        End If
                    Loop
                    ' Fallback when no name matched. After the loop liLooper1 is one past the last
                    ' section, so subtracting one gives the number of sections. With one section
                    ' that section is used; with more, the first DefaultLabo section or else
                    ' section 1; with none, nothing. Example: three sections, none matching,
                    ' section 2 flagged: the loop stops at 4, the count is 3, and section 2
                    ' supplies KvK and branch ID.
                    If lsProjectenLAVSNrKVK = "" Then
                        liLooper1 = liLooper1 - 1
                        Dim liPrevious2DefaultLabo As Integer = -1
                        If liLooper1 = 1 Then
                            liPrevious2DefaultLabo = 1
                        ElseIf liLooper1 > 1 And liLooper1DefaultLabo > -1 Then
                            liPrevious2DefaultLabo = liLooper1DefaultLabo
                        ElseIf liLooper1 > 1 And liLooper1DefaultLabo = -1 Then
                            liPrevious2DefaultLabo = 1
                        End If
                        If liPrevious2DefaultLabo > -1 Then
                            Try
                                lsProjectenLAVSNrKVK = iniFileNaw.GetString("Laboratorium" & liPrevious2DefaultLabo.ToString, "KVKNummer", "")
                                lsProjectenLAVSVestigingID = iniFileNaw.GetString("Laboratorium" & liPrevious2DefaultLabo.ToString, "VestigingID", "")
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Else
                ' The KvK number is already known from the analysis project. A section found by
                ' name in the ini replaces KvK and branch ID only when it has a KvK number, and no
                ' default section is used in this case.
                Dim IniFileTemp As String = ""
                If IO.File.Exists(gsDirConfig & "LaboratoriumLogin.ini") Then IniFileTemp = gsDirConfig & "LaboratoriumLogin.ini"
                If IniFileTemp = "" And IO.File.Exists(gsDirConfigCentraal & "LaboratoriumLogin.ini") Then IniFileTemp = gsDirConfigCentraal & "LaboratoriumLogin.ini"
                If IniFileTemp <> "" Then
                    Dim iniFileNaw As New iniFile(IniFileTemp)
                    Dim lsTemp As String
                    Dim liLooper1 As Integer = 0
                    Dim liLooper1DefaultLabo As Integer = -1
                    Do
                        liLooper1 += 1
                        lsTemp = iniFileNaw.GetString("Laboratorium" & liLooper1.ToString, "Naam", "")
                        If lsTemp = "" Then Exit Do
                        If lsTemp.ToLower.ToString = lsProjectenLAVSLabNaamIni.ToLower Then
                            Try
                                lsTemp = iniFileNaw.GetString("Laboratorium" & liLooper1.ToString, "KVKNummer", "")
                                If lsTemp <> "" Then
                                    lsProjectenLAVSNrKVK = lsTemp
                                    lsTemp = iniFileNaw.GetString("Laboratorium" & liLooper1.ToString, "VestigingID", "")
                                    lsProjectenLAVSVestigingID = lsTemp
                                End If
                            Catch ex As Exception
                            End Try
                            Exit Do
                        End If
                    Loop
                End If
            End If

            ' Without a KvK number the user is told, and the export stops before anything is sent.
            ' The Boolean False reaches the caller as the string "False".
            If lsProjectenLAVSNrKVK = "" Then
                MsgBox(TEKST(3146), MsgBoxStyle.Critical, TEKST(3147))
                If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
                If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                    RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
                End If
                Return False
            Else
                ' An empty branch ID is replaced by a fixed default, so the lab identity is always
                ' sent as KvK number and branch ID joined by a pipe.
                If lsProjectenLAVSVestigingID = "" Then lsProjectenLAVSVestigingID = "000000000001"
                If lsProjectenLAVSVestigingID <> "" Then
                    BRABEVIO.LaboratoriumKenmerk = lsProjectenLAVSNrKVK & "|" & lsProjectenLAVSVestigingID
                Else
                    BRABEVIO.LaboratoriumKenmerk = lsProjectenLAVSNrKVK
                End If
            End If
        End If

        ' The complex flag and part are passed along as well, so for a complex the message is sent
        ' for that address only.
        Dim lrResult As BRABEVIO.BRABEVIO_Export.StructureRetourResultaat = BRABEVIO.ExporteerResultatenInventarisatieZaak(lbComplex, ComplexAddressPart)

        ' Logged as an EXPORTRESULTATEN row in the same field layout as the status actions.
        giNr41Records += 1
        ReDim Preserve gs41Records(giNr41Records)
        gs41Records(giNr41Records) = "41|"
        gs41Records(giNr41Records) &= "EXPORTRESULTATEN|"
        If lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OK And lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen Then
            gs41Records(giNr41Records) &= "FALSE|"
        Else
            gs41Records(giNr41Records) &= "OK|"
        End If
        gs41Records(giNr41Records) &= lrResult.Resultaat.ToString & "|"
        gs41Records(giNr41Records) &= lrResult.StatusBericht.ToString & "|"
        gs41Records(giNr41Records) &= lrResult.ReferenceIDBericht.ToString & "|"
        gs41Records(giNr41Records) &= Now() & "|"
        gs41Records(giNr41Records) &= "|"

        ' The description adds the complex part: its name in quotes for Type 2, otherwise postcode
        ' plus trimmed house number, letter and addition.
        If lbComplex Then
            If ComplexAddressPart.Type = 2 Then
                gs41Records(giNr41Records) &= TEKST(3100) & " '" & ComplexAddressPart.complexDeelNaam & "'|"
            Else
                gs41Records(giNr41Records) &= TEKST(3100) & " " & ComplexAddressPart.Postcode & " " & (ComplexAddressPart.huisnummer & ComplexAddressPart.huisletter & ComplexAddressPart.huisToevoeging).Trim & "|"
            End If
        Else
            gs41Records(giNr41Records) &= TEKST(3100) & "|"
        End If
        FillLAVSCommunicatie()


        ' On failure: the progress window is closed, the outcome is logged with the severity from
        ' LogToWebsiteDatabaseGetTextAndSeverity (and the address for a complex), the shared state
        ' is restored and the result number is returned as text.
        If (lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OK And lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen) Then
            'Monster niet geldig (statistisch...)bijvoorbeeld de omschrijving van de ruimte mag niet gebruikt worden
            If IsNothing(lvVoortgang) = False Then
                Try
                    lvVoortgang.Close()
                    lvVoortgang.Dispose()
                    lvVoortgang = Nothing
                Catch ex As Exception
                End Try
            End If
            'log log: unsuccessful
            Dim SeverityNummer As Integer = 3
            Dim SeverityTekst As String = "Export results NOT successful"
            BRABEVIO.LogToWebsiteDatabaseGetTextAndSeverity(lrResult, SeverityNummer, SeverityTekst, "Export results successful,", "Export results NOT successful")
            If lbComplex = True Then
                LogToDBdirectSub(SeverityTekst, "Export results LAVS from Rapportage by LAVSBijwerkenInventarisatieZaak for " & lsLAVSZaaknummer & ", address in complex=" & ComplexAddressPart.Postcode & " " & (ComplexAddressPart.huisnummer & ComplexAddressPart.huisletter & ComplexAddressPart.huisToevoeging).Trim & ", Projectcode=" & gsProjnaam & ", " & Now.ToString & ", " & lrResult.Resultaat.ToString & ", " & lrResult.Bericht, 5, SeverityNummer)
            Else
                LogToDBdirectSub(SeverityTekst, "Export results LAVS from Rapportage by LAVSBijwerkenInventarisatieZaak for " & lsLAVSZaaknummer & ", Projectcode=" & gsProjnaam & ", " & Now.ToString & ", " & lrResult.Resultaat.ToString & ", " & lrResult.Bericht, 5, SeverityNummer)
            End If
            If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
            If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
            End If

            Return CInt(lrResult.Resultaat)
        Else
            ' On success the same restore steps run after logging and closing, and "OK" is
            ' returned.
            If lbComplex Then
                LogToDBdirectSub("Export results LAVS successful", "Export results LAVS from Rapportage by LAVSBijwerkenInventarisatieZaak for " & lsLAVSZaaknummer & ", adres in complex=" & ComplexAddressPart.Postcode & " " & (ComplexAddressPart.huisnummer & ComplexAddressPart.huisletter & ComplexAddressPart.huisToevoeging).Trim & ", Projectcode=" & gsProjnaam & ", " & Now.ToString, 5, 99)
            Else
                LogToDBdirectSub("Export results LAVS successful", "Export results LAVS from Rapportage by LAVSBijwerkenInventarisatieZaak for " & lsLAVSZaaknummer & ", Projectcode=" & gsProjnaam & ", " & Now.ToString, 5, 99)
            End If


            If IsNothing(lvVoortgang) = False Then
                Try
                    lvVoortgang.Close()
                    lvVoortgang.Dispose()
                    lvVoortgang = Nothing
                Catch ex As Exception
                End Try
            End If
            If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
            If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
                RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
            End If
            Return "OK"
        End If
' Reached only through the GoTo from a failed measure match, because both branches above return.
' It restores the shared state and returns "False".
FoutinParameters:
        If lbDubbeleNaamGevonden Then gs14Records = gs14RecordsOrigineel.Clone
        If BRABEVIO.NietAsbesthoudendeBronnenExporteren = "0" And liNumberOpnemenExportNaarLAVS > 0 Then
            RememberSettingsOpnemenExportNaarLAVS("RESET", tempOpnemenLAVSExport, liNumberOpnemenExportNaarLAVS)
        End If
        Return "False"

    End Function

    ''' <summary>
    ''' Uploads attachments for the case. The report document, situation and cadastral sketches and
    ''' source photos are first collected into parallel 1-based arrays, then sent one by one with
    ''' ToevoegenBijlage, and each sent attachment gets a gs41Records row. Missing files are
    ''' gathered in lsTekst and shown in one message. The function returns "False" when setup fails
    ''' and "OK" otherwise, also when uploads fail, since failures are only logged.
    ''' </summary>
    Function LAVSToevoegenBijlage(ByVal lsActieTeDoen As String, ByVal lsLAVSZaaknummer As String,
                                  ByRef lvVoortgang As RALVORIA.General.Voortgang, ByVal lbComplex As Boolean,
                                  ByVal ComplexAddressPart As BRABEVIO_Export.StructureComplexPart, ByRef liExportedReport As Integer,
                                  ByVal NrComplexAddressPart As Integer, ByVal ComplexAddressPartAll() As BRABEVIO_Export.StructureComplexPart) As String
        Dim BRABEVIO As New BRABEVIO_Export
        If BRABEVIO.LAVSSetBerichtAlgemeen1(BRABEVIO, lvVoortgang, TEKST(3094), gsSoftwareNaam, gsDirConfigCentraal, gsDirConfig, gbOntwikkelomgeving, "YOUR_LAVS_APPLICATION_KEY", gsLAVSEndPointProdFromURL, gsLAVSEndPointInrFromURL) = False Then
            Return "False"
        End If
        If gbMakeDataDump = True Then
            BRABEVIO.Datadumpfile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
        End If
        ' Every upload of this call uses the case number set here on the one export object.
        BRABEVIO.ZaaknummerOpdracht = lsLAVSZaaknummer

        ' The nine parallel arrays share the index liArr. Element 0 is unused, and each new
        ' attachment grows all nine together, so they must always be resized as a group.
        Dim lsTekst As String = ""
        Dim liArr As Integer = 0
        Dim lsBestandnaam(liArr) As String
        Dim lsTitel(liArr) As String
        Dim lsOmschrijving(liArr) As String
        Dim lsSoort(liArr) As String
        Dim lsArtefact(liArr) As String
        Dim lsMime(liArr) As String
        Dim lsInhoud(liArr) As String
        Dim lsResultaatOmschrijving(liArr) As String
        Dim lsResultaatType(liArr) As String

        For iLooper = 1 To 4
            Select Case iLooper
                Case 1
                    'Rapportdocument
                    Dim lbExportRapportdocument As Boolean = True
                    ' liExportedReport is ByRef and counts the calls. For a complex, the report
                    ' and both sketch sets are added only on the call that raises it to 1; a
                    ' caller that runs this once per complex part, starting at 0, uploads them
                    ' once. Without a complex they are added on every call.
                    liExportedReport += 1
                    If lbComplex And liExportedReport > 1 Then
                        lbExportRapportdocument = False
                    End If

                    If lbExportRapportdocument = True Then
                        ' Set to 1 rather than incremented, because the report is always the first
                        ' attachment collected.
                        liArr = 1
                        ReDim Preserve lsBestandnaam(liArr)
                        ReDim Preserve lsTitel(liArr)
                        ReDim Preserve lsOmschrijving(liArr)
                        ReDim Preserve lsArtefact(liArr)
                        ReDim Preserve lsSoort(liArr)
                        ReDim Preserve lsMime(liArr)
                        ReDim Preserve lsInhoud(liArr)
                        ReDim Preserve lsResultaatOmschrijving(liArr)
                        ReDim Preserve lsResultaatType(liArr)
                        lsBestandnaam(liArr) = ""
                        lsTitel(liArr) = frmInspectie.txtLAVSRapportdocument.Text
                        lsOmschrijving(liArr) = TEKST(3095)
                        lsSoort(liArr) = ""
                        If gsProjectNEN2991 = "1" Then
                            lsArtefact(liArr) = "NEN2991RAPPORT"
                        Else
                            lsArtefact(liArr) = "INVENTARISATIERAPPORT"
                        End If
                        lsMime(liArr) = "application/pdf"
                        ' The report is taken from the current project folder under the name in
                        ' txtLAVSRapportdocument and sent as PDF. Its artefact is NEN2991RAPPORT
                        ' for NEN2991 projects and INVENTARISATIERAPPORT otherwise.
                        lsInhoud(liArr) = gsDirProjectAktueel & frmInspectie.txtLAVSRapportdocument.Text
                        lsResultaatType(liArr) = "INVENTARISATIERAPPORT"
                        lsResultaatOmschrijving(liArr) = TEKST(3096) & " " & frmInspectie.txtLAVSRapportdocument.Text
                    End If

                Case 2
                    'Situatieschets
                    '----------------
                    If BRABEVIO.ExporteerSituatieschetsEnKadaster = "1" Then
                        Dim lbExportSituatieschets As Boolean = True
                        If lbComplex And liExportedReport > 1 Then
                            lbExportSituatieschets = False
                        End If
                        If lbExportSituatieschets = True Then
                            Dim liLooper22 As Integer = 0
                            Dim lsFileNameFoto(liLooper22) As String
                            Dim lsFotoPlusPath(liLooper22) As String
                            Dim lscontentTypeFoto(liLooper22) As String
                            'Ruimtes
                            If gsSituatieschetsMode = 1 Then
                            Else
                                ' When the sketch mode is not 1, each listed file that exists as
                                ' given, or inside the project folder, is queued. The title is the
                                ' part after the last backslash. The path as given is preferred.
                                ' The MIME type follows the extension and defaults to image/jpg.
                                ' Example: "plan\begane grond.png" gives the title "begane
                                ' grond.png" and image/png.
                                If giSituatieschetsNrPDF > 0 Then
                                    For iLooper6 As Integer = 1 To giSituatieschetsNrPDF
                                        If IO.File.Exists(gsSituatieschetsPDF(iLooper6)) = True Or IO.File.Exists(gsDirProjectAktueel & gsSituatieschetsPDF(iLooper6)) = True Then
                                            liLooper22 += 1
                                            ReDim Preserve lsFileNameFoto(liLooper22)
                                            ReDim Preserve lsFotoPlusPath(liLooper22)
                                            ReDim Preserve lscontentTypeFoto(liLooper22)
                                            lsFileNameFoto(liLooper22) = gsSituatieschetsPDF(iLooper6)
                                            If lsFileNameFoto(liLooper22).LastIndexOf("\") > 0 Then
                                                lsFileNameFoto(liLooper22) = lsFileNameFoto(liLooper22).Substring(lsFileNameFoto(liLooper22).LastIndexOf("\") + 1)
                                            End If
                                            If IO.File.Exists(gsSituatieschetsPDF(iLooper6)) = True Then
                                                lsFotoPlusPath(liLooper22) = gsSituatieschetsPDF(iLooper6)
                                            Else
                                                lsFotoPlusPath(liLooper22) = gsDirProjectAktueel & gsSituatieschetsPDF(iLooper6)
                                            End If

                                            lscontentTypeFoto(liLooper22) = "image/jpg"
                                            If lsFotoPlusPath(liLooper22).ToLower.EndsWith(".pdf".ToLower) = True Then
                                                lscontentTypeFoto(liLooper22) = "application/pdf"
                                            ElseIf lsFotoPlusPath(liLooper22).ToLower.EndsWith(".png".ToLower) = True Then
                                                lscontentTypeFoto(liLooper22) = "image/png"
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            ' Each queued sketch becomes a PLATTEGROND attachment with its file
                            ' name as title.
                            If liLooper22 > 0 Then
                                For iLooper6 As Integer = 1 To liLooper22
                                    liArr = liArr + 1
                                    ReDim Preserve lsBestandnaam(liArr)
                                    ReDim Preserve lsTitel(liArr)
                                    ReDim Preserve lsOmschrijving(liArr)
                                    ReDim Preserve lsArtefact(liArr)
                                    ReDim Preserve lsSoort(liArr)
                                    ReDim Preserve lsMime(liArr)
                                    ReDim Preserve lsInhoud(liArr)
                                    ReDim Preserve lsResultaatOmschrijving(liArr)
                                    ReDim Preserve lsResultaatType(liArr)
                                    lsBestandnaam(liArr) = ""
                                    lsTitel(liArr) = lsFileNameFoto(iLooper6)
                                    lsOmschrijving(liArr) = TEKST(3122)
                                    lsSoort(liArr) = ""
                                    lsArtefact(liArr) = "PLATTEGROND"
                                    lsMime(liArr) = lscontentTypeFoto(iLooper6)
                                    lsInhoud(liArr) = lsFotoPlusPath(iLooper6)
                                    lsResultaatType(liArr) = "PLATTEGROND"
                                    lsResultaatOmschrijving(liArr) = TEKST(3123) & " " & lsFileNameFoto(iLooper6)
                                Next
                            End If
                        End If
                    End If


                Case 3

                    'Kadasterschets
                    '----------------
                    If BRABEVIO.ExporteerSituatieschetsEnKadaster = "1" Then
                        Dim lbExportKadasterSchets As Boolean = True
                        If lbComplex And liExportedReport > 1 Then
                            lbExportKadasterSchets = False
                        End If
                        If lbExportKadasterSchets = True Then
                            Dim liLooper22 As Integer = 0
                            Dim lsFileNameFoto(liLooper22) As String
                            Dim lsFotoPlusPath(liLooper22) As String
                            Dim lscontentTypeFoto(liLooper22) As String

                            ' Works like the situation sketches, but driven by the cadastral map
                            ' mode and file list, and with its own description texts. These files
                            ' are also sent as PLATTEGROND.
                            If gsKadasterkaartMode = 1 Then
                            Else
                                If giKadasterkaartNrPDF > 0 Then
                                    For iLooper7 As Integer = 1 To giKadasterkaartNrPDF
                                        If IO.File.Exists(gsKadasterkaartPDF(iLooper7)) = True Or IO.File.Exists(gsDirProjectAktueel & gsKadasterkaartPDF(iLooper7)) = True Then
                                            liLooper22 += 1
                                            ReDim Preserve lsFileNameFoto(liLooper22)
                                            ReDim Preserve lsFotoPlusPath(liLooper22)
                                            ReDim Preserve lscontentTypeFoto(liLooper22)
                                            lsFileNameFoto(liLooper22) = gsKadasterkaartPDF(iLooper7)
                                            If lsFileNameFoto(liLooper22).LastIndexOf("\") > 0 Then
                                                lsFileNameFoto(liLooper22) = lsFileNameFoto(liLooper22).Substring(lsFileNameFoto(liLooper22).LastIndexOf("\") + 1)
                                            End If
                                            If IO.File.Exists(gsKadasterkaartPDF(iLooper7)) = True Then
                                                lsFotoPlusPath(liLooper22) = gsKadasterkaartPDF(iLooper7)
                                            Else
                                                lsFotoPlusPath(liLooper22) = gsDirProjectAktueel & gsKadasterkaartPDF(iLooper7)
                                            End If

                                            lscontentTypeFoto(liLooper22) = "image/jpg"
                                            If lsFotoPlusPath(liLooper22).ToLower.EndsWith(".pdf".ToLower) = True Then
                                                lscontentTypeFoto(liLooper22) = "application/pdf"
                                            ElseIf lsFotoPlusPath(liLooper22).ToLower.EndsWith(".png".ToLower) = True Then
                                                lscontentTypeFoto(liLooper22) = "image/png"
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            If liLooper22 > 0 Then
                                For iLooper7 As Integer = 1 To liLooper22
                                    liArr = liArr + 1
                                    ReDim Preserve lsBestandnaam(liArr)
                                    ReDim Preserve lsTitel(liArr)
                                    ReDim Preserve lsOmschrijving(liArr)
                                    ReDim Preserve lsArtefact(liArr)
                                    ReDim Preserve lsSoort(liArr)
                                    ReDim Preserve lsMime(liArr)
                                    ReDim Preserve lsInhoud(liArr)
                                    ReDim Preserve lsResultaatOmschrijving(liArr)
                                    ReDim Preserve lsResultaatType(liArr)
                                    lsBestandnaam(liArr) = ""
                                    lsTitel(liArr) = lsFileNameFoto(iLooper7)
                                    lsOmschrijving(liArr) = TEKST(3124)
                                    lsSoort(liArr) = ""
                                    lsArtefact(liArr) = "PLATTEGROND"
                                    lsMime(liArr) = lscontentTypeFoto(iLooper7)
                                    lsInhoud(liArr) = lsFotoPlusPath(iLooper7)
                                    lsResultaatType(liArr) = "PLATTEGROND"
                                    lsResultaatOmschrijving(liArr) = TEKST(3125) & " " & lsFileNameFoto(iLooper7)
                                Next
                            End If
                        End If
                    End If

                Case 4
                    'Foto's
                    '-------
                    If BRABEVIO.ExporteerFotos <> "0" Then
                        '0 = Geen fotos leveren
                        '1 = Export foto's
                        '2 = Export foto's + Pdf NIET ZONDER FOTOS
                        If giNr10Records > 0 Then
                            ' A photo row is a candidate when its field 6 is not "0" and it does
                            ' not start with "10|0|", so it belongs to a source. For a complex,
                            ' its field 10 must also equal the part's UniqueID.
                            For liLooper1 As Integer = 1 To giNr10Records
                                If AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(liLooper1), 6) <> "0" Then
                                    If gs10Records(liLooper1).StartsWith("10|0|") = False Then
                                        Dim lbExportFoto As Boolean = True
                                        If lbComplex Then
                                            lbExportFoto = False
                                            If gsRALVORIAGeneral.GetField(gs10Records(liLooper1), 10) = ComplexAddressPart.UniqueID Then
                                                lbExportFoto = True
                                            End If
                                        End If
                                        ' A photo of a source with export flag "0" is not sent
                                        ' in this call.
                                        Dim lbExporFoto2 As Boolean = True
                                        If Algemeen.giNrRecord1 > 0 Then
                                            For Looper1 As Integer = 1 To Algemeen.giNrRecord1
                                                If Algemeen.giNrRecord2(Looper1) > 0 Then
                                                    For Looper2 As Integer = 1 To Algemeen.giNrRecord2(Looper1)
                                                        ' The prefix "10|" plus the object index plus "|"
                                                        ' ends in a pipe, so index 1 does not match a row
                                                        ' for index 12.
                                                        If Algemeen.gsObjectOpnemenLAVSExport(Looper1, Looper2) = "0" AndAlso gs10Records(liLooper1).StartsWith("10|" & Algemeen.gsObjectIndex(Looper1, Looper2) & "|") Then
                                                            lbExporFoto2 = False
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                                If lbExporFoto2 = False Then Exit For
                                            Next
                                        End If
                                        If lbExportFoto = True And lbExporFoto2 = True Then
                                            'Foto Bron
                                            Dim lsFileName As String = AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(liLooper1), 3)
                                            Dim lsFotoPlusPath As String = gsDirProjectAktueel & lsFileName
                                            If IO.File.Exists(lsFotoPlusPath) Then
                                                If gs10Records(liLooper1).StartsWith("10|0|") Then
                                                    'Geen bronfoto
                                                Else
                                                    'Find Bronindex
                                                    Dim lsBronNaam As String = ""
                                                    ' The photo is labelled with the LAVS name of its
                                                    ' source. When no exported source has a name stored,
                                                    ' the photo is neither queued nor reported as
                                                    ' missing.
                                                    If Algemeen.giNrRecord1 > 0 Then
                                                        For Looper1 As Integer = 1 To Algemeen.giNrRecord1
                                                            If Algemeen.giNrRecord2(Looper1) > 0 Then
                                                                For Looper2 As Integer = 1 To Algemeen.giNrRecord2(Looper1)
                                                                    If Algemeen.gsObjectOpnemenLAVSExport(Looper1, Looper2) <> "0" Then
                                                                        If gs10Records(liLooper1).StartsWith("10|" & Algemeen.gsObjectIndex(Looper1, Looper2) & "|") Then
                                                                            lsBronNaam = Algemeen.gsObjectLAVSNaamWaarde(Looper1, Looper2)
                                                                            Exit For
                                                                        End If
                                                                    End If
                                                                Next
                                                            End If
                                                            If lsBronNaam <> "" Then Exit For
                                                        Next
                                                    End If
                                                    If lsBronNaam <> "" Then
                                                        'Reserve plekken voor alle foto's die in 'foto bron' staan
                                                        liArr = liArr + 1
                                                        ReDim Preserve lsBestandnaam(liArr)
                                                        ReDim Preserve lsTitel(liArr)
                                                        ReDim Preserve lsOmschrijving(liArr)
                                                        ReDim Preserve lsArtefact(liArr)
                                                        ReDim Preserve lsSoort(liArr)
                                                        ReDim Preserve lsMime(liArr)
                                                        ReDim Preserve lsInhoud(liArr)
                                                        ReDim Preserve lsResultaatOmschrijving(liArr)
                                                        ReDim Preserve lsResultaatType(liArr)
                                                        ' The title is the file name, while the description
                                                        ' and the lsBestandnaam slot carry the source name,
                                                        ' and the artefact is FOTO_BRON. The .jpg test is
                                                        ' case-sensitive, but any extension not matched
                                                        ' falls back to image/jpg.
                                                        lsTitel(liArr) = lsFileName
                                                        lsSoort(liArr) = ""
                                                        lsInhoud(liArr) = lsFotoPlusPath
                                                        lsMime(liArr) = "image/jpg"
                                                        If lsFotoPlusPath.EndsWith(".jpg") Then
                                                            lsMime(liArr) = "image/jpg"
                                                        ElseIf lsFotoPlusPath.ToLower.EndsWith(".png") Then
                                                            lsMime(liArr) = "image/png"
                                                        End If

                                                        lsBestandnaam(liArr) = ""
                                                        lsOmschrijving(liArr) = TEKST(3120) & " " & lsBronNaam
                                                        lsBestandnaam(liArr) = lsBronNaam
                                                        lsArtefact(liArr) = "FOTO_BRON"
                                                        lsResultaatType(liArr) = "FOTOBRON"
                                                        lsResultaatOmschrijving(liArr) = TEKST(3121) & " " & lsFileName
                                                    End If
                                                End If
                                            Else
                                                lsTekst &= TEKST(3115) & " " & lsFileName & ControlChars.NewLine
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If

            End Select
        Next

        ' Upload loop: each queued file is checked again for existence, and the progress header
        ' shows its position and the total. ToevoegenBijlage also receives lsTekst and all complex
        ' parts along with the attachment data.
        If liArr > 0 Then
            For Looper1 As Integer = 1 To liArr
                Dim lbExporteerBijlage As Boolean = True
                If IO.File.Exists(lsInhoud(Looper1)) = False Then
                    lbExporteerBijlage = False
                End If
                If IsNothing(lvVoortgang) = False Then
                    lvVoortgang.lblVoortganghead.Text = TEKST(3094) & " (" & Looper1.ToString & " " & (TEKST(2412)) & " " & liArr.ToString & ")"
                End If
                If lbExporteerBijlage = True Then
                    Dim lrResult = BRABEVIO.ToevoegenBijlage(lsBestandnaam(Looper1), lsTitel(Looper1), lsOmschrijving(Looper1), lsSoort(Looper1), lsArtefact(Looper1), lsMime(Looper1), lsInhoud(Looper1), lsTekst, lbComplex, ComplexAddressPart, NrComplexAddressPart, ComplexAddressPartAll)
                    ' A failed upload is written to the database log here. A successful upload
                    ' only gets its gs41Records row.
                    If lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OK And lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen Then
                        Dim SeverityNummer As Integer = 3
                        Dim SeverityTekst As String = "Export attachment NOT successful"
                        BRABEVIO.LogToWebsiteDatabaseGetTextAndSeverity(lrResult, SeverityNummer, SeverityTekst, "Export attachment successful,", "Export attachment NOT successful")
                        LogToDBdirectSub(SeverityTekst, "Export attachment '" & lsTitel(Looper1) & "' by LAVSToevoegenBijlage in TaldaTo Rapportage for " & lsLAVSZaaknummer & ", Projectcode=" & gsProjnaam & ", " & Now.ToString & ", " & lrResult.Resultaat.ToString & ", " & lrResult.Bericht, 5, SeverityNummer)
                    End If
                    'Log to screen and to database
                    '--------------------------
                    giNr41Records += 1
                    ' The row layout matches the other functions, with the attachment's result
                    ' type in field 2 and its description in field 9.
                    ReDim Preserve gs41Records(giNr41Records)
                    gs41Records(giNr41Records) = "41|"
                    gs41Records(giNr41Records) &= lsResultaatType(Looper1) & "|"
                    If lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OK And lrResult.Resultaat <> BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen Then
                        gs41Records(giNr41Records) &= "FALSE|"
                    Else
                        gs41Records(giNr41Records) &= "OK|"
                    End If
                    gs41Records(giNr41Records) &= lrResult.Resultaat.ToString & "|"
                    gs41Records(giNr41Records) &= lrResult.StatusBericht.ToString & "|"
                    gs41Records(giNr41Records) &= lrResult.ReferenceIDBericht.ToString & "|"
                    gs41Records(giNr41Records) &= Now() & "|"
                    gs41Records(giNr41Records) &= "|"

                    gs41Records(giNr41Records) &= lsResultaatOmschrijving(Looper1) & "|"

                Else
                    lsTekst &= TEKST(3115) & " " & lsTitel(Looper1) & ControlChars.NewLine
                End If
            Next
        End If
        ' Missing files from both the photo scan and the upload loop are reported together, after
        ' all uploads.
        If lsTekst <> "" Then
            MsgBox(TEKST(3116) & ControlChars.NewLine & ControlChars.NewLine & lsTekst, MsgBoxStyle.Information, gsSoftwareNaam)
        End If
        FillLAVSCommunicatie()

        If IsNothing(lvVoortgang) = False Then
            Try
                lvVoortgang.Close()
                lvVoortgang.Dispose()
                lvVoortgang = Nothing
            Catch ex As Exception
            End Try
        End If
        Return "OK"

    End Function

    ''' <summary>
    ''' Rebuilds the communication list from gs41Records, newest row first. With lsModus "START" the
    ''' four columns are recreated; otherwise only the items are replaced.
    ''' lstLAVSCommunicatieSchaduw receives each raw record in the same order, so row n of the
    ''' visible list and item n of the shadow list refer to the same record.
    ''' </summary>
    Sub FillLAVSCommunicatie(Optional ByVal lsModus As String = "")

        Dim lsTemp As String

        ' lsArray is resized to indices 0 to 4, five elements, although only four columns are
        ' filled; the fifth stays empty.
        Dim lsArray(2) As String
        Dim lmArr As Integer = 4
        ReDim lsArray(lmArr)
        Dim Item1 As ListViewItem

        With frmInspectie.lstLAVSCommunicatie
            .ShowItemToolTips = True

            .View = View.Details
            'Format the ListView
            If lsModus = "START" Then
                .Columns.Clear()
                ' The column widths are fixed pixel values of 170, 300, 80 and 275.
                Dim PixLen As Integer = 170
                .Columns.Add(TEKST(3073), PixLen)
                PixLen = 300
                .Columns.Add(TEKST(3074), PixLen)
                PixLen = 80
                .Columns.Add(TEKST(3075), PixLen)
                PixLen = 275
                .Columns.Add(TEKST(3078), PixLen)
            End If

            .Items.Clear()
            .Visible = True
        End With

        frmInspectie.lstLAVSCommunicatieSchaduw.Items.Clear()
        If giNr41Records > 0 Then
            ' The fields follow the record layout written by the export functions: field 7 is the
            ' time, field 9 the description, field 3 OK or FALSE (shown as Fout), and field 4, the
            ' result name, is used only for rows that are not OK. Example:
            ' "41|X|FALSE|Code|S|R|T||Desc|" gives T, Desc, Fout and the readable text for Code.
            For iLooper = giNr41Records To 1 Step -1

                For beurt = 0 To lmArr
                    lsArray(beurt) = ""
                Next
                Dim ArrField As Integer = -1
                ArrField += 1
                lsTemp = AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(iLooper), 7)
                lsArray(ArrField) = lsTemp
                ArrField += 1
                lsTemp = AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(iLooper), 9)
                lsArray(ArrField) = lsTemp
                ArrField += 1
                lsTemp = AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(iLooper), 3)
                Select Case lsTemp.ToLower
                    Case "FALSE".ToLower
                        lsTemp = "Fout"
                End Select
                lsArray(ArrField) = lsTemp

                ArrField += 1
                If AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(iLooper), 3) = "OK" Then
                    lsTemp = ""
                Else
                    lsTemp = AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(iLooper), 4)
                End If
                ' A new export object is made for each row, with gsDirConfigCentraal set, only to
                ' turn the result name into text with SetLAVSMessageToText. For OK rows an empty
                ' value is passed.
                Dim BRABEVIO As New BRABEVIO_Export
                BRABEVIO.DirConfigCentraal = gsDirConfigCentraal
                lsTemp = BRABEVIO.SetLAVSMessageToText(lsTemp)
                lsArray(ArrField) = lsTemp


                Item1 = New ListViewItem(lsArray)
                frmInspectie.lstLAVSCommunicatie.Items.Add(Item1)

                frmInspectie.lstLAVSCommunicatieSchaduw.Items.Add(gs41Records(iLooper))
            Next
        End If


    End Sub

    ''' <summary>
    ''' Fills the LAVS tab from the project's LAVS globals. When gsLAVSExportFlag is not "1", the
    ''' LAVS tab page is removed and the menu is hidden. All LAVS menus start disabled;
    ''' FillLAVSStatus enables them for a valid case number, and the communication list is then
    ''' rebuilt with its columns.
    ''' </summary>
    Sub FillProjectGegevensLAVS()

        frmInspectie.mnLAVSMain.Visible = False
        If gsLAVSExportFlag = "1" Then
            frmInspectie.mnLAVSMain.Visible = True
        Else
            frmInspectie.tabInlezenInventarisatieGegevens.TabPages.Remove(frmInspectie.tabpageLAVSKoppeling)
            frmInspectie.mnLAVSMain.Visible = False
        End If

        frmInspectie.mnLAVSMain.Enabled = False
        frmInspectie.mnLAVSAccepteren.Enabled = False
        frmInspectie.mnLAVSExport.Enabled = False
        frmInspectie.mnLAVSSluiten.Enabled = False

        ' The case number and the project code are shown upper-cased and trimmed.
        frmInspectie.txtLAVSZaaknummerProject.Text = gsLAVSZaaknummer.ToUpper.Trim

        frmInspectie.txtLAVSZaaknummerProject.Enabled = True
        frmInspectie.txtLAVSProjectnummer.Text = gsLAVSProjectcode.ToUpper.Trim

        frmInspectie.txtLAVSProjectnummer.Enabled = True
        frmInspectie.txtLAVSActiveringscode.Text = gsLAVSActiveringscode.Trim

        frmInspectie.txtLAVSProjectnummer.Enabled = True
        ' The in-complex option is checked and enabled only for a project that is not itself a
        ' complex and has gsLAVSOpnemenInComplex "1". Otherwise it is left unchecked and its
        ' enabled state is not changed.
        frmInspectie.chkLAVSOpnemenInComplex.Checked = False
        If gbComplex = False Then
            If gsLAVSOpnemenInComplex = "1" Then
                frmInspectie.chkLAVSOpnemenInComplex.Checked = True
                frmInspectie.chkLAVSOpnemenInComplex.Enabled = True
            End If
        End If
        frmInspectie.txtLAVSRapportdocument.Text = gsLAVSEindrapport

        ' Order matters: the case number text is set above before FillLAVSStatus reads it to
        ' decide whether the menus are enabled.
        FillLAVSStatus()
        FillLAVSCommunicatie("START")

    End Sub

    ''' <summary>
    ''' Shows the export status and enables the LAVS menus. The menus are enabled only when the case
    ''' number box holds exactly 22 characters and starts with INVENTARISATIE-, in any case. Status
    ''' codes 1 to 5 select a status text, and for 2 to 5 the date of acceptance, notification,
    ''' export or delivery is appended.
    ''' </summary>
    Sub FillLAVSStatus()
        Dim lsLAVSStatusWaarde As String = ""
        Dim lsLAVSDatimAction As String = ""
        lsLAVSStatusWaarde = TEKST(3067)
        frmInspectie.mnLAVSMain.Enabled = False
        frmInspectie.mnLAVSAccepteren.Enabled = False
        frmInspectie.mnLAVSExport.Enabled = False
        frmInspectie.mnLAVSSluiten.Enabled = False
        If frmInspectie.txtLAVSZaaknummerProject.Text <> "" Then
            If frmInspectie.txtLAVSZaaknummerProject.Text.Length = 22 Then
                If frmInspectie.txtLAVSZaaknummerProject.Text.ToUpper.StartsWith("INVENTARISATIE-") Then
                    frmInspectie.mnLAVSMain.Enabled = True
                    frmInspectie.mnLAVSAccepteren.Enabled = True
                    frmInspectie.mnLAVSExport.Enabled = True
                    frmInspectie.mnLAVSSluiten.Enabled = True
                End If
            End If
        End If

        ' A status value other than 1 to 5 keeps the default text and shows no date.
        Select Case gsLAVSStatusExport
            Case "1"
                lsLAVSStatusWaarde = TEKST(3068)

            Case "2"
                lsLAVSStatusWaarde = TEKST(3069)
                lsLAVSDatimAction = gsLAVSDatumAcceptatie

            Case "3"
                lsLAVSStatusWaarde = TEKST(3070)
                lsLAVSDatimAction = gsLAVSDatumMelding

            Case "4"
                lsLAVSStatusWaarde = TEKST(3071)
                lsLAVSDatimAction = gsLAVSDatumExport

            Case "5"
                lsLAVSStatusWaarde = TEKST(3072)
                lsLAVSDatimAction = gsLAVSDatumoplevering

        End Select

        If lsLAVSDatimAction <> "" Then
            ' The stored date is read by position: characters 0-3, 4-5, 6-7, 8-9 and 10-11 are
            ' rearranged as 6-7, 4-5, 0-3 and then 8-9:10-11, so ABCDEFGHIJKL becomes GH-EF-ABCD
            ' IJ:KL. The value needs at least 12 characters. If CDate cannot parse the result, the
            ' rearranged text is shown instead of the gsDateFormat version.
            Dim lsDatim As String = lsLAVSDatimAction.Substring(6, 2) & "-" & lsLAVSDatimAction.Substring(4, 2) & "-" & lsLAVSDatimAction.Substring(0, 4) & " " & lsLAVSDatimAction.Substring(8, 2) & ":" & lsLAVSDatimAction.Substring(10, 2)
            Try
                lsDatim = Format(CDate(lsDatim), gsDateFormat)
            Catch ex As Exception
            End Try

            lsLAVSStatusWaarde &= " (" & lsDatim & ")"
        End If
        frmInspectie.lblLAVSStatusWaarde.Text = lsLAVSStatusWaarde
    End Sub

    ''' <summary>
    ''' Tells whether source liBron of room liRuimte is part of the export. Outside a complex every
    ''' source is. For a complex, a source counts only when gs5Records has a row starting with "5|",
    ''' the part's UniqueID and the source's object index, each followed by a pipe. That closing
    ''' pipe stops index 1 from matching a row for index 12.
    ''' </summary>
    Function BronHoortBijAdres(ByVal lbComplex As Boolean, ByVal ComplexAddressPart As BRABEVIO_Export.StructureComplexPart, ByVal liRuimte As Integer, ByVal liBron As Integer) As Boolean
        Dim lbLAVSOpnemen As Boolean = True
        If lbComplex = True Then
            lbLAVSOpnemen = False
            For looper1999 As Integer = 1 To giNr5Records
                If gs5Records(looper1999).StartsWith("5|" & ComplexAddressPart.UniqueID & "|" & Algemeen.gsObjectIndex(liRuimte, liBron) & "|") Then
                    'PlaatsElement ==> index (nooit enkel op naam en niet op plaatsnaam+adres, want ruimtes kunnen dubbele namen bevatten)
                    lbLAVSOpnemen = True
                    Exit For
                End If
            Next
        Else
            lbLAVSOpnemen = True
        End If
        Return lbLAVSOpnemen
    End Function

    ''' <summary>
    ''' SET appends the export flag of every source, with its room and source index, to the 1-based
    ''' TempOpnemenLAVSExport, and then sets the flag to "0" for each source whose
    ''' gsObjectBevestigingVermoedenAsbest is "2". RESET writes the saved flags back. SET adds to
    ''' the count it is given, so that count should start at 0, and a SET is meant to be followed by
    ''' a RESET.
    ''' </summary>
    Sub RememberSettingsOpnemenExportNaarLAVS(ByVal Modus As String, ByRef TempOpnemenLAVSExport() As RememberSetting, ByRef NrTempOpnemenLAVSExport As Integer)
        If Modus = "RESET" Then
            If NrTempOpnemenLAVSExport > 0 Then
                For iLooper123 As Integer = 1 To NrTempOpnemenLAVSExport
                    gsObjectOpnemenLAVSExport(TempOpnemenLAVSExport(iLooper123).Looper1, TempOpnemenLAVSExport(iLooper123).Looper2) = TempOpnemenLAVSExport(iLooper123).Value1
                Next
            End If
        Else
            If giNrRecord1 > 0 Then
                For iLooper123 As Integer = 1 To giNrRecord1
                    If giNrRecord2(iLooper123) > 0 Then
                        For iLooper456 As Integer = 1 To giNrRecord2(iLooper123)
                            NrTempOpnemenLAVSExport += 1
                            ReDim Preserve TempOpnemenLAVSExport(NrTempOpnemenLAVSExport)
                            TempOpnemenLAVSExport(NrTempOpnemenLAVSExport).Looper1 = iLooper123
                            TempOpnemenLAVSExport(NrTempOpnemenLAVSExport).Looper2 = iLooper456
                            TempOpnemenLAVSExport(NrTempOpnemenLAVSExport).Value1 = gsObjectOpnemenLAVSExport(iLooper123, iLooper456)
                        Next
                    End If
                Next
                For iLooper123 As Integer = 1 To giNrRecord1
                    If giNrRecord2(iLooper123) > 0 Then
                        For iLooper456 As Integer = 1 To giNrRecord2(iLooper123)
                            If gsObjectBevestigingVermoedenAsbest(iLooper123, iLooper456) = "2" Then
                                gsObjectOpnemenLAVSExport(iLooper123, iLooper456) = "0"
                            End If
                        Next
                    End If
                Next
            End If
        End If
    End Sub

End Module
