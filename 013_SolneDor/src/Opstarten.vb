' Keeps the program's shared state as public module fields, so any code in the project reads and
' writes the same values without passing them along. These fields hold directory paths, settings
' flags, project texts, helper objects, and counters kept next to their record arrays. Nothing
' here links a counter such as giNr5Records to its array, so code that resizes or refills an array
' must update the matching counter itself. Some forms and helper objects are created as soon as
' the module is first touched, while others stay Nothing until other code assigns them. The module
' also declares Windows API entry points and constants, plus a managed SHGetFolderPath that goes
' through Environment.GetFolderPath. Because it is declared Partial, other files can add members
' to the same module.
Imports MelleRia.mod_AlgemeneModules

Imports System.Text
Imports System.Drawing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices


Partial Module Opstarten

    ''' <summary>
    ''' These three helper fields are only declared, not created with New, so they are Nothing until
    ''' something assigns them; calling a member before that raises NullReferenceException.
    ''' </summary>
    Public gsRALVORIAGeneral As RALVORIA.General.RALVORIA_General_Functions
    Public gsRALVORIAApplications As RALVORIA.Applications.RALVORIA_Applications_Functions
    Public gsRALVORIAAsbestos As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions


    ''' <summary>
    ''' S_OK and S_FALSE are both success codes, so a caller that treats any nonzero result as
    ''' failure misreads S_FALSE. The managed SHGetFolderPath below returns 0, which equals S_OK.
    ''' </summary>
    Public Const S_OK As Integer = &H0&
    Public Const S_FALSE As Integer = &H1&
    ''' <summary>
    ''' An eight-digit hex literal with no suffix is an Integer in two's complement, so this value
    ''' is negative. It compares correctly with signed HRESULT values returned as Integer.
    ''' </summary>
    Public Const E_INVALIDARG As Integer = &H80070057
    ''' <summary>
    ''' Each CSIDL code here matches a member of Environment.SpecialFolder: &amp;H1C is 28,
    ''' LocalApplicationData, and &amp;H23 is 35, CommonApplicationData. That is why the managed
    ''' SHGetFolderPath can cast nFolder straight to that enum.
    ''' </summary>
    Public Const CSIDL_LOCAL_APPDATA As Long = &H1C&
    ''' <summary>
    ''' If &amp;H8000 is OR-ed into nFolder for the managed SHGetFolderPath, the cast gives a value
    ''' that is not a SpecialFolder member, and Environment.GetFolderPath throws ArgumentException
    ''' for it. Pass plain folder codes only.
    ''' </summary>
    Public Const CSIDL_FLAG_CREATE As Long = &H8000&
    Public Const CSIDL_COMMON_APPDATA As Long = &H23
    ''' <summary>
    ''' These dwFlags values only mean something to the native API; the managed SHGetFolderPath in
    ''' this module ignores dwFlags entirely.
    ''' </summary>
    Public Const SHGFP_TYPE_CURRENT As Integer = 0
    Public Const SHGFP_TYPE_DEFAULT As Integer = 1
    ''' <summary>
    ''' 260 characters is the classic Windows path limit. The managed SHGetFolderPath does not check
    ''' it, so a returned path is not cut to this length.
    ''' </summary>
    Public Const MAX_PATH As Long = 260&

    ''' <summary>
    ''' Each giNr..Records counter sits next to a gs..Records array. The counter is the number of
    ''' used entries that other code keeps in step with the array; the array bound alone does not
    ''' give that number.
    ''' </summary>
    Public giNr3Records As Integer
    Public gs3Records() As String
    Public gs4Records As String

    Public giNr5Records As Integer
    Public gs5Records() As String
    Public giNr6Records As Integer
    Public gs6Records() As String
    Public giNr79Records As Integer
    Public gs79Records() As String
    Public gbNieuwProject As Boolean
    Public gsMsgRetourAlgemeen As String
    Public gsRetourInputBox As String
    Public gsDirProject As String     'documenten
    Public gsProjnaam As String
    Public gsDirProgram As String
    Public gsDirConfigCentraal As String 'applicatie
    Public gsDirTabTipKeyboard As String 'download
    Public gsDirProjectAktueel As String 'gebruikersgegevens
    Public gsDirDatabase As String
    Public gsDirProjectFirma As String
    Public gsNameLogFile As String

    'ini specifiek voor Rapportage

    Public IniFile2 As iniFile
    Public gsAPRFilenaam As String
    Public gdDateStart As Date
    Public ASBESTDEMO As Boolean      'True=gebruik demo file
    Public TEKSTEN() As String        'taal

    Public gsDateFormat As String
    Public gsyriLinrMode As String 'MODE van Taldato

    'variabelen ter communicatie met Taldato
    Public TaldatoProjectName As String
    Public gsyriLinrAprName As String
    Public AutoLoadAsb As Boolean
    Public AutoLoadAnl As Boolean

    'values in analysis screen
    Public ObjAsbName As String

    'variabelen ter opslag van waarden uit de *.INI file; worden eenmalig gevuld
    Public NVELDEN0 As Short
    Public VELDEN0() As String
    Public NVELDEN1 As Short
    Public VELDEN1() As String
    Public NVELDEN2 As Short
    Public VELDEN2() As String

    'default projectgegevens
    Public gsProjectFase As String
    Public gsOpdrachtgeverNaam As String
    Public gsEigenaarNaam As String
    Public gsEigenaarAdres As String
    Public gsEigenaarPostcode As String
    Public gsEigenaarPlaats As String
    Public gsEigenaarTelefoon As String
    Public gsEigenaarEmail As String

    Public gsOpdrachtgeverLogoNaam As String
    Public gsEigenaarLogoNaam As String

    'Opdracht - Planning
    Public gsPlanningStart As String
    Public gsPlanningStartTijd As String
    Public gsPlanningEindeVerwacht As String
    Public gsPlanningEindeVerwachtTijd As String
    Public gsPlanningUitvoerenDoor As String
    Public gsPlanningCalamiteit As String

    'Opdracht - Locatie
    Public gsLocatieTelefoon As String
    Public gsLocatieEmail As String
    Public gsLocatieInGebruik As String 'Ja / Nee
    Public gsBouwwerk As String
    Public gsBouwwerkOverige As String
    Public gsLocatieObject As String
    Public gsLocatieOverig As String
    Public gsLocatieToegangsvoorwaarden As String
    Public gsLocatieCalamiteiten As String

    Public gs80Record As String ' custom records with meta data for Asbest Rapportage program, not saved in Asbest.ubf

    'Opdracht - Inspectiebeoordelingen
    Public NVARSTORED As Integer
    Public gsAanleidingInventarisatie As String

    'Opdrachtbes / toelichting
    Public IniFileShowHideRapportage As RALVORIA.General.iniFile
    Public gsDoelVanHetOnderzoek As String
    Public gsDoelVanHetOnderzoekSelectie As String
    Public gsOnderwerpInspectie As String
    Public gsOnderwerpInspectieAnders As String
    Public gsOnderwerpInspectieOpmerking As String

    Public KEYFLD() As String 'scheidingslijn blok-blok bij datasheets
    Public FLDS() As String
    Public NFLDS As Integer
    Public giFldsTreeviewIndex As Integer       'mapping nodenummer tot fldnummer
    ''' <summary>
    ''' Without an As clause a module field is typed Object, so this is an Object array and its
    ''' elements need conversion when read as numbers or strings.
    ''' </summary>
    Public gsFldsTreeviewIndex()
    ''' <summary>
    ''' Typed Object, so any value can be stored here, and reading it as a specific type needs a
    ''' cast or late binding.
    ''' </summary>
    Public PuntentellingVersie As Object        'format puntentelling

    Public gsOpdrachtOmschrijving As String
    Public gsOpdrachtDestructiefWerkenToegestaan As String 'Y of N
    'Opdrachtbeschrijving - Bijlagen - Foto's
    Public giNrFotos As Integer
    Public gsFotoBestand() As String
    Public gsFotoLegenda() As String
    Public gsFotoRuimte() As String

    'Opdracht - Tekst Inventarisatiemethode (vroeger Tekst 2de Lezer)
    Public giNr10Records As Integer
    Public gs10Records() As String

    'Deskresearch
    Public giNrDeskresearchRecords As Integer
    Public gsDeskresearchRecords() As String
    Public gsNotitiesAfspraken() As String
    Public giNrNotitiesAfspraken As Integer

    'Types onderzoek, bestek
    ''' <summary>
    ''' TypeItem is a Structure, so it is a value type. Reading an element into a variable copies
    ''' it, and a change must be written back through the array index.
    ''' </summary>
    Public lsTypeDeskresearchItems() As TypeItem
    Public liNrTypeDeskresearchItems As Integer


    'Uitsluiting/beperking onderzoek
    Public giNrUitslBepZBE As Integer
    Public gsUitslBepZBE() As String

    Public giNr14Records As Integer
    Public gs14Records() As String
    Public giNr15Records As Integer
    Public gs15Records() As String
    Public giNr18Records As Integer
    Public gs18Records() As String
    Public giNr19Records As Integer
    Public gs19Records() As String
    Public giNr12Records As Integer
    Public gs12Records() As String


    Public gsTermBeperkingen As String
    Public gsTermBeschrLocatie As String
    Public gsTermBouwgeschiedenis As String
    Public gsTermAfwijkingen As String
    Public gsTermOnvolledigOnderzoek As String
    Public gsTerm0Onderzoek As String
    ''' <summary>
    ''' The doubled quote inside the literal is one quote character, so the string holds nine
    ''' characters: backslash, slash, colon, asterisk, question mark, quote, less-than, greater-than
    ''' and pipe. These are the characters Windows does not allow in file names.
    ''' </summary>
    Public Const gsInvalChars As String = "\/:*?""<>|"
    Public gsDefaultInspecteur As String
    Public gsDefaultInspecteurCertificaat As String
    Public gsEmailAlgActief As String
    'project specific text
    Public gsProjectSpecifiekeBeperkingen As String
    Public gsLocatieOmschrijving As String
    Public gsBouwgeschiedenis As String
    Public gsAfwijkingen As String
    Public gsOnvolledigOnderzoek As String
    Public gs0Onderzoek As String
    Public gs0OnderzoekAdvies As String
    'Syrilin Datasheets
    Public gsControleStukken As String
    Public gsControleOverige As String
    Public gsControleOverigeTekst As String
    Public gsMogelijkAanwezigeToepassingen As String
    Public gsEerderOnderzoekUitgevoerd As String
    Public gsEerderUitgeverDoor As String
    Public gsEerderUitgeverSCA As String
    Public gsEerderUitgeverDIA As String
    Public gsEerderUitgeverToelichting As String
    Public gsEerderUitgeverIDDIA As String
    Public gsEerderUitgeverRapportnummer As String
    Public gsEerderUitgeverVrijgave As String
    Public gsAangeleverdeDocumentenKadKaar As String
    Public gsAangeleverdeDocumentenPlattegrond As String
    Public gsAangeleverdeDocumentenRapporages As String
    Public gsAangeleverdeDocumentenFotos As String
    Public gsInterviewBewoners As String
    Public gsInterviewGebruiker As String
    Public gsInterviewAannemers As String
    Public gsInterviewTechnischeDienst As String
    Public gsInterviewOverige As String
    'Termen op ruimteniveau
    Public gsDestructiefWerkUitgevoerdToelichting As String
    Public gsDestructiefWerkUitgevoerd As String
    Public RUIMTENAAM As String
    ''' <summary>
    ''' As a Const, this text is fixed at compile time and cannot be reassigned at run time, unlike
    ''' the other gs string fields.
    ''' </summary>
    Public Const gsNaamBron As String = "Bron"

    'Aspecten per hoofdgroep
    Public giNrHoofdgroepAspecten As Integer
    Public gsHoofdgroepAspectenMODE() As String
    Public gsHoofdgroepAspecten() As String
    Public giAanvullenderubrieken As Integer 'aantal aanvullende rubrieken per hoofdgroep
    Public gsAanvullendeRubriek() As String
    Public gsAanvullendeRubriekWaarde() As String

    'netwerk
    Public gsDirReceived As String
    Public gsDirReceivedArchive As String
    Public giPPCPort As Integer
    Public gsTCPDelResAfterSend As String
    Public gsTCPDelInspAfterSend As String
    Public giFTPPort As Integer
    Public giFTPPortDefault As Integer
    Public gsServerIP As String
    Public gsMyIP As String
    Public gsNickName As String
    Public gbUseTcpClient As Boolean
    Public gsDirSend As String
    Public gsDirSendArchive As String
    Public gsDirCommunicatie As String

    Public gbResultCommunication As Boolean
    Public gbResultCommunicationReceived As Boolean

    Public gsCommandLine As String
    Public NARRATIVE As Boolean
    ''' <summary>
    ''' A VB array declared with an upper bound holds one more element than that bound.
    ''' TABOO(NTABOO) therefore has 25 slots, indexes 0 to 24.
    ''' </summary>
    Public Const NTABOO As Short = 24
    ''' <summary>
    ''' Private, so only code inside the Opstarten module, including its other Partial parts, can
    ''' reach this array.
    ''' </summary>
    Private TABOO(NTABOO) As String
    ''' <summary>
    ''' NCONVUKNL is declared further down, but constants can be used before their declaration. With
    ''' a value of 124, UKTEXT and NLTEXT each get 125 slots, indexes 0 to 124, so the same index
    ''' links an entry in one table to the entry at that index in the other.
    ''' </summary>
    Public UKTEXT(NCONVUKNL) As String 'converison tables
    Public NLTEXT(NCONVUKNL) As String
    Public TAALPOSS As Short
    Public TYPEONDERZOEK As String
    Public AANLEIDING As String
    Public NTOZ As Integer
    Public TOZ() As String
    Public TOZREPSCR() As String
    Public TOZOFFSCR() As String
    Public TOZCOVSCR() As String
    Public TOZVOORSCR() As String
    ''' <summary>
    ''' With an upper bound of 80, PAUSES holds 81 Short values, indexes 0 to 80.
    ''' </summary>
    Public PAUSES(80) As Short
    Public gbTranslationShowNumbers As Boolean
    Public gsShowTranslationNumbers As String

    Public gsGenereerWordDocOpC As String
    ''' <summary>
    ''' These flags hold the strings "0" or other text rather than Booleans, so a test must compare
    ''' strings, for example = "1", and not use the value as True or False directly.
    ''' </summary>
    Public gsAlgemeneOpmerkingenOvernemen As String = "0"
    Public gsOpmerkingenRuimteOvernemen As String = "0"
    Public gsOpmerkingenObjectOvernemen As String = "0"
    Public gsVoorstelSaneringOvernemen As String = "0"

    Public gsDubbeleMonsterNamenAccepteren As String = "0"


    Public gsTempNovNaam As String
    Public gsPDF2GraphicConverter As String
    Public gsAsbestExporteerDatabaseResults As String
    Public gbACWM As Boolean
    Public Const NCONVUKNL As Short = 124

    'Bedrijfsgegevens
    Public gsCompanyTemp As String
    Public gsCompanyRALVORIABedrijfIDTemp As String
    Public gsAdresMijnBedrijf As String
    Public gsPostcodeMijnBedrijf As String
    Public gsTelefoonMijnBedrijf As String
    Public gsFaxMijnBedrijf As String
    Public gsPBMijnBedrijf As String
    Public gsPCCodeMijnBedrijf As String
    Public BDRLOADED As Integer
    'auteurgegevens
    Public gsAuteur As String
    Public gsAuteurToestel As String
    Public AUTLOADED As Integer

    'laboratoriumgegevens
    Public gsLabNaam As String
    Public gsBoorbedrijfNaam As String
    Public LABLOADED As Integer

    'Concentratieberekeningen
    Public CONCLOC(500) As String
    Public STDCONC(500) As String
    Public CONCALG As String

    Public NSCL As Integer
    Public STDCONCLIST() As String
    Public STDCONCPARA() As String
    Public TEXTVERW As String 'toelichting substitutties
    Public ANRESULT As String
    Public ANRESULTOLD As String
    Public CMPLOADED As Boolean
    Public giTusOpslaan() As Short
    ''' <summary>
    ''' A Const, so arrays sized from it elsewhere follow a change here only after recompiling.
    ''' </summary>
    Public Const MaxRuimten As Integer = 500
    Public giAlgOpt As Integer

    Public ECVERP As Integer
    Public giCorrigeerNummers As Integer

    'Programma-instellingen
    Public DEFLOGOPRINT As Integer
    Public gsSetAffinity As String

    ''' <summary>
    ''' These arrays are 501 by 2. The first index runs 0 to 500 and the second takes only 0 or 1,
    ''' one slot for each of the two cases named in the comment; an index of 2 in the second
    ''' position throws IndexOutOfRangeException.
    ''' </summary>
    Public gsRisicoklasse(500, 1) As String       'boven/beneden normwaarde
    Public gsRisicoklasseVoettekst(500, 1) As String 'boven/beneden normwaarde (= voettekst "Normering volgens ..")
    Public gsRisicoklasseVoettekstTekst As String
    Public gsObjectPotentieelRisico(500, 1) As String
    Public gsObjectPotentieelRisicoAanbevelingen(500, 1) As String
    Public gsSCACode As String = ""
    Public gsToplaagInspectie As String = "0"

    'cloudgegevens
    Public gsPriorityClass As String
    ''' <summary>
    ''' A Declare statement with no Ansi or Unicode keyword marshals strings as Ansi. The Win32
    ''' functions return nonzero on success and 0 on failure, so 0 from SetPriorityClass means the
    ''' priority did not change.
    ''' </summary>
    Private Declare Function SetPriorityClass Lib "kernel32" (ByVal hProcess As IntPtr, ByVal dwPriorityClass As Integer) As Integer
    Private Declare Function GetPriorityClass Lib "kernel32" (ByVal hProcess As IntPtr) As Integer

    ''' <summary>
    ''' &amp;H100 is 256, the priority-class value for realtime. It is Private, so only this module
    ''' can pass it to SetPriorityClass.
    ''' </summary>
    Private Const REALTIME_PRIORITY_CLASS = &H100

    ''' <summary>
    ''' The DLL is loaded on the first call, not at startup, so a missing SCPW32.DLL or NLWDLL32.DLL
    ''' shows up as DllNotFoundException only when the sub is first called. Declare marshals the
    ''' String argument as an Ansi, null-terminated string.
    ''' </summary>
    Public Declare Sub VERPROT32CALL Lib "SCPW32.DLL" (ByVal lpString As String)
    Public Declare Sub VERNLW32CALL Lib "NLWDLL32.DLL" (ByVal lpString As String)

    ''' <summary>
    ''' Works out the path with .NET instead of calling shell32. hwndOwner, hToken and dwFlags are
    ''' ignored, and nFolder is cast to Environment.SpecialFolder. For example, nFolder 35
    ''' (CSIDL_COMMON_APPDATA) gives the common application data folder.
    ''' </summary>
    Public Function SHGetFolderPath(ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As StringBuilder) As Integer
        ' Append does not clear the builder, so text already in pszPath stays in front of the
        ' folder path; pass an empty StringBuilder. GetFolderPath returns an empty string when the
        ' folder does not exist, and the function still returns 0 in that case.
        pszPath.Append(Environment.GetFolderPath(CType(nFolder, Environment.SpecialFolder)))
        Return 0
    End Function

    ''' <summary>
    ''' The attribute binds this empty body to the user32 function. PostMessage queues the message
    ''' and returns without waiting for the target window to handle it; a False result can be
    ''' explained with Marshal.GetLastWin32Error because SetLastError is True.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="PostMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Returns IntPtr.Zero when no top-level window matches. Passing Nothing for either argument
    ''' makes that criterion match any window.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Posting WM_SYSCOMMAND with SC_CLOSE as wParam to a handle from FindWindow asks that window
    ''' to close, the same as its system Close command. Both values are mutable fields rather than
    ''' constants, so assigning to them changes the message for every caller.
    ''' </summary>
    Public WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' &amp;HF060UI is 61536 as a UInteger. As wParam it must be wrapped in an IntPtr, and
    ''' WM_SYSCOMMAND, an Integer, must be converted to UInteger to fit PostMessage's Msg parameter.
    ''' </summary>
    Public SC_CLOSE As UInteger = &HF060UI

    Public gsCertificaatNummer As String
    Public gsAutorisatie As String
    Public gsFactuurBedNaam As String
    Public gsFactuurContTitle As String
    Public gsFactuurContFore As String
    Public gsFactuurContLast As String
    Public gsFactuurAdres As String
    Public gsFactuurPostcode As String
    Public gsFactuurNummer As String
    Public gsFactuurDebNummer As String
    Public gsFactuurPrijsExBTW As String
    Public gsFactuurBTW As String
    Public gsFactuurPrijsInBTW As String
    Public gsBTWStandaard As String
    Public gsFactuurPrijsExBTWTotaal As String
    Public gsfactuurReferentie As String
    Public gsFactuurVervaldatum As String
    Public gsTweedeLezer As String
    Public gsKeramischeWol As String
    Public gsSafetyPrecautionsRemarks As String
    Public gsSafetyPrecautions As String
    Public gsRemediationConclusionEndRemarks As String
    Public gsRemediationConclusionEnd As String

    Public gsECRemediationCompanyAddress As String
    Public gsECRemediationCompanyTown As String
    Public gsECRemediationCompanyContact As String
    Public gsECRemediationriskclass As String
    Public gsECRemediationweather As String
    Public gsECRemediationVrijgaveDTA As String
    Public gsECRemediationSloopmeldingAanwezig As String
    Public gsECDateStart As String
    Public gsECDateEnd As String
    Public gsECTimeStart As String
    Public gsECTimeEnd As String
    Public gsECRemediationCompany As String
    Public gsECRemediationHandbookCode As String
    Public gsECRemediationHandbookRemarks As String
    Public gsECRemediationInventoryCode As String
    Public gsECRemediationExplanation As String
    Public gsECDocumentsRemarks As String
    ''' <summary>
    ''' Starts as "1", while most other gsEC fields start as Nothing, so a string test on this one
    ''' behaves differently before anything is loaded.
    ''' </summary>
    Public gsECDocumentsApproved As String = "1"
    Public gsECDecontaminationUnit As String
    Public gsECMarks As String
    Public gsECStorageOfWaste As String
    Public gsCEOppervlakteInspectiegebied As String
    Public gsECRemediationDTAOnSite As String
    Public gsCERemediationCompanySC530 As String
    Public gsCEWerkplanInOvereenstemming As String
    Public gsECRemediationWeatherTemperature As String
    Public gsECRemediationSituation As String

    Public giNr62Records As Integer
    Public gs62Records() As String
    Public giNr63Records As Integer
    Public gs63Records() As String
    Public giNr64Records As Integer
    Public gs64Records() As String
    Public gsProjectCodeFromFile As String = ""

    Public gsRemediationNotInspectedItems As String
    Public gsBewaarNaam() As String
    Public gsBewaarOpm() As String
    Public giTotaalRuimObjOud As Integer
    Public gsBewaarRisicoKlasseToel() As String
    Public gsBewaarTypeSanering() As String

    Public ASBFILE As String
    Public gsAantalAnalyses As Integer
    Public WAARBEP As String
    Public LNKTOPIC As String
    Public FROMROW As Integer
    Public FROMCOL As Integer
    Public NROWB As Integer
    Public NGEENSI As Integer
    Public giRuimteObjectIndex As Integer

    Public VBLETEXT(50) As String  'vrij te gebruiken invoervelden
    Public VBLEVAL(50) As String
    Public VBLENAME(50) As String
    Public VBLENrRows(50) As String

    'Variabelen aankoppeling aan Asbest Calculator
    'vul LME en RIFO pas als inspectiedatasheet op een ruimte gekoppeld
    Public frmInspectie As Rapportage

    Public gsBouwjaar As String
    Public gsProjectTechnischeRuimte As String
    Public gsProjectKelder As String
    Public gsProjectTypeObject As String
    Public gsProjectFunctie As String
    Public gsRapportVersienummer As String
    Public gsRapportStatus As String
    Public gsProjectZolder As String
    Public gsProjectAantalBouwlagen As String
    Public gsRapportReferentieNummer As String
    Public gsGebruikersVanOnderzochteObject As String
    Public gsKadastraleGegevens As String
    Public gsVooronderzoekSamenvatting As String
    Public gsGebruikersVanOnderzochteObjectAdres As String
    Public gsGebruikersVanOnderzochteObjectPostcode As String
    Public gsGebruikersVanOnderzochteObjectPlaats As String
    Public gsEerderUitgevoerdOnderzoekSamenvatting As String
    Public gsBeperkteDoelruimteJaNee As String
    Public gsBeperkteDoelruimte As String
    Public gsSyrilinFlag As String
    Public giNr16Records As Integer
    Public gs16Records() As String
    Public giNrEerderUitgevoerdOnderzoek As Integer
    Public gsEerderUitgevoerdOnderzoek() As String
    Public giRuimteAfbeeldingTop As Integer
    Public giNr17Records As Integer
    Public gs17Records() As String
    Public giNrDigitaleInformatiedragers As Integer
    Public gsDigitaleInformatiedragers() As String
    Public giNrValidatiemetingen As Integer
    Public gsValidatiemetingen() As String
    Public IniNodeFormAction As iniFile
    ''' <summary>
    ''' Only declared, so it is Nothing until a Dictionary is assigned; a lookup before that raises
    ''' NullReferenceException. Compare goCategorieDict further down, which is created at once.
    ''' </summary>
    Public goNodeFormAction As Dictionary(Of String, String)
    Public gsFlagRisicobeoordelingBRL As String
    Public ASBinfo As mod_AsbestProjectenDB.WerkVoorbereidingVariables
    Public giNrGegenereerdeRapporten As Integer
    Public gsGegenereerdeRapporten() As String
    Public gsFormulierData() As StandaardFormulier
    Public giNrFormulierData As Integer
    Public giNrAnalyseProjecten As Integer
    Public gsAnalyseProjecten() As IxdeRa.AnalyseResultaten.DefAnalyseprojecten
    Public giNrAnalyseMonsters As Integer
    Public gsAnalyseMonsters() As IxdeRa.AnalyseResultaten.DefAnalysemonsters
    Public giNrAnalyseResultaten As Integer
    Public gsAnalyseResultaten() As IxdeRa.AnalyseResultaten.DefAnalyseResultaten
    Public giNrKoppelAnalysemonstersGenomenmonsters As Integer
    Public gsKoppelAnalysemonstersGenomenmonsters() As DefKoppelAnalysemonstersGenomenmonsters
    Public gsToonAnalyseResultatenVoorVM As String
    Public IniFileCloud As iniFile

    'LAVS
    Public gsLAVSZaaknummer As String
    Public gsLAVSDirectAccepteren As String
    Public gsLAVSStatusExport As String
    Public gsLAVSDatumAcceptatie As String
    Public gsLAVSDatumMelding As String
    Public gsLAVSDatumExport As String
    Public gsLAVSDatumoplevering As String
    Public gsLAVSProjectcode As String
    Public gsLAVSActiveringscode As String
    Public gsLAVSOpnemenInComplex As String
    Public giNr41Records As Integer
    Public gs41Records() As String
    Public giNr45Records As Integer
    Public gs45Records() As String
    Public gsLAVSEindrapport As String
    Public gs32Records() As String
    Public gvFormAanroepUitslBepTemp As UitsluitingBeperkingAlgemeen
    Public gvFormCallFormerInvestigationsResultsTemp As EerderUitgevoerdOnderzoekResultaten

    'Variabele controle schermpositie
    Public gbInBeeld As Boolean = False 'Variable to check if screens are inlcuded the screen

    'foto's
    Public gsNaamAsbestBestandDirectOpenen As String = ""  'variable to directly open asbestos file, introduced in v4.0 to be able to open modified database depending name 
    Public gbCameraAvailable As Boolean = False

    'cloudgegevens
    Public gbrapportagesFromCloud As Boolean = False  'If rapportages in working > cloud. 
    Public gbKISFromCloud As Boolean = False  'If rapportages in working > cloud. 

    ''' <summary>
    ''' These are String fields set from numeric literals, so the values are the strings "1" and
    ''' "0". Comparisons must use the text, for example = "1".
    ''' </summary>
    Public gsShowWebStatus As String = 1 '.. 0 = do not show, 1 = does web site return status = done ?
    Public gsIsMeterkastkaartControleur As String = 0
    Public gsIsRapporteur As String = 0 'is user is meterkast

    ''' <summary>
    ''' Despite the gs prefix, this is a Boolean.
    ''' </summary>
    Public gsSelectmode As Boolean = False           'selectmode is used to be able to select rooms on screen Calculation summary

    'kis-form
    Public gbLocalInstallation As Boolean = False     'Does user work as local installation or as cloud installation

    ''' <summary>
    ''' Module fields with New run when the module is first used, in declaration order, so each of
    ''' these forms is built on the thread that first touches the module. If one constructor throws,
    ''' the whole module fails with TypeInitializationException and every field in it becomes
    ''' unusable.
    ''' </summary>
    Public frmConfig As New Configuratie()            'Config screen
    Public frmAbout As New About
    Public frmLicInfo As New LicentieInfo
    Public frmInputbox As New Inputb
    Public frmKis As New KisForm
    Public frmHoofdmenu As New Hoofdmenu
    Public gbMakeDataDump As Boolean = False
    Public gsSerienumLicentie As String = ""
    Public gsCopyProtectionUser As String = ""
    Public gbConfigFromStart As Boolean = False
    ''' <summary>
    ''' Like the forms above, this form is created once at module start-up. A form shown with Show
    ''' and then closed is disposed, so showing this same instance again throws
    ''' ObjectDisposedException unless a new one is assigned.
    ''' </summary>
    Public frmSplashCloudRapportage As New SplashCloudRapportage
    Public gsToonKeyboardDynamisch As String = "0"
    Public MAXNVELDEN0 As Short = 100
    Public MAXNVELDEN1 As Short = 100
    Public MAXNVELDEN2 As Short = 100
    Public gsLicenseMaxActivations As String = "1"
    Public gsHoofdgroepAspectVerplicht As String = "VERPLICHT"
    Public gsKopieObjectKey As String = ""
    Public gskopieObjectFlds As String = ""
    Public gsCloseViaAfronden As String = "0"

    'communicatie
    Public gbSendType As Boolean = True
    Public gdTimeOutAccept As Double = 15
    Public gsSoftwarenaamComm As String = "ASBESTCE"
    Public lbCommAccepted As Boolean = True
    Public lsCommError As String = ""
    Public lsCommErrorShort As String = ""
    Public lbCommVerworpen As Boolean = False
    Public gsErrorsComm As String = ""
    Public gsTestWebAvailabilityStart As String = "0"
    Public gbTestWebAvailabilityCheck As Boolean = False
    Public gsKeyBoardOnly As String = "0"
    Public gsverwijderd As String = ""
    Public gbVerzendenActief As Boolean = False
    Public gbDeletedASB As Boolean = False
    Public gsFontAlgemeen As String = "Tahoma"
    Public giFontAlgemeen As Integer = 10

    Public gbExcelComplexMatrixFlag As Boolean = False
    Public giExcelComplexMatrixColumns As Short = 0
    Public giExcelComplexMatrixRows As Short = 0
    ''' <summary>
    ''' Unlike the helper fields near the top of the module, this helper object is created with New
    ''' at module start-up, so it is available without being assigned first.
    ''' </summary>
    Public gsRALVORIAAlgemeen As New MelleRia.Algemeen
    Public gbDetectLaboratoria As Boolean = False

    Public gsVistaSafeLicensePath As String = ""
    Public gsFlagLicentieAanpassen As String = "0"
    Public gsVoortgangOpenenProject As String = "1"     'not possible to set up progress bar due to threading. Not possible using from buildin clause. Code is still in readasbobject from 2019. 
    Public gsValideerInvoerBijSluitenInventarisatie As String = "0"
    Public gbMeldenOntbrekendeConfiguratieLabo As Boolean = False
    Public gsConfigschermSelecttab As String = ""
    ''' <summary>
    ''' Starts as True, so code that checks this flag before the settings are read takes the cloud
    ''' path.
    ''' </summary>
    Public gbModusCloud As Boolean = True                        'nodig bij opstarten wanneer nog geprobeerd wordt vanuit offlineversie te rapporteren
    Public gsLicentieType As String = ""
    Public gsFlagMarker As String = "0"
    Public gsFlagMarkerSub As String = "0"
    Public gbOntwikkelomgeving As Boolean = False
    Public gsModusReadASBASC As String = ""
    Public gsCryptoLicenceMachinecode As String = ""

    'APEX export
    Public giNr32Records As Integer = 0
    Public gsDirExportAPEX As String = ""
    Public gsApexLastExport As String = ""
    ''' <summary>
    ''' This field has no As clause, and Option Infer does not apply to fields, so it is typed
    ''' Object and holds the empty string.
    ''' </summary>
    Public gsConclusionSummary = ""

    Public gsEindrapport As String
    Public gbFlagEigenFormulierenIngelezen As Boolean = False

    Public gsTypeOfSplash As String = ""
    Public gsLastSelectedNode As String = ""

    Public gsShowBronForAddress As String = ""
    Public gsShowBronForAddressSet As String = "0"

    ''' <summary>
    ''' Created at module start-up, so Add and lookups work at once. Adding a key that is already
    ''' present throws ArgumentException.
    ''' </summary>
    Public goCategorieDict As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' -1 means no height has been saved yet. Code that restores a height must check for it before
    ''' using the value as a size.
    ''' </summary>
    Public giSavedHeigth As Integer = -1

    Public gsLogPermission As String = "OK"

    Public gsLAVSEndPointProdFromURL As String = ""
    Public gsLAVSEndPointInrFromURL As String = ""

    Public gsFlagMileStones As String = "0"
    Public giInvestigationPlanSelected As Integer = -1 'initial value as -1 = no action, 0 = Investigation Plan not selected, 1 = selected. See code error when tab is switched.
    Public gbComplex As Boolean = False


    'Complex
    Public gbComplexBasisBronnen As String = "1"
    Public gsFlagComplexModule As String = "0"
    Public gsExtraVeldenPerAdres As String = ""
    Public giNrTekeningenProject As Integer
    Public gsTekeningenProject() As String

    Public lsNieuwToegevoegd As String = "0"

    Public giNrMileStonesExported As Integer
    Public gsMileStonesExported() As String

    Public gbMileStoneOpenFirstTime As Boolean = True
    ''' <summary>
    ''' Only a file name with no directory, so on its own it is resolved against the current working
    ''' directory unless it is combined with a folder first.
    ''' </summary>
    Public gsTranslationTable As String = "TaldaTo_Asbest_Rapportage_translation.dat"

    Public gsRALVORIAMilestones As RALVORIA.Applications.RALVORIA_Milestones_Functions
    Public gsRALVORIAPostcodeNLFunctions As RALVORIA.General.RALVORIA_PostcodeNL_Functions
    Public gsRALVORIAPostcodeNLFunctionsMessage As String = ""
    Public gsFlagPostcodeNLAPI As String = "0"
    Public gsFlagMarkerPlus As String = "0"

    Public gsRALVORIAGraphicsMarkerPlusGeneral As RALVORIA.GraphicsMarkerPlus.RALVORIA_GraphicsMarkerPlus_Functions
    Public giRALVORIAGraphicsMarkerPlusGeneralIndex As Integer = 0


    Public gsResultSetStatusInTimewax As String

    Public gsFlagQRDownload As String = "0"
    Public gsGCSQRDownload As RALVORIA.Applications.RALVORIA_QRDownload_Functions
    Public gsProjectGUID As String

    ''' <summary>
    ''' -1 means no cell has been chosen yet, so these values cannot be used as matrix indexes until
    ''' they are set to 0 or higher.
    ''' </summary>
    Public giComplexMatrixLastRow As Integer = -1
    Public giComplexMatrixLastColumn As Integer = -1

    Public gsFlagSMARTKoppeling As String = "0"
    Public gsSmartApiKeyPersoonlijk As String = ""
    Public gsRALVORIASmartKoppeling As RALVORIA.Smart.RALVORIA_Smart_Functions

    Public gsFlagCompletionWizard As String = "0"

    Public gs78Record As String

    'Sanering
    Public giNr81Records As Integer
    Public gs81Records() As String

    ' email settings
    Public gsEmailSMTP As String 'SMTP server
    Public gsEmailSMTPPort As String 'SMTP port
    Public gsEmailVan As String 'sender address
    Public gsEmailVanNaam As String 'sender name
    Public gsEmailUseSSL As String 'ssl = ja
    Public gsEmailUseAuthentication As String 'Authentication = ja
    Public gsEmailCredentialsAccount As String 'user name
    Public gsEmailCredentialsPassword As String 'password

    ''' <summary>
    ''' Starts as a semicolon. Code that writes or reads delimited files must use this field instead
    ''' of a fixed comma so that it follows the setting.
    ''' </summary>
    Public gsExcelDelimiter As String = ";" 'de scheiding is afhankelijk van computer instellingen bij Nederlandse computers ";" en bij buitenlandse computers meestal "," 'komma'
End Module
