' Checks the program's license at startup and turns the licensed user code into feature flags held
' in module-wide globals. BBICryptolicensing picks a license name and validation key from two
' inputs: whether a marker file exists in the central config folder, and the key choice passed in.
' It hands these, with path settings, to a CryptoLicensingClass instance and reads back a result
' string. That string decides whether the call returns quietly, shows a message, opens the
' LicentieInfo dialog or ends the process. Once a user code is known, characters at fixed
' positions in it set the flags, and HideSplash clears the startup splash before each message box.
Imports System.IO
Imports System.Text

Imports RALVORIA.Applications
Imports LogicNPLicensing
Partial Module Opstarten

    ''' <summary>
    ''' lbLicentieCheckOK is the only result handed back; it becomes True only at the end of the
    ''' flag parsing, so every early exit and the fout1 path leave it False. lbShowMessage False is
    ''' the silent startup mode; lsGebruikKey "2" selects the alternate validation keys and also
    ''' changes how a silent failure is handled.
    ''' </summary>
    Public Sub BBICryptolicensing(ByVal lbShowMessage As Boolean, ByRef lbLicentieCheckOK As Boolean, ByVal lsGebruikKey As String)
        Dim idPeriod As LogicNPLicensing.CryptoLicense
        If gbMakeDataDump = True Then
            ToDump("")
        End If
        If gbMakeDataDump = True Then
            ToDump("START BBICRYPTOLICENSING " & lsGebruikKey)
        End If
        lbLicentieCheckOK = False

        Dim lCryptoLic As New CryptoLicensingClass
        Dim lResultText As String
        Dim loDialog As LicentieInfo

        ' The license check runs only while no user code is known; when gsCopyProtectionUser is
        ' already filled, validation is skipped and only the flags below are derived from it.
        If gsCopyProtectionUser = "" Then

            Dim lsValideLicentieNaam As String
            Dim lsValidatieSleutel As String
            Dim lsValidatieSleutelFloatingLicense As String
            Dim lsValideLicentieNaamLengte As Integer
            Dim lsLicenseSettingsFilePath As String
            Dim lsLicenseFilePath As String
            Dim liRetval As Long
            ' The presence of this marker file, not its contents, selects the separate license set
            ' here; the same file is read again further down to supply the user code.
            If File.Exists(gsDirConfigCentraal & "LICENSERAPBYOFF.txt") Then
                'aparte licentie (ASBESTOF)
                If gbMakeDataDump Then Call ToDump("BBICRYPTOLICENSING via " & gsDirConfigCentraal & "LICENSERAPBYOFF.txt")
                lsValideLicentieNaam = "ASBESTOF"
                lsValideLicentieNaamLengte = Len(lsValideLicentieNaam)
                ' Any lsGebruikKey other than exactly "2", including an empty string, takes the
                ' default key.
                If lsGebruikKey = "2" Then
                    lsValidatieSleutel = "<VALIDATION_KEY_ASBESTOF_2>"
                Else
                    lsValidatieSleutel = "<VALIDATION_KEY_ASBESTOF>"
                End If
                lsLicenseFilePath = "LCASBESTOF"
                lsLicenseSettingsFilePath = "%AppDomainAppPath%App_Data\settings_ASBESTOF.xml"
            Else
                lsValideLicentieNaam = "ASBESTRP"
                If lsGebruikKey = "2" Then
                    lsValidatieSleutel = "<VALIDATION_KEY_ASBESTRP_2>"
                Else
                    lsValidatieSleutel = "<VALIDATION_KEY_ASBESTRP>"
                End If
                lsLicenseFilePath = "LCASBESTRP"
                lsLicenseSettingsFilePath = "%AppDomainAppPath%App_Data\settings_ASBESTRP.xml"
            End If
            lsValideLicentieNaamLengte = Len(lsValideLicentieNaam)
            ' The floating-license key is always the same value as the validation key chosen
            ' above.
            lsValidatieSleutelFloatingLicense = lsValidatieSleutel

            Dim lCryptoLicentie As New CryptoLicensingClass
            lCryptoLicentie.Activation = "<CRYPTOLICENSING_ACTIVATION_KEY>"
            With lCryptoLicentie
                .SoftwareName = gsSoftwareNaam
                .ValidationKey = lsValidatieSleutel
                .LicenseName = lsValideLicentieNaam
                .LicenseNameLength = lsValideLicentieNaamLengte
                Dim sPath As StringBuilder = New StringBuilder(300)
                ' The folder found here is also kept in the global gsVistaSafeLicensePath, not
                ' only passed to the license class.
                liRetval = SHGetFolderPath(IntPtr.Zero, 35, IntPtr.Zero, 0, sPath) ' CSIDL_COMMON_APPDATA
                gsVistaSafeLicensePath = ProperPath(sPath.ToString())

                .VistaSafeLicensePath = gsVistaSafeLicensePath
                .LicenceServiceURLPath = gsDirProgram
                .ValidationKeyFloatingLicense = lsValidatieSleutelFloatingLicense
                .LicenseServiceSettingsFilePath = lsLicenseSettingsFilePath
                .LicenseServiceQueryCode = lsLicenseFilePath
                ' Reset to "0" before each check; the fout1 path changes it to "2", so after a
                ' failed check it reads "2" rather than "0".
                gsFlagLicentieAanpassen = "0"
                ' The result text is the only outcome this method inspects: the branches below
                ' test its prefix, "OK", "OK|A", "OK|B|" or one of the ERROR values.
                lResultText = .BBICryptolicensingSub(gsSerienumLicentie, gsCopyProtectionUser, idPeriod)
                gsLicenseMaxActivations = .GetMaxActivations
                ' An empty machine code from the class never overwrites the global, so a later
                ' call can still fill it.
                If gsCryptoLicenceMachinecode = "" Then 'alleen bij de  eerste aanroep de code ophalen (tbv datadump)
                    If .CryptoLicenceMachinecode <> "" Then
                        gsCryptoLicenceMachinecode = .CryptoLicenceMachinecode
                    End If
                End If
            End With


            ' In silent mode any result not starting with "OK" fails the check without a message;
            ' with key "2" the license is released instead and End stops the whole process at
            ' once, so the caller never regains control.
            If lbShowMessage = False Then 'opstarten gebruiker
                If lResultText.StartsWith("OK") = False Then
                    If lsGebruikKey <> "2" Then
                        lbLicentieCheckOK = False
                        Exit Sub
                    Else
                        lCryptoLic.ReleaseLicense()
                        End
                    End If
                End If
            Else
                ' With messages on, each known error shows text and then either jumps to fout1,
                ' which shows the LicentieInfo dialog and returns with the check failed, or
                ' releases the license and ends the process. The two date errors and
                ' ERROR_MAXGEBRUIKERS end the process; the other errors go to fout1.
                If lResultText.StartsWith("ERROR1|") Then
                    Dim lsFout As String
                    HideSplash()
                    ' A code not matched by any Case below is shown in the message exactly as
                    ' GetField returned it.
                    lsFout = GetField(lResultText, 2)
                    Select Case lsFout
                        Case "0" : lsFout = "License file not found or invalid"
                        Case "1" : lsFout = "Incompatible options in license"
                        Case "2" : lsFout = "Date rollback"
                        Case "3" : lsFout = "Debugger not allowed"
                        Case "4" : lsFout = "Remote session not allowed"
                        Case "5" : lsFout = "Machinecode invalid"
                        Case "7" : lsFout = "'No code in CRY file'" ' Activeren of zonder licentiebestand
                    End Select
                    MessageBox.Show(TEKST(3026) & lsFout & "). " & TEKST(961) & _
                        Environment.NewLine & Environment.NewLine & TEKST(191) & " " & gsVersie,
                        gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    GoTo fout1

                ElseIf lResultText = "ERROR2" Then
                    HideSplash()
                    MessageBox.Show(TEKST(3026) & " licentienummer niet te bepalen). " & TEKST(961) & _
                        Environment.NewLine & Environment.NewLine & TEKST(191) & " " & gsVersie,
                        gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    GoTo fout1

                ElseIf lResultText = "ERROR_LEP" Then
                    HideSplash()
                    MessageBox.Show(TEKST(963) & Environment.NewLine & TEKST(191) & " " & gsVersie & " (LEP)",
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo fout1
                ElseIf lResultText = "ERROR_LDP_DATUMFOUT" Then
                    HideSplash()
                    ' A date problem is treated as fatal: after the warning the license is
                    ' released and the process ends rather than offering the license dialog.
                    MessageBox.Show(TEKST(964) & Environment.NewLine & TEKST(191) & " " & gsVersie,
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    lCryptoLic.ReleaseLicense()
                    End

                ElseIf lResultText = "ERROR_LDP_GEBLOKKEERD" Then
                    HideSplash()
                    MessageBox.Show(TEKST(963) & Environment.NewLine & TEKST(191) & " " & gsVersie & " (LDP)",
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo fout1
                ElseIf lResultText = "ERROR_EDP_DATUM" Then
                    HideSplash()
                    MessageBox.Show(TEKST(964) & Environment.NewLine & TEKST(191) & " " & gsVersie,
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    lCryptoLic.ReleaseLicense()
                    End
                ElseIf lResultText = "ERROR_EDP_GEBLOKKEERD" Then
                    HideSplash()
                    MessageBox.Show(TEKST(963) & Environment.NewLine & TEKST(191) & " " & gsVersie,
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo fout1

                ElseIf lResultText.StartsWith("ERROR_NETLIMITFOUT|") Then
                    Dim lsDetail As String
                    HideSplash()
                    ' Details other than "2" and "3" are shown as returned.
                    lsDetail = GetField(lResultText, 2)
                    Select Case lsDetail
                        Case "2"
                            lsDetail = "'URL not given'"
                        Case "3"
                            lsDetail = "'Maximum number of users exceeded'"
                    End Select
                    MessageBox.Show(TEKST(965) & " " & lsDetail & Environment.NewLine & TEKST(191) & " " & gsVersie,
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo fout1

                ElseIf lResultText = "ERROR_MAXGEBRUIKERS" Then
                    HideSplash()
                    MessageBox.Show(TEKST(966),
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    lCryptoLic.ReleaseLicense()
                    End
                ElseIf lResultText.StartsWith("OK|A") Then
                    ' Both OK variants only inform the user and fall through, so the check still
                    ' continues to the flag parsing and succeeds.
                    HideSplash()
                    MessageBox.Show(TEKST(967),
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf lResultText.StartsWith("OK|B|") Then
                    HideSplash()
                    ' The third field of an "OK|B|" result is shown between two texts.
                    MessageBox.Show(TEKST(968) & " " & GetField(lResultText, 3) & " " & TEKST(969),
                                    gsSoftwareNaam,
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If


            ' When the marker file exists, its first line becomes the user code, replacing any
            ' value gsCopyProtectionUser holds; an empty first line leaves that value as it was.
            If File.Exists(gsDirConfigCentraal & "LICENSERAPBYOFF.txt") Then
                Dim fsSR As New FileStream(gsDirConfigCentraal & "LICENSERAPBYOFF.txt", FileMode.Open)
                Dim lsRead As New System.IO.StreamReader(fsSR, System.Text.Encoding.Default)
                Dim larTekst() As String
                ' Lines are split on CR+LF only, so a file with bare LF line endings yields one
                ' element holding the whole text, and all of it becomes the user code.
                larTekst = Split(lsRead.ReadToEnd, vbCrLf)
                lsRead.Close()
                fsSR.Close()
                If IsNothing(larTekst) = False Then
                    If larTekst.Length > 0 Then
                        If larTekst(0) <> "" Then
                            gsCopyProtectionUser = larTekst(0)
                        End If
                    End If
                End If
            End If

        End If

        ' Each flag is one character at a fixed index of the user code, and a flag whose index
        ' lies past the end keeps the value it had before this call. For example, "1010" sets
        ' gbACWM True, gsDetectAanmeldingFlag "0", gsLAVSExportFlag "1" and
        ' gsBlootstellingsregistratieFlag "0", leaving the rest untouched.
        If gsCopyProtectionUser <> "" Then
            ' Only gbACWM looks at the trimmed code; the later flags index the untrimmed string,
            ' so a leading space shifts all of them by one.
            If Mid(Trim(gsCopyProtectionUser), 1, 1) = "1" Then
                gbACWM = True
            Else
                gbACWM = False
            End If

            If gsCopyProtectionUser.Length > 1 Then
                gsDetectAanmeldingFlag = gsCopyProtectionUser.Substring(1, 1)
            End If

            If gsCopyProtectionUser.Length > 2 Then
                gsLAVSExportFlag = gsCopyProtectionUser.Substring(2, 1)
            End If

            If gsCopyProtectionUser.Length > 3 Then
                gsBlootstellingsregistratieFlag = gsCopyProtectionUser.Substring(3, 1)
            End If

            If gsCopyProtectionUser.Length > 4 Then
                gsFlagMarker = gsCopyProtectionUser.Substring(4, 1)
            End If

            If gsCopyProtectionUser.Length > 5 Then
                gsFlagAPEX = gsCopyProtectionUser.Substring(5, 1)
            End If

            If gsCopyProtectionUser.Length > 6 Then
                gsFlagFibrecount = gsCopyProtectionUser.Substring(6, 1)
            End If

            If gsCopyProtectionUser.Length > 8 Then
                gsFlagMileStones = gsCopyProtectionUser.Substring(8, 1)
            End If

            If gsCopyProtectionUser.Length > 9 Then
                gsFlagPostcodeNLAPI = gsCopyProtectionUser.Substring(9, 1)
            End If

            If gsCopyProtectionUser.Length > 10 Then
                gsFlagMarkerPlus = gsCopyProtectionUser.Substring(10, 1)
            End If

            If gsCopyProtectionUser.Length > 11 Then
                gsFlagTimewax = gsCopyProtectionUser.Substring(11, 1)
            End If

            If gsCopyProtectionUser.Length > 12 Then
                gsFlagQRDownload = gsCopyProtectionUser.Substring(12, 1)
            End If

            If gsCopyProtectionUser.Length > 13 Then
                gsFlagSMARTKoppeling = gsCopyProtectionUser.Substring(13, 1)
            End If
            If gsCopyProtectionUser.Length > 14 Then
                gsFlagComplexmatrixExport = gsCopyProtectionUser.Substring(14, 1)
            End If

            gsFlagComplexmatrixExport = "0" ' complexmatrix pas in versie 4.1. uitfaseren.

        End If
        ' Reached when the check was skipped, passed silently, or produced any result not routed
        ' to fout1 or End above.
        lbLicentieCheckOK = True
        Exit Sub
fout1:
        ' fout1 is only reached by GoTo after an error message, so lbLicentieCheckOK stays False
        ' here.
        gsFlagLicentieAanpassen = "2"
        ' Errors while closing the splash are ignored so the license dialog below is still shown;
        ' normal error handling is restored right after.
        On Error Resume Next
        If gsTypeOfSplash <> "" Then
            If gsTypeOfSplash = "NEWBATCH" Then
                gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
            Else
                gsRALVORIAApplications.SplashScreenHide(gdDateStart)
            End If
        Else
            ' Without a splash type the cloud splash form is closed, not just hidden, and without
            ' the mode checks HideSplash makes.
            frmSplashCloudRapportage.Close()
        End If
        On Error GoTo 0

        ' The dialog is modal, so the method returns only after the user closes it, and the form
        ' is disposed straight away.
        loDialog = New LicentieInfo()
        loDialog.ShowDialog()
        loDialog.Dispose()
        loDialog = Nothing
    End Sub

    ''' <summary>
    ''' Called before each message box in BBICryptolicensing. A named splash type is hidden through
    ''' the applications object, using the badge variant for "NEWBATCH". Otherwise the cloud splash
    ''' form is hidden only when gsyriLinrMode is empty and gbModusCloud equals "1", and nothing
    ''' happens in other cases.
    ''' </summary>
    Public Sub HideSplash()
        If gsTypeOfSplash <> "" Then

            If gsTypeOfSplash = "NEWBATCH" Then
                gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
            Else
                gsRALVORIAApplications.SplashScreenHide(gdDateStart)
            End If
        Else
            If gsyriLinrMode = "" Then
                If gbModusCloud = "1" Then
                    frmSplashCloudRapportage.Hide()
                End If
            End If
        End If
    End Sub

End Module
