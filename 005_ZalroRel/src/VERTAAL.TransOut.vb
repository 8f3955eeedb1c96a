' Maps a message code, given as a string, to a fixed report phrase in the language set by
' TAALREPT, where "NL" gives Dutch text and "UK" gives English. Each code this function knows is
' one Case of a single Select, and any other code goes to TRANSOUT2, whose result is returned
' unchanged. The result also depends on shared module values: gsLabNaam for code 7, gsOppervlak
' and gsOppervlakBebouwd for code 15, and TEXTVERW for codes 15 and 174. Those values must be set
' before the call. The function only reads this state and writes none of it.
Option Strict Off
Option Explicit On

Partial Module VERTAAL
	''' <summary>
	''' For a code listed here, the result is an empty string when TAALREPT is neither "NL" nor
	''' "UK". Each branch assigns Output only inside its two language tests, and Output starts
	''' empty. The language test is an exact, case-sensitive string comparison, so "nl" or "NL "
	''' also yields an empty string. NMSG is never assigned in this function. It is only copied and,
	''' for codes not listed, passed on to TRANSOUT2.
	''' </summary>
	Function TRANSOUT(ByRef NMSG As String) As String
        ' Scratch buffer used only by codes 7 and 15, which assemble text before copying it into
        ' Output. For those codes it stays empty when no language branch matches.
        Dim TMPSTR As String = ""
        ' Starting value of the result. It is returned as is for any listed code whose language
        ' test fails.
        Dim Output As String = ""
        Dim TMPNMSG As String = NMSG
        ' Case matching is an exact string comparison. "7" matches, but "07" or " 7" do not and
        ' end up in TRANSOUT2. The listed codes are not contiguous. Gaps such as 6, 9, 12 and 16
        ' to 162 are handled only by the Case Else.
        Select Case TMPNMSG
            Case "1"
                If TAALREPT = "NL" Then
                    Output = "Datum"
                ElseIf TAALREPT = "UK" Then
                    Output = "Date"
                End If
            Case "2"
                If TAALREPT = "NL" Then
                    Output = "Auteur"
                ElseIf TAALREPT = "UK" Then
                    Output = "Author"
                End If
            Case "3"
                If TAALREPT = "NL" Then
                    Output = "Telefoon"
                ElseIf TAALREPT = "UK" Then
                    Output = "Telephone"
                End If
            Case "4"
                If TAALREPT = "NL" Then
                    Output = "Opdrachtgever"
                ElseIf TAALREPT = "UK" Then
                    Output = "Client"
                End If
            Case "5"
                If TAALREPT = "NL" Then
                    Output = "Adres"
                ElseIf TAALREPT = "UK" Then
                    Output = "Address"
                End If
            ' Code 7 returns gsLabNaam unchanged. Both language branches assign the same value, so
            ' the language has no effect here except that any other TAALREPT leaves the result
            ' empty.
            Case "7"
                If TAALREPT = "NL" Then
                    TMPSTR = gsLabNaam
                ElseIf TAALREPT = "UK" Then
                    TMPSTR = gsLabNaam
                End If
                Output = TMPSTR
            Case "8"
                If TAALREPT = "NL" Then
                    Output = "en"
                ElseIf TAALREPT = "UK" Then
                    Output = "and"
                End If
            ' Codes 10, 11, 13 and 14 return sentence fragments with no leading or trailing space.
            ' Any spacing or punctuation between them has to be added wherever the fragments are
            ' joined.
            Case "10"
                If TAALREPT = "NL" Then
                    Output = "De onderzoekslocatie is eigendom van"
                ElseIf TAALREPT = "UK" Then
                    Output = "The location under investigation is owned by"
                End If
            Case "11"
                If TAALREPT = "NL" Then
                    Output = "en is eigendom van"
                ElseIf TAALREPT = "UK" Then
                    Output = "and is owned by"
                End If
            Case "13"
                If TAALREPT = "NL" Then
                    Output = "De onderzoekslocatie"
                ElseIf TAALREPT = "UK" Then
                    Output = "The location under investigation"
                End If
            Case "14"
                If TAALREPT = "NL" Then
                    ' The Dutch fragment ends in "circa" and the English one in "of", so the area
                    ' value itself is not part of this text.
                    Output = "heeft een oppervlakte van circa"
                ElseIf TAALREPT = "UK" Then
                    Output = "has an area of"
                End If
            ' Code 15 builds the closing clause of the area sentence by comparing the built-up
            ' area gsOppervlakBebouwd with the total area gsOppervlak, both read as strings. It
            ' has three outcomes: nothing built up, everything built up, or a stated built-up area
            ' in square metres. Each outcome starts with a comma so that it can follow a preceding
            ' number directly.
            Case "15"
                If TAALREPT = "NL" Then
                    ' Blank or exactly "0" after trimming counts as unbuilt. A value such as "0.0"
                    ' or "00" is not caught here and goes on to the later branches.
                    If (Trim(gsOppervlakBebouwd) = "0" Or Trim(gsOppervlakBebouwd) = "") Then
                        TMPSTR = ", waarvan alles onbebouwd is."
                    Else
                        ' The equality test compares trimmed text, not numbers. For example, "500"
                        ' against "500.0" counts as different, and the partial clause is produced
                        ' even though the numbers are equal.
                        If Trim(gsOppervlak) = Trim(gsOppervlakBebouwd) Then
                            TMPSTR = ", waarvan het geheel bebouwd is."
                        Else
                            ' Val reads the leading number with "." as the decimal point, and the
                            ' all-"#" format prints it rounded to a whole number with no leading
                            ' zeros or group separators. For example, " 120.6 " with a total of
                            ' "500" gives ", waarvan circa 121 m". A value that rounds to zero
                            ' prints no digits at all, because "#" placeholders drop a zero.
                            TMPSTR = ", waarvan circa " & Format$(Val(gsOppervlakBebouwd), "############") & " m"
                            ' The exponent after "m" is written in a form chosen by TEXTVERW.
                            ' Modes "2" and "5" wrap it in backticks, mode "3" appends a bare
                            ' digit, and every other value, including an empty one, wraps it in
                            ' the "+^=" markers. Each mode's renderer must understand its own
                            ' form.
                            If TEXTVERW = "2" Or TEXTVERW = "5" Then
                                TMPSTR = TMPSTR & "`2`"
                            ElseIf TEXTVERW = "3" Then
                                TMPSTR = TMPSTR & "2"
                            Else
                                TMPSTR = TMPSTR & "+^=2+^="
                            End If
                            ' The clause is closed with a full stop here. The other two outcomes
                            ' already include their own full stop.
                            TMPSTR = TMPSTR & " bebouwd is."
                        End If
                    End If
                ElseIf TAALREPT = "UK" Then
                    ' The English outcomes mirror the Dutch ones test for test, with the same
                    ' trimming, the same "0" or blank check and the same text comparison of the
                    ' two areas.
                    If (Trim(gsOppervlakBebouwd) = "0" Or Trim(gsOppervlakBebouwd) = "") Then
                        TMPSTR = ", of which none is built up."
                    Else
                        If Trim(gsOppervlak) = Trim(gsOppervlakBebouwd) Then
                            TMPSTR = ", of which all is built up."
                        Else
                            ' The same whole-number formatting as the Dutch branch. The English
                            ' text has no word matching "circa", so a value of 120.6 yields ", of
                            ' which 121 m".
                            TMPSTR = ", of which " & Format$(Val(gsOppervlakBebouwd), "############") & " m"
                            ' Same marker rules as the Dutch branch. Changing the modes in one
                            ' language branch does not change the other.
                            If TEXTVERW = "2" Or TEXTVERW = "5" Then
                                TMPSTR = TMPSTR & "`2`"
                            ElseIf TEXTVERW = "3" Then
                                TMPSTR = TMPSTR & "2"
                            Else
                                TMPSTR = TMPSTR & "+^=2+^="
                            End If
                            TMPSTR = TMPSTR & " is built up."
                        End If
                    End If
                End If
                ' Output receives the assembled clause whichever language matched. If TAALREPT is
                ' neither value, TMPSTR is still empty, and so is the result.
                Output = TMPSTR
            Case "163"
                If TAALREPT = "NL" Then
                    Output = "Grondmonsters"
                ElseIf TAALREPT = "UK" Then
                    Output = "Ground samples"
                End If
            Case "164"
                If TAALREPT = "NL" Then
                    Output = "Grondwatermonsters"
                ElseIf TAALREPT = "UK" Then
                    Output = "Ground water samples"
                End If
            Case "167"
                If TAALREPT = "NL" Then
                    Output = "Betekenis van de tekens en afkortingen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Explanation of signs and abbreviations"
                End If
            Case "168"
                If TAALREPT = "NL" Then
                    ' Codes 168 to 173 return short pieces, most ending in a comma, and 170 to 172
                    ' are partial phrases such as "between" and "and intervention value,". They
                    ' read as complete lines only when combined with other text.
                    Output = "Blanco: geen toetsingswaarde vastgesteld,"
                ElseIf TAALREPT = "UK" Then
                    Output = "Blank : no test value determined,"
                End If
            Case "169"
                If TAALREPT = "NL" Then
                    Output = "onder streefwaarde of detectiegrens,"
                ElseIf TAALREPT = "UK" Then
                    Output = "under the target value or detection limit,"
                End If
            Case "170"
                If TAALREPT = "NL" Then
                    Output = "tussen streefwaarde en"
                ElseIf TAALREPT = "UK" Then
                    Output = "between target value and"
                End If
            Case "171"
                If TAALREPT = "NL" Then
                    Output = "tussen"
                ElseIf TAALREPT = "UK" Then
                    Output = "between"
                End If
            Case "172"
                If TAALREPT = "NL" Then
                    Output = "en interventiewaarde,"
                ElseIf TAALREPT = "UK" Then
                    Output = "and intervention value,"
                End If
            Case "173"
                If TAALREPT = "NL" Then
                    Output = "boven interventiewaarde,"
                ElseIf TAALREPT = "UK" Then
                    Output = "above intervention value,"
                End If
            Case "174"
                ' Code 174 is the only case here besides 15 that depends on TEXTVERW. Mode "5"
                ' gives the abbreviation in capitals and every other mode gives it in lower case,
                ' in both languages.
                If TEXTVERW = "5" Then
                    If TAALREPT = "NL" Then
                        Output = "N.B."
                    ElseIf TAALREPT = "UK" Then
                        Output = "N.D."
                    End If
                Else
                    If TAALREPT = "NL" Then
                        Output = "n.b."
                    ElseIf TAALREPT = "UK" Then
                        Output = "n.d."
                    End If
                End If
            ' Code 175 returns the lower-case phrase that ends in a full stop.
            Case "175"
                If TAALREPT = "NL" Then
                    Output = "niet bepaald."
                ElseIf TAALREPT = "UK" Then
                    Output = "not determined."
                End If
            Case "176"
                If TAALREPT = "NL" Then
                    ' Code 176 returns a fixed sentence with no data in it, for the place where
                    ' the results table is expected.
                    Output = "Tabel met analyseresultaten komt hier"
                ElseIf TAALREPT = "UK" Then
                    Output = "Table of analytical results comes here"
                End If
            ' Codes 240 to 290 are single labels with no punctuation.
            Case "240"
                If TAALREPT = "NL" Then
                    Output = "Projectcode"
                ElseIf TAALREPT = "UK" Then
                    Output = "Project code"
                End If
            Case "243"
                If TAALREPT = "NL" Then
                    Output = "Monstername"
                ElseIf TAALREPT = "UK" Then
                    Output = "Sampling"
                End If
            Case "248"
                If TAALREPT = "NL" Then
                    Output = "Globale grondwaterstand"
                ElseIf TAALREPT = "UK" Then
                    Output = "Global ground water level"
                End If
            Case "261"
                If TAALREPT = "NL" Then
                    Output = "Perforatie"
                ElseIf TAALREPT = "UK" Then
                    Output = "Perforation"
                End If
            Case "290"
                If TAALREPT = "NL" Then
                    Output = "nummer"
                ElseIf TAALREPT = "UK" Then
                    Output = "number"
                End If
            ' From 312 on, each metal and cyanide entry pairs the chemical symbol with a name in
            ' parentheses. Only the parenthesised name differs between the languages, and for
            ' several codes the text is the same.
            Case "312"
                If TAALREPT = "NL" Then
                    Output = "Cr (chroom)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Cr (chrome)"
                End If
            ' The two branches hold separate literals even when their text is equal, as for 313.
            ' Editing one language does not change the other.
            Case "313"
                If TAALREPT = "NL" Then
                    Output = "Co (cobalt)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Co (cobalt)"
                End If
            Case "314"
                If TAALREPT = "NL" Then
                    Output = "Ni (nikkel)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Ni (nickel)"
                End If
            Case "315"
                If TAALREPT = "NL" Then
                    Output = "Cu (koper)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Cu (copper)"
                End If
            Case "316"
                If TAALREPT = "NL" Then
                    Output = "Zn (zink)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Zn (zinc)"
                End If
            Case "317"
                If TAALREPT = "NL" Then
                    Output = "As (arseen)"
                ElseIf TAALREPT = "UK" Then
                    Output = "As (arsenic)"
                End If
            Case "318"
                If TAALREPT = "NL" Then
                    Output = "Mo (molybdeen)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Mo (molybdenem)"
                End If
            Case "319"
                If TAALREPT = "NL" Then
                    Output = "Cd (cadmium)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Cd (cadmium)"
                End If
            Case "320"
                If TAALREPT = "NL" Then
                    Output = "Ba (barium)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Ba (barium)"
                End If
            Case "321"
                If TAALREPT = "NL" Then
                    Output = "Hg (kwik)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Hg (mercury)"
                End If
            Case "322"
                If TAALREPT = "NL" Then
                    Output = "Pb (lood)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Pb (lead)"
                End If
            Case "323"
                If TAALREPT = "NL" Then
                    Output = "Cn (cyanide-vrij)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Cn (cyanide-free)"
                End If
            ' Codes 324 and 325 differ only in the pH condition inside the text. Both languages
            ' return identical strings for each of these codes.
            Case "324"
                If TAALREPT = "NL" Then
                    Output = "Cn (cyanide-complex)(pH<5)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Cn (cyanide-complex)(pH<5)"
                End If
            Case "325"
                If TAALREPT = "NL" Then
                    Output = "Cn (cyanide-complex)(pH>5)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Cn (cyanide-complex)(pH>5)"
                End If
            Case "326"
                If TAALREPT = "NL" Then
                    Output = "Cn (thiocyaneten-som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Cn (thiocyanetes-sum)"
                End If
            ' From 327 on, the entries are compound names without a symbol prefix. Those marked
            ' "som" or "sum" name a summed group rather than a single compound.
            Case "327"
                If TAALREPT = "NL" Then
                    Output = "Benzeen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Benzene"
                End If
            Case "328"
                If TAALREPT = "NL" Then
                    Output = "Ethylbenzeen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Ethylbenzene"
                End If
            Case "329"
                If TAALREPT = "NL" Then
                    Output = "Fenol"
                ElseIf TAALREPT = "UK" Then
                    Output = "Phenol"
                End If
            Case "330"
                If TAALREPT = "NL" Then
                    Output = "Creosolen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Creosoles (sum)"
                End If
            Case "331"
                If TAALREPT = "NL" Then
                    Output = "Tolueen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Toluene"
                End If
            Case "332"
                If TAALREPT = "NL" Then
                    Output = "Xyleen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Xylene"
                End If
            Case "333"
                If TAALREPT = "NL" Then
                    Output = "Catechol"
                ElseIf TAALREPT = "UK" Then
                    Output = "Catechol"
                End If
            Case "334"
                If TAALREPT = "NL" Then
                    Output = "Resorcinol"
                ElseIf TAALREPT = "UK" Then
                    Output = "Resorcinol"
                End If
            Case "335"
                If TAALREPT = "NL" Then
                    Output = "Hydrochinon"
                ElseIf TAALREPT = "UK" Then
                    Output = "Hydrochinon"
                End If
            Case "336"
                If TAALREPT = "NL" Then
                    Output = "PAK (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "PAH (sum)"
                End If
            Case "337"
                If TAALREPT = "NL" Then
                    Output = "Naftaleen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Naphtalene"
                End If
            Case "338"
                If TAALREPT = "NL" Then
                    Output = "Antraceen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Antracene"
                End If
            Case "339"
                If TAALREPT = "NL" Then
                    Output = "Fenantreen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Phenanthrene"
                End If
            Case "340"
                If TAALREPT = "NL" Then
                    Output = "Fluoranthreen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Fluoranthrene"
                End If
            Case "341"
                If TAALREPT = "NL" Then
                    Output = "Benzo(a)antraceen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Benzo(a)anthracene"
                End If
            Case "342"
                If TAALREPT = "NL" Then
                    Output = "Chryseen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Chrysene"
                End If
            Case "343"
                If TAALREPT = "NL" Then
                    Output = "Benzo(a)pyreen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Benzo(a)pyrene"
                End If
            Case "344"
                If TAALREPT = "NL" Then
                    Output = "Benzo(ghi)peryleen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Benzo(ghi)perylene"
                End If
            Case "345"
                If TAALREPT = "NL" Then
                    Output = "Benzo(k)fluoranteen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Benzo(k)fluoranthene"
                End If
            ' Both language branches of code 346 return the same literal.
            Case "346"
                If TAALREPT = "NL" Then
                    Output = "Indeno(1,2,3 cd)pyreen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Indeno(1,2,3 cd)pyreen"
                End If
            Case "347"
                If TAALREPT = "NL" Then
                    Output = "1,2-dichloorethaan"
                ElseIf TAALREPT = "UK" Then
                    Output = "1,2-dichloorethane"
                End If
            Case "348"
                If TAALREPT = "NL" Then
                    Output = "Dichloormethaan"
                ElseIf TAALREPT = "UK" Then
                    Output = "Dichloormethane"
                End If
            Case "349"
                If TAALREPT = "NL" Then
                    Output = "Tetrachloormethaan"
                ElseIf TAALREPT = "UK" Then
                    Output = "Tetrachlormethane"
                End If
            Case "350"
                If TAALREPT = "NL" Then
                    Output = "Tetrachlooretheen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Tetrachlorethene"
                End If
            Case "351"
                If TAALREPT = "NL" Then
                    Output = "Trichloormethaan"
                ElseIf TAALREPT = "UK" Then
                    Output = "Trichlormethane"
                End If
            Case "352"
                If TAALREPT = "NL" Then
                    Output = "Trichlooretheen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Trichlorethene"
                End If
            Case "353"
                If TAALREPT = "NL" Then
                    Output = "Vinylchloride"
                ElseIf TAALREPT = "UK" Then
                    Output = "Vinylchloride"
                End If
            ' Code 354 is a summed total, and codes 355 to 360 give the individual chlorinated
            ' benzenes or their sub-sums. Codes 361 to 366 follow the same pattern for the
            ' chlorinated phenols.
            Case "354"
                If TAALREPT = "NL" Then
                    Output = "Chloorbenzenen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Chlorbenzenes (sum)"
                End If
            Case "355"
                If TAALREPT = "NL" Then
                    Output = "Monochloorbenzeen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Monochlorbenzene"
                End If
            Case "356"
                If TAALREPT = "NL" Then
                    Output = "Dichloorbenzenen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Dichlorbenzenes (sum)"
                End If
            Case "357"
                If TAALREPT = "NL" Then
                    Output = "Trichloorbenzenen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Trichlorbenzenes (sum)"
                End If
            Case "358"
                If TAALREPT = "NL" Then
                    Output = "Tetrachloorbenzenen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Tetrachlorbenzenes (sum)"
                End If
            Case "359"
                If TAALREPT = "NL" Then
                    Output = "Pentachloorbenzeen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Pentachlorbenzene"
                End If
            Case "360"
                If TAALREPT = "NL" Then
                    Output = "Hexachloorbenzeen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Hexachlorbenzene"
                End If
            Case "361"
                If TAALREPT = "NL" Then
                    Output = "Chloorfenolen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Chlorphenols (sum)"
                End If
            Case "362"
                If TAALREPT = "NL" Then
                    Output = "Monochloorfenolen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Monochlorphenols (sum)"
                End If
            Case "363"
                If TAALREPT = "NL" Then
                    Output = "Dichloorfenolen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Dichlorphenols (sum)"
                End If
            Case "364"
                If TAALREPT = "NL" Then
                    Output = "Trichloorfenolen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Trichlorphenols (sum)"
                End If
            Case "365"
                If TAALREPT = "NL" Then
                    Output = "Tetrachloorfenolen (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Tetrachlorphenols (sum)"
                End If
            Case "366"
                If TAALREPT = "NL" Then
                    Output = "Pentachloorfenol"
                ElseIf TAALREPT = "UK" Then
                    Output = "Pentachlorphenol"
                End If
            Case "367"
                If TAALREPT = "NL" Then
                    Output = "Chloornaftaleen"
                ElseIf TAALREPT = "UK" Then
                    Output = "Chlornaphtalene"
                End If
            ' Code 368 uses "totaal"/"total" instead of "som"/"sum". The returned text carries the
            ' word exactly as written here.
            Case "368"
                If TAALREPT = "NL" Then
                    Output = "Polychloorbifenylen PCB's (totaal)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Polychlorbiphenyls PCB's (total)"
                End If
            Case "369"
                If TAALREPT = "NL" Then
                    Output = "DDT/DDE/DDD (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "DDT/DDE/DDD (sum)"
                End If
            Case "370"
                If TAALREPT = "NL" Then
                    Output = "Drins (som)"
                ElseIf TAALREPT = "UK" Then
                    Output = "Drins (sum)"
                End If
            ' Code 370 is a summed group, and codes 371 to 373 return the same name in both
            ' languages.
            Case "371"
                If TAALREPT = "NL" Then
                    Output = "Aldrin"
                ElseIf TAALREPT = "UK" Then
                    Output = "Aldrin"
                End If
            Case "372"
                If TAALREPT = "NL" Then
                    Output = "Dieldrin"
                ElseIf TAALREPT = "UK" Then
                    Output = "Dieldrin"
                End If
            Case "373"
                If TAALREPT = "NL" Then
                    Output = "Endrin"
                ElseIf TAALREPT = "UK" Then
                    Output = "Endrin"
                End If
            ' Code 374 is the highest code handled directly in this function. Anything above it,
            ' or any unlisted code below it, reaches the Case Else.
            Case "374"
                If TAALREPT = "NL" Then
                    Output = "HCH-verbindingen"
                ElseIf TAALREPT = "UK" Then
                    Output = "HCH-compounds"
                End If
            ' Every code not matched above, including codes written with padding or leading zeros,
            ' is handed to TRANSOUT2. What it returns becomes this function's result unchanged.
            Case Else
                ' TRANSOUT2 receives the caller's NMSG itself rather than the local copy TMPNMSG.
                Output = TRANSOUT2(NMSG)
        End Select
        ' This single exit returns whatever Output holds. That is an empty string when a listed
        ' code found no matching language branch.
        Return Output
    End Function
End Module
