<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formSummarySentEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formSummarySentEmail))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tstrpShowMail = New System.Windows.Forms.ToolStripButton()
        Me.tstrpDeleteMail = New System.Windows.Forms.ToolStripButton()
        Me.tstrpResendMail = New System.Windows.Forms.ToolStripButton()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.grdKlanten = New System.Windows.Forms.DataGridView()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.grdKlanten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label33)
        Me.SplitContainer1.Panel1MinSize = 60
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.grdKlanten)
        Me.SplitContainer1.Size = New System.Drawing.Size(665, 262)
        Me.SplitContainer1.SplitterDistance = 60
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpShowMail, Me.tstrpDeleteMail, Me.tstrpResendMail})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(665, 55)
        Me.ToolStrip1.TabIndex = 44
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tstrpShowMail
        '
        Me.tstrpShowMail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpShowMail.Image = CType(resources.GetObject("tstrpShowMail.Image"), System.Drawing.Image)
        Me.tstrpShowMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpShowMail.Name = "tstrpShowMail"
        Me.tstrpShowMail.Size = New System.Drawing.Size(52, 52)
        Me.tstrpShowMail.Text = "Sluiten en selecteren"
        '
        'tstrpDeleteMail
        '
        Me.tstrpDeleteMail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpDeleteMail.Image = CType(resources.GetObject("tstrpDeleteMail.Image"), System.Drawing.Image)
        Me.tstrpDeleteMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpDeleteMail.Name = "tstrpDeleteMail"
        Me.tstrpDeleteMail.Size = New System.Drawing.Size(52, 52)
        Me.tstrpDeleteMail.Text = "Klant verwijderen"
        Me.tstrpDeleteMail.ToolTipText = "Klant verwijderen"
        '
        'tstrpResendMail
        '
        Me.tstrpResendMail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tstrpResendMail.Enabled = False
        Me.tstrpResendMail.Image = CType(resources.GetObject("tstrpResendMail.Image"), System.Drawing.Image)
        Me.tstrpResendMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tstrpResendMail.Name = "tstrpResendMail"
        Me.tstrpResendMail.Size = New System.Drawing.Size(52, 52)
        Me.tstrpResendMail.Text = "Aanmaken en verzenden"
        '
        'Label33
        '
        Me.Label33.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label33.BackColor = System.Drawing.Color.Black
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(-1, 57)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(669, 1)
        Me.Label33.TabIndex = 43
        '
        'grdKlanten
        '
        Me.grdKlanten.AllowUserToAddRows = False
        Me.grdKlanten.AllowUserToDeleteRows = False
        Me.grdKlanten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdKlanten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdKlanten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdKlanten.Location = New System.Drawing.Point(3, 3)
        Me.grdKlanten.MinimumSize = New System.Drawing.Size(0, 100)
        Me.grdKlanten.Name = "grdKlanten"
        Me.grdKlanten.ReadOnly = True
        Me.grdKlanten.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdKlanten.Size = New System.Drawing.Size(659, 195)
        Me.grdKlanten.TabIndex = 0
        Me.grdKlanten.TabStop = False
        '
        'formSummarySentEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(665, 262)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "formSummarySentEmail"
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.grdKlanten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tstrpShowMail As ToolStripButton
    Friend WithEvents tstrpDeleteMail As ToolStripButton
    Friend WithEvents Label33 As Label
    Friend WithEvents grdKlanten As DataGridView
    Friend WithEvents tstrpResendMail As ToolStripButton
End Class
