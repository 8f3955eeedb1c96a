''' <summary>The information dialogs of the main menu, opened by its menu items.</summary>
Public Class MainMenuDialogTests
    <Fact>
    Public Sub AboutShowsTheProductAndLicenceDialogsStopAtTheirActivation()
        Start()
        gsRALVORIAAlgemeen.CompanyName = "Bedrijf BV"
        Dim lsInfo As String = ""
        Answer(DialogResult.OK, "About", Sub(f) lsInfo = CType(f, About).lblInfo.Text)
        frmHoofdmenu.InformatieToolStripMenuItem.PerformClick()
        Assert.StartsWith(gsSoftwareNaam & vbCrLf & "Versie " & gsVersieFull, lsInfo)
        Assert.Contains("Bedrijf BV", lsInfo)

        ' the menu passes no activation to the licence dialog and another code than the LAVS
        ' configuration checks: both close while they load, before anything is shown
        Dim liGeopend As Integer = 0
        Answer(DialogResult.Cancel, "LicentieInfo", Sub(f) liGeopend += 1)
        frmHoofdmenu.LicentieToolStripMenuItem.PerformClick()
        Answer(DialogResult.Cancel, "LAVSExportConfiguratie", Sub(f) liGeopend += 1)
        frmHoofdmenu.mnLAVSConfiguratie.PerformClick()
        Answer(DialogResult.None)
        Assert.Equal(0, liGeopend)
    End Sub

    <Fact>
    Public Sub ExposureRegisterMenuShowsOnItsFlagAndOpensTheOverview()
        Start()
        gsBlootstellingsregistratieFlag = "1"
        File.Copy(Repo & "009_MelleRia/config/Blootstellingsregistratie sjabloon.mdb", gsDirDatabase & "Blootstellingsregistratie.mdb", True)
        Dim loMenu As New Hoofdmenu
        loMenu.Show()
        Assert.True(loMenu.mnBlootstelling.Visible)
        Dim lbGeopend As Boolean = False
        Answer(DialogResult.Cancel, "Blootstelling", Sub(f) lbGeopend = True)
        loMenu.mnBlootstellingOverzichtAanmaken.PerformClick()
        Answer(DialogResult.None)
        loMenu.Close()
        Assert.True(lbGeopend)
    End Sub
End Class
