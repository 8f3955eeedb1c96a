Public Class ConversionTests
    ''' <summary>
    ''' Fills the structures the way the program does before an export: one location with its
    ''' inventory, the "General" sub complex, one sublocation with one source.
    ''' </summary>
    Shared Function WriteProjectXml(ByVal loApex As RALVORIA_ApeX_Functions, ByVal XmlFile As String, Optional ByVal Xsd As String = Nothing, Optional ByVal Client As APRDataStructure_CompanyData = Nothing, Optional ByVal EnriaImport As Boolean = False, Optional ByVal EarlierReport As String = Nothing) As CreateApexXMLFromDataFile_Result
        Dim loProject As APRDataStructure_Project
        loProject.ID = "0"
        loProject.ProjectCode = "P4711"
        loProject.ShortDescription = "School Dorpsstraat"
        Dim loInventory As APRDataStructure_Inventory
        loInventory.ID = "0"
        loInventory.TypeOfInventory = "A"
        loInventory.TypeOfInventoryPre2017 = "False"
        loInventory.AdviceShortTerms = "eerste regel" & vbCrLf & "tweede regel"
        loInventory.PreparedByEnriaImport = EnriaImport
        Dim laLocation(0) As APRDataStructure_Location
        laLocation(0).ID = "0"
        laLocation(0).LocationAddress = "Dorpsstraat"
        laLocation(0).LocationNumber = "12"
        laLocation(0).LocationTown = "Ede"
        laLocation(0).LocationZIPCode = "6711AA"
        laLocation(0).DataInventory = loInventory
        Dim laSubComplex(0) As APRDataStructure_SubComplex
        laSubComplex(0).ID = "0"
        laSubComplex(0).Name = "General"
        Dim laSource(1) As APRDataStructure_Source
        laSource(1).ID = "1"
        laSource(1).Name = "Vloerzeil"
        laSource(1).SourceNumber = "1"
        laSource(1).ContainingAsbestos = True
        laSource(1).TypeOfAsbestos = "Chrysotiel"
        Dim laSub(1) As APRDataStructure_SubLocation
        laSub(1).ID = "1"
        laSub(1).LocationNumber = 1
        laSub(1).Name = "Kelder"
        laSub(1).NrSources = 1
        laSub(1).Sources = laSource
        Dim loComplex As APRDataStructure_Complex
        loComplex.ID = "0"
        Dim laPrev(If(EarlierReport Is Nothing, 0, 1)) As APRDataStructure_PreviousInventory
        If EarlierReport IsNot Nothing Then laPrev(1).ID = "1" : laPrev(1).ReportTitle = EarlierReport : laPrev(1).ShowInReport = True
        Dim laDesk(0) As APRDataStructure_DeskResearchSources
        Dim laInterviews(0) As APRDataStructure_Interviews
        Return loApex.CreateApexXMLFromAPRFile(XmlFile, If(Xsd, XsdFile), CreateApexXMLFromAPRFile_ModeCreate.CreateNew,
                                               loProject, laLocation, Nothing, laPrev.Length - 1, laPrev, loInventory, Nothing, Nothing, Client,
                                               Nothing, 0, laDesk, 0, laInterviews, 1, laSub, loComplex, laSubComplex)
    End Function

    <Fact>
    Sub ProjectDataToApexXmlAndBackToAprAndAsbFiles()
        Dim lsFolder = NewFolder()
        Dim loApex = NewApex(lsFolder)
        Dim loResult = WriteProjectXml(loApex, lsFolder & "APEX_O_P4711.XML")
        Assert.Equal(CreateApexXMLFromDataFile_ResultCode.OK, loResult.Code)
        Dim lsXml = File.ReadAllText(lsFolder & "APEX_O_P4711.XML")
        Assert.Contains("<APEX VersionXSD=""2"">", lsXml)
        Assert.Contains("<Name>Vloerzeil</Name>", lsXml)

        Dim liCount As Integer
        Dim loBack = loApex.CreateAPRFileFromApexXml(lsFolder & "APEX_O_P4711.XML", lsFolder, XsdFile, Nothing, liCount)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.OK, loBack.Code)
        Dim laApr = File.ReadAllLines(lsFolder & "P4711.apr")
        Assert.Contains("Dorpsstraat", laApr)
        Assert.Contains("Vloerzeil", laApr)
        Assert.Contains("eerste regel##tweede regel", laApr)

        Dim lsAsbFolder = NewFolder()
        loBack = loApex.CreateASBFileFromApexXml(lsFolder & "APEX_O_P4711.XML", "ASB", lsAsbFolder, XsdFile, Nothing)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.OK, loBack.Code)
        Dim laAsb = Directory.GetFiles(lsAsbFolder)
        Assert.Single(laAsb)
        Dim lsAsb = File.ReadAllText(laAsb(0))
        Assert.Contains("Vloerzeil", lsAsb)
    End Sub

    <Fact>
    Sub SchemaBeforeVersionTwoTakesTheOlderWriter()
        Dim lsFolder = NewFolder()
        File.Copy(XsdFile, lsFolder & "APEX_1.XSD")
        Dim loApex = NewApex(lsFolder)
        Assert.Equal(CreateApexXMLFromDataFile_ResultCode.OK, WriteProjectXml(loApex, lsFolder & "P4711.XML", lsFolder & "APEX_1.XSD").Code)
        Dim lsXml = File.ReadAllText(lsFolder & "P4711.XML")
        Assert.Contains("<APEX VersionXSD=""1"">", lsXml)
        Assert.DoesNotContain("<SubComplex>", lsXml)
    End Sub

    <Fact>
    Sub EarlierInventoryRecordsListTheAsbestosSources()
        Dim lsFolder = NewFolder()
        Dim loApex = NewApex(lsFolder)
        ' The file name is taken after the last backslash, as the program writes its paths.
        WriteProjectXml(loApex, lsFolder & "\P4711.XML")
        Dim lsRecord29 As String = Nothing, liNr62 As Integer, laRecord62() As String = Nothing
        Dim loResult = loApex.GetEerderOnderzoekRecords(lsFolder & "\P4711.XML", Nothing, lsRecord29, liNr62, laRecord62)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.OK, loResult.Code)
        Assert.StartsWith("29|||||P4711|||Inventarisatierapport voor P4711|", lsRecord29)
        Assert.Equal(1, liNr62)
        Assert.StartsWith("62|Kelder, Vloerzeil|Chrysotiel|", laRecord62(1))
    End Sub

    <Fact>
    Sub XmlWithoutProjectCodeIsRefused()
        Dim lsFolder = NewFolder()
        Dim loApex = NewApex(lsFolder)
        WriteProjectXml(loApex, lsFolder & "P4711.XML")
        File.WriteAllText(lsFolder & "P4711.XML", File.ReadAllText(lsFolder & "P4711.XML").Replace("<Projectcode>P4711</Projectcode>", ""))
        Dim liCount As Integer
        Dim loResult = loApex.CreateAPRFileFromApexXml(lsFolder & "P4711.XML", lsFolder, XsdFile, Nothing, liCount)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.NoProjectCodeField, loResult.Code)
        Assert.Empty(Directory.GetFiles(lsFolder, "*.apr"))
    End Sub

    <Fact>
    Sub ClientWithoutPlaceIsExportedByName()
        Dim lsFolder = NewFolder()
        Dim loClient As APRDataStructure_CompanyData
        loClient.ID = "0"
        loClient.Name = "Gemeente Ede"
        Assert.Equal(CreateApexXMLFromDataFile_ResultCode.OK, WriteProjectXml(NewApex(lsFolder), lsFolder & "P4711.XML", Client:=loClient).Code)
        Assert.Contains("<Name>Gemeente Ede</Name>", File.ReadAllText(lsFolder & "P4711.XML"))
    End Sub

    <Fact>
    Sub EnriaImportFlagReachesTheAsbFile()
        Dim lsFolder = NewFolder()
        Dim loApex = NewApex(lsFolder)
        Dim lsAsbFolder = NewFolder()
        WriteProjectXml(loApex, lsFolder & "P4711.XML", EnriaImport:=True)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.OK, loApex.CreateASBFileFromApexXml(lsFolder & "P4711.XML", "ASB", lsAsbFolder, XsdFile, Nothing).Code)
        Dim lsRecord0 = Array.Find(File.ReadAllLines(Directory.GetFiles(lsAsbFolder)(0)), Function(l) l.StartsWith("0|"))
        Assert.Equal("1", lsRecord0.Split("|"c)(27))
    End Sub

    <Fact>
    Sub EarlierReportOfTheLocationReachesTheAprFile()
        Dim lsFolder = NewFolder()
        Dim loApex = NewApex(lsFolder)
        Assert.Equal(CreateApexXMLFromDataFile_ResultCode.OK, WriteProjectXml(loApex, lsFolder & "P4711.XML", EarlierReport:="Rapport 2015").Code)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.OK, loApex.CreateAPRFileFromApexXml(lsFolder & "P4711.XML", lsFolder, XsdFile, Nothing, 0).Code)
        Assert.Contains("Rapport 2015", File.ReadAllText(lsFolder & "P4711.apr"))
    End Sub

    <Fact>
    Sub AprOrAsbFileThatCannotBeWrittenIsReportedAsFailed()
        Dim lsFolder = NewFolder()
        File.Copy(XsdFile, lsFolder & "APEX_1.XSD")
        Dim loApex = NewApex(lsFolder)
        WriteProjectXml(loApex, lsFolder & "P4711.XML")
        WriteProjectXml(loApex, lsFolder & "P4711_1.XML", lsFolder & "APEX_1.XSD")
        ' A folder where the output file would go stops it from being opened.
        Directory.CreateDirectory(lsFolder & "P4711.apr")
        Directory.CreateDirectory(lsFolder & "P4711.ASB")
        GetType(RALVORIA_ApeX_Functions).Assembly.GetType("RALVORIA.APEX.Module1").GetField("gsDirReceivedFilesBeforeProcessing").SetValue(Nothing, lsFolder)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated, loApex.CreateAPRFileFromApexXml(lsFolder & "P4711_1.XML", "", lsFolder & "APEX_1.XSD", Nothing, 0).Code)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated, loApex.CreateAPRFileFromApexXml(lsFolder & "P4711.XML", lsFolder, XsdFile, Nothing, 0).Code)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated, loApex.CreateASBFileFromApexXml(lsFolder & "P4711_1.XML", "ASB", lsFolder, XsdFile, Nothing).Code)
        Assert.Equal(CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated, loApex.CreateASBFileFromApexXml(lsFolder & "P4711.XML", "ASB", lsFolder, XsdFile, Nothing).Code)
    End Sub
End Class
