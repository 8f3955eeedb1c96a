' Declares the value-type records that carry one project from the data-file readers to the XML
' writers, plus the result and progress records the public methods return. A project is held as
' project, order, owner and client records. Alongside them sit desk research with its sources and
' interviews, previous inventories, an inventory and a verification of removal. It also has
' locations, a complex with sub-complexes, and sublocations nesting sources, samples and analyses.
' Most lists are an array paired with an Nr count; the add routines fill such arrays from index 1
' up to the count. Structures are copied on assignment and ByVal passing, but the arrays inside
' are shared references, so a copy still edits the same list elements.
Imports RALVORIA.Applications.RALVORIA_Applications_Functions

Partial Public Class RALVORIA_ApeX_Functions

    ''' <summary>
    ''' Unset string fields are Nothing, not "". VB string comparison treats Nothing as "", so tests
    ''' such as Value &lt;&gt; "" treat unset and empty alike.
    ''' </summary>
    Public Structure APRDataStructure_Project
        Public IDOrg As String
        Public ID As String
        Public ProjectCode As String
        Public ShortDescription As String
        Public Status As String
        Public StatusCode As String
    End Structure

    ''' <summary>
    ''' One entry of the LAVS message list; it appears only inside APRDataStructure_LAVS.
    ''' </summary>
    Public Structure APRDataStructure_LAVSMessages
        Public ID As String
        Public IDOrg As String
        Public Action As String
        Public Result As String
        Public ResultOfMessage As String
        Public Status As String
        Public IDOfMessage As String
        Public DateSent As String
        Public IDOfNotification As String
        Public ActionDescription As String
    End Structure

    ''' <summary>
    ''' Embedded as the LAVS field of the inventory record, so every inventory carries one.
    ''' LAVSMessages is Nothing until something dimensions it, and NrLAVSMessages is its count.
    ''' Reading an entry before that throws.
    ''' </summary>
    Public Structure APRDataStructure_LAVS
        Public ID As String
        Public IDOrg As String
        Public CaseNumber As String
        Public DateOfAcceptance As String
        Public DateOfNotificationCI As String
        Public DateOfExport As String
        Public DateOfEndDelivery As String
        Public Status As String
        Public Report As String
        Public ProjectCode As String
        Public ActivationCode As String
        Public ExportToComplexModule As String       'System  - False
        Public NrLAVSMessages As Integer
        Public LAVSMessages() As APRDataStructure_LAVSMessages
    End Structure

    ''' <summary>
    ''' Embedded by value in the inventory record, so it exists whenever the inventory does and
    ''' needs no separate creation.
    ''' </summary>
    Public Structure APRDataStructure_ThirdParties
        Public ID As String
        Public IDOrg As String
        Public DirectionManager As String
        Public ProjectSupervision As String
        Public AsbestDisposalCompany As String
        Public LaboClearance As String
        Public AsbestInventoryCompany As String
        Public AsbestInventoryCompanyAscertCode As String
    End Structure


    ''' <summary>
    ''' The largest record: report settings, planning, notification, advice and conclusion fields
    ''' for one inventory. These are followed by count-and-array pairs for limitations, exclusions,
    ''' photos, documents, notes, extra questions, analysis orders and suspected materials. A
    ''' location also embeds one as DataInventory. The conversion methods pass a standalone one as
    ''' APRDataInventory as well.
    ''' </summary>
    Public Structure APRDataStructure_Inventory
        Public ID As String
        Public IDOrg As String
        Public IDInTableSubComplex As Integer
        Public GUID As String
        Public Report As String
        Public TypeOfInventory As String
        Public TypeOfInventoryUniqueID As String
        Public TypeOfInventoryPre2017 As String
        Public TechnicalResponsible As String
        Public NEN2991 As String
        Public ExtraFieldsComplexAddresses As String
        Public CompleteIncomplete As String
        Public RiskAssessment As String  'System Letter
        Public ResearchScale As String
        Public ResearchScaleSummary As String
        Public ResearchScaleDescription As String
        Public ResearchScaleNamely As String
        Public SubjectOfInventory As String
        Public RemarksSubjectOfInventory As String
        Public PurposeOfReport As String
        Public PurposeOfReportDescription As String
        Public ReasonForInventory As String
        Public ProjectPhase As String
        Public ReportReference As String
        Public ReportStatus As String
        Public ReportVersionNumber As String
        Public ReportExpirationDate As String
        Public ReportDate As String
        Public ProjectSpecificRestrictions As String
        Public ConclusionSummary As String
        Public StartDateProject As String
        Public InspectorsGeneral As String
        Public InspectionDateGeneral As String
        Public InspectionTimeGeneral As String
        Public SecondReader As String
        Public DiscrepanciesAndIrregularities As String
        Public MotivationIncompleteInventory As String
        Public StandardConclusion As String
        Public AdditionalConclusion As String
        ''' <summary>
        ''' Each option or advice Boolean here is followed by its text field. A Boolean a reader
        ''' never sets stays False.
        ''' </summary>
        Public AdviceTypeBInventory As Boolean
        Public ExplanationAdviceTypeBInventory As String
        Public AdviceType0Inventory As Boolean
        Public ExplanationAdviceType0Inventory As String
        Public AdditionalResearchOption As Boolean
        Public AdditionalResearch As String
        Public AdditionalAirResearchOption As Boolean
        Public AdditionalAirResearch As String
        Public DangerousSituationsOption As Boolean
        Public DangerousSituations As String
        Public AdviceShortTerms As String
        Public AdviceLongTerms As String
        Public GeneralRemarks As String
        Public AuthorisationDate As String
        Public PlanningStartDate As String
        Public PlanningStartTime As String
        Public PlanningEndDate As String
        Public PlanningEndTime As String
        Public PlanningCalamiteit As String
        Public PlanningInspectors As String
        Public NotificationCIObject As String
        Public NotificationCIOther As String
        Public NotificationCIConditionsOfAccess As String
        Public NotificationCICalamities As String
        Public DestructiveWorkAllowed As Boolean
        Public DestructiveWorkDone As Boolean
        Public DestructiveWorkRemarks As String
        Public SurfaceInspection As Boolean
        Public NotificationCIPrepared As Boolean
        Public PreparedByEnriaImport As Boolean
        Public LimitedPurposeSublocationDescription As String
        Public LimitedPurposeSublocationIndex As Boolean
        Public LocationOfDataFile As String
        Public WorkPlanInAccordance As Boolean
        Public WorkPlanInAccordanceDescription As String
        Public PersonalSafetyEquipmentAvailable As Boolean
        Public PersonalSafetyEquipmentAvailableDescription As String
        ''' <summary>
        ''' Limitations, Exclusions and SuspectedMaterials share
        ''' APRDataStructure_LimitationExclusion. Each array's count is the Nr field declared just
        ''' before it.
        ''' </summary>
        Public NrLimitations As Integer
        Public Limitations() As APRDataStructure_LimitationExclusion
        Public NrExclusions As Integer
        Public Exclusions() As APRDataStructure_LimitationExclusion
        Public ThirdParties As APRDataStructure_ThirdParties
        Public LAVS As APRDataStructure_LAVS
        ''' <summary>
        ''' PhotoInfo and DocumentsInfo hold AdditionalFilesInfo entries. APEXAddPhotoRecord and
        ''' APEXAddDocumentRecord build these and keep the count equal to the highest filled index.
        ''' </summary>
        Public NrPhoto As Integer
        Public PhotoInfo() As AdditionalFilesInfo
        Public NrDocuments As Integer
        Public DocumentsInfo() As AdditionalFilesInfo
        Public NrNotesAndAppointments As Integer
        Public NotesAndAppointments() As APRDataStructure_NotesAndAppointments
        Public NrAnswerExtraQuestions As Integer
        Public AnswerExtraQuestions() As APRDataStructure_AnswerExtraQuestions
        Public NrAnalysisOrders As Integer
        Public AnalysisOrders() As APRDataStructure_AnalysisOrders
        Public NrSuspectedMaterials As Integer
        Public SuspectedMaterials() As APRDataStructure_LimitationExclusion
    End Structure

    ''' <summary>
    ''' One earlier inventory report. The array of these travels with NrPreviousInventories, and its
    ''' own results list with NrResultsOfPreviousInventory.
    ''' </summary>
    Public Structure APRDataStructure_PreviousInventory
        Public ID As String
        Public IDOrg As String
        Public ReportTitle As String
        Public ReportNumber As String
        Public PerformedBy As String
        Public SCACode As String
        Public DIA As String
        Public DIACode As String
        Public ReleaseDate As String
        Public Explanation As String
        Public ShowInReport As Boolean
        Public UpdateOfExistingReport As Boolean
        Public NrResultsOfPreviousInventory As Integer
        Public ResultsOfPreviousInventory() As ResultsOfPreviousInventoryStructure
        Public Type As String
    End Structure

    Public Structure APRDataStructure_OrderInformation
        Public ID As String
        Public IDOrg As String
        Public OrderDescription As String
        Public OrderNumber As String
    End Structure

    ''' <summary>
    ''' The same type serves as owner (APRDataOwner) and client (APRDataClient), so a field added
    ''' here appears in both.
    ''' </summary>
    Public Structure APRDataStructure_CompanyData
        Public ID As String
        Public IDOrg As String
        Public Name As String
        Public Address As String
        Public ZIPCode As String
        Public Town As String
        Public Phone As String
        Public Email As String
        Public ContactPerson As String
        Public ContactPerson_SirMadam As String
        Public ContactPerson_Initials As String
        Public ContactPerson_Lastname As String
        Public ContactPerson_Phone As String
        Public ContactPerson_Email As String
        Public ClientNumber As String
        Public Department As String
    End Structure

    ''' <summary>
    ''' Both readers fill this record, but only the V20 writer receives it. In
    ''' CreateApexXMLFromAPRFile it is dropped when the older writer is chosen.
    ''' </summary>
    Public Structure APRDataStructure_Complex
        Public ID As String
        Public IsComplex As Boolean
        Public ComplexName As String
        Public ComplexCode As String
        Public ComplexAddress As String
        Public ComplexZipcode As String
        Public ComplexPlace As String
        Public ComplexDescription As String
        Public NrPhoto As Integer
        Public PhotoInfo() As AdditionalFilesInfo
    End Structure

    ''' <summary>
    ''' In the V20 conversion the sub-complex array starts empty and travels without a count, so its
    ''' length comes from the array itself. The older conversion starts it with one element and
    ''' NrSubComplex.
    ''' </summary>
    Public Structure APRDataStructure_SubComplex
        Public ID As String
        Public Name As String
        Public IDInTable As Integer
        Public Index As Long
        Public IndexData As String
        Public IndexComplex As Integer
    End Structure

    ''' <summary>
    ''' One address-level record. The older writer receives a single one, APRDataLocation(0) in
    ''' CreateApexXMLFromAPRFile, and the V20 writer the whole array. It embeds its own photo and
    ''' document lists and a full inventory record. Copying a location copies the inventory's scalar
    ''' fields, while their arrays stay shared.
    ''' </summary>
    Public Structure APRDataStructure_Location
        Public IDSubComplex As Integer
        Public IDOrg As String
        Public ID As String
        Public LocationAddress As String
        Public LocationTown As String
        Public LocationNumber As String
        Public LocationNumberLetter As String
        Public LocationNumberAddition As String
        Public IsComplexPart As Boolean 'System - False
        Public LocationID As String
        Public LocationCodeShort As String
        Public LocationExplanation As String
        Public DescriptionComplexPart As String
        Public StatusInMatrix As String
        Public LocationUser As String
        Public LocationUserAddress As String
        Public LocationUserAddressZipcode As String
        Public LocationUserAdressPlace As String
        Public PreviousInventorySummary As String
        Public LocationZIPCode As String
        Public LocationMunicipality As String
        Public X As String
        Public Y As String
        Public Complexcode As String
        Public Surface As String
        Public SurfaceBuilt As String
        Public DescriptionLocation As String
        Public PossiblyPresentAsbestosSources As String
        Public BuildingHistory As String
        Public RecentRemediations As Boolean
        Public RecentRemediationsRemarks As String
        Public LocationInUse As Boolean
        Public LocationPhone As String
        Public LocationEmail As String
        Public FutureUse As String
        Public YearOfConstruction As String
        Public FunctionLocation As String
        Public TechnicalRoom As String
        Public Cellar As String
        Public TypeOfObject As String
        Public Ceiling As String
        Public numberOfFloors As String
        Public CadastralData As String
        Public BuildingType As String
        Public NrPhoto As Integer
        Public PhotoInfo() As AdditionalFilesInfo
        Public NrDocuments As Integer
        Public DocumentsInfo() As AdditionalFilesInfo

        Public DataInventory As APRDataStructure_Inventory
    End Structure

    ''' <summary>
    ''' Passed to both writers next to the inventory. Building with the VerificationOfRemoval
    ''' project type switches gsNameInventoryTable and gsNameFieldInventory_Id to the verification
    ''' names.
    ''' </summary>
    Public Structure APRDataStructure_VerificationOfRemoval
        Public ID As String
        Public IDOrg As String
        Public DateStart As String
        Public DateEnd As String
        Public TimeStart As String
        Public TimeEnd As String
        Public remediationCompany As String
        Public remediationCompanyAddress As String
        Public remediationCompanyTown As String
        Public remediationCompanyContact As String
        Public remediationHandbookCode As String
        Public DocumentsApproved As Boolean
        Public remediationRiskclass As String
        Public Weather As String
        Public SiteReleasedByDTA As Boolean
        Public DemolitionNotificationAvailable As Boolean
        Public DocumentsRemarks As String
        Public RemediationExplanation As String
        Public remediationOK As Boolean
        Public remediationHandbookRemarks As String
        Public remediationEndConclusion As String
        Public SafetyPrecautionsOK As Boolean
        Public SafetyPrecautionsRemarks As String
        Public DecontaminationUnit As Boolean
        Public Marks As Boolean
        Public StorageOfWaste As Boolean
        Public AreaInspectedSite As String
        Public WorkPlanInAccordanceEC As Boolean
        Public WeatherTemperature As String
        Public RemediationSituation As String
        Public RemediationNotInspectedItems As String
        Public RemediationCompanySC530Certificate As Boolean
        Public RemediationDTAOnSite As Boolean
    End Structure

    ''' <summary>
    ''' Passed as APRDataSubLocation with NrSubLocation to both writers. Each one owns its Sources
    ''' list, counted by NrSources, and its photo list.
    ''' </summary>
    Public Structure APRDataStructure_SubLocation
        Public ID As String
        Public IDOrg As String
        Public LocationNumber As Integer
        Public Name As String
        Public ShortCode As String
        Public Description As String
        Public SurfaceArea As String
        Public Conclusion As String
        Public Remarks As String
        Public Floor As String
        Public NumberOfRooms As String
        Public SpecialCircumstances As String
        Public SuspectedPresenceOfAsbestos As String
        Public Barcode As String
        Public VisualFindings As String
        Public VisualFindingsPotentialRisk As String
        Public MinimumNumberAirSamples As String
        Public MinimumNumberKleefSamples As String
        Public NrSources As Integer
        Public Sources() As APRDataStructure_Source
        Public NrPhoto As Integer
        Public PhotoInfo() As AdditionalFilesInfo
    End Structure

    ''' <summary>
    ''' The most detailed nested record. Accessibility checks appear as Boolean/Remarks pairs, and
    ''' inventory-object groups as Present/Remarks/Result triples. Quantity, asbestos type, risk and
    ''' remediation fields follow, then the Samples list counted by NrSamples and the photos.
    ''' </summary>
    Public Structure APRDataStructure_Source
        Public ID As String
        Public IDOrg As String
        Public Name As String
        Public SourceNumber As String
        Public Description As String
        Public ShortCode As String
        Public FunctionOfSource As String
        Public ConcernsTechnicalInstallation As Boolean
        Public YearOfConstruction As String
        Public Floor As String
        Public InspectionDate As String
        Public NameInspector As String
        Public MainGroup As String
        Public Aspect As String
        Public Inspectable As String
        Public ReasonNotInspectable As String
        Public AdditionalInventoryTypeA As Boolean
        Public MoreAsbestosExpected As Boolean
        Public MoreAsbestosExpectedReason As String
        Public EnriaBuildingSourceID As String
        Public EnriaSourceID As String
        Public EnriaSublocationOfSample As String
        Public EnriaLocationOfSampleInSublocation As String
        Public DateTimeStamp As String
        Public PseudoNumber As String
        Public RemediationOK As Boolean
        Public RemediationAsbestosRemovedCompletely As Boolean
        Public RemediationResidue As Boolean
        Public RemediationExplanation As String
        Public RemediationAdjacentPartsOK As Boolean
        Public RemediationUnderlyingPartsOK As Boolean
        Public SufficientLighting As Boolean        'Toegankelijkheid
        Public SufficientLightingRemarks As String
        Public PackagedWasteOrLooseObstaclesExist As Boolean        'Toegankelijkheid
        Public PackagedWasteOrLooseObstaclesExistRemarks As String
        Public SoilCoveredWithFoil As Boolean        'Toegankelijkheid
        Public SoilCoveredWithFoilRemarks As String
        Public SpaceDry As Boolean        'Toegankelijkheid
        Public SpaceDryRemarks As String
        Public SpaceFreeOfDust As Boolean        'Toegankelijkheid
        Public SpaceFreeOfDustRemarks As String
        Public StillAnyAsbestosContainingMaterialPresent As Boolean        'Toegankelijkheid
        Public StillAnyAsbestosContainingMaterialPresentRemarks As String
        Public SurfacesFixated As Boolean
        Public SurfacesFixatedRemarks As String        'Toegankelijkheid
        Public ConstructionPartsPresent As Boolean        'Inventarisatieobjecten
        Public ConstructionPartsRemarks As String        'Inventarisatieobjecten
        Public ConstructionPartsResult As String        'Inventarisatieobjecten
        Public CableDuctsPresent As Boolean        'Inventarisatieobjecten
        Public CableDuctsRemarks As String        'Inventarisatieobjecten
        Public CableDuctsResult As String        'Inventarisatieobjecten
        Public VentilationDuctsPresent As Boolean        'Inventarisatieobjecten
        Public VentilationDuctsRemarks As String        'Inventarisatieobjecten
        Public VentilationDuctsResult As String        'Inventarisatieobjecten
        Public PipesPresent As Boolean        'Inventarisatieobjecten
        Public PipesRemarks As String        'Inventarisatieobjecten
        Public PipesResult As String        'Inventarisatieobjecten
        Public HeatingElementsPresent As Boolean        'Inventarisatieobjecten
        Public HeatingElementsRemarks As String        'Inventarisatieobjecten
        Public HeatingElementsResult As String        'Inventarisatieobjecten
        Public WindowFramesPresent As Boolean        'Inventarisatieobjecten
        Public WindowFramesRemarks As String        'Inventarisatieobjecten
        Public WindowFramesResult As String        'Inventarisatieobjecten
        Public BaseboardsPresent As Boolean        'Inventarisatieobjecten
        Public BaseboardsRemarks As String        'Inventarisatieobjecten
        Public BaseboardsResult As String        'Inventarisatieobjecten
        Public FloorsPresent As Boolean        'Inventarisatieobjecten
        Public FloorsRemarks As String        'Inventarisatieobjecten
        Public FloorsResult As String        'Inventarisatieobjecten
        Public MachinesAndInstallationsPresent As Boolean        'Inventarisatieobjecten
        Public MachinesAndInstallationsRemarks As String        'Inventarisatieobjecten
        Public MachinesAndInstallationsResult As String        'Inventarisatieobjecten
        Public OtherItemsPresent As Boolean        'Inventarisatieobjecten
        Public OtherItemsRemarks As String        'Inventarisatieobjecten
        Public OtherItemsResult As String        'Inventarisatieobjecten
        Public DecoUnitsEtcPresent As Boolean        'Inventarisatieobjecten
        Public DecoUnitsEtcRemarks As String        'Inventarisatieobjecten
        Public DecoUnitsEtcResult As String        'Inventarisatieobjecten
        Public TransitRoutePresent As Boolean        'Inventarisatieobjecten
        Public TransitRouteRemarks As String        'Inventarisatieobjecten
        Public TransitRouteResult As String        'Inventarisatieobjecten
        Public WorkedDestructive As Boolean        'Inventarisatieobjecten
        Public WorkedDestructiveRemarks As String        'Inventarisatieobjecten
        Public AdditionalInventoryTypeB As Boolean        'VervolgOnderzoek
        Public QuantityNumber As String
        Public QuantityValue As String
        Public QuantityDimension As String
        Public QuantityMethodOfDetermining As String        'VervolgOnderzoek
        Public StatusInComplex As String        'VervolgOnderzoek??
        Public WaardeGebruiktVoorBRLRisicobeoordeling As String        'VervolgOnderzoek??
        Public TypeOfAsbestos As String
        Public KindOfAsbestos As String
        Public Reachability As String
        Public DegreeOfAdherence As String
        Public TypeOfAttaching As String
        Public SurfaceStructure As String
        Public SurfaceCondition As String
        Public ContainingAsbestos As Boolean
        Public RiskClass As String
        Public RiskClassFooterText As Boolean        'VervolgOnderzoek
        Public InsideOutsideRemediation As String        'VervolgOnderzoek
        Public Intechnium As Boolean        'VervolgOnderzoek
        Public RiskClassRemark As String        'VervolgOnderzoek
        Public TypeOfRemediation As String        'VervolgOnderzoek
        Public ContinuationApproach As String        'VervolgOnderzoek
        Public RemediationUrgency As String
        Public RemediationUrgencyRemark As String        'VervolgOnderzoek
        Public ProposalDemarcationArea As String        'VervolgOnderzoek
        Public RiskAssessment As Boolean        'VervolgOnderzoek
        Public ProposalApproach As String        'VervolgOnderzoek
        Public RemarksConclusion As String        'VervolgOnderzoek
        Public ExternalInfluence As String        'Overige - NotificationCI
        Public LocationOfProduct As String
        Public ReasonNoSampling As String        'VervolgOnderzoek
        Public AddToLAVS As String        'VervolgOnderzoek
        Public Barcode As String
        Public NrSamples As Integer
        Public Samples() As APRDataStructure_Sample
        Public NrPhoto As Integer
        Public PhotoInfo() As AdditionalFilesInfo
    End Structure

    ''' <summary>
    ''' Belongs to one source's Samples array and holds sampling time, pump and flow fields. Its own
    ''' Analysis list, counted by NrAnalyses, completes the chain sublocation, source, sample,
    ''' analysis.
    ''' </summary>
    Public Structure APRDataStructure_Sample
        Public ID As String
        Public IDOrg As String
        Public SampleCode As String
        Public Type As String
        Public DescriptionMaterial As String
        Public Remarks As String
        Public ReferenceSample As String
        Public DateSample As String
        Public Time As String
        Public BarcodePacking As String
        Public PackingMaterial As String
        Public ActiveMetering As Boolean
        Public SampleVolume As String
        Public DegreeOfAdherence As String
        Public EnriaSampleID As String
        Public EnriaSubLocationOfSample As String
        Public PositionSampleInSubLocation As String
        Public DateTimeStamp As String
        Public PseudoNumber As String
        Public DateTimeStampEnd As String
        Public LocationDescription As String
        Public PumpNumber As String
        Public Instrument As String
        Public FilterType As String
        Public FlowStart As String
        Public FlowEnd As String
        Public NrPhoto As Integer
        Public PhotoInfo() As AdditionalFilesInfo
        Public NrAnalyses As Integer
        Public Analysis() As APRDataStructure_Analysis
    End Structure
    ''' <summary>
    ''' A name and result pair, both strings, so a result keeps exactly the text the reader stored.
    ''' </summary>
    Public Structure APRDataStructure_Analysis
        Public ID As String
        Public IDOrg As String
        Public Name As String
        Public Result As String
    End Structure

    ''' <summary>
    ''' The project's single desk-research record. Its sources and interviews are separate arrays,
    ''' APRDataDeskResearchSources and APRDataInterviews, passed beside it with their own counts.
    ''' </summary>
    Public Structure APRDataStructure_Deskresearch
        Public ID As String
        Public IDOrg As String
        Public Summary As String
        Public IsComplete As Boolean
        Public IsCompleteDescription As String
        Public ChecklistCheckDocuments As Boolean
        Public ChecklistCheckOtherText As String
        Public ChecklistCheckOther As Boolean
        Public ChecklistPossiblyExistingSources As String
        Public ChecklistPreviousInventoryDone As Boolean
        Public ChecklistCadasterPlan As Boolean
        Public ChecklistFloorPlan As Boolean
        Public ChecklistReports As Boolean
        Public ChecklistPhotos As Boolean
        Public ChecklistInterviewResidents As Boolean
        Public ChecklistInterviewUsers As Boolean
        Public ChecklistInterviewContractor As Boolean
        Public ChecklistInterviewTechnicalservice As Boolean
        Public ChecklistInterviewOther As Boolean
    End Structure

    Public Structure APRDataStructure_DeskResearchSources
        Public ID As String
        Public IDOrg As String
        Public Title As String
        Public DateOfRecording As String
        Public Document As String
        Public ConclusionRemarks As String
        Public RecordingPlace As String
        Public SourceOfData As String
        Public Validated As Boolean
        Public Year As String
        Public TypeOfDeskresearch As String
        Public TypeOfDeskresearchIndex As String
        Public ShowInReport As Boolean
        Public DateSaved As String
    End Structure

    ''' <summary>
    ''' Repeats most fields of the desk-research source. It swaps Document and SourceOfData for
    ''' Name, FunctionOfPerson and Phone.
    ''' </summary>
    Public Structure APRDataStructure_Interviews
        Public ID As String
        Public IDOrg As String
        Public Title As String
        Public DateOfRecording As String
        Public ConclusionRemarks As String
        Public RecordingPlace As String
        Public Name As String
        Public FunctionOfPerson As String
        Public Phone As String
        Public Validated As Boolean
        Public Year As String
        Public TypeOfDeskresearch As String
        Public TypeOfDeskresearchIndex As String
        Public ShowInReport As Boolean
        Public DateSaved As String
    End Structure

    ''' <summary>
    ''' Entries of the inventory's NotesAndAppointments list, counted by NrNotesAndAppointments.
    ''' </summary>
    Public Structure APRDataStructure_NotesAndAppointments
        Public ID As String
        Public IDOrg As String
        Public Title As String
        Public DateAdded As String
        Public Document As String
        Public Remark As String
        Public DateSaved As String
    End Structure

    ''' <summary>
    ''' Keeps the samples of an order as text in three forms: SamplesInOrder, IDSamplesInOrder and
    ''' SamplesInOrderRaw.
    ''' </summary>
    Public Structure APRDataStructure_AnalysisOrders
        Public ID As String
        Public IDOrg As String
        Public DateOrder As String
        Public Status As String
        Public IDOrder As String
        Public ClientCode As String
        Public SamplesInOrder As String
        Public IDSamplesInOrder As String
        Public FileName As String
        Public Laboratory As String
        Public Sent As Boolean
        Public SamplesInOrderRaw As String
    End Structure

    ''' <summary>
    ''' Entries of the inventory's AnswerExtraQuestions list, counted by NrAnswerExtraQuestions.
    ''' </summary>
    Public Structure APRDataStructure_AnswerExtraQuestions
        Public ID As String
        Public IDOrg As String
        Public Question As String
        Public Answer As String
        Public NameOfVariable As String
        Public AdditionalResearch As String  'System
        Public TypeOfQuestion As String
        Public Available As String
        Public DescriptionOfLocation As String
    End Structure

    ''' <summary>
    ''' Shared by the inventory's Limitations, Exclusions and SuspectedMaterials lists. Each entry
    ''' carries its own photo list.
    ''' </summary>
    Public Structure APRDataStructure_LimitationExclusion
        Public ID As String
        Public IDOrg As String
        Public Title As String
        Public Material As String
        Public Description As String
        Public AdditionalResearchTypeA As Boolean
        Public AdditionalResearchTypeB As Boolean
        Public AdditionalResearch As String
        Public NrPhoto As Integer
        Public PhotoInfo() As AdditionalFilesInfo
        Public UniqueIndex As String
    End Structure

    ''' <summary>
    ''' Returned by CreateASBFileFromApexXml and CreateAPRFileFromApexXml. A fresh value has Code OK
    ''' (0) and Message Nothing.
    ''' </summary>
    Public Structure CreateASBFileFromApexXML_Result
        Public Code As CreateASBFileFromApexXml_ResultCode
        Public Message As String
    End Structure

    ''' <summary>
    ''' The conversion methods test CInt(Code) &lt;&gt; 0, so only OK and its aliases let a read go
    ''' on to writing. OKNewFileCreated is 1 and stops the conversion.
    ''' </summary>
    Public Structure CreateApexXMLFromDataFile_Result
        Public Code As CreateApexXMLFromDataFile_ResultCode
        Public Message As String
    End Structure

    ''' <summary>
    ''' Entries of a previous inventory's results list, counted by NrResultsOfPreviousInventory.
    ''' </summary>
    Public Structure ResultsOfPreviousInventoryStructure
        Public ID As String
        Public IDOrg As String
        Public Description As String
        Public Material As String
        Public Results As String
        Public DegreeOfAdherence As String
        Public AreaOfInspectedSite As String
        Public Remarks As String   'System Letter
        Public TypeOfAttaching As String
        Public RiskClass As String
    End Structure

    ''' <summary>
    ''' Progress display settings given to the converters. CreateASBFileFromApexXml takes it ByRef.
    ''' CreateAPRFileFromApexXml and GetEerderOnderzoekRecords take it ByVal, so any change made
    ''' below them stays in their copy and never reaches the caller's variable.
    ''' </summary>
    Public Structure VoortGangStruct
        Public Visible As Boolean
        Public text As String
        Public ProgressBarVisible As Boolean
        Public ProgressBarMax As Integer
        Public ProgressBarValue As Integer
        Public TextSubVisible As Boolean
        Public TextSub As String
    End Structure

    ''' <summary>
    ''' Reuses the CreateASBFileFromApexXml_ResultCode values for its Code.
    ''' </summary>
    Public Structure GetEerderOnderzoeken_Result
        Public Code As CreateASBFileFromApexXml_ResultCode
        Public Message As String
    End Structure

    ''' <summary>
    ''' Returned by GetInspectionOrders and SentInspectionExport. A default value already has Code
    ''' OK, which SentInspectionExport also sets explicitly.
    ''' </summary>
    Public Structure Communication_Result
        Public Code As Communication_CodeEnum
        Public Message As String
    End Structure

    ''' <summary>
    ''' One photo or document entry. The add routines set ID to the running count as text and IDOrg
    ''' to "0". Concerns is "Photo" for photos or the caller's text for documents. DescriptionLong
    ''' and Code are filled only for PROJECTDRAWINGS, and ShowInReport stays False unless set.
    ''' </summary>
    Public Structure AdditionalFilesInfo
        Public IDOrg As String
        Public ID As String
        Public Filename As String
        Public Description As String
        Public Type As AdditionalFilesInfoTypeEnum
        Public Concerns As String
        Public ShowInReport As Boolean
        Public ProjectPhoto As Boolean
        Public DescriptionLong As String
        Public Code As String
    End Structure

End Class
