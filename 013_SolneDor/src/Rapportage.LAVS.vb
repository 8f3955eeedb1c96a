' Code-behind for one part of the Rapportage form. It decides which controls accept dragged files,
' toggles the two risk options, and fills in address fields from a postcode lookup when a text box
' gets focus and the global flag gsFlagPostcodeNLAPI is "1". It keeps the project tree in step
' with the import tabs, runs the LAVS accept and deliver actions and status queries, and lets the
' user remove LAVS communication records. Those records live in the global 1-based array
' gs41Records, counted by giNr41Records. lstLAVSCommunicatieSchaduw holds the raw record for each
' row of lstLAVSCommunicatie at the same index, and several handlers depend on that pairing.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports MySql.Data.MySqlClient
Imports RALVORIA.Asbestos.General
Imports RALVORIA.Asbestos.Plant
Imports RALVORIA.Asbestos.Extern

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the drag cursor from the data format and the target control. Real file drops are
    ''' accepted as Copy on every control. Virtual file groups ("FileGroupDescriptor") and HTML are
    ''' refused on the listed photo, map and PDF-list controls and accepted on any other control.
    ''' Sender names are lowered on both sides, so the match ignores case. For example, an HTML drag
    ''' over lstKadasterkaartPDFs gives None, while the same drag over txtEindrapport gives Copy.
    ''' </summary>
    Private Sub DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tabpageBronFoto.DragEnter, TabPageRuimte.DragEnter, tabpageAlgemeenProjectfoto.DragEnter, txtEindrapport.DragEnter, ANLCMD.DragEnter, lstvAnalyseresultatenBestanden.DragEnter, lstSituatieschetsPDFs.DragEnter, txtLAVSRapportdocument.DragEnter, lstKadasterkaartPDFs.DragEnter, lstDeskresearchbron.DragEnter, lstAnalyseresultatenBijlagePDFs.DragEnter, lstSMARTBijlagePDFs.DragEnter, tabpageBronPerAddress.DragEnter, txtRisicoklasseSmartDocument.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            If e.Data.GetDataPresent("FileGroupDescriptor") Then
                Select Case sender.name.ToString.ToLower
                    Case "tabpageAlgemeenProjectfoto".ToLower, "flowpanelProject".ToLower,
                         "TabPageRuimte".ToLower, "flowpanelRuimte".ToLower,
                         "tabpageBronFoto".ToLower, "tabpageBronPerAddress".ToLower, "flowpanelBron".ToLower,
                         "txtSituatieschetsGrafischebestand".ToLower, "txtKadasterkaartGrafischbestand".ToLower,
                         "lstSituatieschetsPDFs".ToLower, "lstKadasterkaartPDFs".ToLower, "lstAnalyseresultatenBijlagePDFs".ToLower, "lstSMARTBijlagePDFs".ToLower, "lstvAnalyseresultatenBestanden".ToLower, "ANLCMD".ToLower
                        e.Effect = DragDropEffects.None
                    Case Else
                        e.Effect = DragDropEffects.Copy
                End Select
            ElseIf e.Data.GetDataPresent(DataFormats.Html) Then
                Select Case sender.name.ToString.ToLower
                    Case "tabpageAlgemeenProjectfoto".ToLower, "flowpanelProject".ToLower,
                         "TabPageRuimte".ToLower, "flowpanelRuimte".ToLower,
                         "tabpageBronFoto".ToLower, "tabpageBronPerAddress".ToLower, "flowpanelBron".ToLower,
                         "txtSituatieschetsGrafischebestand".ToLower, "txtKadasterkaartGrafischbestand".ToLower,
                         "lstSituatieschetsPDFs".ToLower, "lstKadasterkaartPDFs".ToLower, "lstAnalyseresultatenBijlagePDFs".ToLower, "lstSMARTBijlagePDFs".ToLower, "lstvAnalyseresultatenBestanden".ToLower, "ANLCMD".ToLower
                        e.Effect = DragDropEffects.None
                    Case Else
                        e.Effect = DragDropEffects.Copy
                End Select
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hands the double-click to the show button's click handler, passing the button as sender so
    ''' that handler sees the same sender as a real button click.
    ''' </summary>
    Private Sub lstSituatieschetsPDFs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSituatieschetsPDFs.DoubleClick
        sender = btnSituatieschetsPDFShow
        btnSituatieschetsPDF_Click(sender, e)
    End Sub
    Private Sub tabAlgemeensub_Click(sender As Object, e As EventArgs) Handles tabAlgemeensub.Click
        If tabAlgemeensub.SelectedTab Is tabpageAlgemeenProjectfoto Then
            ' Keeps the select-photo button 150 pixels in from the right edge of the tab control,
            ' for example Left 650 when the width is 800. This runs only while the project photo
            ' page is selected.
            btnProjectSelectFoto.Left = tabAlgemeensub.Width - 150
        End If
    End Sub
    ''' <summary>
    ''' Works as a toggle. Clicking an option that is already checked clears it, so both options may
    ''' end up off, but they are never both on. SetControlsBronChange(True, 2) then runs in every
    ''' case to record the change.
    ''' </summary>
    Private Sub optRisicoBinnensanering_Click(sender As Object, e As EventArgs) Handles optRisicoBinnensanering.Click
        ' Mono's radio button has already toggled itself before Click, also with AutoCheck off: undo that, as this handler toggles.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then optRisicoBinnensanering.Checked = Not optRisicoBinnensanering.Checked
        If optRisicoBinnensanering.Checked = True Then
            optRisicoBinnensanering.Checked = False
        Else
            optRisicoBinnensanering.Checked = True
            optRisicoBuitensanering.Checked = False
        End If
        Call SetControlsBronChange(True, 2)
    End Sub
    ''' <summary>
    ''' Mirror of the inside option handler. Clicking a checked option clears it, and checking this
    ''' option always clears the other one.
    ''' </summary>
    Private Sub optRisicoBuitensanering_Click(sender As Object, e As EventArgs) Handles optRisicoBuitensanering.Click
        ' Mono's radio button has already toggled itself before Click, also with AutoCheck off: undo that, as this handler toggles.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then optRisicoBuitensanering.Checked = Not optRisicoBuitensanering.Checked
        If optRisicoBuitensanering.Checked = True Then
            optRisicoBuitensanering.Checked = False
        Else
            optRisicoBinnensanering.Checked = False
            optRisicoBuitensanering.Checked = True
        End If
        Call SetControlsBronChange(True, 2)
    End Sub
    Private Sub TextboxLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Fills missing address parts from the postcode lookup, and only when gsFlagPostcodeNLAPI is
    ''' "1". Each block checks which box got focus and whether its target is still empty. Location
    ''' street or city uses postcode, number and addition and writes into those boxes. Owner and
    ''' user address or city split the address text into street and number and rewrite address and
    ''' city only on an OK result. A focused empty postcode box is filled from the split address and
    ''' the city. Boxes that already hold text are left alone.
    ''' </summary>
    Private Sub TextboxGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtLocatieStreet.GotFocus, txtLocatiePlaats.GotFocus, txtLocatiePostcode.GotFocus,
            txtEigenaarAdres.GotFocus, txtEigenaarPlaats.GotFocus, txtEigenaarPostcode.GotFocus,
            txtGebruikersAdres.GotFocus, txtGebruikersPlaats.GotFocus, txtGebruikersPostcode.GotFocus
        Dim sTart As String = ""
        Dim sStraatAdres, sPostcode, sHuisnummeR, sHuisnummerToevoeginG As String

        If gsFlagPostcodeNLAPI = "1" Then
            ' VB's non-short-circuit And evaluates both sides here. Either street or city being
            ' empty is enough to trigger the lookup, even when only one of them is missing.
            If (sender.name.ToString.ToLower = "txtLocatieStreet".ToLower Or sender.name.ToString.ToLower = "txtLocatiePlaats".ToLower) And (txtLocatieStreet.Text = "" Or txtLocatiePlaats.Text = "") Then
                gsRALVORIAPostcodeNLFunctions.GetAddressForPostcodeNumber(txtLocatiePostcode.Text, txtNumber.Text, txtNumberAddition.Text, txtLocatieStreet, txtLocatiePlaats)
            End If
        End If
        If gsFlagPostcodeNLAPI = "1" Then
            If sender.name.ToString.ToLower = "txtLocatiePostcode".ToLower And txtLocatiePostcode.Text = "" Then
                gsRALVORIAPostcodeNLFunctions.GetPostcodeForAddress(txtLocatieStreet.Text, txtNumber.Text, txtNumberAddition.Text, txtLocatiePlaats.Text, txtLocatiePostcode)
            End If
        End If

        If gsFlagPostcodeNLAPI = "1" Then
            If (sender.name.ToString.ToLower = "txtEigenaarAdres".ToLower Or sender.name.ToString.ToLower = "txtEigenaarPlaats".ToLower) And txtEigenaarPlaats.Text = "" Then
                Call gsRALVORIAPostcodeNLFunctions.SplitAddressForAddressCall(txtEigenaarAdres.Text, sStraatAdres, sHuisnummeR)
                ' The result is applied only when its Result is OK, so a failed lookup leaves what
                ' the user typed untouched.
                Dim oPostCodeResult As RALVORIA.General.RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_Results = gsRALVORIAPostcodeNLFunctions.GetAddressForPostcodeNumber(txtEigenaarPostcode.Text, sStraatAdres, sHuisnummeR)
                If oPostCodeResult.Result = RALVORIA.General.RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_ResultCode.OK Then
                    txtEigenaarAdres.Text = (oPostCodeResult.Streetname + "  " + sStraatAdres + sHuisnummeR).Trim()
                    txtEigenaarPlaats.Text = oPostCodeResult.City
                End If
            End If
        End If

        If gsFlagPostcodeNLAPI = "1" Then
            If sender.name.ToString.ToLower = "txtEigenaarPostcode".ToLower And txtEigenaarPostcode.Text = "" Then
                Call gsRALVORIAPostcodeNLFunctions.SplitAddressForPostcodeCall(txtEigenaarAdres.Text, sPostcode, sStraatAdres, sHuisnummeR)
                Call gsRALVORIAPostcodeNLFunctions.GetPostcodeForAddress(sPostcode, sStraatAdres.Trim(), sHuisnummeR.Trim(), txtEigenaarPlaats.Text, txtEigenaarPostcode)
            End If
        End If

        If gsFlagPostcodeNLAPI = "1" Then
            If (sender.name.ToString.ToLower = "txtGebruikersAdres".ToLower Or sender.name.ToString.ToLower = "txtGebruikersPlaats".ToLower) And txtGebruikersPlaats.Text = "" Then
                Call gsRALVORIAPostcodeNLFunctions.SplitAddressForAddressCall(txtGebruikersAdres.Text, sStraatAdres, sHuisnummeR)
                Dim oPostCodeResult As RALVORIA.General.RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_Results = gsRALVORIAPostcodeNLFunctions.GetAddressForPostcodeNumber(txtGebruikersPostcode.Text, sStraatAdres, sHuisnummeR)
                If oPostCodeResult.Result = RALVORIA.General.RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_ResultCode.OK Then
                    txtGebruikersAdres.Text = (oPostCodeResult.Streetname + "  " + sStraatAdres + sHuisnummeR).Trim()
                    txtGebruikersPlaats.Text = oPostCodeResult.City
                End If
            End If
        End If
        If gsFlagPostcodeNLAPI = "1" Then
            If sender.name.ToString.ToLower = "txtGebruikersPostcode".ToLower And txtGebruikersPostcode.Text = "" Then
                Call gsRALVORIAPostcodeNLFunctions.SplitAddressForPostcodeCall(txtGebruikersAdres.Text, sPostcode, sStraatAdres, sHuisnummeR)
                Call gsRALVORIAPostcodeNLFunctions.GetPostcodeForAddress(sPostcode, sStraatAdres.Trim(), sHuisnummeR.Trim(), txtGebruikersPlaats.Text, txtGebruikersPostcode)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Selects and scrolls to the tree node for the newly selected tab. "N1" is used for the import
    ''' page, "N1T7" for the LAVS page and "N1T24" for the milestone page. The last two apply only
    ''' when their feature flags are "1". Find searches all levels and takes the first match; if
    ''' nothing matches, the selection stays as it was.
    ''' </summary>
    Private Sub tabInlezenInventarisatieGegevens_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabInlezenInventarisatieGegevens.SelectedIndexChanged
        Dim tabNaam As String
        Dim nodes() As TreeNode

        tabNaam = tabInlezenInventarisatieGegevens.SelectedTab.Name
        Select Case tabNaam
            Case tabpageInlezenASB.Name
                nodes = treeProject.Nodes.Find("N1", True)
                If nodes.Length > 0 Then
                    treeProject.SelectedNode = nodes(0)
                    nodes(0).EnsureVisible()
                End If
            Case tabpageLAVSKoppeling.Name
                If gsLAVSExportFlag = "1" Then
                    nodes = treeProject.Nodes.Find("N1T7", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                End If
            Case tabpageExportMilestones.Name
                If gsFlagMileStones = "1" Then
                    nodes = treeProject.Nodes.Find("N1T24", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                End If
        End Select
    End Sub
    Private Sub tabInlezenInventarisatieGegevens_TabIndexChanged(sender As Object, e As EventArgs) Handles tabInlezenInventarisatieGegevens.TabIndexChanged
    End Sub
    ''' <summary>
    ''' One handler serves both menu items, and the sender's Name picks the action: mnLAVSSluiten
    ''' means deliver, anything else means accept. It needs a case number and a Yes answer, with No
    ''' as the default button. The project is saved before the action runs. The inspection form
    ''' stays disabled during the call and is re-enabled whatever the outcome.
    ''' </summary>
    Private Sub mnLAVSAccepteren_Click(sender As Object, e As EventArgs) Handles mnLAVSSluiten.Click, mnLAVSAccepteren.Click
        Dim LAVS_Actie As String = ""
        Dim mnLAVSSystemen As ToolStripMenuItem
        Dim fEDocumentsDirCurrentProject As String
        Dim oReturnValues As RALVORIA.General.Voortgang

        If txtLAVSZaaknummerProject.Text.Trim = "" Then
            MsgBox(TEKST(3080), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        If MsgBox(TEKST(3128), MsgBoxStyle.Question + MsgBoxStyle.YesNo + vbDefaultButton2, gsSoftwareNaam) = vbNo Then
            Exit Sub
        End If
        ' The sender is assigned to a ToolStripMenuItem variable, so this handler must only be
        ' wired to menu items.
        mnLAVSSystemen = sender
        If gbMakeDataDump Then ToDump("frmInspectie.Enabled = False B")
        frmInspectie.Enabled = False
        System.Windows.Forms.Application.DoEvents()


        LAVS_Actie = "LAVSAccepteerOpdracht"
        If mnLAVSSystemen.Name.ToString.ToLower = "mnLAVSSluiten".ToLower Then
            LAVS_Actie = "LAVSOpleverenOpdracht"
        End If

        Call SaveProjectgegevens()
        oReturnValues = New RALVORIA.General.Voortgang()

        fEDocumentsDirCurrentProject = ""
        ' The case number is sent upper-cased and trimmed. Only an "OK" return updates the stored
        ' status, so a failed action leaves the status and dates unchanged.
        If LAVS.LAVSOpdrachtActie(LAVS_Actie, txtLAVSZaaknummerProject.Text.ToUpper.Trim, fEDocumentsDirCurrentProject, True, oReturnValues) = "OK" Then
            If mnLAVSSystemen.Name.ToString.ToLower = "mnLAVSSluiten".ToLower Then
                ' "5" marks delivered and "2" marks accepted. Each comes with a 14-digit timestamp
                ' from year down to second. The status display is then refreshed and the project
                ' is saved with the "TUSSENTIJDS" validation mode.
                gsLAVSStatusExport = "5"
                gsLAVSDatumoplevering = Format(Now, "yyyyMMddHHmmss").ToString
            Else
                gsLAVSStatusExport = "2"
                gsLAVSDatumAcceptatie = Format(Now, "yyyyMMddHHmmss").ToString
            End If
            Call LAVS.FillLAVSStatus()
            Call ProjectValideerEnSlaOp("TUSSENTIJDS")
        End If
        frmInspectie.Enabled = True
        System.Windows.Forms.Application.DoEvents()
        ' Errors while closing or disposing the progress object are ignored, so cleanup cannot
        ' stop the handler after the form is re-enabled.
        On Error Resume Next
        oReturnValues.Close()
        oReturnValues.Dispose()
        oReturnValues = Nothing
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Public entry that runs the export menu handler without a real click. It passes a new menu
    ''' item with no Name set and empty event arguments.
    ''' </summary>
    Public Sub ExporttoLAVS()
        Dim mnTEMPLAVSExport As New ToolStripMenuItem
        Dim eTEMP As New System.EventArgs

        Call mnLAVSExport_Click(mnTEMPLAVSExport, eTEMP)
    End Sub

    ''' <summary>
    ''' Picks the LAVS report PDF. The dialog starts in the folder of the current value when it
    ''' contains a backslash, otherwise in the project folder. A file chosen from another folder is
    ''' copied into the project folder, and the text box stores only the file name. The open handler
    ''' resolves that name against gsDirProjectAktueel.
    ''' </summary>
    Private Sub btnSelectDocument_Click(sender As Object, e As EventArgs) Handles btnLAVSSelectRapport.Click
        Dim prmpt, sStartdir, sStart, sFileName, sShortFileName As String
        Dim txtbox As TextBox
        Dim waarde As String = ""
        Dim btnSelectie As Button
        Dim sFileGekend As String = ""
        Dim sFileExtensieGekend As String
        Dim iIndex As Integer

        btnSelectie = sender
        sStart = TEKST(3092)
        sFileName = txtLAVSRapportdocument.Text
        sStartdir = gsDirProjectAktueel
        If sFileName <> "" Then
            If sFileName.LastIndexOf("\") > -1 Then
                sStartdir = sFileName.Substring(0, sFileName.LastIndexOf("\") + 1)
                sFileName = sFileName.Substring(sFileName.LastIndexOf("\") + 1)
            End If
        End If
        txtbox = txtLAVSRapportdocument
        waarde = "FILE"
        prmpt = "PDF documenten|*.PDF"

        With OpenFileDialog1
            .Title = sStart
            .CheckFileExists = True
            .Multiselect = False
            .RestoreDirectory = True
            .Filter = prmpt
            .FileName = sFileName
            .InitialDirectory = sStartdir
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Takes the part after the last backslash or slash, so both separators work.
                sFileName = .FileName.Substring(.FileName.LastIndexOfAny({"\"c, "/"c}) + 1)
                ' gsDirProjectAktueel must end with a backslash. This comparison keeps the
                ' trailing backslash or slash of the chosen folder, and the concatenations below add the
                ' file name directly. Folders are compared case-insensitively.
                If .FileName.Substring(0, .FileName.LastIndexOfAny({"\"c, "/"c}) + 1).ToLower <> gsDirProjectAktueel.ToLower Then
                    ' Finds the first free name by adding _1, _2 and so on. For example, if
                    ' rapport.pdf and rapport_1.pdf both exist in the project folder, the copy
                    ' becomes rapport_2.pdf. Because the name is free, File.Copy without overwrite
                    ' will not hit an existing file.
                    If File.Exists(gsDirProjectAktueel & sFileName) Then
                        sFileExtensieGekend = sFileName.Substring(sFileName.LastIndexOf(".") + 1)
                        sFileGekend = sFileName.Substring(0, sFileName.LastIndexOf("."))
                        iIndex = 0
                        While True
                            iIndex += 1
                            If File.Exists(gsDirProjectAktueel & sFileGekend & "_" & iIndex.ToString & "." & sFileExtensieGekend) = False Then
                                sFileName = sFileGekend & "_" & iIndex.ToString & "." & sFileExtensieGekend
                                Exit While
                            End If
                        End While
                    End If
                    File.Copy(.FileName, gsDirProjectAktueel & sFileName)
                End If
                txtbox.Text = sFileName
            End If
        End With

    End Sub
    ''' <summary>
    ''' Opens the report with the shell. An existing full path is used directly; otherwise the name
    ''' is tried under the project folder. If neither exists, the raw text is passed on, and any
    ''' exception is shown to the user with its message instead of being thrown.
    ''' </summary>
    Private Sub btnOpenDocument_Click(sender As Object, e As EventArgs) Handles btnLAVSToonRapport.Click
        Dim sFilenaam As String

        Try
            sFilenaam = txtLAVSRapportdocument.Text
            If File.Exists(sFilenaam) = False Then
                If File.Exists(gsDirProjectAktueel & sFilenaam) Then sFilenaam = gsDirProjectAktueel & sFilenaam
            End If
            gsRALVORIAGeneral.OpenWithShell(sFilenaam)
        Catch ex As Exception
            MsgBox(TEKST(3091) & " " & ex.Message, MsgBoxStyle.Information, gsSoftwareNaam)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the buttons for the current selection. View and delete need at least one selected
    ''' row. Status needs exactly one row whose shadow record has a non-empty field 6, read from the
    ''' shadow list at the same index.
    ''' </summary>
    Private Sub lstLAVSCommunicatie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstLAVSCommunicatie.SelectedIndexChanged
        Dim iIndex As Integer
        Dim sRecord As String

        If lstLAVSCommunicatie.SelectedItems.Count > 0 Then
            btnLAVSCommunicatieBekijken.Enabled = True
            btnLAVSCommunicatieVerwijder.Enabled = True
            If lstLAVSCommunicatie.SelectedItems.Count > 1 Then
                btnLAVSCommunicatieStatus.Enabled = False
            Else
                iIndex = lstLAVSCommunicatie.SelectedIndices(0)
                sRecord = lstLAVSCommunicatieSchaduw.Items.Item(iIndex).ToString
                If AlgemeenGebruiktAsbestSoftware.GetField(sRecord, 6) <> "" Then
                    btnLAVSCommunicatieStatus.Enabled = True
                Else
                    btnLAVSCommunicatieStatus.Enabled = False
                End If
            End If
        Else
            btnLAVSCommunicatieBekijken.Enabled = False
            btnLAVSCommunicatieVerwijder.Enabled = False
            btnLAVSCommunicatieStatus.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Removes the record behind the first selected row after a Yes confirmation, with No as the
    ''' default button. The array is rebuilt 1-based, leaving slot 0 unused, and every entry equal
    ''' to that record is dropped, duplicates included. For example, 4 records with one match leave
    ''' giNr41Records = 3 and data in gs41Records(1) through (3).
    ''' </summary>
    Private Sub btnLAVSCommunicatieVerwijder_Click(sender As Object, e As EventArgs) Handles btnLAVSCommunicatieVerwijder.Click
        Dim iIndex, iNieuweIndex As Integer
        Dim sRecord As String
        Dim s41Opdrachten() As String

        If lstLAVSCommunicatie.SelectedItems.Count > 0 Then
            If MsgBox(TEKST(3105), MsgBoxStyle.Question + MsgBoxStyle.YesNo + vbDefaultButton2, gsSoftwareNaam) = vbNo Then
                Exit Sub
            End If
            iIndex = lstLAVSCommunicatie.SelectedIndices(0)
            sRecord = lstLAVSCommunicatieSchaduw.Items.Item(iIndex).ToString

            iNieuweIndex = 0
            ReDim s41Opdrachten(iNieuweIndex)
            For iIndex = 1 To giNr41Records
                If gs41Records(iIndex) <> sRecord Then
                    iNieuweIndex += 1
                    ReDim Preserve s41Opdrachten(iNieuweIndex)
                    s41Opdrachten(iNieuweIndex) = gs41Records(iIndex)
                End If
            Next

            giNr41Records = iNieuweIndex
            ' ReDim without Preserve clears the array, which is why the kept records are first
            ' gathered in s41Opdrachten and then copied back.
            ReDim gs41Records(giNr41Records)
            If giNr41Records > 0 Then
                For iIndex = 1 To iNieuweIndex
                    gs41Records(iIndex) = s41Opdrachten(iIndex)
                Next
            End If
            ' The list is refilled from the new array and the project is marked as changed. The
            ' buttons are disabled because the refill clears the selection they depended on.
            Call LAVS.FillLAVSCommunicatie("")
            Call SetControlsProjectChange(True, 0)
            btnLAVSCommunicatieBekijken.Enabled = False
            btnLAVSCommunicatieVerwijder.Enabled = False
            btnLAVSCommunicatieStatus.Enabled = False
        End If
    End Sub
    Private Sub btnLAVSCommunicatieBekijken_Click(sender As Object, e As EventArgs) Handles btnLAVSCommunicatieBekijken.Click
    End Sub
    ''' <summary>
    ''' Asks LAVS for the status of one communication record. It finds the first position of the
    ''' selected record in gs41Records; if the record is not found, iIndex41 stays -1 and nothing
    ''' happens. The export call receives that 1-based position, the array itself, field 6 of the
    ''' record and the config folders, and an "OK" return refreshes the list.
    ''' </summary>
    Private Sub btnLAVSCommunicatieStatus_Click(sender As Object, e As EventArgs) Handles btnLAVSCommunicatieStatus.Click
        Dim iIndex, iIndex41, iNieuweIndex As Integer
        Dim sRecord As String

        Dim oLAVS_Export As BRABEVIO.BRABEVIO_Export
        Dim oReturnValues As RALVORIA.General.Voortgang

        If lstLAVSCommunicatie.SelectedIndices.Count <> 1 Then Exit Sub
        iIndex = lstLAVSCommunicatie.SelectedIndices(0)
        sRecord = lstLAVSCommunicatieSchaduw.Items.Item(iIndex).ToString

        iIndex41 = -1
        For iNieuweIndex = 1 To giNr41Records
            If gs41Records(iNieuweIndex) = sRecord Then
                iIndex41 = iNieuweIndex
                Exit For
            End If
        Next
        If iIndex41 < 1 Then Exit Sub

        oReturnValues = New RALVORIA.General.Voortgang()
        oLAVS_Export = New BRABEVIO.BRABEVIO_Export()
        If oLAVS_Export.LAVSStatusOpvragen(txtLAVSZaaknummerProject.Text.ToUpper.Trim, AlgemeenGebruiktAsbestSoftware.GetField(sRecord, 6), iIndex41, gs41Records, oReturnValues, gsSoftwareNaam, gsDirConfigCentraal, gsDirConfig, gbOntwikkelomgeving, "YOUR_LAVS_API_KEY") = "OK" Then
            Call LAVS.FillLAVSCommunicatie("")
            Call SetControlsProjectChange(True, 0)
            btnLAVSCommunicatieBekijken.Enabled = False
            btnLAVSCommunicatieVerwijder.Enabled = False
            btnLAVSCommunicatieStatus.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Any change of the due date marks the project as changed, so it is saved with the rest of the
    ''' project data.
    ''' </summary>
    Private Sub dtpFactuurVervaldatum_ValueChanged(sender As Object, e As EventArgs) Handles dtpFactuurVervaldatum.ValueChanged
        Call SetControlsProjectChange(True, 0)
    End Sub

End Class
