Partial Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Hoofdmenu))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnBestand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnFileOverzichtControleren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProjectToonDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProjectOpenen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProjectNieuw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProjectVerwijderen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProjectmapVerplaatsen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProjectOpenProjectfolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnAPEXReceiveDataAndImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnProjectDeArchiveren = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadFromDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SyncFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnExportTaldato = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnBlootstelling = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnBlootstellingOverzichtAanmaken = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnProjectToevoegenBlootstellingDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnBlootstellingHerberekenen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfiguratieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnConfigConfiguratie = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicentieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformatieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnLAVSConfiguratie = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tstrpMnProjectOpenen = New System.Windows.Forms.ToolStripButton()
        Me.tstrpMnProjectToevoegen = New System.Windows.Forms.ToolStripButton()
        Me.tstrpMnProjectVerwijderen = New System.Windows.Forms.ToolStripButton()
        Me.tstrpProjectArchiveren = New System.Windows.Forms.ToolStripButton()
        Me.tstrpSearchrecord = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstrpMnConfiguration = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProjectenBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SORTLST = New System.Windows.Forms.ListBox()
        Me.tabSelectieProjecten = New System.Windows.Forms.TabControl()
        Me.tabpageProjectenActief = New System.Windows.Forms.TabPage()
        Me.btnNieuw = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkDoNotReactWhenSearch = New System.Windows.Forms.CheckBox()
        Me.chkTimerRefreshWait = New System.Windows.Forms.CheckBox()
        Me.lblTestSize = New System.Windows.Forms.Label()
        Me.grdvInventarisaties = New System.Windows.Forms.DataGridView()
        Me.btnOpenen = New System.Windows.Forms.Button()
        Me.tabpageProjectenArchief = New System.Windows.Forms.TabPage()
        Me.grdvInventarisatiesArchief = New System.Windows.Forms.DataGridView()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.ProjectenBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSelectieProjecten.SuspendLayout()
        Me.tabpageProjectenActief.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.grdvInventarisaties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpageProjectenArchief.SuspendLayout()
        CType(Me.grdvInventarisatiesArchief, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnBestand, Me.mnProject, Me.mnExport, Me.mnBlootstelling, Me.ConfiguratieToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1008, 28)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnBestand
        '
        Me.mnBestand.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnFileClose, Me.mnFileOverzichtControleren})
        Me.mnBestand.Name = "mnBestand"
        Me.mnBestand.Size = New System.Drawing.Size(74, 24)
        Me.mnBestand.Text = "Bestand"
        '
        'mnFileClose
        '
        Me.mnFileClose.Name = "mnFileClose"
        Me.mnFileClose.Size = New System.Drawing.Size(220, 24)
        Me.mnFileClose.Text = "Sluiten"
        '
        'mnFileOverzichtControleren
        '
        Me.mnFileOverzichtControleren.Name = "mnFileOverzichtControleren"
        Me.mnFileOverzichtControleren.Size = New System.Drawing.Size(220, 24)
        Me.mnFileOverzichtControleren.Text = "Overzicht controleren"
        '
        'mnProject
        '
        Me.mnProject.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnProjectToonDetails, Me.mnProjectOpenen, Me.mnProjectNieuw, Me.mnProjectVerwijderen, Me.mnProjectmapVerplaatsen, Me.mnProjectOpenProjectfolder, Me.mnAPEXReceiveDataAndImport, Me.ToolStripMenuItem1, Me.mnProjectDeArchiveren, Me.LoadFromDBToolStripMenuItem, Me.SyncFolderToolStripMenuItem})
        Me.mnProject.Name = "mnProject"
        Me.mnProject.Size = New System.Drawing.Size(67, 24)
        Me.mnProject.Text = "Project"
        '
        'mnProjectToonDetails
        '
        Me.mnProjectToonDetails.Name = "mnProjectToonDetails"
        Me.mnProjectToonDetails.Size = New System.Drawing.Size(240, 24)
        Me.mnProjectToonDetails.Text = "Toon details"
        '
        'mnProjectOpenen
        '
        Me.mnProjectOpenen.Name = "mnProjectOpenen"
        Me.mnProjectOpenen.Size = New System.Drawing.Size(240, 24)
        Me.mnProjectOpenen.Text = "Openen"
        '
        'mnProjectNieuw
        '
        Me.mnProjectNieuw.Name = "mnProjectNieuw"
        Me.mnProjectNieuw.Size = New System.Drawing.Size(240, 24)
        Me.mnProjectNieuw.Text = "Nieuw"
        '
        'mnProjectVerwijderen
        '
        Me.mnProjectVerwijderen.Name = "mnProjectVerwijderen"
        Me.mnProjectVerwijderen.Size = New System.Drawing.Size(240, 24)
        Me.mnProjectVerwijderen.Text = "Verwijderen"
        '
        'mnProjectmapVerplaatsen
        '
        Me.mnProjectmapVerplaatsen.Name = "mnProjectmapVerplaatsen"
        Me.mnProjectmapVerplaatsen.Size = New System.Drawing.Size(240, 24)
        Me.mnProjectmapVerplaatsen.Text = "Projectmap verplaatsen"
        '
        'mnProjectOpenProjectfolder
        '
        Me.mnProjectOpenProjectfolder.Name = "mnProjectOpenProjectfolder"
        Me.mnProjectOpenProjectfolder.Size = New System.Drawing.Size(240, 24)
        Me.mnProjectOpenProjectfolder.Text = "Open projectfolder"
        '
        'mnAPEXReceiveDataAndImport
        '
        Me.mnAPEXReceiveDataAndImport.Name = "mnAPEXReceiveDataAndImport"
        Me.mnAPEXReceiveDataAndImport.Size = New System.Drawing.Size(240, 24)
        Me.mnAPEXReceiveDataAndImport.Text = "Ophalen projecten APEX"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(237, 6)
        Me.ToolStripMenuItem1.Visible = False
        '
        'mnProjectDeArchiveren
        '
        Me.mnProjectDeArchiveren.Name = "mnProjectDeArchiveren"
        Me.mnProjectDeArchiveren.Size = New System.Drawing.Size(240, 24)
        Me.mnProjectDeArchiveren.Text = "De-archiveren"
        Me.mnProjectDeArchiveren.Visible = False
        '
        'LoadFromDBToolStripMenuItem
        '
        Me.LoadFromDBToolStripMenuItem.Name = "LoadFromDBToolStripMenuItem"
        Me.LoadFromDBToolStripMenuItem.Size = New System.Drawing.Size(240, 24)
        Me.LoadFromDBToolStripMenuItem.Text = "Load From DB"
        '
        'SyncFolderToolStripMenuItem
        '
        Me.SyncFolderToolStripMenuItem.Name = "SyncFolderToolStripMenuItem"
        Me.SyncFolderToolStripMenuItem.Size = New System.Drawing.Size(240, 24)
        Me.SyncFolderToolStripMenuItem.Text = "Sync Folder"
        '
        'mnExport
        '
        Me.mnExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnExportTaldato})
        Me.mnExport.Name = "mnExport"
        Me.mnExport.Size = New System.Drawing.Size(64, 24)
        Me.mnExport.Text = "Export"
        '
        'mnExportTaldato
        '
        Me.mnExportTaldato.Name = "mnExportTaldato"
        Me.mnExportTaldato.Size = New System.Drawing.Size(287, 24)
        Me.mnExportTaldato.Text = "Exporteer naar TaldaTo database"
        '
        'mnBlootstelling
        '
        Me.mnBlootstelling.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnBlootstellingOverzichtAanmaken, Me.mnProjectToevoegenBlootstellingDatabase, Me.mnBlootstellingHerberekenen})
        Me.mnBlootstelling.Name = "mnBlootstelling"
        Me.mnBlootstelling.Size = New System.Drawing.Size(172, 24)
        Me.mnBlootstelling.Text = "Blootstellingregistratie"
        Me.mnBlootstelling.Visible = False
        '
        'mnBlootstellingOverzichtAanmaken
        '
        Me.mnBlootstellingOverzichtAanmaken.Name = "mnBlootstellingOverzichtAanmaken"
        Me.mnBlootstellingOverzichtAanmaken.Size = New System.Drawing.Size(266, 24)
        Me.mnBlootstellingOverzichtAanmaken.Text = "Overzicht aanmaken"
        '
        'mnProjectToevoegenBlootstellingDatabase
        '
        Me.mnProjectToevoegenBlootstellingDatabase.Name = "mnProjectToevoegenBlootstellingDatabase"
        Me.mnProjectToevoegenBlootstellingDatabase.Size = New System.Drawing.Size(266, 24)
        Me.mnProjectToevoegenBlootstellingDatabase.Text = "Export"
        '
        'mnBlootstellingHerberekenen
        '
        Me.mnBlootstellingHerberekenen.Name = "mnBlootstellingHerberekenen"
        Me.mnBlootstellingHerberekenen.Size = New System.Drawing.Size(266, 24)
        Me.mnBlootstellingHerberekenen.Text = "Herberekenen alle projecten"
        '
        'ConfiguratieToolStripMenuItem
        '
        Me.ConfiguratieToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnConfigConfiguratie, Me.LicentieToolStripMenuItem, Me.InformatieToolStripMenuItem, Me.mnLAVSConfiguratie})
        Me.ConfiguratieToolStripMenuItem.Name = "ConfiguratieToolStripMenuItem"
        Me.ConfiguratieToolStripMenuItem.Size = New System.Drawing.Size(103, 24)
        Me.ConfiguratieToolStripMenuItem.Text = "Configuratie"
        '
        'mnConfigConfiguratie
        '
        Me.mnConfigConfiguratie.Name = "mnConfigConfiguratie"
        Me.mnConfigConfiguratie.Size = New System.Drawing.Size(197, 24)
        Me.mnConfigConfiguratie.Text = "Configuratie"
        '
        'LicentieToolStripMenuItem
        '
        Me.LicentieToolStripMenuItem.Name = "LicentieToolStripMenuItem"
        Me.LicentieToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.LicentieToolStripMenuItem.Text = "Licentie"
        '
        'InformatieToolStripMenuItem
        '
        Me.InformatieToolStripMenuItem.Name = "InformatieToolStripMenuItem"
        Me.InformatieToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.InformatieToolStripMenuItem.Text = "Informatie"
        '
        'mnLAVSConfiguratie
        '
        Me.mnLAVSConfiguratie.Name = "mnLAVSConfiguratie"
        Me.mnLAVSConfiguratie.Size = New System.Drawing.Size(197, 24)
        Me.mnLAVSConfiguratie.Text = "Configuratie LAVS"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpMnProjectOpenen, Me.tstrpMnProjectToevoegen, Me.tstrpMnProjectVerwijderen, Me.tstrpProjectArchiveren, Me.tstrpSearchrecord, Me.ToolStripSeparator2, Me.tstrpMnConfiguration})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 28)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1008, 31)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tstrpMnProjectOpenen
        '
        Me.tstrpMnProjectOpenen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnProjectOpenen.Image = CType(resources.GetObject("tstrpMnProjectOpenen.Image"), System.Drawing.Image)
        Me.tstrpMnProjectOpenen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnProjectOpenen.Name = "tstrpMnProjectOpenen"
        Me.tstrpMnProjectOpenen.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnProjectOpenen.Text = "Project openen"
        '
        'tstrpMnProjectToevoegen
        '
        Me.tstrpMnProjectToevoegen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnProjectToevoegen.Image = CType(resources.GetObject("tstrpMnProjectToevoegen.Image"), System.Drawing.Image)
        Me.tstrpMnProjectToevoegen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnProjectToevoegen.Name = "tstrpMnProjectToevoegen"
        Me.tstrpMnProjectToevoegen.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnProjectToevoegen.Text = "Project toevoegen"
        '
        'tstrpMnProjectVerwijderen
        '
        Me.tstrpMnProjectVerwijderen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnProjectVerwijderen.Image = CType(resources.GetObject("tstrpMnProjectVerwijderen.Image"), System.Drawing.Image)
        Me.tstrpMnProjectVerwijderen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnProjectVerwijderen.Name = "tstrpMnProjectVerwijderen"
        Me.tstrpMnProjectVerwijderen.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnProjectVerwijderen.Text = "Project verwijderen"
        Me.tstrpMnProjectVerwijderen.ToolTipText = "Project verwijderen"
        '
        'tstrpProjectArchiveren
        '
        Me.tstrpProjectArchiveren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpProjectArchiveren.Image = CType(resources.GetObject("tstrpProjectArchiveren.Image"), System.Drawing.Image)
        Me.tstrpProjectArchiveren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpProjectArchiveren.Name = "tstrpProjectArchiveren"
        Me.tstrpProjectArchiveren.Size = New System.Drawing.Size(28, 28)
        Me.tstrpProjectArchiveren.Text = "Archiveren"
        Me.tstrpProjectArchiveren.Visible = False
        '
        'tstrpSearchrecord
        '
        Me.tstrpSearchrecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpSearchrecord.Image = CType(resources.GetObject("tstrpSearchrecord.Image"), System.Drawing.Image)
        Me.tstrpSearchrecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpSearchrecord.Name = "tstrpSearchrecord"
        Me.tstrpSearchrecord.Size = New System.Drawing.Size(28, 28)
        Me.tstrpSearchrecord.Text = "ToolStripButton4"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'tstrpMnConfiguration
        '
        Me.tstrpMnConfiguration.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnConfiguration.Image = CType(resources.GetObject("tstrpMnConfiguration.Image"), System.Drawing.Image)
        Me.tstrpMnConfiguration.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnConfiguration.Name = "tstrpMnConfiguration"
        Me.tstrpMnConfiguration.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnConfiguration.Text = "Configuratie aanpassen"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 708)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Image = My.Resources.Resources.TaldaTo_Asbest_Rapportage_icon
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(993, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Visible = False
        '
        'SORTLST
        '
        Me.SORTLST.FormattingEnabled = True
        Me.SORTLST.Location = New System.Drawing.Point(365, 0)
        Me.SORTLST.Name = "SORTLST"
        Me.SORTLST.Size = New System.Drawing.Size(120, 82)
        Me.SORTLST.Sorted = True
        Me.SORTLST.TabIndex = 6
        Me.SORTLST.Visible = False
        '
        'tabSelectieProjecten
        '
        Me.tabSelectieProjecten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabSelectieProjecten.Controls.Add(Me.tabpageProjectenActief)
        Me.tabSelectieProjecten.Controls.Add(Me.tabpageProjectenArchief)
        Me.tabSelectieProjecten.DataBindings.Add(New System.Windows.Forms.Binding("Font", My.MySettings.Default, "Standard", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tabSelectieProjecten.Font = My.MySettings.Default.Standard
        Me.tabSelectieProjecten.ItemSize = New System.Drawing.Size(116, 30)
        Me.tabSelectieProjecten.Location = New System.Drawing.Point(0, 67)
        Me.tabSelectieProjecten.Name = "tabSelectieProjecten"
        Me.tabSelectieProjecten.SelectedIndex = 0
        Me.tabSelectieProjecten.Size = New System.Drawing.Size(1010, 638)
        Me.tabSelectieProjecten.TabIndex = 0
        Me.tabSelectieProjecten.TabStop = False
        '
        'tabpageProjectenActief
        '
        Me.tabpageProjectenActief.Controls.Add(Me.btnNieuw)
        Me.tabpageProjectenActief.Controls.Add(Me.Panel1)
        Me.tabpageProjectenActief.Controls.Add(Me.btnOpenen)
        Me.tabpageProjectenActief.Location = New System.Drawing.Point(4, 34)
        Me.tabpageProjectenActief.Name = "tabpageProjectenActief"
        Me.tabpageProjectenActief.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageProjectenActief.Size = New System.Drawing.Size(1002, 600)
        Me.tabpageProjectenActief.TabIndex = 0
        Me.tabpageProjectenActief.Text = "Actieve projecten"
        Me.tabpageProjectenActief.UseVisualStyleBackColor = True
        '
        'btnNieuw
        '
        Me.btnNieuw.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNieuw.Location = New System.Drawing.Point(889, 563)
        Me.btnNieuw.Name = "btnNieuw"
        Me.btnNieuw.Size = New System.Drawing.Size(110, 31)
        Me.btnNieuw.TabIndex = 2
        Me.btnNieuw.Text = "Toevoegen"
        Me.btnNieuw.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.grdvInventarisaties)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1002, 560)
        Me.Panel1.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkDoNotReactWhenSearch)
        Me.Panel2.Controls.Add(Me.chkTimerRefreshWait)
        Me.Panel2.Controls.Add(Me.lblTestSize)
        Me.Panel2.Location = New System.Drawing.Point(63, 44)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(289, 91)
        Me.Panel2.TabIndex = 1
        Me.Panel2.Visible = False
        '
        'chkDoNotReactWhenSearch
        '
        Me.chkDoNotReactWhenSearch.AutoSize = True
        Me.chkDoNotReactWhenSearch.Location = New System.Drawing.Point(30, 70)
        Me.chkDoNotReactWhenSearch.Name = "chkDoNotReactWhenSearch"
        Me.chkDoNotReactWhenSearch.Size = New System.Drawing.Size(344, 22)
        Me.chkDoNotReactWhenSearch.TabIndex = 12
        Me.chkDoNotReactWhenSearch.Text = "When true do not react in cases when searching"
        Me.chkDoNotReactWhenSearch.UseVisualStyleBackColor = True
        '
        'chkTimerRefreshWait
        '
        Me.chkTimerRefreshWait.AutoSize = True
        Me.chkTimerRefreshWait.Location = New System.Drawing.Point(30, 50)
        Me.chkTimerRefreshWait.Name = "chkTimerRefreshWait"
        Me.chkTimerRefreshWait.Size = New System.Drawing.Size(297, 22)
        Me.chkTimerRefreshWait.TabIndex = 11
        Me.chkTimerRefreshWait.Text = "True if timer refresh should not be started"
        Me.chkTimerRefreshWait.UseVisualStyleBackColor = True
        '
        'lblTestSize
        '
        Me.lblTestSize.AutoSize = True
        Me.lblTestSize.Location = New System.Drawing.Point(27, 29)
        Me.lblTestSize.Name = "lblTestSize"
        Me.lblTestSize.Size = New System.Drawing.Size(51, 18)
        Me.lblTestSize.TabIndex = 0
        Me.lblTestSize.Text = "Label1"
        '
        'grdvInventarisaties
        '
        Me.grdvInventarisaties.AllowUserToAddRows = False
        Me.grdvInventarisaties.AllowUserToDeleteRows = False
        Me.grdvInventarisaties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdvInventarisaties.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdvInventarisaties.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdvInventarisaties.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdvInventarisaties.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdvInventarisaties.Font = My.MySettings.Default.Standard
        Me.grdvInventarisaties.Location = New System.Drawing.Point(0, 0)
        Me.grdvInventarisaties.Name = "grdvInventarisaties"
        Me.grdvInventarisaties.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdvInventarisaties.Size = New System.Drawing.Size(1002, 560)
        Me.grdvInventarisaties.TabIndex = 0
        Me.grdvInventarisaties.TabStop = False
        '
        'btnOpenen
        '
        Me.btnOpenen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenen.Location = New System.Drawing.Point(755, 563)
        Me.btnOpenen.Name = "btnOpenen"
        Me.btnOpenen.Size = New System.Drawing.Size(110, 31)
        Me.btnOpenen.TabIndex = 1
        Me.btnOpenen.Text = "Open"
        Me.btnOpenen.UseVisualStyleBackColor = True
        '
        'tabpageProjectenArchief
        '
        Me.tabpageProjectenArchief.Controls.Add(Me.grdvInventarisatiesArchief)
        Me.tabpageProjectenArchief.Location = New System.Drawing.Point(4, 34)
        Me.tabpageProjectenArchief.Name = "tabpageProjectenArchief"
        Me.tabpageProjectenArchief.Size = New System.Drawing.Size(1002, 600)
        Me.tabpageProjectenArchief.TabIndex = 2
        Me.tabpageProjectenArchief.Text = "Archief"
        Me.tabpageProjectenArchief.UseVisualStyleBackColor = True
        '
        'grdvInventarisatiesArchief
        '
        Me.grdvInventarisatiesArchief.AllowUserToAddRows = False
        Me.grdvInventarisatiesArchief.AllowUserToDeleteRows = False
        Me.grdvInventarisatiesArchief.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdvInventarisatiesArchief.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdvInventarisatiesArchief.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdvInventarisatiesArchief.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdvInventarisatiesArchief.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdvInventarisatiesArchief.Font = My.MySettings.Default.Standard
        Me.grdvInventarisatiesArchief.Location = New System.Drawing.Point(0, 0)
        Me.grdvInventarisatiesArchief.Name = "grdvInventarisatiesArchief"
        Me.grdvInventarisatiesArchief.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdvInventarisatiesArchief.Size = New System.Drawing.Size(1002, 560)
        Me.grdvInventarisatiesArchief.TabIndex = 1
        Me.grdvInventarisatiesArchief.TabStop = False
        '
        'Hoofdmenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.SORTLST)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.tabSelectieProjecten)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Hoofdmenu"
        Me.Text = "TaldaTo Asbest Rapportage 2014 - Project selectie"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.ProjectenBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSelectieProjecten.ResumeLayout(False)
        Me.tabpageProjectenActief.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.grdvInventarisaties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpageProjectenArchief.ResumeLayout(False)
        CType(Me.grdvInventarisatiesArchief, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tabSelectieProjecten As System.Windows.Forms.TabControl

End Class
