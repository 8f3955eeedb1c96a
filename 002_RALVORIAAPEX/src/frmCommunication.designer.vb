<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommunication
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
        Me.components = New System.ComponentModel.Container()
        Me.lblTestWidth = New System.Windows.Forms.Label()
        Me.pnlVoortgang = New System.Windows.Forms.Panel()
        Me.lstVoortgangBack = New System.Windows.Forms.ListBox()
        Me.lblVoortgangHeader = New System.Windows.Forms.Label()
        Me.lstVoortgang = New System.Windows.Forms.ListBox()
        Me.tmrSuspend = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReceiveProjectsAsbestInventory = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSentExport = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReceiveProjectsRapportage = New System.Windows.Forms.Timer(Me.components)
        Me.tmrImportProjectsAsbestInventory = New System.Windows.Forms.Timer(Me.components)
        Me.pnlVoortgang.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTestWidth
        '
        Me.lblTestWidth.Location = New System.Drawing.Point(487, 268)
        Me.lblTestWidth.Name = "lblTestWidth"
        Me.lblTestWidth.Size = New System.Drawing.Size(100, 23)
        Me.lblTestWidth.TabIndex = 6
        Me.lblTestWidth.Text = "Label1"
        Me.lblTestWidth.Visible = False
        '
        'pnlVoortgang
        '
        Me.pnlVoortgang.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlVoortgang.Controls.Add(Me.lstVoortgangBack)
        Me.pnlVoortgang.Controls.Add(Me.lblVoortgangHeader)
        Me.pnlVoortgang.Controls.Add(Me.lstVoortgang)
        Me.pnlVoortgang.Location = New System.Drawing.Point(4, 4)
        Me.pnlVoortgang.Name = "pnlVoortgang"
        Me.pnlVoortgang.Size = New System.Drawing.Size(743, 328)
        Me.pnlVoortgang.TabIndex = 5
        '
        'lstVoortgangBack
        '
        Me.lstVoortgangBack.FormattingEnabled = True
        Me.lstVoortgangBack.Location = New System.Drawing.Point(7, 179)
        Me.lstVoortgangBack.Name = "lstVoortgangBack"
        Me.lstVoortgangBack.Size = New System.Drawing.Size(92, 108)
        Me.lstVoortgangBack.TabIndex = 5
        Me.lstVoortgangBack.Visible = False
        '
        'lblVoortgangHeader
        '
        Me.lblVoortgangHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVoortgangHeader.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblVoortgangHeader.Location = New System.Drawing.Point(14, 8)
        Me.lblVoortgangHeader.Name = "lblVoortgangHeader"
        Me.lblVoortgangHeader.Size = New System.Drawing.Size(716, 36)
        Me.lblVoortgangHeader.TabIndex = 0
        Me.lblVoortgangHeader.Text = "Voortgang communicatie"
        Me.lblVoortgangHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstVoortgang
        '
        Me.lstVoortgang.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVoortgang.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVoortgang.ItemHeight = 25
        Me.lstVoortgang.Location = New System.Drawing.Point(14, 47)
        Me.lstVoortgang.Name = "lstVoortgang"
        Me.lstVoortgang.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lstVoortgang.Size = New System.Drawing.Size(716, 254)
        Me.lstVoortgang.TabIndex = 0
        '
        'tmrReceiveProjectsAsbestInventory
        '
        Me.tmrReceiveProjectsAsbestInventory.Interval = 500
        '
        'tmrSentExport
        '
        Me.tmrSentExport.Interval = 500
        '
        'tmrReceiveProjectsRapportage
        '
        Me.tmrReceiveProjectsRapportage.Interval = 500
        '
        'tmrImportProjectsAsbestInventory
        '
        Me.tmrImportProjectsAsbestInventory.Interval = 500
        '
        'frmCommunication
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 332)
        Me.Controls.Add(Me.lblTestWidth)
        Me.Controls.Add(Me.pnlVoortgang)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCommunication"
        Me.Text = "Form1"
        Me.pnlVoortgang.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTestWidth As System.Windows.Forms.Label
    Friend WithEvents pnlVoortgang As System.Windows.Forms.Panel
    Friend WithEvents lstVoortgangBack As System.Windows.Forms.ListBox
    Friend WithEvents lblVoortgangHeader As System.Windows.Forms.Label
    Friend WithEvents lstVoortgang As System.Windows.Forms.ListBox
    Friend WithEvents tmrSuspend As System.Windows.Forms.Timer
    Friend WithEvents tmrReceiveProjectsAsbestInventory As System.Windows.Forms.Timer
    Friend WithEvents tmrSentExport As System.Windows.Forms.Timer
    Friend WithEvents tmrReceiveProjectsRapportage As System.Windows.Forms.Timer
    Friend WithEvents tmrImportProjectsAsbestInventory As System.Windows.Forms.Timer
End Class
