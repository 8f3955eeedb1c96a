Imports System.IO

Partial Public Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the active and archived projects from the index database (or the cloud list with
    ''' -DB) and hides the splash once the menu is about to show. The exposure register's menu
    ''' shows when the copy protection grants it, as its parts of the project form do.
    ''' </summary>
    Private Sub Hoofdmenu_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = gsSoftwareNaam & " " & gsVersie
        mnBlootstelling.Visible = (gsBlootstellingsregistratieFlag = "1")
        Call SetCaptionsVerwijderen("STARTUP")
        LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", "", grdvInventarisaties, "0", "")
        LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", "", grdvInventarisatiesArchief, "1", "")
        HideSplash()
    End Sub

    Private Sub Hoofdmenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SearchWindowCheckAndClose()
        gsRALVORIAGeneral.StartUpPositionFormSave(Me, "Main", gsDirConfig & "Asbestrp.ini")
    End Sub

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        SearchWindowCheckAndClose()
    End Sub

    ''' <summary>
    ''' Opens the selected project: reads its .apr (with -DB its last version in the project
    ''' database), shows it in the project form, rewrites its row in the index when that form saves it
    ''' (OK) and unlocks the file again when the form closes.
    ''' </summary>
    Private Sub btnOpenen_Click(sender As Object, e As EventArgs) Handles btnOpenen.Click, mnProjectOpenen.Click, tstrpMnProjectOpenen.Click
        Dim lsProjectdir As String = "", lsProjectFileName As String = "", lsProjectName As String = "", lsArchiefDir As String = ""
        Dim liIndex As Integer = -1
        Dim lsResult As String = ""

        If gbrapportagesFromCloud Then LoadAPRFromDB() : Exit Sub
        If Not CheckAndGetProjectInfoSelectedRow(lsProjectdir, lsProjectFileName, lsProjectName, liIndex, grdvInventarisaties, "OPEN", lsArchiefDir) Then Exit Sub
        gsProjnaam = lsProjectName
        gsDirProjectAktueel = lsProjectdir
        gsAPRFilenaam = lsProjectdir & lsProjectFileName
        Call READAPR(gsAPRFilenaam, "EDIT", True, lsResult)
        If lsResult = "ERROR" Then Exit Sub
        If FillInspectieForm() Then ChangeRecordOfProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb", "0", "")
        Call LockAprFile("UNLOCK", gsAPRFilenaam)
        LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, grdvInventarisaties, "0", "")
    End Sub

    ''' <summary>
    ''' Adds a project: asks its code, makes its folder and opens it empty in the project form; when
    ''' that form saves it (OK), the project is registered in the index.
    ''' </summary>
    Private Sub btnNieuw_Click(sender As Object, e As EventArgs) Handles btnNieuw.Click, mnProjectNieuw.Click, tstrpMnProjectToevoegen.Click
        Dim frmNieuw As New InputbNewProject
        Dim lsRetour As String = ""
        frmNieuw.Text = gsSoftwareNaam
        frmNieuw.txtNaamproject.Text = ""
        If frmNieuw.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim lsNaam As String = Trim(frmNieuw.txtNaamproject.Text)
        If Not CheckNewProjectName(lsNaam, ProperPath(gsDirProject), "NEW", lsRetour) Then
            If lsRetour = "START" Then btnOpenen_Click(sender, e)
            Exit Sub
        End If
        Dim lsDir As String = ProperPath(gsDirProject) & lsNaam & "\"
        Directory.CreateDirectory(lsDir)
        MaakGlobalVariabelenLeeg()
        EmptyGlobalVariables("NEW")
        ' 0: no investigation plan chosen yet; reading the inventory in the project form sets it.
        giInvestigationPlanSelected = 0
        gsProjnaam = lsNaam
        gsDirProjectAktueel = lsDir
        gsAPRFilenaam = lsDir & lsNaam & ".apr"
        gbNieuwProject = True
        If FillInspectieForm() Then AddRecordToProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb")
        gbNieuwProject = False
        Call LockAprFile("UNLOCK", gsAPRFilenaam)
        LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, grdvInventarisaties, "0", "")
    End Sub
End Class
