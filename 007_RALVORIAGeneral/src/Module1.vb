' Provides shared helpers for a Windows Forms program: culture probing for the decimal separator
' and date layout, validation and normalisation of typed dates, and Rijndael encryption of memory
' streams. VALDATES drives the date helpers: VervangDatumTekst turns month names into numbers,
' ValSeperator finds the two separators, WijsPosDag ranks the day, month and year positions, and
' WijsTempToe writes the normalised parts back. The crypto functions share the private key and IV
' fields, so InitializeKeyAndIV must run before EncryptStream or DecryptStream. Both directions
' turn strings into bytes through ConvertStringToBytes, which uses UTF-16.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module Module1
    Public gbActivated As Boolean
    ''' <summary>
    ''' Filled by DetermineDecimalDigit: DecimalDigit holds the current culture's decimal mark and
    ''' WrongDecimalDigit holds the other of "." and ",".
    ''' </summary>
    Public WrongDecimalDigit As String
    Public DecimalDigit As String
    ''' <summary>
    ''' Key and IV shared by EncryptStream and DecryptStream. They stay Nothing until
    ''' InitializeKeyAndIV runs.
    ''' </summary>
    Private mbytKey() As Byte
    Private mbytIV() As Byte

    ''' <summary>
    ''' Used as the caption of the warning box in VALDATES.
    ''' </summary>
    Public lsSoftwarename As String = ""
    Public gsLogFile As String = ""
    Public gsFotoFileSize As String = ""

    ''' <summary>
    ''' Win32 imports. In the Win32 API, posting WM_SYSCOMMAND with SC_CLOSE to a handle from
    ''' FindWindow asks that window to close as if its close command were chosen.
    ''' </summary>
    Public Declare Auto Function PostMessage Lib "user32.dll" Alias "PostMessage" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    Public Declare Auto Function FindWindow Lib "user32.dll" Alias "FindWindow" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Public WM_SYSCOMMAND As Integer = &H112
    Public SC_CLOSE As UInteger = &HF060


    ''' <summary>
    ''' Finds the decimal mark by parsing a literal with the current culture and checking whether
    ''' the round-tripped text still contains a dot.
    ''' </summary>
    Public Sub DetermineDecimalDigit()
        Dim lsTest As String
        Dim liPos As String
        ' Under a culture with "." as its decimal mark this gives "4.4". Where "," is the decimal
        ' mark, "." is read as a group separator, so the result is 44 and the text "44" has no
        ' dot.
        lsTest = Convert.ToDouble("4.4").ToString()
        liPos = InStr(lsTest, ".")
        If liPos > 0 Then
            DecimalDigit = "."
            WrongDecimalDigit = ","
        Else
            DecimalDigit = ","
            WrongDecimalDigit = "."
        End If
    End Sub

    ''' <summary>
    ''' Checks a date string against the current culture's day/month/year layout. When it is valid,
    ''' ControleDatumUit gets the normalised string and Correct stays True. When lsDateFormat comes
    ''' in empty, it is filled with a matching format pattern. On failure Correct is False, and the
    ''' message text is built but not shown.
    ''' </summary>
    Public Sub VALDATES(ByVal ControleDatum As String, ByRef ControleDatumUit As String, ByRef Correct As Boolean, ByRef lsDateFormat As String)
        Dim CurrentDateFormat As String
        Dim DateIsLanguageSpecific As String
        Dim Dag As Integer
        Dim Maand As Integer
        Dim Jaar As Integer

        Dim TPos1 As Integer
        Dim TPos2 As Integer
        Dim TPos3 As Integer
        Dim Month As String
        Dim JaarWaarde As String
        Dim DagWaarde As String
        Dim MaandWaarde As String
        Dim Jaarlengte As String
        Dim Maandlengte As String
        Dim Dagengte As String

        Dim MeldingText As String
        Dim Seperator As String
        Dim Opmaak As String
        Dim T1 As Integer
        Dim T2 As Integer
        Dim ValDatum As String
        Dim JaarTemp As String
        Dim MaandTemp As String
        Dim DagTemp As String
        Dim JaarDepOpBron As String
        Dim MaandDepOpBron As String
        Dim DagDepOpBron As String
        Dim i As Integer
        Dim liFout As Integer
        Dim aantaldagen As Integer
        Dim Datum As Date
        Dim GewensteDatumTemp As String
        Dim lsTemp As String
        Dim lsDatumTekst As String
        Dim liMessageBox As Boolean
        Dim JaarValStr As String
        Dim MaandValStr As String
        Dim DagValStr As String
        Dim liJaar As Double

        CurrentDateFormat = ""
        DateIsLanguageSpecific = ""
        Dag = 0
        Maand = 0
        Jaar = 0

        TPos1 = 0
        TPos2 = 0
        TPos3 = 0
        Month = ""
        JaarWaarde = ""
        DagWaarde = ""
        MaandWaarde = ""
        Jaarlengte = ""
        Maandlengte = ""
        Dagengte = ""

        MeldingText = ""
        Seperator = ""
        Opmaak = ""
        T1 = 0
        T2 = 0
        ValDatum = ""
        JaarTemp = ""
        MaandTemp = ""
        DagTemp = ""
        JaarDepOpBron = ""
        MaandDepOpBron = ""
        DagDepOpBron = ""
        i = 0
        liFout = 0
        aantaldagen = 0
        GewensteDatumTemp = ""
        lsTemp = ""
        lsDatumTekst = ""
        liMessageBox = False
        JaarValStr = ""
        MaandValStr = ""
        DagValStr = ""

        ' A zero date with a midnight time counts as "no date": the output is empty and the result
        ' is valid.
        If ControleDatum = "1-1-00 0:00:00" Or ControleDatum = "1-01-00 0:00:00" Or ControleDatum = "01-1-00 0:00:00" Or ControleDatum = "01-01-00 0:00:00" Or
            ControleDatum = "1-1-0000 0:00:00" Or ControleDatum = "1-01-0000 0:00:00" Or ControleDatum = "01-1-0000 0:00:00" Or ControleDatum = "01-01-0000 0:00:00" Then
            ControleDatumUit = ""
            Correct = True
        Else
            ' Removes a midnight time suffix, so "12-3-2020 0:00:00" becomes "12-3-2020". The
            ' "00:00:00" check must come first because that text also contains "0:00:00".
            If InStr(ControleDatum, "00:00:00") > 0 Then
                ControleDatum = Trim(Left(ControleDatum, InStr(ControleDatum, "00:00:00") - 1))
            End If
            If InStr(ControleDatum, "0:00:00") > 0 Then
                ControleDatum = Trim(Left(ControleDatum, InStr(ControleDatum, "0:00:00") - 1))
            End If

            Correct = True
            ' Formats a known date in the current culture to learn its layout. For example, a
            ' culture that renders it as "5-2-1999 00:00:00" gives separator "-", year at position
            ' 5 (four digits), day "5" at 1 and month "2" at 3, all without leading zeros.
            DateIsLanguageSpecific = DateValue("Feb 5 99").ToString
            ' The first non-digit character of the probe is taken as the date separator.
            For i = 1 To Len(DateIsLanguageSpecific)
                If (Mid$(DateIsLanguageSpecific, i, 1) < "0") Or (Mid$(DateIsLanguageSpecific, i, 1) > "9") Then
                    Seperator = Mid$(DateIsLanguageSpecific, i, 1)
                    Exit For
                End If
            Next i

            Jaarlengte = "0"
            ' Each length flag is "1" when the culture writes that part in the long form
            ' (four-digit year, two-digit day or month). The matching TPos keeps where the part
            ' first appears, which is then used for ranking.
            TPos3 = InStr(DateIsLanguageSpecific, "1999")
            If TPos3 > 0 Then
                Jaarlengte = "1"
            Else
                TPos3 = InStr(DateIsLanguageSpecific, "99")
            End If

            Dagengte = "0"
            TPos1 = InStr(DateIsLanguageSpecific, "05")
            If TPos1 > 0 Then
                Dagengte = "1"
            Else
                TPos1 = InStr(DateIsLanguageSpecific, "5")
            End If
            Maandlengte = "0"
            TPos2 = InStr(DateIsLanguageSpecific, "02")
            If TPos2 > 0 Then
                Maandlengte = "1"
            Else
                TPos2 = InStr(DateIsLanguageSpecific, "2")
            End If

            'Bepalen positie van de dag
            WijsPosDag(Dag, TPos1, TPos3, TPos2)
            ' Turns the three probe positions into slot numbers 1 to 3. In the example above, day
            ' 1 < 3 < 5 gives Dag=1, Maand=2 and Jaar=3.
            WijsPosDag(Maand, TPos2, TPos1, TPos3)
            WijsPosDag(Jaar, TPos3, TPos1, TPos2)

            ValDatum = ControleDatum
            Call VervangDatumTekst(ValDatum, Seperator)
            ' Needs a non-empty first and second segment split by the culture separator. T1 and T2
            ' return the separator positions.
            Call ValSeperator(ValDatum, Correct, Seperator, T1, T2)
            If Correct = False Then
                ' On a first failure, every non-digit becomes the culture separator and the check
                ' runs again. With "-" as separator, "5.2.1999" turns into "5-2-1999".
                lsTemp = ""
                For i = 1 To Len(ValDatum)
                    If (Mid$(ValDatum, i, 1) < "0") Or (Mid$(ValDatum, i, 1) > "9") Then
                        lsTemp = lsTemp & Seperator
                    Else
                        lsTemp = lsTemp & Mid$(ValDatum, i, 1)
                    End If
                Next i
                ValDatum = lsTemp
                Call ValSeperator(ValDatum, Correct, Seperator, T1, T2)
                If Correct = False Then
                    MeldingText = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " & Date.Now.Date.ToString & "."
                    GoTo MeldingLaatsteDatum
                End If
            End If
            ' The Temp names hold the first, second and third segments by position, not by
            ' meaning. The Select blocks below pick the day, month and year by their culture slot.
            JaarTemp = Mid$(ValDatum, 1, T1 - 1)
            MaandTemp = Mid$(ValDatum, T1 + 1, T2 - T1 - 1)
            DagTemp = Mid$(ValDatum, T2 + 1)

            Select Case Dag
                Case 1
                    DagDepOpBron = JaarTemp
                Case 2
                    DagDepOpBron = MaandTemp
                Case 3
                    DagDepOpBron = DagTemp
            End Select
            ' An empty slot, such as a third segment missing after "5-2-", defaults to "01".
            If DagDepOpBron = "" Then DagDepOpBron = "01"

            ' Matches the day to the culture's form: pads "5" to "05" when two digits are used, or
            ' trims "05" to "5" when they are not.
            If Dagengte = "1" And Len(DagDepOpBron) < 2 Then
                DagDepOpBron = "0" & DagDepOpBron
            ElseIf Dagengte = "0" And Len(DagDepOpBron) = 2 Then
                If Mid$(DagDepOpBron, 1, 1) = "0" Then
                    DagDepOpBron = Mid$(DagDepOpBron, 2, 1)
                End If
            End If

            Select Case Maand
                Case 1
                    MaandDepOpBron = JaarTemp
                Case 2
                    MaandDepOpBron = MaandTemp
                Case 3
                    MaandDepOpBron = DagTemp
            End Select
            If MaandDepOpBron = "" Then MaandDepOpBron = "01"
            If Maandlengte = "1" And Len(MaandDepOpBron) < 2 Then
                MaandDepOpBron = "0" & MaandDepOpBron
            ElseIf Maandlengte = "0" And Len(MaandDepOpBron) = 2 Then
                If Mid$(MaandDepOpBron, 1, 1) = "0" Then
                    MaandDepOpBron = Mid$(MaandDepOpBron, 2, 1)
                End If
            End If

            Select Case Jaar
                Case 1
                    JaarDepOpBron = JaarTemp
                Case 2
                    JaarDepOpBron = MaandTemp
                Case 3
                    JaarDepOpBron = DagTemp
            End Select
            If JaarDepOpBron = "" Then JaarDepOpBron = "01"
            ' A one-digit year is first padded to two digits, so "7" becomes "07".
            If Len(JaarDepOpBron) = 1 Then
                JaarDepOpBron = "0" & JaarDepOpBron
            End If
            ' With four-digit years, a short year above 50 gets "19" and the rest get "20", so
            ' "99" becomes "1999" and "07" becomes "2007". With two-digit years, a four-digit year
            ' keeps its last two digits.
            If Jaarlengte = "1" And Len(JaarDepOpBron) < 4 Then
                ''Zet jaar naar 20.... mits het jaar kleiner is dan 50, anders wordt het een jaar uit de 90-er jaren
                On Error Resume Next
                If CInt(JaarDepOpBron) > 50 Then
                    JaarDepOpBron = "19" & JaarDepOpBron
                Else
                    JaarDepOpBron = "20" & JaarDepOpBron
                End If
                On Error GoTo 0
            ElseIf Jaarlengte = "0" And Len(JaarDepOpBron) = 4 Then
                JaarDepOpBron = Mid$(JaarDepOpBron, 3, 2)
            End If

            ' LocalError1 sets liFout and resumes, so a non-numeric part is flagged here instead
            ' of throwing.
            liFout = 0
            On Error GoTo LocalError1
            i = CInt(DagDepOpBron)
            i = CInt(MaandDepOpBron)
            i = CInt(JaarDepOpBron)
            On Error GoTo 0
            If liFout = 1 Then
                MeldingText = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " & Date.Now.Date.ToString & "."
                GoTo MeldingLaatsteDatum
            End If

            ' The month string is compared with numbers to get the month length. An out-of-range
            ' month falls to Case Else with 31 days and is rejected by the month check below.
            Select Case MaandDepOpBron
                Case 1, 3, 5, 7, 8, 10, 12 : aantaldagen = 31
                Case 4, 6, 9, 11 : aantaldagen = 30
                Case 2
                    GewensteDatumTemp = JaarDepOpBron
                    If Len(GewensteDatumTemp) = 2 Then
                        If CDbl(GewensteDatumTemp) < 50 Then
                            GewensteDatumTemp = "20" & GewensteDatumTemp
                        Else
                            GewensteDatumTemp = "19" & GewensteDatumTemp
                        End If
                    End If
                    liJaar = CDbl(GewensteDatumTemp)
                    ' Gregorian leap rule. Here a two-digit year below 50 counts as 20xx, so "00"
                    ' becomes 2000 with 29 days, while 1900 gets 28.
                    If (liJaar Mod 4 = 0 And liJaar Mod 100 <> 0) Or liJaar Mod 400 = 0 Then
                        aantaldagen = 29
                    Else
                        aantaldagen = 28
                    End If
                Case Else : aantaldagen = 31
            End Select
            ' The day is checked before the month, so a bad month still reports a message, because
            ' it takes the Case Else day limit.
            If CDbl(DagDepOpBron) < 1 Or CDbl(DagDepOpBron) > aantaldagen Then
                MeldingText = "Ingevoerde datum is niet correct. Dag van de maand is groter dan het toegestane voor deze maand (" & aantaldagen.ToString & "). Datumopmaak: " & Date.Now.Date.ToString & "."
            ElseIf CDbl(MaandDepOpBron) < 1 Or CDbl(MaandDepOpBron) > 12 Then
                MeldingText = "Ingevoerde datum is niet correct. Maand van het jaar is groter dan 12 of kleiner dan 1. Datumopmaak: " & Date.Now.Date.ToString & "."
            Else
                'Nu wijzen we de posities toe op basis van de positie van dag,maand en jaar
                WijsTempToe(Dag, DagDepOpBron, JaarTemp, MaandTemp, DagTemp)
                WijsTempToe(Maand, MaandDepOpBron, JaarTemp, MaandTemp, DagTemp)
                WijsTempToe(Jaar, JaarDepOpBron, JaarTemp, MaandTemp, DagTemp)
                ' The pattern follows the slot order. The example culture gives "d-M-yyyy HH:mm".
                If lsDateFormat = "" Then
                    '' Opbouw datumopmaak
                    If Dag = 1 Then
                        lsDateFormat = lsDateFormat & "d"
                        If Dagengte = "1" Then
                            lsDateFormat = lsDateFormat & "d"
                        End If
                    ElseIf Maand = 1 Then
                        lsDateFormat = lsDateFormat & "M"
                        If Maandlengte = "1" Then
                            lsDateFormat = lsDateFormat & "M"
                        End If
                    ElseIf Jaar = 1 Then
                        lsDateFormat = lsDateFormat & "yy"
                        If Jaarlengte = "1" Then
                            lsDateFormat = lsDateFormat & "yy"
                        End If
                    End If
                    lsDateFormat = lsDateFormat & Seperator
                    If Dag = 2 Then
                        lsDateFormat = lsDateFormat & "d"
                        If Dagengte = "1" Then
                            lsDateFormat = lsDateFormat & "d"
                        End If
                    ElseIf Maand = 2 Then
                        lsDateFormat = lsDateFormat & "M"
                        If Maandlengte = "1" Then
                            lsDateFormat = lsDateFormat & "M"
                        End If
                    ElseIf Jaar = 2 Then
                        lsDateFormat = lsDateFormat & "yy"
                        If Jaarlengte = "1" Then
                            lsDateFormat = lsDateFormat & "yy"
                        End If
                    End If
                    lsDateFormat = lsDateFormat & Seperator
                    If Dag = 3 Then
                        lsDateFormat = lsDateFormat & "d"
                        If Dagengte = "1" Then
                            lsDateFormat = lsDateFormat & "d"
                        End If
                    ElseIf Maand = 3 Then
                        lsDateFormat = lsDateFormat & "M"
                        If Maandlengte = "1" Then
                            lsDateFormat = lsDateFormat & "M"
                        End If
                    ElseIf Jaar = 3 Then
                        lsDateFormat = lsDateFormat & "yy"
                        If Jaarlengte = "1" Then
                            lsDateFormat = lsDateFormat & "yy"
                        End If
                    End If
                    lsDateFormat = lsDateFormat & " HH:mm"
                End If

                ' Rebuilds the date from the normalised segments. DateValue must accept it under
                ' the current culture before it is returned.
                ValDatum = JaarTemp & Seperator & MaandTemp & Seperator & DagTemp
                liFout = 0
                On Error GoTo LocalError1
                Datum = DateValue(ValDatum)
                lsDatumTekst = Datum.ToString
                On Error GoTo 0
                If liFout = 1 Then
                    MeldingText = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " & Date.Now.Date.ToString & "."
                Else
                    ControleDatumUit = ValDatum
                    Exit Sub
                End If
            End If

' Reached by GoTo on a format failure, or by falling through from a failed range or DateValue
' check.
MeldingLaatsteDatum:
            liMessageBox = False
            If liMessageBox Then
                MessageBox.Show(MeldingText, lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Correct = False
            Exit Sub
' Only reached through On Error GoTo LocalError1, because Exit Sub comes first. Resume Next goes
' back to the statement after the one that failed.
LocalError1:
            liFout = 1
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Stores lsItem into the segment selected by slot number 1, 2 or 3. Any other slot changes
    ''' nothing.
    ''' </summary>
    Public Sub WijsTempToe(ByVal Pos As Integer, ByVal lsItem As String, ByRef lsTempPos1 As String, ByRef lsTempPos2 As String, ByRef lsTempPos3 As String)
        Select Case Pos
            Case 1 : lsTempPos1 = lsItem
            Case 2 : lsTempPos2 = lsItem
            Case 3 : lsTempPos3 = lsItem
        End Select
    End Sub
    ''' <summary>
    ''' Success needs the first separator after position 1 and the second at least two characters
    ''' later. So "5-2-" passes with an empty third part, while "-5-2" and "5--2" fail.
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
    ''' Rewrites "day month year" text split by spaces into separator form, replacing Dutch or
    ''' English month names with numbers. For example, "5 februari 2020" with "-" becomes
    ''' "5-2-2020". Input without exactly three words is left as is.
    ''' </summary>
    Public Sub VervangDatumTekst(ByRef STRINGIN As String, ByVal Seperator As String)
        Dim TEMPVAR As String
        Dim Dag As String
        Dim Maand As String
        Dim MaandTemp As String
        Dim Jaar As String
        Dim Spatie As Integer
        TEMPVAR = Trim(STRINGIN)
        ' Mid from the space followed by Trim removes repeated spaces between words.
        Spatie = InStr(1, TEMPVAR, " ")
        If Spatie > 0 Then
            Dag = Mid(TEMPVAR, 1, Spatie - 1)
            TEMPVAR = Trim(Mid(TEMPVAR, Spatie))
            Spatie = InStr(1, TEMPVAR, " ")
            If Spatie > 0 Then
                Maand = Mid(TEMPVAR, 1, Spatie - 1)
                Jaar = Trim(Mid(TEMPVAR, Spatie))
                ' Only converts when the remaining year part holds no further space, meaning
                ' exactly three words.
                If InStr(1, Jaar, " ") < 1 Then
                    Maand = Maand.ToUpper
                    If Maand = "JANUARI" Then
                        MaandTemp = "1"
                    ElseIf Maand = "FEBRUARI" Then
                        MaandTemp = "2"
                    ElseIf Maand = "MAART" Then
                        MaandTemp = "3"
                    ElseIf Maand = "APRIL" Then
                        MaandTemp = "4"
                    ElseIf Maand = "MEI" Then
                        MaandTemp = "5"
                    ElseIf Maand = "JUNI" Then
                        MaandTemp = "6"
                    ElseIf Maand = "JULI" Then
                        MaandTemp = "7"
                    ElseIf Maand = "AUGUSTUS" Then
                        MaandTemp = "8"
                    ElseIf Maand = "SEPTEMBER" Then
                        MaandTemp = "9"
                    ElseIf Maand = "OKTOBER" Then
                        MaandTemp = "10"
                    ElseIf Maand = "NOVEMBER" Then
                        MaandTemp = "11"
                    ElseIf Maand = "DECEMBER" Then
                        MaandTemp = "12"
                    ElseIf Maand = "JANUARY" Then
                        MaandTemp = "1"
                    ElseIf Maand = "FEBRUARY" Then
                        MaandTemp = "2"
                    ElseIf Maand = "MARCH" Then
                        MaandTemp = "3"
                    ElseIf Maand = "APRIL" Then
                        MaandTemp = "4"
                    ElseIf Maand = "MAY" Then
                        MaandTemp = "5"
                    ElseIf Maand = "JUNE" Then
                        MaandTemp = "6"
                    ElseIf Maand = "JULY" Then
                        MaandTemp = "7"
                    ElseIf Maand = "AUGUST" Then
                        MaandTemp = "8"
                    ElseIf Maand = "SEPTEMBER" Then
                        MaandTemp = "9"
                    ElseIf Maand = "OCTOBER" Then
                        MaandTemp = "10"
                    ElseIf Maand = "NOVEMBER" Then
                        MaandTemp = "11"
                    ElseIf Maand = "DECEMBER" Then
                        MaandTemp = "12"
                    Else
                        ' An unknown month word, or a number, passes through unchanged.
                        MaandTemp = Maand
                    End If
                    TEMPVAR = Dag & Seperator & MaandTemp & Seperator & Jaar
                    STRINGIN = Trim(TEMPVAR)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives TWaarde its rank among the three positions (1 = first, 3 = last). When positions are
    ''' equal, no branch matches and lsPos keeps its previous value.
    ''' </summary>
    Public Sub WijsPosDag(ByRef lsPos As Integer, ByVal TWaarde As Integer, ByVal TVerg1 As Integer, ByVal TVerg2 As Integer)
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

    ''' <summary>
    ''' Fills the module's key and IV. Because EncryptionKey is ByRef, a key shorter than 16
    ''' characters is padded in the caller's variable too.
    ''' </summary>
    Public Sub InitializeKeyAndIV(ByRef EncryptionKey As String)
        ''Instantie van de SHACrytoserviceprovider
        Dim objSHA As New SHA256Managed()

        ''Zorg dat de key minimaal 16 karkters bevat: als de Key minder dan 16 karakters bevat,
        ''zullen er karkters worden aan toegevoegd
        If EncryptionKey.Length < 16 Then

            ' Padding adds characters with codes counting up from 71 until the key is 16
            ' characters long.
            Dim intCharacter As Integer = 70

            Do
                intCharacter += 1
                EncryptionKey &= Chr(intCharacter).ToString
            Loop While EncryptionKey.Length < 16

        End If


        ''Bepaald sleutel
        mbytKey = objSHA.ComputeHash(ConvertStringToBytes(EncryptionKey))

        ''Bepaald IV
        mbytIV = System.Text.ASCIIEncoding.ASCII.GetBytes(EncryptionKey.Substring(0, 16))

    End Sub

    ''' <summary>
    ''' Does the same as InitializeKeyAndIV, but writes to the caller's arrays. The parameters hide
    ''' the module fields, which stay unchanged.
    ''' </summary>
    Public Sub InitializeKeyAndIVWithKeys(ByRef EncryptionKey As String, ByRef mbytKey() As Byte, ByRef mbytIV() As Byte)
        ''Instantie van de SHACrytoserviceprovider
        Dim objSHA As New SHA256Managed()

        ''Zorg dat de key minimaal 16 karkters bevat: als de Key minder dan 16 karakters bevat,
        ''zullen er karkters worden aan toegevoegd
        If EncryptionKey.Length < 16 Then

            Dim intCharacter As Integer = 70

            Do
                intCharacter += 1
                EncryptionKey &= Chr(intCharacter).ToString
            Loop While EncryptionKey.Length < 16

        End If


        ''Bepaald sleutel
        mbytKey = objSHA.ComputeHash(ConvertStringToBytes(EncryptionKey))

        ''Bepaald IV
        mbytIV = System.Text.ASCIIEncoding.ASCII.GetBytes(EncryptionKey.Substring(0, 16))

    End Sub


    ''' <summary>
    ''' Encrypts the whole input with the module key and IV. ToArray reads all bytes whatever the
    ''' input's Position is.
    ''' </summary>
    Public Function EncryptStream(ByVal objTextToEncryptStream As MemoryStream) As MemoryStream
        Dim objCryptoStream As CryptoStream
        Dim objMemoryStream As New MemoryStream
        Dim objRijndael As New RijndaelManaged

        With objRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With


        objCryptoStream = New CryptoStream(objMemoryStream, objRijndael.CreateEncryptor(), CryptoStreamMode.Write)

        With objCryptoStream

            Dim bytTextToEncrypt() As Byte = objTextToEncryptStream.ToArray

            .Write(bytTextToEncrypt, 0, CInt(objTextToEncryptStream.Length))
            ' FlushFinalBlock writes the padded last block. Close also closes objMemoryStream, so
            ' callers should read the result with ToArray, not by seeking or reading.
            .FlushFinalBlock()
            .Close()

        End With

        Return objMemoryStream

    End Function

    Public Function DecryptStream(ByVal objEncryptedStream As MemoryStream) As MemoryStream
        Dim objCryptoStream As CryptoStream
        ' The plaintext is never longer than the ciphertext, so a buffer of the encrypted length
        ' is enough. An empty input gives a zero-length buffer.
        Dim bytTextToDecrypt(CInt(objEncryptedStream.Length - 1)) As Byte
        Dim intByteCount As Integer = 0
        Dim objMemoryStream As New MemoryStream
        Dim objRijndael As New RijndaelManaged

        With objRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With

        objCryptoStream = New CryptoStream(objEncryptedStream, objRijndael.CreateDecryptor(), CryptoStreamMode.Read)

        With objCryptoStream
            ' Reads from the input's current Position, so the caller must rewind it to the start
            ' before the call.
            intByteCount = .Read(bytTextToDecrypt, 0, CInt(objEncryptedStream.Length))

            On Error Resume Next

            If intByteCount > 0 Then
                .Close()
            End If

            On Error GoTo 0

        End With

        ' Only the decrypted byte count is copied. The returned stream's Position is left at its
        ' end.
        objMemoryStream.Write(bytTextToDecrypt, 0, intByteCount)

        Return objMemoryStream

    End Function



    ''' <summary>
    ''' Decodes bytes as UTF-16 little-endian, two bytes per character, whatever the variable name
    ''' says.
    ''' </summary>
    Public Function ConvertBytesToString(ByVal bytBytes() As Byte) As String

        Dim objAsciiEncoding As New System.Text.UnicodeEncoding

        Return objAsciiEncoding.GetString(bytBytes)

    End Function

    ''' <summary>
    ''' Encodes as UTF-16 little-endian, so "AB" becomes four bytes. The key hash in
    ''' InitializeKeyAndIV depends on this encoding.
    ''' </summary>
    Public Function ConvertStringToBytes(ByVal strString As String) As Byte()

        Dim objAsciiEncoding As New System.Text.UnicodeEncoding

        Return objAsciiEncoding.GetBytes(strString)

    End Function

End Module
