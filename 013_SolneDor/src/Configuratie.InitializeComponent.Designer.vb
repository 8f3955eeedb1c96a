Partial Class Configuratie
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Configuratie))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.FocusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.TabBedrijfgegevens = New System.Windows.Forms.TabPage()
        Me.txtSCACode = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtRALVORIABedrijfID = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtCertificaat = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtWebsite = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.FAXTXT = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PHONETXT = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PBPOSTCODETXT = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PBNUMTXT = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.POSTCODETXT = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.STRAATNAAMTXT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BEDRIJFSNAAMTXT = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.tabpageMedewerkers = New System.Windows.Forms.TabPage()
        Me.BOORBEDRIJFNAAMTXT = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LABNAMETXT = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtProjEmail = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtProjTelefoon = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtProjNaam = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblProjectleiderHead = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtEmailAuteur = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TOESTELTXT = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AUTEURTXT = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPaden = New System.Windows.Forms.TabPage()
        Me.txtAPEXexport = New System.Windows.Forms.TextBox()
        Me.btnbrowseAPEXexport = New System.Windows.Forms.Button()
        Me.lblAPEXexport = New System.Windows.Forms.Label()
        Me.txtFileExportDatabase = New System.Windows.Forms.TextBox()
        Me.btnBrowseExportDatabase = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtDirGSWIN = New System.Windows.Forms.TextBox()
        Me.btnBrowseGSWIN = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtDirDatabase = New System.Windows.Forms.TextBox()
        Me.btnBrowseDirDatabase = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDirProjecten = New System.Windows.Forms.TextBox()
        Me.btnBrowseDirProjecten = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDirConfigCentraal = New System.Windows.Forms.TextBox()
        Me.btnBrowseDirConfigCentraal = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.tabInstellingen = New System.Windows.Forms.TabPage()
        Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend = New System.Windows.Forms.CheckBox()
        Me.chkBOnderzoekAdviesSetYesOptionAuto = New System.Windows.Forms.CheckBox()
        Me.chkBOnderzoekAdviesDisable0OptionSetting = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.lblVerplichtheidOpties = New System.Windows.Forms.Label()
        Me.chkVerplichtheidValideerBijAfsluiten = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkVoortgangTonenOpenenProjecten = New System.Windows.Forms.CheckBox()
        Me.btnKleur3 = New System.Windows.Forms.Button()
        Me.chkKleur3 = New System.Windows.Forms.CheckBox()
        Me.lblKleur3 = New System.Windows.Forms.Label()
        Me.btnKleur2 = New System.Windows.Forms.Button()
        Me.chkKleur2 = New System.Windows.Forms.CheckBox()
        Me.lblKleur2 = New System.Windows.Forms.Label()
        Me.btnKleur1 = New System.Windows.Forms.Button()
        Me.chkKleur1 = New System.Windows.Forms.CheckBox()
        Me.lblKleur1 = New System.Windows.Forms.Label()
        Me.lblVerplichtVelden1 = New System.Windows.Forms.Label()
        Me.lblVerplichtheidVeldenHead = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.chkAnalyseresultatenOokVoorVmPlaatsen = New System.Windows.Forms.CheckBox()
        Me.chkObjectVerwToConcl = New System.Windows.Forms.CheckBox()
        Me.chkObjectOpmToConcl = New System.Windows.Forms.CheckBox()
        Me.cmbPrioriteit = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CorrNumCHK = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WINWORDNLOPT = New System.Windows.Forms.RadioButton()
        Me.WINWORDOPT = New System.Windows.Forms.RadioButton()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tabpageLaboratorium = New System.Windows.Forms.TabPage()
        Me.btnLaboratoriaEdit = New System.Windows.Forms.Button()
        Me.lstLaboratoria = New System.Windows.Forms.ListBox()
        Me.lblLaboratoriumHead2 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.tabpageAPEX = New System.Windows.Forms.TabPage()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtApexImportInspecteur = New System.Windows.Forms.TextBox()
        Me.txtApexImportIPAdres = New System.Windows.Forms.TextBox()
        Me.txtApexImportTimeOutAccept = New System.Windows.Forms.TextBox()
        Me.lblApexImportCommHeader = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtApexImportPPCPort = New System.Windows.Forms.TextBox()
        Me.lblApexImportInspecteur = New System.Windows.Forms.Label()
        Me.lblApexImportServerIP = New System.Windows.Forms.Label()
        Me.lblApexImportTimeOutAanmelden = New System.Windows.Forms.Label()
        Me.lblApexImportPPCPort = New System.Windows.Forms.Label()
        Me.txtApexExportInspecteur = New System.Windows.Forms.TextBox()
        Me.txtApexExportIPAdres = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtApexExportTimeOutAccept = New System.Windows.Forms.TextBox()
        Me.lblApexExportCommHeader = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtApexExportPPCPort = New System.Windows.Forms.TextBox()
        Me.lblApexExportInspecteur = New System.Windows.Forms.Label()
        Me.lblApexExportServerIP = New System.Windows.Forms.Label()
        Me.lblApexExportTimeOutAanmelden = New System.Windows.Forms.Label()
        Me.lblApexExportPPCPort = New System.Windows.Forms.Label()
        Me.tabpageSMART = New System.Windows.Forms.TabPage()
        Me.btnSMARTResetConfiguratie = New System.Windows.Forms.Button()
        Me.txtSMARTAPIKeyPersoonlijk = New System.Windows.Forms.TextBox()
        Me.lblSMARTAPIKeyPersoonlijk = New System.Windows.Forms.Label()
        Me.txtSMARTAPIKeyBedrijf = New System.Windows.Forms.TextBox()
        Me.lblSmartHeader1 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.lblSMARTAPIKeyBedrijf = New System.Windows.Forms.Label()
        Me.pnlKoppelInspectieronde = New System.Windows.Forms.Panel()
        Me.btnKoppelCodeDel = New System.Windows.Forms.Button()
        Me.btnKoppelCodeChange = New System.Windows.Forms.Button()
        Me.btnKoppelCodeAdd = New System.Windows.Forms.Button()
        Me.lblKoppelInspectiesDefNaam = New System.Windows.Forms.Label()
        Me.cmbKoppelInspInspecties = New System.Windows.Forms.ComboBox()
        Me.lstKoppelInspCoderingen = New System.Windows.Forms.ListBox()
        Me.lblKoppelInspectiesDefModus = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cmdKoppelInspQuit = New System.Windows.Forms.Button()
        Me.cmdKoppelInspOK = New System.Windows.Forms.Button()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.chkKoppelInspCodeIDAanv = New System.Windows.Forms.CheckBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtKoppelInspCodeIDAanv = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtKoppelInspCodeSoort = New System.Windows.Forms.TextBox()
        Me.chkKoppelInspCodeNorm = New System.Windows.Forms.CheckBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtKoppelInspCodeNorm = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.btnKoppelInspectierondeSubQuit = New System.Windows.Forms.Button()
        Me.btnKoppelInspectierondeSubOK = New System.Windows.Forms.Button()
        Me.pnlKoppelInspectierondeSub = New System.Windows.Forms.Panel()
        Me.lblKoppelInspectiesDefModusSub = New System.Windows.Forms.Label()
        Me.pnlHist = New System.Windows.Forms.Panel()
        Me.lblHistDefModus = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.btnPnlHistQuit = New System.Windows.Forms.Button()
        Me.btnPanelHistOK = New System.Windows.Forms.Button()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.lstPnlHist = New System.Windows.Forms.ListBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabEmail = New System.Windows.Forms.TabPage()
        Me.lblMailHead2 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtEmailCredentialsPassword = New System.Windows.Forms.TextBox()
        Me.txtEmailCredentialsAccount = New System.Windows.Forms.TextBox()
        Me.txtEmailAlgAfzNaam = New System.Windows.Forms.TextBox()
        Me.txtEmailAlgAfzEmail = New System.Windows.Forms.TextBox()
        Me.txtEmailAlgSMTPPort = New System.Windows.Forms.TextBox()
        Me.txtEmailAlgSMTP = New System.Windows.Forms.TextBox()
        Me.lblEmailCredentialsAccount = New System.Windows.Forms.Label()
        Me.lblEmailCredentialsPassword = New System.Windows.Forms.Label()
        Me.chkEmailAuthentication = New System.Windows.Forms.CheckBox()
        Me.chkEmailSSL = New System.Windows.Forms.CheckBox()
        Me.lblMailHead1 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.lblEmailAlg5 = New System.Windows.Forms.Label()
        Me.lblEmailAlg4 = New System.Windows.Forms.Label()
        Me.lblEmailAlg3 = New System.Windows.Forms.Label()
        Me.lblEmailAlg2 = New System.Windows.Forms.Label()
        Me.tabControl1.SuspendLayout()
        Me.TabBedrijfgegevens.SuspendLayout()
        Me.tabpageMedewerkers.SuspendLayout()
        Me.TabPaden.SuspendLayout()
        Me.tabInstellingen.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabpageLaboratorium.SuspendLayout()
        Me.tabpageAPEX.SuspendLayout()
        Me.tabpageSMART.SuspendLayout()
        Me.pnlKoppelInspectieronde.SuspendLayout()
        Me.pnlKoppelInspectierondeSub.SuspendLayout()
        Me.pnlHist.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(511, 441)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(115, 36)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Annuleren"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(390, 441)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(115, 35)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'FocusTimer
        '
        Me.FocusTimer.Interval = 250
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.TabBedrijfgegevens)
        Me.tabControl1.Controls.Add(Me.tabpageMedewerkers)
        Me.tabControl1.Controls.Add(Me.TabPaden)
        Me.tabControl1.Controls.Add(Me.tabInstellingen)
        Me.tabControl1.Controls.Add(Me.tabpageLaboratorium)
        Me.tabControl1.Controls.Add(Me.tabpageAPEX)
        Me.tabControl1.Controls.Add(Me.tabpageSMART)
        Me.tabControl1.Controls.Add(Me.tabEmail)
        Me.tabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabControl1.ItemSize = New System.Drawing.Size(60, 23)
        Me.tabControl1.Location = New System.Drawing.Point(12, 2)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(637, 433)
        Me.tabControl1.TabIndex = 1
        Me.tabControl1.TabStop = False
        '
        'TabBedrijfgegevens
        '
        Me.TabBedrijfgegevens.Controls.Add(Me.txtSCACode)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label42)
        Me.TabBedrijfgegevens.Controls.Add(Me.txtRALVORIABedrijfID)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label41)
        Me.TabBedrijfgegevens.Controls.Add(Me.txtCertificaat)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label22)
        Me.TabBedrijfgegevens.Controls.Add(Me.txtWebsite)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label23)
        Me.TabBedrijfgegevens.Controls.Add(Me.txtEmail)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label24)
        Me.TabBedrijfgegevens.Controls.Add(Me.FAXTXT)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label21)
        Me.TabBedrijfgegevens.Controls.Add(Me.PHONETXT)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label20)
        Me.TabBedrijfgegevens.Controls.Add(Me.PBPOSTCODETXT)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label19)
        Me.TabBedrijfgegevens.Controls.Add(Me.PBNUMTXT)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label18)
        Me.TabBedrijfgegevens.Controls.Add(Me.POSTCODETXT)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label15)
        Me.TabBedrijfgegevens.Controls.Add(Me.STRAATNAAMTXT)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label8)
        Me.TabBedrijfgegevens.Controls.Add(Me.BEDRIJFSNAAMTXT)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label7)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label32)
        Me.TabBedrijfgegevens.Controls.Add(Me.Label33)
        Me.TabBedrijfgegevens.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabBedrijfgegevens.Location = New System.Drawing.Point(4, 27)
        Me.TabBedrijfgegevens.Name = "TabBedrijfgegevens"
        Me.TabBedrijfgegevens.Size = New System.Drawing.Size(629, 402)
        Me.TabBedrijfgegevens.TabIndex = 4
        Me.TabBedrijfgegevens.Text = "Bedrijf"
        Me.TabBedrijfgegevens.UseVisualStyleBackColor = True
        '
        'txtSCACode
        '
        Me.txtSCACode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSCACode.Location = New System.Drawing.Point(182, 368)
        Me.txtSCACode.Name = "txtSCACode"
        Me.txtSCACode.Size = New System.Drawing.Size(416, 23)
        Me.txtSCACode.TabIndex = 63
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Location = New System.Drawing.Point(18, 368)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(157, 18)
        Me.Label42.TabIndex = 62
        Me.Label42.Text = "SCA Code:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRALVORIABedrijfID
        '
        Me.txtRALVORIABedrijfID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRALVORIABedrijfID.Location = New System.Drawing.Point(182, 68)
        Me.txtRALVORIABedrijfID.Name = "txtRALVORIABedrijfID"
        Me.txtRALVORIABedrijfID.Size = New System.Drawing.Size(416, 23)
        Me.txtRALVORIABedrijfID.TabIndex = 44
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Location = New System.Drawing.Point(18, 68)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(157, 18)
        Me.Label41.TabIndex = 44
        Me.Label41.Text = "RALVORIA BedrijfID:"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCertificaat
        '
        Me.txtCertificaat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCertificaat.Location = New System.Drawing.Point(182, 338)
        Me.txtCertificaat.Name = "txtCertificaat"
        Me.txtCertificaat.Size = New System.Drawing.Size(416, 23)
        Me.txtCertificaat.TabIndex = 61
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(18, 338)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(157, 18)
        Me.Label22.TabIndex = 60
        Me.Label22.Text = "Certificaatnummer:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtWebsite
        '
        Me.txtWebsite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWebsite.Location = New System.Drawing.Point(182, 308)
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(416, 23)
        Me.txtWebsite.TabIndex = 59
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(18, 308)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(157, 18)
        Me.Label23.TabIndex = 58
        Me.Label23.Text = "Website:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmail
        '
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Location = New System.Drawing.Point(182, 278)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(416, 23)
        Me.txtEmail.TabIndex = 57
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(18, 278)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(157, 18)
        Me.Label24.TabIndex = 56
        Me.Label24.Text = "E-mail adres:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FAXTXT
        '
        Me.FAXTXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FAXTXT.Location = New System.Drawing.Point(182, 248)
        Me.FAXTXT.Name = "FAXTXT"
        Me.FAXTXT.Size = New System.Drawing.Size(416, 23)
        Me.FAXTXT.TabIndex = 55
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(18, 248)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(157, 18)
        Me.Label21.TabIndex = 54
        Me.Label21.Text = "Faxnummer:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PHONETXT
        '
        Me.PHONETXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PHONETXT.Location = New System.Drawing.Point(182, 218)
        Me.PHONETXT.Name = "PHONETXT"
        Me.PHONETXT.Size = New System.Drawing.Size(416, 23)
        Me.PHONETXT.TabIndex = 53
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(18, 218)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(157, 18)
        Me.Label20.TabIndex = 52
        Me.Label20.Text = "Telefoonnummer:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PBPOSTCODETXT
        '
        Me.PBPOSTCODETXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBPOSTCODETXT.Location = New System.Drawing.Point(182, 188)
        Me.PBPOSTCODETXT.Name = "PBPOSTCODETXT"
        Me.PBPOSTCODETXT.Size = New System.Drawing.Size(416, 23)
        Me.PBPOSTCODETXT.TabIndex = 51
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(18, 188)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(157, 18)
        Me.Label19.TabIndex = 50
        Me.Label19.Text = "Postcode/plaats:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PBNUMTXT
        '
        Me.PBNUMTXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBNUMTXT.Location = New System.Drawing.Point(182, 158)
        Me.PBNUMTXT.Name = "PBNUMTXT"
        Me.PBNUMTXT.Size = New System.Drawing.Size(416, 23)
        Me.PBNUMTXT.TabIndex = 49
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(9, 158)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(166, 18)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "Postbusnummer:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'POSTCODETXT
        '
        Me.POSTCODETXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.POSTCODETXT.Location = New System.Drawing.Point(182, 128)
        Me.POSTCODETXT.Name = "POSTCODETXT"
        Me.POSTCODETXT.Size = New System.Drawing.Size(416, 23)
        Me.POSTCODETXT.TabIndex = 47
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(18, 128)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(157, 18)
        Me.Label15.TabIndex = 46
        Me.Label15.Text = "Postcode/plaats:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'STRAATNAAMTXT
        '
        Me.STRAATNAAMTXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.STRAATNAAMTXT.Location = New System.Drawing.Point(182, 98)
        Me.STRAATNAAMTXT.Name = "STRAATNAAMTXT"
        Me.STRAATNAAMTXT.Size = New System.Drawing.Size(416, 23)
        Me.STRAATNAAMTXT.TabIndex = 45
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(18, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(157, 18)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "Adres:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BEDRIJFSNAAMTXT
        '
        Me.BEDRIJFSNAAMTXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BEDRIJFSNAAMTXT.Location = New System.Drawing.Point(182, 38)
        Me.BEDRIJFSNAAMTXT.Name = "BEDRIJFSNAAMTXT"
        Me.BEDRIJFSNAAMTXT.Size = New System.Drawing.Size(416, 23)
        Me.BEDRIJFSNAAMTXT.TabIndex = 43
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(18, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(157, 18)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Bedrijfsnaam:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(6, 8)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(133, 17)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Bedrijfsgegevens"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Black
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(18, 19)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(600, 1)
        Me.Label33.TabIndex = 41
        '
        'tabpageMedewerkers
        '
        Me.tabpageMedewerkers.BackColor = System.Drawing.Color.Transparent
        Me.tabpageMedewerkers.Controls.Add(Me.BOORBEDRIJFNAAMTXT)
        Me.tabpageMedewerkers.Controls.Add(Me.Label31)
        Me.tabpageMedewerkers.Controls.Add(Me.Label34)
        Me.tabpageMedewerkers.Controls.Add(Me.Label35)
        Me.tabpageMedewerkers.Controls.Add(Me.LABNAMETXT)
        Me.tabpageMedewerkers.Controls.Add(Me.Label28)
        Me.tabpageMedewerkers.Controls.Add(Me.Label29)
        Me.tabpageMedewerkers.Controls.Add(Me.Label30)
        Me.tabpageMedewerkers.Controls.Add(Me.txtProjEmail)
        Me.tabpageMedewerkers.Controls.Add(Me.Label6)
        Me.tabpageMedewerkers.Controls.Add(Me.txtProjTelefoon)
        Me.tabpageMedewerkers.Controls.Add(Me.Label17)
        Me.tabpageMedewerkers.Controls.Add(Me.txtProjNaam)
        Me.tabpageMedewerkers.Controls.Add(Me.Label25)
        Me.tabpageMedewerkers.Controls.Add(Me.lblProjectleiderHead)
        Me.tabpageMedewerkers.Controls.Add(Me.Label27)
        Me.tabpageMedewerkers.Controls.Add(Me.txtEmailAuteur)
        Me.tabpageMedewerkers.Controls.Add(Me.Label3)
        Me.tabpageMedewerkers.Controls.Add(Me.TOESTELTXT)
        Me.tabpageMedewerkers.Controls.Add(Me.Label4)
        Me.tabpageMedewerkers.Controls.Add(Me.AUTEURTXT)
        Me.tabpageMedewerkers.Controls.Add(Me.Label5)
        Me.tabpageMedewerkers.Controls.Add(Me.Label10)
        Me.tabpageMedewerkers.Controls.Add(Me.Label12)
        Me.tabpageMedewerkers.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabpageMedewerkers.Location = New System.Drawing.Point(4, 27)
        Me.tabpageMedewerkers.Name = "tabpageMedewerkers"
        Me.tabpageMedewerkers.Size = New System.Drawing.Size(629, 402)
        Me.tabpageMedewerkers.TabIndex = 3
        Me.tabpageMedewerkers.Text = "Medewerkers"
        Me.tabpageMedewerkers.UseVisualStyleBackColor = True
        '
        'BOORBEDRIJFNAAMTXT
        '
        Me.BOORBEDRIJFNAAMTXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BOORBEDRIJFNAAMTXT.Location = New System.Drawing.Point(182, 363)
        Me.BOORBEDRIJFNAAMTXT.Name = "BOORBEDRIJFNAAMTXT"
        Me.BOORBEDRIJFNAAMTXT.Size = New System.Drawing.Size(436, 23)
        Me.BOORBEDRIJFNAAMTXT.TabIndex = 69
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Location = New System.Drawing.Point(18, 363)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(157, 18)
        Me.Label31.TabIndex = 68
        Me.Label31.Text = "Naam:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(6, 333)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(199, 18)
        Me.Label34.TabIndex = 66
        Me.Label34.Text = "Bedrijf voor inventarisatie"
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Black
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(20, 343)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(600, 1)
        Me.Label35.TabIndex = 67
        '
        'LABNAMETXT
        '
        Me.LABNAMETXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LABNAMETXT.Location = New System.Drawing.Point(182, 298)
        Me.LABNAMETXT.Name = "LABNAMETXT"
        Me.LABNAMETXT.Size = New System.Drawing.Size(436, 23)
        Me.LABNAMETXT.TabIndex = 65
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(18, 298)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(157, 18)
        Me.Label28.TabIndex = 64
        Me.Label28.Text = "Naam:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(6, 268)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(108, 18)
        Me.Label29.TabIndex = 62
        Me.Label29.Text = "Laboratorium"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Black
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(20, 278)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(600, 1)
        Me.Label30.TabIndex = 63
        '
        'txtProjEmail
        '
        Me.txtProjEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProjEmail.Location = New System.Drawing.Point(182, 228)
        Me.txtProjEmail.Name = "txtProjEmail"
        Me.txtProjEmail.Size = New System.Drawing.Size(436, 23)
        Me.txtProjEmail.TabIndex = 61
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(18, 228)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(157, 18)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "e-mail adres:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtProjTelefoon
        '
        Me.txtProjTelefoon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProjTelefoon.Location = New System.Drawing.Point(182, 198)
        Me.txtProjTelefoon.Name = "txtProjTelefoon"
        Me.txtProjTelefoon.Size = New System.Drawing.Size(436, 23)
        Me.txtProjTelefoon.TabIndex = 59
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(18, 198)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(157, 18)
        Me.Label17.TabIndex = 58
        Me.Label17.Text = "Telefoonnummer:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtProjNaam
        '
        Me.txtProjNaam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProjNaam.Location = New System.Drawing.Point(182, 168)
        Me.txtProjNaam.Name = "txtProjNaam"
        Me.txtProjNaam.Size = New System.Drawing.Size(436, 23)
        Me.txtProjNaam.TabIndex = 57
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(18, 168)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(157, 18)
        Me.Label25.TabIndex = 56
        Me.Label25.Text = "Naam en titel:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProjectleiderHead
        '
        Me.lblProjectleiderHead.AutoSize = True
        Me.lblProjectleiderHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectleiderHead.Location = New System.Drawing.Point(6, 138)
        Me.lblProjectleiderHead.Name = "lblProjectleiderHead"
        Me.lblProjectleiderHead.Size = New System.Drawing.Size(100, 17)
        Me.lblProjectleiderHead.TabIndex = 54
        Me.lblProjectleiderHead.Text = "Projectleider"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Black
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(20, 148)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(600, 1)
        Me.Label27.TabIndex = 55
        '
        'txtEmailAuteur
        '
        Me.txtEmailAuteur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailAuteur.Location = New System.Drawing.Point(182, 98)
        Me.txtEmailAuteur.Name = "txtEmailAuteur"
        Me.txtEmailAuteur.Size = New System.Drawing.Size(436, 23)
        Me.txtEmailAuteur.TabIndex = 53
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(18, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(157, 18)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "e-mail adres:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TOESTELTXT
        '
        Me.TOESTELTXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TOESTELTXT.Location = New System.Drawing.Point(182, 68)
        Me.TOESTELTXT.Name = "TOESTELTXT"
        Me.TOESTELTXT.Size = New System.Drawing.Size(436, 23)
        Me.TOESTELTXT.TabIndex = 51
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(18, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 18)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "Telefoonnummer:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'AUTEURTXT
        '
        Me.AUTEURTXT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AUTEURTXT.Location = New System.Drawing.Point(182, 38)
        Me.AUTEURTXT.Name = "AUTEURTXT"
        Me.AUTEURTXT.Size = New System.Drawing.Size(436, 23)
        Me.AUTEURTXT.TabIndex = 49
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(18, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(157, 18)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Naam en titel:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(6, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 17)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Auteur"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Black
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(20, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(600, 1)
        Me.Label12.TabIndex = 23
        '
        'TabPaden
        '
        Me.TabPaden.BackColor = System.Drawing.Color.Transparent
        Me.TabPaden.Controls.Add(Me.txtAPEXexport)
        Me.TabPaden.Controls.Add(Me.btnbrowseAPEXexport)
        Me.TabPaden.Controls.Add(Me.lblAPEXexport)
        Me.TabPaden.Controls.Add(Me.txtFileExportDatabase)
        Me.TabPaden.Controls.Add(Me.btnBrowseExportDatabase)
        Me.TabPaden.Controls.Add(Me.Label36)
        Me.TabPaden.Controls.Add(Me.txtDirGSWIN)
        Me.TabPaden.Controls.Add(Me.btnBrowseGSWIN)
        Me.TabPaden.Controls.Add(Me.Label37)
        Me.TabPaden.Controls.Add(Me.txtDirDatabase)
        Me.TabPaden.Controls.Add(Me.btnBrowseDirDatabase)
        Me.TabPaden.Controls.Add(Me.Label2)
        Me.TabPaden.Controls.Add(Me.txtDirProjecten)
        Me.TabPaden.Controls.Add(Me.btnBrowseDirProjecten)
        Me.TabPaden.Controls.Add(Me.Label1)
        Me.TabPaden.Controls.Add(Me.txtDirConfigCentraal)
        Me.TabPaden.Controls.Add(Me.btnBrowseDirConfigCentraal)
        Me.TabPaden.Controls.Add(Me.Label14)
        Me.TabPaden.Controls.Add(Me.Label11)
        Me.TabPaden.Controls.Add(Me.Line1)
        Me.TabPaden.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPaden.Location = New System.Drawing.Point(4, 27)
        Me.TabPaden.Name = "TabPaden"
        Me.TabPaden.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPaden.Size = New System.Drawing.Size(629, 402)
        Me.TabPaden.TabIndex = 0
        Me.TabPaden.Text = "Paden"
        Me.TabPaden.UseVisualStyleBackColor = True
        '
        'txtAPEXexport
        '
        Me.txtAPEXexport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAPEXexport.Location = New System.Drawing.Point(170, 183)
        Me.txtAPEXexport.Name = "txtAPEXexport"
        Me.txtAPEXexport.Size = New System.Drawing.Size(416, 23)
        Me.txtAPEXexport.TabIndex = 35
        '
        'btnbrowseAPEXexport
        '
        Me.btnbrowseAPEXexport.Location = New System.Drawing.Point(586, 177)
        Me.btnbrowseAPEXexport.Name = "btnbrowseAPEXexport"
        Me.btnbrowseAPEXexport.Size = New System.Drawing.Size(30, 30)
        Me.btnbrowseAPEXexport.TabIndex = 36
        Me.btnbrowseAPEXexport.Text = ".."
        Me.btnbrowseAPEXexport.UseVisualStyleBackColor = True
        '
        'lblAPEXexport
        '
        Me.lblAPEXexport.BackColor = System.Drawing.Color.Transparent
        Me.lblAPEXexport.Location = New System.Drawing.Point(6, 183)
        Me.lblAPEXexport.Name = "lblAPEXexport"
        Me.lblAPEXexport.Size = New System.Drawing.Size(157, 18)
        Me.lblAPEXexport.TabIndex = 34
        Me.lblAPEXexport.Text = "Export APEX:"
        Me.lblAPEXexport.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFileExportDatabase
        '
        Me.txtFileExportDatabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileExportDatabase.Location = New System.Drawing.Point(170, 153)
        Me.txtFileExportDatabase.Name = "txtFileExportDatabase"
        Me.txtFileExportDatabase.Size = New System.Drawing.Size(416, 23)
        Me.txtFileExportDatabase.TabIndex = 32
        '
        'btnBrowseExportDatabase
        '
        Me.btnBrowseExportDatabase.Location = New System.Drawing.Point(586, 147)
        Me.btnBrowseExportDatabase.Name = "btnBrowseExportDatabase"
        Me.btnBrowseExportDatabase.Size = New System.Drawing.Size(30, 30)
        Me.btnBrowseExportDatabase.TabIndex = 33
        Me.btnBrowseExportDatabase.Text = ".."
        Me.btnBrowseExportDatabase.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(6, 153)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(158, 18)
        Me.Label36.TabIndex = 31
        Me.Label36.Text = "Exportdatabase:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDirGSWIN
        '
        Me.txtDirGSWIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDirGSWIN.Location = New System.Drawing.Point(170, 123)
        Me.txtDirGSWIN.Name = "txtDirGSWIN"
        Me.txtDirGSWIN.Size = New System.Drawing.Size(416, 23)
        Me.txtDirGSWIN.TabIndex = 29
        '
        'btnBrowseGSWIN
        '
        Me.btnBrowseGSWIN.Location = New System.Drawing.Point(586, 117)
        Me.btnBrowseGSWIN.Name = "btnBrowseGSWIN"
        Me.btnBrowseGSWIN.Size = New System.Drawing.Size(30, 30)
        Me.btnBrowseGSWIN.TabIndex = 30
        Me.btnBrowseGSWIN.Text = ".."
        Me.btnBrowseGSWIN.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(6, 123)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(157, 18)
        Me.Label37.TabIndex = 28
        Me.Label37.Text = "Locatie GSWIN.EXE:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDirDatabase
        '
        Me.txtDirDatabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDirDatabase.Location = New System.Drawing.Point(170, 93)
        Me.txtDirDatabase.Name = "txtDirDatabase"
        Me.txtDirDatabase.Size = New System.Drawing.Size(416, 23)
        Me.txtDirDatabase.TabIndex = 14
        '
        'btnBrowseDirDatabase
        '
        Me.btnBrowseDirDatabase.Location = New System.Drawing.Point(586, 87)
        Me.btnBrowseDirDatabase.Name = "btnBrowseDirDatabase"
        Me.btnBrowseDirDatabase.Size = New System.Drawing.Size(30, 30)
        Me.btnBrowseDirDatabase.TabIndex = 15
        Me.btnBrowseDirDatabase.Text = ".."
        Me.btnBrowseDirDatabase.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(6, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 18)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Database overzicht:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDirProjecten
        '
        Me.txtDirProjecten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDirProjecten.Location = New System.Drawing.Point(170, 63)
        Me.txtDirProjecten.Name = "txtDirProjecten"
        Me.txtDirProjecten.Size = New System.Drawing.Size(416, 23)
        Me.txtDirProjecten.TabIndex = 11
        '
        'btnBrowseDirProjecten
        '
        Me.btnBrowseDirProjecten.Location = New System.Drawing.Point(586, 57)
        Me.btnBrowseDirProjecten.Name = "btnBrowseDirProjecten"
        Me.btnBrowseDirProjecten.Size = New System.Drawing.Size(30, 30)
        Me.btnBrowseDirProjecten.TabIndex = 12
        Me.btnBrowseDirProjecten.Text = ".."
        Me.btnBrowseDirProjecten.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(6, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 18)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Projecten:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDirConfigCentraal
        '
        Me.txtDirConfigCentraal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDirConfigCentraal.Location = New System.Drawing.Point(170, 33)
        Me.txtDirConfigCentraal.Name = "txtDirConfigCentraal"
        Me.txtDirConfigCentraal.Size = New System.Drawing.Size(416, 23)
        Me.txtDirConfigCentraal.TabIndex = 8
        '
        'btnBrowseDirConfigCentraal
        '
        Me.btnBrowseDirConfigCentraal.Location = New System.Drawing.Point(586, 27)
        Me.btnBrowseDirConfigCentraal.Name = "btnBrowseDirConfigCentraal"
        Me.btnBrowseDirConfigCentraal.Size = New System.Drawing.Size(30, 30)
        Me.btnBrowseDirConfigCentraal.TabIndex = 9
        Me.btnBrowseDirConfigCentraal.Text = ".."
        Me.btnBrowseDirConfigCentraal.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(6, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(157, 18)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "Centrale configmap:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(6, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 17)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Paden"
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.Color.Black
        Me.Line1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Line1.Location = New System.Drawing.Point(18, 17)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(600, 1)
        Me.Line1.TabIndex = 21
        '
        'tabInstellingen
        '
        Me.tabInstellingen.AutoScroll = True
        Me.tabInstellingen.Controls.Add(Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend)
        Me.tabInstellingen.Controls.Add(Me.chkBOnderzoekAdviesSetYesOptionAuto)
        Me.tabInstellingen.Controls.Add(Me.chkBOnderzoekAdviesDisable0OptionSetting)
        Me.tabInstellingen.Controls.Add(Me.CheckBox7)
        Me.tabInstellingen.Controls.Add(Me.lblVerplichtheidOpties)
        Me.tabInstellingen.Controls.Add(Me.chkVerplichtheidValideerBijAfsluiten)
        Me.tabInstellingen.Controls.Add(Me.Button1)
        Me.tabInstellingen.Controls.Add(Me.chkVoortgangTonenOpenenProjecten)
        Me.tabInstellingen.Controls.Add(Me.btnKleur3)
        Me.tabInstellingen.Controls.Add(Me.chkKleur3)
        Me.tabInstellingen.Controls.Add(Me.lblKleur3)
        Me.tabInstellingen.Controls.Add(Me.btnKleur2)
        Me.tabInstellingen.Controls.Add(Me.chkKleur2)
        Me.tabInstellingen.Controls.Add(Me.lblKleur2)
        Me.tabInstellingen.Controls.Add(Me.btnKleur1)
        Me.tabInstellingen.Controls.Add(Me.chkKleur1)
        Me.tabInstellingen.Controls.Add(Me.lblKleur1)
        Me.tabInstellingen.Controls.Add(Me.lblVerplichtVelden1)
        Me.tabInstellingen.Controls.Add(Me.lblVerplichtheidVeldenHead)
        Me.tabInstellingen.Controls.Add(Me.Label44)
        Me.tabInstellingen.Controls.Add(Me.chkAnalyseresultatenOokVoorVmPlaatsen)
        Me.tabInstellingen.Controls.Add(Me.chkObjectVerwToConcl)
        Me.tabInstellingen.Controls.Add(Me.chkObjectOpmToConcl)
        Me.tabInstellingen.Controls.Add(Me.cmbPrioriteit)
        Me.tabInstellingen.Controls.Add(Me.Label40)
        Me.tabInstellingen.Controls.Add(Me.Label9)
        Me.tabInstellingen.Controls.Add(Me.Label39)
        Me.tabInstellingen.Controls.Add(Me.CorrNumCHK)
        Me.tabInstellingen.Controls.Add(Me.Panel1)
        Me.tabInstellingen.Controls.Add(Me.Label38)
        Me.tabInstellingen.Controls.Add(Me.Label13)
        Me.tabInstellingen.Controls.Add(Me.Label16)
        Me.tabInstellingen.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabInstellingen.Location = New System.Drawing.Point(4, 27)
        Me.tabInstellingen.Name = "tabInstellingen"
        Me.tabInstellingen.Size = New System.Drawing.Size(629, 402)
        Me.tabInstellingen.TabIndex = 6
        Me.tabInstellingen.Text = "Instellingen"
        Me.tabInstellingen.UseVisualStyleBackColor = True
        '
        'chkBlootstellingregistratieMethodeBepalenAsbesthoudend
        '
        Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Location = New System.Drawing.Point(20, 330)
        Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Name = "chkBlootstellingregistratieMethodeBepalenAsbesthoudend"
        Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Size = New System.Drawing.Size(583, 21)
        Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend.TabIndex = 67
        Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend.Text = "Blootstellingregistratie: bepaal asbesthoudendheid monsters op basis van analyser" & _
    "esultaten"
        Me.chkBlootstellingregistratieMethodeBepalenAsbesthoudend.UseVisualStyleBackColor = True
        '
        'chkBOnderzoekAdviesSetYesOptionAuto
        '
        Me.chkBOnderzoekAdviesSetYesOptionAuto.Location = New System.Drawing.Point(20, 260)
        Me.chkBOnderzoekAdviesSetYesOptionAuto.Name = "chkBOnderzoekAdviesSetYesOptionAuto"
        Me.chkBOnderzoekAdviesSetYesOptionAuto.Size = New System.Drawing.Size(583, 46)
        Me.chkBOnderzoekAdviesSetYesOptionAuto.TabIndex = 65
        Me.chkBOnderzoekAdviesSetYesOptionAuto.Text = "Stel Type B advies in als er Uitsluitingen en/of Beperkingen zijn met Type B als a" & _
    "anvullend onderzoek"
        Me.chkBOnderzoekAdviesSetYesOptionAuto.UseVisualStyleBackColor = True
        '
        'chkBOnderzoekAdviesDisable0OptionSetting
        '
        Me.chkBOnderzoekAdviesDisable0OptionSetting.Location = New System.Drawing.Point(20, 305)
        Me.chkBOnderzoekAdviesDisable0OptionSetting.Name = "chkBOnderzoekAdviesDisable0OptionSetting"
        Me.chkBOnderzoekAdviesDisable0OptionSetting.Size = New System.Drawing.Size(583, 21)
        Me.chkBOnderzoekAdviesDisable0OptionSetting.TabIndex = 66
        Me.chkBOnderzoekAdviesDisable0OptionSetting.Text = "Disable optie 'Nee' voor Type B onderzoek advies bij automatisch instellen"
        Me.chkBOnderzoekAdviesDisable0OptionSetting.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(182, 490)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(344, 21)
        Me.CheckBox7.TabIndex = 79
        Me.CheckBox7.Text = "Voortgangscherm tonen bij openen inventarisaties"
        Me.CheckBox7.UseVisualStyleBackColor = True
        Me.CheckBox7.Visible = False
        '
        'lblVerplichtheidOpties
        '
        Me.lblVerplichtheidOpties.BackColor = System.Drawing.Color.Transparent
        Me.lblVerplichtheidOpties.Location = New System.Drawing.Point(18, 470)
        Me.lblVerplichtheidOpties.Name = "lblVerplichtheidOpties"
        Me.lblVerplichtheidOpties.Size = New System.Drawing.Size(157, 18)
        Me.lblVerplichtheidOpties.TabIndex = 77
        Me.lblVerplichtheidOpties.Text = "Diverse opties:"
        Me.lblVerplichtheidOpties.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkVerplichtheidValideerBijAfsluiten
        '
        Me.chkVerplichtheidValideerBijAfsluiten.AutoSize = True
        Me.chkVerplichtheidValideerBijAfsluiten.Location = New System.Drawing.Point(182, 470)
        Me.chkVerplichtheidValideerBijAfsluiten.Name = "chkVerplichtheidValideerBijAfsluiten"
        Me.chkVerplichtheidValideerBijAfsluiten.Size = New System.Drawing.Size(320, 21)
        Me.chkVerplichtheidValideerBijAfsluiten.TabIndex = 78
        Me.chkVerplichtheidValideerBijAfsluiten.Text = "Valideer compleetheid invoer bij sluiten project"
        Me.chkVerplichtheidValideerBijAfsluiten.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(92, 530)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 17)
        Me.Button1.TabIndex = 80
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'chkVoortgangTonenOpenenProjecten
        '
        Me.chkVoortgangTonenOpenenProjecten.Location = New System.Drawing.Point(20, 235)
        Me.chkVoortgangTonenOpenenProjecten.Name = "chkVoortgangTonenOpenenProjecten"
        Me.chkVoortgangTonenOpenenProjecten.Size = New System.Drawing.Size(583, 21)
        Me.chkVoortgangTonenOpenenProjecten.TabIndex = 64
        Me.chkVoortgangTonenOpenenProjecten.Text = "Voortgangscherm tonen bij openen inventarisaties"
        Me.chkVoortgangTonenOpenenProjecten.UseVisualStyleBackColor = True
        '
        'btnKleur3
        '
        Me.btnKleur3.BackColor = System.Drawing.Color.Transparent
        Me.btnKleur3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnKleur3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKleur3.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnKleur3.Location = New System.Drawing.Point(311, 435)
        Me.btnKleur3.Margin = New System.Windows.Forms.Padding(0)
        Me.btnKleur3.Name = "btnKleur3"
        Me.btnKleur3.Size = New System.Drawing.Size(96, 20)
        Me.btnKleur3.TabIndex = 74
        Me.btnKleur3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnKleur3.UseVisualStyleBackColor = False
        '
        'chkKleur3
        '
        Me.chkKleur3.AutoSize = True
        Me.chkKleur3.Location = New System.Drawing.Point(412, 435)
        Me.chkKleur3.Name = "chkKleur3"
        Me.chkKleur3.Size = New System.Drawing.Size(174, 21)
        Me.chkKleur3.TabIndex = 75
        Me.chkKleur3.Text = "Geen achtergrondkleur"
        Me.chkKleur3.UseVisualStyleBackColor = True
        '
        'lblKleur3
        '
        Me.lblKleur3.BackColor = System.Drawing.Color.Transparent
        Me.lblKleur3.Location = New System.Drawing.Point(166, 437)
        Me.lblKleur3.Name = "lblKleur3"
        Me.lblKleur3.Size = New System.Drawing.Size(144, 18)
        Me.lblKleur3.TabIndex = 73
        Me.lblKleur3.Text = "Rapportage:"
        Me.lblKleur3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnKleur2
        '
        Me.btnKleur2.BackColor = System.Drawing.Color.Transparent
        Me.btnKleur2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnKleur2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKleur2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnKleur2.Location = New System.Drawing.Point(311, 410)
        Me.btnKleur2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnKleur2.Name = "btnKleur2"
        Me.btnKleur2.Size = New System.Drawing.Size(96, 20)
        Me.btnKleur2.TabIndex = 71
        Me.btnKleur2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnKleur2.UseVisualStyleBackColor = False
        '
        'chkKleur2
        '
        Me.chkKleur2.AutoSize = True
        Me.chkKleur2.Location = New System.Drawing.Point(412, 410)
        Me.chkKleur2.Name = "chkKleur2"
        Me.chkKleur2.Size = New System.Drawing.Size(174, 21)
        Me.chkKleur2.TabIndex = 72
        Me.chkKleur2.Text = "Geen achtergrondkleur"
        Me.chkKleur2.UseVisualStyleBackColor = True
        '
        'lblKleur2
        '
        Me.lblKleur2.BackColor = System.Drawing.Color.Transparent
        Me.lblKleur2.Location = New System.Drawing.Point(166, 412)
        Me.lblKleur2.Name = "lblKleur2"
        Me.lblKleur2.Size = New System.Drawing.Size(144, 18)
        Me.lblKleur2.TabIndex = 70
        Me.lblKleur2.Text = "Inventarisatie:"
        Me.lblKleur2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnKleur1
        '
        Me.btnKleur1.BackColor = System.Drawing.Color.Transparent
        Me.btnKleur1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnKleur1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKleur1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnKleur1.Location = New System.Drawing.Point(311, 385)
        Me.btnKleur1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnKleur1.Name = "btnKleur1"
        Me.btnKleur1.Size = New System.Drawing.Size(96, 20)
        Me.btnKleur1.TabIndex = 68
        Me.btnKleur1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnKleur1.UseVisualStyleBackColor = False
        '
        'chkKleur1
        '
        Me.chkKleur1.AutoSize = True
        Me.chkKleur1.Location = New System.Drawing.Point(412, 385)
        Me.chkKleur1.Name = "chkKleur1"
        Me.chkKleur1.Size = New System.Drawing.Size(174, 21)
        Me.chkKleur1.TabIndex = 69
        Me.chkKleur1.Text = "Geen achtergrondkleur"
        Me.chkKleur1.UseVisualStyleBackColor = True
        '
        'lblKleur1
        '
        Me.lblKleur1.BackColor = System.Drawing.Color.Transparent
        Me.lblKleur1.Location = New System.Drawing.Point(166, 387)
        Me.lblKleur1.Name = "lblKleur1"
        Me.lblKleur1.Size = New System.Drawing.Size(144, 18)
        Me.lblKleur1.TabIndex = 67
        Me.lblKleur1.Text = "Werkvoorbereiding:"
        Me.lblKleur1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVerplichtVelden1
        '
        Me.lblVerplichtVelden1.BackColor = System.Drawing.Color.Transparent
        Me.lblVerplichtVelden1.Location = New System.Drawing.Point(3, 387)
        Me.lblVerplichtVelden1.Name = "lblVerplichtVelden1"
        Me.lblVerplichtVelden1.Size = New System.Drawing.Size(157, 53)
        Me.lblVerplichtVelden1.TabIndex = 66
        Me.lblVerplichtVelden1.Text = "Te gebruiken achtergrondkleuren:"
        Me.lblVerplichtVelden1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVerplichtheidVeldenHead
        '
        Me.lblVerplichtheidVeldenHead.AutoSize = True
        Me.lblVerplichtheidVeldenHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerplichtheidVeldenHead.Location = New System.Drawing.Point(6, 360)
        Me.lblVerplichtheidVeldenHead.Name = "lblVerplichtheidVeldenHead"
        Me.lblVerplichtheidVeldenHead.Size = New System.Drawing.Size(316, 18)
        Me.lblVerplichtheidVeldenHead.TabIndex = 66
        Me.lblVerplichtheidVeldenHead.Text = "Verplichtheid invoervelden en formulieren"
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Black
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(5, 369)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(600, 1)
        Me.Label44.TabIndex = 64
        '
        'chkAnalyseresultatenOokVoorVmPlaatsen
        '
        Me.chkAnalyseresultatenOokVoorVmPlaatsen.Location = New System.Drawing.Point(20, 135)
        Me.chkAnalyseresultatenOokVoorVmPlaatsen.Name = "chkAnalyseresultatenOokVoorVmPlaatsen"
        Me.chkAnalyseresultatenOokVoorVmPlaatsen.Size = New System.Drawing.Size(583, 21)
        Me.chkAnalyseresultatenOokVoorVmPlaatsen.TabIndex = 60
        Me.chkAnalyseresultatenOokVoorVmPlaatsen.Text = "Analyseresultaten van werkelijke monster ook voor Visuele monster tonen in scherme" & _
    "n"
        Me.chkAnalyseresultatenOokVoorVmPlaatsen.UseVisualStyleBackColor = True
        '
        'chkObjectVerwToConcl
        '
        Me.chkObjectVerwToConcl.Location = New System.Drawing.Point(20, 210)
        Me.chkObjectVerwToConcl.Name = "chkObjectVerwToConcl"
        Me.chkObjectVerwToConcl.Size = New System.Drawing.Size(583, 21)
        Me.chkObjectVerwToConcl.TabIndex = 63
        Me.chkObjectVerwToConcl.Text = "Verwijderingsmethode bron ook toewijzen aan opmerking Conclusie voor bron"
        Me.chkObjectVerwToConcl.UseVisualStyleBackColor = True
        '
        'chkObjectOpmToConcl
        '
        Me.chkObjectOpmToConcl.Location = New System.Drawing.Point(20, 185)
        Me.chkObjectOpmToConcl.Name = "chkObjectOpmToConcl"
        Me.chkObjectOpmToConcl.Size = New System.Drawing.Size(583, 21)
        Me.chkObjectOpmToConcl.TabIndex = 62
        Me.chkObjectOpmToConcl.Text = "Opmerking bron ook toewijzen aan opmerking Conclusie voor bron"
        Me.chkObjectOpmToConcl.UseVisualStyleBackColor = True
        '
        'cmbPrioriteit
        '
        Me.cmbPrioriteit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPrioriteit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrioriteit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPrioriteit.FormattingEnabled = True
        Me.cmbPrioriteit.Location = New System.Drawing.Point(165, 66)
        Me.cmbPrioriteit.Name = "cmbPrioriteit"
        Me.cmbPrioriteit.Size = New System.Drawing.Size(42, 24)
        Me.cmbPrioriteit.TabIndex = 47
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(18, 69)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(139, 19)
        Me.Label40.TabIndex = 46
        Me.Label40.Text = "Processor affiniteit:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 113)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 18)
        Me.Label9.TabIndex = 59
        Me.Label9.Text = "Overige"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Black
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(4, 122)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(600, 1)
        Me.Label39.TabIndex = 58
        '
        'CorrNumCHK
        '
        Me.CorrNumCHK.Location = New System.Drawing.Point(20, 160)
        Me.CorrNumCHK.Name = "CorrNumCHK"
        Me.CorrNumCHK.Size = New System.Drawing.Size(583, 21)
        Me.CorrNumCHK.TabIndex = 61
        Me.CorrNumCHK.Text = "Verwijder nummering voor ruimte/objectnamen"
        Me.CorrNumCHK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.WINWORDNLOPT)
        Me.Panel1.Controls.Add(Me.WINWORDOPT)
        Me.Panel1.Location = New System.Drawing.Point(165, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(444, 25)
        Me.Panel1.TabIndex = 50
        '
        'WINWORDNLOPT
        '
        Me.WINWORDNLOPT.AutoSize = True
        Me.WINWORDNLOPT.Location = New System.Drawing.Point(0, 0)
        Me.WINWORDNLOPT.Name = "WINWORDNLOPT"
        Me.WINWORDNLOPT.Size = New System.Drawing.Size(239, 21)
        Me.WINWORDNLOPT.TabIndex = 44
        Me.WINWORDNLOPT.TabStop = True
        Me.WINWORDNLOPT.Text = "Word voor Windows (Nederlands)"
        Me.WINWORDNLOPT.UseVisualStyleBackColor = True
        '
        'WINWORDOPT
        '
        Me.WINWORDOPT.AutoSize = True
        Me.WINWORDOPT.Location = New System.Drawing.Point(243, 0)
        Me.WINWORDOPT.Name = "WINWORDOPT"
        Me.WINWORDOPT.Size = New System.Drawing.Size(198, 21)
        Me.WINWORDOPT.TabIndex = 45
        Me.WINWORDOPT.TabStop = True
        Me.WINWORDOPT.Text = "Word for Windows (Engels)"
        Me.WINWORDOPT.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(18, 38)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(139, 19)
        Me.Label38.TabIndex = 43
        Me.Label38.Text = "Tekstverwerker:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(230, 18)
        Me.Label13.TabIndex = 42
        Me.Label13.Text = "Genereren Word documenten"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Black
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(4, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(600, 1)
        Me.Label16.TabIndex = 23
        '
        'tabpageLaboratorium
        '
        Me.tabpageLaboratorium.Controls.Add(Me.btnLaboratoriaEdit)
        Me.tabpageLaboratorium.Controls.Add(Me.lstLaboratoria)
        Me.tabpageLaboratorium.Controls.Add(Me.lblLaboratoriumHead2)
        Me.tabpageLaboratorium.Controls.Add(Me.Label43)
        Me.tabpageLaboratorium.Location = New System.Drawing.Point(4, 27)
        Me.tabpageLaboratorium.Name = "tabpageLaboratorium"
        Me.tabpageLaboratorium.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageLaboratorium.Size = New System.Drawing.Size(629, 402)
        Me.tabpageLaboratorium.TabIndex = 7
        Me.tabpageLaboratorium.Text = "Laboratorium"
        Me.tabpageLaboratorium.UseVisualStyleBackColor = True
        '
        'btnLaboratoriaEdit
        '
        Me.btnLaboratoriaEdit.Enabled = False
        Me.btnLaboratoriaEdit.Location = New System.Drawing.Point(507, 38)
        Me.btnLaboratoriaEdit.Name = "btnLaboratoriaEdit"
        Me.btnLaboratoriaEdit.Size = New System.Drawing.Size(109, 30)
        Me.btnLaboratoriaEdit.TabIndex = 83
        Me.btnLaboratoriaEdit.Text = "Bewerken"
        Me.btnLaboratoriaEdit.UseVisualStyleBackColor = True
        '
        'lstLaboratoria
        '
        Me.lstLaboratoria.FormattingEnabled = True
        Me.lstLaboratoria.ItemHeight = 18
        Me.lstLaboratoria.Location = New System.Drawing.Point(36, 31)
        Me.lstLaboratoria.Name = "lstLaboratoria"
        Me.lstLaboratoria.Size = New System.Drawing.Size(461, 112)
        Me.lstLaboratoria.TabIndex = 82
        Me.lstLaboratoria.Visible = False
        '
        'lblLaboratoriumHead2
        '
        Me.lblLaboratoriumHead2.AutoSize = True
        Me.lblLaboratoriumHead2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLaboratoriumHead2.Location = New System.Drawing.Point(6, 9)
        Me.lblLaboratoriumHead2.Name = "lblLaboratoriumHead2"
        Me.lblLaboratoriumHead2.Size = New System.Drawing.Size(187, 18)
        Me.lblLaboratoriumHead2.TabIndex = 81
        Me.lblLaboratoriumHead2.Text = "Beschikbare laboratoria"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Black
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(18, 20)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(600, 1)
        Me.Label43.TabIndex = 81
        '
        'tabpageAPEX
        '
        Me.tabpageAPEX.Controls.Add(Me.Label61)
        Me.tabpageAPEX.Controls.Add(Me.txtApexImportInspecteur)
        Me.tabpageAPEX.Controls.Add(Me.txtApexImportIPAdres)
        Me.tabpageAPEX.Controls.Add(Me.txtApexImportTimeOutAccept)
        Me.tabpageAPEX.Controls.Add(Me.lblApexImportCommHeader)
        Me.tabpageAPEX.Controls.Add(Me.Label47)
        Me.tabpageAPEX.Controls.Add(Me.txtApexImportPPCPort)
        Me.tabpageAPEX.Controls.Add(Me.lblApexImportInspecteur)
        Me.tabpageAPEX.Controls.Add(Me.lblApexImportServerIP)
        Me.tabpageAPEX.Controls.Add(Me.lblApexImportTimeOutAanmelden)
        Me.tabpageAPEX.Controls.Add(Me.lblApexImportPPCPort)
        Me.tabpageAPEX.Controls.Add(Me.txtApexExportInspecteur)
        Me.tabpageAPEX.Controls.Add(Me.txtApexExportIPAdres)
        Me.tabpageAPEX.Controls.Add(Me.Label26)
        Me.tabpageAPEX.Controls.Add(Me.txtApexExportTimeOutAccept)
        Me.tabpageAPEX.Controls.Add(Me.lblApexExportCommHeader)
        Me.tabpageAPEX.Controls.Add(Me.Label46)
        Me.tabpageAPEX.Controls.Add(Me.txtApexExportPPCPort)
        Me.tabpageAPEX.Controls.Add(Me.lblApexExportInspecteur)
        Me.tabpageAPEX.Controls.Add(Me.lblApexExportServerIP)
        Me.tabpageAPEX.Controls.Add(Me.lblApexExportTimeOutAanmelden)
        Me.tabpageAPEX.Controls.Add(Me.lblApexExportPPCPort)
        Me.tabpageAPEX.Location = New System.Drawing.Point(4, 27)
        Me.tabpageAPEX.Name = "tabpageAPEX"
        Me.tabpageAPEX.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageAPEX.Size = New System.Drawing.Size(629, 402)
        Me.tabpageAPEX.TabIndex = 8
        Me.tabpageAPEX.Text = "APEX"
        Me.tabpageAPEX.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(240, 291)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(69, 20)
        Me.Label61.TabIndex = 104
        Me.Label61.Text = "sec"
        '
        'txtApexImportInspecteur
        '
        Me.txtApexImportInspecteur.Location = New System.Drawing.Point(171, 258)
        Me.txtApexImportInspecteur.Name = "txtApexImportInspecteur"
        Me.txtApexImportInspecteur.Size = New System.Drawing.Size(436, 24)
        Me.txtApexImportInspecteur.TabIndex = 101
        Me.txtApexImportInspecteur.Text = "1130"
        '
        'txtApexImportIPAdres
        '
        Me.txtApexImportIPAdres.Location = New System.Drawing.Point(171, 199)
        Me.txtApexImportIPAdres.Name = "txtApexImportIPAdres"
        Me.txtApexImportIPAdres.Size = New System.Drawing.Size(436, 24)
        Me.txtApexImportIPAdres.TabIndex = 97
        Me.txtApexImportIPAdres.Text = "1130"
        '
        'txtApexImportTimeOutAccept
        '
        Me.txtApexImportTimeOutAccept.Location = New System.Drawing.Point(171, 289)
        Me.txtApexImportTimeOutAccept.MaxLength = 3
        Me.txtApexImportTimeOutAccept.Name = "txtApexImportTimeOutAccept"
        Me.txtApexImportTimeOutAccept.Size = New System.Drawing.Size(63, 24)
        Me.txtApexImportTimeOutAccept.TabIndex = 103
        '
        'lblApexImportCommHeader
        '
        Me.lblApexImportCommHeader.AutoSize = True
        Me.lblApexImportCommHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApexImportCommHeader.Location = New System.Drawing.Point(6, 174)
        Me.lblApexImportCommHeader.Name = "lblApexImportCommHeader"
        Me.lblApexImportCommHeader.Size = New System.Drawing.Size(370, 18)
        Me.lblApexImportCommHeader.TabIndex = 94
        Me.lblApexImportCommHeader.Text = "Communicatie instellingen importeren resultaten"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Black
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(20, 184)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(600, 1)
        Me.Label47.TabIndex = 94
        '
        'txtApexImportPPCPort
        '
        Me.txtApexImportPPCPort.Location = New System.Drawing.Point(171, 229)
        Me.txtApexImportPPCPort.Name = "txtApexImportPPCPort"
        Me.txtApexImportPPCPort.Size = New System.Drawing.Size(64, 24)
        Me.txtApexImportPPCPort.TabIndex = 99
        Me.txtApexImportPPCPort.Text = "1130"
        '
        'lblApexImportInspecteur
        '
        Me.lblApexImportInspecteur.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexImportInspecteur.Location = New System.Drawing.Point(8, 261)
        Me.lblApexImportInspecteur.Name = "lblApexImportInspecteur"
        Me.lblApexImportInspecteur.Size = New System.Drawing.Size(157, 20)
        Me.lblApexImportInspecteur.TabIndex = 100
        Me.lblApexImportInspecteur.Text = "Nickname comm.:"
        Me.lblApexImportInspecteur.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApexImportServerIP
        '
        Me.lblApexImportServerIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexImportServerIP.Location = New System.Drawing.Point(8, 201)
        Me.lblApexImportServerIP.Name = "lblApexImportServerIP"
        Me.lblApexImportServerIP.Size = New System.Drawing.Size(157, 20)
        Me.lblApexImportServerIP.TabIndex = 96
        Me.lblApexImportServerIP.Text = "Server IP:"
        Me.lblApexImportServerIP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApexImportTimeOutAanmelden
        '
        Me.lblApexImportTimeOutAanmelden.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexImportTimeOutAanmelden.Location = New System.Drawing.Point(8, 291)
        Me.lblApexImportTimeOutAanmelden.Name = "lblApexImportTimeOutAanmelden"
        Me.lblApexImportTimeOutAanmelden.Size = New System.Drawing.Size(157, 20)
        Me.lblApexImportTimeOutAanmelden.TabIndex = 102
        Me.lblApexImportTimeOutAanmelden.Text = "TimeOut aanmelding:"
        Me.lblApexImportTimeOutAanmelden.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApexImportPPCPort
        '
        Me.lblApexImportPPCPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexImportPPCPort.Location = New System.Drawing.Point(8, 231)
        Me.lblApexImportPPCPort.Name = "lblApexImportPPCPort"
        Me.lblApexImportPPCPort.Size = New System.Drawing.Size(157, 20)
        Me.lblApexImportPPCPort.TabIndex = 98
        Me.lblApexImportPPCPort.Text = "PPC port:"
        Me.lblApexImportPPCPort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtApexExportInspecteur
        '
        Me.txtApexExportInspecteur.Location = New System.Drawing.Point(171, 92)
        Me.txtApexExportInspecteur.Name = "txtApexExportInspecteur"
        Me.txtApexExportInspecteur.Size = New System.Drawing.Size(436, 24)
        Me.txtApexExportInspecteur.TabIndex = 90
        Me.txtApexExportInspecteur.Text = "1130"
        '
        'txtApexExportIPAdres
        '
        Me.txtApexExportIPAdres.Location = New System.Drawing.Point(171, 33)
        Me.txtApexExportIPAdres.Name = "txtApexExportIPAdres"
        Me.txtApexExportIPAdres.Size = New System.Drawing.Size(436, 24)
        Me.txtApexExportIPAdres.TabIndex = 86
        Me.txtApexExportIPAdres.Text = "1130"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(240, 125)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(69, 20)
        Me.Label26.TabIndex = 93
        Me.Label26.Text = "sec"
        '
        'txtApexExportTimeOutAccept
        '
        Me.txtApexExportTimeOutAccept.Location = New System.Drawing.Point(171, 123)
        Me.txtApexExportTimeOutAccept.MaxLength = 3
        Me.txtApexExportTimeOutAccept.Name = "txtApexExportTimeOutAccept"
        Me.txtApexExportTimeOutAccept.Size = New System.Drawing.Size(63, 24)
        Me.txtApexExportTimeOutAccept.TabIndex = 92
        '
        'lblApexExportCommHeader
        '
        Me.lblApexExportCommHeader.AutoSize = True
        Me.lblApexExportCommHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApexExportCommHeader.Location = New System.Drawing.Point(6, 8)
        Me.lblApexExportCommHeader.Name = "lblApexExportCommHeader"
        Me.lblApexExportCommHeader.Size = New System.Drawing.Size(369, 18)
        Me.lblApexExportCommHeader.TabIndex = 84
        Me.lblApexExportCommHeader.Text = "Communicatie instellingen exporteren resultaten"
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Black
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(20, 18)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(600, 1)
        Me.Label46.TabIndex = 39
        '
        'txtApexExportPPCPort
        '
        Me.txtApexExportPPCPort.Location = New System.Drawing.Point(171, 63)
        Me.txtApexExportPPCPort.Name = "txtApexExportPPCPort"
        Me.txtApexExportPPCPort.Size = New System.Drawing.Size(64, 24)
        Me.txtApexExportPPCPort.TabIndex = 88
        Me.txtApexExportPPCPort.Text = "1130"
        '
        'lblApexExportInspecteur
        '
        Me.lblApexExportInspecteur.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexExportInspecteur.Location = New System.Drawing.Point(8, 95)
        Me.lblApexExportInspecteur.Name = "lblApexExportInspecteur"
        Me.lblApexExportInspecteur.Size = New System.Drawing.Size(157, 20)
        Me.lblApexExportInspecteur.TabIndex = 89
        Me.lblApexExportInspecteur.Text = "Nickname comm.:"
        Me.lblApexExportInspecteur.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApexExportServerIP
        '
        Me.lblApexExportServerIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexExportServerIP.Location = New System.Drawing.Point(8, 35)
        Me.lblApexExportServerIP.Name = "lblApexExportServerIP"
        Me.lblApexExportServerIP.Size = New System.Drawing.Size(157, 20)
        Me.lblApexExportServerIP.TabIndex = 85
        Me.lblApexExportServerIP.Text = "Server IP:"
        Me.lblApexExportServerIP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApexExportTimeOutAanmelden
        '
        Me.lblApexExportTimeOutAanmelden.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexExportTimeOutAanmelden.Location = New System.Drawing.Point(8, 125)
        Me.lblApexExportTimeOutAanmelden.Name = "lblApexExportTimeOutAanmelden"
        Me.lblApexExportTimeOutAanmelden.Size = New System.Drawing.Size(157, 20)
        Me.lblApexExportTimeOutAanmelden.TabIndex = 91
        Me.lblApexExportTimeOutAanmelden.Text = "TimeOut aanmelding:"
        Me.lblApexExportTimeOutAanmelden.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApexExportPPCPort
        '
        Me.lblApexExportPPCPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblApexExportPPCPort.Location = New System.Drawing.Point(8, 65)
        Me.lblApexExportPPCPort.Name = "lblApexExportPPCPort"
        Me.lblApexExportPPCPort.Size = New System.Drawing.Size(157, 20)
        Me.lblApexExportPPCPort.TabIndex = 87
        Me.lblApexExportPPCPort.Text = "PPC port:"
        Me.lblApexExportPPCPort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabpageSMART
        '
        Me.tabpageSMART.Controls.Add(Me.btnSMARTResetConfiguratie)
        Me.tabpageSMART.Controls.Add(Me.txtSMARTAPIKeyPersoonlijk)
        Me.tabpageSMART.Controls.Add(Me.lblSMARTAPIKeyPersoonlijk)
        Me.tabpageSMART.Controls.Add(Me.txtSMARTAPIKeyBedrijf)
        Me.tabpageSMART.Controls.Add(Me.lblSmartHeader1)
        Me.tabpageSMART.Controls.Add(Me.Label48)
        Me.tabpageSMART.Controls.Add(Me.lblSMARTAPIKeyBedrijf)
        Me.tabpageSMART.Location = New System.Drawing.Point(4, 27)
        Me.tabpageSMART.Name = "tabpageSMART"
        Me.tabpageSMART.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageSMART.Size = New System.Drawing.Size(629, 402)
        Me.tabpageSMART.TabIndex = 9
        Me.tabpageSMART.Text = "SMA-rt"
        Me.tabpageSMART.UseVisualStyleBackColor = True
        '
        'btnSMARTResetConfiguratie
        '
        Me.btnSMARTResetConfiguratie.Location = New System.Drawing.Point(198, 114)
        Me.btnSMARTResetConfiguratie.Name = "btnSMARTResetConfiguratie"
        Me.btnSMARTResetConfiguratie.Size = New System.Drawing.Size(376, 29)
        Me.btnSMARTResetConfiguratie.TabIndex = 93
        Me.btnSMARTResetConfiguratie.Text = "Reset configuratiebestanden SMA-rt koppelvlak"
        Me.btnSMARTResetConfiguratie.UseVisualStyleBackColor = True
        '
        'txtSMARTAPIKeyPersoonlijk
        '
        Me.txtSMARTAPIKeyPersoonlijk.Location = New System.Drawing.Point(171, 63)
        Me.txtSMARTAPIKeyPersoonlijk.Name = "txtSMARTAPIKeyPersoonlijk"
        Me.txtSMARTAPIKeyPersoonlijk.Size = New System.Drawing.Size(436, 24)
        Me.txtSMARTAPIKeyPersoonlijk.TabIndex = 92
        Me.txtSMARTAPIKeyPersoonlijk.Text = "1130"
        '
        'lblSMARTAPIKeyPersoonlijk
        '
        Me.lblSMARTAPIKeyPersoonlijk.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblSMARTAPIKeyPersoonlijk.Location = New System.Drawing.Point(8, 65)
        Me.lblSMARTAPIKeyPersoonlijk.Name = "lblSMARTAPIKeyPersoonlijk"
        Me.lblSMARTAPIKeyPersoonlijk.Size = New System.Drawing.Size(157, 20)
        Me.lblSMARTAPIKeyPersoonlijk.TabIndex = 91
        Me.lblSMARTAPIKeyPersoonlijk.Text = "API key persoonlijk:"
        Me.lblSMARTAPIKeyPersoonlijk.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSMARTAPIKeyBedrijf
        '
        Me.txtSMARTAPIKeyBedrijf.Location = New System.Drawing.Point(171, 33)
        Me.txtSMARTAPIKeyBedrijf.Name = "txtSMARTAPIKeyBedrijf"
        Me.txtSMARTAPIKeyBedrijf.Size = New System.Drawing.Size(436, 24)
        Me.txtSMARTAPIKeyBedrijf.TabIndex = 90
        Me.txtSMARTAPIKeyBedrijf.Text = "1130"
        '
        'lblSmartHeader1
        '
        Me.lblSmartHeader1.AutoSize = True
        Me.lblSmartHeader1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSmartHeader1.Location = New System.Drawing.Point(6, 8)
        Me.lblSmartHeader1.Name = "lblSmartHeader1"
        Me.lblSmartHeader1.Size = New System.Drawing.Size(369, 18)
        Me.lblSmartHeader1.TabIndex = 88
        Me.lblSmartHeader1.Text = "Communicatie instellingen exporteren resultaten"
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.Color.Black
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(20, 18)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(600, 1)
        Me.Label48.TabIndex = 87
        '
        'lblSMARTAPIKeyBedrijf
        '
        Me.lblSMARTAPIKeyBedrijf.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.lblSMARTAPIKeyBedrijf.Location = New System.Drawing.Point(8, 35)
        Me.lblSMARTAPIKeyBedrijf.Name = "lblSMARTAPIKeyBedrijf"
        Me.lblSMARTAPIKeyBedrijf.Size = New System.Drawing.Size(157, 20)
        Me.lblSMARTAPIKeyBedrijf.TabIndex = 89
        Me.lblSMARTAPIKeyBedrijf.Text = "API key bedrijf:"
        Me.lblSMARTAPIKeyBedrijf.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlKoppelInspectieronde
        '
        Me.pnlKoppelInspectieronde.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlKoppelInspectieronde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKoppelInspectieronde.Controls.Add(Me.btnKoppelCodeDel)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.btnKoppelCodeChange)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.btnKoppelCodeAdd)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.lblKoppelInspectiesDefNaam)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.cmbKoppelInspInspecties)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.lstKoppelInspCoderingen)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.lblKoppelInspectiesDefModus)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.Label56)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.cmdKoppelInspQuit)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.cmdKoppelInspOK)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.Label57)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.Label58)
        Me.pnlKoppelInspectieronde.Controls.Add(Me.Label59)
        Me.pnlKoppelInspectieronde.Location = New System.Drawing.Point(642, 460)
        Me.pnlKoppelInspectieronde.Name = "pnlKoppelInspectieronde"
        Me.pnlKoppelInspectieronde.Size = New System.Drawing.Size(526, 200)
        Me.pnlKoppelInspectieronde.TabIndex = 84
        Me.pnlKoppelInspectieronde.Visible = False
        '
        'btnKoppelCodeDel
        '
        Me.btnKoppelCodeDel.Location = New System.Drawing.Point(401, 141)
        Me.btnKoppelCodeDel.Name = "btnKoppelCodeDel"
        Me.btnKoppelCodeDel.Size = New System.Drawing.Size(17, 21)
        Me.btnKoppelCodeDel.TabIndex = 92
        Me.btnKoppelCodeDel.Text = "-"
        Me.btnKoppelCodeDel.UseVisualStyleBackColor = True
        '
        'btnKoppelCodeChange
        '
        Me.btnKoppelCodeChange.Location = New System.Drawing.Point(401, 119)
        Me.btnKoppelCodeChange.Name = "btnKoppelCodeChange"
        Me.btnKoppelCodeChange.Size = New System.Drawing.Size(17, 21)
        Me.btnKoppelCodeChange.TabIndex = 91
        Me.btnKoppelCodeChange.Text = "E"
        Me.btnKoppelCodeChange.UseVisualStyleBackColor = True
        '
        'btnKoppelCodeAdd
        '
        Me.btnKoppelCodeAdd.Location = New System.Drawing.Point(401, 96)
        Me.btnKoppelCodeAdd.Name = "btnKoppelCodeAdd"
        Me.btnKoppelCodeAdd.Size = New System.Drawing.Size(17, 21)
        Me.btnKoppelCodeAdd.TabIndex = 90
        Me.btnKoppelCodeAdd.Text = "+"
        Me.btnKoppelCodeAdd.UseVisualStyleBackColor = True
        '
        'lblKoppelInspectiesDefNaam
        '
        Me.lblKoppelInspectiesDefNaam.AutoSize = True
        Me.lblKoppelInspectiesDefNaam.Location = New System.Drawing.Point(461, 109)
        Me.lblKoppelInspectiesDefNaam.Name = "lblKoppelInspectiesDefNaam"
        Me.lblKoppelInspectiesDefNaam.Size = New System.Drawing.Size(45, 13)
        Me.lblKoppelInspectiesDefNaam.TabIndex = 96
        Me.lblKoppelInspectiesDefNaam.Text = "Label31"
        Me.lblKoppelInspectiesDefNaam.Visible = False
        '
        'cmbKoppelInspInspecties
        '
        Me.cmbKoppelInspInspecties.FormattingEnabled = True
        Me.cmbKoppelInspInspecties.Location = New System.Drawing.Point(16, 50)
        Me.cmbKoppelInspInspecties.Name = "cmbKoppelInspInspecties"
        Me.cmbKoppelInspInspecties.Size = New System.Drawing.Size(379, 21)
        Me.cmbKoppelInspInspecties.TabIndex = 87
        '
        'lstKoppelInspCoderingen
        '
        Me.lstKoppelInspCoderingen.FormattingEnabled = True
        Me.lstKoppelInspCoderingen.Location = New System.Drawing.Point(13, 95)
        Me.lstKoppelInspCoderingen.Name = "lstKoppelInspCoderingen"
        Me.lstKoppelInspCoderingen.Size = New System.Drawing.Size(382, 95)
        Me.lstKoppelInspCoderingen.TabIndex = 89
        '
        'lblKoppelInspectiesDefModus
        '
        Me.lblKoppelInspectiesDefModus.AutoSize = True
        Me.lblKoppelInspectiesDefModus.Location = New System.Drawing.Point(461, 95)
        Me.lblKoppelInspectiesDefModus.Name = "lblKoppelInspectiesDefModus"
        Me.lblKoppelInspectiesDefModus.Size = New System.Drawing.Size(45, 13)
        Me.lblKoppelInspectiesDefModus.TabIndex = 95
        Me.lblKoppelInspectiesDefModus.Text = "Label31"
        Me.lblKoppelInspectiesDefModus.Visible = False
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Location = New System.Drawing.Point(13, 74)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(138, 18)
        Me.Label56.TabIndex = 88
        Me.Label56.Text = "Toegewezen coderingen:"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdKoppelInspQuit
        '
        Me.cmdKoppelInspQuit.Location = New System.Drawing.Point(424, 62)
        Me.cmdKoppelInspQuit.Name = "cmdKoppelInspQuit"
        Me.cmdKoppelInspQuit.Size = New System.Drawing.Size(82, 25)
        Me.cmdKoppelInspQuit.TabIndex = 94
        Me.cmdKoppelInspQuit.Text = "Annuleren"
        Me.cmdKoppelInspQuit.UseVisualStyleBackColor = True
        '
        'cmdKoppelInspOK
        '
        Me.cmdKoppelInspOK.Location = New System.Drawing.Point(424, 29)
        Me.cmdKoppelInspOK.Name = "cmdKoppelInspOK"
        Me.cmdKoppelInspOK.Size = New System.Drawing.Size(82, 25)
        Me.cmdKoppelInspOK.TabIndex = 93
        Me.cmdKoppelInspOK.Text = "Doorvoeren"
        Me.cmdKoppelInspOK.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(3, 7)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(401, 13)
        Me.Label57.TabIndex = 85
        Me.Label57.Text = "Koppel planningsitem aan inspectieronde via de volgende coderingen"
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Location = New System.Drawing.Point(16, 30)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(135, 18)
        Me.Label58.TabIndex = 86
        Me.Label58.Text = "Naam inspectieronde:"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.Black
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(10, 15)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(505, 1)
        Me.Label59.TabIndex = 61
        '
        'chkKoppelInspCodeIDAanv
        '
        Me.chkKoppelInspCodeIDAanv.AutoSize = True
        Me.chkKoppelInspCodeIDAanv.Location = New System.Drawing.Point(395, 57)
        Me.chkKoppelInspCodeIDAanv.Name = "chkKoppelInspCodeIDAanv"
        Me.chkKoppelInspCodeIDAanv.Size = New System.Drawing.Size(92, 17)
        Me.chkKoppelInspCodeIDAanv.TabIndex = 77
        Me.chkKoppelInspCodeIDAanv.Text = "Niet opnemen"
        Me.chkKoppelInspCodeIDAanv.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Location = New System.Drawing.Point(11, 59)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(148, 18)
        Me.Label51.TabIndex = 75
        Me.Label51.Text = "[LIFT-ID_AANVULLING]="
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKoppelInspCodeIDAanv
        '
        Me.txtKoppelInspCodeIDAanv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKoppelInspCodeIDAanv.Location = New System.Drawing.Point(162, 57)
        Me.txtKoppelInspCodeIDAanv.Name = "txtKoppelInspCodeIDAanv"
        Me.txtKoppelInspCodeIDAanv.Size = New System.Drawing.Size(227, 20)
        Me.txtKoppelInspCodeIDAanv.TabIndex = 76
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Location = New System.Drawing.Point(11, 33)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(148, 18)
        Me.Label52.TabIndex = 73
        Me.Label52.Text = "[SOORT_KEURING]="
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKoppelInspCodeSoort
        '
        Me.txtKoppelInspCodeSoort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKoppelInspCodeSoort.Location = New System.Drawing.Point(162, 31)
        Me.txtKoppelInspCodeSoort.Name = "txtKoppelInspCodeSoort"
        Me.txtKoppelInspCodeSoort.Size = New System.Drawing.Size(227, 20)
        Me.txtKoppelInspCodeSoort.TabIndex = 74
        '
        'chkKoppelInspCodeNorm
        '
        Me.chkKoppelInspCodeNorm.AutoSize = True
        Me.chkKoppelInspCodeNorm.Location = New System.Drawing.Point(395, 83)
        Me.chkKoppelInspCodeNorm.Name = "chkKoppelInspCodeNorm"
        Me.chkKoppelInspCodeNorm.Size = New System.Drawing.Size(92, 17)
        Me.chkKoppelInspCodeNorm.TabIndex = 80
        Me.chkKoppelInspCodeNorm.Text = "Niet opnemen"
        Me.chkKoppelInspCodeNorm.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Location = New System.Drawing.Point(11, 85)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(148, 18)
        Me.Label49.TabIndex = 78
        Me.Label49.Text = "[NORM]="
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKoppelInspCodeNorm
        '
        Me.txtKoppelInspCodeNorm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKoppelInspCodeNorm.Location = New System.Drawing.Point(162, 83)
        Me.txtKoppelInspCodeNorm.Name = "txtKoppelInspCodeNorm"
        Me.txtKoppelInspCodeNorm.Size = New System.Drawing.Size(227, 20)
        Me.txtKoppelInspCodeNorm.TabIndex = 79
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(8, 13)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(106, 13)
        Me.Label50.TabIndex = 72
        Me.Label50.Text = "Opmaak codering"
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.Black
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(74, 21)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(410, 1)
        Me.Label53.TabIndex = 96
        '
        'btnKoppelInspectierondeSubQuit
        '
        Me.btnKoppelInspectierondeSubQuit.Location = New System.Drawing.Point(250, 114)
        Me.btnKoppelInspectierondeSubQuit.Name = "btnKoppelInspectierondeSubQuit"
        Me.btnKoppelInspectierondeSubQuit.Size = New System.Drawing.Size(82, 25)
        Me.btnKoppelInspectierondeSubQuit.TabIndex = 82
        Me.btnKoppelInspectierondeSubQuit.Text = "Annuleren"
        Me.btnKoppelInspectierondeSubQuit.UseVisualStyleBackColor = True
        '
        'btnKoppelInspectierondeSubOK
        '
        Me.btnKoppelInspectierondeSubOK.Location = New System.Drawing.Point(162, 114)
        Me.btnKoppelInspectierondeSubOK.Name = "btnKoppelInspectierondeSubOK"
        Me.btnKoppelInspectierondeSubOK.Size = New System.Drawing.Size(82, 25)
        Me.btnKoppelInspectierondeSubOK.TabIndex = 81
        Me.btnKoppelInspectierondeSubOK.Text = "Doorvoeren"
        Me.btnKoppelInspectierondeSubOK.UseVisualStyleBackColor = True
        '
        'pnlKoppelInspectierondeSub
        '
        Me.pnlKoppelInspectierondeSub.BackColor = System.Drawing.Color.Silver
        Me.pnlKoppelInspectierondeSub.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.lblKoppelInspectiesDefModusSub)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.btnKoppelInspectierondeSubOK)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.btnKoppelInspectierondeSubQuit)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.txtKoppelInspCodeSoort)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.Label52)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.Label50)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.txtKoppelInspCodeIDAanv)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.Label53)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.Label51)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.chkKoppelInspCodeNorm)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.chkKoppelInspCodeIDAanv)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.Label49)
        Me.pnlKoppelInspectierondeSub.Controls.Add(Me.txtKoppelInspCodeNorm)
        Me.pnlKoppelInspectierondeSub.Location = New System.Drawing.Point(575, 662)
        Me.pnlKoppelInspectierondeSub.Name = "pnlKoppelInspectierondeSub"
        Me.pnlKoppelInspectierondeSub.Size = New System.Drawing.Size(501, 160)
        Me.pnlKoppelInspectierondeSub.TabIndex = 71
        Me.pnlKoppelInspectierondeSub.Visible = False
        '
        'lblKoppelInspectiesDefModusSub
        '
        Me.lblKoppelInspectiesDefModusSub.AutoSize = True
        Me.lblKoppelInspectiesDefModusSub.Location = New System.Drawing.Point(352, 113)
        Me.lblKoppelInspectiesDefModusSub.Name = "lblKoppelInspectiesDefModusSub"
        Me.lblKoppelInspectiesDefModusSub.Size = New System.Drawing.Size(45, 13)
        Me.lblKoppelInspectiesDefModusSub.TabIndex = 83
        Me.lblKoppelInspectiesDefModusSub.Text = "Label31"
        Me.lblKoppelInspectiesDefModusSub.Visible = False
        '
        'pnlHist
        '
        Me.pnlHist.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlHist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHist.Controls.Add(Me.lblHistDefModus)
        Me.pnlHist.Controls.Add(Me.Label70)
        Me.pnlHist.Controls.Add(Me.btnPnlHistQuit)
        Me.pnlHist.Controls.Add(Me.btnPanelHistOK)
        Me.pnlHist.Controls.Add(Me.Label71)
        Me.pnlHist.Controls.Add(Me.lstPnlHist)
        Me.pnlHist.Location = New System.Drawing.Point(663, 208)
        Me.pnlHist.Name = "pnlHist"
        Me.pnlHist.Size = New System.Drawing.Size(408, 221)
        Me.pnlHist.TabIndex = 119
        Me.pnlHist.Visible = False
        '
        'lblHistDefModus
        '
        Me.lblHistDefModus.AutoSize = True
        Me.lblHistDefModus.Location = New System.Drawing.Point(322, 144)
        Me.lblHistDefModus.Name = "lblHistDefModus"
        Me.lblHistDefModus.Size = New System.Drawing.Size(45, 13)
        Me.lblHistDefModus.TabIndex = 124
        Me.lblHistDefModus.Text = "Label31"
        Me.lblHistDefModus.Visible = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(3, 5)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(252, 13)
        Me.Label70.TabIndex = 120
        Me.Label70.Text = "Selecteer Inspectieronde om toe te voegen"
        '
        'btnPnlHistQuit
        '
        Me.btnPnlHistQuit.Location = New System.Drawing.Point(309, 55)
        Me.btnPnlHistQuit.Name = "btnPnlHistQuit"
        Me.btnPnlHistQuit.Size = New System.Drawing.Size(82, 25)
        Me.btnPnlHistQuit.TabIndex = 123
        Me.btnPnlHistQuit.Text = "Annuleren"
        Me.btnPnlHistQuit.UseVisualStyleBackColor = True
        '
        'btnPanelHistOK
        '
        Me.btnPanelHistOK.Location = New System.Drawing.Point(309, 24)
        Me.btnPanelHistOK.Name = "btnPanelHistOK"
        Me.btnPanelHistOK.Size = New System.Drawing.Size(82, 25)
        Me.btnPanelHistOK.TabIndex = 122
        Me.btnPanelHistOK.Text = "Selecteren"
        Me.btnPanelHistOK.UseVisualStyleBackColor = True
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.Black
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(8, 12)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(505, 1)
        Me.Label71.TabIndex = 95
        '
        'lstPnlHist
        '
        Me.lstPnlHist.FormattingEnabled = True
        Me.lstPnlHist.Location = New System.Drawing.Point(15, 22)
        Me.lstPnlHist.Name = "lstPnlHist"
        Me.lstPnlHist.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstPnlHist.Size = New System.Drawing.Size(288, 186)
        Me.lstPnlHist.TabIndex = 121
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(402, 310)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(131, 17)
        Me.CheckBox1.TabIndex = 83
        Me.CheckBox1.Text = "Verwijderde inspecties"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(173, 329)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(228, 17)
        Me.CheckBox2.TabIndex = 81
        Me.CheckBox2.Text = "Door planning liften toegewezen inspecties"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(402, 329)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(224, 17)
        Me.CheckBox3.TabIndex = 82
        Me.CheckBox3.Text = "Door planning liften verwijderde inspecties"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(173, 310)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(138, 17)
        Me.CheckBox4.TabIndex = 79
        Me.CheckBox4.Text = "Toegewezen inspecties"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(7, 294)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(65, 13)
        Me.Label72.TabIndex = 77
        Me.Label72.Text = "Voortgang"
        '
        'Label74
        '
        Me.Label74.BackColor = System.Drawing.Color.Black
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(20, 303)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(600, 1)
        Me.Label74.TabIndex = 80
        '
        'Label75
        '
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Location = New System.Drawing.Point(8, 311)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(157, 18)
        Me.Label75.TabIndex = 78
        Me.Label75.Text = "Tonen in voorgangslijst:"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Location = New System.Drawing.Point(170, 136)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(444, 18)
        Me.Label76.TabIndex = 63
        Me.Label76.Text = "Historie Verzenden: verzonden maar nog geen resultaten ontvangen"
        '
        'Label77
        '
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Location = New System.Drawing.Point(170, 118)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(444, 18)
        Me.Label77.TabIndex = 62
        Me.Label77.Text = "Historie Verzenden: verzonden maar nog geen resultaten ontvangen"
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(173, 268)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(169, 17)
        Me.CheckBox5.TabIndex = 73
        Me.CheckBox5.Text = "Bronnendatabase nooit tonen"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.Location = New System.Drawing.Point(7, 250)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(50, 13)
        Me.Label78.TabIndex = 71
        Me.Label78.Text = "Diverse"
        '
        'Label79
        '
        Me.Label79.BackColor = System.Drawing.Color.Black
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(19, 259)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(600, 1)
        Me.Label79.TabIndex = 76
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(6, 155)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(153, 13)
        Me.Label80.TabIndex = 62
        Me.Label80.Text = "Opschonen historie lijsten"
        '
        'Label81
        '
        Me.Label81.BackColor = System.Drawing.Color.Black
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.Location = New System.Drawing.Point(18, 162)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(600, 1)
        Me.Label81.TabIndex = 74
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Location = New System.Drawing.Point(7, 269)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(157, 18)
        Me.Label82.TabIndex = 72
        Me.Label82.Text = "Modus objectendatabase:"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(174, 227)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(237, 17)
        Me.CheckBox6.TabIndex = 70
        Me.CheckBox6.Text = "Voer opschonen uit bij opstarten RALVORIA Server"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(303, 200)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown1.TabIndex = 68
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Location = New System.Drawing.Point(353, 202)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(157, 18)
        Me.Label83.TabIndex = 69
        Me.Label83.Text = "dagen"
        '
        'Label84
        '
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Location = New System.Drawing.Point(170, 202)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(136, 18)
        Me.Label84.TabIndex = 67
        Me.Label84.Text = "Overzicht Verzonden na"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(303, 175)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown2.TabIndex = 65
        '
        'Label85
        '
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Location = New System.Drawing.Point(353, 177)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(157, 18)
        Me.Label85.TabIndex = 66
        Me.Label85.Text = "dagen"
        '
        'Label86
        '
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Location = New System.Drawing.Point(170, 177)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(136, 18)
        Me.Label86.TabIndex = 64
        Me.Label86.Text = "Overzicht Verzonden na"
        '
        'Label87
        '
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Location = New System.Drawing.Point(7, 177)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(157, 18)
        Me.Label87.TabIndex = 63
        Me.Label87.Text = "Automatisch opschonen:"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label88
        '
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Location = New System.Drawing.Point(170, 100)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(444, 18)
        Me.Label88.TabIndex = 61
        Me.Label88.Text = "Historie Verzenden: verzonden maar nog geen resultaten ontvangen"
        '
        'Label89
        '
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Location = New System.Drawing.Point(170, 82)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(444, 18)
        Me.Label89.TabIndex = 60
        Me.Label89.Text = "Historie Verzenden: verzonden maar nog geen resultaten ontvangen"
        '
        'Label90
        '
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Location = New System.Drawing.Point(170, 64)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(444, 18)
        Me.Label90.TabIndex = 59
        Me.Label90.Text = "Historie Verzenden: verzonden maar nog geen resultaten ontvangen"
        '
        'Label91
        '
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.Location = New System.Drawing.Point(170, 46)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(444, 18)
        Me.Label91.TabIndex = 58
        Me.Label91.Text = "Historie Verzenden: verzonden maar nog geen resultaten ontvangen"
        '
        'Label92
        '
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Location = New System.Drawing.Point(170, 28)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(444, 18)
        Me.Label92.TabIndex = 57
        Me.Label92.Text = "Te gebruiken kleuren:"
        '
        'Label93
        '
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Location = New System.Drawing.Point(7, 28)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(157, 18)
        Me.Label93.TabIndex = 55
        Me.Label93.Text = "Te gebruiken kleuren:"
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(6, 8)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(224, 13)
        Me.Label94.TabIndex = 40
        Me.Label94.Text = "Kleuren historie verzenden/ontvangen"
        '
        'Label95
        '
        Me.Label95.BackColor = System.Drawing.Color.Black
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(18, 15)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(600, 1)
        Me.Label95.TabIndex = 41
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'tabEmail
        '
        Me.tabEmail.Controls.Add(Me.lblMailHead2)
        Me.tabEmail.Controls.Add(Me.Label45)
        Me.tabEmail.Controls.Add(Me.txtEmailCredentialsPassword)
        Me.tabEmail.Controls.Add(Me.txtEmailCredentialsAccount)
        Me.tabEmail.Controls.Add(Me.txtEmailAlgAfzNaam)
        Me.tabEmail.Controls.Add(Me.txtEmailAlgAfzEmail)
        Me.tabEmail.Controls.Add(Me.txtEmailAlgSMTPPort)
        Me.tabEmail.Controls.Add(Me.txtEmailAlgSMTP)
        Me.tabEmail.Controls.Add(Me.lblEmailCredentialsAccount)
        Me.tabEmail.Controls.Add(Me.lblEmailCredentialsPassword)
        Me.tabEmail.Controls.Add(Me.chkEmailAuthentication)
        Me.tabEmail.Controls.Add(Me.chkEmailSSL)
        Me.tabEmail.Controls.Add(Me.lblMailHead1)
        Me.tabEmail.Controls.Add(Me.Label55)
        Me.tabEmail.Controls.Add(Me.lblEmailAlg5)
        Me.tabEmail.Controls.Add(Me.lblEmailAlg4)
        Me.tabEmail.Controls.Add(Me.lblEmailAlg3)
        Me.tabEmail.Controls.Add(Me.lblEmailAlg2)
        Me.tabEmail.Location = New System.Drawing.Point(4, 27)
        Me.tabEmail.Name = "tabEmail"
        Me.tabEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEmail.Size = New System.Drawing.Size(629, 402)
        Me.tabEmail.TabIndex = 10
        Me.tabEmail.Text = "E-mail"
        Me.tabEmail.UseVisualStyleBackColor = True
        '
        'lblMailHead2
        '
        Me.lblMailHead2.AutoSize = True
        Me.lblMailHead2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMailHead2.Location = New System.Drawing.Point(8, 177)
        Me.lblMailHead2.Name = "lblMailHead2"
        Me.lblMailHead2.Size = New System.Drawing.Size(153, 18)
        Me.lblMailHead2.TabIndex = 79
        Me.lblMailHead2.Text = "Gegevens afzender"
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.Black
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(20, 186)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(600, 1)
        Me.Label45.TabIndex = 80
        '
        'txtEmailCredentialsPassword
        '
        Me.txtEmailCredentialsPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailCredentialsPassword.Enabled = False
        Me.txtEmailCredentialsPassword.Location = New System.Drawing.Point(207, 142)
        Me.txtEmailCredentialsPassword.MaxLength = 100
        Me.txtEmailCredentialsPassword.Name = "txtEmailCredentialsPassword"
        Me.txtEmailCredentialsPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailCredentialsPassword.Size = New System.Drawing.Size(404, 24)
        Me.txtEmailCredentialsPassword.TabIndex = 78
        '
        'txtEmailCredentialsAccount
        '
        Me.txtEmailCredentialsAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailCredentialsAccount.Enabled = False
        Me.txtEmailCredentialsAccount.Location = New System.Drawing.Point(207, 117)
        Me.txtEmailCredentialsAccount.MaxLength = 100
        Me.txtEmailCredentialsAccount.Name = "txtEmailCredentialsAccount"
        Me.txtEmailCredentialsAccount.Size = New System.Drawing.Size(404, 24)
        Me.txtEmailCredentialsAccount.TabIndex = 76
        '
        'txtEmailAlgAfzNaam
        '
        Me.txtEmailAlgAfzNaam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailAlgAfzNaam.Location = New System.Drawing.Point(207, 235)
        Me.txtEmailAlgAfzNaam.MaxLength = 255
        Me.txtEmailAlgAfzNaam.Name = "txtEmailAlgAfzNaam"
        Me.txtEmailAlgAfzNaam.Size = New System.Drawing.Size(404, 24)
        Me.txtEmailAlgAfzNaam.TabIndex = 84
        '
        'txtEmailAlgAfzEmail
        '
        Me.txtEmailAlgAfzEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailAlgAfzEmail.Location = New System.Drawing.Point(207, 205)
        Me.txtEmailAlgAfzEmail.MaxLength = 255
        Me.txtEmailAlgAfzEmail.Name = "txtEmailAlgAfzEmail"
        Me.txtEmailAlgAfzEmail.Size = New System.Drawing.Size(404, 24)
        Me.txtEmailAlgAfzEmail.TabIndex = 82
        '
        'txtEmailAlgSMTPPort
        '
        Me.txtEmailAlgSMTPPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailAlgSMTPPort.Location = New System.Drawing.Point(499, 35)
        Me.txtEmailAlgSMTPPort.MaxLength = 6
        Me.txtEmailAlgSMTPPort.Name = "txtEmailAlgSMTPPort"
        Me.txtEmailAlgSMTPPort.Size = New System.Drawing.Size(112, 24)
        Me.txtEmailAlgSMTPPort.TabIndex = 72
        '
        'txtEmailAlgSMTP
        '
        Me.txtEmailAlgSMTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmailAlgSMTP.Location = New System.Drawing.Point(207, 35)
        Me.txtEmailAlgSMTP.MaxLength = 100
        Me.txtEmailAlgSMTP.Name = "txtEmailAlgSMTP"
        Me.txtEmailAlgSMTP.Size = New System.Drawing.Size(231, 24)
        Me.txtEmailAlgSMTP.TabIndex = 70
        '
        'lblEmailCredentialsAccount
        '
        Me.lblEmailCredentialsAccount.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailCredentialsAccount.Enabled = False
        Me.lblEmailCredentialsAccount.Location = New System.Drawing.Point(5, 119)
        Me.lblEmailCredentialsAccount.Name = "lblEmailCredentialsAccount"
        Me.lblEmailCredentialsAccount.Size = New System.Drawing.Size(196, 18)
        Me.lblEmailCredentialsAccount.TabIndex = 75
        Me.lblEmailCredentialsAccount.Text = "Account voor Authenticatie:"
        Me.lblEmailCredentialsAccount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEmailCredentialsPassword
        '
        Me.lblEmailCredentialsPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailCredentialsPassword.Enabled = False
        Me.lblEmailCredentialsPassword.Location = New System.Drawing.Point(5, 144)
        Me.lblEmailCredentialsPassword.Name = "lblEmailCredentialsPassword"
        Me.lblEmailCredentialsPassword.Size = New System.Drawing.Size(196, 18)
        Me.lblEmailCredentialsPassword.TabIndex = 77
        Me.lblEmailCredentialsPassword.Text = "Wachtwoord Authenticatie:"
        Me.lblEmailCredentialsPassword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkEmailAuthentication
        '
        Me.chkEmailAuthentication.AutoSize = True
        Me.chkEmailAuthentication.Location = New System.Drawing.Point(207, 95)
        Me.chkEmailAuthentication.Name = "chkEmailAuthentication"
        Me.chkEmailAuthentication.Size = New System.Drawing.Size(166, 22)
        Me.chkEmailAuthentication.TabIndex = 74
        Me.chkEmailAuthentication.Text = "Gebruik Authenticatie"
        Me.chkEmailAuthentication.UseVisualStyleBackColor = True
        '
        'chkEmailSSL
        '
        Me.chkEmailSSL.AutoSize = True
        Me.chkEmailSSL.Location = New System.Drawing.Point(207, 65)
        Me.chkEmailSSL.Name = "chkEmailSSL"
        Me.chkEmailSSL.Size = New System.Drawing.Size(225, 22)
        Me.chkEmailSSL.TabIndex = 73
        Me.chkEmailSSL.Text = "Gebruik veilige SSL verbinding"
        Me.chkEmailSSL.UseVisualStyleBackColor = True
        '
        'lblMailHead1
        '
        Me.lblMailHead1.AutoSize = True
        Me.lblMailHead1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMailHead1.Location = New System.Drawing.Point(8, 11)
        Me.lblMailHead1.Name = "lblMailHead1"
        Me.lblMailHead1.Size = New System.Drawing.Size(243, 18)
        Me.lblMailHead1.TabIndex = 68
        Me.lblMailHead1.Text = "Verzenden gegevens per e-mail"
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.Color.Black
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(20, 20)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(600, 1)
        Me.Label55.TabIndex = 67
        '
        'lblEmailAlg5
        '
        Me.lblEmailAlg5.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailAlg5.Location = New System.Drawing.Point(5, 207)
        Me.lblEmailAlg5.Name = "lblEmailAlg5"
        Me.lblEmailAlg5.Size = New System.Drawing.Size(196, 18)
        Me.lblEmailAlg5.TabIndex = 81
        Me.lblEmailAlg5.Text = "E-mail adres afzender:"
        Me.lblEmailAlg5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEmailAlg4
        '
        Me.lblEmailAlg4.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailAlg4.Location = New System.Drawing.Point(5, 237)
        Me.lblEmailAlg4.Name = "lblEmailAlg4"
        Me.lblEmailAlg4.Size = New System.Drawing.Size(196, 18)
        Me.lblEmailAlg4.TabIndex = 83
        Me.lblEmailAlg4.Text = "Naam afzender:"
        Me.lblEmailAlg4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEmailAlg3
        '
        Me.lblEmailAlg3.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailAlg3.Location = New System.Drawing.Point(336, 37)
        Me.lblEmailAlg3.Name = "lblEmailAlg3"
        Me.lblEmailAlg3.Size = New System.Drawing.Size(157, 18)
        Me.lblEmailAlg3.TabIndex = 71
        Me.lblEmailAlg3.Text = "Poort:"
        Me.lblEmailAlg3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEmailAlg2
        '
        Me.lblEmailAlg2.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailAlg2.Location = New System.Drawing.Point(5, 37)
        Me.lblEmailAlg2.Name = "lblEmailAlg2"
        Me.lblEmailAlg2.Size = New System.Drawing.Size(196, 18)
        Me.lblEmailAlg2.TabIndex = 69
        Me.lblEmailAlg2.Text = "SMTP:"
        Me.lblEmailAlg2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Configuratie
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        ' No scaling by the font's measured size: Mono measures its stand-in font wider and moved the buttons out of the form.
        Me.AutoScale = False
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(1103, 482)
        Me.Controls.Add(Me.pnlHist)
        Me.Controls.Add(Me.pnlKoppelInspectierondeSub)
        Me.Controls.Add(Me.pnlKoppelInspectieronde)
        Me.Controls.Add(Me.tabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Configuratie"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuratie"
        Me.tabControl1.ResumeLayout(False)
        Me.TabBedrijfgegevens.ResumeLayout(False)
        Me.TabBedrijfgegevens.PerformLayout()
        Me.tabpageMedewerkers.ResumeLayout(False)
        Me.tabpageMedewerkers.PerformLayout()
        Me.TabPaden.ResumeLayout(False)
        Me.TabPaden.PerformLayout()
        Me.tabInstellingen.ResumeLayout(False)
        Me.tabInstellingen.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tabpageLaboratorium.ResumeLayout(False)
        Me.tabpageLaboratorium.PerformLayout()
        Me.tabpageAPEX.ResumeLayout(False)
        Me.tabpageAPEX.PerformLayout()
        Me.tabpageSMART.ResumeLayout(False)
        Me.tabpageSMART.PerformLayout()
        Me.pnlKoppelInspectieronde.ResumeLayout(False)
        Me.pnlKoppelInspectieronde.PerformLayout()
        Me.pnlKoppelInspectierondeSub.ResumeLayout(False)
        Me.pnlKoppelInspectierondeSub.PerformLayout()
        Me.pnlHist.ResumeLayout(False)
        Me.pnlHist.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEmail.ResumeLayout(False)
        Me.tabEmail.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
