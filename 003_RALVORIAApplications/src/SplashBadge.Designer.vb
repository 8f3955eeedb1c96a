<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashBadge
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashBadge))
        Me.lblProgramVersion = New System.Windows.Forms.Label()
        Me.lblProductname = New System.Windows.Forms.Label()
        Me.lblProductDescription = New System.Windows.Forms.Label()
        Me.picIconTop = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.picBottomLeft = New System.Windows.Forms.PictureBox()
        Me.ListBoxProgress = New System.Windows.Forms.Label()
        Me.lblProductgroup = New System.Windows.Forms.Label()
        CType(Me.picIconTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottomLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProgramVersion
        '
        Me.lblProgramVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblProgramVersion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgramVersion.ForeColor = System.Drawing.Color.Transparent
        Me.lblProgramVersion.Location = New System.Drawing.Point(22, 122)
        Me.lblProgramVersion.Name = "lblProgramVersion"
        Me.lblProgramVersion.Size = New System.Drawing.Size(100, 23)
        Me.lblProgramVersion.TabIndex = 19
        Me.lblProgramVersion.Text = "Version"
        Me.lblProgramVersion.Visible = False
        '
        'lblProductname
        '
        Me.lblProductname.BackColor = System.Drawing.Color.Transparent
        Me.lblProductname.Font = New System.Drawing.Font("Verdana", 33.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductname.ForeColor = System.Drawing.Color.White
        Me.lblProductname.Location = New System.Drawing.Point(16, 45)
        Me.lblProductname.Name = "lblProductname"
        Me.lblProductname.Size = New System.Drawing.Size(648, 74)
        Me.lblProductname.TabIndex = 20
        Me.lblProductname.Text = "Configuration Manager"
        Me.lblProductname.Visible = False
        '
        'lblProductDescription
        '
        Me.lblProductDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblProductDescription.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductDescription.ForeColor = System.Drawing.Color.White
        Me.lblProductDescription.Location = New System.Drawing.Point(22, 97)
        Me.lblProductDescription.Name = "lblProductDescription"
        Me.lblProductDescription.Size = New System.Drawing.Size(619, 43)
        Me.lblProductDescription.TabIndex = 22
        Me.lblProductDescription.Text = "Dagshboard for the Intelligent Inspection Management System"
        Me.lblProductDescription.Visible = False
        '
        'picIconTop
        '
        Me.picIconTop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picIconTop.Location = New System.Drawing.Point(170, 14)
        Me.picIconTop.Name = "picIconTop"
        Me.picIconTop.Size = New System.Drawing.Size(80, 80)
        Me.picIconTop.TabIndex = 23
        Me.picIconTop.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(10, 9)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(14, 202)
        Me.TextBox1.TabIndex = 24
        Me.TextBox1.Visible = False
        '
        'picBottomLeft
        '
        Me.picBottomLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picBottomLeft.Location = New System.Drawing.Point(220, 139)
        Me.picBottomLeft.Name = "picBottomLeft"
        Me.picBottomLeft.Size = New System.Drawing.Size(30, 31)
        Me.picBottomLeft.TabIndex = 25
        Me.picBottomLeft.TabStop = False
        '
        'ListBoxProgress
        '
        Me.ListBoxProgress.BackColor = System.Drawing.Color.Transparent
        Me.ListBoxProgress.ForeColor = System.Drawing.Color.White
        Me.ListBoxProgress.Location = New System.Drawing.Point(7, 221)
        Me.ListBoxProgress.Name = "ListBoxProgress"
        Me.ListBoxProgress.Size = New System.Drawing.Size(243, 28)
        Me.ListBoxProgress.TabIndex = 18
        Me.ListBoxProgress.Text = "Label1 kjsa jas djasg jhgas jhasg dhjags djagsdj ashjgasj gasj dg "
        Me.ListBoxProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ListBoxProgress.Visible = False
        '
        'lblProductgroup
        '
        Me.lblProductgroup.BackColor = System.Drawing.Color.Transparent
        Me.lblProductgroup.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductgroup.ForeColor = System.Drawing.Color.White
        Me.lblProductgroup.Location = New System.Drawing.Point(30, 14)
        Me.lblProductgroup.Name = "lblProductgroup"
        Me.lblProductgroup.Size = New System.Drawing.Size(509, 43)
        Me.lblProductgroup.TabIndex = 21
        Me.lblProductgroup.Text = "Labgel2"
        Me.lblProductgroup.Visible = False
        '
        'SplashBadge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(256, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.ListBoxProgress)
        Me.Controls.Add(Me.picBottomLeft)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lblProgramVersion)
        Me.Controls.Add(Me.lblProductgroup)
        Me.Controls.Add(Me.picIconTop)
        Me.Controls.Add(Me.lblProductDescription)
        Me.Controls.Add(Me.lblProductname)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SplashBadge"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TransparencyKey = System.Drawing.Color.Lime
        CType(Me.picIconTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottomLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgramVersion As System.Windows.Forms.Label
    Friend WithEvents lblProductname As System.Windows.Forms.Label
    Friend WithEvents lblProductDescription As System.Windows.Forms.Label
    Friend WithEvents picIconTop As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents picBottomLeft As System.Windows.Forms.PictureBox
    Friend WithEvents ListBoxProgress As System.Windows.Forms.Label
    Friend WithEvents lblProductgroup As System.Windows.Forms.Label
End Class
