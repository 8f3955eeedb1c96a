Partial Module WORD2

    ' --- AANGETROFFENASBESTFotoVlgsFind
    ' --- 12-01-2005 Bevestigingvermodenasbest added
    ' --- 27-01-2005 beperken bronnr added
    ' --- 03-02-2005 Cad-tekeningen added
    ' --- 06-01-2006 VolgNorm13Lab toegevoegd
    ' --- 02-12-2013 fotonummer uit xtraveld opnieuw bepalen
    ' --- 10-04-2014 Sorteren inleiding
    ' --- 17-07-2015 opdelen in bronnen met meerdere adressen
    ' --- 12-10-2016 Algemene inleidingen niet in deze sub plaatsen
    ' --- 22-11-2016 OBJLEKDNMMBRNMNRRNGVN6 toegevoegd
    ' --- 30-11-2017 Wijzigingen voor Vlaanderen
    ' --- 06-12-2017 voorwaarde voor opdelen in bronnen met meerdere adressen eruit
    ' --- 06-02-2018 pdf-bestanden toegekomen
    ' --- 23-04-2019 mogelijk widow-letter in tabel voorkomen
    ' --- 21-02-2020 Samennummeren van bronnen met meerdere adressen
    Public Sub AangetroffenAsbestFotoVlgsFindWW(ByRef Inleiding As String,
                                                ByRef lsVoorNa As String, ByRef lsFontSize As String, ByRef lsFont As String,
                                                ByRef lsFototekst As String, ByRef lsBreedteFoto As String, ByRef lsHoogteFoto As String, ByRef lsOpmerking As String,
                                                ByRef lsAlleenMetMonster As String, ByRef lsGeenBevestiging As String, ByRef lsFontSizeGroot As String, ByRef lsLegendaInfo As String,
                                                ByRef lsSoortAsbest As String,
                                                ByRef lsTeTonen As String, ByRef lsRegelScheidingTussenTabellen As String, ByRef lsNietOfWelAsbesthoudendeTonen As String, ByRef lsMacroData As String, ByRef lsMacroDataTussenRegel As String, ByRef lsMacroDataFotoRegel As String, ByRef lsBeperkenBronnummer As String,
                                                ByRef lsVolgorde As String, ByRef lsLayout As String, ByRef lsMonsternamenUitschrijven As String, ByRef lsSorterenBronnummer As String, ByRef lsFotoSlechts1Groot As String, ByRef lsBreedteFotoVol As String, ByRef lsHoogteFotoVol As String, ByRef lsFontSizeGrootVol As String,
                                                ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        ' The derived widths, font sizes and photo sizes declared here are worked out once per
        ' call and reused for every table. liRijen, lbTonen and the lsBronVeld, lsKolom and
        ' lsExtra strings are reused from record to record.
        Dim liFontSizeGrootVol As Short
        Dim lsExtra10 As String
        Dim lsExtra11 As String
        Dim lsExtra19 As String
        Dim lsExtra20 As String
        Dim lsExtra21 As String
        Dim lsExtra22 As String
        Dim lsKolomBreedte1 As String
        Dim lsKolomBreedte2 As String
        Dim liTabel As Short
        Dim liRecord2 As Short
        ' Stays empty unless the layout is 2, 4 or 5, the only layouts whose tables get a column A
        ' width command.
        Dim lsKolomBreedteA As String = "" '   breedte van kolom A
        Dim lbTonen As Boolean
        Dim liRecord1 As Short
        Dim liRijen As Short
        Dim liKolommen As Short
        Dim lsKolomAfstand As String
        Dim ldFontSize As Double
        Dim liFontSizeGroot As Short
        Dim lsNa As String
        Dim lsVoor As String
        Dim liFout As Short
        Dim liBestand As Short
        Dim liFoto As Short
        Dim lsTemp As String
        ' Starts empty and stays empty when no photo height is given, so an empty height can reach
        ' lsParameters(6) and the photo placing call.
        Dim lsFotoHoogte As String = ""
        Dim lsFotoBreedte As String
        Dim lbBronTonen As Boolean
        Dim lbFotoAanwezig As Boolean
        Dim lsFotoHoogteVol As String = ""
        Dim lsFotoBreedteVol As String = ""
        Dim lsMonsterUitslag As String = ""
        Dim lsExtra09 As String = ""
        ' Cleared once a PDF has been placed. After that, a separator before the next table is
        ' written only for lsRegelScheidingTussenTabellen "2".
        Dim lbScheiding As Boolean = True
        ' Only "1" and "2" in RUBRIEK(38) are taken over; any other value, blank included, leaves
        ' "0".
        Dim lsSamenNummeren As String = "0"
        If RUBRIEK(38) = "1" Then
            lsSamenNummeren = "1"
        End If
        If RUBRIEK(38) = "2" Then
            lsSamenNummeren = "2"
        End If
        ' A blank RUBRIEK(39) becomes "1". Any other text is passed on unchanged as the last
        ' argument of AangetroffenAsbestFotoVlgsFindPlaatsen.
        Dim lsRubriek39 As String = "1"
        If RUBRIEK(39) = "" Then
            lsRubriek39 = "1"
        Else
            lsRubriek39 = RUBRIEK(39)
        End If
        ' Mode "1" is honoured only when gbComplex is True. Otherwise it drops to "0" before any
        ' later step reads it, so Objectdata2TempArray is never called outside that case.
        If gbComplex = False And lsSamenNummeren = "1" Then
            lsSamenNummeren = "0"
        End If
        ' In mode "1" the bronnummer merge is switched off and Objectdata2TempArray is called with
        ' the sort setting. Both the output path and the no-output path end with
        ' Objectdata2TempArrayReset under the same condition, so keep the two calls paired when
        ' changing this test.
        If lsSamenNummeren = "1" Then
            lsBeperkenBronnummer = "0"
            Objectdata2TempArray(lsSorterenBronnummer)
        End If
        ' With gbComplex True the merge is forced off as well, so the lsVerwerkt-based skipping of
        ' repeated bronnummers below never runs then. Because the parameter is ByRef, the caller
        ' sees "0" too.
        If gbComplex = True Then
            lsBeperkenBronnummer = "0"
        End If
        ' RUBRIEK(40) replaces lsMacroData only when gbComplex is True and the entry is not blank.
        ' lsMacroData is ByRef, so the caller also receives the replacement.
        If gbComplex = True Then
            If RUBRIEK(40) <> "" Then
                lsMacroData = RUBRIEK(40)
            End If
        End If
        ' Starts at zero and is handed to both placing calls for every table of this call, so it
        ' runs across tables rather than per record.
        Dim liFotoTeller As Short = 0
        Dim lsRubriek30 As String
        ' Only the first character of RUBRIEK(30) is kept, so "12" behaves like "1". A blank entry
        ' stays blank.
        lsRubriek30 = RUBRIEK(30)
        If lsRubriek30 <> "" Then
            lsRubriek30 = Mid(lsRubriek30, 1, 1)
        End If
        ' Plain copies of RUBRIEK(31) and RUBRIEK(33) to RUBRIEK(37), read later when lsParameters
        ' is filled. lsRubriek36 is also placed as text above each table.
        Dim lsRubriek31 As String
        lsRubriek31 = RUBRIEK(31)
        Dim lsRubriek33 As String
        lsRubriek33 = RUBRIEK(33)
        Dim lsRubriek34 As String
        lsRubriek34 = RUBRIEK(34)
        Dim lsRubriek35 As String
        lsRubriek35 = RUBRIEK(35)
        Dim lsRubriek36 As String
        lsRubriek36 = RUBRIEK(36)
        Dim lsRubriek37 As String
        lsRubriek37 = RUBRIEK(37)
        ' Fixed gap between table columns, used in every TableColumnWidth command, for both the
        ' main table and the separate photo table.
        lsKolomAfstand = "0.3 cm"
        ' The font size falls back to 10 when blank, or when VALSAFE reads it as below 6 or above
        ' 20. Within the range, the value read by VALSAFE is used as a Double.
        If lsFontSize = "" Then
            ldFontSize = 10
        Else
            If VALSAFE(lsFontSize) < 6 Or VALSAFE(lsFontSize) > 20 Then
                ldFontSize = 10
            Else
                ldFontSize = VALSAFE(lsFontSize)
            End If
        End If
        ' The large font size uses the wider range 8 to 40, with the same fallback of 10.
        ' Assigning to a Short converts any fraction to a whole number.
        If lsFontSizeGroot = "" Then
            liFontSizeGroot = 10
        Else
            If VALSAFE(lsFontSizeGroot) < 8 Or VALSAFE(lsFontSizeGroot) > 40 Then
                liFontSizeGroot = 10
            Else
                liFontSizeGroot = VALSAFE(lsFontSizeGroot)
            End If
        End If
        ' One setting drives both paragraph spacing values, so lsVoor and lsNa are always equal.
        ' Values from 0 to 9 are kept, anything else gives 1 point.
        If Trim(lsVoorNa) = "" Then
            lsVoor = "1"
            lsNa = "1"
        Else
            If VALSAFE(lsVoorNa) < 0 Or VALSAFE(lsVoorNa) > 9 Then
                lsVoor = "1"
                lsNa = "1"
            Else
                ' Trim removes the leading space that Str places before a positive number. For
                ' example, 3 becomes " 3" and then "3".
                lsVoor = Trim(Str(VALSAFE(lsVoorNa)))
                lsNa = Trim(Str(VALSAFE(lsVoorNa)))
            End If
        End If
        ' The photo width accepts 0 to 9, otherwise 7.2. Str always writes a period as decimal
        ' separator, so 6.5 becomes "6.5" whatever the regional settings are.
        If Trim(lsBreedteFoto) = "" Then
            lsFotoBreedte = "7.2"
        Else
            If VALSAFE(lsBreedteFoto) < 0 Or VALSAFE(lsBreedteFoto) > 9 Then
                lsFotoBreedte = "7.2"
            Else
                lsFotoBreedte = Trim(Str(VALSAFE(lsBreedteFoto)))
            End If
        End If
        ' lsFotoBreedte always holds a value at this point, so a blank lsHoogteFoto meets the
        ' first condition and leaves lsFotoHoogte empty. A given height is kept when within 0 to
        ' 10, otherwise it becomes 4.8.
        If Trim(lsHoogteFoto) = "" And Trim(lsFotoBreedte) <> "" Then
        Else
            If Trim(lsHoogteFoto) = "" Then
                lsFotoHoogte = "4.8"
            Else
                If VALSAFE(lsHoogteFoto) < 0 Or VALSAFE(lsHoogteFoto) > 10 Then
                    lsFotoHoogte = "4.8"
                Else
                    lsFotoHoogte = Trim(Str(VALSAFE(lsHoogteFoto)))
                End If
            End If
        End If
        ' The full-size photo settings are read only when lsFotoSlechts1Groot is "1". Otherwise
        ' lsFotoBreedteVol and lsFotoHoogteVol stay empty and liFontSizeGrootVol stays 0 when they
        ' are passed on.
        If lsFotoSlechts1Groot = "1" Then
            ' A blank full width leaves lsFotoBreedteVol empty for now. A given width is kept
            ' within 0 to 17, otherwise it becomes 14.4.
            If Trim(lsBreedteFotoVol) = "" Then
            Else
                If VALSAFE(lsBreedteFotoVol) < 0 Or VALSAFE(lsBreedteFotoVol) > 17 Then
                    lsFotoBreedteVol = "14.4"
                Else
                    lsFotoBreedteVol = Trim(Str(VALSAFE(lsBreedteFotoVol)))
                End If
            End If
            ' A given width with a blank height leaves the height empty. Both blank gives 9.6
            ' here, and a given height is kept within 0 to 30, otherwise 9.6.
            If Trim(lsHoogteFotoVol) = "" And Trim(lsFotoBreedteVol) <> "" Then
            Else
                If Trim(lsHoogteFotoVol) = "" Then
                    lsFotoHoogteVol = "9.6"
                Else
                    If VALSAFE(lsHoogteFotoVol) < 0 Or VALSAFE(lsHoogteFotoVol) > 30 Then
                        lsFotoHoogteVol = "9.6"
                    Else
                        lsFotoHoogteVol = Trim(Str(VALSAFE(lsHoogteFotoVol)))
                    End If
                End If
            End If
            ' The full-size large font defaults to 16 and uses the same 8 to 40 range as
            ' liFontSizeGroot.
            If lsFontSizeGrootVol = "" Then
                liFontSizeGrootVol = 16
            Else
                If VALSAFE(lsFontSizeGrootVol) < 8 Or VALSAFE(lsFontSizeGrootVol) > 40 Then
                    liFontSizeGrootVol = 16
                Else
                    liFontSizeGrootVol = VALSAFE(lsFontSizeGrootVol)
                End If
            End If
            ' This test reads the raw lsHoogteFotoVol input. So both inputs blank gives width
            ' "14.4" with height "9.6", while a given height with a blank width leaves the width
            ' empty.
            If Trim(lsHoogteFotoVol) = "" And Trim(lsFotoBreedteVol) = "" Then
                lsFotoBreedteVol = "14.4"
            End If
        End If
        ' lsOpmerking is rewritten in place, and the caller sees the change: "2" becomes "01" and
        ' "3" becomes "11". Other values pass on unchanged.
        If lsOpmerking = "2" Then
            lsOpmerking = "01"
        Else
            If lsOpmerking = "3" Then
                lsOpmerking = "11"
            End If
        End If
        ' Layouts 2, 4 and 5 use three columns. Column A is the photo width plus 0.5 cm, and the
        ' rest of 16.3 cm is split 40/60 between the text columns. For example, width "7.2" gives
        ' 7.7 for A, leaving 8.6, so about 3.44 cm and 5.16 cm.
        If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
            Dim ldBreedte As Double = -1
            ' If CorrigeerDecimaal or CDbl raises an error, the assignment is skipped and
            ' ldBreedte stays -1. It is then replaced by 7, which is used as it is, without the
            ' extra 0.5.
            On Error Resume Next
            ldBreedte = CDbl(CorrigeerDecimaal(lsFotoBreedte)) + 0.5
            On Error GoTo 0
            If ldBreedte = -1 Then
                ldBreedte = 7
            End If
            ' CStr formats with the current culture's decimal separator, unlike the Str calls
            ' above.
            lsKolomBreedteA = CStr(ldBreedte) + " cm"
            lsKolomBreedte1 = CStr((16.3 - ldBreedte) * 0.4) + " cm"
            lsKolomBreedte2 = CStr((16.3 - ldBreedte) * 0.6) + " cm"
        Else
            ' Two-column layouts use fixed widths of 8 cm and 8.3 cm. Together they make the same
            ' 16.3 cm total that the three-column split divides.
            lsKolomBreedte1 = "8 cm"
            lsKolomBreedte2 = "8.3 cm"
        End If
        ' RUBRIEK(41) is reduced to "1" or "0" and forced to "0" for layouts 2 to 5. So the
        ' separate photo table built further down is only ever made for other layouts.
        Dim lsRubriek41 As String = RUBRIEK(41)
        If lsRubriek41 <> "1" Then
            lsRubriek41 = "0"
        End If
        If lsRubriek41 = "1" Then
            If lsLayout = "2" Or lsLayout = "3" Or lsLayout = "4" Or lsLayout = "5" Then
                lsRubriek41 = "0"
            End If
        End If
        ' The photo table's column widths default to 8 and 8.3. A non-blank RUBRIEK(42) or
        ' RUBRIEK(43) within 0 to 20 replaces them, formatted with Str and trimmed.
        Dim lsFotoKolom1 As String = "8"
        Dim lsFotoKolom2 As String = "8.3"
        If Trim(RUBRIEK(42)) = "" Or VALSAFE(RUBRIEK(42)) < 0 Or VALSAFE(RUBRIEK(42)) > 20 Then
        Else
            lsFotoKolom1 = Trim(Str(VALSAFE(RUBRIEK(42))))
        End If
        If Trim(RUBRIEK(43)) = "" Or VALSAFE(RUBRIEK(43)) < 0 Or VALSAFE(RUBRIEK(43)) > 20 Then
        Else
            lsFotoKolom2 = Trim(Str(VALSAFE(RUBRIEK(43))))
        End If
        ' RUBRIEK(44) and RUBRIEK(45) are reduced to "1" or "0". Both go into lsParameters and to
        ' AangetroffenAsbestFotoVlgsFindPlaatsFoto.
        Dim lsRubriek44 As String = RUBRIEK(44)
        If lsRubriek44 <> "1" Then
            lsRubriek44 = "0"
        End If
        Dim lsRubriek45 As String = RUBRIEK(45)
        If lsRubriek45 <> "1" Then
            lsRubriek45 = "0"
        End If
        ' Each lsToon flag takes the character at the same position in lsTeTonen. The values
        ' assigned below are the defaults for positions that lsTeTonen is too short to reach.
        ' There is no lsToon17, so character 17 is ignored.
        Dim lsToon01 As String = "0"
        Dim lsToon02 As String = "0"
        Dim lsToon03 As String = "0"
        Dim lsToon04 As String
        Dim lsToon05 As String
        Dim lsToon06 As String
        Dim lsToon07 As String
        Dim lsToon08 As String
        Dim lsToon09 As String
        Dim lsToon10 As String
        Dim lsToon11 As String
        Dim lsToon12 As String
        Dim lsToon13 As String
        Dim lsToon14 As String
        Dim lsToon15 As String
        Dim lsToon16 As String
        Dim lsToon18 As String
        Dim lsToon19 As String
        Dim lsToon20 As String
        Dim lsToon21 As String
        Dim lsToon22 As String
        Dim lsToon23 As String
        Dim lsToon24 As String
        Dim lsToon25 As String
        Dim lsToon26 As String
        Dim lsToon27 As String
        Dim lsToon28 As String
        Dim lsToon29 As String
        Dim lsToon30 As String
        Dim lsToon31 As String
        Dim lsToon37 As String
        Dim lsToon38 As String
        Dim lsToon39 As String
        Dim lsExtra01 As String = ""
        Dim lsToon40 As String
        Dim lsExtra02 As String = ""
        Dim lsToon41 As String
        Dim lsExtra03 As String = ""
        Dim lsToon42 As String
        Dim lsExtra04 As String = ""
        Dim lsToon43 As String
        Dim lsExtra05 As String = ""
        Dim lsToon44 As String
        Dim lsExtra06 As String = ""
        Dim lsToon45 As String
        Dim lsExtra07 As String = ""
        Dim lsToon46 As String
        Dim lsExtra08 As String = ""
        Dim lsToon47 As String
        Dim lsToon48 As String
        Dim lsExtra12 As String = ""
        Dim lsToon49 As String
        Dim lsExtra13 As String = ""
        Dim lsToon50 As String
        Dim lsExtra14 As String = ""
        Dim lsExtra15 As String = ""
        Dim lsToon51 As String
        Dim lsToon52 As String
        Dim lsExtra16 As String = ""
        Dim lsToon53 As String
        Dim lsExtra17 As String = ""
        Dim lsExtra18 As String = ""
        ' Default flags: 4 to 7, 9 to 15, 18 and 19 are on ("1"), the others are off ("0"), and
        ' lsToon28 starts empty.
        lsToon04 = "1"
        lsToon05 = "1"
        lsToon06 = "1"
        lsToon07 = "1"
        lsToon08 = "0"
        lsToon09 = "1"
        lsToon10 = "1"
        lsToon11 = "1"
        lsToon12 = "1"
        lsToon13 = "1"
        lsToon14 = "1"
        lsToon15 = "1"
        lsToon16 = "0"
        lsToon18 = "1"
        lsToon19 = "1"
        lsToon20 = "0"
        lsToon21 = "0"
        lsToon22 = "0"
        lsToon23 = "0"
        lsToon24 = "0"
        lsToon25 = "0"
        lsToon26 = "0"
        lsToon27 = "0"
        lsToon28 = ""
        lsToon29 = "0"
        lsToon30 = "0"
        lsToon31 = "0"
        Dim lsToon54 As String
        Dim lsToon55 As String
        Dim lsToon35 As String
        Dim lsToon33 As String
        Dim lsToon32 As String = "0"
        lsToon33 = "0"
        Dim lsToon34 As String = "0"
        lsToon35 = "0"
        Dim lsToon36 As String = "0"
        lsToon37 = "0"
        lsToon38 = "0"
        lsToon39 = "0"
        lsToon40 = "0"
        lsToon41 = "0"
        lsToon42 = "0"
        lsToon43 = "0"
        lsToon44 = "0"
        lsToon45 = "0"
        lsToon46 = "0"
        lsToon47 = "0"
        lsToon48 = "0"
        lsToon49 = "0"
        lsToon50 = "0"
        lsToon51 = "0"
        lsToon52 = "0"
        lsToon53 = "0"
        lsToon54 = "0"
        lsToon55 = "0"
        ' A character overrides its default only when lsTeTonen reaches that position. For
        ' example, lsTeTonen "10" sets lsToon01 to "1" and lsToon02 to "0" and leaves the others
        ' at their defaults. Any character is stored; later tests decide which codes count.
        If Len(lsTeTonen) >= 1 Then
            lsToon01 = Mid(lsTeTonen, 1, 1)
        End If
        If Len(lsTeTonen) >= 2 Then
            lsToon02 = Mid(lsTeTonen, 2, 1)
        End If
        If Len(lsTeTonen) >= 3 Then
            lsToon03 = Mid(lsTeTonen, 3, 1)
        End If
        If Len(lsTeTonen) >= 4 Then
            lsToon04 = Mid(lsTeTonen, 4, 1)
        End If
        If Len(lsTeTonen) >= 5 Then
            lsToon05 = Mid(lsTeTonen, 5, 1)
        End If
        If Len(lsTeTonen) >= 6 Then
            lsToon06 = Mid(lsTeTonen, 6, 1)
        End If
        If Len(lsTeTonen) >= 7 Then
            lsToon07 = Mid(lsTeTonen, 7, 1)
        End If
        If Len(lsTeTonen) >= 8 Then
            lsToon08 = Mid(lsTeTonen, 8, 1)
        End If
        If Len(lsTeTonen) >= 9 Then
            lsToon09 = Mid(lsTeTonen, 9, 1)
        End If
        If Len(lsTeTonen) >= 10 Then
            lsToon10 = Mid(lsTeTonen, 10, 1)
        End If
        If Len(lsTeTonen) >= 11 Then
            lsToon11 = Mid(lsTeTonen, 11, 1)
        End If
        If Len(lsTeTonen) >= 12 Then
            lsToon12 = Mid(lsTeTonen, 12, 1)
        End If
        If Len(lsTeTonen) >= 13 Then
            lsToon13 = Mid(lsTeTonen, 13, 1)
        End If
        If Len(lsTeTonen) >= 14 Then
            lsToon14 = Mid(lsTeTonen, 14, 1)
        End If
        If Len(lsTeTonen) >= 15 Then
            lsToon15 = Mid(lsTeTonen, 15, 1)
        End If
        If Len(lsTeTonen) >= 16 Then
            lsToon16 = Mid(lsTeTonen, 16, 1)
        End If
        If Len(lsTeTonen) >= 18 Then
            lsToon18 = Mid(lsTeTonen, 18, 1)
        End If
        If Len(lsTeTonen) >= 19 Then
            lsToon19 = Mid(lsTeTonen, 19, 1)
        End If
        If Len(lsTeTonen) >= 20 Then
            lsToon20 = Mid(lsTeTonen, 20, 1)
        End If
        If Len(lsTeTonen) >= 21 Then
            lsToon21 = Mid(lsTeTonen, 21, 1)
        End If
        If Len(lsTeTonen) >= 22 Then
            lsToon22 = Mid(lsTeTonen, 22, 1)
        End If
        If Len(lsTeTonen) >= 23 Then
            lsToon23 = Mid(lsTeTonen, 23, 1)
        End If
        If Len(lsTeTonen) >= 24 Then
            lsToon24 = Mid(lsTeTonen, 24, 1)
        End If
        If Len(lsTeTonen) >= 25 Then
            lsToon25 = Mid(lsTeTonen, 25, 1)
        End If
        If Len(lsTeTonen) >= 26 Then
            lsToon26 = Mid(lsTeTonen, 26, 1)
        End If
        If Len(lsTeTonen) >= 27 Then
            lsToon27 = Mid(lsTeTonen, 27, 1)
        End If
        If Len(lsTeTonen) >= 28 Then
            lsToon28 = Mid(lsTeTonen, 28, 1)
        End If
        ' lsToon28 is cleared for layouts 2 to 5 and for any value other than "1" or "2". From
        ' here on it is always "", "1" or "2".
        If lsLayout = "2" Or lsLayout = "3" Or lsLayout = "4" Or lsLayout = "5" Then
            lsToon28 = ""
        End If
        If lsToon28 <> "1" And lsToon28 <> "2" Then
            lsToon28 = ""
        End If
        ' Flags 29 to 55 default to "0", set above, so a short lsTeTonen leaves them off.
        If Len(lsTeTonen) >= 29 Then
            lsToon29 = Mid(lsTeTonen, 29, 1)
        End If
        If Len(lsTeTonen) >= 30 Then
            lsToon30 = Mid(lsTeTonen, 30, 1)
        End If
        If Len(lsTeTonen) >= 31 Then
            lsToon31 = Mid(lsTeTonen, 31, 1)
        End If
        If Len(lsTeTonen) >= 32 Then
            lsToon32 = Mid(lsTeTonen, 32, 1)
        End If
        If Len(lsTeTonen) >= 33 Then
            lsToon33 = Mid(lsTeTonen, 33, 1)
        End If
        If Len(lsTeTonen) >= 34 Then
            lsToon34 = Mid(lsTeTonen, 34, 1)
        End If
        If Len(lsTeTonen) >= 35 Then
            lsToon35 = Mid(lsTeTonen, 35, 1)
        End If
        If Len(lsTeTonen) >= 36 Then
            lsToon36 = Mid(lsTeTonen, 36, 1)
        End If
        If Len(lsTeTonen) >= 37 Then
            lsToon37 = Mid(lsTeTonen, 37, 1)
        End If
        If Len(lsTeTonen) >= 38 Then
            lsToon38 = Mid(lsTeTonen, 38, 1)
        End If
        If Len(lsTeTonen) >= 39 Then
            lsToon39 = Mid(lsTeTonen, 39, 1)
        End If
        If Len(lsTeTonen) >= 40 Then
            lsToon40 = Mid(lsTeTonen, 40, 1)
        End If
        If Len(lsTeTonen) >= 41 Then
            lsToon41 = Mid(lsTeTonen, 41, 1)
        End If
        If Len(lsTeTonen) >= 42 Then
            lsToon42 = Mid(lsTeTonen, 42, 1)
        End If
        If Len(lsTeTonen) >= 43 Then
            lsToon43 = Mid(lsTeTonen, 43, 1)
        End If
        If Len(lsTeTonen) >= 44 Then
            lsToon44 = Mid(lsTeTonen, 44, 1)
        End If
        If Len(lsTeTonen) >= 45 Then
            lsToon45 = Mid(lsTeTonen, 45, 1)
        End If
        If Len(lsTeTonen) >= 46 Then
            lsToon46 = Mid(lsTeTonen, 46, 1)
        End If
        If Len(lsTeTonen) >= 47 Then
            lsToon47 = Mid(lsTeTonen, 47, 1)
        End If
        If Len(lsTeTonen) >= 48 Then
            lsToon48 = Mid(lsTeTonen, 48, 1)
        End If
        If Len(lsTeTonen) >= 49 Then
            lsToon49 = Mid(lsTeTonen, 49, 1)
        End If
        If Len(lsTeTonen) >= 50 Then
            lsToon50 = Mid(lsTeTonen, 50, 1)
        End If
        If Len(lsTeTonen) >= 51 Then
            lsToon51 = Mid(lsTeTonen, 51, 1)
        End If
        If Len(lsTeTonen) >= 52 Then
            lsToon52 = Mid(lsTeTonen, 52, 1)
        End If
        If Len(lsTeTonen) >= 53 Then
            lsToon53 = Mid(lsTeTonen, 53, 1)
        End If
        If Len(lsTeTonen) >= 54 Then
            lsToon54 = Mid(lsTeTonen, 54, 1)
        End If
        If Len(lsTeTonen) >= 55 Then
            lsToon55 = Mid(lsTeTonen, 55, 1)
        End If
        ' Mode "2" is converted here and then set back to "0", so no later test for "1" ever sees
        ' it. With gbComplex True, flags that are on are raised to higher codes and lsToon47 is
        ' switched on; otherwise lsToon47 is switched off.
        If lsSamenNummeren = "2" Then
            If gbComplex = True Then
                If lsToon09 = "1" Then
                    lsToon09 = "3"
                End If
                If lsToon10 = "1" Then
                    lsToon10 = "2"
                End If
                If lsToon14 = "1" Then
                    lsToon14 = "2"
                End If
                If lsToon27 = "1" Then
                    lsToon27 = "2"
                End If
                If lsToon02 = "1" Then
                    lsToon02 = "2"
                End If
                ' The lsToon13 tests run in sequence, but the produced values 6 to 9 match none of
                ' the later tests. So a starting value of 1 to 4 is moved exactly once, for
                ' example "3" becomes "8".
                If lsToon13 = "1" Then
                    lsToon13 = "6"
                End If
                If lsToon13 = "2" Then
                    lsToon13 = "7"
                End If
                If lsToon13 = "3" Then
                    lsToon13 = "8"
                End If
                If lsToon13 = "4" Then
                    lsToon13 = "9"
                End If
                If lsToon55 = "1" Then
                    lsToon55 = "3"
                End If
                If lsToon30 = "1" Then
                    lsToon30 = "2"
                End If
                If lsToon52 = "1" Then
                    lsToon52 = "2"
                End If
                ' lsToon47 is forced here whatever lsTeTonen held at position 47. It adds one row
                ' to each table and goes into lsParameters(57).
                lsToon47 = "1"
                lsSamenNummeren = "0"
            Else
                lsToon47 = "0"
                lsSamenNummeren = "0"
            End If
        End If
        ' When gsExtraVeldenPerAdres is not "1", codes 2 and 3 of lsToon27, lsToon02, lsToon55 and
        ' lsToon30 fold back to "1", also when they came straight from lsTeTonen. lsToon13 codes 6
        ' to 9 and letters A to D fold back to 1 to 4. The raised codes of lsToon09, lsToon10,
        ' lsToon14 and lsToon52 are kept.
        If gsExtraVeldenPerAdres <> "1" Then
            If lsToon27 = "2" Or lsToon27 = "3" Then
                lsToon27 = "1"
            End If
            If lsToon02 = "2" Or lsToon02 = "3" Then
                lsToon02 = "1"
            End If
            ' ToUpper lets both "a" and "A" map to "1"; the same holds for B to D below.
            If lsToon13 = "6" Or lsToon13.ToUpper = "A" Then
                lsToon13 = "1"
            End If
            If lsToon13 = "7" Or lsToon13.ToUpper = "B" Then
                lsToon13 = "2"
            End If
            If lsToon13 = "8" Or lsToon13.ToUpper = "C" Then
                lsToon13 = "3"
            End If
            If lsToon13 = "9" Or lsToon13.ToUpper = "D" Then
                lsToon13 = "4"
            End If
            If lsToon55 = "2" Or lsToon55 = "3" Then
                lsToon55 = "1"
            End If
            If lsToon30 = "2" Or lsToon30 = "3" Then
                lsToon30 = "1"
            End If
        End If
        ' Field texts for the current record. They are passed to the two VerzamelGegevens calls
        ' and then on to the placing calls and lsParameters, and are declared once and reused for
        ' every record.
        Dim lsBronVeld01 As String = ""
        Dim lsBronVeld02 As String = ""
        Dim lsBronVeld03 As String = ""
        ' Pipe-delimited list of upper-cased bronnummers already handled, starting and ending with
        ' "|". Looking up "|X|" therefore matches whole entries only: "|A1|A12|" contains "|A1|"
        ' but not "|A|".
        Dim lsVerwerkt As String = ""
        ' Uses the same delimited scheme for bronnummers whose PDF has already been placed, so
        ' each PDF is inserted at most once per call.
        Dim lsPdfVerwerkt As String = "|"
        Dim lsBronVeld04 As String = ""
        Dim lsBronVeld05 As String = ""
        Dim lsBronVeld06 As String = ""
        Dim lsBronVeld07 As String = ""
        Dim lsBronVeld08 As String = ""
        Dim lsBronVeld09 As String = ""
        Dim lsBronVeld10 As String = ""
        Dim lsBronVeld11 As String = ""
        Dim lsBronVeld12 As String = ""
        Dim liZoek1 As Short
        Dim liZoek2 As Short
        Dim lsBronVeld13 As String = ""
        Dim lsBronVeld14 As String = ""
        Dim lsBronVeld15 As String = ""
        Dim lsBronVeld16 As String = ""
        Dim lsBronVeld17 As String = ""
        Dim lsBronVeld18 As String = ""
        Dim lsBronVeld19 As String = ""
        Dim lsBronVeld20 As String = ""
        Dim lsBronVeld21 As String = ""
        Dim lsBronVeld22 As String = ""
        Dim lsBronVeld23 As String = ""
        Dim lsBronVeld24 As String = ""
        Dim lsBronVeld25 As String = ""
        lsVerwerkt = "|"
        ' An empty lsVolgorde gets a default "#"-separated order. The two defaults list the same
        ' numbers and differ only in how 4, 18, 19 and 5 lead; the choice depends on lsToon18
        ' being "2", "3" or "4". Being ByRef, the default is also returned to the caller.
        If lsVolgorde = "" Then
            If lsToon18 = "2" Or lsToon18 = "3" Or lsToon18 = "4" Then
                lsVolgorde = "18#19#5#4#25#1#6#7#16#8#9#10#11#2#12#13#14#20#21#15#"
            Else
                lsVolgorde = "4#19#18#5#25#1#6#7#16#8#9#10#11#2#12#13#14#20#21#15#"
            End If
        End If
        ' First pass: find out whether any record qualifies. lbTonen turns True on the first
        ' qualifying record; liRijen counts them here, but the writing pass sets it afresh for
        ' each table.
        liRijen = 0
        lbTonen = False
        Dim lsFilter As String = "0"
        ' lsFilter is the first character of RUBRIEK(32), or "0" when that entry is empty. It goes
        ' unchanged to every CheckFilterAangetroffenAsbestFotoVlgsFind call.
        If Len(RUBRIEK(32)) >= 1 Then
            lsFilter = Left(RUBRIEK(32), 1)
        End If
        Dim liVoortgang As Short
        Dim liTotaal As Short
        Dim lsKolom1 As String
        Dim lsKolom2 As String
        Dim lsKolom3 As String
        Dim lsKolom4 As String
        Dim lsKolom5 As String
        Dim lsFotoNummers As String
        Dim lsParameters() As String
        Dim lsFotoSleutel As String
        Dim liAantalFotos As Short
        Dim lsSorteerRegel As String
        Dim liVolgnr As Short
        Dim liAantal As Short
        ' Three selections depend on lsNietOfWelAsbesthoudendeTonen. "2" takes only records whose
        ' gsObjectBevestigingVermoedenAsbest is "2", "3" takes every record, and any other value
        ' takes records where it is not "2". Within each, lsAlleenMetMonster adds a sample
        ' condition, and the flag then goes through CheckFilterAangetroffenAsbestFotoVlgsFind
        ' before it is read.
        If lsNietOfWelAsbesthoudendeTonen = "2" Then
            For liRecord1 = 1 To giNrRecord1
                For liRecord2 = 1 To giNrRecord2(liRecord1)
                    If gsObjectBevestigingVermoedenAsbest(liRecord1, liRecord2) = "2" Then
                        lbBronTonen = True
                        ' Value "1": the record needs non-blank GetMonsterNamen14Record output.
                        ' With the merge on, the condition is tested across all records with the
                        ' same bronnummer, and the search stops at the first one that also passes
                        ' the filter.
                        If lsAlleenMetMonster = "1" Then
                            lbBronTonen = False
                            If lsBeperkenBronnummer = "1" Then
                                ' Only the first record of a bronnummer does the search. It is
                                ' then added to lsVerwerkt, so a later record with the same
                                ' upper-cased bronnummer skips the search and keeps lbBronTonen
                                ' False. Each bronnummer therefore counts at most once.
                                If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                    For liZoek1 = 1 To giNrRecord1
                                        For liZoek2 = 1 To giNrRecord2(liZoek1)
                                            If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                    lbBronTonen = True
                                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                    If lbBronTonen Then
                                                        ' This Exit For leaves only the inner loop; the
                                                        ' matching test after its Next leaves the outer one.
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If lbBronTonen Then
                                            Exit For
                                        End If
                                    Next
                                End If
                                lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                            Else
                                ' Without the merge only the record itself is checked. The filter
                                ' call runs whether or not names were found, so it receives False
                                ' when they were not.
                                If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                    lbBronTonen = True
                                End If
                                CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                            End If
                        Else
                            ' Value "2": lsMonsterUitslag for the record, or for any record
                            ' sharing its bronnummer when the merge is on, must contain a token 1,
                            ' 2, 3 or 4.
                            If lsAlleenMetMonster = "2" Then
                                lbBronTonen = False
                                If lsBeperkenBronnummer = "1" Then
                                    If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                        For liZoek1 = 1 To giNrRecord1
                                            For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                    ' This If has no body, so only the call itself takes
                                                    ' effect here. The next test reads lsMonsterUitslag,
                                                    ' which was passed to that call.
                                                    If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                    End If
                                                    ' Wrapping the result in "|" makes each test an
                                                    ' exact token match. "2|5" becomes "|2|5|" and
                                                    ' matches "|2|", while "12" becomes "|12|" and
                                                    ' matches none of the four.
                                                    If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                                        lbBronTonen = True
                                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                        If lbBronTonen Then
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            If lbBronTonen Then
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' The bronnummer is recorded whether or not the search
                                    ' succeeded. A bronnummer whose first record fails is never
                                    ' tested again in this pass.
                                    lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                Else
                                    If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                    End If
                                    If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                        lbBronTonen = True
                                    End If
                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                End If
                            Else
                                ' Value "3": a record qualifies when it has no sample names at
                                ' all, or when its result holds token 5. With the merge on, the
                                ' inner loop has no Exit For, so every record in that group with
                                ' the bronnummer goes through the filter call; the flag after the
                                ' group decides whether the outer loop stops.
                                If lsAlleenMetMonster = "3" Then
                                    lbBronTonen = False
                                    If lsBeperkenBronnummer = "1" Then
                                        If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                            For liZoek1 = 1 To giNrRecord1
                                                For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                    If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                        If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                                lbBronTonen = True
                                                            End If
                                                        Else
                                                            lbBronTonen = True
                                                        End If
                                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                    End If
                                                Next
                                                If lbBronTonen Then
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                    Else
                                        If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                lbBronTonen = True
                                            End If
                                        Else
                                            lbBronTonen = True
                                        End If
                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                    End If
                                Else
                                    ' Any other lsAlleenMetMonster value leaves lbBronTonen True
                                    ' going in, so only the filter decides.
                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                End If
                            End If
                        End If
                        ' A qualifying record marks the section as non-empty, which lets the
                        ' writing pass run.
                        If lbBronTonen Then
                            lbTonen = True
                            liRijen = liRijen + 1
                        End If
                    End If
                Next
            Next
        Else
            ' Same sample rules as the branch above, but every record is a candidate, whatever
            ' gsObjectBevestigingVermoedenAsbest holds.
            If lsNietOfWelAsbesthoudendeTonen = "3" Then
                For liRecord1 = 1 To giNrRecord1
                    For liRecord2 = 1 To giNrRecord2(liRecord1)
                        lbBronTonen = True
                        If lsAlleenMetMonster = "1" Then
                            lbBronTonen = False
                            If lsBeperkenBronnummer = "1" Then
                                If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                    For liZoek1 = 1 To giNrRecord1
                                        For liZoek2 = 1 To giNrRecord2(liZoek1)
                                            If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                    lbBronTonen = True
                                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                    If lbBronTonen Then
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If lbBronTonen Then
                                            Exit For
                                        End If
                                    Next
                                End If
                                lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                            Else
                                If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                    lbBronTonen = True
                                End If
                                CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                            End If
                        Else
                            If lsAlleenMetMonster = "2" Then
                                lbBronTonen = False
                                If lsBeperkenBronnummer = "1" Then
                                    If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                        For liZoek1 = 1 To giNrRecord1
                                            For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                    If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                    End If
                                                    If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                                        lbBronTonen = True
                                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                        If lbBronTonen Then
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            If lbBronTonen Then
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                Else
                                    If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                    End If
                                    If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                        lbBronTonen = True
                                    End If
                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                End If
                            Else
                                If lsAlleenMetMonster = "3" Then
                                    lbBronTonen = False
                                    If lsBeperkenBronnummer = "1" Then
                                        If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                            For liZoek1 = 1 To giNrRecord1
                                                For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                    If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                        If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                                lbBronTonen = True
                                                            End If
                                                        Else
                                                            lbBronTonen = True
                                                        End If
                                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                    End If
                                                Next
                                                If lbBronTonen Then
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                    Else
                                        If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                lbBronTonen = True
                                            End If
                                        Else
                                            lbBronTonen = True
                                        End If
                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                    End If
                                Else
                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                End If
                            End If
                        End If
                        If lbBronTonen Then
                            lbTonen = True
                            liRijen = liRijen + 1
                        End If
                    Next
                Next
            Else
                ' Any value of lsNietOfWelAsbesthoudendeTonen other than "2" or "3", blank
                ' included, selects records whose gsObjectBevestigingVermoedenAsbest is not "2".
                For liRecord1 = 1 To giNrRecord1
                    For liRecord2 = 1 To giNrRecord2(liRecord1)
                        If gsObjectBevestigingVermoedenAsbest(liRecord1, liRecord2) <> "2" Then
                            lbBronTonen = True
                            If lsAlleenMetMonster = "1" Then
                                lbBronTonen = False
                                If lsBeperkenBronnummer = "1" Then
                                    If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                        For liZoek1 = 1 To giNrRecord1
                                            For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                    If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                        lbBronTonen = True
                                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                        If lbBronTonen Then
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            If lbBronTonen Then
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                Else
                                    If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                        lbBronTonen = True
                                    End If
                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                End If
                            Else
                                ' Unlike the two selections above, the token test for "2" here
                                ' runs only when sample names are non-blank, both with and without
                                ' the merge.
                                If lsAlleenMetMonster = "2" Then
                                    lbBronTonen = False
                                    If lsBeperkenBronnummer = "1" Then
                                        If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                            For liZoek1 = 1 To giNrRecord1
                                                For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                    If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                        If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                                                lbBronTonen = True
                                                                CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                                If lbBronTonen Then
                                                                    Exit For
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                If lbBronTonen Then
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                    Else
                                        If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                                lbBronTonen = True
                                            End If
                                        End If
                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                    End If
                                Else
                                    ' The rules for "3" match the other two selections: no sample
                                    ' names, or a token 5, qualifies the record.
                                    If lsAlleenMetMonster = "3" Then
                                        lbBronTonen = False
                                        If lsBeperkenBronnummer = "1" Then
                                            If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") = 0 Then
                                                For liZoek1 = 1 To giNrRecord1
                                                    For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                        If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                            If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                                If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                                    lbBronTonen = True
                                                                End If
                                                            Else
                                                                lbBronTonen = True
                                                            End If
                                                            CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liZoek1, liZoek2)
                                                        End If
                                                    Next
                                                    If lbBronTonen Then
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                        Else
                                            If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                                If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                    lbBronTonen = True
                                                End If
                                            Else
                                                lbBronTonen = True
                                            End If
                                            CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                        End If
                                    Else
                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbBronTonen, lsFilter, liRecord1, liRecord2)
                                    End If
                                End If
                            End If
                            If lbBronTonen Then
                                lbTonen = True
                                liRijen = liRijen + 1
                            End If
                        End If
                    Next
                Next
            End If
        End If
        ' lsVerwerkt is emptied again because the writing pass rebuilds it to skip repeated
        ' bronnummers.
        lsVerwerkt = "|"
        ' With sorting on, SortList gets one entry per record: the bronnummer padded with leading
        ' zeros to 50 characters, then the bronnummer, group index and record index, each followed
        ' by "|". The padding makes text order follow numeric order: "7" and "12" compare as
        ' "...07" and "...12", so 7 comes first.
        If lsSorterenBronnummer = "1" Then
            ' Index 0 is never filled and stays Nothing, which the default comparer places before
            ' any string. The sorted entries therefore stay at 1 to SortlistID.
            ReDim SortList(0)
            SortlistID = 0
            For liRecord1 = 1 To giNrRecord1
                For liRecord2 = 1 To giNrRecord2(liRecord1)
                    lsTemp = gsObjectBronnummer(liRecord1, liRecord2)
                    Do While Len(lsTemp) <> 50
                        lsTemp = "0" + lsTemp
                    Loop
                    SortlistID = SortlistID + 1
                    ReDim Preserve SortList(SortlistID) '	sorteerlijst vergroten
                    ' The group and record indexes are stored in the entry so that the writing
                    ' pass can jump straight to the record after sorting.
                    SortList(SortlistID) = lsTemp + "|" + gsObjectBronnummer(liRecord1, liRecord2) + "|" + CStr(liRecord1) + "|" + CStr(liRecord2) + "|"
                Next
            Next
            ' If the sort raises an error, the list is used in whatever order it then holds.
            On Error Resume Next
            Array.Sort(Of String)(SortList)
            On Error GoTo 0
        End If
        lsKolom1 = ""
        lsKolom2 = ""
        lsKolom3 = ""
        lsKolom4 = ""
        lsKolom5 = ""
        ' lsParameters is sized once for 0 to 90 and refilled for every table. Slots 1 to 77 are
        ' set before each AangetroffenAsbestFotoVlgsFindPlaatsen call.
        ReDim lsParameters(90)
        Dim lsOpdracht As String
        ' Writing pass, entered only when the first pass found at least one record; otherwise the
        ' fallback sentence is written.
        If lbTonen = True Then
            ' The section introduction is written once, before any table, and only when it is not
            ' blank.
            If Trim(Inleiding) <> "" Then
                Dim lsTekstInleiding As String = Inleiding
                PlaatsInleidingNietvantoepassingZinWW(lsTekstInleiding, "", WAIT)
            End If
            liVoortgang = 0
            liTotaal = 0
            ' liTotaal is the record count over all groups and serves as the progress bar maximum.
            ' The bar is used only when giTelOleVoortgang is above -1 and there are more than two
            ' records.
            For liRecord1 = 1 To giNrRecord1
                liTotaal = liTotaal + giNrRecord2(liRecord1)
            Next
            If giTelOleVoortgang > -1 And liTotaal > 2 Then
                ' Errors raised while setting the bar limits are ignored. DoEvents then lets the
                ' form process pending messages before BringToFront.
                On Error Resume Next
                VoortgangRapportfrm.ProgressBar1.Minimum = 0
                VoortgangRapportfrm.ProgressBar2.Minimum = 0
                VoortgangRapportfrm.ProgressBar2.Maximum = liTotaal
                VoortgangRapportfrm.ProgressBar2.Value = 0
                On Error GoTo 0
                VoortgangRapportfrm.ProgressBar2.Visible = True
                System.Windows.Forms.Application.DoEvents()
                VoortgangRapportfrm.BringToFront()
            End If

            ' liTabel counts records that pass the writing-pass checks. From its third value, that
            ' is the second such record, a separator may be written before the table.
            liTabel = 1
            ' For each group, the code first looks for one record that passes the basic selection
            ' and the filter; the sample condition is not applied at this point. A group without
            ' such a record takes the Else branch, which only advances the progress bar.
            For liRecord1 = 1 To giNrRecord1
                lbTonen = False
                If lsNietOfWelAsbesthoudendeTonen = "2" Then
                    For liRecord2 = 1 To giNrRecord2(liRecord1)
                        If gsObjectBevestigingVermoedenAsbest(liRecord1, liRecord2) = "2" Then
                            lbTonen = True
                            CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                            If lbTonen Then
                                Exit For
                            End If
                        End If
                    Next
                Else
                    If lsNietOfWelAsbesthoudendeTonen = "3" Then
                        For liRecord2 = 1 To giNrRecord2(liRecord1)
                            lbTonen = True
                            CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                            If lbTonen Then
                                Exit For
                            End If
                        Next
                    Else
                        For liRecord2 = 1 To giNrRecord2(liRecord1)
                            If gsObjectBevestigingVermoedenAsbest(liRecord1, liRecord2) <> "2" Then
                                lbTonen = True
                                CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                                If lbTonen Then
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
                ' With sorting on, the whole SortList is walked here, covering records from every
                ' group, and the group loop is left right afterwards. For example, if group 1 has
                ' no passing record and group 2 has one, group 1 only moves the progress bar and
                ' group 2 writes every sorted record.
                If lbTonen Then
                    If lsSorterenBronnummer = "1" Then
                        liAantal = SortlistID
                    Else
                        liAantal = giNrRecord2(liRecord1)
                    End If
                    For liVolgnr = 1 To liAantal
                        If lsSorterenBronnummer = "1" Then
                            lsSorteerRegel = SortList(liVolgnr)
                            ' Fields 3 and 4 hold the group and record index written when the list
                            ' was built. This overwrites the outer loop's counter, which is not
                            ' used again because the outer loop is exited after this inner loop in
                            ' sorted mode.
                            liRecord1 = CShort(GetField(lsSorteerRegel, 3))
                            liRecord2 = CShort(GetField(lsSorteerRegel, 4))
                        Else
                            liRecord2 = liVolgnr
                        End If
                        ' In sorted mode the progress count can pass liTotaal, because skipped
                        ' groups also counted their records. For example, three groups of two with
                        ' group 1 skipped reach 2 + 6 = 8, so Maximum is raised to 8.
                        liVoortgang = liVoortgang + 1
                        If giTelOleVoortgang > -1 And liTotaal > 2 Then
                            On Error Resume Next
                            If VoortgangRapportfrm.ProgressBar2.Maximum < liVoortgang Then
                                VoortgangRapportfrm.ProgressBar2.Maximum = liVoortgang
                            End If
                            VoortgangRapportfrm.ProgressBar2.Value = liVoortgang
                            On Error GoTo 0
                            VoortgangRapportfrm.ProgressBar2.Visible = True
                            System.Windows.Forms.Application.DoEvents()
                            VoortgangRapportfrm.BringToFront()
                        End If
                        ' The selection is repeated for each record, because the group check above
                        ' only showed that at least one record of the group passes.
                        lbTonen = False
                        If lsNietOfWelAsbesthoudendeTonen = "2" Then
                            If gsObjectBevestigingVermoedenAsbest(liRecord1, liRecord2) = "2" Then
                                lbTonen = True
                                CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                            End If
                        Else
                            If lsNietOfWelAsbesthoudendeTonen = "3" Then
                                lbTonen = True
                                CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                            Else
                                If gsObjectBevestigingVermoedenAsbest(liRecord1, liRecord2) <> "2" Then
                                    lbTonen = True
                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                                End If
                            End If
                        End If
                        ' The sample condition is then applied as in the first pass. With the
                        ' merge on, the search is done for every record rather than only the first
                        ' of a bronnummer; repeats are skipped further down through lsVerwerkt.
                        If lbTonen Then
                            lbTonen = True
                            If lsAlleenMetMonster = "1" Then
                                lbTonen = False
                                If lsBeperkenBronnummer = "1" Then
                                    For liZoek1 = 1 To giNrRecord1
                                        For liZoek2 = 1 To giNrRecord2(liZoek1)
                                            If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                    lbTonen = True
                                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liZoek1, liZoek2)
                                                    If lbTonen Then
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If lbTonen Then
                                            Exit For
                                        End If
                                    Next
                                Else
                                    If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                        lbTonen = True
                                    End If
                                    CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                                End If
                            Else
                                ' As in the third first-pass selection, the token test for "2"
                                ' needs non-blank sample names here.
                                If lsAlleenMetMonster = "2" Then
                                    lbTonen = False
                                    If lsBeperkenBronnummer = "1" Then
                                        For liZoek1 = 1 To giNrRecord1
                                            For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                    If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                        If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                                            lbTonen = True
                                                            CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liZoek1, liZoek2)
                                                            If lbTonen Then
                                                                Exit For
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            If lbTonen Then
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|1|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|2|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|3|") > 0 Or InStr("|" + Trim(lsMonsterUitslag) + "|", "|4|") > 0 Then
                                                lbTonen = True
                                            End If
                                        End If
                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                                    End If
                                Else
                                    ' For "3" with the merge on, neither loop exits early. Every
                                    ' record with the same bronnummer in every group goes through
                                    ' the filter call, and the flag left after the last one
                                    ' decides.
                                    If lsAlleenMetMonster = "3" Then
                                        lbTonen = False
                                        If lsBeperkenBronnummer = "1" Then
                                            For liZoek1 = 1 To giNrRecord1
                                                For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                    If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                        If Trim(GetMonsterNamen14Record(liZoek1, liZoek2, lsMonsterUitslag, True, "")) <> "" Then
                                                            If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                                lbTonen = True
                                                            End If
                                                        Else
                                                            lbTonen = True
                                                        End If
                                                        CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liZoek1, liZoek2)
                                                    End If
                                                Next
                                            Next
                                        Else
                                            If Trim(GetMonsterNamen14Record(liRecord1, liRecord2, lsMonsterUitslag, True, "")) <> "" Then
                                                If InStr("|" + Trim(lsMonsterUitslag) + "|", "|5|") > 0 Then
                                                    lbTonen = True
                                                End If
                                            Else
                                                lbTonen = True
                                            End If
                                            CheckFilterAangetroffenAsbestFotoVlgsFind(lbTonen, lsFilter, liRecord1, liRecord2)
                                        End If
                                    End If
                                End If
                            End If
                            ' liTabel is raised before the repeat check, so a record skipped as a
                            ' repeated bronnummer still counts toward the separator test.
                            If lbTonen Then
                                liTabel = liTabel + 1
                                lbTonen = True
                                ' With the merge on, a bronnummer already in lsVerwerkt is not
                                ' written again. Every record reaching this point is added to the
                                ' list either way.
                                If lsBeperkenBronnummer = "1" Then
                                    If InStr(lsVerwerkt, "|" + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|") > 0 Then
                                        lbTonen = False
                                    End If
                                End If
                                lsVerwerkt = lsVerwerkt + UCase(gsObjectBronnummer(liRecord1, liRecord2)) + "|"
                                If lbTonen Then
                                    ' The arguments are in a mixed order, for example lsBronVeld03
                                    ' before lsBronVeld02. Any change must follow the parameter
                                    ' order of the called methods, not the variable numbering.
                                    VerzamelGegevensSamenvoegenBronnummers(liRecord1, liRecord2, lsBeperkenBronnummer, lsBronVeld03, lsBronVeld04, lsBronVeld02, lsBronVeld05, lsToon03, lsBronVeld01, lsBronVeld06, lsBronVeld11, lsBronVeld12, lsBronVeld07, lsBronVeld08, lsBronVeld09, lsBronVeld10, lsBronVeld14, lsBronVeld15, lsBronVeld13, lsBronVeld16, lsBronVeld17, lsBronVeld18, lsBronVeld22, lsBronVeld21, lsBronVeld23, lsBronVeld20, lsBronVeld24, lsBronVeld19, lsBronVeld25,
                                                                           "", "", RUBRIEK(46), VERTAAL.TEKST(1531))

                                    ' The second collecting call receives the lsKolom and lsExtra
                                    ' strings plus lsToon37. Its results are read through
                                    ' lsParameters(36) to lsParameters(73).
                                    VerzamelGegevensSamenvoegenBronnummers2(liRecord1, liRecord2, lsBeperkenBronnummer, lsKolom3, lsKolom2, lsKolom4, lsToon37, lsKolom1, lsKolom5,
                                                                            lsExtra01, lsExtra02, lsExtra03, lsExtra04, lsExtra06, lsExtra07, lsExtra09, lsExtra10, lsExtra11, lsExtra12, lsExtra13, lsExtra14, lsExtra15, lsExtra16, lsExtra17, lsExtra18,
                                                                            lsExtra19, lsExtra20, lsExtra21, lsExtra22)

                                    ' Row count for the main table: one row per item shown. Flags
                                    ' tested with <> "0" count any other character, letters
                                    ' included, while the others count only the listed codes. With
                                    ' only the default flags this gives 13 rows; lsToon03 and
                                    ' lsToon28 never add a row here.
                                    liRijen = 0
                                    If lsToon01 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon02 = "1" Or lsToon02 = "2" Or lsToon02 = "3" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon04 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon05 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon06 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon07 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon08 = "1" Or lsToon08 = "2" Or lsToon08 = "3" Or lsToon08 = "4" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon09 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon10 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon11 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon12 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon13 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon14 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon15 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    ' lsToon15 "2" adds a second row on top of the one counted
                                    ' just above, so the default 13 becomes 14.
                                    If lsToon15 = "2" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon16 = "1" Or lsToon16 = "2" Or lsToon16 = "3" Or lsToon16 = "4" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon18 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon19 <> "0" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon20 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon21 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon22 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon23 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon24 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon25 = "1" Or lsToon25 = "2" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon26 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon27 = "1" Or lsToon27 = "2" Or lsToon27 = "3" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon29 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon30 = "1" Or lsToon30 = "2" Or lsToon30 = "3" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon31 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon32 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon33 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon34 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon35 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon36 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon37 = "1" Or lsToon37 = "2" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon38 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon39 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon40 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon41 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon42 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon43 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon44 = "1" Or lsToon44 = "2" Or lsToon44 = "3" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon45 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon46 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon47 = "1" Or lsToon47 = "2" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon48 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon49 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon50 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon51 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon52 = "1" Or lsToon52 = "2" Or lsToon52 = "3" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon53 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon54 = "1" Then
                                        liRijen = liRijen + 1
                                    End If
                                    If lsToon55 = "1" Or lsToon55 = "2" Or lsToon55 = "3" Then
                                        liRijen = liRijen + 1
                                    End If

                                    ' Photo search: entries of gs10Records whose field 6 is "1" or
                                    ' empty are candidates when their text starts with "10|", the
                                    ' record's gsObjectIndex, and "|". With the merge on, photos
                                    ' of every record with the same bronnummer are gathered into
                                    ' this one table.
                                    lbFotoAanwezig = False
                                    lsFotoNummers = ""
                                    liAantalFotos = 0
                                    If giNr10Records > 0 Then
                                        If lsBeperkenBronnummer = "1" Then
                                            For liZoek1 = 1 To giNrRecord1
                                                For liZoek2 = 1 To giNrRecord2(liZoek1)
                                                    If gsObjectBronnummer(liZoek1, liZoek2) = gsObjectBronnummer(liRecord1, liRecord2) Then
                                                        For liFoto = 1 To giNr10Records
                                                            If GetField(gs10Records(liFoto), 6) = "1" Or GetField(gs10Records(liFoto), 6) = "" Then
                                                                lsFotoSleutel = "10|" + gsObjectIndex(liZoek1, liZoek2) + "|"
                                                                Dim qFotoVoorRapportageYesNo As Boolean = False
                                                                Dim qHoofdAdresID As Integer = -1
                                                                Dim qHoofdReferentie As String = ""
                                                                ' In mode "1" a photo must also carry, in field 10,
                                                                ' the field-13 value of the gs3Records entry that
                                                                ' lsBronAdresID gives. If that lookup raises an
                                                                ' error or yields an empty value, the key prefix
                                                                ' alone decides.
                                                                If lsSamenNummeren = "1" Then
                                                                    qHoofdAdresID = lsBronAdresID(liZoek1, liZoek2)
                                                                    On Error Resume Next
                                                                    qHoofdReferentie = gsRALVORIAGeneral.GetField(gs3Records(qHoofdAdresID), 13)
                                                                    On Error GoTo 0
                                                                End If
                                                                If (qHoofdAdresID > -1 AndAlso qHoofdReferentie <> "") Then
                                                                    ' The key is compared as a prefix of the trimmed
                                                                    ' entry. The closing "|" in the key keeps index 1
                                                                    ' from matching index 12.
                                                                    If Left(Trim(gs10Records(liFoto)), Len(lsFotoSleutel)) = lsFotoSleutel Then
                                                                        If gsRALVORIAGeneral.GetField(gs10Records(liFoto), 10) = qHoofdReferentie Then
                                                                            qFotoVoorRapportageYesNo = True
                                                                        End If
                                                                    End If
                                                                Else
                                                                    If Left(Trim(gs10Records(liFoto)), Len(lsFotoSleutel)) = lsFotoSleutel Then
                                                                        qFotoVoorRapportageYesNo = True
                                                                    End If
                                                                End If

                                                                If qFotoVoorRapportageYesNo = True Then
                                                                    ' A photo counts only when its file, gsDirProject
                                                                    ' plus field 3, can be opened. An error jumps to L0,
                                                                    ' which sets liFout to 1 and resumes at the next
                                                                    ' statement, so the count and FileClose are skipped.
                                                                    liFout = 0
                                                                    On Error GoTo L0
                                                                    liBestand = FreeFile()
                                                                    FileOpen(liBestand, gsDirProject + GetField(gs10Records(liFoto), 3), OpenMode.Input, OpenAccess.Read, OpenShare.Shared, -1)
                                                                    On Error GoTo 0
                                                                    If liFout = 0 Then
                                                                        liAantalFotos = liAantalFotos + 1
                                                                        ' Each counted photo adds its number followed by
                                                                        ' "|", ready for the join below.
                                                                        lsFotoNummers = lsFotoNummers + GetFotoNummerFoto(liFoto) + "|"
                                                                        lbFotoAanwezig = True
                                                                        FileClose(liBestand)
                                                                    End If
                                                                End If
                                                            End If
                                                        Next
                                                    End If
                                                Next
                                            Next
                                        Else
                                            ' Without the merge, only the current record's own
                                            ' gsObjectIndex is matched, with the same field 6,
                                            ' reference and file checks.
                                            For liFoto = 1 To giNr10Records
                                                If GetField(gs10Records(liFoto), 6) = "1" Or GetField(gs10Records(liFoto), 6) = "" Then
                                                    lsFotoSleutel = "10|" + gsObjectIndex(liRecord1, liRecord2) + "|"
                                                    Dim qFotoVoorRapportageYesNo As Boolean = False
                                                    Dim qHoofdAdresID As Integer = -1
                                                    Dim qHoofdReferentie As String = ""
                                                    If lsSamenNummeren = "1" Then
                                                        qHoofdAdresID = lsBronAdresID(liRecord1, liRecord2)
                                                        On Error Resume Next
                                                        qHoofdReferentie = gsRALVORIAGeneral.GetField(gs3Records(qHoofdAdresID), 13)
                                                        On Error GoTo 0
                                                    End If
                                                    If (qHoofdAdresID > -1 AndAlso qHoofdReferentie <> "") Then
                                                        If Left(Trim(gs10Records(liFoto)), Len(lsFotoSleutel)) = lsFotoSleutel Then
                                                            If gsRALVORIAGeneral.GetField(gs10Records(liFoto), 10) = qHoofdReferentie Then
                                                                qFotoVoorRapportageYesNo = True
                                                            End If
                                                        End If
                                                    Else
                                                        If Left(Trim(gs10Records(liFoto)), Len(lsFotoSleutel)) = lsFotoSleutel Then
                                                            qFotoVoorRapportageYesNo = True
                                                        End If
                                                    End If
                                                    If qFotoVoorRapportageYesNo = True Then
                                                        liFout = 0
                                                        On Error GoTo L0
                                                        liBestand = FreeFile()
                                                        FileOpen(liBestand, gsDirProject + GetField(gs10Records(liFoto), 3), OpenMode.Input, OpenAccess.Read, OpenShare.Shared, -1)
                                                        On Error GoTo 0
                                                        If liFout = 0 Then
                                                            liAantalFotos = liAantalFotos + 1
                                                            lsFotoNummers = lsFotoNummers + GetFotoNummerFoto(liFoto) + "|"
                                                            lbFotoAanwezig = True
                                                            FileClose(liBestand)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                        ' Photo rows added to the main table: none for layouts 2,
                                        ' 4 and 5, and none when lsRubriek41 puts photos in a
                                        ' separate table. lsToon28 "2" adds 2 plus one row per
                                        ' pair, "1" adds 2 plus two per pair, and otherwise 1 plus
                                        ' two per pair is added.
                                        If liAantalFotos > 0 Then
                                            If lsLayout = "2" Or lsLayout = "5" Then

                                            Else
                                                If lsLayout = "4" Then

                                                Else
                                                    If lsToon28 = "2" Then
                                                        ' Pairs are Math.Round(n / 2 + 0.1): 1 photo gives
                                                        ' 1, 2 give 1, 3 give 2. The 0.1 moves n / 2 off .5,
                                                        ' where Math.Round rounds to even and would give 0
                                                        ' for a single photo.
                                                        liRijen = CShort(liRijen + 2 + Math.Round(liAantalFotos / 2 + 0.1, 0) * 1)
                                                    Else
                                                        If lsToon28 = "1" Then
                                                            liRijen = CShort(liRijen + 2 + Math.Round(liAantalFotos / 2 + 0.1, 0) * 2)
                                                        Else
                                                            If lsRubriek41 = "1" Then

                                                            Else
                                                                liRijen = CShort(liRijen + 1 + Math.Round(liAantalFotos / 2 + 0.1, 0) * 2)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            ' Joining the numbers for text: "3|4|7|" loses its
                                            ' final "|" to become "3|4|7", the last "|" turns into
                                            ' " en " giving "3|4 en 7", and the rest become ", "
                                            ' giving "3, 4 en 7". A single number stays as it is.
                                            If lsFotoNummers <> "" Then
                                                If Right(lsFotoNummers, 1) = "|" Then
                                                    lsFotoNummers = Left(lsFotoNummers, Len(lsFotoNummers) - 1)
                                                End If
                                                If InStrRev(lsFotoNummers, "|") > 0 Then
                                                    lsFotoNummers = Left(lsFotoNummers, InStrRev(lsFotoNummers, "|") - 1) + " en " + Mid(lsFotoNummers, InStrRev(lsFotoNummers, "|") + 1)
                                                End If
                                                lsFotoNummers = Replace(lsFotoNummers, "|", ", ")
                                            End If
                                        End If
                                    End If
                                    ' Separators appear only from the second table on. For "1" or
                                    ' "2", "^~" is written once while lbScheiding is True, and "2"
                                    ' writes it once more; after a PDF has been placed, only "2"
                                    ' still writes one.
                                    If lsRegelScheidingTussenTabellen = "1" Or lsRegelScheidingTussenTabellen = "2" Then
                                        If liTabel > 2 Then
                                            If lbScheiding = True Then
                                                lsOpdracht = "^~"
                                                OUTSTR(lsOpdracht, WAIT)
                                            End If
                                            If lsRegelScheidingTussenTabellen = "2" Then
                                                lsOpdracht = "^~"
                                                OUTSTR(lsOpdracht, WAIT)
                                            End If
                                        End If
                                    End If
                                    ' A non-blank lsRubriek36 is placed above every table, unlike
                                    ' Inleiding, which is placed once for the section.
                                    If Trim(lsRubriek36) <> "" Then
                                        Dim lsTekstTabel As String = lsRubriek36
                                        lsOpdracht = ""
                                        PlaatsInleidingNietvantoepassingZinWW(lsTekstTabel, lsOpdracht, WAIT)
                                    End If
                                    ' Three columns for layouts 2, 4 and 5, two otherwise; the row
                                    ' count is liRijen from above.
                                    If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
                                        liKolommen = 3
                                    Else
                                        liKolommen = 2
                                    End If
                                    ' Str puts a leading space before positive numbers, so the
                                    ' command text reads for example ".NumColumns= 2".
                                    lsOpdracht = "[TableInsertTable .NumColumns=" + Str(liKolommen) + ", .NumRows=" + Str(liRijen) + "]"
                                    LKE(lsOpdracht)
                                    lsOpdracht = "[TableSelectTable]"
                                    LKE(lsOpdracht)
                                    ' The whole table is still selected, so the font, paragraph
                                    ' spacing and row settings that follow apply to every cell.
                                    If lsFont <> "" Then
                                        lsOpdracht = "[FormatFont .Points=""" + Trim(Str(ldFontSize)) + """, .Font=""" + lsFont + """]"
                                        LKE(lsOpdracht)
                                    Else
                                        lsOpdracht = "[FormatFont .Points=""" + Str(ldFontSize) + """]"
                                        LKE(lsOpdracht)
                                    End If
                                    lsOpdracht = "[FormatParagraph .Before=""" + lsVoor + " pt"", .After=""" + lsNa + " pt"", .LineSpacingRule = 0, .LineSpacing = """"]"
                                    LKE(lsOpdracht)
                                    ' Rows may not split across pages, and every paragraph is kept
                                    ' with the next so the table stays together. For layouts other
                                    ' than 2, 4 and 5, the selected row is released again after
                                    ' filling.
                                    lsOpdracht = "[TableRowHeight .AllowRowSplit = 0]"
                                    LKE(lsOpdracht)
                                    lsOpdracht = "[FormatParagraph .KeepWithNext=1]"
                                    LKE(lsOpdracht)
                                    lsOpdracht = "[CharLeft 1]" '   naar de eerste cel
                                    LKE(lsOpdracht)
                                    ' Widths are set one column at a time, with DoTab moving to
                                    ' the next cell. Layouts 2 and 5 start with column A, layout 4
                                    ' ends with it, and the others have only the two text columns.
                                    If lsLayout = "2" Or lsLayout = "5" Then
                                        lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsKolomBreedteA + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                        LKE(lsOpdracht)
                                        DoTab()
                                    End If
                                    lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsKolomBreedte1 + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                    LKE(lsOpdracht)
                                    DoTab()
                                    lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsKolomBreedte2 + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                    LKE(lsOpdracht)
                                    If lsLayout = "4" Then
                                        DoTab()
                                        lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsKolomBreedteA + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                        LKE(lsOpdracht)
                                    End If
                                    lsOpdracht = "[TableSelectRow]"
                                    LKE(lsOpdracht)
                                    lsOpdracht = "[CharLeft 1]" '   naar de eerste cel
                                    LKE(lsOpdracht)
                                    ' The slots are positional, so moving a value to another slot
                                    ' number changes what the receiving call finds there. Slots 76
                                    ' and 77 take RUBRIEK(46) and lsToon55 directly.
                                    lsParameters(1) = lsToon27
                                    lsParameters(2) = lsBronVeld24
                                    lsParameters(3) = lsBronVeld13
                                    lsParameters(4) = lsBeperkenBronnummer
                                    lsParameters(5) = lsFotoBreedte
                                    lsParameters(6) = lsFotoHoogte
                                    lsParameters(7) = lsRubriek30
                                    lsParameters(8) = lsRubriek31
                                    lsParameters(9) = lsFotoBreedteVol
                                    lsParameters(10) = lsFotoHoogteVol
                                    lsParameters(11) = lsRubriek33
                                    lsParameters(12) = lsToon26
                                    lsParameters(13) = lsToon28
                                    lsParameters(14) = lsLegendaInfo
                                    lsParameters(15) = lsMacroDataTussenRegel
                                    lsParameters(16) = lsVoor
                                    lsParameters(17) = lsNa
                                    lsParameters(18) = lsFont
                                    lsParameters(19) = lsMacroDataFotoRegel
                                    lsParameters(20) = lsFotoSlechts1Groot
                                    lsParameters(21) = lsToon24
                                    lsParameters(22) = lsToon25
                                    lsParameters(23) = lsBronVeld20
                                    lsParameters(24) = lsToon29
                                    lsParameters(25) = lsToon30
                                    lsParameters(26) = lsBronVeld19
                                    lsParameters(27) = lsRubriek34
                                    lsParameters(28) = lsRubriek35
                                    lsParameters(29) = lsToon31
                                    lsParameters(30) = lsBronVeld25
                                    lsParameters(31) = lsToon32
                                    lsParameters(32) = lsToon33
                                    lsParameters(33) = lsToon34
                                    lsParameters(34) = lsToon35
                                    lsParameters(35) = lsToon36
                                    lsParameters(36) = lsToon37
                                    lsParameters(37) = lsKolom4
                                    lsParameters(38) = lsToon38
                                    lsParameters(39) = lsKolom1
                                    lsParameters(40) = lsToon39
                                    lsParameters(41) = lsKolom5
                                    lsParameters(42) = lsRubriek37
                                    lsParameters(43) = lsToon40
                                    lsParameters(44) = lsExtra01
                                    lsParameters(45) = lsToon41
                                    lsParameters(46) = lsExtra02
                                    lsParameters(47) = lsToon42
                                    lsParameters(48) = lsExtra03
                                    lsParameters(49) = lsToon43
                                    lsParameters(50) = lsExtra04
                                    lsParameters(51) = lsToon44
                                    lsParameters(52) = lsExtra05
                                    lsParameters(53) = lsToon45
                                    lsParameters(54) = lsExtra06
                                    lsParameters(55) = lsToon46
                                    lsParameters(56) = lsExtra07
                                    lsParameters(57) = lsToon47
                                    lsParameters(58) = lsExtra08
                                    lsParameters(59) = lsToon48
                                    lsParameters(60) = lsExtra12
                                    lsParameters(61) = lsToon49
                                    lsParameters(62) = lsExtra13
                                    lsParameters(63) = lsToon50
                                    lsParameters(64) = lsExtra14
                                    lsParameters(65) = lsToon51
                                    lsParameters(66) = lsExtra15
                                    lsParameters(67) = lsToon52
                                    lsParameters(68) = lsExtra16
                                    lsParameters(69) = lsToon53
                                    lsParameters(70) = lsExtra17
                                    lsParameters(71) = lsExtra18
                                    lsParameters(72) = lsToon54
                                    lsParameters(73) = lsExtra21
                                    lsParameters(74) = lsRubriek44
                                    lsParameters(75) = lsRubriek45
                                    lsParameters(76) = RUBRIEK(46)
                                    lsParameters(77) = lsToon55

                                    ' Writes the table contents from the long argument list and
                                    ' lsParameters. lsFotoNummers carries the joined text built
                                    ' above, and liFotoTeller is shared with the photo call below.
                                    AangetroffenAsbestFotoVlgsFindPlaatsen(lsVolgorde, liRecord1, liRecord2, lsMacroData, lsFotoNummers,
                                                        lsFototekst, lsToon18, lsToon19, lsToon01, lsToon02, lsToon04, lsToon05, lsToon06, lsToon07, lsToon08, lsToon09,
                                                        lsToon10, lsToon11, lsToon12, lsToon13, lsToon14, lsToon15, lsToon16,
                                                        lsBronVeld03, lsBronVeld04, lsBronVeld02, lsBronVeld05, lsBronVeld01, lsBronVeld06, lsBronVeld11, lsBronVeld12, lsBronVeld07, lsBronVeld08, lsBronVeld09, lsBronVeld10, lsBronVeld14, lsBronVeld15,
                                                        lsKolomBreedte1, lsKolomBreedte2, lsKolomAfstand, lsSoortAsbest, lsOpmerking, lsLayout, lsMonsternamenUitschrijven, lsToon20,
                                                        lsBronVeld17, lsBronVeld18, lsToon21, lsToon22, lsBronVeld22, lsBronVeld21, lsBronVeld23, lsToon23, lbFotoAanwezig, liFotoTeller, liFontSizeGroot, liAantalFotos, liFontSizeGrootVol, lsBronVeld16, lsParameters, lsSamenNummeren, lsRubriek39)

                                    ' lsMacroData may carry a prefix. "NOT#name" runs name only
                                    ' when the record had no photo, "END#name" is held back until
                                    ' the table is finished, and any other value runs as it
                                    ' stands; this step is skipped for layouts 2, 4 and 5.
                                    If lsMacroData <> "" Then
                                        If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
                                        Else
                                            lsTemp = lsMacroData
                                            If (Left(lsTemp, 4) = "NOT#") Then
                                                If Not lbFotoAanwezig Then
                                                    lsTemp = Mid(lsMacroData, 5)
                                                    lsOpdracht = "[ToolsMacro .Name=""" + lsTemp + """, .Run]"
                                                    LKE(lsOpdracht)
                                                End If
                                            Else
                                                If (Left(lsTemp, 4) = "END#") Then
                                                Else
                                                    lsOpdracht = "[ToolsMacro .Name=""" + lsMacroData + """, .Run]"
                                                    LKE(lsOpdracht)
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' When lsToon28 is "1" or "2", no photos are placed here.
                                    ' Otherwise AangetroffenAsbestFotoVlgsFindPlaatsFoto runs for
                                    ' every such record, placing photos either into the main table
                                    ' or, when lsRubriek41 is on and photos were found, into a new
                                    ' two-column table.
                                    If lsToon28 <> "1" And lsToon28 <> "2" Then
                                        Dim qAangetroffenAsbest_HoofdBronID As Integer = -1
                                        ' The main address id is looked up only in mode "1" and
                                        ' stays -1 otherwise.
                                        If lsSamenNummeren = "1" Then qAangetroffenAsbest_HoofdBronID = lsBronAdresID(liRecord1, liRecord2)
                                        If lsRubriek41 = "1" AndAlso liAantalFotos > 0 AndAlso lsToon28 = "" Then
                                            ' Leaves the main table: select it, move one line
                                            ' down, then jump to the document end in Normal style,
                                            ' with PAUSE calls between the steps.
                                            lsOpdracht = "[TableSelectTable]"
                                            LKE(lsOpdracht)
                                            PAUSE(PAUSES(44))
                                            lsOpdracht = "[LineDown 1]"
                                            LKE(lsOpdracht)
                                            PAUSE(PAUSES(45))
                                            lsOpdracht = "[EndOfDocument]"
                                            LKE(lsOpdracht)
                                            lsOpdracht = "[Style ""Normal""]"
                                            LKE(lsOpdracht)
                                            ' The line between the two tables is formatted by the
                                            ' lsMacroDataTussenRegel macro when one is given,
                                            ' otherwise by a 4-point font.
                                            If lsMacroDataTussenRegel <> "" Then
                                                lsOpdracht = "[ToolsMacro .Name=""" + lsMacroDataTussenRegel + """, .Run]"
                                                LKE(lsOpdracht)
                                            Else
                                                lsOpdracht = "[FormatFont .Points=""4""]"
                                                LKE(lsOpdracht)
                                            End If
                                            lsOpdracht = "~"
                                            OUTSTR(lsOpdracht, WAIT)
                                            lsOpdracht = "[Style ""Normal""]"
                                            LKE(lsOpdracht)
                                            liKolommen = 2
                                            ' Two rows per pair of photos, with no extra heading
                                            ' row. For example, 3 photos make 2 pairs and 4 rows.
                                            Dim liFotoRijen As Integer = CInt(Math.Round(liAantalFotos / 2 + 0.1, 0) * 2)
                                            lsOpdracht = "[TableInsertTable .NumColumns=" + Str(liKolommen) + ", .NumRows=" + Str(liFotoRijen) + "]"
                                            LKE(lsOpdracht)
                                            lsOpdracht = "[TableSelectTable]"
                                            LKE(lsOpdracht)
                                            If lsFont <> "" Then
                                                lsOpdracht = "[FormatFont .Points=""" + Trim(Str(ldFontSize)) + """, .Font=""" + lsFont + """]"
                                                LKE(lsOpdracht)
                                            Else
                                                lsOpdracht = "[FormatFont .Points=""" + Str(ldFontSize) + """]"
                                                LKE(lsOpdracht)
                                            End If
                                            lsOpdracht = "[FormatParagraph .Before=""" + lsVoor + " pt"", .After=""" + lsNa + " pt"", .LineSpacingRule = 0, .LineSpacing = """"]"
                                            LKE(lsOpdracht)
                                            lsOpdracht = "[TableRowHeight .AllowRowSplit = 0]"
                                            LKE(lsOpdracht)
                                            lsOpdracht = "[FormatParagraph .KeepWithNext=1]"
                                            LKE(lsOpdracht)
                                            lsOpdracht = "[CharLeft 1]" '   naar de eerste cel
                                            LKE(lsOpdracht)
                                            If lsLayout = "2" Or lsLayout = "5" Then
                                                lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsKolomBreedteA + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                                LKE(lsOpdracht)
                                                DoTab()
                                            End If
                                            ' The photo table uses the RUBRIEK(42) and RUBRIEK(43)
                                            ' widths instead of the text column widths.
                                            lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsFotoKolom1 + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                            LKE(lsOpdracht)
                                            DoTab()
                                            lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsFotoKolom2 + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                            LKE(lsOpdracht)
                                            If lsLayout = "4" Then
                                                DoTab()
                                                lsOpdracht = "[TableColumnWidth .ColumnWidth=""" + lsKolomBreedteA + """, .SpaceBetweenCols=""" + lsKolomAfstand + """]"
                                                LKE(lsOpdracht)
                                            End If
                                            lsOpdracht = "[TableSelectRow]"
                                            LKE(lsOpdracht)
                                            lsOpdracht = "[CharLeft 1]" '   naar de eerste cel
                                            LKE(lsOpdracht)
                                        End If
                                        ' lbFotoAanwezig and liAantalFotos tell the call what the
                                        ' search found. The main bronnummer id, lsRubriek41,
                                        ' lsRubriek44 and lsRubriek45 steer where and how the
                                        ' photos go.
                                        AangetroffenAsbestFotoVlgsFindPlaatsFoto(lbFotoAanwezig, lsLayout, lsVolgorde, lsToon15,
                                            lsMacroData, liRecord1, liRecord2, lsBeperkenBronnummer, lsFotoBreedte, lsFotoHoogte, lsRubriek30, lsRubriek31, liFotoTeller, lsFotoBreedteVol, lsFotoHoogteVol, lsFototekst, lsLegendaInfo, lsMacroDataTussenRegel, lsVoor, lsNa, lsFont, liFontSizeGroot, lsMacroDataFotoRegel, lsFotoSlechts1Groot, liAantalFotos, liFontSizeGrootVol, lsToon28, lsBronVeld20, lsRubriek35, qAangetroffenAsbest_HoofdBronID, lsSamenNummeren, lsRubriek41, lsRubriek44, lsRubriek45)
                                    End If
                                    ' Layout 5 merges the cells of the table's first row into one
                                    ' after the content has been placed.
                                    If lsLayout = "5" Then
                                        lsOpdracht = "[TableSelectTable]"
                                        LKE(lsOpdracht)
                                        lsOpdracht = "[CharLeft 1]" '   naar de eerste cel
                                        LKE(lsOpdracht)
                                        lsOpdracht = "[TableSelectRow]"
                                        LKE(lsOpdracht)
                                        lsOpdracht = "[TableMergeCells]"
                                        LKE(lsOpdracht)
                                        lsOpdracht = "[CharLeft 1]" '   naar de eerste pargraph
                                        LKE(lsOpdracht)
                                        lsOpdracht = "[EndOfLine]" '  ga naar het einde van de de regel
                                        LKE(lsOpdracht)
                                        lsOpdracht = " "
                                        OUTSTR(lsOpdracht, WAIT)
                                        lsOpdracht = "[EditClear]" '  Verwijder de alinea
                                        LKE(lsOpdracht)
                                    End If
                                    PAUSE(PAUSES(44))
                                    ' For layouts other than 2, 4 and 5, the selected row gets
                                    ' KeepWithNext off, so it is no longer tied to the text that
                                    ' follows.
                                    If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
                                    Else
                                        lsOpdracht = "[TableSelectRow]"
                                        LKE(lsOpdracht)
                                        lsOpdracht = "[FormatParagraph .KeepWithNext=0]"
                                        LKE(lsOpdracht)
                                    End If
                                    ' An "END#" macro runs now that the table, photos included, is
                                    ' complete. Unlike the other macro forms, it runs for every
                                    ' layout.
                                    If lsMacroData <> "" Then
                                        lsTemp = lsMacroData
                                        If Left(lsTemp, 4) = "END#" Then
                                            lsTemp = Mid(lsMacroData, 5)
                                            lsOpdracht = "[ToolsMacro .Name=""" + lsTemp + """, .Run]"
                                            LKE(lsOpdracht)
                                        End If
                                    End If
                                    ' Moves the cursor out below the table to the document end in
                                    ' Normal style, ready for the next table. "~" is written
                                    ' afterwards unless lsRegelScheidingTussenTabellen is "1".
                                    lsOpdracht = "[TableSelectTable]"
                                    LKE(lsOpdracht)
                                    PAUSE(PAUSES(44))
                                    lsOpdracht = "[LineDown 1]"
                                    LKE(lsOpdracht)
                                    PAUSE(PAUSES(45))
                                    lsOpdracht = "[EndOfDocument]"
                                    LKE(lsOpdracht)
                                    lsOpdracht = "[Style ""Normal""]"
                                    LKE(lsOpdracht)
                                    If lsRegelScheidingTussenTabellen <> "1" Then
                                        lsOpdracht = "~"
                                        OUTSTR(lsOpdracht, WAIT)
                                    End If
                                End If
                            End If
                        End If
                        ' This check runs only for records whose table was written above. The
                        ' file for a bronnummer is placed once, even when records share it.
                        If lbTonen AndAlso Not String.IsNullOrEmpty(RUBRIEK(47)) Then
                            ' RUBRIEK(47) must read as the number 1. The file looked for is
                            ' gsDirProject + "SMART_" + bronnummer + ".pdf"; for example,
                            ' bronnummer "12" gives "SMART_12.pdf".
                            If CDbl(RUBRIEK(47)) = 1 Then
                                Dim FilePDFSmartPhoneUploaded As String = gsObjectBronnummer(liRecord1, liRecord2)
                                Dim SmartPhone_Name As String = gsDirProject + "SMART_" + FilePDFSmartPhoneUploaded + ".pdf"
                                ' ConverteerEnPlaatsPDF receives the path at index 1, with index 0
                                ' left empty, and a count array of 15 slots.
                                Dim PathList As String() = {"", SmartPhone_Name}
                                If System.IO.File.Exists(PathList(1)) AndAlso InStr(lsPdfVerwerkt, "|" + UCase(FilePDFSmartPhoneUploaded) + "|") = 0 Then
                                    lsPdfVerwerkt = lsPdfVerwerkt + UCase(FilePDFSmartPhoneUploaded) + "|"
                                    ' SortList is saved and put back around the call, so the
                                    ' sorted walk continues with the same list whatever the call
                                    ' does to it. Clearing lbScheiding means later tables get a
                                    ' separator only for setting "2".
                                    Dim OldSortlist() As String = SortList
                                    lbScheiding = False
                                    Dim PagCount(14) As String
                                    ConverteerEnPlaatsPDF(1, PathList, PagCount)
                                    SortList = OldSortlist
                                End If
                            End If
                        End If
                    Next
                    ' In sorted mode the walk above already covered every group, so the group loop
                    ' stops here.
                    If lsSorterenBronnummer = "1" Then
                        Exit For
                    End If
                Else
                    ' A group with no passing record writes nothing but still advances the
                    ' progress count by its number of records.
                    For liRecord2 = 1 To giNrRecord2(liRecord1)
                        liVoortgang = liVoortgang + 1
                        If giTelOleVoortgang > -1 And liTotaal > 2 Then
                            On Error Resume Next
                            If VoortgangRapportfrm.ProgressBar2.Maximum < liVoortgang Then
                                VoortgangRapportfrm.ProgressBar2.Maximum = liVoortgang
                            End If
                            VoortgangRapportfrm.ProgressBar2.Value = liVoortgang
                            On Error GoTo 0
                            VoortgangRapportfrm.ProgressBar2.Visible = True
                            System.Windows.Forms.Application.DoEvents()
                            VoortgangRapportfrm.BringToFront()
                        End If
                    Next
                End If
            Next
            ' Pairs with the Objectdata2TempArray call at the start; the no-output path below
            ' makes the same call.
            If lsSamenNummeren = "1" Then Objectdata2TempArrayReset()
            ' The progress bar is hidden under the same condition under which it was shown.
            If giTelOleVoortgang > -1 And liTotaal > 2 Then
                VoortgangRapportfrm.ProgressBar2.Visible = False
                System.Windows.Forms.Application.DoEvents()
                VoortgangRapportfrm.BringToFront()
            End If
        Else
            ' "EMPTY" suppresses any text. Another non-blank lsGeenBevestiging is written as
            ' given, and a blank one gets the built-in sentence; both are followed by "~".
            If Trim(lsGeenBevestiging) = "EMPTY" Then
            Else
                If Trim(lsGeenBevestiging) <> "" Then
                    lsOpdracht = Trim(lsGeenBevestiging)
                    OUTSTR(lsOpdracht, WAIT)
                    lsOpdracht = "~"
                    OUTSTR(lsOpdracht, WAIT)
                Else
                    lsOpdracht = "Er is geen enkele bron waarvoor de aanwezigheid van Asbest bevestigd is."
                    OUTSTR(lsOpdracht, WAIT)
                    lsOpdracht = "~"
                    OUTSTR(lsOpdracht, WAIT)
                End If
            End If
            If lsSamenNummeren = "1" Then Objectdata2TempArrayReset()
        End If
        ' Exit Sub keeps normal flow from running into the L0 handler.
        Exit Sub
L0:
        ' Reached only through On Error GoTo L0 around FreeFile and FileOpen. It marks the photo
        ' as not found and resumes after the failing statement, so the photo is not counted.
        liFout = 1
        Resume Next
    End Sub
End Module
