' Writes sample analysis results into a Word document by sending WordBasic command strings to LKE
' and text or keystroke strings such as %{HOME} to OUTSTR, and filters source records by whether a
' sample-related object name is found. MonsterCheckOK gathers a record's fields through
' VerzamelGegevensSamenvoegenBronnummers and tests only the object name.
' AangetroffenAsbestTabelLayout5WWSetCertificaat fills one room/object cell through
' ShowAnalyseresultaten1. AnalyseResultatenPresenterenWW reads ICOLS, gsAnalyseMonsters and
' gsAnalyseResultaten and builds tables of at most four samples each; BepaalNMONS must fill ICOLS
' before that. The module-level arrays are shared state that any code in the partial module WORD1
' can reach.
Option Strict Off
Option Explicit On
Partial Module WORD1
    ''' <summary>
    ''' These two-dimensional arrays are declared without bounds, so they must be sized with ReDim
    ''' before any element is read or written.
    ''' </summary>
    Public liNrRecord2Old() As Short
    ''' <summary>
    ''' Takes the value of giNrRecord1 once, when the module is initialized; later changes to
    ''' giNrRecord1 are not carried over here.
    ''' </summary>
    Public liNrRecord1Old As Short = giNrRecord1
    Public lsObjectBronnummerOld(,) As String
    Public lsObjectIndexOld(,) As String
    Public lsObjectBevestigingVermoedenAsbest(,) As String
    Public lsObjectTechnischeInstallatie(,) As String
    Public lsObjectHoeveelheidMethodeOld(,) As String
    Public lsObjectOmschrijvingOld(,) As String
    Public lsObjectBevestigingOld(,) As String
    Public lsObjectBereikbaarheidOld(,) As String
    Public lsObjectOppAsbestOld(,) As String
    Public lsObjectOpmerkingConclusieOld(,) As String
    Public lsObjectVerwijderingsmethodeOld(,) As String
    Public lsRisicoklasseOld(,) As String
    Public lsRisicoklasseVoettekstOld(,) As String
    Public lsObjectRisicoKlasseToelOld(,) As String
    Public lsObjectRisicoKlasseBinnenBuitensaneringOld(,) As String
    Public lsObjectDestructiefWerkenOld(,) As String
    Public lsObjectDestructiefWerkenToelichtingOld(,) As String
    Public lsObjectOppConditieOld(,) As String
    Public lsObjectVervolgAanpakOld(,) As String
    Public lsObjectSaneringsUrgentieOld(,) As String
    Public lsObjectSaneringsUrgentieTekstOld(,) As String
    ''' <summary>
    ''' Private, unlike the arrays around it, so only code inside WORD1 can reach it.
    ''' </summary>
    Private lsObjectNaamOld(,) As String
    Public lsObjectFunctieBronOld(,) As String
    Public lsObjectBouwjaarOld(,) As String
    Public lsObjectOppStructuurOld(,) As String
    Public lsObjectRedenNietBemonsterdOld(,) As String
    Public lsObjectPotentieelRisicoOld(,) As String
    Public lsObjectPotentieelRisicoAanbevelingenOld(,) As String
    Public lsObjectVerdiepingOld(,) As String
    Public lsObjectBarcodeOld(,) As String
    ''' <summary>
    ''' Holds Integer values, although its prefix matches the string arrays around it.
    ''' </summary>
    Public lsBronAdresID(,) As Integer
    Public lsBronECAllRemovedOld(,) As String
    Public lsBronECRemovedAangelegenDelenOld(,) As String
    Public lsBronECRemovedOndergelegenDelenOld(,) As String
    Public lsBronECAsbestLeftBehindOld(,) As String
    Public lsBronECRemediationOKOld(,) As String
    Public lsBronECRemediationExplanationOld(,) As String
    Public lsObjectTypeAsbestOld(,) As String
    Public lsObjectHechtOld(,) As String
    Public lsObjectTypeSaneringOld(,) As String
    Public lsObjectSoortAsbestOld(,) As String
    Public lsObjectNaamInspecteurOld(,) As String
    Public lsObjectDatumInspectieOld(,) As String
    Public lsObjectCodeOverzichtOld(,) As String
    Public lsObjectInspecteerbaarheidOld(,) As String
    Public lsObjectHoofdgroepOld(,) As String
    Public lsObjectAspectOld(,) As String
    Public lsObjectVoorstelAfTeBakenenGebiedOld(,) As String
    Public lsObjectStatusInComplexOld(,) As String
    Public lssObjectWaardeGebruiktVoorBRLRisicobeoordelingOld(,) As String
    ''' <summary>
    ''' As Public Boolean fields these formatting flags start out False until some code sets them.
    ''' </summary>
    Public gbItalic As Boolean
    Public gbBold As Boolean
    Public gbOnderstreep As Boolean
    Private lsHeadingKolom4 As String
    ''' <summary>
    ''' Module-level error holder; inside AangetroffenAsbestTabelLayout5WWSetCertificaat, a local
    ''' Boolean with the same name hides it.
    ''' </summary>
    Private IERR As Integer

    ''' <summary>
    ''' Decides whether the record at liLooper/liLooper2 passes the sample filter in lsMetMonsters.
    ''' For "2" it passes only when no object name is gathered, and for "1" only when one is. Any
    ''' other value lets the record pass. Example: filter "1" with an empty gathered name gives
    ''' False.
    ''' </summary>
    Public Function MonsterCheckOK(ByRef lsMetMonsters As String, ByRef liLooper As Short, ByRef liLooper2 As Short, ByRef lsBeperkenBronnummer As String) As Boolean
        Dim lsObjectNaam As String = ""
        Dim lsBronnummer As String = ""
        Dim lsVerdieping As String = ""
        Dim lsTechnischeInstallatie As String = ""
        Dim lsAsbestClassificatieMonsters As String = ""
        Dim lsHoeveelheid As String = ""
        Dim lsOmschrijving As String = ""
        Dim lsOppervlakte As String = ""
        Dim lsObjectTypeAsbest As String = ""
        Dim lsTypeAsbest As String = ""
        Dim lsObjectHecht As String = ""
        Dim lsObjectTypeSanering As String = ""
        Dim lsSoortAsbest As String = ""
        Dim lsAsbestFotoNr As String = ""
        Dim lsAfgebakendDatum As String = ""
        Dim lsAfgebakendDoor As String = ""
        Dim lsBeoordelingsDatum As String = ""
        Dim lsBeoordeeldDoor As String = ""
        Dim lsHoofdgroep As String = ""
        Dim lsAspect As String = ""
        Dim lsSPG As String = ""
        Dim lsAfgebakend As String = ""
        Dim lsBekend As String = ""
        Dim lsVastgesteld As String = ""
        Dim lsDimensie As String = ""
        Dim lsObjectKenmerk As String = ""
        ' Starting from False means the two filtered branches only need to switch the result on.
        MonsterCheckOK = False
        If lsMetMonsters = "2" Then

            ' Afterwards, only lsObjectNaam is inspected. The other locals exist because the call
            ' fills them by reference. The fixed "0", empty-string and "en" arguments match the
            ' other branch, so both filters see the same gathered data.
            VerzamelGegevensSamenvoegenBronnummers(liLooper, liLooper2, lsBeperkenBronnummer, lsObjectTypeAsbest, lsObjectTypeSanering, lsObjectHecht, lsSoortAsbest, "0", lsHoofdgroep, lsAspect, lsObjectNaam, lsVerdieping, lsTechnischeInstallatie, lsHoeveelheid, lsOmschrijving, lsSPG, lsAsbestClassificatieMonsters, lsOppervlakte, lsAfgebakend, lsAfgebakendDatum, lsAfgebakendDoor, lsBekend, lsBeoordelingsDatum, lsBeoordeeldDoor, lsVastgesteld, lsTypeAsbest, lsAsbestFotoNr, lsBronnummer, lsDimensie, lsObjectKenmerk, "", "", "en")
            If lsObjectNaam = "" Then
                MonsterCheckOK = True
            End If

        ElseIf lsMetMonsters = "1" Then


            VerzamelGegevensSamenvoegenBronnummers(liLooper, liLooper2, lsBeperkenBronnummer, lsObjectTypeAsbest, lsObjectTypeSanering, lsObjectHecht, lsSoortAsbest, "0", lsHoofdgroep, lsAspect, lsObjectNaam, lsVerdieping, lsTechnischeInstallatie, lsHoeveelheid, lsOmschrijving, lsSPG, lsAsbestClassificatieMonsters, lsOppervlakte, lsAfgebakend, lsAfgebakendDatum, lsAfgebakendDoor, lsBekend, lsBeoordelingsDatum, lsBeoordeeldDoor, lsVastgesteld, lsTypeAsbest, lsAsbestFotoNr, lsBronnummer, lsDimensie, lsObjectKenmerk, "", "", "en")

            ' The empty Then branch leaves the result False, so only a found object name makes the
            ' record pass.
            If lsObjectNaam = "" Then
            Else
                MonsterCheckOK = True
            End If
        Else
            ' Any other filter value, including an empty string, applies no filtering.
            MonsterCheckOK = True
        End If
    End Function

    ''' <summary>
    ''' Writes the analysis results for one room/object cell. A macro command string comes first.
    ''' Then it writes either the results in a layout chosen by lsToonProjectnummerLabo, optionally
    ''' followed by the sample names in parentheses, or the text TEKST(1554) when no analysis
    ''' results exist.
    ''' </summary>
    Public Sub AangetroffenAsbestTabelLayout5WWSetCertificaat(ByVal liRuimte As Integer, ByVal liObject As Integer, ByVal lsToonProjectnummerLabo As String, ByVal lsToonProjectnummerLaboMetMonstercodes As String)
        Dim IERR As Boolean
        Dim liresultRij As Integer
        Dim lsBronnummer As String
        Dim lijnnummer As String = "0"
        Dim NROWC As String = "0"
        Dim lsMonsterNamen As String
        Dim lsMS As String
        Dim lsresultaatMetMS As String

        ' The ToolsMacro command is sent before the count check, so it also runs when only the
        ' fallback text follows.
        lsMS = "[ToolsMacro .Name=""SetCellAangetroffenAsbestBackgroundColorRegeleven"", .Run]"
        LKE(lsMS)

        If giNrAnalyseResultaten > 0 Then
            ' The copy in lsresultaatMetMS keeps these names as they are retrieved here, for use
            ' in the later suffix.
            lsMonsterNamen = GetMonsterNamen14Record(liRuimte, liObject, lsBronnummer, True, "")


            lsresultaatMetMS = lsMonsterNamen

            ' Maps the option to a ShowAnalyseresultaten1 layout code. "2" gives "6a", "3" gives
            ' "6b" and "4" gives "6c"; anything else, including empty, gives "6".
            If lsToonProjectnummerLabo = "2" Then
                ShowAnalyseresultaten1(liRuimte, liObject, "6a", "0", lsMonsterNamen, IERR, liresultRij, "", lijnnummer, NROWC, "", "1", False, "0")
            ElseIf lsToonProjectnummerLabo = "3" Then
                ShowAnalyseresultaten1(liRuimte, liObject, "6b", "0", lsMonsterNamen, IERR, liresultRij, "", lijnnummer, NROWC, "", "1", False, "0")
            ElseIf lsToonProjectnummerLabo = "4" Then
                ShowAnalyseresultaten1(liRuimte, liObject, "6c", "0", lsMonsterNamen, IERR, liresultRij, "", lijnnummer, NROWC, "", "1", False, "0")
            Else
                ShowAnalyseresultaten1(liRuimte, liObject, "6", "0", lsMonsterNamen, IERR, liresultRij, "", lijnnummer, NROWC, "", "1", False, "0")
            End If

            ' The suffix requires option "1" and a non-empty lsMonsterNamen, checked after
            ' ShowAnalyseresultaten1. The text written comes from the earlier copy, so names "M1,
            ' M2" would appear as " (M1, M2)".
            If lsToonProjectnummerLaboMetMonstercodes = "1" Then
                If Not lsMonsterNamen = "" Then
                    lsMS = " (" & lsresultaatMetMS & ")"
                    OUTSTR(lsMS, WAIT)
                End If
            End If

        Else
            ' With a result count of zero, this stock text is written in place of any results.
            lsMS = TEKST(1554)
            OUTSTR(lsMS, WAIT)
        End If

    End Sub

    ''' <summary>
    ''' Builds the analysis-results section. It first validates the font size and spacing options
    ''' and sets the global ANTMODE values. Then, for each of six sample groups, it writes tables of
    ''' at most four sample columns: a title row, a header row of sample labels, one row per
    ''' distinct analysis name and a closing row. Each table is then passed to
    ''' SAMENSTELLINGONDERDIV. Placeholder sentences are written when there are no results or no
    ''' samples.
    ''' </summary>
    Public Sub AnalyseResultatenPresenterenWW(ByRef LOK As Short, ByRef lsInleiding As String, ByRef lsFontSize As String, ByRef lsVoorNa As String, ByRef lsInformatieLegenda As String, ByRef lsInformatieInKopMonster As String, ByRef lsLayout As String, ByRef lsToonAfb As String, ByRef lsGeenAnalyseresultaten As String, ByRef lsGeenMonstersBekend As String, ByRef WAIT As Boolean)
        Dim lsDummy As String = ""
        ' These arrays are Static, so they keep their contents across calls.
        Static lsHeader(5) As String
        Static lsWidthCel(5) As String

        Dim lsFontsz As Short
        Dim lsSpB As String
        Dim lsSpA As String
        Dim lsTabWdCap1 As String
        Dim lsTabWdCap As String
        Dim lsTabWdCel As String
        Dim lsTabHt As String
        Dim lsTabSp As String
        Dim lsNRCOLS As Short
        Dim liRijLaatsteGevuld As Short
        Dim liLooper As Short
        Dim liLooper2 As Short
        Dim liLooper3 As Short
        Dim lnRowC As Short
        Dim lnRowR As Short
        Dim nkols As Short
        Dim liKolomCount As Short
        Dim liNrMonstersNamen As Short
        Dim liNrMonsters As Short
        Dim liAantalMonsters As Short
        Dim liresultRij As Short
        Dim NKOL As Short
        Dim lsNorMal As Boolean
        Dim lsAnalyse As String

        Dim liLoopAnalyseresults As Short
        Dim liLoopKolOm As Short
        Dim liLoopNrKol As Short
        Dim liIndexKoppelAnalysemonsters As Integer

        Dim lnRowCMax As Short
        Dim lsAnalyseResultaatField As String
        Dim lsAnalyseMeetwaarde As String
        Dim lsAnalyseCertificering As String
        Dim liLooper4 As Short
        Dim liLooper5 As Short

        Dim lsModelAantalRijenVoorEnNa As String

        ' Fixed widths in centimetres: the first (analysis name) column, the narrow column after
        ' it, each sample value column and the narrow column after each value. lsTabSp is the
        ' spacing between columns.
        lsTabSp = "0.3 cm"
        lsTabWdCel = "4.8 cm"
        lsTabWdCap = "1.5 cm"
        lsTabWdCap1 = "2.1 cm"
        lsTabHt = "0.4 cm"

        ' At most four samples share one table; larger groups are split over several tables.
        nkols = 4

        ' The font size must lie between 8 and 12 points. Empty, out-of-range or non-numeric input
        ' (Val gives 0) falls back to 10. For example, "14" gives 10 and "9" gives 9.
        If lsFontSize = "" Then
            lsFontsz = 10
        ElseIf Val(lsFontSize) < 8 Or Val(lsFontSize) > 12 Then
            lsFontsz = 10
        Else
            lsFontsz = Val(lsFontSize)
        End If


        ' Paragraph spacing before and after, in points, must lie between 0 and 6, otherwise it is
        ' 4. For example, "7" gives "4" and " 3 " gives "3".
        If Trim(lsVoorNa) = "" Then
            lsSpB = "4"
            lsSpA = "4"
        ElseIf Val(lsVoorNa) < 0 Or Val(lsVoorNa) > 6 Then
            lsSpB = "4"
            lsSpA = "4"
        Else
            lsSpB = Trim(Str(Val(lsVoorNa)))
            lsSpA = Trim(Str(Val(lsVoorNa)))
        End If

        lsModelAantalRijenVoorEnNa = "0"

        ' Legend options 5, 6 and 7 set ANTMODE4 to 1, 2 and 3 like options 1 to 3, but also set
        ' lsModelAantalRijenVoorEnNa to "1". Option 4 sets 0 with that flag, and any other value
        ' gives 0 without it. The flag is passed to SAMENSTELLINGONDERDIV later.
        Select Case Trim(lsInformatieLegenda)
            Case "1"
                ANTMODE4 = 1
            Case "2"
                ANTMODE4 = 2
            Case "3"
                ANTMODE4 = 3
            Case "5"
                ANTMODE4 = 1
                lsModelAantalRijenVoorEnNa = "1"
            Case "6"
                ANTMODE4 = 2
                lsModelAantalRijenVoorEnNa = "1"
            Case "7"
                ANTMODE4 = 3
                lsModelAantalRijenVoorEnNa = "1"
            Case "4"
                ANTMODE4 = 0
                lsModelAantalRijenVoorEnNa = "1"
            Case Else
                ANTMODE4 = 0
        End Select
        ' These mode globals get fixed values on every call, overwriting whatever a previous call
        ' left in them.
        ANTMODE = 0
        ANTMODE1 = 0
        ANTMODE2 = 1
        ANTMODE3 = 0
        ANTMODE5 = 2
        ' Image options "1" to "5" pass through as ANTMODE6; anything else becomes 0.
        Select Case Trim(lsToonAfb)
            Case "1"
                ANTMODE6 = 1
            Case "2"
                ANTMODE6 = 2
            Case "3"
                ANTMODE6 = 3
            Case "4"
                ANTMODE6 = 4
            Case "5"
                ANTMODE6 = 5
            Case Else
                ANTMODE6 = 0
        End Select


        ALLEANALYSES = "1"
        ' lsNorMal stays True until the first table is started, so only tables after the first get
        ' a preceding line break.
        lsNorMal = True
        ' liKolomCount is not reset per table, so numbered sample headers continue across tables
        ' and groups. For example, 10 samples are numbered 1-4, 5-8 and then 9-10.
        liKolomCount = 0
        liNrMonsters = 0
        liNrMonstersNamen = 0

        ' With no analysis results, the default sentence is assigned to the ByRef parameter, so
        ' the caller also sees it afterwards.
        If giNrAnalyseResultaten = 0 Then
            If lsGeenAnalyseresultaten = "" Then
                lsGeenAnalyseresultaten = "Voor dit onderzoek zijn geen analyses uitgevoerd."
            End If
            PlaatsInleidingNietvantoepassingZinWW(lsGeenAnalyseresultaten, "", WAIT)
        Else

            If Not Trim(lsInleiding) = "" Then
                PlaatsInleidingNietvantoepassingZinWW(lsInleiding, "", WAIT)
            End If

            ' liLooper2 only supplies the upper bound 6. VB evaluates For bounds once, so reusing
            ' liLooper2 as an inner counter below does not change the number of groups.
            liLooper = 1
            liLooper2 = 6
            For liLooper = 1 To liLooper2
                ' BepaalNMONS fills liAantalMonsters and the ICOLS sample positions for group
                ' liLooper. Everything below reads ICOLS, so this call must come first.
                BepaalNMONS(LOK, liLooper, liAantalMonsters, ICOLS, "", "0", "")
                liNrMonstersNamen = liNrMonstersNamen + liAantalMonsters

                If liAantalMonsters > 0 Then
                    ' liLooper3 is the 1-based position in ICOLS of the current table's first
                    ' sample. With 10 samples, start 1 gives min(10,4)=4 columns, start 5 gives 4,
                    ' start 9 gives 2, and start 11 gives 0, which ends the loop.
                    liLooper3 = 1
                    Do
                        liresultRij = (liAantalMonsters - liLooper3) + 1
                        If liresultRij = 0 Then
                            Exit Do
                        ElseIf liresultRij > nkols Then
                            liresultRij = nkols
                        End If
                        If (lsNorMal = False) Then
                            OUTSTR(vbCrLf, WAIT)
                        End If

                        lsNorMal = False
                        'kolommen
                        lnRowCMax = 2
                        Dim lbNotSecondTime As Boolean = True
                        Dim ProcessedAnalyses As String = "|"
                        ' A result is counted at its first matching sample column only. The name
                        ' test ignores case and is wrapped in bars, so one name cannot match part
                        ' of another. The names keep their order of first appearance.
                        For liLooper2 = 1 To giNrAnalyseResultaten
                            liIndexKoppelAnalysemonsters = gsAnalyseResultaten(liLooper2).IndexKoppelAnalysemonsters
                            For liLoopKolOm = 1 To liresultRij
                                liLoopNrKol = ICOLS(liLoopKolOm + liLooper3 - 1)
                                'find monster column
                                If gsAnalyseMonsters(liLoopNrKol).Index = liIndexKoppelAnalysemonsters Then
                                    'analyseResult is of monster column
                                    If InStr(LCase(ProcessedAnalyses), "|" & LCase(gsAnalyseResultaten(liLooper2).AnalyseNaam) & "|") = 0 Then
                                        lnRowCMax = lnRowCMax + 1
                                        ProcessedAnalyses = ProcessedAnalyses & gsAnalyseResultaten(liLooper2).AnalyseNaam & "|"
                                    End If
                                    Exit For
                                End If
                            Next liLoopKolOm
                        Next liLooper2
                        lnRowCMax = lnRowCMax + 1

                        ' The table has an analysis-name column and a narrow column, then a value
                        ' column and a narrow column per sample. For example, 4 samples give
                        ' 2+8=10 columns.
                        NKOL = 2 + (liresultRij * 2)

                        ' Creates the table and applies font, spacing, unsplittable rows and
                        ' keep-with-next. It then returns to the first cell and sets widths column
                        ' by column, with DoTab stepping between cells.
                        LKE("[TableInsertTable .NumColumns=" & Str(NKOL) & ", .NumRows=" & Str(lnRowCMax) & "]")
                        LKE("[TableSelectTable]")
                        LKE("[FormatFont .Points=""" & Str(lsFontsz) & """]")
                        LKE("[FormatParagraph .Before=""" & lsSpB & " pt"", .After=""" & lsSpA & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
                        LKE("[TableRowHeight .AllowRowSplit = 0]")
                        LKE("[Bold 0]")
                        LKE("[FormatParagraph .KeepWithNext=1]")
                        OUTSTR("%{HOME}", WAIT)
                        LKE("[TableColumnWidth .ColumnWidth=""" & lsTabWdCel & """, .SpaceBetweenCols=""" & lsTabSp & """]")
                        DoTab()
                        LKE("[TableColumnWidth .ColumnWidth=""" & lsTabWdCap & """, .SpaceBetweenCols=""" & lsTabSp & """]")
                        LKE("[TableSelectColumn]")
                        LKE("[RightPara]")

                        OUTSTR(" ", WAIT)
                        DoTab()

                        ' Each sample gets a right-aligned value column of lsTabWdCap1 and a
                        ' narrow column of lsTabHt.
                        For liLooper4 = 1 To liresultRij
                            If liLooper4 > 1 Then
                                DoTab()
                            End If
                            LKE("[TableColumnWidth .ColumnWidth=""" & lsTabWdCap1 & """, .SpaceBetweenCols=""" & lsTabSp & """]")
                            LKE("[TableSelectColumn]")
                            LKE("[RightPara]")

                            OUTSTR(" ", WAIT)
                            DoTab()
                            LKE("[TableColumnWidth .ColumnWidth=""" & lsTabHt & """, .SpaceBetweenCols=""" & lsTabSp & """]")
                        Next

                        ' The first row becomes one merged, bold cell with a top border. A tab
                        ' stop at the first column's width positions the group title.
                        OUTSTR("%{HOME}", WAIT)
                        LKE("[TableSelectRow]")
                        LKE("[Bold 1]")
                        LKE("[BorderTop 1]")
                        LKE("[TableMergeCells]")
                        LKE("[EditClear]")
                        OUTSTR("%{HOME}", WAIT)
                        LKE("[LeftPara]")
                        LKE("[FormatTabs .Position = """ & lsTabWdCel & """, .Align = 0, .Set]")
                        OUTSTR("^{TAB}", WAIT)
                        ' Groups 1, 3, 4, 5 and 6 each have their own title, in singular or plural
                        ' depending on this table's sample count. Group 2 reaches the final
                        ' branch.
                        If liLooper = 1 Then
                            If liresultRij = 1 Then
                                OUTSTR("Materiaalmonster", WAIT)
                            Else
                                OUTSTR("Materiaalmonsters", WAIT)
                            End If
                        ElseIf liLooper = 3 Then
                            If liresultRij = 1 Then
                                OUTSTR("Kleefmonster", WAIT)
                            Else
                                OUTSTR("Kleefmonsters", WAIT)
                            End If
                        ElseIf liLooper = 4 Then
                            If liresultRij = 1 Then
                                OUTSTR("Veegmonster", WAIT)
                            Else
                                OUTSTR("Veegmonsters", WAIT)
                            End If
                        ElseIf liLooper = 5 Then
                            If liresultRij = 1 Then
                                OUTSTR("Visueel", WAIT)
                            Else
                                OUTSTR("Visueel", WAIT)
                            End If
                        ElseIf liLooper = 6 Then
                            If liresultRij = 1 Then
                                OUTSTR("Overig", WAIT)
                            Else
                                OUTSTR("Overig", WAIT)
                            End If
                        Else
                            If liresultRij = 1 Then
                                OUTSTR("Luchtmonster", WAIT)
                            Else
                                OUTSTR("Luchtmonsters", WAIT)
                            End If
                        End If
                        DoTab()

                        ' In the second row, the two DoTab calls skip the first two cells, so each
                        ' label lands in its sample's value column.
                        LKE("[TableSelectRow]")
                        LKE("[Bold 1]")
                        LKE("[BorderBottom 1]")
                        OUTSTR("%{HOME}", WAIT)
                        DoTab()
                        DoTab()
                        For liLooper4 = 1 To liresultRij
                            If liLooper4 > 1 Then
                                DoTab()
                            End If
                            liLoopNrKol = ICOLS(liLooper4 + liLooper3 - 1)
                            ' Option "0" writes the running number instead of the sample's AnlMons
                            ' text.
                            If lsInformatieInKopMonster = "0" Then
                                liKolomCount += 1
                                OUTSTR(Trim(Str(liKolomCount)), WAIT)
                            Else
                                OUTSTR(gsAnalyseMonsters(liLoopNrKol).AnlMons, WAIT)
                            End If
                            DoTab()
                        Next

                        lbNotSecondTime = True

                        lnRowC = 0
                        liLooper5 = 0
                        ' Dropping the leading bar leaves the names bar-separated in order of
                        ' first appearance. GetField is then read by position until it returns an
                        ' empty string.
                        ProcessedAnalyses = Mid(ProcessedAnalyses, 2)
                        Do
                            liLooper5 += 1
                            lsAnalyse = GetField(ProcessedAnalyses, CStr(liLooper5))
                            If (lsAnalyse = "") Then
                                Exit Do
                            End If

                            DoTab()
                            lbNotSecondTime = False
                            LKE("[LeftPara]")
                            OUTSTR(Trim(lsAnalyse), WAIT)
                            DoTab()

                            ' For each sample column, the value comes from the first result whose
                            ' name matches (ignoring case) and whose IndexKoppelAnalysemonsters
                            ' equals the sample's Index. If nothing matches, the cell stays empty.
                            For liLoopKolOm = 1 To liresultRij
                                liLoopNrKol = ICOLS(liLoopKolOm + liLooper3 - 1)
                                liIndexKoppelAnalysemonsters = gsAnalyseMonsters(liLoopNrKol).Index

                                lsAnalyseMeetwaarde = ""
                                lsAnalyseResultaatField = ""
                                lsAnalyseCertificering = ""
                                For liLooper2 = 1 To giNrAnalyseResultaten
                                    If LCase(gsAnalyseResultaten(liLooper2).AnalyseNaam) = LCase(lsAnalyse) Then
                                        If gsAnalyseResultaten(liLooper2).IndexKoppelAnalysemonsters = liIndexKoppelAnalysemonsters Then
                                            lsAnalyseMeetwaarde = gsAnalyseResultaten(liLooper2).Meetwaarde
                                            lsAnalyseResultaatField = ""
                                            lsAnalyseCertificering = gsAnalyseResultaten(liLooper2).Certificering
                                            Exit For
                                        End If
                                    End If
                                Next liLooper2
                                If liLoopKolOm = 1 Then
                                    If Trim(lsAnalyseCertificering) <> "" Then
                                    Else
                                        OUTSTR("", WAIT)
                                    End If
                                End If

                                DoTab()

                                ' Normalizes the value regardless of case: "N.A." becomes "n.a.".
                                ' The two fixed phrases are replaced by TEKST(800) or TEKST(801),
                                ' but only when that text is non-empty.
                                If Trim(UCase(lsAnalyseMeetwaarde)) = "N.A." Then
                                    lsAnalyseMeetwaarde = "n.a."
                                ElseIf LCase(Trim(UCase(lsAnalyseMeetwaarde))) = "niet aantoonbaar" Then
                                    If Not TEKST(800) = "" Then
                                        lsAnalyseMeetwaarde = TEKST(800)
                                    End If
                                ElseIf LCase(Trim(UCase(lsAnalyseMeetwaarde))) = "niet van toepassing" Then
                                    If Not TEKST(801) = "" Then
                                        lsAnalyseMeetwaarde = TEKST(801)
                                    End If
                                End If

                                OUTSTR(lsAnalyseMeetwaarde, WAIT)
                                DoTab()
                                OUTSTR(lsAnalyseResultaatField, WAIT)
                            Next liLoopKolOm
                        Loop
                        ' The last row is merged into one cell with top and bottom borders, and
                        ' keep-with-next is switched off there.
                        DoTab()


                        LKE("[TableSelectRow]")
                        LKE("[FormatParagraph .KeepWithNext=0]")
                        LKE("[BorderTop 1]")
                        LKE("[BorderBottom 1]")
                        LKE("[TableMergeCells]")
                        LKE("[EditClear]")
                        OUTSTR("%{HOME}", WAIT)

                        ' SAMENSTELLINGONDERDIV receives this table's sample count, start position
                        ' and row count along with the model flag. liLooper3 then moves past the
                        ' samples just written.
                        SAMENSTELLINGONDERDIV(liresultRij, liLooper3, lnRowCMax, lnRowR, lsNRCOLS, liLoopAnalyseresults, lsDummy, liRijLaatsteGevuld, liNrMonsters, lsModelAantalRijenVoorEnNa)
                        liLooper3 = liLooper3 + liresultRij

                        ' After the pauses, the cursor leaves the table for the end of the
                        ' document and the style is reset to Normal before the next table.
                        PAUSE(PAUSES(5))

                        LKE("[LineDown 1]")
                        LKE("[EndOfDocument]")
                        PAUSE(PAUSES(6))
                        LKE("[Style ""Normal""]")

                        ' When giNrRecord1 exceeds 100, the document is saved after every table.
                        If giNrRecord1 > 100 Then
                            LKE("[FileSave]")
                        End If
                    Loop
                End If
            Next liLooper
            ' The default text is assigned back to the ByRef parameter even when it is not
            ' written.
            If lsGeenMonstersBekend = "" Then
                lsGeenMonstersBekend = "Er zijn geen monsters bekend.~"
            End If
            ' liNrMonstersNamen sums the sample counts of all six groups, so this sentence appears
            ' only when no group had any sample.
            If liNrMonstersNamen = 0 Then
                PlaatsInleidingNietvantoepassingZinWW(lsGeenMonstersBekend, "", WAIT)
            End If
            ' Slot 7 of giTusOpslaan requests one save after the whole section.
            If giTusOpslaan(7) = 1 Then
                LKE("[FileSave]")
            End If
        End If

    End Sub
End Module
