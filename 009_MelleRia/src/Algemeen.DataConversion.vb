' Decides whether an analysis sample counts as asbestos-containing, and upgrades an older
' exposure-registration Access database to the current layout. ContainsAsbestos either reads a
' stored 0/1 flag, or walks the session's analysis samples and results held in class-level arrays.
' For that walk it asks the user about unknown analysis names and measured values, and appends
' each answer to two lookup files in the central config directory so later lookups find it.
' CheckForDataConversion is the entry point for conversion: IsConversionNeeded probes for a
' MetaData table, then ConvertDB renames the old file aside, copies the template into its place,
' moves the Registratie rows across with CopyData and recomputes per-row totals in
' CalculateTotalsForTheNewDB. Those steps must run in that order, because each one works on the
' file left by the step before.
Imports System.IO
Imports System.Data.OleDb
Imports System.Threading
Imports RALVORIA.General

Partial Public Class Algemeen

#Region "Zittingsgebonden data opvragen en bewaren"
    'Voer de volgende procedures uit bij het laden van de database waarin Zitting staat (zowel Monsterregistratie als Zittingsbeheer).
    Private Function ContainsAsbestos(ByVal psValue As String, _
    pnDetermineMethod As Integer, _
    ByRef pbRedoContainsAsbestos As Boolean, _
    ByVal psTeksten() As String) As Boolean

        ' With method 2 the result is True only when a result of a sample matching psValue has
        ' both an analysis name flagged "1" and a measured value flagged "1". With any other
        ' method psValue is read as a stored flag. Method 2 can show Yes/No dialogs, so it must
        ' run where MsgBox can be shown.
        Dim lbAsbes As Boolean = False
        'psValue        lijst met waarden van AsbestInLabel en AsbestInProduct, gescheiden door een komma
        'pnDetermineMethod 1: bepaal of psValue Asbesthoudend is aan de hand van de AsbestWaarde van de eerste aangetroffen Analysemonster
        '                  2: bepaal of psValue Asbesthoudend is aan de hand van de tekst die optreedt in de eerste aangetroffen
        '                     combinatie van AnalyseMonster/AnalyseResultaat
        'pbRedoContainsAsbestos In het geval pnDetermineMethod = 2 geldt: indien True, dan  bevinden zich op de Zitting
        '                       nog meetresultaten die wachten op beoordeling als Asbesthoudend of niet-asbesthoudend.
        Dim i As Integer
        Dim j As Integer
        Dim lnIndex As Integer
        Dim lbAfbreken As Boolean
        Dim lnResultaat As Integer
        Dim lnNrAnalyseMonstersFound As Integer
        Dim lnNrAnalyseMonsters As Integer
        Dim lsValue As String
        Dim lsAsbesthoudend As String
        Dim lasAnswers() As String
        Dim lnAnswer As Integer
        Dim lbAnswer As Boolean
        Dim lofs As FileStream
        Dim losr As StreamReader
        Dim leEx As Exception
        Dim lny As Integer
        Dim lofs2 As FileStream
        Dim losw As StreamWriter
        Dim leEx2 As Exception
        Dim lsAsbest As String

        ' Both loops below start at index 1, so slot 0 of lsAnalyseMonsters and
        ' lsAnalyseResultaten is never examined. These class-level arrays must already hold the
        ' current session's data before this call.
        If pnDetermineMethod = 2 Then
            'control the analysemonsters
            lnNrAnalyseMonsters = 0
            ' Counts results whose analysis name is flagged asbestos. This count drives
            ' pbRedoContainsAsbestos, not the return value.
            lnNrAnalyseMonstersFound = 0
            ' Set once an asbestos-flagged measured value is found. It ends both loops and becomes
            ' the return value.
            lbAfbreken = False
            For i = 1 To lsAnalyseMonsters.Length - 1
                'If the AnalyseResultaat.AnalyseNaam is one that you not yet know then the user will be asked whether
                'this Analyseresult is asbestos-containing.

                If StrComp(lsAnalyseMonsters(i).AnlMons, psValue, CompareMethod.Text) = 0 And Not lbAfbreken Then
                    lnNrAnalyseMonsters = lnNrAnalyseMonsters + 1
                    ' Index links the sample to its results through IndexKoppelAnalysemonsters.
                    ' The name match above ignores case because of CompareMethod.Text, so "ab1"
                    ' matches "AB1".
                    lnIndex = lsAnalyseMonsters(i).Index
                    If Not lbAfbreken Then
                        ' The results of this sample are visited in array order, and the first one
                        ' whose name and value are both flagged "1" stops the scan.
                        For lnResultaat = 1 To lsAnalyseResultaten.Length - 1
                            If lnIndex = lsAnalyseResultaten(lnResultaat).IndexKoppelAnalysemonsters Then
                                lsValue = lsAnalyseResultaten(lnResultaat).AnalyseNaam
                                'controleer lsValue aan de hand van asbestlijst
                                lasAnswers = New String(0) {}
                                ' lnAnswer = 1 marks a failed read, for example when the lookup
                                ' file does not exist yet. In that case every name goes straight
                                ' to the dialog.
                                lnAnswer = 0
                                Try
                                    ' The lookup file is reread for every result, so answers
                                    ' appended earlier in this same call are already found here.
                                    lofs = New FileStream(lsDirConfigCentraal & "BlootstellingRegistratieAnalysisNames.dat", FileMode.Open)
                                    losr = New StreamReader(lofs, System.Text.Encoding.Default)
                                    ' Each line has the form "name|flag". Splitting on vbNewLine
                                    ' leaves an empty last element after a trailing newline. That
                                    ' element never matches, because every search key ends in "|".
                                    lasAnswers = Split(losr.ReadToEnd, vbNewLine)
                                    losr.Close()
                                    lofs.Close()
                                Catch leEx
                                    lnAnswer = 1
                                End Try
                                lbAnswer = False
                                ' Split and the initial one-element array both give at least one
                                ' element, so only a failed read leads straight to the dialog.
                                If lnAnswer = 1 Or lasAnswers.Length < 1 Then
                                    'ga naar stap "Vraag of dit analyseresultaat een asbesthoudend analyseresultaat (AnalyseNaam) is"
                                Else
                                    For lny = 0 To lasAnswers.Length - 1
                                        ' The name is trimmed and both sides are uppercased. The
                                        ' "|" stops prefix hits: a name "ABC" matches the line
                                        ' "abc|1" but not "ABCD|0". The first matching line wins,
                                        ' so duplicate lines added later have no effect.
                                        If lasAnswers(lny).ToUpper.StartsWith(lsValue.Trim().ToUpper() & "|") Then
                                            ' Takes the text after the separator through GetField
                                            ' position 2. Only the text "1" is later treated as
                                            ' asbestos-containing; anything else, including an
                                            ' empty field, is not.
                                            lsAsbest = gsRALVORIAGeneral.GetField(lasAnswers(lny), 2)
                                            'lsAsbest gevonden
                                            lbAnswer = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                'vraag of dit analyseresultaat een asbesthoudend analysemonster (AnalyseNaam) is
                                If Not lbAnswer Then
                                    ' An unknown name is put to the user, and Yes becomes "1"
                                    ' while No becomes "0". psTeksten is indexed here and in the
                                    ' value dialog up to 3443, so on this path it must be at least
                                    ' that long.
                                    If MsgBox(gsRALVORIAGeneral.SetText(3440, psTeksten(3440), "0") & vbCrLf & vbCrLf _
                                    & "      - " & lsValue & vbCrLf & vbCrLf _
                                    & gsRALVORIAGeneral.SetText(3441, psTeksten(3441), "0"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, lsSoftwarenaam) = MsgBoxResult.Yes Then
                                        lsAsbest = "1"
                                    Else
                                        lsAsbest = "0"
                                    End If
                                    Try
                                        ' The answer is appended with the trimmed name, so the
                                        ' lookup above matches it next time. A failed write is
                                        ' swallowed, and the same question comes up again on a
                                        ' later pass.
                                        lofs2 = New FileStream(lsDirConfigCentraal & "BlootstellingRegistratieAnalysisNames.dat", FileMode.Append)
                                        losw = New StreamWriter(lofs2, System.Text.Encoding.Default)
                                        losw.WriteLine(lsValue.Trim() & "|" & lsAsbest)
                                        losw.Close()

                                    Catch leEx2
                                        lnAnswer = 1
                                    End Try
                                End If
                                ' Only a name flagged "1" leads on to judging the measured value.
                                ' Results with other names are skipped without affecting the
                                ' outcome.
                                If lsAsbest = "1" Then
                                    'asbesthoudend
                                    lnNrAnalyseMonstersFound = lnNrAnalyseMonstersFound + 1
                                    ' After trimming, a value that begins with "<", such as "<
                                    ' 0,01", does not count. Neither does one that lowercases to
                                    ' one of the three fixed phrases, such as "N.A.". The scan
                                    ' then moves on to the next result.
                                    If Left(Trim(lsAnalyseResultaten(lnResultaat).Meetwaarde), 1) = "<" _
                                    Or Trim(lsAnalyseResultaten(lnResultaat).Meetwaarde).ToLower = "n.a." _
                                    Or Trim(lsAnalyseResultaten(lnResultaat).Meetwaarde).ToLower = "niet aantoonbaar" _
                                    Or Trim(lsAnalyseResultaten(lnResultaat).Meetwaarde).ToLower = "niet van toepassing" Then
                                        'dit analysemonster niet meetellen als Asbesthoudend
                                        lbAfbreken = False
                                    Else
                                        'vraag of dit analyseresultaat een asbesthoudend meetresultaat (AnalyseResultaat.Meetwaarde) is
                                        j = 0
                                        'controleer de meetwaarde aan de hand van asbestlijst
                                        lasAnswers = New String(0) {}
                                        ' The same lookup-then-ask scheme as for names, but run
                                        ' against the values file.
                                        lnAnswer = 0
                                        Try
                                            ' The values file is also reread for each result, so a
                                            ' value answered earlier in this call is not asked
                                            ' again.
                                            Dim fs As New FileStream(lsDirConfigCentraal & "BlootstellingRegistratieAnalysisValues.dat", FileMode.Open)
                                            Dim sr As New StreamReader(fs, System.Text.Encoding.Default)
                                            lasAnswers = Split(sr.ReadToEnd, vbNewLine)
                                            sr.Close()
                                            fs.Close()
                                        Catch eX As Exception
                                            lnAnswer = 1
                                        End Try
                                        lbAnswer = False
                                        If lnAnswer = 1 Or lasAnswers.Length < 1 Then
                                            'ga naar stap "Vraag of dit analyseresultaat een asbesthoudend analyseresultaat (Meetwaarde) is"
                                        Else
                                            For lnValueIndex As Integer = 0 To lasAnswers.Length - 1
                                                ' The measured value is uppercased but not trimmed,
                                                ' and it is written back untrimmed below. A value
                                                ' with surrounding spaces therefore only matches a
                                                ' line stored with those same spaces.
                                                If lasAnswers(lnValueIndex).ToUpper.StartsWith(UCase(lsAnalyseResultaten(lnResultaat).Meetwaarde) & "|") Then
                                                    lsAsbesthoudend = gsRALVORIAGeneral.GetField(lasAnswers(lnValueIndex), 2)
                                                    'lsAsbesthoudend gevonden
                                                    lbAnswer = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        'vraag nu of dit analyseresultaat asbesthoudend is (analyseresultaat)
                                        If Not lbAnswer Then
                                            ' Unknown value: Yes gives "1" and No gives "0". The
                                            ' answer is then appended as "value|flag".
                                            If MsgBox(gsRALVORIAGeneral.SetText(3442, psTeksten(3442), "0") & vbCrLf & vbCrLf _
                                            & "     " & lsAnalyseResultaten(lnResultaat).Meetwaarde & vbCrLf & vbCrLf _
                                            & gsRALVORIAGeneral.SetText(3443, psTeksten(3443), "0"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, lsSoftwarenaam) = MsgBoxResult.Yes Then
                                                lsAsbesthoudend = "1"
                                            Else
                                                lsAsbesthoudend = "0"
                                            End If
                                            Try
                                                Dim fs2 As New FileStream(lsDirConfigCentraal & "BlootstellingRegistratieAnalysisValues.dat", FileMode.Append)
                                                Dim sw As New StreamWriter(fs2, System.Text.Encoding.Default)
                                                sw.WriteLine(lsAnalyseResultaten(lnResultaat).Meetwaarde & "|" & lsAsbesthoudend)
                                                sw.Close()
                                            Catch eX As Exception
                                                lnAnswer = 1
                                            End Try
                                        End If
                                        ' One asbestos-flagged value settles the whole call. This
                                        ' exits the results loop, and the check after the loop
                                        ' exits the sample loop.
                                        If lsAsbesthoudend = "1" Then
                                            lbAfbreken = True
                                            Exit For
                                        End If
                                    End If
                                    If lbAfbreken Then Exit For
                                End If 'asbest in analyseresultaat
                            End If 'zelfde IndexKoppelAnalysemonsters
                        Next lnResultaat
                    Else
                        'Dit is reeds bevestigd dus is reeds Asbest-containing
                        lbAfbreken = True
                        Exit For
                    End If
                Else 'Dit is een nog niet eerder besproken analysemonster
                    If lbAfbreken Then
                        Exit For
                    End If
                End If
                If lbAfbreken Then Exit For
            Next i
            ' Redo is True when no result name was flagged asbestos, including when no sample
            ' matched psValue. In that case lbAfbreken was never set, so Redo is True only
            ' together with a False return.
            If lnNrAnalyseMonstersFound < 1 Then
                pbRedoContainsAsbestos = True
            Else
                pbRedoContainsAsbestos = False
            End If

            lbAsbes = lbAfbreken
            ContainsAsbestos = lbAsbes
        Else
            ' Any method other than 2 reads psValue as a stored flag. Empty text gives True, 0
            ' gives False, 1 gives True, and any other whole number also gives True.
            lbAsbes = True
            If Trim(psValue) = "" Then
                'No answer given yet is asbeshoudend
                lbAsbes = True
            Else
                ' CInt throws on non-numeric text such as "ja", and this branch does not catch the
                ' exception, so it reaches the caller.
                If CInt(Trim(psValue)) = 0 Then
                    lbAsbes = False
                ElseIf CInt(Trim(psValue)) = 1 Then
                    lbAsbes = True
                Else
                    'Invalid value: assume asbeshoudend
                    lbAsbes = True
                End If
            End If
        End If

        Return lbAsbes
    End Function
#End Region
#Region "Data conversion to 23.24"
    ''' <summary>
    ''' Returns "OK" when the file is missing, when no conversion is needed or when conversion
    ''' succeeds. It returns text 3434 only when ConvertDB fails, so callers must compare the
    ''' returned text rather than expect a Boolean.
    ''' </summary>
    Private Function CheckForDataConversion(ByVal psDB_Path As String _
                                            , ByVal psTeksten() As String _
                                            , ByVal psTemplateDir As String _
                                            , ByRef pVoortgang As RALVORIA.General.Voortgang) As String
        Dim lsMessage As String

        Cursor.Current = Cursors.WaitCursor
        lsMessage = "OK"
        If File.Exists(psDB_Path) = False Then
            'DB_Path does not exists, SQL would throw an exception
            Return lsMessage
        End If
        ' The progress form gets its first step before ConvertDB starts. ConvertDB then advances
        ' it with two more steps on the same Voortgang object.
        If IsConversionNeeded(psDB_Path, psTeksten) = True Then
            pVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(3426, psTeksten(3426), "0") _
                                        , gsRALVORIAGeneral.SetText(3428, psTeksten(3428), "0"))
            System.Threading.Thread.Sleep(100)
            If ConvertDB(psDB_Path, psTemplateDir, pVoortgang, psTeksten) = False Then
                lsMessage = gsRALVORIAGeneral.SetText(3434, psTeksten(3434), "0")
            End If
            ' The wait cursor is set again because ConvertDB switches to the arrow cursor on each
            ' of its exit paths.
            Cursor.Current = Cursors.WaitCursor
        End If
        Return lsMessage
    End Function
    ''' <summary>
    ''' Uses the presence of a readable MetaData table as the sign of an already converted database.
    ''' A failing Fill returns True and a successful one returns False. If the file cannot be
    ''' opened, a critical message is shown and False is returned, so no conversion is tried. The
    ''' version stored in MetaData is not examined.
    ''' </summary>
    Private Function IsConversionNeeded(ByVal psDB_Path As String, ByVal psTeksten() As String) As Boolean
        ' The literal table name in this SQL and DB_Meta_Data_Table_Name, used for the DataSet
        ' table, are separate values. Renaming one does not change the other.
        Dim lsSQL As String = "SELECT * FROM MetaData"
        Dim lDataSet As New DataSet
        Dim lODataAdapter As OleDbDataAdapter
        Dim lODBConnection As New OleDbConnection
        Dim lsConversionErrorMessage As String
        IsConversionNeeded = False

        Try
            lODBConnection.ConnectionString = DB_Connection_String & psDB_Path
            lODBConnection.Open()
            lODataAdapter = New OleDbDataAdapter(lsSQL, lODBConnection)
            Try
                ' Any exception from Fill counts as "conversion needed", not only a missing table.
                lODataAdapter.Fill(lDataSet, DB_Meta_Data_Table_Name)
            Catch ex As Exception
                IsConversionNeeded = True
                ' On this path only the connection is released, because the function exits before
                ' the disposals at the end.
                lODBConnection.Dispose()
                Exit Function
            End Try
        Catch ex As Exception
            lsConversionErrorMessage = TEKST(3425, psTeksten, "0") & " " & ex.Message
            MsgBox(lsConversionErrorMessage, MsgBoxStyle.Critical, lsSoftwarenaam)
            IsConversionNeeded = False
            Exit Function
        End Try
        lDataSet.Dispose()
        lODataAdapter.Dispose()
        lODBConnection.Dispose()

    End Function
    ''' <summary>
    ''' Returns the version column of the last MetaData row, trimmed and uppercased, or "" when the
    ''' DataSet is Nothing. The DataSet must already contain that table with at least one row.
    ''' </summary>
    Private Function GetDataBaseVersion(ByVal pdsDataSet As DataSet, ByVal psVersion As String) As String
        Dim lnUbound As Integer
        GetDataBaseVersion = ""

        If Not pdsDataSet Is Nothing Then
            ' Example: with three rows lnUbound is 2, so the third row is read. With zero rows
            ' lnUbound is -1 and Rows(-1) throws.
            lnUbound = pdsDataSet.Tables(DB_Meta_Data_Table_Name).Rows.Count - 1
            GetDataBaseVersion = pdsDataSet.Tables(DB_Meta_Data_Table_Name).Rows(lnUbound).Item(DB_Version_Column_Name).ToString
        End If

        GetDataBaseVersion = Trim(UCase(GetDataBaseVersion))
    End Function
    ''' <summary>
    ''' Runs four steps in order: rename the old file to a free versioned name, copy the template to
    ''' the old path, copy Registratie rows from the renamed file into that copy, then recompute
    ''' totals there. Returns True only when the last two steps succeed, and the renamed old file
    ''' stays on disk either way.
    ''' </summary>
    Private Function ConvertDB(ByVal psSourceFileNamePath As String _
                               , ByVal psDBTemplateDir As String _
                               , ByRef voortgang As RALVORIA.General.Voortgang _
                               , ByVal psTeksten() As String) As Boolean

        Dim lsDbTemplate As String = ""
        Dim lsSourceDirectory As String = ""
        Dim lsTempDatabaseName As String = ""

        ConvertDB = False
        Cursor.Current = Cursors.WaitCursor
        lsDbTemplate = psDBTemplateDir & DB_Name_Template 'fsSearchDir Zie Constantes
        lsSourceDirectory = System.IO.Path.GetDirectoryName(psSourceFileNamePath)
        ' Example: a source of C:\Data\x.mdb gives C:\Data\Blootstellingsregistratie_V1.mdb. If
        ' that file exists, GetNextDBVersionName picks the first free numbered name, so the
        ' earlier file is not overwritten.
        Dim lsNewDatabaseName As String = lsSourceDirectory & "\" & "Blootstellingsregistratie_V1.mdb"
        If File.Exists(lsNewDatabaseName) Then
            lsNewDatabaseName = GetNextDBVersionName(lsNewDatabaseName)
        End If
        ' From here on the original path is where the new database, built from the template, ends
        ' up.
        lsTempDatabaseName = psSourceFileNamePath
        If File.Exists(psSourceFileNamePath) Then

            'move source file to destination file
            Try
                If File.Exists(lsNewDatabaseName) Then
                    'A database with this name can already be there, for example when a upgraded database is deleted but not the replication data.
                    File.Delete(lsTempDatabaseName)
                End If
                ' Rename moves the old file to the versioned name. Any exception up to the
                ' template copy lands in the outer Catch and returns False before any data is
                ' copied.
                Rename(psSourceFileNamePath, lsNewDatabaseName)

                'copy database from Config directory
                If File.Exists(lsDbTemplate) Then
                    Try
                        FileCopy(lsDbTemplate, lsTempDatabaseName)
                    Catch ex As Exception
                        ConvertDB = False
                    End Try
                Else
                    ConvertDB = False
                End If
            Catch ex As Exception
                ConvertDB = False
                Cursor.Current = Cursors.Arrow
                Exit Function
            End Try

            ' set tab for porogressform
            voortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(3426, psTeksten(3426), "0") _
                                        , gsRALVORIAGeneral.SetText(3429, psTeksten(3429), "0"))
            System.Threading.Thread.Sleep(100)
            ' Data flows from the renamed old file into the template now at psSourceFileNamePath.
            ' Swapping the arguments would empty the old Registratie and fill it with the
            ' template's rows. A failed template copy doesn't stop this step, so the
            ' return value is decided only here and by CalculateTotalsForTheNewDB.
            If CopyData(lsNewDatabaseName, lsTempDatabaseName) = True Then
                ' Second progress step, shown only after the row copy succeeded.
                voortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(3426, psTeksten(3426), "0") _
                                            , gsRALVORIAGeneral.SetText(3430, psTeksten(3430), "0"))

                System.Threading.Thread.Sleep(100)
                'Conversion of DB correct: calculate totals
                If CalculateTotalsForTheNewDB(lsTempDatabaseName) = True Then
                    ConvertDB = True
                Else
                    ConvertDB = False
                End If
            Else
                ConvertDB = False
            End If
        Else
            ConvertDB = False
        End If
        Cursor.Current = Cursors.Arrow
        Exit Function

    End Function
    ''' <summary>
    ''' Builds candidate names from the leading part of psPreviousDBVersionName, a number counting
    ''' up from 1, and DB_Extension. It returns the first candidate that does not exist on disk.
    ''' </summary>
    Private Function GetNextDBVersionName(ByVal psPreviousDBVersionName) As String
        Dim PreviousDBVersionNameLen As Integer = 0
        Dim DB_FileName_Version_Prefix_Index As Integer = 0
        Dim lsNextDBVersionName As String = ""
        Dim lnVersionNumber As Integer = 1
        Dim lbFoundFreeVersionName As Boolean = False
        Dim lsCurrentDBName As String = ""
        Dim DB_Prefix_Name As String = ""
        PreviousDBVersionNameLen = Len(psPreviousDBVersionName)
        ' InStr gives the 1-based start of DB_FileName_Version_Prefix, ignoring case, or 0 if it
        ' is absent. Left then keeps one character past that start. Example: a match starting at
        ' character 20 keeps the first 21 characters, and with no match only the first character
        ' remains.
        DB_FileName_Version_Prefix_Index = InStr(psPreviousDBVersionName, DB_FileName_Version_Prefix, CompareMethod.Text)
        DB_Prefix_Name = Left(psPreviousDBVersionName, DB_FileName_Version_Prefix_Index + 1)
        lbFoundFreeVersionName = False
        ' Numbers are tried as 1, 2, 3 and so on, and the loop stops at the first name that does
        ' not exist. A gap at a lower number is therefore filled before higher numbers are used.
        Do Until lbFoundFreeVersionName = True
            lsCurrentDBName = DB_Prefix_Name & lnVersionNumber & DB_Extension
            If File.Exists(lsCurrentDBName) Then
                lnVersionNumber = lnVersionNumber + 1
            Else
                lsNextDBVersionName = lsCurrentDBName
                Exit Do
            End If
        Loop
        Return lsNextDBVersionName
    End Function
    ''' <summary>
    ''' Replaces all Registratie rows in psDestinationDBName with the Registratie rows of
    ''' psSourceDBName. Returns True only when both statements run. The delete is not undone if the
    ''' insert fails, which leaves the destination table empty.
    ''' </summary>
    Private Function CopyData(ByVal psSourceDBName, ByVal psDestinationDBName) As Boolean
        Dim lsSQL As String = ""
        CopyData = False
        Dim DB_TableRegistratie_Test As OleDbConnection = New  _
        OleDbConnection(DB_Connection_String & psDestinationDBName)
        SyncLock DB_TableRegistratie_Test
            Dim MyCommand As OleDbCommand = Nothing
            Try
                DB_TableRegistratie_Test.Open()
                'delete
                lsSQL = "Delete from Registratie"
                ' Rows already present in the template copy are removed first, so they are neither
                ' kept nor mixed with the copied rows.
                MyCommand = New OleDbCommand(lsSQL,  _
                DB_TableRegistratie_Test)
                MyCommand.ExecuteNonQuery()
                'add
                lsSQL = "INSERT INTO Registratie SELECT * FROM Registratie" & " IN '" & Replace(CStr(psSourceDBName), "'", "''") & "'"
                MyCommand = New OleDbCommand(lsSQL, DB_TableRegistratie_Test)
                MyCommand.ExecuteNonQuery()
                CopyData = True
                DB_TableRegistratie_Test.Dispose()
                MyCommand.Dispose()
            Catch ex As Exception
                CopyData = False
            Finally
                If MyCommand IsNot Nothing Then MyCommand.Dispose()
                DB_TableRegistratie_Test.Dispose()
            End Try
        End SyncLock
    End Function
    ''' <summary>
    ''' Recomputes the derived totals of every Registratie row in psSourceDb and saves them in one
    ''' adapter Update. Any exception is swallowed and gives False, for example a DBNull in an input
    ''' column that cannot go into the integer fields.
    ''' </summary>
    Private Function CalculateTotalsForTheNewDB(ByVal psSourceDb As String) As Boolean
        Dim CalculateTotalsBy23RecordsTest As OleDbConnection = New OleDbConnection()
        Dim loAdapter As OleDbDataAdapter
        Dim loDataBuilder As OleDbCommandBuilder
        Dim DB_DataTable_Test As New DataSet
        Dim lsSQL As String = "SELECT * FROM Registratie"

        CalculateTotalsForTheNewDB = False
        Try
            With CalculateTotalsBy23RecordsTest
                .ConnectionString = DB_Connection_String & psSourceDb
                .Open()
            End With

            loAdapter = New OleDbDataAdapter(lsSQL, CalculateTotalsBy23RecordsTest)
            ' The command builder generates the UPDATE command that loAdapter.Update uses, based
            ' on this SELECT. That requires Registratie to have a primary key; otherwise Update
            ' throws and the result is False.
            loDataBuilder = New OleDbCommandBuilder(loAdapter)
            'Sluit aan op de regels in de dataset.
            loAdapter.Fill(DB_DataTable_Test, DB_Registratie_Table_Name)

            ' Fill already leaves rows Unchanged. Accepting changes must happen before the edits,
            ' because accepting after them would leave Update nothing to save.
            DB_DataTable_Test.AcceptChanges()

            Dim row As DataRow

            ' All rows pass through the same class-level fields, so each row is fully reset,
            ' loaded, calculated and written back before the next one starts.
            For Each row In DB_DataTable_Test.Tables(DB_Registratie_Table_Name).Rows
                'reset values
                ResetSampleDetailVariableValues()

                'NietHechtgebondenMateriaal
                liNrNietHechtgebondenMateriaal = row("NietHechtgebondenMateriaal")
                'NietHechtgebondenLucht
                liNrNietHechtgebondenLucht = row("NietHechtgebondenLucht")
                'NietHechtgebondenKleef
                liNrNietHechtgebondenKleef = row("NietHechtgebondenKleef")
                'NietHechtgebondenVeeg
                liNrNietHechtgebondenVeeg = row("NietHechtgebondenVeeg")
                'HechtgebondenMateriaal
                liNrHechtgebondenMateriaal = row("HechtgebondenMateriaal")
                'HechtgebondenLucht
                liNrHechtgebondenLucht = row("HechtgebondenLucht")
                'HechtgebondenKleef
                liNrHechtgebondenKleef = row("HechtgebondenKleef")
                'HechtgebondenVeeg
                liNrHechtgebondenVeeg = row("HechtgebondenVeeg")
                'OnbekendHechtgebondenMateriaal
                liNrOnbekendHechtgebondenMateriaal = row("OnbekendHechtgebondenMateriaal")
                'OnbekendHechtgebondenLucht
                liNrOnbekendHechtgebondenLucht = row("OnbekendHechtgebondenLucht")
                'OnbekendHechtgebondenKleef
                liNrOnbekendHechtgebondenKleef = row("OnbekendHechtgebondenKleef")
                'OnbekendHechtgebondenVeeg
                liNrOnbekendHechtgebondenVeeg = row("OnbekendHechtgebondenVeeg")

                ' Calculatetotals takes no arguments. It works on the class fields loaded just
                ' above, and the fields written below are read after it returns, so this
                ' reset-load-call-write order must be kept.
                Call Calculatetotals()

                'NietHechtgebondenTijdPerMonsterMateriaal
                row("NietHechtgebondenTijdPerMonsterMateriaal") = liNrNietHechtgebondenTijdPerMonsterMateriaal.ToString
                'NietHechtgebondenTijdTotaalMateriaal
                row("NietHechtgebondenTijdTotaalMateriaal") = liNrNietHechtgebondenTijdTotaalMateriaal.ToString
                'NietHechtgebondenTijdPerMonsterLucht
                row("NietHechtgebondenTijdPerMonsterLucht") = liNrNietHechtgebondenTijdPerMonsterLucht.ToString
                'NietHechtgebondenTijdTotaalLucht
                row("NietHechtgebondenTijdTotaalLucht") = liNrNietHechtgebondenTijdTotaalLucht.ToString
                'NietHechtgebondenTijdPerMonsterKleef
                row("NietHechtgebondenTijdPerMonsterKleef") = liNrNietHechtgebondenTijdPerMonsterKleef.ToString
                'NietHechtgebondenTijdTotaalKleef
                row("NietHechtgebondenTijdTotaalKleef") = liNrNietHechtgebondenTijdTotaalKleef.ToString
                'NietHechtgebondenTijdPerMonsterVeeg
                row("NietHechtgebondenTijdPerMonsterVeeg") = liNrNietHechtgebondenTijdPerMonsterVeeg.ToString
                'NietHechtgebondenTijdTotaalVeeg
                row("NietHechtgebondenTijdTotaalVeeg") = liNrNietHechtgebondenTijdTotaalVeeg.ToString
                'HechtgebondenTijdPerMonsterMateriaal
                row("HechtgebondenTijdPerMonsterMateriaal") = liNrHechtgebondenTijdPerMonsterMateriaal.ToString
                'HechtgebondenTijdTotaalMateriaal
                row("HechtgebondenTijdTotaalMateriaal") = liNrHechtgebondenTijdTotaalMateriaal.ToString
                'HechtgebondenTijdPerMonsterLucht
                row("HechtgebondenTijdPerMonsterLucht") = liNrHechtgebondenTijdPerMonsterLucht.ToString
                'HechtgebondenTijdTotaalLucht
                row("HechtgebondenTijdTotaalLucht") = liNrHechtgebondenTijdTotaalLucht.ToString
                'HechtgebondenTijdPerMonsterKleef
                row("HechtgebondenTijdPerMonsterKleef") = liNrHechtgebondenTijdPerMonsterKleef.ToString
                'HechtgebondenTijdTotaalKleef
                row("HechtgebondenTijdTotaalKleef") = liNrHechtgebondenTijdTotaalKleef.ToString
                'HechtgebondenTijdPerMonsterVeeg
                row("HechtgebondenTijdPerMonsterVeeg") = liNrHechtgebondenTijdPerMonsterVeeg.ToString
                'HechtgebondenTijdTotaalVeeg
                row("HechtgebondenTijdTotaalVeeg") = liNrHechtgebondenTijdTotaalVeeg.ToString
                'OnbekendHechtgebondenTijdPerMonsterMateriaal
                row("OnbekendHechtgebondenTijdPerMonsterMateriaal") = liNrOnbekendHechtgebondenTijdPerMonsterMateriaal.ToString
                'OnbekendHechtgebondenTijdTotaalMateriaal
                row("OnbekendHechtgebondenTijdTotaalMateriaal") = liNrOnbekendHechtgebondenTijdTotaalMateriaal.ToString
                'OnbekendHechtgebondenTijdPerMonsterLucht
                row("OnbekendHechtgebondenTijdPerMonsterLucht") = liNrOnbekendHechtgebondenTijdPerMonsterLucht.ToString
                'OnbekendHechtgebondenTijdTotaalLucht
                row("OnbekendHechtgebondenTijdTotaalLucht") = liNrOnbekendHechtgebondenTijdTotaalLucht.ToString
                'OnbekendHechtgebondenTijdPerMonsterKleef
                row("OnbekendHechtgebondenTijdPerMonsterKleef") = liNrOnbekendHechtgebondenTijdPerMonsterKleef.ToString
                'OnbekendHechtgebondenTijdTotaalKleef
                row("OnbekendHechtgebondenTijdTotaalKleef") = liNrOnbekendHechtgebondenTijdTotaalKleef.ToString
                'OnbekendHechtgebondenTijdPerMonsterVeeg
                row("OnbekendHechtgebondenTijdPerMonsterVeeg") = liNrOnbekendHechtgebondenTijdPerMonsterVeeg.ToString
                'OnbekendHechtgebondenTijdTotaalVeeg
                row("OnbekendHechtgebondenTijdTotaalVeeg") = liNrOnbekendHechtgebondenTijdTotaalVeeg.ToString

                'NietAsbestHoudendNietHechtgebondenMateriaal 
                row("NietAsbestHoudendNietHechtgebondenMateriaal") = liNrNietAsbestHoudendNietHechtgebondenMateriaal.ToString
                'NietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal 
                row("NietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal") = liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal.ToString
                'NietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal 
                row("NietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal") = liNrNietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal.ToString
                'NietAsbestHoudendNietHechtgebondenLucht 
                row("NietAsbestHoudendNietHechtgebondenLucht") = liNrNietAsbestHoudendNietHechtgebondenLucht.ToString
                'NietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht 
                row("NietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht") = liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht.ToString
                'NietAsbestHoudendNietHechtgebondenTijdTotaalLucht 
                row("NietAsbestHoudendNietHechtgebondenTijdTotaalLucht") = liNrNietAsbestHoudendNietHechtgebondenTijdTotaalLucht.ToString
                'NietAsbestHoudendNietHechtgebondenKleef 
                row("NietAsbestHoudendNietHechtgebondenKleef") = liNrNietAsbestHoudendNietHechtgebondenKleef.ToString
                'NietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef 
                row("NietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef") = liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef.ToString
                'NietAsbestHoudendNietHechtgebondenTijdTotaalKleef 
                row("NietAsbestHoudendNietHechtgebondenTijdTotaalKleef") = liNrNietAsbestHoudendNietHechtgebondenTijdTotaalKleef.ToString
                'NietAsbestHoudendNietHechtgebondenVeeg 
                row("NietAsbestHoudendNietHechtgebondenVeeg") = liNrNietAsbestHoudendNietHechtgebondenVeeg.ToString
                'NietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg 
                row("NietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg") = liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg.ToString
                'NietAsbestHoudendNietHechtgebondenTijdTotaalVeeg 
                row("NietAsbestHoudendNietHechtgebondenTijdTotaalVeeg") = liNrNietAsbestHoudendNietHechtgebondenTijdTotaalVeeg.ToString
                'NietAsbestHoudendHechtgebondenMateriaal 
                row("NietAsbestHoudendHechtgebondenMateriaal") = liNrNietAsbestHoudendHechtgebondenMateriaal.ToString
                'NietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal 
                row("NietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal") = liNrNietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal.ToString
                'NietAsbestHoudendHechtgebondenTijdTotaalMateriaal 
                row("NietAsbestHoudendHechtgebondenTijdTotaalMateriaal") = liNrNietAsbestHoudendHechtgebondenTijdTotaalMateriaal.ToString
                'NietAsbestHoudendHechtgebondenLucht 
                row("NietAsbestHoudendHechtgebondenLucht") = liNrNietAsbestHoudendHechtgebondenLucht.ToString
                'NietAsbestHoudendHechtgebondenTijdPerMonsterLucht 
                row("NietAsbestHoudendHechtgebondenTijdPerMonsterLucht") = liNrNietAsbestHoudendHechtgebondenTijdPerMonsterLucht.ToString
                'NietAsbestHoudendHechtgebondenTijdTotaalLucht 
                row("NietAsbestHoudendHechtgebondenTijdTotaalLucht") = liNrNietAsbestHoudendHechtgebondenTijdTotaalLucht.ToString
                'NietAsbestHoudendHechtgebondenKleef 
                row("NietAsbestHoudendHechtgebondenKleef") = liNrNietAsbestHoudendHechtgebondenKleef.ToString
                'NietAsbestHoudendHechtgebondenTijdPerMonsterKleef 
                row("NietAsbestHoudendHechtgebondenTijdPerMonsterKleef") = liNrNietAsbestHoudendHechtgebondenTijdPerMonsterKleef.ToString
                'NietAsbestHoudendHechtgebondenTijdTotaalKleef 
                row("NietAsbestHoudendHechtgebondenTijdTotaalKleef") = liNrNietAsbestHoudendHechtgebondenTijdTotaalKleef.ToString
                'NietAsbestHoudendHechtgebondenVeeg 
                row("NietAsbestHoudendHechtgebondenVeeg") = liNrNietAsbestHoudendHechtgebondenVeeg.ToString
                'NietAsbestHoudendHechtgebondenTijdPerMonsterVeeg 
                row("NietAsbestHoudendHechtgebondenTijdPerMonsterVeeg") = liNrNietAsbestHoudendHechtgebondenTijdPerMonsterVeeg.ToString
                'NietAsbestHoudendHechtgebondenTijdTotaalVeeg 
                row("NietAsbestHoudendHechtgebondenTijdTotaalVeeg") = liNrNietAsbestHoudendHechtgebondenTijdTotaalVeeg.ToString
                'NietAsbestHoudendOnbekendHechtgebondenMateriaal 
                row("NietAsbestHoudendOnbekendHechtgebondenMateriaal") = liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal.ToString
                'NietAsbestHoudendOnbekendHechtgebondenLucht 
                row("NietAsbestHoudendOnbekendHechtgebondenLucht") = liNrNietAsbestHoudendOnbekendHechtgebondenLucht.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht.ToString
                'NietAsbestHoudendOnbekendHechtgebondenKleef 
                row("NietAsbestHoudendOnbekendHechtgebondenKleef") = liNrNietAsbestHoudendOnbekendHechtgebondenKleef.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef.ToString
                'NietAsbestHoudendOnbekendHechtgebondenVeeg 
                row("NietAsbestHoudendOnbekendHechtgebondenVeeg") = liNrNietAsbestHoudendOnbekendHechtgebondenVeeg.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg.ToString
                'NietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg 
                row("NietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg") = liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg.ToString
                'AsbestHoudendTijdTotaal
                row("AsbestHoudendTijdTotaal") = liNrAsbestHoudendTijdTotaal.ToString
                'NietAsbestHoudendTijdTotaal 
                row("NietAsbestHoudendTijdTotaal") = liNrNietAsbestHoudendTijdTotaal.ToString
                'TijdTotaal
                row("TijdTotaal") = liNrTijdTotaal.ToString
                'AsbestHoudendAantalMonstersTotaal
                row("AsbestHoudendAantalMonstersTotaal") = liNrAsbestHoudendAantalMonstersTotaal.ToString
                'NietAsbestHoudendAantalMonstersTotaal
                row("NietAsbestHoudendAantalMonstersTotaal") = liNrNietAsbestHoudendAantalMonstersTotaal.ToString
                'AantalMonstersTotaal
                row("AantalMonstersTotaal") = liNrAantalMonstersTotaal.ToString
                'MethodeBepalen
                row("MethodeBepalen") = "1"

            Next
            'Perform the update process 
            loAdapter.Update(DB_DataTable_Test, DB_Registratie_Table_Name)
            'Commit the change to the dataset.
            DB_DataTable_Test.AcceptChanges()
            ' Update runs only after the loop, so an exception in any row leaves the database
            ' unchanged. True is set only once Update has succeeded.
            CalculateTotalsForTheNewDB = True

            DB_DataTable_Test.Dispose()
            loAdapter.Dispose()
            CalculateTotalsBy23RecordsTest.Dispose()
        Catch ex As Exception
            ' do nothing
        Finally
            ' Cleanup is repeated here so the connection is also released on the error path.
            ' loAdapter is Nothing when the failure came before it was created.
            DB_DataTable_Test.Dispose()
            If loAdapter IsNot Nothing Then loAdapter.Dispose()
            CalculateTotalsBy23RecordsTest.Dispose()
        End Try
    End Function
#End Region

End Class
