' Manages the project-selection part of the main form. It keeps the open and details menu items in
' step with the grid selection, opens the configuration dialog, ends the application, and archives
' or deletes projects. CheckAndGetProjectInfoSelectedRow is the shared way to read one grid row
' into project code, file, folder and archive folder, searching fallback locations when the
' recorded project file is missing. The archive/delete handler calls it once to validate the
' selection and again for each row when several rows are selected. CheckNewProjectName checks a
' proposed name against the grid, existing .APR files and the file system. After archive work the
' project database records change and both grids are reloaded, with the gsProjnaam global set
' before each record change.
Imports RALVORIA.General
Imports System.IO
Imports System.Text
Imports RALVORIA.Asbestos.RALVORIA_Asbestos_Functions
Imports IxdeRa.IxdeRa.Functions
Imports RALVORIA.Reporting.RALVORIA_APEXReporter.Functions
Imports RALVORIA.Reporting.RALVORIA_APEXReporter
Imports WindowsApplication1
Imports IxdeRa

Partial Public Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    Private Sub grdvInventarisaties_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdvInventarisaties.CellContentDoubleClick
    End Sub

    ''' <summary>
    ''' Open, open-folder, toolbar-open and details are enabled only when the selection is one row
    ''' that is also the current row. For example, two selected rows, or one selected row at index 3
    ''' while the current row is 5, disables them. The delete items are only switched on here, so
    ''' they stay usable for multi-row selections, which mnProjectVerwijderen_Click loops over.
    ''' </summary>
    Private Sub grdvInventarisaties_Click(sender As Object, e As EventArgs) Handles grdvInventarisaties.Click
        ' Errors are suppressed for the whole handler, for example when CurrentRow is Nothing and
        ' its Index cannot be read.
        On Error Resume Next
        If (grdvInventarisaties.SelectedRows.Count > 1 Or (grdvInventarisaties.SelectedRows.Count = 1 AndAlso grdvInventarisaties.SelectedRows(0).Index <> grdvInventarisaties.CurrentRow.Index)) _
        Then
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
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Double-clicking a row opens it through the same path as the Open button.
    ''' </summary>
    Private Sub grdvInventarisaties_DoubleClick(sender As Object, e As System.EventArgs) Handles grdvInventarisaties.DoubleClick
        btnOpenen_Click(sender, e)
    End Sub

    Sub grdvInventarisaties_RowHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdvInventarisaties.RowHeaderMouseClick

    End Sub

    ''' <summary>
    ''' Shared by the menu item and the toolbar button. ShowDialog blocks until the dialog closes,
    ''' and only then is gbNietReageren cleared.
    ''' </summary>
    Private Sub mnConfigConfiguratie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnConfigConfiguratie.Click, tstrpMnConfiguration.Click
        Dim progressOptions As Configuratie = New Configuratie()
        With progressOptions
            .ShowDialog()
            gbNietReageren = False
        End With
    End Sub


    ''' <summary>
    ''' End stops the process at once, so the license has to be released before it.
    ''' </summary>
    Private Sub mnFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnFileClose.Click
        Dim dxLic As New CryptoLicensing
        dxLic.ReleaseLicense()
        End
    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs for one grid row and returns False, after showing a message, when
    ''' there is no selection or no project file. If liSelectedRow is -1 the one selected row, else the
    ''' current row, is used and its index is written back. A value of 0 or more picks that row,
    ''' which is how the multi-row loops address each selected row.
    ''' </summary>
    Public Function CheckAndGetProjectInfoSelectedRow(ByRef lsProjectdir As String, ByRef lsProjectFileName As String,
                                                      ByRef lsProjectName As String, ByRef liSelectedRow As Integer,
                                                      lsDatagrid As System.Windows.Forms.DataGridView, lsAanroep As String,
                                                     ByRef lsArchiefDir As String) As Boolean
        ' With no selected rows the method returns before any ByRef output is touched, so after
        ' False the caller still holds its earlier values.
        If lsDatagrid.SelectedRows.Count = 0 Then
            MsgBox("Geen project geselecteerd!", MsgBoxStyle.Information, gsSoftwareNaam)
            Return False
        Else
            Dim liIndex As Integer = -1
            ' A value of 0 or more is used as the row index without a range check; the loops pass
            ' SelectedRows(i).Index.
            If liSelectedRow > -1 Then
                liIndex = liSelectedRow
            Else
                ' In -1 mode liSelectedRow is reset to -1 first, so it still reads -1 if no row is
                ' found. A Nothing CurrentRow throws, the exception is swallowed and liIndex stays
                ' -1.
                liSelectedRow = liIndex
                Try
                    liIndex = lsDatagrid.CurrentRow.Index
                Catch ex As Exception

                End Try
                ' Exactly one selected row overrides the current row. For example, current row 2
                ' and a single selected row 4 give row 4, which is also written back to
                ' liSelectedRow.
                If lsDatagrid.SelectedRows.Count = 1 Then liIndex = lsDatagrid.SelectedRows(0).Index
                If liIndex < 0 Then
                    MsgBox("Geen project geselecteerd!", MsgBoxStyle.Information, gsSoftwareNaam)
                    Return False
                End If
                liSelectedRow = liIndex
            End If
            ' All outputs and gsProjnaam are cleared first, so a column that fails to read leaves
            ' "" instead of a value from an earlier row.
            gsProjnaam = ""
            lsProjectFileName = ""
            lsProjectdir = ""
            lsProjectName = ""
            lsArchiefDir = ""
            ' Both branches read the same columns. Each Try keeps a failed read from ending the
            ' method and logs it to the dump when gbMakeDataDump is set.
            If gbrapportagesFromCloud Then
                lsProjectName = lsDatagrid.Item("ProjectCode", liIndex).Value
                Try
                    lsProjectFileName = lsDatagrid.Item("APRFile", liIndex).Value
                    lsProjectdir = ProperPath(lsDatagrid.Item("APRFileLocation", liIndex).Value)
                    lsProjectName = lsDatagrid.Item("ProjectCode", liIndex).Value
                Catch ex As Exception
                    If gbMakeDataDump = True Then ToDump("Error in CheckAndGetProjectInforSelectRow")
                    If gbMakeDataDump = True Then ToDump("ex=" & ex.Message)
                End Try
                Try
                    lsArchiefDir = lsDatagrid.Item("ArchiefFolder", liIndex).Value
                Catch ex As Exception
                    If gbMakeDataDump = True Then ToDump("Error in CheckAndGetProjectInforSelectRow A")
                    If gbMakeDataDump = True Then ToDump("ex=" & ex.Message)
                End Try
                ' A Nothing cell value becomes "", so callers can concatenate lsArchiefDir safely.
                If IsNothing(lsArchiefDir) Then lsArchiefDir = ""
                If gbMakeDataDump = True Then ToDump("lsProjectFileName=" & lsProjectFileName)
                If gbMakeDataDump = True Then ToDump("lsProjectdir=" & lsProjectdir)
                If gbMakeDataDump = True Then ToDump("lsProjectName=" & lsProjectName)
            Else
                Try
                    lsProjectName = lsDatagrid.Item("ProjectCode", liIndex).Value
                    lsProjectFileName = lsDatagrid.Item("APRFile", liIndex).Value
                    lsProjectdir = ProperPath(lsDatagrid.Item("APRFileLocation", liIndex).Value)
                Catch ex As Exception
                    If gbMakeDataDump = True Then ToDump("Error in CheckAndGetProjectInforSelectRow")
                    If gbMakeDataDump = True Then ToDump("ex=" & ex.Message)
                End Try
                Try
                    lsArchiefDir = lsDatagrid.Item("ArchiefFolder", liIndex).Value
                Catch ex As Exception
                    If gbMakeDataDump = True Then ToDump("Error in CheckAndGetProjectInforSelectRow A")
                    If gbMakeDataDump = True Then ToDump("ex=" & ex.Message)
                End Try
                If IsNothing(lsArchiefDir) Then lsArchiefDir = ""
                If gbMakeDataDump = True Then ToDump("lsProjectFileName=" & lsProjectFileName)
                If gbMakeDataDump = True Then ToDump("lsProjectdir=" & lsProjectdir)
                If gbMakeDataDump = True Then ToDump("lsProjectName=" & lsProjectName)
            End If

            ' File checks are skipped for the archive grid and for the DELETE and DELETEARCHIVE
            ' calls. A row is returned there even when its project folder no longer exists; the
            ' archive loop handles a missing folder itself.
            If lsDatagrid.Name.ToLower <> "grdvInventarisatiesArchief".ToLower Then
                If lsAanroep <> "DELETE" And lsAanroep <> "DELETEARCHIVE" Then
                    If gbMakeDataDump = True Then ToDump("Test aanwezigheid=" & lsProjectdir & lsProjectFileName)
                    ' When the recorded path has no file, each folder listed in
                    ' AlternativeProjectLocations.dat is tried, then gsDirProject. Each candidate
                    ' is <folder><ProjectCode>\<APRFile>, and the first hit replaces lsProjectdir.
                    ' For example, code P1 with file P1.APR is looked for as <folder>P1\P1.APR.
                    If Not File.Exists(lsProjectdir & lsProjectFileName) Then
                        'Eerst proberen via Alternative locaties
                        If File.Exists(gsDirConfigCentraal & "AlternativeProjectLocations.dat") Then
                            ' Any error while reading or searching the list is swallowed, and the
                            ' search continues with gsDirProject.
                            Try
                                Dim lsPaden As String()
                                Dim stream As FileStream
                                Dim Reader As StreamReader

                                stream = New FileStream(gsDirConfigCentraal & "AlternativeProjectLocations.dat", FileMode.Open)
                                Reader = New StreamReader(stream, System.Text.Encoding.Default)
                                ' The list is read whole and split on CR LF, one folder per line.
                                lsPaden = Split(Reader.ReadToEnd, vbNewLine)
                                Reader.Close()
                                stream.Close()

                                If Not IsNothing(lsPaden) Then
                                    If Not lsPaden.Length = 0 Then
                                        Dim liTeller As Integer
                                        For liTeller = 0 + 0 To lsPaden.Length - 1
                                            If Not IsNothing(lsPaden(liTeller)) Then
                                                ' Empty lines, such as the one after a trailing
                                                ' newline, and folders that do not exist are
                                                ' skipped.
                                                If lsPaden(liTeller) <> "" Then
                                                    If Directory.Exists(gsRALVORIAGeneral.ProperPath(lsPaden(liTeller))) Then
                                                        Dim lsOntvangstDatabasePath As String = gsRALVORIAGeneral.ProperPath(lsPaden(liTeller))
                                                        If File.Exists(lsOntvangstDatabasePath & lsProjectName & "\" & lsProjectFileName) Then
                                                            lsProjectdir = lsOntvangstDatabasePath & lsProjectName & "\"
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                        If Not File.Exists(lsProjectdir & lsProjectFileName) Then
                            Dim lsDirTemp As String = gsRALVORIAGeneral.ProperPath(gsDirProject)
                            If File.Exists(lsDirTemp & lsProjectName & "\" & lsProjectFileName) Then
                                lsProjectdir = lsDirTemp & lsProjectName & "\"
                            End If
                        End If
                        ' If no location holds the file after all fallbacks, the user is told and
                        ' the row is rejected.
                        If Not File.Exists(lsProjectdir & lsProjectFileName) Then
                            MsgBox("Projectbestand is niet beschikbaar voor " & lsProjectName, MsgBoxStyle.Information, gsSoftwareNaam)
                            Return False
                        End If
                    End If
                    ' Even a file that was found is rejected when CheckDir returns False for its
                    ' folder.
                    If CheckDir(lsProjectdir) = False Then Return False
                End If
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True only for a non-empty name that is not in the project grid, has no .APR file in
    ''' lsDir, and can be created as a file. Illegal characters are stripped from lsTemp (ByRef). In
    ''' NEW mode a name already in the grid selects that row; if the row's project file (APRFile in
    ''' APRFileLocation) exists, lsRetour becomes "START" so the caller opens it instead. Without the file,
    ''' the checks continue.
    ''' </summary>
    Public Function CheckNewProjectName(ByRef lsTemp As String, lsDir As String, lsModus As String, ByRef lsRetour As String) As Boolean
        Dim liPos As Short
        Dim i As Short

' Jumped to after illegal characters are stripped, so the grid and .APR checks run again on the
' cleaned name. A name made only of illegal characters becomes empty and returns False here.
restart:
        If Trim(lsTemp) = "" Then Return False

        Dim lsFound As String
        Dim lbValid As Boolean = True
        ' The grid comparison is trimmed and case-insensitive, so "abc " matches "ABC". In any
        ' mode other than NEW, a match rejects the name.
        If grdvInventarisaties.RowCount > 0 Then
            For i = 0 To grdvInventarisaties.RowCount - 1
                lsFound = grdvInventarisaties.Item("ProjectCode", i).Value
                If Trim(lsTemp.ToLower) = Trim(lsFound.ToLower) Then
                    ' In NEW mode the matching row becomes the only selected row and the current
                    ' row, which is what CheckAndGetProjectInfoSelectedRow reads in -1 mode. If
                    ' that row's project file is missing, the loop goes on and the name is checked
                    ' like any other.
                    If lsModus = "NEW" Then
                        grdvInventarisaties.ClearSelection()
                        grdvInventarisaties.CurrentCell = grdvInventarisaties.Rows(i).Cells(1)
                        grdvInventarisaties.Rows(i).Selected = True
                        If File.Exists(ProperPath(grdvInventarisaties.Item("APRFileLocation", i).Value) & grdvInventarisaties.Item("APRFile", i).Value) Then
                            MsgBox("Uw wilt een nieuw project aanmaken, maar deze bestaat al als Rapportageproject! Bestaande project wordt nu gewoon geopend.", MsgBoxStyle.Information, gsSoftwareNaam)
                            lsRetour = "START"
                            Return False
                        End If
                    Else
                        MsgBox("Projectnaam is al aanwezig in het overzicht met projecten! Kies een andere naam", MsgBoxStyle.Information, gsSoftwareNaam)
                        Return False
                    End If
                End If
            Next
        End If

        If lbValid Then
            ' An existing <lsDir><name>.APR rejects the name with message TEKST(4146).
            If File.Exists(lsDir & lsTemp & ".APR") Then
                MsgBox(TEKST(4146), MsgBoxStyle.Information, gsSoftwareNaam)
                Return False
            End If
        End If

        lbValid = True
opnieuw:
        ' Removes the first occurrence of the first illegal character found among \ / : * ? " < >
        ' | and rescans from the start, until none remains. For example, "a/b:c" loses the slash
        ' first, giving "ab:c"; the rescan then removes the colon, giving "abc".
        Do

            For i = 1 To Len("\/" & ":" & "*" & "?" & """" & "<" & ">" & "|")
                liPos = InStr(1, lsTemp, Mid("\/" & ":" & "*" & "?" & """" & "<" & ">" & "|", i, 1), vbBinaryCompare)
                If liPos > 0 Then
                    lbValid = False
                    lsTemp = Mid(lsTemp, 1, liPos - 1) & Mid(lsTemp, liPos + 1)
                    GoTo opnieuw
                End If
            Next
            Exit Do
        Loop
        ' The user sees the cleaned name, and the whole validation restarts with it.
        If Not lbValid Then
            MsgBox("Er was een foutief karakter in de bestandsnaam aanwezig. Deze is verwijderd." & vbNewLine & vbNewLine & "Nieuw naam: " & lsTemp, MsgBoxStyle.Information, gsSoftwareNaam)
            GoTo restart
        End If

        ' The name is finally tested by creating <lsDir><name>.apr for output. If FileOpen fails,
        ' for example on a bad name or an unwritable folder, the handler at failed sets liError2
        ' and Resume Next continues with the line after FileOpen.
        Dim liError2 As Integer = 0
        Dim intFileNumber As Integer
        intFileNumber = FreeFile()

        On Error GoTo failed
        FileOpen(intFileNumber, lsDir & lsTemp & ".apr", OpenMode.Output)
        On Error GoTo 0
        If liError2 <> 0 Then
            MsgBox("Naam is ongeldig, databestand kan niet aangemaakt worden!", MsgBoxStyle.Information, gsSoftwareNaam)
            Return False
        End If

        ' On success the probe file is closed and deleted again, so lsDir is left as it was.
        FileClose(intFileNumber)
        File.Delete(lsDir & lsTemp & ".apr")

        Return True
' Reached only through On Error, never by falling through, because Return True comes before it.
failed:
        liError2 = 1
        Resume Next
    End Function
    ''' <summary>
    ''' Handles both the menu item and the toolbar button. In cloud mode it passes the grid of the
    ''' active tab to ArchiveProject, with 2 for the archive tab and 1 otherwise. In local mode, the
    ''' archive tab permanently deletes the selected projects and the project tab archives them.
    ''' </summary>
    Private Sub mnProjectVerwijderen_Click(sender As Object, e As EventArgs) Handles mnProjectVerwijderen.Click, tstrpMnProjectVerwijderen.Click
        If gbrapportagesFromCloud Then
            ' Only the archive-tab case asks for confirmation here, and it needs a current row.
            If tabSelectieProjecten.SelectedTab.Name = tabpageProjectenArchief.Name Then
                If grdvInventarisatiesArchief.CurrentRow Is Nothing Then MsgBox("Geen project geselecteerd!", MsgBoxStyle.Information, gsSoftwareNaam) : Exit Sub
                Dim lsProjectcode As String = grdvInventarisatiesArchief.CurrentRow.Cells("Projectcode").Value
                If MsgBox("Weet u zeker dat u het project '" & lsProjectcode & "' definitief wilt verwijderen uit het archief?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                    Exit Sub
                End If
                ArchiveProject(grdvInventarisatiesArchief, 2)
            Else
                ArchiveProject(grdvInventarisaties, 1)
            End If
        Else

            Dim lsProjectdir As String
            Dim lsProjectFileName As String
            Dim lsProjectName As String
            Dim lsErrors As String
            Dim lsArchiefDir As String
            Dim lofVoortgang As RALVORIA.General.Voortgang

            ' The general settings object is handed to the asbestos library before any of its
            ' archive or delete calls.
            gsRALVORIAAsbestos.RALVORIAAlgemeen = gsRALVORIAAlgemeen
            If tabSelectieProjecten.SelectedTab.Name = tabpageProjectenArchief.Name Then
                Dim liIndex As Integer = -1
                lsArchiefDir = ""
                ' This first call validates the selected row and supplies the name for the
                ' single-project confirmation. With several rows selected, each row is read again
                ' inside the loop by its SelectedRows index.
                If Not CheckAndGetProjectInfoSelectedRow(lsProjectdir, lsProjectFileName, lsProjectName, liIndex, grdvInventarisatiesArchief, "DELETEARCHIVE",
                                                         lsArchiefDir) Then Exit Sub

                Dim loRALVORIAResult As ResultStructure_General
                Dim liNumberOfSelectedRows As Integer = 0

                ' Several rows get the general question TEKST(4216); a single row gets a question
                ' that names the project. The loop count is fixed here from the selection.
                If grdvInventarisatiesArchief.SelectedRows.Count > 1 Then
                    If MsgBox(TEKST(4216), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    liNumberOfSelectedRows = grdvInventarisatiesArchief.SelectedRows.Count
                Else
                    If MsgBox("Weet u zeker dat u het project '" & lsProjectName & "' definitief wilt verwijderen uit het archief?" & vbCrLf & vbCrLf & "Alle data gaat daarbij verloren en kan niet meer gebruikt worden!", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    liNumberOfSelectedRows = 1
                End If

                ' The form stays disabled with a wait cursor during the loop. Both the normal end
                ' and Afronden enable it again.
                Me.Enabled = False
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Application.UseWaitCursor = True
                System.Threading.Thread.Sleep(500)
                Dim liTeller As Integer
                For liTeller = 0 To liNumberOfSelectedRows - 1
                    ' With one row, the loop reuses the values from the first call. With several
                    ' rows, each pass re-reads SelectedRows(liTeller), and a failed read ends the
                    ' batch at Afronden.
                    If grdvInventarisatiesArchief.SelectedRows.Count > 1 Then
                        liIndex = grdvInventarisatiesArchief.SelectedRows(liTeller).Index
                        If Not CheckAndGetProjectInfoSelectedRow(lsProjectdir, lsProjectFileName, lsProjectName, liIndex, grdvInventarisatiesArchief, "DELETEARCHIVE",
                                                             lsArchiefDir) Then GoTo Afronden
                    End If
                    loRALVORIAResult = gsRALVORIAAsbestos.ArchiveDeleteProject(lsProjectdir, gsDirDatabase, lsProjectName, gsRALVORIAAlgemeen.SaveLocationFile, False, lsArchiefDir)
                    ' Inputfout, Geannuleerd and Opgehouden stop the batch and show the library's
                    ' message. Any other result except Gereed adds a line to lsErrors and the next
                    ' row is processed. For example, if the second of three rows fails this way,
                    ' rows 1 and 3 still run and one error line is shown at the end.
                    If loRALVORIAResult.Code = ResultCode_General.Inputfout Or
                            loRALVORIAResult.Code = ResultCode_General.Geannuleerd Or
                            loRALVORIAResult.Code = ResultCode_General.Opgehouden Then
                        MsgBox(loRALVORIAResult.Message, MsgBoxStyle.Information, gsSoftwareNaam)
                        GoTo Afronden
                    ElseIf loRALVORIAResult.Code <> ResultCode_General.Gereed Then
                        If lsErrors <> "" Then lsErrors = lsErrors & vbCrLf
                        lsErrors = lsErrors & TEKST(4442) & " '" & lsProjectName & "': " & loRALVORIAResult.Message
                    End If
                Next

                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Application.UseWaitCursor = True

                ' After deletion only the archive grid ("1") is reloaded from the project
                ' database.
                LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam,
                            frmHoofdmenu.grdvInventarisatiesArchief, "1", "")

                Me.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Application.UseWaitCursor = False
            Else
                Dim liIndex As Integer = -1
                lsErrors = ""
                Dim lsArchiefDirRetour As String = ""
                ' DELETE mode skips the file checks, so lsProjectdir may name a folder that no
                ' longer exists; each row handles that case below.
                If Not CheckAndGetProjectInfoSelectedRow(lsProjectdir, lsProjectFileName, lsProjectName, liIndex, grdvInventarisaties, "DELETE",
                                                         lsArchiefDirRetour) Then Exit Sub
                Dim loRALVORIAResult As ResultStructure_General

                Dim liNumberOfSelectedRows As Integer = 0

                If grdvInventarisaties.SelectedRows.Count > 1 Then
                    If MsgBox(TEKST(4214),
                           MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    liNumberOfSelectedRows = grdvInventarisaties.SelectedRows.Count
                Else
                    If MsgBox("Weet u zeker dat u het project '" & lsProjectName & "' wilt archiveren?",
                           MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gsSoftwareNaam) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    liNumberOfSelectedRows = 1
                End If

                Me.Enabled = False
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Application.UseWaitCursor = True
                System.Threading.Thread.Sleep(500)

                ' The progress form exists only when ArchiveerAlternatieveLocatieModus is "1" or
                ' "2". In any other mode lofVoortgang stays Nothing, and each row only has its
                ' database record set to archive.
                lofVoortgang = Nothing
                If gsRALVORIAAlgemeen.ArchiveerAlternatieveLocatieModus = "1" Or gsRALVORIAAlgemeen.ArchiveerAlternatieveLocatieModus = "2" Then
                    lofVoortgang = New RALVORIA.General.Voortgang
                    ' Show Progressform
                    lofVoortgang.ProgressFormShow(TEKST(4440), "")
                End If

                Dim lsArchiveredProjects As String = ""
                Dim liTeller As Integer
                For liTeller = 0 To liNumberOfSelectedRows - 1
                    If grdvInventarisaties.SelectedRows.Count > 1 Then
                        liIndex = grdvInventarisaties.SelectedRows(liTeller).Index
                        If Not CheckAndGetProjectInfoSelectedRow(lsProjectdir, lsProjectFileName, lsProjectName, liIndex, grdvInventarisaties, "DELETE",
                                                         lsArchiefDirRetour) Then GoTo Afronden
                    End If

                    If Not IsNothing(lofVoortgang) Then lofVoortgang.ProgressFormChange(TEKST(4440) & ": " & lsProjectName, TEKST(4441))

                    If gsRALVORIAAlgemeen.ArchiveerAlternatieveLocatieModus = "1" Or gsRALVORIAAlgemeen.ArchiveerAlternatieveLocatieModus = "2" Then

                        ' Check of directory bestaat
                        If Not Directory.Exists(lsProjectdir) Then
                            If Directory.Exists(gsDirProject & lsProjectName) Then
                                lsProjectdir = gsDirProject & lsProjectName & "\"
                            End If
                        End If

                        If Directory.Exists(lsProjectdir) Then
                            ' Geannuleerd or Opgehouden closes the progress form and stops the
                            ' batch. ReedsGearchiveerd still moves the record to the archive and
                            ' adds TEKST(4448) to lsErrors only once, however many rows report it.
                            ' Any other code except Gereed adds a line for that project.
                            loRALVORIAResult = gsRALVORIAAsbestos.ArchiveProject(lsProjectdir, gsDirDatabase, gsDirProject, lsProjectName, gsRALVORIAAlgemeen.SaveLocationFile, False, "ARCHIVE", lsArchiefDirRetour, lofVoortgang)
                            If loRALVORIAResult.Code = ResultCode_General.Geannuleerd Or
                                loRALVORIAResult.Code = ResultCode_General.Opgehouden Then
                                Try
                                    lofVoortgang.Close()
                                    lofVoortgang.Dispose()
                                    lofVoortgang = Nothing
                                Catch ex As Exception

                                End Try
                                MsgBox(loRALVORIAResult.Message, MsgBoxStyle.Information, gsSoftwareNaam)
                                GoTo Afronden
                            ElseIf loRALVORIAResult.Code = ResultCode_General.ReedsGearchiveerd Then
                                ' gsProjnaam is set before every ChangeRecordOfProjectDatabase
                                ' call, because the project name is not passed as an argument.
                                gsProjnaam = lsProjectName
                                ChangeRecordOfProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb", "1", "ARCHIVE")
                                If lsErrors.ToLower.IndexOf(TEKST(4448).ToLower) = -1 Then
                                    If lsErrors <> "" Then lsErrors = lsErrors & vbCrLf
                                    lsErrors = lsErrors & TEKST(4448)
                                End If
                            ElseIf loRALVORIAResult.Code <> ResultCode_General.Gereed Then
                                If lsErrors <> "" Then lsErrors = lsErrors & vbCrLf
                                lsErrors = lsErrors & TEKST(4442) & " '" & lsProjectName & "': " & loRALVORIAResult.Message
                            End If
                            ' The project goes on the archived list for every result that does not
                            ' stop the batch, including errors.
                            lsArchiveredProjects = lsArchiveredProjects & lsProjectName & "|"
                        Else
                            ' Without any project folder the record is still moved to the archive
                            ' tab, and a note for that project is added to lsErrors.
                            gsProjnaam = lsProjectName
                            ChangeRecordOfProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb", "1", "ARCHIVE")
                            lsArchiveredProjects = lsArchiveredProjects & lsProjectName & "|"

                            If lsErrors <> "" Then lsErrors = lsErrors & vbCrLf
                            lsErrors = lsErrors & TEKST(4442) & " '" & lsProjectName & "': geen projectfolder beschikbaar, alleen verplaatst naar tab archief"
                        End If
                    Else
                        gsProjnaam = lsProjectName
                        ChangeRecordOfProjectDatabase(gsDirDatabase & "AsbestRapportageProjecten.mdb", "1", "ARCHIVE")
                    End If
                Next

                ' Both grids are reloaded, the active projects ("0") and the archive ("1"), so
                ' archived rows move across tabs. At this point gsProjnaam holds the last project
                ' processed.
                LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam,
                            frmHoofdmenu.grdvInventarisaties, "0", "")
                LoadDbItems(gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam,
                            frmHoofdmenu.grdvInventarisatiesArchief, "1", "")

                Me.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Application.UseWaitCursor = False

                If Not IsNothing(lofVoortgang) Then
                    ' The pipe-separated list is formatted for the final progress message. If it
                    ' is longer than 65 characters it is dropped, so only TEKST(4444) shows. The
                    ' message stays for three seconds before Afronden closes the form.
                    lsArchiveredProjects = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsArchiveredProjects, "en")
                    If lsArchiveredProjects.Length > 65 Then lsArchiveredProjects = ""
                    lofVoortgang.ProgressFormChange(TEKST(4444), lsArchiveredProjects)
                    System.Threading.Thread.Sleep(3000)
                End If
            End If

' Reached by falling through and by the GoTo on a stopping result or a failed read of a selected
' row. It re-enables the form in each case. The Try also absorbs the call on a Nothing progress form, which is the case in the delete
' path and in record-only mode.
Afronden:
            Me.Enabled = True
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Application.UseWaitCursor = False
            Try
                lofVoortgang.Close()
                lofVoortgang.Dispose()
                lofVoortgang = Nothing
            Catch ex As Exception

            End Try


            ' All collected errors are shown together in one message. On the deletion path
            ' lsErrors starts as Nothing, which VB compares equal to "", so no message appears
            ' when no row failed.
            If lsErrors <> "" Then MsgBox(TEKST(4443) & lsErrors, MsgBoxStyle.Information, gsSoftwareNaam)
        End If
    End Sub

End Class
