Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtAanvullendeRubrieken As System.Windows.Forms.TextBox
    Friend WithEvents lstAanvullendeRubrieken As System.Windows.Forms.ListBox
    Friend WithEvents lblAanvullendeRubrieken1 As System.Windows.Forms.Label
    Friend WithEvents lblAanvullenderubriekLast As System.Windows.Forms.Label
    Friend WithEvents tabpageFactuur As System.Windows.Forms.TabPage
    Friend WithEvents lblInGebruik As System.Windows.Forms.Label
    Friend WithEvents lblLocatieTelefoon As System.Windows.Forms.Label
    Friend WithEvents txtLocatieEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtLocatieTelefoon As System.Windows.Forms.TextBox
    Friend WithEvents lblEigenaarKop As System.Windows.Forms.Label
    Friend WithEvents lineEigenaarKop As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents lblLijnOpdrachtgever As System.Windows.Forms.Label
    Friend WithEvents pnlInGebruik As System.Windows.Forms.Panel
    Friend WithEvents optLocatieNietInGebruik As System.Windows.Forms.RadioButton
    Friend WithEvents optLocatieInGebruik As System.Windows.Forms.RadioButton
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents txtLocatieCalamiteiten As System.Windows.Forms.TextBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtLocatieToegangsvoorwaarden As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents txtLocatieOverig As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents txtLocatieObject As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstrpCmbFase As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents chkTypeBAdviesAanvullendOnderzoek As System.Windows.Forms.CheckBox
    Friend WithEvents chkBronInspecteerbaarAdviesTypeA As System.Windows.Forms.CheckBox
    Friend WithEvents tstrpSaveAndClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabBronnenSub As System.Windows.Forms.TabControl
    Friend WithEvents tabpageBronConclusie1 As System.Windows.Forms.TabPage
    Friend WithEvents tabpageBronFoto As System.Windows.Forms.TabPage
    Friend WithEvents tabpageBronKenmerken As System.Windows.Forms.TabPage

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabpageDeskresearchChecklist As System.Windows.Forms.TabPage
    Friend WithEvents tabpageDeskresearchResultaten As System.Windows.Forms.TabPage
    Friend WithEvents chkInterviewOverige As System.Windows.Forms.CheckBox
    Friend WithEvents chkInterviewTechnischeDienst As System.Windows.Forms.CheckBox
    Friend WithEvents chkInterviewAannemers As System.Windows.Forms.CheckBox
    Friend WithEvents chkInterviewGebruiker As System.Windows.Forms.CheckBox
    Friend WithEvents chkInterviewBewoners As System.Windows.Forms.CheckBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents chkAangeleverdeDocumentFotos As System.Windows.Forms.CheckBox
    Friend WithEvents chkAangeleverdeDocumentRapportages As System.Windows.Forms.CheckBox
    Friend WithEvents chkAangeleverdeDocumentPlattegrond As System.Windows.Forms.CheckBox
End Class
