''' <summary>
''' Checks a licence through the CryptoLicensing control on one shared form and reports the outcome
''' by writing single characters at fixed positions of a caller-supplied string.
''' VERPROT32CALL_Cryptolicensing reads an ini file to decide whether the licence code comes from a
''' local .cry file or from a licence server. It loads that code into the control, turns the status
''' flags into a result code at position 2, and then writes the serial, user data, remaining usage
''' days, remaining executions and expiry date into further positions. VERNLW32CALL_Cryptolicensing
''' queries the server for floating activations and writes the activation limit, the current count
''' and a time-tampering flag into B. Both routines do nothing unless lbAccessOKLicensing is True.
''' Both reconfigure the same control, so properties set by one call stay in place for the next.
''' </summary>
Module RALVORIA_Licensing_Module
    ''' <summary>
    ''' Query code passed to QueryWebService by both routines; it is not assigned in this module, so
    ''' it must be set before a server query is made.
    ''' </summary>
    Public lsQueryCodeLicensing As String
    ''' <summary>
    ''' Single form instance whose AxCryptoLicense1 control carries every licence property used
    ''' here; validation key, service URL and status persist on it between calls.
    ''' </summary>
    Public lsCryptoLicensingControlForm As New CryptoLicensingControlForm()
    ''' <summary>
    ''' Machine code is read from the control only on the first call, while the field is still
    ''' empty, and then reused.
    ''' </summary>
    Public lsCryptoLicenceMachinecode As String = ""
    ''' <summary>
    ''' Gate for both routines: while False they return at once and leave A or B untouched.
    ''' </summary>
    Public lbAccessOKLicensing As Boolean = False

    ''' <summary>
    ''' A is a fixed-layout buffer. The Mid$ statement overwrites characters in place and never
    ''' lengthens a string, so A must already reach at least position 160, and further if a long
    ''' licence ID is copied from position 66. Position 2 holds the result code: Chr(255) on
    ''' success, otherwise the value set by whichever exit is taken. lsDirLicenseServiceURL is
    ''' joined directly to the ini file name, so it needs a trailing separator.
    ''' </summary>
    Sub VERPROT32CALL_Cryptolicensing(ByRef A As String, ByVal lsCryLocation As String, ByRef lsAppLicense1 As LogicNPLicensing.CryptoLicense, ByVal lsLicenseServiceSettingsFilePath As String, ByVal lsValidationKeyFloatingLicense As String, ByVal lsDirLicenseServiceURL As String, ByVal lsValidationKey As String)

        Dim lsCryFile As String
        'Function called to check licensecode and update A array 
        'If validation file Tempxxx.cry does not exist then activation is required
        'Change 18/2/2008 Leading 0 indicate online activation attempted : invalid activation

        If lsCryptoLicenceMachinecode = "" Then
            lsCryptoLicenceMachinecode = lsCryptoLicensingControlForm.AxCryptoLicense1.LocalMachineCodeAsString
        End If
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Start")
        End If
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("lbToegangAkkoord=" & lbAccessOKLicensing.ToString)
        End If
        ' When the gate flag is False the routine returns before any position of A is written.
        If lbAccessOKLicensing = False Then
            Exit Sub
        End If
        'IF GTA 39 =1 THEN RETURN OK
        If Asc(Mid$(A, 39, 1)) = 1 Then 'NICHT BEZAHLT = 1,
            'counter nicht aktualisieren
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Geldig: Asc(Mid(A, 39, 1)) = 1")
            End If
            lsCryptoLicensingControlForm.AxCryptoLicense1.CurrentExecutions = lsCryptoLicensingControlForm.AxCryptoLicense1.CurrentExecutions - 1

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit A")
            End If
            Exit Sub
        End If

        Dim lsLicenseServiceSettingsFile As String
        Dim lsLicenseServiceUrl As String
        ' The ini file name is fixed; only its folder comes from the caller.
        lsLicenseServiceSettingsFile = lsDirLicenseServiceURL & "LicenseServiceUrl.ini"
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("License file " & lsLicenseServiceSettingsFile)
        End If
        If Not System.IO.File.Exists(lsLicenseServiceSettingsFile) Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("INI file niet aanwezig, geen LicenseServiceURL beschikbaar")
            End If
            lsLicenseServiceUrl = ""
        Else
            ' Reads key URL from section General, defaulting to an empty string when the key is
            ' absent.
            Dim lsLicenseFile As New RALVORIA.General.iniFile(lsLicenseServiceSettingsFile)
            lsLicenseServiceUrl = lsLicenseFile.GetString("General", "URL", "")
        End If
        lsLicenseServiceUrl = Trim(lsLicenseServiceUrl)
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("lsLicenseServiceUrl=" & lsLicenseServiceUrl)
        End If

        ' A missing or blank URL is replaced by NOFLOATING. From here on the URL is never empty,
        ' so the branch below chooses between the local file and the server only on whether the
        ' value equals NOFLOATING, compared without regard to case.
        If IsNothing(lsLicenseServiceUrl) Or lsLicenseServiceUrl.Trim = "" Then
            lsLicenseServiceUrl = "NOFLOATING"
        End If

        Dim iErr As Integer
        Dim sUitgelezen As String

        If lsLicenseServiceUrl = "" Or lsLicenseServiceUrl.ToUpper = "NOFLOATING" Then

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Via locale CRY file")
            End If

            'SPECIFY WHERE THE ACTIVATION FILE IS STORED
            lsCryFile = Trim$(Mid$(A, 19, 9))
            ' Trim$ does not remove Chr(0), so the name is cut at the first null character. For
            ' example, "ABC" followed by six nulls becomes "ABC" and then "ABC.cry".
            Do While True
                Dim ListAns As Integer
                ListAns = InStr(1, lsCryFile, Chr(0))
                If ListAns = 0 Then Exit Do
                lsCryFile = Mid$(lsCryFile, 1, ListAns - 1)
            Loop
            lsCryFile = lsCryFile & ".cry"

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("CryFile=" & lsCryFile)
            End If

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("lsCryLocation=" & lsCryLocation)
            End If

            iErr = 0
            Dim iFile As Integer

            iFile = FreeFile()
            ' A failure to open the file jumps to L0, which sets iErr to 1 and resumes at the next
            ' statement. The check below therefore sees iErr = 1 instead of an unhandled error.
            On Error GoTo L0
            FileOpen(iFile, (lsCryLocation & lsCryFile), OpenMode.Input)
            On Error GoTo 0

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("IERR=" & iErr.ToString)
            End If
            'OLE-Bestand kan niet worden geopend
            'IF cry-file cannot be found or opened then return ERROR 7
            If iErr = 1 Then
                ' An unopenable .cry file gives Chr(0) at position 2 and ends the check.
                Mid$(A, 2, 1) = Chr(0)
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit B")
                End If
                Exit Sub
            End If
            ' Note that we assume IERR = 0 when lines below are executed
            Mid$(A, 2, 1) = Chr(255)

            sUitgelezen = ""
            ' Reads lines until the first one that is not blank once CR and LF are removed. If
            ' every line is blank, sUitgelezen ends blank and is caught below.
            While EOF(iFile) = False
                sUitgelezen = LineInput(iFile)
                If Not IsNothing(sUitgelezen) Then
                    If sUitgelezen.Trim = "" Then
                    Else
                        sUitgelezen = sUitgelezen.Replace(vbCr, "")
                        sUitgelezen = sUitgelezen.Replace(vbLf, "")
                        If sUitgelezen <> "" Then
                            Exit While
                        End If
                    End If
                End If
            End While
            FileClose(iFile)

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Uitgelezen=" & sUitgelezen)
            End If

            If IsNothing(sUitgelezen) Or sUitgelezen.Trim = "" Then
                ' ConvertFromUtf32(7) yields the same single character as Chr(7). It marks a .cry
                ' file that held no licence code.
                Mid$(A, 2, 1) = Char.ConvertFromUtf32(7)
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit NO CRYPTOLICENSE CODE from file")
                End If
                Exit Sub
            End If

            ' The local-file path validates with lsValidationKey, while the server path uses
            ' lsValidationKeyFloatingLicense instead.
            lsCryptoLicensingControlForm.AxCryptoLicense1.ValidationKey = lsValidationKey

        Else

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Via License Server")
            End If

            'Include the process ID in the machine fingerprint. The default is FALSE. 
            'This property does not have to be disabled between different plugin
            lsCryptoLicensingControlForm.AxCryptoLicense1.IncludeProcessIDInMachineCode = True


            ' The process ID is included in the machine code before the server is queried, so the
            ' fingerprint sent with the query carries it.
            lsCryptoLicensingControlForm.AxCryptoLicense1.LicenseServiceURL = lsLicenseServiceUrl

            sUitgelezen = ""
            ' Errors from the web query are swallowed. iErr is captured only for the log, and a
            ' failed query leaves sUitgelezen empty, which then becomes the licence code below.
            On Error Resume Next
            sUitgelezen = lsCryptoLicensingControlForm.AxCryptoLicense1.QueryWebService(lsQueryCodeLicensing, , )
            iErr = Err.Number
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("S$=" & sUitgelezen)
            End If
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("IERR=" & iErr.ToString)
            End If
            On Error GoTo 0
            lsCryptoLicensingControlForm.AxCryptoLicense1.IncludeProcessIDInMachineCode = True
            lsCryptoLicensingControlForm.AxCryptoLicense1.ValidationKey = lsValidationKeyFloatingLicense 
        End If

        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Vervolg, set code")
        End If

        ' Both paths meet here with the code read from file or server. The status is reset after
        ' the new code is assigned and before Status is inspected.
        lsCryptoLicensingControlForm.AxCryptoLicense1.LicenseCode = sUitgelezen


        lsCryptoLicensingControlForm.AxCryptoLicense1.ResetStatus()

        ' The URL is never empty at this point, so the settings file path is assigned on both the
        ' local and server paths.
        If lsLicenseServiceUrl <> "" Then
            lsCryptoLicensingControlForm.AxCryptoLicense1.LicenseServiceSettingsFilePath = lsLicenseServiceSettingsFilePath
        End If

        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Status: " & lsCryptoLicensingControlForm.AxCryptoLicense1.Status.ToString)
        End If
        ' Status is a bit set. The checks below run in a fixed order and the first matching flag
        ' decides the code at position 2. An expired or evaluation-expired licence is only logged
        ' here and falls through to the limit checks.
        If lsCryptoLicensingControlForm.AxCryptoLicense1.Status <> 0 Then

            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Invalid!")
            End If
            If (lsCryptoLicensingControlForm.AxCryptoLicense1.IsEvaluationExpired()) Or (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_Expired) = LogicNPLicensing.LicenseStatus.LS_Expired Then
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("Invalid situatie 1")
                End If
            End If
            ' A wrong machine code gives Chr(0) at position 2, the same value used for an
            ' unopenable .cry file.
            If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_InvalidMachinecode) = LogicNPLicensing.LicenseStatus.LS_InvalidMachinecode Then
                Mid$(A, 2, 1) = Chr(0)
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit C")
                End If
                Exit Sub
            End If
            If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_InvalidLicense) = LogicNPLicensing.LicenseStatus.LS_InvalidLicense Then
                Mid$(A, 2, 1) = Chr(5)
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit E")
                End If
                Exit Sub
            End If

            ' The remaining checks test single bits: running in a virtual machine gives Chr(2), a
            ' detected debugger gives Chr(3) and a process monitor gives Chr(4).
            If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_RunningInVM) <> 0 Then
                Mid$(A, 2, 1) = Chr(2)
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit F")
                End If
                Exit Sub
            End If
            'Enable in production environment
            If gbDevelopmentEnvironment = False Then
                ' The debugger check is skipped while gbDevelopmentEnvironment is True, so
                ' debugging in development does not fail the licence.
                If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_DebuggerDetected) <> 0 Then
                    Mid$(A, 2, 1) = Chr(3)
                    If gsLogFile <> "" Then
                        gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit G")
                    End If
                    Exit Sub
                End If
            End If
            If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_ProcessMonitorDetected) <> 0 Then
                Mid$(A, 2, 1) = Chr(4)
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit H")
                End If
                Exit Sub
            End If

        Else
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Valid!")
            End If
        End If
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Vervolg B")
        End If
        Dim iCount As Integer
        iCount = 0
        ' iCount counts executions, expiry date and usage days; iCountA counts unique days,
        ' cumulative runtime and runtime. A licence with both max executions and an expiry date
        ' gives iCount = 2, and any licence with one of the iCountA limits is rejected the same
        ' way, with Chr(1) at position 2.
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasMaxExecutions Then iCount = iCount + 1
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasDateExpires Then iCount = iCount + 1
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasMaxUsageDays Then iCount = iCount + 1

        Dim iCountA As Integer
        iCountA = 0
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasMaxUniqueUsageDays Then iCountA = iCountA + 1
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasMaxCumulativeRuntime Then iCountA = iCountA + 1
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasMaxRuntime Then iCountA = iCountA + 1

        If iCount > 1 Or iCountA > 0 Then
            ' 1 als Test mode een probleem is
            Mid$(A, 2, 1) = Chr(1)
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit D")
            End If
            Exit Sub
        End If
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Test serial number")
        End If
        'nochmal serial number ermitteln !
        If Mid$(A, 48, 1) = Chr(0) Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Waarde Chr(0)")
            End If
            'SERVER
            Mid$(A, 3, 1) = Chr(1)
            ' The trimmed ID is cut or padded to exactly 10 characters at positions 49 to 58. For
            ' example, "AB12" is stored as "AB12" followed by six spaces.
            Mid$(A, 49, 10) = Left$((Trim$(Left$(Trim(lsCryptoLicensingControlForm.AxCryptoLicense1.ID), 10))) & Space(10), 10)
            If Len(Trim(lsCryptoLicensingControlForm.AxCryptoLicense1.ID)) > 10 Then
                ' Longer IDs store their extra length at position 65 and the extra characters from
                ' position 66. A 13-character ID puts Chr(3) at 65 and characters 11 to 13 at 66
                ' to 68.
                Mid$(A, 65, 1) = Chr(Len(Trim(lsCryptoLicensingControlForm.AxCryptoLicense1.ID)) - 10)
                Mid$(A, 66, Len(Trim(lsCryptoLicensingControlForm.AxCryptoLicense1.ID)) - 10) = Mid$(lsCryptoLicensingControlForm.AxCryptoLicense1.ID, 11, Len(Trim(lsCryptoLicensingControlForm.AxCryptoLicense1.ID)) - 10)
            Else
                Mid$(A, 65, 1) = Chr(0)
            End If
            'PC
        ElseIf Mid$(A, 48, 1) = Chr(1) Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Waarde Chr(1)")
            End If
            Mid$(A, 3, 1) = Chr(0)
            'PRIMARE
        ElseIf Mid$(A, 48, 1) = Chr(2) Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Waarde Chr(2)")
            End If
            Mid$(A, 3, 1) = Chr(0)
            'SECONDARY
        ElseIf Mid$(A, 48, 1) = Chr(3) Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Waarde Chr(3)")
            End If
            Mid$(A, 3, 1) = Chr(0)
        End If

        ' check user string
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Test User String")
        End If
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasUserData Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasUserData=True")
            End If
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasUserData=" & Left(lsCryptoLicensingControlForm.AxCryptoLicense1.UserData & Space(15), 15))
            End If
            ' User data is padded or cut to 15 characters at positions 146 to 160. Position 145
            ' holds its length, Chr(15), or Chr(0) when there is none. Position 160 is then
            ' overwritten with Chr(0) on both paths.
            Mid$(A, 145, 1) = Chr(15)
            Mid$(A, 146, 15) = Left(lsCryptoLicensingControlForm.AxCryptoLicense1.UserData & Space(15), 15)
            Mid$(A, 12, 1) = Chr(0)
            'User string wordt later niet getoond in versie 1.0
            Mid$(A, 160, 1) = Chr(0)
        Else
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasUserData=FALSE")
            End If
            Mid$(A, 145, 1) = Chr(0)
            Mid$(A, 12, 1) = Chr(0)
            'User string wordt later niet getoond in versie 1.0
            Mid$(A, 160, 1) = Chr(0)
        End If
        'LDP or limited days
        'May 2021: add HasMaxUniqueUsageDays, HasMaxCumulativeRuntime, HasMaxRuntime
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Test LDP HasMaxUsageDays")
        End If
        Dim iDaysA As Integer
        Dim iDaysB1 As Integer
        Dim iDaysB2 As Integer
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasMaxUsageDays Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasMaxUsageDays=True")
            End If
            ' Position 108 gets Chr(2) for a tampered evaluation, Chr(1) for an expired one,
            ' otherwise Chr(0). On tampering the stored licence is removed using the .cry file
            ' name built on the local path, and the status is reset.
            If lsCryptoLicensingControlForm.AxCryptoLicense1.IsEvaluationTampered() Then
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("IsEvaluationTampered=True")
                End If
                Mid$(A, 108, 1) = Chr(2)
                lsCryptoLicensingControlForm.AxCryptoLicense1.StorageMode = LogicNPLicensing.LicenseStorageMode.LS_File
                lsCryptoLicensingControlForm.AxCryptoLicense1.FileStoragePath = lsCryFile
                lsCryptoLicensingControlForm.AxCryptoLicense1.Remove()
                lsCryptoLicensingControlForm.AxCryptoLicense1.ResetStatus()
            Else
                If lsCryptoLicensingControlForm.AxCryptoLicense1.IsEvaluationExpired() Then
                    If gsLogFile <> "" Then
                        gsRALVORIAGeneral.ToLog("IsEvaluationExpired=True")
                    End If
                    Mid$(A, 108, 1) = Chr(1)
                Else
                    If gsLogFile <> "" Then
                        gsRALVORIAGeneral.ToLog("IsEvaluationTampered=FALSE en IsEvaluationExpired=FALSE")
                    End If
                    Mid$(A, 108, 1) = Chr(0)
                End If
            End If
            Mid$(A, 107, 1) = Chr(1)
            ' Remaining days are split into a low byte at 103 and a high byte at 104. For example,
            ' 300 days gives iDaysB1 = 300 \ 256 = 1 and iDaysB2 = 300 - 256 = 44, so 103 =
            ' Chr(44) and 104 = Chr(1).
            iDaysA = CSng(lsCryptoLicensingControlForm.AxCryptoLicense1.RemainingUsageDays)
            iDaysB1 = iDaysA \ 256
            iDaysB2 = CInt(iDaysA - (iDaysB1 * 256))
            Mid$(A, 103, 1) = Chr(iDaysB2)
            Mid$(A, 104, 1) = Chr(iDaysB1)
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Remaining days for LDP: " & Chr(iDaysB2).ToString & "   " & Chr(iDaysB1).ToString)
            End If
        Else
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasMaxUsageDays=False")
            End If
            Mid$(A, 107, 1) = Chr(0)
        End If
        'LIMITED executions
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Test LEP of HasMaxExecutions")
        End If
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasMaxExecutions Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasMaxExecutions=TRUE")
            End If
            Mid$(A, 7, 1) = Chr(1)
            ' Position 37 gets Chr(1) only when no executions remain. The remaining count is then
            ' stored low byte first at 35 and high byte at 36, split the same way as the days.
            If lsCryptoLicensingControlForm.AxCryptoLicense1.RemainingExecutions = 0 Then
                'exit van productie
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("Status 1")
                End If
                Mid$(A, 37, 1) = Chr(1)
            Else
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("Status Overige")
                End If
                Mid$(A, 37, 1) = Chr(0)
            End If
            iDaysA = CSng(lsCryptoLicensingControlForm.AxCryptoLicense1.RemainingExecutions)
            iDaysB1 = iDaysA \ 256
            iDaysB2 = CInt(iDaysA - (iDaysB1 * 256))
            Mid$(A, 35, 1) = Chr(iDaysB2)
            Mid$(A, 36, 1) = Chr(iDaysB1)
        Else
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasMaxExecutions=FALSE")
            End If
            Mid$(A, 7, 1) = Chr(0)
        End If
        'eindatum - EDP
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Test EDP of HasDateExpires")
        End If
        If lsCryptoLicensingControlForm.AxCryptoLicense1.HasDateExpires Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasDateExpires=TRUE")
            End If
            ' Position 38 gets Chr(2) when the date has been tampered with (also removing the
            ' stored licence and resetting status), Chr(1) when expired, otherwise Chr(0).
            ' Position 40 flags that an expiry date exists.
            If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_DateTampered) = LogicNPLicensing.LicenseStatus.LS_DateTampered Then
                If gsLogFile <> "" Then
                    gsRALVORIAGeneral.ToLog("Status 1")
                End If
                Mid$(A, 38, 1) = Chr(2)
                lsCryptoLicensingControlForm.AxCryptoLicense1.StorageMode = LogicNPLicensing.LicenseStorageMode.LS_File
                lsCryptoLicensingControlForm.AxCryptoLicense1.FileStoragePath = lsCryFile
                lsCryptoLicensingControlForm.AxCryptoLicense1.Remove()
                lsCryptoLicensingControlForm.AxCryptoLicense1.ResetStatus()
            Else
                If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_Expired) = LogicNPLicensing.LicenseStatus.LS_Expired Then
                    If gsLogFile <> "" Then
                        gsRALVORIAGeneral.ToLog("Status 2")
                    End If
                    Mid$(A, 38, 1) = Chr(1)
                Else
                    If gsLogFile <> "" Then
                        gsRALVORIAGeneral.ToLog("Status Overige")
                    End If
                    Mid$(A, 38, 1) = Chr(0)
                End If
            End If
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Trace A")
            End If
            Mid$(A, 40, 1) = Chr(1)
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Trace B")
            End If
            Dim sDate As String
            ' The "dd-MM-yyyy" format places the day at characters 1-2, the month at 4-5 and the
            ' year at 7-10, and the Mid$ reads below rely on those offsets.
            sDate = Format(lsCryptoLicensingControlForm.AxCryptoLicense1.DateExpires, "dd-MM-yyyy")
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Trace B1")
            End If
            ' The year is stored high byte first, unlike the day counts. A year of 2000 gives 43 =
            ' Chr(7) and 44 = Chr(208), because 7 * 256 = 1792 and 2000 - 1792 = 208. Day goes to
            ' 45 and month to 46.
            iDaysA = CSng(Mid$(sDate, 7, 4))
            iDaysB1 = iDaysA \ 256
            iDaysB2 = CInt(iDaysA - (iDaysB1 * 256))
            Mid$(A, 43, 1) = Chr(iDaysB1)
            Mid$(A, 44, 1) = Chr(iDaysB2)
            Mid$(A, 45, 1) = Chr(CSng(Mid$(sDate, 1, 2)))
            Mid$(A, 46, 1) = Chr(CSng(Mid$(sDate, 4, 2)))
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("Trace C")
            End If
        Else
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("HasDateExpires=FALSE")
            End If
            Mid$(A, 40, 1) = Chr(0)
        End If
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("Trace D")
        End If
        'eerst reset status waarde
        Mid$(A, 2, 1) = Chr(255)
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("VERPROT32CALL_Cryptolicensing Exit Correct!")
        End If
        Exit Sub

' Target of the error handler set before FileOpen: it records the failure in iErr and resumes at
' the statement after the failed one.
L0:
        iErr = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' B uses the same single-character layout idea as A. Position 2 gets the result (Chr(255) when
    ''' the check passes or does not apply, Chr(3) when the activation count is out of range),
    ''' position 5 the activation limit, 6 the current count and 7 the time-tampering flag.
    ''' LicenseMaxActivations receives the limit as text.
    ''' </summary>
    Sub VERNLW32CALL_Cryptolicensing(ByRef B As String, ByVal lsCryLocation As String, ByRef lsAppLicense As LogicNPLicensing.CryptoLicense, ByVal lsValidationKeyFloatingLicense As String, ByVal lsLicenseServiceSettingsFilePath As String, ByVal lsDirLicenseServiceURL As String, ByRef LicenseMaxActivations As String)
        'New for LDI/NL (Start online check)
        'Note this subroutine does not contain LDI/NL as this is now unsupported mec allows a more elegant version with server requests
        'This function is called at the start of the Activate Procedure in the SPD application, before the user inputs anything
        'We control here if activation is allowed depending on the POs available in the Spider Activation code.
        'We use the code for the version number
        'The function is similar to VERPROT32CALL
        'When the function finds an issue it returns an B section containing Chr(2) or Chr(3)
        'The text responding to this error code B(2) or B(3) must be explicitely tested to see which one if used
        'If reponding OK then Chr(255) is returned in B(2)

        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("VERNLW32CALL_Cryptolicensing Start")
        End If
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("lbToegangAkkoord=" & lbAccessOKLicensing.ToString)
        End If
        ' The same gate as the validation routine applies: nothing is written to B while
        ' lbAccessOKLicensing is False.
        If lbAccessOKLicensing = False Then
            Exit Sub
        End If
        Dim lsActivations As Integer
        Dim liErr As Integer
        Dim sUitgelezen As String

        Dim lsLicenseServiceSettingsFile As String, lsLicenseServiceUrl As String
        lsLicenseServiceSettingsFile = lsDirLicenseServiceURL & "LicenseServiceUrl.ini"
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("License file " & lsLicenseServiceSettingsFile)
        End If
        If Not System.IO.File.Exists(lsLicenseServiceSettingsFile) Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("INI file niet aanwezig, geen LicenseServiceURL beschikbaar")
            End If
            lsLicenseServiceUrl = ""
        Else
            Dim lsLicenseFile As New RALVORIA.General.iniFile(lsLicenseServiceSettingsFile)
            lsLicenseServiceUrl = lsLicenseFile.GetString("General", "URL", "")
        End If
        lsLicenseServiceUrl = Trim(lsLicenseServiceUrl)
        ' The settings file path is set only when the ini file supplied a non-empty URL, before
        ' the blank value is replaced by NOFLOATING.
        If lsLicenseServiceUrl <> "" Then
            lsCryptoLicensingControlForm.AxCryptoLicense1.LicenseServiceSettingsFilePath = lsLicenseServiceSettingsFilePath
        End If
        If IsNothing(lsLicenseServiceUrl) Or lsLicenseServiceUrl.Trim = "" Then
            lsLicenseServiceUrl = "NOFLOATING"
        End If
        If lsLicenseServiceUrl = "" Then
            'If geen Licensing Webservice aanwezig geen online licentie status aanvraag (kan afgezet zijn door gebruiker)
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("VERNLW32CALL_Cryptolicensing Exit A No URL")
            End If
            Mid$(B, 2, 1) = Chr(2)
            Exit Sub
        ElseIf lsLicenseServiceUrl.ToLower = "NoFloating".ToLower Then
            'If geen Floating Licentie beschikbaar geen online licentie status aanvraag
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("VERNLW32CALL_Cryptolicensing Exit A NoFloating")
            End If
            Mid$(B, 2, 1) = Chr(255)
            Exit Sub
        End If

        lsCryptoLicensingControlForm.AxCryptoLicense1.IncludeProcessIDInMachineCode = True
        lsCryptoLicensingControlForm.AxCryptoLicense1.ValidationKey = lsValidationKeyFloatingLicense

        lsCryptoLicensingControlForm.AxCryptoLicense1.IncludeProcessIDInMachineCode = True
        lsCryptoLicensingControlForm.AxCryptoLicense1.LicenseServiceURL = lsLicenseServiceUrl

        sUitgelezen = ""
        ' Query errors are ignored. The status is then reset so that the floating-activation check
        ' below reads the state after the query.
        On Error Resume Next
        sUitgelezen = lsCryptoLicensingControlForm.AxCryptoLicense1.QueryWebService(lsQueryCodeLicensing, , )
        liErr = Err.Number
        On Error GoTo 0

        lsCryptoLicensingControlForm.AxCryptoLicense1.ResetStatus()

        'lsCryptoLicensingControlForm.AxCryptoLicense1.ActivationsAreFloating is based on the JSON string returned from the server
        If Not lsCryptoLicensingControlForm.AxCryptoLicense1.ActivationsAreFloating Then
            'If geen Activations Are Floating geen online licentie status aanvraag
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("VERNLW32CALL_Cryptolicensing Exit C")
            End If
            Mid$(B, 2, 1) = Chr(255)
            Exit Sub
        End If

        lsCryptoLicensingControlForm.AxCryptoLicense1.IncludeProcessIDInMachineCode = True
        lsCryptoLicensingControlForm.AxCryptoLicense1.ValidationKey = lsValidationKeyFloatingLicense
        lsCryptoLicensingControlForm.AxCryptoLicense1.IncludeProcessIDInMachineCode = True
        lsCryptoLicensingControlForm.AxCryptoLicense1.LicenseServiceURL = lsLicenseServiceUrl
        ' The control's execution counter is lowered by one before the activation figures are
        ' read.
        lsCryptoLicensingControlForm.AxCryptoLicense1.CurrentExecutions = lsCryptoLicensingControlForm.AxCryptoLicense1.CurrentExecutions - 1

        lsActivations = lsCryptoLicensingControlForm.AxCryptoLicense1.MaxActivations
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("MaxActivations=" & lsActivations.ToString)
        End If
        ' The activation limit goes to position 5 as a character and to the ByRef argument as
        ' text.
        Mid$(B, 5, 1) = Chr(lsActivations)
        LicenseMaxActivations = (lsActivations).ToString

        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("GetCurrentActivationCount=" & lsCryptoLicensingControlForm.AxCryptoLicense1.GetCurrentActivationCount.ToString)
        End If
        ' met +1 is plaats 1 de eerste = demo
        Dim currentActivationCount As Long = lsCryptoLicensingControlForm.AxCryptoLicense1.GetCurrentActivationCount - 1
        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("currentActivationCount=" & currentActivationCount.ToString)
        End If
        ' The adjusted count must lie between 0 and MaxActivations inclusive; otherwise position 2
        ' gets Chr(3) and positions 6 and 7 are left unchanged.
        If currentActivationCount < 0 Or currentActivationCount > lsActivations Then
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("VERNLW32CALL_Cryptolicensing Exit D")
            End If
            Mid$(B, 2, 1) = Chr(3)
        Else
            Mid$(B, 6, 1) = Chr(0)
            ' Position 6 is first cleared to Chr(0). If Chr raises an error for the count, the
            ' error is skipped and that Chr(0) remains.
            On Error Resume Next
            Mid$(B, 6, 1) = Chr(currentActivationCount)
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("currentActivationCount=" & Chr(currentActivationCount).ToString)
            End If
            On Error GoTo 0
            ' Position 7 gets Chr(1) only when the status carries the time-tampered flag.
            If (lsCryptoLicensingControlForm.AxCryptoLicense1.Status And LogicNPLicensing.LicenseStatus.LS_TimeTampered) = LogicNPLicensing.LicenseStatus.LS_TimeTampered Then
                Mid$(B, 7, 1) = Chr(1)
            Else
                Mid$(B, 7, 1) = Chr(0)
            End If
            Mid$(B, 2, 1) = Chr(255)
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("VERNLW32CALL_Cryptolicensing Exit Correct!")
            End If
            Exit Sub
        End If

L0:
        'use this to store status
        liErr = 1
        Resume Next
    End Sub

End Module
