Partial Module ShowHide

    ''' <summary>
    ''' "Valideer compleetheid" (lsModus "MENU", which says so when no mandatory field was left
    ''' empty) and the check before the project closes ("CLOSE"). False when the surveyor goes back
    ''' to a field.
    ''' </summary>
    Public Function ValideerInvoerConformShowHideRapportage(ByVal lsModus As String) As Boolean
        If Not ValidateControlsInvoerShowHide(frmInspectie) Then Return False
        If lsModus = "MENU" AndAlso gsValidateControlsAlgemaanStatus = "0" Then MsgBox(TEKST(2808), MsgBoxStyle.Information, gsSoftwareNaam)
        Return True
    End Function

    ''' <summary>
    ''' Checks the fields that SetControls laid out, with their section and default, as the
    ''' validators ask for them: first on the project's pages, then for each room and each source,
    ''' whose page its tree node fills. The selected node comes back when no field is left to fill.
    ''' </summary>
    Public Function ValidateControlsInvoerShowHide(ByVal frm As Form) As Boolean
        Dim loForm As Rapportage = CType(frm, Rapportage)
        Dim loStart As TreeNode = loForm.treeProject.SelectedNode
        gsValidateControlsAlgemaanStatus = "0"
        If Not ValidateVeldenShowHide(loForm, Nothing, Nothing) Then Return False
        For Each loGroep As TreeNode In loForm.treeProject.Nodes.Find("N5", False)
            For Each loRuimte As TreeNode In loGroep.Nodes
                If Not loRuimte.Name.StartsWith("N5R") Then Continue For
                If Not ValidateVeldenShowHide(loForm, loForm.TabPageRuimte, loRuimte) Then Return False
                For Each loBron As TreeNode In loRuimte.Nodes
                    If Not ValidateVeldenShowHide(loForm, loForm.TabPageBronnen, loBron) Then Return False
                Next
            Next
        Next
        loForm.treeProject.SelectedNode = loStart
        Return True
    End Function

    ''' <summary>
    ''' The laid-out fields of the form whose outer page is loPagina, after loNode is selected; with
    ''' no page, those outside the room and source pages, each with the tree node of its page. A
    ''' field without a label takes the label of its section. An option panel counts as filled
    ''' when one of its options is chosen, a list when it holds an item.
    ''' </summary>
    Private Function ValidateVeldenShowHide(ByVal frm As Rapportage, ByVal loPagina As TabPage, ByVal loNode As TreeNode) As Boolean
        If loNode IsNot Nothing Then
            If gsValidateControlsAlgemaanStatus <> "0" Then Return True
            frm.treeProject.SelectedNode = loNode
        End If
        Dim loLabels As New Dictionary(Of String, Object)
        For Each loVeld As KeyValuePair(Of Object, Object()) In gsRALVORIAAlgemeen.loVeldenShowHide.ToList
            Dim lsSection As String = loVeld.Value(0)
            If loVeld.Value(2) IsNot Nothing Then loLabels(lsSection) = loVeld.Value(2)
            Dim loControl As Control = If(TypeOf loVeld.Key Is ToolStripItem, CType(loVeld.Key, ToolStripItem).Owner, TryCast(loVeld.Key, Control))
            If loControl Is Nothing OrElse loControl.FindForm IsNot frm Then Continue For
            ' The field's own page, and the outer one that a tree node shows.
            Dim loTabPage As TabPage = Nothing, loBoven As TabPage = Nothing
            Dim loOuder As Control = loControl.Parent
            Do Until loOuder Is Nothing
                If TypeOf loOuder Is TabPage Then
                    If loTabPage Is Nothing Then loTabPage = loOuder
                    loBoven = loOuder
                End If
                loOuder = loOuder.Parent
            Loop
            If loPagina Is Nothing Then
                If loBoven Is frm.TabPageRuimte OrElse loBoven Is frm.TabPageBronnen Then Continue For
            ElseIf loBoven IsNot loPagina Then
                Continue For
            End If
            Dim loLabel As Object = Nothing
            loLabels.TryGetValue(lsSection, loLabel)
            Dim lsTreeviewID As String = If(loNode IsNot Nothing, loNode.Name, NodeVanPagina(frm, loBoven))
            If TypeOf loControl Is Panel Then
                Dim lbGekozen As Boolean = loControl.Controls.OfType(Of RadioButton).Any(Function(o) o.Checked) OrElse loControl.Controls.OfType(Of CheckBox).Any(Function(o) o.Checked)
                If Not ValidateControlsAlgemeenCheckboxesExt(If(lbGekozen, "1", ""), lsSection, loVeld.Value(1), loLabel, lsTreeviewID, frm.treeProject) Then Return False
            Else
                Dim lsTekst As String = If(TypeOf loControl Is ListBox, If(CType(loControl, ListBox).Items.Count > 0, "1", ""), CStr(loVeld.Key.Text))
                If Not ValidateControlsAlgemeenExt(lsTekst, lsSection, loVeld.Value(1), loLabel, loVeld.Key, If(loTabPage Is Nothing, Nothing, CType(loTabPage.Parent, TabControl)), loTabPage, lsTreeviewID, frm.treeProject) Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The name of the tree node that shows page loPagina (its group or its own node, as
    ''' FillTreeview names them after the page); Nothing without one.
    ''' </summary>
    Private Function NodeVanPagina(ByVal frm As Rapportage, ByVal loPagina As TabPage) As String
        If loPagina Is Nothing Then Return Nothing
        For Each loGroep As TreeNode In frm.treeProject.Nodes
            If loGroep.Text = loPagina.Text Then Return loGroep.Name
            For Each loNode As TreeNode In loGroep.Nodes
                If loNode.Text = loPagina.Text AndAlso Not loNode.Name.StartsWith("N5R") Then Return loNode.Name
            Next
        Next
        Return Nothing
    End Function

End Module
