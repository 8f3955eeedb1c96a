' Checks how a risk score is built from four term lists: type, kind, structure and condition. Each
' list line is "term|group", with an optional third field. The Beoordeel helper fixes structure
' "Beschadigd" and condition "Matig", so only type and kind change between calls.
' StelRisicoklasseIn uses the same lists and turns the score into a risk class text, a colour,
' bold, and a gauge value. In "MSGDGV" mode it opens a details dialog, which the last test reads
' from an Application.Idle handler.
Imports System.Drawing
Imports System.Windows.Forms
Imports RALVORIA.Asbestos
Imports R = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions

Public Class RiskAssessmentTests
    ''' <summary>The four term lists (term|group), CRLF as the library reads them, and a ShowHide ini.</summary>
    Private Shared Function Config() As String
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        ' "Eigen type" is in group 5 and carries its points in the third field (7). "Fout type"
        ' uses group 9, which the assessment rejects as a configuration error.
        File.WriteAllText(dir & "Type.dat", "Spuitasbest|1" & vbCrLf & "Vloerzeil|2" & vbCrLf & "Eigen type|5|7" & vbCrLf & "Fout type|9" & vbCrLf)
        File.WriteAllText(dir & "Soort.dat", "Amfibool|1" & vbCrLf & "Chrysotiel|2" & vbCrLf)
        File.WriteAllText(dir & "Structuur.dat", "Ruw|1" & vbCrLf & "Beschadigd|2" & vbCrLf & "Glad|3" & vbCrLf)
        File.WriteAllText(dir & "Conditie.dat", "Slecht|1" & vbCrLf & "Matig|2" & vbCrLf & "Goed|3" & vbCrLf)
        File.WriteAllText(dir & "ShowHide.ini", "[BronRisicobeoordelingBRL]" & vbCrLf & "Show=1" & vbCrLf)
        Return dir
    End Function

    ''' <summary>
    ''' Worked example from the assertions: Beschadigd adds 5 and Matig adds 3 in every call made
    ''' through this helper.
    ''' </summary>
    Private Shared Function Beoordeel(ByVal asbest As R, ByVal dir As String, ByVal type As String, ByVal soort As String, ByRef punten As Integer, ByRef oordeel As Integer) As R.BepaalRisicoBeoordeling_ErrorStructure
        Dim tg, sg, stg, cg As Integer
        Dim tn, tp, sn, stn, cn As String
        Return asbest.BepaalRisicoBeoordeling("INV", punten, oordeel, type, tg, tn, tp, soort, sg, sn, "Beschadigd", stg, stn, "Matig", cg, cn, dir, dir, "Type.dat", "Soort.dat", "Structuur.dat", "Conditie.dat")
    End Function

    <Fact>
    Public Sub PointsAddUpPerGroupAndUnknownOrWrongTermsGiveNoVerdict()
        Dim dir As String = Config()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim punten, oordeel As Integer
        Dim res = Beoordeel(asbest, dir, "Spuitasbest", "Amfibool", punten, oordeel)
        Assert.Equal(R.BepaalRisicoBeoordeling_ResultCode.OK, res.Code)
        ' Spuitasbest (group 1) gives 20, Amfibool (group 1) gives 2, and structure and condition
        ' add 5 and 3. The total of 30 yields verdict 1.
        Assert.Equal(20 + 2 + 5 + 3, punten)
        Assert.Equal(1, oordeel)
        ' Group 5 takes the points from the third field.
        Beoordeel(asbest, dir, "Eigen type", "Chrysotiel", punten, oordeel)
        ' Chrysotiel in group 2 adds nothing, so the score is 7 + 5 + 3 = 15.
        Assert.Equal(7 + 0 + 5 + 3, punten)
        ' A term missing from its list gives TekstNietInConfiguratie, and the verdict is reset to
        ' 0.
        Assert.Equal(R.BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie, Beoordeel(asbest, dir, "Onbekend", "Chrysotiel", punten, oordeel).Code)
        Assert.Equal(0, oordeel)
        Assert.Equal(R.BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist, Beoordeel(asbest, dir, "Fout type", "Chrysotiel", punten, oordeel).Code)
        Assert.Equal(R.BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld, Beoordeel(asbest, dir, "", "Chrysotiel", punten, oordeel).Code)
        ' An empty type gives GegevensNietIngevuld and sets the points to 1000.
        Assert.Equal(1000, punten)
    End Sub

    <Fact>
    Public Sub RiskClassOneIsRedWithItsPointsOnTheGauge()
        Dim dir As String = Config()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim kleur As Color, vet As Boolean
        Dim gauge As New CircularProgressBar.CircularProgressBar
        Dim lbl As New Label
        ' In "MSG" mode, risk class "1" returns text containing "Risicocategorie 1", with the
        ' colour red and bold set.
        Dim tekst As String = asbest.StelRisicoklasseIn("MSG", kleur, vet, "1", New RALVORIA.General.iniFile(dir & "ShowHide.ini"), "Spuitasbest", "Amfibool", "Beschadigd", "Matig", dir, dir, "Type.dat", "Soort.dat", "Structuur.dat", "Conditie.dat", gauge, lbl)
        Assert.Contains("Risicocategorie 1", tekst)
        Assert.Equal(Color.Red, kleur)
        Assert.True(vet)
        asbest.StelRisicoklasseIn("", kleur, vet, "1", New RALVORIA.General.iniFile(dir & "ShowHide.ini"), "Vloerzeil", "Chrysotiel", "Beschadigd", "Matig", dir, dir, "Type.dat", "Soort.dat", "Structuur.dat", "Conditie.dat", gauge, lbl)
        ' Vloerzeil (group 2) gives 10 points, Chrysotiel 0, plus 5 and 3, so the gauge shows 18
        ' on a maximum of 38.
        Assert.Equal(38, gauge.Maximum)
        Assert.Equal(10 + 0 + 5 + 3, gauge.Value)
    End Sub

    <Fact>
    Public Sub DetailsDialogShowsTheConclusion()
        Dim dir As String = Config()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim kleur As Color, vet As Boolean
        Dim conclusie As String = Nothing
        Dim sluit = OnDialog(Of RisicobeoordelingDetails)(Sub(f) conclusie = f.Controls.Find("lblConclusie1", True)(0).Text)
        AddHandler Application.Idle, sluit
        Try
            ' With the gauge and label passed as Nothing, "MSGDGV" mode shows the details dialog
            ' and returns "NOMSG" rather than a text. Vloerzeil, Chrysotiel, Glad and Goed lead to
            ' risk class 3 in that dialog.
            Assert.Equal("NOMSG", asbest.StelRisicoklasseIn("MSGDGV", kleur, vet, "1", New RALVORIA.General.iniFile(dir & "ShowHide.ini"), "Vloerzeil", "Chrysotiel", "Glad", "Goed", dir, dir, "Type.dat", "Soort.dat", "Structuur.dat", "Conditie.dat", Nothing, Nothing))
        Finally
            RemoveHandler Application.Idle, sluit
        End Try
        Assert.Equal("Risicocategorie 3", conclusie)
    End Sub
End Class
