' Handles two tasks on the report form: opening a dialog of earlier investigations, and collecting
' laboratory analysis results and certificates into the current project. The investigation list
' works alongside a shadow list that holds, at the same index, the id for each visible entry; the
' dialog's tree is built from both lists. The laboratory handler first asks for Detect results,
' then walks the numbered laboratory sections of the login configuration. For each laboratory it
' downloads by FTP and/or moves R_ result XML and PDF files from a communication folder into the
' project folder, gathering PDF paths, a count of new results and a rebuild flag. At the end it
' passes the PDFs to the attachment routine and, when results were read, rebuilds and saves the
' project overviews; the reread button reloads every result and refreshes the same views.
Imports System.Xml
Imports System.IO

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "Eerder uitgevoerd onderzoek"
    ''' <summary>
    ''' Forwards a double-click to the button handler, which casts its sender to Button, so the
    ''' listbox cannot pass itself as sender.
    ''' </summary>
    Private Sub lstEerderUitgevoerdOnderzoek_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEerderUitgevoerdOnderzoek.DoubleClick
        ' A new, never-shown Button is passed instead, named like the real button, so the handler
        ' gets a Button whatever control raised the event.
        Dim btnJeweefies As New System.Windows.Forms.Button

        btnJeweefies.Name = "btnEerderUitgevoerdOnderzoek"
        Call btnEerderUitgevoerdOnderzoek_Click(btnJeweefies, e)
    End Sub
    Private Sub lstEerderUitgevoerdOnderzoek_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEerderUitgevoerdOnderzoek.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Builds a tree of earlier investigations in a modal dialog, pre-selects the node for the
    ''' selected list entry (or the first entry), places the dialog on the form's screen, shows it
    ''' and disposes it afterwards.
    ''' </summary>
    Public Sub btnEerderUitgevoerdOnderzoek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEerderUitgevoerdOnderzoek.Click
        ' The cast throws InvalidCastException for any sender that is not a Button, which is why
        ' the double-click handler supplies one.
        Dim btnEerderUitgevoerdOnderzoek As Button = CType(sender, Button)

        'Wat is het geselecteerde item in de listbox

        Dim sEenheid As String
        Dim iSelectedOndr As Integer

        ' -1 means nothing was selected; further down it decides between selecting the matching
        ' node and selecting the first child.
        iSelectedOndr = -1
        sEenheid = "CHANGE"
        If lstEerderUitgevoerdOnderzoek.SelectedIndex > -1 Then
            ' The id comes from the shadow list at the same index as the visible selection, so
            ' both lists must stay the same length and in the same order.
            iSelectedOndr = lstEerderUitgevoerdOnderzoekSchaduw.Items(lstEerderUitgevoerdOnderzoek.SelectedIndex)
        End If

        ' The global flag is set only while the dialog is constructed and cleared directly after,
        ' so code that checks it can skip work raised during the form's initialization.
        gbNietReageren = True
        Dim frmEerderUitgevoerOnderzoek As New EerderUitgevoerdOnderzoek
        gbNietReageren = False

        With frmEerderUitgevoerOnderzoek
            Call SetControlsEerderOnderzoek(frmEerderUitgevoerOnderzoek)
            'Vul combo's
            Call FillComboLijst(.cmbEerderOnderzoekType, "EerderUitgevoerdOnderzoekType.dat", False, False)

            'Vul treeview
            '************
            With .treeOverzicht
                ' Clearing first means each opening rebuilds the tree from the current list
                ' contents; the root gets the key N0 so it can be found by key below.
                .Nodes.Clear()
                .Nodes.Add("N0", "Eerder uitgevoerde onderzoeken")
                If lstEerderUitgevoerdOnderzoek.Items.Count > 0 Then
                    For iTeller = 1 To lstEerderUitgevoerdOnderzoek.Items.Count
                        ' Each child key is N1I followed by the shadow id, e.g. id 17 gives key
                        ' N1I17, with the visible list text as caption; a shorter shadow list
                        ' raises an index error here.
                        .Nodes("N0").Nodes.Add("N1I" & lstEerderUitgevoerdOnderzoekSchaduw.Items(iTeller - 1).ToString, lstEerderUitgevoerdOnderzoek.Items(iTeller - 1).ToString)
                    Next
                End If
                Dim nodes As TreeNode()
                ' Find with searchAllChildren True returns every node whose key is N0 at any
                ' depth; only the first is expanded and scrolled into view.
                nodes = .Nodes.Find("N0", True)
                If nodes.Length > 0 Then
                    nodes(0).EnsureVisible()
                    nodes(0).Expand()
                End If

                ' Keeps the selected node highlighted even when the tree does not have focus, so
                ' the pre-selection stays visible.
                .HideSelection = False
                If iSelectedOndr > -1 Then
                    'Selecteer regel van de geselecteerde ruimte
                    If lstEerderUitgevoerdOnderzoek.SelectedIndex > -1 Then
                        ' Builds the same N1I key as when the children were added, so the node for
                        ' the selected list entry is found by its id.
                        nodes = .Nodes.Find("N1I" & lstEerderUitgevoerdOnderzoekSchaduw.Items(lstEerderUitgevoerdOnderzoek.SelectedIndex).ToString, True)
                        If nodes.Length > 0 Then
                            .SelectedNode = nodes(0)
                            nodes(0).EnsureVisible()
                            nodes(0).Expand()
                        End If
                    End If
                Else
                    'Selecteer de eerste 
                    If .Nodes(0).Nodes.Count > 0 Then
                        'Expand alle nodes
                        Dim node0 As TreeNode
                        ' Without a selection in the list the first child under the root is
                        ' selected, if there is one; an empty list leaves nothing selected.
                        node0 = .Nodes(0).Nodes(0)
                        .SelectedNode = node0
                        node0.EnsureVisible()
                        node0.Expand()
                    End If
                End If
            End With

            ' On the correct screen windows.
            Dim lScherm As Integer = gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)
            ' Passes the screen index of this form to the dialog; -1 means no screen was found and
            ' the dialog keeps its default size and position.
            frmEerderUitgevoerOnderzoek.StartupScreenIndex = lScherm
            If lScherm > -1 Then
                'On the correct screen windows.
                Dim rectResolution As Size = gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen()
                ' The dialog takes 80% of the smallest screen in each direction, e.g. 1920x1080
                ' gives 1536x864.
                frmEerderUitgevoerOnderzoek.Width = rectResolution.Width * 0.8
                frmEerderUitgevoerOnderzoek.Height = rectResolution.Height * 0.8
                frmEerderUitgevoerOnderzoek.StartPosition = FormStartPosition.Manual
                ' With a manual start position the dialog opens at the top-left corner of the same
                ' screen as this form.
                frmEerderUitgevoerOnderzoek.Location = System.Windows.Forms.Screen.AllScreens(lScherm).Bounds.Location
            End If

            ' ShowDialog blocks until the user closes the dialog, so the clean-up below runs only
            ' after that.
            .ShowDialog()
            gbNietReageren = False
        End With
        '**************************
        'Dispose
        '**************************
        On Error Resume Next
        ' On Error Resume Next before this keeps a failing Dispose from raising; On Error GoTo 0
        ' afterwards turns normal error handling back on.
        frmEerderUitgevoerOnderzoek.Dispose()
        frmEerderUitgevoerOnderzoek = Nothing

        On Error GoTo 0
    End Sub
#End Region 'Eerder uitgevoerd onderzoek
#Region "Analysecertificaten"
    '**********************************************************************************************
    'En het afhalen van labo certificaten
    '**********************************************************************************************
    Private Sub cmdAnalyseresultatenCheckLabo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnalyseresultatenCheckLabo.Click
        'Haal eerst van de centrale server al beschikbare resultaten op van het laboratorium
        Dim iTemp As Integer
        ' Counts new result files read, across Detect, FTP and the communication folder; if it
        ' stays 0 the user is told no new results arrived.
        Dim iTel As Integer
        Dim sFileNameSource As String
        Dim sFileNameDest As String
        Dim sReturn As String
        Dim sTemp As String
        Dim sConfigFileLaboratoriumLogin As String
        Dim sConfigFileLaboratoriumAlgemeen As String
        Dim sLaboratorium As String
        Dim sFTPPath As String
        Dim sFTPUser As String
        Dim sFTPPassword As String
        Dim sCommunicatieMethode As String
        Dim sCommunicatieMethodeLaboratorium As String
        Dim sCommunicatieMapResultatenLaboratorium As String
        Dim sFTPFingerprint As String
        Dim subAddUserToPath As String
        Dim iaantal As Integer
        Dim iiteller As Integer

        '************
        'Standaarcheck 1 aantal monsters
        '************
        If giNr14Records = 0 Then
            ' Without any sample records there is nothing to match results against, so the handler
            ' stops before touching the form or the files.
            MsgBox(TEKST(4135), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        'Voorafgaande standaardcontrole:
        '-Locatie bekend?

        If Not gbComplex Then
            ' The street and place of the location are required only when the project is not
            ' complex; Or evaluates both text checks.
            If txtLocatieStreet.Text.Trim = "" Or txtLocatiePlaats.Text.Trim = "" Then
                MsgBox(TEKST(2998), MsgBoxStyle.Information, gsSoftwareNaam)
                Exit Sub
            End If
        End If

        '************
        'Standaarcheck 3 projectmap
        '************
        If Not gsRALVORIAAlgemeen.CheckDir(gsDirProjectAktueel) Then
            ' The project folder must exist, because every downloaded or moved file is copied into
            ' it.
            MsgBox(TEKST(2999), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        'Controles verlopen goed

        If gbMakeDataDump = True Then ToDump("frmInspectie.Enabled = False G")

        ' The form is disabled for the length of the network and file work so the user cannot
        ' start it twice; DoEvents lets the disabled state repaint first.
        Me.Enabled = False
        Application.DoEvents()

        If gbMakeDataDump = True Then ToDump("")
        If gbMakeDataDump = True Then ToDump("Start cmdAnalyseresultatenCheckLabo_Click")

        sConfigFileLaboratoriumLogin = ""

        Dim bMakeProjectoverzichten As Boolean
        Dim iResultAantal As Integer
        Dim asResultName() As String
        Dim iNrPDFs As Integer
        Dim asPDFs() As String
        Dim sAPFMelding As String
        Dim sGewichtVolumeVereist As String

        ' The PDF and result arrays are used from index 1 with index 0 left empty, and each
        ' counter holds the last filled index; after two PDFs asPDFs has indexes 0 to 2.
        bMakeProjectoverzichten = False
        iResultAantal = 0
        ReDim asResultName(iResultAantal)
        iNrPDFs = 0
        ReDim asPDFs(iNrPDFs)
        sAPFMelding = ""
        ' Starts as a single pipe; the final message appears only when something beyond that pipe
        ' has been appended.
        sGewichtVolumeVereist = "|"
        iaantal = 0

        ' The local configuration folder takes precedence; the central folder is used only when no
        ' local LaboratoriumLogin.ini exists.
        If File.Exists(gsDirConfig & "LaboratoriumLogin.ini") Then sConfigFileLaboratoriumLogin = gsDirConfig & "LaboratoriumLogin.ini"
        If sConfigFileLaboratoriumLogin = "" And File.Exists(gsDirConfigCentraal & "LaboratoriumLogin.ini") Then sConfigFileLaboratoriumLogin = gsDirConfigCentraal & "LaboratoriumLogin.ini"

        If File.Exists(gsDirConfig & "LaboratoriumAlgemeen.ini") Then sConfigFileLaboratoriumAlgemeen = gsDirConfig & "LaboratoriumAlgemeen.ini"
        If sConfigFileLaboratoriumAlgemeen = "" And File.Exists(gsDirConfigCentraal & "LaboratoriumAlgemeen.ini") Then sConfigFileLaboratoriumAlgemeen = gsDirConfigCentraal & "LaboratoriumAlgemeen.ini"

        If gbMakeDataDump = True Then Call ToDump("Configuratie laboratorium: " & sConfigFileLaboratoriumLogin)
        ' Without a login configuration only a message is shown, and the handler still continues
        ' to the PDF step with an empty list.
        If sConfigFileLaboratoriumLogin = "" Then
            'Niet geconfigureerd
            MsgBox(TEKST(3000), MsgBoxStyle.Information, gsSoftwareNaam)
        Else

            Dim cfgLaboratoriumLogin As New iniFile(sConfigFileLaboratoriumLogin)
            Dim cfgLaboratoriumAlgemeen As New iniFile(sConfigFileLaboratoriumAlgemeen)
            ' Detect results are requested first, with the same accumulators the laboratory loop
            ' below adds to.
            Call VraagDetectResultatenOp("INLEZEN", sAPFMelding, cfgLaboratoriumLogin, cfgLaboratoriumAlgemeen, bMakeProjectoverzichten, iNrPDFs, asPDFs, iaantal, sGewichtVolumeVereist)

            'Overige laboratoria benaderen
            If gbMakeDataDump = True Then ToDump("Verwerk overige laboratoria")
            'Progressbar
            Dim RALVORIAVoortgang As New RALVORIA.General.Voortgang
            ' The progress form is handed to each FTP download so that download can report
            ' progress in the same window.
            RALVORIAVoortgang.ProgressFormShow(gsRALVORIAGeneral.SetText(3426, TEKSTEN(3426), "0"), "")

            iTel = 0
            ' Reads sections Laboratorium1, Laboratorium2 and so on until a section has no Naam;
            ' with names in sections 1 and 2 only, the loop handles two laboratories and exits at
            ' iTel = 3.
            Do
                iTel = iTel + 1

                'Op te halen laboratorium bepalen
                '------------------------------
                sLaboratorium = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "Naam", "")
                If sLaboratorium = "" Then Exit Do

                ' In the filter below And binds tighter than OrElse: every laboratory is handled
                ' when the flag is 0, and only the one named Fibrecount (any case) when it is 1.
                If gbMakeDataDump = True Then Call ToDump("Laboratorium " & iTel.ToString & " :" & sLaboratorium)
                'Resultaten downloaden van de FTP server laboratorium wordt, indien nog niet uitgevoerd, uitgevoerd
                '********************************************************************************************

                If gsFlagFibrecount = "0" OrElse gsFlagFibrecount = "1" And sLaboratorium.ToLower = "Fibrecount".ToLower Then


                    'Is er een Detect mogelijkheid, zo nee dan ophalen laboratorium resultaten
                    '-------------------------------------------------------------------------
                    If cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "DetectLaboratorium", "0") = "0" Or cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "DetectLaboratorium", "0") = "" Then

                        'Voorbereidende handelingen (FTP variabelen vullen, e.d.)
                        '-------------------------------------------------------
                        sCommunicatieMethode = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "CommunicatieMethode", "1")
                        ' These settings are read only for laboratories whose DetectLaboratorium
                        ' is 0 or empty, that is, laboratories not served through Detect.
                        sFTPPath = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "FTPPath", "")
                        sFTPUser = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "FTPUser", "")
                        sFTPPassword = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "FTPPassword", "")

                        ' The stored password is decrypted and trimmed; when decryption returns
                        ' ERROR the stored text is used as it stands, so both encrypted and plain
                        ' entries work.
                        Dim sFTPPasswordDecrypted As String = sFTPPassword
                        Dim trimFTPDecrypted As String = sFTPPasswordDecrypted
                        InitialiseerKeyEnIV("<ENCRYPTION_KEY>")
                        trimFTPDecrypted = Trim(OntsleutelTekst(trimFTPDecrypted))
                        If trimFTPDecrypted = "ERROR" Then
                            trimFTPDecrypted = sFTPPasswordDecrypted
                        End If
                        sFTPPasswordDecrypted = trimFTPDecrypted
                        sFTPPassword = sFTPPasswordDecrypted

                        ' Reads the same CommunicatieMethode key as above, with the same default
                        ' of 1; this copy is the one passed to the download.
                        sCommunicatieMethodeLaboratorium = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "CommunicatieMethode", "1")
                        sFTPFingerprint = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "FTPFingerprint", "")
                        subAddUserToPath = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "FTPAddUserToPath", "0")
                        sCommunicatieMapResultatenLaboratorium = ProperPath(cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, " CommunicatieMapResultaten", ""))

                        ' All three FTP settings must be filled before a download is tried;
                        ' otherwise only the communication folder below is checked.
                        If sFTPPath <> "" And sFTPUser <> "" And sFTPPassword <> "" Then
                            'Resultaten downloaden van de FTP server laboratorium
                            '---------------------------------------------------
                            Dim objAnalyseresultatenFTPLab As IxdeRa.AnalyseResultaten
                            objAnalyseresultatenFTPLab = New IxdeRa.AnalyseResultaten

                            Dim asPDFsFTP() As String
                            Dim iPDFSaantalFTP As Integer

                            iPDFSaantalFTP = 0
                            ReDim asPDFsFTP(iPDFSaantalFTP)

                            ' Returns a status text and fills the result file names and the PDF
                            ' list for this laboratory, which the code below reads from index 1
                            ' upward.
                            sReturn = objAnalyseresultatenFTPLab.HaalResultatenBestandenOp(gsProjnaam, sLaboratorium, sFTPPath, sFTPUser, sFTPPasswordDecrypted, sCommunicatieMethodeLaboratorium, sFTPFingerprint, iResultAantal, asResultName, iPDFSaantalFTP, asPDFsFTP, gsDirProjectAktueel, gsDirConfigCentraal, iTel, sConfigFileLaboratoriumLogin, subAddUserToPath, RALVORIAVoortgang)

                            ' Appends the downloaded PDFs to the overall list; with 2 PDFs already
                            ' listed and 3 downloaded, they land at indexes 3 to 5.
                            If iPDFSaantalFTP > 0 Then
                                'Er zijn PDFs op de FTP server geplaats door het laboratorium
                                '----------------------------------------------------------
                                For iiteller = 1 To iPDFSaantalFTP
                                    iNrPDFs = iNrPDFs + 1
                                    ReDim Preserve asPDFs(iNrPDFs)
                                    asPDFs(iNrPDFs) = asPDFsFTP(iiteller)
                                Next
                            End If

                            ' Any status not starting with OK becomes one line of the message
                            ' shown at the end, with the laboratory name and the status text.
                            If Not sReturn.StartsWith("OK") Then
                                If sAPFMelding <> "" Then sAPFMelding = sAPFMelding & vbCrLf
                                sAPFMelding = sAPFMelding & "  - Resultaten zijn niet op te halen van de FTP Server voor laboratorium " & sLaboratorium & ". " & sReturn
                            Else

                                'Bestanden vervoegen wel OK, maar afwijkende omgeving
                                '-----------------------------------------------------
                                If sReturn.LastIndexOf("|") > -1 Then
                                    ' An OK status that still contains a pipe is reported too;
                                    ' Substring(3) drops the first three characters, such as the
                                    ' OK and its separator.
                                    If sAPFMelding <> "" Then sAPFMelding = sAPFMelding & vbCrLf
                                    sAPFMelding = sAPFMelding & "  - Resultaten zijn niet op te halen van de FTP Server voor laboratorium" & vbCrLf & sReturn.Substring(3) & "."
                                End If

                                'Bestanden zijn op de FTP server geplaats door het laboratorium
                                '--------------------------------------------------------------
                                If iResultAantal > 0 Then
                                    ' Result names marked ERROR are skipped; the count rises after
                                    ' each read, whatever status the read returns.
                                    For iTemp = 1 To iResultAantal
                                        'Er is een XML beschikbaar toch beides controleren in de database
                                        If asResultName(iTemp).ToUpper <> "ERROR" Then

                                            '1; Resultaten inlezen in de database
                                            '------------------------------------
                                            sReturn = objAnalyseresultatenFTPLab.LeesAnalyseresultatenXML(asResultName(iTemp), asResultName(iTemp).Substring(asResultName(iTemp).LastIndexOf("\") + 1), giNrAnalyseProjecten, gsAnalyseProjecten, giNrAnalyseMonsters, gsAnalyseMonsters, giNrAnalyseResultaten, gsAnalyseResultaten, gsSoftwareNaam, gsDirConfig, gsDirConfigCentraal)
                                            If sReturn <> "OK" Then
                                            End If

                                            'Teller
                                            '-----
                                            iaantal = iaantal + 1

                                        End If

                                    Next

                                    'Project overzichten opnieuw opbouwen in het project
                                    '---------------------------------------------------
                                    bMakeProjectoverzichten = True
                                End If

                            End If

                        End If

                        'Zijn er resultaten beschikbaar van de Detect laboratorium
                        '-------------------------------------------------------

                        Dim sDirData As String
                        ' GetDirectoryName strips the last segment, so C:\Labo\Uit\ yields
                        ' C:\Labo\Uit, while a path without a trailing backslash yields its parent
                        ' folder.
                        If Directory.Exists(sCommunicatieMapResultatenLaboratorium) Then
                            sDirData = Path.GetDirectoryName(sCommunicatieMapResultatenLaboratorium)
                            Dim dinfo As New DirectoryInfo(sDirData)

                            ' Only files of the current project in the top folder match, e.g.
                            ' project P123 matches R_P123_001.XML.
                            Dim files() As FileInfo = dinfo.GetFiles("R_" & gsProjnaam & "_*.XML", SearchOption.TopDirectoryOnly)

                            'Ophalen van de XML resultaten
                            'Verplaatsen naar de verwerkingsmap het bestand om weer terug te duwen
                            '--------------------------------------------------------------------
                            If files.Length > 0 Then
                                For iBestand As Integer = 0 To files.Length - 1

                                    sFileNameSource = files(iBestand).FullName
                                    sFileNameDest = files(iBestand).Name

                                    Dim bVervangOK As Boolean = False
                                    ' A file already in the project folder is overwritten and
                                    ' removed from the source, but it is not read again and does
                                    ' not raise the count.
                                    If File.Exists(gsDirProjectAktueel & sFileNameDest) Then
                                        Try
                                            'Als ze bestaan dan vervangen
                                            File.Copy(sFileNameSource, gsDirProjectAktueel & sFileNameDest, True)
                                            bVervangOK = True
                                            File.Delete(sFileNameSource)
                                        Catch exX As Exception

                                        End Try
                                        MsgBox("Het resultatenbestand '" & sFileNameDest & "' is al in de projectmap aanwezig! Het wordt wel overgehaald, maar niet opnieuw ingelezen. Gebruik voor het opnieuw inlezen eventueel de daarvoor bedoelde button", MsgBoxStyle.Information, gsSoftwareNaam)
                                    Else
                                        Try
                                            ' A new file is copied and then deleted at the source;
                                            ' if the copy fails it is skipped entirely, while a
                                            ' failed delete after a good copy still lets it be
                                            ' read.
                                            File.Copy(sFileNameSource, gsDirProjectAktueel & sFileNameDest, True)
                                            bVervangOK = True
                                            File.Delete(sFileNameSource)
                                        Catch exX As Exception
                                            If Not bVervangOK Then Continue For
                                        End Try
                                        ' From here on the copy in the project folder is read,
                                        ' since the source may already be deleted.
                                        sFileNameSource = gsDirProjectAktueel & sFileNameDest

                                        'Teller accresseren
                                        '------------------
                                        iaantal = iaantal + 1

                                        'Inlezen XML bestanden
                                        '-------------------------
                                        Dim objAnalyseresultaten As IxdeRa.AnalyseResultaten
                                        objAnalyseresultaten = New IxdeRa.AnalyseResultaten
                                        ' Only an OK read sets the rebuild flag; a failed read
                                        ' still counts as received.
                                        sReturn = objAnalyseresultaten.LeesAnalyseresultatenXML(sFileNameSource, sFileNameDest, giNrAnalyseProjecten, gsAnalyseProjecten, giNrAnalyseMonsters, gsAnalyseMonsters, giNrAnalyseResultaten, gsAnalyseResultaten, gsSoftwareNaam, gsDirConfig, gsDirConfigCentraal)

                                        If sReturn <> "OK" Then
                                        Else
                                            'Project overzichten opnieuw opbouwen in het project
                                            '---------------------------------------------------
                                            bMakeProjectoverzichten = True
                                        End If
                                    End If
                                    'ANAINFO bestand aanmaken
                                    If bVervangOK = True Then
                                        ' An ANAINFO file is written for every XML that reached
                                        ' the project folder, existing or new, with the laboratory
                                        ' name and section number.
                                        Dim sNaam As String = cfgLaboratoriumLogin.GetString("Laboratorium" & iTel.ToString, "Naam", "")
                                        gsRALVORIAAlgemeen.MaakANAINFOBestand(cfgLaboratoriumLogin.FileName, gsDirProjectAktueel, sFileNameDest, iTel, sNaam)
                                    End If
                                Next
                            End If

                            '************
                            'Verwerk Detect Certificaten
                            '************

                            sDirData = Path.GetDirectoryName(sCommunicatieMapResultatenLaboratorium)
                            Dim dinfo_certificaten As New DirectoryInfo(sDirData)
                            ' Certificates use the same folder and name pattern as the XML files,
                            ' with the PDF extension.
                            Dim files_certificaten() As FileInfo = dinfo_certificaten.GetFiles("R_" & gsProjnaam & "_*.PDF", SearchOption.TopDirectoryOnly)

                            If files_certificaten.Length > 0 Then

                                For iBestand As Integer = 0 To files_certificaten.Length - 1

                                    sFileNameSource = files_certificaten(iBestand).FullName
                                    sFileNameDest = files_certificaten(iBestand).Name

                                    ' Both branches overwrite the target and delete the source;
                                    ' errors are ignored so one locked file does not stop the
                                    ' others.
                                    If File.Exists(gsDirProjectAktueel & sFileNameDest) Then
                                        'Als ze bestaan dan vervangen
                                        Try
                                            File.Copy(sFileNameSource, gsDirProjectAktueel & sFileNameDest, True)
                                            File.Delete(sFileNameSource)
                                        Catch ex As Exception
                                        End Try
                                    Else
                                        Try
                                            File.Copy(sFileNameSource, gsDirProjectAktueel & sFileNameDest, True)
                                            File.Delete(sFileNameSource)
                                        Catch ex As Exception
                                        End Try
                                    End If

                                    ' A PDF is listed only if it is present in the project folder
                                    ' afterwards, so a new file whose copy failed is left out.
                                    sFileNameSource = gsDirProjectAktueel & sFileNameDest
                                    If File.Exists(sFileNameSource) Then
                                        iNrPDFs = iNrPDFs + 1
                                        ReDim Preserve asPDFs(iNrPDFs)
                                        asPDFs(iNrPDFs) = sFileNameSource
                                    End If

                                Next
                            End If

                        End If

                    End If

                End If

            Loop

            ' The form is re-enabled while the progress form closes, then disabled again before
            ' the attachment and rebuild steps.
            Me.Enabled = True
            RALVORIAVoortgang.Close()
            RALVORIAVoortgang.Dispose()
            RALVORIAVoortgang = Nothing

            '************
            'Einde verwerk overige laboratoria
            '************

            If gbMakeDataDump = True Then ToDump("frmInspectie.Enabled = False H")
            Me.Enabled = False
            If gbMakeDataDump = True Then ToDump("Verwerken overige laboratoria afgerond")

        End If
        If gbMakeDataDump = True Then ToDump("Aantal PDF ontvangen: " & iNrPDFs.ToString)

        ' Runs on every path, also when no laboratory was configured, and is also handed the
        ' rebuild flag.
        Call VerwerkCertificatenAnalyseresultatenBijOphalenInBijlage(iNrPDFs, asPDFs, bMakeProjectoverzichten)

        If gbMakeDataDump = True Then ToDump("Flag overzichten opnieuw aanmaken: " & bMakeProjectoverzichten.ToString)
        ' When any result was read, sample codes are checked against the results, the project is
        ' saved, the project data is stored (to the database for cloud reports, otherwise through
        ' PRINTAPR), and the overviews are refilled.
        If bMakeProjectoverzichten = True Then
            Call ControleerMonstercodesAanAnalyseresultaten()
            Call SaveProjectgegevens()
            If gbrapportagesFromCloud Then
                Call mod_AsbestProjectenDB.SaveAPRToDB(Me)
            Else
                ' The PRINTAPR outcome does not change what follows; the overviews are refreshed
                ' in either case.
                If Not Database.PRINTAPR(gsAPRFilenaam, "OPSLAANDOORGAAN", "") Then

                End If
            End If
            Call FillAnalyseresultatenOverzicht()
            Call FillResultatenBestandenAnalyses()

            ' Marks the project as changed so the form reflects the new results.
            Call SetControlsProjectChange(True, 0)
        End If

        Me.Enabled = True
        ' Collected communication remarks appear in one message after the form is usable again,
        ' one line per laboratory.
        If sAPFMelding <> "" Then MsgBox("Opmerkingen over de communicatie met het laboratorium:" & vbCrLf & vbCrLf & sAPFMelding, MsgBoxStyle.Information, gsSoftwareNaam)

        ' OpmaakPipe turns the pipe-separated list of orders still awaiting results into text for
        ' the message.
        If sGewichtVolumeVereist <> "" And sGewichtVolumeVereist <> "|" Then MsgBox("Voor de volgende opdrachten zijn de resultaten nog niet beschikbaar: " & OpmaakPipe(sGewichtVolumeVereist), MsgBoxStyle.Information, gsSoftwareNaam)
        If iaantal = 0 Then MsgBox("Er zijn geen nieuwe resultaten ontvangen", MsgBoxStyle.Information, gsSoftwareNaam)

        If gbMakeDataDump = True Then ToDump("Einde cmdAnalyseresultatenCheckLabo_Click")
        If gbMakeDataDump = True Then ToDump("")

        ' Toon alles maar werkend...
        Me.Enabled = True
        ' The form is enabled once more before returning, whichever path was taken.
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Reads every result file in the project folder again, as deleting one does.
    ''' </summary>
    Private Sub btnAnalyseresultatenAllesopnieuwinlezen_Click(sender As Object, e As EventArgs) Handles btnAnalyseresultatenAllesopnieuwinlezen.Click
        ' On any status other than OK the handler stops, leaving the overviews and the read flag
        ' as they were.
        If New IxdeRa.AnalyseResultaten().LeesAnalyseresultatenAll(gsSoftwareNaam, gsDirProjectAktueel, gsProjnaam, gsDirConfigCentraal, gsDirConfig, giNrAnalyseProjecten, gsAnalyseProjecten,
                                                                  giNrAnalyseMonsters, gsAnalyseMonsters, giNrAnalyseResultaten, gsAnalyseResultaten) <> "OK" Then Exit Sub
        ' After a full reread the same refresh runs as after fetching new results: sample code
        ' check, both overviews and the project-changed state.
        ControleerMonstercodesAanAnalyseresultaten()
        FillAnalyseresultatenOverzicht()
        FillResultatenBestandenAnalyses()
        SetControlsProjectChange(True, 0)
        ' The flag is set only after the reread and the refresh have completed.
        gbAnalyseresultatenIngelezen = True
    End Sub

#End Region 'Analysecertificaten

End Class
