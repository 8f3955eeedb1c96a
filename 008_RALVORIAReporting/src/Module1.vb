' Validates report script files before a report is built. Each non-blank, non-comment line is
' split on "|" into fields. Its first field is looked up in a Dutch and an English command table,
' and its field count and the project data the command needs are checked. ValidateScript first
' checks that the file opens, then calls WWSCRIPT twice. WWSCRIPT refills the command tables
' through TRANSSCRPT on every call, and in pass 3 hands each matched line to VALIDEERSCRCOMS,
' which reads fields of the APR data structure. Failures come back through Result and message
' boxes built from gsTranslationReporting, which LoadTextReporting fills; the module also creates
' the asbestos library instance and writes text lines to open file numbers.
Imports RALVORIA.General

Module Module1
    ''' <summary>
    ''' Shared helper object used here for logging, for building messages with SetText and for the
    ''' translation table read in LoadTextReporting. ValidateScript, WWSCRIPT, VALIDEERSCRCOMS and
    ''' LoadTextReporting all call it without checking for Nothing, so it must be assigned before
    ''' any of them runs.
    ''' </summary>
    Public gRALVORIAGeneralDll As RALVORIA_General_Functions
    Public gbActivated As Boolean
    ''' <summary>
    ''' Assigned by LoadInstanceAsbestosDLLSub. It remains Nothing until that constructor call has
    ''' returned at least once.
    ''' </summary>
    Public gsRALVORIAAsbestos As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions
    Public gsDecimalSeperator As String = ","
    Public gsLogFile As String = ""
    ''' <summary>
    ''' Passed as the third argument to every SetText call in this module. It is held as a string
    ''' whose default is "0".
    ''' </summary>
    Public gsShowTranslationNumbers As String = "0"
    ''' <summary>
    ''' Dutch command names, read from index 1 upward. TRANSSCRPT assigns indexes 1 to 372 except a
    ''' few gaps, and some of them only when gsFlagEindcontrole is True. Slot 0 and indexes 373 to
    ''' 400 are never assigned in this module.
    ''' </summary>
    Public RECCODE(400) As String
    ''' <summary>
    ''' English command names on the same indexes as RECCODE. A script line can use either name and
    ''' still resolve to the same index, and therefore to the same REQRUB limit and the same
    ''' VALIDEERSCRCOMS branch.
    ''' </summary>
    Public RECCODEUK(400) As String
    ''' <summary>
    ''' Highest number of fields a line may have for each command index, counting the command field
    ''' itself. Pass 4 rejects lines with more fields, and pass 3 blanks the missing fields of lines
    ''' with fewer before validating them.
    ''' </summary>
    Public REQRUB(400) As Integer
    ''' <summary>
    ''' When True, ValidateScript and WWSCRIPT show a message box in addition to filling Result.
    ''' VALIDEERSCRCOMS shows its box without reading this flag.
    ''' </summary>
    Public lbShowMessage As Boolean = False
    ''' <summary>
    ''' Caption used for every message box shown by this module.
    ''' </summary>
    Public lsSoftwareName As String = "RALVORIA Reporting"
    Public gsInvestigationPlan() As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.InvestigationPlan
    Public giNrInvestigationPlans As Integer
    ''' <summary>
    ''' Message texts filled by LoadTextReporting. The validation code reads indexes 15 to 19, so
    ''' LoadTextReporting has to run before ValidateScript.
    ''' </summary>
    Public gsTranslationReporting() As String
    Public gsDirConfigCentral As String
    ''' <summary>
    ''' WWSCRIPT resets this to 0 at the start of every pass.
    ''' </summary>
    Public HSNUM As Integer
    Public HSOZS As String
    Public RECUT As String
    ''' <summary>
    ''' Read by TRANSSCRPT. When it is True, command names at indexes 280 to 321 are added to both
    ''' tables. Table entries are only ever assigned and never cleared, so names added while the
    ''' flag was True stay recognized later in the same process, even after the flag turns False.
    ''' </summary>
    Public gsFlagEindcontrole As Boolean = False

    ''' <summary>
    ''' Writes Text as one line to the already open file number liFreefile.
    ''' </summary>
    Sub PrintLine_Ext(ByVal liFreefile As Integer, ByVal Text As String)

        ' Nothing becomes an empty string first, so a missing value produces an empty line in the
        ' output and PrintLine never receives Nothing.
        If IsNothing(Text) Then
            Text = ""
        End If

        PrintLine(liFreefile, Text)
    End Sub
    ''' <summary>
    ''' Checks that ScriptFile can be opened, then runs pass 4 (known command words and field
    ''' counts) and pass 3 (project data each command needs). It returns False on the first failure,
    ''' with Result.Result and Result.Message filled in; DataAPR is only read. gRALVORIAGeneralDll
    ''' must be set and LoadTextReporting must have run first, because the messages read
    ''' gsTranslationReporting(15) to (19).
    ''' </summary>
    Function ValidateScript(ByVal ScriptFile As String, ByRef Result As RALVORIA_Reporting_Functions.ASB2APRFile_Result, ByRef DataAPR As GeneralStructures.APRData_Structure) As Boolean
        Dim ichannel As Integer
        Dim lret As Integer
        Dim lsErrormessage As String
        Dim lbResult As Boolean

        lbResult = True

        ' Logging runs only when a log file name has been set. With the empty default, nothing is
        ' logged.
        If gsLogFile <> "" Then
            gRALVORIAGeneralDll.ToLog("STARTVALIDATIE Start")
        End If

        '------Open bestand

        lret = 1
        lsErrormessage = ""
        ' When the file does not exist, the open is not attempted. lret stays 1 and the error text
        ' stays empty, so the reported message is translation text 15 followed by a space.
        If System.IO.File.Exists(ScriptFile) Then
            lret = 0
            ' FreeFile supplies the next unused file number. This number is only used for the
            ' check open and is released again straight afterwards.
            ichannel = FreeFile()

            Try
                ' This open only checks that the file can be read in shared read mode. An
                ' exception is caught here, and its message is appended to the failure text below.
                FileOpen(ichannel, ScriptFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Catch ex As Exception
                lret = 1
                lsErrormessage = ex.Message
            End Try
        End If

        ' The missing-file case and the failed-open case both take this branch, with the same
        ' result code.
        If lret = 1 Then
            If lbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(15, gsTranslationReporting(15), gsShowTranslationNumbers) & " " & lsErrormessage, vbInformation, lsSoftwareName)
            End If
            Result.Result = RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptFileCannotBeOpened
            ' Result.Message holds the same text as the message box, so callers that leave
            ' lbShowMessage False still receive the reason.
            Result.Message = gRALVORIAGeneralDll.SetText(15, gsTranslationReporting(15), gsShowTranslationNumbers) & " " & lsErrormessage
            Return False
        Else
            ' The check channel is closed before the passes run, because each WWSCRIPT call opens
            ' the file again on its own FreeFile number.
            FileClose(ichannel)

            '-----Eerste validatie
            If WWSCRIPT(4, ScriptFile, Result, DataAPR) = False Then
                Return False
            End If

            '-----Tweede validatie
            If WWSCRIPT(3, ScriptFile, Result, DataAPR) = False Then
                Return False
            End If

        End If


        Return True
    End Function
    ''' <summary>
    ''' Reads the whole script once for the given pass. In pass 4 it checks that every command is
    ''' known and within its REQRUB limit. In pass 3 it sends every known command to
    ''' VALIDEERSCRCOMS. It returns False at the first failing line, after filling Result and
    ''' closing the file, and returns True once end of file is reached with no failure.
    ''' </summary>
    Function WWSCRIPT(ByVal IPASS As Integer, ByVal Scriptfile As String, ByRef Result As RALVORIA_Reporting_Functions.ASB2APRFile_Result, ByRef DataAPR As GeneralStructures.APRData_Structure) As Boolean
        Dim nfile As Integer
        Dim nkolom As Integer
        Dim ncol As Integer
        ' Static, so field values are kept between lines and between calls. A line with fewer
        ' fields leaves older values in the higher slots, which is why pass 3 blanks them before
        ' validating. The array has indexes 0 to 50, which matches MAXRUB.
        Static NBLOC(50) As String
        Dim iblock As Integer
        Dim ISCALC, ISCALL As Integer
        Dim ICODE2 As Integer
        Dim MCOM As Integer
        Dim SCRIPLINE As String
        Dim J As Integer
        Dim lrecexist As Boolean

        Dim lbFirstTime As Boolean
        Dim lbAcceptAll As Boolean

        ' Upper bound of the command index scan. It equals the declared size of RECCODE, RECCODEUK
        ' and REQRUB.
        Dim MAXREC As Integer = 400
        ' Most fields a line may carry. When a 51st separator-terminated field is found, pass 4
        ' reports the too-many-fields error.
        Dim MAXRUB As Integer = 50
        ' Field separator. Every field, including the last one, must end with it, because any text
        ' after the final separator is not stored.
        Dim SCRDEL As String = "|"
        Dim liOpenerror As Integer
        Dim lsOpenerror As String
        Dim lsTableFormat_Font As String
        Dim lsTableFormat_Fontsize As String


        ' The tables are rebuilt on every pass, so a change to gsFlagEindcontrole between calls
        ' takes effect from the next pass onward.
        Call TRANSSCRPT()


        MCOM = 0
        HSNUM = 0
        ISCALC = 0
        ISCALL = 0
        lbFirstTime = False
        lrecexist = False
        lbAcceptAll = False

        '-------------------------------------------------------------------------
        'Settings voor font in tabellen
        lsTableFormat_Fontsize = "12"
        lsTableFormat_Font = "Times New Roman"
        '-------------------------------------------------------------------------

        '-----Openen scriptbestand

        liOpenerror = 0
        lsOpenerror = ""


        ' A new file number is taken on each call. Every return after a successful open, whether
        ' it fails or succeeds, closes this number first.
        nfile = FreeFile()

        Try
            FileOpen(nfile, Scriptfile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        Catch ex As Exception
            liOpenerror = 1
            lsOpenerror = ex.Message
        End Try

        If liOpenerror = 0 Then

            ' The loop continues until EOF reports the end of the file. Lines are read one at a
            ' time with LineInput.
            Do While EOF(nfile) = 0


                SCRIPLINE = LineInput(nfile)
                ' Leading and trailing blanks are trimmed before the empty-line and comment tests,
                ' so an indented comment line is still skipped.
                SCRIPLINE = Trim(SCRIPLINE)


                MCOM = MCOM + 1


                ' nkolom counts the fields found so far, and iblock is the 1-based position where
                ' the next field starts. Both start again for each line.
                nkolom = 0
                iblock = 1


                ' Lines that are empty after trimming are skipped in every pass without any field
                ' parsing.
                If SCRIPLINE = "" Then
                    GoTo LSKIP
                End If
                ' A line whose first non-blank character is an apostrophe is treated as a comment
                ' and skipped in every pass.
                If Left(SCRIPLINE, 1) = "'" Then
                    GoTo LSKIP
                End If

' Each round looks for the next separator from iblock and stores the text in between as the next
' field. Example: "TEKST|Hallo|" gives field 1 "TEKST" (separator at 6, iblock becomes 7) and
' field 2 "Hallo" (separator at 12). After that no separator is found, so nkolom is 2. With
' "tekst|abc" only "tekst" is stored, because abc has no closing separator.
L100:
                J = InStr(iblock, SCRIPLINE, SCRDEL)
                ' InStr returns 0 when no separator is left, and also once iblock has moved past
                ' the end of the line. Either case ends the field scan.
                If J >= iblock Then
                    ' This limit is checked in every pass except pass 3. In pass 3 the limit is
                    ' not checked here, because pass 4 has already rejected such lines.
                    If nkolom = MAXRUB And IPASS <> 3 Then
                        '-----Te veel kolommen
                        FileClose(nfile)
                        If lbShowMessage Then
                            MsgBox(gRALVORIAGeneralDll.SetText(16, gsTranslationReporting(16), gsShowTranslationNumbers) & " " & Scriptfile _
                                & gRALVORIAGeneralDll.SetText(17, gsTranslationReporting(17), gsShowTranslationNumbers) & " " & SCRIPLINE, vbInformation, lsSoftwareName)
                        End If
                        Result.Result = RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptRowNotCorrect
                        Result.Message = gRALVORIAGeneralDll.SetText(16, gsTranslationReporting(16), gsShowTranslationNumbers) & " " & Scriptfile _
                                & gRALVORIAGeneralDll.SetText(17, gsTranslationReporting(17), gsShowTranslationNumbers) & " " & SCRIPLINE & " (>" & MAXRUB.ToString & ")"
                        Return False
                    Else
                        nkolom = nkolom + 1
                        ' Mid takes the J - iblock characters that come before the separator. An
                        ' empty field, as in the second field of "A||", is stored as an empty
                        ' string.
                        NBLOC(nkolom) = Mid(SCRIPLINE, iblock, J - iblock)
                    End If

                    ' Scanning resumes just after the separator that was found, and GoTo L100 goes
                    ' round again.
                    iblock = J + 1
                    GoTo L100
                Else
                    ' A line without any | has no command field. The separator itself matches no
                    ' command, so such a line is rejected as an invalid record type.
                    If nkolom = 0 Then
                        NBLOC(1) = SCRDEL
                    End If
                    ' Only the command field is trimmed and upper-cased. Command names therefore
                    ' match regardless of case, while the other fields keep their spacing and
                    ' case.
                    NBLOC(1) = UCase(Trim(NBLOC(1)))
                End If

                If IPASS = 2 Then

                ElseIf IPASS = 3 Then

                    ' Each index is compared with both its Dutch and its English name. The scan
                    ' covers all MAXREC indexes instead of stopping at the first match, so a name
                    ' found at several indexes is validated once for each of them.
                    For ICODE2 = 1 To MAXREC

                        If NBLOC(1) = RECCODE(ICODE2) Or NBLOC(1) = RECCODEUK(ICODE2) Then

                            ' A line with more fields than REQRUB allows is passed over here
                            ' without a report. Pass 4 reports those lines.
                            If nkolom <= REQRUB(ICODE2) Then

                                ' Example: REQRUB(50) is 4. For "BOUWGESCHIEDENIS|1|" (2 fields),
                                ' NBLOC(3) and NBLOC(4) are set to empty, so older values cannot
                                ' leak into the check, and VALIDEERSCRCOMS sees field 2 as "1".
                                If nkolom < REQRUB(ICODE2) Then
                                    For ncol = nkolom + 1 To REQRUB(ICODE2)
                                        NBLOC(ncol) = ""
                                    Next
                                End If

                                If lbAcceptAll = False Or NBLOC(1) = "BOORSTATENBORINGEN" Then

                                    liOpenerror = 0
                                    ' The whole NBLOC array is passed in and read there as
                                    ' RUBRIEK. On failure, this pass closes the file and returns
                                    ' right away, so later lines are not checked.
                                    If VALIDEERSCRCOMS(ICODE2, NBLOC, Result, DataAPR) = False Then
                                        FileClose(nfile)
                                        Return False
                                    End If

                                End If

                            End If

                        End If
                    Next

                    ' In pass 3, lines whose command matches no index also arrive here and are
                    ' accepted, because pass 4 has already rejected them.
                    GoTo LDOCOM

                ElseIf IPASS = 4 Then

                    ' Pass 4 only checks command names and field counts. DataAPR is not read in
                    ' this pass.
                    For ICODE2 = 1 To MAXREC

                        ' The first matching index decides the outcome, and the jump to LDOCOM
                        ' ends the scan for this line.
                        If NBLOC(1) = RECCODE(ICODE2) Or NBLOC(1) = RECCODEUK(ICODE2) Then

                            ' Example: REQRUB(2) is 1, so "PAGINA|extra|" with 2 fields fails
                            ' here, while "PAGINA" on its own (counted as 0 fields) passes.
                            If nkolom > REQRUB(ICODE2) Then
                                FileClose(nfile)
                                If lbShowMessage Then
                                    MsgBox(gRALVORIAGeneralDll.SetText(16, gsTranslationReporting(16), gsShowTranslationNumbers) & " " & Scriptfile _
                                        & gRALVORIAGeneralDll.SetText(17, gsTranslationReporting(17), gsShowTranslationNumbers) & " " & SCRIPLINE, vbInformation, lsSoftwareName)
                                End If
                                Result.Result = RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptRowNotCorrect
                                Result.Message = gRALVORIAGeneralDll.SetText(16, gsTranslationReporting(16), gsShowTranslationNumbers) & " " & Scriptfile _
                                        & gRALVORIAGeneralDll.SetText(17, gsTranslationReporting(17), gsShowTranslationNumbers) & " " & SCRIPLINE & " (>" & MAXRUB.ToString & ")"
                                Return False
                            End If

                            GoTo LDOCOM

                        End If
                    Next

                End If

                '-----Nieuwe record type?
                FileClose(nfile)

                If lbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(18, gsTranslationReporting(18), gsShowTranslationNumbers) & " " & Scriptfile _
                        & gRALVORIAGeneralDll.SetText(17, gsTranslationReporting(17), gsShowTranslationNumbers) & " " & SCRIPLINE, vbInformation, lsSoftwareName)
                End If
                Result.Result = RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptRowNotCorrect
                Result.Message = gRALVORIAGeneralDll.SetText(18, gsTranslationReporting(18), gsShowTranslationNumbers) & " " & Scriptfile _
                        & gRALVORIAGeneralDll.SetText(17, gsTranslationReporting(17), gsShowTranslationNumbers) & " " & SCRIPLINE & " (>" & MAXRUB.ToString & ")"
                Return False

' Both labels mark the end of one line's processing. Matched commands jump to LDOCOM, blank and
' comment lines jump to LSKIP, and the loop then reads the next line.
LDOCOM:

LSKIP:

            Loop

            ' Normal end-of-file path. The file is closed here before the pass reports success.
            FileClose(nfile)

            If IPASS = 2 Then

            End If
        Else

            If lbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(15, gsTranslationReporting(15), gsShowTranslationNumbers) & " " & lsOpenerror, vbInformation, lsSoftwareName)

            End If
            ' If the file cannot be opened, the result code and message are the same as those from
            ' the check open in ValidateScript.
            Result.Result = RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptFileCannotBeOpened
            Result.Message = gRALVORIAGeneralDll.SetText(15, gsTranslationReporting(15), gsShowTranslationNumbers) & " " & lsOpenerror
            Return False

        End If

        ' Reaching end of file with no failing line means the pass succeeded.
        Return True
    End Function

    ''' <summary>
    ''' Checks that the project data needed by the command at index ICODE2 is filled in. Listed
    ''' indexes require one or more DataAPR text fields that are neither Nothing nor blank after
    ''' trimming, and any index not listed passes. When a value is missing, it shows a message box
    ''' with the Dutch command name, sets Result to ScriptRowNotCorrect with the index number in the
    ''' message, and returns False.
    ''' </summary>
    Function VALIDEERSCRCOMS(ByVal ICODE2 As Integer, ByVal RUBRIEK() As String, ByRef Result As RALVORIA_Reporting_Functions.ASB2APRFile_Result, ByRef DataAPR As GeneralStructures.APRData_Structure) As Boolean
        Dim SCRCOD As String
        Dim lsWWSCODE As String
        SCRCOD = "|"
        lsWWSCODE = ""
        Dim IC As Integer
        ' IC keeps the index so the failure message at L140 can name the command.
        IC = ICODE2

        If ICODE2 = 1 Then

        ElseIf ICODE2 = 11 Then
            ' When DataAPR.Complex is True, the checks for the location address (11), the town
            ' (12) and the location postcode (24) are skipped and these commands pass.
            If DataAPR.Complex = False Then
                If IsNothing(DataAPR.LokatieAdres) OrElse Trim(DataAPR.LokatieAdres) = "" Then
                    GoTo L140
                End If
            End If
        ElseIf ICODE2 = 12 Then
            If DataAPR.Complex = False Then
                If IsNothing(DataAPR.Plaatsnaam) OrElse Trim(DataAPR.Plaatsnaam) = "" Then
                    GoTo L140
                End If
            End If
        ElseIf ICODE2 = 16 Then
            ' Index 16 needs ContTitle, ContFore and ContLast. The checks run in that order, and
            ' the first empty one fails the command.
            If IsNothing(DataAPR.ContTitle) OrElse Trim(DataAPR.ContTitle) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.ContFore) OrElse Trim(DataAPR.ContFore) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.ContLast) OrElse Trim(DataAPR.ContLast) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 17 Then
            If IsNothing(DataAPR.KlantBedNaam) OrElse Trim(DataAPR.KlantBedNaam) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 18 Then
            If IsNothing(DataAPR.KlantPostcode) OrElse Trim(DataAPR.KlantPostcode) = "" Then

                GoTo L140
            End If
        ElseIf ICODE2 = 20 Then
            ' Index 20 needs Opdrachtgever together with the contact name fields, KlantAdres and
            ' KlantPostcode. As above, the first empty field in this order is the one that fails
            ' the command.
            If IsNothing(DataAPR.Opdrachtgever) OrElse Trim(DataAPR.Opdrachtgever) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.ContTitle) OrElse Trim(DataAPR.ContTitle) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.ContFore) OrElse Trim(DataAPR.ContFore) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.ContLast) OrElse Trim(DataAPR.ContLast) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.KlantAdres) OrElse Trim(DataAPR.KlantAdres) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.KlantPostcode) OrElse Trim(DataAPR.KlantPostcode) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 21 Then
            If IsNothing(DataAPR.Opdrachtgever) OrElse Trim(DataAPR.Opdrachtgever) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 23 Then
            ' Indexes sent straight to L0 need no project data and pass at once, just like indexes
            ' that have no branch at all.
            GoTo L0
        ElseIf ICODE2 = 24 Then
            If DataAPR.Complex = False Then
                If IsNothing(DataAPR.PostcodeLokatie) OrElse Trim(DataAPR.PostcodeLokatie) = "" Then
                    GoTo L140
                End If
            End If
        ElseIf ICODE2 = 27 Then
            ' EIGENAAR (27) and EIGENDOMZIN (32) both depend on EigenaarNaam, so an empty owner
            ' name fails either command.
            If IsNothing(DataAPR.EigenaarNaam) OrElse Trim(DataAPR.EigenaarNaam) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 28 Then
            If IsNothing(DataAPR.Gemeente) OrElse Trim(DataAPR.Gemeente) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 29 Then
            If IsNothing(DataAPR.ProjectOmschrijvingKort) OrElse Trim(DataAPR.ProjectOmschrijvingKort) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 32 Then
            If IsNothing(DataAPR.EigenaarNaam) OrElse Trim(DataAPR.EigenaarNaam) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 34 Then
            ' OPPERVLAKTEZIN (34) and OPPERVLAKTE (91) both need Oppervlak, while
            ' OPPERVLAKTEBEBOUWD (90) needs OppervlakBebouwd.
            If IsNothing(DataAPR.Oppervlak) OrElse Trim(DataAPR.Oppervlak) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 35 Then
            ' Indexes 35 to 38 each need one contact or client field, the same fields that 16 and
            ' 20 check as a group.
            If IsNothing(DataAPR.ContTitle) OrElse Trim(DataAPR.ContTitle) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 36 Then
            If IsNothing(DataAPR.ContFore) OrElse Trim(DataAPR.ContFore) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 37 Then
            If IsNothing(DataAPR.ContLast) OrElse Trim(DataAPR.ContLast) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 38 Then
            If IsNothing(DataAPR.KlantAdres) OrElse Trim(DataAPR.KlantAdres) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 39 Then
            GoTo L0
        ElseIf ICODE2 = 40 Then
            GoTo L0
        ElseIf ICODE2 = 41 Then
            GoTo L0
        ElseIf ICODE2 = 42 Then
            GoTo L0
        ElseIf ICODE2 = 43 Then
            GoTo L0
        ElseIf ICODE2 = 44 Then
            GoTo L0
        ElseIf ICODE2 = 45 Then
            GoTo L0
        ElseIf ICODE2 = 46 Then
            GoTo L0
        ElseIf ICODE2 = 47 Then
            GoTo L0
        ElseIf ICODE2 = 48 Then
            GoTo L0
        ElseIf ICODE2 = 49 Then
            GoTo L0
        ElseIf ICODE2 = 50 Then
            ' Index 50 needs Bouwgeschiedenis only when field 2 is not "0". After the padding in
            ' pass 3, a missing field 2 is an empty string, which is not "0", so the data is
            ' required in that case too.
            If RUBRIEK(2) <> "0" Then
                If IsNothing(DataAPR.Bouwgeschiedenis) OrElse Trim(DataAPR.Bouwgeschiedenis) = "" Then
                    GoTo L140
                End If
            End If
        ElseIf ICODE2 = 52 Then
            GoTo L0
        ElseIf ICODE2 = 58 Then
            If IsNothing(DataAPR.LocatieOmschrijving) OrElse Trim(DataAPR.LocatieOmschrijving) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 70 Then
            GoTo L0
        ElseIf ICODE2 = 74 Or ICODE2 = 105 Then
            GoTo L0
        ElseIf ICODE2 = 86 Then
            ' Index 86 needs ContLast, KlantAdres and KlantPostcode.
            If IsNothing(DataAPR.ContLast) OrElse Trim(DataAPR.ContLast) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.KlantAdres) OrElse Trim(DataAPR.KlantAdres) = "" Then
                GoTo L140
            End If
            If IsNothing(DataAPR.KlantPostcode) OrElse Trim(DataAPR.KlantPostcode) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 89 Then
            If IsNothing(DataAPR.ContLast) OrElse Trim(DataAPR.ContLast) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 90 Then
            If IsNothing(DataAPR.OppervlakBebouwd) OrElse Trim(DataAPR.OppervlakBebouwd) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 91 Then
            If IsNothing(DataAPR.Oppervlak) OrElse Trim(DataAPR.Oppervlak) = "" Then
                GoTo L140
            End If

        ElseIf ICODE2 = 106 Then
            GoTo L0
        ElseIf ICODE2 = 107 Then
            GoTo L0
        ElseIf ICODE2 = 108 Then
            GoTo L0
        ElseIf ICODE2 = 109 Then
            If IsNothing(DataAPR.Telefoon) OrElse Trim(DataAPR.Telefoon) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 110 Then
            GoTo L0
        ElseIf ICODE2 = 111 Then
            If IsNothing(DataAPR.KlantNummer) OrElse Trim(DataAPR.KlantNummer) = "" Then
                GoTo L140
            End If
        ElseIf ICODE2 = 148 Then
            GoTo L0
        ElseIf ICODE2 = 149 Then
            GoTo L0
        ElseIf ICODE2 = 150 Then
            GoTo L0
        ElseIf ICODE2 = 151 Then
            GoTo L0
        ElseIf ICODE2 = 156 Then
            GoTo L0
        ElseIf ICODE2 = 180 Or ICODE2 = 181 Then
            GoTo L0

        End If
' L0 is the success exit. Control also falls through to it after any branch whose checks all pass.
L0:
        Return True
' L140 is the single failure exit for every check above.
L140:
        ' This box is shown without reading lbShowMessage, and it names the command by its Dutch
        ' name from RECCODE, even when the script used the English name.
        MsgBox(gRALVORIAGeneralDll.SetText(19, gsTranslationReporting(19), gsShowTranslationNumbers) & " " & RECCODE(IC), vbInformation, lsSoftwareName)
        Result.Result = RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptRowNotCorrect
        ' Result.Message names the command by index number instead. For example, an empty client
        ' name on KLANTNAAM gives translation text 19, a space and "17".
        Result.Message = gRALVORIAGeneralDll.SetText(19, gsTranslationReporting(19), gsShowTranslationNumbers) & " " & CStr(IC)
        Return False
    End Function
    ''' <summary>
    ''' Fills the three parallel tables that WWSCRIPT matches against: RECCODE with Dutch command
    ''' names, RECCODEUK with English ones and REQRUB with the field limit of each index. Both names
    ''' at one index share its limit and its VALIDEERSCRCOMS branch. Index numbers therefore have to
    ''' stay aligned across all three tables and with the branch numbers in VALIDEERSCRCOMS.
    ''' </summary>
    Sub TRANSSCRPT()
        RECCODE(1) = "TEKST"
        RECCODE(2) = "PAGINA"
        RECCODE(3) = "INHOUD"
        RECCODE(4) = "HOOFDSTUK"
        RECCODE(5) = "SECTIE"
        RECCODE(6) = "BIJLAGE"
        RECCODE(7) = "FOOTER1A"
        RECCODE(8) = "FOOTER1B"
        RECCODE(9) = "FOOTER2A"
        RECCODE(10) = "FOOTER2B"
        RECCODE(11) = "LOCATIE"
        RECCODE(12) = "PLAATSNAAM"
        RECCODE(13) = "AUTEUR"
        RECCODE(14) = "REPORTDATE"
        RECCODE(15) = "TELEFOON"
        RECCODE(16) = "CONTACTPERSOON"
        RECCODE(17) = "KLANTNAAM"
        RECCODE(18) = "KLANTPOSTCODE"
        RECCODE(19) = "PROJECTNUMMER"
        RECCODE(20) = "PROJECTTABEL"
        RECCODE(21) = "OPDRACHTGEVER"
        RECCODE(22) = "MIJNBEDRIJF"
        RECCODE(23) = "TYPEONDERZOEK"
        RECCODE(24) = "POSTCODELOCATIE"
        RECCODE(25) = "SUBSECTIE"
        RECCODE(26) = "LABNAAM"
        RECCODE(27) = "EIGENAAR"
        RECCODE(28) = "GEMEENTE"
        RECCODE(29) = "PROJECTOMSCHRIJVING"
        RECCODE(30) = "AANGETROFFENASBESTSAMENVATTING"
        RECCODE(31) = "AANGETROFFENASBESTTABEL"
        RECCODE(32) = "EIGENDOMZIN"
        RECCODE(33) = "FOTOPROJECT"
        RECCODE(34) = "OPPERVLAKTEZIN"
        RECCODE(35) = "CONTACTTITEL"
        RECCODE(36) = "CONTACTVOORLETTERS"
        RECCODE(37) = "CONTACTACHTERNAAM"
        RECCODE(38) = "KLANTADRES"
        RECCODE(39) = "TYPEINVENTARISATIE"
        RECCODE(40) = "DATUMUITVOERING"
        RECCODE(41) = "NAAMUITVOERDER"
        RECCODE(42) = "ONDERZOCHTERUIMTEN"
        RECCODE(43) = "NIETINSPECTEERBAREOBJECTEN"
        RECCODE(44) = "OPPERVLAKTEASBEST"
        RECCODE(45) = "RESULTATENVISUELEINSPECTIE"
        RECCODE(46) = "RESULTATENSAMENVATTING"
        RECCODE(47) = "TESANERENRUIMTEN"
        RECCODE(48) = "GENOMENMONSTERS"
        RECCODE(49) = "AANGETROFFENASBEST"
        RECCODE(50) = "BOUWGESCHIEDENIS"
        RECCODE(51) = "RECENTESANERINGEN"
        RECCODE(52) = "FOTOSBIJLAGEN"
        RECCODE(53) = "OPMERKINGEN"
        RECCODE(54) = "INSPECTIEFORMULIER"
        RECCODE(55) = "SECTIENIEUW"
        RECCODE(56) = "PAGINAORIENTATIE"
        RECCODE(57) = "MATERIALEN"
        RECCODE(58) = "BESCHRIJVINGLOCATIE"
        RECCODE(59) = "RISICOPUNTENTABEL"
        RECCODE(60) = "GEENASBESTAANGETROFFENTABEL"
        RECCODE(61) = "xxxxxxxxxxxx"
        RECCODE(62) = "RESEARCHBRONNEN"
        RECCODE(63) = "RESEARCHAANDACHTSPUNTEN"
        RECCODE(64) = "RESEARCHNIETAANDACHTSPUNTEN"
        RECCODE(65) = "BEPALINGSMETHODERISICOPUNTEN"
        RECCODE(66) = "PROJECTSPECIFIEKEBEPERKINGENINSPECTIE"
        RECCODE(67) = "CONCLUSIESPERPRIORITEIT"
        RECCODE(68) = "RESULTATENANALYSESTABEL"
        RECCODE(69) = "OVERIGEINFORMATIEINVENTARISATIE"
        RECCODE(70) = "CONCLUSIES"
        RECCODE(71) = "AANGETROFFENASBESTFOTO"
        RECCODE(72) = "NIETINSPECTEERBAREOBJECTENZIN"
        RECCODE(73) = "AANVULLENDEINFORMATIEINSPECTIE"
        RECCODE(74) = "SITUATIESCHETS"
        RECCODE(75) = "ANALYSERESULTATEN"
        RECCODE(76) = "SMARTDOCUMENTEN"
        RECCODE(77) = "BIJLAGE_ANALYSERESULTATEN"
        RECCODE(78) = "BIJLAGE_SMARTDOCUMENTEN"
        RECCODE(79) = "TABEL"
        RECCODE(80) = "EINDETABEL"
        RECCODE(81) = "VOLGENDECEL"
        RECCODE(82) = "COMPRESSTABEL"
        RECCODE(83) = "MIJNFAX"
        RECCODE(84) = "INPUTBOX"
        RECCODE(85) = "VARIABELE"
        RECCODE(86) = "ADRESERING"
        RECCODE(87) = "DATUMVANDAAG"
        RECCODE(88) = "TABELKOLOMBREEDTE"
        RECCODE(89) = "AANHEF"
        RECCODE(90) = "OPPERVLAKTEBEBOUWD"
        RECCODE(91) = "OPPERVLAKTE"
        RECCODE(92) = "CENTREREN"
        RECCODE(93) = "VET"
        RECCODE(94) = "CURSIEF"
        RECCODE(95) = "LINKSUITLIJNEN"
        RECCODE(96) = "ALINEA"
        RECCODE(97) = "REGEL"
        RECCODE(98) = "MIJNADRES"
        RECCODE(99) = "MIJNPLAATS"
        RECCODE(100) = "MACRO"
        RECCODE(101) = "AUTEUREMAIL"
        RECCODE(102) = "WEBSITE"
        RECCODE(103) = "MIJNEMAIL"
        RECCODE(104) = "TELEFOONAUTEUR"
        RECCODE(105) = "BIJLAGE_SITUATIESCHETS"
        RECCODE(106) = "KLANTAFDELING"
        RECCODE(107) = "KLANTRECHTSPERSOON"
        RECCODE(108) = "KLANTLAND"
        RECCODE(109) = "KLANTTELEFOON"
        RECCODE(110) = "KLANTFAX"
        RECCODE(111) = "KLANTNUMMER"
        RECCODE(112) = "PROJECTLEIDER"
        RECCODE(113) = "PROJECTLEIDERTELEFOON"
        RECCODE(114) = "PROJECTLEIDEREMAIL"
        RECCODE(115) = "GENOMENMONSTERSTEKST"
        RECCODE(116) = "xxxxxxxxxxxx"
        RECCODE(117) = "xxxxxxxxxxxx"
        RECCODE(118) = "xxxxxxxxxxxx"
        RECCODE(119) = "xxxxxxxxxxxx"
        RECCODE(120) = "xxxxxxxxxxxx"
        RECCODE(121) = "xxxxxxxxxxxx"
        RECCODE(122) = "xxxxxxxxxxxx"
        RECCODE(123) = "xxxxxxxxxxxx"
        RECCODE(124) = "LABPROJECTBESCHRIJVINGSREGEL"
        RECCODE(125) = "LABAANKOMST"
        RECCODE(126) = "LABUITVOERING"
        RECCODE(127) = "LABPROJECTNUMMER"
        RECCODE(128) = "LABCERTIFICAATNUMMER"
        RECCODE(129) = "LABCOORDINATOR"
        RECCODE(130) = "xxxxxxxxxxxx"
        RECCODE(131) = "xxxxxxxxxxxx"
        RECCODE(132) = "xxxxxxxxxxxx"
        RECCODE(133) = "RECHTSUITLIJNEN"
        RECCODE(134) = "xxxxxxxxxxxx"
        RECCODE(135) = "xxxxxxxxxxxx"
        RECCODE(136) = "xxxxxxxxxxxx"
        RECCODE(137) = "xxxxxxxxxxxx"
        RECCODE(138) = "xxxxxxxxxxxx"
        RECCODE(139) = "xxxxxxxxxxxx"
        RECCODE(140) = "xxxxxxxxxxxx"
        RECCODE(141) = "xxxxxxxxxxxx"
        RECCODE(142) = "xxxxxxxxxxxx"
        RECCODE(143) = "xxxxxxxxxxxx"
        RECCODE(144) = "xxxxxxxxxxxx"
        RECCODE(145) = "xxxxxxxxxxxx"
        RECCODE(146) = "XCOORDINAAT"
        RECCODE(147) = "YCOORDINAAT"
        RECCODE(148) = "AFWIJKINGEN"
        RECCODE(149) = "ONVOLLEDIGONDERZOEK"
        RECCODE(150) = "TYPE0ONDERZOEKREDEN"
        RECCODE(151) = "TYPE0ONDERZOEKADVIES"
        RECCODE(152) = "TYPEBONDERZOEKREDEN"
        RECCODE(153) = "TYPEBONDERZOEKADVIES"
        RECCODE(154) = "ONVOORZIENOBJECTEN"
        RECCODE(155) = "MIJNCERTIFICAAT"
        RECCODE(156) = "AUTORISATIEDATUM"
        RECCODE(157) = "RISICOKLASSENTABEL"
        RECCODE(158) = "EVALUATIEFORMULIER"
        RECCODE(159) = "INVOEGENWORDDOC"
        RECCODE(160) = "SCAUITVOERDER"
        RECCODE(161) = "AANTALBRONNEN"
        RECCODE(162) = "AANTALMONSTERS"
        RECCODE(163) = "GEBOORTEDATUMUITVOERDER"
        RECCODE(164) = "SANERINGSURGENTIETABEL"
        RECCODE(165) = "ONDERWERPINVENTARISATIE"
        RECCODE(166) = "INVENTARISATIEONDERWERP"
        RECCODE(167) = "ADRESERINGFACTUUR"
        RECCODE(168) = "FACTUURADRESERING"
        RECCODE(169) = "FACTUURNUMMER"
        RECCODE(170) = "FACTUURDEBITEURENNUMMER"
        RECCODE(171) = "FACTUURPRIJZEN"
        RECCODE(172) = "FACTUURPRIJSTOTAALEXCLBTW"
        RECCODE(173) = "FACTUURPRIJSTOTAALINCLBTW"
        RECCODE(174) = "FACTUURBTW"
        ' Index 175 is assigned in none of the three tables, so its slots keep their defaults:
        ' Nothing for the names and 0 for the limit.
        RECCODE(176) = "ONDERSTREPEN"
        RECCODE(177) = "OMVANGONDERZOEK"
        RECCODE(178) = "RISICOBEOORDELING"
        RECCODE(179) = "DOELRAPPORT"
        RECCODE(180) = "VERVALDATUMRAPPORT"
        RECCODE(181) = "DATUMVERVALRAPPORT"
        RECCODE(182) = "OMVANGONDERZOEKKORT"
        RECCODE(183) = "KLANTEMAIL"
        RECCODE(184) = "INVENTARISATIEAGVOLLEDIG"
        RECCODE(185) = "SYMBOOLINVOEGEN"
        RECCODE(186) = "TOEKOMSTIGGEBRUIK"
        RECCODE(187) = "TYPEBONDERZOEKTABEL"
        RECCODE(188) = "AANGETROFFENASBESTFOTOVARIANT1"
        RECCODE(189) = "DIRECTIEVOERDER"
        RECCODE(190) = "PROJECTBEGELEIDING"
        RECCODE(191) = "ASBESTVERWIJDERINGSBEDRIJF"
        RECCODE(192) = "LABORATORIUMVOORVRIJGAVE"
        RECCODE(193) = "ASBESTINVENTARISATIEBEDRIJFEXTERN"
        RECCODE(194) = "ASBESTINVENTARISATIEBEDRIJFEXTERNASCERTCODE"
        RECCODE(195) = "ORDERNUMMER"
        RECCODE(196) = "TYPEINVENTARISATIETABEL"
        RECCODE(197) = "DOELRAPPORTTABEL"
        RECCODE(198) = "OMVANGONDERZOEKTABEL"
        RECCODE(199) = "TYPE0ONDERZOEKADVIESTABEL"
        RECCODE(200) = "TYPEBONDERZOEKFOTOBIJLAGE"
        RECCODE(201) = "DESKRESEARCHBIJLAGEFORMULIER"
        RECCODE(202) = "KADASTRALETEKENING"
        RECCODE(203) = "LOCATIEINGEBRUIK"
        RECCODE(204) = "DESKRESEARCHBRONNENTABEL"
        RECCODE(205) = "MOGELIJKAANWEZIGETOEPASSINGEN"
        RECCODE(206) = "EERDERUITGEVOERDONDERZOEK"
        RECCODE(207) = "GEBRUIKSDOELEINDE"
        RECCODE(208) = "BOUWJAAR"
        RECCODE(209) = "AANGETROFFENASBESTSAMENVATTINGKORT"
        RECCODE(210) = "BOUWWERK"
        RECCODE(211) = "GENOMENMONSTERS1"
        RECCODE(212) = "AANLEIDINGINVENTARISATIE"
        RECCODE(213) = "AANGETROFFENASBESTTABEL1"
        RECCODE(214) = "DESKRESEARCHBRONNEN"
        RECCODE(215) = "AANVULLENDLUCHTONDERZOEK"
        RECCODE(216) = "AANVULLENDLUCHTONDERZOEKJANEE"
        RECCODE(217) = "GEVAARLIJKESITUATIES"
        RECCODE(218) = "GEVAARLIJKESITUATIESJANEE"
        RECCODE(219) = "ADVIESKORTETERMIJN"
        RECCODE(220) = "ADVIESLANGETERMIJN"
        RECCODE(221) = "AANVULLENDONDERZOEK"
        RECCODE(222) = "AANVULLENDONDERZOEKJANEE"
        RECCODE(223) = "OPDRACHTOMSCHRIJVING"
        RECCODE(224) = "UITSLUITINGENENBEPERKINGENTABEL"
        RECCODE(225) = "UITSLUITINGENTABEL"
        RECCODE(226) = "BEPERKINGENTABEL"
        RECCODE(227) = "RISICOBEOORDELINGTABEL"
        RECCODE(228) = "FOTOPROJECTALL"
        RECCODE(229) = "RISICOKLASSENAANTAL"
        RECCODE(230) = "FORMULIERVARIABELE"
        RECCODE(231) = "VARIABELEFORMULIER"
        RECCODE(232) = "VERSIENUMMERRAPPORT"
        RECCODE(233) = "RAPPORTVERSIENUMMER"
        RECCODE(234) = "REPEATSTART"
        RECCODE(235) = "REPEATEIND"
        RECCODE(236) = "HERHALENSTART"
        RECCODE(237) = "HERHALENEIND"
        RECCODE(238) = "RAPPORTSTATUS"
        RECCODE(239) = "STATUSRAPPORT"
        RECCODE(240) = "BOUWLAGEN"
        RECCODE(241) = "KELDER"
        RECCODE(242) = "ZOLDER"
        RECCODE(243) = "FUNCTIELOCATIE"
        RECCODE(244) = "VERVOLGAANPAK"
        RECCODE(245) = "AANPAKVERVOLG"
        RECCODE(246) = "EIGENAARADRES"
        RECCODE(247) = "EIGENAARPOSTCODE"
        RECCODE(248) = "EIGENAARPLAATS"
        RECCODE(249) = "EIGENAARTELEFOON"
        RECCODE(250) = "EIGENAAREMAIL"
        RECCODE(251) = "RAPPORTREFERENTIENUMMER"
        RECCODE(252) = "REFERENTIENUMMERRAPPORT"
        RECCODE(253) = "VLOEROPPERVLAKTE"
        RECCODE(254) = "KADASTRALEGEGEVENS"
        RECCODE(255) = "GEBRUIKERSVANONDERZOCHTOBJECT"
        RECCODE(256) = "DESKRESEARCHBRONNENTABEL1"
        RECCODE(257) = "EERDERUITGEVOERDONDERZOEKTABEL"
        RECCODE(258) = "VOORONDERZOEKSAMENVATTING"
        RECCODE(259) = "ONDERZOCHTERUIMTENTABEL"
        RECCODE(260) = "DESKRESEARCHCONCLUSIE"
        RECCODE(261) = "FOTOSMONSTERS"
        RECCODE(262) = "DESTRUCTIEFONDERZOEKGEDAAN"
        RECCODE(263) = "COMPLEXCODE"
        RECCODE(264) = "GENOMENMONSTERSRESULTAATTEKST"
        RECCODE(265) = "TECHNISCHEINSTALLATIESSAMENVATTING"
        RECCODE(266) = "DESTRUCTIEFONDERZOEKGEDAANALGEMEEN"
        RECCODE(267) = "DESTRUCTIEFONDERZOEKTOEGESTAAN"
        RECCODE(268) = "FACTUURVERVALDATUM"
        RECCODE(269) = "FACTUURREFERENTIE"
        RECCODE(270) = "FACTUURPRIJZENTABEL"
        RECCODE(271) = "TWEEDELEZER"
        RECCODE(272) = "TOPLAAGINSPECTIE"
        RECCODE(273) = "EERDERUITGEVOERDONDERZOEKACTUALISATIE"
        RECCODE(274) = "UITVOERENSTART"
        RECCODE(275) = "UITVOERENEIND"
        RECCODE(276) = "DOELVANHETONDERZOEK"
        RECCODE(277) = "KERAMISCHEWOL"
        RECCODE(278) = "DIGITALEINFORMATIEDRAGERS"
        RECCODE(279) = "VALIDATIEMETINGEN"
        ' Names 280 to 296 are added only when gsFlagEindcontrole is True at the moment this runs.
        ' Index 284 gets no Dutch name even then.
        If gsFlagEindcontrole = True Then
            RECCODE(280) = "EINDCONTROLESTART"
            RECCODE(281) = "EINDCONTROLEEIND"
            RECCODE(282) = "SANERINGBEDRIJF"
            RECCODE(283) = "SANERINGHANDBOEKCODE"
            RECCODE(285) = "EINDCONTROLEDOCUMENTEN"
            RECCODE(286) = "VEILIGHEIDSMAATREGELEN"
            RECCODE(287) = "SANERINGEINDCONCLUSIE"
            RECCODE(288) = "SANERINGTOELICHTINGUITVOERING"
            RECCODE(289) = "SANERINGBEDRIJFADRES"
            RECCODE(290) = "SANERINGBEDRIJFPLAATS"
            RECCODE(291) = "SANERINGBEDRIJFCONTACTPERSOON"
            RECCODE(292) = "SANERINGRISICOKLASSE"
            RECCODE(293) = "SANERINGWEEROMSTANDIGHEDEN"
            RECCODE(294) = "SANERINGVRIJGEGEVENDOORDTA"
            RECCODE(295) = "SANERINGSLOOPMELDINGAANWEZIG"
            RECCODE(296) = "SANERINGHANDBOEKTOELICHTING"
        End If
        RECCODE(297) = "CONCLUSIESAMENVATTING"
        RECCODE(298) = "LOCATIETELEFOON"
        RECCODE(299) = "LOCATIEEMAIL"
        RECCODE(300) = "PLANNINGSTART"
        RECCODE(301) = "PLANNINGEIND"
        RECCODE(302) = "LOCATIETOEGANGSVOORWAARDEN"
        RECCODE(303) = "DIAAANTAL"
        RECCODE(304) = "PLANNINGSTARTTIJD"
        RECCODE(305) = "PLANNINGEINDTIJD"
        RECCODE(306) = "AUTEURCERTIFICAATNUMMER"
        RECCODE(307) = "LAVSZAAKNUMMER"
        ' The same flag controls 308 to 316 and, further down, 318 to 321. Index 317 and the
        ' indexes from 322 upward are always assigned.
        If gsFlagEindcontrole = True Then
            RECCODE(308) = "EERDERUITGEVOERDONDERZOEKRESULTATENTABEL"
            RECCODE(309) = "EINDCONTROLEWAARNEMINGSFORMULIER"
            RECCODE(310) = "EINDCONTROLEVISUELEINSPECTIETABEL"
            RECCODE(311) = "SANERINGWEEROMSTANDIGHEDENTEMPERATUUR"
            RECCODE(312) = "SANERINGINVENTARISATIEBUREAU"
            RECCODE(313) = "SANERINGINVENTARISATIERAPPORTNUMMER"
            RECCODE(314) = "SANERINGSITUATIE"
            RECCODE(315) = "SANERINGOPPERVLAKTEINSPECTIEGEBIED"
            RECCODE(316) = "SANERINGNIETGEINSPECTEERDEDELEN"
        End If
        RECCODE(317) = "EERDERUITGEVOERDONDERZOEKINVENTARISATIETYPE"
        If gsFlagEindcontrole = True Then
            RECCODE(318) = "SANERINGBEDRIJFSC530CERTIFICAAT"
            RECCODE(319) = "SANERINGDTAAANWEZIG"
            RECCODE(320) = "SANERINGINVENTARISATIEDATUMRAPPORT"
            RECCODE(321) = "SANERINGINVENTARISATIETYPE"

        End If
        RECCODE(322) = "EERDERUITGEVOERDONDERZOEKBUREAU"
        RECCODE(323) = "EERDERUITGEVOERDONDERZOEKRAPPORTNUMMER"
        RECCODE(324) = "EERDERUITGEVOERDONDERZOEKDATUMRAPPORT"
        RECCODE(325) = "COMPLEXNAAM"
        RECCODE(326) = "COMPLEXADRES"
        RECCODE(327) = "COMPLEXPOSTCODE"
        RECCODE(328) = "COMPLEXPLAATSNAAM"
        RECCODE(329) = "COMPLEXOMSCHRIJVING"
        RECCODE(330) = "TECHNISCHVERANTWOORDELIJKE"
        RECCODE(331) = "REIKWIJDTEONDERZOEK"
        RECCODE(332) = "REIKWIJDTEONDERZOEKTOELICHTING"
        RECCODE(333) = "GESCHIKTHEIDONDERZOEK"
        RECCODE(334) = "GESCHIKTHEIDONDERZOEKTOELICHTING"
        RECCODE(335) = "INVENTARISATIEVOLLEDIG"
        RECCODE(336) = "COMPLEXSAMENSTELLINGTABEL"
        RECCODE(337) = "AANVULLENDONDERZOEKADVIES"
        RECCODE(338) = "VOORONDERZOEKVOLDOET"
        RECCODE(339) = "ARBOMIDDELENVOLDOEN"
        RECCODE(340) = "SITUATIECONFORMWERKPLAN"
        RECCODE(341) = "REIKWIJDTEONDERZOEKTEKST"
        RECCODE(342) = "GESCHIKTHEIDONDERZOEKTEKST"
        RECCODE(343) = "RISICOBEOORDELINGTEKST"
        RECCODE(344) = "TECHNISCHVERANTWOORDELIJKEDIACODE"
        RECCODE(345) = "DATUMSTARTPROJECT"
        RECCODE(346) = "ASBESTVERDACHTEMATERIALENBUITENTOEPASSINGSGEBIEDTABEL"
        RECCODE(347) = "AANTALMONSTERSRESULTATEN"
        RECCODE(348) = "GEBRUIKERSNAAM"
        RECCODE(349) = "GEBRUIKERSADRES"
        RECCODE(350) = "GEBRUIKERSPLAATS"
        RECCODE(351) = "TIJDSTIPUITVOERING"
        RECCODE(352) = "FORMULIERVARIABELEVERZAMELOPMERKINGEN"
        RECCODE(353) = "FORMULIERVARIABELECHECKBOX"
        RECCODE(354) = "AFBEELDINGINVOEGEN"
        RECCODE(355) = "FONT"
        RECCODE(356) = "LETTERTYPEVERVANGEN"
        RECCODE(357) = "EIGENFORMULIERTABEL"
        RECCODE(358) = "LAVSPROJECTCODE"
        RECCODE(359) = "LAVSACTIVERINGSCODE"
        RECCODE(360) = "MELDDATAINVOEGEN"
        RECCODE(361) = "COMPLEXSAMENSTELLING"
        RECCODE(362) = "EERDERUITGEVOERDONDERZOEKSAMENVATTING"
        RECCODE(363) = "NOTITIESENAFSPRAKENTABEL"
        RECCODE(364) = "HANDTEKENINGINVOEGEN"
        RECCODE(365) = "BLOOTSTELLINGSREGISTRATIETABEL"
        RECCODE(366) = "BLOOTSTELLINGSREGISTRATIEBEGINDATUM"
        RECCODE(367) = "BLOOTSTELLINGSREGISTRATIEEINDDATUM"
        RECCODE(368) = "BLOOTSTELLINGSREGISTRATIETITEL"
        RECCODE(369) = "BLOOTSTELLINGSREGISTRATIEINSPECTEURS"
        RECCODE(370) = "PLANNINGCALAMITEIT"
        RECCODE(371) = "INVOEGENPDF"
        RECCODE(372) = "INVOEGENCOMPLEXXLSX"

        ' English names follow on the same indexes. Where this table repeats the Dutch word, the
        ' same word is accepted through both tables.
        RECCODEUK(1) = "TEXT"
        RECCODEUK(2) = "PAGE"
        RECCODEUK(3) = "TABLEOFCONTENTS"
        RECCODEUK(4) = "CHAPTER"
        RECCODEUK(5) = "SECTION"
        RECCODEUK(6) = "ATTACHMENT"
        RECCODEUK(7) = "FOOTER1A"
        RECCODEUK(8) = "FOOTER1B"
        RECCODEUK(9) = "FOOTER2A"
        RECCODEUK(10) = "FOOTER2B"
        RECCODEUK(11) = "LOCATION"
        RECCODEUK(12) = "TOWNCITY"
        RECCODEUK(13) = "AUTHOR"
        RECCODEUK(14) = "REPORTINGDATE"
        RECCODEUK(15) = "TELEPHONE"
        RECCODEUK(16) = "CONTACTPERSON"
        RECCODEUK(17) = "CLIENTNAME"
        RECCODEUK(18) = "CLIENTPOSTALCODE"
        RECCODEUK(19) = "PROJECTNUMBER"
        RECCODEUK(20) = "PROJECTTABLE"
        RECCODEUK(21) = "CUSTOMER"
        RECCODEUK(22) = "MYCOMPANY"
        RECCODEUK(23) = "INVESTIGATIONTYPE"
        RECCODEUK(24) = "LOCATIONPOSTALCODE"
        RECCODEUK(25) = "SUBSECTION"
        RECCODEUK(26) = "LABNAME"
        RECCODEUK(27) = "OWNER"
        RECCODEUK(28) = "PARISH"
        RECCODEUK(29) = "PROJECTDESCRIPTION"
        RECCODEUK(30) = "AANGETROFFENASBESTSAMENVATTING"
        RECCODEUK(31) = "AANGETROFFENASBESTTABEL"
        RECCODEUK(32) = "OWNERSHIPSENTENCE"
        RECCODEUK(33) = "xxxxxxxxxxxx"
        RECCODEUK(34) = "AREASENTENCE"
        RECCODEUK(35) = "CONTACTTITLE"
        RECCODEUK(36) = "CONTACTFORELETTERS"
        RECCODEUK(37) = "CONTACTSURNAME"
        RECCODEUK(38) = "CLIENTADDRESS"
        RECCODEUK(39) = "TYPEOFINVENTARISATION"
        RECCODEUK(40) = "xxxxxxxxxxxxxxxxx"
        RECCODEUK(41) = "xxxxxxxxxxxxxxxxx"
        RECCODEUK(42) = "XXXXXXXXXXXXXXXXXXXx"
        RECCODEUK(43) = "xxxxxxxxxxxxxxxxxx"
        RECCODEUK(44) = "xxxxxxxxxxx"
        RECCODEUK(45) = "xxxxxxxxxxx"
        RECCODEUK(46) = "xxxxxxxxxxx"
        RECCODEUK(47) = "xxxxxxxxxxx"
        RECCODEUK(48) = "xxxxxxxxxxx"
        RECCODEUK(49) = "xxxxxxxxxxx"
        RECCODEUK(50) = "xxxxxxxxxxx"
        RECCODEUK(51) = "xxxxxxxxxxx"
        RECCODEUK(52) = "PICTURESATTACHEMENT"
        RECCODEUK(53) = "OPMERKINGEN"
        RECCODEUK(54) = "INSPECTIEFORMULIER"
        RECCODEUK(55) = "SECTIENIEUW"
        RECCODEUK(56) = "PAGINAORIENTATIE"
        RECCODEUK(57) = "xxxxxxxxxxxx"
        RECCODEUK(58) = "xxxxxxxxxxxx"
        RECCODEUK(59) = "xxxxxxxxxxxx"
        RECCODEUK(60) = "xxxxxxxxxxxx"
        RECCODEUK(61) = "xxxxxxxxxxxx"
        RECCODEUK(62) = "xxxxxxxxxxxx"
        RECCODEUK(63) = "xxxxxxxxxxxx"
        RECCODEUK(64) = "xxxxxxxxxxxx"
        RECCODEUK(65) = "BEPALINGSMETHODERISICOPUNTEN"
        RECCODEUK(66) = "PROJECTSPECIFIEKEBEPERKINGENINSPECTIE"
        RECCODEUK(67) = "CONCLUSIESPERPRIORITEIT"
        RECCODEUK(68) = "RESULTANALYSESTABLE"
        RECCODEUK(69) = "OVERIGEINFORMATIEINVENTARISATIE"
        RECCODEUK(70) = "CONCLUSIONS"
        RECCODEUK(71) = "AANGETROFFENASBESTFOTO"
        RECCODEUK(72) = "NIETINSPECTEERBAREOBJECTENZIN"
        RECCODEUK(73) = "AANVULLENDEINFORMATIEINSPECTIE"
        RECCODEUK(74) = "SITUATION"
        RECCODEUK(75) = "ANALYSERESULTATEN"
        RECCODEUK(76) = "SMARTDOCUMENTEN"
        RECCODEUK(77) = "BIJLAGE_ANALYSERESULTATEN"
        RECCODEUK(78) = "BIJLAGE_SMARTDOCUMENTEN"
        RECCODEUK(79) = "TABLE"
        RECCODEUK(80) = "ENDTABLE"
        RECCODEUK(81) = "NEXTCELL"
        RECCODEUK(82) = "COMPRESSTABLE"
        RECCODEUK(83) = "MYFAX"
        RECCODEUK(84) = "INPUTBOX"
        RECCODEUK(85) = "VARIABLE"
        RECCODEUK(86) = "ADDRESS"
        RECCODEUK(87) = "DATETODAY"
        RECCODEUK(88) = "TABLECOLUMNWIDTH"
        RECCODEUK(89) = "LETTERGREETINGS"
        RECCODEUK(90) = "BUILTUPAREA"
        RECCODEUK(91) = "AREA"
        RECCODEUK(92) = "CENTRETEXT"
        RECCODEUK(93) = "BOLD"
        RECCODEUK(94) = "ITALICS"
        RECCODEUK(95) = "LEFTJUSTIFY"
        RECCODEUK(96) = "PARAGRAPH"
        RECCODEUK(97) = "NEWLINE"
        RECCODEUK(98) = "MIJNADRES"
        RECCODEUK(99) = "MIJNPLAATS"
        RECCODEUK(100) = "MACRO"
        RECCODEUK(101) = "AUTEUREMAIL"
        RECCODEUK(102) = "WEBSITE"
        RECCODEUK(103) = "MIJNEMAIL"
        RECCODEUK(104) = "TELEFOONAUTEUR"
        RECCODEUK(105) = "BIJLAGE_SITUATIESCHETS"
        RECCODEUK(106) = "CLIENTDEPARTMENT"
        RECCODEUK(107) = "CLIENTFORMOFCOMPANY"
        RECCODEUK(108) = "CLIENTCOUNTRY"
        RECCODEUK(109) = "CLIENTTELEPHONE"
        RECCODEUK(110) = "CLIENTFAX"
        RECCODEUK(111) = "CLIENTNUMBER"
        RECCODEUK(112) = "PROJECTLEIDER"
        RECCODEUK(113) = "PROJECTLEIDERTELEFOON"
        RECCODEUK(114) = "PROJECTLEIDEREMAIL"
        RECCODEUK(115) = "GENOMENMONSTERSTEKST"
        RECCODEUK(116) = "xxxxxxxxxxxx"
        RECCODEUK(117) = "xxxxxxxxxxxx"
        RECCODEUK(118) = "xxxxxxxxxxxx"
        RECCODEUK(119) = "xxxxxxxxxxxx"
        RECCODEUK(120) = "xxxxxxxxxxxx"
        RECCODEUK(121) = "xxxxxxxxxxxx"
        RECCODEUK(122) = "xxxxxxxxxxxx"
        RECCODEUK(123) = "xxxxxxxxxxxx"
        RECCODEUK(124) = "LABPROJECTDESCRIPTION"
        RECCODEUK(125) = "LABARRIVAL"
        RECCODEUK(126) = "XXXXXXXXXXXXXXX"
        RECCODEUK(127) = "LABPROJECTNUMBER"
        RECCODEUK(128) = "LABCERTIFICATENUMBER"
        RECCODEUK(129) = "LABCOORDINATOR"
        RECCODEUK(130) = "xxxxxxxxxxxx"
        RECCODEUK(131) = "xxxxxxxxxxxx"
        RECCODEUK(132) = "xxxxxxxxxxxx"
        RECCODEUK(133) = "RIGHTJUSTIFY"
        RECCODEUK(134) = "xxxxxxxxxxxx"
        RECCODEUK(135) = "xxxxxxxxxxxx"
        RECCODEUK(136) = "xxxxxxxxxxxx"
        RECCODEUK(137) = "xxxxxxxxxxxx"
        RECCODEUK(138) = "xxxxxxxxxxxx"
        RECCODEUK(139) = "xxxxxxxxxxxx"
        RECCODEUK(140) = "xxxxxxxxxxxx"
        RECCODEUK(141) = "xxxxxxxxxxxx"
        RECCODEUK(142) = "xxxxxxxxxxxx"
        RECCODEUK(143) = "xxxxxxxxxxxx"
        RECCODEUK(144) = "xxxxxxxxxxxx"
        RECCODEUK(145) = "xxxxxxxxxxxx"
        RECCODEUK(146) = "XCOORDINATE"
        RECCODEUK(147) = "YCOORDINATE"
        RECCODEUK(148) = "AFWIJKINGEN"
        RECCODEUK(149) = "ONVOLLEDIGONDERZOEK"
        RECCODEUK(150) = "TYPE0ONDERZOEKREDEN"
        RECCODEUK(151) = "TYPE0ONDERZOEKADVIES"
        RECCODEUK(152) = "TYPEBONDERZOEKREDEN"
        RECCODEUK(153) = "TYPEBONDERZOEKADVIES"
        RECCODEUK(154) = "ONVOORZIENOBJECTEN"
        RECCODEUK(155) = "MIJNCERTIFICAAT"
        RECCODEUK(156) = "AUTORISATIEDATUM"
        RECCODEUK(157) = "RISICOKLASSENTABEL"
        RECCODEUK(158) = "EVALUATIEFORMULIER"
        RECCODEUK(159) = "INVOEGENWORDDOC"
        RECCODEUK(160) = "SCAUITVOERDER"
        RECCODEUK(161) = "AANTALBRONNEN"
        RECCODEUK(162) = "AANTALMONSTERS"
        RECCODEUK(163) = "GEBOORTEDATUMUITVOERDER"
        RECCODEUK(164) = "SANERINGSURGENTIETABEL"
        RECCODEUK(165) = "ONDERWERPINVENTARISATIE"
        RECCODEUK(166) = "INVENTARISATIEONDERWERP"
        RECCODEUK(167) = "ADRESERINGFACTUUR"
        RECCODEUK(168) = "FACTUURADRESERING"
        RECCODEUK(169) = "FACTUURNUMMER"
        RECCODEUK(170) = "FACTUURDEBITEURENNUMMER"
        RECCODEUK(171) = "FACTUURPRIJZEN"
        RECCODEUK(172) = "FACTUURPRIJSTOTAALEXCLBTW"
        RECCODEUK(173) = "FACTUURPRIJSTOTAALINCLBTW"
        RECCODEUK(174) = "FACTUURBTW"
        RECCODEUK(176) = "ONDERSTREPEN"
        RECCODEUK(177) = "OMVANGONDERZOEK"
        RECCODEUK(178) = "RISICOBEOORDELING"
        RECCODEUK(179) = "DOELRAPPORT"
        RECCODEUK(180) = "VERVALDATUMRAPPORT"
        RECCODEUK(181) = "DATUMVERVALRAPPORT"
        RECCODEUK(182) = "OMVANGONDERZOEKKORT"
        RECCODEUK(183) = "KLANTEMAIL"
        RECCODEUK(184) = "INVENTARISATIEAGVOLLEDIG"
        RECCODEUK(185) = "SYMBOOLINVOEGEN"
        RECCODEUK(186) = "TOEKOMSTIGGEBRUIK"
        RECCODEUK(187) = "TYPEBONDERZOEKTABEL"
        RECCODEUK(188) = "AANGETROFFENASBESTFOTOVARIANT1"
        RECCODEUK(189) = "DIRECTIEVOERDER"
        RECCODEUK(190) = "PROJECTBEGELEIDING"
        RECCODEUK(191) = "ASBESTVERWIJDERINGSBEDRIJF"
        RECCODEUK(192) = "LABORATORIUMVOORVRIJGAVE"
        RECCODEUK(193) = "ASBESTINVENTARISATIEBEDRIJFEXTERN"
        RECCODEUK(194) = "ASBESTINVENTARISATIEBEDRIJFEXTERNASCERTCODE"
        RECCODEUK(195) = "ORDERNUMMER"
        RECCODEUK(196) = "TYPEINVENTARISATIETABEL"
        RECCODEUK(197) = "DOELRAPPORTTABEL"
        RECCODEUK(198) = "OMVANGONDERZOEKTABEL"
        RECCODEUK(199) = "TYPE0ONDERZOEKADVIESTABEL"
        RECCODEUK(200) = "TYPEBONDERZOEKFOTOBIJLAGE"
        RECCODEUK(201) = "DESKRESEARCHBIJLAGEFORMULIER"
        RECCODEUK(202) = "KADASTRALETEKENING"
        RECCODEUK(203) = "LOCATIEINGEBRUIK"
        RECCODEUK(204) = "DESKRESEARCHBRONNENTABEL"
        RECCODEUK(205) = "MOGELIJKAANWEZIGETOEPASSINGEN"
        RECCODEUK(206) = "EERDERUITGEVOERDONDERZOEK"
        RECCODEUK(207) = "GEBRUIKSDOELEINDE"
        RECCODEUK(208) = "BOUWJAAR"
        RECCODEUK(209) = "AANGETROFFENASBESTSAMENVATTINGKORT"
        RECCODEUK(210) = "BOUWWERK"
        RECCODEUK(211) = "GENOMENMONSTERS1"
        RECCODEUK(212) = "AANLEIDINGINVENTARISATIE"
        RECCODEUK(213) = "AANGETROFFENASBESTTABEL1"
        RECCODEUK(214) = "DESKRESEARCHBRONNEN"
        RECCODEUK(215) = "AANVULLENDLUCHTONDERZOEK"
        RECCODEUK(216) = "AANVULLENDLUCHTONDERZOEKJANEE"
        RECCODEUK(217) = "GEVAARLIJKESITUATIES"
        RECCODEUK(218) = "GEVAARLIJKESITUATIESJANEE"
        RECCODEUK(219) = "ADVIESKORTETERMIJN"
        RECCODEUK(220) = "ADVIESLANGETERMIJN"
        RECCODEUK(221) = "AANVULLENDONDERZOEK"
        RECCODEUK(222) = "AANVULLENDONDERZOEKJANEE"
        RECCODEUK(223) = "OPDRACHTOMSCHRIJVING"
        RECCODEUK(224) = "UITSLUITINGENENBEPERKINGENTABEL"
        RECCODEUK(225) = "UITSLUITINGENTABEL"
        RECCODEUK(226) = "BEPERKINGENTABEL"
        RECCODEUK(227) = "RISICOBEOORDELINGTABEL"
        RECCODEUK(228) = "FOTOPROJECTALL"
        RECCODEUK(229) = "RISICOKLASSENAANTAL"
        RECCODEUK(230) = "FORMULIERVARIABELE"
        RECCODEUK(231) = "VARIABELEFORMULIER"
        RECCODEUK(232) = "VERSIENUMMERRAPPORT"
        RECCODEUK(233) = "RAPPORTVERSIENUMMER"
        RECCODEUK(234) = "REPEATSTART"
        RECCODEUK(235) = "REPEATEIND"
        RECCODEUK(236) = "HERHALENSTART"
        RECCODEUK(237) = "HERHALENEIND"
        RECCODEUK(238) = "RAPPORTSTATUS"
        RECCODEUK(239) = "STATUSRAPPORT"
        RECCODEUK(240) = "BOUWLAGEN"
        RECCODEUK(241) = "KELDER"
        RECCODEUK(242) = "ZOLDER"
        RECCODEUK(243) = "FUNCTIELOCATIE"
        RECCODEUK(244) = "VERVOLGAANPAK"
        RECCODEUK(245) = "AANPAKVERVOLG"
        RECCODEUK(246) = "EIGENAARADRES"
        RECCODEUK(247) = "EIGENAARPOSTCODE"
        RECCODEUK(248) = "EIGENAARPLAATS"
        RECCODEUK(249) = "EIGENAARTELEFOON"
        RECCODEUK(250) = "EIGENAAREMAIL"
        RECCODEUK(251) = "RAPPORTREFERENTIENUMMER"
        RECCODEUK(252) = "REFERENTIENUMMERRAPPORT"
        RECCODEUK(253) = "VLOEROPPERVLAKTE"
        RECCODEUK(254) = "KADASTRALEGEGEVENS"
        RECCODEUK(255) = "GEBRUIKERSVANONDERZOCHTOBJECT"
        RECCODEUK(256) = "DESKRESEARCHBRONNENTABEL1"
        RECCODEUK(257) = "EERDERUITGEVOERDONDERZOEKTABEL"
        RECCODEUK(258) = "VOORONDERZOEKSAMENVATTING"
        RECCODEUK(259) = "ONDERZOCHTERUIMTENTABEL"
        RECCODEUK(260) = "DESKRESEARCHCONCLUSIE"
        RECCODEUK(261) = "FOTOSMONSTERS"
        RECCODEUK(262) = "DESTRUCTIEFONDERZOEKGEDAAN"
        RECCODEUK(263) = "COMPLEXCODE"
        RECCODEUK(264) = "GENOMENMONSTERSRESULTAATTEKST"
        RECCODEUK(265) = "TECHNISCHEINSTALLATIESSAMENVATTING"
        RECCODEUK(266) = "DESTRUCTIEFONDERZOEKGEDAANALGEMEEN"
        RECCODEUK(267) = "DESTRUCTIEFONDERZOEKTOEGESTAAN"
        RECCODEUK(268) = "FACTUURVERVALDATUM"
        RECCODEUK(269) = "FACTUURREFERENTIE"
        RECCODEUK(270) = "FACTUURPRIJZENTABEL"
        RECCODEUK(271) = "TWEEDELEZER"
        RECCODEUK(272) = "TOPLAAGINSPECTIE"
        RECCODEUK(273) = "EERDERUITGEVOERDONDERZOEKACTUALISATIE"
        RECCODEUK(274) = "UITVOERENSTART"
        RECCODEUK(275) = "UITVOERENEIND"
        RECCODEUK(276) = "DOELVANHETONDERZOEK"
        RECCODEUK(277) = "KERAMISCHEWOL"
        RECCODEUK(278) = "DIGITALEINFORMATIEDRAGERS"
        RECCODEUK(279) = "VALIDATIEMETINGEN"
        ' In this table the flag block ends at 295, so index 296 has only a Dutch name.
        If gsFlagEindcontrole = True Then
            RECCODEUK(280) = "EINDCONTROLESTART"
            RECCODEUK(281) = "EINDCONTROLEEIND"
            RECCODEUK(282) = "SANERINGBEDRIJF"
            RECCODEUK(283) = "SANERINGHANDBOEKCODE"
            RECCODEUK(285) = "EINDCONTROLEDOCUMENTEN"
            RECCODEUK(286) = "VEILIGHEIDSMAATREGELEN"
            RECCODEUK(287) = "SANERINGEINDCONCLUSIE"
            RECCODEUK(288) = "SANERINGTOELICHTINGUITVOERING"
            RECCODEUK(289) = "SANERINGBEDRIJFADRES"
            RECCODEUK(290) = "SANERINGBEDRIJFPLAATS"
            RECCODEUK(291) = "SANERINGBEDRIJFCONTACTPERSOON"
            RECCODEUK(292) = "SANERINGRISICOKLASSE"
            RECCODEUK(293) = "SANERINGWEEROMSTANDIGHEDEN"
            RECCODEUK(294) = "SANERINGVRIJGEGEVENDOORDTA"
            RECCODEUK(295) = "SANERINGSLOOPMELDINGAANWEZIG"

        End If
        RECCODEUK(297) = "CONCLUSIESAMENVATTING"
        RECCODEUK(298) = "LOCATIETELEFOON"
        RECCODEUK(299) = "LOCATIEEMAIL"
        RECCODEUK(300) = "PLANNINGSTART"
        RECCODEUK(301) = "PLANNINGEIND"
        RECCODEUK(302) = "LOCATIETOEGANGSVOORWAARDEN"
        RECCODEUK(303) = "DIAAANTAL"
        RECCODEUK(304) = "PLANNINGSTARTTIJD"
        RECCODEUK(305) = "PLANNINGEINDTIJD"
        RECCODEUK(306) = "AUTEURCERTIFICAATNUMMER"
        RECCODEUK(307) = "LAVSZAAKNUMMER"
        If gsFlagEindcontrole = True Then
            RECCODEUK(308) = "EERDERUITGEVOERDONDERZOEKRESULTATENTABEL"
            RECCODEUK(309) = "EINDCONTROLEWAARNEMINGSFORMULIER"
            RECCODEUK(310) = "EINDCONTROLEVISUELEINSPECTIETABEL"
            RECCODEUK(311) = "SANERINGWEEROMSTANDIGHEDENTEMPERATUUR"
            RECCODEUK(312) = "SANERINGINVENTARISATIEBUREAU"
            RECCODEUK(313) = "SANERINGINVENTARISATIERAPPORTNUMMER"
            RECCODEUK(314) = "SANERINGSITUATIE"
            RECCODEUK(315) = "SANERINGOPPERVLAKTEINSPECTIEGEBIED"
            RECCODEUK(316) = "SANERINGNIETGEINSPECTEERDEDELEN"

        End If
        RECCODEUK(317) = "EERDERUITGEVOERDONDERZOEKINVENTARISATIETYPE"
        If gsFlagEindcontrole = True Then
            RECCODEUK(318) = "SANERINGBEDRIJFSC530CERTIFICAAT"
            RECCODEUK(319) = "SANERINGDTAAANWEZIG"
            RECCODEUK(320) = "SANERINGINVENTARISATIEDATUMRAPPORT"
            RECCODEUK(321) = "SANERINGINVENTARISATIETYPE"
        End If
        RECCODEUK(322) = "EERDERUITGEVOERDONDERZOEKBUREAU"
        RECCODEUK(323) = "EERDERUITGEVOERDONDERZOEKRAPPORTNUMMER"
        RECCODEUK(324) = "EERDERUITGEVOERDONDERZOEKDATUMRAPPORT"
        RECCODEUK(325) = "COMPLEXNAAM"
        RECCODEUK(326) = "COMPLEXADRES"
        RECCODEUK(327) = "COMPLEXPOSTCODE"
        RECCODEUK(328) = "COMPLEXPLAATSNAAM"
        RECCODEUK(329) = "COMPLEXOMSCHRIJVING"
        RECCODEUK(330) = "TECHNISCHVERANTWOORDELIJKE"
        RECCODEUK(331) = "REIKWIJDTEONDERZOEK"
        RECCODEUK(332) = "REIKWIJDTEONDERZOEKTOELICHTING"
        RECCODEUK(333) = "GESCHIKTHEIDONDERZOEK"
        RECCODEUK(334) = "GESCHIKTHEIDONDERZOEKTOELICHTING"
        RECCODEUK(335) = "INVENTARISATIEVOLLEDIG"
        RECCODEUK(336) = "COMPLEXSAMENSTELLINGTABEL"
        RECCODEUK(337) = "AANVULLENDONDERZOEKADVIES"
        RECCODEUK(338) = "VOORONDERZOEKVOLDOET"
        RECCODEUK(339) = "ARBOMIDDELENVOLDOEN"
        RECCODEUK(340) = "SITUATIECONFORMWERKPLAN"
        RECCODEUK(341) = "REIKWIJDTEONDERZOEKTEKST"
        RECCODEUK(342) = "GESCHIKTHEIDONDERZOEKTEKST"
        RECCODEUK(343) = "RISICOBEOORDELINGTEKST"
        RECCODEUK(344) = "TECHNISCHVERANTWOORDELIJKEDIACODE"
        RECCODEUK(345) = "DATUMSTARTPROJECT"
        RECCODEUK(346) = "ASBESTVERDACHTEMATERIALENBUITENTOEPASSINGSGEBIEDTABEL"
        RECCODEUK(347) = "AANTALMONSTERSRESULTATEN"
        RECCODEUK(348) = "GEBRUIKERSNAAM"
        RECCODEUK(349) = "GEBRUIKERSADRES"
        RECCODEUK(350) = "GEBRUIKERSPLAATS"
        RECCODEUK(351) = "TIJDSTIPUITVOERING"
        RECCODEUK(352) = "FORMULIERVARIABELEVERZAMELOPMERKINGEN"
        RECCODEUK(353) = "FORMULIERVARIABELECHECKBOX"
        RECCODEUK(354) = "AFBEELDINGINVOEGEN"
        RECCODEUK(355) = "FONT"
        RECCODEUK(356) = "LETTERTYPEVERVANGEN"
        RECCODEUK(357) = "EIGENFORMULIERTABEL"
        RECCODEUK(358) = "LAVSPROJECTCODE"
        RECCODEUK(359) = "LAVSACTIVERINGSCODE"
        RECCODEUK(360) = "MELDDATAINVOEGEN"
        RECCODEUK(361) = "COMPLEXSAMENSTELLING"
        RECCODEUK(362) = "EERDERUITGEVOERDONDERZOEKSAMENVATTING"
        RECCODEUK(363) = "NOTITIESENAFSPRAKENTABEL"
        RECCODEUK(364) = "HANDTEKENINGINVOEGEN"
        RECCODEUK(365) = "BLOOTSTELLINGSREGISTRATIETABEL"
        RECCODEUK(366) = "BLOOTSTELLINGSREGISTRATIEBEGINDATUM"
        RECCODEUK(367) = "BLOOTSTELLINGSREGISTRATIEEINDDATUM"
        RECCODEUK(368) = "BLOOTSTELLINGSREGISTRATIETITEL"
        RECCODEUK(369) = "BLOOTSTELLINGSREGISTRATIEINSPECTEURS"
        RECCODEUK(370) = "PLANNINGCALAMITEIT"
        RECCODEUK(371) = "INVOEGENPDF"
        RECCODEUK(372) = "INVOEGENCOMPLEXXLSX"
        ' Limits count the command field as well. REQRUB(1) = 2 allows "TEKST|value|", while a
        ' line with a third field fails pass 4.
        REQRUB(1) = 2
        REQRUB(2) = 1
        REQRUB(3) = 5
        REQRUB(4) = 3
        REQRUB(5) = 3
        REQRUB(6) = 4
        REQRUB(7) = 1
        REQRUB(8) = 1
        REQRUB(9) = 1
        REQRUB(10) = 1
        REQRUB(11) = 5
        REQRUB(12) = 1
        REQRUB(13) = 1
        REQRUB(14) = 2
        REQRUB(15) = 1
        REQRUB(16) = 5
        REQRUB(17) = 1
        REQRUB(18) = 5
        REQRUB(19) = 1
        REQRUB(20) = 6
        REQRUB(21) = 1
        REQRUB(22) = 1
        REQRUB(23) = 1
        REQRUB(24) = 1
        REQRUB(25) = 4
        REQRUB(26) = 15
        REQRUB(27) = 1
        REQRUB(28) = 1
        REQRUB(29) = 5
        REQRUB(30) = 20
        REQRUB(31) = 20
        REQRUB(32) = 1
        REQRUB(33) = 10
        REQRUB(34) = 2
        REQRUB(35) = 5
        REQRUB(36) = 1
        REQRUB(37) = 1
        REQRUB(38) = 1
        REQRUB(39) = 25
        REQRUB(40) = 4
        REQRUB(41) = 10
        REQRUB(42) = 15
        REQRUB(43) = 15
        REQRUB(44) = 2
        REQRUB(45) = 6
        REQRUB(46) = 20
        REQRUB(47) = 8
        REQRUB(48) = 30
        REQRUB(49) = 15
        REQRUB(50) = 4
        REQRUB(51) = 3
        REQRUB(52) = 20
        REQRUB(53) = 4
        REQRUB(54) = 20
        REQRUB(55) = 1
        REQRUB(56) = 2
        REQRUB(57) = 15
        REQRUB(58) = 2
        REQRUB(59) = 20
        REQRUB(60) = 20
        REQRUB(61) = 7
        REQRUB(62) = 8
        REQRUB(63) = 8
        REQRUB(64) = 8
        REQRUB(65) = 3
        REQRUB(66) = 3
        REQRUB(67) = 8
        REQRUB(68) = 10
        REQRUB(69) = 2
        REQRUB(70) = 9
        REQRUB(71) = 25
        REQRUB(72) = 5
        REQRUB(73) = 4
        REQRUB(74) = 15
        REQRUB(75) = 15
        REQRUB(76) = 15
        REQRUB(77) = 15
        REQRUB(78) = 15
        REQRUB(79) = 10
        REQRUB(80) = 1
        REQRUB(81) = 1
        REQRUB(82) = 1
        REQRUB(83) = 1
        REQRUB(84) = 4
        REQRUB(85) = 2
        REQRUB(86) = 5
        REQRUB(87) = 2
        REQRUB(88) = 10
        REQRUB(89) = 1
        REQRUB(90) = 5
        REQRUB(91) = 1
        REQRUB(92) = 1
        REQRUB(93) = 1
        REQRUB(94) = 1
        REQRUB(95) = 1
        REQRUB(96) = 1
        REQRUB(97) = 1
        REQRUB(98) = 1
        REQRUB(99) = 1
        REQRUB(100) = 2
        REQRUB(101) = 1
        REQRUB(102) = 1
        REQRUB(103) = 1
        REQRUB(104) = 1
        REQRUB(105) = 15
        REQRUB(106) = 1
        REQRUB(107) = 1
        REQRUB(108) = 1
        REQRUB(109) = 1
        REQRUB(110) = 1
        REQRUB(111) = 1
        REQRUB(112) = 6
        REQRUB(113) = 6
        REQRUB(114) = 6
        REQRUB(115) = 20
        REQRUB(116) = 1
        REQRUB(117) = 1
        REQRUB(118) = 1
        REQRUB(119) = 1
        REQRUB(120) = 1
        REQRUB(121) = 1
        REQRUB(122) = 1
        REQRUB(123) = 1
        REQRUB(124) = 5
        REQRUB(125) = 5
        REQRUB(126) = 5
        REQRUB(127) = 5
        REQRUB(128) = 5
        REQRUB(129) = 5
        REQRUB(130) = 1
        REQRUB(131) = 1
        REQRUB(132) = 1
        REQRUB(133) = 1
        REQRUB(134) = 1
        REQRUB(135) = 1
        REQRUB(136) = 1
        REQRUB(137) = 1
        REQRUB(138) = 1
        REQRUB(139) = 1
        REQRUB(140) = 1
        REQRUB(141) = 1
        REQRUB(142) = 1
        REQRUB(143) = 1
        REQRUB(144) = 1
        REQRUB(145) = 1
        REQRUB(146) = 2
        REQRUB(147) = 2
        REQRUB(148) = 2
        REQRUB(149) = 3
        REQRUB(150) = 3
        REQRUB(151) = 5
        REQRUB(152) = 3
        REQRUB(153) = 5
        REQRUB(154) = 3
        REQRUB(155) = 5
        REQRUB(156) = 3
        REQRUB(157) = 20
        REQRUB(158) = 12
        REQRUB(159) = 3
        REQRUB(160) = 10
        REQRUB(161) = 10
        REQRUB(162) = 15
        REQRUB(163) = 10
        REQRUB(164) = 20
        REQRUB(165) = 7
        REQRUB(166) = 7
        REQRUB(167) = 5
        REQRUB(168) = 5
        REQRUB(169) = 3
        REQRUB(170) = 3
        REQRUB(171) = 5
        REQRUB(172) = 4
        REQRUB(173) = 4
        REQRUB(174) = 4
        REQRUB(176) = 1
        REQRUB(177) = 15
        REQRUB(178) = 15
        REQRUB(179) = 10
        REQRUB(180) = 3
        REQRUB(181) = 3
        REQRUB(182) = 2
        REQRUB(183) = 2
        REQRUB(184) = 3
        REQRUB(185) = 4
        REQRUB(186) = 2
        REQRUB(187) = 15
        ' Index 188 allows 50 fields, the same as MAXRUB and the highest limit in this table.
        REQRUB(188) = 50
        REQRUB(189) = 2
        REQRUB(190) = 2
        REQRUB(191) = 2
        REQRUB(192) = 2
        REQRUB(193) = 2
        REQRUB(194) = 2
        REQRUB(195) = 2
        REQRUB(196) = 25
        REQRUB(197) = 20
        REQRUB(198) = 20
        REQRUB(199) = 20
        REQRUB(200) = 15
        REQRUB(201) = 10
        REQRUB(202) = 15
        REQRUB(203) = 4
        REQRUB(204) = 25
        REQRUB(205) = 10
        REQRUB(206) = 10
        REQRUB(207) = 10
        REQRUB(208) = 10
        REQRUB(209) = 10
        REQRUB(210) = 10
        REQRUB(211) = 30
        REQRUB(212) = 10
        REQRUB(213) = 30
        REQRUB(214) = 10
        REQRUB(215) = 5
        REQRUB(216) = 5
        REQRUB(217) = 5
        REQRUB(218) = 5
        REQRUB(219) = 5
        REQRUB(220) = 5
        REQRUB(221) = 5
        REQRUB(222) = 5
        REQRUB(223) = 5
        REQRUB(224) = 30
        REQRUB(225) = 30
        REQRUB(226) = 30
        REQRUB(227) = 20
        REQRUB(228) = 10
        REQRUB(229) = 10
        REQRUB(230) = 10
        REQRUB(231) = 10
        REQRUB(232) = 5
        REQRUB(233) = 5
        REQRUB(234) = 5
        REQRUB(235) = 5
        REQRUB(236) = 5
        REQRUB(237) = 5
        REQRUB(238) = 5
        REQRUB(239) = 5
        REQRUB(240) = 5
        REQRUB(241) = 5
        REQRUB(242) = 5
        REQRUB(243) = 5
        REQRUB(244) = 10
        REQRUB(245) = 10
        REQRUB(246) = 5
        REQRUB(247) = 5
        REQRUB(248) = 5
        REQRUB(249) = 5
        REQRUB(250) = 5
        REQRUB(251) = 5
        REQRUB(252) = 5
        REQRUB(253) = 5
        REQRUB(254) = 5
        REQRUB(255) = 5
        REQRUB(256) = 15
        REQRUB(257) = 25
        REQRUB(258) = 5
        REQRUB(259) = 20
        REQRUB(260) = 5
        REQRUB(261) = 20
        REQRUB(262) = 20
        REQRUB(263) = 10
        REQRUB(264) = 20
        REQRUB(265) = 10
        REQRUB(266) = 10
        REQRUB(267) = 5
        REQRUB(268) = 5
        REQRUB(269) = 5
        REQRUB(270) = 15
        REQRUB(271) = 5
        REQRUB(272) = 5
        REQRUB(273) = 10
        REQRUB(274) = 5
        REQRUB(275) = 5
        REQRUB(276) = 10
        REQRUB(277) = 5
        REQRUB(278) = 15
        REQRUB(279) = 25
        ' The limits for 280 to 296 are set whatever gsFlagEindcontrole is, including 284, which
        ' has no name in either table.
        REQRUB(280) = 15
        REQRUB(281) = 15
        REQRUB(282) = 15
        REQRUB(283) = 15
        REQRUB(284) = 15
        REQRUB(285) = 15
        REQRUB(286) = 15
        REQRUB(287) = 15
        REQRUB(288) = 15
        REQRUB(289) = 15
        REQRUB(290) = 15
        REQRUB(291) = 15
        REQRUB(292) = 15
        REQRUB(293) = 15
        REQRUB(294) = 15
        REQRUB(295) = 15
        REQRUB(296) = 15
        REQRUB(297) = 15
        REQRUB(298) = 15
        REQRUB(299) = 15
        REQRUB(300) = 15
        REQRUB(301) = 15
        REQRUB(302) = 15
        REQRUB(303) = 15
        REQRUB(304) = 15
        REQRUB(305) = 15
        REQRUB(306) = 15
        REQRUB(307) = 15
        REQRUB(308) = 15
        REQRUB(309) = 20
        REQRUB(310) = 20
        REQRUB(311) = 10
        REQRUB(312) = 10
        REQRUB(313) = 10
        REQRUB(314) = 10
        REQRUB(315) = 10
        REQRUB(316) = 10
        REQRUB(317) = 10
        REQRUB(318) = 10
        REQRUB(319) = 10
        REQRUB(320) = 10
        REQRUB(321) = 10
        REQRUB(322) = 10
        REQRUB(323) = 10
        REQRUB(324) = 10
        REQRUB(325) = 10
        REQRUB(326) = 10
        REQRUB(327) = 10
        REQRUB(328) = 10
        REQRUB(329) = 10
        REQRUB(330) = 10
        REQRUB(331) = 15
        REQRUB(332) = 10
        REQRUB(333) = 15
        REQRUB(334) = 10
        ' Derived from index 184: REQRUB(184) is 3, so INVENTARISATIEVOLLEDIG allows 3 + 1 = 4
        ' fields. Index 184 has to be assigned above this line, and changing it changes this limit
        ' too.
        REQRUB(335) = REQRUB(184) + 1
        REQRUB(336) = 20
        REQRUB(337) = 10
        REQRUB(338) = 10
        REQRUB(339) = 10
        REQRUB(340) = 10
        REQRUB(341) = 10
        REQRUB(342) = 10
        REQRUB(343) = 10
        REQRUB(344) = 10
        REQRUB(345) = 10
        REQRUB(346) = 30
        REQRUB(347) = 15
        REQRUB(348) = 15
        REQRUB(349) = 15
        REQRUB(350) = 15
        REQRUB(351) = 15
        REQRUB(352) = 10
        REQRUB(353) = 15
        REQRUB(354) = 15
        REQRUB(355) = 10
        REQRUB(356) = 10
        REQRUB(357) = 20
        REQRUB(358) = 10
        REQRUB(359) = 10
        REQRUB(360) = 10
        REQRUB(361) = 10
        REQRUB(362) = 10
        REQRUB(363) = 20
        REQRUB(364) = 15
        REQRUB(365) = 20
        REQRUB(366) = 20
        REQRUB(367) = 20
        REQRUB(368) = 20
        REQRUB(369) = 20
        REQRUB(370) = 20
        REQRUB(371) = 20
        ' Index 372 is the last one set here, so REQRUB entries 373 to 400 stay 0.
        REQRUB(372) = 20
    End Sub

    ''' <summary>
    ''' Creates the asbestos library instance through LoadInstanceAsbestosDLLSub. It returns True
    ''' only when the constructor reported success through lbres and threw no exception. Any
    ''' exception is caught and returned as False, so the caller gets no error detail.
    ''' </summary>
    Public Function LoadInstanceAsbestosDLL(ByVal DirConfigCentral As String, ByVal ConfigFolder As String, ByVal Namelogfile As String, ByVal MakeDataDump As Boolean) As Boolean

        Dim lbres As Boolean
        Try
            LoadInstanceAsbestosDLLSub(DirConfigCentral, ConfigFolder, Namelogfile, MakeDataDump, lbres)
            If lbres = False Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Sub LoadInstanceAsbestosDLLSub(ByVal DirConfigCentral As String, ByVal ConfigFolder As String, ByVal Namelogfile As String, ByVal MakeDataDump As Boolean, ByRef lbResult As Boolean)

        ' The constructor sets lbResult through its ByRef parameter. gsRALVORIAAsbestos is assigned
        ' only if the constructor returns, so when it throws, any earlier instance stays in place.
        gsRALVORIAAsbestos = New RALVORIA.Asbestos.RALVORIA_Asbestos_Functions("YOUR_ASBESTOS_LIBRARY_CODE", lbResult, DirConfigCentral, ConfigFolder, Namelogfile, MakeDataDump)

    End Sub

    ''' <summary>
    ''' Rebuilds gsTranslationReporting with built-in Dutch texts, then passes the array,
    ''' ConfigFolder and the file name RALVORIA_Reporting.Tra to ReadWriteTranslationTable. It
    ''' returns False when that call's Result is True, and True otherwise.
    ''' </summary>
    Public Function LoadTextReporting(ByVal ConfigFolder As String) As Boolean
        Dim liNumberTranslation As Integer

        liNumberTranslation = 3000
        ' ReDim without Preserve discards any earlier texts and creates indexes 0 to 3000, all
        ' Nothing until assigned. Only indexes 1 to 20 receive built-in texts here.
        ReDim gsTranslationReporting(liNumberTranslation)

        ' Each default text is Dutch, with an English version in a trailing comment. The [CRLF]
        ' markers stay in the strings exactly as written and are not replaced anywhere in this
        ' module.
        gsTranslationReporting(1) = "Naam van het ASB databestand niet correct" '"Filename to read the ASB file is not correct"
        gsTranslationReporting(2) = "ASB databestand kan niet geopend worden" '"ASB filename cannot be found or opened"
        gsTranslationReporting(3) = "[CRLF][CRLF]Error:" '"[CRLF][CRLF]Error"
        gsTranslationReporting(4) = "Er is geen data in het ASB databestand om te verwerken. Rapporteren wordt afgebroken" '"No data in ASB file to process. Reporting canceled"
        gsTranslationReporting(5) = "De structuur van het ASB databestand is niet correct! Er ontbreekt een 0-record. Rapporteren wordt afgebroken" '"Structure of ASB file is not correct. Missing a 0-record. Reporting canceled"
        gsTranslationReporting(6) = "Het is niet mogelijk om een tussenbestand aan te maken! Rapporteren wordt afgebroken" '"Not possible to create intermediate file. Reporting Canceled"
        gsTranslationReporting(7) = "Ondersteunende programma Asbestrp.exe voor het genereren van documenten ontbreekt! Corrigeer dit probleem en probeer opnieuw" '"Supporting program Asbestrp.exe not found to generate documents. Solve the problem and try again"
        gsTranslationReporting(8) = "Selecteer opmaak rapport" '"Select format report"
        gsTranslationReporting(9) = "Selecteer de gewenste opmaak van het aan te maken rapport" '"Select the desired format of the report to be made"
        gsTranslationReporting(10) = "Er is geen enkel script geconfigureerd voor het rapporteren. Controleer uw configuratie en probeer opnieuw. Rapporteren wordt afgebroken" '"No script configured to generate report. Check your configuration and try again. Reporting canceled"
        gsTranslationReporting(11) = "Configuratiebestand is niet gedefineerd of bestaat niet. Corrigeer en probeer opnieuw. Betreft:" '"Configuration file not defined or does not exist. Correct and try again. Concerns:"
        gsTranslationReporting(12) = "Centrale configuratie folder ontbreekt in configuratiebestand of is niet juist! Corrigeer dit probleem en probeer opnieuw.[CRLF][CRLF]Betreft bestand:" '"Central configuration folder is missing in configuration file or is not correct. Solve the problem and try again.[CRLF][CRLF]Concerns file:"
        gsTranslationReporting(13) = "De projectfolder bestaat niet! Corrigeer dit probleem en probeer opnieuw.[CRLF][CRLF]Betreft pad:" '"The project folder does not exist. Solve the problem and try again.[CRLF][CRLF]Concerns path:"
        gsTranslationReporting(14) = "Configuratiebestand met koppeling tussen rapportage opmaak en scriptbestand is niet aanwezig! Corrigeer dit en probeer opnieuw[CRLF][CRLF]Betreft" '"Configuration file with reference between report format and script file does not exist! Correct and try again.[CRLF][CRLF]Concerns"
        ' Indexes 15 to 19 are the texts that the script validation in this module reads, for open
        ' failures, field-count errors, the script-line label, invalid record types and missing
        ' project data.
        gsTranslationReporting(15) = "Script bestand kan niet geopend worden! Corrigeer dit en probeer opnieuw[CRLF][CRLF]Betreft:" '"Script filename cannot be read! Correct and try again.[CRLF][CRLF]Concerns:"
        gsTranslationReporting(16) = "Script regel is niet correct, meer dan het toegestane aantal rubrieken! Corrigeer deze en probeer opnieuw[CRLF][CRLF]Bestand:" '"Scriptrow is not correct, there are more fields than allowed! Correct and try again.[CRLF][CRLF]Filename"
        gsTranslationReporting(17) = "[CRLF]Scriptregel:" '"[CRLF]Scriptrow"
        gsTranslationReporting(18) = "Script regel is niet correct, ongeldig record type! Corrigeer deze en probeer opnieuw[CRLF][CRLF]Bestand:" '"Scriptrow is not correct, invalid record type! Correct and try again.[CRLF][CRLF]Filename"
        gsTranslationReporting(19) = "Informatie voor scriptcommando is niet ingevuld! Corrigeer dit en probeer opnieuw[CRLF][CRLF]Betreft scriptcommando:" '"Information for script command is not filled! Correct and try again.[CRLF][CRLF]Concerns script command"
        gsTranslationReporting(20) = "Ondersteunende applicaties AsbestrpNet.exe en/of RALVORIA.Asbestos.Reportmodule.dll voor het genereren van documenten ontbreken! Corrigeer dit probleem en probeer opnieuw" '"Supporting applications AsbestrpNet.exe and/or RALVORIA.Asbestos.Reportmodule.dll to generate documents are missing. Solve the problem and try again"

        ' The built-in texts are set before this call, so they are what the array holds when the
        ' table routine receives it.
        If gRALVORIAGeneralDll.ReadWriteTranslationTable(ConfigFolder, "RALVORIA_Reporting.Tra", gsTranslationReporting).Result Then
            Return (False)
        End If

        Return (True)

    End Function
End Module
