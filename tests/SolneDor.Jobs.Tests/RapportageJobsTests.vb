''' <summary>
''' The jobs of the project form, each started from the shipped example project opened from the
''' main menu, as a user starts them.
''' </summary>
Public Class RapportageJobsTests

    ''' <summary>
    ''' Opens VOORBEELD, as shipped, from the main menu and runs the job while the form is shown
    ''' (message boxes are answered with Yes and their texts returned), then closes the form.
    ''' </summary>
    Private Shared Function MetProject(loJob As Action(Of Rapportage), Optional lDialoog As Action(Of Form) = Nothing) As List(Of String)
        Start()
        ' The script keys, as Sub Main sets them at its start.
        TRANSSCRPT()
        ' Each job starts from the project as shipped.
        HerstelProject("VOORBEELD")
        MetOpenProject(loJob, DialogResult.Yes, lDialoog)
        Return New List(Of String)(Meldingen)
    End Function

    <Fact>
    Public Sub GenerateReportSavesTheProjectRunsTheReportModuleAndLocksTheProjectAgain()
        Dim lbZichtbaar As Boolean
        Dim loSlot As Exception = Nothing
        Dim lsHost As String = ""
        Dim laBoxes = MetProject(Sub(frm)
                                     lsHost = VolgAsbestrpnet()
                                     frm.mnRapportGenereer.PerformClick()
                                     lbZichtbaar = frm.Visible
                                     loSlot = Record.Exception(Sub() File.ReadAllText(gsAPRFilenaam))
                                 End Sub)
        ' The script validated, the module got the program's own paths and stopped at its activation check, and the form is back.
        Assert.Equal("-RAP|" & gsDirConfig & "|" & gsAPRFilenaam & "||||", File.ReadAllText(lsHost & ".arg"))
        Assert.Equal({"Not activated", "1"}, {File.ReadAllText(lsHost & ".out").Trim(), File.ReadAllText(lsHost & ".rc").Trim()})
        Assert.Empty(laBoxes)
        Assert.True(lbZichtbaar)
        Assert.IsType(Of IOException)(loSlot)
        Dim lsApr = File.ReadAllText(gsAPRFilenaam)
        Assert.Contains("Voorbeeld Opdrachtgever", lsApr)
        Assert.Contains("Asbestinventarisatie", lsApr)
    End Sub

    <Fact>
    Public Sub WizardReportStepHandsTheProjectsPathsToTheReportGenerator()
        Dim lsHost As String = "", lsRapport As String = ""
        Dim lbKlaar As Boolean = True
        Dim laBoxes = MetProject(Sub(frm)
                                     lsHost = VolgAsbestrpnet()
                                     ' The report goes two folders above the step 1 document, into the subfolder VOORBEELD.
                                     Dim loDocument As New CompletionWizardSteps With {.Order = 1, .GeneratedDoc = DirConfig & "Projecten\VOORBEELD\Veldwerk.docx"}
                                     Dim loStap As New CompletionWizardSteps With {.Order = 2, .DisplayText = "Rapport", .Parameters = New List(Of String) From {"ASBINV", "Rapport_", "", "", "1", "VOORBEELD"}}
                                     lbKlaar = CreateRepport(Nothing, loStap, New List(Of CompletionWizardSteps) From {loDocument, loStap})
                                     lsRapport = loStap.GeneratedDoc
                                 End Sub)
        Assert.Equal(DirConfig & "Projecten\VOORBEELD\Rapport_VOORBEELD.docx", lsRapport)
        Assert.Equal("-RAP|" & gsDirConfig & "|" & gsAPRFilenaam & "|||ASBINV|" & lsRapport & "|ASBINV|", File.ReadAllText(lsHost & ".arg"))
        ' The generator stops at its activation check: the step is not done.
        Assert.Equal({"Not activated", "1"}, {File.ReadAllText(lsHost & ".out").Trim(), File.ReadAllText(lsHost & ".rc").Trim()})
        Assert.False(lbKlaar)
        Assert.Equal({"taak Rapport is niet correct uitgevoerd"}, laBoxes)
    End Sub

    ''' <summary>
    ''' The shipped wizard from the project form's toolbar: Uitvoeren asks for the field form in a file dialog,
    ''' which returns its path with "/", and the report step takes the project folder from it.
    ''' </summary>
    <Fact>
    Public Sub WizardReportStepFindsTheProjectFolderOfTheFieldFormChosenInTheFileDialog()
        Dim lsHost As String = "", lsVeldwerk As String = "", lsStand As String = ""
        Dim lbGeklikt As Boolean
        Dim loFout As Exception = Nothing
        ' Sub Main shows the wizard's button when the central folder holds its steps.
        gsFlagCompletionWizard = "1"
        Dim laBoxes = MetProject(Sub(frm)
                                     lsHost = VolgAsbestrpnet()
                                     ' The field form in the project's Veldwerk folder; the report goes into the Rapport folder beside it.
                                     Directory.CreateDirectory(DirConfig & "Projecten/VOORBEELD/Veldwerk")
                                     Directory.CreateDirectory(DirConfig & "Projecten/VOORBEELD/Rapport")
                                     lsVeldwerk = DirConfig & "Projecten/VOORBEELD/Veldwerk/schets.pdf"
                                     File.WriteAllText(lsVeldwerk, "%PDF-1.4")
                                     frm.tstrpMnCompletionWizard.PerformClick()
                                     Dim laStappen = ReadStepsConfig()
                                     lsStand = String.Join(",", laStappen(0).Completed, laStappen(0).GeneratedDoc, laStappen(1).Completed, laStappen(1).GeneratedDoc, frm.Visible)
                                 End Sub, Sub(loDialoog)
                                              Dim loWizard = TryCast(loDialoog, frmCompletionWizard)
                                              If loWizard Is Nothing Then
                                                  KiesBestand(Function() lsVeldwerk)(loDialoog)
                                              ElseIf Not lbGeklikt Then
                                                  lbGeklikt = True
                                                  ' Clicked from the message loop, so that the timer answers the steps' dialogs meanwhile; an exception
                                                  ' there would end every window of the program under Mono.
                                                  loWizard.BeginInvoke(Sub()
                                                                           loFout = Record.Exception(Sub() loWizard.btnUitvoeren.PerformClick())
                                                                           loWizard.Close()
                                                                       End Sub)
                                              End If
                                          End Sub)
        gsFlagCompletionWizard = "0"
        Assert.Null(loFout)
        Dim lsRapport = DirConfig & "Projecten/VOORBEELD/Rapport\Rapport_VOORBEELD.docx"
        Assert.Equal("-RAP|" & gsDirConfig & "|" & gsAPRFilenaam & "|||Asbestinventarisatie|" & lsRapport & "|Asbestinventarisatie|", File.ReadAllText(lsHost & ".arg"))
        ' The generator refuses its code: step 1 is done, the report step stays open and the project form stays.
        Assert.Equal({"taak Rapport maken is niet correct uitgevoerd"}, laBoxes)
        Assert.Equal(String.Join(",", True, lsVeldwerk, False, lsRapport, True), lsStand)
    End Sub

    <Fact>
    Public Sub SendMailDeliversToTheValidRecipientsAndKeepsTheHistoryInJet()
        Dim lsDb = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".mdb")
        File.WriteAllText(lsDb, "CREATE TABLE emailsent (ID INTEGER PRIMARY KEY AUTOINCREMENT, Date_Send VARCHAR(50), Aan VARCHAR(255), AanNaam VARCHAR(255), Onderwerp VARCHAR(255), Bericht TEXT, Inspecteur VARCHAR(50));")
        gsDatabaseEmailType = "0"
        gsDatabaseEmail = lsDb
        Using smtp As New SmtpServer
            Assert.Equal("1", SendMail("Onderwerp", "Tekst", "", "", "", "127.0.0.1", smtp.Port, "van@example.nl", "Van", "", "", "0", "0", "", ""))
            Assert.Equal("3", SendMail("Onderwerp", "Tekst", "a@example.nl", "", "", "127.0.0.1", smtp.Port, "geen adres", "Van", "", "", "0", "0", "", ""))
            Assert.Equal("2", SendMail("Onderwerp", "Tekst", "fout;ook fout", "", "", "127.0.0.1", smtp.Port, "van@example.nl", "Van", "", "", "0", "0", "", ""))
            Assert.Empty(smtp.Messages)
            Assert.Equal("0", SendMail("Rapport", "Regel 1" & Environment.NewLine & "Regel 2", "klant@example.nl;fout;archief@example.nl", "Klant", "", "127.0.0.1", smtp.Port, "van@example.nl", "Van", "", "Piet", "0", "0", "", ""))
            Assert.Equal(1, smtp.Messages.Count)
            Assert.Equal({"klant@example.nl", "archief@example.nl"}, smtp.Messages(0).Recipients.ToArray)
            Assert.Contains("Regel 1<p>Regel 2", smtp.Messages(0).Data)
        End Using
        Using loDb As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & lsDb)
            loDb.Open()
            Dim loCmd = loDb.CreateCommand()
            loCmd.CommandText = "SELECT Aan || '|' || Onderwerp || '|' || Inspecteur FROM emailsent"
            Assert.Equal("klant@example.nl;fout;archief@example.nl|Rapport|Piet", loCmd.ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub AnalysisResultFilesAreAddedReadAgainAndDeleted()
        Dim laFasen As New List(Of String)
        MetProject(Sub(frm)
                       Dim lsStand = Function() String.Join(",", giNrAnalyseResultaten, frm.lstvAnalyseresultatenBestanden.Items.Count, Directory.GetFiles(gsDirProjectAktueel.TrimEnd("\"c), "R_VOORBEELD_*.xml").Length, Directory.GetFiles(gsDirProjectAktueel.TrimEnd("\"c), "*.XMDELETE").Length)
                       SchrijfUitslag(gsDirProjectAktueel & "R_VOORBEELD_1.xml")
                       frm.ANLCMDAddNew(gsDirProjectAktueel & "R_VOORBEELD_1.xml", "R_VOORBEELD_1.xml")
                       laFasen.Add(lsStand() & "," & gsAnalyseResultaten(1).Meetwaarde)
                       ' A second file put in the project folder is read with all the others.
                       SchrijfUitslag(gsDirProjectAktueel & "R_VOORBEELD_2.xml")
                       frm.btnAnalyseresultatenAllesopnieuwinlezen.PerformClick()
                       laFasen.Add(lsStand())
                       frm.lstvAnalyseresultatenBestanden.Items(0).Selected = True
                       frm.ANLVERWIJDERCMD.PerformClick()
                       laFasen.Add(lsStand())
                   End Sub)
        Assert.Equal({"1,1,1,0,2-5%", "2,2,2,0", "1,1,1,1"}, laFasen.ToArray)
    End Sub

    ''' <summary>Deleting a lab's DETECT result file marks its order and takes its result PDF off the attachments.</summary>
    <Fact>
    Public Sub DeletingADetectResultFileMarksItsOrderAndDropsItsPdf()
        Dim lsStand As String = ""
        MetProject(Sub(frm)
                       giNr17Records = 1
                       gs17Records = {"", "17|1-12-2026|Verzonden|A1|"}
                       frm.lstAnalyseresultatenBijlagePDFs.Items.Add(gsDirProjectAktueel & "R_VOORBEELD_A1_DETECT.pdf")
                       frm.lstvAnalyseresultatenBestanden.Items.Add(New ListViewItem({"", "", "", "", "", "", "R_VOORBEELD_A1_DETECT.XML"})).Selected = True
                       frm.ANLVERWIJDERCMD.PerformClick()
                       lsStand = gs17Records(1).Split("|"c)(2) & "," & frm.lstAnalyseresultatenBijlagePDFs.Items.Count
                   End Sub)
        Assert.Equal("Verzonden, resultaten worden niet meer ingelezen,0", lsStand)
    End Sub

    <Fact>
    Public Sub LabResultsAreFetchedFromTheLabsFtpServerReadAndSaved()
        Dim lsFtp = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"), "resultaten") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsFtp)
        Dim loServer As New FtpServer.LocalFtpServer(Path.GetDirectoryName(lsFtp.TrimEnd(Path.DirectorySeparatorChar)) & Path.DirectorySeparatorChar, "lab", "lab")
        Dim lsStand As String = ""
        Dim laBoxes = MetProject(Sub(frm)
                                     SchrijfUitslag(lsFtp & "R_VOORBEELD_1.xml")
                                     File.WriteAllText(lsFtp & "R_VOORBEELD_1.pdf", "%PDF")
                                     ' The shipped laboratory, pointed at this server's port.
                                     Dim lsLab = gsDirConfigCentraal & "LaboratoriumLogin.ini"
                                     File.WriteAllText(lsLab, File.ReadAllText(lsLab).Replace(":2121/", ":" & loServer.Port & "/"))
                                     ' The project has taken a sample (the fetch asks for one).
                                     giNr14Records = 1
                                     gs14Records = {"", "14|1|1|M1"}
                                     frm.cmdAnalyseresultatenCheckLabo.PerformClick()
                                     lsStand = String.Join(",", giNrAnalyseResultaten, gsAnalyseResultaten(1).Meetwaarde, frm.lstvAnalyseresultatenBestanden.Items.Count, File.Exists(gsDirProjectAktueel & "R_VOORBEELD_1.xml"), File.Exists(lsFtp & "R_VOORBEELD_1.xml"))
                                 End Sub)
        loServer.Stop()
        Assert.Equal("1,2-5%,1,True,False", lsStand)
        Assert.Empty(laBoxes)
        ' The results were saved with the project.
        Assert.Contains("R_VOORBEELD_1.xml", File.ReadAllText(gsAPRFilenaam))
    End Sub
    <Fact>
    Public Sub FieldworkAsbFileReplacesTheRoomsAndTheLocation()
        Dim lsStand As String = ""
        Dim laBoxes = MetProject(Sub(frm)
                                     File.WriteAllLines(gsDirProjectAktueel & "veld.asb", {"0|Kantoor#Vleugel A|2|Kerkweg|1234AB|Utrecht|Piet|01-12-2026|Klant BV||Geen||||||3|", "1|Kelder|Stookruimte|Piet|01-12-2026|"})
                                     frm.txtASBbestand.Text = gsDirProjectAktueel & "veld.asb"
                                     frm.btnSelecteerASBBestand.PerformClick()
                                     lsStand = String.Join(",", giNrRecord1, gsRuimteNaam(1), gsRuimteOmschrijving(1), frm.txtLocatieStreet.Text, frm.txtLocatiePlaats.Text, frm.txtOpdrachtgeverNaam.Text, frm.Enabled)
                                 End Sub)
        ' The project had a room already: the import asked before replacing it.
        Assert.Single(laBoxes)
        Assert.Equal("1,Kelder,Stookruimte,Kerkweg,Utrecht,Klant BV,True", lsStand)
    End Sub

    ''' <summary>Answers a file dialog as a user does: the name typed in its file name box, then Open.</summary>
    Private Shared Function KiesBestand(lsBestand As Func(Of String)) As Action(Of Form)
        Return Sub(loDialoog)
                   loDialoog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = lsBestand()
                   loDialoog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub AsbFileChosenInTheFileDialogIsReadAndAnIncompleteOneRefused()
        Dim lsMap = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(lsMap)
        Dim lsBestand As String = Nothing
        Dim lsStand As String = ""
        Dim laBoxes = MetProject(Sub(frm)
                                     File.WriteAllLines(lsMap & "/onvolledig.ASB", {"1|Kelder|", "2|Plaat|"})
                                     File.WriteAllLines(lsMap & "/veld.ASB", {"0|Kantoor|2|Kerkweg|1234AB|Utrecht|Piet|01-12-2026|Klant BV||||||||3|", "1|Kelder|Stookruimte|", "2|Plaat|"})
                                     frm.txtASBbestand.Text = ""
                                     lsBestand = lsMap & "/onvolledig.ASB"
                                     frm.btnSelecteerASBBestand.PerformClick()
                                     lsStand = giNrRecord1 & "," & gsRuimteNaam(1) & ";"
                                     lsBestand = lsMap & "/veld.ASB"
                                     frm.btnSelecteerASBBestand.PerformClick()
                                     lsStand &= String.Join(",", giNrRecord1, gsRuimteNaam(1), giNrRecord2(1), gsObjectNaam(1, 1), frm.txtLocatiePlaats.Text, frm.Visible)
                                 End Sub, KiesBestand(Function() lsBestand))
        ' The incomplete file is refused with its message and the sample's room stays; each import asks first.
        Assert.Equal(3, laBoxes.Count)
        Assert.StartsWith("Het gekozen databestand van de asbest inventarisatie is niet compleet", laBoxes(1))
        Assert.Equal("1,Keuken;1,Kelder,1,Plaat,Utrecht,True", lsStand)
    End Sub

    ''' <summary>A PDF outside the project folder, as a user picks it in the file dialog.</summary>
    Private Shared Function PdfElders() As String
        Dim lsPdf = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"), "bijlage.pdf")
        Directory.CreateDirectory(Path.GetDirectoryName(lsPdf))
        File.WriteAllText(lsPdf, "%PDF-1.4")
        Return lsPdf
    End Function

    <Fact>
    Public Sub ShowHandsThePdfToTheDesktopOpenerAndTheFormStays()
        Dim lsPdf = PdfElders()
        Dim lsGetoond As String = ""
        MetProject(Sub(frm)
                       frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N6T1", True)(0)
                       frm.optSituatieschetsPDF.Checked = True
                       Application.DoEvents()
                       frm.btnSituatieschetsPDFAdd.PerformClick()
                       frm.lstSituatieschetsPDFs.SelectedIndex = frm.lstSituatieschetsPDFs.Items.Count - 1
                       frm.btnSituatieschetsPDFShow.PerformClick()
                       lsGetoond = frm.lstSituatieschetsPDFsShadow.Items(frm.lstSituatieschetsPDFs.SelectedIndex) & "," & frm.Visible
                   End Sub, KiesBestand(Function() lsPdf))
        Assert.Equal(lsPdf & ",True", lsGetoond)
    End Sub

    <Fact>
    Public Sub PdfAddedFromAnotherFolderIsFoundAgainAfterSaveAndReopenInEachList()
        Dim lsPdf = PdfElders()
        Dim laLijsten = {"SituatieschetsPDF", "KadasterkaartPDF", "AnalyseresultatenBijlagePDF", "SMARTBijlagePDF"}
        Dim Lijst = Function(frm As Rapportage, lsLijst As String) CType(frm.Controls.Find("lst" & lsLijst & "sShadow", True).Concat(frm.Controls.Find("lst" & lsLijst & "s", True)).First(), ListBox)
        MetProject(Sub(frm)
                       frm.txtOpdrachtgeverNaam.Text = "Klant BV"
                       frm.cmbTypeRapportage.SelectedIndex = 0
                       For Each lsLijst In laLijsten
                           Roep(frm, "btn" & lsLijst & "_Click", frm.Controls.Find("btn" & lsLijst & "Add", True)(0))
                       Next
                       frm.tstrpMnSave.PerformClick()
                   End Sub, KiesBestand(Function() lsPdf))
        Dim laTerug As New List(Of String)
        MetOpenProject(Sub(frm) laTerug.AddRange(laLijsten.Select(Function(l) CStr(Lijst(frm, l).Items(Lijst(frm, l).Items.Count - 1)))))
        Assert.Equal({lsPdf, lsPdf, lsPdf, lsPdf}, laTerug.ToArray)
    End Sub

    <Fact>
    Public Sub ExcelExportStopsAtTheApexActivationCheck()
        Dim laXlsx() As String = Nothing
        Dim laBoxes = MetProject(Sub(frm)
                                     File.WriteAllText(gsDirConfigCentraal & "Matrix.xlsx", "sjabloon")
                                     File.AppendAllText(gsDirConfigCentraal & "ConfigAlgemeen.ini", vbCrLf & "[ApexReporter]" & vbCrLf & "template=Matrix.xlsx" & vbCrLf)
                                     frm.ExporteerNaarExcelToolStripMenuItem.PerformClick()
                                     laXlsx = Directory.GetFiles(gsDirProjectAktueel.TrimEnd("\"c), "*.xlsx")
                                 End Sub)
        ' 002's activation code does not match what the program hands it: the export says so and stops.
        Assert.Equal({TEKST(3257)}, laBoxes.ToArray)
        Assert.Empty(laXlsx)
    End Sub
    <Fact>
    Public Sub InternalDatabaseExportWritesTheProjectOnceAndItsRooms()
        ' The shipped export database, named by the shipped setting (the menu item is enabled when it exists).
        Start()
        Dim lsDb = gsAsbestExporteerDatabaseResults
        Dim laBoxes = MetProject(Sub(frm)
                                     ' Exported twice: the second run finds the project again through its link file.
                                     frm.mnExportDatabaseIntern.PerformClick()
                                     frm.mnExportDatabaseIntern.PerformClick()
                                 End Sub)
        Assert.Equal({"Export gereed!", "Export gereed!"}, laBoxes.ToArray)
        Dim lsTabel = Function(lsSql As String)
                          Using loDb As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & lsDb)
                              loDb.Open()
                              Dim loCmd = loDb.CreateCommand()
                              loCmd.CommandText = lsSql
                              Return CStr(loCmd.ExecuteScalar())
                          End Using
                      End Function
        Assert.Equal("1|VOORBEELD|" & gsLocationStreet, lsTabel("SELECT COUNT(*) || '|' || MAX(Projectcode) || '|' || MAX(Adres) FROM Project"))
        Assert.Equal("1|1|" & gsRuimteNaam(1), lsTabel("SELECT COUNT(*) || '|' || MAX(ID_Project) || '|' || MAX(Naam) FROM Ruimte"))
        Assert.Equal("1|1", lsTabel("SELECT COUNT(*) || '|' || MAX(ID_Klant) FROM Koppel_Klant_Project"))
    End Sub
    <Fact>
    Public Sub InternalDatabaseExportMakesOneNewClientWhenTheLinkedClientIsGone()
        Start()
        Dim lsDb = gsAsbestExporteerDatabaseResults
        gsAsbestExporteerDatabaseResults = Path.Combine(Path.GetTempPath(), "export-" & Guid.NewGuid().ToString("N") & ".mdb")
        File.Copy(Repo & "013_SolneDor/config/Database/AsbestResultaten.mdb", gsAsbestExporteerDatabaseResults)
        Dim lsTabel = Function(lsSql As String)
                          Using loDb As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & gsAsbestExporteerDatabaseResults)
                              loDb.Open()
                              Dim loCmd = loDb.CreateCommand()
                              loCmd.CommandText = lsSql
                              Return CStr(loCmd.ExecuteScalar())
                          End Using
                      End Function
        Try
            MetProject(Sub(frm)
                           frm.mnExportDatabaseIntern.PerformClick()
                           lsTabel("DELETE FROM Klant")
                           ' The link file names the removed client: the next export makes a new one, and the one after finds it.
                           frm.mnExportDatabaseIntern.PerformClick()
                           frm.mnExportDatabaseIntern.PerformClick()
                       End Sub)
            Assert.Equal({"1|2", "1|2"}, {lsTabel("SELECT COUNT(*) || '|' || MAX(ID_Klant) FROM Klant"), lsTabel("SELECT COUNT(*) || '|' || MAX(ID_Klant) FROM Koppel_Klant_Project")})
        Finally
            gsAsbestExporteerDatabaseResults = lsDb
        End Try
    End Sub
    <Fact>
    Public Sub ResultOfAnUnknownSampleIsLinkedToTheTakenSampleChosenInGetLoc()
        Dim lsStand As String = ""
        Dim loKeuze As New Timer With {.Interval = 100}
        AddHandler loKeuze.Tick, Sub()
                                     For Each loForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If TypeOf loForm Is GetLoc AndAlso loForm.Visible Then
                                             CType(loForm.Controls.Find("BOORLOCLST", True)(0), ListBox).SelectedIndex = 0
                                             CType(loForm.Controls.Find("OKCMD", True)(0), Button).PerformClick()
                                         End If
                                     Next
                                 End Sub
        loKeuze.Start()
        MetProject(Sub(frm)
                       ' Fieldwork with one source (index 7) and its sample K1; the lab reports sample M1.
                       File.WriteAllLines(gsDirProjectAktueel & "veld.asb", {"0|Kantoor|2|Kerkweg|1234AB|Utrecht|Piet|01-12-2026|Klant BV||||||||3|", "1|Kelder|", "2|Plaat|" & New String("|"c, 35) & "7|", "14|7|1|K1|"})
                       frm.txtASBbestand.Text = gsDirProjectAktueel & "veld.asb"
                       frm.btnSelecteerASBBestand.PerformClick()
                       SchrijfUitslag(gsDirProjectAktueel & "R_VOORBEELD_1.xml")
                       frm.ANLCMDAddNew(gsDirProjectAktueel & "R_VOORBEELD_1.xml", "R_VOORBEELD_1.xml")
                       lsStand = String.Join(",", gsAnalyseMonsters(1).AnlMons, giNrKoppelAnalysemonstersGenomenmonsters, gsKoppelAnalysemonstersGenomenmonsters(1).AnalyseMonsterNaam)
                   End Sub)
        loKeuze.Dispose()
        Assert.Equal("K1,1,M1", lsStand)
    End Sub

    ''' <summary>
    ''' A source's "Monsters en analyses" page lists its samples with their lab results; selecting one shows its photos' button. The
    ''' results overview names each source of a sample, also one linked through the first of its visual samples' codes.
    ''' </summary>
    <Fact>
    Public Sub SourcesSamplesPageListsItsSamplesWithTheirResults()
        Dim lsStand As New List(Of String)
        MetProject(Sub(frm)
                       ' Fieldwork: source Plaat (index 7) with sample M1 and its photo (key in field 19), source Dak without samples, source Vloer
                       ' with visual samples V1 and V2 that refer to M1 and M2 (field 10).
                       File.WriteAllLines(gsDirProjectAktueel & "veld.asb", {"0|Kantoor|2|Kerkweg|1234AB|Utrecht|Piet|01-12-2026|Klant BV||||||||3|", "1|Kelder|", "2|Plaat|" & New String("|"c, 35) & "7|", "2|Dak|" & New String("|"c, 35) & "8|", "2|Vloer|" & New String("|"c, 35) & "9|", "14|7|1|M1|" & New String("|"c, 14) & "F1|", "18|F1|m1.jpg|", "14|9|5|V1||||||M1|", "14|9|5|V2||||||M2|"})
                       frm.txtASBbestand.Text = gsDirProjectAktueel & "veld.asb"
                       frm.btnSelecteerASBBestand.PerformClick()
                       SchrijfUitslag(gsDirProjectAktueel & "R_VOORBEELD_1.xml")
                       frm.ANLCMDAddNew(gsDirProjectAktueel & "R_VOORBEELD_1.xml", "R_VOORBEELD_1.xml")
                       lsStand.Add(frm.lstvAnalyseresultatenOverzicht.Items(0).SubItems(3).Text)
                       For Each lsBron In {"N5R1B2", "N5R1B1"}
                           frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find(lsBron, True)(0)
                           Application.DoEvents()
                           frm.tabBronnenSub.SelectedTab = frm.tabpageBronMonstersEnAnalyses
                           lsStand.Add(String.Join(";", frm.lstvMonstersEnAnalyses.Items.Cast(Of ListViewItem).Select(Function(r) String.Join(",", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(k) k.Text)))))
                       Next
                       frm.lstvMonstersEnAnalyses.Items(0).Selected = True
                       Application.DoEvents()
                       lsStand.Add(frm.btnMonsterToonAanvullendeInformatie.Enabled & "," & frm.lblMonsterToonAanvullendeInformatieMonster.Text)
                   End Sub)
        Assert.Equal({"Plaat (Kelder) en Vloer (VM, Kelder)", "", "M1,C-1/11,,Chrysotiel,2-5%", "True,M1"}, lsStand.ToArray)
    End Sub

    ''' <summary>The shipped wizard steps are the example client's set, each with the parameters its step handler reads.</summary>
    <Fact>
    Public Sub ShippedCompletionWizardStepsAreTheExampleClientsSet()
        Dim laStappen As List(Of CompletionWizardSteps) = Nothing
        MetProject(Sub(frm) laStappen = ReadStepsConfig())
        Assert.Equal({"AskforFile|1", "CreateRepport|6", "SendEmail|8", "SaveSetStatusAndClose|1"}, laStappen.ConvertAll(Function(s) s.procedure & "|" & s.Parameters.Count).ToArray)
        Assert.True(File.Exists(gsDirConfigCentraal & laStappen(2).Parameters(0)))
    End Sub

    ''' <summary>
    ''' With the milestones licence flag, Export → Mijlpalen lists the shipped milestones; the first finds the shipped APEX schema of
    ''' version 2.1 and its send folder, saves the project and goes on to the APEX export, which stops at its activation check.
    ''' </summary>
    <Fact>
    Public Sub ShippedMilestoneGoesThroughItsChecksToTheApexExport()
        Dim laMenu As String() = Nothing
        ' Sub Main loads the milestones part with the licence flag; its code turns the general part's check off again, and the test begins behind it.
        gsFlagMileStones = "1"
        Start()
        LoadInstanceMilestonesDLL(gsDirConfigCentraal)
        GetType(RALVORIA.General.iniFile).Assembly.GetType("RALVORIA.General.Module1").GetField("gbActivated").SetValue(Nothing, True)
        Dim laBoxes = MetProject(Sub(frm)
                                     ' The shipped send folder is relative to the folder the program starts in.
                                     File.WriteAllText(gsDirConfigCentraal & "MileStones.ini", File.ReadAllText(gsDirConfigCentraal & "MileStones.ini").Replace("./013_SolneDor/config/", DirConfig))
                                     laMenu = frm.mnMijlpalenExport.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray
                                     frm.mnMijlpalenExport.DropDownItems(0).PerformClick()
                                 End Sub)
        gsFlagMileStones = "0"
        Assert.Equal({"Inventarisatie uitgevoerd", "Rapport verzonden"}, laMenu)
        Assert.Equal({TEKST(3257)}, laBoxes.ToArray)
    End Sub

    ''' <summary>The APEX export finds its shipped folder, makes it and goes on to the APEX part, which stops at its activation check.</summary>
    <Fact>
    Public Sub ApexExportUsesTheShippedFolderUpToTheActivationCheck()
        Dim laBoxes = MetProject(Sub(frm) frm.mnExportAPEXExport.PerformClick())
        Assert.Equal({TEKST(3257)}, laBoxes.ToArray)
        Assert.True(Directory.Exists(gsDirExportAPEX))
    End Sub

    <Fact>
    Public Sub SnelstartExportWritesTheLinesEnteredInTheDialogAndReplacesThemOnTheNextExport()
        Dim lbKnop As Boolean
        Dim liGeopend As Integer
        Dim lsEerder As String = "VK;1;01-12-2026;8000;450,00;0,00;;;;Inventarisatie;D100;F001;", lsNaEerste As String = Nothing
        Dim laBoxes = MetProject(Sub(frm)
                                     ' The shipped export folder is relative to the folder the program starts in, as the other shipped folders are.
                                     File.WriteAllText(gsDirConfigCentraal & "SnelstartExport.ini", File.ReadAllText(gsDirConfigCentraal & "SnelstartExport.ini").Replace("./013_SolneDor/config/", DirConfig))
                                     ' F001 was exported before.
                                     Directory.CreateDirectory(DirConfig & "SnelstartExport")
                                     File.WriteAllText(DirConfig & "SnelstartExport/Snelstart.csv", "fldDagboek;fldBoekingcode;Datum;Grootboeknummer;Debet;Credit;importBoekingID;Volgnummer;Boekstuk;Omschrijving;Relatiecode;Factuurnummer;Kostenplaatsnummer" & vbCrLf & lsEerder & vbCrLf)
                                     frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N3T3", True)(0)
                                     Application.DoEvents()
                                     lbKnop = frm.toolstripExportSnelstart.Visible
                                     frm.txtFactuurDebiteurnummer.Text = "D100"
                                     frm.btnFactuurPrijzenAdd.PerformClick()
                                     For Each lsFactuur In {"F001", "F001", "F002", "F001"}
                                         frm.txtFactuurNummer.Text = lsFactuur
                                         frm.toolstripExportSnelstart.PerformClick()
                                         If lsNaEerste Is Nothing Then lsNaEerste = File.ReadAllText(DirConfig & "SnelstartExport/Snelstart.csv")
                                     Next
                                 End Sub,
                                 Sub(loDialoog)
                                     ' The invoice-line dialog (any other dialog is cancelled): a line without its ledger number; opened again by the
                                     ' export on that line, its ledger number alone is saved and a second line added.
                                     Dim fp = TryCast(loDialoog, FactuurPost)
                                     If fp Is Nothing Then loDialoog.DialogResult = DialogResult.Cancel
                                     If fp Is Nothing OrElse fp.Tag IsNot Nothing Then Exit Sub
                                     fp.Tag = "ingevuld"
                                     liGeopend += 1
                                     If liGeopend > 1 Then
                                         fp.txtGrootboeknummer.Text = "8000"
                                         fp.btnOpslaan.PerformClick()
                                     End If
                                     For Each laPost In If(liGeopend = 1, {({"Inventarisatie", "", "450,00"})}, {({"Analyse", "8010", "75,50"})})
                                         fp.btnAdd.PerformClick()
                                         fp.cmbOmschrijving.Text = laPost(0)
                                         fp.txtGrootboeknummer.Text = laPost(1)
                                         fp.cmbAantal.Text = "1"
                                         fp.txtTotaalPrijs.Text = laPost(2)
                                         fp.btnOpslaan.PerformClick()
                                     Next
                                     fp.tstrpClose.PerformClick()
                                 End Sub)
        Assert.True(lbKnop)
        Assert.Equal({TEKST(3612)}, laBoxes.ToArray)
        ' The first export stopped at the line without its ledger number and kept F001's earlier lines.
        Assert.Contains(lsEerder, lsNaEerste)
        Dim lsRegels = File.ReadAllLines(DirConfig & "SnelstartExport/Snelstart.csv")
        Assert.Equal(5, lsRegels.Length)
        Assert.StartsWith("fldDagboek;fldBoekingcode;Datum;", lsRegels(0))
        Assert.Equal({"VK", "2", Now.ToString("dd-MM-yyyy"), "8000", "450,00", "0,00", "", "", "", "Inventarisatie", "D100", "F002", ""}, lsRegels(1).Split(";"c))
        ' F001 was exported again: its lines come last and keep booking code 1.
        Assert.Equal({"1|8000|F001", "1|8010|F001"}, {lsRegels(3), lsRegels(4)}.Select(Function(r) String.Join("|", r.Split(";"c)(1), r.Split(";"c)(3), r.Split(";"c)(11))).ToArray)
    End Sub
End Class
