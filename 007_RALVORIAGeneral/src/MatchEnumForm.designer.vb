<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MatchEnumForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MatchEnumForm))
        Me.lstKeuzelijst = New System.Windows.Forms.ListBox()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAnnuleren = New System.Windows.Forms.Button()
        Me.lblSoftwarenaam = New System.Windows.Forms.Label()
        Me.lblKeuzeOpslaan = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lstKeuzelijst
        '
        Me.lstKeuzelijst.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstKeuzelijst.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.lstKeuzelijst.ItemHeight = 21
        Me.lstKeuzelijst.Location = New System.Drawing.Point(16, 131)
        Me.lstKeuzelijst.Name = "lstKeuzelijst"
        Me.lstKeuzelijst.Size = New System.Drawing.Size(650, 172)
        Me.lstKeuzelijst.TabIndex = 1
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.lblHeader.Location = New System.Drawing.Point(17, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(649, 115)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = resources.GetString("lblHeader.Text")
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(537, 313)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(110, 42)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnAnnuleren
        '
        Me.btnAnnuleren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAnnuleren.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnuleren.Location = New System.Drawing.Point(381, 313)
        Me.btnAnnuleren.Name = "btnAnnuleren"
        Me.btnAnnuleren.Size = New System.Drawing.Size(110, 42)
        Me.btnAnnuleren.TabIndex = 3
        Me.btnAnnuleren.Text = "Annuleren"
        '
        'lblSoftwarenaam
        '
        Me.lblSoftwarenaam.AutoSize = True
        Me.lblSoftwarenaam.Location = New System.Drawing.Point(26, 342)
        Me.lblSoftwarenaam.Name = "lblSoftwarenaam"
        Me.lblSoftwarenaam.Size = New System.Drawing.Size(39, 13)
        Me.lblSoftwarenaam.TabIndex = 4
        Me.lblSoftwarenaam.Text = "Label1"
        Me.lblSoftwarenaam.Visible = False
        '
        'lblKeuzeOpslaan
        '
        Me.lblKeuzeOpslaan.AutoSize = True
        Me.lblKeuzeOpslaan.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeuzeOpslaan.Location = New System.Drawing.Point(38, 324)
        Me.lblKeuzeOpslaan.Name = "lblKeuzeOpslaan"
        Me.lblKeuzeOpslaan.Size = New System.Drawing.Size(243, 22)
        Me.lblKeuzeOpslaan.TabIndex = 2
        Me.lblKeuzeOpslaan.Text = "Keuze opslaan voor later gebruik"
        Me.lblKeuzeOpslaan.UseVisualStyleBackColor = True
        '
        'MatchEnumForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(686, 366)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblKeuzeOpslaan)
        Me.Controls.Add(Me.lblSoftwarenaam)
        Me.Controls.Add(Me.btnAnnuleren)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.lstKeuzelijst)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MatchEnumForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inventarisaties die vervangen mogen worden"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstKeuzelijst As System.Windows.Forms.ListBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAnnuleren As System.Windows.Forms.Button
    Friend WithEvents lblSoftwarenaam As System.Windows.Forms.Label
    Friend WithEvents lblKeuzeOpslaan As System.Windows.Forms.CheckBox
End Class
