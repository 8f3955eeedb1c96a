Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkAangeleverdeDocumentKadKaart As CheckBox
    Friend WithEvents Label78 As Label
    Friend WithEvents chkEerderUitgevoerd As CheckBox
    Friend WithEvents txtMogelijkAanwezigeToepassingen As TextBox
    Friend WithEvents lblMogelijkAanwezigeToepassingen As Label
    Friend WithEvents txtControleOverige As TextBox
    Friend WithEvents chkControleOverige As CheckBox
    Friend WithEvents chkControleStukken As CheckBox
    Friend WithEvents btnHelp1 As Button
    Friend WithEvents btnHelp2 As Button
    Friend WithEvents btnHelp3 As Button
    Friend WithEvents tabpageAnalyseresultaten As TabPage
    Friend WithEvents txtFocusboxAfronding As TextBox
    Friend WithEvents tabInlezenInventarisatieGegevens As TabControl
    Friend WithEvents tabpageInlezenASB As TabPage
    Friend WithEvents lblTypeRapportage As Label
    Friend WithEvents lblBestandInventarisatiegegevens As Label
    Friend WithEvents txtASBbestand As TextBox
    Friend WithEvents btnSelecteerASBBestand As Button
    Friend WithEvents lblInspectieTypeInventarisaties As Label
    Friend WithEvents lblVolledigheid As Label
    Friend WithEvents lblUitgevoerdeInventarisaties As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents optVolledigheidOnvolledig As RadioButton
    Friend WithEvents optVolledigheidVolledig As RadioButton
    Friend WithEvents TabpageAlgemeenConclusie As TabPage
    Friend WithEvents cmbTypeRapportage As ComboBox
    Friend WithEvents lstDoelRapport As ListBox
    Friend WithEvents lblGeschiktVoorDoel As Label
    Friend WithEvents cmbRisicobeoordeling As ComboBox
    Friend WithEvents lblRisicoBeoordeling As Label
    Friend WithEvents txtOmvangKort As TextBox
    Friend WithEvents lstOmvang As ListBox
    Friend WithEvents tabpageLocatie As TabPage
    Friend WithEvents lblKorteOmschrijvingProject As Label
    Friend WithEvents txtKorteOmschrijvingProject As TextBox
    Friend WithEvents lblInspectieUitgevoerdDoor0 As Label
    Friend WithEvents lblInspectieDatum As Label
    Friend WithEvents lblInspectieDatum0 As Label
    Friend WithEvents PROJOMSCHTXT As TextBox
    Friend WithEvents lblProjectOmschrijving As Label
    Friend WithEvents lblVervaldatumRapport As Label
    Friend WithEvents txtVervaldatumRapport As TextBox
    Friend WithEvents lblAutorisatie As Label
    Friend WithEvents txtAutorisatie As TextBox
    Friend WithEvents lblREPDATE As Label
    Friend WithEvents REPDATETXT As TextBox
    Friend WithEvents lblSTARTDATE As Label

End Class
