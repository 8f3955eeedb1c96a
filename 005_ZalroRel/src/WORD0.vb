' Computes a risk-point total and an end class for one asbestos product and returns every partial
' result to the caller through ByRef parameters. BepaalRisicoPunten reads the product's properties
' from global arrays indexed by liLooper and liLooper2. For a complex summary it reads them from a
' type-5 record instead. Unless gsMethodeRisicopunten is "1996", scoring is handed to the RALVORIA
' asbestos library, using config files chosen from the selected investigation plan. Under "1996"
' it scores locally by matching fixed texts, where 1000 marks an unrecognised value. NieuweSectie
' only emits a fixed break instruction.
Imports System.IO
Partial Module WORD0
    ''' <summary>
    ''' Module-level shared state; nothing in this module reads or assigns these Booleans, so their
    ''' meaning lives with the code that sets them.
    ''' </summary>
    Public gbUitvoerenScriptPotentieelRisicovol As Boolean
    Public gbUitvoerenScriptNietPotentieelRisicovol As Boolean
    Public gbUitvoerenScriptAsbesthoudend As Boolean
    Public gbUitvoerenScriptNietAsbesthoudend As Boolean
    Public gbUitvoerenScriptTechnischeInstallatie As Boolean
    Public gbUitvoerenScriptNietAsbesthoudendAanwezig As Boolean
    Public gbUitvoerenScriptAnalyseresultatenBijlagen As Boolean
    Public gbUitvoerenScriptGeenAnalyseresultatenBijlagen As Boolean
    Public gbUitvoerenScriptSMARTBijlagen As Boolean
    Public gbUitvoerenScriptGeenSMARTBijlagen As Boolean
    Public gbUitvoerenScriptKadastraleTekeningenBijlagen As Boolean
    Public gbUitvoerenScriptGeenKadastraleTekeningenBijlagen As Boolean
    Public gbUitvoerenScriptSituatietekeningenBijlagen As Boolean
    Public gbUitvoerenScriptGeenSituatietekeningenBijlagen As Boolean
    Public gbUitvoerenScriptIsComplex As Boolean
    Public gbUitvoerenScriptErZijnGeenBronnen As Boolean
    Public gbUitvoerenScriptErZijnBronnen As Boolean
    Public gbUitvoerenDocumentIsAanwezig As Boolean
    Public gbUitvoerenScriptIsGeenComplex As Boolean
    ''' <summary>
    ''' Not read or written anywhere in this module.
    ''' </summary>
    Public LogoPrintCHK As Integer

    ''' <summary>
    ''' liLooper and liLooper2 select the product in the two-dimensional global object arrays, with
    ''' liLooper = -1 plus gbComplex meaning a complex summary. All other parameters are outputs.
    ''' The names lsSoortNaam, lsStructuurAsbestNaam and lsConditieAsbestNaam are only passed on in
    ''' the library branch, while liInvloed, liPlaats, liGebruik and the sample outputs are only set
    ''' in the "1996" branch.
    ''' </summary>
    Public Sub BepaalRisicoPunten(ByRef liLooper As Short, ByRef liLooper2 As Short, ByRef liType As Short, ByRef lsTypeNaam As String, ByRef liSoort As Short, ByRef liMonsterFlag As Short, ByRef lsMonsterNaam As String, ByRef liStruc As Short, ByRef liCond As Short, ByRef liInvloed As Short, ByRef liPlaats As Short, ByRef liGebruik As Short, ByRef liEind As Short, ByRef liPuntenTotaal As Integer, ByRef lsTypePunten As String, ByRef lsPlaatsProduct As String, ByRef lsPlaatsPunten As String, ByRef lsSoortNaam As String, ByRef lsStructuurAsbestNaam As String, ByRef lsConditieAsbestNaam As String)
        Dim lsMonsters As String
        Dim lsMonster As String
        Dim lsMonsterG As String
        Dim lsType As String
        Dim lsPlaats As String
        Dim lsNr As String
        Dim j As Integer
        Dim k As Integer
        Dim i As Integer
        Dim lsProductEigenschap As String

        ' Clears the outputs that both branches rely on, so values left by an earlier call cannot
        ' leak into this result; the total must start at 0 because the "1996" scoring only adds to
        ' it.
        lsProductEigenschap = ""
        liPuntenTotaal = 0
        lsTypeNaam = ""
        lsTypePunten = ""
        lsPlaatsProduct = ""
        lsPlaatsPunten = ""

        '--------------------------------------------------------------------
        'BepaalRisicoPunten Asbest
        '--------------------------------------------------------------------
        If gsMethodeRisicopunten <> "1996" Then
            '// Bepaal met behulp van alle config bestanden (centraal en sectoren) wat de punten zijn van alle onderdelen van het asbestproduct. Reduceer de beoordeling van inventarisatie en de risicoanalyse tot 1 gedeelte programmacode, zodat controle nog slechts essentieel is in 1 deel programmacode.

            Dim resultaatErrorCodeTotaalPuntenAfgeleverdProduct As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.BepaalRisicoBeoordeling_ErrorStructure
            ' Defaults apply unless a plan is selected (-1 means none). Each of the four files is
            ' replaced independently, and only when the plan's file name exists directly under
            ' gsDirConfigCentraal. The check concatenates without a separator, so that directory
            ' string must already end in one.
            Dim sInvestigationPlanFileName As String
            Dim strTypeAsbestFile As String = "TypeAsbest.DAT"
            Dim strSoortAsbestFile As String = "SoortAsbest.dat"
            Dim strOppervlakteStructuurFile As String = "OppervlakteStructuur.dat"
            Dim strOppervlakteConditieFile As String = "OppervlakteConditie.dat"
            If giInvestigationPlanSelected > -1 Then
                sInvestigationPlanFileName = gsInvestigationPlan(giInvestigationPlanSelected).TypeAsbestFile
                If file.Exists(gsDirConfigCentraal & sInvestigationPlanFileName) Then
                    strTypeAsbestFile = sInvestigationPlanFileName
                End If
                sInvestigationPlanFileName = gsInvestigationPlan(giInvestigationPlanSelected).SoortAsbestFile
                If file.Exists(gsDirConfigCentraal & sInvestigationPlanFileName) Then
                    strSoortAsbestFile = sInvestigationPlanFileName
                End If
                sInvestigationPlanFileName = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteStructuurFile
                If file.Exists(gsDirConfigCentraal & sInvestigationPlanFileName) Then
                    strOppervlakteStructuurFile = sInvestigationPlanFileName
                End If
                sInvestigationPlanFileName = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteConditieFile
                If file.Exists(gsDirConfigCentraal & sInvestigationPlanFileName) Then
                    strOppervlakteConditieFile = sInvestigationPlanFileName
                End If
            End If
            '// Selecteer het juiste Asbestproduct bij passende vlakke summary-object.
            Dim strTypeAsbest As String = ""
            Dim strSoortAsbest As String
            Dim strOppAsbestStructuur As String
            Dim strOppAsbestConditie As String
            ' Complex-summary mode: liLooper2 then indexes gs5Records rather than the object
            ' arrays, and the object index stored in that record is used to find the matching
            ' component.
            If gbComplex And liLooper = -1 Then
                '// Dit is de summary van een complex.
                '// Zoek in alle objecten van het complex naar de juiste index karakteristieken 
                '// die correspondeert met de uitsortering van het recordtype 14.

                '// Selectie van het uiteindelijke object is hetgeen wat zichtbaar en leidend
                '// is voor het bepalen van objectcode van het specifieke object.
                Dim lsIndex As String = gsRALVORIAGeneral.GetField(gs5Records(liLooper2), FieldName._5_ObjectIndex)
                ' Starting empty lets the outer loop tell whether a match with a type was found;
                ' with no match both strings go to the library as "".
                strTypeAsbest = ""
                strSoortAsbest = ""
                Dim liLoopObj As Integer
                Dim liLoopComplex As Integer
                Dim liObjectNummer As Integer
                Dim liNrObjectsInComplex As Integer
                If giNrRecord1 > 0 Then
                    liObjectNummer = giNrRecord1
                    For liLoopObj = 1 To liObjectNummer
                        If giNrRecord2(liLoopObj) > 0 Then
                            liNrObjectsInComplex = giNrRecord2(liLoopObj)
                            For liLoopComplex = 1 To liNrObjectsInComplex
                                If gsObjectIndex(liLoopObj, liLoopComplex) = lsIndex Then
                                    strTypeAsbest = gsObjectTypeAsbest(liLoopObj, liLoopComplex)
                                    strSoortAsbest = gsObjectSoortAsbest(liLoopObj, liLoopComplex)
                                    Exit For
                                End If
                            Next liLoopComplex
                            ' Only a non-empty type ends the search. A match whose type is "" lets
                            ' the scan continue, and a later component with the same index may
                            ' then supply type and kind.
                            If strTypeAsbest <> "" Then Exit For
                        End If
                    Next liLoopObj
                End If
                ' Structure and condition come from the summary record itself, not from the
                ' matched component, so a complex can combine one component's type with the
                ' summary's surface values.
                strOppAsbestStructuur = gsRALVORIAGeneral.GetField(gs5Records(liLooper2), FieldName._5_Structuur)
                strOppAsbestConditie = gsRALVORIAGeneral.GetField(gs5Records(liLooper2), FieldName._5_Conditie)
            Else
                '// Object of objectonderdeel heeft maar 1 Asbestproduct.
                strTypeAsbest = gsObjectTypeAsbest(liLooper, liLooper2)
                ' Plain object or component: all four properties come from the same array cell.
                strSoortAsbest = gsObjectSoortAsbest(liLooper, liLooper2)
                strOppAsbestStructuur = gsObjectOppStructuur(liLooper, liLooper2)
                strOppAsbestConditie = gsObjectOppConditie(liLooper, liLooper2)
            End If
            '// Sectoren kunnen verschillen van waardes van objectcodes.
            resultaatErrorCodeTotaalPuntenAfgeleverdProduct = gsRALVORIAAsbestos.BepaalRisicoBeoordeling("", liPuntenTotaal, liEind, strTypeAsbest, liType, lsTypeNaam, lsTypePunten, strSoortAsbest, liSoort, lsSoortNaam, strOppAsbestStructuur, liStruc, lsStructuurAsbestNaam, strOppAsbestConditie, liCond, lsConditieAsbestNaam, gsDirConfigCentraal, CFDIR, strTypeAsbestFile, strSoortAsbestFile, strOppervlakteStructuurFile, strOppervlakteConditieFile)
            ' The call above receives this method's output parameters together with the four input
            ' texts, both config directories and the chosen file names. This branch assigns no
            ' outputs itself beyond the reset at the top. Any code other than 0 gets no separate
            ' handling, so the caller gets no error signal from here.
            With resultaatErrorCodeTotaalPuntenAfgeleverdProduct
                Select Case .Code
                    Case 0
                        '// Default/Ok.
                    Case Else
                End Select
            End With
        Else
            '--------------------------------------------------------------------
            'BepaalRisicoPunten Asbest 1996 (Originele programmacode)
            '--------------------------------------------------------------------

            '-----Type Asbestproduct
            If gsMethodeRisicopunten = "1996" Then
                ' Known types add fixed points. Any other text may carry its own points in a
                ' trailing bracket of zero, one or two characters; anything else sets the 1000
                ' marker.
                Select Case LCase(Trim(gsObjectTypeAsbest(liLooper, liLooper2)))
                    Case "spuitasbest"
                        liType = 1
                        liPuntenTotaal = liPuntenTotaal + 20
                    Case "asbesthoudend stucwerk", "brandwerende platen", "asbestkarton"
                        liType = 2
                        liPuntenTotaal = liPuntenTotaal + 10
                    Case "producten van asbestcement"
                        liType = 3
                        liPuntenTotaal = liPuntenTotaal + 5
                    Case "resten asbesthoudende stof"
                        liType = 4
                        liPuntenTotaal = liPuntenTotaal + 20
                    Case "asbestcement golfplaten"
                        liType = 5
                        liPuntenTotaal = liPuntenTotaal + 5
                    ' Example: "Vloerzeil (15)" has length 14 and "(" at position 11. The third
                    ' test matches, so lsTypeNaam becomes "Vloerzeil " with its trailing space,
                    ' lsTypePunten becomes "15", and 15 points are added.
                    Case Else
                        liType = 6
                        If Right(Trim(gsObjectTypeAsbest(liLooper, liLooper2)), 1) = ")" Then
                            ' gevonden string evt. extra string tussen haakjes
                            lsType = Trim(gsObjectTypeAsbest(liLooper, liLooper2))
                            ' "()" yields the name without brackets but no points, so the total
                            ' becomes 1000. Three or more characters inside the bracket fall to
                            ' the final Else and also give 1000.
                            If Mid(lsType, Len(lsType) - 1, 1) = "(" Then
                                lsTypeNaam = Left(lsType, Len(lsType) - 2)
                                lsTypePunten = ""
                                liPuntenTotaal = 1000
                            ElseIf Mid(lsType, Len(lsType) - 2, 1) = "(" Then
                                lsTypeNaam = Left(lsType, Len(lsType) - 3)
                                lsTypePunten = Mid(lsType, Len(lsType) - 1, 1)
                                liPuntenTotaal = liPuntenTotaal + Val(lsTypePunten)
                            ElseIf Mid(lsType, Len(lsType) - 3, 1) = "(" Then
                                lsTypeNaam = Left(lsType, Len(lsType) - 4)
                                lsTypePunten = Mid(lsType, Len(lsType) - 2, 2)
                                liPuntenTotaal = liPuntenTotaal + Val(lsTypePunten)
                            Else
                                lsTypeNaam = lsType
                                lsTypePunten = ""
                                liPuntenTotaal = 1000
                            End If
                        Else
                            lsTypeNaam = Trim(gsObjectTypeAsbest(liLooper, liLooper2))
                            liPuntenTotaal = 1000
                        End If
                End Select
            End If

            '-----Soort Asbestproduct
            If gsMethodeRisicopunten = "1996" Then
                ' Kind of asbestos: amosite and crocidolite add 2, "chrysotiel of anders" adds 0.
                ' Any other text gives liSoort 4 and overwrites whatever total has been built so
                ' far with 1000.
                Select Case LCase(Trim(gsObjectSoortAsbest(liLooper, liLooper2)))
                    Case "crocidoliet (blauw asbest)"
                        liSoort = 1
                        liPuntenTotaal = liPuntenTotaal + 2
                    Case "amosiet"
                        liSoort = 2
                        liPuntenTotaal = liPuntenTotaal + 2
                    Case "chrysotiel of anders"
                        liSoort = 3
                        liPuntenTotaal = liPuntenTotaal + 0
                    Case Else
                        liSoort = 4
                        liPuntenTotaal = 1000
                End Select
            Else
                Select Case LCase(Trim(gsObjectSoortAsbest(liLooper, liLooper2)))
                    Case "amfibool"
                        liSoort = 1
                        liPuntenTotaal = liPuntenTotaal + 2
                    Case "serpentijn"
                        liSoort = 2
                        liPuntenTotaal = liPuntenTotaal + 0
                    Case Else
                        liSoort = 3
                        liPuntenTotaal = 1000
                End Select
            End If

            '-----Monsters
            liMonsterFlag = 0
            ' The sample outputs do not change the point total; they only report which samples
            ' were analysed.
            lsMonsterNaam = ""
            ' Pairs two semicolon lists by position: names from GetMonsterNamen14Record and flags
            ' from gsObjectMonstergeanalyseerd. Example: names "M1;M2;M3" with flags "N;J;J" give
            ' lsMonsterNaam "M2, M3" and liMonsterFlag -1. A flag list shorter than the name list
            ' leaves later names with flag "".
            If gsObjectMonstergeanalyseerd(liLooper, liLooper2) <> "" Then
                lsMonsters = Trim(GetMonsterNamen14Record(liLooper, liLooper2, lsProductEigenschap, True, ""))
                lsMonsterG = Trim(gsObjectMonstergeanalyseerd(liLooper, liLooper2))
                ' Runs at least once and stops when the name list is used up, so extra flags are
                ' ignored. An empty name list still makes one pass with an empty name.
                Do
                    If InStr(lsMonsters, ";") > 0 Then
                        lsMonster = Left(lsMonsters, InStr(lsMonsters, ";") - 1)
                        lsMonsters = Mid(lsMonsters, InStr(lsMonsters, ";") + 1)
                        If InStr(lsMonsterG, ";") > 0 Then
                            lsNr = Left(lsMonsterG, InStr(lsMonsterG, ";") - 1)
                            lsMonsterG = Mid(lsMonsterG, InStr(lsMonsterG, ";") + 1)
                        Else
                            lsNr = lsMonsterG
                            lsMonsterG = ""
                        End If
                    Else
                        lsMonster = lsMonsters
                        lsMonsters = ""
                        If InStr(lsMonsterG, ";") > 0 Then
                            lsNr = Left(lsMonsterG, InStr(lsMonsterG, ";") - 1)
                            lsMonsterG = Mid(lsMonsterG, InStr(lsMonsterG, ";") + 1)
                        Else
                            lsNr = lsMonsterG
                            lsMonsterG = ""
                        End If
                    End If
                    ' Only an exact, case-sensitive "J" counts; the pieces are not trimmed after
                    ' splitting, so " J" does not match.
                    If lsNr = "J" Then
                        liMonsterFlag = -1
                        If lsMonsterNaam <> "" Then lsMonsterNaam = lsMonsterNaam & ", "
                        lsMonsterNaam = lsMonsterNaam & lsMonster
                    End If
                Loop Until lsMonsters = ""
            Else
                liMonsterFlag = 0
                lsMonsterNaam = ""
            End If

            '-----Oppervlakte structuur
            Select Case LCase(Trim(gsObjectOppStructuur(liLooper, liLooper2)))
                ' Surface structure: open 10, closed but unshielded 5, shielded 0. Unknown text
                ' gives class 4 and resets the total to 1000.
                Case "open vezelstructuur"
                    liStruc = 1
                    liPuntenTotaal = liPuntenTotaal + 10
                Case "gesloten vezelstructuur, maar niet volledig afgeschermd"
                    liStruc = 2
                    liPuntenTotaal = liPuntenTotaal + 5
                Case "afgeschermd dicht oppervlak door niet asbesthoudend constructie-onderdeel van het gebouw"
                    liStruc = 3
                    liPuntenTotaal = liPuntenTotaal + 0
                Case Else
                    liStruc = 4
                    liPuntenTotaal = 1000
            End Select

            '-----Oppervlakte conditie
            Select Case LCase(Trim(gsObjectOppConditie(liLooper, liLooper2)))
                ' Surface condition: heavily damaged 6, lightly damaged 3, undamaged 0. Unknown
                ' text again sets the 1000 marker.
                Case "sterk beschadigd/verweerd"
                    liCond = 1
                    liPuntenTotaal = liPuntenTotaal + 6
                Case "licht beschadigd/verweerd"
                    liCond = 2
                    liPuntenTotaal = liPuntenTotaal + 3
                Case "geen beschadigingen"
                    liCond = 3
                    liPuntenTotaal = liPuntenTotaal + 0
                Case Else
                    liCond = 4
                    liPuntenTotaal = 1000
            End Select

            ' Outside influence, place and room use are scored only in this branch.
            If gsMethodeRisicopunten = "1996" Then
                '-----Invloed van buitenaf
                If Len(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2))) = 9 Then
                    ' The trimmed value must be exactly nine characters, one per influence, and
                    ' every "1" adds its points. Example: "100000110" adds 10 + 7 + 3 = 20, and
                    ' liInvloed ends at 8 because later positions overwrite it. With no "1" at
                    ' all, liInvloed keeps the value it came in with.
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 1, 1) = "1" Then
                        liInvloed = 1
                        liPuntenTotaal = liPuntenTotaal + 10
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 2, 1) = "1" Then
                        liInvloed = 2
                        liPuntenTotaal = liPuntenTotaal + 10
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 3, 1) = "1" Then
                        liInvloed = 3
                        liPuntenTotaal = liPuntenTotaal + 10
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 4, 1) = "1" Then
                        liInvloed = 4
                        liPuntenTotaal = liPuntenTotaal + 10
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 5, 1) = "1" Then
                        liInvloed = 5
                        liPuntenTotaal = liPuntenTotaal + 10
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 6, 1) = "1" Then
                        liInvloed = 6
                        liPuntenTotaal = liPuntenTotaal + 10
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 7, 1) = "1" Then
                        liInvloed = 7
                        liPuntenTotaal = liPuntenTotaal + 7
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 8, 1) = "1" Then
                        liInvloed = 8
                        liPuntenTotaal = liPuntenTotaal + 3
                    End If
                    If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 9, 1) = "1" Then
                        liInvloed = 9
                        liPuntenTotaal = liPuntenTotaal + 0
                    End If
                Else
                    liInvloed = 10
                    liPuntenTotaal = 1000
                End If

                '-----Plaats product
                Select Case LCase(Trim(gsObjectPlaatsProduct(liLooper, liLooper2)))
                    ' The three exposed places add 25 each; the sealed places share class 4 with 0
                    ' points.
                    Case "direct in het vertrek"
                        liPlaats = 1
                        liPuntenTotaal = liPuntenTotaal + 25
                    Case "in het luchtsysteem of onderdeel daarvan"
                        liPlaats = 2
                        liPuntenTotaal = liPuntenTotaal + 25
                    Case "achter een verlaagd plafond met open structuur"
                        liPlaats = 3
                        liPuntenTotaal = liPuntenTotaal + 25
                    Case "achter een stofdicht plafond", "in een kruipruimte", "als riolering"
                        liPlaats = 4
                        liPuntenTotaal = liPuntenTotaal + 0
                    Case Else
                        liPlaats = 5
                        ' Unknown places may carry points in a trailing bracket of any length. An
                        ' empty place, a place with no closing bracket, or a malformed bracket
                        ' sets 1000, with lsPlaatsProduct holding the whole text where there is
                        ' one.
                        lsPlaats = Trim(gsObjectPlaatsProduct(liLooper, liLooper2))
                        If Trim(lsPlaats) <> "" Then
                            If Right(lsPlaats, 1) = ")" Then
                                ' Scans backwards from just before ")" for the nearest "(".
                                ' Example: "In de kelder (12)" gives k = 17 and j = 14.
                                k = Len(Trim(lsPlaats))
                                j = 0
                                If k > 2 Then
                                    For i = k - 1 To 1 Step -1
                                        If Mid(Trim(lsPlaats), i, 1) = "(" Then
                                            j = i
                                            Exit For
                                        End If
                                    Next i
                                End If
                            Else
                                j = 0
                                k = 0
                            End If
                            ' Requires text before the bracket (j > 1) and at least one character
                            ' inside it (k - j > 1). In the example, lsPlaatsPunten is "12" and
                            ' lsPlaatsProduct is "In de kelder " with its trailing space.
                            If j > 1 And k > 0 And k = Len(Trim(lsPlaats)) And k - j > 1 Then
                                lsMonster = Mid(lsPlaats, j + 1, k - j - 1)
                                lsPlaatsProduct = Mid(lsPlaats, 1, j - 1)
                                lsPlaatsPunten = lsMonster
                                ' Bracket text that does not convert with CShort marks the
                                ' total like an unknown place.
                                Try
                                    ' lsMonster is reused here as scratch for the bracket content.
                                    liPuntenTotaal = liPuntenTotaal + CShort(lsMonster)
                                Catch ex As InvalidCastException
                                    liPuntenTotaal = 1000
                                Catch ex As OverflowException
                                    liPuntenTotaal = 1000
                                End Try
                            Else
                                lsPlaatsProduct = lsPlaats
                                liPuntenTotaal = 1000
                            End If
                        Else
                            liPuntenTotaal = 1000
                        End If
                End Select

                '-----Gebruik ruimte
                Select Case LCase(Trim(gsObjectGebruikRuimte(liLooper, liLooper2)))
                    ' Room use: children, young people or athletes 25, continuous use by several
                    ' people 20, occasional use 8, rarely or never 0; anything else gives 1000.
                    Case "ruimte wordt regelmatig gebruikt door kinderen, jongeren of sporters"
                        liGebruik = 1
                        liPuntenTotaal = liPuntenTotaal + 25
                    Case "ruimte wordt voortdurend gebruikt door meerdere personen"
                        liGebruik = 2
                        liPuntenTotaal = liPuntenTotaal + 20
                    Case "ruimte wordt af en toe gebruikt"
                        liGebruik = 3
                        liPuntenTotaal = liPuntenTotaal + 8
                    Case "ruimte wordt zelden of nooit gebruikt"
                        liGebruik = 4
                        liPuntenTotaal = liPuntenTotaal + 0
                    Case Else
                        liGebruik = 5
                        liPuntenTotaal = 1000
                End Select
            End If

            '-----Eindklasse
            If gsMethodeRisicopunten = "1996" Then
                ' Cases are tested in order, so the 1000 marker is caught first and gives end
                ' class 0 even after later additions. Example: sprayed asbestos 20 + crocidolite 2
                ' + open 10 + heavily damaged 6 + one influence 10 + directly in the room 25 +
                ' children 25 = 98, which gives class 3; a total of 75 gives class 2.
                Select Case liPuntenTotaal
                    Case Is > 999
                        liEind = 0
                    Case Is >= 80
                        liEind = 3
                    Case Is < 70
                        liEind = 1
                    Case 70 To 79
                        liEind = 2
                End Select
            Else
                Select Case liPuntenTotaal
                    Case Is > 999
                        liEind = 0
                    Case Is >= 20
                        liEind = 3
                    Case Is < 15
                        liEind = 1
                    Case 15 To 20
                        liEind = 2
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' WAIT is not read; the only effect is handing a fixed break instruction string to LKE.
    ''' </summary>
    Public Sub NieuweSectie(ByRef WAIT As Boolean)
        LKE("[InsertBreak .Type = 2]")
    End Sub

End Module
