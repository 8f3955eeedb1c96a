<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguratieLaboratoriumDetect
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblLaboratoriumHead1 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnQuit = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtNaam = New System.Windows.Forms.TextBox
        Me.txtWebserviceUser = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtWebservicePassword = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmbAnalyseMateriaalStandaard = New System.Windows.Forms.ComboBox
        Me.cmbAnalyseLuchtStandaard = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnTestWebservice = New System.Windows.Forms.Button
        Me.txtNaamRapport = New System.Windows.Forms.TextBox
        Me.txtPlaatsnaam = New System.Windows.Forms.TextBox
        Me.txtPostcode = New System.Windows.Forms.TextBox
        Me.txtAdres = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkGebruikNAWAlsStandaardrapportage = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtKVKNummer = New System.Windows.Forms.TextBox
        Me.lblKVKNummer = New System.Windows.Forms.Label
        Me.txtVestigingsID = New System.Windows.Forms.TextBox
        Me.lblVestigingsID = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(0, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(288, 44)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Naam laboratorium:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLaboratoriumHead1
        '
        Me.lblLaboratoriumHead1.AutoSize = True
        Me.lblLaboratoriumHead1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLaboratoriumHead1.Location = New System.Drawing.Point(7, 10)
        Me.lblLaboratoriumHead1.Name = "lblLaboratoriumHead1"
        Me.lblLaboratoriumHead1.Size = New System.Drawing.Size(337, 18)
        Me.lblLaboratoriumHead1.TabIndex = 0
        Me.lblLaboratoriumHead1.Text = "Gegevens voor Laboratorium communicatie"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Black
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(19, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(600, 1)
        Me.Label17.TabIndex = 71
        '
        'btnQuit
        '
        Me.btnQuit.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuit.Location = New System.Drawing.Point(499, 485)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(115, 36)
        Me.btnQuit.TabIndex = 31
        Me.btnQuit.Text = "Annuleren"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(378, 485)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(115, 35)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtNaam
        '
        Me.txtNaam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNaam.Location = New System.Drawing.Point(294, 43)
        Me.txtNaam.MaxLength = 50
        Me.txtNaam.Name = "txtNaam"
        Me.txtNaam.Size = New System.Drawing.Size(323, 26)
        Me.txtNaam.TabIndex = 2
        '
        'txtWebserviceUser
        '
        Me.txtWebserviceUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWebserviceUser.Location = New System.Drawing.Point(294, 288)
        Me.txtWebserviceUser.MaxLength = 100
        Me.txtWebserviceUser.Name = "txtWebserviceUser"
        Me.txtWebserviceUser.Size = New System.Drawing.Size(323, 26)
        Me.txtWebserviceUser.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(0, 290)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(288, 44)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Username laboratorium:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtWebservicePassword
        '
        Me.txtWebservicePassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWebservicePassword.Location = New System.Drawing.Point(294, 323)
        Me.txtWebservicePassword.MaxLength = 100
        Me.txtWebservicePassword.Name = "txtWebservicePassword"
        Me.txtWebservicePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtWebservicePassword.Size = New System.Drawing.Size(323, 26)
        Me.txtWebservicePassword.TabIndex = 21
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(0, 325)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(288, 44)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Password laboratorium:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(0, 360)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(288, 26)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Materiaalmonsters standaard analyse:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbAnalyseMateriaalStandaard
        '
        Me.cmbAnalyseMateriaalStandaard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalyseMateriaalStandaard.FormattingEnabled = True
        Me.cmbAnalyseMateriaalStandaard.Location = New System.Drawing.Point(294, 358)
        Me.cmbAnalyseMateriaalStandaard.Name = "cmbAnalyseMateriaalStandaard"
        Me.cmbAnalyseMateriaalStandaard.Size = New System.Drawing.Size(323, 28)
        Me.cmbAnalyseMateriaalStandaard.TabIndex = 24
        '
        'cmbAnalyseLuchtStandaard
        '
        Me.cmbAnalyseLuchtStandaard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalyseLuchtStandaard.FormattingEnabled = True
        Me.cmbAnalyseLuchtStandaard.Location = New System.Drawing.Point(294, 393)
        Me.cmbAnalyseLuchtStandaard.Name = "cmbAnalyseLuchtStandaard"
        Me.cmbAnalyseLuchtStandaard.Size = New System.Drawing.Size(323, 28)
        Me.cmbAnalyseLuchtStandaard.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(0, 395)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 26)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Luchtmonsters standaard analyse:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnTestWebservice
        '
        Me.btnTestWebservice.Enabled = False
        Me.btnTestWebservice.Location = New System.Drawing.Point(325, 436)
        Me.btnTestWebservice.Name = "btnTestWebservice"
        Me.btnTestWebservice.Size = New System.Drawing.Size(255, 30)
        Me.btnTestWebservice.TabIndex = 29
        Me.btnTestWebservice.Text = "Test verbinding met Détect"
        Me.btnTestWebservice.UseVisualStyleBackColor = True
        '
        'txtNaamRapport
        '
        Me.txtNaamRapport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNaamRapport.Location = New System.Drawing.Point(294, 113)
        Me.txtNaamRapport.MaxLength = 50
        Me.txtNaamRapport.Name = "txtNaamRapport"
        Me.txtNaamRapport.Size = New System.Drawing.Size(323, 26)
        Me.txtNaamRapport.TabIndex = 8
        '
        'txtPlaatsnaam
        '
        Me.txtPlaatsnaam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlaatsnaam.Location = New System.Drawing.Point(381, 183)
        Me.txtPlaatsnaam.MaxLength = 30
        Me.txtPlaatsnaam.Name = "txtPlaatsnaam"
        Me.txtPlaatsnaam.Size = New System.Drawing.Size(236, 26)
        Me.txtPlaatsnaam.TabIndex = 15
        '
        'txtPostcode
        '
        Me.txtPostcode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPostcode.Location = New System.Drawing.Point(294, 183)
        Me.txtPostcode.MaxLength = 7
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(82, 26)
        Me.txtPostcode.TabIndex = 14
        '
        'txtAdres
        '
        Me.txtAdres.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAdres.Location = New System.Drawing.Point(294, 148)
        Me.txtAdres.MaxLength = 50
        Me.txtAdres.Name = "txtAdres"
        Me.txtAdres.Size = New System.Drawing.Size(323, 26)
        Me.txtAdres.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(86, 185)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(203, 44)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Postcode en plaats:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(86, 150)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(203, 44)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Adres laboratorium:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(92, 115)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(203, 44)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Naam labo in rapport:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkGebruikNAWAlsStandaardrapportage
        '
        Me.chkGebruikNAWAlsStandaardrapportage.AutoSize = True
        Me.chkGebruikNAWAlsStandaardrapportage.Location = New System.Drawing.Point(294, 78)
        Me.chkGebruikNAWAlsStandaardrapportage.Name = "chkGebruikNAWAlsStandaardrapportage"
        Me.chkGebruikNAWAlsStandaardrapportage.Size = New System.Drawing.Size(298, 24)
        Me.chkGebruikNAWAlsStandaardrapportage.TabIndex = 5
        Me.chkGebruikNAWAlsStandaardrapportage.Text = "Gebruik NAW gegevens als standaard"
        Me.chkGebruikNAWAlsStandaardrapportage.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(4, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(285, 44)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "In rapportage:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKVKNummer
        '
        Me.txtKVKNummer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKVKNummer.Location = New System.Drawing.Point(295, 218)
        Me.txtKVKNummer.MaxLength = 50
        Me.txtKVKNummer.Name = "txtKVKNummer"
        Me.txtKVKNummer.Size = New System.Drawing.Size(322, 26)
        Me.txtKVKNummer.TabIndex = 16
        '
        'lblKVKNummer
        '
        Me.lblKVKNummer.BackColor = System.Drawing.Color.Transparent
        Me.lblKVKNummer.Location = New System.Drawing.Point(0, 220)
        Me.lblKVKNummer.Name = "lblKVKNummer"
        Me.lblKVKNummer.Size = New System.Drawing.Size(288, 44)
        Me.lblKVKNummer.TabIndex = 16
        Me.lblKVKNummer.Text = "KVK-nummer voor LAVS:"
        Me.lblKVKNummer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVestigingsID
        '
        Me.txtVestigingsID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVestigingsID.Location = New System.Drawing.Point(295, 253)
        Me.txtVestigingsID.MaxLength = 50
        Me.txtVestigingsID.Name = "txtVestigingsID"
        Me.txtVestigingsID.Size = New System.Drawing.Size(322, 26)
        Me.txtVestigingsID.TabIndex = 17
        '
        'lblVestigingsID
        '
        Me.lblVestigingsID.BackColor = System.Drawing.Color.Transparent
        Me.lblVestigingsID.Location = New System.Drawing.Point(0, 255)
        Me.lblVestigingsID.Name = "lblVestigingsID"
        Me.lblVestigingsID.Size = New System.Drawing.Size(288, 44)
        Me.lblVestigingsID.TabIndex = 17
        Me.lblVestigingsID.Text = "VestigingsID voor LAVS (optioneel):"
        Me.lblVestigingsID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConfiguratieLaboratoriumDetect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(635, 533)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblVestigingsID)
        Me.Controls.Add(Me.txtVestigingsID)
        Me.Controls.Add(Me.txtKVKNummer)
        Me.Controls.Add(Me.lblKVKNummer)
        Me.Controls.Add(Me.chkGebruikNAWAlsStandaardrapportage)
        Me.Controls.Add(Me.txtNaamRapport)
        Me.Controls.Add(Me.txtPlaatsnaam)
        Me.Controls.Add(Me.txtPostcode)
        Me.Controls.Add(Me.txtAdres)
        Me.Controls.Add(Me.btnTestWebservice)
        Me.Controls.Add(Me.cmbAnalyseLuchtStandaard)
        Me.Controls.Add(Me.cmbAnalyseMateriaalStandaard)
        Me.Controls.Add(Me.txtWebservicePassword)
        Me.Controls.Add(Me.txtWebserviceUser)
        Me.Controls.Add(Me.txtNaam)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblLaboratoriumHead1)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmConfiguratieLaboratoriumDetect"
        Me.Text = "Configuratiegegevens Laboratorium"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblLaboratoriumHead1 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtNaam As System.Windows.Forms.TextBox
    Friend WithEvents txtWebserviceUser As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtWebservicePassword As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbAnalyseMateriaalStandaard As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAnalyseLuchtStandaard As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnTestWebservice As System.Windows.Forms.Button
    Friend WithEvents txtNaamRapport As System.Windows.Forms.TextBox
    Friend WithEvents txtPlaatsnaam As System.Windows.Forms.TextBox
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents txtAdres As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkGebruikNAWAlsStandaardrapportage As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtKVKNummer As System.Windows.Forms.TextBox
    Friend WithEvents lblKVKNummer As System.Windows.Forms.Label
    Friend WithEvents txtVestigingsID As System.Windows.Forms.TextBox
    Friend WithEvents lblVestigingsID As System.Windows.Forms.Label
End Class
