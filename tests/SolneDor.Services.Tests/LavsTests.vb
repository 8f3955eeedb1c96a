Imports BRABEVIO.LAVSReference

''' <summary>
''' The LAVS export of the opened project (the menu's handler, as the completion wizard runs it)
''' against the LAVS stand-in (stubs/LavsServer) that LAVS Algemeen.ini names. The program hands
''' 012 an activation value that 012 does not accept, so the export stops at that check: nothing
''' may reach the service, and the project form must come through it. The other tests begin behind
''' that check: once 012 has judged the program's value, the test grants its access.
''' </summary>
Public Class LavsTests
    Const Zaak As String = "INVENTARISATIE-0000001"

    ''' <summary>Behind the check: once 012 has judged the program's value, its access stands granted.</summary>
    Public Shared Sub Activatie(ByRef ___lbToegangAkkoord As Boolean)
        ___lbToegangAkkoord = True
    End Sub

    Private Shared Sub MetLavs(lsProject As String, lbAchterCheck As Boolean, loActie As Action(Of Rapportage, LavsServer.LavsServer))
        Start()
        ' Each test starts from the shipped project, behind the general part's check: its state is shared, and an export's log resets it (009 checks it again with a code of its own).
        HerstelProject(lsProject)
        GetType(RALVORIA.General.iniFile).Assembly.GetType("RALVORIA.General.Module1").GetField("gbActivated").SetValue(Nothing, True)
        Dim loServer As New LavsServer.LavsServer(18734)
        loServer.Start()
        Dim loHarmony As New HarmonyLib.Harmony("LavsTests")
        If lbAchterCheck Then loHarmony.Patch(GetType(BRABEVIO.BRABEVIO_Export).GetProperty("Activation").SetMethod, postfix:=New HarmonyLib.HarmonyMethod(GetType(LavsTests).GetMethod("Activatie")))
        Try
            File.WriteAllText(gsDirConfigCentraal & "LAVS Algemeen.ini", "[Bedrijf]" & vbCrLf & "EntityConcernedIdType=3" & vbCrLf & "EntityConcernedId=12345678" & vbCrLf & "Organisatie=Test BV" & vbCrLf &
                              "[General]" & vbCrLf & "TypeVerbindingMaken=2" & vbCrLf & "EndPointInrichtingOpen=" & loServer.Url & vbCrLf)
            File.WriteAllText(gsDirConfig & "LAVS.ini", "[Gebruiker]" & vbCrLf & "Naam=Tester" & vbCrLf)
            File.WriteAllText(gsDirConfigCentraal & "LAVS_Eenheid.dat", "M2|m2" & vbCrLf)
            MetOpenProject(Sub(frm) loActie(frm, loServer), DialogResult.Yes, Sub(loDialoog) loDialoog.DialogResult = DialogResult.Cancel, lsProject)
        Finally
            loHarmony.UnpatchAll("LavsTests")
            loServer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ExportFromTheProjectStopsAtTheLibrarysActivationCheck()
        MetLavs("VOORBEELD", False, Sub(frm, loServer)
                                        frm.txtLAVSZaaknummerProject.Text = "ZAAK-1"
                                        frm.ExporttoLAVS()
                                        Assert.Empty(loServer.Ontvangen)
                                    End Sub)
    End Sub

    ''' <summary>A complex goes address by address, each with the sources at that address; the report goes once, for all addresses.</summary>
    <Fact>
    Public Sub ComplexExportSendsEachAddressWithItsSourcesAndRecordsTheStatus()
        MetLavs("VOORBEELDCOMPLEX", True, Sub(frm, loServer)
                                              File.WriteAllText(gsDirProjectAktueel & "rapport.pdf", "%PDF-1.4")
                                              frm.txtLAVSRapportdocument.Text = "rapport.pdf"
                                              frm.txtLAVSZaaknummerProject.Text = Zaak
                                              frm.ExporttoLAVS()
                                              Dim laZaken = loServer.Ontvangen.Where(Function(o) o.Key = "bijwerkenInventarisatieZaak").Select(Function(o) CType(o.Value, BijwerkenInventarisatieZaakRequest).inventarisatieGegevens(0)).ToList
                                              Assert.Equal({"1", "3"}, laZaken.Select(Function(z) CType(z.ComplexAddressOrPartInfo, Adres).huisnummer))
                                              For liAdres As Integer = 0 To 1
                                                  Assert.StartsWith(gsObjectNaam(1, liAdres + 1) & " (", laZaken(liAdres).bronnen.Single.naam)
                                              Next
                                              Dim loRapport = CType(loServer.Ontvangen.Single(Function(o) o.Key = "toevoegenBijlage").Value, ToevoegenBijlageRequest)
                                              Assert.Equal(2, loRapport.ComplexAddressOrPartInfo.Cast(Of BijlageAdressen).Single.adres.Length)
                                              Assert.StartsWith("Export uitgevoerd", frm.lblLAVSStatusWaarde.Text)
                                          End Sub)
        ' The status and its date are saved with the project, and so is the complex.
        Dim laApr = File.ReadAllLines(DirConfig & "Projecten/VOORBEELDCOMPLEX/VOORBEELDCOMPLEX.apr")
        Assert.Contains("4|Voorbeeldcomplex|Kerkstraat 1-3|Twee woningen|Voorbeeldstad|", laApr.Single(Function(r) r.StartsWith("4|")))
        Dim liZaak As Integer = Array.IndexOf(laApr, Zaak)
        Assert.Equal("4", laApr(liZaak + 1))
        Assert.Equal(gsLAVSDatumExport, laApr(liZaak + 4))
    End Sub

    ''' <summary>A project that is no complex sends its case and its report as one part.</summary>
    <Fact>
    Public Sub ProjectExportSendsItsCaseAndReport()
        MetLavs("VOORBEELD", True, Sub(frm, loServer)
                                       For liRuimte As Integer = 1 To giNrRecord1
                                           For liBron As Integer = 1 To giNrRecord2(liRuimte)
                                               gsObjectHoeveelheidGetal(liRuimte, liBron) = "1"
                                           Next
                                       Next
                                       File.WriteAllText(gsDirProjectAktueel & "rapport.pdf", "%PDF-1.4")
                                       frm.txtLAVSRapportdocument.Text = "rapport.pdf"
                                       frm.txtLAVSZaaknummerProject.Text = Zaak
                                       frm.ExporttoLAVS()
                                       Assert.Equal({"bijwerkenInventarisatieZaak", "toevoegenBijlage"}, loServer.Ontvangen.Select(Function(o) o.Key))
                                       Assert.Equal("4", gsLAVSStatusExport)
                                   End Sub)
    End Sub

    <Fact>
    Public Sub ProjectWithoutSourcesToExportStopsWithItsText()
        MetLavs("VOORBEELD", True, Sub(frm, loServer)
                                       frm.txtLAVSZaaknummerProject.Text = Zaak
                                       For liRuimte As Integer = 1 To giNrRecord1
                                           For liBron As Integer = 1 To giNrRecord2(liRuimte)
                                               gsObjectOpnemenLAVSExport(liRuimte, liBron) = "0"
                                           Next
                                       Next
                                       frm.ExporttoLAVS()
                                       Assert.Empty(loServer.Ontvangen)
                                       Assert.Contains(Meldingen, Function(m) m.Contains("geen enkele bron"))
                                   End Sub)
    End Sub
End Class
