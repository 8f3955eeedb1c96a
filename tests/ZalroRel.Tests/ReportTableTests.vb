''' <summary>Faults of the report tables, through the script keys that write them.</summary>
Partial Public Class ReportTests

    ''' <summary>
    ''' The earlier surveys table with no survey chosen writes its remark as plain text, also a
    ''' remark of one character.
    ''' </summary>
    <Fact>
    Public Sub EarlierSurveyTable_WithoutSurvey_WritesAShortRemark()
        Dim cfg = LoadProject()
        Global5.giNrEerderUitgevoerdOnderzoek = 0
        Dim lsDoc = RunScript(cfg, "EERDERUITGEVOERDONDERZOEKTABEL||||||||-|", "TEKST|Einde|")
        Assert.Equal("-Einde", lsDoc)
    End Sub

    ''' <summary>
    ''' One table a source number with sample names only: a source that passes the filter is shown,
    ''' also when a source of a later room with the same number is filtered out.
    ''' </summary>
    <Fact>
    Public Sub FoundAsbestosTable_SharedNumber_KeepsTheSourceThatPasses()
        Dim cfg = LoadProject()
        ' A second room whose source has the same number B1 and is a technical installation.
        Global1.giNrRecord1 = 2
        Global1.RedimVariabelenRecord1()
        Global1.gsRuimteNaam(2) = "Kelder"
        Global1.giNrRecord2(2) = 1
        Global1.gsObjectNaam(2, 1) = "Leidingisolatie"
        Global1.gsObjectBronnummer(2, 1) = Global1.gsObjectBronnummer(1, 1)
        Global1.gsObjectIndex(2, 1) = "2"
        Global1.gsObjectTechnischeInstallatie(1, 1) = "0"
        Global1.gsObjectTechnischeInstallatie(2, 1) = "1"
        Global5.giNr14Records = 2
        Global5.gs14Records = {"", "14|" & Global1.gsObjectIndex(1, 1) & "|1|M1|", "14|2|1|M2|"}
        ' Flags 11 and 30 shown; sources with a sample only, one table a number, no installations.
        Dim laTonen = New String("0"c, 55).ToCharArray()
        laTonen(10) = "1"c : laTonen(29) = "1"c
        Dim lsRegel = "AANGETROFFENASBESTFOTO|||||||||1|||||" & New String(laTonen) & "||||||1|30#11#|" & New String("|"c, 9) & "2|"
        Dim lsDoc = RunScript(cfg, lsRegel)
        Assert.Equal("Bronnummer|B1|/Bron|Golfplaten dak of Leidingisolatie|/", lsDoc)
    End Sub

    ''' <summary>The complex composition, one row a street: each house number of the street once.</summary>
    <Fact>
    Public Sub ComplexTable_OneRowAStreet_ListsEachHouseNumber()
        Dim cfg = LoadProject()
        ALGEMEE1.giNr3Records = 3
        ALGEMEE1.gs3Records = {"", "3|1|Kerkstraat|12|", "3|1|Kerkstraat|2|", "3|1|Kerkstraat|12|"}
        Dim lsDoc = RunScript(cfg, "COMPLEXSAMENSTELLINGTABEL|||||11000000|||||3|")
        Assert.Equal("Straatnaam|Huisnummer|/Kerkstraat|12 en 2|/", lsDoc)
    End Sub

End Class
