Partial Class frmLabOpdrachtDetect
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLabOpdrachtDetect))
        Me.dgvMonstersAanmelden = New System.Windows.Forms.DataGridView()
        Me.Monstercode = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.RuimteMonster = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BronObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BemonsterdVolume = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AnalysePakket = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Opmerking = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ButtonDeleteRow = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.txtAdmContAchternaam = New System.Windows.Forms.TextBox()
        Me.lblAdmContNaam = New System.Windows.Forms.Label()
        Me.txtOpmerking = New System.Windows.Forms.TextBox()
        Me.TabOpdracht = New System.Windows.Forms.TabControl()
        Me.tabpageAlgemeen = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnVolgende = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlSpoed = New System.Windows.Forms.Panel()
        Me.optSpoedJa = New System.Windows.Forms.RadioButton()
        Me.optSpoedNee = New System.Windows.Forms.RadioButton()
        Me.lblSpoed = New System.Windows.Forms.Label()
        Me.txtLocatie = New System.Windows.Forms.TextBox()
        Me.lblLocatie = New System.Windows.Forms.Label()
        Me.lblVoorLuchtmonsters = New System.Windows.Forms.Label()
        Me.lblLaboratoriumValue = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblPlaatsValue = New System.Windows.Forms.Label()
        Me.lblAdresValue = New System.Windows.Forms.Label()
        Me.lblPlaats = New System.Windows.Forms.Label()
        Me.pnlBronInspecteerbaar = New System.Windows.Forms.Panel()
        Me.optActiefGemetenJa = New System.Windows.Forms.RadioButton()
        Me.optActiefGemetenNee = New System.Windows.Forms.RadioButton()
        Me.lblProjectcodeValue = New System.Windows.Forms.Label()
        Me.lblAdres = New System.Windows.Forms.Label()
        Me.lblActiefGemeten = New System.Windows.Forms.Label()
        Me.lblProjectcode = New System.Windows.Forms.Label()
        Me.txtTechContTussenvoegsel = New System.Windows.Forms.TextBox()
        Me.txtTechContVoorletters = New System.Windows.Forms.TextBox()
        Me.txtTechContTelefoon = New System.Windows.Forms.TextBox()
        Me.txtTechContEmail = New System.Windows.Forms.TextBox()
        Me.txtTechContAchternaam = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblTechContHead = New System.Windows.Forms.Label()
        Me.lblTechContTelefoon = New System.Windows.Forms.Label()
        Me.lblTechContEmail = New System.Windows.Forms.Label()
        Me.lblTechContNaam = New System.Windows.Forms.Label()
        Me.lblAdmContHead = New System.Windows.Forms.Label()
        Me.txtAdmContTussenvoegsel = New System.Windows.Forms.TextBox()
        Me.txtAdmContVoorletters = New System.Windows.Forms.TextBox()
        Me.txtAdmContTelefoon = New System.Windows.Forms.TextBox()
        Me.lblAdmContTelefoon = New System.Windows.Forms.Label()
        Me.txtAdmContEmail = New System.Windows.Forms.TextBox()
        Me.lblAdmContEmail = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblOpmerking = New System.Windows.Forms.Label()
        Me.tabpageAnalyses = New System.Windows.Forms.TabPage()
        Me.btnAanmaken = New System.Windows.Forms.Button()
        Me.lstMonstersShadow = New System.Windows.Forms.ListBox()
        Me.lstPakkettenSamenstelling = New System.Windows.Forms.ListBox()
        Me.pnlExtraInformatie = New System.Windows.Forms.Panel()
        Me.lblExtraInformatie2 = New System.Windows.Forms.Label()
        Me.lblExtraInformatie1 = New System.Windows.Forms.Label()
        Me.lblExtraInformatie = New System.Windows.Forms.Label()
        Me.lblPakketSamenstelling = New System.Windows.Forms.Label()
        Me.lstPakkettenShadow = New System.Windows.Forms.ListBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.BestandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpslaanEnDoorgaanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnBestandSluitenZonderOpslaan = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tstrpSaveAndClose = New System.Windows.Forms.ToolStripButton()
        Me.tstrpAnnuleren = New System.Windows.Forms.ToolStripButton()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.dgvMonstersAanmelden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabOpdracht.SuspendLayout()
        Me.tabpageAlgemeen.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlSpoed.SuspendLayout()
        Me.pnlBronInspecteerbaar.SuspendLayout()
        Me.tabpageAnalyses.SuspendLayout()
        Me.pnlExtraInformatie.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvMonstersAanmelden
        '
        Me.dgvMonstersAanmelden.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMonstersAanmelden.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMonstersAanmelden.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvMonstersAanmelden.ColumnHeadersHeight = 32
        Me.dgvMonstersAanmelden.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Monstercode, Me.RuimteMonster, Me.BronObject, Me.Type, Me.BemonsterdVolume, Me.AnalysePakket, Me.Opmerking, Me.ButtonDeleteRow})
        Me.dgvMonstersAanmelden.Location = New System.Drawing.Point(10, 15)
        Me.dgvMonstersAanmelden.MultiSelect = False
        Me.dgvMonstersAanmelden.Name = "dgvMonstersAanmelden"
        Me.dgvMonstersAanmelden.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvMonstersAanmelden.RowTemplate.Height = 30
        Me.dgvMonstersAanmelden.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvMonstersAanmelden.ShowEditingIcon = False
        Me.dgvMonstersAanmelden.Size = New System.Drawing.Size(798, 86)
        Me.dgvMonstersAanmelden.TabIndex = 50
        '
        'Monstercode
        '
        Me.Monstercode.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.Monstercode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Monstercode.HeaderText = "Monsternaam"
        Me.Monstercode.Name = "Monstercode"
        Me.Monstercode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Monstercode.Sorted = True
        Me.Monstercode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Monstercode.Width = 79
        '
        'RuimteMonster
        '
        Me.RuimteMonster.HeaderText = "Ruimte"
        Me.RuimteMonster.Name = "RuimteMonster"
        Me.RuimteMonster.ReadOnly = True
        '
        'BronObject
        '
        Me.BronObject.HeaderText = "Bron/Object"
        Me.BronObject.Name = "BronObject"
        Me.BronObject.ReadOnly = True
        Me.BronObject.Width = 79
        '
        'Type
        '
        Me.Type.HeaderText = "Type"
        Me.Type.Name = "Type"
        Me.Type.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Type.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Type.Width = 79
        '
        'BemonsterdVolume
        '
        Me.BemonsterdVolume.HeaderText = "BemonsterdVolume"
        Me.BemonsterdVolume.Name = "BemonsterdVolume"
        Me.BemonsterdVolume.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AnalysePakket
        '
        Me.AnalysePakket.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.AnalysePakket.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AnalysePakket.HeaderText = "Uit te voeren analysepakket"
        Me.AnalysePakket.Name = "AnalysePakket"
        Me.AnalysePakket.Width = 78
        '
        'Opmerking
        '
        Me.Opmerking.HeaderText = "Opmerking"
        Me.Opmerking.Name = "Opmerking"
        Me.Opmerking.Width = 79
        '
        'ButtonDeleteRow
        '
        Me.ButtonDeleteRow.HeaderText = ""
        Me.ButtonDeleteRow.Name = "ButtonDeleteRow"
        Me.ButtonDeleteRow.Text = "X"
        Me.ButtonDeleteRow.UseColumnTextForButtonValue = True
        '
        'txtAdmContAchternaam
        '
        Me.txtAdmContAchternaam.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAdmContAchternaam.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdmContAchternaam.Location = New System.Drawing.Point(295, 43)
        Me.txtAdmContAchternaam.MaxLength = 50
        Me.txtAdmContAchternaam.Name = "txtAdmContAchternaam"
        Me.txtAdmContAchternaam.Size = New System.Drawing.Size(239, 26)
        Me.txtAdmContAchternaam.TabIndex = 19
        '
        'lblAdmContNaam
        '
        Me.lblAdmContNaam.AutoSize = True
        Me.lblAdmContNaam.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdmContNaam.Location = New System.Drawing.Point(10, 45)
        Me.lblAdmContNaam.Name = "lblAdmContNaam"
        Me.lblAdmContNaam.Size = New System.Drawing.Size(55, 20)
        Me.lblAdmContNaam.TabIndex = 16
        Me.lblAdmContNaam.Text = "Naam:"
        '
        'txtOpmerking
        '
        Me.txtOpmerking.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOpmerking.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpmerking.Location = New System.Drawing.Point(170, 313)
        Me.txtOpmerking.MaxLength = 250
        Me.txtOpmerking.Multiline = True
        Me.txtOpmerking.Name = "txtOpmerking"
        Me.txtOpmerking.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOpmerking.Size = New System.Drawing.Size(916, 105)
        Me.txtOpmerking.TabIndex = 34
        '
        'TabOpdracht
        '
        Me.TabOpdracht.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabOpdracht.Controls.Add(Me.tabpageAlgemeen)
        Me.TabOpdracht.Controls.Add(Me.tabpageAnalyses)
        Me.TabOpdracht.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabOpdracht.ItemSize = New System.Drawing.Size(98, 30)
        Me.TabOpdracht.Location = New System.Drawing.Point(5, 128)
        Me.TabOpdracht.Name = "TabOpdracht"
        Me.TabOpdracht.SelectedIndex = 0
        Me.TabOpdracht.Size = New System.Drawing.Size(1120, 515)
        Me.TabOpdracht.TabIndex = 3
        '
        'tabpageAlgemeen
        '
        Me.tabpageAlgemeen.AutoScroll = True
        Me.tabpageAlgemeen.Controls.Add(Me.Label3)
        Me.tabpageAlgemeen.Controls.Add(Me.btnVolgende)
        Me.tabpageAlgemeen.Controls.Add(Me.SplitContainer1)
        Me.tabpageAlgemeen.Controls.Add(Me.lblOpmerking)
        Me.tabpageAlgemeen.Controls.Add(Me.txtOpmerking)
        Me.tabpageAlgemeen.Location = New System.Drawing.Point(4, 34)
        Me.tabpageAlgemeen.Name = "tabpageAlgemeen"
        Me.tabpageAlgemeen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageAlgemeen.Size = New System.Drawing.Size(1112, 477)
        Me.tabpageAlgemeen.TabIndex = 6
        Me.tabpageAlgemeen.Text = "Algemeen"
        Me.tabpageAlgemeen.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 445)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(478, 20)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "De met (*) gemarkeerde velden moeten verplicht ingevoerd worden"
        '
        'btnVolgende
        '
        Me.btnVolgende.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVolgende.Location = New System.Drawing.Point(964, 429)
        Me.btnVolgende.Name = "btnVolgende"
        Me.btnVolgende.Size = New System.Drawing.Size(129, 40)
        Me.btnVolgende.TabIndex = 101
        Me.btnVolgende.Text = "Volgende >"
        Me.btnVolgende.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSpoed)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSpoed)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtLocatie)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblLocatie)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblVoorLuchtmonsters)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblLaboratoriumValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblPlaatsValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblAdresValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblPlaats)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlBronInspecteerbaar)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblProjectcodeValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblAdres)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblActiefGemeten)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblProjectcode)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtTechContTussenvoegsel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtTechContVoorletters)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtTechContTelefoon)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtTechContEmail)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtTechContAchternaam)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label14)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label15)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label16)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTechContHead)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTechContTelefoon)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTechContEmail)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTechContNaam)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblAdmContHead)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtAdmContTussenvoegsel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtAdmContVoorletters)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtAdmContTelefoon)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblAdmContTelefoon)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtAdmContEmail)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblAdmContEmail)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblAdmContNaam)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtAdmContAchternaam)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label12)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer1.Size = New System.Drawing.Size(1106, 305)
        Me.SplitContainer1.SplitterDistance = 533
        Me.SplitContainer1.TabIndex = 4
        Me.SplitContainer1.TabStop = False
        '
        'pnlSpoed
        '
        Me.pnlSpoed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSpoed.Controls.Add(Me.optSpoedJa)
        Me.pnlSpoed.Controls.Add(Me.optSpoedNee)
        Me.pnlSpoed.Location = New System.Drawing.Point(170, 185)
        Me.pnlSpoed.Name = "pnlSpoed"
        Me.pnlSpoed.Size = New System.Drawing.Size(345, 28)
        Me.pnlSpoed.TabIndex = 9
        '
        'optSpoedJa
        '
        Me.optSpoedJa.AutoSize = True
        Me.optSpoedJa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSpoedJa.Location = New System.Drawing.Point(69, 0)
        Me.optSpoedJa.Name = "optSpoedJa"
        Me.optSpoedJa.Size = New System.Drawing.Size(44, 24)
        Me.optSpoedJa.TabIndex = 10
        Me.optSpoedJa.Text = "Ja"
        Me.optSpoedJa.UseVisualStyleBackColor = True
        '
        'optSpoedNee
        '
        Me.optSpoedNee.AutoSize = True
        Me.optSpoedNee.Checked = True
        Me.optSpoedNee.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSpoedNee.Location = New System.Drawing.Point(0, 0)
        Me.optSpoedNee.Name = "optSpoedNee"
        Me.optSpoedNee.Size = New System.Drawing.Size(56, 24)
        Me.optSpoedNee.TabIndex = 9
        Me.optSpoedNee.TabStop = True
        Me.optSpoedNee.Text = "Nee"
        Me.optSpoedNee.UseVisualStyleBackColor = True
        '
        'lblSpoed
        '
        Me.lblSpoed.AutoSize = True
        Me.lblSpoed.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpoed.Location = New System.Drawing.Point(10, 185)
        Me.lblSpoed.Name = "lblSpoed"
        Me.lblSpoed.Size = New System.Drawing.Size(58, 24)
        Me.lblSpoed.TabIndex = 8
        Me.lblSpoed.Text = "Spoed:"
        Me.lblSpoed.UseCompatibleTextRendering = True
        '
        'txtLocatie
        '
        Me.txtLocatie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocatie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocatie.Location = New System.Drawing.Point(170, 148)
        Me.txtLocatie.MaxLength = 100
        Me.txtLocatie.Name = "txtLocatie"
        Me.txtLocatie.Size = New System.Drawing.Size(345, 26)
        Me.txtLocatie.TabIndex = 8
        '
        'lblLocatie
        '
        Me.lblLocatie.AutoSize = True
        Me.lblLocatie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocatie.Location = New System.Drawing.Point(10, 150)
        Me.lblLocatie.Name = "lblLocatie"
        Me.lblLocatie.Size = New System.Drawing.Size(65, 20)
        Me.lblLocatie.TabIndex = 7
        Me.lblLocatie.Text = "Locatie:"
        '
        'lblVoorLuchtmonsters
        '
        Me.lblVoorLuchtmonsters.AutoSize = True
        Me.lblVoorLuchtmonsters.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoorLuchtmonsters.Location = New System.Drawing.Point(10, 230)
        Me.lblVoorLuchtmonsters.Name = "lblVoorLuchtmonsters"
        Me.lblVoorLuchtmonsters.Size = New System.Drawing.Size(165, 20)
        Me.lblVoorLuchtmonsters.TabIndex = 11
        Me.lblVoorLuchtmonsters.Text = "Voor luchtmonsters"
        '
        'lblLaboratoriumValue
        '
        Me.lblLaboratoriumValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLaboratoriumValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLaboratoriumValue.Location = New System.Drawing.Point(170, 10)
        Me.lblLaboratoriumValue.Name = "lblLaboratoriumValue"
        Me.lblLaboratoriumValue.Size = New System.Drawing.Size(345, 20)
        Me.lblLaboratoriumValue.TabIndex = 5
        Me.lblLaboratoriumValue.Text = "Klantcode:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 20)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Laboratorium:"
        '
        'lblPlaatsValue
        '
        Me.lblPlaatsValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlaatsValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlaatsValue.Location = New System.Drawing.Point(170, 115)
        Me.lblPlaatsValue.Name = "lblPlaatsValue"
        Me.lblPlaatsValue.Size = New System.Drawing.Size(345, 20)
        Me.lblPlaatsValue.TabIndex = 7
        Me.lblPlaatsValue.Text = "Klantcode:"
        '
        'lblAdresValue
        '
        Me.lblAdresValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdresValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdresValue.Location = New System.Drawing.Point(170, 80)
        Me.lblAdresValue.Name = "lblAdresValue"
        Me.lblAdresValue.Size = New System.Drawing.Size(345, 20)
        Me.lblAdresValue.TabIndex = 7
        Me.lblAdresValue.Text = "Klantcode:"
        '
        'lblPlaats
        '
        Me.lblPlaats.AutoSize = True
        Me.lblPlaats.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlaats.Location = New System.Drawing.Point(10, 115)
        Me.lblPlaats.Name = "lblPlaats"
        Me.lblPlaats.Size = New System.Drawing.Size(57, 20)
        Me.lblPlaats.TabIndex = 7
        Me.lblPlaats.Text = "Plaats:"
        '
        'pnlBronInspecteerbaar
        '
        Me.pnlBronInspecteerbaar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBronInspecteerbaar.Controls.Add(Me.optActiefGemetenJa)
        Me.pnlBronInspecteerbaar.Controls.Add(Me.optActiefGemetenNee)
        Me.pnlBronInspecteerbaar.Location = New System.Drawing.Point(170, 263)
        Me.pnlBronInspecteerbaar.Name = "pnlBronInspecteerbaar"
        Me.pnlBronInspecteerbaar.Size = New System.Drawing.Size(345, 28)
        Me.pnlBronInspecteerbaar.TabIndex = 12
        '
        'optActiefGemetenJa
        '
        Me.optActiefGemetenJa.AutoSize = True
        Me.optActiefGemetenJa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optActiefGemetenJa.Location = New System.Drawing.Point(69, 0)
        Me.optActiefGemetenJa.Name = "optActiefGemetenJa"
        Me.optActiefGemetenJa.Size = New System.Drawing.Size(44, 24)
        Me.optActiefGemetenJa.TabIndex = 14
        Me.optActiefGemetenJa.Text = "Ja"
        Me.optActiefGemetenJa.UseVisualStyleBackColor = True
        '
        'optActiefGemetenNee
        '
        Me.optActiefGemetenNee.AutoSize = True
        Me.optActiefGemetenNee.Checked = True
        Me.optActiefGemetenNee.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optActiefGemetenNee.Location = New System.Drawing.Point(0, 0)
        Me.optActiefGemetenNee.Name = "optActiefGemetenNee"
        Me.optActiefGemetenNee.Size = New System.Drawing.Size(56, 24)
        Me.optActiefGemetenNee.TabIndex = 13
        Me.optActiefGemetenNee.TabStop = True
        Me.optActiefGemetenNee.Text = "Nee"
        Me.optActiefGemetenNee.UseVisualStyleBackColor = True
        '
        'lblProjectcodeValue
        '
        Me.lblProjectcodeValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProjectcodeValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectcodeValue.Location = New System.Drawing.Point(170, 45)
        Me.lblProjectcodeValue.Name = "lblProjectcodeValue"
        Me.lblProjectcodeValue.Size = New System.Drawing.Size(345, 20)
        Me.lblProjectcodeValue.TabIndex = 6
        Me.lblProjectcodeValue.Text = "Klantcode:"
        '
        'lblAdres
        '
        Me.lblAdres.AutoSize = True
        Me.lblAdres.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdres.Location = New System.Drawing.Point(10, 80)
        Me.lblAdres.Name = "lblAdres"
        Me.lblAdres.Size = New System.Drawing.Size(55, 20)
        Me.lblAdres.TabIndex = 7
        Me.lblAdres.Text = "Adres:"
        '
        'lblActiefGemeten
        '
        Me.lblActiefGemeten.AutoSize = True
        Me.lblActiefGemeten.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiefGemeten.Location = New System.Drawing.Point(10, 265)
        Me.lblActiefGemeten.Name = "lblActiefGemeten"
        Me.lblActiefGemeten.Size = New System.Drawing.Size(120, 24)
        Me.lblActiefGemeten.TabIndex = 11
        Me.lblActiefGemeten.Text = "Actief gemeten:"
        Me.lblActiefGemeten.UseCompatibleTextRendering = True
        '
        'lblProjectcode
        '
        Me.lblProjectcode.AutoSize = True
        Me.lblProjectcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectcode.Location = New System.Drawing.Point(10, 45)
        Me.lblProjectcode.Name = "lblProjectcode"
        Me.lblProjectcode.Size = New System.Drawing.Size(97, 20)
        Me.lblProjectcode.TabIndex = 5
        Me.lblProjectcode.Text = "Projectcode:"
        '
        'txtTechContTussenvoegsel
        '
        Me.txtTechContTussenvoegsel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTechContTussenvoegsel.Location = New System.Drawing.Point(233, 193)
        Me.txtTechContTussenvoegsel.MaxLength = 20
        Me.txtTechContTussenvoegsel.Name = "txtTechContTussenvoegsel"
        Me.txtTechContTussenvoegsel.Size = New System.Drawing.Size(56, 26)
        Me.txtTechContTussenvoegsel.TabIndex = 27
        '
        'txtTechContVoorletters
        '
        Me.txtTechContVoorletters.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTechContVoorletters.Location = New System.Drawing.Point(170, 193)
        Me.txtTechContVoorletters.MaxLength = 20
        Me.txtTechContVoorletters.Name = "txtTechContVoorletters"
        Me.txtTechContVoorletters.Size = New System.Drawing.Size(56, 26)
        Me.txtTechContVoorletters.TabIndex = 26
        '
        'txtTechContTelefoon
        '
        Me.txtTechContTelefoon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTechContTelefoon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTechContTelefoon.Location = New System.Drawing.Point(170, 263)
        Me.txtTechContTelefoon.MaxLength = 50
        Me.txtTechContTelefoon.Name = "txtTechContTelefoon"
        Me.txtTechContTelefoon.Size = New System.Drawing.Size(364, 26)
        Me.txtTechContTelefoon.TabIndex = 32
        '
        'txtTechContEmail
        '
        Me.txtTechContEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTechContEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTechContEmail.Location = New System.Drawing.Point(170, 228)
        Me.txtTechContEmail.MaxLength = 100
        Me.txtTechContEmail.Name = "txtTechContEmail"
        Me.txtTechContEmail.Size = New System.Drawing.Size(364, 26)
        Me.txtTechContEmail.TabIndex = 30
        '
        'txtTechContAchternaam
        '
        Me.txtTechContAchternaam.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTechContAchternaam.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTechContAchternaam.Location = New System.Drawing.Point(295, 193)
        Me.txtTechContAchternaam.MaxLength = 50
        Me.txtTechContAchternaam.Name = "txtTechContAchternaam"
        Me.txtTechContAchternaam.Size = New System.Drawing.Size(239, 26)
        Me.txtTechContAchternaam.TabIndex = 28
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(532, 190)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 22)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "*"
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(532, 225)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 22)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "*"
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(532, 260)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 22)
        Me.Label16.TabIndex = 49
        Me.Label16.Text = "*"
        '
        'lblTechContHead
        '
        Me.lblTechContHead.AutoSize = True
        Me.lblTechContHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTechContHead.Location = New System.Drawing.Point(10, 160)
        Me.lblTechContHead.Name = "lblTechContHead"
        Me.lblTechContHead.Size = New System.Drawing.Size(220, 20)
        Me.lblTechContHead.TabIndex = 24
        Me.lblTechContHead.Text = "Technisch contactpersoon"
        '
        'lblTechContTelefoon
        '
        Me.lblTechContTelefoon.AutoSize = True
        Me.lblTechContTelefoon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTechContTelefoon.Location = New System.Drawing.Point(10, 265)
        Me.lblTechContTelefoon.Name = "lblTechContTelefoon"
        Me.lblTechContTelefoon.Size = New System.Drawing.Size(75, 20)
        Me.lblTechContTelefoon.TabIndex = 31
        Me.lblTechContTelefoon.Text = "Telefoon:"
        '
        'lblTechContEmail
        '
        Me.lblTechContEmail.AutoSize = True
        Me.lblTechContEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTechContEmail.Location = New System.Drawing.Point(10, 230)
        Me.lblTechContEmail.Name = "lblTechContEmail"
        Me.lblTechContEmail.Size = New System.Drawing.Size(52, 20)
        Me.lblTechContEmail.TabIndex = 29
        Me.lblTechContEmail.Text = "Email:"
        '
        'lblTechContNaam
        '
        Me.lblTechContNaam.AutoSize = True
        Me.lblTechContNaam.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTechContNaam.Location = New System.Drawing.Point(10, 195)
        Me.lblTechContNaam.Name = "lblTechContNaam"
        Me.lblTechContNaam.Size = New System.Drawing.Size(55, 20)
        Me.lblTechContNaam.TabIndex = 25
        Me.lblTechContNaam.Text = "Naam:"
        '
        'lblAdmContHead
        '
        Me.lblAdmContHead.AutoSize = True
        Me.lblAdmContHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdmContHead.Location = New System.Drawing.Point(10, 10)
        Me.lblAdmContHead.Name = "lblAdmContHead"
        Me.lblAdmContHead.Size = New System.Drawing.Size(250, 20)
        Me.lblAdmContHead.TabIndex = 15
        Me.lblAdmContHead.Text = "Administratief contactpersoon"
        '
        'txtAdmContTussenvoegsel
        '
        Me.txtAdmContTussenvoegsel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdmContTussenvoegsel.Location = New System.Drawing.Point(233, 43)
        Me.txtAdmContTussenvoegsel.MaxLength = 20
        Me.txtAdmContTussenvoegsel.Name = "txtAdmContTussenvoegsel"
        Me.txtAdmContTussenvoegsel.Size = New System.Drawing.Size(56, 26)
        Me.txtAdmContTussenvoegsel.TabIndex = 18
        '
        'txtAdmContVoorletters
        '
        Me.txtAdmContVoorletters.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdmContVoorletters.Location = New System.Drawing.Point(170, 43)
        Me.txtAdmContVoorletters.MaxLength = 20
        Me.txtAdmContVoorletters.Name = "txtAdmContVoorletters"
        Me.txtAdmContVoorletters.Size = New System.Drawing.Size(56, 26)
        Me.txtAdmContVoorletters.TabIndex = 17
        '
        'txtAdmContTelefoon
        '
        Me.txtAdmContTelefoon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAdmContTelefoon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdmContTelefoon.Location = New System.Drawing.Point(170, 113)
        Me.txtAdmContTelefoon.MaxLength = 50
        Me.txtAdmContTelefoon.Name = "txtAdmContTelefoon"
        Me.txtAdmContTelefoon.Size = New System.Drawing.Size(364, 26)
        Me.txtAdmContTelefoon.TabIndex = 23
        '
        'lblAdmContTelefoon
        '
        Me.lblAdmContTelefoon.AutoSize = True
        Me.lblAdmContTelefoon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdmContTelefoon.Location = New System.Drawing.Point(10, 115)
        Me.lblAdmContTelefoon.Name = "lblAdmContTelefoon"
        Me.lblAdmContTelefoon.Size = New System.Drawing.Size(75, 20)
        Me.lblAdmContTelefoon.TabIndex = 22
        Me.lblAdmContTelefoon.Text = "Telefoon:"
        '
        'txtAdmContEmail
        '
        Me.txtAdmContEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAdmContEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdmContEmail.Location = New System.Drawing.Point(170, 78)
        Me.txtAdmContEmail.MaxLength = 100
        Me.txtAdmContEmail.Name = "txtAdmContEmail"
        Me.txtAdmContEmail.Size = New System.Drawing.Size(364, 26)
        Me.txtAdmContEmail.TabIndex = 21
        '
        'lblAdmContEmail
        '
        Me.lblAdmContEmail.AutoSize = True
        Me.lblAdmContEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdmContEmail.Location = New System.Drawing.Point(10, 80)
        Me.lblAdmContEmail.Name = "lblAdmContEmail"
        Me.lblAdmContEmail.Size = New System.Drawing.Size(52, 20)
        Me.lblAdmContEmail.TabIndex = 20
        Me.lblAdmContEmail.Text = "Email:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(532, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 22)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "*"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(532, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 22)
        Me.Label12.TabIndex = 40
        Me.Label12.Text = "*"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(532, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 22)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "*"
        '
        'lblOpmerking
        '
        Me.lblOpmerking.AutoSize = True
        Me.lblOpmerking.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpmerking.Location = New System.Drawing.Point(10, 315)
        Me.lblOpmerking.Name = "lblOpmerking"
        Me.lblOpmerking.Size = New System.Drawing.Size(90, 20)
        Me.lblOpmerking.TabIndex = 33
        Me.lblOpmerking.Text = "Opmerking:"
        '
        'tabpageAnalyses
        '
        Me.tabpageAnalyses.AutoScroll = True
        Me.tabpageAnalyses.Controls.Add(Me.btnAanmaken)
        Me.tabpageAnalyses.Controls.Add(Me.lstMonstersShadow)
        Me.tabpageAnalyses.Controls.Add(Me.lstPakkettenSamenstelling)
        Me.tabpageAnalyses.Controls.Add(Me.pnlExtraInformatie)
        Me.tabpageAnalyses.Controls.Add(Me.lstPakkettenShadow)
        Me.tabpageAnalyses.Controls.Add(Me.dgvMonstersAanmelden)
        Me.tabpageAnalyses.Location = New System.Drawing.Point(4, 34)
        Me.tabpageAnalyses.Name = "tabpageAnalyses"
        Me.tabpageAnalyses.Size = New System.Drawing.Size(1112, 477)
        Me.tabpageAnalyses.TabIndex = 7
        Me.tabpageAnalyses.Text = "Uit te voeren analyses"
        Me.tabpageAnalyses.UseVisualStyleBackColor = True
        '
        'btnAanmaken
        '
        Me.btnAanmaken.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAanmaken.Location = New System.Drawing.Point(964, 429)
        Me.btnAanmaken.Name = "btnAanmaken"
        Me.btnAanmaken.Size = New System.Drawing.Size(129, 40)
        Me.btnAanmaken.TabIndex = 102
        Me.btnAanmaken.Text = "Aanmaken >"
        Me.btnAanmaken.UseVisualStyleBackColor = True
        '
        'lstMonstersShadow
        '
        Me.lstMonstersShadow.FormattingEnabled = True
        Me.lstMonstersShadow.ItemHeight = 20
        Me.lstMonstersShadow.Location = New System.Drawing.Point(425, 235)
        Me.lstMonstersShadow.Name = "lstMonstersShadow"
        Me.lstMonstersShadow.Size = New System.Drawing.Size(160, 84)
        Me.lstMonstersShadow.TabIndex = 58
        Me.lstMonstersShadow.Visible = False
        '
        'lstPakkettenSamenstelling
        '
        Me.lstPakkettenSamenstelling.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPakkettenSamenstelling.FormattingEnabled = True
        Me.lstPakkettenSamenstelling.ItemHeight = 15
        Me.lstPakkettenSamenstelling.Location = New System.Drawing.Point(76, 207)
        Me.lstPakkettenSamenstelling.Name = "lstPakkettenSamenstelling"
        Me.lstPakkettenSamenstelling.Size = New System.Drawing.Size(122, 79)
        Me.lstPakkettenSamenstelling.TabIndex = 56
        Me.lstPakkettenSamenstelling.Visible = False
        '
        'pnlExtraInformatie
        '
        Me.pnlExtraInformatie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlExtraInformatie.Controls.Add(Me.lblExtraInformatie2)
        Me.pnlExtraInformatie.Controls.Add(Me.lblExtraInformatie1)
        Me.pnlExtraInformatie.Controls.Add(Me.lblExtraInformatie)
        Me.pnlExtraInformatie.Controls.Add(Me.lblPakketSamenstelling)
        Me.pnlExtraInformatie.Location = New System.Drawing.Point(10, 107)
        Me.pnlExtraInformatie.Name = "pnlExtraInformatie"
        Me.pnlExtraInformatie.Size = New System.Drawing.Size(800, 80)
        Me.pnlExtraInformatie.TabIndex = 51
        '
        'lblExtraInformatie2
        '
        Me.lblExtraInformatie2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExtraInformatie2.BackColor = System.Drawing.Color.Turquoise
        Me.lblExtraInformatie2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtraInformatie2.Location = New System.Drawing.Point(16, 60)
        Me.lblExtraInformatie2.Name = "lblExtraInformatie2"
        Me.lblExtraInformatie2.Size = New System.Drawing.Size(767, 20)
        Me.lblExtraInformatie2.TabIndex = 55
        Me.lblExtraInformatie2.Text = "Informatie"
        '
        'lblExtraInformatie1
        '
        Me.lblExtraInformatie1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExtraInformatie1.BackColor = System.Drawing.Color.Turquoise
        Me.lblExtraInformatie1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtraInformatie1.Location = New System.Drawing.Point(16, 40)
        Me.lblExtraInformatie1.Name = "lblExtraInformatie1"
        Me.lblExtraInformatie1.Size = New System.Drawing.Size(767, 20)
        Me.lblExtraInformatie1.TabIndex = 54
        Me.lblExtraInformatie1.Text = "Informatie"
        '
        'lblExtraInformatie
        '
        Me.lblExtraInformatie.AutoSize = True
        Me.lblExtraInformatie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtraInformatie.Location = New System.Drawing.Point(3, 0)
        Me.lblExtraInformatie.Name = "lblExtraInformatie"
        Me.lblExtraInformatie.Size = New System.Drawing.Size(120, 20)
        Me.lblExtraInformatie.TabIndex = 52
        Me.lblExtraInformatie.Text = "Extra informatie"
        '
        'lblPakketSamenstelling
        '
        Me.lblPakketSamenstelling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPakketSamenstelling.BackColor = System.Drawing.Color.Turquoise
        Me.lblPakketSamenstelling.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPakketSamenstelling.Location = New System.Drawing.Point(16, 20)
        Me.lblPakketSamenstelling.Name = "lblPakketSamenstelling"
        Me.lblPakketSamenstelling.Size = New System.Drawing.Size(767, 20)
        Me.lblPakketSamenstelling.TabIndex = 53
        Me.lblPakketSamenstelling.Text = "Informatie"
        '
        'lstPakkettenShadow
        '
        Me.lstPakkettenShadow.FormattingEnabled = True
        Me.lstPakkettenShadow.ItemHeight = 20
        Me.lstPakkettenShadow.Location = New System.Drawing.Point(226, 207)
        Me.lstPakkettenShadow.Name = "lstPakkettenShadow"
        Me.lstPakkettenShadow.Size = New System.Drawing.Size(160, 84)
        Me.lstPakkettenShadow.TabIndex = 57
        Me.lstPakkettenShadow.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BestandToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1131, 33)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'BestandToolStripMenuItem
        '
        Me.BestandToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpslaanEnDoorgaanToolStripMenuItem, Me.mnBestandSluitenZonderOpslaan})
        Me.BestandToolStripMenuItem.Name = "BestandToolStripMenuItem"
        Me.BestandToolStripMenuItem.Size = New System.Drawing.Size(120, 29)
        Me.BestandToolStripMenuItem.Text = "Aanmelding"
        '
        'OpslaanEnDoorgaanToolStripMenuItem
        '
        Me.OpslaanEnDoorgaanToolStripMenuItem.Name = "OpslaanEnDoorgaanToolStripMenuItem"
        Me.OpslaanEnDoorgaanToolStripMenuItem.Size = New System.Drawing.Size(283, 30)
        Me.OpslaanEnDoorgaanToolStripMenuItem.Text = "Aanmaken en verzenden"
        '
        'mnBestandSluitenZonderOpslaan
        '
        Me.mnBestandSluitenZonderOpslaan.Name = "mnBestandSluitenZonderOpslaan"
        Me.mnBestandSluitenZonderOpslaan.Size = New System.Drawing.Size(283, 30)
        Me.mnBestandSluitenZonderOpslaan.Text = "Sluiten zonder aanmaken"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpSaveAndClose, Me.tstrpAnnuleren})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 33)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1131, 55)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tstrpSaveAndClose
        '
        Me.tstrpSaveAndClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpSaveAndClose.Image = CType(resources.GetObject("tstrpSaveAndClose.Image"), System.Drawing.Image)
        Me.tstrpSaveAndClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpSaveAndClose.Name = "tstrpSaveAndClose"
        Me.tstrpSaveAndClose.Size = New System.Drawing.Size(52, 52)
        Me.tstrpSaveAndClose.Text = "Aanmaken en verzenden"
        '
        'tstrpAnnuleren
        '
        Me.tstrpAnnuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpAnnuleren.Image = CType(resources.GetObject("tstrpAnnuleren.Image"), System.Drawing.Image)
        Me.tstrpAnnuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpAnnuleren.Name = "tstrpAnnuleren"
        Me.tstrpAnnuleren.Size = New System.Drawing.Size(52, 52)
        Me.tstrpAnnuleren.Text = "Sluiten zonder aanmaken opdracht"
        Me.tstrpAnnuleren.ToolTipText = "Sluiten zonder aanmaken opdracht"
        '
        'lblProjectName
        '
        Me.lblProjectName.AutoSize = True
        Me.lblProjectName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectName.Location = New System.Drawing.Point(12, 93)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(195, 26)
        Me.lblProjectName.TabIndex = 2
        Me.lblProjectName.Text = "Project: A120152"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(857, 82)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(273, 71)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'frmLabOpdrachtDetect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1131, 647)
        Me.Controls.Add(Me.lblProjectName)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TabOpdracht)
        Me.MinimumSize = New System.Drawing.Size(750, 300)
        Me.Name = "frmLabOpdrachtDetect"
        Me.Text = "Laboratoriumopdracht"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgvMonstersAanmelden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabOpdracht.ResumeLayout(False)
        Me.tabpageAlgemeen.ResumeLayout(False)
        Me.tabpageAlgemeen.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlSpoed.ResumeLayout(False)
        Me.pnlSpoed.PerformLayout()
        Me.pnlBronInspecteerbaar.ResumeLayout(False)
        Me.pnlBronInspecteerbaar.PerformLayout()
        Me.tabpageAnalyses.ResumeLayout(False)
        Me.pnlExtraInformatie.ResumeLayout(False)
        Me.pnlExtraInformatie.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
