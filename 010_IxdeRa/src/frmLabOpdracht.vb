' Holds the state behind a form that builds a laboratory order. A caller creates it with an
' activation string and two folders, then supplies project, contact, sample, inspector, path and
' font settings through write-only properties before showing it. List-style properties for
' samples, room sources, inspectors and detected labs fill 1-based arrays whose element 0 the
' setters never write, with a count field holding the last filled index. The constructor checks
' the activation string, sets up the general helper objects and the module-level folder globals,
' and resets the sample list, so property assignments must come after New. On close, the Result
' field of lsResultSessie decides whether the user is asked to confirm abandoning the order, and
' GetResult hands that same value back to the caller.
Imports RALVORIA.General
Imports IxdeRa.Module1

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLabOpdracht
    Inherits System.Windows.Forms.Form
    ' ------------------------------------------------------------------
    ' The frmLabOpdacht  ‐ Form lets users create a laboratory order.
    '                      The method is to be used in conjunction
    '                      with the RALVORIA_LaboratoryCommunication DLL wrapper.
    ' ------------------------------------------------------------------
    '
    ' ------------------------------------------------------------------
    ' Initialization of a couple of constants
    '
    ' General constants
    Private liLengthProjectnaam As Integer = 80
    Private liLengthProjectcode As Integer = 25

    'Monster codes beschikbaar
    Private lsBeschikbareMonsters() As String
    ''' <summary>
    ''' liNrBeschikbareMonsters and lsBeschikbareMonsters go together: the count is the highest
    ''' filled index of the array, and slot 0 is never written by the BeschikbareMonsters setter.
    ''' </summary>
    Private liNrBeschikbareMonsters As Integer = 0

    ''' <summary>
    ''' Uses the same count-plus-array pattern as the sample list, but New does not reset it, so the
    ''' array stays Nothing until the first RuimteBronnen assignment grows it.
    ''' </summary>
    Private lsRuimteBronnen() As String
    Private liNrRuimteBronnen As Integer = 0

    ' The name of the project
    Private lsProjectCode As String
    Private lsProjectNaam As String

    ''' <summary>
    ''' This default name is the title of the closing confirmation box, and it is the value New
    ''' hands to gsRALVORIAAlgemeen.
    ''' </summary>
    Private lsSoftwarenaam As String = "TaldaTo Asbest Aanmeldmodule"

    Private lsBestandLaboratoriumInformatie As String = ""
    Private IniFileLaboratoriums As iniFile

    ' The contact person
    Private lsContactpersoonNaam As String
    Private lsContactpersoonFunctie As String
    Private lsContactpersoonEmail As String
    Private lsContactpersoonTelefoon As String

    'The icon and form
    Private lpIcon As System.Drawing.Icon
    Private lfFont As System.Drawing.Font

    ' How to work with project data
    Private lsDirProjectAktueel As String
    Private lsDirProjectAlgemeen As String
    Private lsAnalyseStandaard As String
    Private lsAnalyseLuchtStandaard As String
    Private lsAnalyseKleefStandaard As String

    ' To prevent reentry messages
    Private gbLabOpdrachtActivated As Boolean = False

    ' Inspecteurs
    Private liNrInspecteurs As Integer
    Private lsInspecteurs() As String
    Private lsInspecteursNummer() As String

    Private liDefaultLaboSelectedList As Integer = -1
    ''' <summary>
    ''' liNrDetect is the number of entries in liDetectIndex, which the DetectLabo default property
    ''' fills from index 1 upward.
    ''' </summary>
    Private liNrDetect As Integer = 0
    Private liDetectIndex() As Integer

    Private lsModusWelAangemaaktNietVerzonden As String

    Private lsDirAanmeldingenNietVerzonden As String = ""
    Private lsModusCorrectVerzonden As String

    Private lsMonsterAlAangemeld As String = ""
    ' Inspecteurs einde

    'Er is een bestand met de op te geven analyseuitslagen
    Private lsAanbodBestandLaboratorium As String = ""
    Private liLaboActief As Integer
    Private lsValuesAanbod() As String
    Private liNrValuesAanbod As Integer = 0

    'Accept
    Private lsResultSessie As OpdrachtResult
    Private liLastRowSelected As Integer = -1

    'Commpletely independent copy of the General module
    Public gsRALVORIAAlgemeen As New MelleRia.Algemeen

    Private lsDirConfigCentraal As String

    'Keep track of passed on Settings -  These are directly passed on to the General modules
    Private lbModusVoorbereiding As Boolean
    Private lbSetAlternativeFontInventarisatie As Boolean

    Private lfFontInventarisatieGrid As System.Drawing.Font
    Private lfFontInventarisatie As System.Drawing.Font
    Private lfFontInventarisatieMenu As System.Drawing.Font

    ''' <summary>
    ''' Both flags are strings that start as "0" and change only through the FibrecountMode and
    ''' NEN2991Project setters.
    ''' </summary>
    Private gsFlagFibrecount As String = "0"
    Private gsProjectNEN2991 As String = "0"

    Private liStartupScreenIndex As Integer = -1

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dgvMonstersAanmelden As System.Windows.Forms.DataGridView
    Friend WithEvents lblKlantcode As System.Windows.Forms.Label
    Friend WithEvents txtContactpersoonNaam As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtOpmerking As System.Windows.Forms.TextBox
    Friend WithEvents TabOpdracht As System.Windows.Forms.TabControl
    Friend WithEvents tabpageAlgemeen As System.Windows.Forms.TabPage
    Friend WithEvents tabpageAnalyses As System.Windows.Forms.TabPage
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BestandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpslaanEnDoorgaanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnBestandSluitenZonderOpslaan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tstrpSaveAndClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpAnnuleren As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblOpmerking As System.Windows.Forms.Label
    Friend WithEvents lblKlantcodeValue As System.Windows.Forms.Label
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblLaboratorium As System.Windows.Forms.Label
    Friend WithEvents cmbLaboratorium As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatumOpdrachtValue As System.Windows.Forms.Label
    Friend WithEvents lblOrdernummer As System.Windows.Forms.Label
    Friend WithEvents txtOrdernummer As System.Windows.Forms.TextBox
    Friend WithEvents lblAanlevering As System.Windows.Forms.Label
    Friend WithEvents dtpAanlevering As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblReserveringsnummer As System.Windows.Forms.Label
    Friend WithEvents txtReserveringsnummer As System.Windows.Forms.TextBox
    Friend WithEvents lblUrgentie As System.Windows.Forms.Label
    Friend WithEvents cmbUrgentie As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatumOpdracht As System.Windows.Forms.Label
    Friend WithEvents txtContactpersoonTelefoon As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtContactpersoonEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtContactpersoonFunctie As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lstUrgentiesShadow As System.Windows.Forms.ListBox
    Friend WithEvents pnlExtraInformatie As System.Windows.Forms.Panel
    Friend WithEvents lblExtraInformatie As System.Windows.Forms.Label
    Friend WithEvents lblPakketSamenstelling As System.Windows.Forms.Label
    Friend WithEvents lstPakkettenShadow As System.Windows.Forms.ListBox
    Friend WithEvents lstPakkettenSamenstelling As System.Windows.Forms.ListBox
    Friend WithEvents lblExtraInformatie2 As System.Windows.Forms.Label
    Friend WithEvents lblExtraInformatie1 As System.Windows.Forms.Label
    Friend WithEvents btnVolgende As System.Windows.Forms.Button
    Friend WithEvents lblVerplicht1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstMonstersShadow As System.Windows.Forms.ListBox
    Friend WithEvents btnAanmaken As System.Windows.Forms.Button
    Friend WithEvents Monstercode As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents RuimteMonster As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BronObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AnalysePakket As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Opmerking As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonDeleteRow As System.Windows.Forms.DataGridViewButtonColumn

    ''' <summary>
    ''' GetResult returns lsResultSessie directly. This is the same OpdrachtResult whose Result
    ''' field FormClosing compares with "QUIT", so a caller reading it after the form closes sees
    ''' the outcome that decided whether a prompt appeared.
    ''' </summary>
    Public ReadOnly Property GetResult() As OpdrachtResult
        Get
            GetResult = lsResultSessie
        End Get
    End Property


    Public WriteOnly Property SetFont() As System.Drawing.Font
        Set(ByVal value As System.Drawing.Font)
            lfFont = value
        End Set
    End Property

    Public WriteOnly Property SetIcon() As System.Drawing.Icon
        Set(ByVal value As System.Drawing.Icon)
            lpIcon = value
        End Set
    End Property

    Public WriteOnly Property DefaultLaboSelectedList As Integer
        Set(value As Integer)
            liDefaultLaboSelectedList = value
        End Set
    End Property

    ''' <summary>
    ''' This is a default indexed property. The assigned value is the count, and DetectIndex is the
    ''' source array, read from index 1 up to that count, so its upper bound must be at least the
    ''' count. Example: value 2 with DetectIndex = {0, 4, 7} gives liDetectIndex(1) = 4 and
    ''' liDetectIndex(2) = 7. A value of 0 leaves a one-element array and copies nothing. Because
    ''' ReDim Preserve keeps earlier entries, a smaller count truncates the old array instead of
    ''' clearing it.
    ''' </summary>
    Default Public WriteOnly Property DetectLabo(DetectIndex() As Integer) As Integer
        Set(ByVal value As Integer)
            liNrDetect = value
            ReDim Preserve liDetectIndex(liNrDetect)
            If liNrDetect > 0 Then
                For cnt As Integer = 1 To liNrDetect
                    liDetectIndex(cnt) = DetectIndex(cnt)
                Next
            End If
        End Set
    End Property

    Public WriteOnly Property OpslaanNietVerzondenOpdrachten As String
        Set(value As String)
            lsDirAanmeldingenNietVerzonden = value
        End Set
    End Property

    Public WriteOnly Property StatusWelAangemaaktNietVeronden As String
        Set(value As String)
            lsModusWelAangemaaktNietVerzonden = value
        End Set
    End Property

    Public WriteOnly Property StatusCorrectVerzonden As String
        Set(value As String)
            lsModusCorrectVerzonden = value
        End Set
    End Property

    Public WriteOnly Property BeschikbareMonsters() As String
        Set(ByVal value As String)
            ' Each assignment appends rather than replaces. Example: three assignments leave the
            ' count at 3, with the values in lsBeschikbareMonsters(1) through (3) and index 0
            ' unused.
            liNrBeschikbareMonsters += 1
            ReDim Preserve lsBeschikbareMonsters(liNrBeschikbareMonsters)
            lsBeschikbareMonsters(liNrBeschikbareMonsters) = value
        End Set
    End Property

    Public WriteOnly Property MonstersAlGedaan() As String
        Set(ByVal value As String)
            lsMonsterAlAangemeld = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the inspector list in one assignment. The value is the count, and Inspecteurs and
    ''' Nummer are parallel 1-based arrays, so a name and a number at the same index belong
    ''' together. Both source arrays must reach index value, or the copy loop raises an
    ''' index-out-of-range error.
    ''' </summary>
    Public WriteOnly Property BeschikbareInspecteurs(ByVal Inspecteurs() As String, ByVal Nummer() As String) As Integer
        Set(ByVal value As Integer)
            Dim cnt As Integer
            liNrInspecteurs = value
            ReDim Preserve lsInspecteurs(liNrInspecteurs)
            ReDim Preserve lsInspecteursNummer(liNrInspecteurs)
            If liNrInspecteurs > 0 Then
                For cnt = 1 To liNrInspecteurs
                    lsInspecteurs(cnt) = Inspecteurs(cnt)
                    lsInspecteursNummer(cnt) = Nummer(cnt)
                Next
            End If
        End Set
    End Property

    Public WriteOnly Property RuimteBronnen() As String
        Set(ByVal value As String)
            ' Appends in the same way as BeschikbareMonsters. Since New never resets this count,
            ' repeated assignments on one form instance only add room sources.
            liNrRuimteBronnen += 1
            ReDim Preserve lsRuimteBronnen(liNrRuimteBronnen)
            lsRuimteBronnen(liNrRuimteBronnen) = value
        End Set
    End Property

    Public WriteOnly Property DirProjectAktueel() As String
        Set(ByVal value As String)
            ' The path is stored as ProperPath returns it, not as the caller passed it.
            lsDirProjectAktueel = ProperPath(value)
        End Set
    End Property

    Public WriteOnly Property DirProjectWerk() As String
        Set(ByVal value As String)
            ' The value goes into lsDirProjectAlgemeen even though the property is named
            ' DirProjectWerk.
            lsDirProjectAlgemeen = ProperPath(value)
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

    Public WriteOnly Property SoftwareNaam() As String
        Set(ByVal value As String)
            ' A new value changes the title of the closing confirmation box, since FormClosing
            ' reads lsSoftwarenaam when it shows the question.
            lsSoftwarenaam = value
        End Set
    End Property

    Public WriteOnly Property BestandLaboratoriumInformatie() As String
        Set(ByVal value As String)
            lsBestandLaboratoriumInformatie = value
        End Set
    End Property

    Public WriteOnly Property ContactpersoonNaam() As String
        Set(ByVal value As String)
            lsContactpersoonNaam = value
        End Set
    End Property

    Public WriteOnly Property ContactpersoonFunctie() As String
        Set(ByVal value As String)
            lsContactpersoonFunctie = value
        End Set
    End Property

    Public WriteOnly Property ContactpersoonEmail() As String
        Set(ByVal value As String)
            lsContactpersoonEmail = value
        End Set
    End Property

    Public WriteOnly Property ContactpersoonTelefoon() As String
        Set(ByVal value As String)
            lsContactpersoonTelefoon = value
        End Set
    End Property

    Public WriteOnly Property ConfigCentraal() As String
        Set(ByVal value As String)
            lsDirConfigCentraal = value
            ' Also passed to the general module, so this form and gsRALVORIAAlgemeen use the same
            ' central configuration folder.
            gsRALVORIAAlgemeen.DirConfigCentraal = lsDirConfigCentraal
        End Set
    End Property

    Public WriteOnly Property ModusVoorbereiding As Boolean
        Set(ByVal value As Boolean)
            lbModusVoorbereiding = value
        End Set
    End Property

    Public WriteOnly Property SetAlternativeFontInventarisatie As Boolean
        Set(ByVal value As Boolean)
            lbSetAlternativeFontInventarisatie = value
        End Set
    End Property

    Public WriteOnly Property FontInventarisatieGrid As System.Drawing.Font
        Set(ByVal value As System.Drawing.Font)
            lfFontInventarisatieGrid = value
        End Set
    End Property

    Public WriteOnly Property FontInventarisatie As System.Drawing.Font
        Set(ByVal value As System.Drawing.Font)
            lfFontInventarisatie = value
        End Set
    End Property

    Public WriteOnly Property FontInventarisatieMenu As System.Drawing.Font
        Set(ByVal value As System.Drawing.Font)
            lfFontInventarisatieMenu = value
        End Set
    End Property

    Public WriteOnly Property FibrecountMode As String
        Set(ByVal value As String)
            gsFlagFibrecount = value
        End Set
    End Property

    Public WriteOnly Property NEN2991Project As String
        Set(ByVal value As String)
            gsProjectNEN2991 = value
        End Set
    End Property

    Public WriteOnly Property StartupScreenIndex As Integer
        Set(ByVal value As Integer)
            liStartupScreenIndex = value
        End Set
    End Property
    ''' <summary>
    ''' ResultActivation is an output. It starts False and turns True only when ActivationCode
    ''' equals the fixed activation string. It is forced back to False if constructing the general
    ''' functions object throws, whether or not the activation string matched.
    ''' </summary>
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String, ByVal CommunicationFolder As String)

        ' Activeer VISUAL COMPONENTEN INITIEREN     
        InitializeComponent()

        ' Resets the sample list to a single unused slot at index 0, so the first
        ' BeschikbareMonsters assignment lands at index 1 and the count matches the highest index.
        liNrBeschikbareMonsters = 0
        ReDim lsBeschikbareMonsters(liNrBeschikbareMonsters)
        gbLabOpdrachtActivated = False

        ' Als de juiste activatie code bekend is, dan is de DLL bruikbaar en kan verder gegaan worden
        ' met het bekijken van de DLL parameters naar wellicht een override van de acivatiecode
        ResultActivation = False
        If ActivationCode = "<LAB_COMMUNICATION_ACTIVATION_CODE>" Then
            ' This module-level flag is only ever set to True here; a non-matching code leaves its
            ' current value untouched.
            gbCommunicationLaboratoriumActivated = True
            ResultActivation = True
        End If

        ' COPY OF THE GENERAL ACTIVATION CODE
        gsRALVORIAAlgemeen.Activation = "<GENERAL_MODULES_ACTIVATION_CODE>"
        ' Property setters can only run after New, so this always hands over the default name. A
        ' later SoftwareNaam assignment is not forwarded to gsRALVORIAAlgemeen.
        gsRALVORIAAlgemeen.SoftwareNaam = lsSoftwarenaam
        Dim lbResult As Boolean
        Try
            ' An exception is caught and not rethrown, so construction continues and the form is
            ' still built. Only ResultActivation tells the caller that the general functions could
            ' not be created.
            gsRALVORIAGeneral = New RALVORIA_General_Functions("<GENERAL_FUNCTIONS_ACTIVATION_CODE>", lbResult)
        Catch ex As Exception
            ResultActivation = False
        End Try

        ' Include de aanwezige tekst aanpassingen van de gebruiker
        lbResult = LoadTextLaboratoryCommunication(ConfigCentralFolder)
        ' Both folders go into module-level fields shared beyond this form. gsDirConfigCentral is
        ' separate from lsDirConfigCentraal, which only the ConfigCentraal property sets, so the
        ' two can hold different folders.
        gsDirConfigCentral = ConfigCentralFolder
        gsDirCommunication = CommunicationFolder

    End Sub

    ''' <summary>
    ''' Only a Result of "QUIT" triggers the question; any other Result lets the close go ahead
    ''' without a prompt. DefaultButton2 makes No the preselected answer, so pressing Enter keeps
    ''' the form open. Setting e.Cancel stops the close and leaves everything already entered in
    ''' place.
    ''' </summary>
    Private Sub frmLabOpdracht_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Handles Form FormClosing
        If lsResultSessie.Result = "QUIT" Then
            If MsgBox("Weet u zeker dat u de aanmelding wilt afbreken en de ingevoerde gegevens verloren wilt laten gaan?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, lsSoftwarenaam) = MsgBoxResult.No Then
                ' Er is voor een NO antwoord gekozen 
                e.Cancel = True
                Exit Sub
            End If
        End If

    End Sub

End Class
