' Loads the program-wide settings from ConfigAlgemeen.ini in the central configuration directory
' into shared fields of Algemeen. ReadIniAlgemeen first gives every field a default, then reads
' each key from the file and replaces any value outside its allowed set with that default. When
' the two status sections have no Active key, it writes default entries for them into the ini file
' and then reads them back into the StatusAdresComplex and StatusRuimteBronComplex arrays. If the
' file is missing, the defaults are kept. Any exception inside the main read block ends the whole
' read silently, so every field after the failing key keeps its default.
Imports RALVORIA.General
Partial Public Class Algemeen

    'Pad voor configuratie bestanden

    'Instellingen van formulieren

    'Adres/Complex.PanOverzichtStatus
    'Adres/Complex.RuimtePanRuimteBronStatus

    Public Sub ReadIniAlgemeen()

        'Defaults zetten, eindwaarden moeten altijd te programmeren zijn
        lsBackcolorVerplichtWerkvoorbereiding = "-10281"
        lsBackcolorVerplichtInventarisatie = "-10281"
        lsBackcolorVerplichtRapportage = "-10281"
        lsMeldingsformulierProjectcode = "0"
        lsMeldingsformulierOrdernummer = "0"
        lsShowMeldingFormulierNaLAVSMelding = "1" 'Default = 1
        lsMeldingsformulierDIAAantalIpvNamen = "0"

        ' An empty string means no exposure value is configured. These fields only receive a
        ' number when the whole Blootstelling block below parses.
        lsBlootstellingHechtgebondenMateriaal = ""
        lsBlootstellingHechtgebondenLucht = ""
        lsBlootstellingHechtgebondenKleef = ""
        lsBlootstellingHechtgebondenVeeg = ""
        lsBlootstellingNietHechtgebondenMateriaal = ""
        lsBlootstellingNietHechtgebondenLucht = ""
        lsBlootstellingNietHechtgebondenKleef = ""
        lsBlootstellingNietHechtgebondenVeeg = ""
        lsBlootstellingOnbekendMateriaal = ""
        lsBlootstellingOnbekendLucht = ""
        lsBlootstellingOnbekendKleef = ""
        lsBlootstellingOnbekendVeeg = ""
        lsBlootstellingMethodeBepalen = "1" 'Formule is standaard
        lsProjectCodeLong = "0"
        ' These numeric defaults match the fallbacks used after the range checks below: a room
        ' name length of 50, a code length of 15, a thumbnail size of 200 and a disk limit of 1.
        liRuimtenaamLengte = 50
        liComplexOverzichtCodeLengte = 15
        liThumbSize = 200
        ldKritischeGrensDiskRuimte = 1 'Gig
        lsBOnderzoekAdviesSetYesOptionAuto = "0"
        lsBonderzoekAdviesDisable0OptionSetting = "0"
        lsSelectInspectorSourceOfList = "1"
        lsDefaultMeetmethodeHoeveelheid = "2"
        ExtensieWordExportDocument = "1" 'Word
        BlootstellingsregistratieVoorNEN2991 = "1" 'Ja

        ' The read below resets this to SystemColors.HotTrack whenever GetColor fails or the key
        ' is empty.
        BackColorSelectedPanel = SystemColors.HotTrack

        PostcodeNLAPIKey = ""
        PostcodeNLAPISecret = ""
        PostcodeNLAPIKeyDecrypted = ""
        PostcodeNLAPISecretDecrypted = ""
        DefaultFontFamily = ""
        CompanyName = ""
        CompanyGCSID = ""
        LogoKisModus = "1"
        NVTRisicoBeoordeling = "0"

        ' ReDim to -1 leaves an empty array, so Count is 0 and the loader appends from index 0. A
        ' second call also drops the entries that an earlier call loaded.
        ReDim StatusAdresComplex(-1)
        StatusAdresComplexActive = ""
        ReDim StatusRuimteBronComplex(-1)
        StatusRuimteBronComplexActive = ""
        ComplexOverzichtToonBroncode = "0"
        ComplexBasisbronToewijzenBijEersteKlik = "1"
        ComplexBasisbronToewijzenBijEersteKlikOokFoto = "0"
        ComplexExtraVeldenBronOpAdresPagina = "1"
        ComplexToewijzenGegevensBasisBronAanOnderliggende = "1"

        SmartApiKey = ""
        SmartAddAliasToProductSpecification = "0"
        SmartOpmaakProjectnaam = "1"
        SmartHoeveelhedenOptellenVoorBronnummer = "1"
        SmartHoeveelhedenOptellenVoorAdressenMetBronInComplex = "1"
        SmartCertificaatNummerLab = "1"
        SmartVoorloperBroncode = ""
        SmartBepaalGelijkwaardigeBronnen = "1"
        SmartBepaalGelijkwaardigeBronnenToetsAnalyses = "1"
        SmartToelichtingRisicoKlassenOvernemen = "1"
        VerplichtOokVeldenBasisBron = "0"

        ' lsDirConfigCentraal is joined to the file name with no separator, so it must already end
        ' with one. The same holds for ConfigAlgemeen.ini below.
        SaveLocationFile = lsDirConfigCentraal & "ConfigOpslaglocaties.ini"
        ArchiveerAlternatieveLocatieModus = "0" 'Default= 0 Gewoon archiefbestand naast project, 1= apare kopie naar deze locatie
        ArchiveerStandaardMap = ""

        SaveLocationModus = "0"
        SaveLocationMoveProjectFolders = "0"

        'ini file inlezen

        Dim lsTmp As String
        Dim liCount As Integer
        Dim llOK As Boolean
        Dim objIniFile As iniFile
        Try
            ' If the constructor throws, the exception is swallowed and objIniFile stays Nothing
            ' when the next line runs.
            objIniFile = New iniFile(lsDirConfigCentraal & "ConfigAlgemeen.ini")
        Catch ex As System.Exception
        End Try

        ' When the file is absent, the method returns here with only the defaults set, and nothing
        ' is written to disk.
        If Not System.IO.File.Exists(objIniFile.FileName) Then Exit Sub

        ' The Catch at the end of this block has no handler. A failure at any key stops the read
        ' there, and all later settings keep their defaults from the top of the method.
        Try
            'Verplichte velden
            lsBackcolorVerplichtWerkvoorbereiding = objIniFile.GetAppSetting("VerplichteVelden", "AchtergrondkleurVerplichtWerkvoorbereiding", "-10281")
            lsBackcolorVerplichtInventarisatie = objIniFile.GetAppSetting("VerplichteVelden", "AchtergrondkleurVerplichtInventarisatie", "-10281")
            lsBackcolorVerplichtRapportage = objIniFile.GetAppSetting("VerplichteVelden", "AchtergrondkleurVerplichtRapportage", "-10281")
            'Meldingsformulier
            lsMeldingsformulierProjectcode = objIniFile.GetAppSetting("Meldingsformulier", "OpnemenProjectcode", "0")
            lsMeldingsformulierOrdernummer = objIniFile.GetAppSetting("Meldingsformulier", "OpnemenOrdernummer", "0")
            lsShowMeldingFormulierNaLAVSMelding = objIniFile.GetAppSetting("Meldingsformulier", "ShowMeldingFormulierNaLAVSMelding", "1")
            lsMeldingsformulierDIAAantalIpvNamen = objIniFile.GetAppSetting("Meldingsformulier", "NrDIAisoNames", "0")
            ' CInt throws on empty or non-numeric text, which lands in the inner Catch. The fields
            ' before the bad key keep their parsed values, and the rest keep "". For example, if
            ' BlootstellingHechtgebondenLucht is empty, Materiaal gets its number but Lucht and
            ' every later key stay "". MethodeBepalen also keeps "1" from the defaults.
            Try
                ' Going through CInt and back to a string stores normalised integer text, so a
                ' value such as " 3 " is stored as "3".
                lsBlootstellingHechtgebondenMateriaal = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingHechtgebondenMateriaal", "")).ToString
                lsBlootstellingHechtgebondenLucht = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingHechtgebondenLucht", "")).ToString
                lsBlootstellingHechtgebondenKleef = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingHechtgebondenKleef", "")).ToString
                lsBlootstellingHechtgebondenVeeg = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingHechtgebondenVeeg", "")).ToString
                lsBlootstellingNietHechtgebondenMateriaal = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingNietHechtgebondenMateriaal", "")).ToString
                lsBlootstellingNietHechtgebondenLucht = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingNietHechtgebondenLucht", "")).ToString
                lsBlootstellingNietHechtgebondenKleef = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingNietHechtgebondenKleef", "")).ToString
                lsBlootstellingNietHechtgebondenVeeg = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingNietHechtgebondenVeeg", "")).ToString
                lsBlootstellingOnbekendMateriaal = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingOnbekendMateriaal", "")).ToString
                lsBlootstellingOnbekendLucht = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingOnbekendLucht", "")).ToString
                lsBlootstellingOnbekendKleef = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingOnbekendKleef", "")).ToString
                lsBlootstellingOnbekendVeeg = CInt(objIniFile.GetAppSetting("Blootstelling", "BlootstellingOnbekendVeeg", "")).ToString
                lsBlootstellingMethodeBepalen = objIniFile.GetAppSetting("Blootstelling", "MethodeBepalen", "")
                ' A missing MethodeBepalen is written back to the ini as "1", so the file records
                ' the method that is in use. This write only happens if all twelve exposure values
                ' above parsed.
                If lsBlootstellingMethodeBepalen = "" Then
                    lsBlootstellingMethodeBepalen = "1"
                    objIniFile.WriteString("Blootstelling", "MethodeBepalen", lsBlootstellingMethodeBepalen)
                End If
                ' Only "1" and "2" are kept. Any other value falls back to "1" in memory, but the
                ' file keeps its original text.
                If lsBlootstellingMethodeBepalen <> "1" And lsBlootstellingMethodeBepalen <> "2" Then
                    lsBlootstellingMethodeBepalen = "1"
                End If
            Catch ex As System.Exception
            End Try
            'Algemeen
            lsProjectCodeLong = objIniFile.GetAppSetting("General", "ProjectCodeLong", "0")
            ' The field is reset before parsing, so a CInt failure leaves 50 in place.
            liRuimtenaamLengte = 50
            Dim ldTemp As String = CorrigeerDecimaal(objIniFile.GetAppSetting("General", "RuimtenaamLong", "50"))
            Try
                liRuimtenaamLengte = CInt(ldTemp)
            Catch ex As System.Exception
            End Try
            ' The accepted range is 10 to 1000. For example, "5" or "2000" both become 50.
            If liRuimtenaamLengte < 10 Or liRuimtenaamLengte > 1000 Then liRuimtenaamLengte = 50
            ' If the value cannot be parsed, this 50 is left in place. It lies outside the range 5
            ' to 20, so the check below turns it into 15.
            liComplexOverzichtCodeLengte = 50
            ldTemp = CorrigeerDecimaal(objIniFile.GetAppSetting("General", "ComplexOverzichtCode", "15"))
            Try
                liComplexOverzichtCodeLengte = CInt(ldTemp)
            Catch ex As System.Exception
            End Try
            ' The accepted range is 5 to 20. For example, a value of 25 becomes 15.
            If liComplexOverzichtCodeLengte < 5 Or liComplexOverzichtCodeLengte > 20 Then liComplexOverzichtCodeLengte = 15
            liThumbSize = 200
            ldTemp = CorrigeerDecimaal(objIniFile.GetAppSetting("General", "ThumbSize", "200"))
            Try
                liThumbSize = CInt(ldTemp)
            Catch ex As System.Exception
            End Try
            ' The accepted range is 99 to 1000. For example, 50 becomes 200, while 99 is kept.
            If liThumbSize < 99 Or liThumbSize > 1000 Then liThumbSize = 200
            ' Only a lower bound applies here. Values below 0.5, including 0 and negative numbers,
            ' become 1, and any larger number is kept as read.
            ldTemp = CorrigeerDecimaal(objIniFile.GetAppSetting("General", "KritischeGrensDiskRuimte", "1"))
            ldKritischeGrensDiskRuimte = 1
            Try
                ldKritischeGrensDiskRuimte = CDbl(ldTemp)
            Catch ex As System.Exception
            End Try
            If ldKritischeGrensDiskRuimte < 0.5 Then ldKritischeGrensDiskRuimte = 1
            lsBOnderzoekAdviesSetYesOptionAuto = objIniFile.GetAppSetting("General", "BOnderzoekAdviesSetYesOptionAuto", "0")
            lsBonderzoekAdviesDisable0OptionSetting = objIniFile.GetAppSetting("General", "BOnderzoekAdviesDisable0OptionSetting", "0")
            lsSelectInspectorSourceOfList = objIniFile.GetAppSetting("General", "SelectInspectorSourceOfList", "1")
            lsDefaultMeetmethodeHoeveelheid = objIniFile.GetAppSetting("General", "DefaultMeetmethodeHoeveelheid", "2")
            ' Only "1" and "3" are kept. Every other value, including an empty one, becomes "2".
            If lsDefaultMeetmethodeHoeveelheid <> "1" And lsDefaultMeetmethodeHoeveelheid <> "3" Then lsDefaultMeetmethodeHoeveelheid = "2"
            BlootstellingsregistratieVoorNEN2991 = objIniFile.GetAppSetting("General", "BlootstellingsregistratieVoorNEN2991", "1")
            ' Only "0" or "1" survive. Anything else, for example "ja", becomes "1".
            If BlootstellingsregistratieVoorNEN2991 <> "1" And BlootstellingsregistratieVoorNEN2991 <> "0" Then BlootstellingsregistratieVoorNEN2991 = "1"
            ' An empty or unreadable colour fails the llOK check and falls back to HotTrack. llOK
            ' starts as False, so this fallback also happens if GetColor throws before setting it.
            lsTmp = objIniFile.GetAppSetting("General", "BackColorSelectedPhotoPanel", "")
            BackColorSelectedPanel = SystemColors.HotTrack
            Try
                BackColorSelectedPanel = gsRALVORIAGeneral.GetColor(lsTmp, llOK)
            Catch ex As System.Exception
            End Try
            If Not llOK Then
                BackColorSelectedPanel = SystemColors.HotTrack
            End If
            ExtensieWordExportDocument = objIniFile.GetAppSetting("Word", "Extension", "1")
            ' Only "2" selects the alternative extension. Every other value becomes "1".
            If ExtensieWordExportDocument <> "2" Then
                ExtensieWordExportDocument = "1"
            End If
            PostcodeNLAPIKey = objIniFile.GetAppSetting("PostcodeNL_API", "Key", "")
            PostcodeNLAPISecret = objIniFile.GetAppSetting("PostcodeNL_API", "Secret", "")
            ' The key and secret are stored as read. The decrypted copies are cleared here, so no
            ' value from an earlier call survives a re-read.
            PostcodeNLAPIKeyDecrypted = ""
            PostcodeNLAPISecretDecrypted = ""
            DefaultFontFamily = objIniFile.GetAppSetting("General", "DefaultFontFamily", "Microsoft Sans Serif")
            ' Both a missing key and a key present with empty text end up as the named font.
            If DefaultFontFamily = "" Then DefaultFontFamily = "Microsoft Sans Serif"
            LogoKisModus = objIniFile.GetAppSetting("General", "LogoKisModus", "1")
            ' Only "2" is kept. Anything else becomes "1".
            If LogoKisModus <> "2" Then LogoKisModus = "1"
            CompanyName = objIniFile.GetAppSetting("General", "CompanyName", "")
            CompanyGCSID = objIniFile.GetAppSetting("General", "CompanyID", "")
            NVTRisicoBeoordeling = objIniFile.GetAppSetting("General", "NVTRisicoBeoordeling", "0")

            ' An empty Active value means the section is not set up yet. The defaults written
            ' below fill Code, Value, BackColor and Report for entries 1 to 3. Any existing keys
            ' with those names are overwritten.
            StatusAdresComplexActive = objIniFile.GetString("StatusAdresComplex", "Active", "")
            If StatusAdresComplexActive = "" Then
                StatusAdresComplexActive = "1"
                objIniFile.WriteString("StatusAdresComplex", "Active", StatusAdresComplexActive)
                objIniFile.WriteString("StatusAdresComplex", "Code1", "NietToegankelijk")
                objIniFile.WriteString("StatusAdresComplex", "Value1", "Niet toegankelijk")
                objIniFile.WriteString("StatusAdresComplex", "BackColor1", "237,28,36")
                objIniFile.WriteString("StatusAdresComplex", "Report1", "Niet toegankelijk")
                objIniFile.WriteString("StatusAdresComplex", "Code2", "AfgerondGeenBronnen")
                objIniFile.WriteString("StatusAdresComplex", "Value2", "Afgerond, geen bronnen")
                objIniFile.WriteString("StatusAdresComplex", "BackColor2", "132,255,132")
                objIniFile.WriteString("StatusAdresComplex", "Report2", "Afgerond, geen bronnen")
                objIniFile.WriteString("StatusAdresComplex", "Code3", "AfgerondBronnen")
                objIniFile.WriteString("StatusAdresComplex", "Value3", "Afgerond, bronnen")
                objIniFile.WriteString("StatusAdresComplex", "BackColor3", "255,132,132")
                objIniFile.WriteString("StatusAdresComplex", "Report3", "Afgerond, bronnen")
            End If
            ' Any Active value other than "1", such as "0", leaves the array empty, which turns
            ' the statuses off.
            If StatusAdresComplexActive = "1" Then
                liCount = 0
                ' Entries are read from index 1 upward and stop at the first index missing either
                ' Code or Value. With the three default entries, index 4 is empty and the loop
                ' ends with three statuses. A gap such as a missing Code2 hides Code3 and
                ' everything after it.
                Do
                    liCount = liCount + 1
                    Dim objCode As String = objIniFile.GetString("StatusAdresComplex", "Code" & liCount.ToString, "")
                    Dim objValue As String = objIniFile.GetString("StatusAdresComplex", "Value" & liCount.ToString, "")
                    Dim objColor As String = objIniFile.GetString("StatusAdresComplex", "BackColor" & liCount.ToString, "")
                    If objValue = "" Or objCode = "" Then
                        Exit Do
                    End If
                    Dim llOk2 As Boolean = True
                    ' The parsed colour is used only as a check. An entry whose BackColor does not
                    ' parse is skipped, but counting continues, so later entries still load. The
                    ' text form is what gets stored.
                    Dim lobjColor As Color = gsRALVORIAGeneral.GetColor(objColor, llOk2)
                    If llOk2 Then
                        Dim liLen As Integer = StatusAdresComplex.Count
                        ' The array grows by one element for each accepted entry, so its indexes
                        ' stay contiguous, unlike the ini numbering when entries are skipped.
                        ReDim Preserve StatusAdresComplex(liLen)
                        With StatusAdresComplex(liLen)
                            .Name = objValue
                            .Code = objCode
                            .Color = objColor
                            ' If ReportN is missing, the report text falls back to the display
                            ' value.
                            .ReportText = objIniFile.GetString("StatusAdresComplex", "Report" & liCount.ToString, objValue)
                        End With
                    End If
                Loop
            End If
            ' This follows the same setup and loading rules as StatusAdresComplex above, but with
            ' two default entries.
            StatusRuimteBronComplexActive = objIniFile.GetString("StatusRuimteBronComplex", "Active", "")
            If StatusRuimteBronComplexActive = "" Then
                StatusRuimteBronComplexActive = "1"
                objIniFile.WriteString("StatusRuimteBronComplex", "Active", StatusRuimteBronComplexActive)
                objIniFile.WriteString("StatusRuimteBronComplex", "Code1", "Afgerond")
                objIniFile.WriteString("StatusRuimteBronComplex", "Value1", "Afgerond")
                objIniFile.WriteString("StatusRuimteBronComplex", "BackColor1", "132,255,132")
                objIniFile.WriteString("StatusRuimteBronComplex", "Report1", "Afgerond")
                objIniFile.WriteString("StatusRuimteBronComplex", "Code2", "NietAfgerond")
                objIniFile.WriteString("StatusRuimteBronComplex", "Value2", "Nog niet afgerond")
                objIniFile.WriteString("StatusRuimteBronComplex", "BackColor2", "255,132,132")
                objIniFile.WriteString("StatusRuimteBronComplex", "Report2", "Nog niet afgerond")
            End If
            If StatusRuimteBronComplexActive = "1" Then
                liCount = 0
                Do
                    liCount = liCount + 1
                    Dim objCode As String = objIniFile.GetString("StatusRuimteBronComplex", "Code" & liCount.ToString, "")
                    Dim objValue As String = objIniFile.GetString("StatusRuimteBronComplex", "Value" & liCount.ToString, "")
                    Dim objColor As String = objIniFile.GetString("StatusRuimteBronComplex", "BackColor" & liCount.ToString, "")
                    If objValue = "" Or objCode = "" Then
                        Exit Do
                    End If
                    Dim llOk2 As Boolean = True
                    Dim lobjColor As Color = gsRALVORIAGeneral.GetColor(objColor, llOk2)
                    If llOk2 Then
                        Dim liLen As Integer = StatusRuimteBronComplex.Count
                        ReDim Preserve StatusRuimteBronComplex(liLen)
                        With StatusRuimteBronComplex(liLen)
                            .Name = objValue
                            .Code = objCode
                            .Color = objColor
                            .ReportText = objIniFile.GetString("StatusRuimteBronComplex", "Report" & liCount.ToString, objValue)
                        End With
                    End If
                Loop
            End If
            ComplexOverzichtToonBroncode = "0"
            ComplexOverzichtToonBroncode = objIniFile.GetAppSetting("Complex", "OverzichtToonBroncode", "0")
            ' Only "1" turns this on. Every other value becomes "0".
            If ComplexOverzichtToonBroncode <> "1" Then
                ComplexOverzichtToonBroncode = "0"
            End If
            ' These three values are used as read, with no check against a set of allowed codes.
            ComplexBasisbronToewijzenBijEersteKlik = objIniFile.GetAppSetting("Complex", "BasisbronToewijzenBijEersteKlik", "1")
            ComplexBasisbronToewijzenBijEersteKlikOokFoto = objIniFile.GetAppSetting("Complex", "BasisbronToewijzenBijEersteKlikFoto", "0")
            ComplexExtraVeldenBronOpAdresPagina = objIniFile.GetAppSetting("Complex", "ExtraVeldenBronOpAdresPagina", "1")
            VerplichtOokVeldenBasisBron = objIniFile.GetAppSetting("Complex", "VerplichtOokVeldenBasisBron", "0")
            ' Only "1" is kept. Anything else becomes "0".
            If VerplichtOokVeldenBasisBron <> "1" Then
                VerplichtOokVeldenBasisBron = "0"
            End If
            ComplexToewijzenGegevensBasisBronAanOnderliggende = objIniFile.GetAppSetting("Complex", "ToewijzenGegevensBasisBronAanOnderliggende", "1")
            ' The allowed codes are "0", "1" and "2". Any other value becomes "1".
            If ComplexToewijzenGegevensBasisBronAanOnderliggende <> "0" AndAlso ComplexToewijzenGegevensBasisBronAanOnderliggende <> "2" Then
                ComplexToewijzenGegevensBasisBronAanOnderliggende = "1"
            End If

            SmartApiKey = objIniFile.GetAppSetting("SMART", "ApiKey", "")
            SmartAddAliasToProductSpecification = objIniFile.GetAppSetting("SMART", "AddAliasToProductSpecification", "0")
            ' Only "1" is kept. Anything else becomes "0".
            If SmartAddAliasToProductSpecification <> "1" Then
                SmartAddAliasToProductSpecification = "0"
            End If
            SmartOpmaakProjectnaam = objIniFile.GetAppSetting("SMART", "OpmaakProjectnaam", "1")
            ' The allowed codes are "1", "2" and "3". For example, "4" becomes "1".
            If SmartOpmaakProjectnaam <> "2" And SmartOpmaakProjectnaam <> "3" Then
                SmartOpmaakProjectnaam = "1"
            End If
            SmartHoeveelhedenOptellenVoorBronnummer = objIniFile.GetAppSetting("SMART", "HoeveelhedenOptellenVoorBronnummer", "1")
            ' Only "0" switches this off. Every other value, including text, becomes "1". The next
            ' check uses the same rule.
            If SmartHoeveelhedenOptellenVoorBronnummer <> "0" Then
                SmartHoeveelhedenOptellenVoorBronnummer = "1"
            End If
            SmartHoeveelhedenOptellenVoorAdressenMetBronInComplex = objIniFile.GetAppSetting("SMART", "HoeveelhedenOptellenVoorAdressenMetBronInComplex", "1")
            If SmartHoeveelhedenOptellenVoorAdressenMetBronInComplex <> "0" Then
                SmartHoeveelhedenOptellenVoorAdressenMetBronInComplex = "1"
            End If
            SmartCertificaatNummerLab = objIniFile.GetAppSetting("SMART", "CertificaatNummerLab", "1")
            ' The allowed codes are "1" to "4". Anything else becomes "1".
            If SmartCertificaatNummerLab <> "2" And SmartCertificaatNummerLab <> "3" And SmartCertificaatNummerLab <> "4" Then
                SmartCertificaatNummerLab = "1" 'Certificaatnummer LV = 1
            End If
            ' The prefix is stored as read and may be empty.
            SmartVoorloperBroncode = objIniFile.GetAppSetting("SMART", "VoorloperBroncode", "")
            ' Like the other SMART yes/no flags, only "0" switches this off. Everything else is
            ' treated as "1".
            SmartBepaalGelijkwaardigeBronnen = objIniFile.GetAppSetting("SMART", "BepaalGelijkwaardigeBronnen", "1")
            If SmartBepaalGelijkwaardigeBronnen <> "0" Then
                SmartBepaalGelijkwaardigeBronnen = "1" 'Ja (default)
            End If
            SmartBepaalGelijkwaardigeBronnenToetsAnalyses = objIniFile.GetAppSetting("SMART", "BepaalGelijkwaardigeBronnenToetsAnalyses", "1")
            If SmartBepaalGelijkwaardigeBronnenToetsAnalyses <> "0" Then
                SmartBepaalGelijkwaardigeBronnenToetsAnalyses = "1" 'Ja (default)
            End If
            SmartToelichtingRisicoKlassenOvernemen = objIniFile.GetAppSetting("SMART", "ToelichtingRisicoKlassenOvernemen", "1")
            ' The allowed codes are "0", "1" and "2". Anything else becomes "1".
            If SmartToelichtingRisicoKlassenOvernemen <> "0" AndAlso SmartToelichtingRisicoKlassenOvernemen <> "2" Then
                SmartToelichtingRisicoKlassenOvernemen = "1" 'Alle velden (default)
            End If

            ' These flags are only ever set to True here. A value of "0" leaves each flag as it
            ' was before the call.
            lsTmp = objIniFile.GetAppSetting("KIS", "OpdrachtgeverGebruikContactpersoonEmailTelefoon", "0")
            If lsTmp <> "0" Then
                lbKisOpdrCPEmail = True
            End If
            lsTmp = objIniFile.GetAppSetting("KIS", "EigenaarGebruikContactpersoonEmailTelefoon", "0")
            If lsTmp <> "0" Then
                lbKisEignrCPEmail = True
            End If

        Catch
        End Try

    End Sub

End Class
