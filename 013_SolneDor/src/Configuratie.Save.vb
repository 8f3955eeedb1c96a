' Checks the settings entered on the configuration form, copies them into the program's global
' settings, and writes them out through WriteIni, the general settings object's WriteIniAlgemeen
' and an APEX_Config.ini file. The OK handler runs its checks in a fixed order. The first one that
' fails shows a message, switches to the tab holding the field, focuses it and returns before any
' global is changed. Once every check passes, the globals are assigned, WriteIni runs, the three
' colour settings are set and written by WriteIniAlgemeen, and the APEX export and import sections
' follow. The form then either ends the process after releasing the license or just closes.
Imports System.IO
Imports RALVORIA.AsbestProjectenDB
Imports RALVORIA.General
Imports RALVORIA.Applications
Imports RALVORIA.Asbestos
Imports RALVORIA.Smart
Imports RALVORIA.Email
Imports SolneDor.Algemeen

Partial Public Class Configuratie
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is stored until every check below has passed, so a rejected save leaves all globals
    ''' exactly as they were. The checks go through the company fields first, then the staff fields,
    ''' then the folders, then the e-mail addresses, and the user is sent to the first failing field
    ''' only.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Trim makes a field holding only spaces count as empty, so "   " is rejected just like
        ' "".
        If Trim(BEDRIJFSNAAMTXT.Text) = "" Then
            MessageBox.Show("Bedrijfsnaam moet ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.TabBedrijfgegevens
            ' The tab is switched first so the control is shown. Focus is only requested when the
            ' control is enabled, because a disabled control cannot take focus.
            If Me.BEDRIJFSNAAMTXT.Enabled Then Me.BEDRIJFSNAAMTXT.Focus()
            Exit Sub
        End If

        If Trim(STRAATNAAMTXT.Text) = "" Then
            MessageBox.Show("Straatnaam moet ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.TabBedrijfgegevens
            If Me.STRAATNAAMTXT.Enabled Then Me.STRAATNAAMTXT.Focus()
            Exit Sub
        End If

        If Trim(POSTCODETXT.Text) = "" Then
            MessageBox.Show("Postcode en plaatsnaam moeten ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.TabBedrijfgegevens
            If Me.POSTCODETXT.Enabled Then Me.POSTCODETXT.Focus()
            Exit Sub
        End If
        If Trim(PHONETXT.Text) = "" Then
            MessageBox.Show("Telefoonnummer moet ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.TabBedrijfgegevens
            If Me.PHONETXT.Enabled Then Me.PHONETXT.Focus()
            Exit Sub
        End If
        If Trim(LABNAMETXT.Text) = "" Then
            MessageBox.Show("Naam laboratroium moet ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.tabpageMedewerkers
            If Me.LABNAMETXT.Enabled Then Me.LABNAMETXT.Focus()
            Exit Sub
        End If
        If Trim(BOORBEDRIJFNAAMTXT.Text) = "" Then
            MessageBox.Show("Naam inventariserend bedrijf moet ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.tabpageMedewerkers
            If Me.BOORBEDRIJFNAAMTXT.Enabled Then Me.BOORBEDRIJFNAAMTXT.Focus()
            Exit Sub
        End If
        If Trim(AUTEURTXT.Text) = "" Then
            MessageBox.Show("Naam auteur moet ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.tabpageMedewerkers
            If Me.AUTEURTXT.Enabled Then Me.AUTEURTXT.Focus()
            Exit Sub
        End If
        If Trim(Me.txtProjNaam.Text) = "" Then
            MessageBox.Show("Naam projectleider moet ingevuld zijn! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.tabpageMedewerkers
            If Me.txtProjNaam.Enabled Then Me.txtProjNaam.Focus()
            Exit Sub
        End If
        ' The folder must already exist when saving. OrElse skips the Directory.Exists call when
        ' the trimmed text is empty.
        If Trim(txtDirConfigCentraal.Text) = "" OrElse System.IO.Directory.Exists(txtDirConfigCentraal.Text) = False Then
            MessageBox.Show("Centrale configuratiemap is niet ingevoerd of bestaat niet! Dit is verplicht voor de correcte werking van het programma, " & _
                            "het mag gelijk zijn aan de locale configuratiemap. Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.TabPaden
            If Me.txtDirConfigCentraal.Enabled Then Me.txtDirConfigCentraal.Focus()
            Exit Sub
        End If

        If Trim(txtDirProjecten.Text) = "" OrElse System.IO.Directory.Exists(txtDirProjecten.Text) = False Then
            MessageBox.Show("Projectmap is niet ingevoerd of bestaat niet! Dit is verplicht voor de correcte werking van het programma. Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.TabPaden
            If Me.txtDirProjecten.Enabled Then Me.txtDirProjecten.Focus()
            Exit Sub
        End If
        If Trim(txtDirDatabase.Text) = "" OrElse System.IO.Directory.Exists(txtDirDatabase.Text) = False Then
            MessageBox.Show("Map voor de projectendatabase is niet ingevoerd of bestaat niet! Dit is verplicht voor de correcte werking van het programma. Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Me.tabControl1.SelectedTab = Me.TabPaden
            If Me.txtDirDatabase.Enabled Then Me.txtDirDatabase.Focus()
            Exit Sub
        End If

        ' These checks only apply when the APEX flag is "1" or "2". The export folder may be left
        ' empty, but when it is filled in it must exist.
        If gsFlagAPEX = "1" Or gsFlagAPEX = "2" Then
            If Trim(txtAPEXexport.Text) <> "" _
            AndAlso System.IO.Directory.Exists(txtAPEXexport.Text) = False Then
                MessageBox.Show(TEKST(3270), gsSoftwareNaam, MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
                Me.tabControl1.SelectedTab = Me.TabPaden
                If Me.txtAPEXexport.Enabled Then Me.txtAPEXexport.Focus()
                Exit Sub
            End If
            ' Both paths go through ProperPath, are trimmed and are upper-cased before comparing,
            ' so "D:\Proj" and "d:\proj" count as the same folder and are rejected. The project
            ' folder cannot be empty here because it was checked above.
            If ProperPath(txtAPEXexport.Text).Trim.ToUpper = ProperPath(txtDirProjecten.Text).Trim.ToUpper Then
                MessageBox.Show(TEKST(3255), gsSoftwareNaam, MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
                Me.tabControl1.SelectedTab = Me.TabPaden
                If Me.txtAPEXexport.CanFocus Then Me.txtAPEXexport.Focus()
                Exit Sub
            End If
        End If
        ' The e-mail fields are optional. Only a non-empty, trimmed value is passed to
        ' ValideerEmailadressen, with ";" as the second argument.
        If txtEmail.Text.Trim <> "" Then
            If ValideerEmailadressen(txtEmail.Text.Trim, ";") = False Then
                MessageBox.Show("Het E-mail adres is niet correct geformuleerd! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Me.tabControl1.SelectedTab = Me.TabBedrijfgegevens
                If Me.txtEmail.Enabled Then Me.txtEmail.Focus()
                Exit Sub
            End If
        End If
        If txtEmailAuteur.Text.Trim <> "" Then
            If ValideerEmailadressen(txtEmailAuteur.Text.Trim, ";") = False Then
                MessageBox.Show("Het E-mail adres is niet correct geformuleerd! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Me.tabControl1.SelectedTab = Me.tabpageMedewerkers
                If Me.txtEmailAuteur.Enabled Then Me.txtEmailAuteur.Focus()
                Exit Sub
            End If
        End If

        If txtProjEmail.Text.Trim <> "" Then
            If ValideerEmailadressen(txtProjEmail.Text.Trim, ";") = False Then
                MessageBox.Show("Het E-mail adres is niet correct geformuleerd! Pas dit aan en probeer opnieuw.", gsSoftwareNaam, MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Me.tabControl1.SelectedTab = Me.tabpageMedewerkers
                If Me.txtProjEmail.Enabled Then Me.txtProjEmail.Focus()
                Exit Sub
            End If
        End If

        If gsFlagSMARTKoppeling = "1" Then

        End If

        ' The wait cursor is set and DoEvents lets it repaint before the assignments and file
        ' writes below run on the UI thread.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' From here on, the form values are copied into globals. The company and staff text is
        ' trimmed, while the folder, e-mail server and key fields further down are copied exactly
        ' as typed.
        gsRALVORIAAlgemeen.CompanyName = Trim(BEDRIJFSNAAMTXT.Text)
        gsRALVORIAAlgemeen.CompanyGCSID = txtRALVORIABedrijfID.Text.Trim
        gsAdresMijnBedrijf = Trim(STRAATNAAMTXT.Text)
        gsPostcodeMijnBedrijf = Trim(POSTCODETXT.Text)
        gsTelefoonMijnBedrijf = Trim(PHONETXT.Text)
        gsFaxMijnBedrijf = Trim(FAXTXT.Text)
        gsPBMijnBedrijf = Trim(PBNUMTXT.Text)
        gsPCCodeMijnBedrijf = Trim(PBPOSTCODETXT.Text)
        gsWebsite = Trim(txtWebsite.Text)
        gsEmail = Trim(txtEmail.Text)
        gsCertificaatNummer = Trim(txtCertificaat.Text)
        gsSCACode = Trim(txtSCACode.Text)
        gsAuteur = Trim(AUTEURTXT.Text)
        gsAuteurToestel = Trim(TOESTELTXT.Text)
        gsAuteurEmail = Trim(txtEmailAuteur.Text)
        gsProjectleider = Trim(txtProjNaam.Text)
        gsProjectleiderToestel = Trim(txtProjTelefoon.Text)
        gsProjectleiderEmail = Trim(txtProjEmail.Text)
        gsLabNaam = Trim(LABNAMETXT.Text)
        gsBoorbedrijfNaam = Trim(BOORBEDRIJFNAAMTXT.Text)

        ' TEXTVERW is "1" unless WINWORDNLOPT is checked, in which case it is "4". ANRESULT,
        ' DEFLOGOPRINT and giAlgOpt always get the fixed values below, whatever the form shows.
        TEXTVERW = "1"
        If WINWORDNLOPT.Checked = True Then
            TEXTVERW = "4"
        End If
        ANRESULT = "6"


        DEFLOGOPRINT = 0

        'Corrigeer nummers
        giCorrigeerNummers = 0
        ' Most checkboxes become "0"/"1" strings, but giCorrigeerNummers is stored as the integer
        ' 0 or 1.
        If CorrNumCHK.Checked = True Then
            giCorrigeerNummers = 1
        End If

        gsOpmerkingenObjectOvernemen = "0"
        If chkObjectOpmToConcl.Checked = True Then
            gsOpmerkingenObjectOvernemen = "1"
        End If

        gsVoorstelSaneringOvernemen = "0"
        If chkObjectVerwToConcl.Checked = True Then
            gsVoorstelSaneringOvernemen = "1"
        End If

        ' This one defaults to "1" and is only cleared when the box is unchecked, which gives the
        ' same result as mapping checked to "1".
        gsVoortgangOpenenProject = "1"
        If chkVoortgangTonenOpenenProjecten.Checked = False Then
            gsVoortgangOpenenProject = "0"
        End If

        ' The second setting can only become "1" when the first box is also checked. For example,
        ' if only chkBOnderzoekAdviesDisable0OptionSetting is ticked, both settings are stored as
        ' "0".
        gsRALVORIAAlgemeen.lsBOnderzoekAdviesSetYesOptionAuto = "0"
        gsRALVORIAAlgemeen.lsBonderzoekAdviesDisable0OptionSetting = "0"
        If Me.chkBOnderzoekAdviesSetYesOptionAuto.Checked = True Then
            gsRALVORIAAlgemeen.lsBOnderzoekAdviesSetYesOptionAuto = "1"
            If Me.chkBOnderzoekAdviesDisable0OptionSetting.Checked = True Then
                gsRALVORIAAlgemeen.lsBonderzoekAdviesDisable0OptionSetting = "1"
            End If
        End If

        ' The checkbox chooses between "1" (unchecked) and "2" (checked).
        gsRALVORIAAlgemeen.lsBlootstellingMethodeBepalen = "1"
        If Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Checked = True Then
            gsRALVORIAAlgemeen.lsBlootstellingMethodeBepalen = "2"
        End If

        giAlgOpt = 0


        ' If the priority combo box has empty text, the value falls back to "REALTIME". Otherwise
        ' the combo's text is taken as is.
        gsPriorityClass = "REALTIME"
        If cmbPrioriteit.Text <> "" Then gsPriorityClass = cmbPrioriteit.Text

        gsDirConfigCentraal = txtDirConfigCentraal.Text
        gsDirProject = txtDirProjecten.Text
        gsDirDatabase = txtDirDatabase.Text
        gsPDF2GraphicConverter = txtDirGSWIN.Text
        gsAsbestExporteerDatabaseResults = txtFileExportDatabase.Text
        ' The APEX export folder and the SMART keys are only overwritten when their feature flag
        ' is active. Otherwise the globals keep their earlier values.
        If gsFlagAPEX = "1" Or gsFlagAPEX = "2" Then gsDirExportAPEX = ProperPath(txtAPEXexport.Text)
        If gsFlagSMARTKoppeling = "1" Then
            gsSmartApiKeyPersoonlijk = txtSMARTAPIKeyPersoonlijk.Text
            gsRALVORIAAlgemeen.SmartApiKey = txtSMARTAPIKeyBedrijf.Text
        End If
        gsAlgemeneOpmerkingenOvernemen = "0"
        gsOpmerkingenRuimteOvernemen = "1"


        gsDubbeleMonsterNamenAccepteren = "1"


        gsValideerInvoerBijSluitenInventarisatie = "0"
        If Me.chkVerplichtheidValideerBijAfsluiten.Checked = True Then
            gsValideerInvoerBijSluitenInventarisatie = "1"
        End If

        gsToonAnalyseResultatenVoorVM = "1"
        If Me.chkAnalyseresultatenOokVoorVmPlaatsen.Checked = False Then
            gsToonAnalyseResultatenVoorVM = "0"
        End If

        ' This only happens on the configuration run at first start. An empty converter path,
        ' taken from txtDirGSWIN just above, becomes the program folder, and an empty
        ' gsTempNovNaam becomes the project folder.
        If gbConfigFromStart = True Then
            If gsPDF2GraphicConverter = "" Then
                gsPDF2GraphicConverter = gsDirProgram
            End If

            If gsTempNovNaam = "" Then
                gsTempNovNaam = gsDirProject
            End If
        End If


        ' The mail settings are stored untrimmed. SSL and authentication are stored as "0"/"1"
        ' strings.
        gsEmailSMTP = txtEmailAlgSMTP.Text
        gsEmailSMTPPort = txtEmailAlgSMTPPort.Text
        gsEmailVan = txtEmailAlgAfzEmail.Text
        gsEmailVanNaam = txtEmailAlgAfzNaam.Text
        gsEmailUseSSL = "0"
        If chkEmailSSL.Checked Then gsEmailUseSSL = "1"
        gsEmailUseAuthentication = "0"
        If chkEmailAuthentication.Checked Then gsEmailUseAuthentication = "1"

        gsEmailCredentialsAccount = txtEmailCredentialsAccount.Text
        gsEmailCredentialsPassword = txtEmailCredentialsPassword.Text

        gsValideerInvoerBijSluitenInventarisatie = "0"
        If Me.chkVerplichtheidValideerBijAfsluiten.Checked = True Then
            gsValideerInvoerBijSluitenInventarisatie = "1"
        End If

        ' WriteIni runs only after all the globals above have their new values. The colour
        ' settings below are stored on gsRALVORIAAlgemeen and are written separately by
        ' WriteIniAlgemeen, so they must be set before that call.
        WriteIni()

        ' A checked box means no colour and stores "geen". Otherwise the button's BackColor is
        ' stored as its signed ARGB value in decimal. For example, opaque yellow (FFFFFF00) gives
        ' "-256". If ToArgb throws, the preset string is kept.
        If chkKleur1.Checked = True Then
            gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding = "geen"
        Else
            Dim lsBackcolorString As String = "-10281"
            Try
                lsBackcolorString = btnKleur1.BackColor.ToArgb.ToString
            Catch ex As Exception

            End Try
            gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding = lsBackcolorString
        End If

        If chkKleur2.Checked = True Then
            gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie = "geen"
        Else
            Dim lsBackcolorString As String = "-10281"
            Try
                lsBackcolorString = btnKleur2.BackColor.ToArgb.ToString
            Catch ex As Exception

            End Try
            gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie = lsBackcolorString
        End If

        If chkKleur3.Checked = True Then
            gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage = "geen"
        Else
            Dim lsBackcolorString As String = "-10281"
            Try
                lsBackcolorString = btnKleur3.BackColor.ToArgb.ToString
            Catch ex As Exception

            End Try
            gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage = lsBackcolorString
        End If


        ' This call must come after the three colour settings above so that they are included in
        ' what it writes.
        gsRALVORIAAlgemeen.WriteIniAlgemeen("")

        ' APEX_Config.ini is used from the central folder if it exists there, otherwise from the
        ' local config folder if it exists there. If neither has it, the central folder is used
        ' and the file is created there. The file name is appended directly, so both folder
        ' strings are expected to end with a path separator.
        Dim lsStringConfig As String = gsDirConfigCentraal
        If File.Exists(gsDirConfigCentraal & "APEX_Config.ini") = True Then
            lsStringConfig = gsDirConfigCentraal
        ElseIf File.Exists(gsDirConfig & "APEX_Config.ini") = True Then
            lsStringConfig = gsDirConfig
        Else
            lsStringConfig = gsDirConfigCentraal
        End If

        ' The ExportXML section is only written when both the server IP and the nickname are
        ' filled in. If either is empty, the existing values in the file are left alone.
        If txtApexExportIPAdres.Text <> "" And txtApexExportInspecteur.Text <> "" Then
            Dim lsIniAPEXMenu As New iniFile(lsStringConfig & "APEX_Config.ini")
            lsIniAPEXMenu.WriteString("ExportXML", "ServerIP", txtApexExportIPAdres.Text)
            lsIniAPEXMenu.WriteString("ExportXML", "Nickname", txtApexExportInspecteur.Text)
            Dim liApexExportPort As Integer = -1
            Try
                ' CInt throws on empty or non-numeric text, which leaves -1, and a value of 0 or
                ' less stores an empty PPCPort. For example, "abc" gives "", while "8080" gives
                ' "8080". CInt also accepts decimals and rounds them, so "12.6" gives 13.
                liApexExportPort = CInt(txtApexExportPPCPort.Text)
            Catch ex As Exception
            End Try
            If liApexExportPort > 0 Then
                lsIniAPEXMenu.WriteString("ExportXML", "PPCPort", liApexExportPort.ToString)
            Else
                lsIniAPEXMenu.WriteString("ExportXML", "PPCPort", "")
            End If

            liApexExportPort = -1
            Try
                liApexExportPort = CInt(txtApexExportTimeOutAccept.Text)
            Catch ex As Exception
            End Try
            ' The timeout is clamped to the range 10 to 120. For example, "5" gives 10, "300"
            ' gives 120, and "abc" (-1 after the failed CInt) gives 10.
            If liApexExportPort < 10 Then liApexExportPort = 10
            If liApexExportPort > 120 Then liApexExportPort = 120
            If liApexExportPort > 0 Then
                lsIniAPEXMenu.WriteString("ExportXML", "TimeOutAccept", liApexExportPort.ToString)
            Else
                lsIniAPEXMenu.WriteString("ExportXML", "TimeOutAccept", "10")
            End If
        End If

        ' The ImportAPR section is handled exactly like ExportXML, with the same conditions, port
        ' handling and 10 to 120 timeout clamp. It writes to the same APEX_Config.ini through a
        ' separate iniFile instance.
        If txtApexImportIPAdres.Text <> "" And txtApexImportInspecteur.Text <> "" Then
            Dim lsIniAPEXMenu As New iniFile(lsStringConfig & "APEX_Config.ini")
            lsIniAPEXMenu.WriteString("ImportAPR", "ServerIP", txtApexImportIPAdres.Text)
            lsIniAPEXMenu.WriteString("ImportAPR", "Nickname", txtApexImportInspecteur.Text)
            Dim liApexExportPort As Integer = -1
            Try
                liApexExportPort = CInt(txtApexImportPPCPort.Text)
            Catch ex As Exception
            End Try
            If liApexExportPort > 0 Then
                lsIniAPEXMenu.WriteString("ImportAPR", "PPCPort", liApexExportPort.ToString)
            Else
                lsIniAPEXMenu.WriteString("ImportAPR", "PPCPort", "")
            End If

            liApexExportPort = -1
            Try
                liApexExportPort = CInt(txtApexImportTimeOutAccept.Text)
            Catch ex As Exception
            End Try
            If liApexExportPort < 10 Then liApexExportPort = 10
            If liApexExportPort > 120 Then liApexExportPort = 120
            If liApexExportPort > 0 Then
                lsIniAPEXMenu.WriteString("ImportAPR", "TimeOutAccept", liApexExportPort.ToString)
            Else
                lsIniAPEXMenu.WriteString("ImportAPR", "TimeOutAccept", "10")
            End If
        End If

        ' On the first-start configuration run, or when lbRestart is set, the user sees message
        ' TEKST(145), the license is released, and End stops the process at once. No further form
        ' events run in that case.
        If gbConfigFromStart = True Or lbRestart Then
            MessageBox.Show(TEKST(145), gsSoftwareNaam, MessageBoxButtons.OK, _
                          MessageBoxIcon.Information)
            Dim LicenseClass As New CryptoLicensingClass
            LicenseClass.ReleaseLicense()
            End
        Else
            ' gbNietReageren is set before Close, so it is already True for anything that runs
            ' while the form closes.
            gbNietReageren = True
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Cancel closes the form without copying or writing anything, and unlike OK it leaves
    ''' gbNietReageren untouched.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
