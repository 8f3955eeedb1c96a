Imports System.Windows.Forms
Imports BRABEVIO

Public Class LAVSExportConfiguratieTests
    ' The value the form's own activation check accepts.
    Const Activatie As String = "QOIDFNVJWE90824I45678SDBSIHJ"

    <Fact>
    Public Sub SavesSettingsToBothIniFiles()
        Dim dir As String = Path.Combine(Path.GetTempPath, "lavscfg" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Dim form As New LAVSExportConfiguratie
        form.Activation = Activatie
        form.SoftwareNaam = "Test"
        form.ConfigCentraal = dir
        form.Config = dir
        form.Show()
        Try
            Dim zet = Sub(naam As String, waarde As String) form.Controls.Find(naam, True)(0).Text = waarde
            zet("txtKVKNummer", "12345678")
            zet("txtOrgtxtNaamOrganisatie", "Test BV")
            zet("txtSubject", "CN=Test")
            zet("txtGebruiker", "Tester")
            zet("txtMeldingContactpersoon", "J. Jansen")
            CType(form.Controls.Find("cmbFindTypeSubject", True)(0), ComboBox).SelectedIndex = 5
            CType(form.Controls.Find("btnOK", True)(0), Button).PerformClick()
        Finally
            form.Dispose()
        End Try
        Dim algemeen As String = File.ReadAllText(dir & "LAVS Algemeen.ini")
        Assert.Contains("EntityConcernedId=12345678", algemeen)
        Assert.Contains("Organisatie=Test BV", algemeen)
        Assert.Contains("FindTypeSubjectName=FindByIssuerName", algemeen)
        Assert.Contains("FindValue=CN=Test", algemeen)
        Dim gebruiker As String = File.ReadAllText(dir & "LAVS.ini")
        Assert.Contains("Naam=Tester", gebruiker)
        Assert.Contains("Contactpersoon=J. Jansen", gebruiker)

        ' Opened again, the form shows the stored find type, not the one the subject text would give.
        form = New LAVSExportConfiguratie With {.Activation = Activatie, .SoftwareNaam = "Test", .ConfigCentraal = dir, .Config = dir}
        form.Show()
        Try
            Assert.Equal(5, CType(form.Controls.Find("cmbFindTypeSubject", True)(0), ComboBox).SelectedIndex)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
