Imports DalneRia.DetectWebserviceKoppeling

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class DetectTests
    Private ReadOnly msData As String = NewFolder("detect")
    Private ReadOnly msNietVerzonden As String = NewFolder("nietverzonden")
    Private ReadOnly mService As DetectService.LocalDetectService
    Private msWachtwoord As String = "geheim12"

    Public Sub New()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim liPort As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        mService = New DetectService.LocalDetectService(msData, liPort)
    End Sub

    Private Shared Function NewFolder(ByVal lsSub As String) As String
        Dim lsFolder As String = Path.Combine(Path.GetTempPath, "dlrtest_" & Guid.NewGuid.ToString("N"), lsSub) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsFolder)
        Return lsFolder
    End Function

    ' Opens the order form as the program does, with the contact persons last used (lsTechTelefoon
    ' for the technical one's telephone) and the given samples.
    Private Function OpenOpdracht(ByVal lsProject As String, ByVal lsTechTelefoon As String, ByVal ParamArray lsMonsters() As String) As DalneRia.frmLabOpdrachtDetect
        Dim lsConfig As String = NewFolder("config")
        File.WriteAllText(lsConfig & "LaboratoriumLogin.ini", "[Laboratorium1]" & vbCrLf & "Naam=Detect" & vbCrLf & "DetectLaboratorium=1" & vbCrLf &
                          "AnalyseStandaard=NEN5896Materiaal" & vbCrLf & "FTPUser=user" & vbCrLf & "FTPPassword=" & msWachtwoord & vbCrLf)
        File.WriteAllText(lsConfig & "Contact.ini", "[LabopdrachtDetect]" & vbCrLf & "LastAdmContNaam=Jansen" & vbCrLf & "LastAdmContEmail=jan@example.nl" & vbCrLf &
                          "LastAdmContTelefoon=0101234567" & vbCrLf & "LastTechContNaam=Pietersen" & vbCrLf & "LastTechContEmail=piet@example.nl" & vbCrLf & "LastTechContTelefoon=" & lsTechTelefoon & vbCrLf)
        Dim frm As New DalneRia.frmLabOpdrachtDetect
        With frm
            .Activation = "<ACTIVATION_KEY>"
            .DirConfigCentraal = lsConfig
            .BestandLaboratoriumInformatie = lsConfig & "LaboratoriumLogin.ini"
            .ConfigBestand = lsConfig & "Contact.ini"
            .IndexLaboActief = 1
            .RemoteAddressActive = mService.Address
            .DirProjectAktueel = lsProject
            .ProjectCode = "P1"
            .ProjectNaam = "Testproject"
            .ProjectAdres = "Straat 1"
            .ProjectPlaats = "Delft"
            For Each lsMonster As String In lsMonsters
                .BeschikbareMonsters = lsMonster
            Next
            .OpslaanNietVerzondenOpdrachten = msNietVerzonden
            .StatusCorrectVerzonden = "Verzonden"
            .StatusWelAangemaaktNietVeronden = "Niet verzonden"
            .Show()
            Application.DoEvents()
        End With
        Return frm
    End Function

    <Fact>
    Sub OrderFormWritesTheOrderFile()
        Dim lsProject As String = NewFolder("project")
        Dim frm = OpenOpdracht(lsProject, "0107654321", "14|1|1|M1|||Plaatmateriaal")
        frm.Controls.OfType(Of ToolStrip)().First().Items("tstrpSaveAndClose").PerformClick()
        Assert.True(frm.IsDisposed)

        ' The form hands the request to CommunicatieDetect with another activation code than the one
        ' that class accepts, so the order is written and kept as not sent.
        Dim res = frm.GetResult
        Assert.Equal(2, res.Length)
        Assert.Equal("Niet verzonden", res(1).Status)
        Dim lsRegels() As String = File.ReadAllText(lsProject & res(1).Bestandsnaam).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal(res(1).IDOpdracht, lsRegels(0))
        Assert.Equal("P1", lsRegels(1))
        ' A sample without a sampling date gets today's date, not the first of year 1.
        Assert.Equal(Format(Today, "dd-MM-yyyy"), lsRegels(15))
        Assert.Null(mService.Aanvraag(New Guid(res(1).IDOpdracht)))
        ' A plain ini password that happens to read as base64 is kept for the resend.
        Assert.Equal("geheim12", File.ReadAllLines(msNietVerzonden & Path.ChangeExtension(res(1).Bestandsnaam, ".OINF"))(7))

        ' A password stored encrypted, with the key the order above set up, is kept encrypted for the resend.
        msWachtwoord = GetType(DalneRia.frmLabOpdrachtDetect).Assembly.GetType("DalneRia.AlgemeenDetect").GetMethod("VersleutelTekst").Invoke(Nothing, {"geheim12"})
        frm = OpenOpdracht(NewFolder("project"), "0107654321", "14|1|1|M1|||Plaatmateriaal")
        frm.Controls.OfType(Of ToolStrip)().First().Items("tstrpSaveAndClose").PerformClick()
        res = frm.GetResult
        Assert.Equal(msWachtwoord, File.ReadAllLines(msNietVerzonden & Path.ChangeExtension(res(1).Bestandsnaam, ".OINF"))(7))
    End Sub

    <Fact>
    Sub AnalysesTabComesWithTheContactPhoneAndXRemovesASample()
        Dim frm = OpenOpdracht(NewFolder("project"), "", "14|1|1|M1|||Plaatmateriaal", "14|2|1|M2|||Kit")
        Dim tab As TabControl = frm.Controls.Find("TabOpdracht", True)(0)
        Dim btnVolgende As Button = frm.Controls.Find("btnVolgende", True)(0)
        Assert.Equal(1, tab.TabPages.Count)
        Assert.False(btnVolgende.Enabled)

        frm.Controls.Find("txtTechContTelefoon", True)(0).Text = "0107654321"
        btnVolgende.PerformClick()
        Assert.Equal("tabpageAnalyses", tab.SelectedTab.Name)

        Dim grid As DataGridView = frm.Controls.Find("dgvMonstersAanmelden", True)(0)
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns("ButtonDeleteRow").Index, 0)})
        Assert.Equal({"M2", Nothing}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Monstercode").Value)))
        frm.Dispose()
    End Sub

    <Fact>
    Sub ClosingWithoutCreatingWritesNoOrder()
        Dim lsProject As String = NewFolder("project")
        Dim frm = OpenOpdracht(lsProject, "0107654321", "14|1|1|M1|||Plaatmateriaal")
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each loForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If loForm.GetType().Name = "MessageBoxForm" AndAlso loForm.Visible AndAlso loForm.Modal Then loForm.DialogResult = DialogResult.Yes
                                 Next
                             End Sub
        tmr.Start()
        frm.Controls.OfType(Of ToolStrip)().First().Items("tstrpAnnuleren").PerformClick()
        tmr.Stop()

        Assert.True(frm.IsDisposed)
        Assert.Equal("QUIT", frm.GetResult(0).Result)
        Assert.Empty(Directory.GetFiles(lsProject))
    End Sub

    <Fact>
    Sub SendsOrderToTheWebService()
        Dim aanvraag As New AnalyseAanvraagRequest With {.AanvraagId = Guid.NewGuid, .ProjectCode = "P1", .AnalyseMethode = AnalyseMethode.NEN5896Materiaal,
            .Monsters = {New Materiaalmonster With {.Monsternummer = "M1", .Locatie = "M1", .Toepassing = "Plaat"}},
            .ProjectReferentie = New ProjectReferentie With {.Adres = "Straat 1", .Plaats = "Delft"},
            .AdministratiefContactpersoon = New Contactpersoon With {.Achternaam = "Jansen", .EmailAdres = "jan@example.nl", .Telefoonnummer = "1"},
            .TechnischContactpersoon = New Contactpersoon With {.Achternaam = "Pietersen", .EmailAdres = "piet@example.nl", .Telefoonnummer = "2"}}
        Dim cd As New DalneRia.CommunicatieDetect With {.Activation = "YOUR_ACTIVATION_KEY"}

        Assert.Equal("OK", cd.RegistreerAanvraagDetect("user", "pw", mService.Address, aanvraag))
        Dim ontvangen As AnalyseAanvraagRequest = mService.Aanvraag(aanvraag.AanvraagId)
        Assert.Equal("M1", ontvangen.Monsters(0).Monsternummer)
        Assert.Equal("Jansen", ontvangen.AdministratiefContactpersoon.Achternaam)
        Assert.Equal("1", cd.RegistreerAanvraagDetect("user", "pw", "http://127.0.0.1:1/Labuitwisseling.svc", aanvraag))
    End Sub

    <Fact>
    Sub FetchesResultAndCertificateOnceTheLabHasThem()
        Dim lsProject As String = NewFolder("project")
        Dim id As Guid = Guid.NewGuid
        Dim ard As New DalneRia.AnalyseResultatenDetect With {.Activation = "EUIO320UVBN987SRE94", .RemoteAddressActive = mService.Address,
            .DirProjectAktueel = lsProject, .ProjectCode = "P1", .DLinkUsername = "user", .DlinkPassword = "pw"}
        Dim liNr As Integer, lsBijlagen() As String = {""}

        Assert.Equal("NOGNIETBESCHIKBAAR", ard.LeesAnalyseresultatenEnMaakXML(id.ToString, 0, {""}))
        Assert.Equal("NOTOK", ard.HaalPDFCertificatenBestandOp(id.ToString, liNr, lsBijlagen))

        Dim resultaat As New AnalyseResultaatDataResponse With {.CertificaatNummer = "C-9", .Analysedatum = Now, .CertificaatAfgifteDatum = Now, .ProjectCode = "P1", .ProjectCodeLab = "L1",
            .ProjectReferentie = New ProjectReferentie With {.Adres = "Straat 1", .Plaats = "Delft"},
            .Monsters = {New MonsterResultaat With {.Monsternummer = "M1", .WaargenomenMateriaal = "Plaat", .Resultaten = {New MonsterAnalyseResultaat With {.ComponentCode = 1, .Meetwaarde = "5", .Omschrijving = "Chrysotiel"}}}}, .OntvangstDatum = Now, .MonsternemingDatum = Now}
        mService.SlaResultaatOp(id, resultaat, {37, 80, 68, 70})

        ' The result arrives; writing it as result XML goes through IxdeRa.AnalyseResultaten, whose
        ' activation code differs from the one this part passes, so the file is refused.
        Assert.Equal("FILENOTCREATED", ard.LeesAnalyseresultatenEnMaakXML(id.ToString, 0, {""}))
        Assert.Equal("OK", ard.HaalPDFCertificatenBestandOp(id.ToString, liNr, lsBijlagen))
        Assert.Equal(1, liNr)
        Assert.Equal({CByte(37), CByte(80), CByte(68), CByte(70)}, File.ReadAllBytes(lsBijlagen(1)))
    End Sub

    <Fact>
    Sub ConfigurationFormOpensAndKeepsTheEnteredLab()
        Dim frm As New DalneRia.frmConfiguratieLaboratoriumDetect
        With frm
            .Activation = "WEHJD73JIGER7834GT12JF0NKSBN"
            .ConfigCentraal = NewFolder("config")
            .NamenLabsGebruikt = "Ander lab|"
            .Naam = "Detect"
            .NaamRapport = "Detect BV"
            .Adres = "Weg 1"
            .Plaatsnaam = "Delft"
            .WebserviceUser = "user"
            .WebservicePassword = "pw"
            .Show()
            Application.DoEvents()
            CType(.Controls.Find("btnOK", True)(0), Button).PerformClick()
            Assert.Equal("OK", .GetResult.Result)
            Assert.Equal("Detect", .Naam)
            Assert.Equal("pw", .WebservicePassword)
        End With
    End Sub

    <Fact>
    Sub ValidationRefusesDetectLabWithoutWebServiceLogin()
        Dim lsConfig As String = NewFolder("config")
        File.WriteAllText(lsConfig & "LaboratoriumLogin.ini", "[Laboratorium1]" & vbCrLf & "Naam=Detect" & vbCrLf & "DetectLaboratorium=1" & vbCrLf & "FTPUser=user" & vbCrLf)
        Dim lsIni As String = "", lsMonsters() As String = Nothing, liNr As Integer, lsNaam As String = "", lsFunctie As String = "", lsEmail As String = "", lsTelefoon As String = "", liIndex As Integer

        Dim lsResult As String = New DalneRia.ValidatieDetect().ValideerDetect(NewFolder("local"), lsConfig, lsIni, "Test", lsMonsters, liNr, 1, {"", "14|1|1|M1"}, 0, {""}, {""},
                                                                              lsNaam, lsFunctie, lsEmail, lsTelefoon, liIndex, 1, {0, 1}, 1)

        Assert.StartsWith("Voor laboratorium Detect zijn de toegangscode en het wachtwoord niet ingevoerd", lsResult)
    End Sub
End Class
