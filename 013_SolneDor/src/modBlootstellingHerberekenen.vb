' Recalculates the exposure registration for every project listed in the Rapportages table of the
' project database. herberekenenAlleProjecten reads all report rows under a lock on the shared
' connection and asks the user to confirm. It then resolves each row's project file, loads it with
' READAPRV22 into the global project state and calls BerekenBlootstelling. BerekenBlootstelling
' reads only those globals, so MaakGlobalVariabelenLeeg and READAPRV22 must run for the same
' project before it. GetEmptyASBRecord supplies the pipe-delimited template that each exposure
' record is built from.
Imports System.IO
Imports RALVORIA.General
Imports System.Data.OleDb

Module ModBlootstellingHerberekenen
    Private lbAfbreken As Boolean = False

    ''' <summary>
    ''' Processing stops at the first project whose calculation does not return "OK". A missing
    ''' project file is only logged and skipped. An exception in one row is shown in a message box
    ''' and the loop goes on to the next row.
    ''' </summary>
    Public Sub herberekenenAlleProjecten()

        ToDump("Start herberekenen blootstellingsregistratie alle projecten")

        Dim SQL As String
        SQL = "Select * from Rapportages"

        Dim AdoCmd As New OleDbCommand(SQL)
        Dim AdoDS As New DataSet
        Dim adoDA As New System.Data.OleDb.OleDbDataAdapter '//Aangepast ivm VS2010
        Dim sefrmVoortgang As New frmVoortgang
        Dim siTotaalAantalPojecten, siTeller As Short
        Dim lsFileNakijken As String
        Dim Antwoord As DialogResult
        ' The progress form is shown before the database read so the user sees feedback at once,
        ' and DoEvents lets it paint before the blocking work starts.
        With sefrmVoortgang
            .lblVoortganghead.Text = "Herbereken blootstelling alle projecten."
            .lblVoortgang.Text = ""
            .lblVoortgang.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            .Show()
            .Top = .Top - 150
            .BringToFront()
            Application.DoEvents()

        End With
        ' The shared connection object is locked so no other thread uses it while it is reopened
        ' on the projects database, filled into the dataset and closed again.
        SyncLock Database.oConnection
            dbOpenConnection(gsDirDatabase & "AsbestRapportageProjecten.mdb")
            ToDump("LoadDBItems geopend, instellen")
            AdoCmd.CommandType = CommandType.Text
            AdoCmd.Connection = Database.oConnection
            adoDA.SelectCommand() = AdoCmd
            Dim oCmd As OleDbCommandBuilder = New OleDbCommandBuilder(adoDA)
            Try
                adoDA.Fill(AdoDS)
            Catch
            End Try
            Database.oConnection.Close()
            AdoCmd.Dispose()
            adoDA.Dispose()
        End SyncLock
        ' The row count drives both the confirmation text and the "[n/total]" progress label. The
        ' counter starts at 1, so the first project shows as [1/total].
        siTotaalAantalPojecten = AdoDS.Tables(0).Rows.Count
        siTeller = 1
        lsFileNakijken = ""
        Antwoord = MessageBox.Show("U staat op het punt om voor " & siTotaalAantalPojecten.ToString & " projecten de blootstelling te herberekenen. Deze actie overschrijft huidige blootstellingswaarden en kan veel tijd in beslag nemen." & vbCrLf &
                                   "Weet u zeker dat u door wilt gaan?", "Blootstellingsregistratie",
                         MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
        ' On Cancel the form is hidden and the method returns before any project file is read or
        ' any value is overwritten.
        If Antwoord = DialogResult.Cancel Then
            sefrmVoortgang.Hide()
            sefrmVoortgang = Nothing
            Exit Sub
        End If

        ' lsMelding starts empty, so the closing error message also appears when no project
        ' reaches BerekenBlootstelling, for example with an empty table or only missing files.
        Dim lsMelding As String = ""
        Dim lsFilePath As String = ""
        Dim lsWarning As String
        For Each dr As DataRow In AdoDS.Tables(0).Rows
            Try
                lsWarning = ""
                ' An archived row (Archief "1") with a filled Archieffolder is read from the
                ' archive folder and logged with the prefix "*A ". Otherwise APRFileLocation is
                ' used. For example, Archief "1" with a null Archieffolder gives APRFileLocation +
                ' APRFILE. The folder and file name are joined directly, so the folder value must
                ' already end with a separator.
                If dr("Archief") = "1" Then
                    If Not IsDBNull(dr("Archieffolder")) Then
                        lsFilePath = dr("Archieffolder") + dr("APRFILE")
                        lsWarning = "*A "
                    Else
                        lsFilePath = dr("APRFileLocation") + dr("APRFILE")
                    End If
                Else
                    lsFilePath = dr("APRFileLocation") + dr("APRFILE")
                End If

                sefrmVoortgang.lblVoortgang.Text = "  [" & siTeller.ToString & "/" & siTotaalAantalPojecten.ToString & "] " + dr("APRFILE")
                Application.DoEvents()
                siTeller = siTeller + 1
                ToDump(lsWarning & lsFilePath)
                ' The globals are cleared before each load so objects and analyses of the previous
                ' project do not end up in this project's exposure records.
                MaakGlobalVariabelenLeeg()
                If System.IO.File.Exists(lsFilePath) Then
                    Dim myInfo As FileInfo

                    myInfo = My.Computer.FileSystem.GetFileInfo(lsFilePath)
                    READAPRV22(lsFilePath, "")
                    ' gsProjnaam is set after the file load, so the database's Projectcode, not
                    ' any value the load left there, is passed to the registration.
                    gsProjnaam = dr("Projectcode")
                    lsMelding = BerekenBlootstelling()
                    ' A non-"OK" result ends the whole run; the message after the loop then
                    ' reports the abort.
                    If lsMelding <> "OK" Then
                        Exit For
                    End If
                Else
                    Call ToDump("********** File does not exist:" & lsFilePath)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Next
        sefrmVoortgang.Hide()
        sefrmVoortgang = Nothing
        If lsMelding <> "OK" Then
            MessageBox.Show("De herbereking is afgebroken wegens een fout, controleer het logfile",
                            "Blootstellingsregistratie", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ToDump("klaar herberekenen blootstellingsregistratie alle projecten")
    End Sub

    ''' <summary>
    ''' Returns "OK" when there is nothing to register or registration succeeded, and "error" when
    ''' the registration routine returned any other message.
    ''' </summary>
    Public Function BerekenBlootstelling() As String

        Dim lsAnswer As String = "OK"

        ' Runs only when the project's exposure flag is "1". For NEN2991 projects, the general
        ' setting BlootstellingsregistratieVoorNEN2991 must also be "1". In every other case the
        ' function returns "OK" without doing anything.
        If (gsProjectNEN2991 <> "1" AndAlso gsBlootstellingsregistratieFlag = "1") Or
                (gsProjectNEN2991 = "1" AndAlso gsBlootstellingsregistratieFlag = "1" AndAlso gsRALVORIAAlgemeen.BlootstellingsregistratieVoorNEN2991 = "1") Then
            gsMsgRetourAlgemeen = ""
            Dim li14_Inspecteurs As Integer = 0
            Dim lsNaamInspecteur As String
            Dim lsDatumInspectie As String
            Dim lsHecht As String
            Dim lsIndex As String
            Dim lsValide As String
            Dim lsBlootstelling As String
            Dim ls14Records() As String
            Dim lsGebruikerNaam As String
            ' Walks the two-level 1-based object arrays: giNrRecord1 outer entries, each with
            ' giNrRecord2(i) objects. One exposure record is produced per object.
            For i As Integer = 1 To giNrRecord1
                If giNrRecord2(i) > 0 Then
                    For i0 As Integer = 1 To giNrRecord2(i)
                        lsNaamInspecteur = gsObjectNaamInspecteur(i, i0)
                        lsDatumInspectie = gsObjectDatumInspectie(i, i0)
                        lsHecht = gsObjectHecht(i, i0)
                        lsIndex = gsObjectIndex(i, i0)
                        ' A confirmation value of "2" marks the record as not valid (field 51 =
                        ' "0"); any other value, including empty, gives "1".
                        If gsObjectBevestigingVermoedenAsbest(i, i0) = "2" Then
                            lsValide = "0"
                        Else
                            lsValide = "1"
                        End If
                        ' Fields 6, 7, 25, 38 and 51 of the template are filled with inspector,
                        ' inspection date, Hecht value, index and validity.
                        lsBlootstelling = GetEmptyASBRecord(2)
                        gsRALVORIAGeneral.SetField(lsBlootstelling, 6, lsNaamInspecteur)
                        gsRALVORIAGeneral.SetField(lsBlootstelling, 7, lsDatumInspectie)
                        gsRALVORIAGeneral.SetField(lsBlootstelling, 25, lsHecht)
                        gsRALVORIAGeneral.SetField(lsBlootstelling, 38, lsIndex)
                        gsRALVORIAGeneral.SetField(lsBlootstelling, 51, lsValide)
                        ' The first object does ReDim (1), which creates slots 0 and 1 and writes
                        ' to slot 1. Each later object adds one slot and writes to the last slot.
                        ' After three objects the array has four elements, slots 1 to 3 are
                        ' filled, and li14_Inspecteurs is 3.
                        If ls14Records Is Nothing Then
                            ReDim Preserve ls14Records(1)
                        Else
                            ReDim Preserve ls14Records(ls14Records.Length)
                        End If
                        ls14Records(ls14Records.Length - 1) = lsBlootstelling
                        li14_Inspecteurs = li14_Inspecteurs + 1
                    Next
                End If
            Next i
            If li14_Inspecteurs > 0 Then
                ' The configuration folders are set and both ini files are re-read before the
                ' call, so the registration uses the current settings.
                gsRALVORIAAlgemeen.DirConfigCentraal = gsDirConfigCentraal
                gsRALVORIAAlgemeen.DirConfig = gsDirConfig
                gsRALVORIAAlgemeen.ReadIniAlgemeen()
                gsRALVORIAAlgemeen.ReadIniOpslaglocaties()

                Dim liAantalAnalyseProjecten, liAantalAnalyseMonsters, liAantalAnalyseResultaten As Integer
                ' UBound gives the highest index, and the copies run from 0 to that index
                ' inclusive. Element 0 is therefore copied too.
                liAantalAnalyseProjecten = UBound(gsAnalyseProjecten)
                liAantalAnalyseMonsters = UBound(gsAnalyseMonsters)
                liAantalAnalyseResultaten = UBound(gsAnalyseResultaten)
                Dim Analyseprojecten(liAantalAnalyseProjecten) As MelleRia.Algemeen.DefAnalyseprojecten1
                Dim Analysemonsters(liAantalAnalyseMonsters) As MelleRia.Algemeen.DefAnalysemonsters1
                Dim Analyseresultaten() As MelleRia.Algemeen.DefAnalyseResultaten1

                ' The global analysis structures are converted field by field into the library's
                ' definition types, because the registration routine takes those types.
                For i As Integer = 0 To liAantalAnalyseProjecten
                    With Analyseprojecten(i)
                        .ProjectCode = gsAnalyseProjecten(i).ProjectCode
                        .ProjectNaam = gsAnalyseProjecten(i).ProjectNaam
                        .ContactpersoonNaam = gsAnalyseProjecten(i).ContactpersoonNaam
                        .Index = gsAnalyseProjecten(i).Index
                    End With
                Next i
                For i As Integer = 0 To liAantalAnalyseMonsters
                    With Analysemonsters(i)
                        .Index = gsAnalyseMonsters(i).Index
                        .IndexKoppelAnalyseprojecten = gsAnalyseMonsters(i).IndexKoppelAnalyseprojecten
                        .idAnlMons = gsAnalyseMonsters(i).idAnlMons
                        .idAnlMonsLaboratorium = gsAnalyseMonsters(i).idAnlMonsLaboratorium
                        .AnlMonsCertificaatNummer = gsAnalyseMonsters(i).AnlMonsCertificaatNummer
                        .AnlMons = gsAnalyseMonsters(i).AnlMons
                    End With
                Next i
                For i As Integer = 0 To liAantalAnalyseResultaten
                    ' Unlike the two arrays above, the results array is grown one element per
                    ' pass. It ends with the same length as its source.
                    ReDim Preserve Analyseresultaten(i)
                    With Analyseresultaten(i)
                        .Index = gsAnalyseResultaten(i).Index
                        .IndexKoppelAnalysemonsters = gsAnalyseResultaten(i).IndexKoppelAnalysemonsters
                        .AnalyseNaam = gsAnalyseResultaten(i).AnalyseNaam
                        .Meetwaarde = gsAnalyseResultaten(i).Meetwaarde
                    End With
                Next i

                Dim loProgress As RALVORIA.General.Voortgang = New RALVORIA.General.Voortgang
                ' The progress form opens with text 3426, and the short pause gives it time to
                ' appear before the long-running call.
                loProgress.ProgressFormShow(gsRALVORIAGeneral.SetText(3426, TEKSTEN(3426), "0"), "")
                Threading.Thread.Sleep(100)
                ' The existing records (giNr14Records, gs14Records) are passed together with the
                ' newly built ones, along with the project code, the configuration folders and the
                ' analysis data.
                Dim lsMsg As String = gsRALVORIAAlgemeen.BepaalEnSchrijfBlootstellingsregistratie(
                                                                        giNr14Records, gs14Records,
                                                                        li14_Inspecteurs, ls14Records,
                                                                        ProperPath(gsDirDatabase), lsGebruikerNaam, gsProjnaam,
                                                                        TEKSTEN, loProgress, gsDirConfigCentraal, gsDirConfig,
                                                                        giNrAnalyseProjecten, Analyseprojecten,
                                                                        giNrAnalyseMonsters, Analysemonsters,
                                                                        giNrAnalyseResultaten, Analyseresultaten, 0)
                Application.DoEvents()
                ' Errors while closing or disposing the progress form are ignored so they cannot
                ' replace the registration result.
                On Error Resume Next
                loProgress.Close()
                loProgress.Dispose()
                loProgress = Nothing
                On Error GoTo 0
                ' The message may carry detail after its last "#". Only the part before it is
                ' shown; for example, "Fout#detail" shows "Fout". The log text keeps everything,
                ' with "#" replaced by spaces, the project code and the time appended.
                If lsMsg <> "OK" Then
                    Dim lsMsgLog As String = lsMsg
                    If lsMsg.LastIndexOf("#") > -1 Then
                        lsMsg = lsMsg.Substring(0, lsMsg.LastIndexOf("#"))
                    End If
                    MsgBox(lsMsg, MsgBoxStyle.Information, gsSoftwareNaam)
                    lsMsgLog = lsMsgLog.Replace("#", " ")
                    lsMsgLog = lsMsgLog & " Project code=" & gsProjnaam
                    lsMsgLog = lsMsgLog & " Time=" & Now.ToString
                    lsAnswer = "error"
                End If
            End If

            Application.DoEvents()
        End If


        Return lsAnswer

    End Function

    ''' <summary>
    ''' Only record number 2 has a template: "2" followed by empty pipe-separated fields that
    ''' SetField fills by position. Any other number gives an empty string.
    ''' </summary>
    Public Function GetEmptyASBRecord(ByVal piRecordNumber As Integer) As String

        Dim RecName As String = ""
        Select Case piRecordNumber
            Case 2
                RecName = "2||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||"
            Case Else
                RecName = ""
        End Select

        GetEmptyASBRecord = RecName
    End Function

End Module
