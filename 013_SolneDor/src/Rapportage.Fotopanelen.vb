' Backs part of the Rapportage form: it saves the user's own variables to a read-only .VBL file
' beside the project file, fills list boxes from global record arrays, and opens the desk-research
' editor. It also handles drag-and-drop reordering of thumbnail panels in three flow panels and
' keeps the photo buttons positioned under those panels. Each visible list has a parallel
' "Schaduw"/"Shadow" list at the same positions, holding the 1-based record number (or the file
' name), so a selected index leads back to the array entry. A drag is driven through the shared
' fields dragtype and dragcursor: MouseDown sets them, then DragEnter, GiveFeedback and DragDrop
' read them. Edits are reported through SetControlsProjectChange, SetControlsRuimteChange or
' SetControlsBronChange.
Imports System.IO
Imports SolneDor.Opstarten

Partial Public Class Rapportage

    ''' <summary>
    ''' Stores the edited value of the selected variable, then rewrites the whole .VBL file from the
    ''' VBLENAME, VBLETEXT, VBLENrRows and VBLEVAL arrays, slots 1 to NVARSTORED.
    ''' </summary>
    Private Sub btnEigenvariabelenEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEigenvariabelenEdit.Click
        ' Store values and write to varible file

        Dim i, Filenr As Integer
        Dim ncol, nrow As Integer

        ' SelectedIndex is 0-based but the variable arrays are used from 1, so the third list item
        ' (index 2) maps to slot 3.
        ncol = OWNVLST.SelectedIndex + 1
        If txtEigenvariabelen1Line.Visible Then VBLEVAL(ncol) = txtEigenvariabelen1Line.Text
        ' If both text boxes are visible, the multi-line value wins because it is assigned last.
        If txtEigenvariabelenMulti.Visible Then VBLEVAL(ncol) = txtEigenvariabelenMulti.Text

        ' When NVARSTORED is 0, nothing is written and any existing .VBL file is left as it is.
        If NVARSTORED > 0 Then
            ' Write VBL file
            If File.Exists(gsAPRFilenaam.Substring(0, gsAPRFilenaam.Length - 4) & ".VBL") Then
                ' The file name is gsAPRFilenaam with its last four characters replaced, so
                ' "Proj.xyz" becomes "Proj.VBL". The ReadOnly attribute set by the previous save
                ' would block File.Delete, so it is cleared first.
                File.SetAttributes(gsAPRFilenaam.Substring(0, gsAPRFilenaam.Length - 4) & ".VBL", FileAttributes.Normal)
                File.Delete(gsAPRFilenaam.Substring(0, gsAPRFilenaam.Length - 4) & ".VBL")
            End If
            ' nrow is used as a failure flag here: if FileOpen raises, handler L1 sets it to 1 and
            ' the write block below is skipped.
            nrow = 0
            Filenr = FreeFile()
            On Error GoTo L1
            FileOpen(Filenr, gsAPRFilenaam.Substring(0, gsAPRFilenaam.Length - 4) & ".VBL", OpenMode.Output)
            On Error GoTo 0
            If nrow = 0 Then
                ' From here a failing PrintLine does not stop the loop, so the file is still
                ' closed and marked read-only.
                On Error Resume Next
                ' Each variable takes four lines: name, text plus "#|$#|" plus row count, value,
                ' and a DLIM separator line, as the project's opening reads them.
                For i = 1 To NVARSTORED
                    PrintLine(Filenr, VBLENAME(i))
                    PrintLine(Filenr, VBLETEXT(i) & "#|$#|" & VBLENrRows(i))
                    PrintLine(Filenr, VBLEVAL(i))
                    PrintLine(Filenr, DLIM)
                Next
                FileClose(Filenr)
                ' The file is left read-only, which is why the next save must clear the attribute
                ' before deleting it.
                File.SetAttributes(gsAPRFilenaam.Substring(0, gsAPRFilenaam.Length - 4) & ".VBL", FileAttributes.ReadOnly)
                On Error GoTo 0
            End If
        End If

        ' Needed so that normal flow does not run into the L1 handler.
        Exit Sub
L1:
        nrow = 1
        ' Execution continues with the statement after the failed FileOpen, so the nrow test then
        ' sees 1.
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears both lists before refilling them so that their positions stay aligned. The visible
    ''' list shows field 2 of each record, and the shadow list holds the record number i. With zero
    ''' records, both lists stay empty.
    ''' </summary>
    Sub FillBronnenDeskresearch()
        Dim i As Integer

        lstDeskresearchbron.Items.Clear()
        lstDeskresearchbronSchaduw.Items.Clear()
        If giNrDeskresearchRecords > 0 Then
            For i = 1 To giNrDeskresearchRecords
                lstDeskresearchbron.Items.Add(AlgemeenGebruiktAsbestSoftware.GetField(gsDeskresearchRecords(i), 2))
                lstDeskresearchbronSchaduw.Items.Add(i.ToString)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as FillBronnenDeskresearch, but the visible text is field 9 of each record.
    ''' </summary>
    Sub FillEerderUitgevoerdOnderzoek()
        Dim i As Integer


        lstEerderUitgevoerdOnderzoek.Items.Clear()
        lstEerderUitgevoerdOnderzoekSchaduw.Items.Clear()
        If giNrEerderUitgevoerdOnderzoek > 0 Then
            For i = 1 To giNrEerderUitgevoerdOnderzoek
                lstEerderUitgevoerdOnderzoek.Items.Add(AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 9))
                lstEerderUitgevoerdOnderzoekSchaduw.Items.Add(i.ToString)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same list/shadow pattern, using field 2 of each record.
    ''' </summary>
    Sub FillDigitaleInformatiedragers()
        Dim i As Integer

        lstDigInformatiedragers.Items.Clear()
        lstDigInformatiedragersSchaduw.Items.Clear()
        If giNrDigitaleInformatiedragers > 0 Then
            For i = 1 To giNrDigitaleInformatiedragers
                lstDigInformatiedragers.Items.Add(AlgemeenGebruiktAsbestSoftware.GetField(gsDigitaleInformatiedragers(i), 2))
                lstDigInformatiedragersSchaduw.Items.Add(i.ToString)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same list/shadow pattern, using field 2 of each record.
    ''' </summary>
    Sub FillValidatiemetingen()
        Dim i As Integer

        lstValidatieMetingen.Items.Clear()
        lstValidatieMetingenSchaduw.Items.Clear()
        If giNrValidatiemetingen > 0 Then
            For i = 1 To giNrValidatiemetingen
                lstValidatieMetingen.Items.Add(AlgemeenGebruiktAsbestSoftware.GetField(gsValidatiemetingen(i), 2))
                lstValidatieMetingenSchaduw.Items.Add(i.ToString)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Here the shadow list holds the file name itself rather than a record number.
    ''' </summary>
    Sub FillGegenereerdeRapporten()
        Dim i As Integer

        lstGegenereerdeRapporten.Items.Clear()
        lstGegenereerdeRapportenSchaduw.Items.Clear()
        If giNrGegenereerdeRapporten > 0 Then
            For i = 1 To giNrGegenereerdeRapporten
                lstGegenereerdeRapporten.Items.Add(gsGegenereerdeRapporten(i))
                lstGegenereerdeRapportenSchaduw.Items.Add(gsGegenereerdeRapporten(i))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds a file name only if an equal string is not already in the array; the check covers every
    ''' element, slot 0 included. The array grows by one per new name, and the lists are rebuilt.
    ''' DoEvents lets the list repaint at once.
    ''' </summary>
    Sub voegGegenereerdRapportToe(Filename As String)
        Dim sfilename As String
        For Each sfilename In gsGegenereerdeRapporten
            If sfilename = Filename Then
                Exit Sub
            End If
        Next
        giNrGegenereerdeRapporten += 1
        ReDim Preserve gsGegenereerdeRapporten(giNrGegenereerdeRapporten)
        gsGegenereerdeRapporten(giNrGegenereerdeRapporten) = Filename
        FillGegenereerdeRapporten()
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' A file dragged in from outside goes to lsDragDrop. Otherwise the dragged thumbnail is moved
    ''' to the child index of the control under the cursor. Screen coordinates e.X and e.Y are
    ''' converted to panel coordinates first. A drop on empty panel space changes nothing. Because
    ''' the panel lays out its children in index order, the visible order changes too.
    ''' </summary>
    Private Sub flowpanelProject_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles flowpanelProject.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            lsDragDrop(sender, e)
            Exit Sub
        End If
        Dim d As Control = e.Data.GetData(dragtype)
        Dim o As Control = DirectCast(flowpanelProject.GetChildAtPoint(flowpanelProject.PointToClient(New Point(e.X, e.Y))), Control)
        If Not o Is Nothing Then
            Dim intCtrlIndex As Integer = flowpanelProject.Controls.GetChildIndex(o)
            flowpanelProject.Controls.SetChildIndex(d, intCtrlIndex)


            ' Flags the project as changed so that the new photo order is treated as an edit.
            SetControlsProjectChange(True, 0)
        End If
    End Sub

    Private Sub flowpanelRuimte_AutoSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles flowpanelRuimte.AutoSizeChanged

    End Sub

    ''' <summary>
    ''' Same reordering as the project panel, but it reports the change through
    ''' SetControlsRuimteChange.
    ''' </summary>
    Private Sub flowpanelRuimte_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles flowpanelRuimte.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            lsDragDrop(sender, e)
            Exit Sub
        End If
        Dim d As Control = e.Data.GetData(dragtype)
        Dim o As Control = DirectCast(flowpanelRuimte.GetChildAtPoint(flowpanelRuimte.PointToClient(New Point(e.X, e.Y))), Control)
        If Not o Is Nothing Then
            Dim intCtrlIndex As Integer = flowpanelRuimte.Controls.GetChildIndex(o)
            flowpanelRuimte.Controls.SetChildIndex(d, intCtrlIndex)

            SetControlsRuimteChange(True, 1)
        End If
    End Sub
    ''' <summary>
    ''' Same reordering as the project panel, but it reports the change through
    ''' SetControlsBronChange.
    ''' </summary>
    Private Sub flowpanelBron_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles flowpanelBron.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            lsDragDrop(sender, e)
            Exit Sub
        End If
        Dim d As Control = e.Data.GetData(dragtype)
        Dim o As Control = DirectCast(flowpanelBron.GetChildAtPoint(flowpanelBron.PointToClient(New Point(e.X, e.Y))), Control)
        If Not o Is Nothing Then
            Dim intCtrlIndex As Integer = flowpanelBron.Controls.GetChildIndex(o)
            flowpanelBron.Controls.SetChildIndex(d, intCtrlIndex)

            SetControlsBronChange(True, 2)
        End If
    End Sub
    ''' <summary>
    ''' Shared by all three panels. Move is offered only when the source allows exactly Move and
    ''' carries data of the type stored in dragtype, which the MouseDown handlers guarantee.
    ''' External file drags get Copy. Anything else gets None, so no DragDrop follows.
    ''' </summary>
    Private Sub flowpanelProject_DragEnter(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles flowpanelProject.DragEnter, flowpanelRuimte.DragEnter, flowpanelBron.DragEnter
        If (e.AllowedEffect = DragDropEffects.Move) AndAlso _
                e.Data.GetDataPresent(dragtype) Then
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'Windows is trying to drop a file
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Default cursors are turned off so that the thumbnail image built in MouseDown stays as the
    ''' cursor during the drag.
    ''' </summary>
    Private Sub flowpanelProject_GiveFeedback(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles flowpanelProject.GiveFeedback
        e.UseDefaultCursors = False
        Cursor.Current = dragcursor
    End Sub
    ''' <summary>
    ''' The sender may be the panel itself or a child control inside it. A child is resolved to its
    ''' panel through objThumbProjectPnl by name. Ctrl toggles that panel's selection, Shift extends
    ''' a range, and a plain click clears the earlier selection. Every path then starts a drag of
    ''' the panel.
    ''' </summary>
    Sub objThumbPanelProject_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim intCtrlIndex As Integer
        Dim ctrlThumb As Control = sender

        If Not ctrlThumb.Name.StartsWith("panel") Then
            ctrlThumb = objThumbProjectPnl(ctrlThumb.Name)
        End If

        ' ModifierKeys And Keys.Control is non-zero, and therefore True, only while Ctrl is held.
        If (Control.ModifierKeys And Keys.Control) Then
            'Pas de selectie interactief aan
            If ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel Then
                ctrlThumb.BackColor = flowpanelProject.BackColor
            Else
                ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
            End If


        ElseIf (Control.ModifierKeys And Keys.Shift) Then
            'teken een rechthoek == is ook interactief
            Dim sCtrlIndex As Integer
            ' A negative result marks only the clicked panel. Otherwise the range between
            ' sCtrlIndex and intCtrlIndex is coloured, but only when intCtrlIndex is not negative.
            sCtrlIndex = gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItemsDuringSelection(flowpanelProject, ctrlThumb.Name.ToString, intCtrlIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)     'hier staat wat van buitenaf gebeurt
            Select Case sCtrlIndex
                Case Is < 0 'meer dan 2 controls geselecteerd
                    ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
                    GoTo restart_dragdrop
                Case Is > -1
                    If intCtrlIndex > -1 Then
                        gsRALVORIAGeneral.FlowLayoutPanelSelectRangeOfItems(flowpanelProject, sCtrlIndex, intCtrlIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)
                    End If
            End Select
        Else
            'voorgaande selectie loslaten
            gsRALVORIAGeneral.FlowLayoutPanelResetSelectedItems(flowpanelProject)

        End If

' All three branches arrive here, so a drag starts even after a Ctrl or Shift click.
restart_dragdrop:
        ' dan de drag and drop enz. uitvoeren
        Dim hDragIcon As IntPtr
        ' The thumbnail is drawn into a bitmap, turned into an icon handle and wrapped in a
        ' Cursor. Using disposes the bitmap, but the icon handle lives on until it is destroyed
        ' after the drag.
        Using bmp As New Bitmap(ctrlThumb.Width, ctrlThumb.Height)
            ctrlThumb.DrawToBitmap(bmp, New Rectangle(Point.Empty, ctrlThumb.Size))
            hDragIcon = bmp.GetHicon()
            dragcursor = New Cursor(hDragIcon)
        End Using

        ' DragEnter and DragDrop look up the dragged data by this type.
        dragtype = ctrlThumb.GetType()
        ' DoDragDrop returns only when the drag ends, so the cursor is disposed after the drop
        ' handler has run.
        flowpanelProject.DoDragDrop(ctrlThumb, DragDropEffects.Move)
        dragcursor.Dispose()
        ' The handle from Bitmap.GetHicon must be released by the caller; disposing the Cursor
        ' does not do it.
        If Type.GetType("Mono.Runtime") Is Nothing Then DestroyDragIcon(hDragIcon)
    End Sub
    ''' <summary>
    ''' Same selection and drag logic as objThumbPanelProject_MouseDown, applied to flowpanelRuimte
    ''' and the objThumbRuimtePnl lookup.
    ''' </summary>
    Sub objThumbPanelRuimte_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim intCtrlIndex As Integer
        Dim ctrlThumb As Control = sender

        If Not ctrlThumb.Name.StartsWith("panel") Then
            ctrlThumb = objThumbRuimtePnl(ctrlThumb.Name)
        End If

        ' dan de drag and drop enz. uitvoeren

        If (Control.ModifierKeys And Keys.Control) Then
            'Pas de selectie interactief aan
            If ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel Then
                ctrlThumb.BackColor = flowpanelRuimte.BackColor
            Else
                ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
            End If


        ElseIf (Control.ModifierKeys And Keys.Shift) Then
            'teken een rechthoek == is ook interactief
            Dim sCtrlIndex As Integer
            sCtrlIndex = gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItemsDuringSelection(flowpanelRuimte, ctrlThumb.Name.ToString, intCtrlIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)     'hier staat wat van buitenaf gebeurt
            Select Case sCtrlIndex
                Case Is < 0 'meer dan 2 controls geselecteerd
                    ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
                    GoTo restart_dragdrop
                Case Is > -1
                    If intCtrlIndex > -1 Then
                        gsRALVORIAGeneral.FlowLayoutPanelSelectRangeOfItems(flowpanelRuimte, sCtrlIndex, intCtrlIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)
                    End If
            End Select

        Else
            'voorgaande selectie loslaten
            gsRALVORIAGeneral.FlowLayoutPanelResetSelectedItems(flowpanelRuimte)

        End If

restart_dragdrop:


        Dim hDragIcon As IntPtr
        ' Same cursor-from-thumbnail construction as in the project handler; the icon handle is
        ' freed after DoDragDrop returns.
        Using bmp As New Bitmap(ctrlThumb.Width, ctrlThumb.Height)
            ctrlThumb.DrawToBitmap(bmp, New Rectangle(Point.Empty, ctrlThumb.Size))
            hDragIcon = bmp.GetHicon()
            dragcursor = New Cursor(hDragIcon)
        End Using

        dragtype = ctrlThumb.GetType()
        flowpanelRuimte.DoDragDrop(ctrlThumb, DragDropEffects.Move)
        dragcursor.Dispose()
        If Type.GetType("Mono.Runtime") Is Nothing Then DestroyDragIcon(hDragIcon)
    End Sub

    ''' <summary>
    ''' Same selection and drag logic as objThumbPanelProject_MouseDown, applied to flowpanelBron
    ''' and the objThumbBronPnl lookup.
    ''' </summary>
    Sub objThumbPanelBron_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim intCtrlIndex As Integer
        Dim ctrlThumb As Control = sender

        If Not ctrlThumb.Name.StartsWith("panel") Then
            ctrlThumb = objThumbBronPnl(ctrlThumb.Name)
        End If

        If (Control.ModifierKeys And Keys.Control) Then
            'Pas de selectie interactief aan
            If ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel Then
                ctrlThumb.BackColor = flowpanelBron.BackColor
            Else
                ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
            End If


        ElseIf (Control.ModifierKeys And Keys.Shift) Then
            'teken een rechthoek == is ook interactief
            Dim sCtrlIndex As Integer
            sCtrlIndex = gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItemsDuringSelection(flowpanelBron, ctrlThumb.Name.ToString, intCtrlIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)     'hier staat wat van buitenaf gebeurt
            Select Case sCtrlIndex
                Case Is < 0 'meer dan 2 controls geselecteerd
                    ctrlThumb.BackColor = gsRALVORIAAlgemeen.BackColorSelectedPanel
                    GoTo restart_dragdrop
                Case Is > -1
                    If intCtrlIndex > -1 Then
                        gsRALVORIAGeneral.FlowLayoutPanelSelectRangeOfItems(flowpanelBron, sCtrlIndex, intCtrlIndex, gsRALVORIAAlgemeen.BackColorSelectedPanel)
                    End If
            End Select

        Else
            'voorgaande selectie loslaten
            gsRALVORIAGeneral.FlowLayoutPanelResetSelectedItems(flowpanelBron)

        End If

        ' dan de drag and drop enz. uitvoeren
restart_dragdrop:


        Dim hDragIcon As IntPtr
        ' Same cursor-from-thumbnail construction; the bitmap is disposed here and the icon handle
        ' after the drag.
        Using bmp As New Bitmap(ctrlThumb.Width, ctrlThumb.Height)
            ctrlThumb.DrawToBitmap(bmp, New Rectangle(Point.Empty, ctrlThumb.Size))
            hDragIcon = bmp.GetHicon()
            dragcursor = New Cursor(hDragIcon)
        End Using

        dragtype = ctrlThumb.GetType()
        flowpanelBron.DoDragDrop(ctrlThumb, DragDropEffects.Move)
        dragcursor.Dispose()
        If Type.GetType("Mono.Runtime") Is Nothing Then DestroyDragIcon(hDragIcon)
    End Sub
    ' Windows only: Mono's user32 has no DestroyIcon, so the drags above call it on Windows alone.
    Private Declare Function DestroyDragIcon Lib "user32.dll" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Covers the other two panels, for the same reason as flowpanelProject_GiveFeedback.
    ''' </summary>
    Private Sub flowpanelRuimte_GiveFeedback(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles flowpanelRuimte.GiveFeedback, flowpanelBron.GiveFeedback
        e.UseDefaultCursors = False
        Cursor.Current = dragcursor
    End Sub

    ''' <summary>
    ''' Works on frmInspectie's controls, not on this form's. With photos present, the buttons sit
    ''' 10 pixels under the panel, so Top 100 and Height 200 give 310. The panel is shown only when
    ''' the ini key RuimteFotoAfbeelding under Show reads "1"; the default "0" keeps it hidden.
    ''' Without photos, the buttons move under the label and the panel is hidden.
    ''' </summary>
    Private Sub flowpanelRuimte_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles flowpanelRuimte.SizeChanged
        Dim haschildren As Boolean = False
        On Error Resume Next
        haschildren = frmInspectie.flowpanelRuimte.HasChildren
        On Error GoTo 0
        On Error Resume Next
        ' On Error Resume Next is active again here, so errors in either branch are skipped.
        If haschildren Then
            frmInspectie.btnRuimteSelectFoto.Top = frmInspectie.flowpanelRuimte.Top + frmInspectie.flowpanelRuimte.Height + 10
            frmInspectie.btnRuimteMaakFoto.Top = frmInspectie.btnRuimteSelectFoto.Top
            frmInspectie.flowpanelRuimte.Visible = False
            If IniFileShowHideRapportage.GetString("RuimteFotoAfbeelding", "Show", "0") = "1" Then
                frmInspectie.flowpanelRuimte.Visible = True
            End If
        Else
            On Error Resume Next
            frmInspectie.btnRuimteSelectFoto.Top = frmInspectie.lblRuimteAfbeelding.Top + 10
            frmInspectie.btnRuimteMaakFoto.Top = frmInspectie.btnRuimteSelectFoto.Top
            frmInspectie.flowpanelRuimte.Visible = False
            On Error GoTo 0

        End If
    End Sub

    ''' <summary>
    ''' Unlike the Ruimte variant, a panel with photos is always shown, and the empty case puts the
    ''' buttons 30 pixels under the label. On Error Resume Next stays active in both branches.
    ''' </summary>
    Private Sub flowpanelProject_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles flowpanelProject.SizeChanged
        Dim haschildren As Boolean = False
        On Error Resume Next
        haschildren = frmInspectie.flowpanelProject.HasChildren
        On Error Resume Next
        If haschildren Then
            frmInspectie.btnProjectSelectFoto.Top = frmInspectie.flowpanelProject.Top + frmInspectie.flowpanelProject.Height + 10
            frmInspectie.btnProjectMaakFoto.Top = frmInspectie.btnProjectSelectFoto.Top
            frmInspectie.flowpanelProject.Visible = True
        Else
            On Error Resume Next
            frmInspectie.btnProjectSelectFoto.Top = frmInspectie.lblProjectAfbeelding.Top + 30
            frmInspectie.btnProjectMaakFoto.Top = frmInspectie.btnProjectSelectFoto.Top
            frmInspectie.flowpanelProject.Visible = False
            On Error GoTo 0
        End If
    End Sub
    ''' <summary>
    ''' On Error GoTo 0 runs before the If, so errors in the has-children branch are not suppressed
    ''' here, unlike the other two panels.
    ''' </summary>
    Private Sub flowpanelBron_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles flowpanelBron.SizeChanged
        Dim haschildren As Boolean = False
        On Error Resume Next
        haschildren = frmInspectie.flowpanelBron.HasChildren
        On Error GoTo 0
        If haschildren Then
            frmInspectie.btnBronSelectFoto.Top = frmInspectie.flowpanelBron.Top + frmInspectie.flowpanelBron.Height + 10
            frmInspectie.btnBronMaakFoto.Top = frmInspectie.btnBronSelectFoto.Top
            frmInspectie.flowpanelBron.Visible = True
        Else
            On Error Resume Next
            frmInspectie.btnBronSelectFoto.Top = frmInspectie.lblBronAfbeelding.Top + 10
            frmInspectie.btnBronMaakFoto.Top = frmInspectie.btnBronSelectFoto.Top
            frmInspectie.flowpanelBron.Visible = False
            On Error GoTo 0
        End If
    End Sub

    ''' <summary>
    ''' Reuses the edit path by passing a temporary Button with the edit button's name, because
    ''' btnDeskresearchbron_Click decides what to do from the sender's name.
    ''' </summary>
    Private Sub lstDeskresearchbron_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDeskresearchbron.DoubleClick
        Dim btn As New Button
        btn.Name = "btnDeskresearchbronEdit"
        btnDeskresearchbron_Click(btn, e)
    End Sub

    Private Sub lstDeskresearchbron_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDeskresearchbron.SelectedIndexChanged


    End Sub

    ''' <summary>
    ''' Add and Edit both open a new Deskresearchbronnen dialog. Edit also records the shadow record
    ''' number of the selected item in iCurItem. Delete needs a selection, removes that record
    ''' through RemoveRecord, refills the lists and flags the project as changed. A sender name that
    ''' matches none of the three falls through to the dialog.
    ''' </summary>
    Sub btnDeskresearchbron_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeskresearchbronEdit.Click, btnDeskresearchbronAdd.Click, btnDeskresearchbronDelete.Click
        Dim btn As Button = CType(sender, Button)
        Dim NewChan As String
        Dim iCurItem As Integer = -1
        ' Names are compared in lower case. Delete removes the selected record without the form.
        If LCase(btn.Name) = "btndeskresearchbronadd" Then NewChan = "NEW" : GoTo deskresearchbrongeest
        If LCase(btn.Name) = "btndeskresearchbronedit" Then
            NewChan = "CHANGE"
            ' If Edit runs with nothing selected, iCurItem stays -1 and the dialog selects the
            ' first item, just as for Add.
            If lstDeskresearchbron.SelectedIndex > -1 Then iCurItem = CInt(lstDeskresearchbronSchaduw.Items(lstDeskresearchbron.SelectedIndex))
            GoTo deskresearchbrongeest
        End If
        If LCase(btn.Name) = "btndeskresearchbrondelete" Then
            If lstDeskresearchbron.SelectedIndex < 0 Then Exit Sub
            ' The record number from the shadow list is passed, not the list position. The refill
            ' after removal renumbers the shadow entries.
            RALVORIA.Asbestos.ComplexAddresses.RemoveRecord(gsDeskresearchRecords, giNrDeskresearchRecords, CInt(lstDeskresearchbronSchaduw.Items(lstDeskresearchbron.SelectedIndex)))
            FillBronnenDeskresearch()
            SetControlsProjectChange(True, 0)
            Exit Sub
        End If
deskresearchbrongeest:

        Dim DAResearchBron As New Deskresearchbronnen


        With DAResearchBron

            .lblConclusie.Text = "Conclusie:"

            'Fill ComboBox with Types
            With .cmbType.Items
                .Clear()
                ' cmbType and lstTypeShadow are filled in the same order, so a combo index gives
                ' the matching type code in the shadow list.
                Dim iNrTypeDeskresearchItems As Integer = liNrTypeDeskresearchItems
                If iNrTypeDeskresearchItems > 0 Then
                    For i As Integer = 1 To iNrTypeDeskresearchItems
                        .Add(lsTypeDeskresearchItems(i).Omschrijving)
                        DAResearchBron.lstTypeShadow.Items.Add(lsTypeDeskresearchItems(i).Type)
                    Next
                End If
            End With


            ' Every type-specific field is hidden before ShowHide.SetControlsDeskresearch runs.
            .txtDocument.Visible = False
            .txtHerkomstDocument.Visible = False
            .txtTelefoonnummer.Visible = False
            .txtNaamGeinterviewde.Visible = False
            .txtFunctie.Visible = False
            .txtConclusie.Visible = False

            .lblDocument.Visible = False
            .lblHerkomstDocument.Visible = False
            .lblTelefoonnummer.Visible = False
            .lblFunctie.Visible = False
            .lblConclusie.Visible = False

            .btnOpenDocument.Visible = False
            .btnTakePicture.Visible = False
            .btnSelectDocument.Visible = False
            .btnEditRALVORIAMarker.Visible = False
            .txtNaamGeinterviewde.Visible = False
            .lblNaamGeinterviewde.Visible = False
            .lblGevalideerd.Visible = False
            .pnlGevalideerd.Visible = False

            .lblJaar.Visible = False
            .txtJaar.Visible = False

            ShowHide.SetControlsDeskresearch(DAResearchBron)

            ' The background fields are hidden after that call, so they always end up hidden
            ' whatever the call did.
            .lblbgverbouwingsjaar.Visible = False
            .txtbgVerbouwingsJaar.Visible = False
            .lblbgMogelijkeAsbest.Visible = False
            .txtbgMogelijkeAsbest.Visible = False
            .lblbgPlannen.Visible = False
            .txtbgPlannen.Visible = False
            .lblbgEerdereInventarisatie.Visible = False
            .lblbgEerdereSanering.Visible = False
            .txtbgEerdereInventarisatie.Visible = False
            .txtbgEerdereSanering.Visible = False
            .btnStandaardTekstenEerdereInventarisatie.Visible = False
            .btnStandaardTekstenEerdereSanering.Visible = False
            .lblbgGeenInfo.Visible = False
            .chkbbgGeenInfo.Visible = False


            ' The root node is keyed "N0". Each child is keyed "N1I" plus its record number, so
            ' record 4 becomes "N1I4", and the selected item is later found by that key.
            With .treeOverzicht
                .Nodes.Clear()

                'Maak nodes

                .Nodes.Add("N0", "Items voor deskresearch")

                If lstDeskresearchbron.Items.Count > 0 Then

                    'Put added branches in tree
                    For i As Integer = 1 To lstDeskresearchbron.Items.Count
                        .Nodes("N0").Nodes.Add(("N1I" & (lstDeskresearchbronSchaduw.Items(i - 1).ToString)), (lstDeskresearchbron.Items(i - 1).ToString))
                    Next
                End If


                ' Find with searchAllChildren returns the root node, and expanding it shows every
                ' item.
                Dim children1() As TreeNode = .Nodes.Find("N0", True)
                If children1.Length > 0 Then
                    Dim foundNode1 As TreeNode = children1(0)
                    foundNode1.EnsureVisible()
                    foundNode1.Expand()
                End If

                ' Keeps the selected node highlighted even when the tree does not have focus.
                .HideSelection = False

                ' For Edit with a selection, the node of the selected record is chosen. In every
                ' other case the first child is chosen, if there is one.
                If iCurItem > -1 Then
                    If lstDeskresearchbron.SelectedIndex > -1 Then
                        Dim children As TreeNode() = .Nodes.Find("N1I" & (lstDeskresearchbronSchaduw.Items(lstDeskresearchbron.SelectedIndex).ToString), True)
                        If children.Length > 0 Then
                            Dim foundNode As TreeNode = children(0)
                            .SelectedNode = foundNode
                            foundNode.EnsureVisible()
                            foundNode.Expand()
                        End If
                    End If
                Else
                    ' The first item is selected whenever there is one.
                    If .Nodes(0).Nodes.Count > 0 Then
                        Dim objNode2 As TreeNode = .Nodes(0).Nodes(0)
                        .SelectedNode = objNode2
                        objNode2.EnsureVisible()
                        objNode2.Expand()
                    End If
                End If
            End With

            ' When the form's screen index is found, the dialog is sized to 80% of the smallest
            ' screen and placed at the top-left of this form's screen, so a 1920x1080 screen gives
            ' 1536x864.
            Dim iIndexFormularScreen As Integer = gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)
            .StartupScreenIndex = iIndexFormularScreen
            If iIndexFormularScreen > -1 Then
                With gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen
                    DAResearchBron.Width = .Width * 0.8
                    DAResearchBron.Height = .Height * 0.8
                End With
                DAResearchBron.StartPosition = FormStartPosition.Manual
                DAResearchBron.Location = Screen.AllScreens(iIndexFormularScreen).Bounds.Location
            End If

            .ShowDialog()
            ' chkBouwwerk_CheckedChanged ignores events while gbNietReageren is True, so it is
            ' cleared once the dialog has closed.
            gbNietReageren = False

        End With

        ' Errors during cleanup are skipped so that the handler returns normally.
        On Error Resume Next
        DAResearchBron.Dispose()
        DAResearchBron = Nothing

        Exit Sub

    End Sub


    ''' <summary>
    ''' Project data is saved first so that the export works on current values. frmInspectie is
    ''' disabled during the export to block input, and DoEvents makes the disabled and re-enabled
    ''' states repaint.
    ''' </summary>
    Private Sub mnExportDatabaseIntern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnExportDatabaseIntern.Click

        SaveProjectgegevens()
        ' Writes a trace line only when data dumping is switched on.
        If gbMakeDataDump Then ToDump("frmInspectie.Enabled = False A")
        frmInspectie.Enabled = False
        Application.DoEvents()

        ExporteerDatabase.ExporteerResultatenDatabase()

        frmInspectie.Enabled = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' One handler covers four controls; any selection change in them marks the project as changed.
    ''' </summary>
    Private Sub cmbAanleiding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAanleiding.SelectedIndexChanged, lstDoelvanhetOnderzoek.SelectedIndexChanged, cmbTweedeLezer.SelectedIndexChanged, cmbRapportStatus.SelectedIndexChanged
        SetControlsProjectChange(True, 0)

    End Sub

    ''' <summary>
    ''' Events are ignored while gbNietReageren is set. For the Overige box, txtBouwwerkOverige
    ''' follows the checked state; e.g. unchecking disables it. Every reacting change marks the
    ''' project as changed.
    ''' </summary>
    Private Sub chkBouwwerk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBouwwerkKantoor.CheckedChanged, chkBouwwerkFlats.CheckedChanged, chkBouwwerkAgrarischeGeb.CheckedChanged, chkBouwwerkOverige.CheckedChanged, chkBouwwerkUtiliteit.CheckedChanged, chkBouwwerkSchool.CheckedChanged
        If gbNietReageren Then Exit Sub
        Dim ChkBox As CheckBox
        ChkBox = CType(sender, CheckBox)

        If ChkBox.Name = "chkBouwwerkOverige" Then If ChkBox.Checked = False Then Me.txtBouwwerkOverige.Enabled = False
        If ChkBox.Name = "chkBouwwerkOverige" Then If ChkBox.Checked = True Then Me.txtBouwwerkOverige.Enabled = True

        SetControlsProjectChange(True, 0)
    End Sub
    ''' <summary>
    ''' Lists only records whose field 2 is "ALGEMEEN". Each entry shows field 4 followed by a
    ''' bracketed text chosen from the code in field 3. Because records are skipped, the shadow list
    ''' holds the record number, not the position: if records 1 and 3 qualify, it holds "1" and "3".
    ''' </summary>
    Sub FillUitsluitingenBeperkingenProject()
        Dim i As Integer
        Dim gsBepStr As String
        lstBeperkingenSep.Items.Clear()
        lstBeperkingenSepShadow.Items.Clear()
        If giNrUitslBepZBE > 0 Then
            For i = 1 To giNrUitslBepZBE
                If GetField(gsUitslBepZBE(i), 2) = "ALGEMEEN" Then
                    gsBepStr = GetField(gsUitslBepZBE(i), 3)

                    ' Codes "0" to "3" each select their own TEKST entry. Any other value,
                    ' including an empty field, falls back to TEKST(2203).
                    If gsBepStr = "0" Then
                        gsBepStr = TEKST(2200)
                    ElseIf gsBepStr = "1" Then
                        gsBepStr = TEKST(2201)
                    ElseIf gsBepStr = "2" Then
                        gsBepStr = TEKST(2202)
                    ElseIf gsBepStr = "3" Then
                        gsBepStr = TEKST(3901)
                    Else
                        gsBepStr = TEKST(2203)
                    End If
                    lstBeperkingenSep.Items.Add(GetField(gsUitslBepZBE(i), 4) & " (" & gsBepStr & ")")
                    lstBeperkingenSepShadow.Items.Add(i.ToString)

                End If
            Next
        End If
    End Sub
End Class
