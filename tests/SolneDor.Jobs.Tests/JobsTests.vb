Imports SolneDor

' Windows Forms under Mono wants one UI thread: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class JobsTests

    ''' <summary>A fresh folder (ending in a separator) under the temp folder.</summary>
    Private Shared Function NewFolder(ByVal lsName As String) As String
        Dim lsFolder = Path.Combine(Path.GetTempPath(), lsName & "_" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsFolder)
        Return lsFolder
    End Function

    ''' <summary>Closes each message box that a job shows (inside its modal loop), keeping its text.</summary>
    Private Shared Function CloseMessageBoxes(ByVal lsShown As List(Of String)) As Timer
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If f.GetType().Name.Contains("MessageBox") AndAlso f.Visible Then
                                         For Each c As Control In f.Controls
                                             If TypeOf c Is Label OrElse c.GetType.Name.Contains("Label") Then lsShown.Add(c.Text)
                                         Next
                                         lsShown.Add(f.Text)
                                         f.Close()
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    <Fact>
    Public Sub WizardSendsTheReportToTheConfiguredRecipientAndKeepsItsState()
        Dim lsCentraal = NewFolder("centraal")
        Dim lsProject = NewFolder("P-001")
        Directory.CreateDirectory(lsProject & "Rapport")
        Directory.CreateDirectory(lsProject & "E-mail")
        File.WriteAllText(lsProject & "Rapport" & Path.DirectorySeparatorChar & "Rapport_P-001.pdf", "rapport")
        File.WriteAllText(lsCentraal & "mail.txt", "Geachte [aanhef] [contactachternaam], hierbij het rapport van [adres].")
        File.WriteAllLines(lsCentraal & "CompletionWizardSteps.ini", {
            "[STEPSSET1]", "Condition=opdrachtgever|Andere klant", "Title=Anders", "step1=AskforFile|Kies||",
            "[STEPSSET2]", "Condition=opdrachtgever|Klant BV", "Title=Afsluiten",
            "step1=AskforFile|Rapport kiezen|Gereed||Kies het rapport",
            "step2=SendEmail|Rapport e-mailen|||mail.txt|Rapport [projectcode]|klant@example.nl|archief@example.nl|Inventarisatie BV|1|1|"})
        gsDirConfigCentraal = lsCentraal
        gsDirConfig = lsCentraal
        gsDirDatabase = lsCentraal
        gsKlantBedNaam = "Klant BV"
        gsKlantEmail = "inventarisatie@example.nl"
        gsProjnaam = "P-001"
        gsProjectOmschrijvingKort = "Kantoor"
        gsContTitle = "dhr." : gsContFore = "Jan" : gsContLast = "jansen"
        gsLocationStreet = "Dorpsstraat" : gsLocationNumber = "12" : gsLocationNumberLetter = "a" : gsLocationNumberAddition = "" : gsPlaatsnaam = "Utrecht"
        gsOGEnummer = ""
        gsEmailUseSSL = "0" : gsEmailUseAuthentication = "0" : gsEmailCredentialsAccount = "" : gsEmailCredentialsPassword = ""
        gbTranslationShowNumbers = True
        ' The project's 81 records: step 1 done with its report, step 2 still to do.
        giNr81Records = 2
        ' Paths in the project keep their Windows separators (MONO_IOMAP=all).
        gs81Records = {"", "81|1|1|1|" & lsProject.Replace("/", "\") & "Rapport\Rapport_P-001.pdf", "81|2|1|0|"}

        Dim lSteps = ReadStepsConfig()
        Assert.Equal({"AskforFile", "SendEmail"}, lSteps.ConvertAll(Function(s) s.procedure).ToArray)
        Assert.True(lSteps(0).Completed)
        Assert.False(lSteps(1).Completed)
        Assert.Equal({"mail.txt", "Rapport [projectcode]", "klant@example.nl"}, lSteps(1).Parameters.GetRange(0, 3).ToArray)

        ' The wizard is started as the project form's button does; "Uitvoeren" runs the open step.
        frmInspectie = New Rapportage
        Dim lbGereed As Boolean
        Dim lsShown As New List(Of String)
        Using smtp As New SmtpServer
            gsEmailSMTP = "127.0.0.1"
            gsEmailSMTPPort = smtp.Port.ToString
            Dim tmrWizard As New Timer With {.Interval = 300}
            AddHandler tmrWizard.Tick, Sub()
                                           For Each f As Form In Application.OpenForms
                                               If TypeOf f Is frmCompletionWizard AndAlso f.Visible Then
                                                   tmrWizard.Stop()
                                                   Dim w = CType(f, frmCompletionWizard)
                                                   w.btnUitvoeren.PerformClick()
                                                   lbGereed = CBool(w.grdStappen.Rows(1).Cells("ok").Value)
                                                   w.Close()
                                                   Exit For
                                               End If
                                           Next
                                       End Sub
            tmrWizard.Start()
            Using tmr = CloseMessageBoxes(lsShown)
                ShowWizard()
            End Using
            Assert.Equal(1, smtp.Messages.Count)
            Dim m = smtp.Messages(0)
            Assert.Equal("inventarisatie@example.nl", m.From)
            Assert.Equal({"klant@example.nl", "archief@example.nl"}, m.Recipients.ToArray)
            Assert.Contains("Subject: Rapport P-001", m.Data)
            Assert.Contains("Rapport_P-001.pdf", m.Data)
        End Using
        Assert.True(lbGereed)
        Assert.NotEmpty(Directory.GetFiles(lsProject & "E-mail"))
        ' Closing the wizard puts the state back into the 81 records.
        Assert.StartsWith("81|2|1|1|", gs81Records(2))
        Assert.True(ReadStepsConfig()(1).Completed)

        ' The rename-and-mail step, with the report of step 1 and a meterkastkaart that is not there, stays open with a message.
        Directory.CreateDirectory(lsProject & "Asbestrapport")
        Dim loRename As New CompletionWizardSteps With {.Order = 3, .DisplayText = "Hernoemen", .Parameters = New List(Of String) From {"mail.txt", "Rapport", "klant@example.nl", "", "Inventarisatie BV", "1", "4", "Dalbedor"}}
        Dim lsRename As New List(Of String)
        Using tmr = CloseMessageBoxes(lsRename)
            Assert.False(RenameAndSendEmail(Nothing, loRename, New List(Of CompletionWizardSteps) From {lSteps(0), New CompletionWizardSteps With {.Order = 4, .GeneratedDoc = lsProject & "kaart.pdf"}}))
        End Using
        Assert.Contains("completion wizard", lsRename)
    End Sub

    ''' <summary>
    ''' The export step sends copies of the steps' documents, named after the OGE number, to the server, and is done only when
    ''' each one is there; else it stays open with a message and can be run again.
    ''' </summary>
    <Fact>
    Public Sub WizardExportStepIsDoneOnlyWhenEachDocumentIsUploaded()
        Dim lsDocs = NewFolder("export")
        Dim lsFtp = NewFolder("ftp")
        gsDirConfigCentraal = NewFolder("centraal")
        gsOGEnummer = "12345"
        File.WriteAllText(lsDocs & "kaart.pdf", "meterkastkaart")
        Dim loServer As New FtpServer.LocalFtpServer(lsFtp, "wizard", "geheim")
        Dim lsUrl = "ftp://127.0.0.1:" & loServer.Port & "/"
        Dim grid As New DataGridView
        grid.Columns.Add("stap", "stap")
        grid.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "ok"})
        grid.Rows.Add(3, False)
        ' In FTP mode the remote path names the file that each upload writes.
        Dim loExport As New CompletionWizardSteps With {.Order = 3, .DisplayText = "Uploaden", .Parameters = New List(Of String) From {"wizard", "geheim", lsUrl, "", "", lsUrl & "upload", "1;2"}}
        Dim lSteps As New List(Of CompletionWizardSteps) From {
            New CompletionWizardSteps With {.Order = 1, .Fase = "Meterkastkaart opgeven", .GeneratedDoc = lsDocs & "kaart.pdf"},
            New CompletionWizardSteps With {.Order = 2, .Fase = "APEX is gegenereerd", .GeneratedDoc = lsDocs & "P-001.xml"}, loExport}
        Dim lsShown As New List(Of String)

        ' The APEX document is not there yet.
        Using tmr = CloseMessageBoxes(lsShown)
            Assert.False(ExportFiles(grid, loExport, lSteps))
        End Using
        Assert.Equal({"completion wizard"}, lsShown)
        Assert.False(loExport.Completed)
        Assert.False(File.Exists(lsFtp & "upload"))

        ' Both documents there, and the server's first connection breaks off: the first upload fails, the second gets through.
        File.WriteAllText(lsDocs & "P-001.xml", "<apex/>")
        Dim loVoor As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        loVoor.Start()
        loExport.Parameters(5) = "ftp://127.0.0.1:" & CType(loVoor.LocalEndpoint, Net.IPEndPoint).Port & "/upload"
        Dim Doorgeven = Sub(van As Stream, naar As Stream)
                            Dim t As New Threading.Thread(Sub()
                                                              Try : van.CopyTo(naar) : Catch : End Try
                                                              naar.Close()
                                                          End Sub) With {.IsBackground = True}
                            t.Start()
                        End Sub
        Dim tVoor As New Threading.Thread(Sub()
                                              Try
                                                  loVoor.AcceptTcpClient().Close()
                                                  Do
                                                      Dim c = loVoor.AcceptTcpClient().GetStream, s = New Net.Sockets.TcpClient("127.0.0.1", loServer.Port).GetStream
                                                      Doorgeven(c, s) : Doorgeven(s, c)
                                                  Loop
                                              Catch
                                              End Try
                                          End Sub) With {.IsBackground = True}
        tVoor.Start()
        Using tmr = CloseMessageBoxes(lsShown)
            Assert.False(ExportFiles(grid, loExport, lSteps))
        End Using
        Assert.Equal({"completion wizard", "completion wizard"}, lsShown)
        Assert.False(loExport.Completed)
        ' Run again, both uploads get through and the step is done.
        Assert.True(ExportFiles(grid, loExport, lSteps))
        Assert.True(CBool(grid.Rows(0).Cells("ok").Value))
        Assert.Equal("<apex/>", File.ReadAllText(lsFtp & "upload"))
        loVoor.Stop()
        loServer.Stop()
    End Sub

    <Fact>
    Public Sub ComplexMatrixSplitsEachSourceIntoAsbestosAndNonAsbestosColumns()
        gsDirProjectAktueel = NewFolder("matrix")
        gsProjnaam = "P-002"
        gsExcelDelimiter = ";"
        gs3Records = {"", "3|1|Dorpsstraat|12|a", "3|2|Kerkweg|3|"}
        Dim grid As New DataGridView
        grid.Columns.Add("adres", "adres")
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "b", .Tag = "5|1|1|1|Keuken|2"})
        grid.Rows.Add("A1", "Ja")
        grid.Rows.Add("A2", "Nee")
        grid.Rows(0).Cells(0).Tag = "1"
        grid.Rows(1).Cells(0).Tag = "2"
        grid.Rows(0).Cells(1).Style.BackColor = Drawing.Color.FromArgb(255, 0, 0)
        grid.AllowUserToAddRows = False
        Using tmr = CloseMessageBoxes(New List(Of String))
            ExportMatrix(grid)
        End Using
        Assert.Equal({"Adres;Code;Keuken (Bron 2);Keuken (Bron 2);", ";;asbesthoudend;niet asbesthoudend;", "Dorpsstraat 12a;A1;Ja;;", "Kerkweg 3;A2;;Nee;"},
                     File.ReadAllLines(gsDirProjectAktueel & "P-002 Complexmatrix.csv"))
    End Sub
End Class
