<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HiddenForm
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
        Me.optTestFontsize = New System.Windows.Forms.RadioButton()
        Me.lblWeetNiet = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optTestFontsize
        '
        Me.optTestFontsize.AutoSize = True
        Me.optTestFontsize.Checked = True
        Me.optTestFontsize.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTestFontsize.Location = New System.Drawing.Point(120, 119)
        Me.optTestFontsize.Name = "optTestFontsize"
        Me.optTestFontsize.Size = New System.Drawing.Size(44, 24)
        Me.optTestFontsize.TabIndex = 40
        Me.optTestFontsize.TabStop = True
        Me.optTestFontsize.Text = "Ja"
        Me.optTestFontsize.UseVisualStyleBackColor = True
        Me.optTestFontsize.Visible = False
        '
        'lblWeetNiet
        '
        Me.lblWeetNiet.AutoSize = True
        Me.lblWeetNiet.Location = New System.Drawing.Point(75, 58)
        Me.lblWeetNiet.Name = "lblWeetNiet"
        Me.lblWeetNiet.Size = New System.Drawing.Size(39, 13)
        Me.lblWeetNiet.TabIndex = 41
        Me.lblWeetNiet.Text = "Label1"
        '
        'HiddenForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.lblWeetNiet)
        Me.Controls.Add(Me.optTestFontsize)
        Me.Name = "HiddenForm"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optTestFontsize As System.Windows.Forms.RadioButton
    Friend WithEvents lblWeetNiet As System.Windows.Forms.Label
End Class
