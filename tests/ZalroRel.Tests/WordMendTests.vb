Imports System.Threading.Tasks

''' <summary>Faults of the Word output routines (WORD0, WORD1), through the script keys that run them.</summary>
Partial Public Class ReportTests

    ''' <summary>
    ''' The building's standard conclusion with a soft line break and a paragraph marker is written
    ''' whole, up to the character after the last marker, and the report does not hang on them.
    ''' </summary>
    <Fact>
    Public Sub Conclusions_StandardConclusionWithLineMarkers_IsWrittenWhole()
        Dim cfg = LoadProject()
        Global5.STDCONC(1) = "0"
        Global5.STDCONCPARA(1) = "Saneren+~Zie bijlage~A"
        Try
            Dim loRun = Task.Run(Function() RunScript(cfg, "CONCLUSIES|10|3|0|0|0|0|0|0|"))
            Assert.True(loRun.Wait(30000), "the report hangs")
            Assert.Equal("SanerenZie bijlageA", loRun.Result)
        Finally
            Global5.STDCONCPARA(1) = ""
        End Try
    End Sub

    ''' <summary>
    ''' Photos numbered 1, 3 and 4 (photo 2 deleted): each is placed once, in the order of its
    ''' number, with its own caption.
    ''' </summary>
    <Fact>
    Public Sub PhotoAppendix_WithAGapInThePhotoNumbers_PlacesEachPhotoOnce()
        Dim cfg = LoadProject()
        Global1.giNr10Records = 3
        Global1.gs10Records = {"", "10|0|a.jpg|Dak|0|1||1|", "10|0|b.jpg|Gevel|0|1||3|", "10|0|c.jpg|Kelder|0|1||4|"}
        Dim lsDoc = RunScript(cfg, "FOTOSBIJLAGEN|1|")
        Assert.Matches("Afbeelding 1: Dak.*Afbeelding 3: Gevel.*Afbeelding 4: Kelder", lsDoc)
    End Sub

    ''' <summary>
    ''' The photo appendix of the suspected sources, where the first photo's file is missing: the
    ''' table has the rows of the one photo found, its picture row and then its caption row.
    ''' </summary>
    <Fact>
    Public Sub SuspectedSourcePhotos_WithAMissingPhotoFile_KeepPictureAndCaptionInTheirRows()
        Dim cfg = LoadProject()
        Global1.gsObjectVermoedenAsbest(1, 1) = "1"
        IO.File.WriteAllText(Path.Combine(cfg, "b.jpg"), "x")
        Global1.giNr10Records = 2
        Global1.gs10Records = {"", "10|" & Global1.gsObjectIndex(1, 1) & "|a.jpg|Dak|0|1||1|", "10|" & Global1.gsObjectIndex(1, 1) & "|b.jpg|Gevel|0|1||2|"}
        Assert.Matches("^\|/Afbeelding \d+ Gevel \|/$", RunScript(cfg, "TYPEBONDERZOEKFOTOBIJLAGE|"))
    End Sub

End Class
