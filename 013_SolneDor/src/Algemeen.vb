' Holds the shared state of an asbestos inspection report as module-wide globals, with routines
' that size, reset and compute over that state. Rooms are indexed 1..giNrRecord1 in
' one-dimensional arrays, and objects are stored in two-dimensional arrays addressed as (room,
' object). RedimVariabelenRecord1 and RedimVariabelenRecord2 must therefore run after a count
' grows and before new entries are written, and MaakGlobalVariabelenLeeg resets everything between
' projects. BepaalRisicoPunten scores one object from its stored texts, and the sample helpers
' join gs14Records entries per object. Lab results are fetched per numbered ini section, using a
' password decrypted with Rijndael key material held in two module fields, and a usage row per
' user and project is kept in a MySQL table.
Option Explicit On

Imports SolneDor.Opstarten
Imports DalneRia
Imports SolneDor.modTools
Imports System.Xml
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Module members are visible program-wide without qualification, so any form reads and writes
''' these globals directly. The order in which callers set a count, resize the arrays and then fill
''' values is what keeps them consistent.
''' </summary>
Module Algemeen

    ''' <summary>
    ''' Key and IV shared by VersleutelStream and OntsleutelStream. Both stay Nothing until
    ''' InitialiseerKeyEnIV runs, so that call must come before any encrypt or decrypt. The last
    ''' password passed to it decides the key for every later call.
    ''' </summary>
    Dim mbytKey As Byte()
    Dim mbytIV As Byte()

    ' Limieten
    Public Const MAXDEELMON = 1000 ' max monster stoffen
    Public Const LUTUMPERCSB = "25" ' Lutum % voor standaard bodem
    ''' <summary>
    ''' Both standard-soil percentages are kept as text rather than numbers.
    ''' MaakGlobalVariabelenLeeg also reuses ORGSTOFPERCSB as the default for gsRamingOnvoorzien, so
    ''' changing it changes that default too.
    ''' </summary>
    Public Const ORGSTOFPERCSB = "10" ' Org stof % voor standaard bodem
    Public Const MAXNVER = 50 ' max versies
    Public Const MAXNSTOF = 30 ' max substances
    Public Const MAXNBVS = 20 ' max benoemde waterstalen
    Public Const MAXNBVD = 20 ' max besmette delen materialen
    Public Const MAXNOPSTD = 10 ' max opstand water
    Public Const MAXNVHSTD = 10 ' max verhardingen
    Public Const MAXNLDSTD = 10 ' max landbodem staalnames
    Public Const MAXNSCL = 10 ' max SCL data- of punten
    Public Const MAXNONT = 10 ' max onttrokken waterstalen
    Public Const MAXNTRAJ = 20 ' max trajecten
    Public Const MAXNMON = 265 ' was 100
    Public Const MAXNAN = 400 ' max aantal analysen
    Public Const MAXMM = 75 ' max aantal meetmodellen
    Public Const MAXNROW = 106 ' max nummer van rijen in een sheet
    Public Const MAXNCOL = 170 ' max nummer van kolommen
    Public Const MAXBSTA = 4000 ' max bepaling van het aantal posities per diskette
    Public Const MAXLUTORG = 75 ' max aantal soorten verontreinigingen
    Public Const MAXNTOZ = 50 ' max aantal soorten toestellen
    Public Const MAXNLGNDX = 6 ' max aantal maaiveld referenties
    Public Const MAXNMENG = 150 ' max aantal soorten invoermethodes
    Public Const MAXNHYP = 12 ' max aantal assen
    Public Const MAXNGEENSI = 100 ' max aantal geen situatieschetsen

    ''' <summary>
    ''' Top index of ANUNITS and ANSCALE. LOADANSCALE fills indices 1..17 and GETANSCALE searches
    ''' the same range, so index 0 is never used.
    ''' </summary>
    Public Const NANUNITS = 17 ' max units

    Public STARTDATE As String
    ''' <summary>
    ''' Visual Basic array declarations give upper bounds, not sizes. SI therefore accepts indices
    ''' 0..MAXLUTORG, 0..MAXNROW and 0..11, and the same holds for every fixed array declared here.
    ''' </summary>
    Public SI(MAXLUTORG, MAXNROW, 11) As String
    Public SAMPANBEP(MAXLUTORG, MAXNCOL) As String
    Public ICOLS(MAXNCOL) As Integer
    Public GEENSI(MAXNGEENSI) As String
    ''' <summary>
    ''' POLLUTED, NSAMPAN, NMM, MMKOPANA and ANSCALE have no As clause, so they are Object arrays
    ''' and hold whatever value is assigned to them.
    ''' </summary>
    Public POLLUTED(MAXNCOL)
    Public SAMPAN(MAXLUTORG, MAXNCOL) As String
    Public NSAMPAN(MAXLUTORG)
    Public HUMUS(400) As String
    Public ORGSTOFPERC(MAXLUTORG) As String
    Public LUTUMPERC(MAXLUTORG) As String
    Public NMM(50)
    Public MMNUM(MAXLUTORG, 50) As String
    Public MMRANGE(MAXLUTORG, 50) As String
    Public MMSAMEN(MAXLUTORG, 50) As String
    Public MMBESCHR(MAXLUTORG, 50) As String
    Public MMKOPANA(MAXLUTORG, 50)
    ''' <summary>
    ''' ANUNITS and ANSCALE are parallel tables filled by LOADANSCALE. GETANSCALE turns a unit text
    ''' into its index in these tables and the scale code stored at that index.
    ''' </summary>
    Public ANUNITS(NANUNITS) As String
    Public ANSCALE(NANUNITS)
    Public KOPREGEL(35) As String
    Public MMLOC(150) As String
    Public MMNAAM(150) As String
    Public MMTRAJ(150) As String
    Public MMDEEL(150) As String
    Public STELKOPPELINGNIET As Boolean = False

    Public VERDACHT(50) As String

    Public INDTERR As String
    Public gsGemeente As String
    Public KADGEM As String
    Public KADSECT As String
    Public KADNUM As String
    Public gsOppervlak As String
    Public gsOppervlakBebouwd As String
    Public PROJSTEM As String
    Public PROJAPP As String
    Public gsComplexcode As String
    Public gsMeldingsformulierAangemaakt As String
    Public gsBronHoeveelheidInvoertechniekGebruikt As String
    Public PRIJS As String
    Public OPSTELLERBIB As String
    Public DATUMBIB As String
    Public PLAATSBIB As String
    Public RAPPORTBIB As String
    Public AANVULBIB As String
    Public DOEL As String
    Public LASTLUT As String
    Public LASTORG As String
    Public MISTOETS As String
    Public FROMROW As Integer
    Public NROW As Integer
    Public FROMCOL As Integer
    Public NCOL As Integer
    Public NROWB As Integer
    Public NGEENSI As Integer
    ''' <summary>
    ''' These counters and several later ones, such as NBVS, NBVD and NMENG, are declared without a
    ''' type, so they are Object and take the type of the last value assigned.
    ''' </summary>
    Public NHUM, NLUTORG, IMM, LOK
    Public OMSCHRIJVINGTERR As String
    Public VOORMALIG As String
    Public HUIDIG As String
    Public OMGEVING As String
    Public GeselecteerdeItem
    Public NMENG
    Public TOEGEWEZENBOORLOCATIE As String
    Public LOCMODE As String
    Public DEFLOC As Integer
    Public gsAnalysesNaamBestand As String
    Public gsNaamANLBestandDirectOpenen As String
    Public gsRepdate As String
    Public gsProjNum As String
    Public AANTALGROEPENKOP As Integer


    ' --------------------------------------------------------------------------
    Public gsNaamAsbestBestand
    Public gsXCoordAlg As String
    Public gsYCoordAlg As String
    Public gsKlantBedNaam As String
    Public gsContTitle As String
    Public gsContFore As String
    Public gsContLast As String
    Public gsKlantAdres As String
    Public gsKlantPostcode As String
    Public gsKlantNummer As String
    Public gsKlantAfdeling As String
    Public gsTelefoon As String
    Public gsFax As String
    Public gsKlantLand As String
    Public gsKlantRp As String
    Public gsKlantEmail As String

    ' --------------------------------------------------------------------------
    ' Asbest vast
    Public giNrRecord1 As Integer
    ''' <summary>
    ''' Object count per room: giNrRecord2(r) is the number of objects in room r. It is resized
    ''' together with the room arrays by RedimVariabelenRecord1, object loops run 1..giNrRecord2(r),
    ''' and WerkMeteringDatabaseBij reports the sum over all rooms as sources found.
    ''' </summary>
    Public giNrRecord2() As Integer
    Public gsProjectOmschrijving As String
    Public gsTypenInventarisatieUitgevoerd As String
    Public gsLocationStreet As String
    Public gsPostcodeLokatie As String
    Public gsPlaatsnaam As String
    Public gsLocationNumber As String
    Public gsLocationNumberLetter As String
    Public gsLocationNumberAddition As String
    Public gsVooronderzoekVoldoet As String
    Public gsVooronderzoekVoldoetToelichting As String
    Public gsArbeidsmiddelenVoldoet As String
    Public gsArbeidsmiddelenVoldoetToelichting As String
    Public gsConformWerkplan As String
    Public gsConformWerkplanToelichting As String
    Public gsTechnischVerantwoordelijke As String
    Public gsReikwijdteOnderzoekToelichting As String
    Public gsGeschiktheidOnderzoekToelichting As String
    Public NBVS
    Public NBVD
    Public gsReikwijdteOnderzoekNamelijk As String
    Public gsNaamInspecteurs As String
    Public gsDatumInspectie As String
    Public gsOpdrachtgever As String
    Public gsInspectieTijdstip As String
    Public gsOpmerkingen As String

    ''' <summary>
    ''' Per-room fields are parallel arrays indexed by room number 1..giNrRecord1. They are declared
    ''' without bounds and get their size from RedimVariabelenRecord1, so writing to one before that
    ''' call fails on a Nothing array.
    ''' </summary>
    Public gsRuimteNaam() As String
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
    Public gsConClusionStandardText() As String
    Public gsRuimteVerdieping() As String
    Public gsRuimteBarcode() As String
    Public gsRuimteCode() As String
    Public gsRuimteOpmerkingen() As String
    Public gsRuimteVisueleWaarnemingen() As String
    Public gsRuimteVisueleWaarnemingenPotRisico() As String
    Public gsRuimteMonstersMinLucht() As String
    Public gsRuimteMonstersMinKleef() As String
    Public gsRuimteIndex() As String
    Public gsRuimteEnriaGebouwID() As String
    Public gsRuimteEnriaGebouwDeelID() As String
    Public gsRuimteAantalruimtes() As String
    Public gsRuimteVermoedenAanwezigheidAsbest() As String
    Public gsRuimteBijzondereOmstandigheden() As String
    ''' <summary>
    ''' Chooses the scoring table in BepaalRisicoPunten. Only the exact text "1996" selects the
    ''' older table; any other value, including the reset default "1998", selects the newer one.
    ''' </summary>
    Public gsMethodeRisicopunten As String
    Public gsRuimtePlaatsProduct() As String
    Public gsRuimteGebruikRuimte() As String

    Public gsInventarisatieVolledig As String
    Public gsOmvangInspectie As String
    Public gsRisicoBeoordeling As String
    Public gsDoelRapport As String

    'Situatieschetsen
    Public giSituatieschetsNrPDF As Integer
    ''' <summary>
    ''' Each appendix PDF list uses its paired counter as upper bound. MaakGlobalVariabelenLeeg sets
    ''' the counter to 0 and redimensions the list with it, leaving one empty slot at index 0.
    ''' </summary>
    Public gsSituatieschetsPDF() As String

    'Analyseresultaten bijlage
    Public giAnalyseresultatenBijlageNrPDF As Integer
    Public gsAnalyseresultatenBijlagePDF() As String
    Public giAnalyseresultatenBijlageMode As Integer
    ''' <summary>
    ''' The empty-page counts for the analysis and SMART appendices are text, while the sketch and
    ''' cadastral counterparts are Integers. All of them are reset to 1 between projects.
    ''' </summary>
    Public gsAnalyseresultatenBijlageNrEmptyPages As String

    'SMART bijlage
    Public giSMARTBijlageNrPDF As Integer
    Public gsSMARTBijlagePDF() As String
    Public giSMARTBijlageMode As Integer
    Public gsSMARTBijlageNrEmptyPages As String

    Public gsVervalDatumRapport As String
    Public gsOmvangOnderzoekKort As String
    Public gsDerdePartijDirectieVoerder As String
    Public gsDerdePartijProjectbegeleiding As String
    Public gsDerdePartijAsbestverwijderingsbedrijf As String
    Public gsDerdePartijLaboVrijgave As String
    Public gsDerdePartijAsbestInventarisatieBedrijf As String
    Public gsDerdePartijAsbestInventarisatieBedrijfAscert As String

    Public gsOrdernummer As String
    Public gsOGEnummer As String

    Public gsToekomstigGebruik As String

    Public gsToelBOnderzoek As String
    Public gsBOnderzoekAdvies As String
    Public gsBOnderzoekDisable0Option As String = "0"

    Public gsAanvullendOnderzoek As String
    Public gsAanvullendOnderzoekOptie As String

    Public gsAanvullendLuchtonderzoek As String
    Public gsAanvullendLuchtonderzoekOptie As String

    Public gsGevaarlijkeSituaties As String
    Public gsGevaarlijkeSituatiesOptie As String

    Public gsAdviesKorteTermijn As String
    Public gsAdviesLangereTermijn As String

    Public FotoIN As String
    Public gsSituatieschetsMode As Integer
    Public gsSituatieschetsNrEmptyPages As Integer

    Public gsKadasterkaartMode As Integer
    Public gsKadasterkaartNrEmptyPages As Integer
    Public giKadasterkaartNrPDF As Integer
    Public gsKadasterkaartPDF() As String

    ''' <summary>
    ''' Cost-estimate rows are parallel arrays indexed 1..giAantalRaming. Between projects they are
    ''' reset to a single slot with the count at 0.
    ''' </summary>
    Public gsRamingNaam() As String
    Public gsRamingObject() As String
    Public gsRamingBeschrijving() As String
    Public gsRamingAantal() As String
    Public gsRamingEenheid() As String
    Public gsRamingPrijsStuk() As String
    Public gsRamingPrijsTotaal() As String
    Public giAantalRaming As Integer
    Public gsRamingSubtotaal As String
    Public gsRamingOnvoorzien As String
    Public gsRamingTotaal As String
    Public gsRamingHflEuro As String

    Public gsProjectOmschrijvingKort As String
    Public gsAuteurEmail As String

    Public gsEmail As String
    Public gsWebsite As String

    Public gsProjectleider As String
    Public gsProjectleiderToestel As String
    Public gsProjectleiderEmail As String

    Public gsRecenteSanering As String
    Public gsRecenteSaneringText As String

    Public gsAanvullendeRubrieken As String

    Public giInspectie As Integer 'vastleggen welke inspectie geselecteerd is. NB dit moet index zijn. Spijtig dat dat niet al gebeurd is

    Public gbAnalyseresultatenIngelezen As Boolean = False

    Public gsBronnenResearch() As String
    ''' <summary>
    ''' The research-source list and both attention lists follow the same pattern: a counter holds
    ''' the last used index and the array is redimensioned to index 0 when the project is cleared.
    ''' </summary>
    Public giNrBronnen As Integer

    Public gsItemsAandacht() As String
    Public giNrItemsAandacht As Integer
    Public gsItemsAandachtNiet() As String
    Public giNrItemsAandachtNiet As Integer
    Public BRONVOORSTDN(20) As String
    Public BRONVOORDIV(20) As String

    ' Asbest vast code
    Public gsObjectNaam(500, 1) As String
    ''' <summary>
    ''' Every per-object field, like gsObjectNaam above, is addressed as (room, object). ReDim
    ''' Preserve can only change the last dimension, so the room dimension stays fixed at 0..500 and
    ''' RedimVariabelenRecord2 grows only the object dimension. Room numbers above 500 cannot be
    ''' stored here.
    ''' </summary>
    Public gsObjectOmschrijving(500, 1) As String
    Public gsObjectHoofdgroep(500, 1) As String
    Public gsObjectAspect(500, 1) As String
    Public gsObjectNaamInspecteur(500, 1) As String
    Public gsObjectDatumInspectie(500, 1) As String
    Public gsObjectOppAsbest(500, 1) As String
    Public gsObjectInspecteerbaarheid(500, 1) As String
    Public gsObjectRedenNietInspecteerbaar(500, 1) As String
    Public gsObjectVermoedenAsbest(500, 1) As String
    Public gsObjectBereikbaarheid(500, 1) As String
    Public gsObjectBevestiging(500, 1) As String
    Public gsObjectRisicoOordeel(500, 1) As String
    Public gsObjectTypeAsbest(500, 1) As String
    Public gsObjectSoortAsbest(500, 1) As String
    Public gsObjectOppStructuur(500, 1) As String
    Public gsObjectOppConditie(500, 1) As String
    Public gsObjectVerwijderingsmethode(500, 1) As String
    Public gsObjectMonstergeanalyseerd(500, 1) As String
    Public gsObjectDestructiefWerken(500, 1) As String
    Public gsObjectDestructiefWerkenToelichting(500, 1) As String
    ''' <summary>
    ''' gsObjectVervolgAanpak and gsObjectFunctieBron have no As clause, so their elements are
    ''' Object rather than String.
    ''' </summary>
    Public gsObjectVervolgAanpak(500, 1)
    Public gsObjectFunctieBron(500, 1)
    Public gsObjectTechnischeInstallatie(500, 1) As String
    Public gsObjectBouwjaar(500, 1) As String
    Public gsObjectVerdieping(500, 1) As String
    Public gsObjectBarcode(500, 1) As String

    ''' <summary>
    ''' The end-check fields use the same (room, object) layout and are resized together with the
    ''' object fields by RedimVariabelenRecord2.
    ''' </summary>
    Public gsBronECAllRemoved(500, 1) As String
    Public gsBronECAsbestLeftBehind(500, 1) As String
    Public gsBronECRemediationOK(500, 1) As String
    Public gsBronECRemediationExplanation(500, 1) As String
    Public gsBronECRemovedAangelegenDelen(500, 1) As String
    Public gsBronECRemovedOndergelegenDelen(500, 1) As String

    Public gsObjectCodeOverzicht(500, 1) As String
    Public gsObjectVermoedenAsbestTypeBAdvies(500, 1) As String
    Public gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(500, 1) As String
    Public gsObjectVermoedenAsbestReden(500, 1) As String
    Public gsObjectHoeveelheidGetal(500, 1) As String
    Public gsObjectHoeveelheidEenheid(500, 1) As String
    Public gsObjectHoeveelheidAantal(500, 1) As String
    Public gsObjectEnriaGebouwdeelBronnenID(500, 1) As String
    Public gsObjectHoeveelheidMethode(500, 1) As String
    Public gsObjectStatusInComplex(500, 1) As String
    Public gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(500, 1) As String
    Public gsObjectEnriaBronnenID(500, 1) As String
    Public gsObjectBronnummer(500, 1) As String
    Public gsObjectBronnummerVolgnummer(500, 1) As String
    Public gsObjectMonsterRuimte(500, 1) As String
    Public gsObjectMonsterLocatieInRuimte(500, 1) As String
    Public gsObjectOpmerkingen(500, 1) As String

    Public gsObjectHecht(500, 1) As String
    Public gsObjectBevestigingVermoedenAsbest(500, 1) As String
    Public gsObjectOpmerkingConclusie(500, 1) As String
    Public gsObjectOpnemenLAVSExport(500, 1) As String

    Public gsObjectInvloedBuitenaf(500, 1) As String
    Public gsObjectPlaatsProduct(500, 1) As String
    Public gsObjectGebruikRuimte(500, 1) As String

    Public gsObjectOnvoorzien(500, 1) As String
    Public gsObjectRisicoKlasseToel(500, 1) As String
    Public gsObjectVoorstelAfTeBakenenGebied(500, 1) As String
    Public gsObjectRisicoKlasseBinnenBuitenSanering(500, 1) As String
    Public gsObjectRisicoKlasseIntechnium(500, 1) As String
    Public gsObjectRedenNietBemonsterd(500, 1) As String
    Public gsObjectTypeSanering(500, 1) As String
    Public gsObjectSaneringsUrgentie(500, 1) As String
    Public gsObjectSaneringsUrgentieTekst(500, 1) As String

    ''' <summary>
    ''' GetMonsterNamen14Record matches the trimmed value of gsObjectIndex against field 2 of each
    ''' gs14Records entry to find the samples that belong to an object.
    ''' </summary>
    Public gsObjectIndex(500, 1) As String

    Public gsObjectLAVSNaamWaarde(500, 1) As String
    Public gsFactuunummerGenerated As String = ""

    ''' <summary>
    ''' The lab definition list and the message dictionary are created once when the module loads
    ''' and are not cleared by MaakGlobalVariabelenLeeg.
    ''' </summary>
    Public GSLabdefinitions As New List(Of modTools.DefinitionLaboratoria)
    Public GSAsbestTypeMessagesDict As New Dictionary(Of String, String)

    ''' <summary>
    ''' Feature switches are stored as "0"/"1" text. gsRemoteAddressActive is handed unchanged to
    ''' each lab results object in VraagDetectResultatenOp.
    ''' </summary>
    Public gsRemoteAddressActive As String = ""
    Public gsDetectAanmeldingFlag As String = "0"
    Public gsLAVSExportFlag As String = "0"
    Public gsBlootstellingsregistratieFlag As String = "0"
    Public gsBlootstellingsregistratieMenuFlag As String = "0"
    Public gsFlagAPEX As String = "0"
    Public gsFlagReportingLibrary As String = "0"

    Public gsFlagFibrecount As String = "0"
    Public gsProjectNEN2991 As String = "0"  'Tijdelijk, vanaf 2018 vervangen door 1

    Public gbOpenenEersteKeer As Boolean = True

    ''' <summary>
    ''' Resizes every per-room array and giNrRecord2 to upper bound giNrRecord1 while keeping
    ''' existing entries. Set giNrRecord1 first and call this before writing a new room. When the
    ''' count shrinks, rooms above the new bound are dropped. With giNrRecord1 = 3 each array holds
    ''' indices 0..3, and room loops use 1..3.
    ''' </summary>
    Sub RedimVariabelenRecord1()

        ' giNrRecord2 is resized with the room arrays so every room has an object-count slot. New
        ' slots start at 0, which loops such as BepaalMonstersInString read as a room without
        ' objects.
        ReDim Preserve giNrRecord2(giNrRecord1)

        ReDim Preserve gsRuimteNaam(giNrRecord1)
        ReDim Preserve gsRuimteOmschrijving(giNrRecord1)
        ReDim Preserve gsRuimteNaamInspecteur(giNrRecord1)
        ReDim Preserve gsRuimteDatumInspectie(giNrRecord1)
        ReDim Preserve gsRuimteOppAsbest(giNrRecord1)
        ReDim Preserve gsRuimteAfmeting(giNrRecord1)
        ReDim Preserve gsRuimteVerdieping(giNrRecord1)
        ReDim Preserve gsRuimteBarcode(giNrRecord1)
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
        ReDim Preserve gsConClusionStandardText(giNrRecord1)
        ReDim Preserve gsRuimteOpmerkingen(giNrRecord1)
        ReDim Preserve gsRuimteVisueleWaarnemingen(giNrRecord1)
        ReDim Preserve gsRuimteVisueleWaarnemingenPotRisico(giNrRecord1)
        ReDim Preserve gsRuimteMonstersMinLucht(giNrRecord1)
        ReDim Preserve gsRuimteMonstersMinKleef(giNrRecord1)
        ReDim Preserve gsRuimtePlaatsProduct(giNrRecord1)
        ReDim Preserve gsRuimteGebruikRuimte(giNrRecord1)
        ReDim Preserve gsRuimteIndex(giNrRecord1)
        ReDim Preserve gsRuimteEnriaGebouwID(giNrRecord1)
        ReDim Preserve gsRuimteEnriaGebouwDeelID(giNrRecord1)
        ReDim Preserve gsRuimteAantalruimtes(giNrRecord1)
        ReDim Preserve gsRuimteVermoedenAanwezigheidAsbest(giNrRecord1)
        ReDim Preserve gsRuimteBijzondereOmstandigheden(giNrRecord1)
        ReDim Preserve gsRuimteCode(giNrRecord1)

    End Sub

    ''' <summary>
    ''' Resizes the object dimension of every per-object array to upper bound Rec2Nr, keeping
    ''' contents, while the room dimension stays 0..500. The object dimension is shared by all
    ''' rooms, so Rec2Nr must be at least the largest giNrRecord2 value, or objects above it are
    ''' lost in every room. For rooms holding 2, 7 and 4 objects, pass 7 or more.
    ''' </summary>
    Sub RedimVariabelenRecord2(Rec2Nr)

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
        ReDim Preserve gsObjectMonstergeanalyseerd(500, Rec2Nr)
        ReDim Preserve gsObjectDestructiefWerken(500, Rec2Nr)
        ReDim Preserve gsObjectDestructiefWerkenToelichting(500, Rec2Nr)
        ReDim Preserve gsObjectVervolgAanpak(500, Rec2Nr)
        ReDim Preserve gsObjectFunctieBron(500, Rec2Nr)
        ReDim Preserve gsObjectTechnischeInstallatie(500, Rec2Nr)
        ReDim Preserve gsObjectBouwjaar(500, Rec2Nr)
        ReDim Preserve gsObjectVerdieping(500, Rec2Nr)
        ReDim Preserve gsObjectBarcode(500, Rec2Nr)

        ReDim Preserve gsBronECAllRemoved(500, Rec2Nr)
        ReDim Preserve gsBronECAsbestLeftBehind(500, Rec2Nr)
        ReDim Preserve gsBronECRemediationOK(500, Rec2Nr)
        ReDim Preserve gsBronECRemediationExplanation(500, Rec2Nr)
        ReDim Preserve gsBronECRemovedAangelegenDelen(500, Rec2Nr)
        ReDim Preserve gsBronECRemovedOndergelegenDelen(500, Rec2Nr)

        ReDim Preserve gsObjectOpmerkingen(500, Rec2Nr)

        ReDim Preserve gsObjectHecht(500, Rec2Nr)
        ReDim Preserve gsObjectBevestigingVermoedenAsbest(500, Rec2Nr)
        ReDim Preserve gsObjectOpnemenLAVSExport(500, Rec2Nr)
        ReDim Preserve gsObjectOpmerkingConclusie(500, Rec2Nr)

        ReDim Preserve gsObjectInvloedBuitenaf(500, Rec2Nr)
        ReDim Preserve gsObjectPlaatsProduct(500, Rec2Nr)
        ReDim Preserve gsObjectGebruikRuimte(500, Rec2Nr)

        ReDim Preserve gsRisicoklasse(500, Rec2Nr)
        ReDim Preserve gsRisicoklasseVoettekst(500, Rec2Nr)
        ReDim Preserve gsObjectOnvoorzien(500, Rec2Nr)
        ReDim Preserve gsObjectRisicoKlasseToel(500, Rec2Nr)
        ReDim Preserve gsObjectVoorstelAfTeBakenenGebied(500, Rec2Nr)
        ReDim Preserve gsObjectRisicoKlasseBinnenBuitenSanering(500, Rec2Nr)
        ReDim Preserve gsObjectRisicoKlasseIntechnium(500, Rec2Nr)
        ReDim Preserve gsObjectRedenNietBemonsterd(500, Rec2Nr)
        ReDim Preserve gsObjectPotentieelRisico(500, Rec2Nr)
        ReDim Preserve gsObjectPotentieelRisicoAanbevelingen(500, Rec2Nr)
        ReDim Preserve gsObjectTypeSanering(500, Rec2Nr)
        ReDim Preserve gsObjectSaneringsUrgentie(500, Rec2Nr)
        ReDim Preserve gsObjectSaneringsUrgentieTekst(500, Rec2Nr)

        ReDim Preserve gsObjectVermoedenAsbestTypeBAdvies(500, Rec2Nr)
        ReDim Preserve gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(500, Rec2Nr)
        ReDim Preserve gsObjectVermoedenAsbestReden(500, Rec2Nr)

        ReDim Preserve gsObjectIndex(500, Rec2Nr)
        ReDim Preserve gsObjectLAVSNaamWaarde(500, Rec2Nr)

        ReDim Preserve gsObjectHoeveelheidGetal(500, Rec2Nr)
        ReDim Preserve gsObjectHoeveelheidEenheid(500, Rec2Nr)
        ReDim Preserve gsObjectHoeveelheidAantal(500, Rec2Nr)
        ReDim Preserve gsObjectHoeveelheidMethode(500, Rec2Nr)

        ReDim Preserve gsObjectStatusInComplex(500, Rec2Nr)
        ReDim Preserve gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(500, Rec2Nr)

        ReDim Preserve gsObjectEnriaGebouwdeelBronnenID(500, Rec2Nr)
        ReDim Preserve gsObjectEnriaBronnenID(500, Rec2Nr)

        ReDim Preserve gsObjectBronnummer(500, Rec2Nr)
        ReDim Preserve gsObjectBronnummerVolgnummer(500, Rec2Nr)
        ReDim Preserve gsObjectMonsterRuimte(500, Rec2Nr)
        ReDim Preserve gsObjectMonsterLocatieInRuimte(500, Rec2Nr)
        ReDim Preserve gsObjectCodeOverzicht(500, Rec2Nr)

    End Sub

    ''' <summary>
    ''' Returns the project-level globals to the state of a new, empty project, so it must run
    ''' before another project is loaded, or old values would leak into the new report. Counters go
    ''' to 0 and dynamic lists shrink to one empty slot at index 0. Fields with a preset choice get
    ''' their default, such as "1" for several yes/no options and "1998" for the risk-point method.
    ''' </summary>
    Sub MaakGlobalVariabelenLeeg()

        STARTDATE = ""
        gsRepdate = ""
        ' Only the room count is reset here. The per-room and per-object arrays keep their size
        ' and content, so code bounded by giNrRecord1 and giNrRecord2 sees no rooms until new ones
        ' are added and the arrays are resized.
        giNrRecord1 = 0
        giNrBronnen = 0
        ReDim gsBronnenResearch(0)
        giNrItemsAandacht = 0
        ReDim gsItemsAandacht(0)
        giNrItemsAandachtNiet = 0
        ReDim gsItemsAandachtNiet(0)
        gsProjectNEN2991 = "0"

        gsExtraVeldenPerAdres = ""

        gsNaamAsbestBestand = ""
        gsNaamAsbestBestandDirectOpenen = ""

        PROJAPP = ""

        gsPostcodeLokatie = ""
        gsAanvullendeRubrieken = ""
        gsOpdrachtgever = ""

        INDTERR = ""
        gsLocationStreet = ""
        gsLocationNumber = ""
        gsLocationNumberLetter = ""
        gsLocationNumberAddition = ""
        gsVooronderzoekVoldoet = "1"
        gsVooronderzoekVoldoetToelichting = ""
        gsArbeidsmiddelenVoldoet = "1"
        gsArbeidsmiddelenVoldoetToelichting = ""
        gsConformWerkplan = "1"
        gsConformWerkplanToelichting = ""
        gsTechnischVerantwoordelijke = ""
        gsReikwijdteOnderzoekToelichting = ""
        gsGeschiktheidOnderzoekToelichting = ""
        gsReikwijdteOnderzoekNamelijk = ""
        gsPlaatsnaam = ""
        gsGemeente = ""
        gsComplexcode = ""
        gsMeldingsformulierAangemaakt = "0"
        gsBronHoeveelheidInvoertechniekGebruikt = "3"

        ' Resets scoring to the newer table. BepaalRisicoPunten uses the older table only when a
        ' loaded project sets this value to exactly "1996".
        gsMethodeRisicopunten = "1998"

        gsOnderwerpInspectie = ""
        gsOnderwerpInspectieAnders = ""
        gsOnderwerpInspectieOpmerking = ""
        gsOpdrachtOmschrijving = ""
        gsOpdrachtDestructiefWerkenToegestaan = "0"

        gsInventarisatieVolledig = "1"
        gsOmvangInspectie = ""
        gsRisicoBeoordeling = ""
        gsDoelRapport = ""

        gsBouwjaar = ""
        gsProjectTechnischeRuimte = ""
        gsProjectKelder = ""
        gsProjectTypeObject = ""
        gsProjectFunctie = ""

        gsBeperkteDoelruimteJaNee = "0"
        gsBeperkteDoelruimte = ""
        gsEnriaFlag = "0"
        gsRapportVersienummer = ""
        gsRapportStatus = ""
        gsProjectZolder = ""
        gsProjectAantalBouwlagen = ""
        gsTweedeLezer = ""
        gsRapportReferentieNummer = ""

        gsGebruikersVanOnderzochteObject = ""
        gsGebruikersVanOnderzochteObjectAdres = ""
        gsGebruikersVanOnderzochteObjectPostcode = ""
        gsGebruikersVanOnderzochteObjectPlaats = ""

        gsEerderUitgevoerdOnderzoekSamenvatting = ""

        gsKadastraleGegevens = ""
        gsVooronderzoekSamenvatting = ""

        gsKeramischeWol = ""
        gsApexLastExport = ""
        gsConclusionSummary = ""

        gsXCoordAlg = ""
        gsYCoordAlg = ""
        KADGEM = ""
        KADSECT = ""
        KADNUM = ""
        gsOppervlak = ""
        gsOppervlakBebouwd = ""

        gsEigenaarNaam = ""
        gsEigenaarLogoNaam = ""
        gsEigenaarAdres = ""
        gsEigenaarPostcode = ""
        gsEigenaarPlaats = ""
        gsEigenaarTelefoon = ""
        gsEigenaarEmail = ""

        gsPlanningStart = ""
        gsPlanningStartTijd = ""
        gsPlanningEindeVerwacht = ""
        gsPlanningEindeVerwachtTijd = ""
        gsPlanningUitvoerenDoor = ""
        gsPlanningCalamiteit = ""

        gsLocatieObject = ""
        gsLocatieOverig = ""
        gsLocatieToegangsvoorwaarden = ""
        gsLocatieCalamiteiten = ""

        gsKlantBedNaam = ""
        gsOpdrachtgeverLogoNaam = ""
        gsContTitle = ""
        gsContFore = ""
        gsContLast = ""
        gsKlantAdres = ""
        gsKlantPostcode = ""
        gsKlantEmail = ""

        gsFactuurBedNaam = ""
        gsFactuurContTitle = ""
        gsFactuurContFore = ""
        gsFactuurContLast = ""
        gsFactuurAdres = ""
        gsFactuurPostcode = ""

        gsFactuurNummer = ""
        gsFactuurDebNummer = ""
        gsFactuurPrijsExBTW = ""
        gsFactuurPrijsExBTWTotaal = ""
        gsFactuurBTW = ""
        gsFactuurPrijsInBTW = ""
        gsfactuurReferentie = ""
        gsFactuurVervaldatum = ""

        gsToplaagInspectie = "0"
        gsSafetyPrecautionsRemarks = ""
        gsSafetyPrecautions = "1"
        gsRemediationConclusionEndRemarks = ""
        gsRemediationConclusionEnd = "1"
        gsECRemediationCompanyAddress = ""
        gsECRemediationCompanyTown = ""
        gsECRemediationCompanyContact = ""
        gsECRemediationriskclass = ""
        gsECRemediationweather = ""
        gsECRemediationVrijgaveDTA = "1"
        gsECRemediationSloopmeldingAanwezig = "1"
        gsECDecontaminationUnit = "1"
        gsECMarks = "1"
        gsECStorageOfWaste = "1"
        gsCEOppervlakteInspectiegebied = ""
        gsCEWerkplanInOvereenstemming = "1"

        gsECRemediationWeatherTemperature = ""
        gsECRemediationSituation = ""

        gsRemediationNotInspectedItems = ""
        giNr62Records = 0

        giNr63Records = 0
        giNr64Records = 0

        gsCERemediationCompanySC530 = "1"
        gsECRemediationDTAOnSite = "1"
        giNr3Records = 0
        giNr5Records = 0
        giNr6Records = 0
        gs4Records = ""
        giInvestigationPlanSelected = -1

        gbComplex = False

        giNr79Records = 0

        giNrTekeningenProject = 0
        giNrMileStonesExported = 0

        gsECDateStart = ""
        gsECDateEnd = ""
        gsECTimeStart = ""
        gsECTimeEnd = ""

        gsECRemediationCompany = ""
        gsECRemediationHandbookCode = ""
        gsECRemediationHandbookRemarks = ""
        gsECRemediationInventoryCode = ""
        gsECRemediationExplanation = ""
        gsECDocumentsApproved = "1"
        gsECDocumentsRemarks = ""

        gsProjectCodeFromFile = ""

        giNrFotos = 0                      ' Aantal foto's in dit project
        ReDim gsFotoBestand(0)              ' Naam van het foto bestand
        ReDim gsFotoLegenda(0)      ' Legenda
        ReDim gsFotoRuimte(0)      ' Ruimte waar de foto bij hoort

        gsKlantNummer = ""
        gsKlantAfdeling = ""
        gsTelefoon = ""
        gsFax = ""
        gsKlantRp = ""
        gsKlantLand = ""

        ' --------------------------------------------------------------------------

        PRIJS = ""
        TYPEONDERZOEK = ""
        AANLEIDING = ""
        DOEL = ""
        OPSTELLERBIB = ""
        DATUMBIB = ""
        PLAATSBIB = ""
        RAPPORTBIB = ""
        AANVULBIB = ""
        OMSCHRIJVINGTERR = ""
        VOORMALIG = ""
        HUIDIG = ""
        OMGEVING = ""

        gsProjectOmschrijvingKort = ""
        gsProjectGUID = ""
        gsEindrapport = ""
        gs78Record = ""

        ' Concentration slots 1..500 are cleared, with STDCONC set to -1 rather than 0. NVER
        ' starts at 1 while NONT starts at 0.
        For LI = 1 To 500
            CONCLOC(LI) = ""
            STDCONC(LI) = -1
        Next LI
        NVER = 1
        NONT = 0

        gsLocatieOmschrijving = ""
        ReDim gsRamingNaam(0)
        ReDim gsRamingObject(0)
        ReDim gsRamingBeschrijving(0)
        ReDim gsRamingAantal(0)
        ReDim gsRamingEenheid(0)
        ReDim gsRamingPrijsStuk(0)
        ReDim gsRamingPrijsTotaal(0)
        giAantalRaming = 0
        gsRamingSubtotaal = ""
        ' The unforeseen-costs default reuses the ORGSTOFPERCSB constant and so becomes "10".
        gsRamingOnvoorzien = ORGSTOFPERCSB
        gsRamingTotaal = ""
        gsRamingHflEuro = "2"
        gsBouwgeschiedenis = ""
        gsToekomstigGebruik = ""
        gsRecenteSanering = "0"
        gsRecenteSaneringText = ""
        gsProjectSpecifiekeBeperkingen = ""
        gsAfwijkingen = ""
        gsOnvolledigOnderzoek = ""
        gs0Onderzoek = ""
        gs0OnderzoekAdvies = "0"
        gsToelBOnderzoek = ""
        gsBOnderzoekAdvies = ""
        gsBOnderzoekDisable0Option = "0"
        gsDestructiefWerkUitgevoerdToelichting = ""
        gsDestructiefWerkUitgevoerd = "0"
        gsAanvullendOnderzoek = ""
        gsAanvullendOnderzoekOptie = "0"
        ' The ini setting overrides the "0" default just set: when AanvullendOnderzoek/VerplRap
        ' reads "2", the option starts empty instead.
        If IniFileShowHideRapportage.GetString("AanvullendOnderzoek", "VerplRap", "0") = "2" Then gsAanvullendOnderzoekOptie = ""
        gsAanvullendLuchtonderzoek = ""
        gsAanvullendLuchtonderzoekOptie = "0"
        gsGevaarlijkeSituaties = ""
        gsGevaarlijkeSituatiesOptie = "0"
        gsAdviesKorteTermijn = ""
        gsAdviesLangereTermijn = ""
        gsControleStukken = "0"
        gsControleOverige = "0"
        gsControleOverigeTekst = ""
        gsMogelijkAanwezigeToepassingen = ""
        gsEerderOnderzoekUitgevoerd = "0"
        gsAangeleverdeDocumentenKadKaar = "0"
        gsAangeleverdeDocumentenPlattegrond = "0"
        gsAangeleverdeDocumentenRapporages = "0"
        gsAangeleverdeDocumentenFotos = "0"
        gsInterviewBewoners = "0"
        gsInterviewGebruiker = "0"
        gsInterviewAannemers = "0"
        gsInterviewTechnischeDienst = "0"
        gsInterviewOverige = "0"
        CONCALG = ""
        giInspectie = 0

        ' Appendix modes and empty-page counts are reset to 1 and the PDF counters to 0. Each PDF
        ' list is then redimensioned with its counter, giving one slot at index 0.
        gsKadasterkaartMode = 1
        gsKadasterkaartNrEmptyPages = 1
        gsSituatieschetsMode = 1
        gsSituatieschetsNrEmptyPages = 1

        giSituatieschetsNrPDF = 0
        ReDim gsSituatieschetsPDF(giSituatieschetsNrPDF)

        giAnalyseresultatenBijlageNrPDF = 0
        ReDim gsAnalyseresultatenBijlagePDF(giAnalyseresultatenBijlageNrPDF)
        giAnalyseresultatenBijlageMode = 1
        gsAnalyseresultatenBijlageNrEmptyPages = "1"

        giSMARTBijlageNrPDF = 0
        ReDim gsSMARTBijlagePDF(giSMARTBijlageNrPDF)
        giSMARTBijlageMode = 1
        gsSMARTBijlageNrEmptyPages = "1"

        giKadasterkaartNrPDF = 0
        ReDim gsKadasterkaartPDF(giKadasterkaartNrPDF)

        gsVervalDatumRapport = ""

        gsOmvangOnderzoekKort = ""

        gsAutorisatie = ""
        gsDerdePartijDirectieVoerder = ""
        gsDerdePartijProjectbegeleiding = ""
        gsDerdePartijAsbestverwijderingsbedrijf = ""
        gsDerdePartijLaboVrijgave = ""
        gsDerdePartijAsbestInventarisatieBedrijf = ""
        gsDerdePartijAsbestInventarisatieBedrijfAscert = ""

        gsOrdernummer = ""
        gsOGEnummer = ""
        gsFactuunummerGenerated = ""

        ANLOADED = False

    End Sub

    ''' <summary>
    ''' Returns the text unchanged when it already counts as decrypted; otherwise it passes the text
    ''' to KEYWORD with mode 2 and returns that result. Text counts as decrypted when it starts with
    ''' a whole number from 0 to 89 followed by a pipe. For example, "12|Kelder" comes back as is,
    ''' while text without such a prefix goes to KEYWORD.
    ''' </summary>
    Public Function CheckDecrypt(ByVal lsTekstIn As String) As String

        Dim lbCheckDecrypt As Boolean
        Dim lsTekstOut As String

        lbCheckDecrypt = True

        'Eerst controleren of het al ontsleuteld is
        If Left(lsTekstIn, 2) = "0|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "1|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "2|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "3|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "4|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "5|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "6|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "7|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "8|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 2) = "9|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "10|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "11|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "12|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "13|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "14|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "15|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "16|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "17|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "18|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "19|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "20|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "21|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "22|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "23|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "24|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "25|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "26|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "27|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "28|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "29|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "30|" Then lbCheckDecrypt = False

        If Left(lsTekstIn, 3) = "31|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "32|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "33|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "34|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "35|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "36|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "37|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "38|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "39|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "40|" Then lbCheckDecrypt = False

        If Left(lsTekstIn, 3) = "41|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "42|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "43|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "44|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "45|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "46|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "47|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "48|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "49|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "50|" Then lbCheckDecrypt = False

        If Left(lsTekstIn, 3) = "51|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "52|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "53|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "54|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "55|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "56|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "57|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "58|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "59|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "60|" Then lbCheckDecrypt = False

        If Left(lsTekstIn, 3) = "61|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "62|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "63|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "64|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "65|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "66|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "67|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "68|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "69|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "70|" Then lbCheckDecrypt = False

        If Left(lsTekstIn, 3) = "71|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "72|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "73|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "74|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "75|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "76|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "77|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "78|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "79|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "80|" Then lbCheckDecrypt = False

        If Left(lsTekstIn, 3) = "81|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "82|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "83|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "84|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "85|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "86|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "87|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "88|" Then lbCheckDecrypt = False
        If Left(lsTekstIn, 3) = "89|" Then lbCheckDecrypt = False

        'Als het nog niet ontsleuteld lijkt te zijn, ontsleutelen
        If lbCheckDecrypt = True Then

            ' Whatever KEYWORD returns is passed back without further checks.
            lsTekstOut = KEYWORD("YOUR_KEYWORD", lsTekstIn, 2)
            Return (lsTekstOut)

        Else

            Return (lsTekstIn)

        End If

    End Function

    ''' <summary>
    ''' Scores one object, addressed by room liLooper and object liLooper2, from its stored texts
    ''' and returns the codes and the total through ByRef arguments. Each known text adds fixed
    ''' points. An empty or unknown text sets the total to MAXDEELMON (1000), and custom texts
    ''' ending in a bracketed number add that number. The 1998 table scores type, kind, structure
    ''' and condition; the 1996 table also scores outside influence, product place and room use.
    ''' liEind is 1 to 3 from the total, or 0 above 999.
    ''' </summary>
    Public Sub BepaalRisicoPunten(ByVal liLooper As Integer, ByVal liLooper2 As Integer, ByRef liType As Integer, ByRef lsTypeNaam As String, ByRef liSoort As Integer, ByRef liMonsterFlag As Integer, ByRef lsMonsterNaam As String, ByRef liStruc As Integer, ByRef liCond As Integer, ByRef liInvloed As Integer, ByRef liPlaats As Integer, ByRef liGebruik As Integer, ByRef liEind As Integer, ByRef liPuntenTotaal As Integer, ByRef lsTypePunten As String, ByRef lsPlaatsProduct As String, ByRef lsPlaatsPunten As String)

        Dim lsHelp As String
        Dim lsHelp2 As String
        Dim lsHelpPuntenAchteraf As String
        Dim liLend As Integer
        Dim liRend As Integer
        Dim lsPlaceProductCalc As String

        ' Risicoanalyse - 2010

        liPuntenTotaal = 0
        ' Only the total and the four text outputs are reset. The codes liType, liSoort, liStruc,
        ' liCond, liInvloed, liPlaats and liGebruik keep the caller's value in any branch that
        ' does not assign them, such as liInvloed when no influence flag is set, or the last three
        ' in the 1998 table.
        lsTypeNaam = ""
        lsTypePunten = ""
        lsPlaatsProduct = ""
        lsPlaatsPunten = ""

        If gsMethodeRisicopunten = "1996" Then ' Risicopunten 1996

            ' Matching uses the trimmed, lower-cased type text, so "  Spuitasbest " counts as
            ' "spuitasbest" and adds 20.
            lsHelp = LCase(Trim(gsObjectTypeAsbest(liLooper, liLooper2)))
            Select Case lsHelp
                Case "spuitasbest"
                    liType = 1
                    liPuntenTotaal = liPuntenTotaal + 20
                Case "asbesthoudend stucwerk", "brandwerende platen", "asbestkarton"
                    liType = 2
                    liPuntenTotaal = liPuntenTotaal + 10
                Case "producten van asbestcement"
                    liType = 3
                    liPuntenTotaal = liPuntenTotaal + 5
                Case "resten asbesthoudende stof"
                    liType = 4
                    liPuntenTotaal = liPuntenTotaal + 20
                Case "asbestcement golfplaten"
                    liType = 5
                    liPuntenTotaal = liPuntenTotaal + 5
                ' A custom type text may carry its own points in brackets at the end; "(" is
                ' looked for two, three or four characters from the end. "Vloerzeil ()" gives
                ' MAXDEELMON, "Vloerzeil (7)" gives name "Vloerzeil " and 7 points, and "Plaat
                ' (12)" gives "Plaat " and 12. A three-digit value such as "(100)" matches none of
                ' these positions and gives MAXDEELMON.
                Case Else ' max punten
                    liType = 6
                    If Right(Trim(gsObjectTypeAsbest(liLooper, liLooper2)), 1) = ")" Then
                        lsHelp = Trim(gsObjectTypeAsbest(liLooper, liLooper2))
                        If Mid(lsHelp, Len(lsHelp) - 1, 1) = "(" Then
                            lsTypeNaam = Left(lsHelp, Len(lsHelp) - 2)
                            lsTypePunten = ""
                            liPuntenTotaal = MAXDEELMON
                        Else
                            If Mid(lsHelp, Len(lsHelp) - 2, 1) = "(" Then
                                lsTypeNaam = Left(lsHelp, Len(lsHelp) - 3)
                                lsTypePunten = Mid(lsHelp, Len(lsHelp) - 1, 1)
                                liPuntenTotaal = liPuntenTotaal + Val(lsTypePunten)
                            Else
                                If Mid(lsHelp, Len(lsHelp) - 3, 1) = "(" Then
                                    lsTypeNaam = Left(lsHelp, Len(lsHelp) - 4)
                                    lsTypePunten = Mid(lsHelp, Len(lsHelp) - 2, 2)
                                    liPuntenTotaal = liPuntenTotaal + Val(lsTypePunten)
                                Else
                                    lsTypeNaam = lsHelp
                                    lsTypePunten = ""
                                    liPuntenTotaal = MAXDEELMON
                                End If
                            End If
                        End If
                    Else
                        ' A type text without a closing bracket keeps its trimmed text as the name
                        ' and scores MAXDEELMON.
                        lsTypeNaam = Trim(gsObjectTypeAsbest(liLooper, liLooper2))
                        liPuntenTotaal = MAXDEELMON
                    End If
            End Select

        Else ' Risicopunten 1998

            ' The 1998 list also scores "asbestkoord" with spray asbestos at 20, words the cement
            ' products as "asbestcement producten", and has no entry for residues, which therefore
            ' fall to the custom branch.
            lsHelp2 = LCase(Trim(gsObjectTypeAsbest(liLooper, liLooper2)))
            Select Case lsHelp2

                Case "spuitasbest", "asbestkoord"
                    liType = 1
                    liPuntenTotaal = liPuntenTotaal + 20

                Case "asbesthoudend stucwerk", "brandwerende platen", "asbestkarton"
                    liType = 2
                    liPuntenTotaal = liPuntenTotaal + 10

                Case "asbestcement producten"
                    liType = 3
                    liPuntenTotaal = liPuntenTotaal + 5

                Case "asbestcement golfplaten"
                    liType = 4
                    liPuntenTotaal = liPuntenTotaal + 5

                Case Else ' max punten
                    liType = 5
                    If Right(Trim(gsObjectTypeAsbest(liLooper, liLooper2)), 1) = ")" Then
                        ' The last four characters are trimmed and cut to three. For "Vloerzeil
                        ' (7)" that gives "(7)", so the name is all but the last four characters
                        ' ("Vloerzeil") and the points text is "7)", which Val reads as 7. For
                        ' "Plaat (12)" the piece is "(12", giving "Plaat " and "12". Non-numeric
                        ' content such as "(ab)" adds 0 rather than MAXDEELMON.
                        lsHelp = Trim(Right(Trim(gsObjectTypeAsbest(liLooper, liLooper2)), 4))
                        lsHelp = Left(lsHelp, 3)
                        If Left(lsHelp, 1) = "(" Then
                            lsTypeNaam = Left(Trim(gsObjectTypeAsbest(liLooper, liLooper2)), Len(Trim(gsObjectTypeAsbest(liLooper, liLooper2))) - 4)
                            lsTypePunten = Mid(lsHelp, 2)
                        Else
                            lsTypeNaam = Left(Trim(gsObjectTypeAsbest(liLooper, liLooper2)), Len(Trim(gsObjectTypeAsbest(liLooper, liLooper2))) - 3)
                            lsTypePunten = Mid(lsHelp, 3)
                        End If
                        liPuntenTotaal = liPuntenTotaal + Val(lsTypePunten)
                    Else
                        lsTypeNaam = Trim(gsObjectTypeAsbest(liLooper, liLooper2))
                        liPuntenTotaal = MAXDEELMON
                    End If
            End Select

        End If

        ' The asbestos kind: the 1996 table knows three kinds and the 1998 table two groups.
        ' Anything else, including empty, sets the total to MAXDEELMON and discards the points
        ' gathered so far.
        If gsMethodeRisicopunten = "1996" Then ' Risicopunten 1996

            ' In the 1996 table, crocidolite and amosite add 2 and "chrysotiel of anders" adds 0;
            ' liSoort is 4 for any other text.
            Select Case LCase(Trim(gsObjectSoortAsbest(liLooper, liLooper2)))
                Case "crocidoliet (blauw asbest)"
                    liSoort = 1
                    liPuntenTotaal = liPuntenTotaal + 2
                Case "amosiet"
                    liSoort = 2
                    liPuntenTotaal = liPuntenTotaal + 2
                Case "chrysotiel of anders"
                    liSoort = 3
                    liPuntenTotaal = liPuntenTotaal + 0
                Case Else ' max punten
                    liSoort = 4
                    liPuntenTotaal = MAXDEELMON
            End Select

        Else ' Risicopunten 1998

            ' In the 1998 table, "amfibool" adds 2 and "serpentijn" adds 0; liSoort is 3 for any
            ' other text.
            Select Case LCase(Trim(gsObjectSoortAsbest(liLooper, liLooper2)))
                Case "amfibool"
                    liSoort = 1
                    liPuntenTotaal = liPuntenTotaal + 2
                Case "serpentijn"
                    liSoort = 2
                    liPuntenTotaal = liPuntenTotaal + 0
                Case Else ' max punten
                    liSoort = 3
                    liPuntenTotaal = MAXDEELMON
            End Select

        End If

        ' Structure and condition are scored the same way in both tables: an open fibre structure
        ' adds 10, a closed but unshielded one 5 and a shielded one 0.
        Select Case LCase(Trim(gsObjectOppStructuur(liLooper, liLooper2)))
            Case "open vezelstructuur"
                liStruc = 1
                liPuntenTotaal = liPuntenTotaal + 10
            Case "gesloten vezelstructuur, maar niet volledig afgeschermd"
                liStruc = 2
                liPuntenTotaal = liPuntenTotaal + 5
            Case "afgeschermd dicht oppervlak door niet asbesthoudend constructie-onderdeel van het gebouw"
                liStruc = 3
                liPuntenTotaal = liPuntenTotaal + 0
            Case Else ' max punten
                liStruc = 4
                liPuntenTotaal = MAXDEELMON
        End Select

        ' Heavy damage adds 6, light damage 3 and no damage 0; liCond is 4 with MAXDEELMON for any
        ' other text.
        Select Case LCase(Trim(gsObjectOppConditie(liLooper, liLooper2)))
            Case "sterk beschadigd/verweerd"
                liCond = 1
                liPuntenTotaal = liPuntenTotaal + 6
            Case "licht beschadigd/verweerd"
                liCond = 2
                liPuntenTotaal = liPuntenTotaal + 3
            Case "geen beschadigingen"
                liCond = 3
                liPuntenTotaal = liPuntenTotaal + 0
            Case Else ' max punten
                liCond = 4
                liPuntenTotaal = MAXDEELMON
        End Select

        If gsMethodeRisicopunten = "1996" Then ' Risicopunten 1996

            ' Influence is a nine-character flag string, one position per factor. Each "1" adds
            ' its points: 10 for positions 1 to 6, then 7, 3 and 0 for positions 7 to 9. liInvloed
            ' ends at the highest set position. For "100000010" the total grows by 13 and
            ' liInvloed is 8. A string of any other length gives liInvloed 10 and MAXDEELMON.
            If Len(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2))) = 9 Then
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 1, 1) = "1" Then
                    liInvloed = 1
                    liPuntenTotaal = liPuntenTotaal + 10
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 2, 1) = "1" Then
                    liInvloed = 2
                    liPuntenTotaal = liPuntenTotaal + 10
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 3, 1) = "1" Then
                    liInvloed = 3
                    liPuntenTotaal = liPuntenTotaal + 10
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 4, 1) = "1" Then
                    liInvloed = 4
                    liPuntenTotaal = liPuntenTotaal + 10
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 5, 1) = "1" Then
                    liInvloed = 5
                    liPuntenTotaal = liPuntenTotaal + 10
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 6, 1) = "1" Then
                    liInvloed = 6
                    liPuntenTotaal = liPuntenTotaal + 10
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 7, 1) = "1" Then
                    liInvloed = 7
                    liPuntenTotaal = liPuntenTotaal + 7
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 8, 1) = "1" Then
                    liInvloed = 8
                    liPuntenTotaal = liPuntenTotaal + 3
                End If
                If Mid(Trim(gsObjectInvloedBuitenaf(liLooper, liLooper2)), 9, 1) = "1" Then
                    liInvloed = 9
                    liPuntenTotaal = liPuntenTotaal + 0
                End If
            Else
                liInvloed = 10
                liPuntenTotaal = MAXDEELMON ' max punten
            End If

            ' The three exposed places add 25, while the shielded ones (behind a dust-tight
            ' ceiling, in a crawl space, as sewer) add 0. liPlaats is 1 to 4 for these texts and 5
            ' for a custom text.
            Select Case LCase(Trim(gsObjectPlaatsProduct(liLooper, liLooper2)))
                Case "direct in het vertrek"
                    liPlaats = 1
                    liPuntenTotaal = liPuntenTotaal + 25
                Case "in het luchtsysteem of onderdeel daarvan"
                    liPlaats = 2
                    liPuntenTotaal = liPuntenTotaal + 25
                Case "achter een verlaagd plafond met open structuur"
                    liPlaats = 3
                    liPuntenTotaal = liPuntenTotaal + 25
                Case "achter een stofdicht plafond", "in een kruipruimte", "als riolering"
                    liPlaats = 4
                    liPuntenTotaal = liPuntenTotaal + 0
                Case Else ' max punten
                    liPlaats = 5

                    ' A custom place may end in points in brackets. The loop scans back from the
                    ' character before the closing ")" to the nearest "(" and converts the text
                    ' between them with CInt. "in de kelder (15)" gives place "in de kelder " and
                    ' 15 points. An empty text, one without a closing ")", one with "(" as its
                    ' first character, or one with empty brackets gives MAXDEELMON.
                    lsPlaceProductCalc = Trim(gsObjectPlaatsProduct(liLooper, liLooper2))
                    If Trim(lsPlaceProductCalc) <> "" Then
                        If Right(lsPlaceProductCalc, 1) = ")" Then
                            liRend = Len(Trim(lsPlaceProductCalc))
                            liLend = 0
                            If liRend > 2 Then
                                For I = liRend - 1 To 1 Step -1
                                    If Mid(Trim(lsPlaceProductCalc), I, 1) = "(" Then
                                        liLend = I
                                        Exit For
                                    End If
                                Next I
                            End If
                        Else
                            liLend = 0
                            liRend = 0
                        End If
                        ' liRend equals the trimmed length only when the text ended in ")". liLend
                        ' > 1 requires some text before the bracket, and a gap above 1 requires at
                        ' least one character inside.
                        If liLend > 1 And liRend > 0 And liRend = Len(Trim(lsPlaceProductCalc)) Then
                            If liRend - liLend > 1 Then
                                lsHelpPuntenAchteraf = Mid(lsPlaceProductCalc, liLend + 1, liRend - liLend - 1)
                                lsPlaatsProduct = Mid(lsPlaceProductCalc, 1, liLend - 1)
                                lsPlaatsPunten = lsHelpPuntenAchteraf
                                liPuntenTotaal = liPuntenTotaal + CInt(lsHelpPuntenAchteraf)
                            Else
                                lsPlaatsProduct = lsPlaceProductCalc
                                liPuntenTotaal = MAXDEELMON ' max punten
                            End If
                        Else
                            lsPlaatsProduct = lsPlaceProductCalc
                            liPuntenTotaal = MAXDEELMON ' max punten
                        End If
                    Else
                        liPuntenTotaal = MAXDEELMON ' max punten
                    End If
            End Select

            ' Room use adds 25 for children, young people or athletes, 20 for constant use, 8 for
            ' occasional use and 0 for rare use; any other text gives liGebruik 5 and MAXDEELMON.
            Select Case LCase(Trim(gsObjectGebruikRuimte(liLooper, liLooper2)))
                Case "ruimte wordt regelmatig gebruikt door kinderen, jongeren of sporters"
                    liGebruik = 1
                    liPuntenTotaal = liPuntenTotaal + 25
                Case "ruimte wordt voortdurend gebruikt door meerdere personen"
                    liGebruik = 2
                    liPuntenTotaal = liPuntenTotaal + 20
                Case "ruimte wordt af en toe gebruikt"
                    liGebruik = 3
                    liPuntenTotaal = liPuntenTotaal + 8
                Case "ruimte wordt zelden of nooit gebruikt"
                    liGebruik = 4
                    liPuntenTotaal = liPuntenTotaal + 0
                Case Else ' max punten
                    liGebruik = 5
                    liPuntenTotaal = MAXDEELMON
            End Select

        End If

        If gsMethodeRisicopunten = "1996" Then

            ' Select Case takes the first matching case, so the MAXDEELMON test comes first.
            ' Trace: spray asbestos 20, crocidolite 2, open structure 10, heavy damage 6,
            ' influence "100000000" 10, "direct in het vertrek" 25 and use by children 25 total
            ' 98, which gives liEind 3. A total of 75 gives 2, and 60 gives 1.
            Select Case liPuntenTotaal
                Case Is > 999
                    liEind = 0
                Case Is >= 80 ' 9 - 10
                    liEind = 3
                Case Is < 70 ' 1 - 7
                    liEind = 1
                Case 70 To 79 ' 8
                    liEind = 2
            End Select

        Else

            ' In the 1998 bands, the ">= 20" case is tested first, so a total of 20 gives 3 and
            ' only 15 to 19 give 2. Spray asbestos 20, "amfibool" 2, open structure 10 and no
            ' damage 0 total 32, giving 3. Cement products 5 with "serpentijn", shielded structure
            ' and no damage total 5, giving 1.
            Select Case liPuntenTotaal
                Case Is > 999
                    liEind = 0
                Case Is >= 20 ' 9 - 10
                    liEind = 3
                Case Is < 15 ' 1 - 7
                    liEind = 1
                Case 15 To 20 ' 8
                    liEind = 2
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Appends liSpaces spaces rather than padding to a fixed length. ("ab", 3) gives "ab" followed
    ''' by three spaces, and zero or a negative count returns the text unchanged.
    ''' </summary>
    Public Function SetLength(ByVal lsTekst As String, ByVal liSpaces As Integer) As String

        Dim lsHelp As String
        lsHelp = lsTekst

        If liSpaces > 0 Then

            For i = 1 To liSpaces
                lsHelp = lsHelp & " "
            Next i

        End If

        Return lsHelp

    End Function

    ''' <summary>
    ''' Reads a number that may use a decimal comma: every comma becomes a dot and Val reads the
    ''' result. "1,5" gives 1.5. With a second separator Val stops at the second dot, so "1,234,5"
    ''' gives 1.234. Text that does not start with a number gives 0.
    ''' </summary>
    Public Function VALSAFE(ByVal S1) As Object
        Dim I As Integer
        Dim lsHelp As String = S1
CYCLIC_L1:
        I = 1
        I = InStr(I, lsHelp, ",")
        ' The search restarts at position 1 after each replacement. The loop ends because every
        ' pass removes one comma.
        If I > 0 Then Mid(lsHelp, I, 1) = "." : GoTo CYCLIC_L1
        VALSAFE = Val(lsHelp)
    End Function

    ''' <summary>
    ''' Fills the unit and scale tables read by GETANSCALE, so it must run before any lookup.
    ''' Indices 1, 4, 9, 12 and 13 get scale 0 in both branches. The other indices get their own
    ''' unit text and scale code, unless the local RK2ANUNITSENVISIO holds one of the two tags
    ''' tested. In that case every index maps to "mg/kgds" with scale 0.
    ''' </summary>
    Public Sub LOADANSCALE()
        Dim RK2ANUNITSENVISIO As String = ""

        ANUNITS(1) = "mg/kgds"
        ANUNITS(4) = "æg/l"
        ANUNITS(9) = "mg/kgdm"
        ANUNITS(12) = "ug/l"
        ANUNITS(13) = "µg/l"

        ANSCALE(1) = 0
        ANSCALE(4) = 0
        ANSCALE(9) = 0
        ANSCALE(12) = 0
        ANSCALE(13) = 0

        If RK2ANUNITSENVISIO <> "ENVISIO" And RK2ANUNITSENVISIO <> "ENVISIO1" Then
            ANUNITS(2) = "æg/kgds"
            ANUNITS(3) = "g/kgds"
            ANUNITS(5) = "mg/l"
            ANUNITS(6) = "g/l"
            ANUNITS(7) = "mg/ml"
            ANUNITS(8) = "g/ml"
            ANUNITS(10) = "æg/kgdm"
            ANUNITS(11) = "g/kgdm"
            ANUNITS(14) = "µg/kgds"
            ANUNITS(15) = "µg/kgdm"
            ANUNITS(16) = "ug/kgds"
            ANUNITS(17) = "ug/kgdm"

            ANSCALE(2) = -3
            ANSCALE(3) = 3
            ANSCALE(5) = 3
            ANSCALE(6) = 6
            ANSCALE(7) = 6
            ANSCALE(8) = 9
            ANSCALE(10) = -3
            ANSCALE(11) = 3
            ANSCALE(14) = -3
            ANSCALE(15) = -3
            ANSCALE(16) = -3
            ANSCALE(17) = -3
        Else
            ANUNITS(2) = "mg/kgds"
            ANUNITS(3) = "mg/kgds"
            ANUNITS(5) = "mg/kgds"
            ANUNITS(6) = "mg/kgds"
            ANUNITS(7) = "mg/kgds"
            ANUNITS(8) = "mg/kgds"
            ANUNITS(10) = "mg/kgds"
            ANUNITS(11) = "mg/kgds"
            ANUNITS(14) = "mg/kgds"
            ANUNITS(15) = "mg/kgds"
            ANUNITS(16) = "mg/kgds"
            ANUNITS(17) = "mg/kgds"

            ANSCALE(2) = 0
            ANSCALE(3) = 0
            ANSCALE(5) = 0
            ANSCALE(6) = 0
            ANSCALE(7) = 0
            ANSCALE(8) = 0
            ANSCALE(10) = 0
            ANSCALE(11) = 0
            ANSCALE(14) = 0
            ANSCALE(15) = 0
            ANSCALE(16) = 0
            ANSCALE(17) = 0
        End If
    End Sub

    Public Sub MAAKLAAGVOORANLOAD(ByVal NLUTORG)
    End Sub


    Public Sub RICHTANRESIN(ByRef NCOL As Integer, ByRef NROW As Integer, ByVal FROMROW As Integer, ByVal FROMCOL As Integer, ByRef LASTMON As String, ByRef BIOIN() As String, ByVal TMPFIL As String, ByRef OPDRBESCHR As String, ByRef PROJECTBESCHR As String, ByRef PROJECTLEIDER As String, ByVal SORTEERFLAG As Boolean)
    End Sub

    ''' <summary>
    ''' Returns True when the trimmed, upper-cased text contains "N.B." or "N.D." anywhere, so "
    ''' n.b. " and "waarde n.d." both count. The Boolean comes back boxed as Object.
    ''' </summary>
    Public Function ISNB(ByVal S) As Object
        Dim J As Integer
        J = 0
        ' J starts at 0, so the first search always runs. The second runs only when the first
        ' found nothing.
        If J < 1 Then J = InStr(1, UCase(Trim(S)), "N.B.")
        If J < 1 Then J = InStr(1, UCase(Trim(S)), "N.D.")
        If J < 1 Then
            ISNB = False
        Else
            ISNB = True
        End If
    End Function

    ''' <summary>
    ''' Returns True when the trimmed text equals "number" or "nummer", ignoring case. TAALREPT is
    ''' switched to "UK" and "NL" during the two tests and restored from LASTTAAL afterwards, so the
    ''' global language setting is unchanged after the call.
    ''' </summary>
    Public Function ISNUMMER(ByVal S) As Object
        Dim LASTTAAL As String
        Dim VOLGT As Boolean
        LASTTAAL = TAALREPT
        VOLGT = False
        If Not VOLGT Then
            TAALREPT = "UK"
            If UCase(Trim(S)) = UCase(Trim("number")) Then VOLGT = True
        End If
        If Not VOLGT Then
            TAALREPT = "NL"
            If UCase(Trim(S)) = UCase(Trim("nummer")) Then VOLGT = True
        End If
        TAALREPT = LASTTAAL
        If VOLGT = False Then
            ISNUMMER = False
        Else
            ISNUMMER = True
        End If
    End Function

    ''' <summary>
    ''' True when the text contains "PROJEKT" or "PROJECT" followed by exactly four spaces and a
    ''' colon, ignoring case. "Project    : 123" matches, while "Project: 123" does not.
    ''' </summary>
    Public Function ISPROJEKT(ByVal S) As Object
        Dim J As Integer
        J = 0
        If J < 1 Then J = InStr(1, UCase(Trim(S)), "PROJEKT    :")
        If J < 1 Then J = InStr(1, UCase(Trim(S)), "PROJECT    :")
        If J < 1 Then
            ISPROJEKT = False
        Else
            ISPROJEKT = True
        End If
    End Function

    ''' <summary>
    ''' True when the text contains "DROGE STOF" or "DROGESTOF" in any case, such as "Droge stof
    ''' (%)".
    ''' </summary>
    Public Function ISDROGESTOF(ByVal S) As Object

        Dim J As Integer
        J = 0
        If J < 1 Then J = InStr(1, UCase(Trim(S)), "DROGE STOF")
        If J < 1 Then J = InStr(1, UCase(Trim(S)), "DROGESTOF")
        If J < 1 Then
            ISDROGESTOF = False
        Else
            ISDROGESTOF = True
        End If

    End Function

    ''' <summary>
    ''' Unlike the other tests, this returns the match position rather than a Boolean and does not
    ''' trim. "Type materiaal" gives 6 and a text with neither word gives 0, so any value above 0
    ''' means found. "MATERIAL" is searched only when "MATERIAAL" is absent.
    ''' </summary>
    Public Function ISMATERIAAL(ByVal S) As Object

        Dim J As Integer
        J = 0
        If J < 1 Then J = InStr(1, UCase(S), "MATERIAAL")
        If J < 1 Then J = InStr(1, UCase(S), "MATERIAL")
        ISMATERIAAL = J

    End Function

    ''' <summary>
    ''' Performs the same comma-to-dot replacement as VALSAFE but returns the text, so "1,5" gives
    ''' "1.5".
    ''' </summary>
    Public Function RDXDOT(ByVal S1 As String) As String

        Dim I As Integer
        Dim lsHelp As String
        lsHelp = S1

CYCLIC_L1:
        I = 1
        I = InStr(I, lsHelp, ",")

        If I > 0 Then
            Mid(lsHelp, I, 1) = "." : GoTo CYCLIC_L1
        End If

        Return lsHelp
    End Function


    ''' <summary>
    ''' Looks up a unit text in ANUNITS 1..NANUNITS and returns its index in JANUNIT and its scale
    ''' code in ANSCJAN. Both stay 0 when nothing matches. The loop does not stop at a match, so
    ''' when two entries hold the same text the higher index wins. With the standard tables, "mg/l"
    ''' gives index 5 and scale 3.
    ''' </summary>
    Public Sub GETANSCALE(ByVal EENHEID As String, ByRef JANUNIT As Integer, ByRef ANSCJAN As Integer)
        Dim LIUNIT As Integer
        JANUNIT = 0
        ANSCJAN = 0
        For LIUNIT = 1 To NANUNITS
            If EENHEID = ANUNITS(LIUNIT) Then JANUNIT = LIUNIT
        Next LIUNIT
        If JANUNIT > 0 Then ANSCJAN = ANSCALE(JANUNIT)
    End Sub

    Public Sub ShowKeyboard()
    End Sub

    Public Sub HideKeyboard()
    End Sub

    ''' <summary>
    ''' Collects the distinct sample names of all objects in all rooms into one string that starts
    ''' and ends with "|", such as "|M1|M2|", or just "|" when there are none. OpmaakPipe turns such
    ''' a string into readable text.
    ''' </summary>
    Public Function BepaalMonstersInString() As String

        Dim lsTypenMonsters As String = "|"
        Dim lsMonstertypen As String = ""
        Dim lsMonster As String = ""
        Dim lsMonsteromschrijving As String = ""
        Dim liTeller As Integer

        For liLooper = 1 To giNrRecord1
            If giNrRecord2(liLooper) > 0 Then
                For liLooper2 = 1 To giNrRecord2(liLooper)

                    lsMonstertypen = ""
                    ' GetMonsterNamen14Record joins names with ";" by default. Switching them to
                    ' pipes lets GetField read them one at a time.
                    lsMonster = GetMonsterNamen14Record(liLooper, liLooper2, lsMonstertypen, lsMonsteromschrijving)

                    If lsMonster <> "" Then
                        lsMonster = lsMonster.Replace(";", "|")
                        liTeller = 0
                        ' Fields are read by increasing index until GetField returns an empty
                        ' value, so reading stops at the first empty field.
                        Do
                            liTeller = liTeller + 1
                            lsMonstertypen = GetField(lsMonster, liTeller)

                            If lsMonstertypen = "" Then
                                Exit Do
                            Else
                                ' The duplicate check wraps the name in pipes and compares in
                                ' lower case. So "M1" and "m1" count once, "M1" is not mistaken
                                ' for part of "M10", and the first spelling seen is kept.
                                If lsTypenMonsters.ToLower.IndexOf("|" & lsMonstertypen.ToLower & "|") = -1 Then
                                    lsTypenMonsters = lsTypenMonsters & lsMonstertypen & "|"
                                End If
                            End If
                        Loop

                    End If
                Next
            End If
        Next

        Return lsTypenMonsters

    End Function

    ''' <summary>
    ''' Turns a pipe-delimited list into running text. The outer pipes are removed, the last pipe
    ''' becomes " en " and the others become ", ". "|A|B|C|" gives "A, B en C", "|A|" gives "A", and
    ''' "|" gives an empty string.
    ''' </summary>
    Public Function OpmaakPipe(ByVal lsTekst As String) As String

        If lsTekst.StartsWith("|") Then lsTekst = lsTekst.Substring(1)
        If lsTekst.EndsWith("|") Then lsTekst = lsTekst.Substring(0, lsTekst.Length - 1)
        ' The " en " step must come before the comma replacement, since afterwards no pipe is left
        ' to mark the last item.
        If lsTekst.LastIndexOf("|") > -1 Then lsTekst = lsTekst.Substring(0, lsTekst.LastIndexOf("|")) & " en " & lsTekst.Substring(lsTekst.LastIndexOf("|") + 1)
        lsTekst = lsTekst.Replace("|", ", ")
        Return lsTekst

    End Function

    ''' <summary>
    ''' Derives the module key and IV. The key is the SHA-256 hash of the password's UTF-16 bytes,
    ''' 32 bytes, which sets a 256-bit Rijndael key. The IV is the ASCII bytes of a fixed
    ''' 16-character text, matching the default 128-bit block. Every call replaces both fields, so
    ''' encryption and decryption agree only when the same password was set before each.
    ''' </summary>
    Public Sub InitialiseerKeyEnIV(ByVal strWachtwoord As String)

        'key based on password hash, IV based on text
        Dim strTekstIV As String
        Dim objSHA256Manager As New SHA256Managed

        strTekstIV = "abcdefghijklmnop"

        mbytKey = objSHA256Manager.ComputeHash(ConvertStringToBytes(strWachtwoord))
        mbytIV = System.Text.Encoding.ASCII.GetBytes(strTekstIV)

    End Sub

    ''' <summary>
    ''' Decrypts Base64 text made by VersleutelTekst, using the current key and IV. It returns
    ''' "ERROR" when the input is not valid Base64 or decryption raises a CryptographicException;
    ''' other exceptions reach the caller. Callers can therefore try a value as encrypted and fall
    ''' back to the raw text on "ERROR", as VraagDetectResultatenOp does.
    ''' </summary>
    Public Function OntsleutelTekst(ByVal strVersleuteldeTekst As String) As String

        Dim bytEncrypted() As Byte
        Dim objEncryptedStream As MemoryStream
        Dim objDecryptedStream As MemoryStream
        Dim strOntsleutel As String
        Dim strTekstUit As String

        Try
            bytEncrypted = Convert.FromBase64String(strVersleuteldeTekst)
        Catch objException As System.Exception
            OntsleutelTekst = "ERROR"
            Exit Function
        End Try

        objEncryptedStream = New MemoryStream(bytEncrypted)
        Try
            objDecryptedStream = OntsleutelStream(objEncryptedStream)
        Catch objException As CryptographicException
            OntsleutelTekst = "ERROR"
            Exit Function
        End Try
        ' GetBuffer returns the whole internal buffer, which can be longer than the bytes written,
        ' so its unused tail decodes to NUL characters. The loop below copies only characters with
        ' a nonzero code, which drops them.
        strOntsleutel = ConvertBytesToString(objDecryptedStream.GetBuffer)
        strTekstUit = ""

        If strOntsleutel.Length > 0 Then
            For I = 0 To strOntsleutel.Length - 1
                If Asc(strOntsleutel.Substring(I, 1)) > 0 Then
                    strTekstUit = strTekstUit & strOntsleutel.Substring(I, 1)
                End If
            Next I
        End If

        Return strTekstUit

    End Function

    ''' <summary>
    ''' Encrypts the text's UTF-16 bytes with the current key and IV and returns Base64;
    ''' InitialiseerKeyEnIV must have run first. The result decrypts with OntsleutelTekst under the
    ''' same password.
    ''' </summary>
    Public Function VersleutelTekst(ByVal strTekst As String) As String

        Dim bytBasicTekst() As Byte
        Dim objBasicTekstStream As MemoryStream
        Dim objVersleutelStream As MemoryStream

        bytBasicTekst = ConvertStringToBytes(strTekst)
        objBasicTekstStream = New MemoryStream(bytBasicTekst)
        objVersleutelStream = VersleutelStream(objBasicTekstStream)

        ' ToArray still works after the crypto stream has closed the memory stream, and it returns
        ' only the written bytes.
        Return Convert.ToBase64String(objVersleutelStream.ToArray)

    End Function

    ''' <summary>
    ''' Runs the bytes through a Rijndael encryptor with the module key and IV. RijndaelManaged
    ''' defaults to CBC mode with PKCS7 padding, so the output is a whole number of 16-byte blocks.
    ''' Ten characters (20 UTF-16 bytes) become 32 bytes, which is 44 Base64 characters.
    ''' </summary>
    Private Function VersleutelStream(ByVal objTekstStream As MemoryStream) As MemoryStream

        Dim bytTekst() As Byte
        Dim objEncryptedStream As MemoryStream
        Dim objRijndael As RijndaelManaged
        Dim objEncryptCryptoStream As CryptoStream

        bytTekst = objTekstStream.ToArray
        objEncryptedStream = New MemoryStream()

        objRijndael = New RijndaelManaged
        With objRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With

        objEncryptCryptoStream = New CryptoStream(objEncryptedStream, objRijndael.CreateEncryptor, CryptoStreamMode.Write)

        With objEncryptCryptoStream
            .Write(bytTekst, 0, objTekstStream.Length)
            ' FlushFinalBlock writes the padded last block; without it the output would lack that
            ' block and could not be decrypted. Close also closes the target memory stream, which
            ' is why the result is read with ToArray.
            .FlushFinalBlock()
            .Close()
        End With

        Return objEncryptedStream

    End Function

    ''' <summary>
    ''' Decrypts with a single Read into a buffer exactly as long as the ciphertext, which is enough
    ''' because removing padding only shortens the data. The returned stream holds the iNumDecrypted
    ''' bytes that were read. A wrong key or damaged data shows up as a CryptographicException,
    ''' which OntsleutelTekst turns into "ERROR".
    ''' </summary>
    Private Function OntsleutelStream(ByVal objEncryptedStream As MemoryStream) As MemoryStream

        Dim iNumDecrypted As Integer = 0
        Dim objDecryptCryptoStream As CryptoStream
        Dim bytEncrypted(objEncryptedStream.Length - 1) As Byte
        Dim objDecryptedStream As MemoryStream
        Dim objRijndael As RijndaelManaged

        objDecryptedStream = New MemoryStream()

        objRijndael = New RijndaelManaged
        With objRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With

        objDecryptCryptoStream = New CryptoStream(objEncryptedStream, objRijndael.CreateDecryptor, CryptoStreamMode.Read)

        With objDecryptCryptoStream
            iNumDecrypted = .Read(bytEncrypted, 0, objEncryptedStream.Length)
            If iNumDecrypted > 0 Then
                .Close()
            End If
            On Error GoTo 0
        End With

        objDecryptedStream.Write(bytEncrypted, 0, iNumDecrypted)

        Return objDecryptedStream
    End Function

    ''' <summary>
    ''' Both conversions use UTF-16 little-endian, two bytes per character, so the encrypt and
    ''' decrypt paths must keep using the same pair.
    ''' </summary>
    Private Function ConvertBytesToString(ByVal bytBytes() As Byte) As String
        Dim objUnicodeEncoding As New System.Text.UnicodeEncoding()

        Return objUnicodeEncoding.GetString(bytBytes)
    End Function

    Private Function ConvertStringToBytes(ByVal strString As String) As Byte()
        Dim objUnicodeEncoding As New System.Text.UnicodeEncoding()

        Return objUnicodeEncoding.GetBytes(strString)
    End Function


    ''' <summary>
    ''' Gathers the samples in gs14Records whose field 2 equals the object's trimmed gsObjectIndex.
    ''' Each distinct name (field 4) is added once, with its type (field 3) and description (field
    ''' 7); type "5" gets "#" and field 10 appended. With lbOpmaken names are joined by ";" and
    ''' types and descriptions by "|", without outer pipes. Two samples M1 and M2 with types 1 and 5
    ''' (field 10 "B") return "M1;M2" with types "1|5#B".
    ''' </summary>
    Public Function GetMonsterNamen14Record(ByVal liLooper As Integer, ByVal liLooper2 As Integer, ByRef lsMonstertypen As String, ByRef lsOmschrijving As String, Optional lbOpmaken As Boolean = True) As String

        Dim lsIndexMonster As String
        Dim liLooper3 As Integer
        Dim lsDummy As String
        Dim lsDummy2 As String
        Dim lsMonsters As String = "|"
        Dim lsTypen As String = "|"
        Dim lsOmschrijvingen As String = "|"

        lsIndexMonster = Trim(gsObjectIndex(liLooper, liLooper2))
        If giNr14Records > 0 Then
            For liLooper3 = 1 To giNr14Records
                lsDummy = gs14Records(liLooper3)
                If GetField(lsDummy, 2) = lsIndexMonster Then
                    ' A repeated sample name adds nothing, not even its type or description, which
                    ' keeps the three lists aligned item by item.
                    If InStr(lsMonsters, "|" & GetField(lsDummy, 4) & "|") = 0 Then
                        lsMonsters = lsMonsters & GetField(lsDummy, 4) & "|"
                        lsDummy2 = GetField(lsDummy, 3)
                        If lsDummy2 = "5" Then
                            lsDummy2 = lsDummy2 & "#" & GetField(lsDummy, 10)
                        End If
                        lsTypen = lsTypen & lsDummy2 & "|"
                        lsOmschrijvingen = lsOmschrijvingen & GetField(lsDummy, 7) & "|"
                    End If
                End If
            Next
        End If

        ' Lists that got no entries shrink from "|" to empty, so even with lbOpmaken False an
        ' empty result is "" rather than "|".
        If lsMonsters = "|" Then lsMonsters = ""
        If lsTypen = "|" Then lsTypen = ""
        If lsOmschrijvingen = "|" Then lsOmschrijvingen = ""
        If lsMonsters <> "" And lbOpmaken Then
            If Left(lsMonsters, 1) = "|" Then lsMonsters = Mid(lsMonsters, 2)
            If Right(lsMonsters, 1) = "|" Then lsMonsters = Left(lsMonsters, Len(lsMonsters) - 1)
            lsMonsters = Replace(lsMonsters, "|", ";")

            If Left(lsTypen, 1) = "|" Then lsTypen = Mid(lsTypen, 2)
            If Right(lsTypen, 1) = "|" Then lsTypen = Left(lsTypen, Len(lsTypen) - 1)

            If Left(lsOmschrijvingen, 1) = "|" Then lsOmschrijvingen = Mid(lsOmschrijvingen, 2)
            If Right(lsOmschrijvingen, 1) = "|" Then lsOmschrijvingen = Left(lsOmschrijvingen, Len(lsOmschrijvingen) - 1)
        End If

        lsMonstertypen = lsTypen
        lsOmschrijving = lsOmschrijvingen
        Return lsMonsters

    End Function

    ''' <summary>
    ''' Fetches lab results for open analysis orders. It first collects order numbers (field 4) from
    ''' the hidden order list on frmInspectie where field 5 is "DETECT" and field 13 is not "1". In
    ''' REFRESH mode it takes all of them; otherwise only those without a result file
    ''' "R_&lt;project&gt;_&lt;order&gt;_DETECT.XML" in the project folder. It then picks a results
    ''' schema and asks each lab flagged in InifileTemp for every collected order. Outcomes return
    ''' through the ByRef arguments.
    ''' </summary>
    Public Sub VraagDetectResultatenOp(ByVal lsModus As String, ByRef lsMeldingAlgemeen As String, ByVal InifileTemp As iniFile, ByVal InifileAlgemeenTemp As iniFile,
                                   ByRef lbOpnieuwVullen As Boolean, ByRef liNrBijlagenRetour As Integer, ByRef lsBijlagenRetour() As String, ByRef liNrAangemaakt As Integer, ByRef lsNogNietbeschikbaar As String)

        Dim liAnalyseAanmelding As Integer
        Dim liNrAnalyseAanmeldingBestand As Integer = 0
        ' The order list is 1-based. It starts with only slot 0 and grows by one per order found,
        ' so its upper bound equals liNrAnalyseAanmeldingBestand.
        Dim lsAnalyseAanmeldingBestand(liNrAnalyseAanmeldingBestand) As String
        Dim lsAanmelding As String

        If gbMakeDataDump Then ToDump("Bepaal Detect aanmeldingen, modus: " & lsModus)

        If frmInspectie.lstAnalyseopdrachtenShadow.Items.Count > 0 Then
            For i = 1 To frmInspectie.lstAnalyseopdrachtenShadow.Items.Count
                lsAanmelding = frmInspectie.lstAnalyseopdrachtenShadow.Items(i - 1).ToString
                If GetField(lsAanmelding, 5).ToUpper = "DETECT" And GetField(lsAanmelding, 13).ToUpper <> "1" Then
                    If lsModus = "REFRESH" Then
                        liNrAnalyseAanmeldingBestand = liNrAnalyseAanmeldingBestand + 1
                        ReDim Preserve lsAnalyseAanmeldingBestand(liNrAnalyseAanmeldingBestand)
                        lsAnalyseAanmeldingBestand(liNrAnalyseAanmeldingBestand) = GetField(lsAanmelding, 4)
                        If gbMakeDataDump Then ToDump("Resultaten NIET bekend: " & GetField(lsAanmelding, 4))
                    Else
                        ' A result file already in the project folder marks the order as handled.
                        ' REFRESH mode skips this check and fetches every open order again.
                        If IO.File.Exists(gsDirProjectAktueel & "R_" & gsProjnaam & "_" & GetField(lsAanmelding, 4) & "_DETECT.XML") = False Then
                            liNrAnalyseAanmeldingBestand = liNrAnalyseAanmeldingBestand + 1
                            ReDim Preserve lsAnalyseAanmeldingBestand(liNrAnalyseAanmeldingBestand)
                            lsAnalyseAanmeldingBestand(liNrAnalyseAanmeldingBestand) = GetField(lsAanmelding, 4)
                            If gbMakeDataDump Then ToDump("Resultaten NIET bekend: " & GetField(lsAanmelding, 4))
                        Else
                            If gbMakeDataDump Then ToDump("Resultaten al bekend: " & GetField(lsAanmelding, 4))
                        End If
                    End If
                End If
            Next
        End If

        If gbMakeDataDump Then ToDump("Aantal Detect aanmeldingen: " & liNrAnalyseAanmeldingBestand.ToString)
        If liNrAnalyseAanmeldingBestand > 0 Then

            If gbMakeDataDump Then ToDump("Verwerk Detect aanmeldingen")

            Dim lsHelp As String
            Dim liLooper As Integer

            Dim lsAnalyseresultatenTemp As String
            Dim lsRetour As String
            Dim lsXML2 As String

            Dim lsHelp1 As String = ""
            ' The schema folder comes from General/XSDBestanden in the general ini file, passed
            ' through ProperPath.
            Dim lsVoorkeurDirectory As String = ProperPath(InifileAlgemeenTemp.GetString("General", "XSDBestanden", ""))

            If lsVoorkeurDirectory <> "" Then
                If System.IO.Directory.Exists(lsVoorkeurDirectory) Then
                    Try
                        ' Only files matching "ALXML-R_*.XSD" count. After sorting, the last name
                        ' is taken, so the chosen schema is the one whose name sorts highest, not
                        ' the newest by date. Any error while listing leaves no schema.
                        Dim Files() As String = System.IO.Directory.GetFiles(lsVoorkeurDirectory, "ALXML-R_*.XSD")
                        If Files.Length > 0 Then
                            Array.Sort(Files)
                            lsHelp1 = Files(Files.Length - 1)
                        End If
                    Catch ex As Exception
                        lsHelp1 = ""
                    End Try
                End If
            End If

            ' Without a schema nothing is fetched from any lab. Only outside REFRESH mode is the
            ' user told.
            If lsHelp1 = "" Then
                If lsModus <> "REFRESH" Then MsgBox("Er is geen XSD definitiebestand voor resultaten te vinden! Dit is nodig om resultaten in te kunnen lezen van Détect laboratoria. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, gsSoftwareNaam)
                If gbMakeDataDump Then ToDump("Einde cmdAnalyseresultatenCheckLabo_Click A: geen XSD definitiebestand voor resultaten te vinden")
                Exit Sub
            End If

            If gbMakeDataDump Then ToDump("XSD bestand: " & lsHelp1)

            liLooper = 0

            ' Lab sections are numbered "Laboratorium1", "Laboratorium2" and so on. The loop stops
            ' at the first number whose Naam is empty, so a gap in the numbering hides all later
            ' labs.
            Do
                liLooper = liLooper + 1
                lsHelp = InifileTemp.GetString("Laboratorium" & liLooper.ToString, "Naam", "")

                If lsHelp = "" Then Exit Do

                If InifileTemp.GetString("Laboratorium" & liLooper.ToString, "DetectLaboratorium", "0") = "1" Then

                    If gbMakeDataDump Then ToDump("Detect laboratorium: " & lsHelp)

                    Dim lsNaamLabo As String = lsHelp
                    Dim lsUserDetect As String = InifileTemp.GetString("Laboratorium" & liLooper.ToString, "FTPUser", "")
                    Dim lsWachtwoordDetect As String = InifileTemp.GetString("Laboratorium" & liLooper.ToString, "FTPPassword", "")

                    If gbMakeDataDump Then ToDump("User: " & lsUserDetect)
                    If gbMakeDataDump Then ToDump("Password versleuteld: " & If(lsWachtwoordDetect <> "", "********", ""))
                    Dim lsWachtwoordDetectVersleuteld As String = lsWachtwoordDetect
                    Dim lsWachtwoordDetectVersleutelPoging2Tijdelijk As String = lsWachtwoordDetectVersleuteld
                    ' The stored password may be encrypted or plain. It is first decrypted with
                    ' the key set here, and when that gives "ERROR" the stored text is used as it
                    ' is. This call also replaces the module key for any later encrypt or decrypt.
                    InitialiseerKeyEnIV("YOUR_ENCRYPTION_PASSWORD")

                    lsWachtwoordDetectVersleuteld = Trim(OntsleutelTekst(lsWachtwoordDetectVersleuteld))

                    ' A decrypted password is trimmed, but on "ERROR" the stored text is used
                    ' untrimmed.
                    If lsWachtwoordDetectVersleuteld = "ERROR" Then lsWachtwoordDetectVersleuteld = lsWachtwoordDetectVersleutelPoging2Tijdelijk

                    lsWachtwoordDetect = lsWachtwoordDetectVersleuteld

                    Dim lvVoortgang As New frmVoortgang
                    If lsModus = "REFRESH" Then
                        lvVoortgang.lblVoortganghead.Text = "Verversen resultaten voor " & lsNaamLabo
                    Else
                        lvVoortgang.lblVoortganghead.Text = "Ophalen resultaten voor " & lsNaamLabo
                    End If

                    lvVoortgang.lblVoortgang.Text = ""
                    lvVoortgang.Show()
                    lvVoortgang.BringToFront()
                    ' DoEvents lets the progress form paint before the blocking work starts. The
                    ' Sleep calls throughout keep each status text visible for a moment.
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(500)

                    ' Without both a user name and a password, no order is requested from this lab
                    ' and the progress form says so.
                    If lsUserDetect <> "" And lsWachtwoordDetect <> "" Then

                        If gbMakeDataDump Then ToDump("Wachtwoord en user bekend")

                        ' Every collected order is requested from every flagged lab that has
                        ' credentials, each through a new results object.
                        For liAnalyseAanmelding = 1 To liNrAnalyseAanmeldingBestand

                            Dim oLaboDetect As New AnalyseResultatenDetect

                            With oLaboDetect


                                .Activation = "YOUR_ACTIVATION_KEY"

                                .DirProjectAktueel = gsDirProjectAktueel
                                .ProjectCode = gsProjnaam

                                ' These lines change globals as a side effect: gsPlaatsnaam is
                                ' refreshed from the form. For a complex project, gs4Records is
                                ' rebuilt from the complex fields as a record starting with "4|",
                                ' with line breaks in the description replaced by "##". The
                                ' address lookup below reads it.
                                gsPlaatsnaam = frmInspectie.txtLocatiePlaats.Text

                                If gbComplex Then
                                    gs4Records = "4|" & frmInspectie.txtComplexName.Text.Trim & "|" & frmInspectie.txtComplexAddressDescription.Text.Trim & "|" & frmInspectie.txtComplexDescription.Text.Trim.Replace(vbCrLf, "##") & "|" & frmInspectie.txtComplexPlace.Text & "|" & frmInspectie.txtComplexZip.Text & "|" & frmInspectie.txtComplexCode1.Text & "|"
                                End If

                                ' Street and place come from the same lookup, called twice with
                                ' only the requested part changed.
                                .ProjectAdres = gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, frmInspectie.txtLocatieStreet.Text, frmInspectie.txtNumber.Text, frmInspectie.txtNumberLetter.Text, frmInspectie.txtNumberAddition.Text, frmInspectie.txtLocatiePostcode.Text, frmInspectie.txtLocatiePlaats.Text, RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return.Straat)
                                .ProjectPlaats = gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, frmInspectie.txtLocatieStreet.Text, frmInspectie.txtNumber.Text, frmInspectie.txtNumberLetter.Text, frmInspectie.txtNumberAddition.Text, frmInspectie.txtLocatiePostcode.Text, frmInspectie.txtLocatiePlaats.Text, RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return.Plaats)

                                .RemoteAddressActive = gsRemoteAddressActive
                                .DlinkPassword = lsWachtwoordDetect
                                .DLinkUsername = lsUserDetect

                                .SoftwareNaam = gsSoftwareNaam

                                .MakeDataDump = gbMakeDataDump
                                .MakeDataDumpFile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
                                ' The same chosen schema is handed to the results object for every
                                ' lab and order.
                                .XSDOpdrachtbestandToUse = lsHelp1

                            End With

                            With lvVoortgang
                                .lblVoortgang.Text = "Gegevens inlezen voor: " & lsAnalyseAanmeldingBestand(liAnalyseAanmelding)
                                .Refresh()
                                .BringToFront()
                            End With
                            Threading.Thread.Sleep(500)

                            If gbMakeDataDump Then ToDump("Lees resultaten voor: " & lsAnalyseAanmeldingBestand(liAnalyseAanmelding))
                            ' The returned text selects the outcome: "FILENOTCREATED",
                            ' "SSLNIETCORRECT", "NOGNIETBESCHIKBAAR", "OK", or a text starting
                            ' with "ERROR:" or "3|" followed by a reason. Any other value adds no
                            ' message and leaves the order untouched.
                            lsRetour = oLaboDetect.LeesAnalyseresultatenEnMaakXML(lsAnalyseAanmeldingBestand(liAnalyseAanmelding), giNr14Records, gs14Records)
                            If gbMakeDataDump Then ToDump("Retour: " & lsRetour)

                            If lsRetour = "FILENOTCREATED" Then
                                ' Messages are joined with line breaks, adding a break only when
                                ' text is already present.
                                If lsMeldingAlgemeen <> "" Then lsMeldingAlgemeen = lsMeldingAlgemeen & vbCrLf
                                lsMeldingAlgemeen = lsMeldingAlgemeen & "  - Resultaten voor '" & lsAnalyseAanmeldingBestand(liAnalyseAanmelding) & "'  van labo " & lsNaamLabo & " niet opgehaald omdat er geen resultatenbestand aan te maken is"
                                With lvVoortgang
                                    .lblVoortgang.Text = "Fout: resultatenbestand is niet aan te maken"
                                    .Refresh()
                                    .BringToFront()
                                End With
                                Threading.Thread.Sleep(1000)
                            ElseIf lsRetour = "SSLNIETCORRECT" Then
                                If lsMeldingAlgemeen <> "" Then lsMeldingAlgemeen = lsMeldingAlgemeen & vbCrLf
                                lsMeldingAlgemeen = lsMeldingAlgemeen & "  - Geen communicatie met Détect laboratorium mogelijk als gevolg van een SSL fout voor " & lsNaamLabo

                            ElseIf lsRetour = "NOGNIETBESCHIKBAAR" Then
                                ' Each unavailable order is appended as "order|", and the
                                ' duplicate check looks for "|order|". The caller should therefore
                                ' pass a string that starts with "|", so that the first order
                                ' added is also found again.
                                If lsNogNietbeschikbaar.IndexOf("|" & lsAnalyseAanmeldingBestand(liAnalyseAanmelding) & "|") = -1 Then
                                    lsNogNietbeschikbaar = (lsNogNietbeschikbaar & lsAnalyseAanmeldingBestand(liAnalyseAanmelding) & "|")
                                End If
                            ElseIf lsRetour.StartsWith("ERROR:") Then
                                If lsMeldingAlgemeen <> "" Then lsMeldingAlgemeen = lsMeldingAlgemeen & vbCrLf
                                ' Substring(6) drops the "ERROR:" prefix, and Substring(2) below
                                ' drops "3|", so only the reason is shown.
                                lsMeldingAlgemeen = lsMeldingAlgemeen & "  - Er is wat fout gegaan tijdens het ophalen van de resultaten bij labo " & lsNaamLabo & " voor '" & lsAnalyseAanmeldingBestand(liAnalyseAanmelding) & "'! Mogelijk zijn wachtwoord en toegangsnaam onjuist. Gemelde reden: " & lsRetour.Substring(6)
                            ElseIf lsRetour.StartsWith("3|") Then
                                If lsMeldingAlgemeen <> "" Then lsMeldingAlgemeen = lsMeldingAlgemeen & vbCrLf
                                lsMeldingAlgemeen = lsMeldingAlgemeen & "  - " & "Het is niet mogelijk om de labopdracht aan te maken en te verzenden aan het laboratorium als gevolg van een configuratiefout. Neem contact op met de helpdesk." & vbCrLf & "Reden: " & lsRetour.Substring(2)
                            ElseIf lsRetour = "OK" Then
                                With lvVoortgang
                                    .lblVoortgang.Text = "Gegevens verwerken voor: " & lsAnalyseAanmeldingBestand(liAnalyseAanmelding)
                                    .Refresh()
                                    .BringToFront()
                                End With

                                lsXML2 = oLaboDetect.XMLFilenaam
                                lsAnalyseresultatenTemp = oLaboDetect.XMLFilenaam
                                ' The full path is kept for reading the XML, while the part after
                                ' the last backslash is the bare file name used for the info file
                                ' and as the result name.
                                lsAnalyseresultatenTemp = lsAnalyseresultatenTemp.Substring(lsAnalyseresultatenTemp.LastIndexOf("\") + 1)

                                'Van labo een certificaat achterln laten staan
                                Dim labo As New MelleRia.Algemeen
                                labo.MaakANAINFOBestand(InifileTemp.FileName, gsDirProjectAktueel, lsAnalyseresultatenTemp, liLooper, lsNaamLabo)
                                Threading.Thread.Sleep(200)

                                Dim oLabo As New IxdeRa.AnalyseResultaten

                                ' In REFRESH mode the fetched XML is not read into the project
                                ' analysis arrays. The step counts as successful, so certificates
                                ' are still requested.
                                If lsModus = "REFRESH" Then
                                    lsRetour = "OK"
                                Else
                                    If gbMakeDataDump Then ToDump("Lees resultatenbestand in in project voor: " & lsXML2)
                                    lsRetour = oLabo.LeesAnalyseresultatenXML(lsXML2, lsAnalyseresultatenTemp, giNrAnalyseProjecten, gsAnalyseProjecten, giNrAnalyseMonsters, gsAnalyseMonsters, giNrAnalyseResultaten, gsAnalyseResultaten, gsSoftwareNaam, gsDirConfig, gsDirConfigCentraal)
                                    If gbMakeDataDump Then ToDump("Resultaat retour: " & lsRetour)
                                End If

                                If lsRetour <> "OK" Then
                                    With lvVoortgang
                                        .lblVoortgang.Text = "Fout: gegevens kunnen niet ingelezen worden"
                                        .Refresh()
                                        .BringToFront()
                                    End With
                                    Threading.Thread.Sleep(1000)
                                Else

                                    ' liNrAangemaakt counts orders whose PDF certificates came
                                    ' back "OK". lbOpnieuwVullen is set True after any "OK" fetch,
                                    ' even when reading or the certificate step failed afterwards.
                                    lsRetour = oLaboDetect.HaalPDFCertificatenBestandOp(lsAnalyseAanmeldingBestand(liAnalyseAanmelding), liNrBijlagenRetour, lsBijlagenRetour)
                                    If lsRetour = "OK" Then
                                        liNrAangemaakt = liNrAangemaakt + 1
                                        lbOpnieuwVullen = True
                                    End If

                                End If
                                lbOpnieuwVullen = True

                            End If

                        Next

                    Else
                        With lvVoortgang
                            .lblVoortgang.Text = "Geen Wachtwoord of User bekend"
                            .Refresh()
                            .BringToFront()
                        End With
                        Threading.Thread.Sleep(1000)
                    End If

                    ' Each flagged lab ends with "Gereed" shown for a second before its progress
                    ' form is hidden and released.
                    With lvVoortgang
                        .lblVoortgang.Text = "Gereed"
                        .Refresh()
                        .BringToFront()
                    End With
                    Threading.Thread.Sleep(1000)
                    lvVoortgang.Hide()
                    lvVoortgang = Nothing

                End If

            Loop

            If gbMakeDataDump Then ToDump("Verwerken Detect aanmeldingen gereed")

        End If

    End Sub

    ''' <summary>
    ''' Adds certificate PDFs returned by VraagDetectResultatenOp to the analysis-results appendix
    ''' list on frmInspectie. Entries 1..liNrBijlagenRetour are used and "ERROR" entries are
    ''' skipped. Each path is split at its last backslash and rebuilt as ProperPath(folder) plus
    ''' file name. It is added only when no list item matches it ignoring case, and the list's click
    ''' handler runs after each addition.
    ''' </summary>
    Public Sub VerwerkCertificatenAnalyseresultatenBijOphalenInBijlage(ByVal liNrBijlagenRetour As Integer, ByVal lsBijlagenRetour() As String, ByRef lbOpnieuwVullen As Boolean)

        If gbMakeDataDump Then ToDump("VerwerkCertificatenAnalyseresultatenBijOphalenInBijlage Start")
        If gbMakeDataDump Then ToDump("VerwerkCertificatenAnalyseresultatenBijOphalenInBijlage liNrBijlagenRetour=" & liNrBijlagenRetour.ToString)

        If liNrBijlagenRetour > 0 Then

            'Bijvoegen in export rapport voor bijlage "10 "Analyseresultaten"

            frmInspectie.optAnalyseresultatenBijlagePDF.Checked = True

            Dim liLooper3 As Integer
            Dim lsFilePadHelp As String
            Dim lsFileNaamHelp As String

            For liLooper3 = 1 To liNrBijlagenRetour

                If gbMakeDataDump Then ToDump("       >  " & lsBijlagenRetour(liLooper3))

                If lsBijlagenRetour(liLooper3) <> "ERROR" Then

                    lsFilePadHelp = ""
                    lsFileNaamHelp = ""

                    Try
                        ' A path without a backslash makes Substring throw. That is caught, the
                        ' name stays empty, and the entry is skipped.
                        lsFilePadHelp = ProperPath(lsBijlagenRetour(liLooper3).Substring(0, lsBijlagenRetour(liLooper3).LastIndexOf("\")))
                        lsFileNaamHelp = lsBijlagenRetour(liLooper3).Substring(lsBijlagenRetour(liLooper3).LastIndexOf("\") + 1)
                    Catch ex As Exception
                        If gbMakeDataDump Then ToDump("             Error " & ex.Message)
                    End Try

                    If lsFileNaamHelp <> "" And lsFilePadHelp <> "" Then

                        Dim lbToevoegen As Boolean = True

                        If frmInspectie.lstAnalyseresultatenBijlagePDFs.Items.Count > 0 Then
                            For liTeller = 1 To frmInspectie.lstAnalyseresultatenBijlagePDFs.Items.Count
                                If UCase(frmInspectie.lstAnalyseresultatenBijlagePDFs.Items(liTeller - 1)) = UCase(Trim(lsFilePadHelp) & Trim(lsFileNaamHelp)) Then
                                    lbToevoegen = False
                                    Exit For
                                End If
                            Next
                        End If

                        If lbToevoegen Then
                            frmInspectie.lstAnalyseresultatenBijlagePDFs.Items.Add(Trim(lsFilePadHelp) & Trim(lsFileNaamHelp))
                            If gbMakeDataDump Then ToDump("Call frmInspectie.lstAnalyseresultatenBijlagePDFs_Click A")
                            frmInspectie.lstAnalyseresultatenBijlagePDFs_Click(Nothing, Nothing)
                        End If

                    End If

                End If

            Next

            lbOpnieuwVullen = True

        End If

        If gbMakeDataDump Then ToDump("VerwerkCertificatenAnalyseresultatenBijOphalenInBijlage Eind")

    End Sub

    ''' <summary>
    ''' Shows lsTekst on the progress form and lets it repaint. On Error Resume Next means any error
    ''' in these steps is ignored.
    ''' </summary>
    Public Sub AddVoortgang(ByVal lsTekst As String, ByVal lvForm As RALVORIA.General.Voortgang)
        On Error Resume Next
        lvForm.lblVoortgang.Text = lsTekst
        lvForm.BringToFront()
        System.Windows.Forms.Application.DoEvents()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Records usage per user and project in TaldaToAsbestMetering and returns "OK" or a "FOUT|..."
    ''' text. Rooms are giNrRecord1, sources the sum of giNrRecord2 over all rooms, and samples
    ''' giNr14Records. The newest row for the pair by STARTDATE is read. Without one, a row is
    ''' inserted with GENCOUNT 1 and both dates set to now; otherwise that row's LASTDATE and counts
    ''' are updated and GENCOUNT is raised.
    ''' </summary>
    Public Function WerkMeteringDatabaseBij(ByVal lsUsername As String, ByVal lsProjectCode As String) As String

        Dim conn As New MySql.Data.MySqlClient.MySqlConnection
        conn.ConnectionString = "server=metering.example; user id=YOUR_USER; password=YOUR_PASSWORD;database=YOUR_DATABASE"
        Dim dtNu As Date = Date.Now
        Dim liNrRecords As Integer = 0
        Dim liNrAsbest As Integer = 0
        Dim liNrMonstername As Integer = 0
        Dim liPogingen As Integer
        Dim liLooper As Integer
        Dim lbNieuw As Boolean
        Dim ds As DataSet
        Dim adapter As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim strSQL As String
        Dim liCurrentGENCOUNT As Integer
        Dim liCurrentROOMSVISITED As Integer
        Dim liCurrentSOURCESFOUND As Integer
        Dim liCurrentSAMPLESTAKEN As Integer
        Dim dtCurrentSTARTDATE As Date
        Dim strResult As String
        Dim strFields As String

        liNrRecords = giNrRecord1
        If giNrRecord1 > 0 Then
            For liLooper = 1 To giNrRecord1
                liNrAsbest = liNrAsbest + giNrRecord2(liLooper)
            Next
        End If
        liNrMonstername = giNr14Records

        lbNieuw = True
        liPogingen = 0
        ds = New DataSet
        ' The value -1 marks that no stored row was read; it shows up that way in a failure text
        ' from the read step.
        liCurrentGENCOUNT = -1
        liCurrentROOMSVISITED = -1
        liCurrentSOURCESFOUND = -1
        liCurrentSAMPLESTAKEN = -1

        Do

            Try

                strSQL = "SELECT * FROM TaldaToAsbestMetering " & _
                " WHERE USERNAME=@USERNAME" & _
                " AND PROJECTCODE=@PROJECTCODE" & _
                " ORDER BY STARTDATE DESC"

                conn.Open()
                adapter = New MySql.Data.MySqlClient.MySqlDataAdapter
                adapter.SelectCommand = New MySql.Data.MySqlClient.MySqlCommand(strSQL, conn)
                adapter.SelectCommand.Parameters.AddWithValue("@USERNAME", lsUsername.ToString)
                adapter.SelectCommand.Parameters.AddWithValue("@PROJECTCODE", lsProjectCode)
                adapter.Fill(ds)

                If ds.Tables(0).Rows.Count > 0 Then
                    lbNieuw = False
                    liCurrentGENCOUNT = GetDataFieldInt("GENCOUNT", ds.Tables(0).Rows(0))
                    liCurrentROOMSVISITED = GetDataFieldInt("ROOMSVISITED", ds.Tables(0).Rows(0))
                    liCurrentSOURCESFOUND = GetDataFieldInt("SOURCESFOUND", ds.Tables(0).Rows(0))
                    liCurrentSAMPLESTAKEN = GetDataFieldInt("SAMPLESTAKEN", ds.Tables(0).Rows(0))
                    dtCurrentSTARTDATE = GetDataFieldDate("STARTDATE", ds.Tables(0).Rows(0))
                End If
                conn.Close()
                Exit Do

            Catch ex As Exception
                ' Each database step is tried up to five times. Failed attempts wait 500 ms and
                ' pump messages so the window stays responsive. After the fifth, the function
                ' returns a "FOUT|" text with the user, project, time, new and stored counts, the
                ' exception message and the step that failed.
                liPogingen = liPogingen + 1
                If liPogingen >= 5 Then
                    strResult = "FOUT|USERNAME=" & lsUsername & "|PROJECTCODE=" & lsProjectCode & "|STARTDATE/LASTDATE=" & dtNu.ToString & "|GENCOUNT=Verhogen met 1|ROOMSVISITED=" & liNrRecords.ToString & " or " & liCurrentROOMSVISITED.ToString & "|SOURCESFOUND=" & liNrAsbest.ToString & " or " & liCurrentSOURCESFOUND.ToString & "|SAMPLESTAKEN=" & liNrMonstername.ToString & " or " & liCurrentSAMPLESTAKEN.ToString & "|Reden: " & ex.Message.ToString & "|Fout tijdens: verbinding maken database"
                    Return strResult
                Else
                    Threading.Thread.Sleep(500)
                    System.Windows.Forms.Application.DoEvents()
                End If
            Finally
                conn.Dispose()
            End Try

        Loop

        strFields = "" & _
        "USERNAME" & _
        ",PROJECTCODE" & _
        ",STARTDATE" & _
        ",LASTDATE" & _
        ",GENCOUNT" & _
        ",ROOMSVISITED" & _
        ",SOURCESFOUND" & _
        ",SAMPLESTAKEN" & _
        ""

        If lbNieuw Then

            liPogingen = 0
            Do
                Try

                    conn.Open()
                    Dim strSQL2 As String = "insert into TaldaToAsbestMetering (" & strFields & ") VALUES ("
                    strSQL2 = strSQL2 & "@USERNAME,"
                    strSQL2 = strSQL2 & "@PROJECTCODE,"
                    ' Dates are written as "yyyy-MM-dd HH:mm:ss" text. The update below finds the
                    ' row again by STARTDATE in the same format, so matching works to whole
                    ' seconds.
                    strSQL2 = strSQL2 & "'" & Format(dtNu, "yyyy-MM-dd HH:mm:ss") & "',"
                    strSQL2 = strSQL2 & "'" & Format(dtNu, "yyyy-MM-dd HH:mm:ss") & "',"
                    strSQL2 = strSQL2 & "1,"
                    strSQL2 = strSQL2 & liNrRecords.ToString & ","
                    strSQL2 = strSQL2 & liNrAsbest.ToString & ","
                    strSQL2 = strSQL2 & liNrMonstername.ToString & ""
                    strSQL2 = strSQL2 & ")"
                    adapter = New MySql.Data.MySqlClient.MySqlDataAdapter
                    adapter.SelectCommand = New MySql.Data.MySqlClient.MySqlCommand(strSQL2, conn)
                    ' On insert, the user name and project code are cut to MAXDEELMON (1000)
                    ' characters and trimmed. The read and update use them as passed.
                    adapter.SelectCommand.Parameters.AddWithValue("@USERNAME", Left(lsUsername, MAXDEELMON).Trim)
                    adapter.SelectCommand.Parameters.AddWithValue("@PROJECTCODE", Left(lsProjectCode, MAXDEELMON).Trim)
                    ' The statement runs through adapter.Fill, which executes the command. An
                    ' insert or update returns no rows, so the data set is not changed.
                    adapter.Fill(ds)
                    conn.Close()
                    Exit Do

                Catch ex As Exception
                    liPogingen = liPogingen + 1
                    If liPogingen >= 5 Then
                        strResult = "FOUT|USERNAME=" & lsUsername & "|PROJECTCODE=" & lsProjectCode & "|STARTDATE/LASTDATE=" & dtNu.ToString & "|GENCOUNT=Verhogen met 1|ROOMSVISITED=" & liNrRecords.ToString & " or " & liCurrentROOMSVISITED.ToString & "|SOURCESFOUND=" & liNrAsbest.ToString & " or " & liCurrentSOURCESFOUND.ToString & "|SAMPLESTAKEN=" & liNrMonstername.ToString & " or " & liCurrentSAMPLESTAKEN.ToString & "|Reden: " & ex.Message.ToString & "|Fout tijdens: toevoegen nieuwe record|"
                        Return strResult
                    Else
                        Threading.Thread.Sleep(500)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Finally
                    conn.Dispose()
                End Try

            Loop

        Else

            ' A stored 0 is treated as 1 before adding 1, so 0 becomes 2 and 4 becomes 5.
            If liCurrentGENCOUNT = 0 Then liCurrentGENCOUNT = 1
            liCurrentGENCOUNT = liCurrentGENCOUNT + 1

            liPogingen = 0
            Do
                Try

                    conn.Open()
                    Dim strSQL2 As String = "update TaldaToAsbestMetering SET "
                    strSQL2 = strSQL2 & "LASTDATE='" & Format(dtNu, "yyyy-MM-dd HH:mm:ss") & "',"
                    strSQL2 = strSQL2 & "GENCOUNT=" & liCurrentGENCOUNT.ToString & ","
                    ' Stored counts never go down: each count takes the larger of the current
                    ' project value and the stored one. With 9 rooms now and 12 stored, 12 is
                    ' written.
                    If liNrRecords < liCurrentROOMSVISITED Then liNrRecords = liCurrentROOMSVISITED
                    strSQL2 = strSQL2 & "ROOMSVISITED=" & liNrRecords.ToString & ","
                    If liNrAsbest < liCurrentSOURCESFOUND Then liNrAsbest = liCurrentSOURCESFOUND
                    strSQL2 = strSQL2 & "SOURCESFOUND=" & liNrAsbest.ToString & ","
                    If liNrMonstername < liCurrentSAMPLESTAKEN Then liNrMonstername = liCurrentSAMPLESTAKEN
                    strSQL2 = strSQL2 & "SAMPLESTAKEN=" & liNrMonstername.ToString & ""
                    strSQL2 = strSQL2 & " WHERE USERNAME=@USERNAME" & _
                    " AND PROJECTCODE=@PROJECTCODE" & _
                    " AND STARTDATE='" & Format(dtCurrentSTARTDATE, "yyyy-MM-dd HH:mm:ss") & "'"
                    adapter = New MySql.Data.MySqlClient.MySqlDataAdapter
                    adapter.SelectCommand = New MySql.Data.MySqlClient.MySqlCommand(strSQL2, conn)
                    adapter.SelectCommand.Parameters.AddWithValue("@USERNAME", lsUsername.ToString)
                    adapter.SelectCommand.Parameters.AddWithValue("@PROJECTCODE", lsProjectCode)
                    adapter.Fill(ds)
                    conn.Close()
                    Exit Do
                Catch ex As Exception
                    liPogingen = liPogingen + 1
                    If liPogingen >= 5 Then
                        strResult = "FOUT|USERNAME=" & lsUsername & "|PROJECTCODE=" & lsProjectCode & "|STARTDATE/LASTDATE=" & dtNu.ToString & "|GENCOUNT=Verhogen met 1|ROOMSVISITED=" & liNrRecords.ToString & " or " & liCurrentROOMSVISITED.ToString & "|SOURCESFOUND=" & liNrAsbest.ToString & " or " & liCurrentSOURCESFOUND.ToString & "|SAMPLESTAKEN=" & liNrMonstername.ToString & " or " & liCurrentSAMPLESTAKEN.ToString & "|Reden: " & ex.Message.ToString & "|Fout tijdens: bijwerken bestaande record|"
                        Return strResult
                    Else
                        Threading.Thread.Sleep(500)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Finally
                    conn.Dispose()
                End Try

            Loop

        End If

        Return "OK"

    End Function

    ''' <summary>
    ''' Returns the named column as Integer, or 0 when it is missing, DBNull or cannot be converted,
    ''' since any exception is swallowed.
    ''' </summary>
    Function GetDataFieldInt(ByVal lsField As String, ByVal drRow As DataRow) As Integer
        GetDataFieldInt = 0
        Try
            GetDataFieldInt = CInt(drRow(lsField))
        Catch ex As Exception
            Dim lsTekst As String = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the named column as Date, or the current time when it cannot be read.
    ''' WerkMeteringDatabaseBij would then match its update on that time.
    ''' </summary>
    Function GetDataFieldDate(ByVal lsField As String, ByVal drRow As DataRow) As Date
        GetDataFieldDate = Now
        Try
            GetDataFieldDate = CDate(drRow(lsField))
        Catch ex As Exception
            Dim lsTekst As String = ""
        End Try
    End Function

    Public Sub CheckAndConvertRK3ToRK2A(ByRef lvForm As Rapportage)
    End Sub

End Module
