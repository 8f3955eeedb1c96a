<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DigitaleInformatiedragers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DigitaleInformatiedragers))
        Me.btnOpslaan = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeOverzicht = New System.Windows.Forms.TreeView()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.tabInventarisatie = New System.Windows.Forms.TabControl()
        Me.tabpageGegevens = New System.Windows.Forms.TabPage()
        Me.txtJaar = New System.Windows.Forms.TextBox()
        Me.lblJaar = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.lblUniekeID = New System.Windows.Forms.Label()
        Me.btnStandaardtekstenOmschrijving = New System.Windows.Forms.Button()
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
        Me.tabpageGegevens.Controls.Add(Me.txtJaar)
        Me.tabpageGegevens.Controls.Add(Me.lblJaar)
        Me.tabpageGegevens.Controls.Add(Me.txtCode)
        Me.tabpageGegevens.Controls.Add(Me.lblUniekeID)
        Me.tabpageGegevens.Controls.Add(Me.btnStandaardtekstenOmschrijving)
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
        'txtJaar
        '
        Me.txtJaar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJaar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJaar.Location = New System.Drawing.Point(228, 43)
        Me.txtJaar.Name = "txtJaar"
        Me.txtJaar.Size = New System.Drawing.Size(511, 24)
        Me.txtJaar.TabIndex = 23
        '
        'lblJaar
        '
        Me.lblJaar.AutoSize = True
        Me.lblJaar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJaar.Location = New System.Drawing.Point(7, 45)
        Me.lblJaar.Name = "lblJaar"
        Me.lblJaar.Size = New System.Drawing.Size(41, 18)
        Me.lblJaar.TabIndex = 22
        Me.lblJaar.Text = "Jaar:"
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
        'btnStandaardtekstenOmschrijving
        '
        Me.btnStandaardtekstenOmschrijving.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStandaardtekstenOmschrijving.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStandaardtekstenOmschrijving.Location = New System.Drawing.Point(690, 80)
        Me.btnStandaardtekstenOmschrijving.Name = "btnStandaardtekstenOmschrijving"
        Me.btnStandaardtekstenOmschrijving.Size = New System.Drawing.Size(47, 37)
        Me.btnStandaardtekstenOmschrijving.TabIndex = 26
        Me.btnStandaardtekstenOmschrijving.Text = ">"
        Me.btnStandaardtekstenOmschrijving.UseVisualStyleBackColor = True
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(7, 10)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(106, 18)
        Me.lblCode.TabIndex = 20
        Me.lblCode.Text = "Code of naam:"
        '
        'lblOmschrijving
        '
        Me.lblOmschrijving.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOmschrijving.Location = New System.Drawing.Point(7, 80)
        Me.lblOmschrijving.Name = "lblOmschrijving"
        Me.lblOmschrijving.Size = New System.Drawing.Size(215, 63)
        Me.lblOmschrijving.TabIndex = 24
        Me.lblOmschrijving.Text = "Omschrijving digitale informatie:"
        '
        'txtOmschrijving
        '
        Me.txtOmschrijving.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOmschrijving.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOmschrijving.Location = New System.Drawing.Point(228, 78)
        Me.txtOmschrijving.Multiline = True
        Me.txtOmschrijving.Name = "txtOmschrijving"
        Me.txtOmschrijving.Size = New System.Drawing.Size(456, 130)
        Me.txtOmschrijving.TabIndex = 25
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
        'DigitaleInformatiedragers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1135, 615)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "DigitaleInformatiedragers"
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
    Friend WithEvents btnOpslaan As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents treeOverzicht As TreeView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tstrpClose As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tstrpMnAdd As ToolStripButton
    Friend WithEvents tstrpMnDelete As ToolStripButton
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents lblItemName As Label
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents tabInventarisatie As TabControl
    Friend WithEvents tabpageGegevens As TabPage
    Friend WithEvents lblOmschrijving As Label
    Friend WithEvents txtOmschrijving As TextBox
    Friend WithEvents lblCode As Label
    Friend WithEvents btnStandaardtekstenOmschrijving As Button
    Friend WithEvents lblUniekeID As Label
    Friend WithEvents txtCode As TextBox
    Friend WithEvents txtJaar As TextBox
    Friend WithEvents lblJaar As Label
End Class
