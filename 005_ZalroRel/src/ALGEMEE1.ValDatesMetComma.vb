' Validates and normalises comma-separated date lists, with small helpers for date parsing and
' decimal text. VALDATESMETCOMMA formats a probe date to learn the local short-date separator and
' part order, then splits the input at commas and parses each piece with DateValue. A piece that
' fails to parse gets a second try, with a day, month-name and year text turned into numbers. The
' parsed dates become yyyyMMdd keys, which are de-duplicated, sorted and rebuilt in the local
' order. WijsPosDag ranks the probed positions of the parts, and WijsTempToe uses those ranks to
' put each part into its slot. DateValue errors go to one handler that sets ValFout and resumes,
' so each parse is judged by testing ValFout right after it.
Partial Module ALGEMEE1

    ''' <summary>
    ''' Sets VALDATE True only when every comma-separated piece of STRIN parses as a date. In that
    ''' case STROUT gets the distinct dates in ascending order, as local short-date text joined by
    ''' ", "; otherwise STROUT is STRIN unchanged. Example, in a culture whose short date is
    ''' d-M-yyyy: "3 maart 2001, 1-2-2001" comes out as "1-2-2001, 3-3-2001".
    ''' </summary>
    Public Sub VALDATESMETCOMMA(ByRef STRIN As String, ByRef STROUT As String, ByRef VALDATE As Boolean)

        Dim lsTempKeyword As String
        Dim lsTempDatum As String
        Dim lsTempDate As String

        Dim lsTEMPUIT As String
        Dim lsResult As String = ""
        Dim lsKeyword As String
        Dim i As Integer
        Dim [lib] As Integer
        Dim llJaarPos As Integer

        Dim ListIndex As Integer
        Dim lastcomma As Integer
        Dim ValDat3 As String = ""
        Dim ValDates() As String
        Dim ValFout As Integer

        Dim liComma As Integer 'comma's in z'n invoer-string
        Dim lsCommables As String 'de commable invoer-string

        Dim i2 As Object
        Dim liTel As Integer
        Dim lscomma As String
        Dim lsTemp As String
        Dim lsOK As Boolean
        Dim lsDatumOK As Boolean
        Dim lsZoek As Object
        Dim lsYearPart As Object
        Dim li2 As Integer
        Dim lsTempDay As String
        Dim lsTempMonth As String
        Dim lsTempYear As String
        Dim lsDag As String
        Dim lsMaand As String
        Dim lsJaar As String
        Dim llNeed As Integer
        Dim lsTempToe1 As String = ""
        Dim lsTempToe2 As String = ""
        Dim lsTempToe3 As String = ""
        Dim lsCurrYear As String
        Dim lsNeedYear As Integer
        Dim lsLangJaar As String
        Dim lsCurrMonth As String
        Dim lsCurrDay As String
        Dim lsNeedMonth As Integer
        Dim lsNeedDay As Integer
        Dim lsSeperator As String = ""
        Dim X As Object

        lsOK = True

        ' A fixed probe date (day 5, month 2, year 99) is converted to local short-date text, so
        ' its layout shows the separator and the order of day, month and year.
        lsCurrYear = DateValue("Feb 5 99") ' om computertijd te testen
        ' The first non-digit character of the probe text is taken as the separator; it stays ""
        ' if there is none.
        For li2 = 1 To Len(lsCurrYear)
            If Mid(lsCurrYear, li2, 1) < "0" Or Mid(lsCurrYear, li2, 1) > "9" Then
                lsSeperator = Mid(lsCurrYear, li2, 1)
                Exit For
            End If
        Next li2

        lsLangJaar = "0"
        ' A four-digit year is looked for first, then "99"; the position found decides the year's
        ' rank.
        lsNeedYear = InStr(lsCurrYear, "1999")
        If lsNeedYear > 0 Then
            lsLangJaar = "1"
        Else
            lsNeedYear = InStr(lsCurrYear, "99")
        End If
        lsCurrMonth = "0"
        ' The probe's day is 5, so lsNeedMonth holds where the day appears ("05" or "5"), and
        ' lsNeedDay below holds where month 2 appears. The WijsPosDag and WijsTempToe calls pair
        ' them the same way, so llNeed ends up as the day's slot.
        lsNeedMonth = InStr(lsCurrYear, "05")
        If lsNeedMonth > 0 Then
            lsCurrMonth = "1"
        Else
            lsNeedMonth = InStr(lsCurrYear, "5")
        End If
        lsCurrDay = "0"
        lsNeedDay = InStr(lsCurrYear, "02")
        If lsNeedDay > 0 Then
            lsCurrDay = "1"
        Else
            lsNeedDay = InStr(lsCurrYear, "2")
        End If

        ' Each call ranks one part's position against the other two, giving slot 1, 2 or 3.
        ' Example: probe text "5-2-1999" puts the day at 1, the month at 3 and the year at 5, so
        ' llNeed = 1, [lib] = 2 and llJaarPos = 3.
        WijsPosDag(llNeed, lsNeedMonth, lsNeedYear, lsNeedDay)
        WijsPosDag([lib], lsNeedDay, lsNeedMonth, lsNeedYear)
        WijsPosDag(llJaarPos, lsNeedYear, lsNeedMonth, lsNeedDay)

        lscomma = Trim(STRIN)
        lastcomma = 0

        ' This loop counts pieces rather than commas: "a, b, c" gives 3, and input without a
        ' comma, even empty input, gives 1.
        Do
            liTel = InStr(lscomma, ",") 'er is nog een komma
            If liTel > 0 Then
                lastcomma = lastcomma + 1
                lscomma = Trim(Mid(lscomma, liTel + 1))
            Else
                lastcomma = lastcomma + 1
                Exit Do
            End If
        Loop

        ' Index 0 is never used; the pieces sit at 1 to lastcomma.
        ReDim ValDates(lastcomma)

        lsCommables = Trim(STRIN)
        ListIndex = 0

        Do
            liComma = InStr(1, lsCommables, ",") 'eerste comma

            If liComma > 0 Then
                ListIndex = ListIndex + 1
                ValDates(ListIndex) = Mid(lsCommables, 1, liComma - 1)
                ' ValDates2 may supply a converted form: the piece is replaced by ValDat3 only
                ' when lsOK comes back True.
                ValDates2(ValDates(ListIndex), ValDat3, lsOK)
                If lsOK = True Then ValDates(ListIndex) = ValDat3
                ' The rest after each comma is trimmed, so spaces around commas do not matter.
                lsCommables = Trim(Mid(lsCommables, liComma + 1)) 'rest van datum uit commable-string halen
            Else 'geen komma meer in dezelfde commable-string
                ListIndex = ListIndex + 1 'verhoog de index
                ValDates(ListIndex) = lsCommables 'het laatste element is het rest van de commable-string
                ValDates2(ValDates(ListIndex), ValDat3, lsOK)
                If lsOK = True Then ValDates(ListIndex) = ValDat3
                Exit Do
            End If

        Loop

        For i = 1 To ListIndex
            lsTempKeyword = ValDates(i)

            ValFout = 0
            ' ErrHandler sets ValFout to 1 and resumes at the next line, so a DateValue failure
            ' shows up in ValFout instead of as an exception. On Error GoTo 0 limits this to the
            ' one call.
            On Error GoTo ErrHandler
            lsTempDate = DateValue(Trim(lsTempKeyword))
            On Error GoTo 0
            If ValFout = 0 Then
                lsDatumOK = True
                ' Storing the Date in a String array keeps it as local short-date text, which the
                ' later Year, Month and Day calls convert back.
                ValDates(i) = DateValue(Trim(lsTempKeyword))
            Else
                lsDatumOK = False
            End If

            ' The fallback handles text of exactly three space-separated words: day, month name
            ' and year. Any other shape ends the loop with lsDatumOK False, so VALDATE reports
            ' failure.
            If lsDatumOK = False Then
                lsCommables = Trim(lsTempKeyword)
                liComma = InStr(1, lsCommables, " ")

                If liComma > 0 Then
                    lsTempDay = Left(lsCommables, liComma - 1)
                    lsCommables = Trim(Mid(lsCommables, liComma))
                    liComma = InStr(1, lsCommables, " ")

                    If liComma > 0 Then
                        lsTempMonth = Left(lsCommables, liComma - 1)
                        lsTempYear = Trim(Mid(lsCommables, liComma))

                        If InStr(1, lsTempYear, " ") < 1 Then
                            ' Dutch and English month names, in any letter case, become two-digit
                            ' numbers; an unrecognised word is passed through for DateValue to
                            ' judge.
                            lsTempMonth = UCase(lsTempMonth)
                            If lsTempMonth = "JANUARI" Then
                                lsTEMPUIT = "01"
                            ElseIf lsTempMonth = "FEBRUARI" Then
                                lsTEMPUIT = "02"
                            ElseIf lsTempMonth = "MAART" Then
                                lsTEMPUIT = "03"
                            ElseIf lsTempMonth = "APRIL" Then
                                lsTEMPUIT = "04"
                            ElseIf lsTempMonth = "MEI" Then
                                lsTEMPUIT = "05"
                            ElseIf lsTempMonth = "JUNI" Then
                                lsTEMPUIT = "06"
                            ElseIf lsTempMonth = "JULI" Then
                                lsTEMPUIT = "07"
                            ElseIf lsTempMonth = "AUGUSTUS" Then
                                lsTEMPUIT = "08"
                            ElseIf lsTempMonth = "SEPTEMBER" Then
                                lsTEMPUIT = "09"
                            ElseIf lsTempMonth = "OKTOBER" Then
                                lsTEMPUIT = "10"
                            ElseIf lsTempMonth = "NOVEMBER" Then
                                lsTEMPUIT = "11"
                            ElseIf lsTempMonth = "DECEMBER" Then
                                lsTEMPUIT = "12"
                            ElseIf lsTempMonth = "JANUARY" Then
                                lsTEMPUIT = "01"
                            ElseIf lsTempMonth = "FEBRUARY" Then
                                lsTEMPUIT = "02"
                            ElseIf lsTempMonth = "MARCH" Then
                                lsTEMPUIT = "03"
                            ElseIf lsTempMonth = "APRIL" Then
                                lsTEMPUIT = "04"
                            ElseIf lsTempMonth = "MAY" Then
                                lsTEMPUIT = "05"
                            ElseIf lsTempMonth = "JUNE" Then
                                lsTEMPUIT = "06"
                            ElseIf lsTempMonth = "JULY" Then
                                lsTEMPUIT = "07"
                            ElseIf lsTempMonth = "AUGUST" Then
                                lsTEMPUIT = "08"
                            ElseIf lsTempMonth = "SEPTEMBER" Then
                                lsTEMPUIT = "09"
                            ElseIf lsTempMonth = "OCTOBER" Then
                                lsTEMPUIT = "10"
                            ElseIf lsTempMonth = "NOVEMBER" Then
                                lsTEMPUIT = "11"
                            ElseIf lsTempMonth = "DECEMBER" Then
                                lsTEMPUIT = "12"
                            Else
                                lsTEMPUIT = lsTempMonth
                            End If

                            ' The words are rejoined as day, month and year with the probed
                            ' separator and parsed once more; a failure here also stops the loop.
                            lsCommables = lsTempDay & lsSeperator & lsTEMPUIT & lsSeperator & lsTempYear
                            ValFout = 0
                            On Error GoTo ErrHandler
                            lsTempDate = DateValue(Trim(lsCommables))
                            On Error GoTo 0
                            If ValFout = 0 Then
                                lsDatumOK = True
                                ValDates(i) = DateValue(Trim(lsCommables))
                            Else
                                lsDatumOK = False
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
            End If
        Next

        ' lsDatumOK holds only the last result, but the loop stops at the first failure, so it is
        ' True only if all pieces parsed.
        VALDATE = lsDatumOK
        If VALDATE = False Then
            lsResult = STRIN
        Else

            'nu nog een sort-procedure om die datums keurig op oplopende volgorde te krijgen....

            ReDim SortList(0)

            ' SortList and SortlistID are shared at module level and reset here before use; slot 0
            ' is left unused.
            SortlistID = 0

            For i = 1 To ListIndex
                ' The key is yyyyMMdd, so plain string order equals date order. A year below 1950
                ' has its first two digits replaced by "20": 12 March 1945 gives 19450312, which
                ' becomes 20450312.
                lsTemp = Year(ValDates(i)) & Format(Month(ValDates(i)), "00") & Format(Microsoft.VisualBasic.DateAndTime.Day(ValDates(i)), "00")
                lsYearPart = Left(lsTemp, 4)
                If Val(lsYearPart) < 1950 Then
                    lsTemp = "20" & Mid(lsTemp, 3)
                End If
                ' Duplicate keys are dropped by a linear search of the keys kept so far, so a
                ' repeated date appears once in the output.
                If i > 1 Then
                    X = False
                    For lsZoek = 1 To SortlistID
                        If lsTemp = SortList(lsZoek) Then
                            X = True
                            Exit For
                        End If
                    Next
                    If X = False Then
                        SortlistID = SortlistID + 1
                        ReDim Preserve SortList(SortlistID)
                        SortList(SortlistID) = lsTemp
                    End If
                Else
                    SortlistID = SortlistID + 1
                    ReDim Preserve SortList(SortlistID)
                    SortList(SortlistID) = lsTemp
                End If
            Next

            ' Any sort error is ignored. Slot 0 takes part in the sort, so reading keys from index
            ' 1 onward assumes that empty slot stays first.
            On Error Resume Next
            Array.Sort(SortList)
            On Error GoTo 0

            ' From here ListIndex counts distinct dates, which can be fewer than the pieces read.
            ListIndex = SortlistID

            For i = 1 To ListIndex
                lsTempDatum = SortList(i)
                ' The key holds the year at characters 1 to 4, the month at 5 to 6 and the day at
                ' 7 to 8. WijsTempToe then puts each part into the slot the probe found for it.
                lsDag = Mid(lsTempDatum, 7, 2)
                lsMaand = Mid(lsTempDatum, 5, 2)
                lsJaar = Mid(lsTempDatum, 1, 4)

                WijsTempToe(llNeed, lsDag, lsTempToe1, lsTempToe2, lsTempToe3)
                WijsTempToe([lib], lsMaand, lsTempToe1, lsTempToe2, lsTempToe3)
                WijsTempToe(llJaarPos, lsJaar, lsTempToe1, lsTempToe2, lsTempToe3)

                lsKeyword = lsTempToe1 & lsSeperator & lsTempToe2 & lsSeperator & lsTempToe3

                ' ValFout is not reset in this loop, so one failed rebuild keeps VALDATE False for
                ' all later dates. The failed slot keeps its earlier text.
                On Error GoTo ErrHandler
                ValDates(i) = DateValue(lsKeyword)
                On Error GoTo 0
                If ValFout = 1 Then VALDATE = False
            Next

            For i = 1 To ListIndex
                ' Each date gets a ", " prefix; Mid from 2 drops the leading comma and Trim drops
                ' its space, e.g. ", A, B" becomes "A, B".
                lsResult = lsResult & ", " & ValDates(i)
            Next i
            lsResult = Trim(Mid(lsResult, 2))
        End If

        STROUT = lsResult
        For i2 = 1 To lastcomma
            ValDates(i2) = ""
        Next

        ' Exit Sub keeps normal flow from running into ErrHandler, whose Resume Next returns to
        ' the line after the failing DateValue.
        Exit Sub
ErrHandler:
        ValFout = 1
        Resume Next

    End Sub

    ''' <summary>
    ''' Puts into lsDatum, as the text of a Boolean, whether ValDatum has a separator after its
    ''' first character and a second one at least two characters further on. Example: "12-3-99" with
    ''' "-" gives T1 = 3, T2 = 5 and True. T2 is left unchanged when T1 is 0 or 1.
    ''' </summary>
    Public Sub ValSeperator(ByRef ValDatum As String, ByRef lsDatum As String, ByRef Seperator As String, ByRef T1 As Integer, ByRef T2 As Integer)

        lsDatum = False
        T1 = InStr(ValDatum, Seperator)
        If T1 > 1 Then
            T2 = InStr(T1 + 1, ValDatum, Seperator)
            If T2 > T1 + 1 Then lsDatum = True
        End If
    End Sub

    ''' <summary>
    ''' Rewrites STRINGIN in place from "day monthname year" to day, month number and year joined by
    ''' Seperator; e.g. "5 maart 2001" with "-" becomes "5-3-2001". Input with fewer or more than
    ''' three words is left as it was, and month numbers are not zero-padded here.
    ''' </summary>
    Public Sub VervangDatumTekst(ByRef STRINGIN As String, ByRef Seperator As String)

        Dim liFound As Integer
        Dim lsTempWaarde As String
        Dim lsOld As String
        Dim lsMore As String
        Dim lsMonth As String
        Dim lsvalue As String

        lsMore = Trim(STRINGIN)
        liFound = InStr(1, lsMore, " ")
        If liFound > 0 Then
            lsOld = Mid(lsMore, 1, liFound - 1)
            lsMore = Trim(Mid(lsMore, liFound))

            liFound = InStr(1, lsMore, " ")
            If liFound > 0 Then
                lsMonth = Mid(lsMore, 1, liFound - 1)
                lsvalue = Trim(Mid(lsMore, liFound))

                If InStr(1, lsvalue, " ") < 1 Then

                    lsMonth = UCase(lsMonth)
                    If lsMonth = "JANUARI" Then
                        lsTempWaarde = "1"
                    ElseIf lsMonth = "FEBRUARI" Then
                        lsTempWaarde = "2"
                    ElseIf lsMonth = "MAART" Then
                        lsTempWaarde = "3"
                    ElseIf lsMonth = "APRIL" Then
                        lsTempWaarde = "4"
                    ElseIf lsMonth = "MEI" Then
                        lsTempWaarde = "5"
                    ElseIf lsMonth = "JUNI" Then
                        lsTempWaarde = "6"
                    ElseIf lsMonth = "JULI" Then
                        lsTempWaarde = "7"
                    ElseIf lsMonth = "AUGUSTUS" Then
                        lsTempWaarde = "8"
                    ElseIf lsMonth = "SEPTEMBER" Then
                        lsTempWaarde = "9"
                    ElseIf lsMonth = "OKTOBER" Then
                        lsTempWaarde = "10"
                    ElseIf lsMonth = "NOVEMBER" Then
                        lsTempWaarde = "11"
                    ElseIf lsMonth = "DECEMBER" Then
                        lsTempWaarde = "12"
                    ElseIf lsMonth = "JANUARY" Then
                        lsTempWaarde = "1"
                    ElseIf lsMonth = "FEBRUARY" Then
                        lsTempWaarde = "2"
                    ElseIf lsMonth = "MARCH" Then
                        lsTempWaarde = "3"
                    ElseIf lsMonth = "APRIL" Then
                        lsTempWaarde = "4"
                    ElseIf lsMonth = "MAY" Then
                        lsTempWaarde = "5"
                    ElseIf lsMonth = "JUNE" Then
                        lsTempWaarde = "6"
                    ElseIf lsMonth = "JULY" Then
                        lsTempWaarde = "7"
                    ElseIf lsMonth = "AUGUST" Then
                        lsTempWaarde = "8"
                    ElseIf lsMonth = "SEPTEMBER" Then
                        lsTempWaarde = "9"
                    ElseIf lsMonth = "OCTOBER" Then
                        lsTempWaarde = "10"
                    ElseIf lsMonth = "NOVEMBER" Then
                        lsTempWaarde = "11"
                    ElseIf lsMonth = "DECEMBER" Then
                        lsTempWaarde = "12"
                    Else
                        lsTempWaarde = lsMonth
                    End If
                    lsMore = lsOld & Seperator & lsTempWaarde & Seperator & lsvalue
                    STRINGIN = Trim(lsMore)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only trims; the text is otherwise returned unchanged.
    ''' </summary>
    Public Function VerwijderCodesUitvoerWord(ByVal lsTemp As String) As String

        VerwijderCodesUitvoerWord = Trim(lsTemp)

    End Function

    ''' <summary>
    ''' Sets lsPos to the rank, 1 to 3, of TWaarde among the three positions. If TWaarde equals
    ''' either other value, for example when two parts were not found and are both 0, no branch
    ''' matches and lsPos keeps its previous value.
    ''' </summary>
    Public Sub WijsPosDag(ByRef lsPos As Integer, ByRef TWaarde As Integer, ByRef TVerg1 As Integer, ByRef TVerg2 As Integer)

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
    ''' Copies lsItem into the slot named by Pos. Any Pos other than 1, 2 or 3 changes nothing, so
    ''' that slot keeps its value from an earlier call.
    ''' </summary>
    Public Sub WijsTempToe(ByRef Pos As Integer, ByRef lsItem As String, ByRef lsTempPos1 As String, ByRef lsTempPos2 As String, ByRef lsTempPos3 As String)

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
    ''' Changes lsWerk in place and returns it trimmed. A leading CHIDigit gets a "0" in front, and
    ''' only the first WrongDigit, if any, becomes CHIDigit. Both characters are defined at module
    ''' level, and empty input returns empty.
    ''' </summary>
    Public Function CorrigeerDecimaal(ByRef lsWerk As String) As String

        Dim liPos As Short

        If lsWerk <> "" Then
            If Mid(lsWerk, 1, 1) = CHIDigit Then lsWerk = "0" & lsWerk
            liPos = InStr(lsWerk, CStr(WrongDigit))
            If liPos > 0 Then lsWerk = Left(lsWerk, liPos - 1) + CHIDigit + Mid(lsWerk, liPos + 1)
        End If
        CorrigeerDecimaal = Trim(lsWerk)

    End Function

End Module
