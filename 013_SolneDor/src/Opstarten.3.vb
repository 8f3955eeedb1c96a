' Starts the reporting program and leaves it only when the main menu closes. It turns the command
' line into global flags and a configuration folder, which may carry a project file name, and
' checks that this folder and the central configuration folder exist. It can mirror the central
' configuration from a LAN share, then loads texts and external libraries, shows a splash screen
' and sets licence and feature flags. Finally it reads ini settings and lists, opens the project
' database and shows the main menu modally. Nearly all state is kept in module-level globals that
' later steps read, so the order of steps matters.
Imports System.IO

Module Opstarten

    ''' <summary>
    ''' STAThread puts the main thread in a single-threaded apartment, which WinForms dialogs and
    ''' the common dialogs they open need.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim sCommand, CloseProgram As String

        Dim cnt As Integer
        Dim I, III As Integer
        Dim sDate, sdate1 As String
        Dim bDateCorrect As Boolean
        Dim sDum1 As String
        Dim voortgang1 As Voortgang
        Dim sFileR As String

        ' Both strings are built up or compared below, so they start empty rather than Nothing.
        sCommand = ""
        CloseProgram = ""

        Application.EnableVisualStyles()
        ' Under Mono, a WinForms synchronization context on this thread (the forms of this module have made one)
        ' takes the replies of the web services' calls made on it, which then wait out their timeout. Nothing
        ' here posts to one.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)

        ' INITIALISATIES en introductie bericht 
        On Error Resume Next
        ' A failure here is ignored, so gsRALVORIAGeneral keeps whatever value it had. The SetText
        ' calls further on rely on it.
        gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("GENERAL_FUNCTIONS_KEY_PLACEHOLDER", False)
        On Error GoTo 0
        ' Element 0 of GetCommandLineArgs is the executable path, so the loop starts at 1. The
        ' arguments are joined again with single spaces and trimmed. For example, {exe, "-DB",
        ' "D:/Cfg/"} gives "-DB D:/Cfg/", and a configuration path that the shell split at a space
        ' comes back as one piece.
        Dim args() As String = System.Environment.GetCommandLineArgs
        If UBound(args) > 0 Then
            For cnt = 1 To UBound(args)
                sCommand = sCommand & args(cnt) & " "
            Next
            sCommand = Trim(sCommand)
        End If
        gsCommandLine = sCommand
        ' A command line starting with RETUPD= reports a failed program update; the user is told
        ' to start the old version again, and End stops the process at once.
        If sCommand.StartsWith("RETUPD=") Then
            MsgBox("Update van het programma kon niet goed uitgevoerd worden! Start oude versie op bekende manier opnieuw op.", MsgBoxStyle.Exclamation, gsSoftwareNaam)
            End
        End If

        gbrapportagesFromCloud = False
        gbKISFromCloud = False
        ' The switches are found case-insensitively and only with a trailing space, so they must
        ' come before the configuration path; after Trim, a switch given as the last token stays
        ' in sCommand. Replace with CompareMethod.Text and count -1 removes every occurrence
        ' regardless of case, so "-db -nr D:/Cfg/" becomes "D:/Cfg/" once both switches are
        ' handled.
        If sCommand.ToUpper.IndexOf("-DB ") > -1 Then
            gbrapportagesFromCloud = True
            gbKISFromCloud = True
            sCommand = Microsoft.VisualBasic.Replace(sCommand, "-DB ", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Text)
        End If
        gbTranslationShowNumbers = False
        gsShowTranslationNumbers = "0"
        If sCommand.ToUpper.IndexOf("-NR ") > -1 Then
            gbTranslationShowNumbers = True
            gsShowTranslationNumbers = "1"
            sCommand = Microsoft.VisualBasic.Replace(sCommand, "-NR ", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Text)
        End If
        ' -SEL does not pick a source itself; it makes the selector dialog below decide between
        ' cloud and local data.
        If sCommand.ToUpper.IndexOf("-SEL ") > -1 Then
            gsSelectmode = True
            sCommand = Microsoft.VisualBasic.Replace(sCommand, "-SEL ", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Text)
        End If
        If sCommand.ToUpper.IndexOf("-LOC ") > -1 Then
            gbLocalInstallation = True
            sCommand = Microsoft.VisualBasic.Replace(sCommand, "-LOC ", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Text)
        End If

        ' No selects cloud data and Yes selects local data; any other result keeps whatever -DB
        ' set.
        If gsSelectmode Then
            Dim msgBtn As DialogResult = frmStartSelector.ShowDialog()
            Select Case msgBtn
                Case DialogResult.No
                    gbrapportagesFromCloud = True
                    gbKISFromCloud = True
                Case DialogResult.Yes
                    gbrapportagesFromCloud = False
                    gbKISFromCloud = False
            End Select
        End If

        ' Whatever is left after the switches are removed is the configuration path, and it may
        ' end in a project file.
        gsDirConfig = sCommand
        ' A path ending in ".APR" is split at its last forward slash. For "D:/Cfg/Proj1.apr",
        ' InStrRev returns 7, so III is 8, gsyriLinrAprName is "Proj1.apr" and gsDirConfig is
        ' Left(…, 6) = "D:/Cfg", without the slash. Auto loading stays off in this form.
        If Microsoft.VisualBasic.Len(gsDirConfig) >= 4 And UCase(Right(gsDirConfig, 4)) = ".APR" Then
            If gbMakeDataDump Then ToDump("Taldato 1")
            III = InStrRev(gsDirConfig, "/") + 1
            gsyriLinrAprName = Mid(gsDirConfig, III)
            gsyriLinrMode = "1"
            gsDirConfig = Microsoft.VisualBasic.Left(gsDirConfig, III - 2)
            AutoLoadAsb = False
            AutoLoadAnl = False
            If gbMakeDataDump Then ToDump("Taldato 1 eind")
        Else
            ' A path ending in "$" carries two load flags in the file name. For
            ' "D:/Cfg/Proj1.TF$", the name is "Proj1.TF$" (length 9): character 7 is "T", so
            ' AutoLoadAsb is True, and character 8 is "F", so AutoLoadAnl is False. The Mid
            ' statement then overwrites from position 7, which gives "Proj1.apr".
            If Microsoft.VisualBasic.Len(gsDirConfig) >= 4 And UCase(Right(gsDirConfig, 1)) = "$" Then
                If gbMakeDataDump Then ToDump("Taldato 2")
                III = InStrRev(gsDirConfig, "/") + 1
                gsyriLinrAprName = Mid(gsDirConfig, III)
                If Mid(gsyriLinrAprName, Len(gsyriLinrAprName) - 2, 1) = "T" Then
                    AutoLoadAsb = True
                Else
                    AutoLoadAsb = False
                End If
                If Mid(gsyriLinrAprName, Len(gsyriLinrAprName) - 1, 1) = "T" Then
                    AutoLoadAnl = True
                Else
                    AutoLoadAnl = False
                End If
                Mid(gsyriLinrAprName, Len(gsyriLinrAprName) - 2) = "apr"
                gsyriLinrMode = "1"
                gsDirConfig = Microsoft.VisualBasic.Left(gsDirConfig, III - 2)
                If gbMakeDataDump Then ToDump("Taldato 2 eind")
            Else
                If gbMakeDataDump Then ToDump("Geen Taldato")
                ' An empty gsyriLinrMode marks a normal start without a project file; it later
                ' decides which splash screen is used and whether the cloud splash may appear.
                gsyriLinrMode = ""
                gsyriLinrAprName = ""
                AutoLoadAsb = False
                AutoLoadAnl = False
            End If
        End If

        ' Later code appends file names straight onto gsDirConfig, for example gsDirConfig &
        ' "Asbestrp.ini", so the path is used as if it ends in a separator from here on.
        gsDirConfig = AlgemeenGebruiktAsbestSoftware.ProperPath(gsDirConfig)

        Dim sTempDirProgram As String
        sTempDirProgram = System.AppDomain.CurrentDomain.BaseDirectory
        ' BaseDirectory ends in a separator, so GetDirectoryName returns that same folder and not
        ' its parent. For example, "C:\x\Program\" gives "C:\x\Program".
        gsDirProgram = AlgemeenGebruiktAsbestSoftware.ProperPath(System.IO.Path.GetDirectoryName(sTempDirProgram))

        'gsDirProgram hoeft niet bewust aangegeven te worden. Gebruik makend van de locatie waar het programma 
        'geinstalleerd is, met behulp van System.AppDomain.CurrentDomain.BaseDirectory kan dit worden bepaald.

        If gsDirConfig = "" Or Not Directory.Exists(gsDirConfig) Then
            If gsDirConfig = "" Or Not Directory.Exists(gsDirConfig) Then
                ' An empty path is replaced by readable text only so that the message has
                ' something to show after "Config="; End follows right after, so the value is
                ' never used as a path.
                If gsDirConfig = "" Then
                    gsDirConfig = "niet (correct) aangegeven in snelkoppeling"
                End If
                MessageBox.Show("Programma kan niet opgestart worden omdat de snelkoppeling niet juist is of de applicatie rechtstreeks wordt gestart!" & vbCrLf & vbCrLf & _
                "Zie het document 'Configuratiemogelijkheden TaldaTo Asbest' op www.docs.example/DOCU voor informatie hoe een snelkoppeling gemaakt moet worden of neem contact op met uw Helpdesk" & vbCrLf & vbCrLf & _
                "Config=" & gsDirConfig, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End
            End If

        End If

        ' The wait cursor and DoEvents let the screen repaint before the slow file and library
        ' work that follows.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()


        gbModusCloud = False
        ' The presence of GCSCLOUD.INI in the program folder alone turns on cloud mode;
        ' gbModusCloud later decides whether the cloud splash is shown.
        If File.Exists(gsDirProgram & "GCSCLOUD.INI") Then
            IniFileCloud = New iniFile(gsDirProgram & "GCSCLOUD.INI")
            gbModusCloud = True
        End If

        ' From here on, the start time and gsFlagCompletionWizard are written to the dump without
        ' a check, while most other entries are written only when gbMakeDataDump is set.
        OpenDataDump()
        ToDump("Start program: " & DateTime.Now)
        If gbMakeDataDump Then ToDump("Configuratie: " & gsDirConfig)
        If gbMakeDataDump Then ToDump("Program: " & gsDirProgram)
        If gbMakeDataDump Then ToDump("TaldatoMode$=" & gsyriLinrMode & " ObjAprName$=" & gsyriLinrAprName & ", AutoLoadAnl=" & AutoLoadAnl & ", AutoLoadasb=" & AutoLoadAsb)

        StelDefaultsIn()
        gsDirConfigCentraal = ""
        ' The central configuration folder comes from the key Directories/ConfigCentraal; a
        ' missing file, an empty key or a folder that doesn't exist all end startup with the same
        ' message.
        If File.Exists(IniFileAsbestIni.FileName) Then
            gsDirConfigCentraal = AlgemeenGebruiktAsbestSoftware.ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "ConfigCentraal", ""))
        End If
        If gsDirConfigCentraal = "" Or Not Directory.Exists(gsDirConfigCentraal) Then
            If gsDirConfigCentraal = "" Then
                gsDirConfigCentraal = "niet (correct) aangegeven in AsbestRP.ini"
            End If
            MessageBox.Show("Programma kan niet opgestart worden omdat er in AsbestRP.ini geen verwijzing naar \Config centraal aanwezig is!" & vbCrLf & vbCrLf & _
              "Pas dit aan in het betreffende bestand of neem contact op met uw Helpdesk" & vbCrLf & vbCrLf & _
              "ConfigCentraal=" & gsDirConfigCentraal, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        ' A local installation mirrors the LAN copy of the central configuration into the local
        ' central folder with robocopy before anything is read from it.
        If gbLocalInstallation Then
            Dim gsDirConfigCentraalLAN = AlgemeenGebruiktAsbestSoftware.ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "ConfigCentraalLAN", ""))
            If Not Directory.Exists(gsDirConfigCentraalLAN) Then
                MessageBox.Show("Programma kan niet opgestart worden omdat er in AsbestRP.ini geen verwijzing naar \Config centraal LAN aanwezig is!" & vbCrLf & vbCrLf & _
                "Pas dit aan in het betreffende bestand of neem contact op met uw Helpdesk" & vbCrLf & vbCrLf & _
                "ConfigCentraalLAN=" & gsDirConfigCentraalLAN, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End
            End If

            ' Both paths lose their last character, the trailing separator, because a backslash
            ' right before a closing quote would escape that quote in Windows argument parsing.
            ' /XO skips source files that are older than the copy already at the destination. For
            ' example, "\\srv\Cfg\" is passed as "\\srv\Cfg".
            Dim copyArgument As String = " " & Chr(34) & gsDirConfigCentraalLAN.Substring(0, gsDirConfigCentraalLAN.Length - 1) & Chr(34) & " " & Chr(34) & gsDirConfigCentraal.Substring(0, gsDirConfigCentraal.Length - 1) & Chr(34) & " /XO "

            voortgang1 = Nothing
            ' The progress window only tells the user what is happening; it is hidden and released
            ' once robocopy has exited.
            voortgang1 = New Voortgang
            With voortgang1
                .lblVoortganghead.Text = "TaldaTo Asbest: Kopiëren Configuratie bestanden van Netwerk"
                .lblVoortgang.Text = ""
                .BringToFront()

                .Show()
            End With
            Application.DoEvents()

            'copy files directory
            ' -----------------------
            Dim copyProcess As New Process
            Dim copySi = New ProcessStartInfo("robocopy", copyArgument)

            copySi.WindowStyle = ProcessWindowStyle.Hidden
            copySi.UseShellExecute = False
            copySi.RedirectStandardOutput = True

            copyProcess.StartInfo = copySi
            copyProcess.Start()
            ' The redirected output is read to the end before WaitForExit, so robocopy can never
            ' block on a full output pipe while this thread waits for it to exit.
            Dim robocopyOut1 As String = copyProcess.StandardOutput.ReadToEnd
            ToDump("Copy Config files" & vbNewLine & robocopyOut1)

            copyProcess.WaitForExit()
            voortgang1.Hide()
            voortgang1 = Nothing
        End If


        ' LAADTEKST needs the translation table name, so it is set first.
        gsTranslationTable = "TaldaTo_Asbest_Rapportage_translation.dat"

        LAADTEKST(I)
        If I = 1 Then
            Exit Sub
        End If

        gsTermBeperkingen = "Projectspecifieke beperkingen visuele inspectie"
        gsTermBeschrLocatie = "Locatiebeschrijving"
        gsTermBouwgeschiedenis = "Bouwgeschiedenis"
        gsTermAfwijkingen = "Afwijkingen en onregelmatigheden"
        gsTermOnvolledigOnderzoek = "Motivering onvolledig onderzoek"
        gsTerm0Onderzoek = "Redenering 0-onderzoek"
        ' TEKST(14) can only be read after LAADTEKST has loaded the texts.
        gsRisicoklasseVoettekstTekst = AlgemeenGebruiktAsbestSoftware.TEKST(14)

        ' gdDateStart is the start time that every later SplashScreenHide and
        ' SplashScreenBadgeHide call receives.
        gdDateStart = DateAndTime.Now()
        gsTypeOfSplash = ""
        Dim IR As Bitmap
        IR = Nothing
        Dim gsRALVORIAApplicationsNoConfig, gsRALVORIAApplicationsWithConfig As String
        ' NEWBATCH (the badge splash) is used in Taldato mode, and NEW (the full splash) otherwise.
        ' gsTypeOfSplash decides every later splash update and hide.
        If gsDirConfigCentraal <> "" Then
            ' The application library is loaded here so that its splash screen can be shown early;
            ' if loading fails, the user sees text 2 and startup stops.
            If Not LoadInstanceApplicationDLL(gsDirConfigCentraal) Then
                MsgBox(gsRALVORIAGeneral.SetText(2, TEKST(2), gsShowTranslationNumbers), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                Exit Sub
            End If
            If Not IsNothing(gsRALVORIAApplications) Then
                ' Texts 3869 and 3870 are the captions that SplashScreenShow receives; the one
                ' without configuration is only set outside Taldato mode, together with the icon.
                gsRALVORIAApplicationsWithConfig = gsRALVORIAGeneral.SetText(3869, TEKSTEN(3869), gsShowTranslationNumbers)
                If gsyriLinrMode = "" Then
                    gsRALVORIAApplicationsNoConfig = gsRALVORIAGeneral.SetText(3870, TEKSTEN(3870), gsShowTranslationNumbers)
                    On Error Resume Next
                    IR = My.Resources.TaldaTo_Asbest_Rapportage_icon
                    On Error GoTo 0
                Else
                    gsTypeOfSplash = "NEWBATCH"
                End If
            End If
            If gsTypeOfSplash = "NEWBATCH" Then
                gsRALVORIAApplications.SplashScreenBadgeShow(Nothing)
            Else
                ' The splash screen's top position comes from the same "Main" entry in
                ' Asbestrp.ini that later positions the main menu, so both windows use the stored
                ' position.
                Dim SplashScreenTopCoordinate As Integer = gsRALVORIAGeneral.StartUpPositionFormGetIndexFromIni("Main", gsDirConfig & "Asbestrp.ini")
                gsRALVORIAApplications.SplashScreenShow(gsDirConfigCentraal, "", gsRALVORIAApplicationsNoConfig, gsRALVORIAApplicationsWithConfig, AlgemeenGebruiktAsbestSoftware.TEKST(191) & " " & gsVersieFull, Nothing, SplashScreenTopCoordinate)
                gsTypeOfSplash = "NEW"
            End If
        End If
        ' The cloud splash is the fallback, used only when no library splash is shown, outside
        ' Taldato mode and in cloud mode.
        If gsTypeOfSplash = "" Then
            If gsyriLinrMode = "" Then
                ' CBool("1") is True, so this tests whether cloud mode was turned on by
                ' GCSCLOUD.INI.
                If gbModusCloud = CBool("1") Then
                    frmSplashCloudRapportage.Show()
                End If
            End If
        End If

        ' Started.txt in the program folder gets the current time. Under On Error Resume Next, a
        ' failure to create the file, for example from missing write rights, makes every following
        ' write step fail silently, and startup goes on.
        On Error Resume Next
        Dim fs As New FileStream(gsDirProgram & "Started.txt", FileMode.Create)
        Dim writer As New StreamWriter(fs, System.Text.Encoding.Default)

        writer.WriteLine(Now.ToString)
        writer.Close()
        Application.DoEvents()
        On Error GoTo 0

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        gbACWM = False


        'License code
        ' -----------------------
        Algemeen.gsDetectAanmeldingFlag = "1"

        ' Every optional feature flag starts at "0" here. The licence check, marker files and ini
        ' files below are the only things in this routine that can turn them on again. The flags
        ' are strings, and "2" has its own meaning for some of them.
        Algemeen.gsLAVSExportFlag = "0"
        Algemeen.gsBlootstellingsregistratieFlag = "0"
        Algemeen.gsBlootstellingsregistratieMenuFlag = "0"
        gsFlagMarker = "0"
        Algemeen.gsFlagAPEX = "0"
        Algemeen.gsFlagFibrecount = "0"
        gsFlagTimewax = "0"
        gsFlagMileStones = "0"
        gsFlagPostcodeNLAPI = "0"
        gsFlagMarkerPlus = "0"
        gsFlagQRDownload = "0"
        gsFlagSMARTKoppeling = "0"

        ' A demo build skips all licence checks, so gsLicentieType and gbOntwikkelomgeving are not
        ' set here in that case.
        If Not ASBESTDEMO Then
            gbOntwikkelomgeving = False
            ' Both sides are lowercased, so the case of the install path doesn't matter, but the
            ' match requires gsDirProgram to end in a separator.
            If gsDirProgram.ToLower = "D:\Apps4.0\Taldato Asbest 2014 Plus\Program\".ToLower Then
                gbOntwikkelomgeving = True
            End If
            If gsDirProgram.ToLower = "C:\Apps4.0\Taldato Asbest 2014 Plus\Program\".ToLower Then
                gbOntwikkelomgeving = True
            End If
            If gsDirProgram.ToLower = "c:\apps\taldato asbest 2014 plus\program\" Then
                gbOntwikkelomgeving = True
            End If
            Dim CheckBBILicence As Boolean
            ' BBI returns its result through CheckBBILicence. Crypto licensing is used only when
            ' that result is False. With License91Rapportage.txt present, a call with False and
            ' mode "1" is tried first, then a call with True and mode "2"; without the file there
            ' is a single call with True and mode "1".
            BBI(False, CheckBBILicence)
            If Not CheckBBILicence Then
                Dim CheckCryptoLicence As Boolean
                If File.Exists(gsDirProgram & "License91Rapportage.txt") Then
                    BBICryptolicensing(False, CheckCryptoLicence, "1")
                    If Not CheckCryptoLicence Then
                        BBICryptolicensing(True, CheckCryptoLicence, "2")
                    End If
                Else
                    BBICryptolicensing(True, CheckCryptoLicence, "1")
                End If
                gsLicentieType = "CRYPTO"
                If gbMakeDataDump Then ToDump("Licentie Crypto OK: " & gsCopyProtectionUser)
            Else
                gsLicentieType = "BBI"
                If gbMakeDataDump Then ToDump("Licentie BBI OK: " & gsCopyProtectionUser)
            End If
        End If

        ' A marker file LAVSX.TGT in the program folder turns on LAVS export.
        If File.Exists(gsDirProgram & "LAVSX.TGT") Then
            Algemeen.gsLAVSExportFlag = "1"
        End If

        Dim vLocalSettings As Object
        vLocalSettings = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RALVORIA\Asbest Inventarisatie", "Config", "-1")
        Dim gvdum0uitMP As Boolean = False
        gsFlagMarkerPlus = "0"
        If gvdum0uitMP Then
            gsFlagMarkerPlus = "1"
        End If

        If gsFlagSMARTKoppeling = "1" Then
            ' GEENSMART.TGT in the program folder turns the SMART link off even when the licence
            ' allows it.
            If File.Exists(gsDirProgram & "GEENSMART.TGT") Then
                gsFlagSMARTKoppeling = "0"
            End If
        End If

        gbACWM = False
        TAALPOSS = 2
        SCRIPTOPT = True

        gsFlagComplexModule = "1"
        ' A Timewax licence always brings milestones with it.
        If gsFlagTimewax = "1" Then
            gsFlagMileStones = "1"
        End If


        Algemeen.gsBlootstellingsregistratieMenuFlag = "0"
        ' Value "2" stands for both the menu and the feature; it is split into a menu flag of "1"
        ' and a feature flag of "1". Any other value leaves the menu off.
        If Algemeen.gsBlootstellingsregistratieFlag = "2" Then
            Algemeen.gsBlootstellingsregistratieMenuFlag = "1"
            Algemeen.gsBlootstellingsregistratieFlag = "1"
        End If

        If gsFlagMarker = "0" Then
            ' If the licence has not set the marker flag, a file named "Asbest CHJ.INI" in the
            ' central configuration folder turns it on.
            If File.Exists(gsDirConfigCentraal & "Asbest CHJ.INI") Then
                gsFlagMarker = "1"
            End If
        End If

        ToDump("gsFlagCompletionWizard = " & gsFlagCompletionWizard.ToString)
        If gsFlagCompletionWizard = "0" Then
            ' If the licence has not set the completion wizard, the presence of its steps file in
            ' the central configuration turns it on.
            If File.Exists(gsDirConfigCentraal & "CompletionWizardSteps.ini") Then
                ToDump("gsFlagCompletionWizard = 1")
                gsFlagCompletionWizard = "1"
            End If
        End If

        Algemeen.gsRemoteAddressActive = "https://labuitwisseling.detectbv.nl:8444/Labuitwisseling.svc"
        ' A flag value of "2" selects the alternative lab exchange endpoint; afterwards the flag
        ' is put back to "1", so later code only ever sees "1".
        If Algemeen.gsDetectAanmeldingFlag = "2" Then
            Algemeen.gsRemoteAddressActive = "https://labuitwisseling.detectbv.nl:9443/Labuitwisseling.svc"
        End If
        Algemeen.gsDetectAanmeldingFlag = "1"

        ' When no own form data has been loaded yet, ReadOwnForms runs on a separate thread
        ' alongside the rest of startup; otherwise the forms are marked as read right away.
        If giNrFormulierData = 0 Then
            Dim Thread As New System.Threading.Thread(AddressOf ReadOwnForms)
            Thread.Start()
        Else
            gbFlagEigenFormulierenIngelezen = True
        End If

        gsRALVORIAAlgemeen.BepaalDigit()

        Algemeen.gsFlagAPEX = "1"
        If Algemeen.gsFlagAPEX = "1" Then
            ' If the APEX library fails to load, the flag becomes "2" and not "0", so a failed
            ' load can be told apart from a licence that was never granted.
            If Not LoadInstanceAPEXDLL() Then
                Algemeen.gsFlagAPEX = "2"
            End If
        End If
        Algemeen.gsFlagReportingLibrary = "0"
        If Algemeen.gsFlagReportingLibrary = "0" Then
            ' The reporting library flag becomes "1" only when the library loads.
            If LoadInstanceReportingLibrary() Then
                Algemeen.gsFlagReportingLibrary = "1"
            End If
        End If

        ' Without the ini file the main menu is never shown. The user is told, the active splash
        ' is closed so it can't cover the modal dialog, and frmConfig is shown instead. Main ends
        ' when that dialog closes.
        If Not File.Exists(IniFileAsbestIni.FileName) Then
            ToDump("IniFile bestaat niet=" & IniFileAsbestIni.FileName)
            MessageBox.Show(AlgemeenGebruiktAsbestSoftware.TEKST(143) & " '" & IniFileAsbestIni.FileName & "' " & AlgemeenGebruiktAsbestSoftware.TEKST(144), gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Information)
            gbConfigFromStart = True
            On Error Resume Next
            If gsTypeOfSplash <> "" Then
                If gsTypeOfSplash = "NEWBATCH" Then
                    gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
                Else
                    gsRALVORIAApplications.SplashScreenHide(gdDateStart)
                End If
            Else
                frmSplashCloudRapportage.Close()
            End If
            On Error GoTo 0
            frmConfig.ShowDialog()
        Else
            ToDump("gsDirConfigCentraal=" & gsDirConfigCentraal)
            ' Sections NodeFormAction1, NodeFormAction2, and so on are read in order until one has
            ' an empty FormulierCode. Each one maps NodeRap to FormulierCode, and sections with an
            ' empty NodeRap are skipped. For example, if section 2 has no FormulierCode, reading
            ' stops after section 1, even if section 3 exists. A NodeRap that appears twice makes
            ' Dictionary.Add throw.
            goNodeFormAction = New Dictionary(Of String, String)
            IniNodeFormAction = New iniFile(gsDirConfigCentraal & "ConfigAlgemeen.ini")
            ' When ConfigAlgemeen.ini is missing, goNodeFormAction simply stays empty.
            If Not File.Exists(IniNodeFormAction.FileName) Then
            Else
                Dim formulier As Integer = 1
                Dim sFormulier As String = ""
                Dim sNode As String
                sNode = IniNodeFormAction.GetAppSetting("NodeFormAction" & formulier.ToString, "FormulierCode", "")
                While Not String.IsNullOrEmpty(sNode)
                    sFormulier = IniNodeFormAction.GetAppSetting("NodeFormAction" & formulier.ToString, "NodeRap", "")
                    If Not String.IsNullOrEmpty(sFormulier) Then
                        goNodeFormAction.Add(sFormulier, sNode)
                    End If
                    formulier = formulier + 1
                    sNode = IniNodeFormAction.GetAppSetting("NodeFormAction" & formulier.ToString, "FormulierCode", "")
                End While
            End If

            ToDump("ReadIni")
            ReadIni("START")
            ToDump("ReadLijsten")
            ReadLijsten()

            ' The application library is loaded again here, after ReadIni and ReadLijsten; failure
            ' shows text 2 and stops startup.
            If Not LoadInstanceApplicationDLL(gsDirConfigCentraal) Then
                MsgBox(gsRALVORIAGeneral.SetText(2, TEKST(2), gsShowTranslationNumbers), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                Exit Sub
            End If
            gsRALVORIAApplications.SoftwareNaam = gsSoftwareNaam
            ' The log permission read here is what the startup log call at the end receives.
            gsLogPermission = gsRALVORIAApplications.LogPermissionRead(gsDirConfigCentraal & "ConfigAlgemeen.ini")

            ' The asbestos library is required, and failure shows text 3. On success it receives
            ' the program name, keyboard settings, translation-number mode and program folder from
            ' the globals.
            If Not LoadInstanceAsbestosDLL(gsDirConfigCentraal) Then
                MsgBox(gsRALVORIAGeneral.SetText(3, TEKST(3), gsShowTranslationNumbers), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                Exit Sub
            Else
                gsRALVORIAAsbestos.SoftwareName = gsSoftwareNaam
                gsRALVORIAAsbestos.DirTabTipKeyboard = gsDirTabTipKeyboard
                gsRALVORIAAsbestos.ShowKeyboardDynamically = gsToonKeyboardDynamisch
                gsRALVORIAAsbestos.ShowTranslationNumbers = gsShowTranslationNumbers
                gsRALVORIAAsbestos.ProgramFolder = gsDirProgram

                gsRALVORIAMilestones = Nothing
                ' The loader sets gsRALVORIAMilestones; if it is still Nothing afterwards, the
                ' flag goes back to "0", so later code can rely on the flag alone.
                If gsFlagMileStones = "1" Then
                    LoadInstanceMilestonesDLL(gsDirConfigCentraal)
                    If Not IsNothing(gsRALVORIAMilestones) Then
                        gsRALVORIAMilestones.SoftwareName = gsSoftwareNaam
                        gsRALVORIAMilestones.DirTabTipKeyboard = gsDirTabTipKeyboard
                        gsRALVORIAMilestones.ShowKeyboardDynamically = gsToonKeyboardDynamisch
                        gsRALVORIAMilestones.ShowTranslationNumbers = gsShowTranslationNumbers
                        gsRALVORIAMilestones.ProgramFolder = gsDirProgram
                        gsRALVORIAMilestones.FontInventarisatieGrid = Nothing
                        gsRALVORIAMilestones.SetAlternativeFont = False
                    End If
                    If IsNothing(gsRALVORIAMilestones) Then
                        gsFlagMileStones = "0"
                    End If
                End If
                ToDump("Trace B1")
                gsRALVORIASmartKoppeling = Nothing
                ' The SMART link follows the same pattern: it is configured when loaded, and its
                ' flag is cleared when the instance stays Nothing.
                If gsFlagSMARTKoppeling = "1" Then
                    LoadInstanceSmartDLL(gsDirConfigCentraal)
                    If Not IsNothing(gsRALVORIASmartKoppeling) Then
                        gsRALVORIASmartKoppeling.SoftwareName = gsSoftwareNaam
                        gsRALVORIASmartKoppeling.DirTabTipKeyboard = gsDirTabTipKeyboard
                        gsRALVORIASmartKoppeling.ShowKeyboardDynamically = gsToonKeyboardDynamisch
                        gsRALVORIASmartKoppeling.ShowTranslationNumbers = gsShowTranslationNumbers
                        gsRALVORIASmartKoppeling.ProgramFolder = gsDirProgram
                    End If
                    If IsNothing(gsRALVORIASmartKoppeling) Then
                        gsFlagSMARTKoppeling = "0"
                    End If
                End If
                ToDump("Trace B1a")
                ToDump("Trace AA")
                gsGCSQRDownload = Nothing
                ' The QR download library is tried on every start, whatever its flag; it only gets
                ' a log file when a data dump is being made.
                LoadInstanceQRDownloadDLL(gsDirConfigCentraal)
                If Not IsNothing(gsGCSQRDownload) Then
                    gsGCSQRDownload.SoftwareName = gsSoftwareNaam
                    gsGCSQRDownload.ShowTranslationNumbers = gsShowTranslationNumbers
                    If gbMakeDataDump Then
                        gsGCSQRDownload.LogFile = gsDirConfig & gsNameLogFile
                    End If
                End If
                ToDump("Trace BA")

                ' ReadInvestigationPlans fills the plan count and the plan list; if it fails, End
                ' stops the process with no message from this routine.
                If Not gsRALVORIAAsbestos.ReadInvestigationPlans(giNrInvestigationPlans, gsInvestigationPlan) Then
                    End
                End If
            End If

            ToDump("Read URL LAVS")
            sFileR = ""
            gsLAVSEndPointProdFromURL = ""
            gsLAVSEndPointInrFromURL = ""


            ' The validation result is stored negated, so True means the user should be warned
            ' about a missing laboratory configuration.
            gbMeldenOntbrekendeConfiguratieLabo = Not gsRALVORIAAlgemeen.ValideerConfiguratieLaboratorium(gsDirConfig, gsDirConfigCentraal)

            ' A ShowHideRapportage.ini in the user's configuration folder takes priority over the
            ' central one.
            If File.Exists(gsDirConfig & "ShowHideRapportage.ini") Then
                IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfig & "ShowHideRapportage.ini")
            Else
                IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfigCentraal & "ShowHideRapportage.ini")
            End If
            gsRALVORIAAlgemeen.ShowHideRapportageIni = IniFileShowHideRapportage
            gsRALVORIAAlgemeen.ShowHideIni = Nothing
            gsRALVORIAAlgemeen.ModusWerkvoorbereiding = False
            gsRALVORIAAlgemeen.DirConfigCentraal = gsDirConfigCentraal
            gsRALVORIAAlgemeen.ReadIniAlgemeen()

            ' Company name and ID from ReadIniAlgemeen win; the temporary values are used only
            ' when the ini left them empty. ReadIniAlgemeen must therefore come first.
            If gsRALVORIAAlgemeen.CompanyName = "" AndAlso gsCompanyTemp <> "" Then
                gsRALVORIAAlgemeen.CompanyName = gsCompanyTemp
            End If
            If gsRALVORIAAlgemeen.CompanyGCSID = "" AndAlso gsCompanyRALVORIABedrijfIDTemp <> "" Then
                gsRALVORIAAlgemeen.CompanyGCSID = gsCompanyRALVORIABedrijfIDTemp
            End If

            gsRALVORIAAlgemeen.ReadIniOpslaglocaties()

            ToDump("CheckCamera")
            gbCameraAvailable = False
            ' Any error during camera detection leaves gbCameraAvailable False, so the program
            ' carries on as if there were no camera.
            On Error Resume Next
            gbCameraAvailable = IsCameraAvailable()
            On Error GoTo 0
            ToDump("Read Vertaaltabel")
            TRANSSCRPT()
            ' The library receives version, licence serial number and company details here, after
            ' the company fallback above has been applied.
            gsRALVORIAAlgemeen.ProductVersion = gsVersie
            gsRALVORIAAlgemeen.SerialNumber = gsSerienumLicentie
            gsRALVORIAAlgemeen.Company = gsRALVORIAAlgemeen.CompanyName
            gsRALVORIAAlgemeen.RALVORIABedrijfID = gsRALVORIAAlgemeen.CompanyGCSID

            ToDump("Check folders")
            ' If the folder check fails, the same path is taken as for a missing ini file: the
            ' splash is closed, configuration is shown, and the main menu is skipped.
            If Not ControleerMappen("START") Then
                gbConfigFromStart = True
                On Error Resume Next
                If gsTypeOfSplash <> "" Then
                    If gsTypeOfSplash = "NEWBATCH" Then
                        gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
                    Else
                        gsRALVORIAApplications.SplashScreenHide(gdDateStart)
                    End If
                Else
                    frmSplashCloudRapportage.Close()
                End If
                On Error GoTo 0
                frmConfig.ShowDialog()
            Else
                ToDump("Validate dates")
                ' Today's date is turned into a string here; VALDATES derives sDate, bDateCorrect
                ' and gsDateFormat from it, and gsDateFormat is logged straight after.
                sdate1 = DateAndTime.Now.Date
                ToDump(sdate1)
                gsRALVORIAAlgemeen.VALDATES(sdate1, sDate, bDateCorrect, gsDateFormat)
                ToDump("Validate dates: " & sDate)
                ToDump("gsDateFormat=" & gsDateFormat)

                Call CheckKis()

                gsRALVORIAAlgemeen.ConvertLaboratoryINI(gsDirCommunicatie, gsDirConfig, gsDirConfigCentraal)
                ' LaboratoriumAlgemeen.ini is copied from the central folder only when the user
                ' folder lacks it and the central folder has it; File.Copy does not overwrite, so
                ' an existing user copy is kept.
                If Not File.Exists(gsDirConfig & "LaboratoriumAlgemeen.ini") And File.Exists(gsDirConfigCentraal & "LaboratoriumAlgemeen.ini") Then
                    File.Copy(gsDirConfigCentraal & "LaboratoriumAlgemeen.ini", gsDirConfig & "LaboratoriumAlgemeen.ini")
                End If

                gsRALVORIAPostcodeNLFunctions = Nothing
                gsRALVORIAPostcodeNLFunctionsMessage = ""
                ToDump("gsFlagPostcodeNLAPI=" & gsFlagPostcodeNLAPI)
                If gsFlagPostcodeNLAPI = "1" Then
                    ' Without both a key and a secret, the service is turned off and text 4102 is
                    ' written to the dump.
                    If gsRALVORIAAlgemeen.PostcodeNLAPIKey = "" OrElse gsRALVORIAAlgemeen.PostcodeNLAPISecret = "" Then
                        ToDump("PostcodeNLAPI Error: " & TEKST(4102))
                        gsFlagPostcodeNLAPI = "0"
                    Else
                        ToDump("gsFlagPostcodeNLAPI= load LoadInstancePoscodeNLFunctions")
                        If LoadInstancePoscodeNLFunctions() Then
                            ToDump("PostcodeNLAPI OK")
                            With gsRALVORIAPostcodeNLFunctions
                                .SoftwareName = gsSoftwareNaam
                                sDum1 = gsRALVORIAAlgemeen.PostcodeNLAPIKey
                                ' APIKey first gets the stored value and is then replaced by the
                                ' decrypted value when that stored value is not empty; the secret
                                ' is handled the same way below.
                                .APIKey = sDum1
                                If sDum1 <> "" Then
                                    ' The stored key and secret are decrypted with CompanyGCSID.
                                    ' That ID must already be final, meaning after ReadIniAlgemeen
                                    ' and the fallback to gsCompanyRALVORIABedrijfIDTemp above.
                                    gsRALVORIAAlgemeen.PostcodeNLAPIKeyDecrypted = PostcodeNLOntsleutelKeys(sDum1, gsRALVORIAAlgemeen.CompanyGCSID)
                                    .APIKey = gsRALVORIAAlgemeen.PostcodeNLAPIKeyDecrypted
                                End If
                                sDum1 = gsRALVORIAAlgemeen.PostcodeNLAPISecret
                                .APISecret = sDum1
                                If sDum1 <> "" Then
                                    gsRALVORIAAlgemeen.PostcodeNLAPISecretDecrypted = PostcodeNLOntsleutelKeys(sDum1, gsRALVORIAAlgemeen.CompanyGCSID)
                                    .APISecret = gsRALVORIAAlgemeen.PostcodeNLAPISecretDecrypted
                                End If
                            End With
                        Else
                            ToDump("PostcodeNLAPI: DLL couldn't be loaded")
                            gsFlagPostcodeNLAPI = "0"
                        End If
                    End If
                End If
                ' Whatever path was taken above, a missing instance always leaves the flag at "0".
                If IsNothing(gsRALVORIAPostcodeNLFunctions) Then
                    gsFlagPostcodeNLAPI = "0"
                End If
                ToDump("gsFlagPostcodeNLAPI=" & gsFlagPostcodeNLAPI)

                ToDump("gsFlagMarkerPlus=" & gsFlagMarkerPlus)
                ToDump("gsFlagMarker=" & gsFlagMarker)
                ' Marker Plus is only possible together with the marker feature.
                If gsFlagMarker <> "1" Then
                    gsFlagMarkerPlus = "0"
                End If
                gsRALVORIAGraphicsMarkerPlusGeneral = Nothing
                giRALVORIAGraphicsMarkerPlusGeneralIndex = 0
                If gsFlagMarkerPlus = "1" Then
                    If Not LoadInstanceGraphicsMarkerPlusDLL(gsDirConfigCentraal) Then
                        gsFlagMarkerPlus = "0"
                    End If
                    gsRALVORIAGraphicsMarkerPlusGeneral = Nothing
                End If
                ToDump("gsFlagMarkerPlus uit=" & gsFlagMarkerPlus)

                ' TEKST(15) is shown on whichever splash is active while the database connection
                ' is made, and cleared afterwards; the cloud splash is only updated when it is
                ' visible.
                If gsTypeOfSplash <> "" Then
                    If gsTypeOfSplash = "NEWBATCH" Then
                        gsRALVORIAApplications.SplashScreenBadgeSetProgress(AlgemeenGebruiktAsbestSoftware.TEKST(15))
                    Else
                        gsRALVORIAApplications.SplashScreenSetProgress(AlgemeenGebruiktAsbestSoftware.TEKST(15))
                    End If
                Else
                    If frmSplashCloudRapportage.Visible Then
                        frmSplashCloudRapportage.StatusText(AlgemeenGebruiktAsbestSoftware.TEKST(15))
                        Application.DoEvents()
                    End If
                End If
                Database.dbSetConnection(gsDirDatabase & "AsbestRapportageProjecten.mdb")

                If gsTypeOfSplash <> "" Then
                    If gsTypeOfSplash = "NEWBATCH" Then
                        gsRALVORIAApplications.SplashScreenBadgeSetProgress("")
                    Else
                        gsRALVORIAApplications.SplashScreenSetProgress("")
                    End If
                Else
                    If frmSplashCloudRapportage.Visible Then
                        frmSplashCloudRapportage.StatusText("")
                        Application.DoEvents()
                    End If
                End If

                Dim IniFileApexReporter As New iniFile(gsDirConfigCentraal & "ConfigAlgemeen.ini")

                ' Reports through the APEX reporter stay off unless ConfigAlgemeen.ini sets actief
                ' in the ApexReporter section.
                gsFlagApexReport = IniFileApexReporter.GetAppSetting("ApexReporter", "actief", "0")

                If gbMakeDataDump Then ToDump("Log WS")
                Dim AlgemeenLog = New MelleRia.Algemeen
                AlgemeenLog.Activation = "ACTIVATION_CODE_PLACEHOLDER"
                ' A missing machine code is replaced by an empty string before the startup log
                ' message is built.
                If IsNothing(gsCryptoLicenceMachinecode) Then
                    gsCryptoLicenceMachinecode = ""
                End If
                ' A startup entry is written with program name, version, licence serial number,
                ' company and machine code; the permission read earlier is passed along with it.
                AlgemeenLog.LogToDBdirect(gsSoftwareNaam, gsVersie, gsSerienumLicentie, gsRALVORIAAlgemeen.CompanyName, gsRALVORIAAlgemeen.CompanyGCSID, _
                                   gsSoftwareNaam & " opgestart", gsSoftwareNaam & " is opgestart. " & DateAndTime.Now.ToString & ", versie=" & gsVersie & ", Machinecode=" & gsCryptoLicenceMachinecode, _
                                   MAXPAUSES, 90, gsLogPermission)
                If gbMakeDataDump Then ToDump("Show hoofdmenu")
                ' The main menu is placed at the position stored under "Main" and then shown
                ' modally. Main waits here until the user closes it, after which the crypto
                ' licence is released, whichever licence type was used.
                gsRALVORIAGeneral.StartUpPositionFormSet(frmHoofdmenu, "Main", gsDirConfig & "Asbestrp.ini")
                frmHoofdmenu.ShowDialog()
                If gbMakeDataDump Then ToDump("MAIN exit")
                Dim objCrypto = New CryptoLicensingClass
                objCrypto.ReleaseLicense()

            End If
        End If
    End Sub


End Module
