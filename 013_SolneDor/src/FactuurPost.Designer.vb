<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FactuurPost
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FactuurPost))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Projectidentificatie")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Locatiegegevens")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Deskresearch")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Planning inventarisatie")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Projectgegevens", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4})
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bronnen")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ruimte", New System.Windows.Forms.TreeNode() {TreeNode6})
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bron", New System.Windows.Forms.TreeNode() {TreeNode7})
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Inventarisatie", New System.Windows.Forms.TreeNode() {TreeNode8})
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Monsters")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Monsters en Analyse", New System.Windows.Forms.TreeNode() {TreeNode10, TreeNode11})
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SMA-rt")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Conclusies en Aanbevelingen")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Formulieren")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rapportage")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Factuur")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("LAVS-export")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Project: A120152         ", New System.Windows.Forms.TreeNode() {TreeNode5, TreeNode9, TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16, TreeNode17, TreeNode18})
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tstrpClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstrpMnAdd = New System.Windows.Forms.ToolStripButton()
        Me.tstrpMnDelete = New System.Windows.Forms.ToolStripButton()
        Me.lblAanroepModus = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeOverzicht = New System.Windows.Forms.TreeView()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.tabFactuurPosten = New System.Windows.Forms.TabControl()
        Me.tabpageInventarisatieGegevens = New System.Windows.Forms.TabPage()
        Me.lblGrootboeknummer = New System.Windows.Forms.Label()
        Me.txtGrootboeknummer = New System.Windows.Forms.TextBox()
        Me.cmbPrijsPerEenheid = New System.Windows.Forms.ComboBox()
        Me.cmbEenheid = New System.Windows.Forms.ComboBox()
        Me.cmbAantal = New System.Windows.Forms.ComboBox()
        Me.cmbOmschrijving = New System.Windows.Forms.ComboBox()
        Me.txtToelichting = New System.Windows.Forms.TextBox()
        Me.lblToelichting = New System.Windows.Forms.Label()
        Me.lblTotaalprijs = New System.Windows.Forms.Label()
        Me.txtTotaalPrijs = New System.Windows.Forms.TextBox()
        Me.lblAantal = New System.Windows.Forms.Label()
        Me.lblPrijsPerEenheid = New System.Windows.Forms.Label()
        Me.lblOmschrijving = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.btnOpslaan = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblGrootboeknummer = New System.Windows.Forms.Label()
        Me.txtGrootboeknummer = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabFactuurPosten.SuspendLayout()
        Me.tabpageInventarisatieGegevens.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpClose, Me.ToolStripSeparator1, Me.tstrpMnAdd, Me.tstrpMnDelete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1135, 31)
        Me.ToolStrip1.TabIndex = 16
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tstrpClose
        '
        Me.tstrpClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpClose.Image = CType(resources.GetObject("tstrpClose.Image"), System.Drawing.Image)
        Me.tstrpClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpClose.Name = "tstrpClose"
        Me.tstrpClose.Size = New System.Drawing.Size(28, 28)
        Me.tstrpClose.Text = "Sluiten en selecteren"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'tstrpMnAdd
        '
        Me.tstrpMnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnAdd.Image = CType(resources.GetObject("tstrpMnAdd.Image"), System.Drawing.Image)
        Me.tstrpMnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnAdd.Name = "tstrpMnAdd"
        Me.tstrpMnAdd.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnAdd.Text = "Item toevoegen"
        Me.tstrpMnAdd.ToolTipText = "Item toevoegen"
        '
        'tstrpMnDelete
        '
        Me.tstrpMnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnDelete.Image = CType(resources.GetObject("tstrpMnDelete.Image"), System.Drawing.Image)
        Me.tstrpMnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnDelete.Name = "tstrpMnDelete"
        Me.tstrpMnDelete.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnDelete.Text = "Item verwijderen"
        Me.tstrpMnDelete.ToolTipText = "Item verwijderen"
        '
        'lblAanroepModus
        '
        Me.lblAanroepModus.AutoSize = True
        Me.lblAanroepModus.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAanroepModus.Location = New System.Drawing.Point(291, 5)
        Me.lblAanroepModus.Name = "lblAanroepModus"
        Me.lblAanroepModus.Size = New System.Drawing.Size(195, 26)
        Me.lblAanroepModus.TabIndex = 0
        Me.lblAanroepModus.Text = "Project: A120152"
        Me.lblAanroepModus.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 34)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.treeOverzicht)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnAdd)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabFactuurPosten)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnDelete)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblItemName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnOpslaan)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancel)
        Me.SplitContainer1.Size = New System.Drawing.Size(1123, 581)
        Me.SplitContainer1.SplitterDistance = 346
        Me.SplitContainer1.TabIndex = 19
        Me.SplitContainer1.TabStop = False
        '
        'treeOverzicht
        '
        Me.treeOverzicht.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeOverzicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeOverzicht.HideSelection = False
        Me.treeOverzicht.HotTracking = True
        Me.treeOverzicht.Location = New System.Drawing.Point(0, 0)
        Me.treeOverzicht.Name = "treeOverzicht"
        TreeNode1.Name = "Node3"
        TreeNode1.Text = "Projectidentificatie"
        TreeNode2.Name = "Node4"
        TreeNode2.Text = "Locatiegegevens"
        TreeNode3.Name = "Node7"
        TreeNode3.Text = "Deskresearch"
        TreeNode4.Name = "Node0"
        TreeNode4.Text = "Planning inventarisatie"
        TreeNode5.Name = "Node2"
        TreeNode5.Text = "Projectgegevens"
        TreeNode6.Name = "Node14"
        TreeNode6.Text = "Bronnen"
        TreeNode7.Name = "Node13"
        TreeNode7.Text = "Ruimte"
        TreeNode8.Name = "Node12"
        TreeNode8.Text = "Bron"
        TreeNode9.Name = "Node8"
        TreeNode9.Text = "Inventarisatie"
        TreeNode10.Name = "Node0"
        TreeNode10.Text = "Monsters"
        TreeNode11.Name = "Node1"
        TreeNode11.Text = "Node1"
        TreeNode12.Name = "Analyses"
        TreeNode12.Text = "Monsters en Analyse"
        TreeNode13.Name = "Node5"
        TreeNode13.Text = "SMA-rt"
        TreeNode14.Name = "Node10"
        TreeNode14.Text = "Conclusies en Aanbevelingen"
        TreeNode15.Name = "Meldingsformulier"
        TreeNode15.Text = "Formulieren"
        TreeNode16.Name = "Node11"
        TreeNode16.Text = "Rapportage"
        TreeNode17.Name = "Node4"
        TreeNode17.Text = "Factuur"
        TreeNode18.Name = "Node6"
        TreeNode18.Text = "LAVS-export"
        TreeNode19.Name = "Node0"
        TreeNode19.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeNode19.Text = "Project: A120152         "
        Me.treeOverzicht.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode19})
        Me.treeOverzicht.Size = New System.Drawing.Size(346, 492)
        Me.treeOverzicht.TabIndex = 1
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(269, 514)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(115, 43)
        Me.btnAdd.TabIndex = 19
        Me.btnAdd.Text = "Toevoegen"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'tabFactuurPosten
        '
        Me.tabFactuurPosten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabFactuurPosten.Controls.Add(Me.tabpageInventarisatieGegevens)
        Me.tabFactuurPosten.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFactuurPosten.ItemSize = New System.Drawing.Size(98, 30)
        Me.tabFactuurPosten.Location = New System.Drawing.Point(5, 42)
        Me.tabFactuurPosten.Name = "tabFactuurPosten"
        Me.tabFactuurPosten.SelectedIndex = 0
        Me.tabFactuurPosten.Size = New System.Drawing.Size(765, 450)
        Me.tabFactuurPosten.TabIndex = 3
        Me.tabFactuurPosten.Visible = False
        '
        'tabpageInventarisatieGegevens
        '
        Me.tabpageInventarisatieGegevens.AutoScroll = True
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.lblGrootboeknummer)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.txtGrootboeknummer)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.cmbPrijsPerEenheid)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.cmbEenheid)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.cmbAantal)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.cmbOmschrijving)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.txtToelichting)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.lblToelichting)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.lblTotaalprijs)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.txtTotaalPrijs)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.lblAantal)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.lblPrijsPerEenheid)
        Me.tabpageInventarisatieGegevens.Controls.Add(Me.lblOmschrijving)
        Me.tabpageInventarisatieGegevens.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabpageInventarisatieGegevens.Location = New System.Drawing.Point(4, 34)
        Me.tabpageInventarisatieGegevens.Name = "tabpageInventarisatieGegevens"
        Me.tabpageInventarisatieGegevens.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageInventarisatieGegevens.Size = New System.Drawing.Size(757, 412)
        Me.tabpageInventarisatieGegevens.TabIndex = 0
        Me.tabpageInventarisatieGegevens.Text = "Deskresearch"
        Me.tabpageInventarisatieGegevens.UseVisualStyleBackColor = True
        '
        'lblGrootboeknummer
        '
        Me.lblGrootboeknummer.AutoSize = True
        Me.lblGrootboeknummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrootboeknummer.Location = New System.Drawing.Point(7, 45)
        Me.lblGrootboeknummer.Name = "lblGrootboeknummer"
        Me.lblGrootboeknummer.Size = New System.Drawing.Size(139, 18)
        Me.lblGrootboeknummer.TabIndex = 5
        Me.lblGrootboeknummer.Text = "Grootboeknummer:"
        '
        'txtGrootboeknummer
        '
        Me.txtGrootboeknummer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGrootboeknummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGrootboeknummer.Location = New System.Drawing.Point(228, 43)
        Me.txtGrootboeknummer.Name = "txtGrootboeknummer"
        Me.txtGrootboeknummer.Size = New System.Drawing.Size(511, 24)
        Me.txtGrootboeknummer.TabIndex = 5
        '
        'cmbPrijsPerEenheid
        '
        Me.cmbPrijsPerEenheid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPrijsPerEenheid.FormattingEnabled = True
        Me.cmbPrijsPerEenheid.Location = New System.Drawing.Point(228, 114)
        Me.cmbPrijsPerEenheid.Name = "cmbPrijsPerEenheid"
        Me.cmbPrijsPerEenheid.Size = New System.Drawing.Size(180, 26)
        Me.cmbPrijsPerEenheid.TabIndex = 12
        '
        'cmbEenheid
        '
        Me.cmbEenheid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEenheid.FormattingEnabled = True
        Me.cmbEenheid.Location = New System.Drawing.Point(326, 79)
        Me.cmbEenheid.Name = "cmbEenheid"
        Me.cmbEenheid.Size = New System.Drawing.Size(82, 26)
        Me.cmbEenheid.TabIndex = 9
        '
        'cmbAantal
        '
        Me.cmbAantal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAantal.FormattingEnabled = True
        Me.cmbAantal.Location = New System.Drawing.Point(202, 81)
        Me.cmbAantal.Name = "cmbAantal"
        Me.cmbAantal.Size = New System.Drawing.Size(82, 26)
        Me.cmbAantal.TabIndex = 8
        '
        'cmbOmschrijving
        '
        Me.cmbOmschrijving.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOmschrijving.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOmschrijving.FormattingEnabled = True
        Me.cmbOmschrijving.Location = New System.Drawing.Point(228, 7)
        Me.cmbOmschrijving.Name = "cmbOmschrijving"
        Me.cmbOmschrijving.Size = New System.Drawing.Size(511, 26)
        Me.cmbOmschrijving.TabIndex = 4
        '
        'txtToelichting
        '
        Me.txtToelichting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtToelichting.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToelichting.Location = New System.Drawing.Point(228, 184)
        Me.txtToelichting.Multiline = True
        Me.txtToelichting.Name = "txtToelichting"
        Me.txtToelichting.Size = New System.Drawing.Size(511, 106)
        Me.txtToelichting.TabIndex = 18
        '
        'lblToelichting
        '
        Me.lblToelichting.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToelichting.Location = New System.Drawing.Point(7, 186)
        Me.lblToelichting.Name = "lblToelichting"
        Me.lblToelichting.Size = New System.Drawing.Size(197, 26)
        Me.lblToelichting.TabIndex = 17
        Me.lblToelichting.Text = "Toelichting:"
        '
        'lblTotaalprijs
        '
        Me.lblTotaalprijs.AutoSize = True
        Me.lblTotaalprijs.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotaalprijs.Location = New System.Drawing.Point(7, 151)
        Me.lblTotaalprijs.Name = "lblTotaalprijs"
        Me.lblTotaalprijs.Size = New System.Drawing.Size(80, 18)
        Me.lblTotaalprijs.TabIndex = 14
        Me.lblTotaalprijs.Text = "Totaalprijs:"
        '
        'txtTotaalPrijs
        '
        Me.txtTotaalPrijs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotaalPrijs.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotaalPrijs.Location = New System.Drawing.Point(228, 149)
        Me.txtTotaalPrijs.Name = "txtTotaalPrijs"
        Me.txtTotaalPrijs.Size = New System.Drawing.Size(511, 24)
        Me.txtTotaalPrijs.TabIndex = 15
        '
        'lblAantal
        '
        Me.lblAantal.AutoSize = True
        Me.lblAantal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAantal.Location = New System.Drawing.Point(7, 81)
        Me.lblAantal.Name = "lblAantal"
        Me.lblAantal.Size = New System.Drawing.Size(127, 18)
        Me.lblAantal.TabIndex = 7
        Me.lblAantal.Text = "Aantal en eenheid:"
        '
        'lblPrijsPerEenheid
        '
        Me.lblPrijsPerEenheid.AutoSize = True
        Me.lblPrijsPerEenheid.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrijsPerEenheid.Location = New System.Drawing.Point(7, 116)
        Me.lblPrijsPerEenheid.Name = "lblPrijsPerEenheid"
        Me.lblPrijsPerEenheid.Size = New System.Drawing.Size(121, 18)
        Me.lblPrijsPerEenheid.TabIndex = 11
        Me.lblPrijsPerEenheid.Text = "Prijs per eenheid:"
        '
        'lblOmschrijving
        '
        Me.lblOmschrijving.AutoSize = True
        Me.lblOmschrijving.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOmschrijving.Location = New System.Drawing.Point(7, 10)
        Me.lblOmschrijving.Name = "lblOmschrijving"
        Me.lblOmschrijving.Size = New System.Drawing.Size(98, 18)
        Me.lblOmschrijving.TabIndex = 4
        Me.lblOmschrijving.Text = "Omschrijving:"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(391, 514)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(115, 43)
        Me.btnDelete.TabIndex = 20
        Me.btnDelete.Text = "Verwijderen"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemName.Location = New System.Drawing.Point(17, 10)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(195, 26)
        Me.lblItemName.TabIndex = 2
        Me.lblItemName.Text = "Project: A120152"
        '
        'btnOpslaan
        '
        Me.btnOpslaan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpslaan.Enabled = False
        Me.btnOpslaan.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpslaan.Location = New System.Drawing.Point(512, 514)
        Me.btnOpslaan.Name = "btnOpslaan"
        Me.btnOpslaan.Size = New System.Drawing.Size(115, 43)
        Me.btnOpslaan.TabIndex = 21
        Me.btnOpslaan.Text = "Opslaan"
        Me.btnOpslaan.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Enabled = False
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(633, 514)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(115, 43)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Annuleren"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'FactuurPost
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1135, 615)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.lblAanroepModus)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "FactuurPost"
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabFactuurPosten.ResumeLayout(False)
        Me.tabpageInventarisatieGegevens.ResumeLayout(False)
        Me.tabpageInventarisatieGegevens.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tstrpClose As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tstrpMnAdd As ToolStripButton
    Friend WithEvents tstrpMnDelete As ToolStripButton
    Friend WithEvents lblAanroepModus As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents treeOverzicht As TreeView
    Friend WithEvents btnAdd As Button
    Friend WithEvents tabFactuurPosten As TabControl
    Friend WithEvents tabpageInventarisatieGegevens As TabPage
    Friend WithEvents txtToelichting As TextBox
    Friend WithEvents lblToelichting As Label
    Friend WithEvents lblTotaalprijs As Label
    Friend WithEvents txtTotaalPrijs As TextBox
    Friend WithEvents lblAantal As Label
    Friend WithEvents lblPrijsPerEenheid As Label
    Friend WithEvents lblOmschrijving As Label
    Friend WithEvents btnDelete As Button
    Friend WithEvents lblItemName As Label
    Friend WithEvents btnOpslaan As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents cmbOmschrijving As ComboBox
    Friend WithEvents cmbPrijsPerEenheid As ComboBox
    Friend WithEvents cmbEenheid As ComboBox
    Friend WithEvents cmbAantal As ComboBox
    Friend WithEvents lblGrootboeknummer As Label
    Friend WithEvents txtGrootboeknummer As TextBox
End Class
