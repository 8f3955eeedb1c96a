Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtRapportVersienummer As System.Windows.Forms.TextBox
    Friend WithEvents lblAanpakVervolg As System.Windows.Forms.Label
    Friend WithEvents cmbAanpakVervolg As System.Windows.Forms.ComboBox
    Friend WithEvents lblRapportReferentienummer As System.Windows.Forms.Label
    Friend WithEvents txtRapportReferentienummer As System.Windows.Forms.TextBox
    Friend WithEvents lblKadastraleGegevens As System.Windows.Forms.Label
    Friend WithEvents txtKadastraleGegevens As System.Windows.Forms.TextBox
    Friend WithEvents lblGebruikers As System.Windows.Forms.Label
    Friend WithEvents txtGebruikers As System.Windows.Forms.TextBox
    Friend WithEvents btnStandaardTekstenSamenvattingVooronderzoek As System.Windows.Forms.Button
    Friend WithEvents txtSamenvattingVooronderzoek As System.Windows.Forms.TextBox
    Friend WithEvents lblSamenvattingVooronderzoek As System.Windows.Forms.Label
    Friend WithEvents txtBronFunctie As System.Windows.Forms.Label
    Friend WithEvents lblKenmFunctie As System.Windows.Forms.Label
    Friend WithEvents btnEerderUitgevoerdOnderzoek As System.Windows.Forms.Button
    Friend WithEvents lstEerderUitgevoerdOnderzoek As System.Windows.Forms.ListBox
    Friend WithEvents lblEerderUitgevoerdOnderzoek As System.Windows.Forms.Label
    Friend WithEvents lstEerderUitgevoerdOnderzoekSchaduw As ListBox
    Friend WithEvents btnStandaardTekstenBeperkingen As System.Windows.Forms.Button
    Friend WithEvents txtBeperkingen As System.Windows.Forms.TextBox
    Friend WithEvents lblBeperkingen As System.Windows.Forms.Label
    Friend WithEvents cmdAnalyseresultatenCheckLabo As System.Windows.Forms.Button
    Friend WithEvents tabpageBronMonstersEnAnalyses As System.Windows.Forms.TabPage
    Friend WithEvents lstvMonstersEnAnalyses As System.Windows.Forms.ListView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lstvMonstersEnAnalysesShadow As System.Windows.Forms.ListBox
    Friend WithEvents lstAnalyseopdrachten As System.Windows.Forms.ListView
    Friend WithEvents lblAnalyseopdrachten As System.Windows.Forms.Label
    Friend WithEvents lstAnalyseopdrachtenShadow As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lstAnalyseresultatenBestandenShadow As System.Windows.Forms.ListBox
    Friend WithEvents lstvAnalyseresultatenBestanden As System.Windows.Forms.ListView
    Friend WithEvents lstvAnalyseresultatenOverzicht As System.Windows.Forms.ListView
    Friend WithEvents btnAnalyseresultatenAllesopnieuwinlezen As System.Windows.Forms.Button
    Friend WithEvents lblBronBouwjaar As System.Windows.Forms.Label
    Friend WithEvents lblKenmBouwjaar As System.Windows.Forms.Label
    Friend WithEvents lblBronTechnischeInstallatie As System.Windows.Forms.Label
    Friend WithEvents lblKenmTechnInst As System.Windows.Forms.Label
    Friend WithEvents btnMonsterToonAanvullendeInformatie As System.Windows.Forms.Button
    Friend WithEvents lblMonsterToonAanvullendeInformatie As System.Windows.Forms.Label
    Friend WithEvents lstMonsterToonAanvullendeInformatie As System.Windows.Forms.ListBox
    Friend WithEvents lblMonsterToonAanvullendeInformatieMonster As System.Windows.Forms.Label
    Friend WithEvents lblAnalyseresultatenToonAanvullendeInformatieMonster As System.Windows.Forms.Label
    Friend WithEvents lstAnalyseresultatenToonAanvullendeInformatie As System.Windows.Forms.ListBox
    Friend WithEvents lblAnalyseresultatenToonAanvullendeInformatie As System.Windows.Forms.Label
    Friend WithEvents btnAnalyseresultatenToonAanvullendeInformatie As System.Windows.Forms.Button
    Friend WithEvents btnAnalyseresultatenBijlagePDFShow As System.Windows.Forms.Button
    Friend WithEvents mnOpdrachtenEnResultaten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnOpdrachtenEnResultatenResetNietMeerLezen As System.Windows.Forms.ToolStripMenuItem

End Class
