' Prepares a lab-order form for registering samples and handles its closing. Load runs in a fixed
' order: it checks the access flag, loads localized texts, and re-stacks the general tab when an
' alternative font is active. It then fills the lab and project labels and the contact fields from
' ini files, sizes the sample grid to the target screen, and fills the sample-code and
' analysis-package comboboxes. Finally it adds one grid row per sample not yet registered.
' lsResultSessie(0).Result is the state shared with the closing handler, and callers must set the
' access flag, lab file, fonts and screen index before the form loads.
Option Explicit On
Imports System.Data
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.ServiceModel
Imports System.Text
Imports MelleRia.Algemeen

Partial Public Class frmLabOpdrachtDetect
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Number of records in lsBeschikbareMonsters; the records sit at indexes 1 to this count, and
    ''' index 0 is left unused.
    ''' </summary>
    Private liNrBeschikbareMonsters As Integer = 0
    Private liNrRuimteBronnen As Integer = 0
    Public lbSetAlternativeFontInventarisatieGrid As Boolean
    Public lbSetAlternativeFontInventarisatieMenu As Boolean
    Public lbSetAlternativeFontInventarisatieCheckboxesOptions As Boolean
    Dim lsSoftwarenaam As String = "TaldaTo Asbest Aanmeldmodule Détect"
    Public lsDirConfig As String
    Public lsBestandLaboratoriumInformatie As String = ""
    Public lsDirConfigLokaal As String
    ''' <summary>
    ''' The caller must set this to True after construction and before showing the form; otherwise
    ''' Load closes the form at once with result NOTACCEPTED. New resets it to False.
    ''' </summary>
    Public lbToegangAkkoord As Boolean = False
    Public liDefaultLaboSelectedList As Integer = -1 ' Nodig om het default laboselectiescherm te kunnen verwijderen uit het inprikformulier
    Public liDetectLabo As Integer = -1
    Public lsDirAanmeldingenNietVerzonden As String = ""
    Dim lsRemoteAddressActive As String = ""
    ''' <summary>
    ''' Pipe-delimited list such as "|code1|code2|" of samples that get no grid row, matched
    ''' case-insensitively. While it stays empty, IndexOf never finds "|code|", so every sample
    ''' counts as new.
    ''' </summary>
    Dim lsMonsterAlAangemeld As String = ""
    ''' <summary>
    ''' Reset to -1 in Load just before the selection handler is invoked by hand.
    ''' </summary>
    Dim liLastRowSelected As Integer = -1
    Dim gsRALVORIAAlgemeen As New MelleRia.Algemeen
    Dim lvTekst As New MelleRia.Algemeen
    ''' <summary>
    ''' Index into Screen.AllScreens used to size the grid columns, and -1 selects the primary
    ''' screen. Any other value must be a valid index, because Load uses it without a range check.
    ''' </summary>
    Public liStartupScreenIndex As Integer = -1

    ''' <summary>
    ''' Allocates the sample array with one element, index 0, so it exists before Load walks it from
    ''' index 1, and starts with access not granted.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        liNrBeschikbareMonsters = 0
        ReDim lsBeschikbareMonsters(liNrBeschikbareMonsters)
        lbToegangAkkoord = False
        gsRALVORIAAlgemeen.Activation = "ACTIVATION_KEY_PLACEHOLDER"
    End Sub

    ''' <summary>
    ''' Acts on the session result set by Load. With QUIT the user must confirm, and the contacts
    ''' are saved only when closing goes ahead. NOTACCEPTED matches neither branch, so the form
    ''' closes without a prompt or a save.
    ''' </summary>
    Private Sub frmLabOpdracht_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If lsResultSessie(0).Result = "QUIT" Then
            ' DefaultButton2 makes No the default answer, so pressing Enter cancels the close
            ' rather than discarding the order.
            If MsgBox(lvTekst.TEKST(96, TEKSTENDETECT, "0"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, lsSoftwarenaam) = MsgBoxResult.No Then
                e.Cancel = True
            Else
                SaveContactpersonenIniBestand()
            End If
        ElseIf lsResultSessie(0).Result = "QUIT2" Then
            ' QUIT2 marks a close that Load already decided on, so the prompt is skipped; it is
            ' turned back into QUIT so the caller sees the same result as an ordinary quit.
            lsResultSessie(0).Result = "QUIT"
        End If
    End Sub

    ''' <summary>
    ''' Steps run in dependency order: texts before captions, the lab check before any grid work,
    ''' and the grid columns before the rows are added and defaulted. Every early exit sets the
    ''' session result first, so FormClosing knows how to treat the close.
    ''' </summary>
    Private Sub frmLabOpdracht_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim lsValue As String
        Dim li As Integer
        Dim shadowMonstersDropDownColumn As New DataGridViewComboBoxColumn
        ' The session array is rebuilt with a single element, so index 0 exists before any early
        ' exit writes a Result into it.
        liNrResultSessie = 0
        ReDim lsResultSessie(liNrResultSessie)
        Dim liTaal As Integer

        ' The guard comes before the texts are loaded, so a refused form closes without touching
        ' any file.
        If lbToegangAkkoord = False Then
            lsResultSessie(0).Result = "NOTACCEPTED"
            Me.Close()
            Exit Sub
        End If

        lvTekst.Activation = "ACTIVATION_KEY_PLACEHOLDER"
        LAADTEKSTDETECT(liTaal, lsDirConfigCentraal)

        ' With the alternative font, controls are re-stacked top to bottom instead of keeping
        ' their designer positions. Each row starts at the previous row's top plus its height plus
        ' a gap of 3 or 7 px. Text boxes sit 2 px above their labels so the text lines up.
        If lbModusVoorbereiding = False And lbSetAlternativeFontInventarisatie = True Then
            MenuStrip1.Font = lfFontInventarisatieMenu
            ToolStrip1.Top = MenuStrip1.Top + MenuStrip1.Height
            lblProjectName.Top = ToolStrip1.Top + ToolStrip1.Height
            lblProjectName.SendToBack()
            PictureBox1.Top = lblProjectName.Top - 12
            ToolStrip1.BringToFront()

            optActiefGemetenNee.Font = lfFontInventarisatieCheckboxesOptions
            optActiefGemetenJa.Font = lfFontInventarisatieCheckboxesOptions
            ' The Ja option is moved right of the Nee option plus 20 px, since the larger font can
            ' widen Nee into it.
            optActiefGemetenJa.Left = optActiefGemetenNee.Left + optActiefGemetenNee.Width + 20
            txtOpmerking.Font = lfFontInventarisatie
            txtAdmContVoorletters.Font = lfFontInventarisatie
            txtAdmContTussenvoegsel.Font = lfFontInventarisatie
            txtAdmContAchternaam.Font = lfFontInventarisatie
            txtAdmContEmail.Font = lfFontInventarisatie
            txtAdmContTelefoon.Font = lfFontInventarisatie
            txtTechContVoorletters.Font = lfFontInventarisatie
            txtTechContTussenvoegsel.Font = lfFontInventarisatie
            txtTechContAchternaam.Font = lfFontInventarisatie
            txtTechContEmail.Font = lfFontInventarisatie
            txtTechContTelefoon.Font = lfFontInventarisatie
            txtLocatie.Font = lfFontInventarisatie
            optSpoedNee.Font = lfFontInventarisatieCheckboxesOptions
            optSpoedJa.Font = lfFontInventarisatieCheckboxesOptions
            optSpoedJa.Left = optSpoedNee.Left + optSpoedNee.Width + 20

            ' The label is measured with AutoSize under the new font to get a fitting height.
            ' AutoSize is then turned off and the old width restored, so a long lab name cannot
            ' widen the label. That height is reused for the other value labels.
            Dim tempLaboLabelWidth As Integer = lblLaboratoriumValue.Width
            lblLaboratoriumValue.AutoSize = True
            lblLaboratoriumValue.Font = lfFontInventarisatie
            Dim tempLaboLabelHeight As Integer = lblLaboratoriumValue.Height
            lblLaboratoriumValue.AutoSize = False
            lblProjectcodeValue.Font = lfFontInventarisatie
            lblAdresValue.Font = lfFontInventarisatie
            lblPlaatsValue.Font = lfFontInventarisatie

            lblLaboratoriumValue.Width = tempLaboLabelWidth
            lblLaboratoriumValue.Height = tempLaboLabelHeight
            lblProjectcodeValue.Height = tempLaboLabelHeight
            lblAdresValue.Height = tempLaboLabelHeight
            lblPlaatsValue.Height = tempLaboLabelHeight


            ' Example: if the lab label has top 40 and height 20, Projectcode goes to 63, Adres to
            ' 86 and Plaats to 109, given equal heights.
            Dim tempTop As Integer = lblLaboratoriumValue.Top + lblLaboratoriumValue.Height + 3
            lblProjectcodeValue.Top = tempTop
            lblProjectcode.Top = tempTop

            tempTop = tempTop + lblProjectcodeValue.Height + 3
            lblAdresValue.Top = tempTop
            lblAdres.Top = tempTop

            tempTop = tempTop + lblAdresValue.Height + 3
            lblPlaatsValue.Top = tempTop
            lblPlaats.Top = tempTop

            tempTop = tempTop + lblPlaatsValue.Height + 7
            lblLocatie.Top = tempTop
            txtLocatie.Top = tempTop - 2

            tempTop = tempTop + txtLocatie.Height + 7
            lblSpoed.Top = tempTop
            pnlSpoed.Top = tempTop

            tempTop = tempTop + pnlSpoed.Height + 7
            lblVoorLuchtmonsters.Top = tempTop

            tempTop = tempTop + lblVoorLuchtmonsters.Height + 7
            pnlBronInspecteerbaar.Top = tempTop - 2
            lblActiefGemeten.Top = tempTop
            ' Centres the label on the option row only when the option is more than 2 px taller.
            ' Example: option height 30 and label height 20 give an offset of 5 from the panel
            ' top.
            If optActiefGemetenJa.Height - lblActiefGemeten.Height > 2 Then lblActiefGemeten.Top = pnlBronInspecteerbaar.Top + (optActiefGemetenJa.Height - lblActiefGemeten.Height) / 2

            ' The contact column is stacked separately, starting below the admin surname box,
            ' which keeps its designer position.
            tempTop = txtAdmContAchternaam.Top + txtAdmContAchternaam.Height + 7
            txtAdmContEmail.Top = tempTop - 2
            lblAdmContEmail.Top = tempTop

            tempTop = tempTop + txtAdmContEmail.Height + 7
            txtAdmContTelefoon.Top = tempTop - 2
            lblAdmContTelefoon.Top = tempTop

            tempTop = tempTop + txtAdmContTelefoon.Height + 7
            lblTechContHead.Top = tempTop

            tempTop = tempTop + lblTechContHead.Height + 7
            txtTechContVoorletters.Top = tempTop - 2
            txtTechContTussenvoegsel.Top = tempTop - 2
            txtTechContAchternaam.Top = tempTop - 2
            lblTechContNaam.Top = tempTop

            tempTop = tempTop + txtTechContAchternaam.Height + 7
            txtTechContEmail.Top = tempTop - 2
            lblTechContEmail.Top = tempTop

            tempTop = tempTop + txtTechContEmail.Height + 7
            txtTechContTelefoon.Top = tempTop - 2
            lblTechContTelefoon.Top = tempTop

            tempTop = tempTop + txtTechContTelefoon.Height + 7
            ' The split container ends right after the last technical contact field, so the
            ' remarks box can start 2 px below it.
            SplitContainer1.Height = tempTop

            tempTop = SplitContainer1.Top + SplitContainer1.Height + 2
            txtOpmerking.Top = tempTop - 2
            lblOpmerking.Top = tempTop

            ' The Next button is pinned 10 px above the tab bottom. The remarks box then grows to
            ' end 5 px above it, but only when that leaves it more than 5 px of room.
            btnVolgende.Top = tabpageAlgemeen.Height - btnVolgende.Height - 10
            If btnVolgende.Top - txtOpmerking.Top > 5 Then txtOpmerking.Height = btnVolgende.Top - txtOpmerking.Top - 5
        Else
            ' Without the alternative font only the tab control is placed, at a fixed top, and the
            ' designer layout is kept.
            TabOpdracht.Top = 124
        End If
        ' From here on any close by the user goes through the QUIT confirmation in FormClosing.
        lsResultSessie(0).Result = "QUIT"

        TabOpdracht.Left = 5
        TabOpdracht.Width = Me.Width - 25
        ' The tab control follows the form size, leaving 168 px for the menu, toolbar and project
        ' header above it.
        TabOpdracht.Height = Me.Height - 168

        dgvMonstersAanmelden.Left = 10
        dgvMonstersAanmelden.Top = 15
        dgvMonstersAanmelden.Width = tabpageAnalyses.Width - 25
        dgvMonstersAanmelden.Left = 10

        pnlExtraInformatie.Height = 80
        ' The extra-information panel is anchored 20 px above the tab bottom, leaves room for
        ' btnAanmaken beside it, and the grid fills the space above it less 30 px.
        pnlExtraInformatie.Width = dgvMonstersAanmelden.Width - btnAanmaken.Width - 10
        pnlExtraInformatie.Top = tabpageAnalyses.Height - pnlExtraInformatie.Height - 20
        dgvMonstersAanmelden.Height = pnlExtraInformatie.Top - 30

        lblPakketSamenstelling.Left = 20
        lblPakketSamenstelling.Width = tabpageAnalyses.Width - 60
        lblPakketSamenstelling.BackColor = Color.Transparent
        lblPakketSamenstelling.Text = ""


        lblExtraInformatie.Left = 10
        lblExtraInformatie.Width = tabpageAnalyses.Width - 40
        lblExtraInformatie.BackColor = Color.Transparent
        lblExtraInformatie.Text = lvTekst.TEKST(70, TEKSTENDETECT, "0")

        lblExtraInformatie1.Left = 20
        lblExtraInformatie1.Width = tabpageAnalyses.Width - 60
        lblExtraInformatie1.BackColor = Color.Transparent
        lblExtraInformatie1.Text = ""

        lblExtraInformatie2.Left = 20
        lblExtraInformatie2.Width = tabpageAnalyses.Width - 60
        lblExtraInformatie2.BackColor = Color.Transparent
        lblExtraInformatie2.Text = ""

        SplitContainer1.Width = tabpageAlgemeen.Width
        ' The splitter starts at half the width. Both minimum sizes of 290 px are applied after
        ' that, so each panel keeps at least 290 px once the user drags.
        SplitContainer1.SplitterDistance = SplitContainer1.Width / 2
        SplitContainer1.Panel1MinSize = 290
        SplitContainer1.Panel2MinSize = 290

        TabOpdracht.Font = lfFont

        Me.Icon = lpIcon

        ' Teksten weergeven op het formulier
        Me.Text = lsSoftwarenaam & " - " & lvTekst.TEKST(29, TEKSTENDETECT, "0")
        tabpageAlgemeen.Text = lvTekst.TEKST(32, TEKSTENDETECT, "0")
        Label3.Text = lvTekst.TEKST(33, TEKSTENDETECT, "0")
        btnVolgende.Text = lvTekst.TEKST(34, TEKSTENDETECT, "0")
        Label4.Text = lvTekst.TEKST(35, TEKSTENDETECT, "0")
        lblPlaats.Text = lvTekst.TEKST(36, TEKSTENDETECT, "0")
        optActiefGemetenJa.Text = lvTekst.TEKST(37, TEKSTENDETECT, "0")
        optActiefGemetenNee.Text = lvTekst.TEKST(38, TEKSTENDETECT, "0")
        lblAdres.Text = lvTekst.TEKST(39, TEKSTENDETECT, "0")
        lblLocatie.Text = lvTekst.TEKST(103, TEKSTENDETECT, "0")
        lblSpoed.Text = lvTekst.TEKST(104, TEKSTENDETECT, "0")
        optSpoedJa.Text = lvTekst.TEKST(105, TEKSTENDETECT, "0")
        optSpoedNee.Text = lvTekst.TEKST(106, TEKSTENDETECT, "0")
        lblActiefGemeten.Text = lvTekst.TEKST(40, TEKSTENDETECT, "0")
        lblProjectcode.Text = lvTekst.TEKST(41, TEKSTENDETECT, "0")
        lblTechContHead.Text = lvTekst.TEKST(42, TEKSTENDETECT, "0")
        lblTechContTelefoon.Text = lvTekst.TEKST(44, TEKSTENDETECT, "0")
        lblTechContEmail.Text = lvTekst.TEKST(45, TEKSTENDETECT, "0")
        lblTechContNaam.Text = lvTekst.TEKST(30, TEKSTENDETECT, "0")
        lblAdmContHead.Text = lvTekst.TEKST(43, TEKSTENDETECT, "0")
        lblAdmContTelefoon.Text = lvTekst.TEKST(44, TEKSTENDETECT, "0")
        lblAdmContEmail.Text = lvTekst.TEKST(45, TEKSTENDETECT, "0")
        lblAdmContNaam.Text = lvTekst.TEKST(30, TEKSTENDETECT, "0")
        Label2.Text = lvTekst.TEKST(47, TEKSTENDETECT, "0")
        Label12.Text = Label2.Text
        Label13.Text = Label2.Text
        Label14.Text = Label2.Text
        Label15.Text = Label2.Text
        Label16.Text = Label2.Text
        lblOpmerking.Text = lvTekst.TEKST(48, TEKSTENDETECT, "0")

        tabpageAnalyses.Text = lvTekst.TEKST(49, TEKSTENDETECT, "0")
        btnAanmaken.Text = lvTekst.TEKST(50, TEKSTENDETECT, "0")
        lblExtraInformatie.Text = lvTekst.TEKST(51, TEKSTENDETECT, "0")

        BestandToolStripMenuItem.Text = lvTekst.TEKST(52, TEKSTENDETECT, "0")
        OpslaanEnDoorgaanToolStripMenuItem.Text = lvTekst.TEKST(53, TEKSTENDETECT, "0")
        tstrpSaveAndClose.Text = OpslaanEnDoorgaanToolStripMenuItem.Text
        mnBestandSluitenZonderOpslaan.Text = lvTekst.TEKST(54, TEKSTENDETECT, "0")
        tstrpAnnuleren.Text = mnBestandSluitenZonderOpslaan.Text
        tstrpAnnuleren.ToolTipText = mnBestandSluitenZonderOpslaan.Text

        lblVoorLuchtmonsters.Text = lvTekst.TEKST(99, TEKSTENDETECT, "0")

        ' The lab name is read from section "Laboratorium" plus the active lab number. An empty
        ' name means the section or key is missing, so the order cannot be made and the form
        ' closes silently with QUIT2.
        IniFileLaboratoriums = New iniFile(lsBestandLaboratoriumInformatie)
        lblLaboratoriumValue.Text = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "Naam", "")
        If lblLaboratoriumValue.Text = "" Then
            MsgBox("Kan het te gebruiken laboratorium niet vaststellen uit het definitiebestand voor laboratoria. Opdracht kan niet aangemaakt worden. Pas dit aan en probeer opnieuw", MsgBoxStyle.Information, lsSoftwarenaam)
            lsResultSessie(0).Result = "QUIT2"
            Me.Close()
            Exit Sub
        End If

        lblProjectName.Text = Trim(lsProjectCode & " " & lsProjectNaam)
        lblProjectcodeValue.Text = lsProjectCode
        lblAdresValue.Text = lsProjectAdres
        lblPlaatsValue.Text = lsProjectPlaats

        Dim lsIniFile As iniFile
        ' The last entered contact persons are reloaded from this ini file. A missing key yields
        ' an empty string, which leaves the field blank.
        lsIniFile = New iniFile(lsDirConfigBestand)

        ' NAW Gegevens vullen uit INI-management-bestand
        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastAdmContVoorletters", "")
        txtAdmContVoorletters.Text = lsValue
        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastAdmContTussenvoegsel", "")
        txtAdmContTussenvoegsel.Text = lsValue
        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastAdmContNaam", "")
        txtAdmContAchternaam.Text = lsValue
        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastAdmContEmail", "")
        txtAdmContEmail.Text = lsValue
        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastAdmContTelefoon", "")
        txtAdmContTelefoon.Text = lsValue
        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastTechContVoorletters", "")
        txtTechContVoorletters.Text = lsValue
        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastTechContTussenvoegsel", "")
        txtTechContTussenvoegsel.Text = lsValue

        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastTechContNaam", "")
        txtTechContAchternaam.Text = lsValue

        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastTechContEmail", "")
        txtTechContEmail.Text = lsValue

        lsValue = lsIniFile.GetString("LabopdrachtDetect", "LastTechContTelefoon", "")
        txtTechContTelefoon.Text = lsValue

        With dgvMonstersAanmelden
            ' RowTemplate only affects rows created later, so the already existing first row is
            ' given the new height explicitly. The alternative grid font derives its row height
            ' from the font, and the standard one uses a fixed 30 px.
            If lbModusVoorbereiding = False And lbSetAlternativeFontInventarisatie = True Then
                .Font = lfFontInventarisatieGrid
                .RowTemplate.Height = gsRALVORIAAlgemeen.GetHeightDatagridRowFontSize(lfFontInventarisatieGrid)
                .Rows(0).Height = .RowTemplate.Height
            Else
                .Font = New Font("Arial", 12, FontStyle.Regular)
                .RowTemplate.Height = 30
                .Rows(0).Height = 30
            End If

            .AllowUserToAddRows = True
            .AllowUserToDeleteRows = True
            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            .BorderStyle = BorderStyle.None
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
            .ShowEditingIcon = False
            .ColumnHeadersHeight = 53
            .MultiSelect = False
        End With

        ' Datagrid Aanpassen vanwege multilingual: alleen bij gebruik schermresolutie hanteren;
        ' Hierna eerst bepalen op welk scherm het formulier getoond wordt, dit kan per laboratorium anders zijn vanwege meerdere beeldschermen.
        Dim liScreenWidth As Integer
        Dim liCommonWidthDataGrid As Integer
        Dim rect As Rectangle
        ' Columns are sized from the width of the screen the form is shown on rather than the form
        ' width. The shares add up to 95% of the common width, plus a fixed 50 px delete column.
        If liStartupScreenIndex > -1 Then
            rect = Screen.AllScreens(liStartupScreenIndex).Bounds
        Else
            rect = Screen.PrimaryScreen.Bounds
        End If
        liScreenWidth = rect.Width
        ' Example: a 1920 px screen gives 1825 px. The four 10% columns then get 182, volume 146,
        ' analysis package 584 and remark 274 after rounding to Integer.
        liCommonWidthDataGrid = liScreenWidth - 45 - 50
        With dgvMonstersAanmelden.Columns("Monstercode")
            .HeaderText = lvTekst.TEKST(55, TEKSTENDETECT, "0")
            .ToolTipText = lvTekst.TEKST(56, TEKSTENDETECT, "0")
            .Width = liCommonWidthDataGrid * 0.1
            .Visible = True
        End With
        With dgvMonstersAanmelden.Columns("RuimteMonster")
            .HeaderText = lvTekst.TEKST(57, TEKSTENDETECT, "0")
            .ToolTipText = lvTekst.TEKST(58, TEKSTENDETECT, "0")
            .Width = liCommonWidthDataGrid * 0.1
        End With
        With dgvMonstersAanmelden.Columns("BronObject")
            .HeaderText = lvTekst.TEKST(59, TEKSTENDETECT, "0")
            .ToolTipText = lvTekst.TEKST(60, TEKSTENDETECT, "0")
            .Width = liCommonWidthDataGrid * 0.1
        End With
        With dgvMonstersAanmelden.Columns("Type")
            .Width = liCommonWidthDataGrid * 0.1
            .HeaderText = lvTekst.TEKST(61, TEKSTENDETECT, "0")
            .ToolTipText = lvTekst.TEKST(62, TEKSTENDETECT, "0")
        End With
        With dgvMonstersAanmelden.Columns(BemonsterdVolume.Index)
            .Width = liCommonWidthDataGrid * 0.08
            .HeaderText = lvTekst.TEKST(63, TEKSTENDETECT, "0")
            .ToolTipText = lvTekst.TEKST(64, TEKSTENDETECT, "0")
        End With
        With dgvMonstersAanmelden.Columns("AnalysePakket")
            .Width = liCommonWidthDataGrid * 0.32
            .HeaderText = lvTekst.TEKST(65, TEKSTENDETECT, "0")
            .ToolTipText = lvTekst.TEKST(66, TEKSTENDETECT, "0")
        End With
        With dgvMonstersAanmelden.Columns("Opmerking")
            .Width = liCommonWidthDataGrid * 0.15
            .HeaderText = lvTekst.TEKST(67, TEKSTENDETECT, "0")
            .ToolTipText = lvTekst.TEKST(68, TEKSTENDETECT, "0")
        End With
        ' The delete column stays a fixed 50 px wide to fit its 24x24 icon, whatever the screen
        ' width.
        With dgvMonstersAanmelden.Columns(ButtonDeleteRow.Index)
            ' Laat lege titel welke waarschijnlijk al is ingesteld in de Designer. Anders precies 50 pixels breed tonen, het ontwerp is gebaseerd op 24x24 pixels
            .HeaderText = ""
            .ToolTipText = lvTekst.TEKST(69, TEKSTENDETECT, "0")
            .Width = 50
            .Visible = True
        End With

        ' Vul de Combobox met de waarden voor de Monstercodes
        Dim lsLijn As String
        Dim li3 As Integer
        Dim lsExclusionList As String
        Dim ld As DataGridViewComboBoxColumn
        Dim lstMonsterCodes As ListBox
        Dim lix As Integer
        Dim liy As Integer

        ' The list starts with "|" and each entry is appended with a trailing "|", so a lookup on
        ' "|code|" never matches part of a longer code.
        lsExclusionList = "|"
        ld = dgvMonstersAanmelden.Columns("Monstercode")

        lstMonsterCodes = New ListBox
        lstMonsterCodes.Sorted = True
        If liNrBeschikbareMonsters > 0 Then
            ' Each sample code is left-padded with zeros to 50 characters and put in front of the
            ' full record. This way the sorted ListBox orders numeric codes by value, e.g. 2
            ' before 10, instead of as plain text.
            For lix = 1 To liNrBeschikbareMonsters
                lsValue = GetField(lsBeschikbareMonsters(lix), 4)
                If lsExclusionList.ToLower.IndexOf("|" & lsValue.ToLower & "|") = -1 Then
                    While lsValue.Length < 50
                        lsValue = "0" & lsValue
                    End While
                    lstMonsterCodes.Items.Add(lsValue & "|" & lsBeschikbareMonsters(lix))
                End If
            Next
        End If

        lstMonsterCodes.Refresh()
        lstMonstersShadow.Items.Clear()
        With ld
            .Items.Clear()
            If lstMonsterCodes.Items.Count > 0 Then
                For lix = 1 To lstMonsterCodes.Items.Count
                    ' The code is read back from the sorted line past the padded key, so the
                    ' combobox lists codes in sorted order without leading zeros. A code already
                    ' added is skipped, case-insensitively.
                    lsValue = GetField(lstMonsterCodes.Items(lix - 1).ToString, 5)
                    If lsExclusionList.ToLower.IndexOf("|" & lsValue.ToLower & "|") = -1 Then
                        .Items.Add(lsValue)
                        lsExclusionList = lsExclusionList & lsValue & "|"
                        ' Shadow lines have the form "||code", so field 3 holds the code when they
                        ' are read back below.
                        lstMonstersShadow.Items.Add("||" & lsValue)
                    End If
                Next
            End If
        End With

        ' Old rows are removed first, so the row indexes used below start at 0 for the first new
        ' sample.
        dgvMonstersAanmelden.Rows.Clear()

        ld = dgvMonstersAanmelden.Columns("AnalysePakket")
        With ld
            .Items.Clear()
            ' Vul Analysepakketcombobox
            lsValuesAanbod = GetAnalyseMethodeFromEnum()
            If lsValuesAanbod.Length > 1 Then
                For lix = 1 To lsValuesAanbod.Length - 1
                    .Items.Add(lsValuesAanbod(lix))
                Next
            End If


        End With

        ' inlezen standaard analyse methoden
        IniFileLaboratoriums = New iniFile(lsBestandLaboratoriumInformatie)
        ' Both standard packages are read once, before the row loop, from the same lab section
        ' used for the lab name. A missing key gives an empty string, which matches no offer
        ' entry.
        lsAnalyseStandaardMateriaal = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "AnalyseStandaard", "")
        lsAnalyseStandaardLucht = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "AnalyseLuchtStandaard", "")

        ' Vul de cellen van de rijen met monsters en materiaalsoort in
        If lstMonstersShadow.Items.Count > 0 Then

            ' Bepaal nieuw aantal te tonen monsters in Aanmeldtabel
            Dim liNrMonsters As Integer = 0
            ' The rows to show are counted first, so Rows.Add can create them all in one call. The
            ' second loop then fills them in order, using li3 as the 1-based row counter.
            For lix = 1 To lstMonstersShadow.Items.Count
                lsLijn = GetField(lstMonstersShadow.Items(lix - 1).ToString, 3)
                If lsLijn <> "" Then
                    If (lsMonsterAlAangemeld.ToLower.IndexOf("|" & lsLijn.ToLower & "|") = -1) Then liNrMonsters = liNrMonsters + 1
                End If
            Next
            ' Voor nu: eenvoudig de Add gebruiken en daarmee alle nieuwe rijen selecteren
            ' Uiteindelijk is het de bedoeling dat ze alle niet geselecteerd worden, tot dat de gebruiker een monster geselecteerd heeft
            ' De add-rows zijn volgens ontwerp gebaseerd op 30 pixels. Om deze reden gebruik gemaakt van het resultaat van de designer
            ' in plaats van de waarden zijn eerder ad-hoc toegevoegd
            If liNrMonsters > 0 Then
                dgvMonstersAanmelden.Rows.Add(liNrMonsters)

            End If


            li3 = 0
            For li = 1 To lstMonstersShadow.Items.Count
                lsLijn = GetField(lstMonstersShadow.Items(li - 1).ToString, 3)
                If (lsLijn <> "") Then
                    If lsMonsterAlAangemeld.ToLower.IndexOf("|" & lsLijn.ToLower & "|") = -1 Then
                        li3 = li3 + 1

                        dgvMonstersAanmelden.Rows(li3 - 1).Cells(Monstercode.Index).Value = lsLijn
                        ' The combobox change handler is called directly for this row, because
                        ' assigning the cell value in code does not raise it. The Type cell is
                        ' read only after this call.
                        DGVHandleComboBox_SelectedIndexChanged(sender, e, lsLijn, li3 - 1)

                        ' Materiaalsoort vaststellen
                        lsValue = ""
                        Try
                            ' If reading the cell fails, lsValue stays empty and the row gets no
                            ' default package.
                            lsValue = dgvMonstersAanmelden.Rows(li3 - 1).Cells("Type").Value
                        Catch ex As Exception
                        End Try

                        If lsValue <> "" Then
                            ' Omzetten van tekst naar code via functie
                            lsValue = gsRALVORIAAlgemeen.TypeMonsterTekstToCode(lsValue)
                            Try
                                ' Als coderesultaat gelijk is aan luchtmonster, zet op het juiste standaard analysepakket voor luchtmonster, anders het materiaal.
                                If lsValue = "2" Then
                                    lsValue = lsAnalyseStandaardLucht
                                Else
                                    lsValue = lsAnalyseStandaardMateriaal
                                End If

                                ' Bepalen of de ophaalde standaard waarden uit de ini-file wel voorkomen in de combobox-waarden voordat wordt toegekend
                                ' Wordt nu niet aan de fouttolerantie voor en achterliggende spaties gewerkt.

                                Dim liExists As Boolean = False
                                ' The default is assigned only when it matches an offered package,
                                ' ignoring case. A combobox cell whose value is not in its Items
                                ' list raises a DataError, so an unknown default leaves the cell
                                ' empty.
                                If lsValuesAanbod.Length > 1 Then
                                    For liy = 1 To lsValuesAanbod.Length - 1
                                        If lsValuesAanbod(liy).ToLower = lsValue.ToLower Then
                                            liExists = True
                                        End If
                                    Next
                                End If
                                If liExists = True Then
                                    dgvMonstersAanmelden.Rows(li3 - 1).Cells(AnalysePakket.Index).Value = lsValue
                                End If


                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If

            Next
        End If

        ' The selection handler is run once by hand after all rows are filled, so the controls
        ' that depend on the selection match the initial grid.
        liLastRowSelected = -1

        dgvMonstersAanmelden_SelectionChanged(sender, e)

        ' Validation runs without messages. If the general tab is incomplete, the analyses tab is
        ' removed and Next is disabled, so the user can only work on the general tab.
        If ValideerAlgemeneTabblad("NOMessage") = False Then
            ' Eerste tabpage verwijderen en verberg alle zaken op het tweede tabblad. Dit dan enkel vanaf nu
            TabOpdracht.TabPages.Remove(tabpageAnalyses)
            btnVolgende.Enabled = False

        End If

    End Sub

#Region "Interface Properties"

    ' Interface properties
    Public WriteOnly Property FontInventarisatieGrid As Font
        Set(value As Font)
            ' This and the other font setters only take effect if set before the form loads, and
            ' only in the alternative-font branch of Load.
            lfFontInventarisatieGrid = value
        End Set
    End Property

    Public WriteOnly Property FontInventarisatie As Font
        Set(value As Font)
            lfFontInventarisatie = value
        End Set
    End Property


    Public WriteOnly Property FontInventarisatieMenu As Font
        Set(value As Font)
            lfFontInventarisatieMenu = value
        End Set
    End Property

    Public WriteOnly Property FontInventarisatieCheckboxesOptions As Font
        Set(value As Font)
            lfFontInventarisatieCheckboxesOptions = value
        End Set
    End Property

    Public WriteOnly Property StartupScreenIndex As Integer
        Set(value As Integer)
            ' Read once in Load to choose the screen whose width sizes the grid columns.
            liStartupScreenIndex = Value
        End Set
    End Property
#End Region
End Class
