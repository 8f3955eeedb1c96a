''' <summary>
''' Editor for the drawings of a project (type-54 records in gsDrawingsProject, 1-based), opened
''' by RALVORIA_Asbestos_Functions.ProjectDrawingsEdit. Fields: 2 name, 3 document (a file in the
''' project folder), 4 code, 5 explanation, 6 unique id, 7 type of drawing. An edit is written into
''' its record as it is typed. A PDF that is chosen as document becomes one drawing per page.
''' </summary>
Public Class ProjectDrawings
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As New SplitContainer With {.Dock = DockStyle.Fill}
    Friend WithEvents treeOverzicht As New TreeView With {.Name = "treeOverzicht", .Dock = DockStyle.Fill}
    Friend tabData As New TabControl With {.Name = "tabData"}
    Friend tabpageAddress As New TabPage With {.Name = "tabpageAddress", .AutoScroll = True}
    Friend lblName As New Label With {.Name = "lblName", .Left = 7, .Top = 20, .Width = 120}
    Friend lblTypeDrawing As New Label With {.Name = "lblTypeDrawing", .Left = 7, .Top = 50, .Width = 120}
    Friend lblDocument As New Label With {.Name = "lblDocument", .Left = 7, .Top = 80, .Width = 120}
    Friend lblCode As New Label With {.Name = "lblCode", .Left = 7, .Top = 110, .Width = 120}
    Friend lblExplanation As New Label With {.Name = "lblExplanation", .Left = 7, .Top = 140, .Width = 120}
    Friend WithEvents txtName As New TextBox With {.Name = "txtName", .Left = 130, .Top = 18, .Width = 400}
    Friend WithEvents cmbTypeDrawing As New ComboBox With {.Name = "cmbTypeDrawing", .Left = 130, .Top = 48, .Width = 400, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents txtDocument As New TextBox With {.Name = "txtDocument", .Left = 130, .Top = 78, .Width = 250, .ReadOnly = True}
    Friend WithEvents txtCode As New TextBox With {.Name = "txtCode", .Left = 130, .Top = 108, .Width = 400}
    Friend WithEvents txtExplanation As New TextBox With {.Name = "txtExplanation", .Left = 130, .Top = 138, .Width = 340, .Height = 80, .Multiline = True}
    Friend WithEvents btnTakePicture As New Button With {.Name = "btnTakePicture", .Top = 76, .Width = 30}
    Friend WithEvents btnSelectDocumentProjectDrawing As New Button With {.Name = "btnSelectDocumentProjectDrawing", .Top = 76, .Width = 30, .Text = "..."}
    Friend WithEvents btnEmptyDocumentProjectDrawing As New Button With {.Name = "btnEmptyDocumentProjectDrawing", .Top = 76, .Width = 30}
    Friend WithEvents btnOpenDocument As New Button With {.Name = "btnOpenDocument", .Top = 76, .Width = 30}
    Friend WithEvents btnEditRALVORIAMarker As New Button With {.Name = "btnEditRALVORIAMarker", .Top = 76, .Width = 30}
    Friend WithEvents btnStandaardtekstenDescription As New Button With {.Name = "btnStandaardtekstenDescription", .Top = 138, .Width = 30, .Text = "..."}
    Friend WithEvents btnOpslaan As New Button With {.Name = "btnOpslaan", .Top = 520, .Left = 520}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Top = 520, .Left = 440}
    Friend WithEvents btnDelete As New Button With {.Name = "btnDelete", .Top = 520, .Left = 360}
    Friend WithEvents btnAddItem As New Button With {.Name = "btnAddItem", .Top = 520, .Left = 280}
    Friend WithEvents tstrpClose As New ToolStripMenuItem With {.Name = "tstrpClose"}
    Friend WithEvents tstrpMnAdd As New ToolStripMenuItem With {.Name = "tstrpMnAdd"}
    Friend WithEvents tstrpMnDelete As New ToolStripMenuItem With {.Name = "tstrpMnDelete"}
    Friend ToolStripSeparator1 As New ToolStripSeparator
    Friend ImageList1 As New ImageList
    ''' <summary>The lines of DrawingsType.dat: type|default (1)|order|.</summary>
    Friend lstTypeDrawing As New ListBox With {.Visible = False}

    Public CameraAvailable As Boolean
    Public ChangeOverview As Boolean = False
    ''' <summary>Record shown, 0 for none.</summary>
    Private ItemIndex As Integer = 0
    Private Loading As Boolean = False

    Public Sub New()
        Dim menu As New MenuStrip
        menu.Items.AddRange(New ToolStripItem() {tstrpClose, ToolStripSeparator1, tstrpMnAdd, tstrpMnDelete})
        tabpageAddress.Controls.AddRange(New Control() {lblName, txtName, lblTypeDrawing, cmbTypeDrawing, lblDocument, txtDocument, btnTakePicture, btnSelectDocumentProjectDrawing,
            btnEmptyDocumentProjectDrawing, btnOpenDocument, btnEditRALVORIAMarker, lblCode, txtCode, lblExplanation, txtExplanation, btnStandaardtekstenDescription, lstTypeDrawing})
        tabData.TabPages.Add(tabpageAddress)
        tabData.SetBounds(5, 1, 600, 500)
        SplitContainer1.Panel1.Controls.Add(treeOverzicht)
        SplitContainer1.Panel2.Controls.AddRange(New Control() {tabData, btnOpslaan, btnCancel, btnDelete, btnAddItem})
        ClientSize = New Size(1000, 560)
        Controls.Add(SplitContainer1)
        Controls.Add(menu)
        MainMenuStrip = menu
    End Sub

    Public Property NrDrawingsProject As Integer
        Get
            Return giNrDrawingsProject
        End Get
        Set(value As Integer)
            giNrDrawingsProject = value
        End Set
    End Property

    Public Property SetDrawingProjectRecords As String()
        Get
            Return gsDrawingsProject
        End Get
        Set(value As String())
            gsDrawingsProject = value
        End Set
    End Property

    ''' <summary>Shows drawing Index; -1 adds a new drawing and shows it.</summary>
    Public Sub LoadDrawingsProjectItems(ByVal Index As Integer)
        If Index = -1 Then
            ProjectDrawingsAddRecordSub(giNrDrawingsProject, gsDrawingsProject, "", "", "")
            ChangeOverview = True
            treeOverzicht.SelectedNode = treeOverzicht.Nodes(0).Nodes.Add("N1I" & giNrDrawingsProject.ToString, "")
            Exit Sub
        End If
        Loading = True
        ItemIndex = Index
        Dim lsRecord As String = gsDrawingsProject(Index)
        txtName.Text = gsRALVORIAGeneral.GetField(lsRecord, 2)
        txtDocument.Text = gsRALVORIAGeneral.GetField(lsRecord, 3)
        txtCode.Text = gsRALVORIAGeneral.GetField(lsRecord, 4)
        txtExplanation.Text = gsRALVORIAGeneral.GetField(lsRecord, 5).Replace("[CRLF]", vbCrLf)
        cmbTypeDrawing.SelectedIndex = cmbTypeDrawing.Items.IndexOf(gsRALVORIAGeneral.GetField(lsRecord, 7))
        Loading = False
    End Sub

    Private Sub treeOverzicht_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeOverzicht.AfterSelect
        If e.Node.Name.StartsWith("N1I") Then LoadDrawingsProjectItems(CInt(e.Node.Name.Substring(3)))
    End Sub

    Private Sub SetItemField(ByVal Field As Integer, ByVal Value As String)
        If Loading OrElse ItemIndex < 1 Then Exit Sub
        gsRALVORIAGeneral.SetField(gsDrawingsProject(ItemIndex), Field, Value.Replace(vbCrLf, "[CRLF]"))
        ChangeOverview = True
        If Field = 2 Then treeOverzicht.Nodes.Find("N1I" & ItemIndex.ToString, True)(0).Text = Value
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        SetItemField(2, txtName.Text)
    End Sub

    Private Sub txtDocument_TextChanged(sender As Object, e As EventArgs) Handles txtDocument.TextChanged
        SetItemField(3, txtDocument.Text)
    End Sub

    Private Sub txtCode_TextChanged(sender As Object, e As EventArgs) Handles txtCode.TextChanged
        SetItemField(4, txtCode.Text)
    End Sub

    Private Sub txtExplanation_TextChanged(sender As Object, e As EventArgs) Handles txtExplanation.TextChanged
        SetItemField(5, txtExplanation.Text)
    End Sub

    Private Sub cmbTypeDrawing_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTypeDrawing.SelectedIndexChanged
        If cmbTypeDrawing.SelectedIndex >= 0 Then SetItemField(7, cmbTypeDrawing.SelectedItem.ToString)
    End Sub

    Private Sub btnStandaardtekstenDescription_Click(sender As Object, e As EventArgs) Handles btnStandaardtekstenDescription.Click
        Dim lsText As String = txtExplanation.Text
        If gsRALVORIAGeneral.ShowFormStandardTextLargeTextbox(gsSoftwarename, Icon, gsDirConfigCentral, gsShowKeyboardDynamically, gsDirTabTipKeyboard, lsText, "txt") = RALVORIA.General.RALVORIA_General_Functions.ShowFormStandardTextLargeTextbox_ResultCode.Changed Then txtExplanation.Text = lsText
    End Sub

    Private Sub btnAddItem_Click(sender As Object, e As EventArgs) Handles btnAddItem.Click, tstrpMnAdd.Click
        LoadDrawingsProjectItems(-1)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click, tstrpMnDelete.Click
        If ItemIndex < 1 Then Exit Sub
        If MsgBox(gsRALVORIAGeneral.SetText(315, gsTranslationRALVORIAAsbestos(315), gsShowTranslationNumbers) & " '" & txtName.Text & "' " & gsRALVORIAGeneral.SetText(316, gsTranslationRALVORIAAsbestos(316), gsShowTranslationNumbers), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gsSoftwarename) <> MsgBoxResult.Yes Then Exit Sub
        DeleteItem()
    End Sub

    ''' <summary>Removes the drawing shown and its tree node; later drawings move one place up.</summary>
    Friend Sub DeleteItem()
        For i As Integer = ItemIndex To giNrDrawingsProject - 1
            gsDrawingsProject(i) = gsDrawingsProject(i + 1)
        Next
        giNrDrawingsProject -= 1
        ReDim Preserve gsDrawingsProject(giNrDrawingsProject)
        Dim root As TreeNode = treeOverzicht.Nodes(0)
        root.Nodes.RemoveByKey("N1I" & ItemIndex.ToString)
        For i As Integer = 0 To root.Nodes.Count - 1
            root.Nodes(i).Name = "N1I" & (i + 1).ToString
        Next
        ItemIndex = 0
        ChangeOverview = True
    End Sub

    Private Sub btnSelectDocumentProjectDrawing_Click(sender As Object, e As EventArgs) Handles btnSelectDocumentProjectDrawing.Click
        If ItemIndex < 1 Then Exit Sub
        Using dlg As New OpenFileDialog
            dlg.Title = gsRALVORIAGeneral.SetText(318, gsTranslationRALVORIAAsbestos(318), gsShowTranslationNumbers)
            dlg.Filter = gsRALVORIAGeneral.SetText(321, gsTranslationRALVORIAAsbestos(321), gsShowTranslationNumbers) & "|*.PDF;*.JPG;*.JPEG;*.PNG;*.BMP;*.GIF;*.TIF|" &
                gsRALVORIAGeneral.SetText(319, gsTranslationRALVORIAAsbestos(319), gsShowTranslationNumbers) & "|*.PDF|" &
                gsRALVORIAGeneral.SetText(320, gsTranslationRALVORIAAsbestos(320), gsShowTranslationNumbers) & "|*.JPG;*.JPEG;*.PNG;*.BMP;*.GIF;*.TIF"
            If dlg.ShowDialog() = DialogResult.OK Then SetDocument(dlg.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Makes File the document of the drawing shown: an image is copied into the project folder;
    ''' a PDF becomes one new drawing per page.
    ''' </summary>
    Friend Sub SetDocument(ByVal File As String)
        If File.ToLower.EndsWith(".pdf") Then
            Dim lsError As String = ""
            Dim liVoor As Integer = giNrDrawingsProject
            ProjectDrawingsConvertPDFToGraphicsSub(giNrDrawingsProject, gsDrawingsProject, File, lsError, 1, Nothing)
            If lsError <> "" Then MsgBox(gsRALVORIAGeneral.SetText(334, gsTranslationRALVORIAAsbestos(334), gsShowTranslationNumbers).Replace("[CRLF]", vbCrLf) & " " & lsError, MsgBoxStyle.Exclamation, gsSoftwarename)
            For i As Integer = liVoor + 1 To giNrDrawingsProject
                treeOverzicht.Nodes(0).Nodes.Add("N1I" & i.ToString, gsRALVORIAGeneral.GetField(gsDrawingsProject(i), 2))
            Next
            If giNrDrawingsProject > liVoor Then ChangeOverview = True
            Exit Sub
        End If
        Dim lsName As String = IO.Path.GetFileName(File)
        If Not IO.File.Exists(gsDirProject & lsName) Then IO.File.Copy(File, gsDirProject & lsName)
        txtDocument.Text = lsName
    End Sub

    Private Sub btnEmptyDocumentProjectDrawing_Click(sender As Object, e As EventArgs) Handles btnEmptyDocumentProjectDrawing.Click
        If ItemIndex < 1 Then Exit Sub
        If txtName.Text.Trim = "" Then
            MsgBox(gsRALVORIAGeneral.SetText(332, gsTranslationRALVORIAAsbestos(332), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
            Exit Sub
        End If
        If txtDocument.Text <> "" AndAlso MsgBox(gsRALVORIAGeneral.SetText(331, gsTranslationRALVORIAAsbestos(331), gsShowTranslationNumbers), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gsSoftwarename) <> MsgBoxResult.Yes Then Exit Sub
        Try
            ' A blank white drawing, named after the project and the item.
            Dim lsName As String = gsProjnaam & "_" & String.Join("_", txtName.Text.Split(IO.Path.GetInvalidFileNameChars)) & ".jpg"
            Using bmp As New Bitmap(1600, 1200)
                Using gr As Graphics = Graphics.FromImage(bmp)
                    gr.Clear(Color.White)
                End Using
                bmp.Save(gsDirProject & lsName, Imaging.ImageFormat.Jpeg)
            End Using
            txtDocument.Text = lsName
        Catch ex As Exception
            MsgBox(gsRALVORIAGeneral.SetText(333, gsTranslationRALVORIAAsbestos(333), gsShowTranslationNumbers).Replace("[CRLF]", vbCrLf) & " " & ex.Message, MsgBoxStyle.Exclamation, gsSoftwarename)
        End Try
    End Sub

    Private Sub btnOpenDocument_Click(sender As Object, e As EventArgs) Handles btnOpenDocument.Click
        Dim lsFile As String = gsDirProject & txtDocument.Text
        If txtDocument.Text = "" OrElse Not IO.File.Exists(lsFile) Then
            MsgBox(gsRALVORIAGeneral.SetText(323, gsTranslationRALVORIAAsbestos(323), gsShowTranslationNumbers) & " " & gsRALVORIAGeneral.SetText(324, gsTranslationRALVORIAAsbestos(324), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
            Exit Sub
        End If
        gsRALVORIAGeneral.OpenWithShell(lsFile)
    End Sub

    ''' <summary>Opens the drawing in the Graphics Marker editor.</summary>
    Private Sub btnEditRALVORIAMarker_Click(sender As Object, e As EventArgs) Handles btnEditRALVORIAMarker.Click
        If Not {".jpg", ".jpeg", ".png", ".bmp", ".gif", ".tif"}.Contains(IO.Path.GetExtension(txtDocument.Text).ToLower) Then
            MsgBox(gsRALVORIAGeneral.SetText(325, gsTranslationRALVORIAAsbestos(325), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
            Exit Sub
        End If
        Dim RALVORIAMarker As New RALVORIAGraphicsMarker.RALVORIA_Marker_functions
        With RALVORIAMarker
            .Activation = "YOUR-MARKER-ACTIVATION-KEY"
            .DirConfigCentraal = gsDirConfigCentral
            .Filename = txtDocument.Text
            .FilePath = gsDirProject
            .DatadumpFile = ""
            .Projectcode = gsProjnaam
            .ToonKeyboardDynamisch = gsShowKeyboardDynamically
            .DirTabTipKeyboard = gsDirTabTipKeyboard
            .StartupScreenIndex = giParentFormScreenIndex
            .EditGraphic()
            If .GetResult.Result <> "" AndAlso .GetResult.Result <> "OK" AndAlso .GetResult.Message <> "" Then MsgBox(.GetResult.Message, MsgBoxStyle.Information, "")
        End With
    End Sub

    Private Sub btnTakePicture_Click(sender As Object, e As EventArgs) Handles btnTakePicture.Click
        If ItemIndex < 1 Then Exit Sub
        Dim lsName As String = gsProjnaam & "_Drawing_" & Format(Now, "yyyyMMddHHmmss") & ".jpg"
        If MakeFotoCallCameraApp(gsDirProject, lsName, Me, gsRALVORIAGeneral.SetText(326, gsTranslationRALVORIAAsbestos(326), gsShowTranslationNumbers), True) = "OK" Then txtDocument.Text = lsName
    End Sub

    Private Sub tstrpClose_Click(sender As Object, e As EventArgs) Handles tstrpClose.Click
        If ItemIndex > 0 Then
            If txtName.Text.Trim = "" Then
                MsgBox(gsRALVORIAGeneral.SetText(313, gsTranslationRALVORIAAsbestos(313), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                Exit Sub
            End If
            If txtDocument.Text.Trim = "" Then
                MsgBox(gsRALVORIAGeneral.SetText(314, gsTranslationRALVORIAAsbestos(314), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                Exit Sub
            End If
        End If
        Close()
    End Sub
End Class
