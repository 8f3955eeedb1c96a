' Handles menu and toolbar actions of the main project form: fetching inspection orders through
' the APEX component and registering the projects received, opening a search window over the
' active or archive project grid, showing the details of the current row, moving project folders
' to a new location, and starting the exposure-registration screens. Most handlers choose their
' grid from the selected tab of tabSelectieProjecten, so the active and archive grids share one
' code path. The long-running handlers disable the form and re-enable it at a Go_End label, which
' every exit after the disabling step passes through. After project folders or records change,
' both grids are reloaded from AsbestRapportageProjecten.mdb in gsDirDatabase. User-facing text
' comes from TEKST by number.
Imports System.IO
Imports RALVORIA.Asbestos
Imports RALVORIA.General

Partial Public Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fetches inspection orders from the configured server, opens each received project's .apr
    ''' file to create its database, and registers it in the project database. It then shows one
    ''' message listing the projects that were added and those that could not be read.
    ''' </summary>
    Sub mnProjectOphalenApexSub(sender As Object, e As System.EventArgs)

        Dim counter As Integer
        Dim tempAantal As Integer
        Dim idx As Integer
        Dim lLengthIn As Integer
        Dim lLengthOut As Integer
        Dim lIdentical As Boolean
        Dim ProjectList() As String
        Dim ExportList() As String
        Dim lOnlyPlainText As Boolean
        Dim strAkoestischeBroeksamenID As String
        Dim strAkoestischeBroeksamenCode As String
        Dim strAkoestischeBroeksamenWaarde As String
        Dim strAkoestischeBroeksamenDBwaarde As String

        ' ----- Timeout instellingen ophalen uit INI file  - Begin
        Dim TimeOutAccept As Integer = 10
        ProjectList = Nothing
        ExportList = Nothing
        Dim apexIni As iniFile = Nothing
        Dim tempString As String
        Dim sExport() As String
        ' ----- Timeout instellingen ophalen uit INI file  - Einde

        Dim mnMenuItem As System.Windows.Forms.ToolStripMenuItem = sender
        Dim PPCPort As Integer = 0
        Dim ServerIP As String = ""
        Dim Nickname As String = ""

        ' The central config folder wins when both files exist. If neither exists, Nickname and
        ' ServerIP stay empty and the check after this block ends the handler before the form is
        ' disabled.
        If IO.File.Exists(gsDirConfig & "APEX_Config.ini") = True Or IO.File.Exists(gsDirConfigCentraal & "APEX_Config.ini") = True Then
            If IO.File.Exists(gsDirConfigCentraal & "APEX_Config.ini") = True Then
                apexIni = New iniFile(gsDirConfigCentraal & "APEX_Config.ini")
            ElseIf IO.File.Exists(gsDirConfig & "APEX_Config.ini") = True Then
                apexIni = New iniFile(gsDirConfig & "APEX_Config.ini")
            End If

            tempString = apexIni.GetAppSetting("ImportAPR", "PPCPort", "")
            PPCPort = 0
            ' A missing or non-numeric PPCPort makes CInt throw, which is swallowed here, so the
            ' port stays 0.
            Try
                PPCPort = CInt(tempString)
            Catch ex As Exception

            End Try
            ServerIP = apexIni.GetAppSetting("ImportAPR", "ServerIP", "")
            Nickname = apexIni.GetAppSetting("ImportAPR", "Nickname", "")

            tempString = apexIni.GetAppSetting("ImportAPR", "TimeOutAccept", "10")
            TimeOutAccept = 10
            Try
                TimeOutAccept = CInt(tempString)
            Catch ex As Exception

            End Try
            ' Clamps the accept timeout to 10 to 120. Worked values: "5" gives 10, "300" gives
            ' 120, and "abc" throws in CInt so the default 10 remains.
            If TimeOutAccept < 10 Then TimeOutAccept = 10
            If TimeOutAccept > 120 Then TimeOutAccept = 120
        End If
        If Nickname = "" Or ServerIP = "" Then
            MsgBox(TEKST(3263), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If


        If gbMakeDataDump = True Then ToDump("frmHoofdmenu.Enabled False D")
        ' Blocks user input on the main form while the transfer runs. DoEvents lets the disabled
        ' state repaint before the long call starts.
        frmHoofdmenu.Enabled = False
        Application.DoEvents()

        Dim RALVORIAApex As RALVORIA.APEX.RALVORIA_ApeX_Functions
        Dim lIsPremium As Boolean

        RALVORIAApex = New RALVORIA.APEX.RALVORIA_ApeX_Functions("YOUR_APEX_LICENSE_KEY", lIsPremium, gsDirConfig, RALVORIA.APEX.RALVORIA_ApeX_Functions.TypeOfASBProject.AsbestRapportage)


        ' lIsPremium is only checked after construction. If it is still False, the handler jumps
        ' to Go_End, which re-enables the form and disposes the component.
        If lIsPremium = False Then
            MsgBox(TEKST(3257), MsgBoxStyle.Exclamation, gsSoftwareNaam)
            GoTo Go_end
        End If

        With RALVORIAApex
            .TimeOutAccept = TimeOutAccept
            .SoftwareNaam = gsSoftwareNaam
            .Icon = Me.Icon
            .ConversionType = RALVORIA.APEX.RALVORIA_ApeX_Functions.DataConversionType.bsn_Short_7digit
            If gbMakeDataDump = True Then
                RALVORIAApex.LogFile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
            End If
            .ShowMessage = True
            ' The returned code is not acted on. ProjectList and ExportList, in whatever state
            ' this call leaves them, drive everything that follows.
            If .GetInspectionOrders("ASBESTREPORT", ServerIP, Nickname, PPCPort, gsDirConfigCentraal, gsDirProject, gsDirReceived, ProjectList, ExportList).Code <> RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.ERROR_None Then
            End If
        End With

        Dim tempMessageText As String
        Dim tempMessageText2 As String
        Dim tempMessageAantal As Integer
        Dim tempMessageAantal2 As Integer
        tempMessageText = ""
        tempMessageAantal = 0
        tempMessageText2 = ""
        tempMessageAantal2 = 0

        ' Both lists are walked from index 1, so element 0 is never treated as a project name.
        If IsNothing(ProjectList) = False AndAlso
            ProjectList.Length > 0 Then
            For counter = 1 To ProjectList.Length - 1
                If IsNothing(ProjectList(counter)) = False AndAlso
                    ProjectList(counter) <> "" Then
                    tempString = ""
                    Dim lCheck As Boolean = True
                    Dim lError As String
                    ' Each project lives at gsDirProject\<name>\<name>.apr. The file is unlocked
                    ' right after reading, whatever the outcome.
                    Database.READAPR(gsDirProject & ProjectList(counter) & "\" & ProjectList(counter) & ".apr",
                                     "CREATEDB",
                                     True,
                                     lError)
                    Database.LockAprFile("UNLOCK", gsDirProject & ProjectList(counter) & "\" & ProjectList(counter) & ".apr")
                    ' A project that READAPR reports as "ERROR" goes to ExportList for the failure
                    ' part of the message. Any other result counts as imported.
                    If lError = "ERROR" Then
                        ' When ExportList is Nothing, ReDim(0) makes a one-slot array. The first
                        ' append then lands at index 1, which matches the loop that starts at 1.
                        ' Example: Nothing → length 1 → ReDim Preserve to length 2 → name stored
                        ' at index 1.
                        If IsNothing(ExportList) Then ReDim ExportList(0)
                        lLengthIn = ExportList.Length
                        ReDim Preserve ExportList(lLengthIn)
                        ExportList(lLengthIn) = ProjectList(counter)
                    Else
                        If tempMessageText <> "" Then tempMessageText = tempMessageText & vbCrLf
                        tempMessageText = tempMessageText & "   - " & ProjectList(counter)
                        tempMessageAantal += 1
                        ' These globals are set before AddRecordToProjectDatabase. After the loop
                        ' they point at the last project that was read successfully.
                        gsProjnaam = ProjectList(counter)
                        gsDirProjectAktueel = gsDirProject & ProjectList(counter) & "\"
                        Database.AddRecordToProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb")
                    End If
                End If
            Next
            ' The active grid (filter "0") is reloaded only if at least one project was added. The
            ' grid's click handler is then run as if the user had clicked it.
            If tempMessageText <> "" Then
                Database.LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", "", frmHoofdmenu.grdvInventarisaties, "0", "")
                grdvInventarisaties_Click(sender, e)
            End If
        End If


        If IsNothing(ExportList) = False AndAlso
            ExportList.Length > 0 Then
            ' Counts only names from index 1 up. Each name becomes one indented line and adds 1 to
            ' the failure count.
            lLengthOut = ExportList.Length - 1
            For counter = 1 To lLengthOut
                If tempMessageText2 <> "" Then tempMessageText2 = tempMessageText2 & vbCrLf
                tempMessageText2 = tempMessageText2 & "   - " & ExportList(counter)
                tempMessageAantal2 += 1
            Next
        End If

        ' Singular or plural headers are chosen by count. Example: 1 added and 2 failed gives
        ' TEKST(3265), the one name, a blank line, then TEKST(3266) and both failed names. If
        ' nothing was added, only the failure header (3269 or 3268) is used.
        If tempMessageText <> "" Or
            tempMessageText2 <> "" Then
            If tempMessageText <> "" Then
                If tempMessageAantal = 1 Then
                    tempMessageText = TEKST(3265) & tempMessageText
                Else
                    tempMessageText = TEKST(3264) & tempMessageText
                End If
                If tempMessageText2 <> "" Then
                    If tempMessageText <> "" Then
                        tempMessageText = tempMessageText & vbCrLf & vbCrLf
                    End If
                    If tempMessageAantal2 = 1 Then
                        tempMessageText = tempMessageText & TEKST(3267) & tempMessageText2
                    Else
                        tempMessageText = tempMessageText & TEKST(3266) & tempMessageText2
                    End If
                End If
            ElseIf tempMessageText2 <> "" Then
                If tempMessageAantal2 = 1 Then
                    tempMessageText = TEKST(3269) & tempMessageText2
                Else
                    tempMessageText = TEKST(3268) & tempMessageText2
                End If
            End If

            MsgBox(tempMessageText, MsgBoxStyle.Information, gsSoftwareNaam)
        End If

        Try
            ' RALVORIAApex is disposed here and again after Go_End. On the normal path the second call
            ' fails on Nothing, and the empty Catch absorbs that. On the premium exit only the
            ' second call runs.
            RALVORIAApex.Dispose()
            RALVORIAApex = Nothing
        Catch ex As Exception

        End Try
Go_End:

        If gbMakeDataDump = True Then ToDump("frmHoofdmenu.Enabled True K")
        ' Reached on both the normal path and the premium exit, so the form is always re-enabled.
        frmHoofdmenu.Enabled = True
        Application.DoEvents()
        Try
            RALVORIAApex.Dispose()
            RALVORIAApex = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks for a project code twice, first with RALVORIAInputbox and then with the standard
    ''' InputBox. Only the second answer is kept in I.
    ''' </summary>
    Private Sub Button1_Click_2(sender As Object, e As EventArgs)
        Dim I As String
        I = RALVORIAInputbox("Projectcode inventarisatie", "Geef de unieke projectcode voor de aan te maken inventarisatie", "")
        I = Interaction.InputBox("Projectcode inventarisatie", "Geef de unieke projectcode voor de aan te maken inventarisatie")
    End Sub

    Private Sub mnProjectToevoegenBlootstellingDatabase_Click(sender As Object, e As EventArgs) Handles mnProjectToevoegenBlootstellingDatabase.Click

    End Sub

    ''' <summary>
    ''' At most one search window is kept. If one is already open it gets focus and no new one is
    ''' created.
    ''' </summary>
    Private Sub tstrpSearchrecord_Click(sender As Object, e As EventArgs) Handles tstrpSearchrecord.Click
        If System.Windows.Forms.Application.OpenForms.Count > 0 Then
            For Each ljForm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms()
                If ljForm.Name.ToLower = "SearchFormDataGridView".ToLower Then
                    ljForm.Focus()
                    Exit Sub
                End If
            Next
        End If
        Dim tSelectedTab As String
        tSelectedTab = tabSelectieProjecten.SelectedTab.Name
        Dim grdvSearch As DataGridView
        grdvSearch = grdvInventarisaties
        ' Searches the archive grid when its tab is selected, otherwise the active grid.
        Try
            If tSelectedTab = tabpageProjectenArchief.Name Then
                grdvSearch = grdvInventarisatiesArchief
            End If
        Catch ex As Exception

        End Try
        Dim lIsPremium As Boolean = True
        Dim frmSearchDataGridView As RALVORIA.General.SearchFormDataGridView = New RALVORIA.General.SearchFormDataGridView("YOUR_SEARCHFORM_LICENSE_KEY",
                                                                           lIsPremium,
                                                                           grdvSearch,
                                                                           gsDirConfigCentraal, chkTimerRefreshWait)
        ' If lIsPremium is still False after the search form is built, the form is never
        ' configured or shown.
        If lIsPremium = False Then Exit Sub
        With frmSearchDataGridView
            .SoftwareName = gsSoftwareNaam
            .Icon = Me.Icon
            .ShowTranslationNumbers = gsShowTranslationNumbers
            .Language = RALVORIA.General.SearchFormDataGridView.Language_Code.Nederlands
            .IniFileToSave = gsDirConfig & "AsbestRp.ini"
            .DoNotReactWhenSearchCheckbox = chkDoNotReactWhenSearch

            .FontFamily = gsRALVORIAAlgemeen.DefaultFontFamily
            Dim tempString As String = ""
            Dim iFont As Integer = -1
            ' tempString is empty here, so CInt throws and iFont stays -1. The range check then
            ' sets it to 10, and tempString becomes "10". The condition is therefore true, and the
            ' size is taken from btnOpenen's font. The two blocks below follow the same trace for
            ' controls and labels.
            Try
                iFont = CInt(tempString)
            Catch ex As Exception

            End Try
            If iFont < 8 Or iFont > 14 Then iFont = 10
            tempString = iFont.ToString
            If tempString <> "" Then
                .FontsizeButtons = btnOpenen.Font.Size.ToString
            End If
            tempString = ""
            iFont = -1
            Try
                iFont = CInt(tempString)
            Catch ex As Exception

            End Try
            If iFont < 8 Or iFont > 14 Then iFont = 10
            tempString = iFont.ToString
            If tempString <> "" Then
                .FontsizeControls = btnOpenen.Font.Size.ToString
            End If
            tempString = ""
            iFont = -1
            Try
                iFont = CInt(tempString)
            Catch ex As Exception

            End Try
            If iFont < 8 Or iFont > 14 Then iFont = 10
            tempString = iFont.ToString
            If tempString <> "" Then
                .FontsizeLabels = btnOpenen.Font.Size.ToString
            End If
            ' Opens the search form on the same screen as the main form, owned by this form.
            .StartupScreenIndex = gsRALVORIAGeneral.StartUpPositionFormGetIndex(frmHoofdmenu)
            .Show(Me)
        End With
    End Sub

    ''' <summary>
    ''' Closes the first open search window it finds. Exit For stops the enumeration at once,
    ''' because closing a form changes the OpenForms collection being iterated.
    ''' </summary>
    Sub SearchWindowCheckAndClose()
        Try
            If System.Windows.Forms.Application.OpenForms.Count > 0 Then
                For Each lForm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms()
                    If lForm.Name.ToLower = "SearchFormDataGridView".ToLower Then
                        lForm.Close()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' "STARTUP" selects captions 2223/2224, and any other mode selects 2225/2226. The menu item
    ''' and the toolbar button are updated together.
    ''' </summary>
    Sub SetCaptionsVerwijderen(Mode As String)
        If Mode = "STARTUP" Then
            mnProjectVerwijderen.Text = TEKST(2223)
            tstrpMnProjectVerwijderen.ToolTipText = TEKST(2224)
            tstrpMnProjectVerwijderen.Text = TEKST(2224)
        Else
            mnProjectVerwijderen.Text = TEKST(2225)
            tstrpMnProjectVerwijderen.ToolTipText = TEKST(2226)
            tstrpMnProjectVerwijderen.Text = TEKST(2226)
        End If
    End Sub


    ''' <summary>
    ''' Ignored while a search is driving the selection. Otherwise the open-folder item stays
    ''' enabled only with no selection, or with one selected row that is also the current row.
    ''' Example: two rows selected, or one selected row that differs from the current row, disables
    ''' it.
    ''' </summary>
    Private Sub grdvInventarisatiesArchief_SelectionChanged(sender As Object, e As EventArgs) Handles grdvInventarisatiesArchief.SelectionChanged
        If chkDoNotReactWhenSearch.Checked = True Then Exit Sub
        If grdvInventarisatiesArchief.SelectedRows.Count > 1 Or
            (grdvInventarisatiesArchief.SelectedRows.Count = 1 AndAlso
              (grdvInventarisatiesArchief.CurrentRow Is Nothing OrElse grdvInventarisatiesArchief.SelectedRows(0).Index <> grdvInventarisatiesArchief.CurrentRow.Index)) Then
            mnProjectOpenProjectfolder.Enabled = False
        Else
            mnProjectOpenProjectfolder.Enabled = True
        End If
    End Sub

    Private Sub mnProjectToonDetails_Click(sender As Object, e As EventArgs) Handles mnProjectToonDetails.Click
        Dim tSelectedTab As String
        Dim dgv As DataGridView
        tSelectedTab = tabSelectieProjecten.SelectedTab.Name
        If tSelectedTab = tabpageProjectenArchief.Name Then
            dgv = grdvInventarisatiesArchief
        Else
            dgv = grdvInventarisaties
        End If
        ' Both a missing selection and an unreadable current row (CurrentRow Nothing throws, so
        ' idx stays -1) produce the same TEKST(208) notice.
        If dgv.SelectedRows.Count = 0 Then
            MsgBox(TEKST(208), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        Dim idx As Integer = -1
        Try
            idx = dgv.CurrentRow.Index
        Catch ex As Exception

        End Try
        If idx < 0 Then
            MsgBox(TEKST(208), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        Dim lScreenSize As String = 0
        Dim lHeaderArray(-1) As String
        Dim lValueArray(-1) As String
        Try
            Dim szornot As Boolean = True
            ' Builds parallel arrays of column names and current-row values, starting at index 1.
            ' lScreenSize is raised before each ReDim, so slot 0 stays unused. Example: 3 columns
            ' give arrays of length 4 and lScreenSize 3.
            For counter As Integer = 0 To dgv.Columns.Count - 1
                szornot = True
                If szornot = True Then
                    lScreenSize += 1
                    ReDim Preserve lHeaderArray(lScreenSize)
                    ReDim Preserve lValueArray(lScreenSize)
                    lHeaderArray(lScreenSize) = dgv.Columns.Item(counter).Name.ToString
                    Dim tempStrValue As String = ""
                    Try
                        ' A cell whose Value is Nothing throws on ToString. The exception is
                        ' swallowed and the value stays "".
                        tempStrValue = dgv.Item(lHeaderArray(lScreenSize), idx).Value.ToString
                    Catch ex As Exception

                    End Try
                    If IsNothing(tempStrValue) = True Then tempStrValue = ""
                    lValueArray(lScreenSize) = tempStrValue
                End If
            Next
        Catch ex As Exception

        End Try

        ' Passes the column count together with the 1-based header and value arrays. The screen
        ' layout comes from ProjectDetailsSchermRap.ini in the central config folder.
        gsRALVORIAAsbestos.ToonProjectDetails(gsDirConfigCentraal & "ProjectDetailsSchermRap.ini", lScreenSize, lHeaderArray, lValueArray)
    End Sub

    Private Sub mnProjectmapVerplaatsen_Click(sender As Object, e As EventArgs) Handles mnProjectmapVerplaatsen.Click
        Dim ProjectMapPad As String
        Dim ProjectNaam As String
        Dim ProjectCode As String
        Dim tSelectedTab As String
        tSelectedTab = tabSelectieProjecten.SelectedTab.Name
        ' Moving applies only to the active grid. On the archive tab the menu does nothing.
        If tSelectedTab = tabpageProjectenArchief.Name Then Exit Sub

        gsRALVORIAAsbestos.RALVORIAAlgemeen = gsRALVORIAAlgemeen

        Dim iCounter As Integer = -1
        Dim AppendError As String = ""
        Dim AppendMessage As String = ""

        ' The first call validates the selected row and fills in path, name and code. For a single
        ' selection these values are reused in the move loop.
        If CheckAndGetProjectInfoSelectedRow(ProjectMapPad, ProjectNaam, ProjectCode, iCounter, grdvInventarisaties, "MOVE", AppendMessage) = False Then
            Exit Sub
        End If

        Dim sDirNewProjectfolderForProjectBasis As String
        Dim sDescription As String = ""
        Dim ManualEntryCaption As String = ""
        Dim hulpstring2 As String

        sDescription = "Selecteer locatie voor verplaatsen projectfolder(s)"
        hulpstring2 = gsDirProject
        ManualEntryCaption = "SaveMoveProjectFolder"


        ' hulpstring2 was just set to gsDirProject, so this branch always runs. The dialog starts
        ' in the last folder saved under [Last] SaveMoveProjectFolder if that folder still exists,
        ' otherwise in gsDirProject.
        If hulpstring2.ToLower = gsDirProject.ToLower Then
            Dim tempFromIni As String = IniFileAsbestIni.GetString("Last", ManualEntryCaption, hulpstring2)
            If IO.Directory.Exists(tempFromIni) = True Then
                hulpstring2 = gsRALVORIAGeneral.ProperPath(tempFromIni)
            End If
        End If

        sDirNewProjectfolderForProjectBasis = ""

        With FolderBrowserDialog1
            .Description = sDescription
            .SelectedPath = hulpstring2
            If .ShowDialog() = DialogResult.OK Then
                sDirNewProjectfolderForProjectBasis = .SelectedPath
            Else
                Exit Sub
            End If
        End With
        If sDirNewProjectfolderForProjectBasis = "" Then
            Exit Sub
        End If
        sDirNewProjectfolderForProjectBasis = gsRALVORIAGeneral.ProperPath(sDirNewProjectfolderForProjectBasis)
        ' The chosen target is saved before confirmation. A later "No" still leaves it as the next
        ' starting folder.
        IniFileAsbestIni.WriteString("Last", ManualEntryCaption, sDirNewProjectfolderForProjectBasis)

        Dim iUitkomstCount As Integer = 0

        ' The question and the loop count depend on the selection. Several rows ask one general
        ' question and loop over each of them. A single row names its code and loops once.
        If grdvInventarisaties.SelectedRows.Count > 1 Then
            If MsgBox(TEKST(4456) & " " & sDirNewProjectfolderForProjectBasis, MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
            iUitkomstCount = grdvInventarisaties.SelectedRows.Count
        Else
            If MsgBox(TEKST(4457) & " '" & ProjectCode & "' " & TEKST(4458) & " " & sDirNewProjectfolderForProjectBasis,
                      MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, gsSoftwareNaam) = MsgBoxResult.No Then
                Exit Sub
            End If
            iUitkomstCount = 1
        End If

        Me.Enabled = False
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Application.UseWaitCursor = True
        Threading.Thread.Sleep(500)

        Dim frmProgress As RALVORIA.General.Voortgang
        frmProgress = Nothing
        frmProgress = New RALVORIA.General.Voortgang
        frmProgress.ProgressFormShow(TEKST(4454), "")

        Dim tempMessageText As String = ""
        For i As Integer = 0 To iUitkomstCount - 1
            ' For a multi-selection, each row's info is re-read by its index. A row that fails
            ' validation ends the batch at Go_End.
            If grdvInventarisaties.SelectedRows.Count > 1 Then
                iCounter = grdvInventarisaties.SelectedRows(i).Index
                If CheckAndGetProjectInfoSelectedRow(ProjectMapPad, ProjectNaam, ProjectCode, iCounter, grdvInventarisaties, "MOVE", AppendMessage) = False Then
                    GoTo Go_End
                End If
            End If

            If IsNothing(frmProgress) = False Then
                frmProgress.ProgressFormChange(TEKST(4454) & ": " & ProjectCode, TEKST(4441))
            End If
            ' If the stored project path is gone, gsDirProject\<code> is tried instead. If that is
            ' also missing, the project is reported with TEKST(4459) and skipped.
            If System.IO.Directory.Exists(ProjectMapPad) = False Then
                If System.IO.Directory.Exists(gsDirProject & ProjectCode) = True Then
                    ProjectMapPad = gsDirProject & ProjectCode & "\"
                End If
            End If
            If System.IO.Directory.Exists(ProjectMapPad) = True Then
                Dim lResult As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultStructure_General
                lResult = gsRALVORIAAsbestos.MoveProjectFolder(ProjectMapPad, gsDirDatabase, sDirNewProjectfolderForProjectBasis, ProjectCode, frmProgress, False)

                ' Cancel or abort-after-error stops the whole batch. The grids are reloaded
                ' before the jump to Go_End.
                If lResult.Code = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.Canceled Or
                    lResult.Code = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.AbortAfterError Then
                    Try
                        frmProgress.Close()
                        frmProgress.Dispose()
                        frmProgress = Nothing
                    Catch ex As Exception

                    End Try
                    MsgBox(lResult.Message, MsgBoxStyle.Information, gsSoftwareNaam)
                    Database.LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisaties, "0", "")
                    Database.LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisatiesArchief, "1", "")
                    GoTo Go_End
                ElseIf lResult.Code = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.AlreadyExists Then
                    If AppendError <> "" Then AppendError &= vbCrLf
                    AppendError = AppendError & TEKST(4442) & " '" & ProjectCode & "': " & lResult.Message
                ElseIf lResult.Code <> RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.ResultCode_General.ERROR_None Then
                    If AppendError <> "" Then AppendError &= vbCrLf
                    AppendError = AppendError & TEKST(4442) & " '" & ProjectCode & "': " & lResult.Message
                End If
                tempMessageText = tempMessageText & ProjectCode & "|"
            Else
                If AppendError <> "" Then AppendError &= vbCrLf
                AppendError = AppendError & TEKST(4442) & " '" & ProjectCode & "' " & TEKST(4459)
            End If
        Next

        ' Reloads both grids, active with filter "0" and archive with filter "1", so moved
        ' projects show their new state.
        Database.LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisaties, "0", "")
        Database.LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisatiesArchief, "1", "")

        Me.Enabled = True
        Windows.Forms.Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False


        If IsNothing(frmProgress) = False Then
            ' The pipe list is formatted for display and dropped if longer than 65 characters. The
            ' final progress text then stays visible for 3 seconds.
            tempMessageText = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(tempMessageText, "en")
            If tempMessageText.Length > 65 Then
                tempMessageText = ""
            End If
            frmProgress.ProgressFormChange(TEKST(4455), tempMessageText)
            Threading.Thread.Sleep(3000)

        End If

' Shared exit for the normal end, a cancel or abort, and a failed row check. The UI is restored
' here and the progress form is closed. When frmProgress is already Nothing, the failing Close is
' caught.
Go_End:
        Me.Enabled = True
        Windows.Forms.Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        Try
            frmProgress.Close()
            frmProgress.Dispose()
            frmProgress = Nothing
        Catch ex As Exception

        End Try


        ' Errors collected before any cancel or abort are still reported. They appear together in
        ' one message after the progress form is gone.
        If AppendError <> "" Then
            MsgBox(TEKST(4443) & AppendError, MsgBoxStyle.Information, gsSoftwareNaam)
        End If
    End Sub

    Private Sub tabpageProjectenActief_Click(sender As Object, e As EventArgs) Handles tabpageProjectenActief.Click
    End Sub

    Private Sub mnBlootstellingOverzichtAanmaken_Click(sender As Object, e As EventArgs) Handles mnBlootstellingOverzichtAanmaken.Click
        ' Any exception from the exposure screen is shown as TEKST(4476) followed by its message,
        ' instead of propagating out of the click handler.
        Try

            BlootStellingeRegistratieSub()
        Catch ex As Exception
            MsgBox(TEKST(4476) & " " & ex.Message.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
        End Try
    End Sub

    Sub BlootStellingeRegistratieSub()
        ' The exposure registration needs this report-type list in the central config folder.
        ' Without it, only TEKST(4477) is shown.
        If IO.File.Exists(gsDirConfigCentraal & "Blootstellingregistratie Rapporttype.lst") = False Then
            MsgBox(TEKST(4477), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        Dim frmBlootstelling As Blootstelling = New Blootstelling
        With frmBlootstelling
            ' Opened modally, so this handler returns only after the exposure form closes.
            .ShowDialog()
        End With
    End Sub

    Private Sub HerberekenenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnBlootstellingHerberekenen.Click
        ModBlootstellingHerberekenen.herberekenenAlleProjecten()
    End Sub

    Private Sub LoadFromDBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadFromDBToolStripMenuItem.Click
        mod_AsbestProjectenDB.LoadAPRFromDB()
    End Sub

    Private Sub SyncFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncFolderToolStripMenuItem.Click
        mod_AsbestProjectenDB.SyncFolder()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is disposed only when called with disposing True. Base disposal sits in
            ' Finally, so it runs even if components.Dispose throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
