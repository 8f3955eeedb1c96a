' Computes exposure figures per inspector for one project and stores them as rows of the
' Registratie table in an OLE DB database, copying a template database into place when none
' exists. The function first checks access, input counts, exposure settings and data conversion,
' then settles which determination method applies, globally and per inspector. It deletes the
' project's rows, reloads them, and for each inspector found in the records it resets the shared
' sample detail values, lets the counting routine fill them, and inserts a row only when something
' changed. Counts, totals and the method pass between the helper calls through class fields rather
' than return values, so the order reset, count, totals, write matters. The result is "OK" on
' success or when there is nothing to register, an empty string without access, and otherwise a
' message text built from TEKSTEN.
Imports System.Data.OleDb
Imports System.Threading
Imports System.Security
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.AccessControl
Imports RALVORIA.General
Imports RALVORIA.General.Interpretatieprofiles

Partial Public Class Algemeen
    ''' <summary>
    ''' Function which determines the exposure and registers this in de database 
    ''' </summary>
    Public Function BepaalEnSchrijfBlootstellingsregistratie(liNr14Records As Integer, ls14records() As String, liRecords As Integer, lsRecords() As String, lsDirDatabase As String, lsRegel0 As String, lsProjectcode As String,
                ByVal TEKSTEN() As String,
                ByRef Voortgang As RALVORIA.General.Voortgang,
                psDirConfigCentraal As String,
                psDirConfig As String,
                giNrAnalyseProjecten As Integer,
                psAnalyseProjecten() As DefAnalyseprojecten1,
                giNrAnalyseMonsters As Integer,
                psAnalyseMonsters() As DefAnalysemonsters1,
                giNrAnalyseResultaten As Integer,
                psAnalyseResultaten() As DefAnalyseResultaten1, Optional pnDetermineMethod As Integer = 0) As String
        '20130326
        'Omschakelen naar database array
        'Gebruik gemaakt van strings i.p.v. double values in de toevoeging.
        'Hierdoor ontstaan er geen afrondingsfouten
        'Dit is extra test op de invoer van de tekst is ingebouwd
        'ook wordt hier de controle gedaan op de records die in de database terechtkomen
        'Ook deze worden tevoorschijn gehaald
        'moet aan eisen leesregels voldoen;
        'deze wordt elders in de code bepaald
        'eerst lsRegel0 testen, daarna lsRecords
        'totaal aantal mogelijke variabelen 14 134
        '20150717
        Dim lsDuurMateriaal As String
        ' These receive the outcome of VALDATES; lsDatumFout is later reused to hold the
        ' inspection sort key.
        Dim lbDatumGoed As Boolean
        Dim lsDatumFout As String
        ' The wait cursor stays up during the database work and is set back to the default after
        ' the connection is closed.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Without access the result is an empty string, which callers can tell apart from both
        ' "OK" and an error text.
        If lbToegangAkkoord = False Then
            BepaalEnSchrijfBlootstellingsregistratie = ""
            Exit Function
        End If
        ' With no 14-records or no records there is nothing to register; returning "OK" lets the
        ' caller treat this as success, and no database is opened or created.
        If liNr14Records < 1 Or liRecords < 1 Then
            BepaalEnSchrijfBlootstellingsregistratie = "OK"
            Exit Function
        End If
        Dim lsID As String
        Dim dtDatumToevoegen As DateTime
        Dim lsDatumToevoegen As String
        Dim lsError As String
        Dim lsGewijzigd As String
        Dim lsSql As String
        Dim g_aConn As System.Data.OleDb.OleDbConnection
        Dim g_aCmd As System.Data.OleDb.OleDbCommand
        Dim g_aAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim g_aDs As System.Data.DataSet
        Dim lsMelding As String
        Dim lsText As String
        Dim lsDatabase As String
        Dim cb As System.Data.OleDb.OleDbCommandBuilder
        Dim liInspecteurs As Integer
        Dim lsInspecteurnamen() As String
        Dim liTeller As Integer
        Dim lsValue As String

        ' DB_Name is appended directly, so lsDirDatabase must already end with a path separator;
        ' the same holds for the template path below.
        lsDatabase = lsDirDatabase & DB_Name
        If System.IO.File.Exists(lsDatabase) = False Then
            'databse niet gevonden
            Try
                ' Overwrite is False, so the template is copied only when the target is absent; if
                ' the copy fails (no template, no write access, or a file appearing in between),
                ' the exception text is returned and nothing is registered.
                System.IO.File.Copy(lsDirConfigCentraal & DB_Name_Template, lsDatabase, False)
            Catch ex As Exception
                lsText = gsRALVORIAGeneral.SetText(3433, TEKSTEN(3433), "0") 'Bestaan van database niet kunnen testen of kopieren
                lsText &= " " & ex.Message
                lsText &= "#Existing of database tested, does not exist (" & lsDatabase & "), copy of new database not possible (" & lsDirConfigCentraal & "Blootstellingsregistratie sjabloon.mdb)"
                BepaalEnSchrijfBlootstellingsregistratie = lsText
                Exit Function
            End Try
        Else
            'OK, Bestaat al
        End If


        ' The two ini readers run after DirConfigCentraal and DirConfig are taken from the
        ' arguments, and they fill the exposure settings that are tested next.
        DirConfigCentraal = psDirConfigCentraal
        DirConfig = psDirConfig
        ReadIniAlgemeen()
        ReadIniOpslaglocaties()

        ' All twelve settings (Hechtgebonden, NietHechtgebonden and Onbekend, each for Materiaal,
        ' Lucht, Kleef and Veeg) must be non-empty; a single empty one stops the run with text
        ' 3444 before any connection is opened.
        If lsBlootstellingHechtgebondenMateriaal = "" Or lsBlootstellingHechtgebondenLucht = "" Or lsBlootstellingHechtgebondenKleef = "" Or lsBlootstellingHechtgebondenVeeg = "" _
            Or lsBlootstellingNietHechtgebondenMateriaal = "" Or lsBlootstellingNietHechtgebondenLucht = "" Or lsBlootstellingNietHechtgebondenKleef = "" Or lsBlootstellingNietHechtgebondenVeeg = "" _
            Or lsBlootstellingOnbekendMateriaal = "" Or lsBlootstellingOnbekendLucht = "" Or lsBlootstellingOnbekendKleef = "" Or lsBlootstellingOnbekendVeeg = "" Then
            '20130729 tekst toegevoegd
            lsText = gsRALVORIAGeneral.SetText(3444, TEKSTEN(3444), "0") 'Geen blootstellingsperioden beschikbaar
            BepaalEnSchrijfBlootstellingsregistratie = lsText
            Exit Function
        End If
        '20130409 aanpassing namen databases
        'Eerst converteren databse bij centraal en decentraal voorkomen
        lsText = CheckForDataConversion(lsDirDatabase & DB_Name,
                      TEKSTEN, lsDirConfigCentraal, Voortgang)
        ' Anything other than "OK" from the conversion check is passed back unchanged as this
        ' function's result.
        If lsText <> "OK" Then
            BepaalEnSchrijfBlootstellingsregistratie = lsText
            Exit Function
        End If

        ' Shows the progress texts, then pauses this thread for 100 milliseconds before the method
        ' is settled and the database is opened.
        Voortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(3426, TEKSTEN(3426), "0"),
                gsRALVORIAGeneral.SetText(3427, TEKSTEN(3427), "0"))
        System.Threading.Thread.Sleep(100)

        Dim lsMethodeBepalen As String
        lsMethodeBepalen = lsBlootstellingMethodeBepalen
        Dim liTemp As Integer = 0
        ' TryParse leaves liTemp at 0 when the setting is blank or not a number, so such a setting
        ' counts as invalid below.
        Integer.TryParse(lsMethodeBepalen, liTemp)

        ' The class field itself is normalized, not just the local copy: a stored "3" or "" keeps
        ' the value "1" after this call returns.
        If liTemp <> 1 And liTemp <> 2 Then
            lsBlootstellingMethodeBepalen = "1"
            lsMethodeBepalen = "1"
        End If

        ' pnDetermineMethod 0 follows the setting, 1 forces method 1 and disables the
        ' per-inspector overrides, and 2 leaves liNrMethodeBepalen as it already was; any other
        ' value is treated as 0.
        If pnDetermineMethod <> 0 And pnDetermineMethod <> 1 And pnDetermineMethod <> 2 Then
            pnDetermineMethod = 0
        End If
        If pnDetermineMethod = 0 Then
            ' Only the exact strings "1" and "2" pass here. Example: a setting "02" parses to 2
            ' above and is kept, but fails this comparison, so it falls back to method 1 and the
            ' field becomes "1".
            If lsMethodeBepalen <> "1" And lsMethodeBepalen <> "2" Then
                liNrMethodeBepalen = 1
                lsBlootstellingMethodeBepalen = "1"
                lsMethodeBepalen = "1"
            Else
                liNrMethodeBepalen = 1
                ' TryParse overwrites the preset 1 (with 0 on failure); here the string is known
                ' to be "1" or "2", so the result is 1 or 2.
                Integer.TryParse(lsMethodeBepalen, liNrMethodeBepalen)
            End If
        ElseIf pnDetermineMethod = 1 Then
            liNrMethodeBepalen = 1
        End If

        '20231129
        If liNrMethodeBepalen = 2 Then
            ' Arrays are reference types, so these fields refer to the caller's arrays rather than
            ' copies. The hand-over happens once, based on the method chosen before any
            ' per-inspector override.
            lsAnalyseProjecten = psAnalyseProjecten
            lsAnalyseMonsters = psAnalyseMonsters
            lsAnalyseResultaten = psAnalyseResultaten
        End If

        ' Loading the full table gives g_aDs its table 0, whose columns NewRow uses later for
        ' every inserted row.
        lsSql = "SELECT * FROM Registratie"
        g_aCmd = New System.Data.OleDb.OleDbCommand(lsSql)
        g_aDs = New System.Data.DataSet
        g_aAdapter = New System.Data.OleDb.OleDbDataAdapter
        g_aConn = New System.Data.OleDb.OleDbConnection
        SyncLock g_aConn
            ' The database path is appended directly to DB_Connection_String, so that string must
            ' end where the data source path goes.
            g_aConn.ConnectionString = DB_Connection_String & lsDatabase
            Try
                ' From here on every failure jumps to Einde1 with the result already set to the
                ' error text, so the dataset, connection, command and adapter are still released.
                g_aConn.Open()
            Catch ex As Exception
                BepaalEnSchrijfBlootstellingsregistratie = gsRALVORIAGeneral.SetText(3435, TEKSTEN(3435), "0") & " " & ex.Message
                GoTo Einde1
            End Try
            g_aCmd.CommandType = CommandType.Text
            g_aCmd.Connection = g_aConn
            g_aAdapter.SelectCommand = g_aCmd
            ' The command builder produces the insert command that Update needs from the adapter's
            ' SELECT, which is why a builder is attached after each change of SelectCommand.
            cb = New OleDbCommandBuilder(g_aAdapter)
            Try
                g_aAdapter.Fill(g_aDs)
            Catch ex As Exception
                BepaalEnSchrijfBlootstellingsregistratie = gsRALVORIAGeneral.SetText(3436, TEKSTEN(3436), "0") & " " & ex.Message
                GoTo Einde1
            End Try

            ' The check on the table count guards the use of Tables(0) further down; without a
            ' table the run ends with text 3436.
            If g_aDs.Tables.Count = 0 Then
                'new record bestaat niet
                BepaalEnSchrijfBlootstellingsregistratie = gsRALVORIAGeneral.SetText(3436, TEKSTEN(3436), "0") & " " & "No records"
                GoTo Einde1
            End If
            'Verwijderen veiligheidshalve het record wat er is
            lsSql = "Delete FROM Registratie Where Projectcode=?"
            ' The DELETE is run through the adapter's Fill, which executes the command text and
            ' returns no rows; any error is swallowed, so a project without earlier rows does not
            ' stop the run. Rows of this project already loaded by the full fill stay in g_aDs as
            ' unchanged rows, and Update does not send them back.
            g_aCmd = New System.Data.OleDb.OleDbCommand(lsSql)
            ' OLE DB matches parameters by position to the ? marker, so the name is only a label;
            ' a Nothing project code becomes an empty string, which matches only rows whose
            ' Projectcode is empty.
            g_aCmd.Parameters.AddWithValue("@Projectcode", If(lsProjectcode, ""))
            g_aCmd.CommandType = CommandType.Text
            g_aCmd.Connection = g_aConn
            g_aAdapter.SelectCommand = g_aCmd
            cb = New OleDbCommandBuilder(g_aAdapter)
            Try

                'te verwijderen record blijkt niet te zijn gevonden

                g_aAdapter.Fill(g_aDs)
            Catch ex As Exception
            End Try


            'command samenstellen om record op te vragen
            lsSql = "SELECT * FROM Registratie Where Projectcode=?"
            ' This project-filtered SELECT stays the adapter's SelectCommand for the rest of the
            ' run, and its rows are loaded into the same table 0.
            g_aCmd = New System.Data.OleDb.OleDbCommand(lsSql)
            g_aCmd.Parameters.AddWithValue("@Projectcode", If(lsProjectcode, ""))
            g_aCmd.CommandType = CommandType.Text
            g_aCmd.Connection = g_aConn
            g_aAdapter.SelectCommand = g_aCmd
            cb = New OleDbCommandBuilder(g_aAdapter)

            Try

                g_aAdapter.Fill(g_aDs)

            Catch ex As Exception
                BepaalEnSchrijfBlootstellingsregistratie = gsRALVORIAGeneral.SetText(3436, TEKSTEN(3436), "0") & " " & "Record could not be opened"
                GoTo Einde1
            End Try

            Dim i As Integer
            i = 0
            ' The list restarts with one unused slot at index 0. The loop below reads names at
            ' indexes 1 to i, so the helper must leave the inspector count in i and fill exactly
            ' those indexes.
            Erase lsInspecteurnamen
            ReDim Preserve lsInspecteurnamen(i)
            BlootstellingsRegistratieBepaalInspecteurs(i, lsInspecteurnamen, liRecords, lsRecords)
            ' When the records name no inspector, a single entry "onbekend" is added so the
            ' project can still get a row.
            If i = 0 Then
                i = i + 1
                ReDim Preserve lsInspecteurnamen(i)
                lsInspecteurnamen(i) = "onbekend"
            End If
            liInspecteurs = i
            'inspecteurnamen bepaald
            For liTeller = 1 To liInspecteurs
                Voortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(3426, TEKSTEN(3426), "0"), gsRALVORIAGeneral.SetText(3432, TEKSTEN(3432), "0") & " " & lsInspecteurnamen(liTeller))
                ' The shared detail values are cleared for each inspector before counting, because
                ' the change check after the counting call decides whether a row is written.
                ResetSampleDetailVariableValues()
                ' The string lsMethodeBepalen is compared with the number 2 through VB's implicit
                ' conversion. With method 2 and no forced method 1, an inspector listed in
                ' colDetermineMethodByInspector overrides liNrMethodeBepalen for this inspector
                ' only; a stored method that does not parse sets it to 0.
                If lsMethodeBepalen = 2 And pnDetermineMethod <> 1 Then
                    Dim lsInspecteur As String = lsInspecteurnamen(liTeller)
                    If colDetermineMethodByInspector.Contains(lsInspecteur) Then
                        Dim myobjectDetail As Object = colDetermineMethodByInspector(lsInspecteur)
                        Dim loInspecteurMethode As DetermineMethodByInspector
                        ' A key present with a Nothing value gets a freshly constructed
                        ' DetermineMethodByInspector, so the method then comes from that object's
                        ' default DetermineMethod.
                        If myobjectDetail Is Nothing Then
                            loInspecteurMethode = New DetermineMethodByInspector
                        Else
                            loInspecteurMethode = myobjectDetail
                        End If
                        Integer.TryParse(loInspecteurMethode.DetermineMethod, liNrMethodeBepalen)
                    End If
                End If
                ' lsValue is cleared per inspector because after the counting call it is the text
                ' that VALDATES checks as the inspection date.
                lsValue = "" : Dim lsResult As String = "1"
                BlootstellingsRegistratieBepaalAantallen(liTeller, lsInspecteurnamen, liNr14Records, ls14records _
    , liRecords, lsRecords, lsValue, "", lsResult, TEKSTEN)
                ' An inspector for whom counting left every detail value unchanged gets no row at
                ' all.
                If HasChangedSampleDetailVariableValues() Then
                    Try
                        'probleem: datum bevat ook tijdstip
                        'Geen verschillen vanaf nu met delphi:
                        Dim lrNewmonster As DataRow = g_aDs.Tables(0).NewRow
                        ' Text fields take a length argument: 255 for project and inspector name,
                        ' 15 for the sort keys, whose yyyyMMddHHmmss form is 14 characters.
                        AddField(lrNewmonster, "Projectcode", lsProjectcode, 255)
                        AddField(lrNewmonster, "Inspecteurnaam", lsInspecteurnamen(liTeller), 255)
                        'Toevoegen defaults DatumToevoegen, Datum Inspectie (maar geen sort)
                        'dus DatumToevoegen, DatuminspectieSort en Projectcode instellen
                        'delphi 15 lang
                        dtDatumToevoegen = Now
                        ' DatumToevoegen stores only the date part, while DatumToevoegenSort keeps
                        ' the time to the second, both taken from the same moment.
                        AddFieldDate(lrNewmonster, "DatumToevoegen", dtDatumToevoegen.Date)
                        ' Formatting Now first leaves a value in place should formatting
                        ' dtDatumToevoegen throw; both give the same 14-character pattern.
                        lsDatumToevoegen = Format(Now, "yyyyMMddHHmmss").ToString
                        Try
                            lsDatumToevoegen = Format(dtDatumToevoegen, "yyyyMMddHHmmss").ToString
                        Catch ex As Exception

                        End Try
                        AddField(lrNewmonster, "DatumToevoegenSort", lsDatumToevoegen, 15)
                        VALDATES(lsValue, lsDatumToevoegen, lbDatumGoed, lsDatumFout)
                        ' A date that VALDATES rejects makes DatumInspectie fall back to today and
                        ' its sort key to the current moment with time.
                        If lbDatumGoed = False Then
                            dtDatumToevoegen = Now
                            AddFieldDate(lrNewmonster, "DatumInspectie", dtDatumToevoegen.Date)
                            lsDatumToevoegen = Format(Now, "yyyyMMddHHmmss").ToString
                            Try
                                lsDatumToevoegen = Format(dtDatumToevoegen, "yyyyMMddHHmmss").ToString
                            Catch ex As Exception

                            End Try
                            AddField(lrNewmonster, "DatumInspectieSort", lsDatumToevoegen, 15)
                            '20231122 1 bericht verwijderen: "Datuminspectieveld zonder datum"
                        Else
                            ' Both assignments of the current moment are fallbacks, overwritten
                            ' when CDate accepts lsDatumToevoegen; if CDate rejects it,
                            ' DatumInspectie gets the moment taken for DatumToevoegen, time
                            ' included, and the sort key the current moment.
                            lsDatumFout = Now.Date.ToString
                            Try
                                dtDatumToevoegen = CDate(lsDatumToevoegen)
                            Catch ex As Exception
                            End Try
                            AddFieldDate(lrNewmonster, "DatumInspectie", dtDatumToevoegen)
                            lsDatumFout = Format(Now, "yyyyMMddHHmmss").ToString
                            Try
                                lsDatumFout = Format(CDate(lsDatumToevoegen), "yyyyMMddHHmmss").ToString
                            Catch ex As Exception

                            End Try
                            'Beter is om de abstracte typen te gebruiken character varying(15)
                            '(zie postgresql)
                            AddField(lrNewmonster, "DatumInspectieSort", lsDatumFout, 15)

                        End If
                        ' Calculatetotals runs after counting and before any count is copied, so
                        ' the total fields written below reflect this inspector's values.
                        Calculatetotals()
                        ' Every count is passed as a string. Seventy-two columns follow in a fixed
                        ' pattern: NietHechtgebonden, Hechtgebonden and OnbekendHechtgebonden,
                        ' each for Materiaal, Lucht, Kleef and Veeg, with count, TijdPerMonster
                        ' and TijdTotaal, first as listed here and then again with the
                        ' NietAsbestHoudend prefix.
                        AddFieldInt(lrNewmonster, "NietHechtgebondenMateriaal", liNrNietHechtgebondenMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdPerMonsterMateriaal", liNrNietHechtgebondenTijdPerMonsterMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdTotaalMateriaal", liNrNietHechtgebondenTijdTotaalMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenLucht", liNrNietHechtgebondenLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdPerMonsterLucht", liNrNietHechtgebondenTijdPerMonsterLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdTotaalLucht", liNrNietHechtgebondenTijdTotaalLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenKleef", liNrNietHechtgebondenKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdPerMonsterKleef", liNrNietHechtgebondenTijdPerMonsterKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdTotaalKleef", liNrNietHechtgebondenTijdTotaalKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenVeeg", liNrNietHechtgebondenVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdPerMonsterVeeg", liNrNietHechtgebondenTijdPerMonsterVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietHechtgebondenTijdTotaalVeeg", liNrNietHechtgebondenTijdTotaalVeeg.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenMateriaal", liNrHechtgebondenMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdPerMonsterMateriaal", liNrHechtgebondenTijdPerMonsterMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdTotaalMateriaal", liNrHechtgebondenTijdTotaalMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenLucht", liNrHechtgebondenLucht.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdPerMonsterLucht", liNrHechtgebondenTijdPerMonsterLucht.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdTotaalLucht", liNrHechtgebondenTijdTotaalLucht.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenKleef", liNrHechtgebondenKleef.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdPerMonsterKleef", liNrHechtgebondenTijdPerMonsterKleef.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdTotaalKleef", liNrHechtgebondenTijdTotaalKleef.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenVeeg", liNrHechtgebondenVeeg.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdPerMonsterVeeg", liNrHechtgebondenTijdPerMonsterVeeg.ToString)
                        AddFieldInt(lrNewmonster, "HechtgebondenTijdTotaalVeeg", liNrHechtgebondenTijdTotaalVeeg.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenMateriaal", liNrOnbekendHechtgebondenMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdPerMonsterMateriaal", liNrOnbekendHechtgebondenTijdPerMonsterMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdTotaalMateriaal", liNrOnbekendHechtgebondenTijdTotaalMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenLucht", liNrOnbekendHechtgebondenLucht.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdPerMonsterLucht", liNrOnbekendHechtgebondenTijdPerMonsterLucht.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdTotaalLucht", liNrOnbekendHechtgebondenTijdTotaalLucht.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenKleef", liNrOnbekendHechtgebondenKleef.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdPerMonsterKleef", liNrOnbekendHechtgebondenTijdPerMonsterKleef.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdTotaalKleef", liNrOnbekendHechtgebondenTijdTotaalKleef.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenVeeg", liNrOnbekendHechtgebondenVeeg.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdPerMonsterVeeg", liNrOnbekendHechtgebondenTijdPerMonsterVeeg.ToString)
                        AddFieldInt(lrNewmonster, "OnbekendHechtgebondenTijdTotaalVeeg", liNrOnbekendHechtgebondenTijdTotaalVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenMateriaal", liNrNietAsbestHoudendNietHechtgebondenMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal", liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal", liNrNietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenLucht", liNrNietAsbestHoudendNietHechtgebondenLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht", liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdTotaalLucht", liNrNietAsbestHoudendNietHechtgebondenTijdTotaalLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenKleef", liNrNietAsbestHoudendNietHechtgebondenKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef", liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdTotaalKleef", liNrNietAsbestHoudendNietHechtgebondenTijdTotaalKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenVeeg", liNrNietAsbestHoudendNietHechtgebondenVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg", liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendNietHechtgebondenTijdTotaalVeeg", liNrNietAsbestHoudendNietHechtgebondenTijdTotaalVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenMateriaal", liNrNietAsbestHoudendHechtgebondenMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal", liNrNietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdTotaalMateriaal", liNrNietAsbestHoudendHechtgebondenTijdTotaalMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenLucht", liNrNietAsbestHoudendHechtgebondenLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdPerMonsterLucht", liNrNietAsbestHoudendHechtgebondenTijdPerMonsterLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdTotaalLucht", liNrNietAsbestHoudendHechtgebondenTijdTotaalLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenKleef", liNrNietAsbestHoudendHechtgebondenKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdPerMonsterKleef", liNrNietAsbestHoudendHechtgebondenTijdPerMonsterKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdTotaalKleef", liNrNietAsbestHoudendHechtgebondenTijdTotaalKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenVeeg", liNrNietAsbestHoudendHechtgebondenVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdPerMonsterVeeg", liNrNietAsbestHoudendHechtgebondenTijdPerMonsterVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendHechtgebondenTijdTotaalVeeg", liNrNietAsbestHoudendHechtgebondenTijdTotaalVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenMateriaal", liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal", liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal", liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenLucht", liNrNietAsbestHoudendOnbekendHechtgebondenLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht", liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht", liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenKleef", liNrNietAsbestHoudendOnbekendHechtgebondenKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef", liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef", liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenVeeg", liNrNietAsbestHoudendOnbekendHechtgebondenVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg", liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg", liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg.ToString)
                        ' Six totals close the block: total time and number of samples for
                        ' AsbestHoudend, NietAsbestHoudend and all samples together.
                        AddFieldInt(lrNewmonster, "AsbestHoudendTijdTotaal", liNrAsbestHoudendTijdTotaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendTijdTotaal", liNrNietAsbestHoudendTijdTotaal.ToString)
                        AddFieldInt(lrNewmonster, "TijdTotaal", liNrTijdTotaal.ToString)
                        AddFieldInt(lrNewmonster, "AsbestHoudendAantalMonstersTotaal", liNrAsbestHoudendAantalMonstersTotaal.ToString)
                        AddFieldInt(lrNewmonster, "NietAsbestHoudendAantalMonstersTotaal", liNrNietAsbestHoudendAantalMonstersTotaal.ToString)
                        AddFieldInt(lrNewmonster, "AantalMonstersTotaal", liNrAantalMonstersTotaal.ToString)
                        'hier bepalen hoe de situatie in elkaar zit
                        'liNrMethodeBepalen is bepaald: bij methode bepalen 1 = 1; anders 1 :bij 0 de waarde lsBlootstellingMethodeLeesDetail.Text
                        'liNrMethodeBepalen=2 dan overschrijven vanuit detailwaarden
                        'lsMethodeLeesDetail.Text in ResetSampleDetailVariableValues bepaald voor iedere inspecteur:
                        'lsMethodeBepalen :1 geen vaste waarden: per inspecteur bepalen
                        'lsBlootstellingMethodeBepalen :1 vaste waarden
                        'lsBlootstellingMethodeBepalen :2 geen vaste waarden: detailwaarden gebruiken: eerst detectiewaarde en dan vullen
                        ' lsResult starts at "1" for every inspector. The value written is
                        ' whatever it holds after the counting call.
                        AddFieldInt(lrNewmonster, "MethodeBepalen", lsResult)
                        ' The row is only added to table 0 here; nothing reaches the database
                        ' until Update runs.
                        g_aDs.Tables(0).Rows.Add(lrNewmonster)
                    Catch ex As Exception
                        BepaalEnSchrijfBlootstellingsregistratie = gsRALVORIAGeneral.SetText(3437, TEKSTEN(3437), "0") & " " & ex.Message 'Weergave van record niet mogelijk
                        GoTo Einde1
                    End Try
                    ' Update runs once per inspector, so rows of earlier inspectors are already
                    ' stored if a later one fails; after Update the added rows count as unchanged,
                    ' so the next call inserts only the next inspector's row.
                    Try
                        'while deze wel werkte is onbekend
                        g_aAdapter.Update(g_aDs)
                    Catch ex As Exception
                        BepaalEnSchrijfBlootstellingsregistratie = gsRALVORIAGeneral.SetText(3437, TEKSTEN(3437), "0") & " " & ex.Message 'Weergave van record niet mogelijk
                        GoTo Einde1
                    End Try
                End If
                ' Restores the method-2 value after a per-inspector override so the next inspector
                ' starts from the global method again; with pnDetermineMethod 1 there was no
                ' override to undo.
                If lsMethodeBepalen = 2 And pnDetermineMethod <> 1 Then Integer.TryParse(lsMethodeBepalen, liNrMethodeBepalen)

            Next
            ' This line is reached only when every inspector was handled; the error paths jump
            ' past it with their own text.
            BepaalEnSchrijfBlootstellingsregistratie = "OK"
' Common exit for success and database errors: frees the dataset, closes the connection and
' disposes the last command and the adapter.
Einde1:


            g_aDs.Dispose()
            g_aConn.Close()
            g_aCmd.Dispose()
            g_aAdapter.Dispose()

        End SyncLock
        ' Restores the cursor and lets pending window messages run, so the form can update after
        ' the long operation.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        System.Windows.Forms.Application.DoEvents()


    End Function


End Class
