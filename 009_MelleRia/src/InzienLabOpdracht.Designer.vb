<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InzienLabOpdracht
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InzienLabOpdracht))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SFD_Opslaan = New System.Windows.Forms.SaveFileDialog()
        Me.STSBAR_Form1 = New AxTx4oleLib.AxTXStatusBar()
        Me.RULER_Side = New AxTx4oleLib.AxTXRuler()
        Me.TXText_Formulier = New AxTx4oleLib.AxTXTextControl()
        Me.RULER_Top = New AxTx4oleLib.AxTXRuler()
        Me.BTNBAR_Form1 = New AxTx4oleLib.AxTXButtonBar()
        Me.AxTXTextControl1 = New AxTx4oleLib.AxTXTextControl()
        CType(Me.STSBAR_Form1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RULER_Side, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TXText_Formulier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RULER_Top, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BTNBAR_Form1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxTXTextControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(966, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SFD_Opslaan
        '
        '
        'STSBAR_Form1
        '
        Me.STSBAR_Form1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.STSBAR_Form1.Location = New System.Drawing.Point(25, 720)
        Me.STSBAR_Form1.Name = "STSBAR_Form1"
        Me.STSBAR_Form1.OcxState = CType(resources.GetObject("STSBAR_Form1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.STSBAR_Form1.Size = New System.Drawing.Size(941, 22)
        Me.STSBAR_Form1.TabIndex = 4
        Me.STSBAR_Form1.TabStop = False
        '
        'RULER_Side
        '
        Me.RULER_Side.Dock = System.Windows.Forms.DockStyle.Left
        Me.RULER_Side.Location = New System.Drawing.Point(0, 77)
        Me.RULER_Side.Name = "RULER_Side"
        Me.RULER_Side.OcxState = CType(resources.GetObject("RULER_Side.OcxState"), System.Windows.Forms.AxHost.State)
        Me.RULER_Side.Size = New System.Drawing.Size(25, 665)
        Me.RULER_Side.TabIndex = 2
        Me.RULER_Side.TabStop = False
        '
        'TXText_Formulier
        '
        Me.TXText_Formulier.Location = New System.Drawing.Point(147, 77)
        Me.TXText_Formulier.Name = "TXText_Formulier"
        Me.TXText_Formulier.OcxState = CType(resources.GetObject("TXText_Formulier.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TXText_Formulier.Size = New System.Drawing.Size(678, 551)
        Me.TXText_Formulier.TabIndex = 0
        '
        'RULER_Top
        '
        Me.RULER_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.RULER_Top.Location = New System.Drawing.Point(0, 52)
        Me.RULER_Top.Name = "RULER_Top"
        Me.RULER_Top.OcxState = CType(resources.GetObject("RULER_Top.OcxState"), System.Windows.Forms.AxHost.State)
        Me.RULER_Top.Size = New System.Drawing.Size(966, 25)
        Me.RULER_Top.TabIndex = 7
        Me.RULER_Top.TabStop = False
        '
        'BTNBAR_Form1
        '
        Me.BTNBAR_Form1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTNBAR_Form1.Location = New System.Drawing.Point(0, 24)
        Me.BTNBAR_Form1.Name = "BTNBAR_Form1"
        Me.BTNBAR_Form1.OcxState = CType(resources.GetObject("BTNBAR_Form1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.BTNBAR_Form1.Size = New System.Drawing.Size(966, 28)
        Me.BTNBAR_Form1.TabIndex = 6
        Me.BTNBAR_Form1.TabStop = False
        '
        'AxTXTextControl1
        '
        Me.AxTXTextControl1.Location = New System.Drawing.Point(0, 0)
        Me.AxTXTextControl1.Name = "AxTXTextControl1"
        Me.AxTXTextControl1.OcxState = CType(resources.GetObject("AxTXTextControl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxTXTextControl1.Size = New System.Drawing.Size(100, 50)
        Me.AxTXTextControl1.TabIndex = 0
        '
        'InzienLabOpdracht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(966, 742)
        Me.Controls.Add(Me.STSBAR_Form1)
        Me.Controls.Add(Me.RULER_Side)
        Me.Controls.Add(Me.TXText_Formulier)
        Me.Controls.Add(Me.RULER_Top)
        Me.Controls.Add(Me.BTNBAR_Form1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "InzienLabOpdracht"
        Me.Text = "FRM_Print"
        CType(Me.STSBAR_Form1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RULER_Side, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TXText_Formulier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RULER_Top, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BTNBAR_Form1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxTXTextControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents AxTXTextControl1 As AxTx4oleLib.AxTXTextControl
    Friend WithEvents BTNBAR_Form1 As AxTx4oleLib.AxTXButtonBar
    Friend WithEvents RULER_Top As AxTx4oleLib.AxTXRuler
    Friend WithEvents RULER_Side As AxTx4oleLib.AxTXRuler
    Friend WithEvents TXText_Formulier As AxTx4oleLib.AxTXTextControl
    Friend WithEvents STSBAR_Form1 As AxTx4oleLib.AxTXStatusBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SFD_Opslaan As System.Windows.Forms.SaveFileDialog
End Class
