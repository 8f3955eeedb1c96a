<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Blootstelling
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
        Me.tbTitel = New System.Windows.Forms.TextBox()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.dtpVan = New System.Windows.Forms.DateTimePicker()
        Me.dtpTot = New System.Windows.Forms.DateTimePicker()
        Me.lblVan = New System.Windows.Forms.Label()
        Me.lblTot = New System.Windows.Forms.Label()
        Me.chbDias = New System.Windows.Forms.CheckedListBox()
        Me.lblDias = New System.Windows.Forms.Label()
        Me.chkbSelectAll = New System.Windows.Forms.CheckBox()
        Me.cmbScriptFile = New System.Windows.Forms.ComboBox()
        Me.lblScript = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnAnnuleren = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tbTitel
        '
        Me.tbTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTitel.Location = New System.Drawing.Point(156, 18)
        Me.tbTitel.Name = "tbTitel"
        Me.tbTitel.Size = New System.Drawing.Size(632, 24)
        Me.tbTitel.TabIndex = 0
        '
        'lblTitel
        '
        Me.lblTitel.AutoSize = True
        Me.lblTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitel.Location = New System.Drawing.Point(7, 20)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.Size = New System.Drawing.Size(118, 18)
        Me.lblTitel.TabIndex = 1
        Me.lblTitel.Text = "Titel voor export:"
        '
        'dtpVan
        '
        Me.dtpVan.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpVan.Location = New System.Drawing.Point(156, 53)
        Me.dtpVan.Name = "dtpVan"
        Me.dtpVan.Size = New System.Drawing.Size(245, 24)
        Me.dtpVan.TabIndex = 2
        '
        'dtpTot
        '
        Me.dtpTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTot.Location = New System.Drawing.Point(543, 53)
        Me.dtpTot.Name = "dtpTot"
        Me.dtpTot.Size = New System.Drawing.Size(245, 24)
        Me.dtpTot.TabIndex = 3
        '
        'lblVan
        '
        Me.lblVan.AutoSize = True
        Me.lblVan.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVan.Location = New System.Drawing.Point(7, 55)
        Me.lblVan.Name = "lblVan"
        Me.lblVan.Size = New System.Drawing.Size(90, 18)
        Me.lblVan.TabIndex = 4
        Me.lblVan.Text = "Periode van:"
        '
        'lblTot
        '
        Me.lblTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTot.Location = New System.Drawing.Point(410, 55)
        Me.lblTot.Name = "lblTot"
        Me.lblTot.Size = New System.Drawing.Size(130, 18)
        Me.lblTot.TabIndex = 5
        Me.lblTot.Text = "Periode tot:"
        Me.lblTot.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chbDias
        '
        Me.chbDias.CheckOnClick = True
        Me.chbDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chbDias.FormattingEnabled = True
        Me.chbDias.Location = New System.Drawing.Point(156, 88)
        Me.chbDias.MultiColumn = True
        Me.chbDias.Name = "chbDias"
        Me.chbDias.Size = New System.Drawing.Size(632, 99)
        Me.chbDias.TabIndex = 6
        '
        'lblDias
        '
        Me.lblDias.AutoSize = True
        Me.lblDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDias.Location = New System.Drawing.Point(7, 90)
        Me.lblDias.Name = "lblDias"
        Me.lblDias.Size = New System.Drawing.Size(42, 18)
        Me.lblDias.TabIndex = 7
        Me.lblDias.Text = "DIA's"
        '
        'chkbSelectAll
        '
        Me.chkbSelectAll.AutoSize = True
        Me.chkbSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkbSelectAll.Location = New System.Drawing.Point(161, 190)
        Me.chkbSelectAll.Name = "chkbSelectAll"
        Me.chkbSelectAll.Size = New System.Drawing.Size(15, 14)
        Me.chkbSelectAll.TabIndex = 10
        Me.chkbSelectAll.UseVisualStyleBackColor = True
        '
        'cmbScriptFile
        '
        Me.cmbScriptFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbScriptFile.FormattingEnabled = True
        Me.cmbScriptFile.Location = New System.Drawing.Point(156, 213)
        Me.cmbScriptFile.Name = "cmbScriptFile"
        Me.cmbScriptFile.Size = New System.Drawing.Size(632, 26)
        Me.cmbScriptFile.TabIndex = 11
        '
        'lblScript
        '
        Me.lblScript.AutoSize = True
        Me.lblScript.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScript.Location = New System.Drawing.Point(7, 215)
        Me.lblScript.Name = "lblScript"
        Me.lblScript.Size = New System.Drawing.Size(120, 18)
        Me.lblScript.TabIndex = 12
        Me.lblScript.Text = "Opmaak rapport:"
        '
        'btnOk
        '
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(499, 252)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(129, 39)
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnAnnuleren
        '
        Me.btnAnnuleren.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnuleren.Location = New System.Drawing.Point(659, 252)
        Me.btnAnnuleren.Name = "btnAnnuleren"
        Me.btnAnnuleren.Size = New System.Drawing.Size(129, 39)
        Me.btnAnnuleren.TabIndex = 14
        Me.btnAnnuleren.Text = "Annuleren"
        Me.btnAnnuleren.UseVisualStyleBackColor = True
        '
        'Blootstelling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ' No scaling by the font's measured size: Mono measures its stand-in font wider and moved the buttons out of the form.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(804, 301)
        Me.Controls.Add(Me.btnAnnuleren)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblScript)
        Me.Controls.Add(Me.cmbScriptFile)
        Me.Controls.Add(Me.chkbSelectAll)
        Me.Controls.Add(Me.lblDias)
        Me.Controls.Add(Me.chbDias)
        Me.Controls.Add(Me.lblTot)
        Me.Controls.Add(Me.lblVan)
        Me.Controls.Add(Me.dtpTot)
        Me.Controls.Add(Me.dtpVan)
        Me.Controls.Add(Me.lblTitel)
        Me.Controls.Add(Me.tbTitel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(820, 340)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(820, 340)
        Me.Name = "Blootstelling"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Blootstelling"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbTitel As System.Windows.Forms.TextBox
    Friend WithEvents lblTitel As System.Windows.Forms.Label
    Friend WithEvents dtpVan As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTot As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblVan As System.Windows.Forms.Label
    Friend WithEvents lblTot As System.Windows.Forms.Label
    Friend WithEvents chbDias As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblDias As System.Windows.Forms.Label
    Friend WithEvents chkbSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cmbScriptFile As System.Windows.Forms.ComboBox
    Friend WithEvents lblScript As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnAnnuleren As System.Windows.Forms.Button
End Class
