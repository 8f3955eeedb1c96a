Imports System.IO.Compression
Imports ZalroRel

''' <summary>
''' The report module's jobs: its start through asbestrpnet.exe, and a report written from a
''' project file with the shipped script. The report run begins behind the Asbestos library's
''' activation check, which the start does not pass here.
''' </summary>
<Collection("ZalroRel")>
Public Class ReportTests

    Private Shared Function RepoDir() As String
        Dim d = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(d, "013_SolneDor"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    Private Shared Function NewDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "zalrorel_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Private Shared Function DocumentText(ByVal lsDoc As String) As String
        Using zip = ZipFile.OpenRead(lsDoc), r As New StreamReader(zip.GetEntry("word/document.xml").Open())
            Return System.Text.RegularExpressions.Regex.Replace(r.ReadToEnd(), "<[^>]+>", " ")
        End Using
    End Function

    <Fact>
    Public Sub Start_WithMissingConfigFolder_ReportsTheShortcutMessage()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asbestrpnet.exe") & """ ""-RAP|/no/such/config|/no/P1.apr|||ASBINV|/tmp/P1.docx|x||""")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p = Process.Start(psi)
            Dim lsOut = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Assert.Equal(1, p.ExitCode)
            Assert.Contains("Snelkoppeling niet correct", lsOut)
        End Using
    End Sub

    ''' <summary>Sets up a config folder from the shipped files and loads it as VerwerkRapportSub does.</summary>
    Private Shared Function LoadConfigFolder() As String
        Dim cfg = NewDir()
        For Each f In {"Asbestto.lst", "ASBINV.WW"}
            IO.File.Copy(Path.Combine(RepoDir(), "013_SolneDor", "config", f), Path.Combine(cfg, f))
        Next
        IO.File.WriteAllText(Path.Combine(cfg, "Asbestrp.ini"), "[Directories]" & vbCrLf & "Project=" & cfg & vbCrLf & "ConfigCentraal=" & cfg & vbCrLf)
        starten.CFDIR = cfg
        starten.gsNameAsbestINI = "Asbestrp.ini"
        starten.LoadGlobals()
        starten.LoadConfig()
        VERTAAL.TRANSSCRPT()
        Return cfg
    End Function

    <Fact>
    Public Sub Report_FromProjectFile_WritesTheProjectTextsInScriptOrder()
        Dim cfg = LoadConfigFolder()
        Global5.NTOZ = 1
        Global5.TOZ(1) = "Asbestinventarisatie"
        Global5.TOZREPSCR(1) = "ASBINV"
        Dim apr = Path.Combine(cfg, "P100.apr")
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "P100.apr"), apr)
        Global5.PROJECT = apr
        Global5.PROJSTEM = "P100"
        Global1.gsDirProject = cfg & "\"
        ALGEMEE1.READAPR()
        ' The whole V22 file is read in step: a room with one source, and the last fields.
        Assert.Equal("Golfplaten dak", Global1.gsObjectNaam(1, 1))
        Assert.Equal("J. de Vries", ALGEMEE1.gsTechnischVerantwoordelijke)
        starten.gsDocNameFromCommandline = Path.Combine(cfg, "P100.docx")
        Dim IFout As Integer
        STARTRAP.AANMAAKRAPPORT(IFout)

        Dim lsText = DocumentText(starten.gsDocNameFromCommandline)
        Dim liKlant = lsText.IndexOf("Jansen Bouw BV"), liLocatie = lsText.IndexOf("Dorpsstraat 1"), liNummer = lsText.IndexOf("P100")
        Assert.True(liKlant > lsText.IndexOf("Inleiding") And liLocatie > liKlant And liNummer > liLocatie, lsText)
        Assert.Contains("15-02-2024", lsText)
        Assert.Contains("Dak is niet bereikbaar.", lsText)
    End Sub

    <Fact>
    Public Sub Script_Check_RejectsUnknownKeysTooManyFieldsAndMissingFiles()
        Dim cfg = LoadConfigFolder()
        Dim scr = Path.Combine(cfg, "T.WW")
        Dim IERR As Integer

        WORD0.WWSCRIPT(4, Path.Combine(cfg, "ASBINV.WW"), IERR, True)
        Assert.Equal(0, IERR)
        IO.File.WriteAllLines(scr, {"' commentaar", "", "ONBEKEND|x|"})
        WORD0.WWSCRIPT(4, scr, IERR, True)
        Assert.Equal(2, IERR)
        IO.File.WriteAllLines(scr, {"PLAATSNAAM|1|"})
        WORD0.WWSCRIPT(4, scr, IERR, True)
        Assert.Equal(3, IERR)
        WORD0.WWSCRIPT(4, Path.Combine(cfg, "GEEN.WW"), IERR, True)
        Assert.Equal(4, IERR)
        ' Pass 3 checks the data a key needs: LOCATIE without a location address fails.
        Global1.gsLokatieAdres = ""
        IO.File.WriteAllLines(scr, {"LOCATIE|1|"})
        WORD0.WWSCRIPT(3, scr, IERR, True)
        Assert.Equal(1, IERR)
    End Sub

    <Fact>
    Public Sub Text_Markers_BecomeWordCommands()
        Dim lsDoc = Path.Combine(NewDir(), "T.docx")
        Global1.objWdApp = New Microsoft.Office.Interop.Word.Application
        Global1.objWdDoc = Global1.objWdApp.Documents.Add()
        Global5.DDEFLAG = True
        Global5.TEXTVERW = "4"
        Global1.OUTSTR("Een ^bvaste^b plaat ""A""~tweede", True)
        Global1.objWdDoc.SaveAs2(lsDoc)
        Global1.objWdApp = Nothing

        Using zip = ZipFile.OpenRead(lsDoc), r As New StreamReader(zip.GetEntry("word/document.xml").Open())
            Dim lsXml = r.ReadToEnd()
            Assert.Matches("<w:b/></w:rPr><w:t[^>]*>vaste</w:t>", lsXml)
            Assert.Matches("plaat &quot;A&quot;</w:t></w:r></w:p><w:p><w:r><w:t[^>]*>tweede", lsXml)
        End Using
    End Sub

End Class
