''' <summary>
''' Runs the exposure register from recalculation to report. With the register flag set, it
''' recalculates the projects, fills a register copied from the template with one inspection, and
''' checks three things: the form lists the inspector, getDataLines filters by date range and
''' inspector, and OK writes the argument file for the report generator.
''' </summary>
Public Class BlootstellingTests
    <Fact>
    Public Sub RecalculationRunsOnTheShippedProjectsAndTheOverviewReadsTheRegister()
        Start()
        gsBlootstellingsregistratieFlag = "1"
        CreateProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb")
        ' The recalculation may raise message boxes, and Answer(OK) closes them so they don't
        ' block the test. Answer(None) stops the polling so that no later box is closed by
        ' accident.
        Answer(DialogResult.OK)
        ModBlootstellingHerberekenen.herberekenenAlleProjecten()
        Answer(DialogResult.None)

        ' a register with one inspection, made from the shipped template
        Dim lsDatabase As String = gsDirDatabase & "Blootstellingsregistratie.mdb"
        File.Copy(Repo & "009_MelleRia/config/Blootstellingsregistratie sjabloon.mdb", lsDatabase, True)
        ' The template copy holds no inspections yet, so no inspector is listed before the insert.
        Assert.Empty(GetDiasFromBlootstellingMDB(gsDirDatabase))
        Waarde(lsDatabase, "INSERT INTO Registratie (Projectcode, Inspecteurnaam, DatumInspectie, DatumInspectieSort) VALUES ('VOORBEELD', 'Inspecteur A', '2026-12-01 00:00:00', '20261201')")

        Dim frm As New Blootstelling
        frm.Show()
        Assert.Equal({"Inspecteur A"}, frm.chbDias.Items.Cast(Of String).ToArray())
        frm.cmbScriptFile.SelectedIndex = 0
        Assert.Equal("Overzicht blootstellingsregistratie", frm.tbTitel.Text)
        Dim lsLines = getDataLines(gsDirDatabase, New Date(2026, 1, 1), New Date(2026, 12, 31), New List(Of String) From {"Inspecteur A"})
        Assert.Single(lsLines)
        Assert.StartsWith("2|Inspecteur A|VOORBEELD|20261201|", lsLines(0))
        ' The same inspector gives no lines over the year before, because the inspection date lies
        ' outside that range.
        Assert.Empty(getDataLines(gsDirDatabase, New Date(2025, 1, 1), New Date(2025, 12, 31), New List(Of String) From {"Inspecteur A"}))
        ' OK hands the overview to the report generator, which gets the program's paths and stops at its activation check.
        Dim lsHost = VolgAsbestrpnet()
        frm.chbDias.SetItemChecked(0, True)
        frm.btnOk.PerformClick()
        Dim lsArg = File.ReadAllText(lsHost & ".arg")
        Assert.StartsWith("-BLO|" & gsDirConfig & "|" & ProperPath(Path.GetTempPath()) & "BlootstellingsData", lsArg)
        Assert.EndsWith(".BLR|" & ProperPath(gsDirConfigCentraal) & "Blootstellingregistratie Rapporttype.lst|Asbestrp.ini|", lsArg)
        Assert.Equal({"Not activated", "1"}, {File.ReadAllText(lsHost & ".out").Trim(), File.ReadAllText(lsHost & ".rc").Trim()})
        frm.Close()
    End Sub
End Class
