<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetLoc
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
        Me.OKCMD = New System.Windows.Forms.Button()
        Me.BOORLOCLST = New System.Windows.Forms.ListBox()
        Me.BOORLOCLAB = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'OKCMD
        '
        Me.OKCMD.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKCMD.Location = New System.Drawing.Point(210, 192)
        Me.OKCMD.Name = "OKCMD"
        Me.OKCMD.Size = New System.Drawing.Size(102, 46)
        Me.OKCMD.TabIndex = 0
        Me.OKCMD.Text = "OK"
        Me.OKCMD.UseVisualStyleBackColor = True
        '
        'BOORLOCLST
        '
        Me.BOORLOCLST.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BOORLOCLST.FormattingEnabled = True
        Me.BOORLOCLST.ItemHeight = 18
        Me.BOORLOCLST.Location = New System.Drawing.Point(63, 83)
        Me.BOORLOCLST.Name = "BOORLOCLST"
        Me.BOORLOCLST.Size = New System.Drawing.Size(396, 94)
        Me.BOORLOCLST.TabIndex = 1
        '
        'BOORLOCLAB
        '
        Me.BOORLOCLAB.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BOORLOCLAB.Location = New System.Drawing.Point(6, 9)
        Me.BOORLOCLAB.Name = "BOORLOCLAB"
        Me.BOORLOCLAB.Size = New System.Drawing.Size(512, 71)
        Me.BOORLOCLAB.TabIndex = 2
        Me.BOORLOCLAB.Text = "Label1"
        Me.BOORLOCLAB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GetLoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(527, 252)
        Me.Controls.Add(Me.BOORLOCLAB)
        Me.Controls.Add(Me.BOORLOCLST)
        Me.Controls.Add(Me.OKCMD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GetLoc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OKCMD As System.Windows.Forms.Button
    Friend WithEvents BOORLOCLST As System.Windows.Forms.ListBox
    Friend WithEvents BOORLOCLAB As System.Windows.Forms.Label
End Class
