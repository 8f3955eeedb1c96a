' Keeps an index of asbestos report projects in the Rapportages table of a Jet .mdb file and shows
' it in a DataGridView. LoadDbItems either hands off to the cloud list or reads the rows whose
' Archief column matches the given value, binds them to the grid, and then sizes, relabels and
' hides columns and restores the sort and selection. When the index file is missing,
' CreateProjectDatabase rebuilds it: it copies a template, reads every .apr file under the project
' folder through READAPR, and writes one row per readable file. Both routines share oConnection
' under SyncLock, open it with dbOpenConnection and close it before leaving the lock.
' dbSetConnection only changes its connection string.
Imports System.Data.OleDb
Imports RALVORIA.Asbestos

Partial Module Database

    Private lsFileCont() As String
    Private liTelFileCont As Integer
    ''' <summary>
    ''' Per-column lengths handed to AddField next to each value when CreateProjectDatabase fills a
    ''' row; BepaalLengteDatabaseVelden is called on the fresh copy before any row is built.
    ''' </summary>
    Public giDatabaseLengthInspecteur As Integer
    Public giDatabaseLengthProjectCode As Integer
    Public giDatabaseLengthStatus As Integer
    Public giDatabaseLengthOpdrachtgever As Integer
    Public giDatabaseLengthLocatie As Integer
    Public giDatabaseLengthPlaatsnaam As Integer
    Public giDatabaseLengthRapporteur As Integer
    Public giDatabaseLengthStartdatum As Integer
    Public giDatabaseLengthRapportagedatum As Integer
    Public giDatabaseLengthType As Integer
    Public giFreefileLockApr As Integer
    Public giDatabaseLengthInvPlan As Integer
    ''' <summary>
    ''' Single connection shared by both routines below; each locks on it, opens it, runs its query
    ''' and closes it again inside the lock, so only one of them uses it at a time.
    ''' </summary>
    Public oConnection As New OleDbConnection

    ''' <summary>
    ''' Points the shared connection at a Jet .mdb file through the Jet OLE DB 4.0 provider with the
    ''' Admin user; it neither opens nor tests the file, so a bad path only surfaces at the next
    ''' open, and it must be called while the connection is closed because an open OleDbConnection
    ''' rejects a new connection string.
    ''' </summary>
    Public Sub dbSetConnection(ByVal lsDBSource As String)
        Dim unpacked As Boolean = False

        oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0" _
       & ";User ID=Admin;Data Source=" _
       & lsDBSource
    End Sub

    'Laadt de itmes in de database naar de LISTVIEW
    Public Sub LoadDbItems(ByVal lsDbSource As String, ByVal lsLastSelected As String, ByVal lsDatagrid As DataGridView, ByVal lsArchief As String, Optional ByVal lsFase As String = "")
        ' lsLastSelected only acts as a switch: the row that gets selected is the one whose
        ' ProjectCode equals gsProjnaam. lsArchief filters on the Archief column, and lsFase
        ' "STARTUP" narrows the column widths.
        Dim lsSQLQuery As String
        Dim liLastSortedColumn As Integer
        Dim lsLastSortOrder As SortOrder
        Dim lsDataSet As DataSet
        Dim lsOledbDataAdapter As OleDbDataAdapter
        Dim lsOleDbCommand As OleDbCommand
        Dim lsOleDbCommandBuilder As OleDbCommandBuilder
        Dim srceens As Integer
        Dim loScreen As Screen
        Dim lConnectionWidth As Integer
        Dim lwidth1 As Integer
        Dim lwidth2 As Integer
        Dim lwidth3 As Integer
        Dim lwidth4 As Integer
        Dim lwidth5 As Integer
        Dim lwidth6 As Integer

        Dim lUiterlijkheden As Integer
        Dim lAanvullingen As Integer
        Dim lGlobaal As Integer
        Dim lId As Integer

        ' The cloud branch skips everything below, including the file check and the grid layout,
        ' which is left to LoadListFromCLoud.
        If gbrapportagesFromCloud = True Then
            LoadListFromCLoud(lsLastSelected, lsDatagrid, lsArchief, gsProjnaam, lsFase)
            Exit Sub
        End If

        ToDump("LoadDBItems lsDBSource=" & lsDbSource)
        ' Check of de database bestaat en open deze
        If Not System.IO.File.Exists(lsDbSource) Then
            ' Nieuw database met recente projecten aanmaken
            Dim liRes As Short = CreateProjectDatabase(lsDbSource)
            ' Any nonzero code (1 to 6) from the rebuild counts as failure, and End then stops the
            ' whole application at once.
            If liRes > 0 Then
                MsgBox("Tonen van de projecten is niet mogelijk omdat index file niet aangemaakt kan worden. Neem contact op met uw helpdesk (ERR01)", MsgBoxStyle.Information, gsSoftwareNaam)
                End
            End If
            checkDatabase(gsDirDatabase & "AsbestProjecten.mdb")
        End If

        '' Eerst de projectenlijst invullen
        Cursor.Current = Cursors.WaitCursor
        ' The sort column and direction are saved before the new table is bound, because binding a
        ' new DataSource resets them; -1 marks that no column was sorted.
        liLastSortedColumn = -1
        If lsDatagrid.SortedColumn IsNot Nothing Then
            liLastSortedColumn = lsDatagrid.SortedColumn.Index
        End If
        lsLastSortOrder = lsDatagrid.SortOrder

        ' Hiding the grid keeps it from repainting after each column change, and DoEvents lets the
        ' hide and the wait cursor paint first.
        lsDatagrid.Visible = False
        Application.DoEvents()

        ' ID, ProjectCode, InvPlan, Status and Complex are listed before * so that they lead the
        ' column order; later code relies on this, because cell index 1 is ProjectCode.
        lsSQLQuery = "SELECT ID,ProjectCode,InvPlan,Status,Complex,*"
        lsSQLQuery &= " FROM Rapportages"
        lsSQLQuery &= " WHERE Archief=?"

        ToDump("LoadDBItems voer Query uit=" & lsSQLQuery)
        lsOleDbCommand = New OleDb.OleDbCommand(lsSQLQuery)
        ' OleDb binds ? placeholders by position, not by name; If() sends an empty string in place
        ' of Nothing so the parameter always carries a value.
        lsOleDbCommand.Parameters.AddWithValue("@Archief", If(lsArchief, ""))
        lsDataSet = New DataSet
        lsOledbDataAdapter = New OleDbDataAdapter

        ToDump("LoadDBItems Open de database met liftinformatie")
        SyncLock oConnection
            dbOpenConnection(lsDbSource)
            ToDump("LoadDBItems geopend, instellen")
            lsOleDbCommand.CommandType = CommandType.Text
            lsOleDbCommand.Connection = oConnection
            lsOledbDataAdapter.SelectCommand = lsOleDbCommand
            ' Only Fill is used in this method, so the command builder plays no part in the result
            ' here.
            lsOleDbCommandBuilder = New OleDbCommandBuilder(lsOledbDataAdapter)

            Try
                ' Fill names its table "Table", so the lookup by name returns Tables(0); any
                ' failure while reading ends the application after the message.
                lsOledbDataAdapter.Fill(lsDataSet)
                lsDatagrid.DataSource = lsDataSet.Tables(lsDataSet.Tables(0).TableName)
            Catch ex As Exception
                MsgBox("Tonen van de projecten is niet mogelijk omdat index file niet aangemaakt kan worden. Neem contact op met uw helpdesk (ERR01)", MsgBoxStyle.Information, gsSoftwareNaam)
                End
            End Try
            ToDump("LoadDBItems Gelukt! Vervolgen")

            '' projecten in listview
            If lsDataSet.Tables.Count = 0 Then
                ToDump("LoadDBItems Afbreken: aantal kolommen is 0")
            Else
                ' Every column named in the With blocks below must exist in Rapportages: the name
                ' indexer returns Nothing for an unknown column, and the resulting exception is
                ' not caught outside the two Try blocks.
                lsDatagrid.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular)

                lsDatagrid.AllowUserToAddRows = False
                lsDatagrid.AllowUserToDeleteRows = False

                '' invisible the ID column
                lsDatagrid.Columns("ID").Visible = False


                ''Kolombreedtes aanpassen
                'controleer of we aan de core grootte aan passen
                srceens = gsRALVORIAGeneral.StartUpPositionFormGetIndex(frmHoofdmenu)

                ' srceens must be a valid index into AllScreens; the screen it picks supplies the
                ' width that all column widths derive from.
                loScreen = Screen.AllScreens(srceens)

                ' A 65-pixel margin is taken off the screen width, or 400 pixels at startup; on a
                ' 1920-pixel screen that gives 1855, or 1520 at startup.
                lConnectionWidth = loScreen.Bounds.Width - 65
                If lsFase = "STARTUP" Then
                    lConnectionWidth = loScreen.Bounds.Width - 400
                End If

                lwidth1 = 0 '* medewerkers --> niet meer klantnaam ** was 0.2
                ' Fractional widths are converted to Integer with banker's rounding: 1855 × 0.1 =
                ' 185.5 becomes 186, and 1855 × 0.08 = 148.4 becomes 148. The eight visible
                ' columns sum to 1.2 of lConnectionWidth, so together they are wider than that
                ' width.
                lwidth2 = lConnectionWidth * 0.1 'opzet
                lwidth3 = lConnectionWidth * 0.08 'complex
                lwidth4 = lConnectionWidth * 0.2 'Projectcode
                lwidth5 = lConnectionWidth * 0.1 'fase
                lwidth6 = lConnectionWidth * 0.18 'opdrchtgever
                lUiterlijkheden = lConnectionWidth * 0.18 'adres
                lAanvullingen = lConnectionWidth * 0.18  'plaats /type geworden
                lGlobaal = lConnectionWidth * 0.18
                lId = 0

                '1e kolom
                With lsDatagrid.Columns("Type")
                    ' Type stays in the table but is hidden, shrunk to its minimum width.
                    .Width = .MinimumWidth
                    .HeaderText = "Type"
                    .Visible = False
                End With

                With lsDatagrid.Columns("InvPlan")
                    .Width = 100
                    .Width = lwidth2
                    .HeaderText = "Opzet"
                End With

                With lsDatagrid.Columns("Complex")
                    .Width = 100
                    .Width = lwidth3
                    .HeaderText = "Complex"
                    ' Centred because CreateProjectDatabase stores only "X" or an empty string
                    ' here.
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                End With

                With lsDatagrid.Columns("ProjectCode")
                    .Width = lwidth4
                    .HeaderText = "Projectcode"
                End With
                ' The Status column is labelled "Fase" in the grid.
                With lsDatagrid.Columns("Status")
                    .Width = lwidth5
                    .HeaderText = "Fase"
                End With
                With lsDatagrid.Columns("Opdrachtgever")
                    .Width = lwidth6
                    .HeaderText = "Opdrachtgever"
                End With
                With lsDatagrid.Columns("Locatie")
                    .Width = lUiterlijkheden
                    .HeaderText = "Adres"
                End With
                With lsDatagrid.Columns("Plaatsnaam")
                    .Width = lAanvullingen
                    .HeaderText = "Plaats"
                End With

                lsDatagrid.Columns("Inspecteur").Visible = False
                With lsDatagrid.Columns("Rapporteur")
                    .Width = lGlobaal
                    .HeaderText = "Adviseur"
                End With
                ' These columns are hidden but remain in the bound rows, so code that reads a row
                ' can still get the file name, its folder and the archive fields.
                lsDatagrid.Columns("APRFile").Visible = False
                lsDatagrid.Columns("APRFileLocation").Visible = False
                lsDatagrid.Columns("ArchiefFolder").Visible = False
                lsDatagrid.Columns("Archief").Visible = False


                With lsDatagrid.Columns("Startdatum")
                    .Width = 100
                    .HeaderText = "Start"
                    .Visible = False
                End With
                With lsDatagrid.Columns("Rapportagedatum")
                    .Width = 100
                    .HeaderText = "Rapportage"
                    .Visible = False
                End With

                ' A missing LAVSZaaknummer column throws on access; the empty Catch lets the rest
                ' of the layout go on without it.
                Try
                    lsDatagrid.Columns("LAVSZaaknummer").Visible = False
                    With lsDatagrid.Columns("LAVSZaaknummer")
                        .Width = lId
                        .HeaderText = TEKST(3056)
                    End With

                    If (gsLAVSExportFlag = "1") Then
                    End If
                Catch ex As Exception
                End Try

                ' InvPlanCode and Pre2017 are hidden under the same rule, so a table without them
                ' still loads.
                Try
                    lsDatagrid.Columns("InvPlanCode").Visible = False
                    lsDatagrid.Columns("Pre2017").Visible = False
                Catch ex As Exception
                End Try


                '' Sort list
                If liLastSortedColumn > -1 Then
                    ' The saved index is reused on the new binding; this only works because the
                    ' query returns its columns in the same order on every load.
                    If lsLastSortOrder = System.Windows.Forms.SortOrder.Descending Then
                        lsDatagrid.Sort(lsDatagrid.Columns(liLastSortedColumn), System.ComponentModel.ListSortDirection.Descending)
                    Else
                        lsDatagrid.Sort(lsDatagrid.Columns(liLastSortedColumn), System.ComponentModel.ListSortDirection.Ascending)
                    End If
                End If

                ' Selecteer het project dat het laatst open was
                If lsLastSelected <> "" Then
                    ' The loop stops at the first match. CurrentCell is set to cell 1 because cell
                    ' 0 is the hidden ID column, and a hidden cell cannot become current.
                    If lsDatagrid.RowCount > 0 Then
                        Dim liCount As Integer = 0
                        For Each lsRow As DataGridViewRow In lsDatagrid.Rows
                            ' A Nothing value is skipped; a DBNull value turns into an empty
                            ' string and so only matches when gsProjnaam is empty.
                            If Not IsNothing(lsDatagrid.Rows(liCount).Cells("ProjectCode").Value) Then
                                If lsDatagrid.Rows(liCount).Cells("ProjectCode").Value.ToString = gsProjnaam Then
                                    lsDatagrid.Rows(liCount).Selected = True
                                    lsDatagrid.CurrentCell = lsDatagrid.Rows(liCount).Cells(1)
                                    Exit For
                                End If
                            End If
                            ' liCount walks in step with the For Each, so each row is reached by
                            ' index and not through lsRow.
                            liCount += 1
                        Next
                    End If

                End If
            End If


            ' Disposing the DataSet does not clear its table, so the grid keeps showing the bound
            ' rows.
            lsDataSet.Dispose()

            ' The connection is closed before the lock is released, so the next caller finds it
            ' closed and can open it again.
            oConnection.Close()
            lsOleDbCommand.Dispose()
            lsOledbDataAdapter.Dispose()
        End SyncLock

        ToDump("LoadDBItems Eind")

        ' The grid is shown again only after layout, sort and selection are done.
        lsDatagrid.Visible = True
        lsDatagrid.Focus()
        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub


    ' Create a database with projects in specified folder.
    Public Function CreateProjectDatabase(ByVal lsDbSource As String) As Short

        ' Returns 0 on success, or a failure code: 1 if the template copy failed, 2 if reading
        ' failed, 3 if no table came back, 4 if a row could not be built, 5 if saving failed, and
        ' 6 if the file is missing at the end. Each code except 6 also shows a message box.
        Dim ProjectPath As String
        Dim lsErrorString As String = ""
        Dim lsDatabaseTemplate As String
        Dim lsSQLQuery As String
        Dim lsDataSet As DataSet
        Dim lsOledbDataAdapter As OleDbDataAdapter
        Dim lsOleDbCommand As OleDbCommand
        Dim lsOleDbCommandBuilder As OleDbCommandBuilder
        Dim lsProjectCode As String
        Dim lbTypeUitgevoerdWritten As String
        Dim loDir As System.IO.DirectoryInfo
        Dim lDir As System.IO.FileInfo()
        Dim lfile As System.IO.FileInfo
        Dim liFreefileLockApr As Integer

        ' False converts to 0; later steps run only while the code is still 0.
        CreateProjectDatabase = False

        Dim lbTempGebouwcomplexInventarisatieUitgevoerd As Boolean
        Dim liTempInvPlan As Integer

        ' Haal de standaard database op om te kopieren
        lsDatabaseTemplate = CheckCfgMap("AsbestRapportageProjectenSjabloon.mdb")

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' Controleer of een bestaande database aanwezig is
        If System.IO.File.Exists(lsDbSource) Then
            ' An existing index is deleted before the copy, so a failed copy leaves no index at
            ' all; a locked file makes Delete throw here, outside any Try.
            System.IO.File.Delete(lsDbSource)
        End If

        ' Kopieer de standaard projecten database
        Try
            ' Copy is called without overwrite, which is fine because the target was deleted just
            ' above.
            System.IO.File.Copy(lsDatabaseTemplate, lsDbSource)
        Catch ex As Exception
            HideSplash()
            MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR03).", MsgBoxStyle.Information, gsSoftwareNaam)
            CreateProjectDatabase = 1
            Exit Function
        End Try

        BepaalLengteDatabaseVelden(lsDbSource)
        checkDatabase(lsDbSource)

        ' Open de nieuwe database om gegevens in te vullen
        lsSQLQuery = "SELECT * FROM Rapportages"

        ' SELECT * fills the table schema into the DataSet, and the command builder derives from
        ' it the INSERT statement that Update uses later.
        lsOleDbCommand = New OleDb.OleDbCommand(lsSQLQuery)
        lsDataSet = New DataSet
        lsOledbDataAdapter = New OleDbDataAdapter
        ' The lock is held for the whole folder scan, so any other user of the connection waits
        ' until the rebuild ends.
        SyncLock oConnection
            dbOpenConnection(lsDbSource)

            lsOleDbCommand.CommandType = CommandType.Text
            lsOleDbCommand.Connection = oConnection
            lsOledbDataAdapter.SelectCommand = lsOleDbCommand
            lsOleDbCommandBuilder = New OleDbCommandBuilder(lsOledbDataAdapter)

            Try
                lsOledbDataAdapter.Fill(lsDataSet)
            Catch ex As Exception
                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR01).", MsgBoxStyle.Information, gsSoftwareNaam)
                CreateProjectDatabase = 2
            End Try

            If CreateProjectDatabase = 0 Then
                If lsDataSet.Tables.Count = 0 Then
                    ' Foutbericht
                    MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR02).", MsgBoxStyle.Information, gsSoftwareNaam)
                    CreateProjectDatabase = 3
                Else
                    ' Verkrijg de aanwezige projecten uit de aangewezen map
                    ' en voeg deze toe aan de gegevens set
                    ProjectPath = System.IO.Path.GetDirectoryName(gsDirProject)

                    loDir = New System.IO.DirectoryInfo(ProjectPath)
                    ' The search includes subfolders, and a three-letter extension pattern also
                    ' matches longer extensions such as ".aprx"; the EndsWith check below filters
                    ' those out.
                    lDir = loDir.GetFiles("*.apr", System.IO.SearchOption.AllDirectories)
                    If gbMakeDataDump Then ToDump("CreateProjectDatabase aantal=" & lDir.Length)

                    lsErrorString = ""
                    For Each lfile In lDir
                        If gbMakeDataDump Then ToDump("    > " & lfile.FullName)

                        Dim skipSecondChange As Boolean

                        ' True marks the file for processing; each check below, and a read error,
                        ' can clear it.
                        skipSecondChange = True

                        ' Controle van onwenselijke bestanden
                        If skipSecondChange = True Then
                            If Not lfile.FullName.ToLower.EndsWith(".apr") Then
                                skipSecondChange = False
                            End If
                            ' File names starting with "~$" are left out.
                            If lfile.Name.ToLower.StartsWith("~$") Then
                                skipSecondChange = False
                            End If
                        End If


                        Dim lsResult As String
                        If skipSecondChange = True Then
                            ' READAPR has to run first for each file, because the row below is
                            ' built from global project fields such as gsOpdrachtgever, gbComplex
                            ' and gsAuteur. The file is unlocked right after it has been read.
                            READAPR(lfile.FullName, "CREATEDB", True, lsResult)
                            LockAprFile("UNLOCK", lfile.FullName)

                            ' Unreadable files add no row; their names are collected one per line,
                            ' each with a "    >  " prefix.
                            If lsResult = "ERROR" Then
                                If lsErrorString <> "" Then
                                    lsErrorString = lsErrorString & vbNewLine
                                End If
                                lsErrorString = lsErrorString & "    >  " & lfile.Name
                                skipSecondChange = False
                            End If

                            Dim lsOldRecordString As String
                            lsOldRecordString = gs4Records
                            If (skipSecondChange) Then
                                Try
                                    Dim dRow As DataRow

                                    dRow = lsDataSet.Tables(0).NewRow()

                                    ' Vul de verkregen gegevens van het gelezen project in.
                                    lbTypeUitgevoerdWritten = gsTypenInventarisatieUitgevoerd
                                    ' A code of at least three digits is mapped as follows: digit
                                    ' 1 gives 2→A, 3→B or 4→G; digit 2 set to 1 adds "0"; digit 3
                                    ' set to 1 adds "Globaal", with ", " between parts. For
                                    ' example "211" gives "A, 0, Globaal", "301" gives "B,
                                    ' Globaal" and "100" gives "". A shorter code is stored
                                    ' unchanged.
                                    If Len(lbTypeUitgevoerdWritten) >= 3 Then
                                        Dim lbTypeIs1 As Short = 0
                                        Dim lbTypeIs2 As Short = 0
                                        Dim lbTypeIs3 As Short = 0
                                        ' A non-digit stops the parsing, and the digits not yet
                                        ' read stay 0: "2x1" gives just "A".
                                        Try
                                            lbTypeIs1 = CInt(Mid(lbTypeUitgevoerdWritten, 1, 1))
                                            lbTypeIs2 = CInt(Mid(lbTypeUitgevoerdWritten, 2, 1))
                                            lbTypeIs3 = CInt(Mid(lbTypeUitgevoerdWritten, 3, 1))
                                        Catch ex As Exception
                                        End Try

                                        lbTypeUitgevoerdWritten = ""

                                        If lbTypeIs1 = 2 Then
                                            lbTypeUitgevoerdWritten &= "A"
                                        ElseIf lbTypeIs1 = 3 Then
                                            lbTypeUitgevoerdWritten &= "B"
                                        ElseIf lbTypeIs1 = 4 Then
                                            lbTypeUitgevoerdWritten &= "G"
                                        End If
                                        If lbTypeIs2 = 1 Then
                                            If lbTypeUitgevoerdWritten <> "" Then
                                                lbTypeUitgevoerdWritten &= ", "
                                            End If
                                            lbTypeUitgevoerdWritten &= "0"
                                        End If
                                        If lbTypeIs3 = 1 Then
                                            If lbTypeUitgevoerdWritten <> "" Then
                                                lbTypeUitgevoerdWritten &= ", "
                                            End If
                                            lbTypeUitgevoerdWritten &= "Globaal"
                                        End If

                                    End If


                                    AddField(dRow, "Type", lbTypeUitgevoerdWritten, giDatabaseLengthType)
                                    ' The project code is the file name minus its last four
                                    ' characters, ".apr": "P123.apr" gives "P123".
                                    lsProjectCode = lfile.Name.Substring(0, lfile.Name.Length - 4)
                                    AddField(dRow, "ProjectCode", lsProjectCode, giDatabaseLengthProjectCode)
                                    dRow("Status") = ""

                                    AddField(dRow, "Opdrachtgever", gsOpdrachtgever, giDatabaseLengthOpdrachtgever)

                                    ' Both the overview and the unique ID come from the
                                    ' investigation plan READAPR selected, and both are passed
                                    ' with the InvPlan length.
                                    liTempInvPlan = giInvestigationPlanSelected
                                    lbTempGebouwcomplexInventarisatieUitgevoerd = gbComplex
                                    AddField(dRow, "InvPlan", Trim(gsInvestigationPlan(liTempInvPlan).Overview), giDatabaseLengthInvPlan)
                                    AddField(dRow, "InvPlanCode", Trim(gsInvestigationPlan(liTempInvPlan).UniqueID), giDatabaseLengthInvPlan)
                                    ' For a plan marked Pre2017 the Complex cell stays empty
                                    ' whatever gbComplex says; otherwise it holds "X" for a
                                    ' complex.
                                    If (gsInvestigationPlan(liTempInvPlan).Pre2017 = "1") Then
                                        AddField(dRow, "Pre2017", "1", 10)
                                        AddField(dRow, "Complex", "", 50)
                                    Else
                                        AddField(dRow, "Pre2017", "0", 10)
                                        If lbTempGebouwcomplexInventarisatieUitgevoerd = True Then
                                            AddField(dRow, "Complex", "X", 10)
                                        Else
                                            AddField(dRow, "Complex", "", 50)
                                        End If
                                    End If

                                    ' GetLocationAddress runs twice on the same inputs, once for
                                    ' the address (RESULT_RETURN) and once for the city
                                    ' (RESULT_CITY); each result is cut to the column length,
                                    ' trimmed, and passed with a limit of 50.
                                    AddField(dRow, "Locatie", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, Algemeen.gsPostcodeLokatie, gsPlaatsnaam, RALVORIA_Asbestos_Functions.GetLocationAddress_Return.RESULT_RETURN), giDatabaseLengthLocatie)), 50)

                                    AddField(dRow, "Plaatsnaam", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, Algemeen.gsPostcodeLokatie, gsPlaatsnaam, RALVORIA_Asbestos_Functions.GetLocationAddress_Return.RESULT_CITY), giDatabaseLengthPlaatsnaam)), 50)

                                    AddField(dRow, "Inspecteur", gsNaamInspecteurs, giDatabaseLengthInspecteur)

                                    AddField(dRow, "Rapporteur", gsAuteur, giDatabaseLengthRapporteur)
                                    ' The file name keeps its extension, and the folder is stored
                                    ' through ProperPath; together they record where the file was
                                    ' found.
                                    dRow("APRFile") = lfile.Name
                                    dRow("APRFileLocation") = ProperPath(lfile.DirectoryName)

                                    ' Every scanned project starts with Archief "0", so it appears
                                    ' when LoadDbItems is called with lsArchief "0".
                                    dRow("Archief") = "0"
                                    dRow("Startdatum") = ""
                                    dRow("Rapportagedatum") = ""
                                    ' A missing LAVSZaaknummer column throws, and the error is
                                    ' ignored; otherwise the value is cut to 50 characters,
                                    ' trimmed and uppercased.
                                    Try
                                        dRow("LAVSZaaknummer") = ""
                                        dRow("LAVSZaaknummer") = Trim(Left(gsLAVSZaaknummer, 50)).ToUpper.Trim()
                                    Catch ex As Exception
                                    End Try

                                    ' A row is added only after all its fields are set. A failure
                                    ' in any field ends the scan with code 4, and the rows already
                                    ' added are never saved because Update is skipped.
                                    lsDataSet.Tables(0).Rows.Add(dRow)

                                Catch
                                    MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR04).", MsgBoxStyle.Information, gsSoftwareNaam)
                                    FileClose(liFreefileLockApr)
                                    CreateProjectDatabase = 4
                                    Exit For
                                Finally
                                End Try

                            End If
                        End If
                    Next

                    If CreateProjectDatabase = 0 Then
                        ' Sla de toegevoegde project info op in de database
                        Try
                            ' One Update after the loop inserts all new rows through the command
                            ' builder's INSERT.
                            lsOledbDataAdapter.Update(lsDataSet)
                        Catch ex As Exception

                            MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR05).", MsgBoxStyle.Information, gsSoftwareNaam)
                            FileClose(liFreefileLockApr)
                            CreateProjectDatabase = 5
                        End Try
                    End If
                End If
            End If

            ' The cleanup runs inside the lock whatever the code is, so the connection is closed
            ' before any other caller can use it.
            lsDataSet.Dispose()
            oConnection.Close()
            lsOleDbCommand.Dispose()
            lsOledbDataAdapter.Dispose()
        End SyncLock

        'Database was not created
        If System.IO.File.Exists(lsDbSource) = False Then
            CreateProjectDatabase = 6
        End If

        Cursor.Current = Cursors.Default

        Application.DoEvents()


    End Function

End Module
