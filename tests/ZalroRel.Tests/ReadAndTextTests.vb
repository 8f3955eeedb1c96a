Imports ZalroRel

''' <summary>
''' What the report module reads from its files and the texts it composes from them: the exposure
''' data file, the translation table, date lists and quantity lists.
''' </summary>
<Collection("ZalroRel")>
Public Class ReadAndTextTests

    <Fact>
    Public Sub ExposureDataFile_WithAnEmptyLine_KeepsTheRecordsAfterIt()
        Dim blr = Path.Combine(Path.GetTempPath(), "zalrorel_" & Guid.NewGuid().ToString("N") & ".BLR")
        IO.File.WriteAllLines(blr, {"1|Blootstelling 2024|20240101|20241231|Overzicht blootstelling|", "", "2|A. Smit|P101|20240402|"})
        Global5.ObjAprName = blr
        modBlootstelling.READAPRV25()
        Assert.Contains("2|A. Smit|P101|20240402|", starten.gsBLOData)
    End Sub

    <Fact>
    Public Sub TranslationFile_WithALineWithoutNumber_KeepsTheTextsOfTheNumberedLines()
        Dim cfg = Path.Combine(Path.GetTempPath(), "zalrorel_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(cfg)
        IO.File.WriteAllLines(Path.Combine(cfg, "T.tra"), {"0150=Ja, zeker", "Losse regel zonder nummer"})
        Dim laWas = VERTAAL.TEKSTEN, lsCfgWas = starten.CFDIR
        Try
            starten.CFDIR = cfg
            VERTAAL.LAADTEKST(0, "T.tra")
            Assert.Equal("Ja, zeker", VERTAAL.TEKSTEN(150))
            Assert.Contains("0150=Ja, zeker", IO.File.ReadAllLines(Path.Combine(cfg, "T.tra")))
        Finally
            VERTAAL.TEKSTEN = laWas
            starten.CFDIR = lsCfgWas
        End Try
    End Sub

    <Fact>
    Public Sub DateList_WithOneDate_GivesThatDateWhole()
        Dim lsWasOper = Global1.TAALOPER, lsWasRept = Global1.TAALREPT, lsUit = ""
        Try
            Global1.TAALOPER = "UK" : Global1.TAALREPT = "UK"
            Global5.SortlistID = 0
            ALGEMEE1.DATACOMMASPLITS("2020-02-05", lsUit, "1")
            Assert.Equal("5 february 2020", lsUit)
        Finally
            Global1.TAALOPER = lsWasOper : Global1.TAALREPT = lsWasRept
            Global5.SortlistID = 0
        End Try
    End Sub

    <Fact>
    Public Sub QuantityList_WithoutFormulaMarkers_KeepsTheLastCharacter()
        Assert.Equal("12 m2", TXTALG.FormatHoeveelheidAlternative("12 m2|"))
    End Sub

End Class
