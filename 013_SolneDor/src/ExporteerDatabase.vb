' Exports the asbestos inspection held in this program's global variables to an external Jet
' (.mdb) database or a file DSN. ExporteerResultatenDatabase is the entry point. It reads a small
' .INFOPRJ sidecar file that remembers the project and client IDs from an earlier export, then
' updates or inserts the Project and Klant rows and links them in Koppel_Klant_Project. Next it
' deletes the project's previous detail rows and rewrites Algemeen plus the room, object, sample
' and analysis-result hierarchy. OpenConnectionDatabase only sets the shared connExport connection
' string, AddField writes truncated values into a DataRow and skips columns it cannot set, and
' SchrijfInfoFile records the IDs in use. Each new ID is read back as MAX of the key column
' directly after its insert, so every insert must be followed by that query before the next insert
' into the same table.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing.Graphics
Imports System.Data.OleDb
Imports RALVORIA.General
Imports RALVORIA.Smart
Imports System.Data.SqlClient

Module ExporteerDatabase

    ''' <summary>
    ''' Filled in by OpenConnectionDatabase, either from the DRIVER= line of a .dsn file or as
    ''' "MDB". Once it is non-empty, later calls leave it unchanged, so the type detected on the
    ''' first connection sticks for the rest of the session.
    ''' </summary>
    Public gsDatabaseType As String
    ''' <summary>
    ''' Shared by every command in this module and also used as the SyncLock object. It is never
    ''' opened explicitly: DataAdapter.Fill and Update open a closed connection and close it again
    ''' afterwards, so each statement below runs on its own open and close.
    ''' </summary>
    Dim connExport As New OleDbConnection
    ''' <summary>
    ''' Re-entry flag. The export calls Application.DoEvents many times, so a UI event can call the
    ''' export again on the same thread. SyncLock is re-entrant for the thread that already holds
    ''' the lock, so this flag is what turns such a nested call into an immediate return.
    ''' </summary>
    Dim mbExportBezig As Boolean

    ''' <summary>
    ''' Runs the whole export in a fixed order: project, client, link, sidecar file, deletion of old
    ''' detail rows, Algemeen, and then rooms with their objects, samples and results. Every failure
    ''' shows a message with an ERRnn code and jumps to Exit_All. Because each step writes through
    ''' its own adapter call, rows written by earlier steps stay in the database when a later step
    ''' aborts.
    ''' </summary>
    Public Sub ExporteerResultatenDatabase()

        Dim lsProjectID, lsKlantID As String
        Dim lsSQL As String
        Dim liSQLReturnValue As Integer
        Dim liErr As Integer
        Dim lsFields As String
        Dim lsValues As String
        Dim lsTemp As String
        '
        Dim laDatabaseItems As OleDbCommand
        Dim ds As DataSet
        Dim oleDa As OleDbDataAdapter
        '
        Dim fnum As Integer
        Dim lbOK As Boolean
        Dim i As Integer
        Dim lsResult As String
        Dim lsProjectID1 As String
        '
        Dim lsRuimteID As String
        Dim liRuimteLoop As Integer
        Dim liObjectLoop As Integer
        Dim lsObjectID As String
        Dim lsMonsterID As String
        Dim lsRuimteExportType As String
        Dim liAnalyseMonsterLoop As Integer
        Dim liAnalyseResultLoop As Integer
        '
        Dim RowID As String
        Dim DataRowRow As DataRow
        '
        Dim liConclusieLoop As Integer
        Dim lsConclusieCode As String
        Dim lsConclusieTekst As String
        Dim lsTemp2 As String
        Dim lsMonsterCode As String
        Dim lsTypeMonster As String
        Dim lsMeetwaarde As String
        Dim lstempString As String
        Dim liMonsterLoop As Integer
        '
        Dim lsAanmaakResultaat As String
        Dim lstempString1 As String
        Dim lsKlantExportVeld As String
        '
        Dim liResultLoop As Integer

        Dim InfoForm As TcpVoortgang

        Dim z(14) As String

        Dim xtb As TextBox = Nothing

        ' Returns without any message while an earlier call is still busy.
        If mbExportBezig Then
            Exit Sub
        End If

        ' Checks that the configured path (an .mdb or a .dsn file, see OpenConnectionDatabase)
        ' exists as a file. This happens before any UI or database work, so a missing
        ' configuration changes nothing.
        If File.Exists(gsAsbestExporteerDatabaseResults) = False Then
            MsgBox("Database voor export van Resultaten Asbest inspecties is niet geconfigureerd, bestaat niet of is niet beschikbaar. Import niet uit te voeren. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, gsSoftwareNaam)
            Exit Sub
        End If

        ' Both VALIDEERSCRCOMS calls share liErr. The export only goes on if liErr is not 1 after
        ' the second call.
        VALIDEERSCRCOMS(11, RECCODE, RECCODEUK, REQRUB, z, liErr, "", xtb)
        VALIDEERSCRCOMS(12, RECCODE, RECCODEUK, REQRUB, z, liErr, "", xtb)

        If liErr = 1 Then
            Exit Sub
        End If

        ANLOADED = True

        lsProjectID = ""
        lsKlantID = ""
        Dim xn As String
        Dim xn2 As String
        ' xn becomes the loaded project's file name without its folder and extension, for example
        ' "C:\Proj\Huis12.apr" gives "Huis12". The sidecar file is then gsDirProjectAktueel &
        ' "Huis12.INFOPRJ". The name must contain a "." after its last backslash for the second
        ' Substring to work.
        xn = gsAPRFilenaam.Substring(gsAPRFilenaam.LastIndexOf("\") + 1)
        xn = xn.Substring(0, xn.LastIndexOf("."))
        Dim lsExportDB_UNC As String = ""
        ' The sidecar holds three lines in the order SchrijfInfoFile writes them: project ID,
        ' client ID and export database path. A read error is swallowed, so any lines not reached
        ' keep their initial empty value. Finally makes sure the file number is released.
        If File.Exists(gsDirProjectAktueel & xn & ".INFOPRJ") Then
            fnum = FreeFile()
            liErr = 0
            Try
                FileOpen(fnum, gsDirProjectAktueel & xn & ".INFOPRJ", OpenMode.Input)
                lsProjectID = LineInput(fnum)
                lsKlantID = LineInput(fnum)
                lsExportDB_UNC = LineInput(fnum)
            Catch ex As Exception
            Finally
                FileClose(fnum)
            End Try
        End If

        Dim llIDWaarde As Long
        ' Normalises each stored ID through Long.TryParse, so " 0042" becomes "42" and anything
        ' non-numeric or missing becomes empty. As a result, only an integer's text ends up in the
        ' SQL strings built from these IDs.
        If Long.TryParse(lsProjectID, llIDWaarde) Then
            lsProjectID = llIDWaarde.ToString()
        Else
            lsProjectID = ""
        End If
        If Long.TryParse(lsKlantID, llIDWaarde) Then
            lsKlantID = llIDWaarde.ToString()
        Else
            lsKlantID = ""
        End If

        'Als de projectid en/of klantid nog niet bekend zijn
        If lsProjectID = "" Then
            ' An unknown project ID also discards the client ID. Both rows are then created as
            ' new, even if the sidecar held a client ID.
            lsProjectID = "-1"
            lsKlantID = "-1"
        End If

        ' Stored IDs are only kept if the sidecar was written for the same export database. The
        ' comparison uses the file name alone, ignoring case and folder, so "\\srv\a\Res.mdb" and
        ' "D:\Res.MDB" count as the same database. On a mismatch, both IDs are reset and the
        ' sidecar is deleted, so it is rewritten with the new IDs later on. When the third line is
        ' empty, no comparison is made and the stored IDs stand.
        If lsProjectID <> "-1" And lsExportDB_UNC <> "" Then
            lsExportDB_UNC = lsExportDB_UNC.Substring(lsExportDB_UNC.LastIndexOf("\") + 1)
            xn2 = gsAsbestExporteerDatabaseResults.Substring(gsAsbestExporteerDatabaseResults.LastIndexOf("\") + 1)
            If UCase(xn2) <> UCase(lsExportDB_UNC) Then
                lsProjectID = "-1"
                lsKlantID = "-1"
                File.Delete(gsDirProjectAktueel & xn & ".INFOPRJ")
            End If

        End If

        ' With an ID of "-1" this query returns no row unless a Project row really has ID -1. The
        ' empty table still carries the column schema that NewRow needs below.
        lsSQL = "Select * From Project Where ID=" & lsProjectID
        ' Every query in this routine gets a fresh command, DataSet and adapter bound to
        ' connExport. Only the objects from the last query are disposed at Exit_All.
        laDatabaseItems = New OleDbCommand(lsSQL)
        ds = New DataSet
        oleDa = New OleDbDataAdapter

        'Open de database met Projectinformatie
        ToDump("LoadDBItems Open de database met liftinformatie")
        '
        mbExportBezig = True
        Try
        ' Serialises with any other thread that locks connExport, so both cannot swap its
        ' connection string mid-export.
        SyncLock connExport
            ' The liErr returned here is next read at the MAX(ID) lookups. A value of 1 skips
            ' those lookups, and a new project then stops at the "-1" check further down.
            OpenConnectionDatabase(gsAsbestExporteerDatabaseResults, liErr)
            '
            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            ' The command builder produces the INSERT and UPDATE statements that oleDa.Update
            ' uses, derived from the SELECT *. It attaches to the adapter passed in, which is why
            ' a new builder is created each time oleDa is replaced.
            Dim objCBproject As OleDbCommandBuilder = New OleDbCommandBuilder(oleDa)
            '
            Try
                ' A failure here, such as an unreachable file or a bad connection string, is the
                ' first point where connection problems show up (ERR01).
                oleDa.Fill(ds)
            Catch ex As Exception
                MsgBox("Database voor het exporteren van de resultaten is niet te openen! Neem contact op met uw helpdesk (ERR01)", MsgBoxStyle.Information, gsSoftwareNaam)
                GoTo Exit_All
            End Try

            Dim lbUpdateControl(2) As Boolean
            ' The progress window is TopMost and shown non-modally. The DoEvents and short Sleep
            ' calls after each label change give it a chance to repaint while this loop holds the
            ' UI thread.
            InfoForm = New TcpVoortgang
            Dim lsNieuwEntry As Short = 0

            InfoForm.lblTekst.Text = "Start Export resultaten"
            InfoForm.lblTekstSub.Text = ""
            InfoForm.lblTekstSub.Visible = True
            InfoForm.ProgressBarDownload.Visible = False
            InfoForm.TopMost = True
            InfoForm.Show()

            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()

            InfoForm.lblTekstSub.Text = "Exporteer projectgegevens"
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            ' A found row confirms the stored ID. If no row is found, a stored ID that no longer
            ' exists is treated as a new project: the client is reset as well, and the sidecar is
            ' deleted so it gets rewritten with fresh IDs.
            If ds.Tables(0).Rows.Count > 0 Then
                lsProjectID = ds.Tables(0).Rows.Item(0)("ID").ToString
            Else
                lsProjectID = "-1"
                lsKlantID = "-1"
                File.Delete(gsDirProjectAktueel & xn & ".INFOPRJ")
            End If

            Try
                ' Only a brand-new row gets empty ProjectNummer, Naam, Omschrijving, Gebruiker and
                ' Telefoon values. An existing row keeps what is already in those columns, while
                ' the columns set below are overwritten from the current project on every export.
                If lsProjectID = "-1" Then
                    DataRowRow = ds.Tables(0).NewRow
                    DataRowRow.Item("ProjectNummer") = ""
                    DataRowRow.Item("Naam") = ""
                    DataRowRow.Item("Omschrijving") = ""
                    DataRowRow.Item("Gebruiker") = ""
                    DataRowRow.Item("Telefoon") = ""
                Else
                    DataRowRow = ds.Tables(0).Rows.Item(0)
                End If
                DataRowRow.Item("Projectcode") = gsProjnaam
                DataRowRow.Item("Adres") = gsLocationStreet
                DataRowRow.Item("AdresPostcode") = gsPostcodeLokatie
                DataRowRow.Item("Plaats") = gsPlaatsnaam
                DataRowRow.Item("LocatieX") = gsXCoordAlg
                DataRowRow.Item("LocatieY") = gsYCoordAlg
                DataRowRow.Item("Gemeente") = gsGemeente
                ' AddField is used for Complexcode so that a database without this column still
                ' exports, because AddField ignores the error.
                AddField(DataRowRow, "Complexcode", gsComplexcode)
                If lsProjectID = "-1" Then
                    ds.Tables(0).Rows.Add(DataRowRow)
                End If
            Catch ex As Exception
                ' For an existing row, an error while filling it is ignored and the update goes
                ' ahead with the columns already set. Only a new row aborts the export.
                If lsProjectID = "-1" Then
                    MsgBox("De bijgewerkte/nieuwe record kan niet weggeschreven worden in de tabel Project! Neem contact op met uw helpdesk (ERR03).", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End If
            End Try

            Try
                ' Sends either an INSERT for the added row or an UPDATE for the changed existing
                ' row, using the command builder's statements.
                oleDa.Update(ds)
            Catch ex As Exception
                MsgBox("De bijgewerkte/nieuwe record kan niet weggeschreven worden in de tabel Project! Neem contact op met uw helpdesk (ERR03).", MsgBoxStyle.Information, gsSoftwareNaam)
                FileClose(fnum)
                GoTo Exit_All
            End Try

            ' Reads back the ID of the row just inserted as the highest ID in the table. For
            ' example, with IDs 1 to 17 already present, the new row gets 18 and lsProjectID
            ' becomes "18". This relies on the new row receiving the largest ID.
            If liErr = 0 And lsProjectID = "-1" Then
                'change the SQL and perform new query

                lsSQL = "select MAX(ID) as Maximum from Project"
                laDatabaseItems = New OleDbCommand(lsSQL)
                ds = New DataSet
                oleDa = New OleDbDataAdapter

                laDatabaseItems.CommandType = CommandType.Text
                laDatabaseItems.Connection = connExport
                oleDa.SelectCommand = laDatabaseItems
                objCBproject = New OleDbCommandBuilder(oleDa)
                Try
                    oleDa.Fill(ds)
                Catch ex As Exception
                    MsgBox("Maximum waarde voor ID in tabel Project kan niet bepaald! Neem contact op met uw helpdesk (ERR02)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End Try

                If ds.Tables(0).Rows.Count = 1 Then
                    lsProjectID = ds.Tables(0).Rows.Item(0).Item("Maximum")
                End If
            End If

            ' Stops here if no usable project ID was found, because every later row is keyed on
            ' it.
            If lsProjectID = "-1" Or lsProjectID = "" Then
                MsgBox("ID van het nieuwe project is niet te bepalen of er is geen nieuw project aan te maken! Export wordt afgebroken", MsgBoxStyle.Information, gsSoftwareNaam)
                GoTo Exit_All
            End If

            InfoForm.lblTekstSub.Text = "Exporteer Klantgegevens"
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            'Haal de klantgegevens op die moeten worden opgeslagen
            If lsKlantID = "" Then
                ' Turns an empty client ID into "-1", so that the query below returns no row and a
                ' new client is created.
                lsKlantID = "-1"
            End If
            lsSQL = "Select * From Klant Where ID_Klant=" & lsKlantID
            laDatabaseItems = New OleDbCommand(lsSQL)
            ds = New DataSet
            oleDa = New OleDbDataAdapter

            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            objCBproject = New OleDbCommandBuilder(oleDa)
            Try
                oleDa.Fill(ds)
            Catch ex As Exception
                MsgBox("Relatie tabel kan niet geopend worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR04)", MsgBoxStyle.Information, gsSoftwareNaam)
                GoTo Exit_All
            End Try

            ' A stored client ID that is not found is treated as a new client, and the sidecar is
            ' deleted so it gets rewritten with the new ID.
            If ds.Tables(0).Rows.Count > 0 Then
                lsKlantID = ds.Tables(0).Rows.Item(0).Item("ID_Klant")
            Else
                lsKlantID = "-1"
                File.Delete(gsDirProjectAktueel & xn & ".INFOPRJ")
            End If
            Try
                ' Postcode, Telefoon_Cont and Email_Cont are cleared only for a new client. The
                ' other columns are refreshed from the current project on every export.
                If lsKlantID = "-1" Then
                    DataRowRow = ds.Tables(0).NewRow
                    DataRowRow.Item("Postcode") = ""
                    DataRowRow.Item("Telefoon_Cont") = ""
                    DataRowRow.Item("Email_Cont") = ""
                Else
                    DataRowRow = ds.Tables(0).Rows.Item(0)
                End If
                DataRowRow.Item("Klantnummer") = gsKlantNummer
                DataRowRow.Item("Bedrijf") = gsKlantBedNaam
                DataRowRow.Item("TelefoonBedrijf") = gsTelefoon
                DataRowRow.Item("Correspondentie_adres") = gsKlantAdres
                DataRowRow.Item("Plaats") = gsKlantPostcode
                ' The three name parts are joined with single spaces and not trimmed, so an empty
                ' title leaves a leading space.
                DataRowRow.Item("Contactpersoon") = gsContTitle & " " & gsContFore & " " & gsContLast
                AddField(DataRowRow, "Email", gsKlantEmail)
                AddField(DataRowRow, "Afdeling", gsKlantAfdeling)
                If lsKlantID = "-1" Then
                    ds.Tables(0).Rows.Add(DataRowRow)
                End If
            Catch ex As Exception
            End Try

            Try
                oleDa.Update(ds)
            Catch ex As Exception
                MsgBox("De bijgewerkte/nieuwe record kan niet weggeschreven worden in de tabel Klant! Neem contact op met uw helpdesk (ERR05).", MsgBoxStyle.Information, gsSoftwareNaam)
                FileClose(fnum)
                GoTo Exit_All
            End Try

            ' Same MAX read-back as for the project, now applied to ID_Klant.
            If liErr = 0 And lsKlantID = "-1" Then
                'change the SQL and perform new query

                lsSQL = "select MAX(ID_Klant) As Maximum from Klant"
                laDatabaseItems = New OleDbCommand(lsSQL)
                ds = New DataSet
                oleDa = New OleDbDataAdapter

                laDatabaseItems.CommandType = CommandType.Text
                laDatabaseItems.Connection = connExport
                oleDa.SelectCommand = laDatabaseItems
                objCBproject = New OleDbCommandBuilder(oleDa)
                Try
                    oleDa.Fill(ds)
                Catch ex As Exception
                    MsgBox("Maximum waarde voor ID in tabel Klant kan niet bepaald! Neem contact op met uw helpdesk (ERR06)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End Try

                If ds.Tables(0).Rows.Count = 1 Then
                    lsKlantID = ds.Tables(0).Rows.Item(0).Item("Maximum")
                End If
            End If

            'Koppel Klant en Project
            If lsKlantID <> "" Then
                ' An existing link row for this project only gets its ID_Klant replaced; if there
                ' are several such rows, only the first is changed. Without a link row, a new one
                ' is inserted.
                lsSQL = "Select * From Koppel_Klant_Project Where ID_Proj=" & lsProjectID
                laDatabaseItems = New OleDbCommand(lsSQL)
                ds = New DataSet
                oleDa = New OleDbDataAdapter

                laDatabaseItems.CommandType = CommandType.Text
                laDatabaseItems.Connection = connExport
                oleDa.SelectCommand = laDatabaseItems
                objCBproject = New OleDbCommandBuilder(oleDa)
                Try
                    oleDa.Fill(ds)
                Catch ex As Exception
                    MsgBox("Maximum waarde voor ID in tabel Klant kan niet bepaald! Neem contact op met uw helpdesk (ERR06)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End Try

                lbOK = False
                If ds.Tables(0).Rows.Count > 0 Then
                    ds.Tables(0).Rows.Item(0).Item("ID_Klant") = lsKlantID
                    Try
                        oleDa.Update(ds)
                    Catch ex As Exception
                        MsgBox("De bijgewerkte record kan niet weggeschreven worden in de tabel Koppel_Klant_Project! Neem contact op met uw helpdesk.", MsgBoxStyle.Information, gsSoftwareNaam)
                        GoTo Exit_All
                    End Try
                    lbOK = True
                End If
                If lbOK = False Then
                    ' The INSERT is run through the adapter's Fill. A statement without a result
                    ' set still executes; it simply adds no table to ds. The DELETE and INSERT
                    ' statements further down use the same pattern.
                    lsSQL = "insert into Koppel_Klant_Project (ID_Proj,ID_Klant) VALUES (" & lsProjectID & "," & lsKlantID & ")"
                    laDatabaseItems = New OleDbCommand(lsSQL)
                    ds = New DataSet
                    oleDa = New OleDbDataAdapter

                    laDatabaseItems.CommandType = CommandType.Text
                    laDatabaseItems.Connection = connExport
                    oleDa.SelectCommand = laDatabaseItems
                    objCBproject = New OleDbCommandBuilder(oleDa)
                    Try
                        oleDa.Fill(ds)
                    Catch ex As Exception
                        MsgBox("Maximum waarde voor ID in tabel Klant kan niet bepaald! Neem contact op met uw helpdesk (ERR06)", MsgBoxStyle.Information, gsSoftwareNaam)
                        GoTo Exit_All
                    End Try
                End If
            End If

            ' The sidecar is only written when it does not exist: on a first export, or after it
            ' was deleted because the IDs were reset or not found. It stores the IDs now in use,
            ' so the next export updates these same rows.
            If File.Exists(gsDirProjectAktueel & xn & ".INFOPRJ") = False Then
                SchrijfInfoFile(gsDirProjectAktueel & xn & ".INFOPRJ", lsProjectID, lsKlantID, gsAsbestExporteerDatabaseResults)
            End If

            ' giNrRecord1 is the number of rooms and the bound of the room loop below. With zero
            ' rooms, the export ends before the deletions, so this project's previous rooms,
            ' objects, samples, results and Algemeen rows stay in the database.
            If giNrRecord1 = 0 Then
                InfoForm.lblTekstSub.Text = "Export gereed!"
                Application.DoEvents()
                Threading.Thread.Sleep(500)
                InfoForm.Close()
                InfoForm.Dispose()
                InfoForm = Nothing
                MsgBox("Export gereed, geen ruimten en objecten te exporteren!", MsgBoxStyle.Information, gsSoftwareNaam)
                GoTo Exit_All
            End If

            InfoForm.lblTekstSub.Text = "Bewerk bestaande data"
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            'Verwijder reeds bestaande ruimten, objecten en monsters/analyses uit de database
            lsSQL = "DELETE * FROM Ruimte Where ID_Project=" & lsProjectID
            laDatabaseItems = New OleDbCommand(lsSQL)
            ds = New DataSet
            oleDa = New OleDbDataAdapter

            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            objCBproject = New OleDbCommandBuilder(oleDa)
            Try
                oleDa.Fill(ds)
            Catch ex As Exception
            End Try

            lsSQL = "DELETE * FROM Objecten Where ID_Project=" & lsProjectID
            laDatabaseItems = New OleDbCommand(lsSQL)
            ds = New DataSet
            oleDa = New OleDbDataAdapter

            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            objCBproject = New OleDbCommandBuilder(oleDa)
            Try
                oleDa.Fill(ds)
            Catch ex As Exception
            End Try

            lsSQL = "DELETE * FROM Monsters Where ID_Project=" & lsProjectID
            laDatabaseItems = New OleDbCommand(lsSQL)
            ds = New DataSet
            oleDa = New OleDbDataAdapter

            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            objCBproject = New OleDbCommandBuilder(oleDa)
            Try
                oleDa.Fill(ds)
            Catch ex As Exception
            End Try

            lsSQL = "DELETE * FROM Analyseresultaten Where ID_Project=" & lsProjectID
            laDatabaseItems = New OleDbCommand(lsSQL)
            ds = New DataSet
            oleDa = New OleDbDataAdapter

            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            objCBproject = New OleDbCommandBuilder(oleDa)
            Try
                oleDa.Fill(ds)
            Catch ex As Exception
            End Try

            lsSQL = "DELETE * FROM Algemeen Where ID_Project=" & lsProjectID
            laDatabaseItems = New OleDbCommand(lsSQL)
            ds = New DataSet
            oleDa = New OleDbDataAdapter

            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            objCBproject = New OleDbCommandBuilder(oleDa)
            Try
                oleDa.Fill(ds)
            Catch ex As Exception
            End Try

            'Exporteer algemene resultaten
            InfoForm.lblTekstSub.Text = "Exporteer algemene resultaten"
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            ' After the delete above, this query normally returns no rows. It only serves to get
            ' the column schema and a table for the new Algemeen row.
            lsSQL = "select * from Algemeen where ID_Project=" & lsProjectID
            laDatabaseItems = New OleDbCommand(lsSQL)
            ds = New DataSet
            oleDa = New OleDbDataAdapter

            laDatabaseItems.CommandType = CommandType.Text
            laDatabaseItems.Connection = connExport
            oleDa.SelectCommand = laDatabaseItems
            objCBproject = New OleDbCommandBuilder(oleDa)
            Try
                oleDa.Fill(ds)
            Catch ex As Exception
                MsgBox("Tabel Algemeen kan niet geopend worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR07)", MsgBoxStyle.Information, gsSoftwareNaam)
                GoTo Exit_All
            End Try
            Try
                DataRowRow = ds.Tables(0).NewRow()
                DataRowRow.Item("ID_Project") = lsProjectID

                lsTemp = ""
                ' The first character of gsTypenInventarisatieUitgevoerd chooses one of "2" = Type
                ' A, "3" = Type B or "4" = Type G, so at most one of these three applies. A second
                ' character of "1" adds Type 0. A and G get "(onvolledig)" when
                ' gsInventarisatieVolledig is "0" or "2", and "(volledig)" otherwise.
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then
                    lsTemp = lsTemp & "Type A"
                    If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Then
                        lsTemp = lsTemp & " (onvolledig)"
                    Else
                        lsTemp = lsTemp & " (volledig)"
                    End If
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then
                    If lsTemp <> "" Then
                        lsTemp = lsTemp & ", "
                    End If
                    lsTemp = lsTemp & "Type B"
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then
                    If lsTemp <> "" Then
                        lsTemp = lsTemp & ", "
                    End If
                    lsTemp = lsTemp & "Type G"
                    If gsInventarisatieVolledig = "0" Or gsInventarisatieVolledig = "2" Then
                        lsTemp = lsTemp & " (onvolledig)"
                    Else
                        lsTemp = lsTemp & " (volledig)"
                    End If
                End If

                If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then
                    If lsTemp <> "" Then
                        lsTemp = lsTemp & ", "
                    End If
                    lsTemp = lsTemp & "Type 0"
                End If

                ' Replaces the last ", " with the TEKST(5) text between spaces. For example, in
                ' "Type A (volledig), Type 0" the ", " starts at position 18. The result is the
                ' first 17 characters, "Type A (volledig)", then " ", TEKST(5), " ", and finally
                ' "Type 0".
                If InStrRev(lsTemp, ", ") > 0 Then
                    lsTemp = Left(lsTemp, InStrRev(lsTemp, ", ") - 1) & _
                              " " & _
                              AlgemeenGebruiktAsbestSoftware.TEKST(5) & _
                              " " & _
                              Mid(lsTemp, InStrRev(lsTemp, ", ") + 2)
                End If
                AddField(DataRowRow, "TypeInventarisatie", lsTemp)
                AddField(DataRowRow, "KorteOmschrijving", gsProjectOmschrijvingKort)

                ' Wraps the stored code list in pipes so that "|n|" only matches whole codes. For
                ' example, "1|3" becomes "|1|3|", which matches codes 1 and 3, while a code 13
                ' would match neither. The texts are added in code order 1 to 5, whatever the
                ' input order.
                lsTemp = gsOmvangInspectie
                'Als de omvang van het onderzoek is ingevuld dan nog een laatste laatje bij plaatsen
                If lsTemp <> "" Then
                    If Right(lsTemp, 1) <> "|" Then
                        lsTemp = lsTemp & "|"
                    End If
                    If Left(lsTemp, 1) <> "|" Then
                        lsTemp = "|" & lsTemp
                    End If
                End If

                lsTemp2 = ""
                'OmvangOnderzoek
                If InStr(lsTemp, "|1|") > 0 Then
                    If lsTemp2 <> "" Then
                        lsTemp2 = lsTemp2 & ", "
                    End If
                    lsTemp2 = lsTemp2 & "Gehele gebouw of object"
                End If
                If InStr(lsTemp, "|2|") > 0 Then
                    If lsTemp2 <> "" Then
                        lsTemp2 = lsTemp2 & ", "
                    End If
                    lsTemp2 = lsTemp2 & "Gedeelte van gebouw of object"
                End If
                If InStr(lsTemp, "|3|") > 0 Then
                    If lsTemp2 <> "" Then
                        lsTemp2 = lsTemp2 & ", "
                    End If
                    lsTemp2 = lsTemp2 & "Representatieve steekproef (bijvoorbeeld bij flatgebouwen, 10% voor vergunning)"
                End If
                If InStr(lsTemp, "|4|") > 0 Then
                    If lsTemp2 <> "" Then
                        lsTemp2 = lsTemp2 & ", "
                    End If
                    lsTemp2 = lsTemp2 & "Aanvulling op representatieve steekproef"
                End If
                If InStr(lsTemp, "|5|") > 0 Then
                    If lsTemp2 <> "" Then
                        lsTemp2 = lsTemp2 & ", "
                    End If
                    lsTemp2 = lsTemp2 & "Onvoorzien aanwezig asbest"
                End If

                ' A length of -1 tells AddField to skip truncation and trimming, which is used for
                ' long text columns.
                AddField(DataRowRow, "OmvangOnderzoek", lsTemp2, -1)

                ' The meaning of gsRisicoBeoordeling depends on gsProjectNEN2991. With "1" there
                ' are four options; otherwise there are two, and code "2" then maps to the
                ' gebruiksfase text instead of "alleen Potentiele". Any other code writes an empty
                ' value.
                If gsProjectNEN2991 = "1" Then
                    If gsRisicoBeoordeling = "1" Then
                        AddField(DataRowRow, "RisicoBeoordeling", "Risicobeoordeling ten behoeve van sloop en verbouw (SMA-rt), Potentiele en Actuele blootstelling", 100)
                    ElseIf gsRisicoBeoordeling = "2" Then
                        AddField(DataRowRow, "RisicoBeoordeling", "Risicobeoordeling ten behoeve van sloop en verbouw (SMA-rt), alleen Potentiele blootstelling", 100)
                    ElseIf gsRisicoBeoordeling = "3" Then
                        AddField(DataRowRow, "RisicoBeoordeling", "Risicobeoordeling ten behoeve van sloop en verbouw (SMA-rt), alleen Actuele blootstelling", 100)
                    ElseIf gsRisicoBeoordeling = "4" Then
                        AddField(DataRowRow, "RisicoBeoordeling", "Risicobeoordeling in gebruiksfase (NEN 2991:2005)", 100)
                    Else
                        AddField(DataRowRow, "RisicoBeoordeling", "", 100)
                    End If
                Else
                    If gsRisicoBeoordeling = "1" Then
                        AddField(DataRowRow, "RisicoBeoordeling", "Risicobeoordeling ten behoeve van sloop en verbouw (SMA-rt)", 100)
                    ElseIf gsRisicoBeoordeling = "2" Then
                        AddField(DataRowRow, "RisicoBeoordeling", "Risicobeoordeling in gebruiksfase (NEN 2991:2005)", 100)
                    Else
                        AddField(DataRowRow, "RisicoBeoordeling", "", 100)
                    End If
                End If

                lsTemp2 = ""
                ' Code "9" takes the free text from gsOnderwerpInspectieAnders. Any code not
                ' listed leaves the field empty.
                Select Case gsOnderwerpInspectie
                    Case "1"
                        lsTemp2 = "Object"
                    Case "2"
                        lsTemp2 = "Bouwwerk"
                    Case "3"
                        lsTemp2 = "Bouwkundige eenheid"
                    Case "4"
                        lsTemp2 = "Deel van een bouwkundige eenheid"
                    Case "9"
                        lsTemp2 = gsOnderwerpInspectieAnders
                End Select
                AddField(DataRowRow, "OnderwerpInventarisatie", lsTemp2)
                AddField(DataRowRow, "OpmerkingOnderwerp", gsOnderwerpInspectieOpmerking, 255)

                lsTemp = gsDoelRapport
                lsTemp2 = ""
                ' gsDoelRapport comes in two forms. With an "F=" prefix (any case) it holds free
                ' texts separated by '#', which are turned into '|' and read with GetField from
                ' index 1, joined by ", ". A blank field ends that loop. Without the prefix it is
                ' a pipe list of codes, handled like the extent codes above.
                If lsTemp.ToUpper.StartsWith("F=") Then
                    lsTemp = lsTemp.Substring(2)
                    lsTemp = lsTemp.Replace("#", "|")
                    Dim liIndex As Integer = 0
                    Dim lsTemp3 As String
                    Do
                        liIndex = liIndex + 1
                        lsTemp3 = gsRALVORIAGeneral.GetField(lsTemp, liIndex)
                        If lsTemp3.Trim = "" Then Exit Do
                        If lsTemp2 <> "" Then
                            lsTemp2 = lsTemp2 & ", "
                        End If
                        lsTemp2 = lsTemp2 & lsTemp3
                    Loop
                Else
                    'Als de omvang van het onderzoek is ingevuld dan nog een laatste laatje bij plaatsen
                    If lsTemp <> "" Then
                        If Right(lsTemp, 1) <> "|" Then
                            lsTemp = lsTemp & "|"
                        End If
                        If Left(lsTemp, 1) <> "|" Then
                            lsTemp = "|" & lsTemp
                        End If
                    End If

                    'DoelRapport
                    For i = 1 To 6
                        ' Codes 1 to 6 map to TEKST(521) to TEKST(526); for example, code 3 gives
                        ' TEKST(523).
                        If InStr(lsTemp, "|" & i & "|") > 0 Then
                            If lsTemp2 <> "" Then
                                lsTemp2 = lsTemp2 & ", "
                            End If
                            lsTemp2 = lsTemp2 & AlgemeenGebruiktAsbestSoftware.TEKST(520 + i)
                        End If
                    Next i
                End If
                AddField(DataRowRow, "DoelRapport", lsTemp2, -1)
                AddField(DataRowRow, "Oppervlakte", gsOppervlak)
                AddField(DataRowRow, "OppervlakteBebouwd", gsOppervlakBebouwd)
                AddField(DataRowRow, "Eigenaar", gsEigenaarNaam)
                AddField(DataRowRow, "BeschrijvingLocatie", gsLocatieOmschrijving, -1)
                AddField(DataRowRow, "Bouwgeschiedenis", gsBouwgeschiedenis, -1)
                If gsRecenteSanering = "1" Then
                    AddField(DataRowRow, "RecenteSaneringUitgevoerd", "Ja", 10)
                    AddField(DataRowRow, "RecenteSaneringOpmerking", gsRecenteSaneringText, 255)
                Else
                    AddField(DataRowRow, "RecenteSaneringUitgevoerd", "Nee", 10)
                    AddField(DataRowRow, "RecenteSaneringOpmerking", "", 255)
                End If
                AddField(DataRowRow, "ProjectspecifiekeBeperkingen", gsProjectSpecifiekeBeperkingen, -1)
                AddField(DataRowRow, "ConclusieSamenvatting", CStr(gsConclusionSummary), -1)
                AddField(DataRowRow, "AfwijkingenEnOnregelmatigheden", gsAfwijkingen, -1)
                AddField(DataRowRow, "MotiveringOnvolledigOnderzoek", gsOnvolledigOnderzoek, -1)

                ' Index 1 of STDCONC and CONCLOC holds the project-level conclusion, while room n
                ' uses index n + 1 (see the room loop). The +1 on the STDCONC value selects the
                ' STDCONCLIST entry. Any failure, such as an index out of range, leaves the
                ' standard conclusion empty.
                lsTemp = ""
                Try
                    lsTemp = STDCONCLIST(STDCONC(1) + 1)
                Catch ex As Exception
                End Try
                AddField(DataRowRow, "StandaardConclusie", lsTemp, 150)

                AddField(DataRowRow, "AanvullendeConclusie", CONCLOC(1), -1)

                If gsBOnderzoekAdvies = "1" Then
                    AddField(DataRowRow, "AdviesTypeBOnderzoek", "Ja", 10)
                Else
                    AddField(DataRowRow, "AdviesTypeBOnderzoek", "Nee", 10)
                End If
                AddField(DataRowRow, "ToelichtingAdiesTypeBOnderzoek", gsToelBOnderzoek, 255)

                ' If a Type 0 inventory was done, advice on a Type 0 investigation is written as
                ' "nvt" with no explanation.
                If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then
                    AddField(DataRowRow, "AdviesType0Onderzoek", "nvt", 10)
                    AddField(DataRowRow, "ToelichtingAdiesType0Onderzoek", "", 255)
                Else
                    If gs0OnderzoekAdvies = "1" Then
                        AddField(DataRowRow, "AdviesType0Onderzoek", "Ja", 10)
                    Else
                        AddField(DataRowRow, "AdviesType0Onderzoek", "Nee", 10)
                    End If
                    AddField(DataRowRow, "ToelichtingAdiesType0Onderzoek", gs0Onderzoek, 255)
                End If

                ' Only "0" counts as not in use; any other value, including an empty one, writes
                ' "Ja".
                If gsLocatieInGebruik = "0" Then
                    AddField(DataRowRow, "LocatieInGebruik", "Nee")
                Else
                    AddField(DataRowRow, "LocatieInGebruik", "Ja")
                End If

                AddField(DataRowRow, "VervalDatumRapport", gsVervalDatumRapport, 20)
                AddField(DataRowRow, "OmvangOnderzoekKort", gsOmvangOnderzoekKort, 100)
                AddField(DataRowRow, "DerdePartijDirectieVoerder", gsDerdePartijDirectieVoerder)
                AddField(DataRowRow, "DerdePartijProjectbegeleiding", gsDerdePartijProjectbegeleiding)
                AddField(DataRowRow, "DerdePartijAsbestverwijderingsbedrijf", gsDerdePartijAsbestverwijderingsbedrijf)
                AddField(DataRowRow, "DerdePartijLaboVrijgave", gsDerdePartijLaboVrijgave)
                AddField(DataRowRow, "DerdePartijAsbestInventarisatieBedrijf", gsDerdePartijAsbestInventarisatieBedrijf)
                AddField(DataRowRow, "DerdePartijAsbestInventarisatieBedrijfAscert", gsDerdePartijAsbestInventarisatieBedrijfAscert)
                AddField(DataRowRow, "Ordernummer", gsOrdernummer, 20)
                AddField(DataRowRow, "EigenaarAdres", gsEigenaarAdres)
                AddField(DataRowRow, "EigenaarPostcode", gsEigenaarPostcode)
                AddField(DataRowRow, "EigenaarPlaats", gsEigenaarPlaats)
                AddField(DataRowRow, "EigenaarTelefoon", gsEigenaarTelefoon, 20)
                AddField(DataRowRow, "EigenaarEmail", gsEigenaarEmail)
                AddField(DataRowRow, "LocatieTelefoon", gsLocatieTelefoon, 20)
                AddField(DataRowRow, "LocatieEmail", gsLocatieEmail)

                '09-02-2023
                AddField(DataRowRow, "ToekomstigGebruik", gsToekomstigGebruik, 255)

                '27-03-2023
                AddField(DataRowRow, "ProjectFase", gsProjectFase, 20)
                AddField(DataRowRow, "EerderUitgeverToelichting", gsEerderUitgeverToelichting, 255)

                '30-03-2023
                AddField(DataRowRow, "Bouwjaar", gsBouwjaar, 20)

                lsTemp = ""
                ' gsBouwwerk is a flag string in which a '1' at positions 0 to 6 adds a building
                ' type. The length checks let shorter strings work. For example, "0100001" with
                ' gsBouwwerkOverige "Kerk" builds "Woningen, Overige, Kerk, ", and the trailing ",
                ' " is then cut off.
                If gsBouwwerk.Length > 0 Then If gsBouwwerk.Substring(0, 1) = "1" Then lsTemp += "Utiliteitsbouw, "
                If gsBouwwerk.Length > 1 Then If gsBouwwerk.Substring(1, 1) = "1" Then lsTemp += "Woningen, "
                If gsBouwwerk.Length > 2 Then If gsBouwwerk.Substring(2, 1) = "1" Then lsTemp += "Agrarische gebouwen, "
                If gsBouwwerk.Length > 3 Then If gsBouwwerk.Substring(3, 1) = "1" Then lsTemp += "Flats, "
                If gsBouwwerk.Length > 4 Then If gsBouwwerk.Substring(4, 1) = "1" Then lsTemp += "Kantoor, "
                If gsBouwwerk.Length > 5 Then If gsBouwwerk.Substring(5, 1) = "1" Then lsTemp += "School, "
                If gsBouwwerk.Length > 6 Then If gsBouwwerk.Substring(6, 1) = "1" Then lsTemp += "Overige, "
                If gsBouwwerkOverige <> "" Then lsTemp = String.Concat(lsTemp, gsBouwwerkOverige, ", ")
                If lsTemp.EndsWith(", ") Then lsTemp = lsTemp.Substring(0, lsTemp.Length - 2)

                AddField(DataRowRow, "Bouwwerk", lsTemp, 255)

                ' The row is only added if nothing before it in this Try has thrown. An exception
                ' skips the add without a message, and the Update below then has nothing to
                ' insert.
                ds.Tables(0).Rows.Add(DataRowRow)

            Catch ex As Exception
            End Try

            Try
                ' Inserts the new Algemeen row through the command builder.
                oleDa.Update(ds)
            Catch ex As Exception
                MsgBox("De bijgewerkte/nieuwe record kan niet weggeschreven worden in de tabel Algemeen! Neem contact op met uw helpdesk (ERR08).", MsgBoxStyle.Information, gsSoftwareNaam)
                FileClose(fnum)
                GoTo Exit_All
            End Try

            'Exporteer de gegevens van de Ruimten
            For liRuimteLoop = 1 To giNrRecord1
                'Handle de Ruimte
                InfoForm.lblTekstSub.Text = "Exporteer Ruimte " & liRuimteLoop & _
                    " van " & giNrRecord1
                Application.DoEvents()
                Threading.Thread.Sleep(100)

                ' The project ID is placed directly in the SQL text, while the room name is passed
                ' as a "?" parameter. OleDb binds parameters by position, not by name, and & ""
                ' turns a Nothing name into an empty string.
                lsFields = "ID_Project" & ","
                lsValues = lsProjectID & ","

                lsFields = lsFields & "Naam"
                lsValues = lsValues & "?"

                lsSQL = "insert into Ruimte (" & lsFields & ") VALUES (" & lsValues & ")"
                laDatabaseItems = New OleDbCommand(lsSQL)
                laDatabaseItems.Parameters.AddWithValue("@Naam", gsRuimteNaam(liRuimteLoop) & "")
                ds = New DataSet
                oleDa = New OleDbDataAdapter

                laDatabaseItems.CommandType = CommandType.Text
                laDatabaseItems.Connection = connExport
                oleDa.SelectCommand = laDatabaseItems
                objCBproject = New OleDbCommandBuilder(oleDa)
                Try
                    oleDa.Fill(ds)
                Catch ex As Exception
                    MsgBox("Er kan geen record toegevoegd worden aan de tabel Ruimte! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR07)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End Try

                ' The new room's ID is taken as the highest ID_Ruimte across the whole table, not
                ' just this project. The room is then read back by that ID so the command builder
                ' can update its remaining columns.
                lsRuimteID = "-1"
                'change the SQL and perform new query
                lsSQL = "select MAX(ID_Ruimte) As Maximum from Ruimte"
                laDatabaseItems = New OleDbCommand(lsSQL)
                ds = New DataSet
                oleDa = New OleDbDataAdapter

                laDatabaseItems.CommandType = CommandType.Text
                laDatabaseItems.Connection = connExport
                oleDa.SelectCommand = laDatabaseItems
                objCBproject = New OleDbCommandBuilder(oleDa)
                Try
                    oleDa.Fill(ds)
                Catch ex As Exception
                    MsgBox("Maximum waarde voor ID in tabel Ruimte kan niet bepaald worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR10)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End Try

                If ds.Tables(0).Rows.Count = 1 Then
                    lsRuimteID = ds.Tables(0).Rows.Item(0).Item("Maximum")
                End If

                ' Stops here if the MAX read-back produced an empty ID.
                If lsRuimteID = "" Then
                    MsgBox("Maximum waarde voor ID in tabel Ruimte kan niet bepaald worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR09)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End If

                lsSQL = "select * from Ruimte where ID_Ruimte=" & lsRuimteID
                laDatabaseItems = New OleDbCommand(lsSQL)
                ds = New DataSet
                oleDa = New OleDbDataAdapter

                laDatabaseItems.CommandType = CommandType.Text
                laDatabaseItems.Connection = connExport
                oleDa.SelectCommand = laDatabaseItems
                objCBproject = New OleDbCommandBuilder(oleDa)
                Try
                    oleDa.Fill(ds)
                Catch ex As Exception
                    MsgBox("Tabel Ruimte kan niet geopend worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR11)", MsgBoxStyle.Information, gsSoftwareNaam)
                    GoTo Exit_All
                End Try

                ' If the room cannot be read back by its ID, its update is skipped and so are all
                ' of its objects.
                If ds.Tables(0).Rows.Count > 0 Then
                    Try
                        DataRowRow = ds.Tables(0).Rows.Item(0)
                        AddField(DataRowRow, "Omschrijving", gsRuimteOmschrijving(liRuimteLoop), 255)
                        AddField(DataRowRow, "NaamInspecteur", gsRuimteNaamInspecteur(liRuimteLoop))
                        AddField(DataRowRow, "DatumInspectie", gsRuimteDatumInspectie(liRuimteLoop))
                        AddField(DataRowRow, "Afmeting", gsRuimteAfmeting(liRuimteLoop))
                        ' Room n's conclusion sits at index n + 1, because index 1 is the
                        ' project's conclusion written to Algemeen.
                        AddField(DataRowRow, "Conclusie", CONCLOC(liRuimteLoop + 1), 255)

                        lsTemp = ""
                        Try
                            lsTemp = STDCONCLIST(STDCONC(liRuimteLoop + 1) + 1)
                        Catch ex As Exception
                        End Try
                        AddField(DataRowRow, "ConclusieStandaard", lsTemp, 255)
                        AddField(DataRowRow, "VermoedenAanwezigheidAsbest", gsRuimteVermoedenAanwezigheidAsbest(liRuimteLoop), 255)
                        AddField(DataRowRow, "BijzondereOmstandigheden", gsRuimteBijzondereOmstandigheden(liRuimteLoop), 255)
                        AddField(DataRowRow, "Barcode", gsRuimteBarcode(liRuimteLoop), 100)

                    Catch ex As Exception
                    End Try

                    Try
                        oleDa.Update(ds)
                    Catch ex As Exception
                        MsgBox("De bijgewerkte/nieuwe record kan niet weggeschreven worden in de tabel Ruimte! Neem contact op met uw helpdesk (ERR12).", MsgBoxStyle.Information, gsSoftwareNaam)
                        FileClose(fnum)
                        GoTo Exit_All
                    End Try

                    If lsRuimteID <> "-1" And lsRuimteID <> "" Then

                        ' giNrRecord2 holds each room's object count, and the object arrays are
                        ' indexed (room, object), both starting at 1.
                        If giNrRecord2(liRuimteLoop) > 0 Then
                            'Exporteer de gegevens van de Objecten die bij de Ruimte behoren
                            For liObjectLoop = 1 To giNrRecord2(liRuimteLoop)
                                ' Each object row carries both its room ID and the project ID. The
                                ' project ID is what allows the project-wide DELETE above to
                                ' remove it.
                                lsFields = "ID_Ruimte" & ","
                                lsValues = lsRuimteID & ","
                                lsFields = lsFields & "ID_Project" & ","
                                lsValues = lsValues & lsProjectID & ","
                                lsFields = lsFields & "Naam"
                                lsValues = lsValues & "?"

                                lsSQL = "insert into Objecten (" & lsFields & ") VALUES (" & lsValues & ")"
                                laDatabaseItems = New OleDbCommand(lsSQL)
                                laDatabaseItems.Parameters.AddWithValue("@Naam", gsObjectNaam(liRuimteLoop, liObjectLoop) & "")
                                ds = New DataSet
                                oleDa = New OleDbDataAdapter

                                laDatabaseItems.CommandType = CommandType.Text
                                laDatabaseItems.Connection = connExport
                                oleDa.SelectCommand = laDatabaseItems
                                objCBproject = New OleDbCommandBuilder(oleDa)
                                Try
                                    oleDa.Fill(ds)
                                Catch ex As Exception
                                    MsgBox("Er kan geen record toegevoegd worden aan de tabel Objecten! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR15)", MsgBoxStyle.Information, gsSoftwareNaam)
                                    GoTo Exit_All
                                End Try

                                ' Same insert, MAX read-back and reload sequence as for rooms, now
                                ' keyed on ID_Object.
                                lsObjectID = "-1"

                                'change the SQL and perform new query
                                lsSQL = "select MAX(ID_Object) As Maximum from Objecten"
                                laDatabaseItems = New OleDbCommand(lsSQL)
                                ds = New DataSet
                                oleDa = New OleDbDataAdapter

                                laDatabaseItems.CommandType = CommandType.Text
                                laDatabaseItems.Connection = connExport
                                oleDa.SelectCommand = laDatabaseItems
                                objCBproject = New OleDbCommandBuilder(oleDa)
                                Try
                                    oleDa.Fill(ds)
                                Catch ex As Exception
                                    MsgBox("Maximum waarde voor ID in tabel Objecten kan niet bepaald worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR16)", MsgBoxStyle.Information, gsSoftwareNaam)
                                    GoTo Exit_All
                                End Try

                                If ds.Tables(0).Rows.Count = 1 Then
                                    lsObjectID = ds.Tables(0).Rows.Item(0).Item("Maximum")
                                End If

                                If lsObjectID = "" Then
                                    MsgBox("Maximum waarde voor ID in tabel Objecten kan niet bepaald worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR17)", MsgBoxStyle.Information, gsSoftwareNaam)
                                    GoTo Exit_All
                                End If

                                lsSQL = "select * from Objecten where ID_Object=" & lsObjectID
                                laDatabaseItems = New OleDbCommand(lsSQL)
                                ds = New DataSet
                                oleDa = New OleDbDataAdapter

                                laDatabaseItems.CommandType = CommandType.Text
                                laDatabaseItems.Connection = connExport
                                oleDa.SelectCommand = laDatabaseItems
                                objCBproject = New OleDbCommandBuilder(oleDa)
                                Try
                                    oleDa.Fill(ds)
                                Catch ex As Exception
                                    MsgBox("Tabel Objecten kan niet geopend worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR18)", MsgBoxStyle.Information, gsSoftwareNaam)
                                    GoTo Exit_All
                                End Try

                                If ds.Tables(0).Rows.Count > 0 Then
                                    Try
                                        DataRowRow = ds.Tables(0).Rows.Item(0)
                                        AddField(DataRowRow, "Omschrijving", gsObjectOmschrijving(liRuimteLoop, liObjectLoop), 255)
                                        AddField(DataRowRow, "Hoofdgroep", gsObjectHoofdgroep(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "Aspect", gsObjectAspect(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "NaamInspecteur", gsObjectNaamInspecteur(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "DatumInspectie", gsObjectDatumInspectie(liRuimteLoop, liObjectLoop))
                                        ' When no asbestos area is recorded, the value falls back
                                        ' to count plus unit; for example "12" and "m2" give "12
                                        ' m2". Trim removes the lone space when both are empty.
                                        ' The result is cut to 50 characters.
                                        lsTemp = gsObjectOppAsbest(liRuimteLoop, liObjectLoop)
                                        If lsTemp = "" Then
                                            lsTemp = Trim(gsObjectHoeveelheidGetal(liRuimteLoop, liObjectLoop) & " " _
                                                    & gsObjectHoeveelheidEenheid(liRuimteLoop, liObjectLoop))
                                        End If
                                        AddField(DataRowRow, "OppAsbest", lsTemp, 50)
                                        ' Code "2" means not inspectable and "3" partly
                                        ' inspectable. Any other value, including empty, writes
                                        ' "Ja".
                                        If gsObjectInspecteerbaarheid(liRuimteLoop, liObjectLoop) = "2" Then
                                            AddField(DataRowRow, "Inspecteerbaar", "Nee")
                                        ElseIf gsObjectInspecteerbaarheid(liRuimteLoop, liObjectLoop) = "3" Then
                                            AddField(DataRowRow, "Inspecteerbaar", "Gedeeltelijk")
                                        Else
                                            AddField(DataRowRow, "Inspecteerbaar", "Ja")
                                        End If
                                        AddField(DataRowRow, "RedenNietInspecteerbaar", gsObjectRedenNietInspecteerbaar(liRuimteLoop, liObjectLoop), 255)
                                        ' VermoedenAsbest is written as the literal "Ja" for each
                                        ' exported object.
                                        AddField(DataRowRow, "VermoedenAsbest", "Ja")
                                        ' When the inventory type is Type B (first character "3"),
                                        ' the Type B question does not apply and "nvt" is written.
                                        If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then
                                            AddField(DataRowRow, "TypeBvanToepassing", "nvt")
                                        Else
                                            If gsObjectVermoedenAsbest(liRuimteLoop, liObjectLoop) = "1" Then
                                                AddField(DataRowRow, "TypeBvanToepassing", "Ja")
                                            Else
                                                AddField(DataRowRow, "TypeBvanToepassing", "Nee")
                                            End If
                                        End If
                                        AddField(DataRowRow, "Bereikbaarheid", gsObjectBereikbaarheid(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "Bevestiging", gsObjectBevestiging(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "RisicoOordeel", gsObjectRisicoOordeel(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "TypeAsbest", gsObjectTypeAsbest(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "SoortAsbest", gsObjectSoortAsbest(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "OppStructuur", gsObjectOppStructuur(liRuimteLoop, liObjectLoop), 255)
                                        AddField(DataRowRow, "OppConditie", gsObjectOppConditie(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "VoorstelAanpak", gsObjectVerwijderingsmethode(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "Opmerkingen", gsObjectOpmerkingen(liRuimteLoop, liObjectLoop), 255)
                                        ' Code "1" means bonded and "2" non-bonded. Anything else
                                        ' writes "Onbekend".
                                        If gsObjectHecht(liRuimteLoop, liObjectLoop) = "1" Then
                                            AddField(DataRowRow, "Hechtgebonden", "Hechtgebonden")
                                        ElseIf gsObjectHecht(liRuimteLoop, liObjectLoop) = "2" Then
                                            AddField(DataRowRow, "Hechtgebonden", "Niet-hechtgebonden")
                                        Else
                                            AddField(DataRowRow, "Hechtgebonden", "Onbekend")
                                        End If
                                        If gsObjectBevestigingVermoedenAsbest(liRuimteLoop, liObjectLoop) = "2" Then
                                            AddField(DataRowRow, "BevestigingVermoedenAsbest", "Nee")
                                        Else
                                            AddField(DataRowRow, "BevestigingVermoedenAsbest", "Ja")
                                        End If
                                        AddField(DataRowRow, "OpmerkingConclusie", gsObjectOpmerkingConclusie(liRuimteLoop, liObjectLoop), 255)
                                        AddField(DataRowRow, "InvloedBuitenaf", gsObjectInvloedBuitenaf(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "PlaatsProduct", gsObjectPlaatsProduct(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "GebruikRuimte", gsObjectGebruikRuimte(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "Risicoklasse", gsRisicoklasse(liRuimteLoop, liObjectLoop))
                                        If gsRisicoklasseVoettekst(liRuimteLoop, liObjectLoop) = "1" Then
                                            AddField(DataRowRow, "RisicoklasseVoettekst", "Ja")
                                        Else
                                            AddField(DataRowRow, "RisicoklasseVoettekst", "Nee")
                                        End If
                                        AddField(DataRowRow, "RisicoKlasseToel", gsObjectRisicoKlasseToel(liRuimteLoop, liObjectLoop), 255)
                                        ' The "##" markers in the stored text become line breaks,
                                        ' and the field is not truncated.
                                        AddField(DataRowRow, "VoorstelAfTeBakenenGebied", gsObjectVoorstelAfTeBakenenGebied(liRuimteLoop, liObjectLoop).Replace("##", vbCrLf), -1)
                                        If gsObjectOnvoorzien(liRuimteLoop, liObjectLoop) = "1" Then
                                            AddField(DataRowRow, "Onvoorzien", "Ja")
                                        Else
                                            AddField(DataRowRow, "Onvoorzien", "Nee")
                                        End If
                                        AddField(DataRowRow, "TypeSanering", gsObjectTypeSanering(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "SaneringsUrgentie", gsObjectSaneringsUrgentie(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "SaneringsUrgentieTekst", gsObjectSaneringsUrgentieTekst(liRuimteLoop, liObjectLoop), 255)
                                        AddField(DataRowRow, "HoeveelheidAantal", gsObjectHoeveelheidAantal(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "Bronnummer", gsObjectBronnummer(liRuimteLoop, liObjectLoop))
                                        AddField(DataRowRow, "Barcode", gsObjectBarcode(liRuimteLoop, liObjectLoop), 100)
                                        ' These remediation-check fields are cut to 10 characters;
                                        ' the explanation field is cut to 255.
                                        AddField(DataRowRow, "AlleAsbestVerwijderd", gsBronECAllRemoved(liRuimteLoop, liObjectLoop), 10)
                                        AddField(DataRowRow, "AsbestAchtergebleven", gsBronECAsbestLeftBehind(liRuimteLoop, liObjectLoop), 10)
                                        AddField(DataRowRow, "SaneringAkkoord", gsBronECRemediationOK(liRuimteLoop, liObjectLoop), 10)
                                        AddField(DataRowRow, "SaneringAkkoordToelichting", gsBronECRemediationExplanation(liRuimteLoop, liObjectLoop), 255)
                                        AddField(DataRowRow, "AlleAsbestVerwijderdAangelegenDelen", gsBronECRemovedAangelegenDelen(liRuimteLoop, liObjectLoop), 10)
                                        AddField(DataRowRow, "AlleAsbestVerwijderdOndergelegenDelen", gsBronECRemovedOndergelegenDelen(liRuimteLoop, liObjectLoop), 10)

                                    Catch ex As Exception
                                    End Try

                                    Try
                                        oleDa.Update(ds)
                                    Catch ex As Exception
                                        MsgBox("De bijgewerkte/nieuwe record kan niet weggeschreven worden in de tabel Objecten! Neem contact op met uw helpdesk (ERR19).", MsgBoxStyle.Information, gsSoftwareNaam)
                                        FileClose(fnum)
                                        GoTo Exit_All
                                    End Try

                                    If lsObjectID <> "-1" And lsObjectID <> "" Then

                                        'Handle the monsters
                                        Dim lsMonsterCodeAfhVanType As String = ""
                                        lsRuimteExportType = ""

                                        ' The loop below splits the returned text on ';' and
                                        ' lsMonsterCodeAfhVanType on '|' in step, so the n-th
                                        ' sample code pairs with the n-th type code.
                                        lstempString1 = GetMonsterNamen14Record(liRuimteLoop, liObjectLoop, lsMonsterCodeAfhVanType, lsRuimteExportType, True)

                                        Do
                                            ' For example, "M1;M2" with types "A|B" first yields
                                            ' M1 with A, leaving "M2" and "B". The second pass
                                            ' finds no ';', takes M2 with B, empties the list and
                                            ' leaves the loop. An empty code, as in "M1;;M2", is
                                            ' skipped by the check below.
                                            If InStr(lstempString1, ";") > 0 Then
                                                lsMonsterCode = Left(lstempString1, InStr(lstempString1, ";") - 1)
                                                lstempString1 = Mid(lstempString1, InStr(lstempString1, ";") + 1)
                                                '
                                                lsTypeMonster = Left(lsMonsterCodeAfhVanType, InStr(lsMonsterCodeAfhVanType, "|") - 1)
                                                lsMonsterCodeAfhVanType = Mid(lsMonsterCodeAfhVanType, InStr(lsMonsterCodeAfhVanType, "|") + 1)
                                            Else
                                                lsMonsterCode = lstempString1
                                                lsTypeMonster = lsMonsterCodeAfhVanType
                                                lstempString1 = ""
                                            End If
                                            If lsMonsterCode <> "" Then

                                                lsFields = "ID_Object" & ","
                                                lsValues = lsObjectID & ","
                                                lsFields = lsFields & "ID_Project" & ","
                                                lsValues = lsValues & lsProjectID & ","
                                                lsFields = lsFields & "Monstercode" & ","
                                                lsValues = lsValues & "?,"
                                                lsFields = lsFields & "TypeMonster"
                                                ' The type code is converted to its text before it
                                                ' is bound as the second parameter.
                                                lsTypeMonster = gsRALVORIAAlgemeen.TypeMonsterCodeToTekst(lsTypeMonster)
                                                lsValues = lsValues & "?"

                                                lsSQL = "insert into Monsters (" & lsFields & ") VALUES (" & lsValues & ")"
                                                laDatabaseItems = New OleDbCommand(lsSQL)
                                                ' The parameters must be added in the same order as
                                                ' the "?" placeholders: Monstercode first, then
                                                ' TypeMonster.
                                                laDatabaseItems.Parameters.AddWithValue("@Monstercode", lsMonsterCode & "")
                                                laDatabaseItems.Parameters.AddWithValue("@TypeMonster", lsTypeMonster & "")
                                                ds = New DataSet
                                                oleDa = New OleDbDataAdapter

                                                laDatabaseItems.CommandType = CommandType.Text
                                                laDatabaseItems.Connection = connExport
                                                oleDa.SelectCommand = laDatabaseItems
                                                objCBproject = New OleDbCommandBuilder(oleDa)
                                                Try
                                                    oleDa.Fill(ds)
                                                Catch ex As Exception
                                                    MsgBox("Er kan geen record toegevoegd worden aan de tabel Monsters! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR20)", MsgBoxStyle.Information, gsSoftwareNaam)
                                                    GoTo Exit_All
                                                End Try

                                                ' Same MAX read-back as for rooms and objects, now
                                                ' on ID_Monster.
                                                lsMonsterID = "-1"

                                                'change the SQL and perform new query
                                                lsSQL = "select MAX(ID_Monster) As Maximum from Monsters"
                                                laDatabaseItems = New OleDbCommand(lsSQL)
                                                ds = New DataSet
                                                oleDa = New OleDbDataAdapter

                                                laDatabaseItems.CommandType = CommandType.Text
                                                laDatabaseItems.Connection = connExport
                                                oleDa.SelectCommand = laDatabaseItems
                                                objCBproject = New OleDbCommandBuilder(oleDa)
                                                Try
                                                    oleDa.Fill(ds)
                                                Catch ex As Exception
                                                    MsgBox("Maximum waarde voor ID in tabel Monsters kan niet bepaald worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR21)", MsgBoxStyle.Information, gsSoftwareNaam)
                                                    GoTo Exit_All
                                                End Try

                                                If ds.Tables(0).Rows.Count = 1 Then
                                                    lsMonsterID = ds.Tables(0).Rows.Item(0).Item("Maximum")
                                                End If

                                                If lsObjectID = "" Then
                                                    MsgBox("Maximum waarde voor ID in tabel Monsters kan niet bepaald worden! Export wordt afgebroken. Neem contact op met uw helpdesk (ERR22)", MsgBoxStyle.Information, gsSoftwareNaam)
                                                    GoTo Exit_All
                                                End If

                                                ' Finds the analysis samples whose code matches this
                                                ' sample's code, ignoring case, with only the
                                                ' exported code trimmed. For each match, it then
                                                ' writes every analysis result whose
                                                ' IndexKoppelAnalysemonsters equals that sample's
                                                ' Index.
                                                If lsMonsterID <> "-1" And lsMonsterID <> "" Then
                                                    'Handle the AnalyseResultaten with Monsters
                                                    For liMonsterLoop = 1 To giNrAnalyseMonsters
                                                        'Vindt het bijbehorende monster met analyse resultaten
                                                        If gsAnalyseMonsters(liMonsterLoop).AnlMons.ToLower = lsMonsterCode.ToLower.Trim Then
                                                            For liResultLoop = 1 To giNrAnalyseResultaten
                                                                If gsAnalyseResultaten(liResultLoop).IndexKoppelAnalysemonsters = gsAnalyseMonsters(liMonsterLoop).Index Then
                                                                    '
                                                                    Dim lsProcenten As String
                                                                    lsMeetwaarde = gsAnalyseResultaten(liResultLoop).Meetwaarde
                                                                    lsProcenten = ""
                                                                    ' A trailing "%" is moved to the unit column; for
                                                                    ' example, "2,5%" gives Resultaat "2,5" and Eenheid
                                                                    ' "%". A value without "%" gets an empty unit.
                                                                    If lsMeetwaarde.EndsWith("%") Then
                                                                        lsProcenten = "%"
                                                                        lsMeetwaarde = lsMeetwaarde.Substring(0, lsMeetwaarde.Length - 1)
                                                                    End If

                                                                    lsFields = "ID_Monster" & ","
                                                                    lsValues = lsMonsterID & ","
                                                                    lsFields = lsFields & "ID_Project" & ","
                                                                    lsValues = lsValues & lsProjectID & ","
                                                                    lsFields = lsFields & "Naam" & ","
                                                                    lsValues = lsValues & "?,"
                                                                    lsFields = lsFields & "Resultaat" & ","
                                                                    lsValues = lsValues & "?,"
                                                                    lsFields = lsFields & "Eenheid"
                                                                    lsValues = lsValues & "?"

                                                                    lsSQL = "insert into Analyseresultaten (" & lsFields & ") VALUES (" & lsValues & ")"
                                                                    laDatabaseItems = New OleDbCommand(lsSQL)
                                                                    laDatabaseItems.Parameters.AddWithValue("@Naam", gsAnalyseResultaten(liResultLoop).AnalyseNaam & "")
                                                                    laDatabaseItems.Parameters.AddWithValue("@Resultaat", Trim(lsMeetwaarde))
                                                                    laDatabaseItems.Parameters.AddWithValue("@Eenheid", lsProcenten)
                                                                    ds = New DataSet
                                                                    oleDa = New OleDbDataAdapter

                                                                    laDatabaseItems.CommandType = CommandType.Text
                                                                    laDatabaseItems.Connection = connExport
                                                                    oleDa.SelectCommand = laDatabaseItems
                                                                    objCBproject = New OleDbCommandBuilder(oleDa)
                                                                    Try
                                                                        ' A failed result insert ends the export without
                                                                        ' showing a message box.
                                                                        oleDa.Fill(ds)
                                                                    Catch ex As Exception
                                                                        GoTo Exit_All
                                                                    End Try
                                                                End If
                                                            Next liResultLoop
                                                        End If
                                                    Next liMonsterLoop
                                                End If
                                            End If
                                            ' Leaves the sample loop once every code in the list
                                            ' has been handled.
                                            If lstempString1 = "" Then
                                                Exit Do
                                            End If
                                        Loop

                                    End If
                                End If
                            Next liObjectLoop
                        End If
                    End If
                End If

            Next liRuimteLoop
            ' Closing the form here means the InfoForm.Close at Exit_All works on Nothing, and
            ' that error is caught there.
            InfoForm.lblTekstSub.Text = "Export gereed!"
            Application.DoEvents()
            Threading.Thread.Sleep(500)
            InfoForm.Close()
            InfoForm.Dispose()
            InfoForm = Nothing
            MsgBox("Export gereed!", MsgBoxStyle.Information, gsSoftwareNaam)

' Reached both on success and on every abort. Each cleanup block swallows its own errors. This
' covers cases such as InfoForm already being Nothing after success, after the zero-room path, or
' when an abort happens before the form was created.
Exit_All:
            Try
                ds.Dispose()
                connExport.Close()
                laDatabaseItems.Dispose()
                oleDa.Dispose()
            Catch ex As Exception
            End Try

            Try
                InfoForm.Close()
                InfoForm.Dispose()
                InfoForm = Nothing
            Catch ex As Exception
            End Try

        End SyncLock
        Finally
            ' Clears the re-entry flag even when an exception escapes the export. The cursor reset
            ' below does not run in that case.
            mbExportBezig = False
        End Try

        Cursor.Current = Cursors.Default
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Only sets connExport.ConnectionString and never opens the connection. A path ending in .dsn
    ''' becomes a FileDSN connection, and any other path is opened with the Jet 4.0 provider as user
    ''' Admin. Errors are reported through IERR = 1 rather than thrown.
    ''' </summary>
    Public Sub OpenConnectionDatabase(ByVal lsDatabase As String, ByRef IERR As Integer)
        Dim fnum As Integer
        Dim lsLine As String

        IERR = 0
        ' The extension check ignores case, so "res.DSN" and "res.dsn" are both treated as file
        ' DSNs.
        If UCase(Right(lsDatabase, 4)) = ".DSN" Then
            IERR = 0
            On Error GoTo Exit_All
            connExport.ConnectionString = "FileDSN=" & lsDatabase
            On Error GoTo 0
            ' The DSN file is only read when no database type is known yet. It reads lines until
            ' the first one starting with DRIVER=, removes spaces and converts it to upper case.
            ' For example, "DRIVER=SQL Server" becomes "SQLSERVER", which passes the 9-character
            ' test and is stored as "SQLSERVER".
            If gsDatabaseType = "" And IERR = 0 Then
                fnum = FreeFile()
                IERR = 0
                On Error GoTo Exit_All
                ' If the open fails, Exit_All sets IERR to 1 and Resume Next carries on from the
                ' next statement. The IERR check below then skips reading the file.
                FileOpen(fnum, lsDatabase, OpenMode.Input)
                On Error GoTo 0
                If IERR = 0 Then
                    Do While Not EOF(fnum)
                        lsLine = LineInput(fnum)
                        If UCase(Left(lsLine, 7)) = "DRIVER=" Then
                            lsLine = Mid(lsLine, InStr(lsLine, "=") + 1)
                            lsLine = lsLine.Replace(" ", "")
                            gsDatabaseType = UCase(lsLine)
                            If UCase(Left(UCase(gsDatabaseType), 10)) = UCase("SQL Server") _
                                Or UCase(Left(UCase(gsDatabaseType), 9)) = UCase("SQLServer") Then
                                gsDatabaseType = "SQLSERVER"
                            End If
                            Exit Do
                        End If
                    Loop
                    FileClose(fnum)
                End If
            End If
        Else
            On Error GoTo Exit_All
            ' For a non-DSN path, "MDB" is only stored if no type was detected earlier, so a type
            ' found from a DSN on an earlier call is kept.
            connExport.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDatabase
            On Error GoTo 0
            If gsDatabaseType = "" And IERR = 0 Then
                gsDatabaseType = "MDB"
            End If

        End If
        ' Keeps normal execution from falling into the error handler.
        Exit Sub

Exit_All:
        IERR = 1
        ' Resume Next continues after the statement that failed, so the routine finishes normally
        ' and the caller only sees IERR = 1.
        Resume Next
    End Sub

    ''' <summary>
    ''' Add the specified field to the supplied data row, if it exists
    ''' </summary>
    ''' <param name="lsDataRow">The data row to add the field</param>
    ''' <param name="lsField">The field to add</param>
    ''' <param name="lsValue">The value to attribute to the field</param>
    Public Sub AddField(ByRef lsDataRow As DataRow, ByVal lsField As String, ByVal lsValue As String, Optional ByVal Length As Int32 = 50)
        ' Resume Next makes any error, such as a missing column or a value the column will not
        ' accept, skip that statement silently. This is what makes the field optional in the
        ' target database.
        On Error Resume Next
        ' With a positive Length the value is cut and then trimmed; for example, "  abc  " with 50
        ' gives "abc". Length 0 gives an empty value, and -1 leaves the value completely
        ' unchanged, including any surrounding spaces.
        If Length > -1 Then
            lsValue = Trim(Left(lsValue, Length))
        End If

        ' Clears the column first, so that if the next assignment fails, the column holds ""
        ' instead of whatever value it had before.
        lsDataRow.Item(lsField) = ""
        lsDataRow.Item(lsField) = lsValue
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Writes the three lines that ExporteerResultatenDatabase reads back: project ID, client ID
    ''' and the export database path. OpenMode.Output replaces any existing file.
    ''' </summary>
    Public Sub SchrijfInfoFile(ByVal lsFilenaam As String, ByVal lsProjectID As String, ByVal lsKlantID As String, ByVal lsDatabase As String)
        Dim fnum As Integer
        Dim lserr As Integer
        fnum = FreeFile()
        lserr = 0
        On Error GoTo Exit_All
        FileOpen(fnum, lsFilenaam, OpenMode.Output)
        On Error GoTo 0
        ' If FileOpen failed, the handler sets lserr to 1 and nothing is written. The caller gets
        ' no error in that case, so the next export starts with unknown IDs and creates new rows.
        If lserr = 0 Then
            '
            On Error Resume Next
            ' Errors while writing the individual lines are ignored. A partly written file is read
            ' back with its missing lines left empty, and an empty project ID makes the next
            ' export create a new project.
            PrintLine(fnum, lsProjectID)
            PrintLine(fnum, lsKlantID)
            PrintLine(fnum, lsDatabase)
            On Error GoTo 0
            '
            FileClose(fnum)
        End If
        ' Keeps normal execution from falling into the error handler.
        Exit Sub

Exit_All:
        lserr = 1
        ' Resume Next continues after the failed FileOpen, where the lserr check then skips
        ' writing.
        Resume Next
    End Sub
End Module
