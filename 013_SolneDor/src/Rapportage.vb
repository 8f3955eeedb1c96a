' Declares the controls of the Rapportage window, a System.Windows.Forms.Form, as fields of the
' class. Each field is Friend WithEvents, so any method in the class with a Handles clause naming
' a field is bound to that control's events, and code in the same assembly can reach the control
' directly. The region only declares the fields and creates or lays out none of them, so each
' field stays Nothing until it is assigned.
Imports RALVORIA.Asbestos
Imports RALVORIA.Smart
Imports RALVORIA.Smart.Resources
Imports RALVORIA.Applications.Export.Common
Imports RALVORIA.Thoosa.Formulieren
Imports _General = RALVORIA.General
Imports SolneDor.TaldaTo.Interop
Imports SolneDor.Export
Imports RALVORIA.Smart.Attributes
Imports RALVORIA.Email

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ''' <summary>
    ''' Because these fields use WithEvents, assigning a different control to one unhooks the
    ''' Handles-bound methods from the old control and hooks them to the new one. Assigning Nothing
    ''' leaves them unhooked.
    ''' </summary>
    Friend WithEvents lblRuimteCode As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite its txt prefix this is a Label, so it shows text but takes no typing, and code that
    ''' expects a TextBox will not compile against it.
    ''' </summary>
    Friend WithEvents txtBronCodeOverzicht As System.Windows.Forms.Label
    Friend WithEvents lblBronCodeOverzicht As System.Windows.Forms.Label
    Friend WithEvents lblTonenCategorie As System.Windows.Forms.Label
    Friend WithEvents btnDeselctAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    ''' <summary>
    ''' A CheckedListBox keeps its items and their checked states apart. Items holds every entry,
    ''' while CheckedItems and CheckedIndices hold only the ticked ones.
    ''' </summary>
    Friend WithEvents clbCategorieen As System.Windows.Forms.CheckedListBox
    Friend WithEvents mnProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnProjectConverteer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnProjectConverteerAdres As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnProjectConverteerComplex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblOnderzoekOpzet1 As System.Windows.Forms.Label
    Friend WithEvents lblOnderzoekOpzet As System.Windows.Forms.Label
    Friend WithEvents toolstripExportSnelstart As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddFactuurnummer As System.Windows.Forms.Button
    Friend WithEvents tstrpValideerInvoerConformShowHide As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtOmvangNamelijk As System.Windows.Forms.TextBox
    Friend WithEvents lblOmvangNamelijk As System.Windows.Forms.Label
    Friend WithEvents btnStandaardtekstenBronAfTeBakenenGebied As System.Windows.Forms.Button
    Friend WithEvents txtBronAfTeBakenenGebied As System.Windows.Forms.TextBox
    Friend WithEvents lblBronAfTeBakenenGebied As System.Windows.Forms.Label
    Friend WithEvents lblBronHoeveelheidMethode As System.Windows.Forms.Label
    Friend WithEvents cmbBronHoeveelheidMethode As System.Windows.Forms.ComboBox
    Friend WithEvents ctxNone As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tabpageExportMilestones As System.Windows.Forms.TabPage
    Friend WithEvents lstMileStonesShadow As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Unlike the ListBox declared above it, this ListView holds ListViewItem objects, each of
    ''' which can carry subitems for extra columns.
    ''' </summary>
    Friend WithEvents lstviewMileStones As System.Windows.Forms.ListView
    Friend WithEvents lblMileStones As System.Windows.Forms.Label
    Friend WithEvents mnMijlpalenExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtRuimteVisueleWaarnemingen As System.Windows.Forms.TextBox
    Friend WithEvents btnStandaardtekstenRuimteVisueleWaarnemingen As System.Windows.Forms.Button
    Friend WithEvents lblRuimteVisueleWaarnemingen As System.Windows.Forms.Label
    Friend WithEvents lblGebruikersPlaats As System.Windows.Forms.Label
    Friend WithEvents lblGebruikersAdres As System.Windows.Forms.Label
    Friend WithEvents txtGebruikersAdres As System.Windows.Forms.TextBox
    Friend WithEvents txtGebruikersPlaats As System.Windows.Forms.TextBox
    Friend WithEvents txtGebruikersPostcode As System.Windows.Forms.TextBox
    Friend WithEvents btnStandaardTekstenEerderUitgevoerdOnderzoekSamenvatting As System.Windows.Forms.Button
    Friend WithEvents txtEerderUitgevoerdOnderzoekSamenvatting As System.Windows.Forms.TextBox
    Friend WithEvents lblEerderUitgevoerdOnderzoekSamenvatting As System.Windows.Forms.Label
    Friend WithEvents pnlRuimteVisueleWaarnemingenPotRisico As System.Windows.Forms.Panel
    ''' <summary>
    ''' The Ja and Nee RadioButtons exclude each other only while they share a parent container,
    ''' such as the panel declared above. In different containers both could be checked at once.
    ''' </summary>
    Friend WithEvents optRuimteVisueleWaarnemingenPotRisicoJa As System.Windows.Forms.RadioButton
    Friend WithEvents optRuimteVisueleWaarnemingenPotRisicoNee As System.Windows.Forms.RadioButton
    Friend WithEvents lblRuimteVisueleWaarnemingenPotRisico As System.Windows.Forms.Label
    Friend WithEvents lblBeantwoordAlleVragenMetDefaultAntwoordSets As System.Windows.Forms.Label
    Friend WithEvents cmbBeantwoordAlleVragenMetDefaultAntwoordSets As System.Windows.Forms.ComboBox
    Friend WithEvents lblEigenaarLogoNaam As System.Windows.Forms.Label
    Friend WithEvents lblOpdrachtgeverLogoNaam As System.Windows.Forms.Label
    Friend WithEvents lstSituatieschetsPDFsShadow As System.Windows.Forms.ListBox
    ''' <summary>
    ''' This field uses the short type name ListBox, and it is the same System.Windows.Forms.ListBox
    ''' as the other list boxes only while that namespace is in scope.
    ''' </summary>
    Friend WithEvents lstKadasterkaartPDFsShadow As ListBox

#End Region

End Class
