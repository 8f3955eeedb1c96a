''' <summary>
''' Editor for the addresses and complex parts (type-3 records; field 2 "2" marks a complex part),
''' the sub complexes (type-6 records) and the item photos (type-10 records) of a complex,
''' opened by RALVORIA_Asbestos_Functions.EditComplexAddresses. The record arrays are the module's
''' own (gs3Records …), 1-based; an edit is written into its record as it is typed.
''' Type-3 fields: 3 street or name, 4 number, 5 letter, 6 addition, 7 postcode, 8 place,
''' 9 description of a complex part, 10 explanation, 11 short code, 12 complex id, 13 unique id.
''' Type-10 fields: 3 file, 4 legend, 5 project photo, 6 in report, 10 unique id of the item.
''' </summary>
Public Class ComplexAddresses
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As New SplitContainer With {.Dock = DockStyle.Fill}
    Friend WithEvents treeOverzicht As New TreeView With {.Name = "treeOverzicht", .Dock = DockStyle.Fill}
    Friend tabData As New TabControl With {.Name = "tabData"}
    Friend tabpageAddress As New TabPage With {.Name = "tabpageAddress", .AutoScroll = True}
    Friend lblStreet, lblNumber, lblNumberLetter, lblNumberAddition, lblPostcode, lblPlace, lblDescriptionCD, lblDescriptionShort, lblExplanation, lblPicture, lblSubComplexName As Label
    Friend WithEvents txtStreet, txtNumber, txtNumberLetter, txtNumberAddition, txtPostcode, txtPlace, txtDescriptionCD, txtDescriptionShort, txtExplanation, txtSubComplexName As TextBox
    Friend WithEvents btnStandaardtekstenDescription, btnStandaardtekstenDescriptionCD, btnMaakFotoComplexAddress, btnSelectFotoComplexAddress As Button
    Friend WithEvents btnOpslaan, btnCancel, btnDelete, btnAddItem, btnAdd2, btnAddSubCom As Button
    Friend flowpanelFotoComplexAddress As New FlowLayoutPanel With {.Name = "flowpanelFotoComplexAddress", .Height = 10, .AutoSize = True}
    Friend WithEvents tstrpClose, tstrpMnAdd, tstrpMnDelete As ToolStripMenuItem
    Friend ToolStripSeparator1 As New ToolStripSeparator
    Friend OpenFileDialog1 As New OpenFileDialog
    ''' <summary>The photo records of the item shown, and their positions in gs10Records.</summary>
    Private lstFotos As New ListBox
    Private FotoIndex As New List(Of Integer)

    Public CameraAvailable As Boolean
    Public FlagPostcodeNLAPI As String
    Public RALVORIAPostcodeNLFunctions As RALVORIA.General.RALVORIA_PostcodeNL_Functions
    Public ChangeOverview As Boolean = False
    ''' <summary>Record shown: index in gs3Records ("AD", "CD") or gs6Records ("SC"); 0 for none.</summary>
    Private ItemIndex As Integer = 0
    Private ItemType As String = ""
    Private Loading As Boolean = False

    Public Sub New()
        Dim menu As New MenuStrip
        tstrpClose = New ToolStripMenuItem With {.Name = "tstrpClose"}
        tstrpMnAdd = New ToolStripMenuItem With {.Name = "tstrpMnAdd"}
        tstrpMnDelete = New ToolStripMenuItem With {.Name = "tstrpMnDelete"}
        menu.Items.AddRange(New ToolStripItem() {tstrpClose, ToolStripSeparator1, tstrpMnAdd, tstrpMnDelete})
        Dim top As Integer = 10
        lblStreet = NewLabel("lblStreet", top) : txtStreet = NewTextBox("txtStreet", top, False)
        ' Letter and addition stand on the house number's row, to its right; the addition box is stretched to the panel's edge later.
        Dim rij As Integer = top
        lblNumber = NewLabel("lblNumber", top) : txtNumber = NewTextBox("txtNumber", top, False)
        lblNumberLetter = NewLabel("lblNumberLetter", rij) : txtNumberLetter = NewTextBox("txtNumberLetter", rij, False)
        rij = lblNumber.Top
        lblNumberAddition = NewLabel("lblNumberAddition", rij) : txtNumberAddition = NewTextBox("txtNumberAddition", rij, False)
        txtNumber.Width = 60
        lblNumberLetter.SetBounds(200, lblNumberLetter.Top, 55, lblNumberLetter.Height) : txtNumberLetter.SetBounds(260, txtNumberLetter.Top, 40, txtNumberLetter.Height)
        lblNumberAddition.SetBounds(310, lblNumberAddition.Top, 85, lblNumberAddition.Height) : txtNumberAddition.Left = 400
        lblPostcode = NewLabel("lblPostcode", top) : txtPostcode = NewTextBox("txtPostcode", top, False)
        lblPlace = NewLabel("lblPlace", top) : txtPlace = NewTextBox("txtPlace", top, False)
        lblDescriptionCD = NewLabel("lblDescriptionCD", top) : txtDescriptionCD = NewTextBox("txtDescriptionCD", top, True)
        lblDescriptionShort = NewLabel("lblDescriptionShort", top) : txtDescriptionShort = NewTextBox("txtDescriptionShort", top, False)
        lblExplanation = NewLabel("lblExplanation", top) : txtExplanation = NewTextBox("txtExplanation", top, True)
        lblSubComplexName = NewLabel("lblSubComplexName", top) : txtSubComplexName = NewTextBox("txtSubComplexName", top, False)
        lblPicture = New Label With {.Name = "lblPicture", .Left = 7, .Top = top, .Width = 120}
        btnStandaardtekstenDescription = New Button With {.Name = "btnStandaardtekstenDescription", .Text = "...", .Width = 30, .Top = txtExplanation.Top}
        btnStandaardtekstenDescriptionCD = New Button With {.Name = "btnStandaardtekstenDescriptionCD", .Text = "...", .Width = 30, .Top = txtDescriptionCD.Top}
        btnMaakFotoComplexAddress = New Button With {.Name = "btnMaakFotoComplexAddress", .Top = top, .Left = 130}
        btnSelectFotoComplexAddress = New Button With {.Name = "btnSelectFotoComplexAddress", .Top = top, .Left = 210}
        flowpanelFotoComplexAddress.Top = top + 30
        tabpageAddress.Controls.AddRange(New Control() {lblPicture, btnStandaardtekstenDescription, btnStandaardtekstenDescriptionCD, btnMaakFotoComplexAddress, btnSelectFotoComplexAddress, flowpanelFotoComplexAddress})
        tabData.TabPages.Add(tabpageAddress)
        tabData.SetBounds(5, 1, 600, 500)
        btnOpslaan = New Button With {.Name = "btnOpslaan", .Top = 520, .Left = 720, .Width = 90}
        btnCancel = New Button With {.Name = "btnCancel", .Top = 520, .Left = 625, .Width = 90}
        btnDelete = New Button With {.Name = "btnDelete", .Top = 520, .Left = 530, .Width = 90}
        btnAddItem = New Button With {.Name = "btnAddItem", .Top = 520, .Left = 365, .Width = 160}
        btnAdd2 = New Button With {.Name = "btnAdd2", .Top = 520, .Left = 200, .Width = 160}
        btnAddSubCom = New Button With {.Name = "btnAddSubCom", .Top = 520, .Left = 35, .Width = 160}
        SplitContainer1.Panel1.Controls.Add(treeOverzicht)
        SplitContainer1.Panel2.Controls.AddRange(New Control() {tabData, btnOpslaan, btnCancel, btnDelete, btnAddItem, btnAdd2, btnAddSubCom})
        Controls.Add(menu)
        MainMenuStrip = menu
        ClientSize = New Size(1000, 560)
    End Sub

    ''' <summary>
    ''' Mono's SplitterPanel reads 0 wide while its form is hidden, and EditComplexAddresses sizes the fields
    ''' from Panel2's width before it shows the form: until the form loads, the split container stands apart, sized as the form's client area under the menu.
    ''' </summary>
    Private Sub ComplexAddresses_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If SplitContainer1.Parent Is Nothing Then SplitContainer1.Size = ClientSize - New Size(0, MainMenuStrip.Height)
    End Sub

    Private Sub ComplexAddresses_Load(sender As Object, e As EventArgs) Handles Me.Load
        Controls.Add(SplitContainer1)
        SplitContainer1.BringToFront()
    End Sub

    Private Function NewLabel(ByVal Name As String, ByVal Top As Integer) As Label
        Dim lbl As New Label With {.Name = Name, .Left = 7, .Top = Top, .Width = 120}
        tabpageAddress.Controls.Add(lbl)
        Return lbl
    End Function

    Private Function NewTextBox(ByVal Name As String, ByRef Top As Integer, ByVal Multiline As Boolean) As TextBox
        Dim txt As New TextBox With {.Name = Name, .Left = 130, .Top = Top - 2, .Width = 300, .Multiline = Multiline}
        If Multiline Then txt.Height = 60
        tabpageAddress.Controls.Add(txt)
        Top += txt.Height + 7
        Return txt
    End Function

#Region "Records"
    Public Property Nr3Records As Integer
        Get
            Return giNr3Records
        End Get
        Set(value As Integer)
            giNr3Records = value
        End Set
    End Property
    Public Property Set3Records As String()
        Get
            Return gs3Records
        End Get
        Set(value As String())
            gs3Records = value
        End Set
    End Property
    Public Property Nr5Records As Integer
        Get
            Return giNr5Records
        End Get
        Set(value As Integer)
            giNr5Records = value
        End Set
    End Property
    Public Property Set5Records As String()
        Get
            Return gs5Records
        End Get
        Set(value As String())
            gs5Records = value
        End Set
    End Property
    Public Property Nr6Records As Integer
        Get
            Return giNr6Records
        End Get
        Set(value As Integer)
            giNr6Records = value
        End Set
    End Property
    Public Property Set6Records As String()
        Get
            Return gs6Records
        End Get
        Set(value As String())
            gs6Records = value
        End Set
    End Property
    Public Property Nr10Records As Integer
        Get
            Return giNr10Records
        End Get
        Set(value As Integer)
            giNr10Records = value
        End Set
    End Property
    Public Property Set10Records As String()
        Get
            Return gs10Records
        End Get
        Set(value As String())
            gs10Records = value
        End Set
    End Property

#End Region

#Region "Items"
    ''' <summary>
    ''' Shows the record Index of kind ItemType ("AD" address, "CD" complex part, "SC" sub complex).
    ''' Index -1 adds a new record of that kind to the selected complex and shows it.
    ''' </summary>
    Public Sub LoadComplexAddressItem(ByVal Index As Integer, ByVal Type As String)
        If Index = -1 Then
            AddItem(Type)
            Exit Sub
        End If
        Loading = True
        ItemIndex = Index
        ItemType = Type
        If Type = "SC" Then
            For Each c As Control In tabpageAddress.Controls
                c.Visible = (c Is lblSubComplexName OrElse c Is txtSubComplexName)
            Next
            lblSubComplexName.Top = 10
            txtSubComplexName.Top = 8
            txtSubComplexName.Text = gsRALVORIAGeneral.GetField(gs6Records(Index), 3)
        Else
            For Each c As Control In tabpageAddress.Controls
                c.Visible = Not (c Is lblSubComplexName OrElse c Is txtSubComplexName)
            Next
            Dim lsRecord As String = gs3Records(Index)
            txtStreet.Text = gsRALVORIAGeneral.GetField(lsRecord, 3)
            txtNumber.Text = gsRALVORIAGeneral.GetField(lsRecord, 4)
            txtNumberLetter.Text = gsRALVORIAGeneral.GetField(lsRecord, 5)
            txtNumberAddition.Text = gsRALVORIAGeneral.GetField(lsRecord, 6)
            txtPostcode.Text = gsRALVORIAGeneral.GetField(lsRecord, 7)
            txtPlace.Text = gsRALVORIAGeneral.GetField(lsRecord, 8)
            txtDescriptionCD.Text = gsRALVORIAGeneral.GetField(lsRecord, 9).Replace("[CRLF]", vbCrLf)
            txtExplanation.Text = gsRALVORIAGeneral.GetField(lsRecord, 10).Replace("[CRLF]", vbCrLf)
            txtDescriptionShort.Text = gsRALVORIAGeneral.GetField(lsRecord, 11)
            SetControlsComplexAddresses(Me, Type)
            LoadFotos(-1)
        End If
        tabpageAddress.Text = If(Type = "SC", gsRALVORIAGeneral.SetText(2, gsTranslationRALVORIAAsbestos(2), gsShowTranslationNumbers), If(Type = "CD", gsRALVORIAGeneral.SetText(26, gsTranslationRALVORIAAsbestos(26), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(27, gsTranslationRALVORIAAsbestos(27), gsShowTranslationNumbers)))
        Loading = False
    End Sub

    Private Sub treeOverzicht_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        If e.Node.Name.StartsWith("N1I") Then
            Dim i As Integer = CInt(e.Node.Name.Substring(3))
            LoadComplexAddressItem(i, If(gsRALVORIAGeneral.GetField(gs3Records(i), 2) = "2", "CD", "AD"))
        ElseIf e.Node.Name.StartsWith("N2I") Then
            LoadComplexAddressItem(CInt(e.Node.Name.Substring(3)), "SC")
        End If
    End Sub

    ''' <summary>Adds an address ("AD"), complex part ("CD") or sub complex ("SC") and selects it.</summary>
    Private Sub AddItem(ByVal Type As String)
        Dim root As TreeNode = treeOverzicht.Nodes(0)
        If Type = "SC" Then
            Dim id As Integer = 0
            For q As Integer = 1 To giNr6Records
                id = Math.Max(id, Val(gsRALVORIAGeneral.GetField(gs6Records(q), 2)))
            Next
            giNr6Records += 1
            ReDim Preserve gs6Records(giNr6Records)
            gs6Records(giNr6Records) = "6|" & (id + 1).ToString & "||"
            treeOverzicht.SelectedNode = root.Nodes.Add("N2I" & giNr6Records.ToString, "")
        Else
            ' The new item joins the complex selected (or the one of the selected item).
            Dim complexNode As TreeNode = treeOverzicht.SelectedNode
            If complexNode IsNot Nothing AndAlso complexNode.Name.StartsWith("N1I") Then complexNode = complexNode.Parent
            If complexNode Is Nothing OrElse Not complexNode.Name.StartsWith("N2I") Then
                If root.Nodes.Count = 0 Then AddItem("SC")
                complexNode = root.Nodes(0)
            End If
            Dim complexId As String = gsRALVORIAGeneral.GetField(gs6Records(CInt(complexNode.Name.Substring(3))), 2)
            giNr3Records += 1
            ReDim Preserve gs3Records(giNr3Records)
            gs3Records(giNr3Records) = "3|" & If(Type = "CD", "2", "1") & "|||||||||" & giNr3Records.ToString & "|" & complexId & "|" & Format(Now, "yyyyMMddHHmmssff") & giNr3Records.ToString & "|"
            treeOverzicht.SelectedNode = complexNode.Nodes.Add("N1I" & giNr3Records.ToString, "")
            complexNode.Expand()
        End If
        ChangeOverview = True
        UpdateNodeText()
    End Sub

    Private Sub UpdateNodeText()
        If ItemIndex < 1 Then Exit Sub
        Dim nodes = treeOverzicht.Nodes.Find(If(ItemType = "SC", "N2I", "N1I") & ItemIndex.ToString, True)
        If nodes.Length = 0 Then Exit Sub
        If ItemType = "SC" Then
            nodes(0).Text = gsRALVORIAGeneral.GetField(gs6Records(ItemIndex), 3)
        Else
            Dim lsRecord As String = gs3Records(ItemIndex)
            nodes(0).Text = gsRALVORIAGeneral.GetField(lsRecord, 11) & ": " & gsRALVORIAGeneral.GetField(lsRecord, 3) & If(ItemType = "CD", "", " " & gsRALVORIAGeneral.GetField(lsRecord, 4) & (" " & gsRALVORIAGeneral.GetField(lsRecord, 5) & " " & gsRALVORIAGeneral.GetField(lsRecord, 6)).TrimEnd)
        End If
    End Sub

    Private Sub Field_TextChanged(sender As Object, e As EventArgs) Handles txtStreet.TextChanged, txtNumber.TextChanged, txtNumberLetter.TextChanged, txtNumberAddition.TextChanged,
            txtPostcode.TextChanged, txtPlace.TextChanged, txtDescriptionCD.TextChanged, txtExplanation.TextChanged, txtDescriptionShort.TextChanged, txtSubComplexName.TextChanged
        If Loading OrElse ItemIndex < 1 Then Exit Sub
        If sender Is txtSubComplexName Then
            If ItemType = "SC" Then gsRALVORIAGeneral.SetField(gs6Records(ItemIndex), 3, txtSubComplexName.Text)
        ElseIf ItemType <> "SC" Then
            Dim veld As Integer = Array.IndexOf(New TextBox() {txtStreet, txtNumber, txtNumberLetter, txtNumberAddition, txtPostcode, txtPlace, txtDescriptionCD, txtExplanation, txtDescriptionShort}, sender) + 3
            gsRALVORIAGeneral.SetField(gs3Records(ItemIndex), veld, CType(sender, TextBox).Text.Replace(vbCrLf, "[CRLF]"))
        End If
        ChangeOverview = True
        UpdateNodeText()
    End Sub

    ''' <summary>Edits the explanation or description in the large text editor with standard texts.</summary>
    Private Sub btnStandaardteksten_Click(sender As Object, e As EventArgs) Handles btnStandaardtekstenDescription.Click, btnStandaardtekstenDescriptionCD.Click
        Dim txt As TextBox = If(sender Is btnStandaardtekstenDescriptionCD, txtDescriptionCD, txtExplanation)
        Dim lsText As String = txt.Text
        If gsRALVORIAGeneral.ShowFormStandardTextLargeTextbox(gsSoftwarename, Icon, gsDirConfigCentral, gsShowKeyboardDynamically, gsDirTabTipKeyboard, lsText, "txt") = RALVORIA.General.RALVORIA_General_Functions.ShowFormStandardTextLargeTextbox_ResultCode.Changed Then txt.Text = lsText
    End Sub

    Private Sub btnAddItem_Click(sender As Object, e As EventArgs) Handles btnAddItem.Click
        AddItem("AD")
    End Sub

    Private Sub btnAdd2_Click(sender As Object, e As EventArgs) Handles btnAdd2.Click
        AddItem("CD")
    End Sub

    Private Sub btnAddSubCom_Click(sender As Object, e As EventArgs) Handles btnAddSubCom.Click
        AddItem("SC")
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click, tstrpMnDelete.Click
        If ItemIndex < 1 Then Exit Sub
        If ItemType = "SC" Then
            Dim node = treeOverzicht.Nodes.Find("N2I" & ItemIndex.ToString, True)(0)
            If node.Nodes.Count > 0 Then
                MsgBox(gsRALVORIAGeneral.SetText(29, gsTranslationRALVORIAAsbestos(29), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                Exit Sub
            End If
            If giNr6Records = 1 Then
                MsgBox(gsRALVORIAGeneral.SetText(30, gsTranslationRALVORIAAsbestos(30), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                Exit Sub
            End If
        End If
        If MsgBox(gsRALVORIAGeneral.SetText(34, gsTranslationRALVORIAAsbestos(34), gsShowTranslationNumbers) & " '" & treeOverzicht.SelectedNode.Text & "' " & gsRALVORIAGeneral.SetText(35, gsTranslationRALVORIAAsbestos(35), gsShowTranslationNumbers), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gsSoftwarename) <> MsgBoxResult.Yes Then Exit Sub
        DeleteItem()
    End Sub

    ''' <summary>Removes the record shown, its tree node and, for an address, its photos.</summary>
    Friend Sub DeleteItem()
        Dim prefix As String = If(ItemType = "SC", "N2I", "N1I")
        If ItemType = "SC" Then
            RemoveRecord(gs6Records, giNr6Records, ItemIndex)
        Else
            Dim uid As String = gsRALVORIAGeneral.GetField(gs3Records(ItemIndex), 13)
            For i As Integer = giNr10Records To 1 Step -1
                If uid <> "" AndAlso gsRALVORIAGeneral.GetField(gs10Records(i), 10) = uid Then RemoveRecord(gs10Records, giNr10Records, i)
            Next
            RemoveRecord(gs3Records, giNr3Records, ItemIndex)
        End If
        treeOverzicht.Nodes.Find(prefix & ItemIndex.ToString, True)(0).Remove()
        ' Later records moved one place up: their node keys follow.
        For Each node As TreeNode In AllNodes(treeOverzicht.Nodes)
            If node.Name.StartsWith(prefix) AndAlso CInt(node.Name.Substring(3)) > ItemIndex Then node.Name = prefix & (CInt(node.Name.Substring(3)) - 1).ToString
        Next
        ItemIndex = 0
        ChangeOverview = True
    End Sub

    Public Shared Sub RemoveRecord(ByRef Records() As String, ByRef Nr As Integer, ByVal Index As Integer)
        For i As Integer = Index To Nr - 1
            Records(i) = Records(i + 1)
        Next
        Nr -= 1
        ReDim Preserve Records(Nr)
    End Sub

    Private Shared Function AllNodes(ByVal Nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim lijst As New List(Of TreeNode)
        For Each n As TreeNode In Nodes
            lijst.Add(n)
            lijst.AddRange(AllNodes(n.Nodes))
        Next
        Return lijst
    End Function

    Private Sub tstrpClose_Click(sender As Object, e As EventArgs) Handles tstrpClose.Click
        If ItemIndex > 0 AndAlso ItemType <> "SC" Then
            If Not ValidateControlsComplexAddresses(gs3Records(ItemIndex), ItemType, lstFotos) Then Exit Sub
        End If
        Close()
    End Sub

    Private Sub tstrpMnAdd_Click(sender As Object, e As EventArgs) Handles tstrpMnAdd.Click
        AddItem("AD")
    End Sub
#End Region

#Region "Photos"
    Private Sub LoadFotos(ByVal liShow As Integer)
        lstFotos.Items.Clear()
        FotoIndex.Clear()
        Dim uid As String = gsRALVORIAGeneral.GetField(gs3Records(ItemIndex), 13)
        For i As Integer = 1 To giNr10Records
            If uid <> "" AndAlso gsRALVORIAGeneral.GetField(gs10Records(i), 10) = uid Then
                lstFotos.Items.Add(gs10Records(i))
                FotoIndex.Add(i)
            End If
        Next
        FillFotosComplexAddresses(liShow, Me, flowpanelFotoComplexAddress, lstFotos, CameraAvailable, gsDirProject, uid, btnMaakFotoComplexAddress)
    End Sub

    Private Sub AddFoto(ByVal File As String)
        If File = "" OrElse ItemIndex < 1 OrElse ItemType = "SC" Then Exit Sub
        giNr10Records += 1
        ReDim Preserve gs10Records(giNr10Records)
        gs10Records(giNr10Records) = "10|ComplexAddress|" & File & "|||1||||" & gsRALVORIAGeneral.GetField(gs3Records(ItemIndex), 13) & "|"
        ChangeOverview = True
        LoadFotos(-1)
    End Sub

    Private Sub btnSelectFotoComplexAddress_Click(sender As Object, e As EventArgs) Handles btnSelectFotoComplexAddress.Click
        Dim lsFile As String = ""
        SelectFotoAll(btnSelectFotoComplexAddress, lsFile)
        AddFoto(lsFile)
    End Sub

    Private Sub btnMaakFotoComplexAddress_Click(sender As Object, e As EventArgs) Handles btnMaakFotoComplexAddress.Click
        Dim lsFile As String = ""
        MakeFotoAll(btnMaakFotoComplexAddress, txtDescriptionShort.Text, "ComplexAddress", lsFile, Me)
        AddFoto(lsFile)
    End Sub

    ''' <summary>Index in gs10Records of the photo whose thumbnail control has this Name.</summary>
    Private Function FotoRecord(ByVal sender As Object) As Integer
        Dim nr As Integer = CInt(Val(CType(sender, Control).Name))
        If nr < 1 OrElse nr > FotoIndex.Count Then Return 0
        Return FotoIndex(nr - 1)
    End Function

    Public Sub btnThumbComplAddrDelete_Click(sender As Object, e As EventArgs)
        Dim i As Integer = FotoRecord(sender)
        If i = 0 Then Exit Sub
        RemoveRecord(gs10Records, giNr10Records, i)
        ChangeOverview = True
        LoadFotos(-1)
    End Sub

    Public Sub chkThumbComplAddrInRapport_CheckChanged(sender As Object, e As EventArgs)
        Dim i As Integer = FotoRecord(sender)
        If i = 0 Then Exit Sub
        gsRALVORIAGeneral.SetField(gs10Records(i), 6, If(CType(sender, CheckBox).Checked, "1", "0"))
        ChangeOverview = True
    End Sub

    Public Sub txtThumbComplAddrLegenda_TextChanged(sender As Object, e As EventArgs)
        Dim i As Integer = FotoRecord(sender)
        If i = 0 Then Exit Sub
        gsRALVORIAGeneral.SetField(gs10Records(i), 4, CType(sender, TextBox).Text)
        ChangeOverview = True
    End Sub

    Public Sub txtThumbComplAddrLegenda_Keypress(sender As Object, e As KeyPressEventArgs)
        ' The field separator cannot be typed into a legend.
        If e.KeyChar = "|"c Then e.Handled = True
    End Sub

    Public Sub txtThumbComplAddrLegenda_gotFocus(sender As Object, e As EventArgs)
        CType(sender, TextBox).SelectAll()
    End Sub

    Public Sub txtThumbComplAddrLegenda_LostFocus(sender As Object, e As EventArgs)
        txtThumbComplAddrLegenda_TextChanged(sender, e)
    End Sub

    Public Sub objThumbPanelComplAddr_MouseDown(sender As Object, e As MouseEventArgs)
        ' A double click opens the photo in the viewer of the system.
        Dim i As Integer = FotoRecord(sender)
        If i = 0 OrElse e.Clicks < 2 Then Exit Sub
        Dim lsFile As String = gsRALVORIAGeneral.GetField(gs10Records(i), 3)
        If lsFile.IndexOf("\") = -1 Then lsFile = gsDirProject & lsFile
        If IO.File.Exists(lsFile) Then gsRALVORIAGeneral.OpenWithShell(lsFile)
    End Sub
#End Region
End Class
