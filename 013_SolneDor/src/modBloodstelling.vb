' Reads an inspection register from an Access .mdb file through the Jet OLE DB provider, and reads
' a text list of report scripts. Each file path is the caller's directory with a fixed file name
' appended, with no separator added, so the directory must already end with one. The database
' functions open a new connection, fill a DataSet and turn its first table into strings. If that
' fails, they log when gbMakeDataDump is set, show a message box and return an empty list rather
' than throw. The script-list functions read lines up to the first empty one and pick fields with
' GetField.
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SqlClient

Module modBloodstelling
    ''' <summary>
    ''' Appended directly to the directory argument in every function here, so "C:\data" gives
    ''' "C:\dataBlootstellingsregistratie.mdb".
    ''' </summary>
    Public Const DB_Name As String = "Blootstellingsregistratie.mdb"
    ''' <summary>
    ''' Ends in "Data Source=" so the full file path can be appended as is; the path is not quoted.
    ''' </summary>
    Public Const DB_Connection_String As String = "Provider=Microsoft.Jet.OLEDB.4.0; User ID=Admin; Data Source="
    ''' <summary>
    ''' Each line is split with GetField: field 1 is the script name and field 7 is the title used
    ''' by GetTitelfromSelectScript.
    ''' </summary>
    Public Const SCRIPT_list As String = "Blootstellingregistratie Rapporttype.lst"

    ''' <summary>
    ''' Checks only that the file exists; it does not open it. A missing file returns False and,
    ''' when dumping is on, writes the full path to the dump.
    ''' </summary>
    Public Function ExistsBloodstellingMDB(ByVal lsDirDatabase As String) As Boolean
        Dim lsFileName As String
        ExistsBloodstellingMDB = True
        lsFileName = lsDirDatabase & DB_Name
        If Not System.IO.File.Exists(lsFileName) Then
            ExistsBloodstellingMDB = False '// file can not be opened
            If gbMakeDataDump Then    '// is the connection allowed (or make an dump with the date)
                ToDump("modBlootstelling; bestand bestaat niet " & lsFileName)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the distinct, sorted inspector names from the registratie table. It returns an empty
    ''' list when the database cannot be opened or queried.
    ''' </summary>
    Public Function GetDiasFromBlootstellingMDB(ByVal lsDirDatabase As String) As List(Of String)
        Dim lsBuf As String
        Dim lsFileName As String
        Dim lConn As OleDbConnection
        Dim lCmd As OleDbCommand
        Dim lDS As DataSet
        Dim lDA As OleDbDataAdapter
        Dim lCB As OleDbCommandBuilder
        Dim Result As New List(Of String)

        lsFileName = lsDirDatabase & DB_Name

        lsBuf = "Select distinct inspecteurnaam from registratie "
        lsBuf = lsBuf & "order by inspecteurnaam"

        lCmd = New OleDbCommand(lsBuf)
        lDS = New DataSet
        lDA = New OleDbDataAdapter
        lConn = New OleDbConnection

        SyncLock lConn
            Try
                ' The connection string is set inside the Try, so a bad path or provider error is
                ' reported by the Catch below and not thrown to the caller.
                lConn.ConnectionString = DB_Connection_String & lsFileName
                lConn.Open()
                lCmd.CommandType = CommandType.Text
                lCmd.Connection = lConn
                lDA.SelectCommand = lCmd
                lCB = New OleDbCommandBuilder(lDA)
                ' Fill puts the query result into the DataSet's first table, which the loop below
                ' reads after the connection is closed.
                lDA.Fill(lDS)
            Catch ex As Exception
                If gbMakeDataDump Then   '// is the connection allowed (or make an dump with the date)
                    ToDump("modBlootstelling; error accessing: " & lsFileName)
                End If
                ' The message is text number 4469 from TEKST, then the database path and the
                ' exception text. Execution then goes on with an empty DataSet, so the caller gets
                ' an empty list.
                MsgBox(TEKST(4469) & " " & lsDirDatabase & DB_Name & "-" & ex.Message, vbInformation, Opstarten.gsSoftwareNaam)
            Finally
                ' The rows are still read below after this Dispose call; disposing a DataSet does
                ' not clear its tables.
                lDS.Dispose()
                lConn.Close()
                lCmd.Dispose()
                lDA.Dispose()
            End Try
        End SyncLock

        Dim oRow As DataRow
        ' Tables.Count is 0 when Fill failed or never ran; this test keeps that case from throwing
        ' on Tables(0).
        If lDS.Tables.Count > 0 Then
            For Each oRow In lDS.Tables(0).Rows
                ' A NULL inspector name is left out, so the list never holds Nothing.
                If Not IsDBNull(oRow(0)) Then
                    Result.Add(CStr(oRow(0)))
                End If
            Next
        End If

        Return Result
    End Function
    ''' <summary>
    ''' Returns field 1 of each line of the script list, in file order. It stops at the end of the
    ''' file or at the first empty line, so a blank line in the middle hides every line after it. A
    ''' missing file gives an empty list.
    ''' </summary>
    Public Function GetBlootstellingScripts(ByVal DirConfigCentraal As String) As List(Of String)
        Dim lsFileNaam As String
        Dim lsBuf As String
        Dim lStreamReader As StreamReader
        Dim result As New List(Of String)
        lsFileNaam = DirConfigCentraal & SCRIPT_list
        If System.IO.File.Exists(lsFileNaam) Then
            ' The reader is closed at the end of the loop; an exception while reading would skip
            ' that Close.
            lStreamReader = My.Computer.FileSystem.OpenTextFileReader(lsFileNaam)
            lsBuf = lStreamReader.ReadLine
            While Not String.IsNullOrEmpty(lsBuf)
                result.Add(GetField(lsBuf, 1))
                lsBuf = lStreamReader.ReadLine
            End While
            lStreamReader.Close()
        End If
        Return result
    End Function

    ' geeft de titel van een select script
    Public Function GetTitelfromSelectScript(ByVal DirConfigCentraal As String, ByVal Selectedscript As String)
        Dim lsFileNaam As String
        Dim lsBuf As String
        Dim lStreamReader As StreamReader
        Dim lsTitel As String

        ' "" is returned when the list file is missing or no line has a matching name.
        lsTitel = ""
        lsFileNaam = DirConfigCentraal & SCRIPT_list
        If System.IO.File.Exists(lsFileNaam) Then
            lStreamReader = My.Computer.FileSystem.OpenTextFileReader(lsFileNaam)
            lsBuf = lStreamReader.ReadLine
            While Not String.IsNullOrEmpty(lsBuf)
                ' The first line whose field 1 matches wins. Later lines with the same name are
                ' ignored, and so are lines after the first empty line.
                If (GetField(lsBuf, 1) = Selectedscript) Then    ' same script name
                    lsTitel = GetField(lsBuf, 7)                ' Word titel
                    Exit While                                   'klaar
                End If
                lsBuf = lStreamReader.ReadLine
            End While
            lStreamReader.Close()
        End If
        Return lsTitel
    End Function

    ' retourneert de gehele regel zoals toegevoegd door toevoegenRegistratie in modRegistratie1
    Public Function getDataLines(ByVal lsDirDatabase As String, _
                               ByVal vandatum As Date, _
                               ByVal totdatum As Date, _
                               ByVal inspecteurs As List(Of String)) As List(Of String)


        Dim sLines As New List(Of String)
        Dim lsFileName As String
        lsFileName = lsDirDatabase & DB_Name

        Dim lConnStr As String
        ' connection to the database
        Dim lConn As New OleDbConnection
        lConnStr = DB_Connection_String & lsFileName
        lConn.ConnectionString = lConnStr

        ' One positional "?" is built for each inspector, so three names give "?,?,?," before the
        ' trailing comma is cut off.
        Dim lsInspecteurs As String = ""
        For Each ls As String In inspecteurs
            lsInspecteurs &= "?,"
        Next
        ' With an empty inspector list the string is "" and Substring(0, -1) throws
        ' ArgumentOutOfRangeException. Callers must pass at least one name.
        lsInspecteurs = lsInspecteurs.Substring(0, lsInspecteurs.Length - 1)

        Dim lsSQL As String = ""
        lsSQL &= "select * "
        lsSQL &= "from registratie "
        ' BETWEEN includes both bounds. A date value with a time part can leave out rows later on
        ' the last day.
        lsSQL &= "WHERE DatumInspectie between ? and ? "
        lsSQL &= "AND Inspecteurnaam in (" & lsInspecteurs & ") "


        ' assigning it to the command
        Dim lCommand As New OleDbDataAdapter(lsSQL, lConn)

        ' defining the parameters
        lCommand.SelectCommand.Parameters.Add("@van", OleDbType.Date, 20).Value = vandatum
        ' OLE DB binds parameters by position, not by name. The dates must be added first, in this
        ' order, then the inspectors, to match the placeholders in the SQL text.
        lCommand.SelectCommand.Parameters.Add("@tot", OleDbType.Date, 20).Value = totdatum
        For Each ls As String In inspecteurs
            ' Each inspector fills the next "?" in the IN list. A Nothing entry is sent as an
            ' empty string, so it matches only rows with an empty name.
            lCommand.SelectCommand.Parameters.Add("@inspecteur", OleDbType.VarWChar).Value = If(ls, "")
        Next

        Dim lDS As New DataSet
        ' The connection is opened explicitly here and closed in Finally, so it is closed whether
        ' Fill succeeds or fails.
        SyncLock lConn
            Try
                lConn.Open()

                lCommand.Fill(lDS)
            Catch ex As Exception
                If gbMakeDataDump Then   '// is the connection allowed (or make an dump with the date)
                    ToDump("modBlootstelling; error accessing: " & lsFileName)
                End If
                ' Same error path as in GetDiasFromBlootstellingMDB: a message is shown and an
                ' empty list is returned.
                MsgBox(TEKST(4469) & " " & lsDirDatabase & DB_Name & "-" & ex.Message, vbInformation, Opstarten.gsSoftwareNaam)
            Finally
                lDS.Dispose()
                lConn.Close()
            End Try
        End SyncLock

        Dim sLine As String = ""
        If lDS.Tables.Count > 0 Then
            Dim oRow As DataRow
            For Each oRow In lDS.Tables(0).Rows
                ' Only the first column is checked for NULL; rows where it is NULL produce no
                ' line.
                If Not IsDBNull(oRow(0)) Then
                    ' Each line starts with the marker "2" and then the fields in a fixed order.
                    ' Every field, the last one included, is followed by "|". A reader splitting
                    ' on "|" therefore gets one empty field at the end.
                    sLine = "2" & "|"
                    sLine += oRow("Inspecteurnaam") + "|"
                    sLine += oRow("Projectcode") + "|"
                    ' The sortable date column is written here, not DatumInspectie, which the
                    ' WHERE clause filters on.
                    sLine &= oRow("DatumInspectieSort").ToString & "|"
                    ' Each substance class is written as a block of twelve values: Materiaal,
                    ' Lucht, Kleef and Veeg. Each of these is followed by its time per sample and
                    ' its total time. Six such blocks follow, so any column change must keep that
                    ' order for the readers of these lines.
                    sLine &= oRow("NietHechtgebondenMateriaal").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdPerMonsterMateriaal").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdTotaalMateriaal").ToString & "|"
                    sLine &= oRow("NietHechtgebondenLucht").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdPerMonsterLucht").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdTotaalLucht").ToString & "|"
                    sLine &= oRow("NietHechtgebondenKleef").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdPerMonsterKleef").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdTotaalKleef").ToString & "|"
                    sLine &= oRow("NietHechtgebondenVeeg").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdPerMonsterVeeg").ToString & "|"
                    sLine &= oRow("NietHechtgebondenTijdTotaalVeeg").ToString & "|"
                    sLine &= oRow("HechtgebondenMateriaal").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdPerMonsterMateriaal").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdTotaalMateriaal").ToString & "|"
                    sLine &= oRow("HechtgebondenLucht").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdPerMonsterLucht").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdTotaalLucht").ToString & "|"
                    sLine &= oRow("HechtgebondenKleef").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdPerMonsterKleef").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdTotaalKleef").ToString & "|"
                    sLine &= oRow("HechtgebondenVeeg").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdPerMonsterVeeg").ToString & "|"
                    sLine &= oRow("HechtgebondenTijdTotaalVeeg").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenMateriaal").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdPerMonsterMateriaal").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdTotaalMateriaal").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenLucht").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdPerMonsterLucht").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdTotaalLucht").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenKleef").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdPerMonsterKleef").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdTotaalKleef").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenVeeg").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdPerMonsterVeeg").ToString & "|"
                    sLine &= oRow("OnbekendHechtgebondenTijdTotaalVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdTotaalLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdTotaalKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendNietHechtgebondenTijdTotaalVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdTotaalMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdPerMonsterLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdTotaalLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdPerMonsterKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdTotaalKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdPerMonsterVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendHechtgebondenTijdTotaalVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg").ToString & "|"
                    ' The overall time and sample totals come after the six blocks. ToString turns
                    ' a NULL into an empty field, so the field count stays the same.
                    sLine &= oRow("AsbestHoudendTijdTotaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendTijdTotaal").ToString & "|"
                    sLine &= oRow("TijdTotaal").ToString & "|"
                    sLine &= oRow("AsbestHoudendAantalMonstersTotaal").ToString & "|"
                    sLine &= oRow("NietAsbestHoudendAantalMonstersTotaal").ToString & "|"
                    sLine &= oRow("AantalMonstersTotaal").ToString & "|"
                    ' MethodeBepalen is the last field. Together with the leading "2", the name
                    ' and the project code, each line holds 82 values.
                    sLine &= oRow("MethodeBepalen").ToString & "|"
                    ' Rows are added in the order the query returns them; the SQL has no ORDER BY.
                    sLines.Add(sLine)
                End If
            Next
        End If

        Return sLines

    End Function
End Module
