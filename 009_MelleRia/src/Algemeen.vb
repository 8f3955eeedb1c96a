' Holds shared settings and helpers for the wider program: callers push configuration in through
' write-only properties and public fields, and the class converts sample-type codes to Dutch text
' and back, turns pipe-separated lists into a readable enumeration, builds pipe-delimited record
' lines and adjusts decimal separators to the current culture. Setting Activation must come first,
' because it sets the access flag that the code/text conversions and Maak12Record check. Until
' that flag is true they return an empty string. The same setter creates gsRALVORIAGeneral and
' runs BepaalDigit, which fills the CHIDigit and WrongDigit pair that CorrigeerDecimaal reads.
Imports RALVORIA.General
Partial Public Class Algemeen
    ''' <summary>
    ''' Assigned only inside the Activation setter, so code that reads it before Activation has been
    ''' set finds Nothing.
    ''' </summary>
    Public gsRALVORIAGeneral As RALVORIA_General_Functions

    ''' <summary>
    ''' Six blocks of twelve counters follow, each block covering Materiaal, Lucht, Kleef and Veeg
    ''' with a count, a per-sample time and a total time. Every counter starts at 0 and is not
    ''' touched by the members shown here.
    ''' </summary>
    Private liNrNietHechtgebondenMateriaal As Integer = 0
    Private liNrNietHechtgebondenTijdPerMonsterMateriaal As Integer = 0
    Private liNrNietHechtgebondenTijdTotaalMateriaal As Integer = 0
    Private liNrNietHechtgebondenLucht As Integer = 0
    Private liNrNietHechtgebondenTijdPerMonsterLucht As Integer = 0
    Private liNrNietHechtgebondenTijdTotaalLucht As Integer = 0
    Private liNrNietHechtgebondenKleef As Integer = 0
    Private liNrNietHechtgebondenTijdPerMonsterKleef As Integer = 0
    Private liNrNietHechtgebondenTijdTotaalKleef As Integer = 0
    Private liNrNietHechtgebondenVeeg As Integer = 0
    Private liNrNietHechtgebondenTijdPerMonsterVeeg As Integer = 0
    Private liNrNietHechtgebondenTijdTotaalVeeg As Integer = 0
    Private liNrHechtgebondenMateriaal As Integer = 0
    Private liNrHechtgebondenTijdPerMonsterMateriaal As Integer = 0
    Private liNrHechtgebondenTijdTotaalMateriaal As Integer = 0
    Private liNrHechtgebondenLucht As Integer = 0
    Private liNrHechtgebondenTijdPerMonsterLucht As Integer = 0
    Private liNrHechtgebondenTijdTotaalLucht As Integer = 0
    Private liNrHechtgebondenKleef As Integer = 0
    Private liNrHechtgebondenTijdPerMonsterKleef As Integer = 0
    Private liNrHechtgebondenTijdTotaalKleef As Integer = 0
    Private liNrHechtgebondenVeeg As Integer = 0
    Private liNrHechtgebondenTijdPerMonsterVeeg As Integer = 0
    Private liNrHechtgebondenTijdTotaalVeeg As Integer = 0
    Private liNrOnbekendHechtgebondenMateriaal As Integer = 0
    Private liNrOnbekendHechtgebondenTijdPerMonsterMateriaal As Integer = 0
    Private liNrOnbekendHechtgebondenTijdTotaalMateriaal As Integer = 0
    Private liNrOnbekendHechtgebondenLucht As Integer = 0
    Private liNrOnbekendHechtgebondenTijdPerMonsterLucht As Integer = 0
    Private liNrOnbekendHechtgebondenTijdTotaalLucht As Integer = 0
    Private liNrOnbekendHechtgebondenKleef As Integer = 0
    Private liNrOnbekendHechtgebondenTijdPerMonsterKleef As Integer = 0
    Private liNrOnbekendHechtgebondenTijdTotaalKleef As Integer = 0
    Private liNrOnbekendHechtgebondenVeeg As Integer = 0
    Private liNrOnbekendHechtgebondenTijdPerMonsterVeeg As Integer = 0
    Private liNrOnbekendHechtgebondenTijdTotaalVeeg As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenMateriaal As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenLucht As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdTotaalLucht As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenKleef As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdTotaalKleef As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenVeeg As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg As Integer = 0
    Private liNrNietAsbestHoudendNietHechtgebondenTijdTotaalVeeg As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenMateriaal As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdTotaalMateriaal As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenLucht As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdPerMonsterLucht As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdTotaalLucht As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenKleef As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdPerMonsterKleef As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdTotaalKleef As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenVeeg As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdPerMonsterVeeg As Integer = 0
    Private liNrNietAsbestHoudendHechtgebondenTijdTotaalVeeg As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenLucht As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenKleef As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenVeeg As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg As Integer = 0
    Private liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg As Integer = 0
    ''' <summary>
    ''' Grand totals that sit beside the six blocks above, split into asbestos-containing,
    ''' non-asbestos-containing and combined, for time and for number of samples.
    ''' </summary>
    Private liNrAsbestHoudendTijdTotaal As Integer = 0
    Private liNrNietAsbestHoudendTijdTotaal As Integer = 0
    Private liNrTijdTotaal As Integer = 0
    Private liNrAsbestHoudendAantalMonstersTotaal As Integer = 0
    Private liNrNietAsbestHoudendAantalMonstersTotaal As Integer = 0
    Private liNrAantalMonstersTotaal As Integer = 0
    Private liNrMethodeBepalen As Integer = 0

    ' Collection voor het bepalen van de te gebruiken Analysemethode
    Private colDetermineMethodByInspector As New Microsoft.VisualBasic.Collection

    '210502
    Private lbToegangAkkoord As Boolean = False
    Private lsSoftwarenaam As String = "" '210502
    Public gbDONotLogDirect As Boolean = False
    Private lsDatadumpFile As String
    Private lsDirConfigCentraal As String
    Private lsDirConfig As String

    Private IniFileShowHideRapportage As iniFile
    Private IniFileShowHide As iniFile

    '-------------------------------
    Private lbModusVoorbereiding As Boolean
    ''' <summary>
    ''' Win32 return codes and shell folder constants used with the SHGetFolderPath declaration
    ''' below. E_INVALIDARG's hex literal has its top bit set, so it is stored as a negative
    ''' Integer.
    ''' </summary>
    Public Const S_OK As Short = 0
    Public Const S_FALSE As Short = 1
    Public Const E_INVALIDARG As Integer = &H80070057
    Public Const CSIDL_LOCAL_APPDATA As Integer = &H1C
    Public Const CSIDL_FLAG_CREATE As Integer = &H8000
    Public Const CSIDL_COMMON_APPDATA As Integer = &H23
    Public Const SHGFP_TYPE_CURRENT As Short = 0
    Public Const SHGFP_TYPE_DEFAULT As Short = 1
    ''' <summary>
    ''' A caller of SHGetFolderPath passes pszPath as a string buffer that the API writes into, so
    ''' that string must hold at least this many characters.
    ''' </summary>
    Public Const MAX_PATH As Short = 260


    Private lfFontInventarisatie As System.Drawing.Font
    Private lbSetFontInventarisatie As Boolean

    Private lfFontInventarisatieCheckboxesOptions As System.Drawing.Font
    Private lsProductVersion As String
    Private lsSerialNumber As String
    Private lsCompany As String
    Private lsRALVORIABedrijfID As String
    ''' <summary>
    ''' Kept as text with "0" as the default, and replaced only through the FibrecountMode setter.
    ''' </summary>
    Private gsFlagFibrecount As String = "0"
    Public lsBackcolorVerplichtWerkvoorbereiding As String
    Public lsBackcolorVerplichtInventarisatie As String
    Public lsBackcolorVerplichtRapportage As String
    Public gsValidateHard As String = "0"
    Public lsMeldingsformulierProjectcode As String
    Public lsMeldingsformulierOrdernummer As String
    Public lsMeldingsformulierDIAAantalIpvNamen As String
    Public lsShowMeldingFormulierNaLAVSMelding As String = "1"
    Public lsBlootstellingHechtgebondenMateriaal As String
    Public lsBlootstellingHechtgebondenLucht As String
    Public lsBlootstellingHechtgebondenKleef As String
    Public lsBlootstellingHechtgebondenVeeg As String
    Public lsBlootstellingNietHechtgebondenMateriaal As String
    Public lsBlootstellingNietHechtgebondenLucht As String
    Public lsBlootstellingNietHechtgebondenKleef As String
    Public lsBlootstellingNietHechtgebondenVeeg As String
    Public lsBlootstellingOnbekendMateriaal As String
    Public lsBlootstellingOnbekendLucht As String
    Public lsBlootstellingOnbekendKleef As String
    Public lsBlootstellingOnbekendVeeg As String
    Public lsBlootstellingMethodeBepalen As String
    Public lsProjectCodeLong As String = "0"
    Public liRuimtenaamLengte As Integer = 50
    Public ldKritischeGrensDiskRuimte As Double = 1.0R
    Public CHIDigit As String
    Public WrongDigit As String
    Public liThumbSize As Integer = 200
    Public lsBOnderzoekAdviesSetYesOptionAuto As String = "0"
    Public lsBonderzoekAdviesDisable0OptionSetting As String = "0"
    Public liComplexOverzichtCodeLengte As Integer = 15
    Public lsSelectInspectorSourceOfList As String = "1"
    Public lsDefaultMeetmethodeHoeveelheid As String = "2" 'Monster
    Public ExtensieWordExportDocument As String = "1" ' Standaard .docx
    Public BlootstellingsregistratieVoorNEN2991 As String = "1"
    ''' <summary>
    ''' Uses the system HotTrack colour until a caller assigns another colour.
    ''' </summary>
    Public BackColorSelectedPanel As System.Drawing.Color = SystemColors.HotTrack
    Public PostcodeNLAPIKey As String = "" '241007
    Public PostcodeNLAPISecret As String = ""  '241007
    Public PostcodeNLAPIKeyDecrypted As String = "" '241007
    Public PostcodeNLAPISecretDecrypted As String = ""  '241007
    Public DefaultFontFamily As String = "" '301007
    Public CompanyName As String = ""
    Public CompanyGCSID As String = ""
    Public LogoKisModus As String = "1"
    Public Const DB_Name As String = "Blootstellingsregistratie.mdb"
    Public Const DB_Name_Template As String = "Blootstellingsregistratie sjabloon.mdb"
    Public Const DB_Name_OLD As String = "Blootstellingsregistratie_V1.mdb"
    ''' <summary>
    ''' Ends in "Data Source=", so a caller must append the full .mdb path before opening a Jet 4.0
    ''' OLE DB connection with it.
    ''' </summary>
    Public Const DB_Connection_String As String = "Provider=Microsoft.Jet.OLEDB.4.0; User ID=Admin; Data Source="
    Public Const DB_Error_Opening As String = "De database voor de registratie van de Blootstellingsrisicos is niet te openen (1). Mogelijk is deze onjuist van formaat. Reden voor dit probleem:"
    Public Const DB_Meta_Data_Table_Name As String = "MetaData"
    Public Const DB_Registratie_Table_Name As String = "Registratie"
    ''' <summary>
    ''' Compared against the DB_Version column in the MetaData table. DB_Name_OLD follows the
    ''' pattern base name + DB_FileName_Version_Prefix + version + DB_Extension, which gives
    ''' "_V1.mdb" for version 1.
    ''' </summary>
    Public Const DB_Version As String = "2.0"
    Public Const DB_Version_Column_Name As String = "DB_Version"
    Public Const DB_Extension As String = ".mdb"
    Public Const DB_FileName_Version_Prefix As String = "_V"
    ''' <summary>
    ''' The analysis filter ini keeps measure values under the MeasureValue section, with key names
    ''' that start with "Filter", and keeps analysis names to leave out under AnalyseNameToExclude.
    ''' </summary>
    Public Const ALGEMEEN_INI_FILE_NAME_ANALYSE_FILTER As String = "BlootstellingAnalyseFilter.ini"
    Private Const ALGEMEEN_INI_FILE_ANALYSE_FILTER_SECTION_NAME As String = "MeasureValue"
    Public Const ALGEMEEN_INI_FILE_ANALYSE_EXCLUSIONS_SECTION_NAME As String = "AnalyseNameToExclude"
    Private Const ALGEMEEN_INI_FILE_ANALYSE_FILTER_KEY_PREFIX As String = "Filter"

    ''' <summary>
    ''' These arrays have no bounds here, so each one is Nothing until a ReDim or an assignment
    ''' elsewhere. Code that reads them must check for that first.
    ''' </summary>
    Private lsAnalyseProjecten() As DefAnalyseprojecten1
    Private lsAnalyseMonsters() As DefAnalysemonsters1
    Private lsAnalyseResultaten() As DefAnalyseResultaten1
    Private lsAnalyseMeasureValues() As String
    Public lsAnalyseExclusions() As String
    Public CompanyCode As String  '170119
    Public NVTRisicoBeoordeling As String = "0"
    Public lbKisOpdrCPEmail As Boolean = False
    Public lbKisEignrCPEmail As Boolean = False

    Public StatusAdresComplex() As StatusInformationStructure
    Public StatusAdresComplexActive As String = ""
    Public StatusRuimteBronComplex() As StatusInformationStructure
    Public StatusRuimteBronComplexActive As String = ""
    Public ComplexOverzichtToonBroncode As String = "0"
    Public ComplexBasisbronToewijzenBijEersteKlik As String = "1"
    Public ComplexBasisbronToewijzenBijEersteKlikOokFoto As String = "0"
    Public ComplexExtraVeldenBronOpAdresPagina As String = "1"
    Public ComplexToewijzenGegevensBasisBronAanOnderliggende As String = "1"
    Public SmartApiKey As String = ""
    Public SmartAddAliasToProductSpecification As String = "0"
    Public SmartOpmaakProjectnaam As String = "1"
    Public SmartHoeveelhedenOptellenVoorBronnummer As String = "1"
    Public SmartHoeveelhedenOptellenVoorAdressenMetBronInComplex As String = "1"
    Public SmartCertificaatNummerLab As String = "1"
    Public SmartVoorloperBroncode As String = ""
    Public SmartBepaalGelijkwaardigeBronnen As String = "1"
    Public SmartBepaalGelijkwaardigeBronnenToetsAnalyses As String = "1"
    Public SmartToelichtingRisicoKlassenOvernemen As String = "1"
    Public VerplichtOokVeldenBasisBron As String = "0"
    Public SaveLocationModus As String = "0"
    Public SaveLocationSjabloonNumber As Integer = 0
    ''' <summary>
    ''' Declared without bounds and therefore Nothing until sized, so loops over them must not
    ''' assume they exist.
    ''' </summary>
    Public SaveLocationSjabloonDescription() As String
    Public SaveLocationSjabloonPath() As String
    Public SaveLocationSjabloonPathArchive() As String
    Public SaveLocationSjabloonDefault() As String
    Public SaveLocationMoveProjectFolders As String = "0"
    Public SaveLocationFile As String = ""
    Public ArchiveerAlternatieveLocatieModus As String = "0"
    Public ArchiveerStandaardMap As String = ""
    Public SaveLocationRefreshPathsNumber As Integer = 0
    Public SaveLocationRefreshPaths() As String

    ''' <summary>
    ''' The three ByRef Long parameters receive 64-bit byte counts, which fit VB.NET's 64-bit Long.
    ''' The Ansi alias means the directory path is passed as an ANSI string.
    ''' </summary>
    Public Declare Ansi Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" (ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToCaller As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Boolean
    Public Declare Ansi Function SHGetFolderPath Lib "shfolder" Alias "SHGetFolderPathA" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwFlags As Integer, ByVal pszPath As String) As Integer
    ''' <summary>
    ''' Ends the whole process at once from native code, skipping .NET shutdown work such as Finally
    ''' blocks and finalizers.
    ''' </summary>
    Public Declare Ansi Sub ExitProcess Lib "kernel32" (ByVal uExitCode As Integer)
    ''' <summary>
    ''' Returns a nonzero Integer when the path is a UNC or mapped-network path and zero otherwise,
    ''' so callers test for &lt;&gt; 0 rather than compare with True.
    ''' </summary>
    Public Declare Ansi Function PathIsNetworkPath Lib "shlwapi.dll" Alias "PathIsNetworkPathA" (ByVal pszPath As String) As Integer
    Public Declare Ansi Sub actmanproc Lib "ACTMAN.DLL" (ByVal LpString As String)
#Region "Structures"


#End Region
#Region "Properties"
    ''' <summary>
    ''' These write-only properties store their value in the matching private field with no checks.
    ''' Nothing shown here reads them back, so a value takes effect only once it has been set.
    ''' </summary>
    Public WriteOnly Property DatadumpFile() As String
        Set(ByVal value As String)
            lsDatadumpFile = value
        End Set
    End Property
    ''' <summary>
    ''' The order inside this setter matters. The access flag is decided first, then the helper
    ''' object is created, then BepaalDigit runs. BepaalDigit runs here whatever value was passed,
    ''' so CHIDigit and WrongDigit get filled even when access is refused.
    ''' </summary>
    Public WriteOnly Property Activation() As String
        Set(ByVal Value As String)
            ' Only an exact match with this fixed string gives access. Any other value, including
            ' a later wrong one, sets the flag back to False and switches the gated methods off
            ' again.
            If Value = "ACTIVATION_CODE_PLACEHOLDER" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
            ' If the constructor below throws, the assignment is skipped and gsRALVORIAGeneral
            ' keeps its previous value, which is Nothing on first use.
            On Error Resume Next
            gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("LICENSE_KEY_PLACEHOLDER", False)
            On Error GoTo 0
            ' This is the only call to BepaalDigit in this class. CorrigeerDecimaal depends on the
            ' separator pair it sets, so it gives reliable results only after Activation has been
            ' assigned.
            BepaalDigit()
        End Set
    End Property
    Public WriteOnly Property SoftwareNaam() As String
        Set(ByVal Value As String)
            lsSoftwarenaam = Value
        End Set
    End Property
    Public WriteOnly Property DirConfigCentraal() As String
        Set(ByVal Value As String)
            lsDirConfigCentraal = Value
        End Set
    End Property
    Public WriteOnly Property DirConfig() As String
        Set(ByVal Value As String)
            lsDirConfig = Value
        End Set
    End Property
    Public WriteOnly Property ShowHideRapportageIni() As iniFile
        Set(ByVal Value As iniFile)
            IniFileShowHideRapportage = Value
        End Set
    End Property
    Public WriteOnly Property ShowHideIni() As iniFile
        Set(ByVal Value As iniFile)
            IniFileShowHide = Value
        End Set
    End Property

    Public WriteOnly Property ModusWerkvoorbereiding() As Boolean
        Set(ByVal Value As Boolean)
            lbModusVoorbereiding = Value
        End Set
    End Property

    Public WriteOnly Property FontInventarisatie() As System.Drawing.Font
        Set(ByVal Value As System.Drawing.Font)
            lfFontInventarisatie = Value
        End Set
    End Property
    Public WriteOnly Property SetFontInventarisatie() As Boolean
        Set(ByVal Value As Boolean)
            lbSetFontInventarisatie = Value
        End Set
    End Property

    Public WriteOnly Property FontInventarisatieCheckboxesOptions() As System.Drawing.Font
        Set(ByVal Value As System.Drawing.Font)
            lfFontInventarisatieCheckboxesOptions = Value
        End Set
    End Property
    Public WriteOnly Property ProductVersion() As String
        Set(ByVal Value As String)
            lsProductVersion = Value
        End Set
    End Property
    Public WriteOnly Property SerialNumber() As String
        Set(ByVal Value As String)
            lsSerialNumber = Value
        End Set
    End Property
    Public WriteOnly Property Company() As String
        Set(ByVal Value As String)
            lsCompany = Value
        End Set
    End Property
    Public WriteOnly Property RALVORIABedrijfID() As String
        Set(ByVal Value As String)
            lsRALVORIABedrijfID = Value
        End Set
    End Property

    Public WriteOnly Property FibrecountMode() As String
        Set(ByVal Value As String)
            gsFlagFibrecount = Value
        End Set
    End Property

#End Region
#Region "Functions"
    ''' <summary>
    ''' Replaces only the first WrongDigit with CHIDigit. With CHIDigit "," and WrongDigit ".", the
    ''' input "3.5" gives a position of 2, so the result is Mid(…,1,1) "3" &amp; "," &amp; Mid(…,3)
    ''' "5" = "3,5". The text "1.234.5" becomes "1,234.5".
    ''' </summary>
    Public Function CorrigeerDecimaal(ByVal lsTemp As String) As String
        Dim liTemp As Integer = 0
        ' If the search raises an error it is skipped, and liTemp stays 0, so the input comes back
        ' unchanged.
        On Error Resume Next
        liTemp = InStr(lsTemp, WrongDigit)
        On Error GoTo 0
        If liTemp > 0 Then
            CorrigeerDecimaal = Mid(lsTemp, 1, liTemp - 1) & CHIDigit
            ' When the wrong separator is the last character, there is nothing after it to append.
            ' For example, "7." becomes "7,".
            If liTemp < Len(lsTemp) Then
                CorrigeerDecimaal = CorrigeerDecimaal & Mid(lsTemp, liTemp + 1)
            End If
        Else
            CorrigeerDecimaal = lsTemp
        End If
    End Function
    ''' <summary>
    ''' Finds the culture's decimal separator by parsing "4.4" under the current culture. Where "."
    ''' is the decimal mark, the value is 4.4 and prints as "4.4", so CHIDigit becomes ".". Where
    ''' "," is the decimal mark and "." groups thousands, the parse gives 44, which prints without a
    ''' dot, so CHIDigit becomes ",".
    ''' </summary>
    Public Sub BepaalDigit()
        Dim lsTemp As String
        Dim liTemp As String
        lsTemp = Convert.ToDouble("4.4").ToString
        liTemp = InStr(lsTemp, ".")
        If liTemp > 0 Then
            CHIDigit = "."
            WrongDigit = ","
        Else
            CHIDigit = ","
            WrongDigit = "."
        End If
    End Sub
    ''' <summary>
    ''' Splits at the first "#": the part before it is the code, and the part after it is a
    ''' description. Only code "5" uses the description, so "5#plaat" gives "Visueel monster
    ''' (plaat)", while "2#x" gives "Luchtmonster". Every other code, including "1" and "", gives
    ''' "Materiaalmonster".
    ''' </summary>
    Public Function TypeMonsterCodeToTekst(ByVal lsType As String) As String
        If lbToegangAkkoord = False Then
            TypeMonsterCodeToTekst = ""
            Exit Function
        End If
        Dim lsOmschrijving As String = ""

        ' The "#" test has to run before the Select, because otherwise "5#plaat" would not equal
        ' "5" and would fall through to Materiaalmonster.
        If lsType.IndexOf("#") > -1 Then 'Omschrijving zit er achter
            lsOmschrijving = lsType.Substring(lsType.IndexOf("#") + 1)
            lsType = lsType.Substring(0, lsType.IndexOf("#"))
        End If
        Select Case lsType
            Case "2"
                lsType = "Luchtmonster"
            Case "3"
                lsType = "Kleefmonster"
            Case "4"
                lsType = "Veegmonster"
            Case "5"
                lsType = "Visueel monster"
                If lsOmschrijving <> "" Then lsType &= " (" & lsOmschrijving & ")"
            Case Else
                lsType = "Materiaalmonster"
        End Select
        TypeMonsterCodeToTekst = lsType
    End Function
    ''' <summary>
    ''' Matches the text ignoring case, so "LUCHTMONSTER" gives "2". Only the four exact names are
    ''' recognised, and any other text returns "1". That includes a visual name with a description
    ''' such as "Visueel monster (plaat)".
    ''' </summary>
    Public Function TypeMonsterTekstToCode(ByVal lsType As String) As String
        If lbToegangAkkoord = False Then
            TypeMonsterTekstToCode = ""
            Exit Function
        End If
        Select Case lsType.ToLower
            Case "luchtmonster"
                lsType = "2"
            Case "kleefmonster"
                lsType = "3"
            Case "veegmonster"
                lsType = "4"
            Case "visueel monster"
                lsType = "5"
            Case Else
                lsType = "1" 'materiaal
        End Select
        TypeMonsterTekstToCode = lsType
    End Function
    ''' <summary>
    ''' Joins pipe-separated items as a Dutch list. "|a|b|c|" loses one outer pipe at each end to
    ''' give "a|b|c". The last pipe then becomes " en ", giving "a|b en c", and the remaining pipes
    ''' become ", ", giving "a, b en c". Unlike the other helpers, this one does not check the
    ''' access flag.
    ''' </summary>
    Public Function OpmaakPipe(ByVal lsTekst As String, Optional ByRef lbMeervoud As Boolean = False) As String
        If lsTekst.StartsWith("|") Then lsTekst = lsTekst.Substring(1)
        If lsTekst.EndsWith("|") Then lsTekst = lsTekst.Substring(0, lsTekst.Length - 1)
        ' lbMeervoud is set to True only when at least two items remain. It is never set to False,
        ' so for a single item the caller's own value is left as it was.
        If lsTekst.LastIndexOf("|") > -1 Then
            lsTekst = lsTekst.Substring(0, lsTekst.LastIndexOf("|")) & " en " & lsTekst.Substring(lsTekst.LastIndexOf("|") + 1)
            lbMeervoud = True
        End If
        lsTekst = lsTekst.Replace("|", ", ")
        Return lsTekst
    End Function
    ''' <summary>
    ''' Builds a record line that starts with "12" and has each of the five fields followed by "|".
    ''' For example, ("T","d","  doc ","o","s") gives "12|T|d|doc|o|s|". Only the document field is
    ''' trimmed. A "|" inside any field adds another separator and moves the later fields along.
    ''' </summary>
    Public Function Maak12Record(ByVal lsTitel As String, ByVal lsDatum As String, ByVal lsDocument As String, ByVal lsOpmerking As String, ByVal lsDatumOpslag As String)
        If lbToegangAkkoord = False Then
            Maak12Record = ""
            Exit Function
        End If
        Dim lsTemp As String

        lsTemp = "12|"
        lsTemp = lsTemp & lsTitel & "|"
        lsTemp = lsTemp & lsDatum & "|"
        lsTemp = lsTemp & lsDocument.Trim & "|"
        lsTemp = lsTemp & lsOpmerking & "|"
        lsTemp = lsTemp & lsDatumOpslag & "|"
        Maak12Record = lsTemp
    End Function
#End Region
End Class
