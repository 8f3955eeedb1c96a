<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectDetails
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.dgvRisicobeoordeling = New System.Windows.Forms.DataGridView
        Me.Betreft = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgvRisicobeoordeling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(559, 415)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(132, 45)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Sluiten"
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
        Me.dgvRisicobeoordeling.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Betreft, Me.Data})
        Me.dgvRisicobeoordeling.Location = New System.Drawing.Point(12, 12)
        Me.dgvRisicobeoordeling.Name = "dgvRisicobeoordeling"
        Me.dgvRisicobeoordeling.RowHeadersVisible = False
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvRisicobeoordeling.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRisicobeoordeling.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRisicobeoordeling.ShowCellToolTips = False
        Me.dgvRisicobeoordeling.ShowEditingIcon = False
        Me.dgvRisicobeoordeling.Size = New System.Drawing.Size(701, 394)
        Me.dgvRisicobeoordeling.StandardTab = True
        Me.dgvRisicobeoordeling.TabIndex = 6
        Me.dgvRisicobeoordeling.TabStop = False
        '
        'Betreft
        '
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Betreft.DefaultCellStyle = DataGridViewCellStyle2
        Me.Betreft.HeaderText = "Betreft"
        Me.Betreft.Name = "Betreft"
        '
        'Data
        '
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Data.DefaultCellStyle = DataGridViewCellStyle3
        Me.Data.HeaderText = "Gegevens"
        Me.Data.Name = "Data"
        Me.Data.Width = 350
        '
        'ProjectDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(725, 470)
        Me.ControlBox = False
        Me.Controls.Add(Me.dgvRisicobeoordeling)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProjectDetails"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TaldaTo Inspection Tablet 2017"
        CType(Me.dgvRisicobeoordeling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents dgvRisicobeoordeling As System.Windows.Forms.DataGridView
    Friend WithEvents Betreft As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Data As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
