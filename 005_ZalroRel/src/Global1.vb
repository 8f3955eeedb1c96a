' Holds the program's shared state for a report run, along with the helpers that send report text
' to Word or to a plain report file. Project, client and invoice data live in scalar strings.
' Per-room data lives in one-dimensional arrays and per-object data in two-dimensional arrays,
' which RedimVariabelenRecord1 and RedimVariabelenRecord2 grow as record counts rise. OUTSTR turns
' marked-up text into Word command strings for LKE or into SendKeys input, while TXTFLD and
' OUTSTRS pad and buffer text for file number 1. The remaining routines restore lock keys, read
' settings files, convert numbers and units, and shut the application down.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop
Imports ZalroRel_Functions

''' <summary>
''' Members of a VB Module are shared and visible project-wide without qualification, so forms and
''' routines read and write these fields directly. Each value persists until some code overwrites
''' it.
''' </summary>
Module Global1
    Public gsVersie As String 'JULY2022
    Public giStopDemo As Int16
    Public gsSetAffinity As String
    Public gbNietReageren As Boolean
    Public gdDateStart As Date
    Public gdDateEind As Date

    '281297_TA1234: Voorkomen ongeldige tekens in bestandsnaam

    Public Const gsInvalChars As String = "\/:*?""<>|"

    Public gsResultaatFileSelectiePath As String
    Public gsResultaatFileSelectieFile As String

    '291297: nieuwe word-applicatie:
    Public objWdApp As Word.Application
    Public objWdDoc As Word.Document

    Public myTable As Word.Table
    Public giMyTableCol As Int16
    Public giMyTableRow As Int16

    Public gbWordXP As Boolean

    Public ASBFILE As String
    Public gsDirProject As String
    'AUGS09: SEPARATOR wijzigen
    Public SEPARATOR As String
    Public TAALOPER As String
    Public TAALREPT As String
    Public TXTFLDTRUNC As Boolean
    Public MPPREC As Int32
    Public PAGNUM As Int32
    Public PPREC As Int32
    Public PRNDEV As Int32
    Public DRP As String
    Public RECUT As String
    ''' <summary>
    ''' CENTREREN, VerzamelTekst, SCRIPTOPT, VELDEN1 and VELDEN2 are declared without a type, so
    ''' they are Object and take whatever value is assigned to them.
    ''' </summary>
    Public CENTREREN
    Public gsInhoud As String
    Public VerzamelTekst
    Public gsFlagRisicobeoordelingBRL As String = "0"


    Public gsAdresMijnBedrijf As String
    Public gsNaamMijnBedrijf As String
    Public gsPostcodeMijnBedrijf As String
    Public gsFaxMijnBedrijf As String
    Public gsTelefoonMijnBedrijf As String
    Public gsPBMijnBedrijf As String
    Public gsPCCodeMijnBedrijf As String

    Public BDRLOADED As Int16

    '011200: Ingeladen naam van de normcontrole auteur

    Public gsAuteur As String
    Public gsAuteurToestel As String
    Public AUTLOADED As Int16

    '011200: Ingeladen naam van het laboratorium en van het boorbedrijf

    Public gsLabNaam As String
    Public gsBoorbedrijfNaam As String
    Public LABLOADED As Int16

    '171000
    Public gsRepdate As String
    '281200
    Public gsProjNum As String
    '011000
    Public gsNaamAsbestBestand As String
    Public gsXCoordAlg As String
    Public gsYCoordAlg As String
    '020501
    Public gsContTitle As String
    Public gsKlantBedNaam As String
    Public gsContFore As String
    Public gsKlantAdres As String
    Public gsContLast As String
    Public gsKlantPostcode As String
    Public gsKlantAfdeling As String
    '030703
    Public gsKlantNummer As String
    '020703
    Public gsTelefoon As String
    '020703
    Public gsKlantLand As String
    '020703
    Public gsFax As String
    '030703
    Public gsKlantRp As String

    'JULI2022
    Public gsFactuurContFore As String
    Public gsFactuurBedNaam As String
    Public gsFactuurContTitle As String
    Public gsFactuurContLast As String
    Public gsFactuurNummer As String
    Public gsFactuurAdres As String
    Public gsFactuurPostcode As String
    Public gsFactuurDebNummer As String
    Public gsFactuurBTW As String
    Public gsFactuurPrijsExBTW As String
    Public gsFactuurPrijsInBTW As String
    Public gsBTWStandaard As String
    Public gsFactuurPrijsExBTWTotaal As String
    Public gsKlantEmail As String
    Public gsFactuunummerGenerated As String
    Public gsOpdrachtgeverLogoNaam As String
    Public gsEigenaarLogoNaam As String

    '030805
    Public gsProjectGUID As String
    Public gsEindrapport As String
    Public gsLAVSProjectcode As String
    Public gsLAVSActiveringscode As String
    Public gsLAVSOpnemenInComplex As String
    Public KISFORM As String
    Public KISDIR As String
    Public KISSEL As String
    Public LASTKLANTNUMMER As String
    Public KISMODE As Int32
    Public AS400CNCT As Int32
    Public KISINTDIR As String
    Public giNrRecord1 As Int16

    '030807
    Public gsProjectOmschrijving As String
    Public gsTypenInventarisatieUitgevoerd As String
    Public gsPostcodeLokatie As String
    Public gsLokatieAdres As String
    Public gsPlaatsnaam As String
    Public gsDatumInspectie As String
    Public gsNaamInspecteurs As String
    Public gsOpdrachtgever As String
    Public gsInspectieTijdstip As String
    Public gsOpmerkingen As String
    Public gsFoto As String
    '030807
    Public gsRuimteNaam() As String
    ''' <summary>
    ''' These per-room arrays start undimensioned and are resized together by RedimVariabelenRecord1
    ''' to upper bound giNrRecord1, so one index addresses the same room in each of them. Touching
    ''' an element before that call fails, because the array is still Nothing.
    ''' </summary>
    Public gsRuimteOmschrijving() As String
    Public gsRuimteNaamInspecteur() As String
    Public gsRuimteDatumInspectie() As String
    Public gsRuimteOppAsbest() As String
    Public gsRuimteAfmeting() As String
    Public gsRuimteInspecteerbaarheid() As String
    Public gsRuimteRedenNietInspecteerbaar() As String
    Public gsRuimteMonsternamen() As String
    Public gsRuimteVermoedenAsbest() As String
    Public gsRuimteBereikbaarheid() As String
    Public gsRuimteBevestiging() As String
    Public gsRuimteRisicoOordeel() As String
    Public gsRuimteTypeAsbest() As String
    Public gsRuimteSoortAsbest() As String
    Public gsRuimteOppStructuur() As String
    Public gsRuimteOppConditie() As String
    Public gsRuimteVoorstelAanpak() As String
    Public gsRuimteTypeMonsters() As String
    Public gsRuimteOmschrijvingMonsters() As String
    Public gsRuimteOpmerkingen() As String
    Public gsRuimteFoto() As String

    Public gsObjectNaam(,) As String
    ''' <summary>
    ''' These per-object arrays are two-dimensional, with a first bound fixed at 500 and a second
    ''' bound set by RedimVariabelenRecord2. Entries therefore stay aligned only while every array
    ''' is resized through that routine.
    ''' </summary>
    Public gsObjectOmschrijving(,) As String
    Public gsObjectHoofdgroep(,) As String
    Public gsObjectAspect(,) As String
    Public gsObjectNaamInspecteur(,) As String
    Public gsObjectDatumInspectie(,) As String
    Public gsObjectOppAsbest(,) As String
    Public gsObjectInspecteerbaarheid(,) As String
    Public gsObjectRedenNietInspecteerbaar(,) As String
    Public gsObjectVermoedenAsbest(,) As String
    Public gsObjectBereikbaarheid(,) As String
    Public gsObjectBevestiging(,) As String
    Public gsObjectRisicoOordeel(,) As String
    Public gsObjectTypeAsbest(,) As String
    Public gsObjectSoortAsbest(,) As String
    Public gsObjectOppStructuur(,) As String
    Public gsObjectOppConditie(,) As String
    Public gsObjectVerwijderingsmethode(,) As String
    Public gsObjectTypeMonsters(,) As String
    Public gsObjectOmschrijvingMonsters(,) As String
    Public gsObjectMonstergeanalyseerd(,) As String

    '270903
    Public gsObjectVermoedenAsbestTypeBAdvies(,) As String
    '270903
    Public gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(,) As String
    Public gsObjectVermoedenAsbestReden(,) As String
    '171000
    Public gsObjectHoeveelheidGetal(,) As String
    '220201
    Public gsObjectHoeveelheidEenheid(,) As String
    '160101
    Public gsObjectHoeveelheidAantal(,) As String
    Public gsObjectHoeveelheidMethode(,) As String
    '071202
    Public gsObjectEnriaGebouwdeelBronnenID(,) As String
    Public gsObjectEnriaBronnenID(,) As String
    Public gsObjectBronnummer(,) As String
    Public gsObjectBronnummerVolgnummer(,) As String
    '100303
    Public gsObjectMonsterRuimte(,) As String
    Public gsObjectMonsterLocatieInRuimte(,) As String
    Public gsObjectVervolgAanpak(,) As String
    Public gsObjectVoorstelAfTeBakenenGebied(,) As String
    Public gsObjectStatusInComplex(,) As String
    Public gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(,) As String
    Public gsObjectOpmerkingen(,) As String
    Public gsObjectFoto(,) As String
    Public gsObjectHecht(,) As String
    Public gsObjectFotoLegenda(,) As String
    Public gsObjectBevestigingVermoedenAsbest(,) As String

    Public gsMethodeRisicopunten As String

    'Nieuwe velden t.b.v. 'nieuwe' versie KISClass
    Public gsObjectOpmerkingConclusie(,) As String
    '30-10-2008 TA10744
    Public gsRuimteInvloedBuitenaf() As String
    Public gsRuimtePlaatsProduct() As String
    Public gsRuimteGebruikRuimte() As String
    Public gsObjectInvloedBuitenaf(,) As String
    Public gsObjectPlaatsProduct(,) As String
    Public gsObjectGebruikRuimte(,) As String
    '100502 TA17718
    Public gsRisicoklasse(,) As String
    Public gsRisicoklasseVoettekst(,) As String
    Public gsRisicoklasseVoettekstTekst As String
    Public gsObjectOnvoorzien(,) As String
    Public gsObjectRisicoKlasseToel(,) As String
    Public gsObjectRisicoKlasseBinnenBuitensanering(,) As String
    Public gsObjectRisicoKlasseIntechnium(,) As String
    '130507
    Public gsObjectRedenNietBemonsterd(,) As String
    Public gsLAVSDirectAccepteren As String
    Public gsLAVSZaaknummer As String
    Public gsLAVSStatusExport As String
    Public gsLAVSDatumExport As String
    Public gsLAVSDatumAcceptatie As String
    Public gsLAVSDatumMelding As String
    Public gsLAVSDatumoplevering As String
    '100510
    Public giNr41Records As Int16
    Public gs41Records() As String

    '1606212 TA26820
    Public gsLAVSEindrapport As String

    Public gsObjectLAVSNaamWaarde(,) As String

    Public gsOpdrachtDestructiefWerkenToegestaan As String
    Public gsDestructiefWerkUitgevoerdToelichting As String
    Public gsDestructiefWerkUitgevoerd As String

    '261110 TA12610
    Public gsfactuurReferentie As String
    Public gsFactuurVervaldatum As String

    '111212 TA33132
    Public giNr32Records As Int16
    Public gs32Records() As String

    '100613 TA22378
    Public gsObjectPotentieelRisico(,) As String
    Public gsObjectPotentieelRisicoAanbevelingen(,) As String

    '100613 TA19411
    Public giNr19Records As Int16
    Public gs19Records() As String

    '130314 TA35364
    Public giNrDigitaleInformatiedragers As Int16
    Public gsDigitaleInformatiedragers() As String


    '271114 TA34749
    Public giNrValidatiemetingen As Int16
    Public gsValidatiemetingen() As String
    Public gsObjectTypeSanering(,) As String

    '010919 TA20394
    Public gsObjectSaneringsUrgentie(,) As String
    Public gsObjectSaneringsUrgentieTekst(,) As String


    Public gsObjectVerdieping(,) As String

    '250120
    Public gsObjectBarcode(,) As String


    Public gsObjectCodeOverzicht(,) As String


    '120422
    Public gsBronECAllRemoved(,) As String
    Public gsBronECAsbestLeftBehind(,) As String
    Public gsBronECRemediationOK(,) As String
    Public gsBronECRemediationExplanation(,) As String
    Public gs63Record(,) As String
    Public gs64Record(,) As String
    Public gsBronECRemovedAangelegenDelen(,) As String
    Public gsBronECRemovedOndergelegenDelen(,) As String
    Public gsObjectDestructiefWerken(,) As String
    Public gsObjectDestructiefWerkenToelichting(,) As String
    Public gsObjectFunctieBron(,) As String
    Public gsObjectTechnischeInstallatie(,) As String
    Public gsObjectBouwjaar(,) As String


    Public giRuimteObjectIndex As Int16
    Public gsObjectIndex(,) As String
    Public gsRuimteIndex() As String
    Public gsRuimteEnriaGebouwID() As String
    Public gsRuimteEnriaGebouwDeelID() As String
    Public gsRuimteAantalruimtes() As String
    Public gsRuimteVermoedenAanwezigheidAsbest() As String
    Public gsRuimteBijzondereOmstandigheden() As String
    Public gsRuimteVerdieping() As String
    Public gsRuimteBarcode() As String
    Public gsRuimteCode() As String
    Public gsRuimteVisueleWaarnemingen() As String
    Public gsRuimteVisueleWaarnemingenPotRisico() As String
    Public gsRuimteMonstersMinLucht() As String
    Public gsRuimteMonstersMinKleef() As String

    Public giNr10Records As Int16
    Public gs10Records() As String

    Public giNrDeskresearchRecords As Int16
    Public gsDeskresearchRecords() As String

    Public gsNotitiesAfspraken() As String
    Public giNrNotitiesAfspraken As Int16


    '030104
    Public PROGPATH As String

    '130409
    Public gbMakeDataDump As Boolean
    Public giDatadumpFile As Int16

    '020702
    Public gsSoftwareNaam As String

    '020702
    Public gs78Record As String


    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds. Called on the UI thread, the
    ''' windows neither repaint nor react to input until it returns.
    ''' </summary>
    Public Sub Sleep(ByVal dwMilliseconds As Int32)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub


    ''' <summary>
    ''' GetVersionEx fills an OSVERSIONINFO and requires dwOSVersionInfoSize to hold the structure's
    ''' size before the call.
    ''' </summary>
    Private Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInformation As OSVERSIONINFO) As Integer

    ''' <summary>
    ''' keybd_event injects one key event, given a virtual-key code, a scan code and flags that
    ''' choose extended key and press or release.
    ''' </summary>
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    ''' <summary>
    ''' GetKeyboardState and SetKeyboardState read and write the calling thread's 256-byte key-state
    ''' table.
    ''' </summary>
    Private Declare Function GetKeyboardState Lib "user32" (ByRef pbKeyState As Byte) As Integer

    Private Declare Function SetKeyboardState Lib "user32" (ByRef lppbKeyState As Byte) As Integer

    Public gbCapsLock As Boolean
    Public gbNumLock As Boolean
    Public gbScrollLock As Boolean
    Public ControlIndex As Short

    Private Const VK_NUMLOCK As Short = 144
    Private Const VK_SCROLL As Short = 145
    Private Const VK_CAPITAL As Short = 20
    Private Const KEYEVENTF_EXTENDEDKEY As Short = 1
    Private Const KEYEVENTF_KEYUP As Short = 2
    ''' <summary>
    ''' These platform IDs, compared with OSInfo.dwPlatformId, select which of the two toggling
    ''' techniques ChangeKeyStatus uses.
    ''' </summary>
    Private Const VER_PLATFORM_WIN32_NT As Short = 2
    Private Const VER_PLATFORM_WIN32_WINDOWS As Short = 1
    Private Const KEY_COLOR_OFF As Integer = &H8000000F
    Private KEY_COLOR_ON As Color = Color.Lime
    ''' <summary>
    ''' Holds 256 entries, one per virtual-key code, matching the size of the key-state table the
    ''' Win32 calls work on.
    ''' </summary>
    Private keys(255) As Byte
    ''' <summary>
    ''' ChangeKeyStatus reads this field. While dwPlatformId still holds its default 0, neither
    ''' branch there runs and no key changes.
    ''' </summary>
    Private OSInfo As OSVERSIONINFO

    ''' <summary>
    ''' Mirrors the Win32 OSVERSIONINFO layout field for field. The marshaling attribute makes
    ''' szCSDVersion an inline 128-character buffer so the native size matches.
    ''' </summary>
    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedString(128),
           System.Runtime.InteropServices.MarshalAs(
           System.Runtime.InteropServices.UnmanagedType.ByValArray,
           SizeConst:=128)>
        Dim szCSDVersion() As Char
    End Structure

    ''' <summary>
    ''' Turns each lock key back on whose gbNumLock, gbCapsLock or gbScrollLock flag is set, passing
    ''' True to ChangeKeyStatus. Keys whose flag is False are left untouched.
    ''' </summary>
    Sub ReSetLockKeys()
        ' Errors from the key calls are ignored so a failure on one key does not stop the others.
        ' The DoEvents call afterwards lets the injected key messages be processed before the
        ' caller continues.
        On Error Resume Next
        If gbNumLock Then
            ChangeKeyStatus(VK_NUMLOCK, True)
        End If
        If gbCapsLock Then
            ChangeKeyStatus(VK_CAPITAL, True)
        End If
        If gbScrollLock Then
            ChangeKeyStatus(VK_SCROLL, True)
        End If
        Application.DoEvents()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' On the Windows 9x platform, the key's entry in keys is set to 1 or 0 according to bOn and
    ''' the table is written with SetKeyboardState. On NT, the key is pressed and released with
    ''' keybd_event, which flips its current state, so bOn has no effect there and a call only makes
    ''' sense when a flip is wanted.
    ''' </summary>
    Sub ChangeKeyStatus(ByVal lngKey As Integer, ByVal bOn As Boolean)
        If OSInfo.dwPlatformId = VER_PLATFORM_WIN32_WINDOWS Then
            ' IIf returns Object, and the value is narrowed to a Byte on assignment.
            keys(lngKey) = IIf(bOn, 1, 0)
            SetKeyboardState(keys(0))
        ElseIf OSInfo.dwPlatformId = VER_PLATFORM_WIN32_NT Then
            keybd_event(lngKey, &H45, KEYEVENTF_EXTENDEDKEY, 0)
            keybd_event(lngKey, &H45, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
        End If
    End Sub

    Public StandaardKleuren As Boolean
    Public SCRIPTOPT
    Public ESC As String

    Public file As New FileClass()

    ''' <summary>
    ''' Bounds of 400 and 100 give 401 and 101 elements, index 0 included.
    ''' </summary>
    Public RECCODE(400) As String
    Public RECCODEUK(400) As String
    Public REQRUB(400) As Int16
    Public VELDEN0(100) As String
    Public VELDEN1(100)
    Public VELDEN2(100)

    ''' <summary>
    ''' Upper bound 500 matches the fixed first dimension of the per-object arrays.
    ''' </summary>
    Public giNrRecord2(500) As Int16

    Public gsMessage As result

    '141000: ControleerVeldBeschikbaarShowHide: nieuwe Functie
    Public Function ControleerVeldBeschikbaarShowHide(ByRef lsVeldnaam As String) As Boolean
        ' Decides whether report field lsVeldnaam is to be shown by reading
        ' ShowHideRapportage.ini. The copy in gsDirConfigCentraal wins over the one in CFDIR, and
        ' the result is False when neither file exists.
        Dim lsTempIniFile As String
        Dim lsInhoud As String
        Dim lbShowHide As Boolean
        ' GetAppSetting reads from the global IniFile, so the current file name is saved here and
        ' put back before returning. That leaves other settings lookups pointed at their own file.
        lsTempIniFile = IniFile
        lbShowHide = False
        If file.Exists(gsDirConfigCentraal & "ShowHideRapportage.ini") Then
            lbShowHide = True
            IniFile = gsDirConfigCentraal & "ShowHideRapportage.ini"
        End If
        ' The CFDIR copy is only consulted when no central copy was found.
        If Not lbShowHide And file.Exists(ProperPath(CFDIR) & "ShowHideRapportage.ini") Then
            lbShowHide = True
            IniFile = ProperPath(CFDIR) & "ShowHideRapportage.ini"
        End If
        If lbShowHide Then
            ' A missing entry yields the default "0", so a field stays hidden unless the file
            ' gives it another value. Any value other than "0" counts as shown; for example, "1"
            ' or "yes" both return True.
            lsInhoud = GetAppSetting(lsVeldnaam, "Show", "0")
            If lsInhoud = "0" Then
                lbShowHide = False
            Else
                lbShowHide = True

            End If
        End If

        IniFile = lsTempIniFile
        ControleerVeldBeschikbaarShowHide = lbShowHide
    End Function

    ''' <summary>
    ''' Shuts the program down in several steps. In KISMODE 1 it deletes C:\TUSUIT.VB, and in the
    ''' ENVISIO modes it writes a one-line marker file GAVERDER.VB in gsDirProject. It then waits
    ''' PAUSES(29) and calls Application.Exit.
    ''' </summary>
    Public Sub STOPAPP()
        Dim lIfileNo As Int16
        Dim lIerr As Int16

        Application.DoEvents()
        If KISMODE = 1 Then
            ' Kill raises an error for a missing file, and Resume Next swallows it so shutdown
            ' continues.
            On Error Resume Next
            Kill("C:\TUSUIT.VB")
            On Error GoTo 0
        End If
        Application.DoEvents()
        If WERKMODUS = "ENVISIO" Or WERKMODUS = "ENVISIO1" Then
            lIfileNo = FreeFile()
            lIerr = 0
            ' A failure opening the marker file jumps to L0, which sets lIerr to 1 and resumes at
            ' the next statement. The write and close are then skipped instead of the shutdown
            ' stopping.
            On Error GoTo L0
            ' OpenMode.Output creates the file or empties an existing one. The line written only
            ' has to exist; its text is a placeholder.
            FileOpen(lIfileNo, gsDirProject & "GAVERDER.VB", OpenMode.Output, OpenAccess.Default)
            On Error GoTo 0
            If lIerr = 0 Then
                PrintLine(lIfileNo, "dummy")
                FileClose(lIfileNo)
            End If
        End If

        Application.DoEvents()
        ' The DoEvents calls around the pause let pending window messages be handled before the
        ' application exits.
        Pause(PAUSES(29))
        Application.DoEvents()

        ' The same handler covers Application.Exit. Exit Sub keeps the normal flow from falling
        ' into L0.
        On Error GoTo L0
        Application.Exit()
        Application.DoEvents()

        Exit Sub

L0:
        lIerr = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes one piece of report text, choosing a path by DDEFLAG and TEXTVERW. With DDEFLAG on
    ''' and TEXTVERW 1 or 4, it builds Word command strings for LKE. With DDEFLAG off and TEXTVERW 1
    ''' or 4, it sends keystrokes split around TABOO characters. In every other case, it sends the
    ''' translated text through ZendKey in one call.
    ''' </summary>
    Public Sub OUTSTR(ByRef lsIn As String, ByRef WAIT As Boolean)
        Dim Iposs As Int16
        Dim KT As Int16
        Dim I As Int16
        Dim HOLSTR As String
        Dim HOLSTR11 As String
        Dim HS11POS As Int16
        Dim L1 As Int16
        Dim J As Int16
        Dim APSTROF() As String
        Dim x As String
        Dim y As Integer

        ' A Nothing argument becomes "" so the string methods below cannot throw. Because lsIn is
        ' ByRef, the caller's variable is changed too, as it is by the [CRLF] rewrite.
        If IsNothing(lsIn) Then lsIn = ""

        ' "[CRLF]" markers become "~", which later stages treat as a paragraph break: Enter in
        ' SendKeys syntax, or Chr(13) on the command path.
        If lsIn.IndexOf("[CRLF]") > -1 Then
            lsIn = lsIn.Replace("[CRLF]", "~")
        End If

        Iposs = 0
        HOLSTR11 = ""

        On Error Resume Next
        x = lsIn
        On Error GoTo 0
        '
        If Not (DDEFLAG) Then
            L1 = Len(x)
            For KT = 1 To L1
                HOLSTR = Mid(x, KT, 1)
                If HOLSTR = "{" Then
                    If Iposs = 0 Then
                        Iposs = 1
                        HOLSTR11 = HOLSTR11 & HOLSTR
                    Else
                    End If
                ElseIf HOLSTR = "}" Then
                    If Iposs = 1 Then
                        Iposs = 0
                        HOLSTR11 = HOLSTR11 & HOLSTR
                    Else
                    End If
                Else
                    If Iposs = 1 Then
                        HOLSTR11 = HOLSTR11 & HOLSTR
                    ElseIf HOLSTR = Chr(10) Then
                    ElseIf HOLSTR = Chr(13) Then
                        ' LF is dropped and CR becomes "~", so a CRLF pair yields a single Enter.
                        HOLSTR11 = HOLSTR11 & "~"
                    ElseIf HOLSTR = "#" Then
                        ' "#" is a line-break marker. It becomes Shift+Enter ("+~") in TEXTVERW 1
                        ' or 4, plain Enter in 2 or 5, and nothing in other modes.
                        If TEXTVERW = "1" Or TEXTVERW = "4" Then HOLSTR11 = HOLSTR11 & "+~"
                        If TEXTVERW = "2" Or TEXTVERW = "5" Then HOLSTR11 = HOLSTR11 & "~"
                    ElseIf HOLSTR = "`" Then
                        ' "`" becomes "+^=" in TEXTVERW 1 or 4. In 2 or 5 it emits nothing and
                        ' flips SUBMODE instead; any value other than "NORMAL" is switched to
                        ' "NORMAL".
                        If TEXTVERW = "1" Or TEXTVERW = "4" Then HOLSTR11 = HOLSTR11 & "+^="
                        If TEXTVERW = "2" Or TEXTVERW = "5" Then
                            If SUBMODE = "NORMAL" Then
                                SUBMODE = "SUPER"
                            Else
                                SUBMODE = "NORMAL"
                            End If
                        End If
                    ElseIf HOLSTR = "\" Then
                        ' The remaining mappings work as follows: "\" becomes "{%}" and "|"
                        ' becomes "{+}". Parentheses are brace-wrapped so SendKeys types them
                        ' literally instead of grouping keys, and "$" becomes "\".
                        HOLSTR11 = HOLSTR11 & "{%}"
                    ElseIf HOLSTR = "|" Then
                        HOLSTR11 = HOLSTR11 & "{+}"
                    ElseIf HOLSTR = "(" Or HOLSTR = ")" Then
                        HOLSTR11 = HOLSTR11 & "{" & HOLSTR & "}"
                    ElseIf HOLSTR = "$" Then
                        HOLSTR11 = HOLSTR11 & "\"
                    Else
                        HOLSTR11 = HOLSTR11 & HOLSTR
                    End If
                End If
            Next KT
        End If

        ' Command path. SendKeys-style codes are turned into the characters Word should receive:
        ' {TAB} and ^{TAB} (matched case-insensitively) become a tab, "+~" becomes Chr(11) and
        ' "^-" becomes Chr(31). The escaped forms {|} and {%} become plain "|" and "%".
        If (TEXTVERW = "1" Or TEXTVERW = "4") And DDEFLAG Then

            If InStr(x.ToUpper(), "^{TAB}") > 0 Then x = Replace(x, "^{TAB}", Chr(9), 1, -1, CompareMethod.Text)
            If InStr(x.ToUpper(), "{TAB}") > 0 Then x = Replace(x, "{TAB}", Chr(9), 1, -1, CompareMethod.Text)
            If InStr(x, "+~") > 0 Then x = Replace(x, "+~", Chr(11), 1, -1)
            If InStr(x, "^-") > 0 Then x = Replace(x, "^-", Chr(31), 1, -1)
            If InStr(x, "{|}") > 0 Then x = Replace(x, "{|}", "|", 1, -1)
            If InStr(x, "{%}") > 0 Then x = Replace(x, "{%}", "%", 1, -1)
            'Word 97:wordt onderstaande tekst "" ingevoerd?
            If InStr(x, "{" & Chr(34) & "}") > 0 Then
                x = Replace(x, "{" & Chr(34) & "}", Chr(34), 1, -1)
            ElseIf InStr(x, Chr(34)) > 0 Then
                x = Replace(x, Chr(34), Chr(34) & Chr(34), 1, -1)
            End If
            If InStr(x, Chr(34)) > 0 Then x = Replace(x, Chr(34), Chr(34), 1, -1)
            If InStr(x, Chr(34)) > 0 Then x = Replace(x, Chr(34), Chr(34), 1, -1)

            ' A string that is exactly %{HOME} or %{END}, in any case, becomes a single
            ' row-navigation command.
            If UCase(x) = "%{HOME}" Then
                LKE("[StartOfRow]")
            ElseIf UCase(x) = "%{END}" Then
                LKE("[EndOfRow]")
            ElseIf InStr(x, "{%TAB}") > 0 Or InStr(x, "%{HOME}") > 0 Or InStr(x, "%{END}") > 0 _
               Or InStr(x, "+^=1+^=") > 0 _
               Or InStr(x, "+^=2+^=") > 0 _
               Or InStr(x, "m+^=2+^=") > 0 _
               Or InStr(x, "m+^=1+^=") > 0 _
               Or InStr(x, "m+^=3+^=") > 0 _
               Or InStr(x, "+^=1)+^=") > 0 _
               Or InStr(x, "+^=2)+^=") > 0 _
               Or InStr(x, "+^=3)+^=") > 0 _
               Or InStr(x, "+^=4)+^=") > 0 _
               Or InStr(x, "+^=5)+^=") > 0 _
               Or InStr(x, "^b") > 0 _
               Or InStr(x, "^i") > 0 _
               Or InStr(x, "^u") > 0 _
               Or InStr(UCase(x), "[DOORHALEN_1]") > 0 _
               Or InStr(UCase(x), "[DOORHALEN_0]") > 0 _
               Or InStr(UCase(x), "[PAGINA]") > 0 _
               Or InStr(UCase(x), "[BOOKMARK:") > 0 Then
                ' When x holds any inline marker, it is tokenised. "~" becomes Chr(13) first, so
                ' paragraph breaks travel inside the inserted text.
                x = Replace(x, "~", Chr(13), 1, -1)
                I = 0
                ' APSTROF collects commands starting at index 1. Index 0 is never filled and never
                ' sent.
                ReDim APSTROF(I)
' Whenever a marker is consumed, x is cut to the text behind it and the scan restarts at position
' 1. Markers are therefore handled strictly left to right, and the text before each one becomes
' its own [Insert]. Example: "a{%TAB}b" gives [Insert "a"] and [NextCell], then [Insert "b"] after
' the loop.
L0:
                L1 = Len(x)
                For J = 1 To L1
                    ' {%TAB} and the DOORHALEN, BOOKMARK and PAGINA markers match
                    ' case-insensitively, while %{HOME} and %{END} must match exactly.
                    If LCase(Mid(x, J, Len("{%TAB}"))) = LCase("{%TAB}") Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        APSTROF(I) = "[NextCell]"

                        x = Mid(x, J + Len("{%TAB}"))
                        GoTo L0
                    ElseIf Mid(x, J, Len("%{HOME}")) = "%{HOME}" Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        APSTROF(I) = "[StartOfRow]"
                        x = Mid(x, J + Len("%{HOME}"))
                        GoTo L0
                    ElseIf Mid(x, J, Len("%{END}")) = "%{END}" Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        APSTROF(I) = "[EndOfRow]"
                        x = Mid(x, J + Len("%{END}"))
                        GoTo L0
                        'Vanaf hier DOORHALEN 17 11 98
                    ElseIf LCase(Mid(x, J, Len("[DOORHALEN_1]"))) = LCase("[DOORHALEN_1]") Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        APSTROF(I) = "[FormatFont .Strikethrough = 1]"

                        x = Mid(x, J + Len("[DOORHALEN_1]"))

                        GoTo L0
                    ElseIf LCase(Mid(x, J, Len("[DOORHALEN_0]"))) = LCase("[DOORHALEN_0]") Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        APSTROF(I) = "[FormatFont .Strikethrough = 0]"

                        x = Mid(x, J + Len("[DOORHALEN_0]"))

                        GoTo L0

                        'Vanaf hier BOOKMARK 23 12 98
                    ElseIf LCase(Mid(x, J, Len("[BOOKMARK:"))) = LCase("[BOOKMARK:") Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        Dim sBookmarkname = ""
                        x = Mid(x, J + Len("[BOOKMARK:"))
                        If x.IndexOf("]") > -1 Then
                            sBookmarkname = x.Substring(0, x.IndexOf("]"))
                            x = x.Substring(x.IndexOf("]") + 1)
                            I = I + 1
                            ReDim Preserve APSTROF(I)
                            APSTROF(I) = "[EditBookmark .Name= " & Chr(34) & sBookmarkname & Chr(34) & ", .SortBy = 0, .Add]"
                        End If

                        GoTo L0

                    ElseIf LCase(Mid(x, J, Len("[PAGINA]"))) = LCase("[PAGINA]") Then
                        ' [PAGINA] becomes a page-break command, after any text before it is
                        ' inserted.
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        APSTROF(I) = "[InsertPageBreak]"

                        x = Mid(x, J + Len("[PAGINA]"))

                        GoTo L0
                        'Tot hier


                        'Vanaf hier AANGEPAST in verband met m+^=2+^= enz. (extra m)
                    ElseIf LCase(Mid(x, J, Len("m+^=2+^="))) = LCase("m+^=2+^=") Then
                        ' Patterns with a leading "m" emit five commands: the preceding text, "m",
                        ' superscript on, the digit, and superscript off. They are tested at the
                        ' "m" position, one character before the plain "+^=" forms could match, so
                        ' "m" and its exponent stay together. Example: "10 m+^=2+^= vloer" gives
                        ' [Insert "10 "], [Insert "m"], superscript on, [Insert "2"], superscript
                        ' off, and leaves " vloer" for the next pass. The leading [Insert] is
                        ' emitted even when it is empty.
                        I = I + 5
                        ReDim Preserve APSTROF(I)
                        APSTROF(I - 4) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        APSTROF(I - 3) = "[Insert " & Chr(34) & "m" & Chr(34) & "]"
                        APSTROF(I - 2) = "[FormatFont .Superscript = 1]"
                        APSTROF(I - 1) = "[Insert " & Chr(34) & "2" & Chr(34) & "]"
                        APSTROF(I) = "[FormatFont .Superscript = 0]"

                        x = Mid(x, J + Len("m+^=2+^="))
                        GoTo L0
                    ElseIf LCase(Mid(x, J, Len("m+^=1+^="))) = LCase("m+^=1+^=") Then
                        I = I + 5
                        ReDim Preserve APSTROF(I)
                        APSTROF(I - 4) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        APSTROF(I - 3) = "[Insert " & Chr(34) & "m" & Chr(34) & "]"
                        APSTROF(I - 2) = "[FormatFont .Superscript = 1]"
                        APSTROF(I - 1) = "[Insert " & Chr(34) & "1" & Chr(34) & "]"
                        APSTROF(I) = "[FormatFont .Superscript = 0]"

                        x = Mid(x, J + Len("m+^=1+^="))
                        GoTo L0
                    ElseIf LCase(Mid(x, J, Len("+^=1+^="))) = LCase("+^=1+^=") Then
                        ' Without the "m", four commands are emitted and only the digit is
                        ' superscripted.
                        I = I + 4
                        ReDim Preserve APSTROF(I)
                        APSTROF(I - 3) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        APSTROF(I - 2) = "[FormatFont .Superscript = 1]"
                        APSTROF(I - 1) = "[Insert " & Chr(34) & "1" & Chr(34) & "]"
                        APSTROF(I) = "[FormatFont .Superscript = 0]"

                        x = Mid(x, J + Len("+^=1+^="))
                        GoTo L0
                    ElseIf LCase(Mid(x, J, Len("+^=2+^="))) = LCase("+^=2+^=") Then
                        I = I + 4
                        ReDim Preserve APSTROF(I)
                        APSTROF(I - 3) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        APSTROF(I - 2) = "[FormatFont .Superscript = 1]"
                        APSTROF(I - 1) = "[Insert " & Chr(34) & "2" & Chr(34) & "]"
                        APSTROF(I) = "[FormatFont .Superscript = 0]"

                        ' "+^=1+^=" and "+^=2+^=" both have seven characters, so either length
                        ' moves x past the marker to the same position.
                        x = Mid(x, J + Len("+^=1+^="))
                        GoTo L0

                    ElseIf LCase(Mid(x, J, Len("m+^=3+^="))) = LCase("m+^=3+^=") Then
                        I = I + 5
                        ReDim Preserve APSTROF(I)
                        APSTROF(I - 4) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        APSTROF(I - 3) = "[Insert " & Chr(34) & "m" & Chr(34) & "]"
                        APSTROF(I - 2) = "[FormatFont .Superscript = 1]"
                        APSTROF(I - 1) = "[Insert " & Chr(34) & "3" & Chr(34) & "]"
                        APSTROF(I) = "[FormatFont .Superscript = 0]"

                        x = Mid(x, J + Len("m+^=3+^="))
                        GoTo L0
                    End If

                    ' The patterns "+^=N)+^=" for digits 0 to 9 superscript "N)". Each is eight
                    ' characters long, which is the length used to skip past it.
                    For y = 0 To 9
                        If LCase(Mid(x, J, Len("+^=" & y.ToString() & ")+^="))) = LCase("+^=" & y.ToString() & ")+^=") Then
                            I = I + 4
                            ReDim Preserve APSTROF(I)
                            APSTROF(I - 3) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                            APSTROF(I - 2) = "[FormatFont .Superscript = 1]"
                            APSTROF(I - 1) = "[Insert " & Chr(34) & y.ToString() & ")" & Chr(34) & "]"
                            APSTROF(I) = "[FormatFont .Superscript = 0]"

                            x = Mid(x, J + Len("+^=1)+^="))
                            GoTo L0
                        End If
                    Next y

                    ' "^b" and "^i" are toggles. gbBold and gbItalic record the current state so
                    ' successive markers alternate between on and off. That state outlives this
                    ' call, so an unpaired marker carries over into later text. "^u" always emits
                    ' [Underline] and keeps no state.
                    If LCase(Mid(x, J, Len("^b"))) = LCase("^b") Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        If gbBold Then
                            APSTROF(I) = "[Bold 0]"
                            gbBold = False
                        Else
                            APSTROF(I) = "[Bold 1]"
                            gbBold = True
                        End If
                        x = Mid(x, J + Len("^b"))

                        GoTo L0
                    ElseIf LCase(Mid(x, J, Len("^i"))) = LCase("^i") Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        If gbItalic Then
                            APSTROF(I) = "[Italic 0]"
                            gbItalic = False
                        Else
                            APSTROF(I) = "[Italic 1]"
                            gbItalic = True
                        End If
                        x = Mid(x, J + Len("^i"))

                        GoTo L0
                    ElseIf LCase(Mid(x, J, Len("^u"))) = LCase("^u") Then
                        If J > 1 Then
                            I = I + 1 : ReDim Preserve APSTROF(I) : APSTROF(I) = "[Insert " & Chr(34) & Left(x, J - 1) & Chr(34) & "]"
                        End If
                        I = I + 1
                        ReDim Preserve APSTROF(I)
                        APSTROF(I) = "[Underline]"
                        x = Mid(x, J + Len("^u"))

                        GoTo L0
                    End If
                Next J
                ' Once the scan finds no further marker, whatever text remains is inserted as one
                ' final command; an empty remainder adds nothing.
                If Len(x) > 0 Then
                    I = I + 1
                    ReDim Preserve APSTROF(I)
                    APSTROF(I) = "[Insert " & Chr(34) & x & Chr(34) & "]"
                End If

                If I > 0 Then
                    For J = 1 To I
                        LKE(APSTROF(J))
                    Next J
                End If

            Else
                'Word 97:wordt onderstaande tekst "" ingevoerd?
                If x = "^" & "~" Then
                    ' Without markers, exact strings are matched first: "^~" gives a page break,
                    ' and one to five "~" give that many paragraphs. Any other text containing "~"
                    ' is inserted with each "~" turned into Chr(13).
                    LKE("[InsertPageBreak]")
                ElseIf x = "~" Then
                    LKE("[InsertPara]")
                ElseIf x = "~~" Then
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                ElseIf x = "~~~" Then
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                ElseIf x = "~~~~" Then
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                ElseIf x = "~~~~~" Then
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                    LKE("[InsertPara]")
                ElseIf InStr(x, "~") > 0 Then
                    x = Replace(x, "~", Chr(13), 1, -1)
                    LKE("[Insert " & Chr(34) & x & Chr(34) & "]")
                ElseIf x = "+~" Then
                    LKE("[Insert " & Chr(11) & "]")
                ElseIf UCase(x) = "%{HOME}" Then
                    LKE("[StartOfRow]")
                ElseIf UCase(x) = "%{END}" Then
                    LKE("[EndOfRow]")
                ElseIf UCase(x) = "{DOWN}" Then
                    LKE("[LineDown]")
                Else
                    LKE("[Insert " & Chr(34) & x & Chr(34) & "]")
                End If
            End If

        ElseIf TEXTVERW = "1" Or TEXTVERW = "4" Then
            'EXTENDED VERSION:
            If HOLSTR11 <> "" Then
                ' Keystroke path for TEXTVERW 1 or 4. HOLSTR11 is cut at every character listed in
                ' TABOO(1..24); the text between cuts goes out through ZendKey, and each listed
                ' character is inserted with an LKE command, with pauses before and between.
                ' Example: for "ab?c" where "?" is listed, ZendKey gets "ab", LKE gets [Insert
                ' "?"], then ZendKey gets "c". HS11POS marks the first character not yet sent.
                HS11POS = 1
                L1 = Len(HOLSTR11)
                For I = 1 To L1
                    HOLSTR = Mid(HOLSTR11, I, 1)
                    ' Exit For stops at the first match, so a character listed twice in TABOO is
                    ' still inserted only once.
                    For KT = 1 To 24
                        If HOLSTR = TABOO(KT) Then
                            Pause(CType(VoorTeksten, Single))
                            If I > HS11POS Then ZendKey(Mid(HOLSTR11, HS11POS, I - HS11POS), WAIT)
                            Pause(CType(TussenTeksten, Single))
                            LKE("[Insert " & Chr(34) & HOLSTR & Chr(34) & "]")
                            Pause(CType(TussenTeksten, Single))
                            HS11POS = I + 1
                            Exit For
                        End If
                    Next KT
                Next I
                ' Text after the last listed character is sent here. If the string ends on a
                ' listed character, HS11POS is past the end and nothing is sent.
                If HS11POS <= Len(HOLSTR11) Then
                    ZendKey(Mid(HOLSTR11, HS11POS), WAIT)
                End If
                Pause(CType(EindTeksten, Single))
            End If
        Else
            ' In every other mode, the translated text goes out in a single ZendKey call.
            ZendKey(HOLSTR11, WAIT)
        End If

        ' DoEvents lets the receiving window process the keys before the next call.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Parses S1 with a comma taken as the decimal point. Each comma is replaced by "." and Val
    ''' reads the leading number, which always uses "." whatever the regional settings. Example:
    ''' "3,5" gives 3.5, and "1.234,5" becomes "1.234.5", giving 1.234 because Val stops at the
    ''' second point. Text without a leading number gives 0.
    ''' </summary>
    Public Function VALSAFE(ByRef S1 As String) As Double
        Dim HS1 As String
        Dim POS As Int16

        ' A local copy is edited, so the caller's string keeps its commas despite being passed
        ' ByRef.
        HS1 = S1

L1:
        ' Loops back to L1 until no comma is left.
        POS = InStr(1, HS1, ",")
        If POS > 0 Then
            Mid(HS1, POS, 1) = "."
            GoTo L1
        End If

        VALSAFE = Val(HS1)
    End Function

    ''' <summary>
    ''' Reads RISICOPT.DAT, located through CheckCfgMap. The first three lines, trimmed, become
    ''' lsTypeI to lsTypeIII, and every later line is appended to lsLegendaTekst. All outputs are
    ''' cleared first, so when the file cannot be opened the caller gets empty strings and IERR 1.
    ''' </summary>
    Public Sub LaadPrioriteitTeksten(ByRef lsTypeI As String, _
                                     ByRef lsTypeII As String, _
                                     ByRef lsTypeIII As String, _
                                     ByRef lsLegendaTekst As String, _
                                     ByRef IERR As Short)
        Dim HOL22 As String
        Dim IREC As Int16
        Dim IFN80 As Int16

        IERR = 0
        lsTypeI = ""
        lsTypeII = ""
        lsTypeIII = ""
        lsLegendaTekst = ""

        IREC = 0
        IFN80 = FreeFile()
        ' Only the open is guarded: on failure L0 sets IERR, Resume Next continues, and the file
        ' is not read. Errors raised while reading lines are not handled here.
        On Error GoTo L0

        ' The file is opened read-only and shared, so other processes can hold it open at the same
        ' time.
        FileOpen(IFN80, CheckCfgMap("RISICOPT.DAT"), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0

        If IERR = 0 Then
            Do Until EOF(IFN80)
                HOL22 = LineInput(IFN80)
                HOL22 = Trim(HOL22)
                IREC = IREC + 1

                Select Case IREC
                    Case 1
                        lsTypeI = HOL22
                    Case 2
                        lsTypeII = HOL22
                    Case 3
                        lsTypeIII = HOL22
                    Case Else
                        If Trim(lsLegendaTekst) <> "" Then
                            lsLegendaTekst = lsLegendaTekst & vbCr & vbLf
                        End If
                        lsLegendaTekst = lsLegendaTekst & HOL22
                End Select
            Loop
            FileClose(IFN80)
        End If
        Exit Sub

L0:
        IERR = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Buffers report text in RECUT and writes complete lines with PrintLine to file number 1,
    ''' which must already be open. A CRLF or "#" ends a line; whichever comes first is written and
    ''' removed. At most one line is written per call, and the rest waits for later calls.
    ''' </summary>
    Public Sub OUTSTRS(ByRef STRIN As String)
        Dim INL1 As Int16
        Dim INL2 As Int16

        ' In table mode the text is appended to the row buffer TABELRIJ instead, and no line is
        ' written.
        If TABLEON Then
            TABELRIJ = TABELRIJ & STRIN
            Exit Sub
        Else
        End If

        RECUT = RECUT & STRIN
        ' An empty STRIN is appended but triggers no flush, even if RECUT already holds a complete
        ' line.
        If STRIN <> "" Then
            INL1 = InStr(1, RECUT, Chr(13) & Chr(10))
            INL2 = InStr(1, RECUT, "#")
            ' Example: an empty RECUT plus "abc#def" prints "abc" and leaves "def". With "ab",
            ' CRLF, "c#d", the CRLF comes first, so "ab" is printed and "c#d" waits.
            If INL1 > 0 And (INL2 <= 0 Or INL2 > INL1) Then
                If INL1 = 1 Then
                    PrintLine(1, "")
                Else
                    PrintLine(1, Left(RECUT, INL1 - 1))
                End If
                ' The line is removed together with its two-character CRLF. If the CRLF ends the
                ' buffer, RECUT becomes empty; otherwise the text after it is kept.
                If INL1 = Len(RECUT) - 1 Then
                    RECUT = ""
                Else
                    RECUT = Mid(RECUT, INL1 + 2)
                End If
            Else
            End If
            ' This test reuses the positions found before the first branch. When a CRLF came
            ' before the "#", INL1 is smaller than INL2 and this branch is skipped.
            If INL2 > 0 And (INL1 <= 0 Or INL1 > INL2) Then
                If INL2 = 1 Then
                    PrintLine(1, "")
                Else
                    PrintLine(1, Left(RECUT, INL2 - 1))
                End If
                If INL2 = Len(RECUT) Then
                    RECUT = ""
                Else
                    RECUT = Mid(RECUT, INL2 + 1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns STRIN trimmed and fitted to NCHR characters. JUST "L" pads on the right, "R" pads on
    ''' the left, and any other value centres the text. Longer text is cut to NCHR−1 characters plus
    ''' "."; for example, "abcdef" with width 4 gives "abc.".
    ''' </summary>
    Function TXTFLD(ByRef STRIN As Object, ByRef NCHR As Object, ByRef JUST As String) As String
        Dim TEMPSTR As String
        Dim USTR As String
        Dim JST As String
        Dim NC As Int16
        Dim L As Int16
        Dim X As Int16
        Dim Y As Double

        USTR = Trim(CStr(STRIN))
        NC = CShort(NCHR)
        ' Negative widths are treated as 0.
        If NC < 0 Then NC = 0
        JST = UCase(JUST)
        L = Len(USTR)
        X = NC - L
        If X < 0 Then
            TEMPSTR = Left(USTR, NC - 1) & "."
            ' Only the first truncation while TXTFLDTRUNC is False sets the flag and, outside the
            ' ENVISIO modes, shows TRANSMSG 185. Later cuts stay silent until the flag is reset.
            If Not (TXTFLDTRUNC) Then
                TXTFLDTRUNC = True
                If WERKMODUS <> "ENVISIO" And WERKMODUS <> "ENVISIO1" Then
                    TRANSMSG(185, "", "", "")
                End If
            End If
            TXTFLD = TEMPSTR
            Exit Function
        ElseIf X = 0 Then
            TXTFLD = USTR
            Exit Function
        End If
        If JST = "L" Then
            TEMPSTR = USTR & Space(X)
        ElseIf JST = "R" Then
            TEMPSTR = Space(X) & USTR
        Else
            ' Int rounds down, so the smaller half of the padding goes on the left. Example: "abc"
            ' at width 6 gives X 3 and Y 1, producing " abc  ".
            Y = Int(X / 2)
            TEMPSTR = Space(Y) & USTR & Space(X - Y)
        End If

        TXTFLD = TEMPSTR
    End Function

    ''' <summary>
    ''' Resizes each per-room array to upper bound giNrRecord1, keeping existing entries. Call it
    ''' after changing giNrRecord1 and before writing at the new index. Lowering giNrRecord1
    ''' discards entries above the new bound.
    ''' </summary>
    Public Sub RedimVariabelenRecord1()

        ReDim Preserve gsRuimteNaam(giNrRecord1)
        ReDim Preserve gsRuimteOmschrijving(giNrRecord1)
        ReDim Preserve gsRuimteNaamInspecteur(giNrRecord1)
        ReDim Preserve gsRuimteDatumInspectie(giNrRecord1)
        ReDim Preserve gsRuimteOppAsbest(giNrRecord1)
        ReDim Preserve gsRuimteAfmeting(giNrRecord1)
        ReDim Preserve gsRuimteInspecteerbaarheid(giNrRecord1)
        ReDim Preserve gsRuimteRedenNietInspecteerbaar(giNrRecord1)
        ReDim Preserve gsRuimteMonsternamen(giNrRecord1)
        ReDim Preserve gsRuimteVermoedenAsbest(giNrRecord1)
        ReDim Preserve gsRuimteBereikbaarheid(giNrRecord1)
        ReDim Preserve gsRuimteBevestiging(giNrRecord1)
        ReDim Preserve gsRuimteRisicoOordeel(giNrRecord1)
        ReDim Preserve gsRuimteTypeAsbest(giNrRecord1)
        ReDim Preserve gsRuimteSoortAsbest(giNrRecord1)
        ReDim Preserve gsRuimteOppStructuur(giNrRecord1)
        ReDim Preserve gsRuimteOppConditie(giNrRecord1)
        ReDim Preserve gsRuimteVoorstelAanpak(giNrRecord1)
        ReDim Preserve gsRuimteTypeMonsters(giNrRecord1)
        ReDim Preserve gsRuimteOmschrijvingMonsters(giNrRecord1)
        ReDim Preserve gsRuimteFoto(giNrRecord1)
        ReDim Preserve gsRuimteOpmerkingen(giNrRecord1)

        '30-10-2008 TA10744
        ReDim Preserve gsRuimteInvloedBuitenaf(giNrRecord1)
        ReDim Preserve gsRuimtePlaatsProduct(giNrRecord1)
        ReDim Preserve gsRuimteGebruikRuimte(giNrRecord1)
        '290106 TA16294
        ReDim Preserve gsRuimteIndex(giNrRecord1)
        ReDim Preserve gsRuimteEnriaGebouwID(giNrRecord1)
        ReDim Preserve gsRuimteEnriaGebouwDeelID(giNrRecord1)
        ReDim Preserve gsRuimteAantalruimtes(giNrRecord1)
        ReDim Preserve gsRuimteVermoedenAanwezigheidAsbest(giNrRecord1)
        ReDim Preserve gsRuimteBijzondereOmstandigheden(giNrRecord1)

        ReDim Preserve gsRuimteVerdieping(giNrRecord1)
        '110507
        ReDim Preserve gsRuimteBarcode(giNrRecord1)
        '110507
        ReDim Preserve gsRuimteCode(giNrRecord1)

        ReDim Preserve gsRuimteVisueleWaarnemingen(giNrRecord1)
        '20010
        ReDim Preserve gsRuimteVisueleWaarnemingenPotRisico(giNrRecord1)

        ReDim Preserve gsRuimteMonstersMinLucht(giNrRecord1)
        '020101
        ReDim Preserve gsRuimteMonstersMinKleef(giNrRecord1)

    End Sub

    ''' <summary>
    ''' Resizes the per-object arrays to (500, Rec2Nr), keeping their contents. ReDim Preserve can
    ''' change only the last dimension of an existing array, so the first bound has to stay 500 on
    ''' every line. Arrays that are still Nothing are created at that size.
    ''' </summary>
    Public Sub RedimVariabelenRecord2(ByRef Rec2Nr As Integer)

        ReDim Preserve gsObjectNaam(500, Rec2Nr)
        ReDim Preserve gsObjectOmschrijving(500, Rec2Nr)
        ReDim Preserve gsObjectHoofdgroep(500, Rec2Nr)
        ReDim Preserve gsObjectAspect(500, Rec2Nr)
        ReDim Preserve gsObjectNaamInspecteur(500, Rec2Nr)
        ReDim Preserve gsObjectDatumInspectie(500, Rec2Nr)
        ReDim Preserve gsObjectOppAsbest(500, Rec2Nr)
        ReDim Preserve gsObjectInspecteerbaarheid(500, Rec2Nr)
        ReDim Preserve gsObjectRedenNietInspecteerbaar(500, Rec2Nr)
        ReDim Preserve gsObjectVermoedenAsbest(500, Rec2Nr)
        ReDim Preserve gsObjectBereikbaarheid(500, Rec2Nr)
        ReDim Preserve gsObjectBevestiging(500, Rec2Nr)
        ReDim Preserve gsObjectRisicoOordeel(500, Rec2Nr)
        ReDim Preserve gsObjectTypeAsbest(500, Rec2Nr)
        ReDim Preserve gsObjectSoortAsbest(500, Rec2Nr)
        ReDim Preserve gsObjectOppStructuur(500, Rec2Nr)
        ReDim Preserve gsObjectOppConditie(500, Rec2Nr)
        ReDim Preserve gsObjectVerwijderingsmethode(500, Rec2Nr)
        ReDim Preserve gsObjectTypeMonsters(500, Rec2Nr)
        ReDim Preserve gsObjectOmschrijvingMonsters(500, Rec2Nr)
        ReDim Preserve gsObjectMonstergeanalyseerd(500, Rec2Nr)
        ReDim Preserve gsObjectFoto(500, Rec2Nr)
        ReDim Preserve gsObjectOpmerkingen(500, Rec2Nr)
        ReDim Preserve gsObjectHecht(500, Rec2Nr)
        ReDim Preserve gsObjectFotoLegenda(500, Rec2Nr)

        ReDim Preserve gsObjectBevestigingVermoedenAsbest(500, Rec2Nr)
        ReDim Preserve gsObjectOpmerkingConclusie(500, Rec2Nr)

        '30-10-2008 TA10744
        ReDim Preserve gsObjectInvloedBuitenaf(500, Rec2Nr)
        ReDim Preserve gsObjectPlaatsProduct(500, Rec2Nr)
        ReDim Preserve gsObjectGebruikRuimte(500, Rec2Nr)

        '020509
        ReDim Preserve gsObjectVervolgAanpak(500, Rec2Nr)

        '100502 TA17718
        ReDim Preserve gsRisicoklasse(500, Rec2Nr)
        ReDim Preserve gsRisicoklasseVoettekst(500, Rec2Nr)
        ReDim Preserve gsObjectOnvoorzien(500, Rec2Nr)
        ReDim Preserve gsObjectRisicoKlasseToel(500, Rec2Nr)
        ReDim Preserve gsObjectRisicoKlasseBinnenBuitensanering(500, Rec2Nr)
        ReDim Preserve gsObjectRedenNietBemonsterd(500, Rec2Nr)
        ReDim Preserve gsObjectRisicoKlasseIntechnium(500, Rec2Nr)

        'TA19564 160755
        ReDim Preserve gsObjectLAVSNaamWaarde(500, Rec2Nr)

        '100613 TA22378
        ReDim Preserve gsObjectPotentieelRisico(500, Rec2Nr)
        ReDim Preserve gsObjectPotentieelRisicoAanbevelingen(500, Rec2Nr)


        ReDim Preserve gsObjectTypeSanering(500, Rec2Nr)
        '010919
        ReDim Preserve gsObjectSaneringsUrgentie(500, Rec2Nr)
        ReDim Preserve gsObjectSaneringsUrgentieTekst(500, Rec2Nr)


        ReDim Preserve gsObjectVerdieping(500, Rec2Nr)

        '250120
        ReDim Preserve gsObjectBarcode(500, Rec2Nr)


        '120422
        ReDim Preserve gsBronECAllRemoved(500, Rec2Nr)
        ReDim Preserve gsBronECAsbestLeftBehind(500, Rec2Nr)
        ReDim Preserve gsBronECRemediationOK(500, Rec2Nr)
        ReDim Preserve gsBronECRemediationExplanation(500, Rec2Nr)
        ReDim Preserve gs63Record(500, Rec2Nr)
        ReDim Preserve gs64Record(500, Rec2Nr)

        ReDim Preserve gsBronECRemovedAangelegenDelen(500, Rec2Nr)
        ReDim Preserve gsBronECRemovedOndergelegenDelen(500, Rec2Nr)


        ReDim Preserve gsObjectVermoedenAsbestTypeBAdvies(500, Rec2Nr)
        ReDim Preserve gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(500, Rec2Nr)
        ReDim Preserve gsObjectVermoedenAsbestReden(500, Rec2Nr)

        ReDim Preserve gsObjectIndex(500, Rec2Nr)
        ReDim Preserve gsObjectHoeveelheidGetal(500, Rec2Nr)
        ReDim Preserve gsObjectHoeveelheidEenheid(500, Rec2Nr)
        ReDim Preserve gsObjectHoeveelheidAantal(500, Rec2Nr)
        ReDim Preserve gsObjectHoeveelheidMethode(500, Rec2Nr)

        ReDim Preserve gsObjectEnriaGebouwdeelBronnenID(500, Rec2Nr)
        ReDim Preserve gsObjectEnriaBronnenID(500, Rec2Nr)
        ReDim Preserve gsObjectBronnummer(500, Rec2Nr)
        ReDim Preserve gsObjectBronnummerVolgnummer(500, Rec2Nr)
        '100303
        ReDim Preserve gsObjectMonsterRuimte(500, Rec2Nr)
        ReDim Preserve gsObjectMonsterLocatieInRuimte(500, Rec2Nr)

        ReDim Preserve gsObjectDestructiefWerken(500, Rec2Nr)
        ReDim Preserve gsObjectDestructiefWerkenToelichting(500, Rec2Nr)
        ReDim Preserve gsObjectFunctieBron(500, Rec2Nr)
        ReDim Preserve gsObjectTechnischeInstallatie(500, Rec2Nr)
        ReDim Preserve gsObjectBouwjaar(500, Rec2Nr)
        'JULY2022
        ReDim Preserve gsObjectCodeOverzicht(500, Rec2Nr)

        '180119
        ReDim Preserve gsObjectVoorstelAfTeBakenenGebied(500, Rec2Nr)
        ReDim Preserve gsObjectStatusInComplex(500, Rec2Nr)
        '040319
        ReDim Preserve gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(500, Rec2Nr)
    End Sub

    ''' <summary>
    ''' Fits the text with TXTFLD and passes it to OUTSTRS, so it lands in the table row buffer or
    ''' the line buffer according to TABLEON.
    ''' </summary>
    Public Sub TXTFLDS(ByRef STRIN As Object, ByRef NCHR As Object, ByRef JUST As String)
        Dim X As String

        X = TXTFLD(STRIN, NCHR, JUST)
        OUTSTRS(X)
    End Sub

    ''' <summary>
    ''' Sends Tekst through My.Computer.Keyboard.SendKeys, using the "~", "+", "^", "%" and brace
    ''' syntax that OUTSTR produces. Whatever window has focus receives the keys.
    ''' </summary>
    Public Sub ZendKey(ByVal Tekst As String, ByVal Wacht As Boolean)
        My.Computer.Keyboard.SendKeys(Tekst)
    End Sub
    ''' <summary>
    ''' Converts a pixel width to twips at 1440 twips per inch, using the horizontal DPI of a
    ''' Graphics created from VoortgangRapportfrm and disposed by Using. Example: 96 px at 96 DPI
    ''' gives 1440 twips, and at 120 DPI gives 1152.
    ''' </summary>
    Public Function Pixels2TwipsX(ByRef Width As Integer) As Double
        Using g As System.Drawing.Graphics = VoortgangRapportfrm.CreateGraphics
            Pixels2TwipsX = (Width * 1440) / g.DpiX
        End Using
    End Function
    ''' <summary>
    ''' Performs the same conversion for heights, using the vertical DPI.
    ''' </summary>
    Public Function Pixels2TwipsY(ByRef Height As Integer) As Double
        Using g As System.Drawing.Graphics = VoortgangRapportfrm.CreateGraphics
            Pixels2TwipsY = (Height * 1440) / g.DpiY
        End Using
    End Function
End Module
