' Configures an asbestos inventory component and opens a dialog for editing complex addresses. The
' caller sets options through write-only properties, each of which copies its value into a shared
' global. The constructor checks an activation code, creates the general and applications helper
' libraries, loads translated texts and stores the configuration folders. EditComplexAddresses
' runs only after a successful activation: it hands the 3-, 5-, 6- and 10-record sets to a
' ComplexAddresses form, builds its tree of complexes and addresses, lays out and labels the
' controls, shows the form modally and copies the edited sets back through ByRef parameters.
' SortAddressesInComplex reorders a 1-based array of 3-records by street, house number and letter.
Imports System.Drawing
Partial Public Class RALVORIA_Asbestos_Functions
    ''' <summary>
    ''' Starts at -1 and is returned by NietReagerenOpzetChangeIndex.
    ''' </summary>
    Public giNietReagerenOpzetChange As Integer = -1
    ''' <summary>
    ''' These four list arrays start as Nothing, so code that reads them must check for Nothing
    ''' before indexing.
    ''' </summary>
    Public gsListTypeAsbestDat As String() = Nothing
    Public gsListSoortAsbestDat As String() = Nothing
    Public gsListStructuurAsbestDat As String() = Nothing
    Public gsListConditieAsbestDat As String() = Nothing
    ''' <summary>
    ''' Each write-only property below only copies its value into a shared global. Values that
    ''' EditComplexAddresses reads, such as the translation-number flag, the photo flags and
    ''' preparation mode, must be set before that call to take effect.
    ''' </summary>
    Public WriteOnly Property ShowKeyboardDynamically As String
        Set(value As String)
            gsShowKeyboardDynamically = value
        End Set
    End Property
    Public WriteOnly Property DirTabTipKeyboard As String
        Set(value As String)
            gsDirTabTipKeyboard = value
        End Set
    End Property
    Public WriteOnly Property ParentFormScreenIndex As Integer
        Set(value As Integer)
            giParentFormScreenIndex = value
        End Set
    End Property
    Public WriteOnly Property ShowTranslationNumbers As String
        Set(value As String)
            gsShowTranslationNumbers = value
        End Set
    End Property
    Public WriteOnly Property SoftwareName As String
        Set(value As String)
            gsSoftwarename = value
        End Set
    End Property
    Public WriteOnly Property DirProject As String
        Set(value As String)
            gsDirProject = value
        End Set
    End Property
    Public WriteOnly Property ProjectNaam As String
        Set(value As String)
            gsProjnaam = value
        End Set
    End Property
    Public WriteOnly Property DirUitwisselmapFotos As String
        Set(value As String)
            gsDirUitwisselmapFotos = value
        End Set
    End Property
    Public WriteOnly Property ButtonFotosNietTonen As String
        Set(value As String)
            gsButtonFotosNietTonen = value
        End Set
    End Property
    Public WriteOnly Property Icon As Icon
        Set(value As Icon)
            Try
                gIcon = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Public WriteOnly Property ModusVoorbereiding As Boolean
        Set(value As Boolean)
            gbModusVoorbereiding = value
        End Set
    End Property
    Public WriteOnly Property SetAlternativeFontInventarisatie As Boolean
        Set(value As Boolean)
            gbSetAlternativeFontInventarisatie = value
        End Set
    End Property
    Public WriteOnly Property FontInventarisatieTreeview As Font
        Set(value As Font)
            gfFontInventarisatieTreeview = value
        End Set
    End Property
    Public WriteOnly Property FontInventarisatie As Font
        Set(value As Font)
            gfFontInventarisatie = value
        End Set
    End Property
    Public WriteOnly Property FontInventarisatieCheckboxesOptions As Font
        Set(value As Font)
            gfFontInventarisatieCheckboxesOptions = value
        End Set
    End Property
    Public WriteOnly Property RALVORIAAlgemeen As MelleRia.Algemeen
        Set(value As MelleRia.Algemeen)
            gsRALVORIAAlgemeen = value
        End Set
    End Property
    Public WriteOnly Property IniFileAsbest As RALVORIA.General.iniFile
        Set(value As RALVORIA.General.iniFile)
            IniFileAsbestIni = value
        End Set
    End Property
    Public WriteOnly Property IniFileShowHide As RALVORIA.General.iniFile
        Set(value As RALVORIA.General.iniFile)
            IniFileShowHideSettings = value
        End Set
    End Property
    Public WriteOnly Property FlagMarker As String
        Set(value As String)
            gsFlagMarker = value
        End Set
    End Property
    Public WriteOnly Property FlagMarkerPlus As String
        Set(value As String)
            gsFlagMarkerPlus = value
        End Set
    End Property
    Public WriteOnly Property ProgramFolder As String
        Set(value As String)
            gsDirProgram = value
        End Set
    End Property
    ''' <summary>
    ''' Declared without a type, so callers receive the index as Object.
    ''' </summary>
    Public ReadOnly Property NietReagerenOpzetChangeIndex
        Get
            Return giNietReagerenOpzetChange
        End Get
    End Property
    Public WriteOnly Property FlagNEN2991 As String
        Set(value As String)
            gsFlagNEN2991 = value
        End Set
    End Property
    Public WriteOnly Property LogFile As String
        Set(value As String)
            gsLogFile = value
        End Set
    End Property
    ''' <summary>
    ''' ResultActivation becomes True only when ActivationCode matches the fixed code. It is forced
    ''' back to False if creating either helper library throws. Translations are loaded from
    ''' ConfigCentralFolder before the folder globals are stored.
    ''' </summary>
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String, ByVal ConfigFolder As String, ByVal Namelogfile As String, ByVal MakeDataDump As Boolean)
        gbActivated = False
        ResultActivation = False
        If ActivationCode = "<ACTIVATION_CODE>" Then
            ' gbActivated gates EditComplexAddresses, which returns NotActivated while it is
            ' False.
            gbActivated = True
            ResultActivation = True
        End If
        Dim bResult As Boolean
        Try
            ' bResult receives each library's own result but never changes ResultActivation; only
            ' an exception does.
            gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("<GENERAL_LIBRARY_KEY>", bResult)
        Catch ex As Exception
            ResultActivation = False
        End Try
        Try
            gsRALVORIAApplications = New RALVORIA.Applications.RALVORIA_Applications_Functions("<APPLICATIONS_LIBRARY_KEY>", bResult, ConfigCentralFolder)
        Catch ex As Exception
            ResultActivation = False
        End Try
        ' The translations must be loaded before EditComplexAddresses runs, because every caption
        ' it sets reads gsTranslationRALVORIAAsbestos.
        bResult = LoadTextRALVORIAAsbestos(ConfigCentralFolder)
        gsDirConfigCentral = ConfigCentralFolder
        gsDirConfig = ConfigFolder
        gsNameLogFile = Namelogfile
        gbMakeDataDump = MakeDataDump
    End Sub
    Public Overridable Function EditComplexAddresses(ByRef Nr3Records As Integer, ByRef Data3Records As String(),
                                         ByRef Nr5Records As Integer, ByRef Data5Records As String(),
                                         ByRef Nr6Records As Integer, ByRef Data6Records As String(),
                                         ByRef Nr10Records As Integer, ByRef Data10Records As String(),
                                         ByVal IndexComplexAddresses As Integer, ByVal CameraAvailable As Boolean,
                                         ByRef ChangeOverview As Boolean, ByVal FlagPostcodeNLAPI As String,
                                         ByRef RALVORIAPostcodeNLFunctions As RALVORIA.General.RALVORIA_PostcodeNL_Functions, ByVal StartupScreenIndex As Integer) As EditComplexAddresses_ErrorStructure
        ' Starts as OK with an empty message; only the not-activated path below changes it.
        EditComplexAddresses.Code = EditComplexAddresses_ResultCode.OK
        EditComplexAddresses.Message = ""
        Dim iIndex As Integer
        Dim ff As TreeNode
        Dim fsub As TreeNode()
        Dim sIndex As String
        Dim ScreenSize As Drawing.Size
        Dim ScreenBounds As Rectangle
        ' Exits before any form is created, so the ByRef arguments stay unchanged and the message
        ' is translation text 1.
        If gbActivated = False Then
            EditComplexAddresses.Code = EditComplexAddresses_ResultCode.NotActivated
            EditComplexAddresses.Message = gsRALVORIAGeneral.SetText(1, gsTranslationRALVORIAAsbestos(1), gsShowTranslationNumbers)
            Exit Function
        End If
        ' A hidden form left from an earlier call is disposed before a new one is made.
        If Not IsNothing(gvHiddenForm) Then gvHiddenForm.Dispose()
        gvHiddenForm = New HiddenForm
        gformComplexAddresses = New ComplexAddresses
        With gformComplexAddresses
            ' The record sets are pushed into the form before the tree is built. The tree loops
            ' below read the globals giNr3Records, gs3Records, giNr6Records and gs6Records, not
            ' these parameters.
            .Nr3Records = Nr3Records
            .Set3Records = Data3Records
            .Nr5Records = Nr5Records
            .Set5Records = Data5Records
            .Nr6Records = Nr6Records
            .Set6Records = Data6Records
            .Nr10Records = Nr10Records
            .Set10Records = Data10Records
            .CameraAvailable = CameraAvailable
            .FlagPostcodeNLAPI = FlagPostcodeNLAPI
            .RALVORIAPostcodeNLFunctions = RALVORIAPostcodeNLFunctions
            'treeview overzicht vullen
            With .treeOverzicht
                .Nodes.Clear()
                ' Root key N0 holds one N2I<n> child per complex, and each address becomes an
                ' N1I<i> grandchild, where i is its 1-based position in gs3Records. The selection
                ' code below finds nodes by these keys.
                .Nodes.Add("N0", gsRALVORIAGeneral.SetText(2, gsTranslationRALVORIAAsbestos(2), gsShowTranslationNumbers))
                Dim dicComplex As New System.Collections.Generic.Dictionary(Of String, String)
                dicComplex.Clear()
                Dim q As Integer
                Dim sComplex As String
                Dim sComplexIndex As String
                ' The first pass creates one complex node per distinct 6-record index used by an
                ' address. Field 12 of an address matches field 2 of a 6-record; the first match
                ' gives the node text (field 3) and the key suffix (its array position). Example:
                ' field 12 "4" matching gs6Records(2) = "6|4|Blok A|" yields node N2I2 titled
                ' "Blok A".
                If giNr3Records > 0 Then
                    For iIndex = 1 To giNr3Records
                        sComplex = gsRALVORIAGeneral.GetField(gs3Records(iIndex), 12)
                        If IsNothing(sComplex) = True OrElse sComplex = "" Then sComplex = "1"
                        ' With no 6-records, a default complex with id 1 named Algemeen is
                        ' appended, so every address can fall back to index 1.
                        If giNr6Records = 0 Then
                            giNr6Records += 1
                            ReDim Preserve gs6Records(giNr6Records)
                            gs6Records(giNr6Records) = "6|1|Algemeen|"
                        End If
                        sComplexIndex = ""
                        For q = 1 To giNr6Records
                            If gsRALVORIAGeneral.GetField(gs6Records(q), 2) = sComplex Then
                                sComplex = gsRALVORIAGeneral.GetField(gs6Records(q), 3)
                                sComplexIndex = q.ToString
                                Exit For
                            End If
                        Next
                        ' An id with no matching 6-record keeps its raw field-12 value as node
                        ' text but is filed under index 1. dicComplex lets only the first address
                        ' that reaches an index create that node.
                        If IsNothing(sComplex) = True OrElse sComplex = "" Then sComplex = "Algemeen"
                        If IsNothing(sComplexIndex) = True OrElse sComplexIndex = "" Then sComplexIndex = "1"
                        If dicComplex.ContainsKey(sComplexIndex) = False Then
                            Dim sIndexComplex As String = "N2I" & sComplexIndex
                            .Nodes("N0").Nodes.Add(sIndexComplex, sComplex)
                            dicComplex.Add(sComplexIndex, sIndexComplex)
                        End If
                    Next
                End If
                ' The second pass repeats the lookup to attach each address under its complex
                ' node. An unmatched id leaves sComplexIndex empty, TryGetValue then yields
                ' Nothing, and the address lands under N2I1, the node the first pass created for
                ' it.
                If giNr3Records > 0 Then
                    For iIndex = 1 To giNr3Records
                        ' As in the first pass, an empty field 12 is replaced by "1" here, so it
                        ' finds the same node as in the first pass.
                        sComplex = gsRALVORIAGeneral.GetField(gs3Records(iIndex), 12)
                        If IsNothing(sComplex) = True OrElse sComplex = "" Then sComplex = "1"
                        sComplexIndex = ""
                        For q = 1 To giNr6Records
                            If gsRALVORIAGeneral.GetField(gs6Records(q), 2) = sComplex Then
                                sComplexIndex = q.ToString
                                Exit For
                            End If
                        Next
                        Dim sIndexComplex As String
                        dicComplex.TryGetValue(sComplexIndex, sIndexComplex)
                        If IsNothing(sIndexComplex) OrElse sIndexComplex = "" Then sIndexComplex = "N2I1"
                        ' Addresses whose field 2 is "2" show only fields 11 and 3. The others
                        ' also show number, letter and addition, and TrimEnd drops the trailing
                        ' spaces when letter and addition are empty. Example: field 11 "A1", field
                        ' 3 "Kerkstraat", field 4 "7", fields 5 and 6 empty give "A1: Kerkstraat
                        ' 7".
                        If gsRALVORIAGeneral.GetField(gs3Records(iIndex), 2) = "2" Then
                            .Nodes("N0").Nodes(sIndexComplex).Nodes.Add("N1I" & iIndex.ToString, gsRALVORIAGeneral.GetField(gs3Records(iIndex), 11) & ": " & gsRALVORIAGeneral.GetField(gs3Records(iIndex), 3))
                        Else
                            .Nodes("N0").Nodes(sIndexComplex).Nodes.Add("N1I" & iIndex.ToString, gsRALVORIAGeneral.GetField(gs3Records(iIndex), 11) & ": " & gsRALVORIAGeneral.GetField(gs3Records(iIndex), 3) & " " & gsRALVORIAGeneral.GetField(gs3Records(iIndex), 4) & (" " & gsRALVORIAGeneral.GetField(gs3Records(iIndex), 5) & " " & gsRALVORIAGeneral.GetField(gs3Records(iIndex), 6)).TrimEnd)
                        End If
                    Next
                End If
                ' Without addresses the tree still gets one complex node, keyed after the last
                ' 6-record position, so the root always has a child.
                If giNr3Records = 0 Then
                    If giNr6Records = 0 Then
                        giNr6Records += 1
                        ReDim Preserve gs6Records(giNr6Records)
                        gs6Records(giNr6Records) = "6|1|Algemeen|"
                    End If
                    sIndex = "N2I" & giNr6Records.ToString
                    .Nodes("N0").Nodes.Add(sIndex, "Algemeen")
                End If
                'open de boom
                fsub = .Nodes.Find("N0", True)
                If fsub.Length > 0 Then
                    fsub(0).EnsureVisible()
                    fsub(0).Expand()
                End If


                ' Keeps the selected node highlighted while the tree does not have focus.
                .HideSelection = False

                ' A preset index selects the address node N1I plus that 1-based record position.
                ' If no such node exists, nothing is selected.
                If IndexComplexAddresses > -1 Then
                    sIndex = "N1I" & IndexComplexAddresses.ToString
                    fsub = .Nodes.Find(sIndex, True)
                    If fsub.Length > 0 Then
                        .SelectedNode = fsub(0)
                        fsub(0).EnsureVisible()
                        fsub(0).Expand()
                    End If
                Else
                    ' Without a preset address, the first complex is selected when there is one.
                    If .Nodes(0).Nodes.Count > 0 Then
                        ' The first complex node is expanded as well, so its addresses are visible
                        ' on opening.
                        ff = .Nodes(0).Nodes(0)
                        .SelectedNode = ff
                        ff.EnsureVisible()
                        ff.Expand()
                    End If
                End If
            End With
            'versimpeling 
            If gsButtonFotosNietTonen = "1" And gsDirUitwisselmapFotos <> "" And gbModusVoorbereiding = False Then
                .btnMaakFotoComplexAddress.Enabled = False
            End If
            ' Buttons are chained right to left with 5-pixel gaps, starting at the cancel button's
            ' spot, which is free because save and cancel are hidden.
            .btnDelete.Left = .btnCancel.Left
            .btnAddItem.Left = .btnDelete.Left - .btnAddItem.Width - 5
            .btnAdd2.Left = .btnAddItem.Left - .btnAdd2.Width - 5
            .btnAddSubCom.Left = .btnAdd2.Left - .btnAddSubCom.Width - 5
            .btnOpslaan.Enabled = False
            .btnCancel.Enabled = False
            .btnOpslaan.Visible = False
            .btnCancel.Visible = False
            .btnAddItem.Enabled = True
            .btnAdd2.Enabled = True
            .btnAddSubCom.Enabled = True
            .btnDelete.Enabled = True
            .tstrpMnAdd.Visible = False
            .tstrpMnDelete.Visible = False
            .ToolStripSeparator1.Visible = False
            ' Each caption comes from SetText, given a translation number, the matching entry of
            ' gsTranslationRALVORIAAsbestos and the gsShowTranslationNumbers flag.
            .Text = gsRALVORIAGeneral.SetText(5, gsTranslationRALVORIAAsbestos(5), gsShowTranslationNumbers)
            .lblPostcode.Text = gsRALVORIAGeneral.SetText(6, gsTranslationRALVORIAAsbestos(6), gsShowTranslationNumbers)
            .lblNumber.Text = gsRALVORIAGeneral.SetText(7, gsTranslationRALVORIAAsbestos(7), gsShowTranslationNumbers)
            .lblNumberLetter.Text = gsRALVORIAGeneral.SetText(8, gsTranslationRALVORIAAsbestos(8), gsShowTranslationNumbers)
            .lblNumberAddition.Text = gsRALVORIAGeneral.SetText(9, gsTranslationRALVORIAAsbestos(9), gsShowTranslationNumbers)
            .lblPlace.Text = gsRALVORIAGeneral.SetText(10, gsTranslationRALVORIAAsbestos(10), gsShowTranslationNumbers)
            .lblExplanation.Text = gsRALVORIAGeneral.SetText(11, gsTranslationRALVORIAAsbestos(11), gsShowTranslationNumbers)
            .lblPicture.Text = gsRALVORIAGeneral.SetText(12, gsTranslationRALVORIAAsbestos(12), gsShowTranslationNumbers)
            .btnMaakFotoComplexAddress.Text = gsRALVORIAGeneral.SetText(13, gsTranslationRALVORIAAsbestos(13), gsShowTranslationNumbers)
            .btnSelectFotoComplexAddress.Text = gsRALVORIAGeneral.SetText(14, gsTranslationRALVORIAAsbestos(14), gsShowTranslationNumbers)
            .lblDescriptionCD.Text = gsRALVORIAGeneral.SetText(15, gsTranslationRALVORIAAsbestos(15), gsShowTranslationNumbers)
            .btnDelete.Text = gsRALVORIAGeneral.SetText(508, gsTranslationRALVORIAAsbestos(508), gsShowTranslationNumbers) 'verwijderen
            .btnOpslaan.Text = gsRALVORIAGeneral.SetText(39, gsTranslationRALVORIAAsbestos(39), gsShowTranslationNumbers)
            .btnCancel.Text = gsRALVORIAGeneral.SetText(17, gsTranslationRALVORIAAsbestos(17), gsShowTranslationNumbers)
            .btnAddItem.Text = gsRALVORIAGeneral.SetText(18, gsTranslationRALVORIAAsbestos(18), gsShowTranslationNumbers)
            .btnAdd2.Text = gsRALVORIAGeneral.SetText(19, gsTranslationRALVORIAAsbestos(19), gsShowTranslationNumbers)
            .btnAddSubCom.Text = gsRALVORIAGeneral.SetText(20, gsTranslationRALVORIAAsbestos(20), gsShowTranslationNumbers)
            .tstrpClose.Text = gsRALVORIAGeneral.SetText(52, gsTranslationRALVORIAAsbestos(52), gsShowTranslationNumbers) 'sluiten
            .tstrpMnAdd.Text = gsRALVORIAGeneral.SetText(53, gsTranslationRALVORIAAsbestos(53), gsShowTranslationNumbers) 'toevoegen
            .tstrpMnAdd.ToolTipText = .tstrpMnAdd.Text
            .tstrpMnDelete.Text = gsRALVORIAGeneral.SetText(54, gsTranslationRALVORIAAsbestos(54), gsShowTranslationNumbers) 'verwijderen
            .tstrpMnDelete.ToolTipText = .tstrpMnDelete.Text
            .lblSubComplexName.Text = gsRALVORIAGeneral.SetText(63, gsTranslationRALVORIAAsbestos(63), gsShowTranslationNumbers) 'naam sub complex
            Dim lExtraSize As Integer = 80 'voor scrollbar  
            ' The form starts at 1200 by 700, shrunk to the screen size less 20 pixels on a
            ' smaller screen. With a startup screen index it uses the smallest screen's size and
            ' opens at that screen's top-left corner; otherwise it uses the primary screen and
            ' keeps its default start position.
            If StartupScreenIndex > -1 Then
                ScreenSize = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen()
                .WindowState = FormWindowState.Normal
                .Width = 1200
                .Height = 700
                If ScreenSize.Width < 1200 Then .Width = ScreenSize.Width - 20
                If ScreenSize.Height < 700 Then .Height = ScreenSize.Height - 20
                .StartPosition = FormStartPosition.Manual
                .Location = Screen.AllScreens(StartupScreenIndex).Bounds.Location
            Else
                ScreenBounds = Screen.PrimaryScreen.Bounds
                .WindowState = FormWindowState.Normal
                .Width = 1200
                .Height = 700
                If ScreenBounds.Width < 1200 Then .Width = ScreenBounds.Width - 20
                If ScreenBounds.Height < 700 Then .Height = ScreenBounds.Height - 20
            End If
            ' Field widths are computed from Panel2 while the form is still at this normal size,
            ' leaving 80 pixels on the right. Only afterwards is the form maximized.
            .txtNumberAddition.Width = .SplitContainer1.Panel2.Width - .txtNumberAddition.Left - lExtraSize
            .flowpanelFotoComplexAddress.Width = .SplitContainer1.Panel2.Width - lExtraSize
            .txtPostcode.Width = .SplitContainer1.Panel2.Width - .txtPostcode.Left - lExtraSize
            .txtPlace.Width = .txtPostcode.Width
            .txtStreet.Width = .txtPostcode.Width
            .txtDescriptionShort.Width = .txtPostcode.Width
            .txtSubComplexName.Width = .txtPostcode.Width

            ' The explanation and description boxes are 60 pixels narrower to make room for their
            ' standard-text buttons. Both buttons sit 10 pixels right of the explanation box,
            ' which works because the two boxes share that width.
            .txtExplanation.Width = .txtPostcode.Width - 60
            .btnStandaardtekstenDescription.Left = .txtExplanation.Left + .txtExplanation.Width + 10

            .txtDescriptionCD.Width = .txtPostcode.Width - 60
            .btnStandaardtekstenDescriptionCD.Left = .txtExplanation.Left + .txtExplanation.Width + 10

            ' The select-photo button's right edge lines up with the description button's right
            ' edge, and the make-photo button sits 10 pixels to its left.
            .btnSelectFotoComplexAddress.Left = .btnStandaardtekstenDescriptionCD.Left + .btnStandaardtekstenDescriptionCD.Width - .btnSelectFotoComplexAddress.Width
            .btnMaakFotoComplexAddress.Left = .btnSelectFotoComplexAddress.Left - .btnMaakFotoComplexAddress.Width - 10

            .WindowState = FormWindowState.Maximized

            .SplitContainer1.Panel1MinSize = 260
            .SplitContainer1.SplitterDistance = 350
            With .tabData
                .Left = 5
                .Top = 1
                ' The tab control reaches to 5 pixels above the hidden save button and is anchored
                ' on all sides, so it resizes with the maximized form.
                .Height = gformComplexAddresses.btnOpslaan.Top - 5
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .Width = gformComplexAddresses.SplitContainer1.Panel2.Width - 10
                .Visible = True
            End With

            Dim sTreeNode As String
            'showdata
            sTreeNode = ""
            On Error Resume Next
            ' SelectedNode can be Nothing; the resulting error is skipped and sTreeNode stays
            ' empty.
            sTreeNode = .treeOverzicht.SelectedNode.Name
            On Error GoTo 0
            If sTreeNode = "" And .treeOverzicht.Nodes(0).Nodes.Count = 0 Then
                .LoadComplexAddressItem(-1, "AD")
            End If

            ' Blocks until the dialog closes; only then are the edited record sets and the
            ' ChangeOverview flag copied back to the caller.
            .ShowDialog()
            Nr3Records = .Nr3Records
            Data3Records = .Set3Records
            Nr5Records = .Nr5Records
            Data5Records = .Set5Records
            Nr6Records = .Nr6Records
            Data6Records = .Set6Records
            Nr10Records = .Nr10Records
            Data10Records = .Set10Records
            ChangeOverview = .ChangeOverview


            ' gbNietReageren is reset once the dialog has closed, whichever way it was closed.
            gbNietReageren = False
        End With
        'dipose
        On Error Resume Next
        ' Errors while disposing are ignored, and the global is cleared so that the next call
        ' builds a new form.
        gformComplexAddresses.Dispose()
        gformComplexAddresses = Nothing
        On Error GoTo 0

    End Function
    ''' <summary>
    ''' Sorts ls3Records(1 to Nr3Records) in place, using a sorted ListBox as the sorter. Each
    ''' record is prefixed with a padded key and "|"; after sorting, the text after the first "|" is
    ''' written back starting at index 1. Index 0 is left untouched, and nothing happens when
    ''' Nr3Records is 0.
    ''' </summary>
    Public Sub SortAddressesInComplex(ByVal Nr3Records As Integer, ByRef ls3Records As String())
        Dim MyListBox As ListBox = New ListBox
        With MyListBox
            .Sorted = True
        End With
        If Nr3Records > 0 Then
            Dim sItem As String
            Dim sSort As String
            Dim lMaxStraat, lMaxHuisnummer, lMaxHuisnummerLetter As Integer
            lMaxStraat = -1
            lMaxHuisnummer = -1
            lMaxHuisnummerLetter = -1
            ' Number, letter and street widths come from every record.
            For Index3Record As Integer = 1 To Nr3Records
                'HuisnummerLetter
                sItem = gsRALVORIAGeneral.GetField(ls3Records(Index3Record), 5)
                If sItem <> "" Then
                    If lMaxHuisnummerLetter < sItem.Length Then lMaxHuisnummerLetter = sItem.Length
                End If
                'Huisnummer
                sItem = gsRALVORIAGeneral.GetField(ls3Records(Index3Record), 4)
                If sItem <> "" Then
                    If lMaxHuisnummer < sItem.Length Then lMaxHuisnummer = sItem.Length
                End If
                'Max straatnaam
                sItem = gsRALVORIAGeneral.GetField(ls3Records(Index3Record), 3)
                If IsNothing(sItem) = False AndAlso sItem <> "" AndAlso sItem.Length > lMaxStraat Then lMaxStraat = sItem.Length
            Next
            ' When no street has text, the width defaults to 20. Adding 1 guarantees the trailing
            ' "0" that the key relies on. Number and letter widths default to 1.
            If lMaxStraat < 1 Then lMaxStraat = 20
            lMaxStraat += 1
            If lMaxHuisnummerLetter < 1 Then lMaxHuisnummerLetter = 1
            If lMaxHuisnummer < 1 Then lMaxHuisnummer = 1
            For Index3Record As Integer = 1 To Nr3Records
                sSort = ""
                'Straat
                sItem = gsRALVORIAGeneral.GetField(ls3Records(Index3Record), 3)
                ' The street is right-padded with "0" to one more than the longest street, so every
                ' street part ends with at least one "0" and shorter names sort before longer ones that
                ' share their start. Example: longest street 10 chars gives width 11; "Kerkstraat"
                ' becomes "Kerkstraat0", number "7" with width 2 becomes "07", and an empty letter
                ' with width 1 becomes "0", giving "Kerkstraat0070".
                While sItem.Length < lMaxStraat
                    sItem = sItem & "0"
                End While
                sSort = sSort & sItem
                'Huisnummer
                sItem = gsRALVORIAGeneral.GetField(ls3Records(Index3Record), 4)
                ' Left-padding with "0" makes digit-only numbers compare by value: at width 2, "9"
                ' becomes "09" and sorts before "12".
                While sItem.Length < lMaxHuisnummer
                    sItem = "0" & sItem
                End While
                sSort = sSort & sItem
                'HuisnummerLetter
                sItem = gsRALVORIAGeneral.GetField(ls3Records(Index3Record), 5)
                While sItem.Length < lMaxHuisnummerLetter
                    sItem = "0" & sItem
                End While
                sSort = sSort & sItem
                ' The key is joined to the full record with "|" so the record can be recovered
                ' after sorting.
                MyListBox.Items.Add(sSort & "|" & ls3Records(Index3Record))
            Next
            'Alleen de index_gegevens corrigeren
            Dim aantal, q As Integer
            aantal = MyListBox.Items.Count
            ' ListBox items are 0-based while ls3Records is 1-based, hence q - 1.
            For q = 1 To aantal
                sItem = MyListBox.Items(q - 1).ToString
                sItem = sItem.Substring(sItem.IndexOf("|") + 1)
                ls3Records(q) = sItem
            Next
        End If
    End Sub
End Class
