Imports IxdeRa.AnalyseResultaten

Public Class AnalyseResultatenTests

    <Fact>
    Sub WritesResultXmlAndReadsItBackIntoTheStructures()
        Dim lsConfig As String = NewFolder("config")
        File.WriteAllText(lsConfig & "LaboratoriumAlgemeen.ini", "[General]" & vbCrLf & "XSDBestanden=" & DataDir & vbCrLf)
        Dim lsProject As String = NewFolder("project")
        Dim ar As New IxdeRa.AnalyseResultaten With {.Activation = "ACTIVATION_KEY_PLACEHOLDER"}

        Dim project As New DefAnalyseprojecten With {.IDOpdracht = "7", .IdOpdrachtLaboratorium = "8", .ProjectCode = "P1", .Certificaatnummer = "C-1"}
        Dim monsters() As DefAnalysemonsters = {Nothing, New DefAnalysemonsters With {.Index = 1, .idAnlMons = "1", .idAnlMonsLaboratorium = "11", .AnlMons = "M1"}}
        Dim resultaten() As DefAnalyseResultaten = {Nothing, New DefAnalyseResultaten With {.IndexKoppelAnalysemonsters = 1, .AnalyseNaam = "Chrysotiel", .Meetwaarde = "2-5%"}}
        Assert.Equal("OK", ar.SchrijfXMLAnalyseresultaten(project, 1, monsters, 1, resultaten, lsProject & "R_P1_1.xml", DataDir & "\ALXML-R_1_0_0.XSD"))

        Dim liP, liM, liR As Integer, lsP() As DefAnalyseprojecten = Nothing, lsM() As DefAnalysemonsters = Nothing, lsR() As DefAnalyseResultaten = Nothing
        Assert.Equal("OK", ar.LeesAnalyseresultatenAll("Test", lsProject, "P1", lsConfig, lsConfig, liP, lsP, liM, lsM, liR, lsR))

        Assert.Equal(1, liP)
        Assert.Equal("C-1", lsP(1).Certificaatnummer)
        Assert.Equal(1, liM)
        Assert.Equal("M1", lsM(1).AnlMons)
        Assert.Equal(1, liR)
        Assert.Equal("2-5%", lsR(1).Meetwaarde)
        Assert.Equal(lsM(1).Index, lsR(1).IndexKoppelAnalysemonsters)
    End Sub

    <Fact>
    Sub ReadsAnAnlFileWhoseLastSampleRunsToTheEndOfTheFile()
        Dim lsProject As String = NewFolder("project")
        File.WriteAllText(lsProject & "P1.anl", "Projekt    : Testproject" & vbCrLf & "Datum" & vbCrLf & "M1" & vbCrLf & "Chrysotiel")
        Dim liP, liM, liR As Integer, lsP() As DefAnalyseprojecten = Nothing, lsM() As DefAnalysemonsters = Nothing, lsR() As DefAnalyseResultaten = Nothing

        Assert.Equal("OK", New IxdeRa.AnalyseResultaten().LeesAnalyseresultatenAll("Test", lsProject, "P1", lsProject, lsProject, liP, lsP, liM, lsM, liR, lsR))

        Assert.Equal(1, liM)
        Assert.Equal("M1", lsM(1).AnlMons)
        Assert.Equal(1, liR)
        Assert.Equal("Chrysotiel", lsR(1).AnalyseNaam)
    End Sub

    <Fact>
    Sub FetchesResultFilesAndAttachmentsFromLabServer()
        Dim lsRoot As String = NewFolder("ftp")
        Directory.CreateDirectory(lsRoot & "resultaten")
        File.WriteAllText(lsRoot & "resultaten" & Path.DirectorySeparatorChar & "R_P1_1.xml", "<LabResultaat/>")
        File.WriteAllText(lsRoot & "resultaten" & Path.DirectorySeparatorChar & "R_P1_1.pdf", "%PDF")
        File.WriteAllText(lsRoot & "resultaten" & Path.DirectorySeparatorChar & "R_P2_1.xml", "<LabResultaat/>")
        Dim server As New FtpServer.LocalFtpServer(lsRoot, "lab", "geheim")
        Dim lsProject As String = NewFolder("project")
        Dim lsConfig As String = NewConfig("")
        Dim liFiles, liBijlagen As Integer, lsFiles() As String = Nothing, lsBijlagen() As String = {""}

        Dim lsResult As String = New IxdeRa.AnalyseResultaten().HaalResultatenBestandenOp("P1", "TestLab", "ftp://127.0.0.1:" & server.Port & "/", "lab", "geheim", "2", "",
            liFiles, lsFiles, liBijlagen, lsBijlagen, lsProject, lsConfig, 1, lsConfig & "LaboratoriumLogin.ini", "0", New RALVORIA.General.Voortgang)
        server.Stop()

        Assert.Equal("OK", lsResult)
        Assert.Equal({lsProject & "R_P1_1.xml"}, lsFiles.Skip(1).ToArray)
        Assert.Equal({lsProject & "R_P1_1.pdf"}, lsBijlagen.Skip(1).ToArray)
        Assert.Equal("%PDF", File.ReadAllText(lsProject & "R_P1_1.pdf"))
        Assert.Equal({"R_P2_1.xml"}, Directory.GetFiles(lsRoot & "resultaten").Select(Function(f) Path.GetFileName(f)).ToArray)
    End Sub
End Class
