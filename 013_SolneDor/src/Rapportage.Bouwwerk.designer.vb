Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    Friend WithEvents flowpanelProject As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblRuimteIndexAlgemeen As System.Windows.Forms.Label
    Friend WithEvents flowpanelRuimte As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblBronIndexAlgemeen As System.Windows.Forms.Label
    Friend WithEvents flowpanelBron As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnRuimteMaakFoto As System.Windows.Forms.Button
    Friend WithEvents btnBronMaakFoto As System.Windows.Forms.Button
    Friend WithEvents btnProjectMaakFoto As System.Windows.Forms.Button
    Friend WithEvents tabpageDeskresearchBronnen As System.Windows.Forms.TabPage
    Friend WithEvents lstDeskresearchbronSchaduw As System.Windows.Forms.ListBox
    Friend WithEvents btnDeskresearchbronDelete As System.Windows.Forms.Button
    Friend WithEvents btnDeskresearchbronEdit As System.Windows.Forms.Button
    Friend WithEvents lstDeskresearchbron As System.Windows.Forms.ListBox
    Friend WithEvents btnDeskresearchbronAdd As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtBronnummer1 As System.Windows.Forms.Label
    Friend WithEvents lblKenmBronnummer As System.Windows.Forms.Label
    Friend WithEvents txtBronnummer As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents txtBronnummer2 As System.Windows.Forms.Label
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents mnExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnExportDatabaseIntern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblAanleiding As System.Windows.Forms.Label
    Friend WithEvents cmbAanleiding As System.Windows.Forms.ComboBox
    Friend WithEvents lblBouwwerk As System.Windows.Forms.Label
    Friend WithEvents chkBouwwerkAgrarischeGeb As System.Windows.Forms.CheckBox
    Friend WithEvents chkBouwwerkSchool As System.Windows.Forms.CheckBox
    Friend WithEvents chkBouwwerkUtiliteit As System.Windows.Forms.CheckBox
    Friend WithEvents chkBouwwerkWoningen As System.Windows.Forms.CheckBox
    Friend WithEvents chkBouwwerkOverige As System.Windows.Forms.CheckBox
    Friend WithEvents txtBouwwerkOverige As System.Windows.Forms.TextBox
    Friend WithEvents chkBouwwerkFlats As System.Windows.Forms.CheckBox
    Friend WithEvents chkBouwwerkKantoor As System.Windows.Forms.CheckBox
    Friend WithEvents txtDestructiefWerken As System.Windows.Forms.Label
    Friend WithEvents lblKenmDestructief As System.Windows.Forms.Label
    Friend WithEvents txtOpdrachtomschrijving As System.Windows.Forms.TextBox
    Friend WithEvents lblOpdrachtOmschrijving As System.Windows.Forms.Label
    Friend WithEvents optVolledigheidOnvolledigNietToegankelijkeRuimtes As System.Windows.Forms.RadioButton
    Friend WithEvents optVolledigheidAanvullingOp As System.Windows.Forms.RadioButton
    Friend WithEvents tabConclusiesSub As System.Windows.Forms.TabControl
    Friend WithEvents tabpageConclusies1 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TabpageConclusies2 As System.Windows.Forms.TabPage
    Friend WithEvents lblAanvullendLuchtonderzoek2 As System.Windows.Forms.Label
    Friend WithEvents pnlAanvullendLuchtonderzoek As System.Windows.Forms.Panel
    Friend WithEvents optAanvullendLuchtonderzoekJa As System.Windows.Forms.RadioButton
    Friend WithEvents optAanvullendLuchtonderzoekNee As System.Windows.Forms.RadioButton
    Friend WithEvents lblAanvullendLuchtonderzoek As System.Windows.Forms.Label

End Class
