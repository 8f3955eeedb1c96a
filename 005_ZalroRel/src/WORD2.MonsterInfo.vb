' Reads sample records out of the global array gs14Records, scanning its giNr14Records entries
' from index 1, and turns them into display strings. GetMonsterNamen14Record collects the names
' and type codes that belong to one gsObjectIndex cell. GetMonsterTypen14Record goes the other
' way: it maps a semicolon list of names back to type codes and to annotated names.
' GetMonsterInfo14Record gathers one chosen attribute for a semicolon list of names and returns it
' as a readable sentence. Each function builds a pipe-delimited accumulator that starts with "|",
' so a value can be tested for duplicates as "|value|", and strips the outer pipes at the end;
' GetMonsterInfo14RecordSub is the shared append-if-new step for that accumulator.
Partial Module WORD2

    ''' <summary>
    ''' Returns the distinct display values of every 14 record whose field 2 equals the trimmed
    ''' object index at (liLooper, liLooper2), and passes their field 3 type codes back through
    ''' lsMonstertypen in the same order. The display value is field 4, or field 10 for type "5"
    ''' records when lsModusWatRetour is "1". Only the display value is deduplicated, so one type
    ''' code is kept per display value. Example: matching records with fields 3/4 of 1/A, 5/B and
    ''' 1/A give "A;B" and lsMonstertypen "1|5"; the type list keeps "|" as its separator while the
    ''' names switch to ";".
    ''' </summary>
    Function GetMonsterNamen14Record(ByRef liLooper As Short, ByRef liLooper2 As Short, ByRef lsMonstertypen As String, Optional ByRef lbOpmaken As Boolean = True, Optional ByRef lsModusWatRetour As String = "") As String
        ' Monsternamen ophalen uit 14|record
        Dim lsObjectIndex As String
        Dim lsMonsters As String
        Dim liNr As Short
        Dim lsType As String
        Dim lsTypen As String

        ' Both lists start with a bare pipe so that each later entry is preceded and followed by
        ' one, which the InStr test on "|value|" relies on.
        lsTypen = "|"
        lsMonsters = "|"
        lsObjectIndex = Trim(gsObjectIndex(liLooper, liLooper2))
        If giNr14Records > 0 Then
            For liNr = 1 To giNr14Records
                lsType = gs14Records(liNr)
                If GetField(lsType, 2) = lsObjectIndex Then
                    Dim liDisplayfield As Short = 4
                    ' The alternative display field applies only to type "5" records; all other
                    ' types keep field 4 even in mode "1".
                    If lsModusWatRetour = "1" Then
                        If GetField(lsType, 3) = "5" Then
                            liDisplayfield = 10
                        End If
                    End If
                    If InStr(lsTypen, "|" & GetField(lsType, liDisplayfield) & "|") = 0 Then
                        lsTypen = lsTypen & GetField(lsType, liDisplayfield) & "|"
                        lsMonsters = lsMonsters & GetField(lsType, 3) & "|"
                    End If
                End If
            Next liNr
        End If
        ' With no match, the lone starting pipe is turned into an empty string, so callers get ""
        ' in both outputs.
        If lsTypen = "|" Then
            lsTypen = ""
        End If
        If lsMonsters = "|" Then
            lsMonsters = ""
        End If
        ' De typen opmaken?
        If lsTypen <> "" And lbOpmaken Then
            ' When lbOpmaken is False the strings come back raw with their leading and trailing
            ' pipes, for example "|A|B|" and "|1|5|".
            If Left(lsTypen, 1) = "|" Then lsTypen = Mid(lsTypen, 2)
            If Right(lsTypen, 1) = "|" Then lsTypen = Left(lsTypen, Len(lsTypen) - 1)
            lsTypen = Replace(lsTypen, "|", ";")
            If Left(lsMonsters, 1) = "|" Then lsMonsters = Mid(lsMonsters, 2)
            If Right(lsMonsters, 1) = "|" Then lsMonsters = Left(lsMonsters, Len(lsMonsters) - 1)
        End If
        lsMonstertypen = lsMonsters
        GetMonsterNamen14Record = lsTypen
    End Function

    ''' <summary>
    ''' For each name in the semicolon list lsMonsters, finds the first 14 record whose field 4
    ''' equals it ignoring case. It returns the type codes as a pipe list and rewrites lsMonsters in
    ''' place as the names with a type suffix. Type "5" codes carry field 10 after a "#", and names
    ''' with no matching record default to type "1" and suffix " (m)". Example: "A;B", with A of
    ''' type 3 and B of type 5 with field 10 "X", returns "3|5#X|" and sets lsMonsters to "A (k);B
    ''' (vm, X)". The returned type list keeps its trailing pipe.
    ''' </summary>
    Function GetMonsterTypen14Record(ByRef lsMonsters As String) As String
        ' Monsternamen bevestigen aan de hand van de aangevinkte typen
        Dim lsObjectIndex As String
        Dim lsTypen As String
        Dim liNr As Short
        Dim lsType As String
        Dim lsMonsterType As String
        Dim lsMonsterTypen As String

        lsTypen = ""
        ' Semicolons become pipes so GetField can walk the names by position.
        lsMonsterTypen = Replace(lsMonsters, ";", "|")
        Dim lsTempMon As String
        Dim liTeller As Short = 0
        lsObjectIndex = "|"

        ' The loop stops at the first empty field, so names after an empty entry, such as the gap
        ' in "A;;B", are never processed.
        Do
            liTeller = liTeller + 1
            lsTempMon = GetField(lsMonsterTypen, liTeller)
            If lsTempMon = "" Then Exit Do
            Dim liFound As Boolean = False
            If giNr14Records > 0 Then
                For liNr = 1 To giNr14Records
                    lsType = gs14Records(liNr)
                    If LCase(GetField(lsType, 4)) = LCase(lsTempMon) Then
                        lsMonsterType = GetField(lsType, 3)
                        If lsMonsterType = "5" Then
                            lsTypen = lsTypen & lsMonsterType & "#" & GetField(lsType, 10) & "|"
                        Else
                            lsTypen = lsTypen & lsMonsterType & "|"
                        End If

                        lsObjectIndex = lsObjectIndex & lsTempMon
                        If lsMonsterType = "1" Then
                            lsObjectIndex = lsObjectIndex & " (m)"
                        ElseIf lsMonsterType = "2" Then
                            lsObjectIndex = lsObjectIndex & " (l)"
                        ElseIf lsMonsterType = "3" Then
                            lsObjectIndex = lsObjectIndex & " (k)"
                        ElseIf lsMonsterType = "4" Then
                            lsObjectIndex = lsObjectIndex & " (v)"
                        ElseIf lsMonsterType = "5" Then
                            ' Field 10 goes inside the parentheses only when it is non-empty,
                            ' giving plain " (vm)" otherwise. Type codes outside 1 to 6 get no
                            ' suffix but are still followed by the separator.
                            lsObjectIndex = lsObjectIndex & " (vm" & If(GetField(lsType, 10) <> "", ", " & GetField(lsType, 10), "") & ")"
                        ElseIf lsMonsterType = "6" Then
                            lsObjectIndex = lsObjectIndex & " (o)"
                        End If
                        lsObjectIndex = lsObjectIndex & "|"
                        liFound = True
                        ' Exit For keeps only the first matching record per name, even when
                        ' several records share the same field 4 value.
                        Exit For
                    End If
                Next liNr
            End If
            If Not liFound Then
                lsTypen = lsTypen & "1|"
                lsObjectIndex = lsObjectIndex & lsTempMon & " (m)|"
            End If
        Loop
        If lsObjectIndex = "|" Then
            lsObjectIndex = ""
        End If
        If lsTypen = "|" Then
            lsTypen = ""
        End If
        ' De typen opmaken?
        If lsObjectIndex <> "" Then
            ' Only the annotated name list is trimmed and converted to semicolons; the type list
            ' is returned as built.
            If Left(lsObjectIndex, 1) = "|" Then lsObjectIndex = Mid(lsObjectIndex, 2)
            If Right(lsObjectIndex, 1) = "|" Then lsObjectIndex = Left(lsObjectIndex, Len(lsObjectIndex) - 1)
            lsObjectIndex = Replace(lsObjectIndex, "|", ";")
        End If
        lsMonsters = lsObjectIndex
        GetMonsterTypen14Record = lsTypen
    End Function

    ''' <summary>
    ''' For each name in the semicolon list lsMonsters, takes the first 14 record whose field 4
    ''' matches ignoring case and adds the attribute selected by lsModus, skipping blanks and
    ''' case-insensitive duplicates. Names without a record add nothing. lsModus is compared
    ''' case-sensitively against upper-case keywords, so lower-case input matches no branch and
    ''' yields "". The collected values are joined with ", " and the last pair with " en ", so
    ''' "a|b|c" becomes "a, b en c", and a single value is returned unchanged.
    ''' </summary>
    Function GetMonsterInfo14Record(ByRef lsMonsters As String, ByRef lsModus As String) As String
        ' Monsterinfo (hechting, datumtijd, barcode, verpakkingsmateriaal, type materiaal) ophalen uit 14|record
        Dim lsInfo As String
        Dim liNr As Short
        Dim lsType As String
        Dim lsMonsterTypen As String
        lsMonsterTypen = Replace(lsMonsters, ";", "|")
        Dim lsTempMon As String
        Dim liTeller As Short = 0
        Dim lsHechting As String
        lsInfo = "|"

        Do
            liTeller = liTeller + 1
            lsTempMon = GetField(lsMonsterTypen, liTeller)
            If lsTempMon = "" Then Exit Do
            Dim liFound As Boolean = False
            If giNr14Records > 0 Then
                For liNr = 1 To giNr14Records
                    lsType = gs14Records(liNr)
                    If LCase(GetField(lsType, 4)) = LCase(lsTempMon) Then
                        ' Field 9 codes "1", "2" and "0" map to translated texts 623, 624 and 625;
                        ' any other code contributes nothing.
                        If lsModus = "HECHTGEBONDEN" Then
                            lsHechting = GetField(lsType, 9)
                            If lsHechting = "1" Then
                                If InStr(LCase(lsInfo), "|" & LCase(VERTAAL.TEKST(623)) & "|") = 0 Then
                                    lsInfo = lsInfo & VERTAAL.TEKST(623) & "|"
                                End If
                            ElseIf lsHechting = "2" Then
                                If InStr(LCase(lsInfo), "|" & LCase(VERTAAL.TEKST(624)) & "|") = 0 Then
                                    lsInfo = lsInfo & VERTAAL.TEKST(624) & "|"
                                End If
                            ElseIf lsHechting = "0" Then
                                If InStr(LCase(lsInfo), "|" & LCase(VERTAAL.TEKST(625)) & "|") = 0 Then
                                    lsInfo = lsInfo & VERTAAL.TEKST(625) & "|"
                                End If
                            End If
                        ElseIf lsModus = "DATUMTIJD" OrElse lsModus = "DATUMTIJDDATUM" OrElse lsModus = "DATUMTIJDTIJD" Then
                            ' Plain DATUMTIJD joins field 13 and field 14 with a space and trims
                            ' the result, so if only one of them is filled, that one is used
                            ' alone.
                            If lsModus = "DATUMTIJDDATUM" Then
                                lsHechting = GetField(lsType, 13)
                            ElseIf lsModus = "DATUMTIJDTIJD" Then
                                lsHechting = GetField(lsType, 14)
                            Else
                                lsHechting = Trim(GetField(lsType, 13) & " " & GetField(lsType, 14))
                            End If
                            If lsHechting <> "" Then
                                If InStr(LCase(lsInfo), "|" & LCase(lsHechting) & "|") = 0 Then
                                    lsInfo = lsInfo & lsHechting & "|"
                                End If
                            End If
                        ElseIf lsModus = "DATUMTIJDEIND" OrElse lsModus = "DATUMTIJDEINDDATUM" OrElse lsModus = "DATUMTIJDEINDTIJD" Then
                            ' Field 23 holds date and time in one value. The date variant keeps
                            ' the text before the last space and the time variant keeps the text
                            ' after it; without a space, both variants return the whole trimmed
                            ' field.
                            If lsModus = "DATUMTIJDEINDDATUM" Then
                                lsHechting = Trim(GetField(lsType, 23))
                                If lsHechting.LastIndexOf(" ") > -1 Then
                                    lsHechting = lsHechting.Substring(0, lsHechting.LastIndexOf(" "))
                                End If
                            ElseIf lsModus = "DATUMTIJDEINDTIJD" Then
                                lsHechting = Trim(GetField(lsType, 23))
                                If lsHechting.LastIndexOf(" ") > -1 Then
                                    lsHechting = lsHechting.Substring(lsHechting.LastIndexOf(" ") + 1)
                                End If
                            Else
                                lsHechting = Trim(GetField(lsType, 23))
                            End If
                            If lsHechting <> "" Then
                                If InStr(LCase(lsInfo), "|" & LCase(lsHechting) & "|") = 0 Then
                                    lsInfo = lsInfo & lsHechting & "|"
                                End If
                            End If
                        ElseIf lsModus = "BEMONSTERINGSDUUR" Then
                            ' The duration needs start date (field 13), start time (field 14) and
                            ' end (field 23). If any is empty, or the implicit String-to-Date
                            ' conversions throw, the record is silently skipped.
                            If GetField(lsType, 13) <> "" AndAlso GetField(lsType, 14) <> "" AndAlso GetField(lsType, 23) <> "" Then
                                Dim lsWat As String = Trim(GetField(lsType, 13) & " " & GetField(lsType, 14))
                                Dim lsWaar As String = GetField(lsType, 23)
                                Try
                                    Dim ldWat As Date = lsWat
                                    Dim ldWaar As Date = lsWaar
                                    'Bereken nu het verschil
                                    Dim diff As TimeSpan = ldWaar.Subtract(ldWat)
                                    ' From 60 minutes up, the text is the DateDiff hour count plus
                                    ' text 1314, followed by text 1315, the TimeSpan's Minutes
                                    ' part and text 1316 when that part is above zero. Example:
                                    ' 09:00 to 10:30 is 90 minutes and gives 1 hour and 30
                                    ' minutes, while 09:00 to 11:00 has no minutes part. Below 60
                                    ' minutes, including an end before the start, only
                                    ' diff.Minutes and text 1317 are used, so a negative
                                    ' difference yields a negative number.
                                    Dim liDiff As Long = DateDiff(DateInterval.Minute, ldWat, ldWaar)
                                    If liDiff >= 60 Then
                                        'Bereken dit verschil in uren en minuten
                                        lsHechting = DateDiff(DateInterval.Hour, ldWat, ldWaar) & " " & VERTAAL.TEKST(1314)
                                        If diff.Minutes > 0 Then
                                            Dim lsMinuten As String = diff.Minutes.ToString
                                            lsHechting = lsHechting & " " & VERTAAL.TEKST(1315) & " " & lsMinuten & " " & VERTAAL.TEKST(1316)
                                        End If
                                    Else
                                        Dim lsMinuten As String = diff.Minutes.ToString
                                        lsHechting = lsMinuten & " " & VERTAAL.TEKST(1317)
                                    End If
                                    If lsHechting <> "" Then
                                        If InStr(LCase(lsInfo), "|" & LCase(lsHechting) & "|") = 0 Then
                                            lsInfo = lsInfo & lsHechting & "|"
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        ElseIf lsModus = "BARCODE" Then
                            lsHechting = Trim(GetField(lsType, 15))
                            If lsHechting <> "" Then
                                If InStr(LCase(lsInfo), "|" & LCase(lsHechting) & "|") = 0 Then
                                    lsInfo = lsInfo & lsHechting & "|"
                                End If
                            End If
                        ElseIf lsModus = "VERPAKKINGSMATERIAAL" Then
                            lsHechting = Trim(GetField(lsType, 16))
                            If lsHechting <> "" Then
                                If InStr(LCase(lsInfo), "|" & LCase(lsHechting) & "|") = 0 Then
                                    lsInfo = lsInfo & lsHechting & "|"
                                End If
                            End If
                        ElseIf lsModus = "PLAATS" Then
                            ' The simple modes each read one field through
                            ' GetMonsterInfo14RecordSub: PLAATS 24, OPMERKING 8, POMPNUMMER 26,
                            ' INSTRUMENT 27, FILTERTYPE 28, DEBIETBEGIN 29 and DEBIETEINDE 30. The
                            ' ToUpper calls below evaluate to those upper-case keywords, so
                            ' callers must pass the upper-case form.
                            GetMonsterInfo14RecordSub(lsInfo, lsType, 24)
                        ElseIf lsModus = "OPMERKING" Then
                            GetMonsterInfo14RecordSub(lsInfo, lsType, 8)
                        ElseIf lsModus = "Pompnummer".ToUpper Then
                            GetMonsterInfo14RecordSub(lsInfo, lsType, 26)
                        ElseIf lsModus = "Instrument".ToUpper Then
                            GetMonsterInfo14RecordSub(lsInfo, lsType, 27)
                        ElseIf lsModus = "Filtertype".ToUpper Then
                            GetMonsterInfo14RecordSub(lsInfo, lsType, 28)
                        ElseIf lsModus = "DebietBegin".ToUpper Then
                            GetMonsterInfo14RecordSub(lsInfo, lsType, 29)
                        ElseIf lsModus = "DebietEinde".ToUpper Then
                            GetMonsterInfo14RecordSub(lsInfo, lsType, 30)
                        ElseIf lsModus = "BEMONSTERDVOLUME" Then
                            ' The Label only carries the text that
                            ' SetBemonsterdVolumeLuchtmonsters writes into it; it is not displayed
                            ' here.
                            Dim llabel As New Label
                            Dim lsVan As String = GetField(lsType, 29)
                            ' -1 marks "not parsed". A failed CDec keeps that value, and the
                            ' computation below runs only when both values exceed -1.
                            Dim ldblVan As Decimal = -1
                            Dim lsTot As String = GetField(lsType, 30)
                            Dim ldblTot As Decimal = -1
                            Dim lsWat As String = Trim(GetField(lsType, 13) & " " & GetField(lsType, 14))
                            Dim lsWaar As String = GetField(lsType, 23)
                            ' When any input for the computed volume is missing, field 18 is used
                            ' instead.
                            If lsVan = "" Or lsTot = "" Or lsWat = "" Or lsWaar = "" Then
                                GetMonsterInfo14RecordSub(lsInfo, lsType, 18)
                            Else
                                Try
                                    ldblVan = CDec(lsVan)
                                Catch ex As Exception

                                End Try
                                Try
                                    ldblTot = CDec(lsTot)
                                Catch ex As Exception

                                End Try
                                ' A failed date conversion leaves the Date at Nothing, which is
                                ' its minimum value. Because ldWat is assigned first, a failure on
                                ' it also leaves ldWaar unset, and the volume call still runs with
                                ' those values.
                                Dim ldWat As Date = Nothing
                                Dim ldWaar As Date = Nothing
                                Try
                                    ldWat = lsWat
                                    ldWaar = lsWaar
                                Catch ex As Exception

                                End Try
                                lsHechting = ""
                                Try
                                    If ldblTot > -1 And ldblVan > -1 Then
                                        gsRALVORIAGeneral.SetBemonsterdVolumeLuchtmonsters(llabel, ldblVan, ldblTot, ldWat, ldWaar, "n.b.")
                                        lsHechting = llabel.Text
                                    End If
                                Catch ex As Exception

                                End Try
                                ' An empty label text, whether from unparsed flows or an exception
                                ' in the call, also falls back to field 18.
                                If lsHechting = "" Then
                                    GetMonsterInfo14RecordSub(lsInfo, lsType, 18)
                                ElseIf InStr(LCase(lsInfo), "|" & LCase(lsHechting) & "|") = 0 Then
                                    lsInfo = lsInfo & lsHechting & "|"
                                End If
                            End If
                        ElseIf lsModus = "FOTOS" Then
                            ' Field 19 is used as a key into gs18Records: every 18 record whose
                            ' text starts with "18|", the key and "|" adds its field 5. This
                            ' branch does not check for duplicates.
                            lsHechting = Trim(GetField(lsType, 19))
                            If lsHechting <> "" Then
                                'Even gaan zoeken in releases
                                If giNr18Records > 0 Then
                                    For liNr1 As Short = 1 To giNr18Records
                                        If Left(gs18Records(liNr1), Len("18|" & lsHechting & "|")) = "18|" & lsHechting & "|" Then
                                            lsInfo = lsInfo & GetField(gs18Records(liNr1), 5) & "|"
                                        End If
                                    Next liNr1
                                End If
                            End If
                        ElseIf lsModus = "TYPEMATERIAAL" Then
                            ' TYPEMATERIAAL reads field 7 with the same blank and duplicate
                            ' checks.
                            lsHechting = Trim(GetField(lsType, 7))
                            If lsHechting <> "" Then
                                If InStr(LCase(lsInfo), "|" & LCase(lsHechting) & "|") = 0 Then
                                    lsInfo = lsInfo & lsHechting & "|"
                                End If
                            End If
                        End If
                        ' A matching record ends the search for this name even when lsModus
                        ' matched no branch.
                        liFound = True
                        Exit For
                    End If
                Next liNr
            End If
        Loop
        If lsInfo = "|" Then
            lsInfo = ""
        End If
        ' Outer pipes are stripped first; then the last remaining pipe becomes " en " and the
        ' others become ", ".
        If lsInfo <> "" Then
            If Left(lsInfo, 1) = "|" Then lsInfo = Mid(lsInfo, 2)
            If Right(lsInfo, 1) = "|" Then lsInfo = Left(lsInfo, Len(lsInfo) - 1)
            ' en' vervangen
            If InStr(lsInfo, "|") > 0 Then
                lsInfo = Left(lsInfo, InStrRev(lsInfo, "|") - 1) & " en " & Mid(lsInfo, InStrRev(lsInfo, "|") + 1)
            End If
            lsInfo = Replace(lsInfo, "|", ", ")
        End If
        GetMonsterInfo14Record = lsInfo
    End Function

    ''' <summary>
    ''' Appends the trimmed field Field of lsRecord to the accumulator lsUit with a trailing pipe,
    ''' unless it is empty or already present ignoring case. The duplicate test looks for "|value|",
    ''' so it only recognises entries preceded by a pipe, which is why lsInfo in
    ''' GetMonsterInfo14Record starts with one.
    ''' </summary>
    Public Sub GetMonsterInfo14RecordSub(ByRef lsUit As String, lsRecord As String, Field As Integer)
        Dim lsHechting As String
        lsHechting = Trim(GetField(lsRecord, Field))
        If lsHechting <> "" Then
            If InStr(LCase(lsUit), "|" & LCase(lsHechting) & "|") = 0 Then
                lsUit = lsUit & lsHechting & "|"
            End If
        End If
    End Sub

End Module
