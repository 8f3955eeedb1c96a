' Prepares the form for creating a laboratory order and reacts to edits in its sample grid. The
' Load handler closes the form with result NOTACCEPTED when laboratory communication is off.
' Otherwise it lays out the tabs, restacks the general-tab fields when the alternative font is
' used, fills the sample combo column from the available-samples array, and fills and preselects
' the laboratory list from an ini file. While a sample or package cell is being edited,
' EditingControlShowing hooks the cell's combo box to DGVComboBox_SelectedIndexChanged, which
' hands off to DGVHandleComboBox_SelectedIndexChanged. For a chosen sample that method fills the
' row's room, source, type and default package plus the extra-information labels; for a package it
' shows the package's composition through ZoekPakketSamenstelling.
Imports MelleRia

Partial Public Class frmLabOpdracht
    Inherits System.Windows.Forms.Form


    Private Sub frmLabOpdracht_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lsMonstercode As String
        ' The column object created here is replaced later by the grid's existing sample column,
        ' and only that column's items are filled.
        Dim ldlabComboBoxColumn As New System.Windows.Forms.DataGridViewComboBoxColumn
        Dim bv As Boolean

        ' Without active laboratory communication the form closes at once with NOTACCEPTED, so
        ' none of the setup below runs.
        If gbCommunicationLaboratoriumActivated = False Then
            lsResultSessie.Result = "NOTACCEPTED"
            Me.Close()
            Exit Sub
        End If

        Dim lsKeys As String
        Dim lsString As String
        Dim liCount As Integer

        'added on 30-4-2020
        If lbModusVoorbereiding = False And lbSetAlternativeFontInventarisatie = True Then
            ' Runs only outside preparation mode with the alternative font setting: applies the
            ' larger fonts and restacks the general-tab fields from top to bottom so they do not
            ' overlap at the new sizes.
            Me.MenuStrip1.Font = Me.lfFontInventarisatieMenu

            ' Puts the project label directly under the toolbar and behind the other controls.
            Me.lblProjectName.Top = ToolStrip1.Top + ToolStrip1.Height
            Me.lblProjectName.SendToBack()

            cmbLaboratorium.Font = lfFontInventarisatie

            Me.lblDatumOpdrachtValue.AutoSize = True
            Me.lblDatumOpdrachtValue.Font = lfFontInventarisatie
            ' Lets the date label size itself for the new font to measure its height, then freezes
            ' that height and reuses it for the customer code label, so both value labels get the
            ' same row height.
            lsString = CStr(lblDatumOpdrachtValue.Height)
            Me.lblDatumOpdrachtValue.AutoSize = False
            Me.lblDatumOpdrachtValue.Height = CInt(lsString)
            Me.lblKlantcodeValue.Height = CInt(lsString)
            Me.lblKlantcodeValue.Font = lfFontInventarisatie
            txtOrdernummer.Font = lfFontInventarisatie           'mail 16 december 2020
            txtReserveringsnummer.Font = lfFontInventarisatie
            cmbUrgentie.Font = lfFontInventarisatie
            dtpAanlevering.Font = lfFontInventarisatie
            txtOpmerking.Font = lfFontInventarisatie
            txtContactpersoonNaam.Font = lfFontInventarisatie
            txtContactpersoonFunctie.Font = lfFontInventarisatie
            txtContactpersoonEmail.Font = lfFontInventarisatie
            txtContactpersoonTelefoon.Font = lfFontInventarisatie

            ' Each field row starts 7 px below the bottom of the previous control, and the input
            ' control sits 2 px higher than its caption label. Example: a laboratory combo at Top
            ' 10 with Height 24 gives liCount 41, so the customer code value goes to 39 and its
            ' label to 41.
            liCount = cmbLaboratorium.Top + cmbLaboratorium.Height + 7
            Me.lblKlantcodeValue.Top = liCount - 2
            Me.lblKlantcode.Top = liCount
            liCount = Me.lblKlantcodeValue.Top + Me.lblKlantcodeValue.Height + 7
            Me.lblDatumOpdrachtValue.Top = liCount - 2
            Me.lblDatumOpdracht.Top = liCount
            liCount = Me.lblDatumOpdrachtValue.Top + Me.lblDatumOpdrachtValue.Height + 7
            txtOrdernummer.Top = liCount - 2
            lblOrdernummer.Top = liCount
            liCount = liCount + txtOrdernummer.Height + 7
            txtReserveringsnummer.Top = liCount - 2
            lblReserveringsnummer.Top = liCount
            liCount = liCount + txtReserveringsnummer.Height + 7
            cmbUrgentie.Top = liCount - 2
            lblUrgentie.Top = liCount
            liCount = liCount + cmbUrgentie.Height + 7
            dtpAanlevering.Top = liCount - 2
            lblAanlevering.Top = liCount
            'opmerking
            liCount = liCount + dtpAanlevering.Height + 7
            ' The split container is stretched to end where the delivery-date row ends, and the
            ' remark field is then placed 2 px below it.
            Me.SplitContainer1.Height = liCount

            liCount = SplitContainer1.Top + SplitContainer1.Height + 2
            txtOpmerking.Top = liCount - 2
            lblOpmerking.Top = liCount

            'added on 30 April 2020
            btnVolgende.Top = tabpageAlgemeen.Height - btnVolgende.Height - 10
            ' The Next button is pinned 10 px above the bottom of the general tab. The remark box
            ' grows down to 5 px above the button, but only when that gap is more than 5 px, so
            ' its height stays positive.
            If btnVolgende.Top - txtOpmerking.Top > 5 Then
                txtOpmerking.Height = btnVolgende.Top - txtOpmerking.Top - 5
            End If

            ' The contact fields are stacked the same way below the contact name box, which itself
            ' keeps its designer position.
            liCount = txtContactpersoonNaam.Top + txtContactpersoonNaam.Height + 7    'changed on 29 December 2020
            txtContactpersoonFunctie.Top = liCount - 2
            Label8.Top = liCount

            liCount = liCount + txtContactpersoonFunctie.Height + 7
            txtContactpersoonEmail.Top = liCount - 2
            Label9.Top = liCount

            liCount = liCount + txtContactpersoonEmail.Height + 7
            txtContactpersoonTelefoon.Top = liCount - 2
            Label10.Top = liCount
        Else
            ' With the standard font the tab control only gets a fixed top offset, and the fields
            ' keep their designer layout.
            Me.TabOpdracht.Top = 124
        End If

        ' From here on the session result is QUIT; NOTACCEPTED is only set on the early exit
        ' above.
        lsResultSessie.Result = "QUIT"


        TabOpdracht.Left = 5
        ' The tab control follows the form size at load time, with fixed margins on each side.
        TabOpdracht.Width = Me.Width - 25
        TabOpdracht.Height = Me.Height - 168


        Me.dgvMonstersAanmelden.Left = 10
        dgvMonstersAanmelden.Top = 15
        dgvMonstersAanmelden.Width = tabpageAnalyses.Width - 25
        dgvMonstersAanmelden.Left = 10
        Me.pnlExtraInformatie.Height = 80
        Me.pnlExtraInformatie.Width = Me.dgvMonstersAanmelden.Width - btnAanmaken.Width - 10
        ' The extra-information panel is 80 px high and sits 20 px above the bottom of the
        ' analyses tab. The grid starts at Top 15 and ends 15 px above the panel. The panel's
        ' width leaves room for the create button plus a 10 px gap.
        Me.pnlExtraInformatie.Top = Me.tabpageAnalyses.Height - Me.pnlExtraInformatie.Height - 20
        Me.dgvMonstersAanmelden.Height = Me.pnlExtraInformatie.Top - 30

        Me.lblPakketSamenstelling.Left = 20
        Me.lblPakketSamenstelling.Width = Me.tabpageAnalyses.Width - 60
        Me.lblPakketSamenstelling.BackColor = Color.Transparent
        Me.lblPakketSamenstelling.Text = ""

        Me.lblExtraInformatie.Left = 10
        Me.lblExtraInformatie.Width = Me.tabpageAnalyses.Width - 40
        Me.lblExtraInformatie.BackColor = Color.Transparent
        Me.lblExtraInformatie.Text = "Extra informatie"

        Me.lblExtraInformatie1.Left = 20
        Me.lblExtraInformatie1.Width = Me.tabpageAnalyses.Width - 60
        Me.lblExtraInformatie1.BackColor = Color.Transparent
        Me.lblExtraInformatie1.Text = ""

        Me.lblExtraInformatie2.Left = 20
        Me.lblExtraInformatie2.Width = Me.tabpageAnalyses.Width - 60
        Me.lblExtraInformatie2.BackColor = Color.Transparent
        Me.lblExtraInformatie2.Text = ""

        ' Splits the general tab into two equal halves, each at least 290 px wide.
        SplitContainer1.Width = tabpageAlgemeen.Width
        SplitContainer1.SplitterDistance = CInt(SplitContainer1.Width / 2)
        SplitContainer1.Panel1MinSize = 290
        SplitContainer1.Panel2MinSize = 290

        TabOpdracht.Font = lfFont

        Me.Icon = lpIcon
        Me.Text = lsSoftwarenaam & " - Laboratoriumopdracht aanmaken"

        ' Trim drops the leading or trailing space when the project code or name is empty.
        Me.lblProjectName.Text = Trim(lsProjectCode & " " & lsProjectNaam)
        ' The delivery picker and the order date label both start at today's date, shown in
        ' day-month-year format.
        dtpAanlevering.Format = DateTimePickerFormat.Custom
        dtpAanlevering.CustomFormat = "dd-MM-yyyy"
        dtpAanlevering.Value = Now
        Me.lblDatumOpdrachtValue.Text = Format(Now, "dd-MM-yyyy")
        txtContactpersoonNaam.Text = lsContactpersoonNaam
        txtContactpersoonFunctie.Text = lsContactpersoonFunctie
        txtContactpersoonEmail.Text = lsContactpersoonEmail
        txtContactpersoonTelefoon.Text = lsContactpersoonTelefoon

        With dgvMonstersAanmelden
            ' Grid font and row heights follow the same alternative-font switch as the field
            ' layout. With the alternative font the header is 3 px taller than a row; otherwise
            ' the grid uses Arial 12 with 30 px rows and a 33 px header.
            If lbModusVoorbereiding = False And lbSetAlternativeFontInventarisatie = True Then
                .Font = lfFontInventarisatieGrid
                .RowTemplate.Height = gsRALVORIAAlgemeen.GetHeightDatagridRowFontSize(lfFontInventarisatieGrid)
                .ColumnHeadersHeight = .RowTemplate.Height + 3
            Else
                .Font = New Font("Arial", 12, FontStyle.Regular)
                .RowTemplate.Height = 30
                .ColumnHeadersHeight = 33
            End If
            ' Adding rows is allowed, so the grid shows a new-row placeholder; that is why Rows(0)
            ' can be sized below even when there is no data.
            .AllowUserToAddRows = True
            .AllowUserToDeleteRows = True

            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

            .BorderStyle = BorderStyle.None

            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single

            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .ShowEditingIcon = False
            .MultiSelect = False

            'rows
            .Rows(0).Height = 30
        End With

        Dim lsCombine As String
        Dim lsListBox As ListBox
        Dim lNummer As Integer

        Dim lrRectangle As Rectangle
        Dim liwidth As Integer
        ' Column widths are based on the startup screen's width, or the primary screen's when no
        ' startup index is set, minus 95 px. They do not depend on the form's width.
        If liStartupScreenIndex > -1 Then
            lrRectangle = Screen.AllScreens(liStartupScreenIndex).Bounds
        Else
            lrRectangle = Screen.PrimaryScreen.Bounds
        End If
        liwidth = lrRectangle.Width - 45 - 50

        ' The six data columns take 15, 10, 10, 10, 35 and 15 percent of that width, 95 percent in
        ' total, and the delete button column gets a fixed 50 px. Example: a 1920 px screen gives
        ' liwidth 1825, so the sample column gets 1825 * 0.15 = 273.75, stored as 274.
        With dgvMonstersAanmelden.Columns("Monstercode")
            .HeaderText = "Monster"
            .ToolTipText = "Selecteer het monster waarop een analyse uitgevoerd moet worden"
            .Width = liwidth * 0.15
            .Visible = True
        End With

        With dgvMonstersAanmelden.Columns("RuimteMonster")
            .HeaderText = "Ruimte"
            .ToolTipText = "Ruimte waartoe het monster behoort"
            .Width = liwidth * 0.1
        End With

        With dgvMonstersAanmelden.Columns("BronObject")
            .HeaderText = "Bron"
            .ToolTipText = "Bron(nen) waartoe het monster behoort"
            .Width = liwidth * 0.1
        End With

        With dgvMonstersAanmelden.Columns("Type")
            .Width = liwidth * 0.1
            .HeaderText = "Type"
            .ToolTipText = "Type monster materiaal"
        End With

        With dgvMonstersAanmelden.Columns("AnalysePakket")
            .Width = liwidth * 0.35
            .HeaderText = "Uit te voeren analyses"
            .ToolTipText = "Selecteer welke analyses uitgevoerd moeten gaan worden"
        End With


        With dgvMonstersAanmelden.Columns("Opmerking")
            .Width = liwidth * 0.15
            .HeaderText = "Opmerking"
            .ToolTipText = "Opmerkingen over het monster"
        End With
        With dgvMonstersAanmelden.Columns(ButtonDeleteRow.Index)
            .HeaderText = ""
            .ToolTipText = "Verwijder monster"
            .Width = 50
            .Visible = True
        End With

        '----------------------------------------------------
        'start code added in version 2.5.1 (29-10-2011)
        'modified on 11-3-2013 also check on "|"
        lsKeys = "|"
        'end code
        '-----------------------------------------------------

        ldlabComboBoxColumn = dgvMonstersAanmelden.Columns("Monstercode")
        '-----------------------------------------------------
        'start code added in Version 2.5.5
        lstMonstersShadow.Sorted = False

        ' A hidden, sorted ListBox is used only to order the available samples before they go into
        ' the grid's sample column.
        lsListBox = New ListBox
        lsListBox.Sorted = True

        ' lsBeschikbareMonsters is read from index 1 to liNrBeschikbareMonsters, and field 4 of
        ' each record is the sample code. At this point lsKeys holds only the separator, so the
        ' key test passes for every code; duplicates are removed in the second pass.
        If liNrBeschikbareMonsters > 0 Then
            For M = 1 To liNrBeschikbareMonsters
                'Monstercode
                lsMonstercode = Algemeen.GetField(lsBeschikbareMonsters(M), 4)

                '----------------------------------------------------
                'start code added in version 2.5.1 (29-10-2011)
                If lsKeys.ToLower.IndexOf("|" & lsMonstercode.ToLower & "|") = -1 Then
                    ' Left-pads the code with zeros to at least 50 characters before the string
                    ' sort. For example, '9' and '12' become 49 and 48 zeros followed by the
                    ' digits, so 9 sorts before 12 instead of after it. Codes of 50 characters or
                    ' more are not changed.
                    Do Until lsMonstercode.Length >= 50
                        'change the length to 50 and add filling 0="0" for both ID fields because of vs2005 compare problems
                        'with spaces of the control (regex or so)
                        lsMonstercode = "0" & lsMonstercode
                    Loop
                    ' Each list entry is the padded code, a separator and the full original
                    ' record, so every field of the record moves one place to the right.
                    lsListBox.Items.Add(lsMonstercode & "|" & lsBeschikbareMonsters(M))
                End If
                'end code
                '-----------------------------------------------------
            Next
        End If

        lsListBox.Refresh()

        '-----------------------------------------------------
        'start code added in version 2.5.5
        lstMonstersShadow.Items.Clear()
        'end code
        '-----------------------------------------------------

        With ldlabComboBoxColumn
            '----------------------------------------------------
            'start code added in version 2.5.1 (29-10-2011)
            .Items.Clear()
            'end code
            '-----------------------------------------------------
            If lsListBox.Items.Count > 0 Then
                ' Reads field 5 of each sorted entry, which is field 4 of the original record: the
                ' unpadded sample code. Codes are added in sorted order, and lsKeys collects each
                ' added code between separators, for example '|A1|B2|'. A code that matches an
                ' earlier one, ignoring letter case, is skipped.
                For M = 1 To lsListBox.Items.Count
                    'Monstercode
                    lsMonstercode = Algemeen.GetField(lsListBox.Items.Item(M - 1).ToString, 5)
                    '----------------------------------------------------
                    'start code added in version 2.5.1 (29-10-2011)
                    If lsKeys.ToLower.IndexOf("|" & lsMonstercode.ToLower & "|") = -1 Then
                        '-----------------------------------in version 2.5.4 veranderd
                        .Items.Add(lsMonstercode)
                        ' lstMonstersShadow, cleared above and unsorted, gets a '||'-prefixed
                        ' entry for each code added to the column, so both lists keep the same
                        ' order and count.
                        lsKeys = lsKeys & lsMonstercode & "|"

                        '-----------------------------------------------------
                        'start code added in Version 2.5.5
                        lstMonstersShadow.Items.Add("||" & lsMonstercode)
                    End If
                    'end code
                    '-----------------------------------------------------
                Next
            End If
        End With

        'einde user
        cmbLaboratorium.Items.Clear()

        ' Laboratory definitions come from the ini file named by lsBestandLaboratoriumInformatie,
        ' in sections Laboratorium1, Laboratorium2 and so on.
        IniFileLaboratoriums = New iniFile(lsBestandLaboratoriumInformatie)

        lNummer = 0
        ' Walks the section numbers upward from 1 and stops at the first number, not listed in
        ' liDetectIndex, whose Naam comes back empty. Numbers listed in liDetectIndex(1 to
        ' liNrDetect) are skipped without reading, so such a gap does not end the list.
        Do
            lNummer = lNummer + 1
            '66 changes
            'changed on 22-8-2013
            bv = False
            If liNrDetect > 0 Then
                For M = 1 To liNrDetect
                    If liDetectIndex(M) = lNummer Then
                        bv = True
                        Exit For
                    End If
                Next
            End If


            If bv = False Then
                'Naam
                lsCombine = IniFileLaboratoriums.GetString("Laboratorium" & lNummer.ToString, "Naam", "")
                If lsCombine = "" Then
                    Exit Do
                Else
                    '55 changes
                    If gsFlagFibrecount = "0" OrElse (gsFlagFibrecount = "1" And lsCombine.ToLower = "Fibrecount".ToLower) Then
                        '54 changes
                        cmbLaboratorium.Items.Add(lsCombine)
                        '54 changes
                        If lNummer = liDefaultLaboSelectedList Then
                            ' Converts the default laboratory from its ini section number to its
                            ' 1-based position in the combo box, counting only the laboratories
                            ' actually added. Example: with number 2 skipped and default 3,
                            ' laboratories 1 and 3 are added, the default becomes 2 and later
                            ' gives SelectedIndex 1. With gsFlagFibrecount '0' every laboratory is
                            ' added; with '1' only one named Fibrecount, in any case; any other
                            ' value adds none.
                            liDefaultLaboSelectedList = cmbLaboratorium.Items.Count
                        End If
                    End If
                End If
            End If
        Loop

        '54 changes
        If cmbLaboratorium.Items.Count = 1 Then
            '66 changes
            cmbLaboratorium.SelectedIndex = 0
        Else
            ' A single laboratory is selected outright. Otherwise a default position greater than
            ' -1 and not beyond the item count wins, and the jump to halen skips the LastSelected
            ' lookup.
            If liDefaultLaboSelectedList > -1 Then
                If liDefaultLaboSelectedList <= cmbLaboratorium.Items.Count Then
                    '54 changes
                    cmbLaboratorium.SelectedIndex = liDefaultLaboSelectedList - 1
                    GoTo halen
                End If
            End If

            ' As a last choice, selects the laboratory whose name matches General/LastSelected,
            ' ignoring case; with no match nothing is selected.
            lsCombine = IniFileLaboratoriums.GetString("General", "LastSelected", "")
            If lsCombine <> "" Then
                For M = 1 To cmbLaboratorium.Items.Count
                    If cmbLaboratorium.Items(M - 1).ToString.ToLower = lsCombine.ToLower Then
                        cmbLaboratorium.SelectedIndex = M - 1
                        Exit For
                    End If
                Next
            End If
halen:
        End If

        ' The general tab is checked without showing a message; if it fails, the analyses tab is
        ' removed and Next is disabled, so the user stays on the general tab.
        If ValideerAlgemeneTabblad("NOMessage") = False Then
            TabOpdracht.TabPages.Remove(tabpageAnalyses)
            btnVolgende.Enabled = False
        End If
    End Sub

    '----------------------------------------------------------------------------
    'start code overgenomen uit workflow 22-9-2010
    'start code aangepast in Version 2.5.5
    Private Sub DGVHandleComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs, Optional ByVal lsValue As String = "", Optional lsValueIndex As Integer = -1)
        'start code added in version 2.5.4
        Dim lsTekst As String

        Dim cmb As ComboBox
        'eind code

        Dim liRowIndex As Integer
        Dim lsBron As String
        Dim lsRuimte As String
        Dim lsTypeMonster As String
        Dim lsMonstertype As String

        ' Serves two kinds of callers: code that passes a sample value and optionally a row index,
        ' and the grid's editing combo box, which leaves lsValue empty. The sample branch runs for
        ' a passed value or when the current cell is in the sample column. Otherwise the
        ' package-column branch may run, and other columns do nothing.
        If lsValue <> "" OrElse dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns("Monstercode").Index Then
            If lsValue = "" Then
                cmb = CType(sender, ComboBox)
            End If

            ' A row index above -1 targets that row; otherwise the grid's current row is filled.
            If lsValueIndex > -1 Then
                liRowIndex = lsValueIndex
            Else
                liRowIndex = dgvMonstersAanmelden.CurrentRow.Index
            End If

            ' The pipe-list values start as a lone separator and the rest as empty. They are
            ' passed to GetExtraInformatie and read back below to fill the row and the labels.
            lsBron = "|"
            lsRuimte = "|"
            lsTypeMonster = ""
            lsMonstertype = "|"

            Dim lsMonsterbeginDatum As String
            Dim lsMonsterbeginTijd As String
            Dim lsMonsterEindDatum As String
            Dim lsMonsterEindTijd As String
            Dim lsVerpakking As String
            Dim lsActieveMeting As String
            Dim lsDebiet As String
            Dim lsDebietEenheid As String
            Dim lsBarcode As String
            Dim lsBemonsterd As String
            Dim lsBrons As String
            Dim lsMonsteromschrijving As String

            Dim lsMonster As String

            Dim liNrExtraVragen As Integer

            lsMonsterbeginDatum = ""
            lsMonsterbeginTijd = ""
            lsMonsterEindDatum = ""
            lsMonsterEindTijd = ""
            lsBarcode = ""
            lsActieveMeting = ""
            lsVerpakking = ""
            lsBemonsterd = ""
            lsBrons = "|"

            ' A passed value takes precedence; otherwise the text shown in the editing combo box
            ' is used.
            If lsValue <> "" Then
                lsMonster = lsValue
            Else
                lsMonster = cmb.Text
            End If

            lsMonsteromschrijving = ""
            lsDebiet = ""
            lsDebietEenheid = ""

            GetExtraInformatie(lsMonster, liNrExtraVragen, lsBron, lsRuimte, lsMonstertype, lsBrons, lsTypeMonster, lsMonsterbeginDatum, lsMonsterbeginTijd, lsBarcode, lsActieveMeting,
                lsVerpakking, lsBemonsterd, lsMonsteromschrijving, lsMonsterEindDatum, lsMonsterEindTijd, lsDebiet, lsDebietEenheid)
            '126 changes
            dgvMonstersAanmelden.Rows(liRowIndex).Cells(RuimteMonster.Index).Value = Algemeen.OpmaakPipe(lsRuimte)
            dgvMonstersAanmelden.Rows(liRowIndex).Cells("BronObject").Value = Algemeen.OpmaakPipe(lsBron)
            dgvMonstersAanmelden.Rows(liRowIndex).Cells("Type").Value = lsTypeMonster

            ' The package cell is cleared first, so it stays empty when no default package below
            ' applies.
            dgvMonstersAanmelden.Rows(liRowIndex).Cells(AnalysePakket.Index).Value = ""
            'auto selecteren analyse pakket
            Dim lbGevonden As Boolean

            ' Picks the default package by sample type: kleefmonster and luchtmonster each have
            ' their own standard, and any other type uses lsAnalyseStandaard. That package is only
            ' set when its name appears, ignoring case, in lsValuesAanbod(1 to liNrValuesAanbod).
            ' Example: type Luchtmonster with lsAnalyseLuchtStandaard present in the offer fills
            ' the cell with lsAnalyseLuchtStandaard.
            lbGevonden = False
            If liNrValuesAanbod > 0 Then
                For liIndex = 1 To liNrValuesAanbod
                    If lsTypeMonster.ToLower = "kleefmonster" Then
                        If lsValuesAanbod(liIndex).ToLower = lsAnalyseKleefStandaard.ToLower Then
                            lbGevonden = True
                            Exit For
                        End If
                    ElseIf lsTypeMonster.ToLower = "luchtmonster" Then
                        If lsValuesAanbod(liIndex).ToLower = lsAnalyseLuchtStandaard.ToLower Then
                            lbGevonden = True
                            Exit For
                        End If
                    Else
                        If lsValuesAanbod(liIndex).ToLower = lsAnalyseStandaard.ToLower Then
                            lbGevonden = True
                            Exit For
                        End If
                    End If
                Next
            End If

            If lbGevonden = True Then
                If lsTypeMonster.ToLower = "kleefmonster" Then
                    dgvMonstersAanmelden.Rows(liRowIndex).Cells(AnalysePakket.Index).Value = lsAnalyseKleefStandaard
                ElseIf lsTypeMonster.ToLower = "luchtmonster" Then
                    dgvMonstersAanmelden.Rows(liRowIndex).Cells(AnalysePakket.Index).Value = lsAnalyseLuchtStandaard
                Else
                    dgvMonstersAanmelden.Rows(liRowIndex).Cells(AnalysePakket.Index).Value = lsAnalyseStandaard
                End If
            End If

            'extra informatie
            Me.lblExtraInformatie.Text = "Extra informatie"

            ' The heading names the sample and, when known, its description in brackets; with no
            ' sample the generic heading stays.
            If lsMonster <> "" And lsMonsteromschrijving <> "" Then
                Me.lblExtraInformatie.Text = "Extra informatie voor monster: " & lsMonster & " (" & lsMonsteromschrijving & ")"
            ElseIf lsMonster <> "" Then
                Me.lblExtraInformatie.Text = "Extra informatie voor monster: " & lsMonster
            End If

            ' Both detail texts are built as separator-delimited lists that start with '|', adding
            ' each line only when its value is not empty, and are then passed through OpmaakPipe
            ' for display.
            lsTekst = "|"
            If lsMonsteromschrijving <> "" Then
                lsTekst = lsTekst & "Omschrijving/materiaal monster: " & lsMonsteromschrijving & "|"
            End If
            If lsMonsterbeginDatum <> "" Or lsMonsterbeginTijd <> "" Then
                lsTekst = lsTekst & "tijdstip monstername: " & Trim(lsMonsterbeginDatum & " " & lsMonsterbeginTijd) & "|"
            End If

            If lsMonsterEindDatum <> "" Or lsMonsterEindTijd <> "" Then
                lsTekst = lsTekst & "tijdstip einde monstername: " & Trim(lsMonsterEindDatum & " " & lsMonsterEindTijd) & "|"
            End If

            If lsBarcode <> "" Then
                lsTekst = lsTekst & "barcode:" & lsBarcode & "|"
            End If

            If lsBrons <> "" Then
                lsTekst = lsTekst & "materiaal bron: " & Algemeen.OpmaakPipe(lsBrons) & "|"
            End If

            Me.lblExtraInformatie1.Text = Algemeen.OpmaakPipe(lsTekst)
            '117 changes
            lsTekst = "|"
            If lsVerpakking <> "" Then
                lsTekst = lsTekst & "verpakking: " & lsVerpakking & "|"
            End If
            If lsActieveMeting <> "" Then
                lsTekst = lsTekst & "actieve meting: "
                ' Active measurement shows Ja only for the value '1'; any other non-empty value
                ' shows Nee.
                If lsActieveMeting = "1" Then
                    lsTekst = lsTekst & "Ja|"
                Else
                    lsTekst = lsTekst & "Nee|"
                End If
            End If
            ' Flow is shown as value and unit joined by a hyphen, even when one of the two is
            ' empty.
            If lsDebiet <> "" Or lsDebietEenheid <> "" Then
                lsTekst = lsTekst & "debiet: " & lsDebiet & "-" & lsDebietEenheid & "|"
            End If
            'end 117 changes
            If lsBemonsterd <> "" Then
                lsTekst = lsTekst & "bemonsterd volume: " & lsBemonsterd & "|"
            End If

            Me.lblExtraInformatie2.Text = Algemeen.OpmaakPipe(lsTekst)
        ElseIf dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns("Analysepakket").Index Then
            Dim cmbPakket As ComboBox
            Dim lsPakketCode As String
            Dim lsSamenstelling As String

            ' In the package column the combo text is looked up and its composition is shown. The
            ' label is cleared first, so an unknown package shows nothing.
            cmbPakket = CType(sender, ComboBox)

            ZoekPakketSamenstelling(cmbPakket.Text, lsPakketCode, lsSamenstelling)

            lblPakketSamenstelling.Text = ""
            If lsSamenstelling <> "" Then
                lblPakketSamenstelling.Text = "Pakketsamenstelling: " & lsSamenstelling
            End If
        End If
    End Sub
    'eind code
    '----------------------------------------------------------------------------
    '159 changes
    Public Sub ZoekPakketSamenstelling(ByVal lsPakket As String, ByRef lsPakketCode As String, ByRef lsSamenstelling As String)
        ' Both outputs are reset first, so callers get empty strings when the package is not found
        ' or the list is empty.
        Dim lsValue As String
        lsPakketCode = ""
        lsSamenstelling = ""

        If lstPakkettenSamenstelling.Items.Count > 0 Then

            For index As Integer = 0 To lstPakkettenSamenstelling.Items.Count - 1
                '59 changes
                'PAKKETCODE
                lsValue = lstPakkettenSamenstelling.Items(index).ToString
                ' Entries hold package name, code and composition as fields 1 to 3. The name must
                ' match, ignoring case, and be followed by '|', so a search for 'ABC' does not
                ' match 'ABCD|...'. The first match wins.
                If lsValue.ToLower.StartsWith(lsPakket.ToLower & "|") Then
                    lsPakketCode = Algemeen.GetField(lsValue, 2)
                    'PAKKETSAMENSTELLING
                    lsSamenstelling = Algemeen.GetField(lsValue, 3)
                    Exit For
                End If
            Next
        End If
    End Sub

    '-----------------------------------------------------------------------
    'start code added in Version 2.5.5
    Private Sub dgvMonstersAanmelden_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvMonstersAanmelden.EditingControlShowing
        ' The grid can reuse its editing control between cells, so the handler is removed before
        ' it is added; this keeps a single subscription instead of adding one more on each edit.
        ' Both combo columns share the same handler, which tells them apart by the current column.
        If dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns("Monstercode").Index Then
            Dim combo As ComboBox = CType(e.Control, ComboBox)
            RemoveHandler combo.SelectedIndexChanged, AddressOf DGVComboBox_SelectedIndexChanged
            AddHandler combo.SelectedIndexChanged, AddressOf DGVComboBox_SelectedIndexChanged
        ElseIf dgvMonstersAanmelden.CurrentCell.ColumnIndex = dgvMonstersAanmelden.Columns("AnalysePakket").Index Then
            Dim combo As ComboBox = CType(e.Control, ComboBox)
            RemoveHandler combo.SelectedIndexChanged, AddressOf DGVComboBox_SelectedIndexChanged
            AddHandler combo.SelectedIndexChanged, AddressOf DGVComboBox_SelectedIndexChanged
        End If
    End Sub

    ''' <summary>
    ''' Forwards the event to DGVHandleComboBox_SelectedIndexChanged with its optional value and row
    ''' index left at their defaults, so the current row and the combo text are used.
    ''' </summary>
    Private Sub DGVComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        DGVHandleComboBox_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub TabOpdracht_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabOpdracht.SelectedIndexChanged
        Dim lsName As String

        ' Moving to the analyses tab without a selected laboratory sends the user back to the
        ' general tab with a message. Any exception in this check is caught and ignored.
        lsName = TabOpdracht.SelectedTab.Name
        Try
            If lsName <> "" AndAlso lsName = tabpageAnalyses.Name And cmbLaboratorium.Text = "" Then
                TabOpdracht.SelectedTab = tabpageAlgemeen
                MsgBox("U moet een laboratorium geselecteerd hebben voor dat u de uit te voeren analyses kunt aangeven!", MsgBoxStyle.Information, lsSoftwarenaam)
            End If
        Catch ex As Exception
        End Try

    End Sub
End Class
