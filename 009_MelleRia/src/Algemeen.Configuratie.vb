' Loads and saves the program's settings from several files. General settings are written to
' ConfigAlgemeen.ini in the central config folder. Save-location templates and refresh folders are
' read from the ini file at SaveLocationFile. TCP connection values are kept in a line-based
' TCPconfig.dat. Class fields carry values between the read and write routines, so each writer
' saves whatever the fields hold when it is called. Because the TCP reader picks values by line
' position, the line order in SaveTCPConfig must match the indexes used in ReadTCPConfig. A small
' evaluator checks "name|value" condition strings against a parameter dictionary.
Imports AForge.Video.DirectShow
Imports RALVORIA.General.gscoreFunctions
Imports System.Drawing.Drawing2D
Partial Public Class Algemeen

    ''' <summary>
    ''' schrijf alle parameters naar het bestand
    ''' </summary>
    Public Sub WriteIniAlgemeen(ByVal lsModus As String)
        Dim lsBackColorSelectedPhotoPanel As String
        Dim liIndex As Integer
        ' Starts as Nothing. If construction below throws, the empty Catch keeps it Nothing. The
        ' first WriteString then throws, and the outer bare Catch ends the sub without writing
        ' anything and without telling the caller.
        Dim lsIniFileAlgemeen As RALVORIA.General.iniFile = Nothing
        Try
            lsIniFileAlgemeen = New RALVORIA.General.iniFile(lsDirConfigCentraal & "ConfigAlgemeen.ini")
        Catch ex As Exception
        End Try
        Try
            ' Only the exact, case-sensitive mode "BLOOTSTELLING" limits the save to the
            ' Blootstelling section. Any other value, including "", writes every section.
            If lsModus <> "BLOOTSTELLING" Then
                lsIniFileAlgemeen.WriteString("VerplichteVelden", "AchtergrondkleurVerplichtWerkvoorbereiding", lsBackcolorVerplichtWerkvoorbereiding)
                lsIniFileAlgemeen.WriteString("VerplichteVelden", "AchtergrondkleurVerplichtInventarisatie", lsBackcolorVerplichtInventarisatie)
                lsIniFileAlgemeen.WriteString("VerplichteVelden", "AchtergrondkleurVerplichtRapportage", lsBackcolorVerplichtRapportage)
                lsIniFileAlgemeen.WriteString("Meldingsformulier", "OpnemenProjectcode", lsMeldingsformulierProjectcode)
                lsIniFileAlgemeen.WriteString("Meldingsformulier", "OpnemenOrdernummer", lsMeldingsformulierOrdernummer)
                lsIniFileAlgemeen.WriteString("Meldingsformulier", "NrDIAisoNames", lsMeldingsformulierDIAAantalIpvNamen)
                ' Turns the field into a strict flag before saving: any value other than "0"
                ' becomes "1". For example, "ja" or "" are stored as "1", and the field itself is
                ' changed too.
                If lsShowMeldingFormulierNaLAVSMelding <> "0" Then lsShowMeldingFormulierNaLAVSMelding = "1"
                lsIniFileAlgemeen.WriteString("Meldingsformulier", "ShowMeldingFormulierNaLAVSMelding", lsShowMeldingFormulierNaLAVSMelding)
            End If
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingHechtgebondenMateriaal", lsBlootstellingHechtgebondenMateriaal)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingHechtgebondenLucht", lsBlootstellingHechtgebondenLucht)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingHechtgebondenKleef", lsBlootstellingHechtgebondenKleef)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingHechtgebondenVeeg", lsBlootstellingHechtgebondenVeeg)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingNietHechtgebondenMateriaal", lsBlootstellingNietHechtgebondenMateriaal)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingNietHechtgebondenLucht", lsBlootstellingNietHechtgebondenLucht)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingNietHechtgebondenKleef", lsBlootstellingNietHechtgebondenKleef)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingNietHechtgebondenVeeg", lsBlootstellingNietHechtgebondenVeeg)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingOnbekendMateriaal", lsBlootstellingOnbekendMateriaal)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingOnbekendLucht", lsBlootstellingOnbekendLucht)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingOnbekendKleef", lsBlootstellingOnbekendKleef)
            lsIniFileAlgemeen.WriteString("Blootstelling", "BlootstellingOnbekendVeeg", lsBlootstellingOnbekendVeeg)
            lsIniFileAlgemeen.WriteString("Blootstelling", "MethodeBepalen", lsBlootstellingMethodeBepalen)
            If lsModus <> "BLOOTSTELLING" Then
                lsIniFileAlgemeen.WriteString("General", "KritischeGrensDiskRuimte", ldKritischeGrensDiskRuimte.ToString)
                lsIniFileAlgemeen.WriteString("General", "ThumbSize", liThumbSize.ToString)
                lsIniFileAlgemeen.WriteString("General", "BOnderzoekAdviesSetYesOptionAuto", lsBOnderzoekAdviesSetYesOptionAuto)
                lsIniFileAlgemeen.WriteString("General", "BOnderzoekAdviesDisable0OptionSetting", lsBonderzoekAdviesDisable0OptionSetting)
                lsIniFileAlgemeen.WriteString("General", "SelectInspectorSourceOfList", lsSelectInspectorSourceOfList)
                lsIniFileAlgemeen.WriteString("General", "DefaultMeetmethodeHoeveelheid", lsDefaultMeetmethodeHoeveelheid)
                lsIniFileAlgemeen.WriteString("General", "BlootstellingsregistratieVoorNEN2991", BlootstellingsregistratieVoorNEN2991)
                ' Reset first, so that if reading the colour throws, the key is saved as an empty
                ' string rather than a leftover value.
                lsBackColorSelectedPhotoPanel = ""
                Try
                    ' Stored as decimal "R,G,B" without alpha, e.g. pure orange becomes
                    ' "255,128,0".
                    lsBackColorSelectedPhotoPanel = BackColorSelectedPanel.R & "," & BackColorSelectedPanel.G & "," & BackColorSelectedPanel.B
                Catch ex As Exception
                End Try
                lsIniFileAlgemeen.WriteString("General", "BackColorSelectedPhotoPanel", lsBackColorSelectedPhotoPanel)
                lsIniFileAlgemeen.WriteString("Word", "Extension", ExtensieWordExportDocument)
                Select Case PostcodeNLAPIKey.Trim
                    Case ""
                    Case Else
                End Select
                ' The Key and Secret fields are saved exactly as held. The decrypted copies are
                ' then cleared on every full save, so any code that needs them must fill them
                ' again.
                lsIniFileAlgemeen.WriteString("PostcodeNL_API", "Key", PostcodeNLAPIKey)
                lsIniFileAlgemeen.WriteString("PostcodeNL_API", "Secret", PostcodeNLAPISecret)
                PostcodeNLAPIKeyDecrypted = ""
                PostcodeNLAPISecretDecrypted = ""
                lsIniFileAlgemeen.WriteString("General", "DefaultFontFamily", DefaultFontFamily)
                lsIniFileAlgemeen.WriteString("General", "LogoKisModus", LogoKisModus)
                lsIniFileAlgemeen.WriteString("General", "CompanyName", CompanyName)
                lsIniFileAlgemeen.WriteString("General", "CompanyID", CompanyGCSID)
                lsIniFileAlgemeen.WriteString("General", "NVTRisicoBeoordeling", NVTRisicoBeoordeling)
                lsIniFileAlgemeen.WriteString("Complex", "OverzichtToonBroncode", ComplexOverzichtToonBroncode)
                lsIniFileAlgemeen.WriteString("Complex", "BasisbronToewijzenBijEersteKlik", ComplexBasisbronToewijzenBijEersteKlik)
                lsIniFileAlgemeen.WriteString("Complex", "BasisbronToewijzenBijEersteKlikFoto", ComplexBasisbronToewijzenBijEersteKlikOokFoto)
                lsIniFileAlgemeen.WriteString("Complex", "ExtraVeldenBronOpAdresPagina", ComplexExtraVeldenBronOpAdresPagina)
                lsIniFileAlgemeen.WriteString("Complex", "VerplichtOokVeldenBasisBron", VerplichtOokVeldenBasisBron)
                lsIniFileAlgemeen.WriteString("Complex", "ToewijzenGegevensBasisBronAanOnderliggende", ComplexToewijzenGegevensBasisBronAanOnderliggende)

                lsIniFileAlgemeen.WriteString("SMART", "ApiKey", SmartApiKey)
                lsIniFileAlgemeen.WriteString("SMART", "AddAliasToProductSpecification", SmartAddAliasToProductSpecification)
                lsIniFileAlgemeen.WriteString("SMART", "OpmaakProjectnaam", SmartOpmaakProjectnaam)
                lsIniFileAlgemeen.WriteString("SMART", "HoeveelhedenOptellenVoorBronnummer", SmartHoeveelhedenOptellenVoorBronnummer)
                lsIniFileAlgemeen.WriteString("SMART", "HoeveelhedenOptellenVoorAdressenMetBronInComplex", SmartHoeveelhedenOptellenVoorAdressenMetBronInComplex)
                lsIniFileAlgemeen.WriteString("SMART", "CertificaatNummerLab", SmartCertificaatNummerLab)
                lsIniFileAlgemeen.WriteString("SMART", "VoorloperBroncode", SmartVoorloperBroncode)
                lsIniFileAlgemeen.WriteString("SMART", "BepaalGelijkwaardigeBronnen", SmartBepaalGelijkwaardigeBronnen)
                lsIniFileAlgemeen.WriteString("SMART", "BepaalGelijkwaardigeBronnenToetsAnalyses", SmartBepaalGelijkwaardigeBronnenToetsAnalyses)
                lsIniFileAlgemeen.WriteString("SMART", "ToelichtingRisicoKlassenOvernemen", SmartToelichtingRisicoKlassenOvernemen)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds all save-location fields from SaveLocationFile. Out-of-range mode values are
    ''' normalised to "0", so callers only ever see the listed modes.
    ''' </summary>
    Public Sub ReadIniOpslaglocaties()
        Dim lsIniFile As New RALVORIA.General.iniFile(SaveLocationFile)
        Dim liIndex As Integer = 0
        SaveLocationModus = lsIniFile.GetString("Save", "Mode", "0")
        ' Only "1", "2" and "3" are kept. Anything else, such as "5" or an empty value, falls back
        ' to "0".
        If SaveLocationModus <> "1" And SaveLocationModus <> "2" And SaveLocationModus <> "3" Then SaveLocationModus = "0"
        SaveLocationMoveProjectFolders = lsIniFile.GetString("Save", "MoveProjectFoldersAvailable", "0")
        If SaveLocationMoveProjectFolders <> "1" Then SaveLocationMoveProjectFolders = "0"
        ' Moving project folders is only offered when a save mode other than "0" is active,
        ' whatever the file says.
        If SaveLocationModus = "0" Then SaveLocationMoveProjectFolders = "0"
        ArchiveerAlternatieveLocatieModus = lsIniFile.GetString("Archive", "Mode", "0")
        ' Archive mode is limited to "0", "1" or "2", with "0" as the fallback.
        If ArchiveerAlternatieveLocatieModus <> "1" AndAlso ArchiveerAlternatieveLocatieModus <> "2" Then ArchiveerAlternatieveLocatieModus = "0"
        SaveLocationSjabloonNumber = 0
        ' The arrays get one "Standaard" slot at index 0 while the count stays 0. The first
        ' accepted template overwrites that slot. With no templates, the slot stays but its Path
        ' entry is Nothing.
        ReDim SaveLocationSjabloonDescription(0)
        ReDim SaveLocationSjabloonPath(0)
        ReDim SaveLocationSjabloonPathArchive(0)
        ReDim SaveLocationSjabloonDefault(0)
        SaveLocationSjabloonDescription(0) = "Standaard"
        SaveLocationSjabloonDefault(0) = "0"

        ' Templates are read only for save modes 2 or 3, or archive mode 2. Otherwise only the
        ' single "Standaard" entry is left.
        If SaveLocationModus = "2" Or SaveLocationModus = "3" Or ArchiveerAlternatieveLocatieModus = "2" Then
            liIndex = 0
            ' Scans sections SaveTemplate_1, SaveTemplate_2 and so on, stopping at the first
            ' section with an empty Description. A gap in the numbering therefore ends the list.
            Do
                liIndex = liIndex + 1
                Dim lsDescription As String = lsIniFile.GetString("SaveTemplate_" & liIndex.ToString, "Description", "")
                If lsDescription = "" Then Exit Do
                Dim lsDefaultPath As String = gsRALVORIAGeneral.ProperPath(lsIniFile.GetString("SaveTemplate_" & liIndex.ToString, "Path", ""))
                Dim lsArchivePath As String = gsRALVORIAGeneral.ProperPath(lsIniFile.GetString("SaveTemplate_" & liIndex.ToString, "Archive", ""))
                Dim lsDefault As String = lsIniFile.GetString("SaveTemplate_" & liIndex.ToString, "Default", "0")
                Dim lsPathSuffix As String = lsIniFile.GetString("SaveTemplate_" & liIndex.ToString, "PathSuffix", "0")
                Dim lsArchiveSuffix As String = lsIniFile.GetString("SaveTemplate_" & liIndex.ToString, "ArchiveSuffix", "0")
                ' A template without a Path is skipped but the scan goes on, so array positions
                ' are compacted. For example, if template 2 has no Path, template 3 lands at index
                ' 1.
                If lsDefaultPath <> "" Then
                    ' Trace: the count goes from 0 to 1, the arrays are kept at upper bound 0, and
                    ' slot 0 is set. The next template makes the count 2 and uses slot 1, so
                    ' entries always occupy 0 to count-1.
                    SaveLocationSjabloonNumber += 1
                    ReDim Preserve SaveLocationSjabloonDescription(SaveLocationSjabloonNumber - 1)
                    ReDim Preserve SaveLocationSjabloonPath(SaveLocationSjabloonNumber - 1)
                    ReDim Preserve SaveLocationSjabloonPathArchive(SaveLocationSjabloonNumber - 1)
                    ReDim Preserve SaveLocationSjabloonDefault(SaveLocationSjabloonNumber - 1)
                    SaveLocationSjabloonDescription(SaveLocationSjabloonNumber - 1) = lsDescription
                    SaveLocationSjabloonPath(SaveLocationSjabloonNumber - 1) = lsDefaultPath
                    SaveLocationSjabloonPathArchive(SaveLocationSjabloonNumber - 1) = lsArchivePath
                    SaveLocationSjabloonDefault(SaveLocationSjabloonNumber - 1) = lsDefault
                End If
            Loop
        End If
        ArchiveerStandaardMap = gsRALVORIAGeneral.ProperPath(lsIniFile.GetString("Archive", "DefaultFolder", ""))
        'paden voor refresh
        SaveLocationRefreshPathsNumber = 0
        ' A bound of -1 gives an empty array, so code reading this list sees no entries when the
        ' file has no refresh paths.
        ReDim SaveLocationRefreshPaths(-1)
        liIndex = 0
        ' Reads keys Path_1, Path_2 and so on under RefreshPaths until the first empty value.
        Do
            liIndex = liIndex + 1
            Dim lsRefreshPath As String = lsIniFile.GetString("RefreshPaths", "Path_" & liIndex.ToString, "")
            If lsRefreshPath = "" Then Exit Do
            ' The whole path is lowercased before each replace. This lets "{Jaar}", "{YEAR}" and
            ' other casings match, and each placeholder becomes the current four-digit year.
            lsRefreshPath = lsRefreshPath.ToLower.Replace("{jaar}", Year(Now).ToString)
            lsRefreshPath = lsRefreshPath.ToLower.Replace("{year}", Year(Now).ToString)
            lsRefreshPath = lsRefreshPath.ToLower.Replace("{yyyy}", Year(Now).ToString)
            lsRefreshPath = gsRALVORIAGeneral.ProperPath(lsRefreshPath)
            ' Only folders that exist right now are kept. A missing folder is skipped without
            ' ending the scan.
            If Not IsNothing(lsRefreshPath) AndAlso lsRefreshPath <> "" _
                AndAlso IO.Directory.Exists(lsRefreshPath) Then
                SaveLocationRefreshPathsNumber += 1
                ' The upper bound equals the count, so index 0 stays Nothing and paths occupy 1 to
                ' count. The first path found is stored in slot 1.
                ReDim Preserve SaveLocationRefreshPaths(SaveLocationRefreshPathsNumber)
                SaveLocationRefreshPaths(SaveLocationRefreshPathsNumber) = lsRefreshPath
            End If
        Loop
    End Sub
    Public Sub WriteIniOpslaglocaties()
        Dim liIndex As Integer
        ' The file is deleted first, so afterwards it holds only the keys written below.
        If IO.File.Exists(SaveLocationFile) Then IO.File.Delete(SaveLocationFile)
        Dim lsIniFile As New RALVORIA.General.iniFile(SaveLocationFile)
        lsIniFile.WriteString("Archive", "Mode", ArchiveerAlternatieveLocatieModus)
        lsIniFile.WriteString("Archive", "DefaultFolder", ArchiveerStandaardMap)

        lsIniFile.WriteString("Save", "Mode", SaveLocationModus)
        If SaveLocationSjabloonNumber > 0 Then
            For liIndex = 0 To SaveLocationSjabloonNumber
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fills the ByRef arguments from the TCP config file, or leaves them at the defaults set
    ''' below. MyIP has no default, so it keeps the caller's value unless the file supplies one.
    ''' </summary>
    Public Sub ReadTCPConfig(ByVal FileName As String, ByVal DirConfig As String, ByVal DirConfigCentral As String, ByRef ServerIP As String, ByRef MyIP As String, ByRef PPCPort As Integer, ByRef FTPPortDefault As Integer, ByRef UseTcpClient As Boolean, ByRef NickName As String, ByRef TestWebAvailabilityStart As String, ByRef TCPDelResAfterSend As String, ByRef TCPDelInspAfterSend As String, ByRef TimeOutAccept As Double)
        Dim liErr As Integer
        Dim FileStreamRead As IO.FileStream
        Dim FileReadFromPPC As IO.StreamReader
        ' Defaults stay in place when neither folder has the file or when reading fails.
        ServerIP = "0.0.0.0"
        PPCPort = 1130
        FTPPortDefault = 1121
        UseTcpClient = False
        NickName = ""
        TestWebAvailabilityStart = "0"
        TCPDelResAfterSend = "0"
        TCPDelInspAfterSend = "0"
        TimeOutAccept = 40
        If IO.File.Exists(DirConfig & FileName) Or IO.File.Exists(DirConfigCentral & FileName) Then
            liErr = 0
            ' From here any error jumps to L1, which sets liErr to 1 and resumes at the next
            ' statement. A failed open therefore skips the parsing below. An error during the
            ' first seven assignments leaves that one argument unchanged while the others still
            ' get set.
            On Error GoTo L1
            FileStreamRead = New IO.FileStream(CheckCfgMap(FileName, DirConfig, DirConfigCentral), IO.FileMode.Open)
            FileReadFromPPC = New IO.StreamReader(FileStreamRead, System.Text.Encoding.Default)
            If liErr = 0 Then
                Dim lsParameters() As String
                Dim lsRecord As String = FileReadFromPPC.ReadToEnd()
                ' Each CRLF-separated line is one value, by fixed position: 0 PPC port, 1 FTP
                ' port, 2 server IP, 3 own IP, 4 Boolean, 5 nickname, 6 web-test flag, 7 and 8
                ' delete flags, 9 accept timeout.
                lsParameters = Split(lsRecord, vbCrLf)
                FileReadFromPPC.Close()
                FileStreamRead.Close()
                If liErr = 0 Then
                    PPCPort = CInt(lsParameters(0))
                    FTPPortDefault = CInt(lsParameters(1))
                    ServerIP = lsParameters(2)
                    MyIP = lsParameters(3)
                    UseTcpClient = CBool(lsParameters(4))
                    NickName = lsParameters(5)
                    TestWebAvailabilityStart = lsParameters(6)
                    On Error Resume Next
                    TCPDelResAfterSend = lsParameters(7)
                    TCPDelInspAfterSend = lsParameters(8)
                    TimeOutAccept = CDbl(lsParameters(9))
                    ' Clamps the timeout to the range 10 to 120. For example, 5 becomes 10 and 300
                    ' becomes 120.
                    If TimeOutAccept < 10 Then TimeOutAccept = 10
                    If TimeOutAccept > 120 Then TimeOutAccept = 120
                    ' Turns error handling off again for the rest of the sub.
                    On Error GoTo 0
                End If
            End If
        End If
        ' Keeps normal flow from falling into the error handler label.
        Exit Sub
L1:
        liErr = 1
        Resume Next
    End Sub
    ''' <summary>
    ''' Always writes to TCPconfig.dat in DirConfigCentral, using FileMode.Create to replace any
    ''' existing file. Returns True only when every write and close succeeded; any exception gives
    ''' False.
    ''' </summary>
    Public Function SaveTCPConfig(ByVal DirConfig As String, ByVal DirConfigCentral As String, ByRef ServerIP As String, ByRef MyIP As String, ByRef PPCPort As Integer, ByRef FTPPortDefault As Integer, ByRef UseTcpClient As Boolean, ByRef NickName As String, ByRef TestWebAvailabilityStart As String, ByRef TCPDelResAfterSend As String, ByRef TCPDelInspAfterSend As String, ByRef TimeOutAccept As Double) As Boolean
        Dim llBO As Boolean
        Dim WriteFileStream As IO.FileStream
        Dim WriteFileTCP As IO.StreamWriter
        Try
            WriteFileStream = New IO.FileStream(DirConfigCentral & "TCPconfig.dat", IO.FileMode.Create)
            WriteFileTCP = New IO.StreamWriter(WriteFileStream)
            ' The line order here must match the positions ReadTCPConfig reads, from 0 to 9.
            WriteFileTCP.WriteLine(CStr(PPCPort))
            WriteFileTCP.WriteLine(CStr(FTPPortDefault))
            WriteFileTCP.WriteLine(ServerIP)
            WriteFileTCP.WriteLine(MyIP)
            ' CStr of a Boolean gives "True" or "False", which CBool in ReadTCPConfig parses back.
            WriteFileTCP.WriteLine(CStr(UseTcpClient))
            WriteFileTCP.WriteLine(NickName)
            WriteFileTCP.WriteLine(TestWebAvailabilityStart)
            WriteFileTCP.WriteLine(TCPDelResAfterSend)
            WriteFileTCP.WriteLine(TCPDelInspAfterSend)
            ' Uses the same 10 to 120 clamp as the reader. Because the argument is ByRef, the
            ' caller's variable is changed too.
            If TimeOutAccept < 10 Then TimeOutAccept = 10
            If TimeOutAccept > 120 Then TimeOutAccept = 120
            WriteFileTCP.WriteLine(CStr(TimeOutAccept))
            WriteFileTCP.Close()
            WriteFileStream.Close()
            llBO = True
        Catch ex As Exception
        End Try
        Return llBO
    End Function

    ''' <summary>
    ''' Returns a string code: "0" when there is no condition, "-1" for a malformed condition or one
    ''' that is not met, and "1" when it is met. An unknown parameter name also returns "-1".
    ''' </summary>
    Public Function IsconditioMet(condities As String, parameters As Dictionary(Of String, String)) As String
        Dim lsBO As String = "-1"
        If String.IsNullOrEmpty(condities) Then
            lsBO = "0"
            Return lsBO 'conditie is niet aanwezig

        ElseIf Not condities.Contains("|") Then
            lsBO = "-1"
            Return lsBO 'formaat klopt niet

        Else

            ' Only the first two parts are used, so "opdrachtgever|X|Y" is checked against "X"
            ' alone.
            Dim lsOnderdelen As String() = condities.Split("|"c)
            Dim paramname As String = (lsOnderdelen(0))
            Select Case paramname
                Case "opdrachtgever"
                    ' Exact, case-sensitive comparison. For example, "opdrachtgever|X" with
                    ' parameters("opdrachtgever") = "X" gives "1". If the dictionary has no
                    ' "opdrachtgever" key, the indexer throws KeyNotFoundException, which is not
                    ' caught here.
                    If parameters("opdrachtgever") = lsOnderdelen(1) Then lsBO = "1"
            End Select
            Return lsBO 'conditie is gehaald indien lsBo=1
        End If

    End Function

End Class
