' Keeps the Rapportages table of a project database in step with the project currently held in
' global state. It can add a row for that project, rewrite or archive its rows, or delete them by
' ProjectCode. Each public routine builds an OleDb command, locks the shared oConnection, opens it
' through dbOpenConnection, and closes it again before releasing the lock. Adding and changing
' fill a DataSet, edit rows in memory through ExporteerDatabase.AddField, and write them back with
' the adapter's Update. Failures are shown in a message box and returned as a short status code.
Imports System.Data.OleDb
Imports RALVORIA.Asbestos


Partial Module Database

    'LENGTE VAN EEN DATABASEVELD


    'DATABASE

    Public Function AddRecordToProjectDatabase(ByVal lsDbSource As String) As Short
        'UP: Aanmaken van een nieuwe rij in de database.
        'IN: lsDbSource  = database.

        ': out: -

        'UT:    0 = toevoegen geslaagd
        '       1 = aanmaken database gelukt
        '       2 = aanmaken database niet gelukt, error1
        '       3 = aanmaken database niet gelukt, error2
        '       4 = toevoegen velden gaat niet goed
        '       5 = bijwerken database gaat fout
        '       10 = toevoegen geslaagd
        '       11 = aanmaken database gelukt
        '       12 = aanmaken database niet gelukt, error 1
        '       13 = aanmaken database niet gelukt, error 2

        Dim lsSql As String
        Dim lkkabel As Short
        Dim ls As String
        Dim liFileNumber As Integer

        ' Create a new row to add to the data set

        'If we are 'apr only'
        If gbrapportagesFromCloud Then
            ' When reports come from the cloud, the local database is not opened at all, and
            ' whatever status SaveNewProjecttoCloud returns is passed straight back to the caller.
            lkkabel = SaveNewProjecttoCloud()
            Return lkkabel

        End If


        'Default, make everything a-ok
        lkkabel = 0


        ' Called with the same source before any of the giDatabaseLength* widths used below is
        ' read.
        BepaalLengteDatabaseVelden(lsDbSource)
        'Database openen
        '-----------------
        lsSql = "SELECT * FROM Rapportages"
        ' Selecting all columns of the whole table gives the adapter the column layout a new row
        ' needs. It also gives the command builder a query to derive its INSERT from.
        Dim oCommand As New OleDbCommand(lsSql)
        Dim oDS As New DataSet()
        Dim oDA As New OleDbDataAdapter

        ' Locking the shared connection object keeps one routine's open, read, write and close
        ' sequence from interleaving with another routine on the same connection. The close at
        ' Sluitaf happens inside this lock.
        SyncLock oConnection
            dbOpenConnection(lsDbSource)

            'Databank en tabel selecteren
            '-----------------------------
            oCommand.CommandType = CommandType.Text
            oCommand.Connection = oConnection
            oDA.SelectCommand = oCommand
            Dim oCB As OleDbCommandBuilder
            ' The builder attaches itself to oDA, so oDA.Update later has generated INSERT and
            ' UPDATE commands even though only a SelectCommand is set. Without it, Update has no
            ' command for the added row.
            oCB = New OleDbCommandBuilder(oDA)

            'Ophalen
            '---------
            Try
                ' Fill loads the existing rows into oDS.Tables(0). A failure here jumps to Sluitaf
                ' with code 2, so nothing is written.
                oDA.Fill(oDS)
            Catch ex As Exception

                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR01).", MsgBoxStyle.Information, gsSoftwareNaam)
                lkkabel = 2    '2 = aanmaken database niet gelukt, error1
                GoTo Sluitaf
            End Try

            ' Zijn er tabellen opgehaald?
            '----------------------------
            If oDS.Tables.Count = 0 Then
                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR02).", MsgBoxStyle.Information, gsSoftwareNaam)

                lkkabel = 3    '3 = aanmaken database niet gelukt
                GoTo Sluitaf
            End If


            'Een nieuwe rij toevoegen aan de hand van projectnaam en datum
            '----------------------------------------------------------------
            Try

                ' NewRow only creates a detached row with the table's columns. It joins the table
                ' at Rows.Add below and reaches the database only through Update.
                Dim oNewRow = oDS.Tables(0).NewRow()

                'Type van project
                'Projectgegevens
                ls = Algemeen.gsTypenInventarisatieUitgevoerd
                ' gsTypenInventarisatieUitgevoerd is read as three digit flags and turned into a
                ' short label. A value shorter than three characters is stored as it stands.
                ' Example: "312" gives "B" from the first digit 3, then ", 0" because the second
                ' digit is 1, and nothing for the third digit 2, so Type becomes "B, 0".
                If Len(ls) >= 3 Then
                    Dim tmpItem01, tmpItem02, tmpItem03 As Short
                    tmpItem01 = 0
                    tmpItem02 = 0
                    tmpItem03 = 0
                    ' The digits are converted in order. If one is not numeric, conversion stops
                    ' there: digits already read keep their value and the rest stay 0, so "2x1"
                    ' yields just "A".
                    Try

                        tmpItem01 = CInt(Mid(ls, 1, 1))
                        tmpItem02 = CInt(Mid(ls, 2, 1))
                        tmpItem03 = CInt(Mid(ls, 3, 1))
                    Catch ex As Exception
                    End Try

                    ' The first digit picks at most one letter (2 = A, 3 = B, 4 = G) and any other
                    ' value adds nothing. A comma is inserted only when some text already precedes
                    ' the next part.
                    ls = ""
                    If tmpItem01 = 2 Then
                        ls = ls & "A"
                    ElseIf tmpItem01 = 3 Then
                        ls = ls & "B"
                    ElseIf tmpItem01 = 4 Then
                        ls = ls & "G"
                    End If

                    If tmpItem02 = 1 Then
                        If ls <> "" Then ls = ls & ", "
                        ls = ls & "0"
                    End If

                    If tmpItem03 = 1 Then
                        If ls <> "" Then ls = ls & ", "
                        ls = ls & "Globaal"
                    End If
                End If

                ExporteerDatabase.AddField(oNewRow, "Type", ls, giDatabaseLengthType)

                'Projectcode
                ExporteerDatabase.AddField(oNewRow, "ProjectCode", gsProjnaam, giDatabaseLengthProjectCode)

                'Status (Fase)
                ExporteerDatabase.AddField(oNewRow, "Status", gsProjectFase, giDatabaseLengthStatus)

                'Opdrachtgever
                ExporteerDatabase.AddField(oNewRow, "Opdrachtgever", gsOpdrachtgeverNaam, giDatabaseLengthOpdrachtgever)

                'Locatie
                ExporteerDatabase.AddField(oNewRow, "Locatie", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, RALVORIA_Asbestos_Functions.GetLocationAddress_Return.gs100_Location_And_Postalcode), giDatabaseLengthLocatie)), 50)

                'Plaats
                ExporteerDatabase.AddField(oNewRow, "Plaatsnaam", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, RALVORIA_Asbestos_Functions.GetLocationAddress_Return.gs500_place_name), giDatabaseLengthPlaatsnaam)), 50)

                'Inventarisatieplan (onderzoeksmethode) mbv globale lijst
                ExporteerDatabase.AddField(oNewRow, "InvPlan", Trim(Left(gsInvestigationPlan(giInvestigationPlanSelected).Overview, giDatabaseLengthInvPlan)), 50)
                ' The UniqueID is clipped to the same width as the overview text,
                ' giDatabaseLengthInvPlan, before AddField receives it with a limit of 50. An
                ' index in giInvestigationPlanSelected outside the list throws, which ends in the
                ' catch with code 4.
                ExporteerDatabase.AddField(oNewRow, "InvPlanCode", Trim(Left(gsInvestigationPlan(giInvestigationPlanSelected).UniqueID, giDatabaseLengthInvPlan)), 50)

                ' Plans flagged Pre2017 always get an empty Complex, whatever gbComplex holds.
                ' Only for other plans does gbComplex decide whether the X marker is written.
                If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                    'Pre2017
                    ExporteerDatabase.AddField(oNewRow, "Pre2017", "1", 50)

                    'Complex inventarisatieplan
                    ExporteerDatabase.AddField(oNewRow, "Complex", "", 10)      'Now unused
                Else
                    'Pre2017
                    ExporteerDatabase.AddField(oNewRow, "Pre2017", "0", 50)

                    'Complex inventarisatieplan
                    If gbComplex Then
                        ExporteerDatabase.AddField(oNewRow, "Complex", "X", 10)
                    Else
                        ExporteerDatabase.AddField(oNewRow, "Complex", "", 10)
                    End If
                End If

                'Inspecteur
                ExporteerDatabase.AddField(oNewRow, "Inspecteur", gsNaamInspecteurs, giDatabaseLengthInspecteur)

                'Rapporteur
                ExporteerDatabase.AddField(oNewRow, "Rapporteur", gsAuteur, giDatabaseLengthRapporteur)


                'Het APR bestand
                oNewRow("APRFile") = gsProjnaam & ".apr"
                ' The APR file name and folder are assigned directly rather than through AddField,
                ' so no width limit is applied to them here.
                oNewRow("APRFileLocation") = gsDirProjectAktueel

                'Archief
                oNewRow("Archief") = "0"
                'Archiefmap
                If gs78Record <> "" Then
                    ' An archive folder is stored only when gs78Record is non-empty, its field 6
                    ' is "2" and its field 3 holds a value. Any error while converting that path
                    ' is swallowed, so ArchiefFolder stays unset and the row is still added.
                    If gsRALVORIAGeneral.GetField(gs78Record, 6) = "2" Then
                        If gsRALVORIAGeneral.GetField(gs78Record, 3) <> "" Then
                            Try
                                oNewRow("ArchiefFolder") = AlgemeenGebruiktAsbestSoftware.ProperPath(gsRALVORIAGeneral.GetField(gs78Record, 3))
                            Catch
                                'do nothing
                            End Try
                        End If
                    End If
                End If

                '--------------------------------------------------------------------------------------------

                'Startdatum
                ExporteerDatabase.AddField(oNewRow, "Startdatum", Algemeen.STARTDATE, giDatabaseLengthStartdatum)

                'Rapportagedatum
                ExporteerDatabase.AddField(oNewRow, "Rapportagedatum", gsRepdate, giDatabaseLengthRapportagedatum)

                'LAVS-Zaaknummer
                ExporteerDatabase.AddField(oNewRow, "LAVSZaaknummer", gsLAVSZaaknummer.ToUpper.Trim, 50)

                ' Adding the row marks it as Added, which is what makes Update issue an INSERT for
                ' it. An exception anywhere in this block lands in the catch with code 4 and skips
                ' the write.
                oDS.Tables(0).Rows.Add(oNewRow)

            Catch
                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR04).", MsgBoxStyle.Information, gsSoftwareNaam)
                FileClose(liFileNumber)
                lkkabel = 4    '4 = toevoegen velden gaat niet goed
                GoTo Sluitaf

            End Try


            'De Database bijwerken
            '-----------------------
            Try
                ' Update sends the added row through the builder's INSERT. A failure sets code 5
                ' and falls through to the cleanup.
                oDA.Update(oDS)

            Catch ex As Exception
                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR05).", MsgBoxStyle.Information, gsSoftwareNaam)

                FileClose(liFileNumber)
                lkkabel = 5     '5 = bijwerken database gaat fout
            End Try

' Every path, successful or not, reaches this point while still holding the lock. The connection
' is closed and the adapter objects disposed before the status is returned.
Sluitaf:    'Administratie
            '---------------
            oDS.Dispose()
            oConnection.Close()
            oCommand.Dispose()
            oDA.Dispose()
        End SyncLock

        ' After the lock is released, the cursor is reset and pending window messages are
        ' processed, so the interface repaints once the database work is over.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Application.DoEvents()

        Return lkkabel

    End Function

    ''' <summary>
    ''' Removes every Rapportages row whose ProjectCode equals the global gsProjnaam. Returns 0, or
    ''' 22 when running the statement fails.
    ''' </summary>
    Public Function DeleteRecordOfProjectDatabase(ByVal lsDbSource As String, ByVal lsArchive As String, Optional ByVal lsCheck As String = "") As Short
        'UP: Verwijderen van de rij van het project uit de database.
        'IN: lsDbSource  = database.

        ': out: -

        'UT: Delete van de projectDB verlopen
        '       0 = verwijderen geslaagd
        '       22 = ophalen uit database niet gelukt

        Dim lkkabel As Short
        Dim lsSql As String

        'Default, make everything a-ok
        lkkabel = 0

        'Database openen
        '-----------------
        lsSql = "Delete FROM Rapportages Where ProjectCode=?"

        Dim oCommand As New OleDbCommand(lsSql)
        ' OleDb binds parameters by position to the ? markers, so the name given here plays no
        ' part. The project name is bound as a value, not spliced into the SQL text.
        oCommand.Parameters.AddWithValue("?", gsProjnaam)
        Dim oDS As New DataSet()
        Dim oDA As New OleDbDataAdapter

        SyncLock oConnection
            dbOpenConnection(lsDbSource)

            'Databank en tabel selecteren
            '-----------------------------
            oCommand.CommandType = CommandType.Text
            oCommand.Connection = oConnection
            oDA.SelectCommand = oCommand
            Dim oCB As OleDbCommandBuilder
            oCB = New OleDbCommandBuilder(oDA)

            'Ophalen
            '---------
            Try
                ' Fill is what runs the DELETE here: it executes the command on the open
                ' connection. Because a DELETE returns no result set, oDS stays empty and nothing
                ' needs writing back.
                oDA.Fill(oDS)
            Catch ex As Exception

                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR01).", MsgBoxStyle.Information, gsSoftwareNaam)
                ' No jump is needed on failure because the cleanup follows directly.
                lkkabel = 22
            End Try

            'Administratie
            '---------------
            oDS.Dispose()
            oConnection.Close()
            oCommand.Dispose()
            oDA.Dispose()
        End SyncLock

        System.Windows.Forms.Cursor.Current = Cursors.Default
        Application.DoEvents()

        Return lkkabel
    End Function

    ''' <summary>
    ''' Loads the Rapportages rows whose ProjectCode is gsProjnaam. Depending on lsCheck, it counts
    ''' them, sets only their Archief value, or rewrites the descriptive fields from the current
    ''' globals. ProjectCode, APRFile and ArchiefFolder keep their stored values in every case.
    ''' </summary>
    Public Function ChangeRecordOfProjectDatabase(ByVal lsDbSource As String, ByVal lsArchive As String, ByVal lsCheck As String) As Short
        'UP: Bijwerken van de rij van het project in de database.
        'IN: lsDbSource  = database.

        ': out: -

        'UT:    0 = bijwerken geslaagd
        '       4 = toevoegen velden gaat niet goed
        '       5 = bijwerken database gaat fout
        '       22 = ophalen uit database niet gelukt
        '       33 = geen tabellen opgehaald
        '       bij CHECK: het aantal rijen

        Dim lkkabel As Short
        Dim lsSql As String
        Dim ls As String

        'Default, make everything a-ok
        lkkabel = 0


        BepaalLengteDatabaseVelden(lsDbSource)
        'Database openen
        '-----------------
        lsSql = "SELECT * FROM Rapportages Where ProjectCode=?"
        Dim oCommand As New OleDbCommand(lsSql)
        ' Because the filter is on ProjectCode alone, every row matching the current project name
        ' is edited, and duplicates are all given the same values.
        oCommand.Parameters.AddWithValue("?", gsProjnaam)
        Dim oDS As New DataSet()
        Dim oDA As New OleDbDataAdapter

        SyncLock oConnection
            dbOpenConnection(lsDbSource)

            'Databank en tabel selecteren
            '-----------------------------
            oCommand.CommandType = CommandType.Text
            oCommand.Connection = oConnection
            oDA.SelectCommand = oCommand
            Dim oCB As OleDbCommandBuilder
            oCB = New OleDbCommandBuilder(oDA)

            'Ophalen
            '---------
            Try
                oDA.Fill(oDS)
            Catch ex As Exception

                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR01).", MsgBoxStyle.Information, gsSoftwareNaam)
                lkkabel = 22
                GoTo Sluitaf
            End Try

            'Zijn er tabellen opgehaald?
            '----------------------------
            If oDS.Tables.Count = 0 Then
                MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR02).", MsgBoxStyle.Information, gsSoftwareNaam)

                lkkabel = 33
                GoTo Sluitaf
            End If

            ' With CHECK nothing is modified, and the function returns the number of matching rows
            ' instead of a status code. Callers must therefore read the result as a count.
            If lsCheck = "CHECK" Then
                lkkabel = oDS.Tables(0).Rows.Count    'Om een afdruk te kunnen maken van het aantal lijnen in de application datatabase
            Else
                'De rijen van het project bijwerken
                '----------------------------------------------------------------
                Try
                    ' With no matching row the loop is skipped and Update has nothing to write, so
                    ' the function returns 0.
                    If oDS.Tables(0).Rows.Count > 0 Then
                        For iIndex As Integer = 0 To oDS.Tables(0).Rows.Count - 1
                            Dim oNewRow = oDS.Tables(0).Rows(iIndex)

                            ' ARCHIVE and DEARCHIVE change only the Archief column, setting it to
                            ' lsArchive. Any other lsCheck value rebuilds the row from the globals
                            ' and also writes lsArchive into Archief.
                            If lsCheck = "ARCHIVE" Or lsCheck = "DEARCHIVE" Then
                                'Archiveren
                                oNewRow("Archief") = lsArchive
                            Else

                                'Type van project
                                'Projectgegevens
                                ls = Algemeen.gsTypenInventarisatieUitgevoerd
                                ' This is the same three-digit mapping as when adding a record.
                                ' For example, "211" becomes "A, 0, Globaal".
                                If Len(ls) >= 3 Then
                                    Dim tmpItem01, tmpItem02, tmpItem03 As Short
                                    tmpItem01 = 0
                                    tmpItem02 = 0
                                    tmpItem03 = 0
                                    Try

                                        tmpItem01 = CInt(Mid(ls, 1, 1))
                                        tmpItem02 = CInt(Mid(ls, 2, 1))
                                        tmpItem03 = CInt(Mid(ls, 3, 1))
                                    Catch ex As Exception
                                    End Try

                                    ls = ""
                                    If tmpItem01 = 2 Then
                                        ls = ls & "A"
                                    ElseIf tmpItem01 = 3 Then
                                        ls = ls & "B"
                                    ElseIf tmpItem01 = 4 Then
                                        ls = ls & "G"
                                    End If

                                    If tmpItem02 = 1 Then
                                        If ls <> "" Then ls = ls & ", "
                                        ls = ls & "0"
                                    End If

                                    If tmpItem03 = 1 Then
                                        If ls <> "" Then ls = ls & ", "
                                        ls = ls & "Globaal"
                                    End If
                                End If
                                ExporteerDatabase.AddField(oNewRow, "Type", ls, giDatabaseLengthType)

                                'Projectgegevens

                                'Status (Fase)
                                ExporteerDatabase.AddField(oNewRow, "Status", gsProjectFase, giDatabaseLengthStatus)

                                'Opdrachtgever
                                ExporteerDatabase.AddField(oNewRow, "Opdrachtgever", gsOpdrachtgeverNaam, giDatabaseLengthOpdrachtgever)

                                'Locatie
                                ExporteerDatabase.AddField(oNewRow, "Locatie", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, RALVORIA_Asbestos_Functions.GetLocationAddress_Return.gs100_Location_And_Postalcode), giDatabaseLengthLocatie)), 50)

                                'Plaats
                                ExporteerDatabase.AddField(oNewRow, "Plaatsnaam", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, RALVORIA_Asbestos_Functions.GetLocationAddress_Return.gs500_place_name), giDatabaseLengthPlaatsnaam)), 50)

                                'Inventarisatieplan (onderzoeksmethode) mbv globale lijst
                                ExporteerDatabase.AddField(oNewRow, "InvPlan", Trim(Left(gsInvestigationPlan(giInvestigationPlanSelected).Overview, giDatabaseLengthInvPlan)), 50)
                                ExporteerDatabase.AddField(oNewRow, "InvPlanCode", Trim(Left(gsInvestigationPlan(giInvestigationPlanSelected).UniqueID, giDatabaseLengthInvPlan)), 50)

                                ' An exception here or anywhere in the loop leaves the rows edited
                                ' so far only in memory. They are dropped when the catch jumps
                                ' past Update.
                                If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                                    'Pre2017
                                    ExporteerDatabase.AddField(oNewRow, "Pre2017", "1", 50)

                                    'Complex inventarisatieplan
                                    ExporteerDatabase.AddField(oNewRow, "Complex", "", 10)  'uit gebruik
                                Else
                                    'Pre2017
                                    ExporteerDatabase.AddField(oNewRow, "Pre2017", "0", 50)

                                    'Complex inventarisatieplan
                                    If gbComplex Then
                                        ExporteerDatabase.AddField(oNewRow, "Complex", "X", 10)
                                    Else
                                        ExporteerDatabase.AddField(oNewRow, "Complex", "", 10)
                                    End If
                                End If


                                'Inspecteur
                                ExporteerDatabase.AddField(oNewRow, "Inspecteur", gsNaamInspecteurs, giDatabaseLengthInspecteur)

                                'Rapporteur
                                ExporteerDatabase.AddField(oNewRow, "Rapporteur", gsAuteur, giDatabaseLengthRapporteur)

                                'Het APR bestand
                                oNewRow("APRFileLocation") = gsDirProjectAktueel

                                'Archief
                                oNewRow("Archief") = lsArchive


                                '--------------------------------------------------------------------------------------------

                                'Startdatum
                                ExporteerDatabase.AddField(oNewRow, "Startdatum", Algemeen.STARTDATE, giDatabaseLengthStartdatum)

                                'Rapportagedatum
                                ExporteerDatabase.AddField(oNewRow, "Rapportagedatum", gsRepdate, giDatabaseLengthRapportagedatum)

                                'LAVS-Zaaknummer
                                ExporteerDatabase.AddField(oNewRow, "LAVSZaaknummer", gsLAVSZaaknummer.ToUpper.Trim, 50)

                            End If

                        Next

                    End If

                Catch
                    ' In Taldato modes 1 and 2 the message is suppressed, but code 4 is still
                    ' returned.
                    If gsyriLinrMode = "1" Or gsyriLinrMode = "2" Then

                    Else
                        MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR04).", MsgBoxStyle.Information, gsSoftwareNaam)
                    End If

                    ' Jumping to Sluitaf skips Update, so partial edits made before the exception
                    ' are discarded along with the DataSet.
                    lkkabel = 4    '4 = toevoegen velden gaat niet goed
                    GoTo Sluitaf

                End Try

                'De Database bijwerken
                '-----------------------
                Try
                    ' Update sends an UPDATE for each modified row through the builder's generated
                    ' commands. The exception text is appended to the message on failure.
                    oDA.Update(oDS)

                Catch ex As Exception
                    MsgBox("Het aanmaken van een nieuwe database met projectgegevens gaat fout! Overzicht kan niet getoond worden (ERR05: " & ex.Message & ").", MsgBoxStyle.Information, gsSoftwareNaam)
                    lkkabel = 5     '5 = bijwerken database gaat fout
                End Try
            End If

' All outcomes, including the count returned for CHECK, pass through this cleanup before the lock
' is released.
Sluitaf:    'Administratie
            '---------------
            oDS.Dispose()
            oConnection.Close()

            oCommand.Dispose()
            oDA.Dispose()

        End SyncLock

        System.Windows.Forms.Cursor.Current = Cursors.Default
        Application.DoEvents()
        Return lkkabel
    End Function

    ''' <summary>
    ''' Opens the shared oConnection and retries until Open succeeds, logging each error only
    ''' through ToDump. For the first five seconds, attempts follow each other with no pause. After
    ''' that, the source is shown once on the active splash screen, and every later attempt is
    ''' followed by a five-second wait.
    ''' </summary>
    Public Sub dbOpenConnection(lsSource As String)
        Dim lbDatabaseOK As Boolean = False, lbRestore_splash As Boolean = False
        Dim tmStartdatabase As DateTime = DateTime.Now

        ' The loop has no attempt limit, so it returns only once oConnection.Open has succeeded.
        While Not lbDatabaseOK

            ' This compares the total elapsed time in seconds. Once it exceeds 5, the source is
            ' shown on whichever splash screen is active, and the flag keeps that from happening a
            ' second time.
            If Not lbRestore_splash And DateTime.Now.Subtract(tmStartdatabase).TotalSeconds > 5 Then
                lbRestore_splash = True
                ' An empty gsTypeOfSplash means the cloud report splash, which is updated only
                ' while visible. NEWBATCH uses the badge variant of the application splash, and
                ' any other value uses the plain one.
                If gsTypeOfSplash = "" Then
                    If frmSplashCloudRapportage.Visible Then
                        frmSplashCloudRapportage.StatusText(TEKST(50) & " " & lsSource)
                    End If
                Else
                    If gsTypeOfSplash = "NEWBATCH" Then
                        gsRALVORIAApplications.SplashScreenBadgeSetProgress(TEKST(50) & " " & lsSource)
                    Else
                        gsRALVORIAApplications.SplashScreenSetProgress(TEKST(50) & " " & lsSource)
                    End If
                End If
            End If

            Try
                ' Each routine in this module closes the connection at its cleanup label, so this
                ' Open starts from a closed connection on the next call.
                oConnection.Open()
                lbDatabaseOK = True
            Catch ex As Exception
                ToDump("dbOpenConnection FOUT=" & ex.Message)
            End Try

            If lbRestore_splash Then
                ' Ten 500 ms sleeps with DoEvents between them give a five-second wait during
                ' which the splash stays responsive. This wait also runs after the attempt that
                ' finally succeeds.
                For iSeconds As Integer = 1 To 10
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Next
            End If

        End While

    End Sub
End Module
