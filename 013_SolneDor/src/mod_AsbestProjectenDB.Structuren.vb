Imports RALVORIA.AsbestProjectenDB.RALVORIA_AsbestProjectenDB_Functions

Partial Module mod_AsbestProjectenDB

    ''' <summary>
    ''' The project's structure for the database, filled from the globals as the Fill*Variables
    ''' subs read it back. Lists keep slot 0 empty where the record arrays do; the LAVS messages are
    ''' the 41 records handed in.
    ''' </summary>
    Public Function FillAPRstructures(ByVal sender As Rapportage, ByRef Nr41Records As Integer, ByRef Records41() As String, ByVal lsExtra1 As String, ByVal lsExtra2 As String,
                                      ByVal StatusInfo As RALVORIA.Applications.RALVORIA_Applications_Functions.AsbestProjectenDBStatusInfo) As APRDataStructure_TOTAL
        Dim loAPR As New APRDataStructure_TOTAL With {.SourceTemplates = {}, .lsMatrix = {}}
        With loAPR.lsProject
            .ProjectCode = gsProjnaam
            .ShortDescription = gsProjectOmschrijvingKort
            .Status = StatusInfo.Status
            .StatusCode = StatusInfo.StatusCode
        End With

        Dim loInv As New APRDataStructure_Inventory
        With loInv
            .GUID = gsProjectGUID
            .Report = gsEindrapport
            If gsInvestigationPlan IsNot Nothing AndAlso giInvestigationPlanSelected >= 0 AndAlso giInvestigationPlanSelected < gsInvestigationPlan.Length Then .TypeOfInventoryUniqueID = gsInvestigationPlan(giInvestigationPlanSelected).UniqueID
            .ExtraFieldsComplexAddresses = gsExtraVeldenPerAdres
            .TechnicalResponsible = gsTechnischVerantwoordelijke
            .WorkPlanInAccordance = gsConformWerkplan = "1"
            .WorkPlanInAccordanceDescription = gsConformWerkplanToelichting
            .PersonalSafetyEquipmentAvailable = gsArbeidsmiddelenVoldoet = "1"
            .PersonalSafetyEquipmentAvailableDescription = gsArbeidsmiddelenVoldoetToelichting
            .CompleteIncomplete = gsInventarisatieVolledig
            .RiskAssessment = gsRisicoBeoordeling
            .ResearchScale = gsOmvangInspectie
            .ResearchScaleSummary = gsOmvangOnderzoekKort
            .ResearchScaleDescription = gsReikwijdteOnderzoekToelichting
            .ResearchScaleNamely = gsReikwijdteOnderzoekNamelijk
            Select Case gsOnderwerpInspectie
                Case "1" : .SubjectOfInventory = "Object"
                Case "2" : .SubjectOfInventory = "Bouwwerk"
                Case "3" : .SubjectOfInventory = "Bouwkundige eenheid"
                Case "4" : .SubjectOfInventory = "Deel van een bouwkundige eenheid"
                Case "9" : .SubjectOfInventory = gsOnderwerpInspectieAnders
                Case Else : .SubjectOfInventory = ""
            End Select
            .RemarksSubjectOfInventory = gsOnderwerpInspectieOpmerking
            .PurposeOfReport = gsDoelRapport
            .PurposeOfReportDescription = gsGeschiktheidOnderzoekToelichting
            .ReasonForInventory = gsAanleidingInventarisatie
            .ProjectPhase = gsProjectFase
            .reportScriptType = TYPEONDERZOEK
            .ReportReference = gsRapportReferentieNummer
            .ReportStatus = gsRapportStatus
            .ReportVersionNumber = gsRapportVersienummer
            .ReportExpirationDate = gsVervalDatumRapport
            .ReportDate = gsRepdate
            .StartDateProject = STARTDATE
            .InspectorsGeneral = gsNaamInspecteurs
            .InspectionDateGeneral = gsDatumInspectie
            .InspectionTimeGeneral = gsInspectieTijdstip
            .SecondReader = gsTweedeLezer
            .ProjectSpecificRestrictions = gsProjectSpecifiekeBeperkingen
            .DiscrepanciesAndIrregularities = gsAfwijkingen
            .MotivationIncompleteInventory = gsOnvolledigOnderzoek
            .ConclusionSummary = gsConclusionSummary
            .AdviceTypeBInventory = gsBOnderzoekAdvies = "1"
            .ExplanationAdviceTypeBInventory = gsToelBOnderzoek
            .AdviceType0Inventory = gs0OnderzoekAdvies = "1"
            .ExplanationAdviceType0Inventory = gs0Onderzoek
            .DestructiveWorkDone = gsDestructiefWerkUitgevoerd = "1"
            .DestructiveWorkRemarks = gsDestructiefWerkUitgevoerdToelichting
            .AdditionalResearchOption = gsAanvullendOnderzoekOptie = "1"
            .AdditionalResearch = gsAanvullendOnderzoek
            .AdditionalAirResearchOption = gsAanvullendLuchtonderzoekOptie = "1"
            .AdditionalAirResearch = gsAanvullendLuchtonderzoek
            .DangerousSituationsOption = gsGevaarlijkeSituatiesOptie = "1"
            .DangerousSituations = gsGevaarlijkeSituaties
            .AdviceShortTerms = gsAdviesKorteTermijn
            .AdviceLongTerms = gsAdviesLangereTermijn
            .GeneralRemarks = gsProjectOmschrijving
            .AuthorisationDate = gsAutorisatie
            .NotificationCIObject = gsLocatieObject
            .NotificationCIOther = gsLocatieOverig
            .NotificationCIConditionsOfAccess = gsLocatieToegangsvoorwaarden
            .NotificationCICalamities = gsLocatieCalamiteiten
            .PlanningStartDate = gsPlanningStart
            .PlanningStartTime = gsPlanningStartTijd
            .PlanningEndDate = gsPlanningEindeVerwacht
            .PlanningEndTime = gsPlanningEindeVerwachtTijd
            .PlanningInspectors = gsPlanningUitvoerenDoor
            .PlanningCalamiteit = gsPlanningCalamiteit
            .AnalyseresultatenBijlageMode = giAnalyseresultatenBijlageMode
            .AnalyseresultatenBijlageNrEmptyPages = gsAnalyseresultatenBijlageNrEmptyPages
            .SMARTBijlageMode = giSMARTBijlageMode
            .SMARTBijlageNrEmptyPages = gsSMARTBijlageNrEmptyPages
            .PurposeOfInventory = gsDoelVanHetOnderzoek
            .ToplaagInspectie = ASBinfo.ToplaagInspectie
            .SafetyPrecautions = ASBinfo.SafetyPrecautions
            .SafetyPrecautionsRemarks = ASBinfo.SafetyPrecautionsRemarks
            .RemediationConclusionEnd = ASBinfo.RemediationConclusionEnd
            .RemediationConclusionEndRemarks = ASBinfo.RemediationConclusionEndRemarks
            Dim loDocs As New List(Of AdditionalFilesInfo)
            For i As Integer = 1 To giSituatieschetsNrPDF : loDocs.Add(New AdditionalFilesInfo With {.Concerns = "SITUATION", .Filename = gsSituatieschetsPDF(i)}) : Next
            For i As Integer = 1 To giKadasterkaartNrPDF : loDocs.Add(New AdditionalFilesInfo With {.Concerns = "CADASTER", .Filename = gsKadasterkaartPDF(i)}) : Next
            For i As Integer = 1 To giSMARTBijlageNrPDF : loDocs.Add(New AdditionalFilesInfo With {.Concerns = "SMART", .Filename = gsSMARTBijlagePDF(i)}) : Next
            For i As Integer = 1 To giNrTekeningenProject
                loDocs.Add(New AdditionalFilesInfo With {.Concerns = "PROJECTDRAWINGS", .Description = GetField(gsTekeningenProject(i), 2), .Filename = GetField(gsTekeningenProject(i), 3),
                           .Code = GetField(gsTekeningenProject(i), 4), .DescriptionLong = GetField(gsTekeningenProject(i), 5)})
            Next
            For i As Integer = 1 To giAnalyseresultatenBijlageNrPDF : loDocs.Add(New AdditionalFilesInfo With {.Concerns = "ANALYSESCERTIFICATES", .Filename = gsAnalyseresultatenBijlagePDF(i)}) : Next
            .DocumentsInfo = loDocs.ToArray
        End With
        loAPR.lstAPRDataInventory = New List(Of APRDataStructure_Inventory) From {loInv}

        With loAPR.lsAPRDataDeskresearch
            .Summary = gsVooronderzoekSamenvatting
            .IsComplete = gsVooronderzoekVoldoet = "1"
            .IsCompleteDescription = gsVooronderzoekVoldoetToelichting
        End With
        ' Field 8 "1" to "5" marks an interview, as in the APEX export.
        Dim loBronnen As New List(Of APRDataStructure_DeskResearchSources), loInterviews As New List(Of APRDataStructure_Interviews)
        For i As Integer = 1 To giNrDeskresearchRecords
            Dim r As String = gsDeskresearchRecords(i)
            If {"1", "2", "3", "4", "5"}.Contains(GetField(r, 8)) Then
                loInterviews.Add(New APRDataStructure_Interviews With {.Title = GetField(r, 2), .DateOfRecording = GetField(r, 3), .TypeOfDeskresearch = GetField(r, 4), .ShowInReport = GetField(r, 6) = "1",
                                 .ConclusionRemarks = GetField(r, 7), .TypeOfDeskresearchIndex = GetField(r, 8), .RecordingPlace = GetField(r, 11), .Validated = GetField(r, 17) = "1", .Year = GetField(r, 18)})
            Else
                loBronnen.Add(New APRDataStructure_DeskResearchSources With {.Title = GetField(r, 2), .DateOfRecording = GetField(r, 3), .TypeOfDeskresearch = GetField(r, 4), .Document = GetField(r, 5),
                              .ShowInReport = GetField(r, 6) = "1", .ConclusionRemarks = GetField(r, 7), .TypeOfDeskresearchIndex = GetField(r, 8), .RecordingPlace = GetField(r, 11),
                              .SourceOfData = GetField(r, 14), .Validated = GetField(r, 17) = "1", .Year = GetField(r, 18)})
            End If
        Next
        loAPR.lsAPRDataDeskResearchSources = loBronnen.ToArray
        loAPR.lsAPRDataInterviews = loInterviews.ToArray

        With loAPR.lsAPRDataLAVS
            .CaseNumber = gsLAVSZaaknummer
            .DateOfAcceptance = gsLAVSDatumAcceptatie
            .DateOfNotificationCI = gsLAVSDatumMelding
            .DateOfExport = gsLAVSDatumExport
            .DateOfEndDelivery = gsLAVSDatumoplevering
            .Status = gsLAVSStatusExport
            .Report = gsLAVSEindrapport
            .ProjectCode = gsLAVSProjectcode
            .ActivationCode = gsLAVSActiveringscode
            .ExportToComplexModule = gsLAVSOpnemenInComplex
            Dim loBerichten As New List(Of APRDataStructure_LAVSMessages)
            For i As Integer = 1 To Nr41Records
                Dim r As String = Records41(i)
                loBerichten.Add(New APRDataStructure_LAVSMessages With {.Action = GetField(r, 2), .Result = GetField(r, 3), .ResultOfMessage = GetField(r, 4), .Status = GetField(r, 5),
                                .IDOfMessage = GetField(r, 6), .DateSent = GetField(r, 7), .IDOfNotification = GetField(r, 8), .ActionDescription = GetField(r, 9)})
            Next
            .LAVSMessages = loBerichten.ToArray
        End With

        With loAPR.Invoice
            .AddressedName = gsFactuurBedNaam
            .AddressedContact1 = gsFactuurContTitle
            .AddressedContact2 = gsFactuurContFore
            .AddressedContact3 = gsFactuurContLast
            .AddressedAdress = gsFactuurAdres
            .AddressedPostCodeCity = gsFactuurPostcode
            .DebitorNumber = gsFactuurNummer
            .InvoiceNumber = gsFactuurDebNummer
            .AmmountExVat = gsFactuurPrijsExBTWTotaal
            .Reference = gsfactuurReferentie
            .DueDate = gsFactuurVervaldatum
            .Vatpct = gsFactuurBTW
            .AmmountInclVat = gsFactuurPrijsInBTW
            Dim loRegels As New List(Of APRDataStructure_InvoiceDetails)
            For i As Integer = 1 To giNr32Records
                Dim r As String = gs32Records(i)
                loRegels.Add(New APRDataStructure_InvoiceDetails With {.Description = GetField(r, 2), .quantity = GetField(r, 3), .Unit = GetField(r, 4), .AmmountPerUnit = GetField(r, 5),
                             .Ammount = GetField(r, 6), .Explanation = GetField(r, 7)})
            Next
            .Details = loRegels.ToArray
        End With

        With loAPR.lsAPRDataThirdparties
            .DirectionManager = gsDerdePartijDirectieVoerder
            .ProjectSupervision = gsDerdePartijProjectbegeleiding
            .AsbestDisposalCompany = gsDerdePartijAsbestverwijderingsbedrijf
            .LaboClearance = gsDerdePartijLaboVrijgave
            .AsbestInventoryCompany = gsDerdePartijAsbestInventarisatieBedrijf
            .AsbestInventoryCompanyAscertCode = gsDerdePartijAsbestInventarisatieBedrijfAscert
        End With

        Dim loAntwoorden As New List(Of APRDataStructure_AnswerExtraQuestions)
        For i As Integer = 1 To giNr16Records
            Dim r As String = gs16Records(i)
            loAntwoorden.Add(New APRDataStructure_AnswerExtraQuestions With {.NameOfVariable = GetField(r, 2), .Answer = GetField(r, 3), .AdditionalResearch = GetField(r, 4), .TypeOfQuestion = GetField(r, 5),
                             .Question = GetField(r, 6), .Available = GetField(r, 7), .DescriptionOfLocation = GetField(r, 8)})
        Next
        loAPR.lsAPRDataAnswerExtraQuestions = loAntwoorden.ToArray

        loAPR.lsAPRDataOwner = New APRDataStructure_CompanyData With {.Name = gsEigenaarNaam, .Address = gsEigenaarAdres, .ZIPCode = gsEigenaarPostcode, .Town = gsEigenaarPlaats, .Phone = gsEigenaarTelefoon, .Email = gsEigenaarEmail}
        loAPR.lsAPRDataClient = New APRDataStructure_CompanyData With {.Name = gsKlantBedNaam, .Address = gsKlantAdres, .Town = gsKlantPostcode, .Phone = gsTelefoon, .Email = gsKlantEmail,
            .ContactPerson_Initials = gsContFore, .ContactPerson_SirMadam = gsContTitle, .ContactPerson_Lastname = gsContLast, .ClientNumber = gsKlantNummer, .Department = gsKlantAfdeling}
        loAPR.lsAPRDataOrder = New APRDataStructure_OrderInformation With {.OrderDescription = gsOpdrachtOmschrijving, .OrderNumber = gsOrdernummer}

        Dim loEerder As New List(Of APRDataStructure_PreviousInventory)
        For i As Integer = 1 To giNrEerderUitgevoerdOnderzoek
            Dim r As String = gsEerderUitgevoerdOnderzoek(i)
            loEerder.Add(New APRDataStructure_PreviousInventory With {.PerformedBy = GetField(r, 2), .SCACode = GetField(r, 3), .DIA = GetField(r, 4), .DIACode = GetField(r, 5), .ReportNumber = GetField(r, 6),
                         .ReleaseDate = GetField(r, 7), .Explanation = GetField(r, 8), .ReportTitle = GetField(r, 9), .ShowInReport = GetField(r, 10) = "1", .UpdateOfExistingReport = GetField(r, 11) = "1", .Type = GetField(r, 13)})
        Next
        loAPR.lsAPRDataPrevInventarisations = loEerder.ToArray

        ' Field 3 of the 13 records: "0" exclusion, "1" limitation, "3" suspected material.
        Dim loZBE() As List(Of APRDataStructure_LimitationExclusion) = {New List(Of APRDataStructure_LimitationExclusion), New List(Of APRDataStructure_LimitationExclusion), Nothing, New List(Of APRDataStructure_LimitationExclusion)}
        For i As Integer = 1 To giNrUitslBepZBE
            Dim r As String = gsUitslBepZBE(i)
            Dim liSoort As Integer = Array.IndexOf({"0", "1", "", "3"}, GetField(r, 3))
            If liSoort >= 0 AndAlso loZBE(liSoort) IsNot Nothing Then loZBE(liSoort).Add(New APRDataStructure_LimitationExclusion With {.Title = GetField(r, 4), .Description = GetField(r, 5), .Material = GetField(r, 6), .AdditionalResearch = GetField(r, 7), .UniqueIndex = GetField(r, 9)})
        Next
        loAPR.lsAPRDataExclusions = loZBE(0).ToArray
        loAPR.lsAPRDataLimitations = loZBE(1).ToArray
        loAPR.lsAPRDataSuspectedMaterials = loZBE(3).ToArray

        With loAPR.lsAPRDataLocationUsage
            .LocationMunicipality = gsGemeente
            .Complexcode = gsComplexcode
            .Surface = gsOppervlak
            .SurfaceBuilt = gsOppervlakBebouwd
            .YearOfConstruction = gsBouwjaar
            .FunctionLocation = gsProjectFunctie
            .TechnicalRoom = gsProjectTechnischeRuimte
            .Cellar = gsProjectKelder
            .TypeOfObject = gsProjectTypeObject
            .Ceiling = gsProjectZolder
            .numberOfFloors = gsProjectAantalBouwlagen
            .CadastralData = gsKadastraleGegevens
            .DescriptionLocation = gsLocatieOmschrijving
            .PossiblyPresentAsbestosSources = gsMogelijkAanwezigeToepassingen
            .BuildingHistory = gsBouwgeschiedenis
            .LocationInUse = gsLocatieInGebruik
            .LocationPhone = gsLocatieTelefoon
            .LocationEmail = gsLocatieEmail
            .BuildingType = Left(gsBouwwerk & Space(7), 7) & gsBouwwerkOverige
            .RecentRemediations = gsRecenteSanering = "1"
            .RecentRemediationsRemarks = gsRecenteSaneringText
            .FutureUse = gsToekomstigGebruik
            .PreviousInventorySummary = gsEerderUitgevoerdOnderzoekSamenvatting
        End With

        ' Photos of the 19 and 10 records, told apart by OrgRecordNr.
        Dim loFotos As New List(Of AdditionalFilesInfo)
        For Each lsSoort As String In {"19", "10"}
            Dim liAantal As Integer = If(lsSoort = "19", giNr19Records, giNr10Records)
            For i As Integer = 1 To liAantal
                Dim r As String = If(lsSoort = "19", gs19Records(i), gs10Records(i))
                loFotos.Add(New AdditionalFilesInfo With {.OrgRecordNr = lsSoort, .Code = GetField(r, 2), .Filename = GetField(r, 3), .Description = GetField(r, 4), .ProjectPhoto = GetField(r, 5) = "1", .ShowInReport = GetField(r, 6) = "1"})
            Next
        Next
        loAPR.lsAPRDataPhotoInfo = loFotos.ToArray

        Dim loOrders As New List(Of APRDataStructure_AnalysisOrders)
        For i As Integer = 1 To giNr17Records
            Dim r As String = gs17Records(i)
            loOrders.Add(New APRDataStructure_AnalysisOrders With {.DateOrder = GetField(r, 2), .Status = GetField(r, 3), .IDOrder = GetField(r, 4), .ClientCode = GetField(r, 5), .SamplesInOrder = GetField(r, 6),
                         .IDSamplesInOrder = GetField(r, 7), .FileName = GetField(r, 8), .Laboratory = GetField(r, 10), .Sent = GetField(r, 11) = "1", .SamplesInOrderRaw = GetField(r, 12)})
        Next
        loAPR.lsAPRDataAnalysisOrders = loOrders.ToArray

        loAPR.lsAnalyseProjecten = If(gsAnalyseProjecten, {})
        loAPR.lsAnalyseMonsters = If(gsAnalyseMonsters, {})
        loAPR.lsAnalyseResultaten = If(gsAnalyseResultaten, {})

        ' The rooms (1 records) with their sources (2 records); the samples (14 records) go with the
        ' source whose index stands in their field 2.
        Dim loRuimtes As New List(Of APRDataStructure_SubLocation)
        For liRuimte As Integer = 1 To giNrRecord1
            If gsRuimteNaam(liRuimte) = "" Then Continue For
            Dim loBronnenRuimte As New List(Of APRDataStructure_Source)
            For liBron As Integer = 1 To giNrRecord2(liRuimte)
                If gsObjectNaam(liRuimte, liBron) = "" Then Continue For
                Dim loMonsters As New List(Of APRDataStructure_Sample)
                For i As Integer = 1 To giNr14Records
                    Dim r As String = gs14Records(i)
                    If GetField(r, 2) <> Trim(gsObjectIndex(liRuimte, liBron)) OrElse GetField(r, 4) = "" Then Continue For
                    Dim loMonster As New APRDataStructure_Sample With {.Type = GetField(r, 3), .SampleCode = GetField(r, 4), .DescriptionMaterial = GetField(r, 7), .Remarks = GetField(r, 8),
                        .DegreeOfAdherence = GetField(r, 9), .DateSample = GetField(r, 13), .Time = GetField(r, 14), .BarcodePacking = GetField(r, 15), .PackingMaterial = GetField(r, 16),
                        .ActiveMetering = GetField(r, 17) = "1", .Code2 = GetField(r, 2), .Code19 = GetField(r, 19), .Code20 = GetField(r, 20), .Code21 = GetField(r, 21),
                        .DateTimeStampEnd = GetField(r, 23), .FlowStart = GetField(r, 29), .FlowEnd = GetField(r, 30)}
                    If loMonster.Type = "5" Then
                        loMonster.Type = "5:" & GetField(r, 10)
                        loMonster.SampleCode &= " " & GetField(r, 10)
                    End If
                    loMonsters.Add(loMonster)
                Next
                loBronnenRuimte.Add(New APRDataStructure_Source With {.IDOrg = gsObjectIndex(liRuimte, liBron), .SourceNumber = gsObjectBronnummer(liRuimte, liBron), .Name = gsObjectNaam(liRuimte, liBron),
                    .Description = gsObjectOmschrijving(liRuimte, liBron), .ShortCode = gsObjectCodeOverzicht(liRuimte, liBron), .FunctionOfSource = gsObjectFunctieBron(liRuimte, liBron),
                    .ConcernsTechnicalInstallation = gsObjectTechnischeInstallatie(liRuimte, liBron) = "1", .YearOfConstruction = gsObjectBouwjaar(liRuimte, liBron), .Floor = gsObjectVerdieping(liRuimte, liBron),
                    .InspectionDate = gsObjectDatumInspectie(liRuimte, liBron), .NameInspector = gsObjectNaamInspecteur(liRuimte, liBron), .QuantityNumber = gsObjectHoeveelheidAantal(liRuimte, liBron),
                    .QuantityValue = gsObjectHoeveelheidGetal(liRuimte, liBron), .QuantityDimension = gsObjectHoeveelheidEenheid(liRuimte, liBron), .QuantityMethodOfDetermining = gsObjectHoeveelheidMethode(liRuimte, liBron),
                    .Reachability = gsObjectBereikbaarheid(liRuimte, liBron), .TypeOfAttaching = gsObjectBevestiging(liRuimte, liBron), .RiskClass = gsRisicoklasse(liRuimte, liBron),
                    .InsideOutsideRemediation = BinnenBuiten(gsObjectRisicoKlasseBinnenBuitenSanering(liRuimte, liBron)), .RiskClassRemark = gsObjectRisicoKlasseToel(liRuimte, liBron),
                    .StatusInComplex = gsObjectStatusInComplex(liRuimte, liBron), .WaardeGebruiktVoorBRLRisicobeoordeling = gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liRuimte, liBron),
                    .MainGroup = gsObjectHoofdgroep(liRuimte, liBron), .Aspect = gsObjectAspect(liRuimte, liBron), .Barcode = gsObjectBarcode(liRuimte, liBron), .Inspectable = gsObjectInspecteerbaarheid(liRuimte, liBron),
                    .ReasonNotInspectable = gsObjectRedenNietInspecteerbaar(liRuimte, liBron), .WorkedDestructive = gsObjectDestructiefWerken(liRuimte, liBron) = "1",
                    .WorkedDestructiveRemarks = gsObjectDestructiefWerkenToelichting(liRuimte, liBron), .AdditionalInventoryTypeA = gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(liRuimte, liBron) = "1",
                    .AdditionalInventoryTypeB = gsObjectVermoedenAsbestTypeBAdvies(liRuimte, liBron) = "1", .TypeOfAsbestos = gsObjectTypeAsbest(liRuimte, liBron), .KindOfAsbestos = gsObjectSoortAsbest(liRuimte, liBron),
                    .DegreeOfAdherence = gsObjectHecht(liRuimte, liBron), .ContainingAsbestos = gsObjectBevestigingVermoedenAsbest(liRuimte, liBron) <> "2",
                    .ProposalDemarcationArea = gsObjectVoorstelAfTeBakenenGebied(liRuimte, liBron), .TypeOfRemediation = gsObjectVerwijderingsmethode(liRuimte, liBron),
                    .ContinuationApproach = gsObjectVervolgAanpak(liRuimte, liBron), .RemediationUrgency = gsObjectSaneringsUrgentie(liRuimte, liBron), .RemediationUrgencyRemark = gsObjectSaneringsUrgentieTekst(liRuimte, liBron),
                    .RiskAssessment = gsObjectPotentieelRisico(liRuimte, liBron) = "1", .ProposalApproach = gsObjectPotentieelRisicoAanbevelingen(liRuimte, liBron), .RemarksConclusion = gsObjectOpmerkingConclusie(liRuimte, liBron),
                    .ExternalInfluence = gsObjectInvloedBuitenaf(liRuimte, liBron), .LocationOfProduct = gsObjectPlaatsProduct(liRuimte, liBron), .ReasonNoSampling = gsObjectRedenNietBemonsterd(liRuimte, liBron),
                    .AddToLAVS = gsObjectOpnemenLAVSExport(liRuimte, liBron), .SurfaceStructure = gsObjectOppStructuur(liRuimte, liBron), .SurfaceCondition = gsObjectOppConditie(liRuimte, liBron),
                    .RiskClassFooterText = gsRisicoklasseVoettekst(liRuimte, liBron) = "1", .Intechnium = gsObjectRisicoKlasseIntechnium(liRuimte, liBron) = "1", .Samples = loMonsters.ToArray})
            Next
            loRuimtes.Add(New APRDataStructure_SubLocation With {.IDOrg = liRuimte.ToString, .Name = gsRuimteNaam(liRuimte), .Description = gsRuimteOmschrijving(liRuimte), .ShortCode = gsRuimteCode(liRuimte),
                .SurfaceArea = gsRuimteAfmeting(liRuimte), .Conclusion = CONCLOC(liRuimte + 1), .Remarks = gsRuimteOpmerkingen(liRuimte), .Floor = gsRuimteVerdieping(liRuimte),
                .NumberOfRooms = gsRuimteAantalruimtes(liRuimte), .SpecialCircumstances = gsRuimteBijzondereOmstandigheden(liRuimte), .SuspectedPresenceOfAsbestos = gsRuimteVermoedenAanwezigheidAsbest(liRuimte),
                .Barcode = gsRuimteBarcode(liRuimte), .VisualFindings = gsRuimteVisueleWaarnemingen(liRuimte), .VisualFindingsPotentialRisk = gsRuimteVisueleWaarnemingenPotRisico(liRuimte),
                .MinimumNumberAirSamples = gsRuimteMonstersMinLucht(liRuimte), .MinimumNumberKleefSamples = gsRuimteMonstersMinKleef(liRuimte), .ConclusionStandard = gsConClusionStandardText(liRuimte),
                .Sources = loBronnenRuimte.ToArray})
        Next
        loAPR.lsAPRDataSubLocation = loRuimtes.ToArray

        ' The localised sources of a complex (5 records); a risk class "2A" is kept as "4".
        Dim loMatrix As New List(Of APRDataStructure_Source)
        For i As Integer = 1 To giNr5Records
            Dim r As String = gs5Records(i)
            loMatrix.Add(New APRDataStructure_Source With {.LocationID = GetField(r, 2), .IDOrg = GetField(r, 3), .MainGroup = GetField(r, 4), .Aspect = GetField(r, 5), .NameInspector = GetField(r, 6),
                .InspectionDate = GetField(r, 7), .Inspectable = GetField(r, 9), .ReasonNotInspectable = GetField(r, 10), .ContainingAsbestos = GetField(r, 12) <> "2", .Reachability = GetField(r, 13),
                .TypeOfAttaching = GetField(r, 14), .TypeOfAsbestos = GetField(r, 16), .KindOfAsbestos = GetField(r, 17), .SurfaceStructure = GetField(r, 18), .SurfaceCondition = GetField(r, 19),
                .TypeOfRemediation = GetField(r, 20), .DegreeOfAdherence = GetField(r, 25), .QuantityValue = GetField(r, 26), .QuantityDimension = GetField(r, 27), .QuantityNumber = GetField(r, 28),
                .RiskClass = If(GetField(r, 29) = "2A", "4", GetField(r, 29)), .RiskClassFooterText = GetField(r, 30) = "1", .RemediationUrgency = GetField(r, 32), .RemediationUrgencyRemark = GetField(r, 33),
                .AdditionalInventoryTypeB = GetField(r, 35) = "1", .AdditionalInventoryTypeA = GetField(r, 36) = "1", .RUBR38 = GetField(r, 38), .RUBR41 = GetField(r, 41),
                .WorkedDestructive = GetField(r, 45) = "1", .WorkedDestructiveRemarks = GetField(r, 46), .ContinuationApproach = GetField(r, 47), .FunctionOfSource = GetField(r, 48),
                .ConcernsTechnicalInstallation = GetField(r, 49) = "1", .YearOfConstruction = GetField(r, 50), .RUBR51 = GetField(r, 51), .RUBR52 = GetField(r, 52), .RUBR53 = GetField(r, 53),
                .InsideOutsideRemediation = BinnenBuiten(GetField(r, 54)), .Intechnium = GetField(r, 55) = "1", .ReasonNoSampling = GetField(r, 56), .RiskAssessment = GetField(r, 57) = "1",
                .ProposalApproach = GetField(r, 58), .Floor = GetField(r, 59), .Barcode = GetField(r, 63), .RUBR64 = GetField(r, 64), .RUBR65 = GetField(r, 65), .RUBR66 = GetField(r, 66),
                .RUBR68 = GetField(r, 68), .RUBR69 = GetField(r, 69), .RUBR70 = GetField(r, 70), .ShortCode = GetField(r, 71), .ProposalDemarcationArea = GetField(r, 71),
                .QuantityMethodOfDetermining = GetField(r, 72), .StatusInComplex = GetField(r, 73), .RiskClassRemark = GetField(r, 74), .WaardeGebruiktVoorBRLRisicobeoordeling = GetField(r, 75),
                .RUBR76 = GetField(r, 76), .RUBR75 = GetField(r, 77)})
        Next
        loAPR.SourcesMatrix = loMatrix.ToArray

        With loAPR.lsAPRDataComplex
            .IsComplex = gbComplex
            .ComplexName = GetField(gs4Records, 2)
            .ComplexAddress = GetField(gs4Records, 3)
            .ComplexDescription = GetField(gs4Records, 4)
            .ComplexPlace = GetField(gs4Records, 5)
            .ComplexZipcode = GetField(gs4Records, 6)
            .ComplexCode = GetField(gs4Records, 7)
        End With
        ' As in the APEX export: one sub-complex per 6 record, or a single "General" one outside a
        ' complex, so that the location is read back.
        Dim loSubComplex As New List(Of APRDataStructure_SubComplex)
        For i As Integer = 1 To If(gbComplex, giNr6Records, 0)
            loSubComplex.Add(New APRDataStructure_SubComplex With {.ID = i.ToString, .Index = GetField(gs6Records(i), 2), .Name = GetField(gs6Records(i), 3)})
        Next
        If loSubComplex.Count = 0 Then loSubComplex.Add(New APRDataStructure_SubComplex With {.ID = "0", .Index = "0", .Name = "General"})
        loAPR.lsAPRDataSubComplex = loSubComplex.ToArray

        ' Location 1 holds the address outside a complex and the user of the object; in a complex
        ' the 3 records follow from slot 1.
        Dim loLocaties As New List(Of APRDataStructure_Location) From {New APRDataStructure_Location}
        For i As Integer = 1 To If(gbComplex, giNr3Records, 0)
            Dim r As String = gs3Records(i)
            loLocaties.Add(New APRDataStructure_Location With {.LocationAddress = GetField(r, 3), .LocationNumber = GetField(r, 4), .LocationNumberLetter = GetField(r, 5), .LocationNumberAddition = GetField(r, 6),
                .LocationZIPCode = GetField(r, 7), .LocationTown = GetField(r, 8), .DescriptionComplexPart = GetField(r, 9), .LocationExplanation = GetField(r, 10), .LocationCodeShort = GetField(r, 11),
                .IDSubComplex2 = Val(GetField(r, 12)), .LocationID = GetField(r, 13), .IsComplexPart = GetField(r, 2) = "2"})
        Next
        If loLocaties.Count = 1 Then loLocaties.Add(New APRDataStructure_Location With {.LocationAddress = gsLocationStreet, .LocationNumber = gsLocationNumber, .LocationNumberLetter = gsLocationNumberLetter,
            .LocationNumberAddition = gsLocationNumberAddition, .LocationZIPCode = gsPostcodeLokatie, .LocationTown = gsPlaatsnaam})
        Dim loLocatie1 As APRDataStructure_Location = loLocaties(1)
        loLocatie1.LocationUser = gsGebruikersVanOnderzochteObject
        loLocatie1.LocationUserAddress = gsGebruikersVanOnderzochteObjectAdres
        loLocatie1.LocationUserAddressZipcode = gsGebruikersVanOnderzochteObjectPostcode
        loLocatie1.LocationUserAdressPlace = gsGebruikersVanOnderzochteObjectPlaats
        loLocaties(1) = loLocatie1
        loAPR.lsAPRDataLocation = loLocaties.ToArray
        Return loAPR
    End Function

    Private Function BinnenBuiten(ByVal lsWaarde As String) As String
        Return If(lsWaarde = "1", "Inside", If(lsWaarde = "2", "Outside", ""))
    End Function
End Module
