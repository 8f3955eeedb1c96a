' Both functions keep the Rapportages table of an Access database, opened through the Jet OLE DB
' provider, in step with the .apr files on disk. BepaalAantalProjectenDatabase reads every row,
' returns the row count and fills the caller's array with one full file path per row.
' WerkDatabaseBijBestanden takes a file list together with that array. Each .apr file whose name
' is not yet in the array is read with READAPR, and a new row is built from the module-level
' values read right after that call. Both show a wait cursor and report progress through
' AddVoortgang, pumping messages with DoEvents and short sleeps so the progress display can
' repaint.
Imports System
Imports System.Data.OleDb
Imports RALVORIA.Asbestos.RALVORIA_Asbestos_Functions
Imports SolneDor.AlgemeenGebruiktAsbestSoftware
Imports SolneDor.General_2017

Partial Module Database
#Region "Module level variables"
#End Region

    ''' <summary>
    ''' Returns the number of rows in Rapportages, or -1 when the fill fails or yields no table; in
    ''' those cases lsFilesDatabase is left untouched. When it succeeds, element i of
    ''' lsFilesDatabase holds the path of row i, and WerkDatabaseBijBestanden uses that array to
    ''' recognise files already registered.
    ''' </summary>
    Public Function BepaalAantalProjectenDatabase(ByVal lsDbSource As String, _
                                                    ByRef lsFilesDatabase() As String, _
                                                    ByRef lvVoortgang As Voortgang) As Integer

        ' -1 signals that the table could not be read; it is only replaced once the DataSet holds
        ' a table.
        Dim liAantalDatabase As Integer = -1

        'Start Log
        If gbMakeDataDump = True Then ToDump("BepaalAantalProjectenDatabase Start")

        Cursor.Current = Cursors.WaitCursor

        'Tel aantal projecten indien database op origineel staat
        Dim lsSQL As String
        Dim lsOwner As String
        Dim lsFile As String

        lsSQL = "SELECT * "
        lsSQL &= " FROM Rapportages"

        'Declare the OleDbCommand object necessary to work with MS Access DB.
        Dim oOleDbCommand As New OleDbCommand(lsSQL)

        'Declare the DataSet and OleDbDataAdapter
        Dim oDataSet As New DataSet
        Dim oOleDbDataAdapter As New OleDbDataAdapter

        If gbMakeDataDump = True Then ToDump("BepaalAantalProjectenDatabase Trace 1")

        ' All work on the shared oConnection happens inside this lock, and the lock is only
        ' released after the connection is closed again at einde.
        SyncLock oConnection

            dbOpenConnection(lsDbSource)

            ToDump("LoadDBItems geopend, instellen")

            'Set the properties of the OleDbCommand object.
            oOleDbCommand.CommandType = CommandType.Text
            oOleDbCommand.Connection = oConnection

            'Add the OleDbCommand object to the SelectCommand of the data adapter.
            oOleDbDataAdapter.SelectCommand = oOleDbCommand

            'Create a OleDbCommandBuilder object to build the necessary 
            'OleDbDataAdapter commands.
            Dim x As New OleDbCommandBuilder(oOleDbDataAdapter)

            'Fill the DataSet with the Rapportages table.
            Try
                oOleDbDataAdapter.Fill(oDataSet)

            Catch oException As Exception
                If gbMakeDataDump = True Then ToDump("BepaalAantalProjectenDatabase fout A=" & oException.Message)
                ' Jumping to einde still runs the cleanup inside the lock, so the connection is
                ' closed and the function returns -1.
                GoTo einde
            End Try

            If oDataSet.Tables.Count = 0 Then
                If gbMakeDataDump = True Then ToDump("BepaalAantalProjectenDatabase aantal = 0")
            Else

                liAantalDatabase = oDataSet.Tables(0).Rows.Count

                ' The array is sized to match the rows index for index; an empty table gives upper
                ' bound -1, which is an empty array, and the function returns 0.
                ReDim lsFilesDatabase(oDataSet.Tables(0).Rows.Count - 1)

                If gbMakeDataDump = True Then ToDump("BepaalAantalProjectenDatabase wijs bestanden toe")
                AddVoortgang("Tel regels in database", lvVoortgang)
                Application.DoEvents()
                Threading.Thread.Sleep(50)

                If oDataSet.Tables(0).Rows.Count > 0 Then
                    For liCounter As Integer = 0 To oDataSet.Tables(0).Rows.Count - 1

                        AddVoortgang("Tel regels in database " & (liCounter + 1).ToString & " " & _
                                     TEKST(2412) & " " & oDataSet.Tables(0).Rows.Count, lvVoortgang)
                        Application.DoEvents()
                        ' Larger tables get a shorter pause per row so the total delay stays
                        ' moderate, e.g. 100 rows × 50 ms = 5 s, 400 × 20 ms = 8 s, 1000 × 10 ms =
                        ' 10 s.
                        If oDataSet.Tables(0).Rows.Count < 150 Then
                            Threading.Thread.Sleep(50)
                        ElseIf oDataSet.Tables(0).Rows.Count < 500 Then
                            Threading.Thread.Sleep(20)
                        Else
                            Threading.Thread.Sleep(10)
                        End If

                        lsOwner = ""
                        lsFile = ""

                        Try
                            ' A DBNull in either column makes CStr throw; the empty catch then
                            ' leaves that value as "" and the row gets an empty entry below.
                            lsOwner = CStr(oDataSet.Tables(0).Rows(liCounter)("APRFileLocation"))
                            lsFile = CStr(oDataSet.Tables(0).Rows(liCounter)("APRFile"))
                        Catch oex As Exception
                        End Try

                        ' Location and file name are joined without a separator, so the stored
                        ' location's own trailing backslash forms the path; a missing part yields
                        ' "" rather than a half path.
                        If lsOwner <> "" And lsFile <> "" Then
                            lsFilesDatabase(liCounter) = lsOwner & lsFile
                        Else
                            lsFilesDatabase(liCounter) = ""
                        End If
                    Next liCounter

                End If

                If gbMakeDataDump = True Then ToDump("BepaalAantalProjectenDatabase Aantallen bepaalt")
            End If

einde:
            ' Reached both after a normal run and after a failed fill.
            oDataSet.Dispose()
            oConnection.Close()
            oOleDbCommand.Dispose()
            oOleDbDataAdapter.Dispose()

        End SyncLock

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        If gbMakeDataDump = True Then ToDump("BepaalAantalProjectenDatabase Einde")

        Return (liAantalDatabase)
    End Function

    ''' <summary>
    ''' Adds a Rapportages row for each new .apr file in lfFiles and returns False if opening,
    ''' filling, building a row or saving fails; processing stops at the first such failure.
    ''' liAantalNieuw is only incremented, so the caller sets its starting value, and unreadable
    ''' files are reported in a message box at the end.
    ''' </summary>
    Public Function WerkDatabaseBijBestanden(ByVal lsDbSource As String, _
                                                ByVal lfFiles As List(Of String), _
                                                ByVal lsFilesDatabase() As String, _
                                                ByRef liAantalNieuw As Integer, _
                                                ByRef lvVoortgang As Voortgang) As Boolean

        ' Uses its own connection rather than the shared oConnection, opened with the Jet 4.0
        ' provider on lsDbSource.
        Dim lcDbConnection As New OleDbConnection
        Dim lfFile As String
        Dim liFile As Integer
        Dim lsFile As String
        Dim lsNaam As String
        Dim lsPad As String
        Dim lbAPRBestaatNog As Boolean
        Dim lbNieuwBestand As Boolean
        Dim lsErrorAPR As String
        Dim lsTypeAPR As String
        Dim lsAPR03Gegevens As String
        Dim lbRet As Boolean = True
        Dim lsOverzichtMismatch As String = ""

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        Dim lsSQL As String
        lsSQL = "SELECT * FROM Rapportages"

        Dim oOleDbCommand As New OleDbCommand(lsSQL)

        Dim oDataSet As New DataSet
        Dim oOleDbDataAdapter As New OleDbDataAdapter

        BepaalLengteDatabaseVelden(lsDbSource)
        SyncLock lcDbConnection

            lcDbConnection.ConnectionString = _
        "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDbSource

            Try
                ' On failure lbRet becomes False and einde closes everything; the mismatch list is
                ' still empty, so no message is shown.
                lcDbConnection.Open()
            Catch oException As Exception
                lbRet = False
                GoTo einde
            End Try

            'Set the properties of the OleDbCommand object.
            oOleDbCommand.CommandType = CommandType.Text
            oOleDbCommand.Connection = lcDbConnection

            'Add the OleDbCommand object to the SelectCommand of the data adapter.
            oOleDbDataAdapter.SelectCommand = oOleDbCommand

            'Create a OleDbCommandBuilder object to build the necessary 
            'OleDbDataAdapter commands.
            Dim x As New OleDbCommandBuilder(oOleDbDataAdapter)

            'Fill the DataSet with the Rapportages table.
            Try
                ' The OleDbCommandBuilder attached to the adapter derives the insert command from
                ' this SELECT *, which the Update call below needs to write the added rows.
                oOleDbDataAdapter.Fill(oDataSet)
            Catch oException As Exception
                lbRet = False
                GoTo einde
            End Try

            If oDataSet.Tables.Count = 0 Then
                lbRet = False
            Else
                AddVoortgang("", lvVoortgang)
                Application.DoEvents()
                Threading.Thread.Sleep(50)

                lsOverzichtMismatch = ""

                For liFile = 0 To lfFiles.Count - 1
                    AddVoortgang(AlgemeenGebruiktAsbestSoftware.TEKST(2411) & " " & (liFile + 1).ToString & " " & _
                                 AlgemeenGebruiktAsbestSoftware.TEKST(2412) & " " & lfFiles.Count, lvVoortgang)
                    Application.DoEvents()

                    ' All three branches sleep 10 ms, so every file costs the same pause whatever
                    ' the list size.
                    If lfFiles.Count < 150 Then
                        Threading.Thread.Sleep(10)
                    ElseIf lfFiles.Count < 500 Then
                        Threading.Thread.Sleep(10)
                    Else
                        Threading.Thread.Sleep(10)
                    End If

                    lsFile = lfFiles.Item(liFile).ToString
                    lbNieuwBestand = True
                    ' Matching compares only the file name after the last backslash,
                    ' case-insensitively: a database entry C:\A\P1.apr matches D:\B\p1.APR, so a
                    ' file with an already known name in another folder is not added. Empty
                    ' entries reduce to "" and match no normal file name.
                    For liCounter As Integer = 0 To lsFilesDatabase.Length - 1
                        If lsFilesDatabase(liCounter).ToLower.Substring(lsFilesDatabase(liCounter).LastIndexOf("\") + 1) = lsFile.ToLower.Substring(lsFile.LastIndexOf("\") + 1) Then
                            lbNieuwBestand = False
                            Exit For
                        End If
                    Next liCounter

                    If lbNieuwBestand Then
                        ' Only names ending in .apr are candidates, and names starting with ~$
                        ' (temporary lock copies) are skipped as well.
                        If Not lsFile.ToLower.EndsWith(".apr") Then
                            lbNieuwBestand = False
                        End If

                        If lsFile.Substring(lsFile.LastIndexOf("\") + 1).ToLower.StartsWith("~$") Then
                            lbNieuwBestand = False
                        End If
                    End If

                    If lbNieuwBestand = True Then

                        lfFile = lfFiles.Item(liFile).ToString

                        ' The split is at the last backslash: C:\Proj\P1.apr gives lsNaam P1.apr
                        ' and lsPad C:\Proj\ with its trailing backslash.
                        lsNaam = lfFile.Substring(lfFile.LastIndexOf("\") + 1)
                        lsPad = lfFile.Substring(0, lfFile.LastIndexOf("\") + 1)

                        lbAPRBestaatNog = True
                        ' READAPR runs in CREATEDB mode and reports problems through lsErrorAPR;
                        ' the file is unlocked again right after reading, and gs4Records is
                        ' captured for the address lookup below.
                        READAPR(lfFile, "CREATEDB", True, lsErrorAPR)
                        LockAprFile("UNLOCK", lfFile)
                        lsAPR03Gegevens = gs4Records

                        ' Unreadable files are skipped but collected, one indented line each, for
                        ' the message shown after the loop.
                        If lsErrorAPR = "ERROR" Then
                            'Bestand niet goed
                            If lsOverzichtMismatch <> "" Then
                                lsOverzichtMismatch &= vbNewLine
                            End If
                            lsOverzichtMismatch &= "    >  " & lfFile
                            lbAPRBestaatNog = False
                        End If

                        If lbAPRBestaatNog = True Then

                            ' Counted before the row is built, so a later failure for this file
                            ' still leaves it counted.
                            liAantalNieuw += 1

                            Try
                                Dim drRow As DataRow = oDataSet.Tables(0).NewRow
                                lsTypeAPR = gsTypenInventarisatieUitgevoerd 'uit de apr file, record 1.60
                                ' The first three characters are digits: first 2/3/4 gives A/B/G,
                                ' second 1 adds 0, third 1 adds Globaal. So "311" becomes "B, 0,
                                ' Globaal" and "200" becomes "A". If a digit fails to convert, it
                                ' and the later ones stay 0, e.g. "2x1" gives "A"; shorter strings
                                ' are stored unchanged.
                                If Len(lsTypeAPR) >= 3 Then
                                    Dim iA, iB, iG As Short

                                    iA = 0
                                    iB = 0
                                    iG = 0
                                    Try
                                        iA = CShort(CInt((Mid(lsTypeAPR, 1, 1))))
                                        iB = CShort(CInt((Mid(lsTypeAPR, 2, 1))))
                                        iG = CShort(CInt((Mid(lsTypeAPR, 3, 1))))
                                    Catch oex As Exception
                                    End Try

                                    lsTypeAPR = ""
                                    If iA = 2 Then lsTypeAPR &= "A"
                                    If iA = 3 Then lsTypeAPR &= "B"
                                    If iA = 4 Then lsTypeAPR &= "G"

                                    If iB = 1 Then
                                        If lsTypeAPR <> "" Then lsTypeAPR &= ", "
                                        lsTypeAPR &= "0"
                                    End If

                                    If iG = 1 Then
                                        If lsTypeAPR <> "" Then lsTypeAPR &= ", "
                                        lsTypeAPR &= "Globaal"
                                    End If
                                End If
                                AddField(drRow, "Type", lsTypeAPR, giDatabaseLengthType)
                                ' The project code is the file name without its four-character
                                ' .apr extension, which the check above guarantees: P1.apr gives
                                ' P1.
                                lsTypeAPR = lsNaam.Substring(0, lsNaam.Length - 4)
                                AddField(drRow, "ProjectCode", lsTypeAPR, giDatabaseLengthProjectCode)

                                drRow("Status") = ""                                                            'De status

                                AddField(drRow, "Opdrachtgever", gsOpdrachtgever, giDatabaseLengthOpdrachtgever)
                                ' The investigation plan fields come from the plan at the globally
                                ' selected index, not from a value read per file.
                                Dim liSelectedIP As Integer = Opstarten.giInvestigationPlanSelected
                                AddField(drRow, "InvPlan", gsInvestigationPlan(liSelectedIP).Overview, _
                                         giDatabaseLengthInvPlan)
                                AddField(drRow, "InvPlanCode", gsInvestigationPlan(liSelectedIP).UniqueID, _
                                         giDatabaseLengthInvPlan)
                                ' Plans marked Pre2017 always get an empty Complex; otherwise
                                ' Complex is "X" when gbComplex is set.
                                If gsInvestigationPlan(liSelectedIP).Pre2017 = "1" Then
                                    AddField(drRow, "Pre2017", "1", 50)
                                    AddField(drRow, "Complex", "", 10)
                                Else
                                    AddField(drRow, "Pre2017", "0", 50)
                                    If gbComplex = True Then
                                        AddField(drRow, "Complex", "X", 10)
                                    Else
                                        AddField(drRow, "Complex", "", 10)
                                    End If
                                End If

                                'Locatie, straat en plaatsnaam toevoegen B8
                                AddField(drRow, "Locatie", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(Opstarten.gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, _
                                                                      gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, GetLocationAddress_Return.Straat), _
                                                                      giDatabaseLengthLocatie)), 50)
                                ' GetLocationAddress is called once for the street part and once
                                ' for the place name; each result is cut to its configured
                                ' database length with Left and trimmed before AddField.
                                AddField(drRow, "Plaatsnaam", Trim(Left(gsRALVORIAAsbestos.GetLocationAddress(Opstarten.gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, _
                                                                      gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, GetLocationAddress_Return.Plaatsnaam), _
                                                                      giDatabaseLengthPlaatsnaam)), 50)

                                AddField(drRow, "Inspecteur", gsNaamInspecteurs, giDatabaseLengthInspecteur)
                                AddField(drRow, "Rapporteur", gsAuteur, giDatabaseLengthRapporteur)

                                drRow("APRFile") = lsNaam
                                drRow("APRFileLocation") = ProperPath(lsPad)

                                ' ArchiefFolder is only filled when record 78 exists, its field 6
                                ' is "2" and field 3 is not empty; a failing assignment is ignored
                                ' and the column keeps its default.
                                If gs78Record <> "" Then
                                    If gsRALVORIAGeneral.GetField(gs78Record, 6) = "2" AndAlso gsRALVORIAGeneral.GetField(gs78Record, 3) <> "" Then
                                        Try
                                            drRow("ArchiefFolder") = ProperPath(gsRALVORIAGeneral.GetField(gs78Record, 3))
                                        Catch exc As Exception

                                        End Try 'Archieffolder 
                                    End If
                                End If '78Record

                                ' New rows start as not archived and with empty start and report
                                ' dates.
                                drRow("Archief") = "0"                                                      ' Alle bestaande projecten zijn nog 'actief'.
                                drRow("Startdatum") = ""
                                drRow("Rapportagedatum") = "" 'deze wordt gevuld bij het openen van de APR
                                AddField(drRow, "LAVSZaaknummer", gsLAVSZaaknummer.ToUpper.Trim, 50)                   'Toekomst
                                oDataSet.Tables(0).Rows.Add(drRow)
                            Catch oException As Exception
                                lbRet = False
                                GoTo einde
                            End Try

                            'Update first the data in the DataSet.  
                            'Then copy the DataSet, including changes, into the data table in the database.

                            Try
                                ' Update runs once per added file, so rows saved before a later
                                ' failure stay in the database.
                                oOleDbDataAdapter.Update(oDataSet)
                            Catch oException As Exception
                                lbRet = False
                                GoTo einde
                            End Try
                        End If
                    End If
                Next

            End If

einde:
            ' Cleanup inside the lock, reached after the loop and after every failure jump.
            oDataSet.Dispose()
            lcDbConnection.Close()
            oOleDbCommand.Dispose()
            oOleDbDataAdapter.Dispose()

        End SyncLock

        Cursor.Current = Cursors.Default

        Application.DoEvents()

        ' Shown after the lock is released and the cursor restored, also when lbRet is False.
        If lsOverzichtMismatch <> "" Then

            MsgBox(TEKST(2993) & vbNewLine & lsOverzichtMismatch & vbNewLine & vbNewLine & TEKST(2994), MsgBoxStyle.Information, gsSoftwareNaam)

        End If


        Return (lbRet)

    End Function

End Module
