Partial Class TimewaxSelectProjectData
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox


    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lblProjectsjabloon As System.Windows.Forms.Label
    Friend WithEvents lblProjectmanager As System.Windows.Forms.Label
    Friend WithEvents cmbProjectmanager As System.Windows.Forms.ComboBox
    Friend WithEvents lblDepartment As System.Windows.Forms.Label
    Friend WithEvents cmbDepartment As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstProjectmanager As System.Windows.Forms.ListBox
    Friend WithEvents lstDepartment As System.Windows.Forms.ListBox


    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cmbProjectsjabloon As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmbProjectsjabloon = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblProjectsjabloon = New System.Windows.Forms.Label()
        Me.lblProjectmanager = New System.Windows.Forms.Label()
        Me.cmbProjectmanager = New System.Windows.Forms.ComboBox()
        Me.lblDepartment = New System.Windows.Forms.Label()
        Me.cmbDepartment = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstProjectmanager = New System.Windows.Forms.ListBox()
        Me.lstDepartment = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lblQuestion
        '
        Me.lblQuestion.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.lblQuestion.Location = New System.Drawing.Point(7, 10)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(675, 26)
        Me.lblQuestion.TabIndex = 2
        Me.lblQuestion.Text = "Voer de retourcode van de copyprotection"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(387, 178)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(132, 45)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(534, 179)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(132, 45)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'cmbProjectsjabloon
        '
        Me.cmbProjectsjabloon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbProjectsjabloon.ContextMenuStrip = Me.ContextMenuStrip1
        Me.cmbProjectsjabloon.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProjectsjabloon.FormattingEnabled = True
        Me.cmbProjectsjabloon.Location = New System.Drawing.Point(167, 43)
        Me.cmbProjectsjabloon.MaxLength = 50
        Me.cmbProjectsjabloon.Name = "cmbProjectsjabloon"
        Me.cmbProjectsjabloon.Size = New System.Drawing.Size(515, 28)
        Me.cmbProjectsjabloon.TabIndex = 4
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'lblProjectsjabloon
        '
        Me.lblProjectsjabloon.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.lblProjectsjabloon.Location = New System.Drawing.Point(7, 45)
        Me.lblProjectsjabloon.Name = "lblProjectsjabloon"
        Me.lblProjectsjabloon.Size = New System.Drawing.Size(154, 26)
        Me.lblProjectsjabloon.TabIndex = 3
        Me.lblProjectsjabloon.Text = "Projectsjabloon:"
        '
        'lblProjectmanager
        '
        Me.lblProjectmanager.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.lblProjectmanager.Location = New System.Drawing.Point(7, 90)
        Me.lblProjectmanager.Name = "lblProjectmanager"
        Me.lblProjectmanager.Size = New System.Drawing.Size(154, 26)
        Me.lblProjectmanager.TabIndex = 10
        Me.lblProjectmanager.Text = "Projectmanager"
        '
        'cmbProjectmanager
        '
        Me.cmbProjectmanager.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbProjectmanager.ContextMenuStrip = Me.ContextMenuStrip1
        Me.cmbProjectmanager.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProjectmanager.FormattingEnabled = True
        Me.cmbProjectmanager.Location = New System.Drawing.Point(167, 88)
        Me.cmbProjectmanager.MaxLength = 50
        Me.cmbProjectmanager.Name = "cmbProjectmanager"
        Me.cmbProjectmanager.Size = New System.Drawing.Size(515, 28)
        Me.cmbProjectmanager.TabIndex = 11
        '
        'lblDepartment
        '
        Me.lblDepartment.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.lblDepartment.Location = New System.Drawing.Point(7, 135)
        Me.lblDepartment.Name = "lblDepartment"
        Me.lblDepartment.Size = New System.Drawing.Size(154, 26)
        Me.lblDepartment.TabIndex = 20
        Me.lblDepartment.Text = "lblDepartment"
        '
        'cmbDepartment
        '
        Me.cmbDepartment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDepartment.ContextMenuStrip = Me.ContextMenuStrip1
        Me.cmbDepartment.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDepartment.FormattingEnabled = True
        Me.cmbDepartment.Location = New System.Drawing.Point(167, 133)
        Me.cmbDepartment.MaxLength = 50
        Me.cmbDepartment.Name = "cmbDepartment"
        Me.cmbDepartment.Size = New System.Drawing.Size(515, 28)
        Me.cmbDepartment.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(70, 191)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'lstProjectmanager
        '
        Me.lstProjectmanager.FormattingEnabled = True
        Me.lstProjectmanager.Location = New System.Drawing.Point(534, 77)
        Me.lstProjectmanager.Name = "lstProjectmanager"
        Me.lstProjectmanager.Size = New System.Drawing.Size(120, 30)
        Me.lstProjectmanager.TabIndex = 23
        '
        'lstDepartment
        '
        Me.lstDepartment.FormattingEnabled = True
        Me.lstDepartment.Location = New System.Drawing.Point(534, 122)
        Me.lstDepartment.Name = "lstDepartment"
        Me.lstDepartment.Size = New System.Drawing.Size(120, 30)
        Me.lstDepartment.TabIndex = 24
        '
        'TimewaxSelectProjectData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(694, 241)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstDepartment)
        Me.Controls.Add(Me.lstProjectmanager)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDepartment)
        Me.Controls.Add(Me.cmbDepartment)
        Me.Controls.Add(Me.lblProjectmanager)
        Me.Controls.Add(Me.cmbProjectmanager)
        Me.Controls.Add(Me.lblProjectsjabloon)
        Me.Controls.Add(Me.cmbProjectsjabloon)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimewaxSelectProjectData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pocket LRS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
