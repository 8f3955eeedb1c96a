<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Voortgang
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
        Me.lblVoortganghead = New System.Windows.Forms.Label()
        Me.lblVoortgang = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'lblVoortganghead
        '
        Me.lblVoortganghead.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoortganghead.Location = New System.Drawing.Point(12, 2)
        Me.lblVoortganghead.Name = "lblVoortganghead"
        Me.lblVoortganghead.Size = New System.Drawing.Size(482, 40)
        Me.lblVoortganghead.TabIndex = 0
        Me.lblVoortganghead.Text = "Voortgang ophalenegeldsfsdfsfsd  2 en verder"
        Me.lblVoortganghead.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVoortgang
        '
        Me.lblVoortgang.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoortgang.Location = New System.Drawing.Point(12, 40)
        Me.lblVoortgang.Name = "lblVoortgang"
        Me.lblVoortgang.Size = New System.Drawing.Size(482, 41)
        Me.lblVoortgang.TabIndex = 1
        Me.lblVoortgang.Text = "Label1 kashsd kha skdhf jkh fjkh sdjfkh sdjkfh ksjdhf jksh dkf"
        Me.lblVoortgang.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(15, 43)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(479, 26)
        Me.ProgressBar1.TabIndex = 2
        Me.ProgressBar1.Value = 5
        Me.ProgressBar1.Visible = False
        '
        'Voortgang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(506, 87)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblVoortgang)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblVoortganghead)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Voortgang"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblVoortganghead As System.Windows.Forms.Label
    Public WithEvents lblVoortgang As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As ProgressBar
End Class
