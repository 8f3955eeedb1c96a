Imports BRABEVIO
Imports BRABEVIO.LAVSReference

Public Class LavsExportTests
    ' The activation value that the calling parts hand to BRABEVIO_Export.
    Const Activatie As String = "ERJS782190FGBV34678Q0DG9CSSS2HCFPLM68KJDOPFT"

    Private Shared Function Configuratie(ByVal url As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath, "lavs" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        File.WriteAllText(dir & "LAVS Algemeen.ini", "[Bedrijf]" & vbCrLf & "EntityConcernedIdType=3" & vbCrLf & "EntityConcernedId=12345678" & vbCrLf & "Organisatie=Test BV" & vbCrLf &
                          "[General]" & vbCrLf & "TypeVerbindingMaken=2" & vbCrLf & "EndPointInrichtingOpen=" & url & vbCrLf)
        File.WriteAllText(dir & "LAVS.ini", "[Gebruiker]" & vbCrLf & "Naam=Tester" & vbCrLf)
        Return dir
    End Function

    Private Shared Function Deel() As BRABEVIO_Export.StructureComplexPart
        Return New BRABEVIO_Export.StructureComplexPart With {.Type = BRABEVIO_Export.StructureComplexPartType.Address, .Postcode = "1234AB", .huisnummer = "12",
            .huisletter = "", .huisToevoeging = "", .Straatnaam = "Kerkstraat", .Plaatsnaam = "Utrecht", .complexDeelNaam = "", .UniqueID = "1", .ForceExportAddress = "0"}
    End Function

    <Fact>
    Public Sub ExportsCaseWithAttachmentAndQueriesStatusBack()
        Dim server As New LavsServer.LavsServer(18733)
        server.Start()
        Try
            Dim dir As String = Configuratie(server.Url)
            Dim export As New BRABEVIO_Export
            Dim voortgang As RALVORIA.General.Voortgang = Nothing
            Assert.True(export.LAVSSetBerichtAlgemeen1(export, voortgang, "", "Test", dir, dir, False, Activatie, "", ""))
            export.GeenMeldingenTonen = True
            export.ZaaknummerOpdracht = "ZAAK-1"
            export.LaboratoriumKenmerk = "LAB"
            export.AddPlaatsElement = New InventarisatiePlaatselement With {.id = "P1", .naam = "Kelder"}
            export.AddBronType = New Brontype With {.id = "T1", .naam = "Vloerzeil", .asbesthoudend = "JA"}
            export.AddBronnen = New InventarisatieBron With {.id = "B1", .plaats = "P1", .brontype = "T1", .naam = "Bron 1"}
            export.AddBronMonsters = New Monster With {.monsterCode = "M1", .BronPlaatsNaam = "B1", .BronPlaatsChoice = ItemChoiceType.bron}
            export.InventarisatieAdvies = New Advies With {.toelichting = "geen"}

            Dim r = export.ExporteerResultatenInventarisatieZaak(False, Deel())
            Assert.Equal(BRABEVIO_Export.EnumResultaatBerichten.OK, r.Resultaat)
            Assert.Equal("SUCCESVOLVERWERKT", r.StatusBericht)
            Dim inventarisatie = CType(server.Ontvangen.Single(Function(o) o.Key = "bijwerkenInventarisatieZaak").Value, BijwerkenInventarisatieZaakRequest)
            Assert.Equal("ZAAK-1", inventarisatie.zaak.id)
            Assert.Equal("Kelder", inventarisatie.inventarisatieGegevens(0).plaatselementen(0).naam)

            Dim bestand As String = dir & "rapport.pdf"
            File.WriteAllBytes(bestand, New Byte() {37, 80, 68, 70, 0, 255})
            Dim msg As String = ""
            Dim b = export.ToevoegenBijlage("", "rapport.pdf", "Rapport", "", "INVENTARISATIERAPPORT", "application/pdf", bestand, msg, False, Deel(), 1, New BRABEVIO_Export.StructureComplexPart() {Deel()})
            Assert.Equal(BRABEVIO_Export.EnumResultaatBerichten.OK, b.Resultaat)
            Dim bijlage = CType(server.Ontvangen.Last.Value, ToevoegenBijlageRequest)
            Assert.Equal(New Byte() {37, 80, 68, 70, 0, 255}, bijlage.bijlage)

            export.ReferenceIDBericht = CInt(b.ReferenceIDBericht)
            Assert.Equal("SUCCESVOLVERWERKT", export.StatusOpvraging().StatusBericht)

            ' A complex floor plan carries the complex's addresses, as the complex report does.
            export.ToevoegenBijlage("", "plattegrond.pdf", "Plattegrond", "", "PLATTEGROND", "application/pdf", bestand, msg, True, Deel(), 1, New BRABEVIO_Export.StructureComplexPart() {Nothing, Deel()})
            Assert.Equal("1234AB", CType(CType(server.Ontvangen.Last.Value, ToevoegenBijlageRequest).ComplexAddressOrPartInfo(0), BijlageAdressen).adres(0).postcode)
        Finally
            server.Stop()
        End Try
    End Sub

    ''' <summary>The LAVS stand-in whose status query fails, as when the service goes down after a message went in.</summary>
    Private Class StatusOnbereikbaar
        Inherits LavsServer.LavsServer
        Public Sub New(ByVal poort As Integer)
            MyBase.New(poort)
        End Sub
        Protected Overrides Sub Handle(ByVal ctx As System.Net.HttpListenerContext)
            If ("" & ctx.Request.Headers("SOAPAction")).Contains("statusOpvraging") Then
                ctx.Response.StatusCode = 503
                ctx.Response.Close()
            Else
                MyBase.Handle(ctx)
            End If
        End Sub
    End Class

    <Fact>
    Public Sub FailingStatusQueryEndsThePolling()
        Dim server As New StatusOnbereikbaar(18735)
        server.Start()
        Try
            Dim dir As String = Configuratie(server.Url)
            Dim export As New BRABEVIO_Export
            Dim voortgang As RALVORIA.General.Voortgang = Nothing
            Assert.True(export.LAVSSetBerichtAlgemeen1(export, voortgang, "", "Test", dir, dir, False, Activatie, "", ""))
            export.GeenMeldingenTonen = True
            export.ZaaknummerOpdracht = "ZAAK-2"
            Assert.Equal(BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen, export.OpdrachtAannemen("0").Resultaat)
            Assert.Equal(BRABEVIO_Export.EnumResultaatBerichten.OK, export.VerstuurMeldingVoorOpdracht("").Resultaat)
            Assert.Equal(BRABEVIO_Export.EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen, export.ExporteerResultatenInventarisatieZaak(False, Deel()).Resultaat)
        Finally
            server.Stop()
        End Try
    End Sub
End Class
