Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstKadasterkaartPDFs As System.Windows.Forms.ListBox
    Friend WithEvents lblKadasterkaartPDFs As System.Windows.Forms.Label

    Friend WithEvents txtKadasterNBLANCO As System.Windows.Forms.TextBox
    Friend WithEvents lblKadasterkaartPaginas As System.Windows.Forms.Label
    Friend WithEvents lblKadasterkaartHeader As System.Windows.Forms.Label
    Friend WithEvents lblKadasterkaartHeaderLine As System.Windows.Forms.Label
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents optKadasterkaartPDF As System.Windows.Forms.RadioButton
    Friend WithEvents optKadasterkaartLegepaginas As System.Windows.Forms.RadioButton
    Friend WithEvents btnAnalyseresultatenBijlagePDFDown As System.Windows.Forms.Button
    Friend WithEvents btnAnalyseresultatenBijlagePDFUp As System.Windows.Forms.Button
    Friend WithEvents btnAnalyseresultatenBijlagePDFDelete As System.Windows.Forms.Button
    Friend WithEvents btnAnalyseresultatenBijlagePDFAdd As System.Windows.Forms.Button
    Friend WithEvents lstAnalyseresultatenBijlagePDFs As System.Windows.Forms.ListBox
    Friend WithEvents lblAnalyseresultatenBijlagePDFs As System.Windows.Forms.Label
    Friend WithEvents txtAnalyseresultatenBlanco As System.Windows.Forms.TextBox
    Friend WithEvents lblAnalyseresultatenBijlagePaginas As System.Windows.Forms.Label
    Friend WithEvents lblAnalyseresultatenBijlageHeader As System.Windows.Forms.Label
    Friend WithEvents lblAnalyseresultatenBijlageHeaderLine As System.Windows.Forms.Label
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents optAnalyseresultatenBijlagePDF As System.Windows.Forms.RadioButton
    Friend WithEvents optAnalyseresultatenBijlageLegepaginas As System.Windows.Forms.RadioButton
    Friend WithEvents btnSMARTBijlagePDFDown As System.Windows.Forms.Button
    Friend WithEvents btnSMARTBijlagePDFUp As System.Windows.Forms.Button
    Friend WithEvents btnSMARTBijlagePDFDelete As System.Windows.Forms.Button
    Friend WithEvents btnSMARTBijlagePDFAdd As System.Windows.Forms.Button
    Friend WithEvents lstSMARTBijlagePDFs As System.Windows.Forms.ListBox
    Friend WithEvents lblSMARTBijlagePDFs As System.Windows.Forms.Label
    Friend WithEvents txtSmartBlanco As System.Windows.Forms.TextBox
    Friend WithEvents lblSMARTBijlagePaginas As System.Windows.Forms.Label
    Friend WithEvents lblSMARTBijlageHeader As System.Windows.Forms.Label
    Friend WithEvents lblSMARTBijlageHeaderLine As System.Windows.Forms.Label
    Friend WithEvents Label149 As System.Windows.Forms.Label
    Friend WithEvents optSMARTBijlagePDF As System.Windows.Forms.RadioButton
    Friend WithEvents optSMARTBijlageLegepaginas As System.Windows.Forms.RadioButton
    Friend WithEvents tabEigenVariabelen As System.Windows.Forms.TabControl
    Friend WithEvents tabpageEigenVariabelen As System.Windows.Forms.TabPage
    Friend WithEvents OWNVLST As System.Windows.Forms.ListBox
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents btnEigenvariabelenEdit As System.Windows.Forms.Button
    Friend WithEvents txtEigenvariabelenMulti As System.Windows.Forms.TextBox
    Friend WithEvents txtEigenvariabelen1Line As System.Windows.Forms.TextBox
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents lblEigenvariabelen2 As System.Windows.Forms.Label
    Friend WithEvents lblEigenvariabelen3 As System.Windows.Forms.Label
    Friend WithEvents lblEigenvariabelen1 As System.Windows.Forms.Label
    Friend WithEvents lblLineEigenvariabelen As System.Windows.Forms.Label

End Class
