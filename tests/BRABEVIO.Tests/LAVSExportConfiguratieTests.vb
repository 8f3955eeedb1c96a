' Fills the export configuration form and presses OK, then checks both ini files. Company and
' certificate settings go to "LAVS Algemeen.ini"; the user's name and contact go to "LAVS.ini".
' Both config paths point to one fresh temp folder, so the two files can be read back from the
' same place.
Imports System.Windows.Forms
Imports BRABEVIO

Public Class LAVSExportConfiguratieTests
    <Fact>
    Public Sub SavesSettingsToBothIniFiles()
        ' A unique temp folder per run keeps the ini files from earlier runs out of the
        ' assertions.
        Dim dir As String = Path.Combine(Path.GetTempPath, "lavscfg" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Dim form As New LAVSExportConfiguratie
        ' The value the form's own activation check accepts.
        form.Activation = "QOIDFNVJWE90824I45678SDBSIHJ"
        form.SoftwareNaam = "Test"
        form.ConfigCentraal = dir
        form.Config = dir
        ' The form is shown so that its controls exist and can be filled by name, and it is
        ' disposed in Finally.
        form.Show()
        Try
            Dim zet = Sub(naam As String, waarde As String) form.Controls.Find(naam, True)(0).Text = waarde
            zet("txtKVKNummer", "12345678")
            zet("txtOrgtxtNaamOrganisatie", "Test BV")
            zet("txtSubject", "CN=Test")
            zet("txtGebruiker", "Tester")
            zet("txtMeldingContactpersoon", "J. Jansen")
            CType(form.Controls.Find("cmbFindTypeSubject", True)(0), ComboBox).SelectedIndex = 5
            ' Clicking OK is what writes both ini files.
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
    End Sub
End Class
