<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' The SMART risk class of a source, asked from the project form of the running program of the
''' SMART service's stand-in (stubs/SmartServer), which [SMART] Url in ConfigAlgemeen.ini names.
''' The link is a licensed option: the test sets its flag and loads it as the start does.
''' </summary>
Public Class SmartTests
    ''' <summary>Each SMART question asked: the program's value is matched by hand to the stand-in's plate product and dismantling, an analysis to amphibole 1-5%.</summary>
    Private Shared ReadOnly Gevraagd As New List(Of String)

    Private Shared Sub KiesSmart(loDialoog As Form)
        Dim loLijst As ComboBox = loDialoog.Controls.OfType(Of ComboBox).FirstOrDefault
        Dim loVerzoeken As CheckedListBox = loDialoog.Controls.OfType(Of CheckedListBox).FirstOrDefault
        If loLijst IsNot Nothing AndAlso loLijst.SelectedIndex < 0 Then
            Gevraagd.Add(loDialoog.Controls("lblQuestion").Text)
            loLijst.SelectedItem = loLijst.Items.Cast(Of String).First(Function(r) r.StartsWith("PRD-AC-PLAAT|") OrElse r.StartsWith("HND-DEMONTEREN|") OrElse r.StartsWith("Amfibool|") OrElse r.StartsWith("1-5%|"))
        ElseIf loVerzoeken IsNot Nothing Then
            ' The requests offered for a report, all ticked: taken as offered.
            Gevraagd.Add(loDialoog.Text & ": " & String.Join(",", loVerzoeken.CheckedItems.Cast(Of String)))
        End If
        loDialoog.DialogResult = If(loLijst Is Nothing AndAlso loVerzoeken Is Nothing, DialogResult.Cancel, DialogResult.OK)
    End Sub

    Private Shared Sub MetSmart(loActie As Action(Of Rapportage, SmartServer.SmartServer), Optional lsProject As String = "VOORBEELD", Optional loVoor As Action(Of Rapportage) = Nothing)
        Start()
        ' A request saves the project: each test starts from it as shipped.
        HerstelProject(lsProject)
        Dim loServer As New SmartServer.SmartServer(18095, gsDirConfigCentraal)
        loServer.Start()
        Try
            Call New iniFile(gsDirConfigCentraal & "ConfigAlgemeen.ini").WriteString("SMART", "Url", loServer.Url)
            gsFlagSMARTKoppeling = "1"
            ' The job reads its quantities through 007, whose shared activation an earlier job may have reset (as LAVS does): the test begins behind that check.
            GetType(RALVORIA.General.RALVORIA_General_Functions).Assembly.GetType("RALVORIA.General.Module1").GetField("gbActivated").SetValue(Nothing, True)
            LoadInstanceSmartDLL(gsDirConfigCentraal)
            For Each lsKoppel In Directory.GetFiles(gsDirConfigCentraal, "SMART_*_Koppel.dat")
                File.Delete(lsKoppel)
            Next
            Gevraagd.Clear()
            MetOpenProject(Sub(frm)
                               If loVoor IsNot Nothing Then loVoor(frm)
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N5R1B1", True)(0)
                               Application.DoEvents()
                               frm.txtLocatieStreet.Text = "Kerkstraat"
                               frm.txtNumber.Text = "12"
                               frm.txtLocatiePlaats.Text = "Utrecht"
                               frm.cmbBronTypeAsbest.Text = "Asbestcement producten"
                               frm.cmbBronBevestiging.Text = "Geschroefd"
                               frm.cmbBronHoevNumEenheid.Text = "m2"
                               frm.txtBronHoevNumAantal.Text = "2"
                               frm.txtBronHoevNumHoeveelheid.Text = "12,5"
                               frm.optRisicoBinnensanering.Checked = True
                               frm.cmbBronOppervlakteStructuur.Text = "Beschadigd"
                               frm.cmbBronConditieOppervlakte.Text = "Niet verweerd"
                               frm.cmbBronVerwijdermethode.Text = "Containment"
                               frm.optBronHechtgebondenHechtgebonden.Checked = True
                               loActie(frm, loServer)
                           End Sub, DialogResult.Yes, AddressOf KiesSmart, lsProject)
        Finally
            loServer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub RiskClassComesFromTheServiceIntoTheSource()
        MetSmart(Sub(frm, loServer)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Equal(2, Gevraagd.Count)
                     Assert.Contains("'Asbestcement producten'", Gevraagd(0))
                     Assert.Contains("'Containment'", Gevraagd(1))
                     Dim lsVerzonden As String = loServer.Ontvangen.Single
                     Assert.Contains("""ProductBusinessKey"":""PRD-AC-PLAAT""", lsVerzonden)
                     Assert.Contains("""HandelingBusinessKey"":""HND-DEMONTEREN""", lsVerzonden)
                     Assert.Equal("2A", frm.cmbBronRisicoklasse.Text)
                     Assert.Contains("Risicoklasse 4", frm.txtRisicoklasseToelichting.Text)
                     Assert.Contains(gs45Records.Skip(1), Function(r) r.Contains("|4|PRD-AC-PLAAT|"))
                     ' the pairs picked are kept: a second request asks nothing
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Equal(2, loServer.Ontvangen.Count)
                     Assert.Equal(2, Gevraagd.Count)
                 End Sub)
    End Sub

    ''' <summary>The situation clicked on the source's page, through its own click handlers, is what the request carries.</summary>
    <Fact>
    Public Sub SituationClickedOnTheFormReachesTheRequest()
        MetSmart(Sub(frm, loServer)
                     frm.tabBronnenSub.SelectedTab = frm.tabpageBronConclusie2
                     Application.DoEvents()
                     frm.optRisicoBuitensanering.PerformClick()
                     Assert.False(frm.optRisicoBinnensanering.Checked)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Contains("""Binnen"":""false""", loServer.Ontvangen.Single)
                     ' a second click clears the choice, and the form asks for it before the service
                     frm.optRisicoBuitensanering.PerformClick()
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Single(loServer.Ontvangen)
                     Assert.Contains(Meldingen, Function(m) m.Contains("Binnen- of buitensanering"))
                 End Sub)
    End Sub

    ''' <summary>Without a request the report's fetch says so; after one it offers that request and fetches its report into the SMART documents. The page stays usable.</summary>
    <Fact>
    Public Sub ReportOfTheSourcesRequestIsFetchedIntoTheSmartDocuments()
        MetSmart(Sub(frm, loServer)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartGetPDF)
                     Assert.StartsWith("Er is geen opvraging van Risicoklasse bekend", Meldingen.Single)
                     Assert.True(frm.tabpageBronConclusie2.Enabled)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartGetPDF)
                     Assert.Equal("Selecteer de Risicoklasse bepaling(en) voor de PDF('s): " & GetField(gs45Records(1), 4) & " (Containment)", Gevraagd.Last)
                     Dim lsPdf As String = frm.lstSMARTBijlagePDFs.Items.Cast(Of String).Single
                     Assert.StartsWith("De volgende PDF's van de Risicoklasse bepaling zijn uit SMA-rt opgehaald", Meldingen.Last)
                     Assert.Contains(lsPdf, Meldingen.Last)
                     Dim lsInhoud As String = File.ReadAllText(lsPdf)
                     Assert.StartsWith("%PDF", lsInhoud)
                     Assert.Contains(": Risicoklasse 4 \(hechtgebonden", lsInhoud)
                     Assert.True(frm.tabpageBronConclusie2.Enabled)
                 End Sub)
    End Sub

    ''' <summary>The lab result of the source's sample goes to SMART; its unknown analysis name and value are asked once.</summary>
    <Fact>
    Public Sub LabResultOfTheSourcesSampleReachesTheRequest()
        MetSmart(Sub(frm, loServer)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Contains("""PercentageAmfibool"":""1-5%""", loServer.Ontvangen.Single)
                     Assert.Contains("""Certificaatnummer"":""C-1/11""", loServer.Ontvangen.Single)
                     Assert.Contains("voor de naam van het analyseresultaat: 'Amosiet'", Gevraagd)
                     Assert.Contains("voor de waarde van het analyseresultaat: '2-5%'", Gevraagd)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Contains("""PercentageAmfibool"":""1-5%""", loServer.Ontvangen(1))
                     Assert.Equal(4, Gevraagd.Count)
                 End Sub, "VOORBEELD", Sub(frm)
                                           ' Fieldwork with source Plaat (index 7) and its sample M1, whose lab result is then read.
                                           File.WriteAllLines(gsDirProjectAktueel & "veld.asb", {"0|Kantoor|2|Kerkweg|1234AB|Utrecht|Piet|01-12-2026|Klant BV||||||||3|", "1|Kelder|", "2|Plaat|" & New String("|"c, 35) & "7|", "14|7|1|M1|"})
                                           frm.txtASBbestand.Text = gsDirProjectAktueel & "veld.asb"
                                           frm.btnSelecteerASBBestand.PerformClick()
                                           SchrijfUitslag(gsDirProjectAktueel & "R_VOORBEELD_1.xml", "Amosiet")
                                           frm.ANLCMDAddNew(gsDirProjectAktueel & "R_VOORBEELD_1.xml", "R_VOORBEELD_1.xml")
                                       End Sub)
    End Sub

    ''' <summary>In a complex, with the summing option (the default), the quantity sent is the sum of the source's addresses, count times amount.</summary>
    <Fact>
    Public Sub QuantityOfAComplexSourceIsTheSumOfItsAddresses()
        MetSmart(Sub(frm, loServer)
                     ' A number of its own: the other source, with none, adds nothing by number.
                     frm.txtBronnummer.Text = "B1"
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Contains("""Hoeveelheid"":""20""", loServer.Ontvangen.Single)
                 End Sub, "VOORBEELDCOMPLEX", Sub(frm)
                                                  ' The source is on both addresses, each 1 x 10 m2.
                                                  gs5Records(2) = gs5Records(2).Replace("5|ADR2|2|", "5|ADR2|1|")
                                              End Sub)
    End Sub

    ''' <summary>In a complex, the classes of both removal methods stand in the address's record as "first#second".</summary>
    <Fact>
    Public Sub ClassesOfBothRemovalMethodsStandInTheComplexAddress()
        MetSmart(Sub(frm, loServer)
                     frm.cmbBronVerwijdermethode2.Text = "Slopen"
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Equal(2, loServer.Ontvangen.Count)
                     Assert.Equal({"4#4", ""}, {GetField(gs5Records(1), 29), GetField(gs5Records(1), 30)})
                 End Sub, "VOORBEELDCOMPLEX")
    End Sub

    <Fact>
    Public Sub RemovalMethodThatTheProductDoesNotAllowStopsBeforeTheService()
        MetSmart(Sub(frm, loServer)
                     frm.cmbBronVerwijdermethode.Text = "Schrapen"
                     frm.cmbBronRisicoklasse.Text = ""
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Assert.Empty(loServer.Ontvangen)
                     Assert.Contains(Meldingen, Function(m) m.Contains("Schrapen"))
                     Assert.Equal("", frm.cmbBronRisicoklasse.Text)
                 End Sub)
    End Sub
End Class
