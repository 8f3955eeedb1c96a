Public Class ConfiguratieTests
    <Fact>
    Public Sub OpensWithTheSettingsAndSavesThem()
        Start()
        gsAuteur = "A. Auteur"
        Dim frm As New Configuratie
        frm.Show()
        Assert.Equal("A. Auteur", frm.AUTEURTXT.Text)
        Assert.Equal(gsDirProject, frm.txtDirProjecten.Text)
        frm.BEDRIJFSNAAMTXT.Text = "Bedrijf BV"
        frm.STRAATNAAMTXT.Text = "Straat 1"
        frm.POSTCODETXT.Text = "1234 AB Plaats"
        frm.PHONETXT.Text = "0101234567"
        frm.LABNAMETXT.Text = "Lab"
        frm.BOORBEDRIJFNAAMTXT.Text = "Inventariseerder"
        frm.AUTEURTXT.Text = "B. Auteur"
        frm.txtProjNaam.Text = "P. Leider"
        Answer(DialogResult.OK)
        Klik(frm, "btnSave_Click")
        Answer(DialogResult.None)
        Assert.False(frm.Visible)
        Assert.Equal("B. Auteur", gsAuteur)
        Assert.Equal("B. Auteur", New iniFile(DirConfig & "Asbestrp.ini").GetAppSetting("Auteur", "Naam", ""))
        Assert.Equal("Bedrijf BV", gsRALVORIAAlgemeen.CompanyName)
    End Sub

    <Fact>
    Public Sub CancelAsksAndKeepsTheSettings()
        Start()
        Dim lsAuteur As String = gsAuteur
        Dim frm As New Configuratie
        frm.Show()
        frm.AUTEURTXT.Text = "Niet bewaard"
        Answer(DialogResult.No)
        Klik(frm, "btnCancel_Click")
        Assert.True(frm.Visible)
        ' opened at start-up: No keeps the window and the program
        gbConfigFromStart = True
        Klik(frm, "btnCancel_Click")
        gbConfigFromStart = False
        Assert.True(frm.Visible)
        Answer(DialogResult.Yes)
        Klik(frm, "btnCancel_Click")
        Answer(DialogResult.None)
        Assert.False(frm.Visible)
        Assert.Equal(lsAuteur, gsAuteur)
    End Sub
End Class
