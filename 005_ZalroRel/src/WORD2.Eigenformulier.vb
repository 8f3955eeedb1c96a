' Writes a table of a custom form's questions and their recorded answers into the document,
' driving the editor through command strings passed to LKE and text passed to OUTSTR, with DoTab
' moving between cells. EigenformulierTabelWW reads the form lines through ReadOwnForms and
' matches each line to an entry of the shared gs16Records array by the id in field 2. It then
' writes one row per line that has an answer or, when the interval flag is set, one row for every
' line. Column visibility, order and relative widths all come from the caller's RUBRIEK array, and
' entry 9 is normalised in place, so the caller sees that change. The editor steps must run in
' order: insert and format the table, type the header row, type the data cells by tabbing forward,
' and only then move below the table.
Partial Module WORD2

    ''' <summary>
    ''' RUBRIEK entries used: 2 intro text, 3 font points, 4 paragraph spacing, 5 passed to
    ''' ReadOwnForms, 6 wide-table flag, 7 macro name, 8 column options, 9 column order, 10 interval
    ''' flag, 11 not-applicable text or [TABEL] tag, 12 empty-answer text, 13 closing text, 14
    ''' message when no form lines, 15 relative widths.
    ''' </summary>
    Public Sub EigenformulierTabelWW(ByRef RUBRIEK() As String)

        Dim STATS() As RALVORIA.General.RALVORIA_General_Functions.StandaardFormulier
        Dim sTusKolF3 As String
        Dim sTusKolFh3 As String
        Dim sTusKolTk3 As String
        Dim sTusKolLi3 As String
        Dim mogelijkheden As String
        Dim sThemaMogelijkheden As String
        Dim i As Integer
        Dim bTableExist As Boolean
        Dim sTekst As String
        Dim size As Double
        Dim fsize As Short
        Dim iTusKolommen As Short
        Dim dTabelBreedte As Double
        Dim dTotaalBreedte As Double
        Dim sGevonden As String
        Dim iAantalVragenThemas As Integer
        Dim hor As String
        Dim ver As String
        Dim thema_visible As Boolean
        Dim keuze1 As String
        Dim keuze2 As String
        Dim keuze3 As String
        Dim keuze4 As String
        Dim keuze5 As String
        Dim keuze6 As String
        Dim keuze7 As String
        Dim keuze8 As String
        Dim kolombreedte1 As Double
        Dim kolombreedte2 As Double
        Dim kolombreedte3 As Double
        Dim kolombreedte4 As Double
        Dim kolombreedte5 As Double
        Dim kolombreedte6 As Double
        Dim kolombreedte7 As Double
        Dim kolombreedte8 As Double
        Dim besteksel As String
        Dim keuze1W As Short
        Dim keuze2W As Short
        Dim keuze3W As Short
        Dim keuze4W As Short
        Dim keuze5W As Short
        Dim keuze6W As Short
        Dim keuze7W As Short
        Dim keuze8W As Short
        Dim hprov_scherm_tab As String
        Dim best_naam12W As String
        Dim bGevonden As Boolean
        Dim iNrRijen As Short
        Dim iNrRijenStart As Short
        Dim IngemetenJN As String


        sTekst = ""
        sTusKolF3 = RUBRIEK(2)
        sTusKolFh3 = RUBRIEK(3)
        sTusKolTk3 = RUBRIEK(4)
        sTusKolLi3 = RUBRIEK(5)

        ' i receives the number of records placed in STATS, and both passes below loop from 1 to i
        ' over them, so nothing else may change i before those loops.
        ALGEMEE1.gsRALVORIAGeneral.ReadOwnForms(gsDirConfigCentraal, i, STATS, False, sTusKolLi3)
        ' With no records, RUBRIEK(14) is shown as a message unless it is "X" or "[empty]" (the
        ' latter in any case); a blank entry gives the default text, whose trailing ~ is Enter in
        ' key notation.
        If i < 1 Then
            If Trim(RUBRIEK(14)) <> "X" AndAlso Trim(RUBRIEK(14)).ToLower() <> "[empty]" Then
                If Trim(RUBRIEK(14)) <> "" Then
                    OUTSTR(Trim(RUBRIEK(14)), WAIT)
                Else
                    OUTSTR("Er zijn geen vragen in te lezen van het eigen formulier.~", WAIT)
                End If
            End If
            Exit Sub
        End If

        Dim wafdruk As String = RUBRIEK(6)
        Dim sCol16 As String = RUBRIEK(7)
        Dim intervalw As String = RUBRIEK(10)
        ' Any value other than "1" becomes "0"; with "1", form lines without a matching record or
        ' answer still get a row.
        If intervalw <> "1" Then intervalw = "0"
        Dim NietVToepWisW As String = RUBRIEK(11)
        Dim LeegAntwoordW As String = RUBRIEK(12)

        ' Blank or outside 6 to 12 gives 8 points; Val reads the leading number, so "10pt" gives
        ' 10, text gives 0 and falls back to 8, and 9.5 is rounded to even when stored in the
        ' Short, giving 10.
        If sTusKolFh3 = "" Then
            fsize = 8
        Else
            If Val(sTusKolFh3) < 6 Or Val(sTusKolFh3) > 12 Then
                fsize = 8
            Else
                fsize = Val(sTusKolFh3)
            End If
        End If
        ' The same value is used for the space before and after each paragraph, in points.
        If Trim(sTusKolTk3) = "" Then
            hor = "4"
            ver = "4"
        Else
            ' Blank or outside 0 to 15 gives 4, but non-numeric text makes Val return 0, which is
            ' in range, so the spacing becomes 0.
            If Val(sTusKolTk3) < 0 Or Val(sTusKolTk3) > 15 Then
                hor = "4"
                ver = "4"
            Else
                hor = Trim(Str(Val(sTusKolTk3)))
                ver = Trim(Str(Val(sTusKolTk3)))
            End If
        End If
        'Breedte tabel:
        If wafdruk = "1" Then
            ' Table width in centimetres, the total that the column widths below are scaled to.
            dTabelBreedte = 25
        Else
            dTabelBreedte = 16.3
        End If

        thema_visible = True
        ' An explicit column order hides nothing here but switches off the filter below; '#' and
        ' '|' both act as separators, so "#3##1" becomes "|3||1", then "|3|1", then "3|1", and
        ' finally "3|1|", which is written back into the caller's array.
        If RUBRIEK(9) <> "" Then
            thema_visible = False
            RUBRIEK(9) = Replace(RUBRIEK(9), "#", "|")
            Do
                RUBRIEK(9) = Replace(RUBRIEK(9), "||", "|")
            Loop Until InStr(RUBRIEK(9), "||") = 0
            If Left(RUBRIEK(9), 1) = "|" Then RUBRIEK(9) = Mid(RUBRIEK(9), 2)
            If Right(RUBRIEK(9), 1) <> "|" Then RUBRIEK(9) = RUBRIEK(9) & "|"
        End If

        mogelijkheden = RUBRIEK(9)

        ' Each keuzeN holds the display code of column N; columns 1 and 3 default to "1". Below,
        ' "1" means shown, column 1 is also sized and counted for "2", and columns 1 and 3 count
        ' for custom widths unless "0".
        keuze1 = SetOptionToShowExt(RUBRIEK(8), 1, "1", mogelijkheden)
        keuze2 = SetOptionToShowExt(RUBRIEK(8), 2, "0", mogelijkheden)
        keuze3 = SetOptionToShowExt(RUBRIEK(8), 3, "1", mogelijkheden)
        keuze4 = SetOptionToShowExt(RUBRIEK(8), 4, "0", mogelijkheden)
        keuze5 = SetOptionToShowExt(RUBRIEK(8), 5, "0", mogelijkheden)
        keuze6 = SetOptionToShowExt(RUBRIEK(8), 6, "0", mogelijkheden)
        keuze7 = SetOptionToShowExt(RUBRIEK(8), 7, "0", mogelijkheden)
        keuze8 = SetOptionToShowExt(RUBRIEK(8), 8, "0", mogelijkheden)

        If thema_visible = True Then
            sThemaMogelijkheden = ""
            ' The leading pipe lets the first entry match "|n|"; the list is rebuilt keeping only
            ' the plain values 1 to 13, in ascending order, so "3|1|" becomes "1|3|" and an entry
            ' such as "3~x" is dropped.
            mogelijkheden = "|" & mogelijkheden
            If InStr(mogelijkheden, "|1|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "1|"
            If InStr(mogelijkheden, "|2|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "2|"
            If InStr(mogelijkheden, "|3|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "3|"
            If InStr(mogelijkheden, "|4|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "4|"
            If InStr(mogelijkheden, "|5|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "5|"
            If InStr(mogelijkheden, "|6|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "6|"
            If InStr(mogelijkheden, "|7|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "7|"
            If InStr(mogelijkheden, "|8|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "8|"
            If InStr(mogelijkheden, "|9|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "9|"
            If InStr(mogelijkheden, "|10|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "10|"
            If InStr(mogelijkheden, "|11|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "11|"
            If InStr(mogelijkheden, "|12|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "12|"
            If InStr(mogelijkheden, "|13|") > 0 Then sThemaMogelijkheden = sThemaMogelijkheden & "13|"
            mogelijkheden = sThemaMogelijkheden
        End If
        'Kolombreedtes initieel instellen:
        keuze1W = 3
        ' Default relative weights: 3 for each column, except 1 for the two yes/no columns 6 and
        ' 7.
        keuze2W = 3
        keuze3W = 3
        keuze4W = 3
        keuze5W = 3
        keuze6W = 1
        keuze7W = 1
        keuze8W = 3

        ' Custom weights apply only when RUBRIEK(15) has exactly as many fields as there are
        ' counted columns; otherwise every column keeps its default weight.
        best_naam12W = RUBRIEK(15)
        If best_naam12W <> "" Then
            iAantalVragenThemas = 0
            ' Columns 1 and 3 count unless their code is "0", the others only when it is "1",
            ' matching the conditions in the Select Case below.
            If keuze1 <> "0" Then iAantalVragenThemas = iAantalVragenThemas + 1
            If keuze2 = "1" Then iAantalVragenThemas = iAantalVragenThemas + 1
            If keuze3 <> "0" Then iAantalVragenThemas = iAantalVragenThemas + 1
            If keuze4 = "1" Then iAantalVragenThemas = iAantalVragenThemas + 1
            If keuze5 = "1" Then iAantalVragenThemas = iAantalVragenThemas + 1
            If keuze6 = "1" Then iAantalVragenThemas = iAantalVragenThemas + 1
            If keuze7 = "1" Then iAantalVragenThemas = iAantalVragenThemas + 1
            If keuze8 = "1" Then iAantalVragenThemas = iAantalVragenThemas + 1

            size = 0
            Dim iAantalVragenThemasNaam As Integer = 0
            best_naam12W = Replace(best_naam12W, "#", "|")
            ' Fields are fetched as 1, 2, and so on until one comes back empty, so an empty field
            ' in the middle ends the count early: "5||2" counts as 1.
            Do
                size = size + 1
                besteksel = GetField(best_naam12W, CStr(size))
                If besteksel = "" Then Exit Do
                iAantalVragenThemasNaam = iAantalVragenThemasNaam + 1
            Loop
            ' Example: with columns 1 and 3 shown, the list "3|1|" and the weights "10#5", column
            ' 3 gets 10 and column 1 gets 5.
            If iAantalVragenThemas = iAantalVragenThemasNaam Then 'Vul kolombreedtes:
                size = 0
                Dim iAantalKeuzesInHeaderVraagenThema As Integer = 0
                Do
                    size = size + 1
                    besteksel = GetField(mogelijkheden, CStr(size))
                    If besteksel = "" Then Exit Do
                    ' Any text from a "~" onward is cut off, so "3~x" matches case "3"; a "~" in
                    ' first position is left in place and the entry matches no case.
                    If InStr(besteksel, "~") > 1 Then
                        besteksel = Left(besteksel, InStr(besteksel, "~") - 1)
                    End If
                    ' The nth entry of the column list gets the nth width, so widths follow
                    ' display order, not column number. The index advances only for the listed
                    ' entries 1 to 8 that the count above counts; the others keep their default.
                    Select Case besteksel
                        Case "1"
                            If keuze1 <> "0" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            ' If the field does not parse, or its value does not fit a Short, the
                            ' assignment is skipped and the default weight stays; a fraction is
                            ' rounded to even, so 2.5 gives 2 and 3.5 gives 4.
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze1W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            ' Each weight is capped at 20, so no single column can outweigh the
                            ' others beyond that ratio.
                            If keuze1W > 20 Then keuze1W = 20
                        Case "2"
                            If keuze2 = "1" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze2W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            If keuze2W > 20 Then keuze2W = 20
                        Case "3"
                            If keuze3 <> "0" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze3W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            If keuze3W > 20 Then keuze3W = 20
                        Case "4"
                            If keuze4 = "1" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze4W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            If keuze4W > 20 Then keuze4W = 20
                        Case "5"
                            If keuze5 = "1" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze5W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            If keuze5W > 20 Then keuze5W = 20
                        Case "6"
                            If keuze6 = "1" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze6W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            If keuze6W > 20 Then keuze6W = 20
                        Case "7"
                            If keuze7 = "1" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze7W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            If keuze7W > 20 Then keuze7W = 20
                        Case "8"
                            If keuze8 = "1" Then iAantalKeuzesInHeaderVraagenThema += 1 Else Exit Select
                            On Error Resume Next
                            IngemetenJN = GetField(best_naam12W, iAantalKeuzesInHeaderVraagenThema)
                            keuze8W = CDbl(CorrigeerDecimaal(IngemetenJN))
                            On Error GoTo 0
                            If keuze8W > 20 Then keuze8W = 20
                    End Select
                Loop
            End If
        End If

        ' Only columns whose code is exactly "1" add to the total weight.
        dTotaalBreedte = 0
        If keuze1 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze1W
        If keuze2 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze2W
        If keuze3 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze3W
        If keuze4 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze4W
        If keuze5 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze5W
        If keuze6 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze6W
        If keuze7 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze7W
        If keuze8 = "1" Then dTotaalBreedte = dTotaalBreedte + keuze8W


        kolombreedte1 = 0
        kolombreedte2 = 0
        kolombreedte3 = 0
        kolombreedte4 = 0
        kolombreedte5 = 0
        kolombreedte6 = 0
        kolombreedte7 = 0
        kolombreedte8 = 0

        ' Width in cm is the table width times the column's share of the total weight, rounded to
        ' one decimal by Format and converted back to a number; with three columns of weight 3,
        ' 16.3 / 9 * 3 = 5.433, which gives 5.4.
        If keuze1 = "1" Or keuze1 = "2" Then
            kolombreedte1 = Format((dTabelBreedte / dTotaalBreedte * keuze1W), "0.0")
        End If
        If keuze2 = "1" Then
            kolombreedte2 = Format((dTabelBreedte / dTotaalBreedte * keuze2W), "0.0")
        End If
        If keuze3 = "1" Then
            kolombreedte3 = Format((dTabelBreedte / dTotaalBreedte * keuze3W), "0.0")
        End If
        If keuze4 = "1" Then
            kolombreedte4 = Format((dTabelBreedte / dTotaalBreedte * keuze4W), "0.0")
        End If
        If keuze5 = "1" Then
            kolombreedte5 = Format((dTabelBreedte / dTotaalBreedte * keuze5W), "0.0")
        End If
        If keuze6 = "1" Then
            kolombreedte6 = Format((dTabelBreedte / dTotaalBreedte * keuze6W), "0.0")
        End If
        If keuze7 = "1" Then
            kolombreedte7 = Format((dTabelBreedte / dTotaalBreedte * keuze7W), "0.0")
        End If
        If keuze8 = "1" Then
            kolombreedte8 = Format((dTabelBreedte / dTotaalBreedte * keuze8W), "0.0")
        End If
        'Breedtes aanpassen naargelang gebruik van algemene pagebrede tabel:
        size = kolombreedte1 + kolombreedte2 + kolombreedte3 + kolombreedte4 + kolombreedte5 + kolombreedte6 + kolombreedte7 + kolombreedte8
        ' Rounding leaves a remainder, itself rounded to one decimal; in the example, 16.3 - 16.2
        ' gives 0.1.
        size = Format((dTabelBreedte - size), "0.0")
        ' The whole remainder goes to a single column. Columns 1 and 2 take it only when it is
        ' positive, while columns 3 to 8 take a negative one too, and the first shown column that
        ' qualifies gets all of it. In the example, column 1 becomes 5.5.
        If size <> 0 Then
            'We moeten wat kolommen in iets extra breedte rekken.
            If size > 0 And kolombreedte1 > 0 Then
                kolombreedte1 = kolombreedte1 + size
                size = 0
            End If
            If size > 0 And kolombreedte2 > 0 Then
                kolombreedte2 = kolombreedte2 + size
                size = 0
            End If
            If size <> 0 And kolombreedte3 > 0 Then
                kolombreedte3 = kolombreedte3 + size
                size = 0
            End If
            If size <> 0 And kolombreedte4 > 0 Then
                kolombreedte4 = kolombreedte4 + size
                size = 0
            End If
            If size <> 0 And kolombreedte5 > 0 Then
                kolombreedte5 = kolombreedte5 + size
                size = 0
            End If
            If size <> 0 And kolombreedte6 > 0 Then
                kolombreedte6 = kolombreedte6 + size
                size = 0
            End If
            If size <> 0 And kolombreedte7 > 0 Then
                kolombreedte7 = kolombreedte7 + size
                size = 0
            End If
            If size <> 0 And kolombreedte8 > 0 Then
                kolombreedte8 = kolombreedte8 + size
                size = 0
            End If
        End If

        'INVULLEN VAN TABELLETJE:
        '************************

        iNrRijen = 0
        ' A first pass only decides whether any row will be written and stops at the first
        ' qualifying line; unlike the data pass, it accepts a matched record whose answer field is
        ' empty.
        bTableExist = False

        For i_record = 1 To i
            For x2 = 1 To STATS(i_record).nrData
                Dim record_id As Integer = -1
                Dim vraag_id_form = gsRALVORIAGeneral.GetField(STATS(i_record).Data(x2), 2)
                'Controleer of de vraag_id erin voorkomt:
                If giNr16Records > 0 Then
                    ' The ids are compared without regard to case and the first match wins;
                    ' record_id stays -1 when there is no match.
                    For n_ = 1 To giNr16Records
                        If gsRALVORIAGeneral.GetField(gs16Records(n_), 2).ToLower() = vraag_id_form.ToLower() Then
                            record_id = n_
                            Exit For
                        End If
                    Next
                End If
                Dim make_show As Boolean = True
                ' OrElse stops at record_id = -1, so gs16Records is never indexed with -1.
                If record_id = -1 OrElse IsNothing(gs16Records(record_id)) Then
                    make_show = False
                    If intervalw = "1" Then
                        make_show = True
                    End If
                End If

                If make_show = True Then
                    bTableExist = True
                    Exit For
                End If
            Next
            If bTableExist = True Then Exit For
        Next
        ' Only a header row and one data row are inserted; the data pass relies on DoTab to move
        ' past the last cell for each further row.
        iNrRijen = 2

        'If a table exist, add an empty paragraph, with leading text, after previous table(s):
        sGevonden = ""
        ' And binds tighter than Or, so the condition means: rows exist, or none exist and
        ' RUBRIEK(11) starts with "[TABEL]" in any case.
        If bTableExist = True Or bTableExist = False And Left(UCase(NietVToepWisW), 7) = "[TABEL]" Then
            ' In the tag case, any text after the tag replaces the intro, so "[TABEL]Geen vragen"
            ' gives the intro "Geen vragen", and the marker XSETX makes the end write TEKST(436)
            ' into the empty data row.
            If bTableExist = False And Left(UCase(NietVToepWisW), 7) = "[TABEL]" Then
                If Len(NietVToepWisW) > 7 Then
                    sTusKolF3 = Mid(NietVToepWisW, 8)
                End If
                NietVToepWisW = "XSETX"
            End If

            'A Table exist, add first an empty paragraph, with leading text:
            iNrRijenStart = iNrRijen
            If iNrRijen > 100 Then iNrRijen = 3
            iTusKolommen = 0
            ' The column count uses the same conditions as the width calculation, so each inserted
            ' column receives one width.
            If keuze1 = "1" Or keuze1 = "2" Then
                iTusKolommen = iTusKolommen + 1
            End If
            If keuze2 = "1" Then
                iTusKolommen = iTusKolommen + 1
            End If
            If keuze3 = "1" Then
                iTusKolommen = iTusKolommen + 1
            End If
            If keuze4 = "1" Then
                iTusKolommen = iTusKolommen + 1
            End If
            If keuze5 = "1" Then
                iTusKolommen = iTusKolommen + 1
            End If
            If keuze6 = "1" Then
                iTusKolommen = iTusKolommen + 1
            End If
            If keuze7 = "1" Then
                iTusKolommen = iTusKolommen + 1
            End If
            If keuze8 = "1" Then
                iTusKolommen = iTusKolommen + 1
            End If
            ' Intro sentence placed before the table, taken from RUBRIEK(2) or from the text after
            ' the [TABEL] tag.
            If Trim(sTusKolF3) <> "" Then
                PlaatsInleidingNietvantoepassingZinWW(sTusKolF3, "", WAIT)
            End If

            ' Str puts a leading space before a positive number, so Str(3) gives " 3" inside the
            ' command.
            LKE("[TableInsertTable .NumColumns=" & Str(iTusKolommen) & ", .NumRows=" & Str(iNrRijen) & "]")
            LKE("[TableSelectTable]")
            'Spatiering in de tabel:
            LKE("[FormatFont .Points=""" & Str(fsize) & """]")
            ' The whole table is selected here, so the font, spacing, unsplittable rows, non-bold
            ' text and keep-with-next apply to every cell; keep-with-next is released on the last
            ' row after filling.
            LKE("[FormatParagraph .Before=""" & hor & " pt"", .After=""" & ver & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
            'Geef aan dat een rij nooit mag doorbroken worden:
            LKE("[TableRowHeight .AllowRowSplit = 0]")
            'Maak alles niet vet:
            LKE("[Bold 0]")
            LKE("[FormatParagraph .KeepWithNext=1]")
            ' %{HOME} is Alt+Home in key notation, which moves to the first cell of the row, so
            ' the row selection that follows picks the header row and only it becomes bold.
            OUTSTR("%{HOME}", WAIT)
            LKE("[TableSelectRow]")
            LKE("[Bold 1]")

            ' Header borders are drawn only when no macro is named in RUBRIEK(7); otherwise that
            ' macro runs on the table after it is filled.
            If sCol16 = "" Then
                LKE("[BorderTop 1]")
                LKE("[BorderBottom 1]")
            End If
            ' Marks the selected header row as the table's heading row, then the cursor returns to
            ' its first cell before typing.
            LKE("[TableHeadings]")
            OUTSTR("%{HOME}", WAIT)
            ' True means the cursor already sits in the first header cell, so the first shown
            ' column is typed without DoTab and each later one tabs first.
            bGevonden = True

            Dim i_k As Integer = 0
            size = 0
            Do
                size = size + 1
                besteksel = GetField(mogelijkheden, CStr(size))
                If besteksel = "" Then Exit Do
                Select Case besteksel
                    Case "1"
                        If keuze1 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            ' The width is set while the cursor is in this column's cell, so
                            ' widths follow the list order; sTekst is still empty, so the column
                            ' spacing is passed as an empty value.
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte1 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Vraag", WAIT)
                        End If
                    Case "2"
                        If keuze2 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte2 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Vraag", WAIT)
                        End If
                    Case "3"
                        If keuze3 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte3 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Antwoord", WAIT)
                        End If
                    Case "4"
                        If keuze4 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte4 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Toelichting", WAIT)
                        End If
                    Case "5"
                        If keuze5 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte5 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Opmerkingen", WAIT)
                        End If
                    Case "6"
                        If keuze6 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte6 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Aanvullend onderzoek?", WAIT)
                        End If
                    Case "7"
                        If keuze7 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte7 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Onderwerp aanwezig?", WAIT)
                        End If
                    Case "8"
                        If keuze8 = "1" Then
                            If bGevonden = False Then
                                DoTab()
                            End If
                            bGevonden = False
                            LKE("[TableColumnWidth .ColumnWidth=""" & kolombreedte8 & " cm"", .SpaceBetweenCols=""" & sTekst & """]")
                            OUTSTR("Locatie van voorkomen", WAIT)
                        End If
                End Select
            Loop
            'Alternatief via form:
            For i_record = 1 To i
                ' Data pass: a row for each form line whose matched record has a non-empty field
                ' 3, or for every line when the interval flag is "1"; each cell starts with DoTab,
                ' which moves on from the previous cell.
                For x2 = 1 To STATS(i_record).nrData
                    Dim record_id As Integer = -1
                    Dim vraag_id_form = gsRALVORIAGeneral.GetField(STATS(i_record).Data(x2), 2)
                    'Controleer of de vraag_id erin voorkomt:
                    If giNr16Records > 0 Then
                        For n_ = 1 To giNr16Records
                            If gsRALVORIAGeneral.GetField(gs16Records(n_), 2).ToLower() = vraag_id_form.ToLower() Then
                                record_id = n_
                                Exit For
                            End If
                        Next
                    End If

                    bTableExist = True
                    ' OrElse keeps gs16Records from being read at index -1 or when its entry is
                    ' Nothing.
                    If record_id = -1 OrElse IsNothing(gs16Records(record_id)) OrElse String.IsNullOrEmpty(GetField(gs16Records(record_id), 3)) Then
                        bTableExist = False
                        If intervalw = "1" Then
                            bTableExist = True
                        End If
                    End If

                    If bTableExist Then
                        ' Cells are typed in list order, so they line up under the headers written
                        ' in the same order.
                        size = 0
                        Do
                            size = size + 1
                            besteksel = GetField(mogelijkheden, CStr(size))
                            If besteksel = "" Then Exit Do
                            Select Case besteksel
                                Case "1"
                                    If keuze1 = "1" Then
                                        DoTab()
                                        ' Column 1 shows field 1 of the form line.
                                        hprov_scherm_tab = gsRALVORIAGeneral.GetField(STATS(i_record).Data(x2), 1)
                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                                Case "2"
                                    If keuze2 = "1" Then
                                        DoTab()
                                        ' Column 2 shows field 14 with "##" as a line break, and
                                        ' falls back to field 1 when that is empty; both columns
                                        ' carry the header "Vraag".
                                        hprov_scherm_tab = gsRALVORIAGeneral.GetField(STATS(i_record).Data(x2), 14).Replace("##", vbCrLf)
                                        If hprov_scherm_tab = "" Then
                                            hprov_scherm_tab = gsRALVORIAGeneral.GetField(STATS(i_record).Data(x2), 1)
                                        End If
                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                                Case "3"
                                    If keuze3 = "1" Then
                                        DoTab()
                                        hprov_scherm_tab = ""
                                        ' Checked again because interval mode reaches here without
                                        ' a record; a leading "@" is dropped and the others become
                                        ' "|", so "@a@b" becomes "a|b" before it is formatted.
                                        If record_id > -1 AndAlso Not IsNothing(gs16Records(record_id)) Then
                                            hprov_scherm_tab = gsRALVORIAGeneral.GetField(gs16Records(record_id), 3)
                                            If hprov_scherm_tab.StartsWith("@") Then hprov_scherm_tab = hprov_scherm_tab.Substring(1)
                                            hprov_scherm_tab = hprov_scherm_tab.Replace("@", "|")
                                            'Include punctuatie:
                                            hprov_scherm_tab = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(hprov_scherm_tab, "en")
                                        End If
                                        ' An empty answer, including one with no record, is
                                        ' replaced by the text from RUBRIEK(12).
                                        If hprov_scherm_tab = "" Then
                                            hprov_scherm_tab = LeegAntwoordW
                                        End If
                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                                Case "4"
                                    If keuze4 = "1" Then
                                        DoTab()
                                        hprov_scherm_tab = ""
                                        If record_id > -1 AndAlso Not IsNothing(gs16Records(record_id)) Then
                                            hprov_scherm_tab = gsRALVORIAGeneral.GetField(gs16Records(record_id), 9).Replace("##", vbCrLf)
                                        End If
                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                                Case "5"
                                    If keuze5 = "1" Then
                                        DoTab()
                                        hprov_scherm_tab = ""
                                        If record_id > -1 AndAlso Not IsNothing(gs16Records(record_id)) Then
                                            hprov_scherm_tab = gsRALVORIAGeneral.GetField(gs16Records(record_id), 10).Replace("##", vbCrLf)
                                        End If
                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                                Case "6"
                                    If keuze6 = "1" Then
                                        DoTab()
                                        hprov_scherm_tab = ""
                                        If record_id > -1 AndAlso Not IsNothing(gs16Records(record_id)) Then
                                            ' A field 4 of "1" gives "Ja" and anything else, empty
                                            ' included, gives "Nee"; with no record the cell stays
                                            ' empty.
                                            hprov_scherm_tab = gsRALVORIAGeneral.GetField(gs16Records(record_id), 4)
                                            If hprov_scherm_tab = "1" Then
                                                hprov_scherm_tab = "Ja"
                                            Else
                                                hprov_scherm_tab = "Nee"
                                            End If
                                        End If
                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                                Case "7"
                                    If keuze7 = "1" Then
                                        DoTab()
                                        hprov_scherm_tab = ""
                                        ' Same rule as column 6, read from field 7.
                                        If record_id > -1 AndAlso Not IsNothing(gs16Records(record_id)) Then
                                            hprov_scherm_tab = gsRALVORIAGeneral.GetField(gs16Records(record_id), 7)
                                            If hprov_scherm_tab = "1" Then
                                                hprov_scherm_tab = "Ja"
                                            Else
                                                hprov_scherm_tab = "Nee"
                                            End If
                                        End If

                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                                Case "8"
                                    If keuze8 = "1" Then
                                        DoTab()
                                        hprov_scherm_tab = ""
                                        If record_id > -1 AndAlso Not IsNothing(gs16Records(record_id)) Then
                                            hprov_scherm_tab = gsRALVORIAGeneral.GetField(gs16Records(record_id), 8).Replace("##", vbCrLf)
                                            ' Field 8 gets the same "@" handling as the answer
                                            ' column after its "##" line breaks are applied, but
                                            ' an empty value stays empty.
                                            If hprov_scherm_tab.StartsWith("@") Then hprov_scherm_tab = hprov_scherm_tab.Substring(1)
                                            hprov_scherm_tab = hprov_scherm_tab.Replace("@", "|")
                                            'Include punctuatie:
                                            hprov_scherm_tab = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(hprov_scherm_tab, "en")
                                        End If
                                        OUTSTR(hprov_scherm_tab, WAIT)
                                    End If
                            End Select
                        Loop
                    End If
                Next
            Next

            ' Only in the [TABEL] case with no rows: DoTab moves from the last header cell into
            ' the empty data row.
            If NietVToepWisW = "XSETX" Then
                DoTab()
                OUTSTR(TEKST(436), WAIT)
            End If
            'Beentje buiten de tabel:
            LKE("[TableSelectRow]")
            ' The last row drops keep-with-next so the table does not bind to the paragraph that
            ' follows.
            LKE("[FormatParagraph .KeepWithNext=0]")
            ' The macro named in RUBRIEK(7) formats the finished table in place of the header
            ' borders above.
            If sCol16 <> "" Then
                LKE("[ToolsMacro .Name=""" & sCol16 & """, .Run]")
            End If
            ' The pauses wrap the move below the table; their lengths come from the shared PAUSES
            ' array.
            PAUSE(PAUSES(33))
            LKE("[LineDown 1]")
            PAUSE(PAUSES(34))
            ' Later text then starts at the end of the document in the Normal style, not inside or
            ' beside the table.
            LKE("[EndOfDocument]")
            LKE("[Style ""Normal""]")
            ' Optional closing sentence from RUBRIEK(13), passed with the "NVT" kind.
            If Trim(RUBRIEK(13)) <> "" Then
                PlaatsInleidingNietvantoepassingZinWW(Trim(RUBRIEK(13)), "NVT", WAIT)
            End If
            'Time to save?
            If giTusOpslaan(11) = 1 Or giNrRecord1 > 50 Then
                ' Saves when switch 11 of giTusOpslaan is 1, or when giNrRecord1 exceeds 50.
                LKE("[FileSave]")
            End If
        Else
            ' No table: RUBRIEK(11) is shown unless it is "X" or "[empty]", and a blank entry
            ' falls back to TEKST(420); text starting with "[TABEL]" never reaches here.
            If Trim(NietVToepWisW) <> "X" AndAlso Trim(NietVToepWisW).ToLower() <> "[empty]" Then
                If Trim(NietVToepWisW) <> "" Then
                    OUTSTR(Trim(NietVToepWisW), WAIT)
                Else
                    OUTSTR(TEKST(420), WAIT)
                End If
                ' A ~ is Enter in key notation, ending the paragraph after the message.
                OUTSTR("~", WAIT)
            End If
        End If

    End Sub

End Module
