' Restores and clears a saved copy of the current object's fields, counts the samples whose
' analysis returns an advice text, and turns risk-class strings into message text or into their
' highest class. All of this works on module-wide variables of WORD1 instead of passing data
' around. The counting routine walks each record pair given by giNrRecord1 and giNrRecord2. For
' each record it gets the sample names and drawing values through GetMonsterNamen14Record, filters
' them with a position mask, and lets ShowAnalyseresultaten1 decide per sample whether to count
' it. Both risk-class functions read the same input forms (pipe-separated class@roman pairs,
' #-separated values, or a single value) and both treat class 4 as "2A". Objectdata2TempArrayReset
' relies on the lsXxxOld variables having been filled before it runs, since it copies them back
' and then empties them.
Imports RALVORIA.Asbestos
Imports RALVORIA.General
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Partial Module WORD1


#Region "Obsolete"


    ''' <summary>
    ''' Copies each saved Old variable back into its matching global object field, then clears the
    ''' saved copies. The restore must come before the clear; in the other order every global would
    ''' receive Nothing. A second call without a fresh save in between sets the string globals to
    ''' Nothing and giNrRecord1 to 0.
    ''' </summary>
    Public Sub Objectdata2TempArrayReset()

        'zet de objectgegevens terug vanuit de temp. array
        giNrRecord1 = liNrRecord1Old
        giNrRecord2 = liNrRecord2Old
        gsObjectBronnummer = lsObjectBronnummerOld
        gsObjectIndex = lsObjectIndexOld
        ' These two source variables carry no Old suffix, but they are cleared below with the
        ' rest, so they follow the same restore-then-clear cycle.
        gsObjectBevestigingVermoedenAsbest = lsObjectBevestigingVermoedenAsbest
        gsObjectTechnischeInstallatie = lsObjectTechnischeInstallatie
        gsObjectHoeveelheidMethode = lsObjectHoeveelheidMethodeOld
        gsObjectNaam = lsObjectNaamOld
        gsObjectOmschrijving = lsObjectOmschrijvingOld
        gsObjectBevestiging = lsObjectBevestigingOld
        gsObjectBereikbaarheid = lsObjectBereikbaarheidOld
        gsObjectOppAsbest = lsObjectOppAsbestOld
        gsObjectOpmerkingConclusie = lsObjectOpmerkingConclusieOld
        gsObjectVerwijderingsmethode = lsObjectVerwijderingsmethodeOld
        gsRisicoklasse = lsRisicoklasseOld
        gsRisicoklasseVoettekst = lsRisicoklasseVoettekstOld
        gsObjectRisicoKlasseToel = lsObjectRisicoKlasseToelOld
        gsObjectRisicoKlasseBinnenBuitensanering = lsObjectRisicoKlasseBinnenBuitensaneringOld
        gsObjectDestructiefWerken = lsObjectDestructiefWerkenOld
        gsObjectDestructiefWerkenToelichting = lsObjectDestructiefWerkenToelichtingOld
        gsObjectOppConditie = lsObjectOppConditieOld
        gsObjectVervolgAanpak = lsObjectVervolgAanpakOld
        gsObjectSaneringsUrgentie = lsObjectSaneringsUrgentieOld
        gsObjectSaneringsUrgentieTekst = lsObjectSaneringsUrgentieTekstOld
        gsObjectFunctieBron = lsObjectFunctieBronOld
        gsObjectBouwjaar = lsObjectBouwjaarOld
        gsObjectOppStructuur = lsObjectOppStructuurOld
        gsObjectRedenNietBemonsterd = lsObjectRedenNietBemonsterdOld
        gsObjectPotentieelRisico = lsObjectPotentieelRisicoOld
        gsObjectPotentieelRisicoAanbevelingen = lsObjectPotentieelRisicoAanbevelingenOld
        gsObjectVerdieping = lsObjectVerdiepingOld
        gsObjectBarcode = lsObjectBarcodeOld
        gsBronECAllRemoved = lsBronECAllRemovedOld
        gsBronECRemovedAangelegenDelen = lsBronECRemovedAangelegenDelenOld
        gsBronECRemovedOndergelegenDelen = lsBronECRemovedOndergelegenDelenOld
        gsBronECAsbestLeftBehind = lsBronECAsbestLeftBehindOld
        gsBronECRemediationOK = lsBronECRemediationOKOld
        gsBronECRemediationExplanation = lsBronECRemediationExplanationOld
        gsObjectCodeOverzicht = lsObjectCodeOverzichtOld
        gsObjectInspecteerbaarheid = lsObjectInspecteerbaarheidOld
        gsObjectTypeAsbest = lsObjectTypeAsbestOld
        gsObjectHecht = lsObjectHechtOld
        gsObjectTypeSanering = lsObjectTypeSaneringOld
        gsObjectSoortAsbest = lsObjectSoortAsbestOld
        gsObjectNaamInspecteur = lsObjectNaamInspecteurOld
        gsObjectDatumInspectie = lsObjectDatumInspectieOld
        gsObjectHoofdgroep = lsObjectHoofdgroepOld
        gsObjectAspect = lsObjectAspectOld
        gsObjectVoorstelAfTeBakenenGebied = lsObjectVoorstelAfTeBakenenGebiedOld
        gsObjectStatusInComplex = lsObjectStatusInComplexOld
        gsObjectWaardeGebruiktVoorBRLRisicobeoordeling = lssObjectWaardeGebruiktVoorBRLRisicobeoordelingOld

        'reset de te kopieren objectgegevens naar een temp. array
        liNrRecord1Old = 0
        ' The first record count is cleared to 0 just above and this one to Nothing. A restore
        ' after this clear therefore leaves giNrRecord1 at 0, which makes
        ' BepaalAantalMonstersMetOverschrijding return -2 before it ever reads giNrRecord2.
        liNrRecord2Old = Nothing
        lsObjectBronnummerOld = Nothing
        lsObjectIndexOld = Nothing
        lsObjectBevestigingVermoedenAsbest = Nothing
        lsObjectTechnischeInstallatie = Nothing
        lsObjectHoeveelheidMethodeOld = Nothing
        lsObjectNaamOld = Nothing
        lsObjectOmschrijvingOld = Nothing
        lsObjectBevestigingOld = Nothing
        lsObjectBereikbaarheidOld = Nothing
        lsObjectOppAsbestOld = Nothing
        lsObjectOpmerkingConclusieOld = Nothing
        lsObjectVerwijderingsmethodeOld = Nothing
        lsRisicoklasseOld = Nothing
        lsRisicoklasseVoettekstOld = Nothing
        lsObjectRisicoKlasseToelOld = Nothing
        lsObjectRisicoKlasseBinnenBuitensaneringOld = Nothing
        lsObjectDestructiefWerkenOld = Nothing
        lsObjectDestructiefWerkenToelichtingOld = Nothing
        lsObjectOppConditieOld = Nothing
        lsObjectVervolgAanpakOld = Nothing
        lsObjectSaneringsUrgentieOld = Nothing
        lsObjectSaneringsUrgentieTekstOld = Nothing
        lsObjectFunctieBronOld = Nothing
        lsObjectBouwjaarOld = Nothing
        lsObjectOppStructuurOld = Nothing
        lsObjectRedenNietBemonsterdOld = Nothing
        lsObjectPotentieelRisicoOld = Nothing
        lsObjectPotentieelRisicoAanbevelingenOld = Nothing
        lsObjectVerdiepingOld = Nothing
        lsObjectBarcodeOld = Nothing
        lsBronECAllRemovedOld = Nothing
        lsBronECRemovedAangelegenDelenOld = Nothing
        lsBronECRemovedOndergelegenDelenOld = Nothing
        lsBronECAsbestLeftBehindOld = Nothing
        lsBronECRemediationOKOld = Nothing
        lsBronECRemediationExplanationOld = Nothing
        lsObjectTypeAsbestOld = Nothing
        lsObjectHechtOld = Nothing
        lsObjectTypeSaneringOld = Nothing
        lsObjectSoortAsbestOld = Nothing
        lsObjectNaamInspecteurOld = Nothing
        lsObjectDatumInspectieOld = Nothing
        lsObjectCodeOverzichtOld = Nothing
        lsObjectInspecteerbaarheidOld = Nothing
        lsObjectHoofdgroepOld = Nothing
        lsObjectAspectOld = Nothing
        lsObjectVoorstelAfTeBakenenGebiedOld = Nothing
        lsObjectStatusInComplexOld = Nothing
        lssObjectWaardeGebruiktVoorBRLRisicobeoordelingOld = Nothing

    End Sub
#End Region

    ''' <summary>
    ''' Counts, over all records, the sample positions for which ShowAnalyseresultaten1 hands back a
    ''' nonempty advice text, and returns the count through NrMonstersVerhoogdeWaarde.
    ''' lsOpTeNemenMonsters is a mask: when character n (n from 1 to 5) is "1", samples whose
    ''' drawing value is n are admitted. An empty mask admits every sample. Negative results are
    ''' codes for missing data, not counts.
    ''' </summary>
    Public Sub BepaalAantalMonstersMetOverschrijding(lsOpTeNemenMonsters As String, ByRef NrMonstersVerhoogdeWaarde As Integer, AddNietBevestigd As String)

        'bepaal het aantal monsters waarbij een verhoogde waarde wordt aangetroffen

        Dim lsDelimiter As String = Chr(124)
        Dim liCntr1, liCntr2, liCntrAnlyseregels As Integer
        Dim lbOpnemen As Boolean
        Dim lsMonsterOntlener As String = ""
        Dim lsOpnemen As String = ""
        Dim lbSkipUpdate As Boolean
        Dim lbShowFlag As Boolean
        Dim liSkipFlagNr As Integer = 0
        Dim liVVVFlagNr, lisegment, liStartsegment, liEindsegment, liCntr3, liCntr4 As Integer
        Dim lsAdviesVVV, lsAdviesVVVTemp, lsVVVFlag As String
        Dim lsAdviesVVVAfkApprox As String
        Dim lsVVVAfkapprox As String
        Dim lsOntleenmonsterTekening As String
        Dim lsVVVAfkapproxOverschr As String = ""

        'init
        NrMonstersVerhoogdeWaarde = 0

        ' -2 means there are no records at all. This is tested before the analysis results, so an
        ' empty object reports -2 even when no results are loaded either.
        If giNrRecord1 = 0 Then
            NrMonstersVerhoogdeWaarde = -2

            Return

        End If

        ' -1 means records exist but no analysis results are loaded, which lets callers tell this
        ' case apart from a genuine count of 0.
        If giNrAnalyseResultaten = 0 Then
            NrMonstersVerhoogdeWaarde = -1
            Return

        End If


        For liCntr1 = 1 To giNrRecord1

            liCntrAnlyseregels = 0

            For liCntr2 = 1 To giNrRecord2(liCntr1)

                ' lbOpnemen starts True for each record; only the mask filter below can switch it
                ' off.
                lbOpnemen = True

                If lbOpnemen = True Then

                    ' The result is the record's own or borrowed sample names, and
                    ' lsOntleenmonsterTekening is passed in and read afterwards by both filters,
                    ' so its content after this call drives the selection. A blank name list skips
                    ' the record entirely.
                    lsMonsterOntlener = GetMonsterNamen14Record(liCntr1, liCntr2, lsOntleenmonsterTekening, True, "")

                    If Not Trim(lsMonsterOntlener) = "" Then
                        'Monster wordt opgenomen (is eigen monster of ontleend aan dit object)
                        lsOpnemen = GetMonsterNamen14Record(liCntr1, liCntr2, lsOntleenmonsterTekening, True, "")


                        '----------------------------------------------------------------------------------------------------------------------------
                        'de tekeningfiltering
                        '----------------------------------------------------------------------------------------------------------------------------
                        'onderstaand wordt opgenomen indien een monsternummer WEL uit het drempel jo/nee(2)-veld meet indien niet getekend mag worden
                        If Not lsOpTeNemenMonsters = "" Then
                            ' With a mask present, the record starts excluded and is admitted when
                            ' any switched-on position finds its value in the drawing list.
                            ' Wrapping both sides in pipes forces whole-field matches. For
                            ' example, mask "10100" with drawing list "2|3" searches "|2|3|" for
                            ' "|1|" (no match) and then for "|3|" (match), so the record is
                            ' admitted; a value of "13" would not match "|1|".
                            lbOpnemen = False

                            If Mid(lsOpTeNemenMonsters, 1, 1) = "1" Then 'dan dus wel opnemen hoofdmonster. 
                                If InStr(Chr(124) & lsOntleenmonsterTekening & Chr(124), Chr(124) & "1" & Chr(124)) > 0 Then lbOpnemen = True
                            End If

                            If Mid(lsOpTeNemenMonsters, 2, 1) = "1" Then 'dan dus wel opnemen 1e herhaling
                                If InStr(Chr(124) & lsOntleenmonsterTekening & Chr(124), Chr(124) & "2" & Chr(124)) > 0 Then lbOpnemen = True
                            End If

                            If Mid(lsOpTeNemenMonsters, 3, 1) = "1" Then 'dan dus wel opnemen 2e herhaling
                                If InStr(Chr(124) & lsOntleenmonsterTekening & Chr(124), Chr(124) & "3" & Chr(124)) > 0 Then lbOpnemen = True
                            End If

                            If Mid(lsOpTeNemenMonsters, 4, 1) = "1" Then 'dan dus wel opnemen 3e herhaling
                                If InStr(Chr(124) & lsOntleenmonsterTekening & Chr(124), Chr(124) & "4" & Chr(124)) > 0 Then lbOpnemen = True
                            End If

                            If Mid(lsOpTeNemenMonsters, 5, 1) = "1" Then 'dan dus wel opnemen 4e herhaling
                                If InStr(Chr(124) & lsOntleenmonsterTekening & Chr(124), Chr(124) & "5" & Chr(124)) > 0 Then lbOpnemen = True
                            End If

                        End If

                        If lbOpnemen Then

                            'bepaal het aantal matrices (0 bij geen analyseresultaten)


                            Dim liStartMatrix, liEindeMatrix As Integer
                            ' The position range defaults to the single position 1 to 1 and is
                            ' widened below to the number of sample names.
                            liStartMatrix = 1
                            liEindeMatrix = 1

                            Dim lsSkipFlags As String = "1"

                            'bepaal het aantal matrices

                            If lsSkipFlags = "1" Then

                                Dim lsStringFlags, lsStringFlagsOriginal, lsStringMtx As String, lsStringMtxOriginal As String
                                lsStringFlags = lsOpnemen
                                lsStringFlagsOriginal = lsStringFlags
                                lsStringMtx = lsOntleenmonsterTekening
                                lsStringMtxOriginal = lsStringMtx
                                ' Names may be separated by semicolons. Turning them into pipes
                                ' and adding a closing pipe lets GetField count them: "A;B"
                                ' becomes "A|B|", and the loop stops at the empty third field,
                                ' giving 2. An empty name in the middle, as in "A;;B", stops the
                                ' count early.
                                lsStringFlags = Replace(lsStringFlags, ";", "|")
                                lsStringFlags = lsStringFlags & "|"

                                'Tel het aantal monsternummers van het ontleende monster zodat duidelijk is wat voor matrix bij analyse
                                'moet worden genomen
                                Dim lsFieldFlag As String
                                Dim liFieldFlag As Integer = 0
                                Dim liNrMtx As Integer = 0

                                ' This loop has no other exit; it ends only when GetField returns
                                ' "".
                                Do While 1 = 1
                                    liFieldFlag = liFieldFlag + 1
                                    lsFieldFlag = General.GetField(lsStringFlags, liFieldFlag)
                                    If lsFieldFlag = "" Then Exit Do
                                    liNrMtx = liNrMtx + 1
                                Loop

                                liEindeMatrix = liNrMtx

                            End If

                            ' Each position is treated as a separate sample. lsField3 is its name
                            ' and lsFieldMtx3 is the drawing value at the same position, so both
                            ' lists have to be in the same order for the mask test to apply to the
                            ' right sample.
                            For liCntr4 = liStartMatrix To liEindeMatrix

                                lbSkipUpdate = True

                                Dim lsField3 As String

                                If lsSkipFlags = "1" Then 'wordt ook gevuld bij het geen analysedata aanwezig dit tbv shw monsternummers wel

                                    Dim lsStringMtx3, lsStringMtxOriginal3, lsStringFlags3, lsStringFlagsOriginal3 As String
                                    lsStringFlags3 = lsOpnemen
                                    lsStringFlagsOriginal3 = lsStringFlags3
                                    lsStringMtx3 = lsOntleenmonsterTekening
                                    lsStringMtxOriginal3 = lsStringMtx3
                                    lsStringFlags3 = Replace(lsStringFlags3, ";", "|")
                                    lsStringFlags3 = lsStringFlags3 & "|"
                                    Dim lsFieldMtx3 As String
                                    Dim liField3 As Integer = 0
                                    ' The name list is re-split with the same semicolon-to-pipe
                                    ' conversion, so its positions line up with the count taken
                                    ' above; the drawing list is read as it stands.
                                    lsField3 = General.GetField(lsStringFlags3, CStr(liCntr4))
                                    lsFieldMtx3 = General.GetField(lsStringMtx3, CStr(liCntr4))

                                    ' From here on, lbSkipUpdate ends True only when the value at
                                    ' this position is switched on in the mask, and True means the
                                    ' sample is counted. With an empty mask, the flag stays True,
                                    ' so every position is counted, as in the filter above.
                                    If Not lsOpTeNemenMonsters = "" Then lbSkipUpdate = False

                                    If Mid(lsOpTeNemenMonsters, 1, 1) = "1" Then 'dan dus wel opnemen hoofdmonster. 
                                        If lsFieldMtx3 = "1" Then lbSkipUpdate = True
                                    End If

                                    If Mid(lsOpTeNemenMonsters, 2, 1) = "1" Then 'dan dus wel opnemen 1e herhaling
                                        If lsFieldMtx3 = "2" Then lbSkipUpdate = True
                                    End If

                                    If Mid(lsOpTeNemenMonsters, 3, 1) = "1" Then 'dan dus wel opnemen 2e herhaling
                                        If lsFieldMtx3 = "3" Then lbSkipUpdate = True
                                    End If

                                    If Mid(lsOpTeNemenMonsters, 4, 1) = "1" Then 'dan dus wel opnemen 3e herhaling
                                        If lsFieldMtx3 = "4" Then lbSkipUpdate = True
                                    End If

                                    If Mid(lsOpTeNemenMonsters, 5, 1) = "1" Then 'dan dus wel opnemen 4e herhaling
                                        If lsFieldMtx3 = "5" Then lbSkipUpdate = True
                                    End If
                                End If

                                '------------------------------------------------------------------
                                'tekeningwraxisatie: evt counters checken
                                '------------------------------------------------------------------

                                If lbSkipUpdate = True Then

                                    ' Cleared before each call, so only an advice produced for
                                    ' this sample can raise the count.
                                    lsAdviesVVV = ""

                                    ' ShowAnalyseresultaten1 is called with this record, this
                                    ' sample name and fixed literal arguments. Only the content of
                                    ' lsAdviesVVV after the call is used; lbShowFlag and
                                    ' liSkipFlagNr are not read afterwards.
                                    Call ShowAnalyseresultaten1(liCntr1, liCntr2, "7", "0", lsField3, lbShowFlag, liSkipFlagNr, "2", "0", "0", lsAdviesVVV, "0", False, "0")

                                    ' The count is per sample position, not per record: a record
                                    ' with two admitted samples that both return an advice adds 2.
                                    If Not lsAdviesVVV = "" Then NrMonstersVerhoogdeWaarde = NrMonstersVerhoogdeWaarde + 1

                                End If

                            Next liCntr4

                        End If

                    End If


                End If


            Next liCntr2

        Next liCntr1

    End Sub
#Region "Employee"
#End Region

#Region "Generic"
#End Region

#Region "Reports"

    ''' <summary>
    ''' Turns a risk-class string into message text. Pipe-separated class@roman entries and
    ''' #-separated values are each rebuilt as a pipe list and passed to
    ''' SetFormatTextWithPipeForMessage together with TekstVoorEn. A single value is returned as is,
    ''' except for the mapping. Class 4 becomes "2A" in all three forms.
    ''' </summary>
    Public Function RisicoklasseOmzettenTekstueel(Tekst As String, OptiesVoorOpmaak As String, TekstVoorEn As String) As String

        'Of het veld bevat @ of #

        If Tekst.IndexOf("@") > -1 Then

            Dim lsTekst As String = ""

            ' Each pipe-separated entry is split on @ by turning the @ into a pipe: field 1 is the
            ' class and field 2 is the roman part. With OptiesVoorOpmaak "1", "3@III|4@IV" becomes
            ' "3 (III)|2A (IV)|". With any other option, or an entry with no roman part, only the
            ' class is kept, giving "3|2A|". Duplicates are kept in this form.
            Dim liCntr = 0
            Do While 1 = 1

                liCntr = liCntr + 1
                Dim lsField1 As String = gsRALVORIAGeneral.GetField(Tekst, liCntr)

                If lsField1 = "" Then Exit Do

                Dim lsField2_met_roman As String = ""
                Dim lsField2_zonder_roman As String = ""

                lsField2_zonder_roman = gsRALVORIAGeneral.GetField(lsField1.Replace("@", "|"), 1)
                If lsField2_zonder_roman = "4" Then lsField2_zonder_roman = "2A"
                lsField2_met_roman = gsRALVORIAGeneral.GetField(lsField1.Replace("@", "|"), 2)

                If Not lsField2_met_roman = "" AndAlso OptiesVoorOpmaak = "1" Then
                    lsTekst = lsTekst + lsField2_zonder_roman + " " & "(" + lsField2_met_roman + ")" & "|"
                Else
                    lsTekst = lsTekst + lsField2_zonder_roman & "|"
                End If

            Loop

            ' The trailing pipe left after the last entry is passed on as is, together with
            ' TekstVoorEn.
            Tekst = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsTekst, TekstVoorEn)

        ElseIf Tekst.IndexOf("@") = -1 AndAlso Tekst.IndexOf("#") > -1 Then

            Dim lsTekst As String = ""

            Dim liCntr As Integer = 0
            Do While 1 = 1

                liCntr = liCntr + 1
                ' The # signs are turned into pipes on every pass so the same GetField split
                ' applies. Input reaches this branch only when it has # and no @; any @ sends it
                ' to the branch above.
                Dim lsField1 As String = gsRALVORIAGeneral.GetField(Tekst.Replace("#", "|"), liCntr)

                If lsField1 = "" Then Exit Do

                Dim lsWaarde As String = lsField1
                If lsWaarde = "4" Then lsWaarde = "2A"

                ' A leading pipe, plus the pipe after each kept value, gives every entry pipes on
                ' both sides, so this test matches whole values only and ignores case. For
                ' example, "4#2A#3" keeps "2A" from the mapped 4, skips the literal "2A" as
                ' already present, and ends as "2A|3|".
                If Not ("|" & lsTekst).ToLower.IndexOf("|" & lsWaarde.ToLower & "|") >= 0 Then
                    lsTekst = lsTekst + lsWaarde & "|"
                End If

            Loop

            Tekst = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsTekst, TekstVoorEn)

        Else
            ' A single value only has 4 mapped to "2A"; any other text, including "", comes back
            ' unchanged.
            If Tekst = "4" Then Tekst = "2A"
        End If

        Return Tekst
    End Function

    ''' <summary>
    ''' Returns the highest risk class in a list, ranked 1 below 2 below 3 below 2A, with "4" and
    ''' "2A" counted as the same top class and always returned as "2A". It accepts the same @ and #
    ''' forms as RisicoklasseOmzettenTekstueel. Input with neither sign is returned untouched, so a
    ''' lone "4" stays "4" here.
    ''' </summary>
    Public Function RisicoklasseBepaalHoogste(RisicoKlasse As String) As String

        'Of het veld bevat @ of #

        If RisicoKlasse.IndexOf("@") > -1 Then

            ' liVolgorde starts at -1, below every rank, and only ever rises. Values other than 1,
            ' 2, 3, 4 and 2A are ignored, and when none is recognised the result is "".
            Dim liVolgorde As Integer = -1
            Dim liCntr As Integer = 0
            Do While 1 = 1

                liCntr = liCntr + 1
                Dim lsField1 As String = gsRALVORIAGeneral.GetField(RisicoKlasse, liCntr)

                If lsField1 = "" Then Exit Do

                Dim lsField2_zonder_roman As String = ""
                Dim lsField2_met_roman As String = ""

                ' Only the part before @ is ranked; the roman part plays no role. For example,
                ' "2@II|3@III" ranks 2 and then 3 and returns "3".
                lsField2_zonder_roman = gsRALVORIAGeneral.GetField(lsField1.Replace("@", "|"), 1)

                Select Case lsField2_zonder_roman
                    Case "1"
                        If liVolgorde < 1 Then liVolgorde = 1
                    Case "2"
                        If liVolgorde < 2 Then liVolgorde = 2
                    Case "3"
                        If liVolgorde < 3 Then liVolgorde = 3
                    Case "4", "2A"
                        If liVolgorde < 4 Then liVolgorde = 4
                End Select

            Loop

            'geef hoogste waarde terug
            RisicoKlasse = ""
            If liVolgorde = 1 Then RisicoKlasse = "1"
            If liVolgorde = 2 Then RisicoKlasse = "2"
            If liVolgorde = 3 Then RisicoKlasse = "3"
            If liVolgorde = 4 Then RisicoKlasse = "2A"

        ElseIf RisicoKlasse.IndexOf("@") = -1 AndAlso RisicoKlasse.IndexOf("#") > -1 Then

            ' For example, "2#4#3" ranks 2, 4 and 3; the highest is 4, returned as "2A".
            RisicoKlasse = RisicoKlasse.Replace("#", "|")

            Dim liVolgorde As Integer = -1
            Dim liCntr As Integer = 0
            Do While 1 = 1

                liCntr = liCntr + 1
                Dim lsField1 As String = gsRALVORIAGeneral.GetField(RisicoKlasse, liCntr)
                If lsField1 = "" Then Exit Do

                Dim lsWaarde As String = lsField1

                Select Case lsWaarde
                    Case "1"
                        If liVolgorde < 1 Then liVolgorde = 1
                    Case "2"
                        If liVolgorde < 2 Then liVolgorde = 2
                    Case "3"
                        If liVolgorde < 3 Then liVolgorde = 3
                    Case "4", "2A"
                        If liVolgorde < 4 Then liVolgorde = 4
                End Select

            Loop

            'geef hoogste waarde terug

            RisicoKlasse = ""
            If liVolgorde = 1 Then RisicoKlasse = "1"
            If liVolgorde = 2 Then RisicoKlasse = "2"
            If liVolgorde = 3 Then RisicoKlasse = "3"
            If liVolgorde = 4 Then RisicoKlasse = "2A"

        End If

        Return RisicoKlasse

    End Function


    ''' <summary>
    ''' Nothing in this module reads these values. The explicit numbers fix how each member converts
    ''' to and from Integer, and None, being 0, is what an unassigned variable of this type holds.
    ''' </summary>
    Public Enum CalculatePhotoProperties_Orientation
        None = 0
        Portrait = 1
        Landscape = 2
    End Enum

#End Region

End Module
