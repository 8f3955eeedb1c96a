' Maintains the shared list of validation-measurement records. gsValidatiemetingen holds one
' pipe-delimited string per record at indexes 1 to giNrValidatiemetingen, and treeOverzicht shows
' each record as a child of the "N0" root, with the node named "N1I" plus its array index.
' Selecting a node loads that string into the text boxes through LoadValidatiemetingen. Any edit
' enables Save and Cancel and locks the tree until one of them is pressed. Save rebuilds the
' string from the boxes, Delete blanks it, and closing compacts out the blanked slots before
' frmInspectie is told to refresh. The document field is filled only by dropping or picking a
' file, which is copied into gsDirProjectAktueel under a project-prefixed name.
Imports System.ComponentModel
Imports System.IO
Imports System.Data.SqlClient
Imports RALVORIA.Asbestos
Imports MelleRia.General_2017

Public Class ValidatieMetingen
    Dim lbStartup As Boolean = True
    ''' <summary>
    ''' Either "EDIT" or "ADD". Save appends a new array slot only in "ADD", and Cancel skips its
    ''' confirmation question only in "ADD"; both reset it to "EDIT".
    ''' </summary>
    Dim lsModus As String = "EDIT"
    ''' <summary>
    ''' Set by a successful Save or Delete; only then does closing push the array back to
    ''' frmInspectie.
    ''' </summary>
    Dim lbChanged As Boolean = False
    ''' <summary>
    ''' Set by Delete so that closing knows blanked slots exist and must be squeezed out of the
    ''' array.
    ''' </summary>
    Dim lbVerwijderd As Boolean = False
    Dim dragcursor As Cursor
    Dim dragtype As Type
    ''' <summary>
    ''' Stays -1 unless a caller sets StartupScreenIndex; Load resizes and centres the window only
    ''' in the -1 case.
    ''' </summary>
    Dim liStartupScreenIndex As Integer = -1
    Public WriteOnly Property StartupScreenIndex() As Integer
        Set(ByVal value As Integer)
            liStartupScreenIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Closing is refused without a message while Save is enabled, so an edit must be saved or
    ''' cancelled before the form can close.
    ''' </summary>
    Private Sub Validatiemetingen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If btnOpslaan.Enabled Then
            e.Cancel = True
            Exit Sub
        End If

        If lbChanged Then

            If lbVerwijderd Then
                ' Compaction example: with three slots "a", "", "c", the loop keeps "a" and "c",
                ' giTeller ends at 2, and the array is rebuilt as slots 1="a" and 2="c".
                Dim giTeller As Integer = 0
                ' Starts with only slot 0, which is never filled, so the temporary copy keeps the
                ' same 1-based layout as gsValidatiemetingen.
                Dim gsTempArray(giTeller) As String

                If giNrValidatiemetingen > 0 Then
                    For i As Integer = 1 To giNrValidatiemetingen
                        If gsValidatiemetingen(i) <> "" Then
                            giTeller += 1
                            ReDim Preserve gsTempArray(giTeller)
                            gsTempArray(giTeller) = gsValidatiemetingen(i)
                        End If
                    Next i
                End If

                giNrValidatiemetingen = giTeller
                ' ReDim without Preserve empties the array, which is why the kept records were
                ' first copied into gsTempArray.
                ReDim gsValidatiemetingen(giNrValidatiemetingen)
                If giTeller > 0 Then
                    For i As Integer = 1 To giTeller
                        gsValidatiemetingen(i) = gsTempArray(i)
                    Next i
                End If
            End If
            ' Runs only after something was saved or deleted, and after any compaction above, so
            ' frmInspectie is handed the final array.
            frmInspectie.FillValidatiemetingen()
            frmInspectie.SetControlsProjectChange(True, 0)
        End If
    End Sub
    Private Sub Validatiemetingen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmHoofdmenu.Icon
        Me.Text = TEKST(3208)
        btnOpslaan.Text = TEKST(2204)
        btnCancel.Text = TEKST(7)
        btnAdd.Text = TEKST(2205)
        tabpageGegevens.Text = TEKST(3209)
        btnDelete.Text = TEKST(2210)
        tstrpClose.Text = TEKST(2211)
        tstrpMnAdd.Text = TEKST(2212)
        tstrpMnAdd.ToolTipText = TEKST(2212)
        tstrpMnDelete.Text = TEKST(2213)
        tstrpMnDelete.ToolTipText = TEKST(2213)

        lblCode.Text = TEKST(3210)
        lblDatumUitvoering.Text = TEKST(3211)
        lblUitgevoerdDoor.Text = TEKST(3212)
        lblDocument.Text = TEKST(3213)
        lblOmschrijving.Text = TEKST(3214)

        If liStartupScreenIndex > -1 Then
        Else
            ' With a 1920x1080 primary screen the window becomes 1536x864 and is placed at
            ' (192,108), centring it.
            Dim bnds As Rectangle = Screen.PrimaryScreen.Bounds
            Me.Width = bnds.Width * (0.8)
            Me.Height = bnds.Height * (0.8)
            Me.Location = New Point((bnds.Width - bnds.Width * (0.8)) / 2, (bnds.Height - bnds.Height * (0.8)) / 2)
        End If

        SplitContainer1.Panel1MinSize = 260
        SplitContainer1.SplitterDistance = 350

        ' The tab control is sized against the Save button's position and then anchored on all
        ' sides, so it follows later resizes of the form.
        With tabInventarisatie
            .Left = 5 : .Top = 42
            .Height = btnOpslaan.Top - 63
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
            .Width = SplitContainer1.Panel2.Width - 20
            .Visible = True
        End With

        Dim lsKeuze As String = ""
        ' SelectedNode is Nothing when no node is selected; the error is ignored and lsKeuze stays
        ' "".
        On Error Resume Next
        lsKeuze = treeOverzicht.SelectedNode.Name
        On Error GoTo 0

        ' With no selection and no records yet, the fields are cleared and disabled so that
        ' nothing can be typed before Add is pressed.
        If lsKeuze = "" And treeOverzicht.Nodes(0).Nodes.Count = 0 Then
            LoadValidatiemetingen(-1)
        End If

    End Sub
    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A new, unsaved record is dropped without asking; discarding edits to an existing record
        ' needs a Yes.
        If lsModus = "ADD" Then
        Else
            If MsgBox(TEKST(2214), MsgBoxStyle.Question + MsgBoxStyle.YesNo, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Dim liIndexValidatiemetingRecord As Integer

        Dim lsKeuze As String = ""
        If treeOverzicht.SelectedNode IsNot Nothing Then lsKeuze = treeOverzicht.SelectedNode.Name
        ' The root or no selection means there is no record to restore, so the fields are cleared;
        ' otherwise the index follows "N1I", e.g. "N1I4".Substring(3) gives 4, and that record is
        ' reloaded from its stored string, discarding the edits.
        If lsKeuze = "N0" Or lsKeuze = "" Then
            liIndexValidatiemetingRecord = -1
        Else
            liIndexValidatiemetingRecord = CType(lsKeuze.Substring(3), Integer)
        End If

        LoadValidatiemetingen(liIndexValidatiemetingRecord)
        lsModus = "EDIT"
        SetControlsChange(False, 1)

    End Sub
    Private Sub btnOpslaan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpslaan.Click

        ' Code and description are required; the first empty one is reported and focused, and
        ' nothing is stored.
        If txtCode.Text.Trim = "" Then
            MsgBox(TEKST(3200), MsgBoxStyle.Information, gsSoftwareNaam)
            If txtCode.CanFocus Then txtCode.Focus()
            Exit Sub
        End If

        If txtOmschrijving.Text.Trim = "" Then
            MsgBox(TEKST(3201), MsgBoxStyle.Information, gsSoftwareNaam)
            If txtOmschrijving.CanFocus Then txtOmschrijving.Focus()
            Exit Sub
        End If

        Dim liIndexValidatiemetingRecord As Integer
        Dim lsKeuze As String = Nothing

        If lsModus = "ADD" Then
            ' ADD grows the array by one and uses the new count as the index: with 3 records the
            ' new one goes to slot 4 and gets node "N1I4".
            giNrValidatiemetingen += 1
            ReDim Preserve gsValidatiemetingen(giNrValidatiemetingen)
            liIndexValidatiemetingRecord = giNrValidatiemetingen
        Else
            ' The tree is disabled while editing, so the selected node is still the record that
            ' was loaded.
            lsKeuze = treeOverzicht.SelectedNode.Name
            liIndexValidatiemetingRecord = CType(lsKeuze.Substring(3), Integer)
        End If

        ' The record is rebuilt in full: "34|" followed by code, date, executor, document,
        ' description and unique ID, each ending in "|". A description typed as two lines "x" and
        ' "y" is stored as "x##y", keeping the record on one line.
        gsValidatiemetingen(liIndexValidatiemetingRecord) = "34|"
        gsValidatiemetingen(liIndexValidatiemetingRecord) += txtCode.Text & "|"
        gsValidatiemetingen(liIndexValidatiemetingRecord) += txtDatumUitvoering.Text & "|"
        gsValidatiemetingen(liIndexValidatiemetingRecord) += txtUitgevoerdDoor.Text & "|"
        gsValidatiemetingen(liIndexValidatiemetingRecord) += txtDocument.Text & "|"
        gsValidatiemetingen(liIndexValidatiemetingRecord) += txtOmschrijving.Text.Replace(vbCrLf, "##") & "|"

        ' The ID is stamped once, at the first save, as 14 digits from the current time; later
        ' saves keep it because LoadValidatiemetingen fills lblUniekeID from the stored record.
        If lblUniekeID.Text = "" Then
            lblUniekeID.Text = Format(Now, "yyyyMMddHHmmss")
        End If

        gsValidatiemetingen(liIndexValidatiemetingRecord) += lblUniekeID.Text & "|"

        ' The form returns to browse mode before the tree changes, because the tree is disabled
        ' during editing.
        SetControlsChange(False, 1)
        lbChanged = True

        ' node toevoegen
        If lsModus = "ADD" Then
            ' The new node is added under the root and then selected; the selection raises
            ' AfterSelect, which reloads the fields from the string just written.
            treeOverzicht.Nodes("N0").Nodes.Add("N1I" & liIndexValidatiemetingRecord.ToString, Trim(txtCode.Text))
            ' selecteer nieuwe node
            Dim gefilterd() As TreeNode = treeOverzicht.Nodes.Find("N1I" & liIndexValidatiemetingRecord.ToString, True)
            If gefilterd.Length > 0 Then
                treeOverzicht.SelectedNode = gefilterd(0)
                gefilterd(0).EnsureVisible()
                gefilterd(0).Expand()
            End If
        ElseIf lsModus = "EDIT" Then
            Dim tn1 As TreeNode
            ' In edit mode the existing node, found by the name read above, only gets its text
            ' updated to the new code.
            tn1 = treeOverzicht.Nodes("N0").Nodes(lsKeuze)
            tn1.Text = Trim(txtCode.Text)
        End If
        lsModus = "EDIT"

    End Sub
    ''' <summary>
    ''' True puts the form into edit state (Save and Cancel on, tree, toolbar, Add and Delete off);
    ''' False does the reverse. liTabActive is not used here.
    ''' </summary>
    Public Sub SetControlsChange(ByVal lbModus As Boolean, ByVal liTabActive As Short)
        Dim liTab As Short

        ' LoadValidatiemetingen sets gbNietReageren while it fills the boxes, so the TextChanged
        ' events it causes do not switch the form into edit state.
        If gbNietReageren Then Exit Sub

        If lbModus = False Then
        Else
        End If

        btnOpslaan.Enabled = lbModus
        btnCancel.Enabled = lbModus
        treeOverzicht.Enabled = (lbModus = False)
        ToolStrip1.Enabled = (lbModus = False)
        btnAdd.Enabled = (lbModus = False)
        btnDelete.Enabled = (lbModus = False)

    End Sub
    Private Sub Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpMnAdd.Click, btnAdd.Click
        lsModus = "ADD"
        ' This clears and disables the fields; EnableVelden must come after it to turn them back
        ' on for typing.
        LoadValidatiemetingen(-1)

        EnableVelden(True)
        lblItemName.Text = TEKST(2197) & " "
        txtCode.Focus()
        SetControlsChange(True, 1)

    End Sub
    Private Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tstrpMnDelete.Click, btnDelete.Click
        Dim liIndexValidatiemetingRecord As Integer
        Dim lsKeuze As String = ""
        ' SelectedNode may be Nothing; lsKeuze then stays "" and nothing is deleted.
        On Error Resume Next
        lsKeuze = treeOverzicht.SelectedNode.Name
        On Error GoTo 0
        ' Only record nodes can be deleted; the root "N0" is ignored.
        If lsKeuze.StartsWith("N1I") Then
            If MsgBox(TEKST(2196) & " '" & treeOverzicht.SelectedNode.Text & "' " & TEKST(2195), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            Else
                liIndexValidatiemetingRecord = CType(lsKeuze.Substring(3), Integer)
                ' The slot is blanked rather than removed, so the indexes in the other nodes'
                ' names stay valid until closing compacts the array.
                gsValidatiemetingen(liIndexValidatiemetingRecord) = ""
                treeOverzicht.Nodes.Remove(treeOverzicht.SelectedNode)
                lbChanged = True
                lbVerwijderd = True
            End If
        End If

    End Sub
    Public Sub treeOverzicht_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        Dim lsKeuze As String = ""
        On Error Resume Next
        lsKeuze = treeOverzicht.SelectedNode.Name
        On Error GoTo 0

        ' Selecting the root jumps to the first record, whose selection runs this handler again
        ' with an "N1I" name; with no records the fields are cleared and disabled.
        If lsKeuze = "N0" Then
            If treeOverzicht.Nodes(0).Nodes.Count >= 1 Then
                Dim treenode1 As TreeNode = treeOverzicht.Nodes(0).Nodes(0)
                treeOverzicht.SelectedNode = treenode1
                treenode1.EnsureVisible()
                treenode1.Expand()
            Else
                LoadValidatiemetingen(-1)
            End If
        ElseIf lsKeuze.StartsWith("N1I") Then
            Dim liIndexValidatiemetingRecord As Integer = CType(lsKeuze.Substring(3), Integer)
            LoadValidatiemetingen(liIndexValidatiemetingRecord)
        End If
    End Sub
    Private Sub textbox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.GotFocus, txtDatumUitvoering.GotFocus, txtUitgevoerdDoor.GotFocus, txtOmschrijving.GotFocus
    End Sub
    Private Sub textbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress, txtDatumUitvoering.KeyPress, txtUitgevoerdDoor.KeyPress, txtOmschrijving.KeyPress
        ' "|" separates fields in a stored record and "##" stands for a line break, so both
        ' characters are refused while typing.
        If CType(e.KeyChar, String) = "|" Or CType(e.KeyChar, String) = "#" Then
            e.Handled = True
        End If
    End Sub
    Private Sub textbox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.LostFocus, txtDatumUitvoering.LostFocus, txtUitgevoerdDoor.LostFocus, txtDocument.LostFocus, txtOmschrijving.LostFocus
        HideKeyboard()
    End Sub
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDatumUitvoering.TextChanged, txtUitgevoerdDoor.TextChanged, txtDocument.TextChanged, txtOmschrijving.TextChanged
        ' Maps the sender to its own text box so that the same clean-up serves all five fields.
        If sender.name.ToString.ToLower <> "dtpDatum".ToLower And sender.name.ToString.ToLower <> "chkOpnemenRapport".ToLower Then
            Dim tb1 As TextBox = CType(sender, System.Windows.Forms.TextBox)

            Dim tb As TextBox = Nothing
            If tb1.Name = "txtCode" Then
                tb = txtCode
            ElseIf tb1.Name = "txtDocument" Then
                tb = txtDocument
            ElseIf tb1.Name = "txtOmschrijving" Then
                tb = txtOmschrijving
            ElseIf tb1.Name = "txtDatumUitvoering" Then
                tb = txtDatumUitvoering
            ElseIf tb1.Name = "txtUitgevoerdDoor" Then
                tb = txtUitgevoerdDoor
            End If

            ' Catches text that arrived without KeyPress, such as pasted text: "a|b#c" becomes
            ' "abc" with the caret at the end. Setting Text raises this event again, but the
            ' second pass finds nothing to strip.
            If tb.Text.IndexOf("|") > -1 Or tb.Text.IndexOf("#") > -1 Then
                Try
                    tb.Text = tb.Text.Replace("|", "")
                    tb.Text = tb.Text.Replace("#", "")
                    tb.SelectionStart = tb.Text.Length
                Catch ex As Exception
                End Try
            End If
        End If
        ' Any text change enters edit state, except while gbNietReageren is set during loading.
        SetControlsChange(True, 1)
    End Sub
    ''' <summary>
    ''' An index above 0 loads that record, -1 clears and disables the fields, and 0 only clears
    ''' them. Fields are read from positions 2 to 7, in the order btnOpslaan_Click writes them after
    ''' the leading "34".
    ''' </summary>
    Public Sub LoadValidatiemetingen(liIndexValidatiemetingRecord As Integer)
        gbNietReageren = True

        lblItemName.Text = ""
        txtCode.Text = ""
        txtDatumUitvoering.Text = ""
        txtUitgevoerdDoor.Text = ""
        txtDocument.Text = ""
        txtOmschrijving.Text = ""
        lblUniekeID.Text = ""

        If liIndexValidatiemetingRecord > 0 Then
            lblItemName.Text = TEKST(2197) & " " & GetField(gsValidatiemetingen(liIndexValidatiemetingRecord), 2)
            txtCode.Text = GetField(gsValidatiemetingen(liIndexValidatiemetingRecord), 2)
            txtDatumUitvoering.Text = GetField(gsValidatiemetingen(liIndexValidatiemetingRecord), 3)
            txtUitgevoerdDoor.Text = GetField(gsValidatiemetingen(liIndexValidatiemetingRecord), 4)
            txtDocument.Text = GetField(gsValidatiemetingen(liIndexValidatiemetingRecord), 5)
            ' Reverses the "##" encoding, so stored "x##y" shows again as two lines.
            txtOmschrijving.Text = GetField(gsValidatiemetingen(liIndexValidatiemetingRecord), 6).Replace("##", vbCrLf)
            lblUniekeID.Text = GetField(gsValidatiemetingen(liIndexValidatiemetingRecord), 7)
        ElseIf liIndexValidatiemetingRecord = -1 Then
            EnableVelden(False)
        End If
        gbNietReageren = False

    End Sub
    Public Sub EnableVelden(ByVal lbModus As Boolean)
        lblItemName.Enabled = lbModus
        lblCode.Enabled = lbModus
        txtCode.Enabled = lbModus
        lblDatumUitvoering.Enabled = lbModus
        txtDatumUitvoering.Enabled = lbModus
        lblUitgevoerdDoor.Enabled = lbModus
        txtUitgevoerdDoor.Enabled = lbModus
        lblDocument.Enabled = lbModus
        txtDocument.Enabled = lbModus
        btnSelectDocument.Enabled = lbModus
        btnOpenDocument.Enabled = lbModus

        lblOmschrijving.Enabled = lbModus
        txtOmschrijving.Enabled = lbModus

    End Sub
    Private Sub tstrpClose_Click(sender As Object, e As EventArgs) Handles tstrpClose.Click
        Me.Close()
    End Sub
    Private Sub txtCode_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCode.KeyUp
        ' Keeps the header in step with the code while typing, before anything is saved.
        lblItemName.Text = TEKST(2197) & " " & txtCode.Text
    End Sub
    ''' <summary>
    ''' A file drop keeps only the first .pdf, .doc or .docx file, because of Exit For. An HTML drop
    ''' is handed to DragAndDropMaakHTMLBestand, which fills the same candidate list and can return
    ''' a temporary file path in HTMLbestand.
    ''' </summary>
    Private Sub txtDocument_DragDrop(sender As Object, e As DragEventArgs) Handles txtDocument.DragDrop
        Dim lsFilename As String
        Dim HTMLbestand, bestandsnaamNieuw, lsGevondenBestanden As String
        HTMLbestand = ""
        bestandsnaamNieuw = ""
        Dim lbGevonden As Boolean = False
        Dim lbHtml As Boolean = False

        Dim giTeller As Integer = 0
        Dim gsBestandStart(giTeller) As String

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim arrFiles As Array = CType(e.Data.GetData(DataFormats.FileDrop), Array)
            For Each strSourceFileName As String In arrFiles
                If strSourceFileName.ToLower.EndsWith(".pdf") Or strSourceFileName.ToLower.EndsWith(".doc") Or strSourceFileName.ToLower.EndsWith(".docx") Then
                    giTeller += 1
                    ReDim Preserve gsBestandStart(giTeller)
                    gsBestandStart(giTeller) = strSourceFileName
                    Exit For
                End If
            Next

            lbGevonden = True

        ElseIf e.Data.GetDataPresent(DataFormats.Html) Then
            lbGevonden = gsRALVORIAAlgemeen.DragAndDropMaakHTMLBestand(sender, e, giTeller, gsBestandStart, gsDirProject, HTMLbestand, TEKST(2905), TEKST(2906))
            lbHtml = True
        End If

        lsGevondenBestanden = ""
        ' Each candidate's name is worked out by DragAndDropBepaalFilenaam. The first one that
        ' exists in gsDirProjectAktueel becomes the document and ends the loop; names that do not
        ' exist are collected for a message.
        If lbGevonden And giTeller > 0 Then
            For teller = 1 To giTeller

                lsFilename = gsBestandStart(teller)

                bestandsnaamNieuw = gsRALVORIAAlgemeen.DragAndDropBepaalFilenaam(lsFilename, gsDirProjectAktueel, lbHtml, gsProjnaam)
                If System.IO.File.Exists(gsDirProjectAktueel & bestandsnaamNieuw) Then
                    txtDocument.Text = bestandsnaamNieuw
                    Exit For
                Else
                    lsGevondenBestanden &= (bestandsnaamNieuw.Substring(5) & "|")
                End If
            Next
            If lsGevondenBestanden <> "" Then
                ' The trailing "|" is dropped and each remaining "|" becomes a line break with a
                ' dash, so "a|b|" is listed as "a", then "     - b".
                lsGevondenBestanden = lsGevondenBestanden.Substring(0, lsGevondenBestanden.Length - 1)
                lsGevondenBestanden = lsGevondenBestanden.Replace("|", vbCrLf & "     - ")
                MsgBox(TEKST(2904) & "     - " & lsGevondenBestanden, MsgBoxStyle.Information, gsSoftwareNaam)
            End If
        End If

        ' The temporary HTML file is removed after use, and any failure to delete it is ignored.
        If HTMLbestand <> "" Then
            Try
                File.SetAttributes(HTMLbestand, FileAttributes.Normal)
                File.Delete(HTMLbestand)
            Catch ex As Exception
            End Try
        End If

    End Sub
    Private Sub txtDocument_DragEnter(sender As Object, e As DragEventArgs) Handles txtDocument.DragEnter
        ' Copy is offered when any dropped file has an accepted extension, or when HTML is
        ' dragged; other data is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim arrFiles As Array = CType(e.Data.GetData(DataFormats.FileDrop), Array)
            For Each strSourceFileName As String In arrFiles
                If strSourceFileName.ToLower.EndsWith(".pdf") Or strSourceFileName.ToLower.EndsWith(".doc") Or strSourceFileName.ToLower.EndsWith(".docx") Then
                    e.Effect = DragDropEffects.Copy
                End If
            Next

        ElseIf e.Data.GetDataPresent(DataFormats.Html) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub txtDocument_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDocument.KeyPress
        ' Every keystroke is swallowed, so the document name can be set only by dropping or
        ' picking a file.
        e.Handled = True
    End Sub
    Private Sub SelectDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDocument.Click
        Dim lsFilename As String = ""
        Dim lsFilter As String = ""
        Dim lsTitle As String = ""
        Dim lsStartDir As String = ""
        Dim lsExt As String = ""
        Dim lbGetFoldername As Boolean = False
        Dim tb As TextBox = Nothing
        Dim lsExt2 As String = ""
        Dim liTeller As Integer
        ' The button's name decides the dialog title, the start folder and the filter.
        Dim lsWelkeKnop As String = CType(sender, Button).Name
        If lsWelkeKnop = "btnSelectDocument" Then
            lsTitle = TEKST(3203)
            lsFilename = txtDocument.Text
            lsStartDir = ""
            ' A stored path such as "C:\d\x.pdf" is split into start folder "C:\d\" and name
            ' "x.pdf". A bare file name leaves the start folder empty, so the folder remembered in
            ' the ini file, or else gsDirProject, is used.
            If lsFilename <> "" Then
                If lsFilename.LastIndexOf("\") > -1 Then
                    lsStartDir = lsFilename.Substring(0, lsFilename.LastIndexOf("\") + 1)
                    lsFilename = lsFilename.Substring(lsFilename.LastIndexOf("\") + 1)
                End If
            End If
            If lsStartDir = "" Then
                lsStartDir = IniFileAsbestIni.GetAppSetting("Last", "SelectFileValidatiemeting", gsDirProject)
            Else
            End If
            tb = txtDocument
            lsExt = "FILE"
            lsFilter = "PDF of Word bestanden|*.PDF;*.DOC;*.DOCX"
        End If
        If lsExt = "DIR" Then
            Dim OpenDirDialog = FolderBrowserDialog1
            With OpenDirDialog
                .Description = lsTitle
                .SelectedPath = lsFilename
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If lsWelkeKnop = "btnBrowseDirDatabase" Or lsWelkeKnop = "btnBrowseDirConfigCentraal" Then
                        If ProperPath(lsFilename).ToLower <> ProperPath(.SelectedPath).ToLower Then
                            gbConfigFromStart = True
                        End If
                    End If
                    tb.Text = ProperPath(.SelectedPath)
                End If
            End With
        Else
            Dim OpenBestandDialog = Me.OpenFileDialog1
            With OpenBestandDialog
                .Title = TEKST(3204)
                .CheckFileExists = True
                .Multiselect = False
                .RestoreDirectory = True
                .Filter = lsFilter
                .FileName = lsFilename
                .InitialDirectory = lsStartDir
                If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Only the file name is kept and it gets the project prefix: with project "P",
                    ' "rapport.pdf" becomes "P_rapport.pdf", while "P_rapport.pdf" stays as it is.
                    lsFilename = .FileName.Substring(.FileName.LastIndexOfAny({"\"c, "/"c}) + 1)

                    If lsFilename.StartsWith(gsProjnaam & "_") = False Then
                        lsFilename = gsProjnaam & "_" & lsFilename
                    End If

                    ' Existing copies are never overwritten: if "P_rapport.pdf" exists,
                    ' "P_rapport_1.pdf", "P_rapport_2.pdf" and so on are tried until a free name
                    ' is found.
                    If File.Exists(gsDirProjectAktueel & lsFilename) Then
                        lsExt2 = lsFilename.Substring(lsFilename.LastIndexOf(".") + 1)
                        lsFilename = lsFilename.Substring(0, lsFilename.LastIndexOf("."))
                        liTeller = 0
                        Do While True
                            liTeller += 1
                            If Not File.Exists(gsDirProjectAktueel & lsFilename & "_" & liTeller.ToString & "." & lsExt2) Then
                                lsFilename = lsFilename & "_" & liTeller.ToString & "." & lsExt2
                                Exit Do
                            End If

                        Loop
                    End If
                    ' The chosen file is copied into the project folder, and the box stores only
                    ' the name relative to gsDirProjectAktueel.
                    File.Copy(.FileName, gsDirProjectAktueel & lsFilename)
                    If lsWelkeKnop = "btnSelectDocument" Then
                        ' The source folder, with its trailing backslash or slash, is remembered as the
                        ' start folder for the next pick.
                        IniFileAsbestIni.WriteString("Last", "SelectFileValidatiemeting", .FileName.Substring(0, .FileName.LastIndexOfAny({"\"c, "/"c}) + 1))
                    End If
                    tb.Text = lsFilename
                End If
            End With
        End If
    End Sub
    Private Sub btnOpenDocument_Click(sender As Object, e As EventArgs) Handles btnOpenDocument.Click
        Try
            Dim lsFilenaam As String = txtDocument.Text
            ' The name is tried as it stands first, then relative to the project folder; the shell
            ' open, or any error it raises, then gets whichever path was found.
            If Not File.Exists(lsFilenaam) Then
                If File.Exists(gsDirProjectAktueel & lsFilenaam) Then
                    lsFilenaam = gsDirProjectAktueel & txtDocument.Text
                End If
            End If
            gsRALVORIAGeneral.OpenWithShell(lsFilenaam)
        Catch ex As Exception
            MsgBox("Document kan niet getoond worden: " & ex.Message, MsgBoxStyle.Information, gsSoftwareNaam)
        End Try
    End Sub
    Private Sub btnStandaardtekstenToelichting_Click(sender As Object, e As EventArgs) Handles btnStandaardtekstenToelichting.Click
        Dim lbGroot As Boolean

        Dim gsExt As String = ""
        Dim gsTitel As String = ""
        Dim lsWelkeKnop As String = CType(sender, Button).Name
        Dim txtTextBox As TextBox = Nothing
        Dim lsDir As String
        ' Only this button sets a title; any other sender leaves it empty and the handler returns.
        If lsWelkeKnop = "btnStandaardtekstenToelichting" Then
            gsTitel = TEKST(3221)
            lbGroot = True
            gsExt = "*.VAL"
            txtTextBox = txtOmschrijving
        End If

        If gsTitel = "" Then Exit Sub

        Dim Invoer1 As New InvoerGroot
        With Invoer1
            .Text = TEKST(2917) & ": '" & gsTitel & "'"
            .Icon = frmHoofdmenu.Icon
            SetSplitterInvoerGroot(Invoer1)
            .lblStandaardTeksten.Enabled = False
            .filStandaardTeksten.Enabled = False
            If lbGroot Then
                ' The *.VAL files in the folder part of gsDirConfigCentraal are listed as standard
                ' texts; the list and its label stay disabled when no such file exists.
                lsDir = Path.GetDirectoryName(gsDirConfigCentraal)
                Dim folder As New DirectoryInfo(lsDir)
                Dim files As FileInfo() = folder.GetFiles(gsExt, SearchOption.TopDirectoryOnly)

                With Invoer1.filStandaardTeksten
                    .Items.Clear()
                    If files.Length > 0 Then
                        For j As Integer = 1 To files.Length
                            .Items.Add(files(j - 1).Name)
                        Next
                    End If
                End With
                If Invoer1.filStandaardTeksten.Items.Count > 0 Then
                    Invoer1.lblStandaardTeksten.Enabled = True
                    Invoer1.filStandaardTeksten.Enabled = True
                End If

            End If

            .txtGroot.Text = txtTextBox.Text
            .txtGroot.SelectionStart = 0
            .txtGroot.SelectionLength = 0
            .ShowDialog()

            ' The edited text is copied back, trimmed, only when the dialog's cmdOK is disabled
            ' after it closes; otherwise the description is left unchanged.
            If .cmdOK.Enabled = False Then
                txtTextBox.Text = Trim(.txtGroot.Text)
            End If

        End With

        ' The splitter position is saved after the dialog closes and before it is disposed, so it
        ' can be restored the next time.
        SaveSplitterInvoerGroot(Invoer1)
        Invoer1.Dispose()
    End Sub

End Class
