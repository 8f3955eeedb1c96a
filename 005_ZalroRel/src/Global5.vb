' Keeps the program's shared state in one Visual Basic module: constants, record structures,
' scalar settings, and fixed and dynamic arrays that any other code reads and writes directly by
' name, because module members are shared and need no qualifier. No procedures are declared here.
' Apart from the constants and two initialised strings, every value starts at its type default
' (Nothing, 0 or False) and lasts for the whole run. Each count variable sits beside an unsized
' array, and whoever fills that array has to ReDim it and keep the count in step. Option Strict
' Off is what lets the many Object-typed fields be used with late binding and implicit
' conversions.
Option Strict Off
Option Explicit On
Module Global5
	Public Const MaxRuimten As Short = 500
	
	''' <summary>
	''' Laid out like the Win32 PROCESS_INFORMATION record that CreateProcess fills in: two handles
	''' and two identifiers, each a 32-bit Integer. The handles stay open after the call until
	''' CloseHandle closes them. hProcess is the handle a wait such as WaitForSingleObject takes,
	''' together with INFINITE.
	''' </summary>
	Structure PROCESS_INFORMATION
		Dim hProcess As Integer
		Dim hThread As Integer
		Dim dwProcessID As Integer
		Dim dwThreadID As Integer
	End Structure
	
	''' <summary>
	''' Laid out like the Win32 STARTUPINFO record passed to CreateProcess. cb must hold the
	''' record's size in bytes. dwFlags decides which later fields the system reads, so a value such
	''' as SW_HIDE in wShowWindow only takes effect when the matching flag bit is set. Fields left
	''' at zero or Nothing count as not supplied.
	''' </summary>
	Structure STARTUPINFO
		Dim cb As Integer
		Dim lpReserved As String
		Dim lpDesktop As String
		Dim lpTitle As String
		Dim dwX As Integer
		Dim dwY As Integer
		Dim dwXSize As Integer
		Dim dwYSize As Integer
		Dim dwXCountChars As Integer
		Dim dwYCountChars As Integer
		Dim dwFillAttribute As Integer
		Dim dwFlags As Integer
		Dim wShowWindow As Short
		Dim cbReserved2 As Short
		Dim lpReserved2 As Integer
		Dim hStdInput As Integer
		Dim hStdOutput As Integer
		Dim hStdError As Integer
	End Structure
	
	''' <summary>
	''' Pairs a description with a type string. lsTypeDeskresearchItems holds an array of these, and
	''' liNrTypeDeskresearchItems is its separate count.
	''' </summary>
	Structure TypeItem
		Dim Omschrijving As String
		Dim [Type] As String
	End Structure
	
	''' <summary>
	''' Every value here is a String, MeetwaardeNumeriek included. Any calculation therefore needs a
	''' conversion, and with Option Strict Off an empty or non-numeric text throws
	''' InvalidCastException when it is converted. Index is a Short, limited to 32767, while
	''' IndexKoppelAnalysemonsters is an Integer. Assigning a larger Integer into a Short throws
	''' OverflowException.
	''' </summary>
	Structure DefAnalyseResultaten
		Dim Index As Short
		Dim IndexKoppelAnalysemonsters As Integer
		Dim AnalyseNaam As String
		Dim Meetwaarde As String
		Dim Componentcode As String
		Dim MeetwaardeNumeriek As String
		Dim Analysenorm As String
		Dim AnalyseTechniek As String
		Dim MonsterVoorbehandeling As String
		Dim Opmerking As String
		Dim Certificering As String
		Dim Status As String
	End Structure
	
	''' <summary>
	''' AnalyseDatum, DatumMonstername and TijdMonstername are plain strings. Their format is
	''' whatever the writing code stores, and sorting them as text only matches time order if that
	''' format puts the largest unit first.
	''' </summary>
	Structure DefAnalysemonsters
		Dim Index As Short
		Dim IndexKoppelAnalyseprojecten As Integer
		Dim idAnlMons As String
		Dim idAnlMonsLaboratorium As String
		Dim AnlMons As String
		Dim AnlMonsCertificaatNummer As String
		Dim AnalyseDatum As String
		Dim ToepassingNaam As String
		Dim MonsterNemer As String
		Dim MonsternemerCertificaat As String
		Dim Monstersoort As String
		Dim Opmerking As String
		Dim Barcode As String
		Dim DatumMonstername As String
		Dim TijdMonstername As String
		Dim Verpakking As String
		Dim Status As String
	End Structure
	
	''' <summary>
	''' Here Index is an Integer, unlike the Short Index of the two records above. It matches the
	''' Integer type of the IndexKoppelAnalyseprojecten field in DefAnalysemonsters.
	''' </summary>
	Structure DefAnalyseprojecten
		Dim Bestandsnaam As String
		Dim IDOpdracht As String
		Dim IdOpdrachtLaboratorium As String
		Dim Klantcode As String
		Dim Certificaatnummer As String
		Dim CertificaatDatum As String
		Dim ProjectCode As String
		Dim ProjectNaam As String
		Dim ContactpersoonNaam As String
		Dim DatumLabopdracht As String
		Dim DatumOntvangstLabOpdracht As String
		Dim ProjectCoordinatorLab As String
		Dim Ordernummer As String
		Dim Opmerking As String
		Dim Status As String
		Dim Index As Integer
		Dim LabNaamINI As String
		Dim RapportNaam As String
		Dim Adres As String
		Dim Postcode As String
		Dim gsPlaatsnaam As String
		Dim KVKNummer As String
		Dim VestigingID As String
		Dim RapportNummer As String
		Dim RapportNummer2 As String
	End Structure
	
	''' <summary>
	''' A record of two strings. gsKoppelAnalysemonstersGenomenmonsters is an array of these,
	''' counted by giNrKoppelAnalysemonstersGenomenmonsters.
	''' </summary>
	Structure DefKoppelAnalysemonstersGenomenmonsters
		Dim Monstercode As String
		Dim AnalyseMonsterNaam As String
	End Structure
	
	''' <summary>
	''' An unsized dynamic array is Nothing until some code runs ReDim, so reading an element before
	''' then throws NullReferenceException. ReDim without Preserve throws away earlier items. The
	''' Short count beside it is a separate variable, and nothing ties it to the array's real
	''' length.
	''' </summary>
	Public lsTypeDeskresearchItems() As TypeItem
	Public liNrTypeDeskresearchItems As Short
	
	''' <summary>
	''' Same count-and-array pattern as above. Every count in this module is a Short, so it
	''' overflows past 32767.
	''' </summary>
	Public giNrUitslBepZBE As Short
	Public gsUitslBepZBE() As String
	
	Public giNr14Records As Short
	Public gs14Records() As String '14 = InspectieTypeProject
	Public giNr15Records As Short
	Public gs15Records() As String
	
	Public gsOnderwerpInspectieAnders As String
	Public gsOnderwerpInspectie As String
	Public gsOnderwerpInspectieOpmerking As String
	Public gsInventarisatieVolledig As String
	Public gsOmvangInspectie As String
	Public gsRisicoBeoordeling As String
	
	Public gsDoelRapport As String
	''' <summary>
	''' Object-typed globals like this one start as Nothing and accept any value. Under Option
	''' Strict Off, member calls and arithmetic on them are resolved at run time, so a value of the
	''' wrong type only shows up as a run-time exception.
	''' </summary>
	Public BIOCOMIN As Object
	Public WAIT As Object
	Public NARRATIVE As Object
	Public INHOUD As String
	Public TABLINES As Object
	Public TABLEON As Boolean
	Public TABELRIJ As String
	Public TUSSREC As String
	
	Public TTB As String
	''' <summary>
	''' Visual Basic array bounds are inclusive upper bounds, so (9, 123) gives 10 × 124 = 1240
	''' String slots, indexed 0 to 9 and 0 to 123.
	''' </summary>
	Public TTB1(9, 123) As String
	''' <summary>
	''' TABOO(24) and PAUSES(80) use literal bounds equal to NTABOO and MAXPAUSES, declared below.
	''' The arrays do not follow those constants, so a change to one must be made by hand to the
	''' other.
	''' </summary>
	Public TABOO(24) As String
	Public PAUSES(80) As Single
	Public TRAJNOW As Object
	''' <summary>
	''' These limits serve as array upper bounds. An array declared with a constant N has N + 1
	''' slots, 0 to N. For example, SCRVAR(MAXNSCRVAR) further down has 51 elements.
	''' </summary>
	Public Const MAXNSCRVAR As Short = 50
	Public Const MAXNVARSTORED As Short = 50
	Public Const MAXNZINTAFWNOW As Short = 100
	Public Const MAXNZINTAFWSTD As Short = 200
	Public Const NTABOO As Short = 24
	Public Const MAXPAUSES As Short = 80
	Public Const MAXDEELMON As Short = 1000
	''' <summary>
	''' These defaults are kept as String, so a calculation with them needs a conversion.
	''' CDbl(LUTUMPERCSB) yields 25 and CDbl(ORGSTOFPERCSB) yields 10.
	''' </summary>
	Public Const LUTUMPERCSB As String = "25"
	Public Const ORGSTOFPERCSB As String = "10"
	
	Public Const MAXNVER As Short = 50
	Public Const MAXNSTOF As Short = 30
	Public Const MAXNBVS As Short = 20
	Public Const MAXNBVD As Short = 20
	Public Const MAXNOPSTD As Short = 10
	Public Const MAXNVHSTD As Short = 10
	Public Const MAXNLDSTD As Short = 10
	Public Const MAXNSCL As Short = 10
	Public Const MAXNONT As Short = 10
	Public Const MAXNTRAJ As Short = 20
	''' <summary>
	''' MAXNMON sets the bound of the per-sample arrays further down, from AFWIJKB to GMNM plus
	''' PEILBESCHR and PEILKOPANA, so each has 266 slots. TRAJEKT(MAXNMON, 20) therefore holds 266 ×
	''' 21 = 5586 strings.
	''' </summary>
	Public Const MAXNMON As Short = 265
	Public Const MAXNAN As Short = 400
	Public Const MAXMM As Short = 75
	Public Const MAXNROW As Short = 106
	Public Const MAXNCOL As Short = 700
	Public Const MAXBSTA As Short = 4000
	Public Const MAXLUTORG As Short = 75
	Public Const MAXNTOZ As Short = 50
	Public Const MAXNLGNDX As Short = 6
	
	Public DDEFLAG As Boolean
	Public DOCMODE As String
	Public SUBMODE As String
	Public MMMODE As Object
	Public COPYPROT As Object
	Public DLIM As String
	Public NIBDOC As String
	Public NIBDOCONVERDOVERIG As String
	Public NIBDOCVERD As String
	Public NIBDOCONVERD As String
	Public NIBDOCVERDOVERIG As String
	Public PRINTFONT As String
	Public DISPFONT As String
	Public FONTDEF As String
	Public FONTREQ As String
	Public WWDIR As String
	Public WWNLDIR As String
	Public WPDIR As String
	Public WPNLDIR As String
	Public XLDIR As String
	Public XLDIRVER As String
	Public QPDIR As String
	Public TNODIR As String
	Public PROJEXT As String
	Public PROJECT As String
	Public TNOEXT As String
	Public TNOMODE As String
	Public TSTEXT As String
	Public BDRFILE As String
	Public AUTFILE As String
	Public CMPFILE As String
	Public TAALFILE As String
	Public LABFILE As String
	Public PROJDISP As Object
	Public LOKPOS As Object
	Public TEXTVERW As String
	Public ANRESULT As String
	Public DEFLOGOPRINT As Object
	Public CMPLOADED As Object
	Public ANRESULTOLD As String
	Public STARTDATE As String
	Public INDTERR As String
	Public KADNUM As String
	Public gsGemeente As String
	Public KADSECT As String
	Public gsOppervlak As String
	Public gsEigenaar As String
	Public PROJSTEM As String
	Public PROJAPP As String
	Public gsBouwwerk As String
	Public gsLocatieInGebruik As String
	Public gsBouwwerkOverige As String
	Public gsEigenaarTelefoon As String
	Public gsEigenaarPostcode As String
	Public gsEigenaarAdres As String
	Public gsEigenaarPlaats As String
	Public gsEigenaarEmail As String
	Public gsLocatieTelefoon As String
	Public gsLocatieEmail As String
	Public gsAanleidingInventarisatie As String
	Public gsAanvullendLuchtonderzoek As String
	Public gsAanvullendOnderzoek As String
	Public gsAanvullendOnderzoekOptie As String
	Public gsAanvullendLuchtonderzoekOptie As String
	Public gsAdviesKorteTermijn As String
	Public gsGevaarlijkeSituaties As String
	Public gsGevaarlijkeSituatiesOptie As String
	Public gsAdviesLangereTermijn As String
	Public gsOpdrachtOmschrijving As String
	Public PRIJS As String
	Public TYPEONDERZOEK As String
	Public NTOZ As Integer
	Public AANLEIDING As String
	Public RAPPORTBIB As String
	Public DATUMBIB As String
	Public OPSTELLERBIB As String
	Public PLAATSBIB As String
	Public AANVULBIB As String
	Public DOEL As String
	''' <summary>
	''' NBVS, NBVD and several counters below are declared As Object rather than as a number type.
	''' They are Nothing until assigned, and late-bound Visual Basic arithmetic treats Nothing as
	''' zero.
	''' </summary>
	Public NBVS As Object
	Public NBVD As Object
	Public HUIDIG As String
	Public OMSCHRIJVINGTERR As String
	Public VOORMALIG As String
	Public OMGEVING As String
	Public NVER As Object
	Public NSTOF As Object
	Public IVER As Object
	Public CALAM As Object
	Public CALAMT As String
	Public NVNOGOPT As Object
	Public NHYP As Object
	Public GRONDGWMODUS As String
	Public NIETREAGEREN As Object
	Public VERHARD As Object
	Public OPHOOG As Object
	Public LEIDBEKEND As Object
	Public VERHARDMAT As String
	Public OPHOGINGMAT As String
	Public LEIDING As String
	Public NOPSTD As Object
	Public NVHSTD As Object
	Public PARTOPHOOG As String
	Public PARTVERHARD As String
	Public NLDSTD As Object
	Public IONT As Object
	Public NONT As Object
	Public BRONHYDRO As String
	Public HYDRO As String
	Public BODEM As String
	Public INLTEKST As String
	Public TNOBOOR As String
	Public HADFOCUS As Object
	Public NMON As Object
	Public GLOBBOD As String
	Public FLAG1 As Object
	Public NBOOR As Object
	Public NZINTAFWSTD As Object
	Public NZINTAFWNOW As Object
	Public NZINTAFWNEW As Object
	Public IMM As Short
	Public LOK As Short
	Public NMENG As Object
	Public NLUTORG As Object
	Public gsAnalysesNaamBestand As String
	Public gsAnalysesCertificaatnummer As String
	Public WAARBEP As String
	Public LNKTOPIC As String
	''' <summary>
	''' A two-dimensional dynamic Object array. ReDim must give both bounds, and ReDim Preserve may
	''' change only the last one.
	''' </summary>
	Public ANRESULTS(,) As Object
	Public NROWB As Object
	Public FROMCOL As Object
	Public FROMROW As Object
	''' <summary>
	''' MAXNMENG bounds MMLOC, MMNAAM, MMTRAJ and MMDEEL, giving 151 slots each. STDHYPOTHESE(12)
	''' matches MAXNHYP only by its literal value.
	''' </summary>
	Public Const MAXNMENG As Short = 150
	Public Const MAXNHYP As Short = 12
	Public Const MAXNGEENSI As Short = 100
	''' <summary>
	''' NANUNITS bounds ANUNITS and ANSCALE, so each has 18 slots and a given index means the same
	''' position in both.
	''' </summary>
	Public Const NANUNITS As Short = 17
	
	Public NROW As Object
	Public NCOL As Object
	Public NGEENSI As Object
	Public NHUM As Object
	Public STDCONC(500) As String
	Public STDCONCLIST(10) As String
	Public STDCONCPARA(10) As String
	''' <summary>
	''' DEELMON, DEELLOC, DEELTRAJ and DEELSAMEN each use the literal bound 1000, the value of
	''' MAXDEELMON, which gives 1001 slots. The literal has to be edited together with the constant.
	''' </summary>
	Public DEELMON(1000) As String
	Public DEELLOC(1000) As String
	Public DEELTRAJ(1000) As String
	Public DEELSAMEN(1000) As String
	Public Const NCONVUKNL As Short = 124
	''' <summary>
	''' UKTEXT and NLTEXT share NCONVUKNL as their bound, so both have 125 slots and are addressed
	''' with the same index.
	''' </summary>
	Public UKTEXT(NCONVUKNL) As String
	Public NLTEXT(NCONVUKNL) As String
	Public BSMODE As String
	Public BSFILE As String
	Public BSLOADED As Object
	Public NSCRVAR As Object
	''' <summary>
	''' SCRVAR, SCRTXT and SCRVAL share the MAXNSCRVAR bound, with the Object-typed NSCRVAR as their
	''' separate count.
	''' </summary>
	Public SCRVAR(MAXNSCRVAR) As String
	Public SCRTXT(MAXNSCRVAR) As String
	Public SCRVAL(MAXNSCRVAR) As String
	Public USERVBL As String
	Public NVARSTORED As Object
	''' <summary>
	''' VBLENAME, VBLEVAL, VBLETEXT and VBLENrRows share the MAXNVARSTORED bound of 50, giving 51
	''' slots each. VBLENrRows is String-typed, so any number stored there is kept as text.
	''' </summary>
	Public VBLENAME(MAXNVARSTORED) As String
	Public VBLEVAL(MAXNVARSTORED) As String
	Public VBLETEXT(MAXNVARSTORED) As String
	Public VBLENrRows(MAXNVARSTORED) As String
	' Variable-ID tws: in geheugen opgeslagen variabelen-Waarde in huidig script
	
	Public LGNDXCODE(MAXNLGNDX) As String
	Public LGNDXVERK(MAXNLGNDX) As String
	Public LGNDXARCE(MAXNLGNDX) As String
	Public ANLOADED As Object
	Public NLGNDX As Object
	
	
	Public ITWORKSIN As Object
	Public ITWPROJ As String
	Public ITWPDIR As String
	Public TAALPOSS As Object
	
	Public IMENG As Object
	Public LOCMODE As String
	Public DEFLOC As Object
	Public REAGEREN As Object
	Public BRON As Object
	Public FINANCIEEL As String
	Public TOEKOMSTIG As String
	Public FRAMESIZE As String
	Public PRJSTORE As Object
	Public CBBOPT As Object
	''' <summary>
	''' Each string starts with a semicolon so it can be appended to another semicolon-separated
	''' setting. Each names a Windows language identifier in hexadecimal together with code page
	''' 1252.
	''' </summary>
	Public Const DB_LANG_GENERAL As String = ";LANGID=0x0809;CP=1252;COUNTRY=0"
	Public Const DB_LANG_SPANISH As String = ";LANGID=0x040A;CP=1252;COUNTRY=0"
	Public Const DB_LANG_DUTCH As String = ";LANGID=0x0413;CP=1252;COUNTRY=0"
	Public Const DB_LANG_SWEDFIN As String = ";LANGID=0x040C;CP=1252;COUNTRY=0"
	Public Const DB_LANG_NORWDAN As String = ";LANGID=0x0414;CP=1252;COUNTRY=0"
	Public Const DB_LANG_ICELANDIC As String = ";LANGID=0x040F;CP=1252;COUNTRY=0"
	Public Const DB_LANG_NORDIC As String = ";LANGID=0x041D;CP=1252;COUNTRY=0"
	''' <summary>
	''' These three are distinct single bits (1, 2 and 4), so they can be combined with Or. For
	''' example, DB_VERSION10 Or DB_ENCRYPT is 3.
	''' </summary>
	Public Const DB_VERSION10 As Short = 1
	Public Const DB_ENCRYPT As Short = 2
	Public Const DB_DECRYPT As Short = 4
	Public InfoPerBron As String
	Public StratWerk As String
	Public ReageerUnload As Object
	Public TussenTeksten As Object
	Public VoorTeksten As Object
	Public EindTeksten As Object
	Public OWNLAB As String
	Public ANCAPTION As String
	Public BOOROPM As String
	Public WWUKVER As String
	Public WWNLVER As String
	Public giAlgOpt As Short
	Public giCorrigeerNummers As Short
	Public ECVERP As Object
	Public ANTMODE As Object
	Public ANTMODE1 As Object
	Public STIMODE As Object
	Public LASTLUT As String
	Public LASTORG As String
	Public MISTOETS As String
	Public RETCODE As Object
	Public TOEGEWEZENBOORLOCATIE As String
	Public SAMENVOEGDIR As String
	Public AWINLEIDING As String
	Public BESTANDAW As String
	Public GRENSAWDIEPTE As String
	Public WAARDENAW As Object
	Public MODUS As String
	Public BEARGALG As String
	Public INFOVERZAMEL As String
	Public INFOARG As String
	Public BESCHERM As String
	Public OPPWATERAANW As String
	Public OPPWATERTOEL As String
	Public BESCHERMTOEL As String
	Public INVLOEDGW As String
	Public INVLOEDGWTOEL As String
	Public ANTMODE2 As Object
	Public ANTMODE3 As Object
	Public ANTMODE4 As Object
	Public ANTMODE5 As Object
	Public ANTMODE6 As Object
	Public ALLEANALYSES As String
	Public BIJZEPUNTJES As String
	Public BIJZPLUSMIN As String
	Public BIJZHALF As String
	Public BIJZESTREEPJE As String
	Public SPECAANLEIDINGENTONEN As String
	Public INMETER As String
	Public BODEMCODJA As Object
	Public AFBGEOGRAFISCH As String
	Public AFBVOOROND As String
	Public AFBBODEMOND As String
	Public KADGEM As String
	Public PROJAPPVST As String
	Public FALTERN As String
	Public VLAREBOLOADED As Object
	Public BOUWLOADED As Object
	Public STELSTANDAARDWAARDENNIET As Object
	Public BESTEMMINGSTYPE As String
	Public WERKMODUS As String
	Public NVNNENLOADED As Object
	Public KLASSELOADED As Object
	Public STELKOPPELINGNIET As Boolean
	Public SCHERMGEENSINIETTONEN As Object
	Public ENVIROPROJ As String
	Public ANLINLADEN As Object
	Public TOONANDEREOSLNIET As Object
	Public SCHERMZINTUIGLIJKENIETTONEN As Object
	Public BSTINLADEN As Object
	Public AANTALGROEPENKOP As Object
	Public sInputmessage As String
	
	Public miExtralines As Short
	Public ALTERNATIEFPAK As String
	Public StartUitNazcaImport As Object
	Public VERSIENUMMER As String
	
	Public SCRFILE As String
	Public VIERKANTHAAK As String
	
	''' <summary>
	''' An unsized Object array that holds nothing until it is ReDimmed. Its elements can be of
	''' mixed types.
	''' </summary>
	Public ConfigNazca() As Object
	
	Public ValideerMENGMONSTERFlag As Object
	Public ValideerNietToegestaneScriptCommsFlag As Object
	Public GeselecteerdeItem As Object
	
	Public gsRecenteSanering As String
	Public gsBouwGeschiedenis As String
	Public gsRecenteSaneringText As String
	Public gsToekomstigGebruik As String
	Public gsOnvolledigOnderzoek As String
	Public gsAfwijkingen As String
	Public gs0Onderzoek As String
	Public gs0OnderzoekAdvies As String
	Public gsToelBOnderzoek As String
	Public gsBOnderzoekAdvies As String
	Public gsOppervlakBebouwd As String
	Public gsSelectedDir As Object
	Public PICDISP As Object
	Public giSchermbreedte As Object
	Public giSchermhoogte As Object
	Public gsAantalAnalyses As Object
	'gsAanroepUitSub = 2: Aanroep vanuit reporttscript via RTFFindFill
	Public NietAanklikbaar As Short
	Public gsAanroepUitSub As Short
	Public gsKeuzeTaal As String
	Public gsKeuzeVersie As String
	
	Public lsFotoModus As String
	 ''' <summary>
	 ''' giNrFotos is the Short count declared with the four unsized arrays below. They are separate
	 ''' arrays with no shared length, so adding an entry means a ReDim Preserve of each one while
	 ''' keeping them aligned by index.
	 ''' </summary>
	 Public giNrFotos As Short
	 Public gsFotoBestand() As String
	 Public gsFotoLegenda() As String
	 Public gsFotoRuimte() As String
	 Public giTusOpslaan() As Short
	'"1" = de foto's worden op een appart blad geprint en "0" (geen waarde?) = de foto's komen er naast te staan
	Public giInspectie As Short
	Public giLooperConclusie As Short
	Public gsLocatieOmschrijving As String
	Public giGrootBeeld As Short
	Public gbACWMAangetroffenAsbestTabel As Short
	''' <summary>
	''' gsBewaarNaam, gsBewaarOpm, gsBewaarRisicoKlasseToel and gsBewaarTypeSanering are also
	''' unsized and each has to be sized before use. giTotaalRuimObjOud sits among them as a Short.
	''' </summary>
	Public gsBewaarNaam() As String
	Public gsBewaarOpm() As String
	Public giTotaalRuimObjOud As Short
	Public gsBewaarRisicoKlasseToel() As String
	Public gsBewaarTypeSanering() As String
	
	
	''' <summary>
	''' Seven unsized String arrays with giAantalRaming as their count. Quantities and prices are
	''' stored as text as well, so totalling them needs conversions, and a blank entry fails to
	''' convert.
	''' </summary>
	Public gsRamingNaam() As String
	Public gsRamingObject() As String
	Public gsRamingBeschrijving() As String
	Public gsRamingAantal() As String
	Public gsRamingEenheid() As String
	Public gsRamingPrijsStuk() As String
	Public gsRamingPrijsTotaal() As String
	Public giAantalRaming As Short
	Public gsRamingSubtotaal As String
	Public gsRamingOnvoorzien As String
	Public gsRamingTotaal As String
	Public gsRamingHflEuro As String
	
	
	Public CHIDigit As String
	Public WrongDigit As Object
	Public gbACWM As Short
	
	'Naam gerelateerd aan activeren van het EC-script
	Public giNrBronnen As Short
	Public gsBronnenResearch() As String
	Public giNrItemsAandacht As Short
	Public gsItemsAandacht() As String
	Public giNrItemsAandachtNiet As Short
	Public gsItemsAandachtNiet() As String
	Public gsTermBeperkingen As String
	Public gsProjectSpecifiekeBeperkingen As String
	Public gsTermAfwijkingen As String
	Public gsTermOnvolledigOnderzoek As String
	Public gsTerm0Onderzoek As String
	
	Public gsAlgemeneOpmerkingenOvernemen As String
	Public gsOpmerkingenRuimteOvernemen As String
	Public gsOpmerkingenObjectOvernemen As String
	Public gsVoorstelSaneringOvernemen As String
	Public gsOverigeProjectgegevens2Tonen As String
	Public gsDubbeleMonsterNamenAccepteren As String
	Public gsOverigeProjectgegevens3Tonen As String
	 
	Public gsTermBeschrLocatie As String
	Public gsTermBouwgeschiedenis As String
	
	Public gsFotoImport() As String
	 
	Public gsLegendaTekstTemp As String
	Public gsToegewezenAanTemp As String
	Public gsProjectOmschrijvingKort As String
	Public gsEmailAuteur As String
	Public gsEmail As String
	Public gsWebsite As String
	Public gsProjectleiderToestel As String
	Public gsProjectleider As String
	Public gsProjectleiderEmail As String
	
	Public ObjAprName As String
	Public TaldatoMode As String
	Public TaldatoProjectName As String
	Public AutoLoadAsb As Object
	Public AutoLoadAnl As Object
	
	Public gsCertificaatNummer As String 
	Public gsSCACode As String 
	Public gsAutorisatie As String 
	
	Public gsPDF2GraphicConverter As String
	''' <summary>
	''' NORMAL_PRIORITY_CLASS and CREATE_NO_WINDOW are CreateProcess creation flags that combine
	''' with Or: &amp;H20 Or &amp;H8000000 = &amp;H8000020. SW_HIDE is the value for
	''' STARTUPINFO.wShowWindow.
	''' </summary>
	Public Const NORMAL_PRIORITY_CLASS As Integer = &H20
	''' <summary>
	''' INFINITE is a Short. Passed to an Integer parameter, it is sign-extended to -1, bit pattern
	''' &amp;HFFFFFFFF, which is the Win32 value for waiting with no timeout.
	''' </summary>
	Public Const INFINITE As Short = -1
	Public Const CREATE_NO_WINDOW As Integer = &H8000000
	Public Const SW_HIDE As Integer = 0
	' NOTA BENE: de ms commandconsole vereist dubbele aanhalingstekens rondom het GS PROGRAM en de BESTANDSLOCATIES.
	'De foto's worden als jpg geconverteerd en wegeschreven als foto1.jpg t/m fotoX.jpg -> foto%d.jpg
	
	' Situatieschets
	Public giSituatieschetsNrPDF As Short
	Public gsSituatieschetsPDF() As String
	' ANALYSERAPPORTEN 
	Public giAnalyseresultatenNrPDF As Short
	''' <summary>
	''' In this group and the SMART group, the empty-page count is a String. The Situatieschets and
	''' Kadasterkaart groups keep theirs in Short fields, so each group needs a different
	''' conversion.
	''' </summary>
	Public giAnalyseresultatenMode As Short
	Public gsAnalyseresultatenPDF() As String
	Public gsAnalyseresultatenNrEmptyPages As String
	' SMART(etsel) demi-rapport
	Public giSMARTNrPDF As Short
	Public giSMARTMode As Short
	Public gsSMARTPDF() As String
	Public gsSMARTNrEmptyPages As String
	Public gsVervalDatumRapport As String
	Public gsOmvangOnderzoekKort As String
	Public gsDerdePartijAsbestInventarisatieBedrijf As String
	Public gsDerdePartijAsbestverwijderingsbedrijf As String
	Public gsDerdePartijDirectieVoerder As String
	Public gsDerdePartijProjectbegeleiding As String
	Public gsDerdePartijLaboVrijgave As String
	Public gsDerdePartijAsbestInventarisatieBedrijfAscert As String
	Public gsProjectZolder As String
	Public gsRapportVersienummer As String
	Public gsRapportStatus As String
	Public gsProjectAantalBouwlagen As String
	Public gsRapportReferentienummer As String
	Public gsComplexcode As String
	Public gsMeldingsformulierAangemaakt As String
	Public gsBronHoeveelheidInvoertechniekGebruikt As String
	Public gsGebruikersVanOnderzochteObject As String
	Public gsKadastraleGegevens As String
	Public gsGebruikersVanOnderzochteObjectAdres As String
	Public gsGebruikersVanOnderzochteObjectPostcode As String
	Public gsGebruikersVanOnderzochteObjectPlaats As String
	Public gsEerderUitgevoerdOnderzoekSamenvatting As String
	Public gsOrdernummer As String
	Public gsEerderUitgeverSCA As String
	Public gsEerderOnderzoekUitgevoerd As String
	Public gsControleOverigeTekst As String
	Public gsControleStukken As String
	Public gsControleOverige As String
	Public gsMogelijkAanwezigeToepassingen As String
	Public gsEerderUitgeverDoor As String
	Public gsEerderUitgeverToelichting As String
	Public gsEerderUitgeverDIA As Object
	Public gsAangeleverdeDocumentenPlattegrond As String
	Public gsEerderUitgeverVrijgave As String
	Public gsEerderUitgeverIDDIA As String
	Public gsEerderUitgeverRapportnummer As String
	Public gsAangeleverdeDocumentenKadKaar As String
	Public gsAangeleverdeDocumentenRapporages As String
	Public gsInterviewTechnischeDienst As String
	Public gsInterviewGebruiker As String
	Public gsAangeleverdeDocumentenFotos As String
	Public gsInterviewBewoners As String
	Public gsInterviewAannemers As String
	Public gsInterviewOverige As String
	Public gdLeftIndent As Double
	Public gsBouwjaar As String
	Public gsProjectKelder As String
	Public gsProjectTechnischeRuimte As String
	Public gsProjectTypeObject As String
	Public gsProjectFunctie As String
	Public gsBeperkteDoelruimteJaNee As String
	Public gsBeperkteDoelruimte As String
	Public gsEnriaFlag As String
	Public giNr16Records As Short
	Public gs16Records() As String
	Public giNrEerderUitgevoerdOnderzoek As Short
	Public gsEerderUitgevoerdOnderzoek() As String
	Public gsVooronderzoekSamenvatting As String
	Public giNr17Records As Short
	Public gs17Records() As String
	
	''' <summary>
	''' Each structure array is paired with a Short count. After ReDim Preserve, existing records
	''' keep their values, and new slots have their String fields set to Nothing and numeric fields
	''' to 0.
	''' </summary>
	Public giNrKoppelAnalysemonstersGenomenmonsters As Short
	Public gsKoppelAnalysemonstersGenomenmonsters() As DefKoppelAnalysemonstersGenomenmonsters
	
	Public giNrAnalyseProjecten As Short
	Public gsAnalyseProjecten() As DefAnalyseprojecten
	
	
	Public giNrAnalyseMonsters As Short
	Public gsAnalyseMonsters() As DefAnalysemonsters
	
	Public giNrAnalyseResultaten As Short
	Public gsAnalyseResultaten() As DefAnalyseResultaten
	
	Public giNr18Records As Short
	Public gs18Records() As String '18 = Beschrijving toplaag
	Public gsTweedeLezer As String
	Public gsToplaagInspectie As String
	Public gsDoelVanHetOnderzoek As String
	Public gsDoelVanHetOnderzoekSelectie As String
	Public gsKeramischeWol As String
	Public gsApexLastExport As String
	Public gsRemediationConclusionEndRemarks As String
	Public gsSafetyPrecautionsRemarks As String
	Public gsSafetyPrecautions As String
	Public gsRemediationConclusionEnd As String
	Public gsECRemediationWeatherTemperature As String
	Public gsCERemediationVrijgaveDTA As String
	Public gsECRemediationRiskClass As String
	Public gsECRemediationCompanyTown As String
	Public gsECRemediationCompanyAddress As String
	Public gsECRemediationCompanyContact As String
	Public gsECRemediationWeather As String
	Public gsCERemediationSloopmeldingAanwezig As String
	Public gsECRemediationSituation As String
	Public gsProjectCode As String
	Public gsCEWerkplanInOvereenstemming As String
	Public gsCEOppervlakteInspectiegebied As String
	Public gsCENietGeinspecteerdeGebieden As String
	Public gsCERemediationCompanySC530 As String
	Public gsECRemediationDTAOnSite As String
	Public gsECTimeEnd As String
	Public gsECDateEnd As String
	Public gsECDateStart As String
	Public gsECTimeStart As String
	Public gsECRemediationCompany As String
	Public gsECRemediationExplanation As String
	Public gsECRemediationHandbookRemarks As String
	Public gsECRemediationHandbookCode As String
	Public gsECRemediationInventoryCode As String
	Public gsECDocumentsApprovedRemarks As String
	Public gsECDocumentsApproved As String
	Public gsConclusionSummary As String
	Public gsBOnderzoekDisable0Option As String
	Public gsPlanningStart As String
	Public gsPlanningStartTijd As String
	Public gsPlanningEindeVerwacht As String
	Public gsPlanningEindeVerwachtTijd As String
	Public gsPlanningUitvoerenDoor As String
	Public gsPlanningCalamiteit As String
	Public gsLocatieObject As String
	Public gsLocatieOverig As String
	Public gsLocatieToegangsvoorwaarden As String
	Public gsLocatieCalamiteiten As String
	Public gsMarks As String
	Public gsDecontaminationUnit As String
	Public gsStorageOfWaste As String
	''' <summary>
	''' gs62Records is declared before its count giNr62Records, but the same rule applies: the array
	''' must be sized and the count kept in step by the code that fills it.
	''' </summary>
	Public gs62Records() As String
	Public giNr62Records As Short
	Public SortList() As String
	Public SortlistID As Integer
	Public gsReikwijdteOnderzoekToelichting As String
	Public gsGeschiktheidOnderzoekToelichting As String
	Public gsReikwijdteOnderzoekNamelijk As String
	''' <summary>
	''' TOZ and the TOZ-prefixed arrays use the literal bound 50, equal to MAXNTOZ, giving 51 slots.
	''' They do not follow that constant.
	''' </summary>
	Public TOZ(50) As String
	Public TOZREPSCR(50) As String
	''' <summary>
	''' Declared without an As clause, so under Option Strict Off each element is an Object. The
	''' same holds for VERONTSTOFB, ACCEPTH0, HYPOGEST, MBORING, IROWS, POLLUTED, SI, BOORSTA,
	''' ANSCALE and the other arrays below that lack a type.
	''' </summary>
	Public TOZREGEL(50)
	Public TOZOFFSCR(50) As String
	Public TOZCOVSCR(50) As String
	Public TOZVOORSCR(50) As String
	Public BRONVOORSTDN(20) As String
	Public BRONVOORDIV(20) As String
	Public VERDOM(50) As String
	Public VERDACHT(50) As String
	Public VERONTSTOF(30) As String
	''' <summary>
	''' VERONTSTOFB has 51 × 31 = 1581 Object slots. Its literal bounds equal MAXNVER and MAXNSTOF
	''' but do not track them.
	''' </summary>
	Public VERONTSTOFB(50, 30)
	Public BOOR(50) As String
	Public BOORDIEP(50) As String
	Public PEIL(50) As String
	Public FILTER_Renamed(50) As String
	Public ANALYSIS1(50) As String
	Public ANALYSIS2(50) As String
	Public ANALYSIS3(50) As String
	Public HYPO(50) As String
	Public ACCEPTH0(50)
	Public HYPOGEST(50)
	Public MBORING(50)
	Public MDEEP(50)
	Public MPEIL(50)
	Public BOORSTRAT(50) As String
	Public BOORDIEPSTRAT(50) As String
	Public PEILSTRAT(50) As String
	Public ANALYSIS1STRAT(50) As String
	Public ANALYSIS2STRAT(50) As String
	Public ANALYSIS3STRAT(50) As String
	Public VERONTSTOFBSTRAT(50, 30)
	Public STRATBEARG(50) As String
	Public MMBEARG(50) As String
	Public AANLEIDINGSPEC(50, 13) As String
	Public PROTOCOLLEN(50, 10) As String
	Public OPPSPEC(50) As String
	Public CMBOOR(50) As String
	Public CMBOORDIEP(50) As String
	Public CMBOORSTRAT(50) As String
	Public CMBOORDIEPSTRAT(50) As String
	Public STDHYPOTHESE(12) As String
	Public ARGUMENTATIEHYPO(50) As String
	Public STRATEGIE(50) As String
	Public ANALYSIS4STRAT(50) As String
	Public ANALYSIS4(50) As String
	Public VERONTSTOFGWB(50, 30)
	Public VERONTSTOFGWBSTRAT(50, 30)
	Public OPHOOGSTD(10) As String
	Public OPHOOGSTDB(10)
	Public VERHARDSTD(10) As String
	Public VERHARDSTDB(10)
	Public LEIDSTD(10) As String
	Public LEIDSTDB(10)
	Public ONTTREKPUNT(10) As String
	Public ONTTREKKING(10) As String
	Public ONTTREKKINGDIEPTE(10) As String
	Public ONTTREKKINGX(10) As String
	Public ONTTREKKINGY(10) As String
	Public ONTTREKKINGAFSTAND(10) As String
	Public AFWIJKB(MAXNMON) As Object
	Public GENMONNAME(MAXNMON) As String
	
	Public AFWIJKING1(MAXNMON, 20) As String
	Public TRAJEKT(MAXNMON, 20) As String
	Public NTRAJ(MAXNMON) As Object
	Public GRONDWATERS(MAXNMON) As String
	Public ZUURGRAADS(MAXNMON) As String
	Public GELEIDS(MAXNMON) As String
	Public FILTERS(MAXNMON) As String
	Public PLDATS(MAXNMON) As String
	Public BEMDATS(MAXNMON) As String
	Public TEMPS(MAXNMON) As String
	Public TRAJEKTA(MAXNMON, 20) As String
	Public AFWIJKINGA(MAXNMON, 20) As String
	Public PHAFW(MAXNMON) As Object
	Public EGVAFW(MAXNMON) As Object
	Public GWSAFW(MAXNMON) As Object
	Public TEMPAFW(MAXNMON) As Object
	Public TYPEBOOR(MAXNMON) As String
	Public BOORNAAM(MAXNMON) As String
	Public BOORLOC(MAXNMON) As String
	Public BOORDIEPTE(MAXNMON) As String
	Public GMNM(MAXNMON) As String
	Public ZINTAFWSTD(MAXNZINTAFWSTD) As String
	Public ZINTAFWNOW(MAXNZINTAFWNOW) As String
	''' <summary>
	''' ZINTAFWNEW takes its bound from MAXNZINTAFWNOW, as ZINTAFWNOW does, so both have 101 slots
	''' and can be copied index for index. ZINTAFWSTD has 201 slots.
	''' </summary>
	Public ZINTAFWNEW(MAXNZINTAFWNOW) As String
	Public NMM(50) As Object
	''' <summary>
	''' The MM-prefixed arrays bounded by (MAXMM, 50) each hold 76 × 51 = 3876 elements.
	''' </summary>
	Public MMNUM(MAXMM, 50) As String
	Public MMRANGE(MAXMM, 50) As String
	Public MMSAMEN(MAXMM, 50) As String
	Public MMBESCHR(MAXMM, 50) As String
	Public MMKOPANA(MAXMM, 50)
	Public PEILBESCHR(MAXNMON) As String
	Public PEILKOPANA(MAXNMON)
	Public MMLOC(MAXNMENG) As String
	Public MMNAAM(MAXNMENG) As String
	Public MMTRAJ(MAXNMENG) As String
	Public MMDEEL(MAXNMENG) As String
	Public ORGSTOFPERC(MAXLUTORG) As String
	Public LUTUMPERC(MAXLUTORG) As String
	Public IROWS(MAXNROW)
	Public ICOLS(MAXNCOL)
	Public GEENSI(MAXNGEENSI) As String
	Public POLLUTED(MAXNCOL)
	''' <summary>
	''' SAMPAN and SAMPANBEP each hold 76 × 701 = 53,276 strings. They are allocated when the module
	''' is initialised, whether or not they are ever used.
	''' </summary>
	Public SAMPAN(MAXMM, MAXNCOL) As String
	Public NSAMPAN(MAXMM)
	
	Public HUMUS(400) As String
	Public CONCLOC(500) As String
	''' <summary>
	''' SI holds 76 × 107 × 12 = 97,584 Object elements, one of the largest allocations in this
	''' module.
	''' </summary>
	Public SI(MAXMM, MAXNROW, 11)
	Public SAMPANBEP(MAXMM, MAXNCOL) As String
	Public CONCALG As String
	''' <summary>
	''' BOORSTA holds 4001 × 17 = 68,017 Object elements. MAXBSTA sets only the first dimension, and
	''' the 16 is a literal.
	''' </summary>
	Public BOORSTA(MAXBSTA, 16)
	Public NSCL As Object
	Public MUTMODE As String
	Public MODESTRATWERK As String
	Public ZINTAFMSG As Object
	Public TABOPMAAK As String
	Public HSNUM As Short
	Public HSOZS As String
	 Public SCTNUM As Short
	 'UK text database
	
	Public liTabelnummersVolgnummer As Short
	Public FILETYPE As String
	Public FILEIN As String
	Public FotoIN As String
	''' <summary>
	''' As in the Situatieschets group above, the mode and empty-page fields here are Short despite
	''' their gs prefix. gsKadasterkaartPDF is unsized until ReDim.
	''' </summary>
	Public gsSituatieschetsMode As Short
	Public gsSituatieschetsNrEmptyPages As Short
	Public gsKadasterkaartMode As Short
	Public gsKadasterkaartNrEmptyPages As Short
	Public giKadasterkaartNrPDF As Short
	Public gsKadasterkaartPDF() As String
	'waarden-ID met betrekking tot rijen waarden werden uitgewiseld
	Public ANUNITS(NANUNITS) As String
	Public ANSCALE(NANUNITS)
	Public DATUMBRON(20) As String
	
	Public BESCHRBRON(20) As String
	
	Public HISTORISCHBRON(20) As String
	
	Public HUIDIGBRON(20) As String
	
	Public TOEKOMSTIGBRON(20) As String
	
	Public FINANCIEELBRON(20) As String
	
	Public BIJLAGENBRON(20) As String
	
	Public VERHDEEL(50) As String
	Public AANVHYPO(50) As String
	
	Public PIC(4) As String
	
	Public BIJL2NBL As Object
	Public BIJL2MODE As Object
	Public BOORSTATTYPE As Object
	Public BIJL2FILE As String
	Public BIJL3MODE As Object
	Public BIJL3NBL As Object
	Public BIJL4MODE As Object
	Public BIJL4NBL As Object
	Public BIJL5MODE As Object
	Public BIJL5NBL As Object
	Public BIJL5FILE As String
	Public ROWBS As Short
	Public NDEELMON As Object
	Public KOPREGEL(35) As String
	
	''' <summary>
	''' Only these two fields have initialisers, so they hold "1" and "0" from the module's first
	''' use instead of Nothing. They are text, so tests against them must compare strings.
	''' </summary>
	Public gsExtensieWordExportDocument As String = "1"
	Public gsTabelNummeringZonderHoofdstuk As String = "0"
End Module
