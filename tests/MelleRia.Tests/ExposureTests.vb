Imports MelleRia
Imports Mono.Data.Sqlite

Public Class ExposureRegisterTests
    ''' <summary>A key-2 record with inspector (6), date (7), bonding (25), sample number (38) and remark (51).</summary>
    Private Shared Function Record2(ByVal lsInspector As String, ByVal lsBonding As String, ByVal lsSample As String, ByVal lsRemark As String) As String
        Dim f(51) As String
        f(0) = "2" : f(5) = lsInspector : f(6) = "12-03-2024" : f(24) = lsBonding : f(37) = lsSample : f(50) = lsRemark
        Return String.Join("|", f)
    End Function

    Private Shared Function Rows(ByVal lsDatabase As String) As DataTable
        Dim dt As New DataTable
        Using c As New SqliteConnection("Data Source=" & lsDatabase)
            c.Open()
            Using ad As New SqliteDataAdapter("SELECT * FROM Registratie ORDER BY Inspecteurnaam", c)
                ad.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    <Fact>
    Public Sub WrittenFromTheTemplateAndReadBack()
        Dim lsConfig = NewDir()
        Dim lsData = NewDir()
        Dim lsTemplate = Path.Combine(AppContext.BaseDirectory, "config", "Blootstellingsregistratie sjabloon.mdb")
        File.Copy(lsTemplate, lsConfig & "Blootstellingsregistratie sjabloon.mdb")
        Dim a = NewAlgemeen(lsConfig)
        SetExposure(a, 15)
        a.lsBlootstellingNietHechtgebondenLucht = "40"
        a.WriteIniAlgemeen("BLOOTSTELLING")

        Dim ls14() As String = {"", "14|M1|1|", "14|M2|2|", "14|M3|5|"}
        Dim lsRecords() As String = {"", Record2("Jan", "1", "M1", "1"), Record2("Piet", "0", "M2", "0"), Record2("Jan", "1", "M3", "1")}
        Dim lsTeksten(5000) As String
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("nl-NL")
        Using v As New RALVORIA.General.Voortgang
            Dim lsResult = a.BepaalEnSchrijfBlootstellingsregistratie(3, ls14, 3, lsRecords, lsData, "", "P-001", lsTeksten, v, lsConfig, lsConfig, 0, Nothing, 0, Nothing, 0, Nothing)
            Assert.Equal("OK", lsResult)
            ' A second run for the same project replaces its rows.
            Assert.Equal("OK", a.BepaalEnSchrijfBlootstellingsregistratie(3, ls14, 3, lsRecords, lsData, "", "P-001", lsTeksten, v, lsConfig, lsConfig, 0, Nothing, 0, Nothing, 0, Nothing))
        End Using
        Threading.Thread.CurrentThread.CurrentCulture = oCulture

        Dim dt = Rows(lsData & "Blootstellingsregistratie.mdb")
        Assert.Equal(2, dt.Rows.Count)
        Dim jan = dt.Rows(0), piet = dt.Rows(1)
        Assert.Equal("Jan", jan("Inspecteurnaam"))
        Assert.Equal("P-001", jan("Projectcode"))
        Assert.Equal(1L, CLng(jan("HechtgebondenMateriaal")))
        Assert.Equal(15L, CLng(jan("AsbestHoudendTijdTotaal")))
        Assert.Equal(1L, CLng(jan("AantalMonstersTotaal")))
        Assert.Equal("20240312000000", jan("DatumInspectieSort"))
        Assert.Equal(1L, CLng(piet("NietAsbestHoudendOnbekendHechtgebondenLucht")))
        Assert.Equal(15L, CLng(piet("NietAsbestHoudendTijdTotaal")))
        Assert.Equal(0L, CLng(piet("AsbestHoudendAantalMonstersTotaal")))
    End Sub

    <Fact>
    Public Sub WithoutAnalysesEachSampleIsJudgedByItsOwnRemark()
        Dim lsConfig = NewDir()
        Dim lsData = NewDir()
        File.Copy(Path.Combine(AppContext.BaseDirectory, "config", "Blootstellingsregistratie sjabloon.mdb"), lsConfig & "Blootstellingsregistratie sjabloon.mdb")
        Dim a = NewAlgemeen(lsConfig)
        SetExposure(a, 15)
        a.lsBlootstellingMethodeBepalen = "2"
        a.WriteIniAlgemeen("BLOOTSTELLING")
        ' M2 gives its bonding in field 9 of its 14 record; its remark says it holds no asbestos.
        Dim ls14() As String = {"", "14|M1|1|", "14|M2|1||||||1|"}
        Dim lsRecords() As String = {"", Record2("Jan", "1", "M1", "1"), Record2("Jan", "0", "M2", "0")}
        Using v As New RALVORIA.General.Voortgang
            Assert.Equal("OK", a.BepaalEnSchrijfBlootstellingsregistratie(2, ls14, 2, lsRecords, lsData, "", "P-003", New String(5000) {}, v, lsConfig, lsConfig, 0, Nothing, 0, Nothing, 0, Nothing))
        End Using

        Dim jan = Rows(lsData & "Blootstellingsregistratie.mdb").Rows(0)
        Assert.Equal(1L, CLng(jan("HechtgebondenMateriaal")))
        Assert.Equal(1L, CLng(jan("NietAsbestHoudendHechtgebondenMateriaal")))
    End Sub

    <Fact>
    Public Sub MissingExposurePeriodsStopBeforeTheDatabaseIsOpened()
        Dim lsConfig = NewDir()
        File.Copy(Path.Combine(AppContext.BaseDirectory, "config", "Blootstellingsregistratie sjabloon.mdb"), lsConfig & "Blootstellingsregistratie sjabloon.mdb")
        Dim a = NewAlgemeen(lsConfig)
        Dim lsTeksten(5000) As String
        lsTeksten(3444) = "Geen blootstellingsperioden"
        Using v As New RALVORIA.General.Voortgang
            Dim lsResult = a.BepaalEnSchrijfBlootstellingsregistratie(1, {"", "14|M1|1|"}, 1, {"", Record2("Jan", "1", "M1", "1")}, lsConfig, "", "P-002", lsTeksten, v, lsConfig, lsConfig, 0, Nothing, 0, Nothing, 0, Nothing)
            Assert.Equal("Geen blootstellingsperioden", lsResult)
        End Using
    End Sub
End Class
