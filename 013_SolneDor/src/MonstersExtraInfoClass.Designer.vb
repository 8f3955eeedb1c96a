<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonstersExtraInfoClass
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.tmrSuspend = New System.Windows.Forms.Timer(Me.components)
        Me.flowpanelFoto = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblAfbeelding = New System.Windows.Forms.Label()
        Me.txtFocusVeld = New System.Windows.Forms.TextBox()
        Me.lblUniekeIndex14RecordMonsterVeld19 = New System.Windows.Forms.Label()
        Me.lblMonsterHidden = New System.Windows.Forms.Label()
        Me.lstMonsterFotos = New System.Windows.Forms.ListBox()
        Me.lstMonsterFotosDelete = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.Location = New System.Drawing.Point(398, 515)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(129, 39)
        Me.btnNext.TabIndex = 23
        Me.btnNext.Text = "OK"
        '
        'tmrSuspend
        '
        '
        'flowpanelFoto
        '
        Me.flowpanelFoto.AllowDrop = True
        Me.flowpanelFoto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flowpanelFoto.AutoScroll = True
        Me.flowpanelFoto.AutoSize = True
        Me.flowpanelFoto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flowpanelFoto.Location = New System.Drawing.Point(20, 45)
        Me.flowpanelFoto.Name = "flowpanelFoto"
        Me.flowpanelFoto.Size = New System.Drawing.Size(752, 106)
        Me.flowpanelFoto.TabIndex = 20
        '
        'lblAfbeelding
        '
        Me.lblAfbeelding.AutoSize = True
        Me.lblAfbeelding.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfbeelding.Location = New System.Drawing.Point(8, 20)
        Me.lblAfbeelding.Name = "lblAfbeelding"
        Me.lblAfbeelding.Size = New System.Drawing.Size(100, 22)
        Me.lblAfbeelding.TabIndex = 19
        Me.lblAfbeelding.Text = "Afbeelding:"
        '
        'txtFocusVeld
        '
        Me.txtFocusVeld.Font = New System.Drawing.Font("Microsoft Sans Serif", 1.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFocusVeld.Location = New System.Drawing.Point(49, 30)
        Me.txtFocusVeld.Name = "txtFocusVeld"
        Me.txtFocusVeld.Size = New System.Drawing.Size(10, 9)
        Me.txtFocusVeld.TabIndex = 25
        '
        'lblUniekeIndex14RecordMonsterVeld19
        '
        Me.lblUniekeIndex14RecordMonsterVeld19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUniekeIndex14RecordMonsterVeld19.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.lblUniekeIndex14RecordMonsterVeld19.Location = New System.Drawing.Point(529, 268)
        Me.lblUniekeIndex14RecordMonsterVeld19.Name = "lblUniekeIndex14RecordMonsterVeld19"
        Me.lblUniekeIndex14RecordMonsterVeld19.Size = New System.Drawing.Size(243, 21)
        Me.lblUniekeIndex14RecordMonsterVeld19.TabIndex = 26
        Me.lblUniekeIndex14RecordMonsterVeld19.Text = "Monster:"
        Me.lblUniekeIndex14RecordMonsterVeld19.Visible = False
        '
        'lblMonsterHidden
        '
        Me.lblMonsterHidden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMonsterHidden.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.lblMonsterHidden.Location = New System.Drawing.Point(529, 302)
        Me.lblMonsterHidden.Name = "lblMonsterHidden"
        Me.lblMonsterHidden.Size = New System.Drawing.Size(319, 21)
        Me.lblMonsterHidden.TabIndex = 27
        Me.lblMonsterHidden.Text = "Monster:"
        Me.lblMonsterHidden.Visible = False
        '
        'lstMonsterFotos
        '
        Me.lstMonsterFotos.FormattingEnabled = True
        Me.lstMonsterFotos.ItemHeight = 20
        Me.lstMonsterFotos.Location = New System.Drawing.Point(600, 150)
        Me.lstMonsterFotos.Name = "lstMonsterFotos"
        Me.lstMonsterFotos.Size = New System.Drawing.Size(172, 64)
        Me.lstMonsterFotos.TabIndex = 28
        Me.lstMonsterFotos.Visible = False
        '
        'lstMonsterFotosDelete
        '
        Me.lstMonsterFotosDelete.FormattingEnabled = True
        Me.lstMonsterFotosDelete.ItemHeight = 20
        Me.lstMonsterFotosDelete.Location = New System.Drawing.Point(600, 220)
        Me.lstMonsterFotosDelete.Name = "lstMonsterFotosDelete"
        Me.lstMonsterFotosDelete.Size = New System.Drawing.Size(172, 64)
        Me.lstMonsterFotosDelete.TabIndex = 29
        Me.lstMonsterFotosDelete.Visible = False
        '
        'MonstersExtraInfoClass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(784, 566)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstMonsterFotosDelete)
        Me.Controls.Add(Me.lstMonsterFotos)
        Me.Controls.Add(Me.lblMonsterHidden)
        Me.Controls.Add(Me.lblUniekeIndex14RecordMonsterVeld19)
        Me.Controls.Add(Me.flowpanelFoto)
        Me.Controls.Add(Me.lblAfbeelding)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.txtFocusVeld)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MonstersExtraInfoClass"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Maak nieuw bron aan"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents tmrSuspend As System.Windows.Forms.Timer
    Friend WithEvents flowpanelFoto As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblAfbeelding As System.Windows.Forms.Label
    Friend WithEvents txtFocusVeld As System.Windows.Forms.TextBox
    Friend WithEvents lblUniekeIndex14RecordMonsterVeld19 As System.Windows.Forms.Label
    Friend WithEvents lblMonsterHidden As System.Windows.Forms.Label
    Friend WithEvents lstMonsterFotos As System.Windows.Forms.ListBox
    Friend WithEvents lstMonsterFotosDelete As System.Windows.Forms.ListBox
End Class
