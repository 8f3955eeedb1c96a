Imports RALVORIA.AsbestProjectenDB.RALVORIA_AsbestProjectenDB_Functions

Partial Module mod_AsbestProjectenDB

    ''' <summary>
    ''' The project's structure for the database, filled from the globals as the Fill*Variables
    ''' subs read it back: the project, the complex with its sub-complexes (4- and 6-records) and
    ''' the use of the location. The lists start empty, so that a loaded project has each of them.
    ''' </summary>
    Public Function FillAPRstructures(ByVal sender As Rapportage, ByRef Nr41Records As Integer, ByRef Records41() As String, ByVal lsExtra1 As String, ByVal lsExtra2 As String,
                                      ByVal StatusInfo As RALVORIA.Applications.RALVORIA_Applications_Functions.AsbestProjectenDBStatusInfo) As APRDataStructure_TOTAL
        Dim loAPR As New APRDataStructure_TOTAL With {
            .lstAPRDataInventory = New List(Of APRDataStructure_Inventory), .lsAPRDataLocation = {}, .lsAPRDataSubLocation = {}, .SourcesMatrix = {}, .SourceTemplates = {},
            .lsAnalyseProjecten = {}, .lsAnalyseMonsters = {}, .lsAnalyseResultaten = {}, .lsAPRDataDeskResearchSources = {}, .lsAPRDataInterviews = {},
            .lsAPRDataAnswerExtraQuestions = {}, .lsMatrix = {}, .lsAPRDataPrevInventarisations = {}, .lsAPRDataExclusions = {}, .lsAPRDataLimitations = {},
            .lsAPRDataSuspectedMaterials = {}, .lsAPRDataAnalysisOrders = {}, .lsAPRDataPhotoInfo = {}}
        loAPR.lsProject.ProjectCode = gsProjnaam
        loAPR.lsProject.ShortDescription = gsProjectOmschrijvingKort
        With loAPR.lsAPRDataComplex
            .IsComplex = If(gbComplex, "1", "0")
            .ComplexName = gsRALVORIAGeneral.GetField(gs4Records, 2)
            .ComplexAddress = gsRALVORIAGeneral.GetField(gs4Records, 3)
            .ComplexDescription = gsRALVORIAGeneral.GetField(gs4Records, 4)
            .ComplexPlace = gsRALVORIAGeneral.GetField(gs4Records, 5)
            .ComplexZipcode = gsRALVORIAGeneral.GetField(gs4Records, 6)
            .ComplexCode = gsRALVORIAGeneral.GetField(gs4Records, 7)
        End With
        Dim loSubComplex As New List(Of APRDataStructure_SubComplex)
        For liRecord As Integer = 1 To giNr6Records
            loSubComplex.Add(New APRDataStructure_SubComplex With {.ID = liRecord.ToString, .Index = gsRALVORIAGeneral.GetField(gs6Records(liRecord), 2), .Name = gsRALVORIAGeneral.GetField(gs6Records(liRecord), 3)})
        Next
        loAPR.lsAPRDataSubComplex = loSubComplex.ToArray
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
            .RecentRemediations = CStr(gsRecenteSanering = "1")
            .RecentRemediationsRemarks = gsRecenteSaneringText
            .FutureUse = gsToekomstigGebruik
            .PreviousInventorySummary = gsEerderUitgevoerdOnderzoekSamenvatting
        End With
        Return loAPR
    End Function
End Module
