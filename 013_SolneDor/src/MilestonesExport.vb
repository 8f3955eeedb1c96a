' Builds a milestone submenu from the sections of MileStones.ini and handles clicks on its items.
' A click saves the inspection project, can export it as an APEX XML file and send that on,
' records a successful export, and can then set a project status in Timewax. MileStonesSetMenus
' stores pipe-separated fields in each item's Tag, but the click path passes on only the index and
' rereads the ini section by that number. The Timewax step shares its result through the global
' gsResultSetStatusInTimewax. The shared gsRALVORIATimewax instance is created on demand and
' normally discarded after each Timewax call, so the next call loads it again.
Imports RALVORIA.Asbestos
Imports RALVORIA.Applications
Imports RALVORIA.General
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Security.Cryptography
Imports System.Math


Module MilestonesExport

    ''' <summary>
    ''' Shared Timewax object. It stays Nothing until LoadInstanceTimewaxDLLSub assigns it, and
    ''' CloseTimewaxExport clears it by default.
    ''' </summary>
    Public gsRALVORIATimewax As RALVORIA_Timewax_Functions = Nothing
    ''' <summary>
    ''' Timewax is used only when this is exactly "1". Any other value blanks the Timewax status
    ''' fields, both in the menu tags and in the click handler.
    ''' </summary>
    Public gsFlagTimewax As String = "0"

    ''' <summary>
    ''' The menu is hidden first, so it stays hidden when milestones are switched off ("0") or
    ''' ShowHide is anything other than "1".
    ''' </summary>
    Public Sub MileStonesSetMenus(ByRef MainMenuOption As System.Windows.Forms.ToolStripMenuItem, ByVal FlagMileStones As String, ByVal ProgramMode As String, ByVal ShowHide As String)
        Dim Hulpteller As Integer
        Dim MilestoneMenu As System.Windows.Forms.ToolStripMenuItem
        Dim Fout As Boolean
        Dim psTekst1 As String
        Dim psTekst2 As String
        Dim psTekst3 As String
        Dim psTekst4 As String
        Dim psTekst5 As String
        Dim psTekst6 As String
        Dim psTekst7 As String

        MainMenuOption.Visible = False
        If FlagMileStones = "0" Or ShowHide <> "1" Then
            Exit Sub
        End If
        Hulpteller = 0
        Fout = False
        Dim IniMilestones As New RALVORIA.General.iniFile(gsDirConfigCentraal & "MileStones.ini")
        Dim bWVBSubMenu As Boolean

        ' The items are cleared before rebuilding, so calling this again does not add duplicates.
        MainMenuOption.DropDownItems.Clear()

        ' Reads sections SubMenu1, SubMenu2 and so on until the first one that lacks Name, Status
        ' or StatusCode. Numbering must therefore be contiguous. With sections 1, 2 and 4, only 1
        ' and 2 are read and section 4 is never reached.
        Do
            Hulpteller += 1

            psTekst1 = IniMilestones.GetString("SubMenu" & Hulpteller.ToString, "Name", "")
            psTekst2 = IniMilestones.GetString("SubMenu" & Hulpteller.ToString, "Status", "")
            psTekst3 = IniMilestones.GetString("SubMenu" & Hulpteller.ToString, "StatusCode", "")
            psTekst4 = IniMilestones.GetString("SubMenu" & Hulpteller.ToString, "ShowWVB", "1")
            psTekst5 = IniMilestones.GetString("SubMenu" & Hulpteller.ToString, "ShowRap", "1")
            psTekst6 = IniMilestones.GetString("SubMenu" & Hulpteller.ToString, "ExportToApex", "1")
            ' Any value other than "0" is normalised to "1", so the fourth tag field is always "0"
            ' or "1".
            If psTekst6 <> "0" Then
                psTekst6 = "1"
            End If
            psTekst7 = IniMilestones.GetString("SubMenu" & Hulpteller.ToString, "TimewaxStatusCode", "")
            If gsFlagTimewax <> "1" Then
                psTekst7 = ""
            End If
            If psTekst1 = "" OrElse psTekst2 = "" OrElse psTekst3 = "" Then
                Exit Do
            End If
            bWVBSubMenu = False
            ' ProgramMode is compared case-insensitively. A section whose ShowWVB or ShowRap flag
            ' is not "1" for the current mode is skipped but does not end the loop. Other modes
            ' add no items.
            If (ProgramMode.ToLower = "WVB".ToLower AndAlso psTekst4 = "1") Or (ProgramMode.ToLower = "RAP".ToLower AndAlso psTekst5 = "1") Then
                bWVBSubMenu = True
            End If
            If bWVBSubMenu Then
                MilestoneMenu = New System.Windows.Forms.ToolStripMenuItem
                With MilestoneMenu
                    .Name = "mnMilestone_" & Hulpteller
                    .Text = psTekst1
                    ' Tag layout is index|Status|StatusCode|ExportToApex|TimewaxStatusCode|. For
                    ' example, section 3 with no Timewax code gives "3|<Status>|<StatusCode>|1||".
                    ' Only the first field is read back on click.
                    .Tag = Hulpteller & "|" & psTekst2 & "|" & psTekst3 & "|" & psTekst6 & "|" & psTekst7 & "|"
                End With
                RemoveHandler MilestoneMenu.Click, AddressOf MijlpalenMenu_Click
                AddHandler MilestoneMenu.Click, AddressOf MijlpalenMenu_Click
                MainMenuOption.DropDownItems.Add(MilestoneMenu)
            End If
        Loop

        ' Shown even when no item passed the mode filter.
        MainMenuOption.Visible = True

    End Sub

    ''' <summary>
    ''' Takes the first Tag field (the SubMenu number) and runs the milestone handling with it.
    ''' </summary>
    Public Sub MijlpalenMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MilestoneMenu As System.Windows.Forms.ToolStripMenuItem
        Dim ID As String
        Dim Index As String

        MilestoneMenu = sender
        ID = MilestoneMenu.Tag.ToString
        Index = gsRALVORIAGeneral.GetField(ID, 1)

        ' Any exception from the handling is reported in a message box together with text 4012,
        ' instead of escaping the click event.
        Try
            HandleMileStonesMenuClick(Index)
        Catch ex As Exception
            MsgBox(TEKST(4012) & " " & ex.Message.ToString, vbInformation, gsSoftwareNaam)
        End Try

    End Sub

    Public Sub HandleMileStonesMenuClick(ByVal Index As String)
        Const cSub As String = "HandleMileStonesMenuClick"
        Dim ID As String
        Dim lsLine As String
        Dim IniMilestones As New RALVORIA.General.iniFile(gsDirConfigCentraal & "MileStones.ini")
        Dim Status As String
        Dim StatusCode As String
        Dim StatusMessage As RALVORIA_Applications_Functions.StatusMessage
        Dim Antwoord As MsgBoxResult
        Dim Item As Integer
        Dim Teller As Integer
        Dim AlreadyExported As String = ""
        Dim FileNameXML As String = ""
        Dim APEXStatusInfo As RALVORIA_Applications_Functions.APEXExportStatusInfo
        Dim ExportToApex As String
        Dim TimewaxStatusCode As String
        Dim TimewaxStatusName As String
        Dim Nr As Integer
        Dim Filename As String = ""
        Dim AntwoordIn As String = ""
        Dim ExpRecords() As String = {}
        Dim FileNameZIP As String = ""
        Dim ResultAPEXExport As String = ""
        Dim FileNamePDF As String = ""

        ' The ini file is validated only on the first use. If validation fails, the flag stays
        ' set, so validation is tried again on the next click.
        If gbMileStoneOpenFirstTime Then
            If gsRALVORIAMilestones.ValidateIniFile() = False Then
                Exit Sub
            End If
            gbMileStoneOpenFirstTime = False
        End If

        ' The project must validate and save first. On failure the form is re-enabled and nothing
        ' is exported.
        If frmInspectie.ProjectValideerEnSlaOp("OPSLAANDOORGAAN") = False Then
            frmInspectie.Enabled = True
            Exit Sub
        End If


        ID = Index
        Status = IniMilestones.GetString("SubMenu" & Index, "Name", "")
        APEXStatusInfo.Status = IniMilestones.GetString("SubMenu" & Index, "Status", "")
        APEXStatusInfo.StatusCode = IniMilestones.GetString("SubMenu" & Index, "StatusCode", "")
        ' Starts as Error. The export is only recorded if SentDataMileStoneToReceiver changes this
        ' value.
        APEXStatusInfo.StatusMessage = RALVORIA_Applications_Functions.StatusMessage.Error
        APEXStatusInfo.ExportToApex = IniMilestones.GetString("SubMenu" & Index, "ExportToApex", "1")
        APEXStatusInfo.TimewaxStatusCode = IniMilestones.GetString("SubMenu" & Index, "TimewaxStatusCode", "")
        APEXStatusInfo.TimewaxStatusName = IniMilestones.GetString("SubMenu" & Index, "TimewaxStatusName", "")
        ' A missing Timewax status name falls back to the Timewax status code.
        If APEXStatusInfo.TimewaxStatusName = "" AndAlso APEXStatusInfo.TimewaxStatusCode <> "" Then
            APEXStatusInfo.TimewaxStatusName = APEXStatusInfo.TimewaxStatusCode
        End If
        If gsFlagTimewax <> "1" Then
            APEXStatusInfo.TimewaxStatusCode = ""
            APEXStatusInfo.TimewaxStatusName = ""
        End If
        ' Scans gsMileStonesExported from 1 to giNrMileStonesExported and compares field 4 of each
        ' line with this StatusCode. At the first match the user is asked. No aborts before any UI
        ' is disabled, and Yes continues with the export.
        If APEXStatusInfo.ExportToApex <> "0" Then
            If giNrMileStonesExported > 0 Then
                For Nr = 1 To giNrMileStonesExported
                    lsLine = gsMileStonesExported(Nr)
                    AlreadyExported = gsRALVORIAGeneral.GetField(lsLine, 4)
                    If AlreadyExported = APEXStatusInfo.StatusCode Then
                        Antwoord = MsgBox(TEKST(4023) & " '" & AlreadyExported & "' " & TEKST(4024), vbQuestion + vbYesNo, gsSoftwareNaam)
                        If Antwoord = vbNo Then
                            Exit Sub
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
        ' The form stays disabled with a wait cursor until the end of the method. The early exits
        ' above happen before this point.
        Opstarten.frmInspectie.UseWaitCursor = True
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Opstarten.frmInspectie.Enabled = False
        If APEXStatusInfo.ExportToApex <> "0" Then ' Er mag gebruik gemaakt worden van APEX export.
            Item = 0
            ReDim ExpRecords(Item)
            FileNameZIP = ""
            ResultAPEXExport = ""
            ' The temp file name comes from the project file name. For example, "...\Proj1.apr"
            ' becomes "Proj1", then "Proj1_<16-digit timestamp>_APEX.xml" in the temp folder.
            ' Cutting off four characters assumes a three-letter extension.
            Filename = gsAPRFilenaam.Substring(gsAPRFilenaam.LastIndexOf("\") + 1)
            Filename = gsRALVORIAGeneral.ProperPath(System.IO.Path.GetTempPath) _
                        & Filename.Substring(0, Filename.Length - 4) & "_" _
                        & Format(Now, "yyyyMMddHHmmssff") & "_APEX.xml"
            ' Exceptions from the export are swallowed. Success is judged only by whether
            ' ResultAPEXExport names an existing file.
            Try
                frmInspectie.mnExportAPEXExportSub("Milestone",
                                                    Item,
                                                    ExpRecords,
                                                    Filename,
                                                    ResultAPEXExport,
                                                    APEXStatusInfo,
                                                    True)
            Catch ex As Exception
            End Try
            ' With no result file, sending and recording are skipped entirely.
            If System.IO.File.Exists(ResultAPEXExport) Then
                frmInspectie.Enabled = False
                frmInspectie.UseWaitCursor = True
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()
                ' Verzenden van resultaat
                If gsRALVORIAMilestones.SentDataMileStoneToReceiver(Item,
                                                                ExpRecords,
                                                                ResultAPEXExport,
                                                                APEXStatusInfo) = False Then
                End If

                ' The Boolean returned by the send call is not used. Only the StatusMessage it
                ' sets in APEXStatusInfo decides whether the export is recorded.
                If Not APEXStatusInfo.StatusMessage = RALVORIA_Applications_Functions.StatusMessage.Error Then
                    gsRALVORIAMilestones.MilestonesAddRecordSub(giNrMileStonesExported,
                                                            gsMileStonesExported,
                                                            APEXStatusInfo,
                                                            ResultAPEXExport,
                                                            frmInspectie.lstviewMileStones,
                                                            gsFlagMileStones,
                                                            "")
                End If
                frmInspectie.Enabled = True
                frmInspectie.UseWaitCursor = False
                Windows.Forms.Cursor.Current = Cursors.Default
                Windows.Forms.Application.DoEvents()
            End If

            ' The result file is removed whether or not sending succeeded, and delete errors are
            ' ignored.
            Try
                ' File Resultaat file weer verwijderen.
                If System.IO.File.Exists(ResultAPEXExport) Then
                    System.IO.File.Delete(ResultAPEXExport)
                End If
            Catch ex As Exception
            End Try

        End If

        ' Exporteren naar Timewax
        If APEXStatusInfo.TimewaxStatusCode <> "" Then
            Dim Parameters
            ' Builds a pipe string such as "ExportStatusToTimeWax|3|<name>|". The callee uses
            ' field 3 as the status name.
            Parameters = "ExportStatusToTimeWax|" & Index & "|" & APEXStatusInfo.TimewaxStatusName & "|"
            ' Cleared before the call, so an early exit in the callee (failed load, missing login,
            ' cancelled password) leaves it empty and no Timewax record is added.
            gsResultSetStatusInTimewax = ""
            Vervang_btnTimewaxAddCalendarItem_Click(Parameters)

            ' Boolean.ToString gives "True", and the comparison is case-insensitive, so this
            ' matches a successful "True|code|text|" result.
            If gsResultSetStatusInTimewax.ToLower.StartsWith("TRUE|".ToLower) Then
                gsRALVORIAMilestones.MilestonesAddRecordSub(giNrMileStonesExported,
                                                        gsMileStonesExported,
                                                        APEXStatusInfo,
                                                        "",
                                                        frmInspectie.lstviewMileStones,
                                                        gsFlagMileStones,
                                                        "STATUSTIMEWAX")
            End If
        End If
        ' Restores the UI, which may already have been re-enabled by CloseTimewaxExport.
        frmInspectie.UseWaitCursor = False
        Windows.Forms.Cursor.Current = Cursors.Default
        frmInspectie.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets the Timewax status of project gsProjnaam to field 3 of lsButton. The result is written
    ''' to gsResultSetStatusInTimewax as "Valid|ErrorCode|ErrorText|".
    ''' </summary>
    Public Sub Vervang_btnTimewaxAddCalendarItem_Click(ByVal lsButton As String)

        ' The Timewax object is loaded only when it is absent. If loading fails, the method exits
        ' before any progress form or wait cursor is shown.
        If IsNothing(gsRALVORIATimewax) Then
            If LoadInstanceTimewaxDLL(gsDirConfigCentraal, gsDirConfig) = False Then
                MsgBox(gsRALVORIAGeneral.SetText(4139, TEKST(4139), gsShowTranslationNumbers),
                            MsgBoxStyle.Exclamation,
                            gsSoftwareNaam)
                Exit Sub
            End If
        End If
        ' User credentials come from TimewaxUser.ini, in the folder that CheckCfgMap resolves.
        Dim iniTimeWaxUser As New iniFile(CheckCfgMap("TimewaxUser.ini"))
        Dim iniTimewax As New iniFile(gsDirConfigCentraal & "Timewax.ini")
        Dim lvVoortgang As New RALVORIA.General.Voortgang
        lvVoortgang.ProgressFormShow(gsRALVORIAGeneral.SetText(4136, TEKST(4136), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(4137, TEKST(4137), gsShowTranslationNumbers))
        Application.DoEvents()
        frmInspectie.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Application.UseWaitCursor = True
        Threading.Thread.Sleep(500)


        Dim lLoginData As RALVORIA_Timewax_Functions.TimewaxAddCalendarData
        Dim lResult As RALVORIA_Timewax_Functions.TimewaxAddCalendarData_Result
        With lLoginData

            .Token.Client = iniTimeWaxUser.GetAppSetting("Login", "Client", "")
            .Token.Username = iniTimeWaxUser.GetAppSetting("Login", "Username", "")
            Dim lsPassword As String = iniTimeWaxUser.GetAppSetting("Login", "Password", "")
            .Token.Token = ""
            .Token.ValidUntil = ""

            ' A missing client or username closes the progress form, drops the Timewax instance
            ' and shows text 3958.
            If .Token.Client = "" Or .Token.Username = "" Then
                CloseTimewaxExport(lvVoortgang)
                MsgBox(gsRALVORIAGeneral.SetText(3958, TEKST(3958), gsShowTranslationNumbers),
                    MsgBoxStyle.Exclamation,
                    gsSoftwareNaam)
                Exit Sub
            End If

            ' With no stored password, the progress form is closed but the instance is kept
            ' (False), and the user is asked for the password once. An empty answer exits with the
            ' UI already restored.
            If lsPassword = "" Then
                CloseTimewaxExport(lvVoortgang, False)
                Dim lsPasswordIn As String = gsRALVORIAGeneral.InputBox("", "Wachtwoord Timewax login", "Geef éénmalig het wachtwoord voor Timewax logging voor '" & .Token.Client & "', '" & .Token.Username & "'", "0", "", Nothing, "1")
                If lsPasswordIn = "" Then Exit Sub
                Dim lsPasswordIn_Org As String = lsPasswordIn
                InitialiseerKeyEnIV("<ENCRYPTION_KEY>")
                ' The entered value goes through VersleutelTekst. A result of "ERROR" exits
                ' without saving, otherwise that result is written to Login/Password.
                lsPasswordIn = Trim(VersleutelTekst(lsPasswordIn))
                If lsPasswordIn = "ERROR" Then Exit Sub
                iniTimeWaxUser.WriteString("Login", "Password", lsPasswordIn)
                lsPassword = lsPasswordIn

                ' CloseTimewaxExport re-enabled the form, so the busy state is set again before
                ' continuing.
                frmInspectie.Enabled = False
                Cursor.Current = Cursors.WaitCursor
                Application.UseWaitCursor = True
            End If
            Dim lsPasswordIn_Org2 As String = lsPassword
            InitialiseerKeyEnIV("<ENCRYPTION_KEY>")
            ' The stored value goes through OntsleutelTekst. If that yields "ERROR", the stored
            ' value is used unchanged as the password.
            lsPassword = Trim(OntsleutelTekst(lsPassword))
            If lsPassword = "ERROR" Then
                lsPassword = lsPasswordIn_Org2
            End If
            .Token.Password = lsPassword

            .Project.Code = gsProjnaam

            lResult = gsRALVORIATimewax.SetStatusForProject(lLoginData, gsRALVORIAGeneral.GetField(lsButton, 3), lvVoortgang)
            gsResultSetStatusInTimewax = lResult.Valid.ToString & "|" & lResult.ErrorCode & "|" _
                                            & lResult.ErrorText & "|"
            ' On failure, the progress form is closed, the instance is dropped, and the error code
            ' and text are shown with text 4140.
            If lResult.Valid = False Then
                CloseTimewaxExport(lvVoortgang)
                MsgBox(gsRALVORIAGeneral.SetText(4140, TEKST(4140), gsShowTranslationNumbers) & " " & lResult.ErrorCode.ToString & ", " _
                        & lResult.ErrorText.ToString,
                MsgBoxStyle.Information,
                gsSoftwareNaam)
                Exit Sub
            End If

            ' Shows text 4138 in the progress form after success, before it is closed.
            If Not IsNothing(lvVoortgang) Then
                lvVoortgang.ProgressFormShow(gsRALVORIAGeneral.SetText(4136, TEKST(4136), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(4138, TEKST(4138), gsShowTranslationNumbers))
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            End If

            Threading.Thread.Sleep(500)
            ' The default reset discards the shared instance, so the next Timewax call creates a
            ' new one.
            CloseTimewaxExport(lvVoortgang)
        End With

    End Sub

    ''' <summary>
    ''' Restores cursor and form, closes and disposes the progress form, and clears the caller's
    ''' variable through ByRef. With ResetTimewaxInstance left True, it also drops the shared
    ''' Timewax object.
    ''' </summary>
    Public Sub CloseTimewaxExport(ByRef lvVoortgang As RALVORIA.General.Voortgang, Optional ResetTimewaxInstance As Boolean = True)
        Windows.Forms.Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        frmInspectie.Enabled = True
        Application.DoEvents()
        ' Errors from Close or Dispose, for example on a form that is already gone, are skipped.
        On Error Resume Next
        lvVoortgang.Close()
        lvVoortgang.Dispose()
        lvVoortgang = Nothing
        On Error GoTo 0
        If ResetTimewaxInstance = True Then
            If Not IsNothing(gsRALVORIATimewax) Then
                gsRALVORIATimewax = Nothing
            End If
        End If
    End Sub

    ' Laden van Timewax instance ten behoeve van invoeren van Calendar item
    Public Function LoadInstanceTimewaxDLL(ConfigCentralFolder As String, ConfigUserFolder As String) As Boolean
        Const cSub As String = "LoadInstanceTimewaxDLL"

        ' Any exception from creating the Timewax object becomes a False result.
        Try
            ' gsRALVORIATimewax Hier wordt het type Timewax DLL-Object.
            If LoadInstanceTimewaxDLLSub(ConfigCentralFolder, ConfigUserFolder) = False Then
                LoadInstanceTimewaxDLL = False
                Exit Function
            End If
            LoadInstanceTimewaxDLL = True
        Catch ex As Exception
            LoadInstanceTimewaxDLL = False
        End Try
    End Function

    Public Function LoadInstanceTimewaxDLLSub(ConfigCentralFolder As String, ConfigUserFolder As String) As Boolean
        Const cSub As String = "LoadInstanceTimewaxDLL"
        Dim FoutboodschapX As String
        Dim lbGeldig As Boolean

        ' The constructor reports through the ByRef lbGeldig whether the object is usable.
        gsRALVORIATimewax = New RALVORIA_Timewax_Functions("<TIMEWAX_LICENSE_KEY>", lbGeldig, ConfigCentralFolder, ConfigUserFolder)

        If lbGeldig = False Then
            LoadInstanceTimewaxDLLSub = False
            Exit Function
        End If
        ' The log file path is set only when the object reports itself valid.
        gsRALVORIATimewax.LogFile = gsDirConfig & gsNameLogFile
        LoadInstanceTimewaxDLLSub = True
    End Function

End Module
