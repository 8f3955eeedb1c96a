''' <summary>
''' Lets the user browse, add, edit and delete earlier-research records, each kept as a
''' pipe-separated string in the 1-based global array gsEerderUitgevoerdOnderzoek and shown in a
''' tree whose child nodes are named "N1I" plus the array index. Selecting a node loads its record
''' into the fields, and any field change switches the form into edit mode, which locks the tree and
''' toolbar until Save or Cancel. Each record carries a timestamp ID that links it to result records
''' in gs62Records; those results are edited in a child dialog and held in shadow lists until the
''' record is saved. Deleting only blanks array slots so node indexes stay valid, and the array is
''' compacted and frmInspectie refreshed when the form closes.
''' </summary>
Public Class EerderUitgevoerdOnderzoek
    Private lbStartup As Boolean = True
    ''' <summary>
    ''' Either "ADD" or "EDIT". On save, "ADD" appends a new array slot and tree node, while "EDIT"
    ''' overwrites the slot named by the selected node.
    ''' </summary>
    Private lsModus As String = "EDIT"
    ''' <summary>
    ''' Set by save and delete. On close it makes frmInspectie refill its earlier-research list.
    ''' </summary>
    Private lbChanged As Boolean = False
    ''' <summary>
    ''' Set by delete. On close it makes the array be compacted, removing the blanked slots.
    ''' </summary>
    Private lbVerwijderd As Boolean = False
    ''' <summary>
    ''' -1 means the caller did not place the form, so Load sizes and centres it on the primary
    ''' screen itself.
    ''' </summary>
    Private liStartupScreenIndex As Integer = -1

    Public WriteOnly Property StartupScreenIndex As Integer
        Set(value As Integer)
            Me.liStartupScreenIndex = value
        End Set
    End Property

    ''' <summary>
    ''' While Save is enabled, the user has unsaved edits and closing is refused, so the form can
    ''' only close from the non-edit state.
    ''' </summary>
    Private Sub EerderUitgevoerdOnderzoek_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.btnOpslaan.Enabled = True Then
            e.Cancel = True
        Else
            If Me.lbChanged = True Then
                ' Compacts the array by copying every non-empty slot into lsValue and back. For
                ' example, with 3 records where slot 2 was deleted, slots 1 and 3 become slots 1
                ' and 2 and the count drops to 2.
                If Me.lbVerwijderd = True Then
                    Dim liValue As Integer = 0
                    Dim lsValue As String() = New String(liValue) {}
                    If giNrEerderUitgevoerdOnderzoek > 0 Then
                        For loop1 As Integer = 1 To giNrEerderUitgevoerdOnderzoek
                            If gsEerderUitgevoerdOnderzoek(loop1) <> "" Then
                                liValue += 1
                                ReDim Preserve lsValue(liValue)
                                lsValue(liValue) = gsEerderUitgevoerdOnderzoek(loop1)
                            End If
                        Next
                    End If
                    giNrEerderUitgevoerdOnderzoek = liValue
                    ReDim gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek)
                    If liValue > 0 Then
                        For loop1 As Integer = 1 To liValue
                            gsEerderUitgevoerdOnderzoek(loop1) = lsValue(loop1)
                        Next
                    End If
                End If
                ' The inspection form re-reads the array only when something was saved or deleted
                ' here.
                frmInspectie.FillEerderUitgevoerdOnderzoek()
            End If
            frmInspectie.SetControlsProjectChange(True, 0)
        End If
    End Sub
    Private Sub EerderUitgevoerdOnderzoek_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Icon = frmHoofdmenu.Icon
        Me.Text = TEKST(3467)
        Me.tabpageInventarisatieGegevens.Text = TEKST(3468)
        Me.lblToelichting.Text = TEKST(2677)
        Me.lblEerderOnderzoek1.Text = TEKST(2678)
        Me.lblEerderOnderzoek2.Text = TEKST(2679)
        Me.lblEerderOnderzoek6.Text = TEKST(2680)
        Me.lblEerderOnderzoek3.Text = TEKST(2681)
        Me.lblEerderOnderzoek5.Text = TEKST(2682)
        Me.lblEerderOnderzoek4.Text = TEKST(2683)
        Me.lblActualisatie.Text = TEKST(3179)
        Me.chkActualisatie.Text = TEKST(3180)
        Me.lblResultatenOnderzoek.Text = TEKST(3454)
        Me.lblEerderOnderzoekType.Text = TEKST(3595)

        ' When a startup screen index was given, the caller has already set the size and location.
        If Me.liStartupScreenIndex > -1 Then
        Else
            Dim rScreen As Rectangle = Screen.PrimaryScreen.Bounds
            ' Uses 80% of the primary screen, centred. On a 1920-pixel-wide screen the width
            ' becomes 1536 and the left edge (1920-1536)/2 = 192.
            Me.Width = rScreen.Width * 0.8
            Me.Height = rScreen.Height * 0.8
            Me.Location = New Point((rScreen.Width - rScreen.Width * 0.8) / 2, (rScreen.Height - rScreen.Height * 0.8) / 2)
        End If

        Me.SplitContainer1.Panel1MinSize = 260
        Me.SplitContainer1.SplitterDistance = 350

        With tabEerderuitgevoerdOnderzoek
            .Left = 5
            .Top = 42
            .Height = Me.btnOpslaan.Top - 63
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            .Width = Me.SplitContainer1.Panel2.Width - 20
            .Visible = True
        End With

        Dim tstring As String = ""
        ' When no node is selected, SelectedNode is Nothing and reading Name raises an error.
        ' Resume Next leaves tstring empty in that case.
        On Error Resume Next
        tstring = Me.treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        ' With no selection and no records, the form starts with cleared, disabled fields.
        If tstring = "" And Me.treeOverzicht.Nodes(0).Nodes.Count = 0 Then
            LoadEerderUitgevoerdOnderzoekItem(-1)
        End If
    End Sub
    ''' <summary>
    ''' Discards the edits by reloading the stored record of the selected node. A fresh ADD is
    ''' dropped without asking, but an EDIT is confirmed first.
    ''' </summary>
    Private Sub btnQuit_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        If lsModus = "ADD" Then
        Else
            If MsgBox(TEKST(259), MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Dim lsTreeNode As String = "N0"
        If Me.treeOverzicht.SelectedNode IsNot Nothing Then lsTreeNode = Me.treeOverzicht.SelectedNode.Name
        Dim liIndex As Integer
        If lsTreeNode = "N0" Then
            liIndex = -1
        Else
            ' Node names are "N1I" plus the array index, so Substring(3) turns "N1I4" into index
            ' 4.
            liIndex = lsTreeNode.Substring(3)
        End If
        LoadEerderUitgevoerdOnderzoekItem(liIndex)
        SetControlsChange(False)
        lsModus = "EDIT"
    End Sub
    Private Sub btnOpslaan_Click(sender As System.Object, e As System.EventArgs) Handles btnOpslaan.Click
        ' Title and report number are required. Unlike the title, the report number is not
        ' trimmed, so only an empty box is rejected.
        If Me.txtTitel.Text.Trim = "" Then
            MsgBox("Titel voor item moet ingevoerd zijn!", MsgBoxStyle.Information, gsSoftwareNaam)
            If Me.txtTitel.CanFocus = True Then
                Me.txtTitel.Focus()
            End If
            Exit Sub
        End If

        If txtEerderOnderzoekRapportnummer.Text = "" Then
            MsgBox("Rapportnummer moet ingevoerd zijn!", MsgBoxStyle.Information, gsSoftwareNaam)
            If Me.txtEerderOnderzoekRapportnummer.CanFocus = True Then
                Me.txtEerderOnderzoekRapportnummer.Focus()
            End If
            Exit Sub
        End If

        Dim lsRecord As String = "29|"
        lsRecord &= txtEerderOnderzoekDoor.Text & "|"            '2
        lsRecord &= txtEerderOnderzoekSCA.Text & "|"             '3 
        lsRecord &= txtEerderOnderzoekDIA.Text & "|"             '4 
        lsRecord &= txtEerderOnderzoekIDDia.Text & "|"           '5 
        lsRecord &= txtEerderOnderzoekRapportnummer.Text & "|"   '6 
        Dim lsDateOut As String = ""
        On Error Resume Next
        ' Formats the date with only the date part of gsDateFormat, the text before its first
        ' space. If the formatting raises an error, Resume Next leaves lsDateOut empty and the
        ' picker's plain value text is used instead.
        lsDateOut = Format(txtEerderOnderzoekVrijgave.Value, gsDateFormat.Substring(0, gsDateFormat.IndexOf(" ") - 1))
        If lsDateOut.Trim = "" Then
            lsDateOut = txtEerderOnderzoekVrijgave.Value
        End If
        On Error GoTo 0
        lsRecord &= lsDateOut & "|"                              '7 DateTime
        ' CR/LF pairs are stored as "##" so the note stays on one line and keeps its field
        ' position. Load reverses this.
        lsRecord &= txtEerderOnderzoekToelichting.Text.Replace(Chr(13) & Chr(10), "##") & "|"  '8 
        lsRecord &= txtTitel.Text & "|"
        lsRecord &= "1|"
        If Me.chkActualisatie.Checked Then
            lsRecord &= "1|"
        Else
            lsRecord &= "0|"
        End If
        ' The timestamp ID (yyyyMMddHHmmss) is the key that gs62Records field 8 uses to point back
        ' to this record.
        If lblUniqueID.Text.Trim = "" Then
            lblUniqueID.Text = Format$(Now, "yyyyMMddHHmmss")
        End If
        lsRecord &= lblUniqueID.Text & "|"
        lsRecord &= Me.cmbEerderOnderzoekType.Text & "|"

        Dim liOutPut As Integer
        Dim lsOutPut As String

        ' Only when the NEN2991 project flag and the ini setting are both on, the results linked
        ' to this ID are replaced. The loop first drops every gs62Records entry whose field 8
        ' equals the ID, then appends the current shadow list copies.
        If Algemeen.gsProjectNEN2991 = "1" Then
            If IniFileShowHideRapportage.GetString("EerderUitgevoerdOnderzoekResultaten", "Show", "1") = "1" Then
                If giNr62Records > 0 Then
                    Dim liValue As Integer = 0
                    Dim lsValue As String() = New String(liValue) {}
                    For loop1 As Integer = 1 To giNr62Records
                        If gsRALVORIAAlgemeen.GetField(gs62Records(loop1), 8) <> lblUniqueID.Text Then
                            liValue += 1
                            ReDim Preserve lsValue(liValue)
                            lsValue(liValue) = gs62Records(loop1)
                        End If
                    Next
                    ' Rebuilds gs62Records from lsValue one entry at a time. Index 0 stays unused,
                    ' as in the other global arrays.
                    giNr62Records = 0
                    ReDim gs62Records(giNr62Records)
                    If liValue > 0 Then
                        For loop1 As Integer = 1 To liValue
                            giNr62Records += 1
                            ReDim Preserve gs62Records(giNr62Records)
                            gs62Records(giNr62Records) = lsValue(loop1)
                        Next
                    End If
                End If
                ' The shadow list holds the full result records. The items are 0-based, so loop1 -
                ' 1 is used while appending to the 1-based array.
                If Me.lstResultsInventoryShadow.Items.Count > 0 Then
                    For loop1 As Integer = 1 To Me.lstResultsInventoryShadow.Items.Count
                        giNr62Records += 1
                        ReDim Preserve gs62Records(giNr62Records)
                        gs62Records(giNr62Records) = lstResultsInventoryShadow.Items(loop1 - 1).ToString
                    Next
                End If
            End If
        End If

        ' ADD grows the array by one and writes into the new last slot. EDIT reuses the index
        ' encoded in the selected node's name.
        If lsModus = "ADD" Then
            giNrEerderUitgevoerdOnderzoek += 1
            ReDim Preserve gsEerderUitgevoerdOnderzoek(giNrEerderUitgevoerdOnderzoek)
            liOutPut = giNrEerderUitgevoerdOnderzoek
        Else
            lsOutPut = Me.treeOverzicht.SelectedNode.Name
            liOutPut = lsOutPut.Substring(3)
        End If
        ' Record layout: 1 is the constant "29", 2–6 are the text fields, 7 is the date, 8 is the
        ' note, 9 is the title, 10 is the constant "1", 11 is the update flag (0/1), 12 is the
        ' unique ID and 13 is the type. The field numbers read by
        ' LoadEerderUitgevoerdOnderzoekItem depend on this order.
        gsEerderUitgevoerdOnderzoek(liOutPut) = "29|"
        gsEerderUitgevoerdOnderzoek(liOutPut) &= txtEerderOnderzoekDoor.Text & "|"           '2
        gsEerderUitgevoerdOnderzoek(liOutPut) &= txtEerderOnderzoekSCA.Text & "|"            '3 
        gsEerderUitgevoerdOnderzoek(liOutPut) &= txtEerderOnderzoekDIA.Text & "|"            '4
        gsEerderUitgevoerdOnderzoek(liOutPut) &= txtEerderOnderzoekIDDia.Text & "|"          '5
        gsEerderUitgevoerdOnderzoek(liOutPut) &= txtEerderOnderzoekRapportnummer.Text & "|"  '6
        lsDateOut = ""
        On Error Resume Next
        ' Same date formatting as above. If gsDateFormat has no space, IndexOf gives -1 and
        ' Substring raises an error, so the fallback to the plain value is taken.
        lsDateOut = Format(txtEerderOnderzoekVrijgave.Value, gsDateFormat.Substring(0, gsDateFormat.IndexOf(" ")))
        If lsDateOut.Trim = "" Then
            lsDateOut = txtEerderOnderzoekVrijgave.Value
        End If
        On Error GoTo 0
        gsEerderUitgevoerdOnderzoek(liOutPut) &= lsDateOut & "|"                              '7
        gsEerderUitgevoerdOnderzoek(liOutPut) &= txtEerderOnderzoekToelichting.Text.Replace(Chr(13) & Chr(10), "##") & "|"  '8
        gsEerderUitgevoerdOnderzoek(liOutPut) &= txtTitel.Text & "|"                          '9 
        gsEerderUitgevoerdOnderzoek(liOutPut) &= "1|"                                         '10
        If Me.chkActualisatie.Checked Then                                                     '11 Actualisatie 
            gsEerderUitgevoerdOnderzoek(liOutPut) &= "1|"
        Else
            gsEerderUitgevoerdOnderzoek(liOutPut) &= "0|"
        End If
        gsEerderUitgevoerdOnderzoek(liOutPut) &= lblUniqueID.Text & "|"
        gsEerderUitgevoerdOnderzoek(liOutPut) &= Me.cmbEerderOnderzoekType.Text & "|"    '13 

        ' Leaves edit mode and marks the data as changed so closing refreshes frmInspectie.
        Me.SetControlsChange(False)
        lbChanged = True

        Dim searchedNodes() As TreeNode
        If lsModus = "ADD" Then

            ' Selecting the new node fires treeOverzicht_AfterSelect, which reloads the fields
            ' from the record just written.
            Me.treeOverzicht.Nodes("N0").Nodes.Add("N1I" & liOutPut.ToString, txtTitel.Text)
            searchedNodes = treeOverzicht.Nodes.Find("N1I" & liOutPut.ToString, True)
            If searchedNodes.Length > 0 Then
                treeOverzicht.SelectedNode = searchedNodes(0)
                searchedNodes(0).EnsureVisible()
                searchedNodes(0).Expand()
            End If

        ElseIf lsModus = "EDIT" Then
            Dim TreeNode_Item As TreeNode
            ' Nodes(lsOutPut) looks the child up by its key, the same "N1I" name that gave the
            ' index.
            TreeNode_Item = treeOverzicht.Nodes("N0").Nodes(lsOutPut)
            TreeNode_Item.Text = txtTitel.Text
        End If
        lsModus = "EDIT"
    End Sub
    ''' <summary>
    ''' True enters edit mode: Save and Cancel become available and the tree, toolbar, Add and
    ''' Delete are locked, so the user cannot switch items with pending edits. False reverses this.
    ''' </summary>
    Public Sub SetControlsChange(ByVal lbModus As Boolean, Optional ByVal liTabActive As Short = 1)
        ' Skipped while a record is being loaded, because loading sets field text and would
        ' otherwise fire the change handlers into edit mode.
        If gbNietReageren Then Exit Sub

        btnOpslaan.Enabled = lbModus
        btnCancel.Enabled = lbModus

        treeOverzicht.Enabled = Not lbModus
        ToolStrip1.Enabled = Not lbModus

        btnAdd.Enabled = Not lbModus
        btnDelete.Enabled = Not lbModus

    End Sub
    Public Sub treeOverzicht_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        Dim tstring As String = ""
        On Error Resume Next
        tstring = Me.treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        ' Selecting the root jumps to its first child, which fires this handler again for that
        ' child. With no children the fields are cleared and disabled.
        If tstring = "N0" Then
            If Me.treeOverzicht.Nodes(0).Nodes.Count > 0 Then
                Dim searchedNodes As TreeNode = treeOverzicht.Nodes(0).Nodes(0)
                treeOverzicht.SelectedNode = searchedNodes
                searchedNodes.EnsureVisible()
                searchedNodes.Expand()
            Else
                LoadEerderUitgevoerdOnderzoekItem(-1)
            End If
        ElseIf tstring.StartsWith("N1I") Then
            ' "N1Ix" names give the array index x, which is loaded into the fields.
            Dim liOutput As Integer = tstring.Substring(3)
            LoadEerderUitgevoerdOnderzoekItem(liOutput)
        End If
    End Sub
    Private Sub textbox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitel.GotFocus, txtEerderOnderzoekDoor.GotFocus,
       txtEerderOnderzoekSCA.GotFocus, txtEerderOnderzoekIDDia.GotFocus, txtEerderOnderzoekDIA.GotFocus, txtEerderOnderzoekRapportnummer.GotFocus, txtEerderOnderzoekToelichting.GotFocus,
       cmbEerderOnderzoekType.GotFocus
        ShowKeyboard()
    End Sub
    Private Sub textbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTitel.KeyPress, txtEerderOnderzoekDoor.KeyPress,
        txtEerderOnderzoekSCA.KeyPress, txtEerderOnderzoekIDDia.KeyPress, txtEerderOnderzoekDIA.KeyPress, txtEerderOnderzoekRapportnummer.KeyPress, txtEerderOnderzoekToelichting.KeyPress,
       cmbEerderOnderzoekType.KeyPress
        ' "|" separates fields in a record and "##" encodes line breaks in the note, so these
        ' characters are blocked while typing.
        If e.KeyChar = "|" Or e.KeyChar = "#" Then
            e.Handled = True
        End If
        If sender.Name.ToLower = "cmbtype" Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtTitel_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTitel.KeyUp, txtEerderOnderzoekDoor.KeyUp, txtEerderOnderzoekSCA.KeyUp,
        txtEerderOnderzoekDIA.KeyUp, txtEerderOnderzoekIDDia.KeyUp, txtEerderOnderzoekRapportnummer.KeyUp, txtEerderOnderzoekToelichting.KeyUp
        Dim TextBox As System.Windows.Forms.TextBox = sender
        If TextBox.Name.ToLower = "txttitel" Then
            ' Keeps the "Item:" caption in step with the title as it is typed.
            Me.lblItemName.Text = "Item: " & txtTitel.Text
        End If
    End Sub
    Private Sub txtDocument_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Swallows every keystroke of any control it is attached to.
        e.Handled = True
    End Sub
    Private Sub textbox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEerderOnderzoekToelichting.LostFocus, txtTitel.LostFocus,
        txtEerderOnderzoekDoor.LostFocus, txtEerderOnderzoekSCA.LostFocus, txtEerderOnderzoekRapportnummer.LostFocus, txtEerderOnderzoekDIA.LostFocus,
        txtEerderOnderzoekIDDia.LostFocus, cmbEerderOnderzoekType.LostFocus
        HideKeyboard()
    End Sub
    Private Sub textbox_TextChanged(sender As Object, e As EventArgs) Handles txtEerderOnderzoekToelichting.TextChanged, txtTitel.TextChanged,
        txtEerderOnderzoekDoor.TextChanged, txtEerderOnderzoekSCA.TextChanged, txtEerderOnderzoekRapportnummer.TextChanged, txtEerderOnderzoekDIA.TextChanged,
        txtEerderOnderzoekIDDia.TextChanged
        ' Any edit by the user enters edit mode. During loads gbNietReageren makes this call
        ' return at once.
        SetControlsChange(True)
        Call gsRALVORIAAlgemeen.CheckPipeAndHashInText(sender)
    End Sub
    ''' <summary>
    ''' An index above 0 loads that array slot. -1 clears the fields and disables them. Any other
    ''' value only clears the fields.
    ''' </summary>
    Public Sub LoadEerderUitgevoerdOnderzoekItem(ByVal liIndexEerderUitgevoerdOnderzoekRecord As Integer)
        ' Suppresses SetControlsChange while fields are cleared and filled, since each assignment
        ' fires a change event. It is reset at the end.
        gbNietReageren = True
        lblItemName.Text = ""
        txtTitel.Text = ""
        txtEerderOnderzoekDoor.Text = ""
        txtEerderOnderzoekSCA.Text = ""
        txtEerderOnderzoekDIA.Text = ""
        txtEerderOnderzoekIDDia.Text = ""
        txtEerderOnderzoekRapportnummer.Text = ""
        txtEerderOnderzoekVrijgave.Value = Now
        txtEerderOnderzoekToelichting.Text = ""
        chkActualisatie.Checked = False
        lstResultsInventory.Items.Clear()
        lblUniqueID.Text = ""
        cmbEerderOnderzoekType.Text = ""
        lblEnriaID.Text = ""
        lblEnriaDocumentID.Text = ""
        Me.lstResultsInventory.Items.Clear()
        Me.lstResultsInventoryShadow.Items.Clear()
        Dim lbOutput As Boolean
        Dim tString As String
        Dim tString2 As String
        If liIndexEerderUitgevoerdOnderzoekRecord > 0 Then
            ' GetField numbers follow the record layout written in btnOpslaan_Click. For example,
            ' 9 is the title and 6 is the report number.
            lblItemName.Text = "Item: " & GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 9)
            txtTitel.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 9)
            txtEerderOnderzoekDoor.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 2)
            txtEerderOnderzoekSCA.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 3)
            txtEerderOnderzoekDIA.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 4)
            txtEerderOnderzoekIDDia.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 5)
            txtEerderOnderzoekRapportnummer.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 6)


            cmbEerderOnderzoekType.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 13)

            tString = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 7)
            If tString <> "" Then
                ' The stored date text is parsed with gsDateFormat into tString2. Assigning it to
                ' the picker runs under Resume Next, so an invalid date leaves the picker at Now.
                gsRALVORIAAlgemeen.VALDATES(tString, tString2, lbOutput, gsDateFormat)
            End If
            On Error Resume Next
            txtEerderOnderzoekVrijgave.Value = Now
            If tString <> "" Then
                txtEerderOnderzoekVrijgave.Value = tString2
            End If
            On Error GoTo 0

            tString = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 11)
            ' Any value other than "1" or "0" counts as "0", so the box is checked only for an
            ' exact "1".
            If tString <> "1" And tString <> "0" Then
                tString = "0"
            End If
            If tString = "1" Then
                chkActualisatie.Checked = True
            Else
                chkActualisatie.Checked = False
            End If

            lblUniqueID.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 12)
            ' A record without an ID gets a new timestamp ID here. It is stored only when the
            ' record is saved.
            If lblUniqueID.Text.Trim = "" Then
                lblUniqueID.Text = Format$(Now, "yyyyMMddHHmmss")
            End If

            lstResultsInventory.Items.Clear()
            lstResultsInventoryShadow.Items.Clear()
            ' Collects the results whose field 8 matches this record's ID. The visible list shows
            ' field 2, and the shadow list keeps the full record at the same position, so index i
            ' refers to the same result in both lists.
            If giNr62Records > 0 Then
                For loop1 As Integer = 1 To giNr62Records
                    If gsRALVORIAAlgemeen.GetField(gs62Records(loop1), 8) = lblUniqueID.Text Then
                        lstResultsInventory.Items.Add(gsRALVORIAAlgemeen.GetField(gs62Records(loop1), 2))
                        lstResultsInventoryShadow.Items.Add(gs62Records(loop1))
                    End If
                Next
            End If

            ' Turns the "##" markers back into line breaks.
            txtEerderOnderzoekToelichting.Text = GetField(gsEerderUitgevoerdOnderzoek(liIndexEerderUitgevoerdOnderzoekRecord), 8).Replace("##", Chr(13) & Chr(10))

        ElseIf liIndexEerderUitgevoerdOnderzoekRecord = -1 Then
            EnableVelden(False)
        End If
        gbNietReageren = False
    End Sub
    Public Sub EnableVelden(ByVal lbModus As Boolean)
        lblItemName.Enabled = lbModus
        txtTitel.Enabled = lbModus
        txtEerderOnderzoekDoor.Enabled = lbModus
        txtEerderOnderzoekSCA.Enabled = lbModus
        txtEerderOnderzoekDIA.Enabled = lbModus
        txtEerderOnderzoekIDDia.Enabled = lbModus
        txtEerderOnderzoekRapportnummer.Enabled = lbModus
        txtEerderOnderzoekVrijgave.Enabled = lbModus
        txtEerderOnderzoekToelichting.Enabled = lbModus
        lblEnriaID.Enabled = lbModus
        lblEnriaDocumentID.Enabled = lbModus
        chkActualisatie.Enabled = lbModus
        Me.lstResultsInventory.Enabled = lbModus
        Me.btnResultsInventory.Enabled = lbModus

        cmbEerderOnderzoekType.Enabled = lbModus
    End Sub
    Private Sub tstrpClose_Click(sender As System.Object, e As System.EventArgs) Handles tstrpClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Loading with -1 clears and disables the fields, so EnableVelden(True) must come after it to
    ''' make them editable again.
    ''' </summary>
    Private Sub tstrpMnAdd_Click(sender As System.Object, e As System.EventArgs) Handles tstrpMnAdd.Click, btnAdd.Click
        Me.lsModus = "ADD"
        LoadEerderUitgevoerdOnderzoekItem(-1)
        EnableVelden(True)
        lblItemName.Text = "Item: "
        txtTitel.Focus()
        SetControlsChange(True)
    End Sub
    Private Sub tstrpMnDelete_Click(sender As System.Object, e As System.EventArgs) Handles tstrpMnDelete.Click, btnDelete.Click
        Dim tstring As String = ""
        On Error Resume Next
        tstring = Me.treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        If tstring.StartsWith("N1I") Then
            ' DefaultButton2 makes "No" the default answer for this destructive step.
            If MsgBox("Weet u zeker dat u het geselecteerde item '" & treeOverzicht.SelectedNode.Text & "' wilt verwijderen en alle data verloren laten gaan?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If

            Dim liIndex As Integer = tstring.Substring(3)
            ' Linked results are found through field 12 of the record, its unique ID, and are
            ' blanked along with it.
            Dim UniqueID As String = gsRALVORIAAlgemeen.GetField(gsEerderUitgevoerdOnderzoek(liIndex), 12)
            If giNr62Records > 0 Then
                For loop1 As Integer = 1 To giNr62Records
                    If gsRALVORIAAlgemeen.GetField(gs62Records(loop1), 8) = UniqueID Then
                        gs62Records(loop1) = ""
                    End If
                Next
            End If

            ' The slot is blanked instead of removed, so the indexes in the remaining node names
            ' stay correct until FormClosing compacts the array.
            gsEerderUitgevoerdOnderzoek(liIndex) = ""
            treeOverzicht.Nodes.Remove(Me.treeOverzicht.SelectedNode)
            lbChanged = True
            lbVerwijderd = True
        End If
    End Sub
    Private Sub txtEerderOnderzoekVrijgave_ValueChanged(sender As Object, e As EventArgs) Handles txtEerderOnderzoekVrijgave.ValueChanged
        SetControlsChange(True)
    End Sub
    Private Sub chkActualisatie_CheckedChanged(sender As Object, e As EventArgs) Handles chkActualisatie.CheckedChanged
        SetControlsChange(True)
    End Sub
    Private Sub btnResultsInventory_Click(sender As System.Object, e As System.EventArgs) Handles btnResultsInventory.Click
        ' Remembers which result was selected so the dialog can open on the same entry.
        Dim liIndex As Integer = -1
        If Me.lstResultsInventory.SelectedIndex > -1 Then liIndex = Me.lstResultsInventory.SelectedIndex
        Dim searchedNodes() As TreeNode
        Dim TreeNode_Item As TreeNode
        Dim EerderUitgevoerdOnderzoekResultaten As New EerderUitgevoerdOnderzoekResultaten
        With EerderUitgevoerdOnderzoekResultaten
            ' The results need this ID as their link key, so an ID is made before the dialog
            ' opens, even for a new, unsaved record.
            If lblUniqueID.Text.Trim = "" Then
                lblUniqueID.Text = Format$(Now, "yyyyMMddHHmmss")
            End If
            .lblEerderOnderzoekID.Text = lblUniqueID.Text
            .lstRecordsEerderOndResultatenShadow.Items.Clear()
            If lstResultsInventoryShadow.Items.Count > 0 Then
                For loop1 As Integer = 1 To lstResultsInventoryShadow.Items.Count
                    .lstRecordsEerderOndResultatenShadow.Items.Add(lstResultsInventoryShadow.Items(loop1 - 1).ToString)
                Next
            End If

            ShowHide.SetControlsResultsInventory(EerderUitgevoerdOnderzoekResultaten)

            With .treeOverzicht
                .Nodes.Clear()
                .Nodes.Add("N0", TEKST(3455))
                If lstResultsInventory.Items.Count > 0 Then
                    For loop1 As Integer = 1 To lstResultsInventory.Items.Count
                        ' Dialog nodes are named "N1I" plus the 0-based list position, which is
                        ' what lets the selected list index be found again below.
                        .Nodes("N0").Nodes.Add("N1I" & (loop1 - 1).ToString, lstResultsInventory.Items(loop1 - 1).ToString)
                    Next
                End If
                searchedNodes = .Nodes.Find("N0", True)
                If searchedNodes.Length > 0 Then
                    searchedNodes(0).EnsureVisible()
                    searchedNodes(0).Expand()
                End If
                .HideSelection = False
                If liIndex > -1 Then
                    If lstResultsInventory.SelectedIndex > -1 Then
                        searchedNodes = .Nodes.Find("N1I" & Me.lstResultsInventory.SelectedIndex.ToString, True)
                        If searchedNodes.Length > 0 Then
                            .SelectedNode = searchedNodes(0)
                            searchedNodes(0).EnsureVisible()
                            searchedNodes(0).Expand()
                        End If
                    End If
                Else
                    If .Nodes(0).Nodes.Count > 0 Then
                        TreeNode_Item = .Nodes(0).Nodes(0)
                        .SelectedNode = TreeNode_Item
                        TreeNode_Item.EnsureVisible()
                        TreeNode_Item.Expand()
                    End If
                End If
            End With

            Dim liX As Integer 'StartupScreen
            liX = gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)
            .StartupScreenIndex = liX
            ' When the helper returns a screen index, the dialog is sized to 80% of the smallest
            ' screen and placed at the top-left corner of the chosen screen. That index also stops
            ' the dialog's Load from centring it again.
            If liX > -1 Then
                Dim rCurrentScreen As Size
                rCurrentScreen = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen()
                .Width = rCurrentScreen.Width * 0.8
                .Height = rCurrentScreen.Height * 0.8
                .StartPosition = FormStartPosition.Manual
                .Location = Screen.AllScreens(liX).Bounds.Location
            End If

            ' Blocks until the dialog closes. Only a "SAVE" close replaces the lists, and empty
            ' shadow entries are skipped. The results reach gs62Records only when this record is
            ' saved.
            .ShowDialog(Me)
            Me.Show()
            If .lblCloseMethode.Text = "SAVE" Then
                Me.lstResultsInventory.Items.Clear()
                Me.lstResultsInventoryShadow.Items.Clear()
                If .lstRecordsEerderOndResultatenShadow.Items.Count > 0 Then
                    For loop1 As Integer = 1 To .lstRecordsEerderOndResultatenShadow.Items.Count
                        If .lstRecordsEerderOndResultatenShadow.Items(loop1 - 1).ToString <> "" Then
                            Me.lstResultsInventory.Items.Add(gsRALVORIAAlgemeen.GetField(.lstRecordsEerderOndResultatenShadow.Items(loop1 - 1), 2))
                            Me.lstResultsInventoryShadow.Items.Add(.lstRecordsEerderOndResultatenShadow.Items(loop1 - 1))
                        End If
                    Next
                End If
                ' The changed results count as an edit, so Save must still be pressed.
                SetControlsChange(True)
            End If
        End With
        ' Disposal runs under Resume Next, so an error while disposing the dialog is ignored.
        On Error Resume Next
        EerderUitgevoerdOnderzoekResultaten.Dispose()
        EerderUitgevoerdOnderzoekResultaten = Nothing
        On Error GoTo 0
    End Sub
    Private Sub lstResultsInventory_DoubleClick(sender As Object, e As EventArgs) Handles lstResultsInventory.DoubleClick
        ' A double-click opens the same results dialog as the button.
        sender = btnResultsInventory
        btnResultsInventory_Click(sender, e)
    End Sub
    Private Sub cmbEerderOnderzoekType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEerderOnderzoekType.SelectedIndexChanged
    End Sub
    Private Sub cmbEerderOnderzoekType_TextChanged(sender As Object, e As EventArgs) Handles cmbEerderOnderzoekType.TextChanged
        ' Editing the type text counts as a change, just like the text boxes.
        SetControlsChange(True)
        Call gsRALVORIAAlgemeen.CheckPipeAndHashInText(sender)
    End Sub
    Private Sub lstResultsInventory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstResultsInventory.SelectedIndexChanged

    End Sub
End Class
