' Edits the general exclusion and limitation entries in the shared array gsUitslBepZBE, with one
' pipe-delimited string per entry starting "13|ALGEMEEN|". It also edits the type-19 photo records
' in gs19Records, which point back to an entry through its unique ID. The tree lists each entry as
' a child node named "N1I" plus its array slot. Selecting a node calls LoadUitslBepItem to copy
' the fields into the controls, and btnOpslaan_Click writes them back into that slot or a new one.
' SetControlsChange switches between browsing and editing; while an edit is pending, the tree and
' Add/Delete are locked and the form won't close. Deletions only blank slots, and FormClosing
' compacts the array and asks the inspection form to refresh.
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO

Public Class UitsluitingBeperkingAlgemeen

    Dim lbStartup As Boolean = True
    ''' <summary>
    ''' Either "ADD" while a new entry is being typed or "EDIT" otherwise. Save appends a slot in
    ''' ADD mode and overwrites the selected node's slot in EDIT mode, and Cancel asks for
    ''' confirmation only in EDIT mode.
    ''' </summary>
    Dim lsModus As String = "EDIT"
    ''' <summary>
    ''' Set after any save or delete; on close it triggers the refresh of the inspection form's
    ''' entry list.
    ''' </summary>
    Dim lbChanged As Boolean = False
    ''' <summary>
    ''' Set by Delete_Click; tells FormClosing to squeeze the blanked slots out of gsUitslBepZBE.
    ''' </summary>
    Dim lbVerwijderd As Boolean = False
    Dim dragcursor As Cursor
    Dim dragtype As Type
    Dim lbSetAutoTypeBAdvices As Boolean = False
    ''' <summary>
    ''' -1 means no startup position was supplied, in which case Load sizes and centres the form
    ''' itself.
    ''' </summary>
    Dim liStartupScreenIndex As Integer = -1

    ReadOnly Property SetAutoTypeBAdvices() As String
        Get
            Return lbSetAutoTypeBAdvices
        End Get
    End Property
    WriteOnly Property StartupScreenIndex() As Integer
        Set(liStartupScreenIndex As Integer)
            Me.liStartupScreenIndex = liStartupScreenIndex
        End Set
    End Property

    ''' <summary>
    ''' Refuses to close while Save is enabled, that is while an edit is pending, so input must be
    ''' saved or cancelled first.
    ''' </summary>
    Private Sub UitsluitingBeperkingAlgemeen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If btnOpslaan.Enabled = True Then
            e.Cancel = True
            Exit Sub
        End If
        ' The inspection form is refreshed only when something was saved or deleted during this
        ' session.
        If lbChanged = True Then
            If lbVerwijderd = True Then
                ' Rebuilds the 1-based array without the slots that Delete_Click set to "",
                ' keeping their order, with slot 0 left unused. Example: slots 1..3 holding A, "",
                ' C become A, C with giNrUitslBepZBE = 2. Compaction waits until close because the
                ' open tree's node names carry the old slot numbers.
                Dim liNr As Integer = 0
                Dim lsUitslBepZBETemp() As String = New String(liNr) {}
                If giNrUitslBepZBE > 0 Then
                    For li As Integer = 1 To giNrUitslBepZBE
                        If gsUitslBepZBE(li) <> "" Then
                            liNr = liNr + 1
                            ReDim Preserve lsUitslBepZBETemp(liNr)
                            lsUitslBepZBETemp(liNr) = gsUitslBepZBE(li)
                        End If
                    Next
                End If
                giNrUitslBepZBE = liNr
                ReDim gsUitslBepZBE(giNrUitslBepZBE)
                If liNr > 0 Then
                    For li As Integer = 1 To liNr
                        gsUitslBepZBE(li) = lsUitslBepZBETemp(li)
                    Next
                End If
            End If
            ' The refresh runs after compaction, so the inspection form sees the final array.
            Opstarten.frmInspectie.FillUitsluitingenBeperkingenProject()
            Opstarten.frmInspectie.SetControlsProjectChange(True, 0)
        End If
    End Sub

    Private Sub UitsluitingBeperkingAlgemeen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = Opstarten.frmHoofdmenu.Icon
        Me.Text = TEKST(2219)

        Dim minsize As New Size()
        minsize.Width = 1000
        minsize.Height = 600
        Me.MinimumSize = minsize

        btnOpslaan.Text = TEKST(2204)
        btnCancel.Text = TEKST(7)
        lblType.Text = TEKST(2194)
        lblVanToepassingVoor.Text = TEKST(3812)

        btnVanToepassingVoorSelect.Text = TEKST(3813)
        btnVanToepassingVoorDeselect.Text = TEKST(3814)
        btnAdd.Text = TEKST(2205)
        tabpageInventarisatieGegevens.Text = TEKST(2206)
        lblNaderOnderzoek.Text = TEKST(2216)
        lblOmschrijvingVoorkomen.Text = TEKST(2217)
        optBeperking.Text = TEKST(2207)
        optUitsluiting.Text = TEKST(2208)
        lblBetreft.Text = TEKST(2209)
        lblReden.Text = TEKST(2218)
        btnDelete.Text = TEKST(2210)
        tstrpClose.Text = TEKST(2211)
        tstrpMnAdd.Text = TEKST(2212)
        tstrpMnAdd.ToolTipText = TEKST(2212)
        tstrpMnDelete.Text = TEKST(2213)
        tstrpMnDelete.ToolTipText = TEKST(2213)

        ' Without a startup screen index the form takes 80% of the primary screen and is centred
        ' on it. A 1920 x 1080 screen gives 1536 x 864 at (192, 108).
        If liStartupScreenIndex > -1 Then
        Else
            Dim lrScreen As Rectangle = Screen.PrimaryScreen.Bounds
            Me.Width = CInt((lrScreen.Width * 0.8))
            Me.Height = CInt((lrScreen.Height * 0.8))
            Me.Location = New Point(CInt(((lrScreen.Width - (lrScreen.Width * 0.8)) / 2)), CInt(((lrScreen.Height - (lrScreen.Height * 0.8)) / 2)))

        End If
        ' Stores this instance in a shared global, making it reachable from code outside the form.
        gvFormAanroepUitslBepTemp = Me

        Me.SplitContainer1.Panel1MinSize = 260
        Me.SplitContainer1.SplitterDistance = 350

        ' The tab is anchored on all sides, so after this initial placement it grows and shrinks
        ' with the form.
        With tabInventarisatie
            .Left = 5
            .Top = 42
            .Height = btnOpslaan.Top - 63
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            .Width = SplitContainer1.Panel2.Width - 20
            .Visible = True
        End With
        Dim lsNodeName As String = ""
        ' SelectedNode is Nothing when no node is selected; the resulting error is swallowed and
        ' the name stays empty.
        On Error Resume Next
        lsNodeName = Me.treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        ' With no selection and no entries under the root, the editing fields are cleared and
        ' disabled. The root node Nodes(0) must exist.
        If lsNodeName = "" And Me.treeOverzicht.Nodes(0).Nodes.Count = 0 Then
            LoadUitslBepItem(-1)
        End If
        ' Delays are in milliseconds: the tip appears after 1 s and hides after 5 s, even when the
        ' form is inactive.
        Dim TxtToolTip As New ToolTip
        TxtToolTip.AutoPopDelay = 5000
        TxtToolTip.InitialDelay = 1000
        TxtToolTip.ReshowDelay = 500
        TxtToolTip.ShowAlways = True
        TxtToolTip.SetToolTip(optAsbestVerdacht, TEKST(3900))

        optAsbestVerdacht.AutoSize = True
        optAsbestVerdacht.Text = TEKST(3901)

    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A new entry is discarded without asking; abandoning edits of an existing entry needs
        ' confirmation.
        If lsModus = "ADD" Then
        Else
            If MsgBox(TEKST(2214), MsgBoxStyle.Question + MsgBoxStyle.YesNo, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' Falls back to the root, so no selection or a selected root reloads with -1, which gives
        ' cleared, disabled fields. A child such as "N1I4" reloads slot 4 from the array,
        ' discarding the typed changes.
        Dim lsNodeNameTemp As String = "N0"
        If Me.treeOverzicht.SelectedNode IsNot Nothing Then lsNodeNameTemp = Me.treeOverzicht.SelectedNode.Name
        Dim liIndexTemp As Integer
        If lsNodeNameTemp = "N0" Then
            liIndexTemp = -1
        Else
            liIndexTemp = CInt(lsNodeNameTemp.Substring(3))
        End If
        LoadUitslBepItem(liIndexTemp)
        lsModus = "EDIT"

        ' Leaves edit mode, unlocking the tree and the Add/Delete controls.
        SetControlsChange(False, 1)

    End Sub

    Private Sub btnOpslaan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpslaan.Click
        Dim lsUitslBepRecordVoorBelasting As String
        Dim lsNaam As String

        ' Validation runs in this order: a type option, then in complex mode at least one
        ' applicable row, then a non-blank Betreft. The first failure shows its message and
        ' nothing is written.
        If optUitsluiting.Checked = False And optBeperking.Checked = False And optAsbestVerdacht.Checked = False Then
            MsgBox(TEKST(2199),
                   MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        If gbComplex Then
            If lstVanToepassingVoor.SelectedIndices.Count < 1 Then
                MsgBox(TEKST(3815),
                    MsgBoxStyle.Information, gsSoftwareNaam)
                Exit Sub
            End If
        End If

        If txtBetreft.Text.Trim = "" Then
            MsgBox(TEKST(2198),
                    MsgBoxStyle.Information, gsSoftwareNaam)
            If txtBetreft.CanFocus = True Then txtBetreft.Focus()
            Exit Sub
        End If
        Dim liIndex As Integer
        Dim lsUitsluitingBeperkingOud As String
        ' ADD grows the 1-based array by one slot at the end. EDIT takes the slot number from the
        ' selected node name, so "N1I7" gives 7.
        If lsModus = "ADD" Then
            giNrUitslBepZBE += 1
            ReDim Preserve gsUitslBepZBE(giNrUitslBepZBE)
            liIndex = giNrUitslBepZBE
        Else
            lsNaam = Me.treeOverzicht.SelectedNode.Name
            liIndex = CInt(lsNaam.Substring(3))
            lsUitsluitingBeperkingOud = GetField(gsUitslBepZBE(liIndex), 7)
        End If

        ' The record is rebuilt from scratch. The trailing numbers are zero-based field positions,
        ' which LoadUitslBepItem reads back with GetField one higher; for example, type '2 is read
        ' as GetField 3.
        gsUitslBepZBE(liIndex) = "13|" '0 : soort record
        gsUitslBepZBE(liIndex) &= "ALGEMEEN|" '1
        ' Type codes are 0 for optUitsluiting, 1 for optBeperking and 3 for optAsbestVerdacht;
        ' LoadUitslBepItem maps them back the same way.
        If optUitsluiting.Checked = True Then
            gsUitslBepZBE(liIndex) &= "0|" '2
        ElseIf optBeperking.Checked = True Then
            gsUitslBepZBE(liIndex) &= "1|" '2
        ElseIf optAsbestVerdacht.Checked = True Then
            gsUitslBepZBE(liIndex) &= "3|" '2
        End If
        gsUitslBepZBE(liIndex) &= txtBetreft.Text & "|" '3
        ' Line breaks become "##" so the multi-line reason stays one field of a single-line
        ' record, and loading turns "##" back into line breaks. KeyPress blocks typing "|" and "#"
        ' for the same reason.
        gsUitslBepZBE(liIndex) &= txtReden.Text.Replace(vbCrLf, "##") & "|" '4
        gsUitslBepZBE(liIndex) &= txtOmschrijvingVoorkomen.Text & "|" '5
        lsUitsluitingBeperkingOud = ""
        lsUitsluitingBeperkingOud = cmbNaderOnderzoek.Text

        gsUitslBepZBE(liIndex) &= lsUitsluitingBeperkingOud & "|" '6
        gsUitslBepZBE(liIndex) &= lblEnriaID.Text & "|" '7
        ' The unique ID is a 14-digit timestamp made once, on first save or first added photo, and
        ' kept afterwards. Photo records link to the entry through it.
        If lblUniekeID.Text = "" Then lblUniekeID.Text = Format(Now, "yyyyMMddHHmmss")
        gsUitslBepZBE(liIndex) &= lblUniekeID.Text & "|" '8
        lsUitsluitingBeperkingOud = ""
        gsUitslBepZBE(liIndex) &= lsUitsluitingBeperkingOud & "|" '9
        lsUitsluitingBeperkingOud = ""
        Dim lsUitslBepRecordVoorBelastingNIET As String = ""
        ' Fields '10 and '11 list field 13 of the gs3Records entry behind every selected row and
        ' every unselected row respectively, each followed by "#". The shadow list holds those raw
        ' records at the same indexes as the visible rows; outside complex mode both fields stay
        ' empty.
        If gbComplex Then
            For li = 0 To lstVanToepassingVoor.Items.Count - 1
                If lstVanToepassingVoor.SelectedIndices.Contains(li) Then
                    lsUitsluitingBeperkingOud &= gsRALVORIAGeneral.GetField(
                                        lstVanToepassingVoorShadow.Items(li).ToString, 13) & "#"
                Else
                    lsUitslBepRecordVoorBelastingNIET &= gsRALVORIAGeneral.GetField(
                                        lstVanToepassingVoorShadow.Items(li).ToString, 13) & "#"
                End If
            Next
        End If
        gsUitslBepZBE(liIndex) &= lsUitsluitingBeperkingOud & "|" '10
        gsUitslBepZBE(liIndex) &= lsUitslBepRecordVoorBelastingNIET & "|" '11

        ' Photo records are replaced as a group. All records of other entries are kept, this
        ' entry's records are dropped and then re-added from lstFotosVoorUitslBep, so removals and
        ' edits in the list take effect.
        Dim lsFotoRecords() As String
        Dim liNrFotoRecords As Integer = 0
        ReDim lsFotoRecords(liNrFotoRecords)
        If giNr19Records > 0 Then
            For li2 As Integer = 1 To giNr19Records
                ' The match is by the "19|ID|" prefix, so if the unique ID is still empty only
                ' records with an empty second field are dropped.
                If gs19Records(li2).StartsWith("19|" & lblUniekeID.Text & "|") = False Then
                    liNrFotoRecords = liNrFotoRecords + 1
                    ReDim Preserve lsFotoRecords(liNrFotoRecords)
                    lsFotoRecords(liNrFotoRecords) = gs19Records(li2)
                End If
            Next
        End If
        'Toevoegen foto's
        If lstFotosVoorUitslBep.Items.Count > 0 Then
            For li2 As Integer = 1 To lstFotosVoorUitslBep.Items.Count
                liNrFotoRecords = liNrFotoRecords + 1
                ReDim Preserve lsFotoRecords(liNrFotoRecords)
                lsFotoRecords(liNrFotoRecords) = lstFotosVoorUitslBep.Items.Item(li2 - 1).ToString
                ' A photo without a legend (GetField 4, position 3) gets the current Betreft text
                ' as its legend.
                If GetField(lsFotoRecords(liNrFotoRecords), 4) = "" Then
                    SetField(lsFotoRecords(liNrFotoRecords), 4, txtBetreft.Text)
                End If
            Next
        End If
        ' gs19Records is rebuilt 1-based with slot 0 unused, matching how every loop in this form
        ' reads it.
        giNr19Records = 0
        ReDim gs19Records(giNr19Records)
        If liNrFotoRecords > 0 Then
            For li2 As Integer = 1 To liNrFotoRecords
                giNr19Records = giNr19Records + 1
                ReDim Preserve gs19Records(giNr19Records)
                gs19Records(giNr19Records) = lsFotoRecords(li2)
            Next
        End If

        SetControlsChange(False, 1)

        lbChanged = True

        ' The tree text is Betreft followed by the type label in brackets; Trim removes the
        ' trailing space if no type label was set.
        lsUitslBepRecordVoorBelasting = ""
        If optUitsluiting.Checked = True Then
            lsUitslBepRecordVoorBelasting = "(" & TEKST(2208) & ")"
        ElseIf optBeperking.Checked = True Then
            lsUitslBepRecordVoorBelasting = "(" & TEKST(2207) & ")"
        ElseIf optAsbestVerdacht.Checked = True Then
            lsUitslBepRecordVoorBelasting = "(" & TEKST(3901) & ")"
        End If
        ' A new entry gets node "N1I" plus its slot number under N0 and is selected. This raises
        ' AfterSelect, which reloads the entry from the array.
        If lsModus = "ADD" Then
            treeOverzicht.Nodes("N0").Nodes.Add("N1I" & liIndex.ToString, Trim(txtBetreft.Text & " " & lsUitslBepRecordVoorBelasting))
            Dim node As TreeNode() = treeOverzicht.Nodes.Find("N1I" & liIndex.ToString, True)
            If node.Length > 0 Then
                treeOverzicht.SelectedNode = node(0)
                node(0).EnsureVisible()
                node(0).Expand()
            End If
        ElseIf lsModus = "EDIT" Then
            ' EDIT reuses the node name read before the record was rebuilt.
            Dim nodechild As TreeNode = treeOverzicht.Nodes("N0").Nodes(lsNaam)
            nodechild.Text = Trim(txtBetreft.Text & " " & lsUitslBepRecordVoorBelasting)
        End If

        lsModus = "EDIT"

    End Sub

    ''' <summary>
    ''' True enters edit mode: Save and Cancel on; tree, toolbar, Add and Delete off. False reverses
    ''' it. The call does nothing while gbNietReageren is set, so changes made by LoadUitslBepItem
    ''' don't count as edits.
    ''' </summary>
    Sub SetControlsChange(ByVal lbModus As Boolean, ByVal liTabActive As Short)
        If gbNietReageren Then Exit Sub

        btnOpslaan.Enabled = lbModus
        btnCancel.Enabled = lbModus
        treeOverzicht.Enabled = Not lbModus
        ToolStrip1.Enabled = Not lbModus
        btnAdd.Enabled = Not lbModus
        btnDelete.Enabled = Not lbModus

    End Sub

    ''' <summary>
    ''' Clears the fields through LoadUitslBepItem(-1), which disables them, then enables them again
    ''' for input. It then enters edit mode, so the tree stays locked until Save or Cancel.
    ''' </summary>
    Private Sub Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click, tstrpMnAdd.Click
        lsModus = "ADD"
        LoadUitslBepItem(-1)
        EnableVelden(True)
        lblItemName.Text = TEKST(2197) & " "
        txtBetreft.Focus()
        SetControlsChange(True, 1)

    End Sub

    ''' <summary>
    ''' Only entry nodes ("N1I…") can be deleted, after a confirmation that defaults to No. The slot
    ''' is blanked rather than removed so other nodes keep valid slot numbers, and FormClosing
    ''' compacts the array later.
    ''' </summary>
    Private Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click, tstrpMnDelete.Click
        Dim lsNaam As String = ""
        On Error Resume Next
        lsNaam = Me.treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        If lsNaam.StartsWith("N1I") = True Then

            If MsgBox(TEKST(2196) & " '" & Me.treeOverzicht.SelectedNode.Text & "' " & TEKST(2195),
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If

            Dim liIndex As Integer = CInt(lsNaam.Substring(3))
            gsUitslBepZBE(liIndex) = ""

            treeOverzicht.Nodes.Remove(treeOverzicht.SelectedNode)

            lbChanged = True
            lbVerwijderd = True
        End If

    End Sub

    ''' <summary>
    ''' Selecting the root jumps to its first child, which raises AfterSelect again for that child;
    ''' with no children the fields are cleared and disabled. An entry node loads its slot, so
    ''' "N1I2" loads slot 2.
    ''' </summary>
    Sub treeOverzicht_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        Dim lsNodeName As String = ""
        On Error Resume Next
        lsNodeName = Me.treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        If lsNodeName = "N0" Then
            If treeOverzicht.Nodes.Item(0).Nodes.Count >= 1 Then
                Dim lsNodeProject As TreeNode = treeOverzicht.Nodes.Item(0).Nodes.Item(0)
                treeOverzicht.SelectedNode = lsNodeProject
                lsNodeProject.EnsureVisible()
                lsNodeProject.Expand()
            Else
                LoadUitslBepItem(-1)
            End If
        Else
            If lsNodeName.StartsWith("N1I") = True Then
                Dim liIndex As Integer = CInt(lsNodeName.Substring(3))
                LoadUitslBepItem(liIndex)
            End If
        End If

    End Sub

    Private Sub textbox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txtBetreft.GotFocus, txtReden.GotFocus, txtOmschrijvingVoorkomen.GotFocus
        ShowKeyboard()
    End Sub
    Private Sub textbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    txtBetreft.KeyPress, txtReden.KeyPress, txtOmschrijvingVoorkomen.KeyPress, cmbNaderOnderzoek.KeyPress
        ' '|' separates record fields and '#' separates list items inside a field, so neither
        ' character may be typed.
        If e.KeyChar = "|" Or e.KeyChar = "#" Then e.Handled = True
    End Sub
    Private Sub txtTitel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim txtbx As TextBox = CType(sender, TextBox)
        If txtbx.Name.ToLower = "txttitel" Then
            lblItemName.Text = TEKST(2197) & " " & txtBetreft.Text
        End If
    End Sub

    ''' <summary>
    ''' txtBetreft is a ComboBox despite its prefix; the header label follows its text as the user
    ''' types.
    ''' </summary>
    Private Sub txtBetreft_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBetreft.KeyUp
        Dim cmb As ComboBox = CType(sender, ComboBox)
        If cmb.Name.ToLower = "txtbetreft" Then
            lblItemName.Text = TEKST(2197) & " " & txtBetreft.Text
        End If
    End Sub


    Private Sub textbox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txtBetreft.LostFocus, txtReden.LostFocus, txtOmschrijvingVoorkomen.LostFocus
    End Sub
    Private Sub txtBetreft_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBetreft.SelectedValueChanged
    End Sub


    ''' <summary>
    ''' Any edit enters edit mode, except while gbNietReageren is set during loading.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txtBetreft.TextChanged, txtReden.TextChanged, txtOmschrijvingVoorkomen.TextChanged, cmbNaderOnderzoek.TextChanged
        SetControlsChange(True, 1)
    End Sub


    ''' <summary>
    ''' -1 clears and disables the editors, a positive slot number fills them from gsUitslBepZBE,
    ''' and 0 only clears them. gbNietReageren is held for the whole call so the change handlers
    ''' raised by filling the controls don't enter edit mode.
    ''' </summary>
    Sub LoadUitslBepItem(ByVal liIndexUitslBepRecord As Integer)

        gbNietReageren = True
        lblItemName.Text = ""

        optUitsluiting.Checked = False
        optBeperking.Checked = False
        optAsbestVerdacht.Checked = False
        txtBetreft.Text = ""
        txtReden.Text = ""
        txtOmschrijvingVoorkomen.Text = ""
        cmbNaderOnderzoek.SelectedIndex = -1
        cmbNaderOnderzoek.Text = ""
        lblEnriaID.Text = ""
        lblUniekeID.Text = ""
        Dim lsItemToevoeg As String
        lstFotosVoorUitslBep.Items.Clear()

        ' The applicable-for list is built only once, from gs3Records. Rows in
        ' lstVanToepassingVoor and lstVanToepassingVoorShadow share indexes; the visible list
        ' holds display text and the shadow list holds the raw record.
        If gbComplex Then
            If lstVanToepassingVoorShadow.Items.Count < 1 Then
                lstVanToepassingVoorShadow.Items.Clear()
                With lstVanToepassingVoor.Items
                    .Clear()
                    If giNr3Records > 0 Then
                        For liTel = 1 To giNr3Records
                            lsItemToevoeg = gsRALVORIAGeneral.GetField(gs3Records(liTel), 11) & ": "
                            If gsRALVORIAGeneral.GetField(gs3Records(liTel), 2) = "2" Then
                                lsItemToevoeg &= (gsRALVORIAGeneral.GetField(gs3Records(liTel), 3) & " " &
                                                  gsRALVORIAGeneral.GetField(gs3Records(liTel), 9)).Trim
                            Else
                                lsItemToevoeg &= (gsRALVORIAGeneral.GetField(gs3Records(liTel), 3) & " " &
                                                  gsRALVORIAGeneral.GetField(gs3Records(liTel), 4) &
                                                  gsRALVORIAGeneral.GetField(gs3Records(liTel), 5) &
                                                  gsRALVORIAGeneral.GetField(gs3Records(liTel), 6) & " " &
                                                  gsRALVORIAGeneral.GetField(gs3Records(liTel), 8))
                            End If
                            .Add(lsItemToevoeg)
                            lstVanToepassingVoorShadow.Items.Add(gs3Records(liTel))
                        Next
                    End If
                End With
            End If
            ' Every row starts selected, which is what a new entry gets. A stored entry's own
            ' selection replaces this below.
            If Me.lstVanToepassingVoor.Items.Count > 0 Then
                For li As Integer = 0 To Me.lstVanToepassingVoor.Items.Count - 1
                    Me.lstVanToepassingVoor.SelectedIndices.Add(li)
                Next
            End If
        End If

        Dim lsUitslBepRecordVoorBelasting As String
        If liIndexUitslBepRecord > 0 Then
            lblItemName.Text = TEKST(2197) & " " & GetField(
                gsUitslBepZBE(liIndexUitslBepRecord), 4)

            ' Type "3" checks optAsbestVerdacht only when the ini setting is "1", which is its
            ' default. Otherwise no type option is checked, and Save will ask for one.
            If GetField(gsUitslBepZBE(liIndexUitslBepRecord), 3) = "0" Then
                optUitsluiting.Checked = True
            ElseIf GetField(gsUitslBepZBE(liIndexUitslBepRecord), 3) = "1" Then
                optBeperking.Checked = True
            ElseIf GetField(gsUitslBepZBE(liIndexUitslBepRecord), 3) = "3" Then
                If IniFileShowHideRapportage.GetString("UitsluitingBeperkingBuitenToepassingsGebiedOptie", "Show", "1") = "1" Then
                    optAsbestVerdacht.Checked = True
                End If
            End If
            txtBetreft.Text = GetField(gsUitslBepZBE(liIndexUitslBepRecord), 4)
            txtReden.Text = GetField(gsUitslBepZBE(liIndexUitslBepRecord), 5).Replace("##", vbCrLf)
            txtOmschrijvingVoorkomen.Text = GetField(gsUitslBepZBE(liIndexUitslBepRecord), 6)

            ' Field 7 maps "0" and "2" to "Type A" and "1" to "Type B"; a "2" is already "Type A"
            ' when the second test runs. Any other text is shown unchanged.
            lsUitslBepRecordVoorBelasting = GetField(gsUitslBepZBE(liIndexUitslBepRecord), 7)
            If lsUitslBepRecordVoorBelasting = "0" Or lsUitslBepRecordVoorBelasting = "2" Then lsUitslBepRecordVoorBelasting = "Type A"
            If lsUitslBepRecordVoorBelasting = "1" Or lsUitslBepRecordVoorBelasting = "2" Then lsUitslBepRecordVoorBelasting = "Type B"
            cmbNaderOnderzoek.Text = lsUitslBepRecordVoorBelasting

            lblEnriaID.Text = GetField(gsUitslBepZBE(liIndexUitslBepRecord), 8)
            lblUniekeID.Text = GetField(gsUitslBepZBE(liIndexUitslBepRecord), 9)

            If gbComplex Then
                ' The IDs in field '10 are "#"-terminated, and turning "#" into "|" lets GetField
                ' walk them one by one. The loop stops at the first empty item, and an exception
                ' from GetField counts as empty. Each ID selects the first shadow row whose field
                ' 13 matches, and unmatched IDs are skipped.
                lsUitslBepRecordVoorBelasting = GetField(gsUitslBepZBE(liIndexUitslBepRecord), 11).Replace("#", "|")
                Me.lstVanToepassingVoor.SelectedIndices.Clear()
                Dim liTel As Integer = 0
                Do
                    liTel += 1
                    Dim lsItem As String = ""
                    Try
                        lsItem = gsRALVORIAGeneral.GetField(lsUitslBepRecordVoorBelasting, liTel)
                    Catch ex As Exception
                    End Try
                    If lsItem = "" Then Exit Do

                    For liTel2 As Integer = 0 To Me.lstVanToepassingVoorShadow.Items.Count - 1
                        If gsRALVORIAGeneral.GetField(Me.lstVanToepassingVoorShadow.Items.Item(liTel2).ToString, 13) = lsItem.ToString Then
                            Me.lstVanToepassingVoor.SelectedIndices.Add(liTel2)
                            Exit For
                        End If
                    Next

                Loop
            End If


            ' Only photo records whose second field equals this entry's unique ID are listed, so
            ' an entry without an ID shows no photos.
            lstFotosVoorUitslBep.Items.Clear()
            If lblUniekeID.Text <> "" And giNr19Records > 0 Then
                For li As Integer = 1 To giNr19Records
                    If gs19Records(li).StartsWith("19|" & lblUniekeID.Text & "|") Then
                        lstFotosVoorUitslBep.Items.Add(gs19Records(li))

                    End If
                Next

            End If
            ' FillFotosUitslBeperk is called after every change to lstFotosVoorUitslBep in this
            ' form.
            FotosOnFlowpanel.FillFotosUitslBeperk(-1, Me)

        ElseIf liIndexUitslBepRecord = -1 Then
            EnableVelden(False)
        End If

        gbNietReageren = False

    End Sub

    ''' <summary>
    ''' Turning the fields off also hides the photo panel; turning them on leaves its visibility
    ''' unchanged.
    ''' </summary>
    Sub EnableVelden(ByVal lbModus As Boolean)
        lblItemName.Enabled = lbModus
        lblType.Enabled = lbModus
        lblVanToepassingVoor.Enabled = lbModus
        btnVanToepassingVoorSelect.Enabled = lbModus
        btnVanToepassingVoorDeselect.Enabled = lbModus
        lstVanToepassingVoor.Enabled = lbModus
        optBeperking.Enabled = lbModus
        optUitsluiting.Enabled = lbModus
        optAsbestVerdacht.Enabled = lbModus
        lblBetreft.Enabled = lbModus
        txtBetreft.Enabled = lbModus
        lblReden.Enabled = lbModus
        txtReden.Enabled = lbModus
        lblOmschrijvingVoorkomen.Enabled = lbModus
        txtOmschrijvingVoorkomen.Enabled = lbModus
        lblNaderOnderzoek.Enabled = lbModus
        cmbNaderOnderzoek.Enabled = lbModus

        lblEnriaID.Enabled = lbModus
        lblAfbeelding.Enabled = lbModus
        btnMaakFotoUitslBep.Enabled = lbModus
        btnSelectFotoUitslBep.Enabled = lbModus
        If lbModus = False Then
            flowpanelFotoUitslBep.Visible = lbModus
        End If

    End Sub

    Private Sub tstrpClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpClose.Click
        Me.Close()
    End Sub

    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optUitsluiting.CheckedChanged, optBeperking.CheckedChanged, optAsbestVerdacht.CheckedChanged
        SetControlsChange(True, 1)
    End Sub

    ''' <summary>
    ''' Only the reason button is recognised. Any other sender leaves the title empty and returns
    ''' before lstxtBox is used.
    ''' </summary>
    Private Sub btnStandaardtekstenRedenUitsluitingen_Click(sender As Object, e As EventArgs) Handles btnStandaardtekstenRedenUitsluitingen.Click
        Dim btn As Button = CType(sender, Button)
        Dim lsExtension As String = ""
        Dim lsTitel As String = ""
        Dim lbStandaardTekstenLaden As Boolean
        Dim lstxtBox As TextBox
        If btn.Name = "btnStandaardtekstenRedenUitsluitingen" Then
            lsTitel = TEKST(2950)
            lbStandaardTekstenLaden = True
            lsExtension = "*.UBR"
            lstxtBox = txtReden
        End If
        If lsTitel = "" Then
            Exit Sub
        End If

        Dim lfrm As New InvoerGroot
        With lfrm
            .Text = TEKST(2917) & ": '" & lsTitel & "'"
            .Icon = Opstarten.frmHoofdmenu.Icon
            'Splitter/Opsplitsing
            SetSplitterInvoerGroot(lfrm)

            .lblStandaardTeksten.Enabled = False
            .filStandaardTeksten.Enabled = False

            If lbStandaardTekstenLaden = True Then
                ' Lists the *.UBR files in the folder that contains gsDirConfigCentraal, not in
                ' its subfolders. The picker stays disabled when none are found.
                Dim lsDirStandaardTeksten As String = Path.GetDirectoryName(gsDirConfigCentraal)
                Dim liBlad As Integer

                Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(lsDirStandaardTeksten)
                Dim aryFi As IO.FileInfo() = di.GetFiles(lsExtension, IO.SearchOption.TopDirectoryOnly)
                With .filStandaardTeksten
                    .Items.Clear()
                    If aryFi.Length > 0 Then
                        For liBlad = 1 To aryFi.Length
                            .Items.Add(aryFi(liBlad - 1).Name)
                        Next
                    End If
                End With
                If .filStandaardTeksten.Items.Count > 0 Then
                    .lblStandaardTeksten.Enabled = True
                    .filStandaardTeksten.Enabled = True
                End If
            End If

            .txtGroot.Text = lstxtBox.Text
            .txtGroot.SelectionStart = 0
            .txtGroot.SelectionLength = 0
            .ShowDialog()

            ' The trimmed text is copied back only when cmdOK is disabled after the dialog closes;
            ' otherwise txtReden keeps its old text.
            If .cmdOK.Enabled = False Then
                lstxtBox.Text = Trim(.txtGroot.Text)
            End If

            'Splitter/Opsplitsing
            SaveSplitterInvoerGroot(lfrm)
        End With
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        lfrm.Dispose()
    End Sub


    Private Sub tabpageInventarisatieGegevens_Click(sender As Object, e As EventArgs) Handles tabpageInventarisatieGegevens.Click
    End Sub

    ''' <summary>
    ''' MakeFotoAll returns the new file names as one delimited string. Each name becomes a photo
    ''' record "19|ID|file|Betreft|0|1||NEW|", and the unique ID is created first if needed.
    ''' </summary>
    Private Sub btnMaakFotoUitslBep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaakFotoUitslBep.Click
        Dim btn As Button = CType(sender, Button)
        Dim lsFotos As String
        FotosOnFlowpanel.MakeFotoAll(btn, "", "", lsFotos, Me)
        If lsFotos = "" Then
            'Geen foto gemaakt!
        Else
            Dim liTel As Integer = 0
            Dim lsFoto As String
            Dim lsFotos2 As String = lsFotos
            Do
                liTel += 1
                lsFoto = GetField(lsFotos2, liTel)
                If lsFoto = "" Then Exit Do

                Dim lsFotoToevoeg As String = ""
                If lblUniekeID.Text = "" Then lblUniekeID.Text = Format(Now, "yyyyMMddHHmmss")
                lsFotoToevoeg = "19|" & lblUniekeID.Text & "|" & lsFoto & "|" & txtBetreft.Text & "|0|1||NEW|"

                lstFotosVoorUitslBep.Items.Add(lsFotoToevoeg)

                FotosOnFlowpanel.FillFotosUitslBeperk(-1, Me)

            Loop
            SetControlsChange(True, 1)
        End If


    End Sub
    ''' <summary>
    ''' Thumbnail controls are named by their index in FotosOnFlowpanel's arrays. The file name is
    ''' taken after the last backslash of the image path, and a thumbnail name is turned back into
    ''' its base name. The first list record whose file field matches case-insensitively is removed,
    ''' then the panel is disposed.
    ''' </summary>
    Sub btnThumbUitslBepDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox(TEKST(3023), MsgBoxStyle.Question + MsgBoxStyle.YesNo, gsSoftwareNaam) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim btn As Button = CType(sender, Button)
        Dim lsFoto As String

        Dim liIndexThumb As Integer = CInt(btn.Name)
        Dim lsFotoNaam As String = FotosOnFlowpanel.objThumbUitslBep(liIndexThumb).ImageLocation.Substring(FotosOnFlowpanel.objThumbUitslBep(liIndexThumb).ImageLocation.LastIndexOf("\") + 1)
        Dim lsFilename As String
        Dim lsExtension As String
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsFotoNaam, lsFilename, lsExtension) = True Then
            lsFotoNaam = lsFilename & "." & lsExtension
        End If

        lsFotoNaam = FotosOnFlowpanel.FileNameJHT2JPG(lsFotoNaam)

        For li As Integer = 0 To lstFotosVoorUitslBep.Items.Count - 1
            lsFoto = lstFotosVoorUitslBep.Items(li).ToString
            If GetField(lsFoto, 3).ToLower = lsFotoNaam.ToLower Then
                lstFotosVoorUitslBep.Items.RemoveAt(li)
                SetControlsChange(True, 1)
                Exit For
            End If
        Next

        FotosOnFlowpanel.objThumbUitslBepPnl(liIndexThumb).Dispose()
    End Sub

    ''' <summary>
    ''' Finds this photo's record by its "19|ID|file|" prefix, drops the trailing pipe, and sets the
    ''' in-report field to 1 or 0. That field is GetField 6, which new records set to 1.
    ''' </summary>
    Sub chkThumbUitslBepInRapport_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim chk As CheckBox = CType(sender, CheckBox)
        Dim lsFoto As String

        Dim liIndexThumb As Integer = CInt(chk.Name)
        Dim lsFotoNaam As String = FotosOnFlowpanel.objThumbUitslBep(liIndexThumb).ImageLocation.Substring(FotosOnFlowpanel.objThumbUitslBep(liIndexThumb).ImageLocation.LastIndexOf("\") + 1)
        Dim lsFilename As String
        Dim lsExtension As String
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsFotoNaam, lsFilename, lsExtension) = True Then
            lsFotoNaam = lsFilename & "." & lsExtension
        End If

        lsFotoNaam = FotosOnFlowpanel.FileNameJHT2JPG(lsFotoNaam)

        For li As Integer = 1 To lstFotosVoorUitslBep.Items.Count
            If lstFotosVoorUitslBep.Items.Item(li - 1).ToString.ToLower.StartsWith(("19|" & lblUniekeID.Text & "|" & lsFotoNaam & "|").ToString.ToLower) Then
                lsFoto = lstFotosVoorUitslBep.Items.Item(li - 1).ToString
                lsFoto = lsFoto.Substring(0, lsFoto.Length - 1)
                If chk.Checked Then
                    SetField(lsFoto, 6, "1")
                Else
                    SetField(lsFoto, 6, "0")
                End If
                lstFotosVoorUitslBep.Items.RemoveAt(li - 1)
                lstFotosVoorUitslBep.Items.Insert(li - 1, lsFoto)
                SetControlsChange(True, 1)
                Exit For
            End If
        Next

        ' With several thumbnails selected, the same checked state is copied to the others'
        ' "Opnemen in rapport" boxes. The flag stops the CheckChanged events raised by those
        ' copies from spreading again, and an error on one panel is ignored.
        If FotosOnFlowpanel.gbNietReagerenMultiSelectFlowPanel Then Exit Sub
        Dim liItemsIndex() As Integer
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(flowpanelFotoUitslBep, liItemsIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)

        If Not IsNothing(liItemsIndex) AndAlso liItemsIndex.Count > 0 Then
            Dim objThumb As Panel = Nothing
            objThumb = FotosOnFlowpanel.objThumbUitslBepPnl(liIndexThumb)

            Dim chk1 As CheckBox = CType(sender, CheckBox)
            Dim lbChecked As Boolean = chk1.Checked
            FotosOnFlowpanel.gbNietReagerenMultiSelectFlowPanel = True
            Dim li As Integer
            For li = 0 To liItemsIndex.Count - 1
                Try
                    Dim objThumb1 As Panel = Nothing
                    objThumb1 = CType(flowpanelFotoUitslBep.Controls(liItemsIndex(li)), Panel)
                    If objThumb1.Name <> objThumb.Name Then
                        Dim lii As Integer
                        For lii = 0 To objThumb1.Controls.Count - 1
                            If objThumb1.Controls(lii).Text.ToString.ToLower = "Opnemen in rapport".ToLower Then
                                Dim chkBlok1 As CheckBox = CType(objThumb1.Controls(lii), CheckBox)
                                chkBlok1.Checked = lbChecked
                                Exit For
                            End If
                        Next
                    End If

                Catch ex As Exception
                End Try
            Next
            FotosOnFlowpanel.gbNietReagerenMultiSelectFlowPanel = False
        End If

    End Sub

    ''' <summary>
    ''' Writes the legend into field 4 of the matching photo record when the box loses focus. The
    ''' record is removed and reinserted at the same index, so its list position doesn't change.
    ''' </summary>
    Sub txtThumbUitslBepLegenda_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        HideKeyboard()
        Dim txt As TextBox = CType(sender, TextBox)
        Dim liIndexThumb As Integer = CInt(txt.Name)
        Dim lsFotoNaam As String = FotosOnFlowpanel.objThumbUitslBep(liIndexThumb).ImageLocation.Substring(FotosOnFlowpanel.objThumbUitslBep(liIndexThumb).ImageLocation.LastIndexOf("\") + 1)

        Dim lsFilename As String
        Dim lsExtension As String
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsFotoNaam, lsFilename, lsExtension) = True Then
            lsFotoNaam = lsFilename & "." & lsExtension
        End If

        lsFotoNaam = FotosOnFlowpanel.FileNameJHT2JPG(lsFotoNaam)

        For li As Integer = 1 To lstFotosVoorUitslBep.Items.Count
            If lstFotosVoorUitslBep.Items.Item(li - 1).ToString.ToLower.StartsWith(("19|" & lblUniekeID.Text & "|" & lsFotoNaam & "|").ToString.ToLower) Then
                Dim lsFoto As String = lstFotosVoorUitslBep.Items.Item(li - 1).ToString
                lsFoto = lsFoto.Substring(0, lsFoto.Length - 1)
                SetField(lsFoto, 4, txt.Text)
                lstFotosVoorUitslBep.Items.RemoveAt(li - 1)
                lstFotosVoorUitslBep.Items.Insert(li - 1, lsFoto)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Blocks the delimiter characters and marks the form as edited on every key press, even one
    ''' that changes nothing.
    ''' </summary>
    Sub txtThumbUitslBepLegenda_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "|" Or e.KeyChar = "#" Then e.Handled = True
        SetControlsChange(True, 1)
    End Sub

    Sub txtThumbUitslBepLegenda_gotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowKeyboard()
    End Sub
    ''' <summary>
    ''' Copies the text into the legend box (Tag "legenda") of every selected thumbnail and into the
    ''' matching photo records. The flag keeps the TextChanged events of those boxes from repeating
    ''' the copy.
    ''' </summary>
    Sub txtThumbUitslBepLegenda_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If FotosOnFlowpanel.gbNietReagerenMultiSelectFlowPanel Then Exit Sub

        Dim liItemsIndex() As Integer
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(flowpanelFotoUitslBep, liItemsIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)

        If Not IsNothing(liItemsIndex) AndAlso liItemsIndex.Count > 0 Then
            Dim txtBlok As TextBox = CType(sender, TextBox)
            Dim lstxt As String = txtBlok.Text

            FotosOnFlowpanel.gbNietReagerenMultiSelectFlowPanel = True

            Dim li As Integer
            For li = 0 To liItemsIndex.Count - 1
                Try
                    Dim objthumb1 As Panel = Nothing
                    objthumb1 = CType(flowpanelFotoUitslBep.Controls(liItemsIndex(li)), Panel)

                    Dim lii As Integer
                    For lii = 0 To objthumb1.Controls.Count - 1
                        If IsNothing(objthumb1.Controls(lii).Tag) = False Then
                            If objthumb1.Controls(lii).Tag.ToString.ToLower = "legenda" Then
                                txtBlok = CType(objthumb1.Controls(lii), TextBox)
                                txtBlok.Text = lstxt
                                Dim liAjout As Integer = CInt(txtBlok.Name)
                                Dim lsFotoNaam As String = FotosOnFlowpanel.objThumbUitslBep(liAjout).ImageLocation.Substring(FotosOnFlowpanel.objThumbUitslBep(liAjout).ImageLocation.LastIndexOf("\") + 1)

                                Dim lsFilename As String
                                Dim lsExtension As String
                                If gsRALVORIAAlgemeen.FilenameIsThumb(lsFotoNaam, lsFilename, lsExtension) = True Then
                                    lsFotoNaam = lsFilename & "." & lsExtension
                                End If

                                lsFotoNaam = FotosOnFlowpanel.FileNameJHT2JPG(lsFotoNaam)

                                For ljij As Integer = 1 To lstFotosVoorUitslBep.Items.Count
                                    If lstFotosVoorUitslBep.Items.Item(ljij - 1).ToString.ToLower.StartsWith(("19|" & lblUniekeID.Text & "|" & lsFotoNaam & "|").ToString.ToLower) Then
                                        Dim lsFoto As String = lstFotosVoorUitslBep.Items.Item(ljij - 1).ToString
                                        lsFoto = lsFoto.Substring(0, lsFoto.Length - 1)
                                        SetField(lsFoto, 4, lstxt)
                                        lstFotosVoorUitslBep.Items.RemoveAt(ljij - 1)
                                        lstFotosVoorUitslBep.Items.Insert(ljij - 1, lsFoto)
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                        End If
                    Next

                Catch ex As Exception
                End Try
            Next
            FotosOnFlowpanel.gbNietReagerenMultiSelectFlowPanel = False
        End If
    End Sub

    ''' <summary>
    ''' Selection is held in the panel BackColor: Ctrl toggles it, Shift extends it towards the last
    ''' selected panel, and a plain click clears every selection. A child control is named by index
    ''' and is mapped to its panel first.
    ''' </summary>
    Sub objThumbPanelUitslBep_MouseDown(sender As Object, e As MouseEventArgs)
        Dim objThumb As Control = CType(sender, Control)

        If objThumb.Name.StartsWith("panel") = False Then objThumb = FotosOnFlowpanel.objThumbUitslBepPnl(CInt(objThumb.Name))

        Dim liLastItemIndex As Integer
        If (Control.ModifierKeys And Keys.Control) <> 0 Then
            If objThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel Then
                objThumb.BackColor = flowpanelFotoUitslBep.BackColor
            Else
                objThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
            End If
        ElseIf (Control.ModifierKeys And Keys.Shift) <> 0 Then
            Dim liPanelIndex As Integer = gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItemsDuringSelection(
                flowpanelFotoUitslBep, objThumb.Name.ToString, liLastItemIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)

            Select Case liPanelIndex
                Case Is < 0
                    objThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
                Case Is > -1
                    If liLastItemIndex > -1 Then
                        gsRALVORIAGeneral.FlowLayoutPanelSelectRangeOfItems(flowpanelFotoUitslBep, liPanelIndex, liLastItemIndex,
                                                                       gsRALVORIAAlgemeen.BackColorSelectedPanel)
                    End If
            End Select
        Else
            gsRALVORIAGeneral.FlowLayoutPanelResetSelectedItems(flowpanelFotoUitslBep)
        End If
    End Sub

    ''' <summary>
    ''' SelectFotoAll returns one file name, or "" when nothing was picked.
    ''' </summary>
    Private Sub btnSelectFotoUitslBep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFotoUitslBep.Click
        Dim lsFoto As String = ""
        Dim btn As Button = CType(sender, Button)
        Call FotosOnFlowpanel.SelectFotoAll(btn, lsFoto)
        If lsFoto = "" Then
            'Geen foto geselecteerd!
        Else
            Dim lsFotoToevoeg As String = ""
            If lblUniekeID.Text = "" Then lblUniekeID.Text = Format(Now, "yyyyMMddHHmmss")
            lsFotoToevoeg = "19|" & lblUniekeID.Text & "|" & lsFoto & "|" & txtBetreft.Text & "|0|1||NEW|"
            lstFotosVoorUitslBep.Items.Add(lsFotoToevoeg)

            FotosOnFlowpanel.FillFotosUitslBeperk(-1, Me)
            SetControlsChange(True, 1)
        End If

    End Sub

    Private Sub flowpanelFotoUitslBep_DragDrop(sender As Object, e As DragEventArgs) Handles flowpanelFotoUitslBep.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            lsDragDrop(sender, e)
        Else
        End If
    End Sub

    ''' <summary>
    ''' A move of this form's own drag type keeps the effect unchanged; files are accepted as a
    ''' copy, and anything else is refused.
    ''' </summary>
    Private Sub flowpanelFotoUitslBep_DragEnter(sender As Object, e As DragEventArgs) Handles flowpanelFotoUitslBep.DragEnter
        If e.AllowedEffect = DragDropEffects.Move AndAlso e.Data.GetDataPresent(Me.dragtype) Then
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub SplitContainer1_DragEnter(sender As Object, e As DragEventArgs) Handles SplitContainer1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Each dropped file with a listed image extension gets a destination name in
    ''' gsDirProjectAktueel from DragAndDropBepaalFilenaam. It is added as a photo record only if
    ''' that file then exists there. Other extensions and failed copies are collected and reported
    ''' after the loop.
    ''' </summary>
    Private Sub lsDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles SplitContainer1.DragDrop, SplitContainer1.Panel2.DragDrop
        Dim lsNaamDestination As String
        Dim lsItemUitsluBep As String = ""
        Dim lbOverwrite As Boolean = False
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim lsNaam As String

            Dim lsStartName As String = sender.name.ToString
            Dim lsFotosNietToegevoegd As String = ""
            For Each lsNaam In e.Data.GetData(DataFormats.FileDrop)
                Dim lbNietGevondenFileTypeFotos As Boolean = True
                If lsNaam.ToLower.EndsWith(".jpg".ToLower) Or lsNaam.ToLower.EndsWith(".jpeg".ToLower) Or
                        lsNaam.ToLower.EndsWith(".png".ToLower) Or lsNaam.ToLower.EndsWith(".bmp".ToLower) Or
                        lsNaam.ToLower.EndsWith(".dib".ToLower) Or
                        lsNaam.ToLower.EndsWith(".wmf".ToLower) Or lsNaam.ToLower.EndsWith(".ico".ToLower) Or
                        lsNaam.ToLower.EndsWith(".wpg".ToLower) Or lsNaam.ToLower.EndsWith(".cgm".ToLower) Or
                        lsNaam.ToLower.EndsWith(".eps".ToLower) Or lsNaam.ToLower.EndsWith(".tif".ToLower) Or
                        lsNaam.ToLower.EndsWith(".pcx".ToLower) Or lsNaam.ToLower.EndsWith(".gif".ToLower) Or
                        lsNaam.ToLower.EndsWith(".pct".ToLower) Or lsNaam.ToLower.EndsWith(".adi".ToLower) Or
                        lsNaam.ToLower.EndsWith(".plt".ToLower) Or lsNaam.ToLower.EndsWith(".dxf".ToLower) Or
                        lsNaam.ToLower.EndsWith(".cdr".ToLower) Or lsNaam.ToLower.EndsWith(".hgl".ToLower) Or
                        lsNaam.ToLower.EndsWith(".hpg".ToLower) Or lsNaam.ToLower.EndsWith(".pcd".ToLower) Or
                        lsNaam.ToLower.EndsWith(".pic".ToLower) Or lsNaam.ToLower.EndsWith(".tga".ToLower) Or
                        lsNaam.ToLower.EndsWith(".svg".ToLower) Then
                Else
                    Dim lsNameFotoNietgevonden As String = lsNaam.Substring(lsNaam.LastIndexOf("\") + 1)
                    lsFotosNietToegevoegd &= lsNameFotoNietgevonden & "|"
                    lbNietGevondenFileTypeFotos = False
                End If

                If lbNietGevondenFileTypeFotos = True Then
                    lsNaamDestination = gsRALVORIAAlgemeen.DragAndDropBepaalFilenaam(lsNaam, gsDirProjectAktueel, lbOverwrite, "")
                    If System.IO.File.Exists(gsDirProjectAktueel & lsNaamDestination) = True Then
                        If lblUniekeID.Text = "" Then lblUniekeID.Text = Format(Now, "yyyyMMddHHmmss")
                        Dim lsFotoToevoeg As String = "19|" & lblUniekeID.Text & "|" & lsNaamDestination & "|" & txtBetreft.Text & "|0|1||NEW|"
                        lstFotosVoorUitslBep.Items.Add(lsFotoToevoeg)

                        FotosOnFlowpanel.FillFotosUitslBeperk(-1, Me)
                        SetControlsChange(True, 1)
                    Else
                        lsItemUitsluBep &= lsNaamDestination.Substring(5) & "|"
                    End If
                End If
            Next

            ' The "|"-joined names become a bulleted list: "a.txt|b.doc|" loses its last pipe,
            ' then each remaining pipe becomes a line break followed by "     - ".
            If lsFotosNietToegevoegd <> "" Then
                lsFotosNietToegevoegd = lsFotosNietToegevoegd.Substring(0, lsFotosNietToegevoegd.Length - 1)
                lsFotosNietToegevoegd = lsFotosNietToegevoegd.Replace("|", vbCrLf & "     - ")
                MsgBox(TEKST(2897) & " " & TEKST(2903) & "     - " & lsFotosNietToegevoegd,
           MsgBoxStyle.Information, gsSoftwareNaam)
            End If

            If lsItemUitsluBep <> "" Then
                lsItemUitsluBep = lsItemUitsluBep.Substring(0, lsItemUitsluBep.Length - 1)
                lsItemUitsluBep = lsItemUitsluBep.Replace("|", vbCrLf & "     - ")
                MsgBox(TEKST(2904) & "     - " & lsItemUitsluBep,
                      MsgBoxStyle.Information, gsSoftwareNaam)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Changing the selection counts as an edit, except while LoadUitslBepItem selects rows with
    ''' gbNietReageren set.
    ''' </summary>
    Private Sub lstVanToepassingVoor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstVanToepassingVoor.SelectedIndexChanged
        SetControlsChange(True, 1)
    End Sub

    ''' <summary>
    ''' One handler serves both buttons, told apart by a case-insensitive match on the sender name.
    ''' </summary>
    Private Sub btnVanToepassingVoorSelect_Click(sender As Object, e As EventArgs) Handles btnVanToepassingVoorSelect.Click, btnVanToepassingVoorDeselect.Click
        If sender.name.ToString.ToLower = "btnVanToepassingVoorDeselect".ToLower Then
            lstVanToepassingVoor.SelectedIndices.Clear()
        Else
            If Me.lstVanToepassingVoor.Items.Count > 0 Then
                For li As Integer = 0 To Me.lstVanToepassingVoor.Items.Count - 1
                    Me.lstVanToepassingVoor.SelectedIndices.Add(li)
                Next
            End If
        End If
    End Sub


End Class
