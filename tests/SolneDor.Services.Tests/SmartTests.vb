<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' The SMART risk class of a source, asked from the project form of the running program of the
''' SMART service's stand-in (stubs/SmartServer), which [SMART] Url in ConfigAlgemeen.ini names.
''' The link is a licensed option: the test sets its flag and loads it as the start does.
''' </summary>
Public Class SmartTests
    ''' <summary>Each SMART question asked: the program's value is matched by hand to the stand-in's plate product and dismantling.</summary>
    Private Shared ReadOnly Gevraagd As New List(Of String)

    Private Shared Sub KiesSmart(loDialoog As Form)
        Dim loLijst As ComboBox = loDialoog.Controls.OfType(Of ComboBox).FirstOrDefault
        If loLijst IsNot Nothing AndAlso loLijst.SelectedIndex < 0 Then
            Gevraagd.Add(loDialoog.Controls("lblQuestion").Text)
            loLijst.SelectedItem = loLijst.Items.Cast(Of String).First(Function(r) r.StartsWith("PRD-AC-PLAAT|") OrElse r.StartsWith("HND-DEMONTEREN|"))
        End If
        loDialoog.DialogResult = If(loLijst Is Nothing, DialogResult.Cancel, DialogResult.OK)
    End Sub

    Private Shared Sub MetSmart(loActie As Action(Of Rapportage, SmartServer.SmartServer))
        Start()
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
                           End Sub, DialogResult.Yes, AddressOf KiesSmart)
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

    <Fact>
    Public Sub ReportOfTheSourcesClassIsFetchedIntoTheSmartDocuments()
        MetSmart(Sub(frm, loServer)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartBepalen)
                     Roep(frm, "btnBronRisicoKlasseSmart", frm.btnBronRisicoKlasseSmartGetPDF)
                     Dim lsPdf As String = frm.lstSMARTBijlagePDFs.Items.Cast(Of String).Single(Function(p) p.EndsWith("SMART_VOORBEELD.pdf"))
                     Dim lsInhoud As String = File.ReadAllText(lsPdf)
                     Assert.StartsWith("%PDF", lsInhoud)
                     Assert.Contains(": Risicoklasse 4 \(hechtgebonden", lsInhoud)
                 End Sub)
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
