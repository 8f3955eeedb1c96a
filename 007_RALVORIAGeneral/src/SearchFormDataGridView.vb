Imports System.IO

''' <summary>
''' Non-modal search window over a caller's grid: each "search next" selects the next row, after
''' the last one found and wrapping round, in which a visible cell contains the text (case
''' ignored). The caller's checkboxes stay checked while the grid moves, and the last search text
''' is kept in IniFileToSave.
''' </summary>
Public Class SearchFormDataGridView
    Inherits Form

    Enum Language_Code
        Nederlands = 0
    End Enum

    Friend WithEvents lblSearchFor As New Label With {.Location = New Point(12, 15), .Size = New Size(120, 20)}
    Friend WithEvents txtSearchFor As New TextBox With {.Location = New Point(135, 12), .Size = New Size(280, 22)}
    Friend WithEvents btnSearch As New Button With {.Location = New Point(135, 45), .Size = New Size(135, 27)}
    Friend WithEvents btnClose As New Button With {.Location = New Point(280, 45), .Size = New Size(135, 27)}

    Private gbActivated As Boolean = False
    Private gsRALVORIAGeneral As RALVORIA_General_Functions
    Private DataGridView1 As DataGridView
    Private gsConfigurationFolder As String
    Private gbWaitAutoRefresh As CheckBox
    Private liNextRowSearch As Integer = 0
    Private gsTranslationTexts() As String
    Private gsShowTranslationNumbers As String = "0"
    Private lsSoftwareName As String = ""
    Private lsFontFamily As String = "Microsoft Sans Serif"
    Private liFontsizeLabels As Integer = 10
    Private liFontsizeControls As Integer = 10
    Private liFontsizeButtons As Integer = 10
    Private liStartupScreenIndex As Integer = -1
    Public Language As Language_Code = Language_Code.Nederlands
    Public IniFileToSave As String = ""
    Public DoNotReactWhenSearchCheckbox As CheckBox

    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByRef DataGridView As DataGridView, ByVal ConfigurationFolder As String, ByRef WaitAutoRefresh As CheckBox)
        ResultActivation = False
        gsRALVORIAGeneral = New RALVORIA_General_Functions(ActivationCode, ResultActivation)
        gbActivated = ResultActivation
        DataGridView1 = DataGridView
        gsConfigurationFolder = ConfigurationFolder
        gbWaitAutoRefresh = WaitAutoRefresh
        Name = "SearchFormDataGridView"
        ClientSize = New Size(430, 84)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        Controls.AddRange(New Control() {lblSearchFor, txtSearchFor, btnSearch, btnClose})
        AcceptButton = btnSearch
    End Sub

    Public WriteOnly Property SoftwareName() As String
        Set(ByVal Value As String)
            lsSoftwareName = Value
        End Set
    End Property
    Public WriteOnly Property ShowTranslationNumbers() As String
        Set(ByVal Value As String)
            gsShowTranslationNumbers = Value
        End Set
    End Property
    Public WriteOnly Property FontFamily() As String
        Set(ByVal Value As String)
            lsFontFamily = Value
        End Set
    End Property
    Public WriteOnly Property FontsizeLabels() As String
        Set(ByVal Value As String)
            liFontsizeLabels = CInt(Value)
        End Set
    End Property
    Public WriteOnly Property FontsizeControls() As String
        Set(ByVal Value As String)
            liFontsizeControls = CInt(Value)
        End Set
    End Property
    Public WriteOnly Property FontsizeButtons() As String
        Set(ByVal Value As String)
            liFontsizeButtons = CInt(Value)
        End Set
    End Property
    Public WriteOnly Property StartupScreenIndex() As Integer
        Set(ByVal Value As Integer)
            liStartupScreenIndex = Value
        End Set
    End Property

    Private Sub SearchFormDataGridView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gbActivated = False Then
            Me.Close()
            Exit Sub
        End If
        Dim loArea As Rectangle = If(liStartupScreenIndex > -1, Screen.AllScreens(liStartupScreenIndex).WorkingArea, Screen.PrimaryScreen.WorkingArea)
        Me.Left = loArea.X + loArea.Width - Me.Width - 100
        Me.Top = 100

        ReDim gsTranslationTexts(10)
        gsTranslationTexts(1) = "Zoek naar:"
        gsTranslationTexts(2) = "Zoek volgende"
        gsTranslationTexts(3) = "Sluiten"
        gsTranslationTexts(4) = "Zoeken"
        gsTranslationTexts(5) = "Tekst niet gevonden"
        gsRALVORIAGeneral.ReadWriteTranslationTable(gsConfigurationFolder, "RALVORIA SearchFormDataGridView translation.Tra", gsTranslationTexts)
        Me.Text = gsRALVORIAGeneral.SetText(4, gsTranslationTexts(4), gsShowTranslationNumbers)
        lblSearchFor.Text = gsRALVORIAGeneral.SetText(1, gsTranslationTexts(1), gsShowTranslationNumbers)
        btnSearch.Text = gsRALVORIAGeneral.SetText(2, gsTranslationTexts(2), gsShowTranslationNumbers)
        btnClose.Text = gsRALVORIAGeneral.SetText(3, gsTranslationTexts(3), gsShowTranslationNumbers)
        lblSearchFor.Font = New Font(lsFontFamily, liFontsizeLabels)
        txtSearchFor.Font = New Font(lsFontFamily, liFontsizeControls)
        btnSearch.Font = New Font(lsFontFamily, liFontsizeButtons)
        btnClose.Font = New Font(lsFontFamily, liFontsizeButtons)
        If IniFileToSave <> "" Then txtSearchFor.Text = New iniFile(IniFileToSave).GetString("SearchFormDataGridView", "SearchFor", "")
    End Sub

    Public Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim lsSearch As String = txtSearchFor.Text.Trim.ToLower
        If lsSearch = "" Then Exit Sub
        If IniFileToSave <> "" Then Call New iniFile(IniFileToSave).WriteString("SearchFormDataGridView", "SearchFor", txtSearchFor.Text.Trim)
        Dim liRows As Integer = DataGridView1.Rows.Count
        For liTeller As Integer = 0 To liRows - 1
            Dim liRow As Integer = (liNextRowSearch + liTeller) Mod liRows
            For Each loCell As DataGridViewCell In DataGridView1.Rows(liRow).Cells
                If loCell.Visible AndAlso Not IsNothing(loCell.Value) AndAlso loCell.Value.ToString.ToLower.Contains(lsSearch) Then
                    If Not IsNothing(gbWaitAutoRefresh) Then gbWaitAutoRefresh.Checked = True
                    If Not IsNothing(DoNotReactWhenSearchCheckbox) Then DoNotReactWhenSearchCheckbox.Checked = True
                    DataGridView1.ClearSelection()
                    DataGridView1.CurrentCell = loCell
                    DataGridView1.Rows(liRow).Selected = True
                    If Not IsNothing(DoNotReactWhenSearchCheckbox) Then DoNotReactWhenSearchCheckbox.Checked = False
                    If Not IsNothing(gbWaitAutoRefresh) Then gbWaitAutoRefresh.Checked = False
                    liNextRowSearch = liRow + 1
                    Exit Sub
                End If
            Next
        Next
        MessageBox.Show(gsRALVORIAGeneral.SetText(5, gsTranslationTexts(5), gsShowTranslationNumbers), lsSoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
