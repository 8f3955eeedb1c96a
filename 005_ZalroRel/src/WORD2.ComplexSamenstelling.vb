' Builds a Word table of complex records. Settings come from the RUBRIEK array; bracketed table
' commands go to General.LKE, and text and key strokes go to OUTSTR. ComplexSamenstellingTabelWW
' first turns the settings into a column list and column widths that together fill a fixed table
' width. It then counts the records that will appear. If none qualify it writes only a closing
' text; otherwise it inserts the table, fills a bold header row and writes the data rows. Records
' come from the shared gs3Records array (giNr3Records entries), subcomplex codes are looked up in
' gs6Records, and gbComplex decides whether the material column may appear. RUBRIEK(6) and
' RUBRIEK(10) are normalised in place, so the caller's array is changed.
Partial Module WORD2
    ''' <summary>
    ''' Uses RUBRIEK(2) to RUBRIEK(18): text written before the table, paragraph spacing, font size,
    ''' width flag, column flags, description line-break mode, closing macro, bottom text, column
    ''' order, record filter mode and custom column weights. RUBRIEK(13) to RUBRIEK(18) hold the
    ''' prefixes put before the values of columns 1 to 6. WAIT is only passed on to OUTSTR with each
    ''' piece of text. The steps must run in this order, because the widths depend on the final
    ''' column list and the record count decides whether a table is made at all.
    ''' </summary>
    Public Sub ComplexSamenstellingTabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim VorigeCode As String
        Dim PlaatsweerTemp As String
        Dim FONTSIZESET As String
        Dim DESCRIPTION As String
        Dim IPARATOPSET As String
        Dim Gebruikte_Font As String = ""
        Dim AantalRegelsinKop As Short
        Dim Paratop_afgekapt As String
        Dim Paratop_decimaal As String
        Dim AantalRecord3Gevonden As Short
        Dim AantalGevondenVoorkomens As Short
        Dim IndRecord As Short
        Dim Omschrijving_totaal As String
        Dim HuidigeWaarde As String
        Dim Rec3Value_2 As String
        Dim ToonRecord3 As Boolean
        Dim IPARAENDSET As String
        Dim STYLE As String = ""
        Dim Tabelbreedte As String
        Dim IPARABOTTOMSET As String
        Dim TELALLES As Double
        Dim TELLER_totaal As Double
        Dim Eerstekeer As Boolean
        Dim TeruggeleverdeWaardeBestaat As String
        Dim LE_nieuwstraat, PERCEN_nieuwstraat As Double
        Dim StraatNaam As String
        Dim LE_nieuwHuisnr, PERCEN_nieuwHuisnr As Double
        Dim HuisNummer As String
        Dim LE_nieuwHuisletter, PERCEN_nieuwHuisletter As Double
        Dim HuisLetter As String
        Dim LE_nieuwtoevoeging, PERCEN_nieuwtoevoeging As Double
        Dim HuisNummerToev As String
        Dim LE_nieuwPost, PERCEN_nieuwPost As Double
        Dim Postcode As String
        Dim LE_nieuwomschr, PERCEN_nieuwomschr As Double
        Dim Omschrijving As String
        Dim LE_nieuwPlaats, PERCEN_nieuwPlaats As Double
        Dim Plaats As String
        Dim LE_nieuwCode, PERCEN_nieuwCode As Double
        Dim Codering As String
        Dim LE_nieuwsubcomplex, PERCEN_nieuwsubcomplex As Double
        Dim Subcomplex As String
        Dim LE_nieuwMateriaal, PERCEN_nieuwMateriaal As Double
        Dim Hoofdmateriaal As String
        Dim HulpStriRecord3Tab3 As String
        Dim AantalColumnsAfTeDrukken As Short
        Dim CountVeldTab3 As Short
        Dim HoofdwaardeUitveldTab3 As String
        Dim RecordTab3Huidig As String
        Dim RecordHuidigTab3 As String
        Dim Kolomvolgorde As String
        Dim StandaardVolgorde As Boolean = True
        Dim strKolommen As String
        Dim TEKSTBOLD As String
        Dim POUT As String
        Dim Start As Double
        Dim VorigeRecord3 As String
        Dim IndQuery As Integer
        Dim strHuisletterCoderingsVeld As String
        Dim HuisLetterGemerktWW As String
        Dim MateriaalweerTemp As String
        Dim TeDrukkenSubcomplex As String

        DESCRIPTION = RUBRIEK(2)
        IPARATOPSET = RUBRIEK(3)
        FONTSIZESET = RUBRIEK(4)
        Tabelbreedte = RUBRIEK(5)
        IPARAENDSET = RUBRIEK(8)
        IPARABOTTOMSET = RUBRIEK(9)
        TeruggeleverdeWaardeBestaat = RUBRIEK(11)

        ' The font size sent with FormatFont must lie between 4 and 13 points. An empty value or
        ' anything outside that range falls back to 10, so "12" gives 12 while "3" or "20" give
        ' 10.
        If FONTSIZESET = "" Then
            AantalRegelsinKop = 10
        Else
            If VALSAFE(FONTSIZESET) < 4 Or VALSAFE(FONTSIZESET) > 13 Then
                AantalRegelsinKop = 10
            Else
                AantalRegelsinKop = VALSAFE(FONTSIZESET)
            End If
        End If
        ' Before and after spacing share one value. A blank value, or one outside 0 to 9, gives 1
        ' point. Otherwise the number is turned back into text with Str, and Trim removes the
        ' leading sign space that Str adds. So "4" stays "4" and "12" becomes "1".
        If Trim(IPARATOPSET) = "" Then
            Paratop_afgekapt = "1"
            Paratop_decimaal = "1"
        Else
            If VALSAFE(IPARATOPSET) < 0 Or VALSAFE(IPARATOPSET) > 9 Then
                Paratop_afgekapt = "1"
                Paratop_decimaal = "1"
            Else
                Paratop_afgekapt = Trim(Str(VALSAFE(IPARATOPSET)))
                Paratop_decimaal = Trim(Str(VALSAFE(IPARATOPSET)))
            End If
        End If
        ' TELALLES is the total table width in centimetres that all column widths are scaled to:
        ' 25 when RUBRIEK(5) is exactly "1", otherwise 16.3.
        If Tabelbreedte = "1" Then
            TELALLES = 25
        Else
            TELALLES = 16.3
        End If

        ' A custom column order may use '#' and '|' as separators in any mix. After the
        ' replacements there are no empty entries and no leading separator, and there is always a
        ' trailing one, which is the form GetField walks below. For example, "#1##5#2" becomes
        ' "1|5|2|". The loop repeats because a single Replace pass over a run of three or more
        ' separators still leaves a pair behind. Because RUBRIEK is ByRef, the cleaned string also
        ' stays in the caller's array.
        If RUBRIEK(10) <> "" Then
            StandaardVolgorde = False
            RUBRIEK(10) = Replace(RUBRIEK(10), "#", "|")
            Do While (True)
                RUBRIEK(10) = Replace(RUBRIEK(10), "||", "|")
                If InStr(RUBRIEK(10), "||") = 0 Then Exit Do
            Loop
            If Left(RUBRIEK(10), 1) = "|" Then RUBRIEK(10) = Mid(RUBRIEK(10), 2)
            If Right(RUBRIEK(10), 1) <> "|" Then RUBRIEK(10) = RUBRIEK(10) & "|"
        End If
        Kolomvolgorde = RUBRIEK(10)
        ' With no column flags, the default "11111000" is used and, again through ByRef, stored
        ' back into RUBRIEK(6).
        If RUBRIEK(6) = "" Then RUBRIEK(6) = "11111000"

        ' Each column gets its flag from SetOptionToShowExt, keyed by position 1 to 10, with "1"
        ' as third argument for the first five and "0" for the rest. Throughout the method,
        ' street, house number and code count as shown when their flag is anything but "0", while
        ' the other seven columns need exactly "1". Any change to these tests has to be made alike
        ' in the counting, width, header and row code.
        StraatNaam = SetOptionToShowExt(RUBRIEK(6), 1, "1", Kolomvolgorde)
        HuisNummer = SetOptionToShowExt(RUBRIEK(6), 2, "1", Kolomvolgorde)
        HuisLetter = SetOptionToShowExt(RUBRIEK(6), 3, "1", Kolomvolgorde)
        HuisNummerToev = SetOptionToShowExt(RUBRIEK(6), 4, "1", Kolomvolgorde)
        Postcode = SetOptionToShowExt(RUBRIEK(6), 5, "1", Kolomvolgorde)
        Plaats = SetOptionToShowExt(RUBRIEK(6), 6, "0", Kolomvolgorde)
        Omschrijving = SetOptionToShowExt(RUBRIEK(6), 7, "0", Kolomvolgorde)
        Codering = SetOptionToShowExt(RUBRIEK(6), 8, "0", Kolomvolgorde)
        Subcomplex = SetOptionToShowExt(RUBRIEK(6), 9, "0", Kolomvolgorde)
        Hoofdmateriaal = SetOptionToShowExt(RUBRIEK(6), 10, "0", Kolomvolgorde)
        ' Without gbComplex the material column is switched off whatever its flag says, so it gets
        ' no width, no header caption and no cell.
        If Not gbComplex Then Hoofdmateriaal = "0"

        ' With no custom order, the column list is rebuilt as the numbers 1 to 10 that occur in
        ' Kolomvolgorde, in ascending order and each only once. The added leading '|' lets the
        ' first entry match the "|n|" pattern, and the surrounding bars keep "|1|" from matching
        ' inside "|10|". Example: "3|1|10|" becomes "|3|1|10|" and then "1|3|10|". Entries joined
        ' with '~' never match, so they are dropped in this case.
        If StandaardVolgorde Then
            strKolommen = ""
            Kolomvolgorde = "|" & Kolomvolgorde
            If InStr(Kolomvolgorde, "|1|") > 0 Then strKolommen = strKolommen & "1|"
            If InStr(Kolomvolgorde, "|2|") > 0 Then strKolommen = strKolommen & "2|"
            If InStr(Kolomvolgorde, "|3|") > 0 Then strKolommen = strKolommen & "3|"
            If InStr(Kolomvolgorde, "|4|") > 0 Then strKolommen = strKolommen & "4|"
            If InStr(Kolomvolgorde, "|5|") > 0 Then strKolommen = strKolommen & "5|"
            If InStr(Kolomvolgorde, "|6|") > 0 Then strKolommen = strKolommen & "6|"
            If InStr(Kolomvolgorde, "|7|") > 0 Then strKolommen = strKolommen & "7|"
            If InStr(Kolomvolgorde, "|8|") > 0 Then strKolommen = strKolommen & "8|"
            If InStr(Kolomvolgorde, "|9|") > 0 Then strKolommen = strKolommen & "9|"
            If InStr(Kolomvolgorde, "|10|") > 0 Then strKolommen = strKolommen & "10|"
            Kolomvolgorde = strKolommen
        End If

        ' Default relative column weights, used when RUBRIEK(12) is empty or does not fit. Only
        ' their ratios matter, because the widths below are scaled to TELALLES.
        PERCEN_nieuwstraat = 3
        PERCEN_nieuwHuisnr = 1
        PERCEN_nieuwHuisletter = 1
        PERCEN_nieuwtoevoeging = 1
        PERCEN_nieuwPost = 2
        PERCEN_nieuwomschr = 4
        PERCEN_nieuwPlaats = 2
        PERCEN_nieuwCode = 1
        PERCEN_nieuwsubcomplex = 3
        PERCEN_nieuwMateriaal = 2
        ' RUBRIEK(12) holds one weight per shown column, separated by '#' or '|'. Counting stops
        ' at the first empty field, so "3##2" counts as a single weight.
        HuidigeWaarde = RUBRIEK(12)
        If HuidigeWaarde <> "" Then
            AantalColumnsAfTeDrukken = 0
            If StraatNaam <> "0" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If HuisNummer <> "0" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If HuisNummerToev = "1" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If HuisLetter = "1" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If Postcode = "1" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If Plaats = "1" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If Omschrijving = "1" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If Codering <> "0" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If Subcomplex = "1" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            If Hoofdmateriaal = "1" Then AantalColumnsAfTeDrukken = AantalColumnsAfTeDrukken + 1
            TELLER_totaal = 0
            AantalGevondenVoorkomens = 0
            HuidigeWaarde = Replace(HuidigeWaarde, "#", "|")
            Do While (True)
                TELLER_totaal = TELLER_totaal + 1
                HoofdwaardeUitveldTab3 = General.GetField(HuidigeWaarde, TELLER_totaal)
                If HoofdwaardeUitveldTab3 = "" Then Exit Do
                AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            Loop
            ' The custom weights are used only when their number equals the number of shown
            ' columns; otherwise every default stays. They are taken in the order of the column
            ' list, and each recognised entry 1 to 10 consumes the next weight. With the list
            ' "5|1|" and RUBRIEK(12) "2#4", postcode gets 2 and street gets 4.
            If AantalColumnsAfTeDrukken = AantalGevondenVoorkomens Then
                TELLER_totaal = 0
                CountVeldTab3 = 0
                Do While (True)
                    TELLER_totaal = TELLER_totaal + 1
                    RecordTab3Huidig = General.GetField(Kolomvolgorde, TELLER_totaal)
                    If RecordTab3Huidig = "" Then Exit Do
                    ' For a combined entry such as "1~7", only the part before the first '~'
                    ' selects the weight. An entry that starts with '~' is left whole and matches
                    ' no case.
                    If InStr(RecordTab3Huidig, "~") > 1 Then RecordTab3Huidig = Left(RecordTab3Huidig, InStr(RecordTab3Huidig, "~") - 1)
                    Select Case RecordTab3Huidig
                        Case "1"
                            CountVeldTab3 = CountVeldTab3 + 1
                            ' Under On Error Resume Next, a statement that raises an error is
                            ' skipped, so if CorrigeerDecimaal fails the column keeps its earlier
                            ' weight. On Error GoTo 0 restores normal error handling before the
                            ' cap, which cuts any weight above 20 down to 20.
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwstraat = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwstraat > 20 Then PERCEN_nieuwstraat = 20
                        Case "2"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwHuisnr = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwHuisnr > 20 Then PERCEN_nieuwHuisnr = 20
                        Case "3"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwHuisletter = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwHuisletter > 20 Then PERCEN_nieuwHuisletter = 20
                        Case "4"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwtoevoeging = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwtoevoeging > 20 Then PERCEN_nieuwtoevoeging = 20
                        Case "5"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwPost = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwPost > 20 Then PERCEN_nieuwPost = 20
                        Case "6"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwPlaats = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwPlaats > 20 Then PERCEN_nieuwPlaats = 20
                        Case "7"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwomschr = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwomschr > 20 Then PERCEN_nieuwomschr = 20
                        Case "8"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwCode = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwCode > 20 Then PERCEN_nieuwCode = 20
                        Case "9"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwsubcomplex = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwsubcomplex > 20 Then PERCEN_nieuwsubcomplex = 20
                        Case "10"
                            CountVeldTab3 = CountVeldTab3 + 1
                            On Error Resume Next
                            TEKSTBOLD = General.GetField(HuidigeWaarde, CountVeldTab3)
                            PERCEN_nieuwMateriaal = CorrigeerDecimaal(TEKSTBOLD)
                            On Error GoTo 0
                            If PERCEN_nieuwMateriaal > 20 Then PERCEN_nieuwMateriaal = 20
                    End Select
                Loop
            End If
        End If
        ' TELLER_totaal is reused here as the sum of the weights of the shown columns, the divisor
        ' for every width below. With the defaults and only street, house number and postcode
        ' shown, the sum is 3 + 1 + 2 = 6.
        TELLER_totaal = 0
        If StraatNaam <> "0" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwstraat
        If HuisNummer <> "0" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwHuisnr
        If HuisNummerToev = "1" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwtoevoeging
        If HuisLetter = "1" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwHuisletter
        If Postcode = "1" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwPost
        If Plaats = "1" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwPlaats
        If Omschrijving = "1" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwomschr
        If Codering <> "0" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwCode
        If Subcomplex = "1" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwsubcomplex
        If Hoofdmateriaal = "1" Then TELLER_totaal = TELLER_totaal + PERCEN_nieuwMateriaal
        ' Hidden columns keep width 0. This keeps them out of the width sum and out of the
        ' remainder correction, which only picks columns wider than 0.
        LE_nieuwstraat = 0
        LE_nieuwHuisnr = 0
        LE_nieuwHuisletter = 0
        LE_nieuwtoevoeging = 0
        LE_nieuwPost = 0
        LE_nieuwPlaats = 0
        LE_nieuwomschr = 0
        LE_nieuwCode = 0
        LE_nieuwsubcomplex = 0
        LE_nieuwMateriaal = 0
        ' Each shown width is TELALLES / sum * weight, rounded by Format to one decimal and
        ' converted back to Double. With TELALLES 25 and weights 3, 1 and 2, the widths are 12.5,
        ' 4.2 and 8.3. Every division is guarded by the same flag that adds to the sum, so with no
        ' shown column no division takes place.
        If StraatNaam <> "0" Then LE_nieuwstraat = Format(TELALLES / TELLER_totaal * PERCEN_nieuwstraat, "0.0")
        If HuisNummer <> "0" Then LE_nieuwHuisnr = Format(TELALLES / TELLER_totaal * PERCEN_nieuwHuisnr, "0.0")
        If HuisLetter = "1" Then LE_nieuwHuisletter = Format(TELALLES / TELLER_totaal * PERCEN_nieuwHuisletter, "0.0")
        If HuisNummerToev = "1" Then LE_nieuwtoevoeging = Format(TELALLES / TELLER_totaal * PERCEN_nieuwtoevoeging, "0.0")
        If Postcode = "1" Then LE_nieuwPost = Format(TELALLES / TELLER_totaal * PERCEN_nieuwPost, "0.0")
        If Plaats = "1" Then LE_nieuwPlaats = Format(TELALLES / TELLER_totaal * PERCEN_nieuwPlaats, "0.0")
        If Omschrijving = "1" Then LE_nieuwomschr = Format(TELALLES / TELLER_totaal * PERCEN_nieuwomschr, "0.0")
        If Codering <> "0" Then LE_nieuwCode = Format(TELALLES / TELLER_totaal * PERCEN_nieuwCode, "0.0")
        If Subcomplex = "1" Then LE_nieuwsubcomplex = Format(TELALLES / TELLER_totaal * PERCEN_nieuwsubcomplex, "0.0")
        If Hoofdmateriaal = "1" Then LE_nieuwMateriaal = Format(TELALLES / TELLER_totaal * PERCEN_nieuwMateriaal, "0.0")
        ' The rounded widths can miss TELALLES by a tenth or so. TELLER_totaal now becomes that
        ' difference, itself rounded to one decimal so that tiny floating point leftovers count as
        ' zero. For 12.5 + 4.2 + 8.3 = 25.0 it is 0.
        TELLER_totaal = LE_nieuwstraat + LE_nieuwHuisnr + LE_nieuwtoevoeging + LE_nieuwPost + LE_nieuwCode + LE_nieuwHuisletter + LE_nieuwomschr + LE_nieuwPlaats + LE_nieuwsubcomplex + LE_nieuwMateriaal
        TELLER_totaal = Format(TELALLES - TELLER_totaal, "0.0")
        ' The difference is added to the first column wider than 0, in the fixed order street,
        ' house number, house letter, addition, postcode, place, description, code, subcomplex,
        ' material, which is not the display order. Street only takes a positive difference.
        ' Example: TELALLES 16.3 with street 3, postcode 2 and place 2 gives 7.0, 4.7 and 4.7. The
        ' difference is -0.1, so street is passed over and postcode becomes 4.6, bringing the sum
        ' back to 16.3.
        If TELLER_totaal <> 0 Then
            If TELLER_totaal > 0 And LE_nieuwstraat > 0 Then LE_nieuwstraat = LE_nieuwstraat + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwHuisnr > 0 Then LE_nieuwHuisnr = LE_nieuwHuisnr + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwHuisletter > 0 Then LE_nieuwHuisletter = LE_nieuwHuisletter + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwtoevoeging > 0 Then LE_nieuwtoevoeging = LE_nieuwtoevoeging + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwPost > 0 Then LE_nieuwPost = LE_nieuwPost + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwPlaats > 0 Then LE_nieuwPlaats = LE_nieuwPlaats + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwomschr > 0 Then LE_nieuwomschr = LE_nieuwomschr + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwCode > 0 Then LE_nieuwCode = LE_nieuwCode + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwsubcomplex > 0 Then LE_nieuwsubcomplex = LE_nieuwsubcomplex + TELLER_totaal : TELLER_totaal = 0
            If TELLER_totaal <> 0 And LE_nieuwMateriaal > 0 Then LE_nieuwMateriaal = LE_nieuwMateriaal + TELLER_totaal : TELLER_totaal = 0
        End If
        ' AantalRecord3Gevonden counts the records that will get a row. Mode "3" in RUBRIEK(11)
        ' always counts exactly one, without looking at the records. In other modes field 2 of
        ' each record is tested: mode "1" keeps records whose field 2 is "1", mode "2" keeps those
        ' whose field 2 is "2", and any other mode, including empty, keeps all.
        AantalRecord3Gevonden = 0
        If TeruggeleverdeWaardeBestaat = "3" Then
            AantalRecord3Gevonden = AantalRecord3Gevonden + 1
        Else
            For IndRecord = 1 To giNr3Records
                ToonRecord3 = False
                Rec3Value_2 = General.GetField(gs3Records(IndRecord), "2")
                If TeruggeleverdeWaardeBestaat = "1" Then
                    If Rec3Value_2 = "1" Then ToonRecord3 = True
                Else
                    If TeruggeleverdeWaardeBestaat = "2" Then
                        If Rec3Value_2 = "2" Then ToonRecord3 = True
                    Else
                        ToonRecord3 = True
                    End If
                End If
                If ToonRecord3 = True Then AantalRecord3Gevonden = AantalRecord3Gevonden + 1
            Next
        End If
        ' With nothing to show and no "[TABEL]" prefix on the bottom text (the prefix test ignores
        ' case), no table is made. A non-blank bottom text is written followed by "~"; a blank one
        ' writes nothing at all.
        If AantalRecord3Gevonden < 1 And UCase(Left(IPARABOTTOMSET, 7)) <> "[TABEL]" Then
            If Trim(IPARABOTTOMSET) <> "" Then
                OUTSTR(IPARABOTTOMSET, WAIT)
                POUT = "~"
                OUTSTR(POUT, WAIT)
            End If
        Else
            ' A bottom text starting with "[TABEL]" forces a table with one placeholder row when
            ' no record qualified. Any text after the seven-character prefix replaces the text
            ' written before the table. IPARABOTTOMSET becomes the marker "XSETX", which later
            ' fills that row with translated text 436 instead of record data. For example,
            ' "[tabel]Some text" makes DESCRIPTION "Some text".
            If AantalRecord3Gevonden < 1 And UCase(Left(IPARABOTTOMSET, 7)) = "[TABEL]" Then
                AantalRecord3Gevonden = 1
                If Len(IPARABOTTOMSET) > 7 Then DESCRIPTION = Mid(IPARABOTTOMSET, 8)
                IPARABOTTOMSET = "XSETX"
            End If
            ' The text before the table is written only when it is not blank.
            If Trim(DESCRIPTION) <> "" Then
                PlaatsInleidingNietvantoepassingZinWW(DESCRIPTION, "", WAIT)
            End If
            ' The number of table columns comes from the same flag tests used for the widths, so
            ' each shown column gets one table column.
            AantalGevondenVoorkomens = 0
            If StraatNaam <> "0" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If HuisNummer <> "0" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If HuisLetter = "1" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If HuisNummerToev = "1" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If Postcode = "1" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If Plaats = "1" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If Omschrijving = "1" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If Codering <> "0" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If Subcomplex = "1" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            If Hoofdmateriaal = "1" Then AantalGevondenVoorkomens = AantalGevondenVoorkomens + 1
            ' One extra row is added for the header, so mode "3" and the placeholder case both
            ' insert two rows. Str puts a leading space before positive numbers, giving for
            ' example ".NumColumns= 5" inside the command text.
            AantalRecord3Gevonden = AantalRecord3Gevonden + 1
            POUT = "[TableInsertTable .NumColumns=" & Str(AantalGevondenVoorkomens) & ", .NumRows=" & Str(AantalRecord3Gevonden) & "]"
            General.LKE(POUT)
            POUT = "[TableSelectTable]"
            General.LKE(POUT)
            If Gebruikte_Font <> "" Then
                POUT = "[FormatFont .Points=" & Chr(34) & Str(AantalRegelsinKop) & Chr(34) & ", .Font=" & Chr(34) & Gebruikte_Font & Chr(34) & "]"
                General.LKE(POUT)
            Else
                POUT = "[FormatFont .Points=" & Chr(34) & Str(AantalRegelsinKop) & Chr(34) & "]"
                General.LKE(POUT)
            End If
            ' Before and after paragraph spacing both use the value worked out from RUBRIEK(3), in
            ' points.
            POUT = "[FormatParagraph .Before=" & Chr(34) & Paratop_afgekapt & " pt" & Chr(34) & ", .After=" & Chr(34) & Paratop_decimaal & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]"
            General.LKE(POUT)
            ' The selection still spans the whole table here, so no row may break across pages and
            ' every paragraph is kept with the next. The last row has KeepWithNext switched off
            ' again at the end.
            POUT = "[TableRowHeight .AllowRowSplit = 0]"
            General.LKE(POUT)
            POUT = "[FormatParagraph .KeepWithNext=1]"
            General.LKE(POUT)
            ' CharLeft collapses the table selection to its start, so TableSelectRow then selects
            ' only the first row, which becomes the bold header with top and bottom borders.
            POUT = "[CharLeft 1]"
            General.LKE(POUT)
            POUT = "[TableSelectRow]"
            General.LKE(POUT)
            POUT = "[Bold 1]"
            General.LKE(POUT)
            POUT = "[BorderTop 1]"
            General.LKE(POUT)
            POUT = "[BorderBottom 1]"
            General.LKE(POUT)
            POUT = "%{HOME}"
            OUTSTR(POUT, WAIT)
            ' Eerstekeer makes the loop write a DoTab between captions but not before the first
            ' one, so the first shown column starts in the first cell.
            Eerstekeer = True
            TELLER_totaal = 0
            ' The header loop follows the column list, so the display order is the list order. For
            ' a combined entry like "1~7", only the first column supplies the caption and width. A
            ' column in the list whose flag is off gets neither a caption nor a DoTab.
            Do While (True)
                TELLER_totaal = TELLER_totaal + 1
                HoofdwaardeUitveldTab3 = General.GetField(Kolomvolgorde, TELLER_totaal)
                If HoofdwaardeUitveldTab3 = "" Then Exit Do
                If InStr(HoofdwaardeUitveldTab3, "~") > 1 Then HoofdwaardeUitveldTab3 = Left(HoofdwaardeUitveldTab3, InStr(HoofdwaardeUitveldTab3, "~") - 1)
                Select Case HoofdwaardeUitveldTab3
                    Case "1" 'Straat
                        If StraatNaam <> "0" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            ' The width of the current column is set, in centimetres from the
                            ' calculation above, before its caption is typed.
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwstraat & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Straatnaam"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "2" 'Huisnummer
                        If HuisNummer <> "0" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwHuisnr & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Huisnummer"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "3" 'HuisLetter
                        If HuisLetter = "1" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwHuisletter & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Huisletter"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "4" 'HuisNummerToev
                        If HuisNummerToev = "1" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwtoevoeging & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Toevoeging"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "5" 'Postcode
                        If Postcode = "1" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwPost & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Postcode"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "6" 'Plaats
                        If Plaats = "1" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwPlaats & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Plaats"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "7" 'Omschrijving
                        If Omschrijving = "1" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwomschr & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Omschrijving"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "8" 'Code
                        If Codering <> "0" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwCode & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Code"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "9" 'Subcomplex
                        If Subcomplex = "1" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwsubcomplex & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            POUT = "Subcomplex"
                            OUTSTR(POUT, WAIT)
                        End If
                    Case "10" 'Materiaal
                        If Hoofdmateriaal = "1" Then
                            If Eerstekeer = False Then DoTab()
                            Eerstekeer = False
                            POUT = "[TableColumnWidth .ColumnWidth=" & Chr(34) & LE_nieuwMateriaal & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & STYLE & Chr(34) & "]"
                            General.LKE(POUT)
                            ' The material caption comes from the translation table; the other
                            ' captions are fixed Dutch words.
                            POUT = VERTAAL.TEKST(1350)
                            OUTSTR(POUT, WAIT)
                        End If
                End Select
            Loop
            ' Mode "3" writes one row per distinct field 3 value. Records sharing field 3 are
            ' merged, and columns 2, 6 and 10 list the distinct values of all those records.
            If TeruggeleverdeWaardeBestaat = "3" Then
                VorigeRecord3 = "|"
                ' Since this branch runs only in mode "3", the field 2 test below lets every
                ' record through, and only the duplicate check on field 3 can hide a record.
                For IndRecord = 1 To giNr3Records
                    ToonRecord3 = False
                    Rec3Value_2 = General.GetField(gs3Records(IndRecord), "2")
                    If TeruggeleverdeWaardeBestaat = "1" Then
                        If Rec3Value_2 = "1" Then ToonRecord3 = True
                    Else
                        If TeruggeleverdeWaardeBestaat = "2" Then
                            If Rec3Value_2 = "2" Then ToonRecord3 = True
                        Else
                            ToonRecord3 = True
                        End If
                    End If
                    ' VorigeRecord3 holds every field 3 value seen so far, in lower case, in the
                    ' form "|a|b|". It starts with "|" so each value is matched as a whole. A
                    ' record whose field 3 equals an earlier one, ignoring case, is skipped,
                    ' although its data still shows up in the merged lists of the first such
                    ' record.
                    Rec3Value_2 = General.GetField(gs3Records(IndRecord), "3")
                    If VorigeRecord3.ToLower.IndexOf("|" & Rec3Value_2.ToLower & "|") > -1 Then ToonRecord3 = False
                    VorigeRecord3 = VorigeRecord3 & Rec3Value_2.ToLower & "|"
                    ' For each shown record the column list is walked, and each entry is split on
                    ' '~' into sub-columns. The first sub-column opens a new cell with DoTab.
                    ' Later ones go into the same cell after a space, and are written even when
                    ' their own column flag is off.
                    If ToonRecord3 = True Then
                        Start = 0
                        Do While (True)
                            Start = Start + 1
                            HulpStriRecord3Tab3 = General.GetField(Kolomvolgorde, Start)
                            If HulpStriRecord3Tab3 = "" Then Exit Do
                            HulpStriRecord3Tab3 = Replace(HulpStriRecord3Tab3, "~", "|")
                            CountVeldTab3 = 0
                            Do While (True)
                                CountVeldTab3 = CountVeldTab3 + 1
                                RecordHuidigTab3 = General.GetField(HulpStriRecord3Tab3, CountVeldTab3)
                                If RecordHuidigTab3 = "" Then Exit Do
                                ' In mode "3", columns 3, 4 and 5 are never written on their own:
                                ' they are blanked, so no case matches. Fields 5, 6 and 7 reach
                                ' the output only through the merged house number and place cells.
                                If RecordHuidigTab3 = "3" Or RecordHuidigTab3 = "4" Or RecordHuidigTab3 = "5" Then RecordHuidigTab3 = ""
                                Select Case RecordHuidigTab3
                                    Case "1" 'Straat
                                        If StraatNaam <> "0" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            ' The prefix from RUBRIEK(13) and the value are joined
                                            ' with a space and trimmed. An empty prefix leaves
                                            ' just the value and an empty value leaves just the
                                            ' prefix, so prefix "Str." and field 3 "A" give "Str.
                                            ' A".
                                            POUT = Trim(RUBRIEK(13) & " " & General.GetField(gs3Records(IndRecord), "3"))
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "2" 'Huisnummer
                                        If HuisNummer <> "0" Or CountVeldTab3 > 1 Then
                                            ' The house number cell lists each distinct
                                            ' combination of fields 4, 5 and 6 over all records
                                            ' with the same field 3. Repeats are detected ignoring
                                            ' case, and the first spelling is kept. Records with
                                            ' 12+a, 14 and 12+a give "|12a|14|", which
                                            ' SetFormatTextWithPipeForMessage then turns into
                                            ' display text, with "en" as second argument. The
                                            ' record filter does not apply to this inner loop.
                                            strHuisletterCoderingsVeld = "|"
                                            For IndQuery = 1 To giNr3Records
                                                'Onderstaand afvangen want anders krijg je meerdere * onder elkaar als meerdere complexen gelijk zijn
                                                If General.GetField(gs3Records(IndQuery), "3").ToLower = General.GetField(gs3Records(IndRecord), "3").ToLower Then
                                                    HuisLetterGemerktWW = General.GetField(gs3Records(IndQuery), "4")
                                                    If General.GetField(gs3Records(IndQuery), "5") <> "" Then HuisLetterGemerktWW = HuisLetterGemerktWW & General.GetField(gs3Records(IndQuery), "5")
                                                    If General.GetField(gs3Records(IndQuery), "6") <> "" Then HuisLetterGemerktWW = HuisLetterGemerktWW & General.GetField(gs3Records(IndQuery), "6")
                                                    If HuisLetterGemerktWW <> "" AndAlso strHuisletterCoderingsVeld.ToLower.IndexOf("|" & HuisLetterGemerktWW.ToLower & "|") < 0 Then strHuisletterCoderingsVeld = strHuisletterCoderingsVeld & HuisLetterGemerktWW & "|"
                                                End If
                                            Next
                                            strHuisletterCoderingsVeld = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(strHuisletterCoderingsVeld, "en")
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = Trim(RUBRIEK(14) & " " & strHuisletterCoderingsVeld)
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "3" 'HuisLetter
                                    Case "4" 'HuisNummerToev
                                    Case "5" 'Postcode
                                    Case "6" 'Plaats
                                        ' The place cell joins field 7 and field 8 with a space
                                        ' when field 7 is present, for every record with the same
                                        ' field 3, and lists the distinct results. Unlike columns
                                        ' 1, 2 and 7, this cell always starts with DoTab, even as
                                        ' a sub-column.
                                        If Plaats = "1" Or CountVeldTab3 > 1 Then
                                            strHuisletterCoderingsVeld = "|"
                                            For IndQuery = 1 To giNr3Records
                                                'Onderstaand afvangen want anders krijg je meerdere * onder elkaar als meerdere complexen gelijk zijn
                                                If General.GetField(gs3Records(IndQuery), "3").ToLower = General.GetField(gs3Records(IndRecord), "3").ToLower Then
                                                    PlaatsweerTemp = ""
                                                    If General.GetField(gs3Records(IndQuery), "7") <> "" Then
                                                        PlaatsweerTemp = General.GetField(gs3Records(IndQuery), "7") & " "
                                                    End If
                                                    If General.GetField(gs3Records(IndQuery), "8") <> "" Then PlaatsweerTemp = PlaatsweerTemp & General.GetField(gs3Records(IndQuery), "8")
                                                    If PlaatsweerTemp <> "" AndAlso strHuisletterCoderingsVeld.ToLower.IndexOf("|" & PlaatsweerTemp.ToLower & "|") < 0 Then strHuisletterCoderingsVeld = strHuisletterCoderingsVeld & PlaatsweerTemp & "|"
                                                End If
                                            Next
                                            strHuisletterCoderingsVeld = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(strHuisletterCoderingsVeld, "en")
                                            DoTab()
                                            POUT = Trim(RUBRIEK(18) & " " & strHuisletterCoderingsVeld)
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "7" 'Omschrijving
                                        If Omschrijving = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            ' The description is field 9. A "##" inside it becomes
                                            ' "+~" when RUBRIEK(7) is "1" and a line break
                                            ' otherwise. An empty description still writes an
                                            ' empty string into the cell.
                                            Omschrijving_totaal = General.GetField(gs3Records(IndRecord), "9")
                                            If Omschrijving_totaal <> "" Then
                                                If RUBRIEK(7) = "1" Then
                                                    Omschrijving_totaal = Replace(Omschrijving_totaal, "##", "+~")
                                                Else
                                                    Omschrijving_totaal = Replace(Omschrijving_totaal, "##", vbNewLine)
                                                End If
                                            End If
                                            OUTSTR(Omschrijving_totaal, WAIT)
                                        End If
                                    Case "8" 'Code
                                        ' In this branch columns 8, 9 and 10 always open a new
                                        ' cell with DoTab. The code cell is field 11, written
                                        ' without a prefix.
                                        If Codering <> "0" Or CountVeldTab3 > 1 Then
                                            DoTab()
                                            POUT = General.GetField(gs3Records(IndRecord), "11")
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "9" 'Subcomplex
                                        ' The subcomplex is field 12, replaced by field 3 of the
                                        ' first gs6Records entry whose field 2 equals it; without
                                        ' a match the raw value is written. VorigeCode is kept
                                        ' across rows and updated even when nothing is written, so
                                        ' a value equal to the previous one is left out and its
                                        ' cell stays empty.
                                        If Subcomplex = "1" Or CountVeldTab3 > 1 Then
                                            DoTab()
                                            TeDrukkenSubcomplex = General.GetField(gs3Records(IndRecord), "12")
                                            If giNr6Records > 0 Then
                                                For IndQuery = 1 To giNr6Records
                                                    If General.GetField(gs6Records(IndQuery), 2) = TeDrukkenSubcomplex Then
                                                        TeDrukkenSubcomplex = General.GetField(gs6Records(IndQuery), 3)
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If VorigeCode <> TeDrukkenSubcomplex Then OUTSTR(TeDrukkenSubcomplex, WAIT)
                                            VorigeCode = TeDrukkenSubcomplex
                                        End If
                                    Case "10" 'Hoofdmateriaal
                                        ' The material cell lists the distinct report texts that
                                        ' GetReportTextOfStatusCode gives for field 14 of every
                                        ' record with the same field 3, with "COMPLEX" as second
                                        ' argument. Empty texts are left out.
                                        If Hoofdmateriaal = "1" Or CountVeldTab3 > 1 Then
                                            DoTab()
                                            strHuisletterCoderingsVeld = "|"
                                            For IndQuery = 1 To giNr3Records
                                                'Onderstaand afvangen want anders krijg je meerdere * onder elkaar als meerdere complexen gelijk zijn
                                                If General.GetField(gs3Records(IndQuery), "3").ToLower = General.GetField(gs3Records(IndRecord), "3").ToLower Then
                                                    MateriaalweerTemp = GetReportTextOfStatusCode(General.GetField(gs3Records(IndQuery), "14"), "COMPLEX")
                                                    If MateriaalweerTemp <> "" AndAlso strHuisletterCoderingsVeld.ToLower.IndexOf("|" & MateriaalweerTemp.ToLower & "|") < 0 Then strHuisletterCoderingsVeld = strHuisletterCoderingsVeld & MateriaalweerTemp & "|"
                                                End If
                                            Next
                                            strHuisletterCoderingsVeld = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(strHuisletterCoderingsVeld, "en")
                                            OUTSTR(strHuisletterCoderingsVeld, WAIT)
                                        End If
                                End Select
                            Loop
                        Loop
                    End If
                Next
            Else
                ' In every other mode, each record that passes the field 2 filter (the same filter
                ' used for the count) gets its own row. Each column writes only that record's
                ' field, with no merging and no duplicate check.
                For IndRecord = 1 To giNr3Records
                    ToonRecord3 = False
                    Rec3Value_2 = General.GetField(gs3Records(IndRecord), "2")
                    If TeruggeleverdeWaardeBestaat = "1" Then
                        If Rec3Value_2 = "1" Then ToonRecord3 = True
                    Else
                        If TeruggeleverdeWaardeBestaat = "2" Then
                            If Rec3Value_2 = "2" Then ToonRecord3 = True
                        Else
                            ToonRecord3 = True
                        End If
                    End If
                    If ToonRecord3 = True Then
                        Start = 0
                        Do While (True)
                            Start = Start + 1
                            HulpStriRecord3Tab3 = General.GetField(Kolomvolgorde, Start)
                            If HulpStriRecord3Tab3 = "" Then Exit Do
                            HulpStriRecord3Tab3 = Replace(HulpStriRecord3Tab3, "~", "|")
                            CountVeldTab3 = 0
                            Do While (True)
                                CountVeldTab3 = CountVeldTab3 + 1
                                RecordHuidigTab3 = General.GetField(HulpStriRecord3Tab3, CountVeldTab3)
                                If RecordHuidigTab3 = "" Then Exit Do
                                ' Columns 1 to 6 put the prefix RUBRIEK(12 + n) before their
                                ' field. The fields are: column 1 field 3, 2 field 4, 3 field 5, 4
                                ' field 6, 5 field 7, 6 field 8, 7 field 9, 8 field 11, 9 field 12
                                ' looked up in gs6Records, and 10 the report text of field 14.
                                ' Here every column, including 8 to 10, puts later sub-columns
                                ' after a space in the same cell.
                                Select Case RecordHuidigTab3
                                    Case "1" 'Straat
                                        If StraatNaam <> "0" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = Trim(RUBRIEK(13) & " " & General.GetField(gs3Records(IndRecord), "3"))
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "2" 'Huisnummer
                                        If HuisNummer <> "0" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = Trim(RUBRIEK(14) & " " & General.GetField(gs3Records(IndRecord), "4"))
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "3" 'HuisLetter
                                        If HuisLetter = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = Trim(RUBRIEK(15) & " " & General.GetField(gs3Records(IndRecord), "5"))
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "4" 'HuisNummerToev
                                        If HuisNummerToev = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = Trim(RUBRIEK(16) & " " & General.GetField(gs3Records(IndRecord), "6"))
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "5" 'Postcode
                                        If Postcode = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = Trim(RUBRIEK(17) & " " & General.GetField(gs3Records(IndRecord), "7"))
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "6" 'Plaats
                                        If Plaats = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = Trim(RUBRIEK(18) & " " & General.GetField(gs3Records(IndRecord), "8"))
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "7" 'Omschrijving
                                        If Omschrijving = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            Omschrijving_totaal = General.GetField(gs3Records(IndRecord), "9")
                                            If Omschrijving_totaal <> "" Then
                                                If RUBRIEK(7) = "1" Then
                                                    Omschrijving_totaal = Replace(Omschrijving_totaal, "##", "+~")
                                                Else
                                                    Omschrijving_totaal = Replace(Omschrijving_totaal, "##", vbNewLine)
                                                End If
                                            End If
                                            OUTSTR(Omschrijving_totaal, WAIT)
                                        End If
                                    Case "8" 'Code
                                        If Codering <> "0" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            POUT = General.GetField(gs3Records(IndRecord), "11")
                                            OUTSTR(POUT, WAIT)
                                        End If
                                    Case "9" 'Subcomplex
                                        If Subcomplex = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            TeDrukkenSubcomplex = General.GetField(gs3Records(IndRecord), "12")
                                            If giNr6Records > 0 Then
                                                For IndQuery = 1 To giNr6Records
                                                    If General.GetField(gs6Records(IndQuery), 2) = TeDrukkenSubcomplex Then
                                                        TeDrukkenSubcomplex = General.GetField(gs6Records(IndQuery), 3)
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            ' As in mode "3", a subcomplex equal to the last one
                                            ' handled is not written again, even in a new row.
                                            If VorigeCode <> TeDrukkenSubcomplex Then OUTSTR(TeDrukkenSubcomplex, WAIT)
                                            VorigeCode = TeDrukkenSubcomplex
                                        End If
                                    Case "10" 'Hoofdmateriaal
                                        If Hoofdmateriaal = "1" Or CountVeldTab3 > 1 Then
                                            If CountVeldTab3 > 1 Then
                                                OUTSTR(" ", WAIT)
                                            Else
                                                DoTab()
                                            End If
                                            ' Here the material is the report text of this
                                            ' record's field 14 alone, not a merged list.
                                            TeDrukkenSubcomplex = GetReportTextOfStatusCode(General.GetField(gs3Records(IndRecord), "14"), "COMPLEX")
                                            OUTSTR(TeDrukkenSubcomplex, WAIT)
                                        End If
                                End Select
                            Loop
                        Loop
                    End If
                Next
            End If
            ' In the placeholder case, the single data row gets translated text 436, preceded by
            ' DoTab like every data cell.
            If IPARABOTTOMSET = "XSETX" Then
                DoTab()
                POUT = VERTAAL.TEKST(436)
                OUTSTR(POUT, WAIT)
            End If
            ' Closing: the current row gets a bottom border, and KeepWithNext, set on the whole
            ' table earlier, is switched off for that row.
            POUT = "[TableSelectRow]"
            General.LKE(POUT)
            POUT = "[BorderBottom 1]"
            General.LKE(POUT)
            POUT = "[FormatParagraph .KeepWithNext=0]"
            General.LKE(POUT)
            ' A non-empty RUBRIEK(8) is run as a Word macro of that name through ToolsMacro,
            ' before the insertion point moves on.
            If IPARAENDSET <> "" Then
                POUT = "[ToolsMacro .Name=" & Chr(34) & IPARAENDSET & Chr(34) & ", .Run]"
                General.LKE(POUT)
            End If
            ' The insertion point moves to the end of the document and the style is reset to
            ' Normal, so whatever is written next starts with default formatting.
            POUT = "[EndOfDocument]"
            General.LKE(POUT)
            POUT = "[Style " & Chr(34) & "Normal" & Chr(34) & "]"
            General.LKE(POUT)
        End If
    End Sub
End Module
