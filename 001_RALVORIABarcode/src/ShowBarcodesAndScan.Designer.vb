<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShowBarcodesAndScan
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShowBarcodesAndScan))
        Me.lblInfoLabel = New System.Windows.Forms.Label()
        Me.tmrProcessScan = New System.Windows.Forms.Timer(Me.components)
        Me.btnDeleteBarcode = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.treeInformation = New System.Windows.Forms.TreeView()
        Me.chkJumpToNextRed = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.tstrpAnnuleren = New System.Windows.Forms.ToolStripButton()
        Me.lstAlreadyUsedBarcodes = New System.Windows.Forms.ListBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfoLabel
        '
        Me.lblInfoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoLabel.Location = New System.Drawing.Point(12, 55)
        Me.lblInfoLabel.Name = "lblInfoLabel"
        Me.lblInfoLabel.Size = New System.Drawing.Size(593, 50)
        Me.lblInfoLabel.TabIndex = 0
        Me.lblInfoLabel.Text = "Scan barcgods voor toevoegen nieuwe monsterse voor een nieuw aan tegg maken gggggm" & _
    "on sadad asdsad"
        Me.lblInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrProcessScan
        '
        Me.tmrProcessScan.Interval = 200
        '
        'btnDeleteBarcode
        '
        Me.btnDeleteBarcode.BackgroundImage = CType(resources.GetObject("btnDeleteBarcode.BackgroundImage"), System.Drawing.Image)
        Me.btnDeleteBarcode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDeleteBarcode.Enabled = False
        Me.btnDeleteBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteBarcode.Location = New System.Drawing.Point(539, 116)
        Me.btnDeleteBarcode.Name = "btnDeleteBarcode"
        Me.btnDeleteBarcode.Size = New System.Drawing.Size(60, 60)
        Me.btnDeleteBarcode.TabIndex = 2
        Me.btnDeleteBarcode.TabStop = False
        Me.btnDeleteBarcode.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(117, 136)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(16, 24)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        '
        'treeInformation
        '
        Me.treeInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeInformation.Location = New System.Drawing.Point(18, 110)
        Me.treeInformation.Name = "treeInformation"
        Me.treeInformation.Size = New System.Drawing.Size(515, 250)
        Me.treeInformation.TabIndex = 4
        '
        'chkJumpToNextRed
        '
        Me.chkJumpToNextRed.AutoSize = True
        Me.chkJumpToNextRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkJumpToNextRed.Location = New System.Drawing.Point(18, 366)
        Me.chkJumpToNextRed.Name = "chkJumpToNextRed"
        Me.chkJumpToNextRed.Size = New System.Drawing.Size(455, 29)
        Me.chkJumpToNextRed.TabIndex = 5
        Me.chkJumpToNextRed.TabStop = False
        Me.chkJumpToNextRed.Text = "Spring naar monster zonder barcode na scannen"
        Me.chkJumpToNextRed.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Black
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(0, 55)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(618, 1)
        Me.Label33.TabIndex = 45
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.tstrpAnnuleren})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(617, 55)
        Me.ToolStrip1.TabIndex = 44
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
        Me.btnClose.Text = "Sluiten en selecteren"
        '
        'tstrpAnnuleren
        '
        Me.tstrpAnnuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpAnnuleren.Image = CType(resources.GetObject("tstrpAnnuleren.Image"), System.Drawing.Image)
        Me.tstrpAnnuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpAnnuleren.Name = "tstrpAnnuleren"
        Me.tstrpAnnuleren.Size = New System.Drawing.Size(52, 52)
        Me.tstrpAnnuleren.Text = "Item verwijderen"
        Me.tstrpAnnuleren.ToolTipText = "Item verwijderen"
        Me.tstrpAnnuleren.Visible = False
        '
        'lstAlreadyUsedBarcodes
        '
        Me.lstAlreadyUsedBarcodes.FormattingEnabled = True
        Me.lstAlreadyUsedBarcodes.ItemHeight = 18
        Me.lstAlreadyUsedBarcodes.Location = New System.Drawing.Point(363, 182)
        Me.lstAlreadyUsedBarcodes.Name = "lstAlreadyUsedBarcodes"
        Me.lstAlreadyUsedBarcodes.Size = New System.Drawing.Size(216, 94)
        Me.lstAlreadyUsedBarcodes.TabIndex = 46
        Me.lstAlreadyUsedBarcodes.Visible = False
        '
        'ShowBarcodesAndScan
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(617, 410)
        Me.Controls.Add(Me.lstAlreadyUsedBarcodes)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.chkJumpToNextRed)
        Me.Controls.Add(Me.treeInformation)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnDeleteBarcode)
        Me.Controls.Add(Me.lblInfoLabel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShowBarcodesAndScan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan barcode"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfoLabel As Label
    Friend WithEvents tmrProcessScan As Timer
    Friend WithEvents btnDeleteBarcode As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents treeInformation As TreeView
    Friend WithEvents chkJumpToNextRed As CheckBox
    Friend WithEvents Label33 As Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnClose As ToolStripButton
    Friend WithEvents tstrpAnnuleren As ToolStripButton
    Friend WithEvents lstAlreadyUsedBarcodes As ListBox
End Class
