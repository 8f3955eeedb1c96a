' Holds module-wide settings and helpers that turn laboratory analysis data and date lists into
' readable report text. BEPAALDATALAB walks the analysis projects in Global5. It can filter them
' by sample-type flags, gathers the distinct values of one kind chosen by MODUS, and joins them
' with commas and a final " en ". DATACOMMASPLITS parses a comma-separated date list into yyyymmdd
' keys and merges them into the shared sorted list Global5.SortList. It then writes those dates
' grouped by year, calling DATATEKST for day-plus-month-name text when OPMAAK is "1". BepaalDigit
' reports the current culture's decimal separator, and none of these procedures read the public
' fields.
Imports RALVORIA.General
Imports RALVORIA.Asbestos

Partial Module ALGEMEE1
    Public gsFlagComplexModule As String = "0"
    Public giInvestigationPlanSelected As Integer = -1
    Public gbComplex As Boolean = False
    Public giAddressInComplexIndex As Integer = 0
    Public giSubcomplexInComplexIndex As Integer = 0
    Public gsProjectNEN2991 As String = "0"
    Public gsExtraVeldenPerAdres As String = ""
    Public gsAanvullendeRubrieken As String

    Public gsProjectFase As String

    Public giNr3Records As Integer
    Public gs3Records() As String
    Public gs4Records As String
    Public giNr5Records As Integer
    Public gs5Records() As String
    Public giNr6Records As Integer
    Public gs6Records() As String

    Public gsLocationNumber As String
    Public gsLocationNumberLetter As String
    Public gsLocationNumberAddition As String


    Public gsRALVORIAGeneral As RALVORIA_General_Functions
    Public gsTechnischVerantwoordelijke As String

    Public gsVooronderzoekVoldoet As String
    Public gsVooronderzoekVoldoetToelichting As String

    Public gsArbeidsmiddelenVoldoet As String
    Public gsArbeidsmiddelenVoldoetToelichting As String

    Public gsConformWerkplan As String
    Public gsConformWerkplanToelichting As String

    Public giNr79Records As Integer
    Public gs79Records() As String

    Public giNrTekeningenProject As Integer
    Public gsTekeningenProject() As String

    Public giNrMileStonesExported As Integer
    Public gsMileStonesExported() As String

    Public giNr45Records As Integer
    Public gs45Records() As String


    ''' <summary>
    ''' Builds TXTUIT from the analysis projects: MODUS picks which field is listed, RUBRIEK(2)
    ''' optionally filters projects by sample type, and RUBRIEK(3) is the fallback text, so RUBRIEK
    ''' needs at least index 3. TXTUIT is cleared first, so an unmatched MODUS with an empty
    ''' RUBRIEK(3) returns an empty string.
    ''' </summary>
    Sub BEPAALDATALAB(ByRef TXTUIT As String,
                      ByRef MODUS As String,
                        ByVal RUBRIEK() As String,
                     ByRef WAIT As Boolean)

        Dim i12 As Integer
        Dim lsDATUMLABONTVANGST As String = ""
        Dim lsDATUMLABCERTIFICAAT As String = ""
        Dim lsDATUMLABMEET As String
        Dim lsCERTIFICAATNUMMER As String = ""

        Dim lstempLABONTVANGST As String
        Dim lstempLABMEET As String
        Dim lstempLABCERTIFICAAT As String
        Dim lstempLABPROJECTNUMMER As String
        Dim lstempLABPROJECTCOORDINATOR As String
        Dim lstempLABPROJECTNAAM As String

        Dim lsPROJECTCODE As String
        Dim lsTEMP As String
        Dim liTEL3 As Short
        Dim lbNEXT As Boolean

        Dim liI As Short

        ' Each collector list starts as "|" and every value is appended followed by "|", so each
        ' stored value sits between pipes. A lower-case search for "|value|" therefore finds exact
        ' duplicates regardless of case, e.g. after "A" and "b" the list is "|A|b|" and a later
        ' "B" is skipped.
        lstempLABONTVANGST = "|"
        lstempLABMEET = "|"
        lsPROJECTCODE = ""
        lstempLABPROJECTNUMMER = "|"
        lstempLABCERTIFICAAT = "|"
        TXTUIT = ""
        lsDATUMLABMEET = ""
        Dim lsLABCoordinator As String = ""
        lstempLABPROJECTCOORDINATOR = "|"
        Dim lsPROJECTNAAM As String = ""
        lstempLABPROJECTNAAM = "|"

        ' With no analysis projects all collecting and formatting is skipped and only the
        ' RUBRIEK(3) fallback at the end can fill TXTUIT.
        If Global5.giNrAnalyseProjecten <> 0 Then
            For i12 = 1 To Global5.giNrAnalyseProjecten
                lbNEXT = True

                ' A RUBRIEK(2) of at least four characters is read as flags: position 1 wants
                ' materiaal, 2 kleef, 3 lucht and 4 veeg samples. A project counts only if some
                ' sample of a flagged type exists, e.g. "0100" needs a Monstersoort of "kleef" or
                ' "kleefmonster". The scan covers every entry of Global5.gsAnalyseMonsters and
                ' does not depend on i12, so it admits every project or none. A shorter or empty
                ' RUBRIEK(2) admits all projects.
                If RUBRIEK(2) <> "" Then
                    If RUBRIEK(2).Length >= 4 Then
                        lsTEMP = RUBRIEK(2)
                        lbNEXT = False
                        If Global5.giNrAnalyseMonsters > 0 Then
                            Dim liEND As Integer = Global5.giNrAnalyseMonsters
                            Dim liString As Integer
                            For liString = 1 To liEND
                                If Mid(lsTEMP, 1, 1) = "1" Then
                                    ' Samples without a Monstersoort are passed over, and the type
                                    ' is lower-cased so capitalisation does not matter.
                                    If Not IsNothing(Global5.gsAnalyseMonsters(liString).Monstersoort) Then
                                        If Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "materiaal" Or Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "materiaalmonster" Then
                                            lbNEXT = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If Mid(lsTEMP, 2, 1) = "1" Then
                                    If Not IsNothing(Global5.gsAnalyseMonsters(liString).Monstersoort) Then
                                        If Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "kleef" Or Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "kleefmonster" Then
                                            lbNEXT = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If Mid(lsTEMP, 3, 1) = "1" Then
                                    If Not IsNothing(Global5.gsAnalyseMonsters(liString).Monstersoort) Then
                                        If Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "lucht" Or Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "luchtmonster" Then
                                            lbNEXT = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If Mid(lsTEMP, 4, 1) = "1" Then
                                    If Not IsNothing(Global5.gsAnalyseMonsters(liString).Monstersoort) Then
                                        If Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "veeg" Or Global5.gsAnalyseMonsters(liString).Monstersoort.ToLower = "veegmonster" Then
                                            lbNEXT = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    End If
                End If
                ' For an admitted project six fields are collected into their own lists, each
                ' ignoring blank values and case-insensitive duplicates.
                If lbNEXT Then
                    lsDATUMLABONTVANGST = Global5.gsAnalyseProjecten(i12).DatumOntvangstLabOpdracht
                    If Trim(lsDATUMLABONTVANGST) <> "" Then
                        If InStr(LCase(lstempLABONTVANGST), "|" & LCase(lsDATUMLABONTVANGST) & "|") = 0 Then
                            lstempLABONTVANGST = lstempLABONTVANGST & lsDATUMLABONTVANGST & "|"
                        End If
                    End If

                    lsCERTIFICAATNUMMER = Global5.gsAnalyseProjecten(i12).Certificaatnummer
                    If Trim(lsCERTIFICAATNUMMER) <> "" Then
                        If InStr(LCase(lstempLABCERTIFICAAT), "|" & LCase(lsCERTIFICAATNUMMER) & "|") = 0 Then
                            lstempLABCERTIFICAAT = lstempLABCERTIFICAAT & lsCERTIFICAATNUMMER & "|"
                        End If
                    End If

                    lsPROJECTCODE = Global5.gsAnalyseProjecten(i12).ProjectCode
                    If Trim(lsPROJECTCODE) <> "" Then
                        If InStr(LCase(lstempLABPROJECTNUMMER), "|" & LCase(lsPROJECTCODE) & "|") = 0 Then
                            lstempLABPROJECTNUMMER = lstempLABPROJECTNUMMER & lsPROJECTCODE & "|"
                        End If
                    End If

                    ' 6 december 2012
                    lsLABCoordinator = Global5.gsAnalyseProjecten(i12).ProjectCoordinatorLab
                    If Trim(lsLABCoordinator) <> "" Then
                        If InStr(LCase(lstempLABPROJECTCOORDINATOR), "|" & LCase(lsLABCoordinator) & "|") = 0 Then
                            lstempLABPROJECTCOORDINATOR = lstempLABPROJECTCOORDINATOR & lsLABCoordinator & "|"
                        End If
                    End If

                    lsPROJECTNAAM = Global5.gsAnalyseProjecten(i12).ProjectNaam
                    If Trim(lsPROJECTNAAM) <> "" Then
                        If InStr(LCase(lstempLABPROJECTNAAM), "|" & LCase(lsPROJECTNAAM) & "|") = 0 Then
                            lstempLABPROJECTNAAM = lstempLABPROJECTNAAM & lsPROJECTNAAM & "|"
                        End If
                    End If

                    ' Certificate dates go into lstempLABMEET, which is the list the UITVOERING
                    ' mode reads.
                    lsDATUMLABCERTIFICAAT = Global5.gsAnalyseProjecten(i12).CertificaatDatum
                    If Trim(lsDATUMLABCERTIFICAAT) <> "" Then
                        If InStr(LCase(lstempLABMEET), "|" & LCase(lsDATUMLABCERTIFICAAT) & "|") = 0 Then
                            lstempLABMEET = lstempLABMEET & lsDATUMLABCERTIFICAAT & "|"
                        End If
                    End If
                End If
            Next


            ' Every mode first strips the leading and trailing pipe and then turns the remaining
            ' pipes into ", ", e.g. "|d1|d2|" becomes "d1, d2". The date modes hand that text to
            ' VALDATESMETCOMMA, and the last-separator step below then reads lsDATUMLABMEET.
            If MODUS = "AANKOMST" Then
                If lstempLABONTVANGST <> "" And lstempLABONTVANGST <> "|" Then
                    lstempLABONTVANGST = Mid(lstempLABONTVANGST, 2)
                    lstempLABONTVANGST = Left(lstempLABONTVANGST, Len(lstempLABONTVANGST) - 1)

                    lstempLABONTVANGST = Replace(lstempLABONTVANGST, "|", ", ", 1, -1, CompareMethod.Binary)
                    VALDATESMETCOMMA(lstempLABONTVANGST, lsDATUMLABMEET, liI)

                End If
            End If

            If MODUS = "UITVOERING" Then
                If lstempLABMEET <> "" And lstempLABMEET <> "|" Then
                    lstempLABMEET = Mid(lstempLABMEET, 2)
                    lstempLABMEET = Left(lstempLABMEET, Len(lstempLABMEET) - 1)
                    lstempLABMEET = Replace(lstempLABMEET, "|", ", ", 1, -1, CompareMethod.Binary)

                    VALDATESMETCOMMA(lstempLABMEET, lsDATUMLABMEET, liI)
                End If

            End If
            ' PROJEKT and CERTIFICAAT copy the joined list straight into lsDATUMLABMEET without
            ' any date handling.
            If MODUS = "PROJEKT" Then
                If lstempLABPROJECTNUMMER <> "" And lstempLABPROJECTNUMMER <> "|" Then
                    lstempLABPROJECTNUMMER = Mid(lstempLABPROJECTNUMMER, 2)
                    lstempLABPROJECTNUMMER = Left(lstempLABPROJECTNUMMER, Len(lstempLABPROJECTNUMMER) - 1)
                    lstempLABPROJECTNUMMER = Replace(lstempLABPROJECTNUMMER, "|", ", ", 1, -1, CompareMethod.Binary)

                    lsDATUMLABMEET = lstempLABPROJECTNUMMER

                End If
            End If
            If MODUS = "CERTIFICAAT" Then
                If lstempLABCERTIFICAAT <> "" And lstempLABCERTIFICAAT <> "|" Then
                    lstempLABCERTIFICAAT = Mid(lstempLABCERTIFICAAT, 2)
                    lstempLABCERTIFICAAT = Left(lstempLABCERTIFICAAT, Len(lstempLABCERTIFICAAT) - 1)
                    lstempLABCERTIFICAAT = Replace(lstempLABCERTIFICAAT, "|", ", ", 1, -1, CompareMethod.Binary)

                    lsDATUMLABMEET = lstempLABCERTIFICAAT

                End If
            End If
            ' The last pipe becomes " en " and the others become ", ", e.g. "|A|B|C|" becomes
            ' "A|B|C", InStrRev finds position 4, giving "A|B en C" and then "A, B en C". A single
            ' value has no pipe and is only trimmed. The Sub returns at once, skipping the
            ' RUBRIEK(3) fallback; if nothing was collected it falls through, so that fallback
            ' applies.
            If MODUS = "LABCOORDINATOR" Then
                If lstempLABPROJECTCOORDINATOR <> "" And lstempLABPROJECTCOORDINATOR <> "|" Then
                    lstempLABPROJECTCOORDINATOR = Mid(lstempLABPROJECTCOORDINATOR, 2)
                    lstempLABPROJECTCOORDINATOR = Left(lstempLABPROJECTCOORDINATOR, Len(lstempLABPROJECTCOORDINATOR) - 1)
                    TXTUIT = lstempLABPROJECTCOORDINATOR
                    ' 24 januari 2018
                    liTEL3 = InStrRev(TXTUIT, "|")
                    If liTEL3 > 0 Then
                        TXTUIT = Left(Trim(TXTUIT), liTEL3 - 1) & " en " & Mid(Trim(TXTUIT), liTEL3 + 1)
                    Else
                        TXTUIT = Trim(TXTUIT)
                    End If
                    TXTUIT = Replace(TXTUIT, "|", ", ", 1, -1, CompareMethod.Binary)
                    Exit Sub

                End If
            End If
            ' Same joining as the coordinator mode, applied to the collected lab project names,
            ' with the same early return.
            If MODUS = "LABPROJECTBESCHRIJVINGSREGEL" Then
                If lstempLABPROJECTNAAM <> "" And lstempLABPROJECTNAAM <> "|" Then
                    lstempLABPROJECTNAAM = Mid(lstempLABPROJECTNAAM, 2)
                    lstempLABPROJECTNAAM = Left(lstempLABPROJECTNAAM, Len(lstempLABPROJECTNAAM) - 1)
                    TXTUIT = lstempLABPROJECTNAAM
                    ' 24 januari 2018
                    liTEL3 = InStrRev(TXTUIT, "|")
                    If liTEL3 > 0 Then
                        TXTUIT = Left(Trim(TXTUIT), liTEL3 - 1) & " en " & Mid(Trim(TXTUIT), liTEL3 + 1)
                    Else
                        TXTUIT = Trim(TXTUIT)
                    End If
                    TXTUIT = Replace(TXTUIT, "|", ", ", 1, -1, CompareMethod.Binary)
                    Exit Sub

                End If
            End If

            ' Reached when the selected mode produced nothing, including an unknown MODUS;
            ' RUBRIEK(3) then becomes the text to format.
            If Trim(lsDATUMLABMEET) = "" Then
                If RUBRIEK(3) <> "" Then
                    lsDATUMLABMEET = RUBRIEK(3)
                End If
            End If


            ' The loop finds the last ", ": liEnd starts at -1 so the first search begins at
            ' position 1, and each later search starts two past the previous hit. For "X, Y, Z"
            ' the hits are 2 and 5, so liEnd is 5, Left gives "X, Y", Mid from 7 gives "Z", and
            ' the result is "X, Y en Z". Without any ", " the trimmed text is used as is.
            If Trim(lsDATUMLABMEET) <> "" Then
                Dim lsEdit As String = Trim(lsDATUMLABMEET)
                Dim liEnd As Short = -1
                Dim liStart As Short
                Do
                    liStart = InStr(liEnd + 2, lsEdit, ", ")
                    If liStart = 0 Then Exit Do
                    liEnd = liStart
                Loop
                If liEnd > 0 Then
                    TXTUIT = Left(Trim(lsDATUMLABMEET), liEnd - 1) & " en " & Mid(Trim(lsDATUMLABMEET), liEnd + 2)
                Else
                    TXTUIT = Trim(lsDATUMLABMEET)
                End If
            End If
        End If
        ' Final fallback, which also covers the case with no analysis projects at all.
        If Trim(TXTUIT) = "" Then
            If RUBRIEK(3) <> "" Then
                TXTUIT = RUBRIEK(3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns in CHIDigit the decimal separator of the current culture and in WrongDigit the other
    ''' one. CDbl parses "4.4" under that culture and CStr writes it back, so the text contains "."
    ''' only where "." is the decimal separator; where "." is a group separator it reads as 44 and
    ''' ",".
    ''' </summary>
    Sub BepaalDigit(ByRef CHIDigit As String, ByRef WrongDigit As String)

        ' kijk of decimalseparator in computer "," is of "."
        Dim lsTEST As String = CStr(CDbl("4.4"))
        Dim liPOS As Integer = InStr(lsTEST, ".")
        If liPOS > 0 Then
            CHIDigit = "."
            WrongDigit = ","
        Else
            CHIDigit = ","
            WrongDigit = "."
        End If

    End Sub

    ''' <summary>
    ''' Turns STRIN, a comma-separated list of dates, into STROUT with the dates sorted and grouped
    ''' per year, each year written once after its group. Dates are merged into the shared
    ''' Global5.SortList, and OPMAAK "1" selects day-and-month-name text from DATATEKST.
    ''' </summary>
    Sub DATACOMMASPLITS(ByRef STRIN As String,
                        ByRef STROUT As String,
                        ByRef OPMAAK As String
        )
        ' Static, so the array outlives each call; it grows with ReDim Preserve from index 1 and
        ' is cut back to one element at the end.
        Static lsDatumRecords() As String

        Dim liECHTETEL As Integer
        Dim lsOPMAAK1 As String = ""
        Dim lsMAAND As String
        Dim lsMAANDECHT As String
        Dim lsJAAR As String
        Dim lsDatum As String
        Dim lbISUNIEK As Boolean
        Dim liTeller As Integer
        Dim lsDATUMECHT As String
        Dim liPOSYEAR As Integer
        Dim lsCrunchDag As String
        Dim liCOMMA As Integer
        Dim lsCRUNCHDATUM As String
        Dim liTemp As Integer
        ' Formats a known date in the system's short date form, then locates its year, day and
        ' month parts for the WijsPosDag calls.
        Dim lsDATUMVOORBEELD As String = CStr(DateValue("Feb 5 99"))
        Dim liLen As Integer = Len(lsDATUMVOORBEELD)

        Dim liPosDay1 As Integer
        Dim liPosDayMonth As Integer
        Dim liPosYear1 As Integer
        Dim liPosDayMonth0 As Integer
        Dim lsDayMonth0 As String
        Dim liPosYear4 As Integer
        Dim lsYearMonth0 As String
        Dim liPosMonth0 As Integer
        Dim lsMonth0 As String
        Dim loRuweDatums As New Dictionary(Of String, String)

        For liTemp = 1 To liLen
            If Mid(lsDATUMVOORBEELD, liTemp, 1) < "0" Or Mid(lsDATUMVOORBEELD, liTemp, 1) > "9" Then
                lsCRUNCHDATUM = Mid(lsDATUMVOORBEELD, liTemp, 1)
                Exit For
            End If
        Next liTemp
        lsMonth0 = "0"
        liPosMonth0 = InStr(lsDATUMVOORBEELD, "1999")
        If liPosMonth0 > 0 Then
            lsMonth0 = "1"
        Else
            liPosMonth0 = InStr(lsDATUMVOORBEELD, "99")
        End If

        lsDayMonth0 = "0"
        liPosDayMonth0 = InStr(lsDATUMVOORBEELD, "05")
        If liPosDayMonth0 > 0 Then
            lsDayMonth0 = "1"
        Else
            liPosDayMonth0 = InStr(lsDATUMVOORBEELD, "5")
        End If

        lsYearMonth0 = "0"
        liPosYear4 = InStr(lsDATUMVOORBEELD, "02")
        If liPosYear4 > 0 Then
            lsYearMonth0 = "1"
        Else
            liPosYear4 = InStr(lsDATUMVOORBEELD, "2")
        End If

        WijsPosDag(liPosDay1, liPosDayMonth0, liPosMonth0, liPosYear4)
        WijsPosDag(liPosDayMonth, liPosYear4, liPosDayMonth0, liPosMonth0)
        WijsPosDag(liPosYear1, liPosMonth0, liPosDayMonth0, liPosYear4)

        lsDatum = Trim(STRIN)
        liTeller = 0
        STROUT = ""

        ' Each comma cuts off one record, stored from index 1 up, and the rest is trimmed before
        ' the next cut. Text without a comma yields one record.
        Do
            liECHTETEL = InStr(1, lsDatum, ",")
            If liECHTETEL > 0 Then
                liTeller = liTeller + 1
                ReDim Preserve lsDatumRecords(liTeller)
                lsDatumRecords(liTeller) = Mid(lsDatum, 1, liECHTETEL - 1)
                lsDatum = Trim(Mid(lsDatum, liECHTETEL + 1))
            Else
                liTeller = liTeller + 1
                ReDim Preserve lsDatumRecords(liTeller)
                lsDatumRecords(liTeller) = lsDatum
                Exit Do
            End If
        Loop

        For liECHTETEL = 1 To liTeller
            ' Builds a fixed-width yyyymmdd key, e.g. 5 Feb 1999 gives "19990205", so plain string
            ' order equals date order.
            lsDATUMECHT = CStr(Year(CDate(lsDatumRecords(liECHTETEL)))) & Format(Month(CDate(lsDatumRecords(liECHTETEL))), "00") &
                Format(DateAndTime.Day(CDate(lsDatumRecords(liECHTETEL))), "00")
            liPOSYEAR = CShort(Left(lsDATUMECHT, 4))
            ' Years before 1970 get the century "20", e.g. "19650312" becomes "20650312".
            If liPOSYEAR < 1970 Then
                lsDATUMECHT = "20" & Mid(lsDATUMECHT, 3)
            End If
            ' Keeps the caller's first spelling of each date so it can be repeated in the output
            ' when OPMAAK is not "1".
            If Not loRuweDatums.ContainsKey(lsDATUMECHT) Then
                loRuweDatums.Add(lsDATUMECHT, lsDatumRecords(liECHTETEL))
            End If
            lbISUNIEK = True
            ' Adds the key to Global5.SortList (used from index 1 to SortlistID) unless it is
            ' already there. The list is not cleared here, so keys from earlier calls remain and
            ' are written again in this call's output.
            If Global5.SortlistID > 0 Then
                For liTemp = 1 To Global5.SortlistID
                    If Global5.SortList(liTemp) = lsDATUMECHT Then
                        lbISUNIEK = False : Exit For
                    End If
                Next
            End If
            If lbISUNIEK Then
                Global5.SortlistID = Global5.SortlistID + 1
                ReDim Preserve Global5.SortList(Global5.SortlistID)
                Global5.SortList(Global5.SortlistID) = lsDATUMECHT
            End If

        Next

        'Sort List
        On Error Resume Next
        ' Sorts the whole array including element 0. As long as element 0 holds Nothing or "", it
        ' stays first and entries 1 to SortlistID come out ascending. Any error raised by the sort
        ' is ignored.
        Array.Sort(Global5.SortList)
        On Error GoTo 0

        liTeller = Global5.SortlistID
        lsCrunchDag = ""
        liCOMMA = 0

        ' lsCrunchDag holds the year of the previous date and liCOMMA counts the dates written in
        ' the current year group.
        For liECHTETEL = 1 To liTeller

            lsDATUMECHT = Global5.SortList(liECHTETEL)
            ' Day without a leading zero, e.g. "05" gives Val 5 and then "5"; lsMAAND keeps two
            ' digits because DATATEKST selects on "01" to "12".
            lsMAANDECHT = Trim(Str(Val(Mid(lsDATUMECHT, 7, 2))))
            If Left(lsMAANDECHT, 1) = "0" Then
                lsMAANDECHT = Mid(lsMAANDECHT, 2)
            End If
            lsMAAND = Mid(lsDATUMECHT, 5, 2)
            lsJAAR = Mid(lsDATUMECHT, 1, 4)

            ' On a year change, a group with more than one date gets its last comma replaced by a
            ' space plus VERTAAL.TRANSOUT(8). The finished year is then appended after its group
            ' and the count restarts.
            If lsCrunchDag <> "" Then
                If lsJAAR <> lsCrunchDag Then
                    If liCOMMA > 1 Then
                        For liTemp = Len(STROUT) To 1 Step -1
                            If Mid(STROUT, liTemp, 1) = "," Then

                                STROUT = Mid(STROUT, 1, liTemp - 1) & " " & VERTAAL.TRANSOUT(8) & Mid(STROUT, liTemp + 1)
                                Exit For
                            End If
                        Next
                    End If
                    STROUT = STROUT & Space(1) & lsCrunchDag
                    liCOMMA = 0
                End If
            End If
            lsCrunchDag = lsJAAR
            liCOMMA = liCOMMA + 1
            ' The date text comes from DATATEKST, else from the caller's spelling, else is rebuilt
            ' with DateSerial. The last case occurs for keys left in Global5.SortList from earlier
            ' calls, which are absent from this call's dictionary.
            If OPMAAK = "1" Then
                DATATEKST(lsMAANDECHT, lsMAAND, lsJAAR, lsOPMAAK1)
            ElseIf loRuweDatums.ContainsKey(lsDATUMECHT) Then
                lsOPMAAK1 = loRuweDatums(lsDATUMECHT)
            Else
                lsOPMAAK1 = CStr(DateSerial(CInt(lsJAAR), CInt(lsMAAND), CInt(lsMAANDECHT)))
            End If
            ' The last date is preceded by TRANSOUT(8) when more than one date is listed,
            ' otherwise by a comma, and its year closes the text. With keys 20120305, 20120407 and
            ' 20130102, OPMAAK "1" and TAALOPER "NL", and T standing for TRANSOUT(8), the text
            ' grows to ", 5 maart, 7 april". The year change makes it ", 5 maart T 7 april 2012",
            ' and the last date adds " T 2 januari 2013".
            If liECHTETEL = liTeller Then
                STROUT = STROUT & If(liTeller > 1, Space(1) & VERTAAL.TRANSOUT(8), ",") & Space(1) & lsOPMAAK1 & Space(1) & lsJAAR
            Else
                STROUT = STROUT & ", " & lsOPMAAK1
            End If
        Next
        ' Every date except the last, and a lone date, is added with a leading ", ", so the first
        ' two characters cut here are that separator.
        STROUT = Mid(Trim(STROUT), 3)
        ' Empties the static record array so the next call starts from index 1 again.
        ReDim lsDatumRecords(0)
    End Sub

    ''' <summary>
    ''' Writes STROUT as the day followed by the month name in lower case, Dutch when TAALOPER is
    ''' "NL" and English when it is "UK", e.g. "5" and "03" under NL give "5 maart". Any other
    ''' language, or a month code outside "01" to "12", keeps the digits. The year is not part of
    ''' the result.
    ''' </summary>
    Sub DATATEKST(ByRef lsDag As String,
                  ByRef lsMaand As String,
                  ByRef lsJaar As String,
                  ByRef STROUT As String)
        Dim lsMonth As String
        Dim lsDay As String
        Dim lsYear As String
        Dim lsDate As String = ""

        lsDay = lsDag
        lsMonth = lsMaand
        lsYear = lsJaar
        Select Case lsMonth
            Case "01"
                If TAALOPER = "NL" Then
                    lsMonth = "januari"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "january"
                End If
            Case "02"
                If TAALOPER = "NL" Then
                    lsMonth = "februari"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "february"
                End If
            Case "03"
                If TAALOPER = "NL" Then
                    lsMonth = "maart"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "march"
                End If
            Case "04"
                If TAALOPER = "NL" Then
                    lsMonth = "april"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "april"
                End If
            Case "05"
                If TAALOPER = "NL" Then
                    lsMonth = "mei"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "may"
                End If
            Case "06"
                If TAALOPER = "NL" Then
                    lsMonth = "juni"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "june"
                End If
            Case "07"
                If TAALOPER = "NL" Then
                    lsMonth = "juli"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "july"
                End If
            Case "08"
                If TAALOPER = "NL" Then
                    lsMonth = "augustus"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "august"
                End If
            Case "09"
                If TAALOPER = "NL" Then
                    lsMonth = "september"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "september"
                End If
            Case "10"
                If TAALOPER = "NL" Then
                    lsMonth = "oktober"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "october"
                End If
            Case "11"
                If TAALOPER = "NL" Then
                    lsMonth = "november"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "november"
                End If
            Case "12"
                If TAALOPER = "NL" Then
                    lsMonth = "december"
                ElseIf TAALOPER = "UK" Then
                    lsMonth = "december"
                End If
        End Select
        lsDate = lsDay & Space(1) & lsMonth
        STROUT = lsDate


    End Sub

End Module
