' Runs the opening and closing of the Configuratie settings window. On Load, global settings are
' copied into the form's controls, captions come from TEKST, highlight colours are parsed, APEX
' settings are read from an ini file, and tabs whose feature flag is off are removed. Closing goes
' through FormClosing, which calls CloseProgram to ask for confirmation. The shared flag
' gbNietReageren must be True before Me.Close so that the closing it raises is not asked about
' again. Load resets that flag, so each new opening asks again.
Imports DalneRia.RalvoriaComportDetect
Imports System.IO
Imports ExecuteAPR
Imports RALVORIA.Asbestos
Imports RALVORIA.BaseApplication
Imports RALVORIA.General
Imports RALVORIA.Smart
Partial Public Class Configuratie
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The question is asked only while gbNietReageren is False. When it is True, because
    ''' CloseProgram set it before calling Me.Close, the close goes ahead without asking.
    ''' </summary>
    Private Sub Configuratie_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If gbNietReageren = False Then
            Dim iErr As Integer
            CloseProgram(iErr)
            ' CloseProgram leaves iErr at 1 unless the user answered Yes, so a No answer cancels
            ' the close and the window stays open.
            If iErr = 1 Then
                e.Cancel = True
            Else
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' IERR is returned ByRef: 1 means the user declined and 0 means the close was confirmed.
    ''' </summary>
    Sub CloseProgram(ByRef IERR As Integer)
        Dim Msg As DialogResult
        ' IERR is set to 1 before the question, so every path that does not reach the Yes branch
        ' reports "keep open" to the caller.
        IERR = 1
        Msg = MessageBox.Show(TEKST(16), gsSoftwareNaam, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If Msg = DialogResult.Yes Then
            ' From here to the end of the procedure, a run-time error skips to the next statement.
            ' An error inside ReadIni therefore does not stop IERR = 0, the flag change or the
            ' Close call.
            On Error Resume Next

            ReadIni("")
            IERR = 0
            ' This is set before Me.Close so that the FormClosing raised by Close passes straight
            ' through instead of showing the Yes/No question a second time.
            gbNietReageren = True
            Me.Close()
        End If
        ' End stops the whole process at once when the window was opened at start-up and the
        ' answer was Yes. After No the window stays open.
        If gbConfigFromStart AndAlso IERR = 0 Then End
    End Sub


    Private Sub Configuratie_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Resetting the flag on each load means a window opened again after a confirmed close asks
        ' for confirmation again.
        gbNietReageren = False

        Dim n As Integer
        Dim Kleur As New System.Drawing.Color


        ' The size is assigned twice; only the second pair, 680 by 530, stays in effect.
        Width = 656
        Height = 521
        Width = 680
        Height = 530

        Icon = Opstarten.frmHoofdMenu.Icon
        ' Pending window messages are processed before and after centring, so centring uses the
        ' size that was just set.
        Application.DoEvents()
        CenterToScreen()
        Application.DoEvents()

        Text = gsSoftwareNaam & " - " & gsVersie

        'Labels
        btnOK.Text = TEKST(6)
        btnCancel.Text = TEKST(7)
        lblVerplichtheidVeldenHead.Text = TEKST(2791)
        lblVerplichtVelden1.Text = TEKST(2792)

        lblKleur1.Text = TEKST(2793)
        ToolTip1.SetToolTip(btnKleur1, TEKST(2794))
        chkKleur1.Text = TEKST(2795)

        lblKleur2.Text = TEKST(2796)
        ToolTip1.SetToolTip(btnKleur2, TEKST(2797))
        chkKleur2.Text = TEKST(2795)

        lblKleur3.Text = TEKST(2798)
        ToolTip1.SetToolTip(btnKleur3, TEKST(2799))
        chkKleur3.Text = TEKST(2795)

        lblProjectleiderHead.Text = TEKST(2995)

        lbRestart = False

        '1. Informatie eigen bedrijf
        BEDRIJFSNAAMTXT.Text = gsRALVORIAAlgemeen.CompanyName
        txtRALVORIABedrijfID.Text = gsRALVORIAAlgemeen.CompanyGCSID
        STRAATNAAMTXT.Text = gsAdresMijnBedrijf
        POSTCODETXT.Text = gsPostcodeMijnBedrijf
        PHONETXT.Text = gsTelefoonMijnBedrijf
        FAXTXT.Text = gsFaxMijnBedrijf
        PBNUMTXT.Text = gsPBMijnBedrijf
        PBPOSTCODETXT.Text = gsPCCodeMijnBedrijf
        txtEmail.Text = gsEmail
        txtWebsite.Text = gsWebsite
        txtCertificaat.Text = gsCertificaatNummer
        txtSCACode.Text = gsSCACode
        ' 2. project leider
        AUTEURTXT.Text = gsAuteur
        TOESTELTXT.Text = gsAuteurToestel
        txtEmailAuteur.Text = gsAuteurEmail
        txtProjNaam.Text = gsProjectleider
        txtProjTelefoon.Text = gsProjectleiderToestel
        txtProjEmail.Text = gsProjectleiderEmail
        LABNAMETXT.Text = gsLabNaam
        BOORBEDRIJFNAAMTXT.Text = gsBoorbedrijfNaam

        'Default logo
        WINWORDOPT.Checked = True

        ' WINWORDOPT is checked first as the default, and WINWORDNLOPT is checked only when
        ' TEXTVERW is exactly "4".
        If (TEXTVERW = "4") Then WINWORDNLOPT.Checked = True
        ANRESULT = "6"
        DEFLOGOPRINT = 0


        ' Each check box is cleared first and checked only when its stored value is exactly 1 or
        ' "1". Any other value, including an empty string, leaves it unchecked.
        CorrNumCHK.Checked = False
        If giCorrigeerNummers = 1 Then CorrNumCHK.Checked = True
        chkObjectOpmToConcl.Checked = False
        If gsOpmerkingenObjectOvernemen = "1" Then chkObjectOpmToConcl.Checked = True
        chkObjectVerwToConcl.Checked = False
        If gsVoorstelSaneringOvernemen = "1" Then chkObjectVerwToConcl.Checked = True

        chkVoortgangTonenOpenenProjecten.Text = TEKST(2867)
        ' This box uses the reverse rule: it is checked unless the stored value is exactly "0", so
        ' an empty value still shows it checked.
        chkVoortgangTonenOpenenProjecten.Checked = True '2867
        If (gsVoortgangOpenenProject = "0") Then chkVoortgangTonenOpenenProjecten.Checked = False

        chkBOnderzoekAdviesSetYesOptionAuto.Text = TEKST(3399)
        chkBOnderzoekAdviesDisable0OptionSetting.Text = TEKST(3400)
        chkBOnderzoekAdviesSetYesOptionAuto.Checked = False
        chkBOnderzoekAdviesDisable0OptionSetting.Checked = False
        ' The Disable0 box is always disabled on load. It is checked only when SetYesOptionAuto is
        ' also "1", so a stored "1" for Disable0 alone shows unchecked.
        chkBOnderzoekAdviesDisable0OptionSetting.Enabled = False
        If gsRALVORIAAlgemeen.lsBOnderzoekAdviesSetYesOptionAuto = "1" Then
            chkBOnderzoekAdviesSetYesOptionAuto.Checked = True
            If gsRALVORIAAlgemeen.lsBonderzoekAdviesDisable0OptionSetting = "1" Then chkBOnderzoekAdviesDisable0OptionSetting.Checked = True
        End If

        'Blootstellingsregistratie methode bepalen
        chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Text = gsRALVORIAGeneral.SetText(3438, TEKSTEN(3438), "0")
        Me.ToolTip1.SetToolTip(chkBlootstellingregistratieMethodeBepalenAsbesthoudend, gsRALVORIAGeneral.SetText(3439, TEKSTEN(3439), "0"))
        chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Checked = False
        ' This box is checked only for the stored method value "2"; every other value leaves it
        ' unchecked.
        If gsRALVORIAAlgemeen.lsBlootstellingMethodeBepalen = "2" Then chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Checked = True

        ' --- E-Mail Algemeen ---
        lblMailHead1.Text = TEKST(2932)
        lblEmailAlg2.Text = TEKST(2934) 'SMTP
        lblEmailAlg3.Text = TEKST(2935) 'SMTP poort
        chkEmailSSL.Text = TEKST(2936) 'Gebruik SSL
        chkEmailAuthentication.Text = TEKST(2937) 'gebruik authenticate
        lblEmailCredentialsAccount.Text = TEKST(2938)
        lblEmailCredentialsPassword.Text = TEKST(2939)
        lblMailHead2.Text = TEKST(2940) 'Gebruik de volgende credentials:
        lblEmailAlg5.Text = TEKST(2941) 'Afzender naam
        lblEmailAlg4.Text = TEKST(2942) 'Afzender email

        txtEmailAlgSMTP.Text = gsEmailSMTP
        txtEmailAlgSMTPPort.Text = gsEmailSMTPPort
        txtEmailAlgAfzEmail.Text = gsEmailVan
        txtEmailAlgAfzNaam.Text = gsEmailVanNaam
        chkEmailSSL.Checked = False
        If gsEmailUseSSL = "1" Then chkEmailSSL.Checked = True
        chkEmailAuthentication.Checked = False
        If gsEmailUseAuthentication = "1" Then chkEmailAuthentication.Checked = True
        txtEmailCredentialsAccount.Text = gsEmailCredentialsAccount
        ' The credentials password is shown as stored in the global variable.
        txtEmailCredentialsPassword.Text = gsEmailCredentialsPassword

        '3. Verplichtheden/highlightmarking
        'background colors
        chkKleur1.Checked = False
        ' "geen" means no highlight: the check box is checked and the colour button is disabled.
        ' Otherwise the fallback ARGB -10281 is set first and then replaced by the stored text
        ' read as an Int32 ARGB. For example, "-65536" gives opaque red (FFFF0000). Text that CInt
        ' cannot convert throws, the error is swallowed, and the fallback remains. Fore and back
        ' colour are equal, so the button shows only the colour.
        If gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding <> "geen" Then
            Kleur = Color.FromArgb(-10281)
            Try
                Kleur = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding))
            Catch ex As Exception

            End Try
            btnKleur1.ForeColor = Kleur
            btnKleur1.BackColor = Kleur
            btnKleur1.Enabled = True
        Else
            chkKleur1.Checked = True
            btnKleur1.Enabled = False
        End If

        chkKleur2.Checked = False
        ' This uses the same rule as the first colour: "geen" disables the button, and unreadable
        ' text keeps the -10281 fallback.
        If gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie <> "geen" Then
            Kleur = Color.FromArgb(-10281)
            Try
                Kleur = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie))
            Catch ex As Exception

            End Try
            btnKleur2.ForeColor = Kleur
            btnKleur2.BackColor = Kleur
            btnKleur2.Enabled = True
        Else
            chkKleur2.Checked = True
            btnKleur2.Enabled = False
        End If

        chkKleur3.Checked = False
        ' This uses the same rule again for the third colour, with the same fallback when the
        ' stored text does not convert.
        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage <> "geen" Then
            Kleur = Color.FromArgb(-10281)
            Try
                Kleur = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
            Catch ex As Exception

            End Try
            btnKleur3.ForeColor = Kleur
            btnKleur3.BackColor = Kleur
            btnKleur3.Enabled = True
        Else
            chkKleur3.Checked = True
            btnKleur3.Enabled = False
        End If

        'Validate bij afsluiten inventarisatie
        lblVerplichtheidOpties.Text = TEKST(2946)
        chkVerplichtheidValideerBijAfsluiten.Text = TEKST(2947)
        chkVerplichtheidValideerBijAfsluiten.Checked = False
        If (gsValideerInvoerBijSluitenInventarisatie = "1") Then chkVerplichtheidValideerBijAfsluiten.Checked = True

        '4. Programma prioriteit
        giAlgOpt = 0
        ' An empty stored priority becomes "REALTIME" in the global itself, and the combo's Text
        ' then shows that stored string rather than one of the three listed items.
        If gsPriorityClass = "" Then gsPriorityClass = "REALTIME"
        With cmbPrioriteit
            .Items.Clear()
            .Items.Add("Realtime")
            .Items.Add("Normaal")
            .Items.Add("Hoog")
            .Text = gsPriorityClass
        End With

        '-------------------------------------------
        ' 'directories
        If gbConfigFromStart Then gsDirConfigCentraal = ""
        txtDirConfigCentraal.Text = gsDirConfigCentraal
        txtDirProjecten.Text = gsDirProject
        txtDirDatabase.Text = gsDirDatabase
        txtDirGSWIN.Text = gsPDF2GraphicConverter
        txtFileExportDatabase.Text = gsAsbestExporteerDatabaseResults
        lblAPEXexport.Text = TEKST(3254)
        txtAPEXexport.Text = gsDirExportAPEX

        lblAPEXexport.Visible = False
        txtAPEXexport.Visible = False
        btnbrowseAPEXexport.Visible = False
        ' The APEX export folder controls are shown only for flag "1" or "2"; every other value
        ' keeps them hidden.
        If gsFlagAPEX = "1" Or gsFlagAPEX = "2" Then
            lblAPEXexport.Visible = True
            txtAPEXexport.Visible = True
            btnbrowseAPEXexport.Visible = True
        End If
        If gsToonAnalyseResultatenVoorVM = "0" Then
            chkAnalyseresultatenOokVoorVmPlaatsen.Checked = False
        Else
            chkAnalyseresultatenOokVoorVmPlaatsen.Checked = True
        End If

        ' The Laboratorium tab is removed on every load, whatever the settings are.
        tabControl1.TabPages.Remove(tabpageLaboratorium)
        '-------------------------------------------
        ' APEX
        '-------------------------------------------
        tabpageAPEX.Text = TEKST(3277)

        lblApexExportCommHeader.Text = TEKST(3271)
        lblApexExportServerIP.Text = TEKST(3272)
        lblApexExportPPCPort.Text = TEKST(3273)
        lblApexExportInspecteur.Text = TEKST(3274)
        lblApexExportTimeOutAanmelden.Text = TEKST(3275)

        lblApexImportCommHeader.Text = TEKST(3276)
        lblApexImportServerIP.Text = TEKST(3272)
        lblApexImportPPCPort.Text = TEKST(3273)
        lblApexImportInspecteur.Text = TEKST(3274)
        lblApexImportTimeOutAanmelden.Text = TEKST(3275)


        ' The APEX fields are cleared first, so they stay empty when neither ini file exists.
        txtApexExportIPAdres.Text = ""
        txtApexExportTimeOutAccept.Text = ""
        txtApexExportInspecteur.Text = ""
        txtApexExportPPCPort.Text = ""

        txtApexImportIPAdres.Text = ""
        txtApexImportTimeOutAccept.Text = ""
        txtApexImportInspecteur.Text = ""
        txtApexImportPPCPort.Text = ""
        If File.Exists(gsDirConfig & "APEX_Config.ini") Or File.Exists(gsDirConfigCentraal & "APEX_Config.ini") Then
            Dim APEXini As iniFile = Nothing
            ' The central ini takes precedence over the local one. The outer check guarantees that
            ' one of the two exists, so APEXini is not Nothing when it is read below.
            If File.Exists(gsDirConfigCentraal & "APEX_Config.ini") Then
                APEXini = New iniFile(gsDirConfigCentraal & "APEX_Config.ini")
            ElseIf File.Exists(gsDirConfig & "APEX_Config.ini") Then
                APEXini = New iniFile(gsDirConfig & "APEX_Config.ini")
            End If

            txtApexExportPPCPort.Text = APEXini.GetAppSetting("ExportXML", "PPCPort", "")
            txtApexExportIPAdres.Text = APEXini.GetAppSetting("ExportXML", "ServerIP", "")
            txtApexExportInspecteur.Text = APEXini.GetAppSetting("ExportXML", "Nickname", "")
            ' TimeOutAccept falls back to "10" when the key is missing, while port, server and
            ' nickname fall back to empty text. The ImportAPR section below uses the same
            ' defaults.
            txtApexExportTimeOutAccept.Text = APEXini.GetAppSetting("ExportXML", "TimeOutAccept", "10")

            txtApexImportPPCPort.Text = APEXini.GetAppSetting("ImportAPR", "PPCPort", "")
            txtApexImportIPAdres.Text = APEXini.GetAppSetting("ImportAPR", "ServerIP", "")
            txtApexImportInspecteur.Text = APEXini.GetAppSetting("ImportAPR", "Nickname", "")
            txtApexImportTimeOutAccept.Text = APEXini.GetAppSetting("ImportAPR", "TimeOutAccept", "10")
        End If
        ' The APEX tab is removed only after its fields are filled, and only when the flag is
        ' neither "1" nor "2".
        If Not (gsFlagAPEX = "1" Or gsFlagAPEX = "2") Then tabControl1.TabPages.Remove(tabpageAPEX)

        '-------------------------------------------
        ' SMART
        '-------------------------------------------
        tabpageSMART.Text = TEKST(4302) 'SMART/SCIOS
        lblSmartHeader1.Text = TEKST(4303)
        lblSMARTAPIKeyBedrijf.Text = TEKST(4304)
        lblSMARTAPIKeyPersoonlijk.Text = TEKST(4305)
        btnSMARTResetConfiguratie.Text = TEKST(4421)
        ' Both SMART keys are loaded only when the coupling flag is exactly "1". Otherwise the
        ' whole SMART tab is removed and its fields keep their designer values.
        If gsFlagSMARTKoppeling = "1" Then
            txtSMARTAPIKeyBedrijf.Text = gsRALVORIAAlgemeen.SmartApiKey
            txtSMARTAPIKeyPersoonlijk.Text = gsSmartApiKeyPersoonlijk
        Else
            tabControl1.TabPages.Remove(tabpageSMART)
        End If
    End Sub

End Class
