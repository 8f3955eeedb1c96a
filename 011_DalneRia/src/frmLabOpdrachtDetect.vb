' Partial definition of a Windows Forms dialog that holds the designer-declared controls (sample
' grid, tabs, menu, toolbar, contact fields, option buttons) and the settings the caller pushes in
' before use. Nearly every public member is a write-only property that copies its argument into a
' private field, so the caller sets the form up with a series of assignments. The only value read
' back out is the array of session results. Two setters append to an array instead of replacing
' it, and one turns its value into an access flag by comparing it with a fixed key.
Imports MelleRia
Imports OpdrachtResult = IxdeRa.frmLabOpdracht.OpdrachtResult

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLabOpdrachtDetect
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class bind to these controls'
    ''' events without wiring them by hand.
    ''' </summary>
    Friend WithEvents dgvMonstersAanmelden As System.Windows.Forms.DataGridView
    Friend WithEvents txtAdmContAchternaam As System.Windows.Forms.TextBox
    Friend WithEvents lblAdmContNaam As Label
    Friend WithEvents txtOpmerking As TextBox
    Friend WithEvents TabOpdracht As TabControl
    Friend WithEvents tabpageAlgemeen As TabPage
    Friend WithEvents tabpageAnalyses As TabPage
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents BestandToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpslaanEnDoorgaanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnBestandSluitenZonderOpslaan As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tstrpSaveAndClose As ToolStripButton
    Friend WithEvents tstrpAnnuleren As ToolStripButton
    Friend WithEvents lblOpmerking As Label
    Friend WithEvents lblProjectName As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents lblProjectcodeValue As Label
    Friend WithEvents lblAdres As Label
    Friend WithEvents lblActiefGemeten As Label
    Friend WithEvents lblProjectcode As Label
    Friend WithEvents txtAdmContTelefoon As TextBox
    Friend WithEvents lblAdmContTelefoon As Label
    Friend WithEvents txtAdmContEmail As TextBox
    Friend WithEvents lblAdmContEmail As Label
    Friend WithEvents pnlExtraInformatie As Panel
    Friend WithEvents lblExtraInformatie As Label
    Friend WithEvents lblPakketSamenstelling As Label
    Friend WithEvents lstPakkettenShadow As ListBox
    Friend WithEvents lstPakkettenSamenstelling As ListBox
    Friend WithEvents lblExtraInformatie2 As Label
    Friend WithEvents lblExtraInformatie1 As Label
    Friend WithEvents btnVolgende As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lstMonstersShadow As ListBox
    Friend WithEvents btnAanmaken As Button
    Friend WithEvents lblTechContHead As Label
    Friend WithEvents lblTechContTelefoon As Label
    Friend WithEvents lblTechContEmail As Label
    Friend WithEvents lblTechContNaam As Label
    Friend WithEvents lblAdmContHead As Label
    Friend WithEvents txtAdmContTussenvoegsel As TextBox
    Friend WithEvents txtAdmContVoorletters As TextBox
    Friend WithEvents pnlBronInspecteerbaar As Panel
    Friend WithEvents optActiefGemetenJa As RadioButton
    Friend WithEvents optActiefGemetenNee As RadioButton
    Friend WithEvents lblPlaatsValue As Label
    Friend WithEvents lblAdresValue As Label
    Friend WithEvents lblPlaats As Label
    Friend WithEvents txtTechContTussenvoegsel As TextBox
    Friend WithEvents txtTechContVoorletters As TextBox
    Friend WithEvents txtTechContTelefoon As TextBox
    Friend WithEvents txtTechContEmail As TextBox
    Friend WithEvents txtTechContAchternaam As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents lblLaboratoriumValue As Label
    Friend WithEvents Label4 As Label
    ''' <summary>
    ''' Column objects of the sample grid, kept as fields so code can reach a column through its
    ''' field instead of by index or header text.
    ''' </summary>
    Friend WithEvents Monstercode As DataGridViewComboBoxColumn
    Friend WithEvents RuimteMonster As DataGridViewTextBoxColumn
    Friend WithEvents BronObject As DataGridViewTextBoxColumn
    Friend WithEvents Type As DataGridViewTextBoxColumn
    Friend WithEvents BemonsterdVolume As DataGridViewTextBoxColumn
    Friend WithEvents AnalysePakket As DataGridViewComboBoxColumn
    Friend WithEvents Opmerking As DataGridViewTextBoxColumn
    Friend WithEvents ButtonDeleteRow As DataGridViewButtonColumn
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblVoorLuchtmonsters As Label
    Friend WithEvents pnlSpoed As Panel
    Friend WithEvents optSpoedJa As RadioButton
    Friend WithEvents optSpoedNee As RadioButton
    Friend WithEvents lblSpoed As Label
    Friend WithEvents txtLocatie As TextBox
    Friend WithEvents lblLocatie As Label

    ''' <summary>
    ''' Returns the results array itself, not a copy, so the caller sees the same instances the form
    ''' filled in; it is Nothing until something assigns lsResultSessie.
    ''' </summary>
    Public ReadOnly Property GetResult() As OpdrachtResult()
        Get
            Return lsResultSessie
        End Get
    End Property

    ''' <summary>
    ''' Filled one entry per assignment to BeschikbareMonsters; index 0 is never written by that
    ''' setter.
    ''' </summary>
    Private lsBeschikbareMonsters() As String
    Private lsRuimteBronnen() As String
    Private lsProjectCode As String
    Private lsProjectNaam As String
    Private lsProjectAdres As String
    Private lsProjectPlaats As String
    Private IniFileLaboratoriums As iniFile
    Private lpIcon As Icon
    Private lfFont As Font
    Private lsDirProjectAktueel As String
    Private lsAnalyseStandaardMateriaal As String
    Private lsAnalyseStandaardLucht As String
    Private lsModusWelAangemaaktNietVerzonden As String
    Private lsModusCorrectVerzonden As String
    Private lsDirConfigBestand As String

    ''' <summary>
    ''' The comparison is exact and case-sensitive, so any other string, including Nothing, leaves
    ''' access refused; every assignment overwrites the flag, so a later wrong value revokes an
    ''' earlier correct one.
    ''' </summary>
    Public WriteOnly Property Activation() As String
        Set(ByVal value As String)
            If value = "<ACTIVATION_KEY>" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property

    Public WriteOnly Property RemoteAddressActive() As String
        Set(ByVal value As String)
            lsRemoteAddressActive = value
        End Set
    End Property

    Public WriteOnly Property DirConfigCentraal() As String
        Set(ByVal value As String)
            lsDirConfigCentraal = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one string per slot, like the other list fields here; its size is not fixed by any
    ''' setter in this class.
    ''' </summary>
    Private lsValuesAanbod() As String

    Private lsDatadumpFile As String
    ''' <summary>
    ''' Only the path is stored here; nothing in this setter opens or checks the file.
    ''' </summary>
    Public WriteOnly Property DatadumpFile() As String
        Set(value As String)
            lsDatadumpFile = value
        End Set
    End Property
    Private liLaboActief As Integer
    Private lsTEKSTEN() As String
    ''' <summary>
    ''' Each form instance has its own results array, so two open dialogs cannot overwrite each
    ''' other's results.
    ''' </summary>
    Private lsResultSessie() As OpdrachtResult '16-11-2011 was declared SHARED and that caused problems in memory
    ''' <summary>
    ''' Count of entries used in lsResultSessie, kept apart from the array's upper bound.
    ''' </summary>
    Private liNrResultSessie As Integer

    Private lsDirConfigCentraal As String

    ''' <summary>
    ''' ReDim without Preserve discards what was there, so each assignment leaves a fresh
    ''' 101-element array (indexes 0 to 100) with only index 0 set; assigning twice keeps only the
    ''' second text.
    ''' </summary>
    Public WriteOnly Property TEKSTEN() As String
        Set(ByVal value As String)
            ReDim lsTEKSTEN(100)
            lsTEKSTEN(0) = value
        End Set
    End Property

    Public WriteOnly Property SetFont() As Font
        Set(ByVal value As Font)
            lfFont = value
        End Set
    End Property

    Public WriteOnly Property SetIcon() As Icon
        Set(ByVal value As Icon)
            lpIcon = value
        End Set
    End Property

    Public WriteOnly Property IndexLaboActief() As Integer
        Set(ByVal value As Integer)
            liLaboActief = value
        End Set
    End Property

    ''' <summary>
    ''' Despite the verb in its name, this setter only stores a directory path in
    ''' lsDirAanmeldingenNietVerzonden; saving happens elsewhere.
    ''' </summary>
    Public WriteOnly Property OpslaanNietVerzondenOpdrachten() As String
        Set(ByVal value As String)
            lsDirAanmeldingenNietVerzonden = value
        End Set
    End Property


    Public WriteOnly Property StatusWelAangemaaktNietVeronden() As String
        Set(ByVal value As String)
            lsModusWelAangemaaktNietVerzonden = value
        End Set
    End Property

    Public WriteOnly Property StatusCorrectVerzonden() As String
        Set(ByVal value As String)
            lsModusCorrectVerzonden = value
        End Set
    End Property


    Public WriteOnly Property ConfigBestand() As String
        Set(ByVal value As String)
            lsDirConfigBestand = value
        End Set
    End Property

    ''' <summary>
    ''' Each assignment appends: the counter is raised first and the array is grown to that new
    ''' upper bound with Preserve, then the value goes in the last slot. If the counter is 0,
    ''' setting "A" then "B" gives upper bound 2 with "A" at index 1 and "B" at index 2, and index 0
    ''' stays Nothing. Since nothing here resets the counter, reconfiguring the same form keeps
    ''' adding to the old list.
    ''' </summary>
    Public WriteOnly Property BeschikbareMonsters() As String
        Set(ByVal value As String)
            liNrBeschikbareMonsters = liNrBeschikbareMonsters + 1
            ReDim Preserve lsBeschikbareMonsters(liNrBeschikbareMonsters)
            lsBeschikbareMonsters(liNrBeschikbareMonsters) = value
        End Set
    End Property

    Public WriteOnly Property MonstersAlGedaan() As String
        Set(value As String)
            lsMonsterAlAangemeld = value
        End Set
    End Property

    ''' <summary>
    ''' Same append scheme as BeschikbareMonsters, with its own counter, so the two lists grow
    ''' independently and both leave index 0 empty.
    ''' </summary>
    Public WriteOnly Property RuimteBronnen() As String
        Set(ByVal value As String)
            liNrRuimteBronnen = liNrRuimteBronnen + 1
            ReDim Preserve lsRuimteBronnen(liNrRuimteBronnen)
            lsRuimteBronnen(liNrRuimteBronnen) = value
        End Set
    End Property

    ''' <summary>
    ''' The path goes through AlgemeenDetect.ProperPath before it is stored, so code that reads
    ''' lsDirProjectAktueel gets the normalized form rather than the raw caller string.
    ''' </summary>
    Public WriteOnly Property DirProjectAktueel() As String
        Set(ByVal value As String)
            lsDirProjectAktueel = AlgemeenDetect.ProperPath(value)
        End Set
    End Property

    Public WriteOnly Property ProjectCode() As String
        Set(ByVal value As String)
            lsProjectCode = value
        End Set
    End Property

    Public WriteOnly Property ProjectNaam() As String
        Set(ByVal value As String)
            lsProjectNaam = value
        End Set
    End Property

    Public WriteOnly Property ProjectAdres() As String
        Set(ByVal value As String)
            lsProjectAdres = value
        End Set
    End Property

    Public WriteOnly Property ProjectPlaats() As String
        Set(ByVal value As String)
            lsProjectPlaats = value
        End Set
    End Property

    Public WriteOnly Property SoftwareNaam() As String
        Set(ByVal value As String)
            lsSoftwarenaam = value
        End Set
    End Property

    Public WriteOnly Property BestandLaboratoriumInformatie() As String
        Set(ByVal value As String)
            lsBestandLaboratoriumInformatie = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; the form's behaviour in this mode is decided where the flag is read.
    ''' </summary>
    Private lbModusVoorbereiding As Boolean
    Public WriteOnly Property ModusVoorbereiding() As Boolean
        Set(ByVal value As Boolean)
            lbModusVoorbereiding = value
        End Set
    End Property

    Private lbSetAlternativeFontInventarisatie As Boolean
    Public WriteOnly Property SetAlternativeFontInventarisatie() As Boolean
        Set(ByVal value As Boolean)
            lbSetAlternativeFontInventarisatie = value
        End Set
    End Property

    ''' <summary>
    ''' Separate font fields for the grid, general controls, menu and option buttons, distinct from
    ''' lfFont, which SetFont assigns.
    ''' </summary>
    Private lfFontInventarisatieGrid As Font
    Private lfFontInventarisatie As Font
    Private lfFontInventarisatieMenu As Font
    Private lfFontInventarisatieCheckboxesOptions As Font

End Class
