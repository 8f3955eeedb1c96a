' Opens a modal dialog for editing a project's list of drawing records and returns the edited data
' through ByRef parameters. It first checks activation. It then creates the form in the global
' gformProjectDrawings and loads drawing types from a central config file, or two translated
' defaults. It fills the overview tree from the globals giNrDrawingsProject and gsDrawingsProject
' and translates the labels. Controls are laid out from right to left before the dialog is shown.
' After the dialog closes, the form's count, records and change flag are copied back and the form
' is disposed. The other members pass through to the matching Sub methods, or expand a {PROJDIR}
' prefix into a project directory.
Imports System.IO
Imports System.Windows.Forms
Imports RALVORIA.GraphicsMarker
Imports RALVORIA.GraphicsMarkerPlus
Imports System.Text

Partial Public Class RALVORIA_Asbestos_Functions
#Region "Edit Drawings project"
    ''' <summary>
    ''' Result of ProjectDrawingsEdit: Code is OK or NotActivated there, and Message carries the
    ''' translated text only for NotActivated.
    ''' </summary>
    Public Class ProjectDrawingsEdit_ErrorStructure
        Enum ResultCode
            OK
            NotActivated
            UnknowError
        End Enum
        Friend Code As ResultCode
        Friend Message As String
    End Class
    ''' <summary>
    ''' Show form Edit the Drawings project
    ''' </summary>
    ''' <param name="NrDrawingsProject">Holds the number of Drawings project with text from DrawingsProject parameter</param>
    ''' <param name="DrawingsProject">Holds the Drawings project initially as text, 
    ''' after edit this parameter will contain the update Drawings project text</param>
    ''' <param name="IndexDrawingProject">Index Drawings project item to show</param>
    ''' <param name="CameraAvailable">Indicates if camera is available</param>
    Public Overridable Function ProjectDrawingsEdit(ByRef NrDrawingsProject As Integer, ByRef DrawingsProject() As String,
                                        ByVal IndexDrawingProject As Integer,
                                        ByVal CameraAvailable As Boolean,
                                        ByRef ChangeOverview As Boolean,
                                        ByVal ProjectDrawingOpenedInGraphicsMarkerPlus As Boolean, ByVal StartupScreenIndex As Integer) As ProjectDrawingsEdit_ErrorStructure
        Dim sResult As String
        ' Starts as OK with an empty message; only the activation check changes it, so every path
        ' that reaches the dialog returns OK.
        Dim CodeErrorMsgBox As New ProjectDrawingsEdit_ErrorStructure With {.Code = ProjectDrawingsEdit_ErrorStructure.ResultCode.OK, .Message = ""}

        ' Activation module
        If gbActivated = False Then
            With CodeErrorMsgBox
                .Code = ProjectDrawingsEdit_ErrorStructure.ResultCode.NotActivated
                .Message = gsRALVORIAGeneral.SetText(1, gsTranslationRALVORIAAsbestos(1), gsShowTranslationNumbers)
            End With
            ' Returns before any form is built, so the ByRef parameters keep their incoming
            ' values.
            Return CodeErrorMsgBox
        End If


        ' The hidden form is disposed and replaced on every call.
        If Not IsNothing(gvHiddenForm) Then gvHiddenForm.Dispose()
        gvHiddenForm = New HiddenForm()
        ' The global holds the form only for this call; it is disposed and set to Nothing after
        ' the dialog closes.
        gformProjectDrawings = New ProjectDrawings()

        With gformProjectDrawings

            .NrDrawingsProject = NrDrawingsProject
            .SetDrawingProjectRecords = DrawingsProject
            .CameraAvailable = CameraAvailable
            .cmbTypeDrawing.Items.Clear()
            .lstTypeDrawing.Items.Clear()
            If File.Exists(gsDirConfigCentral & "DrawingsType.dat") Then
                ' Errors while opening or reading are ignored; a failed read leaves DrawingsType
                ' as Nothing, the check below then skips it, and the defaults further down are
                ' used.
                On Error Resume Next
                Dim fs As New System.IO.FileStream(gsDirConfigCentral & "DrawingsType.dat", _
                System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim sr As New StreamReader(fs, System.Text.Encoding.Default)
                ' Each CR LF line is one type. The combo shows field 1 and the list keeps the
                ' whole line, so both lists stay paired by index.
                Dim DrawingsType() As String = Split(sr.ReadToEnd, vbCrLf)
                sr.Close()
                fs.Close()
                On Error GoTo 0
                If IsNothing(DrawingsType) = False Then
                    If DrawingsType.Length > 0 Then
                        For Row As Integer = 0 To DrawingsType.Length - 1
                            ' Blank lines and lines with an empty first field go into neither
                            ' list, which keeps the index pairing intact.
                            If IsNothing(DrawingsType(Row)) = False AndAlso DrawingsType(Row).Trim <> "" Then
                                sResult = gsRALVORIAGeneral.GetField(DrawingsType(Row), 1)
                                If sResult <> "" Then
                                    .cmbTypeDrawing.Items.Add(sResult)
                                    .lstTypeDrawing.Items.Add(DrawingsType(Row))
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' Used when the file is missing, unreadable or has no usable line: two translated
            ' entries, with fixed trailing fields appended to the list copies.
            If .cmbTypeDrawing.Items.Count < 1 Then
                .cmbTypeDrawing.Items.Add(gsRALVORIAGeneral.SetText(336, gsTranslationRALVORIAAsbestos(336), "0"))
                .cmbTypeDrawing.Items.Add(gsRALVORIAGeneral.SetText(337, gsTranslationRALVORIAAsbestos(337), "0"))
                .lstTypeDrawing.Items.Add(gsRALVORIAGeneral.SetText(336, gsTranslationRALVORIAAsbestos(336), "0") & "|1|1|")
                .lstTypeDrawing.Items.Add(gsRALVORIAGeneral.SetText(337, gsTranslationRALVORIAAsbestos(337), "0") & "|0|2|")
            End If

            'treeview assign Drawings and/or graphics
            With .treeOverzicht
                .Nodes.Clear()
                ' The root key is N0 and each child key is "N1I" plus its 1-based record number,
                ' so record 3 gets "N1I3"; the child text is field 2 of that record.
                .Nodes.Add("N0", gsRALVORIAGeneral.SetText(300, gsTranslationRALVORIAAsbestos(300), gsShowTranslationNumbers))
                If giNrDrawingsProject > 0 Then
                    For i As Integer = 1 To giNrDrawingsProject
                        .Nodes("N0").Nodes.Add("N1I" & i.ToString, gsRALVORIAGeneral.GetField(gsDrawingsProject(i), 2))
                    Next
                End If
                Dim Node As TreeNode() = .Nodes.Find("N0", True)
                If Node.Length > 0 Then
                    Node(0).EnsureVisible()
                    Node(0).Expand()
                End If
                .HideSelection = False
                ' The index is matched against the child key number, so 2 selects "N1I2"; if no
                ' child has that key, nothing is selected.
                If IndexDrawingProject > -1 Then
                    Node = .Nodes.Find("N1I" & IndexDrawingProject.ToString, True)
                    If Node.Length > 0 Then
                        .SelectedNode = Node(0)
                        Node(0).EnsureVisible()
                        Node(0).Expand()
                    End If
                Else
                    ' Without a preselected index, the first record is selected whenever there
                    ' is at least one record.
                    If .Nodes(0).Nodes.Count > 0 Then
                        Dim N As TreeNode
                        N = .Nodes(0).Nodes(0)
                        .SelectedNode = N
                        N.EnsureVisible()
                        N.Expand()
                    End If
                End If
            End With
            ' The delete button takes the cancel button's position, and the add button sits 5
            ' pixels left of it; save and cancel start disabled and hidden.
            .btnDelete.Left = .btnCancel.Left
            .btnAddItem.Left = .btnDelete.Left - .btnAddItem.Width - 5
            .btnOpslaan.Enabled = False
            .btnCancel.Enabled = False
            .btnOpslaan.Visible = False
            .btnCancel.Visible = False
            .btnAddItem.Enabled = True
            .btnDelete.Enabled = True
            .tstrpMnAdd.Visible = False
            .tstrpMnDelete.Visible = False
            .ToolStripSeparator1.Visible = False
            ' Translations
            .Text = gsRALVORIAGeneral.SetText(301, gsTranslationRALVORIAAsbestos(301), gsShowTranslationNumbers)
            .tabpageAddress.Text = gsRALVORIAGeneral.SetText(335, gsTranslationRALVORIAAsbestos(335), gsShowTranslationNumbers)
            .lblName.Text = gsRALVORIAGeneral.SetText(302, gsTranslationRALVORIAAsbestos(302), gsShowTranslationNumbers)
            .lblDocument.Text = gsRALVORIAGeneral.SetText(303, gsTranslationRALVORIAAsbestos(303), gsShowTranslationNumbers)
            .lblCode.Text = gsRALVORIAGeneral.SetText(304, gsTranslationRALVORIAAsbestos(304), gsShowTranslationNumbers)
            .lblExplanation.Text = gsRALVORIAGeneral.SetText(305, gsTranslationRALVORIAAsbestos(305), gsShowTranslationNumbers)
            .btnDelete.Text = gsRALVORIAGeneral.SetText(306, gsTranslationRALVORIAAsbestos(306), gsShowTranslationNumbers)
            .btnOpslaan.Text = gsRALVORIAGeneral.SetText(307, gsTranslationRALVORIAAsbestos(307), gsShowTranslationNumbers)
            .btnCancel.Text = gsRALVORIAGeneral.SetText(308, gsTranslationRALVORIAAsbestos(308), gsShowTranslationNumbers)
            .btnAddItem.Text = gsRALVORIAGeneral.SetText(309, gsTranslationRALVORIAAsbestos(309), gsShowTranslationNumbers)
            .tstrpClose.Text = gsRALVORIAGeneral.SetText(310, gsTranslationRALVORIAAsbestos(310), gsShowTranslationNumbers)
            .tstrpMnAdd.Text = gsRALVORIAGeneral.SetText(311, gsTranslationRALVORIAAsbestos(311), gsShowTranslationNumbers)
            .tstrpMnAdd.ToolTipText = gsRALVORIAGeneral.SetText(311, gsTranslationRALVORIAAsbestos(311), gsShowTranslationNumbers)
            .tstrpMnDelete.Text = gsRALVORIAGeneral.SetText(312, gsTranslationRALVORIAAsbestos(312), gsShowTranslationNumbers)
            .tstrpMnDelete.ToolTipText = gsRALVORIAGeneral.SetText(312, gsTranslationRALVORIAAsbestos(312), gsShowTranslationNumbers)
            ' Tooltips
            Dim toolTip1 As ToolTip = New ToolTip()
            toolTip1.SetToolTip(.btnTakePicture, gsRALVORIAGeneral.SetText(326, gsTranslationRALVORIAAsbestos(326), gsShowTranslationNumbers))
            toolTip1.SetToolTip(.btnSelectDocumentProjectDrawing, gsRALVORIAGeneral.SetText(327, gsTranslationRALVORIAAsbestos(327), gsShowTranslationNumbers))
            toolTip1.SetToolTip(.btnEmptyDocumentProjectDrawing, gsRALVORIAGeneral.SetText(328, gsTranslationRALVORIAAsbestos(328), gsShowTranslationNumbers))
            toolTip1.SetToolTip(.btnOpenDocument, gsRALVORIAGeneral.SetText(329, gsTranslationRALVORIAAsbestos(329), gsShowTranslationNumbers))
            toolTip1.SetToolTip(.btnEditRALVORIAMarker, gsRALVORIAGeneral.SetText(330, gsTranslationRALVORIAAsbestos(330), gsShowTranslationNumbers))
            .lblTypeDrawing.Text = gsRALVORIAGeneral.SetText(338, gsTranslationRALVORIAAsbestos(338), gsShowTranslationNumbers)
            ' Right margin, in pixels, used when stretching txtName inside the second panel.
            Dim offset As Integer = 10
            ' StartupScreenIndex must be a valid index into Screen.AllScreens. The size is capped
            ' by the smallest screen minus 20, so a 1024 by 768 smallest screen gives 1004 by 700,
            ' and the form is placed at that screen's top-left corner.
            If StartupScreenIndex > -1 Then
                Dim smallesize As Size = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen
                .WindowState = FormWindowState.Normal
                .Width = 1200
                .Height = 700
                If smallesize.Width < 1200 Then
                    .Width = smallesize.Width - 20
                End If
                If smallesize.Height < 700 Then
                    .Height = smallesize.Height - 20
                End If
                .StartPosition = FormStartPosition.Manual
                .Location = Screen.AllScreens(StartupScreenIndex).Bounds.Location
            Else
                ' Without a startup screen the same cap is applied against the primary screen, and
                ' the start position is left unchanged.
                Dim screenRect As Rectangle = Screen.PrimaryScreen.Bounds
                .WindowState = FormWindowState.Normal
                .Width = 1200
                .Height = 700
                If screenRect.Width < 1200 Then
                    .Width = screenRect.Width - 20
                End If
                If screenRect.Height < 700 Then
                    .Height = screenRect.Height - 20
                End If
            End If
            .lblName.Left = 7
            .lblDocument.Left = .lblName.Left
            .lblCode.Left = .lblName.Left
            .lblExplanation.Left = .lblName.Left
            .lblTypeDrawing.Left = .lblName.Left
            'Resize and rightalign controls of the second panel.
            .txtName.Width = .SplitContainer1.Panel2.Width - .txtName.Left - offset

            ' Each button's right edge is set at MaxLeft, and then MaxLeft moves 5 pixels left of
            ' that button; a MaxLeft of 800 with a 30-pixel button gives Left 770 and a new
            ' MaxLeft of 765.
            Dim MaxLeft As Integer = .txtName.Left + .txtName.Width
            .btnEditRALVORIAMarker.Visible = False

            ' The marker button appears only when the drawing is not already open in
            ' GraphicsMarkerPlus and either marker flag is "1"; the Plus flag also swaps its
            ' image.
            If ProjectDrawingOpenedInGraphicsMarkerPlus = False AndAlso (gsFlagMarker = "1" OrElse gsFlagMarkerPlus = "1") Then
                .btnEditRALVORIAMarker.Left = MaxLeft - .btnEditRALVORIAMarker.Width
                MaxLeft = .btnEditRALVORIAMarker.Left - 5
                If gsFlagMarkerPlus = "1" Then
                    .btnEditRALVORIAMarker.BackgroundImage = .ImageList1.Images("GraphicsMarkerPlus Standalone.png")
                End If
                .btnEditRALVORIAMarker.Visible = True
            End If

            .btnOpenDocument.Left = MaxLeft - .btnOpenDocument.Width
            MaxLeft = .btnOpenDocument.Left - 5
            .btnEmptyDocumentProjectDrawing.Left = MaxLeft - .btnEmptyDocumentProjectDrawing.Width
            MaxLeft = .btnEmptyDocumentProjectDrawing.Left - 5
            .btnSelectDocumentProjectDrawing.Left = MaxLeft - .btnSelectDocumentProjectDrawing.Width
            MaxLeft = .btnSelectDocumentProjectDrawing.Left - 5
            .btnTakePicture.Visible = False
            ' The camera button takes a slot only when a camera is available; otherwise
            ' txtDocument gets that space.
            If CameraAvailable Then
                .btnTakePicture.Left = MaxLeft - .btnTakePicture.Width
                MaxLeft = .btnTakePicture.Left - 5
                .btnTakePicture.Visible = True
            End If
            ' txtDocument fills whatever is left up to the leftmost button that is shown.
            .txtDocument.Width = MaxLeft - .txtDocument.Left
            .cmbTypeDrawing.Left = .txtName.Left
            .cmbTypeDrawing.Width = .txtName.Width
            .txtCode.Width = .txtName.Width
            ' The explanation box is 60 pixels narrower than txtName, which leaves room for the
            ' standard-texts button placed 10 pixels to its right.
            .txtExplanation.Width = .txtName.Width - 60
            .btnStandaardtekstenDescription.Left = .txtExplanation.Left + .txtExplanation.Width + 10
            ' The widths above are set while the window is Normal; the form is maximized only
            ' after SetControlsProjectDrawings has run.
            SetControlsProjectDrawings(gformProjectDrawings)
            .WindowState = FormWindowState.Maximized
            .SplitContainer1.Panel1MinSize = 260
            .SplitContainer1.SplitterDistance = 350
            With .tabData
                .Left = 5
                .Top = 1
                ' The tab area ends 5 pixels above the save button and is anchored on all four
                ' sides, so it follows the panel when it is resized.
                .Height = gformProjectDrawings.btnOpslaan.Top - 5
                .Anchor = AnchorStyles.Right Or AnchorStyles.Left _
                    Or AnchorStyles.Top Or AnchorStyles.Bottom
                .Width = gformProjectDrawings.SplitContainer1.Panel2.Width - 10
                .Visible = True
            End With
            Dim sTextNodeSelected As String = ""
            ' SelectedNode can be Nothing, and reading its Name would then raise an error;
            ' skipping that error leaves the string empty.
            On Error Resume Next
            sTextNodeSelected = .treeOverzicht.SelectedNode.Name
            On Error GoTo 0
            ' Items are loaded with -1 only when nothing is selected and the root has no children;
            ' in every other case the load depends on the tree selection.
            If sTextNodeSelected = "" And .treeOverzicht.Nodes(0).Nodes.Count = 0 Then
                .LoadDrawingsProjectItems(-1)
            End If
            ' ShowDialog blocks until the form closes. After that, the ByRef parameters receive
            ' the form's edited count, records and change flag.
            .ShowDialog()
            NrDrawingsProject = .NrDrawingsProject
            DrawingsProject = .SetDrawingProjectRecords
            ChangeOverview = .ChangeOverview
            ' gbNietReageren is reset to False once the dialog has closed.
            gbNietReageren = False

        End With

        ' Errors while disposing are ignored. The global is cleared so that no caller can reach
        ' the disposed form.
        On Error Resume Next
        gformProjectDrawings.Dispose()
        gformProjectDrawings = Nothing
        On Error GoTo 0


        Return CodeErrorMsgBox
    End Function

    ''' <summary>
    ''' Passes all arguments unchanged to ProjectDrawingsAddRecordSub; the count, the records and
    ''' UniqueID hold whatever that method assigns to them.
    ''' </summary>
    Public Sub ProjectDrawingsAddRecord(ByRef giNrTekeningenProject As Integer, ByRef gsTekeningenProject() As String,
                                        Title As String, Filename As String, ByRef UniqueID As String)
        ProjectDrawingsAddRecordSub(giNrTekeningenProject, gsTekeningenProject, Title, Filename, UniqueID)
    End Sub
    Public Function ProjectDrawingsConvertPDFToGraphics(ByRef giNrTekeningenProject As Integer, ByRef gsTekeningenProject() As String,
                                        FileToProcess As String, ByRef PDFConversieError As String, Repeat As Integer, ByRef Listbox As System.Windows.Forms.ListBox) As Boolean
        ' The preset True is overwritten at once by the result of the delegated call.
        ProjectDrawingsConvertPDFToGraphics = True
        ProjectDrawingsConvertPDFToGraphics = ProjectDrawingsConvertPDFToGraphicsSub(giNrTekeningenProject, gsTekeningenProject,
                                        FileToProcess, PDFConversieError, Repeat, Listbox)
    End Function


    ''' <summary>
    ''' Returns an empty string for Nothing or a blank name, and any name without the prefix
    ''' unchanged. The prefix is matched case-insensitively, so "{projdir}plans\a.pdf" becomes
    ''' ProperPath(DirProject) followed by "plans\a.pdf".
    ''' </summary>
    Public Function ValidateProjdirCode(FileName As String, DirProject As String) As String
        If IsNothing(FileName) OrElse FileName.Trim = "" Then Return ""
        If FileName.ToLower.StartsWith("{PROJDIR}".ToLower) Then
            FileName = gsRALVORIAGeneral.ProperPath(DirProject) & FileName.Substring("{PROJDIR}".Length)
        End If
        Return FileName
    End Function


#End Region


End Class
