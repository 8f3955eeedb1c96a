''' <summary>
''' Edits the invoice line records held in the shared array gs32Records, where each record is a
''' pipe-delimited string starting with "32|". The tree shows one child node per record under root
''' node "N0", named "N1I" plus the array index, so a node name leads straight to its slot.
''' Selecting a node loads that record into the fields through LoadFactuurPostItem, and Opslaan
''' writes the fields back. SetControlsChange switches between an editing state (save and cancel on;
''' tree, toolbar, add and delete off) and a browsing state. Deletion blanks a slot, and FormClosing
''' compacts the array before asking frmInspectie to refresh its list.
''' </summary>
Public Class FactuurPost
    Dim lbStartup As Boolean = True                         'Indicator of het voor de eerste keer koloms zijn geinitialiseerd in dit script (columns moeten eenmalig worden verekend
    ''' <summary>
    ''' "ADD" from Add_Click until the next save, cancel or delete, which set it back to "EDIT";
    ''' save and cancel use it to choose between a new slot and the selected node's slot.
    ''' </summary>
    Dim lsModus As String = "EDIT"
    ''' <summary>
    ''' Set by a save or a delete; on close it makes frmInspectie reload its invoice lines.
    ''' </summary>
    Dim lbChanged As Boolean = False
    ''' <summary>
    ''' Set by Delete_Click; on close it triggers compaction of gs32Records so no blank slots
    ''' remain.
    ''' </summary>
    Dim lbVerwijderd As Boolean = False
    ''' <summary>
    ''' -1 makes Load size and centre the form on the primary screen; any other value leaves the
    ''' form's size and position untouched.
    ''' </summary>
    Dim liStartupScreenIndex As Integer = -1

    Public WriteOnly Property StartupScreenIndex As Integer
        Set(value As Integer)
            liStartupScreenIndex = value
        End Set
    End Property

    Private Sub FactuurPost_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The save button is enabled only while an edit is pending, so closing is refused until it
        ' is saved or cancelled.
        If btnOpslaan.Enabled Then
            'Deze button is enabled indien we in een controle staan
            e.Cancel = True
        Else
            If lbChanged Then
                If lbVerwijderd Then
                    'Verwijderde gewijzigde records alsnog verwijderen
                    Dim liNrDeletedRecords As Integer = 0
                    ' Built from index 1 upward, like gs32Records; index 0 is never used. Example:
                    ' slots 1..3 with slot 2 blanked give lsDeletedRecords(1)=old 1, (2)=old 3,
                    ' and giNr32Records becomes 2.
                    Dim lsDeletedRecords(liNrDeletedRecords) As String
                    If giNr32Records > 0 Then
                        For i = 1 To giNr32Records
                            If gs32Records(i) <> "" Then
                                liNrDeletedRecords = liNrDeletedRecords + 1
                                ReDim Preserve lsDeletedRecords(liNrDeletedRecords)
                                lsDeletedRecords(liNrDeletedRecords) = gs32Records(i)
                            End If
                        Next
                    End If
                    giNr32Records = liNrDeletedRecords
                    ' ReDim without Preserve empties the array, which is why the surviving records
                    ' were copied to the local array first.
                    ReDim gs32Records(giNr32Records)
                    If liNrDeletedRecords > 0 Then
                        For i = 1 To liNrDeletedRecords
                            gs32Records(i) = lsDeletedRecords(i)
                        Next
                    End If
                End If
                frmInspectie.FillFactuurPosten(True)
            End If
            ' Runs on every close that is not cancelled, whether or not anything changed.
            frmInspectie.SetControlsProjectChange(True, 0)
        End If
    End Sub

    Private Sub EerderUitgevoerdOnderzoek_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'e.g. Form without titlebar (see ShowInTaskBar in the form's properties) has no icon, so after building the project, the taskbar alaso shows the default application icon
        ' -> we have to assign the (main) menuform's icon as forms icon on startup.
        Icon = frmHoofdmenu.Icon

        Me.Text = TEKST(3165)
        tabpageInventarisatieGegevens.Text = TEKST(3166)    'Deskresearch
        lblToelichting.Text = TEKST(2677)                   'Toelichting
        lblAantal.Text = TEKST(3167)                        'Aantal
        lblPrijsPerEenheid.Text = TEKST(3168)               'Prijs per eenheid
        lblTotaalprijs.Text = TEKST(3169)                   'Totaalprijs

        If liStartupScreenIndex > -1 Then
        Else
            'Standaard Schermformaat
            Dim lrScreen As Rectangle = Screen.PrimaryScreen.Bounds
            ' Example: a 1920x1080 screen gives a 1536x864 form at (192,108), centred.
            Me.Width = CInt(lrScreen.Width * 0.8)
            Me.Height = CInt(lrScreen.Height * 0.8)
            Me.Location = New Point(CInt((lrScreen.Width - lrScreen.Width * 0.8) / 2), CInt((lrScreen.Height - lrScreen.Height * 0.8) / 2))
        End If
        SplitContainer1.Panel1MinSize = 260
        SplitContainer1.SplitterDistance = 350

        With tabFactuurPosten
            .Left = 5
            .Top = 42
            ' The tab's bottom edge ends 21 pixels above the save button's top, since its top is
            ' at 42.
            .Height = btnOpslaan.Top - 63
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            .Width = SplitContainer1.Panel2.Width - 20      'Opnieuw Positioneren
            .Visible = True                                                 'Opnieuw zichtbaar maken
        End With
        FillComboLijst(cmbOmschrijving, "FactuurOmschrijving.dat", False, False)
        FillComboLijst(cmbEenheid, "FactuurEenheid.dat", False, False)
        FillComboLijst(cmbPrijsPerEenheid, "FactuurPrijsPerEenheid.dat", True, False)
        With cmbAantal
            .Items.Clear()
            ' The list offers 1 to 20, but other numbers can still be typed, subject to
            ' textbox_KeyPress.
            For liNrAantal = 1 To 20
                .Items.Add(liNrAantal.ToString)
            Next
        End With
        Dim lstr As String = ""
        ' SelectedNode can be Nothing here; the error is skipped and lstr stays "".
        On Error Resume Next
        lstr = treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        ' With no selection and no records under the root, the fields are cleared and disabled.
        If lstr = "" And treeOverzicht.Nodes(0).Nodes.Count = 0 Then
            LoadFactuurPostItem(-1)
        End If
    End Sub

    Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        'Indicatie dat de changes worden teruggedraaid, vandaar weer disabled buttons etc
        If lsModus = "ADD" Then
        Else
            If MsgBox(TEKST(3173), MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Dim lIndexFactuurPostRecord As Int32
        Dim lstr As String = treeOverzicht.SelectedNode.Name
        ' The root stands for no record (-1 clears and disables the fields); a record node name
        ' such as "N1I7" yields index 7 after dropping the three-character prefix.
        If lstr = "N0" Then
            lIndexFactuurPostRecord = -1
        Else
            lIndexFactuurPostRecord = CInt(lstr.Substring(3))
        End If

        LoadFactuurPostItem(lIndexFactuurPostRecord)
        SetControlsChange(False, 1)
        lsModus = "EDIT"
    End Sub

    Private Sub btnOpslaan_Click(sender As Object, e As EventArgs) Handles btnOpslaan.Click
        Dim liIndexFactuurPostRecord As Integer
        Dim lstr As String = Nothing
        ' Checks run in this order and stop at the first empty field, focusing it.
        If cmbOmschrijving.Text.Trim = "" Then
            'TEKST(3170)="Omschrijving niet ingevuld..."
            MsgBox(TEKST(3170), vbInformation, gsSoftwareNaam)
            If cmbOmschrijving.CanFocus Then cmbOmschrijving.Focus()
            Exit Sub
        End If
        If cmbAantal.Text.Trim = "" Then
            'TEKST(3171)="Aantal niet ingevuld..."
            MsgBox(TEKST(3171), vbInformation, gsSoftwareNaam)
            If cmbAantal.CanFocus Then cmbAantal.Focus()
            Exit Sub
        End If
        If txtTotaalPrijs.Text.Trim = "" Then
            'TEKST(3172)="Totaalprijs niet ingevuld..."
            MsgBox(TEKST(3172), vbInformation, gsSoftwareNaam)
            If txtTotaalPrijs.CanFocus Then txtTotaalPrijs.Focus()
            Exit Sub
        End If

        If lsModus = "ADD" Then
            'Add in gs32Records
            giNr32Records = giNr32Records + 1
            ReDim Preserve gs32Records(giNr32Records)
            liIndexFactuurPostRecord = giNr32Records
        Else
            lstr = treeOverzicht.SelectedNode.Name
            liIndexFactuurPostRecord = CInt(lstr.Substring(3))
        End If
        ' Field layout: 1 "32", 2 description, 3 quantity, 4 unit, 5 unit price, 6 total, 7
        ' explanation, 8 ledger number, then a trailing pipe. textbox_KeyPress blocks "|" so field
        ' positions cannot shift.
        gs32Records(liIndexFactuurPostRecord) = "32|"
        gs32Records(liIndexFactuurPostRecord) &= cmbOmschrijving.Text & "|"
        gs32Records(liIndexFactuurPostRecord) &= cmbAantal.Text & "|"
        gs32Records(liIndexFactuurPostRecord) &= cmbEenheid.Text & "|"
        gs32Records(liIndexFactuurPostRecord) &= cmbPrijsPerEenheid.Text & "|"
        gs32Records(liIndexFactuurPostRecord) &= txtTotaalPrijs.Text & "|"
        ' Line breaks are stored as "##" so the record stays one line; LoadFactuurPostItem
        ' reverses this.
        gs32Records(liIndexFactuurPostRecord) &= txtToelichting.Text.Replace(vbCrLf, "##") & "|"
        gs32Records(liIndexFactuurPostRecord) &= txtGrootboeknummer.Text & "|"
        Call SetControlsChange(False, 1)
        lbChanged = True

        If lsModus = "ADD" Then
            ' Node text looks like "Huur (€ 37.50)"; the name ties the node to the new slot.
            treeOverzicht.Nodes("N0").Nodes.Add("N1I" & liIndexFactuurPostRecord.ToString, cmbOmschrijving.Text & " (€ " & txtTotaalPrijs.Text & ")")
            Dim newnode As TreeNode() = treeOverzicht.Nodes.Find("N1I" & liIndexFactuurPostRecord.ToString, True)
            If newnode.Length > 0 Then
                ' Selecting the node fires treeOverzicht_AfterSelect, which reloads the record
                ' just written.
                treeOverzicht.SelectedNode = newnode(0)
                newnode(0).EnsureVisible()
                newnode(0).Expand()
            End If
        ElseIf lsModus = "EDIT" Then
            ' lstr still holds the selected node's name from when the index was read.
            Dim node As TreeNode = treeOverzicht.Nodes("N0").Nodes(lstr)
            node.Text = cmbOmschrijving.Text & " (€ " & txtTotaalPrijs.Text & ")"
        End If
        lsModus = "EDIT"
    End Sub

    Public Sub SetControlsChange(lbModus As Boolean, liTabActive As Short)
        ' LoadFactuurPostItem sets gbNietReageren while it fills the fields, so the TextChanged
        ' events it causes do not switch the form into editing.
        If gbNietReageren Then Exit Sub             'Deze sub werkt uitvoerend op controls, dus niet uitvoerbaar tijdens initialistie system
        If lbModus Then
            'Disable alle buttons en menuonderdelen om aanroep andere forms te voorkomen.
        Else
        End If

        ' True means editing: only save and cancel remain usable, so the selection cannot move
        ' away from unsaved input.
        btnOpslaan.Enabled = lbModus
        btnCancel.Enabled = lbModus
        treeOverzicht.Enabled = Not lbModus
        ToolStrip1.Enabled = Not lbModus
        btnAdd.Enabled = Not lbModus
        btnDelete.Enabled = Not lbModus
    End Sub

    Private Sub Add_Click(sender As Object, e As EventArgs) Handles btnAdd.Click, tstrpMnAdd.Click
        lsModus = "ADD"
        ' Loading -1 clears and disables the fields, so EnableVelden(True) must follow it to make
        ' them editable.
        LoadFactuurPostItem(-1)     'Init all controls
        EnableVelden(True)
        lblItemName.Text = "Item: "    'er is nog leeg
        cmbOmschrijving.Focus()
        ' Called last because filling and focusing the fields must not be undone by later steps.
        SetControlsChange(True, 1)
    End Sub

    Private Sub Delete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click, tstrpMnDelete.Click
        Dim liIndexFactuurPostRecord As Int32 = -1
        Dim lstr As String = ""
        On Error Resume Next
        lstr = treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        ' Only record nodes can be deleted; the root or no selection does nothing.
        If lstr.StartsWith("N1I") Then
            If MsgBox("Weet u zeker dat u het geselecteerde item '" & treeOverzicht.SelectedNode.Text & "' wilt verwijderen en alle data verloren laten gaan?", vbYesNo + vbQuestion + vbDefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
            liIndexFactuurPostRecord = CInt(lstr.Substring(3))
            ' The slot is blanked instead of removed so the indices in the remaining node names
            ' stay valid; compaction waits until the form closes.
            gs32Records(liIndexFactuurPostRecord) = ""
            treeOverzicht.Nodes.Remove(treeOverzicht.SelectedNode)
            lbChanged = True
            lbVerwijderd = True                 'Informatie dat gewijzigde records nog wel eens gewist moeten worden en de order van gs32Records aangepast moet worden
        End If
        lsModus = "EDIT"
    End Sub

    Public Sub treeOverzicht_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        Dim liIndexFactuurPostRecord As Int32 = -1
        Dim lstr As String = ""
        On Error Resume Next
        lstr = treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        ' Selecting the root moves the selection to its first record, which fires this handler
        ' again and loads that record.
        If lstr = "N0" Then
            If treeOverzicht.Nodes(0).Nodes.Count >= 1 Then
                Dim newnode As TreeNode = treeOverzicht.Nodes(0).Nodes(0)
                treeOverzicht.SelectedNode = newnode
                newnode.EnsureVisible()
                newnode.Expand()
            Else
                LoadFactuurPostItem(-1)     'Init all controls
            End If
        ElseIf lstr.StartsWith("N1I") Then
            liIndexFactuurPostRecord = CInt(lstr.Substring(3))
            LoadFactuurPostItem(liIndexFactuurPostRecord)     'Laad een specifiek item
        End If
    End Sub

    Private Sub textbox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtToelichting.KeyPress, txtTotaalPrijs.KeyPress, cmbOmschrijving.KeyPress, cmbEenheid.KeyPress, cmbAantal.KeyPress, cmbPrijsPerEenheid.KeyPress, txtGrootboeknummer.KeyPress
        ' "|" separates record fields, so it may never be typed.
        Dim lbReject As Boolean = CStr(e.KeyChar) = "|"
        If lbReject Then e.Handled = True

        Dim lbCombo As Boolean = sender.Name.ToLower = "cmbtype"
        If lbCombo Then e.Handled = True

        ' The quantity, unit price and total fields accept digits and control keys such as
        ' backspace, plus the character in gsRALVORIAAlgemeen.CHIDigit under the checks below.
        Dim lbNumText As Boolean = sender.Name.ToLower = "cmbPrijsPerEenheid".ToLower Or sender.Name.ToLower = "cmbAantal".ToLower Or sender.Name.ToLower = "txtTotaalPrijs".ToLower
        If lbNumText Then
            If Not IsNumeric(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
                Dim lbAllow As Boolean = False
                If e.KeyChar.ToString = gsRALVORIAAlgemeen.CHIDigit Then
                    lbAllow = True
                    ' That character is refused at the start of the text, and when the text
                    ' already contains it after its first position.
                    If sender.SelectionStart = 0 Then lbAllow = False
                    If sender.Text.IndexOf(gsRALVORIAAlgemeen.CHIDigit) > 0 Then lbAllow = False
                End If
                If Not lbAllow Then
                    e.Handled = True
                End If
            End If
        End If

    End Sub

    Private Sub txtDocument_KeyPress(sender As Object, e As KeyPressEventArgs)        'Hierdoor komen er nu tijdens het activeren van de tab geen beep meer
        e.Handled = True
    End Sub

    Private Sub textbox_TextChanged(sender As Object, e As EventArgs) Handles txtToelichting.TextChanged, txtTotaalPrijs.TextChanged, cmbOmschrijving.TextChanged, cmbEenheid.TextChanged, cmbAantal.TextChanged, cmbPrijsPerEenheid.TextChanged, txtGrootboeknummer.TextChanged
        ' A change to quantity or unit price recomputes the total. Example: 3 and 12.5 give 37.50,
        ' formatted with the current culture's decimal separator.
        If sender.Name.ToLower = "cmbPrijsPerEenheid".ToLower Or sender.Name.ToLower = "cmbAantal".ToLower Then
            Try
                ' If either value is empty or not a number, CDbl throws, the exception is
                ' swallowed and the total keeps its old value.
                txtTotaalPrijs.Text = Format(CDbl(cmbAantal.Text) * CDbl(cmbPrijsPerEenheid.Text), "0.00")
            Catch ex As Exception
            End Try
        End If

        lblItemName.Text = "Item: " & cmbOmschrijving.Text
        ' Any user edit enables save and cancel; this does nothing while gbNietReageren is set.
        SetControlsChange(True, 1)
    End Sub

    Public Sub LoadFactuurPostItem(liIndexFactuurPostRecord As Integer)
        ' Setting the field texts below fires TextChanged, and this flag keeps SetControlsChange
        ' from reacting to it.
        gbNietReageren = True
        lblItemName.Text = ""
        cmbOmschrijving.Text = ""
        cmbAantal.Text = ""
        cmbEenheid.Text = ""
        txtTotaalPrijs.Text = ""
        cmbPrijsPerEenheid.Text = ""
        txtToelichting.Text = ""
        txtGrootboeknummer.Text = ""

        ' Positive indices load a record. -1 also disables the fields. Any other value, 0
        ' included, only clears them.
        If liIndexFactuurPostRecord > 0 Then
            lblItemName.Text = "Item: " & GetField(gs32Records(liIndexFactuurPostRecord), 9)
            cmbOmschrijving.Text = GetField(gs32Records(liIndexFactuurPostRecord), 2)
            cmbAantal.Text = GetField(gs32Records(liIndexFactuurPostRecord), 3)
            cmbEenheid.Text = GetField(gs32Records(liIndexFactuurPostRecord), 4)
            cmbPrijsPerEenheid.Text = GetField(gs32Records(liIndexFactuurPostRecord), 5)
            txtTotaalPrijs.Text = GetField(gs32Records(liIndexFactuurPostRecord), 6)
            ' Turns the "##" written by btnOpslaan_Click back into line breaks.
            txtToelichting.Text = GetField(gs32Records(liIndexFactuurPostRecord), 7).Replace("##", vbCrLf)
            txtGrootboeknummer.Text = GetField(gs32Records(liIndexFactuurPostRecord), 8)
        ElseIf liIndexFactuurPostRecord = -1 Then
            EnableVelden(False)
        End If
        gbNietReageren = False
    End Sub

    Public Sub EnableVelden(lbModus As Boolean)
        lblItemName.Enabled = lbModus
        cmbOmschrijving.Enabled = lbModus
        cmbAantal.Enabled = lbModus
        cmbEenheid.Enabled = lbModus
        txtTotaalPrijs.Enabled = lbModus
        cmbPrijsPerEenheid.Enabled = lbModus
        txtToelichting.Enabled = lbModus
        txtGrootboeknummer.Enabled = lbModus
    End Sub

    Private Sub tstrpClose_Click(sender As Object, e As EventArgs) Handles tstrpClose.Click
        Me.Close()
    End Sub

    Private Sub txtEerderOnderzoekVrijgave_ValueChanged(sender As Object, e As EventArgs)
        SetControlsChange(True, 1)   'Activeer opslaan knoppen
    End Sub

    ''' <summary>
    ''' Updates the header label as each key is released; textbox_TextChanged sets the same label
    ''' text.
    ''' </summary>
    Private Sub cmbOmschrijving_KeyUp(sender As Object, e As KeyEventArgs) Handles cmbOmschrijving.KeyUp
        lblItemName.Text = "Item: " & cmbOmschrijving.Text
    End Sub

End Class
