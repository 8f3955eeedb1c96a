' Event handlers for the main project-overview form. They keep menu and button states in step with
' the selected tab and rows. They rescan project folders for .apr files to add to the project
' database, export one project, open its folder, and move archived projects back to the current
' list. Most actions resolve the selected grid row through CheckAndGetProjectInfoSelectedRow and
' share globals such as gsProjnaam, gsDirDatabase and gsDirProject, then reload the grids from the
' same .mdb file with LoadDbItems. Long actions run on the UI thread, so they disable the form or
' show a progress window and call DoEvents to keep the screen drawn.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Net.Sockets
Imports BRABEVIO
Partial Public Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Waits for a communication handshake by polling. Each pass checks, in order, the rejection
    ''' flag, an error flag of "1" and the elapsed time, then sleeps 400 ms and pumps messages. For
    ''' example, a gdTimeOutAccept of 30 allows about 75 passes before the timeout message. Any of
    ''' the three failures jumps to COMMFOUT; only lbCommAccepted turning True leaves the loop
    ''' normally.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Dim sLocalMsg As String
        Dim lIntervalOK As Short, lTimeOut As Short
        Dim lEind As Short, lInterval As Short
        Dim lCOMSTopped As Boolean
        Dim lActivity As String
        Dim lErrorCode As String

        gbDeletedASB = False
        gsProjnaam = Nothing


        gbDeletedASB = False
        gsProjnaam = Nothing

        lIntervalOK = gdTimeOutAccept
        lInterval = 60
        lCOMSTopped = False
        gsErrorsComm = ""
        lErrorCode = ""
        lbCommAccepted = False
        lbCommVerworpen = False

        ' The timeout is measured from this moment, so it must be set right before the loop
        ' starts.
        gdStartTime = Now

        Do Until lbCommAccepted
            If lbCommVerworpen Then
                lErrorCode = TEKST(1129) & " '" & gsNickName & "' " & TEKST(1130)
                GoTo COMMFOUT
            End If
            If gsErrorsComm = "1" Then
                lErrorCode = TEKST(2024) & " '" & gsServerIP & "' " & TEKST(2025) & " '" & giPPCPort.ToString & "' " & TEKST(2026)
                GoTo COMMFOUT
            End If
            If (Now.Subtract(gdStartTime).TotalSeconds >= lIntervalOK) Then
                If gbMakeDataDump Then ToDump("TimeOut C")
                lErrorCode = TEKST(2032)
                GoTo COMMFOUT
            End If
            System.Threading.Thread.Sleep(400)
            Application.DoEvents()
        Loop
        ToDump("Communicatie geaccepteerd")
        Exit Sub
COMMFOUT:
        MsgBox("XXXXXXXXXXXXXXXXXXXXXX")

    End Sub

    Private Sub LicentieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles LicentieToolStripMenuItem.Click
        Dim frmLicentie As New LicentieInfo
        frmLicentie.ShowDialog()
    End Sub

    Private Sub InformatieToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InformatieToolStripMenuItem.Click
        Dim frmInformatie As New About
        frmInformatie.ShowDialog()
    End Sub


    Private Sub Button2_Click_1(sender As Object, e As EventArgs)

    End Sub


    Private Sub grdvInventarisaties_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdvInventarisaties.SelectionChanged
        ' While this box is checked, selection changes are ignored and every item keeps its
        ' current enabled state.
        If chkDoNotReactWhenSearch.Checked Then Exit Sub

        ' The open actions need exactly one row that is also the current row. Several selected
        ' rows, or one selected row that differs from CurrentRow or has none (as while the grid is
        ' rebound), disables them. The delete items are only ever enabled here, so with several
        ' rows selected they keep their earlier state.
        If grdvInventarisaties.SelectedRows.Count > 1 Or (grdvInventarisaties.SelectedRows.Count = 1 AndAlso (grdvInventarisaties.CurrentRow Is Nothing OrElse grdvInventarisaties.SelectedRows.Item(0).Index <> grdvInventarisaties.CurrentRow.Index)) Then
            btnOpenen.Enabled = False
            mnProjectOpenen.Enabled = False
            mnProjectOpenProjectfolder.Enabled = False
            tstrpMnProjectOpenen.Enabled = False
            mnProjectToonDetails.Enabled = False
        Else
            btnOpenen.Enabled = True
            mnProjectOpenen.Enabled = True
            mnProjectVerwijderen.Enabled = True
            mnProjectOpenProjectfolder.Enabled = True
            tstrpMnProjectOpenen.Enabled = True
            tstrpMnProjectVerwijderen.Enabled = True
            mnProjectToonDetails.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Fills a combo with half-hour times from liStart to liEind inclusive. For example, 8 and 10
    ''' give 8:00, 8:30, 9:00, 9:30, 10:00 and 10:30, with hours not zero-padded. If liStart is
    ''' greater than liEind, the list is left empty.
    ''' </summary>
    Public Sub SetTimeCombo(ByVal lvObject As ComboBox, ByVal liStart As Integer, ByVal liEind As Integer)
        Dim lObjects As ComboBox.ObjectCollection
        Dim i As Integer

        lObjects = lvObject.Items
        ' The list is cleared first so repeated calls do not stack duplicate entries.
        lObjects.Clear()

        For i = liStart To liEind
            lObjects.Add(i.ToString & ":00")
            lObjects.Add(i.ToString & ":30")
        Next

        lObjects = Nothing
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Rescans the project folders for .apr files and has the project database compared against
    ''' them. The grid is reloaded only when new projects were added, and the user is told how many.
    ''' </summary>
    Private Sub mnFileOverzichtControleren_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnFileOverzichtControleren.Click
        Dim VD As Voortgang
        Dim lirefreshPaths As Integer
        Dim lPath As String
        Dim lFilesFound As List(Of String)
        Dim lDBprojectFound() As String
        Dim liNumOriginal As Integer
        Dim liNumAdded As Integer
        If gbMakeDataDump Then ToDump("mnFileOverzichtControleren_Click START")
        ' Without the project database there is nothing to compare against, so the method returns
        ' without any message to the user.
        If Not IO.File.Exists(gsDirDatabase & "AsbestRapportageProjecten.mdb") Then
            If gbMakeDataDump Then ToDump("mnFileOverzichtControleren_Click niet gevonden: " & gsDirDatabase & "AsbestRapportageProjecten.mdb")
            Exit Sub
        End If

        VD = New Voortgang
        With VD
            .lblVoortganghead.Text = TEKST(2410)
            .lblVoortgang.Text = ""
            .BringToFront()
            .Show()
        End With
        AddVoortgang(TEKST(4213), VD)
        Application.DoEvents()

        lirefreshPaths = 0
        lPath = ""
        lFilesFound = New List(Of String)
        ' Folder 0 is always gsDirProject, and the extra folders are read from
        ' SaveLocationRefreshPaths(1) upward. For example, a count of 2 scans gsDirProject, then
        ' paths 1 and 2, labelled "map 1" to "map 3".
        If gsRALVORIAAlgemeen.SaveLocationRefreshPathsNumber > 0 Then
            lirefreshPaths = gsRALVORIAAlgemeen.SaveLocationRefreshPathsNumber
        End If
        For i As Integer = 0 To lirefreshPaths
            If i = 0 Then
                lPath = gsDirProject
            Else
                lPath = gsRALVORIAAlgemeen.SaveLocationRefreshPaths(i)
            End If
            ' The per-folder progress label appears only when extra folders are configured; a
            ' single folder keeps the generic text.
            If lirefreshPaths > 0 Then
                AddVoortgang(TEKST(4213) & ": map " & (i + 1).ToString, VD)
                Application.DoEvents()
            End If
            ' The search recurses into every subfolder. A missing or unreadable folder makes
            ' GetFiles throw, and nothing in this method catches it.
            ' The code below splits the found paths at "\", also where the system gives "/".
            lFilesFound.AddRange(Directory.GetFiles(lPath, "*.apr", System.IO.SearchOption.AllDirectories).Select(Function(lsGevonden) lsGevonden.Replace("/", "\")))
        Next
        ReDim lDBprojectFound(0)
        If gbMakeDataDump Then ToDump("mnFileOverzichtControleren_Click call BepaalAantalProjectenDatabase")
        ' The database's current project list is collected into lDBprojectFound, which is then
        ' passed with the found files to the comparison below.
        liNumOriginal = BepaalAantalProjectenDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb", lDBprojectFound, VD)
        If gbMakeDataDump Then ToDump("mnFileOverzichtControleren_Click call BepaalAantalProjectenDatabase Vervolg")

        liNumAdded = 0
        ' liNumAdded is read after this call, so the call is where it gets its count. When the
        ' call returns False, the grid reload and summary messages are skipped and only the
        ' cleanup below runs.
        If WerkDatabaseBijBestanden(gsDirDatabase & "AsbestRapportageProjecten.mdb", lFilesFound, lDBprojectFound, liNumAdded, VD) Then
            ' The short pause with message pumping comes before reading the database again into
            ' the main grid.
            If liNumAdded > 0 Then
                Application.DoEvents()
                System.Threading.Thread.Sleep(500)
                Application.DoEvents()
                LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", "", frmHoofdmenu.grdvInventarisaties, "0", "")
            End If
            ' The progress window is closed before the result message so it does not stay on
            ' screen behind the dialog.
            Try
                VD.Close()
                VD.Dispose()
                VD = Nothing
            Catch ex As Exception
                ' Do nothing
            End Try
            If liNumAdded = 0 Then
                MsgBox("Er zijn geen nieuwe projecten vastgesteld!", MsgBoxStyle.Information, gsSoftwareNaam)
            ElseIf liNumAdded = 1 Then
                MsgBox("Er is 1 nieuw projectbestand vastgesteld en toegevoegd aan het overzicht!", MsgBoxStyle.Information, gsSoftwareNaam)
            Else
                MsgBox("Er zijn " & liNumAdded & " nieuwe projectbestanden vastgesteld en toegevoegd aan het overzicht!", MsgBoxStyle.Information, gsSoftwareNaam)
            End If
        End If
        ' This covers the path where the comparison returned False. After the success path VD is
        ' already Nothing, so these calls raise an error that the empty Catch absorbs.
        Try
            VD.Close()
            VD.Dispose()
            VD = Nothing
        Catch ex As Exception
            ' Do nothing
        End Try
        If gbMakeDataDump Then ToDump("mnFileOverzichtControleren_Click Einde")
    End Sub

    ''' <summary>
    ''' Exports the selected project's results. The project file is read in first, so the export
    ''' works on the globals that READAPR fills.
    ''' </summary>
    Private Sub TaldatoExport_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnExportTaldato.Click
        Dim lProjdir, lAPRfilename, lProjNAAM As String
        Dim lResult As String
        Dim liIndex As Integer = -1
        Dim lProjectDirectory As String

        ' Globals and both temporary record sets are cleared before the read, so no data from an
        ' earlier project mixes into this export.
        Call EmptyGlobalVariables("PROBISEXPORT")
        ' Erase old data from temp table so no conflicts can occur;
        Call EraseRecords1()
        Call EraseRecords2()

        lProjNAAM = ""
        lProjectDirectory = ""

        ' Stops when no usable single project row can be resolved from the current grid.
        If Not CheckAndGetProjectInfoSelectedRow(lProjdir, lAPRfilename, lProjNAAM, liIndex, grdvInventarisaties, "EXPORT", lProjectDirectory) Then Exit Sub

        gsProjnaam = lProjNAAM
        gsDirProjectAktueel = lProjdir

        lResult = ""
        ' Lees het aktuele project in
        Call READAPR(lProjdir & lAPRfilename, "EDIT", True, lResult)
        ' The lock taken by the EDIT read is released straight away, and before the result is
        ' checked, so a failed read does not leave the file locked.
        Call LockAprFile("UNLOCK", lProjdir & lAPRfilename)
        If lResult = "ERROR" Then Exit Sub

        gsAPRFilenaam = lProjdir & lAPRfilename


        ' The main form is disabled during the export so no other action can start. DoEvents lets
        ' the disabled state and the re-enabled state repaint.
        If gbMakeDataDump Then ToDump("frmHoofdmenu.Enabled False C")
        frmHoofdmenu.Enabled = False
        Application.DoEvents()
        Call ExporteerResultatenDatabase()
        If gbMakeDataDump Then ToDump("frmHoofdmenu.Enabled True J")
        frmHoofdmenu.Enabled = True
        Application.DoEvents()

    End Sub

    Private Sub mnExportLAVS_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        MsgBox("Deze functionaliteit is binnenkort beschikbaar!", MsgBoxStyle.Information, gsSoftwareNaam)
    End Sub

    Private Sub tabSelectieProjecten_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles tabSelectieProjecten.SelectedIndexChanged
        ' Holds the tab's name, not an index, and is compared against the archive page's name.
        Dim liSelectedTab As String = tabSelectieProjecten.SelectedTab.Name

        ' Any open search window is closed before menus are switched for the other tab.
        SearchWindowCheckAndClose()

        Try

            ' On the archive tab, actions for current projects (open, new, export, move, APEX
            ' import) are hidden and de-archiving is shown. The other tab does the reverse.
            If liSelectedTab = tabpageProjectenArchief.Name Then
                mnFileOverzichtControleren.Visible = False
                mnProjectOpenen.Visible = False
                mnProjectNieuw.Visible = False
                tstrpMnProjectOpenen.Visible = False
                tstrpMnProjectToevoegen.Visible = False
                mnExport.Visible = False
                mnProjectDeArchiveren.Visible = True
                Call SetCaptionsVerwijderen("ARCHIEF")
                mnProjectToonDetails.Visible = True
                mnProjectmapVerplaatsen.Visible = False
                mnAPEXReceiveDataAndImport.Visible = False
                mnProjectOpenProjectfolder.Enabled = True
                ' Opening a project folder needs a single selected row, so it is disabled when
                ' several rows are selected in the grid of the visible tab.
                If grdvInventarisatiesArchief.SelectedRows.Count > 1 Then
                    mnProjectOpenProjectfolder.Enabled = False
                End If
            Else
                mnFileOverzichtControleren.Visible = True
                mnProjectOpenen.Visible = True
                mnProjectNieuw.Visible = True
                tstrpMnProjectOpenen.Visible = True
                tstrpMnProjectToevoegen.Visible = True
                mnExport.Visible = True
                mnProjectDeArchiveren.Visible = False
                Call SetCaptionsVerwijderen("STARTUP")
                mnProjectToonDetails.Visible = True
                ' These two items are only ever made visible here. When their flag is off, they
                ' keep whatever visibility they had before, such as hidden from an earlier switch
                ' to the archive tab.
                If gsRALVORIAAlgemeen.SaveLocationMoveProjectFolders = "1" Then
                    mnProjectmapVerplaatsen.Visible = True
                End If
                If gsFlagAPEX = "1" Or gsFlagAPEX = "2" Then
                    mnAPEXReceiveDataAndImport.Visible = True
                End If
                mnProjectOpenProjectfolder.Enabled = True
                If grdvInventarisaties.SelectedRows.Count > 1 Then
                    mnProjectOpenProjectfolder.Enabled = False
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns archived projects to the current list. In cloud mode the shared ArchiveProject
    ''' handles both tabs: "0" from the archive tab and "1" from the current tab. Otherwise the
    ''' archive grid is always used, one row at a time.
    ''' </summary>
    Private Sub mnProjectDeArchiveren_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnProjectDeArchiveren.Click
        Dim lActiveGrid As DataGridView
        Dim lProjdir, lAPRfilename, lProjNAAM, lProjectDirectory As String
        Dim liIndex As Integer

        If gbrapportagesFromCloud Then
            If tabSelectieProjecten.SelectedTab.Name = tabpageProjectenArchief.Name Then
                lActiveGrid = grdvInventarisatiesArchief
                ArchiveProject(lActiveGrid, "0")
            Else
                lActiveGrid = grdvInventarisaties
                ArchiveProject(lActiveGrid, "1")
            End If
        Else
            lActiveGrid = grdvInventarisatiesArchief
            lProjectDirectory = ""
            liIndex = -1

            ' The first lookup fills the project info used by a single-row run and by the
            ' confirmation text.
            If Not CheckAndGetProjectInfoSelectedRow(lProjdir, lAPRfilename, lProjNAAM, liIndex, lActiveGrid, "DEARCHIVEREN", lProjectDirectory) Then Exit Sub

            Dim lAantalrijen As Integer = 0
            Dim lResMessage As MsgBoxResult

            If lActiveGrid.SelectedRows.Count > 1 Then
                lResMessage = MsgBox(TEKST(4215), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, gsSoftwareNaam)
                If lResMessage = MsgBoxResult.No Then Exit Sub
                ' The number of passes is fixed here from the selection count at confirmation
                ' time.
                lAantalrijen = lActiveGrid.SelectedRows.Count
            Else
                lResMessage = MsgBox("Weet u zeker dat u het project '" & lProjNAAM & "' terug wilt zetten naar het actuele overzicht?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, gsSoftwareNaam)
                If lResMessage = MsgBoxResult.No Then Exit Sub
                lAantalrijen = 1
            End If

            Me.Enabled = False
            Cursor.Current = Cursors.WaitCursor
            Application.UseWaitCursor = True
            System.Threading.Thread.Sleep(500)

            Dim lRalvoriaGeneralProgressScreen As RALVORIA.General.Voortgang = Nothing
            Dim lProjectfout As String = ""
            Dim lProjectsAfgehandeld As String = ""

            Dim lMessage As String

            ' With one selected row, the loop uses the info already read above. With several rows,
            ' each pass reads the info again for SelectedRows(i), and a failed read stops the batch
            ' as an error result does.
            For i As Integer = 0 To lAantalrijen - 1
                If (lActiveGrid.SelectedRows.Count > 1) Then
                    liIndex = lActiveGrid.SelectedRows(i).Index
                    If Not CheckAndGetProjectInfoSelectedRow(lProjdir, lAPRfilename, lProjNAAM, liIndex, lActiveGrid, "DEARCHIVEREN", lProjectDirectory) Then GoTo NIETDERACTIVEREN
                End If

                If Not IsNothing(lRalvoriaGeneralProgressScreen) Then
                    lRalvoriaGeneralProgressScreen.ProgressFormChange(TEKST(4451) & ": " & lProjNAAM, TEKST(4441))
                End If

                ' The project's folder must be moved back only when it exists neither at lProjdir
                ' nor under gsDirProject, but its recorded lProjectDirectory does exist. In every
                ' other case only the database record is switched.
                If Not Directory.Exists(lProjdir) AndAlso Not Directory.Exists(Opstarten.gsDirProject & lProjNAAM & "\") AndAlso lProjectDirectory <> "" AndAlso Directory.Exists(lProjectDirectory) Then
                    ' The progress window is created lazily, on the first project that needs
                    ' moving. Whether it exists later also decides if the closing summary is
                    ' shown.
                    If IsNothing(lRalvoriaGeneralProgressScreen) Then
                        lRalvoriaGeneralProgressScreen = New RALVORIA.General.Voortgang
                        lRalvoriaGeneralProgressScreen.ProgressFormShow(TEKST(4451), "")
                        If Not IsNothing(lRalvoriaGeneralProgressScreen) Then
                            lRalvoriaGeneralProgressScreen.ProgressFormChange(TEKST(4451) & ": " & lProjNAAM, TEKST(4441))
                        End If
                    End If

                    Dim lResult As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultStructure_General = gsRALVORIAAsbestos.ArchiveProject(lProjdir, gsDirDatabase, gsDirProject, lProjNAAM, gsRALVORIAAlgemeen.SaveLocationFile, False, "DEARCHIVE", lProjectDirectory, lRalvoriaGeneralProgressScreen)

                    ' Gevonden or ErrorOccured stops the whole batch. The progress window is
                    ' closed, the message is shown, and the jump skips the grid reload. Projects
                    ' handled in earlier passes stay handled.
                    If lResult.Code = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.Gevonden OrElse lResult.Code = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.ErrorOccured Then
                        Try
                            lRalvoriaGeneralProgressScreen.Close()
                            lRalvoriaGeneralProgressScreen.Dispose()
                            lRalvoriaGeneralProgressScreen = Nothing
                        Catch

                        End Try

                        MsgBox(lResult.Message, MsgBoxStyle.Information, gsSoftwareNaam)
                        GoTo NIETDERACTIVEREN
                    Else
                        ' Messages from other outcomes are collected and shown after the batch,
                        ' except those with code Unknown. Each handled project name is appended
                        ' with a "|" separator for the summary.
                        If lResult.Code <> RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.Unknown Then
                            lProjectfout &= lResult.Message
                        End If
                        lProjectsAfgehandeld &= lProjNAAM & "|"
                    End If
                Else
                    ' The call below takes no project name, so the project is placed in gsProjnaam
                    ' first. After the loop, gsProjnaam holds the last project handled this way
                    ' and is passed to LoadDbItems.
                    gsProjnaam = lProjNAAM

                    ' Update database list
                    ' Haal uit archief
                    Call ChangeRecordOfProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb", "0", "DEARCHIVE")
                End If
                Cursor.Current = Cursors.WaitCursor
                Application.UseWaitCursor = True
            Next i

            ' Both grids are reloaded because a de-archived project leaves one list and enters the
            ' other.
            LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisaties, "0", "")
            LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisatiesArchief, "1", "")

            Me.Enabled = True
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False

            ' The summary of handled projects appears only when a folder move opened the progress
            ' window. If the formatted list is over 65 characters it is blanked, and the final
            ' text stays visible for three seconds.
            If Not IsNothing(lRalvoriaGeneralProgressScreen) Then
                lProjectsAfgehandeld = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lProjectsAfgehandeld, "en")
                If lProjectsAfgehandeld.Length > 65 Then
                    lProjectsAfgehandeld = ""
                End If
                If Not IsNothing(lRalvoriaGeneralProgressScreen) Then
                    lRalvoriaGeneralProgressScreen.ProgressFormChange(TEKST(4452), lProjectsAfgehandeld)
                End If
                Threading.Thread.Sleep(3000)
            End If

            ' Runs the grid click handler so the menu state matches the reloaded selection.
            grdvInventarisaties_Click(sender, e)
' Shared exit for the normal path and for stopped batches. It restores the form and cursor, and
' the Try covers a progress window that is already Nothing.
NIETDERACTIVEREN:

            Me.Enabled = True
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False

            Try
                lRalvoriaGeneralProgressScreen.Close()
                lRalvoriaGeneralProgressScreen.Dispose()
                lRalvoriaGeneralProgressScreen = Nothing
            Catch

            End Try

            ' melden alleen als er resultaat...
            If lProjectfout <> "" Then
                MsgBox(lProjectfout, MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the selected project's folder in Explorer. The lookup mode depends on the visible tab,
    ''' and a recorded lProjectDirectory takes precedence over lProjdir when it is not empty.
    ''' </summary>
    Private Sub mnProjectOpenProjectfolder_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnProjectOpenProjectfolder.Click
        Dim lActiveGrid As DataGridView
        Dim lProjdir, lAPRfilename, lProjNAAM, lProjectDirectory As String
        Dim liIndex As Integer

        lProjectDirectory = ""
        liIndex = -1

        If tabSelectieProjecten.SelectedTab.Name = tabpageProjectenArchief.Name Then
            lActiveGrid = grdvInventarisatiesArchief
            If Not CheckAndGetProjectInfoSelectedRow(lProjdir, lAPRfilename, lProjNAAM, liIndex, lActiveGrid, "DELETEARCHIVE", lProjectDirectory) Then Exit Sub
        Else
            lActiveGrid = grdvInventarisaties
            If Not CheckAndGetProjectInfoSelectedRow(lProjdir, lAPRfilename, lProjNAAM, liIndex, lActiveGrid, "DELETE", lProjectDirectory) Then Exit Sub
        End If

        ' An empty lProjectDirectory means the project folder is lProjdir itself.
        If String.IsNullOrEmpty(lProjectDirectory) Then
            If Not Directory.Exists(lProjdir) Then
                MsgBox(TEKST(2400) & " " & lProjdir, MsgBoxStyle.Information, gsSoftwareNaam)
            Else
                Try
                    gsRALVORIAGeneral.OpenWithShell(lProjdir, "explorer.exe")
                Catch ex As Exception
                    MsgBox(TEKST(2401) & " " & ex.Message, MsgBoxStyle.Information, gsSoftwareNaam)
                End Try
            End If
        Else
            If Not Directory.Exists(lProjectDirectory) Then
                MsgBox(TEKST(2400) & " " & lProjdir, MsgBoxStyle.Information, gsSoftwareNaam)
            Else
                Try
                    gsRALVORIAGeneral.OpenWithShell(lProjectDirectory, "explorer.exe")
                Catch ex As Exception
                    MsgBox(TEKST(2401) & " " & ex.Message, MsgBoxStyle.Information, gsSoftwareNaam)
                End Try

            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens the LAVS export settings as a modal dialog with the program name, the config folders
    ''' and the main form's icon. The dialog is disposed once it closes.
    ''' </summary>
    Private Sub mnLAVSConfiguratie_Click(sender As Object, e As EventArgs) Handles mnLAVSConfiguratie.Click
        Dim lConfiguratieLavs As LAVSExportConfiguratie = New LAVSExportConfiguratie

        With lConfiguratieLavs
            .Activation = "YOUR_LAVS_ACTIVATION_KEY"
            .SoftwareNaam = gsSoftwareNaam
            .ConfigCentraal = gsDirConfigCentraal
            .Config = gsDirConfig
            .Icon = frmHoofdmenu.Icon
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog()
            If .GetResult.Result = "OK" Then
            End If
        End With
        lConfiguratieLavs.Dispose()
        lConfiguratieLavs = Nothing

    End Sub


    ''' <summary>
    ''' With gsFlagAPEX at "2", the user only gets the message and the menu item is disabled.
    ''' Resetting the flag to "0" also keeps the tab-change handler from making the item visible
    ''' again.
    ''' </summary>
    Private Sub mnAPEXReceiveDataAndImport_Click(sender As Object, e As EventArgs) Handles mnAPEXReceiveDataAndImport.Click

        Dim lRes As MsgBoxResult

        If gsFlagAPEX = "2" Then ' Alleen ophalen van APEX uit POSTGRES database
            lRes = MsgBox(TEKST(3251), MsgBoxStyle.Exclamation, gsSoftwareNaam)
            mnAPEXReceiveDataAndImport.Enabled = False
            gsFlagAPEX = "0"
            Exit Sub
        End If

        'Anders ga door.......
        On Error Resume Next
        mnProjectOphalenApexSub(sender, e)
        On Error GoTo 0

    End Sub


End Class
