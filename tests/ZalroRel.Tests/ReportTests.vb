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

    ''' <summary>
    ''' The host passes the module a code of its own, so the module refuses it and the host ends with
    ''' exit code 1; behind the check, the module's run reports a missing config folder.
    ''' </summary>
    <Fact>
    Public Sub Start_WithMissingConfigFolder_ReportsTheShortcutMessage()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asbestrpnet.exe") & """ ""-RAP|/no/such/config|/no/P1.apr|||ASBINV|/tmp/P1.docx|x||""")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p = Process.Start(psi)
            Dim lsOut = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Assert.Equal(1, p.ExitCode)
            Assert.Equal("Not activated", lsOut.Trim())
        End Using
        Assert.Contains("Snelkoppeling niet correct", starten.VerwerkRapportSub("/no/such/config|/no/P1.apr|||ASBINV|/tmp/P1.docx|x||", 0, "", "", "-RAP").Message)
    End Sub

    ''' <summary>
    ''' The run as the program starts it from its working folder, with the program's relative paths
    ''' (config folder, project, document and the [Directories] of Asbestrp.ini): behind the module's
    ''' check it finds the config files from that folder and goes on to the Asbestos library, which
    ''' refuses its code (its message answered).
    ''' </summary>
    <Fact>
    Public Sub Run_WithRelativePaths_FindsTheFoldersFromTheCallersFolder()
        Dim lsStart = NewDir(), lsWas = Environment.CurrentDirectory
        Dim lbActief As Boolean
        ' Sets up the shared functions as the start does; the module itself stays not activated.
        Dim loStart As New ZalroRel_Functions("", lbActief)
        Dim cfg = Path.Combine(lsStart, "cfg")
        Directory.CreateDirectory(Path.Combine(cfg, "Projecten", "P100"))
        Directory.CreateDirectory(Path.Combine(cfg, "Centraal"))
        For Each f In {"ASBINV.WW", "Asbestto.lst"}
            IO.File.Copy(Path.Combine(RepoDir(), "013_SolneDor", "config", f), Path.Combine(cfg, "Centraal", Path.GetFileName(f)))
        Next
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "P100.apr"), Path.Combine(cfg, "Projecten", "P100", "P100.apr"))
        IO.File.WriteAllText(Path.Combine(cfg, "Asbestrp.ini"), "[Directories]" & vbCrLf & "Project=./cfg/Projecten/" & vbCrLf & "ConfigCentraal=./cfg/Centraal/" & vbCrLf)
        Dim laMeldingen As New List(Of String)
        Dim loTimer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler loTimer.Tick, Sub()
                                     For Each loBox As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                                         If loBox.Modal AndAlso loBox.Visible Then laMeldingen.Add(loBox.Text) : loBox.DialogResult = System.Windows.Forms.DialogResult.OK : Exit For
                                     Next
                                 End Sub
        Dim loResult As ZalroRel_Functions.result
        Try
            Environment.CurrentDirectory = lsStart
            loTimer.Start()
            loResult = starten.VerwerkRapportSub("./cfg/\|./cfg/Projecten/P100\P100.apr|||ASBINV|./P100.docx|x||", 0, "", "", "-RAP")
        Finally
            loTimer.Dispose()
            Environment.CurrentDirectory = lsWas
        End Try
        Assert.Equal("", loResult.Message)
        Assert.Single(laMeldingen)
        ' The folders and files it found stay found from any other folder.
        Assert.True(Directory.Exists(starten.gsDirConfigCentraal) AndAlso IO.File.Exists(Global5.ObjAprName))
        Assert.Equal(Path.Combine(lsStart, "P100.docx"), starten.gsDocNameFromCommandline)
    End Sub

    ''' <summary>Sets up a config folder from the shipped files and loads it as VerwerkRapportSub does.</summary>
    Private Shared Function LoadConfigFolder() As String
        Dim cfg = NewDir()
        Dim lbActivated As Boolean
        ' Sets up the shared functions as the start does; the module itself stays not activated.
        Dim loStart As New ZalroRel_Functions("", lbActivated)
        For Each f In {"Asbestto.lst", "ASBINV.WW", "Centraal/Blootstellingregistratie Rapporttype.lst", "Centraal/BLOOTST.WW"}
            IO.File.Copy(Path.Combine(RepoDir(), "013_SolneDor", "config", f), Path.Combine(cfg, Path.GetFileName(f)))
        Next
        IO.File.WriteAllText(Path.Combine(cfg, "Asbestrp.ini"), "[Directories]" & vbCrLf & "Project=" & cfg & vbCrLf & "ConfigCentraal=" & cfg & vbCrLf)
        starten.CFDIR = cfg
        starten.gsNameAsbestINI = "Asbestrp.ini"
        starten.LoadGlobals()
        starten.LoadConfig()
        VERTAAL.LAADTEKST(0, "asbestrp.tra")
        VERTAAL.TRANSSCRPT()
        Return cfg
    End Function

    ''' <summary>Loads a project file (the test project P100) into the module as the start does, and returns the config folder.</summary>
    Private Shared Function LoadProject(Optional ByVal lsApr As String = "P100.apr") As String
        Dim cfg = LoadConfigFolder()
        Dim apr = Path.Combine(cfg, Path.GetFileName(lsApr))
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, lsApr), apr)
        Global5.PROJECT = apr
        Global5.PROJSTEM = Path.GetFileNameWithoutExtension(apr)
        Global1.gsDirProject = cfg & "\"
        ALGEMEE1.READAPR()
        Return cfg
    End Function

    ''' <summary>Runs script lines through the interpreter and returns the document: "|" ends a cell, "/" a row.</summary>
    Private Shared Function RunScript(ByVal cfg As String, ParamArray lsRegels() As String) As String
        Global5.SCRFILE = Path.Combine(cfg, "T.WW")
        IO.File.WriteAllLines(Global5.SCRFILE, lsRegels)
        starten.gsDocNameFromCommandline = Path.Combine(cfg, "T.docx")
        WORD0.WWGO(0, True)
        Using zip = ZipFile.OpenRead(starten.gsDocNameFromCommandline), r As New StreamReader(zip.GetEntry("word/document.xml").Open())
            Return System.Text.RegularExpressions.Regex.Replace(r.ReadToEnd().Replace("</w:tc>", "|").Replace("</w:tr>", "/"), "<[^>]+>", "")
        End Using
    End Function

    <Fact>
    Public Sub Script_Keys_ReachTheRoutinesTheyName()
        Dim cfg = LoadProject()
        Global5.gsProjectleider = "P. Bakker"
        Global5.gsGevaarlijkeSituatiesOptie = "1"
        Global5.gsGevaarlijkeSituaties = "Losse platen"
        Dim lsDoc = RunScript(cfg, "PROJECTLEIDER|", "GEVAARLIJKESITUATIESJANEE|||1|1|", "NIETINSPECTEERBAREOBJECTEN|Niet inspecteerbaar:|3|3|||")
        Assert.Contains("P. Bakker", lsDoc)
        Assert.Contains("Ja Losse platen", lsDoc)
        Assert.Contains("Niet inspecteerbaar:Golfplaten dak.", lsDoc)
    End Sub

    ''' <summary>
    ''' The source table of the photo layout: one row a shown field (flags 9 and 11 of RUBRIEK(15)),
    ''' in the order of RUBRIEK(22), each value in the field column.
    ''' </summary>
    <Fact>
    Public Sub SourceTable_ShowsTheFlaggedFieldsInTheGivenOrder()
        Dim cfg = LoadProject()
        Global1.gsObjectOmschrijving(1, 1) = "Dakbeschot"
        Dim lsTonen = New String("0"c, 8) & "101" & New String("0"c, 44)
        Dim lsDoc = RunScript(cfg, "AANGETROFFENASBESTFOTO|Asbest|||||||||||||" & lsTonen & "|||||||11#9#|")
        Assert.EndsWith("AsbestBron|Golfplaten dak|/Materiaal|Dakbeschot|/", lsDoc)
    End Sub

    ''' <summary>
    ''' The found-asbestos chapter of VOORBEELD's report, one table a source number: each field's
    ''' label beside its value, the values of both sources that share the number, and with sample
    ''' names on each sample followed by its lab result.
    ''' </summary>
    <Fact>
    Public Sub FoundAsbestosChapter_LabelsTheFieldsAndMergesTheSourceNumber()
        Dim cfg = LoadProject(Path.Combine(RepoDir(), "013_SolneDor", "config", "Projecten", "VOORBEELD", "VOORBEELD.apr"))
        ' A second source in the kitchen with the same number; a sample of each, M1 analysed.
        Global1.RedimVariabelenRecord2(2)
        Global1.giNrRecord2(1) = 2
        Global1.gsObjectNaam(1, 2) = "Vloertegels"
        Global1.gsObjectBronnummer(1, 2) = "1"
        Global1.gsObjectSoortAsbest(1, 1) = "Chrysotiel" : Global1.gsObjectSoortAsbest(1, 2) = "Amosiet"
        Global1.gsObjectIndex(1, 1) = "1" : Global1.gsObjectIndex(1, 2) = "2"
        Global5.giNr14Records = 2
        Global5.gs14Records = {"", "14|1|1|M1|", "14|2|1|M2|"}
        Global5.giNrAnalyseMonsters = 1
        Global5.gsAnalyseMonsters = {Nothing, New Global5.DefAnalysemonsters With {.Index = 1, .AnlMons = "M1"}}
        Global5.giNrAnalyseResultaten = 1
        Global5.gsAnalyseResultaten = {Nothing, New Global5.DefAnalyseResultaten With {.IndexKoppelAnalysemonsters = 1, .AnalyseNaam = "Chrysotiel", .Meetwaarde = "2-5 %"}}
        Try
            ' Flags 5, 11, 14 and 30 shown, one table a source number, sample names on.
            Dim laTonen = New String("0"c, 55).ToCharArray()
            For Each liFlag In {5, 11, 14, 30} : laTonen(liFlag - 1) = "1"c : Next
            Dim lsDoc = RunScript(cfg, "HOOFDSTUK|Aangetroffen asbest|", "AANGETROFFENASBESTFOTO||||||||||||||" & New String(laTonen) & "||||||1|30#11#5#14#||1|")
            Assert.EndsWith("Aangetroffen asbestBronnummer|1|/Bron|Vloerzeil of Vloertegels|/Asbestsoort(en)|Chrysotiel of Amosiet|/Analyseresultaten|M1: Chrysotiel 2-5 %M2: geen|/", lsDoc)
        Finally
            Global5.giNrAnalyseMonsters = 0
            Global5.giNrAnalyseResultaten = 0
        End Try
    End Sub

    <Fact>
    Public Sub Report_FromProjectFile_WritesTheProjectTextsInScriptOrder()
        Dim cfg = LoadProject()
        Global5.NTOZ = 1
        Global5.TOZ(1) = "Asbestinventarisatie"
        Global5.TOZREPSCR(1) = "ASBINV"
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

    ''' <summary>
    ''' The exposure register overview as 013 starts it ("-BLO|cfg|file.BLR|lst|ini|"): the data file
    ''' that 013 writes, the report type list named by full path, and the script of the layout that
    ''' the data file's header names.
    ''' </summary>
    <Fact>
    Public Sub ExposureOverview_FromDataFile_TotalsEachInspector()
        Dim cfg = LoadConfigFolder()
        Dim blr = Path.Combine(cfg, "BlootstellingsData.BLR")
        Dim lsNul = String.Concat(Enumerable.Repeat("0|", 72))
        IO.File.WriteAllLines(blr, {"1|Blootstelling 2024|20240101|20241231|Overzicht blootstelling|",
            "2|J. de Vries|P100|20240301|" & lsNul & "30|15|45|2|1|3|", "2|A. Smit|P101|20240402|" & lsNul & "0|20|20|0|2|2|",
            "2|J. de Vries|P102|20240503|" & lsNul & "10|5|15|1|1|2|"})
        starten.gsRapRax = "-BLO"
        Global5.ObjAprName = blr
        Global5.NTOZ = 0
        For Each lsRegel In IO.File.ReadAllLines(starten.CheckCfgMap(Path.Combine(cfg, "Blootstellingregistratie Rapporttype.lst")))
            Global5.NTOZ += 1
            Global5.TOZ(Global5.NTOZ) = ZalroRel.General.GetField(lsRegel, 1)
            Global5.TOZREPSCR(Global5.NTOZ) = ZalroRel.General.GetField(lsRegel, 2)
        Next
        starten.gsDocNameFromCommandline = Path.Combine(cfg, "B.docx")
        Dim IFout As Integer
        Try
            ALGEMEE1.READAPR()
            Assert.Equal("Overzicht blootstelling", Global5.TYPEONDERZOEK)
            STARTRAP.AANMAAKRAPPORT(IFout)
        Finally
            starten.gsRapRax = ""
        End Try

        Dim lsText = DocumentText(starten.gsDocNameFromCommandline)
        Assert.Contains("Overzicht Blootstelling 2024", lsText)
        Assert.Matches("01-01-2024\s+tot en met\s+31-12-2024", lsText)
        ' Each inspector once, with the sums of his lines: minutes with asbestos, all minutes, samples.
        Assert.Matches("J\. de Vries\s+40\s+60\s+5\s+A\. Smit\s+0\s+20\s+2", lsText)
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
        ' A script variable is used only after the INPUTBOX that asks for it, and asked once.
        IO.File.WriteAllLines(scr, {"VARIABELE|naam|", "INPUTBOX|Naam?|naam||"})
        WORD0.WWSCRIPT(4, scr, IERR, True)
        Assert.Equal(1, IERR)
        IO.File.WriteAllLines(scr, {"INPUTBOX|Naam?|naam||", "VARIABELE|naam|", "INPUTBOX|Adres?|naam||"})
        WORD0.WWSCRIPT(4, scr, IERR, True)
        Assert.Equal(1, IERR)
        ' Pass 3 checks the data a key needs: LOCATIE without a location address fails.
        Global1.gsLokatieAdres = ""
        IO.File.WriteAllLines(scr, {"LOCATIE|1|"})
        WORD0.WWSCRIPT(3, scr, IERR, True)
        Assert.Equal(1, IERR)
    End Sub

    ''' <summary>The formatting keys: a table of the given columns, filled cell by cell, and text after it.</summary>
    <Fact>
    Public Sub Script_TableKeys_BuildTheTableAndLeaveIt()
        Dim cfg = LoadProject()
        Dim lsDoc = RunScript(cfg, "TABEL|2|1|", "TEKST|Ruimte|", "VOLGENDECEL|", "TEKST|Dak|", "VOLGENDECEL|", "TEKST|Kelder|", "EINDETABEL|", "TEKST|Einde|")
        Assert.EndsWith("Ruimte|Dak|/Kelder||/Einde", lsDoc)
    End Sub

    ''' <summary>A repeat block runs once for each drawing of the attachment.</summary>
    <Fact>
    Public Sub Script_RepeatBlock_RunsOnceForEachDrawing()
        Dim cfg = LoadProject()
        Global5.gsSituatieschetsMode = 2
        Global5.giSituatieschetsNrPDF = 2
        Global5.gsSituatieschetsPDF = {"", "a.pdf", "b.pdf"}
        Try
            Dim lsDoc = RunScript(cfg, "TEKST|Voor|", "REPEATSTART|1|", "TEKST|Tekening|", "REPEATEIND|1|", "TEKST|Na|")
            Assert.Equal("VoorTekeningTekeningNa", lsDoc)
        Finally
            Global5.giSituatieschetsNrPDF = 0
        End Try
    End Sub

    ''' <summary>
    ''' A count, the sentences and the address block from the project data. (The complex fields read
    ''' the "4|" record through the General library, which gives nothing before its activation.)
    ''' </summary>
    <Fact>
    Public Sub Script_CountAndSentences_WriteTheProjectData()
        Dim cfg = LoadProject()
        Global5.gsEigenaar = "Gemeente Utrecht"
        Global1.gsContTitle = "Dhr." : Global1.gsContFore = "P." : Global1.gsContLast = "Jansen"
        Global1.gsKlantAdres = "Markt 3" : Global1.gsKlantPostcode = "3511 AB Utrecht"
        Global5.gsOppervlak = "500" : Global5.gsOppervlakBebouwd = "200"
        Dim lsDoc = RunScript(cfg, "AANTALBRONNEN||", "TEKST|bron|", "EIGENDOMZIN|", "OPPERVLAKTEZIN|", "AANHEF|", "ADRESERING|")
        Assert.StartsWith("1bronDe onderzoekslocatie is eigendom van Gemeente Utrecht.De onderzoekslocatie heeft een oppervlakte van circa 500 m2, waarvan circa 200 m2 bebouwd is.Geachte heer Jansen,", lsDoc)
        Assert.EndsWith("t.a.v. Dhr. P. JansenMarkt 33511 AB Utrecht", lsDoc)
    End Sub

    ''' <summary>The source tables: the results in short and the found asbestos, one row a confirmed source.</summary>
    <Fact>
    Public Sub Script_SourceTables_ListTheConfirmedSources()
        Dim cfg = LoadProject()
        Global1.gsObjectBevestigingVermoedenAsbest(1, 1) = "1"
        Global1.gsRisicoklasse(1, 1) = "2"
        Global5.giNr14Records = 1
        Global5.gs14Records = {"", "14|" & Global1.gsObjectIndex(1, 1) & "|1|M1|"}
        Dim lsDoc = RunScript(cfg, "RESULTATENSAMENVATTING|", "AANGETROFFENASBESTTABEL|", "GENOMENMONSTERS|")
        Assert.Equal("Ruimte|Bron|Risico-klasse|Toelichting|/Zolder|Golfplaten dak|2||/" &
            "BronNr.|Ruimte|Bron|Type asbest|Soort asbest|Monster|Hoeveelheid|RisicoKlasse|/B1|Zolder|Golfplaten dak|||N.v.t.||2|/" &
            "In de volgende tabel is een overzicht gepresenteerd van de genomen asbestmonsters, monstertypen en omschrijvingen:" &
            "Naam ruimte|Bron|Monster|Type|Omschrijving|/Zolder|Golfplaten dak|M1|M||/", lsDoc)
    End Sub

    ''' <summary>
    ''' Values of the project file: its start date, the earlier survey chosen for the report and
    ''' the final inspection of the removal, each written by its key.
    ''' </summary>
    <Fact>
    Public Sub Script_ProjectFileKeys_WriteTheirValues()
        Dim cfg = LoadProject()
        ' The final inspection keys are known in a -RAX run.
        starten.gbFlagRAXMode = True
        VERTAAL.TRANSSCRPT()
        starten.gbFlagRAXMode = False
        Dim lsDoc = RunScript(cfg, "DATUMSTARTPROJECT|", "EERDERUITGEVOERDONDERZOEKDATUMRAPPORT|", "EERDERUITGEVOERDONDERZOEKACTUALISATIE|",
            "EERDERUITGEVOERDONDERZOEKINVENTARISATIETYPE|", "SANERINGVRIJGEGEVENDOORDTA|", "SANERINGSLOOPMELDINGAANWEZIG|", "SANERINGNIETGEINSPECTEERDEDELEN|")
        Assert.Equal("01-02-202412-03-2019JaType ANeeJaKruipruimte", lsDoc)
    End Sub

    ''' <summary>The earlier survey: the single survey as a table, and the surveys of the project file as a table.</summary>
    <Fact>
    Public Sub Script_EarlierSurveyTables_ShowTheSurvey()
        Dim cfg = LoadProject()
        Global5.gsEerderUitgeverDoor = "Bureau Zuid"
        Dim lsDoc = RunScript(cfg, "EERDERUITGEVOERDONDERZOEK|", "EERDERUITGEVOERDONDERZOEKTABEL|")
        Assert.StartsWith("Bedrijf:|Bureau Zuid|/SCA-code:||/", lsDoc)
        Assert.Contains("/Titel|Opsteller|Ascert-code|Kenmerk|Datum|/Inventarisatie 2019|Asbestbureau Noord|SCA-123|R2019-04|", lsDoc)
    End Sub

    ''' <summary>The suspected materials outside the scope: only those rows of the exclusions and limitations.</summary>
    <Fact>
    Public Sub Script_SuspectedMaterialsOutsideScope_ListsOnlyThoseRows()
        Dim cfg = LoadProject()
        Global5.giNrUitslBepZBE = 2
        Global5.gsUitslBepZBE = {"", "70|ALGEMEEN|0|Kelder|Niet bereikbaar|Leidingen|", "70|ALGEMEEN|3|Tuin|Buiten het bouwwerk|Bloembak|"}
        Dim lsDoc = RunScript(cfg, "ASBESTVERDACHTEMATERIALENBUITENTOEPASSINGSGEBIEDTABEL|")
        Assert.Equal("Type|Locatie|Materiaal|Waar te verwachten|Aanvullend onderzoek noodzakelijk|/Buiten toepassingsgebied|Tuin|Bloembak|Buiten het bouwwerk|Nee|/", lsDoc)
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
