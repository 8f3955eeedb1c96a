' Runs one report job from start to finish. VerwerkRapportSub is the entry point: it reads its
' arguments to pick a mode and set the configuration folder and project file. It then calls
' LoadGlobals, LoadConfig, SetMacro and, outside mode "3", the licence check in BBI, and loads
' language, filter and script lists from the configuration folders. Finally it hands over to
' READAPR and AANMAAKRAPPORT. The steps share state only through module-level and library globals
' such as CFDIR, gsDirConfigCentraal, gsDirProject and IniFile, so the call order matters:
' CheckCfgMap and the later file reads depend on folders that LoadConfig sets first. Problems come
' back in gsMessage or stop the program through STOPAPP.
Imports ZalroRel_Functions
Imports System.IO

Module starten
    ''' <summary>
    ''' ANSI shell call used only by BBI to find the common application-data folder; the path is
    ''' written into the caller's pre-filled string buffer and ends at the first NUL character.
    ''' </summary>
    Public Declare Function SHGetFolderPath Lib "shfolder" Alias "SHGetFolderPathA" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwFlags As Integer, ByVal pszPath As String) As Integer

    ''' <summary>
    ''' Used by ExecCmd only; the STARTUPINFO and PROCESS_INFORMATION structures are passed by
    ''' reference so the call can fill in the process and thread handles.
    ''' </summary>
    Private Declare Function CreateProcessA Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    ' The copy protection: the DLLs fill the buffer with the licence status.
    Private Declare Sub VERPROT32CALL Lib "SCPW32.DLL" (ByVal BBIBuf As String)
    ''' <summary>
    ''' Called only from BBI, with a 128-character buffer; BBI reads character 2 of the returned
    ''' buffer and accepts 255 or 1, while other values stop the program.
    ''' </summary>
    Private Declare Sub VERNLW32CALL Lib "NLWDLL32.DLL" (ByVal PARBuf As String)

    ''' <summary>
    ''' Replaced in LoadConfig by [General] SpatiesinHoeveelheid from the main ini, which has the
    ''' same default of "1".
    ''' </summary>
    Public gsSpatiesinHoeveelheid As String = "1"
    ''' <summary>
    ''' Replaced in LoadConfig by [General] VersionDocName, defaulting to "0".
    ''' </summary>
    Public gsVersionInName As String = "0"
    ''' <summary>
    ''' Set in LoadConfig from [Directories] ConfigCentraal, with CFDIR as the default, and then
    ''' made absolute with a trailing separator; CheckCfgMap searches this folder before CFDIR.
    ''' </summary>
    Public gsDirConfigCentraal As String

    ''' <summary>
    ''' Set only by the -BLO branch of VerwerkRapportSub; the -RAP and -RAX branches leave it as it
    ''' was.
    ''' </summary>
    Public gsRapRax As String = ""
    Public gbReportToolFunctionsActivated As Boolean = False
    ''' <summary>
    ''' Set to True only when field 8 of the argument is exactly "asPDF" in -RAP or -RAX mode;
    ''' nothing here sets it back to False.
    ''' </summary>
    Public gbSaveAsPDF As Boolean = False
    ''' <summary>
    ''' Field 9 of the argument in -RAP or -RAX mode; otherwise it stays "".
    ''' </summary>
    Public gsComplexMatrixExcelFile As String = ""

    ' constantes voor van PhotoView
    '
    ' Return Values
    Public Const S_OK As Short = 0
    Public Const S_FALSE As Short = 1
    Public Const E_INVALIDARG As Integer = &H80070057

    Public Const CSIDL_LOCAL_APPDATA As Integer = &H1C
    Public Const CSIDL_FLAG_CREATE As Integer = &H8000
    Public Const CSIDL_COMMON_APPDATA As Integer = &H23
    Public Const SHGFP_TYPE_CURRENT As Short = 0
    Public Const SHGFP_TYPE_DEFAULT As Short = 1
    ''' <summary>
    ''' Length of the NUL-filled buffer that BBI gives to SHGetFolderPath, so the returned folder
    ''' path has to fit in 260 characters.
    ''' </summary>
    Public Const MAX_PATH As Short = 260

    ''' <summary>
    ''' Read in LoadConfig from [Directories] GenereerWordDoc; it is kept, with a trailing
    ''' separator, only when that folder exists, and is otherwise cleared to "".
    ''' </summary>
    Public gsGenereerWordDocOpC As String
    ''' <summary>
    ''' Read from [General] GenPlaatjes in LoadConfig, falling back to C:\TEMPNOV when the key is
    ''' missing.
    ''' </summary>
    Public gsTempNovNaam As String

    ''' <summary>
    ''' The two filter lists are 1-based: each count equals the array's upper bound, and index 0 is
    ''' never filled.
    ''' </summary>
    Public giNrAnalyseOpschonenMeetwaarde As Short
    ''' <summary>
    ''' Filled from the MeasureValue section of AnalysesFilter.ini, keys Filter1, Filter2 and so on.
    ''' </summary>
    Public gsAnalyseOpschonenMeetwaarde() As String
    Public giNrAnalyseOpschonenName As Short
    ''' <summary>
    ''' Filled from the AnalysesName section of AnalysesFilter.ini in the same way as the
    ''' measure-value list.
    ''' </summary>
    Public gsAnalyseOpschonenName() As String

    ''' <summary>
    ''' Default file names; in -RAP, -RAX and -BLO modes fields 3 and 4 of the argument replace them
    ''' unless those fields are empty.
    ''' </summary>
    Public gsNameAsbestTO As String
    Public gsNameAsbestINI As String

    ''' <summary>
    ''' True only for -RAX. It makes LoadConfig take the project folder from the project file's
    ''' folder and skip the Project-key check, and it stops VerwerkRapportSub from adding the
    ''' project stem as a subfolder.
    ''' </summary>
    Public gbFlagRAXMode As Boolean
    Public gsBLOData As List(Of String)
    ''' <summary>
    ''' First holds the whole raw argument, which can be a field list or a path with a project file.
    ''' It is then cut down to the configuration folder and finally made absolute.
    ''' </summary>
    Public CFDIR As String
    ''' <summary>
    ''' Field 5 of a -RAP or -RAX argument; when it is not empty it replaces TYPEONDERZOEK after
    ''' READAPR has run.
    ''' </summary>
    Public gsScriptFromCommandLine As String
    ''' <summary>
    ''' Field 6 of a -RAP or -RAX argument, turned into a full path after LoadConfig has run.
    ''' </summary>
    Public gsDocNameFromCommandline As String
    Public gsVoortgangberichtCommandline As String
    Public gsPrintDoc As Boolean
    ''' <summary>
    ''' Both status arrays are rebuilt by LoadConfig from ConfigAlgemeen.ini. They are 1-based, and
    ''' they stay empty when the matching section's Active key is not "1".
    ''' </summary>
    Public gsStatusAdresComplex() As StatusInformationStructure
    Public gsStatusRuimteBronComplex() As StatusInformationStructure
    ''' <summary>
    ''' Only the value "1" turns the matching status list on; any other value leaves its array
    ''' empty.
    ''' </summary>
    Public gsStatusAdresComplexActive As String = ""
    Public gsStatusRuimteBronComplexActive As String = ""
    ''' <summary>
    ''' One status entry: Code and Name come from the CodeN and ValueN keys, ReportText comes from
    ''' ReportN and defaults to the value, and Color holds the BackColorN text only when GetColor
    ''' accepts it.
    ''' </summary>
    Public Structure StatusInformationStructure
        Dim Code As String
        Dim Name As String
        Dim ReportText As String
        Dim Color As String
    End Structure

    ''' <summary>
    ''' Sets up the whole program state from its arguments and then builds the report. RapRax
    ''' chooses the mode: -RAP, -RAX or -BLO, or otherwise a mode guessed from the shape of
    ''' ConfgDir. TranslationShowNumbers switches numbered texts on only when it is "-NR". The
    ''' result is gsMessage as it stands at exit; it is blank unless a step set a header or message.
    ''' </summary>
    Function VerwerkRapportSub(ByRef ConfgDir As String, LogoPrint As Integer, Rapport As String, TranslationShowNumbers As String, RapRax As String) As result

        Dim lsGev As String
        Dim gnErr As Short
        VerwerkRapportSub.Header = ""
        VerwerkRapportSub.Message = ""

        LogoPrintCHK = LogoPrint
        CFDIR = ConfgDir

        ' Clears any message left from an earlier call, because every normal exit returns
        ' gsMessage.
        With gsMessage
            .Header = ""
            .Message = ""
            .Btn = 0
        End With
        ' Assigns a return value before any checks run, so the early exit after a failed asbestos
        ' DLL load returns this cleared message; that failure is reported by message box instead.
        VerwerkRapportSub = gsMessage

        gbTranslationShowNumbers = False
        gsTranslationShowNumbers = "0"
        ' Only the exact text "-NR" turns numbering on; the flag is kept both as a Boolean and as
        ' the string "1" or "0".
        If TranslationShowNumbers = "-NR" Then
            gbTranslationShowNumbers = True
            gsTranslationShowNumbers = "1"
        End If

        Dim aprdir As String
        Dim DefResult As Integer
        aprdir = ""

        gsVersie = My.Application.Info.Version.Major & "." &
                    My.Application.Info.Version.Minor & "." &
                    My.Application.Info.Version.Revision

        PROGPATH = My.Application.Info.DirectoryPath
        gsSoftwareNaam = "Asbest Rapportage" 'Lees in config -soft

        Dim dpp As String

        ' Must run first: it sets defaults that later steps rely on, such as DLIM, which
        ' LoadConfig uses to end paragraphs in ASBESTSC.LST.
        Call LoadGlobals()
        Call BepaalDigit(CHIDigit, WrongDigit)
        If gbMakeDataDump = True Then Call ToDump("Bepaal config")
        If gbMakeDataDump = True Then Call ToDump("Test config regel=" + CFDIR)

        STELKOPPELINGNIET = False

        gsNameAsbestTO = "Asbestto.lst"
        gsNameAsbestINI = "Asbestrp.ini"

        gbFlagRAXMode = False

        ' In these modes ConfgDir is a field list read with GetField. Field 1 is the configuration
        ' folder, 2 the project file, 3 the TO list, 4 the ini name, 5 the script, 6 the document
        ' name, 7 the progress text, 8 "asPDF" and 9 the Excel file.
        If RapRax = "-RAP" Or RapRax = "-RAX" Then

            If gbMakeDataDump = True Then Call ToDump("Direct rapporteren")
            ObjAprName = GetField(CFDIR, 2)

            gsNameAsbestTO = GetField(CFDIR, 3)
            If gsNameAsbestTO = "" Then gsNameAsbestTO = "Asbestto.lst"
            gsNameAsbestINI = GetField(CFDIR, 4)
            If gsNameAsbestINI = "" Then gsNameAsbestINI = "Asbestrp.ini"

            gsScriptFromCommandLine = GetField(CFDIR, 5)

            gsDocNameFromCommandline = GetField(CFDIR, 6)

            gsVoortgangberichtCommandline = GetField(CFDIR, 7)
            If GetField(CFDIR, 8) = "asPDF" Then gbSaveAsPDF = True
            gsComplexMatrixExcelFile = GetField(CFDIR, 9)

            gbFlagRAXMode = False
            ' -RAP and -RAX differ only in this flag.
            If RapRax = "-RAX" Then gbFlagRAXMode = True

            ' CFDIR is reduced to field 1 only after every other field has been read from the full
            ' string.
            CFDIR = GetField(CFDIR, 1)
            ' TaldatoMode "3" makes the steps below skip changing to PROGPATH, skip restoring
            ' aprdir, and skip the BBI licence check.
            TaldatoMode = "3"
            STELKOPPELINGNIET = True
        ElseIf RapRax = "-BLO" Then
            If gbMakeDataDump = True Then Call ToDump("Direct rapporteren")
            ObjAprName = GetField(CFDIR, 2)

            gsNameAsbestTO = GetField(CFDIR, 3)
            If gsNameAsbestTO = "" Then gsNameAsbestTO = "Asbestto.lst"
            gsNameAsbestINI = GetField(CFDIR, 4)
            If gsNameAsbestINI = "" Then gsNameAsbestINI = "Asbestrp.ini"

            gsRapRax = "-BLO"

            gbFlagRAXMode = False
            If RapRax = "-RAX" Then gbFlagRAXMode = True

            CFDIR = GetField(CFDIR, 1)
            TaldatoMode = "3"
            STELKOPPELINGNIET = True
        Else
            ' Mode 1 is a path ending in .APR in any case. For "C:/cfg/job.apr", the last "/" is
            ' at 7, so lp is 8: ObjAprName becomes "job.apr" and CFDIR becomes "C:/cfg". Only "/"
            ' is searched, not "\".
            If Len(CFDIR) >= Len(".APR") And UCase(Right(CFDIR, Len(".APR"))) = ".APR" Then
                If gbMakeDataDump = True Then Call ToDump("Taldato 1")
                Dim lp As Short
                lp = InStrRev(CFDIR, "/") + 1
                ObjAprName = Mid$(CFDIR, lp)
                TaldatoMode = "1"
                CFDIR = Left$(CFDIR, lp - 2)
                AutoLoadAsb = False
                AutoLoadAnl = False
                If gbMakeDataDump = True Then Call ToDump("Taldato 1 eind")
            ElseIf Len(CFDIR$) >= 4 And UCase$(Right$(CFDIR$, 1)) = "$" Then
                If gbMakeDataDump = True Then Call ToDump("Taldato 2")
                Dim lp As Short
                lp = InStrRev(CFDIR$, "/") + 1
                ObjAprName = Mid$(CFDIR$, lp)
                If Mid$(ObjAprName, Len(ObjAprName) - 2, 1) = "T" Then
                    AutoLoadAsb = True
                Else
                    AutoLoadAsb = False
                End If
                If Mid$(ObjAprName, Len(ObjAprName) - 1, 1) = "T" Then
                    AutoLoadAnl = True
                Else
                    AutoLoadAnl = False
                End If

                Mid$(ObjAprName, Len(ObjAprName) - 2) = "apr"
                TaldatoMode = "1"
                CFDIR = Left$(CFDIR$, lp - 2)
                If gbMakeDataDump = True Then Call ToDump("Taldato 2 eind")
            Else
                If gbMakeDataDump = True Then Call ToDump("Geen Taldato")
                TaldatoMode = ""
                ObjAprName = ""
                AutoLoadAsb = False
                AutoLoadAnl = False
            End If
        End If

        dpp = ""
        ' Errors from Dir on a malformed path are ignored, so an empty result covers both a
        ' missing folder and an invalid one; in either case only the message is set and no other
        ' step runs.
        On Error Resume Next
        dpp = Dir(CFDIR, vbDirectory)
        On Error GoTo 0
        If dpp = "" Then
            With gsMessage
                .Message = "Snelkoppeling niet correct! Configuratiemap gecodeerd in de snelkoppeling is een niet bestaande map. Pas dit aan en probeer opnieuw."
                .Header = gsSoftwareNaam
                .Btn = 64
            End With
        Else

            ' The data dump is opened only after the folder is known to exist, because the rest of
            ' the logging below belongs to a real run.
            Call OpenDataDump()

            If gbMakeDataDump = True Then Call ToDump("Gestart: " & Now)
            If gbMakeDataDump = True Then Call ToDump("Versie: " & gsVersie)

            If gbMakeDataDump = True Then Call ToDump("Configuratie: " & CFDIR)
            If gbMakeDataDump = True Then Call ToDump("TaldatoMode$=" & TaldatoMode & " ObjAprName$=" & ObjAprName & ", AutoLoadAnl=" & AutoLoadAnl & ", AutoLoadasb=" & AutoLoadAsb)
            If gbMakeDataDump = True Then Call ToDump("gsNameAsbestTO=" & gsNameAsbestTO)
            If gbMakeDataDump = True Then Call ToDump("gsNameAsbestINI=" & gsNameAsbestINI)
            If gbMakeDataDump = True Then Call ToDump("gsScriptFromCommandLine=" & gsScriptFromCommandLine)

            PROGPATH = My.Application.Info.DirectoryPath

            If gbMakeDataDump = True Then Call ToDump("Programma: " + PROGPATH)

            ' LoadConfig may create the ini from CONFIG.DAT, ask the user, or stop the program,
            ' and it sets gsDirProject and gsDirConfigCentraal, which the path steps below need.
            Call LoadConfig()
            ' Relative paths (the caller's own and the [Directories] of its ini) are taken from the
            ' folder the caller started in, before the folder changes below; empty ones stay empty.
            On Error Resume Next
            CFDIR = Path.GetFullPath(CFDIR)
            ' In modes 1 and 2, ObjAprName stays a bare file name that is read relative to CFDIR.
            If TaldatoMode = "3" Then ObjAprName = Path.GetFullPath(ObjAprName)
            gsDocNameFromCommandline = Path.GetFullPath(gsDocNameFromCommandline)
            gsDirProject = ProperPath(Path.GetFullPath(gsDirProject))
            gsDirConfigCentraal = ProperPath(Path.GetFullPath(gsDirConfigCentraal))
            On Error GoTo 0

            If gbMakeDataDump = True Then Call ToDump("Start Laadtekst")

            ' Loads the base text table; TEKST lookups such as TEKST(14) below rely on it.
            Call LAADTEKST(0, "asbestrp.tra")

            If gbMakeDataDump = True Then Call ToDump("Test configuratiefolder")

            ' Outside mode "3", the program changes to its own folder and records it in aprdir, so
            ' it can go back there after reading the language file.
            If TaldatoMode = "3" Then
            Else
                On Error Resume Next
                ChDrive(PROGPATH)
                ChDir(PROGPATH)
                On Error GoTo 0

                aprdir = CurDir()
            End If

            TAALOPER = "NL"
            TAALREPT = "NL"
            gnErr = 0
            ' UNC paths beginning with \\ skip ChDrive and ChDir. For other paths, a failure goes
            ' to ErrorJobaprChdrive, which sets gnErr to 1 and resumes, so message 145 is shown
            ' and the program stops.
            If Left(CFDIR, 2) <> "\\" Then
                On Error GoTo ErrorJobaprChdrive
                ChDrive(CFDIR)
                ChDir(CFDIR)
                On Error GoTo 0

                If gnErr Then
                    Call TRANSMSG(145, CFDIR, "", "")
                    Call STOPAPP()
                End If
            End If

            gsRisicoklasseVoettekstTekst = TEKST(14)

            Call SetMacro()

            If gbMakeDataDump = True Then Call ToDump("Taalinfo")
            TAALFILE = "TAALINFO.DAT"
            gnErr = False

            ' TAALINFO.DAT is looked up through CheckCfgMap, so the central folder wins; its first
            ' line sets the operator language and its second the report language.
            If Dir(CheckCfgMap(TAALFILE)) <> "" Then
                FileOpen(1, CheckCfgMap(TAALFILE), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                TAALOPER = LineInput(1)
                TAALREPT = LineInput(1)
                FileClose(1)
            Else
                TAALOPER = "NL"
                TAALREPT = "NL"
            End If

            If TaldatoMode = "3" Then
            Else
                On Error Resume Next
                ChDrive(aprdir)
                ChDir(aprdir)
                On Error GoTo 0
            End If


            gbACWM = 0

            ' The licence check runs in every mode except "3"; BBI itself stops the program when
            ' the licence is refused.
            If gsVersie <> "DEMO" Then
                If TaldatoMode = "3" Then
                Else
                    Call BBI()
                End If
            Else
            End If

            ' Working from CFDIR lets later relative file names resolve there; a failure is
            ' ignored and the current folder is kept.
            On Error Resume Next
            ChDrive(CFDIR)
            ChDir(CFDIR)
            On Error GoTo 0

            ' TAALPOSS is fixed at 2 after BBI has run, so both language settings end up as "NL",
            ' whatever TAALINFO.DAT or the licence text said.
            TAALPOSS = 2
            SCRIPTOPT = True

            If TAALPOSS = 1 Then
                TAALOPER = "UK"
                TAALREPT = "UK"
            ElseIf TAALPOSS = 2 Then
                TAALOPER = "NL"
                TAALREPT = "NL"
            End If

            gdDateStart = Now

            If SCRIPTOPT = True Then
                If TAALOPER = "NL" Then
                Else
                    If TAALOPER = "UK" Then
                    End If
                End If
            Else
                If TAALOPER = "NL" Then
                Else
                    If TAALOPER = "UK" Then
                    End If
                End If
            End If


            ' Lets pending window messages be handled before the longer file work begins.
            System.Windows.Forms.Application.DoEvents()
            ' VAT defaults to "19"; a non-empty first line of BTW.TXT in CFDIR replaces it after
            ' CorrigeerDecimaal and CDbl, and a value that fails to convert leaves the default
            ' because errors are ignored.
            gsBTWStandaard = "19"

            If file.Exists(ProperPath(CFDIR) & "BTW.TXT") Then
                On Error Resume Next
                FileOpen(1, ProperPath(CFDIR) & "BTW.TXT", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                dpp = LineInput(1)
                FileClose(1)
                If dpp <> "" Then
                    On Error Resume Next
                    gsBTWStandaard = CDbl(CorrigeerDecimaal(dpp))
                    On Error GoTo 0
                End If
                On Error GoTo 0
            End If

            ' The filter lists are reset on every run, so an absent AnalysesFilter.ini gives empty
            ' lists rather than leftovers from an earlier call.
            giNrAnalyseOpschonenMeetwaarde = 0
            ReDim gsAnalyseOpschonenMeetwaarde(giNrAnalyseOpschonenMeetwaarde)
            giNrAnalyseOpschonenName = 0
            ReDim gsAnalyseOpschonenName(giNrAnalyseOpschonenName)
            ' GetAppSetting reads whatever file IniFile names, so IniFile is switched here and
            ' restored afterwards. Keys are read as Filter1, Filter2 and so on until the first
            ' empty one, so with Filter1 and Filter3 set, only Filter1 is used.
            If file.Exists(CheckCfgMap("AnalysesFilter.ini")) Then

                Dim nIniFileOld As String, lpFilter As Short

                nIniFileOld = IniFile
                IniFile = CheckCfgMap("AnalysesFilter.ini")

                lpFilter = 0
                Do
                    lpFilter = lpFilter + 1
                    dpp = GetAppSetting("MeasureValue", "Filter" & lpFilter, "")
                    If dpp = "" Then Exit Do
                    giNrAnalyseOpschonenMeetwaarde += 1
                    ReDim Preserve gsAnalyseOpschonenMeetwaarde(giNrAnalyseOpschonenMeetwaarde)
                    gsAnalyseOpschonenMeetwaarde(giNrAnalyseOpschonenMeetwaarde) = dpp
                Loop
                lpFilter = 0
                Do
                    lpFilter = lpFilter + 1
                    dpp = GetAppSetting("AnalysesName", "Filter" & lpFilter, "")
                    If dpp = "" Then Exit Do
                    giNrAnalyseOpschonenName += 1
                    ReDim Preserve gsAnalyseOpschonenName(giNrAnalyseOpschonenName)
                    gsAnalyseOpschonenName(giNrAnalyseOpschonenName) = dpp
                Loop

                IniFile = nIniFileOld
            End If

            ' Clears the flag that ErrorJobaprChdrive sets, so that only a failure to open the TO
            ' list is detected below.
            gnErr = False

            ' If the TO list cannot be opened, the handler sets gnErr to 1, message 262 names the
            ' file and the program stops.
            On Error GoTo ErrorJobaprChdrive
            FileOpen(1, CheckCfgMap(gsNameAsbestTO), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            On Error GoTo 0
            If gnErr = 1 Then
                Call TRANSMSG(262, gsNameAsbestTO, "", "")
                Call STOPAPP()
            End If

            ' The TOZ arrays are 1-based and hold at most 50 entries. When a 51st line is reached,
            ' message 151 is shown and the rest of the file is ignored. Empty lines also take an
            ' entry.
            NTOZ = 0

            Do While Not EOF(1)
                lsGev = LineInput(1)
                lsGev = Trim(lsGev)
                If NTOZ >= 50 Then
                    Call TRANSMSG(151, Str$(50), "", "")
                    Exit Do
                End If
                NTOZ = NTOZ + 1

                ' Field 1 is the entry name and field 2 its report script; the whole trimmed line
                ' is also kept, and the three other script slots start empty.
                TOZ(NTOZ) = GetField(lsGev, 1)
                TOZREPSCR(NTOZ) = GetField(lsGev, 2)
                TOZREGEL(NTOZ) = lsGev
                TOZOFFSCR(NTOZ) = ""
                TOZCOVSCR(NTOZ) = ""
                TOZVOORSCR(NTOZ) = ""
            Loop
            FileClose(1)
            ' Runs only after the TOZ arrays are complete.
            Call TRANSSCRPT()

            ' The asbestos library is set up from the central configuration folder; when that
            ' fails, a message box shows text 3 and the function returns the message cleared at
            ' the start.
            If LoadInstanceAsbestosDLL(gsDirConfigCentraal) = False Then
                MsgBox(gsRALVORIAGeneral.SetText(3, TEKST(3), "0"), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                Exit Function
            End If

            gsRALVORIAAsbestos.SoftwareName = gsSoftwareNaam
            gsRALVORIAAsbestos.DirTabTipKeyboard = ""
            gsRALVORIAAsbestos.ShowKeyboardDynamically = "0"
            gsRALVORIAAsbestos.ShowTranslationNumbers = "0"


            ' With no investigation plans to read, the function returns a header and message and
            ' does not build a report.
            If gsRALVORIAAsbestos.ReadInvestigationPlans(giNrInvestigationPlans, gsInvestigationPlan) = False Then
                gsMessage.Header = "Fout bij inlezen onderzoeksopzetten"
                gsMessage.Message = "Geen onderzoeksopzetten in te lezen!"
                VerwerkRapportSub = gsMessage
                Exit Function
            End If

            ' PROJSTEM is the project file name without folder or extension. For "D:\p\job.apr",
            ' cutting at the last "." gives "D:\p\job", and the text after the last "\" is "job";
            ' "/" is first changed to "\" so both separators work.
            PROJECT$ = ObjAprName$
            PROJSTEM$ = ObjAprName$
            Dim lp As Short

            lp = InStrRev(PROJSTEM$, ".")
            PROJSTEM$ = Mid$(PROJSTEM$, 1, lp - 1)
            PROJSTEM$ = Replace(PROJSTEM$, "/", "\")

            lp = InStrRev(PROJSTEM$, "\")
            PROJSTEM$ = Mid(PROJSTEM$, lp + 1, Len(PROJSTEM$) - lp)

            'In het project wordt een nieuwe map meegegeven. Deze map is de tijdelijke map van het laatste project waar men in gewerkt heeft. Subprojecten die men maakt gebruiken deze map. Het probleem is dat men werd nieuwer map maakt en deze dan niet gebruikt. We zetten de nieuwe map extra in het pad.

            If gbFlagRAXMode = False Then
                ' For example, "D:\Proj\" becomes "D:\Proj\job\"; if that folder does not exist,
                ' the folder holding ObjAprName is used instead. In -RAX mode LoadConfig has
                ' already set the folder, and it is kept as it is.
                gsDirProject += PROJSTEM$.Trim + "\"
                If Not FileIO.FileSystem.DirectoryExists(gsDirProject) Then
                    gsDirProject = ProperPath(Left$(ObjAprName, InStrRev(ObjAprName, "\")))
                End If
            End If
            If gbMakeDataDump = True Then Call ToDump("Before READAPR*")
            ' READAPR needs PROJECT, PROJSTEM and the final gsDirProject, so it must come after
            ' the steps above.
            Call READAPR()
            ' A script given on the command line replaces the type of investigation that READAPR
            ' read from the project.
            If String.IsNullOrEmpty(gsScriptFromCommandLine) = False Then
                TYPEONDERZOEK = gsScriptFromCommandLine
            End If

            ' When a plan is selected and names a translation file that exists in the central
            ' folder, that file is loaded over the base texts from asbestrp.tra.
            If giInvestigationPlanSelected > -1 Then
                If IsNothing(gsInvestigationPlan(giInvestigationPlanSelected).TranslationRAPMOD) = False AndAlso gsInvestigationPlan(giInvestigationPlanSelected).TranslationRAPMOD <> "" Then
                    If file.Exists(gsDirConfigCentraal & gsInvestigationPlan(giInvestigationPlanSelected).TranslationRAPMOD) Then
                        Call LAADTEKST(0, gsInvestigationPlan(giInvestigationPlanSelected).TranslationRAPMOD)
                    End If
                End If
            End If

            Call AANMAAKRAPPORT(DefResult)

        End If
        VerwerkRapportSub = gsMessage
        Exit Function

' One handler serves the ChDir step and the opening of the TO list; both callers test gnErr
' immediately afterwards.
ErrorJobaprChdrive:
        gnErr = 1
        Resume Next
    End Function

    ''' <summary>
    ''' Resets the module and library globals to their starting values; VerwerkRapportSub calls it
    ''' before any configuration is read.
    ''' </summary>
    Sub LoadGlobals()
        TAALOPER = "NL"
        TAALREPT = "NL"
        SCRIPTOPT = True

        ESC = Chr(27)
        WAIT = True
        ReageerUnload = True
        ' TABOO is filled at indices 1 to 22 with single characters for use by other routines.
        TABOO(1) = "é"
        TABOO(2) = "ü"
        TABOO(3) = "ä"
        TABOO(4) = "ë"
        TABOO(5) = "ï"
        TABOO(6) = "ö"

        TABOO(7) = "ó"
        TABOO(8) = "â"
        TABOO(9) = "è"
        TABOO(10) = "Ö"
        TABOO(11) = "Ü"
        TABOO(12) = "½"
        TABOO(13) = "¼"
        TABOO(14) = "É"
        TABOO(15) = "Ä"
        TABOO(16) = "ô"
        TABOO(17) = "ò"
        TABOO(18) = "±"
        TABOO(19) = "°"
        TABOO(20) = "²"
        TABOO(21) = "["
        TABOO(22) = "]"

        ANLOADED = 0
        DDEFLAG = True

        MMMODE = 2
        COPYPROT = True
        TABOPMAAK = "KLINKER"
        SUBMODE = "NORMAL"
        ZINTAFMSG = False
        ANTMODE = 0
        NVER = 0
        NONT = 0
        ' LoadConfig compares each trimmed line of ASBESTSC.LST with this exact text to find where
        ' a paragraph ends.
        DLIM = "=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-"
        DISPFONT = "Courier New"
        PRINTFONT = "Courier New"
        FONTDEF = "Times New Roman"
        BDRFILE = "BDRINFO.DAT"
        AUTFILE = "AUTINFO.DAT"
        CMPFILE = "CMPINFO.DAT"
        LABFILE = "LABINFO.DAT"
        TNOEXT = "TNO"
        TSTEXT = "TST"
        PROJEXT = "APR"
        KISMODE = -1

        gsTermBeperkingen = "Projectspecifieke beperkingen visuele inspectie"
        gsTermBeschrLocatie = "Locatiebeschrijving"
        gsTermBouwgeschiedenis = "Bouwgeschiedenis"
        gsTermAfwijkingen = "Afwijkingen en onregelmatigheden"
        gsTermOnvolledigOnderzoek = "Motivering onvolledig onderzoek"
        gsTerm0Onderzoek = "Redenering 0-onderzoek"
        giSchermbreedte = 9720
        giSchermhoogte = 7460

        ' A line of 80 dashes.
        SEPARATOR = New String("-", 80)


    End Sub

    ''' <summary>
    ''' Fills the parallel arrays UKTEXT and NLTEXT so that the same index gives the English and the
    ''' Dutch name of a Word macro command ("[" prefix), argument ("." prefix) or style. Indices 1
    ''' to 124 are filled except 92.
    ''' </summary>
    Private Sub SetMacro()
        UKTEXT(1) = "[Bold"
        NLTEXT(1) = "[Vet"

        UKTEXT(2) = "[EditBookmark"
        NLTEXT(2) = "[BladwBewerken"

        UKTEXT(3) = "[FormatBordersAndShading"
        NLTEXT(3) = "[OpmRandenArcering"

        UKTEXT(4) = "[FormatFont"
        NLTEXT(4) = "[OpmaakLettertype"

        UKTEXT(5) = "[FormatParagraph"
        NLTEXT(5) = "[OpmaakAlinea"

        UKTEXT(6) = "[InsertFile"
        NLTEXT(6) = "[InvoegenBestand"

        UKTEXT(7) = "[InsertFrame"
        NLTEXT(7) = "[InvoegenFrame"

        UKTEXT(8) = "[InsertPicture"
        NLTEXT(8) = "[InvoegenFiguur"

        UKTEXT(9) = "[InsertTableOfContents"
        NLTEXT(9) = "[InvoegenInhopg"

        UKTEXT(10) = "[ParaDown"
        NLTEXT(10) = "[AlineaOmlaag"

        UKTEXT(11) = "[TableColumnWidth"
        NLTEXT(11) = "[TabelKolombreedte"

        UKTEXT(12) = "[TableDeleteCells"
        NLTEXT(12) = "[TabelCellenVerwijderen"

        UKTEXT(13) = "[TableInsertTable"
        NLTEXT(13) = "[TabelTabelInvoeg"

        UKTEXT(14) = "[TableSelectColumn"
        NLTEXT(14) = "[TabelKolomSelecteren"

        UKTEXT(15) = "[TableSelectRow"
        NLTEXT(15) = "[TabelRijSelecteren"

        UKTEXT(16) = "[TableSelectTable"
        NLTEXT(16) = "[TabelSelecteren"

        UKTEXT(17) = "[TableSplit"
        NLTEXT(17) = "[TabelSplitsen"

        UKTEXT(18) = "[ToolsOptionsView"
        NLTEXT(18) = "[ExtraOptiesWeergave"

        UKTEXT(19) = "[ViewPage"
        NLTEXT(19) = "[BeeldPagina"

        UKTEXT(20) = "[ViewRuler"
        NLTEXT(20) = "[BeeldLiniaal"

        UKTEXT(21) = "[ViewToolbars"
        NLTEXT(21) = "[BeeldWerkbalken"

        UKTEXT(22) = "[Insert"
        NLTEXT(22) = "[Invoegen"

        UKTEXT(23) = "[Style"
        NLTEXT(23) = "[Opmaakprofiel"

        UKTEXT(24) = "[LineDown"
        NLTEXT(24) = "[RegelOmlaag"

        UKTEXT(25) = "[FontSize"
        NLTEXT(25) = "[Lettergrootte"

        UKTEXT(26) = "[TableHeadings"
        NLTEXT(26) = "[TabelKoppen"

        UKTEXT(27) = "[CharRight"
        NLTEXT(27) = "[TekenRechts"

        UKTEXT(28) = "[EndOfRow"
        NLTEXT(28) = "[EindeVanRij"

        UKTEXT(29) = "[StartOfRow"
        NLTEXT(29) = "[BeginVanRij"

        UKTEXT(30) = "[TableMergeCells"
        NLTEXT(30) = "[TabelCellenSamenvoeg"

        UKTEXT(31) = "[NextCell"
        NLTEXT(31) = "[volgendeCel"

        UKTEXT(32) = "[LineUp"
        NLTEXT(32) = "[RegelOmhoog"

        UKTEXT(33) = "[TableRowHeight"
        NLTEXT(33) = "[TabelRijhoogte"

        UKTEXT(34) = ".Before"
        NLTEXT(34) = ".Voor"

        UKTEXT(35) = ".After"
        NLTEXT(35) = ".Na"

        UKTEXT(36) = ".LineSpacing"
        NLTEXT(36) = ".Regelafstand"

        UKTEXT(37) = ".Name"
        NLTEXT(37) = ".Naam"

        UKTEXT(38) = ".GoTo"
        NLTEXT(38) = ".GaNaar"

        UKTEXT(39) = ".Add"
        NLTEXT(39) = ".Toevoegen"

        UKTEXT(40) = ".Shading"
        NLTEXT(40) = ".Arcering"

        UKTEXT(41) = ".Points"
        NLTEXT(41) = ".Punten"

        UKTEXT(42) = ".KeepWithNext"
        NLTEXT(42) = ".BijvolgendeHouden"

        UKTEXT(43) = ".Alignment"
        NLTEXT(43) = ".Uitlijning"

        UKTEXT(44) = ".LinkToFile"
        NLTEXT(44) = ".AanBestandKoppelen"

        UKTEXT(45) = ".Outline"
        NLTEXT(45) = ".Overzicht"

        UKTEXT(46) = ".From"
        NLTEXT(46) = ".Van"

        UKTEXT(47) = ".To"
        NLTEXT(47) = ".TM"

        UKTEXT(48) = ".RightAlignPageNumbers"
        NLTEXT(48) = ".PagNummersRechtsUitlijnen"

        UKTEXT(49) = ".Replace"
        NLTEXT(49) = ".Vervangen"

        UKTEXT(50) = ".ColumnWidth"
        NLTEXT(50) = ".KolomBreedte"

        UKTEXT(51) = ".ShiftCells"
        NLTEXT(51) = ".CellenVerplaatsen"

        UKTEXT(52) = ".NumColumns"
        NLTEXT(52) = ".AantalKolommen"

        UKTEXT(53) = ".NumRows"
        NLTEXT(53) = ".AantalRijen"

        UKTEXT(54) = ".Statusbar"
        NLTEXT(54) = ".Statusbalk"

        UKTEXT(55) = ".Hscroll"
        NLTEXT(55) = ".Hschuiven"

        UKTEXT(56) = ".Vscroll"
        NLTEXT(56) = ".Vschuiven"

        UKTEXT(57) = ".Toolbar"
        NLTEXT(57) = ".Werkbalk"

        UKTEXT(58) = ".Hide"
        NLTEXT(58) = ".Verbergen"

        UKTEXT(59) = ".Show"
        NLTEXT(59) = ".Weergeven"

        UKTEXT(60) = ".NextColumn"
        NLTEXT(60) = ".volgendeKolom"

        UKTEXT(61) = ".ApplyTo"
        NLTEXT(61) = ".ToepassenOp"

        UKTEXT(62) = ".TopBorder"
        NLTEXT(62) = ".Bovenrand"

        UKTEXT(63) = ".BottomBorder"
        NLTEXT(63) = ".Onderrand"

        UKTEXT(64) = ".LeftBorder"
        NLTEXT(64) = ".Linkerrand"

        UKTEXT(65) = ".RightBorder"
        NLTEXT(65) = ".Rechterrand"

        UKTEXT(66) = ".HorizBorder"
        NLTEXT(66) = ".HorizRand"

        UKTEXT(67) = ".VertBorder"
        NLTEXT(67) = ".Vertrand"

        UKTEXT(68) = ".Bold"
        NLTEXT(68) = ".Vet"

        UKTEXT(69) = ".Italic"
        NLTEXT(69) = ".Cursief"

        UKTEXT(70) = "Standard"
        NLTEXT(70) = "Standaard"

        UKTEXT(71) = "Formatting"
        NLTEXT(71) = "Opmaak"

        UKTEXT(72) = "Heading 1"
        NLTEXT(72) = "Kop 1"

        UKTEXT(73) = "Heading 2"
        NLTEXT(73) = "Kop 2"

        UKTEXT(74) = "Normal"
        ' Index 74 maps to the same Dutch text as index 70, so going from a Dutch name back to
        ' English does not give a single answer for "Standaard".
        NLTEXT(74) = "Standaard"

        UKTEXT(75) = ".SpaceBetweenCols"
        NLTEXT(75) = ".RuimteTussenKol"

        UKTEXT(76) = "[LeftPara"
        NLTEXT(76) = "[LinksAlinea"

        UKTEXT(77) = "CharLeft"
        NLTEXT(77) = "TekenLinks"

        UKTEXT(78) = "[Font"
        NLTEXT(78) = "[Lettertype"

        UKTEXT(79) = "[EditSelectAll"
        NLTEXT(79) = "[BewerkenAllesSelecteren"

        UKTEXT(80) = "[EditClear"
        NLTEXT(80) = "[BewerkenWissen"

        UKTEXT(81) = "[ViewHeader"
        NLTEXT(81) = "[BeeldKoptekst"

        UKTEXT(82) = "[GotoHeaderFooter"
        NLTEXT(82) = "[GaNaarKoptVoett"

        UKTEXT(83) = "[CloseViewHeaderFooter"
        NLTEXT(83) = "[BeeldKoptVoettSluiten"

        UKTEXT(84) = "[StartOfDocument"
        NLTEXT(84) = "[BeginVanDocument"

        UKTEXT(85) = "[FormatPicture"
        NLTEXT(85) = "[OpmaakFiguur"

        UKTEXT(86) = ".CropBottom"
        NLTEXT(86) = ".OnderBijsnijden"

        UKTEXT(87) = "[EditPaste"
        NLTEXT(87) = "[BewerkenPlakken"

        UKTEXT(88) = ".Font"
        NLTEXT(88) = ".Lettertype"

        UKTEXT(89) = "[ToolsCustomizeKeyboard"
        NLTEXT(89) = "[ExtraAanpassenToetsenbord"

        UKTEXT(90) = ".KeyCode"
        NLTEXT(90) = ".Toetscode"

        UKTEXT(91) = ".Category"
        NLTEXT(91) = ".Categorie"

        ' Index 92 is skipped, so it keeps whatever value it had before.
        UKTEXT(93) = ".CommandValue"
        NLTEXT(93) = ".Opdrachtwaarde"

        UKTEXT(94) = "[ToolsMacro"
        NLTEXT(94) = "[ExtraMacro"

        UKTEXT(95) = ".Run"
        NLTEXT(95) = ".Starten"

        UKTEXT(96) = ".Description"
        NLTEXT(96) = ".Beschrijving"

        UKTEXT(97) = ".NewName"
        NLTEXT(97) = ".Nieuwenaam"

        UKTEXT(98) = "[FormatBulletDefault"
        NLTEXT(98) = "[OpmOpsTekenStandaard"

        UKTEXT(99) = "[FormatBulletsAndNumbering"
        NLTEXT(99) = "[OpmOpsommingstNummering"

        UKTEXT(100) = ".Preset"
        NLTEXT(100) = ".VoorafIngesteld"

        UKTEXT(101) = "[FormatNumberDefault"
        NLTEXT(101) = "[OpmNummerStandaard"

        UKTEXT(102) = "[InsertSymbol"
        NLTEXT(102) = "[InvoegenSymbool"

        UKTEXT(103) = ".CharNum"
        NLTEXT(103) = ".TekenNum"

        UKTEXT(104) = "[CenterPara"
        NLTEXT(104) = "[CentrerenAlinea"

        UKTEXT(105) = "[BorderLineStyle"
        NLTEXT(105) = "[LijntypeRand"

        UKTEXT(106) = "[BorderInside"
        NLTEXT(106) = "[BinnenRand"

        UKTEXT(107) = "[BorderOutside"
        NLTEXT(107) = "[Kader"

        UKTEXT(108) = "[BorderBottom"
        NLTEXT(108) = "[Onderrand"

        UKTEXT(109) = "[BorderRight"
        NLTEXT(109) = "[Rechterrand"

        UKTEXT(110) = "[BorderLeft"
        NLTEXT(110) = "[Linkerrand"

        UKTEXT(111) = ".AllowRowSplit"
        NLTEXT(111) = ".SplitsenRijToegestaan"

        UKTEXT(112) = "[BorderTop"
        NLTEXT(112) = "[Bovenrand"

        UKTEXT(113) = "[EndOfLine"
        NLTEXT(113) = "[EindeVanRegel"

        UKTEXT(114) = "[FormatTabs"
        NLTEXT(114) = "[OpmaakTabs"

        UKTEXT(115) = ".Position"
        NLTEXT(115) = ".Positie"

        UKTEXT(116) = ".Align"
        NLTEXT(116) = ".Uitlijnen"

        UKTEXT(117) = ".Set"
        NLTEXT(117) = ".Instellen"

        UKTEXT(118) = ".ClearAll"
        NLTEXT(118) = ".AllesWissen"

        UKTEXT(119) = ".InitialColWidth"
        NLTEXT(119) = ".OorsprKolombreedte"

        UKTEXT(120) = "[ViewNormal"
        NLTEXT(120) = "[BeeldNormaal"

        UKTEXT(121) = "[TableInsertRow"
        NLTEXT(121) = "[TabelRijenInvoeg"

        UKTEXT(122) = "[Italic"
        NLTEXT(122) = "[Cursief"

        UKTEXT(123) = "[FileSave"
        NLTEXT(123) = "[BestandOpslaan"

        UKTEXT(124) = "Heading 3"
        NLTEXT(124) = "Kop 3"

    End Sub

    ''' <summary>
    ''' Licence check. The loop runs three passes, with Drive set to -1, 0 and 1. Pass -1 works from
    ''' the SCLicense folder under the common application-data folder, and the other passes use the
    ''' current folder. Each pass fills a 784-character buffer, calls VERPROT32CALL, and leaves the
    ''' loop as soon as character 2 comes back as 255. The returned characters are then checked, and
    ''' any refused status stops the program. The working folder is restored at the end.
    ''' </summary>
    Private Sub BBI()

        Dim WrkGebSelect As Integer
        Dim WrkDir As String
        Dim Drive As Short
        Const StrucSize = 784
        Dim BBIBuf As String = "", PARBuf As String
        Dim HWAD, LWAD As Integer
        Dim PRODUKT As Integer
        Dim ACWM1 As Short, ACWM2 As String
        Dim ISPARBuf As Boolean
        Dim ISTAAL As Boolean
        Dim VERSOURCEFILE As Double
        Dim PROTOCOLSTATUS As Integer
        Dim DDECSTATUS As Integer
        Dim gnErr As Short

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        WrkDir = CurDir()
        Drive = -1


        Do
            gnErr = 0
            If Drive = -1 Then
                ' The buffer is pre-filled with NULs so the API can write into it. The path is cut
                ' at the first NUL and "\SCLicense" is added.
                PARBuf = New String(ChrW(0), MAX_PATH)
                WrkGebSelect = SHGetFolderPath(0, CSIDL_COMMON_APPDATA, 0, 0, PARBuf)
                PARBuf = Left(PARBuf, InStr(1, PARBuf, Chr(0)) - 1) & "\SCLicense"
                ' Only the first two characters, such as "C:", go to ChDrive. A failure sets gnErr
                ' through ErrorSetLogicalDrive, and that pass then skips the DLL call.
                On Error GoTo ErrorSetLogicalDrive
                ChDrive(Left(PARBuf, 2))
                ChDir(PARBuf)
                On Error GoTo 0
            End If

            If gnErr = 0 Then

                '- Buffer ophalen
                BBIBuf = New String(ChrW(0), StrucSize)

                ' Use the Mid$ function to pass parameters(length=1) to the DLL
                Mid$(BBIBuf, 1) = Chr(1)
                Mid$(BBIBuf, 8) = Chr(0)                    'status
                If Drive = 1 Then
                    Mid$(BBIBuf, 17) = Chr(Drive)
                Else
                    If Drive = -1 Then
                        ' Drive number taken from the current folder's letter: "C" gives 67 - 65 +
                        ' 1 = 3.
                        Mid$(BBIBuf, 17) = Chr(Asc(UCase(Left(CurDir$, 1))) - Asc("A") + 1)
                    Else
                        Mid$(BBIBuf, 17) = Chr(Asc(UCase(Left(CurDir$, 1))) - Asc("A") + 1)
                    End If
                End If
                ' Writes exactly 9 characters, the 8-letter name and a terminating NUL.
                Mid$(BBIBuf, 19, 9) = "ASBESTRP" + Chr(0)
                Mid$(BBIBuf, 33) = Chr(1)
                Mid$(BBIBuf, 34) = Chr(0)
                Mid$(BBIBuf, 39) = Chr(2)
                Mid$(BBIBuf, 41) = Chr(1)
                Mid$(BBIBuf, 48) = Chr(0)
                Mid$(BBIBuf, 102) = Chr(0)
                Mid$(BBIBuf, 113) = Chr(6)
                Mid$(BBIBuf, 114, 6) = "ARABAS"
                Call VERPROT32CALL(BBIBuf)

                ' Any value other than 255 counts as a failed pass. Pass -1 fails without a
                ' message, pass 0 shows message 162, and pass 1 shows 163 and then 164 before
                ' stopping. After a failed pass the original folder is restored for the next one.
                If Asc(Mid(BBIBuf, 2, 1)) <> 255 Then
                    If Drive = 0 Then
                        Cursor.Current = Windows.Forms.Cursors.Default
                        Call TRANSMSG(162, Str(Asc(Mid(BBIBuf, 2, 1))), "", "")
                        Cursor.Current = Windows.Forms.Cursors.WaitCursor
                    Else
                        If Drive = -1 Then
                        Else
                            Cursor.Current = Windows.Forms.Cursors.Default
                            Call TRANSMSG(163, Str(Asc(Mid(BBIBuf, 2, 1))), "", "")
                            Cursor.Current = Windows.Forms.Cursors.WaitCursor
                        End If
                    End If

                    If Drive = 1 Then
                        Cursor.Current = Windows.Forms.Cursors.Default
                        Call TRANSMSG(164, "", "", "")
                        Call STOPAPP()
                    Else
                        On Error Resume Next
                        ChDrive(UCase(Left(WrkDir, 1)) & ":")
                        ChDir(WrkDir)
                        On Error GoTo 0
                    End If
                Else
                    Exit Do
                End If
            Else
                ' When the SCLicense folder could not be entered, the program goes back to the
                ' starting folder before the next pass.
                If Drive = -1 Then
                    On Error Resume Next
                    ChDrive(UCase(Left(WrkDir, 1)) & ":")
                    ChDir(WrkDir)
                    On Error GoTo 0
                End If
            End If

            Drive = Drive + 1
        Loop Until Drive > 1

        ' Checked after the loop: a zero in character 3 shows message 164 and stops the program.
        If Asc(Mid(BBIBuf, 3, 1)) = 0 Then 'problemen bij verkrijgen bbi
            Cursor.Current = Windows.Forms.Cursors.Default
            Call TRANSMSG(164, "", "", "")
            Call STOPAPP()
        Else

            ' When characters 49 to 58 are empty or start with "9", the text search is skipped.
            ' Otherwise the text at 66, whose length is in character 65, is searched for language
            ' phrases, giving TAALPOSS 1, 2 or 3, with 2 when none is found.
            PARBuf = Trim(Mid(BBIBuf, 49, 10))
            ISPARBuf = True

            If PARBuf <> "" Then
                If Left(PARBuf, 1) <> "9" Then
                    ISPARBuf = False
                End If
            End If

            If ISPARBuf = True Then
                ISTAAL = True
            Else
                If InStr(1, UCase(Trim(Mid(BBIBuf, 66, Asc(Mid$(BBIBuf, 65, 1))))), "ASBEST SCRIPT") > 0 Then
                    ISTAAL = True
                Else
                    ISTAAL = False
                End If
                If InStr(1, UCase(Trim(Mid(BBIBuf, 66, Asc(Mid$(BBIBuf, 65, 1))))), "UK ONLY") > 0 Then
                    TAALPOSS = 1
                Else
                    If InStr(1, UCase(Trim(Mid(BBIBuf, 66, Asc(Mid$(BBIBuf, 65, 1))))), "NL ONLY") > 0 Then
                        TAALPOSS = 2
                    Else
                        If InStr(1, UCase(Trim(Mid(BBIBuf, 66, Asc(Mid$(BBIBuf, 65, 1))))), "UK AND NL") > 0 Then
                            TAALPOSS = 3
                        Else
                            TAALPOSS = 2
                        End If
                    End If
                End If
            End If

            ' A length of 1 to 15 at character 145 selects the text that starts at 146; otherwise
            ' the length at 65 and the text at 66 are used. For example, a length of 3 with "1AB"
            ' gives gbACWM = -1; any other first character gives 0.
            If Asc(Mid(BBIBuf, 145, 1)) > 0 And Asc(Mid(BBIBuf, 145, 1)) <= 15 Then
                ACWM1 = Asc(Mid(BBIBuf, 145, 1))
                ACWM2 = UCase(Trim(Mid(BBIBuf, 146, ACWM1)))
            Else
                ACWM1 = Asc(Mid(BBIBuf, 65, 1))
                ACWM2 = UCase(Trim(Mid(BBIBuf, 66, ACWM1)))
            End If

            If Trim(ACWM2) <> "" Then
                If Mid(Trim(ACWM2), 1, 1) = "1" Then gbACWM = -1 Else gbACWM = 0
            Else
                gbACWM = 0
            End If
        End If

        If Asc(Mid(BBIBuf, 7, 1)) = 0 Then
            VERSOURCEFILE = -1
        Else
            ' Two characters are combined low byte first: 2 at position 35 and 1 at position 36
            ' give 2 + 1*256 = 258.
            LWAD = Asc(Mid(BBIBuf, 4 + 31, 1))
            HWAD = Asc(Mid(BBIBuf, 4 + 31 + 1, 1))
            PRODUKT = HWAD * 256
            VERSOURCEFILE = LWAD + PRODUKT

            ' A value of 1 at position 37 shows message 165 and stops the program.
            If Asc(Mid(BBIBuf, 4 + 31 + 2, 1)) = 1 Then
                Cursor.Current = Windows.Forms.Cursors.Default
                Call TRANSMSG(165, "", "", "")
                Call STOPAPP()
            End If
        End If

        ' Position 108 is checked only when position 107 is not zero: 0 passes, 2 shows message
        ' 168, and anything else shows 165; both failures stop the program.
        If Asc(Mid(BBIBuf, 36 + 71, 1)) = 0 Then

        Else
            PROTOCOLSTATUS = Asc(Mid(BBIBuf, 108, 1))
            Select Case PROTOCOLSTATUS
                Case 0

                Case 2
                    Cursor.Current = Windows.Forms.Cursors.Default
                    Call TRANSMSG(168, "", "", "")
                    Call STOPAPP()

                Case Else
                    Cursor.Current = Windows.Forms.Cursors.Default
                    Call TRANSMSG(165, "", "", "")
                    Call STOPAPP()
            End Select
        End If

        ' The same pattern applies to position 38, and only when position 40 is not zero.
        If Asc(Mid(BBIBuf, 36 + 4, 1)) = 0 Then
        Else
            DDECSTATUS = Asc(Mid(BBIBuf, 36 + 2, 1))
            Select Case DDECSTATUS
                Case 0

                Case 2
                    Cursor.Current = Windows.Forms.Cursors.Default
                    Call TRANSMSG(168, "", "", "")
                    Call STOPAPP()

                Case Else
                    Cursor.Current = Windows.Forms.Cursors.Default
                    Call TRANSMSG(165, "", "", "")
                    Call STOPAPP()
            End Select
        End If

        ' Second check, using a fresh 128-character buffer passed to VERNLW32CALL.
        PARBuf = New String(ChrW(0), 128)

        Mid$(PARBuf, 1, 1) = Chr(1)
        Mid$(PARBuf, 3, 1) = Chr(0)                 'major version
        Mid$(PARBuf, 8, 1) = Chr(1)                 'mask indicating tab filename moet gezet.
        Mid$(PARBuf, 19, 9) = "ASBESTRP" + Chr(0)
        Call VERNLW32CALL(PARBuf)
        ' A result of 255 or 1 passes. Any other value shows message 169 with that value, then
        ' calls VERPROT32CALL again with character 39 set to 1 before stopping.
        If Asc(Mid(PARBuf, 2, 1)) = 255 Then
        Else
            If Asc(Mid(PARBuf, 2, 1)) <> 1 Then
                Cursor.Current = Windows.Forms.Cursors.Default
                Call TRANSMSG(169, Str(Asc(Mid(PARBuf, 2, 1))), "", "")
                Mid(BBIBuf, 39, 1) = Chr(1)
                Call VERPROT32CALL(BBIBuf)
                Call STOPAPP()
            End If
        End If

        ' When the result is not 1, a non-zero character 7 shows message 170 and follows the same
        ' stop sequence.
        If Asc(Mid(PARBuf, 2, 1)) = 1 Then
        Else
            If Asc(Mid(PARBuf, 7, 1)) = 0 Then
            Else
                Cursor.Current = Windows.Forms.Cursors.Default
                Call TRANSMSG(170, "", "", "")
                Mid(BBIBuf, 39, 1) = Chr(1)
                Call VERPROT32CALL(BBIBuf)
                Call STOPAPP()
            End If
        End If

        ' Values 1 to 5 only show a message and do not stop: 1 gives message 166, and 2 to 5 give
        ' message 167 with the value minus one, so 3 shows "2".
        If VERSOURCEFILE >= 1 And VERSOURCEFILE <= 5 Then
            If VERSOURCEFILE = 1 Then
                Cursor.Current = Windows.Forms.Cursors.Default
                Call TRANSMSG(166, "", "", "")
                Cursor.Current = Windows.Forms.Cursors.WaitCursor
            Else
                Cursor.Current = Windows.Forms.Cursors.Default
                Call TRANSMSG(167, Str(VERSOURCEFILE - 1), "", "")
                Cursor.Current = Windows.Forms.Cursors.WaitCursor
            End If
        End If

        ' Restores the default cursor and the folder that was current when BBI started; errors
        ' here are ignored.
        Cursor.Current = Windows.Forms.Cursors.Default
        On Error Resume Next
        ChDrive(UCase(Left(WrkDir, 1)) & ":")
        ChDir(WrkDir)
        On Error GoTo 0

        Exit Sub
' Used only while entering the SCLicense folder; the current pass then skips the DLL call.
ErrorSetLogicalDrive:
        gnErr = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads the main ini from CFDIR into the globals. A missing ini, or outside -RAX one without
    ''' [Directories] Project, is rebuilt from the older CONFIG.DAT. If none exists even then, the
    ''' user is asked whether to create it; TRANSMSGFN returning 6 means yes, and any other answer
    ''' stops the program. The optional files ASBESTOP.DAT, ASBESTSC.LST, DeskresearchItemsType.ini,
    ''' ASBESTPS.DAT and ConfigAlgemeen.ini are read after that.
    ''' </summary>
    Public Sub LoadConfig()

        Dim lbMaakINI As Boolean = False
        Dim lsGev As String
        Dim lnPos As Short
        Dim lp As Integer
        Dim lnError As Short
        Dim lnBq As Short
        Dim Tuso As Integer
        Dim ISIni As RALVORIA.General.iniFile

        If gbMakeDataDump = True Then Call ToDump("Start LoadConfig")

        If gbMakeDataDump = True Then Call ToDump(ProperPath(CFDIR) & gsNameAsbestINI)

        If Dir(ProperPath(CFDIR) & gsNameAsbestINI, vbNormal) = "" Then
            lbMaakINI = True
        Else

            IniFile = ProperPath(CFDIR) & gsNameAsbestINI

            If gbFlagRAXMode = False Then
                lsGev = GetAppSetting("Directories", "Project", "")
                If lsGev = "" Then
                    ' The ini without a project folder is deleted so the block below writes a
                    ' fresh one.
                    Kill(ProperPath(CFDIR) & gsNameAsbestINI)
                    lbMaakINI = True
                End If
            End If
        End If
        If gbMakeDataDump = True Then Call ToDump("lbMaakINI=" & lbMaakINI)

        If lbMaakINI = True Then
            Dim lbNotits As Boolean

            lbNotits = False
            gbWordXP = False
            lnBq = 0
            On Error GoTo ErrorLoadTitsConfig
            FileOpen(1, ProperPath(CFDIR) & "CONFIG.DAT", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            On Error GoTo 0
            If lnBq = 0 Then
                lnBq = 0

                On Error GoTo ErrorLoadTitsConfig
                gsDirProject = LineInput(1)
                lsGev = LineInput(1)
                lnPos = InStr(1, lsGev, ",")
                WWDIR = ""
                WWUKVER = ""
                ' For "C:\Word, XP", lnPos is 8: WWDIR becomes "C:\Word", and "XP" is stored as
                ' "97" with gbWordXP set to True. For ", 97" the folder stays empty.
                If lnPos > 0 Then
                    If lnPos > 1 Then WWDIR = Trim(Left(lsGev, lnPos - 1))
                    If lnPos < Len(lsGev) Then WWUKVER = Trim(Mid(lsGev, lnPos + 1))
                Else
                    WWDIR = Trim(lsGev)
                End If
                If UCase(WWUKVER) = "XP" Then
                    WWUKVER = "97"
                    gbWordXP = True
                End If

                lsGev = LineInput(1)
                lnPos = InStr(1, lsGev, ",")
                WWNLDIR = ""
                WWNLVER = ""
                If lnPos > 0 Then
                    If lnPos > 1 Then WWNLDIR = Trim(Left(lsGev, lnPos - 1))
                    If lnPos < Len(lsGev) Then WWNLVER = Trim(Mid(lsGev, lnPos + 1))
                Else
                    WWNLDIR = Trim(lsGev)
                End If
                If UCase(WWNLVER) = "XP" Then
                    WWNLVER = "97"
                    gbWordXP = True
                End If

                lsGev = LineInput(1)

                lsGev = LineInput(1)
                lsGev = LineInput(1)
                QPDIR = LineInput(1)

                FileClose(1)
                On Error GoTo 0
                ' The values taken from CONFIG.DAT are written to the new ini, which is then read
                ' back below like any existing ini.
                IniFile = ProperPath(CFDIR) & gsNameAsbestINI
                Call SaveAppSetting("Directories", "Project", gsDirProject)
                Call SaveAppSetting("Directories", "ConfigCentraal", CFDIR)
                Call SaveAppSetting("Directories", "InzienFotos", QPDIR)

                Call SaveAppSetting("Word", "PathUK", WWDIR)
                Call SaveAppSetting("Word", "VersionUK", "")
                If WWUKVER = "97" Then Call SaveAppSetting("Word", "VersionUK", "97")

                Call SaveAppSetting("Word", "PathNL", WWNLDIR)
                Call SaveAppSetting("Word", "VersionNL", "")
                If WWNLVER = "97" Then Call SaveAppSetting("Word", "VersionNL", "97")

            End If

        End If

        If gbMakeDataDump = True Then Call ToDump("LoadConfig B")

        If Dir(ProperPath(CFDIR) & gsNameAsbestINI, vbNormal) = "" Then
            If TRANSMSGFN(35, "CONFIG.INI", CFDIR, "") = 6 Then
                Call MaakConfiguratieAan()
                On Error Resume Next
                ChDrive(CFDIR)
                ChDir(CFDIR)
                On Error GoTo 0
            Else
                Call SetgsMessage("Het programma wordt nu afgesloten. Pas eventuele fouten in de opstartregel aan en probeer opnieuw.", vbExclamation, Nothing)
                Call STOPAPP()
            End If
        End If

        If gbMakeDataDump = True Then Call ToDump("LoadConfig C")

        If gbMakeDataDump = True Then Call ToDump(ProperPath(CFDIR) & gsNameAsbestINI)

        IniFile = ProperPath(CFDIR) & gsNameAsbestINI
        If gbMakeDataDump = True Then Call ToDump("LoadConfig C1")
        ' In -RAX mode the project folder is the folder part of ObjAprName, trailing "\" included,
        ' taken before VerwerkRapportSub makes the name absolute.
        If gbFlagRAXMode Then
            gsDirProject = ProperPath(Left$(ObjAprName, InStrRev(ObjAprName, "\")))
        Else
            gsDirProject = ProperPath(GetAppSetting("Directories", "Project", ""))
        End If
        If gbMakeDataDump = True Then Call ToDump("LoadConfig C2 gsDirProject$=" & gsDirProject)

        gsDirConfigCentraal = ProperPath(GetAppSetting("Directories", "ConfigCentraal", CFDIR))

        gsGenereerWordDocOpC = GetAppSetting("Directories", "GenereerWordDoc", "")
        If gbMakeDataDump = True Then Call ToDump("LoadConfig C3")
        If gbMakeDataDump = True Then Call ToDump("gsGenereerWordDocOpC=" & gsGenereerWordDocOpC)
        If Trim(gsGenereerWordDocOpC) <> "" Then
            gsGenereerWordDocOpC = ProperPath(Trim(gsGenereerWordDocOpC))
            If Not FileIO.FileSystem.DirectoryExists(gsGenereerWordDocOpC) Then gsGenereerWordDocOpC = ""
        End If
        If gbMakeDataDump = True Then Call ToDump("LoadConfig C4")

        QPDIR = GetAppSetting("Directories", "InzienFotos", "")

        gsPDF2GraphicConverter = GetAppSetting("PDF2Graphic", "ConverterPath", "")

        If gbMakeDataDump = True Then Call ToDump("LoadConfig D")

        gbWordXP = False

        WWDIR = ProperPath(GetAppSetting("Word", "PathUK", ""))
        WWUKVER = GetAppSetting("Word", "VersionUK", "")
        If UCase(WWUKVER) = "XP" Then
            WWUKVER = "97"
            gbWordXP = True
        End If
        If UCase(WWUKVER) = "2003" Then
            WWUKVER = "97"
            gbWordXP = False
        End If


        WWNLDIR = ProperPath(GetAppSetting("Word", "PathNL", ""))
        WWNLVER = GetAppSetting("Word", "VersionNL", "")
        If UCase(WWNLVER) = "XP" Then
            WWNLVER = "97"
            gbWordXP = True
        End If
        If UCase(WWNLVER) = "2003" Then
            WWNLVER = "97"
            gbWordXP = False
        End If

        ' These fixed values replace what was read above: both Word versions end up as "97" and
        ' gbWordXP as False, and only the two Word folders keep their ini values.
        gbWordXP = False
        WWUKVER = "97"
        WWNLVER = "97"
        TEXTVERW = "4"

        IniFile = ProperPath(CFDIR) & gsNameAsbestINI
        gsProjectleider = ""
        gsProjectleiderToestel = ""
        gsProjectleiderEmail = ""

        ' The current value of each global is its own default, so a key missing from the ini
        ' leaves the existing setting unchanged.
        gsAuteur = GetAppSetting("Auteur", "Naam", gsAuteur)
        gsAuteurToestel = GetAppSetting("Auteur", "Toestel", gsAuteurToestel)
        gsEmailAuteur = GetAppSetting("Auteur", "Email", gsEmailAuteur)
        gsProjectleider = GetAppSetting("Projectleider", "Naam", gsProjectleider)
        gsProjectleiderToestel = GetAppSetting("Projectleider", "Toestel", gsProjectleiderToestel)
        gsProjectleiderEmail = GetAppSetting("Projectleider", "Email", gsProjectleiderEmail)
        gsLabNaam = GetAppSetting("Laboratorium", "Naam", gsLabNaam)
        gsBoorbedrijfNaam = GetAppSetting("Laboratorium", "Boorbedrijf", gsBoorbedrijfNaam)

        gsSpatiesinHoeveelheid = GetAppSetting("General", "SpatiesinHoeveelheid", "1")
        gsTempNovNaam = GetAppSetting("General", "GenPlaatjes", "C:\TEMPNOV")

        gsVersionInName = GetAppSetting("General", "VersionDocName", "0")

        If gbMakeDataDump = True Then Call ToDump("LoadConfig E")

        IniFile = ProperPath(CFDIR) & gsNameAsbestINI

        gsNaamMijnBedrijf = GetAppSetting("Bedrijf", "Naam", gsNaamMijnBedrijf)
        gsAdresMijnBedrijf = GetAppSetting("Bedrijf", "Adres", gsAdresMijnBedrijf)
        gsPostcodeMijnBedrijf = GetAppSetting("Bedrijf", "PCPlaats", gsPostcodeMijnBedrijf)
        gsTelefoonMijnBedrijf = GetAppSetting("Bedrijf", "Telefoon", gsTelefoonMijnBedrijf)
        gsFaxMijnBedrijf = GetAppSetting("Bedrijf", "Fax", gsFaxMijnBedrijf)
        gsPBMijnBedrijf = GetAppSetting("Bedrijf", "Postbus", gsPBMijnBedrijf)
        gsPCCodeMijnBedrijf = GetAppSetting("Bedrijf", "PBPCPlaats", gsPCCodeMijnBedrijf)

        gsEmail = GetAppSetting("Bedrijf", "Email", gsEmail)
        gsWebsite = GetAppSetting("Bedrijf", "Website", gsWebsite)
        gsCertificaatNummer = GetAppSetting("Bedrijf", "CertificaatNr", gsCertificaatNummer)
        gsSCACode = GetAppSetting("Bedrijf", "SCACode", gsSCACode)

        ' giTusOpslaan has indices 1 to 15, all set to 0. Lines of ASBESTOP.DAT have the form
        ' "index,value", and anything after the first space is ignored: "3,1 keep" sets
        ' giTusOpslaan(3) to 1.
        lp = 15
        ReDim giTusOpslaan(lp)

        Dim i As Integer
        For i = 1 To lp
            giTusOpslaan(i) = 0
        Next

        Dim FNum As Integer
        Dim TusOpslaan As Integer

        Dim lnCrater As Short
        Dim lsMsg As String

        FNum = FreeFile()
        If file.Exists(CheckCfgMap("ASBESTOP.DAT")) Then
            FileOpen(FNum, CheckCfgMap("ASBESTOP.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Do While EOF(FNum) = False
                lsMsg = LineInput(FNum)
                lsMsg = Trim(lsMsg)
                If lsMsg <> "" Then
                    lp = InStr(1, lsMsg, " ") ' eliminate ignored text after nummer
                    If lp > 0 Then lsMsg = Left$(lsMsg, lp - 1)

                    lnCrater = InStr(1, lsMsg, ",")
                    TusOpslaan = CInt(VALSAFE(Trim$(Left$(lsMsg, lnCrater - 1))))
                    giTusOpslaan(TusOpslaan) = CInt(VALSAFE(Trim$(Mid$(lsMsg, lnCrater + 1))))
                End If
            Loop
            FileClose(FNum)
        End If

        lnError = 0
        FNum = FreeFile()
        NSCL = 0
        ' Each block in ASBESTSC.LST is a title line, a first paragraph line, and further lines up
        ' to a line equal to DLIM. The further lines are joined with CRLF, and empty ones are
        ' kept. Blank lines between blocks are skipped.
        If file.Exists(CheckCfgMap("ASBESTSC.LST")) Then
            FileOpen(FNum, CheckCfgMap("ASBESTSC.LST"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            Do While EOF(FNum) = False
                lsMsg = LineInput(FNum)
                lsMsg = Trim(lsMsg)
                If lsMsg <> "" Then
                    NSCL = NSCL + 1
                    STDCONCLIST(NSCL) = lsMsg
                    lsMsg = LineInput(FNum)
                    lsMsg = Trim(lsMsg)
                    STDCONCPARA(NSCL) = Trim(lsMsg)

                    Do
                        lsMsg = LineInput(FNum)
                        lsMsg = Trim(lsMsg)
                        If lsMsg = DLIM Then Exit Do
                        STDCONCPARA(NSCL) = STDCONCPARA(NSCL) & vbCrLf & lsMsg
                    Loop
                End If
            Loop
            FileClose(FNum)
        End If
        liNrTypeDeskresearchItems = 0
        ReDim lsTypeDeskresearchItems(liNrTypeDeskresearchItems)
        ' A copy in the central folder takes priority over one in CFDIR. Sections Item1, Item2 and
        ' so on are read until Omschrijving is empty, and Type is cut at the first "|", so "A|B"
        ' is stored as "A".
        If file.Exists(ProperPath(CFDIR) & "DeskresearchItemsType.ini") Or file.Exists(ProperPath(gsDirConfigCentraal) & "DeskresearchItemsType.ini") Then
            Dim lOrigIniFile As String = IniFile
            If file.Exists(ProperPath(gsDirConfigCentraal) & "DeskresearchItemsType.ini") Then
                IniFile = ProperPath(gsDirConfigCentraal) & "DeskresearchItemsType.ini"
            Else
                IniFile = ProperPath(CFDIR) & "DeskresearchItemsType.ini"
            End If
            lp = 0
            Do
                lp += 1
                lsGev = GetAppSetting("Item" & lp, "Omschrijving", "")
                If lsGev = "" Then Exit Do
                liNrTypeDeskresearchItems += 1
                ReDim Preserve lsTypeDeskresearchItems(liNrTypeDeskresearchItems)
                lsTypeDeskresearchItems(liNrTypeDeskresearchItems).Omschrijving = lsGev
                lsGev = GetAppSetting("Item" & lp, "Type", "")
                If InStr(lsGev, "|") > 0 Then lsGev = Left(lsGev, InStr(lsGev, "|") - 1)
                lsTypeDeskresearchItems(liNrTypeDeskresearchItems).Type = lsGev
            Loop
            IniFile = lOrigIniFile
        End If

        ' PAUSES 1 to 80 start at 0, except 18, 19 and 22, which start at 1. ASBESTPS.DAT then
        ' overrides entries with the same "index,value" form, and its values may be fractional.
        For lp = 1 To 80
            PAUSES(lp) = 0
        Next lp
        lnError = False
        PAUSES(18) = 1
        PAUSES(19) = 1
        PAUSES(22) = 1

        FNum = FreeFile()
        If file.Exists(CheckCfgMap("ASBESTPS.DAT")) Then
            FileOpen(FNum, CheckCfgMap("ASBESTPS.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            Do While Not EOF(FNum)
                lsGev = LineInput(FNum)
                lsGev = Trim(lsGev)
                If lsGev <> "" Then
                    lp = InStr(1, lsGev, " ")
                    If lp > 0 Then
                        lsGev = Left$(lsGev, lp - 1)
                    End If
                    lp = InStr(1, lsGev, ",")
                    Tuso = CInt(VALSAFE(Trim$(Left$(lsGev, lp - 1))))
                    PAUSES(Tuso) = CSng(VALSAFE(Trim$(Mid$(lsGev, lp + 1))))
                End If
            Loop
            FileClose(FNum)
        End If

        ' ConfigAlgemeen.ini is taken from the central folder. Errors are ignored, so the defaults
        ' remain, and any Extension value other than "2" is treated as "1".
        gsExtensieWordExportDocument = "1"
        On Error Resume Next
        ISIni = New RALVORIA.General.iniFile(gsDirConfigCentraal & "ConfigAlgemeen.ini")
        gsExtensieWordExportDocument = ISIni.GetAppSetting("Word", "Extension", "1")
        On Error GoTo 0
        If gsExtensieWordExportDocument <> "2" Then gsExtensieWordExportDocument = "1"

        gsTabelNummeringZonderHoofdstuk = "0"
        On Error Resume Next
        gsTabelNummeringZonderHoofdstuk = ISIni.GetAppSetting("Word", "TabelNummeringZonderHoofdstuk", "0")
        On Error GoTo 0
        If gsTabelNummeringZonderHoofdstuk <> "1" Then gsTabelNummeringZonderHoofdstuk = "0"

        ' The normalised value is written back, so the key exists in ConfigAlgemeen.ini after the
        ' first run.
        ISIni.WriteString("Word", "TabelNummeringZonderHoofdstuk", gsTabelNummeringZonderHoofdstuk)

        Dim lnStatusNr, lnStatusCount As Integer

        gsStatusAdresComplex = New StatusInformationStructure() {}
        gsStatusAdresComplexActive = ""
        gsStatusRuimteBronComplex = New StatusInformationStructure() {}
        gsStatusRuimteBronComplexActive = ""

        ' Code, value and colour keys are numbered from 1, and reading stops at the first number
        ' that lacks a code or a value. An entry whose colour GetColor rejects is skipped without
        ' stopping: with entries 1 and 3 valid and 2 rejected, the array holds 1 and 3 at indices
        ' 1 and 2.
        gsStatusAdresComplexActive = ISIni.GetString("StatusAdresComplex", "Active", "")
        lnStatusCount = 0
        If gsStatusAdresComplexActive = "1" Then
            lnStatusNr = 0
            Do
                lnStatusNr += 1
                Dim lsCode As String = ISIni.GetString("StatusAdresComplex", "Code" & lnStatusNr.ToString, "")
                Dim lsValue As String = ISIni.GetString("StatusAdresComplex", "Value" & lnStatusNr.ToString, "")
                Dim lsColor As String = ISIni.GetString("StatusAdresComplex", "BackColor" & lnStatusNr.ToString, "")
                If lsValue = "" Or lsCode = "" Then Exit Do
                Dim lbColorOK As Boolean = True
                Dim lColor As Color = gsRALVORIAGeneral.GetColor(lsColor, lbColorOK)
                If lbColorOK Then
                    lnStatusCount += 1
                    ReDim Preserve gsStatusAdresComplex(lnStatusCount)
                    With gsStatusAdresComplex(lnStatusCount)
                        .Name = lsValue
                        .Code = lsCode
                        .Color = lsColor
                        .ReportText = ISIni.GetString("StatusAdresComplex", "Report" & lnStatusNr.ToString, lsValue)
                    End With
                End If
            Loop
        End If

        ' The second status list is read the same way from its own section.
        gsStatusRuimteBronComplexActive = ISIni.GetString("StatusRuimteBronComplex", "Active", "")
        lnStatusCount = 0
        If gsStatusRuimteBronComplexActive = "1" Then
            lnStatusNr = 0
            Do
                lnStatusNr += 1
                Dim lsCode As String = ISIni.GetString("StatusRuimteBronComplex", "Code" & lnStatusNr.ToString, "")
                Dim lsValue As String = ISIni.GetString("StatusRuimteBronComplex", "Value" & lnStatusNr.ToString, "")
                Dim lsColor As String = ISIni.GetString("StatusRuimteBronComplex", "BackColor" & lnStatusNr.ToString, "")
                If lsValue = "" Or lsCode = "" Then Exit Do
                Dim lbColorOK As Boolean = True
                Dim lColor As Color = gsRALVORIAGeneral.GetColor(lsColor, lbColorOK)
                If lbColorOK Then
                    lnStatusCount += 1
                    ReDim Preserve gsStatusRuimteBronComplex(lnStatusCount)
                    With gsStatusRuimteBronComplex(lnStatusCount)
                        .Name = lsValue
                        .Code = lsCode
                        .Color = lsColor
                        .ReportText = ISIni.GetString("StatusRuimteBronComplex", "Report" & lnStatusNr.ToString, lsValue)
                    End With
                End If
            Loop
        End If
        Exit Sub
' Used while reading CONFIG.DAT; it sets lnBq so that a failed open skips the rebuild. Any later
' read error resumes on the next line.
ErrorLoadTitsConfig:
        lnBq = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' A full path (with ":\" or from "/") is returned unchanged. Otherwise the central config folder comes
    ''' before CFDIR. When the file is in neither, the CFDIR path is still returned, so callers must
    ''' check that it exists.
    ''' </summary>
    Function CheckCfgMap(ByRef lsFile As String) As String
        If InStr(lsFile, ":\") > 0 Or lsFile.StartsWith("/") Then Return lsFile

        ' The central folder is tested without adding a separator, so this relies on LoadConfig
        ' having set gsDirConfigCentraal with a trailing one; CFDIR gets its "\" added here.
        If Dir(gsDirConfigCentraal & lsFile, vbNormal) <> "" Then
            Return ProperPath(gsDirConfigCentraal) & lsFile
        ElseIf Dir(CFDIR & "\" & lsFile, vbNormal) <> "" Then
            Return ProperPath(CFDIR) & lsFile
        Else
            Return ProperPath(CFDIR) & lsFile
        End If


    End Function

    ''' <summary>
    ''' Runs cmdline as a new process that inherits handles, with creation flag 32 (normal priority
    ''' class), and waits with no time limit (-1). It returns the process exit code.
    ''' </summary>
    Public Function ExecCmd(ByRef cmdline As String) As Integer
        Dim proc As PROCESS_INFORMATION
        Dim start As STARTUPINFO
        Dim RunResult As Integer

        ' Initialize the STARTUPINFO structure:
        start.cb = Len(start)

        start.wShowWindow = 0

        ' Start the shelled application:
        RunResult = CreateProcessA(vbNullString, cmdline, 0, 0, 1, 32, 0, vbNullString, start, proc)

        ' Wait for the shelled application to finish:
        RunResult = WaitForSingleObject(proc.hProcess, -1)
        ' The wait result is replaced by the exit code, so only the exit code is returned.
        GetExitCodeProcess(proc.hProcess, RunResult)
        ' Both handles that CreateProcessA returned are closed here, after the exit code has been
        ' read.
        CloseHandle(proc.hThread)
        CloseHandle(proc.hProcess)
        Return RunResult
    End Function

    ''' <summary>
    ''' Returns a file name relative to gsDirProject, or "" when nothing can be found. An existing
    ''' file in another folder is copied into the project as PROJSTEM_PHOTO_n.jpg, using the first
    ''' free n, and that new name is returned. A file already in the project folder returns its bare
    ''' name. A name that does not exist as given is looked up inside the project folder.
    ''' </summary>
    Function CheckFileAvailable(lsFile As String) As String
        If lsFile = "" Then Return ""
        Dim lsNewFileName, lsProjectPath As String
        Dim lnImg As Short
        If file.Exists(lsFile) Then
            lsProjectPath = ProperPath(Left(lsFile, InStrRev(lsFile, "\") - 1))
            'Anders maar foto kopieren naar project
            If LCase(lsProjectPath) <> LCase(gsDirProject) Then
                'Maak nieuwe naam met nummers
                lnImg = 1
                ' The name always ends in .jpg, whatever the source type. If job_PHOTO_1.jpg
                ' already exists, the loop moves on to job_PHOTO_2.jpg.
                lsNewFileName = PROJSTEM & "_PHOTO_" & lnImg & ".jpg"
                Do While file.Exists(gsDirProject & lsNewFileName)
                    lnImg += 1
                    lsNewFileName = PROJSTEM & "_PHOTO_" & lnImg & ".jpg"
                Loop
                ' "" is returned when the copy reports failure, so callers cannot tell a failed
                ' copy from a missing file.
                If file.Copy(lsFile, gsDirProject & lsNewFileName) Then
                    Return lsNewFileName
                Else
                    Return ""
                End If

            Else
                Return Mid(lsFile, InStrRev(lsFile, "\") + 1)
            End If
        Else
            If file.Exists(gsDirProject & lsFile) Then
                Return lsFile
            Else
                Return ""

            End If
        End If
    End Function
End Module
