Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports MySql.Data.MySqlClient

''' <summary>
''' Cloud mode (-DB) against the project database of AsbestProjectenDB.sql on this machine's
''' MariaDB, set up as .ci/run does (mysql -uroot &lt; 013_SolneDor/config/Centraal/AsbestProjectenDB.sql).
''' </summary>
Public Class CloudTests
    Private Const Verbinding As String = "server=127.0.0.1;user id=asbest;password=asbest;database=asbestprojecten;SslMode=none"

    Private Shared Sub Uitvoeren(lsSql As String, ParamArray laWaarden() As Object)
        Using loVerbinding As New MySqlConnection(Verbinding)
            loVerbinding.Open()
            Dim loOpdracht As New MySqlCommand(lsSql, loVerbinding)
            For i As Integer = 0 To laWaarden.Length - 1
                loOpdracht.Parameters.AddWithValue("@p" & i, laWaarden(i))
            Next
            loOpdracht.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Removes the project, its versions and its files from the database.</summary>
    Private Shared Sub Vergeet(lsCode As String)
        For Each lsSql In {"DELETE FROM ProjectDelen WHERE VersieID IN (SELECT ID FROM ProjectVersies WHERE ProjectCode=@p0)", "DELETE FROM ProjectVersies WHERE ProjectCode=@p0",
                           "DELETE FROM ProjectBestanden WHERE ProjectCode=@p0", "DELETE FROM Projecten WHERE ProjectCode=@p0"}
            Uitvoeren(lsSql, lsCode)
        Next
    End Sub

    ''' <summary>A progress window left on screen, as one over the main menu's list.</summary>
    Private Shared Function VoortgangZichtbaar() As Boolean
        Return Application.OpenForms.OfType(Of RALVORIA.General.Voortgang).Any(Function(f) f.Visible)
    End Function

    ''' <summary>The program's global values, by name, as text.</summary>
    Private Shared Function Globalen() As Dictionary(Of String, String)
        Dim loWaarden As New Dictionary(Of String, String)
        For Each loType In GetType(Hoofdmenu).Assembly.GetTypes()
            If loType.GetCustomAttributes(GetType(Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute), False).Length = 0 Then Continue For
            For Each loVeld In loType.GetFields(BindingFlags.Public Or BindingFlags.Static)
                Dim loWaarde = loVeld.GetValue(Nothing)
                If TypeOf loWaarde Is String OrElse TypeOf loWaarde Is Integer OrElse TypeOf loWaarde Is Short OrElse TypeOf loWaarde Is Boolean Then
                    loWaarden(loVeld.Name) = loWaarde.ToString.TrimEnd("|"c, " "c)
                ElseIf TypeOf loWaarde Is String() OrElse TypeOf loWaarde Is String(,) OrElse TypeOf loWaarde Is Integer() Then
                    Dim laTekst As New List(Of String)
                    For Each loDeel In CType(loWaarde, Array)
                        laTekst.Add(If(loDeel, "").ToString.TrimEnd("|"c, " "c))
                    Next
                    loWaarden(loVeld.Name) = String.Join("¦", laTekst).TrimEnd("¦"c)
                End If
            Next
        Next
        Return loWaarden
    End Function

    ''' <summary>
    ''' The example project, opened from the project files (-SEL) and stored with the form's Save
    ''' to database button, is opened with -DB from the list, filled in as a user does and saved
    ''' from the project form; it is listed with its new client, location, place and plan and, with
    ''' its folder gone, loads back the same.
    ''' </summary>
    <Fact>
    Public Sub ProjectSavedFromRapportageIsListedAndLoadsBackTheSame()
        Start()
        gbFlagEigenFormulierenIngelezen = True
        Vergeet("VOORBEELD")
        gsSelectmode = True
        frmHoofdmenu.Show()
        Application.DoEvents()
        MetOpenProject(Sub(frm) frm.tstrpMnSaveDB.PerformClick(), DialogResult.OK)
        Assert.Empty(Meldingen)
        gsSelectmode = False

        gbrapportagesFromCloud = True
        Uitvoeren("INSERT INTO Projecten (ProjectCode, Archief) VALUES (@p0, '0')", "VOORBEELD")
        LoadDbItems("", "", frmHoofdmenu.grdvInventarisaties, "0", "")
        ' As a -DB start leaves them: nothing there reads the index's field lengths before the save.
        giDatabaseLengthLocatie = 0 : giDatabaseLengthPlaatsnaam = 0 : giDatabaseLengthInvPlan = 0
        Dim loOpgeslagen As Dictionary(Of String, String) = Nothing
        MetOpenProject(Sub(frm)
                           frm.txtOpdrachtgeverNaam.Text = "Cloudtest BV"
                           frm.cmbTypeRapportage.SelectedIndex = 0
                           frm.tstrpSaveAndClose.PerformClick()
                           loOpgeslagen = Globalen()
                       End Sub, DialogResult.OK)
        Assert.Empty(Meldingen)
        Assert.False(VoortgangZichtbaar())
        Dim loRij = frmHoofdmenu.grdvInventarisaties.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("ProjectCode").Value.ToString = "VOORBEELD")
        Assert.Equal({"Cloudtest BV", "Voorbeeldstraat 1", "Voorbeeldstad", "Type A", "PRE2017TYPEA"}, {"Opdrachtgever", "Locatie", "Plaatsnaam", "InvPlan", "InvPlanCode"}.Select(Function(k) loRij.Cells(k).Value.ToString))
        Assert.Equal("Cloudtest BV", loOpgeslagen("gsOpdrachtgeverNaam"))

        Directory.Delete(gsDirProjectAktueel, True)
        Dim loGeladen As Dictionary(Of String, String) = Nothing
        MetOpenProject(Sub(frm) loGeladen = Globalen(), DialogResult.OK)
        Assert.Empty(Meldingen)
        frmHoofdmenu.Hide()
        Assert.True(File.Exists(gsDirProjectAktueel & "VOORBEELD.apr"))
        gbrapportagesFromCloud = False
        For Each lsNaam In {"gsProjnaam", "gsProjectOmschrijvingKort", "gsLocationStreet", "gsLocationNumber", "gsPlaatsnaam", "gsPostcodeLokatie", "giNrRecord1", "gsRuimteNaam",
                            "gsRuimteOmschrijving", "gsObjectNaam", "gsObjectBronnummer", "gsObjectOmschrijving", "gsRisicoklasse", "gs14Records", "gsRepdate", "STARTDATE", "gsNaamInspecteurs",
                            "gsLAVSZaaknummer", "gsKlantBedNaam", "gsEigenaarNaam", "gsOrdernummer", "gsBouwjaar", "gsProjectFase", "gsDeskresearchRecords", "gsUitslBepZBE",
                            "gsEerderUitgevoerdOnderzoek", "gs10Records", "gs19Records", "gs16Records", "gs17Records", "gs32Records", "gsVooronderzoekSamenvatting", "gsBouwwerk"}
            Assert.True(loOpgeslagen(lsNaam) = loGeladen(lsNaam), lsNaam & ": [" & loOpgeslagen(lsNaam) & "] <> [" & loGeladen(lsNaam) & "]")
        Next
    End Sub

    ''' <summary>
    ''' The complex example, one of its addresses made a complex part, is stored with the project
    ''' form's Save to database button and, with its folder gone, opened with -DB: its 3 records
    ''' (record type, address type, street and the rest) load back as they were.
    ''' </summary>
    <Fact>
    Public Sub ComplexProjectLoadsBackItsAddresses()
        Start()
        gbFlagEigenFormulierenIngelezen = True
        Vergeet("VOORBEELDCOMPLEX")
        HerstelProject("VOORBEELDCOMPLEX")
        Dim lsApr = DirConfig & "Projecten/VOORBEELDCOMPLEX/VOORBEELDCOMPLEX.apr"
        File.WriteAllText(lsApr, File.ReadAllText(lsApr).Replace("3|1|Kerkstraat|3|", "3|2|Kerkstraat|3|"))
        LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", "", frmHoofdmenu.grdvInventarisaties, "0", "")
        gsSelectmode = True
        Dim la3Records() As String = Nothing
        MetOpenProject(Sub(frm)
                           la3Records = gs3Records.Skip(1).Take(giNr3Records).ToArray
                           frm.tstrpMnSaveDB.PerformClick()
                       End Sub, DialogResult.OK, lsProject:="VOORBEELDCOMPLEX")
        gsSelectmode = False
        gbrapportagesFromCloud = True
        Uitvoeren("INSERT INTO Projecten (ProjectCode, Archief) VALUES (@p0, '0')", "VOORBEELDCOMPLEX")
        LoadDbItems("", "", frmHoofdmenu.grdvInventarisaties, "0", "")
        Directory.Delete(gsDirProjectAktueel, True)
        Dim la3Geladen() As String = Nothing
        MetOpenProject(Sub(frm) la3Geladen = gs3Records.Skip(1).Take(giNr3Records).ToArray, DialogResult.OK, lsProject:="VOORBEELDCOMPLEX")
        gbrapportagesFromCloud = False
        LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", "", frmHoofdmenu.grdvInventarisaties, "0", "")
        Assert.Empty(Meldingen)
        Assert.Equal({"3|1|Kerkstraat|1|||1234AB|Voorbeeldstad|||1|1|ADR1|", "3|2|Kerkstraat|3|||1234AB|Voorbeeldstad|||2|1|ADR2|"}, la3Records)
        Assert.Equal(la3Records, la3Geladen)
    End Sub

    ''' <summary>A listed project with no stored version opens (empty) from the list with -DB.</summary>
    <Fact>
    Public Sub ProjectWithNoStoredVersionOpens()
        Start()
        gbFlagEigenFormulierenIngelezen = True
        Vergeet("VOORBEELD")
        Uitvoeren("INSERT INTO Projecten (ProjectCode, Archief) VALUES (@p0, '0')", "VOORBEELD")
        gbrapportagesFromCloud = True
        LoadDbItems("", "", frmHoofdmenu.grdvInventarisaties, "0", "")
        Assert.False(VoortgangZichtbaar())
        Dim lsGeopend As String = ""
        MetOpenProject(Sub(frm) lsGeopend = gsProjnaam, DialogResult.OK)
        gbrapportagesFromCloud = False
        LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", "", frmHoofdmenu.grdvInventarisaties, "0", "")
        Assert.Equal("VOORBEELD", lsGeopend)
        Assert.Empty(Meldingen)
    End Sub

    <Fact>
    Public Sub KisCustomersLoadFromTheDatabase()
        Start()
        Uitvoeren("DELETE FROM Klanten WHERE Bedrijf=@p0", "Cloudtest BV")
        Uitvoeren("INSERT INTO Klanten (Bedrijf, Plaats) VALUES (@p0, @p1)", "Cloudtest BV", "Utrecht")
        gbKISFromCloud = True
        frmKis = New KisForm
        frmKis.Show()
        Application.DoEvents()
        Dim laBedrijven As New List(Of String)
        For Each loRij As DataGridViewRow In frmKis.grdKlanten.Rows
            laBedrijven.Add(loRij.Cells("Bedrijf").Value.ToString)
        Next
        ' The headers come by position from KISCFG.INI.
        Dim laKoppen = {"Klantnummer", "Bedrijf", "Plaats"}.Select(Function(k) frmKis.grdKlanten.Columns(k).HeaderText).ToList
        frmKis.Close()
        gbKISFromCloud = False
        Assert.Contains("Cloudtest BV", laBedrijven)
        Assert.Equal({"Klantnummer", "Bedrijf", "Plaats"}, laKoppen)
    End Sub

    <Fact>
    Public Sub ArchivedProjectMovesToTheArchiveListAndBack()
        Start()
        Uitvoeren("DELETE FROM Projecten WHERE ProjectCode=@p0", "ARCHIEFTEST")
        Uitvoeren("INSERT INTO Projecten (ProjectCode, Archief) VALUES (@p0, '0')", "ARCHIEFTEST")
        gbrapportagesFromCloud = True
        frmHoofdmenu.Show()
        Dim loLijsten = {frmHoofdmenu.grdvInventarisaties, frmHoofdmenu.grdvInventarisatiesArchief}
        LoadDbItems("", "", loLijsten(0), "0", "")
        Dim Codes = Function(loLijst As DataGridView) loLijst.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ProjectCode").Value.ToString).ToList
        For Each liRichting In {1, 0}
            Dim loVan = loLijsten(1 - liRichting)
            loVan.ClearSelection()
            Dim loRij = loVan.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ProjectCode").Value.ToString = "ARCHIEFTEST")
            loVan.CurrentCell = loRij.Cells("ProjectCode")
            loRij.Selected = True
            mod_AsbestProjectenDB.ArchiveProject(loVan, liRichting.ToString)
            Assert.Contains("ARCHIEFTEST", Codes(loLijsten(liRichting)))
            Assert.DoesNotContain("ARCHIEFTEST", Codes(loLijsten(1 - liRichting)))
            Assert.False(VoortgangZichtbaar())
        Next
        frmHoofdmenu.Hide()
        gbrapportagesFromCloud = False
    End Sub

    ''' <summary>
    ''' Rooms from the database fill the room slots in list order, each with its own sources, also
    ''' after a nameless room left a gap in the stored room numbers, and also in a complex.
    ''' </summary>
    <Fact>
    Public Sub RoomsAfterAGapLoadWithTheirOwnSources()
        Dim Ruimte = Function(lsNr As String, lsNaam As String) New RALVORIA.APEX.RALVORIA_ApeX_Functions.APRDataStructure_SubLocation With {.IDOrg = lsNr, .Name = lsNaam,
                         .Sources = {New RALVORIA.APEX.RALVORIA_ApeX_Functions.APRDataStructure_Source With {.IDOrg = lsNr, .Name = "B" & lsNr, .Samples = {}}}}
        Dim loProject As New RALVORIA.AsbestProjectenDB.RALVORIA_AsbestProjectenDB_Functions.APRDataStructure_TOTAL With {.lsAPRDataSubLocation = {Ruimte("1", "Hal"), Ruimte("3", "Zolder")}}
        For Each lbComplex In {True, False}
            gbComplex = lbComplex
            mod_AsbestProjectenDB.FillSubLocationsVariables(loProject)
            Assert.Equal({"2", "Zolder", "B3"}, {giNrRecord1.ToString, gsRuimteNaam(2), gsObjectNaam(2, 1)})
        Next
        gbComplex = False
    End Sub

    ''' <summary>A sample from the database keeps its packing barcode (field 15) beside its packing material (field 16).</summary>
    <Fact>
    Public Sub SampleLoadsWithItsPackingBarcodeAndMaterial()
        Start()
        Dim loActief = GetType(RALVORIA.General.iniFile).Assembly.GetType("RALVORIA.General.Module1").GetField("gbActivated")
        Dim lbActief As Boolean = loActief.GetValue(Nothing)
        loActief.SetValue(Nothing, True)
        giNr14Records = 0
        mod_AsbestProjectenDB.FillSamplesVariables({New RALVORIA.APEX.RALVORIA_ApeX_Functions.APRDataStructure_Sample With {.Type = "1", .SampleCode = "M1", .DescriptionMaterial = "", .Remarks = "",
            .DegreeOfAdherence = "", .DateSample = "", .Time = "", .BarcodePacking = "123456", .PackingMaterial = "Zak", .Code2 = "", .Code19 = "", .Code20 = "", .Code21 = "", .DateTimeStampEnd = "",
            .FlowStart = "", .FlowEnd = ""}})
        loActief.SetValue(Nothing, lbActief)
        Assert.Equal({"123456", "Zak"}, gs14Records(1).Split("|"c).Skip(14).Take(2))
    End Sub
End Class
