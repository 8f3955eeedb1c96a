<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RisicobeoordelingDetails
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.dgvRisicobeoordeling = New System.Windows.Forms.DataGridView
        Me.lblConclusie = New System.Windows.Forms.Label
        Me.lblConclusie1 = New System.Windows.Forms.Label
        Me.lblConclusie2 = New System.Windows.Forms.Label
        Me.Term = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Selectie = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Score = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Result = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgvRisicobeoordeling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(562, 261)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(132, 45)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        '
        'dgvRisicobeoordeling
        '
        Me.dgvRisicobeoordeling.AllowUserToAddRows = False
        Me.dgvRisicobeoordeling.AllowUserToDeleteRows = False
        Me.dgvRisicobeoordeling.AllowUserToResizeColumns = False
        Me.dgvRisicobeoordeling.AllowUserToResizeRows = False
        Me.dgvRisicobeoordeling.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvRisicobeoordeling.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvRisicobeoordeling.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRisicobeoordeling.ColumnHeadersVisible = False
        Me.dgvRisicobeoordeling.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Term, Me.Selectie, Me.Score, Me.Result})
        Me.dgvRisicobeoordeling.Location = New System.Drawing.Point(12, 12)
        Me.dgvRisicobeoordeling.Name = "dgvRisicobeoordeling"
        Me.dgvRisicobeoordeling.RowHeadersVisible = False
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvRisicobeoordeling.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRisicobeoordeling.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRisicobeoordeling.ShowCellToolTips = False
        Me.dgvRisicobeoordeling.ShowEditingIcon = False
        Me.dgvRisicobeoordeling.Size = New System.Drawing.Size(703, 150)
        Me.dgvRisicobeoordeling.StandardTab = True
        Me.dgvRisicobeoordeling.TabIndex = 6
        Me.dgvRisicobeoordeling.TabStop = False
        '
        'lblConclusie
        '
        Me.lblConclusie.AutoSize = True
        Me.lblConclusie.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConclusie.Location = New System.Drawing.Point(22, 180)
        Me.lblConclusie.Name = "lblConclusie"
        Me.lblConclusie.Size = New System.Drawing.Size(78, 18)
        Me.lblConclusie.TabIndex = 7
        Me.lblConclusie.Text = "Conclusie:"
        '
        'lblConclusie1
        '
        Me.lblConclusie1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConclusie1.Location = New System.Drawing.Point(106, 180)
        Me.lblConclusie1.Name = "lblConclusie1"
        Me.lblConclusie1.Size = New System.Drawing.Size(608, 18)
        Me.lblConclusie1.TabIndex = 8
        Me.lblConclusie1.Text = "Conclusie:"
        '
        'lblConclusie2
        '
        Me.lblConclusie2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConclusie2.Location = New System.Drawing.Point(106, 203)
        Me.lblConclusie2.Name = "lblConclusie2"
        Me.lblConclusie2.Size = New System.Drawing.Size(609, 48)
        Me.lblConclusie2.TabIndex = 9
        Me.lblConclusie2.Text = "Conclusie:"
        '
        'Term
        '
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Term.DefaultCellStyle = DataGridViewCellStyle2
        Me.Term.HeaderText = "Groep"
        Me.Term.Name = "Term"
        Me.Term.Width = 250
        '
        'Selectie
        '
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Selectie.DefaultCellStyle = DataGridViewCellStyle3
        Me.Selectie.HeaderText = "Selectie"
        Me.Selectie.Name = "Selectie"
        Me.Selectie.Width = 250
        '
        'Score
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Score.DefaultCellStyle = DataGridViewCellStyle4
        Me.Score.HeaderText = "Indeling"
        Me.Score.Name = "Score"
        '
        'Result
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Result.DefaultCellStyle = DataGridViewCellStyle5
        Me.Result.HeaderText = "Punten"
        Me.Result.Name = "Result"
        '
        'RisicobeoordelingDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(726, 319)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblConclusie2)
        Me.Controls.Add(Me.lblConclusie1)
        Me.Controls.Add(Me.lblConclusie)
        Me.Controls.Add(Me.dgvRisicobeoordeling)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RisicobeoordelingDetails"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TaldaTo Inspection Tablet 2017"
        CType(Me.dgvRisicobeoordeling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents dgvRisicobeoordeling As System.Windows.Forms.DataGridView
    Friend WithEvents lblConclusie As System.Windows.Forms.Label
    Friend WithEvents lblConclusie1 As System.Windows.Forms.Label
    Friend WithEvents lblConclusie2 As System.Windows.Forms.Label
#End Region
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Term As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Selectie As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Score As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Result As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
