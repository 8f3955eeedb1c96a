' Checks one required report field, chosen by the code ICODE2, and writes text output line by
' line. VALIDEERSCRCOMS tests a module-level global for emptiness and reports a miss through
' TRANSMSG or MsgBox. On a miss it returns IERR = 1 and a tab code in lsTabRetour, and for one
' case also a TextBox. OUTSTRS either gathers text in TABELRIJ or appends it to the pending buffer
' RECUT. From RECUT it writes up to the first CRLF or "#" to file number 1, which must already be
' open.
Option Strict Off
Option Explicit On

Partial Module StartRap

    '---
    '---    Ophalen tekst voor validatie commentaar
    '---
    Sub VALIDEERSCRCOMS(ByVal ICODE2 As Integer, _
                        ByVal RECCODE() As String, _
                        ByVal RECCODEUK() As String, _
                        ByVal REQRUB() As Integer, _
                        ByVal RUBRIEK() As String, _
                        ByRef IERR As Integer, _
                        ByRef lsTabRetour As String,
                        ByRef lsTextbox As TextBox)

        Dim Retour As String
        Dim lsTab As String

        Retour = "|"
        lsTab = ""

        ' IERR and lsTabRetour are reset here so that any code which passes its checks, or has no
        ' case at all, returns IERR 0. Every failing branch leaves through L_1, which sets both
        ' values.
        IERR = 0 ' Standaard geen fout
        lsTabRetour = ""

        ' Only case 50 puts a control back into lsTextbox, so the caller must handle Nothing for
        ' every other code.
        lsTextbox = Nothing
        ' Retour aan User Form (pad is variabel valideer v de velden standaard)
        Select Case ICODE2
            ' Code 1 returns at once and does no check.
            Case 1
                Exit Sub
            Case 11 ' Straatnaam
                ' gbComplex chooses the data source: field "3" of gs4Records read through
                ' gsRALVORIAGeneral.GetField, or the plain global gsLocationStreet. The complex
                ' branch leaves lsTab empty, so lsTabRetour comes back as "" even though IERR is
                ' 1.
                If gbComplex Then
                    If Trim(CStr(gsRALVORIAGeneral.GetField(gs4Records, "3"))) = "" Then
                        Call TRANSMSG(83, "", "", "")
                        GoTo L_1
                    End If
                Else
                    If Trim(gsLocationStreet) = "" Then
                        Call TRANSMSG(83, "", "", "")
                        ' The tab code set here reaches the caller only through lsTabRetour at
                        ' L_1.
                        lsTab = "N3T5"
                        GoTo L_1
                    End If
                End If
            Case 12 ' Plaatsnaam
                If gbComplex Then
                    If Trim(CStr(gsRALVORIAGeneral.GetField(gs4Records, "5"))) = "" Then
                        Call TRANSMSG(84, "", "", "")
                        GoTo L_1
                    End If
                Else
                    If Trim(gsPlaatsnaam) = "" Then
                        Call TRANSMSG(84, "", "", "")
                        lsTab = "N3T5"
                        GoTo L_1
                    End If
                End If
            ' The three name parts are tested in order, and only the first empty one is reported.
            ' For example, a filled title with an empty first name gives message 87, and the last
            ' name is not looked at.
            Case 16 ' Administratieve gegevens opdrachtgever
                If Trim(gsContTitle) = "" Then
                    Call TRANSMSG(86, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsContFore) = "" Then
                    Call TRANSMSG(87, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsContLast) = "" Then
                    Call TRANSMSG(88, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 17 ' Naam contactpersoon
                If Trim(gsKlantBedNaam) = "" Then
                    Call TRANSMSG(11, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If


            Case 18 ' Postcode contactpersoon
                If Trim(gsKlantPostcode) = "" Then
                    Call TRANSMSG(90, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            ' The seven checks run in a fixed order and the first failure wins, so the user fixes
            ' one field per call. The last check needs RUBRIEK to have an index 6, and it returns
            ' tab "N1" instead of "N3T2".
            Case 20 ' Administratieve gegevens
                If Trim(gsOpdrachtgever) = "" Then
                    Call TRANSMSG(109, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsContTitle) = "" Then
                    Call TRANSMSG(86, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsContFore) = "" Then
                    Call TRANSMSG(87, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsContLast) = "" Then
                    Call TRANSMSG(88, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsKlantAdres) = "" Then
                    Call TRANSMSG(89, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsKlantPostcode) = "" Then
                    Call TRANSMSG(90, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf RUBRIEK(6) = "2" And Trim(gsAutorisatie) = "" Then
                    Call TRANSMSG(370, "Datum autorisatie", "", "")
                    lsTab = "N1"
                    GoTo L_1
                End If
            Case 21 ' Administratieve gegevens
                If Trim(gsOpdrachtgever) = "" Then
                    Call TRANSMSG(109, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If

            ' With no check this case falls through to the final Exit Sub and passes.
            Case 23 ' methode
                ' Niets in TOTAALTEKST zetten
            Case 24 'postcode
                If gbComplex Then
                    If Trim(CStr(gsRALVORIAGeneral.GetField(gs4Records, "6"))) = "" Then
                        ' Message 370 is the generic one: the field label goes in as the second
                        ' TRANSMSG argument instead of having its own message number.
                        Call TRANSMSG(370, "Postcode locatie", "", "")
                        GoTo L_1
                    End If
                Else
                    If Trim(gsPostcodeLokatie) = "" Then
                        Call TRANSMSG(370, "Postcode locatie", "", "")
                        lsTab = "N3T5"
                        GoTo L_1
                    End If
                End If
            Case 27 ' naam eigenaar
                If Trim(gsEigenaarNaam) = "" Then
                    Call TRANSMSG(114, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 28 ' plaatsnaam
                If Trim(gsGemeente) = "" Then
                    Call TRANSMSG(85, "", "", "")
                    lsTab = "N3T5"
                    GoTo L_1
                End If
            Case 29 ' projectomschrijving
                If Trim(gsProjectOmschrijvingKort) = "" Then
                    Call TRANSMSG(370, "Veld met projectomschrijving", "", "")
                    lsTab = "N1"
                    GoTo L_1
                End If
            Case 32
                If Trim(gsEigenaarNaam) = "" Then
                    Call TRANSMSG(114, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 34 'Hoeveelheden. Oppervlak verdacht oppervlak
                If Trim(gsOppervlak) = "" Then
                    Call TRANSMSG(94, "", "", "")
                    lsTab = "N3T5"
                    GoTo L_1
                End If
            Case 35 'naam contactpersoon opdrachtnemer
                If Trim(gsContTitle) = "" Then
                    Call TRANSMSG(86, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 36 'naam contactpersoon opdrachtnemer
                If Trim(gsContFore) = "" Then
                    Call TRANSMSG(87, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 37 'naam contactpersoon opdrachtnemer
                If Trim(gsContLast) = "" Then
                    Call TRANSMSG(88, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 38 'adres contactpersoon opdrachtnemer
                If Trim(gsKlantAdres) = "" Then
                    Call TRANSMSG(89, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            ' Cases 39 to 49 and the other Exit Sub cases below end the same way as a case with no
            ' check: IERR stays 0.
            Case 39 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 40 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 41 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 42 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 43 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 44 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 45 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 46 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 47 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 48 ' Hoeveelheden
                Exit Sub
            Case 49 ' Hoeveelheden-->verwijderen
                Exit Sub
            Case 50 ' Hoeveelheden
                ' Room history is required only when RUBRIEK(2) is not "0".
                If RUBRIEK(2) <> "0" Then
                    ' Ruimte(n) beschikbaar:
                    If Trim(gsBouwgeschiedenis) = "" Then
                        Call TRANSMSG(369, "", "", "")
                        lsTab = "N3T6"

                        ' Reading the form control is wrapped so that a raised error leaves
                        ' lsTextbox as Nothing while the validation still fails through L_1. On
                        ' Error GoTo 0 then turns the handler off again.
                        On Error Resume Next
                        lsTextbox = frmInspectie.txtBouwgeschiedenis
                        On Error GoTo 0
                        GoTo L_1
                    End If
                End If
            Case 52
                Exit Sub
            Case 58 'Locatie
                If Trim(gsLocatieOmschrijving) = "" Then
                    Call TRANSMSG(375, "", "", "")
                    lsTab = "N3T6"
                    GoTo L_1
                End If
            Case 70 ' Monstername en nummerControle monsternummer monsteromschrijving analyseresultaat

                ' The first character of RUBRIEK(3) decides which checks run. Unless it is "2",
                ' entry 1 fails when CONCLOC(1) is blank and STDCONC(1) is negative. No error
                ' handler is active on this path, so a CDbl on non-numeric text raises to the
                ' caller.
                If Left(RUBRIEK(3), 1) <> "2" Then
                    If Trim(CONCLOC(1)) = "" And CDbl(STDCONC(1)) < 0 Then
                        Call TRANSMSG(355, "", "", "")
                        lsTab = "N5T1"
                        GoTo L_1
                    End If
                End If

                ' Unless the first character is "3" or "4", entries 2 to giNrRecord1+1 are tested
                ' and paired with gsRuimteNaam(i). For example, giNrRecord1 = 2 checks CONCLOC(2)
                ' with room 1 and CONCLOC(3) with room 2. A count below 1 skips the loop.
                If Left(RUBRIEK(3), 1) <> "3" And Left(RUBRIEK(3), 1) <> "4" Then
                    Dim i As Integer
                    For i = 1 To Algemeen.giNrRecord1
                        If Trim(CONCLOC(i + 1)) = "" And CDbl(STDCONC(i + 1)) < 0 Then
                            ' MsgBox is used here because the text is TEKST(277) with the room
                            ' name appended in quotes. Only the first failing room is shown.
                            MsgBox(TEKST(277) & " '" & gsRuimteNaam(i) & "'", MsgBoxStyle.Information, gsSoftwareNaam)
                            lsTab = "N5T1"
                            GoTo L_1
                        End If
                    Next i
                End If

            Case 74, 105 'Rapportage Samenvatting Bevindingen Bevestiging Opdrachtgever en Bijlagen 23-4-2019
                ' The check applies only when the ShowTab setting BijlagenSituatieschetsen is not
                ' "0". In mode 1 at least one empty sketch page is required; in any other mode the
                ' PDF count must be nonzero.
                If IniFileShowHideRapportage.GetString("ShowTab", "BijlagenSituatieschetsen", "1") <> "0" Then
                    If Algemeen.gsSituatieschetsMode = 1 Then
                        If Algemeen.gsSituatieschetsNrEmptyPages < 1 Then
                            Call TRANSMSG(136, "", "", "")
                            lsTab = "N6T1"
                            GoTo L_1
                        End If
                    Else
                        If Algemeen.giSituatieschetsNrPDF = 0 Then
                            Call TRANSMSG(137, "1", "", "")
                            lsTab = "N6T1"
                            GoTo L_1
                        End If
                    End If
                End If


            ' Last name, address and postcode are checked in that order, and the first empty one
            ' is reported.
            Case 86 ' andere contactpersoon
                If Trim(gsContLast) = "" Then
                    Call TRANSMSG(88, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsKlantAdres) = "" Then
                    Call TRANSMSG(89, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                ElseIf Trim(gsKlantPostcode) = "" Then
                    Call TRANSMSG(90, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 89 ' Achternaam contactpersoon.
                If Trim(gsContLast) = "" Then
                    Call TRANSMSG(88, "", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 90 ' Oppervlakte bebouwd object
                If Trim(gsOppervlakBebouwd) = "" Then
                    Call TRANSMSG(94, "", "", "")
                    lsTab = "N3T5"
                    GoTo L_1
                End If
            Case 91 ' Oppervlakte nabij bebouwd object
                If Trim(gsOppervlak) = "" Then
                    Call TRANSMSG(94, "", "", "")
                    lsTab = "N3T5"
                    GoTo L_1
                End If
            Case 106
                If Trim(gsKlantAfdeling) = "" Then
                    Call TRANSMSG(370, "Afdeling klant", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 107
                If Trim(gsKlantRp) = "" Then
                    Call TRANSMSG(370, "Rechtspersoon klant", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 108
                If Trim(gsKlantLand) = "" Then
                    Call TRANSMSG(370, "Land klant", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 109
                If Trim(gsTelefoon) = "" Then
                    Call TRANSMSG(370, "Telefoonnummer klant", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 110
                If Trim(gsFax) = "" Then
                    Call TRANSMSG(370, "Faxnummer klant", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 111
                If Trim(gsKlantNummer) = "" Then
                    Call TRANSMSG(370, "Klantnummer", "", "")
                    lsTab = "N3T2"
                    GoTo L_1
                End If
            Case 148
                Exit Sub
            Case 149
                Exit Sub
            Case 150
                Exit Sub
            Case 151
                Exit Sub
            Case 156
                ' This is the reverse of case 20: the authorisation date is required unless
                ' RUBRIEK(2) is "1".
                If RUBRIEK(2) <> "1" And Trim(gsAutorisatie) = "" Then
                    Call TRANSMSG(370, "Datum autorisatie", "", "")
                    lsTab = "N1"
                    GoTo L_1
                End If
            Case 180, 181 ' Vervaldatum rapport in verificatie rapport. Voor EX2/
                If Trim(gsVervalDatumRapport) = "" Then
                    Call TRANSMSG(370, "Vervaldatum rapport", "", "")
                    lsTab = "N1"
                    GoTo L_1
                End If
            Case 215, 216
                ' All three conditions must hold, and because And does not short-circuit,
                ' CheckSetControls is called even when the option is not "1". An OkOnly MsgBox
                ' only returns Ok, so the jump to L_1 always follows the message.
                If Trim(gsAanvullendLuchtonderzoekOptie) = "1" And Trim(gsAanvullendLuchtonderzoek) = "" And CheckSetControls("Show", "AanvullendLuchtonderzoek", "1") Then
                    If MsgBox("Toelichting bij aanvullend luchtonderzoek is niet ingevuld!", MsgBoxStyle.OkOnly, gsSoftwareNaam) = MsgBoxResult.Ok Then
                        lsTab = "N5T1"
                        GoTo L_1
                    End If
                End If
            Case 217, 218
                If Trim(gsGevaarlijkeSituatiesOptie) = "1" And Trim(gsGevaarlijkeSituaties) = "" And CheckSetControls("Show", "GevaarlijkeSituaties", "1") Then
                    MsgBox("Toelichting bij gevaarlijke situaties is niet ingevuld!", MsgBoxStyle.OkOnly, gsSoftwareNaam)
                    lsTab = "N5T1"
                    GoTo L_1
                End If
            Case 219
                ' This case has no option flag; only the empty text and the
                ' CheckSetControls("Show", …) result decide.
                If Trim(gsAdviesKorteTermijn) = "" And CheckSetControls("Show", "AdviesKorteTermijn", "1") Then
                    MsgBox("Advies voor de korte termijn is niet ingevuld!", MsgBoxStyle.OkOnly, gsSoftwareNaam)
                    lsTab = "N5T1"
                    GoTo L_1
                End If
            Case 220
                If Trim(gsAdviesLangereTermijn) = "" And CheckSetControls("Show", "AdviesLangeTermijn", "1") Then
                    MsgBox("Advies voor de langere termijn is niet ingevuld!", MsgBoxStyle.OkOnly, gsSoftwareNaam)
                    lsTab = "N5T1"
                    GoTo L_1
                End If
            ' These codes return at once, and case 223 has an empty body. Both leave IERR at 0, as
            ' does any code not listed.
            Case 221, 222, 337
                Exit Sub
            Case 223
        End Select

        ' A passing check ends here so that control does not fall into the failure labels below.
        Exit Sub
LOAD_ERR:
        IERR = 1
        Resume Next
' This is the shared failure exit. It sets IERR to 1, hands back the tab code (possibly ""),
' resets the cursor to default and lets pending UI messages run before returning.
L_1:
        IERR = 1
        lsTabRetour = lsTab
        Cursor.Current = Cursors.Default
        Application.DoEvents()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes output text, or buffers it while a table is being built. STRIN is Object under Option
    ''' Strict Off, so the + and &lt;&gt; on it are late-bound.
    ''' </summary>
    Sub OUTSTRS(ByVal STRIN As Object)
        'This will rollup and out the line to the correct place

        If TABLEON Then
            ' While TABLEON is set, text only gathers in TABELRIJ and nothing is written to the
            ' file here.
            TABELRIJ = TABELRIJ + STRIN
        Else
            ' RECUT carries unwritten text between calls. Each call appends to it and then writes
            ' at most one delimited piece.
            RECUT = RECUT + STRIN
            'purge embedded crlfs
            If STRIN <> "" Then
                Dim X As Integer
                Dim y As Integer
                ' X is the position of the first CRLF and y that of the first "#". Whichever comes
                ' earlier is the split point.
                X = InStr(1, RECUT, CRLF)
                y = InStr(1, RECUT, "#")
                ' The CRLF comes first. The text before it is written as one line to file 1, and
                ' an empty line is written when the CRLF leads.
                If X > 0 And (y <= 0 Or y > X) Then 'key out and dump leftmost chars up to key
                    If X = 1 Then
                        PrintLine(1, "")
                    Else
                        PrintLine(1, Left(RECUT, X - 1))
                    End If
                    ' CRLF is dropped as two characters. For example, "abc"+CRLF has length 5 and
                    ' X = 4 = 5 - 1, so RECUT becomes "". Otherwise the rest starts at X+2.
                    If X = Len(RECUT) - 1 Then
                        RECUT = ""
                    Else
                        RECUT = Mid(RECUT, X + 2)
                    End If
                End If

                ' This condition excludes the CRLF branch: that branch needs y to be absent or
                ' after X, while this one needs X to be absent or after y. So the stale X and y
                ' are never applied to the shortened RECUT.
                If y > 0 And (X <= 0 Or X > y) Then
                    'key out and dump leftmost chars up to key
                    If y = 1 Then
                        PrintLine(1, "")
                    Else
                        ' Example: RECUT = "ab#cd"+CRLF gives y = 3 and X = 6. "ab" is written and
                        ' "cd"+CRLF waits for the next call.
                        PrintLine(1, Left(RECUT, y - 1))
                    End If
                    ' "#" is one character, so the tail test compares with Len(RECUT) and the rest
                    ' starts at y+1. The "#" itself is never written.
                    If y = Len(RECUT) Then
                        RECUT = ""
                    Else
                        RECUT = Mid(RECUT, y + 1)
                    End If
                End If
            End If
        End If


    End Sub
End Module
