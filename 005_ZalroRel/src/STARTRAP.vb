' Validates script input and starts report generation. VALIDEERSCRCOMS checks that the global
' field needed by one script command code is filled in. AANMAAKRAPPORT optionally renumbers the 10
' and 18 records in a configured order, then calls STARTVALIDATIE, and finally calls WWGO for some
' TEXTVERW values. STARTVALIDATIE chooses a script file from TYPEONDERZOEK, DOCMODE and TEXTVERW,
' checks that it opens, and runs it through WORD0.WWSCRIPT. The routines share module globals such
' as DOCMODE, TEXTVERW, SCRFILE and WAIT. Each reports failure by setting a ByRef IERR, K or IFout
' to 1.
Imports RALVORIA_Asbestos
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports RALVORIA_General

Partial Public Module STARTRAP

    Public giTelOleVoortgang As Integer
    Public giTelOleVoortgangTotaal As Integer
    Public gsMsgGenereer As String
    ''' <summary>
    ''' AANMAAKRAPPORT resets this to 0 at the start of every report build, before any numbering
    ''' pass runs.
    ''' </summary>
    Public giTellerFotoNummer As Short
    Public gbTestOLENieuweTechniek As Boolean
    Public gsGenereerFotoNietTePlaatsten As String


    ''' <summary>
    ''' Checks that the global field needed by script command code ICODE2 is filled in. IERR is
    ''' cleared to 0 first and becomes 1 only at label 1, where every failing check jumps after its
    ''' message. Because each check jumps out at once, only the first missing field is reported per
    ''' call. Codes with no branch here fall through to the Exit Sub and return with IERR 0.
    ''' </summary>
    Public Sub VALIDEERSCRCOMS(ByRef ICODE2 As Object, ByRef RECCODE() As String, ByRef RECCODEUK() As String, ByRef REQRUB() As Short, ByRef RUBRIEK() As String, ByRef IERR As Object)

        Dim i, j As Object
        Dim sq1 As String

        sq1 = "|"

        IERR = 0

        ' Code 1 needs no field, so it returns at once with IERR 0.
        If ICODE2 = 1 Then

            Exit Sub

        End If

        If ICODE2 = 11 Then

            ' In complex mode the location data sits in the pipe-separated gs4Records string and
            ' is read by field number: field 3 here, field 5 for code 12 and field 6 for code 24.
            ' Otherwise the single-location globals are checked.
            If gbComplex Then

                If Trim(gsRALVORIAGeneral.GetField(gs4Records, 3)) = "" Then

                    VERTAAL.TRANSMSG(83, "", "", "")

                    GoTo 1

                End If

            Else

                If Trim(gsLokatieAdres) = "" Then

                    VERTAAL.TRANSMSG(83, "", "", "")

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 12 Then

            If gbComplex Then

                If Trim(gsRALVORIAGeneral.GetField(gs4Records, 5)) = "" Then

                    VERTAAL.TRANSMSG(84, "", "", "")

                    GoTo 1

                End If

            Else

                If Trim(gsPlaatsnaam) = "" Then

                    VERTAAL.TRANSMSG(84, "", "", "")

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 16 Then

            ' Code 16 checks title, first name and last name in that order. If all three are
            ' blank, only message 86 is shown.
            If Trim(gsContTitle) = "" Then

                VERTAAL.TRANSMSG(86, "", "", "")

                GoTo 1

            End If

            If Trim(gsContFore) = "" Then

                VERTAAL.TRANSMSG(87, "", "", "")

                GoTo 1

            End If

            If Trim(gsContLast) = "" Then

                VERTAAL.TRANSMSG(88, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 17 Then

            If Trim(gsKlantBedNaam) = "" Then

                VERTAAL.TRANSMSG(11, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 18 Then

            If Trim(gsKlantPostcode) = "" Then

                VERTAAL.TRANSMSG(90, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 20 Then

            ' Code 20 needs the client and contact block, checked in this order. An authorization
            ' date is also required, but only when RUBRIEK(6) is "2".
            If Trim(gsOpdrachtgever) = "" Then

                VERTAAL.TRANSMSG(109, "", "", "")

                GoTo 1

            End If

            If Trim(gsContTitle) = "" Then

                VERTAAL.TRANSMSG(86, "", "", "")

                GoTo 1

            End If

            If Trim(gsContFore) = "" Then

                VERTAAL.TRANSMSG(87, "", "", "")

                GoTo 1

            End If

            If Trim(gsContLast) = "" Then

                VERTAAL.TRANSMSG(88, "", "", "")

                GoTo 1

            End If

            If Trim(gsKlantAdres) = "" Then

                VERTAAL.TRANSMSG(89, "", "", "")

                GoTo 1

            End If

            If Trim(gsKlantPostcode) = "" Then

                VERTAAL.TRANSMSG(90, "", "", "")

                GoTo 1

            End If

            If RUBRIEK(6) = "2" And Trim(gsAutorisatie) = "" Then

                VERTAAL.TRANSMSG(370, "Datum autorisatie", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 21 Then

            If Trim(gsOpdrachtgever) = "" Then

                VERTAAL.TRANSMSG(109, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 23 Then

            ' Codes 23, 39 to 49, 52, 90 and 148 to 151 need no field and return at once with IERR
            ' 0.
            Exit Sub

        ElseIf ICODE2 = 24 Then

            If gbComplex Then

                If Trim(gsRALVORIAGeneral.GetField(gs4Records, 6)) = "" Then

                    VERTAAL.TRANSMSG(370, "Postcode locatie", "", "")

                    GoTo 1

                End If

            Else

                If Trim(gsPostcodeLokatie) = "" Then

                    VERTAAL.TRANSMSG(370, "Postcode locatie", "", "")

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 27 Then

            ' Codes 27 and 32 check the same field, gsEigenaar. Codes 34 and 91 likewise both
            ' check gsOppervlak.
            If Trim(gsEigenaar) = "" Then

                VERTAAL.TRANSMSG(114, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 28 Then

            If Trim(gsGemeente) = "" Then

                VERTAAL.TRANSMSG(85, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 29 Then

            If Trim(gsProjectOmschrijvingKort) = "" Then

                VERTAAL.TRANSMSG(370, "Veld met projectomschrijving", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 32 Then

            If Trim(gsEigenaar) = "" Then

                VERTAAL.TRANSMSG(114, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 34 Then

            If Trim(gsOppervlak) = "" Then

                VERTAAL.TRANSMSG(94, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 35 Then

            If Trim(gsContTitle) = "" Then

                VERTAAL.TRANSMSG(86, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 36 Then

            If Trim(gsContFore) = "" Then

                VERTAAL.TRANSMSG(87, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 37 Then

            If Trim(gsContLast) = "" Then

                VERTAAL.TRANSMSG(88, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 38 Then

            If Trim(gsKlantAdres) = "" Then

                VERTAAL.TRANSMSG(89, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 39 Then

            Exit Sub

        ElseIf ICODE2 = 40 Then

            Exit Sub

        ElseIf ICODE2 = 41 Then

            Exit Sub

        ElseIf ICODE2 = 42 Then

            Exit Sub

        ElseIf ICODE2 = 43 Then

            Exit Sub

        ElseIf ICODE2 = 44 Then

            Exit Sub

        ElseIf ICODE2 = 45 Then

            Exit Sub

        ElseIf ICODE2 = 46 Then

            Exit Sub

        ElseIf ICODE2 = 47 Then

            Exit Sub

        ElseIf ICODE2 = 48 Then

            Exit Sub

        ElseIf ICODE2 = 49 Then

            Exit Sub

        ElseIf ICODE2 = 50 Then

            ' For code 50 the history field is required only when RUBRIEK(2) is something other
            ' than "0". The empty Then branch is the pass case.
            If RUBRIEK(2) = "0" Then

            Else

                If Trim(gsBouwGeschiedenis) = "" Then

                    VERTAAL.TRANSMSG(369, "", "", "")

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 52 Then

            Exit Sub

        ElseIf ICODE2 = 58 Then

            If Trim(gsLocatieOmschrijving) = "" Then

                VERTAAL.TRANSMSG(375, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 70 Then

            ' Code 70: unless RUBRIEK(3) starts with "2", the general entry at index 1 must have
            ' either CONCLOC text or a non-negative STDCONC number.
            If Left(RUBRIEK(3), 1) = "2" Then

            Else

                ' sc starts at -1 and the conversion runs under Resume Next, so a blank or
                ' non-numeric STDCONC(1) leaves -1 and counts as not chosen. For example,
                ' STDCONC(1) = "2" gives sc = 2, which passes even when CONCLOC(1) is blank.
                Dim sc As Integer = -1

                On Error Resume Next

                sc = CInt(STDCONC(1))

                On Error GoTo 0

                If Trim(CONCLOC(1)) = "" And sc < 0 Then

                    VERTAAL.TRANSMSG(355, "", "", "")

                    GoTo 1

                End If

            End If

            ' Unless RUBRIEK(3) starts with "3" or "4", every room is checked as well. Room j is
            ' read at index j + 1 of CONCLOC and STDCONC because index 1 holds the general entry,
            ' so room 1 is checked at index 2.
            If Left(RUBRIEK(3), 1) = "3" Then

            ElseIf Left(RUBRIEK(3), 1) = "4" Then

            Else

                For j = 1 To giNrRecord1

                    If Trim(CONCLOC(j + 1)) = "" And STDCONC(j + 1) < 0 Then

                        ' The first room lacking both values ends the check; its name from
                        ' gsRuimteNaam(j) goes into the message. DoEvents then processes pending
                        ' window messages before the jump to label 1.
                        SetgsMessage(TEKST(277) & " '" & gsRuimteNaam(j) & "'", MsgBoxStyle.Information, gsSoftwareNaam)
                        Application.DoEvents()
                        GoTo 1

                    End If

                Next j

            End If

        ElseIf ICODE2 = 74 Or ICODE2 = 105 Then

            ' Codes 74 and 105: when gsSituatieschetsMode is 1, gsSituatieschetsNrEmptyPages must
            ' be at least 1. Otherwise giSituatieschetsNrPDF must be non-zero, and message 137 is
            ' shown with the argument "1".
            If gsSituatieschetsMode = 1 Then

                If gsSituatieschetsNrEmptyPages < 1 Then

                    VERTAAL.TRANSMSG(136, "", "", "")

                    GoTo 1

                End If

            Else

                If giSituatieschetsNrPDF = 0 Then

                    VERTAAL.TRANSMSG(137, "1", "", "")

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 86 Then

            ' Code 86 checks a subset of code 20's contact fields, in the same order.
            If Trim(gsContLast) = "" Then

                VERTAAL.TRANSMSG(88, "", "", "")

                GoTo 1

            End If

            If Trim(gsKlantAdres) = "" Then

                VERTAAL.TRANSMSG(89, "", "", "")

                GoTo 1

            End If

            If Trim(gsKlantPostcode) = "" Then

                VERTAAL.TRANSMSG(90, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 89 Then

            If Trim(gsContLast) = "" Then

                VERTAAL.TRANSMSG(88, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 90 Then

            Exit Sub

        ElseIf ICODE2 = 91 Then

            If Trim(gsOppervlak) = "" Then

                VERTAAL.TRANSMSG(94, "", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 106 Then

            If Trim(gsKlantAfdeling) = "" Then

                VERTAAL.TRANSMSG(370, "Afdeling klant", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 107 Then

            If Trim(gsKlantRp) = "" Then

                VERTAAL.TRANSMSG(370, "Rechtspersoon klant", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 108 Then

            If Trim(gsKlantLand) = "" Then

                VERTAAL.TRANSMSG(370, "Land klant", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 109 Then

            If Trim(gsTelefoon) = "" Then

                VERTAAL.TRANSMSG(370, "Telefoonnummer klant", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 110 Then

            If Trim(gsFax) = "" Then

                VERTAAL.TRANSMSG(370, "Faxnummer klant", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 111 Then

            If Trim(gsKlantNummer) = "" Then

                VERTAAL.TRANSMSG(370, "Klantnummer", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 148 Then

            Exit Sub

        ElseIf ICODE2 = 149 Then

            Exit Sub

        ElseIf ICODE2 = 150 Then

            Exit Sub

        ElseIf ICODE2 = 151 Then

            Exit Sub

        ElseIf ICODE2 = 156 Then

            ' Code 156 passes when RUBRIEK(2) is "1" or an authorization date is present. The
            ' message appears only when both conditions fail.
            If RUBRIEK(2) = "1" Or Trim(gsAutorisatie) <> "" Then

            Else

                VERTAAL.TRANSMSG(370, "Datum autorisatie", "", "")

                GoTo 1

            End If

        ElseIf ICODE2 = 180 Or ICODE2 = 181 Then

            If Trim(gsVervalDatumRapport) = "" Then

                VERTAAL.TRANSMSG(370, "Vervaldatum rapport", "", "")

                GoTo 1

            End If

        ElseIf TaldatoMode = "3" Then

            Exit Sub

        ElseIf ICODE2 = 215 Or ICODE2 = 216 Then

            ' Codes 215 to 223 and 337 only warn. Answering Yes goes to label 1 and returns IERR =
            ' 1 so the text can still be filled in. Any other answer leaves IERR at 0 and the
            ' command passes with the field blank.
            If Trim(gsAanvullendLuchtonderzoek) = "" Then

                If SetgsMessage("Toelichting bij aanvullend luchtonderzoek is niet ingevuld. Wilt u dat alsnog doen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = vbYes Then

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 217 Or ICODE2 = 218 Then

            If Trim(gsGevaarlijkeSituaties) = "" Then

                If SetgsMessage("Toelichting bij gevaarlijke situaties is niet ingevuld. Wilt u dat alsnog doen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = vbYes Then

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 219 Then

            If Trim(gsAdviesKorteTermijn) = "" Then

                If SetgsMessage("Advies voor de korte termijn is niet ingevuld. Wilt u dat alsnog doen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = vbYes Then

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 220 Then

            If Trim(gsAdviesLangereTermijn) = "" Then

                If SetgsMessage("Advies voor de langere termijn is niet ingevuld. Wilt u dat alsnog doen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = vbYes Then

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 221 Or ICODE2 = 222 Or ICODE2 = 337 Then

            If Trim(gsAanvullendOnderzoek) = "" Then

                If SetgsMessage("Toelichting bij aanvullend onderzoek is niet ingevuld. Wilt u dat alsnog doen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = vbYes Then

                    GoTo 1

                End If

            End If

        ElseIf ICODE2 = 223 Then

            If Trim(gsOpdrachtOmschrijving) = "" Then

                If SetgsMessage("De opdrachtomschrijving is niet ingevuld. Wilt u dat alsnog doen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = vbYes Then

                    GoTo 1

                End If

            End If

        End If

        Exit Sub

        IERR = 1

        Resume Next

1:

        ' Shared failure exit: it sets IERR to 1 and restores the default cursor before returning.
        IERR = 1

        Cursor.Current = Cursors.Default

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Builds the report. It sets DOCMODE to RAPPORT and may renumber the 10 and 18 records in the
    ''' order chosen by the FotosSorterenVooraf setting. It then resolves and runs the report script
    ''' through STARTVALIDATIE, and calls WWGO when TEXTVERW is "1" or "4". IFout is left as WWGO
    ''' set it, or set to 1 by the handler at label 2; other failure paths return without changing
    ''' it.
    ''' </summary>
    Public Sub AANMAAKRAPPORT(ByRef IFout As Integer)
        Dim i, j, K, L, M, N, O, P As Object
        Dim q As Short
        Dim qs, s1, s2, s3, s4 As String
        Dim N1 As Short
        Dim ss, st As Short
        Dim ss1 As Boolean
        Dim qss As String

        ' DOCMODE must be set before STARTVALIDATIE runs, because that routine picks the script
        ' family from it.
        DOCMODE = "RAPPORT"

        If gbMakeDataDump Then

            s1 = "Start AANMAAKRAPPORT"

            ToDump(s1)

        End If

        ' WAIT is passed by reference to WWGO here, and inside STARTVALIDATIE to WORD0.WWSCRIPT.
        WAIT = True

        gbACWMAangetroffenAsbestTabel = 0

        giTellerFotoNummer = 0

        ' IniFile points at the asbestos INI file in CFDIR. The sort type is then read from
        ' section General, key FotosSorterenVooraf, with "1" passed as the default.
        IniFile = ProperPath(CFDIR) & gsNameAsbestINI

        s1 = "General"

        s3 = "FotosSorterenVooraf"

        M = GetAppSetting(s1, s3, "1")

        If gbMakeDataDump Then

            s1 = "Sortering foto's type=" & M

            ToDump(s1)

        End If

        If gbMakeDataDump Then

            s1 = "uit=" & ProperPath(CFDIR) & gsNameAsbestINI

            ToDump(s1)

        End If

        qs = ""
        ' Renumbering runs only when the sort type is "1" to "6" and there are 10 or 18 records.
        ' Any other setting leaves existing numbers as they are.
        If (M = "1" Or M = "2" Or M = "3" Or M = "4" Or M = "5" Or M = "6") And (giNr10Records > 0 Or giNr18Records > 0) Then

            If gbMakeDataDump Then

                s1 = "Sortering foto's start type=" & M

                ToDump(s1)

            End If

            ' N1 is the running number given to 18 records. All passes below share it, so numbers
            ' keep rising from one pass to the next.
            N1 = 0

            ' Field 5 of every 18 record and field 8 of every 10 record are blanked first through
            ' WORD0.SetField. The passes below number an 18 record only while its field 5 is still
            ' empty, so a record reached twice keeps its first number.
            If giNr18Records > 0 Then

                For i = 1 To giNr18Records

                    WORD0.SetField(gs18Records(i), 5, "")

                Next

            End If

            If giNr10Records > 0 Then

                For i = 1 To giNr10Records

                    If gbMakeDataDump Then

                        s1 = "     > " & gs10Records(i)

                        ToDump(s1)

                    End If

                    WORD0.SetField(gs10Records(i), 8, "")

                    If gbMakeDataDump Then

                        s1 = "          > " & gs10Records(i)

                        ToDump(s1)

                    End If

                Next i

            End If

            ' Default key list: one entry per object (j, K). Both j and K are left-padded with
            ' zeros to 50 characters so the string sort follows numeric order. For example, j = 3,
            ' K = 12 gives 49 zeros and "3", then "|", then 48 zeros and "12", then "|3|12|" and
            ' the object index. Field 3 holds j, field 4 holds K and field 5 holds the object
            ' index.
            ReDim SortList(0)

            SortlistID = 0

            s4 = M

            For j = 1 To giNrRecord1

                For K = 1 To giNrRecord2(j)

                    M = j
                    Do Until Len(M) >= 50
                        M = "0" & M
                    Loop
                    O = K
                    Do Until Len(O) >= 50
                        O = "0" & O
                    Loop
                    SortlistID = SortlistID + 1
                    ReDim Preserve SortList(SortlistID)
                    SortList(SortlistID) = M & "|" & O & "|" & CStr(j) & "|" & CStr(K) & "|" & gsObjectIndex(j, K) & "|"
                Next K
            Next j

            ' Sort errors are ignored. Slot 0 is left unset by ReDim and sorts ahead of the filled
            ' entries, so entries 1 to SortlistID hold the ordered list.
            On Error Resume Next

            Array.Sort(SortList)

            On Error GoTo 0

            ' Type "2" (BRP) and the fallback type "1" (BPR) rebuild the list keyed by the
            ' zero-padded gsObjectBronnummer, so objects follow source-number order; for example,
            ' "7" sorts before "12". Types "3" to "6" keep the position order built above.
            If s4 = "2" Then

                s4 = "BRP"

                ReDim SortList(0)

                SortlistID = 0

                For j = 1 To giNrRecord1

                    For K = 1 To giNrRecord2(j)

                        M = gsObjectBronnummer(j, K)
                        Do Until Len(M) >= 50
                            M = "0" & M
                        Loop
                        SortlistID = SortlistID + 1
                        ReDim Preserve SortList(SortlistID)
                        SortList(SortlistID) = M & "|" & gsObjectBronnummer(j, K) & "|" & CStr(j) & "|" & CStr(K) & "|" & gsObjectIndex(j, K) & "|"
                    Next K
                Next j

                On Error Resume Next

                Array.Sort(SortList)

                On Error GoTo 0

            ElseIf s4 = "3" Then

                s4 = "PRB"

            ElseIf s4 = "4" Then

                s4 = "RBP"

            ElseIf s4 = "5" Then

                s4 = "PT"

            ElseIf s4 = "6" Then

                s4 = "TP"

            Else

                s4 = "BPR"
                ReDim SortList(0)

                SortlistID = 0

                For j = 1 To giNrRecord1

                    For K = 1 To giNrRecord2(j)

                        M = gsObjectBronnummer(j, K)
                        Do Until Len(M) >= 50
                            M = "0" & M
                        Loop
                        SortlistID = SortlistID + 1
                        ReDim Preserve SortList(SortlistID)
                        SortList(SortlistID) = M & "|" & gsObjectBronnummer(j, K) & "|" & CStr(j) & "|" & CStr(K) & "|" & gsObjectIndex(j, K) & "|"
                    Next K
                Next j

                On Error Resume Next

                Array.Sort(SortList)

                On Error GoTo 0

            End If

            ' Each letter of s4 runs one numbering pass, in order. B walks objects, T walks each
            ' object's room and then the object, P takes the 10 records keyed 0, and R walks
            ' rooms. For example, type "4" gives RBP: rooms first, then objects, then key 0.
            For O = 1 To Len(s4)

                P = Mid(s4, O, 1)

                Select Case P

                    Case "B"

                        ' B pass: for each object in sorted order, GetFotoNummerFoto is called for
                        ' every 10 record whose key is the object index and whose field 6 is "1"
                        ' or empty. The object's sample names are then numbered.
                        If SortlistID > 0 Then
                            For N = 1 To SortlistID
                                s1 = General.GetField(SortList(N), 5)
                                s3 = "10|" & s1 & "|"
                                s1 = ""
                                For q = 1 To giNr10Records
                                    If General.GetField(gs10Records(q), 6) = "1" Or General.GetField(gs10Records(q), 6) = "" Then
                                        If Left(Trim(gs10Records(q)), Len(s3)) = s3 Then
                                            s1 = GetFotoNummerFoto(q)
                                        End If
                                    End If
                                Next
                                ss = CShort(General.GetField(SortList(N), 3))
                                st = CShort(General.GetField(SortList(N), 4))
                                ss1 = True
                                qss = ""
                                ' GetMonsterNamen14Record returns the object's names separated by
                                ' semicolons. They are turned into pipe fields and read one by one
                                ' until a field is empty.
                                s1 = GetMonsterNamen14Record(ss, st, qs, ss1, qss)
                                If s1 <> "" Then
                                    L = 0
                                    s1 = Replace(s1, ";", "|")
                                    Do
                                        L = L + 1
                                        s3 = General.GetField(s1, L)
                                        If s3 = "" Then Exit Do
                                        ' Each name is matched to a 14 record by field 4. That
                                        ' record's field 19 is the key of the 18 records, and each
                                        ' 18 record with that key and an empty field 5 gets the
                                        ' next N1. For example, with names "A;B", where B was
                                        ' numbered 1 earlier, A gets N1 + 1 and B stays 1.
                                        If giNr14Records > 0 Then
                                            For j = 1 To giNr14Records
                                                If General.GetField(gs14Records(j), 4) = s3 Then
                                                    s3 = General.GetField(gs14Records(j), 19)
                                                    If giNr18Records > 0 Then
                                                        For i = 1 To giNr18Records
                                                            If Left(gs18Records(i), Len("18|" & s3 & "|")) = "18|" & s3 & "|" Then
                                                                If General.GetField(gs18Records(i), 5) = "" Then
                                                                    N1 = N1 + 1
                                                                    WORD0.SetField(gs18Records(i), 5, CStr(N1))
                                                                End If
                                                            End If
                                                        Next

                                                    End If
                                                End If
                                            Next j

                                        End If
                                    Loop
                                End If
                            Next N
                        End If

                    Case "T"

                        ' T pass: for each object, the 10 records of its room (gsRuimteIndex of
                        ' the object's j) are visited first, then the object's own records. Its
                        ' samples are then numbered as in the B pass. A room holding several
                        ' objects is visited once per object.
                        If SortlistID > 0 Then
                            For N = 1 To SortlistID
                                s1 = General.GetField(SortList(N), 3)
                                s1 = gsRuimteIndex(CShort(s1))
                                s3 = "10|" & s1 & "|"
                                s1 = ""
                                For q = 1 To giNr10Records
                                    If General.GetField(gs10Records(q), 6) = "1" Or General.GetField(gs10Records(q), 6) = "" Then
                                        If Left(Trim(gs10Records(q)), Len(s3)) = s3 Then
                                            s1 = GetFotoNummerFoto(q)
                                        End If
                                    End If
                                Next
                                s1 = General.GetField(SortList(N), 5)
                                s3 = "10|" & s1 & "|"
                                s1 = ""
                                For q = 1 To giNr10Records
                                    If General.GetField(gs10Records(q), 6) = "1" Or General.GetField(gs10Records(q), 6) = "" Then
                                        If Left(Trim(gs10Records(q)), Len(s3)) = s3 Then
                                            s1 = GetFotoNummerFoto(q)
                                        End If
                                    End If
                                Next
                                ss = CShort(General.GetField(SortList(N), 3))
                                st = CShort(General.GetField(SortList(N), 4))
                                ss1 = True
                                qss = ""
                                s1 = GetMonsterNamen14Record(ss, st, qs, ss1, qss)
                                If s1 <> "" Then
                                    L = 0
                                    s1 = Replace(s1, ";", "|")
                                    Do
                                        L = L + 1
                                        s3 = General.GetField(s1, L)
                                        If s3 = "" Then Exit Do
                                        If giNr14Records > 0 Then
                                            For j = 1 To giNr14Records
                                                If General.GetField(gs14Records(j), 4) = s3 Then
                                                    s3 = General.GetField(gs14Records(j), 19)
                                                    If giNr18Records > 0 Then
                                                        For i = 1 To giNr18Records
                                                            If Left(gs18Records(i), Len("18|" & s3 & "|")) = "18|" & s3 & "|" Then
                                                                If General.GetField(gs18Records(i), 5) = "" Then
                                                                    N1 = N1 + 1
                                                                    WORD0.SetField(gs18Records(i), 5, CStr(N1))
                                                                End If
                                                            End If
                                                        Next

                                                    End If
                                                End If
                                            Next j

                                        End If
                                    Loop
                                End If
                            Next N
                        End If

                    Case "P"
                        ' P pass: only the 10 records keyed "0" are visited.
                        s3 = "10|0|"
                        s1 = ""
                        For q = 1 To giNr10Records
                            If General.GetField(gs10Records(q), 6) = "1" Or General.GetField(gs10Records(q), 6) = "" Then
                                If Left(Trim(gs10Records(q)), Len(s3)) = s3 Then
                                    s1 = GetFotoNummerFoto(q)
                                End If
                            End If
                        Next
                    Case "R"
                        ' R pass: s2 collects, as a pipe-delimited list such as "|5|2|", the room
                        ' indexes met in sorted object order. Each object's room records are
                        ' visited as that object comes up.
                        s2 = "|"
                        If SortlistID > 0 Then
                            For N = 1 To SortlistID
                                s1 = General.GetField(SortList(N), 3)
                                s1 = gsRuimteIndex(CShort(s1))
                                If InStr(s2, "|" & s1 & "|") = 0 Then
                                    s2 = s2 & s1 & "|"
                                Else
                                End If
                                s3 = "10|" & s1 & "|"
                                s1 = ""
                                For q = 1 To giNr10Records
                                    If General.GetField(gs10Records(q), 6) = "1" Or General.GetField(gs10Records(q), 6) = "" Then
                                        If Left(Trim(gs10Records(q)), Len(s3)) = s3 Then
                                            s1 = GetFotoNummerFoto(q)
                                        End If
                                    End If
                                Next
                            Next
                        End If
                        ' Rooms with no objects in the list were never added to s2, so they are
                        ' visited afterwards in room order, 1 to giNrRecord1.
                        For j = 1 To giNrRecord1
                            s1 = gsRuimteIndex(j)
                            If InStr(s2, "|" & s1 & "|") = 0 Then
                                s3 = "10|" & s1 & "|"
                                s1 = ""
                                For q = 1 To giNr10Records
                                    If General.GetField(gs10Records(q), 6) = "1" Or General.GetField(gs10Records(q), 6) = "" Then
                                        If Left(Trim(gs10Records(q)), Len(s3)) = s3 Then
                                            s1 = GetFotoNummerFoto(q)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                End Select
            Next

            If gbMakeDataDump Then

                If giNr10Records > 0 Then

                    s1 = "Resultaat instellen fotonummers"

                    ToDump(s1)

                    For i = 1 To giNr10Records

                        s1 = "     > " & gs10Records(i)

                        ToDump(s1)

                    Next

                End If

            End If

        End If

        K = 0

        ' STARTVALIDATIE resolves and runs the report script. A non-zero K skips the rest of the
        ' build and leaves IFout unchanged.
        STARTVALIDATIE(K)

        If K <> 0 Then

            If gbMakeDataDump Then

                s1 = "AANMAAKRAPPORT Err1"

                ToDump(s1)

            End If

        Else

            If gbMakeDataDump Then

                s1 = "gsAnalysesNaamBestand=" & gsAnalysesNaamBestand

                ToDump(s1)

            End If

            If gsAnalysesNaamBestand <> "" Then

                K = 0

                If gbMakeDataDump Then

                    s1 = "Resultaat Anload=" & K

                    ToDump(s1)

                End If

                If K <> 0 Then

                    If K = 1 Then

                        SetgsMessage("Geen rapportage mogelijk wegens gebrek aan analyseresultaten")

                    ElseIf K = 2 Then

                    ElseIf K = 5 Then

                        SetgsMessage("Het gebruikte ANL-bestand '" & gsAnalysesNaamBestand & "' is niet beschikbaar of het pad ontbreekt." & ControlChars.CrLf + ControlChars.CrLf & "Ga naar het scherm 'Gegevens over analyseresultaten', selecteer het bestand opnieuw door button 'Selecteren' te klikken en probeer nogmaals in te lezen.", MsgBoxStyle.Exclamation)
                        ANLOADED = 0

                        GoTo 9

                    End If

                    ANLOADED = 0

                    Cursor.Current = Cursors.Default

                    Exit Sub

                End If

            End If

            If gbMakeDataDump Then

                s1 = "Set cursor"

                ToDump(s1)

            End If

            Cursor.Current = Cursors.Default

            If gbMakeDataDump Then

                s1 = "TEXTVERW=" & TEXTVERW

                ToDump(s1)

            End If

            ' TEXTVERW "1" calls WWGO without an error handler. If WWGO returns IFout = 1, the
            ' routine returns at once without the cursor reset at label 9.
            If TEXTVERW = "1" Then

                If gbMakeDataDump Then

                    s1 = "START TEXTVERW=1"

                    ToDump(s1)

                End If

                WWGO(IFout, WAIT)

                If gbMakeDataDump Then

                    s1 = "Ifout=" & IFout.ToString

                    ToDump(s1)

                End If

                If IFout = 1 Then

                    Exit Sub

                End If

            End If

            If TEXTVERW = "4" Then

                If gbMakeDataDump Then

                    s1 = "START TEXTVERW=4"

                    ToDump(s1)

                End If

                ' For TEXTVERW "4", an exception in WWGO jumps to label 2, which sets IFout = 1
                ' and resumes at the next statement, so the IFout test below returns. Other
                ' TEXTVERW values skip WWGO and end at label 9.
                On Error GoTo 2

                WWGO(IFout, WAIT)

                On Error GoTo 0

                If gbMakeDataDump Then

                    s1 = "Ifout=" & IFout.ToString

                    ToDump(s1)

                End If

                If IFout = 1 Then

                    Exit Sub

                End If

            End If

            If gbMakeDataDump Then

                s1 = "Na aanroep WWGO"

                ToDump(s1)

            End If

        End If

9:

        ' Normal end: restores the default cursor.
        Cursor.Current = Cursors.Default

        Application.DoEvents()

        Exit Sub

2:

        ' Handler for the WWGO call: it logs the error text when dumping, sets K and IFout to 1,
        ' and Resume Next continues after the failing call.
        If gbMakeDataDump Then

            s1 = "Error=" & Err.Description.ToString

            ToDump(s1)

        End If

        K = 1

        IFout = 1

        Resume Next

    End Sub

    ''' <summary>
    ''' Finds the script file for the current TYPEONDERZOEK, DOCMODE and TEXTVERW, confirms it can
    ''' be opened, and runs it through WORD0.WWSCRIPT in mode 4 and then mode 3. IERR returns 1 when
    ''' the type is blank, the file cannot be opened or the user declines a fallback; after a
    ''' WWSCRIPT failure it holds what WWSCRIPT set. SCRFILE keeps the chosen path.
    ''' </summary>
    Public Sub STARTVALIDATIE(ByRef IERR As Object)

        Dim i As Object
        Dim msq2 As String
        Dim j As Object
        Dim msq1 As String
        Dim s2 As String
        Dim s3 As String

        msq1 = ""

        msq2 = ""

        ' A blank research type is rejected with message 96 before any lookup.
        If Trim(TYPEONDERZOEK) = "" Then

            VERTAAL.TRANSMSG(96, "", "", "")

            GoTo 1

        End If

        SCRFILE = ""

        j = 0

        ' TEXTVERW picks the extensions: msq2 for a type-specific script and msq1 for the basic
        ' fallback. For example, "2" gives ".WP" and ".LSP". Any other value leaves both empty, so
        ' the names get no extension.
        Select Case TEXTVERW

            Case "1", "4"

                msq2 = ".WW"

                msq1 = ".LSW"

            Case "2", "5"

                msq2 = ".WP"

                msq1 = ".LSP"

            Case "3"

                msq2 = ".IN"

                msq1 = ".LSI"

        End Select

        If gbMakeDataDump Then

            s3 = "STARTVALIDATIE NTOZ=" & NTOZ

            ToDump(s3)

        End If

        If gbMakeDataDump Then

            s3 = "STARTVALIDATIE TYPEONDERZOEK=" & TYPEONDERZOEK

            ToDump(s3)

        End If

        If gbMakeDataDump Then

            s3 = "STARTVALIDATIE DOCMODE=" & DOCMODE

            ToDump(s3)

        End If

        ' Types are matched against TOZ(1..NTOZ) ignoring case, and only the first match is used.
        ' DOCMODE selects the per-type script list, and an empty entry falls back to the BASIS
        ' name with msq1. For example, RAPPORT with TEXTVERW "1" and TOZREPSCR(i) = "X" gives
        ' CheckCfgMap("X.WW").
        For i = 1 To NTOZ

            If LCase(TYPEONDERZOEK) = LCase(TOZ(i)) Then

                If DOCMODE = "RAPPORT" Then

                    If TOZREPSCR(i) = "" Then

                        s3 = "BASISRAP" & msq1

                        SCRFILE = CheckCfgMap(s3)

                    Else

                        s3 = TOZREPSCR(i) & msq2

                        SCRFILE = CheckCfgMap(s3)

                    End If

                ElseIf DOCMODE = "VOORONDERZOEK" Then

                    If TOZVOORSCR(i) = "" Then

                        s3 = "BASISVST" & msq1

                        SCRFILE = CheckCfgMap(s3)

                    Else

                        s3 = TOZVOORSCR(i) & msq2

                        SCRFILE = CheckCfgMap(s3)

                    End If

                ElseIf DOCMODE = "OFFERTE" Then

                    If TOZOFFSCR(i) = "" Then

                        s3 = "BASISOFF" & msq1

                        SCRFILE = CheckCfgMap(s3)

                    Else

                        s3 = TOZOFFSCR(i) & msq2

                        SCRFILE = CheckCfgMap(s3)

                    End If

                ElseIf DOCMODE = "BRIEF" Then

                    If TOZCOVSCR(i) = "" Then

                        s3 = "BASISCOV" & msq1

                        SCRFILE = CheckCfgMap(s3)

                    Else

                        s3 = TOZCOVSCR(i) & msq2

                        SCRFILE = CheckCfgMap(s3)

                    End If

                End If

                ' The file is opened on channel 1 only as a test. Any open failure, including
                ' channel 1 already being in use, jumps to label 2, which sets IERR = 1 and
                ' resumes here, so IERR alone shows whether the file opened.
                IERR = 0

                On Error GoTo 2

                FileOpen(1, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

                On Error GoTo 0

                If IERR = 0 Then

                    ' The test handle is closed before WWSCRIPT reads the file. Mode 4 runs first,
                    ' and a non-zero IERR stops before mode 3.
                    FileClose(1)

                    WORD0.WWSCRIPT(4, SCRFILE, IERR, WAIT)

                    If IERR <> 0 Then

                        Cursor.Current = Cursors.Default

                        ' When TaldatoMode is "3", a failure calls STOPAPP rather than only
                        ' returning.
                        If TaldatoMode = "3" Then
                            STOPAPP()
                            Exit Sub
                        Else

                            Exit Sub

                        End If

                    End If

                    WORD0.WWSCRIPT(3, SCRFILE, IERR, WAIT)

                    If IERR = 1 Then

                        If TaldatoMode = "3" Then
                            STOPAPP()
                        Else

                            Exit Sub

                        End If

                    End If

                Else

                    ' Unreadable file with a name not ending in LSW: ENVISIO modes show a message
                    ' and call STOPAPP. Otherwise message 5 asks whether to fall back, and Yes
                    ' clears SCRFILE and sets j = 2. An unreadable .LSW file sets j = 1, which is
                    ' reported below as message 356.
                    If UCase(Right(Trim(SCRFILE), 3)) <> "LSW" Then

                        If WERKMODUS = "ENVISIO" Or WERKMODUS = "ENVISIO1" Then

                            SetgsMessage("Script bestand " & SCRFILE & " kon niet gelezen worden. Het is niet mogelijk om een export aan te maken." & ControlChars.CrLf & ControlChars.CrLf & "Dit probleem moet opgelost worden voordat u opnieuw gebruik maakt van de rapportagemodule van Envisio!", MsgBoxStyle.Exclamation, "Envisio")

                            STOPAPP()

                        Else

                            If VERTAAL.TRANSMSGFN(5, SCRFILE, "", "") = MsgBoxResult.Yes Then

                                SCRFILE = ""

                                j = 2

                            Else

                                Cursor.Current = Cursors.Default

                                IERR = 1

                                If TaldatoMode = "3" Then
                                    STOPAPP()
                                Else

                                    Exit Sub

                                End If

                            End If

                        End If

                    Else

                        SCRFILE = ""

                        j = 1

                    End If

                End If

                Exit For

            End If

        Next i

        If gbMakeDataDump Then

            s2 = "STARTVALIDATIE SCRFILE A=" & SCRFILE

            ToDump(s2)

        End If

        ' An empty SCRFILE here means one of three cases. No type matched (j = 0), and message 33
        ' asks whether to go on. The basic .LSW file was unreadable (j = 1), which is fatal. Or
        ' the user accepted the fallback (j = 2), and the routine goes on.
        If Trim(SCRFILE) = "" Then

            If j = 0 Then

                If VERTAAL.TRANSMSGFN(33, "", "", "") = MsgBoxResult.No Then

                    Cursor.Current = Cursors.Default

                    IERR = 1

                    If TaldatoMode = "3" Then
                        STOPAPP()
                    Else

                        Exit Sub

                    End If

                End If

            ElseIf j = 1 Then

                VERTAAL.TRANSMSG(356, "", "", "")

                Cursor.Current = Cursors.Default

                IERR = 1

                If TaldatoMode = "3" Then
                    STOPAPP()
                Else

                    Exit Sub

                End If

            ElseIf j = 2 Then

            End If

            ' Falls back to the basic script for DOCMODE. An unrecognised DOCMODE leaves SCRFILE
            ' empty, so the open test below fails and message 356 is shown.
            If DOCMODE = "RAPPORT" Then

                s2 = "BASISRAP" & msq1

                SCRFILE = CheckCfgMap(s2)

            ElseIf DOCMODE = "VOORONDERZOEK" Then

                s2 = "BASISVST" & msq1

                SCRFILE = CheckCfgMap(s2)

            ElseIf DOCMODE = "OFFERTE" Then

                s2 = "BASISOFF" & msq1

                SCRFILE = CheckCfgMap(s2)

            ElseIf DOCMODE = "BRIEF" Then

                s2 = "BASISCOV" & msq1

                SCRFILE = CheckCfgMap(s2)

            End If

            If gbMakeDataDump Then

                s2 = "STARTVALIDATIE SCRFILE B=" & SCRFILE

                ToDump(s2)

            End If

            IERR = 0

            ' Same open test as above: a failure reaches label 2 and comes back with IERR = 1.
            On Error GoTo 2

            FileOpen(1, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            On Error GoTo 0

            If gbMakeDataDump Then

                s2 = "STARTVALIDATIE IERR=" & IERR

                ToDump(s2)

            End If

            If IERR = 0 Then

                FileClose(1)

                WORD0.WWSCRIPT(4, SCRFILE, IERR, WAIT)

                If IERR <> 0 Then

                    Cursor.Current = Cursors.Default

                    If TaldatoMode = "3" Then
                        STOPAPP()
                    Else

                        Exit Sub

                    End If

                End If

                WORD0.WWSCRIPT(3, SCRFILE, IERR, WAIT)

                ' A mode 3 failure here calls STOPAPP in TaldatoMode "3"; otherwise the routine
                ' returns with IERR as WWSCRIPT left it.
                If IERR <> 0 Then

                    If TaldatoMode = "3" Then
                        STOPAPP()
                    End If

                End If

            Else

                VERTAAL.TRANSMSG(356, "", "", "")

                Cursor.Current = Cursors.Default

                IERR = 1

                If TaldatoMode = "3" Then
                    STOPAPP()
                End If

            End If

        End If

        Exit Sub

1:

        ' Reached only from the blank research type check.
        Cursor.Current = Cursors.Default

        IERR = 1

        Application.DoEvents()

        Exit Sub

2:

        ' Handler shared by both FileOpen tests. Resume Next continues at the On Error GoTo 0
        ' after the failing open.
        IERR = 1

        Resume Next

    End Sub

End Module
