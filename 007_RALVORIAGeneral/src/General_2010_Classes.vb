' Defines the in-memory shape of a project report and a helper that collects XML schema validation
' errors. APRData_Structure holds the project-level fields, almost all as strings, plus
' count-and-array pairs for tabular data. Its SubLocations array nests SubLocationData items, and
' each of those holds its own SourcesData array, so data is reached project, then sub-location,
' then source. XmlValidationErrorBuilder is wired as a validation callback and collects
' Error-severity events during a run; GetErrors is then called once validation has finished.
' ReplaceCRLF is a separate string helper that shares no state with the error list.
Imports RALVORIA.General.GeneralStructures

Imports System.Runtime.InteropServices
Imports System.Xml.Schema
Imports System.Xml.Serialization

''' <summary>
''' Holds only the nested structure declarations and has no members of its own, so the types are
''' named as GeneralStructures.X or reached unqualified through the import at the top.
''' </summary>
Public Class GeneralStructures
''' <summary>
''' Dim inside a Structure declares Public fields, so every member is readable and writable by any
''' caller. Because this is a value type, assigning it copies every field, but array fields such as
''' SubLocations copy only their reference, so both copies share the same elements. Strings and
''' arrays start as Nothing, not as empty values, until something assigns or ReDims them.
''' </summary>
Public Structure APRData_Structure
Dim ProjectFase As String
Dim RuimteObjectIndex As Integer
Dim ProjectOmschrijving As String
Dim AanvullendeRubrieken As String
Dim TypenInventarisatieUitgevoerd As String
Dim LokatieAdres As String
Dim PostcodeLokatie As String
Dim Plaatsnaam As String
Dim NaamInspecteurs As String
Dim DatumInspectie As String
Dim Opdrachtgever As String
Dim OpdrachtgeverNaam As String
Dim ProjectOmschrijvingKort As String
Dim Opmerkingen As String
Dim OnderwerpInspectie As String
Dim OnderwerpInspectieAnders As String
Dim OnderwerpInspectieOpmerking As String
Dim Bouwjaar As String
Dim ProjectTechnischeRuimte As String
Dim ProjectKelder As String
Dim ProjectTypeObject As String
Dim DoelRapport As String
Dim ProjectFunctie As String
Dim BeperkteDoelruimteJaNee As String
Dim BeperkteDoelruimte As String
Dim EnriaFlag As String
Dim AanleidingInventarisatie As String
Dim OpdrachtOmschrijving As String
Dim ProjectZolder As String
Dim ProjectAantalBouwlagen As String
Dim KadastraleGegevens As String
Dim Oppervlak As String
Dim OppervlakBebouwd As String
Dim GebruikersVanOnderzochteObject As String
Dim Complexcode As String
Dim Gemeente As String
Dim MeldingsformulierAangemaakt As String
Dim BronHoeveelheidInvoertechniekGebruikt As String
Dim OpdrachtDestructiefWerkenToegestaan As String
Dim ToplaagInspectie As String
Dim Projectcode As String
'Table 10
Dim Nr10Records As Integer
''' <summary>
''' The count and the array are separate fields and nothing here links them, so code that ReDims the
''' array must also update the count. The same Nr/array pairing recurs for the other numbered tables
''' and lists below.
''' </summary>
Dim g10Records() As String
Dim NrDeskresearchRecords As Integer
Dim DeskresearchRecords() As String
Dim NrNotities As Integer
Dim Notities() As String
Dim NrUitslBepZBE As Integer
Dim UitslBepZBE() As String
'table 14
Dim Nr14Records As Integer
Dim g14Records() As String
'table 15
Dim Nr15Records As Integer
Dim g15Records() As String
        'Table 16
        Dim Nr16Records As Integer
Dim g16Records() As String
        'Table 17
        Dim Nr17Records As Integer
Dim g17Records() As String
        'Table 18
        Dim Nr18Records As Integer
Dim g18Records() As String
        'Table 19 Conclusies
        Dim Nr19Records As Integer
Dim g19Records() As String
Dim ProjectSpecifiekeBeperkingen As String
Dim LocatieOmschrijving As String			'"Te inspecteren objecten" op locatieniveau
Dim Bouwgeschiedenis As String
Dim Afwijkingen As String
Dim OnvolledigOnderzoek As String
Dim gs0Onderzoek As String
Dim gs0OnderzoekAdvies As String
Dim ControleStukken As String
Dim ControleOverige As String
Dim ControleOverigeTekst As String
Dim MogelijkAanwezigeToepassingen As String
Dim EerderOnderzoekUitgevoerd As String
Dim EerderUitgeverDoor As String
Dim EerderUitgeverSCA As String
Dim EerderUitgeverDIA As String
Dim EerderUitgeverIDDIA As String
Dim EerderUitgeverRapportnummer As String
Dim EerderUitgeverVrijgave As String
Dim AangeleverdeDocumentenKadKaar As String					'Kadastrale kaart aanwezig
Dim AangeleverdeDocumentenPlattegrond As String				'Situatieschets aanwezig
Dim AangeleverdeDocumentenRapporages As String				'Revisietekeningen aanwezig
Dim AangeleverdeDocumentenFotos As String					'Functioneel ontwerp aanwezig
Dim InterviewBewoners As String
Dim InterviewGebruiker As String
Dim InterviewAannemers As String
Dim InterviewTechnischeDienst As String
Dim InterviewOverige As String
Dim ToekomstigGebruik As String
Dim EerderUitgevoerdOnderzoek() As String
Dim NrEerderUitgevoerdOnderzoek As Integer
Dim VooronderzoekSamenvatting As String
Dim DestructiefWerkUitgevoerdToelichting As String
Dim DestructiefWerkUitgevoerd As String
Dim ECDateStart As String
Dim ECDateEnd As String
Dim ECTimeStart As String
Dim ECTimeEnd As String
Dim ECRemediationCompany As String
Dim ECRemediationHandbookCode As String
Dim ECRemediationHandbookRemarks As String
Dim ECRemediationInventoryCode As String
Dim ECDocumentsApproved As String
Dim ECRemediationCompanyAddress As String
Dim ECRemediationCompanyTown As String
Dim ECRemediationCompanyContact As String
Dim ECRemediationriskclass As String
Dim ECRemediationweather As String
Dim ECRemediationVrijgaveDTA As String
Dim ECRemediationSloopmeldingAanwezig As String
Dim ConclusionSummary As String
Dim ECDecontaminationUnit As String
Dim ECMarks As String
Dim ECStorageOfWaste As String
Dim ECAreaSizeOfInspectionSite As String
Dim ECProjectPlanInAccordanceWith As String
Dim ECRemediationWeatherTemperature As String
Dim ECRemediationSituation As String
Dim ECNotInspectedLocations As String
Dim ECRemediationCompanySC530Certificate As String
Dim ECRemediationDTAOnSite As String
Dim ECRemediationExplanation As String
Dim ECDocumentsRemarks As String
        Dim SafetyPrecautionsRemarks As String
        Dim SafetyPrecautions As String
Dim RemediationConclusionEndRemarks As String
Dim RemediationConclusionEnd As String
Dim LAVSZaaknummer As String
Dim LAVSStatusExport As String
Dim LAVSDatumAcceptatie As String
Dim LAVSDatumMelding As String
Dim LAVSDatumExport As String
Dim LAVSDatumoplevering As String
Dim LAVSProjectnummer As String
Dim LAVSActiveringscode As String
'table 41
Dim Nr41Records As Integer
Dim g41Records() As String
'table 62
Dim Nr62Records As Integer
Dim g62Records() As String
'table 63
Dim Nr63Records As Integer
Dim g63Records() As String
'table 64
Dim Nr64Records As Integer
Dim g64Records() As String
Dim KlantBedNaam As String
Dim KlantAdres As String
Dim KlantPostcode As String
Dim ContTitle As String
Dim ContFore As String
Dim ContLast As String
Dim Telefoon As String
Dim KlantEmail As String
Dim EigenaarNaam As String
Dim EigenaarAdres As String
Dim EigenaarPostcode As String
Dim EigenaarPlaats As String
Dim EigenaarTelefoon As String
Dim EigenaarEmail As String
        Dim LocatieTelefoon As String
        Dim LocatieEmail As String
        Dim LocatieInGebruik As String
Dim Bouwwerk As String
Dim BouwwerkOverige As String
Dim FileLocationLast As String
Dim NrBronnen As Integer
Dim BronnenResearch() As String
Dim NrSublocations As Integer
''' <summary>
''' Top of the nesting. Each SubLocationData carries its own NrSources and Sources array, so a
''' single source is reached as SubLocations(i).Sources(j). NrSublocations is not checked against
''' the array bounds anywhere in this structure.
''' </summary>
Dim SubLocations() As SubLocationData
Dim Autorisatie As String
Dim VervalDatumRapport As String
Dim STARTDATE As String
Dim Repdate As String
Dim PROJAPP As String
Dim XCoordAlg As String
        Dim YCoordAlg As String
        Dim OmvangInspectie As String
        Dim OmvangOnderzoekKort As String
        Dim RisicoBeoordeling As String
        Dim LAVSEindrapport As String
        Dim TYPEONDERZOEK As String
        Dim KlantNummer As String
        Dim KlantAfdeling As String
        Dim Fax As String
        Dim KlantRp As String
        Dim KlantLand As String
Dim FactuurBedNaam As String
Dim FactuurContTitle As String
Dim FactuurContFore As String
        Dim FactuurContLast As String
        Dim FactuurAdres As String
        Dim FactuurPostcode As String
        Dim FactuurNummer As String
        Dim FactuurDebNummer As String
        Dim FactuurPrijsExBTW As String
        Dim FactuurPrijsExBTWTotaal As String
        Dim FactuurBTW As String
        Dim FactuurPrijsInBTW As String
        Dim NaamAsbestBestand As String
        Dim ToelBOnderzoek As String
        Dim BOnderzoekAdvies As String
        Dim RecenteSanering As String
        Dim RecenteSaneringText As String
        Dim CONCLOC() As String
        Dim STDCONC() As String
        Dim Ramingsubtotaal As String
        Dim RamingOnvoorzien As String
        Dim DerdePartijDirectieVoerder As String
        Dim DerdePartijProjectbegeleiding As String
        Dim DerdePartijAsbestverwijderingsbedrijf As String
        Dim DerdePartijLaboVrijgave As String
        Dim DerdePartijAsbestInventarisatieBedrijf As String
        Dim DerdePartijAsbestInventarisatieBedrijfAscert As String
        Dim Ordernummer As String
        Dim AanvullendOnderzoek As String
        Dim AanvullendOnderzoekOptie As String
        Dim AanvullendLuchtonderzoek As String
        Dim AanvullendLuchtonderzoekOptie As String
        Dim GevaarlijkeSituaties As String
        Dim GevaarlijkeSituatiesOptie As String
        Dim AdviesKorteTermijn As String
        ''' <summary>
        ''' With no As clause this field is typed Object rather than String. It holds whatever is
        ''' assigned and reads back as Object, so callers may need a conversion.
        ''' </summary>
        Dim AdviesLangereTermijn
        Dim InventarisatieVolledig As String
        Dim MethodeRisicopunten As String
        Dim giAnalyseresultatenBijlageMode As String
        Dim AnalyseresultatenBijlageNrEmptyPages As String
        Dim giSMARTBijlageMode As String
        Dim SMARTBijlageNrEmptyPages As String
        Dim RamingTotaal As String
        Dim RamingHflEuro As String
        Dim NrValidatiemetingen As Integer
        Dim Validatiemetingen() As String
        Dim NrDigitaleInformatiedragers As Integer
        Dim DigitaleInformatiedragers() As String
        Dim AnalyseresultatenBijlageNrPDF As Integer
        Dim AnalyseresultatenBijlagePDF() As String
        Dim SMARTBijlageNrPDF As Integer
        Dim SMARTBijlagePDF() As String
        Dim DoelVanHetOnderzoek As String
        Dim DoelVanHetOnderzoekSelectie As String
        Dim KeramischeWol As String
        Dim TweedeLezer As String
        Dim factuurReferentie As String
        Dim FactuurVervaldatum As String
        Dim Nr32Records As Integer
        Dim g32Records() As String
        Dim RapportReferentieNummer As String
        Dim RapportVersienummer As String
        Dim RapportStatus As String
        Dim SituatieschetsNrPDF As Integer
        Dim SituatieschetsPDF() As String
        Dim SituatieschetsMode As String
        Dim SituatieschetsBestand As String
        Dim SituatieschetsNrEmptyPages As String
        Dim KadasterkaartMode As String
        Dim KadasterkaartNrPDF As Integer
        Dim KadasterkaartPDF() As String
        Dim KadasterkaartBestand As String
        Dim KadasterkaartNrEmptyPages As String
        Dim ApexLastExport As String
        Dim BInvestigationDisable0Option As String
        Dim PlanningStartDate As String
        Dim PlanningStartTime As String
        Dim PlanningEndDate As String
        Dim PlanningEndTime As String
        Dim PlanningCalamiteit As String
        Dim PlanningInspectors As String
        Dim NotificationCIObject As String
        Dim NotificationCIOther As String
        Dim NotificationCIConditionsOfAccess As String
        Dim NotificationCICalamities As String
        Dim Nr79Records As Integer
        Dim g79Records() As String
        Dim Nr3Records As Integer
        Dim g3Records() As String
        Dim giNr5Records As Integer
        Dim g5Records() As String
        Dim giNr6Records As Integer
        Dim g6Records() As String
        Dim g4Records As String
        Dim LocationNumber As String
        Dim LocationNumberLetter As String
        Dim LocationNumberAddition As String
        Dim TechnischVerantwoordelijke As String
        Dim ReikwijdteOnderzoekToelichting As String
        Dim ReikwijdteOnderzoekNamelijk As String
        Dim OpdrachtgeverLogoNaam As String
        Dim EigenaarLogoNaam As String
        Dim GeschiktheidOnderzoekToelichting As String
        Dim VooronderzoekVoldoet As String
        Dim VooronderzoekVoldoetToelichting As String
        Dim ArbeidsmiddelenVoldoet As String
        Dim ArbeidsmiddelenVoldoetToelichting As String
        Dim ConformWerkplan As String
        Dim ConformWerkplanToelichting As String
        Dim InvestigationPlanUniqueID As String
        Dim InvestigationPlanPre2017 As String
        ''' <summary>
        ''' The only Boolean among these fields; it defaults to False when the structure is created
        ''' without assignment.
        ''' </summary>
        Dim Complex As Boolean
        Dim ProjectGUID As String
        Dim ExtraFieldsComplexAddresses As String
    End Structure
    ''' <summary>
    ''' Every field is a String, including quantities, counts and dates such as
    ''' ObjectHoeveelheidGetal, ObjectHoeveelheidAantal and ObjectDatumInspectie. Any arithmetic or
    ''' date handling must therefore parse these values and cope with Nothing.
    ''' </summary>
    Public Structure SourcesData
        Dim ObjectNaam As String
        Dim ObjectOmschrijving As String
        Dim ObjectHoofdgroep As String
        Dim ObjectAspect As String
        Dim ObjectNaamInspecteur As String
        Dim ObjectDatumInspectie As String
        Dim ObjectOppAsbest As String
        Dim ObjectInspecteerbaarheid As String
        Dim ObjectRedenNietInspecteerbaar As String
        Dim ObjectVermoedenAsbest As String
        Dim ObjectBereikbaarheid As String
        Dim ObjectBevestiging As String
        Dim ObjectRisicoOordeel As String
        Dim Risicoklasse As String
        Dim RisicoklasseVoettekst As String
        Dim ObjectTypeAsbest As String
        Dim ObjectSoortAsbest As String
        Dim ObjectOppStructuur As String
        Dim ObjectOppConditie As String
        Dim ObjectVerwijderingsmethode As String
        Dim ObjectSaneringsUrgentie As String
        Dim ObjectSaneringsUrgentieTekst As String
        Dim ObjectOpmerkingen As String
        Dim ObjectHecht As String
        Dim ObjectBevestigingVermoedenAsbest As String
        Dim ObjectOpmerkingConclusie As String
        Dim ObjectOnvoorzien As String
        Dim ObjectVermoedenAsbestTypeBAdvies As String
        Dim ObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies As String
        Dim ObjectVermoedenAsbestReden As String
        Dim ObjectRisicoKlasseToel As String
        Dim ObjectTypeSanering As String
        Dim ObjectIndex As String
        Dim ObjectHoeveelheidGetal As String
        Dim ObjectHoeveelheidEenheid As String
        Dim ObjectHoeveelheidAantal As String
        Dim ObjectEnriaGebouwdeelBronnenID As String
        Dim ObjectEnriaBronnenID As String
        Dim ObjectBronnummer As String
        Dim ObjectBronnummerVolgnummer As String
        Dim ObjectMonsterRuimte As String
        Dim ObjectMonsterLocatieInRuimte As String
        Dim ObjectDestructiefWerken As String
        Dim ObjectDestructiefWerkenToelichting As String
        Dim ObjectVervolgAanpak As String
        Dim ObjectFunctieBron As String
        Dim ObjectTechnischeInstallatie As String
        Dim ObjectBouwjaar As String
        Dim ObjectRisicoKlasseBinnenBuitenSanering As String
        Dim ObjectRisicoKlasseIntechnium As String
        Dim ObjectRedenNietBemonsterd As String
        Dim ObjectPotentieelRisico As String
        Dim ObjectPotentieelRisicoAanbevelingen As String
        Dim ObjectVerdieping As String
        Dim ObjectBarcode As String
        Dim SourceAllAsbestosRemoved As String
        Dim SourceAsbestosLeftBehind As String
        Dim SourceRemediationOK As String
        Dim SourceRemediationRemarks As String
        Dim AddToLAVS As String
        Dim SourceAllAsbestosRemovedAdjacentParts As String
        Dim SourceAllAsbestosRemovedUnderlyingParts As String
        Dim ObjectCodeOverzicht As String
        Dim StatusInComplex As String
        Dim WaardeGebruiktVoorBRLRisicobeoordeling As String
        Dim ObjectInvloedBuitenaf As String
        Dim ObjectPlaatsProduct As String
        Dim ObjectGebruikRuimte As String
        Dim ObjectLAVSNaamWaarde As String
    End Structure
''' <summary>
''' One entry of APRData_Structure.SubLocations. It owns the SourcesData array for that
''' sub-location, so removing or reordering entries here also moves their sources with them.
''' </summary>
Public Structure SubLocationData
Dim RuimteNaam As String
Dim RuimteOmschrijving As String
Dim RuimteNaamInspecteur As String
Dim RuimteDatumInspectie As String
Dim RuimteIndex As String
Dim RuimteAfmeting As String
Dim RuimteEnriaGebouwID As String
Dim RuimteEnriaGebouwDeelID As String
Dim RuimteAantalruimtes As String
Dim RuimteVermoedenAanwezigheidAsbest As String
Dim RuimteBijzondereOmstandigheden As String
Dim RuimteOpmerkingen As String
Dim RuimteVerdieping As String
Dim RuimteBarcode As String
        Dim RuimteCode As String
        Dim MinimumAantalLuchtMonsters As String
        ''' <summary>
        ''' Declared without an As clause, so the field is typed Object, unlike its String neighbour
        ''' MinimumAantalLuchtMonsters.
        ''' </summary>
        Dim MinimumAantalKleefMonsters
        Dim NrSources As Integer
Dim Sources() As SourcesData
    End Structure

End Class

''' <summary>
''' Friend limits use to the declaring assembly. Each instance keeps its own error list, so a
''' separate instance per validation run keeps results apart.
''' </summary>
Friend Class XmlValidationErrorBuilder

''' <summary>
''' Nothing in the class clears this list, so reusing one instance across several validations
''' returns the errors of all of them together.
''' </summary>
Private _errors As List(Of ValidationEventArgs) =
New List(Of ValidationEventArgs)

''' <summary>
''' The signature matches System.Xml.Schema.ValidationEventHandler, so it can be attached with
''' AddressOf to XmlReaderSettings or to XmlDocument.Validate. Only the event arguments are kept;
''' sender is ignored.
''' </summary>
Public Sub ValidationEventHandler(sender As Object, args As ValidationEventArgs)
' Warnings and any other non-Error severities are dropped, so a document that produces only
' warnings gives GetErrors an empty list.
If args.Severity = XmlSeverityType.Error Then
Me._errors.Add(args)
End If
End Sub

Public Function GetErrors() As String()
' With no errors the result is Nothing rather than an empty array, so callers must test for
' Nothing before reading Length or looping.
If Me._errors.Count = 0 Then Return Nothing

' Starts as a zero-length array (upper bound -1) and grows by one slot per message below.
Dim resultArray As String() = New String(-1) {}
Dim index = 0

For Each e As ValidationEventArgs In Me._errors
' The index is raised before the ReDim, so messages land from index 1 upward and element 0 stays
' Nothing. With two errors, for example, the array has length 3: element 0 is Nothing, and the
' messages sit at 1 and 2.
index += 1
' Preserve keeps the messages already stored while the upper bound grows to match the new index.
ReDim Preserve resultArray(index)
resultArray(index) = e.Message
Next

' Message order follows the order in which the validator raised the events.
Return resultArray
End Function

    ''' <summary>
    ''' Normalises line breaks to a single replacement text. Overridable lets a derived class change
    ''' the rule. A Nothing input raises a NullReferenceException on the first Replace call.
    ''' </summary>
    Public Overridable Function ReplaceCRLF(ByVal inputstring As String, ByVal ReplaceBy As String) As String
        ' replace Chr(13) & Chr(10) and a single Chr(13) by ReplaceBy
        Dim outputstring As String = ""
        ' The full CR LF pair must be replaced before lone CRs. Done the other way round, "a" &
        ' vbCrLf & "b" with ReplaceBy " " would become "a " & vbLf & "b", leaving a stray line
        ' feed.
        outputstring = inputstring.Replace(vbCrLf, ReplaceBy)
        ' This catches carriage returns that had no following line feed. A lone Chr(10) is not
        ' matched by either call and passes through unchanged.
        outputstring = outputstring.Replace(Chr(13), ReplaceBy)
        Return outputstring
    End Function

End Class
