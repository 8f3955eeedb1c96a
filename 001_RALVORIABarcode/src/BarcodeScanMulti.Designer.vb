<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BarcodeScanMulti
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BarcodeScanMulti))
        Me.lblInfoLabel = New System.Windows.Forms.Label()
        Me.tmrProcessScan = New System.Windows.Forms.Timer(Me.components)
        Me.lstBarcodes = New System.Windows.Forms.ListBox()
        Me.btnDeleteBarcode = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.tstrpAnnuleren = New System.Windows.Forms.ToolStripButton()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lstAlreadyUsedBarcodes = New System.Windows.Forms.ListBox()
        Me.cmbTypeOfMonster = New System.Windows.Forms.ComboBox()
        Me.lblTypeOfMonster = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfoLabel
        '
        Me.lblInfoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoLabel.Location = New System.Drawing.Point(12, 58)
        Me.lblInfoLabel.Name = "lblInfoLabel"
        Me.lblInfoLabel.Size = New System.Drawing.Size(446, 50)
        Me.lblInfoLabel.TabIndex = 0
        Me.lblInfoLabel.Text = "Scan barcgods voor toevoegen nieuwe monsterse voor een nieuw aan tegg maken gggggm" & _
            "on sadad asdsad"
        Me.lblInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrProcessScan
        '
        Me.tmrProcessScan.Interval = 200
        '
        'lstBarcodes
        '
        Me.lstBarcodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstBarcodes.FormattingEnabled = True
        Me.lstBarcodes.ItemHeight = 25
        Me.lstBarcodes.Location = New System.Drawing.Point(28, 110)
        Me.lstBarcodes.Name = "lstBarcodes"
        Me.lstBarcodes.Size = New System.Drawing.Size(355, 229)
        Me.lstBarcodes.TabIndex = 1
        Me.lstBarcodes.TabStop = False
        '
        'btnDeleteBarcode
        '
        Me.btnDeleteBarcode.BackgroundImage = CType(resources.GetObject("btnDeleteBarcode.BackgroundImage"), System.Drawing.Image)
        Me.btnDeleteBarcode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDeleteBarcode.Enabled = False
        Me.btnDeleteBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteBarcode.Location = New System.Drawing.Point(389, 115)
        Me.btnDeleteBarcode.Name = "btnDeleteBarcode"
        Me.btnDeleteBarcode.Size = New System.Drawing.Size(60, 60)
        Me.btnDeleteBarcode.TabIndex = 2
        Me.btnDeleteBarcode.TabStop = False
        Me.btnDeleteBarcode.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(61, 139)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(16, 24)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.tstrpAnnuleren})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(470, 55)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose.Enabled = False
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(52, 52)
        '
        'tstrpAnnuleren
        '
        Me.tstrpAnnuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpAnnuleren.Image = CType(resources.GetObject("tstrpAnnuleren.Image"), System.Drawing.Image)
        Me.tstrpAnnuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpAnnuleren.Name = "tstrpAnnuleren"
        Me.tstrpAnnuleren.Size = New System.Drawing.Size(52, 52)
        Me.tstrpAnnuleren.Visible = False
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Black
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(0, 55)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(470, 1)
        Me.Label33.TabIndex = 43
        '
        'lstAlreadyUsedBarcodes
        '
        Me.lstAlreadyUsedBarcodes.FormattingEnabled = True
        Me.lstAlreadyUsedBarcodes.ItemHeight = 18
        Me.lstAlreadyUsedBarcodes.Location = New System.Drawing.Point(233, 175)
        Me.lstAlreadyUsedBarcodes.Name = "lstAlreadyUsedBarcodes"
        Me.lstAlreadyUsedBarcodes.Size = New System.Drawing.Size(216, 94)
        Me.lstAlreadyUsedBarcodes.TabIndex = 3
        Me.lstAlreadyUsedBarcodes.Visible = False
        '
        'cmbTypeOfMonster
        '
        Me.cmbTypeOfMonster.FormattingEnabled = True
        Me.cmbTypeOfMonster.Location = New System.Drawing.Point(119, 349)
        Me.cmbTypeOfMonster.Name = "cmbTypeOfMonster"
        Me.cmbTypeOfMonster.Size = New System.Drawing.Size(264, 26)
        Me.cmbTypeOfMonster.TabIndex = 5
        Me.cmbTypeOfMonster.TabStop = False
        '
        'lblTypeOfMonster
        '
        Me.lblTypeOfMonster.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeOfMonster.Location = New System.Drawing.Point(30, 349)
        Me.lblTypeOfMonster.Name = "lblTypeOfMonster"
        Me.lblTypeOfMonster.Size = New System.Drawing.Size(83, 26)
        Me.lblTypeOfMonster.TabIndex = 4
        Me.lblTypeOfMonster.Text = "Type:"
        Me.lblTypeOfMonster.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarcodeScanMulti
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(470, 388)
        Me.Controls.Add(Me.lblTypeOfMonster)
        Me.Controls.Add(Me.cmbTypeOfMonster)
        Me.Controls.Add(Me.lstAlreadyUsedBarcodes)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnDeleteBarcode)
        Me.Controls.Add(Me.lstBarcodes)
        Me.Controls.Add(Me.lblInfoLabel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BarcodeScanMulti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan barcode"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfoLabel As System.Windows.Forms.Label
    Friend WithEvents tmrProcessScan As System.Windows.Forms.Timer
    Friend WithEvents lstBarcodes As System.Windows.Forms.ListBox
    Friend WithEvents btnDeleteBarcode As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpAnnuleren As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lstAlreadyUsedBarcodes As System.Windows.Forms.ListBox
    Friend WithEvents cmbTypeOfMonster As System.Windows.Forms.ComboBox
    Friend WithEvents lblTypeOfMonster As System.Windows.Forms.Label
End Class
