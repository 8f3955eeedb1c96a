' Reads the project file's format tag from its first line, hands loading to the matching version
' reader, and then post-processes the global arrays that reader filled. The post-processing gives
' sources without a source number a running number and, when zaltafen.txt is absent, clears some
' risk classes. It also builds one earlier-investigation record from the single-value fields when
' none was loaded, and corrects analysis sample types using the type-14 records. All data is
' exchanged through module-level globals, so the version reader must run before these steps.
Imports System.IO

Partial Module ALGEMEE1
    Public Sub READAPR()
        Dim iMs As Object, iNr As Object, iTel1 As Short
        Dim sAPR1 As String, sLijn As String
        Dim MonsterTemp As Object, ValueTemp As Object, sSoort As Object
        Dim iAnalyse As Object, iRec As Object
        Dim iFile As Integer

        ' In "-BLO" mode READAPRV25 does the whole job and none of the post-processing below runs.
        If gsRapRax = "-BLO" Then
            Call READAPRV25()
            Exit Sub
        End If
        ' The file is opened only to read its first line and is closed again before any version
        ' reader is called.
        iFile = FreeFile()
        FileOpen(iFile, PROJECT, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        sLijn = LineInput(iFile)
        FileClose(iFile)

        sAPR1 = Trim(sLijn)
        ' Drops as many leading characters as the trimmed DLIM is long; e.g. with a
        ' three-character DLIM, the rest of the line (say "v13") is the tag, compared
        ' case-insensitively below.
        sAPR1 = Mid(sAPR1, (Len(Trim(DLIM)) + 1))

        Select Case UCase(sAPR1)
            Case "V0"
                Call READAPRV0()
            Case "V1"
                Call READAPRV1()
            Case "V13"
                Call READAPRV13()
            Case "V13B"
                Call READAPRV13B()
            Case "V20"
                Call READAPRV20()
            Case "V21"
                Call READAPRV21()
            ' Any unrecognised or empty tag falls through to READAPRV22, so an unknown version
            ' never stops loading here.
            Case Else
                Call READAPRV22()
        End Select
        ' The counter runs across all objects in order and advances for every source, numbered or
        ' not; e.g. objects with 2 and 3 sources give the second object's first source the number
        ' 3.
        iTel1 = 0
        If giNrRecord1 > 0 Then
            For iMs = 1 To giNrRecord1
                If giNrRecord2(iMs) > 0 Then
                    For iNr = 1 To giNrRecord2(iMs)
                        iTel1 = iTel1 + 1
                        If gsObjectBronnummer(iMs, iNr) = "" Then gsObjectBronnummer(iMs, iNr) = iTel1
                    Next iNr
                End If
            Next iMs
        End If

        ' Risk classes are cleared only when zaltafen.txt is absent from the central config
        ' folder. They are cleared only for sources whose confirmation value is "2".
        If Not (file.Exists(gsDirConfigCentraal & "zaltafen.txt")) Then
            If giNrRecord1 > 0 Then
                For iMs = 1 To giNrRecord1
                    If giNrRecord2(iMs) > 0 Then
                        For iNr = 1 To giNrRecord2(iMs)
                            If gsObjectBevestigingVermoedenAsbest(iMs, iNr) = "2" Then
                                gsRisicoklasse(iMs, iNr) = ""
                            End If
                        Next iNr
                    End If
                Next iMs
            End If
        End If

' start wijzigingen 17 feb 2010 (eerder uitgevoerd onderzoek)
        If giNrEerderUitgevoerdOnderzoek = 0 Then
            ' A record is synthesised only when no earlier-investigation rows were loaded but at
            ' least one of the seven single-value fields has text.
            If Trim(gsEerderUitgeverDoor) <> "" Or Trim(gsEerderUitgeverSCA) <> "" Or Trim(gsEerderUitgeverDIA) <> "" Or Trim(gsEerderUitgeverIDDIA) <> "" Or _
                 Trim(gsEerderUitgeverRapportnummer) <> "" Or Trim(gsEerderUitgeverVrijgave) <> "" Or Trim(gsEerderUitgeverToelichting) <> "" Then
                giNrEerderUitgevoerdOnderzoek = 1
                ' ReDim without Preserve gives a fresh array whose index 1 is used and index 0
                ' stays unused.
                ReDim gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek)
                ' The record is one pipe-separated line with tag 29, then by, SCA, DIA, ID-DIA,
                ' report number, release and note.
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = "29|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverDoor) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverSCA) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverDIA) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverIDDIA) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverRapportnummer) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverVrijgave) & "|"
                ' Line breaks in the note become "##" so the record stays on one line.
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Replace(Trim(gsEerderUitgeverToelichting), vbCrLf, "##") & "|"
                ' The report number is written a second time, followed by a final field of 1.
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & Trim(gsEerderUitgeverRapportnummer) & "|"
                gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) = gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek) & "1|"
            End If
        End If
        ' einde wijzigingen 17 feb 2010

        'Monstersoorten controleren
        For iAnalyse = 1 To giNrAnalyseMonsters
            MonsterTemp = gsAnalyseMonsters(iAnalyse).AnlMons
            ValueTemp = gsAnalyseMonsters(iAnalyse).Monstersoort
            sSoort = ""
            If giNr14Records > 0 Then
                ' Linear search; the first type-14 record whose field 4 matches the sample name
                ' case-insensitively supplies field 3 as the sample-kind code.
                For iRec = 1 To giNr14Records
                    sAPR1 = GetField(gs14Records(iRec), 4)
                    If LCase(sAPR1) = LCase(MonsterTemp) Then
                        sSoort = GetField(gs14Records(iRec), 3)
                        Exit For
                    End If
                Next iRec
            End If
            ' Without a matching record, or with a code outside 1 to 6, the stored sample type is
            ' left unchanged.
            If sSoort <> "" Then
                ' A value is kept when it already names the kind (full word, word plus MONSTER, or
                ' letter). Anything else is overwritten with the canonical name.
                If sSoort = "1" Then                                         'materiaal
                    If Not (UCase(ValueTemp) = "MATERIAAL" Or UCase(ValueTemp) = "MATERIAALMONSTER" Or UCase(ValueTemp) = "M") Then
                        gsAnalyseMonsters(iAnalyse).Monstersoort = "Materiaal"
                    End If
                ElseIf sSoort = "2" Then                                     'lucht
                    If Not (UCase(ValueTemp) = "LUCHT" Or UCase(ValueTemp) = "LUCHTMONSTER" Or UCase(ValueTemp) = "L") Then
                        gsAnalyseMonsters(iAnalyse).Monstersoort = "Lucht"
                    End If
                ElseIf sSoort = "3" Then                                     'kleef
                    If Not (UCase(ValueTemp) = "KLEEF" Or UCase(ValueTemp) = "KLEEFMONSTER" Or UCase(ValueTemp) = "K") Then
                        gsAnalyseMonsters(iAnalyse).Monstersoort = "Kleef"
                    End If
                ElseIf sSoort = "4" Then                                     'veeg
                    If Not (UCase(ValueTemp) = "VEEG" Or UCase(ValueTemp) = "VEEGMONSTER" Or UCase(ValueTemp) = "V") Then
                        gsAnalyseMonsters(iAnalyse).Monstersoort = "Veeg"
                    End If
                ElseIf sSoort = "5" Then                                     'visueel
                    ' Visual samples accept the letter A, since V is already used for veeg.
                    If Not (UCase(ValueTemp) = "VISUEEL" Or UCase(ValueTemp) = "VISUEELMONSTER" Or UCase(ValueTemp) = "A") Then
                        gsAnalyseMonsters(iAnalyse).Monstersoort = "Visueel"
                    End If
                ElseIf sSoort = "6" Then
                    ' For kind 6 a blank value also counts as valid and stays blank.
                    If Not (UCase(ValueTemp) = "OVERIG" Or UCase(ValueTemp) = "OVERIGMONSTER" Or UCase(ValueTemp) = "O" Or UCase(ValueTemp) = "") Then
                        gsAnalyseMonsters(iAnalyse).Monstersoort = "Overig"
                    End If
                End If
            End If

        Next iAnalyse

    End Sub

End Module
