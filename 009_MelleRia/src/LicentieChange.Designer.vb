<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicentieChange
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicentieChange))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblVraag = New System.Windows.Forms.Label()
        Me.lblUserCode = New System.Windows.Forms.Label()
        Me.lblActie = New System.Windows.Forms.Label()
        Me.btnLicentieAanpassen = New System.Windows.Forms.Button()
        Me.txtResetCode = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(88, 236)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'lblVraag
        '
        Me.lblVraag.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVraag.Location = New System.Drawing.Point(97, 9)
        Me.lblVraag.Name = "lblVraag"
        Me.lblVraag.Size = New System.Drawing.Size(412, 38)
        Me.lblVraag.TabIndex = 0
        Me.lblVraag.Text = "Pas de licentie van uw systeem aan. Geef de volgende code door aan de RALVORIA Helpdes" &
    "k:"
        '
        'lblUserCode
        '
        Me.lblUserCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserCode.ForeColor = System.Drawing.Color.Red
        Me.lblUserCode.Location = New System.Drawing.Point(100, 58)
        Me.lblUserCode.Name = "lblUserCode"
        Me.lblUserCode.Size = New System.Drawing.Size(409, 20)
        Me.lblUserCode.TabIndex = 1
        Me.lblUserCode.Text = "Licentie:"
        Me.lblUserCode.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblActie
        '
        Me.lblActie.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActie.Location = New System.Drawing.Point(100, 93)
        Me.lblActie.Name = "lblActie"
        Me.lblActie.Size = New System.Drawing.Size(409, 45)
        Me.lblActie.TabIndex = 2
        Me.lblActie.Text = "Voer de Activatie- of reset code in en klik op 'Licentie aanpassen' om door te vo" &
    "eren:"
        '
        'btnLicentieAanpassen
        '
        Me.btnLicentieAanpassen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLicentieAanpassen.Location = New System.Drawing.Point(224, 176)
        Me.btnLicentieAanpassen.Name = "btnLicentieAanpassen"
        Me.btnLicentieAanpassen.Size = New System.Drawing.Size(167, 25)
        Me.btnLicentieAanpassen.TabIndex = 4
        Me.btnLicentieAanpassen.Text = "Licentie aanpassen"
        Me.btnLicentieAanpassen.UseVisualStyleBackColor = True
        '
        'txtResetCode
        '
        Me.txtResetCode.Location = New System.Drawing.Point(130, 136)
        Me.txtResetCode.Name = "txtResetCode"
        Me.txtResetCode.Size = New System.Drawing.Size(357, 24)
        Me.txtResetCode.TabIndex = 3
        Me.txtResetCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LicentieChange
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(521, 247)
        Me.Controls.Add(Me.txtResetCode)
        Me.Controls.Add(Me.btnLicentieAanpassen)
        Me.Controls.Add(Me.lblActie)
        Me.Controls.Add(Me.lblUserCode)
        Me.Controls.Add(Me.lblVraag)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LicentieChange"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Informatie"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblVraag As System.Windows.Forms.Label
    Friend WithEvents lblUserCode As System.Windows.Forms.Label
    Friend WithEvents lblActie As System.Windows.Forms.Label
    Friend WithEvents btnLicentieAanpassen As System.Windows.Forms.Button
    Friend WithEvents txtResetCode As System.Windows.Forms.TextBox
End Class
