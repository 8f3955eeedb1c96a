<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TcpVoortgang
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

    Public WithEvents ProgressBarDownload As System.Windows.Forms.ProgressBar
    Public WithEvents TimeoutTimer As System.Windows.Forms.Timer
    Public WithEvents lblTekstSub As System.Windows.Forms.Label
    Public WithEvents lblTekst As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblTekst = New System.Windows.Forms.Label()
        Me.ProgressBarDownload = New System.Windows.Forms.ProgressBar()
        Me.TimeoutTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblTekstSub = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTekst
        '
        Me.lblTekst.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTekst.ForeColor = System.Drawing.Color.White
        Me.lblTekst.Location = New System.Drawing.Point(8, 4)
        Me.lblTekst.Name = "lblTekst"
        Me.lblTekst.Size = New System.Drawing.Size(200, 23)
        Me.lblTekst.TabIndex = 2
        Me.lblTekst.Text = "lblTekst"
        Me.lblTekst.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressBarDownload
        '
        Me.ProgressBarDownload.Location = New System.Drawing.Point(3, 25)
        Me.ProgressBarDownload.Name = "ProgressBarDownload"
        Me.ProgressBarDownload.Size = New System.Drawing.Size(210, 20)
        Me.ProgressBarDownload.TabIndex = 1
        '
        'TimeoutTimer
        '
        Me.TimeoutTimer.Interval = 60000
        '
        'lblTekstSub
        '
        Me.lblTekstSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTekstSub.ForeColor = System.Drawing.Color.White
        Me.lblTekstSub.Location = New System.Drawing.Point(8, 27)
        Me.lblTekstSub.Name = "lblTekstSub"
        Me.lblTekstSub.Size = New System.Drawing.Size(200, 16)
        Me.lblTekstSub.TabIndex = 0
        Me.lblTekstSub.Text = "Label1"
        Me.lblTekstSub.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblTekstSub.Visible = False
        '
        'TcpVoortgang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(216, 48)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTekstSub)
        Me.Controls.Add(Me.ProgressBarDownload)
        Me.Controls.Add(Me.lblTekst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TcpVoortgang"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
End Class
