' Determines the SMART risk class for the asbestos source shown on the form, or requests its PDF,
' from one click handler shared by three controls. The sender fixes the mode, after which the
' shared link object and its log are prepared, the central configuration files are checked and the
' form is validated. Matching sources can then be offered for the user to pick, and up to two
' passes (one per removal method) build the project data, match form values to SMART keys, sum
' quantities and call the risk class service. Results go to the form, the shared Algemeen and
' Opstarten arrays and the 45-records, followed by an intermediate save, a merged explanation text
' and one closing message.
Imports System.IO

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The get-PDF button, the determine button and the get-PDF-for-all menu item all route here,
    ''' and sMode ends up as BEPALEN, PDFOPVRAGEN or PDFOPVRAGENALL. Early returns happen before any
    ''' busy state is set: a missing link object, missing config files and failed validation. The
    ''' PDF hand-off and a service error also return directly. Every later failure jumps to
    ''' EindeBepalen, which restores the cursor, re-enables the conclusion tab, closes the progress
    ''' form and shows the messages collected in sMelding.
    ''' </summary>
    Private Sub btnBronRisicoKlasseSmart(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnBronRisicoKlasseSmartGetPDF.Click, _
                btnBronRisicoKlasseSmartBepalen.Click, _
                tstrpBronRisicoKlasseSmartGetPDFAll.Click

        ' Scratch result reused for several calls in turn: the analysis lookup, each
        ' MatchSmartEnum key and the specification values. The unit key it holds after the unit
        ' match is only consumed after the quantity summation, so nothing may reassign it in
        ' between.
        Dim sReturn As String
        Dim sFilename As String
        ' Progress window created in the first pass and reused in the second. It can be Nothing at
        ' cleanup time, for example after the explanation question below has already closed it,
        ' which is why every Close and Dispose on it sits in a Try block.
        Dim gvoortgang As RALVORIA.General.Voortgang
        ' The six sGet values receive, through the analysis lookup, the current source's
        ' certificate numbers, percentages and contamination values. They are compared against
        ' candidates when similar sources are searched and are copied into the SMART request
        ' later.
        Dim sGetCertificaatnummer As String
        Dim sGetPercentageAmfibool As String
        Dim sGetPercentageChrysotiel As String
        Dim sGetCertificaatnummerVerontreiniging As String
        Dim sGetVerontreinigingAmfibool As String
        Dim sGetVerontreinigingChrysotiel As String
        ' The six sTest values receive the same analysis outputs for each candidate source during
        ' the similar-source search, so they can be compared field by field with the sGet values
        ' of the current source.
        Dim sTestCertificaatnummer As String
        Dim sTestPercentageAmfibool As String
        Dim sTestPercentageChrysotiel As String
        Dim sTestCertificaatnummerVerontreiniging As String
        Dim sTestVerontreinigingAmfibool As String
        Dim sTestVerontreinigingChrysotiel As String
        ' Display texts and hidden encoded entries for the selection dialog are kept at the same
        ' index, so a chosen display text can be mapped back to its code, name, ruimte and object.
        Dim sSelsTxt() As String
        Dim sSelsVast() As String
        Dim sSels() As String
        ' Request structure sent to the risk class service. The service's results are read back
        ' from this same variable afterwards (risk class, instructions, codes), so its contents
        ' after the call differ from what was filled in.
        Dim sProjectData As RALVORIA.Smart.RALVORIA_Smart_Functions.SmartProjectData
        ' Accumulates user-facing messages across both passes and the quantity additions. It is
        ' shown once in a single message box at EindeBepalen, with parts separated by blank lines.
        Dim sMelding As String = ""
        ' Collects the instruction texts returned by the service, without duplicates, for merging
        ' into the explanation text box once both passes are done.
        Dim sSamenvatting As String = ""
        ' Index 1 and 2 hold the 45-record built in pass 1 and pass 2. An entry left empty means
        ' that pass produced no record, and the merge step after the passes skips it.
        Dim s45Records(0 To 5) As String
        Dim iRecordStartVerwijderen As Integer = -1
        Dim iRecordStartVerwijderen2 As Integer = -1
        Dim sItemSmartVoorstel As String = ""
        Dim sItemRisicoklasse2 As String = ""
        ' Logging is switched on only when this file already exists: it is then archived and
        ' recreated. If it is absent, sLogFile becomes empty and every log call in the handler is
        ' skipped, because each one is guarded by sLogFile <> "".
        Dim sLogFile As String = Opstarten.gsDirConfig & "SMART_LOG\SMART.Log"
        Dim sMode As String = "BEPALEN"

        ' sender is late-bound, so Name is read at run time. Both sides are lower-cased, making
        ' the match case-insensitive. Any other sender, which here means the determine button,
        ' keeps the default mode BEPALEN.
        If sender.name.ToString.ToLower = "btnBronRisicoKlasseSmartGetPDF".ToLower Then
            sMode = "PDFOPVRAGEN"
        ElseIf sender.name.ToString.ToLower = "tstrpBronRisicoKlasseSmartGetPDFAll".ToLower Then
            sMode = "PDFOPVRAGENALL"
        End If

        ' When the per-address sub tab is active, its address label is kept and later written into
        ' the 45-record at position 30. In every other case that position receives an empty
        ' string.
        Dim bSubTab As Boolean = False
        Dim sSubTabAddress As String = ""
        If tabBronnenSub.SelectedTab.Name.ToString.ToLower = "tabpageBronPerAddress".ToLower Then
            bSubTab = True
            sSubTabAddress = lblBronPerAdresAdres2.Text
        End If

        ' Without a link object nothing can be determined. The three SMART controls are hidden so
        ' they are not offered again, and the handler returns before any busy state is set.
        If IsNothing(Opstarten.gsRALVORIASmartKoppeling) Then
            MsgBox(TEKST(4301), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
            btnBronRisicoKlasseSmartBepalen.Visible = False
            btnBronRisicoKlasseSmartGetPDF.Visible = False
            tstrpBronRisicoKlasseSmartGetPDFAll.Visible = False
            Exit Sub
        End If
        ' The link object is shared application-wide, so its key, icon, log path and alias option
        ' are set again on every click before any call is made through it.
        With Opstarten.gsRALVORIASmartKoppeling
            .Icon = Me.Icon
            ' The general API key is the default; a non-empty personal key replaces it.
            .SmartApiKey = Opstarten.gsRALVORIAAlgemeen.SmartApiKey
            If Opstarten.gsSmartApiKeyPersoonlijk <> "" Then
                .SmartApiKey = Opstarten.gsSmartApiKeyPersoonlijk
            End If

            ' LogFile is cleared first so the link object only logs when a fresh log file is
            ' confirmed below. A stale path from an earlier click is therefore never reused.
            .LogFile = ""
            ' The existing log is archived under a timestamped name: the last four characters
            ' (".Log") are cut off and "_" plus a yyyyMMddHHmmss stamp plus ".LOG" is appended. So
            ' "SMART.Log" becomes "SMART_" followed by fourteen digits and ".LOG" in the same
            ' folder. Then the original is deleted.
            If File.Exists(sLogFile) = True Then
                Try
                    File.Copy(sLogFile, sLogFile.Substring(0, sLogFile.Length - 4) & "_" & Format(Date.Now, "yyyyMMddHHmmss") & ".LOG")
                    File.Delete(sLogFile)

                    ' A new log is created containing one header line that names the mode, so each
                    ' run starts its own file. The header is written with the system default
                    ' encoding.
                    Dim fs As New FileStream(sLogFile, FileMode.Create)
                    Dim w As New StreamWriter(fs, System.Text.Encoding.Default)

                    If sMode = "PDFOPVRAGEN" Then
                        w.WriteLine("Start PDF opvragen " & Now().ToString)
                    ElseIf sMode = "PDFOPVRAGENALL" Then
                        w.WriteLine("Start PDF opvragen voor alle bronnen " & Now().ToString)
                    Else
                        w.WriteLine("Start SMART bepalen " & Now().ToString)
                    End If
                    w.Close()
                    fs.Close()
                Catch ex As Exception
                End Try
                ' If the file exists after the rotation, its path is handed to the link object. If
                ' it does not, sLogFile is cleared, which silences every later log call in this
                ' handler.
                If File.Exists(sLogFile) = True Then
                    .LogFile = sLogFile
                Else
                    sLogFile = ""
                End If
            Else
                ' No log file was present, so logging stays off for this run. Placing a SMART.Log
                ' file in the SMART_LOG folder under the config directory is what turns logging
                ' on.
                sLogFile = ""
            End If
            ' Copies the general alias setting to the link object for this run.
            .AddAliasToProductSpecification = Opstarten.gsRALVORIAAlgemeen.SmartAddAliasToProductSpecification
        End With

        ' The configuration file check runs only when determining; the PDF modes do not need these
        ' files.
        If sMode <> "PDFOPVRAGEN" And sMode <> "PDFOPVRAGENALL" Then
            ' Pass 1 may download the missing files. Pass 2 only runs after a download and checks
            ' all nine files again, so a file that is still missing after downloading ends the
            ' handler.
            For j As Integer = 1 To 2
                Dim bDownloaded As Boolean = False
                ' Nine fixed configuration files must all be present in the central config
                ' directory. The first one found missing stops the scan for that pass.
                For i As Integer = 1 To 9
                    Select Case i
                        Case 1
                            sFilename = "SMART_Analysenamen.dat"
                        Case 2
                            sFilename = "SMART_AnalyseresultatenKleef.dat"
                        Case 3
                            sFilename = "SMART_AnalyseresultatenMateriaal.dat"
                        Case 4
                            sFilename = "SMART_BevestigingsMethode.dat"
                        Case 5
                            sFilename = "SMART_Handelingen.dat"
                        Case 6
                            sFilename = "SMART_ProductSpecificatie.dat"
                        Case 7
                            sFilename = "SMART_Verweerdheid.dat"
                        Case 8
                            sFilename = "SMART_Beschadiging.dat"
                        Case 9
                            sFilename = "SMART_Eenheid.dat"
                    End Select
                    ' A missing file is logged with its full path before the user is asked
                    ' anything.
                    If File.Exists(Opstarten.gsDirConfigCentraal & sFilename) = False Then
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Configbestand niet aanwezig=" & Opstarten.gsDirConfigCentraal & sFilename)
                        End If
                        ' The second pass means a download already took place, so a file still
                        ' missing here is reported by name and the handler returns.
                        If j = 2 Then
                            MsgBox(TEKST(4313) & " " & sFilename & " " & TEKST(4314), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Configbestand niet aanwezig, OOK niet na automatisch aanmaken")
                            End If
                            Exit Sub
                        Else
                            ' In pass 1 the user decides whether to download the rule set and
                            ' config files. Answering No shows an information message and returns
                            ' without changing anything.
                            If MsgBox(TEKST(4312), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Opstarten.gsSoftwareNaam) = MsgBoxResult.No Then
                                MsgBox(TEKST(4311), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                                If sLogFile <> "" Then
                                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Configbestand niet aanwezig, automatisch aanmaken")
                                End If
                                Exit Sub
                            End If
                            ' The wait cursor is set and DoEvents lets the form repaint before the
                            ' blocking download starts; both are reset as soon as the call
                            ' returns.
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                            Me.UseWaitCursor = True
                            Application.DoEvents()
                            With Opstarten.gsRALVORIASmartKoppeling
                                ' A non-zero Code means the download failed. The code and message
                                ' are logged, the message is shown if it is not empty, and the
                                ' handler returns.
                                Dim sRtn As RALVORIA.Smart.RALVORIA_Smart_Functions.RisicoklasseSmart_ErrorStructure = .GetNewRegelsetAndConfigFilesSmart("RUN")
                                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                                Me.UseWaitCursor = False
                                Application.DoEvents()
                                If sRtn.Code <> 0 Then
                                    If sLogFile <> "" Then
                                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("btnBronRisicoKlasseSmartBepalen_Click Error A=" & sRtn.Code.ToString & " - " & sRtn.Message.ToString)
                                    End If
                                    If sRtn.Message <> "" Then
                                        MsgBox(sRtn.Message, MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                                    End If
                                    Exit Sub
                                End If
                            End With
                            ' After a successful download the inner scan stops, and the flag lets
                            ' the outer loop start pass 2, which re-checks all nine files from the
                            ' first.
                            bDownloaded = True
                            Exit For
                        End If
                    End If
                Next
                ' A pass that found nothing missing needs no re-check, so the outer loop ends
                ' here.
                If bDownloaded = False Then
                    Exit For
                End If
            Next
        End If

        ' Validation runs only when determining. Each failure logs and shows a message and returns
        ' before the busy state is set, so the form stays usable. The checks run in a fixed order
        ' and only the first failure is reported.
        If sMode <> "PDFOPVRAGEN" And sMode <> "PDFOPVRAGENALL" Then
            If sLogFile <> "" Then
                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Validatie ingevoerde waarden gestart")
            End If

            ' A complex needs its address description and place. A single address needs street,
            ' house number and place; number letter and addition are optional here.
            If Opstarten.gbComplex Then
                If txtComplexAddressDescription.Text = "" Or txtComplexPlace.Text = "" Then
                    If sLogFile <> "" Then
                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart(TEKST(4307))
                    End If
                    MsgBox(TEKST(4307), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                    Exit Sub
                End If
            Else
                If txtLocatieStreet.Text = "" Or txtNumber.Text = "" Or txtLocatiePlaats.Text = "" Then
                    If sLogFile <> "" Then
                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart(TEKST(4307))
                    End If
                    MsgBox(TEKST(4307), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                    Exit Sub
                End If
            End If

            ' With project-name layout option 2 or 3, the short project description is required,
            ' unless the ini setting hides that field ("Show" equal to "0"; the default "1" counts
            ' as shown).
            If Opstarten.gsRALVORIAAlgemeen.SmartOpmaakProjectnaam = "2" Or Opstarten.gsRALVORIAAlgemeen.SmartOpmaakProjectnaam = "3" Then
                If Opstarten.IniFileShowHideRapportage.GetString("KorteOmschrijvingProject", "Show", "1") <> "0" Then
                    If txtKorteOmschrijvingProject.Text = "" Then
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart(TEKST(4308))
                        End If
                        MsgBox(TEKST(4308), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                        Exit Sub
                    End If
                End If
            End If

            ' The field's label text names the empty field in the message, with one trailing colon
            ' removed: a label "Bevestiging:" gives "'Bevestiging' " followed by TEKST(4306). The
            ' same trimming is repeated for each field check below.
            If cmbBronTypeAsbest.Text = "" Then
                sFilename = lblBronTypeAsbest.Text
                If sFilename.EndsWith(":") Then
                    sFilename = sFilename.Substring(0, sFilename.Length - 1)
                End If

                If sLogFile <> "" Then
                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("'" & sFilename & "' " & TEKST(4306))
                End If
                MsgBox("'" & sFilename & "' " & TEKST(4306), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                Exit Sub
            End If
            If cmbBronBevestiging.Text = "" Then
                sFilename = lblBronBevestiging.Text
                If sFilename.EndsWith(":") Then
                    sFilename = sFilename.Substring(0, sFilename.Length - 1)
                End If

                If sLogFile <> "" Then
                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("'" & sFilename & "' " & TEKST(4306))
                End If
                MsgBox("'" & sFilename & "' " & TEKST(4306), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                Exit Sub
            End If
            ' Quantity needs all three parts: unit, count and amount. If any one is empty, the
            ' quantity label names the field.
            If cmbBronHoevNumEenheid.Text = "" Or txtBronHoevNumAantal.Text = "" Or txtBronHoevNumHoeveelheid.Text = "" Then
                sFilename = lblBronHoev.Text
                If sFilename.EndsWith(":") Then
                    sFilename = sFilename.Substring(0, sFilename.Length - 1)
                End If

                If sLogFile <> "" Then
                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("'" & sFilename & "' " & TEKST(4306))
                End If
                MsgBox("'" & sFilename & "' " & TEKST(4306), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                Exit Sub
            End If

            ' One of the inside/outside removal options must be chosen. Its name comes from
            ' TEKST(4309) rather than from a label.
            If optRisicoBinnensanering.Checked = False AndAlso optRisicoBuitensanering.Checked = False Then
                sFilename = TEKST(4309)
                If sFilename.EndsWith(":") Then
                    sFilename = sFilename.Substring(0, sFilename.Length - 1)
                End If

                If sLogFile <> "" Then
                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("'" & sFilename & "' " & TEKST(4306))
                End If
                MsgBox("'" & sFilename & "' " & TEKST(4306), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                Exit Sub
            Else
                ' The surface, removal method and bonding checks are reached only when an
                ' inside/outside option is set.
                If cmbBronOppervlakteStructuur.Text = "" Then
                    sFilename = lblBronOppervlakteStructuur.Text
                    If sFilename.EndsWith(":") Then
                        sFilename = sFilename.Substring(0, sFilename.Length - 1)
                    End If

                    If sLogFile <> "" Then
                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("'" & sFilename & "' " & TEKST(4306))
                    End If
                    MsgBox("'" & sFilename & "' " & TEKST(4306), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                    Exit Sub
                End If
                If cmbBronConditieOppervlakte.Text = "" Then
                    sFilename = lblBronConditieOppervlakte.Text
                    If sFilename.EndsWith(":") Then
                        sFilename = sFilename.Substring(0, sFilename.Length - 1)
                    End If

                    If sLogFile <> "" Then
                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("'" & sFilename & "' " & TEKST(4306))
                    End If
                    MsgBox("'" & sFilename & "' " & TEKST(4306), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                    Exit Sub
                End If
                ' A second removal method without a first gets its own message before the generic
                ' empty-field check for the first method.
                If cmbBronVerwijdermethode.Text = "" And cmbBronVerwijdermethode2.Text <> "" Then
                    If sLogFile <> "" Then
                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart(TEKST(4405))
                    End If
                    MsgBox(TEKST(4405), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                    Exit Sub
                End If
                If cmbBronVerwijdermethode.Text = "" Then
                    sFilename = lblBronVerwijdermethode.Text
                    If sFilename.EndsWith(":") Then
                        sFilename = sFilename.Substring(0, sFilename.Length - 1)
                    End If

                    If sLogFile <> "" Then
                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("'" & sFilename & "' " & TEKST(4306))
                    End If
                    MsgBox("'" & sFilename & "' " & TEKST(4306), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                    Exit Sub
                Else
                    ' Only the bonded and non-bonded options pass this check. With the unknown
                    ' option checked alone, both tested options are False and the handler stops
                    ' here.
                    If optBronHechtgebondenHechtgebonden.Checked = False AndAlso optBronHechtgebondenNietHechtgebonden.Checked = False Then
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart(TEKST(4310))
                        End If
                        MsgBox(TEKST(4310), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                        Exit Sub
                    End If
                End If
            End If

            If sLogFile <> "" Then
                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Validatie ingevoerde waarden afgerond, alles OK")
            End If
        End If

        ' From here the form is busy and the conclusion tab is disabled. EindeBepalen and the
        ' service-error branch are the places that undo both.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.UseWaitCursor = True
        tabpageBronConclusie2.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        ' Holds the removal method handled by the current pass, or the fixed value PDFOPHALEN in
        ' the PDF modes.
        Dim sKeuzeVerwijderen As String = ""

        ' Determining always runs two passes, one per removal method; the second is skipped inside
        ' the loop when no second method is set. The PDF modes run one pass, which hands off and
        ' returns.
        Dim iStartLoop As Integer = 2
        If sMode = "PDFOPVRAGEN" Or sMode = "PDFOPVRAGENALL" Then
            iStartLoop = 1
        End If

        ' Parallel arrays hold the similar sources the user accepted. They are 1-based with slot 0
        ' left empty, and iNrAllCodeNaam is their count; a count of 0 means no extra sources take
        ' part.
        Dim iNrAllCodeNaam As Integer = 0
        Dim sAllCode(0 To iNrAllCodeNaam) As String
        Dim sAllNaam(0 To iNrAllCodeNaam) As String
        Dim iAllRuimte(0 To iNrAllCodeNaam) As Integer
        Dim iAllObject(0 To iNrAllCodeNaam) As Integer
        Dim sAanvullendeKeuzes As String = ""
        If sMode <> "PDFOPVRAGEN" And sMode <> "PDFOPVRAGENALL" Then
            ' Only with the similar-sources option active (any value other than "0") are other
            ' objects checked for matching characteristics.
            If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                If sLogFile <> "" Then
                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Optie voor samenvoegen gelijkende bronnen actief")
                End If

                Dim sGetBronCode As String = txtBronnummer.Text
                ' When analyses also have to match, the current source's analysis outcome is
                ' fetched once up front. "GEENMONSTERS" or "GEENANALYSES" is kept as its class;
                ' any other return counts as "OK".
                If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnenToetsAnalyses = "1" Then
                    sReturn = SmartBepaalAnalyseresultaten(sLogFile, _
                                                           gvoortgang, _
                                                           lblBronIndexAlgemeen.Text, _
                                                           "9", _
                                                           sGetCertificaatnummer, _
                                                           sGetPercentageAmfibool, _
                                                           sGetPercentageChrysotiel, _
                                                           sGetCertificaatnummerVerontreiniging, _
                                                           sGetVerontreinigingAmfibool, _
                                                           sGetVerontreinigingChrysotiel)
                    sAanvullendeKeuzes = "OK"
                    If sReturn = "GEENMONSTERS" Then
                        sAanvullendeKeuzes = "GEENMONSTERS"
                    End If
                    If sReturn = "GEENANALYSES" Then
                        sAanvullendeKeuzes = "GEENANALYSES"
                    End If
                End If

                ' Every object in every ruimte is scanned. Rooms whose object count is 0 are
                ' skipped.
                For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                    If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                        For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                            ' The current source itself is skipped, and so is any object with the
                            ' same source number. Those are handled by the source-number options,
                            ' not offered as candidates.
                            If lblBronIndexAlgemeen.Text <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                If sGetBronCode <> Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                    ' bContinue becomes True as soon as any characteristic
                                    ' differs, and a True value excludes the candidate. All
                                    ' comparisons below ignore letter case.
                                    Dim bContinue As Boolean = False

                                    'Risicoklasse
                                    Dim sGetRisicoklasse As String = cmbBronVerwijdermethode.Text
                                    If cmbBronVerwijdermethode2.Text.Trim <> "" Then
                                        sGetRisicoklasse &= "#" & cmbBronVerwijdermethode2.Text
                                    End If
                                    If sGetRisicoklasse.ToLower <> Algemeen.gsObjectVerwijderingsmethode(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If

                                    If cmbBronTypeAsbest.Text.ToLower <> Algemeen.gsObjectTypeAsbest(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If
                                    If cmbBronBevestiging.Text.ToLower <> Algemeen.gsObjectBevestiging(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If

                                    If cmbBronOppervlakteStructuur.Text.ToLower <> Algemeen.gsObjectOppStructuur(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If
                                    If cmbBronConditieOppervlakte.Text.ToLower <> Algemeen.gsObjectOppConditie(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If
                                    ' Bonding is coded "1" bonded, "2" non-bonded, "0" unknown. It
                                    ' is compared with the candidate's stored code.
                                    Dim sGetHecht As String = ""
                                    If optBronHechtgebondenHechtgebonden.Checked Then
                                        sGetHecht = "1"
                                    ElseIf optBronHechtgebondenNietHechtgebonden.Checked Then
                                        sGetHecht = "2"
                                    ElseIf optBronHechtgebondenOnbekend.Checked Then
                                        sGetHecht = "0"
                                    End If
                                    If sGetHecht <> Algemeen.gsObjectHecht(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If

                                    ' Inside removal is coded "1" and outside "2"; inside wins
                                    ' when both were somehow checked.
                                    Dim sGetRisicoBinnensanering As String = ""
                                    If optRisicoBuitensanering.Checked Then
                                        sGetRisicoBinnensanering = "2"
                                    End If
                                    If optRisicoBinnensanering.Checked Then
                                        sGetRisicoBinnensanering = "1"
                                    End If
                                    If sGetRisicoBinnensanering <> Algemeen.gsObjectRisicoKlasseBinnenBuitenSanering(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If

                                    ' The quantity unit must match. Counts and amounts are not
                                    ' compared.
                                    If cmbBronHoevNumEenheid.Text.ToLower <> Algemeen.gsObjectHoeveelheidEenheid(iGetRuimte, iGetObject).ToLower Then
                                        bContinue = True
                                    End If

                                    ' The candidate's analyses are fetched only when every other
                                    ' characteristic already matched, which avoids a lookup per
                                    ' object.
                                    If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnenToetsAnalyses = "1" Then
                                        If bContinue = False Then
                                            Dim sTestAnalyseResultaat As String = SmartBepaalAnalyseresultaten(sLogFile, _
                                                                   gvoortgang, _
                                                                   Algemeen.gsObjectIndex(iGetRuimte, iGetObject), _
                                                                   "9", _
                                                                   sTestCertificaatnummer, _
                                                                   sTestPercentageAmfibool, _
                                                                   sTestPercentageChrysotiel, _
                                                                   sTestCertificaatnummerVerontreiniging, _
                                                                   sTestVerontreinigingAmfibool, _
                                                                   sTestVerontreinigingChrysotiel)
                                            Dim sGetAanvullendeKeuzes As String = "OK"
                                            If sTestAnalyseResultaat = "GEENMONSTERS" Then
                                                sGetAanvullendeKeuzes = "GEENMONSTERS"
                                            End If
                                            If sTestAnalyseResultaat = "GEENANALYSES" Then
                                                sGetAanvullendeKeuzes = "GEENANALYSES"
                                            End If

                                            ' If the candidate has no samples, or no analyses, it
                                            ' matches only when the current source is in the same
                                            ' state. In every other case the four percentage and
                                            ' contamination values must be equal; certificate
                                            ' numbers are not compared.
                                            If sGetAanvullendeKeuzes = "GEENMONSTERS" Then
                                                If sAanvullendeKeuzes <> sGetAanvullendeKeuzes Then
                                                    bContinue = True
                                                End If
                                            ElseIf sGetAanvullendeKeuzes = "GEENANALYSES" Then
                                                If sAanvullendeKeuzes <> sGetAanvullendeKeuzes Then
                                                    bContinue = True
                                                End If
                                            Else
                                                If sTestPercentageAmfibool <> sGetPercentageAmfibool Then
                                                    bContinue = True
                                                End If
                                                If sTestPercentageChrysotiel <> sGetPercentageChrysotiel Then
                                                    bContinue = True
                                                End If
                                                If sTestVerontreinigingAmfibool <> sGetVerontreinigingAmfibool Then
                                                    bContinue = True
                                                End If
                                                If sTestVerontreinigingChrysotiel <> sGetVerontreinigingChrysotiel Then
                                                    bContinue = True
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' A matching candidate is added once per source number. Later
                                    ' objects with a source number already listed are ignored, so
                                    ' the ruimte and object kept are those of the first match
                                    ' found.
                                    If bContinue = False Then
                                        Dim bFill As Boolean = True
                                        If iNrAllCodeNaam > 0 Then
                                            For iCheckAll As Integer = 1 To iNrAllCodeNaam
                                                If sAllCode(iCheckAll) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                    'Staat al in de array
                                                    bFill = False
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        ' All four arrays grow together so one index always refers
                                        ' to the same source.
                                        If bFill = True Then
                                            iNrAllCodeNaam += 1
                                            ReDim Preserve sAllCode(0 To iNrAllCodeNaam)
                                            ReDim Preserve sAllNaam(0 To iNrAllCodeNaam)
                                            ReDim Preserve iAllRuimte(0 To iNrAllCodeNaam)
                                            ReDim Preserve iAllObject(0 To iNrAllCodeNaam)

                                            sAllCode(iNrAllCodeNaam) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject)
                                            sAllNaam(iNrAllCodeNaam) = Algemeen.gsObjectNaam(iGetRuimte, iGetObject)
                                            iAllRuimte(iNrAllCodeNaam) = iGetRuimte
                                            iAllObject(iNrAllCodeNaam) = iGetObject
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
                ' Dialog lists are built at equal indexes: a display text "code (name)" and a
                ' hidden entry "code#name#ruimte#object", for example "B7 (Dak)" and "B7#Dak#3#2".
                If iNrAllCodeNaam > 0 Then
                    Dim iNrSels As Integer = -1
                    For iSel As Integer = 1 To iNrAllCodeNaam
                        iNrSels += 1
                        ReDim Preserve sSelsTxt(0 To iNrSels)
                        sSelsTxt(iNrSels) = sAllCode(iSel) & " (" & sAllNaam(iSel) & ")"

                        ReDim Preserve sSels(0 To iNrSels)
                        sSels(iNrSels) = sAllCode(iSel) & "#" & sAllNaam(iSel) & "#" & iAllRuimte(iSel).ToString & "#" & iAllObject(iSel).ToString
                    Next
                    ' Multi-select dialog listing the matching sources, with the current source
                    ' number passed for the title and context.
                    Dim sGetSels() As String = Opstarten.gsRALVORIAGeneral.InputBoxSelectionListMulti(sSelsTxt, sSelsVast, TEKST(4502), TEKST(4503) & " " & sGetBronCode, "1", Nothing, Me, sGetBronCode)
                    ' A Nothing result means the dialog was cancelled. The handler jumps to the
                    ' common exit and no risk class is determined.
                    If IsNothing(sGetSels) = True Then
                        'Annuleren
                        GoTo EindeBepalen
                    End If
                    Dim sSelectieToepassen As String = ""
                    If sGetSels.Length > 0 Then
                        ' A single Nothing element means nothing was chosen. The list is cleared
                        ' and only the current source is determined.
                        If sGetSels.Length = 1 AndAlso IsNothing(sGetSels(0)) = True Then
                            iNrAllCodeNaam = 0
                            ReDim sAllCode(0 To iNrAllCodeNaam)
                            ReDim sAllNaam(0 To iNrAllCodeNaam)
                            ReDim iAllRuimte(0 To iNrAllCodeNaam)
                            ReDim iAllObject(0 To iNrAllCodeNaam)
                        Else
                            ' Each chosen display text is mapped back, ignoring case, to its
                            ' hidden entry. The entries are joined with a trailing "|", for
                            ' example "B7#Dak#3#2|B9#Goot#1#4|".
                            For iVast As Integer = 0 To sGetSels.Length - 1
                                For iGet As Integer = 0 To iNrSels
                                    If sSelsTxt(iGet).ToLower = sGetSels(iVast).ToLower Then
                                        sSelectieToepassen &= sSels(iGet) & "|"
                                        Exit For
                                    End If
                                Next
                            Next
                            ' The arrays are reset and rebuilt from the selection only, so sources
                            ' the user left unchecked drop out.
                            iNrAllCodeNaam = 0
                            ReDim sAllCode(0 To iNrAllCodeNaam)
                            ReDim sAllNaam(0 To iNrAllCodeNaam)
                            ReDim iAllRuimte(0 To iNrAllCodeNaam)
                            ReDim iAllObject(0 To iNrAllCodeNaam)
                            If sSelectieToepassen <> "" Then
                                Dim iField As Integer = 0
                                ' Fields of the joined selection are read by position until an
                                ' empty one is returned, which ends the list at the trailing
                                ' separator.
                                Do
                                    iField += 1
                                    sFilename = Opstarten.gsRALVORIAGeneral.GetField(sSelectieToepassen, iField)
                                    If sFilename = "" Then
                                        Exit Do
                                    End If

                                    iNrAllCodeNaam += 1
                                    ReDim Preserve sAllCode(0 To iNrAllCodeNaam)
                                    ReDim Preserve sAllNaam(0 To iNrAllCodeNaam)
                                    ReDim Preserve iAllRuimte(0 To iNrAllCodeNaam)
                                    ReDim Preserve iAllObject(0 To iNrAllCodeNaam)

                                    'De selectie een code en naam erin verwerken
                                    sAllCode(iNrAllCodeNaam) = Opstarten.gsRALVORIAGeneral.GetField(sFilename.Replace("#", "|"), 1)
                                    sAllNaam(iNrAllCodeNaam) = Opstarten.gsRALVORIAGeneral.GetField(sFilename.Replace("#", "|"), 2)
                                    ' The ruimte and object fields come back as text and are
                                    ' converted implicitly to Integer on assignment.
                                    iAllRuimte(iNrAllCodeNaam) = Opstarten.gsRALVORIAGeneral.GetField(sFilename.Replace("#", "|"), 3)
                                    iAllObject(iNrAllCodeNaam) = Opstarten.gsRALVORIAGeneral.GetField(sFilename.Replace("#", "|"), 4)
                                Loop
                            End If

                        End If
                    End If
                End If
            End If
        End If

        ' Pass 1 handles the first removal method and pass 2 the second. In the PDF modes there is
        ' only pass 1, which sets its own value and hands off.
        For i As Integer = 1 To iStartLoop
            s45Records(i) = ""

            ' Caption for the progress form and the service call. With two methods it carries the
            ' current method, as TEKST(4315) & ": " & method, so the user can tell the passes
            ' apart.
            Dim sPicturePath As String = TEKST(4315)
            If sMode <> "PDFOPVRAGEN" And sMode <> "PDFOPVRAGENALL" Then
                ' Pass 2 takes the second method. When that is empty, the check below skips the
                ' whole pass, so nothing is requested or written for it.
                Select Case i
                    Case 1
                        sKeuzeVerwijderen = cmbBronVerwijdermethode.Text
                    Case 2
                        sKeuzeVerwijderen = cmbBronVerwijdermethode2.Text
                End Select
                If cmbBronVerwijdermethode2.Text <> "" Then
                    sPicturePath = TEKST(4315) & ": " & sKeuzeVerwijderen
                End If
            Else
                sKeuzeVerwijderen = "PDFOPHALEN"
            End If

            ' A pass with no method does nothing; s45Records for it stays empty and is skipped
            ' later.
            If sKeuzeVerwijderen <> "" Then

                ' The progress form is created only in pass 1; pass 2 reuses it, so it must not be
                ' closed between the passes.
                If i = 2 Then
                Else
                    gvoortgang = New RALVORIA.General.Voortgang()
                End If
                ' The PDF modes show their own progress title before the hand-off.
                If sMode = "PDFOPVRAGEN" Or sMode = "PDFOPVRAGENALL" Then
                    gvoortgang.ProgressFormShow(TEKST(4336), "")
                    gvoortgang.ProgressFormChange(TEKST(4336), TEKST(4316))
                    System.Threading.Thread.Sleep(100)
                Else
                    ' Pass 2 only changes the text of the window that is already open.
                    If i = 2 Then
                    Else
                        gvoortgang.ProgressFormShow(sPicturePath, "")
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    gvoortgang.ProgressFormChange(sPicturePath, TEKST(4316))
                    System.Threading.Thread.Sleep(100)
                End If
                If sLogFile <> "" Then
                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Verzamel de projectdata")
                End If
                ' Only Projectcode is set in the PDF modes. When determining, address, place and
                ' description are rebuilt in each pass from the form.
                With sProjectData
                    .Projectcode = Opstarten.gsProjnaam
                    If sMode <> "PDFOPVRAGEN" And sMode <> "PDFOPVRAGENALL" Then
                        ' The house number, letter and addition are joined without spaces: street
                        ' "Kerkstraat", number "5", letter "a" and empty addition give "Kerkstraat
                        ' 5a". Trimming removes the trailing space left when the street is empty.
                        .Adres = txtLocatieStreet.Text & " " & txtNumber.Text & txtNumberLetter.Text & txtNumberAddition.Text
                        .Adres = .Adres.Trim
                        .Plaats = txtLocatiePlaats.Text.Trim
                        ' For a complex, the complex description and place replace the
                        ' single-address values.
                        If Opstarten.gbComplex Then
                            .Adres = txtComplexAddressDescription.Text
                            .Plaats = txtComplexPlace.Text
                        End If
                        ' The description starts as address plus place. With option 3 the short
                        ' description is appended after ", "; with option 2 it replaces the
                        ' description entirely, as long as it is shown and filled in.
                        .Omschrijving = .Adres & " " & .Plaats
                        If Opstarten.gsRALVORIAAlgemeen.SmartOpmaakProjectnaam = "2" Or Opstarten.gsRALVORIAAlgemeen.SmartOpmaakProjectnaam = "3" Then
                            If Opstarten.IniFileShowHideRapportage.GetString("KorteOmschrijvingProject", "Show", "1") <> "0" Then
                                If txtKorteOmschrijvingProject.Text <> "" Then
                                    If Opstarten.gsRALVORIAAlgemeen.SmartOpmaakProjectnaam = "3" Then
                                        .Omschrijving &= ", " & txtKorteOmschrijvingProject.Text
                                    Else
                                        .Omschrijving = txtKorteOmschrijvingProject.Text
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With

                ' In the PDF modes the collected project data is handed to the PDF routine and the
                ' handler returns at once, so the common exit below is not run on this path.
                If sMode = "PDFOPVRAGEN" Or sMode = "PDFOPVRAGENALL" Then

                    btnRisicoKlasseSmartGetPDFSub(sProjectData, gvoortgang, sLogFile, sMode)
                    Exit Sub

                Else
                    ' Exactly one source is sent per pass, stored at index 0 of a zero-based
                    ' array.
                    sProjectData.NrBronnen = 1

                    ReDim sProjectData.BronData(0 To sProjectData.NrBronnen - 1)

                    With sProjectData.BronData(sProjectData.NrBronnen - 1)
                        .Code = txtBronnummer.Text
                        .Name = txtBronNaam.Text
                        ' With similar sources selected, the code and name sent are combined
                        ' lists. The current source comes first, followed by each selected one.
                        If iNrAllCodeNaam > 0 Then
                            Dim sGetBron As String = ""
                            ' The main menu's list control serves as a work list. Codes are read
                            ' back in the order it holds them after Refresh and joined with "|",
                            ' for example "B7|B9|B12".
                            With Opstarten.frmHoofdmenu.SORTLST
                                .Items.Clear()
                                .Items.Add(txtBronnummer.Text)
                                For iAdd As Integer = 1 To iNrAllCodeNaam
                                    .Items.Add(sAllCode(iAdd))
                                Next
                                .Refresh()
                                For iGet As Integer = 0 To .Items.Count - 1
                                    If sGetBron <> "" Then
                                        sGetBron &= "|"
                                    End If
                                    sGetBron &= .Items(iGet).ToString
                                Next
                            End With
                            ' A name is appended only if it is not already present as a whole
                            ' "|"-separated item, ignoring case: "Dak" plus "dak" stays "Dak",
                            ' while "Dak" plus "Goot" gives "Dak|Goot".
                            Dim sGetNaam As String = txtBronNaam.Text
                            For iAdd As Integer = 1 To iNrAllCodeNaam
                                If ("|" & sGetNaam.ToLower & "|").IndexOf(("|" & sAllNaam(iAdd).ToLower & "|").ToLower) < 0 Then
                                    sGetNaam &= "|" & sAllNaam(iAdd)
                                End If
                            Next

                            ' Both pipe lists are reformatted into one text for the request, using
                            ' TEKST(4501) as the formatting argument.
                            .Code = Opstarten.gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(sGetBron, TEKST(4501))
                            .Name = Opstarten.gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(sGetNaam, TEKST(4501))
                        End If

                        ' A configured prefix is placed before the source code built above,
                        ' separated by a space. For example, prefix "X" and source "12" give "X
                        ' 12".
                        If Opstarten.gsRALVORIAAlgemeen.SmartVoorloperBroncode <> "" Then
                            .Code = Opstarten.gsRALVORIAAlgemeen.SmartVoorloperBroncode & " " & .Code
                        End If

                        ' With two removal methods, the pass's method is appended, so source "12"
                        ' with method "M2" becomes "12-M2" in pass 2. The two requests then carry
                        ' different codes.
                        If cmbBronVerwijdermethode2.Text <> "" Then
                            .Code &= "-" & sKeuzeVerwijderen
                        End If
                        ' One SMART entry at index 0, with a one-slot extra-question array and a
                        ' question count of 0. The fields below write either .Smart(0) or
                        ' .Smart(.NrSmart), which are the same entry.
                        .NrSmart = 0

                        ReDim .Smart(0 To .NrSmart)
                        .Smart(.NrSmart).NrExtraVragen = 0
                        ReDim .Smart(.NrSmart).ExtraVragen(0 To .Smart(.NrSmart).NrExtraVragen)

                        ' Each MatchSmartEnum call maps a form text to a SMART key via a .dat file
                        ' in the central config directory, with the progress form and this form
                        ' passed along. A result of "FALSE" or an empty string ends the
                        ' determination at the common exit.
                        sReturn = Opstarten.gsRALVORIASmartKoppeling.MatchSmartEnum(cmbBronTypeAsbest.Text, _
                                                                               4, _
                                                                               "SMART_ProductSpecificatie.dat", _
                                                                               gvoortgang, _
                                                                               TEKST(4317), _
                                                                               Opstarten.gsDirConfigCentraal, _
                                                                               Opstarten.gsSoftwareNaam, _
                                                                               Me, _
                                                                               True, _
                                                                               "")
                        If sReturn = "FALSE" Or sReturn = "" Then
                            GoTo EindeBepalen
                        End If

                        .Smart(.NrSmart).ProductBusinessKey = sReturn

                        ' The product specifications XML is loaded to check which handlings,
                        ' fastenings and units are allowed for the matched product key.
                        Dim ProductSpecifications As New System.Xml.XmlDocument
                        Dim ProductSpecification As System.Xml.XmlNode = Nothing
                        Try

                            ProductSpecifications.Load(Opstarten.gsDirConfigCentraal & "SMART_Productspecifications" & ".xml")
                            Dim oXmlRoot As System.Xml.XmlNode = ProductSpecifications.DocumentElement
                            ' Selects the first Specifications element anywhere under the root
                            ' whose BusinessKey child equals the key; for key "P1" the expression
                            ' is descendant::Specifications[BusinessKey='P1'].
                            ProductSpecification = oXmlRoot.SelectSingleNode("descendant::Specifications[BusinessKey='" & sReturn & "']")
                        Catch ex As Exception
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Gegevens productspecificatie niet te vinden:" & sReturn & "  Error=" & ex.Message.ToString)
                            End If
                        End Try

                        ' Without the product's specification none of the allowed-combination
                        ' checks can be made, so the user is told and the pass ends.
                        If IsNothing(ProductSpecification) Then
                            MsgBox(TEKST(4330), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Gegevens productspecificatie niet te vinden: " & sReturn)
                            End If
                            GoTo EindeBepalen
                        End If

                        ' The handling is matched from the pass's own removal method, so pass 1
                        ' and pass 2 can send different handling keys.
                        sReturn = Opstarten.gsRALVORIASmartKoppeling.MatchSmartEnum(sKeuzeVerwijderen, _
                                                                   2, _
                                                                   "SMART_Handelingen.dat", _
                                                                   gvoortgang, _
                                                                   TEKST(4318), _
                                                                   Opstarten.gsDirConfigCentraal, _
                                                                   Opstarten.gsSoftwareNaam, _
                                                                   Me, _
                                                                   True, _
                                                                   "")
                        If sReturn = "FALSE" Or sReturn = "" Then
                            GoTo EindeBepalen
                        End If


                        ' The matched handling must be listed in the product's HANDELINGEN set.
                        ' Otherwise the message names both the handling and the asbestos type, and
                        ' the pass ends.
                        If Opstarten.gsRALVORIASmartKoppeling.MatchSpecificationSet(sReturn, "HANDELINGEN", ProductSpecification) = False Then
                            MsgBox(TEKST(4319) & " '" & sKeuzeVerwijderen & "' " & TEKST(4320) & " '" & cmbBronTypeAsbest.Text & "'! " & TEKST(4321), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Combinatie niet mogelijk voor handeling: " & cmbBronVerwijdermethode.Text)
                            End If
                            GoTo EindeBepalen
                        End If

                        ' The handling text is kept next to its key; it is written later into
                        ' position 31 of the 45-record.
                        .Smart(.NrSmart).HandelingBusinessKey = sReturn
                        .Smart(.NrSmart).HandelingText = sKeuzeVerwijderen


                        ' The fastening method is matched and must appear in the product's
                        ' BevestigingsMethoden set, following the same pattern as the handling.
                        sReturn = Opstarten.gsRALVORIASmartKoppeling.MatchSmartEnum(cmbBronBevestiging.Text, _
                                                                               2, _
                                                                               "SMART_BevestigingsMethode.dat", _
                                                                               gvoortgang, _
                                                                               TEKST(4322), _
                                                                               Opstarten.gsDirConfigCentraal, _
                                                                               Opstarten.gsSoftwareNaam, _
                                                                               Me, _
                                                                               True, _
                                                                               "")
                        If sReturn = "FALSE" Or sReturn = "" Then
                            GoTo EindeBepalen
                        End If

                        If Opstarten.gsRALVORIASmartKoppeling.MatchSpecificationSet(sReturn, "BevestigingsMethoden", ProductSpecification) = False Then
                            MsgBox(TEKST(4323) & " '" & cmbBronBevestiging.Text & "' " & TEKST(4320) & " '" & cmbBronTypeAsbest.Text & "'! " & TEKST(4321), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Combinatie niet mogelijk voor bevestiging: " & cmbBronBevestiging.Text)
                            End If
                            GoTo EindeBepalen
                        End If

                        .Smart(.NrSmart).BevestigingsmethodeBusinessKey = sReturn


                        ' The unit key is checked against the product's Eenheden set. It stays in
                        ' sReturn through the quantity summation and is stored as the quantity
                        ' unit afterwards.
                        sReturn = Opstarten.gsRALVORIASmartKoppeling.MatchSmartEnum(cmbBronHoevNumEenheid.Text, _
                                                                   1, _
                                                                   "SMART_Eenheid.dat", _
                                                                   gvoortgang, _
                                                                   TEKST(4351), _
                                                                   Opstarten.gsDirConfigCentraal, _
                                                                   Opstarten.gsSoftwareNaam, _
                                                                   Me, _
                                                                   True, _
                                                                   "")
                        If sReturn = "FALSE" Or sReturn = "" Then
                            GoTo EindeBepalen
                        End If

                        If Opstarten.gsRALVORIASmartKoppeling.MatchSpecificationSet(sReturn, "Eenheden", ProductSpecification) = False Then
                            MsgBox(TEKST(4324) & " '" & cmbBronHoevNumEenheid.Text & "' " & TEKST(4320) & " '" & cmbBronTypeAsbest.Text & "'! " & TEKST(4321), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Combinatie niet mogelijk voor eenheid: " & cmbBronHoevNumEenheid.Text)
                            End If
                            GoTo EindeBepalen
                        End If

                        ' The quantity starts at -1 so that a failed conversion fails the positive
                        ' check below. Count "3" and amount "2,5" give 7.5 after both values have
                        ' passed through the decimal separator check.
                        Dim dbTemp As Double = -1
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Hoeveelheden voor calculatie:" & txtBronHoevNumAantal.Text & "  " & txtBronHoevNumHoeveelheid.Text)
                        End If
                        Try
                            dbTemp = Opstarten.gsRALVORIAGeneral.CheckAndChangeDecimalSeparator(txtBronHoevNumAantal.Text) * Opstarten.gsRALVORIAGeneral.CheckAndChangeDecimalSeparator(txtBronHoevNumHoeveelheid.Text)

                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Gecalculeerde hoeveelheid=" & dbTemp.ToString)
                            End If
                        Catch ex As Exception
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Fout bij calculatie hoeveelheid=" & ex.Message.ToString)
                            End If
                        End Try
                        ' A zero, negative or failed quantity stops the pass with a message.
                        If dbTemp <= 0 Then
                            MsgBox(TEKST(4406), MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart(TEKST(4406))
                            End If
                            GoTo EindeBepalen
                        End If

                        ' Complex projects take quantities from the per-address records
                        ' (gs5Records), while single addresses take them from the object arrays.
                        If Opstarten.gbComplex Then
                            Dim strGet As String = txtBronnummer.Text
                            Dim strGetEenheid As String = cmbBronHoevNumEenheid.Text
                            ' Address quantities are summed only with this option active and when
                            ' no single address is being shown.
                            If Opstarten.gsRALVORIAAlgemeen.SmartHoeveelhedenOptellenVoorAdressenMetBronInComplex <> "0" Then
                                'optie om de hoeveelheden te tellen van adressen met dezelfde bron (op bronnummer)
                                If Opstarten.gsShowBronForAddress = "" Then
                                    If sLogFile <> "" Then
                                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Optie voor optellen hoeveelheden Complex van individuele adressen")
                                    End If

                                    ' The form's product is kept as a fallback, and the sum
                                    ' restarts from 0 so only per-address records count.
                                    Dim dbTempHoev As Double = dbTemp

                                    dbTemp = 0
                                    If Opstarten.giNr5Records > 0 Then
                                        For iGetHoev As Integer = 1 To Opstarten.giNr5Records
                                            ' Address records whose position 3 equals the source
                                            ' index are added. Positions 28, 26 and 27 go where
                                            ' the single-address branch passes count, amount and
                                            ' unit, and the form unit strGetEenheid is the target
                                            ' unit. sMelding is passed along so the routine can
                                            ' add to it.
                                            If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 3) = lblBronIndexAlgemeen.Text Then
                                                SMARTAddHoeveelheid(dbTemp, Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 28), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 26), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 27), strGetEenheid, sLogFile, "", sMelding)
                                            End If
                                        Next
                                    End If
                                    ' No matching address records leaves the sum at 0, and the
                                    ' form's product is used instead. For example, no records
                                    ' means the 7.5 from the form stays.
                                    If dbTemp = 0 Then
                                        dbTemp = dbTempHoev
                                    End If

                                    ' Optionally, address records of other objects sharing this
                                    ' source number are added as well.
                                    If Opstarten.gsRALVORIAAlgemeen.SmartHoeveelhedenOptellenVoorBronnummer <> "0" Then
                                        'optie om de hoeveelheden te tellen van adressen met dezelfde bron (op bronnummer)
                                        If sLogFile <> "" Then
                                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Optie voor optellen hoeveelheden op basis bronnummer actief")
                                        End If
                                        For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                            If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                                For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                                    If lblBronIndexAlgemeen.Text <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                        If strGet = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                            If Opstarten.giNr5Records > 0 Then
                                                                For iGetHoev As Integer = 1 To Opstarten.giNr5Records
                                                                    If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 3) = Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                                        SMARTAddHoeveelheid(dbTemp, Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 28), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 26), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 27), strGetEenheid, sLogFile, "", sMelding)
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If

                                    ' Checked again because the source-number step can also leave
                                    ' the sum at 0.
                                    If dbTemp = 0 Then
                                        dbTemp = dbTempHoev
                                    End If

                                    ' For each selected similar source, its own address records
                                    ' are added, together with those of every object sharing its
                                    ' source number. In this complex branch the source-number part
                                    ' is not tied to the source-number option.
                                    If iNrAllCodeNaam > 0 Then
                                        For i45 As Integer = 1 To iNrAllCodeNaam
                                            If Opstarten.giNr5Records > 0 Then
                                                For iGetHoev As Integer = 1 To Opstarten.giNr5Records
                                                    If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 3) = Algemeen.gsObjectIndex(iAllRuimte(i45), iAllObject(i45)) Then
                                                        SMARTAddHoeveelheid(dbTemp, Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 28), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 26), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 27), strGetEenheid, sLogFile, "", sMelding)
                                                    End If
                                                Next
                                            End If
                                            For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                                If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                                    For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                                        If Algemeen.gsObjectIndex(iAllRuimte(i45), iAllObject(i45)) <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                            If Algemeen.gsObjectBronnummer(iAllRuimte(i45), iAllObject(i45)) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                                If Opstarten.giNr5Records > 0 Then
                                                                    For iGetHoev As Integer = 1 To Opstarten.giNr5Records
                                                                        If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 3) = Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                                            SMARTAddHoeveelheid(dbTemp, Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 28), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 26), Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iGetHoev), 27), strGetEenheid, sLogFile, "", sMelding)
                                                                        End If
                                                                    Next
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        Next
                                    End If
                                End If
                            End If

                        Else
                            ' Single address: the sum starts from the form's count times amount,
                            ' and further quantities are added onto it.
                            Dim strGet As String = txtBronnummer.Text
                            Dim strGetEenheid As String = cmbBronHoevNumEenheid.Text

                            ' With the source-number option, each other object with the same
                            ' source number adds its count, amount and unit. A "ruimte-object"
                            ' name is passed as its label.
                            If Opstarten.gsRALVORIAAlgemeen.SmartHoeveelhedenOptellenVoorBronnummer <> "0" Then
                                'optie om de hoeveelheden te tellen van adressen met dezelfde bron (op bronnummer)
                                If sLogFile <> "" Then
                                    Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Optie voor optellen hoeveelheden op basis bronnummer actief")
                                End If
                                For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                    If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                        For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                            If lblBronIndexAlgemeen.Text <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                If strGet = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                    SMARTAddHoeveelheid(dbTemp, Algemeen.gsObjectHoeveelheidAantal(iGetRuimte, iGetObject), Algemeen.gsObjectHoeveelheidGetal(iGetRuimte, iGetObject), Algemeen.gsObjectHoeveelheidEenheid(iGetRuimte, iGetObject), strGetEenheid, sLogFile, Algemeen.gsRuimteNaam(iGetRuimte) & "-" & Algemeen.gsObjectNaam(iGetRuimte, iGetObject), sMelding)
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If

                            ' Each selected similar source always adds its own quantity; objects
                            ' sharing its source number are added only with the source-number
                            ' option active.
                            If iNrAllCodeNaam > 0 Then
                                For i45 As Integer = 1 To iNrAllCodeNaam
                                    SMARTAddHoeveelheid(dbTemp, Algemeen.gsObjectHoeveelheidAantal(iAllRuimte(i45), iAllObject(i45)), Algemeen.gsObjectHoeveelheidGetal(iAllRuimte(i45), iAllObject(i45)), Algemeen.gsObjectHoeveelheidEenheid(iAllRuimte(i45), iAllObject(i45)), strGetEenheid, sLogFile, Algemeen.gsRuimteNaam(iAllRuimte(i45)) & "-" & Algemeen.gsObjectNaam(iAllRuimte(i45), iAllObject(i45)), sMelding)
                                    If Opstarten.gsRALVORIAAlgemeen.SmartHoeveelhedenOptellenVoorBronnummer <> "0" Then
                                        'optie om de hoeveelheden te tellen van adressen met dezelfde bron (op bronnummer)
                                        For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                            If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                                For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                                    If Algemeen.gsObjectIndex(iAllRuimte(i45), iAllObject(i45)) <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                        If Algemeen.gsObjectBronnummer(iAllRuimte(i45), iAllObject(i45)) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                            SMARTAddHoeveelheid(dbTemp, Algemeen.gsObjectHoeveelheidAantal(iGetRuimte, iGetObject), Algemeen.gsObjectHoeveelheidGetal(iGetRuimte, iGetObject), Algemeen.gsObjectHoeveelheidEenheid(iGetRuimte, iGetObject), strGetEenheid, sLogFile, Algemeen.gsRuimteNaam(iGetRuimte) & "-" & Algemeen.gsObjectNaam(iGetRuimte, iGetObject), sMelding)
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If

                        ' The summed quantity is sent as text via ToString, which follows the
                        ' current culture's decimal separator. The unit key still held from the
                        ' unit match goes with it.
                        .Smart(.NrSmart).Hoeveelheid = dbTemp.ToString
                        .Smart(.NrSmart).HoeveelheidEenheid = sReturn

                        ' Surface structure is matched against the damage file and surface
                        ' condition against the weathering file. Both are sent without an
                        ' allowed-set check.
                        sReturn = Opstarten.gsRALVORIASmartKoppeling.MatchSmartEnum(cmbBronOppervlakteStructuur.Text, _
                                                                   1, _
                                                                   "SMART_Beschadiging.dat", _
                                                                   gvoortgang, _
                                                                   TEKST(4325), _
                                                                   Opstarten.gsDirConfigCentraal, _
                                                                   Opstarten.gsSoftwareNaam, _
                                                                   Me, _
                                                                   True, _
                                                                   "")
                        If sReturn = "FALSE" Or sReturn = "" Then
                            GoTo EindeBepalen
                        End If


                        .Smart(.NrSmart).Beschadigd = sReturn

                        sReturn = Opstarten.gsRALVORIASmartKoppeling.MatchSmartEnum(cmbBronConditieOppervlakte.Text, _
                                                                   1, _
                                                                   "SMART_Verweerdheid.dat", _
                                                                   gvoortgang, _
                                                                   TEKST(4326), _
                                                                   Opstarten.gsDirConfigCentraal, _
                                                                   Opstarten.gsSoftwareNaam, _
                                                                   Me, _
                                                                   True, _
                                                                   "")
                        If sReturn = "FALSE" Or sReturn = "" Then
                            GoTo EindeBepalen
                        End If

                        .Smart(.NrSmart).Verweerd = sReturn

                        ' The product specification states which bonding it allows, and the value
                        ' is logged before the decision.
                        sReturn = Opstarten.gsRALVORIASmartKoppeling.GetSpecificationSetValue("HechtgebondenOpties", ProductSpecification)
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("HechtgebondenOpties: " & sReturn)
                        End If

                        ' "1" requires bonded, "2" requires non-bonded, and each asks for
                        ' confirmation when the form says otherwise; No ends the pass. "9" follows
                        ' the form. Any other value leaves Hechtgebondenheid unassigned.
                        Select Case sReturn
                            Case "1"
                                If optBronHechtgebondenHechtgebonden.Checked = False Then
                                    If MsgBox(TEKST(4327) & " '" & cmbBronTypeAsbest.Text & "' " & TEKST(4328), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Opstarten.gsSoftwareNaam) = MsgBoxResult.No Then
                                        If sLogFile <> "" Then
                                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("HechtgebondenOpties stoppen A")
                                        End If
                                        GoTo EindeBepalen
                                    End If
                                End If
                                .Smart(.NrSmart).Hechtgebondenheid = "true"
                            Case "2"
                                If optBronHechtgebondenNietHechtgebonden.Checked = False Then
                                    If MsgBox(TEKST(4327) & " '" & cmbBronTypeAsbest.Text & "' " & TEKST(4329), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Opstarten.gsSoftwareNaam) = MsgBoxResult.No Then
                                        If sLogFile <> "" Then
                                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("HechtgebondenOpties stoppen B")
                                        End If
                                        GoTo EindeBepalen
                                    End If
                                End If
                                .Smart(.NrSmart).Hechtgebondenheid = "false"
                            Case "9"
                                If optBronHechtgebondenHechtgebonden.Checked = True Then
                                    .Smart(.NrSmart).Hechtgebondenheid = "true"
                                Else
                                    .Smart(.NrSmart).Hechtgebondenheid = "false"
                                End If
                        End Select

                        ' Inside removal is sent as "true" and anything else as "false".
                        .Smart(0).Binnen = "false"
                        If optRisicoBinnensanering.Checked Then
                            .Smart(0).Binnen = "true"
                        End If

                        Dim sBepalenPercentages As String

                        'gebruiktAsbestPercentages=1 : Percentage asbest
                        'gebruiktAsbestPercentages=2 : Analysecertificaatnummer
                        sBepalenPercentages = Opstarten.gsRALVORIASmartKoppeling.GetSpecificationSetValue("gebruiktAsbestPercentages", ProductSpecification)
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("gebruiktAsbestPercentages: " & sBepalenPercentages)
                        End If

                        'asbestTypeOpties=1 : Alleen chrysotiel
                        'asbestTypeOpties=2 : Alleen amfibool
                        'asbestTypeOpties=9 : chrysotiel en amfibool
                        Dim sAsbestTypeOpties As String = Opstarten.gsRALVORIASmartKoppeling.GetSpecificationSetValue("asbestTypeOpties", ProductSpecification)
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("asbestTypeOpties: " & sAsbestTypeOpties)
                        End If

                        ' Defaults are set before the analysis lookup: an empty certificate number
                        ' and a fixed marker string in the four value fields. Fields the branches
                        ' below do not fill keep these defaults.
                        .Smart(0).Certificaatnummer = ""
                        .Smart(0).VerontreinigingChrysotiel = "##$$@@"
                        .Smart(0).VerontreinigingAmfibool = "##$$@@"
                        .Smart(0).PercentageChrysotiel = "##$$@@"
                        .Smart(0).PercentageAmfibool = "##$$@@"

                        'Toetsanalyse vastleggen in Smart
                        sReturn = SmartBepaalAnalyseresultaten(sLogFile, _
                                                               gvoortgang, _
                                                               lblBronIndexAlgemeen.Text, _
                                                               "9", _
                                                               sGetCertificaatnummer, _
                                                               sGetPercentageAmfibool, _
                                                               sGetPercentageChrysotiel, _
                                                               sGetCertificaatnummerVerontreiniging, _
                                                               sGetVerontreinigingAmfibool, _
                                                               sGetVerontreinigingChrysotiel)
                        ' Without samples or analyses, "Geen analyse" is written. Which field
                        ' receives it depends on gebruiktAsbestPercentages (percentages or
                        ' contamination) and asbestTypeOpties: "1" or "9" fill the amphibole field
                        ' and "2" or "9" the chrysotile field.
                        If sReturn = "GEENMONSTERS" Or sReturn = "GEENANALYSES" Then
                            'Gebruiktasbest = 1 Percentage
                            If sBepalenPercentages = "1" Then
                                If sAsbestTypeOpties = "1" Or sAsbestTypeOpties = "9" Then
                                    .Smart(0).PercentageAmfibool = "Geen analyse"
                                End If
                                If sAsbestTypeOpties = "2" Or sAsbestTypeOpties = "9" Then
                                    .Smart(0).PercentageChrysotiel = "Geen analyse"
                                End If
                            Else
                                'Gebruiktasbest = 2 Certificaatnummer/verontreiniging
                                If sAsbestTypeOpties = "1" Or sAsbestTypeOpties = "9" Then
                                    .Smart(0).VerontreinigingAmfibool = "Geen analyse"
                                End If
                                If sAsbestTypeOpties = "2" Or sAsbestTypeOpties = "9" Then
                                    .Smart(0).VerontreinigingChrysotiel = "Geen analyse"
                                End If
                            End If
                        Else
                            'Gebruiktasbest = 1 Percentage
                            If sBepalenPercentages = "1" Then
                                If sAsbestTypeOpties = "1" Or sAsbestTypeOpties = "9" Then
                                    .Smart(.NrSmart).PercentageAmfibool = sGetPercentageAmfibool
                                End If
                                If sAsbestTypeOpties = "2" Or sAsbestTypeOpties = "9" Then
                                    .Smart(.NrSmart).PercentageChrysotiel = sGetPercentageChrysotiel
                                End If
                                .Smart(0).Certificaatnummer = sGetCertificaatnummer
                            Else
                                'Gebruiktasbest = 2 Certificaatnummer/verontreiniging
                                If sAsbestTypeOpties = "1" Or sAsbestTypeOpties = "9" Then
                                    .Smart(0).VerontreinigingAmfibool = sGetVerontreinigingAmfibool
                                End If

                                If sAsbestTypeOpties = "2" Or sAsbestTypeOpties = "9" Then
                                    .Smart(0).VerontreinigingChrysotiel = sGetVerontreinigingChrysotiel
                                End If
                                .Smart(0).Certificaatnummer = sGetCertificaatnummerVerontreiniging
                            End If
                        End If

                        ' An empty certificate number is replaced by the TEKST(4494) text before
                        ' sending.
                        If .Smart(0).Certificaatnummer = "" Then
                            .Smart(0).Certificaatnummer = TEKST(4494)
                        End If

                        Dim bCertificaatnummels As Boolean = False
                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Vraag de Risicoklasse op")
                        End If
                        Dim rtnTemp As RALVORIA.Smart.RALVORIA_Smart_Functions.RisicoklasseSmart_ErrorStructure

                        ' The service receives the project data, the progress form, the current
                        ' 45-record count and array, and the caption. Its answer is read from
                        ' sProjectData.BronData(0).Smart(0) after the call.
                        rtnTemp = Opstarten.gsRALVORIASmartKoppeling.GetRisicoklasseSmart(sProjectData, _
                                                        gvoortgang, _
                                                        Opstarten.giNr45Records, _
                                                        Opstarten.gs45Records, _
                                                        sPicturePath)
                        ' On a service error the busy state is undone, the progress form is
                        ' closed, the error is logged and its message shown, and the handler
                        ' returns. This return bypasses the common exit, so messages already
                        ' collected in sMelding are not shown.
                        If rtnTemp.Code <> 0 Then
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                            Me.UseWaitCursor = False
                            tabpageBronConclusie2.Enabled = True
                            Application.DoEvents()

                            Try
                                gvoortgang.Close()
                                gvoortgang.Dispose()
                                gvoortgang = Nothing
                            Catch ex As Exception
                            End Try

                            If rtnTemp.Code = RALVORIA.Smart.RALVORIA_Smart_Functions.RisicoklasseSmart_ResultCode.ErrorCertificaatnummer Then
                            End If
                            ' A Nothing message becomes "" so the log concatenation and the empty
                            ' check below work.
                            If IsNothing(rtnTemp.Message) Then
                                rtnTemp.Message = ""
                            End If

                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Error opvragen risicoklasse " & rtnTemp.Code.ToString & " - " & rtnTemp.Message.ToString)
                            End If

                            If rtnTemp.Message <> "" Then
                                MsgBox(rtnTemp.Message, MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
                            End If

                            ' This error code hides the three SMART controls for the rest of the
                            ' session, the same as when the link object is missing.
                            If rtnTemp.Code = RALVORIA.Smart.RALVORIA_Smart_Functions.RisicoklasseSmart_ResultCode.ErrorRisicoklasseOnbekend Then
                                btnBronRisicoKlasseSmartBepalen.Visible = False
                                btnBronRisicoKlasseSmartGetPDF.Visible = False
                                tstrpBronRisicoKlasseSmartGetPDFAll.Visible = False
                            End If
                            Exit Sub
                        End If


                        ' The progress text is updated only when a window still exists.
                        If IsNothing(gvoortgang) = False Then
                            gvoortgang.ProgressFormChange(sPicturePath, TEKST(4331))
                            System.Threading.Thread.Sleep(100)
                        End If

                        If sLogFile <> "" Then
                            Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Vraag de Risicoklasse op correct, verwerken")
                        End If

                        ' NrSmart above 0 means the service returned a result entry. Without one,
                        ' nothing is written back for this pass.
                        If sProjectData.BronData(0).NrSmart > 0 Then
                            If sLogFile <> "" Then
                                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Resultaat bepaling=" & sProjectData.BronData(0).Smart(0).Risicoklasse)
                            End If

                            Dim sGetRisicoklasse As String = ""
                            ' Service codes "1", "2" and "4" set the combo to "1", "2" and "2A".
                            ' sGetRisicoklasse keeps the raw code, and stays empty for any other
                            ' code.
                            Select Case sProjectData.BronData(0).Smart(0).Risicoklasse
                                Case "1"
                                    ' Pass 2 writes the second risk class combo and a message
                                    ' naming its method. Pass 1 writes the first combo, and names
                                    ' the method only when a second method exists.
                                    If i = 2 Then
                                        cmbBronRisicoklasse2.Text = "1"
                                        If sMelding <> "" Then
                                            sMelding &= vbCrLf & vbCrLf
                                        End If
                                        sMelding &= TEKST(4407) & " '" & sKeuzeVerwijderen & "'"
                                    Else
                                        If i = 1 Then
                                            If cmbBronVerwijdermethode2.Text <> "" Then
                                                cmbBronRisicoklasse.Text = "1"
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4411) & " '" & sKeuzeVerwijderen & "'"
                                            Else
                                                cmbBronRisicoklasse.Text = "1"
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4332)
                                            End If
                                        Else
                                            cmbBronRisicoklasse.Text = "1"
                                            If sMelding <> "" Then
                                                sMelding &= vbCrLf & vbCrLf
                                            End If
                                            sMelding &= TEKST(4332)
                                        End If
                                    End If
                                    sGetRisicoklasse = "1"
                                Case "2"
                                    If i = 2 Then
                                        cmbBronRisicoklasse2.Text = "2"
                                        If sMelding <> "" Then
                                            sMelding &= vbCrLf & vbCrLf
                                        End If
                                        sMelding &= TEKST(4408) & " '" & sKeuzeVerwijderen & "'"
                                    Else
                                        If i = 1 Then
                                            If cmbBronVerwijdermethode2.Text <> "" Then
                                                cmbBronRisicoklasse.Text = "2"
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4412) & " '" & sKeuzeVerwijderen & "'"
                                            Else
                                                cmbBronRisicoklasse.Text = "2"
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4333)
                                            End If
                                        Else
                                            cmbBronRisicoklasse.Text = "2"
                                            If sMelding <> "" Then
                                                sMelding &= vbCrLf & vbCrLf
                                            End If
                                            sMelding &= TEKST(4333)
                                        End If
                                    End If
                                    sGetRisicoklasse = "2"
                                Case "4"
                                    If i = 2 Then
                                        cmbBronRisicoklasse2.Text = "2A"
                                        If sMelding <> "" Then
                                            sMelding &= vbCrLf & vbCrLf
                                        End If
                                        sMelding &= TEKST(4409) & " '" & sKeuzeVerwijderen & "'"
                                    Else
                                        If i = 1 Then
                                            If cmbBronVerwijdermethode2.Text <> "" Then
                                                cmbBronRisicoklasse.Text = "2A"
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4413) & " '" & sKeuzeVerwijderen & "'"
                                            Else
                                                cmbBronRisicoklasse.Text = "2A"
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4334)
                                            End If
                                        Else
                                            cmbBronRisicoklasse.Text = "2A"
                                            If sMelding <> "" Then
                                                sMelding &= vbCrLf & vbCrLf
                                            End If
                                            sMelding &= TEKST(4334)
                                        End If
                                    End If
                                    sGetRisicoklasse = "4"
                                ' Any other code leaves both combos unchanged and only adds a
                                ' message, with or without the method name.
                                Case Else
                                    If i = 2 Then
                                        If sMelding <> "" Then
                                            sMelding &= vbCrLf & vbCrLf
                                        End If
                                        sMelding &= TEKST(4410) & " '" & sKeuzeVerwijderen & "'"
                                    Else
                                        If i = 1 Then
                                            If cmbBronVerwijdermethode2.Text <> "" Then
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4414) & " '" & sKeuzeVerwijderen & "'"
                                            Else
                                                If sMelding <> "" Then
                                                    sMelding &= vbCrLf & vbCrLf
                                                End If
                                                sMelding &= TEKST(4335)
                                            End If
                                        Else
                                            If sMelding <> "" Then
                                                sMelding &= vbCrLf & vbCrLf
                                            End If
                                            sMelding &= TEKST(4335)
                                        End If
                                    End If
                            End Select
                            ' Objects sharing the source number get their stored class updated in
                            ' "first#second" form. With stored "2#1", pass 1 result "4" gives
                            ' "4#1". Pass 2 result "2" keeps the first part: stored "1" becomes
                            ' "1#2".
                            If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                                For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                    If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                        For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                            If lblBronIndexAlgemeen.Text <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                If txtBronnummer.Text = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then

                                                    sItemSmartVoorstel = ""
                                                    sItemRisicoklasse2 = ""

                                                    sItemSmartVoorstel = Opstarten.gsRisicoklasse(iGetRuimte, iGetObject)
                                                    If Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).IndexOf("#") > -1 Then
                                                        sItemSmartVoorstel = Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).Substring(0, Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).IndexOf("#"))
                                                        sItemRisicoklasse2 = Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).Substring(Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).IndexOf("#") + 1)
                                                    End If
                                                    If i = 2 Then
                                                        Opstarten.gsRisicoklasse(iGetRuimte, iGetObject) = sItemSmartVoorstel & "#" & sGetRisicoklasse
                                                    Else
                                                        If sItemRisicoklasse2 <> "" Then
                                                            Opstarten.gsRisicoklasse(iGetRuimte, iGetObject) = sGetRisicoklasse & "#" & sItemRisicoklasse2
                                                        Else
                                                            Opstarten.gsRisicoklasse(iGetRuimte, iGetObject) = sGetRisicoklasse
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If

                            ' In a complex, the address records of the current source, and with
                            ' the option those of same-numbered objects, get the pass's class
                            ' through SMARTSetRisicoklasseComplexAdres.
                            If Opstarten.gbComplex Then
                                If Opstarten.gsShowBronForAddress = "" Then
                                    If Opstarten.giNr5Records > 0 Then
                                        For iRec As Integer = 1 To Opstarten.giNr5Records
                                            If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = lblBronIndexAlgemeen.Text Then
                                                SMARTSetRisicoklasseComplexAdres(iRec, i, sGetRisicoklasse)
                                            End If
                                        Next
                                    End If

                                    If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                                        For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                            If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                                For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                                    If lblBronIndexAlgemeen.Text <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                        If txtBronnummer.Text = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                            If Opstarten.giNr5Records > 0 Then
                                                                For iRec As Integer = 1 To Opstarten.giNr5Records
                                                                    If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                                        SMARTSetRisicoklasseComplexAdres(iRec, i, sGetRisicoklasse)
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            End If

                            ' Selected similar sources receive the class only when it is 1, 2 or
                            ' 4. Objects sharing their numbers and their address records are then
                            ' updated the same way.
                            If iNrAllCodeNaam > 0 Then
                                If sGetRisicoklasse <> "" Then
                                    If sProjectData.BronData(0).Smart(0).Risicoklasse = "1" Or sProjectData.BronData(0).Smart(0).Risicoklasse = "2" Or sProjectData.BronData(0).Smart(0).Risicoklasse = "4" Then
                                        For iSel As Integer = 1 To iNrAllCodeNaam
                                            sItemSmartVoorstel = ""
                                            sItemRisicoklasse2 = ""

                                            sItemSmartVoorstel = Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel))
                                            If Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)).IndexOf("#") > -1 Then
                                                sItemSmartVoorstel = Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)).Substring(0, Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)).IndexOf("#"))
                                                sItemRisicoklasse2 = Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)).Substring(Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)).IndexOf("#") + 1)

                                            End If
                                            If i = 2 Then
                                                Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)) = sItemSmartVoorstel & "#" & sGetRisicoklasse
                                            Else
                                                If sItemRisicoklasse2 <> "" Then
                                                    Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)) = sGetRisicoklasse & "#" & sItemRisicoklasse2
                                                Else
                                                    Opstarten.gsRisicoklasse(iAllRuimte(iSel), iAllObject(iSel)) = sGetRisicoklasse
                                                End If
                                            End If
                                            If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                                                For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                                    If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                                        For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                                            If Algemeen.gsObjectIndex(iAllRuimte(iSel), iAllObject(iSel)) <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                                If Algemeen.gsObjectBronnummer(iAllRuimte(iSel), iAllObject(iSel)) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then

                                                                    sItemSmartVoorstel = ""
                                                                    sItemRisicoklasse2 = ""

                                                                    sItemSmartVoorstel = Opstarten.gsRisicoklasse(iGetRuimte, iGetObject)
                                                                    If Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).IndexOf("#") > -1 Then
                                                                        sItemSmartVoorstel = Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).Substring(0, Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).IndexOf("#"))
                                                                        sItemRisicoklasse2 = Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).Substring(Opstarten.gsRisicoklasse(iGetRuimte, iGetObject).IndexOf("#") + 1)
                                                                    End If
                                                                    If i = 2 Then
                                                                        Opstarten.gsRisicoklasse(iGetRuimte, iGetObject) = sItemSmartVoorstel & "#" & sGetRisicoklasse
                                                                    Else
                                                                        If sItemRisicoklasse2 <> "" Then
                                                                            Opstarten.gsRisicoklasse(iGetRuimte, iGetObject) = sGetRisicoklasse & "#" & sItemRisicoklasse2
                                                                        Else
                                                                            Opstarten.gsRisicoklasse(iGetRuimte, iGetObject) = sGetRisicoklasse
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        Next
                                                    End If
                                                Next
                                            End If

                                            If Opstarten.gbComplex Then
                                                If Opstarten.gsShowBronForAddress = "" Then
                                                    If Opstarten.giNr5Records > 0 Then
                                                        For iRec As Integer = 1 To Opstarten.giNr5Records
                                                            If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = Algemeen.gsObjectIndex(iAllRuimte(iSel), iAllObject(iSel)) Then
                                                                SMARTSetRisicoklasseComplexAdres(iRec, i, sGetRisicoklasse)
                                                            End If
                                                        Next
                                                    End If

                                                    If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                                                        For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                                            If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                                                For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                                                    If Algemeen.gsObjectIndex(iAllRuimte(iSel), iAllObject(iSel)) <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                                        If Algemeen.gsObjectBronnummer(iAllRuimte(iSel), iAllObject(iSel)) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                                            If Opstarten.giNr5Records > 0 Then
                                                                                For iRec As Integer = 1 To Opstarten.giNr5Records
                                                                                    If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                                                        SMARTSetRisicoklasseComplexAdres(iRec, i, sGetRisicoklasse)
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                        End If
                                                                    End If

                                                                Next
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            End If

                                        Next
                                    End If
                                End If
                            End If


                            ' Instruction texts are collected only for classes 1, 2 and 4. In each
                            ' text "####" becomes a line break. With explanation option "2" only
                            ' the summaries are taken; otherwise each summary is followed by its
                            ' instruction.
                            If (sProjectData.BronData(0).Smart(0).Risicoklasse = "1" Or sProjectData.BronData(0).Smart(0).Risicoklasse = "2" Or sProjectData.BronData(0).Smart(0).Risicoklasse = "4") AndAlso sProjectData.BronData(0).Smart(0).NrInstructies > 0 Then
                                For iGet As Integer = 1 To sProjectData.BronData(0).Smart(0).NrInstructies
                                    Dim sTestInstructie As String = sProjectData.BronData(0).Smart(0).Instructies(iGet).Instructie.Replace("####", vbCrLf)
                                    If Opstarten.gsRALVORIAAlgemeen.SmartToelichtingRisicoKlassenOvernemen = "2" Then
                                        sTestInstructie = sProjectData.BronData(0).Smart(0).Instructies(iGet).Samenvatting
                                    End If
                                    ' A text already in the collection, for example from pass 1
                                    ' when pass 2 returns the same instruction, is not added
                                    ' again.
                                    If sSamenvatting.IndexOf(sTestInstructie) < 0 Then
                                        If sSamenvatting <> "" Then
                                            sSamenvatting &= vbCrLf
                                        End If
                                        sSamenvatting &= sProjectData.BronData(0).Smart(0).Instructies(iGet).Samenvatting
                                        If Opstarten.gsRALVORIAAlgemeen.SmartToelichtingRisicoKlassenOvernemen = "2" Then
                                        Else
                                            sSamenvatting &= vbCrLf & sProjectData.BronData(0).Smart(0).Instructies(iGet).Instructie.Replace("####", vbCrLf)
                                        End If
                                    End If
                                Next
                            End If

                            ' One record is built per returned SMART entry of the single source.
                            For iBron As Integer = 0 To 0
                                For iTest As Integer = 0 To sProjectData.BronData(iBron).NrSmart - 1
                                    ' Waiting half a second before taking the yyyyMMddHHmmssff
                                    ' stamp keeps the stamps of records built in successive passes
                                    ' distinct at hundredths resolution.
                                    System.Threading.Thread.Sleep(500)
                                    Dim sNowLocal As String = Format(DateAndTime.Now, "yyyyMMddHHmmssff")

                                    ' The record layout is 1 "45", 2 source index, 3 stamp, 4 code
                                    ' in SMART, 5 risk class and 6 product key. Then come name,
                                    ' four value fields, certificate, bonding, quantity, unit,
                                    ' fastening, inside, damage, weathering and handling, through
                                    ' position 20.
                                    s45Records(i) = "45|" & lblBronIndexAlgemeen.Text & "|" & sNowLocal & "|"
                                    With sProjectData.BronData(iBron).Smart(iTest)
                                        s45Records(i) &= .BronCodeInSmart & "|"
                                        s45Records(i) &= .Risicoklasse & "|"
                                        s45Records(i) &= .ProductBusinessKey & "|"
                                        s45Records(i) &= sProjectData.BronData(iBron).Name & "|"
                                        s45Records(i) &= .VerontreinigingChrysotiel & "|"
                                        s45Records(i) &= .VerontreinigingAmfibool & "|"
                                        s45Records(i) &= .PercentageChrysotiel & "|"
                                        s45Records(i) &= .PercentageAmfibool & "|"
                                        s45Records(i) &= .Certificaatnummer & "|"
                                        s45Records(i) &= .Hechtgebondenheid & "|"
                                        s45Records(i) &= .Hoeveelheid & "|"
                                        s45Records(i) &= .HoeveelheidEenheid & "|"
                                        s45Records(i) &= .BevestigingsmethodeBusinessKey & "|"
                                        s45Records(i) &= .Binnen & "|"
                                        s45Records(i) &= .Beschadigd & "|"
                                        s45Records(i) &= .Verweerd & "|"
                                        s45Records(i) &= .HandelingBusinessKey & "|"
                                        ' Position 21 is always "false", followed by the model
                                        ' version at 22 and the creation ID at 23.
                                        s45Records(i) &= "false" & "|"
                                        s45Records(i) &= .GebruikteVersieClassificatiemodel & "|"
                                        s45Records(i) &= .AanmaakID & "|"
                                        ' Two extra separators leave positions 24 and 25 empty.
                                        s45Records(i) &= "|"
                                        s45Records(i) &= "|"

                                        ' The per-address label goes to position 30 and the
                                        ' handling text to position 31, both set by position.
                                        Opstarten.gsRALVORIAGeneral.SetField(s45Records(i), 30, sSubTabAddress)

                                        Opstarten.gsRALVORIAGeneral.SetField(s45Records(i), 31, .HandelingText)

                                        ' Instructions fill pairs from position 40, summary then
                                        ' text: instruction 1 uses 40 and 41, and instruction 3
                                        ' uses 44 and 45.
                                        Dim sDef As Integer = 0
                                        For iVraag As Integer = 1 To .NrInstructies
                                            sDef = 40 + ((iVraag - 1) * 2)
                                            Opstarten.gsRALVORIAGeneral.SetField(s45Records(i), sDef, .Instructies(iVraag).Samenvatting)

                                            sDef += 1
                                            Opstarten.gsRALVORIAGeneral.SetField(s45Records(i), sDef, .Instructies(iVraag).Instructie)
                                        Next

                                        ' Extra questions fill pairs from position 60, question
                                        ' then answer: question 2 uses 62 and 63.
                                        For iVraag As Integer = 1 To .NrExtraVragen
                                            sDef = 60 + ((iVraag - 1) * 2)
                                            Opstarten.gsRALVORIAGeneral.SetField(s45Records(i), sDef, .ExtraVragen(iVraag).Extravraag)
                                            sDef += 1
                                            Opstarten.gsRALVORIAGeneral.SetField(s45Records(i), sDef, .ExtraVragen(iVraag).Antwoord)
                                        Next

                                    End With

                                    If sLogFile <> "" Then
                                        Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("45-record tijdelijk voor " & i.ToString & "=" & s45Records(i))
                                    End If


                                Next
                            Next
                            ' Called once for each pass that returned a result entry, after all
                            ' write-back for that pass.
                            SetControlsBronChange(True, 0)
                        End If
                    End With
                End If

            End If
        Next

        ' Each pass's record replaces the stored 45-record with the same position 4 (code in
        ' SMART). Otherwise it is appended, so repeating a determination updates the record
        ' instead of adding a duplicate.
        If s45Records(1) <> "" Or s45Records(2) <> "" Then
            For i As Integer = 1 To 2
                If s45Records(i) <> "" Then
                    Dim iRecord478 As Integer = -1
                    If Opstarten.giNr45Records > 0 Then
                        For iCheck45 As Integer = 1 To Opstarten.giNr45Records
                            If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs45Records(iCheck45), 4) = Opstarten.gsRALVORIAGeneral.GetField(s45Records(i), 4) Then
                                iRecord478 = iCheck45
                                Exit For
                            End If
                        Next
                    End If

                    ' gs45Records is 1-based with giNr45Records as the count. Appending grows the
                    ' array by one slot and keeps slot 0 empty.
                    If iRecord478 = -1 Then
                        Opstarten.giNr45Records += 1
                        ReDim Preserve Opstarten.gs45Records(0 To Opstarten.giNr45Records)
                        iRecord478 = Opstarten.giNr45Records
                    End If

                    Opstarten.gs45Records(iRecord478) = s45Records(i)
                End If
            Next

            ' The records are saved as an intermediate step before the explanation text is merged.
            ' When the save returns False the handler goes straight to the common exit and the
            ' explanation below is not updated.
            If ProjectValideerEnSlaOp("TUSSENTIJDS") = False Then
                GoTo EindeBepalen
            End If
        End If

        ' The collected instructions are merged only when an explanation option other than "0" is
        ' active.
        If sSamenvatting <> "" Then
            If Opstarten.gsRALVORIAAlgemeen.SmartToelichtingRisicoKlassenOvernemen <> "0" Then
                ' "##" is removed from the service text first, because "##" is used below to
                ' encode line breaks.
                sSamenvatting = sSamenvatting.Replace("##", "")

                ' sMode and sFilename are reused here as scratch buffers. The mode is no longer
                ' tested after this point, so anything added below must not rely on it.
                sMode = txtRisicoklasseToelichting.Text.Replace(vbCrLf, "##")
                sFilename = sSamenvatting.Replace(vbCrLf, "##")

                ' The texts are compared with line breaks ignored: box text "L1\r\nL2" and
                ' collected "L1\r\nL2" both reduce to "L1L2". Equal texts get only the TEKST(4490)
                ' note and the box is not touched.
                If sFilename.Replace("##", "") <> sMode.Replace("##", "") Then
                    ' With text already present, the progress form is closed first so the question
                    ' is not hidden behind it. Yes clears the box, No keeps it and the new text is
                    ' appended.
                    If txtRisicoklasseToelichting.Text <> "" Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Me.UseWaitCursor = False
                        tabpageBronConclusie2.Enabled = True
                        System.Windows.Forms.Application.DoEvents()

                        Try
                            gvoortgang.Close()
                            gvoortgang.Dispose()
                            gvoortgang = Nothing
                        Catch ex As Exception
                        End Try

                        If MsgBox(TEKST(4342), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Opstarten.gsSoftwareNaam) = MsgBoxResult.Yes Then
                            txtRisicoklasseToelichting.Text = ""
                        End If

                    End If
                    If txtRisicoklasseToelichting.Text <> "" Then
                        txtRisicoklasseToelichting.Text &= vbCrLf
                    End If
                    txtRisicoklasseToelichting.Text &= sSamenvatting

                    ' From here on sSamenvatting holds the full box text, which is the value
                    ' copied to the other sources below.
                    sSamenvatting = txtRisicoklasseToelichting.Text

                    If sSamenvatting <> "" Then
                        sMelding &= vbCrLf & vbCrLf & TEKST(4415)
                    End If
                Else
                    If sSamenvatting <> "" Then
                        sMelding &= vbCrLf & vbCrLf & TEKST(4490)
                    End If
                End If

                ' Objects sharing the source number get the same explanation text. The current
                ' source's own text lives in the text box.
                If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                    For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                        If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                            For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                If lblBronIndexAlgemeen.Text <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                    If txtBronnummer.Text = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                        Algemeen.gsObjectRisicoKlasseToel(iGetRuimte, iGetObject) = sSamenvatting
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If

                ' In a complex, address records of the current source and, with the option, of
                ' same-numbered objects store the text at position 74, with line breaks encoded as
                ' "##".
                If Opstarten.gbComplex Then
                    If Opstarten.gsShowBronForAddress = "" Then
                        If Opstarten.giNr5Records > 0 Then
                            For iRec As Integer = 1 To Opstarten.giNr5Records
                                If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = lblBronIndexAlgemeen.Text Then
                                    Opstarten.gsRALVORIAGeneral.SetField(Opstarten.gs5Records(iRec), 74, sSamenvatting.Replace(vbCrLf, "##"))
                                End If
                            Next
                        End If

                        If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                            For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                    For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                        If lblBronIndexAlgemeen.Text <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                            If txtBronnummer.Text = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                If Opstarten.giNr5Records > 0 Then
                                                    For iRec As Integer = 1 To Opstarten.giNr5Records
                                                        If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                            Opstarten.gsRALVORIAGeneral.SetField(Opstarten.gs5Records(iRec), 74, sSamenvatting.Replace(vbCrLf, "##"))
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End If
                End If

                ' Each selected similar source, the objects sharing its number and, in a complex,
                ' their address records receive the same text.
                If iNrAllCodeNaam > 0 Then
                    If sSamenvatting <> "" Then
                        For iSel As Integer = 1 To iNrAllCodeNaam
                            Algemeen.gsObjectRisicoKlasseToel(iAllRuimte(iSel), iAllObject(iSel)) = sSamenvatting

                            If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                                For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                    If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                        For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                            If Algemeen.gsObjectIndex(iAllRuimte(iSel), iAllObject(iSel)) <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                If Algemeen.gsObjectBronnummer(iAllRuimte(iSel), iAllObject(iSel)) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                    Algemeen.gsObjectRisicoKlasseToel(iGetRuimte, iGetObject) = sSamenvatting
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If

                            If Opstarten.gbComplex Then
                                If Opstarten.gsShowBronForAddress = "" Then
                                    If Opstarten.giNr5Records > 0 Then
                                        For iRec As Integer = 1 To Opstarten.giNr5Records
                                            If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = Algemeen.gsObjectIndex(iAllRuimte(iSel), iAllObject(iSel)) Then
                                                Opstarten.gsRALVORIAGeneral.SetField(Opstarten.gs5Records(iRec), 74, sSamenvatting.Replace(vbCrLf, "##"))
                                            End If
                                        Next
                                    End If

                                    If Opstarten.gsRALVORIAAlgemeen.SmartBepaalGelijkwaardigeBronnen <> "0" Then
                                        For iGetRuimte As Integer = 1 To Algemeen.giNrRecord1
                                            If Algemeen.giNrRecord2(iGetRuimte) > 0 Then
                                                For iGetObject As Integer = 1 To Algemeen.giNrRecord2(iGetRuimte)
                                                    If Algemeen.gsObjectIndex(iAllRuimte(iSel), iAllObject(iSel)) <> Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                        If Algemeen.gsObjectBronnummer(iAllRuimte(iSel), iAllObject(iSel)) = Algemeen.gsObjectBronnummer(iGetRuimte, iGetObject) Then
                                                            If Opstarten.giNr5Records > 0 Then
                                                                For iRec As Integer = 1 To Opstarten.giNr5Records
                                                                    If Opstarten.gsRALVORIAGeneral.GetField(Opstarten.gs5Records(iRec), 3) = Algemeen.gsObjectIndex(iGetRuimte, iGetObject) Then
                                                                        Opstarten.gsRALVORIAGeneral.SetField(Opstarten.gs5Records(iRec), 74, sSamenvatting.Replace(vbCrLf, "##"))
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If

' Common exit for completed runs and for every failure after validation. It restores the cursor
' and the conclusion tab.
EindeBepalen:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.UseWaitCursor = False
        tabpageBronConclusie2.Enabled = True
        Application.DoEvents()

        ' The progress form may already be Nothing, after the explanation question or when the run
        ' stopped before it was created; the resulting exception is swallowed.
        Try
            gvoortgang.Close()
            gvoortgang.Dispose()
            gvoortgang = Nothing
        Catch ex As Exception
        End Try

        ' All messages from both passes, the quantity additions and the explanation merge are
        ' logged and shown together in one box.
        If sMelding <> "" Then
            If sLogFile <> "" Then
                Opstarten.gsRALVORIASmartKoppeling.ToLogSmart("Melding=" & sMelding)
            End If
            MsgBox(sMelding, MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
        End If
    End Sub

End Class
