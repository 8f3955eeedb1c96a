' Generates the project report by handing the saved project to an external report program, and
' handles what goes with it on the report form. Before the launch it fills laboratory details from
' an ini file, validates and saves the project, and in cloud mode checks that the Word output can
' be written and records metering, mailing or logging when that fails. While the external program
' runs, the form and main menu are hidden and the project file is unlocked; afterwards the lock is
' restored and exposure registration may be written from the inspected objects. The remaining
' handlers switch the sketch-page controls between the blank-page and PDF layouts and pass
' keystrokes in the page-count box to a numeric field check.
Imports System.IO
Imports System.Threading

Partial Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The steps run in a fixed order, and each gate exits early: required program files,
    ''' laboratory data, save and validation, the optional cloud checks, the external report run,
    ''' and then exposure registration. The data dump trace labels (Exit A to D, Trace A to D) mark
    ''' these stages in the dump output.
    ''' </summary>
    Private Sub mnRapportGenereer_Click(sender As Object, e As EventArgs) Handles mnRapportGenereer.Click, toolstripmenuGenereerWord.Click
        If gbMakeDataDump = True Then ToDump("")

        If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Start")

        Dim vError As Boolean = False
        ' Both the report executable and its module DLL must be present in the program folder; if
        ' either is missing, the user gets text 3838 and nothing else happens.
        If File.Exists(ProperPath(gsDirProgram) & "asbestrpnet.exe") = False OrElse File.Exists(ProperPath(gsDirProgram) & "RALVORIA.Asbestos.Reportmodule.dll") = False Then
            If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Exit A")
            MsgBox(gsRALVORIAGeneral.SetText(3838, TEKSTEN(3838), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        Else

            ' The analysis projects are indexed from 1 to giNrAnalyseProjecten here, while the
            ' copy loops further down run from index 0.
            If giNrAnalyseProjecten > 0 Then
                For y As Integer = 1 To giNrAnalyseProjecten

                    ' When a project has no laboratory name yet, its analysis information is read
                    ' from the project file first, so that the name match below has something to
                    ' compare.
                    If gsAnalyseProjecten(y).LabNaamIni.Trim() = "" Then
                        Dim oAnalyseRes As New IxdeRa.AnalyseResultaten()
                        oAnalyseRes.LeesAnaInfoIn(gsAnalyseProjecten(y), gsDirProjectAktueel & gsAnalyseProjecten(y).Bestandsnaam, gsDirConfig, gsDirConfigCentraal)
                    End If

                    ' The local config folder's LaboratoriumLogin.ini takes precedence; the
                    ' central config folder is only checked when no local file exists.
                    Dim lsINIFileName As String = ""
                    If File.Exists(gsDirConfig & "LaboratoriumLogin.ini") = True Then
                        lsINIFileName = gsDirConfig & "LaboratoriumLogin.ini"
                    End If
                    If lsINIFileName = "" And File.Exists(gsDirConfigCentraal & "LaboratoriumLogin.ini") = True Then
                        lsINIFileName = gsDirConfigCentraal & "LaboratoriumLogin.ini"
                    End If

                    If lsINIFileName <> "" Then
                        Dim oIni As New iniFile(lsINIFileName)

                        Dim x As Integer = 0
                        Dim zCriteria As String
                        Dim zCriteriaValue As String
                        Dim iCriteriaFound As Integer = -1
                        ' Sections are probed as Laboratorium1, Laboratorium2 and so on until a
                        ' section has an empty Naam, so numbering gaps end the search. The first
                        ' section whose trimmed, lower-cased Naam equals the project's laboratory
                        ' name wins.
                        While True

                            x += 1
                            zCriteria = oIni.GetString("Laboratorium" & x.ToString, "Naam", "")
                            If zCriteria = "" Then Exit While
                            If zCriteria.ToLower.Trim() = gsAnalyseProjecten(y).LabNaamIni.Trim().ToLower Then

                                ' Each key overwrites the project's field only when it is
                                ' non-empty, so blank ini entries keep the values already read for
                                ' the project.
                                On Error Resume Next
                                zCriteriaValue = oIni.GetString("Laboratorium" & x.ToString, "NaamRapport", "")
                                If zCriteriaValue <> "" Then gsAnalyseProjecten(y).Rapportnaam = zCriteriaValue

                                zCriteriaValue = oIni.GetString("Laboratorium" & x.ToString, "Adres", "")
                                If zCriteriaValue <> "" Then gsAnalyseProjecten(y).Adres = zCriteriaValue

                                zCriteriaValue = oIni.GetString("Laboratorium" & x.ToString, "Postcode", "")
                                If zCriteriaValue <> "" Then gsAnalyseProjecten(y).Postcode = zCriteriaValue

                                zCriteriaValue = oIni.GetString("Laboratorium" & x.ToString, "Plaats", "")
                                If zCriteriaValue <> "" Then gsAnalyseProjecten(y).Woonplaats = zCriteriaValue

                                zCriteriaValue = oIni.GetString("Laboratorium" & x.ToString, "KVKNummer", "")
                                If zCriteriaValue <> "" Then gsAnalyseProjecten(y).KVKNummer = zCriteriaValue

                                zCriteriaValue = oIni.GetString("Laboratorium" & x.ToString, "VestigingID", "")
                                If zCriteriaValue <> "" Then gsAnalyseProjecten(y).VestigingID = zCriteriaValue

                                On Error GoTo 0
                                Exit While

                            End If

                        End While

                    End If

                Next
            End If

            If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Trace A")

            ' Validating and saving must succeed with the MAAKRAPPORT mode before DOCMODE is
            ' switched to RAPPORT and any further checks run.
            If ProjectValideerEnSlaOp("MAAKRAPPORT") = False Then

                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Exit B")
                Exit Sub

            End If
            DOCMODE = "RAPPORT"

            If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Trace B")

            Dim irc As Integer = 0
            Dim lError As String
            ' STARTVALIDATIE reports failure through irc; lError then holds a key that is looked
            ' up among the project tree nodes.
            STARTVALIDATIE(irc, lError)
            If irc <> 0 Then

                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Exit C")


                Dim foundFirst() As TreeNode
                On Error Resume Next
                ' Nodes.Find with searchAllChildren True matches node keys at any depth; the first
                ' match is selected and scrolled into view so the user lands on the item that
                ' failed validation.
                foundFirst = treeProject.Nodes.Find(lError, True)
                If foundFirst.Length > 0 Then
                    treeProject.SelectedNode = foundFirst(0)
                    foundFirst(0).EnsureVisible()
                End If
                On Error GoTo 0


                Exit Sub

            Else
                ' In cloud mode the cloud template file is copied over the target Word file, and
                ' that copy is deleted again at once. The copy only proves that the destination
                ' can be written, for example that the document is not held open elsewhere.
                If gbModusCloud = True Then
                    Dim lsFileTxwVanCLOUD As String
                    Dim lsFileDoc As String
                    lsFileTxwVanCLOUD = CheckCfgMap("WWNULRP0.8")
                    ' The default target is the project folder with a .DOC name;
                    ' gsGenereerWordDocOpC replaces the folder when set, and an export extension
                    ' setting of "2" switches the name to .docx.
                    lsFileDoc = gsDirProject & gsProjnaam & ".DOC"
                    If gsGenereerWordDocOpC <> "" Then
                        lsFileDoc = gsGenereerWordDocOpC & gsProjnaam & ".DOC"
                    End If
                    If IsNothing(gsRALVORIAAlgemeen.ExtensieWordExportDocument) = False Then
                        If gsRALVORIAAlgemeen.ExtensieWordExportDocument = "2" Then
                            lsFileDoc = gsDirProject & gsProjnaam & ".docx"
                            If gsGenereerWordDocOpC <> "" Then
                                lsFileDoc = gsGenereerWordDocOpC & gsProjnaam & ".docx"
                            End If
                        End If
                    End If
                    irc = 0
                    ' If File.Copy throws, control jumps to vFout, which sets irc to 1 and resumes
                    ' at the next line. The check below then sees irc = 1, shows text 2930 with
                    ' the path and stops.
                    On Error GoTo vFout
                    File.Copy(lsFileTxwVanCLOUD, lsFileDoc, True)
                    On Error GoTo 0
                    If irc = 1 Then
                        If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Exit D")

                        MsgBox(TEKST(2930) & " " & lsFileDoc, MsgBoxStyle.Information, gsSoftwareNaam)
                        Exit Sub
                    End If
                    On Error Resume Next
                    File.Delete(lsFileDoc)
                    On Error GoTo 0

                    ' The wait cursor is set and DoEvents is run so the cursor change is painted
                    ' before the metering update blocks the UI thread.
                    Cursor.Current = Cursors.WaitCursor
                    Application.DoEvents()
                    Dim lsUsername As String = ""
                    On Error Resume Next
                    lsUsername = Environment.UserName.ToString()
                    On Error GoTo 0
                    ToDump("Metering CLOUD bijwerken voor=" & lsUsername)
                    Dim lsReturnMeteringBijwerken As String
                    lsReturnMeteringBijwerken = WerkMeteringDatabaseBij(lsUsername, gsProjnaam)
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    ToDump("Metering CLOUD bijwerken resultaat=" & lsReturnMeteringBijwerken)
                    ' Any reply other than "OK" is treated as a field list. Fields 2 to 8 become
                    ' bullet lines, followed by field 10 and then field 9, so the mail shows
                    ' exactly what was not stored.
                    If lsReturnMeteringBijwerken <> "OK" Then
                        ToDump("Metering CLOUD mail versturen")
                        Dim Subj As String
                        Dim Body As String
                        Subj = IniFileCloud.GetAppSetting("Email", "Subject", "Data niet weg te schrijven naar Metering RALVORIA Cloud")
                        Body = IniFileCloud.GetAppSetting("Email", "BodyStart", "De volgende informatie is niet weg te schrijven naar de Metering database voor RALVORIA Cloud:") & vbCrLf
                        Body &= "      - " & GetField(lsReturnMeteringBijwerken, 2) & vbCrLf
                        Body &= "      - " & GetField(lsReturnMeteringBijwerken, 3) & vbCrLf
                        Body &= "      - " & GetField(lsReturnMeteringBijwerken, 4) & vbCrLf
                        Body &= "      - " & GetField(lsReturnMeteringBijwerken, 5) & vbCrLf
                        Body &= "      - " & GetField(lsReturnMeteringBijwerken, 6) & vbCrLf
                        Body &= "      - " & GetField(lsReturnMeteringBijwerken, 7) & vbCrLf
                        Body &= "      - " & GetField(lsReturnMeteringBijwerken, 8) & vbCrLf & vbCrLf
                        Body &= GetField(lsReturnMeteringBijwerken, 10) & vbCrLf
                        Body &= GetField(lsReturnMeteringBijwerken, 9) & vbCrLf & vbCrLf
                        Body &= IniFileCloud.GetAppSetting("Email", "BodyEnd", "U dient deze handmatig toe te voegen aan de Metering database")

                        ' All mail settings come from the Email section of the cloud ini, and the
                        ' defaults written here apply only when a key is absent. SMTP
                        ' authentication is forced off whenever the account or the password is
                        ' empty.
                        Dim strSMTP As String = IniFileCloud.GetAppSetting("Email", "Algemeen_SMTP", "")
                        Dim iSMTPPort As String = IniFileCloud.GetAppSetting("Email", "Algemeen_SMTPPoort", "")
                        Dim strEmailAdrTo As String = IniFileCloud.GetAppSetting("Email", "EmailAanAdressen", "beheerder1@metering.example;beheerder2@metering.example")
                        Dim strAbsenderNaam As String = IniFileCloud.GetAppSetting("Email", "VanNaam", "TaldaTo Asbest Cloud Metering Systeem")
                        Dim strReplyEmail As String = IniFileCloud.GetAppSetting("Email", "VanRetourAdres", "helpdesk@metering.example")
                        Dim bSMTPUseSSL As String = IniFileCloud.GetAppSetting("Email", "UseSSL", "0")
                        Dim bSMTPUseAuthentication As String = IniFileCloud.GetAppSetting("Email", "UseAuthentication", "0")
                        Dim strSMTPAccount As String = IniFileCloud.GetAppSetting("Email", "CredentialsAccount", "")
                        Dim strSMTPPassword As String = IniFileCloud.GetAppSetting("Email", "CredentialsPassword", "")

                        If strSMTPAccount = "" Or strSMTPPassword = "" Then
                            bSMTPUseAuthentication = "0"
                        End If
                        Dim strReturn As String
                        ' A stored password is passed through OntsleutelTekst after the key is
                        ' initialised. When that returns "ERROR", the stored text is used
                        ' unchanged, so both encrypted and plain entries are accepted.
                        If strSMTPPassword <> "" Then
                            Dim clear As String
                            clear = strSMTPPassword
                            Call InitialiseerKeyEnIV("<ENCRYPTION_KEY>")
                            Dim clearTekst As String = Trim(Algemeen.OntsleutelTekst(strSMTPPassword))
                            If clearTekst = "ERROR" Then
                                clearTekst = clear
                            End If
                            strSMTPPassword = clearTekst
                        End If

                        strReturn = SendMail(Subj, Body, strEmailAdrTo, strEmailAdrTo, "", strSMTP, Val(iSMTPPort), strReplyEmail, strAbsenderNaam, strReplyEmail, "", bSMTPUseSSL, bSMTPUseAuthentication, strSMTPAccount, strSMTPPassword)
                        ToDump("Metering CLOUD mail versturen uit=" & strReturn)
                        ' SendMail returning anything but "0" counts as failure; the subject and
                        ' body are then appended with a timestamp to a log file in the program
                        ' folder, so the metering data is not lost.
                        If strReturn <> "0" Then
                            On Error Resume Next
                            Dim pfile As Integer = FreeFile()
                            FileOpen(pfile, gsDirProgram & "Log_NietToeTeVoegenMeteringDatabase.txt", OpenMode.Append)
                            PrintLine(pfile, "")
                            PrintLine(pfile, Now.ToString)
                            PrintLine(pfile, Subj)
                            PrintLine(pfile, Body)
                            PrintLine(pfile, "")
                            FileClose(pfile)
                            On Error GoTo 0
                        End If
                    End If
                End If
                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Trace C")
                ' Both this form and the main menu stay hidden until the external report program
                ' exits, because the wait below blocks this thread.
                Me.Hide()
                frmHoofdmenu.Hide()

                ' Counting the fields between "|" separators, the report script lands in the sixth
                ' field whether or not it is set. With no script the string is "-RAP|cfg|apr||||",
                ' and with a script it is "-RAP|cfg|apr|||script|".
                Dim lsCommandline As String = "-RAP|"
                lsCommandline &= gsDirConfig & "|"
                lsCommandline &= gsAPRFilenaam & "|"
                If Not String.IsNullOrEmpty(gsCompletionWizardReportScript) Then
                    lsCommandline &= "||" & gsCompletionWizardReportScript & "|"
                Else
                    lsCommandline &= "|||"
                End If

                ' For the complex Excel matrix, the export returns either "FOUT:" plus a message
                ' or "FILE:" plus the workbook path. Appending "|||path|" puts the path in the
                ' tenth field in both script cases, because the earlier part always ends after the
                ' sixth field.
                If gbExcelComplexMatrixFlag = True Then

                    Dim sErrormessage As String = ""
                    Dim sFullPathExcelFilename As String = ""
                    Dim dctParameters As New Dictionary(Of String, String)
                    ' The column and row counts are integers placed into a string dictionary, so
                    ' they are converted to text as they are added.
                    dctParameters.Add("ColsPerPage", giExcelComplexMatrixColumns)
                    dctParameters.Add("RowsPerPage", giExcelComplexMatrixRows)

                    sErrormessage = ExportToExcelForRepport("BestVision", dctParameters)
                    If sErrormessage.Contains("FOUT:") Then
                        sErrormessage = sErrormessage.Replace("FOUT:", "")
                        MessageBox.Show(sErrormessage, "aanmaken Excel rapport", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    sFullPathExcelFilename = sErrormessage.Replace("FILE:", "")
                    lsCommandline &= "|||" & sFullPathExcelFilename & "|"
                End If
                ' The project file is unlocked so the external program can open it, and it is
                ' locked again only after that program has exited.
                Call LockAprFile("UNLOCK", gsAPRFilenaam)
                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click ProperPath(gsDirProgram) & asbestrpnet.exe = " & ProperPath(gsDirProgram) & "asbestrpnet.exe")
                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click lsCommandline = " & lsCommandline)

                Dim psiStart As ProcessStartInfo = StartInfoHulpprogramma(ProperPath(gsDirProgram) & "asbestrpnet.exe", lsCommandline)
                psiStart.RedirectStandardOutput = True
                psiStart.WindowStyle = ProcessWindowStyle.Normal
                psiStart.UseShellExecute = False
                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click after ProcessStart")
                Dim myProcess As Process = Process.Start(psiStart)
                ' Standard output is redirected, so it is read to the end before WaitForExit.
                ' Otherwise the child could block on a full output buffer while this thread waits
                ' for it.
                myProcess.StandardOutput.ReadToEnd()
                myProcess.WaitForExit()
                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click after WaitForExit")
                Call LockAprFile("LOCK", gsAPRFilenaam)
                Show()
                Dim i As Integer
                Dim k As Integer
                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Trace D")

                Dim lbEnabled As Boolean = False
                ' Exposure registration runs when its flag is "1" and the project is not an
                ' NEN2991 project. For an NEN2991 project ("1"), the general setting
                ' BlootstellingsregistratieVoorNEN2991 must also be "1".
                If (gsProjectNEN2991 <> "1" AndAlso gsBlootstellingsregistratieFlag = "1") Or (gsProjectNEN2991 = "1" AndAlso gsBlootstellingsregistratieFlag = "1" AndAlso gsRALVORIAAlgemeen.BlootstellingsregistratieVoorNEN2991 = "1") Then lbEnabled = True

                If lbEnabled = True Then
                    If gbMakeDataDump = True Then ToDump("frmInspectie.Enabled = False F")
                    ' The form is disabled and the wait cursor shown, then DoEvents and a short
                    ' sleep let the UI repaint before the lengthy registration work.
                    Me.Enabled = False
                    Cursor.Current = Cursors.WaitCursor
                    UseWaitCursor = True
                    Application.DoEvents()
                    Thread.Sleep(100)
                    gsMsgRetourAlgemeen = ""
                    Dim lsRecord1() As String
                    Dim iNrRecord1 As Integer = 0

                    ' One record is built for every inspected object (i, k). It carries the
                    ' inspector, inspection date, hecht value, index and a confirmation field that
                    ' becomes "0" when the object's value is "2" and "1" otherwise.
                    If giNrRecord1 > 0 Then
                        For i = 1 To giNrRecord1
                            If giNrRecord2(i) > 0 Then
                                For k = 1 To giNrRecord2(i)
                                    Dim zObjectInspecteur As String = gsObjectNaamInspecteur(i, k)
                                    Dim zObjectInspectieDatum As String = gsObjectDatumInspectie(i, k)
                                    Dim zObjectHecht As String = gsObjectHecht(i, k)
                                    Dim zObjectIndex As String = gsObjectIndex(i, k)
                                    Dim zObjectBevestigingVermoedenAsbest As String
                                    If gsObjectBevestigingVermoedenAsbest(i, k) = "2" Then
                                        zObjectBevestigingVermoedenAsbest = "0"
                                    Else
                                        zObjectBevestigingVermoedenAsbest = "1"
                                    End If
                                    Dim lsRecord1Line As String = GetEmptyASBRecord(2)
                                    gsRALVORIAGeneral.SetField(lsRecord1Line, 6, zObjectInspecteur)
                                    gsRALVORIAGeneral.SetField(lsRecord1Line, 7, zObjectInspectieDatum)
                                    gsRALVORIAGeneral.SetField(lsRecord1Line, 25, zObjectHecht)
                                    gsRALVORIAGeneral.SetField(lsRecord1Line, 38, zObjectIndex)
                                    gsRALVORIAGeneral.SetField(lsRecord1Line, 51, zObjectBevestigingVermoedenAsbest)
                                    ' The first ReDim creates two slots and stores the record at
                                    ' index 1; each later ReDim adds one slot at the end. Slot 0
                                    ' therefore stays empty, and records occupy 1 to iNrRecord1.
                                    If lsRecord1 Is Nothing Then
                                        ReDim Preserve lsRecord1(1)
                                    Else
                                        ReDim Preserve lsRecord1(lsRecord1.Length)
                                    End If
                                    lsRecord1(lsRecord1.Length - 1) = lsRecord1Line
                                    iNrRecord1 += 1
                                Next
                            End If
                        Next
                    End If
                    If iNrRecord1 > 0 Then
                        ' The general settings object gets both config folders and rereads its
                        ' general and storage-location ini data before registration uses it.
                        gsRALVORIAAlgemeen.DirConfigCentraal = gsDirConfigCentraal
                        gsRALVORIAAlgemeen.DirConfig = gsDirConfig
                        gsRALVORIAAlgemeen.ReadIniAlgemeen()
                        gsRALVORIAAlgemeen.ReadIniOpslaglocaties()
                        ' The global analysis arrays are copied, element by element from index 0
                        ' to their last index, into the other library's record types. Only the
                        ' fields listed are carried over.
                        Dim tmpTotAnalyseprojecten As Integer = gsAnalyseProjecten.Length - 1
                        Dim tmpTotAnalysemonsters As Integer = gsAnalyseMonsters.Length - 1
                        Dim tmpTotAnalyseresultaten As Integer = gsAnalyseResultaten.Length - 1
                        Dim tmpAnalyseprojecten(tmpTotAnalyseprojecten) As MelleRia.Algemeen.DefAnalyseprojecten1
                        Dim tmpAnalysemonsters(tmpTotAnalysemonsters) As MelleRia.Algemeen.DefAnalysemonsters1
                        Dim tmpAnalyseresultaten() As MelleRia.Algemeen.DefAnalyseResultaten1
                        Dim j As Integer = 0
                        For j = 0 To tmpTotAnalyseprojecten
                            With tmpAnalyseprojecten(j)
                                .ProjectCode = gsAnalyseProjecten(j).ProjectCode
                                .ProjectNaam = gsAnalyseProjecten(j).ProjectNaam
                                .ContactpersoonNaam = gsAnalyseProjecten(j).ContactpersoonNaam
                                .Index = gsAnalyseProjecten(j).Index
                            End With
                        Next
                        For j = 0 To tmpTotAnalysemonsters
                            With tmpAnalysemonsters(j)
                                .Index = gsAnalyseMonsters(j).Index
                                .IndexKoppelAnalyseprojecten = gsAnalyseMonsters(j).IndexKoppelAnalyseprojecten
                                .idAnlMons = gsAnalyseMonsters(j).idAnlMons
                                .idAnlMonsLaboratorium = gsAnalyseMonsters(j).idAnlMonsLaboratorium
                                .AnlMonsCertificaatNummer = gsAnalyseMonsters(j).AnlMonsCertificaatNummer
                                .AnlMons = gsAnalyseMonsters(j).AnlMons
                            End With
                        Next
                        ' tmpAnalyseresultaten is grown by one slot each pass, so it ends with the
                        ' same length as gsAnalyseResultaten.
                        For j = 0 To tmpTotAnalyseresultaten
                            ReDim Preserve tmpAnalyseresultaten(j)
                            With tmpAnalyseresultaten(j)
                                .Index = gsAnalyseResultaten(j).Index
                                .IndexKoppelAnalysemonsters = gsAnalyseResultaten(j).IndexKoppelAnalysemonsters
                                .AnalyseNaam = gsAnalyseResultaten(j).AnalyseNaam
                                .Meetwaarde = gsAnalyseResultaten(j).Meetwaarde
                            End With
                        Next
                        ' A progress window with text 3426 is opened and given a moment to appear;
                        ' it is passed into the registration call and closed afterwards.
                        Dim oVoortgang As New RALVORIA.General.Voortgang()
                        oVoortgang.ProgressFormShow(gsRALVORIAGeneral.SetText(3426, TEKSTEN(3426), "0"), "")
                        Thread.Sleep(100)

                        Dim lsVersieBlootstellingsregistratie As String
                        ' The call receives the 14-records, the object records built above and the
                        ' analysis copies with their counts. It returns "OK" on success and
                        ' otherwise a message.
                        Dim lsMsgError As String = gsRALVORIAAlgemeen.BepaalEnSchrijfBlootstellingsregistratie(giNr14Records, gs14Records, iNrRecord1, lsRecord1, ProperPath(gsDirDatabase), lsVersieBlootstellingsregistratie, gsProjnaam, TEKSTEN, oVoortgang, gsDirConfigCentraal, gsDirConfig, _
                                                                                                           giNrAnalyseProjecten, tmpAnalyseprojecten, giNrAnalyseMonsters, tmpAnalysemonsters, giNrAnalyseResultaten, tmpAnalyseresultaten, 0)

                        Me.Enabled = True
                        Cursor.Current = Cursors.Default
                        UseWaitCursor = False
                        Application.DoEvents()
                        On Error Resume Next
                        oVoortgang.Close()
                        oVoortgang.Dispose()
                        oVoortgang = Nothing
                        On Error GoTo 0
                        ' The text after the last "#" is hidden from the user but kept in the log
                        ' entry. For example, "Msg#detail" shows "Msg" and logs "Msg detail
                        ' Project code=... Time=...".
                        If lsMsgError <> "OK" Then
                            Dim lsMsgErrorLogToDB As String
                            lsMsgErrorLogToDB = lsMsgError
                            If lsMsgError.LastIndexOf("#") > -1 Then
                                lsMsgError = lsMsgError.Substring(0, lsMsgError.LastIndexOf("#"))
                            End If
                            MsgBox(lsMsgError, MsgBoxStyle.Information, gsSoftwareNaam)
                            lsMsgErrorLogToDB = lsMsgErrorLogToDB.Replace("#", " ")
                            lsMsgErrorLogToDB = lsMsgErrorLogToDB & " Project code=" & gsProjnaam
                            lsMsgErrorLogToDB = lsMsgErrorLogToDB & " Time=" & Now.ToString
                            LogToDBdirectSub("Error during 'Registratie blootstelling'", lsMsgErrorLogToDB, "3", "2")
                        End If
                    End If

                    Me.Enabled = True
                    Cursor.Current = Cursors.Default
                    UseWaitCursor = False
                    Application.DoEvents()
                End If
                If gbMakeDataDump = True Then ToDump("mnRapportGenereer_Click Exit")
                Exit Sub
' vFout is reached only through the On Error GoTo around File.Copy; Resume Next returns to the
' line after the failing statement.
vFout:
                irc = 1
                Resume Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Both sketch radio buttons share this handler, which is raised when either becomes checked or
    ''' unchecked. Everything is hidden first, and only the sender's group is shown again, and only
    ''' when that sender is checked; a call for the button being unchecked therefore shows nothing.
    ''' </summary>
    Private Sub optSituatieschets_CheckedChanged(sender As Object, e As EventArgs) Handles optSituatieschetsPDF.CheckedChanged, optSituatieschetsLegepaginas.CheckedChanged

        Dim optTemp As RadioButton = DirectCast(sender, RadioButton)

        lblSituatieschetsPaginas.Visible = False
        NBLANCOTXT.Visible = False
        lblSituatieschetsPDFs.Visible = False
        lstSituatieschetsPDFs.Visible = False
        btnSituatieschetsPDFAdd.Visible = False
        btnSituatieschetsPDFDelete.Visible = False
        btnSituatieschetsPDFUp.Visible = False
        btnSituatieschetsPDFDown.Visible = False
        btnSituatieschetsPDFShow.Visible = False
        lblSituatieschetsHeader.Visible = False
        lblSituatieschetsHeaderLine.Visible = False
        btnTekeningenProjectOpenJHT.Visible = False
        btnTekeningenProjectGraphicsMarker.Visible = False
        ' The blank-pages option shows the page-count label and box and sets the header to text
        ' 3982.
        If optTemp.Name = "optSituatieschetsLegepaginas" Then
            If optSituatieschetsLegepaginas.Checked = True Then
                lblSituatieschetsPaginas.Visible = True
                NBLANCOTXT.Visible = True
                lblSituatieschetsHeader.Visible = True
                lblSituatieschetsHeaderLine.Visible = True
                lblSituatieschetsHeader.Text = TEKST(3982)
            End If
        ElseIf optTemp.Name = "optSituatieschetsPDF" Then
            ' The PDF option shows the PDF list with its add, delete, move, show and drawing
            ' buttons, and sets the header to text 3981.
            If optSituatieschetsPDF.Checked = True Then
                lblSituatieschetsPDFs.Visible = True
                lstSituatieschetsPDFs.Visible = True
                btnSituatieschetsPDFAdd.Visible = True
                btnSituatieschetsPDFDelete.Visible = True
                btnSituatieschetsPDFUp.Visible = True
                btnSituatieschetsPDFDown.Visible = True
                btnSituatieschetsPDFShow.Visible = True
                btnTekeningenProjectOpenJHT.Visible = True
                ' The graphics marker button appears when either marker flag is "1". Its image is
                ' swapped to the standalone plus icon only for the plus flag, so the subflag alone
                ' keeps the designer image.
                If gsFlagMarkerSub = "1" OrElse gsFlagMarkerPlus = "1" Then
                    If gsFlagMarkerPlus = "1" Then
                        btnTekeningenProjectGraphicsMarker.BackgroundImage = ImageList1.Images.Item("GraphicsMarkerPlus Standalone.png")
                    End If
                    Me.btnTekeningenProjectGraphicsMarker.Visible = True
                End If

                lblSituatieschetsHeader.Visible = True
                lblSituatieschetsHeaderLine.Visible = True
                lblSituatieschetsHeader.Text = TEKST(3981)
            End If
        End If

        Call SetControlsProjectChange(True, 0)

    End Sub

    Private Sub NBLANCOTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NBLANCOTXT.KeyPress
        ' Each keystroke in the blank-page count box goes to ValideerGetalVeld together with the
        ' box's current text; what that routine does with e decides whether the character is
        ' entered.
        ValideerGetalVeld(e, False, 0, False, NBLANCOTXT.Text)
    End Sub

End Class
