Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbInspecteur As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtOnderwerpOpmerking As System.Windows.Forms.TextBox
    Friend WithEvents mnBestandSluitenMETOplsaan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnBestandSluitenZonderOpslaan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabConclusie As System.Windows.Forms.TabControl
    Friend WithEvents TabPageRuimte As System.Windows.Forms.TabPage
    Friend WithEvents lblRuimteTreeviewIndex As System.Windows.Forms.Label
    Friend WithEvents lblRuimteAfmetingen As System.Windows.Forms.Label
    Friend WithEvents lblRuimteUitvoerendInspecteur As System.Windows.Forms.Label
    Friend WithEvents lblRuimteDatumUitvoering As System.Windows.Forms.Label
    Friend WithEvents btnRuimteSelectFoto As System.Windows.Forms.Button
    Friend WithEvents lblRuimteAfbeelding As System.Windows.Forms.Label
    Friend WithEvents lblRuimteOmschrijving As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TabPageBronnen As System.Windows.Forms.TabPage
    Friend WithEvents btnBronSelectFoto As System.Windows.Forms.Button
    Friend WithEvents lblBronAfbeelding As System.Windows.Forms.Label
    Friend WithEvents lblBronOmschrijving As System.Windows.Forms.Label
    Friend WithEvents lblBronNaam As System.Windows.Forms.Label
    Friend WithEvents lblBronTreeviewIndex As System.Windows.Forms.Label
    Friend WithEvents txtOpdrachtgeverPlaats As System.Windows.Forms.TextBox
    Friend WithEvents lblOpdrachtgeverPostcodePlaats As System.Windows.Forms.Label
    Friend WithEvents OpslaanEnDoorgaanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblBronInspecteerbaar0 As System.Windows.Forms.Label
    Friend WithEvents lblMeerIndirectAsbestVermoed0 As System.Windows.Forms.Label
    Friend WithEvents lblKenmSoortAsb As System.Windows.Forms.Label
    Friend WithEvents lblAdviesType0Onderzoek As System.Windows.Forms.Label
    Friend WithEvents txtRed0Onderzoek As System.Windows.Forms.TextBox
    Friend WithEvents lblMotOnvol As System.Windows.Forms.Label
    Friend WithEvents txtMotOnvol As System.Windows.Forms.TextBox
    Friend WithEvents lblAfwOnregelm As System.Windows.Forms.Label
    Friend WithEvents txtAfwOnregelm As System.Windows.Forms.TextBox
    Friend WithEvents lblBouwgeschiedenis As System.Windows.Forms.Label
    Friend WithEvents txtBouwgeschiedenis As System.Windows.Forms.TextBox
    Friend WithEvents lblLocatieOmschrijving As System.Windows.Forms.Label
    Friend WithEvents txtLocatieOmschrijving As System.Windows.Forms.TextBox
    Public Sub New()
        giTabAktueelProjectgegevens = -1
        giTabAktueelRuimte = -1
        giTabAktueelInventarisatie = -1
        gsVragenOpslaan = "0"
        lbDataGewijzigd = False
        liVerwijderuitFotoArray = -1

        ' Dit aanroepen is vereist voor de designer.
        InitializeComponent()

        ' Voeg initialisaties toe na de InitializeComponent() aanroep.

    End Sub
    Friend WithEvents lblOpdrachtgeverAdres As System.Windows.Forms.Label
    Friend WithEvents txtOpdrachtgeverAdres As System.Windows.Forms.TextBox
    Friend WithEvents txtOpdrachtgeverContactpersoonAchternaam As System.Windows.Forms.TextBox
    Friend WithEvents txtOpdrachtgeverContactpersoonVoorletters As System.Windows.Forms.TextBox
    Friend WithEvents lblEigenaarAdres As System.Windows.Forms.Label
    Friend WithEvents txtEigenaarAdres As System.Windows.Forms.TextBox
    Friend WithEvents lblEigenaarTelefoon As System.Windows.Forms.Label
    Friend WithEvents txtEigenaarEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtEigenaarTelefoon As System.Windows.Forms.TextBox
    Friend WithEvents txtFocusBox As System.Windows.Forms.TextBox
End Class
