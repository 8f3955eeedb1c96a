' Checks and normalises a date string against the layout the current culture uses for dates.
' VALDATES learns that layout by formatting a fixed date: the separator, the order of day, month
' and year, and whether each part is padded or has four digits. WijsPosDag turns the text
' positions into slot ranks. The input then passes through VervangDatumTekst (month names) and
' ValSeperator (two separators). It is split into three parts, each part is reshaped to the
' culture, range-checked and written back with WijsTempToe, and the rebuilt string is confirmed
' with DateValue. Results come back only through ByRef parameters.
Partial Public Class Algemeen

    ''' <summary>
    ''' Returns the normalised string in ControleDatumUit and the verdict in Correct. It fills
    ''' lsDateFormat with a matching format pattern only when the caller passes it empty. On
    ''' failure, ControleDatumUit is left as the caller passed it.
    ''' </summary>
    Public Sub VALDATES(ByVal ControleDatum As String, ByRef ControleDatumUit As String, ByRef Correct As Boolean, ByRef lsDateFormat As String)
        Dim lsStapelTeken As String = ""
        '-----------------------------------------------------------------------
        ' VOERT CONTROLES UIT OP VAKKEN IN HET BLAD DIE EEN DATUM ALS INHOUD
        ' HEBBEN. STAAT DAARBIJ ALLE VOORKOMENDE NOTACIES TOE.
        '-----------------------------------------------------------------------
        '  INTEGER VARIABLEN
        Dim x, Dummy As Integer
        Dim lsAantekens As Boolean
        Dim lsMeld As String
        Dim lsDag As String
        Dim lsMaand As String
        Dim lsJaar As String
        Dim lsDagy As String = ""
        Dim lsMaandy As String = ""
        Dim lsJaary As String = ""

        ' When lbToegangAkkoord is False the method returns at once, so every ByRef output keeps
        ' the value the caller supplied, Correct included.
        If lbToegangAkkoord = False Then Exit Sub

        '  CONTROLE OP SCHEIDINGSTEKEN TUSSEN DELEN VAN DATUM. CONTROLE IS
        '  TAMELIJK UITGEBREID, MET NAME VAN WAT STREEPJE- OF PUNTMARKERINGEN BETREFT.
        If ControleDatum = "1-1-00 0:00:00" Or ControleDatum = "1-01-00 0:00:00" Or ControleDatum = "01-1-00 0:00:00" Or ControleDatum = "01-01-00 0:00:00" Or ControleDatum = "1-1-0000 0:00:00" Or ControleDatum = "1-01-0000 0:00:00" Or ControleDatum = "01-1-0000 0:00:00" Or ControleDatum = "01-01-0000 0:00:00" Then
            ControleDatumUit = ""
            Correct = True
        Else

            ' Cuts a trailing midnight time so only the date part remains, e.g. "5-2-1999 0:00:00"
            ' becomes "5-2-1999". The longer pattern is removed first. Otherwise the shorter one
            ' would match inside it and leave a stray "0".
            If InStr(ControleDatum, "00:00:00") > 0 Then ControleDatum = Trim(Left(ControleDatum, InStr(ControleDatum, "00:00:00") - 1))
            If InStr(ControleDatum, "0:00:00") > 0 Then ControleDatum = Trim(Left(ControleDatum, InStr(ControleDatum, "0:00:00") - 1))
            Dim lsPos1, lsPos2 As Integer
            Dim Pos1, Pos2, Pos3 As Integer
            Dim PosDag, PosMaand, PosJaar As Integer
            Correct = True
            ' A date whose day, month and year digits differ lets the code read the culture's
            ' layout from the formatted text. The separator is taken to be the first non-digit
            ' character.
            Dim lsDatum As String = DateValue("Feb 5 99").ToString
            Dim step1 As Integer = Len(lsDatum)
            For x = 1 To step1 ' Doorloop op zoek naar het scheidingsteken.
                If Mid(lsDatum, x, 1) < "0" Or Mid(lsDatum, x, 1) > "9" Then
                    lsStapelTeken = Mid(lsDatum, x, 1) ' Itya bij FEB-2-99.
                    Exit For
                End If
            Next x
            lsJaar = "0"
            ' Flag "1" means the culture writes this part in its long form (four-digit year,
            ' zero-padded day or month). Otherwise only the short form is searched, to get a
            ' position.
            PosJaar = InStr(lsDatum, "1999")
            If PosJaar > 0 Then lsJaar = "1" Else PosJaar = InStr(lsDatum, "99")
            lsDag = "0"
            PosDag = InStr(lsDatum, "05")
            If PosDag > 0 Then lsDag = "1" Else PosDag = InStr(lsDatum, "5")
            lsMaand = "0"
            PosMaand = InStr(lsDatum, "02")
            If PosMaand > 0 Then lsMaand = "1" Else PosMaand = InStr(lsDatum, "2")
            ' Ranks the three text positions into slots 1 to 3: Pos1 for the day, Pos2 for the
            ' month, Pos3 for the year. For "2/5/1999" the month is at 1, the day at 3 and the
            ' year at 5, so Pos1=2, Pos2=1 and Pos3=3.
            WijsPosDag(Pos1, PosDag, PosJaar, PosMaand)
            WijsPosDag(Pos2, PosMaand, PosDag, PosJaar)
            WijsPosDag(Pos3, PosJaar, PosDag, PosMaand)
            lsDatum = ControleDatum
            ' Rewrites "year monthname day" input into separator form before the separator check
            ' is made.
            VervangDatumTekst(lsDatum, lsStapelTeken)

            ValSeperator(lsDatum, lsAantekens, lsStapelTeken, lsPos1, lsPos2)

            ' The first check failed. Every non-digit is replaced by the culture separator, so
            ' with "-" the input "5.2.1999" becomes "5-2-1999". The check is then run once more,
            ' and only a second failure rejects the input.
            If lsAantekens = False Then
                ' Kan toch nog zijn dat het correct is, puntjes enzo.
                lsMeld = ""
                For x = 1 To Len(lsDatum)
                    If Mid(lsDatum, x, 1) < "0" Or Mid(lsDatum, x, 1) > "9" Then
                        lsMeld = lsMeld + lsStapelTeken
                    Else
                        lsMeld = lsMeld + Mid(lsDatum, x, 1)
                    End If
                Next
                lsDatum = lsMeld
                ValSeperator(lsDatum, lsAantekens, lsStapelTeken, lsPos1, lsPos2)
                If lsAantekens = False Then
                    lsMeld = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " + Date.Now.Date.ToString + "."
                    GoTo Aan_de_Slag
                End If
            End If
            Dim lsGelijk1 As Date
            Dim lsLocNar As String
            Dim lsTempPos1, lsTempPos2, lsTempPos3 As String
            ' Splits on the two separator positions. For "5-2-1999", lsPos1=2 and lsPos2=4 give
            ' "5", "2" and "1999". Anything after a third separator stays in the last part and
            ' fails the numeric check later.
            lsTempPos1 = Mid(lsDatum, 1, lsPos1 - 1)
            lsTempPos2 = Mid(lsDatum, lsPos1 + 1, lsPos2 - lsPos1 - 1)
            lsTempPos3 = Mid(lsDatum, lsPos2 + 1)
            Select Case Pos1
                Case 1
                    lsDagy = lsTempPos1
                Case 2
                    lsDagy = lsTempPos2
                Case 3
                    lsDagy = lsTempPos3

            End Select
            ' Er wordt een dag verwacht. Zegt men bijvoorbeeld 2-99, dan zullen alleen
            ' maand en jaar bekend zijn!

            If lsDagy = "" Then lsDagy = "01"

            ' Matches the culture's padding: a padded culture turns "5" into "05", and an unpadded
            ' one turns "05" into "5". The month below follows the same rule.
            If lsDag = "1" And Len(lsDagy) < 2 Then
                lsDagy = "0" & lsDagy
            ElseIf lsDag = "0" And Len(lsDagy) = 2 Then
                If Mid(lsDagy, 1, 1) = "0" Then lsDagy = Mid(lsDagy, 2, 1)
            End If

            Select Case Pos2
                Case 1
                    lsMaandy = lsTempPos1
                Case 2
                    lsMaandy = lsTempPos2
                Case 3
                    lsMaandy = lsTempPos3

            End Select
            ' Er wordt een maand verwacht. Zegt men bijvoorbeeld 2-99, dan zullen alleen
            ' dag en jaar bekend zijn!

            If lsMaandy = "" Then lsMaandy = "01"

            If lsMaand = "1" And Len(lsMaandy) < 2 Then
                lsMaandy = "0" & lsMaandy
            ElseIf lsMaand = "0" And Len(lsMaandy) = 2 Then
                If Mid(lsMaandy, 1, 1) = "0" Then lsMaandy = Mid(lsMaandy, 2, 1)
            End If

            Select Case Pos3
                Case 1
                    lsJaary = lsTempPos1
                Case 2
                    lsJaary = lsTempPos2
                Case 3
                    lsJaary = lsTempPos3

            End Select
            ' Er wordt een jaar verwacht. Zegt men bijvoorbeeld 2-99, dan zullen alleen
            ' dag en maand bekend zijn!

            If lsJaary = "" Then lsJaary = "01"
            ' A one-digit year is padded to two digits first. For a four-digit culture, two-digit
            ' years above 50 get "19" and the rest get "20": "99" becomes "1999" and "07" becomes
            ' "2007". A two-digit culture keeps the last two digits of a four-digit year.
            If Len(lsJaary) = 1 Then lsJaary = "0" & lsJaary
            If lsJaar = "1" And Len(lsJaary) < 4 Then
                On Error Resume Next
                If CInt(lsJaary) > 50 Then
                    lsJaary = "19" & lsJaary
                Else
                    lsJaary = "20" & lsJaary
                End If
                On Error GoTo 0
            ElseIf lsJaar = "0" And Len(lsJaary) = 4 Then
                lsJaary = Mid(lsJaary, 3, 2)
            End If
            Dim lsFout As Integer
            lsFout = 0
            ' Each CInt that fails jumps to Er_is_een_fout. That handler sets lsFout and resumes
            ' at the next statement, so all three parts are tried and the flag decides afterwards.
            On Error GoTo Er_is_een_fout
            Dummy = CInt(lsDagy)
            Dummy = CInt(lsMaandy)
            Dummy = CInt(lsJaary)
            On Error GoTo 0
            If lsFout = 1 Then
                lsMeld = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " + Date.Now.Date.ToString + "."
                GoTo Aan_de_Slag
            End If

            Dim DagMaxLang As Integer
            ' Sets the highest valid day for the month. A month outside 1 to 12 falls to Case Else
            ' and is rejected by the month check below.
            Select Case CDbl(lsMaandy)
                Case 1, 3, 5, 7, 8, 10, 12
                    DagMaxLang = 31
                Case 4, 6, 9, 11
                    DagMaxLang = 30
                Case 2
                    ' SCHRIKKELJAAR BEPALEN!
                    Dim lsStr1 As String
                    lsStr1 = lsJaary
                    ' Here the two-digit cutoff is below 50, so "00" becomes 2000. That year is a
                    ' leap year by the 400 rule, which allows 29 February. For 1900, the 100 rule
                    ' gives 28 days.
                    If Len(lsStr1) = 2 Then
                        If CDbl(lsStr1) < 50 Then lsStr1 = "20" & lsStr1 Else lsStr1 = "19" & lsStr1
                    End If
                    If (CDbl(lsStr1) Mod 4 = 0 And CDbl(lsStr1) Mod 100 <> 0) Or CDbl(lsStr1) Mod 400 = 0 Then
                        DagMaxLang = 29
                    Else
                        DagMaxLang = 28
                    End If
                Case Else
                    DagMaxLang = 31
            End Select
            If CDbl(lsDagy) < 1 Or CDbl(lsDagy) > DagMaxLang Then
                lsMeld = "Ingevoerde datum is niet correct. Dag van de maand is groter dan het toegestane voor deze maand (" + DagMaxLang.ToString + "). Datumopmaak: " + Date.Now.Date.ToString + "."
                GoTo Aan_de_Slag
            End If

            If CDbl(lsMaandy) < 1 Or CDbl(lsMaandy) > 12 Then
                lsMeld = "Ingevoerde datum is niet correct. Maand van het jaar is groter dan 12 of kleiner dan 1. Datumopmaak: " + Date.Now.Date.ToString + "."
                GoTo Aan_de_Slag
            End If

            ' NU DAG OP DE JUISTE PLEK ZETTEN

            WijsTempToe(Pos1, lsDagy, lsTempPos1, lsTempPos2, lsTempPos3)
            ' Wijs er een setje aan toe.

            ' NU MAAND OP DE  JUISTE PLEK ZETTEN

            WijsTempToe(Pos2, lsMaandy, lsTempPos1, lsTempPos2, lsTempPos3)

            ' NU JAAR OP DE JUISTE PLEK ZETTEN

            WijsTempToe(Pos3, lsJaary, lsTempPos1, lsTempPos2, lsTempPos3)

            ' Builds the pattern from the slot order and the long-form flags, joined by the
            ' separator. For a culture that prints "5-2-1999", the result is "d-M-yyyy HH:mm".
            If lsDateFormat = "" Then
                If Pos1 = 1 Then
                    lsDateFormat = lsDateFormat & "d"
                    If lsDag = "1" Then lsDateFormat = lsDateFormat & "d"
                ElseIf Pos2 = 1 Then
                    lsDateFormat = lsDateFormat & "M"
                    If lsMaand = "1" Then lsDateFormat = lsDateFormat & "M"
                ElseIf Pos3 = 1 Then
                    lsDateFormat = lsDateFormat & "yy"
                    If lsJaar = "1" Then lsDateFormat = lsDateFormat & "yy"
                End If
                lsDateFormat = lsDateFormat & lsStapelTeken
                If Pos1 = 2 Then
                    lsDateFormat = lsDateFormat & "d"
                    If lsDag = "1" Then lsDateFormat = lsDateFormat & "d"
                ElseIf Pos2 = 2 Then
                    lsDateFormat = lsDateFormat & "M"
                    If lsMaand = "1" Then lsDateFormat = lsDateFormat & "M"
                ElseIf Pos3 = 2 Then
                    lsDateFormat = lsDateFormat & "yy"
                    If lsJaar = "1" Then lsDateFormat = lsDateFormat & "yy"
                End If
                lsDateFormat = lsDateFormat & lsStapelTeken
                If Pos1 = 3 Then
                    lsDateFormat = lsDateFormat & "d"
                    If lsDag = "1" Then lsDateFormat = lsDateFormat & "d"
                ElseIf Pos2 = 3 Then
                    lsDateFormat = lsDateFormat & "M"
                    If lsMaand = "1" Then lsDateFormat = lsDateFormat & "M"
                ElseIf Pos3 = 3 Then
                    lsDateFormat = lsDateFormat & "yy"
                    If lsJaar = "1" Then lsDateFormat = lsDateFormat & "yy"
                End If
                lsDateFormat = lsDateFormat & " HH:mm"
            End If
            ' The parts are rebuilt in culture order and parsed by DateValue as a last check. On
            ' success the rebuilt string, not the parsed value, is returned, and Correct keeps the
            ' True set earlier.
            lsDatum = lsTempPos1 & lsStapelTeken & lsTempPos2 & lsStapelTeken & lsTempPos3
            lsFout = 0
            On Error GoTo Er_is_een_fout
            lsGelijk1 = DateValue(lsDatum)
            lsLocNar = lsGelijk1.ToString
            On Error GoTo 0
            If lsFout = 1 Then
                lsMeld = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " + Date.Now.Date.ToString + "."
            Else
                ControleDatumUit = lsDatum
                Exit Sub
            End If
' Every rejection ends here. lbMELDING is fixed at False, so the message text is built but not
' shown, and only Correct reports the failure.
Aan_de_Slag:
            Dim lbMELDING As Boolean = False
            If lbMELDING = True Then
                MessageBox.Show(lsMeld, lsSoftwarenaam, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Correct = False
            Exit Sub
' Target of the On Error jumps. It records the failure and continues with the statement after the
' one that failed.
Er_is_een_fout:
            lsFout = 1
            Resume Next
        End If

    End Sub
    ''' <summary>
    ''' Writes lsItem into the slot chosen by Pos. A Pos outside 1 to 3 leaves all three slots
    ''' unchanged.
    ''' </summary>
    Public Sub WijsTempToe(ByVal Pos As Integer, ByVal lsItem As String, ByRef lsTempPos1 As String, ByRef lsTempPos2 As String, ByRef lsTempPos3 As String)
        Select Case Pos
            Case 1
                lsTempPos1 = lsItem
            Case 2
                lsTempPos2 = lsItem
            Case 3
                lsTempPos3 = lsItem
        End Select

    End Sub
    ''' <summary>
    ''' Sets lsDatum True only when the first separator has text before it and the second separator
    ''' is at least two characters later. "5-2-1999" gives T1=2, T2=4 and True. "-2-99" (T1=1) and
    ''' "5--99" (T2=3) give False. T2 is left untouched when T1 is not above 1.
    ''' </summary>
    Public Sub ValSeperator(ByRef ValDatum As String, ByRef lsDatum As Boolean, ByRef Seperator As String, ByRef T1 As Integer, ByRef T2 As Integer)
        lsDatum = False
        T1 = InStr(ValDatum, Seperator)
        If T1 > 1 Then
            T2 = InStr(T1 + 1, ValDatum, Seperator)
            If T2 > T1 + 1 Then lsDatum = True
        End If
    End Sub
    ''' <summary>
    ''' Acts only on trimmed input of exactly three space-separated words, read as year, month and
    ''' day. A Dutch or English month name, in any letter case, becomes its number, and any other
    ''' word is kept as it is. With "-", "1999 februari 5" becomes "1999-2-5". Other input is
    ''' returned unchanged.
    ''' </summary>
    Public Sub VervangDatumTekst(ByRef STRINGIN As String, ByVal Seperator As String)
        Dim lsDatum, Dag, Maand, Jaar, lsStr1 As String
        Dim Hulp As Integer
        lsDatum = Trim(STRINGIN)
        Hulp = InStr(1, lsDatum, " ")
        If Hulp > 0 Then
            Jaar = Mid(lsDatum, 1, Hulp - 1)
            lsDatum = Trim(Mid(lsDatum, Hulp))
            Hulp = InStr(1, lsDatum, " ")
            If Hulp > 0 Then
                Maand = Mid(lsDatum, 1, Hulp - 1)
                Dag = Trim(Mid(lsDatum, Hulp))
                If InStr(1, Dag, " ") < 1 Then
                    Maand = Maand.ToUpper
                    If Maand = "JANUARI" Then
                        lsStr1 = "1"
                    ElseIf Maand = "FEBRUARI" Then
                        lsStr1 = "2"
                    ElseIf Maand = "MAART" Then
                        lsStr1 = "3"
                    ElseIf Maand = "APRIL" Then
                        lsStr1 = "4"
                    ElseIf Maand = "MEI" Then
                        lsStr1 = "5"
                    ElseIf Maand = "JUNI" Then
                        lsStr1 = "6"
                    ElseIf Maand = "JULI" Then
                        lsStr1 = "7"
                    ElseIf Maand = "AUGUSTUS" Then
                        lsStr1 = "8"
                    ElseIf Maand = "SEPTEMBER" Then
                        lsStr1 = "9"
                    ElseIf Maand = "OKTOBER" Then
                        lsStr1 = "10"
                    ElseIf Maand = "NOVEMBER" Then
                        lsStr1 = "11"
                    ElseIf Maand = "DECEMBER" Then
                        lsStr1 = "12"
                    ElseIf Maand = "JANUARY" Then
                        lsStr1 = "1"
                    ElseIf Maand = "FEBRUARY" Then
                        lsStr1 = "2"
                    ElseIf Maand = "MARCH" Then
                        lsStr1 = "3"
                    ElseIf Maand = "APRIL" Then
                        lsStr1 = "4"
                    ElseIf Maand = "MAY" Then
                        lsStr1 = "5"
                    ElseIf Maand = "JUNE" Then
                        lsStr1 = "6"
                    ElseIf Maand = "JULY" Then
                        lsStr1 = "7"
                    ElseIf Maand = "AUGUST" Then
                        lsStr1 = "8"
                    ElseIf Maand = "SEPTEMBER" Then
                        lsStr1 = "9"
                    ElseIf Maand = "OCTOBER" Then
                        lsStr1 = "10"
                    ElseIf Maand = "NOVEMBER" Then
                        lsStr1 = "11"
                    ElseIf Maand = "DECEMBER" Then
                        lsStr1 = "12"
                    Else
                        lsStr1 = Maand
                    End If
                    lsDatum = Jaar & Seperator & lsStr1 & Seperator & Dag
                    STRINGIN = Trim(lsDatum)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives TWaarde its rank among the three values. For 3 against 1 and 5 the rank is 2. When
    ''' TWaarde equals one of the other values, no branch matches and lsPos keeps its previous
    ''' value.
    ''' </summary>
    Public Sub WijsPosDag(ByRef lsPos As Integer, ByVal TWaarde As Integer, ByVal TVerg1 As Integer, ByVal TVerg2 As Integer)
        'boven, in velden voor datum, wordt lsposdag
        '(wijs pos dag) gebruikt. lsPos wordt ingevuld bijv op grond van een controleresultaat!
        'TWAARDE -TVERG1 - TVERG2 kunnen variabelen of resultaten van instr-functies zijn.
        If TWaarde < TVerg1 And TWaarde < TVerg2 Then
            lsPos = 1
        ElseIf TWaarde < TVerg1 And TWaarde > TVerg2 Then
            lsPos = 2
        ElseIf TWaarde > TVerg1 And TWaarde < TVerg2 Then
            lsPos = 2
        ElseIf TWaarde > TVerg1 And TWaarde > TVerg2 Then
            lsPos = 3
        End If
    End Sub


End Class
