' Loads the program's settings from the IniFileAsbestIni file into module-level globals, and saves
' those globals back to it. ReadIni pulls directories, company, author, computer, email and option
' settings, creating the send and receive folders when the APEX flag is on. WriteIni writes the
' same globals back to the file and then calls ReadIni, so in-memory values are re-normalised from
' what was just saved. The SMART API key and an optional SendReceive override come from a second
' Asbest.ini under gsDirConfig rather than from IniFileAsbestIni. ControleerMappen checks that the
' project folder is usable before work starts.
Imports System.IO

Partial Module Opstarten

    ' Email

    Public Sub ReadIni(ByVal lsModus As String)
        ToDump("ReadIni Start a")

        ToDump("IniFileAsbestIni.FileName=" & IniFileAsbestIni.FileName)
        If Not System.IO.File.Exists(IniFileAsbestIni.FileName) Then Exit Sub
        Try
            ToDump("ReadIni Start b")
            gsDirProject = ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "Project", ""))
            ToDump("ReadIni gsDirProject=" & gsDirProject)
            ' ConfigCentraal and Database fall back to gsDirConfig when their keys are missing,
            ' while Project and APEXExport fall back to an empty string.
            gsDirConfigCentraal = ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "ConfigCentraal", gsDirConfig))
            gsDirDatabase = ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "Database", gsDirConfig))
            gsDirExportAPEX = ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "APEXExport", ""))
            Dim lsDirCommunication As String = ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "SendReceive", gsDirConfig))
            ' The SendReceive value from IniFileAsbestIni is only a default here, and a
            ' SendReceive key in gsDirConfig's Asbest.ini overrides it when present.
            Dim loInifileAPEX As New iniFile(gsDirConfig & "Asbest.ini")
            lsDirCommunication = ProperPath(loInifileAPEX.GetAppSetting("Directories", "SendReceive", lsDirCommunication))
            gsDirCommunicatie = lsDirCommunication
            ' The subfolder names are appended with no separator in between, so a base of D:\Comm\
            ' gives D:\Comm\Send and D:\Comm\Send\Archive.
            gsDirSend = lsDirCommunication & "Send"
            gsDirSendArchive = lsDirCommunication & "Send\Archive"
            gsDirReceived = lsDirCommunication & "Received"
            gsDirReceivedArchive = lsDirCommunication & "Received\Archive"

            ' The folders are only created, and only passed through ProperPath, when the APEX flag
            ' is "1". Otherwise the four paths stay in their plain concatenated form.
            If Algemeen.gsFlagAPEX = "1" Then
                Try
                    If Not System.IO.Directory.Exists(gsDirSend) Then System.IO.Directory.CreateDirectory(gsDirSend)
                    If Not System.IO.Directory.Exists(gsDirSendArchive) Then System.IO.Directory.CreateDirectory(gsDirSendArchive)
                    If Not System.IO.Directory.Exists(gsDirReceived) Then System.IO.Directory.CreateDirectory(gsDirReceived)
                    If Not System.IO.Directory.Exists(gsDirReceivedArchive) Then System.IO.Directory.CreateDirectory(gsDirReceivedArchive)
                    gsDirSend = ProperPath(gsDirSend)
                    gsDirSendArchive = ProperPath(gsDirSendArchive)
                    gsDirReceived = ProperPath(gsDirReceived)
                    gsDirReceivedArchive = ProperPath(gsDirReceivedArchive)
                Catch ex As Exception
                    ' If creating any folder fails, a message is shown and the folders after the
                    ' failing one are neither created nor passed through ProperPath, but reading
                    ' continues.
                    MsgBox(TEKST(3246), MsgBoxStyle.Information, gsSoftwareNaam)
                End Try
            End If
            ToDump("ReadIni Start B")

            gsDirProjectFirma = IniFileAsbestIni.GetAppSetting("Directories", "ProjectFirma", "")

            gsGenereerWordDocOpC = IniFileAsbestIni.GetAppSetting("Directories", "GenereerWordDoc", "")
            If Trim(gsGenereerWordDocOpC) <> "" Then
                gsGenereerWordDocOpC = ProperPath(Trim(gsGenereerWordDocOpC))
                ' A configured Word document folder that does not exist on this machine is cleared
                ' to an empty string rather than kept.
                If Not System.IO.Directory.Exists(gsGenereerWordDocOpC) Then gsGenereerWordDocOpC = ""
            End If

            gsPDF2GraphicConverter = IniFileAsbestIni.GetAppSetting("PDF2Graphic", "ConverterPath", "")

            gsAsbestExporteerDatabaseResults = IniFileAsbestIni.GetAppSetting("Computer", "AsbestImportExcelDatabaseResults", "")
            ' The AsbestImportExcelDatabaseResults value serves as the fallback, so the
            ' AsbestExporteerDatabaseResults key wins when both keys exist.
            gsAsbestExporteerDatabaseResults = IniFileAsbestIni.GetAppSetting("Computer", "AsbestExporteerDatabaseResults", gsAsbestExporteerDatabaseResults)

            ToDump("ReadIni Start C")
            gsShowWebStatus = IniFileAsbestIni.GetAppSetting("General", "ShowWebStatus", "1")

            gsIsMeterkastkaartControleur = IniFileAsbestIni.GetAppSetting("General", "MeterkastkaartControleur", "0")
            gsIsRapporteur = IniFileAsbestIni.GetAppSetting("General", "Rapporteur", "0")

            gsTempNovNaam = IniFileAsbestIni.GetAppSetting("General", "GenPlaatjes", "C:\TEMPNOV")
            Dim lsBTWStandaard As String = IniFileAsbestIni.GetAppSetting("General", "BTWStandaard", "21")
            ' A stored rate of "0" is treated as missing and replaced by "21" before conversion.
            If lsBTWStandaard = "0" Then lsBTWStandaard = "21"
            Try
                ' The value is normalised by CorrigeerDecimaal, then converted by CDbl and back by
                ' CStr, so "9" stays "9". If conversion throws, gsBTWStandaard keeps its previous
                ' value, and the check below still replaces an empty or "0" result with "21".
                gsBTWStandaard = CStr(CDbl(gsRALVORIAAlgemeen.CorrigeerDecimaal(lsBTWStandaard)))
            Catch ex As Exception

            End Try
            If gsBTWStandaard = "0" Or gsBTWStandaard = "" Then gsBTWStandaard = "21"

            ToDump("ReadIni Start D")

            BDRLOADED = -1
            gsCompanyTemp = IniFileAsbestIni.GetAppSetting("Bedrijf", "Naam", gsRALVORIAAlgemeen.CompanyName)
            gsCompanyRALVORIABedrijfIDTemp = IniFileAsbestIni.GetAppSetting("Bedrijf", "RALVORIABedrijfID", "")
            ' Company fields use their current global as the default, so a missing key leaves the
            ' in-memory value unchanged instead of blanking it.
            gsAdresMijnBedrijf = IniFileAsbestIni.GetAppSetting("Bedrijf", "Adres", gsAdresMijnBedrijf)
            gsPostcodeMijnBedrijf = IniFileAsbestIni.GetAppSetting("Bedrijf", "PCPlaats", gsPostcodeMijnBedrijf)
            gsTelefoonMijnBedrijf = IniFileAsbestIni.GetAppSetting("Bedrijf", "Telefoon", gsTelefoonMijnBedrijf)
            gsFaxMijnBedrijf = IniFileAsbestIni.GetAppSetting("Bedrijf", "Fax", gsFaxMijnBedrijf)
            gsPBMijnBedrijf = IniFileAsbestIni.GetAppSetting("Bedrijf", "Postbus", gsPBMijnBedrijf)
            gsPCCodeMijnBedrijf = IniFileAsbestIni.GetAppSetting("Bedrijf", "PBPCPlaats", gsPCCodeMijnBedrijf)
            gsEmail = IniFileAsbestIni.GetAppSetting("Bedrijf", "Email", gsEmail)
            gsWebsite = IniFileAsbestIni.GetAppSetting("Bedrijf", "Website", gsWebsite)
            gsCertificaatNummer = IniFileAsbestIni.GetAppSetting("Bedrijf", "CertificaatNr", gsCertificaatNummer)
            gsSCACode = IniFileAsbestIni.GetAppSetting("Bedrijf", "SCACode", gsSCACode)

            AUTLOADED = -1
            gsAuteur = IniFileAsbestIni.GetAppSetting("Auteur", "Naam", gsAuteur)
            gsAuteurToestel = IniFileAsbestIni.GetAppSetting("Auteur", "Toestel", gsAuteurToestel)
            gsAuteurEmail = IniFileAsbestIni.GetAppSetting("Auteur", "Email", gsAuteurEmail)
            gsProjectleider = IniFileAsbestIni.GetAppSetting("Projectleider", "Naam", gsProjectleider)
            gsProjectleiderToestel = IniFileAsbestIni.GetAppSetting("Projectleider", "Toestel", gsProjectleiderToestel)
            gsProjectleiderEmail = IniFileAsbestIni.GetAppSetting("Projectleider", "Email", gsProjectleiderEmail)

            ToDump("ReadIni Start E")
            CMPLOADED = True
            TEXTVERW = IniFileAsbestIni.GetAppSetting("Computer", "TextVerw", TEXTVERW)
            ANRESULT = IniFileAsbestIni.GetAppSetting("Computer", "Anresult", ANRESULT)
            DEFLOGOPRINT = 0
            ' Each numeric option is first set to its default and then overwritten through CInt. A
            ' non-numeric value in the file makes CInt throw, which jumps to the outer Catch and
            ' skips every setting read after it.
            DEFLOGOPRINT = CInt(IniFileAsbestIni.GetAppSetting("Computer", "DefLogoPrint", CStr(DEFLOGOPRINT)))
            giCorrigeerNummers = 1
            giCorrigeerNummers = CInt(IniFileAsbestIni.GetAppSetting("Computer", "CorrigeerNummers", CStr(giCorrigeerNummers)))
            giAlgOpt = 1
            giAlgOpt = CInt(IniFileAsbestIni.GetAppSetting("Computer", "AlgOpt", CStr(giAlgOpt)))

            gsSetAffinity = IniFileAsbestIni.GetAppSetting("Computer", "SetAffinity", "0")
            gsPriorityClass = IniFileAsbestIni.GetAppSetting("Computer", "Priority", "REALTIME")

            LABLOADED = -1
            gsLabNaam = IniFileAsbestIni.GetAppSetting("Laboratorium", "Naam", gsLabNaam)
            gsBoorbedrijfNaam = IniFileAsbestIni.GetAppSetting("Laboratorium", "Boorbedrijf", gsBoorbedrijfNaam)

            gsAlgemeneOpmerkingenOvernemen = IniFileAsbestIni.GetAppSetting("General", "AlgemeneOpmerkingenOvernemen", "0")
            gsOpmerkingenRuimteOvernemen = IniFileAsbestIni.GetAppSetting("General", "OpmerkingenRuimteOvernemen", "0")
            gsOpmerkingenObjectOvernemen = IniFileAsbestIni.GetAppSetting("General", "OpmerkingenObjectOvernemen", "0")
            gsVoorstelSaneringOvernemen = IniFileAsbestIni.GetAppSetting("General", "VoorstelSaneringOvernemen", "0")
            gsDubbeleMonsterNamenAccepteren = IniFileAsbestIni.GetAppSetting("General", "DubbeleMonsterNamenAccepteren", "0")
            ToDump("ReadIni Start f")
            gsToonAnalyseResultatenVoorVM = IniFileAsbestIni.GetAppSetting("General", "ToonAnalyseResultatenVoorVM", "1")
            gsVoortgangOpenenProject = IniFileAsbestIni.GetAppSetting("General", "VoortgangOpenenProject", "1")
            gsValideerInvoerBijSluitenInventarisatie = IniFileAsbestIni.GetAppSetting("General", "ValideerInvoerBijSluitenInventarisatie", "0")
            ' The SMART API key is read from gsDirConfig's Asbest.ini, the same file WriteIni
            ' writes it to, not from IniFileAsbestIni.
            Dim loIniSmart As New iniFile(gsDirConfig & "Asbest.ini")
            Dim lsIniApiKeySmart As String = loIniSmart.GetAppSetting("SMART", "ApiKey", "")
            gsSmartApiKeyPersoonlijk = lsIniApiKeySmart

            gsExcelDelimiter = IniFileAsbestIni.GetAppSetting("ExcelExport", "delimiter", ";")
            gsEmailSMTP = IniFileAsbestIni.GetAppSetting("Email", "Algemeen_SMTP", "")
            gsEmailSMTPPort = IniFileAsbestIni.GetAppSetting("Email", "Algemeen_SMTPPoort", "")
            gsEmailVan = IniFileAsbestIni.GetAppSetting("Email", "Algemeen_Van", "")
            gsEmailVanNaam = IniFileAsbestIni.GetAppSetting("Email", "Algemeen_VanNaam", "")
            gsEmailUseSSL = IniFileAsbestIni.GetAppSetting("Email", "UseSSL", "0")
            gsEmailUseAuthentication = IniFileAsbestIni.GetAppSetting("Email", "UseAuthentication", "0")
            gsEmailCredentialsAccount = IniFileAsbestIni.GetAppSetting("Email", "CredentialsAccount", "")
            gsEmailCredentialsPassword = IniFileAsbestIni.GetAppSetting("Email", "CredentialsPassword", "")
            Dim lsPasswordString As String
            Dim lsPasswordStringOrg As String
            lsPasswordString = gsEmailCredentialsPassword
            lsPasswordStringOrg = lsPasswordString
            ' The key and IV must be initialised before OntsleutelTekst is called, and WriteIni
            ' uses the same initialisation before VersleutelTekst, so both directions work with
            ' the same key.
            InitialiseerKeyEnIV("ENCRYPTION_KEY_PLACEHOLDER")
            lsPasswordString = Trim(OntsleutelTekst(lsPasswordString))
            ' When decryption reports "ERROR", the text stored in the file is used as the password
            ' unchanged.
            If lsPasswordString = "ERROR" Then lsPasswordString = lsPasswordStringOrg
            gsEmailCredentialsPassword = lsPasswordString
            ' Authentication is switched off whenever either the account or the password is empty,
            ' whatever UseAuthentication said in the file.
            If gsEmailCredentialsAccount = "" Or gsEmailCredentialsPassword = "" Then gsEmailUseAuthentication = "0"

            ToDump("ReadIni Start g")
        Catch ex As Exception
            ' Errors are only logged through ToDump, and no message is shown to the user.
            ToDump("ReadIni Error ex=" & ex.Message)

        End Try
        ToDump("ReadIni Start b")
    End Sub

    ''' <summary>
    ''' Writes the current globals back to IniFileAsbestIni key by key. The closing call to ReadIni
    ''' runs even when writing failed, reloading the globals from whatever reached the file.
    ''' </summary>
    Public Sub WriteIni()
        Try
            IniFileAsbestIni.WriteString("Directories", "Project", ProperPath(gsDirProject))
            IniFileAsbestIni.WriteString("Directories", "ConfigCentraal", ProperPath(gsDirConfigCentraal))
            IniFileAsbestIni.WriteString("Directories", "Database", gsDirDatabase)

            IniFileAsbestIni.WriteString("Directories", "APEXExport", gsDirExportAPEX)
            IniFileAsbestIni.WriteString("Directories", "SendReceive", gsDirCommunicatie)
            IniFileAsbestIni.WriteString("Directories", "GenereerWordDoc", ProperPath(gsGenereerWordDocOpC))

            ' EditorPhoto is read and written back unchanged, so the file gains the mspaint.exe
            ' default when the key was missing.
            Dim lsEditor As String = IniFileAsbestIni.GetAppSetting("Directories", "EditorPhoto", "mspaint.exe")
            IniFileAsbestIni.WriteString("Directories", "EditorPhoto", lsEditor)

            IniFileAsbestIni.WriteString("General", "GenPlaatjes", gsTempNovNaam)
            IniFileAsbestIni.WriteString("General", "BTWStandaard", gsBTWStandaard)

            Dim loIniAsbestIni As iniFile
            ' Let op versnellen proces starten
            If gbConfigFromStart Then

                ' The four slots hold PathUK, VersionUK, PathNL and VersionNL in that order, and
                ' all start empty.
                Dim lsDummy() As String
                ReDim lsDummy(3)

                Dim loComputer As Microsoft.Win32.RegistryKey

                ' OpenSubKey returns Nothing when the App Paths entry for winword.exe does not
                ' exist. In that case all four Word keys are written as empty strings.
                loComputer = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\winword.exe")
                lsDummy(0) = ""
                lsDummy(1) = ""
                lsDummy(2) = ""
                lsDummy(3) = ""
                If Not IsNothing(loComputer) Then
                    Dim lsPath As String
                    lsPath = CType(loComputer.GetValue("Path"), String)
                    loComputer.Close()
                    ' Only an existing directory from the Path value is stored, as PathNL with
                    ' VersionNL set to "2003", while the UK slots always stay empty.
                    If lsPath <> "" Then
                        If Directory.Exists(lsPath) Then
                            lsDummy(2) = lsPath
                            lsDummy(3) = "2003"
                        End If
                    End If
                End If

                IniFileAsbestIni.WriteString("Word", "PathUK", lsDummy(0))
                IniFileAsbestIni.WriteString("Word", "VersionUK", lsDummy(1))
                IniFileAsbestIni.WriteString("Word", "PathNL", lsDummy(2))
                IniFileAsbestIni.WriteString("Word", "VersionNL", lsDummy(3))

            End If

            ' Name and ID come from gsRALVORIAAlgemeen, not from gsCompanyTemp or
            ' gsCompanyRALVORIABedrijfIDTemp, so edits to those two are not saved here.
            IniFileAsbestIni.WriteString("Bedrijf", "Naam", gsRALVORIAAlgemeen.CompanyName)
            IniFileAsbestIni.WriteString("Bedrijf", "RALVORIABedrijfID", gsRALVORIAAlgemeen.CompanyGCSID)
            IniFileAsbestIni.WriteString("Bedrijf", "Adres", gsAdresMijnBedrijf)
            IniFileAsbestIni.WriteString("Bedrijf", "PCPlaats", gsPostcodeMijnBedrijf)
            IniFileAsbestIni.WriteString("Bedrijf", "Telefoon", gsTelefoonMijnBedrijf)
            IniFileAsbestIni.WriteString("Bedrijf", "Fax", gsFaxMijnBedrijf)
            IniFileAsbestIni.WriteString("Bedrijf", "Postbus", gsPBMijnBedrijf)
            IniFileAsbestIni.WriteString("Bedrijf", "PBPCPlaats", gsPCCodeMijnBedrijf)
            IniFileAsbestIni.WriteString("Bedrijf", "Email", gsEmail)
            IniFileAsbestIni.WriteString("Bedrijf", "Website", gsWebsite)
            IniFileAsbestIni.WriteString("Bedrijf", "CertificaatNr", gsCertificaatNummer)
            IniFileAsbestIni.WriteString("Bedrijf", "SCACode", gsSCACode)

            BDRLOADED = -1

            IniFileAsbestIni.WriteString("Auteur", "Naam", gsAuteur)
            IniFileAsbestIni.WriteString("Auteur", "Toestel", gsAuteurToestel)
            IniFileAsbestIni.WriteString("Auteur", "Email", gsAuteurEmail)
            IniFileAsbestIni.WriteString("Projectleider", "Naam", gsProjectleider)
            IniFileAsbestIni.WriteString("Projectleider", "Toestel", gsProjectleiderToestel)
            IniFileAsbestIni.WriteString("Projectleider", "Email", gsProjectleiderEmail)

            AUTLOADED = -1

            ' The project folder is written under both the Computer and the Directories sections.
            ' ReadIni reads only the Directories one.
            IniFileAsbestIni.WriteString("Computer", "Project", ProperPath(gsDirProject))
            IniFileAsbestIni.WriteString("Directories", "Project", ProperPath(gsDirProject))
            IniFileAsbestIni.WriteString("Computer", "TextVerw", TEXTVERW)
            IniFileAsbestIni.WriteString("Computer", "Anresult", ANRESULT)
            IniFileAsbestIni.WriteString("Computer", "DefLogoPrint", CStr(DEFLOGOPRINT))
            IniFileAsbestIni.WriteString("Computer", "CorrigeerNummers", CStr(giCorrigeerNummers))
            IniFileAsbestIni.WriteString("Computer", "AlgOpt", CStr(giAlgOpt))

            IniFileAsbestIni.WriteString("Computer", "SetAffinity", gsSetAffinity)
            IniFileAsbestIni.WriteString("Computer", "Priority", gsPriorityClass)
            IniFileAsbestIni.WriteString("PDF2Graphic", "ConverterPath", gsPDF2GraphicConverter)
            IniFileAsbestIni.WriteString("Computer", "AsbestExporteerDatabaseResults", gsAsbestExporteerDatabaseResults)

            CMPLOADED = True

            IniFileAsbestIni.WriteString("Laboratorium", "Naam", gsLabNaam)
            IniFileAsbestIni.WriteString("Laboratorium", "Boorbedrijf", gsBoorbedrijfNaam)

            LABLOADED = -1
            IniFileAsbestIni.WriteString("General", "AlgemeneOpmerkingenOvernemen", gsAlgemeneOpmerkingenOvernemen)
            IniFileAsbestIni.WriteString("General", "OpmerkingenRuimteOvernemen", gsOpmerkingenRuimteOvernemen)
            IniFileAsbestIni.WriteString("General", "OpmerkingenObjectOvernemen", gsOpmerkingenObjectOvernemen)
            IniFileAsbestIni.WriteString("General", "VoorstelSaneringOvernemen", gsVoorstelSaneringOvernemen)
            IniFileAsbestIni.WriteString("General", "DubbeleMonsterNamenAccepteren", gsDubbeleMonsterNamenAccepteren)
            IniFileAsbestIni.WriteString("General", "ShowWebStatus", gsShowWebStatus)
            IniFileAsbestIni.WriteString("General", "ToonAnalyseResultatenVoorVM", gsToonAnalyseResultatenVoorVM)
            IniFileAsbestIni.WriteString("General", "VoortgangOpenenProject", gsVoortgangOpenenProject)
            IniFileAsbestIni.WriteString("General", "ValideerInvoerBijSluitenInventarisatie", gsValideerInvoerBijSluitenInventarisatie)
            IniFileAsbestIni.WriteString("General", "MeterkastkaartControleur", gsIsMeterkastkaartControleur)
            IniFileAsbestIni.WriteString("General", "Rapporteur", gsIsRapporteur)

            ' SMART
            loIniAsbestIni = New iniFile(gsDirConfig & "Asbest.ini")
            loIniAsbestIni.WriteString("SMART", "ApiKey", gsSmartApiKeyPersoonlijk)

            IniFileAsbestIni.WriteString("Email", "Algemeen_SMTP", gsEmailSMTP)
            IniFileAsbestIni.WriteString("Email", "Algemeen_SMTPPoort", gsEmailSMTPPort)
            IniFileAsbestIni.WriteString("Email", "Algemeen_Van", gsEmailVan)
            IniFileAsbestIni.WriteString("Email", "Algemeen_VanNaam", gsEmailVanNaam)
            IniFileAsbestIni.WriteString("Email", "UseSSL", gsEmailUseSSL)
            IniFileAsbestIni.WriteString("Email", "UseAuthentication", gsEmailUseAuthentication)
            IniFileAsbestIni.WriteString("Email", "CredentialsAccount", gsEmailCredentialsAccount)

            Dim lsPasswordString As String
            Dim lsPasswordStringOrg As String
            lsPasswordString = gsEmailCredentialsPassword
            lsPasswordStringOrg = lsPasswordString
            InitialiseerKeyEnIV("ENCRYPTION_KEY_PLACEHOLDER")
            ' The password is encrypted before writing. If encryption reports "ERROR", the
            ' unencrypted value is written instead, and ReadIni's decryption fallback then returns
            ' that stored text as is.
            lsPasswordString = Trim(VersleutelTekst(lsPasswordString))
            If lsPasswordString = "ERROR" Then lsPasswordString = lsPasswordStringOrg
            IniFileAsbestIni.WriteString("Email", "CredentialsPassword", lsPasswordString)


        Catch ex As Exception
            ' Writes done before the failure stay in the file, and the message names
            ' IniFileAsbestIni's file even when the failing write was to the SMART Asbest.ini.
            MessageBox.Show("Geen toegang tot " & IniFileAsbestIni.FileName, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Reloading restores derived values, such as the decrypted password and the BTW default,
        ' and reapplies the authentication switch-off rule.
        ReadIni("")
    End Sub

    ''' <summary>
    ''' Returns False, after telling the user, when the project folder does not exist. Otherwise the
    ''' result is whatever CheckDir reports for that folder.
    ''' </summary>
    Public Function ControleerMappen(ByVal lsModus As String) As Boolean
        ControleerMappen = True
        If ControleerMappen And Not Directory.Exists(gsDirProject) Then
            MessageBox.Show("De map voor het wegschrijven van de resultaten voor Asbest Rapportage '" & gsDirProject & "' is niet te vinden!" & vbCrLf & vbCrLf & _
               "Corrigeer dit en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ControleerMappen = False
        End If
        If ControleerMappen Then
            ' CheckDir is only reached when the existence check passed, so the user never gets
            ' both the message above and a CheckDir failure for the same call.
            If Not CheckDir(gsDirProject) Then ControleerMappen = False
        End If

    End Function

End Module
