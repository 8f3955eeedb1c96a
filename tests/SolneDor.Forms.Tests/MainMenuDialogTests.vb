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
End Class
