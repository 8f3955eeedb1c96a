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

End Class
