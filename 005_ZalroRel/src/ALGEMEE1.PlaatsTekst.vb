' Turns inspection data from shared module state into report text and writes it out through OUTSTR
' or OUTSTRS. PlaatsDatumUitvoering collects dates into comma-separated lists without repeats. The
' sources are the general inspection date, the per-room and per-object date arrays, or the
' gs5Records rows. It then picks one list by a selector code and may reshape it before writing.
' PLAATSTEKSTALGEMEEN writes a trimmed text, or a fallback text, followed by a paragraph separator
' chosen by the output format in TEXTVERW. Both routines read the counts, arrays, gbComplex and
' TEXTVERW without changing them.
Partial Module ALGEMEE1
	
    ''' <summary>
    ''' lsRubriek2 decides how a comma list is reshaped, lsRubriek3 picks which date list is used,
    ''' and lsRubriek4 decides whether the result is trimmed.
    ''' </summary>
    Public Sub PlaatsDatumUitvoering(ByRef lsRubriek2 As String, ByRef lsRubriek3 As String, ByRef lsRubriek4 As String)
        Dim lsData1, lsDatumInspectie, lsTekst, lsResultaat As String
        Dim lsRuimteData, lsObjectData As String
        Dim lbAlleenKommaSplits As Boolean
        Dim liPosRuimte, liobject, liNRObject, i, m As Integer
        Dim lbRuimteOK As Boolean
        Dim lsUniekeData As String

        ' Any value other than 0, 1 or 2 becomes 2, and because the parameter is ByRef the caller
        ' sees the change.
        If lsRubriek2 <> "0" And lsRubriek2 <> "1" And lsRubriek2 <> "2" Then
            'Default
            lsRubriek2 = "2"
        End If

        lsData1 = ""
        lsTekst = gsDatumInspectie
        lsDatumInspectie = lsTekst
        lsTekst = ""
        'RUIMTEDATUM
        For i = 1 To giNrRecord1
            'RUIMTEDATUM
            lbRuimteOK = True
            ' A room date is skipped when it already occurs anywhere in the text, so a value
            ' contained inside an earlier one is dropped too. InStr finds an empty string at
            ' position 1, so blank entries are skipped once the text is non-empty.
            If lsTekst <> "" Then
                liPosRuimte = InStr(lsTekst, gsRuimteDatumInspectie(i))
                If liPosRuimte > 0 Then lbRuimteOK = False
            End If
            If lbRuimteOK = True Then
                If lsTekst <> "" Then
                    lsTekst = lsTekst + ", "
                End If
                lsTekst = lsTekst + gsRuimteDatumInspectie(i)
            End If

        Next
        lsRuimteData = lsTekst

        'objectdatum
        lsUniekeData = "|"

        ' In the complex case, object dates come from the datum field of each gs5Records row
        ' instead of the object array.
        If gbComplex = True And giNr5Records > 0 Then
            lsTekst = ""
            For m = 1 To giNr5Records
                Dim lsDatumVanSchouwen As String = General.GetField(gs5Records(m), FieldName._5_datum)
                If lsDatumVanSchouwen <> "" Then
                    ' lsUniekeData holds upper-cased dates between pipes, for example
                    ' "|1-2-2020|". The match here is exact and case-insensitive, unlike the
                    ' substring test used for the arrays.
                    If lsUniekeData.IndexOf("|" + lsDatumVanSchouwen.ToUpper + "|") < 0 Then
                        If lsTekst <> "" Then
                            lsTekst = lsTekst + ", "
                        End If
                        lsTekst = lsTekst + lsDatumVanSchouwen
                        lsUniekeData = lsUniekeData + lsDatumVanSchouwen.ToUpper + "|"
                    End If
                End If
            Next
        Else
            lsTekst = ""
            ' This uses the same substring rule as the room list, walking every object of every
            ' room in record order.
            For i = 1 To giNrRecord1
                liNRObject = giNrRecord2(i)
                For liobject = 1 To liNRObject
                    lbRuimteOK = True
                    If lsTekst <> "" Then
                        liPosRuimte = InStr(lsTekst, gsObjectDatumInspectie(i, liobject))
                        If liPosRuimte > 0 Then lbRuimteOK = False
                    End If
                    If lbRuimteOK = True Then
                        If lsTekst <> "" Then
                            lsTekst = lsTekst + ", "
                        End If
                        lsTekst = lsTekst + gsObjectDatumInspectie(i, liobject)
                    End If

                Next liobject
            Next
        End If

        lsObjectData = lsTekst
        lsTekst = ""

        'ruimte en objectdatum
        lsUniekeData = "|"

        ' For the combined list, the complex case reuses the object list. Otherwise each room date
        ' is followed by its objects' dates, with one substring check across the whole list.
        If gbComplex = True And giNr5Records > 0 Then
            lsTekst = lsObjectData
        Else
            For i = 1 To giNrRecord1
                'RUIMTEDATUM

                lbRuimteOK = True
                If lsTekst <> "" Then
                    liPosRuimte = InStr(lsTekst, gsRuimteDatumInspectie(i))
                    If liPosRuimte > 0 Then lbRuimteOK = False
                End If
                If lbRuimteOK = True Then
                    If lsTekst <> "" Then
                        lsTekst = lsTekst + ", "
                    End If
                    lsTekst = lsTekst + gsRuimteDatumInspectie(i)
                End If

                liNRObject = giNrRecord2(i)
                For liobject = 1 To liNRObject
                    lbRuimteOK = True
                    If lsTekst <> "" Then
                        liPosRuimte = InStr(lsTekst, gsObjectDatumInspectie(i, liobject))
                        If liPosRuimte > 0 Then lbRuimteOK = False
                    End If
                    If lbRuimteOK = True Then
                        If lsTekst <> "" Then
                            lsTekst = lsTekst + ", "
                        End If
                        lsTekst = lsTekst + gsObjectDatumInspectie(i, liobject)
                    End If

                Next liobject
            Next
        End If

        ' The selectors are 0 for the inspection date with " en " turned into commas, 2 for rooms,
        ' 3 for objects, and anything else for the combined list. Empty lists fall back from
        ' objects to rooms to the inspection date.
        If lsRubriek3 = "0" Then
            lsResultaat = lsDatumInspectie
            ' vervang " en " door ","
            lsResultaat = lsResultaat.Replace(" en ", ",")
        ElseIf lsRubriek3 = "2" Then
            lsResultaat = lsRuimteData
            If lsResultaat = "" Then
                lsResultaat = lsDatumInspectie
            End If
        ElseIf lsRubriek3 = "3" Then
            lsResultaat = lsObjectData
            If lsResultaat = "" Then
                lsResultaat = lsRuimteData
            End If
            If lsResultaat = "" Then
                lsResultaat = lsDatumInspectie
            End If
        Else
            lsResultaat = lsTekst
            If lsResultaat = "" Then
                lsResultaat = lsDatumInspectie
            End If
        End If

        lsTekst = ""
        ' The reshaping branches below run only when VALDATESMETCOMMA sets the flag. They work on
        ' the lsTekst it fills rather than on lsResultaat.
        VALDATESMETCOMMA(lsResultaat, lsTekst, lbAlleenKommaSplits)
        If lbAlleenKommaSplits = True And lsRubriek2 = "1" Then
            Call DATACOMMASPLITS(lsTekst, lsData1, "1")
            ' With TEXTVERW 3 nothing is written here. With lsRubriek4 set to anything other than
            ' empty or 0, leading and trailing spaces are trimmed.
            If TEXTVERW = "3" Then
            ElseIf lsRubriek4 <> "0" And lsRubriek4 <> "" Then
                Call OUTSTR(Trim(lsData1), WAIT)
            Else
                Call OUTSTR(lsData1, WAIT)
            End If

        ElseIf lbAlleenKommaSplits = True And lsRubriek2 = "2" Then
            lsResultaat = lsTekst
            ' The last comma becomes " en ", and Mid(i + 2) also drops the space after it. For
            ' example, "1-2, 3-2, 5-2" becomes "1-2, 3-2 en 5-2".
            If InStr(lsResultaat, " en ") = 0 And InStr(lsResultaat, ", ") > 0 Then
                For i = Len(lsResultaat) To 1 Step -1
                    If Mid(lsResultaat, i, 1) = "," Then
                        'vervang komma door " en "
                        lsResultaat = Left(lsResultaat, i - 1) & " en " & Mid(lsResultaat, i + 2)
                        Exit For
                    End If
                Next i

            End If
            lsTekst = lsResultaat
            If TEXTVERW = "3" Then
            ElseIf lsRubriek4 <> "0" And lsRubriek4 <> "" Then
                Call OUTSTR(Trim(lsTekst), WAIT)
            Else
                Call OUTSTR(lsTekst, WAIT)
            End If
        Else
            ' This is reached when the flag is False or lsRubriek2 is 0, and it writes the
            ' selected list as it stands.
            If TEXTVERW = "3" Then
            ElseIf lsRubriek4 <> "0" And lsRubriek4 <> "" Then
                Call OUTSTR(Trim(lsResultaat), WAIT)
            Else
                Call OUTSTR(lsResultaat, WAIT)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Writes PLAATSTEKST, or RUB2 when PLAATSTEKST is blank. The separator is "~" for TEXTVERW 1
    ''' or 4, "~~" for TEXTVERW 2, and a double line break otherwise, which includes TEXTVERW 3.
    ''' </summary>
    Public Sub PLAATSTEKSTALGEMEEN(ByRef PLAATSTEKST As String, ByRef RUB2 As String, ByRef REGELSCH As String, ByRef WAIT As Boolean)
        Dim CHR11 As String
        Dim CHR12 As String


        'gebruik ^~ in plaats van && voor nieuwe pagina. Eerste teken is opmaak teken; ~. Tweede teken het echte teken voor webadvisor: &&.

        If TEXTVERW = "1" Or TEXTVERW = "4" Then
            'absprung rtf
            CHR11 = "~"
            CHR12 = "^~"
        ElseIf TEXTVERW = "2" Then
            'html
            CHR11 = "~~"
        Else
            'alleen tekst
            CHR11 = vbCrLf & vbCrLf
            'formfeed
            CHR12 = Chr(12)
        End If

        ' Only REGELSCH 1 keeps the separator. For example, TEXTVERW 2 with REGELSCH 1 and " abc "
        ' writes "abc~~".
        If REGELSCH <> "1" Then
            CHR11 = ""
        End If

        ' When both texts are blank nothing is written. TEXTVERW 3 goes through OUTSTRS, which
        ' takes no WAIT argument.
        If Trim(PLAATSTEKST) <> "" Then
            If TEXTVERW = "3" Then
                Call OUTSTRS(Trim(PLAATSTEKST) & CHR11)
            Else
                Call OUTSTR((Trim(PLAATSTEKST) & CHR11), WAIT)
            End If
        Else
            If Trim(RUB2) <> "" Then
                If TEXTVERW = "3" Then
                    Call OUTSTRS(Trim(RUB2) & CHR11)
                Else
                    Call OUTSTR((Trim(RUB2) & CHR11), WAIT)
                End If
            End If
        End If

    End Sub

End Module
