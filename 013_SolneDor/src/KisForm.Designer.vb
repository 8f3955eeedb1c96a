<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KisForm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KisForm))
        Me.grdKlanten = New System.Windows.Forms.DataGridView()
        Me.cmbZoekIn = New System.Windows.Forms.ComboBox()
        Me.txtZoekveld = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tstrpClose = New System.Windows.Forms.ToolStripButton()
        Me.tstrpMnQuit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstrpMnAdd = New System.Windows.Forms.ToolStripButton()
        Me.tstrpMnEdit = New System.Windows.Forms.ToolStripButton()
        Me.tstrpMnKlantDelete = New System.Windows.Forms.ToolStripButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnExitSave = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.chkToepassenOpdrachtgever = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkToepassenEigenaar = New System.Windows.Forms.CheckBox()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        CType(Me.grdKlanten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdKlanten
        '
        Me.grdKlanten.AllowUserToAddRows = False
        Me.grdKlanten.AllowUserToDeleteRows = False
        Me.grdKlanten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdKlanten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdKlanten.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdKlanten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdKlanten.Font = My.MySettings.Default.Standard
        Me.grdKlanten.Location = New System.Drawing.Point(12, 34)
        Me.grdKlanten.Name = "grdKlanten"
        Me.grdKlanten.ReadOnly = True
        Me.grdKlanten.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdKlanten.Size = New System.Drawing.Size(920, 256)
        Me.grdKlanten.TabIndex = 4
        '
        'cmbZoekIn
        '
        Me.cmbZoekIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbZoekIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbZoekIn.FormattingEnabled = True
        Me.cmbZoekIn.Location = New System.Drawing.Point(451, 301)
        Me.cmbZoekIn.Name = "cmbZoekIn"
        Me.cmbZoekIn.Size = New System.Drawing.Size(272, 28)
        Me.cmbZoekIn.TabIndex = 13
        '
        'txtZoekveld
        '
        Me.txtZoekveld.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtZoekveld.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZoekveld.Location = New System.Drawing.Point(79, 301)
        Me.txtZoekveld.Name = "txtZoekveld"
        Me.txtZoekveld.Size = New System.Drawing.Size(323, 26)
        Me.txtZoekveld.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 338)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 20)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Gegevens klant"
        '
        'lblInfo1
        '
        Me.lblInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo1.Location = New System.Drawing.Point(40, 367)
        Me.lblInfo1.MaximumSize = New System.Drawing.Size(5000, 24)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(714, 24)
        Me.lblInfo1.TabIndex = 15
        '
        'lblInfo2
        '
        Me.lblInfo2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo2.Location = New System.Drawing.Point(40, 391)
        Me.lblInfo2.MaximumSize = New System.Drawing.Size(5000, 24)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(714, 24)
        Me.lblInfo2.TabIndex = 16
        '
        'lblInfo3
        '
        Me.lblInfo3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo3.Location = New System.Drawing.Point(40, 415)
        Me.lblInfo3.MaximumSize = New System.Drawing.Size(5000, 24)
        Me.lblInfo3.Name = "lblInfo3"
        Me.lblInfo3.Size = New System.Drawing.Size(714, 24)
        Me.lblInfo3.TabIndex = 17
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpClose, Me.tstrpMnQuit, Me.ToolStripSeparator1, Me.tstrpMnAdd, Me.tstrpMnEdit, Me.tstrpMnKlantDelete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(944, 31)
        Me.ToolStrip1.TabIndex = 0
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
        'tstrpMnQuit
        '
        Me.tstrpMnQuit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnQuit.Image = CType(resources.GetObject("tstrpMnQuit.Image"), System.Drawing.Image)
        Me.tstrpMnQuit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnQuit.Name = "tstrpMnQuit"
        Me.tstrpMnQuit.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnQuit.Text = "Annuleren"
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
        Me.tstrpMnAdd.Text = "Klant toevoegen"
        '
        'tstrpMnEdit
        '
        Me.tstrpMnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnEdit.Image = CType(resources.GetObject("tstrpMnEdit.Image"), System.Drawing.Image)
        Me.tstrpMnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnEdit.Name = "tstrpMnEdit"
        Me.tstrpMnEdit.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnEdit.Text = "Klant bewerken"
        Me.tstrpMnEdit.ToolTipText = "Klant bewerken"
        '
        'tstrpMnKlantDelete
        '
        Me.tstrpMnKlantDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpMnKlantDelete.Image = CType(resources.GetObject("tstrpMnKlantDelete.Image"), System.Drawing.Image)
        Me.tstrpMnKlantDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpMnKlantDelete.Name = "tstrpMnKlantDelete"
        Me.tstrpMnKlantDelete.Size = New System.Drawing.Size(28, 28)
        Me.tstrpMnKlantDelete.Text = "Klant verwijderen"
        Me.tstrpMnKlantDelete.ToolTipText = "Klant verwijderen"
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.BackColor = System.Drawing.Color.Black
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(40, 349)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(890, 1)
        Me.Label15.TabIndex = 44
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 304)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 20)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Zoek:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(408, 306)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 20)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "in:"
        '
        'btnExitSave
        '
        Me.btnExitSave.Location = New System.Drawing.Point(12, 234)
        Me.btnExitSave.Name = "btnExitSave"
        Me.btnExitSave.Size = New System.Drawing.Size(146, 67)
        Me.btnExitSave.TabIndex = 5
        Me.btnExitSave.Text = "OK"
        Me.btnExitSave.UseVisualStyleBackColor = True
        Me.btnExitSave.Visible = False
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(176, 244)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(146, 67)
        Me.btnQuit.TabIndex = 6
        Me.btnQuit.Text = "Annuleren"
        Me.btnQuit.UseVisualStyleBackColor = True
        Me.btnQuit.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(493, 244)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(146, 67)
        Me.btnAdd.TabIndex = 8
        Me.btnAdd.Text = "Toevoegen"
        Me.btnAdd.UseVisualStyleBackColor = True
        Me.btnAdd.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(341, 244)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(146, 67)
        Me.btnDelete.TabIndex = 7
        Me.btnDelete.Text = "Verwijderen"
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.Visible = False
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(662, 244)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(146, 67)
        Me.btnChange.TabIndex = 9
        Me.btnChange.Text = "Wijzigen"
        Me.btnChange.UseVisualStyleBackColor = True
        Me.btnChange.Visible = False
        '
        'chkToepassenOpdrachtgever
        '
        Me.chkToepassenOpdrachtgever.AutoSize = True
        Me.chkToepassenOpdrachtgever.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkToepassenOpdrachtgever.Location = New System.Drawing.Point(307, 6)
        Me.chkToepassenOpdrachtgever.Name = "chkToepassenOpdrachtgever"
        Me.chkToepassenOpdrachtgever.Size = New System.Drawing.Size(124, 22)
        Me.chkToepassenOpdrachtgever.TabIndex = 2
        Me.chkToepassenOpdrachtgever.Text = "Opdrachtgever"
        Me.chkToepassenOpdrachtgever.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(194, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 18)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Toepassen op:"
        '
        'chkToepassenEigenaar
        '
        Me.chkToepassenEigenaar.AutoSize = True
        Me.chkToepassenEigenaar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkToepassenEigenaar.Location = New System.Drawing.Point(437, 5)
        Me.chkToepassenEigenaar.Name = "chkToepassenEigenaar"
        Me.chkToepassenEigenaar.Size = New System.Drawing.Size(85, 22)
        Me.chkToepassenEigenaar.TabIndex = 3
        Me.chkToepassenEigenaar.Text = "Eigenaar"
        Me.chkToepassenEigenaar.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.Location = New System.Drawing.Point(760, 353)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(172, 78)
        Me.picLogo.TabIndex = 50
        Me.picLogo.TabStop = False
        '
        'KisForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 440)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.chkToepassenEigenaar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkToepassenOpdrachtgever)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnExitSave)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lblInfo3)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblInfo1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtZoekveld)
        Me.Controls.Add(Me.cmbZoekIn)
        Me.Controls.Add(Me.grdKlanten)
        Me.Controls.Add(Me.Label15)
        Me.Name = "KisForm"
        Me.Text = "Form1"
        CType(Me.grdKlanten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdKlanten As DataGridView
    Friend WithEvents cmbZoekIn As ComboBox
    Friend WithEvents txtZoekveld As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblInfo1 As Label
    Friend WithEvents lblInfo2 As Label
    Friend WithEvents lblInfo3 As Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tstrpClose As ToolStripButton
    Friend WithEvents tstrpMnQuit As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tstrpMnAdd As ToolStripButton
    Friend WithEvents tstrpMnEdit As ToolStripButton
    Friend WithEvents tstrpMnKlantDelete As ToolStripButton
    Friend WithEvents Label15 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnExitSave As Button
    Friend WithEvents btnQuit As Button
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnChange As Button
    Friend WithEvents chkToepassenOpdrachtgever As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents chkToepassenEigenaar As CheckBox
    Friend WithEvents picLogo As PictureBox
End Class
