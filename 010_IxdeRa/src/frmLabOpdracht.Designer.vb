Partial Class frmLabOpdracht
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLabOpdracht))
        Me.dgvMonstersAanmelden = New System.Windows.Forms.DataGridView()
        Me.Monstercode = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.RuimteMonster = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BronObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AnalysePakket = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Opmerking = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ButtonDeleteRow = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.lblKlantcode = New System.Windows.Forms.Label()
        Me.txtContactpersoonNaam = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtOpmerking = New System.Windows.Forms.TextBox()
        Me.TabOpdracht = New System.Windows.Forms.TabControl()
        Me.tabpageAlgemeen = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnVolgende = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstUrgentiesShadow = New System.Windows.Forms.ListBox()
        Me.lblDatumOpdrachtValue = New System.Windows.Forms.Label()
        Me.lblOrdernummer = New System.Windows.Forms.Label()
        Me.txtOrdernummer = New System.Windows.Forms.TextBox()
        Me.lblAanlevering = New System.Windows.Forms.Label()
        Me.dtpAanlevering = New System.Windows.Forms.DateTimePicker()
        Me.lblReserveringsnummer = New System.Windows.Forms.Label()
        Me.txtReserveringsnummer = New System.Windows.Forms.TextBox()
        Me.lblUrgentie = New System.Windows.Forms.Label()
        Me.cmbUrgentie = New System.Windows.Forms.ComboBox()
        Me.lblDatumOpdracht = New System.Windows.Forms.Label()
        Me.lblLaboratorium = New System.Windows.Forms.Label()
        Me.cmbLaboratorium = New System.Windows.Forms.ComboBox()
        Me.lblKlantcodeValue = New System.Windows.Forms.Label()
        Me.lblVerplicht1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtContactpersoonTelefoon = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtContactpersoonEmail = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtContactpersoonFunctie = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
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
        CType(Me.dgvMonstersAanmelden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabOpdracht.SuspendLayout()
        Me.tabpageAlgemeen.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabpageAnalyses.SuspendLayout()
        Me.pnlExtraInformatie.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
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
        Me.dgvMonstersAanmelden.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Monstercode, Me.RuimteMonster, Me.BronObject, Me.Type, Me.AnalysePakket, Me.Opmerking, Me.ButtonDeleteRow})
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
        'lblKlantcode
        '
        Me.lblKlantcode.AutoSize = True
        Me.lblKlantcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKlantcode.Location = New System.Drawing.Point(10, 45)
        Me.lblKlantcode.Name = "lblKlantcode"
        Me.lblKlantcode.Size = New System.Drawing.Size(84, 20)
        Me.lblKlantcode.TabIndex = 6
        Me.lblKlantcode.Text = "Klantcode:"
        '
        'txtContactpersoonNaam
        '
        Me.txtContactpersoonNaam.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactpersoonNaam.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactpersoonNaam.Location = New System.Drawing.Point(228, 8)
        Me.txtContactpersoonNaam.Name = "txtContactpersoonNaam"
        Me.txtContactpersoonNaam.Size = New System.Drawing.Size(315, 26)
        Me.txtContactpersoonNaam.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(171, 20)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Contactpersoon naam:"
        '
        'txtOpmerking
        '
        Me.txtOpmerking.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOpmerking.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpmerking.Location = New System.Drawing.Point(228, 253)
        Me.txtOpmerking.Multiline = True
        Me.txtOpmerking.Name = "txtOpmerking"
        Me.txtOpmerking.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOpmerking.Size = New System.Drawing.Size(863, 82)
        Me.txtOpmerking.TabIndex = 100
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
        Me.TabOpdracht.Size = New System.Drawing.Size(1120, 430)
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
        Me.tabpageAlgemeen.Size = New System.Drawing.Size(1112, 392)
        Me.tabpageAlgemeen.TabIndex = 6
        Me.tabpageAlgemeen.Text = "Algemeen"
        Me.tabpageAlgemeen.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 360)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(478, 20)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "De met (*) gemarkeerde velden moeten verplicht ingevoerd worden"
        '
        'btnVolgende
        '
        Me.btnVolgende.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVolgende.Location = New System.Drawing.Point(964, 344)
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstUrgentiesShadow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDatumOpdrachtValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblOrdernummer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtOrdernummer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblAanlevering)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpAanlevering)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblReserveringsnummer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtReserveringsnummer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblUrgentie)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbUrgentie)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDatumOpdracht)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblLaboratorium)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbLaboratorium)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblKlantcodeValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblKlantcode)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblVerplicht1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtContactpersoonTelefoon)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtContactpersoonEmail)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtContactpersoonFunctie)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label8)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtContactpersoonNaam)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1106, 247)
        Me.SplitContainer1.SplitterDistance = 533
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.TabStop = False
        '
        'lstUrgentiesShadow
        '
        Me.lstUrgentiesShadow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstUrgentiesShadow.FormattingEnabled = True
        Me.lstUrgentiesShadow.ItemHeight = 15
        Me.lstUrgentiesShadow.Location = New System.Drawing.Point(79, 138)
        Me.lstUrgentiesShadow.Name = "lstUrgentiesShadow"
        Me.lstUrgentiesShadow.Size = New System.Drawing.Size(108, 64)
        Me.lstUrgentiesShadow.TabIndex = 13
        Me.lstUrgentiesShadow.Visible = False
        '
        'lblDatumOpdrachtValue
        '
        Me.lblDatumOpdrachtValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDatumOpdrachtValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatumOpdrachtValue.Location = New System.Drawing.Point(228, 80)
        Me.lblDatumOpdrachtValue.Name = "lblDatumOpdrachtValue"
        Me.lblDatumOpdrachtValue.Size = New System.Drawing.Size(289, 20)
        Me.lblDatumOpdrachtValue.TabIndex = 9
        Me.lblDatumOpdrachtValue.Text = "Klantcode:"
        '
        'lblOrdernummer
        '
        Me.lblOrdernummer.AutoSize = True
        Me.lblOrdernummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdernummer.Location = New System.Drawing.Point(10, 115)
        Me.lblOrdernummer.Name = "lblOrdernummer"
        Me.lblOrdernummer.Size = New System.Drawing.Size(111, 20)
        Me.lblOrdernummer.TabIndex = 10
        Me.lblOrdernummer.Text = "Ordernummer:"
        '
        'txtOrdernummer
        '
        Me.txtOrdernummer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOrdernummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrdernummer.Location = New System.Drawing.Point(228, 113)
        Me.txtOrdernummer.Name = "txtOrdernummer"
        Me.txtOrdernummer.Size = New System.Drawing.Size(289, 26)
        Me.txtOrdernummer.TabIndex = 11
        '
        'lblAanlevering
        '
        Me.lblAanlevering.AutoSize = True
        Me.lblAanlevering.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAanlevering.Location = New System.Drawing.Point(10, 220)
        Me.lblAanlevering.Name = "lblAanlevering"
        Me.lblAanlevering.Size = New System.Drawing.Size(146, 20)
        Me.lblAanlevering.TabIndex = 17
        Me.lblAanlevering.Text = "Datum aanlevering:"
        '
        'dtpAanlevering
        '
        Me.dtpAanlevering.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpAanlevering.CustomFormat = "dd-MM-yyyy"
        Me.dtpAanlevering.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpAanlevering.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAanlevering.Location = New System.Drawing.Point(228, 218)
        Me.dtpAanlevering.Name = "dtpAanlevering"
        Me.dtpAanlevering.Size = New System.Drawing.Size(289, 26)
        Me.dtpAanlevering.TabIndex = 18
        '
        'lblReserveringsnummer
        '
        Me.lblReserveringsnummer.AutoSize = True
        Me.lblReserveringsnummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReserveringsnummer.Location = New System.Drawing.Point(10, 150)
        Me.lblReserveringsnummer.Name = "lblReserveringsnummer"
        Me.lblReserveringsnummer.Size = New System.Drawing.Size(164, 20)
        Me.lblReserveringsnummer.TabIndex = 12
        Me.lblReserveringsnummer.Text = "Reserveringsnummer:"
        '
        'txtReserveringsnummer
        '
        Me.txtReserveringsnummer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReserveringsnummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReserveringsnummer.Location = New System.Drawing.Point(228, 148)
        Me.txtReserveringsnummer.Name = "txtReserveringsnummer"
        Me.txtReserveringsnummer.Size = New System.Drawing.Size(289, 26)
        Me.txtReserveringsnummer.TabIndex = 14
        '
        'lblUrgentie
        '
        Me.lblUrgentie.AutoSize = True
        Me.lblUrgentie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUrgentie.Location = New System.Drawing.Point(10, 185)
        Me.lblUrgentie.Name = "lblUrgentie"
        Me.lblUrgentie.Size = New System.Drawing.Size(74, 20)
        Me.lblUrgentie.TabIndex = 15
        Me.lblUrgentie.Text = "Urgentie:"
        '
        'cmbUrgentie
        '
        Me.cmbUrgentie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbUrgentie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUrgentie.FormattingEnabled = True
        Me.cmbUrgentie.Location = New System.Drawing.Point(228, 183)
        Me.cmbUrgentie.Name = "cmbUrgentie"
        Me.cmbUrgentie.Size = New System.Drawing.Size(278, 28)
        Me.cmbUrgentie.TabIndex = 16
        '
        'lblDatumOpdracht
        '
        Me.lblDatumOpdracht.AutoSize = True
        Me.lblDatumOpdracht.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatumOpdracht.Location = New System.Drawing.Point(10, 80)
        Me.lblDatumOpdracht.Name = "lblDatumOpdracht"
        Me.lblDatumOpdracht.Size = New System.Drawing.Size(128, 20)
        Me.lblDatumOpdracht.TabIndex = 8
        Me.lblDatumOpdracht.Text = "Datum opdracht:"
        '
        'lblLaboratorium
        '
        Me.lblLaboratorium.AutoSize = True
        Me.lblLaboratorium.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLaboratorium.Location = New System.Drawing.Point(10, 10)
        Me.lblLaboratorium.Name = "lblLaboratorium"
        Me.lblLaboratorium.Size = New System.Drawing.Size(107, 20)
        Me.lblLaboratorium.TabIndex = 4
        Me.lblLaboratorium.Text = "Laboratorium:"
        '
        'cmbLaboratorium
        '
        Me.cmbLaboratorium.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLaboratorium.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLaboratorium.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLaboratorium.FormattingEnabled = True
        Me.cmbLaboratorium.Location = New System.Drawing.Point(228, 8)
        Me.cmbLaboratorium.Name = "cmbLaboratorium"
        Me.cmbLaboratorium.Size = New System.Drawing.Size(278, 28)
        Me.cmbLaboratorium.TabIndex = 5
        '
        'lblKlantcodeValue
        '
        Me.lblKlantcodeValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKlantcodeValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKlantcodeValue.Location = New System.Drawing.Point(228, 45)
        Me.lblKlantcodeValue.Name = "lblKlantcodeValue"
        Me.lblKlantcodeValue.Size = New System.Drawing.Size(289, 20)
        Me.lblKlantcodeValue.TabIndex = 7
        Me.lblKlantcodeValue.Text = "Klantcode:"
        '
        'lblVerplicht1
        '
        Me.lblVerplicht1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVerplicht1.AutoSize = True
        Me.lblVerplicht1.Location = New System.Drawing.Point(505, 183)
        Me.lblVerplicht1.Name = "lblVerplicht1"
        Me.lblVerplicht1.Size = New System.Drawing.Size(17, 22)
        Me.lblVerplicht1.TabIndex = 19
        Me.lblVerplicht1.Text = "*"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(505, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 22)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "*"
        '
        'txtContactpersoonTelefoon
        '
        Me.txtContactpersoonTelefoon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactpersoonTelefoon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactpersoonTelefoon.Location = New System.Drawing.Point(228, 113)
        Me.txtContactpersoonTelefoon.Name = "txtContactpersoonTelefoon"
        Me.txtContactpersoonTelefoon.Size = New System.Drawing.Size(326, 26)
        Me.txtContactpersoonTelefoon.TabIndex = 26
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(10, 115)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 20)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Telefoon:"
        '
        'txtContactpersoonEmail
        '
        Me.txtContactpersoonEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactpersoonEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactpersoonEmail.Location = New System.Drawing.Point(228, 78)
        Me.txtContactpersoonEmail.Name = "txtContactpersoonEmail"
        Me.txtContactpersoonEmail.Size = New System.Drawing.Size(326, 26)
        Me.txtContactpersoonEmail.TabIndex = 24
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(10, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 20)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Email:"
        '
        'txtContactpersoonFunctie
        '
        Me.txtContactpersoonFunctie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactpersoonFunctie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactpersoonFunctie.Location = New System.Drawing.Point(228, 43)
        Me.txtContactpersoonFunctie.Name = "txtContactpersoonFunctie"
        Me.txtContactpersoonFunctie.Size = New System.Drawing.Size(326, 26)
        Me.txtContactpersoonFunctie.TabIndex = 22
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(10, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 20)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Functie:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(542, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 22)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "*"
        '
        'lblOpmerking
        '
        Me.lblOpmerking.AutoSize = True
        Me.lblOpmerking.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpmerking.Location = New System.Drawing.Point(10, 255)
        Me.lblOpmerking.Name = "lblOpmerking"
        Me.lblOpmerking.Size = New System.Drawing.Size(90, 20)
        Me.lblOpmerking.TabIndex = 27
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
        Me.tabpageAnalyses.Size = New System.Drawing.Size(1112, 396)
        Me.tabpageAnalyses.TabIndex = 7
        Me.tabpageAnalyses.Text = "Uit te voeren analyses"
        Me.tabpageAnalyses.UseVisualStyleBackColor = True
        '
        'btnAanmaken
        '
        Me.btnAanmaken.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAanmaken.Location = New System.Drawing.Point(964, 344)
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
        Me.lstMonstersShadow.Sorted = True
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
        'frmLabOpdracht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1131, 562)
        Me.Controls.Add(Me.lblProjectName)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TabOpdracht)
        Me.Name = "frmLabOpdracht"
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
        Me.tabpageAnalyses.ResumeLayout(False)
        Me.pnlExtraInformatie.ResumeLayout(False)
        Me.pnlExtraInformatie.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
