<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValidatieMetingen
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
        Dim Node3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Projectidentificatie")
        Dim Node4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Locatiegegevens")
        Dim Node7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Deskresearch")
        Dim Node0 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Planning inventarisatie")
        Dim Node2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Projectgegevens", New System.Windows.Forms.TreeNode() {Node3, Node4, Node7, Node0})
        Dim Node14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bronnen")
        Dim Node13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ruimte", New System.Windows.Forms.TreeNode() {Node14})
        Dim Node12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bron", New System.Windows.Forms.TreeNode() {Node13})
        Dim Node8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Inventarisatie", New System.Windows.Forms.TreeNode() {Node12})
        Dim Node0_2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Monsters")
        Dim Node1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1")
        Dim Analyses As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Monsters en Analyse", New System.Windows.Forms.TreeNode() {Node0_2, Node1})
        Dim Node5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SMA-rt")
        Dim Node10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Conclusies en Aanbevelingen")
        Dim Meldingsformulier As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Formulieren")
        Dim Node11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rapportage")
        Dim Node4_2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Factuur")
        Dim Node6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("LAVS-export")
        Dim Node0_3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Project: A120152         ", New System.Windows.Forms.TreeNode() {Node2, Node8, Analyses, Node5, Node10, Meldingsformulier, Node11, Node4_2, Node6})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValidatieMetingen))
        Me.btnOpslaan = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeOverzicht = New System.Windows.Forms.TreeView()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.tabInventarisatie = New System.Windows.Forms.TabControl()
        Me.tabpageGegevens = New System.Windows.Forms.TabPage()
        Me.btnOpenDocument = New System.Windows.Forms.Button()
        Me.btnSelectDocument = New System.Windows.Forms.Button()
        Me.txtDocument = New System.Windows.Forms.TextBox()
        Me.lblDocument = New System.Windows.Forms.Label()
        Me.txtUitgevoerdDoor = New System.Windows.Forms.TextBox()
        Me.lblUitgevoerdDoor = New System.Windows.Forms.Label()
        Me.txtDatumUitvoering = New System.Windows.Forms.TextBox()
        Me.lblDatumUitvoering = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.lblUniekeID = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblOmschrijving = New System.Windows.Forms.Label()
        Me.txtOmschrijving = New System.Windows.Forms.TextBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tstrpClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstrpMnAdd = New System.Windows.Forms.ToolStripButton()
        Me.tstrpMnDelete = New System.Windows.Forms.ToolStripButton()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnStandaardtekstenToelichting = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabInventarisatie.SuspendLayout()
        Me.tabpageGegevens.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOpslaan
        '
        Me.btnOpslaan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpslaan.Enabled = False
        Me.btnOpslaan.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpslaan.Location = New System.Drawing.Point(512, 490)
        Me.btnOpslaan.Name = "btnOpslaan"
        Me.btnOpslaan.Size = New System.Drawing.Size(115, 43)
        Me.btnOpslaan.TabIndex = 17
        Me.btnOpslaan.Text = "Opslaan"
        Me.btnOpslaan.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Enabled = False
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(633, 490)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(115, 43)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "Annuleren"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.AllowDrop = True
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 58)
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabInventarisatie)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnDelete)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblItemName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnOpslaan)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancel)
        Me.SplitContainer1.Size = New System.Drawing.Size(1123, 557)
        Me.SplitContainer1.SplitterDistance = 346
        Me.SplitContainer1.TabIndex = 15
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
        Node3.Name = "Node3"
        Node3.Text = "Projectidentificatie"
        Node4.Name = "Node4"
        Node4.Text = "Locatiegegevens"
        Node7.Name = "Node7"
        Node7.Text = "Deskresearch"
        Node0.Name = "Node0"
        Node0.Text = "Planning inventarisatie"
        Node2.Name = "Node2"
        Node2.Text = "Projectgegevens"
        Node14.Name = "Node14"
        Node14.Text = "Bronnen"
        Node13.Name = "Node13"
        Node13.Text = "Ruimte"
        Node12.Name = "Node12"
        Node12.Text = "Bron"
        Node8.Name = "Node8"
        Node8.Text = "Inventarisatie"
        Node0_2.Name = "Node0"
        Node0_2.Text = "Monsters"
        Node1.Name = "Node1"
        Node1.Text = "Node1"
        Analyses.Name = "Analyses"
        Analyses.Text = "Monsters en Analyse"
        Node5.Name = "Node5"
        Node5.Text = "SMA-rt"
        Node10.Name = "Node10"
        Node10.Text = "Conclusies en Aanbevelingen"
        Meldingsformulier.Name = "Meldingsformulier"
        Meldingsformulier.Text = "Formulieren"
        Node11.Name = "Node11"
        Node11.Text = "Rapportage"
        Node4_2.Name = "Node4"
        Node4_2.Text = "Factuur"
        Node6.Name = "Node6"
        Node6.Text = "LAVS-export"
        Node0_3.Name = "Node0"
        Node0_3.NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Node0_3.Text = "Project: A120152         "
        Me.treeOverzicht.Nodes.AddRange(New System.Windows.Forms.TreeNode() {Node0_3})
        Me.treeOverzicht.Size = New System.Drawing.Size(346, 468)
        Me.treeOverzicht.TabIndex = 1
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(269, 490)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(115, 43)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Toevoegen"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'tabInventarisatie
        '
        Me.tabInventarisatie.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabInventarisatie.Controls.Add(Me.tabpageGegevens)
        Me.tabInventarisatie.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabInventarisatie.ItemSize = New System.Drawing.Size(98, 30)
        Me.tabInventarisatie.Location = New System.Drawing.Point(5, 42)
        Me.tabInventarisatie.Name = "tabInventarisatie"
        Me.tabInventarisatie.SelectedIndex = 0
        Me.tabInventarisatie.Size = New System.Drawing.Size(765, 426)
        Me.tabInventarisatie.TabIndex = 19
        Me.tabInventarisatie.Visible = False
        '
        'tabpageGegevens
        '
        Me.tabpageGegevens.AutoScroll = True
        Me.tabpageGegevens.Controls.Add(Me.btnStandaardtekstenToelichting)
        Me.tabpageGegevens.Controls.Add(Me.btnOpenDocument)
        Me.tabpageGegevens.Controls.Add(Me.btnSelectDocument)
        Me.tabpageGegevens.Controls.Add(Me.txtDocument)
        Me.tabpageGegevens.Controls.Add(Me.lblDocument)
        Me.tabpageGegevens.Controls.Add(Me.txtUitgevoerdDoor)
        Me.tabpageGegevens.Controls.Add(Me.lblUitgevoerdDoor)
        Me.tabpageGegevens.Controls.Add(Me.txtDatumUitvoering)
        Me.tabpageGegevens.Controls.Add(Me.lblDatumUitvoering)
        Me.tabpageGegevens.Controls.Add(Me.txtCode)
        Me.tabpageGegevens.Controls.Add(Me.lblUniekeID)
        Me.tabpageGegevens.Controls.Add(Me.lblCode)
        Me.tabpageGegevens.Controls.Add(Me.lblOmschrijving)
        Me.tabpageGegevens.Controls.Add(Me.txtOmschrijving)
        Me.tabpageGegevens.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabpageGegevens.Location = New System.Drawing.Point(4, 34)
        Me.tabpageGegevens.Name = "tabpageGegevens"
        Me.tabpageGegevens.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageGegevens.Size = New System.Drawing.Size(757, 388)
        Me.tabpageGegevens.TabIndex = 0
        Me.tabpageGegevens.Text = "Inventarisatiegegevens"
        Me.tabpageGegevens.UseVisualStyleBackColor = True
        '
        'btnOpenDocument
        '
        Me.btnOpenDocument.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenDocument.BackgroundImage = CType(resources.GetObject("btnOpenDocument.BackgroundImage"), System.Drawing.Image)
        Me.btnOpenDocument.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnOpenDocument.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenDocument.Location = New System.Drawing.Point(688, 104)
        Me.btnOpenDocument.Name = "btnOpenDocument"
        Me.btnOpenDocument.Size = New System.Drawing.Size(49, 49)
        Me.btnOpenDocument.TabIndex = 29
        Me.btnOpenDocument.UseVisualStyleBackColor = True
        '
        'btnSelectDocument
        '
        Me.btnSelectDocument.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectDocument.BackgroundImage = CType(resources.GetObject("btnSelectDocument.BackgroundImage"), System.Drawing.Image)
        Me.btnSelectDocument.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSelectDocument.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectDocument.Location = New System.Drawing.Point(633, 104)
        Me.btnSelectDocument.Name = "btnSelectDocument"
        Me.btnSelectDocument.Size = New System.Drawing.Size(49, 49)
        Me.btnSelectDocument.TabIndex = 28
        Me.btnSelectDocument.UseVisualStyleBackColor = True
        '
        'txtDocument
        '
        Me.txtDocument.AllowDrop = True
        Me.txtDocument.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDocument.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDocument.Location = New System.Drawing.Point(228, 118)
        Me.txtDocument.Name = "txtDocument"
        Me.txtDocument.ShortcutsEnabled = False
        Me.txtDocument.Size = New System.Drawing.Size(399, 24)
        Me.txtDocument.TabIndex = 27
        '
        'lblDocument
        '
        Me.lblDocument.AutoSize = True
        Me.lblDocument.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocument.Location = New System.Drawing.Point(7, 120)
        Me.lblDocument.Name = "lblDocument"
        Me.lblDocument.Size = New System.Drawing.Size(81, 18)
        Me.lblDocument.TabIndex = 26
        Me.lblDocument.Text = "Document:"
        '
        'txtUitgevoerdDoor
        '
        Me.txtUitgevoerdDoor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUitgevoerdDoor.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUitgevoerdDoor.Location = New System.Drawing.Point(228, 78)
        Me.txtUitgevoerdDoor.Name = "txtUitgevoerdDoor"
        Me.txtUitgevoerdDoor.Size = New System.Drawing.Size(511, 24)
        Me.txtUitgevoerdDoor.TabIndex = 25
        '
        'lblUitgevoerdDoor
        '
        Me.lblUitgevoerdDoor.AutoSize = True
        Me.lblUitgevoerdDoor.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUitgevoerdDoor.Location = New System.Drawing.Point(7, 80)
        Me.lblUitgevoerdDoor.Name = "lblUitgevoerdDoor"
        Me.lblUitgevoerdDoor.Size = New System.Drawing.Size(118, 18)
        Me.lblUitgevoerdDoor.TabIndex = 24
        Me.lblUitgevoerdDoor.Text = "Uitgevoerd door:"
        '
        'txtDatumUitvoering
        '
        Me.txtDatumUitvoering.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatumUitvoering.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatumUitvoering.Location = New System.Drawing.Point(228, 43)
        Me.txtDatumUitvoering.Name = "txtDatumUitvoering"
        Me.txtDatumUitvoering.Size = New System.Drawing.Size(511, 24)
        Me.txtDatumUitvoering.TabIndex = 23
        '
        'lblDatumUitvoering
        '
        Me.lblDatumUitvoering.AutoSize = True
        Me.lblDatumUitvoering.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatumUitvoering.Location = New System.Drawing.Point(7, 45)
        Me.lblDatumUitvoering.Name = "lblDatumUitvoering"
        Me.lblDatumUitvoering.Size = New System.Drawing.Size(123, 18)
        Me.lblDatumUitvoering.TabIndex = 22
        Me.lblDatumUitvoering.Text = "Datum uitvoering:"
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(228, 8)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(511, 24)
        Me.txtCode.TabIndex = 21
        '
        'lblUniekeID
        '
        Me.lblUniekeID.AutoSize = True
        Me.lblUniekeID.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUniekeID.ForeColor = System.Drawing.Color.Red
        Me.lblUniekeID.Location = New System.Drawing.Point(121, 156)
        Me.lblUniekeID.Name = "lblUniekeID"
        Me.lblUniekeID.Size = New System.Drawing.Size(83, 22)
        Me.lblUniekeID.TabIndex = 51
        Me.lblUniekeID.Text = "UniekeID"
        Me.lblUniekeID.Visible = False
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(7, 10)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(99, 18)
        Me.lblCode.TabIndex = 20
        Me.lblCode.Text = "Code rapport:"
        '
        'lblOmschrijving
        '
        Me.lblOmschrijving.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOmschrijving.Location = New System.Drawing.Point(7, 160)
        Me.lblOmschrijving.Name = "lblOmschrijving"
        Me.lblOmschrijving.Size = New System.Drawing.Size(215, 63)
        Me.lblOmschrijving.TabIndex = 30
        Me.lblOmschrijving.Text = "Toelichting:"
        '
        'txtOmschrijving
        '
        Me.txtOmschrijving.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOmschrijving.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOmschrijving.Location = New System.Drawing.Point(228, 158)
        Me.txtOmschrijving.Multiline = True
        Me.txtOmschrijving.Name = "txtOmschrijving"
        Me.txtOmschrijving.Size = New System.Drawing.Size(454, 130)
        Me.txtOmschrijving.TabIndex = 31
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(391, 490)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(115, 43)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Verwijderen"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lblItemName
        '
        Me.lblItemName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemName.Location = New System.Drawing.Point(17, 10)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(744, 26)
        Me.lblItemName.TabIndex = 2
        Me.lblItemName.Text = "Project: A120152"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpClose, Me.ToolStripSeparator1, Me.tstrpMnAdd, Me.tstrpMnDelete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1135, 55)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tstrpClose
        '
        Me.tstrpClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpClose.Image = CType(resources.GetObject("tstrpClose.Image"), System.Drawing.Image)
        Me.tstrpClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpClose.Name = "tstrpClose"
        Me.tstrpClose.Size = New System.Drawing.Size(52, 52)
        Me.tstrpClose.Text = "Sluiten en selecteren"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 55)
        '
        'tstrpMnAdd
        '
        Me.tstrpMnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnAdd.Image = CType(resources.GetObject("tstrpMnAdd.Image"), System.Drawing.Image)
        Me.tstrpMnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnAdd.Name = "tstrpMnAdd"
        Me.tstrpMnAdd.Size = New System.Drawing.Size(52, 52)
        Me.tstrpMnAdd.Text = "Item toevoegen"
        Me.tstrpMnAdd.ToolTipText = "Item toevoegen"
        '
        'tstrpMnDelete
        '
        Me.tstrpMnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnDelete.Image = CType(resources.GetObject("tstrpMnDelete.Image"), System.Drawing.Image)
        Me.tstrpMnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnDelete.Name = "tstrpMnDelete"
        Me.tstrpMnDelete.Size = New System.Drawing.Size(52, 52)
        Me.tstrpMnDelete.Text = "Item verwijderen"
        Me.tstrpMnDelete.ToolTipText = "Item verwijderen"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnStandaardtekstenToelichting
        '
        Me.btnStandaardtekstenToelichting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStandaardtekstenToelichting.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStandaardtekstenToelichting.Location = New System.Drawing.Point(688, 158)
        Me.btnStandaardtekstenToelichting.Name = "btnStandaardtekstenToelichting"
        Me.btnStandaardtekstenToelichting.Size = New System.Drawing.Size(47, 37)
        Me.btnStandaardtekstenToelichting.TabIndex = 32
        Me.btnStandaardtekstenToelichting.Text = ">"
        Me.btnStandaardtekstenToelichting.UseVisualStyleBackColor = True
        '
        'ValidatieMetingen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1135, 615)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "ValidatieMetingen"
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabInventarisatie.ResumeLayout(False)
        Me.tabpageGegevens.ResumeLayout(False)
        Me.tabpageGegevens.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOpslaan As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents treeOverzicht As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tstrpClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstrpMnAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpMnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tabInventarisatie As System.Windows.Forms.TabControl
    Friend WithEvents tabpageGegevens As System.Windows.Forms.TabPage
    Friend WithEvents lblOmschrijving As System.Windows.Forms.Label
    Friend WithEvents txtOmschrijving As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblUniekeID As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents txtDatumUitvoering As System.Windows.Forms.TextBox
    Friend WithEvents lblDatumUitvoering As System.Windows.Forms.Label
    Friend WithEvents txtUitgevoerdDoor As System.Windows.Forms.TextBox
    Friend WithEvents lblUitgevoerdDoor As System.Windows.Forms.Label
    Friend WithEvents btnOpenDocument As System.Windows.Forms.Button
    Friend WithEvents btnSelectDocument As System.Windows.Forms.Button
    Friend WithEvents txtDocument As System.Windows.Forms.TextBox
    Friend WithEvents lblDocument As System.Windows.Forms.Label
    Friend WithEvents btnStandaardtekstenToelichting As System.Windows.Forms.Button
End Class
