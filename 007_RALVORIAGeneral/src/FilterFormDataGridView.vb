' Provides a dialog that filters a DataGridView bound to the first table of a DataSet, and keeps
' each filter condition as a numbered group of keys in one INI section. Clicking Filter first
' appends the current column, option and text as the next entry through WriteRowFilter.
' GetRowFilter then rebuilds one row filter expression and a readable status text from all entries
' and an optional default filter. FilterDatagridviewUsingRowfilter binds the grid to a new
' DataView and updates the toolbar buttons. The remove and stop handlers delete entries or bind
' without them, and the INI section is the only state shared between calls.
Imports System
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Data.sqlclient
Imports System.Threading
Imports System.ComponentModel
Imports System.Text
Imports System.IO

Public Class FilterFormDataGridView

    ''' <summary>
    ''' The main filter toolbar button. Its image shows gsImageOn while user entries take part in
    ''' the bound filter, and gsImageOff otherwise, including when only a default filter is active.
    ''' </summary>
    Private gsButton As ToolStripButton
    Private gsImageOn As Image
    Private gsImageOff As Image
    ''' <summary>
    ''' These arrays have bounds 0 to 5, but only elements 1 to 5 are copied and used, so element 0
    ''' stays Nothing. The default filter buttons are addressed by the number stored in the
    ''' DefaultFilterIndex key.
    ''' </summary>
    Private lbuttonDefaultFilter(5) As ToolStripButton
    Private limageDefaultFilterOn(5) As Image
    Private limageDefaultFilterOff(5) As Image
    ''' <summary>
    ''' Receives the readable filter description built by GetRowFilter. Every use checks it for
    ''' Nothing first, so a caller may pass no label.
    ''' </summary>
    Private gsStatusBarFilter As ToolStripStatusLabel

    ''' <summary>
    ''' Set only when the constructor's code comparison matches. GetRowFilter, WriteRowFilter,
    ''' CountFiltersInIniFile and FilterDatagridviewUsingRowfilter return early while it is False,
    ''' and Load asks the form to close.
    ''' </summary>
    Private gbFilterFormDataGridView As Boolean = False
    Private gsRALVORIAGeneral As RALVORIA_General_Functions
    Private DataGridView1 As DataGridView
    Private liNextRowSearch As Integer = 0
    Private gsConfigurationFolder As String
    ''' <summary>
    ''' Every rebind builds a new DataView over Tables(0), so the DataSet must contain at least one
    ''' table.
    ''' </summary>
    Private loDataset As DataSet

    ''' <summary>
    ''' Set True by FilterDatagridviewUsingRowfilter and False by the stop handler, in step with the
    ''' FilterDone key. Callers read it as "1" or "0" through GetFilterDone.
    ''' </summary>
    Private lbFilter As Boolean = False
    ''' <summary>
    ''' Checked while btnFilter_Click runs. It is unchecked 200 ms after FilterChanged is raised, or
    ''' at once when that handler fails.
    ''' </summary>
    Private gbWaitAutoRefresh As CheckBox
    ''' <summary>
    ''' Count cached by SetFilterResetButtons from the consecutive FilterInColumn keys.
    ''' </summary>
    Private liNrFiltersInIniFile As Integer
    Private gsShowTranslationNumbers As String = "0"

    ''' <summary>
    ''' Values preset by the caller through the write-only properties. Load uses them only to
    ''' prefill the search box and preselect the column and option.
    ''' </summary>
    Private lsFilterInColumn As String = ""
    Private lsFilterOption As String = ""
    Private lsFilterText As String = ""
    Private lsFilterRelationToPrevious As String = ""

    ''' <summary>
    ''' All filter entries, the default filter keys and FilterDone are read from and written to this
    ''' file and section. The constructor reports failure when the file is missing or the section
    ''' name is blank.
    ''' </summary>
    Private pIniFileApplication As iniFile
    Private pSectionOfINIFile As String = ""
    Private lsSoftwareName As String = ""
    ''' <summary>
    ''' Defaults of 10 apply until a setter runs. The setters replace any value outside 8 to 20 with
    ''' 11.
    ''' </summary>
    Private liFontsizeLabels As Integer = 10
    Private liFontsizeControls As Integer = 10
    Private liFontsizeButtons As Integer = 10
    Private lsFontFamily As String = ""
    ''' <summary>
    ''' -1 places the form on the primary screen. Any other value indexes Screen.AllScreens in Load.
    ''' </summary>
    Private liStartupScreenIndex As Integer = -1

    ' ofCourse om dit te gebruiken moet er geactiveerd worden met ActivationCode YUWBCQ029JFNRT712SD

    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByRef DataGridView As DataGridView, ByRef oDataSet As DataSet, ByVal ConfigurationFolder As String, ByVal ImageOn As Image, ByVal ImageOff As Image, ByRef Button As System.Windows.Forms.ToolStripButton, ByRef WaitAutoRefresh As CheckBox, ByRef StatusBarFilter As System.Windows.Forms.ToolStripStatusLabel, ByRef buttonDefaultFilter() As System.Windows.Forms.ToolStripButton, ByRef imageDefaultFilterOn() As Image, ByRef imageDefaultFilterOff() As Image, ByVal IniFileApplication As iniFile, ByVal SectionOfINIFile As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        gbFilterFormDataGridView = False
        ' ResultActivation is cleared first and set True only by the code match. Later steps can
        ' only clear it again, so it ends True only when the code matches, the helper is created,
        ' the INI file exists and the section name is not blank. gbFilterFormDataGridView depends
        ' on the code comparison alone.
        ResultActivation = False
        If ActivationCode = "YUWBCQ029JFNRT712SD" Then
            gbFilterFormDataGridView = True
            ResultActivation = True
        End If
        Dim ValidCode As Boolean
        Try
            ' The helper created here supplies every translated caption and filter text. If its
            ' construction throws, only ResultActivation is cleared, and later calls that use the
            ' helper will fail.
            gsRALVORIAGeneral = New RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", ValidCode)
        Catch ex As Exception
            ResultActivation = False
        End Try
        Try
            Me.DataGridView1 = DataGridView
        Catch ex As Exception
            ResultActivation = False
        End Try
        Me.gsConfigurationFolder = ConfigurationFolder
        Me.loDataset = oDataSet

        Me.gsButton = Button
        Me.gsImageOn = ImageOn
        Me.gsImageOff = ImageOff
        ' Copies only indexes 1 to 5. A caller array with an upper bound below 5 raises an
        ' IndexOutOfRangeException that escapes the constructor.
        For i As Integer = 1 To 5
            Me.lbuttonDefaultFilter(i) = buttonDefaultFilter(i)
        Next
        For i As Integer = 1 To 5
            Me.limageDefaultFilterOn(i) = imageDefaultFilterOn(i)
        Next
        For i As Integer = 1 To 5
            Me.limageDefaultFilterOff(i) = imageDefaultFilterOff(i)
        Next
        Me.gsStatusBarFilter = StatusBarFilter
        Me.gbWaitAutoRefresh = WaitAutoRefresh
        Me.pIniFileApplication = IniFileApplication
        Me.pSectionOfINIFile = SectionOfINIFile
        ' OrElse stops at the first true test, so FileName is never read when no INI object was
        ' passed.
        If IsNothing(pIniFileApplication) OrElse pIniFileApplication.FileName.Trim = "" OrElse File.Exists(pIniFileApplication.FileName) = False Then
            ResultActivation = False
        Else
            If IsNothing(pSectionOfINIFile) OrElse pSectionOfINIFile.Trim = "" Then
                ResultActivation = False
            Else
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passed as the third SetText argument for the form's own captions and option texts. The
    ''' status bar texts and the texts compared in GetRowFilter always pass "0".
    ''' </summary>
    Public WriteOnly Property ShowTranslationNumbers() As String
        Set(ByVal Value As String)
            gsShowTranslationNumbers = Value
        End Set

    End Property
    Public ReadOnly Property GetSearchFor() As String
        Get
            GetSearchFor = Me.txtSearchFor.Text
        End Get
    End Property
    ''' <summary>
    ''' Maps the header text shown in cmbInColumn back to the column Name through lstInColumnShadow,
    ''' which Load fills in the same order. Matching is case-insensitive. If the header is shown
    ''' third, the third shadow item, the Name, is returned. When nothing matches, the typed text is
    ''' returned, and with an empty list the result stays Nothing.
    ''' </summary>
    Public ReadOnly Property GetInColumn() As String
        Get
            Dim lsResult As String
            If cmbInColumn.Items.Count > 0 Then
                For i As Integer = 1 To cmbInColumn.Items.Count
                    If (cmbInColumn.Items(i - 1).ToString.ToLower = cmbInColumn.Text.ToLower) Then
                        lsResult = lstInColumnShadow.Items(i - 1).ToString
                        Return lsResult
                    End If
                Next
                lsResult = cmbInColumn.Text
            Else
            End If
            Return lsResult
        End Get

    End Property
    Public ReadOnly Property GetOption() As String
        Get
            GetOption = Me.cmbOptions.Text
        End Get
    End Property
    Public ReadOnly Property GetFilterDone() As String
        Get
            If lbFilter = True Then
                GetFilterDone = "1"
            Else
                GetFilterDone = "0"
            End If
        End Get

    End Property
    ''' <summary>
    ''' These write-only values are not stored in the INI section. They only seed the controls the
    ''' next time the form loads.
    ''' </summary>
    Public WriteOnly Property FilterInColumn() As String
        Set(ByVal Value As String)
            lsFilterInColumn = Value
        End Set

    End Property
    Public WriteOnly Property FilterOption() As String
        Set(ByVal Value As String)
            lsFilterOption = Value
        End Set

    End Property
    Public WriteOnly Property FilterText() As String
        Set(ByVal Value As String)
            lsFilterText = Value
        End Set

    End Property
    ''' <summary>
    ''' Any value other than "1", including an empty string, clears the flag.
    ''' </summary>
    Public WriteOnly Property FilterDone() As String
        Set(ByVal Value As String)
            If Value = "1" Then
                lbFilter = True
            Else
                lbFilter = False
            End If
        End Set

    End Property
    Public WriteOnly Property FilterRelationToPrevious() As String
        Set(ByVal Value As String)
            lsFilterRelationToPrevious = Value
        End Set

    End Property
    ''' <summary>
    ''' Used as the title of the message boxes this form shows.
    ''' </summary>
    Public WriteOnly Property SoftwareName() As String
        Set(ByVal Value As String)
            lsSoftwareName = Value
        End Set

    End Property
    Public WriteOnly Property FontsizeLabels() As String
        Set(ByVal Value As String)
            ' CInt throws on text that is not numeric. An out-of-range number such as "25" becomes
            ' 11, while "8" and "20" are kept.
            liFontsizeLabels = CInt(Value)
            If liFontsizeLabels < 8 Or liFontsizeLabels > 20 Then liFontsizeLabels = 11
        End Set
    End Property
    Public WriteOnly Property FontsizeControls() As String
        Set(ByVal Value As String)
            liFontsizeControls = CInt(Value)
            If liFontsizeControls < 8 Or liFontsizeControls > 20 Then liFontsizeControls = 11
        End Set
    End Property
    Public WriteOnly Property FontsizeButtons() As String
        Set(ByVal Value As String)
            liFontsizeButtons = CInt(Value)
            If liFontsizeButtons < 8 Or liFontsizeButtons > 20 Then liFontsizeButtons = 11
        End Set
    End Property
    ''' <summary>
    ''' Passed as the family name to every Font that Load creates for the labels, buttons and
    ''' controls.
    ''' </summary>
    Public WriteOnly Property FontFamily() As String
        Set(ByVal Value As String)
            lsFontFamily = Value
        End Set
    End Property
    ''' <summary>
    ''' Load uses this value to index Screen.AllScreens, so it must be below the number of attached
    ''' screens.
    ''' </summary>
    Public WriteOnly Property StartupScreenIndex() As Integer
        Set(ByVal Value As Integer)
            liStartupScreenIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Carries the DataView row filter expression. It is raised after a successful Filter click and
    ''' after either remove button. For the remove buttons, when no entries remain, the argument is
    ''' the DefaultFilter key, which is empty when none is set. The Stop button alone does not raise
    ''' it.
    ''' </summary>
    Public Event FilterChanged(ByVal lsRowFilter As String)
    ''' <summary>
    ''' The order matters: the new entry is saved first so that GetRowFilter reads it back together
    ''' with all earlier entries. Blank search text stores nothing and only returns focus to the
    ''' search box.
    ''' </summary>
    Public Sub btnFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click

        If txtSearchFor.Text.Trim = "" Then
            ' geen text opgegeven
            If txtSearchFor.CanFocus = True Then
                txtSearchFor.Focus()
            End If
            Exit Sub
        End If

        ' DoEvents lets the wait cursor appear before the INI and DataView work blocks the UI
        ' thread.
        Cursor.Current = Cursors.WaitCursor
        Application.UseWaitCursor = True
        Application.DoEvents()
        Me.gbWaitAutoRefresh.Checked = True
        ' Commits any pending cell edit before the grid's data source is replaced.
        DataGridView1.EndEdit()
        Dim lsFilterUsed As String = ""
        Dim lsRowFilterForStatusBar As String = ""

        Try

            ' Called without arguments, so the non-default branch runs. It appends the form's
            ' column, option and text as a new entry unless an identical entry already exists.
            WriteRowFilter()
            Dim psTypeOfFilter As String = ""
            Dim psFilterDefaultIndex As String = ""
            Dim lsSortColumn As String = ""
            Dim sFilterKolom As String = ""

            ' The status text, filter type and default index come back through the ByRef
            ' arguments. The status text must start empty because GetRowFilter appends to it.
            lsFilterUsed = GetRowFilter(lsRowFilterForStatusBar, sFilterKolom, psTypeOfFilter, psFilterDefaultIndex, lsSortColumn)
            FilterDatagridviewUsingRowfilter(lsFilterUsed, lsRowFilterForStatusBar, psTypeOfFilter, psFilterDefaultIndex, lsSortColumn)

        Catch ex As Exception
            ' The new entry may already be stored when the failure happens, so the remove buttons
            ' are synced to the INI count here as well.
            SetFilterResetButtons()
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False
            gbWaitAutoRefresh.Checked = False
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.lsSoftwareName)
            Exit Sub
        End Try
        ' Any exception above is reported and ends the handler without raising FilterChanged.
        SetFilterResetButtons()
        ' A filter is now bound, so Stop becomes available. SetFilterResetButtons never touches
        ' this button.
        btnStopFilter.Enabled = True
        Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        Application.DoEvents()
        RaiseEvent FilterChanged(lsFilterUsed)
        ' FilterChanged handlers run synchronously before this pause. The checkbox is unchecked
        ' only afterwards.
        Thread.Sleep(200)
        gbWaitAutoRefresh.Checked = False
    End Sub

    ''' <summary>
    ''' Hiding keeps the form instance, its controls and its event wiring for the next time it is
    ''' shown.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub FilterFormDataGridView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling turns every close request into a hide, so the form is never disposed by
        ' closing.
        Me.Hide()
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' When not activated, a close is requested, but the method does not return here, so the
    ''' remaining setup still runs.
    ''' </summary>
    Private Sub FilterFormDataGridView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gbFilterFormDataGridView = False Then
            Me.Close()
        End If
        If Me.liStartupScreenIndex > -1 Then
            ' Places the form 100 pixels in from the right edge of the chosen screen's working
            ' area and 100 pixels from the top. With a working area at X 1920 and width 1920 and a
            ' form width of 400, Left is 1920 + 1920 - 400 - 100 = 3340. The primary-screen branch
            ' uses the width alone.
            Me.Left = System.Windows.Forms.Screen.AllScreens(Me.liStartupScreenIndex).WorkingArea.X + Screen.AllScreens(liStartupScreenIndex).WorkingArea.Width - Me.Width - 100
        Else
            Me.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 100
        End If
        Me.Top = 100

        ' Laad de teksten
        If gsRALVORIAGeneral.LoadTranslationText(gsConfigurationFolder) = False Then
        End If

        ' Toon de teksten van de labels, knoppen, menu, statusbar en caption van form
        Me.Text = gsRALVORIAGeneral.SetText(4, gsRALVORIAGeneral.gsTranslationTexts(4), gsShowTranslationNumbers)
        ' Each caption comes from SetText with a numbered translation entry, so changing the
        ' translation file changes these captions.
        Me.lblSearchFor.Text = gsRALVORIAGeneral.SetText(1, gsRALVORIAGeneral.gsTranslationTexts(1), gsShowTranslationNumbers)
        Me.lblOptions.Text = gsRALVORIAGeneral.SetText(3, gsRALVORIAGeneral.gsTranslationTexts(3), gsShowTranslationNumbers) ' Opties:
        Me.lblInColumn.Text = gsRALVORIAGeneral.SetText(2, gsRALVORIAGeneral.gsTranslationTexts(2), gsShowTranslationNumbers)  ' In kolom:
        Me.btnFilter.Text = gsRALVORIAGeneral.SetText(6, gsRALVORIAGeneral.gsTranslationTexts(6), gsShowTranslationNumbers)    ' Filter toepassen
        Me.btnClose.Text = gsRALVORIAGeneral.SetText(5, gsRALVORIAGeneral.gsTranslationTexts(5), gsShowTranslationNumbers)     ' Sluiten
        Me.btnStopFilter.Text = gsRALVORIAGeneral.SetText(16, gsRALVORIAGeneral.gsTranslationTexts(16), gsShowTranslationNumbers)     ' Stop filter
        Me.btnRemoveLastFilter.Text = gsRALVORIAGeneral.SetText(17, gsRALVORIAGeneral.gsTranslationTexts(17), gsShowTranslationNumbers)     ' Verwijder laatste filter
        Me.btnRemoveAllFilters.Text = gsRALVORIAGeneral.SetText(18, gsRALVORIAGeneral.gsTranslationTexts(18), gsShowTranslationNumbers)     ' Verwijder alle filters
        Me.optFilterTypeAnd.Text = gsRALVORIAGeneral.SetText(23, gsRALVORIAGeneral.gsTranslationTexts(23), gsShowTranslationNumbers)
        Me.optFilterTypeOr.Text = gsRALVORIAGeneral.SetText(24, gsRALVORIAGeneral.gsTranslationTexts(24), gsShowTranslationNumbers)
        Me.lblFilterType.Text = gsRALVORIAGeneral.SetText(25, gsRALVORIAGeneral.gsTranslationTexts(25), gsShowTranslationNumbers)
        ' SetFilterResetButtons enables the removal and AND/OR controls whenever entries exist. A
        ' FilterDone value of exactly "0" then disables them again along with Stop. A missing
        ' FilterDone key gives "", which leaves them enabled.
        SetFilterResetButtons()
        If pIniFileApplication.GetString(pSectionOfINIFile, "FilterDone", "") = "0" Then
            btnRemoveAllFilters.Enabled = False
            btnRemoveLastFilter.Enabled = False
            optFilterTypeAnd.Enabled = False
            optFilterTypeOr.Enabled = False
            btnStopFilter.Enabled = False
        Else
        End If
        ' Prefills the search box with the text preset through FilterText.
        txtSearchFor.Text = lsFilterText
        ' Vul combobox in kolom met de inhoud van opgegeven kolommen van de dataview
        Try
            ' The combo box and lstInColumnShadow are filled together from visible columns only,
            ' so position i holds a header text in one and the matching column Name in the other.
            ' GetInColumn and the sort fallback in FilterDatagridviewUsingRowfilter depend on this
            ' pairing.
            cmbInColumn.Items.Clear()
            lstInColumnShadow.Items.Clear()
            With cmbInColumn.Items
                For i As Integer = 1 To DataGridView1.ColumnCount
                    If DataGridView1.Columns(i - 1).Visible = True Then
                        .Add(DataGridView1.Columns(i - 1).HeaderText)
                        lstInColumnShadow.Items.Add(DataGridView1.Columns(i - 1).Name)
                    End If
                Next
            End With
            ' With no visible columns this throws, and the Catch below skips the rest of the
            ' block, so the option list also stays empty.
            cmbInColumn.SelectedIndex = 0
            ' The preset column is matched against column Names, not header texts, ignoring case
            ' and surrounding spaces.
            If lsFilterInColumn <> "" Then
                For i As Integer = 1 To cmbInColumn.Items.Count
                    If (lstInColumnShadow.Items(i - 1).ToString.ToLower.Trim = lsFilterInColumn.ToLower.Trim) Then
                        cmbInColumn.SelectedIndex = i - 1
                        Exit For
                    End If
                Next
            End If

            ' GetRowFilter recognises a stored option by comparing it with these same translated
            ' texts. Entries saved under another translation therefore match no option and add no
            ' condition.
            cmbOptions.Items.Clear()
            With cmbOptions.Items
                .Add(gsRALVORIAGeneral.SetText(7, gsRALVORIAGeneral.gsTranslationTexts(7), gsShowTranslationNumbers))        ' is gelijk namelijk
                .Add(gsRALVORIAGeneral.SetText(8, gsRALVORIAGeneral.gsTranslationTexts(8), gsShowTranslationNumbers))        ' is niet gelijk namelijk
                .Add(gsRALVORIAGeneral.SetText(9, gsRALVORIAGeneral.gsTranslationTexts(9), gsShowTranslationNumbers))        ' bevat namelijk
                .Add(gsRALVORIAGeneral.SetText(10, gsRALVORIAGeneral.gsTranslationTexts(10), gsShowTranslationNumbers))        ' bevat niet namelijk
            End With
            ' Default "bevat namelijk" selecteren
            cmbOptions.SelectedIndex = 2
            ' The option is preselected only when a preset column was also given, and it is
            ' matched against the translated option texts.
            If lsFilterInColumn <> "" Then
                For i As Integer = 1 To cmbOptions.Items.Count
                    If (cmbOptions.Items(i - 1).ToString.ToLower.Trim = lsFilterOption.ToLower.Trim) Then
                        cmbOptions.SelectedIndex = i - 1
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
        End Try

        ' Font geven aan de labels, knoppen, menu, statusbar en caption van form

        Me.lblSearchFor.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeLabels)
        Me.lblOptions.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeLabels)
        Me.lblInColumn.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeLabels)
        Me.btnFilter.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeButtons)
        Me.btnClose.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeButtons)
        Me.btnStopFilter.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeButtons)
        Me.txtSearchFor.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeControls)
        Me.cmbInColumn.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeControls)
        Me.cmbOptions.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeControls)
        Me.btnRemoveLastFilter.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeButtons)
        Me.btnRemoveAllFilters.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeButtons)
        Me.optFilterTypeAnd.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeControls)
        Me.optFilterTypeOr.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeControls)
        Me.lblFilterType.Font = New System.Drawing.Font(lsFontFamily, Me.liFontsizeLabels)
        Try
            ' Focusing each combo box and clearing its selection removes the highlight left by
            ' setting SelectedIndex. Focus then ends in the search box.
            cmbInColumn.Focus()
            cmbInColumn.SelectionStart = 0
            cmbInColumn.SelectionLength = 0
            cmbOptions.Focus()
            cmbOptions.SelectionStart = 0
            cmbOptions.SelectionLength = 0
            Application.DoEvents()
        Catch ex As Exception
        End Try
        If txtSearchFor.CanFocus = True Then
            txtSearchFor.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Marking every keypress handled blocks typing in both combo boxes. Their Text is therefore
    ''' always a list entry, which the header and option comparisons elsewhere rely on.
    ''' </summary>
    Private Sub Combobox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbOptions.KeyPress, cmbInColumn.KeyPress
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Removes the user entries from the bound view without deleting them from the INI section. A
    ''' later Filter click therefore rebuilds from all stored entries plus the new one.
    ''' </summary>
    Private Sub btnStopFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStopFilter.Click
        ' Haal filter weg
        Cursor.Current = Cursors.WaitCursor
        Application.UseWaitCursor = True
        Application.DoEvents()
        DataGridView1.EndEdit()
        Dim psTypeOfFilter As String = ""
        Dim psFilterDefaultIndex As String = ""
        Dim lsFilterUsed As String = ""
        Dim lsRowFilterStatusBar As String = ""
        Dim lsSortColumn As String = ""
        Dim sFilterKolom As String = ""

        ' With StopFilter True, GetRowFilter skips the stored entries. The expression is the
        ' DefaultFilter key alone, or empty when no default is set.
        lsFilterUsed = GetRowFilter(lsRowFilterStatusBar, sFilterKolom, psTypeOfFilter, psFilterDefaultIndex, lsSortColumn, True)
        ' The view is built here directly, so the grid's current sort is kept but there is no
        ' fallback to the selected column. FilterDone is written "0" instead of "1".
        Dim myDataView As System.Data.DataView = New DataView(loDataset.Tables(0), lsFilterUsed, lsSortColumn, DataViewRowState.CurrentRows)
        DataGridView1.DataSource = myDataView
        lbFilter = False
        pIniFileApplication.WriteString(pSectionOfINIFile, "FilterDone", "0")

        ' Button terug naar uit 
        If IsNothing(gsButton) = False AndAlso IsNothing(gsImageOff) = False Then
            Try
                Dim lsOperation As String = ""
                ' Nieuwe Code
                If pIniFileApplication.GetString(pSectionOfINIFile, "DefaultFilter", "") <> "" Then
                    lsOperation = "DEFAULTONLY"
                End If
                Dim lsDefaultIndex As String = pIniFileApplication.GetString(pSectionOfINIFile, "DefaultFilterIndex", "")
                Dim liDefaultFilterIndex As Integer = -1
                Try
                    liDefaultFilterIndex = CInt(lsDefaultIndex)
                Catch ex As Exception

                End Try
                If lsOperation = "DEFAULTONLY" Then
                    For i As Integer = 1 To 5
                        lbuttonDefaultFilter(i).Image = limageDefaultFilterOff(i)
                        lbuttonDefaultFilter(i).Tag = "OFF"
                        lbuttonDefaultFilter(i).Enabled = False
                    Next
                    lbuttonDefaultFilter(liDefaultFilterIndex).Image = limageDefaultFilterOn(liDefaultFilterIndex)
                    lbuttonDefaultFilter(liDefaultFilterIndex).Tag = "ON"
                    lbuttonDefaultFilter(liDefaultFilterIndex).Enabled = True
                    gsButton.Image = Me.gsImageOff
                Else
                    For i As Integer = 1 To 5
                        lbuttonDefaultFilter(i).Image = limageDefaultFilterOff(i)
                        lbuttonDefaultFilter(i).Tag = "OFF"
                        lbuttonDefaultFilter(i).Enabled = True
                    Next
                    gsButton.Image = Me.gsImageOff
                End If


            Catch ex As Exception
            End Try
        End If
        ' The fallback text is used only when GetRowFilter returned an empty status text.
        If IsNothing(gsStatusBarFilter) = False Then
            If lsRowFilterStatusBar <> "" Then
                gsStatusBarFilter.Text = lsRowFilterStatusBar
            Else
                Try
                    gsStatusBarFilter.Text = gsRALVORIAGeneral.SetText(20, gsRALVORIAGeneral.gsTranslationTexts(20), "0")
                Catch ex As Exception
                End Try
            End If
        End If
        ' The stored entries remain in the INI section, so a later SetFilterResetButtons call can
        ' enable these controls again.
        btnRemoveAllFilters.Enabled = False
        btnRemoveLastFilter.Enabled = False
        optFilterTypeAnd.Enabled = False
        optFilterTypeOr.Enabled = False
        btnStopFilter.Enabled = False
        Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads entries 1, 2, 3 and so on until a FilterInColumn key is empty. It joins their
    ''' conditions with each entry's stored AND or OR, and the first entry's relation is never used.
    ''' A readable description is built alongside using header texts and translated operator words.
    ''' The result is then combined with any DefaultFilter key. The ByRef outputs are the
    ''' description, the last entry's column, the filter type, the default index, and the grid's
    ''' current sort. The description is appended to, so callers pass it empty.
    ''' </summary>
    Public Function GetRowFilter(ByRef pRowFilterStatusbar As String, ByRef pFilterKolom As String, ByRef psTypeOfFilter As String, ByRef psFilterDefaultIndex As String, ByRef SortColumn As String, Optional ByVal StopFilter As Boolean = False) As String
        Dim li As Integer = 0
        Dim lsResult As String = ""


        Dim lsFilterInColumn As String
        Dim lsFilter As String
        Dim lsFilterText As String
        Dim lsRelationText As String
        Dim lsFilterOption As String
        Dim lbFilterOption As Boolean = False
        Dim lbFilterOptionDone As Boolean = False
        Dim lbRemovePrevFilter As Boolean, lsFilterRelationToPrevious As String

        If gbFilterFormDataGridView = False Then
            Return ""
        End If

        If gsRALVORIAGeneral.LoadTranslationText(gsConfigurationFolder) = False Then
        End If
        Dim pSortColumnName As String = ""
        Dim liIndex As Integer = -1
        SortColumn = ""
        ' Takes the grid's current sort column and direction so that rebinding keeps the order,
        ' for example "OrderDate DESC". It stays "" when the grid is unsorted.
        If IsNothing(DataGridView1.SortedColumn) = False AndAlso IsNothing(DataGridView1.SortedColumn.Name) = False Then
            Try
                pSortColumnName = DataGridView1.SortedColumn.Name.ToString
            Catch ex As Exception
            End Try


            If pSortColumnName <> "" Then
                If DataGridView1.SortOrder = Windows.Forms.SortOrder.Ascending Then
                    SortColumn = pSortColumnName & " ASC"
                ElseIf DataGridView1.SortOrder = Windows.Forms.SortOrder.Descending Then
                    SortColumn = pSortColumnName & " DESC"
                Else

                End If
            Else

            End If
        Else

        End If
        ' The stop path skips every stored entry, so only the default filter can remain.
        If StopFilter = False Then
            Do While (True)
                li = li + 1
                ' A missing number ends the list, so entries stored after a gap are ignored.
                lsFilterInColumn = pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & li.ToString, "")
                If lsFilterInColumn = "" Then
                    Exit Do
                Else
                    ' After the loop this holds the column Name of the last stored entry.
                    If pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & li.ToString, "").ToString <> "" Then
                        pFilterKolom = pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & li.ToString, "").ToString
                    End If
                    Dim lsheaderText As String = ""
                    ' Looks up the header text by column Name, ignoring case. The raw stored name
                    ' is used when no column matches.
                    Try
                        For iCol As Integer = 1 To DataGridView1.Columns.Count
                            If DataGridView1.Columns(iCol - 1).Name.ToLower = lsFilterInColumn.ToLower Then
                                lsheaderText = DataGridView1.Columns(iCol - 1).HeaderText
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                    If lsheaderText = "" Then lsheaderText = lsFilterInColumn

                    lsFilterOption = pIniFileApplication.GetString(pSectionOfINIFile, "FilterOption" & li.ToString, "")
                    ' Missing keys give "0" as the text and AND as the relation.
                    lsFilterText = pIniFileApplication.GetString(pSectionOfINIFile, "FilterText" & li.ToString, "0")
                    lsFilterRelationToPrevious = pIniFileApplication.GetString(pSectionOfINIFile, "FilterRelationToPrevious" & li.ToString, "AND")
                    Dim lsheaderTextNextItem As String = ""
                    Dim lsFilterRelationToPredecessor As String = ""
                    ' Reads ahead one entry so this entry knows whether it is followed by an OR on
                    ' the same header text, which decides the brackets below.
                    Dim lsFilterInColumnNextItem As String = pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & (li + 1).ToString, "").ToString
                    If lsFilterInColumnNextItem <> "" Then
                        lsFilterRelationToPredecessor = pIniFileApplication.GetString(pSectionOfINIFile, "FilterRelationToPrevious" & (li + 1).ToString, "AND")
                        Try
                            For iCol As Integer = 1 To DataGridView1.Columns.Count
                                If DataGridView1.Columns(iCol - 1).Name.ToLower = lsFilterInColumnNextItem.ToLower Then
                                    lsheaderTextNextItem = DataGridView1.Columns(iCol - 1).HeaderText
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    ' A run of entries on the same column joined by OR is wrapped in one pair of
                    ' brackets. The flag keeps later entries of a run from opening another
                    ' bracket, and the bracket is closed by the entry whose successor is on
                    ' another column or is joined by AND. Example: 1 Name LIKE a, 2 OR Name LIKE
                    ' b, 3 AND City = x gives "(Name LIKE '%a%' OR Name LIKE '%b%') AND City =
                    ' 'x'".
                    If (lsheaderText = lsheaderTextNextItem AndAlso lsFilterRelationToPredecessor = "OR") Then
                        If lbRemovePrevFilter = True Then
                            lbFilterOption = False
                        Else
                            lbFilterOption = True
                            lbRemovePrevFilter = True
                        End If
                    Else
                        ' Dit moet een keer gebeuren bij de laatste OR filters
                        If lbRemovePrevFilter = True Then
                            ' Also clears the start flag, so a later OR run on another column can
                            ' open its own bracket. The comparison uses header texts, so two
                            ' columns that share a header text are grouped as one run.
                            lbFilterOptionDone = True
                            lbFilterOption = False
                            lbRemovePrevFilter = False
                        End If
                    End If

                    ' Only entries after the first get a joining operator, in both the expression
                    ' and the description.
                    If lsResult <> "" Then
                        If lsFilterRelationToPrevious.ToUpper = "OR" Then
                            lsFilter = " OR "
                            lsRelationText = gsRALVORIAGeneral.SetText(26, gsRALVORIAGeneral.gsTranslationTexts(26), "0")   ' of
                        Else
                            lsFilter = " AND "
                            lsRelationText = gsRALVORIAGeneral.SetText(19, gsRALVORIAGeneral.gsTranslationTexts(19), "0") ' en
                        End If
                        If lsResult <> "" Then lsResult = lsResult & lsFilter
                        If pRowFilterStatusbar <> "" Then pRowFilterStatusbar = pRowFilterStatusbar & " " & lsRelationText & " "
                        If lbFilterOption = True Then
                            lsResult = lsResult & "("
                            pRowFilterStatusbar = pRowFilterStatusbar & "("
                        End If
                    Else
                        If lbFilterOption = True Then
                            lsResult = "("
                            pRowFilterStatusbar = "("
                        End If

                    End If
                    ' Each stored option is compared, lower-cased, with the trimmed lower-cased
                    ' translated option texts 8, 7, 10 and 9. An option that matches none appends
                    ' no condition.
                    If lsFilterOption.ToLower = gsRALVORIAGeneral.SetText(8, gsRALVORIAGeneral.gsTranslationTexts(8), "0").Trim.ToLower Then
                        ' <>
                        lsResult = lsResult & BracketColumnName(lsFilterInColumn) & " <> " & "'" & lsFilterText.Trim.Replace("'", "''") & "'"
                        ' The description uses the header text, a translated operator word, and
                        ' the text without escaping.
                        pRowFilterStatusbar = pRowFilterStatusbar & "'" & lsheaderText & "' " & gsRALVORIAGeneral.SetText(12, gsRALVORIAGeneral.gsTranslationTexts(12), "0") & " '" & lsFilterText.Trim & "'"
                    ElseIf lsFilterOption.ToLower = gsRALVORIAGeneral.SetText(7, gsRALVORIAGeneral.gsTranslationTexts(7), "0").Trim.ToLower Then
                        ' =
                        lsResult = lsResult & BracketColumnName(lsFilterInColumn) & " = " & "'" & lsFilterText.Trim.Replace("'", "''") & "'"
                        pRowFilterStatusbar = pRowFilterStatusbar & "'" & lsheaderText & "' " & gsRALVORIAGeneral.SetText(13, gsRALVORIAGeneral.gsTranslationTexts(13), "0") & " '" & lsFilterText.Trim & "'"
                    ElseIf lsFilterOption.ToLower = gsRALVORIAGeneral.SetText(10, gsRALVORIAGeneral.gsTranslationTexts(10), "0").Trim.ToLower Then
                        ' NOT LIKE
                        lsResult = lsResult & BracketColumnName(lsFilterInColumn) & " NOT LIKE " & "'%" & EscapeLikeValue(lsFilterText.Trim.Replace("'", "''")) & "%'"
                        pRowFilterStatusbar = pRowFilterStatusbar & "'" & lsheaderText & "' " & gsRALVORIAGeneral.SetText(14, gsRALVORIAGeneral.gsTranslationTexts(14), "0") & " '" & lsFilterText.Trim & "'"
                    ElseIf lsFilterOption.ToLower = gsRALVORIAGeneral.SetText(9, gsRALVORIAGeneral.gsTranslationTexts(9), "0").Trim.ToLower Then
                        ' LIKE
                        lsResult = lsResult & BracketColumnName(lsFilterInColumn) & " LIKE " & "'%" & EscapeLikeValue(lsFilterText.Trim.Replace("'", "''")) & "%'"
                        pRowFilterStatusbar = pRowFilterStatusbar & "'" & lsheaderText & "' " & gsRALVORIAGeneral.SetText(15, gsRALVORIAGeneral.gsTranslationTexts(15), "0") & " '" & lsFilterText.Trim & "'"

                    End If
                    If lbFilterOptionDone = True Then
                        lsResult = lsResult & ")"
                        pRowFilterStatusbar = pRowFilterStatusbar & ")"
                        lbFilterOptionDone = False
                    End If
                End If

            Loop

        End If
        ' With a default filter and no user conditions, the type is DEFAULTONLY. With both, the
        ' type is DEFAULTANDFILTER and the default is ANDed with the bracketed user part: "Active
        ' = 1" and "[City] = 'x'" give "Active = 1 AND ([City] = 'x')". With user conditions only,
        ' the type is FILTER, and with neither it stays "". The default expression is used
        ' unescaped.
        Dim DefaultFilter As String = pIniFileApplication.GetString(pSectionOfINIFile, "DefaultFilter", "")
        Dim DefaultFilterDescription As String = pIniFileApplication.GetString(pSectionOfINIFile, "DefaultFilterDescription", "")
        ' A missing description falls back to the raw default filter expression.
        If IsNothing(DefaultFilterDescription) OrElse DefaultFilterDescription.Trim = "" Then
            DefaultFilterDescription = DefaultFilter
        End If
        psTypeOfFilter = ""
        psFilterDefaultIndex = ""
        If DefaultFilter <> "" Then
            ' The default button number is only read when a default filter exists, and otherwise
            ' stays empty.
            psFilterDefaultIndex = pIniFileApplication.GetString(pSectionOfINIFile, "DefaultFilterIndex", "")
            If lsResult = "" Then
                lsResult = DefaultFilter
                pRowFilterStatusbar = DefaultFilterDescription
                psTypeOfFilter = "DEFAULTONLY"
            Else
                lsResult = DefaultFilter & " AND (" & lsResult & ")"
                pRowFilterStatusbar = DefaultFilterDescription & " " & gsRALVORIAGeneral.SetText(19, gsRALVORIAGeneral.gsTranslationTexts(19), "0") & " (" & pRowFilterStatusbar & ")"
                psTypeOfFilter = "DEFAULTANDFILTER"

            End If
        Else
            If lsResult <> "" Then
                psTypeOfFilter = "FILTER"
            Else
            End If
        End If
        ' The description gets translated text 21 as a prefix. When empty, it is replaced by text
        ' 20, so it is never returned empty unless those translations are empty.
        If pRowFilterStatusbar = "" Then
            pRowFilterStatusbar = gsRALVORIAGeneral.SetText(20, gsRALVORIAGeneral.gsTranslationTexts(20), "0")
        Else
            pRowFilterStatusbar = gsRALVORIAGeneral.SetText(21, gsRALVORIAGeneral.gsTranslationTexts(21), "0") & " " & pRowFilterStatusbar

        End If
        GetRowFilter = lsResult

    End Function
    ''' <summary>
    ''' Runs in two modes. A non-blank DefaultFilter argument stores only the three default keys and
    ''' leaves the numbered entries alone. Otherwise the form's current choice is appended as the
    ''' next numbered entry, unless an identical entry already exists. The loop first gathers every
    ''' stored entry as a "header|option|text|" key for that duplicate check.
    ''' </summary>
    Public Sub WriteRowFilter(Optional ByVal DefaultFilter As String = "", Optional ByVal DefaultFilterDescription As String = "", Optional ByVal DefaultFilterIndex As String = "")
        Dim li As Integer = 0
        Dim lsResult As String = ""
        Dim lsFilterInColumn As String
        Dim lsFilterText As String
        Dim lsRowfilterItem As String
        Dim lsFilterOption As String
        Dim lsFilterRelationToPrevious As String

        Dim lsheaderText As String = ""
        Dim laFilterText(-1) As String
        Dim liMax As Integer = -1
        If gbFilterFormDataGridView = False Then
            Exit Sub
        End If
        Do While (True)
            li = li + 1
            lsFilterInColumn = pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & li.ToString, "")
            lsFilterOption = pIniFileApplication.GetString(pSectionOfINIFile, "FilterOption" & li.ToString, "")
            lsFilterText = pIniFileApplication.GetString(pSectionOfINIFile, "FilterText" & li.ToString, "0")
            lsFilterRelationToPrevious = pIniFileApplication.GetString(pSectionOfINIFile, "FilterRelationToPrevious" & li.ToString, "AND")
            If lsFilterInColumn = "" Then
                Exit Do
            Else
                lsheaderText = ""
                Try
                    For iCol As Integer = 1 To DataGridView1.Columns.Count
                        If DataGridView1.Columns(iCol - 1).Name.ToLower = lsFilterInColumn.ToLower Then
                            lsheaderText = DataGridView1.Columns(iCol - 1).HeaderText
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
                If lsheaderText = "" Then lsheaderText = lsFilterInColumn
                liMax = liMax + 1
                ReDim Preserve laFilterText(liMax)
                ' The key uses the header text because cmbInColumn shows header texts. The
                ' relation is not part of the key, so the same condition with a different AND/OR
                ' counts as a duplicate.
                laFilterText(liMax) = lsheaderText & "|" & lsFilterOption & "|" & lsFilterText & "|"
            End If
        Loop
        If IsNothing(DefaultFilter) = False AndAlso DefaultFilter.Trim <> "" Then
            pIniFileApplication.WriteString(pSectionOfINIFile, "DefaultFilter", DefaultFilter.Trim)
            If IsNothing(DefaultFilterDescription) OrElse DefaultFilterDescription.Trim = "" Then
                DefaultFilterDescription = DefaultFilter
            End If
            pIniFileApplication.WriteString(pSectionOfINIFile, "DefaultFilterDescription", DefaultFilterDescription.Trim)
            ' The index is stored as given. GetRowFilter and the stop handler read it back as the
            ' number of the default button to turn on.
            pIniFileApplication.WriteString(pSectionOfINIFile, "DefaultFilterIndex", DefaultFilterIndex.Trim)
        Else
            ' Check if filter already saved
            Dim lbFilterSaved As Boolean = False
            lsheaderText = ""
            Try
                For iCol As Integer = 1 To DataGridView1.Columns.Count
                    ' Turns the selected header text back into the column Name, ignoring case,
                    ' because entries are stored by Name.
                    If DataGridView1.Columns(iCol - 1).HeaderText.ToLower = cmbInColumn.Text.ToLower Then
                        lsheaderText = DataGridView1.Columns(iCol - 1).Name
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try

            ' Built the same way as the stored keys, so a repeat of header, option and text is
            ' found regardless of case.
            lsRowfilterItem = cmbInColumn.Text & "|" & cmbOptions.Text & "|" & txtSearchFor.Text & "|"
            If liMax > -1 Then
                For iFilter As Integer = 0 To liMax
                    If laFilterText(iFilter).ToLower = lsRowfilterItem.ToLower Then
                        lbFilterSaved = True
                        Exit For
                    End If
                Next
            End If
            If lbFilterSaved = False Then
                ' liMax is the zero-based index of the last entry read, so entries 1 to liMax+1
                ' exist and the new one gets number liMax+2. With three stored entries, liMax is 2
                ' and keys ending in 4 are written.
                pIniFileApplication.WriteString(pSectionOfINIFile, "FilterText" & (liMax + 2).ToString, txtSearchFor.Text)
                Try
                    For iCol As Integer = 1 To DataGridView1.Columns.Count
                        If DataGridView1.Columns(iCol - 1).HeaderText.ToLower = cmbInColumn.Text.ToLower Then
                            lsheaderText = DataGridView1.Columns(iCol - 1).Name
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
                If lsheaderText = "" Then lsheaderText = lsFilterInColumn
                pIniFileApplication.WriteString(pSectionOfINIFile, "FilterInColumn" & (liMax + 2).ToString, lsheaderText)
                pIniFileApplication.WriteString(pSectionOfINIFile, "FilterOption" & (liMax + 2).ToString, cmbOptions.Text)
                ' The AND/OR radio buttons decide how this entry joins the one before it.
                If optFilterTypeOr.Checked = True Then
                    pIniFileApplication.WriteString(pSectionOfINIFile, "FilterRelationToPrevious" & (liMax + 2).ToString, "OR")
                Else
                    pIniFileApplication.WriteString(pSectionOfINIFile, "FilterRelationToPrevious" & (liMax + 2).ToString, "AND")
                End If

            Else
            End If

        End If
    End Sub
    ''' <summary>
    ''' Loads the last entry's values back into the form so the user can adjust and reapply them,
    ''' then deletes that entry's four keys. When it was the only entry, the stop path binds the
    ''' default filter or nothing. Otherwise the remaining entries are rebuilt and bound.
    ''' </summary>
    Private Sub btnRemoveLastFilter_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveLastFilter.Click
        Dim lsFilterUsed As String = ""
        Dim lsRowFilterStatusBar As String = ""
        Dim lsValue As String

        Cursor.Current = Cursors.WaitCursor
        Application.UseWaitCursor = True
        Application.DoEvents()
        DataGridView1.EndEdit()

        Dim aantalFilters As Integer = CountFiltersInIniFile()
        ' lees waarden van laatste filter om te tonen in filterform
        Try
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterText" & aantalFilters.ToString, "")
            If lsValue <> "" Then
                txtSearchFor.Text = lsValue
            End If
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & aantalFilters.ToString, "")
            If lsValue <> "" Then
                Try
                    For iCol As Integer = 1 To DataGridView1.Columns.Count
                        If DataGridView1.Columns(iCol - 1).Name.ToLower = lsValue.ToLower Then
                            lsValue = DataGridView1.Columns(iCol - 1).HeaderText
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
                If lsValue <> "" Then
                    ' Items.Contains needs an exact, case-sensitive match on the header text.
                    ' Otherwise the current column stays selected.
                    If cmbInColumn.Items.Contains(lsValue) = True Then
                        cmbInColumn.Text = lsValue
                    End If
                End If
            End If
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterOption" & aantalFilters.ToString, "")
            If lsValue <> "" Then
                If cmbOptions.Items.Contains(lsValue) = True Then
                    cmbOptions.Text = lsValue
                End If
            End If
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterRelationToPrevious" & aantalFilters.ToString, "")
            If lsValue.ToUpper = "OR" Then
                optFilterTypeOr.Checked = True
            Else
                optFilterTypeAnd.Checked = True
            End If
        Catch ex As Exception
        End Try
        ' verwijder  laatste filter uit inifile
        pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterText" & aantalFilters.ToString)
        pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterInColumn" & aantalFilters.ToString)
        pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterOption" & aantalFilters.ToString)
        pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterRelationToPrevious" & aantalFilters.ToString)
        ' The stop path runs last, after the keys are deleted. FilterChanged then gets the default
        ' expression, or "" when none is set.
        If aantalFilters = 1 Then
            btnStopFilter_Click(sender, e)
            lsFilterUsed = pIniFileApplication.GetString(pSectionOfINIFile, "DefaultFilter", "")
        Else
            Dim psTypeOfFilter As String = ""
            Dim psFilterDefaultIndex As String = ""
            Dim lsSortColumn As String = ""
            Dim sFilterKolom As String = ""
            lsFilterUsed = GetRowFilter(lsRowFilterStatusBar, sFilterKolom, psTypeOfFilter, psFilterDefaultIndex, lsSortColumn)
            FilterDatagridviewUsingRowfilter(lsFilterUsed, lsRowFilterStatusBar, psTypeOfFilter, psFilterDefaultIndex, lsSortColumn)

        End If
        SetFilterResetButtons()
        Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        Application.DoEvents()
        RaiseEvent FilterChanged(lsFilterUsed)
    End Sub
    Private Sub btnRemoveAllFilters_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveAllFilters.Click
        Dim lsFilterUsed As String = ""
        Dim lsRowFilterStatusBar As String = ""
        Dim lsValue As String
        Cursor.Current = Cursors.WaitCursor
        Application.UseWaitCursor = True
        Application.DoEvents()
        DataGridView1.EndEdit()
        ' The confirmation defaults to No. Declining restores the cursor and changes nothing.
        If MsgBox(gsRALVORIAGeneral.SetText(22, gsRALVORIAGeneral.gsTranslationTexts(22), gsShowTranslationNumbers), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Me.lsSoftwareName) = MsgBoxResult.No Then
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False
            Exit Sub
        End If
        Dim aantalFilters As Integer = CountFiltersInIniFile()
        ' With nothing stored, the buttons are synced and the method returns without raising
        ' FilterChanged.
        If aantalFilters < 1 Then
            SetFilterResetButtons()
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False
            Exit Sub
        End If
        ' lees waarden van eerste filter om te tonen in filterform
        Try
            ' The first entry's values are shown in the form before deletion, in the same way the
            ' remove-last handler shows the last entry.
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterText" & (1).ToString, "")
            If lsValue <> "" Then
                txtSearchFor.Text = lsValue
            End If
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & (1).ToString, "")
            If lsValue <> "" Then
                Try
                    For iCol As Integer = 1 To DataGridView1.Columns.Count
                        If DataGridView1.Columns(iCol - 1).Name.ToLower = lsValue.ToLower Then
                            lsValue = DataGridView1.Columns(iCol - 1).HeaderText
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
                If lsValue <> "" Then
                    If cmbInColumn.Items.Contains(lsValue) = True Then
                        cmbInColumn.Text = lsValue
                    End If
                End If
            End If
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterOption" & (1).ToString, "")
            If lsValue <> "" Then
                If cmbOptions.Items.Contains(lsValue) = True Then
                    cmbOptions.Text = lsValue
                End If
            End If
            lsValue = pIniFileApplication.GetString(pSectionOfINIFile, "FilterRelationToPrevious" & (1).ToString, "")
            If lsValue.ToUpper = "OR" Then
                optFilterTypeOr.Checked = True
            Else
                optFilterTypeAnd.Checked = True
            End If
        Catch ex As Exception
        End Try
        ' verwijder  alle filter uit inifile
        For i As Integer = 1 To aantalFilters
            pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterText" & i.ToString)
            pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterInColumn" & i.ToString)
            pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterOption" & i.ToString)
            pIniFileApplication.INIDelete(pSectionOfINIFile, "FilterRelationToPrevious" & i.ToString)
        Next
        ' The stop path still applies any default filter, and FilterChanged below is raised with
        ' that default filter.
        btnStopFilter_Click(sender, e)
        lsFilterUsed = pIniFileApplication.GetString(pSectionOfINIFile, "DefaultFilter", "")
        SetFilterResetButtons()
        Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        Application.DoEvents()
        ' lsFilterUsed holds the default filter, or "" when none is configured.
        RaiseEvent FilterChanged(lsFilterUsed)
    End Sub

    ''' <summary>
    ''' Counts consecutive FilterInColumn keys starting at 1. Keys 1, 2 and 4 give 2. It returns 0
    ''' when the form is not activated.
    ''' </summary>
    Public Function CountFiltersInIniFile() As Integer
        Dim li As Integer = 0
        Dim lsFilterInColumn As String
        Dim liaantalFilters As Integer = 0
        If gbFilterFormDataGridView = False Then
            Return 0
        End If
        Do While (True)
            li = li + 1
            lsFilterInColumn = pIniFileApplication.GetString(pSectionOfINIFile, "FilterInColumn" & li.ToString, "")
            If lsFilterInColumn = "" Then
                Exit Do
            Else
                liaantalFilters = liaantalFilters + 1
            End If
        Loop
        Return liaantalFilters
    End Function
    ''' <summary>
    ''' Shows the description in the status label and its tooltip, then binds a new DataView with
    ''' the filter and sort. It marks FilterDone as "1" and sets the toolbar images for the filter
    ''' type.
    ''' </summary>
    Public Sub FilterDatagridviewUsingRowfilter(ByVal pRowFilter As String, ByVal pRowFilterStatusbar As String, ByVal psTypeOfFilter As String, ByVal psFilterDefaultIndex As String, ByVal SortColumn As String)
        ' Dit moet gedaan worden omdat het error geeft bij gebruik van sorting
        If gbFilterFormDataGridView = False Then
            Exit Sub
        End If
        If IsNothing(gsStatusBarFilter) = False Then
            gsStatusBarFilter.Text = pRowFilterStatusbar
            gsStatusBarFilter.ToolTipText = pRowFilterStatusbar
        End If
        ' Toon gefilterde data opnieuw in grid
        Dim sOrderBy As String
        Dim myDataView As DataView
        sOrderBy = ""
        Try
            sOrderBy = SortColumn
            ' Without a grid sort, the view is sorted descending on the selected column's Name.
            ' When nothing is selected, the shadow-list lookup throws and the view stays unsorted.
            If sOrderBy = "" Then
                sOrderBy = lstInColumnShadow.Items(cmbInColumn.SelectedIndex).ToString & " Desc"
            End If
        Catch ex As Exception

        End Try
        ' An invalid expression makes the DataView constructor throw. btnFilter_Click catches this
        ' and shows it in a message box.
        myDataView = New DataView(Me.loDataset.Tables(0), pRowFilter, sOrderBy, DataViewRowState.CurrentRows)
        DataGridView1.DataSource = myDataView
        ' FilterDone becomes "1" even when the expression is empty and the type is "".
        lbFilter = True
        pIniFileApplication.WriteString(pSectionOfINIFile, "FilterDone", "1")
        ' Button naar on zetten
        If IsNothing(gsButton) = False AndAlso IsNothing(gsImageOn) = False Then
            Try
                ' Nieuwe Code
                Try
                    Dim liDefaultFilterIndex As Integer = -1
                    Try
                        liDefaultFilterIndex = CInt(psFilterDefaultIndex)
                    Catch ex As Exception

                    End Try
                    ' With DEFAULTONLY, the main button is off and only the default button at
                    ' DefaultFilterIndex is on and enabled. DEFAULTANDFILTER is the same except
                    ' that the main button is on. With FILTER, all default buttons are off but
                    ' enabled and the main button is on. With no type, all are off and enabled.
                    If psTypeOfFilter = "DEFAULTONLY" Then
                        For i As Integer = 1 To 5
                            lbuttonDefaultFilter(i).Image = limageDefaultFilterOff(i)
                            lbuttonDefaultFilter(i).Tag = "OFF"
                            lbuttonDefaultFilter(i).Enabled = False
                        Next
                        lbuttonDefaultFilter(liDefaultFilterIndex).Image = limageDefaultFilterOn(liDefaultFilterIndex)
                        lbuttonDefaultFilter(liDefaultFilterIndex).Tag = "ON"
                        lbuttonDefaultFilter(liDefaultFilterIndex).Enabled = True
                        gsButton.Image = Me.gsImageOff
                    ElseIf psTypeOfFilter = "DEFAULTANDFILTER" Then
                        For i As Integer = 1 To 5
                            lbuttonDefaultFilter(i).Image = limageDefaultFilterOff(i)
                            lbuttonDefaultFilter(i).Tag = "OFF"
                            lbuttonDefaultFilter(i).Enabled = False
                        Next
                        lbuttonDefaultFilter(liDefaultFilterIndex).Image = limageDefaultFilterOn(liDefaultFilterIndex)
                        lbuttonDefaultFilter(liDefaultFilterIndex).Tag = "ON"
                        lbuttonDefaultFilter(liDefaultFilterIndex).Enabled = True
                        gsButton.Image = Me.gsImageOn
                    ElseIf psTypeOfFilter = "FILTER" Then
                        For i As Integer = 1 To 5
                            lbuttonDefaultFilter(i).Image = limageDefaultFilterOff(i)
                            lbuttonDefaultFilter(i).Tag = "OFF"
                            lbuttonDefaultFilter(i).Enabled = True
                        Next
                        gsButton.Image = Me.gsImageOn
                    Else
                        For i As Integer = 1 To 5
                            lbuttonDefaultFilter(i).Image = limageDefaultFilterOff(i)
                            lbuttonDefaultFilter(i).Tag = "OFF"
                            lbuttonDefaultFilter(i).Enabled = True
                        Next
                        gsButton.Image = Me.gsImageOff
                    End If
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Enables the removal buttons and the AND/OR choice while at least one entry is stored. With
    ''' none, it disables them and resets the choice to AND, because the next entry will be the
    ''' first and its relation is never used. The Stop button is left alone.
    ''' </summary>
    Public Sub SetFilterResetButtons()
        liNrFiltersInIniFile = CountFiltersInIniFile()
        btnRemoveAllFilters.Enabled = True
        btnRemoveLastFilter.Enabled = True
        optFilterTypeAnd.Enabled = True
        optFilterTypeOr.Enabled = True
        If liNrFiltersInIniFile = 0 Then
            btnRemoveAllFilters.Enabled = False
            btnRemoveLastFilter.Enabled = False
            optFilterTypeAnd.Enabled = False
            optFilterTypeOr.Enabled = False
            optFilterTypeAnd.Checked = True
        End If
    End Sub

    Private Function BracketColumnName(ByVal pColumnName As String) As String
        ' In DataColumn expression syntax, a bracketed name must escape a backslash or a closing
        ' bracket with a backslash, so "Price]Net" becomes "[Price\]Net]". Backslashes are
        ' replaced first so that the escapes added for ] are not doubled.
        Return "[" & pColumnName.Replace("\", "\\").Replace("]", "\]") & "]"
    End Function

    ''' <summary>
    ''' In DataView LIKE patterns, * and % are wildcards and brackets have special meaning. Wrapping
    ''' each such character in brackets makes it literal, so "a*b" becomes "a[*]b". Doubled single
    ''' quotes from the caller pass through unchanged.
    ''' </summary>
    Private Function EscapeLikeValue(ByVal pValue As String) As String
        Dim sb As New StringBuilder()
        For Each c As Char In pValue
            If c = "*"c OrElse c = "%"c OrElse c = "["c OrElse c = "]"c Then
                sb.Append("[").Append(c).Append("]")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString
    End Function

End Class
